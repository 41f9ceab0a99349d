<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmSplash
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
  Public WithEvents lblTitle As System.Windows.Forms.Label
  Public WithEvents lblMsg As System.Windows.Forms.Label
  'NOTE: The following procedure is required by the Windows Form Designer
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.lblTitle = New System.Windows.Forms.Label()
    Me.lblMsg = New System.Windows.Forms.Label()
    Me.SuspendLayout()
    '
    'lblTitle
    '
    Me.lblTitle.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblTitle.Location = New System.Drawing.Point(12, 30)
    Me.lblTitle.Name = "lblTitle"
    Me.lblTitle.Size = New System.Drawing.Size(376, 30)
    Me.lblTitle.TabIndex = 0
    Me.lblTitle.Text = "LanviTo"
    Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblMsg
    '
    Me.lblMsg.Location = New System.Drawing.Point(12, 80)
    Me.lblMsg.Name = "lblMsg"
    Me.lblMsg.Size = New System.Drawing.Size(376, 20)
    Me.lblMsg.TabIndex = 1
    Me.lblMsg.Text = "Loading"
    Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'frmSplash
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(400, 130)
    Me.ControlBox = False
    Me.Controls.Add(Me.lblTitle)
    Me.Controls.Add(Me.lblMsg)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Name = "frmSplash"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.ResumeLayout(False)
  End Sub
#End Region
End Class
