' Loads a key=value settings file into the shared IniAR line cache, then copies values from the
' section for one form onto that form's controls. The form is found in FormsAR, and its position
' among the non-empty entries indexes the control list in CtlCollectionAR. Each value goes to the
' control whose Tag matches the keyword. The file is read only when the cache is empty or a fresh
' read is asked for; otherwise the cached lines are reprocessed for the new form. Lines with no
' control to receive them are collected into bMISS, and values a control cannot take are collected
' into NoCrielist; both lists are shown at the end. Any runtime error jumps to ReadErr, which can
' offer a retry that re-reads the file from the top.
Option Strict Off
Option Explicit On

Imports LanviTo.OSCommon
Imports LanviTo.MiscSupCommon
Imports LanviTo.aLanviToM
Imports LanviTo.ErrorMsgProcessing

Partial Module CommonM
    ''' <summary>
    ''' Returns False when the form is not in FormsAR, or when neither the file nor its backup is
    ''' used. Returns True once the lines are processed. pOnlyKW is a list of Like patterns; when it
    ''' is given, only matching keywords are applied, and the scan can stop early. pReportErr turns
    ''' off all end-of-run messages. pReportIniValErr turns off only the list of rejected values.
    ''' </summary>
    Public Function ReadIni(Optional ByRef pForm As Form = Nothing, _
           Optional ByRef pReportErr As Boolean = True, Optional ByRef pReportIniValErr As Boolean = True,
           Optional ByRef pOnlyKW() As String = Nothing, Optional pNew As Boolean = False) As Boolean
        Dim LoopCnt As Short
        Dim KeyForm As String, LastKeyForm As String
        Dim KeyMOD As Object
        Dim bFirstForm As Boolean
        Dim LstNl As Boolean = True
        Dim i As Short = 0, n As Short = 0, o As Short = 0, s As Short = 0, x As Short = 0
        Dim y As String, TK As String, LN As String, temp As String, X1 As String, lkeyWord As String, CtlIndexName As String, lkeyValue As String
        Dim bKey As Boolean
        Dim InLine As String = ""
        Dim temp1 As String, KeySubNameLabel As String
        Dim iniForm As Form
        Dim ControlName As Object = "", ControlTag As Object = "", CtlTextVal As String = "", FormIndex As Short
        Dim TheForm As String = "", CtlArrNdx As String = "", NoCrielist As String = "", bMISS As String = "", bvalue1 As String = ""
        Const RevFieldNdxOffset As Short = -3
        ' RevFieldNdx counts how many exact keyword patterns are still waiting to be applied; it
        ' is -9 when no filter list is passed, so the early-stop tests below never fire.
        Dim RevFieldNdx As Short = RevFieldNdxOffset
        Dim Msgnocontrol As String = CStr(0)
        Dim LastCTL As Control
        Dim ReadNoCnt As Short = 0
        ' Stays at -3 until the file is opened, so ReadErr closes the file number only when it was
        ' really assigned.
        Dim iFileNo As Short = -3
        Dim CtlCount As Integer = 0, CtlFirst As Integer = 0, CtlLast As Integer = 0, LCtlArrNdx As Integer = 0
        On Error GoTo ReadErr
        Dim rec As Short, outRec As Short
        Dim FN As String, FN2 As String
        Dim KeyWordOnly As String, BreakVal As String, replacing As Boolean
        Dim NUP As NumericUpDown, DTP As DateTimePicker, ErrMsg1 As String

        fnDebug("Read Ini Entered FFn=" & iniFFn, 5, False, True, True, False)
        LastCTL = Nothing
        LCtlArrNdx = 0
        Msgnocontrol = ""
        NoCrielist = ""

        ' A pending text copy of the settings replaces the live file. An existing live file is
        ' first renamed to .BAK1, after deleting an older .BAK1, because RenameFile fails when the
        ' target name is taken.
        If My.Computer.FileSystem.FileExists(OSCommon.ProdPath & IniFNTxtNew) Then
            If My.Computer.FileSystem.FileExists(iniFFn) Then
                fnDebug("Read Ini both Ini and txt.ini found - renaming to " & iniFFn & ".BAK1", 5, False, True, True, False)
                If My.Computer.FileSystem.FileExists(iniFFn & ".BAK1") Then Kill(iniFFn & ".BAK1")
                My.Computer.FileSystem.RenameFile(iniFFn, iniFn & ".BAK1")
                My.Computer.FileSystem.RenameFile(OSCommon.ProdPath & IniFNTxtNew, iniFn)
                fnDebug("Read Ini.txt renamed to ini ", 5, False, True, True, False)
            Else
                fnDebug("Read ini rename old ini to new " & iniFn, 5, False, True, True, False)
                My.Computer.FileSystem.RenameFile(OSCommon.ProdPath & IniFNTxtNew, iniFn)
                fnDebug("Read Ini.txt renamed to new ini ", 5, False, True, True, False)
            End If
        End If
        ' Saved for the ReadErr handler, which names this file in its locked-file retry prompt.
        TheFFN = iniFFn
        RevFieldNdx = -9
        ' The counter starts at the number of patterns; for example, three patterns give 3. KeyMOD
        ' refers to the same array the caller passed, so marks written into it later are visible
        ' to the caller.
        If Not IsNothing(pOnlyKW) Then
            RevFieldNdx = UBound(pOnlyKW) + 1
            KeyMOD = pOnlyKW
        End If
        On Error GoTo ReadErr
        If Not pForm Is Nothing Then
            iniForm = pForm
        Else
            iniForm = frmMain
        End If

        TheForm = iniForm.Name
        fnDebug("Read Ini form=" & TheForm, 5, False, True, True, False)
        ' rec counts only non-Nothing entries before the match. For example, FormsAR = {A,
        ' Nothing, B} gives rec = 1 for B. That count is the index used into CtlCollectionAR. The
        ' sentinel -9390 stays when no entry matches.
        rec = -9390
        n = 0
        For Each FRM In FormsAR
            If Not FRM Is Nothing Then
                If iniForm.Name = FRM.Name Then
                    rec = n
                    Exit For
                End If
                n = n + 1
            End If
        Next FRM
        ' An unregistered form has no control list to fill, so the method gives up without reading
        ' anything.
        If rec < 0 Then
            retB = 0
            Return False
        End If
        ReDoIniSwt = False
        ' A non-zero iniNdx means lines were cached by an earlier call, so the file is skipped and
        ' the cached lines are applied to this form. pNew forces a fresh read into a new 500-slot
        ' array.
        If iniNdx = 0 Or pNew Then
            ReDim IniAR(500)
            bMISS = ""
        Else
            GoTo resume1
        End If

' Also the target of the locked-file retry in ReadErr, so a retry starts again from the existence
' check.
readinitnew:
        ' When only the emergency "~" copy exists, Yes restores it as the live file and refreshes
        ' the "~~" copy from it. No returns False, and Cancel calls CloseEnd.
        If My.Computer.FileSystem.FileExists(iniFFn) = False Then
            fnDebug("Read Ini not found FFn=" & iniFFn, 5, False, True, True, False)
            FN = iniFFn & "~"
            If My.Computer.FileSystem.FileExists(FN) Then
                Msg = "Normal Ini file was not found but emergency backup file was found. Do you want to use it?. Cancel to terminate program."
                retB = MsgBox(Msg, MsgBoxStyle.YesNoCancel)
                If retB = MsgBoxResult.Cancel Then
                    fnDebug("Read ini canceled by user", 5, False, True, True, False)
                    CloseEnd()
                ElseIf retB = MsgBoxResult.Yes Then
                    My.Computer.FileSystem.CopyFile(FN, iniFFn)
                    FN2 = FN & "~~"
                    If My.Computer.FileSystem.FileExists(FN2) Then Kill(FN2)
                    My.Computer.FileSystem.CopyFile(FN, FN2)
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End If

        iFileNo = IniFileNo
        FileOpen(iFileNo, iniFFn, OpenMode.Input)
        fnDebug("Read Ini - file opened", 5, False, True, False, False)
        ' Each physical line is stored at slot LoopCnt-1, so a slot number plus one is the line
        ' number used in messages. A comment line is stored only when it carries the version
        ' prefix; other comment slots stay empty and are skipped during processing.
        While EOF(iFileNo) = False
            LN = LineInput(iFileNo)
            LoopCnt = LoopCnt + 1
            If Left(LN, 1) = ";" Then
                ' The version text after the five-character prefix goes to INIVer. IniVerNo is
                ' built from the program's ThisVer, not from the file: each dot-separated part is
                ' formatted with the four-digit pattern and the parts are joined.
                If Left(LN, 5) = iniVerCon Then
                    INIVer = Trim(Mid(LN, 6))
                    sAR = Split(ThisVer, ".")
                    n = UBound(sAR)
                    temp = ""
                    If n > -1 Then
                        For i = 0 To n
                            temp = temp & Format(sAR(i), "0000")
                        Next
                    End If
                    IniVerNo = temp
                    IniAR(LoopCnt - 1) = LN
                End If
            Else
                i = InStr(LN, "=")
                ' The array grows by 100 slots whenever the line count reaches its upper bound, so
                ' files longer than 500 lines fit.
                If Not LoopCnt < UBound(IniAR) Then
                    ReDim Preserve IniAR(LoopCnt + 100)
                End If
                IniAR(LoopCnt - 1) = LN
            End If
            fnDebug(LN, 5, True, False, False, False)
        End While

        fnDebug("Read Ini File Read", 5, True, False, False, False)
        ' iniNdx records the cached line count that later calls use to skip the file read. The
        ' array is then trimmed to that size.
        iniNdx = LoopCnt
        FileClose(iFileNo)
        ReDim Preserve IniAR(LoopCnt)
' Processing pass. It runs over the cached lines, whether they were just read or left from an
' earlier call.
resume1:
        fnDebug("Read Ini, Processing", 5, False, True, True, False)
        If iniNdx > 0 Then
            For outRec = 0 To iniNdx - 1
                LN = IniAR(outRec)
                LoopCnt = outRec + 1
                InLine = LN
                bKey = False
                temp = Trim(InLine)
                temp1 = UCase(Trim(InLine))
                KeySubNameLabel = ""
                n = InStr(InLine, "=")
                If n > 0 Then
                    KeySubNameLabel = Trim(Left(InLine, n - 1))
                End If
                ' A "[name]" line opens the section for that form, and "[]" closes it. Lines
                ' outside any section have an empty KeyForm and apply to whichever form is being
                ' loaded.
                If Left(temp1, 1) = "[" Then
                    ' Once this form's keys have been reached, a "[]" seen inside another form's
                    ' section ends the scan, since the rest of the file belongs elsewhere.
                    If (KeyForm <> TheForm AndAlso KeyForm <> "" AndAlso temp1 = "[]") AndAlso bFirstForm Then
                        Exit For  '** [] used to indicate all conrol of one form
                    End If
                    If Mid(temp1, 2) = "]" Then
                        '*** form specific section has ended
                        KeyForm = ""
                        LastKeyForm = KeyForm
                    Else
                        ' KeyForm keeps the original letter case so it can be compared with the
                        ' form's Name. For example, "[frmMain]" gives "frmMain".
                        TK = Mid(temp1, 2, Len(temp1) - 2)
                        KeyForm = Mid(InLine, 2, Len(temp1) - 2)
                        LastKeyForm = KeyForm
                    End If
                Else
                    ' These labels are used only in messages. The first three characters are
                    ' dropped, so "frmMain" shows as "Main", and "Settings" is shown as "Xtra
                    ' Settings".
                    FN2 = Mid(KeyForm, 4)
                    FN = Mid(iniForm.Name, 4)
                    If FN2 = "Settings" Then FN2 = "Xtra Settings"
                    If FN = "Settings" Then FN = "Xtra Settings"
                    ' Lines in another form's section are skipped. After this form's own keys have
                    ' started, such a line ends the scan.
                    If KeyForm <> TheForm And KeyForm <> "" Then
                        If bFirstForm = True Then
                            Exit For
                        End If
                    Else
                        '** skip lines starting with * # ! or ;
                        If Not (Len(temp1) >= 1 AndAlso Left(temp1, 1) <> "*" AndAlso Left(temp1, 1) <> "#" AndAlso Left(temp1, 1) <> "!") _
                                OrElse Left(temp1, 1) = ";" Then
                            ' Empty lines are also skipped here, as well as comment lines.
                            GoTo nxtLn
                        End If
                        ' A line with no "=" cannot be split. The user is asked whether to
                        ' continue, and any answer other than Yes closes the program.
                        i = InStr(temp1, "=")
                        If i = 0 Then
                            CloseWmsg("LanviTo invalid ini record #=" & LoopCnt & NL & InLine)
                            retB = ErrorMsgProcessing.DoErrorsNoReturnStdCancel("Invalid ini record #=" & LoopCnt & NL & InLine & vbCrLf & vbCrLf, ErrorC, "YES to continue, NO to close the app", MsgBoxStyle.YesNo, 7, False, False, True, 1, True)
                            ' Any answer other than Yes closes the program.
                            If Not retB = MsgBoxResult.Yes Then
                                CloseEnd()
                            End If
                            GoTo nxtLn
                        End If
                        ' KeyWord and KeyVal come from the trimmed line. lkeyWord is the
                        ' upper-case copy used for matching, and lkeyValue is the upper-case value
                        ' used for radio buttons.
                        lkeyWord = Left(temp1, i - 1)
                        KeyWord = Left(temp, i - 1)
                        KeyVal = Mid(temp, i + 1)
                        lkeyValue = UCase(KeyVal)
                        ' bvalue1 keeps the value's trailing spaces. For "txtName=Bob  ", KeyVal
                        ' is "Bob" and bvalue1 is "Bob  ". Text boxes and editable combos receive
                        ' this untrimmed form.
                        bvalue1 = Mid(InLine, i + 1)
                        CtlIndexName = ""
                        CtlArrNdx = ""
                        KeyWordOnly = KeyWord
                        ' A "[name]" suffix picks an item inside a list control. For example,
                        ' "lstOpts[Color]=1" gives keyword "lstOpts" and item name "Color". A
                        ' missing "]" skips the line.
                        i = InStr(KeyWord, "[")
                        If i > 0 Then
                            n = InStr(i + 1, KeyWord, "]")
                            If n = 0 Then
                                Msg = "Invalid Control KeySubName Ini=" & LN & ", rec#=" & LoopCnt
                                GoTo nxtLn
                            End If
                            CtlIndexName = Trim(Mid(KeyWord, i + 1, n - i - 1))
                            KeyWord = Left(KeyWord, i - 1)
                            lkeyWord = UCase(KeyWord)
                            i = i
                        End If
                        ' A "(n)" suffix selects one control of an array of controls. For example,
                        ' "txtField(2)=x" gives keyword "TXTFIELD" and index "2", matched later
                        ' against GetCTLIndex.
                        i = InStr(KeyWord, "(")
                        If i > 0 Then
                            n = InStr(i + 1, KeyWord, ")")
                            s = n
                            If n = 0 Then
                                Msg = "Invalid Control Array Ini=" & LN & ", rec#=" & LoopCnt
                                GoTo nxtLn
                            End If
                            CtlArrNdx = Mid(lkeyWord, i + 1, n - i - 1)
                            KeyWord = Left(KeyWord, i - 1)
                            lkeyWord = UCase(KeyWord)
                            i = i
                        End If
                        lkeyWord = UCase(KeyWord)

                        If KeyForm <> TheForm And KeyForm <> "" Then
                            GoTo nxtLn
                        End If
                        ' Marks that this form's section has been reached. The other-form tests
                        ' above use it to end the scan early.
                        bFirstForm = True

                        ' With a filter list, the keyword must match one of the upper-cased
                        ' patterns through Like, and an empty pattern ends the list. A
                        ' non-matching line is skipped.
                        If Not IsNothing(pOnlyKW) Then
                            If RevFieldNdx > 0 Then
                                For s = 0 To UBound(KeyMOD)
                                    BreakVal = UCase(KeyMOD(s))
                                    If BreakVal = "" Then
                                        Exit For
                                    End If
                                    If lkeyWord Like BreakVal Then
                                        ' An exact pattern is counted once. The "~" prefix stops
                                        ' it from matching again, because Like treats "~" as a
                                        ' literal character. Wildcard patterns never lower the
                                        ' counter.
                                        If InStr(BreakVal, "*") = 0 Then
                                            RevFieldNdx = RevFieldNdx - 1
                                            KeyMOD(s) = "~" & KeyMOD(s)
                                        End If
                                        GoTo doKW
                                    End If
                                Next s
                                GoTo nxtLn
                            End If
                            ' Once every exact pattern has been used, each further line lowers the
                            ' counter below zero. That triggers the early exit in the control loop
                            ' and at nxtLn.
                            RevFieldNdx = RevFieldNdx - 1
                        End If
doKW:
                        ' The retired keyword is not applied. It raises a one-time notice for the
                        ' rest of the run, guarded by ReadInibDoneAsked.
                        If KeyWord = "txtDBNameDateTime" AndAlso Not ReadInibDoneAsked Then
                            ReadInibDoneAsked = True
                            MyMsgBox("txtDBNameDateTime has been replaced with map setting dbdatetimeNm, please check the map files", MsgBoxStyle.OkOnly, "", Nothing, Nothing)
                        Else
                            ' The control collection is 1-based, hence CtlCount + 1. Each control
                            ' is tried in turn until one whose Tag matches takes the value.
                            CtlLast = CtlCollectionAR(rec).Count - 1
                            For CtlCount = CtlFirst To CtlLast
                                CTL = CtlCollectionAR(rec)(CtlCount + 1)
                                ControlTag = ""
                                ControlName = ""
                                CtlTextVal = ""
                                FormIndex = -3
                                ControlTag = CTL.Tag
                                ControlName = CTL.Name
                                ' Reading Text and the array index may fail on some control types.
                                ' Resume Next keeps such failures out of ReadErr, and Ern and Erd
                                ' hold the last error.
                                On Error Resume Next
                                Err.Clear()
                                CtlTextVal = CTL.Text
                                CtlTextVal = CTL.Text
                                If TheForm = "frmWebDownLoad" Then
                                    If InStr(ControlName, "chkSQLFileOK") > 0 Then
                                        i = i
                                    End If
                                End If
                                FormIndex = GetCTLIndex(CTL)
                                Ern = Err.Number
                                Erd = Err.Description
                                ' A control with no text falls back to its type description, so
                                ' CtlTextVal is never left empty.
                                If Len(CtlTextVal) = 0 Then CtlTextVal = CTL.ToString()
                                On Error GoTo ReadErr
                                If FormIndex > -1 Then
                                    i = i
                                End If
                                ' Only the part of the Tag before a backslash is the settings key.
                                ' For example, the Tag "txtName\extra" matches keyword "txtName".
                                i = InStr(ControlTag, "\")
                                If i > 0 Then
                                    ControlTag = Trim(Left(ControlTag, i - 1))
                                End If
                                ' Controls with no Tag key do not take part in settings and are
                                ' passed over.
                                If Len(ControlTag) = 0 Then
                                    GoTo ncontrol
                                End If
                                temp1 = UCase(ControlTag)
                                If ControlTag = "txtPromoCode" And Left(InLine, 8) = "txtPromo" Then
                                    i = i
                                End If
                                ' The keyword is compared with the Tag without regard to case.
                                ' When an array index is given, both branches accept only the
                                ' control whose index equals it. Every handled type jumps to
                                ' nxtLn, so only the first matching control receives the line.
                                If lkeyWord = UCase(ControlTag) Then
                                    If Len(CtlArrNdx) > 0 Then
                                        If TypeOf CTL Is ComboBox Then
                                            If Not FormIndex = Val(CtlArrNdx) Then
                                                GoTo ncontrol
                                            End If
                                        ElseIf Not FormIndex = Val(CtlArrNdx) Then
                                            GoTo ncontrol
                                        End If
                                        i = i
                                    End If
                                    bKey = True
                                    If ControlTag = "lstOptsAddtlSettings" Then
                                        i = i
                                    End If
                                    If TypeOf CTL Is CheckBox Then
                                        CHK = CTL
                                        If ControlName = "chkUseCartsOrderNo" Then
                                            i = i
                                        End If
                                        ' A check box accepts only a non-empty value of at most 1.
                                        ' Something like "2" is rejected and listed, and up to 19
                                        ' entries are kept across all lists that share ReadNoCnt.
                                        If KeyVal = "" Or Val(KeyVal) > 1 Then
                                            ReadNoCnt = ReadNoCnt + 1
                                            If ReadNoCnt < 20 Then
                                                NoCrielist = NoCrielist & KeyVal & ", [" & FN & "] #" & outRec & " " & Mid(CHK.Text, 4) & InLine & NL
                                            End If
                                            GoTo nxtLn
                                        End If
                                        ' Option Strict Off lets the string convert to Boolean, so
                                        ' "1" or "True" checks the box.
                                        CHK.Checked = KeyVal
                                        GoTo nxtLn
                                    ElseIf TypeOf CTL Is TextBox Then
                                        txt = CTL
                                        If ControlName = "_txtAttributeFieldNo_0" Then
                                            i = i
                                        End If
                                        txt.Text = bvalue1
                                        GoTo nxtLn
                                    ElseIf TypeOf CTL Is Label Then
                                        ' Labels take the trimmed value.
                                        CTL.Text = KeyVal
                                        GoTo nxtLn
                                    ElseIf TypeOf CTL Is RadioButton Then
                                        OPT = CTL
                                        ' Any other value leaves the radio button unchanged,
                                        ' without a message.
                                        If lkeyValue = "TRUE" OrElse lkeyValue = "FALSE" OrElse lkeyValue = "0" OrElse lkeyValue = "1" Then
                                            OPT.Checked = KeyVal
                                        End If
                                        GoTo nxtLn
                                    ElseIf TypeOf CTL Is NumericUpDown Then
                                        NUP = CTL
                                        ' Setting Value outside the control's Minimum and Maximum
                                        ' raises an error. That error is logged instead of ending
                                        ' the read. Non-numeric text is listed and does not count
                                        ' against the 19-entry cap.
                                        If IsNumeric(KeyVal) Then
                                            On Error Resume Next
                                            NUP.Value = CDec(KeyVal)
                                            Ern = Err.Number
                                            Erd = Err.Description
                                            On Error GoTo ReadErr
                                            If Not Ern = 0 Then
                                                If MyTesting Then Stop
                                                fnDebug("Readini invalid Nup Logoff " & Ern & " " & Erd, 5, False, True, True, False)
                                            End If
                                        Else
                                            NoCrielist = NoCrielist & KeyVal & ", screen=" & FN & " Record#=" & outRec & " " & KeyVal & " record=" & InLine & " Invalid numeric" & vbCrLf
                                        End If
                                        GoTo nxtLn
                                    ElseIf TypeOf CTL Is ComboBox Then
                                        CBO = CTL
                                        ' An empty value leaves the combo as it is. The accounts
                                        ' case keeps an unreadable account list usable by adding
                                        ' the saved value as the only choice.
                                        If Len(KeyVal) > 0 Then
                                            i = CBO.Items.Count
                                            If CBO.Items.Count = 0 AndAlso
                                                (InStr(UCase(ControlName), "ACCNT") > 0) Then
                                                '** The form has not been displayed and the accounts combo box is empty
                                                '** this situation occurs when the program could not figure out how to access accounts within QB - for now we will skip
                                                '** checking for accounts.
                                                If bAccountPermissionsErr Then
                                                    CBO.Items.Add(KeyVal)
                                                    CBO.SelectedIndex = (CBO.Items.Count - 1)
                                                    GoTo nxtLn
                                                End If
                                            End If
                                            o = CBO.Items.Count
                                            X1 = UCase(KeyVal)
                                            ' A case-insensitive match on the item text selects
                                            ' the existing entry and ends the line.
                                            For i = 0 To CBO.Items.Count - 1     'the KeyValue in the Combobox
                                                y = UCase(CBO.Items(i).ToString())
                                                If y = X1 Then
                                                    CBO.SelectedIndex = i
                                                    GoTo nxtLn
                                                End If
                                            Next i   '*** drop through after the loop means the KeyValue isn't in cmbobox
                                            'This could be valid due to caching.

                                            If Not aLanviToM.chkBypassItemQueryLogical AndAlso frmSettingsBase.chkCacheEnabled.Checked AndAlso
                                                InStr(UCase(ControlName), "ITEM") > 0 Then
                                                replacing = CBO.DropDownStyle = ComboBoxStyle.DropDown
                                            Else
                                                replacing = False
                                            End If
                                            If replacing Then
                                                ReadNoCnt = ReadNoCnt + 1
                                                If ReadNoCnt < 20 Then
                                                    NoCrielist = NoCrielist & KeyVal & ", [" & iniForm.Name & "] #" & outRec & " " & Mid(CBO.Text, 4) & InLine & NL
                                                End If
                                            Else
                                                ' Editable combos simply gain the missing value as a
                                                ' new selected item. A list-only combo gets its
                                                ' value listed as rejected.
                                                If CBO.DropDownStyle = ComboBoxStyle.Simple OrElse CBO.DropDownStyle = ComboBoxStyle.DropDown Then
                                                    If CBO.DropDownStyle = ComboBoxStyle.DropDown Then CBO.Items.Add(bvalue1) Else CBO.Items.Add(KeyVal)
                                                    CBO.SelectedIndex = CBO.Items.Count - 1
                                                    GoTo nxtLn
                                                Else
                                                    ReadNoCnt = ReadNoCnt + 1
                                                    If ReadNoCnt < 20 Then
                                                        NoCrielist = NoCrielist & KeyVal & ", [" & iniForm.Name & "] #" & outRec & " " & Mid(CBO.Text, 4) & InLine & NL
                                                    End If
                                                End If
                                            End If
                                            ' Reached for a cached item combo and for a list-only
                                            ' combo left with fewer than two items. The saved value is
                                            ' appended and selected: the untrimmed text for
                                            ' DropDown, the trimmed one otherwise.
                                            If CBO.Items.Count < 2 OrElse CBO.DropDownStyle = ComboBoxStyle.DropDown Then
                                                '*** combo box was empty or editable, maybe it was unable to read the data from QB but it was setup manually.
                                                If CBO.DropDownStyle = ComboBoxStyle.DropDown Then
                                                    CBO.Items.Add(bvalue1)
                                                Else
                                                    CBO.Items.Add(KeyVal)
                                                End If
                                                CBO.SelectedIndex = CBO.Items.Count - 1
                                                GoTo nxtLn
                                            End If
                                        End If
                                        GoTo nxtLn
                                    ElseIf TypeOf CTL Is Microsoft.VisualBasic.Compatibility.VB6.FileListBox Then
                                        i = i
                                        FIL = CTL
                                        ' Scanning back to the last backslash splits off the file
                                        ' name. The directory part becomes the list's Path only
                                        ' when that directory exists. For example, "Dir\Sub\a.txt"
                                        ' sets "Dir\Sub".
                                        For i = Len(KeyVal) To 1 Step -1
                                            If Mid(KeyVal, i, 1) = "\" Then
                                                LN = Mid(KeyVal, i + 1)
                                                FN = Left(KeyVal, i - 1)
                                                If My.Computer.FileSystem.DirectoryExists(FN) Then
                                                    FIL.Path = Left(KeyVal, i - 1)
                                                End If
                                                Exit For
                                            End If
                                        Next i
                                        GoTo nxtLn
                                    ElseIf TypeOf CTL Is CheckedListBox Then
                                        ' A bracketed item name is matched against the trimmed
                                        ' item text without regard to case, and that item's check
                                        ' state is set from the value. An empty value leaves the
                                        ' list untouched.
                                        CLST = CTL
                                        LN = CLST.Name
                                        If KeyVal = "" Then GoTo nxtLn
                                        If Not CtlIndexName = "" Then
                                            If Not IsNumeric(CtlIndexName) Then
                                                X1 = UCase(CtlIndexName)
                                                For i = 0 To CLST.Items.Count - 1
                                                    y = UCase(Trim(CLST.Items(i)))
                                                    If X1 = y Then
                                                        If LstNl Or CBool(KeyVal) Then
                                                            CLST.SetItemChecked(i, KeyVal)
                                                            GoTo nxtLn
                                                        End If
                                                        i = i
                                                    End If
                                                Next
                                            End If
                                        Else
                                            i = Val(CtlIndexName)
                                            ' A failure to set the item's check state is written
                                            ' to the debug log instead of reaching ReadErr.
                                            On Error Resume Next
                                            CLST.SetItemChecked(i, KeyVal)
                                            Ern = Err.Number
                                            Erd = Err.Description
                                            On Error GoTo ReadErr
                                            If Not Ern = 0 Then
                                                ErrMsg1 = "Readini Error " & iniForm.Name & " Err=" & Ern &
                                                 " " & Erd & " " & ControlName & " " & InLine
                                                fnDebug(ErrMsg1, 5, False, True, True, False)
                                            End If
                                        End If
                                        GoTo nxtLn
                                    ElseIf TypeOf CTL Is ListBox Then
                                        LST = CTL
                                        LN = LST.Name
                                        ' Only multi-extended lists are restored. Other list boxes
                                        ' accept the line without any change.
                                        If LST.SelectionMode = SelectionMode.MultiExtended Then
                                            If Not CtlIndexName = "" Then
                                                If Not IsNumeric(CtlIndexName) Then
                                                    For i = 0 To LST.Items.Count - 1
                                                        y = UCase(Trim(LST.Items(i).ToString))
                                                        If UCase(CtlIndexName) = y Then
                                                            LST.SetSelected(i, KeyVal)
                                                            GoTo nxtLn
                                                        End If
                                                    Next
                                                End If
                                            Else
                                                i = Val(CtlIndexName)
                                                If LST.Items.Count > i Then
                                                    LST.SetSelected(i, True)
                                                End If
                                            End If

                                            '*** now add additional strings if any, assuming multi select was allowed
                                            B = True
                                            If Not CtlIndexName = "" Then
                                                B = KeyVal
                                                LST.Items.Add(CtlIndexName)                 '*** these values may aloready be selected
                                            Else
                                                LST.Items.Add(KeyVal)  '*** gets added no matter if it's already in list
                                            End If
                                            If LST.Items.Count > i Then
                                                LST.SetSelected(i, B)
                                            End If
                                        End If
                                        GoTo nxtLn
                                    ElseIf TypeOf CTL Is DateTimePicker Then
                                        DTP = CTL
                                        ' For a time-only picker, a value with a date but no time
                                        ' is ignored. A value with both date and time, or with
                                        ' only a time, is applied.
                                        If DTP.Format = DateTimePickerFormat.Time Then
                                            i = InStr(KeyVal, "/")
                                            n = InStr(KeyVal, ":")
                                            If i > 0 And n > 0 Then
                                                ' A value with both date and time is kept whole,
                                                ' so the picker gets its time.
                                            ElseIf i > 0 And n = 0 Then
                                                GoTo nxtLn
                                            End If
                                        End If
                                        If Not KeyVal = "" Then
                                            ' CDate failure is not trapped here, so an unparsable
                                            ' value goes to ReadErr, which reports it and ends the
                                            ' read.
                                            DTP.Value = CDate(KeyVal)
                                        End If
                                        GoTo nxtLn
                                    ElseIf TypeOf CTL Is Button Then
                                        CMD = CTL
                                        LN = CMD.Name
                                        ' Buttons take the value as their caption.
                                        CMD.Text = KeyVal
                                        GoTo nxtLn
                                    End If
                                End If
' Reached when this control does not take the line. The last control and its position are
' remembered, and the filter counter can end the whole read here.
ncontrol:
                                LastCTL = CTL
                                If LCtlArrNdx > -1 Then
                                    LCtlArrNdx = CtlCount
                                End If
                                If Not IsNothing(pOnlyKW) AndAlso RevFieldNdx < 0 Then
                                    GoTo enduntilcontrol
                                End If
                            Next CtlCount
                            ' Falling out of the loop means no control claimed the keyword. The
                            ' line number, section label and text are added to the missing-keys
                            ' list, which shares the 19-entry cap.
                            ReadNoCnt = ReadNoCnt + 1

                            If ReadNoCnt < 20 Then
                                bMISS = bMISS & LoopCnt & " [" & FN2 & "]" & InLine & " " & vbCrLf
                            End If
                        End If
                    End If
                End If
nxtLn:
                ' The section name is restored for the next line. The filter stop is checked here
                ' as well, for lines that never reached the control loop.
                KeyForm = LastKeyForm
                If Not IsNothing(pOnlyKW) AndAlso RevFieldNdx < 0 Then
                    fnDebug("Read ini Exit Ini ", 5, False, False, True, False)
                    GoTo enduntilcontrol
                End If
            Next outRec
        End If
        fnDebug("Read ini ending ", 5, False, True, True, False)
enduntilcontrol:
        ' The missing-key, rejected-value and Msgnocontrol lists are each shown only when
        ' non-empty. Shortening "[frm" to "[" gives readable screen names in the rejected-value
        ' list.
        If pReportErr Then
            If Not bMISS = "" Then
                Msg = "The following ini KeyWords were not found. Usaully occurs when updating a version of this program and the settings have changed - YOU SHOULD CHECK YOUR SETTINGS. This message will not appear again after you 'Save Settings'.  Continue?" & vbCrLf & bMISS
                ErrorMsgProcessing.DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, False)
            End If
            If Not NoCrielist = "" AndAlso pReportIniValErr Then
                Msg = "The following ini Values were not found in QuickBooks but where in the config file. Usaully occurs when something in QuickBooks changes and do not settings in this program YOU SHOULD CHECK YOUR SETTINGS. Continue?" & vbCrLf & vbCrLf & "Data  [Screen] Record# in ini file  more data" & vbCrLf & Replace(NoCrielist, "[frm", "[")
                ' The note about the cap is added once at least 20 entries were counted.
                If ReadNoCnt >= 20 Then
                    Msg = Msg & vbCrLf & "Only the first " & ReadNoCnt & " were shown"
                End If
                ErrorMsgProcessing.DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, False)
            End If
            If Not Msgnocontrol = "" Then
                Msg = "Config Settings (Read Ini): The Following values were not found  " & vbCrLf & vbCrLf & Msgnocontrol
                ErrorMsgProcessing.DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, False)
                If ReadNoCnt >= 20 Then
                    Msg = Msg & vbCrLf & "Only the first " & ReadNoCnt & " were shown"
                End If
            End If
        End If

        fnDebug("Read ini Exit", 5, False, True, True, False)
        Return True

' Ern and Erd are copied at once, before later calls can reset Err.
ReadErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Read ini Err=" & Ern & " " & Erd
        ' A locked file offers a retry. Yes resumes at readinitnew to try the read again, and No
        ' closes the program.
        If Ern = ErrFileLockedEn Then
            Msg = TheFFN & " is held by another process, retry?"
            retB = MyMsgBox(Msg, MsgBoxStyle.YesNo, "LanviTo", Nothing, Nothing)
            If retB = MsgBoxResult.No Then CloseEnd()
            Resume readinitnew
        End If

        ' In testing runs, Stop breaks into the debugger. Error 53 returns at once, and any other
        ' error resumes at the failing statement.
        If MyTesting Then
            Stop
            If Ern = 53 Then Return False
            Resume
            retB = 0
            Return False
        End If
        If MyTesting Then
            Stop
            Resume
        End If
        ' The file number is closed only when the file was opened. File-not-found then returns
        ' quietly, and any other error is shown before returning.
        If iFileNo > 0 Then FileClose(iFileNo)
        If Ern = 53 Then Return False  '** file not found abort
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, False)
        ' ReadIni is never assigned in this function, so this returns the function's default
        ' result, False.
        Return ReadIni
    End Function 'ReadIni

End Module
