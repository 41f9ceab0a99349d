<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmTimerLogoff
  Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
  <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
    MyBase.New()
    'This call is required by the Windows Form Designer.
    InitializeComponent()
  End Sub
  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
    If Disposing Then
      If Not components Is Nothing Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(Disposing)
  End Sub
  Private components As System.ComponentModel.IContainer
  Public WithEvents lblMsg As System.Windows.Forms.Label
  Public WithEvents cmdStayConnected As System.Windows.Forms.Button
  Public WithEvents cmdLogoffNow As System.Windows.Forms.Button
  Public WithEvents tmrCountDown As System.Windows.Forms.Timer
  'NOTE: The following procedure is required by the Windows Form Designer
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Me.lblMsg = New System.Windows.Forms.Label()
    Me.cmdStayConnected = New System.Windows.Forms.Button()
    Me.cmdLogoffNow = New System.Windows.Forms.Button()
    Me.tmrCountDown = New System.Windows.Forms.Timer(Me.components)
    Me.SuspendLayout()
    '
    'lblMsg
    '
    Me.lblMsg.Location = New System.Drawing.Point(12, 12)
    Me.lblMsg.Name = "lblMsg"
    Me.lblMsg.Size = New System.Drawing.Size(336, 48)
    Me.lblMsg.TabIndex = 0
    Me.lblMsg.Text = "No activity - logging off"
    '
    'cmdStayConnected
    '
    Me.cmdStayConnected.Location = New System.Drawing.Point(112, 72)
    Me.cmdStayConnected.Name = "cmdStayConnected"
    Me.cmdStayConnected.Size = New System.Drawing.Size(110, 28)
    Me.cmdStayConnected.TabIndex = 1
    Me.cmdStayConnected.Text = "Stay Connected"
    Me.cmdStayConnected.UseVisualStyleBackColor = True
    '
    'cmdLogoffNow
    '
    Me.cmdLogoffNow.Location = New System.Drawing.Point(238, 72)
    Me.cmdLogoffNow.Name = "cmdLogoffNow"
    Me.cmdLogoffNow.Size = New System.Drawing.Size(110, 28)
    Me.cmdLogoffNow.TabIndex = 2
    Me.cmdLogoffNow.Text = "Log Off Now"
    Me.cmdLogoffNow.UseVisualStyleBackColor = True
    '
    'tmrCountDown
    '
    Me.tmrCountDown.Interval = 1000
    '
    'frmTimerLogoff
    '
    Me.AcceptButton = Me.cmdStayConnected
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(360, 112)
    Me.Controls.Add(Me.lblMsg)
    Me.Controls.Add(Me.cmdStayConnected)
    Me.Controls.Add(Me.cmdLogoffNow)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmTimerLogoff"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Idle Log Off"
    Me.TopMost = True
    Me.ResumeLayout(False)
  End Sub
#End Region
End Class
