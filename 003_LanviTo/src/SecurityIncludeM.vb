Option Strict Off
Option Explicit On

Imports Scripting
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.Compatibility

''' <summary>
''' Keeps a per-product license control record for trial and paid installs, stored as a hidden file
''' and optionally mirrored in the registry. DoAntiPiracy resolves the control-file location under
''' the public profile folder and moves any file found at the older location. It then either builds
''' a new 62-character key with SetUpKey and writes it with CreateAPFileReg, or reads the existing
''' file with CheckAPFile. CheckAPFile passes the first line to CheckAPData, which decodes it,
''' checks the product ID and does the trial-day arithmetic. Key characters are shifted by a weekday
''' digit through DoEncode and DeCode, except the positions held in NoEncodeOffSetsAR and
''' NoEncodeValuesAR, which SetUpKey or CheckAPFile must fill before any decoding. Customer lines
''' after the key are packed into 128-character blocks by EncodeCust and unpacked by DeCodeCust, and
''' module fields carry the key strings, date parts and regional date format between these calls.
''' </summary>
Module SecurityIncludeM

    ' System security functions

    Public Const BadRegisteredOrg As String = "Microsoft,Microsoft Corporation,Dell,HP,Hewlett-Packard,Hewlett-Packard Company,Gateway,Toshiba"
    Public BadRegisteredOrgAR() As String
    ''' <summary>
    ''' Reset to eleven empty slots on every DoAntiPiracy call.
    ''' </summary>
    Public AntiPCustAR() As String

    Const Asc1 As Short = 1
    ''' <summary>
    ''' Pool of filler characters that EncodeCust scatters around the stored customer text.
    ''' </summary>
    Const CustAlfa As String = "ZYXWVUTSRQPONMLKJIHGFEDCBA9876543210abcdefghijklmnopqrstuvwxyz()_+`-+[{]};:',./*~!@#$%"
    ''' <summary>
    ''' 1-based position in a 128-character customer block where EncodeCust writes, and DeCodeCust
    ''' reads, the two-digit text length.
    ''' </summary>
    Const LenLoc As Short = 122 ' location used at offset for length of customer info.
    Const OptionsOffsetEn As Short = 20

    ''' <summary>
    ''' Filled by DoAntiPiracy from the current user's regional settings; CheckAPData looks at the
    ''' first letter of the short date format to choose between day-first and month-first order when
    ''' rebuilding the key date.
    ''' </summary>
    Public gblRegistryCountry As String
    Public sRegistryShortDate As String
    Public gblRegistryShortDate As String

    ''' <summary>
    ''' Registry hive handles for the RegistryStuff calls; of these, only HKEY_LOCAL_MACHINE is
    ''' passed anywhere in this module.
    ''' </summary>
    Const HKEY_CLASSES_ROOT As Integer = &H80000000
    Const HKEY_CURRENT_USER As Integer = &H80000001
    Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Const HKEY_USERS As Integer = &H80000003
    Const HKEY_PERFORMANCE_DATA As Integer = &H80000004
    Const HKEY_CURRENT_CONFIG As Integer = &H80000005
    Const HKEY_DYN_DATA As Integer = &H80000006

    ''' <summary>
    ''' Set by CreateAPFileReg and CheckAPFile; CheckAPFile reads its creation date to work out days
    ''' used.
    ''' </summary>
    Dim FileObj As File

    Dim sCountry As String
    Dim sLongDate As String
    ''' <summary>
    ''' Creation date of the control file, set by CheckAPFile; CheckAPData subtracts it from
    ''' UseTodaysDate to get days used.
    ''' </summary>
    Dim dtFileCreateDate As Date
    ''' <summary>
    ''' Set to Today at the start of CheckAPFile and SetUpKey so that a single run uses one date.
    ''' </summary>
    Dim UseTodaysDate As Date

    Dim sKeyDate As Date

    Dim sFileCreateDate As String

    ''' <summary>
    ''' Two-digit month, day and year strings, plus single digits of those and of the three-digit
    ''' day code (sJ1 to sJ3), which SetUpKey places at fixed key positions and CheckAPData reads
    ''' back.
    ''' </summary>
    Public sDD As String
    Public sMM As String
    Public sYY As String
    Public sY1 As Object
    Public sD1 As Object
    Public sM1 As Object
    Public sM2 As Object
    Public sD2 As Object
    Public sY2 As Object
    Public sJ2 As Object
    Public sJ1 As Object
    Public sJ3 As Object
    Dim sPv As String
    Dim sTrial As String
    Dim tDate As Date
    Public Key34NotCoded As String
    Public Key34Coded As String
    Dim DtCreated As Date
    Dim DtModified As Date
    ''' <summary>
    ''' Receives the remaining trial days from CheckAPFile during DoAntiPiracy.
    ''' </summary>
    Public iDaysLeft As Short
    Dim tsObj As TextStream

    Dim EKey34 As String

    Public Const AscA As Short = 65
    Public Const Asc0 As Short = 48

    Public sRegistrationCode As String
    Public bLicenseAccepted As Boolean

    ''' <summary>
    ''' Failure codes that CheckAPFile and CheckAPData return in place of a license result.
    ''' </summary>
    Const ErrAPNoFile As Short = -9998
    Const ErrAPOther As Short = -9997
    Const ErrAPNoReg As Short = -9995
    Const ErrAPRegNE As Short = -9994
    Const ErrAPBadTrial As Short = -9992
    Const ErrAPBadDates As Short = -9991
    Const ErrTrialExpired As Short = -9999
    Const ErrApLow As Integer = -99993
    Const ErrApHi As Short = -9900

    ''' <summary>
    ''' SetUpKey draws filler only from the first 36 characters (digits and upper-case letters).
    ''' </summary>
    Const AlfaNum As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz"
    ''' <summary>
    ''' Positions in the 62-character key and the plain characters kept there; encoding and decoding
    ''' leave these positions unshifted, and NoEncNdx counts the valid entries.
    ''' </summary>
    Dim NoEncodeOffSetsAR() As Integer
    Dim NoEncodeValuesAR() As String
    Dim NoEncNdx As Short
    ''' <summary>
    ''' Lookup string for CodeKey62To34 and DeCode34, which turn a character code into a position in
    ''' it and back.
    ''' </summary>
    Const RevAlfa As String = "ZYXWVUTSRQPONMLKJIHGFEDCBA*~!@#$%9876543210()_+`-+[{]};:',./abcdefghijklmnopqrstuvwxyz"
    Const iKey16VerOffset As Short = 2
    Const iKey16DayOffSet As Short = 4
    Const skoJ1 As Short = 11
    Const skoJ2 As Short = 3
    Const skoJ3 As Short = 6
    Const skoP1 As Short = 9
    Const skoP2 As Short = 12
    Const skoP3 As Short = 9
    Const skoP4 As Short = 13
    Const skoTP As Short = 7
    Const skoPV As Short = 15
    Const skoY1 As Short = 10
    Const skoY2 As Short = 14
    Const skoCN01 As Short = 20
    Const skoCN02 As Short = 18
    Const skoCN03 As Short = 21
    Const skoCN04 As Short = 17
    Const skoCN05 As Short = 26
    Const skoCN06 As Short = 23
    Const skoCN07 As Short = 25
    Const skoCN08 As Short = 19
    Const skoCN09 As Short = 22
    Const skoCN10 As Short = 24
    Public Const SkeyStart As Short = 3

    Const SupportEmail As String = "support@LorveTor.example"

    Const SalesEmail As String = "sales@LorveTor.example"
    Const ContactSupport As String = "contact LorveTor Support support@LorveTor.example"
    Const ContactSales As String = "contact LorveTor Sales sales@LorveTor.example"

    ''' <summary>
    ''' Folder of the control file; DoAntiPiracy starts with the older location and then switches
    ''' this to the public-profile location.
    ''' </summary>
    Public AntiPirFilePath As String
    Public AntiPirFilePathNew As String
    Const faREADONLYcon As Short = &H1S
    Const faHIDDENcon As Short = &H2S
    Const faSYSTEMcon As Short = &H4S
    Const faARCHIVEcon As Short = &H20S
    Const faNORMALcon As Short = &H80S

    ''' <summary>
    ''' File-name prefix at the newer location; DoAntiPiracy copies it into AntiPirFilePrefix after
    ''' it builds both file names.
    ''' </summary>
    Public Const AntiPirFilePrefixNew As String = "MSqbSystek1"

    Public Const AntiPirFileExt As String = "sys"
    Public AntiPirFileFPrefix As String ' AntiPirFilePath & AntiPirFilePrefix
    Public AntiPirFileFPrefixNew As String ' AntiPirFilePathNew & AntiPirFilePrefixNew

    Const ProdIDASCI As String = "SCI0"
    Const ProdIDIIF As String = "IIF0"
    Const ProdIDMB As String = "MRB0"
    Const ProdIDCalcIt As String = "CAL0"

    ''' <summary>
    ''' Full control-file names at the older and newer locations, built from prefix + lower-case
    ''' product ID + ".sys".
    ''' </summary>
    Dim AntiPirFFN As String
    Dim AntiPirFFNNew As String
    ''' <summary>
    ''' Whether each file existed when DoAntiPiracy checked, before any move.
    ''' </summary>
    Public AntiPOldExists As Boolean
    Public AntiPNewExists As Boolean


    ''' <summary>
    ''' File name under OSCommon.CTLPath that the DoSaveRegistrationInfo functions overwrite with
    ''' encrypted registration text.
    ''' </summary>
    Public ActRegFn As String = "ActReg.dat"
    Public sKey62Coded As String = Space(62)
    Public sKey62NotCoded As String = Space(62)
    ''' <summary>
    ''' Output buffers that DoAntiPiracy hands to CheckAPFile; the fixed lengths give CheckAPData
    ''' room for its Mid assignments, and xProdID4 has six slots so product IDs longer than four
    ''' characters fit.
    ''' </summary>
    Public xSkey16NotUsedNow26 As New VB6.FixedLengthString(26)
    Public xTrial As New VB6.FixedLengthString(1)
    Public xVer As New VB6.FixedLengthString(1)
    Public xDay As New VB6.FixedLengthString(1)
    Public xJJJ As New VB6.FixedLengthString(3)
    Public xYY As New VB6.FixedLengthString(2)
    Public xProdID4 As New VB6.FixedLengthString(6)
    Public xPV As New VB6.FixedLengthString(1)
    Public xSkey62NotCoded As String = Space(6)
    Public xSKey62Coded As String = Space(6)
    Public xTP As New VB6.FixedLengthString(1)
    Dim sRegKey As String = ""
    ''' <summary>
    ''' Copy of the key characters starting at position 4, set by CheckAPData.
    ''' </summary>
    Public ProdKey26 As New VB6.FixedLengthString(26)
    ''' <summary>
    ''' Weekday digit chosen by SetUpKey; CreateAPFileReg uses it as the shift amount when encoding
    ''' the key.
    ''' </summary>
    Dim sProductDayKey As New VB6.FixedLengthString(1)
    ''' <summary>
    ''' DoAntiPiracy builds the older-location name from this value and then overwrites it with
    ''' AntiPirFilePrefixNew, so later calls in the same run use the newer prefix at both locations.
    ''' </summary>
    Public AntiPirFilePrefix As String = "MSqbSystek"
    Dim sKey As New VB6.FixedLengthString(62)

    Private Function EnCodeAsc(ByRef pKey As Object,
                               ByRef pShift As Short,
                               ByRef pOutKey As Object,
                               Optional ByRef pFrontPad As Object = 0,
                               Optional ByRef pBackPad As Object = 0) As BorderStyle

        Dim Ndx As Object
        On Error GoTo ErrorHandler

        Dim CharCode As Object
        Dim NewKey As Object = ""
        Dim PadChar As Object

        For Ndx = 1 To pFrontPad
            CharCode = Int(Len(AlfaNum) * 36 + 1)
            PadChar = Mid(RevAlfa, CharCode, 1)
            NewKey = NewKey & PadChar
        Next

        NewKey = NewKey & pKey

        ' Shifts each character of pKey up by pShift code points and writes it into positions 1 to
        ' Len(pKey) of NewKey.
        For Ndx = 1 To Len(pKey)
            CharCode = Asc(Mid(pKey, Ndx, 1)) + pShift
            Mid(NewKey, Ndx, 1) = Chr(CharCode)
        Next

        For Ndx = 1 To pBackPad
            CharCode = Int(Len(AlfaNum) * 36 + 1)
            PadChar = Mid(RevAlfa, CharCode, 1)
            NewKey = NewKey & PadChar
        Next

        pOutKey = NewKey
        ' Returns -1 on success; on an error the handler shows the message through CloseWmsg
        ' unless the testing flag is set.
        EnCodeAsc = -1
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "AP ENA err=" & Ern & " " & Erd
        If CommonM.MyTesting Then
            Debugger.Break()
            Resume
        End If
        CommonM.CloseWmsg(Msg)

    End Function

    ''' <summary>
    ''' Maps a coded 62-character key to 34 characters: characters 2 to 21 plus a literal "C" are
    ''' mapped through RevAlfa, then padded with random RevAlfa characters.
    ''' </summary>
    Public Function CodeKey62To34(ByRef pKey62Coded As Object, ByRef pOutKey34 As Object) As Boolean

        Dim Ndx As Object
        Dim KeyLen As Object
        On Error GoTo ErrorHandler

        Dim CharCode As Object
        Dim NewKey As Object
        Dim OutStr As Object
        Dim Src As Object
        Dim FirstChar As Object = Left(pKey62Coded, 1)

        Src = Mid(pKey62Coded, 2, 20) & "C"
        OutStr = ""
        For Ndx = 1 To Len(Src)
            CharCode = Asc(Mid(Src, Ndx, 1))
            ' A character code becomes a 1-based RevAlfa position by subtracting the code of "0"
            ' and adding 1; "0" (48) gives position 1 and "9" (57) gives 10. Characters below "0"
            ' give zero or less, and Mid then raises an error that goes to the handler.
            CharCode = CharCode - Asc0 + 1
            OutStr = OutStr & Mid(RevAlfa, CharCode, 1)
        Next

        NewKey = OutStr
        KeyLen = Len(NewKey)

        Randomize()
        ' Src always has 21 characters, so 13 random characters are appended; they come from the
        ' first Len(RevAlfa)-26 positions, which leaves out the last 26 characters of the lookup
        ' string.
        For Ndx = 1 To 34 - KeyLen
            CharCode = Int((Len(RevAlfa) - 26) * Rnd() + 1)
            OutStr = Mid(RevAlfa, CharCode, 1)
            NewKey = NewKey & OutStr
        Next

        pOutKey34 = NewKey
        CodeKey62To34 = True
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "AP CK6_4 err=" & Ern & " " & Erd
        If CommonM.MyTesting Then
            Debugger.Break()
            ' In testing the handler breaks into the debugger and then returns False, before the
            ' Resume is reached.
            Exit Function
            Resume
        End If
        CommonM.CloseWmsg(Msg)

    End Function

    ''' <summary>
    ''' Reverses the CodeKey62To34 position mapping over a prefix character and the first 20
    ''' characters of pKey34.
    ''' </summary>
    Private Function DeCode34(ByRef pKey34 As Object, ByRef pOutKey34 As Object) As Boolean

        Dim Ndx As Object
        Dim Prefix As Object
        On Error GoTo ErrorHandler

        pOutKey34 = ""
        Dim NewKey As Object
        Dim OneChar As Object
        Dim Pos As Object
        Dim OutStr As Object = ""

        ' Prefix has no value at this point, so its length is 0 and it always becomes "D"; the
        ' output is then 21 characters long.
        If Not Len(Prefix) = 1 Then
            Prefix = "D"
        End If
        NewKey = Prefix & Left(pKey34, 20)

        For Ndx = 1 To Len(NewKey)
            OneChar = Mid(NewKey, Ndx, 1)
            ' Any character not found in RevAlfa shows "Invalid Codes" and ends the program unless
            ' the testing flag is set.
            Pos = InStr(RevAlfa, OneChar)
            If Pos > 0 Then
            Else
                CommonM.retB = CommonM.MyMsgBox("Invalid Codes", MsgBoxStyle.Critical, "", Nothing, Nothing)
                If Not CommonM.MyTesting Then
                    End
                End If
                Debugger.Break()
            End If
            ' A RevAlfa position p becomes Chr(p + 47), the inverse of the code-to-position step
            ' in CodeKey62To34; position 1 gives "0".
            OneChar = Chr(Pos + Asc0 - 1)
            OutStr = OutStr & OneChar
        Next

        DeCode34 = True
        pOutKey34 = OutStr
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "AP DC34 err=" & Ern & " " & Erd
        If CommonM.MyTesting Then
            Debugger.Break()
            Resume
        End If
        CommonM.CloseWmsg(Msg)

    End Function

    ''' <summary>
    ''' Entry point for license checking; the return value is positive for a full license and
    ''' negative for a trial or a failure, as traced below.
    ''' </summary>
    Public Function DoAntiPiracy(ByRef pProdID As String,
                                 ByRef pIsTrialT As String,
                                 ByRef pWhatLevel As String,
                                 Optional ByRef pHowManyTrialPeriods As String = "3",
                                 Optional ByRef pUseRegCurUser As Boolean = False,
                                 Optional ByRef pReportErr As Boolean = True,
                                 Optional ByRef pOutsKey62Coded As String = "",
                                 Optional ByRef pCust As String = "",
                                 Optional ByRef pKillAfterSleepSeconds As Short = 0,
                                 Optional ByRef pCustAR() As String = Nothing,
                                 Optional ByRef pOutCustAR() As String = Nothing,
                                 Optional ByRef pOutInOptionsStr As String = "",
                                 Optional ByRef pOutReason As String = "") As Integer

        Dim AntiPRetVal As Integer = 0

        Dim CheckRet As Integer = 0
        Dim TrialDays As Integer = 0
        Dim CheckPV As Integer = 0
        Dim AntiPRegKey As String = ""
        Dim UsedAntiPFile As String = ""

        Dim UseSkey16NotUsed26 As String = ""
        Dim UseSkey16Coded As String = ""

        Dim tRegKey As String = ""
        Dim tStr As String = ""
        Dim tCust As String = ""
        pOutReason = ""

        Try

            ' Both customer arrays start each call as eleven empty slots.
            ReDim pOutCustAR(10)
            ReDim AntiPCustAR(10)

            ' The older location is the root of drive C, or OSCommon.SafePath when the Vista flag
            ' is set and that path is non-empty.
            AntiPirFilePath = "C:\"
            If OSCommon.OsIsVista Then
                If OSCommon.SafePath <> "" Then
                    AntiPirFilePath = OSCommon.SafePath
                End If
            End If
            AntiPirFilePathNew = GetNewPath()

            AntiPirFileFPrefix = AntiPirFilePath + AntiPirFilePrefix
            AntiPirFileFPrefixNew = AntiPirFilePathNew + AntiPirFilePrefixNew

            fnDebug("DAP, Entered " + AntiPirFilePath + " NEW=" + AntiPirFilePathNew, 5, False, True, True, False)

            ' Regional settings come from the current user's control panel; gblRegistryShortDate
            ' and sRegistryShortDate later decide the date order in CheckAPData.
            sCountry = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\International\", "sCountry", "")
            gblRegistryCountry = sCountry

            sRegistryShortDate = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\International\", "sShortDate", "")
            gblRegistryShortDate = sRegistryShortDate

            sLongDate = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\International\", "sLongDate", "")

            ' For example, a product ID of "MRB0" gives the older-location prefix followed by
            ' "mrb0.sys"; only the folder and the prefix differ between the two names.
            AntiPirFFN = AntiPirFileFPrefix + LCase(pProdID) + ".sys"
            AntiPirFFNNew = AntiPirFileFPrefixNew + LCase(pProdID) + ".sys"

            ' Both names are already built, so switching the module path and prefix here affects
            ' only later code.
            AntiPirFilePath = AntiPirFilePathNew
            AntiPirFilePrefix = AntiPirFilePrefixNew  ' change from "MSqbSystek" to "MSqbSystek1"

            tRegKey = ""
            ' Registry copy of the key, per user or per machine; in the machine branch the
            ' RegistryStuff query replaces the value that the first read returned.
            If pUseRegCurUser Then
                tRegKey = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\LORVETOR\ " + pProdID + "\", "Control", "")

            Else
                tRegKey = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\LORVETOR\" + pProdID + "\", "Control", "")
                tRegKey = RegistryStuff.regQuery_A_Key(HKEY_LOCAL_MACHINE, "Software\LORVETOR\" + pProdID, "Control", True, Nothing)

            End If

            sRegKey = ""

            If Len(tRegKey) > 0 Then
                ' The registry value was stored with a shift of 1 over every character, because
                ' pSkipBypass is True, so this reverses it in full; Mid then drops the leading
                ' marker character that CreateAPFileReg adds.
                tRegKey = DeCode(tRegKey, 1, "N", True)
            End If

            sRegKey = Mid(tRegKey, 2)

            AntiPOldExists = My.Computer.FileSystem.FileExists(AntiPirFFN)
            If AntiPirFFNNew <> "" Then
                AntiPNewExists = My.Computer.FileSystem.FileExists(AntiPirFFNNew)
            End If
            Dim qqq As Boolean

            qqq = My.Computer.FileSystem.FileExists(AntiPirFFN)

            Ern = 0
            Erd = ""
            ' The older file is moved to the newer location only when no newer file exists yet; if
            ' the move throws, it is copied instead and the original stays in place.
            If qqq Then ' copy to new file.
                If Not AntiPNewExists Then
                    Try

                        My.Computer.FileSystem.MoveFile(AntiPirFFN, AntiPirFFNNew)
                    Catch ex As Exception
                        My.Computer.FileSystem.CopyFile(AntiPirFFN, AntiPirFFNNew)

                    End Try
                End If
            End If

            ' From here on only the newer location is used.
            AntiPirFFN = AntiPirFFNNew

            ' A first run has neither a control file nor a registry key; a new key is built and
            ' written, the registry is not updated (pUpdateRegistry is False), and the result
            ' comes from the arguments rather than from the file.
            If Not My.Computer.FileSystem.FileExists(AntiPirFFN) AndAlso
           Len(sRegKey) = 0 Then

                sKey62NotCoded = SetUpKey(pWhatLevel, pProdID, pIsTrialT, pHowManyTrialPeriods, pCust:=pCust, pOptionsStr:=pOutInOptionsStr)
                If Not CreateAPFileReg(sKey62NotCoded, AntiPirFFN, True, pProdID, False, False, True, pKillAfterSleepSeconds, pCustAR) Then
                    fnDebug("DAP, Failed to create", 5, False, True, True, False)
                End If

                ' Trial result is -(10000 + periods*100 + level): three periods at level 5 give
                ' -10305. Without "T" the result is 100 + level, for example 105.
                CheckRet = -(10000 + Val(pHowManyTrialPeriods) * 100 + Val(pWhatLevel))
                If Left(pIsTrialT, 1) <> "T" Then ' not a trial
                    CheckRet = 100 + Val(pWhatLevel)
                End If
                If pReportErr And Left(pIsTrialT, 1) = "T" Then
                    ' Each trial period counts as 10 days, so "3" is reported as 30 days.
                    TrialDays = Val(pHowManyTrialPeriods) * 10
                    CommonM.retB = CommonM.MyMsgBox("Trial set to end in " &
                                           TrialDays & " days", MsgBoxStyle.Information, "", Nothing, Nothing)
                End If

                Exit Try

            End If

            ' An existing file, or a registry key with no file, is validated by CheckAPFile, which
            ' also fills the x* buffers, iDaysLeft and pOutCustAR.
            AntiPRetVal = CheckAPFile(AntiPirFFN, pProdID, xSkey16NotUsedNow26.Value, xTrial.Value, xPV.Value, xDay.Value, xJJJ.Value,
                                      xYY.Value, xProdID4.Value, xVer.Value, xTP.Value, iDaysLeft, pReportErr, False, False,
                                      xSkey62NotCoded, xSKey62Coded, True, pCustAR, pOutCustAR)

            ' The module key strings are filled from CheckAPFile's outputs only if they are still
            ' empty.
            If Len(sKey62NotCoded) = 0 Then
                sKey62NotCoded = xSkey62NotCoded

            End If
            If Len(sKey62Coded) = 0 Then
                sKey62Coded = xSKey62Coded
            End If

            ' CheckRet keeps the raw code from CheckAPFile; the value returned is this one, not
            ' the trial fields split out below.
            CheckRet = AntiPRetVal

            Dim LenI As Integer
            Dim LenJ As Integer

            ' A trial code such as -10253 becomes 253 after Abs and the subtraction, which gives
            ' 25 days (253 \ 10) and product-version digit 3 (253 Mod 10).
            If AntiPRetVal < 0 Then ' negative is a trial period
                AntiPRetVal = Math.Abs(AntiPRetVal)
                ' subtract out the error numbers
                AntiPRetVal = AntiPRetVal - 10000
                TrialDays = AntiPRetVal \ 10
                CheckPV = AntiPRetVal Mod 10

                CommonM.pvTrial = True ' Trial version

                ' A remainder below -30 is treated as an ended trial; otherwise the days left are
                ' reported and AntiPRetVal is reduced to the version digit.
                If AntiPRetVal < -3 * 10 Then
                    If pReportErr Then
                        CommonM.retB = CommonM.MyMsgBox("Trial Period ended - contact LorveTor Sales - " & ContactSales, MsgBoxStyle.Critical, "", Nothing, Nothing)
                    End If
                Else
                    If pReportErr And
                 Not CommonM.MyTesting Then
                        CommonM.retB = CommonM.MyMsgBox("Trial period ends in " &
                                               TrialDays & " days", MsgBoxStyle.Information, "", Nothing, Nothing)
                    End If
                    AntiPRetVal = CheckPV
                End If

            End If

            If Not IsNothing(pOutsKey62Coded) Then
                pOutsKey62Coded = sKey62Coded
            End If
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message

            pOutReason = "DAP  Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason + " " + ex.InnerException.Message
            End If
            Dim str2 As String = Right(ex.StackTrace, 20)
            If CommonM.MyTesting Then
                Debugger.Break()
            End If
            ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CommonM.InCntWorkingOn & vbTab & CommonM.TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        End Try

        fnDebug("DAP, Exit " & CheckRet & " ", 5, False, True, True, False)
        Return (CheckRet)

    End Function

    Private Function CreateAPFileReg(
                                    ByRef pKey As String,
                                    ByRef pFFn As String,
                                    ByRef pKill As Boolean,
                                    ByRef pProdID As String,
                        Optional ByRef pCheckRegistry As Boolean = False,
                        Optional ByRef pUpdateRegistry As Boolean = False,
                        Optional ByRef pDoEncrypt As Boolean = True,
                        Optional ByRef pKillAfterSleepSeconds As Short = 0,
                        Optional ByRef pCustAR() As String = Nothing,
                        Optional ByRef pOutReason As String = "") As Boolean

        pOutReason = ""

        WhereAT = "Create A P F R F"

        CreateAPFileReg = False
        Dim i As Integer

        Dim TextStr As String
        Dim Oldattributes As String
        Dim EncodedKey As String = ""
        Dim EncodedKey2 As String = ""

        Try

            If My.Computer.FileSystem.FileExists(pFFn) Then

                FileObj = SysFileObj.GetFile(pFFn)
                Oldattributes = FileObj.Attributes
                ' The file is left read-only, hidden and system after a write, so its attributes
                ' are cleared before Kill; the optional pause is pKillAfterSleepSeconds*1000
                ' milliseconds.
                If pKill Then
                    SetAttr(pFFn, vbNormal)
                    Kill(pFFn)

                    If pKillAfterSleepSeconds <> 0 Then
                        Sleep(pKillAfterSleepSeconds * 1000)
                    End If
                End If
            End If

            WhereAT = "Create A P F R F -  TS OBJ"
            ' Creates or overwrites the file as non-Unicode text.
            tsObj = SysFileObj.CreateTextFile(pFFn, True, False)

            EncodedKey = pKey

            If pDoEncrypt Then

                ' Shifts every character up by the weekday digit: with digit 3, "A" (65) becomes
                ' "D" (68). The loop below then puts back the plain characters at the recorded
                ' positions, so the digit at position 7 stays readable and CheckAPData can use it
                ' as the decode shift.
                EncodedKey = DoEncode(pKey, sProductDayKey.Value, "N", False)

                ' put the non encoded characters back
                For i = 0 To NoEncNdx - 1
                    TextStr = NoEncodeValuesAR(i)
                    ' The restore loop stops at the first empty stored value, so entries after an
                    ' empty one are not restored.
                    If Len(TextStr) = 0 Then
                        Exit For

                    End If

                    Mid(EncodedKey, NoEncodeOffSetsAR(i), 1) = TextStr
                Next

            End If
            WhereAT = "Create A P F R F -  Almost Done"

            ' sKey62Coded keeps only the key part; EncodedKey2 keeps the same key for the registry
            ' copy, before customer lines are appended.
            sKey62Coded = EncodedKey
            EncodedKey2 = EncodedKey

            If Not IsNothing(pCustAR) Then
                For i = 0 To UBound(pCustAR)
                    If pCustAR(i) <> "" Then
                        TextStr = EncodeCust(pCustAR(i))
                        EncodedKey = EncodedKey + vbCrLf + TextStr
                    End If
                Next
            End If

            tsObj.Write(EncodedKey)

            tsObj.Close()
            SetAttr(pFFn, vbReadOnly Or vbHidden Or vbSystem)

            ' Registry form: "1" + the coded key without its last character, then every character
            ' shifted up by 1; a 62-character key gives a 62-character value. CheckAPFile compares
            ' all but the last character for this reason.
            If pUpdateRegistry Then

                EncodedKey2 = "1" + Left(EncodedKey2, Len(EncodedKey2) - 1) ' 1 is old encrypt
                EncodedKey2 = DoEncode(EncodedKey2, 1, "N", True)
                RegistryStuff.regCreate_Key_Value(HKEY_LOCAL_MACHINE, "Software\LorveTor\" + pProdID, "Control", EncodedKey2, 1)

            End If

            CreateAPFileReg = True

        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            Msg = "CAP FR err=" & Ern & " " & Erd
            pOutReason = "CAPFR Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason + " " + ex.InnerException.Message
            End If
            Dim str2 As String = Right(ex.StackTrace, 20)
            If CommonM.MyTesting Then
                Debugger.Break()
            End If
            fnDebug(pOutReason, 5, False, True, True, False)
            CloseWmsg(Msg)

        End Try

        WhereAT = "Create A P F R F - Done"

    End Function

    ''' <summary>
    ''' Reads the control file, optionally checks it against the registry, records the file's
    ''' creation date, and hands the first line to CheckAPData, whose code it returns. Missing or
    ''' mismatched pieces give ErrAPNoFile, ErrAPNoReg or ErrAPRegNE, and when pEnd is set the
    ''' application is closed.
    ''' </summary>
    Public Function CheckAPFile(ByRef pFFn As String,
                                ByRef pThisProdID As String,
                        ByRef pOutSkey16 As String,
                        ByRef pOutTrial As String,
                        ByRef pOutPV As String,
                        ByRef pOutDay As String,
                        ByRef pOutJJJ As String,
                        ByRef pOutYY As String,
                        ByRef pOutProdID4 As String,
                        ByRef pOutVer As String,
                        ByRef pOutTrialPeriods As String,
                        ByRef pOutDaysLeft As Short,
                        Optional ByRef pEnd As Boolean = True,
                        Optional ByRef pCheckRegistry As Boolean = False,
                        Optional ByRef pUpdateRegistry As Boolean = False,
                        Optional ByRef pOutKey62NotCoded As String = Nothing,
                        Optional ByRef pOutKey62Coded As String = Nothing,
                        Optional ByRef pDoEnCode As Boolean = True,
                        Optional ByRef pCustAR() As String = Nothing,
                        Optional ByRef pOutCustAR() As String = Nothing) As Integer

        Dim ask As Short = 0
        Dim TrialPeriodsN As Short = 0
        Dim lenI As Short = 0
        Dim lenJ As Short = 0
        Dim iCustNdx As Short = 0

        Dim AntiKey62Coded As String = ""
        Dim EnCodedCust As String = ""
        Dim AntiThreadKey As String = ""
        Dim tKey As String
        Dim tjjj As New VB6.FixedLengthString(3)

        ' Today is taken once here and used by CheckAPData for the days-used figure.
        UseTodaysDate = Today
        On Error GoTo BadFile

        ' verify or throw out control files
        sRegKey = ""

        Dim regKey2 As String = ""
        ' When a registry copy exists, sRegKey is the decoded key without its marker plus a "-"
        ' sentinel; the comparison below drops that last character again.
        If pCheckRegistry Then
            regKey2 = RegistryStuff.regQuery_A_Key(HKEY_LOCAL_MACHINE, "Software\LORVETOR\" + pThisProdID, "Control", True, Nothing)

            regKey2 = DeCode(regKey2, 1, "N", True) ' decrypt
            If Len(regKey2) > 0 Then
                sRegKey = Mid(regKey2, 2) + "-"
            End If
        End If

        ' Default table for when SetUpKey has not run in this session: positions 5 and 7 are kept
        ' unshifted. Only position 5 has a stored value ("0"), so CheckAPData restores position 5
        ' and stops there, while DeCode still skips both positions by offset.
        If NoEncNdx = 0 Then
            ReDim NoEncodeOffSetsAR(3)
            ReDim NoEncodeValuesAR(3)

            NoEncodeOffSetsAR(0) = 5

            NoEncodeValuesAR(0) = "0"
            NoEncodeOffSetsAR(1) = 7
            NoEncNdx = 2
        End If

        ' does not exist
        If Not My.Computer.FileSystem.FileExists(pFFn) And Len(sRegKey) > 0 Then

            CheckAPFile = ErrAPNoFile

            CommonM.retB = CommonM.MyMsgBox("Installation was done but required Installation files have not been found " & ContactSupport & vbCrLf & CheckAPFile, MsgBoxStyle.Critical, "", Nothing, Nothing)
            If pEnd Then
                If CommonM.MyTesting Then
                    Debugger.Break()
                    Return (ErrAPNoFile)
                End If
                CommonM.CloseEnd()
            End If

            Return (CheckAPFile)

        End If

        'File exists but no reg entry
        If My.Computer.FileSystem.FileExists(pFFn) And Len(sRegKey) = 0 And pCheckRegistry Then
            CheckAPFile = ErrAPNoReg
            CommonM.retB = CommonM.MyMsgBox("Installation was previously done and controls are still in place. " & ContactSupport & vbCrLf & CheckAPFile, MsgBoxStyle.Critical, "", Nothing, Nothing)
            If pEnd Then
                If CommonM.MyTesting Then
                    Debugger.Break()
                    Return (ErrAPNoReg)
                End If
                CommonM.CloseEnd()
            End If

            Return (CheckAPFile)
        End If

        If My.Computer.FileSystem.FileExists(pFFn) Then

            FileObj = SysFileObj.GetFile(pFFn)
            ask = 0

            FileOpen(1, pFFn, OpenMode.Input)

            ' ask=1 key, 2 and on customer info
            Dim aAR(10) As String
            Do While Not EOF(1)
                AntiThreadKey = LineInput(1)

                ask = ask + 1
                If ask = 1 Then
                    sKey62Coded = AntiThreadKey

                    If IsNothing(pOutCustAR) Then
                        Exit Do
                    End If
                Else
                    EnCodedCust = DeCodeCust(AntiThreadKey)
                    aAR(ask - 2) = EnCodedCust
                End If
            Loop

            tKey = sKey62Coded
            FileClose(1)

            ' aAR is trimmed to the number of customer lines; with only the key line it keeps its
            ' eleven empty slots.
            If ask > 1 Then ' copy the customer array
                ReDim Preserve aAR(ask - 2)
            End If
            If Not IsNothing(pOutCustAR) Then
                pOutCustAR = aAR
            End If

        Else
            If Not (My.Computer.FileSystem.FileExists(pFFn)) And Len(sRegKey) = 0 And pCheckRegistry Then
                CheckAPFile = ErrAPNoFile
                CommonM.retB = CommonM.MyMsgBox("Installation was done but required Installation files have not been found " & ContactSupport & vbCrLf & CheckAPFile, MsgBoxStyle.Critical, "", Nothing, Nothing)
                If pEnd Then
                    If CommonM.MyTesting Then
                        Debugger.Break()
                        Return (ErrAPNoFile)
                    End If
                    CommonM.CloseEnd()

                End If
                Return (CheckAPFile)
            End If

        End If

        ' registry key must match the file key
        If Len(sRegKey) > 0 Then
            ' Compares all but the last character of each string: this drops the "-" sentinel from
            ' sRegKey and the final key character that the registry copy leaves out.
            If Left(sRegKey, Len(sRegKey) - 1) <> Left(sKey62Coded, Len(sKey62Coded) - 1) Then
                CheckAPFile = ErrAPRegNE
                CommonM.retB = CommonM.MyMsgBox("Installation Controls have been corrupted." & ContactSupport & vbCrLf & CheckAPFile, MsgBoxStyle.Critical, "", Nothing, Nothing)
                If pEnd Then
                    If CommonM.MyTesting Then
                        Debugger.Break()
                        Return (ErrAPRegNE)

                    End If

                End If
                Return (CheckAPFile)

            End If

        End If

        DtCreated = FileObj.DateCreated
        DtModified = FileObj.DateLastModified

        ' Default creation date is 100 days before today; it is replaced by the text before the
        ' first space of the creation timestamp (the date part) and then converted back to a Date.
        sFileCreateDate = System.DateTime.FromOADate(UseTodaysDate.ToOADate - 100)

        ask = InStr(DtCreated, " ")
        If ask > 0 Then
            sFileCreateDate = Left(DtCreated, ask - 1)
        End If
        dtFileCreateDate = sFileCreateDate

        CheckAPFile = CheckAPData(sKey62Coded, pThisProdID, pOutSkey16, pOutTrial, pOutPV, pOutDay, pOutJJJ,
                          pOutYY, pOutProdID4, pOutVer, pOutTrialPeriods, pOutDaysLeft, pEnd, pCheckRegistry, pUpdateRegistry, pOutKey62NotCoded, pOutKey62Coded, pDoEnCode, pCustAR:=pCustAR)

        Exit Function
' Any runtime error in this function shows a corruption message and closes the application, unless
' the testing flag is set.
BadFile:
        Ern = Err.Number
        Erd = Err.Description
        If CommonM.MyTesting Then
            Debugger.Break()
            Resume
        End If
        CommonM.MyMsgBox("Corruption in install files (CAF) " & Ern & " " & Erd, MsgBoxStyle.Critical, "", Nothing, Nothing)
        CommonM.CloseEnd()
        Exit Function

    End Function

    ''' <summary>
    ''' Decodes a coded 62-character key, splits it into its fields, checks the product ID and
    ''' rebuilds the key date. Returns PV + 100 for a full license, -(10000 + daysLeft*10 + PV) for
    ''' a live trial, or an error code.
    ''' </summary>
    Public Function CheckAPData(ByRef pFileKey62 As String,
                                ByRef pThisProdID As String,
                        ByRef pOutSkey26 As String,
                        ByRef pOutTrial As String,
                        ByRef pOutPV As String,
                        ByRef pOutDay As String,
                        ByRef pOutJJJ As String,
                        ByRef pOutYY As String,
                        ByRef pOutProdID4 As String,
                        ByRef pOutVer As String,
                        ByRef pOutTrialPeriods As String,
                        ByRef pOutDaysLeft As Short,
                        Optional ByRef pEnd As Boolean = True,
                        Optional ByRef pCheckRegistry As Boolean = False,
                        Optional ByRef pUpdateRegistry As Boolean = False,
                        Optional ByRef pOutKey62NotCoded As String = Nothing,
                        Optional ByRef pOutKey62Coded As String = Nothing,
                        Optional ByRef pDoEnCode As Boolean = True,
                        Optional ByRef pCheckCust As Boolean = False,
                        Optional ByRef pCustAR() As String = Nothing) As Integer

        Dim AntiThreadKey As String
        Dim tstrS As Object

        On Error GoTo BadData

        ' Position 7 stays plain in the coded key, so the weekday digit read here is the shift
        ' that DeCode needs.
        pOutVer = Mid(pFileKey62, 5, 1)
        pOutDay = Mid(pFileKey62, 7, 1)

        Dim tstr As String
        Dim DecodedKey As String
        Dim i As Integer
        Dim ITmp As Integer
        Dim MM As Integer
        Dim Offst As Integer
        Dim TrialPeriodsN As Integer
        Dim DaysUsed As Short

        If pDoEnCode Then
            tstr = pFileKey62
            DecodedKey = DeCode(pFileKey62, pOutDay, "N", False)
            ' Puts the plain characters back at the no-encode positions, stopping at the first
            ' empty stored value.
            For i = 0 To NoEncNdx - 1
                AntiThreadKey = NoEncodeValuesAR(i)
                If Len(AntiThreadKey) = 0 Then
                    Exit For

                End If
                Offst = NoEncodeOffSetsAR(i)
                Mid(DecodedKey, Offst, 1) = AntiThreadKey
            Next
            AntiThreadKey = DecodedKey

        End If

        sKey62NotCoded = AntiThreadKey

        ' Field positions match SetUpKey: 5 version, 6/9/14 day-code digits, 7 weekday, 8/15/12/16
        ' product ID characters 1 to 4, 10 trial periods, 13/17 year digits, 18 product version,
        ' 19 trial flag.
        pOutVer = Mid(sKey62NotCoded, 5, 1)
        sJ2 = Mid(sKey62NotCoded, 6, 1)
        pOutDay = Mid(sKey62NotCoded, 7, 1)

        Mid(pOutProdID4, 1, 1) = Mid(sKey62NotCoded, 8, 1)
        sJ3 = Mid(sKey62NotCoded, 9, 1)

        Mid(pOutTrialPeriods, 1, 1) = Mid(sKey62NotCoded, 10, 1)

        Mid(pOutProdID4, 3, 1) = Mid(sKey62NotCoded, 12, 1)
        sY1 = Mid(sKey62NotCoded, 13, 1)

        sJ1 = Mid(sKey62NotCoded, 14, 1)
        Mid(pOutProdID4, 2, 1) = Mid(sKey62NotCoded, 15, 1)

        Mid(pOutProdID4, 4, 1) = Mid(sKey62NotCoded, 16, 1)

        sY2 = Mid(sKey62NotCoded, 17, 1)

        Mid(pOutPV, 1, 1) = Mid(sKey62NotCoded, 18, 1)

        Mid(pOutTrial, 1, 1) = Mid(sKey62NotCoded, 19, 1)

        ' product id characters beyond the fourth
        Dim b As String = "MBMP01"
        Dim j As Integer = 0
        If b.Length > 4 Then
            ' b always has six characters, so this loop always runs; with a six-character buffer,
            ' i=6 reads position 23 into slot 5 and i=5 reads position 22 into slot 6. This undoes
            ' SetUpKey's reversed order, so "ABCDEF" comes back with E and F in place.
            For i = pOutProdID4.Length To 5 Step -1
                Mid(pOutProdID4, 5 + j, 1) = Mid(sKey62NotCoded, 22 + i - 5, 1)
                j = j + 1
            Next
        End If

        pOutJJJ = sJ1 & sJ2 & sJ3
        pOutYY = sY1 & sY2

        pOutSkey26 = Mid(sKey62NotCoded, 4, Len(pOutSkey26))
        ProdKey26.Value = pOutSkey26

        ' A product-ID mismatch shows a corruption message and, when pEnd is set, closes the
        ' application.
        If Len(pThisProdID) > 0 Then
            If (pThisProdID <> pOutProdID4) Then

                CommonM.retB = CommonM.MyMsgBox("Required installation file from this product is corrupt " & ContactSupport & vbCrLf & CheckAPData, MsgBoxStyle.Critical, "", Nothing, Nothing)
                If pEnd Then
                    If CommonM.MyTesting Then
                        Debugger.Break()
                        Exit Function

                    End If
                    CommonM.CloseEnd()
                End If

            End If
        End If

        ' Reverses jjj = month*31 + day + 13: for 120, 120 - 13 = 107, so day = 107 Mod 31 = 14
        ' and month = 107 \ 31 = 3. A day of 0 is changed to 1.
        Dim jjjy As Integer = Val(pOutJJJ) - 13
        ITmp = jjjy Mod 31
        If ITmp = 0 Then
            ITmp = 1

        End If
        MM = jjjy \ 31
        sMM = VB6.Format(MM, "00")

        sDD = VB6.Format(ITmp, "00")

        ' A short date format that starts with "D" gives day/month/year order; any other gives
        ' month/day/year.
        If UCase(Left(sRegistryShortDate, 1)) = "D" Then
            tstr = sDD & "/" & sMM & "/" & pOutYY
        Else
            tstr = sMM & "/" & sDD & "/" & pOutYY

        End If

        ' A date string that cannot be parsed shows a corruption message, is logged and closes the
        ' application.
        If Not IsDate(tstr) Then
            Msg = "Corruption in install files (CAD-date) sss=" + tstr

            CommonM.MyMsgBox(Msg, MsgBoxStyle.OkOnly, "", Nothing, Nothing)
            fnDebug(Msg, 5, False, True, True, False)

            CloseEnd()
        End If

        sKeyDate = tstr

        ' Whole days between today and the control file's creation date.
        DaysUsed = UseTodaysDate.ToOADate - dtFileCreateDate.ToOADate

        If pOutTrial = "T" Then

            ' if trial version - then number is days left
            TrialPeriodsN = Val(pOutTrialPeriods) * 10
            pOutDaysLeft = TrialPeriodsN - DaysUsed

            ' allow 2 days past the end of the trial
            If pOutDaysLeft + 2 < 0 Then
                CheckAPData = ErrAPBadTrial
                If pEnd Then

                    If CommonM.MyTesting Then
                        Debugger.Break()
                        Return (ErrAPBadTrial)
                    End If

                    CommonM.CloseWmsg("The Trial period has ended - " & ContactSales)

                End If
                pOutDaysLeft = pOutDaysLeft * 10
                CheckAPData = ErrTrialExpired
                GoTo SetOutKeys
            End If
            ' always negative for a trial
            CheckAPData = -(10000 + (pOutDaysLeft * 10) + pOutPV)

        Else
            ' A full license returns PV + 100; PV "5" gives 105.
            CheckAPData = Val(pOutPV) + 100
        End If

        ' A trial result above 10000 means the packed fields are inconsistent, so it is reported
        ' as corruption.
        If pOutTrial = "T" And CheckAPData > 10000 Then ' trial must be negative
            CheckAPData = ErrAPBadTrial

            CommonM.retB = CommonM.MyMsgBox("Corruption on installation file - Positive " & ContactSupport & vbCrLf & CheckAPData, MsgBoxStyle.Critical, "", Nothing, Nothing)
            If pEnd Then
                If CommonM.MyTesting Then
                    Debugger.Break()
                    Return (ErrAPBadTrial)

                End If
                CommonM.CloseEnd()
            End If

        End If

SetOutKeys:
        If Not IsNothing(pOutKey62NotCoded) Then
            pOutKey62NotCoded = DeCode(tstrS, pOutDay, "N", False)
        End If

        If Not IsNothing(pOutKey62Coded) Then
            pOutKey62Coded = tstrS
        End If

        Exit Function

' Errors show a corruption message and end the process unless the testing flag is set.
BadData:
        Ern = Err.Number
        Erd = Err.Description
        If CommonM.MyTesting Then
            Debugger.Break()
            Resume
        End If
        CommonM.MyMsgBox("Corruption in install files (CAPD) " & Ern & " " & Erd, MsgBoxStyle.Critical, "", Nothing, Nothing)

        If CommonM.MyTesting Then
            Debugger.Break()
            Resume
        End If
        End

    End Function

    ''' <summary>
    ''' Builds a new plain 62-character key: random filler, then the version, weekday digit, date
    ''' fields, product ID, trial periods, product version, trial flag and options at fixed
    ''' positions. It also rebuilds the no-encode table that CreateAPFileReg needs to encode the
    ''' key.
    ''' </summary>
    Private Function SetUpKey(ByRef pPV As String,
                              ByRef pProdID4 As String,
                              ByRef pTrial As String,
                              ByRef pTrialPeriods As String,
                              Optional ByRef pDayOfWk As String = "",
                              Optional ByRef pCust As String = "",
                              Optional pOptionsStr As String = "",
                              Optional ByRef pOutReason As String = "") As String

        Dim ASK As Short = 0

        Dim AntiThreadKey As String = ""
        Dim TextStr As String = ""
        Dim RetVal As String = ""
        Dim Rn As String = ""
        Dim Ln As String = ""
        Dim myLenAry As String = ""
        Dim Ky As String = ""
        Dim Offst As Short = 0
        Dim i As Short = 0
        Dim mth As Short = 0
        Dim YY As Short = 0
        Dim jjj As Short = 0
        Dim ITmp As Short

        Dim tjjj As New VB6.FixedLengthString(3)

        On Error GoTo WhoopS

        pOutReason = ""

        Dim xx As String

        xx = "Basic Startup Entry pv=" + pPV + " " + pProdID4 + " tl=" + pTrial + " per=" + pTrialPeriods + " dw=" + pDayOfWk + " C=" + pCust + " Op=" + pOptionsStr
        fnDebug(xx, 5, False, True, True, False)
        WhereAT = "SUK, Entry "
        ' Blank options become two spaces so the two-character assignment at position 23 writes
        ' something.
        If pOptionsStr = "" Then
            pOptionsStr = "  "
        End If
        UseTodaysDate = Today

        Dim DayNum As String
        DayNum = ""
        If Len(pDayOfWk) > 0 Then
            DayNum = pDayOfWk
        End If
        ' The weekday digit is pDayOfWk when it is non-zero, otherwise Weekday(today), which is 1
        ' to 7; this digit later becomes the encoding shift.
        If (Len(DayNum) = 0 OrElse Val(DayNum) = 0) Then
            DayNum = Weekday(UseTodaysDate)

        End If

        sProductDayKey.Value = DayNum

        Randomize()

        ' fill the key with random alphanumerics
        For ASK = 1 To Len(sKey62NotCoded)
            ITmp = Int(36 * Rnd() + 1)
            Mid(sKey62NotCoded, ASK, 1) = Mid(AlfaNum, ITmp, 1)
        Next

        WhereAT = "SUK, Entry rrrrrr " & ASK

        sMM = VB6.Format(Month(UseTodaysDate), "00")
        sDD = VB6.Format(DateAndTime.Day(UseTodaysDate), "00")
        YY = Year(UseTodaysDate)
        ' Years after 2000 are reduced to two digits.
        If YY > 2000 Then
            YY = YY - 2000
        End If
        sYY = VB6.Format(YY, "00")
        sM1 = Mid(sMM, 1, 1)
        sM2 = Mid(sMM, 2, 1)
        sD1 = Mid(sDD, 1, 1)
        sD2 = Mid(sDD, 2, 1)
        sY1 = Mid(sYY, 1, 1)
        sY2 = Mid(sYY, 2, 1)

        ' jjj is month * 31 + day + 13
        jjj = Val(sMM) * 31 + Val(sDD) + 13
        tjjj.Value = VB6.Format(jjj, "000")
        sJ1 = Mid(tjjj.Value, 1, 1)
        sJ2 = Mid(tjjj.Value, 2, 1)

        sJ3 = Mid(tjjj.Value, 3, 1)

        ' The table is rebuilt with position 5 (the "0" version) and position 7 (the weekday
        ' digit), so both stay plain after encoding.
        NoEncNdx = 0
        ReDim NoEncodeOffSetsAR(4)
        ReDim NoEncodeValuesAR(4)

        WhereAT = "SUK, Entry 111111 "

        Mid(sKey62NotCoded, 5, 1) = "0"

        NoEncodeOffSetsAR(NoEncNdx) = 5

        WhereAT = "SUK, Entry 111111 2222 NoEncNdx=" & NoEncNdx & " NoEncodeOffSetsAR(NoEncNdx)=" & NoEncodeOffSetsAR(NoEncNdx)
        NoEncodeValuesAR(NoEncNdx) = Mid(sKey62NotCoded, NoEncodeOffSetsAR(NoEncNdx), 1)
        NoEncNdx = NoEncNdx + 1

        WhereAT = "SUK, Entry 111111 3333 NoEncNdx=" & NoEncNdx & " NoEncodeOffSetsAR(NoEncNdx)=" & NoEncodeOffSetsAR(NoEncNdx)

        Mid(sKey62NotCoded, 6, 1) = sJ2
        Mid(sKey62NotCoded, 7, 1) = DayNum

        NoEncodeOffSetsAR(NoEncNdx) = 7
        NoEncodeValuesAR(NoEncNdx) = Mid(sKey62NotCoded, NoEncodeOffSetsAR(NoEncNdx), 1)
        NoEncNdx = NoEncNdx + 1

        Mid(sKey62NotCoded, 8, 1) = Mid(pProdID4, 1, 1)
        Mid(sKey62NotCoded, 9, 1) = sJ3

        Mid(sKey62NotCoded, 10, 1) = Mid(pTrialPeriods, 1, 1)

        WhereAT = "SUK, Entry 111111 AAAA "

        Mid(sKey62NotCoded, 12, 1) = Mid(pProdID4, 3, 1)
        Mid(sKey62NotCoded, 13, 1) = sY1

        Mid(sKey62NotCoded, 14, 1) = sJ1
        Mid(sKey62NotCoded, 15, 1) = Mid(pProdID4, 2, 1)
        Mid(sKey62NotCoded, 16, 1) = Mid(pProdID4, 4, 1)

        Mid(sKey62NotCoded, 17, 1) = sY2

        Mid(sKey62NotCoded, 18, 1) = Left(pPV, 1)
        Mid(sKey62NotCoded, 19, 1) = Left(pTrial, 1)

        WhereAT = "SUK, Entry 111111 BBBBB "
        Mid(sKey62NotCoded, 20, 1) = "0"
        Mid(sKey62NotCoded, 21, 1) = "0"

        Dim isKey16Years As Boolean = True
        ' Options take positions 23 and 24; for product IDs longer than four characters, the loop
        ' below then writes over position 22 onward.
        Mid(sKey62NotCoded, 23, 2) = pOptionsStr

        WhereAT = "SUK, Entry 444444 "

        ' product id characters beyond the fourth
        ASK = 0
        ' Characters beyond the fourth are written in reverse from position 22: "ABCDEF" puts F at
        ' 22 and E at 23.
        If pProdID4.Length > 4 Then
            For i = pProdID4.Length To 5 Step -1
                Mid(sKey62NotCoded, 22 + ASK, 1) = Mid(pProdID4, i, 1)
                ASK = ASK + 1
            Next
        End If

        WhereAT = "SUK, Entry exiting "

        ' The key is also left in the module's sKey62NotCoded.
        RetVal = sKey62NotCoded

        xx = "Basic Startup exit " + RetVal + " pv=" + pPV + " " + pProdID4 + " tl=" + pTrial + " per=" + pTrialPeriods + " dw=" + pDayOfWk + " C=" + pCust + " Op=" + pOptionsStr
        fnDebug(xx, 5, False, True, True, False)

        Return RetVal
' Errors log the failing stage recorded in WhereAT, show a critical message and close the
' application.
WhoopS:
        Ern = Err.Number
        Erd = Err.Description

        pOutReason = "Basic Startup err=" & Ern & " " & Erd & " where=" & WhereAT
        If CommonM.MyTesting Then
            Debugger.Break()
            Resume
        End If
        ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "CRITICAL" + vbTab + vbTab + vbTab + pOutReason, "", MsgBoxStyle.Critical, 7, True, False, True, False)
        CloseEnd()

    End Function

    ''' <summary>
    ''' Type "N" adds Val(pKey) to every character code, so key 3 turns "A" into "D"; any other type
    ''' returns spaces of the same length. Positions are not skipped here, and callers restore the
    ''' plain characters themselves.
    ''' </summary>
    Public Function DoEncode(ByRef pS As Object, ByRef pKey As Object, Optional ByRef pType As Object = "N", Optional ByRef pSkipBypass As Object = False) As Object

        Dim LocalS As Object = pS
        Dim RetVal As Object
        RetVal = ""

        Dim i As Object
        Dim TempChar As Object
        Dim TmpStr As Object = Space(Len(LocalS))

        Select Case UCase(pType)
            Case "N"

                For i = 1 To Len(LocalS)
                    TempChar = Asc(Mid(LocalS, i, 1)) + Val(pKey)

                    Mid(TmpStr, i, 1) = Chr(TempChar)
                Next

            Case "I"

        End Select

        RetVal = TmpStr

        Return (RetVal)

    End Function

    ''' <summary>
    ''' Reverses DoEncode by subtracting the key from each character code. Some positions are copied
    ''' unchanged: positions 2 and 4 for 16-character input, otherwise the NoEncodeOffSetsAR
    ''' positions; pSkipBypass True shifts every position.
    ''' </summary>
    Public Function DeCode(ByRef pS As Object, ByRef pKey As Object, Optional ByRef pType As Object = "N", Optional ByRef pSkipBypass As Object = False) As Object

        Dim i As Short = 0
        Dim LocalS As String
        Dim SkeyLocal As String
        Dim myKey As Short
        Dim Offset As Short = 0
        Dim OrigChar As String
        Dim TempChar As Object
        Dim DoDecode As Boolean

        myKey = Val(pKey)

        ' A negative key is replaced by the number read from the 4th character onward
        ' (16-character input) or from the 7th onward.
        If myKey < 0 Then ' if negative use the 4th or 7th digit as the key
            If Len(pS) = 16 Then
                myKey = Val(Mid(pS, 4))
            Else
                myKey = Val(Mid(pS, 7))
            End If
        End If

        SkeyLocal = pS
        LocalS = pS
        Dim TmpStr As Object = Space(Len(LocalS))

        Select Case UCase(pType)
            Case "N"

                Dim iLen As Short = Len(SkeyLocal)

                For i = 1 To iLen
                    OrigChar = Asc(Mid(SkeyLocal, i, 1))
                    TempChar = OrigChar - myKey

                    DoDecode = True

                    If Not pSkipBypass Then
                        If Len(pS) = 16 And (i = 2 Or i = 4) Then
                            DoDecode = False

                        Else
                            If Len(pS) <> 16 Then
                                For ASK As Short = 0 To NoEncNdx - 1
                                    Offset = NoEncodeOffSetsAR(ASK)
                                    If i = Offset Then
                                        DoDecode = False

                                        Exit For

                                    End If
                                Next

                            End If

                        End If

                    End If

                    If DoDecode Then
                        Mid(TmpStr, i, 1) = Chr(TempChar)

                    Else
                        Mid(TmpStr, i, 1) = Mid(SkeyLocal, i, 1)

                    End If

                Next

            Case "I"

        End Select

        Return TmpStr

    End Function

    ''' <summary>
    ''' Lists the file's lines in frmReadMe and shows it modally; bLicenseAccepted is read after the
    ''' dialog closes, and if it is False the process ends. A missing file does nothing.
    ''' </summary>
    Private Function ReadLicense(ByRef pReadMeFile) As Object

        Dim tLicenseText As Object

        If My.Computer.FileSystem.FileExists(pReadMeFile) Then

            FileOpen(1, pReadMeFile, OpenMode.Input)
            Do While Not EOF(1)
                tLicenseText = LineInput(1)
                frmReadMe.lstReadMe.Items.Add(tLicenseText)
            Loop

            FileClose(1)

            frmReadMe.ShowDialog()

            If Not bLicenseAccepted Then
                CommonM.retB = CommonM.MyMsgBox("Since you declined the agreement please uninstall this product", MsgBoxStyle.Critical, "", Nothing, Nothing)
                End

            End If
        End If

    End Function

    ''' <summary>
    ''' Hides pS in a 128-character block of random CustAlfa filler: its characters go in reverse
    ''' order from position 4, each code raised by 1, with the length as two digits at LenLoc. For
    ''' "Ab", "c" lands at 4, "B" at 5 and "02" at 122.
    ''' </summary>
    Public Function EncodeCust(ByRef pS As Object) As String

        Dim FirstOptionOffset As Short = 3

        Dim Ofs As Short
        Dim I1 As Short = 0
        Dim i As Short = 0

        Dim TempChar As Object
        Dim TmpStr As Object
        Dim LengthString As New VB6.FixedLengthString(128)

        EncodeCust = ""

        ' fill with random characters
        For i = 1 To Len(LengthString.Value)
            ' Randomize is called for every character, so the generator is reseeded from the timer
            ' each time.
            Randomize()

            Dim kRnd As Object = Rnd()
            Ofs = Int((Len(CustAlfa) * kRnd) + 1)

            Dim mvc As String = Mid(CustAlfa, Ofs, 1)
            Mid(LengthString.Value, i, 1) = mvc

        Next

        FirstOptionOffset = 3

        ' store the characters in reverse order, each shifted by one
        For i = Len(pS) To 1 Step -1
            FirstOptionOffset = FirstOptionOffset + 1
            ' Input longer than 123 characters leaves the loop on its first pass, so only the
            ' filler and the length are stored.
            If i > Len(LengthString.Value) - 5 Then
                Exit For
            End If
            I1 = Asc(Mid(pS, i, 1))

            TempChar = I1 + Asc1

            TmpStr = Chr(TempChar)
            Mid(LengthString.Value, FirstOptionOffset, 1) = TmpStr

        Next

        Mid(LengthString.Value, LenLoc, 2) = VB6.Format(Len(pS), "00")
        EncodeCust = LengthString.Value
    End Function

    ''' <summary>
    ''' Reads the length at LenLoc and walks from position length+3 down to 4, lowering each code by
    ''' 1; for "Ab", position 5 gives "A" and position 4 gives "b". The array has one more slot than
    ''' needed, and the empty slot adds nothing to the Join.
    ''' </summary>
    Public Function DeCodeCust(ByRef pS As Object) As String

        Dim FirstOptionOffset As Short = 3

        Dim I1 As Short = 0
        Dim I2 As Short = 0
        Dim i As Short = 0

        Dim TempChr As String
        Dim InCode2 As String
        Dim LengthString As New VB6.FixedLengthString(128)

        DeCodeCust = ""

        InCode2 = Mid(pS, LenLoc, 2) ' length of the customer info at positions 122 and 123
        I1 = Val(InCode2)

        Dim InCode2AR(I1) As String

        I2 = 0
        For i = I1 + 3 To 4 Step -1
            TempChr = Mid(pS, i, 1)
            InCode2 = ""
            I1 = Asc(TempChr) - Asc1
            InCode2 = Chr(I1)

            If InCode2 = "" Then
                GoTo DoneWithIt
            End If

            InCode2AR(I2) = InCode2

            I2 = I2 + 1
        Next

        DeCodeCust = Join(InCode2AR, "")
DoneWithIt:

    End Function

    ''' <summary>
    ''' Builds "021" + zip length (2 digits) + "2" + name length (3) + phone length (2) + name + zip
    ''' + phone + realm ID length (3) + realm ID + "049", encrypts it with StringCipher using
    ''' TheCyberKey, and overwrites the ActRegFn file. A 5-character name, 10-digit phone and
    ''' 5-digit zip give the header "021" "05" "2" "005" "10".
    ''' </summary>
    Public Function DoSaveRegistrationInfo(ByVal pName As String,
                                       ByVal pPhone As String,
                                       ByVal pZip As String,
                          Optional ByRef pOutReason As String = "") As Boolean

        Dim tPlainText As String
        Dim tCypher As String

        Try

            CommonM.retB = 0
            pOutReason = ""
            ' The length fields let a reader cut name, zip and phone out of the concatenated text.
            tPlainText = "021" + Format(Len(pZip), "00") + "2" + Format(Len(pName), "000") + Format(Len(pPhone), "00") + pName + pZip + pPhone + BRIRORO.QBAPIV3Cl.TheRealmID.Length.ToString("000") + BRIRORO.QBAPIV3Cl.TheRealmID + "049"
            TheFFN = OSCommon.CTLPath + ActRegFn

            tCypher = StringCipher.Encrypt(tPlainText, qbCommonQBOV3.TheCyberKey)

            My.Computer.FileSystem.WriteAllText(TheFFN, tCypher, False)

            DoSaveRegistrationInfo = True

        Catch ex As Exception

            pOutReason = "Do Save Registration Info Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason + " " + ex.InnerException.Message
            End If
            If CommonM.MyTesting Then
                Debugger.Break()
            End If
        End Try

        fnDebug("Do Save Registration Info exit " & DoSaveRegistrationInfo & " " & pOutReason, 5, False, True, True, False)
    End Function

    ''' <summary>
    ''' Same layout without the realm ID; it clears the file's attributes before writing and sets it
    ''' read-only and hidden afterwards. Errors set pOutReason and jump to EndIt, which logs the
    ''' result.
    ''' </summary>
    Public Function DoSaveRegistrationInfo_2020_0412(ByVal pName As String,
                                       ByVal pPhone As String,
                                       ByVal pZip As String,
                          Optional ByRef pOutReason As String = "") As Boolean

        Dim tPlainText As String
        Dim tCypher As String

        On Error GoTo ErrorHandler

        CommonM.retB = 0
        pOutReason = ""
        tPlainText = "021" + Format(Len(pZip), "00") + "2" + Format(Len(pName), "000") + Format(Len(pPhone), "00") + pName + pZip + pPhone + "049"
        TheFFN = OSCommon.CTLPath + ActRegFn

        If My.Computer.FileSystem.FileExists(TheFFN) Then
            SetAttr(TheFFN, vbNormal)
        End If
        tCypher = StringCipher.Encrypt(tPlainText, qbCommonQBOV3.TheCyberKey)
        My.Computer.FileSystem.WriteAllText(TheFFN, tCypher, False)

        SetAttr(TheFFN, vbReadOnly Or vbHidden)

        DoSaveRegistrationInfo_2020_0412 = True

EndIt:
        fnDebug("Do Save Registration Info exit " & DoSaveRegistrationInfo_2020_0412 & " " & pOutReason & " x=" & tCypher, 5, False, True, True, False)

        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Do Save Registration Info Err=" & Ern & " " & Erd
        If CommonM.MyTesting Then
            Debugger.Break()
            Resume
        End If
        Resume EndIt

    End Function

    ''' <summary>
    ''' Returns True only for a non-blank organization that matches no entry in BadRegisteredOrgAR,
    ''' ignoring case; every other path leaves the default False and a reason. The checked name is
    ''' pName when given, otherwise the Windows registered organization.
    ''' </summary>
    Public Function IsWindowsRegOwnerGood(Optional ByVal pName As Object = Nothing,
                  Optional ByRef pOutReason As String = "") As Boolean

        ' the registered organization must not be a computer or software manufacturer

        Dim ofs As Integer = 0 ' offset in list of bad names
        Dim PotentialCust As String = ""
        Dim PotentialCustU As String = ""

        PotentialCust = OSCommon.RegisteredOrg
        If Not pName Is Nothing Then

            PotentialCust = pName
        End If

        PotentialCustU = UCase(PotentialCust)

        If PotentialCust = "" Then
            pOutReason = "Windows Registration Organization Is blank "
            Exit Function
        End If

        ' IndexOf is case-sensitive, so it matches exact or all-upper-case entries; the loop below
        ' also catches other spellings, such as a lower-case version of a listed name.
        ofs = Array.IndexOf(BadRegisteredOrgAR, PotentialCust)
        If ofs < 0 Then
            ofs = Array.IndexOf(BadRegisteredOrgAR, PotentialCustU)

        End If
        If ofs >= 0 Then

            pOutReason = "in manufacturers list " + PotentialCust
            Exit Function
        End If
        If PotentialCust = "" Then
            pOutReason = "Invalid Windows Register Organization is blank"
            Exit Function
        End If

        For ofs = 0 To UBound(BadRegisteredOrgAR)
            If PotentialCustU = UCase(BadRegisteredOrgAR(ofs)) Then ' already in list fail
                pOutReason = "Invalid Organization=" + PotentialCust + " must be unique to your organization "
                Exit Function
            End If

        Next

        Return True
    End Function

    ''' <summary>
    ''' Returns the Public folder next to the user's profile folder, with a trailing backslash, or
    ''' "" when USERPROFILE is empty.
    ''' </summary>
    Private Function GetNewPath() As String

        Dim z As String = ""
        z = Environ("USERPROFILE")

        If z <> "" Then
            ' Blanking the last path segment and rejoining gives the parent folder with a trailing
            ' "\": "C:\Users\name" becomes "C:\Users\" and then "C:\Users\Public\".
            Dim ar1() As String = Split(z, "\")
            ar1(ar1.Length - 1) = ""
            z = Join(ar1, "\")
            z = z + "Public\"
            ' If that folder does not exist, OSCommon.PublicPath is used with a trailing slash
            ' added.
            If Not My.Computer.FileSystem.DirectoryExists(z) Then
                fnDebug("Get New Path - profile user public path not found (" + z + ") setting to " + OSCommon.PublicPath, 5, False, True, True, False)
                z = VB6CommonM.SlashAdd(OSCommon.PublicPath)

            End If
        End If

        Return z

    End Function
End Module
