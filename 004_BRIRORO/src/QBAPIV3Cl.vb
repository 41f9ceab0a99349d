' Holds shared state for a QuickBooks Online link built on the Intuit IPP SDK and DevDefined
' OAuth: support flags, OAuth keys and service context, and caches of accounts, classes,
' customers, vendors, items, tax codes and tax rates kept as unsized arrays, Collections and
' Lists. Nearly every field is Shared, so all instances and callers read and write one copy, while
' a few (the Cust1 fields, CompanyInfo, AccountNoSubTypesAR and some others) belong to each
' instance. Creating an instance forces TLS 1.2. CountryHouseKeeper reads QBCountry, so QBCountry
' must be set first, and it then refreshes the default tax code names. Option Compare Text makes
' every string comparison in this class case-insensitive.
Option Compare Text

Imports System.Web
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Provider
Imports DevDefined.OAuth.Storage
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Utility
Imports Intuit.Ipp.GlobalTaxService
Imports Microsoft.VisualBasic.FileIO
Imports System.Net
Imports System.Net.Http
Imports Intuit.Ipp.Services
Imports System.Threading
Imports System.Net.Http.Headers
Imports System.Web.Script.Serialization

Partial Public Class QBAPIV3Cl

    Private iNop As Integer

#Region "Supported"

    Public Shared ProjectsEnabled As Boolean = False

    Public Shared ProjectsPrefixQB As String = "Project #" 'then project number
    Public Shared ProjectNamesNot2BUsed As Boolean = False

    ''' <summary>
    ''' The value is the literal text of its own name, so it is a fixed key rather than an ID looked
    ''' up at run time.
    ''' </summary>
    Public Const SHIPPING_ITEM_ID As String = "SHIPPING_ITEM_ID"

#End Region

#Region "AccCntChk; trial, expired etc..."

    ''' <summary>
    ''' Six account subtype names, each written as one word with no spaces. Unlike most fields here
    ''' this array is per instance, so each New QBAPIV3Cl gets its own copy filled from this list.
    ''' </summary>
    Public AccountNoSubTypesAR() As String = {"UndepositedFunds", "OpeningBalanceEquity", "RetainedEarnings", _
                                               "CashReceiptIncome", "CashExpenditureExpense", "ExchangeGainOrLoss"}
    Public Const Unauthorized401Con As String = "Unauthorized-401"
    Public Shared QBOSubscriptionStatus As String = ""
    ''' <summary>
    ''' Starts with a space and ends with "=", so text appended to it reads as " Company Info=value"
    ''' without any extra separator.
    ''' </summary>
    Public Shared TheCompanyInfoValuesStr As String = " Company Info="

#End Region 'AccCntChk; trial, expired etc...

#Region "Preferences Store in xeroapiv2cl as Xero has no preferences code"

    ''' <summary>
    ''' Empty until assigned. CountryHouseKeeper skips its work only when this equals "US" and pDoUS
    ''' is False, so an empty or non-US value lets the tax load run.
    ''' </summary>
    Public Shared QBCountry As String = ""
    Public Shared QBHomeCurrencyCode As String = ""
    Public Shared QBHomeCurrencyName As String = ""
    Public Shared MinorVersion As String = ""
    Public Shared ThePreferences As Intuit.Ipp.Data.Preferences = Nothing
    Public Shared ThePreferencesOtherPrefsDict As Dictionary(Of String, String) = Nothing

#End Region '" QBO has Preferences "

#Region "Product Restrictions Flags"


    Public Shared ItemCategorySupported As Boolean = False
    Public Shared QBOIsTrial As Boolean = False
    Public Shared QBOIsExpired As Boolean = False

    Public Shared OnlyUseAST As Boolean = False 'dont use PST or GSt only AST (QBO)

#End Region

#Region "Custom Fields-can be generic later-Currently numbered"

    ''' <summary>
    ''' Fixed at 31. The custom-field arrays below are declared without a size and stay Nothing
    ''' until assigned, so indexing any of them before that throws a NullReferenceException.
    ''' </summary>
    Public Const CustFldsMax As Integer = 31
    Public Shared CustFldAR() As String
    Public Shared CustFldTypeAR() As String
    Public Shared CustFldNoAR() As Integer

    Public Shared cfNdx As Short
    Public Shared cf4Cndx As Short
    Public Shared cf4Indx As Short
    Public Shared cf4VNdx As Short

    Public Shared CustFldUserAR() As String
    Public Shared CustFld4ItemsAR() As String

    Public Shared CustFld4CustAR() As String = Nothing
    Public Shared CustFld4VendAR() As String = Nothing
    Public Shared CustFld4CustQBONameAR() As String = Nothing
    Public Shared CustFld4CustInUseAR() As Boolean = Nothing

    Public Shared FixAccount4NumSpBol As Boolean

#End Region

#Region "Company Related"

    Public Shared CompanyRet As Company = Nothing
    Public Shared CompanyQuery As Company = Nothing
    Public Shared CompanyRetList As List(Of Company) = Nothing


#End Region

#Region "Item Related, outside Items"

    Public Shared ItemsRetLO As List(Of Item) = Nothing

#End Region

#Region "Sales Tax Related"

    Public Shared AutomatedSalesTaxSupported As Boolean = False
    Public Shared AutomatedSalesTaxSetup As Boolean = False
    Public Const ASTWorkAroundTaxCodeNm As String = "Sales Tax Code"

#End Region

#Region "Currency Related"

    Public Shared IsQBMultiCurrencySupported As Boolean = False


#End Region

#Region "For Transactions"

    ''' <summary>
    ''' Shared scratch values for the transaction being built. Several amounts exist both as text
    ''' and as Double (PriceStr/PriceDbl, QtyStr/QtyDBL, CostStr/CostDbl, LineAmtStr/LineAmtDbl).
    ''' Nothing here keeps a pair in step, so the two agree only if the caller sets both.
    ''' </summary>
    Public Shared TxnLineID As String
    Public Shared TxnId As String
    Public Shared Template As String
    Public Shared EditSequence As String
    Public Shared ListID As String
    Public Shared PriceStr As String
    Public Shared QtyStr As String
    Public Shared PoNum As String
    Public Shared Contact As String
    Public Shared AmtStr As String
    Public Shared SoNum As String
    Public Shared CostStr As String
    Public Shared CostDbl As Double
    Public Shared CostAmtStr As String
    Public Shared CostAmtDbl As Double
    Public Shared QtyDBL As Double
    Public Shared QtyReservedDbl As Double
    Public Shared PriceDbl As Double
    Public Shared LineAmtStr As String
    Public Shared LineAmtDbl As Double

#End Region

#Region "QBO Errors; statics"

    Public Const ErrFunctionNotSupported438 As Short = 438

#End Region

#Region "Is Sandbox?"
    ''' <summary>
    ''' Has no initializer, so it is False until assigned.
    ''' </summary>
    Public Shared IsSandbox As Boolean

#End Region

#Region "Not in Version Errors"

    ''' <summary>
    ''' The eight-digit hex literal is read as a 32-bit pattern, so the stored Integer is negative
    ''' rather than a large positive number.
    ''' </summary>
    Public Const qbErrNotInVer As Integer = &H8004030B

#End Region

#Region "List Related Errors"

    ''' <summary>
    ''' Both list constants hold -9992999, so a test against either one also matches the other. The
    ''' value lies far below any array index.
    ''' </summary>
    Public Const ListLookedUpAndFailedCon As Integer = -9992999
    Public Const thisItemNdxAlreadyDoneCon As Integer = -9992999

#End Region

#Region "Item Qty safe to sell types"
    ''' <summary>
    ''' Per-instance array of item types. It is Nothing until filled, so a membership test on it
    ''' needs a Nothing check first.
    ''' </summary>
    Public SupQtyTypesAR() As Intuit.Ipp.Data.ItemTypeEnum
#End Region

#Region "Items"

    ''' <summary>
    ''' Declares three Shared String fields in one statement. Inside this class the name Item refers
    ''' to this String field, which is why ItemObj spells out Intuit.Ipp.Data.Item in full.
    ''' </summary>
    Public Shared ItemName, Item, ItemTypeStr As String
    Public Shared ItemObj As Intuit.Ipp.Data.Item

#End Region '"Items"

#Region "General"

    Public Shared MyTesting As Boolean
    ''' <summary>
    ''' Shared fields are one copy per application domain, so in a web app every request sees and
    ''' changes the same values.
    ''' </summary>
    Public Shared ThisIsAWebApp As Boolean
    Private lblMsgText As String

    Public Const DeliverMethodEmailCon As String = "Email"
    Public Const DeliverMethodPrintCon As String = "Print"
    Public Const DeliverMethodNoneCon As String = "None"

    Public encryptedRealmProfile As String = ""

#End Region

#Region "OAuthNStuffAsOf 20110810"
    Public Shared Desc As String = ""
    Public Shared OAuthProfileFn As String = ""
    Public Shared OAuthProfileFFn As String = ""

    ''' <summary>
    ''' The only flag in this region that starts as True.
    ''' </summary>
    Public Shared DoingQBOE As Boolean = True
    ''' <summary>
    ''' The context, data service, REST profile and realm OAuth profile all start as Nothing. Any
    ''' call through TheDataService before it is assigned throws a NullReferenceException.
    ''' </summary>
    Public Shared theContext As ServiceContext = Nothing
    Public Shared TheDataService As DataService = Nothing
    Public Shared TheRestProfile As RestProfile = Nothing
    Public Shared _ippRealmOAuthProfile As IppRealmOAuthProfile = Nothing

    Public Shared TheRealmID As String = ""

    ''' <summary>
    ''' Keys and tokens start empty. Being Shared, one set serves every instance, so assigning new
    ''' values replaces them for all callers at once.
    ''' </summary>
    Public Shared accessToken As String = ""
    Public Shared accessTokenSecret As String = ""
    Public Shared consumerKey As String = ""
    Public Shared consumerSecret As String = ""

    Public Shared TheCyberKey As String = ""
    Public Shared TheConsumerKey As String = ""
    Public Shared TheConsumerSecret As String = ""
    Public Shared TheApplicationToken As String = ""

#End Region

#Region "Terms Related"

    Public Shared TermNameAR() As String
    Public Shared TermDaysAR() As String
    Public Shared TermIDAR() As String
    Public Shared TermSyncTokenAR() As String
    Public Shared TermTypeStrAR() As String
    Public Shared TermConfirmedAR() As Boolean
    Public Shared TermNdx As Integer
    Public Shared TermListOf As List(Of Intuit.Ipp.Data.Term)

    ''' <summary>
    ''' Starts at -33, below any array index, so it can never be mistaken for a real term position.
    ''' </summary>
    Public Shared ThisTermNdx As Integer = -33
    ''' <summary>
    ''' Microsoft.VisualBasic.Collection counts from 1, unlike the zero-based arrays and Lists
    ''' beside it. A position in a Collection therefore cannot be used as an array index without an
    ''' offset.
    ''' </summary>
    Public Shared TermCollection As Collection = Nothing


#End Region '"Terms Related"

#Region "Query Limits"

    ''' <summary>
    ''' Holds 1000 as text rather than as a number.
    ''' </summary>
    Public Const QBOGetLimit As String = "1000"

#End Region

#Region "Company >1 Retrieve and choose"

    ''' <summary>
    ''' Per-instance, unlike the shared QBCompanyInfoLO list below, so a company stored on one
    ''' instance is not seen by another.
    ''' </summary>
    Public CompanyInfo As Intuit.Ipp.Data.CompanyInfo = Nothing

    Public Shared QBCompanyName As String = ""
    Public Shared QBCompanyID As String = ""
    Public Shared QBCompanyInfoLO As List(Of Intuit.Ipp.Data.CompanyInfo) = Nothing

#End Region

#Region "Bill Payment Related"

    Public BillPaymentCollection As Collection

#End Region

#Region "Account Related"

    ''' <summary>
    ''' These are the bare middle-dot character and the same dot padded with one space on each side.
    ''' Both are Private, so only members of QBAPIV3Cl can use them.
    ''' </summary>
    Private Const QBAccntSepChr As String = "·"
    Private Const QBAccntSepString As String = " · "

    ''' <summary>
    ''' Account arrays start as Nothing and the counters start at 0, since none of them has an
    ''' initializer.
    ''' </summary>
    Public Shared AccountsListOf As List(Of Intuit.Ipp.Data.Account)
    Public Shared AccountFNAR() As String
    Public Shared AccountNameAR() As String
    Public Shared AccountNumAR() As String
    Public Shared AccountDescAR() As String
    Public Shared AccountIDAR() As String
    Public Shared AccountSyncTokenAR() As String
    Public Shared AccountTypeStrAR() As String
    Public Shared AccountSubTypeStrAR() As String
    Public Shared AccountBankNumAR() As String
    Public Shared AccountARsAR() As String
    Public Shared AccountAPsAR() As String
    Public Shared AccountBanksAR() As String
    Public Shared AccountCreditCardsAR() As String
    Public Shared AccountTypeAR() As Intuit.Ipp.Data.AccountTypeEnum
    Public Shared AccountRetAR() As Intuit.Ipp.Data.Account
    Public Shared AccountNdx As Integer
    Public Shared AccountAPsNdx As Integer
    Public Shared AccountARsNdx As Integer
    Public Shared AccountBanksNdx As Integer
    Public Shared AccountCreditCardsNdx As Integer
    ''' <summary>
    ''' Unlike ThisDepartmentNdx, ThisCurrencyNdx or ThisTaxCodeNdx, this index starts at 0, which
    ''' is a valid first index. The same holds for ThisClassNdx, ThisCustomerNdx, ThisVendorNdx and
    ''' ThisEmployeeNdx. Their starting value alone cannot tell an unset index from the first entry.
    ''' </summary>
    Public Shared ThisAccntNdx As Integer
    Public Shared AccountCollection As Collection
    Public Shared AccountRet As Intuit.Ipp.Data.Account = Nothing

#End Region

#Region "Class Related"

    Public Shared ClassCollection As Collection
    Public Shared ClassListOf As List(Of Intuit.Ipp.Data.[Class])
    Public Shared ClassNameAR() As String
    Public Shared ClassFNAR() As String
    Public Shared ClassIDAR() As String
    Public Shared ClassSyncTokenAR() As String
    Public Shared ClassConfirmedAR() As Boolean
    Public Shared ClassNdx As Integer
    Public Shared ThisClassNdx As Integer
    Public Shared ClassSupported As Boolean
    Public Shared ClassSupportedOnTxn As Boolean

#End Region

#Region "Exchange Rate Related"

    Public Shared ExchangeRateSourceCodeAR() As String
    Public Shared ExchangeRateKeyAR() As String
    Public Shared ExchangeRateRateDecAR() As Double
    Public Shared ExchangeRateAsOfDateAR() As Date
    Public Shared ExchangeRateNdx As Integer
    Public Shared ThisExchangeRateNdx As Integer
    Public Shared ExchangeRateLO As List(Of Intuit.Ipp.Data.ExchangeRate)
    Public Shared ExchangeRateCollection As Collection
    ''' <summary>
    ''' Nothing until created, so lookups need a Nothing check. A Dictionary throws
    ''' KeyNotFoundException on a missing key when read by indexer, while TryGetValue does not
    ''' throw.
    ''' </summary>
    Public Shared ExchangeRateDict As Dictionary(Of String, Double)

#End Region

#Region "Payment Method Related"

    Public Shared PaymentMethodCollection As Collection
    Public Shared PaymentMethodListOf As List(Of Intuit.Ipp.Data.PaymentMethod)
    Public Shared PaymentMethodNameAR() As String
    Public Shared PaymentMethodFNAR() As String
    Public Shared PaymentMethodIDAR() As String
    Public Shared PaymentMethodSyncTokenAR() As String
    Public Shared PaymentMethodConfirmedAR() As Boolean
    Public Shared PaymentMethodNdx As Integer
    Public Shared ThisPaymentMethodNdx As Integer

#End Region

#Region "Customer Related"

    Public Shared CustomerNameAR() As String
    Public Shared CustomerFNAR() As String
    Public Shared CustomerIDAR() As String
    Public Shared CustomerSyncTokenAR() As String
    ''' <summary>
    ''' The custom-field name and value arrays are two-dimensional. ReDim Preserve can only grow the
    ''' last dimension, so growing the first dimension needs a fresh array.
    ''' </summary>
    Public Shared CustomerCustomFldValuesAR(,) As String
    Public Shared CustomerCustomFldNamesAR(,) As String
    Public Shared CustomerAccntNoAR() As String
    Public Shared CustomerExtLinkAR() As String
    Public Shared CustomerEmailAR() As String
    Public Shared CustomerUserNameAR() As String
    Public Shared CustomerTaxNameAR() As String
    Public Shared CustomerTaxCodeAR() As String
    Public Shared CustomerTaxCodeIdAR() As String
    Public Shared CustomFldNames4CustomersCboAR() As String
    Public Shared CustomFldValues4CustomersCboAR() As String
    Public Shared CustomFldNames4ItemsCboAR() As String
    Public Shared CustomFldValues4ItemsCboAR() As String
    Public Shared CustomerDateTimeCreatedStrAR() As String
    Public Shared CustomerDateTimeModStrAR() As String
    Public Shared CustomerTermsAR() As String
    Public Shared CustomerDeliveryMethodAR() As String
    Public Shared CustomerCurrencyCodeAR() As String
    Public Shared CustomerCurrencyNameAR() As String
    Public Shared CustomerColPtrRel1AR() As Integer
    Public Shared CustomerCollection As Collection
    Public Shared CustomerConfirmedAR() As Boolean
    Public Shared CustomerTaxableAR() As Boolean
    Public Shared CustomerNdx As Integer
    Public Shared ThisCustomerNdx As Integer
    Public Shared CustomerTypeAR() As String
    Public Shared CustomerOtherPhAR() As String
    Public Shared CustomerRet As Intuit.Ipp.Data.Customer
    Public Shared ThisCustomerRet As Intuit.Ipp.Data.Customer
    Public Shared CustomerMod As Intuit.Ipp.Data.Customer
    Public Shared CustomerAdd As Intuit.Ipp.Data.Customer
    Public Shared CustomerRetList As List(Of Intuit.Ipp.Data.Customer)

    ''' <summary>
    ''' Per-instance customer fields. Cust1Ndx starts at -3, below any index, until a customer is
    ''' picked.
    ''' </summary>
    Public Cust1ListID As String
    Public Cust1Name As String
    Public Cust1Ndx As Integer = -3
    Public Cust1Ret As Intuit.Ipp.Data.Customer
    Public Cust1ListIDAR() As String
    Public Cust1RetAR() As Intuit.Ipp.Data.Customer

#End Region

#Region "Vendor Related"

    Public Shared VendorName As String
    Public Shared Vendor As String
    Public Shared VendorNameAR() As String
    Public Shared VendorFNAR() As String
    Public Shared VendorIDAR() As String
    Public Shared VendorSyncTokenAR() As String
    Public Shared VendorCurrencyNameAR() As String
    Public Shared VendorAccntNoAR() As String
    Public Shared VendorTaxIDAR() As String
    Public Shared VendorDateTimeCreatedStrAR() As String
    Public Shared VendorDateTimeModStrAR() As String
    Public Shared VendorTermsAR() As String
    Public Shared VendorTermsIdAR() As String
    Public Shared VendorConfirmedAR() As Boolean
    Public Shared ThisVendorNdx As Integer
    Public Shared VendorNdx As Integer
    Public Shared VendorCollection As Collection

#End Region

#Region "Tax Agency Related"

    Public Shared TaxAgencyName As String
    Public Shared TaxAgency As String
    Public Shared TaxAgencyNameAR() As String
    Public Shared TaxAgencyFNAR() As String
    Public Shared TaxAgencyIDAR() As String
    Public Shared TaxAgencySyncTokenAR() As String
    Public Shared TaxAgencyDateTimeCreatedStrAR() As String
    Public Shared TaxAgencyDateTimeModStrAR() As String
    Public Shared TaxAgencyConfirmedAR() As Boolean
    Public Shared ThisTaxAgencyNdx As Integer
    Public Shared TaxAgencyNdx As Integer
    Public Shared TaxAgencyCollection As Collection

#End Region

#Region "Department Related"

    Public Shared DepartmentName As String
    Public Shared DepartmentNameAR() As String
    Public Shared DepartmentFNAR() As String
    Public Shared DepartmentIDAR() As String
    Public Shared DepartmentSyncTokenAR() As String
    Public Shared DepartmentNdx As Integer
    Public Shared DepartmentCollection As Collection
    Public Shared DepartmentSupported As Boolean
    Public Shared AccountNumbersSupported As Boolean

    ''' <summary>
    ''' Starts at -3, below any array index, so no department counts as chosen until one is set.
    ''' </summary>
    Public Shared ThisDepartmentNdx As Integer = -3

#End Region

#Region "Currency Related"

    Public Shared CurrencyName As String
    Public Shared CompanyCurrencyNameAR() As String
    Public Shared CompanyCurrencyCodeAR() As String
    Public Shared CompanyCurrencyFNAR() As String
    Public Shared CompanyCurrencyIDAR() As String
    Public Shared CompanyCurrencySyncTokenAR() As String
    Public Shared CompanyCurrencyActiveBolAR() As Boolean
    Public Shared CompanyCurrencyNdx As Integer
    Public Shared CompanyCurrencyCollection As Collection

    ''' <summary>
    ''' Same -3 starting value as ThisDepartmentNdx.
    ''' </summary>
    Public Shared ThisCurrencyNdx As Integer = -3

#End Region

#Region "Employee Related"

    Public Shared EmployeeNameAR() As String
    Public Shared EmployeeFNameAR() As String
    Public Shared EmployeeLNameAR() As String
    Public Shared EmployeeMNameAR() As String
    Public Shared EmployeeIDAR() As String
    Public Shared EmployeeAccntNoAR() As String
    Public Shared EmployeeSyncTokenAR() As String
    Public Shared EmployeeCollection As Collection
    Public Shared EmployeeNdx As Integer
    Public Shared ThisEmployeeNdx As Integer

#End Region

#Region "Item Lists"

    Public Shared ItemOption As String
    Public Shared ItemOptionsAR() As String
    Public Shared ItemXNameAR() As String
    Public Shared ItemXFNAR() As String
    Public Shared ItemXIDAR() As String
    Public Shared ItemXDescAR() As String
    Public Shared ItemXDescPurchAR() As String
    Public Shared ItemXSyncTokenAR() As String
    Public Shared ItemXPriceAR() As String
    Public Shared ItemXCostAR() As String
    Public Shared ItemXTypeStrAR() As String
    Public Shared ItemXTypeCodeAR() As String
    Public Shared ItemXPrefVendorAR() As String
    Public Shared ItemXDBProdIDAR() As String
    Public Shared ItemXTaxCodeAR() As String
    Public Shared ItemXMPNAR() As String
    ''' <summary>
    ''' Two-dimensional like the customer custom-field arrays, with the same ReDim Preserve limit on
    ''' the first dimension.
    ''' </summary>
    Public Shared ItemXCustomFldValuesAR(,) As String
    Public Shared ItemXCustomFldNamesAR(,) As String
    Public Shared ItemXUOMAR() As String
    Public Shared ItemXUOMPOAR() As String
    Public Shared ItemXUOMPOEDIAR() As String
    Public Shared ItemXTypeAR() As Intuit.Ipp.Data.ItemTypeEnum
    Public Shared ItemXSalesAndPurchaseAR() As Boolean
    Public Shared ItemXConfirmedRecentAR() As Boolean
    Public Shared ItemXIsDupAR() As Boolean
    Public Shared ItemXConfirmedAR() As Boolean
    Public Shared ItemXTaxableAR() As Boolean
    Public Shared ItemX As Boolean
    ''' <summary>
    ''' These quantity arrays hold Strings. Each use needs a numeric conversion such as CDbl, which
    ''' parses according to the current culture's number format.
    ''' </summary>
    Public Shared ItemXPickQtyDblAR() As String
    Public Shared ItemXQtyOnHandDblAR() As String
    Public Shared ItemXQtyOnOrderDblAR() As String
    Public Shared ItemXQtyOnSalesOrderDblAR() As String
    Public Shared ItemXMICQtyDeltaThisCycleDBLAR() As String
    Public Shared ItemXMICQtyDeltaThisOrderDBLAR() As String
    Public Shared ItemXAccntIncomeAR() As String
    Public Shared ItemXAccntCOGSExpAR() As String
    Public Shared ItemXAccntAssetAR() As String
    Public Shared ItemXDateTimeCreatedStrAR() As String
    Public Shared ItemXDateTimeModStrAR() As String
    Public Shared ItemXSKUAR() As String
    Public Shared ItemXClassAR() As String
    Public Shared ItemXClassIDAR() As String
    Public Shared ItemXParentAR() As String
    Public Shared ItemXNameUCAR() As String
    Public Shared ItemXFNUCAR() As String
    Public Shared ItemXParentUCAR() As String
    Public Shared ItemXndx As Integer
    Public Shared ThisItemNdx As Integer

    Public Shared ItemServiceAdd As Intuit.Ipp.Data.Item
    Public Shared ItemServiceRet As Intuit.Ipp.Data.Item
    Public Shared ItemInventoryRet As Intuit.Ipp.Data.Item
    Public Shared ItemNonInventoryRet As Intuit.Ipp.Data.Item
    Public Shared ItemDiscountQuery As Intuit.Ipp.Data.Item
    Public Shared ItemDiscountRetList As Intuit.Ipp.Data.Item
    Public Shared ItemDiscountRet As Intuit.Ipp.Data.Item
    Public Shared ItemFixedAssetRet As Intuit.Ipp.Data.Item
    Public Shared ItemPaymentRet As Intuit.Ipp.Data.Item
    Public Shared ItemGroupRet As Intuit.Ipp.Data.Item
    Public Shared ItemSalesTaxQuery As Intuit.Ipp.Data.Item
    Public Shared ItemSalesTaxRet As Intuit.Ipp.Data.Item
    Public Shared ItemOtherChargeRet As Intuit.Ipp.Data.Item
    Public Shared ItemSalesTaxGroupRet As Intuit.Ipp.Data.Item
    Public Shared ItemServiceMod As Intuit.Ipp.Data.Item
    Public Shared ItemServiceRetList As List(Of Intuit.Ipp.Data.Item)
    Public Shared ItemNonInventoryRetList As List(Of Intuit.Ipp.Data.Item)
    Public Shared ItemInventoryRetList As List(Of Intuit.Ipp.Data.Item)
    Public Shared ItemSalesTaxGroupRetList As List(Of Intuit.Ipp.Data.Item)
    Public Shared ItemSalesTaxRetList As List(Of Intuit.Ipp.Data.Item)
    Public Shared ItemDiscountCollection As Collection
    Public Shared ItemPaymentCollection As Collection
    Public Shared ItemCollection As Collection
    Public Shared ItemInventoryUpdateCol As Collection
    Public Shared ItemSubNamesCollection As Collection
    Public Shared ItemNonInventoryCollection As Collection
    Public Shared ItemInventoryCollection As Collection
    Public Shared ItemServiceCollection As Collection
    Public Shared ItemGroupCollection As Collection
    Public Shared ItemInventoryAssemblyCollection As Collection
    Public Shared ItemOtherChargeCollection As Collection
    Public Shared ItemSalesTaxCollection As Collection
    Public Shared ItemSalesTaxGroupCollection As Collection
    Public Shared ItemFN As String
    Public Shared ItemRet As Intuit.Ipp.Data.Item
    Public Shared ItemInventoryMod As Intuit.Ipp.Data.Item
    Public Shared ItemNonInventoryMod As Intuit.Ipp.Data.Item
    Public Shared ItemNonInventoryAdd As Intuit.Ipp.Data.Item
    Public Shared ItemInventoryAssemblyAdd As Intuit.Ipp.Data.Item
    Public Shared ItemInventoryAssemblyLine As Intuit.Ipp.Data.Item
    Public Shared ItemSubTotalRet As Intuit.Ipp.Data.Item
    Public Shared ItemInventoryAssemblyMod As Intuit.Ipp.Data.Item
    Public Shared ItemInventoryAssemblyQuery As Intuit.Ipp.Data.Item
    Public Shared ItemInventoryAssemblyRet As Intuit.Ipp.Data.Item
    Public Shared ItemInventoryAssemblyRetList As List(Of Intuit.Ipp.Data.Item)
    Public Shared ItemInventoryAssemblyLineList As List(Of Intuit.Ipp.Data.Item)
    Public Shared ItemSubTotalCollection As Collection
    Public Shared BuildAssemblyCollection As Collection
    Public Shared ComponentItemLineCollection As Collection

#End Region

#Region "Categories Supported and if so what?"

    ''' <summary>
    ''' The category lists are created at declaration, so they start empty rather than Nothing and
    ''' can take Add calls without a check. Nothing here clears them, so entries stay until a caller
    ''' clears them.
    ''' </summary>
    Public Shared ItemXCategoryFNLO As New List(Of String)
    Public Shared ItemXCategoryNameLO As New List(Of String)
    Public Shared ItemXCategory1stObjLO As New List(Of Intuit.Ipp.Data.Item)
    Public Shared ItemXCategoryObjLO As New List(Of Intuit.Ipp.Data.Item)
    Public Shared ItemXCategoryIDLO As New List(Of Integer)

#End Region

#Region "Tax Code Related"

    Public Shared TaxCodeCollection As Collection
    Public Shared TaxCodeAR() As String
    Public Shared TaxCodeIDAR() As String
    Public Shared TaxCodeSyncTokenAR() As String
    ''' <summary>
    ''' The tax code Lists stay Nothing until assigned. CountryHouseKeeper tests the name lists with
    ''' IsNot Nothing before reading them.
    ''' </summary>
    Public Shared TaxCodeLO As List(Of Intuit.Ipp.Data.TaxCode)
    Public Shared TaxCodeZeroLO As List(Of Intuit.Ipp.Data.TaxCode)
    Public Shared TaxCodeNonZeroLO As List(Of Intuit.Ipp.Data.TaxCode)
    Public Shared TaxCodeZeroNameLO As List(Of String)
    Public Shared TaxCodeNonZeroNameLO As List(Of String)
    Public Shared TaxCodeIdLO As List(Of Integer)
    Public Shared TaxCodeZeroIdLO As List(Of Integer)
    Public Shared TaxCodeNoneZeroIdLO As List(Of Integer)

    ''' <summary>
    ''' These are Shared fields rather than Const, so CountryHouseKeeper can overwrite them. "TAX"
    ''' and "NON" stand until a load supplies names.
    ''' </summary>
    Public Shared TaxCodeTaxDefault As String = "TAX"
    Public Shared TaxCodeNonDefault As String = "NON"

    Public Shared TaxCodeNdx As Integer = 0
    ''' <summary>
    ''' The selected-index and default-index fields start at -3, below any index, while the running
    ''' counter TaxCodeNdx starts at 0.
    ''' </summary>
    Public Shared ThisTaxCodeNdx As Integer = -3
    Public Shared TaxCodeTaxDefaultNdx As Integer = -3
    Public Shared TaxCodeNonDefaultNdx As Integer = -3

#End Region

#Region "Tax Rate Related"

    Public Shared TaxRateCollection As Collection
    Public Shared TaxRateIdAR() As String
    Public Shared TaxRateNmAR() As String
    Public Shared TaxRateSyncTokenAR() As String
    Public Shared TaxRateValAR() As Decimal
    Public Shared TaxRateDateTimeCreatedStrAR() As Date
    Public Shared TaxRateConfirmedAR() As Boolean
    Public Shared TaxRateLO As List(Of Intuit.Ipp.Data.TaxRate)
    Public Shared TaxRateZeroLO As List(Of Intuit.Ipp.Data.TaxRate)
    Public Shared TaxRateNonZeroLO As List(Of Intuit.Ipp.Data.TaxRate)
    Public Shared TaxRateNonZeroNameLO As List(Of String)
    Public Shared TaxRateZeroNameLO As List(Of String)
    Public Shared TaxRateIDLo As List(Of Integer)
    Public Shared TaxRateZeroIdLO As List(Of Integer)
    Public Shared TaxRateNonZeroIdLO As List(Of Integer)

    Public Shared TaxRateNdx As Integer = 0
    ''' <summary>
    ''' The starting values -4 and -8 are both below any array index. With TaxRateDefaultId empty
    ''' and TaxRateDefaultDbl at 0.0, no default rate is in effect until one is set.
    ''' </summary>
    Public Shared ThisTaxRateNdx As Integer = -4
    Public Shared TaxRateDefaultId As String = ""
    Public Shared TaxRateDefaultNdx As Integer = -8
    Public Shared TaxRateDefaultDbl As Double = 0.0

#End Region

#Region "General Support Flags"

    Public Shared GeneralTruncNotSupported As Boolean

#End Region

#Region "Constructor"

    Public Sub New()
        ' Assigning SecurityProtocol replaces every enabled protocol with TLS 1.2 alone for the
        ' whole application domain, not just for this object. Because this runs on every New, it
        ' also undoes any other value set in between.
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
    End Sub

#End Region

#Region "Procedures"
#Region "CountryHouseKeeper"
    ''' <summary>
    ''' pDoUS forces the tax load even for a US company. pOutReason is ByRef so that any failure
    ''' text can reach the caller.
    ''' </summary>
    Public Shared Function CountryHouseKeeper(Optional pDoUS As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        ' Cleared first so the caller never sees a reason left over from an earlier call when the
        ' US early return is taken.
        pOutReason = ""
        ' no more Housekeeping tasks
        'done already or no company so dont do Canada
        If Not pDoUS AndAlso QBCountry = "US" Then Return True
        ' OkNow records whether the load succeeded, but it only feeds the debug line below. The
        ' return value does not depend on it.
        Dim OkNow As Boolean = False
        ' Example: QBCountry = "CA" with pDoUS False passes the US check above, so
        ' LoadTaxCodeAndRates runs. QBCountry = "us" with pDoUS False never reaches this line,
        ' because Option Compare Text makes "us" equal "US".
        If LoadTaxCodeAndRates(pDoUS, pOutReason) Then
            If TaxCodeZeroNameLO IsNot Nothing AndAlso TaxCodeZeroNameLO.Count > 0 Then
                ' The first name in the zero list becomes the non-tax default. If the list is
                ' empty or Nothing, the previous value stays, which is "NON" on a first run.
                TaxCodeNonDefault = TaxCodeZeroNameLO(0)
            End If
            If TaxCodeNonZeroNameLO IsNot Nothing AndAlso TaxCodeNonZeroNameLO.Count > 0 Then
                ' The first name in the non-zero list becomes the tax default. An empty or Nothing
                ' list leaves the previous value, "TAX" on a first run.
                TaxCodeTaxDefault = TaxCodeNonZeroNameLO(0)
            End If
            OkNow = True
        End If
        ' Logged on both outcomes, so a failed load shows up here with OkNow False, its reason and
        ' the country.
        CommonStubNew.fnDebug("Country House Keeper Exit " & OkNow & " " & pOutReason & " country=" & QBCountry, 5, False, True, True, False, False)
        ' Returns True on every path, including a failed load. Callers learn of a failure only
        ' through pOutReason or by checking the tax code lists.
        Return True
    End Function
#End Region
#End Region

End Class
