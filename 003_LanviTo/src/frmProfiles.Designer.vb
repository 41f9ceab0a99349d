<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmProfiles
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
  Public WithEvents lstProfiles As System.Windows.Forms.ListBox
  Public WithEvents cmdOK As System.Windows.Forms.Button
  Public WithEvents cmdNoProfile As System.Windows.Forms.Button
  'NOTE: The following procedure is required by the Windows Form Designer
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.lblMsg = New System.Windows.Forms.Label()
    Me.lstProfiles = New System.Windows.Forms.ListBox()
    Me.cmdOK = New System.Windows.Forms.Button()
    Me.cmdNoProfile = New System.Windows.Forms.Button()
    Me.SuspendLayout()
    '
    'lblMsg
    '
    Me.lblMsg.Location = New System.Drawing.Point(12, 9)
    Me.lblMsg.Name = "lblMsg"
    Me.lblMsg.Size = New System.Drawing.Size(300, 20)
    Me.lblMsg.TabIndex = 0
    Me.lblMsg.Text = "Choose the profile to run"
    '
    'lstProfiles
    '
    Me.lstProfiles.FormattingEnabled = True
    Me.lstProfiles.Location = New System.Drawing.Point(12, 32)
    Me.lstProfiles.Name = "lstProfiles"
    Me.lstProfiles.Size = New System.Drawing.Size(300, 160)
    Me.lstProfiles.TabIndex = 1
    '
    'cmdOK
    '
    Me.cmdOK.Location = New System.Drawing.Point(92, 202)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.Size = New System.Drawing.Size(100, 28)
    Me.cmdOK.TabIndex = 2
    Me.cmdOK.Text = "Use Profile"
    Me.cmdOK.UseVisualStyleBackColor = True
    '
    'cmdNoProfile
    '
    Me.cmdNoProfile.Location = New System.Drawing.Point(212, 202)
    Me.cmdNoProfile.Name = "cmdNoProfile"
    Me.cmdNoProfile.Size = New System.Drawing.Size(100, 28)
    Me.cmdNoProfile.TabIndex = 3
    Me.cmdNoProfile.Text = "No Profile"
    Me.cmdNoProfile.UseVisualStyleBackColor = True
    '
    'frmProfiles
    '
    Me.AcceptButton = Me.cmdOK
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.cmdNoProfile
    Me.ClientSize = New System.Drawing.Size(324, 242)
    Me.Controls.Add(Me.lblMsg)
    Me.Controls.Add(Me.lstProfiles)
    Me.Controls.Add(Me.cmdOK)
    Me.Controls.Add(Me.cmdNoProfile)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmProfiles"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Profiles"
    Me.ResumeLayout(False)
  End Sub
#End Region
End Class
