' Builds QuickBooks Online Deposit objects in memory. One function fills the deposit header: the
' deposit-to bank account, department, currency, doc number, note, total, date and cash back. The
' other appends one line to a list that the caller passes in. Both functions call QBAPIHouseKeeper
' when theContext is Nothing, and both turn names into IDs by looking them up in shared index
' arrays such as AccountIDAR and DepartmentIDAR. Resolved IDs go back through ByRef parameters, so
' callers can reuse them on later calls. The line function never touches pDeposit, so attaching
' lineAR to the deposit is left to the caller. Option Compare Text makes the = and <> string tests
' here case-insensitive.
Option Compare Text

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports DevDefined.OAuth.Consumer
Imports Intuit.Ipp.Security
Imports System.Web
Imports System.Web.HttpServerUtility


Partial Public Class QBAPIV3Cl


#Region "Transaction"
#Region "Deposit"

    ''' <summary>
    ''' Returns True only if execution reaches the end of the Try block. A supplied ID always takes
    ''' precedence over the matching name, and a blank name with a blank ID skips that field
    ''' entirely.
    ''' </summary>
    Public Shared Function QBAPIDepositAddSub(ByRef pOutDeposit As Intuit.Ipp.Data.Deposit, ByVal pDepositToAccount As String, Optional ByVal pAmtStr As String = "", Optional ByRef pOutInDepositToAccountId As String = "",
                                       Optional ByVal pDocNo As String = "",
                                       Optional ByVal pDateStr As String = "", Optional ByVal pDepartment As String = "",
                                       Optional ByRef pOutInDepartmentID As String = "", Optional ByVal pCurrency As String = "",
                                       Optional ByRef pOutInCurrencyId As String = "", Optional ByVal pPrivateNote As String = "",
                                       Optional ByVal pCashBackDec As Double = 0.0R, Optional ByVal pCashBackMemo As String = "", Optional ByVal pTxnSource As String = "",
                                       Optional ByRef pOutReason As String = "") As Boolean

        Dim wrk As String
        Dim wRet As Boolean
        Dim wNdx As Integer
        Dim wAccountLNameAR As String = Nothing
        Dim wAccountFullAR As String = Nothing

        Try


            wrk = "AB API Deposit Add sub Entry "
            Call CommonStubNew.fnDebug(wrk, 5, False, True, True, False, False)

            If theContext Is Nothing Then
                If Not QBAPIHouseKeeper(TheRealmID, accessToken, accessTokenSecret, consumerKey, consumerSecret, theContext, TheDataService, False, Nothing, pOutReason) Then
                    pOutReason = "abapi House Keeper Failed " & pOutReason
                    Return False
                End If
            End If


            ' A fresh Deposit replaces whatever object the caller passed in, so no earlier field
            ' values carry over.
            pOutDeposit = New Intuit.Ipp.Data.Deposit     ' initialize it

            If pDepositToAccount <> "" OrElse pOutInDepositToAccountId <> "" Then
                ' The name lookup runs only when no ID was supplied. GetAccntLastNameNo may
                ' shorten a hierarchical name to its last part, and the search passes
                ' AccountTypeEnum.Bank.
                If pOutInDepositToAccountId = "" Then
                    If GetAccntLastNameNo(pDepositToAccount, wAccountLNameAR, wAccountFullAR, pOutReason) Then
                        pDepositToAccount = wAccountLNameAR
                    End If
                    wNdx = GetAccountNdx(pDepositToAccount, False, "", True, "", -3, False, AccountTypeEnum.Bank, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)   ' Search for it
                    If wNdx > -1 Then
                        pOutInDepositToAccountId = AccountIDAR(wNdx)
                    Else
                        pOutReason = "Account/Account not found " & pDepositToAccount
                        ' wRet is still False here. Returning directly skips the exit debug line
                        ' that the GoTo Bye paths write.
                        Return wRet
                    End If
                End If
                If pOutInDepositToAccountId = "" Then
                    pOutReason = "Required Account to not found " & pDepositToAccount & "/" & pOutInDepositToAccountId
                    GoTo Bye
                End If
            End If
            ' This reference is assigned even when both account inputs were empty, which leaves it
            ' with a blank name and a blank value.
            pOutDeposit.DepositToAccountRef = New ReferenceType With {.name = pDepositToAccount, .Value = pOutInDepositToAccountId}


            ' The department is optional and resolves the same way as the account, but its
            ' reference is set only once an ID is known.
            If pDepartment <> "" OrElse pOutInDepartmentID <> "" Then
                If pOutInDepartmentID = "" Then
                    wNdx = GetDepartmentNdx(pDepartment, "", False, True, pOutReason)
                    If wNdx > -1 Then
                        pOutInDepartmentID = DepartmentIDAR(wNdx)
                    Else
                        pOutReason = "Department/Location not found " & pDepartment
                        Return wRet
                    End If
                End If
                If pOutInDepartmentID <> "" Then
                    pOutDeposit.DepartmentRef = New ReferenceType With {.name = pDepartment, .Value = pOutInDepartmentID}
                End If
            End If
            ' QBSetVal writes the document number with the DocNo length limit. The private note,
            ' TxnSource and cash-back memo are written with -4 instead.
            QBSetVal(pOutDeposit.DocNumber, pDocNo, False, False, False, True, False, QBOFldMaxLen.DocNo, "")
            QBSetVal(pOutDeposit.PrivateNote, pPrivateNote, False, False, False, True, False, -4, "")

            ' An empty string leaves TotalAmt unspecified. For example, "12.50" parses to 12.50
            ' and marks it specified, while "abc" ends the call with False and a partly filled
            ' deposit. Parsing follows the current culture.
            If pAmtStr <> "" Then
                If Decimal.TryParse(pAmtStr, pOutDeposit.TotalAmt) Then
                    pOutDeposit.TotalAmtSpecified = True
                Else
                    pOutReason = "Invalid Deposit total amount " & pAmtStr
                    GoTo Bye
                End If
            End If

            ' The currency is resolved from CompanyCurrencyIDAR using the same name-or-ID pattern
            ' as the department.
            If pCurrency <> "" OrElse pOutInCurrencyId <> "" Then
                If pOutInCurrencyId = "" Then
                    wNdx = GetCurrencyNdx(pCurrency, "", "", False, True, pOutReason)
                    If wNdx > -1 Then
                        pOutInCurrencyId = CompanyCurrencyIDAR(wNdx)
                    Else
                        pOutReason = Convert.ToString("Currency/Currency not found ") & pCurrency
                        Return wRet
                    End If
                End If
                If pOutInCurrencyId <> "" Then
                    pOutDeposit.CurrencyRef = New ReferenceType With {.name = pCurrency, .Value = pOutInCurrencyId}
                End If
            End If

            QBSetVal(pOutDeposit.TxnSource, pTxnSource, False, False, False, True, False, -4, "")

            ' A blank or unparseable date is silently ignored and TxnDate stays unspecified.
            ' IsDate and CDate both follow the current culture.
            If IsDate(pDateStr) Then
                pOutDeposit.TxnDate = CDate(pDateStr)
                pOutDeposit.TxnDateSpecified = True
            End If

            ' A zero cash-back amount leaves CashBack unset. Any other value, including a negative
            ' one, is converted from Double with CDec, so 20.0 becomes 20D. The CashBackInfo
            ' object is created only if it is missing.
            If pCashBackDec <> 0 Then
                If pOutDeposit.CashBack Is Nothing Then
                    pOutDeposit.CashBack = New Intuit.Ipp.Data.CashBackInfo
                End If
                pOutDeposit.CashBack.Amount = CDec(pCashBackDec)
                pOutDeposit.CashBack.AmountSpecified = True

                QBSetVal(pOutDeposit.CashBack.Memo, pCashBackMemo, False, False, False, True, False, -4, "")
            End If

            ' This is the only place the header function sets its success flag.
            wRet = True

        Catch ex As Exception
            ' The error number and message are saved in CommonStubNew's shared fields, and
            ' pOutReason gets them plus any inner message. Control then falls through to Bye,
            ' where wRet is still False.
            CommonStubNew.Ern = Err.Number
            CommonStubNew.Erd = ex.Message
            pOutReason = "AB API Deposit Add Sub  Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            Dim ErrLine As String = Right(ex.StackTrace, 20)


            If MyTesting Then
                Stop
            End If
        End Try
' This is the common exit for normal completion, the GoTo failures and caught exceptions. It logs
' the result and the reason before returning.
Bye:

        Call CommonStubNew.fnDebug("AB API Deposit Add Sub Exit " & wRet & " " & pOutReason, 5, False, True, True, False, False)
        Return wRet


    End Function

    ''' <summary>
    ''' Builds one deposit line and appends it to lineAR. It needs an account name, an account ID or
    ''' a linked transaction. pOutInEntityID is ByVal, so a resolved entity ID is not passed back to
    ''' the caller.
    ''' </summary>
    Public Shared Function QBAPIDepositLineAddSub(ByRef pDeposit As Intuit.Ipp.Data.Deposit,
                                ByRef lineAR As System.Collections.Generic.List(Of Intuit.Ipp.Data.Line),
                                ByVal pAmtDec As Decimal,
                                Optional ByVal pAccount As String = "", Optional ByRef pOutInAccountID As String = Nothing,
                                Optional ByVal pEntity As String = "", Optional ByVal pOutInEntityID As String = "",
                                Optional ByVal pMemo As String = Nothing, Optional ByVal pCheckNo As String = Nothing,
                                Optional ByVal pClass As String = "", Optional ByRef pOutInClassId As String = "",
                                Optional ByVal pPaymentMethod As String = "", Optional ByRef pOutInPaymentMethodId As String = "",
                                Optional ByRef pLinkedLstTrns As Intuit.Ipp.Data.LinkedTxn = Nothing,
                                Optional ByRef pLinkedLstTrnsListOf As System.Collections.Generic.List(Of Object) = Nothing,
                                Optional ByRef pOutIsProject As Boolean = False,
                                Optional ByRef pOutReason As String = "") As Boolean

        Dim I1 As Integer = 0
        Dim wAccountCrntLname As String = ""
        Dim wAccountCrntFullName As String = ""
        Dim wAccountNameFull As String = ""
        Dim wRet As Boolean = False
        Dim wAccountName As String = ""
        Dim wNdx As Integer
        Dim wAccountAR() As String
        Dim wLinkedTxn As Intuit.Ipp.Data.LinkedTxn
        Dim wMsg As String

        Dim aToken As String = ""
        Dim aTokenSecret As String = ""
        Dim cKey As String = ""
        Dim cSecret As String = ""
        Dim aRealmID As String = ""
        Dim aDataService As DataService = Nothing
        Dim aContext As ServiceContext = Nothing

        ' Errors use an unstructured handler at L2 rather than Try/Catch, so any failing statement
        ' jumps there.
        On Error GoTo L2

        ' The outputs are reset first, so a stale reason or project flag from an earlier call
        ' never survives.
        pOutReason = ""
        pOutIsProject = False

        wMsg = "AB API Deposit Line Add Sub Entered amt=" & CStr(pAmtDec) & " Accnt=" & pAccount & "/" & pOutInAccountID
        Call CommonStubNew.fnDebug(wMsg, 5, False, True, True, False, False)
        ' Because lineAR is ByRef, a list created here becomes the caller's list.
        If lineAR Is Nothing Then
            lineAR = New System.Collections.Generic.List(Of Intuit.Ipp.Data.Line)
        End If

        ' With no account and no linked transaction, the call returns False with a reason and adds
        ' no line.
        If pAccount = "" AndAlso pOutInAccountID = "" AndAlso pLinkedLstTrns Is Nothing Then
            pOutReason = "Account not specified "
        Else
            If theContext Is Nothing Then
                If Not QBAPIHouseKeeper(TheRealmID, accessToken, accessTokenSecret, consumerKey, consumerSecret, theContext, TheDataService, False, Nothing, pOutReason) Then
                    pOutReason = "abapi House Keeper Failed " & pOutReason
                    Return False
                End If
            End If

            Dim wLine As Intuit.Ipp.Data.Line = New Intuit.Ipp.Data.Line()    ' Create a line
            Dim wDepositLineDetail As Intuit.Ipp.Data.DepositLineDetail = New Intuit.Ipp.Data.DepositLineDetail()
            ' -3 marks that no account was looked up. With that value, the entity branch below
            ' skips the customer and vendor checks and uses the generic entity query.
            wNdx = -3
            If pAccount <> "" OrElse pOutInAccountID <> "" Then
                wAccountName = ""
                ' A name with "·" separators, such as "Bank · Checking", is split and trimmed and
                ' then rejoined as "Bank·Checking". GetAccntLastNameNo then supplies the last
                ' part, or the first segment is used if it fails. pAccount is cleared so the
                ' search goes by wAccountName.
                If pAccount <> "" AndAlso pAccount.Contains("·") Then ' Parse out long account name
                    wAccountAR = Split(pAccount, "·")
                    For I1 = 0 To wAccountAR.Length - 1
                        wAccountAR(I1) = Trim(wAccountAR(I1))
                    Next
                    wAccountNameFull = Join(wAccountAR, "·")
                    If Not GetAccntLastNameNo(wAccountNameFull, wAccountCrntLname, wAccountCrntFullName, pOutReason) Then  ' get last part
                        wAccountName = wAccountAR(0)
                    Else
                        wAccountName = wAccountCrntLname
                    End If
                    pAccount = ""
                End If
                wMsg = ""
                wNdx = GetAccountNdx(pAccount, False, "", True, wAccountName, -3, False, AccountTypeEnum.Bank, True, pOutInAccountID, wMsg, Nothing, "true", False, False, False, False, False, pOutReason)
                If wNdx < 0 Then
                    pOutReason = "Account not found " & wAccountName & " " & pAccount & " id=" & pOutInAccountID
                    GoTo Bye
                End If

                ' The canonical name and ID are taken from the shared arrays. wAccountName now
                ' holds the account number, which is used only in messages.
                pAccount = AccountNameAR(wNdx)
                pOutInAccountID = AccountIDAR(wNdx)
                wAccountName = AccountNumAR(wNdx)

                If pOutInAccountID = "" AndAlso wNdx < 0 Then
                    pOutReason = "Deposit line account not found " & wAccountName & " " & pAccount & " id=" & pOutInAccountID & " " & pOutReason
                    GoTo Bye
                End If

                ' AccountRet is filled only when empty. The collection is read at wNdx + 1, and
                ' the Count check keeps that position in range.
                If AccountRet Is Nothing AndAlso AccountCollection.Count >= wNdx + 1 Then
                    AccountRet = AccountCollection(wNdx + 1)               'We might need this one
                End If
            End If

            ' For a linked transaction, only its type and ID are copied. The line ID is fixed at
            ' "0" and only element 0 of the LinkedTxn array is filled.
            If Not pLinkedLstTrns Is Nothing Then ' We are depositing a transaction
                wLinkedTxn = New Intuit.Ipp.Data.LinkedTxn()      ' Create a LinkedTransaction
                wLinkedTxn.TxnType = pLinkedLstTrns.TxnType
                wLinkedTxn.TxnId = pLinkedLstTrns.TxnId
                wLinkedTxn.TxnLineId = "0"           'In most cases this value will be 0

                wLine.LinkedTxn = New Intuit.Ipp.Data.LinkedTxn(ProductCommonHdr.pgmFAddToEachPrice10) {}
                wLine.LinkedTxn(0) = wLinkedTxn
            End If

            ' A linked line with a zero amount leaves Amount unspecified. Every other line gets
            ' the amount, even when it is zero.
            If pAmtDec <> 0 OrElse pLinkedLstTrns Is Nothing Then
                wLine.Amount = pAmtDec
                wLine.AmountSpecified = True
            End If
            ' The detail is always built but attached only when there is no linked transaction.
            wDepositLineDetail.AccountRef = New Intuit.Ipp.Data.ReferenceType With {.name = pAccount, .Value = pOutInAccountID}
            wDepositLineDetail.CheckNum = pCheckNo

            ' The class resolves by name or ID, and its canonical full name and ID are written
            ' back.
            If pClass <> "" OrElse pOutInClassId <> "" Then
                I1 = GetClassNdx(pClass, pOutInClassId, True, pOutReason)   ' Go get it
                If I1 < 0 Then
                    pOutReason = "Class not found " & pClass & " " & pOutReason
                    GoTo Bye
                End If
                pClass = ClassFNAR(I1)
                pOutInClassId = ClassIDAR(I1)
                wDepositLineDetail.ClassRef = New Intuit.Ipp.Data.ReferenceType With {.name = pClass, .Value = pOutInClassId}
            End If

            If pEntity <> "" OrElse pOutInEntityID <> "" Then

                ' The entity lookup depends on the account's type: a receivable account looks up a
                ' customer, which also sets pOutIsProject, and a payable account looks up a
                ' vendor. Any other account uses aqbEntityQuerySub, whose result comes back in
                ' wAccountCrntLname and is then used as the entity ID.
                If wNdx >= 0 AndAlso AccountTypeAR(wNdx) = AccountTypeEnum.AccountsReceivable Then
                    I1 = GetCustomerNdx(pEntity, True, False, pOutInEntityID, True, "", "", Nothing, wAccountCrntFullName, "", False, "", pOutIsProject, pOutReason)
                    If I1 < 0 Then
                        pOutReason = "Customer not found for deposit " & pEntity & "/" & pOutInEntityID
                        GoTo Bye
                    End If
                    pEntity = CustomerFNAR(I1)
                    pOutInEntityID = CustomerIDAR(I1)
                ElseIf wNdx >= 0 AndAlso AccountTypeAR(wNdx) = AccountTypeEnum.AccountsPayable Then
                    I1 = GetVendorNdx(pEntity, False, True, "", "", Nothing, pOutInAccountID, wAccountCrntFullName, pOutReason)
                    If I1 < 0 Then
                        pOutReason = "Vendor not found for deposit " & pEntity & "/" & pOutInEntityID
                        GoTo Bye
                    End If
                    pEntity = VendorFNAR(I1)
                    pOutInEntityID = VendorIDAR(I1)
                Else
                    If Not aqbEntityQuerySub(pEntity, pOutInEntityID, "", Nothing, Nothing, "", "", wAccountCrntLname, False, True, "", 0, Nothing, False, pOutReason) Then
                        pOutReason = "Entity Name " & pEntity & " Id=" & pOutInEntityID & " not found "
                        GoTo Bye
                    End If
                    pOutInEntityID = wAccountCrntLname
                End If
                If pOutInEntityID <> "" Then
                    wDepositLineDetail.Entity = New Intuit.Ipp.Data.ReferenceType With {.name = pEntity, .Value = pOutInEntityID}
                End If
            End If

            ' The cached payment-method index is tried first. If that fails, the service is
            ' queried and the first match's Id is used, and only an empty result fails the call.
            If pPaymentMethod <> "" OrElse pOutInPaymentMethodId <> "" Then
                If pOutInPaymentMethodId = "" Then
                    I1 = GetPaymentMethodNdx(pPaymentMethod, "", True, True, True, pOutReason)   ' Go get it
                    If I1 > -1 Then
                        pOutInPaymentMethodId = PaymentMethodIDAR(I1)
                    Else
                        Dim wPaymentMethodList As List(Of Intuit.Ipp.Data.PaymentMethod) = QBAPIPaymentMethodQuerySub(pPaymentMethod, Nothing, Nothing, pOutReason)
                        If wPaymentMethodList IsNot Nothing AndAlso wPaymentMethodList.Count > 0 Then
                            pOutInPaymentMethodId = wPaymentMethodList(0).Id
                        Else
                            pOutReason = "PaymentMethod not found " & pPaymentMethod & " " & pOutReason
                            GoTo Bye
                        End If
                    End If
                End If
                wDepositLineDetail.PaymentMethodRef = New Intuit.Ipp.Data.ReferenceType With {.name = pPaymentMethod, .Value = pOutInPaymentMethodId}
            End If

            If pMemo <> "" Then
                wLine.Description = pMemo
            End If
            ' Linked-transaction lines carry no DetailType or DepositLineDetail.
            If pLinkedLstTrns Is Nothing Then
                wLine.DetailType = LineDetailTypeEnum.DepositLineDetail
                wLine.DetailTypeSpecified = True
                wLine.AnyIntuitObject = wDepositLineDetail
            End If


            ' The line is added only after every lookup has succeeded, so a failed call leaves
            ' lineAR unchanged apart from any list created above.
            lineAR.Add(wLine)
            wRet = True
        End If

Bye:
        Call CommonStubNew.fnDebug("AB API Deposit Line Add Sub Exit " & wRet & " " & pOutReason, 5, False, True, True, False, False)
        Return wRet

' The error is recorded in CommonStubNew. In testing mode, the debugger sets CommonStubNew.L to
' choose what happens next: 0 retries the statement, 1 returns False and 2 resumes at the next
' line. Otherwise control resumes at Bye so the exit log still runs.
L2:         ' On error
        CommonStubNew.Ern = Err.Number
        CommonStubNew.Erd = Err.Description
        pOutReason = "AB API Deposit Line Add Sub Err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd & " " & CommonStubNew.WhereAt
        If MyTesting Then
            CommonStubNew.L = 0
            Stop
            If CommonStubNew.L = 0 Then Resume
            If CommonStubNew.L = 1 Then Return False
            If CommonStubNew.L = 2 Then Resume Next
        End If
        Resume Bye
    End Function
#End Region
#End Region

End Class
