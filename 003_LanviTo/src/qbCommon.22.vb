' Queries QuickBooks through the QBFC session for received payments, credit memos and sales reps.
' Each function builds one query request, sends it with DoRequests and walks the returned list.
' Results leave mainly through shared module state: the ReceivePaymentCollection,
' CreditMemoCollection and SalesRepCollection; the StatusCode, StatusMessage and StatusSeverity
' fields; and single-record fields such as TxnID, EditSequence, Amt and ListID, which hold the
' values of the last record read. Each function calls QBOpen and clears its request set before
' appending a query, so every call starts from an empty request. Passing an ID queries that ID
' alone; otherwise name, status or date filters narrow the query.
Imports System.Windows.Forms
Imports LanviTo.CommonM
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Interop.QBFC16
Imports LanviTo.aLanviToM
Imports LanviTo.modMain

Partial Module qbCommon

    '****************************************************************************************************************************************
    '*******************************************************************************************
    '*******************************************************************************************
    '*************************************************************************************************
    '*******************************************************************************************
    '*******************************************************************************************
    Public Function ReceivePaymentQuerySub(
                  Optional ByRef pName As Object = "",
                  Optional ByRef pTxnID As Object = "",
                  Optional ByRef pGetLines As Object = "",       'pGetLines=True or False(F)
                  Optional ByRef pFromDate As Object = "",
                  Optional ByRef pToDate As Object = "",
                  Optional ByRef pMaxNum As Object = "") As Boolean

        Dim J, Q, QQ As Object
        Dim C, FCB As Boolean
        Dim RCU, RS, A, EX, SX, MAM As String
        Dim CT, R, REFN, GLC, RD, CM, TDA, PA, UCR, APT As Object
        Dim RF As IReceivePaymentRet
        Dim Response As IResponse

        ' Stays False unless at least one payment comes back with status 0; a status of 1 or an
        ' error status leaves it False.
        ReceivePaymentQuerySub = False

        RCU = "Receive Payment Query Sub Entered " & pName & ", " & pTxnID & "," & pFromDate & "," & pToDate
        fnDebug(RCU, 5, False, True, True, False)
        RCU = ""
        QBOpen(RCU, ENOpenMode.omDontCare, "", "")
        ' Clearing first keeps requests left in this shared request set by an earlier call from
        ' being sent again.
        RequestMsgSetQ.ClearRequests()
        RequestMsgSetQ.Attributes.OnError = 0
        ' A TxnID lookup leaves both collections untouched, and the add inside the loop is skipped
        ' too, so a single-transaction lookup does not disturb a list built by an earlier name
        ' query.
        If Len(pTxnID) = 0 Then
            CollectionClear(ReceivePaymentCollection)
            CollectionClear(ReceivePaymentLineCollection)
        End If

        With RequestMsgSetQ.AppendReceivePaymentQueryRq
            ' Val turns the Object argument into a number: the default "" gives 0 and sets no
            ' limit, while "25" caps the result at 25 records.
            If Val(pMaxNum) > 0 Then .ORTxnQuery.TxnFilter.MaxReturned.SetValue(pMaxNum)
            ' A TxnID takes precedence; pName is used only when no TxnID is given.
            If Len(pTxnID) > 0 Then
                QBAddVal(.ORTxnQuery.TxnIDList, pTxnID, False)
            Else
                QBAddVal(.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList, pName, False)
            End If
            QBSetVal(.IncludeLineItems, pGetLines, False, False, False, "")
            QBSetVal(.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate, pFromDate, False, False, False, "")
            QBSetVal(.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate, pToDate, False, False, False, "")
            ' This sets IncludeLineItems to True after QBSetVal has applied pGetLines, so line
            ' items are requested whatever pGetLines holds.
            .IncludeLineItems.SetValue(True)
        End With

' Target of the retry below: a 3175 status resends the same request set, and this repeats for as
' long as that status keeps coming back.
TryQBReceivePaymentQuery:

        ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)

        ' Only the first response is read, matching the single query appended above.
        Response = ResponseMsgSetQ.ResponseList.GetAt(0)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity

        ReceivePaymentRetList = Response.Detail

        ' retB is a shared field; it carries this status code out of the function.
        retB = StatusCode
        If StatusCode = 0 Then

            For R = 0 To ReceivePaymentRetList.Count - 1

                RF = ReceivePaymentRetList.GetAt(R)

                ' Each record's locals are reset first, so a field that fails to read does not
                ' keep the previous payment's value.
                REFN = ""
                Q = ""
                Amt = 0
                RD = ""
                TxnID = ""
                EditSequence = ""
                ' Optional fields can be absent from a returned payment; Resume Next lets a failed
                ' read leave the reset value instead of stopping the loop.
                On Error Resume Next
                ' TxnID, EditSequence and Amt are shared fields, so after the loop they hold the
                ' last payment's values; this is how a TxnID lookup returns its data.
                EditSequence = RF.EditSequence.GetValue
                TxnID = RF.TxnID.GetValue
                Q = RF.CustomerRef.FullName.GetValue
                Amt = RF.TotalAmount.GetValue
                QBGetVal(RF.RefNumber, REFN, False, False, False)
                If FormMain.chks(chksTakeCommasOutEn).Checked Then REFN = Replace(REFN, ",", "")
                QBGetVal(RF.TxnDate, RD, False, False, False)
                QBGetVal(RF.Memo, CM, False, False, False)
                ' MAM starts as the total. It is replaced by the unused payment when one is
                ' present, then by an unused credit read through late binding via CObj. With a
                ' 100.00 total and a 40.00 unused payment it ends as 40.00.
                MAM = RF.TotalAmount.GetValue
                If Not RF.UnusedPayment Is Nothing Then MAM = RF.UnusedPayment.GetValue
                If Not CObj(RF).Unusedcredit Is Nothing Then MAM = CObj(RF).Unusedcredit.getValue
                On Error GoTo 0
                ' Counts the transactions this payment was applied to, staying 0 when the list is
                ' absent.
                UCR = 0
                If Not RF.AppliedToTxnRetList Is Nothing Then
                    UCR = RF.AppliedToTxnRetList.Count
                End If

                If Len(pTxnID) = 0 Then ReceivePaymentCollection.Add(RF)

                ' Set inside the loop, so it is True only when at least one payment came back.
                ReceivePaymentQuerySub = True
            Next
            On Error GoTo 0
        Else
            ' Status 1 is not treated as an error and simply returns False. Higher codes log both
            ' the request and response XML before prompting.
            If StatusCode > 1 Then
                RS = RequestMsgSetQ.ToXMLString
                fnDebug(RS, 5, False, True, True, False)
                RS = ResponseMsgSetQ.ToXMLString
                fnDebug(RS, 5, False, True, True, False)
                If StatusCode = 3175 Then
                    Msg = "Another process is locking a Receive Payment for " & cName
                    fnDebug(Msg, 5, False, True, True, False)
                    DoErrorsNoReturn(Msg, "INFO" & vbTab & cName & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
                    ' After the prompt, control jumps back to resend the request; no retry limit
                    ' is kept.
                    GoTo TryQBReceivePaymentQuery
                Else
                    A = "ERROR " & vbTab & cName & vbCrLf & ResponseMsgSetQ.ToXMLString & vbCrLf
                    Msg = Replace(A, vbCrLf, vbTab)
                    fnDebug(Msg, 5, False, True, True, False)
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
                End If

                ' Error exits return False, with StatusCode still holding the error code.
                Exit Function
            End If
        End If

        On Error GoTo 0
        Exit Function
L0:
        If Err.Number <> 5 Then
            On Error GoTo 0
            Resume
        End If

        retB = MsgBox("Error during QBCheckDup - Quickbooks may not be up. Continue" & vbCrLf & "Yes to Continue after you restart QB, otherwise to terminate", MsgBoxStyle.YesNoCancel)
        If retB = vbCancel Then
            Stop
        End If
        If retB = vbNo Then
            closeSS()
            End
        End If
        retB = vbCancel
    End Function

    '*******************************************************************************************
    Public Function CreditMemoQuerySub(Optional ByRef pName As Object = "",
                                       Optional ByRef pTxnID As Object = "",
                                       Optional ByRef pFromDate As Object = "",
                                       Optional ByRef pToDate As Object = "",
                                       Optional ByRef pGetLines As Object = "",
                                       Optional ByRef pGetLinked As Object = "",
                                       Optional ByRef pMaxNum As Object = "",
                                       Optional ByRef pOpened As Object = False) As Boolean

        ' Runtime errors go to L0, which reports them and returns the result as it stands.
        On Error GoTo L0

        Dim RC, Q, QL, R As Object
        Dim RP As Object
        Dim TDA As Object
        Dim PA As Object
        Dim CRT, LT, RD, RND, MAM, GLC, CM, UCR As Object
        Dim SZ As Object
        Dim TA As Double
        Dim KD As Object
        Dim ID As Object
        Dim ELT, NI As Object
        Dim PC, TNI As Object
        Dim M As String

        CreditMemoQuerySub = False

        M = "Credit MemoQuery Sub Entered ," & pName & "," & pTxnID & "," & pFromDate & "," & pToDate & "," & pGetLines & "," &
          pGetLinked & "," & pMaxNum

        fnDebug(M, 5, False, True, True, False)
        ' Unlike the payment query, the collection is cleared on every call, including a TxnID
        ' lookup.
        CollectionClear(CreditMemoCollection)
        M = ""
        QBOpen(M, ENOpenMode.omDontCare, "", "")
        RequestMsgSetCM.ClearRequests()
        CreditMemoQuery = RequestMsgSetCM.AppendCreditMemoQueryRq
        ' With a TxnID the other filters are not set; otherwise MaxReturned, name and date range
        ' narrow the query.
        If Len(pTxnID) > 0 Then
            QBAddVal(CreditMemoQuery.ORTxnQuery.TxnIDList, pTxnID, False)
        Else
        QBSetVal(CreditMemoQuery.ORTxnQuery.TxnFilter.MaxReturned, pMaxNum, False, False, False, "")
        QBAddVal(CreditMemoQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList, pName, False)
        QBSetVal(CreditMemoQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate, pFromDate, False, False, False, "")
        QBSetVal(CreditMemoQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate, pToDate, False, False, False, "")
        End If
        ' pGetLinked is applied in both cases.
        QBSetVal(CreditMemoQuery.IncludeLinkedTxns, pGetLinked, False, False, False, "")

TryQBCreditMemoQuery:

        ResponseMsgSetCM = QBSessionManager.DoRequests(RequestMsgSetCM)

        QL = ResponseMsgSetCM.ResponseList.Count

        Response = ResponseMsgSetCM.ResponseList.GetAt(0)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity

        ' Only a status of 0 is processed; any other status returns False, with StatusCode left
        ' for the caller.
        CreditMemoRetList = Response.Detail

        If StatusCode = 0 Then

            For R = 0 To CreditMemoRetList.Count - 1

                CreditMemoRet = CreditMemoRetList.GetAt(R)
                SZ = CreditMemoRet.TxnDate.GetValue
                Refnum = ""
                GLC = ""
                CRT = ""
                SZ = ""
                TxnID = ""
                NI = 0
                ID = ""
                cName = ""
                ' pOpened filters to open credits. CStr(False) is "False", which is not empty, so
                ' the default reaches B and no filtering happens. With True, memos whose
                ' CreditRemaining is under 0.01 are skipped, so 0.004 left counts as used up while
                ' 12.50 is kept.
                If CStr(pOpened) <> "" Then
                    B = pOpened
                    If B Then
                        QBGetVal(CreditMemoRet.CreditRemaining, D, False, False, False)
                        If D < 0.01 Then GoTo NextCM
                    End If
                End If
                ' Every memo that passes the filter is added, whether the call was a TxnID lookup
                ' or a filtered query.
                CreditMemoCollection.Add(CreditMemoRet)
                CreditMemoQuerySub = True
                If FormMain.chks(chksTakeCommasOutEn).Checked Then Refnum = Replace(Refnum, ",", "")
                ' From here on, errors are no longer sent to L0 and reach the caller instead.
                On Error GoTo 0
                ELT = ""
                KD = ""
                If CreditMemoRet.LinkedTxnList Is Nothing Then
                End If
NextCM:
            Next
        End If

        ' Releases the response reference; the memos stay reachable through CreditMemoCollection.
        Response = Nothing

        Exit Function
' In testing mode, Stop breaks into the debugger and Resume reruns the failing line. Otherwise a
' Yes/No/Cancel prompt is shown and the function returns its current value.
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Credit Memo Query Sub Err=" & Ern & " Hex(" & Hex(Ern) & ") " & Erd

        If MyTesting Then
            Stop
            Resume
        End If
        Msg = "A problem has prevented this Credit Memo from being applied " & Msg
        DoErrorsNoReturnStdCancel(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
    End Function

    '****************************************************************************************************
    '*********************************************************************************************
    Public Function SalesRepQuerySub(Optional ByRef pName As Object = "",
                                   Optional ByRef pListID As Object = "",
                                   Optional ByRef pActive As Object = "") As Boolean
        '*************************************************************
        On Error GoTo L0

        Dim RC As Short
        Dim I As Short
        Dim RL As IResponseList
        Dim J, K As Short
        Dim PL As Object
        Dim RD As Object
        Dim CT As Object
        Dim A As String
        Dim kD As String

        SalesRepQuerySub = False

        kD = "Ship Method Query Sub Entered " & pName & ", " & pListID
        fnDebug(kD, 5, False, True, True, False)
        kD = "" 'or decide not send a message
        QBOpen(kD, ENOpenMode.omDontCare, "", "")
        RequestMsgSet.ClearRequests()

        SalesRepQuery = RequestMsgSet.AppendSalesRepQueryRq
        ' The collection is cleared whenever no ListID is given, including a name lookup. Reps are
        ' added later only when neither a name nor a ListID was passed, so a name lookup leaves
        ' the collection empty.
        If Len(pListID) = 0 Then
            CollectionClear(SalesRepCollection)

            ' A name filter replaces the ActiveStatus filter; pActive applies only when listing
            ' without a name.
            If Len(pName) > 0 Then
                QBAddVal(SalesRepQuery.ORListQuery.FullNameList, pName, False)
            Else
                QBSetVal(SalesRepQuery.ORListQuery.ListFilter.ActiveStatus, pActive, False, False, False, "")
            End If
        Else
            QBAddVal(SalesRepQuery.ORListQuery.ListIDList, pListID, False)
        End If

TryQBSalesRepQuery:

        ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)

        Response = ResponseMsgSet.ResponseList.GetAt(0)
        Msg = "Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf
        ' Codes above 1 log both XML documents and prompt, but processing still continues into the
        ' loop below, which skips responses with a non-zero status.
        If Response.StatusCode > 1 Then
            fnDebug(Msg, 5, False, True, True, False)
            A = "ResponseXML " & ResponseMsgSet.ToXMLString
            fnDebug(A, 5, False, True, True, False)
            A = "RequestXML " & RequestMsgSet.ToXMLString
            fnDebug(A, 5, False, True, True, False)
            A = Msg & vbCrLf & "Click YES to continue, NO to terminate"
            DoErrorsNoReturn(A, "ERROR" & vbTab & pName & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
            ' retB is the shared field checked after the prompt; a No answer ends the program
            ' through CloseEnd.
            If retB = vbNo Then
                CloseEnd()
            End If
        End If

        'Go through all the responses in the response list, even though we only are expecting to get 1 response for this request
        RL = ResponseMsgSet.ResponseList

        For I = 0 To RL.Count - 1
            Response = RL.GetAt(I)
            'Check the status code of each response.  Status code of 0 indicates error-free processing of the request.
            If Response.StatusCode = 0 Then
                'Check the response list response object type
                'Continue only if there is detail in the response
                If Not Response.Detail Is Nothing Then
                    RC = Response.Type.GetValue
                    ' Detail is read as a sales rep list only when the type value equals 1112; any
                    ' other type is skipped.
                    If RC = 1112 Then
                        SalesRepRetList = Response.Detail

                        For J = 0 To SalesRepRetList.Count - 1
                            SalesRepRet = SalesRepRetList.GetAt(J)
                            ' ListID and EditSequence are shared fields, so a name or ListID
                            ' lookup returns its rep through them, holding the last rep read.
                            ListID = SalesRepRet.ListID.GetValue
                            EditSequence = SalesRepRet.EditSequence.GetValue
                            QBGetVal(SalesRepRet.Type, RD, False, False, False)
                            If Len(pName) > 0 Or Len(pListID) > 0 Then
                            Else
                                SalesRepCollection.Add(SalesRepRet)
                            End If

                        Next
                    End If
                End If
            End If
        Next

        ' True here means the service reported no error; it doesn't mean any rep was
        ' found.
        If Response.StatusCode <= 1 Then SalesRepQuerySub = True


        Exit Function
' Same handling as the credit memo query: a debugger stop and retry in testing mode, otherwise a
' Yes/No/Cancel prompt, with the function returning its current value.
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Sales Rep Query Err=" & Ern & " Hex(" & Hex(Ern) & ") " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        Msg = "A problem has prevented this Credit Memo from being applied " & Msg
        DoErrorsNoReturnStdCancel(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
    End Function

End Module
