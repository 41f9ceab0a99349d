' Holds the FTP settings form's load logic and a small persistence scheme for three controls: a
' date picker, a last-file date and a last file name. On the first logical load, settings come
' from the INI file, and then the saved control file overwrites those three controls, so the
' file's values win. WriteCtlCollectionSub stores each control in ControlCollection2Write as a
' "Name=Text" line, and ReadCtlCollectionSub pushes such lines back into the controls with
' matching names. Both need ControlCollection2Write to be built first, which Logical_Form_Load
' does before its read. Every procedure shares one error pattern: in testing it stops and retries
' the failing line, and otherwise it reports through DoErrorsNoReturn.
Partial Public Class frmFTPSettings
    Inherits System.Windows.Forms.Form

    Public WithEvents optDispMoveFile As System.Windows.Forms.RadioButton
    Public WithEvents txtFTPDispMoveToFolder As System.Windows.Forms.TextBox
    Public WithEvents optFTPDispRenameFileDone As System.Windows.Forms.RadioButton
    Public WithEvents txtDispRenameFileWithExtension As System.Windows.Forms.TextBox
    Public WithEvents optFTPDispRenameFileTo As System.Windows.Forms.RadioButton
    Public WithEvents txtFTPSourceSelectionExtension As System.Windows.Forms.TextBox
    Public WithEvents cmdReturn As System.Windows.Forms.Button
    Public WithEvents cmdTest As System.Windows.Forms.Button

    Public Ern&
    Public Msg$
    Public sAR() As String

    ''' <summary>
    ''' Runs the one-time setup guarded by iniRead and returns True on success; the error path ends
    ''' with Return Nothing, which a Boolean function returns as False.
    ''' </summary>
    Public Function Logical_Form_Load() As Boolean
        Const ThisFm& = 0
        Dim i% = ThisFm
        Dim BP$ = ThisFm
        On Error GoTo L0
        Me.lstFTPFileIn.Items.Clear()


        ' ReadIni must run before ReadCtlCollectionSub, so the control-file values replace
        ' whatever the INI put into the same three controls.
        If Not iniRead Then
            CommonM.CreateCtlCollection(Me, -3)
            cboFTPSelectRule.Items.Clear()
            cboFTPSelectRule.Items.Add(" ")
            cboFTPSelectRule.Items.Add(FTPRuleMWFcon)

            CommonM.ReadIni(Me, True, True, Nothing, False)
            iniRead = True

            ' Each control's Name is its collection key, which is how ReadCtlCollectionSub finds a
            ' control from the text before "=".
            ControlCollection2Write = New Collection
            ControlCollection2Write.Add(item:=dtpFTPSourceSelectionFromDateLast,
                                            Key:=dtpFTPSourceSelectionFromDateLast.Name)
            ControlCollection2Write.Add(item:=dtpFTPLastFile,
                                            Key:=dtpFTPLastFile.Name)
            ControlCollection2Write.Add(item:=txtFTPLastFn,
                                            Key:=txtFTPLastFn.Name)
            If Not ReadCtlCollectionSub() Then
                i = i
            End If

        End If

        Return True

L0:
        Ern = Err().Number
        Erd = Err().Description
        Msg = "Frm FTP Settings LFL Err=" & CStr(Ern) & " " & Erd
        If MyTesting Then
            Stop
            ' Resume without a label re-executes the statement that failed, so a tester can fix
            ' state at the Stop and retry.
            Resume
        End If
        CommonM.CloseWmsg(Msg)
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITICAL" & ControlChars.Tab &
                                        Msg,
                                        "Click YES to continue, NO to terminate",
                                        MsgBoxStyle.YesNo, 7, True, False, True, False)
        ' After the error dialog, CloseEnd is called, so Return Nothing runs only if CloseEnd
        ' comes back.
        CommonM.CloseEnd()
        Return Nothing
    End Function

    Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click
        Const ThisProc& = 0, MySub = "cmdTest_Click"
        Dim p% = 0, PP% = 0, ppp% = 0, BP$ = Nothing
        Dim s1$ = Nothing, ss$ = Nothing
        Dim s0$ = Nothing, s2$ = Nothing

        ' Reloads the saved values into the controls, discarding any unsaved edits to them.
        p = ControlCollection2Write.Count
        If Not ReadCtlCollectionSub() Then p = p
    End Sub

#Region "Extra Code"
    ''' <summary>
    ''' Returns True once all lines are written; on error it sets pOutReason and falls out without a
    ''' Return, so the caller gets False.
    ''' </summary>
    Public Function WriteCtlCollectionSub(Optional ByRef pOutReason As Object = Nothing) As Boolean
        Const ThisFm& = 0
        Dim Nxt% = ThisFm
        Dim CtlN$ = ThisFm
        Dim CtlFFN As Short = CShort(FreeFile())
        On Error GoTo L0
        TheFFN = OSCommon.CTLPath & CtlFN
        FileOpen(CtlFFN, TheFFN, OpenMode.Output)
        For Each CTL In ControlCollection2Write
            ' Example: txtFTPLastFn holding "a.txt" is written as "txtFTPLastFn=a.txt".
            CtlN = CTL.Name & "=" & CTL.Text
            PrintLine(CtlFFN, CtlN)
        Next
        FileClose(CtlFFN)
        Return True

L0:
        Ern = Err().Number
        Erd = Err().Description
        Msg = "Write Ctl Collection Err=" & CStr(Ern) & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        pOutReason = Msg
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITICAL" & ControlChars.Tab &
                                        Msg,
                                        "Click YES to continue, NO to terminate",
                                        MsgBoxStyle.YesNo, 7, True, False, True, False)
    End Function

    ''' <summary>
    ''' A missing file is not an error: it records the reason, logs it and still returns True with
    ''' the controls unchanged.
    ''' </summary>
    Public Function ReadCtlCollectionSub(Optional ByRef pOutReason As Object = Nothing) As Boolean
        Const ThisFm& = 0
        Dim Nxt% = ThisFm
        Dim CtlN$ = ThisFm
        Dim CtlFFN As Short = CShort(FreeFile())
        On Error GoTo L0
        TheFFN = OSCommon.CTLPath & CtlFN
        If Not My.Computer.FileSystem.FileExists(TheFFN) Then
            pOutReason = "FTP Control file not found " & TheFFN
            CommonM.fnDebug(pOutReason, 5, False, True, True, False)
        Else
            FileOpen(CtlFFN, TheFFN, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            While Not EOF(CtlFFN)
                CtlN = LineInput(CtlFFN)
                CommonM.fnDebug("FTP Control file rec=" & CtlN, 5, False, True, True, False)
                ' Split on "=" gives two parts for "txtFTPLastFn=a.txt", so UBound is 1. A text
                ' containing "=" gives more parts and the whole line is skipped, leaving that
                ' control as it was.
                sAR = Split(CtlN, "=")
                sarCnt = UBound(sAR)
                If sarCnt = 1 Then
                    ' Indexing a VB Collection with a key it lacks raises an error rather than
                    ' returning Nothing, so an unknown name in the file goes to L0.
                    CTL = ControlCollection2Write(sAR(0))
                    If CTL IsNot Nothing Then CTL.Text = sAR(1)
                End If
            End While
            FileClose(CtlFFN)
        End If

        Return True

L0:
        Ern = Err().Number
        Erd = Err().Description
        Msg = "Read Ctl Collection Err=" & CStr(Ern) & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        pOutReason = Msg
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITICAL" & ControlChars.Tab &
                                        Msg,
                                        "Click YES to continue, NO to terminate",
                                        MsgBoxStyle.YesNo, 7, True, False, True, False)

    End Function
#End Region

    Private Sub frmFTPSettings_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Static in an instance method keeps one flag per form instance, so checkbox defaults and
        ' tab removal happen once even if Load fires again.
        Static LoadOnceOnly As Boolean
        Const ThisProc& = 0, MySub = "frmFTPSettings_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load"
        Dim i% = 0, HdrText$ = ThisProc
        On Error GoTo L1
        Me.lstFTPFileIn.Items.Clear()

        If Not LoadOnceOnly Then
            LoadOnceOnly = True
            ' Set all checkboxes to checked
            For i = 0 To lstFolderToUse.Items.Count - 1
                lstFolderToUse.SetItemChecked(i, value:=True)
            Next
            ' Set visible options for programmer, testing and internal only use
            CommonM.SetPVEnables(Me, ToolTip1, "for testing", True, False, False, "internal use")
            Me.Enabled = True ' the form's own "(For Testing Only)" mark (Tag, tool tip) must not lock the whole form opened from Edit > FTP Settings

            If Not MyTesting Then
                ' Loops over an ArrayList copy because removing pages from TabPages while
                ' enumerating it directly would raise an error.
                For Each CommonM.TabPage In New ArrayList(Me.SSTab1.TabPages)
                    HdrText = CommonM.TabPage.Text.ToLower
                    ' Example: "Tab 3" lowercases to "tab 3" and "Internal Setup" starts with
                    ' "internal"; both pages are removed.
                    If HdrText.StartsWith("tab ") Or
                            Strings.Left(HdrText, 8) = "internal" Or
                            HdrText.StartsWith("tabpage") Or
                            HdrText.Contains("not used") Then
                        Me.SSTab1.TabPages.Remove(CommonM.TabPage)
                    End If
                Next
            End If
        End If

        Me.lblMsg.Text = Nothing

L0:
        Exit Sub

L1:
        Ern = Err().Number
        Erd = Err().Description
        Msg = "Frm FTP Settings Err=" & CStr(Ern) & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITICAL" & ControlChars.Tab &
                                        Msg,
                                        "Click YES to continue, NO to terminate",
                                        MsgBoxStyle.YesNo, 7, True, False, True, False)
        ' Resume L0 clears the error state and leaves through Exit Sub, so a failed load still
        ' lets the form open.
        Resume L0
    End Sub

    Private Sub cmdDownloadAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDownloadAll.Click
        Dim s$ = Nothing
        ' s starts as Nothing and is the only value passed to DoCmdDownloadAll.
        DoCmdDownloadAll(s)
    End Sub

End Class
