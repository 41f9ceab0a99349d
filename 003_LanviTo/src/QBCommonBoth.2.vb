' Holds process-wide state shared by the Intuit.Ipp (QuickBooks Online) code path and the other
' QuickBooks code path. That state covers connection flags, parallel lookup arrays for items,
' customers, vendors, accounts and taxes, per-transaction scratch fields, and constant type
' labels. Every field is Public at module level, so any routine may read or overwrite it, and the
' value seen at a given moment depends on which routine ran last. CopyQBOArrays fills the shared
' ItemX arrays from BRIRORO.QBAPIV3Cl so later code can index items the same way on either path.
' QBGetEmailAddr reads an e-mail address from whichever customer object shape it is given.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports Intuit.Ipp.Data

''' <summary>
''' A Module's members are shared and reachable without qualification from anywhere in the project,
''' so there is exactly one copy of each field below for the whole process.
''' </summary>
Module QBCommonBoth


    ''' <summary>
    ''' In VB.NET a trailing As clause applies to every name in the list, so Template, ListID and
    ''' EditSequence are all String.
    ''' </summary>
    Public Template, ListID, EditSequence As String
    Public BillLineCollection As Collection
    Public Const cAppID As String = ""
    Public Const cAppLogin As String = ""


    ''' <summary>
    ''' Codes that tag what kind of line an item represents; ST is the only two-character code, so
    ''' comparisons against these must match the whole string.
    ''' </summary>
    Public Const ItemLogicalTypeNormCon As String = ""
    Public Const ItemLogicalTypeShippingCon As String = "S"
    Public Const ItemLogicalTypeOtherCon As String = "O"
    Public Const ItemLogicalTypeTaxCon As String = "T"
    Public Const ItemLogicalTypeFeesCon As String = "F"
    Public Const ItemLogicalTypeDiscCon As String = "D"
    Public Const ItemLogicalTypePaymentCon As String = "P"
    Public Const ItemLogicalTypeSubTotalCon As String = "ST"
    Public bQBOthersNotSupported As Boolean

    ''' <summary>
    ''' QBOtherNNInd is a leading substring of the other four markers, so a StartsWith test against
    ''' it matches every one of them, while an equality test matches only itself.
    ''' </summary>
    Public Const QBOtherNNInd As String = "--Other"
    Public Const QBOtherInd As String = "--Other--"
    Public Const QBOther1Ind As String = "--Other1--"
    Public Const QBOther2Ind As String = "--Other2--"
    Public Const QBOther3Ind As String = "--Other3--"
    Public bQBLineDEsNotSupported As Boolean
    Public CustFldAR() As String
    Public cf4Indx As Short
    Public CFndx As Short
    Public cf4Cndx As Short
    ''' <summary>
    ''' Several parallel custom-field arrays declared on one line; all are String arrays and start
    ''' unallocated until some routine ReDims them.
    ''' </summary>
    Public CustFldUserAR() As String, CustFld4ItemsAR() As String, CustFld4CustAR() As String, CustFldOwnerAR() As String, CustFld4ItemsOwnerAR() As String, CustFld4CustOwnerAR() As String, CustFld4CustQBONameAR() As String
    Public ItemLogicalType As String, ItemName As String, Item As String, ItemTypeStr As String, DBItemType As String

    Public ClassCollection As Collection
    Public ClassName As String
    Public ClassFNAR() As String
    Public ClassNameAR() As String

    Public ItemOption As String

    Public ItemOptionsAR() As String
    Public InvoiceLineCollection As Collection
    Public CreditMemoLineCollection As Collection
    Public CreditMemoCollection As Collection
    Public CreditMemoAppliedCollection As Collection
    Public ItemChangedNdx As Integer
    Public ThisItemChangedNdx As Integer
    Public ItemChangedNamedAR() As String
    Public ItemChangedFNAR() As String
    Public ItemChangedListIDAR() As String
    Public ItemChangedMPNAR() As String
    Public ItemChangedDBIDAR() As String
    Public ItemChangedQtyOnHandAR() As Double
    Public ItemChangedQtyOnPOAR() As Double
    Public ItemChangedQtyOnSOAR() As Double
    Public ItemChangedQtyChangedNotUsedAR() As Double
    Public ItemChangedXPtrAR() As Integer
    Public ItemChangedAlreadyQueriedBolAR() As Boolean
    Public PayMethAR() As String
    Public PayMethListIDAR() As String
    Public PayMNdx As Short

    Public PayMethEditSequenceAR() As String
    Public PaymentMethodCollection As Collection

    Public PaymentMethodNdx As Short
    Public PaymentMethodNamesAR() As String
    Public PaymentMethodAR() As String
    Public PayMethSyncTokenAR() As String
    Public ItemOtherItemXPtr As Integer
    Public ItemHandlingItemXPtr As Integer
    Public ItemDonationsItemXPtr As Integer
    Public ItemDiscountItemXPtr As Integer
    Public ItemShippingItemXPtr As Integer
    Public ItemFeesItemXPtr As Integer
    ''' <summary>
    ''' All three names take the trailing As Collection, so PORespMsgSetCollection,
    ''' POInvoiceMsgSetCollection and BillRespMsgSetCollection are all Collection fields.
    ''' </summary>
    Public PORespMsgSetCollection, POInvoiceMsgSetCollection, BillRespMsgSetCollection As Collection
    Public BillInvoiceMsgSetCollection As Collection
    Public ReportDataAR(,) As String
    Public ReportTitleAR() As String
    Public ReportColDescAR() As String
    Public RepDataAR(,) As String
        Public RepTitleAR() As String
        Public RepTotalAR() As String
        Public IncludeRetElNOTSupported As Boolean
    Public IncludeRetElementsNOTSupported As Boolean
    Public QBOpened As Boolean
    Public ItemGrp As String
    Public ItemNo As String
    Public ItemDesc As String
    Public custNm As String
    Public InvNo As String
    ''' <summary>
    ''' Both ItemTotAmt and InvAmt are Object, so they can hold numbers or strings and are
    ''' late-bound wherever they are used.
    ''' </summary>
    Public ItemTotAmt, InvAmt As Object
    Public Pending As String
    Public CompanyPhone As String
    Public CompanyLegalProvince As String
    Public CompanyProvince As String
    Public CompanyLegalState As String
    Public CompanyLegalAddr4 As String
    Public CompanyLegalAddr2 As String
    Public CompanyCountry As String
    Public CompanyState As String
    Public CompanyAddr4 As String
    Public CompanyAddr2 As String
        Public CompanyLegalName As String
        Public QBCompanyName As String
        Public CompanyAddr1 As String
    Public CompanyAddr3 As String
    Public CompanyCity As String
    Public CompanyPostalCode As String
    Public CompanyLegalAddr1 As String
    Public CompanyLegalAddr3 As String
    Public CompanyLegalCity As String
    Public CompanyLegalPostalCode As String
    Public CompanyWebSite As String
    Public CompanyEmail As String
    Public CompanyFax As String
    Public CompanyLegalCountry As String
    Public CustomerConfirmedAR() As Boolean
    Public CFDataAR() As String
    Public CFLineDataAR() As String
    Public CFDataNdx As Short
    Public CFLineDataNdx As Short
    Public Email As String
    Public Desc As String
    Public State As String
    Public City As String
    Public PostalCode As String
        Public Class_Renamed As String
        Public ShipMethod As String
        ''' <summary>
        ''' All four phone fields are String because the single As clause covers the whole list.
        ''' </summary>
        Public PhoneNo, PhoneNo2, nxtPhoneNo, nxtPhoneNo2 As String
        Public ItemFN As String
        Public UseItem As String
        Public ItemQBD As String
        Public DescPurchase As String

    Public TrnsID As String
    Public BPostalCode As String
    Public BCity As String
    Public Baddr3 As String
    Public Baddr1 As String
    Public Baddr2 As String
    Public Baddr4 As String
    Public BState As String
    Public BCountry As String
    Public sPostalCode As String
    Public sCity As String
    Public sAddr3 As String
    Public sAddr1 As String
    Public sAddr2 As String
    Public sAddr4 As String
    Public sState As String
    Public sCountry As String
    Public ItemObjRet As Object
    Public Memo As String
    Public LineAmtStr As String
    Public LineAmtDbl As Double
        Public cName As String
        Public Terms As String
        Public sTAXABLE As String
        Public AmtStr As String
        Public PriceStr As String
        Public CostStr As String
        Public sMarkUP As String
        Public PaymentRefNo As String
        Public sSaveName As String
        Public sDocNum As String
        Public sSaveDocNum As String
        Public sDate As String
        Public FOB As String
    Public TaxName As String
    Public sDueDate As String
    Public Accnt2 As String
    Public sDiscAmt As String
    Public Accnt As String
    Public Accnt3 As String
    Public UOMName As String
    Public UOMSetName As String
    Public Tax2RetFromQBStr As String
    Public sQBRetTxnTaxTotal As String
    Public AmtRetFromQBStr As String
    Public Tax1RetFromQBStr As String
    Public SubTotRetFromQBStr As String
    Public Tax2RetFromQBDbl As Double
    Public TaxTotRetFromQBDbl As Double
    Public AmtRetFromQBDbl As Double
    Public Tax1RetFromQBDbl As Double
    Public SubTotRetFromQBDbl As Double
        Public VendorName As String
        Public Vendor As String
        Public VendorNameAR() As String
        Public VendorFNAR() As String
        Public VendorEmailAR() As String
        Public VendorListIDAR() As String
        Public VendorEditSequenceAR() As String
        Public VendorTaxNameAR() As String
        Public VendorTaxCodeAR() As String
        Public CustomFldNames4VendorsCboAR() As String
        Public CustomFldValues4VendorsCboAR() As String
        Public VendorCustomFldValuesAR(,) As String
        Public VendorCustomFldNamesAR(,) As String
        Public VendorDateTimeCreatedStrAR() As String
        Public VendorDateTimeModStrAR() As String
        Public VendorCurrencyNameAR() As String
        Public VendorExtLinkAR() As String
        Public VendorAccntNoAR() As String
        Public VendorConfirmedAR() As Boolean
    Public VendorCollection As Collection
        Public VendorColPtrRel1AR() As Integer
    Public CustomerCollection As Collection
    Public RealCustomerNm As String

    Public CustTaxCode As String
    Public CustTaxItem As String
    Public Cust1ListID As String
    Public Cust1Name As String
    Public CustomerNewName As String

    Public TheCustomerListID, UseCustomerTerms, UseCustomerType As String

    Public CustNdx As Integer
    Public ThisCustomerNdx As Integer

    ''' <summary>
    ''' Major and minor version numbers held as Short.
    ''' </summary>
    Public qbMaj As Short
    Public qbMin As Short
    ''' <summary>
    ''' Selects the online path: CopyQBOArrays does nothing unless this is True, and QBGetEmailAddr
    ''' uses it to choose how to read the address.
    ''' </summary>
    Public DoingQBOE As Boolean
    Public QBOLastRefreshDate As Date

    Public CostDbl As Double
    Public CostAmtStr As String
    Public CostAmtDbl As Double

    Public QBCompFile As String

    Public Doing As String

    ''' <summary>
    ''' Short transaction names paired with display forms below; InvoiceC and InvoiceFullC are
    ''' identical, and so are EstimateC and EstimateFullC, while the others differ only by spacing.
    ''' </summary>
    Public Const InvoiceC As String = "Invoice"
    Public Const EstimateC As String = "Estimate"
    Public Const SalesOrderC As String = "SalesOrder"
    Public Const SalesReceiptC As String = "SalesReceipt"
    Public Const ReceivePaymentC As String = "ReceivePayment"
    Public Const CreditMemoC As String = "CreditMemo"
    Public Const InvoiceFullC As String = "Invoice"
    Public Const EstimateFullC As String = "Estimate"
    Public Const SalesOrderFullC As String = "Sales Order"
    Public Const SalesReceiptFullC As String = "Sales Receipt"
    Public Const ReceivePaymentFullC As String = "Receive Payment"
    Public Const CreditMemoFullC As String = "Credit Memo"
    Public Const BillC As String = "Bill"
    Public Const VendorCreditC As String = "Vendor Credit"
    Public Const CheckC As String = "Check"
    Public Const PurchaseOrderC As String = "Purchase Order"
    Public Const JournalC As String = "Journal Entry"

    Public iRepFOpenBal As Short
    Public iRepFAmount As Short
    Public iRepFDate As Short
    Public iRepFName As Short
    Public iRepFType As Short
    Public iRepFRefNo As Short
    Public iRepRefNum As Short

    Public VendorTypeCollection As Collection
    Public ClassNameMaxLen As Short
        Public ReqMinLen As Short
        Public QBMaxAddrLen As Short
        Public DocNumWithPrefix As String
        Public UseDocNum As String
        Public UseDocNumPrefix As String
        Public iDocNumMaxLen As Short
        Public bTaxIsGroup As Boolean
        Public AccountCollection As Collection
        Public AccountNameAR() As String
        Public AccountFNAR() As String
        Public AccountNoAR() As String
        Public AccountTypeStrAR() As String
        Public AccountListIDAR() As String
        Public AccountEditSequenceAR() As String
        Public AccountDescAR() As String
        Public AccountNdx As Integer
        Public AccountARAR() As String
        Public AccountAPAR() As String
        Public AccountBanksAR() As String
        Public AccountARNdx As Short
        Public AccountAPNdx As Short
        Public AccountBankNdx As Short
        Public AccountCreditCardNdx As Short
        Public CustType As String = ""
        Public QtyStr As String
        Public PoNum As String
        Public Contact As String
    Public SoNum As String
    Public QtyDBL As Double
    Public QtyReservedDbl As Double
    Public PriceDbl As Double
    Public IsSampleCompany As Boolean
    Public InvDate As Object
    Public Amt As Double
    Public SoNumStr As String
    Public TxnLineID As String
    Public TxnId As String
    Public TxnIDAR() As String
    Public EditSequenceAR() As String
    Public ItemTaxCode As String
    Public UseItemTaxCode As String
    Public SalesTaxItemsAR() As String
    Public dSalesTaxItemsRateAR() As Double
    Public SalesTaxNdx As Short
    Public SalesTaxGroupNdx As Short
    Public SalesTaxGroupItemsAR() As String
    Public ItemSalesTaxCollection As Collection
    Public ItemSalesTaxGroupCollection As Collection
    Public CheckCollection As Collection
    Public EstimateLineCollection As Collection
    Public StatusCode As Integer
    Public StatusMessage As String
    Public StatusSeverity As String
    Public ItemCollection, ItemInventoryUpdateCol As Collection
    Public ItemSubNamesCollection As Collection
    Public ItemNonInventoryCollection As Collection
    Public ItemInventoryCollection As Collection
    Public ItemServiceCollection As Collection
    Public ItemOtherChargeCollection As Collection
    Public ItemOtherChargesCollection As Collection
    Public EstimateEditSequence As String
    Public EstimateTxnId As String
    Public CustomerListIDfromEstimate As String
    Public BillCollection As Collection
    Public ItemGroupCollection As Collection
    Public ItemDiscountCollection As Collection
    Public SalesTaxCodesAR() As String
    Public ItemsTaxNamesAllAR() As String
    Public ShippingItemListID As String
    Public ShippingItemDesc As String
    Public SalesTaxCodeCollection As Collection
    Public SalesTaxCodeIsTaxableAR() As Boolean
    Public SalesTaxCodeName As String
    Public upItemTaxCode As String

    Public sTaxNdx As Short

    Public SalesTaxCodesRateDblAR(,) As Double

    Public ItemPaymentCollection As Collection
    Public TemplateCollection As Collection
    Public TemplateAR() As String
    Public TemplateTypeAR() As String
    Public TermsCollection As Collection
    Public TermsNamesAR() As Object
    Public TermsNdx As Short
    Public CustomerEditSequence As String = ""
    Public CustomerListID As String = ""
    Public CustomerNm As String = ""
    Public CustomerNamePPRaw As String = ""
    Public CustomNameDBRaw As String = ""
    Public NxtCustomerQBName As String = ""
    Public NxtCustomerNamePPRaw As String = ""
    Public NxtCustomer As String = ""
    Public NxtCustomerNameDBRaw As String = ""
    Public CustomerNmFromBillingFile As String = ""
    ''' <summary>
    ''' Starts negative so it cannot be mistaken for a valid position in a zero-based array before a
    ''' routine assigns a real index.
    ''' </summary>
    Public Cust1Ndx As Integer = -3
    ''' <summary>
    ''' Defaults to True before any routine sets the mode.
    ''' </summary>
    Public DoingSDK As Boolean = True

    ''' <summary>
    ''' Upper-case transaction-type labels; TimeTracking is the one mixed-case value, so a
    ''' case-sensitive comparison against upper-cased input will not match it.
    ''' </summary>
    Public Const Invoice As String = "INVOICE"
    Public Const Payment As String = "PAYMENT"
    Public Const CashSale As String = "CASH SALE"
    Public Const CreditMemo As String = "CREDIT MEMO"
    Public Const GeneralJournal As String = "GENERAL JOURNAL"
    Public Const SalesReceipt As String = "SALES RECEIPT"
    Public Const StatementCharges As String = "STATEMENT CHARGE"
    Public Const Estimate As String = "ESTIMATE"
    Public Const PurchaseOrder As String = "PURCHORD"
    Public Const CreditCard As String = "CREDIT CARD"
    Public Const BillPMT As String = "BILLPMT"
    Public Const SalesOrder As String = "SALES ORDER"
    Public Const Check As String = "CHECK"
    Public Const Deposit As String = "DEPOSIT"
    Public Const BillPaymentCheck As String = "BILLPAYMENTCHECK"
    Public Const BillPayment As String = "BILLPAYMENT"
    Public Const TimeTracking As String = "TimeTracking"
    Public Const Bill As String = "BILL"
    Public Const CreditCardCharge As String = "CREDITCARDCHARGE"
    Public Const CreditCardCredit As String = "CREDITCARDCREDIT"
    Public QBOEOECon As String = "OE"
    Public cAppName As String = ""
    Public VendorNdx As Integer = 0
    ''' <summary>
    ''' Customer parallel arrays start as Nothing, so indexing them before a ReDim raises an error;
    ''' a given position refers to the same customer in each array.
    ''' </summary>
    Public CustomerAccntNoAR() As String = Nothing

    Public CustomerTypeAR() As String = Nothing
    Public CustomerNameAR() As String = Nothing
    Public CustomerFNAR() As String = Nothing
    Public CustomerListIDAR() As String = Nothing
    Public CustomerEditSequenceAR() As String = Nothing
    Public CustomerTaxCodeAR() As String = Nothing
    Public CustomerTaxItemAR() As String = Nothing
    Public CustomerTermsAR() As String = Nothing
    Public CustomerCustomFldValuesAR(,) As String = Nothing
    Public CustomerCustomFldNamesAR(,) As String = Nothing
    Public CustomFldNames4CustomersCboAR() As String = Nothing
    Public CustomFldValues4CustomersCboAR() As String = Nothing
    Public CustFld4CustInUseAR() As Boolean = Nothing
    ''' <summary>
    ''' Declared with upper bound 3, so it holds four elements at indexes 0 through 3.
    ''' </summary>
    Public CustFldPONumAR(3) As String
    ''' <summary>
    ''' Upper bound 1 gives two elements, at indexes 0 and 1.
    ''' </summary>
    Public ItemNameIfItemXPtr(1) As Integer
    Public CustomFldNames4ItemsCboAR() As String = Nothing
    Public CustomFldValues4ItemsCboAR() As String = Nothing
    ''' <summary>
    ''' ItemX arrays are parallel: position i in each describes the same item, and ItemXndx holds
    ''' the count that CopyQBOArrays copies from the online source.
    ''' </summary>
    Public ItemXNameAR() As String
    Public ItemXFNAR() As String
    Public ItemXListIDAR() As String
    Public ItemXndx As Integer
    Public ItemXDescAR() As String
    ''' <summary>
    ''' CopyQBOArrays does not assign ItemXDescPurchAR, ItemXUOMSetNameAR or ItemXMPNAR, so on the
    ''' online path these keep whatever an earlier routine left in them.
    ''' </summary>
    Public ItemXDescPurchAR() As String
    Public ItemXEditSequenceAR() As String
    Public ItemXSalesAndPurchaseAR() As Boolean
    Public ItemXTaxCodeAR() As String
    Public ItemXPriceAR() As String
    Public ItemXCostAR() As String
    Public ItemXTypeStrAR() As String
    Public ItemXCustomFldNamesAR(,) As String
    Public ItemXCustomFldValuesAR(,) As String
    Public ItemXPrefVendorAR() As String
    Public ItemXIsDupAR() As Boolean
    Public ItemXUOMSetNameAR() As String
    Public ItemXMPNAR() As String
    Public ItemXConfirmedAR() As Boolean
    Public SalesRepNamesAR() As String
    Public Rep As String
    Public SalesRepInitialsAR() As String
    Public SalesRepNdx As Integer
    Public SalesRepCollection As Collection
    Public ItemObj As Object
    Public PriceFormat As String
    Public AmtFormat As String
    ''' <summary>
    ''' Upper bound 20 gives 21 slots, indexes 0 through 20.
    ''' </summary>
    Public DescAR(20) As String
    ''' <summary>
    ''' Starts at a negative value so no vendor array slot is selected until a routine assigns one.
    ''' </summary>
    Public ThisVendorNdx As Integer = -9

    ''' <summary>
    ''' Mirrors the item arrays held by BRIRORO.QBAPIV3Cl into this module's ItemX arrays and sets
    ''' the item count, so code written against the shared arrays works after an online load.
    ''' Callers should run it after the source class has loaded its items.
    ''' </summary>
    Sub CopyQBOArrays()
        ' Only the online path has a source class to copy from; on the other path the ItemX arrays
        ' are left untouched.
        If Not DoingQBOE Then Exit Sub

        'OK, we're QBO.
        On Error GoTo ErrorHandler

        ItemXConfirmedAR = Compatibility.VB6.CopyArray(BRIRORO.QBAPIV3Cl.ItemXConfirmedAR)
        ItemXCostAR = Compatibility.VB6.CopyArray(BRIRORO.QBAPIV3Cl.ItemXCostAR)
        ItemXCustomFldNamesAR = Compatibility.VB6.CopyArray(BRIRORO.QBAPIV3Cl.ItemXCustomFldNamesAR)
        ItemXCustomFldValuesAR = Compatibility.VB6.CopyArray(BRIRORO.QBAPIV3Cl.ItemXCustomFldValuesAR)
        ItemXDescAR = Compatibility.VB6.CopyArray(BRIRORO.QBAPIV3Cl.ItemXDescAR)
        ' The source keeps a sync token per item, and it is stored where the other path keeps its
        ' edit sequence, so later update code reads one array on both paths.
        ItemXEditSequenceAR = Compatibility.VB6.CopyArray(BRIRORO.QBAPIV3Cl.ItemXSyncTokenAR)
        ItemXFNAR = Compatibility.VB6.CopyArray(BRIRORO.QBAPIV3Cl.ItemXFNAR)
        ItemXIsDupAR = Compatibility.VB6.CopyArray(BRIRORO.QBAPIV3Cl.ItemXIsDupAR)
        ' ReDim to ItemXndx gives ItemXndx+1 slots, but the loop fills only 0 through ItemXndx-1.
        ' For example, with ItemXndx = 3 the slots are 0..3, slots 0..2 get the enum value, and
        ' slot 3 keeps the enum's default.
        ReDim qbCommon.ItemXITypeAR(BRIRORO.QBAPIV3Cl.ItemXndx)
        Dim i As Integer
        For i = 0 To BRIRORO.QBAPIV3Cl.ItemXndx - 1
            ' Every copied item gets the same ItemTypeEnum value, because the source supplies only
            ' type strings, not this enum.
            qbCommon.ItemXITypeAR(i) = CType(8, ItemTypeEnum)
        Next
        ItemXTypeStrAR = Compatibility.VB6.CopyArray(BRIRORO.QBAPIV3Cl.ItemXTypeStrAR)
        ' This must follow the loop above, because ItemXTypeCodeAR is taken from ItemXITypeAR and
        ' would otherwise receive unfilled values.
        qbCommon.ItemXTypeCodeAR = Compatibility.VB6.CopyArray(qbCommon.ItemXITypeAR)
        ' The source's ID array is stored as the list ID array, so code that looks items up by
        ' ListID works unchanged on the online path.
        ItemXListIDAR = Compatibility.VB6.CopyArray(BRIRORO.QBAPIV3Cl.ItemXIDAR)
        ItemXNameAR = Compatibility.VB6.CopyArray(BRIRORO.QBAPIV3Cl.ItemXNameAR)
        ItemXPrefVendorAR = Compatibility.VB6.CopyArray(BRIRORO.QBAPIV3Cl.ItemXPrefVendorAR)
        ItemXPriceAR = Compatibility.VB6.CopyArray(BRIRORO.QBAPIV3Cl.ItemXPriceAR)
        ItemXSalesAndPurchaseAR = Compatibility.VB6.CopyArray(BRIRORO.QBAPIV3Cl.ItemXSalesAndPurchaseAR)
        ItemXTaxCodeAR = Compatibility.VB6.CopyArray(BRIRORO.QBAPIV3Cl.ItemXTaxCodeAR)
        ' The count is assigned after all arrays, so a failure earlier in the sequence leaves the
        ' previous count in place.
        ItemXndx = BRIRORO.QBAPIV3Cl.ItemXndx

ExitPoint:
        Exit Sub
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Copy QBO Arrays Err=" & Ern & " hex(" & Hex(Ern) & ") " & Erd
        ' With MyTesting set, execution stops in the debugger and Resume retries the statement
        ' that failed, so the handler loops until that statement succeeds.
        If MyTesting Then
            System.Diagnostics.Debugger.Break()
            Resume
        End If
        ' Shows the error and lets the user choose whether to go on; the choice is read back
        ' through retB.
        Call ErrorMsgProcessing.DoErrorsNoReturnCancel(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
        ' Only a Cancel choice writes the message to the main form's status label; in every case
        ' control then leaves through ExitPoint.
        If retB = MsgBoxResult.Cancel Then
            FormMain.lblMsg.Text = "Canceled (XMQ004693) " & Msg
        End If
        Resume ExitPoint
    End Sub
    ''' <summary>
    ''' Returns a customer's e-mail address, or an empty string when the object is Nothing or holds
    ''' no address. The parameter is Object and members are reached by late binding, which Option
    ''' Strict Off permits.
    ''' </summary>
    Public Function QBGetEmailAddr(ByVal pCustomerRet As Object) As String
        Dim s As String
        s = ""
        If pCustomerRet IsNot Nothing Then
            ' The type-name test is upper-cased, so any object whose full type name starts with
            ' Intuit.Ipp in any casing takes the PrimaryEmailAddr branch even when DoingQBOE is
            ' False.
            If DoingQBOE OrElse pCustomerRet.GetType.ToString.ToUpper.StartsWith("INTUIT.IPP") Then
                ' Only PrimaryEmailAddr is checked for Nothing here; a customer without one falls
                ' through and returns the empty string set above.
                If pCustomerRet.PrimaryEmailAddr IsNot Nothing Then
                    s = pCustomerRet.PrimaryEmailAddr.address.ToString
                End If
            Else
                ' For the other object shape, s is passed to qbCommon.QBGetVal along with the
                ' Email member, and whatever s holds after the call is returned.
                Call qbCommon.QBGetVal(pCustomerRet.Email, s, False, False, False)
            End If
        End If
        QBGetEmailAddr = s
    End Function
End Module
