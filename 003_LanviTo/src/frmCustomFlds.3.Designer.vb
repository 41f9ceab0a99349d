Partial Class frmCustomFlds
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCustomFlds))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me._cboCFItem_15 = New System.Windows.Forms.ComboBox
		Me._cboColCFItem_15 = New System.Windows.Forms.ComboBox
		Me._cboCFItem_14 = New System.Windows.Forms.ComboBox
		Me._cboColCFItem_14 = New System.Windows.Forms.ComboBox
		Me._cboCFItem_13 = New System.Windows.Forms.ComboBox
		Me._cboColCFItem_13 = New System.Windows.Forms.ComboBox
		Me._cboCFItem_12 = New System.Windows.Forms.ComboBox
		Me._cboColCFItem_12 = New System.Windows.Forms.ComboBox
		Me._cboCFItem_11 = New System.Windows.Forms.ComboBox
		Me._cboColCFItem_11 = New System.Windows.Forms.ComboBox
		Me._cboCFItem_10 = New System.Windows.Forms.ComboBox
		Me._cboColCFItem_10 = New System.Windows.Forms.ComboBox
		Me._cboCFItem_9 = New System.Windows.Forms.ComboBox
		Me._cboColCFItem_9 = New System.Windows.Forms.ComboBox
		Me._cboCFItem_8 = New System.Windows.Forms.ComboBox
		Me._cboColCFItem_8 = New System.Windows.Forms.ComboBox
		Me._optCFItemUpdate_2 = New System.Windows.Forms.RadioButton
		Me._cboColCFCust_15 = New System.Windows.Forms.ComboBox
		Me._cboCFCust_15 = New System.Windows.Forms.ComboBox
		Me._cboColCFCust_14 = New System.Windows.Forms.ComboBox
		Me._cboCFCust_14 = New System.Windows.Forms.ComboBox
		Me._cboColCFCust_13 = New System.Windows.Forms.ComboBox
		Me._cboCFCust_13 = New System.Windows.Forms.ComboBox
		Me._cboColCFCust_12 = New System.Windows.Forms.ComboBox
		Me._cboCFCust_12 = New System.Windows.Forms.ComboBox
		Me._cboColCFCust_11 = New System.Windows.Forms.ComboBox
		Me._cboCFCust_11 = New System.Windows.Forms.ComboBox
		Me._cboColCFCust_10 = New System.Windows.Forms.ComboBox
		Me._cboCFCust_10 = New System.Windows.Forms.ComboBox
		Me._cboColCFCust_9 = New System.Windows.Forms.ComboBox
		Me._cboCFCust_9 = New System.Windows.Forms.ComboBox
		Me._cboColCFCust_8 = New System.Windows.Forms.ComboBox
		Me._cboCFCust_8 = New System.Windows.Forms.ComboBox
		Me._optCFCustomerUpdate_3 = New System.Windows.Forms.RadioButton
		Me._optCFCustomerUpdate_2 = New System.Windows.Forms.RadioButton
		Me.cboCFCustomerLookUp = New System.Windows.Forms.ComboBox
		Me.cboCFItemLookUp = New System.Windows.Forms.ComboBox
		Me.cmdTest = New System.Windows.Forms.Button
		Me.cmdClose = New System.Windows.Forms.Button
		Me.cmdReturn = New System.Windows.Forms.Button
		Me.cmdSaveSettings = New System.Windows.Forms.Button
		Me.cmdClear = New System.Windows.Forms.Button
		Me.SSTab1 = New System.Windows.Forms.TabControl
		Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage
		Me._fraBase_0 = New System.Windows.Forms.GroupBox
		Me._fraCustomFlds_0 = New System.Windows.Forms.GroupBox
		Me.fraCFItem = New System.Windows.Forms.GroupBox
		Me._cboCFItem_7 = New System.Windows.Forms.ComboBox
		Me._cboColCFItem_7 = New System.Windows.Forms.ComboBox
		Me._cboCFItem_6 = New System.Windows.Forms.ComboBox
		Me._cboColCFItem_6 = New System.Windows.Forms.ComboBox
		Me._cboCFItem_5 = New System.Windows.Forms.ComboBox
		Me._cboCFItem_4 = New System.Windows.Forms.ComboBox
		Me._cboCFItem_3 = New System.Windows.Forms.ComboBox
		Me._cboCFItem_2 = New System.Windows.Forms.ComboBox
		Me._cboCFItem_1 = New System.Windows.Forms.ComboBox
		Me._cboCFItem_0 = New System.Windows.Forms.ComboBox
		Me._Frame2_1 = New System.Windows.Forms.GroupBox
		Me._optCFItemUpdate_1 = New System.Windows.Forms.RadioButton
		Me._optCFItemUpdate_0 = New System.Windows.Forms.RadioButton
		Me._cboColCFItem_0 = New System.Windows.Forms.ComboBox
		Me._cboColCFItem_1 = New System.Windows.Forms.ComboBox
		Me._cboColCFItem_2 = New System.Windows.Forms.ComboBox
		Me._cboColCFItem_3 = New System.Windows.Forms.ComboBox
		Me._cboColCFItem_4 = New System.Windows.Forms.ComboBox
		Me._cboColCFItem_5 = New System.Windows.Forms.ComboBox
		Me._Line1_1 = New System.Windows.Forms.Label
		Me.fraCFCust = New System.Windows.Forms.GroupBox
		Me._cboColCFCust_7 = New System.Windows.Forms.ComboBox
		Me._cboCFCust_7 = New System.Windows.Forms.ComboBox
		Me._cboCFCust_6 = New System.Windows.Forms.ComboBox
		Me._cboCFCust_5 = New System.Windows.Forms.ComboBox
		Me._cboCFCust_4 = New System.Windows.Forms.ComboBox
		Me._cboCFCust_3 = New System.Windows.Forms.ComboBox
		Me._cboCFCust_2 = New System.Windows.Forms.ComboBox
		Me._cboCFCust_1 = New System.Windows.Forms.ComboBox
		Me._cboCFCust_0 = New System.Windows.Forms.ComboBox
		Me._Frame2_0 = New System.Windows.Forms.GroupBox
		Me._optCFCustomerUpdate_0 = New System.Windows.Forms.RadioButton
		Me._optCFCustomerUpdate_1 = New System.Windows.Forms.RadioButton
		Me._cboColCFCust_1 = New System.Windows.Forms.ComboBox
		Me._cboColCFCust_0 = New System.Windows.Forms.ComboBox
		Me._cboColCFCust_2 = New System.Windows.Forms.ComboBox
		Me._cboColCFCust_3 = New System.Windows.Forms.ComboBox
		Me._cboColCFCust_4 = New System.Windows.Forms.ComboBox
		Me._cboColCFCust_5 = New System.Windows.Forms.ComboBox
		Me._cboColCFCust_6 = New System.Windows.Forms.ComboBox
		Me._Line1_0 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage
		Me._fraBase_1 = New System.Windows.Forms.GroupBox
		Me._lbl_16 = New System.Windows.Forms.Label
		Me._lbl_20 = New System.Windows.Forms.Label
		Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage
		Me.lblCopyRight = New System.Windows.Forms.Label
		Me.lblMsg = New System.Windows.Forms.Label
		Me.Frame2 = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.Line1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.cboCFCust = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboCFItem = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboColCFCust = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboColCFItem = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.fraBase = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.fraCustomFlds = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.lbl = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.optCFCustomerUpdate = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optCFItemUpdate = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.SSTab1.SuspendLayout()
		Me._SSTab1_TabPage0.SuspendLayout()
		Me._fraBase_0.SuspendLayout()
		Me._fraCustomFlds_0.SuspendLayout()
		Me.fraCFItem.SuspendLayout()
		Me._Frame2_1.SuspendLayout()
		Me.fraCFCust.SuspendLayout()
		Me._Frame2_0.SuspendLayout()
		Me._SSTab1_TabPage1.SuspendLayout()
		Me._fraBase_1.SuspendLayout()
		CType(Me.Frame2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Line1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboCFCust, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboCFItem, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboColCFCust, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboColCFItem, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraBase, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraCustomFlds, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lbl, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optCFCustomerUpdate, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optCFItemUpdate, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'_cboCFItem_15
		'
		Me._cboCFItem_15.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFItem_15.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFItem_15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFItem_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFItem_15.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFItem.SetIndex(Me._cboCFItem_15, CType(15, Short))
		Me._cboCFItem_15.Location = New System.Drawing.Point(298, 192)
		Me._cboCFItem_15.Name = "_cboCFItem_15"
		Me._cboCFItem_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFItem_15.Size = New System.Drawing.Size(87, 22)
		Me._cboCFItem_15.TabIndex = 79
		Me._cboCFItem_15.Tag = "cboCFItem"
		Me.ToolTip1.SetToolTip(Me._cboCFItem_15, "(For Testing Only)")
		'
		'_cboColCFItem_15
		'
		Me._cboColCFItem_15.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFItem_15.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFItem_15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFItem_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFItem_15.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFItem.SetIndex(Me._cboColCFItem_15, CType(15, Short))
		Me._cboColCFItem_15.Location = New System.Drawing.Point(208, 192)
		Me._cboColCFItem_15.Name = "_cboColCFItem_15"
		Me._cboColCFItem_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFItem_15.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFItem_15.TabIndex = 78
		Me._cboColCFItem_15.Tag = "cboColCFItem"
		Me.ToolTip1.SetToolTip(Me._cboColCFItem_15, "(For Testing Only)")
		'
		'_cboCFItem_14
		'
		Me._cboCFItem_14.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFItem_14.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFItem_14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFItem_14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFItem_14.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFItem.SetIndex(Me._cboCFItem_14, CType(14, Short))
		Me._cboCFItem_14.Location = New System.Drawing.Point(298, 168)
		Me._cboCFItem_14.Name = "_cboCFItem_14"
		Me._cboCFItem_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFItem_14.Size = New System.Drawing.Size(87, 22)
		Me._cboCFItem_14.TabIndex = 77
		Me._cboCFItem_14.Tag = "cboCFItem"
		Me.ToolTip1.SetToolTip(Me._cboCFItem_14, "(For Testing Only)")
		'
		'_cboColCFItem_14
		'
		Me._cboColCFItem_14.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFItem_14.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFItem_14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFItem_14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFItem_14.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFItem.SetIndex(Me._cboColCFItem_14, CType(14, Short))
		Me._cboColCFItem_14.Location = New System.Drawing.Point(208, 168)
		Me._cboColCFItem_14.Name = "_cboColCFItem_14"
		Me._cboColCFItem_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFItem_14.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFItem_14.TabIndex = 76
		Me._cboColCFItem_14.Tag = "cboColCFItem"
		Me.ToolTip1.SetToolTip(Me._cboColCFItem_14, "(For Testing Only)")
		'
		'_cboCFItem_13
		'
		Me._cboCFItem_13.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFItem_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFItem_13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFItem_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFItem_13.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFItem.SetIndex(Me._cboCFItem_13, CType(13, Short))
		Me._cboCFItem_13.Location = New System.Drawing.Point(298, 144)
		Me._cboCFItem_13.Name = "_cboCFItem_13"
		Me._cboCFItem_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFItem_13.Size = New System.Drawing.Size(87, 22)
		Me._cboCFItem_13.TabIndex = 75
		Me._cboCFItem_13.Tag = "cboCFItem"
		Me.ToolTip1.SetToolTip(Me._cboCFItem_13, "(For Testing Only)")
		'
		'_cboColCFItem_13
		'
		Me._cboColCFItem_13.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFItem_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFItem_13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFItem_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFItem_13.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFItem.SetIndex(Me._cboColCFItem_13, CType(13, Short))
		Me._cboColCFItem_13.Location = New System.Drawing.Point(208, 144)
		Me._cboColCFItem_13.Name = "_cboColCFItem_13"
		Me._cboColCFItem_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFItem_13.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFItem_13.TabIndex = 74
		Me._cboColCFItem_13.Tag = "cboColCFItem"
		Me.ToolTip1.SetToolTip(Me._cboColCFItem_13, "(For Testing Only)")
		'
		'_cboCFItem_12
		'
		Me._cboCFItem_12.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFItem_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFItem_12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFItem_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFItem_12.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFItem.SetIndex(Me._cboCFItem_12, CType(12, Short))
		Me._cboCFItem_12.Location = New System.Drawing.Point(298, 120)
		Me._cboCFItem_12.Name = "_cboCFItem_12"
		Me._cboCFItem_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFItem_12.Size = New System.Drawing.Size(87, 22)
		Me._cboCFItem_12.TabIndex = 73
		Me._cboCFItem_12.Tag = "cboCFItem"
		Me.ToolTip1.SetToolTip(Me._cboCFItem_12, "(For Testing Only)")
		'
		'_cboColCFItem_12
		'
		Me._cboColCFItem_12.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFItem_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFItem_12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFItem_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFItem_12.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFItem.SetIndex(Me._cboColCFItem_12, CType(12, Short))
		Me._cboColCFItem_12.Location = New System.Drawing.Point(208, 120)
		Me._cboColCFItem_12.Name = "_cboColCFItem_12"
		Me._cboColCFItem_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFItem_12.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFItem_12.TabIndex = 72
		Me._cboColCFItem_12.Tag = "cboColCFItem"
		Me.ToolTip1.SetToolTip(Me._cboColCFItem_12, "(For Testing Only)")
		'
		'_cboCFItem_11
		'
		Me._cboCFItem_11.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFItem_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFItem_11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFItem_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFItem_11.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFItem.SetIndex(Me._cboCFItem_11, CType(11, Short))
		Me._cboCFItem_11.Location = New System.Drawing.Point(298, 96)
		Me._cboCFItem_11.Name = "_cboCFItem_11"
		Me._cboCFItem_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFItem_11.Size = New System.Drawing.Size(87, 22)
		Me._cboCFItem_11.TabIndex = 71
		Me._cboCFItem_11.Tag = "cboCFItem"
		Me.ToolTip1.SetToolTip(Me._cboCFItem_11, "(For Testing Only)")
		'
		'_cboColCFItem_11
		'
		Me._cboColCFItem_11.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFItem_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFItem_11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFItem_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFItem_11.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFItem.SetIndex(Me._cboColCFItem_11, CType(11, Short))
		Me._cboColCFItem_11.Location = New System.Drawing.Point(208, 96)
		Me._cboColCFItem_11.Name = "_cboColCFItem_11"
		Me._cboColCFItem_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFItem_11.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFItem_11.TabIndex = 70
		Me._cboColCFItem_11.Tag = "cboColCFItem"
		Me.ToolTip1.SetToolTip(Me._cboColCFItem_11, "(For Testing Only)")
		'
		'_cboCFItem_10
		'
		Me._cboCFItem_10.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFItem_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFItem_10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFItem_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFItem_10.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFItem.SetIndex(Me._cboCFItem_10, CType(10, Short))
		Me._cboCFItem_10.Location = New System.Drawing.Point(298, 72)
		Me._cboCFItem_10.Name = "_cboCFItem_10"
		Me._cboCFItem_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFItem_10.Size = New System.Drawing.Size(87, 22)
		Me._cboCFItem_10.TabIndex = 69
		Me._cboCFItem_10.Tag = "cboCFItem"
		Me.ToolTip1.SetToolTip(Me._cboCFItem_10, "(For Testing Only)")
		'
		'_cboColCFItem_10
		'
		Me._cboColCFItem_10.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFItem_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFItem_10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFItem_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFItem_10.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFItem.SetIndex(Me._cboColCFItem_10, CType(10, Short))
		Me._cboColCFItem_10.Location = New System.Drawing.Point(208, 72)
		Me._cboColCFItem_10.Name = "_cboColCFItem_10"
		Me._cboColCFItem_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFItem_10.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFItem_10.TabIndex = 68
		Me._cboColCFItem_10.Tag = "cboColCFItem"
		Me.ToolTip1.SetToolTip(Me._cboColCFItem_10, "(For Testing Only)")
		'
		'_cboCFItem_9
		'
		Me._cboCFItem_9.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFItem_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFItem_9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFItem_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFItem_9.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFItem.SetIndex(Me._cboCFItem_9, CType(9, Short))
		Me._cboCFItem_9.Location = New System.Drawing.Point(298, 48)
		Me._cboCFItem_9.Name = "_cboCFItem_9"
		Me._cboCFItem_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFItem_9.Size = New System.Drawing.Size(87, 22)
		Me._cboCFItem_9.TabIndex = 67
		Me._cboCFItem_9.Tag = "cboCFItem"
		Me.ToolTip1.SetToolTip(Me._cboCFItem_9, "(For Testing Only)")
		'
		'_cboColCFItem_9
		'
		Me._cboColCFItem_9.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFItem_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFItem_9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFItem_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFItem_9.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFItem.SetIndex(Me._cboColCFItem_9, CType(9, Short))
		Me._cboColCFItem_9.Location = New System.Drawing.Point(208, 48)
		Me._cboColCFItem_9.Name = "_cboColCFItem_9"
		Me._cboColCFItem_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFItem_9.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFItem_9.TabIndex = 66
		Me._cboColCFItem_9.Tag = "cboColCFItem"
		Me.ToolTip1.SetToolTip(Me._cboColCFItem_9, "(For Testing Only)")
		'
		'_cboCFItem_8
		'
		Me._cboCFItem_8.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFItem_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFItem_8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFItem_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFItem_8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFItem.SetIndex(Me._cboCFItem_8, CType(8, Short))
		Me._cboCFItem_8.Location = New System.Drawing.Point(298, 24)
		Me._cboCFItem_8.Name = "_cboCFItem_8"
		Me._cboCFItem_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFItem_8.Size = New System.Drawing.Size(87, 22)
		Me._cboCFItem_8.TabIndex = 51
		Me._cboCFItem_8.Tag = "cboCFItem"
		Me.ToolTip1.SetToolTip(Me._cboCFItem_8, "(For Testing Only)")
		'
		'_cboColCFItem_8
		'
		Me._cboColCFItem_8.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFItem_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFItem_8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFItem_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFItem_8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFItem.SetIndex(Me._cboColCFItem_8, CType(8, Short))
		Me._cboColCFItem_8.Location = New System.Drawing.Point(208, 24)
		Me._cboColCFItem_8.Name = "_cboColCFItem_8"
		Me._cboColCFItem_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFItem_8.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFItem_8.TabIndex = 50
		Me._cboColCFItem_8.Tag = "cboColCFItem"
		Me.ToolTip1.SetToolTip(Me._cboColCFItem_8, "(For Testing Only)")
		'
		'_optCFItemUpdate_2
		'
		Me._optCFItemUpdate_2.BackColor = System.Drawing.SystemColors.Control
		Me._optCFItemUpdate_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._optCFItemUpdate_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optCFItemUpdate_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCFItemUpdate.SetIndex(Me._optCFItemUpdate_2, CType(2, Short))
		Me._optCFItemUpdate_2.Location = New System.Drawing.Point(200, 16)
		Me._optCFItemUpdate_2.Name = "_optCFItemUpdate_2"
		Me._optCFItemUpdate_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optCFItemUpdate_2.Size = New System.Drawing.Size(105, 17)
		Me._optCFItemUpdate_2.TabIndex = 22
		Me._optCFItemUpdate_2.TabStop = True
		Me._optCFItemUpdate_2.Tag = "optCFItemUpdate"
		Me._optCFItemUpdate_2.Text = "Item (and Trans)"
		Me.ToolTip1.SetToolTip(Me._optCFItemUpdate_2, "Update both Item and Transaction (Does not apply to OTHER fields) (For Testing Onl" & _
				"y)")
		Me._optCFItemUpdate_2.UseVisualStyleBackColor = False
		'
		'_cboColCFCust_15
		'
		Me._cboColCFCust_15.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFCust_15.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFCust_15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFCust_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFCust_15.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFCust.SetIndex(Me._cboColCFCust_15, CType(15, Short))
		Me._cboColCFCust_15.Location = New System.Drawing.Point(200, 192)
		Me._cboColCFCust_15.Name = "_cboColCFCust_15"
		Me._cboColCFCust_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFCust_15.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFCust_15.TabIndex = 65
		Me._cboColCFCust_15.Tag = "cboColCFCust"
		Me.ToolTip1.SetToolTip(Me._cboColCFCust_15, "(For Testing Only)")
		'
		'_cboCFCust_15
		'
		Me._cboCFCust_15.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFCust_15.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFCust_15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFCust_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFCust_15.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFCust.SetIndex(Me._cboCFCust_15, CType(15, Short))
		Me._cboCFCust_15.Location = New System.Drawing.Point(290, 192)
		Me._cboCFCust_15.Name = "_cboCFCust_15"
		Me._cboCFCust_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFCust_15.Size = New System.Drawing.Size(87, 22)
		Me._cboCFCust_15.TabIndex = 64
		Me._cboCFCust_15.Tag = "cboCFCust"
		Me.ToolTip1.SetToolTip(Me._cboCFCust_15, "(For Testing Only)")
		'
		'_cboColCFCust_14
		'
		Me._cboColCFCust_14.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFCust_14.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFCust_14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFCust_14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFCust_14.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFCust.SetIndex(Me._cboColCFCust_14, CType(14, Short))
		Me._cboColCFCust_14.Location = New System.Drawing.Point(200, 168)
		Me._cboColCFCust_14.Name = "_cboColCFCust_14"
		Me._cboColCFCust_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFCust_14.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFCust_14.TabIndex = 63
		Me._cboColCFCust_14.Tag = "cboColCFCust"
		Me.ToolTip1.SetToolTip(Me._cboColCFCust_14, "(For Testing Only)")
		'
		'_cboCFCust_14
		'
		Me._cboCFCust_14.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFCust_14.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFCust_14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFCust_14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFCust_14.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFCust.SetIndex(Me._cboCFCust_14, CType(14, Short))
		Me._cboCFCust_14.Location = New System.Drawing.Point(290, 168)
		Me._cboCFCust_14.Name = "_cboCFCust_14"
		Me._cboCFCust_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFCust_14.Size = New System.Drawing.Size(87, 22)
		Me._cboCFCust_14.TabIndex = 62
		Me._cboCFCust_14.Tag = "cboCFCust"
		Me.ToolTip1.SetToolTip(Me._cboCFCust_14, "(For Testing Only)")
		'
		'_cboColCFCust_13
		'
		Me._cboColCFCust_13.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFCust_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFCust_13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFCust_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFCust_13.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFCust.SetIndex(Me._cboColCFCust_13, CType(13, Short))
		Me._cboColCFCust_13.Location = New System.Drawing.Point(200, 144)
		Me._cboColCFCust_13.Name = "_cboColCFCust_13"
		Me._cboColCFCust_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFCust_13.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFCust_13.TabIndex = 61
		Me._cboColCFCust_13.Tag = "cboColCFCust"
		Me.ToolTip1.SetToolTip(Me._cboColCFCust_13, "(For Testing Only)")
		'
		'_cboCFCust_13
		'
		Me._cboCFCust_13.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFCust_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFCust_13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFCust_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFCust_13.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFCust.SetIndex(Me._cboCFCust_13, CType(13, Short))
		Me._cboCFCust_13.Location = New System.Drawing.Point(290, 144)
		Me._cboCFCust_13.Name = "_cboCFCust_13"
		Me._cboCFCust_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFCust_13.Size = New System.Drawing.Size(87, 22)
		Me._cboCFCust_13.TabIndex = 60
		Me._cboCFCust_13.Tag = "cboCFCust"
		Me.ToolTip1.SetToolTip(Me._cboCFCust_13, "(For Testing Only)")
		'
		'_cboColCFCust_12
		'
		Me._cboColCFCust_12.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFCust_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFCust_12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFCust_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFCust_12.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFCust.SetIndex(Me._cboColCFCust_12, CType(12, Short))
		Me._cboColCFCust_12.Location = New System.Drawing.Point(200, 120)
		Me._cboColCFCust_12.Name = "_cboColCFCust_12"
		Me._cboColCFCust_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFCust_12.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFCust_12.TabIndex = 59
		Me._cboColCFCust_12.Tag = "cboColCFCust"
		Me.ToolTip1.SetToolTip(Me._cboColCFCust_12, "(For Testing Only)")
		'
		'_cboCFCust_12
		'
		Me._cboCFCust_12.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFCust_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFCust_12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFCust_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFCust_12.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFCust.SetIndex(Me._cboCFCust_12, CType(12, Short))
		Me._cboCFCust_12.Location = New System.Drawing.Point(290, 120)
		Me._cboCFCust_12.Name = "_cboCFCust_12"
		Me._cboCFCust_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFCust_12.Size = New System.Drawing.Size(87, 22)
		Me._cboCFCust_12.TabIndex = 58
		Me._cboCFCust_12.Tag = "cboCFCust"
		Me.ToolTip1.SetToolTip(Me._cboCFCust_12, "(For Testing Only)")
		'
		'_cboColCFCust_11
		'
		Me._cboColCFCust_11.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFCust_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFCust_11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFCust_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFCust_11.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFCust.SetIndex(Me._cboColCFCust_11, CType(11, Short))
		Me._cboColCFCust_11.Location = New System.Drawing.Point(200, 96)
		Me._cboColCFCust_11.Name = "_cboColCFCust_11"
		Me._cboColCFCust_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFCust_11.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFCust_11.TabIndex = 57
		Me._cboColCFCust_11.Tag = "cboColCFCust"
		Me.ToolTip1.SetToolTip(Me._cboColCFCust_11, "(For Testing Only)")
		'
		'_cboCFCust_11
		'
		Me._cboCFCust_11.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFCust_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFCust_11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFCust_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFCust_11.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFCust.SetIndex(Me._cboCFCust_11, CType(11, Short))
		Me._cboCFCust_11.Location = New System.Drawing.Point(290, 96)
		Me._cboCFCust_11.Name = "_cboCFCust_11"
		Me._cboCFCust_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFCust_11.Size = New System.Drawing.Size(87, 22)
		Me._cboCFCust_11.TabIndex = 56
		Me._cboCFCust_11.Tag = "cboCFCust"
		Me.ToolTip1.SetToolTip(Me._cboCFCust_11, "(For Testing Only)")
		'
		'_cboColCFCust_10
		'
		Me._cboColCFCust_10.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFCust_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFCust_10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFCust_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFCust_10.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFCust.SetIndex(Me._cboColCFCust_10, CType(10, Short))
		Me._cboColCFCust_10.Location = New System.Drawing.Point(200, 72)
		Me._cboColCFCust_10.Name = "_cboColCFCust_10"
		Me._cboColCFCust_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFCust_10.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFCust_10.TabIndex = 55
		Me._cboColCFCust_10.Tag = "cboColCFCust"
		Me.ToolTip1.SetToolTip(Me._cboColCFCust_10, "(For Testing Only)")
		'
		'_cboCFCust_10
		'
		Me._cboCFCust_10.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFCust_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFCust_10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFCust_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFCust_10.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFCust.SetIndex(Me._cboCFCust_10, CType(10, Short))
		Me._cboCFCust_10.Location = New System.Drawing.Point(290, 72)
		Me._cboCFCust_10.Name = "_cboCFCust_10"
		Me._cboCFCust_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFCust_10.Size = New System.Drawing.Size(87, 22)
		Me._cboCFCust_10.TabIndex = 54
		Me._cboCFCust_10.Tag = "cboCFCust"
		Me.ToolTip1.SetToolTip(Me._cboCFCust_10, "(For Testing Only)")
		'
		'_cboColCFCust_9
		'
		Me._cboColCFCust_9.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFCust_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFCust_9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFCust_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFCust_9.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFCust.SetIndex(Me._cboColCFCust_9, CType(9, Short))
		Me._cboColCFCust_9.Location = New System.Drawing.Point(200, 48)
		Me._cboColCFCust_9.Name = "_cboColCFCust_9"
		Me._cboColCFCust_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFCust_9.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFCust_9.TabIndex = 53
		Me._cboColCFCust_9.Tag = "cboColCFCust"
		Me.ToolTip1.SetToolTip(Me._cboColCFCust_9, "(For Testing Only)")
		'
		'_cboCFCust_9
		'
		Me._cboCFCust_9.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFCust_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFCust_9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFCust_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFCust_9.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFCust.SetIndex(Me._cboCFCust_9, CType(9, Short))
		Me._cboCFCust_9.Location = New System.Drawing.Point(290, 48)
		Me._cboCFCust_9.Name = "_cboCFCust_9"
		Me._cboCFCust_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFCust_9.Size = New System.Drawing.Size(87, 22)
		Me._cboCFCust_9.TabIndex = 52
		Me._cboCFCust_9.Tag = "cboCFCust"
		Me.ToolTip1.SetToolTip(Me._cboCFCust_9, "(For Testing Only)")
		'
		'_cboColCFCust_8
		'
		Me._cboColCFCust_8.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFCust_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFCust_8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFCust_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFCust_8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFCust.SetIndex(Me._cboColCFCust_8, CType(8, Short))
		Me._cboColCFCust_8.Location = New System.Drawing.Point(200, 24)
		Me._cboColCFCust_8.Name = "_cboColCFCust_8"
		Me._cboColCFCust_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFCust_8.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFCust_8.TabIndex = 49
		Me._cboColCFCust_8.Tag = "cboColCFCust"
		Me.ToolTip1.SetToolTip(Me._cboColCFCust_8, "(For Testing Only)")
		'
		'_cboCFCust_8
		'
		Me._cboCFCust_8.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFCust_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFCust_8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFCust_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFCust_8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFCust.SetIndex(Me._cboCFCust_8, CType(8, Short))
		Me._cboCFCust_8.Location = New System.Drawing.Point(290, 24)
		Me._cboCFCust_8.Name = "_cboCFCust_8"
		Me._cboCFCust_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFCust_8.Size = New System.Drawing.Size(87, 22)
		Me._cboCFCust_8.TabIndex = 48
		Me._cboCFCust_8.Tag = "cboCFCust"
		Me.ToolTip1.SetToolTip(Me._cboCFCust_8, "(For Testing Only)")
		'
		'_optCFCustomerUpdate_3
		'
		Me._optCFCustomerUpdate_3.BackColor = System.Drawing.SystemColors.Control
		Me._optCFCustomerUpdate_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._optCFCustomerUpdate_3.Enabled = False
		Me._optCFCustomerUpdate_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optCFCustomerUpdate_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCFCustomerUpdate.SetIndex(Me._optCFCustomerUpdate_3, CType(3, Short))
		Me._optCFCustomerUpdate_3.Location = New System.Drawing.Point(296, 16)
		Me._optCFCustomerUpdate_3.Name = "_optCFCustomerUpdate_3"
		Me._optCFCustomerUpdate_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optCFCustomerUpdate_3.Size = New System.Drawing.Size(89, 17)
		Me._optCFCustomerUpdate_3.TabIndex = 84
		Me._optCFCustomerUpdate_3.TabStop = True
		Me._optCFCustomerUpdate_3.Tag = "optCFCustomerUpdate"
		Me._optCFCustomerUpdate_3.Text = "Entity only"
		Me.ToolTip1.SetToolTip(Me._optCFCustomerUpdate_3, "Update Entity Only (For Testing Only)")
		Me._optCFCustomerUpdate_3.UseVisualStyleBackColor = False
		'
		'_optCFCustomerUpdate_2
		'
		Me._optCFCustomerUpdate_2.BackColor = System.Drawing.SystemColors.Control
		Me._optCFCustomerUpdate_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._optCFCustomerUpdate_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optCFCustomerUpdate_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCFCustomerUpdate.SetIndex(Me._optCFCustomerUpdate_2, CType(2, Short))
		Me._optCFCustomerUpdate_2.Location = New System.Drawing.Point(184, 16)
		Me._optCFCustomerUpdate_2.Name = "_optCFCustomerUpdate_2"
		Me._optCFCustomerUpdate_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optCFCustomerUpdate_2.Size = New System.Drawing.Size(121, 17)
		Me._optCFCustomerUpdate_2.TabIndex = 26
		Me._optCFCustomerUpdate_2.TabStop = True
		Me._optCFCustomerUpdate_2.Tag = "optCFCustomerUpdate"
		Me._optCFCustomerUpdate_2.Text = "Entity and Trans"
		Me.ToolTip1.SetToolTip(Me._optCFCustomerUpdate_2, "Update both Entity and Trans (Does not apply to OTHER fields) (For Testing Only)")
		Me._optCFCustomerUpdate_2.UseVisualStyleBackColor = False
		'
		'cboCFCustomerLookUp
		'
		Me.cboCFCustomerLookUp.BackColor = System.Drawing.SystemColors.Window
		Me.cboCFCustomerLookUp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboCFCustomerLookUp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboCFCustomerLookUp.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFCustomerLookUp.Location = New System.Drawing.Point(8, 40)
		Me.cboCFCustomerLookUp.Name = "cboCFCustomerLookUp"
		Me.cboCFCustomerLookUp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboCFCustomerLookUp.Size = New System.Drawing.Size(329, 22)
		Me.cboCFCustomerLookUp.TabIndex = 88
		Me.cboCFCustomerLookUp.Tag = "cboCFCustomerLookUp"
		Me.ToolTip1.SetToolTip(Me.cboCFCustomerLookUp, "Lookup the Customer Name via the customer field. Bypass Intial Customer Lookup can" & _
				"not be on or must be using Cache (Pro Edition or Better)")
		'
		'cboCFItemLookUp
		'
		Me.cboCFItemLookUp.BackColor = System.Drawing.SystemColors.Window
		Me.cboCFItemLookUp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboCFItemLookUp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboCFItemLookUp.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFItemLookUp.Location = New System.Drawing.Point(8, 112)
		Me.cboCFItemLookUp.Name = "cboCFItemLookUp"
		Me.cboCFItemLookUp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboCFItemLookUp.Size = New System.Drawing.Size(329, 22)
		Me.cboCFItemLookUp.TabIndex = 87
		Me.cboCFItemLookUp.Tag = "cboCFItemLookUp"
		Me.ToolTip1.SetToolTip(Me.cboCFItemLookUp, "Lookup the Item Name via the customer field. Bypass Intial Customer Lookup cannot " & _
				"be on or must be using Cache (Pro Edition or Better)")
		'
		'cmdTest
		'
		Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTest.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdTest.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTest.Location = New System.Drawing.Point(912, 440)
		Me.cmdTest.Name = "cmdTest"
		Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdTest.Size = New System.Drawing.Size(57, 33)
		Me.cmdTest.TabIndex = 0
		Me.cmdTest.Text = "Test"
		Me.ToolTip1.SetToolTip(Me.cmdTest, "(For Testing Only)")
		Me.cmdTest.UseVisualStyleBackColor = False
		Me.cmdTest.Visible = False
		'
		'cmdClose
		'
		Me.cmdClose.BackColor = System.Drawing.SystemColors.ActiveBorder
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(904, 16)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(81, 65)
		Me.cmdClose.TabIndex = 83
		Me.cmdClose.Text = "Close and Save Settings"
		Me.cmdClose.UseVisualStyleBackColor = False
		'
		'cmdReturn
		'
		Me.cmdReturn.BackColor = System.Drawing.SystemColors.ActiveBorder
		Me.cmdReturn.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdReturn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdReturn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdReturn.Location = New System.Drawing.Point(904, 112)
		Me.cmdReturn.Name = "cmdReturn"
		Me.cmdReturn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdReturn.Size = New System.Drawing.Size(81, 65)
		Me.cmdReturn.TabIndex = 82
		Me.cmdReturn.Text = "Return (don't save settings)"
		Me.cmdReturn.UseVisualStyleBackColor = False
		'
		'cmdSaveSettings
		'
		Me.cmdSaveSettings.BackColor = System.Drawing.SystemColors.ActiveBorder
		Me.cmdSaveSettings.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSaveSettings.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSaveSettings.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSaveSettings.Location = New System.Drawing.Point(904, 352)
		Me.cmdSaveSettings.Name = "cmdSaveSettings"
		Me.cmdSaveSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSaveSettings.Size = New System.Drawing.Size(81, 65)
		Me.cmdSaveSettings.TabIndex = 81
		Me.cmdSaveSettings.Text = "Save Settings"
		Me.cmdSaveSettings.UseVisualStyleBackColor = False
		'
		'cmdClear
		'
		Me.cmdClear.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClear.Location = New System.Drawing.Point(800, 456)
		Me.cmdClear.Name = "cmdClear"
		Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClear.Size = New System.Drawing.Size(97, 41)
		Me.cmdClear.TabIndex = 80
		Me.cmdClear.Text = "Clear all Fields"
		Me.cmdClear.UseVisualStyleBackColor = False
		'
		'SSTab1
		'
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage2)
		Me.SSTab1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
		Me.SSTab1.Location = New System.Drawing.Point(8, 16)
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 1
		Me.SSTab1.Size = New System.Drawing.Size(889, 433)
		Me.SSTab1.TabIndex = 3
		'
		'_SSTab1_TabPage0
		'
		Me._SSTab1_TabPage0.Controls.Add(Me._fraBase_0)
		Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
		Me._SSTab1_TabPage0.Size = New System.Drawing.Size(881, 407)
		Me._SSTab1_TabPage0.TabIndex = 0
		Me._SSTab1_TabPage0.Text = "Custom Fields Mapping"
		Me._SSTab1_TabPage0.UseVisualStyleBackColor = True
		'
		'_fraBase_0
		'
		Me._fraBase_0.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_0.Controls.Add(Me._fraCustomFlds_0)
		Me._fraBase_0.Controls.Add(Me.Label1)
		Me._fraBase_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraBase.SetIndex(Me._fraBase_0, CType(0, Short))
		Me._fraBase_0.Location = New System.Drawing.Point(8, 24)
		Me._fraBase_0.Name = "_fraBase_0"
		Me._fraBase_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_0.Size = New System.Drawing.Size(865, 393)
		Me._fraBase_0.TabIndex = 4
		Me._fraBase_0.TabStop = False
		'
		'_fraCustomFlds_0
		'
		Me._fraCustomFlds_0.BackColor = System.Drawing.SystemColors.Control
		Me._fraCustomFlds_0.Controls.Add(Me.fraCFItem)
		Me._fraCustomFlds_0.Controls.Add(Me.fraCFCust)
		Me._fraCustomFlds_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraCustomFlds_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraCustomFlds.SetIndex(Me._fraCustomFlds_0, CType(0, Short))
		Me._fraCustomFlds_0.Location = New System.Drawing.Point(8, 16)
		Me._fraCustomFlds_0.Name = "_fraCustomFlds_0"
		Me._fraCustomFlds_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraCustomFlds_0.Size = New System.Drawing.Size(849, 329)
		Me._fraCustomFlds_0.TabIndex = 5
		Me._fraCustomFlds_0.TabStop = False
		Me._fraCustomFlds_0.Text = "Custom Fields"
		'
		'fraCFItem
		'
		Me.fraCFItem.BackColor = System.Drawing.SystemColors.Control
		Me.fraCFItem.Controls.Add(Me._cboCFItem_15)
		Me.fraCFItem.Controls.Add(Me._cboColCFItem_15)
		Me.fraCFItem.Controls.Add(Me._cboCFItem_14)
		Me.fraCFItem.Controls.Add(Me._cboColCFItem_14)
		Me.fraCFItem.Controls.Add(Me._cboCFItem_13)
		Me.fraCFItem.Controls.Add(Me._cboColCFItem_13)
		Me.fraCFItem.Controls.Add(Me._cboCFItem_12)
		Me.fraCFItem.Controls.Add(Me._cboColCFItem_12)
		Me.fraCFItem.Controls.Add(Me._cboCFItem_11)
		Me.fraCFItem.Controls.Add(Me._cboColCFItem_11)
		Me.fraCFItem.Controls.Add(Me._cboCFItem_10)
		Me.fraCFItem.Controls.Add(Me._cboColCFItem_10)
		Me.fraCFItem.Controls.Add(Me._cboCFItem_9)
		Me.fraCFItem.Controls.Add(Me._cboColCFItem_9)
		Me.fraCFItem.Controls.Add(Me._cboCFItem_8)
		Me.fraCFItem.Controls.Add(Me._cboColCFItem_8)
		Me.fraCFItem.Controls.Add(Me._cboCFItem_7)
		Me.fraCFItem.Controls.Add(Me._cboColCFItem_7)
		Me.fraCFItem.Controls.Add(Me._cboCFItem_6)
		Me.fraCFItem.Controls.Add(Me._cboColCFItem_6)
		Me.fraCFItem.Controls.Add(Me._cboCFItem_5)
		Me.fraCFItem.Controls.Add(Me._cboCFItem_4)
		Me.fraCFItem.Controls.Add(Me._cboCFItem_3)
		Me.fraCFItem.Controls.Add(Me._cboCFItem_2)
		Me.fraCFItem.Controls.Add(Me._cboCFItem_1)
		Me.fraCFItem.Controls.Add(Me._cboCFItem_0)
		Me.fraCFItem.Controls.Add(Me._Frame2_1)
		Me.fraCFItem.Controls.Add(Me._cboColCFItem_0)
		Me.fraCFItem.Controls.Add(Me._cboColCFItem_1)
		Me.fraCFItem.Controls.Add(Me._cboColCFItem_2)
		Me.fraCFItem.Controls.Add(Me._cboColCFItem_3)
		Me.fraCFItem.Controls.Add(Me._cboColCFItem_4)
		Me.fraCFItem.Controls.Add(Me._cboColCFItem_5)
		Me.fraCFItem.Controls.Add(Me._Line1_1)
		Me.fraCFItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraCFItem.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraCFItem.Location = New System.Drawing.Point(416, 16)
		Me.fraCFItem.Name = "fraCFItem"
		Me.fraCFItem.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraCFItem.Size = New System.Drawing.Size(425, 297)
		Me.fraCFItem.TabIndex = 14
		Me.fraCFItem.TabStop = False
		Me.fraCFItem.Text = "Item (Columns on Transactions) Level"
		'
		'_cboCFItem_7
		'
		Me._cboCFItem_7.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFItem_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFItem_7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFItem_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFItem_7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFItem.SetIndex(Me._cboCFItem_7, CType(7, Short))
		Me._cboCFItem_7.Location = New System.Drawing.Point(106, 192)
		Me._cboCFItem_7.Name = "_cboCFItem_7"
		Me._cboCFItem_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFItem_7.Size = New System.Drawing.Size(87, 22)
		Me._cboCFItem_7.TabIndex = 47
		Me._cboCFItem_7.Tag = "cboCFItem"
		'
		'_cboColCFItem_7
		'
		Me._cboColCFItem_7.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFItem_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFItem_7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFItem_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFItem_7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFItem.SetIndex(Me._cboColCFItem_7, CType(7, Short))
		Me._cboColCFItem_7.Location = New System.Drawing.Point(16, 192)
		Me._cboColCFItem_7.Name = "_cboColCFItem_7"
		Me._cboColCFItem_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFItem_7.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFItem_7.TabIndex = 46
		Me._cboColCFItem_7.Tag = "cboColCFItem"
		'
		'_cboCFItem_6
		'
		Me._cboCFItem_6.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFItem_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFItem_6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFItem_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFItem_6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFItem.SetIndex(Me._cboCFItem_6, CType(6, Short))
		Me._cboCFItem_6.Location = New System.Drawing.Point(106, 168)
		Me._cboCFItem_6.Name = "_cboCFItem_6"
		Me._cboCFItem_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFItem_6.Size = New System.Drawing.Size(87, 22)
		Me._cboCFItem_6.TabIndex = 45
		Me._cboCFItem_6.Tag = "cboCFItem"
		'
		'_cboColCFItem_6
		'
		Me._cboColCFItem_6.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFItem_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFItem_6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFItem_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFItem_6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFItem.SetIndex(Me._cboColCFItem_6, CType(6, Short))
		Me._cboColCFItem_6.Location = New System.Drawing.Point(16, 168)
		Me._cboColCFItem_6.Name = "_cboColCFItem_6"
		Me._cboColCFItem_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFItem_6.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFItem_6.TabIndex = 44
		Me._cboColCFItem_6.Tag = "cboColCFItem"
		'
		'_cboCFItem_5
		'
		Me._cboCFItem_5.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFItem_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFItem_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFItem_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFItem_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFItem.SetIndex(Me._cboCFItem_5, CType(5, Short))
		Me._cboCFItem_5.Location = New System.Drawing.Point(106, 144)
		Me._cboCFItem_5.Name = "_cboCFItem_5"
		Me._cboCFItem_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFItem_5.Size = New System.Drawing.Size(87, 22)
		Me._cboCFItem_5.TabIndex = 43
		Me._cboCFItem_5.Tag = "cboCFItem"
		'
		'_cboCFItem_4
		'
		Me._cboCFItem_4.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFItem_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFItem_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFItem_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFItem_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFItem.SetIndex(Me._cboCFItem_4, CType(4, Short))
		Me._cboCFItem_4.Location = New System.Drawing.Point(106, 120)
		Me._cboCFItem_4.Name = "_cboCFItem_4"
		Me._cboCFItem_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFItem_4.Size = New System.Drawing.Size(87, 22)
		Me._cboCFItem_4.TabIndex = 42
		Me._cboCFItem_4.Tag = "cboCFItem"
		'
		'_cboCFItem_3
		'
		Me._cboCFItem_3.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFItem_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFItem_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFItem_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFItem_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFItem.SetIndex(Me._cboCFItem_3, CType(3, Short))
		Me._cboCFItem_3.Location = New System.Drawing.Point(106, 96)
		Me._cboCFItem_3.Name = "_cboCFItem_3"
		Me._cboCFItem_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFItem_3.Size = New System.Drawing.Size(87, 22)
		Me._cboCFItem_3.TabIndex = 41
		Me._cboCFItem_3.Tag = "cboCFItem"
		'
		'_cboCFItem_2
		'
		Me._cboCFItem_2.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFItem_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFItem_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFItem_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFItem_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFItem.SetIndex(Me._cboCFItem_2, CType(2, Short))
		Me._cboCFItem_2.Location = New System.Drawing.Point(106, 72)
		Me._cboCFItem_2.Name = "_cboCFItem_2"
		Me._cboCFItem_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFItem_2.Size = New System.Drawing.Size(87, 22)
		Me._cboCFItem_2.TabIndex = 40
		Me._cboCFItem_2.Tag = "cboCFItem"
		'
		'_cboCFItem_1
		'
		Me._cboCFItem_1.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFItem_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFItem_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFItem_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFItem_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFItem.SetIndex(Me._cboCFItem_1, CType(1, Short))
		Me._cboCFItem_1.Location = New System.Drawing.Point(106, 48)
		Me._cboCFItem_1.Name = "_cboCFItem_1"
		Me._cboCFItem_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFItem_1.Size = New System.Drawing.Size(87, 22)
		Me._cboCFItem_1.TabIndex = 39
		Me._cboCFItem_1.Tag = "cboCFItem"
		'
		'_cboCFItem_0
		'
		Me._cboCFItem_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFItem_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFItem_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFItem_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFItem_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFItem.SetIndex(Me._cboCFItem_0, CType(0, Short))
		Me._cboCFItem_0.Location = New System.Drawing.Point(106, 24)
		Me._cboCFItem_0.Name = "_cboCFItem_0"
		Me._cboCFItem_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFItem_0.Size = New System.Drawing.Size(87, 22)
		Me._cboCFItem_0.TabIndex = 38
		Me._cboCFItem_0.Tag = "cboCFItem"
		'
		'_Frame2_1
		'
		Me._Frame2_1.BackColor = System.Drawing.SystemColors.Control
		Me._Frame2_1.Controls.Add(Me._optCFItemUpdate_1)
		Me._Frame2_1.Controls.Add(Me._optCFItemUpdate_0)
		Me._Frame2_1.Controls.Add(Me._optCFItemUpdate_2)
		Me._Frame2_1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Frame2_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.SetIndex(Me._Frame2_1, CType(1, Short))
		Me._Frame2_1.Location = New System.Drawing.Point(8, 248)
		Me._Frame2_1.Name = "_Frame2_1"
		Me._Frame2_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Frame2_1.Size = New System.Drawing.Size(377, 41)
		Me._Frame2_1.TabIndex = 21
		Me._Frame2_1.TabStop = False
		Me._Frame2_1.Text = "Update"
		'
		'_optCFItemUpdate_1
		'
		Me._optCFItemUpdate_1.BackColor = System.Drawing.SystemColors.Control
		Me._optCFItemUpdate_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optCFItemUpdate_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optCFItemUpdate_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCFItemUpdate.SetIndex(Me._optCFItemUpdate_1, CType(1, Short))
		Me._optCFItemUpdate_1.Location = New System.Drawing.Point(80, 16)
		Me._optCFItemUpdate_1.Name = "_optCFItemUpdate_1"
		Me._optCFItemUpdate_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optCFItemUpdate_1.Size = New System.Drawing.Size(121, 17)
		Me._optCFItemUpdate_1.TabIndex = 24
		Me._optCFItemUpdate_1.TabStop = True
		Me._optCFItemUpdate_1.Tag = "optCFItemUpdate"
		Me._optCFItemUpdate_1.Text = "Transaction Only"
		Me._optCFItemUpdate_1.UseVisualStyleBackColor = False
		'
		'_optCFItemUpdate_0
		'
		Me._optCFItemUpdate_0.BackColor = System.Drawing.SystemColors.Control
		Me._optCFItemUpdate_0.Checked = True
		Me._optCFItemUpdate_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optCFItemUpdate_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optCFItemUpdate_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCFItemUpdate.SetIndex(Me._optCFItemUpdate_0, CType(0, Short))
		Me._optCFItemUpdate_0.Location = New System.Drawing.Point(16, 16)
		Me._optCFItemUpdate_0.Name = "_optCFItemUpdate_0"
		Me._optCFItemUpdate_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optCFItemUpdate_0.Size = New System.Drawing.Size(49, 17)
		Me._optCFItemUpdate_0.TabIndex = 23
		Me._optCFItemUpdate_0.TabStop = True
		Me._optCFItemUpdate_0.Tag = "optCFItemUpdate"
		Me._optCFItemUpdate_0.Text = "None"
		Me._optCFItemUpdate_0.UseVisualStyleBackColor = False
		'
		'_cboColCFItem_0
		'
		Me._cboColCFItem_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFItem_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFItem_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFItem_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFItem_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFItem.SetIndex(Me._cboColCFItem_0, CType(0, Short))
		Me._cboColCFItem_0.Location = New System.Drawing.Point(16, 24)
		Me._cboColCFItem_0.Name = "_cboColCFItem_0"
		Me._cboColCFItem_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFItem_0.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFItem_0.TabIndex = 20
		Me._cboColCFItem_0.Tag = "cboColCFItem"
		'
		'_cboColCFItem_1
		'
		Me._cboColCFItem_1.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFItem_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFItem_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFItem_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFItem_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFItem.SetIndex(Me._cboColCFItem_1, CType(1, Short))
		Me._cboColCFItem_1.Location = New System.Drawing.Point(16, 48)
		Me._cboColCFItem_1.Name = "_cboColCFItem_1"
		Me._cboColCFItem_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFItem_1.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFItem_1.TabIndex = 19
		Me._cboColCFItem_1.Tag = "cboColCFItem"
		'
		'_cboColCFItem_2
		'
		Me._cboColCFItem_2.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFItem_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFItem_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFItem_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFItem_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFItem.SetIndex(Me._cboColCFItem_2, CType(2, Short))
		Me._cboColCFItem_2.Location = New System.Drawing.Point(16, 72)
		Me._cboColCFItem_2.Name = "_cboColCFItem_2"
		Me._cboColCFItem_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFItem_2.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFItem_2.TabIndex = 18
		Me._cboColCFItem_2.Tag = "cboColCFItem"
		'
		'_cboColCFItem_3
		'
		Me._cboColCFItem_3.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFItem_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFItem_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFItem_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFItem_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFItem.SetIndex(Me._cboColCFItem_3, CType(3, Short))
		Me._cboColCFItem_3.Location = New System.Drawing.Point(16, 96)
		Me._cboColCFItem_3.Name = "_cboColCFItem_3"
		Me._cboColCFItem_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFItem_3.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFItem_3.TabIndex = 17
		Me._cboColCFItem_3.Tag = "cboColCFItem"
		'
		'_cboColCFItem_4
		'
		Me._cboColCFItem_4.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFItem_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFItem_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFItem_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFItem_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFItem.SetIndex(Me._cboColCFItem_4, CType(4, Short))
		Me._cboColCFItem_4.Location = New System.Drawing.Point(16, 120)
		Me._cboColCFItem_4.Name = "_cboColCFItem_4"
		Me._cboColCFItem_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFItem_4.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFItem_4.TabIndex = 16
		Me._cboColCFItem_4.Tag = "cboColCFItem"
		'
		'_cboColCFItem_5
		'
		Me._cboColCFItem_5.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFItem_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFItem_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFItem_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFItem_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFItem.SetIndex(Me._cboColCFItem_5, CType(5, Short))
		Me._cboColCFItem_5.Location = New System.Drawing.Point(16, 144)
		Me._cboColCFItem_5.Name = "_cboColCFItem_5"
		Me._cboColCFItem_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFItem_5.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFItem_5.TabIndex = 15
		Me._cboColCFItem_5.Tag = "cboColCFItem"
		'
		'_Line1_1
		'
		Me._Line1_1.BackColor = System.Drawing.SystemColors.WindowText
		Me.Line1.SetIndex(Me._Line1_1, CType(1, Short))
		Me._Line1_1.Location = New System.Drawing.Point(200, 24)
		Me._Line1_1.Name = "_Line1_1"
		Me._Line1_1.Size = New System.Drawing.Size(1, 192)
		Me._Line1_1.TabIndex = 80
		'
		'fraCFCust
		'
		Me.fraCFCust.BackColor = System.Drawing.SystemColors.Control
		Me.fraCFCust.Controls.Add(Me._cboColCFCust_15)
		Me.fraCFCust.Controls.Add(Me._cboCFCust_15)
		Me.fraCFCust.Controls.Add(Me._cboColCFCust_14)
		Me.fraCFCust.Controls.Add(Me._cboCFCust_14)
		Me.fraCFCust.Controls.Add(Me._cboColCFCust_13)
		Me.fraCFCust.Controls.Add(Me._cboCFCust_13)
		Me.fraCFCust.Controls.Add(Me._cboColCFCust_12)
		Me.fraCFCust.Controls.Add(Me._cboCFCust_12)
		Me.fraCFCust.Controls.Add(Me._cboColCFCust_11)
		Me.fraCFCust.Controls.Add(Me._cboCFCust_11)
		Me.fraCFCust.Controls.Add(Me._cboColCFCust_10)
		Me.fraCFCust.Controls.Add(Me._cboCFCust_10)
		Me.fraCFCust.Controls.Add(Me._cboColCFCust_9)
		Me.fraCFCust.Controls.Add(Me._cboCFCust_9)
		Me.fraCFCust.Controls.Add(Me._cboColCFCust_8)
		Me.fraCFCust.Controls.Add(Me._cboCFCust_8)
		Me.fraCFCust.Controls.Add(Me._cboColCFCust_7)
		Me.fraCFCust.Controls.Add(Me._cboCFCust_7)
		Me.fraCFCust.Controls.Add(Me._cboCFCust_6)
		Me.fraCFCust.Controls.Add(Me._cboCFCust_5)
		Me.fraCFCust.Controls.Add(Me._cboCFCust_4)
		Me.fraCFCust.Controls.Add(Me._cboCFCust_3)
		Me.fraCFCust.Controls.Add(Me._cboCFCust_2)
		Me.fraCFCust.Controls.Add(Me._cboCFCust_1)
		Me.fraCFCust.Controls.Add(Me._cboCFCust_0)
		Me.fraCFCust.Controls.Add(Me._Frame2_0)
		Me.fraCFCust.Controls.Add(Me._cboColCFCust_1)
		Me.fraCFCust.Controls.Add(Me._cboColCFCust_0)
		Me.fraCFCust.Controls.Add(Me._cboColCFCust_2)
		Me.fraCFCust.Controls.Add(Me._cboColCFCust_3)
		Me.fraCFCust.Controls.Add(Me._cboColCFCust_4)
		Me.fraCFCust.Controls.Add(Me._cboColCFCust_5)
		Me.fraCFCust.Controls.Add(Me._cboColCFCust_6)
		Me.fraCFCust.Controls.Add(Me._Line1_0)
		Me.fraCFCust.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraCFCust.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraCFCust.Location = New System.Drawing.Point(0, 16)
		Me.fraCFCust.Name = "fraCFCust"
		Me.fraCFCust.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraCFCust.Size = New System.Drawing.Size(417, 297)
		Me.fraCFCust.TabIndex = 6
		Me.fraCFCust.TabStop = False
		Me.fraCFCust.Text = "Customer (Field on Transactions) Level"
		'
		'_cboColCFCust_7
		'
		Me._cboColCFCust_7.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFCust_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFCust_7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFCust_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFCust_7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFCust.SetIndex(Me._cboColCFCust_7, CType(7, Short))
		Me._cboColCFCust_7.Location = New System.Drawing.Point(8, 192)
		Me._cboColCFCust_7.Name = "_cboColCFCust_7"
		Me._cboColCFCust_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFCust_7.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFCust_7.TabIndex = 37
		Me._cboColCFCust_7.Tag = "cboColCFCust"
		'
		'_cboCFCust_7
		'
		Me._cboCFCust_7.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFCust_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFCust_7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFCust_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFCust_7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFCust.SetIndex(Me._cboCFCust_7, CType(7, Short))
		Me._cboCFCust_7.Location = New System.Drawing.Point(98, 192)
		Me._cboCFCust_7.Name = "_cboCFCust_7"
		Me._cboCFCust_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFCust_7.Size = New System.Drawing.Size(87, 22)
		Me._cboCFCust_7.TabIndex = 36
		Me._cboCFCust_7.Tag = "cboCFCust"
		'
		'_cboCFCust_6
		'
		Me._cboCFCust_6.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFCust_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFCust_6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFCust_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFCust_6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFCust.SetIndex(Me._cboCFCust_6, CType(6, Short))
		Me._cboCFCust_6.Location = New System.Drawing.Point(98, 168)
		Me._cboCFCust_6.Name = "_cboCFCust_6"
		Me._cboCFCust_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFCust_6.Size = New System.Drawing.Size(87, 22)
		Me._cboCFCust_6.TabIndex = 35
		Me._cboCFCust_6.Tag = "cboCFCust"
		'
		'_cboCFCust_5
		'
		Me._cboCFCust_5.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFCust_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFCust_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFCust_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFCust_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFCust.SetIndex(Me._cboCFCust_5, CType(5, Short))
		Me._cboCFCust_5.Location = New System.Drawing.Point(98, 144)
		Me._cboCFCust_5.Name = "_cboCFCust_5"
		Me._cboCFCust_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFCust_5.Size = New System.Drawing.Size(87, 22)
		Me._cboCFCust_5.TabIndex = 34
		Me._cboCFCust_5.Tag = "cboCFCust"
		'
		'_cboCFCust_4
		'
		Me._cboCFCust_4.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFCust_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFCust_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFCust_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFCust_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFCust.SetIndex(Me._cboCFCust_4, CType(4, Short))
		Me._cboCFCust_4.Location = New System.Drawing.Point(98, 120)
		Me._cboCFCust_4.Name = "_cboCFCust_4"
		Me._cboCFCust_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFCust_4.Size = New System.Drawing.Size(87, 22)
		Me._cboCFCust_4.TabIndex = 33
		Me._cboCFCust_4.Tag = "cboCFCust"
		'
		'_cboCFCust_3
		'
		Me._cboCFCust_3.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFCust_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFCust_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFCust_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFCust_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFCust.SetIndex(Me._cboCFCust_3, CType(3, Short))
		Me._cboCFCust_3.Location = New System.Drawing.Point(98, 96)
		Me._cboCFCust_3.Name = "_cboCFCust_3"
		Me._cboCFCust_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFCust_3.Size = New System.Drawing.Size(87, 22)
		Me._cboCFCust_3.TabIndex = 32
		Me._cboCFCust_3.Tag = "cboCFCust"
		'
		'_cboCFCust_2
		'
		Me._cboCFCust_2.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFCust_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFCust_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFCust_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFCust_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFCust.SetIndex(Me._cboCFCust_2, CType(2, Short))
		Me._cboCFCust_2.Location = New System.Drawing.Point(98, 72)
		Me._cboCFCust_2.Name = "_cboCFCust_2"
		Me._cboCFCust_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFCust_2.Size = New System.Drawing.Size(87, 22)
		Me._cboCFCust_2.TabIndex = 31
		Me._cboCFCust_2.Tag = "cboCFCust"
		'
		'_cboCFCust_1
		'
		Me._cboCFCust_1.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFCust_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFCust_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFCust_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFCust_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFCust.SetIndex(Me._cboCFCust_1, CType(1, Short))
		Me._cboCFCust_1.Location = New System.Drawing.Point(98, 48)
		Me._cboCFCust_1.Name = "_cboCFCust_1"
		Me._cboCFCust_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFCust_1.Size = New System.Drawing.Size(87, 22)
		Me._cboCFCust_1.TabIndex = 30
		Me._cboCFCust_1.Tag = "cboCFCust"
		'
		'_cboCFCust_0
		'
		Me._cboCFCust_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboCFCust_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCFCust_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCFCust_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCFCust_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCFCust.SetIndex(Me._cboCFCust_0, CType(0, Short))
		Me._cboCFCust_0.Location = New System.Drawing.Point(98, 24)
		Me._cboCFCust_0.Name = "_cboCFCust_0"
		Me._cboCFCust_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCFCust_0.Size = New System.Drawing.Size(87, 22)
		Me._cboCFCust_0.TabIndex = 29
		Me._cboCFCust_0.Tag = "cboCFCust"
		'
		'_Frame2_0
		'
		Me._Frame2_0.BackColor = System.Drawing.SystemColors.Control
		Me._Frame2_0.Controls.Add(Me._optCFCustomerUpdate_3)
		Me._Frame2_0.Controls.Add(Me._optCFCustomerUpdate_0)
		Me._Frame2_0.Controls.Add(Me._optCFCustomerUpdate_1)
		Me._Frame2_0.Controls.Add(Me._optCFCustomerUpdate_2)
		Me._Frame2_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Frame2_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.SetIndex(Me._Frame2_0, CType(0, Short))
		Me._Frame2_0.Location = New System.Drawing.Point(8, 248)
		Me._Frame2_0.Name = "_Frame2_0"
		Me._Frame2_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Frame2_0.Size = New System.Drawing.Size(393, 41)
		Me._Frame2_0.TabIndex = 25
		Me._Frame2_0.TabStop = False
		Me._Frame2_0.Text = "Update"
		'
		'_optCFCustomerUpdate_0
		'
		Me._optCFCustomerUpdate_0.BackColor = System.Drawing.SystemColors.Control
		Me._optCFCustomerUpdate_0.Checked = True
		Me._optCFCustomerUpdate_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optCFCustomerUpdate_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optCFCustomerUpdate_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCFCustomerUpdate.SetIndex(Me._optCFCustomerUpdate_0, CType(0, Short))
		Me._optCFCustomerUpdate_0.Location = New System.Drawing.Point(16, 16)
		Me._optCFCustomerUpdate_0.Name = "_optCFCustomerUpdate_0"
		Me._optCFCustomerUpdate_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optCFCustomerUpdate_0.Size = New System.Drawing.Size(57, 17)
		Me._optCFCustomerUpdate_0.TabIndex = 28
		Me._optCFCustomerUpdate_0.TabStop = True
		Me._optCFCustomerUpdate_0.Tag = "optCFCustomerUpdate"
		Me._optCFCustomerUpdate_0.Text = "None"
		Me._optCFCustomerUpdate_0.UseVisualStyleBackColor = False
		'
		'_optCFCustomerUpdate_1
		'
		Me._optCFCustomerUpdate_1.BackColor = System.Drawing.SystemColors.Control
		Me._optCFCustomerUpdate_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optCFCustomerUpdate_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optCFCustomerUpdate_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCFCustomerUpdate.SetIndex(Me._optCFCustomerUpdate_1, CType(1, Short))
		Me._optCFCustomerUpdate_1.Location = New System.Drawing.Point(72, 16)
		Me._optCFCustomerUpdate_1.Name = "_optCFCustomerUpdate_1"
		Me._optCFCustomerUpdate_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optCFCustomerUpdate_1.Size = New System.Drawing.Size(105, 17)
		Me._optCFCustomerUpdate_1.TabIndex = 27
		Me._optCFCustomerUpdate_1.TabStop = True
		Me._optCFCustomerUpdate_1.Tag = "optCFCustomerUpdate"
		Me._optCFCustomerUpdate_1.Text = "Transaction Only"
		Me._optCFCustomerUpdate_1.UseVisualStyleBackColor = False
		'
		'_cboColCFCust_1
		'
		Me._cboColCFCust_1.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFCust_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFCust_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFCust_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFCust_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFCust.SetIndex(Me._cboColCFCust_1, CType(1, Short))
		Me._cboColCFCust_1.Location = New System.Drawing.Point(8, 48)
		Me._cboColCFCust_1.Name = "_cboColCFCust_1"
		Me._cboColCFCust_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFCust_1.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFCust_1.TabIndex = 13
		Me._cboColCFCust_1.Tag = "cboColCFCust"
		'
		'_cboColCFCust_0
		'
		Me._cboColCFCust_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFCust_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFCust_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFCust_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFCust_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFCust.SetIndex(Me._cboColCFCust_0, CType(0, Short))
		Me._cboColCFCust_0.Location = New System.Drawing.Point(8, 24)
		Me._cboColCFCust_0.Name = "_cboColCFCust_0"
		Me._cboColCFCust_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFCust_0.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFCust_0.TabIndex = 12
		Me._cboColCFCust_0.Tag = "cboColCFCust"
		'
		'_cboColCFCust_2
		'
		Me._cboColCFCust_2.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFCust_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFCust_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFCust_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFCust_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFCust.SetIndex(Me._cboColCFCust_2, CType(2, Short))
		Me._cboColCFCust_2.Location = New System.Drawing.Point(8, 72)
		Me._cboColCFCust_2.Name = "_cboColCFCust_2"
		Me._cboColCFCust_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFCust_2.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFCust_2.TabIndex = 11
		Me._cboColCFCust_2.Tag = "cboColCFCust"
		'
		'_cboColCFCust_3
		'
		Me._cboColCFCust_3.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFCust_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFCust_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFCust_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFCust_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFCust.SetIndex(Me._cboColCFCust_3, CType(3, Short))
		Me._cboColCFCust_3.Location = New System.Drawing.Point(8, 96)
		Me._cboColCFCust_3.Name = "_cboColCFCust_3"
		Me._cboColCFCust_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFCust_3.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFCust_3.TabIndex = 10
		Me._cboColCFCust_3.Tag = "cboColCFCust"
		'
		'_cboColCFCust_4
		'
		Me._cboColCFCust_4.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFCust_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFCust_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFCust_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFCust_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFCust.SetIndex(Me._cboColCFCust_4, CType(4, Short))
		Me._cboColCFCust_4.Location = New System.Drawing.Point(8, 120)
		Me._cboColCFCust_4.Name = "_cboColCFCust_4"
		Me._cboColCFCust_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFCust_4.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFCust_4.TabIndex = 9
		Me._cboColCFCust_4.Tag = "cboColCFCust"
		'
		'_cboColCFCust_5
		'
		Me._cboColCFCust_5.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFCust_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFCust_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFCust_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFCust_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFCust.SetIndex(Me._cboColCFCust_5, CType(5, Short))
		Me._cboColCFCust_5.Location = New System.Drawing.Point(8, 144)
		Me._cboColCFCust_5.Name = "_cboColCFCust_5"
		Me._cboColCFCust_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFCust_5.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFCust_5.TabIndex = 8
		Me._cboColCFCust_5.Tag = "cboColCFCust"
		'
		'_cboColCFCust_6
		'
		Me._cboColCFCust_6.BackColor = System.Drawing.SystemColors.Window
		Me._cboColCFCust_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColCFCust_6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColCFCust_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColCFCust_6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColCFCust.SetIndex(Me._cboColCFCust_6, CType(6, Short))
		Me._cboColCFCust_6.Location = New System.Drawing.Point(8, 168)
		Me._cboColCFCust_6.Name = "_cboColCFCust_6"
		Me._cboColCFCust_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColCFCust_6.Size = New System.Drawing.Size(84, 22)
		Me._cboColCFCust_6.TabIndex = 7
		Me._cboColCFCust_6.Tag = "cboColCFCust"
		'
		'_Line1_0
		'
		Me._Line1_0.BackColor = System.Drawing.SystemColors.WindowText
		Me.Line1.SetIndex(Me._Line1_0, CType(0, Short))
		Me._Line1_0.Location = New System.Drawing.Point(192, 24)
		Me._Line1_0.Name = "_Line1_0"
		Me._Line1_0.Size = New System.Drawing.Size(1, 192)
		Me._Line1_0.TabIndex = 66
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.Color.Red
		Me.Label1.Location = New System.Drawing.Point(224, 352)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(409, 33)
		Me.Label1.TabIndex = 85
		Me.Label1.Text = "You must check the appropriate Update button to activate   'Other' fields are only" & _
			" valid on Transactions"
		'
		'_SSTab1_TabPage1
		'
		Me._SSTab1_TabPage1.Controls.Add(Me._fraBase_1)
		Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
		Me._SSTab1_TabPage1.Size = New System.Drawing.Size(881, 407)
		Me._SSTab1_TabPage1.TabIndex = 1
		Me._SSTab1_TabPage1.Text = "Tab Custom Field Lookups"
		Me._SSTab1_TabPage1.UseVisualStyleBackColor = True
		'
		'_fraBase_1
		'
		Me._fraBase_1.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_1.Controls.Add(Me.cboCFCustomerLookUp)
		Me._fraBase_1.Controls.Add(Me.cboCFItemLookUp)
		Me._fraBase_1.Controls.Add(Me._lbl_16)
		Me._fraBase_1.Controls.Add(Me._lbl_20)
		Me._fraBase_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraBase.SetIndex(Me._fraBase_1, CType(1, Short))
		Me._fraBase_1.Location = New System.Drawing.Point(16, 32)
		Me._fraBase_1.Name = "_fraBase_1"
		Me._fraBase_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_1.Size = New System.Drawing.Size(841, 329)
		Me._fraBase_1.TabIndex = 86
		Me._fraBase_1.TabStop = False
		'
		'_lbl_16
		'
		Me._lbl_16.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_16.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_16.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_16.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_16, CType(16, Short))
		Me._lbl_16.Location = New System.Drawing.Point(8, 16)
		Me._lbl_16.Name = "_lbl_16"
		Me._lbl_16.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_16.Size = New System.Drawing.Size(377, 17)
		Me._lbl_16.TabIndex = 90
		Me._lbl_16.Text = "Use Custom Field for Lookup of Customer Name - Pro Edition or Better"
		'
		'_lbl_20
		'
		Me._lbl_20.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_20.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_20.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_20.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_20, CType(20, Short))
		Me._lbl_20.Location = New System.Drawing.Point(8, 88)
		Me._lbl_20.Name = "_lbl_20"
		Me._lbl_20.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_20.Size = New System.Drawing.Size(377, 17)
		Me._lbl_20.TabIndex = 89
		Me._lbl_20.Text = "Use Custom Field for Lookup of Item Name - Pro Edition or Better"
		'
		'_SSTab1_TabPage2
		'
		Me._SSTab1_TabPage2.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
		Me._SSTab1_TabPage2.Size = New System.Drawing.Size(881, 407)
		Me._SSTab1_TabPage2.TabIndex = 2
		Me._SSTab1_TabPage2.Text = "Tab 2"
		Me._SSTab1_TabPage2.UseVisualStyleBackColor = True
		'
		'lblCopyRight
		'
		Me.lblCopyRight.BackColor = System.Drawing.SystemColors.Control
		Me.lblCopyRight.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCopyRight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCopyRight.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCopyRight.Location = New System.Drawing.Point(16, 504)
		Me.lblCopyRight.Name = "lblCopyRight"
		Me.lblCopyRight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCopyRight.Size = New System.Drawing.Size(473, 17)
		Me.lblCopyRight.TabIndex = 2
		Me.lblCopyRight.Text = "Copyright 2008 by LorveTor Corp. Anytown, ST All Rights Reserved."
		'
		'lblMsg
		'
		Me.lblMsg.BackColor = System.Drawing.SystemColors.Control
		Me.lblMsg.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMsg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMsg.Location = New System.Drawing.Point(8, 456)
		Me.lblMsg.Name = "lblMsg"
		Me.lblMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMsg.Size = New System.Drawing.Size(457, 33)
		Me.lblMsg.TabIndex = 1
		'
		'frmCustomFlds
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(994, 535)
		Me.Controls.Add(Me.cmdClose)
		Me.Controls.Add(Me.cmdReturn)
		Me.Controls.Add(Me.cmdSaveSettings)
		Me.Controls.Add(Me.cmdClear)
		Me.Controls.Add(Me.SSTab1)
		Me.Controls.Add(Me.cmdTest)
		Me.Controls.Add(Me.lblCopyRight)
		Me.Controls.Add(Me.lblMsg)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(4, 30)
		Me.Name = "frmCustomFlds"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "Custom Fields"
		Me.SSTab1.ResumeLayout(False)
		Me._SSTab1_TabPage0.ResumeLayout(False)
		Me._fraBase_0.ResumeLayout(False)
		Me._fraCustomFlds_0.ResumeLayout(False)
		Me.fraCFItem.ResumeLayout(False)
		Me._Frame2_1.ResumeLayout(False)
		Me.fraCFCust.ResumeLayout(False)
		Me._Frame2_0.ResumeLayout(False)
		Me._SSTab1_TabPage1.ResumeLayout(False)
		Me._fraBase_1.ResumeLayout(False)
		CType(Me.Frame2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Line1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboCFCust, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboCFItem, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboColCFCust, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboColCFItem, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.fraBase, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.fraCustomFlds, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lbl, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.optCFCustomerUpdate, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.optCFItemUpdate, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
