Imports System.IO
Imports System.Math
Imports System.Reflection
Imports System.Threading
Imports DevDefined.OAuth
Imports DevDefined.OAuth.Storage
Partial Module CommonM
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Start-up setup shared by every form. The folders are made before the first fnDebug call
    ''' because the debug log is written into ProdPath. The settings file is found only after
    ''' PPWasJustCreated is known.
    ''' </summary>
    Public Sub CommonHousekeeper(Optional ByRef pCountry As Object = "") 'Extend Callees
#Enable Warning IDE1006 ' Naming Styles
        On Error GoTo Err_
        Dim Cnt As Integer
        Dim Directory As String, Ndx As Integer
        Dim s As String = ""
        DoEnviron(s)
        qbCommonOAuth2.SecurityData = "~" & SystemCPUID & "~" & SystemDiskIDPF

        ' OSServerChecks is called only for what it sets. Both branches are empty.
        Select Case True
            Case OSServerChecks()
            Case Else
        End Select
        'only needed if testing on local widows
        If Not MyComputer Then
            ' Mid$ as a statement overwrites the first character in place. With AppPath "D:\App",
            ' a LorveTorProdPath of "C:\..." becomes "D:\...".
            If UCase$(Left$(AppPath, 1)) <> UCase$(Left$(LorveTorProdPath, 1)) Then
                Mid$(LorveTorProdPath, 1, 1) = Mid$(AppPath, 1, 1)
            End If
        End If
        ' This is True only when this run made the ProdPath folder. It is passed to GetINIFFN
        ' below.
        PPWasJustCreated = False
        If Not My.Computer.FileSystem.DirectoryExists(LorveTorSharedPath) Then
            MkDir(LorveTorSharedPath)
        End If
        If Not My.Computer.FileSystem.DirectoryExists(ProdPath) Then
            MkDir(ProdPath)
            PPWasJustCreated = True
        End If
        If Not My.Computer.FileSystem.DirectoryExists(CTLPath) Then
            My.Computer.FileSystem.CreateDirectory(CTLPath)
        End If
        If OsIsVista Then
            If Not My.Computer.FileSystem.DirectoryExists(ProdPath) Then
                MkDir(ProdPath)
            End If
            If Not My.Computer.FileSystem.DirectoryExists(ProdPath) Then
                MkDir(ProdPath)
            End If
        Else
        End If
        ' From here on, Pth, MapPath and SamplePath all equal ProdPath, and CTLPath is the CTL
        ' folder under it.
        Pth = ProdPath
        MapPath = ProdPath
        CTLPath = ProdPath & "CTL\"
        If Not My.Computer.FileSystem.DirectoryExists(CTLPath) Then My.Computer.FileSystem.CreateDirectory(CTLPath) ' a per-user (server) ProdPath is new here
        SamplePath = ProdPath ' Extend the use of SamplePath - make it the same as everything else because of the CTL folder.
        If Not My.Computer.FileSystem.DirectoryExists(DataPath) Then
            MkDir(DataPath)
        End If

        iniFn = "LanviTo.ini"
        s = "CM"
        Directory = GetINIFFN(s, PPWasJustCreated)
        s = "Is Server=" & SystemIsServerBol
        fnDebug(s, 5, False)
        s = "RegisteredOwner=" & OSCommon.RegisteredOwner
        fnDebug(s, 5, False)
        s = "RegisteredOrg=" & OSCommon.RegisteredOrg
        fnDebug(s, 5, False)
        s = "OSProductName=" & osProductName
        fnDebug(s, 5, False)
        s = "OSCurrentVersion=" & OSCurrentVersion
        fnDebug(s, 5, False)
        If EnvironWrites() Then
        End If
        s = ("Common House - Do Countries")
        fnDebug(s, 5, False)
        OSCountry = DoCountries()


        ' Indexes 4 and 6 are left unset.
        pvLevelsAR(0) = "Expired Trial"
        pvLevelsAR(1) = "*FREE*"
        pvLevelsAR(2) = "Lite"
        pvLevelsAR(3) = "Standard"
        pvLevelsAR(5) = "Silver"
        pvLevelsAR(7) = "Gold"
        pvLevelsAR(8) = "Platinum"
        pvLevelsAR(9) = "Diamond"

        ' Months are indexed 1 to 12 and index 0 is unused, so both arrays need an upper bound of
        ' at least 12.
        Cnt = 1
        MonthsAR(Cnt) = "January"
        DaysInMoAR(Cnt) = 31
        Cnt = Cnt + 1
        MonthsAR(Cnt) = "February"
        DaysInMoAR(Cnt) = 28
        Cnt = Cnt + 1
        MonthsAR(Cnt) = "March"
        DaysInMoAR(Cnt) = 31
        Cnt = Cnt + 1
        MonthsAR(Cnt) = "April"
        DaysInMoAR(Cnt) = 30
        Cnt = Cnt + 1
        MonthsAR(Cnt) = "May"
        DaysInMoAR(Cnt) = 31
        Cnt = Cnt + 1
        MonthsAR(Cnt) = "June"
        DaysInMoAR(Cnt) = 30
        Cnt = Cnt + 1
        MonthsAR(Cnt) = "July"
        DaysInMoAR(Cnt) = 31
        Cnt = Cnt + 1
        MonthsAR(Cnt) = "August"
        DaysInMoAR(Cnt) = 31
        Cnt = Cnt + 1
        MonthsAR(Cnt) = "September"
        DaysInMoAR(Cnt) = 30
        Cnt = Cnt + 1
        MonthsAR(Cnt) = "October"
        DaysInMoAR(Cnt) = 31
        Cnt = Cnt + 1
        MonthsAR(Cnt) = "November"
        DaysInMoAR(Cnt) = 30
        Cnt = Cnt + 1
        MonthsAR(Cnt) = "December"
        DaysInMoAR(Cnt) = 31
        Cnt = Cnt + 1

        ' Cnt is reused for the year. 2024 Mod 4 = 0 gives February 29 days, and 2025 keeps 28.
        Cnt = Year(Today)
        Ndx = Cnt Mod 4
        If Ndx = 0 Then
            DaysInMoAR(2) = 29
        End If
        ' For 2025-03-07: CurryyYY "2025", Curryy "25", iCurrYY 25, CurrMM "03", ThisDD "07".
        iCurryyyy = Cnt
        CurryyYY = Format$(iCurryyyy, "0000")
        Curryy = Right$(CurryyYY, 2)
        iCurrYY = Val(Curryy)
        iCurrMM = Month(Today)
        CurrMM = Format$(iCurrMM, "00")
        iCurrDD = Microsoft.VisualBasic.Day(Today)
        ThisDD = Format$(iCurrDD, "00")

        ' ReDim without Preserve empties the arrays. Trimming to 0 then leaves one empty element
        ' each.
        Cnt = 20
        ReDim IniIgnoreKWAR(Cnt)
        ReDim IniIgnoreKWFormAR(Cnt)
        ReDim IniRepKWAR(Cnt)
        ReDim IniRepKWFormAR(Cnt)
        ReDim IniIgnoreKWValAR(Cnt)
        ReDim IniFndValAR(Cnt)
        ReDim IniRepValAR(Cnt)
        Cnt = 0
        ReDim Preserve IniIgnoreKWAR(Cnt)
        ReDim Preserve IniIgnoreKWFormAR(Cnt)
        ReDim Preserve IniRepKWAR(Cnt)
        ReDim Preserve IniRepKWFormAR(Cnt)
        ReDim Preserve IniIgnoreKWValAR(Cnt)
        ReDim Preserve IniFndValAR(Cnt)
        ReDim Preserve IniRepValAR(Cnt)

        ' This allows indexes 0 to 40. A row past index 40 fails with index out of range and goes
        ' to Err_.
        Cnt = 40
        ReDim iniDefaultNamesAR(Cnt)
        ReDim iniDefaultValAR(Cnt)
        ReDim iniDefaultFormAR(Cnt)

        Cnt = 0
        iniDefaultNamesAR(Cnt) = "cboCol*" : iniDefaultFormAR(Cnt) = "*" : iniDefaultValAR(Cnt) = "" ' ushort
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "txtTrnsType*" : iniDefaultFormAR(Cnt) = "*" : iniDefaultValAR(Cnt) = "" ' string
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "chkTrnsType*" : iniDefaultFormAR(Cnt) = "*" : iniDefaultValAR(Cnt) = "0" ' Boolean
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "cboTrnsType*" : iniDefaultFormAR(Cnt) = "*" : iniDefaultValAR(Cnt) = "" ' string
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "txtSalesTax*" : iniDefaultFormAR(Cnt) = "*" : iniDefaultValAR(Cnt) = "" ' double
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "cboTax*" : iniDefaultFormAR(Cnt) = "*" : iniDefaultValAR(Cnt) = "" ' ushort
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "cboTemplate*" : iniDefaultFormAR(Cnt) = "*" : iniDefaultValAR(Cnt) = "" ' ushort
        'frmDyna
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "cboDynaTrnsClass" : iniDefaultFormAR(Cnt) = "frmMain" : iniDefaultValAR(Cnt) = "" ' ushort
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "cboDynaTemplate*" : iniDefaultFormAR(Cnt) = "frmMain" : iniDefaultValAR(Cnt) = "" ' ushort
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "cboSpecAccnt*" : iniDefaultFormAR(Cnt) = "frmMain" : iniDefaultValAR(Cnt) = "" ' ushort
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "cboTemplateDyna*" : iniDefaultFormAR(Cnt) = "frmMain" : iniDefaultValAR(Cnt) = "" ' ushort

        'frmSpec
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "cboSpecIf*" : iniDefaultFormAR(Cnt) = "frmMain" : iniDefaultValAR(Cnt) = "" ' ushort
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "cboAccnt*" : iniDefaultFormAR(Cnt) = "frmMain" : iniDefaultValAR(Cnt) = "" ' ushort
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "txtSpec*" : iniDefaultFormAR(Cnt) = "frmMain" : iniDefaultValAR(Cnt) = "" ' ushort
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "chkSpecActive*" : iniDefaultFormAR(Cnt) = "frmMain" : iniDefaultValAR(Cnt) = "0" ' ushort
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "cboSpecTrnsType*" : iniDefaultFormAR(Cnt) = "frmMain" : iniDefaultValAR(Cnt) = "" ' ushort
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "cboSpecTrnsType*" : iniDefaultFormAR(Cnt) = "frmMain" : iniDefaultValAR(Cnt) = "" ' ushort

        Cnt += 1
        iniDefaultNamesAR(Cnt) = "cboSpecCol*" : iniDefaultFormAR(Cnt) = "frmMain" : iniDefaultValAR(Cnt) = "" ' ushort
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "cboCFItem*" : iniDefaultFormAR(Cnt) = "frmMain" : iniDefaultValAR(Cnt) = "" ' ushort
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "cboCFCust*" : iniDefaultFormAR(Cnt) = "frmMain" : iniDefaultValAR(Cnt) = "" ' ushort
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "txtHeaderDetailFillCell*" : iniDefaultFormAR(Cnt) = "frmMain" : iniDefaultValAR(Cnt) = "" ' string
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "cboSpecAction*" : iniDefaultFormAR(Cnt) = "frmMain" : iniDefaultValAR(Cnt) = "" ' ushort
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "chkSpecAny*" : iniDefaultFormAR(Cnt) = "frmMain" : iniDefaultValAR(Cnt) = "0" ' Boolean
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "chkSpecMatchCase*" : iniDefaultFormAR(Cnt) = "frmMain" : iniDefaultValAR(Cnt) = "0" ' Boolean
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "chkSpecPerRow*" : iniDefaultFormAR(Cnt) = "frmMain" : iniDefaultValAR(Cnt) = "0" ' Boolean
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "chkHeaderDetailFillIgnore*" : iniDefaultFormAR(Cnt) = "frmMain" : iniDefaultValAR(Cnt) = "0" ' Boolean
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "chkHeaderDetailFillColor*" : iniDefaultFormAR(Cnt) = "frmMain" : iniDefaultValAR(Cnt) = "0" ' Boolean
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "chkHeaderDetailCase*" : iniDefaultFormAR(Cnt) = "frmMain" : iniDefaultValAR(Cnt) = "0" ' Boolean
        Cnt += 1
        iniDefaultNamesAR(Cnt) = "chkHeaderDetailAnywhere*" : iniDefaultFormAR(Cnt) = "frmMain" : iniDefaultValAR(Cnt) = "0" ' Boolean
        'frm Fixed Flds - GetSetMainFixedFldsSettings
        Cnt += 1
        ' This row sets no value, so iniDefaultValAR stays Nothing here.
        iniDefaultNamesAR(Cnt) = "txt*" : iniDefaultFormAR(Cnt) = "frmFixedFlds"
        Cnt += 1

        ' Cnt is one past the last row (30 after row 29). Index 30 is kept but stays empty.
        ReDim Preserve iniDefaultNamesAR(Cnt)
        ReDim Preserve iniDefaultValAR(Cnt)
        ReDim Preserve iniDefaultFormAR(Cnt)

        ReDim PgmNamesAR(500)
        LoadPgmNamesNewer()

        Directory = AppPath & "\" & My.Application.Info.AssemblyName & ".exe"
        s = ""

        ' Errors after this point are ignored and no longer reach Err_.
        On Error Resume Next

        If Not My.Computer.FileSystem.FileExists(Directory) Then
        End If
        Exit Sub
Err_:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Common House Keeper Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace
        ' Under MyTesting, Stop breaks into the debugger and Resume retries the failing line.
        If MyTesting Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Sub
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Returns the abbreviation of the registry's country, matched on the full name in CountriesAR.
    ''' A country not in the list returns "" and leaves ThisCountryNdx at -93.
    ''' </summary>
    Public Function DoCountries() As String 'Extend Callees 'ExtendK Callers
#Enable Warning IDE1006 ' Naming Styles
        Dim RtnVal As String = ""
        ThisCountryNdx = -93
        CountryNdx = 0

        Dim W As Short, Cnt As Short, Ndx As Integer
        Dim s As String
        Dim RegistryCountry As String

        s = "Do Countries- Registry Country=" & RegistryCountry
        fnDebug(s)

        ' Sized for 21 entries, then trimmed to the 5 filled. CountryNdx ends up as that count.
        ReDim Preserve CountriesAR(20) ' start with 20 countries, any more then change array size
        ReDim Preserve CountryAbrAR(20)

        Cnt = 0
        CountriesAR(Cnt) = "Australia"
        CountryAbrAR(Cnt) = AU
        Cnt += 1
        CountriesAR(Cnt) = "Canada"
        CountryAbrAR(Cnt) = CA
        Cnt += 1
        CountriesAR(Cnt) = "New Zealand"
        CountryAbrAR(Cnt) = NZ
        Cnt += 1
        CountriesAR(Cnt) = "United Kingdom"
        CountryAbrAR(Cnt) = UK
        Cnt += 1
        CountriesAR(Cnt) = "United States"
        CountryAbrAR(Cnt) = US

        Cnt += 1
        CountryNdx = Cnt
        'set it to the actual number used

        ReDim Preserve CountriesAR(Cnt)
        ReDim Preserve CountryAbrAR(Cnt)


        RegistryCountry = regQuery_A_Key(-2147483647L, "Control Panel\International\", "sCountry", True, Nothing)
        sRegistryShortDate = regQuery_A_Key(-2147483647L, "Control Panel\International\", "sShortDate", True, Nothing)
        s = "Do Countries- Registry Country=" & RegistryCountry
        fnDebug(s, 5, False)
        For W = 0 To CountryNdx - 1
            If RegistryCountry = CountriesAR(W) Then
                ThisCountryNdx = W
                Country = CountryAbrAR(W)
                Exit For
            End If
        Next
        s = "Do Countries- Registry Country=" & RegistryCountry & ", Country=" & Country
        fnDebug(s)
        If ThisCountryNdx > -1 Then
            RtnVal = CountryAbrAR(ThisCountryNdx)
            OSCountry = CountryAbrAR(ThisCountryNdx)
        End If
        Return RtnVal
    End Function
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Writes one line to the debug log on file number 111. It returns True only when a line was
    ''' written. Calls with pLevel above DebugLevel are dropped, so DebugLevel 3 skips the default
    ''' level 5. By default the file is opened and closed on every call, so earlier lines stay on
    ''' disk if the program dies.
    ''' </summary>
    Public Function fnDebug(ByRef pID As String,
                            Optional ByRef pLevel As Short = 5,
                            Optional ByRef pJustData As Boolean = False,
                            Optional ByRef pOpen As Boolean = True,
                            Optional ByRef pClose As Boolean = True,
                            Optional pCloseIfOpen As Boolean = False) As Boolean 'Extend Callees 'ExtendK Callers
        'Added one line so you can print data w/o the trnsmission number
#Enable Warning IDE1006 ' Naming Styles
        On Error GoTo Err_

        Dim Cnt As Integer
        Static ErrVal As Double

        If NoDebugging Then Exit Function

        ModName = pID
        If pLevel > DebugLevel Then Exit Function

xReOpen:
        Dim s As String = ""
        Dim TimeDiff As Double
        Dim TimDes As String
        Dim Extra As String
        ' The first write creates the file in Output mode, which replaces any file of that name.
        ' Under MyTesting the name has no timestamp, so "Debug.Log" is overwritten each run.
        If Not DebugIsOpen Then
            ' A line logged before CommonHousekeeper has made ProdPath (DoEnviron's WMI lookups) is
            ' kept with the REDO lines and written right after the header when the log opens.
            If Not My.Computer.FileSystem.DirectoryExists(ProdPath) Then
                If AddedDebugFlds Is Nothing Then ReDim AddedDebugFlds(0) : AddedDebugFldsCnt = 0
                If AddedDebugFldsCnt > UBound(AddedDebugFlds) Then ReDim Preserve AddedDebugFlds(AddedDebugFldsCnt + 1)
                AddedDebugFlds(AddedDebugFldsCnt) = Now.ToString(FormatDateTimeYYYY) & vbTab & pID
                AddedDebugFldsCnt = AddedDebugFldsCnt + 1
                Exit Function
            End If
            If Not MyTesting Then
                s = "_" & GetDateTimeString(Nothing, Nothing, "", Nothing)
            End If
            DebugLogFN = "Debug" & s & ".Log"
            DebugLogFFN = ProdPath & DebugLogFN
            FileOpen(TheDebugFileNumber, DebugLogFFN, OpenMode.Output)
            PrintLine(TheDebugFileNumber, Now.ToString(FormatDateTimeYYYY) & vbTab & "LanviTo Debug Log Version " & AppVer & " " & My.Application.Info.AssemblyName & " " & AppPath)
            DebugIsOpen = True
            ' Lines kept by ReDo are written right after the header, then the buffer is emptied.
            If AddedDebugFlds IsNot Nothing Then
                If AddedDebugFldsCnt > 0 Then
                    For Cnt = 0 To AddedDebugFldsCnt - 1
                        PrintLine(TheDebugFileNumber, AddedDebugFlds(Cnt))
                    Next
                    AddedDebugFldsCnt = 0
                    ReDim AddedDebugFlds(0)
                    Erase AddedDebugFlds
                End If
            End If
        Else
            ' Later calls append. An error here, such as the file still being open, is ignored.
            If pOpen Then
                On Error Resume Next
                FileOpen(TheDebugFileNumber, DebugLogFFN, OpenMode.Append)
            End If
        End If
        On Error GoTo Err_
        ' Timer gives seconds since midnight. The column shows the time since the previous line:
        ' 100.5 then 102.75 prints "0002.25000". The first line prints "0000.00".
        TimeDiff = DateAndTime.Timer
        If ErrVal = 0 Then
            TimDes = "0000.00"
        Else
            TimDes = Format(TimeDiff - ErrVal, "0000.00000")
        End If
        If pJustData Then
            PrintLine(TheDebugFileNumber, pID)
        Else
            Extra = ""
            If Not DoingQBOE Then
                If qbCommon.InvoiceAdd Is Nothing Then
                    Extra = " IA=Nothing"
                Else
                    Extra = " IA=Something"
                End If
            End If
            PrintLine(TheDebugFileNumber, Now.ToString(FormatDateTimeYYYY) & vbTab & TimDes & vbTab & pID & " " & WhereAT & " row=" & Row & Extra & " Doing=" & Doing)
        End If
        ' A caller passing pClose False leaves file 111 open until a later close.
        If pClose Then FileClose(TheDebugFileNumber)
        If pCloseIfOpen Then
            On Error Resume Next
            FileClose(TheDebugFileNumber)
        End If
        On Error GoTo 0
        'simulate the event DoEvents just long enough for the typing to be viewed and give OS a chance to shift
        Application.DoEvents()
        ErrVal = TimeDiff
        fnDebug = True
        Exit Function
        'want this error trap below the exit function so it does not fire on a
        'normal exit.
ReDo:
        On Error Resume Next
        FileClose(TheDebugFileNumber)
        DebugIsOpen = False
        'there might be multiple messages stored.  The debug log is too important to leave a gap
        ' in the log.  I will store the messages and print them when I reopen the log.
        If AddedDebugFlds Is Nothing Then
            ReDim AddedDebugFlds(0)
            AddedDebugFldsCnt = 0
        Else
            ' The buffer grows only when the count has passed the upper bound.
            If AddedDebugFldsCnt > UBound(AddedDebugFlds) Then
                ReDim Preserve AddedDebugFlds(AddedDebugFldsCnt + 1)
            End If
        End If
        AddedDebugFlds(AddedDebugFldsCnt) = Today & " " & TimeOfDay & " Debug Log REDO " & Msg
        AddedDebugFldsCnt = AddedDebugFldsCnt + 1
        On Error GoTo Err_
        GoTo xReOpen
Err_:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "fnDebug Err=" & Err.Number & " " & Erd & " The Debug FFN=" & DebugLogFFN
        If MyTesting Then
            MyTestingRetryResume = 0
            Stop
            If MyTestingRetryResume = 0 Then
                Resume ' Fix nonreported errors
            End If
            If MyTestingRetryResume = 1 Then
                Resume Next
            End If
            If MyTestingRetryResume = 2 Then
                Exit Function
            End If
        End If
        ' StopError is not reset here, so it counts across calls. Only the first error and errors
        ' after the tenth show a message box. After the tenth, logging stops for good and error 52
        ' is no longer retried.
        StopError += 1
        If StopError = 1 Then MsgBox(Msg, MsgBoxStyle.Critical)
        If StopError > 10 Then
            MsgBox(Msg, MsgBoxStyle.Critical)
            NoDebugging = True
        ElseIf Ern = 52 Then
            Resume ReDo
        End If
        Exit Function
    End Function
#Disable Warning IDE1006 ' Naming Styles
    Public Sub CloseEnd() 'Extend Callees
        Dim u As Short


#Enable Warning IDE1006 ' Naming Styles
        ' Entered blocks a second pass while CloseAll runs, for example when closing code calls
        ' CloseEnd again.
        Static Entered As Boolean
        If Entered Then Exit Sub '"Close End Err"

        Entered = True

        fnDebug("Close End Entered ")
        CloseAll()
        Entered = False
        ' End stops the process right after Application.Exit, so code after this call never runs.
        Application.Exit()
        End
    End Sub
#Disable Warning IDE1006 ' Naming Styles
    Public Sub CloseAll() 'Extend Callees
#Enable Warning IDE1006 ' Naming Styles
        fnDebug("Close All Entered ")
        ' closeSS still runs when QBClose fails.
        On Error Resume Next
        qbCommon.QBClose()

        closeSS()
    End Sub
#Disable Warning IDE1005 ' Visual Basic code does not have a method thats visibility is determined by an accessibility level modifier. Possible solution:  Add the method modifiers
    ''' <summary>
    ''' Replaces the caller's reference with a new empty Collection, even when Nothing is passed.
    ''' </summary>
    Public Sub CollectionClear(ByRef pCol As Object) 'Extend Callees
#Enable Warning IDE1005 ' Visual Basic code does not have a method thats visibility is determined by an accessibility level modifier. Possible solution:  Add the method modifiers
        Dim Col As Integer

#Disable Warning IDE1006 ' Naming Styles
        Ern = 0
        On Error GoTo Err_
        If pCol Is Nothing Then
            GoTo Skip
        End If
        ' The count is read once. Item 1 is removed each time because a Collection is 1-based and
        ' shifts down. The loop stops at the first error, and Ern keeps that error number for the
        ' caller.
        For Col = 0 To pCol.count - 1
            If Ern <> 0 Then Exit For
            pCol.Remove(1)
            If Ern <> 0 Then Exit For
        Next

Skip:
        On Error GoTo 0
        pCol = New Collection
        Exit Sub
Err_:
        Ern = Err.Number
        Erd = Err.Description
        Resume Next
    End Sub
#Disable Warning IDE1005 ' Visual Basic code does not have a method thats visibility is determined by an accessibility level modifier. Possible solution:  Add the method modifiers
    ''' <summary>
    ''' Same as CollectionClear, but the replacement is an empty ControlCollection owned by pOwner.
    ''' </summary>
    Public Sub CollectionClearCtls(ByRef pCol As Object, pOwner As Windows.Forms.Control) 'Extend Callees
#Enable Warning IDE1005 ' Visual Basic code does not have a method thats visibility is determined by an accessibility level modifier. Possible solution:  Add the method modifiers
        Dim Col As Integer

#Disable Warning IDE1006 ' Naming Styles
        Ern = 0
        On Error GoTo Err_
        If pCol Is Nothing Then
            GoTo Skip
        End If
        For Col = 0 To pCol.count - 1
            If Ern <> 0 Then Exit For
            pCol.Remove(1)
            If Ern <> 0 Then Exit For
        Next

Skip:
        On Error GoTo 0
        pCol = New Windows.Forms.Control.ControlCollection(pOwner)
        Exit Sub
Err_:
        Ern = Err.Number
        Erd = Err.Description
        Resume Next
    End Sub

#Disable Warning IDE1005 ' Visual Basic code does not have a method thats visibility is determined by an accessibility level modifier. Possible solution:  Add the method modifiers
    ''' <summary>
    ''' Every error is skipped, including Nothing passed in, and the collection is still replaced.
    ''' </summary>
    Public Sub CollectionClearOld(ByRef pCol As Object) 'Extend Callees
#Enable Warning IDE1005 ' Visual Basic code does not have a method thats visibility is determined by an accessibility level modifier. Possible solution:  Add the method modifiers
        Dim Col As Short

#Disable Warning IDE1006 ' Naming Styles
        On Error GoTo Err_

        For Col = 0 To pCol.count - 1
            pCol.Remove(1)
        Next
        On Error GoTo 0
        pCol = New Collection
        Exit Sub
Err_:
        Resume Next
    End Sub
#Disable Warning IDE1005 ' Visual Basic code does not have a method thats visibility is determined by an accessibility level modifier. Possible solution:  Add the method modifiers
    ''' <summary>
    ''' Saves all settings through SaveSettings with no form given.
    ''' </summary>
    Public Sub WriteIni()
#Enable Warning IDE1005 ' Visual Basic code does not have a method thats visibility is determined by an accessibility level modifier. Possible solution:  Add the method modifiers
#Enable Warning IDE1006 ' Naming Styles
        SaveSettings(Nothing, False, "")
    End Sub
End Module
