' Builds and sends QuickBooks bill queries through the shared QBFC16 request set, then walks the
' returned bills. Both functions call QBOpen, clear RequestMsgSetI, append one BillQueryRq, set
' its filters, send it with QBSessionManager.DoRequests and read only the first response.
' BillQuerySubFromIIF can filter by a TxnID array, page through open-ended results with a
' QuickBooks iterator, filter by paid status and report errors through DoErrorsNoReturn.
' BillQuerySub can keep only bills with a line for a given job. Results go into shared state such
' as BillCollection, BillRetList, InvDate, EditSequence and TxnId.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports Interop.QBFC16


Partial Module qbCommon

    'QB Error Constants

    '+++++ qb common  QB SDK 16 each project +++++++++++++++++++++++++

    ' Query a Bill and return false if not found ..
    Public Function BillQuerySubFromIIF(ByVal pName As Object, Optional ByRef pRefNo As Object = "", _
                               Optional ByRef pFromDate As Object = "", _
                               Optional ByRef pToDate As Object = "", _
                               Optional ByRef pGetLines As Boolean = False, _
                               Optional ByRef pMaxNum As Object = "", _
                               Optional ByRef pPaidStatus As Object = "", _
                               Optional ByRef pDoCollection As Object = False, _
                               Optional ByRef pUseIteration As Object = True, _
                               Optional ByRef pIterationMax As Object = 500, _
                               Optional ByRef pListID As Object = "", _
                               Optional ByRef pTxnIDAR As Object = Nothing) _
                               As Boolean
        ' Returns True when a bill in the last batch it processes passes the paid-status and
        ' ref-number checks. It returns False on a non-zero status other than 530 or when no bill
        ' passes. The handler below lets version-related errors resume at the next statement, so
        ' unsupported options are skipped.
        On Error GoTo ErrorRoutine
        Dim I As Object, TxnNo As String
        Dim RefNoArg As Object, IORItemLineRet As Interop.QBFC16.IORItemLineRet, RefNumArg As Object
        Dim Pass As Boolean
        Dim ProcFlg As Boolean, DoIterate As Boolean
        Dim iteratorID As String
        Dim iteratorRemainCount As Short
        Dim MoreZ As Boolean
        Dim Request As Object
        Dim J As Short
        Dim TxnIDARArg As String
        Dim IsTxnIDAR As Boolean
        Const MyName As String = "Bill Query Sub"

        BillQuerySubFromIIF = False
        QBOpen()
        DoIterate = False
        ' Iteration is used only for open-ended queries: the caller allows it, DoingQBOE is not
        ' set, and no name, ListID or ref number narrows the result. For example, a call with only
        ' a date range iterates, while one with pRefNo = "123" does not.
        If pUseIteration And Not QBCommonBoth.DoingQBOE And _
        pName = "" And pListID = "" And pRefNo = "" Then
            DoIterate = True
        End If

        ProcFlg = False
        RefNoArg = pRefNo

        ' Emptying the shared set ensures this BillQueryRq is the only request, which the later
        ' GetAt(0) relies on.
        RequestMsgSetI.ClearRequests()
        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeContinue
        BillQuery = RequestMsgSetI.AppendBillQueryRq
        BillFilter = BillQuery.ORBillQuery.BillFilter
        IsTxnIDAR = False
        ' Only the first element decides whether the TxnID array is used. If pTxnIDAR(0) is empty,
        ' the array is ignored even when later elements hold IDs, and the name, ref number and
        ' date filters apply instead.
        If IsNothing(pTxnIDAR) = False Then
            If pTxnIDAR(0) <> "" Then
                IsTxnIDAR = True
            End If
        End If

        If IsTxnIDAR Then
            ' Each non-empty TxnID is added and empty entries are skipped. No name, ref or date
            ' filter is sent in this branch, though pRefNo is still compared against each returned
            ' bill further down.
            For J = 0 To UBound(pTxnIDAR)
                TxnIDARArg = pTxnIDAR(J)
                If TxnIDARArg <> "" Then
                    BillQuery.ORBillQuery.TxnIDList.Add(TxnIDARArg)
                End If
            Next
        Else
            ' A ref number takes priority: when pRefNo is given, name and dates are not sent as
            ' filters.
            If Len(RefNoArg) = 0 Then
                If Len(pName) > 0 Then
                    BillQuery.ORBillQuery.BillFilter.EntityFilter.OREntityFilter.FullNameList.Add(pName)
                End If
                ' Either end of the range may be given alone, which gives an open-ended range.
                If pFromDate <> "" Or pToDate <> "" Then
                    If pFromDate <> "" Then
                        BillFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(pFromDate)
                    End If
                    If pToDate <> "" Then
                        BillFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(pToDate)
                    End If
                End If
            Else
                BillQuery.ORBillQuery.RefNumberList.Add(RefNoArg)
            End If
        End If

        If pGetLines Then BillQuery.IncludeLineItems.SetValue(True)
        ' MaxReturned is set only for a positive numeric value: "25" limits the result to 25
        ' bills, while "" or "abc" (Val gives 0) leave it unset. When iterating, it is overwritten
        ' with pIterationMax below.
        If Len(pMaxNum) > 0 And Val(pMaxNum) > 0 Then
            BillQuery.ORBillQuery.BillFilter.MaxReturned.SetValue(CInt(pMaxNum))
        End If
        Request = RequestMsgSetI.ToXMLString
        ' Collections are cleared only when the caller asks for them to be filled, so without
        ' pDoCollection their earlier contents stay in place.
        If pDoCollection Then
            CollectionClear(QBCommonBoth.BillCollection)
            CollectionClear(BillLineCollection)
        End If

        'Loop on Iterator
        If DoIterate Then
            ' Ern is reset so an error raised by starting the iterator can be seen. The handler sets Ern and
            ' resumes at the next If, which then skips MaxReturned.
            Ern = 0
            If Ern = 0 Then
                BillQuery.iterator.SetValue(ENiterator.itStart)
                If Ern = 0 Then
                    BillQuery.ORBillQuery.BillFilter.MaxReturned.SetValue(pIterationMax)
                End If
            Else
                DoIterate = False
            End If
        End If

        iteratorID = ""
        ' Starting at 1 makes the loop run at least once. Without iteration the count never
        ' changes and the Exit Do below ends the loop after one pass. With iteration, 1200
        ' matching bills and pIterationMax 500 report 700, then 200, then 0, so three batches are
        ' processed.
        iteratorRemainCount = 1
        Do While iteratorRemainCount
            ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)
            ResponseList = ResponseMsgSetI.ResponseList
            Response = ResponseList.GetAt(0)

            If DoIterate Then
                ' The iterator ID from each response has to be sent back with the next itContinue
                ' request.
                iteratorID = Response.iteratorID
                iteratorRemainCount = CShort(Response.iteratorRemainingCount)
            End If
            'Fill global status code variable used in indiv project with this common code: StatusCode = Response.StatusCode
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            ' Status 530 falls through and its bills are processed. Statuses 1 and 500 return
            ' False silently, and warnings return False without a message. Any other status is
            ' shown and logged, and a Cancel answer also sets the status label.
            If Response.StatusCode <> 0 And StatusCode <> 530 Then
                    'Was Response.Detail Nothing (0x80020004) "An object or variable was expected. Nothing was assigned."  May be fixed in new revs but not in V16!
                    'REgardless my code should treat this differently => Does no records with no error at all
                    If Response.StatusCode = 1 Or Response.StatusCode = 500 Then
                        'New response chg : 500 = Nothing found (when DoResp)
                    Else
                    Msg = "Error occured.  Status Code = " & Response.StatusCode & ", Status Message = " & Response.StatusMessage & ", Status Severity = " & Response.StatusSeverity
                    ' 530 = no match on active field which I set for ...
                    If LCase(Response.StatusSeverity) = "warn" Then
                    Else
                            MsgBox(Msg, MsgBoxStyle.Exclamation, "Message from QuickBooks")
                            DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to STOP " _
                                                    , MsgBoxStyle.YesNoCancel, 7, False, False, True, False)
                            If retB = vbCancel Then
                                FormMain.lblMsg.Text = "Operation Stopped (A2938)"
                                Exit Function
                            End If
                    End If
                    End If
                    BillQuerySubFromIIF = False
                    Exit Function
            End If
            BillQuerySubFromIIF = False
            BillRetList = Response.Detail
            InvDate = ""
            ' Step through BillRetList

            For I = 0 To BillRetList.Count - 1
                ' The shared per-bill fields are reset for every bill, including bills skipped
                ' below.
                ClassName = ""
                PoNum = ""
                Template = ""
                Amt = 0#
                Item = ""
                Desc = ""
                BillRet = BillRetList.GetAt(I)
                ' Paid status is filtered on the client side: psNotPaidOnly skips paid bills and
                ' psPaidOnly skips unpaid ones, while any other value keeps all bills. Skipped
                ' bills affect neither the return value nor the collection.
                If Len(pPaidStatus) > 0 Then
                    If pPaidStatus = ENPaidStatus.psNotPaidOnly Then
                        If BillRet.IsPaid.GetValue() = True Then GoTo NextBill
                    ElseIf pPaidStatus = ENPaidStatus.psPaidOnly Then
                        If BillRet.IsPaid.GetValue() = False Then GoTo NextBill
                    End If
                End If
                ' Ref numbers are compared ignoring case, so a bill "ab-12" matches pRefNo
                ' "AB-12". This check also applies when the TxnID list was the filter.
                If pRefNo <> "" Then
                    QBGetVal(BillRet.RefNumber, TxnNo, False, False)
                    If UCase(TxnNo) <> UCase(pRefNo) Then GoTo NextBill
                End If
                ' Each bill that passes overwrites the shared EditSequence, TxnId and InvDate, so
                ' after the loop they describe the last passing bill.
                QBGetVal(BillRet.EditSequence, EditSequence, False, False)
                QBGetVal(BillRet.TxnID, TxnId, False, False)
                BillQuerySubFromIIF = True
                InvDate = BillRet.TxnDate.GetValue
                QBGetVal(BillRet.RefNumber, TxnNo, False, False)

                ' Added without a key, unlike in BillQuerySub.
                If pDoCollection Then BillCollection.Add(BillRet, , , )
                If BillRet.ORItemLineRetList Is Nothing = False Then
                    For J = 0 To BillRet.ORItemLineRetList.Count - 1
                        IORItemLineRet = BillRet.ORItemLineRetList.GetAt(J)
                        QBGetVal(IORItemLineRet.ItemLineRet.ItemRef.FullName, TxnNo, False, False)
                        QBGetVal(IORItemLineRet.ItemLineRet.Desc, TxnNo, False, False)
                    Next
                End If
NextBill:
            Next

            ' A fresh request is built for the next batch. Clearing the set drops the earlier
            ' filters, so a continuation request carries only the iterator, its ID and
            ' MaxReturned.
            If DoIterate Then
                RequestMsgSetI.ClearRequests()
                RequestMsgSetI.Attributes.OnError = ENRqOnError.roeContinue
                BillQuery = RequestMsgSetI.AppendBillQueryRq
                BillQuery.iterator.SetValue(ENiterator.itContinue)
                BillQuery.iteratorID.SetValue(iteratorID)
                BillQuery.ORBillQuery.BillFilter.MaxReturned.SetValue(pIterationMax)
            Else
                Exit Do
            End If
        Loop
        Exit Function

ErrorRoutine:
        ' Ern and Erd are shared, which lets the iterator start check above see the error after
        ' Resume Next.
        Ern = Err.Number
        Erd = Err.Description
        Msg = MyName & " Err=" & Ern & " " & Erd
        ' When the connected QuickBooks version lacks a feature or field, iteration is turned off
        ' and execution resumes after the failing statement, so the query is sent once as a plain
        ' query.
        If Ern = qbErrNotInVer Or Ern = qbErrFldNotSupported Then
            DoIterate = False
            Resume Next 'fall thru on purpose
        End If
        ' In test mode, execution stops in the debugger and then retries the failing statement.
        If MyTesting Then Stop : Resume
        Msg = "An error has prevented this operation" & vbCrLf & Msg
        ' Any other error is reported and the function ends, returning whatever value was last
        ' assigned to it.
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate" _
                                , MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

    ''' <summary>
    ''' Queries bills by ref number or date range, optionally by entity name and job, and fills
    ''' BillCollection keyed by TxnID. There is no error handler, so runtime errors reach the
    ''' caller. It returns True whenever QuickBooks answers with status 0, even if no bill comes
    ''' back.
    ''' </summary>
    Function BillQuerySub(Optional ByRef pName As Object = "", _
                          Optional ByRef pTxnNo As Object = "", _
                          Optional ByRef pFromDate As Object = "", _
                          Optional ByRef pToDate As Object = "", _
                          Optional ByRef pMaxNum As Object = "", _
                          Optional ByRef pJob As Object = "", _
                          Optional ByRef pGetLineItems As Object = False, _
                          Optional ByRef pGetLinkedTxns As Object = True) As Boolean
        Dim InvoiceNum As String
        Dim LocalI As Object, LocalJ As Object, RefNoArg As Object, IORItemLineRet As Interop.QBFC16.IORItemLineRet
        Dim ProcFlg As Boolean, GetLinkedTxns As Boolean, GetLineItems As Boolean
        Dim Request As Object
        Const MyName As String = "BillQuerySub"

        fnDebug(MyName & " Entered ", 5, False, True, True, False)
        GetLinkedTxns = pGetLinkedTxns
        GetLineItems = pGetLineItems

        BillQuerySub = False
        CollectionClear(BillLineCollection)
        QBOpen()
        RequestMsgSetI.ClearRequests()
        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeStop
        BillQuery = RequestMsgSetI.AppendBillQueryRq
        BillFilter = BillQuery.ORBillQuery.BillFilter

        ' A ref number replaces the date filter, while the name filter below is added in both
        ' cases.
        If Len(pTxnNo) = 0 Then
            If pFromDate <> "" Or pToDate <> "" Then
                If pFromDate <> "" Then
                    BillFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(pFromDate)
                End If
                If pToDate <> "" Then
                    BillFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(pToDate)
                End If
            End If
        Else
            BillQuery.ORBillQuery.RefNumberList.Add(pTxnNo)
        End If

        If GetLineItems = True Then
            BillQuery.IncludeLineItems.SetValue(True)
        End If
        If Len(pName) > 0 Then
            BillQuery.ORBillQuery.BillFilter.EntityFilter.OREntityFilter.FullNameList.Add(pName)
        End If
        ' Job matching reads each line's CustomerRef, so line items are forced on when pJob is
        ' given. The SetValue below supersedes the earlier IncludeLineItems call.
        If Len(pJob) > 0 Then
            GetLineItems = True
        End If
        BillQuery.IncludeLinkedTxns.SetValue(GetLinkedTxns)
        BillQuery.IncludeLineItems.SetValue(GetLineItems)
        If Len(pMaxNum) > 0 And Val(pMaxNum) > 0 Then
            BillQuery.ORBillQuery.BillFilter.MaxReturned.SetValue(CInt(pMaxNum))
        End If
        Request = RequestMsgSetI.ToXMLString


        ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)
        ResponseList = ResponseMsgSetI.ResponseList
        Response = ResponseList.GetAt(0)  'It is an enumerated viewer of the Bill list; GetAt(0) avoids multiple calls
        With FormMain
        ' Any non-zero status, 530 included, returns False. Status 1 does so silently and warnings
        ' do so without a message.
        If Response.StatusCode <> 0 Then
            'Was Response.Detail Nothing (0x80020004) "An object or variable was expected. Nothing was assigned."  May be fixed in new revs but not in V16!
            'REgardless my code should treat this differently => Does no records with no error at all
            If Response.StatusCode = 1 Then
                On Error GoTo 0
            Else
                Msg = "Error occured.  Status Code = " & Response.StatusCode & ", Status Message = " & Response.StatusMessage & ", Status Severity = " & Response.StatusSeverity
                ' 530 = no match on active field which I set for ...
                If LCase(Response.StatusSeverity) = "warn" Then
                Else
                    MsgBox(Msg, MsgBoxStyle.Exclamation, "Message from QuickBooks")
                End If
            End If
            Exit Function
        End If
        BillQuerySub = False
        BillRetList = Response.Detail
        ' BillCollection is cleared only after a successful response, so an error status keeps its
        ' previous contents. BillLineCollection was cleared at the start.
        CollectionClear(BillCollection)

        InvDate = ""
        For LocalI = 0 To BillRetList.Count - 1
            BillRet = BillRetList.GetAt(LocalI)
            QBGetVal(BillRet.EditSequence, EditSequence, False, False)
            QBGetVal(BillRet.TxnID, TxnId, False, False)
            QBGetValFN(BillRet.VendorRef, InvoiceNum, False, False)
            ' With a job, a bill is kept when one of its item lines has a CustomerRef value equal
            ' to pJob ignoring case, so "smith:kitchen" matches "Smith:Kitchen". Bills without
            ' item lines are dropped.
            If Len(pJob) > 0 And BillRet.ORItemLineRetList Is Nothing = False Then
                For LocalJ = 0 To BillRet.ORItemLineRetList.Count - 1
                    ORItemLineRet = BillRet.ORItemLineRetList.GetAt(LocalJ)
                    QBGetValFN(ORItemLineRet.ItemLineRet.CustomerRef, InvoiceNum, False, False)
                    If UCase(pJob) = UCase(InvoiceNum) Then
                        ' The TxnID key would make a second Add of the same bill raise an error,
                        ' and the Exit For below ensures each bill is added once even when several
                        ' lines match.
                        BillCollection.Add(BillRet, BillRet.TxnID.GetValue(), , )
                        InvDate = BillRet.TxnDate.GetValue
                        QBGetVal(BillRet.RefNumber, InvoiceNum, False, False)
                        ' For example, "1,204" becomes "1204" when the take-commas-out checkbox is
                        ' ticked.
                        If FormMain.chks(chksTakeCommasOutEn).Checked Then InvoiceNum = Replace(InvoiceNum, ",", "")
                        If BillRet.ORItemLineRetList Is Nothing = False Then
                            Dim I As Short
                            For I = 0 To BillRet.ORItemLineRetList.Count - 1
                                ORItemLineRet = BillRet.ORItemLineRetList.GetAt(I)
                                QBGetValFN(ORItemLineRet.ItemLineRet.ItemRef, InvoiceNum, False, False)
                                QBGetVal(ORItemLineRet.ItemLineRet.Desc, InvoiceNum, False, False)
                            Next
                        End If
                        Exit For
                    End If
                Next
            ElseIf Len(pJob) = 0 Then
                ' Without a job, every returned bill is kept.
                BillCollection.Add(BillRet, BillRet.TxnID.GetValue(), , )
                InvDate = BillRet.TxnDate.GetValue
                QBGetVal(BillRet.RefNumber, InvoiceNum, False, False)
                If FormMain.chks(chksTakeCommasOutEn).Checked Then InvoiceNum = Replace(InvoiceNum, ",", "")
                If BillRet.ORItemLineRetList Is Nothing = False Then
                    Dim I As Short
                    For I = 0 To BillRet.ORItemLineRetList.Count - 1
                        ORItemLineRet = BillRet.ORItemLineRetList.GetAt(I)
                        QBGetValFN(ORItemLineRet.ItemLineRet.ItemRef, InvoiceNum, False, False)
                        QBGetVal(ORItemLineRet.ItemLineRet.Desc, InvoiceNum, False, False)
                    Next
                End If
            End If
        Next
        End With
        ' Reached only after a status 0 response, even when BillRetList was empty.
        Return True
    End Function
End Module
