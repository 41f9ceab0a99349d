' Holds the program-wide shared state for working with QuickBooks through the QBFC16 interop
' library: target and detected version numbers, connection settings, error-code constants, lookup
' arrays, and one field for each request, return and list object a feature may use. Because a
' Module's members are shared and public, all code in the project reads and writes the same
' instances, so one workflow's query or response replaces whatever another left in that field. The
' QBFC flow these fields support runs from a RequestMsgSet field filled with requests, through the
' session's DoRequests call that returns the paired ResponseMsgSet, to its ResponseList, whose
' Response objects carry a Detail that is cast into the matching Ret or RetList field. Option
' Strict Off lets the many fields declared As Object be used with late binding.
Option Strict Off
Option Explicit On

Partial Module qbCommon
    ''' <summary>
    ''' Boolean fields start as False, so this flag reads False until some code assigns it.
    ''' </summary>
    Public IsDeliveryMethodNOTSupported As Boolean

    '------------------------------------------------------------------------
    ' Make QB version global for whole project
    '
    ' 0 = 1995;   1 = 1996;
    ' 2 = 1997;   3 = 1998;
    ' 4 = 1999;   5 = 2000;
    ' 6 = 2001;   7 = 2002;
    ' 8 = 2003;   9 = 2004;
    ' 10 = 2005; 11 = 2006;
    ' 12 = 2007; 13=2008 14=2009 15=2010
    '
    '------------------------------------------------------------------------
    Public Const qbVerMyMajor As Short = 13
    ''' <summary>
    ''' Read together with qbVerMyMajor as a major.minor pair, giving 13.0; being Const, the pair is
    ''' fixed when the program is built and cannot be raised at run time.
    ''' </summary>
    Public Const qbVerMyMinor As Short = 0

    ''' <summary>
    ''' Filled at run time with the highest qbXML version found, unlike the constant pair above; a
    ''' supported-version entry of "13.0" corresponds to major 13 and minor 0, the same values as
    ''' qbVerMyMajor and qbVerMyMinor. Both stay 0 until assigned.
    ''' </summary>
    Public QBXMLMaxVerMajor As Short
    Public QBXMLMaxVerMinor As Short

    '====================================================================================
    '------------------------------------------------------------------------
    'Company Query
    '
    '------------------------------------------------------------------------
    '====================================================================================
    Public CompanyQuery As Interop.QBFC16.ICompanyQuery

    ''' <summary>
    ''' QBFC follows a Query, RetList, Ret pattern: a Query request is appended to a message set,
    ''' the returned RetList is read with Count and a zero-based GetAt, and each element can be held
    ''' in the matching Ret field. The same pattern repeats for the other Query/RetList/Ret groups
    ''' in this module.
    ''' </summary>
    Public EmployeeQuery As Interop.QBFC16.IEmployeeQuery
    Public EmployeeRet As Interop.QBFC16.IEmployeeRet
    Public EmployeeRetList As Interop.QBFC16.IEmployeeRetList

    ''' <summary>
    ''' Collection fields are Nothing until assigned a New Collection, and the Visual Basic
    ''' Collection is indexed from 1, unlike QBFC lists and the arrays here, which start at 0.
    ''' </summary>
    Public EmployeeCollection As Collection
    Public EmployeeName As String
    ''' <summary>
    ''' The arrays are declared without bounds, so each is Nothing until a ReDim gives it a size;
    ''' indexing one before that throws a NullReferenceException.
    ''' </summary>
    Public EmployeeNameAR() As String
    Public EmployeeLastFirstAR() As String
    Public EmployeeBillingRateNameAR() As String
    Public EmployeeListIDAR() As String
    Public EmployeeEditSequenceAR() As String
    ''' <summary>
    ''' Boolean array, so any slot added by ReDim Preserve starts as False until set.
    ''' </summary>
    Public EmployeeUsingTimeBolAR() As Boolean
    Public EmpNdx As Integer
    Public ThisEmpNdx As Integer
    ''' <summary>
    ''' The three markers are fixed strings held as Const, so every comparison against them matches
    ''' only exactly that text.
    ''' </summary>
    Public Const OtherInd As String = "--Other--"
    Public Const Other1Ind As String = "--Other1--"
    Public Const Other2Ind As String = "--Other2--"

    ''' <summary>
    ''' Payroll wage items use the same RetList and Ret pairing as the other list queries;
    ''' ReturnedFullName is a single shared string, so each assignment replaces the previous value.
    ''' </summary>
    Public PayrollItemWageCol As Collection
    Public PayrollItemWageRetList As Interop.QBFC16.IPayrollItemWageRetList
    Public PayrollItemWageRet As Interop.QBFC16.IPayrollItemWageRet
    Public ReturnedFullName As String

    ' For ORNameTypes (V8)
    Public EntityQuery As Interop.QBFC16.IEntityQuery
    ''' <summary>
    ''' An entity query reaches its name filter through OREntityFilter, which is the QBFC choice
    ''' object for filtering by list ID or by name.
    ''' </summary>
    Public EntityFilter As Interop.QBFC16.IEntityFilter
    Public OREntityFilter As Interop.QBFC16.IOREntityFilter

    ''' <summary>
    ''' OREntityRet is a QBFC choice wrapper: which entity kind it holds is read from its ortype
    ''' before the matching member is taken, so reading the wrong member yields Nothing.
    ''' </summary>
    Public OREntityRet As Interop.QBFC16.IOREntityRet
    Public OREntityRetList As Interop.QBFC16.IOREntityRetList

    ''' <summary>
    ''' The single name and the array are set separately; nothing here keeps them in step.
    ''' </summary>
    Public QBCompanySelectedFromForm As String
    Public QBCompanySelectedFromFormAR() As String

    ''' <summary>
    ''' Unit-of-measure sets are read through the set query, then each set's related units and
    ''' default units are walked as lists of their own.
    ''' </summary>
    Public UnitOfMeasureQuery As Interop.QBFC16.IUnitOfMeasureSetQuery
    Public UnitOfMeasureSetAdd As Interop.QBFC16.IUnitOfMeasureSetAdd
    Public UnitOfMeasureSetRetList As Interop.QBFC16.IUnitOfMeasureSetRetList
    Public UnitOfMeasureSetRet As Interop.QBFC16.IUnitOfMeasureSetRet
    Public RelatedUnit As Interop.QBFC16.IRelatedUnit
    Public IRelatedUnitList As Interop.QBFC16.IRelatedUnitList
    Public DefaultUnitList As Interop.QBFC16.IDefaultUnitList
    Public DefaultUnitRet As Interop.QBFC16.IDefaultUnit
    Public UnitOfMeasureType As Interop.QBFC16.ENUnitOfMeasureType

    ''' <summary>
    ''' UOMNdx is a single shared index, so nested loops over these arrays must not both use it.
    ''' </summary>
    Public UnitOfMeasureSetCollection As Collection
    Public UnitOfMeasureCollection As Collection
    Public UOMIsUsingItemSets As Boolean
    Public UOMNdx As Integer
    Public UOMSetNameAR() As String
    Public UOMSetBaseAR() As String
    Public UOMSetBaseAbvAR() As String
    ''' <summary>
    ''' Conversion factors are kept as Double, while every other UOM array holds strings or enum
    ''' codes.
    ''' </summary>
    Public UOMConversionAR() As Double
    Public UOMRelNameAR() As String
    Public UOMRelAbvAR() As String

    Public UOMUsedForStrAR() As String
    Public UOMDefaultStrAR() As String
    Public UOMTypeStrAR() As String
    Public UOMTypeCodeAR() As Interop.QBFC16.ENUnitOfMeasureType

    ''' <summary>
    ''' Held as a single shared value until reassigned.
    ''' </summary>
    Public QBEditionStr As String
    Public TimeTrackingRet As Interop.QBFC16.ITimeTrackingRet

    '----------------------------------------------
    Public bTaxIsGroup As Boolean
    ''' <summary>
    ''' Like every field here, QBCountry starts as Nothing; a String comparison in Visual Basic must
    ''' therefore tolerate Nothing until it is set.
    ''' </summary>
    Public QBCountry As String

    ''' <summary>
    ''' Each returned amount is kept twice, once as Double and once as String; nothing here keeps
    ''' the two forms in agreement, so code that updates one must also update the other.
    ''' </summary>
    Public Tax2RetFromQBDbl As Double
    Public TaxTotRetFromQBDbl As Double
    Public AmtRetFromQBDbl As Double
    Public Tax1RetFromQBDbl As Double
    Public SubTotRetFromQBDbl As Double
    Public Tax2RetFromQBStr As String
    Public sQBRetTxnTaxTotal As String
    Public AmtRetFromQBStr As String
    Public Tax1RetFromQBStr As String
    Public SubTotRetFromQBStr As String


    ''' <summary>
    ''' Deposit request objects and the other-name objects share this spot but are separate QBFC
    ''' interfaces.
    ''' </summary>
    Public DepositAdd As Interop.QBFC16.IDepositAdd
    Public DepositLineAdd As Interop.QBFC16.IDepositLineAdd
    Public OtherNameAdd As Interop.QBFC16.IOtherNameAdd
    Public OtherNameRet As Interop.QBFC16.IOtherNameRet

    ''' <summary>
    ''' Bill-cache state: one Integer pointer and a set of String arrays; because the arrays are
    ''' sized independently, code must ReDim all of them to the same bound before indexing with a
    ''' shared pointer.
    ''' </summary>
    Public BillCachePtr As Integer
    Public BillCacheRefNoAR() As String
    Public BillCacheDateAR() As String
    Public BillCacheTxnNOAR() As String
    Public BillCacheNameAR() As String
    Public BillCacheListIDAR() As String
    Public BillCacheAmtAR() As String
    ''' <summary>
    ''' The answer pointers are Short, so values above 32767 overflow when stored here, while
    ''' BillCachePtr is an Integer.
    ''' </summary>
    Public BillAnsPtrsAR() As Short

    Public BillAnsPtr As Short

    ''' <summary>
    ''' Being a constant, the separator is the same in every place that refers to it.
    ''' </summary>
    Public Const QBAccntSepChr As String = "·" 'change all references to ":" to "·" ALT-250

    Public CFTrnsAR() As String

    Public DataExt As Interop.QBFC16.IDataExt

    Public bCanDoCC As Boolean ' Customers can do credit cards or not
    ''' <summary>
    ''' Private, so only code inside qbCommon can read it.
    ''' </summary>
    Private Const SW_SHOWNORMAL As Short = 1

    Public ItemDiscountRet As Interop.QBFC16.IItemDiscountRet

    Public ItemSalesTaxRet As Interop.QBFC16.IItemSalesTaxRet
    Public ItemSalesTaxGroupRet As Interop.QBFC16.IItemSalesTaxGroupRet
    Public ItemGroupRet As Interop.QBFC16.IItemGroupRet
    Public ItemPaymentRet As Interop.QBFC16.IItemPaymentRet

    ''' <summary>
    ''' These three are Object, so their members are resolved by late binding at run time and a
    ''' misspelled member fails only when the line runs.
    ''' </summary>
    Public ShippingItemOrType As Object

    Public ShippingItemOrObj As Object
    Public ShippingItemObj As Object

    Public ItemSalesTaxQuery As Interop.QBFC16.IItemSalesTaxQuery
    Public ItemSalesTaxGroupRetList As Interop.QBFC16.IItemSalesTaxGroupRetList
    Public ItemOtherChargeRet As Interop.QBFC16.IItemOtherChargeRet
    Public ItemSalesTaxRetList As Interop.QBFC16.IItemSalesTaxRetList
    Public ItemDiscountQuery As Interop.QBFC16.IItemDiscountQuery
    Public ItemDiscountRetList As Interop.QBFC16.IItemDiscountRetList

    'Critical QB constants
    Public Const CFItemsMaxEn As Short = 30
    ''' <summary>
    ''' Both limits are 30 and are independent Consts; changing one leaves the other untouched.
    ''' </summary>
    Public Const CFCustomersMax As Short = 30
    ''' <summary>
    ''' RelLev is a Short while ReV holds the QBFC ENReleaseLevel enum; with Option Strict Off an
    ''' assignment between them converts implicitly.
    ''' </summary>
    Public CompanyRet As Interop.QBFC16.ICompanyRet
    Public RelLev As Short
    Public ReV As Interop.QBFC16.ENReleaseLevel

    Public QBCompanyFileNameCurr As String
    Public QBCompanyFileNameCurrTLG As String

    ''' <summary>
    ''' The shared preferences and company return objects stay Nothing until a preferences or
    ''' company query response is read into them.
    ''' </summary>
    Public PreferencesRet As Interop.QBFC16.IPreferencesRet
    Public bEstimatesSupported As Boolean

    ''' <summary>
    ''' Declared As Object so that it can hold any request type and be used through late binding.
    ''' </summary>
    Public TrnsAdd As Object


    ''' <summary>
    ''' Both are Const False, so any If that tests them is decided at compile time and its guarded
    ''' code never runs unless the constant is changed and the program rebuilt.
    ''' </summary>
    Public Const DebEdit As Boolean = False
    Public Const DebListID As Boolean = False

    ''' <summary>
    ''' iDebNdx is a Short, and the two arrays follow the same unsized-until-ReDim rule as the
    ''' others.
    ''' </summary>
    Public iDebNdx As Short

    Public DebESAr() As String
    Public DebListIDAr() As String

    'This holds the connection details for the current QB Connection
    Public bUseXMLRP2 As Boolean
    ''' <summary>
    ''' Four separate Booleans describe the connection method; nothing here prevents more than one
    ''' from being True at once, so code that picks a path must test them in a fixed order.
    ''' </summary>
    Public bUseQBFC As Boolean
    Public bUseXMLRP1 As Boolean
    Public bUseXMLRP2Conn2 As Boolean

    ''' <summary>
    ''' The registry-derived values start as Nothing and stay so until something reads them in.
    ''' </summary>
    Public RegistryConnTkt As String
    Public RegistryAppLogin As String
    Public RegistryAppID As String
    Public RegistryInstallationID As String

    ''' <summary>
    ''' The major and minor versions are held as String here, while other version fields in this
    ''' module are Short or Double, so comparisons need an explicit conversion first.
    ''' </summary>
    Public sQBMaj As String
    Public sQBMin As String
    Public ItIsQBOE As Boolean
    ''' <summary>
    ''' The QBFC connection type chosen for opening the session is kept here so later code can reuse
    ''' it.
    ''' </summary>
    Public ENConnection As Interop.QBFC16.ENConnectionType
    Public MinReqSize As Short

    ''' <summary>
    ''' A compile-time constant fixed at True.
    ''' </summary>
    Public Const InstallQBFC As Boolean = True

    ''' <summary>
    ''' Journal entries are built from ORJournalLine choices, each wrapping either a
    ''' JournalDebitLine or a JournalCreditLine.
    ''' </summary>
    Public SetCredit As Interop.QBFC16.ISetCredit

    Public JournalEntryAdd As Interop.QBFC16.IJournalEntryAdd
    Public ORJournalLine As Interop.QBFC16.IORJournalLine
    Public ORJournalLineList As Interop.QBFC16.IORJournalLineList
    Public JournalEntryCollection As Collection
    Public JournalEntryLinesCollection As Collection
    Public JournalEntryQuery As Interop.QBFC16.IJournalEntryQuery
    Public JournalEntryRet As Interop.QBFC16.IJournalEntryRet
    Public JournalEntryRetList As Interop.QBFC16.IJournalEntryRetList

    Public JournalCreditLine As Interop.QBFC16.IJournalCreditLine
    Public JournalDebitLine As Interop.QBFC16.IJournalDebitLine

    Public InventoryAdjustmentAdd As Interop.QBFC16.IInventoryAdjustmentAdd
    Public InventoryAdjustmentLineAdd As Interop.QBFC16.IInventoryAdjustmentLineAdd

    ''' <summary>
    ''' Shipping methods keep both a String array and a Collection; smNdx is a Short index shared by
    ''' whatever code walks them.
    ''' </summary>
    Public ShipMethodAR() As String
    Public ShipMethodCollection As Collection
    Public ShipMethodQuery As Interop.QBFC16.IShipMethodQuery
    Public ShipMethodRetList As Interop.QBFC16.IShipMethodRetList
    Public ShipMethodRet As Interop.QBFC16.IShipMethodRet
    Public smNdx As Short
    Public ShipMethodAdd As Interop.QBFC16.IShipMethodAdd

    ''' <summary>
    ''' Payment and credit card objects each follow the Add, Query, Ret, RetList grouping.
    ''' </summary>
    Public PaymentMethodQuery As Interop.QBFC16.IPaymentMethodQuery
    Public PaymentMethodAdd As Interop.QBFC16.IPaymentMethodAdd
    Public PaymentMethodRetList As Interop.QBFC16.IPaymentMethodRetList
    Public PaymentMethodRet As Interop.QBFC16.IPaymentMethodRet
    Public PaymentLine As Interop.QBFC16.IPaymentLine

    Public CreditCardChargeAdd As Interop.QBFC16.ICreditCardChargeAdd
    Public CreditCardChargeQuery As Interop.QBFC16.ICreditCardChargeQuery
    Public CreditCardChargeRet As Interop.QBFC16.ICreditCardChargeRet
    Public CreditCardChargeRetList As Interop.QBFC16.ICreditCardChargeRetList
    Public CreditCardCreditAdd As Interop.QBFC16.ICreditCardCreditAdd
    Public CreditCardCreditQuery As Interop.QBFC16.ICreditCardCreditQuery
    Public CreditCardCreditRet As Interop.QBFC16.ICreditCardCreditRet
    Public CreditCardCreditRetList As Interop.QBFC16.ICreditCardCreditRetList
    Public CreditCardInfo As Interop.QBFC16.ICreditCardInfo

    'Define the QBFC Objects
    Public ORItemLineRetList As Interop.QBFC16.IORItemLineRetList
    ''' <summary>
    ''' OR item-line objects wrap a choice between a single item line and a group line; the Add and
    ''' Mod forms are separate interfaces from the Ret form.
    ''' </summary>
    Public ORItemLineRet As Interop.QBFC16.IORItemLineRet
    Public ORItemLineAdd As Interop.QBFC16.IORItemLineAdd
    Public ORItemLineAddList As Interop.QBFC16.IORItemLineAddList
    Public orItemLineMod As Interop.QBFC16.IORItemLineMod
    Public ORItemLineModList As Interop.QBFC16.IORItemLineModList

    Public ItemLineAdd As Interop.QBFC16.IItemLineAdd

    ''' <summary>
    ''' Terms come back as ORTermsRet choices, each holding either StandardTermsRet or
    ''' DateDrivenTermsRet, so the kind must be checked before reading one.
    ''' </summary>
    Public StandardTermsAdd As Interop.QBFC16.IStandardTermsAdd
    Public TermsNdx As Short
    Public TermsQuery As Interop.QBFC16.ITermsQuery
    Public ORTermsRet As Interop.QBFC16.IORTermsRet
    Public ORTermsRetList As Interop.QBFC16.IORTermsRetList
    Public StandardTermsRet As Interop.QBFC16.IStandardTermsRet
    Public DateDrivenTermsRet As Interop.QBFC16.IDateDrivenTermsRet

    ''' <summary>
    ''' Hex literals of eight digits are typed as Integer, so these values with the high bit set are
    ''' negative numbers that match the bit pattern of COM error codes as Visual Basic reports them.
    ''' </summary>
    Public Const qbErrNotInVer As Integer = &H8004030B
    Public Const qbErrCommErr As Integer = &H80040403
    Public Const QBErrQBOENotInVer As Integer = &H80040302
    Public Const qbErrTimeOut As Integer = &H800C000B
    Public Const qbErrConnectLost As Integer = &H80040301

    ''' <summary>
    ''' Small decimal codes, unlike the HRESULT-style hex values above; 438 is the Visual Basic
    ''' run-time number raised when a late-bound member is not found.
    ''' </summary>
    Public Const qbErrFldNotSupported As Integer = 438
    Public Const qbErrFieldNoSupported As Integer = 530
    Public Const qbErrMessageNotSupported As Integer = 1030

    Public Const qbErrOENoConn As Integer = &H80040420

    Public Const qbErrNeedsConnector As Integer = &H8004042F
    ''' <summary>
    ''' qbErrIgnore and qbErrFieldNoSupported both equal 530, so a test against either one matches
    ''' the same error.
    ''' </summary>
    Public Const qbErrIgnore As Integer = 530

    ''' <summary>
    ''' qbErrNotsupported and qbErrMessageNotSupported both equal 1030, so the two names are
    ''' interchangeable in comparisons.
    ''' </summary>
    Public Const qbErrNotsupported As Integer = 1030

    ''' <summary>
    ''' Like the other hex constants, these are negative Integer bit patterns.
    ''' </summary>
    Public Const qbErrItOE As Integer = &H80004003
    Public Const qbErrXML As Integer = &H80040400

    Public Const qbErrWrongCountry As Integer = &H80040423
    Public Const QBErrWrongCompany As Integer = &H8004040A
    Public Const qbErrCountryNotKnown As Integer = &H80040312

    ''' <summary>
    ''' The two authorization codes are distinct values, so a check for one does not catch the
    ''' other.
    ''' </summary>
    Public Const qbErrNotAuth As Integer = &H80040414

    Public Const qbErrNotAuth2 As Integer = &H8004041A

    ''' <summary>
    ''' The two "not up" codes also differ, so each must be tested for separately.
    ''' </summary>
    Public Const qbErrNotOpen As Integer = &H80040417
    Public Const qbErrNotUp As Integer = &H80040416
    Public Const qbErrNotUp2 As Integer = &H80040408
    '---------------------------------------------------------------------
    ' Rejected Transactions
    '---------------------------------------------------------------------
    Public TrnsCnt As Short
    ''' <summary>
    ''' Both counters are Short, so they overflow past 32767.
    ''' </summary>
    Public ReceivePaymentCnt As Short
    '----------------------------------------------------------------------
    '   Item Receipt Stuff
    '----------------------------------------------------------------------

    Public ItemReceiptAdd As Interop.QBFC16.IItemReceiptAdd
    ''' <summary>
    ''' Item receipts pair Add and Mod request objects with the usual Query, Ret, RetList and
    ''' Collection fields.
    ''' </summary>
    Public ItemReceiptMod As Interop.QBFC16.IItemReceiptMod
    Public ItemReceiptQuery As Interop.QBFC16.IItemReceiptQuery
    Public ItemReceiptRet As Interop.QBFC16.IItemReceiptRet
    Public ItemReceiptRetList As Interop.QBFC16.IItemReceiptRetList
    Public ItemReceiptCollection As Collection

    'Price Level Objects
    Public PriceLevelAdd As Interop.QBFC16.IPriceLevelAdd
    ''' <summary>
    ''' Price levels are read through PriceLevelRet; a per-item price list is walked through
    ''' PriceLevelPerItemList and PriceLevelPerItemRet.
    ''' </summary>
    Public PriceLevelAdjustment As Interop.QBFC16.IPriceLevelAdjustment
    Public PriceLevelFilter As Interop.QBFC16.IPriceLevelFilter
    Public PriceLevelMod As Interop.QBFC16.IPriceLevelMod
    Public PriceLevelPerItemList As Interop.QBFC16.IPriceLevelPerItemList
    Public PriceLevelPerItemRet As Interop.QBFC16.IPriceLevelPerItemRet
    Public PriceLevels As Interop.QBFC16.IPriceLevels
    Public PriceLevelQuery As Interop.QBFC16.IPriceLevelQuery
    Public PriceLevelPerItem As Interop.QBFC16.IPriceLevelPerItem
    Public PriceLevelRet As Interop.QBFC16.IPriceLevelRet
    Public PriceLevelRetList As Interop.QBFC16.IPriceLevelRetList

    Public PriceLevelCollection As Collection
    Public PriceLevelItemCollection As Collection
    ''' <summary>
    ''' These arrays are Object, so their elements are late-bound; plNdx is a Short index into them.
    ''' </summary>
    Public PriceLevelListIDAR() As Object
    Public PriceLevelEditSequenceAR() As Object
    Public plNdx As Short

    'Sales Rep Objects
    Public SalesRepQuery As Interop.QBFC16.ISalesRepQuery
    ''' <summary>
    ''' Only the query, mod and return objects for sales reps are kept here.
    ''' </summary>
    Public SalesRepMod As Interop.QBFC16.ISalesRepMod
    Public SalesRepRetList As Interop.QBFC16.ISalesRepRetList
    Public SalesRepRet As Interop.QBFC16.ISalesRepRet

    ''' <summary>
    ''' In Visual Basic a single As clause applies to every name in the list, so all three of these
    ''' are Object.
    ''' </summary>
    Public DefaultNonTaxableSalesTaxCodeRef, DefaultItemSalesTax, PaySalesTax As Object
    Public DefaultNonTaxableSalesTaxCode As Object
    Public DefaultTaxableSalesTaxCode As Object
    Public HowPaySalesTax As Interop.QBFC16.ENPaySalesTax
    Public DefaultCustomerTaxCodeRef As Object

    ''' <summary>
    ''' Sentinel values are negative Shorts, distinct from one another; storing one into
    ''' HowPaySalesTax relies on the implicit conversion allowed by Option Strict Off.
    ''' </summary>
    Public Const PaySalesTaxDontKnowCon As Short = -33
    Public Const PaySalesTaxDontKnow2Con As Short = -22

    ''' <summary>
    ''' A third negative sentinel, distinct from the two above.
    ''' </summary>
    Public Const PaySalesTaxNone As Short = -11

    Public SalesTaxCodeQuery As Interop.QBFC16.ISalesTaxCodeQuery
    Public SalesTaxCodeRet As Interop.QBFC16.ISalesTaxCodeRet
    Public SalesTaxCodeRetList As Interop.QBFC16.ISalesTaxCodeRetList

    ''' <summary>
    ''' A single shared list-delete request object.
    ''' </summary>
    Public iListDel As Interop.QBFC16.IListDel

    ''' <summary>
    ''' QBFileMode is Object while QBFileModeStr is String; the two are separate fields and are not
    ''' kept in sync.
    ''' </summary>
    Public QBFileMode As Object
    Public QBFileModeStr As String
    Public ClearMsgLen As Integer

    ''' <summary>
    ''' Data extension Add and Mod requests, with Ret for reading the stored values back.
    ''' </summary>
    Public DataExtAdd As Interop.QBFC16.IDataExtAdd

    Public DataExtMod As Interop.QBFC16.IDataExtMod
    Public DataExtRet As Interop.QBFC16.IDataExtRet

    Public ItemName As String
    Public Refnum As String

    ''' <summary>
    ''' Line amount is kept as both String and Double; the other line values are Object and
    ''' late-bound.
    ''' </summary>
    Public LineAmountStr As String
    Public RatePercent As Object
    Public Quantity As Object
    Public Rate_Renamed As Object
    Public ServiceDate As Object
    Public LineAmountDbl As Double

    ''' <summary>
    ''' AppliedToTxnRetList is walked with Count and GetAt to reach each AppliedToTxnRet.
    ''' </summary>
    Public AppliedToTxnRet As Interop.QBFC16.IAppliedToTxnRet
    Public AppliedToTxnRetList As Interop.QBFC16.IAppliedToTxnRetList
    Public TxnLineDetail As Interop.QBFC16.ITxnLineDetail
    ''' <summary>
    ''' All four data extension descriptors are Object, so they accept any value type without
    ''' conversion checks.
    ''' </summary>
    Public DataExtType As Object
    Public ownerID As Object
    Public DataExtName As Object
    Public DataExtValue As Object

    ''' <summary>
    ''' Credit memo lines come back as a list of line returns; line groups are added through a
    ''' separate group Add object.
    ''' </summary>
    Public CreditMemoQuery As Interop.QBFC16.ICreditMemoQuery
    Public CreditMemoRetList As Interop.QBFC16.ICreditMemoRetList
    Public CreditMemoRet As Interop.QBFC16.ICreditMemoRet
    Public CreditMemoLineRet As Interop.QBFC16.ICreditMemoLineRet
    Public CreditMemoLineRetList As Interop.QBFC16.ICreditMemoLineRetList
    Public CreditMemoAdd As Interop.QBFC16.ICreditMemoAdd
    Public orCreditMemoLineAdd As Interop.QBFC16.IORCreditMemoLineAdd
    Public CreditMemoLineAdd As Interop.QBFC16.ICreditMemoLineAdd
    Public CreditMemoLineGroupAdd As Interop.QBFC16.ICreditMemoLineGroupAdd

    ''' <summary>
    ''' Purchase order lines come back as OR choices between a single line and a group, while
    ''' expense lines arrive in a list of their own.
    ''' </summary>
    Public PurchaseOrderLineCollection As Collection
    Public PurchaseOrderCollection As Collection
    Public ORPurchaseOrderLineRetList As Interop.QBFC16.IORPurchaseOrderLineRetList
    Public ORPurchaseOrderLineRet As Interop.QBFC16.IORPurchaseOrderLineRet
    Public PurchaseOrderLineRet As Interop.QBFC16.IPurchaseOrderLineRet
    Public PurchaseOrderQuery As Interop.QBFC16.IPurchaseOrderQuery
    Public ExpenseLineRetList As Interop.QBFC16.IExpenseLineRetList
    Public ExpenseLineRet As Interop.QBFC16.IExpenseLineRet
    Public PurchaseOrderRetList As Interop.QBFC16.IPurchaseOrderRetList
    Public PurchaseOrderRet As Interop.QBFC16.IPurchaseOrderRet
    Public PurchaseOrderMod As Interop.QBFC16.IPurchaseOrderMod
    Public PurchaseOrderAdd As Interop.QBFC16.IPurchaseOrderAdd
    Public PurchaseOrderLineAdd As Interop.QBFC16.IPurchaseOrderLineAdd
    Public orPurchaseOrderLineAdd As Interop.QBFC16.IORPurchaseOrderLineAdd

    ''' <summary>
    ''' AccountTypeAR is Object, while AccountTypeQBDAR is a typed array of QBFC ENAccountType
    ''' values.
    ''' </summary>
    Public AccountTypeAR As Object
    Public AccountTypeQBDAR() As Interop.QBFC16.ENAccountType
    Public AccountQuery As Interop.QBFC16.IAccountQuery
    Public AccountFilter As Interop.QBFC16.IAccountFilter
    Public AccountRet As Interop.QBFC16.IAccountRet
    Public accountRetList As Interop.QBFC16.IAccountRetList

    ''' <summary>
    ''' Class queries follow the usual Query, RetList, Ret pattern.
    ''' </summary>
    Public ClassQuery As Interop.QBFC16.IClassQuery

    Public ClassRetList As Interop.QBFC16.IClassRetList
    Public ClassRet As Interop.QBFC16.IClassRet

    ''' <summary>
    ''' Group line objects are separate from the single-line Add objects.
    ''' </summary>
    Public InvoiceLineGroupAdd As Interop.QBFC16.IInvoiceLineGroupAdd
    Public ItemGroupLineRet As Interop.QBFC16.IItemGroupLineRet

    Public orInvoiceLineMod As Interop.QBFC16.IORInvoiceLineMod

    ''' <summary>
    ''' Invoice objects: InvoiceAdd and orInvoiceLineAdd build new invoices, while invoiceList and
    ''' ORInvoiceLineRetList carry the invoices returned by a query.
    ''' </summary>
    Public InvoiceAdd As Interop.QBFC16.IInvoiceAdd
    Public InvoiceQuery As Interop.QBFC16.IInvoiceQuery
    Public ORInvoiceLineRetList As Interop.QBFC16.IORInvoiceLineRetList
    Public InvoiceFilter As Interop.QBFC16.IInvoiceFilter
    Public InvoiceRet As Interop.QBFC16.IInvoiceRet
    Public InvoiceLineAdd As Interop.QBFC16.IInvoiceLineAdd
    Public orInvoiceLineAdd As Interop.QBFC16.IORInvoiceLineAdd
    Public InvoiceCollection As Collection
    Public InvoiceLineCollection As Collection
    Public invoiceList As Interop.QBFC16.IInvoiceRetList

    ''' <summary>
    ''' Private, so only code inside qbCommon can reach this line return.
    ''' </summary>
    Private InvoiceLineRet As Interop.QBFC16.IInvoiceLineRet
    Public orInvoiceLineRet As Interop.QBFC16.IORInvoiceLineRet

    ''' <summary>
    ''' InvoiceMod pairs with orInvoiceLineMod for editing existing lines; like other QBFC Mod
    ''' requests it needs the current EditSequence.
    ''' </summary>
    Public InvoiceMod As Interop.QBFC16.IInvoiceMod

    Public orSalesOrderLineAdd As Interop.QBFC16.IORSalesOrderLineAdd

    ''' <summary>
    ''' Statement charges use Add, Query, Filter, Mod and RetList objects in the same shape as
    ''' invoices.
    ''' </summary>
    Public ChargeAdd As Interop.QBFC16.IChargeAdd
    Public ChargeQuery As Interop.QBFC16.IChargeQuery
    Public ChargeFilter As Interop.QBFC16.IChargeFilter
    Public ChargeRet As Interop.QBFC16.IChargeRet
    Public ChargeCollection As Collection
    Public ChargeLineCollection As Collection
    Public ChargeList As Interop.QBFC16.IChargeRetList
    Public ChargeMod As Interop.QBFC16.IChargeMod

    ''' <summary>
    ''' Check objects hold query results and new checks, and CheckCollection can hold gathered
    ''' results.
    ''' </summary>
    Public CheckQuery As Interop.QBFC16.ICheckQuery
    Public CheckRet As Interop.QBFC16.ICheckRet
    Public CheckRetList As Interop.QBFC16.ICheckRetList
    Public CheckAdd As Interop.QBFC16.ICheckAdd
    Public CheckCollection As Collection

    ''' <summary>
    ''' Estimate lines are added either singly or as groups through the OR line object.
    ''' </summary>
    Public EstimateAdd As Interop.QBFC16.IEstimateAdd
    Public EstimateLineAdd As Interop.QBFC16.IEstimateLineAdd
    Public EstimateLineRetList As Interop.QBFC16.IEstimateLineRetList
    Public EstimateLineRet As Interop.QBFC16.IEstimateLineRet
    Public orEstimateLineAdd As Interop.QBFC16.IOREstimateLineAdd
    Public EstimateCollection As Collection

    Public EstimateLineGroupAdd As Interop.QBFC16.IEstimateLineGroupAdd
    Public EstimateQuery As Interop.QBFC16.IEstimateQuery
    Public EstimateRetList As Interop.QBFC16.IEstimateRetList
    Public EstimateRet As Interop.QBFC16.IEstimateRet
    ''' <summary>
    ''' Sales orders have Add, Mod, Query and line objects; Mod requests need the order's current
    ''' EditSequence.
    ''' </summary>
    Public SalesOrderAdd As Interop.QBFC16.ISalesOrderAdd
    Public SalesOrderLineAdd As Interop.QBFC16.ISalesOrderLineAdd
    Public SalesOrderLineRet As Interop.QBFC16.ISalesOrderLineRet

    Public SalesOrderRet As Interop.QBFC16.ISalesOrderRet
    Public SalesOrderRetList As Interop.QBFC16.ISalesOrderRetList
    Public SalesOrderMod As Interop.QBFC16.ISalesOrderMod
    Public orSalesOrderLineMod As Interop.QBFC16.IORSalesOrderLineMod
    Public SalesOrderLineGroupAdd As Interop.QBFC16.ISalesOrderLineGroupAdd
    Public SalesOrderCollection As Collection
    Public SalesOrderQuery As Interop.QBFC16.ISalesOrderQuery

    ''' <summary>
    ''' A fixed name string held as a constant.
    ''' </summary>
    Public Const SrRetCon As String = "SalesReceiptRet"
    'Sales Receipt Objects
    Public SalesReceiptRetList As Interop.QBFC16.ISalesReceiptRetList
    ''' <summary>
    ''' Sales receipt lines are added through OR line objects, choosing between a single line and a
    ''' group.
    ''' </summary>
    Public SalesReceiptLineGroupAdd As Interop.QBFC16.ISalesReceiptLineGroupAdd
    Public SalesReceiptLineAdd As Interop.QBFC16.ISalesReceiptLineAdd
    Public SalesReceiptLineRet As Interop.QBFC16.ISalesReceiptLineRet
    Public SalesReceiptRet As Interop.QBFC16.ISalesReceiptRet

    Public orSalesReceiptLineAdd As Interop.QBFC16.IORSalesReceiptLineAdd
    Public OrSalesReceiptLineRet As Interop.QBFC16.IORSalesReceiptLineRet
    Public SalesReceiptLineCollection As Collection
    Public SalesReceiptQuery As Interop.QBFC16.ISalesReceiptQuery
    Public SalesReceiptAdd As Interop.QBFC16.ISalesReceiptAdd
    Public SalesReceiptCollection As Collection


    ''' <summary>
    ''' Customer query objects; CustomerRet2 is Object and late-bound, unlike the typed CustomerRet.
    ''' </summary>
    Public CustomerQuery As Interop.QBFC16.ICustomerQuery
    Public CustomerRet As Interop.QBFC16.ICustomerRet
    Public CustomerRetList As Interop.QBFC16.ICustomerRetList
    Public CustomerRet2 As Object
    Public CustomerMsgRet As Interop.QBFC16.ICustomerMsgRet

    Public CustomerMsgCollection As Collection
    ''' <summary>
    ''' Customer messages are held both as a Collection and as a String array.
    ''' </summary>
    Public CustomerMsgAR() As String
    Public CustomerSalesTaxItem As String
    Public CustomerSalesTaxCode As String

    Public CustomerTypeCollection As Collection
    'Adds
    Public CustomerAdd As Interop.QBFC16.ICustomerAdd

    ''' <summary>
    ''' Object, so any customer return type can be stored here and used through late binding.
    ''' </summary>
    Public ThisCustomerRet As Object

    ''' <summary>
    ''' Received payments are applied to open transactions through AppliedToTxnAdd entries added to
    ''' ReceivePaymentAdd.
    ''' </summary>
    Public ReceivePaymentRet As Interop.QBFC16.IReceivePaymentRet
    Public ReceivePaymentRetList As Interop.QBFC16.IReceivePaymentRetList
    Public ReceivePaymentQuery As Interop.QBFC16.IReceivePaymentQuery
    Public ReceivePaymentAdd As Interop.QBFC16.IReceivePaymentAdd
    Public AppliedToTxnAdd As Interop.QBFC16.IAppliedToTxnAdd

    Public ReceivePaymentCollection As Collection
    Public ReceivePaymentLineCollection As Collection

    ''' <summary>
    ''' The vendor Mod request needs the vendor's ListID and current EditSequence; type queries and
    ''' adds are separate objects.
    ''' </summary>
    Public VendorAdd As Interop.QBFC16.IVendorAdd

    Public VendorListFilter As Interop.QBFC16.IVendorListFilter
    Public VendorMod As Interop.QBFC16.IVendorMod
    Public VendorQuery As Interop.QBFC16.IVendorQuery
    Public VendorRet As Interop.QBFC16.IVendorRet
    Public VendorRetList As Interop.QBFC16.IVendorRetList
    Public VendorTypeAdd As Interop.QBFC16.IVendorTypeAdd
    Public VendorTypeQuery As Interop.QBFC16.IVendorTypeQuery

    ''' <summary>
    ''' Vendor credits follow the usual Add, Query, Ret, RetList set.
    ''' </summary>
    Public VendorCreditAdd As Interop.QBFC16.IVendorCreditAdd
    Public VendorCreditQuery As Interop.QBFC16.IVendorCreditQuery
    Public VendorCreditRet As Interop.QBFC16.IVendorCreditRet
    Public VendorCreditRetList As Interop.QBFC16.IVendorCreditRetList
    Public VendorCreditCollection As Collection

    ''' <summary>
    ''' Mirrors the bill-cache fields: a Short answer pointer and answer array, an Integer cache
    ''' pointer, and unsized String arrays that must be ReDimmed together.
    ''' </summary>
    Public VendorCreditAnsPtrsAR() As Short
    Public VendorCreditAnsPtr As Short
    Public VendorCreditCachePtr As Integer
    Public VendorCreditCacheRefNoAR() As String
    Public VendorCreditCacheDateAR() As String
    Public VendorCreditCacheTxnNOAR() As String
    Public VendorCreditCacheNameAR() As String
    Public VendorCreditCacheListIDAR() As String
    Public VendorCreditCacheAmtAR() As String

    ''' <summary>
    ''' A single assembly return, kept apart from the assembly list objects declared further down.
    ''' </summary>
    Public ItemInventoryAssemblyRet As Interop.QBFC16.IItemInventoryAssemblyRet

    ''' <summary>
    ''' ORItemRet is a choice wrapper; its ortype decides which typed item return (service,
    ''' inventory, non-inventory and so on) is populated.
    ''' </summary>
    Public ORItemRetList As Interop.QBFC16.IORItemRetList
    Public ORItemRet As Interop.QBFC16.IORItemRet

    Public ItemQuery As Interop.QBFC16.IItemQuery

    Public ItemServiceRet As Interop.QBFC16.IItemServiceRet
    Public ItemInventoryRet As Interop.QBFC16.IItemInventoryRet
    Public ItemNonInventoryRet As Interop.QBFC16.IItemNonInventoryRet

    ''' <summary>
    ''' Both item type arrays are Object, so their elements are not type-checked at compile time.
    ''' </summary>
    Public ThisItemNdx As Integer
    Public ItemXITypeAR() As Object
    Public ItemXTypeCodeAR() As Object

    ''' <summary>
    ''' Inventory and non-inventory items use separate Mod interfaces.
    ''' </summary>
    Public ItemInventoryMod As Interop.QBFC16.IItemInventoryMod

    Public ItemNonInventoryMod As Interop.QBFC16.IItemNonInventoryMod
    Public ItemNonInventoryAdd As Interop.QBFC16.IItemNonInventoryAdd

    ''' <summary>
    ''' Assembly lines are added through ItemInventoryAssemblyLine entries taken from
    ''' ItemInventoryAssemblyLineList.
    ''' </summary>
    Public ItemInventoryAssemblyAdd As Interop.QBFC16.IItemInventoryAssemblyAdd
    Public ItemInventoryAssemblyLine As Interop.QBFC16.IItemInventoryAssemblyLine
    Public ItemInventoryAssemblyLineList As Interop.QBFC16.IItemInventoryAssemblyLineList
    Public ItemInventoryAssemblyMod As Interop.QBFC16.IItemInventoryAssemblyMod
    Public ItemInventoryAssemblyQuery As Interop.QBFC16.IItemInventoryAssemblyQuery
    Public ItemInventoryAssemblyRetList As Interop.QBFC16.IItemInventoryAssemblyRetList

    Public ItemSubTotalRet As Interop.QBFC16.IItemSubtotalRet

    ' Define supported quantity types
    Public SupQtyTypesAR() As Object

    'NOTE: This needs to be updated on each release from the QuickBooks SDK
    Public QBFCLatestVersion As Double

    ''' <summary>
    ''' The maximum version is a Double, so a value such as 13.0 compares numerically with other
    ''' Double version fields; VersionSupportedAR holds the version strings.
    ''' </summary>
    Public QBMaxVer As Double
    Public VersionSupportedAR() As String

    ''' <summary>
    ''' A single shared Response; reading a new response list overwrites it.
    ''' </summary>
    Public Response As Interop.QBFC16.IResponse

    ''' <summary>
    ''' Object, so it can hold whatever response type value is read without a declared type.
    ''' </summary>
    Public ResponseType As Object

    ''' <summary>
    ''' Template objects follow the usual Query, RetList, Ret pattern.
    ''' </summary>
    Public TemplateRet As Interop.QBFC16.ITemplateRet
    Public TemplateRetList As Interop.QBFC16.ITemplateRetList
    Public TemplateQuery As Interop.QBFC16.ITemplateQuery

    ''' <summary>
    ''' Both estimate indices are Short.
    ''' </summary>
    Public EstLineNdx As Short
    Public orEstimateLineRet As Interop.QBFC16.IOREstimateLineRet
    Public estNdx As Short

    ''' <summary>
    ''' Bill objects include a filter for narrowing bill queries; bill lines can be gathered in
    ''' BillLineCollection.
    ''' </summary>
    Public BillQuery As Interop.QBFC16.IBillQuery
    Public BillFilter As Interop.QBFC16.IBillFilter
    Public BillRet As Interop.QBFC16.IBillRet
    Public BillRetList As Interop.QBFC16.IBillRetList
    Public BillAdd As Interop.QBFC16.IBillAdd
    Public BillLineCollection As Collection

    ''' <summary>
    ''' Bill payments by check and by credit card are separate Add interfaces.
    ''' </summary>
    Public BillPaymentCheckAdd As Interop.QBFC16.IBillPaymentCheckAdd
    Public BillPaymentCheckRet As Interop.QBFC16.IBillPaymentCheckRet
    Public BillPaymentCheckRetList As Interop.QBFC16.IBillPaymentCheckRetList
    Public BillPaymentCheckQuery As Interop.QBFC16.IBillPaymentCheckQuery

    Public BillPaymentCreditCardAdd As Interop.QBFC16.IBillPaymentCreditCardAdd

    ''' <summary>
    ''' Expense lines are added through ExpenseLineAddList, one ExpenseLineAdd per entry.
    ''' </summary>
    Public ExpenseLineAdd As Interop.QBFC16.IExpenseLineAdd
    Public ExpenseLineAddList As Interop.QBFC16.IExpenseLineAddList
    Public OrSalesOrderLineRet As Interop.QBFC16.IORSalesOrderLineRet

    ''' <summary>
    ''' A response list is walked with Count and a zero-based GetAt to reach each Response.
    ''' </summary>
    Public ResponseList As Interop.QBFC16.IResponseList

    ''' <summary>
    ''' One Double holds the version as major.minor, so 2.1 stands for major 2, minor 1.
    ''' </summary>
    Public Const QBInvModVer As Double = 2.1

    ''' <summary>
    ''' MsgSet and QueryResponse form one more request and response pair beside the named sets
    ''' below.
    ''' </summary>
    Public MsgSet As Interop.QBFC16.IMsgSetRequest

    Public QueryResponse As Interop.QBFC16.IMsgSetResponse

    ''' <summary>
    ''' HostRet and HostResponse are both IHostRet; supportedVersions, an IBSTRList, holds version
    ''' strings walked with Count and GetAt.
    ''' </summary>
    Public HostRet As Interop.QBFC16.IHostRet
    Public supportedVersions As Interop.QBFC16.IBSTRList
    Public HostResponse As Interop.QBFC16.IHostRet

    ''' <summary>
    ''' The product name and both version parts are held as strings.
    ''' </summary>
    Public QBVerMaj As String
    Public QBProductName As String
    Public QBVerMin As String

    ''' <summary>
    ''' Sales order lines gathered for later use.
    ''' </summary>
    Public SalesOrderLineCollection As Collection

    ''' <summary>
    ''' A shared slot for whichever request message set is currently chosen.
    ''' </summary>
    Public WhichRequestMsgSet As Interop.QBFC16.IMsgSetRequest

    Public RequestMsgSetX As Interop.QBFC16.IMsgSetRequest
    'note the X sort of denotes X=All ie this is all purpose
    Public ResponseMsgSetX As Interop.QBFC16.IMsgSetResponse

    ''' <summary>
    ''' Request sets are split by area so that each area can be built and sent on its own; each
    ''' RequestMsgSet field has a ResponseMsgSet counterpart below that receives its results.
    ''' </summary>
    Public RequestMsgSetRpt As Interop.QBFC16.IMsgSetRequest
    Public RequestMsgSetReports As Interop.QBFC16.IMsgSetRequest
    Public RequestMsgSetV As Interop.QBFC16.IMsgSetRequest
    Public RequestMsgSetJE As Interop.QBFC16.IMsgSetRequest
    Public RequestMsgSetI As Interop.QBFC16.IMsgSetRequest
    Public RequestMsgSetD As Interop.QBFC16.IMsgSetRequest
    Public RequestMsgSetB As Interop.QBFC16.IMsgSetRequest
    Public RequestMsgSet As Interop.QBFC16.IMsgSetRequest
    Public RequestMsgSetC As Interop.QBFC16.IMsgSetRequest
    Public RequestMsgSetCM As Interop.QBFC16.IMsgSetRequest
    Public RequestMsgSetDE As Interop.QBFC16.IMsgSetRequest
    Public RequestMsgSetE As Interop.QBFC16.IMsgSetRequest
    Public RequestMsgSetQ As Interop.QBFC16.IMsgSetRequest
    Public RequestMsgSetPayments As Interop.QBFC16.IMsgSetRequest
    Public RequestMsgSetSpecial As Interop.QBFC16.IMsgSetRequest
    Public RequestMsgSetTT As Interop.QBFC16.IMsgSetRequest
    Public RequestMsgSetPurchase As Interop.QBFC16.IMsgSetRequest

    ''' <summary>
    ''' Response sets receive the result of sending the matching request set; each stays Nothing
    ''' until the request has been sent.
    ''' </summary>
    Public ResponseMsgSetRpt As Interop.QBFC16.IMsgSetResponse
    Public ResponseMsgSetReports As Interop.QBFC16.IMsgSetResponse

    Public ResponseMsgSetV As Interop.QBFC16.IMsgSetResponse
    Public ResponseMsgSetE As Interop.QBFC16.IMsgSetResponse

    Public ResponseMsgSetI As Interop.QBFC16.IMsgSetResponse

    Public ResponseMsgSetD As Interop.QBFC16.IMsgSetResponse
    Public ResponseMsgSetB As Interop.QBFC16.IMsgSetResponse
    Public ResponseMsgSet As Interop.QBFC16.IMsgSetResponse
    Public ResponseMsgSetC As Interop.QBFC16.IMsgSetResponse
    Public ResponseMsgSetCM As Interop.QBFC16.IMsgSetResponse

    Public ResponseMsgSetDE As Interop.QBFC16.IMsgSetResponse

    Public ResponseMsgSetJE As Interop.QBFC16.IMsgSetResponse
    Public ResponseMsgSetQ As Interop.QBFC16.IMsgSetResponse

    Public ResponseMsgSetPayments As Interop.QBFC16.IMsgSetResponse
    ''' <summary>
    ''' Counterpart to the Special request set.
    ''' </summary>
    Public ResponseMsSetSpecial As Interop.QBFC16.IMsgSetResponse
    Public ResponseMsgSetTT As Interop.QBFC16.IMsgSetResponse
    Public ResponseMsgSetPurchase As Interop.QBFC16.IMsgSetResponse

    ''' <summary>
    ''' A shared response list used for whichever response set is being read.
    ''' </summary>
    Public rsList As Interop.QBFC16.IResponseList
    ''' <summary>
    ''' A bare Double, so a version held here compares numerically with QBMaxVer and
    ''' QBFCLatestVersion.
    ''' </summary>
    Public vers As Double
End Module
