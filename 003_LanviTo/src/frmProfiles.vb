Option Strict Off
Option Explicit On

' Profile chooser shown at start when *.Apf profiles exist (frmMain DoProfiles): lists frmMain's
' cboProfiles names and answers through CommonM.ProfileName ("" = no profile).
Partial Friend Class frmProfiles
  Inherits System.Windows.Forms.Form

  Private Sub frmProfiles_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.VisibleChanged
    If Not Me.Visible Then Exit Sub
    lstProfiles.Items.Clear()
    ' Entry 0 of cboProfiles is the blank "no profile" entry.
    For Each o As Object In frmMain.cboProfiles.Items
      If CStr(o & "") <> "" Then lstProfiles.Items.Add(o.ToString)
    Next
    If lstProfiles.Items.Count > 0 Then lstProfiles.SelectedIndex = 0
  End Sub

  Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
    If lstProfiles.SelectedIndex < 0 Then Exit Sub
    CommonM.ProfileName = lstProfiles.Items(lstProfiles.SelectedIndex).ToString
    Me.Close()
  End Sub

  Private Sub lstProfiles_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstProfiles.DoubleClick
    cmdOK_Click(eventSender, eventArgs)
  End Sub

  Private Sub cmdNoProfile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNoProfile.Click
    CommonM.ProfileName = ""
    Me.Close()
  End Sub
End Class
