Imports IniSupport
Imports System.Data.SqlClient

Partial Module CommonM

    ''' <summary>
    ''' Applies the edition, testing, internal-use and desktop rules to every control in the form's
    ''' stored collection, then to the main-menu items when the form is frmMain. Returns True when
    ''' done, and False when the form has no collection or an error reaches CtlProbs.
    ''' </summary>
    Public Function SetPVEnables(ByRef pForm As Form, pToolTip As ToolTip, Optional ByRef pTesting As String = "for testing", Optional ByRef pSetOff As Boolean = True, Optional ByRef pVisibleTesting As Boolean = False, Optional ByRef pVisibleInternal As Boolean = False, Optional ByRef pInternal As String = "internal use") As Boolean
        Dim n As Short = 0
        Dim i As Short = 0
        Dim u As Short = 0
        Dim o As Short = 0
        Dim s As Short = 0
        Dim x As Short = 0

        On Error GoTo CtlProbs
        Dim TempS As String
        Dim TipS As String
        Dim ctlName As String
        Dim ctlTag As String
        Dim ctlVisible As Boolean
        Dim ctlEname As Short
        Dim ctlLevel As Object
        Dim ctlDeter As Object
        Dim ctlTEnabled As Boolean
        Dim PVL As String
        Dim LevelS As String
        Dim PVN As String
        Dim SubN As Short
        Dim xMenu As ToolStripMenuItem
        Dim thisCol As Collection
        Dim mi As Object
        Dim cm As Object

        fnDebug("Set PV Enables " + pForm.Name + ", thisPV=" + CStr(thisPV), 5, False, True, True, False)

        WhereAT = "SetPVE,  Entry "

        '12/13/19 get collection index now that collections are arrays
        Dim CtlNdx As Short = GetARCollNdxFromFormName(pForm.Name)
        ' The index from GetARCollNdxFromFormName is 1-based, with 0 meaning not found, so the
        ' array slot used is CtlNdx - 1.
        If CtlNdx = 0 Then
            Msg = "Set PV Enables Cannot find name in collection " + pForm.Name
            fnDebug(Msg, 5, False, True, True, False)
            retB = Nothing
            Return False
        End If
        If CtlNdx - 1 > UBound(CtlCollectionAR) Then
            Msg = "Set PV Enables Cannot Index > collection count " + pForm.Name
            fnDebug(Msg, 5, False, True, True, False)
            retB = Nothing
            Return False
        End If
        thisCol = CtlCollectionAR(CtlNdx - 1)


        For Each CTL In CtlCollectionAR(CtlNdx - 1)

            TempS = ""
            ctlTag = ""
            ctlName = ""
            ctlVisible = True
            ctlTEnabled = True
            ctlLevel = ""
            ctlEname = -2
            ctlDeter = ""

            ' Resume Next lets a control without a tag or tooltip be read without jumping to
            ' CtlProbs. The handler is restored before parsing starts.
            On Error Resume Next
            TempS = ""
            ctlTag = UCase(CTL.Tag)

            ' TempS becomes the tag text after the first backslash, e.g. tag "A\(PRO EDITION)"
            ' gives "(PRO EDITION)".
            i = InStr(ctlTag, "\")
            If i > 0 Then TempS = Trim(Mid(ctlTag, i + 1))

            TipS = ""
            If pToolTip IsNot Nothing Then
                TipS = pToolTip.GetToolTip(CTL).ToString
            End If

            ' Markers are searched in the upper-cased tag, the tooltip as written and the
            ' backslash tail together, so a marker may sit in either the tag or the tooltip.
            ctlTag = ctlTag + TipS + TempS 'the assumption we have to make is all levels are in ctl tag 
            TempS = ctlTag

            ctlTEnabled = CTL.Enabled
            ctlName = CTL.Name

            ctlTag = CTL.Tag
            ctlVisible = CTL.Visible
            '8/5/13 noticed cmds thisPV=4, had product version in controls collection tag


            On Error GoTo CtlProbs
            If ctlName = "ssTab1" Then i = i

            ' A control with no tag and no tooltip text keeps its current state, because no marker
            ' check can match empty text.
            If Len(TempS) = 0 Then GoTo NxtCtl
            ' These container entries skip edition parsing but still get the testing and
            ' internal-use checks at NxtCtl.
            If ctlName = "opts" Or ctlName = "chks" Or ctlName = "dtps" Or
                    ctlName = "cmds" Or ctlName = "cbos" Or ctlName = "lbls" Or
                    ctlName = "updowns" Then GoTo NxtCtl
            If ctlName = "chkAddItem" Then i = i
            WhereAT = "SetPVE,  aaaaaaaa "
            ' Parses "(LEVEL EDITION)" or "(LEVEL VERSION)". For "(PRO EDITION)", PVN is "EDITION"
            ' and ctlLevel is "PRO". Any other second word skips the level and desktop checks.
            i = InStr(TempS, "(")
            If i > 0 Then
                SubN = InStr(i + 1, TempS, " ")
                If SubN = 0 Then GoTo NxtCtl
                SubN += 1
                x = InStr(SubN, TempS, " ")
                If x = 0 Then x = InStr(SubN, TempS, ")")
                PVN = UCase(Trim(Mid(TempS, SubN, x - SubN)))
                Select Case PVN
                    Case "EDITION", "VERSION"
                        i = i
                    Case Else
                        GoTo NxtCtl  'we want only one or the other to potentially be selected otherwise they do all
                End Select
                ctlLevel = Trim(Mid(TempS, i + 1, SubN - i - 1))
            Else    'the assumption we have to make is all levels are in ctl tag {}
                ' Without a parenthesised level, the word after "{" up to the next space is kept
                ' in ctlDeter for the desktop rule at NxtCtl.
                i = InStr(TempS, "{")
                If i > 0 Then
                    n = InStr(i + 1, TempS, " ")
                    If n = 0 Then n = Len(TempS)
                    ctlDeter = UCase(Trim(Mid(TempS, i + 1, n - i - 1)))
                End If
            End If

            If Len(TempS) = 0 Then GoTo NxtCtl
            ''''''''''''''''' get pv level
            PVL = UCase(ctlLevel)
            ' ctlEname becomes the index of the control's level in pvLevelsAR. It stays -2 when
            ' there is no level or no match. Matching ignores case, and empty entries are skipped.
            For u = 0 To UBound(pvLevelsAR)
                LevelS = UCase(pvLevelsAR(u))


                If Len(LevelS) > 0 Then
                    If Len(TempS) > 0 Then  'the control has a PV level
                        'we want to exclude the current level, get it all including below it, but not current and higher
                        If (Len(ctlLevel) > 0) And (UCase(ctlLevel) <> UCase(pvLevelsAR(2))) Then
                            If PVL = LevelS Then   'found the PV level
                                ctlEname = u
                                Exit For
                            End If
                        End If
                    End If
                End If

            Next
            WhereAT = "SetPVE,  bbbbbbbbb "


            ' Disables a control only when its level index exceeds thisPV. E.g. with thisPV = 1, a
            ' level at index 3 disables it and a level at index 1 leaves it alone.
            If ctlEname > thisPV And ctlEname > -1 Then  'disable controls too much in progress company
                CTL.Enabled = False  'if (not modifycontrolspropsonly) And  CTL.Enabled Then CTL.Enabled = false
                If TypeOf CTL Is CheckBox Then
                    CHK = CTL

                    ' Checkboxes are cleared only when pSetOff is True, while radio buttons below
                    ' are always cleared.
                    If pSetOff Then ' the form that calls this is resetting all form chks to false, do not do it here
                        'BAD idea to ruin form_load resetting everything for internal or test
                        CHK.Checked = False
                    End If

                ElseIf TypeOf CTL Is RadioButton Then
                    OPT = CTL
                    OPT.Checked = False
                End If


                'do not goto nxtctl if  probably set any more controls below in this custom control
            End If


NxtCtl:

            ' This runs after the edition step, so with MyTesting set a testing control is
            ' re-enabled and shown even if its level disabled it. The match is a case-insensitive
            ' substring of TempS.
            If Len(pTesting) > 0 Then
                If InStr(UCase(TempS), UCase(pTesting)) > 0 Then
                    If MyTesting Then
                        CTL.Enabled = True
                        CTL.Visible = True
                    Else
                        CTL.Enabled = False
                        CTL.Visible = pVisibleTesting
                    End If
                Else
                    '::  continue the loop
                End If
            End If

            ' Same rule for the internal-use marker, with its own visibility flag.
            If Len(pInternal) > 0 Then
                If InStr(UCase(TempS), UCase(pInternal)) > 0 Then
                    If MyTesting Then
                        CTL.Enabled = True
                        CTL.Visible = True
                    Else
                        CTL.Enabled = False
                        CTL.Visible = pVisibleInternal
                    End If
                Else
                    '::  continue the loop
                End If
            End If

            ' DESKTOP controls are disabled and unchecked while DoingQBOE is set, unless MyTesting
            ' is set.
            If Len(ctlDeter) > 0 Then   'in this case it is not necessarily MyTesting if the program cannot write here
                If ctlDeter = "DESKTOP" And DoingQBOE And Not MyTesting Then
                    CTL.Enabled = False
                    If TypeOf CTL Is RadioButton Then
                        OPT = CTL
                        OPT.Checked = False
                    ElseIf TypeOf CTL Is CheckBox Then
                        CHK = CTL
                        CHK.Checked = False
                    Else    ' Combo/list box disable and empty
                    End If
                    ' Exit For leaves the control loop, so controls after this one in the
                    ' collection are not processed and the menu step runs next.
                    Exit For
                End If
            End If

        Next
        mi = Nothing
        cm = Nothing
        xMenu = Nothing

        ' Menu items are handled only for frmMain.
        If pForm.Name = frmMain.Name Then
            If frmMain.MainMenu1 IsNot Nothing Then
                For Each mi In frmMain.MainMenu1.Items
                    TempS = mi.Name
                    ' Top-level items whose tooltip holds either marker are shown only when
                    ' MyTesting is set. The match ignores case.
                    If mi.ToolTipText IsNot Nothing Then
                        TempS = LCase(mi.ToolTipText)
                        If InStr(TempS, LCase(pTesting)) > 0 Or InStr(TempS, LCase(pInternal)) > 0 Then
                            mi.Visible = MyTesting
                        End If
                    End If
                    If mi.DropDownItems IsNot Nothing Then
                        For Each cm In mi.DropDownItems
                            TipS = cm.Name

                            TempS = LCase(cm.ToolTipText)
                            If InStr(TempS, LCase(pTesting)) > 0 Or InStr(TempS, LCase(pInternal)) > 0 Then
                                cm.Visible = MyTesting
                            End If

                            If cm.ToolTipText IsNot Nothing Then
                                i = i
                                TipS = cm.ToolTipText.ToString
                                i = InStr(TipS, "(")
                                If i > 0 Then
                                    SubN = InStr(i + 1, TipS, " ")
                                    If SubN = 0 Then GoTo NxtMnuItem
                                    SubN += 1
                                    x = InStr(SubN, TipS, " ")
                                    If x = 0 Then x = InStr(SubN, TipS, ")")
                                    PVN = UCase(Trim(Mid(TipS, SubN, x - SubN)))
                                    Select Case PVN
                                        Case "EDITION", "VERSION"
                                            i = i
                                        Case Else
                                            GoTo NxtMnuItem  'we want only one or the other to potentially be selected otherwise they do all
                                    End Select
                                    ctlLevel = Trim(Mid(TipS, i + 1, SubN - i - 1))
                                Else    'the assumption we have to make is all levels are in ctl ToolTipText {}
                                    i = InStr(TipS, "{")
                                    If i > 0 Then
                                        n = InStr(i + 1, TipS, " ")
                                        If n = 0 Then n = Len(TipS)
                                        ctlDeter = UCase(Trim(Mid(TipS, i + 1, n - i - 1)))
                                    End If
                                End If

                                If TipS = "" Then GoTo NxtMnuItem
                                ''''''''''''''''' get pv level
                                n = 0
                                ' Array.IndexOf is exact and case-sensitive. The search below
                                ' starts from that index, or from 0 when the level is not found as
                                ' written.
                                n = Array.IndexOf(pvLevelsAR, ctlLevel)
                                If n < 0 Then n = 0
                                PVL = UCase(ctlLevel)
                                For u = n To UBound(pvLevelsAR)
                                    LevelS = UCase(pvLevelsAR(u))


                                    If Len(LevelS) > 0 Then
                                        If Len(TipS) > 0 Then  'the control has a PV level
                                            'we want to exclude the current level, get it all including below it, but not current and higher
                                            If (Len(ctlLevel) > 0) And (UCase(ctlLevel) <> UCase(pvLevelsAR(2))) Then
                                                If PVL = LevelS Then   'found the PV level
                                                    ctlEname = u
                                                    Exit For
                                                End If
                                            End If

                                        End If
                                    End If

                                Next
                                WhereAT = "SetPVE,  bbbbbbbbb "


                                ' Menu items above thisPV are only hidden, never disabled.
                                If (ctlEname > thisPV) And (ctlEname > -1) Then  'disable controls too much in progress company
                                    cm.visible = False
                                End If

                            End If
                            i = i
NxtMnuItem:
                        Next
                    Else
                        i = i

                    End If
                Next
            End If
        End If
        fnDebug("Set PV Enables Exit " + pForm.Name + ", thisPV=" + CStr(thisPV), 5, False, True, True, False)
        Return True


' With MyTesting set, Stop breaks into the debugger and Resume retries the failing line. Otherwise
' the error is reported and the function returns False.
CtlProbs:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Set PV Enables Err=" + CStr(Ern) + " " + Erd
        If MyTesting Then
            Stop
            Resume
        End If
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "INFO" + vbTab + Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, False)
        Exit Function

    End Function


End Module
