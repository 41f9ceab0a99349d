' Shared helpers that work with QuickBooks Online through the Intuit IPP data service. One
' sparse-updates an invoice to link it to another transaction, one builds and optionally sends a
' Payment, and one appends a payment line to a list the caller holds. The payment helpers create
' the class-level theContext on demand through QBAPIHouseKeeper, and both adds and updates go
' through the shared TheDataService. Name and id lookups go through Get*Ndx calls, whose index
' selects entries in the cached ID and name arrays. Failures are mostly reported as False plus
' text in pOutReason. Option Compare Text makes every string = and <> here case-insensitive, and
' Nothing compares equal to "".
Option Compare Text
Option Strict Off
Imports System
Imports System.Web
Imports System.Xml.Serialization
Imports System.Web.HttpUtility
Imports System.Security.Cryptography
Imports DevDefined.OAuth.Framework
Imports DataService = Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports IPP = Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Utility
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Diagnostics

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Builds a fresh Invoice holding only Id, SyncToken, the sparse flag and one LinkedTxn, so the
    ''' update carries just the link. Id and SyncToken come from pInvoiceRet unless pId or
    ''' pSyncToken is given. Returns True only when Update hands back an object.
    ''' </summary>
    Public Shared Function QBAPIInvoiceModSub(ByRef pInvoiceRet As Invoice, pId As String, pSyncToken As String, pLinkingId As String, Optional pLinkingType As String = "ReceivePayment", Optional pSparse As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        Dim ok As Boolean = False
        Dim invId As String = Nothing
        Dim invSyncToken As String = Nothing
        Dim modInvoice As New Invoice

        ' Checked first because Id and SyncToken are read from it; nothing is sent and False comes
        ' back.
        If pInvoiceRet Is Nothing Then
            pOutReason = "Invoice Mod invoice ret is null"
            Return ok
        End If

        invId = pInvoiceRet.Id
        invSyncToken = pInvoiceRet.SyncToken
        modInvoice.sparse = pSparse
        modInvoice.sparseSpecified = True

        ' Under Option Compare Text a Nothing pId equals "", so a null or empty pId keeps the id
        ' read from pInvoiceRet.
        If pId <> "" Then
            invId = pId
        End If
        If Not String.IsNullOrEmpty(pSyncToken) Then
            invSyncToken = pSyncToken
        End If

        ' Without a linking id no request is made and the method returns False with a reason.
        If Not String.IsNullOrEmpty(pLinkingId) Then
            Dim linkedList As New List(Of LinkedTxn)
            Dim linked As New LinkedTxn
            linked.TxnId = pLinkingId
            linked.TxnType = pLinkingType
            linkedList.Add(linked)
            modInvoice.Id = invId
            modInvoice.SyncToken = invSyncToken
            modInvoice.LinkedTxn = linkedList.ToArray()
            Try
                ' A Nothing result from Update gives False without an exception.
                ok = TheDataService.Update(Of Invoice)(modInvoice) IsNot Nothing
                If ok Then
                    pOutReason = "invoice updated OK "
                Else
                    pOutReason = "invoice could not be updated "
                End If
            Catch ex As Exception
                Dim innerMsg As String = ""
                ' Intuit errors arrive wrapped: when the inner exception is an IdsException
                ' carrying inner exceptions, its message is appended on a new line so the reason
                ' shows the service-side detail.
                Dim idsEx As IdsException = TryCast(ex.InnerException, IdsException)
                If idsEx IsNot Nothing AndAlso idsEx.InnerExceptions IsNot Nothing AndAlso idsEx.InnerExceptions.Count > 0 Then
                    innerMsg = vbCrLf & idsEx.Message
                End If
                pOutReason = Convert.ToString(" " & ex.Message) & innerMsg
                Return ok
            End Try
        Else
            pOutReason = "Linking ID is missing "
        End If
        Return ok
    End Function

    ''' <summary>
    ''' Builds a QuickBooks Payment in pOutPaymentAdd and, when asked, sends it. Flags pick the
    ''' path. pDoRequestOnly jumps straight to sending whatever pOutPaymentAdd already holds.
    ''' pAddLineOnly skips the header and only builds the linked line on the existing object.
    ''' Otherwise the header is resolved from lookups; when pDoNotAddLine is False the line step is
    ''' skipped, and the method either sends (pDoQBReq) or returns True with the unsent object. The
    ''' created payment's Id and SyncToken come back in pOutId and pOutSyncToken.
    ''' </summary>
    Public Shared Function QBAPIPaymentAddSub(ByRef pOutPaymentRet As Payment, ByRef pOutPaymentAdd As Payment, ByRef pOutInCustId As String, Optional pName As String = Nothing, Optional pTxnDate As String = Nothing, Optional pDocNum As String = Nothing, Optional pDoLineTest As Boolean = False, Optional pPrivateNote As String = Nothing, Optional pCustomerMemo As String = Nothing, Optional pBillAddrAR As String() = Nothing, Optional pShipAddrAR As String() = Nothing, Optional pClass As String = Nothing, Optional pShipMethod As String = Nothing, Optional pShipDate As String = Nothing, Optional pPrintStatus As String = Nothing, Optional pEmailStatus As String = Nothing, Optional pAccntRec As String = Nothing, Optional pAccntAccRecId As String = Nothing, Optional pAutoDoc As Boolean = False, Optional pEmailAddr As String = Nothing, Optional pUseEmailByDefault As Boolean = True, Optional pDepartment As String = Nothing, Optional pDepartmentID As String = "", Optional pTotalAmt As String = "", Optional pPaymentMethod As String = "", Optional pPaymentMethodId As String = "", Optional pAccntDepositTo As String = "", Optional pAccntDepositToId As String = "", Optional pPayingId As String = Nothing, Optional pPayingDocNum As String = Nothing, Optional pApplyTaxAfterDiscount As Boolean = False, Optional pDoQBReq As Boolean = False, Optional ByRef pOutId As String = "", Optional ByRef pOutSyncToken As String = "", Optional pAddLine As Boolean = True, Optional pAddLineOnly As Boolean = False, Optional pUnAppliedAmtDec As Decimal = 0D, Optional pCurrencyCode As String = "", Optional pExchangeRate As String = "", Optional pAsOfDate As Date = Nothing, Optional pLinkedType As String = "Invoice", Optional pDoRequestOnly As Boolean = False, Optional pLineAmt As String = "", Optional pDoNotAddLine As Boolean = False, Optional pPaymentRefNum As String = "", Optional ByRef pOutIsProject As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim totalAmtDec As Decimal
        Dim rateDec As Decimal
        Dim ndx As Integer = 0
        Dim txnDate As Date
        Dim rateKey As String = ""
        Dim ok As Boolean = False
        Dim ds As DataService.DataService = Nothing
        Dim ctx As ServiceContext = Nothing

        pOutReason = ""
        ' pOutPaymentAdd is kept only in the staged modes, where it carries the object built by an
        ' earlier call; the other outputs are reset on each call.
        If Not pAddLineOnly AndAlso Not pDoRequestOnly Then pOutPaymentAdd = Nothing
        pOutId = ""
        pOutSyncToken = ""
        pOutPaymentRet = Nothing
        pOutIsProject = False

        Try
            If Not pDoRequestOnly Then
                If Not pAddLineOnly Then
                    ' The service context is built once and cached in theContext; a housekeeping
                    ' failure returns False at once, bypassing the exit log at the end.
                    If theContext Is Nothing Then
                        Dim realmId As String = ""
                        Dim accessToken As String = ""
                        Dim accessSecret As String = ""
                        Dim consumerKey As String = ""
                        Dim consumerSecret As String = ""
                        If Not QBAPIHouseKeeper(realmId, accessToken, accessSecret, consumerKey, consumerSecret, ctx, ds, False, Nothing, pOutReason) Then
                            Return False
                        End If
                        theContext = ctx
                    End If
                    ctx = theContext

                    Dim taxCodeService As New QueryService(Of TaxCode)(theContext)
                    Dim custRef As New ReferenceType
                    pOutPaymentAdd = New Payment

                    ' Under Option Compare Text a Nothing argument equals "", so this fires when
                    ' both are null or empty.
                    If pOutInCustId = "" AndAlso pName = "" Then
                        pOutReason = "Name and Id are blank"
                        Exit Try
                    End If

                    If pOutInCustId = "" Then
                        ' A negative index means the lookup failed; otherwise it selects the
                        ' matching entry in CustomerIDAR and CustomerFNAR.
                        ndx = GetCustomerNdx(pName, True, False, pOutInCustId, True, pOutInCustId, pOutSyncToken, Nothing, "", "", False, "", pOutIsProject, pOutReason)
                    Else
                        ndx = GetCustomerNdx(pName, True, False, pOutInCustId, True, pOutInCustId, pOutSyncToken, Nothing, "", "", False, "", pOutIsProject, pOutReason)
                    End If
                    If ndx < 0 Then
                        pOutReason = "Customer not found " & pName & " " & pOutReason
                        Exit Try
                    End If
                    ' The caller's id and name are replaced by the stored values, and
                    ' pOutInCustId, being ByRef, returns the resolved id to the caller.
                    pOutInCustId = CustomerIDAR(ndx)
                    pName = CustomerFNAR(ndx)
                    pOutPaymentAdd.CustomerRef = New ReferenceType With {.name = pName, .Value = pOutInCustId}

                    If pDocNum IsNot Nothing Then
                        pOutPaymentAdd.DocNumber = pDocNum
                    End If
                    ' An explicit pPaymentRefNum always wins over the document number. pDocNum
                    ' "1001" with no ref gives PaymentRefNum "1001", while adding pPaymentRefNum
                    ' "CHK55" gives "CHK55" and leaves DocNumber at "1001".
                    If pDocNum IsNot Nothing AndAlso pPaymentRefNum = "" Then
                        pOutPaymentAdd.PaymentRefNum = pDocNum
                    ElseIf pDocNum IsNot Nothing AndAlso pPaymentRefNum <> "" Then
                        pOutPaymentAdd.PaymentRefNum = pPaymentRefNum
                    ElseIf pPaymentRefNum <> "" Then
                        pOutPaymentAdd.PaymentRefNum = pPaymentRefNum
                    End If

                    If aIsNotNil(pTxnDate) Then
                        ' Parsed with the current culture; a bad date returns False directly, so
                        ' the exit log is not written.
                        If Not Date.TryParse(pTxnDate, txnDate) Then
                            pOutReason = "Invalid TxnDate " & pTxnDate
                            pOutReason = "Invalid date " & pTxnDate
                            Return ok
                        End If
                        pOutPaymentAdd.TxnDate = txnDate
                        pOutPaymentAdd.TxnDateSpecified = True
                    End If

                    If pPaymentMethod <> "" OrElse pPaymentMethodId <> "" Then
                        ndx = GetPaymentMethodNdx(pPaymentMethod, pPaymentMethodId, True, True, True, pOutReason)
                        If ndx < 0 Then
                            pOutReason = "Payment Method not found name/id=" & pPaymentMethod & "/" & pPaymentMethodId
                            Exit Try
                        End If
                        pPaymentMethod = PaymentMethodFNAR(ndx)
                        pPaymentMethodId = PaymentMethodIDAR(ndx)
                        pOutPaymentAdd.PaymentMethodRef = New ReferenceType With {.name = pPaymentMethod, .Value = pPaymentMethodId}
                    End If

                    ' Only a positive amount is sent; zero or negative leaves UnappliedAmt
                    ' unspecified.
                    If pUnAppliedAmtDec > 0D Then
                        pOutPaymentAdd.UnappliedAmt = pUnAppliedAmtDec
                        pOutPaymentAdd.UnappliedAmtSpecified = True
                    End If

                    If pAccntRec <> "" OrElse pAccntAccRecId <> "" Then
                        ndx = GetAccountNdx(pAccntRec, False, pAccntAccRecId, True, "", AccountTypeEnum.OtherCurrentAsset, False, AccountTypeEnum.Bank, True, pAccntAccRecId, "", Nothing, "true", False, False, False, False, False, pOutReason)
                        If ndx < 0 Then
                            pOutReason = "Account Receivable account not found " & pAccntRec & " (" & pAccntAccRecId & ")"
                            Exit Try
                        End If
                        ' The resolved id and name from the account arrays replace the inputs
                        ' before the reference is built.
                        pAccntAccRecId = AccountIDAR(ndx)
                        pAccntRec = AccountFNAR(ndx)
                        pOutPaymentAdd.ARAccountRef = New ReferenceType With {.name = pAccntRec, .Value = pAccntAccRecId}
                    End If

                    If pAccntDepositTo <> "" OrElse pAccntDepositToId <> "" Then
                        If pAccntDepositToId = "" Then
                            ' The two calls differ only in the third argument, which carries the
                            ' id when one is present and is empty otherwise.
                            ndx = GetAccountNdx(pAccntDepositTo, False, "", True, "", CType(-3, AccountTypeEnum), False, AccountTypeEnum.Bank, True, pAccntDepositToId, "", Nothing, "true", False, False, False, False, False, pOutReason)
                        Else
                            ndx = GetAccountNdx(pAccntDepositTo, False, pAccntDepositToId, True, "", CType(-3, AccountTypeEnum), False, AccountTypeEnum.Bank, True, pAccntDepositToId, "", Nothing, "true", False, False, False, False, False, pOutReason)
                        End If
                        If ndx < 0 Then
                            pOutReason = "Deposit to account not found name/id=" & pAccntDepositTo & "/" & pAccntDepositToId
                            Exit Try
                        End If
                        ' Only the name is taken from AccountFNAR; the reference's Value is
                        ' pAccntDepositToId as it stands after the lookup call.
                        pAccntDepositTo = AccountFNAR(ndx)
                        pOutPaymentAdd.DepositToAccountRef = New ReferenceType With {.name = pAccntDepositTo, .Value = pAccntDepositToId}
                    End If

                    If pPrivateNote <> "" Then
                        pOutPaymentAdd.PrivateNote = pPrivateNote
                    End If

                    ' pTotalAmt takes priority; pLineAmt is parsed only when no total is given.
                    ' Either way totalAmtDec also becomes the line amount later in this call.
                    ' Example: pTotalAmt "" and pLineAmt "125.50" give TotalAmt 125.50.
                    totalAmtDec = 0D
                    If pTotalAmt <> "" Then
                        If Not Decimal.TryParse(pTotalAmt, totalAmtDec) Then
                            pOutReason = "Total Amt not numeric " & pTotalAmt
                            Exit Try
                        End If
                        pOutPaymentAdd.TotalAmt = totalAmtDec
                        pOutPaymentAdd.TotalAmtSpecified = True
                    End If
                    If pLineAmt <> "" AndAlso pTotalAmt = "" Then
                        If Not Decimal.TryParse(pLineAmt, totalAmtDec) Then
                            pOutReason = "Line Amt not numeric " & pLineAmt
                            Exit Try
                        End If
                        pOutPaymentAdd.TotalAmt = totalAmtDec
                        pOutPaymentAdd.TotalAmtSpecified = True
                    End If

                    ' The comparison is case-insensitive, so "usd" against a home code "USD"
                    ' counts as home currency, and no currency or rate is set.
                    If pCurrencyCode <> "" AndAlso pCurrencyCode <> QBHomeCurrencyCode Then
                        pOutPaymentAdd.CurrencyRef = New ReferenceType With {.Value = pCurrencyCode}
                        ' Without a supplied rate, GetCurrencyNdx must first find the currency
                        ' before a stored rate is looked up.
                        If pExchangeRate = "" Then
                            ndx = GetCurrencyNdx("", pCurrencyCode, "", False, True, pOutReason)
                            If ndx < 0 Then
                                pOutReason = "Currency code not found " & pCurrencyCode
                                Exit Try
                            End If
                        End If
                        If pExchangeRate <> "" Then
                            ' The property is passed ByRef, so VB copies the parsed value back
                            ' into ExchangeRate; a failed parse leaves zero there and exits with a
                            ' reason.
                            If Not Decimal.TryParse(pExchangeRate, pOutPaymentAdd.ExchangeRate) Then
                                pOutReason = "Exchange rate is invalid " & pExchangeRate
                                Exit Try
                            End If
                        Else
                            ' An omitted Date parameter is Nothing, which equals Date.MinValue, so
                            ' the rate date falls back to the transaction date string converted
                            ' with CDate.
                            Dim rateDate As Date = If(pAsOfDate = Date.MinValue, CDate(pTxnDate), pAsOfDate)
                            If pAsOfDate = Date.MinValue Then
                                ' The lookup key is the currency code followed directly by the
                                ' date in yyyy-MM-dd form, with no separator, for example "EUR"
                                ' plus the ten date characters.
                                rateKey = pCurrencyCode & Format(rateDate, "yyyy-MM-dd")
                            Else
                                rateKey = pCurrencyCode & Format(pAsOfDate, "yyyy-MM-dd")
                            End If
                            ndx = GetExchangeRateNdx(rateKey, rateDec, False, pOutReason)
                            If ndx < 0 Then
                                pOutReason = "Exchange Rate for Currency/date not found " & rateKey
                                Exit Try
                            End If
                            ' Zero passes this check; only a negative stored rate is rejected.
                            If rateDec < 0D Then
                                pOutReason = "Exchange Rate for Currency/date not invalid key=" & rateKey & " rate=" & CStr(rateDec)
                                Exit Try
                            End If
                            pOutPaymentAdd.ExchangeRate = rateDec
                        End If
                        pOutPaymentAdd.ExchangeRateSpecified = True
                    End If

                    ' With pDoNotAddLine False the line block is skipped. pDoQBReq jumps straight
                    ' to sending; otherwise the header-only payment is returned unsent with True.
                    If Not pDoNotAddLine Then
                        If pDoQBReq Then
                            GoTo SendRequest
                        End If
                        ok = True
                        Exit Try
                    End If
                End If

                ' Reached in add-line-only mode or when pDoNotAddLine is True; a line is built
                ' only when a paying transaction id is given.
                Dim payLine As New Line
                Dim salesDetail As New SalesItemLineDetail
                If pPayingId <> "" Then
                    Dim linkedList As New List(Of LinkedTxn)
                    Dim linked As New LinkedTxn
                    linked.TxnId = pPayingId
                    linked.TxnType = pLinkedType
                    linkedList.Add(linked)
                    Dim lineList As New List(Of Line)
                    ' This one-element array replaces any Line already on pOutPaymentAdd. It links
                    ' the payment to one transaction of type pLinkedType for the amount parsed
                    ' earlier in this call.
                    payLine.LinkedTxn = New LinkedTxn(0) {}
                    payLine.LinkedTxn(0) = linked
                    payLine.Amount = totalAmtDec
                    payLine.AmountSpecified = True
                    lineList.Add(payLine)
                    pOutPaymentAdd.Line = lineList.ToArray()
                End If

                ' Only pDoQBReq lets this path go on to send; otherwise the built payment is
                ' handed back unsent with True.
                If Not pDoLineTest AndAlso Not pDoQBReq Then
                    ok = True
                    Exit Try
                End If
                If Not pDoQBReq Then
                    ok = True
                    Exit Try
                End If
            End If

SendRequest:
            ' This is the only send point, reached by fall-through or by the direct jumps from
            ' pDoRequestOnly and pDoQBReq. A Nothing result is reported as failure without an
            ' exception.
            pOutPaymentRet = TheDataService.Add(Of Payment)(pOutPaymentAdd)
            ok = pOutPaymentRet IsNot Nothing
            If ok Then
                pOutReason = "pOutPaymentAdd created OK "
                ' The Id and SyncToken of the created payment are returned to the caller.
                pOutId = pOutPaymentRet.Id
                pOutSyncToken = pOutPaymentRet.SyncToken
            Else
                pOutReason = "pOutPaymentAdd could not be created "
                pOutReason = "AB API Receive Payment Failed "
            End If
        Catch ex As Exception
            Dim innerMsg As String = ""
            Dim idsEx As IdsException = TryCast(ex.InnerException, IdsException)
            If idsEx IsNot Nothing AndAlso idsEx.InnerExceptions IsNot Nothing AndAlso idsEx.InnerExceptions.Count > 0 Then
                innerMsg = vbCrLf & idsEx.Message
            End If
            pOutReason = Convert.ToString(" " & ex.Message) & innerMsg
            ' The final reason carries a fixed prefix plus the exception message and any
            ' IdsException detail; in testing mode the stack trace is appended.
            pOutReason = "AB API Payment Add Sub " & ex.Message & innerMsg
            If MyTesting AndAlso ex.StackTrace IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.StackTrace.ToString()
            End If
        End Try

        ' Logged on every path that leaves through the Try block, success or failure; the earlier
        ' Return statements skip it.
        CommonStubNew.fnDebug("AB API Payment Add Sub Exit " & CStr(ok) & " " & pOutReason, 5, False, True, True, False, False)
        Return ok
    End Function

    ''' <summary>
    ''' Creates one payment Line with the parsed amount, an optional description and an optional
    ''' single link to pPayingId of type pPayingType. It appends the line to the caller's plineAR,
    ''' creating the list when it is Nothing or pClear is set. Returns True only after the append;
    ''' the result is held in the function name so exits through ExitPoint log it.
    ''' </summary>
    Public Shared Function QBAPIPaymentLineAddSub(ByRef plineAR As List(Of Line), Optional pItemName As String = "", Optional pDesc As String = Nothing, Optional pAmt As String = Nothing, Optional pAdd2TotalAmt As String = "", Optional pClear As Boolean = False, Optional pAllowBlankRefNO As Boolean = False, Optional pAllowDups As Boolean = True, Optional pPayingNo As String = "", Optional pPayingId As String = "", Optional pPayingType As String = "Invoice", Optional ByRef pOutReason As String = "") As Boolean
        Dim realmId As String = ""
        Dim accessToken As String = ""
        Dim accessSecret As String = ""
        Dim consumerKey As String = ""
        Dim consumerSecret As String = ""
        Dim ds As DataService.DataService = Nothing

        ' Runtime errors go to ErrHandler, which may resume, retry or prompt instead of throwing.
        On Error GoTo ErrHandler
        pOutReason = ""
        ' In a web app the realm id comes from the current REST profile; otherwise
        ' QBAPIHouseKeeper receives an empty realm id.
        If ThisIsAWebApp Then
            realmId = GetMyRestProfile().RealmId
        End If
        If theContext Is Nothing Then
            ' On housekeeping failure the method ends with False and the reason that call
            ' supplied.
            If Not QBAPIHouseKeeper(realmId, accessToken, accessSecret, consumerKey, consumerSecret, theContext, ds, False, Nothing, pOutReason) Then
                GoTo ExitPoint
            End If
        End If

        Dim amtDec As Decimal
        Dim payLine As Line
        ' pClear discards the caller's list by assigning a new one through the ByRef parameter, so
        ' earlier lines are dropped.
        If pClear OrElse plineAR Is Nothing Then
            CommonStubNew.fnDebug("pLinear was nothing - creating now ", 5, False, True, True, False, False)
            plineAR = New List(Of Line)
        End If
        amtDec = 0D
        payLine = New Line
        Dim lineDetail As New PaymentLineDetail
        If Not String.IsNullOrEmpty(pDesc) Then
            payLine.Description = pDesc
        End If
        ' An amount is required: pAmt defaults to Nothing, which fails to parse, so a missing
        ' amount ends with False and "Invalid Amt".
        If Decimal.TryParse(pAmt, amtDec) Then
            payLine.Amount = amtDec
            payLine.AmountSpecified = True
        Else
            pOutReason = "Invalid Amt " & pAmt
            GoTo ExitPoint
        End If

        Dim linkedList As List(Of LinkedTxn)
        Dim linked As LinkedTxn
        Dim lineList As List(Of Line)
        If Not String.IsNullOrEmpty(pPayingId) Then
            linkedList = New List(Of LinkedTxn)
            linked = New LinkedTxn
            linked.TxnId = pPayingId
            ' The link type comes from pPayingType.
            linked.TxnType = pPayingType
            linkedList.Add(linked)
            lineList = New List(Of Line)
            ' The line carries exactly one linked transaction.
            payLine.LinkedTxn = New LinkedTxn(0) {}
            payLine.LinkedTxn(0) = linked
            lineList.Add(payLine)
        End If
        ' Appended whether or not it is linked, so a line with just an amount is also accepted.
        plineAR.Add(payLine)
        QBAPIPaymentLineAddSub = True

ExitPoint:
        ' Success and the GoTo failures both pass here, so each outcome is logged.
        CommonStubNew.fnDebug("AB API Add Payment Line Exit " & CStr(QBAPIPaymentLineAddSub) & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function

ErrHandler:
        CommonStubNew.Ern = Err.Number
        CommonStubNew.Erd = Err.Description
        CommonStubNew.Msg = "AB API Add Payment Line Err=" & CStr(CommonStubNew.Ern) & " " & CommonStubNew.Erd
        ' For qbErrNotInVer and runtime error 438 (object does not support the member), the
        ' failing statement is skipped and execution continues after it.
        If CommonStubNew.Ern = qbErrNotInVer OrElse CommonStubNew.Ern = 438 Then
            If MyTesting Then
                Debugger.Break()
            End If
            Resume Next
        End If
        ' In testing mode the debugger breaks, and the handler then branches on CommonStubNew.L: 0
        ' re-runs the failing statement, 1 returns False, 2 continues after it, and any other
        ' value falls through to the report.
        If MyTesting Then
            CommonStubNew.L = 0
            Debugger.Break()
            If CommonStubNew.L = 0 Then
                Resume
            End If
            If CommonStubNew.L = 1 Then
                Return False
            End If
            If CommonStubNew.L = 2 Then
                Resume Next
            End If
        End If
        CommonStubNew.Msg = "Unable to complete Payment Line Add " & vbCrLf & CommonStubNew.Msg
        pOutReason = CommonStubNew.Msg
        pOutReason = CommonStubNew.Msg
        ' The error goes through the common error routine. A Cancel left in RetB only changes the
        ' main form message; control still resumes at ExitPoint with the result as last assigned,
        ' False unless the line was already appended.
        CommonStubNew.DoErrorsNoReturnStd(CommonStubNew.Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If CommonStubNew.RetB = vbCancel Then
            CommonStubNew.formMainlblMsgText = "Operation aborted (ILA38)"
        End If
        Resume ExitPoint
    End Function

End Class
