Option Strict Off
Option Explicit On

' Idle log-off countdown shown by frmMain's tmrLogoff. It answers through TimerIdleLogoff: above
' zero = stay connected (the caller restores the full idle period), still at or below zero when
' the countdown runs out = log off, -200 = the user chose to log off now.
Partial Friend Class frmTimerLogoff
  Inherits System.Windows.Forms.Form

  Private Const CountDownSecs As Integer = 60
  Private SecsLeft As Integer

  Private Sub frmTimerLogoff_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.VisibleChanged
    If Me.Visible Then
      SecsLeft = CountDownSecs
      ShowSecsLeft()
      tmrCountDown.Enabled = True
    Else
      tmrCountDown.Enabled = False
    End If
  End Sub

  Private Sub ShowSecsLeft()
    lblMsg.Text = "There has been no activity. The " & AccntAP & " connection will be closed in " & SecsLeft & " seconds."
  End Sub

  Private Sub tmrCountDown_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrCountDown.Tick
    SecsLeft -= 1
    ShowSecsLeft()
    If SecsLeft <= 0 Then
      tmrCountDown.Enabled = False
      Me.Close()
    End If
  End Sub

  Private Sub cmdStayConnected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStayConnected.Click
    qbCommonQBOV3.TimerIdleLogoff = 1
    Me.Close()
  End Sub

  Private Sub cmdLogoffNow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLogoffNow.Click
    qbCommonQBOV3.TimerIdleLogoff = -200
    Me.Close()
  End Sub
End Class
