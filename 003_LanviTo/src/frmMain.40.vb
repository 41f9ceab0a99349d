Option Strict Off
Option Explicit On

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Menus"
    Private Sub mnuSaveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveSettings.Click
        ' The same save as the Save Settings button.
        cmdSaveSettings_Click(sender, e)
    End Sub

    Private Sub mnuXtraSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXtraSettings.Click, mnuToolsOptions.Click
        ' As mnuSettingsBase: ShowDialog throws on a form that is already visible.
        If FormSettings.Visible Then FormSettings.Hide()
        If (FormSettings.Logical_Form_Load) Then Microsoft.VisualBasic.Compatibility.VB6.ShowForm(FormSettings, Microsoft.VisualBasic.Compatibility.VB6.FormShowConstants.Modal)
    End Sub

    Private Sub mnuFTPSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFTPSettings.Click
        If FormFTPSettings.Visible Then FormFTPSettings.Hide()
        If (FormFTPSettings.Logical_Form_Load) Then Microsoft.VisualBasic.Compatibility.VB6.ShowForm(FormFTPSettings, Microsoft.VisualBasic.Compatibility.VB6.FormShowConstants.Modal)
    End Sub

    Private Sub mnuEditInternal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditInternal.Click
        If FormInternal.Visible Then FormInternal.Hide()
        If (FormInternal.Logical_Form_Load) Then Microsoft.VisualBasic.Compatibility.VB6.ShowForm(FormInternal, Microsoft.VisualBasic.Compatibility.VB6.FormShowConstants.Modal)
    End Sub

    Private Sub mnuFolderMonitorStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFolderMonitorStart.Click
        If thisPV < 7 Then
            MsgBox("Sorry, Folder Monitoring is only supported in our Gold Edition or Higher ")
            Return
        End If
        ' Ticking the settings box runs its disposition and folder checks and the "Start Now?"
        ' prompt; it is cleared first so that an already ticked box is checked again.
        FormSettings.chkFolderMonitoringActive.Checked = False
        FormSettings.chkFolderMonitoringActive.Checked = True
    End Sub

    Private Sub mnuFolderMonitorStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFolderMonitorStop.Click
        ' Clearing the settings box stops Timer1 and swaps the Start/Stop menus.
        FormSettings.chkFolderMonitoringActive.Checked = False
    End Sub

    Private Sub mnuAddQBCompany_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddQBCompany.Click
        ' QBOEAddCompany refuses editions below 9 itself.
        QBOEAddCompany("")
    End Sub

    Private Sub mnuQBOERegDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQBOERegDelete.Click
        retB = MsgBox("Confirm Delete All QBOE Registry Entries for " & cAppName, vbYesNo)
        If retB = vbNo Then Return
        DeleteqbOERegistryEntries(cAppName)
    End Sub
#End Region

#Region "FTP"
    Friend Sub cmdFTPDownloadOnly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFTPDownloadOnly.Click
        DoFTPDownload(False)
    End Sub

    Friend Sub cmdFTPDownloadAndImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFTPDownloadAndImport.Click
        ' The import is the Go button's, with its checks, on the files just downloaded.
        If DoFTPDownload(True) Then cmdGo.PerformClick()
    End Sub

    ''' <summary>
    ''' Runs frmFTPSettings' download, which puts the files in DataPath, with the input list
    ''' pointed at that folder. With pSelect the downloaded names are the ones selected in the list.
    ''' </summary>
    Private Function DoFTPDownload(ByVal pSelect As Boolean) As Boolean
        Dim i As Integer
        Dim sOut As String = ""
        filInput.Path = OSCommon.DataPath
        lblPath.Text = VB6CommonM.SlashAdd(filInput.Path)
        If Not FormFTPSettings.DoCmdDownloadAll(sOut) Then
            lblMsg.Text = FormFTPSettings.lblMsg.Text & " " & sOut
            Return False
        End If
        filInput.Refresh()
        If pSelect Then
            For i = 0 To filInput.Items.Count - 1
                filInput.SetSelected(i, FormFTPSettings.lstFTPFileIn.Items.Contains(filInput.Items(i)))
            Next
        End If
        Return True
    End Function
#End Region

#Region "Folder monitoring"
    ''' <summary>
    ''' Applies frmSettings' Import File Disposition to the files a monitoring run has just
    ''' imported (the selected ones), so the next scan does not import them again.
    ''' </summary>
    Private Sub DoInputFileDisposition()
        Dim FFn As String = ""
        Dim Nm As String
        Dim sStamp As String = "_" & GetDateTimeString(Nothing, Nothing, "", Nothing)
        Dim sPrefix As String = Trim(FormSettings.txtDispRenameFileWithPrefix.Text)
        Dim Names As New List(Of String)
        On Error GoTo ERH
        For Each idx As Integer In filInput.SelectedIndices
            Names.Add(filInput.Items(idx))
        Next
        With FormSettings
            For Each Nm In Names
                FFn = VB6CommonM.SlashAdd(filInput.Path) & Nm
                If Not My.Computer.FileSystem.FileExists(FFn) Then Continue For
                If .optDispDeleteFile.Checked Then
                    My.Computer.FileSystem.DeleteFile(FFn)
                ElseIf .optDispMoveFile.Checked Then
                    My.Computer.FileSystem.MoveFile(FFn, VB6CommonM.SlashAdd(.txtDispMoveToFolder.Text) & Nm, True)
                ElseIf .optDispRenameFileDone.Checked Then
                    My.Computer.FileSystem.RenameFile(FFn, Nm & ".DONE")
                ElseIf .optDispRenameFile.Checked Then
                    My.Computer.FileSystem.RenameFile(FFn, Nm & sStamp)
                ElseIf .optDispRenameFileWithPrefix.Checked And sPrefix <> "" Then
                    My.Computer.FileSystem.RenameFile(FFn, sPrefix & Nm)
                ElseIf .optDispRenameFileWithPrefixDT.Checked And sPrefix <> "" Then
                    My.Computer.FileSystem.RenameFile(FFn, sPrefix & Nm & sStamp)
                End If
                fnDebug("Input File Disposition done " & FFn, 5, False, True, True, False)
            Next
        End With
        filInput.Refresh()
        Exit Sub
ERH:
        Msg = "Input File Disposition Err=" & Err.Number & " " & Err.Description & " " & FFn
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Sub
#End Region
    ''' <summary>
    ''' The import reads the files selected in the input list, so the command line's file is
    ''' selected there: the list shows the file's folder and the file is selected.
    ''' </summary>
    Private Sub SelectFileToImport()
        Dim n As Integer = Math.Max(InStrRev(FileToImport, "\"), InStrRev(FileToImport, "/"))
        If n > 0 Then filInput.Path = Strings.Left(FileToImport, n)
        n = filInput.Items.IndexOf(Mid(FileToImport, n + 1))
        If n >= 0 Then filInput.SetSelected(n, True)
    End Sub
End Class
