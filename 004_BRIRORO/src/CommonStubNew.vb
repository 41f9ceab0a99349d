' Holds shared state as module-level globals for code that works with QuickBooks Online through
' the Intuit data types: the current record's name, reference and counters, index constants for
' counts and address parts, format strings and separator characters. It also has a file debug log,
' error-report wrappers and small parsing helpers. The error wrappers tag a message with TheName,
' TheRefNo and InCntWorkingOn and pass it to DoErrorsNoReturn, which writes it through fnDebug.
' fnDebug keeps its writer, file name and timing in Static locals, so the first call that writes
' fixes the log file name, and ProdPathGlobal must be set before that call. The helpers report
' failures through the shared Ern, Erd and Msg globals instead of raising them.
Option Compare Text
Imports Intuit.Ipp.Data


Module CommonStubNew

    Public isSandBoxGbl As Boolean
    Public _ippRealmOAuthProfile As IppRealmOAuthProfile
    ''' <summary>
    ''' Written into the header line that fnDebug puts at the top of a new log file.
    ''' </summary>
    Private Const Program As String = "abapiV3CL"
    Public bAnyTransErrs As Boolean

    ''' <summary>
    ''' TheName and TheRefNo are read by DoErrorsNoReturnStd and DoErrorsNoReturnCancelStop, which
    ''' tag each error line with the record being worked on.
    ''' </summary>
    Public TheName As String
    Public TheRefNo As String
    Public TheDate As String
    Public TheAmt As String
    Public TheContact As String
    Public TheContactAlt As String
    Public TheItem As String

    Public ThisCustomerQueriedBol As Boolean
    Public ThisCustomerListID As String
    Public ThisCustomerEditSequence As String

    Public FormMainchkRefNoBlankOKChecked As Boolean

    Public bIsItemGroup As Boolean
    Public formMainlblMsgText As String

    Public SalesCommonLineGroupAdd As Intuit.Ipp.Data.Line

    Public orSalesCommonLineAdd As Intuit.Ipp.Data.Line
    Public SalesCommonLineAdd As Intuit.Ipp.Data.Line

    Public SalesCommonLinesAR As List(Of Intuit.Ipp.Data.Line)
    Public JournalEntryLinesAR As List(Of Intuit.Ipp.Data.Line)
    Public AddrAR() As String
    Public BAddrAR() As String
    Public SAddrAR() As String
    Public ItIsPayment As Boolean
    Public ItIsDiscount As Boolean
    Public ThisTaxNdx As Integer

    Public TotalTaxDblAR() As Double


    Public Const CFCustomersMax = 30
    Public Const CFItemsMax = 30
    Public Const CFItemsMaxEn = 30

    Public ParentItemGlobalOrTypeStr As String
    Public ParentItemGlobal As String
    Public ParentItemGlobalListID As String
    Public ParentItemGlobalOrTypeCodeStr As String
    Public ParentItemGlobalOrType As ItemTypeEnum
    Public ParentItemGlobalItemXPtr As Integer
    Public bClipBoardDisabled As Boolean

    Public SKIPSPLs As Boolean
    Public InCnt As Integer
    ''' <summary>
    ''' Error messages report this as "Rec#=".
    ''' </summary>
    Public InCntWorkingOn As Integer
    Public Row As Integer

    ''' <summary>
    ''' Win32 Sleep takes milliseconds; fnDebug uses it to wait between retries when the log file is
    ''' locked.
    ''' </summary>
    Public Declare Sub Sleep Lib "Kernel32" (ByVal dwMilliseconds As Integer)

    ''' <summary>
    ''' fnDebug sets this when it first creates the log, as hours and minutes joined by a colon with
    ''' no zero padding, so a five-hour offset gives "5:0".
    ''' </summary>
    Public SysTimeZoneOffset As String = ""
    Public QBOURL As String = "https://quickbooks.api.intuit.com/v3/"
    Public QBSandBoxURL As String = "https://sandbox-quickbooks.api.intuit.com/v3/"
    Public TheFFn As String = ""
    ''' <summary>
    ''' VB has no escape sequences, so each of these four holds a backslash and a letter, not a
    ''' control character.
    ''' </summary>
    Public NLc As String = "\n"
    Public Tabc As String = "\t"
    Public LFc As String = "\l"
    Public CRc As String = "\r"
    ''' <summary>
    ''' The assembly version; fnDebug copies it into the log header.
    ''' </summary>
    Public AppVer As String = My.Application.Info.Version.ToString
    Public QBCompanyName As String = ""
    Public AccntAp As String = "QuickBooks Online"
    Public AccntApIssue As String = AccntAp & " issue "
    ''' <summary>
    ''' fnDebug joins this straight onto the log name and adds no separator, so it needs a trailing
    ''' backslash to name a folder.
    ''' </summary>
    Public ProdPathGlobal As String = ""
    Public NotUsingQB As Boolean = False
    ''' <summary>
    ''' fnDebug appends this after " ///" on each timed log line, so setting it before a call shows
    ''' where that line came from.
    ''' </summary>
    Public WhereAt As String = ""
    Public TheDBProductID As String = ""
    Public OrderIdStr As String = ""
    Public CustPriceLevelName As String = ""
    Public ItemDescSepChar As String = " "
    Public UseItem As String = ""
    Public lblMsg_Text As String = ""
    Public frmMain_lblMsg_Text As String = ""
    Public PriceDecimals As Short = 5
    Public FormatAmt As String = "0.00"
    ''' <summary>
    ''' Shows at least two and at most five decimals, matching PriceDecimals: 1.5 gives "1.50" and
    ''' 1.23456 gives "1.23456".
    ''' </summary>
    Public FormatPrice As String = "0.00###"
    ''' <summary>
    ''' A time literal with no date is midnight of the default date, so both constants equal an
    ''' unset Date.
    ''' </summary>
    Public Const DateNullCon As Date = #12:00:00 AM#
    Public Const DateNilCon As Date = #12:00:00 AM#
    ''' <summary>
    ''' fnDebug writes only when its pLevel is at or below this value; every caller in this file
    ''' passes 5, so they all log at the default.
    ''' </summary>
    Public DebugLevel As Integer = 5
    Public AmpXMLStr As String = "&amp;"
    ''' <summary>
    ''' The form an ampersand takes once it has been escaped twice.
    ''' </summary>
    Public AmpAmpXMLStr As String = "&amp;amp;"

    Public Const MsgYesNo As String = "Hit YES to continue, NO to terminate"

    Public Const MsgYesNoCancelStop As String = "Hit YES to continue, NO to terminate, Cancel to STOP process"
    Public Const MsgYesNoReturn As String = "Hit Yes to Return, No to Terminate"
    Public Const MsgYesToRetry As String = "Hit Yes to Retry, No to TERMINATE"
    Public Const MsgYesToRetryCancel As String = "Hit Yes to Retry, No to TERMINATE, Cancel to cancel QuickBooks connection"


    Public bStop As Boolean
    Public bStopIgnore As Boolean

    ''' <summary>
    ''' 1234567 formats as "1,234,567".
    ''' </summary>
    Public Const FormatLarge As String = "#,###,##0"

    Public Const FormatTime As String = "HH:mm:ss"
    Public Const FormatDateYYYY As String = "yyyy-MM-dd"
    Public Const FormatDateTimeyyyy As String = "yyyy-MM-dd HH:mm:ss"
    ''' <summary>
    ''' Used to name the log file, giving names shaped like Debug_AQB_yyyyMMdd_HHmmss.Log.
    ''' </summary>
    Public Const FormatDateTimeyyyyForFFN As String = "yyyyMMdd_HHmmss" 'Upd177
    ''' <summary>
    ''' T is not a format specifier, so it is copied as a literal between the date and the time.
    ''' </summary>
    Public Const FormatDateTimeYYYYForQB As String = "yyyy-MM-ddTHH:mm:ss"

    'Upd177 added below:
    Public Const FormatDateTimeYYYYms As String = "yyyy-MM-dd HH:mm:ss.ffff"

    ''' <summary>
    ''' Holds the MsgBox answer in fnDebug; the error wrappers reset it to 0.
    ''' </summary>
    Public RetB As Integer

    Public Const NIL As String = ""
    Public Const NL As String = vbCrLf
    ''' <summary>
    ''' DoErrorsNoReturnStd and DoErrorsNoReturnCancelStop put ErrorC in place of an empty error
    ''' code.
    ''' </summary>
    Public Const ErrorC As String = "ERROR"
    Public Const Warning As String = "WARNING"
    Public Const INFO As String = "INFO"
    Public Const Crit As String = "CRITICAL"
    Public iNop As Integer
    ''' <summary>
    ''' In VB.NET the As clause applies to every name in the list, so D through D5 are all Double;
    ''' the same holds for the DT, L and B lines.
    ''' </summary>
    Public D, D1, D2, D3, D4, D5 As Double
    Public Const Sp = " "
    Public Const SP2 = "  "
    Public Const SP3 = "   "
    Public Const SP4 = "    "
    Public Const SP5 = "     "

    Public Const t = vbTab
    Public Const Ts2 = vbTab & vbTab
    Public Const Ts3 = vbTab & vbTab & vbTab
    Public Const Ts4 = vbTab & vbTab & vbTab & vbTab
    Public Const TS5 = vbTab & vbTab & vbTab & vbTab & vbTab
    Public Const TS10 = vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab

    Public sJunk As String
    Public ModName As String
    Public Const DQ = """"
    ''' <summary>
    ''' DQ is one double-quote character and DDQ is two.
    ''' </summary>
    Public Const DDQ = """"""
    Public Const SQ = "'"
    Public Const SQ2 = "''"

    Public DateNull As Date
    Public DT, DT1, DT2, DT3, DT4, DT5 As Date

    Public L, L1, L2, L3, L4, L5 As Integer
    ''' <summary>
    ''' With no As clause these are Object.
    ''' </summary>
    Public V, V1, V2, V3, V4, V5

    Public B, B1, B2, B3, B4, B5 As Boolean

    Public Const Apostrophe As String = "'"
    Public Const US = "US"
    Public Const CA = "CA"
    Public Const UK = "UK"
    Public Const NZ = "NZ"
    ''' <summary>
    ''' L is a shared scratch Integer; fnDebug clears it before breaking into the debugger and reads
    ''' it afterwards.
    ''' </summary>
    Public Const AU = "AU"
    Public Const SN = "SN"
    Public Const Canadian As String = "CA"
    Public Const DefaultCountry As String = "US"

    Public Const SpSQ = " '"
    Public Const SQSp = "' "
    Public Const IndBlankOut = "-- Blank --"
    Public Const BrackSQOp = "["
    Public Const BrackSQCL = "]"
    Public Const BrackCurlyOp = "{"
    Public Const BrackCurlyCl = "}"
    Public Const ParenOp = "("
    Public Const ParenCl = ")"
    Public Const Pipe = "|"

    Public Const Colon = ":"
    Public Const SemiColon = ";"
    Public Const DOT = "."
    Public Const Comma = ","
    Public Const Tilde = "~"
    Public Const ExclamationPt = "!"
    Public Const Dash = "-"
    Public Const Hyphen = "-"
    ''' <summary>
    ''' Slash and BackSlash both hold a backslash.
    ''' </summary>
    Public Const Slash As String = "\"
    Public Const UnderScore = "_"
    Public Const BackSlash = "\"
    ''' <summary>
    ''' rBracket holds the opening brace and lBracket the closing one, the same values as
    ''' BrackCurlyOp and BrackCurlyCl.
    ''' </summary>
    Public Const rBracket = "{"
    Public Const lBracket = "}"

    ''' <summary>
    ''' Index constants for the result counts. The numbers are not contiguous: nothing here is named
    ''' 2 to 4 or 8 to 9. TCCntMaxEn equals the highest index, 33.
    ''' </summary>
    Public Const ErrCntEn As Short = 0 'Upd 121
    Public Const WarnCntEn As Short = 1 'Upd 121
    Public Const ItemsAddedEn As Short = 5 'Upd121
    Public Const ItemsModedEn As Short = 6 'Upd121
    Public Const TrnsDelEn As Short = 7 'Upd121
    Public Const CustomersAddedEn As Short = 10 'Upd WIP121
    Public Const CustomersModedEn As Short = 11 'Upd WIP121
    Public Const TrnsAddedEn As Short = 12 'Upd WIP121
    Public Const TrnsInvoiceAddedEn As Short = 13 'Upd WIP121
    Public Const SalesReceiptAddedEn As Short = 14 'Upd WIP121
    Public Const SalesOrderAddedEn As Short = 15 'Upd WIP121
    Public Const EstimatesAddedEn As Short = 16 'Upd WIP121
    Public Const TrnsReceivePaymentAddedEn As Short = 17 'Upd WIP121
    Public Const VendorsAddedEn As Short = 18 'Upd WIP121
    Public Const PurchaseOrdersAddedEn As Short = 19 'Upd WIP121
    Public Const DupItemsEn As Short = 20
    Public Const TermsAddedEn As Short = 21 'UpdWIP121
    Public Const ShipMethodAddedEn As Short = 22 'UpdWIP121
    Public Const PaymentMethodAddedEn As Short = 23

    Public Const BillsAddedEn As Short = 24 'Upd143

    Public Const TCItemsQtyUpdatedEn As Short = 25
    Public Const UpLoadFailsEn As Short = 26 'Upd162
    Public Const TCItemsUploadAddedEn As Short = 27
    Public Const TCItemsUpLoadFailsEn As Short = 28
    Public Const TCCustUploadAddedEn As Short = 29
    Public Const TCCUSTUpLoadFailsEn As Short = 30
    Public Const TCTransUploadAddedEn As Short = 31
    Public Const TCTransUpLoadFailsEn As Short = 32
    Public Const OtherNamesAddedEn As Short = 33

    Public Const TCCntMaxEn As Short = 33 'Upd162

    Public sAR(), sAR2(), sAR3(), Sar1() As String
    Public sarCnt, sar2Cnt, sar3Cnt, Sar1Cnt As Short

    Public MyTestingGlobal As Boolean

    ''' <summary>
    ''' Error number and text from the last handled error in the helpers; CollectionClear and
    ''' aIsNothingOrEmpty set Ern to 0 first, so callers can test it afterwards.
    ''' </summary>
    Public Ern As Integer
    Public Erd As String

    ''' <summary>
    ''' fnDebug, FixVal and FixAmt put their error text here.
    ''' </summary>
    Public Msg As String 'LineItemRelated
    ''' <summary>
    ''' Address part indexes start at 10. AddrNoteEn and AddrNotesEn share 11, AddrStateEn and
    ''' AddrCountrySubDivisionEn share 14, and AddrMaxEn equals AddrCountryEn.
    ''' </summary>
    Public Const AddrTypeEn As Short = 10
    Public Const AddrNoteEn As Short = 11
    Public Const AddrNotesEn As Short = 11
    Public Const AddrCountyEn As Short = 12
    Public Const AddrCityEn As Short = 13
    Public Const AddrStateEn As Short = 14
    Public Const AddrCountrySubDivisionEn As Short = 14
    Public Const AddrZipEn As Short = 15
    Public Const AddrCountryEn As Short = 16
    Public Const AddrMaxEn As Short = 16


    Public iAD As Integer
    Public RepCompanyFndAR() As String
    Public RepCompanyAR() As String
    Public RepCompany3AR() As String
    Public RepCompanyNdx As Integer

    Public Const AmtSalesEn As Short = 0
    Public Const AmtPurchaseEn As Short = 1
    Public Const AmtMaxEn As Short = 5
    Public TheCountsAR() As Short
    Public TheAmtsAR() As Double


    ''' <summary>
    ''' pJustData writes pID with no timestamp. pOpen and pClose decide whether this call opens and
    ''' closes the writer. pMayBeOpened first closes a writer left from an earlier call. pReset
    ''' turns logging back on after it has been bypassed.
    ''' </summary>
    Public Function fnDebug(ByRef pID As String, Optional pLevel As Short = 5, Optional pJustData As Boolean = False,
                            Optional pOpen As Boolean = True, Optional pClose As Boolean = True,
                            Optional pMayBeOpened As Boolean = False, Optional pReset As Boolean = False) As Boolean

        ' Static locals keep the writer, the file name and the last time across calls.
        Static NowOpen As Boolean
        Static SaveCloseWhenDone As Boolean
        Static FirstWhenOpened As Boolean
        Static SaveWhenOpened As Boolean
        Static NowClosed As Boolean

        Static SaveTimerLast As Double 'Upd188 @2 upd22
        Static SaveStatement As String = ""
        Static BypassDebug As Boolean
        Static sw As IO.TextWriter
        Dim ELParms As String
        Dim EL As Double


        Dim DebugRetryCnt As Short 'Upd 154


        Dim LogName, ProdPath As String
        Dim RetStr As String, TimeStr, TimeStr1 As String

        Dim TimeP As Object   'Upd188 @3

        Dim ifnDebug As Integer

        fnDebug = False
        ifnDebug = 0

        If pReset Then BypassDebug = False
        If BypassDebug Then Exit Function
        ' NowClosed is True only between the start and the end of a write, so a nested call made
        ' in that window returns without writing.
        If NowClosed Then Exit Function

        ELParms = pID

        On Error GoTo ERH
        ' Set once, when the first file is created, and reused for the rest of the process, so
        ' changing ProdPathGlobal later does not move the log.
        Static SaveFileName As String = ""

        LogName = "Debug_AQB" 'Upd 122
        ProdPath = ProdPathGlobal 'Upd 122
        If pReset Then BypassDebug = False
        ModName = pID

        ' A call that is filtered out here does not reach the line that updates SaveTimerLast, so
        ' the next elapsed time counts from the last line actually written.
        If pLevel > DebugLevel Then
            Exit Function
        End If


        ' Timer is seconds since midnight. With the last write at 100.5 and now 103.25, TimeStr is
        ' "0002.75000"; the first write shows "0000.00".
        TimeP = Timer  'Upd188 @5 upd22
        EL = CDbl(TimeP - SaveTimerLast)
        If SaveTimerLast = 0 Then

            TimeStr = "0000.00"
        Else
            TimeStr = Format(TimeP - SaveTimerLast, "0000.00000")
        End If


        NowClosed = True

        ' A failure to close the old writer is ignored.
        If pMayBeOpened Then
            On Error Resume Next
            'Upd184  added below upd 122
            If sw IsNot Nothing Then
                sw.Close()
                sw.Dispose()  'Upd 129
            End If

            On Error GoTo ERH

        End If

        ' Gives lines shaped like "<timestamp> 0002.75000-<pID> ///<WhereAt>".
        ELParms = Now.ToString(FormatDateTimeYYYYms) & " " & TimeStr & "-" & pID & " ///" & WhereAt 'Upd 121

        TimeStr1 = ""

        If Not NowOpen OrElse sw Is Nothing Then

            If SaveFileName = "" Then

                SysTimeZoneOffset = DateTimeOffset.Now.Offset.Hours & ":" & DateTimeOffset.Now.Offset.Minutes
                ' Testing runs leave out the timestamp and so append to one fixed Debug_AQB.Log.
                If Not MyTestingGlobal Then TimeStr1 = "_" & Format(Now, FormatDateTimeyyyyForFFN)

                LogName = LogName & TimeStr1 & ".Log"

                SaveFileName = ProdPath & LogName 'Upd 122
                ' Opened in append mode; the header below is written only when the file name is
                ' first set in this process.
                sw = New IO.StreamWriter(SaveFileName, True)
                sw.WriteLine(Now.ToString(FormatDateTimeYYYYms) & " " & Program & " Debug Log Version " & AppVer & " / " & _000ChangeControl.QBAPIV3AppVer & SP2 & My.Application.Info.AssemblyName & " " & My.Application.Info.DirectoryPath & vbTab & "Testing=" & MyTestingGlobal & vbTab & "PP=" & ProdPathGlobal)
                NowOpen = True

            Else
                ' When pOpen is False, an error while reopening is ignored here.
                If Not pOpen Then
                    On Error Resume Next
                End If
                sw = New IO.StreamWriter(SaveFileName, True)
                On Error GoTo ERH
                NowOpen = True  'Upd 129 added back in
            End If

        Else

            ' The writer is already marked open: with pOpen set, another append writer is opened
            ' on the saved file, with errors ignored.
            If pOpen Then
                On Error Resume Next
                sw = New IO.StreamWriter(SaveFileName, True)
                NowOpen = True  'Upd 129 added back in
            Else
                ifnDebug = ifnDebug
            End If

        End If

        On Error GoTo ERH

        ' Error text saved by an earlier failed call is written ahead of this call's line, so the
        ' note reaches the log once writing works again.
        If SaveStatement <> "" Then
            sw.WriteLine(SaveStatement)
            SaveStatement = ""
        End If

        If pJustData Then
            sw.WriteLine(pID)
        Else
            RetStr = ""
            If DebugRetryCnt > 0 Then RetStr = RetStr & " ---DebugRetryCnt=" & DebugRetryCnt
            If pReset Then RetStr = RetStr & "---DEBUGRESET---"
            sw.WriteLine(ELParms)
        End If

        ' A gap of more than 5 seconds since the last written line adds a marker line.
        If EL > 5 AndAlso SaveTimerLast > 0 Then
            sw.WriteLine(">>>>>>>>>>>>>>>>>>>||||||||||<<<<<<<<<<<<<<<<<<<<<<<")
        End If

        ' Flushing on every call puts each entry on disk even when pClose is False.
        sw.Flush()

        ' With the default pClose, the writer is closed and cleared, so the next call reopens the
        ' saved file by the branch that checks NowOpen.
        If pClose Then
            If sw IsNot Nothing Then
                sw.Close()
                sw.Dispose()  'Upd 129
                sw = Nothing    'Upd 129
            End If

            NowOpen = False
            'Upd184 note Do not change FirstWhenOpened
        Else
            ifnDebug = ifnDebug
        End If

        NowClosed = False
        SaveCloseWhenDone = pClose
        SaveWhenOpened = pOpen
        FirstWhenOpened = NowOpen

        ' Updated only after a successful write.
        SaveTimerLast = CDbl(TimeP)  'Upd188 upd22 @6
        Return True

ERH:

        Ern = Err.Number
        Erd = Err.Description


        DebugRetryCnt += 1
        Msg = "Fndebug Err=" & Ern & " " & Erd & " File#=" & 122 & " name=" & SaveFileName   'Upd 122


        ' Option Compare Text makes this prefix test ignore case; answering No calls CloseEnd.
        If Left(QBCompanyName, 7) = "Testing" Then
            RetB = MsgBox("FindMeTesting " & Msg, vbYesNo)
            If RetB = vbNo Then CloseEnd()
        End If

        'Upd 147
        Dim RetNum As Integer = 10 'Retry # of times
        Dim RetrySecondsN As Integer = 2000
        ' RetrySecondsN starts at 2000 and is cut to 10, so each wait is 10 seconds times the
        ' retry count: 10, 20 and so on up to 90 seconds, about 450 seconds over nine retries.
        If RetNum > 30 Then RetNum = 30
        If RetrySecondsN > 10 Then RetrySecondsN = 10  'Mandatory maximum 10 seconds for delay timeout.
        If RetrySecondsN < 0 Then RetrySecondsN = 1

        ' The message written here marks error 56 as the log already being open; Resume Next goes
        ' on after the failing statement.
        If Ern = 56 Then
            sw.WriteLine(Now.ToString(FormatDateTimeYYYYms) & " " & TimeStr & "-" & "**********Debug already opened***************** " & WhereAt)
            Resume Next
        End If

        If Ern = 76 Then
            If ProdPath = "" Then

            End If
        End If


        ' DebugRetryCnt is local to this call but survives Resume, so a locked file is retried
        ' only while the count stays below RetNum.
        If Ern = 75 AndAlso DebugRetryCnt < RetNum Then 'Upd 147

            Msg = "Debug File is locked " & Msg
            Sleep(RetrySecondsN * 1000 * DebugRetryCnt) 'Upd 147

            ' Resume runs the failing statement again.
            Resume
        End If 'Upd 147

        Msg = Msg & vbCrLf & vbCrLf & "Debug log tracing turned off"
        NowClosed = False
        'Upd 182
        If MyTestingGlobal Then
            ' A developer stopped in the debugger sets L to choose: 0 retries the failing
            ' statement, 1 leaves, 2 skips it.
            L = 0
            Debugger.Break()
            If L = 0 Then Resume
            If L = 1 Then Exit Function
            If L = 2 Then Resume Next
        End If

        ' The failure is queued in SaveStatement for the next successful call. Below the retry
        ' limit the function then ends, returning False.
        SaveStatement = SaveStatement & ELParms & "===" & Msg & NL

        ' After RetNum failures, BypassDebug turns the log off until a call passes pReset. The
        ' check at the top of the function reads pReset first.
        If DebugRetryCnt >= RetNum Then   'Upd 147
            BypassDebug = True
            MsgBox(Msg, vbCritical)

            Exit Function
        End If

    End Function

    ''' <summary>
    ''' pCol is ByRef, so the caller's variable always ends up holding a new, empty Collection, even
    ''' when it was Nothing.
    ''' </summary>
    Public Sub CollectionClear(ByRef pCol As Collection)

        Ern = 0
        On Error GoTo ERH
        If pCol IsNot Nothing Then
            pCol.Clear()
        End If
        ' The handler is turned off before New, so only a failure in Clear is recorded in Ern and
        ' Erd and skipped.
        On Error GoTo 0

        'Upd154 create new instance...
        pCol = New Collection

        Exit Sub
ERH:
        Ern = Err.Number
        Erd = Err.Description
        Resume Next
    End Sub

    Public Function DoErrorsNoReturnCancelStop(ByRef pMsg As String, ByRef pErrCode As String, Optional ByRef pMsgYesNo As String = MsgYesNoCancelStop, Optional ByRef pVbYesNo As Short = vbYesNoCancel, Optional ByRef pTermOn As Short = vbNo,
                         Optional ByRef pForce As Boolean = False, Optional ByRef pUseMyBox As Boolean = False, Optional ByRef pDoDontAsk As Boolean = True,
                         Optional ByRef pRetBDefault As Short = 1, Optional ByRef pSetSkip As Boolean = True, Optional ByRef pForm As Object = Nothing) As Boolean

        RetB = 0
        Dim saveMsg As String
        ' With pMsg "Bad qty", InCntWorkingOn 7, TheName "Cust1" and TheRefNo "1001", the result
        ' is "ERROR", 7, Cust1, 1001 and "Bad qty" joined by tabs, then a line break and "Rec#=7,
        ' Name=Cust1 ".
        saveMsg = pMsg & NL & "Rec#=" & InCntWorkingOn & ", Name=" & TheName & " "

        ' pErrCode is ByRef, so an empty code is also changed to "ERROR" in the caller's variable.
        If pErrCode = "" Then pErrCode = ErrorC
        saveMsg = pErrCode & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & TheRefNo & vbTab & saveMsg

        DoErrorsNoReturnCancelStop = DoErrorsNoReturn(pMsg, saveMsg, pMsgYesNo, pVbYesNo, pTermOn, pForce, pUseMyBox, pDoDontAsk, pRetBDefault, pSetSkip, pForm)

    End Function

    Public Function DoErrorsNoReturn(ByRef pMsg1 As String, ByRef pMsg2 As String, Optional ByRef pMsgYesNo As String = MsgYesNo, Optional ByRef pVbYesNo As Short = vbYesNo, Optional ByRef pTermOn As Short = vbNo,
                         Optional ByRef pForce As Boolean = False, Optional ByRef pUseMyBox As Boolean = False, Optional ByRef pDoDontAsk As Boolean = True,
                         Optional ByRef pRetBDefault As Object = 1, Optional ByRef pSetSkip As Boolean = True, Optional ByRef pForm As Object = Nothing) As Boolean

        ' Only pMsg1 reaches the log, at level 5, opening and closing the file; the result is True
        ' on every path.
        fnDebug(pMsg1, 5, False, True, True, False, False)

        Return True

    End Function


    Public Function DoErrorsNoReturnStdCancel(ByRef pMsg As String, ByRef pErrCode As String, Optional ByRef pMsgYesNo As String = MsgYesNoCancelStop, Optional ByRef pVbYesNo As Short = vbYesNoCancel, Optional ByRef pTermOn As Short = vbNo,
                         Optional ByRef pForce As Boolean = False, Optional ByRef pUseMyBox As Boolean = False, Optional ByRef pDoDontAsk As Boolean = True,
                         Optional ByRef pRetBDefault As Object = 1, Optional ByRef pSetSkip As Boolean = True, Optional ByRef pForm As Object = Nothing) As Boolean

        ' Writes pMsg alone to the log and returns True.
        fnDebug(pMsg, 5, False, True, True, False, False)
        Return True

    End Function


    ''' <summary>
    ''' Reports an error the same way as DoErrorsNoReturn (logged; the caller is never told to stop).
    ''' </summary>
    Public Function fnErr(ByRef pMsg1 As String, ByRef pMsg2 As String, Optional ByRef pMsgYesNo As String = MsgYesNo, Optional ByRef pVbYesNo As Short = vbYesNo, Optional ByRef pTermOn As Short = vbNo) As Boolean
        Return DoErrorsNoReturn(pMsg1, pMsg2, pMsgYesNo, pVbYesNo, pTermOn)
    End Function

    Public Function DoErrorsNoReturnStd(ByRef pMsg As String, ByRef pErrCode As String, Optional ByRef pMsgYesNo As String = MsgYesNo, Optional ByRef pVbYesNo As Short = vbYesNo, Optional ByRef pTermOn As Short = vbNo,
                         Optional ByRef pForce As Boolean = False, Optional ByRef pUseMyBox As Boolean = False, Optional ByRef pDoDontAsk As Boolean = True,
                         Optional ByRef pRetBDefault As Short = 1, Optional ByRef pSetSkip As Boolean = True, Optional ByRef pForm As Object = Nothing) As Boolean


        RetB = 0
        Dim saveMsg As String
        ' Builds the same tab-separated text as DoErrorsNoReturnCancelStop; only the default
        ' prompt and button set differ.
        saveMsg = pMsg & NL & "Rec#=" & InCntWorkingOn & ", Name=" & TheName & " "

        If pErrCode = "" Then pErrCode = ErrorC
        saveMsg = pErrCode & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & TheRefNo & vbTab & saveMsg

        DoErrorsNoReturnStd = DoErrorsNoReturn(pMsg, saveMsg, pMsgYesNo, pVbYesNo, pTermOn, pForce, pUseMyBox, pDoDontAsk, pRetBDefault, pSetSkip, pForm)

    End Function

    Public Sub CloseWMsg(ByVal pMsg As String) 'Upd 138
        CloseEnd()
    End Sub

    Public Sub CloseEnd()


    End Sub
    ''' <summary>
    ''' "($1,234.50)" goes through FixAmt to "-1234.50" and through Val to -1234.5. Text that is not
    ''' a number comes back from FixAmt as "0", so Val gives 0.
    ''' </summary>
    Public Function FixVal(ByRef pAmt As Object, Optional ByRef pbGood As Boolean = False, Optional ByRef pBlankIsErr As Object = True) As Double
        Dim NewAmt As String
        On Error GoTo ERH
        NewAmt = FixAmt(pAmt, pbGood, pBlankIsErr)
        FixVal = Val(NewAmt)
        Exit Function
ERH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Fix Val err=" & Ern & " " & Erd
        If MyTestingGlobal Then
            Debugger.Break()
            Resume
        End If
    End Function

    ''' <summary>
    ''' pAmt is ByRef, and the caller's string is rewritten with the cleaned-up text.
    ''' </summary>
    Public Function FixAmt(ByRef pAmt As String, Optional ByRef pbGood As Boolean = False, Optional ByRef pBlankIsErr As Boolean = True) As String
        Dim RetStr As String = "0"
        Dim iFA As Integer

        On Error GoTo ERH
        ' Blank input returns "0" either way. With pBlankIsErr it returns at once and leaves
        ' pbGood as the caller passed it; without it, pbGood is set to True.
        If Len(pAmt) = 0 Then
            iFA = iFA
            If pBlankIsErr Then
                Return RetStr
            End If
            pbGood = True
        Else

            ' Accounting negatives: "($1,234.50)" becomes "-$1,234.50)", then losing ")", "," and
            ' "$" gives "-1234.50".
            If Left(pAmt, 1) = "(" Then   'Upd 116
                'Upd 129
                pAmt = "-" & Mid(pAmt, 2)
            End If
            pAmt = Replace(pAmt, ")", "")

            pAmt = Replace(pAmt, ",", "")

            pAmt = Replace(pAmt, "$", "") 'Upd 112

            ' Bold and line-break tags are stripped, in both lower and upper case, before the
            ' numeric test.
            pAmt = Replace(pAmt, "</b>", "")
            pAmt = Replace(pAmt, "</B>", "")
            pAmt = Replace(pAmt, "</br>", "")
            pAmt = Replace(pAmt, "<br />", "")
            pAmt = Replace(pAmt, "</BR>", "")
            pAmt = Replace(pAmt, "<b>", "")

            pAmt = Replace(pAmt, "<B>", "")
            pAmt = Replace(pAmt, "<br>", "")
            pAmt = Replace(pAmt, "<BR>", "")

            ' Anything still not numeric gives "0" with pbGood False.
            If Not IsNumeric(pAmt) Then
                pbGood = False
                RetStr = "0"
            Else
                pbGood = True
                RetStr = pAmt
            End If

        End If

        Return RetStr


ERH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Fix Amt err=" & Ern & " " & Erd
        If MyTestingGlobal Then  'upd184
            Debugger.Break()
            Resume
        End If

    End Function

    ''' <summary>
    ''' Returns pS as given and leaves pOutReason untouched.
    ''' </summary>
    Public Function DoReplace(ByRef pS As String, Optional ByRef pOutReason As String = "") As String

        DoReplace = pS

    End Function


    ''' <summary>
    ''' Backslashes and single quotes are escaped with a backslash for query values, so "Joe's Cafe"
    ''' becomes "Joe\'s Cafe".
    ''' </summary>
    Public Function EscapeQBOFld(ByVal pS As String) As String

        Dim i As Integer = 0
        Dim RetS As String = pS
        ' Backslash comes before the quote in this list: escaping the quote first would have its
        ' added backslash doubled on the next pass. "a\b'c" becomes "a\\b\'c".
        Dim TheEscapeCharsStr As String = "\'"
        Dim TheEscapeCharsStrLast As Integer = Len(TheEscapeCharsStr)
        For i = 1 To TheEscapeCharsStrLast
            RetS = Replace(RetS, Mid(TheEscapeCharsStr, i, 1), "\" & Mid(TheEscapeCharsStr, i, 1))
        Next

        Return RetS

    End Function

    ''' <summary>
    ''' Nothing counts as empty. Other values are read late-bound: empty when Count is 0, or when
    ''' Count raises an error, when Length is 0. On that second path Ern keeps the Count error
    ''' number.
    ''' </summary>
    Public Function aIsNothingOrEmpty(ByVal pListOf As Object, Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        Ern = 0
        If pListOf Is Nothing Then
            aIsNothingOrEmpty = True
            Exit Function
        End If
        If VarType(pListOf) = vbArray Then
            aIsNothingOrEmpty = (pListOf.length = 0)
            Exit Function
        End If
        On Error Resume Next
        aIsNothingOrEmpty = (pListOf.count = 0)

        Ern = Err.Number
        Erd = Err.Description
        If Ern <> 0 Then  'if has no count property then probably has length property:
            aIsNothingOrEmpty = (pListOf.length = 0)
        End If
ERH:
        Exit Function

ERH2:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "a Is Nothing or Empty Err=" & Ern & " " & Erd & " type=" & VarType(pListOf)
        fnDebug(pOutReason, 5, False, True, True, False, False)
        Resume ERH

    End Function

    Public Function HowMany(ByVal pS As String, ByVal pFnd As String, Optional ByRef pWhere As String = "", Optional pCaps As Boolean = True) As Short

        Dim iq, cnt As Integer
        Dim t1, t2 As String
        iq = 1
        cnt = 0
        pWhere = ""

        t1 = pS
        t2 = pFnd

        ' The search already uses text comparison, so pCaps does not change the count.
        If pCaps Then
            t1 = UCase(t1)
            t2 = UCase(t2)
        End If

        ' Each search restarts one character after the last match start, so overlapping matches
        ' count: "aaa" searched for "aa" gives 2 with pWhere "1,2,".
        Do Until iq = 0
            iq = InStr(iq, t1, t2, CompareMethod.Text)

            If iq > 0 Then
                pWhere = pWhere & iq & ","
                cnt += 1
                iq = iq + 1
            End If


        Loop
        Return cnt

    End Function


    Public Function RemoveFromArray(pX As Object, pNdx As Integer, Optional pOutReason As String = "") As String()
        Dim chk As String = VarType(pX).ToString


        Select Case VarType(pX)

            Case VariantType.String
                iNop = iNop

            Case VariantType.Integer
                iNop = iNop

            Case VariantType.Object
                iNop = iNop

        End Select

    End Function

    'EXPERIMENTAL
    Public Function RemoveFromSTRArray(pAR() As String, pNdx As Integer, Optional pOutReason As String = "") As String()
        pOutReason = ""
        If pNdx > pAR.Length Then
            pOutReason = "Index too hi " & pNdx & " " & pAR.Length
        End If
        ' Works on a copy and leaves pAR unchanged. pNdx is zero-based: for {"a","b","c"} and pNdx
        ' 1 the result is {"a","c"}. An index outside 0 to Length-1 makes RemoveAt throw.
        Dim myList As List(Of String) = pAR.ToList
        myList.RemoveAt(pNdx)
        Return myList.ToArray()

    End Function

    'EXPERIMENTAL
    Public Function RemoveFromINTArray(pAR() As Integer, pNdx As Integer, Optional pOutReason As String = "") As Integer()
        pOutReason = ""
        If pNdx > pAR.Length Then
            pOutReason = "Index too hi " & pNdx & " " & pAR.Length
        End If

        ' Same copy-and-remove approach as RemoveFromSTRArray, for Integer arrays.
        Dim myList As List(Of Integer) = pAR.ToList
        myList.RemoveAt(pNdx)
        Return myList.ToArray()

    End Function

    'EXPERIMENTAL
    Public Function RemoveFromOBJArray(pAR() As Object, pNdx As Integer, Optional pOutReason As String = "") As Object()
        pOutReason = ""
        If pNdx > pAR.Length Then
            pOutReason = "Index too hi " & pNdx & " " & pAR.Length
        End If

        ' Same copy-and-remove approach as RemoveFromSTRArray, for Object arrays.
        Dim myList As List(Of Object) = pAR.ToList
        myList.RemoveAt(pNdx)
        Return myList.ToArray()

    End Function

    'EXPERIMENTAL
    Public Function RemoveFromBolArray(pAR() As Boolean, pNdx As Integer, Optional pOutReason As String = "") As Boolean()
        pOutReason = ""
        If pNdx > pAR.Length Then
            pOutReason = "Index too hi " & pNdx & " " & pAR.Length
        End If

        ' Same copy-and-remove approach as RemoveFromSTRArray, for Boolean arrays.
        Dim myList As List(Of Boolean) = pAR.ToList
        myList.RemoveAt(pNdx)
        Return myList.ToArray()

    End Function

End Module
