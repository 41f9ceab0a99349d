Option Strict Off
Option Explicit On

' Special settings read by the import, SQL and results code (frmSpecial.chk..., txtDB...).
Partial Friend Class frmSpecial
  Inherits System.Windows.Forms.Form

  Private Sub cmdReturn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReturn.Click
    Me.Hide()
  End Sub

  Private Sub frmSpecial_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    ' The values stay in the controls for the whole run, so a close only hides the form.
    If eventArgs.CloseReason = CloseReason.UserClosing Then
      Me.Hide()
      eventArgs.Cancel = True
    End If
  End Sub
End Class
