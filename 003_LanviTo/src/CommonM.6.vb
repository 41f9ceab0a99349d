' Applies edition, testing and internal-use restrictions to form controls, works out a licence
' level for the current company or customer, and writes buffered redo lines to a file.
' SetPVEnablesOld reads markers from each control's tag text after a backslash and from an
' optional ToolTip, then compares any edition word against pvLevelsAR and the current level
' thisPV. CustomerSetup returns a level code and sets module state such as pvTrial, MyDate, thisPV
' and TestCustomerNmFound. Every function traps errors with On Error GoTo: under MyTesting it
' stops in the debugger and resumes, otherwise it reports or closes with a message.
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Diagnostics.Debugger
Imports System.ComponentModel
Imports System.Management
Imports QBFC16Lib
Imports System.Math
Partial Module CommonM

#Region "globals"


#End Region
#Region "Forms"
    ''' <summary>
    ''' Returns False when the form has no control collection or an error is trapped, and True
    ''' otherwise. pSetOff only controls unchecking of disabled CheckBoxes; disabled RadioButtons
    ''' are always unchecked.
    ''' </summary>
    Function SetPVEnablesOld(ByRef pForm As Form, Optional ByRef pTesting As String = "for testing",
                          Optional ByRef pSetOff As Boolean = True,
                          Optional ByRef pVisibleTesting As Boolean = False,
                                 Optional ByRef pVisibleInternal As Boolean = False,
                                 Optional ByRef pInternal As String = "internal use",
                                 Optional pToolTip As ToolTip = Nothing) As Boolean
        Dim eo As Boolean = True
        On Error GoTo L6

        fnDebug("Set PV Enables " & pForm.Name & ", thisPV=" & CStr(thisPV), 5, False, True, True, False)

        WhereAT = "SetPVE,  Entry "
        ' The lookup returns a 1-based position, so 0 means not found and ct - 1 is the array
        ' index.
        Dim ct As Short = GetARCollNdxFromFormName(pForm.Name)
        If ct = 0 Then
            Msg = "Set PV Enables Cannot find name in collection " & pForm.Name
            fnDebug(Msg, 5, False, True, True, False)
            retB = 0
            Return False
        End If
        If ct - 1 > UBound(CtlCollectionAR) Then
            Msg = "Set PV Enables Cannot Index > collection count " & pForm.Name
            fnDebug(Msg, 5, False, True, True, False)
            retB = 0
            Return False
        End If
        Dim cu As Collection = CtlCollectionAR(ct - 1)
        Dim tip, Dname, ctag, cn As String
        Dim N, I, J, k, L As Short
        ' Each control gets its own marker text in tip, edition word in valu and brace word in
        ' tagval; eqval stays -2 unless an edition level is matched.
        For Each CTL In CtlCollectionAR(ct - 1)
            Dim valu As Object = ""
            Dim eqval As Short
            Dim tagval As Object = ""
            Dim CtlVisible, CtlEnabled As Boolean
            eqval = -2
            CtlVisible = True
            CtlEnabled = True
            valu = ""
            cn = CTL.Name
            tip = ""
            Dname = ""
            ctag = UCase(CTL.Tag)
            CtlVisible = CTL.Visible
            Dim ch As String
            ' Reading Tag and ToolTip can fail on some controls, so errors are ignored here and
            ' the handler is reinstated after the reads.
            On Error Resume Next
            tip = ""
            N = 0
            Dim tstr As String = UCase(CTL.Tag)
            ' Only the upper-cased tag text after the first backslash counts as marker text; any
            ' tooltip text is appended without case change.
            N = InStr(tstr, "\")
            If N > 0 Then
                tip = Trim(Mid(tstr, N + 1))
            End If
            If pToolTip IsNot Nothing Then tip &= pToolTip.GetToolTip(CTL).ToString
            tstr = tstr & ch
            CtlEnabled = CTL.Enabled
            Dname = CTL.Name
            ctag = CTL.Tag
            CtlVisible = CTL.Visible
            On Error GoTo L6
            If Dname.StartsWith("mnu") Then N = N
            ' Controls with no marker text get no level, testing or internal handling at all.
            If Len(tip) = 0 Then Continue For
            tip = Replace(Replace(Replace(Replace(Replace(tip, "(Gold Edition", "(Gold Edition"), "(Platimum Edition", "(Gold+ Edition"), "(Silver Edition", "(Pro Edition"), "(Standard Edition", "(Standard Edition"), "(Diamond Edition", "(Enterprise Edition")
            ' These group names skip the edition check but still reach the testing and internal
            ' checks at L0.
            If Dname = "opts" Or Dname = "chks" Or Dname = "dtps" Or Dname = "cmds" Or Dname = "cbos" Or Dname = "lbls" Or Dname = "updowns" Then
            Else
                If Dname = "chkAddItem" Then N = N
                WhereAT = "SetPVE,  aaaaaaaa "
                ' Example: for "X (PRO EDITION)" the word after the first space is EDITION, so
                ' valu becomes "PRO"; any other word, or no space, jumps to L0 with no level
                ' restriction.
                N = InStr(tip, "(")
                If N > 0 Then
                    J = InStr(N + 1, tip, " ")
                    If J = 0 Then GoTo L0
                    J = J + 1
                    L = InStr(J, tip, " ")
                    If L = 0 Then L = InStr(J, tip, ")")
                    Dim Word As String = UCase(Trim(Mid(tip, J, L - J)))
                    If Word <> "EDITION" And Word <> "VERSION" Then GoTo L0
                    N = N
                    valu = Trim(Mid(tip, N + 1, J - N - 1))
                Else
                    N = InStr(tip, "{")
                    If N > 0 Then
                        I = InStr(N + 1, tip, " ")
                        If I = 0 Then I = Len(tip)
                        tagval = UCase(Trim(Mid(tip, N + 1, I - N - 1)))
                    End If
                End If

                If Len(tip) = 0 Then Continue For
                valu = UCase(valu)
                Dim lowval As String = UCase(valu)
                Dim cl As Short = Len(Dname)
                Dim str As String
                ' Finds the index of the pvLevelsAR entry equal to the edition word; a word equal
                ' to pvLevelsAR(2) is never matched, so such controls keep eqval -2.
                For k = 0 To UBound(pvLevelsAR)
                    str = UCase(pvLevelsAR(k))
                    If Len(str) > 0 Then
                        If Len(tip) > 0 Then
                            If Len(valu) > 0 And UCase(valu) <> UCase(pvLevelsAR(2)) Then
                                If lowval = str Then
                                    eqval = k
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Next
                WhereAT = "SetPVE,  bbbbbbbbb "
                ' A control is disabled only when its edition index is above the current level;
                ' eqval -2 never passes.
                If eqval > thisPV And eqval > -1 Then
                    CTL.Enabled = False
                    If TypeOf CTL Is CheckBox Then
                        CHK = CTL
                        If pSetOff Then CHK.Checked = False
                    ElseIf TypeOf CTL Is RadioButton Then
                        OPT = CTL
                        OPT.Checked = False
                    End If
                End If
            End If
L0:
            ' Marker matching ignores case; under MyTesting flagged controls are forced on and
            ' visible, otherwise disabled with visibility from pVisibleTesting.
            If Len(pTesting) > 0 Then
                If InStr(UCase(tip), UCase(pTesting)) > 0 Then
                    If MyTesting Then
                        CTL.Enabled = True
                        CTL.Visible = True
                    Else
                        CTL.Enabled = False
                        CTL.Visible = pVisibleTesting
                    End If
                Else

                End If
            End If

            ' Same rule as the testing marker, using pInternal and pVisibleInternal.
            If Len(pInternal) > 0 Then
                If InStr(UCase(tip), UCase(pInternal)) > 0 Then
                    If MyTesting Then
                        CTL.Enabled = True
                        CTL.Visible = True
                    Else
                        CTL.Enabled = False
                        CTL.Visible = pVisibleInternal
                    End If
                Else

                End If
            End If
            ' A DESKTOP brace word disables and unchecks the control when DoingQBOE is set outside
            ' testing.
            If Len(tagval) > 0 Then
                If tagval = "DESKTOP" And DoingQBOE And MyTesting = False Then
                    CTL.Enabled = False
                    If TypeOf CTL Is RadioButton Then
                        OPT = CTL
                        OPT.Checked = False
                    ElseIf TypeOf CTL Is CheckBox Then
                        CHK = CTL
                        CHK.Checked = False
                    Else

                    End If
                    ' Exit For ends the whole control scan, so controls after this one are left
                    ' untouched.
                    Exit For
                End If
            End If
        Next ' cnt
        fnDebug("Set PV Enables Exit " & pForm.Name & ", thisPV=" & CStr(thisPV), 5, False, True, True, False)
        ' On the main form, top-level menu items and their drop-down items whose tooltip contains
        ' either marker are hidden, whether or not MyTesting is set.
        If pForm.Name = frmMain.Name Then
            If frmMain.MainMenu1 IsNot Nothing Then
                For Each MNU In frmMain.MainMenu1.Items
                    tip = MNU.Name
                    If MNU.ToolTipText IsNot Nothing Then
                        tip = LCase(MNU.ToolTipText)
                        If InStr(tip, LCase(pTesting)) > 0 Or InStr(tip, LCase(pInternal)) > 0 Then
                            MNU.Visible = False
                        End If
                    End If
                    For Each dd As ToolStripMenuItem In MNU.DropDownItems

                        Dname = dd.Name
                        tip = LCase(dd.ToolTipText)
                        If InStr(tip, LCase(pTesting)) > 0 Or InStr(tip, LCase(pInternal)) > 0 Then
                            dd.Visible = False
                        End If
                    Next
                Next
                For I = 0 To frmMain.MainMenu1.Items.Count
                Next
            End If
            I = I
        End If

        Return True
' The handler also runs for errors raised inside the control loop, so a failing control stops the
' scan and the function returns False.
L6:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Set PV Enables Err=" & CStr(Ern) & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "INFO" & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, False)
        Return False
    End Function
#End Region



#Region "customer"
    ''' <summary>
    ''' Returns a level code: the sample-company level, a level from the customer-name list, -1
    ''' after a registered owner/org match, -9999 when nothing matches, or the -7373 start value if
    ''' no branch changes it.
    ''' </summary>
    Function CustomerSetup(ByRef pCust As String, Optional ByRef pReportErr As Boolean = False) As Short
        On Error GoTo L8

        Dim clnt, test, testo, testg As String, amt, ck, n As Short, tnm As String

        fnDebug("CSUP Entered " & pCust, 5, False, True, True, False)

        Dim c As Short = -7373

        ' Sample companies get level 7, or 3 when DoingForIntuitBol is set, which is also stored
        ' in thisPV and returned without any name checks.
        If IsSampleCompany Then
            pvTrial = False
            thisPV = 7
            If DoingForIntuitBol Then thisPV = 3
            c = 7
            fnDebug("CSUP, IsSample " & CStr(thisPV), 5, False, True, True, False)
            c = thisPV
            GoTo L7
        End If
        If MyTesting Then
            ' here MyTesting
        End If

        test = UCase(pCust)
        ' ck names in Cust Coll
        For ck = 0 To UBound(MyCustAR)
            If MyCustAR(ck) <> "" Then
                tnm = UCase(MyCustAR(ck))
                If InStr(test, tnm) > 0 Then
                    TestCustomerNmFound = True
                    GoTo L6
                End If
            End If
        Next

        ' check registered O/R in Reg owner/org Coll
        testo = UCase(RegisteredOwner)
        test = UCase(RegisteredOrg)
        ' Owner and organisation are matched together with Like, so list entries may hold wildcard
        ' patterns; both sides are upper-cased first.
        For ck = 0 To UBound(MyRegOwnerAR)
            ' A row where both entries are empty marks the end of the list.
            If (MyRegOwnerAR(ck) = "" AndAlso MyRegOrgAR(ck) = "") Then
                Exit For ' end of list
            ElseIf testo Like UCase(MyRegOwnerAR(ck)) Then
                If test Like UCase(MyRegOrgAR(ck)) Then
                    TestCustomerNmFound = True
                    GoTo L0
                End If
            End If
        Next
        If IsSampleCompany = False Then c = -9999
        ' The not-licensed message is shown only when pReportErr is False.
        If pReportErr = False Then
            Msg = "LanviTo is not licensed for " & pCust & " " & RegisteredOwner & " " & RegisteredOrg
            DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, True, False, True, False)

        End If
        fnDebug("CSUP Exiting false ", 5, False, True, True, False)
        GoTo L7

' A registered owner/org match clears MyDate and pvTrial before exiting.
L0:
        fnDebug("CSUP Reg G R", 5, False, True, True, False)
        c = Val(MyRegLevelAR(ck))

        MyDate = ""
        pvTrial = False

        If MyTesting Then
            MyDate = ""
            c = 3
        End If
        fnDebug("CSUP reg Exit " & CStr(c) & CStr(pvTrial), 5, False, True, True, False)
        c = -1
        GoTo L7

L6:
        fnDebug("CSUP G C ", 5, False, True, True, False)
        ' Outside testing c is still the -7373 start value here, so the level is taken with Val
        ' from MyCustLevelAR at the matched index.
        If MyTesting = False Then If c < 0 Then c = Val(MyCustLevelAR(ck))

        MyDate = ""
        pvTrial = False
        If MyTesting Then
            MyDate = ""
            pvTrial = False
        End If

L7:
        fnDebug("CSUP Exit " & CStr(c) & CStr(pvTrial) & " " & CStr(IsSampleCompany) & " TestCustomerNmFound=" & CStr(TestCustomerNmFound), 5, False, True, True, False)

        Return c
' Errors here close the program through CloseWmsg with the error text, WhereAT and the stack
' trace.
L8:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Customer Set up Err=" & CStr(Ern) & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace
        If MyTesting Then Stop : Resume
        CloseWmsg(Msg)
    End Function
#End Region
#Region "other"

    ''' <summary>
    ''' pAR is replaced by a new 17-slot array (indexes 0 to 16) on every call, even for empty
    ''' input.
    ''' </summary>
    Function PutAddrIntoAR(ByRef pS As Object, ByRef pAR As Object) As Boolean
        On Error GoTo L0

        Dim tS As String = Trim(pS)
        pAR = New Object(16) {}
        If tS = "" Then Return False

        ' The untrimmed input is split on NL into the module-level sAR, not into pAR.
        sAR = Split(pS, NL)

        Return False
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Put Addr Into AR Err=" & CStr(Ern) & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace
        If MyTesting Then Stop : Resume
        CloseWmsg(Msg)
    End Function
#End Region

#Region "File Handling"
    ''' <summary>
    ''' Sends lines queued in saveAR to the redo file and empties the queue; returns True after a
    ''' flush and False when redo is turned off or an error is trapped.
    ''' </summary>
    Function WriteRedo() As Boolean
        On Error GoTo L0

        ' Nothing is written, and the queue is kept, unless the main form's redo check box is
        ' checked.
        If frmMain.chks(chksCreateRedoFileEn).CheckState <> CheckState.Checked Then Return False
        ' A file number of 0 means no redo file is open yet.
        If iFnoRedo = 0 Then
            OpenRedo()
        End If
        Dim j As Short
        Dim s As String
        For j = 0 To saveNdx - 1
            s = saveAR(j)
            ' Empty entries and entries whose first four characters equal Ts4 are left out of the
            ' file.
            If s <> "" And Left(s, 4) <> Ts4 Then PrintLine(iFnoRedo, s)
        Next
        WriteRedo = True
        saveNdx = 0
        ' ReDim without Preserve clears the queue and leaves 21 empty slots for the next batch.
        ReDim saveAR(saveNdx + 20)

        Exit Function
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Write Redo  Err=" & CStr(Ern) & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, True, False, True, False)

    End Function
#End Region
End Module
