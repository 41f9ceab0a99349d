' Builds one QuickBooks charge query through QBFC, sends it and walks the charges that come back.
' ChargeQuerySub first clears the caller's collections and then calls QBOpen. It then builds the
' request on the shared RequestMsgSetQ and filters by TxnID, else by reference number, else by
' transaction date range, with an optional entity name added. Matching charges go to the caller's
' collections, to the shared ChargeCollection when asked, and to pOutRetObj. Shared module state
' (ChargeRet, TxnId, EditSequence, Msg, ChargeList) is overwritten on each call, and any runtime
' error ends at EndSub.
Option Strict Off
Option Explicit On

Imports Interop.QBFC16

Partial Module qbCommon
    '**************************************************************************************************
    '*****                   Common to both QBOE and QBDT  qbCommon                               *****
    '*****   Public Routines common to both QBOE and QBDT                                         *****
    '**************************************************************************************************

    Public Function ChargeQuerySub(Optional ByRef pName As Object = "", Optional ByRef pRefNo As Object = "", Optional ByRef pGetLines As Boolean = False, Optional ByRef pShipMeth As Object = "", Optional ByRef pTxnID As Object = "", Optional ByRef pGetLinked As Boolean = True, Optional ByRef pFromTxnDate As Object = "", Optional ByRef pToTxnDate As Object = "", Optional ByRef pPending As Object = "", Optional ByRef pColTrns As Object = Nothing, Optional ByRef pColLines As Object = Nothing, Optional ByRef pColLinked As Object = Nothing, Optional ByRef pRep As Object = "", Optional ByRef pFromTxnNo As Object = "", Optional ByRef pToTxnNo As Object = "", Optional ByRef pToModDate As Object = "", Optional ByRef pFromModDate As Object = "", Optional ByRef pToModTime As Object = "", Optional ByRef pFromModTime As Object = "", Optional ByRef pDoCollection As Object = False, Optional ByRef pOutRetObj As Object = Nothing) As Boolean

        ' Scratch text, first for the ship method name and then for the item full name.
        Dim i As String
        Dim j As Object
        Dim childndx As Object
        Dim obj As Object

        Dim LinkedTxnType As ENTxnType

        Dim LinkedTxn As ILinkedTxn
        Dim LnkTblNdx As Short

        Const Proc As String = "Charge Query Sub "

        fnDebug("Charge Query Sub " & pName & ", " & pRefNo & ", " & pFromTxnNo & ", " & pToTxnNo & ", " & pFromTxnDate & "-" & pToTxnDate & ", " & MyTesting)
        Dim myForm As LanviTo.frmMain = FormMain

        ' From here a runtime error jumps to EndSub, which returns False and closes with a
        ' message.
        On Error GoTo EndSub
        WhereAT = "CC"
        If Not IsNothing(pColTrns) Then CollectionClear(pColTrns)
        If Not IsNothing(pColLines) Then CollectionClear(pColLines)
        If Not IsNothing(pColLinked) Then CollectionClear(pColLinked)
        ' Whether the caller passed an object is recorded before the ByRef argument is reset, so
        ' the loop knows to hand a charge back.
        Dim wantRet As Boolean = Not IsNothing(pOutRetObj)
        If Not IsNothing(pOutRetObj) Then pOutRetObj = Nothing

        If pDoCollection Then
            CollectionClear(ChargeCollection)
            CollectionClear(ChargeLineCollection)
        End If
        ChargeQuerySub = False

        fnDebug("Charge Query Sub " & pName & ", " & pRefNo & ", " & pFromTxnDate & "-" & pToTxnDate & ", " & MyTesting)

        QBOpen("", ENOpenMode.omDontCare, "", "")

        RequestMsgSetQ.ClearRequests()
        'RequestMsgSetQ is created by an earlier Open Sub
        RequestMsgSetQ.Attributes.OnError = ENRqOnError.roeContinue
        ' Only this one charge query is in the message set, so the single response is read with
        ' GetAt(0).
        ChargeQuery = RequestMsgSetQ.AppendChargeQueryRq()

        ChargeFilter = ChargeQuery.ORChargeQuery.ChargeFilter
        ' Asks QuickBooks to return the data extensions for owner ID 0 with each charge.
        ChargeQuery.OwnerIDList.Add(0)

        'The first (only?)ppty of ORChargeQuery is either TxnIDList or a FilterType
        'but not explicitly shown

        If Len(pTxnID) > 0 Then
            ' A TxnID takes priority, so any RefNo or date arguments are ignored.
            ChargeQuery.ORChargeQuery.TxnIDList.Add(pTxnID)
        Else
            ' With no reference number, the shared charge collections are cleared whatever
            ' pDoCollection says, and the query becomes a date filter.
            If Len(pRefNo) = 0 And Len(pTxnID) = 0 Then
                CollectionClear(ChargeCollection)
                CollectionClear(ChargeLineCollection)
                If Len(pFromTxnDate) > 0 And Len(pToTxnDate) > 0 Then
                    ' If From is later than To and the user picks Yes, To is set equal to From, so
                    ' only charges dated on that From day match.
                    If CDate(pFromTxnDate) > CDate(pToTxnDate) Then
                        Msg = "From Date (" & pFromTxnDate & ")> To Date (" & pToTxnDate & "), only From Date used. Click YES to Continue NO to terminate. "
                        FnDebug(Msg)
                        retB = MsgBox(Msg & "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, "LanviTo")
                        ' No ends the program through CloseEnd.
                        If retB = vbNo Then
                            CloseEnd()
                        End If
                        'do the filter on the From Date only.
                        pToTxnDate = pFromTxnDate
                    End If
                End If

                ' Either bound may be given alone, which leaves the range open at the other end.
                If pFromTxnDate <> "" Or pToTxnDate <> "" Then
                    If pFromTxnDate <> "" Then
                        ChargeFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.
                            TxnDateFilter.FromTxnDate.SetValue(CDate(pFromTxnDate))
                    End If
                    If pToTxnDate <> "" Then
                        ChargeFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.
                            TxnDateFilter.ToTxnDate.SetValue(CDate(pToTxnDate))
                    End If
                End If

            Else
                ChargeQuery.ORChargeQuery.RefNumberList.Add(pRefNo)

            End If
        End If

        ' Line items and linked transactions are only returned when asked for, and they enlarge
        ' the response.
        If pGetLines Then ChargeQuery.IncludeLineItems.setValue(True)
        If pGetLinked Then ChargeQuery.IncludeLinkedTxns.SetValue(True)

        If Len(pName) > 0 Then
            ChargeQuery.ORChargeQuery.ChargeFilter.EntityFilter.OREntityFilter.FullNameList.Add(pName)
        End If

        obj = RequestMsgSetQ.ToXMLString()

        ' DoRequests sends the message set through the shared session opened by QBOpen.
        ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)
        rsList = ResponseMsgSetQ.ResponseList
        Response = rsList.GetAt(0)
        If Response.StatusCode <> 0 Then
            Msg = "Error occured.  Status Code = " _
                    + CStr(Response.StatusCode) + ", Status Message = " _
                    + Response.StatusMessage + ", Status Severity = " _
                    + Response.StatusSeverity
            ' Status 1 means no charge matched, so it is logged without a message box and the
            ' function returns False.
            If Response.StatusCode = 1 Then
                On Error GoTo EndSub
                Msg = "No Charges were found within  range"
                fnDebug(Proc & Msg)
            Else
                ' For status 530 under QBOE, a detail list that came back anyway is processed as
                ' if the query had succeeded.
                If Response.StatusCode = 530 And DoingQBOE Then
                    If Response.StatusCode = 530 And DoingQBOE Then
                        If Response.Detail Is Nothing Then
                        Else
                            ChargeList = Response.Detail
                            If ChargeList Is Nothing Then
                            Else
                                GoTo FoundJoBDeleteFlag
                            End If
                        End If
                    End If
                Else
                    ' Warnings are not shown, and any other failure is shown to the user before
                    ' the function returns False.
                    If LCase(Response.StatusSeverity) = "warn" Then
                    Else
                        MsgBox(Msg, MsgBoxStyle.Exclamation, "Message from QuickBooks")
                    End If
                End If
            End If

            ChargeQuerySub = False
            Exit Function
        Else
            ChargeList = Response.Detail
        End If
FoundJoBDeleteFlag:
        fnDebug("Charge Query Sub count=" & ChargeList.Count)

        childndx = 0
        For j = 0 To ChargeList.Count - 1
            fnDebug("invndx=" & j)
            ChargeRet = ChargeList.GetAt(j)
            ' pOutRetObj ends up holding the last charge in the list, even if the pending or ship
            ' method test later skips it.
            If wantRet Then pOutRetObj = ChargeRet
            TxnId = ChargeRet.TxnID.GetValue
            EditSequence = ChargeRet.EditSequence.GetValue
            If Not IsNothing(pColTrns) Then
                ' Charges are keyed by TxnID, so a key already in the collection raises an error
                ' and goes to EndSub.
                pColTrns.Add(ChargeRet, TxnId)
            End If
            If pDoCollection Then
                ChargeCollection.Add(ChargeRet, TxnId)
            End If
            QBGetVal(ChargeRet.IsPending, Pending)
            ' The pending filter only applies when pPending is not empty, and then the charge's
            ' IsPending value must equal it.
            If Len(pPending) > 0 Then
                If Pending <> pPending Then
                    GoTo nextChargeRet
                End If
            End If

            If Len(pShipMeth) > 0 Then

                ' Ship methods are compared by full name without regard to case; a mismatch skips
                ' the charge.
                QBGetValFN(ChargeRet.ShipMethodRef, i)
                If UCase(i) <> UCase(pShipMeth) Then
                    GoTo nextChargeRet
                End If
            End If
            ' True is returned once at least one charge passes both filters.
            ChargeQuerySub = True

            fnDebug("After on error stopit")
            If Not ChargeRet.LinkedTxnList Is Nothing Then
                ' Each linked transaction is added to pColLinked without a key, so the order
                ' follows the response.
                For LnkTblNdx = 0 To ChargeRet.LinkedTxnList.Count - 1
                    LinkedTxn = ChargeRet.LinkedTxnList.GetAt(LnkTblNdx)
                    If Not IsNothing(pColLinked) Then pColLinked.Add(LinkedTxn)
                    LinkedTxnType = LinkedTxn.TxnType.GetValue
                    If LinkedTxnType = ENTxnType.ttJournalEntry Then
                    End If
                Next
            End If
            QBGetVal(ChargeRet.ItemRef.FullName, i)

nextChargeRet:

        Next

        fnDebug("Charge Query Sub Exit OK")

        Exit Function

EndSub:
        ' The error number and text are saved before Stop and Resume, which under MyTesting retry
        ' the line that failed.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Charge Query Sub Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        ChargeQuerySub = False
        ' CloseWmsg shows the error message after the function has been set to return False.
        CloseWmsg(Msg)
        myForm = Nothing
        Exit Function
    End Function

End Module
