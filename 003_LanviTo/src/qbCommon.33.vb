' Reads QuickBooks accounts and company data through the QBFC request/response objects shared
' across the module (RequestMsgSetQ, ResponseMsgSetQ, QBSessionManager, Response). For QBOE,
' AccountQuerySub hands the whole query to aQBCom and returns only the first account's name and
' type. Otherwise it builds one account query, sends it, screens the first response for errors,
' and adds each matching account to the shared AccountCollection. CompanyQuerySub sends a company
' query and passes the response to ParseCompanyQueryRs; unlike AccountQuerySub, it does not call
' QBOpen itself.
Imports Interop.QBFC16

Partial Module qbCommon

    Public Function AccountQuerySub(Optional ByVal pAccnt As String = "", Optional ByVal pType As String = "", Optional ByVal pIncludedElements As String = "FullName,Name,Desc,AccountType,IsActive,ParentRef", Optional ByVal pUseIncludedElements As Boolean = True, Optional ByRef pOutAccnt As Object = Nothing, Optional ByRef pOutAccntType As Object = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        'All accounts if pAccnt empty
        'no iteration
        'called by AcctQuerySub
        'called directly by CoA mgr
        'if iteration or otherchecks ever needed roll back to old account query by account collection
        On Error GoTo ErrHand
        Dim i As Integer
        Dim n As Integer

        Dim lPrevAccntType As String
        Dim sIncludedElements As String
        Dim AcctIncludedElements() As String
        Dim AccountQueryRq As IAccountQuery
        Dim ResponseList As IResponseList

        Dim pResponse As Short
        Dim AccountType As Short

        Dim AccountRetList As IAccountRetList
        Dim lAccntName As String
        Dim lFullName As String
        AccountQuerySub = False
        pOutReason = ""
        retB = 0
        pOutAccnt = Nothing
        pOutAccntType = Nothing
        fnDebug("Account Query Sub Entered ", 5, , , True)

        ' pOutAccnt and pOutAccntType are filled only on this branch; the other branch returns its
        ' results in AccountCollection.
        If DoingQBOE Then
            Dim c As Collection = Nothing
            AccountQuerySub = aQBCom.AccountQuerySub(c, "", pAccnt, "", "FullyQualifiedName,Name,Desc,AccountType,IsActive,ParentRef,ListID", True, True, "", True, "", "", "true", pOutReason)
            If AccountQuerySub Then
                pOutAccnt = c.Item(1).Name
                pOutAccntType = c.Item(1).AccountType
            End If

        Else

            sIncludedElements = pIncludedElements
            QBOpen()

            ' The collection is reset only for an all-accounts query, so a query for a named
            ' account adds to whatever the collection already holds.
            If Len(pAccnt) = 0 Then
                ' If reading Count fails, for example because the collection is Nothing, control
                ' goes to CollectionErr0, which clears the error and resumes at CollectionErr1 to
                ' create a fresh collection.
                On Error GoTo CollectionErr0
                n = AccountCollection.Count
                On Error GoTo ErrHand
                For i = 1 To n
                    AccountCollection.Remove(1)
                Next i
                AccountCollection = Nothing
                GoTo CollectionErr1
CollectionErr0:
                On Error GoTo ErrHand
                Resume CollectionErr1
CollectionErr1:
                AccountCollection = New Collection
            End If

            RequestMsgSetQ.ClearRequests()
            RequestMsgSetQ.Attributes.OnError = ENRqOnError.roeStop

            AccountQueryRq = RequestMsgSetQ.AppendAccountQueryRq

            ' Element names are added until the first empty entry, so "FullName,,Desc" adds only
            ' FullName.
            If pIncludedElements <> "" And pUseIncludedElements = True And IncludeRetElNOTSupported = False Then
                AcctIncludedElements = Split(sIncludedElements, ",")
                n = UBound(AcctIncludedElements)
                Ern = 0
                For i = 0 To n
                    If AcctIncludedElements(i) = "" Then Exit For
                    AccountQueryRq.IncludeRetElementList.Add(AcctIncludedElements(i))
                    ' A qbErrNotInVer raised by Add is resumed by ErrHand with Ern already set,
                    ' which ends the loop.
                    If Ern <> 0 Then Exit For
                Next i


            End If

            If Len(pAccnt) > 0 Then
                AccountQueryRq.ORAccountListQuery.FullNameList.Add(pAccnt)
            End If

            ' Only active accounts are returned, whether or not a name was given.
            AccountQueryRq.ORAccountListQuery.AccountListFilter.ActiveStatus.SetValue(ENActiveStatus.asActiveOnly)

            ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)

            ' Only the first response is screened for errors here; a general error or a QBOE
            ' session does not count as a failure.
            Response = ResponseMsgSetQ.ResponseList.GetAt(0)

            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage


            Msg = Response.Type.GetAsString & " Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf
            If Response.StatusCode <> 0 And Not ItIsQBOE And Response.StatusCode <> qbErrorGeneral Then

                If StatusCode = qbErrorNotAuthorized And InStr(LCase(StatusMessage), "insufficient permission") Then
                    Msg = "You do not have permission to access to the accounts, the accounts settings cannot be checked" & vbCrLf & vbCrLf & Msg
                End If
                fnDebug(Msg, , , True)
                fnDebug("ResponseXML " & ResponseMsgSetQ.ToXMLString)
                fnDebug("RequestXML " & RequestMsgSetQ.ToXMLString)
                bAccountPermissionsErr = True
                ' With the warning suppressed, only the status label is set and processing
                ' continues into the response parsing below.
                If frmInternal.chkDontAskAgainAccountQueryWarning.Checked Then
                    FormMain.lblMsg.Text = "Insufficient permissions to access accounts"
                Else
                    ' retB was reset to 0 on entry, so only a No answer given in DoErrors ends the
                    ' program; any other answer leaves the function returning False.
                    DoErrors(Msg & vbCrLf & "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, "ERROR" & vbTab & cName, False, True, True, True, False)

                    If retB = vbNo Then
                        CloseEnd()
                    End If

                    fnDebug(Msg)
                    Exit Function
                End If

            End If

            ResponseList = ResponseMsgSetQ.ResponseList
            For i = 0 To (ResponseList.Count - 1)

                Response = ResponseList.GetAt(i)

                ' Each response in the list is handled in the same way; one whose status is not
                ' accepted is skipped without a message.
                If Response.StatusCode = qbErrorOK Or (Response.StatusCode = qbErrorGeneral And DoingQBOE) Then
                    If Not Response.Detail Is Nothing Then

                        AccountType = Response.Type.GetValue

                        If (AccountType = ENResponseType.rtAccountQueryRs) Then
                            AccountRetList = Response.Detail
                            For pResponse = 0 To (AccountRetList.Count - 1)
                                AccountRet = AccountRetList.GetAt(pResponse)
                                lAccntName = AccountRet.Name.GetValue
                                lFullName = AccountRet.FullName.GetValue
                                ' A failed read of AccountType is caught here so that one bad
                                ' account is logged and skipped, while the rest are still read.
                                On Error Resume Next
                                lPrevAccntType = ""

                                lPrevAccntType = CStr(AccountRet.AccountType.GetValue)
                                Ern = Err.Number
                                Erd = Err.Description
                                On Error GoTo ErrHand

                                If Ern = 0 Then
                                    ' pType must match the string that CStr makes from the
                                    ' returned account type value; an empty pType accepts every
                                    ' type.
                                    If Len(pType) > 0 Then
                                        If lPrevAccntType <> pType Then
                                            GoTo CouldBeReallyInefficient
                                        End If
                                    End If
                                    AccountCollection.Add(AccountRet)
                                    ' The function returns True only when at least one account was
                                    ' added.
                                    AccountQuerySub = True
                                Else
                                    fnDebug("Account Query Sub - Failure on " & lFullName & "/" & lAccntName & Ern & " " & Erd)
                                End If
CouldBeReallyInefficient:
                            Next
                        End If
                    End If
                End If
            Next
        End If

CommonReturn:
        fnDebug("Account Query Sub Exit " & CStr(AccountQuerySub) & " " & pOutReason)
        Exit Function

' qbErrNotInVer resumes at the statement after the failing one; any other error sets pOutReason,
' shows a message and returns whatever result was already set.
ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Account Query Subt Err=" & CStr(Ern) & " " & Erd
        ' In testing mode, execution stops in the debugger and then retries the failing statement.
        If MyTesting Then
            If Ern = qbErrNotInVer Then Resume Next
            Stop
            Resume
        End If
        If Ern = qbErrNotInVer Then Resume Next
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

        Resume CommonReturn
    End Function

''' <summary>
''' This function has no error handler, so any exception reaches the caller, and it returns True
''' whenever the request and the parsing finish.
''' </summary>
Public Function CompanyQuerySub() As Boolean

        RequestMsgSetQ.ClearRequests()
        CompanyQuery = RequestMsgSetQ.AppendCompanyQueryRq
        RequestMsgSetQ.Attributes.OnError = ENRqOnError.roeStop

        ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)

        ' The response and QBCountry are handed to ParseCompanyQueryRs; this function does not
        ' check the status code itself.
        ParseCompanyQueryRs(ResponseMsgSetQ, QBCountry)


        CompanyQuerySub = True

    End Function

End Module
