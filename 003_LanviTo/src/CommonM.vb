Partial Module CommonM

    Public iNop As Integer
    Public TestCustomerNmFound As Boolean

    Public ProductEndGraceDays As Double = 45
    Public ProductStatus As Integer = 0 'may have one of the below plus may have EndProductError so 0=undefined
    Public ProductMsgDate As String = ""    'if need to extend Valid date show a Msg
    Public ProductEndDate As Date
    Public ProductUpdateEndDate As Date
    ''' <summary>
    ''' -9988 lies outside every pv level, so it shows the value hasn't been set yet.
    ''' </summary>
    Public ProductDBPV As Integer = -9988 'keep track of which Product Version the user is in case we need to decrease it
    Public ProductEndGraceDateEnd As Date
    Private ReadInibDoneAsked As Boolean

    Public Const ReasonCon As String = ", Reason="

    ''' <summary>
    ''' These are keywords, not patterns. Code picking a format has to branch on DateFormatUUTCCon,
    ''' DateFormatDBF and DateFormatVar before handing a string to Format.
    ''' </summary>
    Public Const DateFormatUUTCCon As String = "UUTC"
    '***************
    Public Const DateFormatYYYYmmDD As String = "yyyyMMdd"
    Public Const DateFormatDBF As String = "DBF"
    Public Const DateFormatVar As String = "VAR" 'could be any formats - means use whatever the user entered
    ''' <summary>
    ''' Same pattern as DateFormatYYYYmmDDTime: 14 digits in the order year, month, day, 24-hour
    ''' hour, minute, second.
    ''' </summary>
    Public Const DateFormatYYYYmmDDTime As String = "yyyyMMddHHmmss"
    Public Const DateFormatYYYYmmDDTimeT As String = "yyyyMMddHHmmss"
    Public Const DateFormatYYYYmmDD_Time As String = "yyyyMMdd_HHmmss"

    Public Const FormatDateTimeYYYY As String = "yyyy-MM-dd HH:mm:ss"

    Public CBOIndex As Short = 0
    Public CTLIndex As Short = 0
    Public lblIndex As Short = 0
    Public iniNdx As Short = 0
    ''' <summary>
    ''' Fixed file number. It must stay apart from TheDebugFileNumber 111 and TheErrFileNumber 122,
    ''' since opening a second file on a number already in use fails.
    ''' </summary>
    Public IniFileNo As Short = 118

    ''' <summary>
    ''' Visual Basic run-time error raised when CreateObject can't create the COM component, as when
    ''' it isn't registered.
    ''' </summary>
    Public Const ErrActiveXNotInstalled As Short = 429
    ''' <summary>
    ''' Visual Basic run-time error raised when a late-bound object lacks the called property or
    ''' method.
    ''' </summary>
    Public Const ErrFunctionNotSupported438 As Short = 438

    Public oJunk As Object    'don't let error mean string

    Public bStop As Boolean
    Public bStopIgnore As Boolean
    Public DupOrderChecked As Boolean

    'click counting
    Public IX As Short 'click count

    Public TheAmt As String
    Public TheDate As String
    Public TheDateStrOurFormat As String
    Public TheRefNo As String
    Public TheName As String
    Public UseCustNm As String
    Public Country As String = "US" 'used for some fields that QBDT quietly changes the names of, AR can't do this so in QBDT use the proper name vs AR in AR Forbidden ter
    Public bAR() As Boolean
    Public MyDate As String = ""
    Public iTrialDaysLeft As Short
    Public DoingTrns As String 'used to know if could show a trns when focus or change and processing needs to know it not doing this
    Public DateNil As Date 'used for dates arent set
    ''' <summary>
    ''' A time-only literal has no date part, so it equals the default Date value. DateNil,
    ''' NoDateCon and ZeroDate compare equal to it until something assigns them.
    ''' </summary>
    Public Const DateNilCon As Date = #12:00:00 AM#

    Public TheAmtsNdx As Short = 0
    ''' <summary>
    ''' Starts at -4, below every z transaction index, so it names no transaction. Using it as a
    ''' subscript before it is set throws.
    ''' </summary>
    Public zThisTransNdx As Short = -4

    Public pvForNoCust As Short = 8
    Public pvTrial As Boolean = True   'may be senstive information
    ''' <summary>
    ''' Slots 0 to 10 cover every pv level up to pvDiamond 9.
    ''' </summary>
    Public pvLevelsAR(10) As String

    Public pvTrialMax As Short = 20 'trans Maxs will also be here

    Public IniFNTxtNew As String = "LanviToini.txt"
    Public AccntAP As String = "QuickBooks"

    'paranthesis
    Public Const BrackSQOp As String = "["
    Public Const BrackSQCL As String = "]"
    Public Const BrackCurlyOp As String = "{"
    Public Const BrackCurlyCl As String = "}"

    Public Const ParenOp As String = "("
    Public Const ParenCl As String = ")"
    Public Const Pipe As String = "|"
    Public Const Colon As String = ":"
    Public Const SemiColon As String = ";"
    Public Const DOT As String = "."
    Public Const Comma As String = ","

    Public Const Tilde As String = "~"
    Public Const ExclamationPt As String = "!"
    Public Const Dash As String = "-"
    Public Const Hyphen As String = "-"
    Public Const rBracket As String = "{"
    Public Const lBracket As String = "}"

    Public IniIgnoreKWAR() As String
    Public IniIgnoreKWFormAR() As String
    Public IniRepKWAR() As String
    Public IniRepKWFormAR() As String
    Public IniIgnoreKWValAR() As String
    Public IniRepValAR() As String
    Public IniFndValAR() As String
    Public bClipBoardDisabled As Boolean

    Public Const MsgYesNo As String = "Click YES to continue, NO to terminate"
    Public Const MsgYesNoCancelStop As String = "Click YES to continue, NO to terminate, Cancel to STOP "
    Public Const MsgYesNoReturn As String = "Clist Yes to Return, No to Terminate"
    Public Const MsgYesToRetry As String = "Click Yes to Retry, No to TERMINATE"
    Public Const MsgYesToRetryCancel As String = "Click Yes to Retry, No to TERMINATE, Cancel to cancel QB connection"

    '-----------------------------------------------

    'standard output format designators for format$ func
    '-----------------------------------------------

    Public Const FormatLarge As String = "#,###,##0"  'General Number with comma
    ''' <summary>
    ''' Always two decimals and no grouping: 1234.5 gives "1234.50".
    ''' </summary>
    Public Const FormatAmt As String = "0.00"
    ''' <summary>
    ''' Two to five decimals: 1.5 gives "1.50", 1.234567 gives "1.23457".
    ''' </summary>
    Public Const FormatPrice As String = "0.00###"
    ''' <summary>
    ''' Groups thousands and rounds to a whole number: 1234567.6 gives "1,234,568", and zero gives
    ''' "0".
    ''' </summary>
    Public Const FormatQty As String = "#,###,##0"
    Public Const FormatAmtDec As String = "0.00"

    Public Const ToolTipSep As String = "\"
    Public Const SlashBack As String = "\"
    Public Const BackSlash As String = "\"
    Public Const Slash As String = "\"

    Public IniAR() As String

    Public NoDateCon As Date 'used for date fields that are emapty so not undefined

    Public CtlInternalCollection As Collection
    Public CtlFormNamesAR() As String
    Public CtlFormsNdx As Short
    Public CtlCollectionAR() As Collection
    Public FormsAR() As Form
    Public FormsNdxAR() As Short

    Public ProfileName As String

    ' ReDoIni Swt
    '---------------------
    Public ReDoIniSwt As Boolean

    ' PH Parenthesis Codes for Rule parameters
    'Called By: DataEnter Rules
    '---------------------------
    Public Const PHParSimpleCon As String = "PHPARSIMPLE"
    Public Const PHParComplexCon As String = "PHPARCOMPLEX"
    Public Const ParseCon As String = "P("
    ''' <summary>
    ''' "Parse" is the start of "ParseMulti" and "ParseWd", so a prefix or InStr test for it also
    ''' matches those two. Test the longer names first.
    ''' </summary>
    Public Const ParseSimpleCon As String = "Parse"
    Public Const ParseMultiCon As String = "ParseMulti"
    Public Const ParseWdCon As String = "ParseWd"

    Public DateTimeLastExecuted As Date
    Public DateTimeOfIniSave As Date

    Public QBErrorAR() As String
    Public QBMsg As String

    Public iLvl As Short

    Public XMLAR() As String

    Public Const iniVerCon As String = ";Ver="      'used in case we need to rebuild the ini
    Public IniVerNo As String
    Public INIVer As String
    Public ThisVer As String
    Public ThisVerNo As String


    Public TheAmtsInFileAR() As Double
    Public TheAmtsThisExecAR() As Double
    Public TheCountsAR() As Integer
    '-----------------------------------------------

    'TheCounts details
    '-----------------------------

    Public Const TheCntMaxEn As Short = 20 'highest element available
    ''' <summary>
    ''' Not a slot in the count arrays, since 70 is above TheCntMaxEn. 70 is the Visual Basic
    ''' run-time error number for permission denied, which is what opening a file held by another
    ''' process raises.
    ''' </summary>
    Public Const ErrFileLockedEn As Short = 70
    Public Const TCErrCntEn As Short = 0  'TotalCounts.Count that is set when sending Email which includes errs/warns
    Public Const TCWarnCntEn As Short = 1
    Public Const TrnsAddedEn As Short = 4
    Public Const CustomersAddedEn As Short = 6
    Public Const CustomersModedEn As Short = 7
    Public Const PaymentMethodAddedEn As Short = 9
    Public Const ItemsAddedEn As Short = 10
    Public Const VendorsAddedEn As Short = 11
    Public Const VendorsModedEn As Short = 12
    Public Const OtherNmAddedEn As Short = 13
    Public Const EmployeesAddedEn As Short = 14
    Public Const OtherNamesAddedEn As Short = 15
    Public Const InvoicesAddEn As Short = 16

    '----------------------------------------------------------
    'the following defines the indexes of the TheCounts and TheAmts arrays 20 bi
    'Purpose: used to subscript  the Counts and Amt values - very handy
    '-----------------------------------------------

    Public Const zInvoiceEn As Short = 0
    Public Const zSalesReceiptEn As Short = 1
    Public Const zSalesOrderEn As Short = 2
    Public Const zEstimateEn As Short = 3
    Public Const zReceivePaymentEn As Short = 4
    ''' <summary>
    ''' Vendor-side indexes run from 20 to 22, so any array subscripted by them needs an upper bound
    ''' of at least 22, above TheCntMaxEn.
    ''' </summary>
    Public Const zBillEn As Short = 20
    Public Const zPurchaseOrderEn As Short = 21
    Public Const zVendorCreditEn As Short = 22

    Public zTransNamesAR() As String
    '-----------------------------------------------

    Public Const ErrorLvlEn As Short = 9 'define those that textfile uses
    Public Const WarningLvlEn As Short = 6
    Public Const InfoLvlEn As Short = 2


    'skipping of empty SPLs so user doesn't get false memorized item SPL error msgs
    '----------------------------------------------------------------------------------
    Public SkipSPLs As Boolean
    Public Saves As String
    'save the command level build up so would display all commd levels in properr order
    '----------------------------------------------------------------------------------
    Public saveNdx As Short
    Public iErrLvl As Short
    Public saveAR() As String
    Public gblChkDontAskAgain As Object

    Public bAccountPermissionsErr As Boolean 'true if failed to deliver to an account Event, etc.


    '------------------------------------------------------------------------------------
    Public Msg As String

    Public MyComputer As Boolean

    Public Pth As String
    Public Fn As String
    Public retB As Integer
    Public MyTesting As Boolean
    Public TestingDontUpdate As Boolean
    Public isSandBox As Boolean
    Public MyTestingOAuth2Login As Boolean

    Public SysFileObj As Scripting.FileSystemObject

    ''' <summary>
    ''' Negative and far from zero, so it stands apart from counts held in retB.
    ''' </summary>
    Public Const retBExit As Short = -9000    'if user clicks the exit to shut everything down
    Public OutCnt As Integer

    'the following defines are used for the pvInit
    '----------------------------------------------
    Public Const pvTrialExpired As Short = 0
    Public Const pvFree As Short = 1
    Public Const pvLE As Short = 2
    Public Const pvStandard As Short = 3
    Public Const pvSilver As Short = 5
    Public Const pvGold As Short = 7
    Public Const pvPlatinum As Short = 8
    Public Const pvDiamond As Short = 9

    ''' <summary>
    ''' Eight characters, seven spaces then a tilde. Search or split on the whole string, because a
    ''' bare Tilde also matches inside it and leaves the spaces behind.
    ''' </summary>
    Public Const accntDlm As String = "       ~"

    Public FreeTransCnt As Short

    Public thisPV As Short

    Public Const pvTrialMaxTransEn As Short = 0
    Public Const pvTrialMaxRowsEn As Short = 1
    ''' <summary>
    ''' Upper bound for pvTrialMaxAR. Only slots 0 and 1 are named.
    ''' </summary>
    Public Const pvTrialMaxEn As Short = 3
    Public pvTrialMaxAR() As Short
    Public pvTrialCnt As Short
    Public bPVItFree As Boolean
    Public bPVFreeSupported As Boolean
    Public Const FreeEdSupport As Boolean = True    'if true free works as before and get ficus if trial expired, false they get trial expired


    '----------------------------------------------

    Public iniChanged As Boolean
    Public splashSwt As Boolean
    Public iniFn As String
    Public iniFFn As String
    Public Flds() As String
    Public nxtFlds() As String
    Public PrevFlds() As String
    Public iFlds As Short
    Public iNdx As Integer
    Public MainComplete As Boolean
    Public WhereAT As String
    Public LoadComplete As Boolean
    Public InCnt As Integer
    Public InCntWorkingOn As Integer
    Public ErrLogOpened As Boolean

    'indicates global selection of all vs none
    '---------------------------------------------
    'all indicator for tranlist array with distinct types
    '-----------------------------------------------
    'All cbos have prefix
    '----------------------------
    'no selection
    '---------------------
    'pop-up a pick one message
    '-----------------------------------------------
    Public Const cPrf As String = " -- "
    Public Const cNone As String = " -- None --"
    Public Const conAll As String = " -- All --"
    Public Const cPickOne As String = " -- Pick One -- "


    'error levels for user log entries
    '-----------------------------------------------
    Public Const ErrorC As String = "ERROR"
    Public Const Warning As String = "WARNING"
    Public Const Info As String = "INFO"
    Public Const Crit As String = "CRITICAL"


    '-----------------------------------------------
    'Last Error Data Collectors so other functions
    'can use the last valued ones in their error handling
    '------------------------------------------------

    Public Ern As Integer
    Public Erd As String

    'used for skipping certain operations if operating in an xls
    Public DoingXLS As Boolean

    Public Curryy As String
    Public CurrMM As String
    Public ThisDD As String
    Public iCurrYY As Short
    Public iCurrMM As Short
    Public iCurrDD As Short
    Public CurryyYY As String
    Public iCurryyyy As Short
    ''' <summary>
    ''' Bound 12 gives 13 slots, 0 to 12, so months index directly as 1 to 12.
    ''' </summary>
    Public MonthsAR(12) As String
    Public DaysInMoAR(12) As Short


    'data input for txt2QB importer
    '--------------------------------
    Public MyCustAR() As String
    Public MyCustLevelAR() As String
    Public MyCountryAR() As String
    Public MyRegOwnerAR() As String
    Public MyRegOrgAR() As String
    Public MyRegLevelAR() As Short
    Public MyRegCountryAR() As String

    Public Const ImpResTrnsEn As Short = 0
    Public Const ImpResCustEn As Short = 1
    Public Const ImpResItemEn As Short = 2
    Public Const ImpResOtherEn As Short = 3
    Public Const ImpResVendorEn As Short = 4
    Public Const ImpResOtherNameEn As Short = 5
    Public Const ImpResEmployeeEn As Short = 6
    Public SamplePath As String
    Public PPWasJustCreated As Boolean
    'ini and DB file paths
    'path for prod
    Public iniFFnInPgmfiles As String 'this is where we look for the new v?.txt ini file for txfm upgrade
    Public bIniInUserAppData As Boolean
    Public bProdPathInUserAppData As Boolean

    Public AppVer As String
    Public AppVerFormat4 As String
    Public AppVerNewAvail As String

    'for the datefunc FileDateTime
    '-----------------------------------
    Public ZeroDate As Date

    'installation Startup Swtiches
    '------------------------------------------------------------------------------
    Public Const CommandImport As String = "Import="
    Public Const CommonMonitor As String = "Monitor"
    Public Const CommonFolder As String = "Folder"
    Public CloseDownWhenDoneIfNoErrorsBol As Boolean 'will close QBImp if no errors
    Public CloseDownWhenDoneBol As Boolean  'when the startup are asking to close or not when interactive import done
    Public CloseDownWhenDoneIfNoErrWarnsBol As Boolean 'will close QBImp if no errors or warnings


    'private subs for startup parsing
    '-------------------------------------
    Public ArgAR() As String
    Public ArgCnt As Short

    '-----------------------------------------------------------------------------------
    'Begin ImporterTypes - used to determine the following:
    '1) the vehicle used 2) the sample used 2) path, and 3) ini file in termplates
    '------------------------------------------------------------------------------------
    Public Const US As String = "US"
    Public Const CA As String = "CA"
    Public Const UK As String = "UK"
    Public Const NZ As String = "NZ"
    Public Const AU As String = "AU"
    Public Const SN As String = "SN"

    Public iniDefaultNamesAR() As String
    Public iniDefaultFormAR() As String
    Public iniDefaultValAR() As String

    ' used to pick the ALL in a cbo that has ALL prefix instead of Pick One
    Public Const cboAllInd As String = "/all/"

    Public KeyVal As String
    Public KeyWord As String
    Public KeySubName As String
    Public D4 As Double
    Public D2 As Double
    Public D As Double
    Public D1 As Double
    Public D3 As Double
    Public D5 As Double
    Public B4 As Boolean
    Public B2 As Boolean
    Public B As Boolean
    Public B1 As Boolean
    Public B3 As Boolean
    Public B5 As Boolean
    Public V2 As Object
    Public V As Object
    Public V1 As Object
    Public V3 As Object
    Public L4 As Long
    Public L2 As Long
    Public L As Long
    Public L1 As Long
    Public L3 As Long
    Public L5 As Long
    Public MyCommand As String
    Public TheFFN As String
    Public TheFN As String
    Public TheErrFn As String
    Public TheErrFFN As String
    Public iFnoRedo As Short
    Public RedoFN As String
    Public RedoFFN As String
    Public ErrorB4LogOpen As Boolean
    '-----------------------------------------------
    Public DebugLevel As Short
    Public DateTimeStrThisRun As String '-----------------------------------------------
    Public Const TheErrFileNumber As Short = 122 'is always =122 - error log file nmbr
    Public Const TheDebugFileNumber As Short = 111 'always =111

    '----------------------------------------------

    Public Dt2 As Date
    Public Dt1 As Date
    Public Dt3 As Date
    Public ChksARs() As Short
    Public optsARs() As Boolean 'can accept a F? or T
    Public DoingForIntuitBol As Boolean
    Public CLST As System.Windows.Forms.CheckedListBox
    Public CBO As System.Windows.Forms.ComboBox
    Public CHK As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Opens lpFile (a document, log, folder or web page) with the program the system has for it,
    ''' as the shell32 call did. Above 32 means success; 2 is file not found, 31 no program for it.
    ''' </summary>
    Public Function ShellExecute(ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
        Try
            Dim P As New ProcessStartInfo(lpFile & "", lpParameters & "")
            P.UseShellExecute = True
            If lpOperation <> "" Then P.Verb = lpOperation
            If lpDirectory <> "" Then P.WorkingDirectory = lpDirectory
            Process.Start(P)
            Return 33
        Catch ex As System.ComponentModel.Win32Exception
            If ex.NativeErrorCode = SE_ERR_FNF Then Return SE_ERR_FNF
            Return SE_ERR_NOASSOC
        Catch ex As Exception
            Return SE_ERR_FNF
        End Try
    End Function
    Public Const SW_NORMAL As Integer = 1
    Public Const SW_SHOWNORMAL As Short = 1

    ''' <summary>
    ''' Blocks the calling thread. On the UI thread, forms don't repaint or take input while it
    ''' waits.
    ''' </summary>
    Public Sub Sleep(ByVal dwMilliseconds As Integer)
        System.Threading.Thread.Sleep(dwMilliseconds)
    End Sub
    ''' <summary>
    ''' Returns zero on failure, for example when the file doesn't exist or access is denied.
    ''' </summary>
    Public Function SetFileAttributes(ByVal lpFileName As String, ByVal dwFileAttributes As Integer) As Integer
        Try
            System.IO.File.SetAttributes(lpFileName, CType(dwFileAttributes, System.IO.FileAttributes))
            Return 1
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Returns a bit mask to test against the fa constants with And. A missing file or bad path
    ''' gives -1, which has every bit set and so passes any And test unless it is checked first.
    ''' </summary>
    Public Function GetFileAttributes(ByVal lpFileName As String) As Integer
        Try
            Return CInt(System.IO.File.GetAttributes(lpFileName))
        Catch ex As Exception
            Return -1
        End Try
    End Function
    Public FRM As System.Windows.Forms.Form
    Public txt As System.Windows.Forms.TextBox
    Public lblCtl As System.Windows.Forms.Label
    Public CTL As System.Windows.Forms.Control
    Public FIL As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
    Public LST As System.Windows.Forms.ListBox

    Public OPT As RadioButton
    Public FRA As GroupBox
    Public CMD As System.Windows.Forms.Button
    Public MNU As System.Windows.Forms.ToolStripMenuItem
    Public TabPage As TabPage

    Public Const DQ As String = Chr(34)
    ''' <summary>
    ''' Doubled quote, the form a literal quote takes inside a quoted VB or CSV string.
    ''' </summary>
    Public Const DDQ As String = DQ & DQ
    Public Const SQ As String = Chr(39)
    ''' <summary>
    ''' Doubled apostrophe, the form a literal apostrophe takes inside a SQL string literal.
    ''' </summary>
    Public Const SQ2 As String = SQ & SQ
    Public Const Apostrophe As String = Chr(39)
    Public Const EscapeChr As String = "\"

    Public bGoodAll As Boolean
    Public bGood As Boolean

    Public gblS As String

    'Is used by the ip.. funcs Such as ippart
    '-----------------------------------------
    Public FExt As String

    Public sAR() As String
    Public sAR2() As String
    Public sAR3() As String

    Public sarCnt As Short
    Public sar2Cnt As Short
    Public sar3Cnt As Short
    Public AddrAR() As String
    Public iAD As Short

    'ToAddrA Definitions
    '----------------------------
    Public Const AddrTypeEn As Short = 10
    ''' <summary>
    ''' Same slot as AddrNotesEn, so writing either name changes the other.
    ''' </summary>
    Public Const AddrNoteEn As Short = 11
    Public Const AddrNotesEn As Short = 11
    Public Const AddrCountyEn As Short = 12
    Public Const AddrCityEn As Short = 13
    Public Const AddrStateEn As Short = 14
    ''' <summary>
    ''' Same slot as AddrStateEn, one field under two names.
    ''' </summary>
    Public Const AddrCountrySubDivisionEn As Short = 14
    Public Const AddrZipEn As Short = 15
    Public Const AddrCountryEn As Short = 16
    ''' <summary>
    ''' Upper bound for AddrAR, equal to AddrCountryEn. An array sized by it has 17 slots, 0 to 16.
    ''' The named fields start at 10, above AddrLinesEn, so they don't overlap the address lines.
    ''' </summary>
    Public Const AddrMaxEn As Short = 16
    Public Const AddrLinesEn As Short = 5

    Public s2AR(,) As String

    'constants for strings
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++

    Public Const NIL As String = ""
    Public Const Sp As String = " "
    Public Const SP2 As String = Sp & Sp
    Public Const SP3 As String = Sp & Sp & Sp
    Public Const SP4 As String = Sp & Sp & Sp & Sp
    Public Const SP5 As String = Sp & Sp & Sp & Sp & Sp
    ''' <summary>
    ''' Carriage return then line feed, the Windows line break.
    ''' </summary>
    Public Const NL As String = Chr(13) & Chr(10)

    Public CountriesAR() As String
    Public CountryAbrAR() As String
    Public CountryNdx As Short
    Public ThisCountryNdx As Short

    'Terminator constant
    '--------------------------
    Public Const t As String = vbTab
    Public Const Ts2 As String = vbTab & vbTab
    Public Const Ts3 As String = vbTab & vbTab & vbTab
    Public Const Ts4 As String = vbTab & vbTab & vbTab & vbTab


    'used for Ask if want to Fix
    Public Const MsgYesNoCancel As String = "Click YES to continue, NO to terminate, Cancel to cancel operation"
    Public Const MsgYesNoCancelFix As String = "Hit YES to Fix, NO to Skip, Cancel to STOP Import"
    Public Const MsgYesNoCancelSkip As String = "Hit YES to Continue, No to Skip, Cancel to cancel import"

    Public SQL As String 'reusable

    Public Const Alfa As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"

    'file attribute constants
    '-----------------------------
    Public Const faREADONLYcon As Short = 1
    Public Const faHIDDENcon As Short = 2
    Public Const faSYSTEMcon As Short = 4
    Public Const faARCHIVEcon As Short = 32
    Public Const faNORMALcon As Short = 128

End Module
