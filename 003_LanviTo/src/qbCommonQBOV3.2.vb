' Shared state and helpers for working with an online accounting service through the Ipp SDK. Many
' public fields hold the request objects, query results, caches and connection objects that other
' code fills before calling in here. QBOpenV3 shows the connect dialog and calls QBOpenIt; on
' success it loads the company preferences and starts the keep-alive and idle-logoff timers.
' QBClose clears TheContext and TheDataService both here and in QBAPIV3Cl. To send a transaction,
' callers fill a header such as InvoiceAddV3 and the line list IPPLineAR or IPPLinePurchaseAR,
' then call qbDoRequestV3, which attaches the lines, sends one Add through TheDataService and
' retries when throttled. saveProfileToDisk and readProfileFromDisk serialize, encrypt and store
' the OAuth realm profile, one file per company, and the currency helpers convert amounts with
' parallel arrays indexed below CurrencyNdx.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports System.Xml.Serialization
Imports Microsoft.VisualBasic.Compatibility
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security
Imports BRIRORO
Imports BRIRORO.QBAPIV3Cl

''' <summary>
''' Every member is shared process-wide. Most fields hold the last request or result of one type, so
''' values from one operation stay until the next operation of that type overwrites them.
''' </summary>
Module qbCommonQBOV3

    Public NameMaxLen As Short
    Public ItemMaxLen As Short

    ''' <summary>
    ''' Idle logoff period in milliseconds, set by QBOpenV3 from the settings minutes value. For 20
    ''' minutes it holds 20 * 60 * 1000 = 1200000.
    ''' </summary>
    Public TimerIdleLogoff As Integer
    Public ItemCategorySupported As Boolean
    Public QBOIsTrial As Boolean
    Public Const QBODllFn As String = "BRIRORO.dll"
    Public Const QBConnectionStateNewCon As String = "N"

    ''' <summary>
    ''' Service context for the open connection. QBClose sets it and TheDataService to Nothing and
    ''' copies both into the matching QBAPIV3Cl shared fields, so the module and the class agree
    ''' after a close.
    ''' </summary>
    Public TheContext As ServiceContext

    ''' <summary>
    ''' Every Add in qbDoRequestV3 and qbDoRequestV3Old goes through this object, so a successful
    ''' open must set it first. After QBClose it is Nothing, and an Add then raises an error that
    ''' the request functions report.
    ''' </summary>
    Public TheDataService As DataService

    Public _ippRealmOAuthProfile As IppRealmOAuthProfile

    Public oauthValidator As OAuth2RequestValidator
    Public _ippRealmOAuthProfilex As IppRealmOAuthProfile

    Public QBOPreferencesLO As List(Of Preferences)

    ''' <summary>
    ''' Line list attached to InvoiceAddV3 by qbDoRequestV3, and to every transaction type in
    ''' qbDoRequestV3Old. Callers fill it before the request; a Nothing list stops the request with
    ''' a "No Lines" error.
    ''' </summary>
    Public IPPLineAR As List(Of Line)

    ''' <summary>
    ''' Lines for check (Purchase) and bill requests in qbDoRequestV3, kept apart from IPPLineAR. A
    ''' Nothing list stops those requests before anything is sent.
    ''' </summary>
    Public IPPLinePurchaseAR As List(Of Line)

    Public Const xx As String = "YOUR_SECRET_1"
    Public Const xx2 As String = "YOUR_SECRET_2"
    Public Const TheConsumerSecretTest As String = "YOUR_TEST_CONSUMER_SECRET"
    Public Const xx23 As String = "YOUR_SECRET_3"
    Public qbXMLMaxVerMajor As Short
    Public qbXMLMaxVerMinor As Short
    Public TimeTrackingRetV3 As TimeActivity
    Public PreferencesRet As Preferences
    Public Const AutoApplyTrue As String = "TRUE"
    Public Const AutoApplyFalse As String = "False"
    Public Const AutoApplyByTxnId As String = "BYTXNID"
    Public Const QBTermsCon As String = "QuickBooks Terms """
    Public Const QBPayMethodCon As String = "Payment Method """
    Public VendorCreditAddV3 As VendorCredit
    Public VendorCreditQuery As VendorCredit
    Public VendorCreditRetV3 As VendorCredit
    Public VendorCreditRetList As List(Of VendorCredit)
    Public VendorCreditCollection As Collection
    Public VendorCreditAnsPtrsAR() As Short
    Public VendorCreditAnsPtr As Short
    Public VendorCreditCachePtr As Integer
    Public VendorCreditCacheRefNoAR() As String
    Public VendorCreditCacheDateAR() As String
    Public VendorCreditCacheTxnNOAR() As String
    Public VendorCreditCacheNameAR() As String
    Public VendorCreditCacheListIDAR() As String
    Public VendorCreditCacheAmtAR() As String
    Public BillPaymentCheckAddV3 As BillPayment
    Public BillPaymentCheckRetV3 As BillPayment
    Public BillPaymentCheckRetList As List(Of BillPayment)
    Public BillPaymentCheckQuery As BillPayment
    Public BillPaymentCreditCardAdd As BillPayment
    Public CreditCardChargeAdd As CreditCardPayment
    Public CreditCardChargeQuery As CreditCardPayment
    Public CreditCardChargeRetV3 As CreditCardPayment
    Public CreditCardChargeRetList As List(Of CreditCardPayment)
    Public CreditCardCreditAdd As CreditCardPayment
    Public CreditCardCreditQuery As CreditCardPayment
    Public CreditCardCreditRet As CreditCardPayment
    Public CreditCardCreditRetList As List(Of CreditCardPayment)
    Public CreditCardInfo As Object
    Public Const QBOEKeyCon As String = "Software\Intuit\QBOEQBXMLRP\"
    Public Const QBOEKeyInstallIDCon As String = "InstallationID"
    Public Const QBOEKeyConnTktCon As String = "ConnTkt"
    Public sRepPgmNamesAR() As String
    Public iRepNdxAR() As Integer
    Public iRepMax As Integer
    Public iRepFDate As Integer
    Public iRepFAmount As Integer
    Public iRepFType As Integer
    Public iRepFRefNo As Integer
    Public iRepFOpenBal As Integer
    Public iRepFQty As Integer
    Public iRepPFCofSales As Integer
    Public iRepFAvgPrice As Integer
    Public QBOpenTimer As Double
    Public QBOpenTime As Date
    Public IsInventorySitesSupported As Boolean
    Public TaxCode As String
    Public TaxNonCode As String
    Public TaxNamesAR() As String
    Public TaxNamesNdx As Integer
    Public TaxNameTypeAR() As ItemTypeEnum
    Public QBMaxAddrLines As Short
    Public TaxCodeCollection As Collection
    Public UPC As String
    Public MPN As String
    Public ASin As String
    Public ISBN As String
    Public ProductTaxCode As String
    Public CurrencyNameVendor As String
    Public CurrencyNameCustomer As String
    Public CurrencyNameInput As String
    Public CurrencyCodeInput As String
    Public CurrencyCodeCustomer As String
    Public CurrencyCodeVendor As String
    Public CurrencyCustomerNdx As Short
    Public CurrencyInputNdx As Short
    Public CurrencyVendorNdx As Short
    Public CurrencyXRateInputDbl As Double
    Public CurrencyHomeName As String
    Public CurrencyHomeCode As String
    Public CurrencyHomeNdx As Short
    Public CurrencyHomeFormat As String
    ''' <summary>
    ''' Decimal digits for the formatted text of a converted amount, used when the target currency's
    ''' own CurrencyDecPlacesIntAR entry is 0.
    ''' </summary>
    Public CurrencyHomeDecDigits As Short
    ''' <summary>
    ''' Kept in step with CurrencyPurchaseFormat: 2 digits match the two zeros in "0.00".
    ''' </summary>
    Public Const CurrencyPurchaseDecDigits As Short = 2
    Public Const CurrencyPurchaseFormat As String = "0.00"
    Public RepCustPriceLvlFndAR() As String
    Public RepCustPriceLvlRepAR() As String
    Public RepCustPriceLvlNdx As Integer
    Public CurrencyQuery As Intuit.Ipp.Data.Currency
    Public CurrencyRet As Intuit.Ipp.Data.Currency
    Public CurrencyRetList As List(Of Intuit.Ipp.Data.Currency)
    ''' <summary>
    ''' Names matched case-insensitively by CurrencyConvertFrom2. Index i here lines up with
    ''' CurrencyXRateAR(i) and CurrencyDecPlacesIntAR(i), for i from 0 to CurrencyNdx - 1.
    ''' </summary>
    Public CurrencyNameAR() As String
    Public CurrencyCodeAR() As String
    ''' <summary>
    ''' Number of currencies loaded into the parallel Currency...AR arrays; the loops run from 0 to
    ''' CurrencyNdx - 1. Zero or less makes both conversion helpers return early. The error handlers
    ''' set it to -33 on error 438 or -2147220725, so later conversions are skipped.
    ''' </summary>
    Public CurrencyNdx As Short
    ''' <summary>
    ''' Decimal places per currency, used to round a converted amount. A value of 0 rounds to whole
    ''' units, while the output text then falls back to CurrencyHomeDecDigits places.
    ''' </summary>
    Public CurrencyDecPlacesIntAR() As Short
    Public CurrencySymbolAR() As String
    Public CurrencyThousandSepAR() As String
    Public CurrencySymbolPosAR() As Short
    ''' <summary>
    ''' Exchange rate per currency. CurrencyConvertFrom2 divides by the source rate, multiplies by
    ''' the target rate, and treats a stored 0 as 1.
    ''' </summary>
    Public CurrencyXRateAR() As Double
    Public CurrencyDecSepAR() As String
    Public ThisCurrencyNdx As Short
    Public CurrencyCollection As Collection
    Public ORJournalLineList As JournalEntry
    Public JournalEntryCollection As Collection
    Public JournalEntryLinesCollection As Collection
    Public JournalEntryQuery As JournalEntry
    Public JournalEntryRetV3 As JournalEntry
    Public JournalEntryRetList As List(Of JournalEntry)
    Public JournalCreditLine As JournalEntryLineDetail
    Public JournalDebitLine As JournalEntryLineDetail
    Public CompanyRet As Company
    Public bIterationNotSupported As Boolean
    Public ItemOtherChargeRetList As List(Of Intuit.Ipp.Data.Item)
    Public ItemHandlingListID As String
    Public ItemDonationsListID As String
    Public ItemDiscountListID As String
    Public ItemFeesListID As String
    Public ItemShippingListID As String
    Public ItemShippingDesc As String
    Public ItemShippingOrObj As Object
    Public ItemShippingObj As Object
    Public ItemShippingOrType As ItemTypeEnum
    Public ItemOtherListID As String
    Public ItemOtherDesc As String
    Public ItemOtherOrObj As Object
    Public ItemOtherObj As Object
    Public ItemOtherOrType As ItemTypeEnum
    Public DataExt As Object
    Public TheTdet As Object
    Public TheLDet As Object
    Public Const InstallQBFC As Boolean = True
    Public ENConnection As Object
    Public qbTicket As Object
    Public qbPost As Object
    Public Cust1Ret As Customer
    Public Cust1ListIDAR() As String
    Public Cust1RetAR() As Customer
    Public IsNotUsingCustomerTaxCode As Boolean
    Public IsNotUsingVendorTaxCode As Boolean
    Public IsNotUsingAmountsIncludeTax As Boolean
    Public ClassQuery As Intuit.Ipp.Data.[Class]
    Public ClassRetList As List(Of Intuit.Ipp.Data.[Class])
    Public ClassRet As Intuit.Ipp.Data.[Class]
    Public ClassAdd As Intuit.Ipp.Data.[Class]
    Public SalesTaxCodeQuery As Intuit.Ipp.Data.TaxCode
    Public SalesTaxCodeRet As Intuit.Ipp.Data.TaxCode
    Public SalesTaxCodeRetList As List(Of Intuit.Ipp.Data.TaxCode)
    Public SalesRepQuery As Object
    Public SalesRepMod As Object
    Public SalesRepRetList As List(Of Object)
    Public SalesRepRetV3 As Object
    Public PaymentMethodQuery As PaymentMethod
    Public PaymentMethodAdd As PaymentMethod
    Public PaymentMethodRetList As List(Of PaymentMethod)
    Public PaymentMethodRetV3 As PaymentMethod
    Public PaymentLine As Line
    Public TransactionCollection As Collection
    Public TransactionQuery As Object
    Public TransactionRet As Object
    Public TransactionRetList As Object
    Public TransactionTypeFilter As Object
    Public TransactionModifiedDateRangeFilter As Object
    Public TransactionItemFilter As Object
    Public TransactionFilter As Object
    Public TransactionEntityFilter As Object
    Public TransactionDateRangeFilter As Object
    Public TransactionClassFilter As Object
    Public TransactionAccountFilter As Object
    Public InvoiceLineAddV3 As Line
    Public orInvoiceLineAdd As Line
    Public InvoiceRetList As List(Of Invoice)
    Public InvoiceRetV3 As Invoice
    Public EstimateCollection As Collection
    Public EstimateAddV3 As Estimate
    Public EstimateLineAdd As Line
    Public EstimateLineRetList As List(Of Line)
    Public EstimateLineRet As Line
    Public EstimateLineGroupRet As Line
    Public orEstimateLineAdd As Line
    Public EstimateLineGroupAdd As Line
    Public EstimateQuery As Estimate
    Public EstimateRetList As List(Of Estimate)
    Public EstimateRetV3 As Estimate
    Public EstimateMod As Estimate
    Public SalesOrderCollection As Collection
    Public SalesOrderAddV3 As SalesOrder
    Public SalesOrderLineAdd As Line
    Public SalesOrderLineRet As Line
    Public SalesOrderRetV3 As SalesOrder
    Public SalesOrderRetList As List(Of Line)
    Public SalesOrderLineGroupAdd As Line
    Public SalesOrderMod As SalesOrder
    Public orSalesOrderLineMod As Line
    Public SalesOrderQuery As SalesOrder
    Public SalesOrderLineGroupRet As Line
    Public SalesReceiptCollection As Collection
    Public SalesReceiptAddV3 As SalesReceipt
    Public SalesReceiptLineAdd As Line
    Public SalesReceiptLineRet As Line
    Public SalesReceiptRetV3 As SalesReceipt
    Public SalesReceiptRetList As List(Of SalesReceipt)
    Public SalesReceiptLineGroupAdd As Line
    Public orSalesReceiptLineAdd As Line
    Public OrSalesReceiptLineRet As Line
    Public SalesReceiptLineCollection As Collection
    Public SalesReceiptQuery As Line
    Public SalesReceiptLineGroupRet As Line
    Public SalesReceiptMod As Line
    Public EntityQuery As Object
    Public EntityFilter As Object
    Public OREntityFilter As Object
    Public OREntityRet As Object
    Public OREntityRetList As Object
    Public CreditMemoQuery As CreditMemo
    Public CreditMemoRetList As List(Of CreditMemo)
    Public CreditMemoRetV3 As CreditMemo
    Public CreditMemoLineRet As Line
    Public CreditMemoLineRetList As List(Of Line)
    Public CreditMemoAddV3 As CreditMemo
    Public orCreditMemoLineAdd As Line
    Public CreditMemoLineAdd As Line
    Public CreditMemoLineGroupAdd As Line
    Public InventoryAdjustmentQuery As Object
    Public InventoryAdjustmentLineRet As Object
    Public InventoryAdjustmentLineRetList As Object
    Public InventoryAdjustmentRet As Object
    Public InventoryAdjustmentRetList As Object
    Public InventoryAdjustmentCollection As Collection
    Public InventoryAdjustmentLineCollection As Collection
    Public ThisCustomerRetV3 As Customer
    Public CustomerQuery As Customer
    Public CustomerRetV3 As Customer
    Public CustomerRetList As List(Of Customer)
    Public CustomerAdd As Customer
    Public CustomerMod As Customer
    Public CustModCnt As Short
    Public bIsOrigCustNm As Boolean
    Public CustomerTypeAdd As Object
    Public CustomerTypeQuery As Object
    Public CustomerTypeRetList As List(Of Object)
    Public CustomerTypeRet As Object
    Public CustomerTypeCollection As Collection
    Public VendorTypeAdd As Object
    Public VendorTypeQuery As Object
    Public VendorTypeRetList As List(Of Object)
    Public VendorTypeRet As Object
    Public DepositRet As Deposit
    Public DepositAdd As Deposit
    Public DepositAddAR() As Deposit
    Public DepositLineAdd As Object
    Public ReceivePaymentRetV3 As Payment
    Public ReceivePaymentRetList As List(Of Payment)
    Public ReceivePaymentQuery As Payment
    Public ReceivePaymentAddV3 As Payment
    Public ReceivePaymentMod As Payment
    Public AppliedToTxnAddV3 As Object
    Public AppliedToTxnRet As Object
    Public ReceivePaymentCollection As Collection
    Public POVendorsAR() As String
    Public ThisPOVendorNdx As Short
    Public POVNdx As Short
    Public ThisPONdx As Short
    Public RequestMsgSetPOAR() As Object
    Public ResponseMsgSetPOAR() As Object
    Public RequestMsgSetBillAR() As Object
    Public ResponseMsgSetBIllAR() As Object
    Public VendorRetList As List(Of Vendor)
    Public VendorAdd As Vendor
    Public VendorMod As Vendor
    Public VendorQuery As Vendor
    Public VendorRetV3 As Vendor
    Public VendorTypeAR() As Object
    Public PurchaseOrderLineCollection As Collection
    Public PurchaseOrderCollection As Collection
    Public ORPurchaseOrderLineRetList As List(Of Line)
    Public ORPurchaseOrderLineRet As PurchaseOrder
    Public orPurchaseOrderLineAdd As Line
    Public PurchaseOrderLineRet As Object
    Public PurchaseOrderLineAdd As Object
    Public PurchaseOrderQuery As PurchaseOrder
    Public ExpenseLineRetList As List(Of AccountBasedExpenseLineDetail)
    Public ExpenseLineRet As AccountBasedExpenseLineDetail
    Public PurchaseOrderRetList As List(Of PurchaseOrder)
    Public PurchaseOrderRetV3 As PurchaseOrder
    Public PurchaseOrderMod As PurchaseOrder
    Public PurchaseOrderAdd As PurchaseOrder
    Public PurchaseOrderAddAR() As PurchaseOrder
    Public BillAddAR() As Bill
    Public ORItemLineAdd As Intuit.Ipp.Data.Item
    Public ItemLineAdd As Line
    Public ItemGroupLineAdd As Line
    Public ShipMethodAdd As ShipMethod
    Public ShipMethodQuery As ShipMethod
    Public ShipMethodRetList As List(Of ShipMethod)
    Public ShipMethodRet As ShipMethod
    Public ShipMethodCollection As Collection
    Public ItemInventoryAdd As Intuit.Ipp.Data.Item
    Public ItemSalesTaxQuery As Intuit.Ipp.Data.Item
    Public ItemSalesTaxGroupRetList As List(Of Intuit.Ipp.Data.Item)
    Public ItemInventoryMod As Intuit.Ipp.Data.Item
    Public ItemNonInventoryMod As Intuit.Ipp.Data.Item
    Public ItemNonInventoryAdd As Intuit.Ipp.Data.Item
    Public ItemInventoryAssemblyRetV3 As Intuit.Ipp.Data.Item
    Public ItemInventoryAssemblyCollection As Object
    Public ItemSubTotalCollection As Collection
    Public ItemSubTotalRetV3 As Intuit.Ipp.Data.Item
    Public BuildAssemblyCollection As Collection
    Public ComponentItemLineCollection As Collection
    Public ItemReceiptLineCollection As Collection
    Public ItemServiceMod As Intuit.Ipp.Data.Item
    Public ItemSalesTaxRetV3 As Intuit.Ipp.Data.Item
    Public ItemOtherChargeRetV3 As Intuit.Ipp.Data.Item
    Public ItemSalesTaxRetList As List(Of Intuit.Ipp.Data.Item)
    Public orItemRetList As List(Of Intuit.Ipp.Data.Item)
    Public ORItemRetV3 As Intuit.Ipp.Data.Item
    Public ItemQuery As Intuit.Ipp.Data.Item
    Public ItemInventoryRetV3 As Intuit.Ipp.Data.Item
    Public ItemNonInventoryRetV3 As Intuit.Ipp.Data.Item
    Public ItemNonInventoryRetList As List(Of Intuit.Ipp.Data.Item)
    Public ItemInventoryRetList As List(Of Intuit.Ipp.Data.Item)
    Public ItemDiscountQuery As Intuit.Ipp.Data.Item
    Public ItemDiscountRetList As List(Of Intuit.Ipp.Data.Item)
    Public ItemDiscountRetV3 As Intuit.Ipp.Data.Item
    Public ItemFixedAssetRet As Intuit.Ipp.Data.Item
    Public ItemPaymentRetV3 As Intuit.Ipp.Data.Item
    Public ItemServiceAdd As Intuit.Ipp.Data.Item
    Public ItemServiceRetV3 As Intuit.Ipp.Data.Item
    Public SyncToken As String
    Public ItemSalesTaxGroupRetV3 As Intuit.Ipp.Data.Item
    Public EstimateSyncToken As String
    Public EstimateTxnId As String
    Public CustomerListIDfromEstimate As String
    Public CheckQuery As Purchase
    Public CheckRetV3 As Purchase
    Public CheckRetList As List(Of Purchase)
    Public CheckAddV3 As Purchase
    Public ResponseType As Short
    Public BillQuery As Bill
    Public BillFilter As Bill
    Public BillRetV3 As Bill
    Public BillRetList As List(Of Bill)
    Public BillAddV3 As Bill
    Public ExpenseLineAdd As Line
    Public ExpenseLineAddList As List(Of Line)
    Public ItemTypeCode As ItemTypeEnum
    Public Const ThisItemNdxAlreadyDoneCon As Integer = -9992999
    Public InvoiceLineGroupAdd As Intuit.Ipp.Data.Item
    Public ItemGroupLineRet As Intuit.Ipp.Data.Item
    Public ItemGroupRetV3 As Intuit.Ipp.Data.Item
    Public TemplateRet As Object
    Public TemplateRetList As List(Of Object)
    Public EstLineNdx As Short
    Public orEstimateLineRet As Line
    Public estNdx As Short
    Public ORItemLineRetList As List(Of Line)
    Public ORItemLineRet As Line
    Public OrSalesOrderLineRet As Line
    Public ResponseList As Object
    Public orInvoiceLineMod As Line
    Public InvoiceAddV3 As Invoice
    Private InvoiceLineRet As Line
    Public InvoiceLineGroupRet As Line
    Public orInvoiceLineRet As Line
    Public InvoiceMod As Invoice
    Public orSalesOrderLineAdd As Line
    Public StandardTermsAdd As Term
    Public TermsQuery As Term
    Public ORTermsRetV3 As Term
    Public ORTermsRetList As List(Of Term)
    Public StandardTermsRetV3 As Term
    Public DateDrivenTermsRetV3 As Term
    Public AccountRetV3 As Account
    Public AccountTypeARV3() As AccountTypeEnum
    Public CompanyQueryQBO As Company
    Public SalesOrderLineCollection As Collection
    Public InvoiceAddAR() As Invoice
    Public ORInvoiceAddLineAR() As Line
    Public InvoiceLineAddAR() As Line
    Public InvoiceLineGroupAddAR() As Line
    Public ExpenseLineAR As List(Of Line)
    Public SalesLineAR As List(Of Line)
    Public InvoiceQuery As Invoice
    Public InvoiceFilter As Invoice
    Public InoviceAddV3 As Invoice
    Public rsLiInvoiceRetst As Object
    Public Vers As Object
    Public encryptedRealmProfile As String = ""
    ''' <summary>
    ''' Fixed file-name suffix shared by every saved profile. readProfileFromDisk finds the
    ''' per-company files by this suffix and strips it off again to get the company names.
    ''' </summary>
    Public OAuthProfileFn As String = "LanviToProfile.dat"
    Public CompanyNamesFn As String = "CompanyNames.Dat"
    ''' <summary>
    ''' Full path of the profile in use; saveProfileToDisk writes here when no path is passed. A
    ''' value starting with "-" makes saveProfileToDisk refuse to save.
    ''' </summary>
    Public OAuthProfileFFn As String = ""
    ''' <summary>
    ''' When empty, readProfileFromDisk looks for per-company profile files and may ask which
    ''' company to open. Any other value skips that step and reads the profile with no company
    ''' prefix.
    ''' </summary>
    Public QBConnectionState As String = ""
    ''' <summary>
    ''' With OAuthProfileFn unchanged this is "*_LanviToProfile.dat", so it matches only files named
    ''' as a company, an underscore, then the suffix, such as "Shop1_LanviToProfile.dat".
    ''' </summary>
    Public OAuthProfileFnPattern As String = "*_" & OAuthProfileFn
    ''' <summary>
    ''' Holds the serialized profile XML as it was before encryption, refreshed by each
    ''' saveProfileToDisk call.
    ''' </summary>
    Public _IppOauthDeEncrytedRealmProfileStr As String = ""
    ''' <summary>
    ''' Key passed to StringCipher.Encrypt when saving and to StringCipher.Decrypt when reading the
    ''' profile file. Both sides read this one field.
    ''' </summary>
    Public TheCyberKey As String = "YOUR_PROFILE_ENCRYPTION_KEY"
    ''' <summary>
    ''' First entry of the preferences list that QBOpenV3 loads after a successful open. It stays
    ''' Nothing when the query returns no entries.
    ''' </summary>
    Public QBOPreferences As Preferences = Nothing
    Public aQB As New QBAPIV3Cl()
    ''' <summary>
    ''' Created when the module is first used and shared by every caller. CopyAddrARToObj and
    ''' ParseCompanyRet call its QBSetVal and QBGetVal, and QBOpenItOld copies QBOpened and ProdPath
    ''' into it.
    ''' </summary>
    Public aQBCom As New QBCommonCL()
    Public QBEdition As Object = Nothing
    Public xsdfaf As String = "YOUR_SECRET_4"
    Public TheConsumerKeyTest As String = "YOUR_TEST_CONSUMER_KEY"
    Public xxsd As String = "YOUR_SECRET_5"
    Public TheConsumerKey As String = "YOUR_CONSUMER_KEY"
    Public xx2b As String = "YOUR_SECRET_2"
    Public TheConsumerSecret As String = "YOUR_CONSUMER_SECRET"
    Public RequestMsgSetTempXML As String = ""
    Public iRepFName As Integer = 1
    ''' <summary>
    ''' Header reused for journal entries in qbDoRequestV3Old. It is created once, so each call
    ''' replaces its Line array but keeps any header values set earlier.
    ''' </summary>
    Public JournalEntryAdd As New JournalEntry()
    Public ORJournalLine As New JournalEntryLineDetail()
    ''' <summary>
    ''' Declared with upper bound 1, so it holds two entries, at indices 0 and 1.
    ''' </summary>
    Public ItemNameIfListID(1) As String
    Public DataExtMaxLen As Short = 30
    Public QBSessionManager As Object = New Object()
    Private xxxx As String = ""

    ''' <summary>
    ''' Members take the implicit values 0, 1 and 2 in declaration order, with mcStartsWith = 0.
    ''' Inserting or reordering members changes the numbers that any stored or compared value
    ''' depends on.
    ''' </summary>
    Public Enum ENMatchCriterion
        mcStartsWith
        mcContains
        mcEndsWith
    End Enum


    Public Enum ENActiveStatus
        asActiveOnly
        asAll
        asInActiveOnly

    End Enum

    Public Enum EnTemplateType
        tttInvoice
        tttSalesReceipt
        tttSalesOrder
        tttEstimate
        tttCreditMemo
        tttPurchaseOrder
    End Enum

    ''' <summary>
    ''' Values run from 0 for tdtARREfundCreditCart to 24 for tdtVendorCredit. Add a new member at
    ''' the end so existing numeric values stay the same.
    ''' </summary>
    Public Enum ENTxnDelType

        tdtARREfundCreditCart
        tdtBill
        tdtBillPaymentCheck
        tdtBillPaymentCreditCard
        tdtBuildAssembly
        tdtCharge
        tdtCheck
        tdtCrdditCardCharge
        tdtCreditCardCredit
        tdtCreditMemo
        tdtDeposit
        tdtEstimate
        tdtInventoryAdjustment
        tdtInvoice
        tdtItemReceipt
        tdtJournalEntry
        tdtPurchaseOrder
        tdtReceivePayment
        tdtSalesOrder
        tdtSalesReceipt
        tdtSalesTaxPaymentCheck
        tdtTImeTracking
        tdtTransferInventory
        tdtVehicleMilage
        tdtVendorCredit

    End Enum

    ''' <summary>
    ''' Returns the default False on every path. DoingQBOE or an empty pItem exits at once;
    ''' otherwise control falls through to L0 and exits. The handler resumes at the next statement
    ''' on error 438 or -2147220725 and reports any other error before leaving through L0.
    ''' </summary>
    Public Function IsItemSupportsSites(ByRef pItem As String) As Boolean
        On Error GoTo L1

        If DoingQBOE Then Exit Function
        If pItem = "" Then Exit Function
L0:
        Exit Function
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Is Item Supports Sites Err=" & Ern & " " & Erd & " Last=" & WhereAT
        If MyTesting Then
            Stop
            If Ern = -2147220725 Or Ern = ErrFunctionNotSupported438 Then Resume Next
            Resume
        End If
        If Ern = -2147220725 Or Ern = ErrFunctionNotSupported438 Then Resume Next
        DoErrorsNoReturnStd(Msg, "ERROR", "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True)
        Resume L0
    End Function


    ''' <summary>
    ''' Trims pClass in place, so the caller's variable loses its leading and trailing spaces. The
    ''' result is True for every value, empty or not.
    ''' </summary>
    Public Function CheckClass(ByRef pClass As Object) As Boolean

        pClass = Trim$(pClass)
        If pClass = "" Then Return True
        Return True
    End Function

    Public Function CopyAddrARToObj(ByVal pAddrObj As Object, ByRef pAddrAR As String(), Optional ByRef pBlanksOK As Boolean = True) As Boolean
        '******************************************************************************
        'Purpose :  Streamlined to copy any addr to object Assumes Obj has Line1....PostalCode
        'Inputs  :  addrobject, addrar in this order
        'Returns :  true if no errs
        '******************************************************************************
        On Error GoTo L0

        ' If every entry is empty, the function returns False without touching pAddrObj, so an
        ' existing address is not blanked. A single non-empty entry lets all nine QBSetVal calls
        ' below run.
        If Join(pAddrAR, "") = "" Then Return False
        ' Entries 0 to 3 are the street lines, and the Addr...En constants pick the other slots,
        ' so pAddrAR must reach the largest of those indexes. A shorter array raises an error
        ' other than 438, which is reported, and the function returns False.
        aQBCom.QBSetVal(pAddrObj.Line1, pAddrAR(0), pBlanksOK, False, False, True, False, "")

        aQBCom.QBSetVal(pAddrObj.Line2, pAddrAR(1), pBlanksOK, False, False, True, False, "")

        aQBCom.QBSetVal(pAddrObj.Line3, pAddrAR(2), pBlanksOK, False, False, True, False, "")

        aQBCom.QBSetVal(pAddrObj.Line4, pAddrAR(3), pBlanksOK, False, False, True, False, "")

        aQBCom.QBSetVal(pAddrObj.Note, pAddrAR(AddrNoteEn), pBlanksOK, False, False, True, False, "")

        aQBCom.QBSetVal(pAddrObj.Country, pAddrAR(AddrCountryEn), pBlanksOK, False, False, True, False, "")

        aQBCom.QBSetVal(pAddrObj.City, pAddrAR(AddrCityEn), pBlanksOK, False, False, True, False, "")

        aQBCom.QBSetVal(pAddrObj.State, pAddrAR(AddrStateEn), pBlanksOK, False, False, True, False, "")

        aQBCom.QBSetVal(pAddrObj.PostalCode, pAddrAR(AddrZipEn), pBlanksOK, False, False, True, False, "")

        Return True
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Copy AddrARToObj Err=" & Ern & " " & Erd
        ' Error 438 (object does not support the property) comes from a late-bound member that the
        ' address object lacks. Resume Next skips only that field, so the remaining fields are
        ' still copied.
        If Ern = 438 Or Ern = -2147220725 Then Resume Next
        If MyTesting Then
            If Ern = 438 Or Ern = -2147220725 Then Resume Next
            Stop
            Resume
        End If
        If Ern = 438 Or Ern = -2147220725 Then Resume Next
        DoErrorsNoReturnStd(Msg, "CRITICAL", "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True)
        Return CopyAddrARToObj
    End Function

    ''' <summary>
    ''' Returns True without clearing any field.
    ''' </summary>
    Public Function QBClearAll() As Boolean
        Return True
    End Function


    Public Function SalesOrderAddSubComHdr(ByVal pName As String, Optional ByVal pShipMethod As String = "", Optional ByVal pMemo As String = "", Optional pListID As String = "", Optional ByVal pRefNo As String = "", Optional ByVal pCFAR As String() = Nothing, Optional ByVal pRep As String = "", Optional ByVal pTerms As String = "", Optional ByVal pDate As String = "", Optional ByVal pAllowBlankRefNO As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean


        Return False
    End Function
    Public Function DoCustCreditCard(ByRef pObj As Object, Optional ByRef pOutReason As String = "") As Boolean

        Return False
    End Function

    ''' <summary>
    ''' Returns its default Nothing at once, without reading pCode or setting pOutNdx. On error 438
    ''' or -2147220725 the handler sets CurrencyNdx to -33, which makes later conversions exit
    ''' early.
    ''' </summary>
    Public Function GetCurrencyName(Optional ByRef pCode As String = "", Optional ByRef pOutNdx As Short = -1) As String

        On Error GoTo L0
        Return GetCurrencyName
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Currency Name Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            If Ern = 438 Or Ern = -2147220725 Then
                CurrencyNdx = -33
                Resume Next
            End If
            Resume
        End If
        If Ern = 438 Or Ern = -2147220725 Then
            CurrencyNdx = -33
            Resume Next
        End If
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Return GetCurrencyName
    End Function

    ''' <summary>
    ''' Converts through the two stored rates: divides by the source currency's rate, multiplies by
    ''' the target's, rounds to the target's decimal places, and returns the number as well as
    ''' formatted text in pOutAmtStr.
    ''' </summary>
    Public Function CurrencyConvertFrom2(ByRef pAmtStr As String, ByRef pCurrencyNameFrom As String, ByRef pCurrencyNameTo As String, Optional ByRef pCurrencyFromNdx As Integer = -3, Optional ByRef pCurrencyToNdx As Integer = -3, Optional ByRef pOutAmtStr As String = "") As Double

        'Converts a string amount from the object currency to the input currency
        'ver 2 handles currency name not code

        On Error GoTo L0
        Dim i As Integer
        Dim s As String = ""
        Dim D As Double
        Dim DFrm As String = ""
        Dim CurCodeFrom As String = ""
        Dim CurNameFrom As String = ""
        Dim CurCodeTo As String = ""
        Dim CurNameTo As String = ""


        ' On each early exit below, the unconverted value is the result and pOutAmtStr still holds
        ' the input text.
        CurrencyConvertFrom2 = Val(pAmtStr)
        pOutAmtStr = pAmtStr
        ' No currencies are loaded, or conversion has been switched off by the -33 error marker.
        If CurrencyNdx <= 0 Then Exit Function
        ' Val reads only the leading number, so "1,250.00" is converted as 1. Text with no leading
        ' number gives 0 and exits here unchanged.
        If Val(pAmtStr) = 0.0# Then Exit Function
        ' Empty names, or the same name on both sides, return the amount unchanged before any rate
        ' lookup.
        If pCurrencyNameFrom = "" Or pCurrencyNameTo = "" Or pCurrencyNameFrom = pCurrencyNameTo Then Return CurrencyConvertFrom2

        D = Val(pAmtStr)

        CurNameFrom = UCase$(pCurrencyNameFrom)
        CurNameTo = UCase$(pCurrencyNameTo)

        ' -3 marks "not found". D1, D2, D3, L1 and L2 are not declared in this function, so their
        ' values outlive the call.
        D1 = -3.0#
        D2 = -3.0#
        L1 = -3
        L2 = -3

        ' When a name matches several entries, the last one wins, because each match overwrites
        ' the previous rate and index.
        For i = 0 To CurrencyNdx - 1
            If CurNameFrom = UCase$(CurrencyNameAR(i)) Then D1 = CurrencyXRateAR(i) : L1 = i
            If CurNameTo = UCase$(CurrencyNameAR(i)) Then D2 = CurrencyXRateAR(i) : L2 = i
        Next
        ' A stored rate of 0 counts as 1. An unmatched name still holds -3 and leaves by the next
        ' test, returning the unconverted amount.
        If D1 = 0.0# Then D1 = 1.0#
        If D2 = 0.0# Then D2 = 1.0#
        If D1 < 0.0# Or D2 < 0.0# Then Exit Function   ' Might not want to do this
        ' Worked example: converting 100 from a currency with rate 0.8 to one with rate 1.3 gives
        ' 100 / 0.8 = 125, then 125 * 1.3 = 162.5.
        D3 = D / D1
        D3 = D3 * D2
        ' Math.Round rounds half to even here, so with 2 places 0.125 becomes 0.12, and with 0
        ' places 162.5 becomes 162.
        CurrencyConvertFrom2 = Math.Round(D3, CurrencyDecPlacesIntAR(L2))

        ' The digit count for the text comes from the target currency and falls back to
        ' CurrencyHomeDecDigits when that is 0. For a target with 0 places and a home currency
        ' with 2, the number is 162 but the text is "162.00".
        i = CurrencyHomeDecDigits
        If CurrencyDecPlacesIntAR(L2) > 0 Then
            i = CurrencyDecPlacesIntAR(L2)
        End If

        s = "0." & New String("0"c, i)
        pOutAmtStr = VB6.Format(CurrencyConvertFrom2, s)

        Exit Function

L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Currency Convert Input 2 Purchase Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            If Ern = 438 Or Ern = -2147220725 Then CurrencyNdx = -33 : Resume Next
            Resume
        End If
        ' Error 438 or -2147220725 sets CurrencyNdx to -33, which disables both conversion helpers
        ' until CurrencyNdx is reset. Execution then resumes at the next statement.
        If Ern = 438 Or Ern = -2147220725 Then CurrencyNdx = -33 : Resume Next
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Return CurrencyConvertFrom2

    End Function

    ''' <summary>
    ''' Works out the source and target currencies for a purchase and leaves the arithmetic to
    ''' CurrencyConvertFrom2. The vendor comes from the shared ThisVendorNdx, which is looked up by
    ''' pName when it is negative.
    ''' </summary>
    Public Function CurrencyConvertPurchase(ByRef pAmtStr As String, ByRef pName As String, Optional ByRef pCurrencyFromNdx As Integer = -3, Optional ByRef pCurrencyToNdx As Integer = -3, Optional ByRef pOutAmtStr As String = "", Optional ByRef pCurrencyInHome As Boolean = False, Optional ByRef pItem As String = "", Optional ByRef pOutReason As String = "") As Double

        'Converts a string amount from the object currency to the input currency
        'ver 2 handles currency name not code

        On Error GoTo L0
        Dim i As Integer
        Dim s As String = ""
        Dim D As Double
        Dim DFrm As String = ""
        Dim CurCodeFrom As String = ""
        Dim CurNameFrom As String = ""
        Dim CurCodeTo As String = ""
        Dim CurNameTo As String = ""


        ' Every Exit Function below returns 0, not the input amount; only the final Return hands
        ' back D. Callers that need the unconverted text should read pOutAmtStr, which starts as
        ' the input.
        pOutReason = ""
        D = Val(pAmtStr)
        pOutAmtStr = pAmtStr
        Dim AmtStr As String = pAmtStr

        If CurrencyNdx <= 0 Then Exit Function
        ' The source defaults to the input currency and the target is the vendor's currency, so
        ' amounts move from the input side to the purchase side.
        CurNameFrom = CurrencyNameInput
        If pName = "" Then Exit Function
        ' A zero amount with a named item falls back to that item's cached cost in ItemXCostAR.
        ' That cost is taken to be in the home currency.
        If Val(pAmtStr) = 0.0# Then
            If pItem = "" Then
                Exit Function   'No item to get unit price from
            End If
            i = QBAPIV3Cl.GetThisItemNdx(pItem, -4, "", True, Nothing, Nothing, Nothing, True, Nothing, False, False, True, "", -9, "", "", "", 0, False, False, False, "", True, "", Nothing, "")      'Uses QBName for not doing to much
            ' A negative index means the item is not in the cache, so there is no cost to convert.
            If i < 0 Then Exit Function
            pOutAmtStr = ItemXCostAR(i)
            If pOutAmtStr = "" Then Exit Function
            AmtStr = pOutAmtStr
            CurNameFrom = CurrencyHomeName  'Assume the unit price is in home currency
        End If

        ' ThisVendorNdx is shared state. Once set, it is reused without checking that it still
        ' matches pName, so callers must reset it to a negative value when the vendor changes.
        If ThisVendorNdx < 0 Then
            If pName <> "" Then
                ThisVendorNdx = GetVendorNdx(pName, False, True, "", "", Nothing, "", "", "")
            End If
        End If

        If ThisVendorNdx < 0 Then Exit Function
        CurNameTo = VendorCurrencyNameAR(ThisVendorNdx)
        ' pCurrencyInHome overrides both the input currency and the item-cost case, forcing
        ' conversion from the home currency.
        If pCurrencyInHome Then CurNameFrom = CurrencyHomeName
        If CurNameFrom <> "" And CurNameTo <> "" Then
            ' D is replaced only when both currency names are known. With an empty vendor
            ' currency, D stays Val(pAmtStr), which is 0 in the item-cost case even though
            ' pOutAmtStr holds the cost.
            D = CurrencyConvertFrom2(AmtStr, CurNameFrom, CurNameTo, -3, -3, pOutAmtStr)
        End If

        fnDebug("Currency Convert Purchase Exit " & D & " inAmt=" & pAmtStr, 5, False, True, True, False)

        Return D

L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Currency Convert Input 2 Purchase Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            If Ern = 438 Or Ern = -2147220725 Then CurrencyNdx = -33 : Resume Next
            Return CurrencyConvertPurchase
            Resume
        End If
        If Ern = 438 Or Ern = -2147220725 Then CurrencyNdx = -33 : Resume Next
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Exit Function

    End Function

    Public Function EntityQueryV3Sub(Optional ByVal pName As String = "", Optional ByVal pListID As String = "", Optional ByVal pMatchCriterion As String = "", Optional ByRef pOutObj As Object = Nothing, Optional ByRef pOutType As String = "", Optional ByRef pOutRetType As Object = Nothing, Optional ByRef pOutRetTypeStr As String = "", Optional ByRef pOutOrType As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutListID As String = "", Optional pDoReverseAlso As Boolean = False, Optional ByRef pOutIsOrigCustNm As Boolean = False, Optional ByRef pOutName As String = "", Optional ByRef pOutReason As String = "") As Boolean

        Dim i As Integer
        Dim s As String = ""
        Dim So As String = ""
        Dim TheStr As String = ""
        Dim ThePtr As Integer = 0
        Dim OutReason As String = ""
        ' Outputs are cleared first so a caller never sees values from an earlier call.
        ' pOutRetType, pOutRetTypeStr and pOutName are not cleared.
        pOutReason = ""
        pOutEditSequence = ""
        pOutIsOrigCustNm = False
        pOutListID = ""
        pOutType = ""
        pOutOrType = ""
        pOutObj = Nothing

        fnDebug("Entity QuerySube Exit " & CBool(EntityQueryV3Sub) & " " & pOutReason, 5, False, True, True, False)
        Exit Function
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Entity QuerySub Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            If Ern = 438 Or Ern = -2147220725 Then CurrencyNdx = -33 : Resume Next
            Return EntityQueryV3Sub
            Resume
        End If
        If Ern = 438 Or Ern = -2147220725 Then CurrencyNdx = -33 : Resume Next
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Return EntityQueryV3Sub
    End Function


    ''' <summary>
    ''' Reads the item's SalesTaxCodeRef into the cache slot ItemXTaxCodeAR(ItemXndx) and returns
    ''' that slot. ItemXndx must already point at the cache entry for pItemObj; a wrong index
    ''' overwrites another item's tax code.
    ''' </summary>
    Public Function GetItemTaxCode(ByRef pItemObj As Intuit.Ipp.Data.Item) As String
        On Error GoTo L1


        ' A Nothing item returns Nothing and leaves the cache untouched, but the exit log still
        ' reads ItemXTaxCodeAR(ItemXndx).
        If pItemObj Is Nothing Then
            fnDebug("Get Item Tax Code the object is nothing ", 5, False, True, True, False)
            GoTo L0
        End If

        QBGetValRN(pItemObj.SalesTaxCodeRef, ItemXTaxCodeAR(ItemXndx), False, False)

        fnDebug("Get Item Tax Code tax code=" & ItemXTaxCodeAR(ItemXndx) & " Item=" & QBCommonBoth.Item & " ndx=" & ItemXndx, 8, False, True, True, False)

        GetItemTaxCode = ItemXTaxCodeAR(ItemXndx)


L0:

        fnDebug("Get Item Tax Code exit " & GetItemTaxCode & " tax code=" & ItemXTaxCodeAR(ItemXndx) & " Item=" & QBCommonBoth.Item & " ndx=" & ItemXndx, 8, False, True, True, False)
        Exit Function
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Item Tax Code err=" & Ern & " " & Erd & vbCrLf & WhereAT
        If MyTesting Then
            If Ern = -2147220725 Or Ern = 438 Then Resume Next
            Stop
            If Ern = -2147220725 Or Ern = 438 Then Resume Next
            Return GetItemTaxCode
            Resume
        End If
        ' Error 438 or -2147220725 skips the failing statement, so the function can return the
        ' slot's earlier value.
        If Ern = -2147220725 Or Ern = 438 Then Resume Next
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Resume L0
    End Function

    Public Function QBClose() As Object

        ' The cleared references are also copied into QBAPIV3Cl so the class cannot keep using the
        ' old context. The function returns True as an Object on every call, even when nothing was
        ' open.
        TheContext = Nothing
        TheDataService = Nothing
        QBAPIV3Cl.theContext = TheContext
        QBAPIV3Cl.TheDataService = TheDataService

        QBOpened = False
        Return True

    End Function


    Public Function QBOpenV3(Optional ByVal pQBFFn As String = "", Optional ByRef pHowOpen As String = "", Optional ByRef pCloseIfNoQB As Boolean = True, Optional ByRef pUnAttended As Boolean = False, Optional ByRef pCompFile As String = "", Optional ByRef pQuick As Boolean = False, Optional ByVal pClear As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean

        Dim ThePtr As Integer = 0
        Dim TheStr As String = ""
        Dim ForceOpen As String = ""
        Dim TheMethodFrom As String = ""
        Dim TheMethodTo As String = ""
        Dim HowOpen As String = ""
        Dim CloseIfNoQB As String = ""

        ' If the connection is already open, the function returns True at once without showing the
        ' dialog.
        QBOpenV3 = QBOpened
        If QBOpened Then Exit Function
        On Error GoTo L3
        ' The connect dialog may open the connection itself. In that case the function returns
        ' True and skips QBOpenIt, the preferences load and the timer setup below.
        frmQBConnectDist.ShowDialog()
        If QBOpened Then Return True
        ' retB is shared state set by the dialog. Cancel skips the open and returns the False
        ' assigned from QBOpened above.
        If retB = MsgBoxResult.Cancel Then GoTo L2


        QBOpenV3 = QBOpenIt(False, False, False, False, pOutReason)

        'First try V3
        If QBOpenV3 Then
            Dim qreason As String = ""
            ' Preferences load only after a successful open. An empty or Nothing list leaves
            ' QBOPreferences as it was.
            Dim prefsList As List(Of Preferences) = QBAPIPreferencesQuerySub(Nothing, Nothing, qreason)
            If prefsList IsNot Nothing AndAlso prefsList.Count > 0 Then QBOPreferences = prefsList(0)

            ' The keep-alive and idle-logoff timers start only on this successful path; a failed
            ' open leaves them as they were.
            If FormSettingsBase.chkKeepQuickBooksOnlineConnectionAlive.Checked Then
                FormMain.tmrKeepQBOAlive.Enabled = True

            End If
            ' The idle logoff counts down from the Base Settings minutes (tmrLogoff_Tick).
            TimerIdleLogoff = Val(FormSettingsBase.nupQBLogoff.Value) * 60 * 1000
            ' Started only after TimerIdleLogoff is set; a setting of 15 minutes gives 15 * 60 *
            ' 1000 = 900000 ms.
            FormMain.tmrLogoff.Enabled = True
        End If

L2:
        fnDebug("QB Open Exit " & QBOpenV3 & " " & pOutReason & " QB Open=" & QBOpened, 5, False, True, True, False)
        Exit Function
L3:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "QB Open Err=" & Ern & " " & Erd
        ' With MyTesting off, any error is reported and the function returns False through L2.
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        QBOpenV3 = False
        Resume L2
    End Function


    Public Function QBOpenItOld(Optional ByVal pForceOpen As Boolean = False, Optional ByVal pUseTemp As Boolean = False, Optional ByVal pSaveProfile As Boolean = False, Optional ByVal pLoadProfile As Boolean = False, Optional ByRef pOutReason As String = "") As Object

L0:

        ' Control starts at L0 with no open step. QBOpened is therefore set from the function's
        ' default Nothing, which converts to False, and that value is copied into aQBCom along
        ' with ProdPath.
        QBOpened = QBOpenItOld

        aQBCom.QBOpened = QBOpened

        aQBCom.ProdPath = ProdPath
        Dim s As String = ""
        ' The realm id is added to the log only when a profile is loaded.
        If _ippRealmOAuthProfile IsNot Nothing Then
            s = " Realmid=" & _ippRealmOAuthProfile.realmId

        End If
        fnDebug("QB Open It Exit " & (QBOpenItOld & " " & pOutReason) & " QB Open=" & QBOpened & s, 5, False, True, True, False)
        Exit Function
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "QB Open It Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        QBOpenItOld = False
        Resume L0

    End Function


    ''' <summary>
    ''' Copies the company name, legal name, both addresses, phone, fax and email from pCompanyRet
    ''' into shared Company... fields, skipping each value that is Nothing so earlier values
    ''' survive. Returns True when parsing reaches the end.
    ''' </summary>
    Public Function ParseCompanyRet(ByRef pCompanyRet As Company, ByRef pCountry As String, Optional ByRef pOutReason As String = "") As Object

        Dim s As String
        Dim s2 As String
        Dim s3 As String
        Dim s4 As String
        Dim s5 As String
        Dim s6 As String
        Dim s7 As String
        Dim s8 As String

        fnDebug("Parse Company Ret Entered ", 5, False, True, True, False)
        ' WhereAT names the section being parsed and is added to the error message, so an error
        ' report shows how far parsing got.
        WhereAT = "PCR, Enter "
        On Error GoTo L1

        ' A Nothing company returns the default Nothing, which callers reading the result as a
        ' Boolean see as False; pOutReason is set.
        If pCompanyRet Is Nothing Then
            pOutReason = "Company ret is nothing"
            GoTo L0
        End If

        If pCompanyRet.CompanyName IsNot Nothing Then QBCompanyName = pCompanyRet.CompanyName

        WhereAT = "PCR, Before Cust ar"

        If pCompanyRet.LegalName IsNot Nothing Then CompanyLegalName = pCompanyRet.LegalName

        WhereAT = "PCR, Line "
        If pCompanyRet.CompanyAddr IsNot Nothing Then
            If pCompanyRet.CompanyAddr.Line1 IsNot Nothing Then CompanyAddr1 = (pCompanyRet.CompanyAddr.Line1)
            If pCompanyRet.CompanyAddr.Line2 IsNot Nothing Then CompanyAddr2 = (pCompanyRet.CompanyAddr.Line2)
            If pCompanyRet.CompanyAddr.Line3 IsNot Nothing Then CompanyAddr3 = (pCompanyRet.CompanyAddr.Line3)
            If pCompanyRet.CompanyAddr.Line4 IsNot Nothing Then CompanyAddr4 = (pCompanyRet.CompanyAddr.Line4)
            If pCompanyRet.CompanyAddr.City IsNot Nothing Then CompanyCity = (pCompanyRet.CompanyAddr.City)
            ' CompanyState is cleared before the read under Resume Next, so a failed read leaves
            ' it empty rather than holding the previous company's value.
            On Error Resume Next
            CompanyState = ""
            CompanyState = pCompanyRet.CompanyAddr.CountrySubDivisionCode
            On Error GoTo L1
            If pCompanyRet.CompanyAddr.PostalCode IsNot Nothing Then CompanyPostalCode = (pCompanyRet.CompanyAddr.PostalCode)
            If pCompanyRet.CompanyAddr.Country IsNot Nothing Then CompanyCountry = (pCompanyRet.CompanyAddr.Country)
        End If

        WhereAT = "PCR, Legal Line "
        If pCompanyRet.LegalAddr IsNot Nothing Then
            If pCompanyRet.LegalAddr.Line1 IsNot Nothing Then CompanyLegalAddr1 = pCompanyRet.LegalAddr.Line1
            If pCompanyRet.LegalAddr.Line2 IsNot Nothing Then CompanyLegalAddr2 = pCompanyRet.LegalAddr.Line2
            If pCompanyRet.LegalAddr.Line3 IsNot Nothing Then CompanyLegalAddr3 = pCompanyRet.LegalAddr.Line3
            If pCompanyRet.LegalAddr.Line4 IsNot Nothing Then CompanyLegalAddr4 = pCompanyRet.LegalAddr.Line4
            If pCompanyRet.LegalAddr.City IsNot Nothing Then CompanyLegalCity = pCompanyRet.LegalAddr.City
            ' Both legal fields are cleared first, and CompanyLegalProvince then copies
            ' CompanyLegalState, so both hold the same subdivision code.
            CompanyLegalProvince = "" : CompanyLegalState = ""
            On Error Resume Next
            aQBCom.QBGetVal(pCompanyRet.LegalAddr.CountrySubDivisionCode, CompanyLegalState, False, False, False)
            On Error GoTo L1

            CompanyLegalProvince = CompanyLegalState
            If pCompanyRet.LegalAddr.PostalCode IsNot Nothing Then CompanyLegalPostalCode = pCompanyRet.LegalAddr.PostalCode
            If pCompanyRet.LegalAddr.Country IsNot Nothing Then s2 = pCompanyRet.LegalAddr.Country
        End If

        WhereAT = "PCR, Line For Cust "
        If pCompanyRet.CompanyAddr IsNot Nothing Then
            If pCompanyRet.CompanyAddr.Line1 IsNot Nothing Then s = (pCompanyRet.CompanyAddr.Line1)
            If pCompanyRet.CompanyAddr.Line2 IsNot Nothing Then s2 = (pCompanyRet.CompanyAddr.Line2)
            If pCompanyRet.CompanyAddr.Line3 IsNot Nothing Then s3 = (pCompanyRet.CompanyAddr.Line3)
            If pCompanyRet.CompanyAddr.Line4 IsNot Nothing Then s4 = pCompanyRet.CompanyAddr.Line4
            If pCompanyRet.CompanyAddr.City IsNot Nothing Then s5 = pCompanyRet.CompanyAddr.City

            ' The subdivision code is read only when DoingQBOE is False.
            If Not DoingQBOE Then
                s6 = ""
                On Error Resume Next
                aQBCom.QBGetVal((pCompanyRet.CompanyAddr.CountrySubDivisionCode), s6, False, False, False)
                On Error GoTo L1
            End If

            If pCompanyRet.CompanyAddr.PostalCode IsNot Nothing Then s7 = (pCompanyRet.CompanyAddr.PostalCode)
            If pCompanyRet.CompanyAddr.Country IsNot Nothing Then s8 = pCompanyRet.CompanyAddr.Country
        End If

        WhereAT = "PCR, Phone "
        ' Phone, fax and email are copied only when present. A missing one keeps whatever the
        ' shared field held before.
        If pCompanyRet.PrimaryPhone IsNot Nothing Then
            CompanyPhone = pCompanyRet.PrimaryPhone.FreeFormNumber
        End If
        If pCompanyRet.Fax IsNot Nothing Then
            CompanyFax = pCompanyRet.Fax.FreeFormNumber
        End If
        If pCompanyRet.Email IsNot Nothing Then
            CompanyEmail = pCompanyRet.Email.Address
        End If

        If pCompanyRet.Email IsNot Nothing Then
            s = ""
            s = pCompanyRet.Email.Address
        End If

        If pCompanyRet.WebSite IsNot Nothing Then
            s6 = ""
            aQBCom.QBGetVal((pCompanyRet.WebSite.URI), s6, False, False, False)
        End If

        If QBCountry = "CA" Then
        End If


        If QBCountry = "US" Then
            If pCompanyRet.EmployerId IsNot Nothing Then
                s = pCompanyRet.EmployerId
            End If
        End If


        WhereAT = "PCR, Data Ext "

        ParseCompanyRet = True

L0:
        fnDebug("Parse Company Ret Exit " & CBool(ParseCompanyRet) & " " & pOutReason, 5, False, True, True, False)
        Exit Function
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Parse Company Ret Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then
            If Ern = 438 Or Ern = -2147220725 Then Resume Next
            Stop
            Resume
        End If
        ' Errors 438 and -2147220725 resume at the next statement, so one missing member does not
        ' stop the rest of the copy. Other errors set pOutReason and return through L0.
        If Ern = 438 Or Ern = -2147220725 Then Resume Next
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Resume L0
    End Function

    Public Function ParseCompanyRetXX(ByRef ResponseMsgSet As Company, ByRef Country As String, Optional ByRef pOutReason As String = "") As Object

        Dim i As Integer
        Dim o As Object

        fnDebug("Parse Company Ret Entered ", 5, False, True, True, False)

        On Error GoTo L0

        ' A Nothing ResponseMsgSet returns at once. Apart from this test, ResponseMsgSet is not
        ' read; the loop reads the shared ResponseList.
        If ResponseMsgSet Is Nothing Then
        Else

            For i = 0 To ResponseList.Count - 1

                If o.StatusCode = 0 Then

                    If o.Detail IsNot Nothing Then

                        CompanyRet = o.Detail
                        ' Country is forwarded, but the reason from ParseCompanyRet is not passed
                        ' back through pOutReason.
                        ParseCompanyRet(CompanyRet, Country)
                    End If

                End If


            Next

        End If
        Exit Function


L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Parse Company Query Sub Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Exit Function

    End Function


    ''' <summary>
    ''' Sends one Add through TheDataService for an invoice, check or bill, chosen by the first
    ''' letter of pID. It uses the header object the caller has already filled (InvoiceAddV3,
    ''' CheckAddV3 or BillAddV3) and attaches the current line list. Returns True only when the
    ''' service returns an object, which is also handed back in pOutRetObj.
    ''' </summary>
    Public Function qbDoRequestV3(Optional ByVal pID As String = "", Optional ByVal pGetLines As Boolean = False, Optional ByVal pRequestMsgSet As Object = Nothing, Optional ByVal pResponseMsgSet As Object = Nothing, Optional ByVal pClearDoing As Boolean = False, Optional ByVal pReportErr As Boolean = True, Optional ByRef pLineColl As Collection = Nothing, Optional ByVal pRetry As Boolean = False, Optional ByVal pIgnoreNotInList As Boolean = False, Optional ByVal pdoErrChecks As Boolean = False, Optional ByRef pOutListID As String = "", Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByVal pClearRequest As Boolean = True, Optional ByVal pXML As String = "", Optional ByRef pOutRetObj As Object = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        Dim TransType As String = pID
        Dim FirstLetter As String = ""
        Dim RetryCnt As Integer = 0
        Dim tickets As String
        Dim basesC As Integer = 0
        ' Outputs are cleared first so a failed call cannot return the ids or object from an
        ' earlier request.
        pOutReason = ""
        pOutEditSequence = ""
        pOutListID = ""
        pOutTxnID = ""
        pOutRetObj = Nothing


        ' An empty pID is reported and returns False before any connection check.
        If TransType = "" Then
            pOutReason = "No Transaction type "
            DoErrorsNoReturnCancelStop(pOutReason, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)
            GoTo QBDone
        End If

        ' TestIfRefreshRequired must succeed before anything is sent. On failure its reason is
        ' appended to the message and the function returns False.
        If Not TestIfRefreshRequired(False, "", 5, pOutReason) Then
            pOutReason = "Unable to connect to " & AccntAP & " Open failed and is not connected reason" & pOutReason
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & vbTab & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
            GoTo QBDone

        End If

        ' ToUpper makes the letter test case-insensitive, so "invoice" and "Invoice" both take the
        ' invoice branch. Any pID starting with C is sent as a Purchase, and any starting with B
        ' as a Bill.
        FirstLetter = Left(pID, 1).ToUpper

        ' The Deposit rename changes only TransType, which appears in messages. The branch is
        ' still chosen by the first letter of pID.
        If TransType = "Deposit" Then
            If DoingQBOE Then
                TransType = "GENERAL JOURNAL"
            End If

        End If

        Dim result
        ' Each pass makes one attempt. The loop ends through Exit Do when lines are missing, or at
        ' the retry test after the Try block.
        Do While (1)
            Try
                If FirstLetter = "I" Then
                    If IPPLineAR Is Nothing Then
                        pOutReason = "No Lines to add in " & TransType
                        DoErrorsNoReturnCancelStop(pOutReason, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)
                        Exit Do
                    End If

                    ' ToArray copies the list at send time, so later changes to IPPLineAR do not
                    ' alter the sent invoice. A repeated attempt copies the list again.
                    InvoiceAddV3.Line = IPPLineAR.ToArray

                    ' result keeps the request object so the Catch block can log it as XML when
                    ' the service rejects it.
                    result = InvoiceAddV3
                    InvoiceRetV3 = TheDataService.Add(Of Invoice)(InvoiceAddV3)
                    ' Success means the service returned an object that is not Nothing.
                    ' InvoiceRetV3 also stays set in the shared field for later code.
                    qbDoRequestV3 = InvoiceRetV3 IsNot Nothing
                    If qbDoRequestV3 Then pOutRetObj = InvoiceRetV3

                ElseIf FirstLetter = "C" Then


                    If IPPLinePurchaseAR Is Nothing Then
                        pOutReason = "No Purchase Lines to add in " & TransType
                        DoErrorsNoReturnCancelStop(pOutReason, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)
                        Exit Do
                    End If

                    CheckAddV3.Line = IPPLinePurchaseAR.ToArray

                    result = CheckAddV3

                    CheckRetV3 = TheDataService.Add(Of Purchase)(CheckAddV3)
                    qbDoRequestV3 = CheckRetV3 IsNot Nothing
                    If qbDoRequestV3 Then pOutRetObj = CheckRetV3

                ElseIf FirstLetter = "B" Then

                    If IPPLinePurchaseAR Is Nothing Then
                        pOutReason = "No Bill Lines to add in " & TransType
                        DoErrorsNoReturnCancelStop(pOutReason, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)
                        Exit Do
                    End If

                    BillAddV3.Line = IPPLinePurchaseAR.ToArray


                    result = BillAddV3

                    BillRetV3 = TheDataService.Add(Of Bill)(BillAddV3)
                    qbDoRequestV3 = BillRetV3 IsNot Nothing
                    If qbDoRequestV3 Then pOutRetObj = BillRetV3

                ElseIf FirstLetter = "xxxxxxxxxxx" Then

                ElseIf FirstLetter = "" Then
                    pOutReason = "Blank Trans/List function Record#=" & InCntWorkingOn

                    DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & pOutReason, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)

                    Exit Do

                Else
                    ' Any other first letter sends nothing, and the function returns False.
                    basesC = basesC
                End If
            Catch ex As Exception
                ' The message includes the shared record counter, name, reference number and date
                ' so the user can find the failing input row.
                pOutReason = "QB Do Requested failed doing a " & TransType & " " & ex.Message & " Record#=" & InCnt & " Name=" & TheName & " Ref#=" & TheRefNo & " Date=" & TheDate & vbCrLf
                Dim IdsEx As Intuit.Ipp.Exception.IdsException
                Dim exObj As Object = ex
                ' Only an IdsException with an inner exception adds the service detail to
                ' pOutReason. Any other exception just reports its own message.
                If TypeOf ex Is Intuit.Ipp.Exception.IdsException AndAlso ex.InnerException IsNot Nothing Then
                    IdsEx = ex
                    If MyTesting Then Stop
                    If result IsNot Nothing Then
                        fnDebug("QB Do Request XML=" & vbCrLf & XmlSerializeObj2String(result, "", ""), 5, False, True, True, False)
                    Else
                        fnDebug("QB Do Request Add Obj is nothing ", 5, False, True, True, False)
                    End If
                    pOutReason = pOutReason & IdsEx.InnerException.Message
                    ' Only the first entry of the inner exception's InnerExceptions is added, with
                    ' its Message and Detail, read through the late-bound exObj.
                    If exObj.InnerException.InnerExceptions IsNot Nothing AndAlso exObj.InnerException.InnerExceptions.Count > 0 Then pOutReason = pOutReason & " " & exObj.InnerException.InnerExceptions(0).Message & vbCrLf & exObj.InnerException.InnerExceptions(0).Detail
                End If
                DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheRefNo & vbTab & pOutReason, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
            End Try

            ' Another pass runs only when the shared Ern is 429, or Erd contains "throttle" in any
            ' case together with "003001", and RetryCnt is within nudThrottleRetries. With a limit
            ' of 3, RetryCnt values 0 to 3 all pass, giving up to 4 retries and 5 attempts.
            If Not ((Ern = 429 OrElse (InStr(LCase(Erd), "throttle") > 0 AndAlso InStr(Erd, "003001") > 0)) AndAlso RetryCnt <= FormMain.nudThrottleRetries.Value) Then Exit Do
            fnDebug("Throttle threshold, sleeping " & FormMain.nudThrottleRetrySecs.Value & " seconds retrycnt=" & RetryCnt & " Err=" & Ern & " " & Erd & " " & pOutReason, 5, False, True, True, False)
            RetryCnt += 1
            LabelUpdate(lblMsgCurr, "Throttle threshold reached, sleeping 1 min retrycnt=" & RetryCnt, True, False, 5, True)
            ' The seconds setting is multiplied by 1000 before Sleep, so a setting of 60 becomes
            ' 60000.
            Sleep(CInt(1000 * FormMain.nudThrottleRetrySecs.Value))
        Loop

QBDone:
        fnDebug("QB Do Request Exit " & (qbDoRequestV3 & " " & pOutReason), 5, False, True, True, False)
        Exit Function

    End Function


    ''' <summary>
    ''' Picks the entity by the shared DoingTrns string rather than pID, and sends every type with
    ''' IPPLineAR. Errors go to the L21 handler, which reports them and returns False.
    ''' </summary>
    Public Function qbDoRequestV3Old(Optional ByVal pID As String = "", Optional ByVal pGetLines As Boolean = False, Optional ByVal pRequestMsgSet As Object = Nothing, Optional ByVal pResponseMsgSet As Object = Nothing, Optional ByVal pClearDoing As Boolean = False, Optional ByVal pReportErr As Boolean = True, Optional ByRef pLineColl As Collection = Nothing, Optional ByVal pRetry As Boolean = False, Optional ByVal pIgnoreNotInList As Boolean = False, Optional ByVal pdoErrChecks As Boolean = False, Optional ByRef pOutListID As String = "", Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByVal pClearRequest As Boolean = True, Optional ByVal pXML As String = "", Optional ByRef pOutRetObj As Object = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo L21
        Dim i As Integer = 0

        Dim tickets As String
        Dim basesC As Integer = 0
        pOutReason = ""
        pOutEditSequence = ""
        pOutListID = ""
        pOutTxnID = ""
        pOutRetObj = Nothing

        ' TransType comes from the shared RequestMsgSet, not pRequestMsgSet, and is used only for
        ' comparison; the Select below still switches on DoingTrns.
        Dim TransType As String = DoingTrns
        Dim RequestMsgStr As String
        If RequestMsgSet IsNot Nothing Then
            RequestMsgStr = RequestMsgSet.ToString()
            sAR = Split(RequestMsgStr, ".")

            ' A string such as "Intuit.Ipp.Data.Invoice" splits into four parts, and the last
            ' part, "Invoice", is kept.
            If sAR.Length > 1 Then TransType = sAR(sAR.Length - 1)
            If TransType <> DoingTrns Then

                basesC = basesC
            End If

        End If


        ' Unlike qbDoRequestV3, every type here, checks included, needs IPPLineAR. A Nothing list
        ' returns False before the Select.
        If IPPLineAR Is Nothing Then
            pOutReason = "No Lines to add in " & DoingTrns
            DoErrorsNoReturnCancelStop(pOutReason, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)
            GoTo L20
        End If

        ' This changes the shared DoingTrns itself, so the rename to "JOURNAL ENTRY" remains for
        ' later code, and the Select then sends a journal entry.
        If DoingTrns = "Deposit" Then
            If DoingQBOE Then
                DoingTrns = "JOURNAL ENTRY"
            End If

        End If

        Dim result
        ' Case labels are compared exactly under the default binary compare, so "invoice" or
        ' "INVOICE" matches no case and sends no request.
        Select Case DoingTrns
            Case "SalesReceipt"
                SalesReceiptAddV3.Line = IPPLineAR.ToArray
                result = SalesReceiptAddV3
                SalesReceiptRetV3 = TheDataService.Add(Of SalesReceipt)(SalesReceiptAddV3)
                qbDoRequestV3Old = SalesReceiptRetV3 IsNot Nothing
                If qbDoRequestV3Old Then pOutRetObj = SalesReceiptRetV3

            Case "JOURNAL ENTRY", "GENERAL JOURNAL"
                JournalEntryAdd.Line = IPPLineAR.ToArray
                result = JournalEntryAdd
                JournalEntryRetV3 = TheDataService.Add(Of JournalEntry)(JournalEntryAdd)
                qbDoRequestV3Old = JournalEntryRetV3 IsNot Nothing
                If qbDoRequestV3Old Then pOutRetObj = JournalEntryRetV3


            Case "CHEQUE", "CHECK"

                CheckAddV3.Line = IPPLineAR.ToArray
                result = CheckAddV3
                CheckRetV3 = TheDataService.Add(Of Purchase)(CheckAddV3)
                qbDoRequestV3Old = CheckRetV3 IsNot Nothing
                If qbDoRequestV3Old Then pOutRetObj = CheckRetV3

            Case "Invoice"
                InvoiceAddV3.Line = IPPLineAR.ToArray
                result = InvoiceAddV3
                InvoiceRetV3 = TheDataService.Add(Of Invoice)(InvoiceAddV3)
                qbDoRequestV3Old = InvoiceRetV3 IsNot Nothing
                If qbDoRequestV3Old Then pOutRetObj = InvoiceRetV3

            Case "CreditMemo", "CREDIT MEMO"

                CreditMemoAddV3.Line = IPPLineAR.ToArray
                result = CreditMemoAddV3
                CreditMemoRetV3 = TheDataService.Add(Of CreditMemo)(CreditMemoAddV3)
                qbDoRequestV3Old = CreditMemoRetV3 IsNot Nothing
                If qbDoRequestV3Old Then pOutRetObj = CreditMemoRetV3
            Case "Payment"
                ReceivePaymentAddV3.Line = IPPLineAR.ToArray
                result = ReceivePaymentAddV3
                ReceivePaymentRetV3 = TheDataService.Add(Of Payment)(ReceivePaymentAddV3)
                qbDoRequestV3Old = ReceivePaymentRetV3 IsNot Nothing
                If qbDoRequestV3Old Then pOutRetObj = ReceivePaymentRetV3


            Case "xxxxxxxxxxx"

            Case ""
                pOutReason = "Blank Trans/List function Record#=" & InCntWorkingOn

                DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & pOutReason, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)

            Case Else
                basesC = basesC
        End Select

L20:
        fnDebug("QB Do Request Exit " & (qbDoRequestV3Old & " " & pOutReason), 5, False, True, True, False)
        Exit Function
L21:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "QB Do Request Err=" & Ern & " " & Erd
        If MyTesting Then Stop
        ' For a "BadRequest" error, the newest Response*.txt in the Ids log folder is searched for
        ' duplicate-document text. The message then lists likely causes.
        If Erd = "BadRequest" Then
            tickets = GetNewestFileDataByName("C:\000IdsLogs", sAR, "Response*.txt", pOutReason)
            If tickets <> "" Then

                If tickets.Contains("Duplicate Document Number Error") Then Msg = "Duplice Reference/Document Number not allowed in QB " & vbCrLf & Msg
            End If

            Dim e As Object = Err
            Msg = Msg & vbCrLf & "This error comes from QB Some Possible reasons for this error "
            Msg = Msg & vbCrLf & "Duplicate Reference Numbers may not be allowed "


        End If
        ' result holds the last request object assigned before the failure, or Nothing if the
        ' error came earlier.
        fnDebug("XML add=" & vbCrLf & XmlSerializeObj2String(result, "", ""), 5, False, True, True, False)
        pOutReason = Msg

        DoErrorsNoReturnStdCancel(Msg, ErrorToString(), "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
        ' retB is the shared dialog answer. On Cancel the reason is also shown in FormMain.lblMsg
        ' before the function returns through L20.
        If retB = MsgBoxResult.Cancel Then

            FormMain.lblMsg.Text = pOutReason

        End If
        Resume L20

    End Function

    ''' <summary>
    ''' Serializes _ippRealmOAuthProfile to XML, encrypts it with TheCyberKey and writes it to pFFn,
    ''' else to OAuthProfileFFn, else to ProdPath plus OAuthProfileFn. readProfileFromDisk reverses
    ''' these steps. Returns True only after the bytes are written.
    ''' </summary>
    Public Function saveProfileToDisk(Optional ByVal pFFn As String = "", Optional ByVal pDontSaveNameBol As Boolean = False, Optional ByRef pOutOAuthFn As String = "", Optional ByRef pOutReason As String = "") As Boolean

        pOutOAuthFn = ""


        ' A current profile path starting with "-" blocks every save, even when pFFn names another
        ' file.
        If OAuthProfileFFn <> "" AndAlso OAuthProfileFFn.StartsWith("-") Then
            pOutReason = "- name " & OAuthProfileFFn
            Return False
        End If

        TheFFN = ProdPath & OAuthProfileFn


        If pFFn <> "" Then
            TheFFN = pFFn
        Else
            If OAuthProfileFFn <> "" Then
                TheFFN = OAuthProfileFFn
            End If
        End If


        ' A chosen path starting with "-" returns False without creating a file.
        If TheFFN <> "" AndAlso TheFFN.StartsWith("-") Then
            GoTo L0
        End If

        If thisPV >= 9 Then

        End If


        Dim file As Object
        ' File.Create truncates an existing file at once. A failure in serialization or encryption
        ' below, including a Nothing _ippRealmOAuthProfile, leaves an empty or partial file. The
        ' Try has no Catch, so the exception reaches the caller after the file is disposed.
        file = System.IO.File.Create(TheFFN)

        Try
            Dim xml As New XmlSerializer(_ippRealmOAuthProfile.GetType())
            Dim sww As New StringWriter()
            xml.Serialize(sww, _ippRealmOAuthProfile)
            _IppOauthDeEncrytedRealmProfileStr = sww.ToString
            Dim s As String = StringCipher.Encrypt(sww.ToString, TheCyberKey)
            ' Each character of the encrypted string is copied as its two UTF-16 bytes, so a
            ' 100-character string becomes 200 bytes. readProfileFromDisk reads the file back with
            ' Encoding.Unicode to match.
            Dim encrypted As Byte() = New Byte(s.Length * 2 - 1) {}
            Buffer.BlockCopy(s.ToCharArray, 0, encrypted, 0, encrypted.Length)
            s = ""

            file.Write(encrypted, 0, encrypted.Length)

            ' A name containing "~~~" is written but not made the default, so the next save
            ' without a path still goes to the previous OAuthProfileFFn.
            If pDontSaveNameBol = False AndAlso TheFFN.Contains("~~~") = False Then

                OAuthProfileFFn = TheFFN

                QBAPIV3Cl.OAuthProfileFFn = TheFFN   'set the default
            End If

            pOutOAuthFn = TheFFN
            ' On success pOutReason carries the profile's expiration date rather than an error.
            pOutReason = "Expiration Date=" & _ippRealmOAuthProfile.expirationDateTime

            saveProfileToDisk = True

        Finally
            If file IsNot Nothing Then file.Dispose()
        End Try


L0:

        fnDebug("save Profile to disk " & CBool(saveProfileToDisk) & " " & (pOutReason & " " & pOutOAuthFn), 5, False, True, True, False)
        Exit Function
    End Function

    ''' <summary>
    ''' Finds the saved OAuth profile, lets the user pick a company when per-company files exist,
    ''' then decrypts the file and deserializes it into a new IppRealmOAuthProfile. Returns Nothing
    ''' when the file is missing or empty, when "---NONE---" is chosen, on Stop, or after a reported
    ''' error. On success it records the file in QBAPIV3Cl and OAuthProfileFFn.
    ''' </summary>
    Public Function readProfileFromDisk(Optional ByVal pQBCompanySelectedFromForm As String = "", Optional ByRef pOutReason As String = "") As IppRealmOAuthProfile


        Dim i As Integer = 0
        Dim ii As Integer
        Dim ErrCnt As Integer
        Dim FFn As String = ""

        Dim O As IppRealmOAuthProfile = Nothing

        pOutReason = ""
        WhereAT = "rPFD, Entry"
        On Error GoTo L1


        ' The selection is cleared first, so without a picker choice the un-prefixed default
        ' profile name is read.
        QBCompanySelectedFromForm = ""
        FormMain.filFind.Path = ProdPath
        FormMain.filFind.Pattern = OAuthProfileFnPattern


        ' i is the number of entries that filFind lists for that path and pattern.
        i = FormMain.filFind.Items.Count

        If i > 0 Then
            If QBConnectionState = "" Then   '' no need for Realm ID to read multiple connection files
                fnDebug("Read Profile From Disk Reading " & ProdPath & CompanyNamesFn, 5, False, True, True, False)
                If File.Exists(ProdPath & CompanyNamesFn) Then
                    FFn = File.ReadAllText(ProdPath & CompanyNamesFn)
                    fnDebug("Read Profile From Disk Reading company " & FFn, 5, False, True, True, False)

                End If

                ' Line breaks become commas before the split, so a file holding "A" and "B" on two
                ' lines gives "A" and "B".
                QBCompanySelectedFromFormAR = Split(Replace(FFn, vbCrLf, ","), ",")

                ' Sizes the array to one slot per matching profile file. With no Preserve, the
                ' values from the Split above are discarded, and each slot is filled in the loop
                ' below.
                ReDim QBCompanySelectedFromFormAR(i - 1)

                For ii = 0 To i - 1
                    ' OAuthProfileFn is 18 characters long, so for "Shop1_LanviToProfile.dat" (24
                    ' characters) Left keeps 24 - 18 - 1 = 5 characters, which is "Shop1".
                    FFn = FormMain.filFind.Items(ii).ToString
                    ' Strips the fixed suffix and the "_" before it. For example,
                    ' "Shop1_LanviToProfile.dat" is 37 chars, and 37 - 32 - 1 = 4
                    ' leaves "Shop1".
                    FFn = Trim(Left(FFn, FFn.Length - OAuthProfileFn.Length - 1))
                    QBCompanySelectedFromFormAR(ii) = FFn

                Next


                If QBCompanySelectedFromFormAR.Length > 0 Then
                    WhereAT = "rPFD, Process Multiple Files "

                    ' Logical_Form_Load prepares the picker. Only a True result leads to showing
                    ' the picker or using pQBCompanySelectedFromForm.
                    Dim rslt As Boolean = FormQBCompanyWhich.Logical_Form_Load(pOutReason)

                    If rslt Then
                        ' A picker already on screen is brought forward rather than shown again,
                        ' and the code continues with whatever QBCompanySelectedFromForm holds.
                        If frmQBCompanyWhich.Visible Then
                            frmQBCompanyWhich.BringToFront()

                        Else
                            DoEvents()
                            ' A pending Stop cancels the read: bStopIgnore is cleared, retB is set
                            ' to Cancel, and Nothing is returned.
                            If bStop Then
                                bStopIgnore = False
                                retB = MsgBoxResult.Cancel
                                GoTo L0
                            End If
                            ' A company supplied by the caller bypasses the modal picker.
                            ' Otherwise the picker is shown modally after a two-second pause.
                            If pQBCompanySelectedFromForm = "" Then
                                Sleep(2000)
                                Microsoft.VisualBasic.Compatibility.VB6.ShowForm(FormQBCompanyWhich, Microsoft.VisualBasic.Compatibility.VB6.FormShowConstants.Modal)
                            Else
                                QBCompanySelectedFromForm = pQBCompanySelectedFromForm
                            End If


                        End If
                        fnDebug("Read Profile From Disk Reading " & QBCompanySelectedFromForm, 5, False, True, True, False)
                        ' Choosing ---NONE--- in the picker returns Nothing with a reason.
                        If QBCompanySelectedFromForm = "---NONE---" Then
                            pOutReason = "Don't open ---NONE---" 'close down
                            GoTo L0
                        End If

                        If QBCompanySelectedFromForm <> "" Then
                            ' The "_" restores the separator stripped from the file names, so
                            ' "Shop1" becomes "Shop1_" before it is cleaned and joined to
                            ' OAuthProfileFn.
                            QBCompanySelectedFromForm = QBCompanySelectedFromForm & "_"
                        End If


                    End If
                End If
            End If
        End If
        TheFFN = ProdPath & MakeCleanFileName(QBCompanySelectedFromForm, "\/:*?""<>|", "_") & OAuthProfileFn
        fnDebug("Read Profile From Disk Reading Clean file " & TheFFN, 5, False, True, True, False)


        ' If a chosen company's file is missing, the function returns Nothing and does not fall
        ' back to the default profile. With no company chosen, a missing default file also returns
        ' Nothing.
        If QBCompanySelectedFromForm <> "" AndAlso Not File.Exists(TheFFN) Then
        Else
            If Not File.Exists(TheFFN) Then GoTo L0

            WhereAT = "rPFD, Crypt "

            Dim s As String = File.ReadAllText(TheFFN, System.Text.Encoding.Unicode)
            ' An empty file returns Nothing before decryption.
            If s.Length = 0 Then
                GoTo L0
            End If
            fnDebug("Read Profile From Disk have data " & s.Length, 5, False, True, True, False)

            Dim uc As String = StringCipher.Decrypt(s, TheCyberKey, True, "")
            ' The shared file names are updated before deserializing, so they point at this file
            ' even if the XML then fails to deserialize.
            QBAPIV3Cl.OAuthProfileFFn = TheFFN   'set the default
            QBAPIV3Cl.OAuthProfileFn = MakeCleanFileName(QBCompanySelectedFromForm, "\/:*?""<>|", "_") & OAuthProfileFn
            Dim sr As New StringReader(uc)

            uc = ""

            Dim xml As New XmlSerializer(New IppRealmOAuthProfile().GetType())

            O = CType(xml.Deserialize(sr), IppRealmOAuthProfile)

            ' The combo shows the selection with its trailing "_", for example "Shop1_", or an
            ' empty text when no company was chosen.
            FormMain.cboCompanyCurr.Text = QBCompanySelectedFromForm
            OAuthProfileFFn = QBAPIV3Cl.OAuthProfileFFn
            ii = ii
        End If
L0:
        Return O

L1:


        ErrCnt += 1

        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "read Profile From Disk err=" & Ern & " " & Erd
        If MyTesting Then Stop
        ' The modal-dialog error for an already visible picker is skipped. The shorter "already
        ' visible" error is retried at most twice, two seconds apart; ErrCnt is local, so the
        ' count restarts with each call.
        If Erd.Contains("Form that is already visible cannot be displayed as a modal dialog box") Then Resume Next

        If ErrCnt < 3 Then
            If Erd.Contains("Form that is already visible cannot be displayed") Then
                DoEvents()
                Sleep(2000)
                Resume

            End If
        End If

        ' Any other error, or a third failure, is reported, CloseEnd is called, and the function
        ' returns Nothing.
        DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & vbTab & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        CloseEnd()
        Exit Function
    End Function
End Module
