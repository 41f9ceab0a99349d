<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmReadMe
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents lstReadMe As System.Windows.Forms.ListBox
	Public WithEvents cmdDeclined As System.Windows.Forms.Button
	Public WithEvents cmdAccept As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmReadMe))
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.lstReadMe = New System.Windows.Forms.ListBox
		Me.cmdDeclined = New System.Windows.Forms.Button
		Me.cmdAccept = New System.Windows.Forms.Button
		Me.SuspendLayout()
		Me.ToolTip1.Active = True
		Me.Text = "Form1"
		Me.ClientSize = New System.Drawing.Size(685, 363)
		Me.Location = New System.Drawing.Point(4, 23)
		Me.Icon = CType(resources.GetObject("frmReadMe.Icon"), System.Drawing.Icon)
		Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
		Me.Visible = False
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
		Me.ControlBox = True
		Me.Enabled = True
		Me.KeyPreview = False
		Me.MaximizeBox = True
		Me.MinimizeBox = True
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = True
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "frmReadMe"
		Me.lstReadMe.Size = New System.Drawing.Size(593, 332)
		Me.lstReadMe.Location = New System.Drawing.Point(8, 24)
		Me.lstReadMe.TabIndex = 2
		Me.lstReadMe.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstReadMe.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstReadMe.BackColor = System.Drawing.SystemColors.Window
		Me.lstReadMe.CausesValidation = True
		Me.lstReadMe.Enabled = True
		Me.lstReadMe.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstReadMe.IntegralHeight = True
		Me.lstReadMe.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstReadMe.SelectionMode = System.Windows.Forms.SelectionMode.One
		Me.lstReadMe.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstReadMe.Sorted = False
		Me.lstReadMe.TabStop = True
		Me.lstReadMe.Visible = True
		Me.lstReadMe.MultiColumn = False
		Me.lstReadMe.Name = "lstReadMe"
		Me.cmdDeclined.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmdDeclined.Text = "Declined"
		Me.cmdDeclined.Size = New System.Drawing.Size(57, 41)
		Me.cmdDeclined.Location = New System.Drawing.Point(616, 136)
		Me.cmdDeclined.TabIndex = 1
		Me.cmdDeclined.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDeclined.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDeclined.CausesValidation = True
		Me.cmdDeclined.Enabled = True
		Me.cmdDeclined.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDeclined.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDeclined.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDeclined.TabStop = True
		Me.cmdDeclined.Name = "cmdDeclined"
		Me.cmdAccept.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmdAccept.Text = "Accept"
		Me.cmdAccept.Size = New System.Drawing.Size(57, 41)
		Me.cmdAccept.Location = New System.Drawing.Point(616, 72)
		Me.cmdAccept.TabIndex = 0
		Me.cmdAccept.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAccept.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAccept.CausesValidation = True
		Me.cmdAccept.Enabled = True
		Me.cmdAccept.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAccept.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAccept.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAccept.TabStop = True
		Me.cmdAccept.Name = "cmdAccept"
		Me.Controls.Add(lstReadMe)
		Me.Controls.Add(cmdDeclined)
		Me.Controls.Add(cmdAccept)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region
End Class
