<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmBox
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
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents _cmds_5 As System.Windows.Forms.Button
    Public WithEvents _cmds_4 As System.Windows.Forms.Button
    Public WithEvents _cmds_3 As System.Windows.Forms.Button
    Public WithEvents _cmds_2 As System.Windows.Forms.Button
    Public WithEvents _cmds_1 As System.Windows.Forms.Button
    Public WithEvents chkHide As System.Windows.Forms.CheckBox
    Public WithEvents _Option1_2 As System.Windows.Forms.RadioButton
    Public WithEvents _Option1_1 As System.Windows.Forms.RadioButton
    Public WithEvents _Option1_0 As System.Windows.Forms.RadioButton
    Public WithEvents _Check1_2 As System.Windows.Forms.CheckBox
    Public WithEvents _Check1_1 As System.Windows.Forms.CheckBox
    Public WithEvents _Check1_0 As System.Windows.Forms.CheckBox
    Public WithEvents _Combo1_2 As System.Windows.Forms.ComboBox
    Public WithEvents _Combo1_1 As System.Windows.Forms.ComboBox
    Public WithEvents _Combo1_0 As System.Windows.Forms.ComboBox
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents chkDontAskAgain As System.Windows.Forms.CheckBox
    Public WithEvents _cmds_0 As System.Windows.Forms.Button
    Public WithEvents _lbl_3 As System.Windows.Forms.Label
    Public WithEvents _lbl_2 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents _lbl_1 As System.Windows.Forms.Label
    Public WithEvents _lbl_0 As System.Windows.Forms.Label
    Public WithEvents Check1 As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Public WithEvents Combo1 As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents Option1 As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents cmds As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
    Public WithEvents lbl As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmBox))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me._cmds_5 = New System.Windows.Forms.Button()
        Me._cmds_4 = New System.Windows.Forms.Button()
        Me._cmds_3 = New System.Windows.Forms.Button()
        Me._cmds_2 = New System.Windows.Forms.Button()
        Me._cmds_1 = New System.Windows.Forms.Button()
        Me.chkHide = New System.Windows.Forms.CheckBox()
        Me._Option1_2 = New System.Windows.Forms.RadioButton()
        Me._Option1_1 = New System.Windows.Forms.RadioButton()
        Me._Option1_0 = New System.Windows.Forms.RadioButton()
        Me._Check1_2 = New System.Windows.Forms.CheckBox()
        Me._Check1_1 = New System.Windows.Forms.CheckBox()
        Me._Check1_0 = New System.Windows.Forms.CheckBox()
        Me._Combo1_2 = New System.Windows.Forms.ComboBox()
        Me._Combo1_1 = New System.Windows.Forms.ComboBox()
        Me._Combo1_0 = New System.Windows.Forms.ComboBox()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.chkDontAskAgain = New System.Windows.Forms.CheckBox()
        Me._cmds_0 = New System.Windows.Forms.Button()
        Me._lbl_3 = New System.Windows.Forms.Label()
        Me._lbl_2 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me._lbl_1 = New System.Windows.Forms.Label()
        Me._lbl_0 = New System.Windows.Forms.Label()
        Me.Check1 = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(components)
        Me.Combo1 = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(components)
        Me.Option1 = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(components)
        Me.cmds = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(components)
        Me.lbl = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.Active = True
        CType(Me.Check1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Combo1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Option1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Text = "Form1"
        Me.ClientSize = New System.Drawing.Size(802, 77)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.ControlBox = False
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Icon = CType(resources.GetObject("frmBox.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
        Me.Visible = False
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Enabled = True
        Me.KeyPreview = False
        Me.MinimizeBox = True
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = True
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "frmBox"
        Me._cmds_5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me._cmds_5.Text = "c"
        Me._cmds_5.Size = New System.Drawing.Size(41, 25)
        Me._cmds_5.Location = New System.Drawing.Point(512, 8)
        Me._cmds_5.TabIndex = 21
        Me._cmds_5.Visible = False
        Me._cmds_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmds_5.BackColor = System.Drawing.SystemColors.Control
        Me._cmds_5.CausesValidation = True
        Me._cmds_5.Enabled = True
        Me._cmds_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmds_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmds_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmds_5.TabStop = True
        Me._cmds_5.Name = "_cmds_5"
        Me._cmds_4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me._cmds_4.Text = "c"
        Me._cmds_4.Size = New System.Drawing.Size(41, 25)
        Me._cmds_4.Location = New System.Drawing.Point(472, 8)
        Me._cmds_4.TabIndex = 20
        Me._cmds_4.Visible = False
        Me._cmds_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmds_4.BackColor = System.Drawing.SystemColors.Control
        Me._cmds_4.CausesValidation = True
        Me._cmds_4.Enabled = True
        Me._cmds_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmds_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmds_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmds_4.TabStop = True
        Me._cmds_4.Name = "_cmds_4"
        Me._cmds_3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me._cmds_3.Text = "c"
        Me._cmds_3.Size = New System.Drawing.Size(41, 25)
        Me._cmds_3.Location = New System.Drawing.Point(432, 8)
        Me._cmds_3.TabIndex = 19
        Me._cmds_3.Visible = False
        Me._cmds_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmds_3.BackColor = System.Drawing.SystemColors.Control
        Me._cmds_3.CausesValidation = True
        Me._cmds_3.Enabled = True
        Me._cmds_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmds_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmds_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmds_3.TabStop = True
        Me._cmds_3.Name = "_cmds_3"
        Me._cmds_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me._cmds_2.Text = "c"
        Me._cmds_2.Size = New System.Drawing.Size(41, 25)
        Me._cmds_2.Location = New System.Drawing.Point(392, 8)
        Me._cmds_2.TabIndex = 18
        Me._cmds_2.Visible = False
        Me._cmds_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmds_2.BackColor = System.Drawing.SystemColors.Control
        Me._cmds_2.CausesValidation = True
        Me._cmds_2.Enabled = True
        Me._cmds_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmds_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmds_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmds_2.TabStop = True
        Me._cmds_2.Name = "_cmds_2"
        Me._cmds_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me._cmds_1.Text = "c"
        Me._cmds_1.Size = New System.Drawing.Size(41, 25)
        Me._cmds_1.Location = New System.Drawing.Point(352, 8)
        Me._cmds_1.TabIndex = 17
        Me._cmds_1.Visible = False
        Me._cmds_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmds_1.BackColor = System.Drawing.SystemColors.Control
        Me._cmds_1.CausesValidation = True
        Me._cmds_1.Enabled = True
        Me._cmds_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmds_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmds_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmds_1.TabStop = True
        Me._cmds_1.Name = "_cmds_1"
        Me.chkHide.Text = "HideBol"
        Me.chkHide.Size = New System.Drawing.Size(121, 17)
        Me.chkHide.Location = New System.Drawing.Point(16, 256)
        Me.chkHide.TabIndex = 16
        Me.chkHide.Visible = False
        Me.chkHide.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHide.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkHide.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.chkHide.BackColor = System.Drawing.SystemColors.Control
        Me.chkHide.CausesValidation = True
        Me.chkHide.Enabled = True
        Me.chkHide.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHide.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkHide.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkHide.Appearance = System.Windows.Forms.Appearance.Normal
        Me.chkHide.TabStop = True
        Me.chkHide.CheckState = System.Windows.Forms.CheckState.Unchecked
        Me.chkHide.Name = "chkHide"
        Me._Option1_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._Option1_2.Text = "Option1"
        Me._Option1_2.Size = New System.Drawing.Size(137, 17)
        Me._Option1_2.Location = New System.Drawing.Point(184, 288)
        Me._Option1_2.TabIndex = 15
        Me._Option1_2.Visible = False
        Me._Option1_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Option1_2.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._Option1_2.BackColor = System.Drawing.SystemColors.Control
        Me._Option1_2.CausesValidation = True
        Me._Option1_2.Enabled = True
        Me._Option1_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Option1_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Option1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Option1_2.Appearance = System.Windows.Forms.Appearance.Normal
        Me._Option1_2.TabStop = True
        Me._Option1_2.Checked = False
        Me._Option1_2.Name = "_Option1_2"
        Me._Option1_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._Option1_1.Text = "Option1"
        Me._Option1_1.Size = New System.Drawing.Size(137, 17)
        Me._Option1_1.Location = New System.Drawing.Point(184, 264)
        Me._Option1_1.TabIndex = 14
        Me._Option1_1.Visible = False
        Me._Option1_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Option1_1.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._Option1_1.BackColor = System.Drawing.SystemColors.Control
        Me._Option1_1.CausesValidation = True
        Me._Option1_1.Enabled = True
        Me._Option1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Option1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Option1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Option1_1.Appearance = System.Windows.Forms.Appearance.Normal
        Me._Option1_1.TabStop = True
        Me._Option1_1.Checked = False
        Me._Option1_1.Name = "_Option1_1"
        Me._Option1_0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._Option1_0.Text = "Option1"
        Me._Option1_0.Size = New System.Drawing.Size(137, 17)
        Me._Option1_0.Location = New System.Drawing.Point(184, 240)
        Me._Option1_0.TabIndex = 13
        Me._Option1_0.Visible = False
        Me._Option1_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Option1_0.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._Option1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Option1_0.CausesValidation = True
        Me._Option1_0.Enabled = True
        Me._Option1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Option1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Option1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Option1_0.Appearance = System.Windows.Forms.Appearance.Normal
        Me._Option1_0.TabStop = True
        Me._Option1_0.Checked = False
        Me._Option1_0.Name = "_Option1_0"
        Me._Check1_2.Text = "Check1"
        Me._Check1_2.Size = New System.Drawing.Size(137, 17)
        Me._Check1_2.Location = New System.Drawing.Point(8, 256)
        Me._Check1_2.TabIndex = 12
        Me._Check1_2.Visible = False
        Me._Check1_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Check1_2.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._Check1_2.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me._Check1_2.BackColor = System.Drawing.SystemColors.Control
        Me._Check1_2.CausesValidation = True
        Me._Check1_2.Enabled = True
        Me._Check1_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Check1_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Check1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Check1_2.Appearance = System.Windows.Forms.Appearance.Normal
        Me._Check1_2.TabStop = True
        Me._Check1_2.CheckState = System.Windows.Forms.CheckState.Unchecked
        Me._Check1_2.Name = "_Check1_2"
        Me._Check1_1.Text = "Check1"
        Me._Check1_1.Size = New System.Drawing.Size(137, 17)
        Me._Check1_1.Location = New System.Drawing.Point(8, 240)
        Me._Check1_1.TabIndex = 11
        Me._Check1_1.Visible = False
        Me._Check1_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Check1_1.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._Check1_1.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me._Check1_1.BackColor = System.Drawing.SystemColors.Control
        Me._Check1_1.CausesValidation = True
        Me._Check1_1.Enabled = True
        Me._Check1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Check1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Check1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Check1_1.Appearance = System.Windows.Forms.Appearance.Normal
        Me._Check1_1.TabStop = True
        Me._Check1_1.CheckState = System.Windows.Forms.CheckState.Unchecked
        Me._Check1_1.Name = "_Check1_1"
        Me._Check1_0.Text = "Check1"
        Me._Check1_0.Size = New System.Drawing.Size(137, 17)
        Me._Check1_0.Location = New System.Drawing.Point(16, 232)
        Me._Check1_0.TabIndex = 10
        Me._Check1_0.Visible = False
        Me._Check1_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Check1_0.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._Check1_0.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me._Check1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Check1_0.CausesValidation = True
        Me._Check1_0.Enabled = True
        Me._Check1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Check1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Check1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Check1_0.Appearance = System.Windows.Forms.Appearance.Normal
        Me._Check1_0.TabStop = True
        Me._Check1_0.CheckState = System.Windows.Forms.CheckState.Unchecked
        Me._Check1_0.Name = "_Check1_0"
        Me._Combo1_2.Size = New System.Drawing.Size(201, 21)
        Me._Combo1_2.Location = New System.Drawing.Point(392, 280)
        Me._Combo1_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Combo1_2.TabIndex = 9
        Me._Combo1_2.Visible = False
        Me._Combo1_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Combo1_2.BackColor = System.Drawing.SystemColors.Window
        Me._Combo1_2.CausesValidation = True
        Me._Combo1_2.Enabled = True
        Me._Combo1_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Combo1_2.IntegralHeight = True
        Me._Combo1_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Combo1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Combo1_2.Sorted = False
        Me._Combo1_2.TabStop = True
        Me._Combo1_2.Name = "_Combo1_2"
        Me._Combo1_1.Size = New System.Drawing.Size(201, 21)
        Me._Combo1_1.Location = New System.Drawing.Point(272, 216)
        Me._Combo1_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Combo1_1.TabIndex = 8
        Me._Combo1_1.Visible = False
        Me._Combo1_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Combo1_1.BackColor = System.Drawing.SystemColors.Window
        Me._Combo1_1.CausesValidation = True
        Me._Combo1_1.Enabled = True
        Me._Combo1_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Combo1_1.IntegralHeight = True
        Me._Combo1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Combo1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Combo1_1.Sorted = False
        Me._Combo1_1.TabStop = True
        Me._Combo1_1.Name = "_Combo1_1"
        Me._Combo1_0.Size = New System.Drawing.Size(201, 21)
        Me._Combo1_0.Location = New System.Drawing.Point(8, 224)
        Me._Combo1_0.TabIndex = 5
        Me._Combo1_0.Text = "Combo1"
        Me._Combo1_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Combo1_0.BackColor = System.Drawing.SystemColors.Window
        Me._Combo1_0.CausesValidation = True
        Me._Combo1_0.Enabled = True
        Me._Combo1_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Combo1_0.IntegralHeight = True
        Me._Combo1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Combo1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Combo1_0.Sorted = False
        Me._Combo1_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me._Combo1_0.TabStop = True
        Me._Combo1_0.Visible = True
        Me._Combo1_0.Name = "_Combo1_0"
        Me.Text1.AutoSize = False
        Me.Text1.Size = New System.Drawing.Size(257, 19)
        Me.Text1.Location = New System.Drawing.Point(352, 176)
        Me.Text1.TabIndex = 3
        Me.Text1.Text = "Text1"
        Me.Text1.Visible = False
        Me.Text1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text1.AcceptsReturn = True
        Me.Text1.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Text1.BackColor = System.Drawing.SystemColors.Window
        Me.Text1.CausesValidation = True
        Me.Text1.Enabled = True
        Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text1.HideSelection = True
        Me.Text1.ReadOnly = False
        Me.Text1.MaxLength = 0
        Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text1.Multiline = False
        Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text1.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Text1.TabStop = True
        Me.Text1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Text1.Name = "Text1"
        Me.chkDontAskAgain.Text = "Dont Ask Again"
        Me.chkDontAskAgain.Size = New System.Drawing.Size(177, 17)
        Me.chkDontAskAgain.Location = New System.Drawing.Point(8, 176)
        Me.chkDontAskAgain.TabIndex = 2
        Me.chkDontAskAgain.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDontAskAgain.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkDontAskAgain.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.chkDontAskAgain.BackColor = System.Drawing.SystemColors.Control
        Me.chkDontAskAgain.CausesValidation = True
        Me.chkDontAskAgain.Enabled = True
        Me.chkDontAskAgain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDontAskAgain.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDontAskAgain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDontAskAgain.Appearance = System.Windows.Forms.Appearance.Normal
        Me.chkDontAskAgain.TabStop = True
        Me.chkDontAskAgain.CheckState = System.Windows.Forms.CheckState.Unchecked
        Me.chkDontAskAgain.Visible = True
        Me.chkDontAskAgain.Name = "chkDontAskAgain"
        Me._cmds_0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me._cmds_0.Text = "c"
        Me._cmds_0.Size = New System.Drawing.Size(41, 25)
        Me._cmds_0.Location = New System.Drawing.Point(304, 8)
        Me._cmds_0.TabIndex = 1
        Me._cmds_0.Visible = False
        Me._cmds_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmds_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmds_0.CausesValidation = True
        Me._cmds_0.Enabled = True
        Me._cmds_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmds_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmds_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmds_0.TabStop = True
        Me._cmds_0.Name = "_cmds_0"
        Me._lbl_3.Text = "Label1"
        Me._lbl_3.Size = New System.Drawing.Size(249, 17)
        Me._lbl_3.Location = New System.Drawing.Point(432, 256)
        Me._lbl_3.TabIndex = 22
        Me._lbl_3.Visible = False
        Me._lbl_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_3.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._lbl_3.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_3.Enabled = True
        Me._lbl_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_3.UseMnemonic = True
        Me._lbl_3.AutoSize = False
        Me._lbl_3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me._lbl_3.Name = "_lbl_3"
        Me._lbl_2.Text = "Label1"
        Me._lbl_2.Size = New System.Drawing.Size(249, 17)
        Me._lbl_2.Location = New System.Drawing.Point(272, 200)
        Me._lbl_2.TabIndex = 7
        Me._lbl_2.Visible = False
        Me._lbl_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_2.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._lbl_2.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_2.Enabled = True
        Me._lbl_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_2.UseMnemonic = True
        Me._lbl_2.AutoSize = False
        Me._lbl_2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me._lbl_2.Name = "_lbl_2"
        Me.Label2.Text = "Label1"
        Me.Label2.Size = New System.Drawing.Size(249, 17)
        Me.Label2.Location = New System.Drawing.Point(128, 288)
        Me.Label2.TabIndex = 6
        Me.Label2.Visible = False
        Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Enabled = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.UseMnemonic = True
        Me.Label2.AutoSize = False
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label2.Name = "Label2"
        Me._lbl_1.Text = "Label1"
        Me._lbl_1.Size = New System.Drawing.Size(249, 17)
        Me._lbl_1.Location = New System.Drawing.Point(8, 200)
        Me._lbl_1.TabIndex = 4
        Me._lbl_1.Visible = False
        Me._lbl_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_1.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._lbl_1.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_1.Enabled = True
        Me._lbl_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_1.UseMnemonic = True
        Me._lbl_1.AutoSize = False
        Me._lbl_1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me._lbl_1.Name = "_lbl_1"
        Me._lbl_0.Text = "Label1"
        Me._lbl_0.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_0.Size = New System.Drawing.Size(265, 25)
        Me._lbl_0.Location = New System.Drawing.Point(16, 8)
        Me._lbl_0.TabIndex = 0
        Me._lbl_0.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._lbl_0.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_0.Enabled = True
        Me._lbl_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_0.UseMnemonic = True
        Me._lbl_0.Visible = True
        Me._lbl_0.AutoSize = False
        Me._lbl_0.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me._lbl_0.Name = "_lbl_0"
        Me.Controls.Add(_cmds_5)
        Me.Controls.Add(_cmds_4)
        Me.Controls.Add(_cmds_3)
        Me.Controls.Add(_cmds_2)
        Me.Controls.Add(_cmds_1)
        Me.Controls.Add(chkHide)
        Me.Controls.Add(_Option1_2)
        Me.Controls.Add(_Option1_1)
        Me.Controls.Add(_Option1_0)
        Me.Controls.Add(_Check1_2)
        Me.Controls.Add(_Check1_1)
        Me.Controls.Add(_Check1_0)
        Me.Controls.Add(_Combo1_2)
        Me.Controls.Add(_Combo1_1)
        Me.Controls.Add(_Combo1_0)
        Me.Controls.Add(Text1)
        Me.Controls.Add(chkDontAskAgain)
        Me.Controls.Add(_cmds_0)
        Me.Controls.Add(_lbl_3)
        Me.Controls.Add(_lbl_2)
        Me.Controls.Add(Label2)
        Me.Controls.Add(_lbl_1)
        Me.Controls.Add(_lbl_0)
        Me.Check1.SetIndex(_Check1_2, CType(2, Short))
        Me.Check1.SetIndex(_Check1_1, CType(1, Short))
        Me.Check1.SetIndex(_Check1_0, CType(0, Short))
        Me.Combo1.SetIndex(_Combo1_2, CType(2, Short))
        Me.Combo1.SetIndex(_Combo1_1, CType(1, Short))
        Me.Combo1.SetIndex(_Combo1_0, CType(0, Short))
        Me.Option1.SetIndex(_Option1_2, CType(2, Short))
        Me.Option1.SetIndex(_Option1_1, CType(1, Short))
        Me.Option1.SetIndex(_Option1_0, CType(0, Short))
        Me.cmds.SetIndex(_cmds_5, CType(5, Short))
        Me.cmds.SetIndex(_cmds_4, CType(4, Short))
        Me.cmds.SetIndex(_cmds_3, CType(3, Short))
        Me.cmds.SetIndex(_cmds_2, CType(2, Short))
        Me.cmds.SetIndex(_cmds_1, CType(1, Short))
        Me.cmds.SetIndex(_cmds_0, CType(0, Short))
        Me.lbl.SetIndex(_lbl_3, CType(3, Short))
        Me.lbl.SetIndex(_lbl_2, CType(2, Short))
        Me.lbl.SetIndex(_lbl_1, CType(1, Short))
        Me.lbl.SetIndex(_lbl_0, CType(0, Short))
        CType(Me.lbl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Option1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Combo1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Check1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region 
End Class
