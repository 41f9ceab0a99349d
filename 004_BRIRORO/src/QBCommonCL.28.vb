' Queries terms and inventory items through the Intuit IPP data service wrappers and hands results
' back through collections, out parameters and the shared ListID and EditSequence fields. Each
' query logs through fnDebug, opens the connection with QBOpen, builds its filter from the name or
' id arguments, then copies the returned objects into pCol. After a successful lookup the class
' keeps a returned record's Id and SyncToken in ListID and EditSequence for later calls to read.
' Option Compare Text makes the string comparisons in these routines, such as pName = "", ignore
' case.
Option Compare Text

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Security

Partial Public Class QBCommonCL



     
    ''' <summary>
    ''' Rebuilt as a new Term on every TermsQuerySub call; for a lookup by id, QBAddVal is given its
    ''' Id and pListID.
    ''' </summary>
    Public TermsQuery As Intuit.Ipp.Data.Term
    ''' <summary>
    ''' Looks up terms and adds them to pCol. Listing all, the result is True when pCol holds any
    ''' items after the call; a lookup by name or id is True only when the query finds the term.
    ''' </summary>
    Function TermsQuerySub(ByRef pCol As Collection, Optional pName As String = "", Optional pListID As String = "", Optional pActive As String = "", Optional ByRef pOutListOf As List(Of Term) = Nothing, Optional ByRef pOutListId As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutReason As String = "") As Boolean


        Dim retval As Boolean
        ' Cleared first so a reason from an earlier call is not handed back; QBAPITermQuerySub may
        ' fill it again.
        pOutReason = ""
        Dim sMsg = "Ship Method Query Sub Entered " & pName & ", " & pListID
        fnDebug(sMsg)
         

        sMsg = ""

        QBOpen(sMsg)

        TermsQuery = New Intuit.Ipp.Data.Term


        ' Only a full listing clears pCol first; a lookup by name or id appends its matches to
        ' whatever pCol already holds.
        If pListID = "" AndAlso pName = "" Then
            Call CollectionClear(pCol)

            ' fill the request header
            If Len(pName) > 0 Then
                QBAddVal(TermsQuery.Name, pName)
            End If
        Else
            QBAddVal(TermsQuery.Id, pListID)
        End If

        ' Only pName, pListID and pOutReason reach the query; pActive is not passed.
        pOutListOf = QBAPITermQuerySub(pName, pListID, , , , pOutReason)

       
        ' Items are added in the order QBAPITermQuerySub returns them; a Nothing or empty result
        ' leaves pCol as it was.
        If pOutListOf IsNot Nothing AndAlso pOutListOf.Count > 0 Then
            For Each itm In pOutListOf
                pCol.Add(itm)
            Next
        End If


        retval = If(pName = "" AndAlso pListID = "", pCol IsNot Nothing AndAlso pCol.Count > 0, pOutListOf IsNot Nothing AndAlso pOutListOf.Count > 0)

        If retval Then
            ' Only the first match is recorded: with two terms returned, ListID, pOutListId,
            ' EditSequence and pOutEditSequence all take element 0's Id and SyncToken. A full
            ' listing leaves these untouched even when terms are found.
            If (pName <> "" OrElse pListID <> "") AndAlso pOutListOf IsNot Nothing AndAlso pOutListOf.Count > 0 Then
                ListID = pOutListOf(0).Id
                pOutListId = pOutListOf(0).Id
                EditSequence = pOutListOf(0).SyncToken
                pOutEditSequence = pOutListOf(0).SyncToken
            End If
        End If


        Return retval
    End Function

    ''' <summary>
    ''' Fetches items through QBAPIItemQuerySub and passes each to AddItemToARandCollection,
    ''' returning True when at least one item comes back. Any runtime error in the body jumps to
    ''' DoError.
    ''' </summary>
    Function ItemInventoryQuerySub(Optional ByRef pName As String = "", Optional ByRef pActive As ENActiveStatus = ENActiveStatus.asAll,
                                   Optional ByRef pFromModDate As String = "", Optional ByRef pFromModTime As String = "",
                                   Optional ByRef pToModDate As String = "", Optional ByRef pToModTime As String = "",
                                   Optional ByRef pFromCreatedDate As String = "", Optional ByRef pToCreatedDate As String = "",
                                   Optional ByRef pItemType As String = "",
                                       Optional ByRef pListIDAR As Object = "",
                                   Optional ByRef pListID As String = "",
                                  Optional ByRef pReportErr As Boolean = False,
                                  Optional ByRef pUseIteration As Boolean = True, Optional ByRef pIterationMax As Short = 100,
                                  Optional ByRef pCol As Collection = Nothing, Optional ByRef pAR As Object = Nothing, Optional ByRef pOutObjRet As Object = Nothing, Optional ByRef pDoCol As Boolean = True,
                                  Optional ByRef pMatchCriteria As ENMatchCriterion = ENMatchCriterion.mcContains,
                                  Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo DoError
        Dim FilterCriterion As Intuit.Ipp.Data.ItemTypeEnum

        ' With pDoCol False, pCol keeps its earlier contents.
        If pDoCol Then CollectionClear(pCol)
        ' pAR is reset to a one-element array whatever the caller passed in.
        ReDim pAR(0) 'RtnLineStruc to pAR

        pOutReason = ""

        If pUseIteration AndAlso DoingQBOE = False Then
            If pName = "" AndAlso pListID <> "" Then
            End If
        End If

        Dim sMsg = "Item Inventory Query  entered " & pName
        fnDebug(sMsg)
        sMsg = ""
        ' A failed open returns False at once, before the exit log at ExitProc is written.
        If Not QBOpen(sMsg) Then
            Return False
        End If

        Dim lItem As Intuit.Ipp.Data.Item

        lItem = New Intuit.Ipp.Data.Item


        ' Relies on the enum order: criteria below mcExact put pName into lItem.Name, while
        ' mcExact sends the name through nameReq instead.
        If Len(pName) > 0 AndAlso pMatchCriteria < ENMatchCriterion.mcExact Then
            lItem.Name = pName
        ElseIf Len(pName) > 0 Then
            Select Case pMatchCriteria
            Case ENMatchCriterion.mcContains
            Case Else
            End Select
        End If


        If Len(pListIDAR) <> 0 Then
            ' Each non-empty entry overwrites lItem.Id, so the last one stays; for entries "5", ""
            ' and "9" the Id ends as "9".
            For i = 0 To UBound(pListIDAR)
                If pListIDAR(i) <> "" Then
                    lItem.Id = pListIDAR(i)
                End If
            Next
        Else
            QBAddVal(lItem.Id, pListID)
        End If
        Dim nameReq As String = ""
        ' For an exact match pName also goes in as nameReq while the criterion passed is fixed at
        ' mcContains; other criteria send an empty nameReq.
        If pMatchCriteria = ENMatchCriterion.mcExact Then  'If the return contains nested data like items on a transaction
            nameReq = pName     ' It is not checked for match criteria
        End If
        ' Of this routine's arguments only pName, pListID, pFromModDate and pOutReason reach the
        ' query, plus nameReq derived above; pActive, pItemType and the other date filters do not.
        Dim ret = QBAPIItemQuerySub(pName, pListID, , , , , , True, True, False, QBAPIV3Cl.ENMatchCriterion.mcContains, nameReq, , , , , , , , , , , , , , pFromModDate, , , , , , , , , , pOutReason)

        ' RequestMsgSetI and ResponseMsgSetI are late-bound Objects; ToXMLString is resolved at
        ' run time. The online query leaves them Nothing, so each is logged only when set.
        Dim r = ""
        If RequestMsgSetI IsNot Nothing Then r = RequestMsgSetI.ToXMLString
        fnDebug(r)

        If ResponseMsgSetI IsNot Nothing Then r = ResponseMsgSetI.ToXMLString
        fnDebug(r)

        ' An empty result sets a reason and falls through to ExitProc, where the function value,
        ' still False, is logged.
        If ret Is Nothing OrElse ret.Count = 0 Then
            pOutReason = "Return is nothing or empty"
        Else
            For Each itm In ret
                ' Overwritten on each pass, so after the loop ListID and EditSequence hold the
                ' last returned item's Id and SyncToken.
                Me.ListID = itm.Id
                Me.EditSequence = itm.SyncToken

                ' A failed add is passed over unless RetB equals vbCancel, which stops processing
                ' the remaining items.
                If Not AddItemToARandCollection(itm.FullyQualifiedName, itm, FilterCriterion, itm, -9999, True, pCol, pOutReason) Then
                    If RetB = vbCancel Then Exit For
                End If
            Next
            ' Success returns here directly, so the exit log at ExitProc is written only for an
            ' empty result.
            Return ret IsNot Nothing AndAlso ret.Count > 0
        End If

ExitProc:
        ' ItemInventoryQuerySub here reads the function's current return value rather than making
        ' a new call.
        r = "Item Inventory Query Sub Exit " & ItemInventoryQuerySub & " " & pOutReason
        fnDebug(r)

        Exit Function

' Reached on any runtime error in the body: it logs the request and response XML, builds a message
' from Err, then either resumes or reports and exits with False.
DoError:
        If MyTesting Then Stop
        r = RequestMsgSetI.ToXMLString
        fnDebug(r)
        RequestMsgSetI.ToXMLString = r


        r = ResponseMsgSetI.ToXMLString
        fnDebug(r)
        ResponseMsgSetI.ToXMLString = r

        ' The named-lookup message is built only when pReportErr is set, and the Select Case below
        ' overwrites pOutReason again.
        If Len(pName) > 0 And pReportErr Then      'If report it's an error if it's not in QuickBooks
            Msg = "Item " & pName & " could not be retried from QuickBooks" & vbCrLf & "Error = " & StatusCode & " " & StatusMessage
            fnDebug(Msg)
            pOutReason = Msg

        End If
        ItemInventoryQuerySub = False
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Inventory Query Err  " & Ern & " hex(" & Hex(Ern) & ") " & Erd
        ' While MyTesting is set, an error other than &H80040403 either skips the failing
        ' statement when it is qbErrNotInVer or stops in the debugger and retries that statement
        ' with Resume.
        If MyTesting And Ern <> &H80040403 Then
            If Ern = qbErrNotInVer Then Resume Next     'ip not in my vwersion
            Stop
            Resume
        End If
        ' Outside testing, qbErrNotInVer resumes at the statement after the one that failed, so
        ' the query carries on from there.
        If Ern = qbErrNotInVer Then Resume Next     'ip not in my vwersion
        ' This error code is logged as a communication problem along with both message sets; the
        ' response set is checked for Nothing before its XML is read.
        If Ern = &H80040403 Then
            r = "Item Inventory Query Problem Comm with QuickBooks " & vbCrLf & Msg
            fnDebug(r)

            r = RequestMsgSetI.ToXMLString
            fnDebug(r)
            RequestMsgSetI.ToXMLString = r


            If ResponseMsgSetI Is Nothing Then
                r = "ResponseMsgSetI is nothing"
                fnDebug(r)
            Else
                r = ResponseMsgSetI.ToXMLString
                fnDebug(r)
                ResponseMsgSetI.ToXMLString = r
            End If

        End If
        ' Every error that reaches here, &H80040403 included, ends with the logged message in
        ' pOutReason and a prompt from DoErrorsNoReturn before the function exits.
        Select Case Ern
            Case Else
                fnDebug(Msg)
                pOutReason = Msg
                DoErrorsNoReturn(Msg, "INFO" & Msg, "Hit YES to continue, NO to terminate", 4, 7)     ' 4 allows YES / NO
        End Select
        Exit Function
    End Function

    Function ItemInventoryAssemblyQuerySub(Optional ByRef pName As String = "", Optional ByRef pActive As ENActiveStatus = ENActiveStatus.asAll,
                                   Optional ByRef pFromModDate As String = "", Optional ByRef pFromModTime As String = "",
                                   Optional ByRef pToModDate As String = "", Optional ByRef pToModTime As String = "",
                                   Optional ByRef pFromCreatedDate As String = "", Optional ByRef pToCreatedDate As String = "",
                                   Optional ByRef pItemType As String = "",
                                   Optional ByRef pListIDAR() As String = Nothing,
                                   Optional ByRef pListID As String = "",
                                   Optional ByRef pReportErr As Boolean = False,
                                  Optional ByRef pUseIteration As Boolean = True, Optional ByRef pIterationMax As Short = 100,
                                  Optional ByRef pCol As Collection = Nothing, Optional ByRef pAR() As String = Nothing, Optional ByRef pOutObjRet As Object = Nothing, Optional ByRef pDoCol As Boolean = True,
                                  Optional ByRef pMatchCriteria As ENMatchCriterion = ENMatchCriterion.mcStarts,
                                  Optional ByRef pOutReason As String = "") As Boolean

        Dim retval As Boolean



        Return retval
    End Function

    Function TransactionQuerySub(Optional ByRef pName As String = "", Optional ByRef pRefNo As String = "", Optional ByRef pGetLines As Boolean = True, Optional ByRef pShipMeth As String = "", Optional ByRef pTxnID As String = "", Optional ByRef pGetLinked As Boolean = True,
                                 Optional ByRef pFromTxnTxnDate As String = "", Optional ByRef pToTxnDate As String = "",
                                 Optional ByRef pFromTxnModDate As String = "", Optional ByRef pFromTxnModTime As String = "",
                                 Optional ByRef pToModDate As String = "", Optional ByRef pToModTime As String = "",
                                 Optional ByRef pFromTxnRefNo As String = "", Optional ByRef pToRefNo As String = "",
                                 Optional ByRef pAccnt As String = "",
                                 Optional ByRef pPaidStatus As String = "",
                                 Optional ByRef pTypesAR As Object = Nothing, Optional ByRef pTrnsCol As Collection = Nothing,
                                    Optional ByRef pLinesCol As Object = Nothing, Optional ByRef pLinkedCol As Object = Nothing,
                                 Optional ByRef pDoCol As Boolean = False,
                                    Optional ByRef pListID As String = "",
                                 Optional ByRef pOutReason As String = "") As Boolean

        Return False


    End Function

End Class
