<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmQBCompanyWhich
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
  Public WithEvents lstCompanies As System.Windows.Forms.ListBox
  Public WithEvents cmdOpen As System.Windows.Forms.Button
  Public WithEvents cmdNone As System.Windows.Forms.Button
  'NOTE: The following procedure is required by the Windows Form Designer
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.lblMsg = New System.Windows.Forms.Label()
    Me.lstCompanies = New System.Windows.Forms.ListBox()
    Me.cmdOpen = New System.Windows.Forms.Button()
    Me.cmdNone = New System.Windows.Forms.Button()
    Me.SuspendLayout()
    '
    'lblMsg
    '
    Me.lblMsg.Location = New System.Drawing.Point(12, 9)
    Me.lblMsg.Name = "lblMsg"
    Me.lblMsg.Size = New System.Drawing.Size(360, 20)
    Me.lblMsg.TabIndex = 0
    Me.lblMsg.Text = "Choose the company to open"
    '
    'lstCompanies
    '
    Me.lstCompanies.FormattingEnabled = True
    Me.lstCompanies.Location = New System.Drawing.Point(12, 32)
    Me.lstCompanies.Name = "lstCompanies"
    Me.lstCompanies.Size = New System.Drawing.Size(360, 160)
    Me.lstCompanies.TabIndex = 1
    '
    'cmdOpen
    '
    Me.cmdOpen.Location = New System.Drawing.Point(152, 202)
    Me.cmdOpen.Name = "cmdOpen"
    Me.cmdOpen.Size = New System.Drawing.Size(100, 28)
    Me.cmdOpen.TabIndex = 2
    Me.cmdOpen.Text = "Open"
    Me.cmdOpen.UseVisualStyleBackColor = True
    '
    'cmdNone
    '
    Me.cmdNone.Location = New System.Drawing.Point(272, 202)
    Me.cmdNone.Name = "cmdNone"
    Me.cmdNone.Size = New System.Drawing.Size(100, 28)
    Me.cmdNone.TabIndex = 3
    Me.cmdNone.Text = "Open None"
    Me.cmdNone.UseVisualStyleBackColor = True
    '
    'frmQBCompanyWhich
    '
    Me.AcceptButton = Me.cmdOpen
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.cmdNone
    Me.ClientSize = New System.Drawing.Size(384, 242)
    Me.Controls.Add(Me.lblMsg)
    Me.Controls.Add(Me.lstCompanies)
    Me.Controls.Add(Me.cmdOpen)
    Me.Controls.Add(Me.cmdNone)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmQBCompanyWhich"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Which Company"
    Me.ResumeLayout(False)
  End Sub
#End Region
End Class
