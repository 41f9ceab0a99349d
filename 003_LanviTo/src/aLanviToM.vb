' Holds the process-wide state and the fixed index tables that the import code shares. Public
' fields here can be read and changed from any form or module without qualification, and their
' values persist between calls for the life of the program, so one routine can set a flag that a
' later routine reads. Most constants are Short positions in option lists, tab strips, transaction
' frames and combo-box column sets, often paired with a …LastEn, …MaxEn or …NoOfEn bound that
' marks the end of a range. Array fields are declared without bounds and stay Nothing until some
' routine sizes them with ReDim, while the Dictionary field is created before any member of the
' module is first used.
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Web.Script.Serialization
Imports System.Security.AccessControl
Imports System.Net.Mail
Imports System.Management
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security
Imports IppDotNetSdkForQuickBooksApiV3.Types
Imports System.Runtime.CompilerServices
Partial Module aLanviToM

    Public DisableCtls As Boolean
    Public NotUsingQB As Boolean
    Public OrigCaption As String
    Public FirstFileIsXerox As Boolean
    Public DoingMixFileTypes As Boolean
    Public FileIsNotXPPSLike As Boolean
    ''' <summary>
    ''' Unlike the scalar flags around it, this is an array of flags with no bounds, so reading any
    ''' element before it is sized with ReDim throws a NullReferenceException.
    ''' </summary>
    Public DeviceIsUsingServiceAR() As Boolean
    Public DeviceIsColorQube As Boolean

    ''' <summary>
    ''' Each name in this group is a position in a list of option entries, numbered upward from 0.
    ''' </summary>
    Public Const lstOptSettingChangeSignAmtsEn As Short = 0
    Public Const lstOptSettingChangeSignQtyEn As Short = 1
    Public Const lstOptSettingsDONTSkip0PriceAmtEn As Short = 2
    Public Const lstOptSettingDONTSkipZeroQtyEn As Short = 3
    Public Const lstOptSettingDONTSkipZeroQtyAndAmtsEn As Short = 4
    Public Const lstOptSettingsDontCheckItemInQBEn As Short = 5
    Public Const lstOptSettingsSkipTaxesEn As Short = 6
    Public Const lstOptSettingsTaxesUse0ItemEn As Short = 7
    Public Const lstOptSettingsCreateRedoFileEn As Short = 8
    Public Const lstOptSettingsUseEstimatMarkupXQtyEn As Short = 9
    Public Const lstOptSettingsSkipHiddenRowsEn As Short = 10
    Public Const lstOptSettingsTakesCommasIOutOfRefNOsEn As Short = 11  'Needed to have negative refnoes
    Public Const lstOptSettingsAllowJE0AmtEn As Short = 12
    Public Const lstOptSettingsUseDescIfItemBlankEn As Short = 13
    Public Const lstOptSettingsMatchSubItemsEn As Short = 14
    ''' <summary>
    ''' This name and the next both equal 15, so they address the same list entry and testing either
    ''' one gives the same result; numbering then resumes at 16.
    ''' </summary>
    Public Const lstOptSettingsSetToPrintOldEn As Short = 15
    Public Const lstOptSettingsSetToEMailOLDEn As Short = 15
    Public Const lstOptSettingsMarkPendingOLDEn As Short = 16
    Public Const lstOptSettingsDontAddCustEn As Short = 17
    Public Const lstOptSettingsAddDontCustJobEn As Short = 18
    Public Const lstOptSettingsUpdateCustEn As Short = 19
    Public Const lstOptSettingsAddCustIfChangeEn As Short = 20
    Public Const lstOptSettingsUpdateCustIfShippingEn As Short = 21
    Public Const lstOptSettingsDontAddVendorEn As Short = 22
    ''' <summary>
    ''' Last position of this group, so a loop over every entry runs from 0 to 23 inclusive: 24
    ''' positions carrying 25 names, because 15 has two.
    ''' </summary>
    Public Const lstOptSettingsDisplayResultsBoxEn As Short = 23
    '
    Public DoPayablesOnly As Boolean
    Public TheOverAmtDbl As Double
    '
    Public TheBegStr As String
    Public TheEndStr As String
    Public TheUsageStr As String
    Public TheOverQtyStr As String
    Public TheInclStr As String
    '
    Public TheTransAmtsARNotUsed() As Double
    ''' <summary>
    ''' These one-dimensional amount and quantity arrays have no bounds until sized, and nothing
    ''' links their lengths, so each has to be dimensioned before an element is read or added to.
    ''' </summary>
    Public TheTrnsAmtsAR() As Double
    Public TheTrnsQtyAR() As Double
    Public TheTrnsServAmtAR(,) As Double                     ' this is only used for Ricoh - services are separated by Devices for Monochrome and Color
    ''' <summary>
    ''' Two-dimensional counterpart of the amount array above; both dimensions are set by ReDim, and
    ''' ReDim Preserve can afterwards change only the last dimension.
    ''' </summary>
    Public TheTrnsServQtyAR(,) As Double
    Public TheRunAmtsAR() As Double
    Public TheRunQtyAR() As Double
    Public TheDevAmtsAR() As Double                         ' used for Konica service costs, Color machine BW and Color pages each separately
    Public TheDevQtyAR() As Double
    Public TheServAmtsDblAR() As Double
    Public TheServInclQtyAR() As Double
    Public TheServOverQtyAR() As Double
    Public TheServQtyAR() As Double
    '
    Public Const PriceBaseEn As Short = 5
    Public Const PriceSvcEn As Short = 6
    Public Const PriceSupplEn As Short = 7
    Public Const PriceWarEn As Short = 8
    Public Const PriceLeaseEn As Short = 9
    ''' <summary>
    ''' Same value as PriceLeaseEn, the last slot, so a loop from PriceBaseEn to PriceMaxEn visits
    ''' the five positions 5, 6, 7, 8 and 9.
    ''' </summary>
    Public Const PriceMaxEn As Short = 9
    '
    Public Const TheCFNoOf As Integer = 3
    ''' <summary>
    ''' Three customer keywords are defined below (CustCF1KW, CustCF2KW, CustCF3KW), matching this
    ''' count of 3.
    ''' </summary>
    Public Const TheCustCFNoOf As Integer = 3
    '
    Public Const DevKw As String = "%dev%"                  'keyword deviceID
    ''' <summary>
    ''' Each keyword is a name wrapped in percent signs, and no keyword's text contains another one:
    ''' %extprice% does not contain %price% because the character before price is t, not %, and
    ''' %usetrue% does not contain %use%. Most are lower case, but the location, month, date, period
    ''' and custom-field keywords use mixed or upper case, so a case-sensitive search such as
    ''' String.Replace with default options finds them only in that exact spelling.
    ''' </summary>
    Public Const MakeKW As String = "%make%"                'keyword Make
    Public Const ServKw As String = "%servnm%"              'keyword servicename
    Public Const SerialKw As String = "%ser%"               'keyword serialnumber
    Public Const BegKw As String = "%beg%"                  'keyword beginreading
    Public Const EndKw As String = "%end%"                  'keyword endreading
    Public Const UseKw As String = "%use%"                  'keyword changeinreading
    Public Const PriceKW As String = "%price%"              'keyword price
    Public Const ExtPriceKw As String = "%extprice%"        'keyword extended price
    Public Const KWIncl As String = "%incl%"                'keyword include
    Public Const LocIDKW As String = "%LocID%"              'keyword location ID
    Public Const AdjKW As String = "%adj%"                  'keyword adjustment
    Public Const UseTrue As String = "%usetrue%"            'keyword actualuse (which is adjusted)
    Public Const KWMon As String = "%Mon%"                  'keyword month
    Public Const KWDate As String = "%Date%"                'keyword today's date
    Public Const PeriodStartKW As String = "%PeriodStart%"  'keyword Period Start Date
    Public Const PeriodEndKW As String = "%PeriodEnd%"      'keyword Period EndDate
    Public Const PoolNameKW As String = "%poolname%"        'device pool name, NOT polling rate
    Public Const CF1KW As String = "%CF1%"                  'keyword Contractid
    Public Const CF2KW As String = "%CF2%"                  'keyword PO
    Public Const CF3KW As String = "%CF3%"                  'keyword  3rd field PO
    '
    Public Const CustCF1KW As String = "%CustCF1%"          'keyword Cust Reg CF1
    ''' <summary>
    ''' The three customer keywords differ from CF1KW to CF3KW only by the Cust prefix; because
    ''' %CustCF1% has t rather than % before CF1%, it does not contain %CF1%.
    ''' </summary>
    Public Const CustCF2KW As String = "%CustCF2%"          'keyword Cust Reg CF2
    Public Const CustCF3KW As String = "%CustCF3%"          'keyword Cust Reg CF3
    '
    Public CustomerNamesExcludedAR() As String
    Public CustomerNamesExcludedUCAR() As String
    ''' <summary>
    ''' A single flag for the customer currently being handled, kept apart from the two name arrays
    ''' above, which stay Nothing until sized.
    ''' </summary>
    Public ThisCustomerNameExcluded As Boolean
    Public CustomerItemsFieldNmsAR() As String
    Public CustomerFieldNmsAR() As String
    Public PoolNamesFieldNmsAR() As String
    Public tNameRaw As String
    Public nNameRaw As String
    Public tQBName As String
    Public nQBName As String
    '
    Public CustomerInactiveBol As Boolean
    ''' <summary>
    ''' These customer flags are plain Booleans that start as False when the program starts and keep
    ''' whatever value was last assigned, so each one must be set again for every new customer.
    ''' </summary>
    Public CustomerDeviceInactiveBol As Boolean
    Public CustomerBaseBillNOTDueBol As Boolean
    Public CustomerFrequencyUsageNotDueBol As Boolean
    Public CustomerShipToBillingBol As Boolean               'to Ship InvoicesToBilling
    Public CustomerIgnoreFileShipToBol As Boolean
    Public Customer1InvoicesPerMachineBol As Boolean
    '
    Public ItWasRenewalPreviously As Boolean
    Public ItIsRenewal As Boolean
    Public ItIsWasRenewal As Boolean
    Public ItIsOtherCharge As Boolean
    Public OtherChargeAmtDbl As Double
    Public ThisIsCustomerExpense As Boolean
    Public Is3TierFile As Boolean       ' Its of format company, service loc, device


    Public FilePricesDblAR() As Double                           'keep track of number of prices by device
    Public CustPricesDblAR() As Double                           'prices for everything in the Cust Rec
    Public FileFrequencyReadingsAR() As String
    ''' <summary>
    ''' Created with New where it is declared, so unlike the arrays here it is never Nothing. Keys
    ''' are strings compared by the default ordinal, case-sensitive comparer, and each value is a
    ''' string array. Add with a key already present throws ArgumentException, while assigning
    ''' through the indexer replaces the old value.
    ''' </summary>
    Public FileFrequencyReadingsBySerial As New Dictionary(Of String, String()) ' the readings of each device on the invoice being built
    '
    Public PollingIsOn As Boolean
    Public PollingNowCycleBol As Boolean
    ''' <summary>
    ''' The transaction-done arrays are separate, so growing one leaves the others at their old
    ''' length until they are resized as well.
    ''' </summary>
    Public TxnIDDoneAR() As String
    Public TxnRefNoDoneAR() As String
    Public TxnTypeDoneAR() As Object
    ''' <summary>
    ''' Declared without New, so it is Nothing until a list is assigned, and calling Add on it
    ''' before then throws a NullReferenceException.
    ''' </summary>
    Public TxnDoneObjectListOf As List(Of Object)
    '
    Public chkDupOrdIgnoreIfSame As List(Of CheckBox)
    '
    Public cboItemsListOf As List(Of ComboBox)
    ''' <summary>
    ''' Like every List(Of ComboBox) and List(Of TextBox) field in this module, this is Nothing
    ''' until a list is assigned. The lists hold references to controls rather than copies, so a
    ''' change made through a list shows on the control itself.
    ''' </summary>
    Public cboClassListOf As List(Of ComboBox)
    '
    Public cboItemsBaseListOf As List(Of ComboBox)
    ''' <summary>
    ''' Six item lists are kept, one for each suffix Base, Usage, Over, Sup, Serv and War, and the
    ''' class lists below have the same six suffixes.
    ''' </summary>
    Public cboItemsUsageListOf As List(Of ComboBox)
    Public cboItemsOverListOf As List(Of ComboBox)
    Public cboItemsSupListOf As List(Of ComboBox)
    Public cboItemsServListOf As List(Of ComboBox)
    Public cboItemsWarListOf As List(Of ComboBox)

    Public cboClassBaseListOf As List(Of ComboBox)
    Public cboClassUsageListOf As List(Of ComboBox)
    Public cboClassOverListOf As List(Of ComboBox)
    Public cboClassSupListOf As List(Of ComboBox)
    Public cboClassServListOf As List(Of ComboBox)
    Public cboClassWarListOf As List(Of ComboBox)
    '
    Public txtServiceNameListOf As List(Of TextBox)
    ''' <summary>
    ''' The bypass settings are kept as plain Booleans separate from any CheckBox, so they start
    ''' False and change only when assigned.
    ''' </summary>
    Public chkBypassItemQueryLogical As Boolean
    '
    Public chkBypassCustomerQueryLogical As Boolean
    '
    Public chkBypassVendorQueryLogical As Boolean

    Public Const BeyondErrorCon As String = "ERROR"         'any errors at or above this level, bypasses On Error Resume Next
    '
    Public Const MaxQBVer As String = "00"  'what is the max version we can use
    ''' <summary>
    ''' Program and Product hold the same string, and ProductURL is a relative page name rather than
    ''' a full address.
    ''' </summary>
    Public Const Program As String = "LanviTo"
    Public Const Product As String = "LanviTo"
    Public Const ProductURL As String = "QuickBook_LanviTo_Excel_Prices.htm"
    Public Const ProdID As String = "MBMP01"
    Public Const ProdNo As Integer = 293
    Public Const ProdRenewalNo As Integer = 299
    Public Const OAuth2AppNo As Short = 4
    '
    Public AllFldsAR() As String
    Public AllFlds() As String
    Public AllItemsAR() As String
    Public AllVendAR() As String
    ''' <summary>
    ''' The Short counters beside these arrays hold at most 32767, and with the default integer
    ''' overflow checking, going past that throws an OverflowException.
    ''' </summary>
    Public AllItemsNdx As Short
    Public AllFldsNdx As Short
    Public AllCustNdx As Short
    Public AllVendNdx As Short
    '

    Public Const chkDupOrdIgnoreIfSameRefEn As Short = 0                    'Stop processing if ref Number is same as orig, DEFAULT
    ''' <summary>
    ''' Each step adds one field to the duplicate test: 0 compares the reference number alone, 1
    ''' also compares the name, and 2 also compares the date. A higher value therefore requires more
    ''' fields to agree before a transaction counts as a duplicate.
    ''' </summary>
    Public Const chkDupOrdIgnoreIfSameRefNameEn As Short = 1                    'Stop processing if ref Number is same as orig plus name
    Public Const chkDupOrdIgnoreIfSameRefNameDateEn As Short = 2                    'Stop processing if ref Number is same as orig plus name, date
    '
    Public MainCaptionB4Company As String
    Public CBOColOrigEnabledAR() As Boolean
    '
    'Define Tab order for Transactions
    '
    Public Const fraTransPoEn As Short = 0
    Public Const fraTransSalesEn As Short = 1
    Public Const fraTransCCEn As Short = 2
    Public Const fraTransListEn As Short = 3
    Public Const fraTransInvAdjEn As Short = 4
    Public Const fraTransOtherEn As Short = 5
    Public Const fraTransRPEn As Short = 6
    Public Const fraTransDupEn As Short = 7
    ''' <summary>
    ''' Same value as fraTransDupEn, the last frame, so the frames run 0 to 7 and an array holding
    ''' one entry per frame needs eight slots.
    ''' </summary>
    Public Const fraTransMaxEn As Short = 7
    '
    'what rows are being ignored
    Public InputTextStream As Scripting.TextStream
    ''' <summary>
    ''' Data2IgnoreNdx is kept apart from this array, so it can disagree with the array's real
    ''' length unless both are updated together.
    ''' </summary>
    Public Data2IgnoreAR() As String
    Public Data2IgnoreNdx As Short
    Public ThisStoreNdx As Short
    '
    Public HdrRowFlds() As String
    '
    Public Const RowWithHdr As Short = 1                ' should match the number in the Read File
    '
    ' listofOptions (OptCust dropdown vs field boxes
    '
    Public Const LstOptCustNameOnlyEn As Short = 0              'Just Name
    ''' <summary>
    ''' Values 0 to 14 each choose a way of building a customer name from first and last name,
    ''' phone, email, company or ID, as the comment on each line shows.
    ''' </summary>
    Public Const LstOptCustFLNamePhoneEn As Short = 1           'FN LN P1
    Public Const LstOptCustFLNameSpPhoneEn As Short = 2         'FN LNnP:P1
    Public Const lstOptCustLFNamePhoneEn As Short = 3           'LN FN P1
    Public Const lstOptCustFLNameEn As Short = 4                'FN LN
    Public Const lstOptCustLFNameEn As Short = 5                'LN FN
    Public Const lstOptNameEmailEn As Short = 6                 'Name E
    Public Const lstOptNamePhoneEn As Short = 7                 'Name:p1
    Public Const LstOptCustCompanyEn As Short = 8               'Company
    Public Const LstOptCustNameIDEn As Short = 9
    Public Const LstOptCustFLNameIDEn As Short = 10
    Public Const LstOptCustLFNameIDEn As Short = 11
    Public Const lstOptCustUserNameEn As Short = 12
    Public Const lstOptCust1NameEn As Short = 13
    ''' <summary>
    ''' Last value of the 0 to 14 run.
    ''' </summary>
    Public Const LstOptCustNotSetUpEn As Short = 14
    '
    Public RemoveAR() As String
    Public rmNdx As Short
    '
    Public OrigLblTipsAR() As String
    '
    Public Const CustomerEn As Short = 0
    ''' <summary>
    ''' Customer is 0 and vendor is 1, so an array dimensioned 0 To VendorEn holds one value for
    ''' each kind.
    ''' </summary>
    Public Const VendorEn As Short = 1
    '
    Public DoNewProfile As Boolean
    Public iAddedLines As Integer
    Public mMarkPending As Boolean
    Public ARAccnt As String                                                'AR Account
    Public UseClass As String                                               'Class to use
    Public bDoQBOETax As Boolean                                            'Using QBOE and Tax Rates
    '
    Public ThisCompanyNdx As Short
    '
    Public DoSalesTax As Boolean                                            'In general, do sales tax for everyone
    Public tDocNum As String                                                'qb DOCNum
    ''' <summary>
    ''' The tax taken from QB is kept both as a Double for arithmetic and as a String; assigning one
    ''' does not update the other.
    ''' </summary>
    Public dTransTaxFromQB As Double
    Public sTransTaxFromQB As String
    Public ThisARAccntListID As String
    Public ThisARAccnt As String                                            'A/r account
    '
    Public TotalDiscountDblAR() As Double
    ''' <summary>
    ''' The discount totals are kept twice, as Double and as String arrays; ThisDiscNdx is a Short
    ''' position that has to stay within whichever array is indexed.
    ''' </summary>
    Public TotalDiscountStrAR() As String
    Public ThisDiscNdx As Short
    ''' <summary>
    ''' Object arrays can hold values of any type, so an element read into a String or Double goes
    ''' through a late-bound conversion, which throws InvalidCastException when the stored value
    ''' cannot be converted.
    ''' </summary>
    Public UseItemDiscountAR() As Object
    Public UseDiscountDescAR() As Object
    '
    Public Const chkTaxDoLineSetNonTaxEn As Short = 0
    Public Const chkTaxDoLineSetIfTaxCollectedEn As Short = 1
    ''' <summary>
    ''' The three tax-line settings are positions 0, 1 and 2 in one option group.
    ''' </summary>
    Public Const chkTaxDoLineSetTaxableEn As Short = 2
    '
    Public lblMsgCurr As Label
    Public CacheCustomersStatusOrigStr As String
    Public CacheStatusOrigStr As String
    Public CacheItemsStatusOrigStr As String
    Public CacheVendorsStatusOrigStr As String
    ''' <summary>
    ''' A third status beside the digit flags below. Because the cache status is a flag character
    ''' followed by a date, the flag is the first character and the date starts at the second, and
    ''' the letter D cannot be confused with 0 or 1 when that first character is tested.
    ''' </summary>
    Public Const StatusDisabledNowCon As String = "D"
    Public Const StatusDisabledCon As String = "0"                        'this is for the cache File.  It is prepended before the MM/dd/yyyy date
    Public Const StatusEnabledCon As String = "1"                         'this is for the cache File.  It is prepended before the MM/dd/yyyy date
    '
    Public Const cbosDoTrnsBillEn As Short = 15             'Bill
    ''' <summary>
    ''' The values 100 and 101 sit well above single transaction-type numbers such as 15 for bills,
    ''' so these two choices cannot collide with one transaction type.
    ''' </summary>
    Public Const cbosDoTrnsAllSupportedEn As Short = 100
    Public Const cbosDoTrnsAllBUTEn As Short = 101
    Public DoingHeaderBol As Boolean
    Public RowsForThisTransAR() As String
    Public RowsForThisTrnsNdx As Short
    Public TimerRunningLng As Integer
    Public DoingMonitorRun As Boolean
    Public PaymentMethod As String
    Public ResaleNumber As String
    '
    Public Const DoingNSO As Boolean = False
    '
    Public ClassCreditCardLine As String
    ''' <summary>
    ''' Object array with no bounds, so its elements are late-bound and must be converted when read
    ''' into a typed variable.
    ''' </summary>
    Public SizesAR() As Object
    Public InvNoStr As String
    Public FileToImport As String
    '
    Public ItemRepRec1 As String
    '
    Public ThisItemListID As String
    ''' <summary>
    ''' This flag is shared with the item list ID above; both describe the current item, so whatever
    ''' sets one has to set the other for the same item.
    ''' </summary>
    Public bIsItemGroup As Boolean
    '
    Public RepItemFndAR() As String
    Public RepItemAR() As String
    ''' <summary>
    ''' The only Boolean array in this group; the other RepItem arrays hold strings, and all of them
    ''' are Nothing until sized.
    ''' </summary>
    Public RepItemTempAR() As Boolean
    ''' <summary>
    ''' Unlike most counters in this module, the Rep…ndx counters are Integer, so they reach
    ''' 2147483647 before overflowing instead of 32767.
    ''' </summary>
    Public RepItemndx As Integer
    Public RepItemFFN As String
    Public RepItemRecsAR() As String
    Public RepItemListIDAR() As String                      'ListID for that array
    '
    Public RepCountriesFndAR() As String
    Public RepCountriesAR() As String
    ''' <summary>
    ''' Each Rep… group below has the same shape: a Fnd array, a second string array and an Integer
    ''' counter.
    ''' </summary>
    Public RepCountriesNdx As Integer
    '
    Public RepOrderStatusFndAR() As String
    Public RepOrderStatusAR() As String
    Public RepOrderStatusndx As Integer
    '
    Public RepFndAR() As String
    Public RepRepAR() As String
    Public RepRepndx As Integer
    '
    Public RepTermsFndAR() As String
    Public RepTermsRepAR() As String
    Public RepTermsndx As Integer
    '
    Public RepShipMethodFndAR() As String
    Public RepShipMethodAR() As String
    Public RepSMndx As Integer
    Public RepShipMethodItemAR() As String
    '
    Public RepTaxFndAR() As String
    Public RepTaxAR() As String
    Public RepTndx As Integer
    '
    Public RepPayMethodFndAR() As String
    Public RepPayMethodAR() As String
    Public RepPMndx As Integer
    '
    Public RepCustTypeFndAR() As String
    Public RepCustTypeAR() As String
    Public RepCTndx As Integer

    '
    Public RepClassFndAR() As String
    ''' <summary>
    ''' Class group in the same Fnd, array and counter shape as the groups above.
    ''' </summary>
    Public RepclassAR() As String
    Public RepCLndx As Integer
    '
    Public RepItemTypeFndAR() As String
    Public RepItemTypeAR() As String
    Public RepItemTypendx As Integer
    '
    Public Const CboColsSettingsAssmbAccntIncEn As Short = 0
    Public Const CboColsSettingsAssmbAccntCOGSEn As Short = 1
    Public Const CboColsSettingsAssmbAccntAssetEn As Short = 2
    Public Const CboColsSettingsAssmbLineNameEn As Short = 3
    Public Const CboColsSettingsAssmbLineQtyEn As Short = 4
    ''' <summary>
    ''' Item type and item tax code take positions 5 and 6, right after the five assembly settings
    ''' at 0 to 4 in the same settings column set.
    ''' </summary>
    Public Const cboColsSettingsItemTypeEn As Short = 5
    Public Const cboColsSettingsItemTaxCodeEn As Short = 6
    '
    Public Const cboColsAltBAddr1En As Short = 0
    Public Const cboColsAltBAddr2En As Short = 1
    Public Const cboColsAltBAddr3En As Short = 2
    Public Const cboColsAltBAddr4En As Short = 3
    Public Const cboColsAltBAddr5En As Short = 4
    Public Const cboColsAltBCityEn As Short = 5
    Public Const cboColsAltBStateEn As Short = 6
    Public Const cboColsAltBPostCode4En As Short = 7
    Public Const cboColsAltBCountryEn As Short = 8
    Public Const cboColsAltBNotesEn As Short = 9
    Public Const cboColsAltBCountyEn As Short = 10
    ''' <summary>
    ''' Numbering skips 11 between the county at 10 and the first name at 12, so a loop from 0 to
    ''' cboCOlsAltLNameEn passes one position that has no name.
    ''' </summary>
    Public Const cboColsAltFNameEn As Short = 12
    Public Const cboColsAltMNameEn As Short = 13
    Public Const cboCOlsAltLNameEn As Short = 14
    '
    Public SignChange As Short
    ''' <summary>
    ''' Assembly text-box columns are numbered 0 to 3 in their own set, separate from the combo-box
    ''' column numbers.
    ''' </summary>
    Public Const TxtColAssmbNameEn As Short = 0
    Public Const TxtColAssmbDescEn As Short = 1
    Public Const TxtColAssmbPriceEn As Short = 2
    Public Const TxtColAssmbCostEn As Short = 3
    Public chkTempInventoryAdjustments As Short                 'keep the checkbox status through a multi-run
    Public TaxItemPresentBol As Boolean
    Public UseTaxCode As String
    Public UseTaxItem As String
    '
    Public Const LstOptDynaBlankIsPrevEn As Short = 0                           'Blank is previous value
    Public Const lstOptInputFormatBalanceEn As Short = 0                        'depracated
    ''' <summary>
    ''' This value 1 belongs to a different option list from the two 0 values above, so matching
    ''' numbers here do not mean the same setting.
    ''' </summary>
    Public Const lstOptPurchasesDoesNotUseItemsEn As Short = 1
    '
    Public Const lstOptSettingsInvoiceCombineEn As Short = 0            'Do Combine
    Public Const lstOptSettingsInvoiceMarkPendingEn As Short = 1            'Mark as Pending
    Public Const lstOptSettingsInvoiceSetPreferenceEn As Short = 2              'keep the same as QB
    Public Const lstOptSettingsInvoiceSetToPrintEn As Short = 3
    Public Const lstOptSettingsInvoiceSetToEmailEn As Short = 4

    Public Const lstOptSettingsInvoiceLineAfterItemEn As Short = 5          'do an Extra Line after an Item
    Public Const lstOptSettingsInvoiceLineAfterDeviceEn As Short = 6        'do an Extra Line after a Device
    Public Const lstOptSettingsInvoiceSkip0QtyEn As Short = 7                   '0 Qty = skip line on import
    Public Const lstOptSettingsInvoiceSkip0BillableQtyEn As Short = 8           '->billable qty is inclusive, skip baseline
    Public Const lstOptSettingsInvoiceIgnoreFileShipToEn As Short = 9
    Public Const lstOptSettingsInvoiceShipToBillingEn As Short = 10
    Public Const lstOptSettingsInvoiceUseXeroxInclIfBlankEn As Short = 11
    Public Const lstOptSettingsInvoicesDontPassAdjEn As Short = 12
    Public Const lstOptSettingsInvoicesDontBreakOnQBNmEn As Short = 13
    Public Const lstOptSettingsInvoicesDontBreakOnInNmEn As Short = 14
    Public Const lstOptSettingsInvoicesSortByQBNameEn As Short = 15
    Public Const lstOptSettingsInvoicesSortByLocIDEn As Short = 16
    Public Const lstOptSettingsInvoiceDontUseContractDatesEn As Short = 17      'Use Dates from the file,NOT Contract dates
    Public Const lstOptSettingsInvoiceSkip0BaseEn As Short = 18
    Public Const lstOptSettingsFrequencyBillingEnabledGoldEn As Short = 19
    Public Const lstOptSettingsFrequencyBillingByUsageEnabledEn As Short = 20
    Public Const lstOptSettingsPoolingEn As Short = 21
    Public Const lstOptSettingsInvoiceDontSendBlankEn As Short = 22
    Public Const lstOptSettingsSortPrintAuditEn As Short = 23
    Public Const lstOptSettingsDontCheckDBCustNmEn As Short = 24
    Public Const lstOptSettingsDontUseUsageFldEn As Short = 25
    Public Const lstOptSettingsDontAllowCreditCardPaymentEn As Short = 26
    Public Const lstOptSettingsDontAllowIPNPaymentEn As Short = 27
    Public Const lstOptSettingsDontAllowACHPaymentEn As Short = 28
    ''' <summary>
    ''' Last invoice setting; these options run 0 through 29 with no gaps and no shared values,
    ''' thirty positions in all.
    ''' </summary>
    Public Const lstOptSettingsDontAllowOnlinePaymentEn As Short = 29
    '
    Public Const lstOptSettingsPayableAsInvoiceEn As Short = 0
    Public Const lstOptSettingsPayableSkipLineEn As Short = 1                   ' 0 amount, skip line (include device line)
    Public Const lstOptSettingsPayableBillableEn As Short = 2                   ' add first 4 chars of customer to line items for payable, ONLY if billable!, negates next
    Public Const lstOptSettingsPayableBillableNOTEn As Short = 3                ' add first 4 chars of customer to line items for payable, ONLY if skipping 0 lines
    Public Const lstOptSettingsPayableCustomerNameDONTEn As Short = 4           ' DO NOT add first 4 chars of customer to line items for payable, ONLY if skipping 0 lines
    Public Const lstOptSettingsPayableClassIsSalesEn As Short = 5
    ''' <summary>
    ''' Payable settings form their own 0 to 6 list, so the same number can mean a different setting
    ''' in the invoice list above.
    ''' </summary>
    Public Const lstOptSettingsPayableSetToPrintEn As Short = 6
    '
    Public Const lstOptSettingsProUpdateCustCCEn As Short = 0                  'update the Credit Card Info for this customer, next to Company
    ''' <summary>
    ''' Declared Integer while its neighbours are Short; as an index it behaves the same, but
    ''' storing it in a Short variable is a narrowing conversion.
    ''' </summary>
    Public Const LstOptSettingsProRPLookupInvEn As Integer = 1
    Public Const lstOptSettingsAccntNoIfNoNameEitherEn As Short = 2                 'only if no names at all
    Public Const lstOptSettingsAccntNoIfNoNameCustEn As Short = 3
    Public Const lstOptSettingsAccntNoIfNoNameVendEn As Short = 4
    '
    'Files Lines to remove
    Public Const IgnoreIt As String = "--IGNORE--"
    '
    'Options for frmSettings
    Public Const LstOptFrmSettingsItemsUseName4DescEn As Short = 0
    Public Const LstOptFrmSettingsItemsUseDescQB As Short = 1
    Public Const LstOptFrmSettingsItemsPutNameInFrontEn As Short = 2
    ''' <summary>
    ''' Item settings run 0 to 3 with no gaps.
    ''' </summary>
    Public Const LstOptFrmSettingsItemsNewOnlyEn As Short = 3                  'Add new items only
    '
    Public ThisTransRet As Object
    Public HeaderDetail As Short                            'Header First, Detail with Header, etc
    Public Const optCFNoneEn As Short = 0                      'no custom fields
    Public Const optCFTransOnlyEn As Short = 1                    ' Transactions only
    Public Const optCFBothEn As Short = 2                    ' both
    ''' <summary>
    ''' Follows none, transactions only and both at 0, 1 and 2.
    ''' </summary>
    Public Const optCFEntityEn As Short = 3
    '
    Public Const lstPaymentCreditOptionsPartOfEn As Short = 0
    ''' <summary>
    ''' The payment credit choice has two values, 0 and 1.
    ''' </summary>
    Public Const lstPaymentCreditOptionsOnly1En As Short = 1
    '
    Public Const optCCExpiredErrNoneEn As Short = 0
    Public Const optCCExpiredErrErrorEn As Short = 1
    Public Const optCCExpiredErrWarningEn As Short = 2
    ''' <summary>
    ''' Expired-card handling runs 0 to 3, from no message up to info.
    ''' </summary>
    Public Const optCCExpiredErrInfoEn As Short = 3

    '
    Public Const optItemQueryAlwaysEn As Short = 0                             'always query items first
    Public Const optItemQueryNeverEn As Short = 1
    ''' <summary>
    ''' Item query choice runs 0 to 2: always, never, or depending on the bypass setting.
    ''' </summary>
    Public Const optItemQueryIfBypassEn As Short = 2
    '
    Public ParentItemGlobalOrTypeStr As String
    Public ParentItemGlobal As String
    Public ParentItemGlobalListID As String
    Public ParentItemGlobalOrTypeCodeStr As String
    Public ParentItemGlobalOrType As Short
    ''' <summary>
    ''' The parent item's type is held both as a Short and as two strings, and its pointer is an
    ''' Integer; assigning one of these does not update the others.
    ''' </summary>
    Public ParentItemGlobalItemXPtr As Integer
    Public DescOrig As String
    Public strDescSep As String
    'Payment Draft
    Public UsePaymentARAccnt As String
    Public Const chkPayAccntForceEn As Short = 0                      'Force
    Public Const chkPayAccntCBOEn As Short = 1
    ''' <summary>
    ''' A Const True, so it cannot be switched at run time.
    ''' </summary>
    Public Const optDoMinTrnsSize As Boolean = True
    Public RPTotalSoFarDbl As Double
    Public PaymentAmtDbl As Double
    Public PayAmtStr As String
    ''' <summary>
    ''' Bill and invoice reference-number settings use the same two values, 0 for memo and 1 for the
    ''' reference-number field, so a value means the same placement for both.
    ''' </summary>
    Public Const chkBillRefNoInMemoYes As Short = 0                 'in the Memo
    Public Const chkBillRefNoInRefNum As Short = 1
    Public Const chkInvRefNoInMemoYes As Short = 0                 'in the Memo
    Public Const chkInvRefNoInRefNum As Short = 1
    Public Const chkBPAutoLUAlphaYesEn As Short = 0
    Public Const chkBPAutoLUAlphaByDateEn As Short = 1
    '
    Public RPDoing As String
    Public DoingFunction As String
    Public ThisTrnsNdx As Short
    Public NxtTrnsField As String
    Public ThisTrnsType As String
    Public ThisTrnsField As String
    Public NameNdx As Short
    Public itrnNdx As Integer
    ''' <summary>
    ''' Transaction numbers are kept as Object, so they can hold text or numbers, while the balance,
    ''' date, pointer, account and ID arrays beside them are typed.
    ''' </summary>
    Public TrnsNoAR() As Object
    Public TrnsBalAmtAR() As Double                           'can also be payment amount
    Public TrnsDateAR() As Date
    ''' <summary>
    ''' Short positions, so the transaction lists they point into must stay within 32767 entries.
    ''' </summary>
    Public TrnsXNdxAR() As Short
    Public TrnsARAccntAR() As String
    Public TrnsIDAR() As String
    ''' <summary>
    ''' Short pointer kept beside the three BpVc arrays, which are Nothing until sized.
    ''' </summary>
    Public BpVcPtr As Short
    Public BpVcAmtDblAR() As Double
    Public BpVcTxnIDAR() As String
    Public BpVCAPAccntAR() As String
    Public BillTxnCacheBol As Boolean
    Public InvoiceTxnCacheBol As Boolean
    Public sRepPgmNamesAR() As Object
    Public iRepNdxAR() As Short
    Public iRepMax As Short
    Public dTrnsAmtAR() As Double
    Public AgingTitleAR() As String
    Public AgingRepDataAR(,) As String
    Public Const AgingRepNameEn As Short = 1                      'search field and display column
    Public Const AgingRepCurrentEn As Short = 2                   'search field and display column
    ''' <summary>
    ''' Worked example of the lettering: AB is 28 and AZ is 52, since each extra leading letter adds
    ''' 26.
    ''' </summary>
    Public ColsAZMax As Short                                     'last col on the sheet, Z = 26, AA = 27
    Public Const Ignore340Con As String = "Do Ignore 340"
    Public bDoHdr As Boolean
    Public bDoHdrPurchase As Boolean
    ''' <summary>
    ''' Holds the delimiter as a String, so it can be more than one character.
    ''' </summary>
    Public TheDlm As String
    Public iLineCntThisOrder As Short
    Public UseTemplateSales As String
    Public UseTemplatePurchase As String
    '
    Public Const chksUseColHeadingsEn As Short = 0                         ' first row has column headers that are used to find column data
    Public Const chksPurchaseOrderEn As Short = 1
    Public Const chksCheckInventoryEn As Short = 2
    ''' <summary>
    ''' Numbers skip 3 between 2 and 4 and later skip 10, 14 and 17, so no name covers those
    ''' positions.
    ''' </summary>
    Public Const chksMultipleTrnsEn As Short = 4
    Public Const chksTempPurchaseOrderEn As Short = 5
    Public Const chks1Row1TransEn As Short = 6
    Public Const chksTakeCommasOutEn As Short = 7
    Public Const chksCreateRedoFileEn As Short = 8
    Public Const chksUsingEuroDatesEn As Short = 9
    Public Const chksBreakOnRefNoEn As Short = 11
    Public Const chksJournalEntryEn As Short = 12
    Public Const chksAccntsInHdrEn As Short = 13
    Public Const chksTempJournalEntryEn As Short = 15
    Public Const chksSkipHiddenRowsEn As Short = 16
    Public Const chksFromQBReportEn As Short = 18
    Public Const chksFixLenFldsEn As Short = 19
    '
    Public Const TabSettingsItemsEn As Short = 0
    Public Const TabSettingsOtherEn As Short = 1
    ''' <summary>
    ''' Same value as TabSettingsOtherEn, so both names select tab 1.
    ''' </summary>
    Public Const TabSettingsSortEn As Short = 1
    Public Const TabSettingsTaxesEn As Short = 2
    '
    Public Const TabsGenEn As Short = 0
    Public Const TabsInOutEn As Short = 2                   'input and output
    ''' <summary>
    ''' Same value as TabsInOutEn, and TabsAddtlSettingsEn and TabsImportTypesEn below share 1, so
    ''' each pair selects the same tab.
    ''' </summary>
    Public Const TabsMappingEn As Short = 2
    Public Const TabsAddtlSettingsEn As Short = 1
    Public Const TabsImportTypesEn As Short = 1
    Public Const TabsSettingsEn As Short = 3
    Public Const TabsSecureEn As Short = 4
    Public Const TabsInternalEn As Short = 5
    Public Const TabsInternal2En As Short = 6
    Public Const TabsControlEn As Short = 7
    Public Const TabsMultiEn As Short = 8
    Public Const TabsSpecialEn As Short = 9
    ''' <summary>
    ''' Jumps to 11 after TabsSpecialEn at 9, so no name here covers tab 10.
    ''' </summary>
    Public Const TabsTemplateEn As Short = 11
    '
    Public Const cboDynaInvoiceEn As Short = 0
    Public Const cboDynaSalesReceiptEn As Short = 1
    Public Const cboDynaSalesOrderEn As Short = 2
    Public Const cboDynaEstimateEn As Short = 3
    Public Const cboDynaCreditMemoEn As Short = 4
    ''' <summary>
    ''' The dynamic transaction choices run 0 to 5.
    ''' </summary>
    Public Const cboDynaPurchaseOrderEn As Short = 5
    '
    'Combo box Columns
    Public Const cboColsLookUpEn As Short = 0
    ''' <summary>
    ''' Shares 0 with cboColsLookUpEn, and cboColsButtonNoEn below shares 4 with cboColsQtyEn, so
    ''' each pair names the same column.
    ''' </summary>
    Public Const cboColsPartNoEn As Short = 0
    Public Const cboColsItemNoEn As Short = 1
    Public Const cboColsPriceEn As Short = 2
    Public Const cboColsCostEn As Short = 3
    Public Const cboColsQtyEn As Short = 4
    Public Const cboColsButtonNoEn As Short = 4
    ''' <summary>
    ''' Markup is 6; position 5 is taken by cboCols1099En further down.
    ''' </summary>
    Public Const cboColsMarkUpEn As Short = 6
    '    
    Public Const cboColsDescEn As Short = 7
    '
    Public Const cboColsDescLastEn As Short = 16
    '
    Public Const cboColsDescBEn As Short = 109
    ''' <summary>
    ''' The first description block runs from cboColsDescEn at 7 to cboColsDescLastEn at 16, ten
    ''' columns, and this second block runs from 109 to 114.
    ''' </summary>
    Public Const cboColsDescBLastEn As Short = 114
    ''' <summary>
    ''' Worked count for the second block: 114 − 109 + 1 = 6, the value of this constant.
    ''' </summary>
    Public Const cboColsDescBNoOfEn As Short = 6
    '
    'CUSTOMER COMBOBOX AND TEXTBOXES
    Public Const cboColsNameEn As Short = 17
    Public Const cboColsAcctNoEn As Short = 18
    '
    Public Const cboColsBAddr1En As Short = 19
    Public Const cboColsBAddr2En As Short = 20
    Public Const cboColsBAddr3En As Short = 21
    Public Const cboColsBAddr4En As Short = 22
    ''' <summary>
    ''' Same value as cboColsBAddr4En, so a loop from cboColsBAddr1En to cboColsBAddrLastEn covers
    ''' 19, 20, 21 and 22, four address lines.
    ''' </summary>
    Public Const cboColsBAddrLastEn As Short = 22
    Public Const cboColsBCityEn As Short = 23
    Public Const cboColsBStateEn As Short = 24
    Public Const cboColsBPostalCodeEn As Short = 25
    Public Const cboColsBCountryEn As Short = 26
    '
    Public Const cboColsBCountyEn As Short = -2
    ''' <summary>
    ''' These −2 values cannot index a zero-based array, so any use of them as an index has to be
    ''' tested first.
    ''' </summary>
    Public Const cboColsSCountyEn As Short = -2
    '
    Public Const cboColsBLastEn As Short = -2

    Public Const cboColsSAddr1En As Short = 27
    Public Const cboColsSAddr2En As Short = 28
    Public Const cboColsSAddr3En As Short = 29
    Public Const cboColsSAddr4En As Short = 30
    ''' <summary>
    ''' Same value as cboColsSAddr4En, so the ship-to address lines run 27 to 30.
    ''' </summary>
    Public Const cboColsSAddrLastEn As Short = 30
    Public Const cboColsSCityEn As Short = 31
    Public Const cboColsSStateEn As Short = 32
    Public Const cboColsSPostalCodeEn As Short = 33
    Public Const cboColsSCountryEn As Short = 34
    ''' <summary>
    ''' Last ship-to column, equal to the country at 34, so the ship-to block spans 27 to 34, eight
    ''' columns, mirroring the billing block at 19 to 26.
    ''' </summary>
    Public Const cboColsSLastEn As Short = 34
    '
    Public Const cboColsTrnsDateEn As Short = 35
    Public Const cboColsRefNoEn As Short = 36
    Public Const cboColsShipMethodEn As Short = 37
    Public Const cboColsRepEn As Short = 38
    Public Const cboColsDueDateEn As Short = 39
    Public Const cboColsShipDateEn As Short = 40
    Public Const cboColsTermsEn As Short = 41
    Public Const cboColsServiceDateEn As Short = 42             'ServiceDate
    Public Const cboColsPOEn As Short = 43
    Public Const cboColsMemoEn As Short = 44
    ''' <summary>
    ''' Header columns run consecutively from the transaction date at 35 to the template at 45.
    ''' </summary>
    Public Const cboColsTemplateEn As Short = 45
    '
    Public Const cboColsClassEn As Short = 46
    '
    Public Const cboColsLineAmtEn As Short = 52                        'The Line Amount
    ''' <summary>
    ''' The order of declaration does not follow the numbers: the line amount is 52, while FOB is 47
    ''' and the second line amount is 48.
    ''' </summary>
    Public Const cboColsFOBEn As Short = 47
    Public Const cboColsLineAmt2En As Short = 48
    '
    Public Const cboColsTrnsTypeEn As Short = 51
    Public Const cboColsAccnt1En As Short = 49
    Public Const cboColsAccnt2En As Short = 50
    ''' <summary>
    ''' Used under this spelling, cobColsNameOnEn, with value 66.
    ''' </summary>
    Public Const cobColsNameOnEn As Short = 66
    Public Const cboColsBreakOnEn As Short = 67                         'How the Break is Done (adds to RefNo)

    Public Const cboColsDebitCrIndEn As Short = 68
    Public Const cboColsPaymentMethodEn As Short = 69

    Public Const cboColsLineClassEn As Short = 70
    Public Const cboColsPaymentRefNoEn As Short = 71

    ''' <summary>
    ''' Print and email settings sit at 72 and 73, just before the email address column at 74.
    ''' </summary>
    Public Const cboColsSetToPrintEn As Short = 72
    Public Const cboColsSetToEmailEn As Short = 73
    Public Const cboColsEmailEn As Short = 74

    Public Const cboColsFaxEn As Short = 75
    Public Const cboColsPhone1En As Short = 76
    Public Const cboColsPhone2En As Short = 77
    Public Const cboColsContact1En As Short = 78
    Public Const cboColsContact2En As Short = 79
    Public Const cboColsFNameEn As Short = 80
    Public Const cboColsLNameEn As Short = 81
    Public Const cboColsMNameEn As Short = 82
    Public Const cboColsCompanyEn As Short = 83
    Public Const cboColsTypeEn As Short = 84
    Public Const cboColsLimitEn As Short = 85
    Public Const cboColsResaleNoEn As Short = 87
    Public Const cboColsMobileEn As Short = 88
    Public Const cboColsPagerEn As Short = 89
    Public Const cboColsCreditCardEn As Short = 90
    Public Const cboColsCreditCardDateEn As Short = 91
    ''' <summary>
    ''' The card date is given one combined column at 91 and separate month and year columns at 92
    ''' and 93.
    ''' </summary>
    Public Const cboColsCreditCardDateMMEn As Short = 92
    Public Const cboColsCreditCardDateYYEn As Short = 93
    Public Const cboColsCreditCardCVVEn As Short = 94
    Public Const cboColsCreditCardName As Short = 95
    Public Const cboColsCreditCardAddr As Short = 96
    ''' <summary>
    ''' The card name, address and postal constants have no En suffix, but they are numbered in the
    ''' same column set, 95 to 97.
    ''' </summary>
    Public Const cboColsCreditCardPostal As Short = 97
    '
    Public Const cboColsLineNameEn As Short = 98
    Public Const cboColsSpecEn As Short = 99
    Public Const cboColsVendorEn As Short = 55
    Public Const cboColsQty2En As Short = 53
    ''' <summary>
    ''' Credit amount is 100 while the payment amount is 54, so related payment columns are not next
    ''' to each other.
    ''' </summary>
    Public Const cboColsPaymentCreditAmtEn As Short = 100
    Public Const cboColsPaymentAmtEn As Short = 54
    '
    Public Const cboColsAccntTransEn As Short = 56
    Public Const cboColsBillableEn As Short = 59
    Public Const cboColsRefNo2En As Short = 60
    Public Const cboColsMfgNoEn As Short = 61
    Public Const cboColsSalesTaxEn As Short = 62
    Public Const cboColsSalesTaxCodeEn As Short = 64
    Public Const cboColsSalesTaxItemEn As Short = 65
    '
    Public Const cboColsMsgEn As Short = 63
    ''' <summary>
    ''' Sits at 5, the gap between quantity at 4 and markup at 6.
    ''' </summary>
    Public Const cboCols1099En As Short = 5
    Public Const cboColsItemPayrollEn As Short = 86
    Public Const cboColsUOMEn As Short = 102
    Public Const cboColsSubTotalEn As Short = 107
    Public Const cboColsExtraLinesEn As Short = 103
    Public Const cboColsJobEn As Short = 58
    ''' <summary>
    ''' At 108, just below the second description block that starts at 109.
    ''' </summary>
    Public Const cboColsItemTaxCodeEn As Short = 108
    '
    Public BAddrAR() As String
    ''' <summary>
    ''' Ship-to address array declared like the billing one above; both are Nothing until sized.
    ''' </summary>
    Public SAddrAR() As String
    '

    Public Const OptPartNoNoneEn As Short = 0
    Public Const OptPartNoInFrontEn As Short = 1
    Public Const OptPartNoAfterEn As Short = 2
    ''' <summary>
    ''' Part-number placement runs 0 to 3: none, in front, after, or in a custom field.
    ''' </summary>
    Public Const OptPartNoCFEn As Short = 3

    '
    Private Const NameEn As Short = 0
    Private Const QtyEn As Short = 1
    Private Const InvTypeEn As Short = 2
    Private Const TypeEn As Short = 3
    ''' <summary>
    ''' Same value as TypeEn, the highest private offset, so an array dimensioned 0 To CMaxEn has
    ''' four slots: name, quantity, invoice type and type. These four constants are Private and
    ''' visible only inside this module.
    ''' </summary>
    Private Const CMaxEn As Short = 3
    ''' <summary>
    ''' Object array of offsets, Nothing until sized.
    ''' </summary>
    Public cOffSetsAR() As Object
    Public PartNo As String
    ''' <summary>
    ''' A fixed GUID string in braced form, kept as text.
    ''' </summary>
    Public Const GuidGen As String = "{8DFE1530-7E56-433e-914E-D9355F58EFBF}"
    Public InputFN As String
    Public InputFFn As String
    Private UploadNamesAR() As String

    ''' <summary>
    ''' Private like the upload names array, so only code inside this module can reach either one.
    ''' </summary>
    Private UploadQtyAR() As String
    ''' <summary>
    ''' Public string array with no bounds, Nothing until sized.
    ''' </summary>
    Public IgnoreModelsAR() As String
End Module
