Option Strict Off
Option Explicit On

' Start-up splash; frmMain's Logical_Form_Load closes it once the main form is complete.
Partial Friend Class frmSplash
  Inherits System.Windows.Forms.Form

  Private Sub frmSplash_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
    lblTitle.Text = My.Application.Info.Title
  End Sub
End Class
