' Builds QuickBooks Online bill payment objects in memory with the Intuit IPP SDK, resets the
' shared session, and records payment methods in lookup arrays. QBAPIBillPaymentAddSub fills a
' BillPayment header. QBAPIBillPaymentLineAddSub appends one Line to a list the caller holds; it
' does not touch the BillPayment it receives, and neither method sends anything to the service.
' Both resolve account, vendor and class names to IDs through shared index lookups and parallel
' arrays. Both build the shared theContext on first use. Option Compare Text makes the string =
' and <> tests here case-insensitive.
Option Compare Text
#Region "Imports"
Imports System
Imports System.Collections.Generic
Imports System.IO
Imports System.Web
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.LinqExtender
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Utility

#End Region

Partial Public Class QBAPIV3Cl
#Region "Variables"

#End Region

    ''' <summary>
    ''' Fills pOutBillPayment in place; when the caller passes Nothing a new one is made, and fields
    ''' from earlier use of an existing object stay unless overwritten. Each ByRef ID is in/out: a
    ''' supplied ID skips the lookup, and a blank one is resolved and written back. The default
    ''' pPrintStatus of -1 is a sentinel meaning "leave print status unset". Returns True only after
    ''' every step passes; otherwise pOutReason says why.
    ''' </summary>
    Public Shared Function QBAPIBillPaymentAddSub(ByRef pOutBillPayment As BillPayment, pPayType As BillPaymentTypeEnum, Optional pAmtStr As String = "", Optional pVendor As String = Nothing, Optional pVendorId As String = Nothing, Optional pAccntBank As String = Nothing, Optional ByRef pOutInAccntBankID As String = Nothing, Optional pAccntAccPay As String = Nothing, Optional ByRef pOutInAccntAccPayID As String = Nothing, Optional pDepartment As String = Nothing, Optional pDepartmentId As String = Nothing, Optional pTxnDate As String = Nothing, Optional pDocNum As String = Nothing, Optional pDoLineTest As Boolean = False, Optional pPrivateNote As String = Nothing, Optional pClass As String = Nothing, Optional ByRef pOutInClassID As String = Nothing, Optional pAddrAR As String() = Nothing, Optional pSparse As Boolean = False, Optional pAllowDupDocNum As Boolean = False, Optional pIncludeQueryParam As List(Of String) = Nothing, Optional pPrintStatus As PrintStatusEnum = CType(-1, PrintStatusEnum), Optional ByRef pOutReason As String = "") As Boolean
        Dim ndx As Integer = 0
        Dim txnDate As DateTime
        QBAPIBillPaymentAddSub = False
        Dim hkDataService As DataService = Nothing
        ' Cleared first so that any reason text seen by the caller comes from this call.
        pOutReason = ""
        Dim hkArg1 As String = ""
        Dim hkArg2 As String = ""
        Dim hkArg3 As String = ""
        Dim hkArg4 As String = ""
        Dim hkArg5 As String = ""
        ' Runtime errors jump to L2. That handler records the error and resumes at L1, so the
        ' result stays False.
        On Error GoTo L2
        If pOutBillPayment Is Nothing Then
            pOutBillPayment = New BillPayment()
        End If
        ' theContext is shared. The first call builds it through QBAPIHouseKeeper with empty
        ' arguments, and later calls reuse it.
        If theContext Is Nothing Then
            If Not QBAPIHouseKeeper(hkArg1, hkArg2, hkArg3, hkArg4, hkArg5, theContext, hkDataService, False, Nothing, pOutReason) Then
                pOutReason = " Initialization failed "
                Return False
            End If
        End If
        ' In VB a Nothing string equals "", so a vendor given as Nothing or as empty both count as
        ' missing. That path skips the work, logs at L1 and returns False.
        If pVendor = "" AndAlso pVendorId = "" Then
            pOutReason = "Vendor Missing "
        Else
            ' theContext.Include holds extra query parameters for later requests on the shared
            ' context. A caller-supplied list replaces it whole. A bare pAllowDupDocNum installs a
            ' new one-entry list, dropping any entries the context had, unless the flag is already
            ' there.
            If pAllowDupDocNum OrElse pIncludeQueryParam IsNot Nothing Then
                If pIncludeQueryParam Is Nothing Then
                    If pAllowDupDocNum AndAlso pIncludeQueryParam Is Nothing AndAlso (theContext.Include Is Nothing OrElse Not theContext.Include.Contains("allowduplicatedocnum")) Then
                        pIncludeQueryParam = New List(Of String)
                        pIncludeQueryParam.Add("allowduplicatedocnum")
                        theContext.Include = pIncludeQueryParam
                    End If
                Else
                    theContext.Include = pIncludeQueryParam
                End If
            ElseIf Not pAllowDupDocNum AndAlso theContext.Include IsNot Nothing AndAlso theContext.Include.Contains("allowduplicatedocnum") Then
                ' Without pAllowDupDocNum, the flag is removed so it does not carry over to later
                ' requests on the shared context. A sole entry is cleared; otherwise only that
                ' entry is removed by index.
                If theContext.Include.Count = 1 Then
                    theContext.Include.Clear()
                ElseIf theContext.Include.Count > 1 Then
                    ndx = theContext.Include.IndexOf("allowduplicatedocnum")
                    If ndx < 0 Then
                        CommonStubNew.fnDebug("AB API BillPayment Add Sub - ******  Unable to clear allowduplicatedocnum " & CStr(ndx), 5, False, True, True, False, False)
                    Else
                        theContext.Include.RemoveAt(ndx)
                    End If
                End If
            End If
            Dim taxCodeQuery As New QueryService(Of TaxCode)(theContext)
            ' Each account needs either a name or an ID. These exits use Exit Function, so the L1
            ' exit log is not written.
            If aIsNil(pAccntBank) AndAlso aIsNil(pOutInAccntBankID) Then
                pOutReason = "Bank Account is missing"
                Exit Function
            End If
            If aIsNil(pAccntAccPay) AndAlso aIsNil(pOutInAccntAccPayID) Then
                pOutReason = "Account is missing"
                Exit Function
            End If
            ' sparseSpecified must be True for the SDK to emit the sparse flag at all. Sparse asks
            ' the service to change only the fields sent.
            pOutBillPayment.sparse = pSparse
            pOutBillPayment.sparseSpecified = True
            ' A negative index from GetAccountNdx means not found. Otherwise the ID and name are
            ' read from the AccountIDAR and AccountFNAR parallel arrays at that index, replacing
            ' the caller's name.
            If pOutInAccntAccPayID = "" Then
                ndx = GetAccountNdx(pAccntAccPay, False, pOutInAccntAccPayID, True, "", CType(-3, AccountTypeEnum), False, AccountTypeEnum.Bank, True, pOutInAccntAccPayID, "", Nothing, "true", False, False, False, False, False, pOutReason)
                If ndx < 0 Then
                    pOutReason = "AP Account not found " & pAccntAccPay & " " & pOutReason
                    GoTo L1
                End If
                pOutInAccntAccPayID = AccountIDAR(ndx)
                pAccntAccPay = AccountFNAR(ndx)
            End If
            pOutBillPayment.APAccountRef = New ReferenceType() With {.name = pAccntAccPay, .Value = pOutInAccntAccPayID}
            If pOutInAccntBankID = "" Then
                ndx = GetAccountNdx(pAccntBank, False, pOutInAccntBankID, True, "", CType(-3, AccountTypeEnum), False, AccountTypeEnum.Bank, True, pOutInAccntBankID, "", Nothing, "true", False, False, False, False, False, pOutReason)
                If ndx < 0 Then
                    pOutReason = "AP Account not found " & pAccntBank & " " & pOutReason
                    GoTo L1
                End If
                pOutInAccntBankID = AccountIDAR(ndx)
                pAccntBank = AccountFNAR(ndx)
            End If
            ' Unlike the accounts, ndx is used only for the not-found check. VendorRef takes
            ' pVendorId as GetVendorNdx leaves it, and pVendor as the caller passed it.
            If pVendorId = "" Then
                ndx = GetVendorNdx(pVendor, False, True, pVendorId, ProductCommonHdr.pgmFCCRAVSStreet, Nothing, pVendorId, "", pOutReason)
                If ndx < 0 Then
                    pOutReason = "Vendor not found " & pVendor & " " & pOutReason
                    GoTo L1
                End If
            End If
            pOutBillPayment.VendorRef = New ReferenceType() With {.name = pVendor, .Value = pVendorId}
            pOutBillPayment.PayType = pPayType
            pOutBillPayment.PayTypeSpecified = True
            ' An empty amount leaves TotalAmt unset. TryParse follows the current culture, so
            ' "1,234.50" gives 1234.50 under en-US, while "12abc" fails and returns False via L1.
            If pAmtStr <> "" Then
                If Not Decimal.TryParse(pAmtStr, pOutBillPayment.TotalAmt) Then
                    pOutReason = "Amount is invalid  amt=" & pAmtStr
                    GoTo L1
                End If
                pOutBillPayment.TotalAmtSpecified = True
            End If
            ' PayType selects which detail object fills the single AnyIntuitObject slot. Any value
            ' other than Check takes the credit card branch.
            If pPayType = BillPaymentTypeEnum.Check Then
                Dim billPayCheck As New BillPaymentCheck()
                billPayCheck.BankAccountRef = New ReferenceType() With {.name = pAccntBank, .Value = pOutInAccntBankID}
                Dim checkPay As New CheckPayment()
                checkPay.BankName = pAccntBank
                ' The document number becomes the check number.
                QBSetVal(checkPay.CheckNum, pDocNum, False, False, False, True, False, -4, "")
                billPayCheck.CheckDetail = checkPay
                ' Any real enum value (0 or above) is sent. The -1 sentinel sets
                ' PrintStatusSpecified False so the field is omitted.
                If CInt(pPrintStatus) > -1 Then
                    billPayCheck.PrintStatus = pPrintStatus
                    billPayCheck.PrintStatusSpecified = True
                Else
                    billPayCheck.PrintStatusSpecified = False
                End If
                ' pAddrAR slots 0 to 4 become Line1 to Line5, stepped through the shared counter
                ' CommonStubNew.iAD. City, state, country and zip come from the named index
                ' fields. The array must reach every one of those indices, or the out-of-range
                ' error goes to L2.
                If pAddrAR IsNot Nothing Then
                    If billPayCheck.PayeeAddr Is Nothing Then billPayCheck.PayeeAddr = New PhysicalAddress()
                    CommonStubNew.iAD = 0
                    billPayCheck.PayeeAddr.Line1 = pAddrAR(CommonStubNew.iAD)
                    CommonStubNew.iAD += 1
                    billPayCheck.PayeeAddr.Line2 = pAddrAR(CommonStubNew.iAD)
                    CommonStubNew.iAD += 1
                    billPayCheck.PayeeAddr.Line3 = pAddrAR(CommonStubNew.iAD)
                    CommonStubNew.iAD += 1
                    billPayCheck.PayeeAddr.Line4 = pAddrAR(CommonStubNew.iAD)
                    CommonStubNew.iAD += 1
                    billPayCheck.PayeeAddr.Line5 = pAddrAR(CommonStubNew.iAD)
                    CommonStubNew.iAD += 1
                    billPayCheck.PayeeAddr.City = pAddrAR(CommonStubNew.AddrCityEn)
                    billPayCheck.PayeeAddr.CountrySubDivisionCode = pAddrAR(CommonStubNew.AddrCountrySubDivisionEn)
                    billPayCheck.PayeeAddr.CountryCode = pAddrAR(CommonStubNew.AddrCountryEn)
                    billPayCheck.PayeeAddr.PostalCode = pAddrAR(CommonStubNew.AddrZipEn)
                End If
                pOutBillPayment.AnyIntuitObject = billPayCheck
            Else
                ' The same amount string is parsed again into CreditChargeInfo.Amount, so the card
                ' charge matches TotalAmt. An empty string leaves both unset.
                Dim ccPay As New CreditCardPayment()
                ccPay.CreditChargeInfo = New CreditChargeInfo()
                ' As with TotalAmt above, an empty amount is left unset.
                If pAmtStr <> "" Then
                    If Not Decimal.TryParse(pAmtStr, ccPay.CreditChargeInfo.Amount) Then
                        pOutReason = "Check amount is invalid " & pAmtStr
                        GoTo L1
                    End If
                    ccPay.CreditChargeInfo.AmountSpecified = True
                End If
                pOutBillPayment.AnyIntuitObject = ccPay
            End If
            ' The transaction date is sent only when supplied and parsed with current-culture
            ' rules. A bad date leaves through Exit Function without the L1 log.
            If pTxnDate <> "" Then
                If Not DateTime.TryParse(pTxnDate, txnDate) Then
                    pOutReason = "Invalid TxnDate " & pTxnDate
                    Exit Function
                End If
                pOutBillPayment.TxnDate = txnDate
                pOutBillPayment.TxnDateSpecified = True
            End If
            QBSetVal(pOutBillPayment.PrivateNote, pPrivateNote, False, False, False, True, False, -4, "")
            ' This is the only place the result becomes True, after every lookup and parse has
            ' passed.
            QBAPIBillPaymentAddSub = True
        End If
' Common exit: both success and the GoTo failures log the result and reason here.
L1:
        CommonStubNew.fnDebug("AB API BillPayment Add Sub Exit " & CStr(QBAPIBillPaymentAddSub) & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function
' Saves the error into the shared CommonStubNew fields. In MyTesting mode, Stop breaks into the
' debugger and the value of L set there picks the next step: 0 retries the statement, 1 returns
' False, 2 skips the statement. Otherwise Resume L1 clears the error, logs and returns False.
L2:
        CommonStubNew.Ern = Err.Number
        CommonStubNew.Erd = Err.Description
        pOutReason = "AB API BillPayment Add Sub Err= " & CStr(CommonStubNew.Ern) & " " & CommonStubNew.Erd
        If MyTesting Then
            CommonStubNew.L = 0
            Stop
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
        Resume L1
    End Function

    ''' <summary>
    ''' Builds one bill payment line and appends it to pLineAR, creating the list when Nothing so
    ''' repeated calls can accumulate lines. The line needs an account (name or ID) or a linked
    ''' transaction. A linked line carries LinkedTxn and no detail. An unlinked line carries
    ''' PaymentLineDetail, which holds any class reference.
    ''' </summary>
    Public Shared Function QBAPIBillPaymentLineAddSub(ByRef pBillPayment As BillPayment, ByRef pLineAR As List(Of Line), pAmtDec As Decimal, Optional pAccount As String = "", Optional ByRef pOutInAccountID As String = Nothing, Optional pMemo As String = Nothing, Optional pCheckNo As String = Nothing, Optional pClass As String = "", Optional ByRef pOutInClassId As String = "", Optional ByRef pLinkedLstTrns As Object = Nothing, Optional ByRef pLinkedLstTrnsListOf As List(Of Object) = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim ndx As Integer = 0
        QBAPIBillPaymentLineAddSub = False
        Dim hkArg1 As String = ""
        Dim hkArg2 As String = ""
        Dim hkArg3 As String = ""
        Dim hkArg4 As String = ""
        Dim hkArg5 As String = ""
        Dim hkDataService As DataService = Nothing
        Dim hkContext As ServiceContext = Nothing
        On Error GoTo L3
        pOutReason = ""
        CommonStubNew.fnDebug("AB API BillPayment Line Add Sub Entered amt=" & CStr(pAmtDec) & " Accnt=" & pAccount & "/" & pOutInAccountID, 5, False, True, True, False, False)
        If pLineAR Is Nothing Then
            pLineAR = New List(Of Line)
        End If
        ' At least one of account name, account ID or linked transaction is required; otherwise
        ' the result is False with this reason.
        If pAccount = "" AndAlso pOutInAccountID = "" AndAlso pLinkedLstTrns Is Nothing Then
            pOutReason = "Account not specified "
        Else
            If theContext Is Nothing Then
                If Not QBAPIHouseKeeper(hkArg1, hkArg2, hkArg3, hkArg4, hkArg5, theContext, hkDataService, False, Nothing, pOutReason) Then
                    pOutReason = "abapi House Keeper Failed " & pOutReason
                    Return False
                End If
            End If
            Dim billLine As New Line()
            Dim payLineDetail As New PaymentLineDetail()
            ' -3 marks that no account lookup ran.
            Dim acctNdx As Integer = -3
            If pAccount <> "" OrElse pOutInAccountID <> "" Then
                If pOutInAccountID = "" Then
                    acctNdx = GetAccountNdx(pAccount, False, "", True, "", CType(-3, AccountTypeEnum), False, AccountTypeEnum.Bank, True, pOutInAccountID, "", Nothing, "true", False, False, False, False, False, pOutReason)
                    If acctNdx < 0 Then
                        pOutReason = "BillPayment line account not found " & pAccount & " " & pOutReason
                        GoTo L2
                    End If
                Else
                    ' The ID path passes AccountRet to receive the Account object, then takes
                    ' pAccount from its FullyQualifiedName.
                    acctNdx = GetAccountNdx("", False, pOutInAccountID, True, "", CType(-3, AccountTypeEnum), False, AccountTypeEnum.Bank, True, "", "", AccountRet, "true", False, False, False, False, False, pOutReason)
                    If acctNdx < 0 Then
                        pOutReason = "BillPayment line account not found from ID " & pAccount & " " & pOutReason
                        GoTo L2
                    End If
                    pAccount = AccountRet.FullyQualifiedName
                End If
                ' AccountCollection is a 1-based VB Collection, so array index 0 maps to item 1.
                ' The bounds check keeps acctNdx + 1 within Count.
                If AccountRet Is Nothing AndAlso acctNdx + 1 <= AccountCollection.Count Then
                    AccountRet = CType(AccountCollection(acctNdx + 1), Account)
                End If
            End If
            If pLinkedLstTrns IsNot Nothing Then
                Dim linkTxn As New LinkedTxn()
                ' TxnType is the last dot-separated segment of ToString(). For an object whose
                ' ToString is its full type name, such as Intuit.Ipp.Data.Bill, this gives Bill.
                ' The late-bound .id call raises an error, handled at L3, if the object has no
                ' such member.
                linkTxn.TxnType = Split(pLinkedLstTrns.ToString(), ".", -1, CompareMethod.Text).Last()
                linkTxn.TxnId = CStr(pLinkedLstTrns.id)
                linkTxn.TxnLineId = "0"
                ' The array's upper bound comes from ProductCommonHdr.pgmFAddToEachPrice10. Only
                ' slot 0 is filled.
                billLine.LinkedTxn = New LinkedTxn(ProductCommonHdr.pgmFAddToEachPrice10) {}
                billLine.LinkedTxn(0) = linkTxn
            End If
            ' Amount is omitted only for a zero amount on a linked line. For example, 0 with no
            ' link still sends Amount 0, while 0 with a link sends no Amount.
            If pAmtDec <> 0 OrElse pLinkedLstTrns Is Nothing Then
                billLine.Amount = pAmtDec
                billLine.AmountSpecified = True
            End If
            If pClass <> "" OrElse pOutInClassId <> "" Then
                ' A class name is resolved only when no ID is given. A negative GetClassNdx result
                ' ends the call with False, and a found index reads the ID from ClassIDAR.
                If pOutInClassId = "" Then
                    ndx = GetClassNdx(pClass, "", True, pOutReason)
                    If ndx > -1 Then
                        pOutInClassId = ClassIDAR(ndx)
                    Else
                        pOutReason = "Class not found " & pClass & " " & pOutReason
                        GoTo L2
                    End If
                End If
                payLineDetail.ClassRef = New ReferenceType() With {.name = pClass, .Value = pOutInClassId}
            End If
            ' A linked line gets no DetailType, so any ClassRef set above is not attached to it.
            If pLinkedLstTrns Is Nothing Then
                billLine.DetailType = LineDetailTypeEnum.PaymentLineDetail
                billLine.DetailTypeSpecified = True
                billLine.AnyIntuitObject = payLineDetail
            End If
            pLineAR.Add(billLine)
            QBAPIBillPaymentLineAddSub = True
        End If
' Common exit logging for both success and failure paths.
L2:
        CommonStubNew.fnDebug("AB API BillPayment Line Add Sub Exit " & CStr(QBAPIBillPaymentLineAddSub) & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function
' Same MyTesting choices as the header method, with CommonStubNew.WhereAt added to the reason.
' Otherwise it resumes at L2 and returns False.
L3:
        CommonStubNew.Ern = Err.Number
        CommonStubNew.Erd = Err.Description
        pOutReason = "AB API BillPayment Line Add Sub Err=" & CStr(CommonStubNew.Ern) & " " & CommonStubNew.Erd & " " & CommonStubNew.WhereAt
        If MyTesting Then
            CommonStubNew.L = 0
            Stop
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
        Resume L2
    End Function

    ''' <summary>
    ''' Optionally deletes the saved OAuth profile file, then resets the shared context, data
    ''' service, profile names, company name and the lookups cleared by ClearAll.
    ''' </summary>
    Public Sub QBAPIQBClose(Optional pDeleteProfileFile As Boolean = False, Optional ByRef pOutReason As String = "")
        On Error GoTo L0
        pOutReason = ""
        CommonStubNew.fnDebug("aq API QuickBooks Close Entered Profile FFn=" & OAuthProfileFFn & " delete=" & CStr(pDeleteProfileFile), 5, False, True, True, False, False)
        ' The file is deleted only when asked, when a path is known and when the file exists. An
        ' error while deleting goes to L0, which ends the sub after logging, so the resets below
        ' are skipped.
        If pDeleteProfileFile AndAlso OAuthProfileFFn <> "" AndAlso File.Exists(OAuthProfileFFn) Then
            Kill(OAuthProfileFFn)
            CommonStubNew.fnDebug("aq API QuickBooks Close Profile deleted " & OAuthProfileFFn, 5, False, True, True, False, False)
        End If
        ' From here each reset is attempted even if an earlier one fails.
        On Error Resume Next
        theContext = Nothing
        TheDataService = Nothing
        theContext = Nothing
        TheDataService = Nothing
        OAuthProfileFFn = ""
        OAuthProfileFn = ""
        encryptedRealmProfile = ""
        _ippRealmOAuthProfile = Nothing
        QBCompanyName = ""
        ClearAll()
        CommonStubNew.fnDebug("aq API QuickBooks Close Exit " & CStr(pDeleteProfileFile), 5, False, True, True, False, False)
        Exit Sub
' Outside MyTesting this logs the reason and reaches End Sub without Resume, so the sub returns
' with the error cleared.
L0:
        CommonStubNew.Ern = Err.Number
        CommonStubNew.Erd = Err.Description
        pOutReason = "aq API QuickBooks Close Err=" & CStr(CommonStubNew.Ern) & " " & CommonStubNew.Erd
        If MyTesting Then
            CommonStubNew.L = 0
            Stop
            If CommonStubNew.L = 0 Then
                Resume
            End If
            If CommonStubNew.L = 1 Then
                Exit Sub
            End If
            If CommonStubNew.L = 2 Then
                Resume Next
            End If
        End If
        CommonStubNew.fnDebug(pOutReason, 5, False, True, True, False, False)
    End Sub

    ''' <summary>
    ''' Writes one PaymentMethod into the PaymentMethod parallel arrays, optionally adding it to
    ''' PaymentMethodCollection keyed by name. With pNdx below 0 it appends: for example,
    ''' PaymentMethodNdx 4 writes slot 4 and the counter becomes 5. With pNdx 2 it overwrites slot 2
    ''' and the counter stays unchanged.
    ''' </summary>
    Public Shared Function AddToPaymentMethodToArrayFromRet(pPaymentMethod As PaymentMethod, Optional pConfirm As Boolean = True, Optional pAddToCollection As Boolean = True, Optional pNdx As Integer = -3, Optional ByRef pOutReason As String = "") As Boolean
        Dim ndx As Integer = PaymentMethodNdx
        If pNdx > -1 Then
            ndx = pNdx
        End If
        On Error GoTo L0
        If pPaymentMethod Is Nothing Then
            pOutReason = "PaymentMethod is nothing "
        Else
            ' Runs before any slot is written. ndx was already taken above.
            CheckPaymentMethodBounds(False, 20, 10, -33, False, False, "")
            PaymentMethodNameAR(ndx) = pPaymentMethod.Name
            PaymentMethodFNAR(ndx) = PaymentMethodNameAR(ndx)
            PaymentMethodIDAR(ndx) = pPaymentMethod.Id
            PaymentMethodSyncTokenAR(ndx) = pPaymentMethod.SyncToken
            PaymentMethodConfirmedAR(ndx) = pConfirm
            If pAddToCollection Then
                ' A duplicate name is not added again, but the arrays are still written and the
                ' result is still True. Only the reason text signals the duplicate.
                If Not PaymentMethodCollection.Contains(PaymentMethodFNAR(ndx)) Then
                    PaymentMethodCollection.Add(pPaymentMethod, PaymentMethodFNAR(ndx))
                Else
                    pOutReason = "PaymentMethod already in collection " & PaymentMethodFNAR(ndx)
                End If
            End If
            If pNdx < 0 Then
                PaymentMethodNdx += 1
            End If
            AddToPaymentMethodToArrayFromRet = True
        End If
        ' Logs only on failure or when a reason was set, such as a duplicate.
        If Not AddToPaymentMethodToArrayFromRet OrElse pOutReason <> "" Then
            CommonStubNew.fnDebug("Add To Payment Method To AR From Ret exit " & CStr(AddToPaymentMethodToArrayFromRet) & " " & pOutReason, 5, False, True, True, False, False)
        End If
        Exit Function
' In MyTesting mode, L picks the next step: 0 retries, 1 skips the statement, 2 returns True, and
' any other value returns True. Otherwise the message goes to pOutReason and DoErrorsNoReturn, and
' the function returns False.
L0:
        CommonStubNew.Ern = Err.Number
        CommonStubNew.Erd = Err.Description
        CommonStubNew.Msg = "Add To Payment Method To AR From Ret  Err=" & CStr(CommonStubNew.Ern) & " " & CommonStubNew.Erd
        If MyTesting Then
            CommonStubNew.L = 0
            Stop
            If CommonStubNew.L = 0 Then
                Resume
            End If
            If CommonStubNew.L = 1 Then
                Resume Next
            End If
            If CommonStubNew.L = 2 Then
                Return True
            End If
            Return CommonStubNew.L <> 0
        End If
        pOutReason = CommonStubNew.Msg
        pOutReason = CommonStubNew.Msg
        CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "CRITICAL" & vbTab & CommonStubNew.Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
    End Function
End Class
