' Parses delimited account strings and writes the settings of the application's forms to an ini
' file. B4DLM splits a string at an account delimiter into the part before it and the trimmed text
' after it. SaveSettings calls SaveSettingsDoIt once per form in a fixed order. The first call
' backs up the existing ini, opens a temporary "~" file and writes a version line. Each call then
' appends a "[FormName]" section of "tag=value" lines ended by "[]", and the last call closes the
' temporary file and renames it over the ini.
Imports Microsoft.VisualBasic.Compatibility

Partial Module CommonM
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Returns the trimmed text before the first delimiter, which is accntDlm unless pDLM is
    ''' non-empty, and puts the trimmed text after it into pOutPrice. For example "1200 ~ 5.00" with
    ''' "~" gives "1200" and pOutPrice "5.00". With no delimiter the input comes back untrimmed and
    ''' pOutPrice is left unchanged. An empty input returns "" before pOutIsGroup is set to False.
    ''' </summary>
    Public Function B4DLM(pS As String, Optional pDLM As String = "",
          Optional ByRef pOutPrice As String = "", Optional ByRef pOutIsGroup As Object = Nothing) As String
        'get the A/C No part if delimited with ~
        On Error GoTo L0
        Dim ReturnS As String
        Dim n, nx, nxx As Short
        Dim DLM, s As String
        DLM = accntDlm
        If pDLM <> "" Then DLM = pDLM
        If pS = "" Then Return ""
        pOutIsGroup = False
        ReturnS = pS
        n = InStr(pS, DLM)
        If n > 0 Then
            ReturnS = Trim(Left(pS, n - 1))
            ' Mid starts just past the whole delimiter, so none of its characters stay in
            ' pOutPrice.
            pOutPrice = Trim(Mid(pS, n + Len(DLM))) 'everything after the delimiter
            nx = InStr(n + 1, pS, " ")
            If nx > 0 Then
                nxx = nx
                For nx = nxx To Len(pS)
                    If Mid(pS, nx, 1) <> " " Then Exit For
                Next nx
                s = Trim(Mid(pS, nx))
            End If
        End If
        Return ReturnS
L0:
        ' On a runtime error the result built so far is returned: under MyTesting execution stops
        ' in the debugger, otherwise CloseWmsg is called with the message first.
        Ern = Err.Number : Erd = Err.Description
        Msg = "B4 DLM err=" & Ern & " " & Erd
        If MyTesting Then Stop : Return ReturnS : Resume
        CloseWmsg(Msg)
        Return ReturnS
    End Function

    ''' <summary>
    ''' Unless pJustDump is set, the item-not-found report is appended first when frmSettings asks
    ''' for it. The call order below matters: frmMain comes first because only its call opens the
    ''' temporary file and writes the version line, and frmSettings comes last because only its call
    ''' closes and renames the file. The calls in between only add sections.
    ''' </summary>
    Public Sub SaveSettings(Optional ByRef pForm As Form = Nothing, Optional ByRef pJustDump As Boolean = False,
             Optional ByRef pFFn As String = "")
        'presist the form/control state before exit or transition
        Dim ndx, iNDX0, iNDX1 As Integer
        Dim FNm, CName, sFrm As String
        If Not pJustDump Then
            If My.Forms.frmSettings.chkItemNotFoundAsk.Checked Then
                aLanviToM.RepUpdateFile("Item", aLanviToM.RepItemFndAR,
                    aLanviToM.RepItemAR, aLanviToM.RepItemndx, 0, Nothing,
                    aLanviToM.RepItemTempAR, aLanviToM.RepItemFFN, "Append", "")
            End If
        End If
        ' Each SaveSettingsDoIt call that finds its form sets iniChanged back to False.
        iniChanged = True
        SaveSettingsDoIt(pForm:=My.Forms.frmMain, pOpen:=True, pClose:=False, pJustDump:=pJustDump, pFFN:=pFFn)
        SaveSettingsDoIt(pForm:=My.Forms.frmInternal, pOpen:=False, pClose:=False, pJustDump:=pJustDump, pFFN:=pFFn)
        If thisPV >= 5 Then
            If thisPV >= 7 Then
            End If
            ' frmFTPSettings gets a section only when thisPV is at least 5.
            SaveSettingsDoIt(pForm:=My.Forms.frmFTPSettings, pOpen:=False, pClose:=False, pJustDump:=pJustDump, pFFN:=pFFn)
        End If
        SaveSettingsDoIt(pForm:=My.Forms.frmSettingsBase, pOpen:=False, pClose:=False, pJustDump:=pJustDump, pFFN:=pFFn)
        SaveSettingsDoIt(pForm:=My.Forms.frmCustomFlds, pOpen:=False, pClose:=False, pJustDump:=pJustDump, pFFN:=pFFn)
        SaveSettingsDoIt(pForm:=My.Forms.frmSettings, pOpen:=False, pClose:=True, pJustDump:=pJustDump, pFFN:=pFFn)
        FileClose(9)
        If Not pJustDump Then
            ' The QB cache is written only on a full save, with caching checked and thisPV at
            ' least 7.
            If My.Forms.frmSettingsBase.chkCacheEnabled.Checked And thisPV >= 7 Then
                QBCache.WriteQBCacheFromAR()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes one form's section to the temporary ini file. With pOpen this call backs up the old
    ''' ini and starts the file, and with pClose it finishes the file. Calls without pOpen print to
    ''' IniFileNo without opening it, so an earlier call must have opened it.
    ''' </summary>
    Public Sub SaveSettingsDoIt(Optional ByRef pForm As Form = Nothing, Optional ByRef pOpen As Boolean = True,
            Optional ByRef pClose As Boolean = True, Optional pJustDump As Boolean = False,
            Optional pFFN As String = "")
        Dim nIniLines As Short
        Dim ndx As Integer = 0, iNDX0 As Integer = 0, iNDX1 As Integer = 0, iNDX2 As Integer = 0, ii As Integer = 0
        Dim FNm, CName, sFrm, sAccnts, sFld, sgdr, sMsg, sx, ls, RPV As String
        Dim sCfg, sVrsn, s0, s1, s2, sv0 As String
        sFrm = "" : sAccnts = "" : sFld = "" : sv0 = ""
        sgdr = "" : sMsg = "" : sx = ""
        sCfg = "" : sVrsn = "" : s0 = "" : s1 = "" : s2 = ""
        On Error GoTo L8
        sFrm = pForm.Name
        Dim cNdx As Short
        Dim ctl As Control
        Dim sTg, sTx As String
        Dim DTP As DateTimePicker
        Dim pctXName, nCtl As Short
        fnDebug("Save Settings Do It Entered form=" & sFrm, 5, False, True, True, False)
        Dim pffForm As Form
        If Not pForm Is Nothing Then
            pffForm = pForm
        Else
            pffForm = My.Forms.frmMain
        End If

        sFrm = ""
        ' cNdx stays negative unless a form in FormsAR has the same name as pffForm.
        cNdx = -292
        ii = 0
        For Each FRM In FormsAR
            ' Nothing entries are skipped before ii is advanced, so cNdx counts only non-Nothing
            ' forms. With FormsAR holding frmMain, Nothing, frmInternal, frmInternal gets index 1
            ' into CtlCollectionAR.
            If FRM Is Nothing Then Continue For
            If pffForm.Name = FRM.Name Then
                cNdx = ii
                Exit For
            End If
            ii += 1
        Next

        ' A form that is not found writes nothing, not even its header, and the sub exits before
        ' the close step, so on the pClose call the temporary file is not renamed.
        If cNdx < 0 Then
            fnDebug("Save Settings Do It Form not found " & pffForm.Name & " no=" & cNdx, 5, False, True, True, False)
            MyMsgBox("Form not found " & pffForm.Name & " settings may not have saved successfully", MsgBoxStyle.OkOnly, "", Nothing, Nothing)
            Exit Sub
        End If
        iniChanged = False
' A retry after error 70 in the call that opens the file resumes here, so the backup and open
' steps run again.
L0:     'open
        If pOpen Then
            fnDebug("Save Settings Entered " & pffForm.Name, 5, False, True, True, False)
            If My.Computer.FileSystem.FileExists(iniFFn) And pOpen Then 'if already exists
                ' The previous ini replaces any older .bak, with errors ignored so a failed delete
                ' or move does not stop the save. Once the move succeeds, the last saved settings
                ' exist only in the .bak file until the close step renames the new file.
                TheFFN = iniFFn & ".bak" : On Error Resume Next : Kill(TheFFN) : My.Computer.FileSystem.MoveFile(iniFFn, TheFFN)
                On Error GoTo L8
            Else 'create
                TheFFN = iniFFn
                ' For a new ini with bIniInUserAppData set, its folder and that folder's parent
                ' are created if missing, parent first. For "C:\A\B\x.ini", s0 becomes "C:\A\B"
                ' and s1 becomes "C:\A\". Missing folders above those two are not created.
                sAR = Split(iniFFn, "\")
                iNDX2 = UBound(sAR)
                If iNDX2 > 0 And bIniInUserAppData Then
                    sAR(iNDX2) = ""
                    s0 = Join(sAR, "\")
                    If Right(s0, 1) = "\" Then s0 = Left(s0, Len(s0) - 1)
                    If Not My.Computer.FileSystem.DirectoryExists(s0) Then
                        sAR = Split(s0, "\")
                        iNDX2 = UBound(sAR)
                        If iNDX2 > 0 Then
                            sAR(iNDX2) = ""
                            s1 = Join(sAR, "\")
                            If Not My.Computer.FileSystem.DirectoryExists(s1) Then
                                MkDir(s1)
                            End If
                        End If
                        MkDir(s0)
                    End If
                End If
            End If
            FileClose(IniFileNo)
            ' Output goes to iniFFn plus "~", and output mode truncates any leftover temporary
            ' file, so the real ini is replaced only when the last call renames this file.
            FileOpen(IniFileNo, iniFFn & "~", OpenMode.Output)
            sVrsn = iniVerCon & My.Application.Info.Version.ToString
            PrintLine(IniFileNo, sVrsn) : IniAR(iniNdx) = sVrsn : nIniLines += 1
        End If
        'write the form name
        sFrm = "[" & pffForm.Name & "]"
        ' Each section starts with the form name in brackets, for example "[frmMain]".
        PrintLine(IniFileNo, sFrm) : IniAR(iniNdx) = sFrm : nIniLines += 1
        fnDebug(sFrm, 5, True, True, True, False)
        If cNdx < 0 Then
            Msg = "unable to save the settings, Form ndx is negative (" & cNdx & ") "
            ErrorMsgProcessing.DoErrorsNoReturn(ErrorC, Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, False)
            Exit Sub
        End If
        nCtl = 0
#Disable Warning IDE0007 ' Use implicit type
        For Each ctl In CtlCollectionAR(cNdx)
#Enable Warning IDE0007 ' Use implicit type
            nCtl += 1
            sx = UCase(pffForm.Name)
            CName = "" : sTg = "" : sTx = ""
            pctXName = -71
            On Error Resume Next
            ' Name, Tag and Text are read with errors ignored, so a read that fails leaves the
            ' empty string.
            CName = ctl.Name
            sTg = ctl.Tag
            sTx = ctl.Text
            If CName = "filInput" Then ii = ii
            ' A Tag is cut at its first backslash, so "chkAuto\note" is saved under "chkAuto".
            ii = InStr(sTg, "\")
            If ii > 0 Then sTg = Trim(Left(sTg, ii - 1))
            If Len(sTx) = 0 Then sTx = ctl.Text
            On Error GoTo L8
            On Error Resume Next
            Err.Clear()
            pctXName = -3 : pctXName = GetCTLIndex(ctl)
            Ern = Err.Number : Erd = Err.Description
            On Error GoTo L8
            ' Controls without a Tag are never saved.
            If Len(sTg) > 0 Then
                If Len(sTg) > 0 Then
                    sv0 = UCase(sTg)
                    If Not iniDefaultValAR Is Nothing Then
                        ' A control is skipped when a default entry matches both the upper-cased
                        ' form name and the upper-cased tag as Like patterns and its Text equals
                        ' that entry's value. An empty form pattern becomes "*", which matches any
                        ' form. The first matching entry with a different value ends the search,
                        ' and the control is then saved.
                        For ii = 0 To UBound(iniDefaultValAR)
                            If ii = 69 Then ii = ii
                            sFrm = UCase(iniDefaultFormAR(ii))
                            If iniDefaultFormAR(ii) = "" Then sFrm = "*"
                            If sTg = "cboTemplate" And iniDefaultNamesAR(ii) = sTg Then ii = ii
                            If sx Like sFrm And sv0 Like UCase(iniDefaultNamesAR(ii)) Then
                                If ctl.Text = iniDefaultValAR(ii) Then
                                    GoTo L6
                                Else
                                    Exit For 'found but ctl diff value = ini'd diff set by form
                                End If
                            End If
                        Next
                    End If
                    On Error Resume Next
                    Err.Clear()
                    pctXName = -3 : pctXName = GetCTLIndex(ctl)
                    Ern = Err.Number : Erd = Err.Description
                    On Error GoTo L8
                    ' A valid index from GetCTLIndex gives lines such as "chkAuto(2)=True". Error
                    ' 343 or a negative index falls through to the unindexed "tag=value" format
                    ' below, and any other error goes to the handler.
                    If Not (Ern = 343 Or pctXName < 0) Then
                        If Ern <> 0 Then GoTo L8
                        s0 = sTg & "(" & pctXName & ")" & "=" & ctl.Text
                        If TypeOf ctl Is CheckBox Then
                            CHK = ctl : s0 = sTg & "(" & pctXName & ")" & "=" & CHK.Checked
                        ElseIf TypeOf ctl Is RadioButton Then
                            ' Only the checked option of a radio group is written, and unchecked
                            ' ones produce no line.
                            OPT = ctl : If Not OPT.Checked Then Continue For
                            s0 = sTg & "(" & pctXName & ")" & "=" & OPT.Checked
                        ElseIf TypeOf ctl Is TextBox Then
                        ElseIf TypeOf ctl Is VB6.FileListBox Then
                            ' A FileListBox is written without its index, as "tag=path\file".
                            FIL = ctl : s0 = sTg & "=" & FIL.Path & "\" & ctl.Text
                        ElseIf TypeOf ctl Is ComboBox Then
                            CBO = ctl
                        ElseIf TypeOf ctl Is System.Windows.Forms.Label Then
                        ElseIf TypeOf ctl Is DateTimePicker Then
                            DTP = ctl
                            With DTP
                                ' A DateTimePicker's Value replaces its Text only when Text is
                                ' empty, otherwise the Text default stands.
                                If .Text = "" Then
                                    s0 = sTg & "(" & pctXName & ")" & "=" & DTP.Value
                                End If
                            End With
                        ElseIf TypeOf ctl Is NumericUpDown Then
                            Dim NUD As NumericUpDown = ctl
                            s0 = sTg & "(" & pctXName & ")" & "=" & NUD.Value
                        ElseIf TypeOf ctl Is CheckedListBox Then
                            ' A CheckedListBox writes one line per item, such as
                            ' "tag(2)[item]=True", and no summary line.
                            s0 = CName : ii = ii : CLST = ctl
                            For ii = 0 To CLST.Items.Count - 1
                                s0 = sTg & "(" & pctXName & ")[" & CLST.Items(ii) & "]=" & CLST.GetItemChecked(ii)
                                PrintLine(IniFileNo, s0) : IniAR(iniNdx) = s0 : nIniLines += 1
                            Next
                            Continue For 'look for item w multicols
                        End If
                        If MyTesting And Left(CName, 3) = "mnu" Then ii = ii
                        PrintLine(IniFileNo, s0) : IniAR(iniNdx) = s0 : nIniLines += 1
                        Continue For
                    End If
                    s0 = sTg & "=" & ctl.Text
                    If TypeOf ctl Is CheckBox Then
                        CHK = ctl : s0 = sTg & "=" & CHK.Checked
                    ElseIf TypeOf ctl Is RadioButton Then
                        OPT = ctl : If Not OPT.Checked Then Continue For
                        s0 = sTg & "=" & OPT.Checked
                    ElseIf TypeOf ctl Is TextBox Then
                    ElseIf TypeOf ctl Is VB6.FileListBox Then
                        FIL = ctl : s0 = sTg & "=" & FIL.Path & "\" & ctl.Text
                    ElseIf TypeOf ctl Is ComboBox Then
                        CBO = ctl 'dont write list values
                        If CBO.DropDownStyle = ComboBoxStyle.DropDown Then ii = ii
                    ElseIf TypeOf ctl Is CheckedListBox Then
                        s0 = CName : ii = ii : CLST = ctl
                        For ii = 0 To CLST.Items.Count - 1
                            s0 = sTg & "[" & CLST.Items(ii).ToString & "]=" & CLST.GetItemChecked(ii)
                            PrintLine(IniFileNo, s0) : IniAR(iniNdx) = s0 : nIniLines += 1
                        Next
                        Continue For 'look for item w multicols
                    ElseIf TypeOf ctl Is ListBox Then
                        LST = ctl : s0 = sTg & "=" & LST.Text
                        If TypeOf ctl Is CheckedListBox Then ii = ii
                        ' A multi-select list writes one "tag[item]=selected" line per item, and
                        ' any other list writes its current Text.
                        If LST.SelectionMode = SelectionMode.MultiExtended Then
                            For ii = 0 To LST.Items.Count - 1
                                s0 = sTg & "[" & LST.Items(ii).ToString & "]=" & LST.GetSelected(ii)
                                PrintLine(IniFileNo, s0) : IniAR(iniNdx) = s0 : nIniLines += 1
                            Next
                            Continue For 'look for item w multicols
                        End If
                    ElseIf TypeOf ctl Is DateTimePicker Then
                        DTP = ctl
                        With DTP
                            If .Text = "" Then
                                s0 = sTg & "=" & DTP.Value
                            End If
                        End With
                        ii = ii
                    End If
                    If Left(s0, 12) = "cboAccntDisc" Then ii = ii
                    PrintLine(IniFileNo, s0) : IniAR(iniNdx) = s0 : nIniLines += 1
                    fnDebug(s0, 5, True, True, True, False)
                End If
            End If
L6:
        Next
        'write the empty [] that marks the end of the current form
        s0 = "[]"
        ' Each section that is written ends with "[]", even when none of its controls produced a
        ' line.
        PrintLine(IniFileNo, s0) : IniAR(iniNdx) = s0 : nIniLines += 1
        fnDebug(s0, 5, True, True, True, False)
        'close it
        If pClose Then
            FileClose(IniFileNo)
            fnDebug("Save Settings Exit close=" & pClose, 5, False, True, True, False)
            ' Any file at iniFFn is deleted first because MoveFile does not overwrite an existing
            ' destination by default. Then the temporary file becomes the ini.
            If My.Computer.FileSystem.FileExists(iniFFn) Then Kill(iniFFn)
            My.Computer.FileSystem.MoveFile(iniFFn & "~", iniFFn)
        End If
        fnDebug("Save Settings Do It Exit ", 5, False, True, True, False)
        Exit Sub
L8:     Ern = Err.Number : Erd = Err.Description
        Msg = "Save settings do it err=" & Ern & " " & Erd
        ' Error 70 (permission denied) usually means another process holds the file. Yes retries
        ' from the open step when this call opens the file, otherwise the failed statement. No
        ' ends the program.
        If Ern = ErrFileLockedEn Then
            Msg = TheFFN & " is held by another process, retry?"
            retB = MyMsgBox(Msg, MsgBoxStyle.YesNo, "LanviTo", Nothing, Nothing)
            If retB = vbNo Then CloseEnd()
            If pOpen Then Resume L0
            Resume
        End If
        ' Other errors stop in the debugger under MyTesting. Otherwise they are reported through
        ' DoErrorsNoReturn with the error number and description.
        If MyTesting Then Stop : Resume
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & t & t & t & t & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Sub

End Module
