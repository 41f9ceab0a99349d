Option Strict Off
Option Explicit On

Partial Friend Class frmSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>Run once from Dispose: the form is only hidden, as frmInternal's is.</summary>
    Private Sub Form_Terminate_Renamed()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' The set-up the Load event does, for Logical_Form_Load, which fills the form before it is
    ''' first shown.
    ''' </summary>
    Private Sub SettingsDoRestOfLoad()
        lblMsg.Text = ""
        lblCopyRight.Text = My.Application.Info.Copyright
        OrigcboAccntWidth = Compatibility.VB6.PixelsToTwipsX(cboAccntIncome.Width)
    End Sub

    ''' <summary>
    ''' Closing the window hides the form and keeps it, as Return does; settings are saved by the
    ''' Close and Save buttons.
    ''' </summary>
    Private Sub frmSettings_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If eventArgs.CloseReason = CloseReason.UserClosing Then eventArgs.Cancel = True
        Me.Hide()
    End Sub
    Private Sub frmSettings_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Hide()
    End Sub

    Private Sub SSTab1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SSTab1.DoubleClick
        cboReset()
    End Sub
    Private Sub SSTab1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SSTab1.SelectedIndexChanged
        If lblMsg IsNot Nothing Then lblMsg.Text = ""
    End Sub

    Private Sub chkHeaderDetailFillIgnore_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _chkHeaderDetailFillIgnore_0.CheckStateChanged, _chkHeaderDetailFillIgnore_1.CheckStateChanged
        If MainComplete Then iniChanged = True
    End Sub

    Private Sub txtDispMoveToFolder_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDispMoveToFolder.TextChanged
        If MainComplete Then iniChanged = True
    End Sub
    ''' <summary>Folder monitoring moves done files here, so the folder must exist.</summary>
    Private Sub txtDispMoveToFolder_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtDispMoveToFolder.Validating
        txtDispMoveToFolder.Text = Trim(txtDispMoveToFolder.Text)
        If MainComplete = False OrElse txtDispMoveToFolder.Text = "" Then Exit Sub
        If My.Computer.FileSystem.DirectoryExists(txtDispMoveToFolder.Text) = False Then
            lblMsg.Text = "Move to folder is invalid " & txtDispMoveToFolder.Text
            MsgBox(lblMsg.Text, MsgBoxStyle.OkOnly)
        End If
    End Sub
    ''' <summary>The monitoring timer takes 10 to 86400 seconds (chkFolderMonitoringActive).</summary>
    Private Sub txtFolderMonitoringSecs_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtFolderMonitoringSecs.Validating
        Dim s As String = ""
        txtFolderMonitoringSecs.Text = Trim(txtFolderMonitoringSecs.Text)
        If MainComplete = False Then Exit Sub
        If CheckNumerics(txtFolderMonitoringSecs.Text, 10, 86400, False, False, True, -5, False, s) = False Then
            eventArgs.Cancel = True
            MsgBox("Invalid - must be numeric between " & 10 & " " & 86400 & " " & s, MsgBoxStyle.OkOnly)
        End If
    End Sub
End Class
