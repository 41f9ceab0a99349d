Option Strict Off
Option Explicit On

' Edit > Base Settings: the [frmSettingsBase] section of the ini (each control's Tag is its ini key).
Partial Friend Class frmSettingsBase
  Inherits System.Windows.Forms.Form

  Private iniRead As Boolean

  ''' <summary>
  ''' Builds the control list and reads the [frmSettingsBase] ini section once; later calls do
  ''' nothing. Always returns True.
  ''' </summary>
  Public Function Logical_Form_Load() As Boolean
    If Not iniRead Then
      ' The ini code saves and sets a date picker's Text, which Mono's picker gives and takes only
      ' once its window handle exists (the form itself may stay hidden).
      For Each DTP As DateTimePicker In New DateTimePicker() {dtpCacheLastQDate, dtpCacheLastQTime, dtpCacheTransDaysBack}
        If Not DTP.IsHandleCreated Then DTP.Handle.ToString()
      Next
      CommonM.CreateCtlCollection((Me), -3)
      CommonM.ReadIni((Me), True, True, Nothing, False)
      iniRead = True
    End If
    Return True
  End Function

  Private Sub cmdSaveSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveSettings.Click
    CommonM.iniChanged = True
    CommonM.SaveSettings(Nothing, False, "")
    lblMsg.Text = "Settings Saved"
  End Sub

  Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
    CommonM.iniChanged = True
    CommonM.SaveSettings(Nothing, False, "")
    Me.Hide()
  End Sub

  Private Sub cmdReturn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReturn.Click
    Me.Hide()
  End Sub

  Private Sub frmSettingsBase_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    ' The settings stay in the controls for the whole run, so a close only hides the form.
    If eventArgs.CloseReason = CloseReason.UserClosing Then
      Me.Hide()
      eventArgs.Cancel = True
    End If
  End Sub
End Class
