' Holds QBFC helpers of two kinds. ISAR and IsAP classify an account, given by number or name, by
' scanning the cached AccountCollection. The payroll wage path runs in this order:
' PayrollItemWageQuerySub builds the request with BuildPayrollItemWageQueryRq, sends it through
' qbDoRequest, and then WalkPayrollItemWageQueryRs passes each wage response to
' WalkPayrollItemWageRet, which refills PayrollItemWageCol. EmployeeQuerySub builds and sends its
' own employee query on RequestMsgSetC and returns names and ListIDs through its ByRef parameters.
' All of these methods write shared module-level state such as the request and response sets, the
' status fields and the current Ret objects.
Imports Interop.QBFC16
Partial Module qbCommon



    ''' <summary>
    ''' Returns the default False when the collection is missing or empty, or when no match is
    ''' found. Otherwise it returns True at the first account that matches the input by number or
    ''' name and is an Accounts Receivable account.
    ''' </summary>
    Function ISAR(ByVal pAccnt As String) As Boolean
        ' pAccount could be AccountNumber or Name
        ' returns true if it is an AR account, checks Account Collection
        Dim lvAccountName As String
        Dim lpUsingAcctNumbers As Boolean
        Dim lvinName As String

        lvAccountName = UCase(pAccnt)

        If AccountCollection Is Nothing Then Exit Function
        If AccountCollection.Count = 0 Then Exit Function
        ' Account numbers are used for matching only outside QBOE and only when the company
        ' preferences say account numbers are on. In every other case lpUsingAcctNumbers stays
        ' False and only names can match.
        If Not DoingQBOE Then
            If PreferencesRet IsNot Nothing Then
                If PreferencesRet.AccountingPreferences IsNot Nothing Then
                    lpUsingAcctNumbers = PreferencesRet.AccountingPreferences.IsUsingAccountNumbers.GetValue
                End If
            End If
        End If

        lvAccountName = UCase(pAccnt)

        ' AccountRet is module-level, so after the function returns it still holds the last
        ' account examined.
        For Each AccountRet In AccountCollection
            If lpUsingAcctNumbers Then
                QBGetVal(AccountRet.AccountNumber, lvinName, False, False, False)
                If lvinName = "" Then
                    ' Puts a long dash string in place of an empty number, so that an empty input
                    ' cannot match an account that has no number.
                    lvinName = "----------------------------------------------------------------------"
                End If
            Else
                lvinName = "----------------------------------------------------------------------"
            End If
            ' Both sides are uppercased, so matching ignores case. For example, "1200" matches an
            ' account numbered 1200. If the match is on a non-AR account, the scan goes on, so a
            ' later AR account that matches by number or name can still return True.
            If lvAccountName = lvinName Or lvAccountName = UCase(AccountRet.Name.GetValue) Then
                If AccountRet.AccountType.GetValue = ENAccountType.atAccountsReceivable Then
                    ISAR = True
                    Exit Function
                End If
            End If
        Next  ' end loop looking foR ACCT IF no match found then false

    End Function

    ''' <summary>
    ''' Works the same way as ISAR, but it returns True only for a matching Accounts Payable
    ''' account.
    ''' </summary>
    Function IsAP(ByVal pAccnt As String) As Boolean
        ' pAccount could be AccountNumber or Name
        ' returns true if it is an AP account, checks Account Collection
        Dim lvAccountName As String
        Dim lpUsingAcctNumbers As Boolean
        Dim lvinName As String

        lvAccountName = UCase(pAccnt)

        If AccountCollection Is Nothing Then Exit Function
        If AccountCollection.Count = 0 Then Exit Function
        If Not DoingQBOE Then
            If PreferencesRet IsNot Nothing Then
                If PreferencesRet.AccountingPreferences IsNot Nothing Then
                    lpUsingAcctNumbers = PreferencesRet.AccountingPreferences.IsUsingAccountNumbers.GetValue
                End If
            End If
        End If

        lvAccountName = UCase(pAccnt)

        For Each AccountRet In AccountCollection
            If lpUsingAcctNumbers Then
                QBGetVal(AccountRet.AccountNumber, lvinName, False, False, False)
                If lvinName = "" Then
                    lvinName = "----------------------------------------------------------------------"
                End If
            Else
                lvinName = "----------------------------------------------------------------------"
            End If
            If lvAccountName = lvinName Or lvAccountName = UCase(AccountRet.Name.GetValue) Then
                If AccountRet.AccountType.GetValue = ENAccountType.atAccountsPayable Then
                    IsAP = True
                    Exit Function
                End If
            End If
        Next  ' end loop looking foR ACCT IF no match found then false

    End Function
    ''' <summary>
    ''' Returns True only when qbDoRequest reports success and the walk has run. Any exception is
    ''' shown in a message box and leaves the result False.
    ''' </summary>
    Function PayrollItemWageQuerySub() As Boolean
        Try
            ' The arguments are the country and the major and minor spec version of the message
            ' set.
            RequestMsgSet = QBSessionManager.CreateMsgSetRequest("US", 1, 0)
            ' With roeContinue, an error in one request would not stop later requests in the same
            ' set. Only one request is appended here.
            RequestMsgSet.Attributes.OnError = ENRqOnError.roeContinue

            BuildPayrollItemWageQueryRq(RequestMsgSet)

            If qbDoRequest("Payroll Item Wage", False, Nothing, Nothing, True, True, Nothing, False, Nothing, Nothing, Nothing, False, Nothing, "") Then
                ' The walk reads the module-level ResponseMsgSet. This function never assigns it
                ' itself.
                WalkPayrollItemWageQueryRs(ResponseMsgSet)
                PayrollItemWageQuerySub = True
            End If
        Catch myErr As Exception
            MessageBox.Show(myErr.Message, "Error")
        End Try
    End Function
    ''' <summary>
    ''' Appends one wage-item query to the given set, which the caller then sends.
    ''' </summary>
    Sub BuildPayrollItemWageQueryRq(ByVal requestMsgSet As IMsgSetRequest)

        On Error GoTo ErrHand
        Dim PayrollItemWageQueryRq As IPayrollItemWageQuery
        Dim myChoice As String

        PayrollItemWageQueryRq = requestMsgSet.AppendPayrollItemWageQueryRq
        myChoice = "ListIDList"
        ' The filter asks for all wage items, active and inactive.
        PayrollItemWageQueryRq.ORListQuery.ListFilter.ActiveStatus.SetValue(ENActiveStatus.asAll)

        Exit Sub
' Under MyTesting, Stop breaks into the debugger and Resume retries the line that failed.
' Otherwise the error goes to DoErrorsNoReturnCancelStop.
ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Bld Payroll Item Wage Query Walk rs err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        Call DoErrorsNoReturnCancelStop(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Sub

    ''' <summary>
    ''' Copies each response's status into the shared StatusCode, StatusMessage and StatusSeverity
    ''' fields. Only wage query responses with a non-Nothing Detail are passed on.
    ''' </summary>
    Sub WalkPayrollItemWageQueryRs(ByVal responseMsgSet As IMsgSetResponse)

        Dim rs As IResponse
        Dim rowcount As Integer = 0
        On Error GoTo ErrHand

        If (responseMsgSet Is Nothing) Then Exit Sub
        ResponseList = responseMsgSet.ResponseList
        If (ResponseList Is Nothing) Then Exit Sub

        'if we sent only one request, there is only one response, we'll walk the list for this sample
        Dim i As Integer
        For i = 0 To ResponseList.Count - 1
            rs = ResponseList.GetAt(rowcount)
            StatusCode = rs.StatusCode
            StatusMessage = rs.StatusMessage
            StatusSeverity = rs.StatusSeverity

            ' Negative status codes are errors and are skipped. Zero (success) and positive
            ' (warning) codes are processed.
            If (rs.StatusCode >= 0) Then
                ''#1. check to see if rs.Detail is Nothing, which could happen if includeRetElement is set to 0 to only
                ''       include a subset of available field.
                If rs.Detail Is Nothing Then Continue For

                Dim responseType As ENResponseType
                ''#2. check to see which Type of response rs is
                ''Set variable responseType to equal the rs.Type
                responseType = CType(rs.Type.GetValue(), ENResponseType)
                ' Checking the type keeps this walk from treating some other response's Detail as
                ' a wage Ret list.
                If (responseType = ENResponseType.rtPayrollItemWageQueryRs) Then
                    PayrollItemWageRetList = rs.Detail
                    Call WalkPayrollItemWageRet(PayrollItemWageRetList)
                End If
            End If
        Next
        Exit Sub
ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Payroll Item Wage Query Walk rs err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        Call DoErrorsNoReturnCancelStop(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)

    End Sub

    ''' <summary>
    ''' Returns at once when the list is Nothing. In that case PayrollItemWageCol keeps its previous
    ''' contents.
    ''' </summary>
    Function WalkPayrollItemWageRet(ByVal PayrollItemWageRetList As Interop.QBFC16.IPayrollItemWageRetList) As Boolean

        Dim result As Boolean = False
        Dim i As Integer = 0
        Dim ListID As String = ""
        Dim pvExpenseAcctID As String
        Dim pvExpenseAcctFN As String
        On Error GoTo ErrHand

        If (PayrollItemWageRetList Is Nothing) Then
            Exit Function
        End If
        ' The collection is cleared first, so afterwards it holds only the items from this
        ' response.
        CollectionClear(PayrollItemWageCol)

        For j As Integer = 0 To PayrollItemWageRetList.Count - 1
            ' PayrollItemWageRet is module-level and ends up holding the last item in the list.
            PayrollItemWageRet = PayrollItemWageRetList.GetAt(j)
            PayrollItemWageCol.Add(PayrollItemWageRet)
            ListID = PayrollItemWageRet.ListID.GetValue
            Dim TimeCreated As Date = PayrollItemWageRet.TimeCreated.GetValue
            Dim TimeModified As Date = PayrollItemWageRet.TimeModified.GetValue
            Dim EditSequence As String = PayrollItemWageRet.EditSequence.GetValue
            Dim Name As String = PayrollItemWageRet.Name.GetValue
            Dim IsActive As Boolean
            ' IsActive is optional in the Ret object. When it is absent, the local stays False.
            If PayrollItemWageRet.IsActive IsNot Nothing Then
                IsActive = PayrollItemWageRet.IsActive.GetValue
            End If

            Dim wageType As ENWageType = PayrollItemWageRet.WageType.GetValue


            ' ExpenseAccountRef is optional, so both reads are guarded against Nothing.
            If PayrollItemWageRet.ExpenseAccountRef IsNot Nothing Then
                QBGetValListID(PayrollItemWageRet.ExpenseAccountRef, pvExpenseAcctID)
            End If
            If PayrollItemWageRet.ExpenseAccountRef IsNot Nothing Then
                QBGetValFN(PayrollItemWageRet.ExpenseAccountRef, pvExpenseAcctFN, False, False)
            End If

        Next
        Exit Function
ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Payroll Item Wage Query err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        Call DoErrorsNoReturnCancelStop(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Return result

    End Function

    ''' <summary>
    ''' A non-empty pListID takes priority over pName. With neither given, the query has no filter
    ''' on ID or name. The result becomes True once at least one employee comes back.
    ''' </summary>
    Function EmployeeQuerySub(Optional ByVal pName As String = "",
                              Optional ByVal pMatchCriterion As String = "", Optional ByVal pListID As String = "",
                              Optional ByVal pActive As String = "",
                              Optional ByRef pOutNameAR() As String = Nothing,
                              Optional ByRef pOutListIDAR() As String = Nothing,
                              Optional ByRef pCol As Collection = Nothing) As Boolean
        ' creates create request message
        ' creates doc

        ' There is a DLL in Debug and release directories
        ' that must be shipped with the app
        EmployeeQuerySub = False
        Dim Result As Boolean
        Dim lvEmployeeName As String
        On Error GoTo ERRHAND
        fnDebug("Employee Query Sub " & pName, 5, False, True, True, False)

        CollectionClear(pCol)
        Dim pos As Integer = 0
        ' Resets both output arrays to a single empty element, so callers get non-Nothing arrays
        ' even when nothing is found.
        ReDim pOutNameAR(pos)
        ReDim pOutListIDAR(pos)

        With FormMain

            QBOpen("", ENOpenMode.omDontCare, "", "")

            RequestMsgSetC.ClearRequests()
            ' With roeStop, processing halts at the first failing request in RequestMsgSetC.
            RequestMsgSetC.Attributes.OnError = ENRqOnError.roeStop
            EmployeeQuery = RequestMsgSetC.AppendEmployeeQueryRq


            If Len(pListID) > 0 Then
                EmployeeQuery.ORListQuery.ListIDList.Add(pListID)

            Else
                If Len(pName) > 0 Then
                    If Len(pMatchCriterion) > 0 Then
                        CObj(EmployeeQuery).OREmployeeListQuery.FullNameList.Add(pName)
                    Else
                        CObj(EmployeeQuery).OREmployeeListQuery.FullNameList.Add(pName)
                    End If
                End If
            End If

            ' On the desktop edition, owner ID 0 also asks for the custom-field data extensions on
            ' each employee.
            If Not DoingQBOE Then EmployeeQuery.OwnerIDList.Add("0")

            ' This call sends the set straight through the session manager instead of through
            ' qbDoRequest.
            ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)
            ' Only one request was appended, so only the first response is read.
            Response = ResponseMsgSetC.ResponseList.GetAt(0)
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            StatusSeverity = Response.StatusSeverity
            Msg = "Employee Query Status: Code = " & StatusCode & _
            ", Message = " & StatusMessage & _
            ", Severity = " & StatusSeverity & vbCrLf

            ' Detail is Nothing when no employee matched, which leaves the function returning
            ' False.
            EmployeeRetList = Response.Detail ' QBFC16Lib.IEmployeeRetList


            If EmployeeRetList IsNot Nothing Then
                pos = EmployeeRetList.Count
                ' ReDim takes an upper bound, so each array gets Count+1 slots. For example, 3
                ' employees give indices 0 to 3, with 0 to 2 filled and the last slot left empty.
                ReDim pOutNameAR(pos)
                ReDim pOutListIDAR(pos)
                EmpNdx = pos

                Dim i As Object
                For i = 0 To EmployeeRetList.Count - 1
                    EmployeeQuerySub = True
                    EmployeeRet = EmployeeRetList.GetAt(i)

                    ' ListID, EditSequence and EmployeeName are module-level and end up holding
                    ' the values of the last employee returned.
                    ListID = EmployeeRet.ListID.GetValue
                    EditSequence = EmployeeRet.EditSequence.GetValue

                    lvEmployeeName = EmployeeRet.Name.GetValue
                    EmployeeName = lvEmployeeName
                    ' Employees are added to pCol only when the caller supplies it.
                    If pCol IsNot Nothing Then pCol.Add(EmployeeRet)

                    pOutNameAR(i) = lvEmployeeName
                    pOutListIDAR(i) = ListID
                    Result = True
                Next

            Else

            End If
            fnDebug("Employee Query Sub end sub", 5, False, True, True, False)
        End With

        Exit Function

' Returns Result, which is True only if at least one employee was stored before the error.
ERRHAND:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Employee Query Sub Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Return Result

    End Function


End Module
