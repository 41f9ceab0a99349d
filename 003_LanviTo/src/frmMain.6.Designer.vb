Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart7()

        _cboTrnsType_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _cboTrnsType_9.ForeColor = System.Drawing.SystemColors.WindowText

        _cboTrnsType_9.Location = New System.Drawing.Point(392, 56)
        _cboTrnsType_9.Name = "_cboTrnsType_9"
        _cboTrnsType_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        _cboTrnsType_9.Size = New System.Drawing.Size(105, 22)
        _cboTrnsType_9.TabIndex = 202

        _txtTrnsType_9.AcceptsReturn = True
        _txtTrnsType_9.BackColor = System.Drawing.SystemColors.Window
        _txtTrnsType_9.Cursor = System.Windows.Forms.Cursors.IBeam
        _txtTrnsType_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _txtTrnsType_9.ForeColor = System.Drawing.SystemColors.WindowText
        _txtTrnsType_9.Location = New System.Drawing.Point(576, 56)
        _txtTrnsType_9.MaxLength = 0
        _txtTrnsType_9.Name = "_txtTrnsType_9"
        _txtTrnsType_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        _txtTrnsType_9.Size = New System.Drawing.Size(89, 20)
        _txtTrnsType_9.TabIndex = 201
        ToolTip1.SetToolTip(_txtTrnsType_9, "Value to Compare, wildcards can be used")

        _cboTrnsTypeCol_9.BackColor = System.Drawing.SystemColors.Window
        _cboTrnsTypeCol_9.Cursor = System.Windows.Forms.Cursors.Default
        _cboTrnsTypeCol_9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cboTrnsTypeCol_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _cboTrnsTypeCol_9.ForeColor = System.Drawing.SystemColors.WindowText

        _cboTrnsTypeCol_9.Location = New System.Drawing.Point(496, 56)
        _cboTrnsTypeCol_9.Name = "_cboTrnsTypeCol_9"
        _cboTrnsTypeCol_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        _cboTrnsTypeCol_9.Size = New System.Drawing.Size(41, 22)
        _cboTrnsTypeCol_9.TabIndex = 200
        _cboTrnsTypeCol_9.Tag = "cboTrnsTypeCol"
        _chkTrnsTypeMatchCase_9.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeMatchCase_9.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeMatchCase_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeMatchCase_9.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeMatchCase_9.Location = New System.Drawing.Point(672, 56)
        _chkTrnsTypeMatchCase_9.Name = "_chkTrnsTypeMatchCase_9"
        _chkTrnsTypeMatchCase_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeMatchCase_9.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeMatchCase_9.TabIndex = 199
        _chkTrnsTypeMatchCase_9.Tag = "chkTrnsTypeMatchCase"
        _chkTrnsTypeMatchCase_9.Text = "Match Case"
        ToolTip1.SetToolTip(_chkTrnsTypeMatchCase_9, "Match Case")
        _chkTrnsTypeMatchCase_9.UseVisualStyleBackColor = False
        _chkTrnsTypeActive_8.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeActive_8.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeActive_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeActive_8.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeActive_8.Location = New System.Drawing.Point(720, 32)
        _chkTrnsTypeActive_8.Name = "_chkTrnsTypeActive_8"
        _chkTrnsTypeActive_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeActive_8.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeActive_8.TabIndex = 198
        _chkTrnsTypeActive_8.Tag = "chkTrnsTypeActive"
        _chkTrnsTypeActive_8.Text = "Match Case"
        _chkTrnsTypeActive_8.UseVisualStyleBackColor = False
        _chkTrnsTypeAny_8.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeAny_8.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeAny_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeAny_8.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeAny_8.Location = New System.Drawing.Point(696, 32)
        _chkTrnsTypeAny_8.Name = "_chkTrnsTypeAny_8"
        _chkTrnsTypeAny_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeAny_8.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeAny_8.TabIndex = 197
        _chkTrnsTypeAny_8.Tag = "chkTrnsTypeAny"
        _chkTrnsTypeAny_8.Text = "Match Case"
        ToolTip1.SetToolTip(_chkTrnsTypeAny_8, "AnyWhere if field if checked")
        _chkTrnsTypeAny_8.UseVisualStyleBackColor = False
        _cboTrnsType_8.BackColor = System.Drawing.SystemColors.Window
        _cboTrnsType_8.Cursor = System.Windows.Forms.Cursors.Default
        _cboTrnsType_8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cboTrnsType_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _cboTrnsType_8.ForeColor = System.Drawing.SystemColors.WindowText

        _cboTrnsType_8.Location = New System.Drawing.Point(392, 32)
        _cboTrnsType_8.Name = "_cboTrnsType_8"
        _cboTrnsType_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        _cboTrnsType_8.Size = New System.Drawing.Size(105, 22)
        _cboTrnsType_8.TabIndex = 196
        _txtTrnsType_8.AcceptsReturn = True
        _txtTrnsType_8.BackColor = System.Drawing.SystemColors.Window
        _txtTrnsType_8.Cursor = System.Windows.Forms.Cursors.IBeam
        _txtTrnsType_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _txtTrnsType_8.ForeColor = System.Drawing.SystemColors.WindowText

        _txtTrnsType_8.Location = New System.Drawing.Point(576, 32)
        _txtTrnsType_8.MaxLength = 0
        _txtTrnsType_8.Name = "_txtTrnsType_8"
        _txtTrnsType_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        _txtTrnsType_8.Size = New System.Drawing.Size(89, 20)
        _txtTrnsType_8.TabIndex = 195
        _txtTrnsType_8.Tag = ""
        ToolTip1.SetToolTip(_txtTrnsType_8, "Value to Compare, wildcards can be used")
        _cboTrnsTypeCol_8.BackColor = System.Drawing.SystemColors.Window
        _cboTrnsTypeCol_8.Cursor = System.Windows.Forms.Cursors.Default
        _cboTrnsTypeCol_8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cboTrnsTypeCol_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _cboTrnsTypeCol_8.ForeColor = System.Drawing.SystemColors.WindowText

        _cboTrnsTypeCol_8.Location = New System.Drawing.Point(496, 32)
        _cboTrnsTypeCol_8.Name = "_cboTrnsTypeCol_8"
        _cboTrnsTypeCol_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        _cboTrnsTypeCol_8.Size = New System.Drawing.Size(41, 22)
        _cboTrnsTypeCol_8.TabIndex = 194
        _cboTrnsTypeCol_8.Tag = "cboTrnsTypeCol"
        _chkTrnsTypeMatchCase_8.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeMatchCase_8.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeMatchCase_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeMatchCase_8.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeMatchCase_8.Location = New System.Drawing.Point(672, 32)
        _chkTrnsTypeMatchCase_8.Name = "_chkTrnsTypeMatchCase_8"
        _chkTrnsTypeMatchCase_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeMatchCase_8.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeMatchCase_8.TabIndex = 193
        _chkTrnsTypeMatchCase_8.Tag = "chkTrnsTypeMatchCase"
        _chkTrnsTypeMatchCase_8.Text = "Match Case"
        ToolTip1.SetToolTip(_chkTrnsTypeMatchCase_8, "Match Case")
        _chkTrnsTypeMatchCase_8.UseVisualStyleBackColor = False
        _chkTrnsTypeActive_7.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeActive_7.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeActive_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeActive_7.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeActive_7.Location = New System.Drawing.Point(336, 200)
        _chkTrnsTypeActive_7.Name = "_chkTrnsTypeActive_7"
        _chkTrnsTypeActive_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeActive_7.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeActive_7.TabIndex = 192
        _chkTrnsTypeActive_7.Tag = "chkTrnsTypeActive"
        _chkTrnsTypeActive_7.Text = "Match Case"
        _chkTrnsTypeActive_7.UseVisualStyleBackColor = False
        _chkTrnsTypeAny_7.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeAny_7.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeAny_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeAny_7.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeAny_7.Location = New System.Drawing.Point(312, 200)
        _chkTrnsTypeAny_7.Name = "_chkTrnsTypeAny_7"
        _chkTrnsTypeAny_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeAny_7.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeAny_7.TabIndex = 191
        _chkTrnsTypeAny_7.Tag = "chkTrnsTypeAny"
        _chkTrnsTypeAny_7.Text = "Match Case"
        ToolTip1.SetToolTip(_chkTrnsTypeAny_7, "AnyWhere if field if checked")
        _chkTrnsTypeAny_7.UseVisualStyleBackColor = False
        _cboTrnsType_7.BackColor = System.Drawing.SystemColors.Window
        _cboTrnsType_7.Cursor = System.Windows.Forms.Cursors.Default
        _cboTrnsType_7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cboTrnsType_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _cboTrnsType_7.ForeColor = System.Drawing.SystemColors.WindowText

        _cboTrnsType_7.Location = New System.Drawing.Point(8, 200)
        _cboTrnsType_7.Name = "_cboTrnsType_7"
        _cboTrnsType_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        _cboTrnsType_7.Size = New System.Drawing.Size(105, 22)
        _cboTrnsType_7.TabIndex = 190
        _txtTrnsType_7.AcceptsReturn = True
        _txtTrnsType_7.BackColor = System.Drawing.SystemColors.Window
        _txtTrnsType_7.Cursor = System.Windows.Forms.Cursors.IBeam
        _txtTrnsType_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _txtTrnsType_7.ForeColor = System.Drawing.SystemColors.WindowText

        _txtTrnsType_7.Location = New System.Drawing.Point(192, 200)
        _txtTrnsType_7.MaxLength = 0
        _txtTrnsType_7.Name = "_txtTrnsType_7"
        _txtTrnsType_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        _txtTrnsType_7.Size = New System.Drawing.Size(89, 20)
        _txtTrnsType_7.TabIndex = 189
        ToolTip1.SetToolTip(_txtTrnsType_7, "Value to Compare, wildcards can be used")
        _cboTrnsTypeCol_7.BackColor = System.Drawing.SystemColors.Window
        _cboTrnsTypeCol_7.Cursor = System.Windows.Forms.Cursors.Default
        _cboTrnsTypeCol_7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cboTrnsTypeCol_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _cboTrnsTypeCol_7.ForeColor = System.Drawing.SystemColors.WindowText

        _cboTrnsTypeCol_7.Location = New System.Drawing.Point(112, 200)
        _cboTrnsTypeCol_7.Name = "_cboTrnsTypeCol_7"
        _cboTrnsTypeCol_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        _cboTrnsTypeCol_7.Size = New System.Drawing.Size(41, 22)
        _cboTrnsTypeCol_7.TabIndex = 188
        _cboTrnsTypeCol_7.Tag = "cboTrnsTypeCol"
        _chkTrnsTypeMatchCase_7.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeMatchCase_7.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeMatchCase_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeMatchCase_7.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeMatchCase_7.Location = New System.Drawing.Point(288, 200)
        _chkTrnsTypeMatchCase_7.Name = "_chkTrnsTypeMatchCase_7"
        _chkTrnsTypeMatchCase_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeMatchCase_7.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeMatchCase_7.TabIndex = 187
        _chkTrnsTypeMatchCase_7.Tag = "chkTrnsTypeMatchCase"
        _chkTrnsTypeMatchCase_7.Text = "Match Case"
        ToolTip1.SetToolTip(_chkTrnsTypeMatchCase_7, "Match Case")
        _chkTrnsTypeMatchCase_7.UseVisualStyleBackColor = False
        _chkTrnsTypeActive_6.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeActive_6.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeActive_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeActive_6.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeActive_6.Location = New System.Drawing.Point(336, 176)
        _chkTrnsTypeActive_6.Name = "_chkTrnsTypeActive_6"
        _chkTrnsTypeActive_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeActive_6.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeActive_6.TabIndex = 186
        _chkTrnsTypeActive_6.Tag = "chkTrnsTypeActive"
        _chkTrnsTypeActive_6.Text = "Match Case"
        _chkTrnsTypeActive_6.UseVisualStyleBackColor = False
        _chkTrnsTypeAny_6.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeAny_6.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeAny_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeAny_6.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeAny_6.Location = New System.Drawing.Point(312, 176)
        _chkTrnsTypeAny_6.Name = "_chkTrnsTypeAny_6"
        _chkTrnsTypeAny_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeAny_6.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeAny_6.TabIndex = 185
        _chkTrnsTypeAny_6.Tag = "chkTrnsTypeAny"
        _chkTrnsTypeAny_6.Text = "Match Case"
        ToolTip1.SetToolTip(_chkTrnsTypeAny_6, "AnyWhere if field if checked")
        _chkTrnsTypeAny_6.UseVisualStyleBackColor = False
        _cboTrnsType_6.BackColor = System.Drawing.SystemColors.Window
        _cboTrnsType_6.Cursor = System.Windows.Forms.Cursors.Default
        _cboTrnsType_6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cboTrnsType_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _cboTrnsType_6.ForeColor = System.Drawing.SystemColors.WindowText

        _cboTrnsType_6.Location = New System.Drawing.Point(8, 176)
        _cboTrnsType_6.Name = "_cboTrnsType_6"
        _cboTrnsType_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        _cboTrnsType_6.Size = New System.Drawing.Size(105, 22)
        _cboTrnsType_6.TabIndex = 184
        _txtTrnsType_6.AcceptsReturn = True
        _txtTrnsType_6.BackColor = System.Drawing.SystemColors.Window
        _txtTrnsType_6.Cursor = System.Windows.Forms.Cursors.IBeam
        _txtTrnsType_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _txtTrnsType_6.ForeColor = System.Drawing.SystemColors.WindowText

        _txtTrnsType_6.Location = New System.Drawing.Point(192, 176)
        _txtTrnsType_6.MaxLength = 0
        _txtTrnsType_6.Name = "_txtTrnsType_6"
        _txtTrnsType_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        _txtTrnsType_6.Size = New System.Drawing.Size(89, 20)
        _txtTrnsType_6.TabIndex = 183
        ToolTip1.SetToolTip(_txtTrnsType_6, "Value to Compare, wildcards can be used")
        _cboTrnsTypeCol_6.BackColor = System.Drawing.SystemColors.Window
        _cboTrnsTypeCol_6.Cursor = System.Windows.Forms.Cursors.Default
        _cboTrnsTypeCol_6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cboTrnsTypeCol_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _cboTrnsTypeCol_6.ForeColor = System.Drawing.SystemColors.WindowText

        _cboTrnsTypeCol_6.Location = New System.Drawing.Point(112, 176)
        _cboTrnsTypeCol_6.Name = "_cboTrnsTypeCol_6"
        _cboTrnsTypeCol_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        _cboTrnsTypeCol_6.Size = New System.Drawing.Size(41, 22)
        _cboTrnsTypeCol_6.TabIndex = 182
        _cboTrnsTypeCol_6.Tag = "cboTrnsTypeCol"
        _chkTrnsTypeMatchCase_6.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeMatchCase_6.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeMatchCase_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeMatchCase_6.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeMatchCase_6.Location = New System.Drawing.Point(288, 176)
        _chkTrnsTypeMatchCase_6.Name = "_chkTrnsTypeMatchCase_6"
        _chkTrnsTypeMatchCase_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeMatchCase_6.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeMatchCase_6.TabIndex = 181
        _chkTrnsTypeMatchCase_6.Tag = "chkTrnsTypeMatchCase"
        _chkTrnsTypeMatchCase_6.Text = "Match Case"
        ToolTip1.SetToolTip(_chkTrnsTypeMatchCase_6, "Match Case")
        _chkTrnsTypeMatchCase_6.UseVisualStyleBackColor = False
        _chkTrnsTypeActive_5.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeActive_5.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeActive_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeActive_5.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeActive_5.Location = New System.Drawing.Point(336, 152)
        _chkTrnsTypeActive_5.Name = "_chkTrnsTypeActive_5"
        _chkTrnsTypeActive_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeActive_5.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeActive_5.TabIndex = 180
        _chkTrnsTypeActive_5.Tag = "chkTrnsTypeActive"
        _chkTrnsTypeActive_5.Text = "Match Case"
        _chkTrnsTypeActive_5.UseVisualStyleBackColor = False
        _chkTrnsTypeAny_5.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeAny_5.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeAny_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeAny_5.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeAny_5.Location = New System.Drawing.Point(312, 152)
        _chkTrnsTypeAny_5.Name = "_chkTrnsTypeAny_5"
        _chkTrnsTypeAny_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeAny_5.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeAny_5.TabIndex = 179
        _chkTrnsTypeAny_5.Tag = "chkTrnsTypeAny"
        _chkTrnsTypeAny_5.Text = "Match Case"
        ToolTip1.SetToolTip(_chkTrnsTypeAny_5, "AnyWhere if field if checked")
        _chkTrnsTypeAny_5.UseVisualStyleBackColor = False
        _cboTrnsType_5.BackColor = System.Drawing.SystemColors.Window
        _cboTrnsType_5.Cursor = System.Windows.Forms.Cursors.Default
        _cboTrnsType_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cboTrnsType_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _cboTrnsType_5.ForeColor = System.Drawing.SystemColors.WindowText

        _cboTrnsType_5.Location = New System.Drawing.Point(8, 152)
        _cboTrnsType_5.Name = "_cboTrnsType_5"
        _cboTrnsType_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        _cboTrnsType_5.Size = New System.Drawing.Size(105, 22)
        _cboTrnsType_5.TabIndex = 178
        _txtTrnsType_5.AcceptsReturn = True
        _txtTrnsType_5.BackColor = System.Drawing.SystemColors.Window
        _txtTrnsType_5.Cursor = System.Windows.Forms.Cursors.IBeam
        _txtTrnsType_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _txtTrnsType_5.ForeColor = System.Drawing.SystemColors.WindowText

        _txtTrnsType_5.Location = New System.Drawing.Point(192, 152)
        _txtTrnsType_5.MaxLength = 0
        _txtTrnsType_5.Name = "_txtTrnsType_5"
        _txtTrnsType_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        _txtTrnsType_5.Size = New System.Drawing.Size(89, 20)
        _txtTrnsType_5.TabIndex = 177
        ToolTip1.SetToolTip(_txtTrnsType_5, "Value to Compare, wildcards can be used")
        _cboTrnsTypeCol_5.BackColor = System.Drawing.SystemColors.Window
        _cboTrnsTypeCol_5.Cursor = System.Windows.Forms.Cursors.Default
        _cboTrnsTypeCol_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cboTrnsTypeCol_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _cboTrnsTypeCol_5.ForeColor = System.Drawing.SystemColors.WindowText

        _cboTrnsTypeCol_5.Location = New System.Drawing.Point(112, 152)
        _cboTrnsTypeCol_5.Name = "_cboTrnsTypeCol_5"
        _cboTrnsTypeCol_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        _cboTrnsTypeCol_5.Size = New System.Drawing.Size(41, 22)
        _cboTrnsTypeCol_5.TabIndex = 176
        _cboTrnsTypeCol_5.Tag = "cboTrnsTypeCol"
        _chkTrnsTypeMatchCase_5.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeMatchCase_5.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeMatchCase_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeMatchCase_5.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeMatchCase_5.Location = New System.Drawing.Point(288, 152)
        _chkTrnsTypeMatchCase_5.Name = "_chkTrnsTypeMatchCase_5"
        _chkTrnsTypeMatchCase_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeMatchCase_5.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeMatchCase_5.TabIndex = 175
        _chkTrnsTypeMatchCase_5.Tag = "chkTrnsTypeMatchCase"
        _chkTrnsTypeMatchCase_5.Text = "Match Case"
        ToolTip1.SetToolTip(_chkTrnsTypeMatchCase_5, "Match Case")
        _chkTrnsTypeMatchCase_5.UseVisualStyleBackColor = False
        _chkTrnsTypeActive_4.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeActive_4.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeActive_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeActive_4.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeActive_4.Location = New System.Drawing.Point(336, 128)
        _chkTrnsTypeActive_4.Name = "_chkTrnsTypeActive_4"
        _chkTrnsTypeActive_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeActive_4.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeActive_4.TabIndex = 174
        _chkTrnsTypeActive_4.Tag = "chkTrnsTypeActive"
        _chkTrnsTypeActive_4.Text = "Match Case"
        _chkTrnsTypeActive_4.UseVisualStyleBackColor = False
        _chkTrnsTypeAny_4.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeAny_4.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeAny_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeAny_4.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeAny_4.Location = New System.Drawing.Point(312, 128)
        _chkTrnsTypeAny_4.Name = "_chkTrnsTypeAny_4"
        _chkTrnsTypeAny_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeAny_4.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeAny_4.TabIndex = 173
        _chkTrnsTypeAny_4.Tag = "chkTrnsTypeAny"
        _chkTrnsTypeAny_4.Text = "Match Case"
        ToolTip1.SetToolTip(_chkTrnsTypeAny_4, "AnyWhere if field if checked")
        _chkTrnsTypeAny_4.UseVisualStyleBackColor = False
        _cboTrnsType_4.BackColor = System.Drawing.SystemColors.Window
        _cboTrnsType_4.Cursor = System.Windows.Forms.Cursors.Default
        _cboTrnsType_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cboTrnsType_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _cboTrnsType_4.ForeColor = System.Drawing.SystemColors.WindowText

        _cboTrnsType_4.Location = New System.Drawing.Point(8, 128)
        _cboTrnsType_4.Name = "_cboTrnsType_4"
        _cboTrnsType_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        _cboTrnsType_4.Size = New System.Drawing.Size(105, 22)
        _cboTrnsType_4.TabIndex = 172
        _txtTrnsType_4.AcceptsReturn = True
        _txtTrnsType_4.BackColor = System.Drawing.SystemColors.Window
        _txtTrnsType_4.Cursor = System.Windows.Forms.Cursors.IBeam
        _txtTrnsType_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _txtTrnsType_4.ForeColor = System.Drawing.SystemColors.WindowText

        _txtTrnsType_4.Location = New System.Drawing.Point(192, 128)
        _txtTrnsType_4.MaxLength = 0
        _txtTrnsType_4.Name = "_txtTrnsType_4"
        _txtTrnsType_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        _txtTrnsType_4.Size = New System.Drawing.Size(89, 20)
        _txtTrnsType_4.TabIndex = 171
        ToolTip1.SetToolTip(_txtTrnsType_4, "Value to Compare, wildcards can be used")
        _cboTrnsTypeCol_4.BackColor = System.Drawing.SystemColors.Window
        _cboTrnsTypeCol_4.Cursor = System.Windows.Forms.Cursors.Default
        _cboTrnsTypeCol_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cboTrnsTypeCol_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _cboTrnsTypeCol_4.ForeColor = System.Drawing.SystemColors.WindowText

        _cboTrnsTypeCol_4.Location = New System.Drawing.Point(112, 128)
        _cboTrnsTypeCol_4.Name = "_cboTrnsTypeCol_4"
        _cboTrnsTypeCol_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        _cboTrnsTypeCol_4.Size = New System.Drawing.Size(41, 22)
        _cboTrnsTypeCol_4.TabIndex = 170
        _cboTrnsTypeCol_4.Tag = "cboTrnsTypeCol"
        _chkTrnsTypeMatchCase_4.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeMatchCase_4.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeMatchCase_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeMatchCase_4.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeMatchCase_4.Location = New System.Drawing.Point(288, 128)
        _chkTrnsTypeMatchCase_4.Name = "_chkTrnsTypeMatchCase_4"
        _chkTrnsTypeMatchCase_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeMatchCase_4.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeMatchCase_4.TabIndex = 169
        _chkTrnsTypeMatchCase_4.Tag = "chkTrnsTypeMatchCase"
        _chkTrnsTypeMatchCase_4.Text = "Match Case"
        ToolTip1.SetToolTip(_chkTrnsTypeMatchCase_4, "Match Case")
        _chkTrnsTypeMatchCase_4.UseVisualStyleBackColor = False
        _chkTrnsTypeActive_3.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeActive_3.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeActive_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeActive_3.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeActive_3.Location = New System.Drawing.Point(336, 104)
        _chkTrnsTypeActive_3.Name = "_chkTrnsTypeActive_3"
        _chkTrnsTypeActive_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeActive_3.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeActive_3.TabIndex = 168
        _chkTrnsTypeActive_3.Tag = "chkTrnsTypeActive"
        _chkTrnsTypeActive_3.Text = "Match Case"
        _chkTrnsTypeActive_3.UseVisualStyleBackColor = False
        _chkTrnsTypeAny_3.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeAny_3.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeAny_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeAny_3.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeAny_3.Location = New System.Drawing.Point(312, 104)
        _chkTrnsTypeAny_3.Name = "_chkTrnsTypeAny_3"
        _chkTrnsTypeAny_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeAny_3.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeAny_3.TabIndex = 167
        _chkTrnsTypeAny_3.Tag = "chkTrnsTypeAny"
        _chkTrnsTypeAny_3.Text = "Match Case"
        ToolTip1.SetToolTip(_chkTrnsTypeAny_3, "AnyWhere if field if checked")
        _chkTrnsTypeAny_3.UseVisualStyleBackColor = False
        _cboTrnsType_3.BackColor = System.Drawing.SystemColors.Window
        _cboTrnsType_3.Cursor = System.Windows.Forms.Cursors.Default
        _cboTrnsType_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cboTrnsType_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _cboTrnsType_3.ForeColor = System.Drawing.SystemColors.WindowText

        _cboTrnsType_3.Location = New System.Drawing.Point(8, 104)
        _cboTrnsType_3.Name = "_cboTrnsType_3"
        _cboTrnsType_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        _cboTrnsType_3.Size = New System.Drawing.Size(105, 22)
        _cboTrnsType_3.TabIndex = 166
        _txtTrnsType_3.AcceptsReturn = True
        _txtTrnsType_3.BackColor = System.Drawing.SystemColors.Window
        _txtTrnsType_3.Cursor = System.Windows.Forms.Cursors.IBeam
        _txtTrnsType_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _txtTrnsType_3.ForeColor = System.Drawing.SystemColors.WindowText

        _txtTrnsType_3.Location = New System.Drawing.Point(192, 104)
        _txtTrnsType_3.MaxLength = 0
        _txtTrnsType_3.Name = "_txtTrnsType_3"
        _txtTrnsType_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        _txtTrnsType_3.Size = New System.Drawing.Size(89, 20)
        _txtTrnsType_3.TabIndex = 165
        ToolTip1.SetToolTip(_txtTrnsType_3, "Value to Compare, wildcards can be used")
        _cboTrnsTypeCol_3.BackColor = System.Drawing.SystemColors.Window
        _cboTrnsTypeCol_3.Cursor = System.Windows.Forms.Cursors.Default
        _cboTrnsTypeCol_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cboTrnsTypeCol_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _cboTrnsTypeCol_3.ForeColor = System.Drawing.SystemColors.WindowText

        _cboTrnsTypeCol_3.Location = New System.Drawing.Point(112, 104)
        _cboTrnsTypeCol_3.Name = "_cboTrnsTypeCol_3"
        _cboTrnsTypeCol_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        _cboTrnsTypeCol_3.Size = New System.Drawing.Size(41, 22)
        _cboTrnsTypeCol_3.TabIndex = 164
        _cboTrnsTypeCol_3.Tag = "cboTrnsTypeCol"
        _chkTrnsTypeMatchCase_3.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeMatchCase_3.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeMatchCase_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeMatchCase_3.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeMatchCase_3.Location = New System.Drawing.Point(288, 104)
        _chkTrnsTypeMatchCase_3.Name = "_chkTrnsTypeMatchCase_3"
        _chkTrnsTypeMatchCase_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeMatchCase_3.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeMatchCase_3.TabIndex = 163
        _chkTrnsTypeMatchCase_3.Tag = "chkTrnsTypeMatchCase"
        _chkTrnsTypeMatchCase_3.Text = "Match Case"
        ToolTip1.SetToolTip(_chkTrnsTypeMatchCase_3, "Match Case")
        _chkTrnsTypeMatchCase_3.UseVisualStyleBackColor = False
        _chkTrnsTypeActive_2.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeActive_2.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeActive_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeActive_2.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeActive_2.Location = New System.Drawing.Point(336, 80)
        _chkTrnsTypeActive_2.Name = "_chkTrnsTypeActive_2"
        _chkTrnsTypeActive_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeActive_2.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeActive_2.TabIndex = 162
        _chkTrnsTypeActive_2.Tag = "chkTrnsTypeActive"
        _chkTrnsTypeActive_2.Text = "Match Case"
        _chkTrnsTypeActive_2.UseVisualStyleBackColor = False
        _chkTrnsTypeAny_2.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeAny_2.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeAny_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeAny_2.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeAny_2.Location = New System.Drawing.Point(312, 80)
        _chkTrnsTypeAny_2.Name = "_chkTrnsTypeAny_2"
        _chkTrnsTypeAny_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeAny_2.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeAny_2.TabIndex = 161
        _chkTrnsTypeAny_2.Tag = "chkTrnsTypeAny"
        _chkTrnsTypeAny_2.Text = "Match Case"
        ToolTip1.SetToolTip(_chkTrnsTypeAny_2, "AnyWhere if field if checked")
        _chkTrnsTypeAny_2.UseVisualStyleBackColor = False
        _cboTrnsType_2.BackColor = System.Drawing.SystemColors.Window
        _cboTrnsType_2.Cursor = System.Windows.Forms.Cursors.Default
        _cboTrnsType_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cboTrnsType_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _cboTrnsType_2.ForeColor = System.Drawing.SystemColors.WindowText

        _cboTrnsType_2.Location = New System.Drawing.Point(8, 80)
        _cboTrnsType_2.Name = "_cboTrnsType_2"
        _cboTrnsType_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        _cboTrnsType_2.Size = New System.Drawing.Size(105, 22)
        _cboTrnsType_2.TabIndex = 160
        _txtTrnsType_2.AcceptsReturn = True
        _txtTrnsType_2.BackColor = System.Drawing.SystemColors.Window
        _txtTrnsType_2.Cursor = System.Windows.Forms.Cursors.IBeam
        _txtTrnsType_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _txtTrnsType_2.ForeColor = System.Drawing.SystemColors.WindowText

        _txtTrnsType_2.Location = New System.Drawing.Point(192, 80)
        _txtTrnsType_2.MaxLength = 0
        _txtTrnsType_2.Name = "_txtTrnsType_2"
        _txtTrnsType_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        _txtTrnsType_2.Size = New System.Drawing.Size(89, 20)
        _txtTrnsType_2.TabIndex = 159
        ToolTip1.SetToolTip(_txtTrnsType_2, "Value to Compare, wildcards can be used")
        _cboTrnsTypeCol_2.BackColor = System.Drawing.SystemColors.Window
        _cboTrnsTypeCol_2.Cursor = System.Windows.Forms.Cursors.Default
        _cboTrnsTypeCol_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cboTrnsTypeCol_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _cboTrnsTypeCol_2.ForeColor = System.Drawing.SystemColors.WindowText

        _cboTrnsTypeCol_2.Location = New System.Drawing.Point(112, 80)
        _cboTrnsTypeCol_2.Name = "_cboTrnsTypeCol_2"
        _cboTrnsTypeCol_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        _cboTrnsTypeCol_2.Size = New System.Drawing.Size(41, 22)
        _cboTrnsTypeCol_2.TabIndex = 158
        _cboTrnsTypeCol_2.Tag = "cboTrnsTypeCol"
        _chkTrnsTypeMatchCase_2.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeMatchCase_2.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeMatchCase_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeMatchCase_2.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeMatchCase_2.Location = New System.Drawing.Point(288, 80)
        _chkTrnsTypeMatchCase_2.Name = "_chkTrnsTypeMatchCase_2"
        _chkTrnsTypeMatchCase_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeMatchCase_2.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeMatchCase_2.TabIndex = 157
        _chkTrnsTypeMatchCase_2.Tag = "chkTrnsTypeMatchCase"
        _chkTrnsTypeMatchCase_2.Text = "Match Case"
        ToolTip1.SetToolTip(_chkTrnsTypeMatchCase_2, "Match Case")
        _chkTrnsTypeMatchCase_2.UseVisualStyleBackColor = False
        _chkTrnsTypeActive_1.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeActive_1.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeActive_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeActive_1.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeActive_1.Location = New System.Drawing.Point(336, 56)
        _chkTrnsTypeActive_1.Name = "_chkTrnsTypeActive_1"
        _chkTrnsTypeActive_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeActive_1.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeActive_1.TabIndex = 156
        _chkTrnsTypeActive_1.Tag = "chkTrnsTypeActive"
        _chkTrnsTypeActive_1.Text = "Match Case"
        _chkTrnsTypeActive_1.UseVisualStyleBackColor = False
        _chkTrnsTypeAny_1.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeAny_1.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeAny_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeAny_1.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeAny_1.Location = New System.Drawing.Point(312, 56)
        _chkTrnsTypeAny_1.Name = "_chkTrnsTypeAny_1"
        _chkTrnsTypeAny_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeAny_1.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeAny_1.TabIndex = 155
        _chkTrnsTypeAny_1.Tag = "chkTrnsTypeAny"
        _chkTrnsTypeAny_1.Text = "Match Case"
        ToolTip1.SetToolTip(_chkTrnsTypeAny_1, "AnyWhere if field if checked")
        _chkTrnsTypeAny_1.UseVisualStyleBackColor = False
        _cboTrnsType_1.BackColor = System.Drawing.SystemColors.Window
        _cboTrnsType_1.Cursor = System.Windows.Forms.Cursors.Default
        _cboTrnsType_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cboTrnsType_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _cboTrnsType_1.ForeColor = System.Drawing.SystemColors.WindowText

        _cboTrnsType_1.Location = New System.Drawing.Point(8, 56)
        _cboTrnsType_1.Name = "_cboTrnsType_1"
        _cboTrnsType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        _cboTrnsType_1.Size = New System.Drawing.Size(105, 22)
        _cboTrnsType_1.TabIndex = 154
        _txtTrnsType_1.AcceptsReturn = True
        _txtTrnsType_1.BackColor = System.Drawing.SystemColors.Window
        _txtTrnsType_1.Cursor = System.Windows.Forms.Cursors.IBeam
        _txtTrnsType_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _txtTrnsType_1.ForeColor = System.Drawing.SystemColors.WindowText

        _txtTrnsType_1.Location = New System.Drawing.Point(192, 56)
        _txtTrnsType_1.MaxLength = 0
        _txtTrnsType_1.Name = "_txtTrnsType_1"
        _txtTrnsType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        _txtTrnsType_1.Size = New System.Drawing.Size(89, 20)
        _txtTrnsType_1.TabIndex = 153
        ToolTip1.SetToolTip(_txtTrnsType_1, "Value to Compare, wildcards can be used")
        _cboTrnsTypeCol_1.BackColor = System.Drawing.SystemColors.Window
        _cboTrnsTypeCol_1.Cursor = System.Windows.Forms.Cursors.Default
        _cboTrnsTypeCol_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cboTrnsTypeCol_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _cboTrnsTypeCol_1.ForeColor = System.Drawing.SystemColors.WindowText

        _cboTrnsTypeCol_1.Location = New System.Drawing.Point(112, 56)
        _cboTrnsTypeCol_1.Name = "_cboTrnsTypeCol_1"
        _cboTrnsTypeCol_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        _cboTrnsTypeCol_1.Size = New System.Drawing.Size(41, 22)
        _cboTrnsTypeCol_1.TabIndex = 152
        _cboTrnsTypeCol_1.Tag = "cboTrnsTypeCol"
        _chkTrnsTypeMatchCase_1.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeMatchCase_1.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeMatchCase_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeMatchCase_1.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeMatchCase_1.Location = New System.Drawing.Point(288, 56)
        _chkTrnsTypeMatchCase_1.Name = "_chkTrnsTypeMatchCase_1"
        _chkTrnsTypeMatchCase_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeMatchCase_1.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeMatchCase_1.TabIndex = 151
        _chkTrnsTypeMatchCase_1.Tag = "chkTrnsTypeMatchCase"
        _chkTrnsTypeMatchCase_1.Text = "Match Case"
        ToolTip1.SetToolTip(_chkTrnsTypeMatchCase_1, "Match Case")
        _chkTrnsTypeMatchCase_1.UseVisualStyleBackColor = False
        _chkTrnsTypeActive_0.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeActive_0.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeActive_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeActive_0.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeActive_0.Location = New System.Drawing.Point(336, 32)
        _chkTrnsTypeActive_0.Name = "_chkTrnsTypeActive_0"
        _chkTrnsTypeActive_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeActive_0.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeActive_0.TabIndex = 150
        _chkTrnsTypeActive_0.Tag = "chkTrnsTypeActive"
        _chkTrnsTypeActive_0.Text = "Match Case"
        _chkTrnsTypeActive_0.UseVisualStyleBackColor = False
        _chkTrnsTypeAny_0.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeAny_0.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeAny_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeAny_0.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeAny_0.Location = New System.Drawing.Point(312, 32)
        _chkTrnsTypeAny_0.Name = "_chkTrnsTypeAny_0"
        _chkTrnsTypeAny_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeAny_0.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeAny_0.TabIndex = 149
        _chkTrnsTypeAny_0.Tag = "chkTrnsTypeAny"
        _chkTrnsTypeAny_0.Text = "Match Case"
        ToolTip1.SetToolTip(_chkTrnsTypeAny_0, "AnyWhere if field if checked")
        _chkTrnsTypeAny_0.UseVisualStyleBackColor = False
        _cboTrnsType_0.BackColor = System.Drawing.SystemColors.Window
        _cboTrnsType_0.Cursor = System.Windows.Forms.Cursors.Default
        _cboTrnsType_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cboTrnsType_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _cboTrnsType_0.ForeColor = System.Drawing.SystemColors.WindowText

        _cboTrnsType_0.Location = New System.Drawing.Point(8, 32)
        _cboTrnsType_0.Name = "_cboTrnsType_0"
        _cboTrnsType_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        _cboTrnsType_0.Size = New System.Drawing.Size(105, 22)
        _cboTrnsType_0.TabIndex = 148
        _txtTrnsType_0.AcceptsReturn = True
        _txtTrnsType_0.BackColor = System.Drawing.SystemColors.Window
        _txtTrnsType_0.Cursor = System.Windows.Forms.Cursors.IBeam
        _txtTrnsType_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _txtTrnsType_0.ForeColor = System.Drawing.SystemColors.WindowText

        _txtTrnsType_0.Location = New System.Drawing.Point(192, 32)
        _txtTrnsType_0.MaxLength = 0
        _txtTrnsType_0.Name = "_txtTrnsType_0"
        _txtTrnsType_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        _txtTrnsType_0.Size = New System.Drawing.Size(89, 20)
        _txtTrnsType_0.TabIndex = 147
        ToolTip1.SetToolTip(_txtTrnsType_0, "Value to Compare, wildcards can be used")
        _cboTrnsTypeCol_0.BackColor = System.Drawing.SystemColors.Window
        _cboTrnsTypeCol_0.Cursor = System.Windows.Forms.Cursors.Default
        _cboTrnsTypeCol_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cboTrnsTypeCol_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _cboTrnsTypeCol_0.ForeColor = System.Drawing.SystemColors.WindowText

        _cboTrnsTypeCol_0.Location = New System.Drawing.Point(112, 32)
        _cboTrnsTypeCol_0.Name = "_cboTrnsTypeCol_0"
        _cboTrnsTypeCol_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        _cboTrnsTypeCol_0.Size = New System.Drawing.Size(41, 22)
        _cboTrnsTypeCol_0.TabIndex = 146
        _cboTrnsTypeCol_0.Tag = "cboTrnsTypeCol"
        _cboTrnsTypeIf_0.BackColor = System.Drawing.SystemColors.Window
        _cboTrnsTypeIf_0.Cursor = System.Windows.Forms.Cursors.Default
        _cboTrnsTypeIf_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cboTrnsTypeIf_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _cboTrnsTypeIf_0.ForeColor = System.Drawing.SystemColors.WindowText

        _cboTrnsTypeIf_0.Location = New System.Drawing.Point(152, 32)
        _cboTrnsTypeIf_0.Name = "_cboTrnsTypeIf_0"
        _cboTrnsTypeIf_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        _cboTrnsTypeIf_0.Size = New System.Drawing.Size(41, 22)
        _cboTrnsTypeIf_0.TabIndex = 145
        _cboTrnsTypeIf_0.Tag = "cboTrnsTypeIf"
        _chkTrnsTypeMatchCase_0.BackColor = System.Drawing.SystemColors.Control
        _chkTrnsTypeMatchCase_0.Cursor = System.Windows.Forms.Cursors.Default
        _chkTrnsTypeMatchCase_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkTrnsTypeMatchCase_0.ForeColor = System.Drawing.SystemColors.ControlText

        _chkTrnsTypeMatchCase_0.Location = New System.Drawing.Point(288, 32)
        _chkTrnsTypeMatchCase_0.Name = "_chkTrnsTypeMatchCase_0"
        _chkTrnsTypeMatchCase_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkTrnsTypeMatchCase_0.Size = New System.Drawing.Size(17, 17)
        _chkTrnsTypeMatchCase_0.TabIndex = 144
        _chkTrnsTypeMatchCase_0.Tag = "chkTrnsTypeMatchCase"
        _chkTrnsTypeMatchCase_0.Text = "Match Case"
        ToolTip1.SetToolTip(_chkTrnsTypeMatchCase_0, "Match Case")
        _chkTrnsTypeMatchCase_0.UseVisualStyleBackColor = False
        _lbl_53.BackColor = System.Drawing.SystemColors.Control
        _lbl_53.Cursor = System.Windows.Forms.Cursors.Default
        _lbl_53.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _lbl_53.ForeColor = System.Drawing.SystemColors.ControlText

        _lbl_53.Location = New System.Drawing.Point(5, 15)
        _lbl_53.Name = "_lbl_53"
        _lbl_53.RightToLeft = System.Windows.Forms.RightToLeft.No
        _lbl_53.Size = New System.Drawing.Size(749, 14)
        _lbl_53.TabIndex = 585
        _lbl_53.Text = "Transaction               if column    =/NE  containsns           Case  Any  Active         Transaction               if column    =/NE  containsns           Case  Any  Active"
        TabPage9.BackColor = System.Drawing.SystemColors.Control

        TabPage9.Controls.Add(cmdCreatePooling)
        TabPage9.Controls.Add(GroupBox17)
        TabPage9.Location = New System.Drawing.Point(4, 22)
        TabPage9.Name = "TabPage9"
        TabPage9.Padding = New System.Windows.Forms.Padding(3)
        TabPage9.Size = New System.Drawing.Size(799, 568)
        TabPage9.TabIndex = 8
        TabPage9.Text = "Database"
        cmdCreatePooling.Location = New System.Drawing.Point(646, 502)
        cmdCreatePooling.Name = "cmdCreatePooling"
        cmdCreatePooling.Size = New System.Drawing.Size(105, 51)
        cmdCreatePooling.TabIndex = 3
        cmdCreatePooling.Text = "Create Pools in Database"
        ToolTip1.SetToolTip(cmdCreatePooling, "The the table and columns for Pooling (Platinum Edition or Better) (For Testing Only)")
        cmdCreatePooling.UseVisualStyleBackColor = True
        GroupBox17.Controls.Add(cmdCreateCustomers)
        GroupBox17.Controls.Add(grpDBConnectionInfo)
        GroupBox17.Controls.Add(grpDatabase)
        GroupBox17.Location = New System.Drawing.Point(6, 6)
        GroupBox17.Name = "GroupBox17"
        GroupBox17.Size = New System.Drawing.Size(775, 514)
        GroupBox17.TabIndex = 0
        GroupBox17.TabStop = False
        cmdCreateCustomers.Location = New System.Drawing.Point(635, 448)
        cmdCreateCustomers.Name = "cmdCreateCustomers"
        cmdCreateCustomers.Size = New System.Drawing.Size(105, 51)
        cmdCreateCustomers.TabIndex = 2
        cmdCreateCustomers.Text = "Create Customers"
        ToolTip1.SetToolTip(cmdCreateCustomers, "(Gold Edition or Better) (For Testing Only)")
        cmdCreateCustomers.UseVisualStyleBackColor = True
        grpDBConnectionInfo.Controls.Add(Label70)
        grpDBConnectionInfo.Controls.Add(cboCustNotInDBErrLvl)
        grpDBConnectionInfo.Controls.Add(chkDatabaseTableCustomersIsOptional)
        grpDBConnectionInfo.Controls.Add(cmdBrowse4DB)
        grpDBConnectionInfo.Controls.Add(txtBaseURL)
        grpDBConnectionInfo.Controls.Add(cmdTestDBConn)
        grpDBConnectionInfo.Controls.Add(_lbl_16)
        grpDBConnectionInfo.Controls.Add(lblDBServerName)
        grpDBConnectionInfo.Controls.Add(txtCartID)
        grpDBConnectionInfo.Controls.Add(txtDBServerName)
        grpDBConnectionInfo.Controls.Add(txtPW)
        grpDBConnectionInfo.Controls.Add(_Label19_0)
        grpDBConnectionInfo.Controls.Add(txtStoreName)
        grpDBConnectionInfo.Controls.Add(txtCartPath)
        grpDBConnectionInfo.Location = New System.Drawing.Point(6, 161)
        grpDBConnectionInfo.Name = "grpDBConnectionInfo"
        grpDBConnectionInfo.Size = New System.Drawing.Size(755, 281)
        grpDBConnectionInfo.TabIndex = 1
        grpDBConnectionInfo.TabStop = False
        grpDBConnectionInfo.Text = "Connection Information"
        Label70.AutoSize = True

        Label70.Location = New System.Drawing.Point(35, 103)
        Label70.Name = "Label70"
        Label70.Size = New System.Drawing.Size(391, 13)
        Label70.TabIndex = 524
        Label70.Text = "If above is unchecked the Error message level if name not in Customers database"
        cboCustNotInDBErrLvl.FormattingEnabled = True
        cboCustNotInDBErrLvl.Items.AddRange(New Object() {"INFO", "WARNING", "ERROR"})
        cboCustNotInDBErrLvl.Location = New System.Drawing.Point(38, 119)
        cboCustNotInDBErrLvl.Name = "cboCustNotInDBErrLvl"
        cboCustNotInDBErrLvl.Size = New System.Drawing.Size(97, 21)
        cboCustNotInDBErrLvl.TabIndex = 523
        cboCustNotInDBErrLvl.Tag = "cboCustNotInDBErrLvl"
        cboCustNotInDBErrLvl.Text = "WARNING"


    End Sub

End Class
