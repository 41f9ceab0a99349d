Partial Class frmSettings
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart4()
		Dim resources As System.ComponentModel.ComponentResourceManager
		resources = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
		Me._chkHeaderDetailCase_0.Name = "_chkHeaderDetailCase_0"
		Me._chkHeaderDetailCase_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkHeaderDetailCase_0.Size = New System.Drawing.Size(17, 17)
		Me._chkHeaderDetailCase_0.TabIndex = 190
		Me._chkHeaderDetailCase_0.Tag = "chkHeaderDetailCase"
		Me._chkHeaderDetailCase_0.Text = "Match Case"
		Me.ToolTip1.SetToolTip(Me._chkHeaderDetailCase_0, "Match Case")
		Me._chkHeaderDetailCase_0.UseVisualStyleBackColor = False
		Me._chkHeaderDetailAnywhere_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkHeaderDetailAnywhere_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkHeaderDetailAnywhere_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkHeaderDetailAnywhere_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkHeaderDetailAnywhere.SetIndex(Me._chkHeaderDetailAnywhere_1, CType(1, Short))
		Me._chkHeaderDetailAnywhere_1.Location = New System.Drawing.Point(208, 40)
		Me._chkHeaderDetailAnywhere_1.Name = "_chkHeaderDetailAnywhere_1"
		Me._chkHeaderDetailAnywhere_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkHeaderDetailAnywhere_1.Size = New System.Drawing.Size(17, 17)
		Me._chkHeaderDetailAnywhere_1.TabIndex = 189
		Me._chkHeaderDetailAnywhere_1.Tag = "chkHeaderDetailAnywhere"
		Me._chkHeaderDetailAnywhere_1.Text = "Match Case"
		Me.ToolTip1.SetToolTip(Me._chkHeaderDetailAnywhere_1, "AnyWhere if field if checked")
		Me._chkHeaderDetailAnywhere_1.UseVisualStyleBackColor = False
		Me._cboCol_85.BackColor = System.Drawing.SystemColors.Window
		Me._cboCol_85.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCol_85.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboCol_85.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCol_85.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCol.SetIndex(Me._cboCol_85, CType(85, Short))
		Me._cboCol_85.Location = New System.Drawing.Point(8, 16)
		Me._cboCol_85.Name = "_cboCol_85"
		Me._cboCol_85.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCol_85.Size = New System.Drawing.Size(49, 22)
		Me._cboCol_85.TabIndex = 187
		Me._cboCol_85.Tag = "cboCol"
		Me.ToolTip1.SetToolTip(Me._cboCol_85, "Field that identifies Headers from Detail rows ")
		Me._cboCol_85.Visible = False
		Me._lbl_89.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_89.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_89.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_89.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_89, CType(89, Short))
		Me._lbl_89.Location = New System.Drawing.Point(232, 16)
		Me._lbl_89.Name = "_lbl_89"
		Me._lbl_89.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_89.Size = New System.Drawing.Size(49, 41)
		Me._lbl_89.TabIndex = 201
		Me._lbl_89.Text = "Hd   ^Detail"
		Me.ToolTip1.SetToolTip(Me._lbl_89, "This is Header")
		Me.fraReplace.BackColor = System.Drawing.SystemColors.Control
		Me.fraReplace.Controls.Add(Me.chkReplaceItemType)
		Me.fraReplace.Controls.Add(Me.chkReplaceClass)
		Me.fraReplace.Controls.Add(Me.chkReplaceCustType)
		Me.fraReplace.Controls.Add(Me.chkReplaceTerms)
		Me.fraReplace.Controls.Add(Me.chkReplaceOrderStatus)
		Me.fraReplace.Controls.Add(Me.chkReplaceCountries)
		Me.fraReplace.Controls.Add(Me.chkReplaceShipMethod)
		Me.fraReplace.Controls.Add(Me.chkReplaceRep)
		Me.fraReplace.Controls.Add(Me.chkReplaceItems)
		Me.fraReplace.Controls.Add(Me.chkReplaceTax)
		Me.fraReplace.Controls.Add(Me.chkReplacePayMethod)
		Me.fraReplace.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraReplace.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraReplace.Location = New System.Drawing.Point(32, 40)
		Me.fraReplace.Name = "fraReplace"
		Me.fraReplace.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraReplace.Size = New System.Drawing.Size(161, 257)
		Me.fraReplace.TabIndex = 110
		Me.fraReplace.TabStop = False
		Me.fraReplace.Text = "Replacements"
		Me.ToolTip1.SetToolTip(Me.fraReplace, resources.GetString("fraReplace.ToolTip"))
		Me.chkReplaceItemType.BackColor = System.Drawing.SystemColors.Control
		Me.chkReplaceItemType.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkReplaceItemType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkReplaceItemType.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkReplaceItemType.Location = New System.Drawing.Point(8, 176)
		Me.chkReplaceItemType.Name = "chkReplaceItemType"
		Me.chkReplaceItemType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkReplaceItemType.Size = New System.Drawing.Size(81, 17)
		Me.chkReplaceItemType.TabIndex = 121
		Me.chkReplaceItemType.Tag = "chkReplaceItemType"
		Me.chkReplaceItemType.Text = "Item Types"
		Me.ToolTip1.SetToolTip(Me.chkReplaceItemType, "Replace carts itemType with QB 's ")
		Me.chkReplaceItemType.UseVisualStyleBackColor = False
		Me.chkReplaceClass.BackColor = System.Drawing.SystemColors.Control
		Me.chkReplaceClass.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkReplaceClass.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkReplaceClass.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkReplaceClass.Location = New System.Drawing.Point(8, 160)
		Me.chkReplaceClass.Name = "chkReplaceClass"
		Me.chkReplaceClass.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkReplaceClass.Size = New System.Drawing.Size(73, 17)
		Me.chkReplaceClass.TabIndex = 120
		Me.chkReplaceClass.Tag = "chkReplaceClass"
		Me.chkReplaceClass.Text = "Class"
		Me.ToolTip1.SetToolTip(Me.chkReplaceClass, "Replace carts Class with QB 's ")
		Me.chkReplaceClass.UseVisualStyleBackColor = False
		Me.chkReplaceCustType.BackColor = System.Drawing.SystemColors.Control
		Me.chkReplaceCustType.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkReplaceCustType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkReplaceCustType.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkReplaceCustType.Location = New System.Drawing.Point(8, 144)
		Me.chkReplaceCustType.Name = "chkReplaceCustType"
		Me.chkReplaceCustType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkReplaceCustType.Size = New System.Drawing.Size(105, 17)
		Me.chkReplaceCustType.TabIndex = 119
		Me.chkReplaceCustType.Tag = "chkReplaceCustType"
		Me.chkReplaceCustType.Text = "Customer Type"
		Me.ToolTip1.SetToolTip(Me.chkReplaceCustType, "Replace carts Customer Type with QB 's  ")
		Me.chkReplaceCustType.UseVisualStyleBackColor = False
		Me.chkReplaceTerms.BackColor = System.Drawing.SystemColors.Control
		Me.chkReplaceTerms.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkReplaceTerms.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkReplaceTerms.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkReplaceTerms.Location = New System.Drawing.Point(8, 128)
		Me.chkReplaceTerms.Name = "chkReplaceTerms"
		Me.chkReplaceTerms.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkReplaceTerms.Size = New System.Drawing.Size(65, 13)
		Me.chkReplaceTerms.TabIndex = 118
		Me.chkReplaceTerms.Tag = "chkReplaceTerms"
		Me.chkReplaceTerms.Text = "Terms"
		Me.ToolTip1.SetToolTip(Me.chkReplaceTerms, "Replace carts Sales Reps with QB  ")
		Me.chkReplaceTerms.UseVisualStyleBackColor = False
		Me.chkReplaceTerms.Visible = False
		Me.chkReplaceOrderStatus.BackColor = System.Drawing.SystemColors.Control
		Me.chkReplaceOrderStatus.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkReplaceOrderStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkReplaceOrderStatus.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkReplaceOrderStatus.Location = New System.Drawing.Point(8, 96)
		Me.chkReplaceOrderStatus.Name = "chkReplaceOrderStatus"
		Me.chkReplaceOrderStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkReplaceOrderStatus.Size = New System.Drawing.Size(129, 17)
		Me.chkReplaceOrderStatus.TabIndex = 117
		Me.chkReplaceOrderStatus.Tag = "chkReplaceOrderStatus"
		Me.chkReplaceOrderStatus.Text = "Order Status Codes"
		Me.ToolTip1.SetToolTip(Me.chkReplaceOrderStatus, "Replace the Cart's Order Status Code")
		Me.chkReplaceOrderStatus.UseVisualStyleBackColor = False
		Me.chkReplaceCountries.BackColor = System.Drawing.SystemColors.Control
		Me.chkReplaceCountries.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkReplaceCountries.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkReplaceCountries.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkReplaceCountries.Location = New System.Drawing.Point(8, 48)
		Me.chkReplaceCountries.Name = "chkReplaceCountries"
		Me.chkReplaceCountries.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkReplaceCountries.Size = New System.Drawing.Size(129, 17)
		Me.chkReplaceCountries.TabIndex = 116
		Me.chkReplaceCountries.Tag = "chkReplaceCountries"
		Me.chkReplaceCountries.Text = "Countries"
		Me.ToolTip1.SetToolTip(Me.chkReplaceCountries, "Replace the Carts Country with QB's")
		Me.chkReplaceCountries.UseVisualStyleBackColor = False
		Me.chkReplaceShipMethod.BackColor = System.Drawing.SystemColors.Control
		Me.chkReplaceShipMethod.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkReplaceShipMethod.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkReplaceShipMethod.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkReplaceShipMethod.Location = New System.Drawing.Point(8, 112)
		Me.chkReplaceShipMethod.Name = "chkReplaceShipMethod"
		Me.chkReplaceShipMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkReplaceShipMethod.Size = New System.Drawing.Size(105, 17)
		Me.chkReplaceShipMethod.TabIndex = 115
		Me.chkReplaceShipMethod.Tag = "chkReplaceShipMethod"
		Me.chkReplaceShipMethod.Text = "Shipping Method "
		Me.ToolTip1.SetToolTip(Me.chkReplaceShipMethod, "Use a Replacement table for the Shipping Method")
		Me.chkReplaceShipMethod.UseVisualStyleBackColor = False
		Me.chkReplaceRep.BackColor = System.Drawing.SystemColors.Control
		Me.chkReplaceRep.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkReplaceRep.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkReplaceRep.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkReplaceRep.Location = New System.Drawing.Point(8, 64)
		Me.chkReplaceRep.Name = "chkReplaceRep"
		Me.chkReplaceRep.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkReplaceRep.Size = New System.Drawing.Size(105, 17)
		Me.chkReplaceRep.TabIndex = 114
		Me.chkReplaceRep.Tag = "chkReplaceRep"
		Me.chkReplaceRep.Text = "Rep"
		Me.ToolTip1.SetToolTip(Me.chkReplaceRep, "Replace carts Sales Reps with QB 's ")
		Me.chkReplaceRep.UseVisualStyleBackColor = False
		Me.chkReplaceItems.BackColor = System.Drawing.SystemColors.Control
		Me.chkReplaceItems.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkReplaceItems.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkReplaceItems.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkReplaceItems.Location = New System.Drawing.Point(8, 16)
		Me.chkReplaceItems.Name = "chkReplaceItems"
		Me.chkReplaceItems.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkReplaceItems.Size = New System.Drawing.Size(97, 17)
		Me.chkReplaceItems.TabIndex = 113
		Me.chkReplaceItems.Tag = "chkReplaceItems"
		Me.chkReplaceItems.Text = "Items"
		Me.ToolTip1.SetToolTip(Me.chkReplaceItems, "Allows for replacement of Cart identifiers with QuickBooks Names")
		Me.chkReplaceItems.UseVisualStyleBackColor = False
		Me.chkReplaceTax.BackColor = System.Drawing.SystemColors.Control
		Me.chkReplaceTax.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkReplaceTax.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkReplaceTax.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkReplaceTax.Location = New System.Drawing.Point(8, 80)
		Me.chkReplaceTax.Name = "chkReplaceTax"
		Me.chkReplaceTax.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkReplaceTax.Size = New System.Drawing.Size(89, 17)
		Me.chkReplaceTax.TabIndex = 112
		Me.chkReplaceTax.Tag = "chkReplaceTax"
		Me.chkReplaceTax.Text = "Tax Item"
		Me.ToolTip1.SetToolTip(Me.chkReplaceTax, "Replace carts Tax Item with QB")
		Me.chkReplaceTax.UseVisualStyleBackColor = False
		Me.chkReplaceTax.Visible = False
		Me.chkReplacePayMethod.BackColor = System.Drawing.SystemColors.Control
		Me.chkReplacePayMethod.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkReplacePayMethod.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkReplacePayMethod.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkReplacePayMethod.Location = New System.Drawing.Point(8, 32)
		Me.chkReplacePayMethod.Name = "chkReplacePayMethod"
		Me.chkReplacePayMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkReplacePayMethod.Size = New System.Drawing.Size(129, 17)
		Me.chkReplacePayMethod.TabIndex = 111
		Me.chkReplacePayMethod.Tag = "chkReplacePayMethod"
		Me.chkReplacePayMethod.Text = "Payment Method"
		Me.ToolTip1.SetToolTip(Me.chkReplacePayMethod, "Replace the Carts Payment Method with QB  Method")
		Me.chkReplacePayMethod.UseVisualStyleBackColor = False
		Me._chkColsIgnoreActive_2.BackColor = System.Drawing.SystemColors.Control
		Me._chkColsIgnoreActive_2.Checked = True
		Me._chkColsIgnoreActive_2.CheckState = System.Windows.Forms.CheckState.Checked
		Me._chkColsIgnoreActive_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkColsIgnoreActive_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkColsIgnoreActive_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkColsIgnoreActive.SetIndex(Me._chkColsIgnoreActive_2, CType(2, Short))
		Me._chkColsIgnoreActive_2.Location = New System.Drawing.Point(288, 80)
		Me._chkColsIgnoreActive_2.Name = "_chkColsIgnoreActive_2"
		Me._chkColsIgnoreActive_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkColsIgnoreActive_2.Size = New System.Drawing.Size(17, 17)
		Me._chkColsIgnoreActive_2.TabIndex = 271
		Me._chkColsIgnoreActive_2.Tag = "chkColsIgnoreActive"
		Me._chkColsIgnoreActive_2.Text = "Active"
		Me.ToolTip1.SetToolTip(Me._chkColsIgnoreActive_2, "(Gold Edition or Better)")
		Me._chkColsIgnoreActive_2.UseVisualStyleBackColor = False
		Me._chkColsIgnoreActive_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkColsIgnoreActive_1.Checked = True
		Me._chkColsIgnoreActive_1.CheckState = System.Windows.Forms.CheckState.Checked
		Me._chkColsIgnoreActive_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkColsIgnoreActive_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkColsIgnoreActive_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkColsIgnoreActive.SetIndex(Me._chkColsIgnoreActive_1, CType(1, Short))
		Me._chkColsIgnoreActive_1.Location = New System.Drawing.Point(288, 56)
		Me._chkColsIgnoreActive_1.Name = "_chkColsIgnoreActive_1"
		Me._chkColsIgnoreActive_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkColsIgnoreActive_1.Size = New System.Drawing.Size(17, 17)
		Me._chkColsIgnoreActive_1.TabIndex = 270
		Me._chkColsIgnoreActive_1.Tag = "chkColsIgnoreActive"
		Me._chkColsIgnoreActive_1.Text = "Active"
		Me.ToolTip1.SetToolTip(Me._chkColsIgnoreActive_1, "(Gold Edition or Better)")
		Me._chkColsIgnoreActive_1.UseVisualStyleBackColor = False
		Me._chkColsIgnoreActive_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkColsIgnoreActive_0.Checked = True
		Me._chkColsIgnoreActive_0.CheckState = System.Windows.Forms.CheckState.Checked
		Me._chkColsIgnoreActive_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkColsIgnoreActive_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkColsIgnoreActive_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkColsIgnoreActive.SetIndex(Me._chkColsIgnoreActive_0, CType(0, Short))
		Me._chkColsIgnoreActive_0.Location = New System.Drawing.Point(288, 32)
		Me._chkColsIgnoreActive_0.Name = "_chkColsIgnoreActive_0"
		Me._chkColsIgnoreActive_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkColsIgnoreActive_0.Size = New System.Drawing.Size(17, 17)
		Me._chkColsIgnoreActive_0.TabIndex = 267
		Me._chkColsIgnoreActive_0.Tag = "chkColsIgnoreActive"
		Me._chkColsIgnoreActive_0.Text = "Active"
		Me.ToolTip1.SetToolTip(Me._chkColsIgnoreActive_0, "(Gold Edition or Better)")
		Me._chkColsIgnoreActive_0.UseVisualStyleBackColor = False
		Me._cboColIgnore_2.BackColor = System.Drawing.SystemColors.Window
		Me._cboColIgnore_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColIgnore_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColIgnore_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColIgnore_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColIgnore.SetIndex(Me._cboColIgnore_2, CType(2, Short))
		Me._cboColIgnore_2.Location = New System.Drawing.Point(8, 80)
		Me._cboColIgnore_2.Name = "_cboColIgnore_2"
		Me._cboColIgnore_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColIgnore_2.Size = New System.Drawing.Size(65, 22)
		Me._cboColIgnore_2.TabIndex = 265
		Me._cboColIgnore_2.Tag = "cboColIgnore"
		Me.ToolTip1.SetToolTip(Me._cboColIgnore_2, "(Gold Edition or Better)")
		Me._cboColIgnore_1.BackColor = System.Drawing.SystemColors.Window
		Me._cboColIgnore_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColIgnore_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColIgnore_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColIgnore_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColIgnore.SetIndex(Me._cboColIgnore_1, CType(1, Short))
		Me._cboColIgnore_1.Location = New System.Drawing.Point(8, 56)
		Me._cboColIgnore_1.Name = "_cboColIgnore_1"
		Me._cboColIgnore_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColIgnore_1.Size = New System.Drawing.Size(65, 22)
		Me._cboColIgnore_1.TabIndex = 263
		Me._cboColIgnore_1.Tag = "cboColIgnore"
		Me.ToolTip1.SetToolTip(Me._cboColIgnore_1, "(Gold Edition or Better)")
		Me._cboColIgnore_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboColIgnore_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColIgnore_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColIgnore_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColIgnore_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColIgnore.SetIndex(Me._cboColIgnore_0, CType(0, Short))
		Me._cboColIgnore_0.Location = New System.Drawing.Point(8, 32)
		Me._cboColIgnore_0.Name = "_cboColIgnore_0"
		Me._cboColIgnore_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColIgnore_0.Size = New System.Drawing.Size(65, 22)
		Me._cboColIgnore_0.TabIndex = 261
		Me._cboColIgnore_0.Tag = "cboColIgnore"
		Me.ToolTip1.SetToolTip(Me._cboColIgnore_0, "(Gold Edition or Better)")
		Me._lbl_10.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_10, CType(10, Short))
		Me._lbl_10.Location = New System.Drawing.Point(16, 16)
		Me._lbl_10.Name = "_lbl_10"
		Me._lbl_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_10.Size = New System.Drawing.Size(289, 17)
		Me._lbl_10.TabIndex = 268
		Me._lbl_10.Text = "Col            Value (multiples can be separated by ;       Actve"
		Me.ToolTip1.SetToolTip(Me._lbl_10, "Separate values by semicolons if needed for multiples")
		Me.fraAlternates.BackColor = System.Drawing.SystemColors.Control
		Me.fraAlternates.Controls.Add(Me.chkAltActive)
		Me.fraAlternates.Controls.Add(Me._cboColAlt_5)
		Me.fraAlternates.Controls.Add(Me._cboColAlt_4)
		Me.fraAlternates.Controls.Add(Me.txtAltNameAsLine)
		Me.fraAlternates.Controls.Add(Me._cboColAlt_14)
		Me.fraAlternates.Controls.Add(Me._cboColAlt_13)
		Me.fraAlternates.Controls.Add(Me._cboColAlt_12)
		Me.fraAlternates.Controls.Add(Me._cboColAlt_11)
		Me.fraAlternates.Controls.Add(Me._cboColAlt_10)
		Me.fraAlternates.Controls.Add(Me._cboColAlt_9)
		Me.fraAlternates.Controls.Add(Me._cboColAlt_8)
		Me.fraAlternates.Controls.Add(Me.chkAltUseIfAny)
		Me.fraAlternates.Controls.Add(Me._cboColAlt_7)
		Me.fraAlternates.Controls.Add(Me._cboColAlt_6)
		Me.fraAlternates.Controls.Add(Me._cboColAlt_3)
		Me.fraAlternates.Controls.Add(Me._cboColAlt_2)
		Me.fraAlternates.Controls.Add(Me._cboColAlt_1)
		Me.fraAlternates.Controls.Add(Me._cboColAlt_0)
		Me.fraAlternates.Controls.Add(Me._lbl_9)
		Me.fraAlternates.Controls.Add(Me._lbl_8)
		Me.fraAlternates.Controls.Add(Me._lblcboColAlt_3)
		Me.fraAlternates.Controls.Add(Me._lblcboColAlt_2)
		Me.fraAlternates.Controls.Add(Me._lblcboColAlt_1)
		Me.fraAlternates.Controls.Add(Me._lbl_7)
		Me.fraAlternates.Controls.Add(Me._lblcboColAlt_0)
		Me.fraAlternates.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraAlternates.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraAlternates.Location = New System.Drawing.Point(320, 24)
		Me.fraAlternates.Name = "fraAlternates"
		Me.fraAlternates.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraAlternates.Size = New System.Drawing.Size(361, 313)
		Me.fraAlternates.TabIndex = 234
		Me.fraAlternates.TabStop = False
		Me.fraAlternates.Text = "Alternate Columns - Platinum Edition or Better"
		Me.ToolTip1.SetToolTip(Me.fraAlternates, "This are used if data is present - Platinum Edition or Better")
		Me.chkAltActive.BackColor = System.Drawing.SystemColors.Control
		Me.chkAltActive.Checked = True
		Me.chkAltActive.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkAltActive.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkAltActive.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAltActive.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAltActive.Location = New System.Drawing.Point(256, 16)
		Me.chkAltActive.Name = "chkAltActive"
		Me.chkAltActive.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAltActive.Size = New System.Drawing.Size(73, 17)
		Me.chkAltActive.TabIndex = 259
		Me.chkAltActive.Tag = "chkAltActive"
		Me.chkAltActive.Text = "Active"
		Me.chkAltActive.UseVisualStyleBackColor = False
		Me._cboColAlt_5.BackColor = System.Drawing.SystemColors.Window
		Me._cboColAlt_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColAlt_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColAlt_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColAlt_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColAlt.SetIndex(Me._cboColAlt_5, CType(5, Short))
		Me._cboColAlt_5.Location = New System.Drawing.Point(88, 176)
		Me._cboColAlt_5.Name = "_cboColAlt_5"
		Me._cboColAlt_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColAlt_5.Size = New System.Drawing.Size(65, 22)
		Me._cboColAlt_5.TabIndex = 258
		Me._cboColAlt_5.Tag = "cboColAlt"
		Me.ToolTip1.SetToolTip(Me._cboColAlt_5, "(Platinum Edition or Better)")
		Me._cboColAlt_4.BackColor = System.Drawing.SystemColors.Window
		Me._cboColAlt_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColAlt_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColAlt_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColAlt_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColAlt.SetIndex(Me._cboColAlt_4, CType(4, Short))
		Me._cboColAlt_4.Location = New System.Drawing.Point(8, 176)
		Me._cboColAlt_4.Name = "_cboColAlt_4"
		Me._cboColAlt_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColAlt_4.Size = New System.Drawing.Size(65, 22)
		Me._cboColAlt_4.TabIndex = 257
		Me._cboColAlt_4.Tag = "cboColAlt"
		Me.ToolTip1.SetToolTip(Me._cboColAlt_4, "(Platinum Edition or Better)")
		Me.txtAltNameAsLine.AcceptsReturn = True
		Me.txtAltNameAsLine.BackColor = System.Drawing.SystemColors.Window
		Me.txtAltNameAsLine.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAltNameAsLine.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAltNameAsLine.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAltNameAsLine.Location = New System.Drawing.Point(168, 248)
		Me.txtAltNameAsLine.MaxLength = 0
		Me.txtAltNameAsLine.Name = "txtAltNameAsLine"
		Me.txtAltNameAsLine.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAltNameAsLine.Size = New System.Drawing.Size(33, 20)
		Me.txtAltNameAsLine.TabIndex = 256
		Me.txtAltNameAsLine.Text = "1"
		Me._cboColAlt_14.BackColor = System.Drawing.SystemColors.Window
		Me._cboColAlt_14.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColAlt_14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColAlt_14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColAlt_14.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColAlt.SetIndex(Me._cboColAlt_14, CType(14, Short))
		Me._cboColAlt_14.Location = New System.Drawing.Point(80, 248)
		Me._cboColAlt_14.Name = "_cboColAlt_14"
		Me._cboColAlt_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColAlt_14.Size = New System.Drawing.Size(65, 22)
		Me._cboColAlt_14.TabIndex = 255
		Me._cboColAlt_14.Tag = "cboColAlt"
		Me.ToolTip1.SetToolTip(Me._cboColAlt_14, "(Platinum Edition or Better)")
		Me._cboColAlt_13.BackColor = System.Drawing.SystemColors.Window
		Me._cboColAlt_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColAlt_13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColAlt_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColAlt_13.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColAlt.SetIndex(Me._cboColAlt_13, CType(13, Short))
		Me._cboColAlt_13.Location = New System.Drawing.Point(88, 272)
		Me._cboColAlt_13.Name = "_cboColAlt_13"
		Me._cboColAlt_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColAlt_13.Size = New System.Drawing.Size(65, 22)
		Me._cboColAlt_13.TabIndex = 254
		Me._cboColAlt_13.Tag = "cboColAlt"
		Me.ToolTip1.SetToolTip(Me._cboColAlt_13, "(Platinum Edition or Better)")
		Me._cboColAlt_13.Visible = False
		Me._cboColAlt_12.BackColor = System.Drawing.SystemColors.Window
		Me._cboColAlt_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColAlt_12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColAlt_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColAlt_12.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColAlt.SetIndex(Me._cboColAlt_12, CType(12, Short))
		Me._cboColAlt_12.Location = New System.Drawing.Point(8, 248)
		Me._cboColAlt_12.Name = "_cboColAlt_12"
		Me._cboColAlt_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColAlt_12.Size = New System.Drawing.Size(65, 22)
		Me._cboColAlt_12.TabIndex = 253
		Me._cboColAlt_12.Tag = "cboColAlt"
		Me.ToolTip1.SetToolTip(Me._cboColAlt_12, "(Premer+ Edition or Better) (For Testing Only)")
		Me._cboColAlt_11.BackColor = System.Drawing.SystemColors.Window
		Me._cboColAlt_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColAlt_11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColAlt_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColAlt_11.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColAlt.SetIndex(Me._cboColAlt_11, CType(11, Short))
		Me._cboColAlt_11.Location = New System.Drawing.Point(232, 200)
		Me._cboColAlt_11.Name = "_cboColAlt_11"
		Me._cboColAlt_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColAlt_11.Size = New System.Drawing.Size(65, 22)
		Me._cboColAlt_11.TabIndex = 252
		Me._cboColAlt_11.Tag = "cboColAlt"
		Me.ToolTip1.SetToolTip(Me._cboColAlt_11, "(Premer+ Edition or Better) (For Testing Only)")
		Me._cboColAlt_10.BackColor = System.Drawing.SystemColors.Window
		Me._cboColAlt_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColAlt_10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColAlt_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColAlt_10.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColAlt.SetIndex(Me._cboColAlt_10, CType(10, Short))
		Me._cboColAlt_10.Location = New System.Drawing.Point(160, 200)
		Me._cboColAlt_10.Name = "_cboColAlt_10"
		Me._cboColAlt_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColAlt_10.Size = New System.Drawing.Size(65, 22)
		Me._cboColAlt_10.TabIndex = 251
		Me._cboColAlt_10.Tag = "cboColAlt"
		Me.ToolTip1.SetToolTip(Me._cboColAlt_10, "(Premer+ Edition or Better) (For Testing Only)")
		Me._cboColAlt_9.BackColor = System.Drawing.SystemColors.Window
		Me._cboColAlt_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColAlt_9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColAlt_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColAlt_9.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColAlt.SetIndex(Me._cboColAlt_9, CType(9, Short))
		Me._cboColAlt_9.Location = New System.Drawing.Point(88, 200)
		Me._cboColAlt_9.Name = "_cboColAlt_9"
		Me._cboColAlt_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColAlt_9.Size = New System.Drawing.Size(65, 22)
		Me._cboColAlt_9.TabIndex = 248
		Me._cboColAlt_9.Tag = "cboColAlt"
		Me.ToolTip1.SetToolTip(Me._cboColAlt_9, "(Platinum Edition or Better)")
		Me._cboColAlt_8.BackColor = System.Drawing.SystemColors.Window
		Me._cboColAlt_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColAlt_8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColAlt_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColAlt_8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColAlt.SetIndex(Me._cboColAlt_8, CType(8, Short))
		Me._cboColAlt_8.Location = New System.Drawing.Point(8, 200)
		Me._cboColAlt_8.Name = "_cboColAlt_8"
		Me._cboColAlt_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColAlt_8.Size = New System.Drawing.Size(65, 22)
		Me._cboColAlt_8.TabIndex = 247
		Me._cboColAlt_8.Tag = "cboColAlt"
		Me.ToolTip1.SetToolTip(Me._cboColAlt_8, "(Premer+ Edition or Better) (For Testing Only)")
		Me.chkAltUseIfAny.BackColor = System.Drawing.SystemColors.Control
		Me.chkAltUseIfAny.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkAltUseIfAny.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAltUseIfAny.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAltUseIfAny.Location = New System.Drawing.Point(200, 48)
		Me.chkAltUseIfAny.Name = "chkAltUseIfAny"
		Me.chkAltUseIfAny.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAltUseIfAny.Size = New System.Drawing.Size(137, 33)
		Me.chkAltUseIfAny.TabIndex = 241
		Me.chkAltUseIfAny.Tag = "chkAltUseIfAny"
		Me.chkAltUseIfAny.Text = "Use alternate if ANY fields present"
		Me.ToolTip1.SetToolTip(Me.chkAltUseIfAny, "(For Testing Only)")
		Me.chkAltUseIfAny.UseVisualStyleBackColor = False
		Me._cboColAlt_7.BackColor = System.Drawing.SystemColors.Window
		Me._cboColAlt_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColAlt_7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColAlt_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColAlt_7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColAlt.SetIndex(Me._cboColAlt_7, CType(7, Short))
		Me._cboColAlt_7.Location = New System.Drawing.Point(232, 176)
		Me._cboColAlt_7.Name = "_cboColAlt_7"
		Me._cboColAlt_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColAlt_7.Size = New System.Drawing.Size(65, 22)
		Me._cboColAlt_7.TabIndex = 240
		Me._cboColAlt_7.Tag = "cboColAlt"
		Me.ToolTip1.SetToolTip(Me._cboColAlt_7, "(Premer+ Edition or Better)")
		Me._cboColAlt_6.BackColor = System.Drawing.SystemColors.Window
		Me._cboColAlt_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColAlt_6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColAlt_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColAlt_6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColAlt.SetIndex(Me._cboColAlt_6, CType(6, Short))
		Me._cboColAlt_6.Location = New System.Drawing.Point(160, 176)
		Me._cboColAlt_6.Name = "_cboColAlt_6"
		Me._cboColAlt_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColAlt_6.Size = New System.Drawing.Size(65, 22)
		Me._cboColAlt_6.TabIndex = 239
		Me._cboColAlt_6.Tag = "cboColAlt"
		Me.ToolTip1.SetToolTip(Me._cboColAlt_6, "(Platinum Edition or Better)")
		Me._cboColAlt_3.BackColor = System.Drawing.SystemColors.Window
		Me._cboColAlt_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColAlt_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColAlt_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColAlt_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColAlt.SetIndex(Me._cboColAlt_3, CType(3, Short))
		Me._cboColAlt_3.Location = New System.Drawing.Point(8, 104)
		Me._cboColAlt_3.Name = "_cboColAlt_3"
		Me._cboColAlt_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColAlt_3.Size = New System.Drawing.Size(65, 22)
		Me._cboColAlt_3.TabIndex = 238
		Me._cboColAlt_3.Tag = "cboColAlt"
		Me.ToolTip1.SetToolTip(Me._cboColAlt_3, "(Premer+ Edition or Better)")
		Me._cboColAlt_2.BackColor = System.Drawing.SystemColors.Window
		Me._cboColAlt_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColAlt_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColAlt_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColAlt_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColAlt.SetIndex(Me._cboColAlt_2, CType(2, Short))
		Me._cboColAlt_2.Location = New System.Drawing.Point(8, 80)
		Me._cboColAlt_2.Name = "_cboColAlt_2"
		Me._cboColAlt_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColAlt_2.Size = New System.Drawing.Size(65, 22)
		Me._cboColAlt_2.TabIndex = 237
		Me._cboColAlt_2.Tag = "cboColAlt"
		Me.ToolTip1.SetToolTip(Me._cboColAlt_2, "(Platinum Edition or Better)")
		Me._cboColAlt_1.BackColor = System.Drawing.SystemColors.Window
		Me._cboColAlt_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColAlt_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColAlt_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColAlt_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColAlt.SetIndex(Me._cboColAlt_1, CType(1, Short))
		Me._cboColAlt_1.Location = New System.Drawing.Point(8, 56)
		Me._cboColAlt_1.Name = "_cboColAlt_1"
		Me._cboColAlt_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColAlt_1.Size = New System.Drawing.Size(65, 22)
		Me._cboColAlt_1.TabIndex = 236
		Me._cboColAlt_1.Tag = "cboColAlt"
		Me.ToolTip1.SetToolTip(Me._cboColAlt_1, "(Premer+ Edition or Better)")
		Me._cboColAlt_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboColAlt_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColAlt_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboColAlt_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColAlt_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColAlt.SetIndex(Me._cboColAlt_0, CType(0, Short))
		Me._cboColAlt_0.Location = New System.Drawing.Point(8, 32)
		Me._cboColAlt_0.Name = "_cboColAlt_0"
		Me._cboColAlt_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColAlt_0.Size = New System.Drawing.Size(65, 22)
		Me._cboColAlt_0.TabIndex = 235
		Me._cboColAlt_0.Tag = "cboColAlt"
		Me.ToolTip1.SetToolTip(Me._cboColAlt_0, "(Platinum Edition or Better)")
		Me._lbl_9.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_9, CType(9, Short))
		Me._lbl_9.Location = New System.Drawing.Point(8, 232)
		Me._lbl_9.Name = "_lbl_9"
		Me._lbl_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_9.Size = New System.Drawing.Size(337, 17)
		Me._lbl_9.TabIndex = 250
		Me._lbl_9.Text = "First                  Last    Name    As Line (must not be used above)"
		Me._lbl_8.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_8, CType(8, Short))
		Me._lbl_8.Location = New System.Drawing.Point(8, 160)
		Me._lbl_8.Name = "_lbl_8"
		Me._lbl_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_8.Size = New System.Drawing.Size(313, 17)
		Me._lbl_8.TabIndex = 249
		Me._lbl_8.Text = "City                     State               PostCode         Country"
		Me._lblcboColAlt_3.BackColor = System.Drawing.SystemColors.Control
		Me._lblcboColAlt_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblcboColAlt_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblcboColAlt_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblcboColAlt.SetIndex(Me._lblcboColAlt_3, CType(3, Short))
		Me._lblcboColAlt_3.Location = New System.Drawing.Point(80, 104)
		Me._lblcboColAlt_3.Name = "_lblcboColAlt_3"
		Me._lblcboColAlt_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblcboColAlt_3.Size = New System.Drawing.Size(73, 17)
		Me._lblcboColAlt_3.TabIndex = 246
		Me._lblcboColAlt_3.Text = "4"
		Me._lblcboColAlt_2.BackColor = System.Drawing.SystemColors.Control
		Me._lblcboColAlt_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblcboColAlt_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblcboColAlt_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblcboColAlt.SetIndex(Me._lblcboColAlt_2, CType(2, Short))
		Me._lblcboColAlt_2.Location = New System.Drawing.Point(80, 80)
		Me._lblcboColAlt_2.Name = "_lblcboColAlt_2"
		Me._lblcboColAlt_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblcboColAlt_2.Size = New System.Drawing.Size(57, 17)
		Me._lblcboColAlt_2.TabIndex = 245
		Me._lblcboColAlt_2.Text = "3"
		Me._lblcboColAlt_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblcboColAlt_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblcboColAlt_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblcboColAlt_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblcboColAlt.SetIndex(Me._lblcboColAlt_1, CType(1, Short))
		Me._lblcboColAlt_1.Location = New System.Drawing.Point(80, 56)
		Me._lblcboColAlt_1.Name = "_lblcboColAlt_1"
		Me._lblcboColAlt_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblcboColAlt_1.Size = New System.Drawing.Size(57, 17)
		Me._lblcboColAlt_1.TabIndex = 244
		Me._lblcboColAlt_1.Text = "2"
		Me._lbl_7.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_7, CType(7, Short))
		Me._lbl_7.Location = New System.Drawing.Point(16, 16)
		Me._lbl_7.Name = "_lbl_7"
		Me._lbl_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_7.Size = New System.Drawing.Size(129, 17)
		Me._lbl_7.TabIndex = 243
		Me._lbl_7.Text = "Col       Billing  Address"
		Me._lblcboColAlt_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblcboColAlt_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblcboColAlt_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblcboColAlt_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblcboColAlt.SetIndex(Me._lblcboColAlt_0, CType(0, Short))
		Me._lblcboColAlt_0.Location = New System.Drawing.Point(80, 32)
		Me._lblcboColAlt_0.Name = "_lblcboColAlt_0"
		Me._lblcboColAlt_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblcboColAlt_0.Size = New System.Drawing.Size(73, 17)
		Me._lblcboColAlt_0.TabIndex = 242
		Me._lblcboColAlt_0.Text = "1"
		Me.fraFldcEnhancements.BackColor = System.Drawing.SystemColors.Control
		Me.fraFldcEnhancements.Controls.Add(Me._chkFldEnhance_2)
		Me.fraFldcEnhancements.Controls.Add(Me._TxtFldEnhanceFun_2)
		Me.fraFldcEnhancements.Controls.Add(Me._cboColFldEnhance_2)
		Me.fraFldcEnhancements.Controls.Add(Me._chkFldEnhance_1)
		Me.fraFldcEnhancements.Controls.Add(Me._TxtFldEnhanceFun_1)
		Me.fraFldcEnhancements.Controls.Add(Me._cboColFldEnhance_1)
		Me.fraFldcEnhancements.Controls.Add(Me._chkFldEnhance_0)
		Me.fraFldcEnhancements.Controls.Add(Me._TxtFldEnhanceFun_0)
		Me.fraFldcEnhancements.Controls.Add(Me._cboColFldEnhance_0)
		Me.fraFldcEnhancements.Controls.Add(Me._lbl_12)
		Me.fraFldcEnhancements.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraFldcEnhancements.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraFldcEnhancements.Location = New System.Drawing.Point(8, 24)
		Me.fraFldcEnhancements.Name = "fraFldcEnhancements"
		Me.fraFldcEnhancements.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraFldcEnhancements.Size = New System.Drawing.Size(313, 121)
		Me.fraFldcEnhancements.TabIndex = 224
		Me.fraFldcEnhancements.TabStop = False
		Me.fraFldcEnhancements.Text = "Description Enhancements"
		Me.ToolTip1.SetToolTip(Me.fraFldcEnhancements, "( Platinum Edition or Better)")
		Me._chkFldEnhance_2.BackColor = System.Drawing.SystemColors.Control
		Me._chkFldEnhance_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkFldEnhance_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkFldEnhance_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkFldEnhance.SetIndex(Me._chkFldEnhance_2, CType(2, Short))
		Me._chkFldEnhance_2.Location = New System.Drawing.Point(288, 88)
		Me._chkFldEnhance_2.Name = "_chkFldEnhance_2"
		Me._chkFldEnhance_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkFldEnhance_2.Size = New System.Drawing.Size(17, 17)
		Me._chkFldEnhance_2.TabIndex = 233
		Me._chkFldEnhance_2.Tag = "chkFldEnhance"
		Me._chkFldEnhance_2.Text = "FldEnhance"
		Me.ToolTip1.SetToolTip(Me._chkFldEnhance_2, "Check to Activate")
		Me._chkFldEnhance_2.UseVisualStyleBackColor = False
		Me._TxtFldEnhanceFun_2.AcceptsReturn = True
		Me._TxtFldEnhanceFun_2.BackColor = System.Drawing.SystemColors.Window
		Me._TxtFldEnhanceFun_2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._TxtFldEnhanceFun_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._TxtFldEnhanceFun_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtFldEnhanceFun.SetIndex(Me._TxtFldEnhanceFun_2, CType(2, Short))
		Me._TxtFldEnhanceFun_2.Location = New System.Drawing.Point(72, 88)
		Me._TxtFldEnhanceFun_2.MaxLength = 0
		Me._TxtFldEnhanceFun_2.Name = "_TxtFldEnhanceFun_2"
		Me._TxtFldEnhanceFun_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._TxtFldEnhanceFun_2.Size = New System.Drawing.Size(201, 20)
		Me._TxtFldEnhanceFun_2.TabIndex = 232
		Me._TxtFldEnhanceFun_2.Tag = "TxtFldEnhanceFun"
		Me._cboColFldEnhance_2.BackColor = System.Drawing.SystemColors.Window
		Me._cboColFldEnhance_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColFldEnhance_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColFldEnhance_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColFldEnhance.SetIndex(Me._cboColFldEnhance_2, CType(2, Short))
		Me._cboColFldEnhance_2.Location = New System.Drawing.Point(8, 88)
		Me._cboColFldEnhance_2.Name = "_cboColFldEnhance_2"
		Me._cboColFldEnhance_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColFldEnhance_2.Size = New System.Drawing.Size(65, 22)
		Me._cboColFldEnhance_2.TabIndex = 231
		Me._cboColFldEnhance_2.Tag = "cboColFldEnhance"
		Me._cboColFldEnhance_2.Text = "cboColDescEnhance"
		Me._chkFldEnhance_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkFldEnhance_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkFldEnhance_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkFldEnhance_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkFldEnhance.SetIndex(Me._chkFldEnhance_1, CType(1, Short))
		Me._chkFldEnhance_1.Location = New System.Drawing.Point(288, 56)
		Me._chkFldEnhance_1.Name = "_chkFldEnhance_1"
		Me._chkFldEnhance_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkFldEnhance_1.Size = New System.Drawing.Size(17, 17)
		Me._chkFldEnhance_1.TabIndex = 230
		Me._chkFldEnhance_1.Tag = "chkFldEnhance"
		Me._chkFldEnhance_1.Text = "FldEnhance"
		Me.ToolTip1.SetToolTip(Me._chkFldEnhance_1, "Check to Activate")
		Me._chkFldEnhance_1.UseVisualStyleBackColor = False
		Me._TxtFldEnhanceFun_1.AcceptsReturn = True
		Me._TxtFldEnhanceFun_1.BackColor = System.Drawing.SystemColors.Window
		Me._TxtFldEnhanceFun_1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._TxtFldEnhanceFun_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._TxtFldEnhanceFun_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtFldEnhanceFun.SetIndex(Me._TxtFldEnhanceFun_1, CType(1, Short))
		Me._TxtFldEnhanceFun_1.Location = New System.Drawing.Point(72, 56)
		Me._TxtFldEnhanceFun_1.MaxLength = 0
		Me._TxtFldEnhanceFun_1.Name = "_TxtFldEnhanceFun_1"
		Me._TxtFldEnhanceFun_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._TxtFldEnhanceFun_1.Size = New System.Drawing.Size(201, 20)
		Me._TxtFldEnhanceFun_1.TabIndex = 229
		Me._TxtFldEnhanceFun_1.Tag = "TxtFldEnhanceFun"
		Me._cboColFldEnhance_1.BackColor = System.Drawing.SystemColors.Window
		Me._cboColFldEnhance_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColFldEnhance_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColFldEnhance_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColFldEnhance.SetIndex(Me._cboColFldEnhance_1, CType(1, Short))
		Me._cboColFldEnhance_1.Location = New System.Drawing.Point(8, 56)
		Me._cboColFldEnhance_1.Name = "_cboColFldEnhance_1"
		Me._cboColFldEnhance_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColFldEnhance_1.Size = New System.Drawing.Size(65, 22)
		Me._cboColFldEnhance_1.TabIndex = 228
		Me._cboColFldEnhance_1.Tag = "cboColFldEnhance"
		Me._cboColFldEnhance_1.Text = "cboColDescEnhance"
		Me._chkFldEnhance_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkFldEnhance_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkFldEnhance_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkFldEnhance_0.ForeColor = System.Drawing.SystemColors.ControlText
	End Sub
#End Region 
End Class
