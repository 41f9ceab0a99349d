' Looks up and adds QuickBooks Online customers through the Intuit IPP data model, wrapping the
' lower-level QBAPI calls with session opening, logging and error dialogs. CustomerQuerySub opens
' the session, builds optional modified-date bounds and a starting-with name pattern, and fetches
' all matches in one call. It then copies each match into the caller's collection and its out
' parameters, optionally adding it to the AR collection. CustomerAddSub forwards the new
' customer's fields to QBAPICustomerAddSub and judges success by whether a customer object came
' back. Option Compare Text makes the = and <> string tests in this file ignore case.
Option Compare Text

Partial Public Class QBCommonCL

    ''' <summary>
    ''' Rebuilt on each pass through NxtTime in CustomerQuerySub and given the requested Id or full
    ''' name; it is not passed to QBAPICustomerQuerySub, so it only records the key of the latest
    ''' lookup.
    ''' </summary>
    Public CustomerQuery As Intuit.Ipp.Data.Customer
    ''' <summary>
    ''' Cleared for each customer found and then set to its name, so after a query it holds the last
    ''' match's name; it is left as it was when nothing comes back.
    ''' </summary>
    Public CustomerNm As String        'BUG 2394 moved from QBAPIV3CL

    ''' <summary>
    ''' Returns the aIsNothingOrEmpty test of the list QBAPICustomerQuerySub hands back, and False
    ''' after an early bail-out or a handled error. Most parameters are ByRef, so the caller sees
    ''' the trimmed pName, the out values and, in pOutReason, why it failed.
    ''' </summary>
    Function CustomerQuerySub(Optional ByRef pName$ = "", Optional ByRef pMatchCriterion$ = "", Optional ByRef pListID$ = "", Optional ByRef pActive$ = "", Optional ByRef pFromModDate$ = "", Optional ByRef pFromModTime$ = "", Optional ByRef pToModDate$ = "", Optional ByRef pToModTime$ = "", _
                            Optional ByRef pUseIteration As Boolean = True, Optional ByRef pIterationMax As Short = 500, Optional ByRef pCol As Collection = Nothing, Optional ByRef pDoReverseIfFails As Boolean = False, Optional ByRef pOutName$ = "", Optional ByRef pDoReverseAlso As Boolean = False, _
                            Optional ByRef pOutListID$ = "", Optional ByRef pOutEditSequence$ = "", _
                            Optional ByRef pOutRet As Intuit.Ipp.Data.Customer = Nothing, _
                            Optional ByRef pOutIsOrigCustNm As Boolean = False, _
                            Optional ByRef pIncludeRetElements$ = "", Optional ByRef pAddToIncludes$ = "", Optional pAddToARandCollection As Boolean = False, Optional pEmail$ = "", Optional ByRef pFromCreateDateTime As Date = #12:00:00 AM#, Optional ByRef pToCreateDateTime As Date = #12:00:00 AM#, Optional pEndingWildCard$ = "", Optional pDoStartingWith As Boolean = False, Optional ByRef pOutReason$ = "") As Boolean
        Dim Cnt%
        Dim Reopn As Boolean, tmpName$
        Dim TestMsg$, NumFound%
        Dim FromModDateTime As Date
        Dim ToModDateTime As Date
        Dim TmpOutName$
        Dim tmpStrDate$                    'Bug 5648, iter=false

        ' Set first so that each early jump to BailOutOfNo returns False.
        CustomerQuerySub = False
        TestMsg = ""
        'Bug 5846
        On Error GoTo CustomerQuerySubErr

        If NotUsingQB Then
            pOutReason = "Not Using QuickBooks "
            'BUG # 739
            GoTo BailOutOfNo
        End If
        'Bug 5441
        Dim SaveCustomerName As String = ""
        ' Keeps the name as passed, because pName is ByRef and is cut down later when it ends with
        ' pEndingWildCard; CustomerQuery gets this untrimmed copy.
        SaveCustomerName = pName

        fnDebug("Customer Query Sub Entered " + pName + "," + pMatchCriterion + "," + pListID + ", DoRev=" & CStr(pDoReverseIfFails) & "/" & CStr(pDoReverseAlso) & " eMail=" & pEmail, 5, False, True, True, False, False)
        ' Opens the QuickBooks session before any lookup; the error handler may close and reopen
        ' it on certain connection errors.
        QBOpen("", True, False, "", False, True, "XML", "")

' Restart point reached only from the debugger branch of the error handler (L = 3); the outs are
' reset here so a restart leaves nothing from the failed pass.
NxtTime:
        pOutListID = ""
        pOutName = ""
        pOutEditSequence = ""
        pOutRet = Nothing
        pOutIsOrigCustNm = True   'assuming


        CustomerQuery = New Intuit.Ipp.Data.Customer
        ' With no name, or no collection to fill, the caller's collection is emptied before the
        ' lookup.
        If pName = "" OrElse pCol Is Nothing Then
            CollectionClear(pCol)
        ElseIf pName = "" Then
            TestMsg = "Customer Query Sub - no name and no collection "
            fnDebug(TestMsg, 5, False, True, True, False, False)
            GoTo BailOutOfNo
        End If
        If pName = "" And pListID = "" Then
            If pFromModDate <> "" AndAlso pFromModTime <> "" Then
                tmpStrDate = Year(CDate(pFromModDate)) & "-" & Format(Month(CDate(pFromModDate)), "00") & "-" & Format(Day(CDate(pFromModDate)), "00") & " " & Format(Hour(CDate(pFromModTime)), "00") & ":" & Format(Minute(CDate(pFromModTime)), "00") & ":" & Format(Second(CDate(pFromModTime)), "00")  'Format is 2010-05-11 00:01:00
            End If

            If pToModDate <> "" AndAlso pToModTime <> "" Then
                tmpStrDate = Year(CDate(pToModDate)) & "-" & Format(Month(CDate(pToModDate)), "00") & "-" & Format(Day(CDate(pToModDate)), "00") & " " & Format(Hour(CDate(pToModTime)), "00") & ":" & Format(Minute(CDate(pToModTime)), "00") & ":" & Format(Second(CDate(pToModTime)), "00")  'Format is 2010-05-11 00:01:00
            End If
        End If

        ' A list ID takes priority over a name; whatever pMatchCriterion holds, the full name is
        ' set unchanged.
        If pListID <> "" Then
            CustomerQuery.Id = pListID
        ElseIf SaveCustomerName <> "" Then
            If pMatchCriterion <> "" Then
                CustomerQuery.FullyQualifiedName = SaveCustomerName
            Else
                CustomerQuery.FullyQualifiedName = SaveCustomerName
            End If
        End If

        Cnt = 1
        ' Every path through the body leaves with Exit Do or a jump and Cnt is never changed, so
        ' the body runs once per call.
        Do While Cnt <> 0
            'Bug 5648, moved down here
            If pFromModDate <> "" Then
                ' Dates are checked with IsDate before CDate, so an unreadable from date or time
                ' ends the call with a reason instead of raising a conversion error.
                If Not IsDate(pFromModDate) Then
                    pOutReason = "Invalid from mod date " & pFromModDate
                    GoTo BailOutOfNo
                End If

                If pFromModTime <> "" Then
                    If Not IsDate(pFromModTime) Then
                        pOutReason = "Invalid from mod date " & pFromModTime
                        GoTo BailOutOfNo
                    End If
                    Dim dto As DateTime = CDate(pFromModDate)   'Bug 6002 msg 7/21/2016
                    ' Joins the date part of pFromModDate with the time of day of pFromModTime;
                    ' for example "5/11/2010" and "12:01 AM" give 2010-05-11 00:01:00. With no
                    ' from time, the from date is taken as it is (a bare date is its midnight).
                    FromModDateTime = CDate(dto.ToString("yyyy-MM-dd") & " " & CDate(pFromModTime).ToString("HH:mm:ss"))
                Else
                    FromModDateTime = CDate(pFromModDate)
                End If
            End If
            ' The upper bound is joined the same way, from pToModDate and pToModTime; a to date
            ' with no time takes in the whole of that day.
            If pToModDate <> "" AndAlso pToModTime <> "" Then ToModDateTime = CDate(CDate(pToModDate).ToString("yyyy-MM-dd") & " " & CDate(pToModTime).ToString("HH:mm:ss"))
            ' For example, a to date of 5/11/2010 with no time gives 2010-05-11 23:59:59.
            If pToModDate <> "" AndAlso pToModTime = "" Then ToModDateTime = CDate(CDate(pToModDate).ToString("yyyy-MM-dd") & " 23:59:59")

            'Bug 5441
            If pName <> "" AndAlso pListID = "" AndAlso pEndingWildCard <> "" AndAlso pName.EndsWith(pEndingWildCard) Then
                ' For example, pName "Smith*" with pEndingWildCard "*" becomes "Smith" with a
                ' starting-with search; the caller's variable is trimmed too. When a list ID is
                ' given the wildcard is not looked at.
                pDoStartingWith = True
                pName = Left(pName, pName.Length - pEndingWildCard.Length)
            End If

            ' One call fetches all matches; a bound that was not set goes through as the Date
            ' default (midnight, 1 January of year 1), and the call may fill in pOutReason.
            CustomerRetList = QBAPICustomerQuerySub(pName, pListID, Nothing, "", "", pEmail, 0, pFromCreateDateTime, FromModDateTime, pDoStartingWith, False, pToCreateDateTime, pOutReason, ToModDateTime)

            ' Nothing marks a failed lookup; leaving the loop keeps the outs as reset above.
            If CustomerRetList Is Nothing Then   'Flagged as an error
                Exit Do
            Else
                'Bug 5441
                For Each CustomerRet In CustomerRetList
                    NumFound = NumFound + 1
                    CustomerNm = ""
                    ' Each match is added to pCol in the order the lookup returned it.
                    pCol.Add(CustomerRet)
                    ' Errors reading the name fields are skipped rather than sent to the handler;
                    ' normal handling is restored two lines on.
                    On Error Resume Next
                    TmpOutName = CustomerRet.FullyQualifiedName
                    If CustomerRet.CompanyName IsNot Nothing Then TmpOutName = CustomerRet.CompanyName 'Company Name field VS full name

                    TmpOutName = CustomerRet.FullyQualifiedName
                    On Error GoTo CustomerQuerySubErr

                    TmpOutName = CustomerRet.FullyQualifiedName
                    '10/09/12 If we are going forward from an older customer name to a newer name, and don't match this time around <> for now
                    If pDoReverseAlso AndAlso tmpName <> "" AndAlso CustomerRetList.Count = 1 Then
                        If UCase(TmpOutName) = UCase(tmpName) Then
                            pOutIsOrigCustNm = False
                        ElseIf UCase(TmpOutName) = UCase(pName) Then
                            pOutIsOrigCustNm = True
                        End If
                    End If

                    ' The outs and the class's ListID and EditSequence are overwritten for each
                    ' match, so with three matches they describe the third. SyncToken is the
                    ' QuickBooks Online version number an update must send back, which is why it
                    ' serves as the edit sequence.
                    CustomerNm = TmpOutName
                    ListID = CustomerRet.Id
                    EditSequence = CustomerRet.SyncToken
                    pOutName = CustomerRet.FullyQualifiedName
                    pOutListID = CustomerRet.Id
                    pOutEditSequence = CustomerRet.SyncToken
                    pOutRet = CustomerRet
                    If pAddToARandCollection Then
                        'Bug 8052
                        If Not AddCustomerToARFromRet(CustomerRet, CustomerNdx, True, Nothing, True, "", False, -5, pOutReason) Then If RetB = vbCancel Then GoTo BailOutOfNo
                    End If
                Next
                Exit Do
            End If
        Loop

        CustomerQuerySub = Not aIsNothingOrEmpty(CustomerRetList, "")

' Shared exit for success, early bail-outs and handled errors: logs the result, reason, match
' count and last list ID.
BailOutOfNo:
        fnDebug("Customer Query Sub end sub " & CustomerQuerySub & " " & pOutReason & " count=" & NumFound & " Out ListId=" & pOutListID, 5, False, True, True, False, False)

        Exit Function
CustomerQuerySubErr:
        Ern = Err.Number : Erd = Err.Description : Msg = "Customer Query Sub Err=" & Ern & " " & Erd
        ' While testing, the debugger stops here and L picks how to go on: 0 retries the failing
        ' statement, 1 skips it, 2 returns False, 3 starts over at NxtTime. L is set to 0 first,
        ' so retry is the default.
        If MyTesting Then
            L = 0 : Stop
            If L = 3 Then Resume NxtTime
            If L = 0 Then Resume
            If L = 1 Then Resume Next
            If L = 2 Then CustomerQuerySub = False : Exit Function
        End If

        fnDebug(Msg, 5, False, True, True, False, False)
        If DoingQBOE Then
            ' Only these two error numbers cause a reconnect, and Reopn limits it to once per
            ' call. The query is not retried: the handler still reports the error and resumes at
            ' BailOutOfNo.
            If Ern = -2147220735 OrElse Ern = -2147220477 Then ' Ern = -2147220477 missing doc problem seen 11/27/13
                If Reopn = False Then   'If there was a QBO communications error, re-log on
                    fnDebug("Re-opening QuickBooks Online ", 5, False, True, True, False, False)
                    QBClose(False, "")
                    ' Waits five seconds between closing and reopening the session.
                    Sleep(5000)
                    Reopn = True
                    QBOpen("", True, False, "", False, True, "XML", "")
                End If
            End If
        End If

        Msg = "Unable to complete Customer Query " & vbCrLf & Msg
        pOutReason = Msg
        ' Shows the error with Yes, No and Cancel; the next line reads the answer from RetB and,
        ' on Cancel, sets the main form's message.
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then formMainlblMsgText = "Operation aborted (CUQ38)"
        ' Resume, rather than GoTo, clears the active error so the shared exit can log and return
        ' normally.
        Resume BailOutOfNo

    End Function

    ''' <summary>
    ''' Adds one customer through QBAPICustomerAddSub. pOutRetObj ends up pointing at the same
    ''' object as pOutCustomer, and pOutListID, pOutEditSequence, pOutNdx and pOutReason carry what
    ''' the call filled in.
    ''' </summary>
    Function CustomerAddSub(pName$, Optional pLName$ = Nothing, Optional pFName$ = Nothing, Optional pMName$ = Nothing, Optional pSalutation$ = "", Optional pSuffix$ = "", _
                      Optional pCompany$ = Nothing, Optional pParent$ = Nothing, Optional pParentId$ = Nothing, Optional pPhone$ = Nothing, Optional pPhoneAlt$ = Nothing, Optional pPhoneMobile$ = Nothing, Optional pFax$ = Nothing, Optional pBAddrAR() As String = Nothing, Optional pSAddrAR() As String = Nothing, _
                      Optional pEmail$ = Nothing, Optional pWeb$ = Nothing, _
                      Optional pActive$ = Nothing, Optional pContact$ = Nothing, Optional pContactAlt$ = Nothing, Optional pTaxCode$ = Nothing, Optional pTaxCodeId$ = Nothing, Optional pTaxItem$ = "", Optional pNotes$ = Nothing, Optional pIsJob As Boolean = False, _
                      Optional pBillWithParent As Boolean = False, _
                      Optional pPaymentMethod$ = Nothing, Optional pPaymentMethodId$ = Nothing, Optional pTerms$ = Nothing, Optional pTermsId$ = Nothing, Optional pDeliveryMethod$ = Nothing, Optional pResaleNum$ = Nothing, Optional pAccntNo$ = Nothing, _
                      Optional pCustomerType$ = "", Optional ByRef pOutInCustomerType$ = "", Optional pOpenBalStr$ = "", Optional pOpenBalDate As Date = Nothing, Optional ByVal pLimit$ = "", Optional ByVal pType$ = "", _
                      Optional ByRef pOutCustomer As Intuit.Ipp.Data.Customer = Nothing, Optional ByRef pOutListID$ = "", Optional ByRef pOutEditSequence$ = "", _
                      Optional pRep$ = "", Optional pPager$ = "", Optional pCreditCardName$ = "", Optional pCreditCardAddr$ = "", Optional pCreditCardPostal$ = "", Optional pCreditCard$ = "", Optional pCreditCardDate$ = "", _
                      Optional pCreditCardMM$ = "", Optional pCreditCardYYYY$ = "", Optional ByRef pOutRetObj As Intuit.Ipp.Data.Customer = Nothing, Optional pReportErr As Boolean = False, Optional pNew As Boolean = False, Optional pAddToARandCol As Boolean = False, Optional pIsTaxableStr$ = "",
                      Optional pCurrencyName$ = "", Optional pCurrencyCode$ = "", Optional ByRef pOutInCurrencyId$ = "", Optional ByRef pOutNdx% = -49, Optional pDisplayName$ = "", Optional ByRef pOutReason$ = "") As Boolean
        Dim TestMsg$
        Dim Ret As Boolean
        Dim tmpIAE$

        ' Outs are cleared first so a failure leaves no values from an earlier call that used the
        ' same variables; pOutNdx starts at -39 and keeps it unless the add sets it.
        pOutReason = ""  'Bug 4722
        pOutListID = ""   'Bug 5505
        pOutEditSequence = ""
        pOutCustomer = Nothing  'Expansion
        pOutRetObj = Nothing  'Expansion
        pOutNdx = -39   'Bug 5846

        Try
            TestMsg = "Customer Add Sub entered name=" & pName
            fnDebug(TestMsg, 5, False, True, True, False, False)

            QBOpen("", True, False, "", False, True, "XML", "")

            ' The call's own Boolean is overwritten right after it: success is judged only by
            ' whether pOutCustomer came back set.
            Ret = QBAPICustomerAddSub(pName, pDisplayName, pOutCustomer, pLName, pFName, pMName, pSalutation, pSuffix _
                                        , pCompany, pParent, pParentId, pPhone, pPhoneAlt, pPhoneMobile, pFax _
                                        , pBAddrAR, pSAddrAR, pEmail, pWeb, pActive _
                                        , pContact, pContactAlt, pTaxCode, pTaxCodeId, pIsTaxableStr, pNotes, False _
                                        , False, pPaymentMethod, Nothing, pTerms, pTermsId, pDeliveryMethod, pResaleNum _
                                        , pAccntNo, "", "", pLimit, pOpenBalStr, pOpenBalDate, pOutListID, pOutEditSequence, True, True, pAddToARandCol _
                                        , pCurrencyName, pCurrencyCode, pOutInCurrencyId, 9, pOutNdx, pOutReason)   'Bug 7817   'Bug 6382

            'Bug 7817
            Ret = (pOutCustomer IsNot Nothing)

            pOutRetObj = pOutCustomer

        Catch Excp As Exception
            ' The reason holds the error number and message, plus the inner exception's message
            ' when there is one.
            Ern = Err.Number : Erd = Excp.Message
            pOutReason = "Customer Add Sub Err=" & Err.Number & " " & Excp.Message
            If Excp.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & Excp.InnerException.Message
            End If
            tmpIAE = Right(Excp.StackTrace, 10)
            If MyTesting Then Stop
            ' Reports the error with a Yes/No dialog; the method then returns False whatever the
            ' answer.
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
            Ret = False  'error
        End Try

        ' Logs the result and reason on every exit, after success or a caught error.
        fnDebug("Customer Add Sub Exit " & Ret & " " & pOutReason, 5, False, True, True, False, False)
        Return Ret

    End Function

End Class
