' Three routines against the accounting service share class-level state. The first sparse-updates
' a Customer through TheDataService and copies the returned SyncToken into the cached
' CustomerSyncTokenAR. The second builds a Vendor query from an id, a name or date filters and
' runs it once or page by page. The last two append a Class or Department to parallel shared
' arrays at the ClassNdx or DepartmentNdx counter and mirror it in a keyed Collection. The update
' needs theContext; QBAPIHouseKeeper builds the connection first when it is missing, and a failure
' there ends the call.
Option Compare Text
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports System.Web
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.GlobalTaxService
Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Sends a Customer update and returns True only when the service hands back a non-null
    ''' Customer. The request comes from pCustomer, or from pId and pSyncToken when pCustomer is
    ''' Nothing. QBAPICustomerAddModCommonSub copies the field arguments onto it first. After a
    ''' successful update, the new SyncToken is written into the cached token array, so a later
    ''' change made from the cache uses the server's current token. pOutReason gathers messages from
    ''' every step, and pOutIsProject comes from the cache lookup.
    ''' </summary>
    Public Shared Function QBAPICustomerModSub(ByRef pOutCustomer As Customer,
                                            ByVal pCustomer As Customer,
                                            Optional ByVal pName As String = "",
                                            Optional ByVal pLName As String = Nothing,
                                            Optional ByVal pFName As String = Nothing,
                                            Optional ByVal pMName As String = Nothing,
                                            Optional ByVal pTitle As String = "",
                                            Optional ByVal pSuffix As String = "",
                                            Optional ByVal pCompany As String = Nothing,
                                            Optional ByVal pParent As String = Nothing,
                                            Optional ByVal pParentId As String = Nothing,
                                            Optional ByVal pPhone As String = Nothing,
                                            Optional ByVal pPhoneAlt As String = Nothing,
                                            Optional ByVal pPhoneMobile As String = Nothing,
                                            Optional ByVal pFax As String = Nothing,
                                            Optional ByVal pBAddrAR() As String = Nothing,
                                            Optional ByVal pSAddrAR() As String = Nothing,
                                            Optional ByVal pEmail As String = Nothing,
                                            Optional ByVal pWeb As String = Nothing,
                                            Optional ByVal pActive As String = Nothing,
                                            Optional ByVal pContact As String = Nothing,
                                            Optional ByVal pContactAlt As String = Nothing,
                                            Optional ByVal pTaxCode As String = Nothing,
                                            Optional ByVal pTaxCodeId As String = Nothing,
                                            Optional ByVal pIsTaxableStr As String = "",
                                            Optional ByVal pNotes As String = Nothing,
                                            Optional ByVal pIsJob As Boolean = False,
                                            Optional ByVal pBillWithParent As Boolean = False,
                                            Optional ByVal pPaymentMethod As String = Nothing,
                                            Optional ByVal pPaymentMethodId As String = Nothing,
                                            Optional ByVal pTerms As String = Nothing,
                                            Optional ByVal pTermsId As String = Nothing,
                                            Optional ByVal pDeliveryMethod As String = Nothing,
                                            Optional ByVal pResaleNum As String = Nothing,
                                            Optional ByVal pAccntNo As String = Nothing,
                                            Optional ByVal pSparse As Boolean = True,
                                            Optional ByVal pRep As String = "",
                                            Optional ByVal pId As String = "",
                                            Optional ByVal pSyncToken As String = "",
                                            Optional ByVal pOutSyncToken As String = "",
                                            Optional ByVal pDisplayName As String = "",
                                            Optional ByRef pOutIsProject As Boolean = False,
                                            Optional ByRef pOutReason As String = "") As Boolean
        Dim bOK As Boolean = False
        Dim Ndx As Integer = 0
        Dim mySO As DataService = Nothing
        Dim myCon As ServiceContext = Nothing
        Dim SQL As String = ""
        Dim Msg As String = ""
        pOutCustomer = Nothing
        pOutIsProject = False
        ' Returns False straight away when the connection cannot be built, so nothing is logged.
        ' pOutReason keeps whatever the housekeeper put there.
        If theContext Is Nothing Then
            If Not QBAPIHouseKeeper(SQL, Msg, "", "", "", myCon, mySO, False, Nothing, pOutReason) Then
                Return bOK
            End If
        End If

        ' pSparse sets both sparse flags, but a non-empty sync token forces them back to True. For
        ' example, pSparse False with pSyncToken "3" still sends a sparse update.
        If Not pCustomer Is Nothing Then
            pCustomer.sparse = pSparse
            pCustomer.sparseSpecified = pSparse

            If pSyncToken <> "" Then
                pCustomer.sparse = True
                pCustomer.sparseSpecified = True
            End If
        End If
        ' Without an object, both the id and the sync token are required. The minimal sparse
        ' Customer built here carries only those two values plus what the common routine sets, so
        ' fields it leaves unset are not sent.
        If pCustomer Is Nothing Then
            If pId = "" OrElse pSyncToken = "" Then
                pOutReason = "Not object and ID or SyncToken is blank "
                GoTo JustLeave
            End If
            pCustomer = New Customer With {.Id = pId, .SyncToken = pSyncToken, .sparse = True, .sparseSpecified = True}
        End If
        ' The long tail of literal arguments is fixed for this modify path. On failure the jump to
        ' OutOfHere skips the exit log, and the common routine's reason gets a prefix.
        If Not QBAPICustomerAddModCommonSub(pCustomer,
                                           pName, pLName, pFName, pMName, pTitle, pSuffix, pDisplayName,
                                           False, pCompany, pParent, pParentId, Nothing, pPhone, pPhoneAlt, pPhoneMobile,
                                           pFax, pBAddrAR, pSAddrAR, pEmail, pWeb, pActive, pContact, pContactAlt, pTaxCode,
                                           pTaxCodeId, pIsTaxableStr, pNotes, pIsJob, pBillWithParent, pPaymentMethod, pPaymentMethodId, pTerms,
                                           pTermsId, pDeliveryMethod, pResaleNum, pAccntNo, "", "", True, "", "", "", True, Nothing, 9, pOutReason) Then
            pOutReason = " Add / Mod Common Failed " & pOutReason
            GoTo OutOfHere
        End If
        Try
            pOutCustomer = TheDataService.Update(pCustomer)
            bOK = Not (pOutCustomer Is Nothing)
            If bOK Then
                ' The cache is searched by the Customer's Id. A result of -1 means the customer is
                ' not cached, and no token is stored.
                Ndx = GetCustomerNdx("", False, False, pCustomer.Id, False, "", "", Nothing, "", "", False, "", pOutIsProject, pOutReason)
                If Ndx > -1 Then
                    CustomerSyncTokenAR(Ndx) = pOutCustomer.SyncToken
                End If
            End If
        Catch ex As Exception
            pOutReason = "AB API Customer Mod Sub Err=" & ex.Message
            ' The service wraps its detail in an IdsException held as the inner exception. That
            ' message is appended only when it carries inner exceptions of its own.
            Dim idsEx As Intuit.Ipp.Exception.IdsException = TryCast(ex.InnerException, Intuit.Ipp.Exception.IdsException)
            If MyTesting Then L = 0 : Debugger.Break()
            If Not idsEx Is Nothing AndAlso Not idsEx.InnerExceptions Is Nothing AndAlso idsEx.InnerExceptions.Count > 0 Then
                pOutReason &= vbCrLf & idsEx.Message
            End If
            ' The serialized request is added to the reason so the rejected payload can be
            ' inspected.
            If Not pCustomer Is Nothing Then
                pOutReason &= vbCrLf & "XML=" & vbCrLf & XmlSerializeObj2String(pCustomer, "", "")
            End If
        End Try
' Reached on normal completion, on an exception and when the id or sync token is blank. It logs
' the outcome with the name passed in.
JustLeave:
        Msg = "AB API Customer Mod Sub Exit " & bOK & " " & pOutReason & " Name=" & pName
        fnDebug(Msg, 5, False, True, True, False, False)
OutOfHere:
        Return bOK
    End Function

    ''' <summary>
    ''' Returns every Vendor matched by the built query and never returns Nothing: on any error it
    ''' gives back the rows gathered so far and sets pOutReason. pOutID and pOutName hold the last
    ''' vendor read. pOutRetObj is set only when exactly one vendor came back.
    ''' </summary>
    Public Shared Function QBAPIVendorQuerySub(ByVal pName As String,
                                 Optional ByVal pId As String = Nothing,
                                 Optional ByVal pDateTimeCreateFromStr As String = "",
                                 Optional ByVal pDateTimeCreateToStr As String = "",
                                 Optional ByVal pDateTimeLastUpdatedFromStr As String = "",
                                 Optional ByVal pDateTimeLastUpdatedToStr As String = "",
                                 Optional ByRef pOutName As String = "",
                                 Optional ByRef pOutID As String = "",
                                 Optional ByRef pOutRetObj As Intuit.Ipp.Data.Vendor = Nothing,
                                 Optional ByRef pOutReason As String = "") As System.Collections.Generic.List(Of Intuit.Ipp.Data.Vendor)
        Dim i As Integer
        Dim SQL As String = Nothing
        Dim ThisSQL As String = ""
        Dim Msg As String = ""
        Dim RetCollection As New List(Of Intuit.Ipp.Data.Vendor)
        Dim MaxLim As String = QBOGetLimit
        Dim QyService As QueryService(Of Intuit.Ipp.Data.Vendor) = New QueryService(Of Intuit.Ipp.Data.Vendor)(theContext)
        Dim ThisEnty As Object = Nothing
        ' Only a query with neither a name nor an id gets the paging placeholder, and that holds
        ' even when date filters are added.
        Dim GetAll As Boolean = (pName = "" AndAlso pId = "")
        Dim Chr As String = " WHERE "

        pOutReason = ""
        pOutID = ""
        pOutName = ""
        pOutRetObj = Nothing
        If pName = "" AndAlso pId = "" AndAlso ThisIsAWebApp Then
            SQL = "SELECT * FROM Vendor "
        End If
        ' An id takes precedence over a name, and both cap the result at one row. Values are
        ' escaped before quoting. The connector then switches to AND so later filters extend the
        ' WHERE clause: pId "42" with a create-from date gives "... WHERE Id = '42'  AND
        ' MetaData.CreateTime >='...'".
        If pId <> "" Then
            SQL = "SELECT * FROM Vendor WHERE Id = '" + EscapeQBOFld(pId) + "' "
            MaxLim = "1"
            Chr = " AND "
        ElseIf pName <> "" Then
            SQL = "SELECT * FROM Vendor WHERE DisplayName = '" + EscapeQBOFld(pName) + "' "
            Chr = " AND "
            MaxLim = "1"
        Else
            SQL = "SELECT * FROM Vendor "
        End If
        If pDateTimeCreateFromStr <> "" Then
            ' The parsed value goes into DT1. An unparseable string ends the query before anything
            ' is sent, and an empty list comes back with the bad text in pOutReason.
            If Not Date.TryParse(pDateTimeCreateFromStr, DT1) Then
                pOutReason = "Invalid Date Time Create From " & pDateTimeCreateFromStr
                GoTo JustLeave
            End If
            ' The create range filters on MetaData.CreateTime. Values are sent as yyyy-MM-ddTHH:mm:ss with no
            ' time zone offset.
            SQL += Chr & " MetaData.CreateTime >='" & Replace(Format(DT1, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
            Chr = " AND "
        End If
        If pDateTimeCreateToStr <> "" Then
            If Not Date.TryParse(pDateTimeCreateToStr, DT1) Then
                pOutReason = "Invalid Date Time Create To " & pDateTimeCreateToStr
                GoTo JustLeave
            End If
            ' Both range bounds are inclusive. Giving only one of them leaves the other end open.
            SQL += Chr & " MetaData.CreateTime <='" & Replace(Format(DT1, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
            Chr = " AND "
        End If
        'Metadata.LastUpdatedTime >= '2011-03-21T04:30:49-08:00' ORDERBY Id ASC STARTPOSITION 1 MAXRESULTS 1000
        If pDateTimeLastUpdatedFromStr <> "" Then
            If Not Date.TryParse(pDateTimeLastUpdatedFromStr, DT1) Then
                pOutReason = "Invalid Date Time LastUpdatedTime From " & pDateTimeLastUpdatedFromStr
                GoTo JustLeave
            End If
            ' LastUpdatedTime filters use the same T-joined format as the create range.
            SQL += Chr & " MetaData.LastUpdatedTime >= '" & Replace(Format(DT1, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
            Chr = " And "
        End If
        If pDateTimeLastUpdatedToStr <> "" Then
            If Not Date.TryParse(pDateTimeLastUpdatedToStr, DT1) Then
                pOutReason = "Invalid Date Time LastUpdatedTime To " & pDateTimeLastUpdatedToStr
                GoTo JustLeave
            End If
            SQL += Chr & " MetaData.LastUpdatedTime <= '" & Replace(Format(DT1, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
            Chr = " And "
        End If
        ' An empty limit adds neither paging nor MaxResults. Val then yields 0, but without the
        ' placeholder the loop still runs only once.
        If MaxLim <> "" Then
            If GetAll Then
                SQL += " STARTPOSITION %start% "
            End If
            SQL += " MaxResults " & MaxLim & " "
        End If
        ' Id and name lookups carry "1" here. An unfiltered query carries the configured page
        ' size.
        Dim GetLimVar As Integer = CInt(Val(MaxLim))
        ' The loop stops on an empty page or after one pass for non-paged queries. The 99999 bound
        ' only caps runaway paging.
        For z As Integer = 0 To 99999
            ' The placeholder is replaced on each page. With a limit of 1000 the start positions
            ' are 1, 1001, 2001 and so on. A query without the placeholder runs only once.
            ThisSQL = SQL.Replace("%start%", Format((z * GetLimVar) + 1, "0"))
            Try
                ThisEnty = QyService.ExecuteIdsQuery(ThisSQL)
            Catch exp As Intuit.Ipp.Exception.IdsException
                pOutReason = "AB API Vendor Query Sub err=" & exp.Message.ToString & " sql=" & ThisSQL & " "
                If Not exp.InnerException Is Nothing Then
                    pOutReason &= exp.InnerException.Message
                End If
                GoTo JustLeave
            End Try

            ' ThisEnty is an Object, so Count and the For Each run late-bound on whatever the
            ' query service returned.
            If ThisEnty Is Nothing OrElse Not ThisEnty.count > 0 Then
                Exit For
            End If
            For Each QBR As Intuit.Ipp.Data.Vendor In ThisEnty
                RetCollection.Add(QBR)
                If RetCollection.Count >= 39 Then
                    i = i
                End If
                ' These are overwritten for every row, so after a multi-row result they describe
                ' only the last vendor.
                pOutID = QBR.Id
                pOutName = QBR.DisplayName
            Next
            If Not SQL.Contains("%start%") Then
                Exit For
            End If
        Next
        ' A single match is also handed back as an object, so callers can skip indexing the list.
        If RetCollection.Count = 1 Then
            pOutRetObj = RetCollection.Item(0)
        End If
' Every exit, including parse and query errors, logs the row count and the output id and name.
JustLeave:
        Msg = "Return Is Nothing"
        If Not RetCollection Is Nothing Then
            Msg = "Count=" & RetCollection.Count
        End If
        Msg = "AB API Vendor Query Sub Exit " & Msg & " " & pOutReason & " Name=" & pName & " id=" & pId & " OutName=" & pOutName & " Outid=" & pOutID
        fnDebug(Msg, 5, False, True, True, False, False)
        Return RetCollection
    End Function


    ''' <summary>
    ''' Keeps the Class cache keyed by upper-cased fully qualified name. A name already in ClassFNAR
    ''' only has its sync token refreshed, and the call returns True with a note in pOutReason. A
    ''' new name fills the next slot of the four parallel arrays at ClassNdx, is registered in
    ''' ClassCollection, and advances the counter. Runtime errors go to ErrHand.
    ''' </summary>
    Public Shared Function AddToClassArrayFromObj(ByVal pClass As Intuit.Ipp.Data.[Class],
                                         Optional ByVal pConfirm As Boolean = True,
                                         Optional ByRef pOutReason As String = "") As Boolean
        Dim Ndx As Integer
        Dim ThisLevel As String = ""
        On Error GoTo ErrHand
        Dim OK As Boolean = False
        Dim ClassBoundChk As Boolean = False
        Dim ClassSizeIncrement As Integer = 50
        Dim ClassMaxInStringSize As Integer = 20
        Dim ClassLookBackLimit As Integer = -33
        Dim ClassLookForwardLimit As Boolean = False
        ' The bounds check runs before any array is indexed at ClassNdx. The size and limit values
        ' are local settings handed to it.
        CheckClassBounds(ClassBoundChk, ClassSizeIncrement, ClassMaxInStringSize, ClassLookBackLimit, ClassLookForwardLimit, False)

        ' Array.IndexOf compares with ordinary string equality, which Option Compare Text does not
        ' affect. Upper-casing both stored and incoming names makes "Sales:East" match
        ' "SALES:EAST".
        ThisLevel = pClass.FullyQualifiedName.ToUpper
        If ClassCollection Is Nothing Then
            ClassCollection = New Collection
        End If
        Ndx = Array.IndexOf(ClassFNAR, ThisLevel)
        If Ndx > -1 Then
            pOutReason = "Already In Array " & ThisLevel & " "
            ClassSyncTokenAR(Ndx) = pClass.SyncToken
            OK = True
            GoTo JustLeave
        End If
        ClassNameAR(ClassNdx) = pClass.Name.ToUpper
        ClassFNAR(ClassNdx) = ThisLevel
        ClassIDAR(ClassNdx) = pClass.Id
        ClassSyncTokenAR(ClassNdx) = pClass.SyncToken
        ' The fully qualified name is the collection key. If the key already exists, only a note
        ' is added, and the array slot and counter still advance.
        If Not ClassCollection.Contains(ClassFNAR(ClassNdx)) Then
            ClassCollection.Add(ClassCollection, ClassFNAR(ClassNdx))
        Else
            pOutReason &= "Class already In collection " & ThisLevel
        End If
        ClassNdx = ClassNdx + 1
        OK = True
JustLeave:
        ' Logs only failures or calls that produced a note, so routine additions stay quiet.
        If OK = False OrElse pOutReason <> "" Then
            ThisLevel = "Add Class 2 Array From Obj Exit " & OK & " " & pOutReason
            fnDebug(ThisLevel, 5, False, True, True, False, False)
        End If
        Return OK
' In testing the debugger stops, and L, set there, picks retrying the failing statement, skipping
' it, or returning True. Otherwise the error text becomes pOutReason and the exit path returns OK
' as it stood, False for any error before the final assignment.
ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Class 2 Array From Obj Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0
            Debugger.Break()
            If L = 0 Then
                Resume
            End If
            If L = 1 Then
                Resume Next
            End If
            If L = 2 Then
                Return True
            End If
        End If
        pOutReason = Msg
        Resume JustLeave
    End Function
    ''' <summary>
    ''' Unlike the Class version, this performs no array lookup first. Every call fills a new slot
    ''' at DepartmentNdx and advances it. Adding the same department twice therefore yields two
    ''' slots, and the second call replaces pOutReason with an "already In collection" note.
    ''' </summary>
    Public Shared Function AddToDepartmentArrayFromObj(ByVal pDepartment As Intuit.Ipp.Data.Department,
                                         Optional ByVal pConfirm As Boolean = True,
                                         Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrHand
        Dim OK As Boolean = False
        Dim DepartmentBoundChk As Boolean = False
        Dim DepartmentSizeIncrement As Integer = 10
        Dim DepartmentMaxInStringSize As Integer = 10
        Dim DepartmentLookBackLimit As Integer = -33
        Dim DepartmentLookForwardLimit As Object = False
        Dim ThisLevel As String = ""
        ' ThisLevel goes to the bounds check and is reused afterwards as the exit log text.
        CheckDepartmentBounds(DepartmentBoundChk, DepartmentSizeIncrement, DepartmentMaxInStringSize, DepartmentLookBackLimit, DepartmentLookForwardLimit, False, ThisLevel)

        If DepartmentCollection Is Nothing Then
            DepartmentCollection = New Collection
        End If
        DepartmentNameAR(DepartmentNdx) = pDepartment.Name.ToUpper
        DepartmentFNAR(DepartmentNdx) = pDepartment.FullyQualifiedName.ToUpper
        DepartmentIDAR(DepartmentNdx) = pDepartment.Id
        DepartmentSyncTokenAR(DepartmentNdx) = pDepartment.SyncToken
        If Not DepartmentCollection.Contains(DepartmentFNAR(DepartmentNdx)) Then
            DepartmentCollection.Add(DepartmentCollection, DepartmentFNAR(DepartmentNdx))
        Else
            pOutReason = "Department already In collection " & DepartmentFNAR(DepartmentNdx)
        End If
        DepartmentNdx = DepartmentNdx + 1
        OK = True
JustLeave:
        If OK = False OrElse pOutReason <> "" Then
            ThisLevel = "Add Department 2 Array From Obj Exit " & OK & " " & pOutReason
            fnDebug(ThisLevel, 5, False, True, True, False, False)
        End If
        Return OK
' Mirrors the Class handler: in testing, L chooses retry, skip or return True. Otherwise the error
' text is stored in pOutReason and the function exits through JustLeave.
ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Department 2 Array From Obj Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0
            Debugger.Break()
            If L = 0 Then
                Resume
            End If
            If L = 1 Then
                Resume Next
            End If
            If L = 2 Then
                Return True
            End If
        End If
        pOutReason = Msg
        Resume JustLeave
    End Function

End Class
