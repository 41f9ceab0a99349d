Partial Class frmMain
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart6()
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeActive_15)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeAny_15)
		Me._fraBase_8x.Controls.Add(_cboTrnsType_15)
		Me._fraBase_8x.Controls.Add(_txtTrnsType_15)
		Me._fraBase_8x.Controls.Add(_cboTrnsTypeCol_15)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeMatchCase_15)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeActive_14)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeAny_14)
		Me._fraBase_8x.Controls.Add(_cboTrnsType_14)
		Me._fraBase_8x.Controls.Add(_txtTrnsType_14)
		Me._fraBase_8x.Controls.Add(_cboTrnsTypeCol_14)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeMatchCase_14)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeActive_13)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeAny_13)
		Me._fraBase_8x.Controls.Add(_cboTrnsType_13)
		Me._fraBase_8x.Controls.Add(_txtTrnsType_13)
		Me._fraBase_8x.Controls.Add(_cboTrnsTypeCol_13)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeMatchCase_13)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeActive_12)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeAny_12)
		Me._fraBase_8x.Controls.Add(_cboTrnsType_12)
		Me._fraBase_8x.Controls.Add(_txtTrnsType_12)
		Me._fraBase_8x.Controls.Add(_cboTrnsTypeCol_12)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeMatchCase_12)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeActive_11)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeAny_11)
		Me._fraBase_8x.Controls.Add(_cboTrnsType_11)
		Me._fraBase_8x.Controls.Add(_txtTrnsType_11)
		Me._fraBase_8x.Controls.Add(_cboTrnsTypeCol_11)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeMatchCase_11)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeActive_10)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeAny_10)
		Me._fraBase_8x.Controls.Add(_cboTrnsType_10)
		Me._fraBase_8x.Controls.Add(_txtTrnsType_10)
		Me._fraBase_8x.Controls.Add(_cboTrnsTypeCol_10)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeMatchCase_10)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeActive_9)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeAny_9)
		Me._fraBase_8x.Controls.Add(_cboTrnsType_9)
		Me._fraBase_8x.Controls.Add(_txtTrnsType_9)
		Me._fraBase_8x.Controls.Add(_cboTrnsTypeCol_9)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeMatchCase_9)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeActive_8)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeAny_8)
		Me._fraBase_8x.Controls.Add(_cboTrnsType_8)
		Me._fraBase_8x.Controls.Add(_txtTrnsType_8)
		Me._fraBase_8x.Controls.Add(_cboTrnsTypeCol_8)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeMatchCase_8)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeActive_7)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeAny_7)
		Me._fraBase_8x.Controls.Add(_cboTrnsType_7)
		Me._fraBase_8x.Controls.Add(_txtTrnsType_7)
		Me._fraBase_8x.Controls.Add(_cboTrnsTypeCol_7)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeMatchCase_7)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeActive_6)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeAny_6)
		Me._fraBase_8x.Controls.Add(_cboTrnsType_6)
		Me._fraBase_8x.Controls.Add(_txtTrnsType_6)
		Me._fraBase_8x.Controls.Add(_cboTrnsTypeCol_6)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeMatchCase_6)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeActive_5)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeAny_5)
		Me._fraBase_8x.Controls.Add(_cboTrnsType_5)
		Me._fraBase_8x.Controls.Add(_txtTrnsType_5)
		Me._fraBase_8x.Controls.Add(_cboTrnsTypeCol_5)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeMatchCase_5)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeActive_4)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeAny_4)
		Me._fraBase_8x.Controls.Add(_cboTrnsType_4)
		Me._fraBase_8x.Controls.Add(_txtTrnsType_4)
		Me._fraBase_8x.Controls.Add(_cboTrnsTypeCol_4)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeMatchCase_4)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeActive_3)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeAny_3)
		Me._fraBase_8x.Controls.Add(_cboTrnsType_3)
		Me._fraBase_8x.Controls.Add(_txtTrnsType_3)
		Me._fraBase_8x.Controls.Add(_cboTrnsTypeCol_3)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeMatchCase_3)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeActive_2)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeAny_2)
		Me._fraBase_8x.Controls.Add(_cboTrnsType_2)
		Me._fraBase_8x.Controls.Add(_txtTrnsType_2)
		Me._fraBase_8x.Controls.Add(_cboTrnsTypeCol_2)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeMatchCase_2)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeActive_1)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeAny_1)
		Me._fraBase_8x.Controls.Add(_cboTrnsType_1)
		Me._fraBase_8x.Controls.Add(_txtTrnsType_1)
		Me._fraBase_8x.Controls.Add(_cboTrnsTypeCol_1)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeMatchCase_1)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeActive_0)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeAny_0)
		Me._fraBase_8x.Controls.Add(_cboTrnsType_0)
		Me._fraBase_8x.Controls.Add(_txtTrnsType_0)
		Me._fraBase_8x.Controls.Add(_cboTrnsTypeCol_0)
		Me._fraBase_8x.Controls.Add(_cboTrnsTypeIf_0)
		Me._fraBase_8x.Controls.Add(_chkTrnsTypeMatchCase_0)
		Me._fraBase_8x.Controls.Add(_lbl_53)
		Me._fraBase_8x.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_8x.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraBase_8x.Location = New System.Drawing.Point(19, 43)
		Me._fraBase_8x.Name = "_fraBase_8x"
		Me._fraBase_8x.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_8x.Size = New System.Drawing.Size(809, 281)
		Me._fraBase_8x.TabIndex = 114
		Me._fraBase_8x.TabStop = False
		Me.lstOptDyna.BackColor = System.Drawing.SystemColors.Window
		Me.lstOptDyna.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstOptDyna.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstOptDyna.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstOptDyna.Items.AddRange(New Object(){"Blank is Previous"})
		Me.lstOptDyna.Location = New System.Drawing.Point(8, 232)
		Me.lstOptDyna.Name = "lstOptDyna"
		Me.lstOptDyna.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstOptDyna.Size = New System.Drawing.Size(345, 34)
		Me.lstOptDyna.TabIndex = 407
		Me.lstOptDyna.Tag = "lstOptDyna"
		Me.cmdMultiReset.BackColor = System.Drawing.SystemColors.Control
		Me.cmdMultiReset.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdMultiReset.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdMultiReset.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdMultiReset.Location = New System.Drawing.Point(744, 232)
		Me.cmdMultiReset.Name = "cmdMultiReset"
		Me.cmdMultiReset.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdMultiReset.Size = New System.Drawing.Size(57, 25)
		Me.cmdMultiReset.TabIndex = 307
		Me.cmdMultiReset.Text = "Reset"
		Me.cmdMultiReset.UseVisualStyleBackColor = False
		Me._cboTrnsTypeIf_15.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsTypeIf_15.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsTypeIf_15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsTypeIf_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsTypeIf_15.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsTypeIf_15.Location = New System.Drawing.Point(536, 200)
		Me._cboTrnsTypeIf_15.Name = "_cboTrnsTypeIf_15"
		Me._cboTrnsTypeIf_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsTypeIf_15.Size = New System.Drawing.Size(41, 22)
		Me._cboTrnsTypeIf_15.TabIndex = 306
		Me._cboTrnsTypeIf_15.Tag = "cboTrnsTypeIf"
		Me._cboTrnsTypeIf_14.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsTypeIf_14.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsTypeIf_14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsTypeIf_14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsTypeIf_14.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsTypeIf_14.Location = New System.Drawing.Point(536, 176)
		Me._cboTrnsTypeIf_14.Name = "_cboTrnsTypeIf_14"
		Me._cboTrnsTypeIf_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsTypeIf_14.Size = New System.Drawing.Size(41, 22)
		Me._cboTrnsTypeIf_14.TabIndex = 305
		Me._cboTrnsTypeIf_14.Tag = "cboTrnsTypeIf"
		Me._cboTrnsTypeIf_13.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsTypeIf_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsTypeIf_13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsTypeIf_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsTypeIf_13.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsTypeIf_13.Location = New System.Drawing.Point(536, 152)
		Me._cboTrnsTypeIf_13.Name = "_cboTrnsTypeIf_13"
		Me._cboTrnsTypeIf_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsTypeIf_13.Size = New System.Drawing.Size(41, 22)
		Me._cboTrnsTypeIf_13.TabIndex = 304
		Me._cboTrnsTypeIf_13.Tag = "cboTrnsTypeIf"
		Me._cboTrnsTypeIf_12.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsTypeIf_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsTypeIf_12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsTypeIf_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsTypeIf_12.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsTypeIf_12.Location = New System.Drawing.Point(536, 128)
		Me._cboTrnsTypeIf_12.Name = "_cboTrnsTypeIf_12"
		Me._cboTrnsTypeIf_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsTypeIf_12.Size = New System.Drawing.Size(41, 22)
		Me._cboTrnsTypeIf_12.TabIndex = 303
		Me._cboTrnsTypeIf_12.Tag = "cboTrnsTypeIf"
		Me._cboTrnsTypeIf_11.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsTypeIf_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsTypeIf_11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsTypeIf_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsTypeIf_11.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsTypeIf_11.Location = New System.Drawing.Point(536, 104)
		Me._cboTrnsTypeIf_11.Name = "_cboTrnsTypeIf_11"
		Me._cboTrnsTypeIf_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsTypeIf_11.Size = New System.Drawing.Size(41, 22)
		Me._cboTrnsTypeIf_11.TabIndex = 302
		Me._cboTrnsTypeIf_11.Tag = "cboTrnsTypeIf"
		Me._cboTrnsTypeIf_10.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsTypeIf_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsTypeIf_10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsTypeIf_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsTypeIf_10.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsTypeIf_10.Location = New System.Drawing.Point(536, 80)
		Me._cboTrnsTypeIf_10.Name = "_cboTrnsTypeIf_10"
		Me._cboTrnsTypeIf_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsTypeIf_10.Size = New System.Drawing.Size(41, 22)
		Me._cboTrnsTypeIf_10.TabIndex = 301
		Me._cboTrnsTypeIf_10.Tag = "cboTrnsTypeIf"
		Me._cboTrnsTypeIf_9.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsTypeIf_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsTypeIf_9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsTypeIf_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsTypeIf_9.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsTypeIf_9.Location = New System.Drawing.Point(536, 56)
		Me._cboTrnsTypeIf_9.Name = "_cboTrnsTypeIf_9"
		Me._cboTrnsTypeIf_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsTypeIf_9.Size = New System.Drawing.Size(41, 22)
		Me._cboTrnsTypeIf_9.TabIndex = 300
		Me._cboTrnsTypeIf_9.Tag = "cboTrnsTypeIf"
		Me._cboTrnsTypeIf_8.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsTypeIf_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsTypeIf_8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsTypeIf_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsTypeIf_8.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsTypeIf_8.Location = New System.Drawing.Point(536, 32)
		Me._cboTrnsTypeIf_8.Name = "_cboTrnsTypeIf_8"
		Me._cboTrnsTypeIf_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsTypeIf_8.Size = New System.Drawing.Size(41, 22)
		Me._cboTrnsTypeIf_8.TabIndex = 299
		Me._cboTrnsTypeIf_8.Tag = "cboTrnsTypeIf"
		Me._cboTrnsTypeIf_7.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsTypeIf_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsTypeIf_7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsTypeIf_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsTypeIf_7.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsTypeIf_7.Location = New System.Drawing.Point(152, 200)
		Me._cboTrnsTypeIf_7.Name = "_cboTrnsTypeIf_7"
		Me._cboTrnsTypeIf_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsTypeIf_7.Size = New System.Drawing.Size(41, 22)
		Me._cboTrnsTypeIf_7.TabIndex = 298
		Me._cboTrnsTypeIf_7.Tag = "cboTrnsTypeIf"
		Me._cboTrnsTypeIf_6.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsTypeIf_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsTypeIf_6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsTypeIf_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsTypeIf_6.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsTypeIf_6.Location = New System.Drawing.Point(152, 176)
		Me._cboTrnsTypeIf_6.Name = "_cboTrnsTypeIf_6"
		Me._cboTrnsTypeIf_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsTypeIf_6.Size = New System.Drawing.Size(41, 22)
		Me._cboTrnsTypeIf_6.TabIndex = 297
		Me._cboTrnsTypeIf_6.Tag = "cboTrnsTypeIf"
		Me._cboTrnsTypeIf_5.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsTypeIf_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsTypeIf_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsTypeIf_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsTypeIf_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsTypeIf_5.Location = New System.Drawing.Point(152, 152)
		Me._cboTrnsTypeIf_5.Name = "_cboTrnsTypeIf_5"
		Me._cboTrnsTypeIf_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsTypeIf_5.Size = New System.Drawing.Size(41, 22)
		Me._cboTrnsTypeIf_5.TabIndex = 296
		Me._cboTrnsTypeIf_5.Tag = "cboTrnsTypeIf"
		Me._cboTrnsTypeIf_4.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsTypeIf_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsTypeIf_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsTypeIf_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsTypeIf_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsTypeIf_4.Location = New System.Drawing.Point(152, 128)
		Me._cboTrnsTypeIf_4.Name = "_cboTrnsTypeIf_4"
		Me._cboTrnsTypeIf_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsTypeIf_4.Size = New System.Drawing.Size(41, 22)
		Me._cboTrnsTypeIf_4.TabIndex = 295
		Me._cboTrnsTypeIf_4.Tag = "cboTrnsTypeIf"
		Me._cboTrnsTypeIf_3.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsTypeIf_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsTypeIf_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsTypeIf_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsTypeIf_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsTypeIf_3.Location = New System.Drawing.Point(152, 104)
		Me._cboTrnsTypeIf_3.Name = "_cboTrnsTypeIf_3"
		Me._cboTrnsTypeIf_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsTypeIf_3.Size = New System.Drawing.Size(41, 22)
		Me._cboTrnsTypeIf_3.TabIndex = 294
		Me._cboTrnsTypeIf_3.Tag = "cboTrnsTypeIf"
		Me._cboTrnsTypeIf_2.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsTypeIf_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsTypeIf_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsTypeIf_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsTypeIf_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsTypeIf_2.Location = New System.Drawing.Point(152, 80)
		Me._cboTrnsTypeIf_2.Name = "_cboTrnsTypeIf_2"
		Me._cboTrnsTypeIf_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsTypeIf_2.Size = New System.Drawing.Size(41, 22)
		Me._cboTrnsTypeIf_2.TabIndex = 293
		Me._cboTrnsTypeIf_2.Tag = "cboTrnsTypeIf"
		Me._cboTrnsTypeIf_1.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsTypeIf_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsTypeIf_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsTypeIf_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsTypeIf_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsTypeIf_1.Location = New System.Drawing.Point(152, 56)
		Me._cboTrnsTypeIf_1.Name = "_cboTrnsTypeIf_1"
		Me._cboTrnsTypeIf_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsTypeIf_1.Size = New System.Drawing.Size(41, 22)
		Me._cboTrnsTypeIf_1.TabIndex = 292
		Me._cboTrnsTypeIf_1.Tag = "cboTrnsTypeIf"
		Me._chkTrnsTypeActive_15.BackColor = System.Drawing.SystemColors.Control
		Me._chkTrnsTypeActive_15.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTrnsTypeActive_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTrnsTypeActive_15.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkTrnsTypeActive_15.Location = New System.Drawing.Point(720, 200)
		Me._chkTrnsTypeActive_15.Name = "_chkTrnsTypeActive_15"
		Me._chkTrnsTypeActive_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTrnsTypeActive_15.Size = New System.Drawing.Size(17, 17)
		Me._chkTrnsTypeActive_15.TabIndex = 240
		Me._chkTrnsTypeActive_15.Tag = "chkTrnsTypeActive"
		Me._chkTrnsTypeActive_15.Text = "Match Case"
		Me._chkTrnsTypeActive_15.UseVisualStyleBackColor = False
		Me._chkTrnsTypeAny_15.BackColor = System.Drawing.SystemColors.Control
		Me._chkTrnsTypeAny_15.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTrnsTypeAny_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTrnsTypeAny_15.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkTrnsTypeAny_15.Location = New System.Drawing.Point(696, 200)
		Me._chkTrnsTypeAny_15.Name = "_chkTrnsTypeAny_15"
		Me._chkTrnsTypeAny_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTrnsTypeAny_15.Size = New System.Drawing.Size(17, 17)
		Me._chkTrnsTypeAny_15.TabIndex = 239
		Me._chkTrnsTypeAny_15.Tag = "chkTrnsTypeAny"
		Me._chkTrnsTypeAny_15.Text = "Match Case"
		Me.ToolTip1.SetToolTip(Me._chkTrnsTypeAny_15, "AnyWhere if field if checked")
		Me._chkTrnsTypeAny_15.UseVisualStyleBackColor = False
		Me._cboTrnsType_15.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsType_15.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsType_15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsType_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsType_15.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsType_15.Location = New System.Drawing.Point(392, 200)
		Me._cboTrnsType_15.Name = "_cboTrnsType_15"
		Me._cboTrnsType_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsType_15.Size = New System.Drawing.Size(105, 22)
		Me._cboTrnsType_15.TabIndex = 238
		Me._txtTrnsType_15.AcceptsReturn = True
		Me._txtTrnsType_15.BackColor = System.Drawing.SystemColors.Window
		Me._txtTrnsType_15.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtTrnsType_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtTrnsType_15.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtTrnsType_15.Location = New System.Drawing.Point(576, 200)
		Me._txtTrnsType_15.MaxLength = 0
		Me._txtTrnsType_15.Name = "_txtTrnsType_15"
		Me._txtTrnsType_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtTrnsType_15.Size = New System.Drawing.Size(89, 20)
		Me._txtTrnsType_15.TabIndex = 237
		Me.ToolTip1.SetToolTip(Me._txtTrnsType_15, "Value to Compare, wildcards can be used")
		Me._cboTrnsTypeCol_15.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsTypeCol_15.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsTypeCol_15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsTypeCol_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsTypeCol_15.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsTypeCol_15.Location = New System.Drawing.Point(496, 200)
		Me._cboTrnsTypeCol_15.Name = "_cboTrnsTypeCol_15"
		Me._cboTrnsTypeCol_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsTypeCol_15.Size = New System.Drawing.Size(41, 22)
		Me._cboTrnsTypeCol_15.TabIndex = 236
		Me._cboTrnsTypeCol_15.Tag = "cboTrnsTypeCol"
		Me._chkTrnsTypeMatchCase_15.BackColor = System.Drawing.SystemColors.Control
		Me._chkTrnsTypeMatchCase_15.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTrnsTypeMatchCase_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTrnsTypeMatchCase_15.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkTrnsTypeMatchCase_15.Location = New System.Drawing.Point(672, 200)
		Me._chkTrnsTypeMatchCase_15.Name = "_chkTrnsTypeMatchCase_15"
		Me._chkTrnsTypeMatchCase_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTrnsTypeMatchCase_15.Size = New System.Drawing.Size(17, 17)
		Me._chkTrnsTypeMatchCase_15.TabIndex = 235
		Me._chkTrnsTypeMatchCase_15.Tag = "chkTrnsTypeMatchCase"
		Me._chkTrnsTypeMatchCase_15.Text = "Match Case"
		Me.ToolTip1.SetToolTip(Me._chkTrnsTypeMatchCase_15, "Match Case")
		Me._chkTrnsTypeMatchCase_15.UseVisualStyleBackColor = False
		Me._chkTrnsTypeActive_14.BackColor = System.Drawing.SystemColors.Control
		Me._chkTrnsTypeActive_14.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTrnsTypeActive_14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTrnsTypeActive_14.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkTrnsTypeActive_14.Location = New System.Drawing.Point(720, 176)
		Me._chkTrnsTypeActive_14.Name = "_chkTrnsTypeActive_14"
		Me._chkTrnsTypeActive_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTrnsTypeActive_14.Size = New System.Drawing.Size(17, 17)
		Me._chkTrnsTypeActive_14.TabIndex = 234
		Me._chkTrnsTypeActive_14.Tag = "chkTrnsTypeActive"
		Me._chkTrnsTypeActive_14.Text = "Match Case"
		Me._chkTrnsTypeActive_14.UseVisualStyleBackColor = False
		Me._chkTrnsTypeAny_14.BackColor = System.Drawing.SystemColors.Control
		Me._chkTrnsTypeAny_14.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTrnsTypeAny_14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTrnsTypeAny_14.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkTrnsTypeAny_14.Location = New System.Drawing.Point(696, 176)
		Me._chkTrnsTypeAny_14.Name = "_chkTrnsTypeAny_14"
		Me._chkTrnsTypeAny_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTrnsTypeAny_14.Size = New System.Drawing.Size(17, 17)
		Me._chkTrnsTypeAny_14.TabIndex = 233
		Me._chkTrnsTypeAny_14.Tag = "chkTrnsTypeAny"
		Me._chkTrnsTypeAny_14.Text = "Match Case"
		Me.ToolTip1.SetToolTip(Me._chkTrnsTypeAny_14, "AnyWhere if field if checked")
		Me._chkTrnsTypeAny_14.UseVisualStyleBackColor = False
		Me._cboTrnsType_14.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsType_14.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsType_14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsType_14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsType_14.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsType_14.Location = New System.Drawing.Point(392, 176)
		Me._cboTrnsType_14.Name = "_cboTrnsType_14"
		Me._cboTrnsType_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsType_14.Size = New System.Drawing.Size(105, 22)
		Me._cboTrnsType_14.TabIndex = 232
		Me._txtTrnsType_14.AcceptsReturn = True
		Me._txtTrnsType_14.BackColor = System.Drawing.SystemColors.Window
		Me._txtTrnsType_14.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtTrnsType_14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtTrnsType_14.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtTrnsType_14.Location = New System.Drawing.Point(576, 176)
		Me._txtTrnsType_14.MaxLength = 0
		Me._txtTrnsType_14.Name = "_txtTrnsType_14"
		Me._txtTrnsType_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtTrnsType_14.Size = New System.Drawing.Size(89, 20)
		Me._txtTrnsType_14.TabIndex = 231
		Me.ToolTip1.SetToolTip(Me._txtTrnsType_14, "Value to Compare, wildcards can be used")
		Me._cboTrnsTypeCol_14.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsTypeCol_14.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsTypeCol_14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsTypeCol_14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsTypeCol_14.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsTypeCol_14.Location = New System.Drawing.Point(496, 176)
		Me._cboTrnsTypeCol_14.Name = "_cboTrnsTypeCol_14"
		Me._cboTrnsTypeCol_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsTypeCol_14.Size = New System.Drawing.Size(41, 22)
		Me._cboTrnsTypeCol_14.TabIndex = 230
		Me._cboTrnsTypeCol_14.Tag = "cboTrnsTypeCol"
		Me._chkTrnsTypeMatchCase_14.BackColor = System.Drawing.SystemColors.Control
		Me._chkTrnsTypeMatchCase_14.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTrnsTypeMatchCase_14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTrnsTypeMatchCase_14.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkTrnsTypeMatchCase_14.Location = New System.Drawing.Point(672, 176)
		Me._chkTrnsTypeMatchCase_14.Name = "_chkTrnsTypeMatchCase_14"
		Me._chkTrnsTypeMatchCase_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTrnsTypeMatchCase_14.Size = New System.Drawing.Size(17, 17)
		Me._chkTrnsTypeMatchCase_14.TabIndex = 229
		Me._chkTrnsTypeMatchCase_14.Tag = "chkTrnsTypeMatchCase"
		Me._chkTrnsTypeMatchCase_14.Text = "Match Case"
		Me.ToolTip1.SetToolTip(Me._chkTrnsTypeMatchCase_14, "Match Case")
		Me._chkTrnsTypeMatchCase_14.UseVisualStyleBackColor = False
		Me._chkTrnsTypeActive_13.BackColor = System.Drawing.SystemColors.Control
		Me._chkTrnsTypeActive_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTrnsTypeActive_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTrnsTypeActive_13.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkTrnsTypeActive_13.Location = New System.Drawing.Point(720, 152)
		Me._chkTrnsTypeActive_13.Name = "_chkTrnsTypeActive_13"
		Me._chkTrnsTypeActive_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTrnsTypeActive_13.Size = New System.Drawing.Size(17, 17)
		Me._chkTrnsTypeActive_13.TabIndex = 228
		Me._chkTrnsTypeActive_13.Tag = "chkTrnsTypeActive"
		Me._chkTrnsTypeActive_13.Text = "Match Case"
		Me._chkTrnsTypeActive_13.UseVisualStyleBackColor = False
		Me._chkTrnsTypeAny_13.BackColor = System.Drawing.SystemColors.Control
		Me._chkTrnsTypeAny_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTrnsTypeAny_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTrnsTypeAny_13.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkTrnsTypeAny_13.Location = New System.Drawing.Point(696, 152)
		Me._chkTrnsTypeAny_13.Name = "_chkTrnsTypeAny_13"
		Me._chkTrnsTypeAny_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTrnsTypeAny_13.Size = New System.Drawing.Size(17, 17)
		Me._chkTrnsTypeAny_13.TabIndex = 227
		Me._chkTrnsTypeAny_13.Tag = "chkTrnsTypeAny"
		Me._chkTrnsTypeAny_13.Text = "Match Case"
		Me.ToolTip1.SetToolTip(Me._chkTrnsTypeAny_13, "AnyWhere if field if checked")
		Me._chkTrnsTypeAny_13.UseVisualStyleBackColor = False
		Me._cboTrnsType_13.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsType_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsType_13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsType_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsType_13.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsType_13.Location = New System.Drawing.Point(392, 152)
		Me._cboTrnsType_13.Name = "_cboTrnsType_13"
		Me._cboTrnsType_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsType_13.Size = New System.Drawing.Size(105, 22)
		Me._cboTrnsType_13.TabIndex = 226
		Me._txtTrnsType_13.AcceptsReturn = True
		Me._txtTrnsType_13.BackColor = System.Drawing.SystemColors.Window
		Me._txtTrnsType_13.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtTrnsType_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtTrnsType_13.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtTrnsType_13.Location = New System.Drawing.Point(576, 152)
		Me._txtTrnsType_13.MaxLength = 0
		Me._txtTrnsType_13.Name = "_txtTrnsType_13"
		Me._txtTrnsType_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtTrnsType_13.Size = New System.Drawing.Size(89, 20)
		Me._txtTrnsType_13.TabIndex = 225
		Me.ToolTip1.SetToolTip(Me._txtTrnsType_13, "Value to Compare, wildcards can be used")
		Me._cboTrnsTypeCol_13.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsTypeCol_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsTypeCol_13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsTypeCol_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsTypeCol_13.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsTypeCol_13.Location = New System.Drawing.Point(496, 152)
		Me._cboTrnsTypeCol_13.Name = "_cboTrnsTypeCol_13"
		Me._cboTrnsTypeCol_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsTypeCol_13.Size = New System.Drawing.Size(41, 22)
		Me._cboTrnsTypeCol_13.TabIndex = 224
		Me._cboTrnsTypeCol_13.Tag = "cboTrnsTypeCol"
		Me._chkTrnsTypeMatchCase_13.BackColor = System.Drawing.SystemColors.Control
		Me._chkTrnsTypeMatchCase_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTrnsTypeMatchCase_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTrnsTypeMatchCase_13.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkTrnsTypeMatchCase_13.Location = New System.Drawing.Point(672, 152)
		Me._chkTrnsTypeMatchCase_13.Name = "_chkTrnsTypeMatchCase_13"
		Me._chkTrnsTypeMatchCase_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTrnsTypeMatchCase_13.Size = New System.Drawing.Size(17, 17)
		Me._chkTrnsTypeMatchCase_13.TabIndex = 223
		Me._chkTrnsTypeMatchCase_13.Tag = "chkTrnsTypeMatchCase"
		Me._chkTrnsTypeMatchCase_13.Text = "Match Case"
		Me.ToolTip1.SetToolTip(Me._chkTrnsTypeMatchCase_13, "Match Case")
		Me._chkTrnsTypeMatchCase_13.UseVisualStyleBackColor = False
		Me._chkTrnsTypeActive_12.BackColor = System.Drawing.SystemColors.Control
		Me._chkTrnsTypeActive_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTrnsTypeActive_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTrnsTypeActive_12.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkTrnsTypeActive_12.Location = New System.Drawing.Point(720, 128)
		Me._chkTrnsTypeActive_12.Name = "_chkTrnsTypeActive_12"
		Me._chkTrnsTypeActive_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTrnsTypeActive_12.Size = New System.Drawing.Size(17, 17)
		Me._chkTrnsTypeActive_12.TabIndex = 222
		Me._chkTrnsTypeActive_12.Tag = "chkTrnsTypeActive"
		Me._chkTrnsTypeActive_12.Text = "Match Case"
		Me._chkTrnsTypeActive_12.UseVisualStyleBackColor = False
		Me._chkTrnsTypeAny_12.BackColor = System.Drawing.SystemColors.Control
		Me._chkTrnsTypeAny_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTrnsTypeAny_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTrnsTypeAny_12.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkTrnsTypeAny_12.Location = New System.Drawing.Point(696, 128)
		Me._chkTrnsTypeAny_12.Name = "_chkTrnsTypeAny_12"
		Me._chkTrnsTypeAny_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTrnsTypeAny_12.Size = New System.Drawing.Size(17, 17)
		Me._chkTrnsTypeAny_12.TabIndex = 221
		Me._chkTrnsTypeAny_12.Tag = "chkTrnsTypeAny"
		Me._chkTrnsTypeAny_12.Text = "Match Case"
		Me.ToolTip1.SetToolTip(Me._chkTrnsTypeAny_12, "AnyWhere if field if checked")
		Me._chkTrnsTypeAny_12.UseVisualStyleBackColor = False
		Me._cboTrnsType_12.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsType_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsType_12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsType_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsType_12.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsType_12.Location = New System.Drawing.Point(392, 128)
		Me._cboTrnsType_12.Name = "_cboTrnsType_12"
		Me._cboTrnsType_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsType_12.Size = New System.Drawing.Size(105, 22)
		Me._cboTrnsType_12.TabIndex = 220
		Me._txtTrnsType_12.AcceptsReturn = True
		Me._txtTrnsType_12.BackColor = System.Drawing.SystemColors.Window
		Me._txtTrnsType_12.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtTrnsType_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtTrnsType_12.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtTrnsType_12.Location = New System.Drawing.Point(576, 128)
		Me._txtTrnsType_12.MaxLength = 0
		Me._txtTrnsType_12.Name = "_txtTrnsType_12"
		Me._txtTrnsType_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtTrnsType_12.Size = New System.Drawing.Size(89, 20)
		Me._txtTrnsType_12.TabIndex = 219
		Me.ToolTip1.SetToolTip(Me._txtTrnsType_12, "Value to Compare, wildcards can be used")
		Me._cboTrnsTypeCol_12.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsTypeCol_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsTypeCol_12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsTypeCol_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsTypeCol_12.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsTypeCol_12.Location = New System.Drawing.Point(496, 128)
		Me._cboTrnsTypeCol_12.Name = "_cboTrnsTypeCol_12"
		Me._cboTrnsTypeCol_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsTypeCol_12.Size = New System.Drawing.Size(41, 22)
		Me._cboTrnsTypeCol_12.TabIndex = 218
		Me._cboTrnsTypeCol_12.Tag = "cboTrnsTypeCol"
		Me._chkTrnsTypeMatchCase_12.BackColor = System.Drawing.SystemColors.Control
		Me._chkTrnsTypeMatchCase_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTrnsTypeMatchCase_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTrnsTypeMatchCase_12.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkTrnsTypeMatchCase_12.Location = New System.Drawing.Point(672, 128)
		Me._chkTrnsTypeMatchCase_12.Name = "_chkTrnsTypeMatchCase_12"
		Me._chkTrnsTypeMatchCase_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTrnsTypeMatchCase_12.Size = New System.Drawing.Size(17, 17)
		Me._chkTrnsTypeMatchCase_12.TabIndex = 217
		Me._chkTrnsTypeMatchCase_12.Tag = "chkTrnsTypeMatchCase"
		Me._chkTrnsTypeMatchCase_12.Text = "Match Case"
		Me.ToolTip1.SetToolTip(Me._chkTrnsTypeMatchCase_12, "Match Case")
		Me._chkTrnsTypeMatchCase_12.UseVisualStyleBackColor = False
		Me._chkTrnsTypeActive_11.BackColor = System.Drawing.SystemColors.Control
		Me._chkTrnsTypeActive_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTrnsTypeActive_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTrnsTypeActive_11.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkTrnsTypeActive_11.Location = New System.Drawing.Point(720, 104)
		Me._chkTrnsTypeActive_11.Name = "_chkTrnsTypeActive_11"
		Me._chkTrnsTypeActive_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTrnsTypeActive_11.Size = New System.Drawing.Size(17, 17)
		Me._chkTrnsTypeActive_11.TabIndex = 216
		Me._chkTrnsTypeActive_11.Tag = "chkTrnsTypeActive"
		Me._chkTrnsTypeActive_11.Text = "Match Case"
		Me._chkTrnsTypeActive_11.UseVisualStyleBackColor = False
		Me._chkTrnsTypeAny_11.BackColor = System.Drawing.SystemColors.Control
		Me._chkTrnsTypeAny_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTrnsTypeAny_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTrnsTypeAny_11.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkTrnsTypeAny_11.Location = New System.Drawing.Point(696, 104)
		Me._chkTrnsTypeAny_11.Name = "_chkTrnsTypeAny_11"
		Me._chkTrnsTypeAny_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTrnsTypeAny_11.Size = New System.Drawing.Size(17, 17)
		Me._chkTrnsTypeAny_11.TabIndex = 215
		Me._chkTrnsTypeAny_11.Tag = "chkTrnsTypeAny"
		Me._chkTrnsTypeAny_11.Text = "Match Case"
		Me.ToolTip1.SetToolTip(Me._chkTrnsTypeAny_11, "AnyWhere if field if checked")
		Me._chkTrnsTypeAny_11.UseVisualStyleBackColor = False
		Me._cboTrnsType_11.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsType_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsType_11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsType_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsType_11.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsType_11.Location = New System.Drawing.Point(392, 104)
		Me._cboTrnsType_11.Name = "_cboTrnsType_11"
		Me._cboTrnsType_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsType_11.Size = New System.Drawing.Size(105, 22)
		Me._cboTrnsType_11.TabIndex = 214
		Me._txtTrnsType_11.AcceptsReturn = True
		Me._txtTrnsType_11.BackColor = System.Drawing.SystemColors.Window
		Me._txtTrnsType_11.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtTrnsType_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtTrnsType_11.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtTrnsType_11.Location = New System.Drawing.Point(576, 104)
		Me._txtTrnsType_11.MaxLength = 0
		Me._txtTrnsType_11.Name = "_txtTrnsType_11"
		Me._txtTrnsType_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtTrnsType_11.Size = New System.Drawing.Size(89, 20)
		Me._txtTrnsType_11.TabIndex = 213
		Me.ToolTip1.SetToolTip(Me._txtTrnsType_11, "Value to Compare, wildcards can be used")
		Me._cboTrnsTypeCol_11.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsTypeCol_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsTypeCol_11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsTypeCol_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsTypeCol_11.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsTypeCol_11.Location = New System.Drawing.Point(496, 104)
		Me._cboTrnsTypeCol_11.Name = "_cboTrnsTypeCol_11"
		Me._cboTrnsTypeCol_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsTypeCol_11.Size = New System.Drawing.Size(41, 22)
		Me._cboTrnsTypeCol_11.TabIndex = 212
		Me._cboTrnsTypeCol_11.Tag = "cboTrnsTypeCol"
		Me._chkTrnsTypeMatchCase_11.BackColor = System.Drawing.SystemColors.Control
		Me._chkTrnsTypeMatchCase_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTrnsTypeMatchCase_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTrnsTypeMatchCase_11.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkTrnsTypeMatchCase_11.Location = New System.Drawing.Point(672, 104)
		Me._chkTrnsTypeMatchCase_11.Name = "_chkTrnsTypeMatchCase_11"
		Me._chkTrnsTypeMatchCase_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTrnsTypeMatchCase_11.Size = New System.Drawing.Size(17, 17)
		Me._chkTrnsTypeMatchCase_11.TabIndex = 211
		Me._chkTrnsTypeMatchCase_11.Tag = "chkTrnsTypeMatchCase"
		Me._chkTrnsTypeMatchCase_11.Text = "Match Case"
		Me.ToolTip1.SetToolTip(Me._chkTrnsTypeMatchCase_11, "Match Case")
		Me._chkTrnsTypeMatchCase_11.UseVisualStyleBackColor = False
		Me._chkTrnsTypeActive_10.BackColor = System.Drawing.SystemColors.Control
		Me._chkTrnsTypeActive_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTrnsTypeActive_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTrnsTypeActive_10.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkTrnsTypeActive_10.Location = New System.Drawing.Point(720, 80)
		Me._chkTrnsTypeActive_10.Name = "_chkTrnsTypeActive_10"
		Me._chkTrnsTypeActive_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTrnsTypeActive_10.Size = New System.Drawing.Size(17, 17)
		Me._chkTrnsTypeActive_10.TabIndex = 210
		Me._chkTrnsTypeActive_10.Tag = "chkTrnsTypeActive"
		Me._chkTrnsTypeActive_10.Text = "Match Case"
		Me._chkTrnsTypeActive_10.UseVisualStyleBackColor = False
		Me._chkTrnsTypeAny_10.BackColor = System.Drawing.SystemColors.Control
		Me._chkTrnsTypeAny_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTrnsTypeAny_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTrnsTypeAny_10.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkTrnsTypeAny_10.Location = New System.Drawing.Point(696, 80)
		Me._chkTrnsTypeAny_10.Name = "_chkTrnsTypeAny_10"
		Me._chkTrnsTypeAny_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTrnsTypeAny_10.Size = New System.Drawing.Size(17, 17)
		Me._chkTrnsTypeAny_10.TabIndex = 209
		Me._chkTrnsTypeAny_10.Tag = "chkTrnsTypeAny"
		Me._chkTrnsTypeAny_10.Text = "Match Case"
		Me.ToolTip1.SetToolTip(Me._chkTrnsTypeAny_10, "AnyWhere if field if checked")
		Me._chkTrnsTypeAny_10.UseVisualStyleBackColor = False
		Me._cboTrnsType_10.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsType_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsType_10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsType_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsType_10.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsType_10.Location = New System.Drawing.Point(392, 80)
		Me._cboTrnsType_10.Name = "_cboTrnsType_10"
		Me._cboTrnsType_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsType_10.Size = New System.Drawing.Size(105, 22)
		Me._cboTrnsType_10.TabIndex = 208
		Me._txtTrnsType_10.AcceptsReturn = True
		Me._txtTrnsType_10.BackColor = System.Drawing.SystemColors.Window
		Me._txtTrnsType_10.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtTrnsType_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtTrnsType_10.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtTrnsType_10.Location = New System.Drawing.Point(576, 80)
		Me._txtTrnsType_10.MaxLength = 0
		Me._txtTrnsType_10.Name = "_txtTrnsType_10"
		Me._txtTrnsType_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtTrnsType_10.Size = New System.Drawing.Size(89, 20)
		Me._txtTrnsType_10.TabIndex = 207
		Me.ToolTip1.SetToolTip(Me._txtTrnsType_10, "Value to Compare, wildcards can be used")
		Me._cboTrnsTypeCol_10.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsTypeCol_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsTypeCol_10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboTrnsTypeCol_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTrnsTypeCol_10.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTrnsTypeCol_10.Location = New System.Drawing.Point(496, 80)
		Me._cboTrnsTypeCol_10.Name = "_cboTrnsTypeCol_10"
		Me._cboTrnsTypeCol_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTrnsTypeCol_10.Size = New System.Drawing.Size(41, 22)
		Me._cboTrnsTypeCol_10.TabIndex = 206
		Me._cboTrnsTypeCol_10.Tag = "cboTrnsTypeCol"
		Me._chkTrnsTypeMatchCase_10.BackColor = System.Drawing.SystemColors.Control
		Me._chkTrnsTypeMatchCase_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTrnsTypeMatchCase_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTrnsTypeMatchCase_10.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkTrnsTypeMatchCase_10.Location = New System.Drawing.Point(672, 80)
		Me._chkTrnsTypeMatchCase_10.Name = "_chkTrnsTypeMatchCase_10"
		Me._chkTrnsTypeMatchCase_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTrnsTypeMatchCase_10.Size = New System.Drawing.Size(17, 17)
		Me._chkTrnsTypeMatchCase_10.TabIndex = 205
		Me._chkTrnsTypeMatchCase_10.Tag = "chkTrnsTypeMatchCase"
		Me._chkTrnsTypeMatchCase_10.Text = "Match Case"
		Me.ToolTip1.SetToolTip(Me._chkTrnsTypeMatchCase_10, "Match Case")
		Me._chkTrnsTypeMatchCase_10.UseVisualStyleBackColor = False
		Me._chkTrnsTypeActive_9.BackColor = System.Drawing.SystemColors.Control
		Me._chkTrnsTypeActive_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTrnsTypeActive_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTrnsTypeActive_9.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkTrnsTypeActive_9.Location = New System.Drawing.Point(720, 56)
		Me._chkTrnsTypeActive_9.Name = "_chkTrnsTypeActive_9"
		Me._chkTrnsTypeActive_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTrnsTypeActive_9.Size = New System.Drawing.Size(17, 17)
		Me._chkTrnsTypeActive_9.TabIndex = 204
		Me._chkTrnsTypeActive_9.Tag = "chkTrnsTypeActive"
		Me._chkTrnsTypeActive_9.Text = "Match Case"
		Me._chkTrnsTypeActive_9.UseVisualStyleBackColor = False
		Me._chkTrnsTypeAny_9.BackColor = System.Drawing.SystemColors.Control
		Me._chkTrnsTypeAny_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTrnsTypeAny_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTrnsTypeAny_9.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkTrnsTypeAny_9.Location = New System.Drawing.Point(696, 56)
		Me._chkTrnsTypeAny_9.Name = "_chkTrnsTypeAny_9"
		Me._chkTrnsTypeAny_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTrnsTypeAny_9.Size = New System.Drawing.Size(17, 17)
		Me._chkTrnsTypeAny_9.TabIndex = 203
		Me._chkTrnsTypeAny_9.Tag = "chkTrnsTypeAny"
		Me._chkTrnsTypeAny_9.Text = "Match Case"
		Me.ToolTip1.SetToolTip(Me._chkTrnsTypeAny_9, "AnyWhere if field if checked")
		Me._chkTrnsTypeAny_9.UseVisualStyleBackColor = False
		Me._cboTrnsType_9.BackColor = System.Drawing.SystemColors.Window
		Me._cboTrnsType_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTrnsType_9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
	End Sub
#End Region 
End Class
