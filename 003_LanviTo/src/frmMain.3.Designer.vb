Partial Class frmMain
    Inherits System.Windows.Forms.Form


    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Me.lblExternFileFolder.TabIndex = 116
        Me.lblExternFileFolder.Tag = "lblExternFileFolder"
        Me.lblExternFileFolder.Text = "c:\Users\Public\Documents\LorveTor\LanviTo\Data\"
        '
        'ToolTip1
        '
        Me.ToolTip1.SetToolTip(Me.lblExternFileFolder, "Write Interface File (ExternalFile_date_time.tdt) to Custom Invoicies Program -  " &
        "Double click to change (Platinum Edition or Better) ")
        '
        'TabCustomFlds
        '
        Me.TabCustomFlds.Controls.Add(Me.Panel1)
        Me.TabCustomFlds.Location = New System.Drawing.Point(4, 22)
        Me.TabCustomFlds.Name = "TabCustomFlds"
        Me.TabCustomFlds.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCustomFlds.Size = New System.Drawing.Size(799, 568)
        Me.TabCustomFlds.TabIndex = 4
        Me.TabCustomFlds.Text = "Custom Fields"
        Me.TabCustomFlds.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.Label92)
        Me.Panel1.Controls.Add(Me.Label90)
        Me.Panel1.Controls.Add(Me.fraCFItem)
        Me.Panel1.Controls.Add(Me.fraCFCust)
        Me.Panel1.Controls.Add(Me.cmdClear)
        Me.Panel1.Location = New System.Drawing.Point(14, 13)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(791, 521)
        Me.Panel1.TabIndex = 0
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.BackColor = System.Drawing.SystemColors.Window
        Me.Label92.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label92.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label92.ForeColor = System.Drawing.Color.Red
        Me.Label92.Location = New System.Drawing.Point(15, 384)
        Me.Label92.Name = "Label92"
        Me.Label92.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label92.Size = New System.Drawing.Size(641, 44)
        Me.Label92.TabIndex = 90
        Me.Label92.Text = "Your QuickBooks Template must include the Other or Custom Fields" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to display" &
    " / print them"
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.BackColor = System.Drawing.SystemColors.Window
        Me.Label90.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label90.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label90.ForeColor = System.Drawing.Color.Red
        Me.Label90.Location = New System.Drawing.Point(34, 323)
        Me.Label90.Name = "Label90"
        Me.Label90.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label90.Size = New System.Drawing.Size(734, 18)
        Me.Label90.TabIndex = 89
        Me.Label90.Text = "You must check the appropriate Update button to activate   'Other' fields are only" &
    " valid on Transactions"
        '
        'fraCFItem
        '
        Me.fraCFItem.BackColor = System.Drawing.Color.Transparent
        Me.fraCFItem.Controls.Add(Me.Label95)
        Me.fraCFItem.Controls.Add(Me.Label96)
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
        Me.fraCFItem.Location = New System.Drawing.Point(436, 23)
        Me.fraCFItem.Name = "fraCFItem"
        Me.fraCFItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraCFItem.Size = New System.Drawing.Size(425, 297)
        Me.fraCFItem.TabIndex = 87
        Me.fraCFItem.TabStop = False
        Me.fraCFItem.Text = "Item (Columns on Transactions) Level  - Gold Edition or Better"
        Me.ToolTip1.SetToolTip(Me.fraCFItem, "Set Custom Fields - Gold Edition or Better")
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.Location = New System.Drawing.Point(223, 28)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(132, 14)
        Me.Label95.TabIndex = 85
        Me.Label95.Text = "Database/file       QB Fld"
        '
        'Label96
        '
        Me.Label96.AutoSize = True
        Me.Label96.Location = New System.Drawing.Point(6, 28)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(132, 14)
        Me.Label96.TabIndex = 84
        Me.Label96.Text = "Database/file       QB Fld"
        '
        '_cboCFItem_15
        '
        Me._cboCFItem_15.BackColor = System.Drawing.SystemColors.Window
        Me._cboCFItem_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboCFItem_15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboCFItem_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboCFItem_15.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboCFItem_15.Location = New System.Drawing.Point(319, 216)
        Me._cboCFItem_15.Name = "_cboCFItem_15"
        Me._cboCFItem_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFItem_15.Size = New System.Drawing.Size(83, 22)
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
        Me._cboColCFItem_15.Location = New System.Drawing.Point(225, 216)
        Me._cboColCFItem_15.Name = "_cboColCFItem_15"
        Me._cboColCFItem_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFItem_15.Size = New System.Drawing.Size(88, 22)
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
        Me._cboCFItem_14.Location = New System.Drawing.Point(319, 192)
        Me._cboCFItem_14.Name = "_cboCFItem_14"
        Me._cboCFItem_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFItem_14.Size = New System.Drawing.Size(83, 22)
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
        Me._cboColCFItem_14.Location = New System.Drawing.Point(225, 192)
        Me._cboColCFItem_14.Name = "_cboColCFItem_14"
        Me._cboColCFItem_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFItem_14.Size = New System.Drawing.Size(88, 22)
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
        Me._cboCFItem_13.Location = New System.Drawing.Point(319, 168)
        Me._cboCFItem_13.Name = "_cboCFItem_13"
        Me._cboCFItem_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFItem_13.Size = New System.Drawing.Size(83, 22)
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
        Me._cboColCFItem_13.Location = New System.Drawing.Point(225, 168)
        Me._cboColCFItem_13.Name = "_cboColCFItem_13"
        Me._cboColCFItem_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFItem_13.Size = New System.Drawing.Size(88, 22)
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
        Me._cboCFItem_12.Location = New System.Drawing.Point(319, 144)
        Me._cboCFItem_12.Name = "_cboCFItem_12"
        Me._cboCFItem_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFItem_12.Size = New System.Drawing.Size(83, 22)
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
        Me._cboColCFItem_12.Location = New System.Drawing.Point(225, 144)
        Me._cboColCFItem_12.Name = "_cboColCFItem_12"
        Me._cboColCFItem_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFItem_12.Size = New System.Drawing.Size(88, 22)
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
        Me._cboCFItem_11.Location = New System.Drawing.Point(319, 120)
        Me._cboCFItem_11.Name = "_cboCFItem_11"
        Me._cboCFItem_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFItem_11.Size = New System.Drawing.Size(83, 22)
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
        Me._cboColCFItem_11.Location = New System.Drawing.Point(225, 120)
        Me._cboColCFItem_11.Name = "_cboColCFItem_11"
        Me._cboColCFItem_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFItem_11.Size = New System.Drawing.Size(88, 22)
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
        Me._cboCFItem_10.Location = New System.Drawing.Point(319, 96)
        Me._cboCFItem_10.Name = "_cboCFItem_10"
        Me._cboCFItem_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFItem_10.Size = New System.Drawing.Size(83, 22)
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
        Me._cboColCFItem_10.Location = New System.Drawing.Point(225, 96)
        Me._cboColCFItem_10.Name = "_cboColCFItem_10"
        Me._cboColCFItem_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFItem_10.Size = New System.Drawing.Size(88, 22)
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
        Me._cboCFItem_9.Location = New System.Drawing.Point(319, 72)
        Me._cboCFItem_9.Name = "_cboCFItem_9"
        Me._cboCFItem_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFItem_9.Size = New System.Drawing.Size(83, 22)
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
        Me._cboColCFItem_9.Location = New System.Drawing.Point(225, 72)
        Me._cboColCFItem_9.Name = "_cboColCFItem_9"
        Me._cboColCFItem_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFItem_9.Size = New System.Drawing.Size(88, 22)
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
        Me._cboCFItem_8.Location = New System.Drawing.Point(319, 48)
        Me._cboCFItem_8.Name = "_cboCFItem_8"
        Me._cboCFItem_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFItem_8.Size = New System.Drawing.Size(83, 22)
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
        Me._cboColCFItem_8.Location = New System.Drawing.Point(225, 48)
        Me._cboColCFItem_8.Name = "_cboColCFItem_8"
        Me._cboColCFItem_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFItem_8.Size = New System.Drawing.Size(88, 22)
        Me._cboColCFItem_8.TabIndex = 50
        Me._cboColCFItem_8.Tag = "cboColCFItem"
        Me.ToolTip1.SetToolTip(Me._cboColCFItem_8, "(For Testing Only)")
        '
        '_cboCFItem_7
        '
        Me._cboCFItem_7.BackColor = System.Drawing.SystemColors.Window
        Me._cboCFItem_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboCFItem_7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboCFItem_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboCFItem_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboCFItem_7.Location = New System.Drawing.Point(103, 216)
        Me._cboCFItem_7.Name = "_cboCFItem_7"
        Me._cboCFItem_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFItem_7.Size = New System.Drawing.Size(83, 22)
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
        Me._cboColCFItem_7.Location = New System.Drawing.Point(8, 216)
        Me._cboColCFItem_7.Name = "_cboColCFItem_7"
        Me._cboColCFItem_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFItem_7.Size = New System.Drawing.Size(88, 22)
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
        Me._cboCFItem_6.Location = New System.Drawing.Point(103, 192)
        Me._cboCFItem_6.Name = "_cboCFItem_6"
        Me._cboCFItem_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFItem_6.Size = New System.Drawing.Size(83, 22)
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
        Me._cboColCFItem_6.Location = New System.Drawing.Point(8, 192)
        Me._cboColCFItem_6.Name = "_cboColCFItem_6"
        Me._cboColCFItem_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFItem_6.Size = New System.Drawing.Size(88, 22)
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
        Me._cboCFItem_5.Location = New System.Drawing.Point(103, 168)
        Me._cboCFItem_5.Name = "_cboCFItem_5"
        Me._cboCFItem_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFItem_5.Size = New System.Drawing.Size(83, 22)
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
        Me._cboCFItem_4.Location = New System.Drawing.Point(103, 144)
        Me._cboCFItem_4.Name = "_cboCFItem_4"
        Me._cboCFItem_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFItem_4.Size = New System.Drawing.Size(83, 22)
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
        Me._cboCFItem_3.Location = New System.Drawing.Point(103, 120)
        Me._cboCFItem_3.Name = "_cboCFItem_3"
        Me._cboCFItem_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFItem_3.Size = New System.Drawing.Size(83, 22)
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
        Me._cboCFItem_2.Location = New System.Drawing.Point(103, 96)
        Me._cboCFItem_2.Name = "_cboCFItem_2"
        Me._cboCFItem_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFItem_2.Size = New System.Drawing.Size(83, 22)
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
        Me._cboCFItem_1.Location = New System.Drawing.Point(103, 72)
        Me._cboCFItem_1.Name = "_cboCFItem_1"
        Me._cboCFItem_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFItem_1.Size = New System.Drawing.Size(83, 22)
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
        Me._cboCFItem_0.Location = New System.Drawing.Point(103, 48)
        Me._cboCFItem_0.Name = "_cboCFItem_0"
        Me._cboCFItem_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFItem_0.Size = New System.Drawing.Size(83, 22)
        Me._cboCFItem_0.TabIndex = 38
        Me._cboCFItem_0.Tag = "cboCFItem"
        '
        '_Frame2_1
        '
        Me._Frame2_1.BackColor = System.Drawing.SystemColors.Window
        Me._Frame2_1.Controls.Add(Me._optCFItemUpdate_1)
        Me._Frame2_1.Controls.Add(Me._optCFItemUpdate_0)
        Me._Frame2_1.Controls.Add(Me._optCFItemUpdate_2)
        Me._Frame2_1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame2_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame2_1.Location = New System.Drawing.Point(8, 248)
        Me._Frame2_1.Name = "_Frame2_1"
        Me._Frame2_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame2_1.Size = New System.Drawing.Size(377, 41)
        Me._Frame2_1.TabIndex = 21
        Me._Frame2_1.TabStop = False
        Me._Frame2_1.Text = "Update  - Gold Edition or Better"
        Me.ToolTip1.SetToolTip(Me._Frame2_1, " - Gold Edition or Better")
        '
        '_optCFItemUpdate_1
        '
        Me._optCFItemUpdate_1.BackColor = System.Drawing.SystemColors.Window
        Me._optCFItemUpdate_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optCFItemUpdate_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optCFItemUpdate_1.ForeColor = System.Drawing.SystemColors.ControlText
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
        Me._optCFItemUpdate_0.AutoSize = True
        Me._optCFItemUpdate_0.BackColor = System.Drawing.SystemColors.Window
        Me._optCFItemUpdate_0.Checked = True
        Me._optCFItemUpdate_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optCFItemUpdate_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optCFItemUpdate_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optCFItemUpdate_0.Location = New System.Drawing.Point(16, 16)
        Me._optCFItemUpdate_0.Name = "_optCFItemUpdate_0"
        Me._optCFItemUpdate_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optCFItemUpdate_0.Size = New System.Drawing.Size(50, 18)
        Me._optCFItemUpdate_0.TabIndex = 23
        Me._optCFItemUpdate_0.TabStop = True
        Me._optCFItemUpdate_0.Tag = "optCFItemUpdate"
        Me._optCFItemUpdate_0.Text = "None"
        Me._optCFItemUpdate_0.UseVisualStyleBackColor = False
        '
        '_optCFItemUpdate_2
        '
        Me._optCFItemUpdate_2.BackColor = System.Drawing.SystemColors.Window
        Me._optCFItemUpdate_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optCFItemUpdate_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optCFItemUpdate_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optCFItemUpdate_2.Location = New System.Drawing.Point(200, 16)
        Me._optCFItemUpdate_2.Name = "_optCFItemUpdate_2"
        Me._optCFItemUpdate_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optCFItemUpdate_2.Size = New System.Drawing.Size(105, 17)
        Me._optCFItemUpdate_2.TabIndex = 22
        Me._optCFItemUpdate_2.TabStop = True
        Me._optCFItemUpdate_2.Tag = "optCFItemUpdate"
        Me._optCFItemUpdate_2.Text = "Item (and Trans)"
        Me.ToolTip1.SetToolTip(Me._optCFItemUpdate_2, "Update both Item and Transaction (Does not apply to OTHER fields) (For Testing On" &
        "ly)")
        Me._optCFItemUpdate_2.UseVisualStyleBackColor = False
        Me._optCFItemUpdate_2.Visible = False
        '
        '_cboColCFItem_0
        '
        Me._cboColCFItem_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboColCFItem_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboColCFItem_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboColCFItem_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboColCFItem_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboColCFItem_0.Location = New System.Drawing.Point(8, 48)
        Me._cboColCFItem_0.Name = "_cboColCFItem_0"
        Me._cboColCFItem_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFItem_0.Size = New System.Drawing.Size(88, 22)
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
        Me._cboColCFItem_1.Location = New System.Drawing.Point(8, 72)
        Me._cboColCFItem_1.Name = "_cboColCFItem_1"
        Me._cboColCFItem_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFItem_1.Size = New System.Drawing.Size(88, 22)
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
        Me._cboColCFItem_2.Location = New System.Drawing.Point(8, 96)
        Me._cboColCFItem_2.Name = "_cboColCFItem_2"
        Me._cboColCFItem_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFItem_2.Size = New System.Drawing.Size(88, 22)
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
        Me._cboColCFItem_3.Location = New System.Drawing.Point(8, 120)
        Me._cboColCFItem_3.Name = "_cboColCFItem_3"
        Me._cboColCFItem_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFItem_3.Size = New System.Drawing.Size(88, 22)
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
        Me._cboColCFItem_4.Location = New System.Drawing.Point(8, 144)
        Me._cboColCFItem_4.Name = "_cboColCFItem_4"
        Me._cboColCFItem_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFItem_4.Size = New System.Drawing.Size(88, 22)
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
        Me._cboColCFItem_5.Location = New System.Drawing.Point(8, 168)
        Me._cboColCFItem_5.Name = "_cboColCFItem_5"
        Me._cboColCFItem_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFItem_5.Size = New System.Drawing.Size(88, 22)
        Me._cboColCFItem_5.TabIndex = 15
        Me._cboColCFItem_5.Tag = "cboColCFItem"
        '
        '_Line1_1
        '
        Me._Line1_1.BackColor = System.Drawing.SystemColors.WindowText
        Me._Line1_1.Location = New System.Drawing.Point(206, 48)
        Me._Line1_1.Name = "_Line1_1"
        Me._Line1_1.Size = New System.Drawing.Size(1, 192)
        Me._Line1_1.TabIndex = 80
        '
        'fraCFCust
        '
        Me.fraCFCust.BackColor = System.Drawing.Color.Transparent
        Me.fraCFCust.Controls.Add(Me.Label94)
        Me.fraCFCust.Controls.Add(Me.Label93)
        Me.fraCFCust.Controls.Add(Me.Label91)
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
        Me.fraCFCust.Location = New System.Drawing.Point(13, 23)
        Me.fraCFCust.Name = "fraCFCust"
        Me.fraCFCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraCFCust.Size = New System.Drawing.Size(417, 297)
        Me.fraCFCust.TabIndex = 86
        Me.fraCFCust.TabStop = False
        Me.fraCFCust.Text = "Customer (Field on Transactions) Level (Gold Edition or Better)"
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.Location = New System.Drawing.Point(220, 28)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(132, 14)
        Me.Label94.TabIndex = 83
        Me.Label94.Text = "Database/file       QB Fld"
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.Location = New System.Drawing.Point(3, 28)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(132, 14)
        Me.Label93.TabIndex = 82
        Me.Label93.Text = "Database/file       QB Fld"
        '
        'Label91
        '
        Me.Label91.BackColor = System.Drawing.SystemColors.WindowText
        Me.Label91.Location = New System.Drawing.Point(206, 43)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(1, 192)
        Me.Label91.TabIndex = 81
        '
        '_cboColCFCust_15
        '
        Me._cboColCFCust_15.BackColor = System.Drawing.SystemColors.Window
        Me._cboColCFCust_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboColCFCust_15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboColCFCust_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboColCFCust_15.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboColCFCust_15.Location = New System.Drawing.Point(223, 213)
        Me._cboColCFCust_15.Name = "_cboColCFCust_15"
        Me._cboColCFCust_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFCust_15.Size = New System.Drawing.Size(88, 22)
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
        Me._cboCFCust_15.Location = New System.Drawing.Point(318, 213)
        Me._cboCFCust_15.Name = "_cboCFCust_15"
        Me._cboCFCust_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFCust_15.Size = New System.Drawing.Size(83, 22)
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
        Me._cboColCFCust_14.Location = New System.Drawing.Point(223, 189)
        Me._cboColCFCust_14.Name = "_cboColCFCust_14"
        Me._cboColCFCust_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFCust_14.Size = New System.Drawing.Size(88, 22)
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
        Me._cboCFCust_14.Location = New System.Drawing.Point(318, 189)
        Me._cboCFCust_14.Name = "_cboCFCust_14"
        Me._cboCFCust_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFCust_14.Size = New System.Drawing.Size(83, 22)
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
        Me._cboColCFCust_13.Location = New System.Drawing.Point(223, 165)
        Me._cboColCFCust_13.Name = "_cboColCFCust_13"
        Me._cboColCFCust_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFCust_13.Size = New System.Drawing.Size(88, 22)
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
        Me._cboCFCust_13.Location = New System.Drawing.Point(318, 165)
        Me._cboCFCust_13.Name = "_cboCFCust_13"
        Me._cboCFCust_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFCust_13.Size = New System.Drawing.Size(83, 22)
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
        Me._cboColCFCust_12.Location = New System.Drawing.Point(223, 141)
        Me._cboColCFCust_12.Name = "_cboColCFCust_12"
        Me._cboColCFCust_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFCust_12.Size = New System.Drawing.Size(88, 22)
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
        Me._cboCFCust_12.Location = New System.Drawing.Point(318, 141)
        Me._cboCFCust_12.Name = "_cboCFCust_12"
        Me._cboCFCust_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFCust_12.Size = New System.Drawing.Size(83, 22)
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
        Me._cboColCFCust_11.Location = New System.Drawing.Point(223, 117)
        Me._cboColCFCust_11.Name = "_cboColCFCust_11"
        Me._cboColCFCust_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFCust_11.Size = New System.Drawing.Size(88, 22)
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
        Me._cboCFCust_11.Location = New System.Drawing.Point(318, 117)
        Me._cboCFCust_11.Name = "_cboCFCust_11"
        Me._cboCFCust_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFCust_11.Size = New System.Drawing.Size(83, 22)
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
        Me._cboColCFCust_10.Location = New System.Drawing.Point(223, 93)
        Me._cboColCFCust_10.Name = "_cboColCFCust_10"
        Me._cboColCFCust_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFCust_10.Size = New System.Drawing.Size(88, 22)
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
        Me._cboCFCust_10.Location = New System.Drawing.Point(318, 93)
        Me._cboCFCust_10.Name = "_cboCFCust_10"
        Me._cboCFCust_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFCust_10.Size = New System.Drawing.Size(83, 22)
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
        Me._cboColCFCust_9.Location = New System.Drawing.Point(223, 69)
        Me._cboColCFCust_9.Name = "_cboColCFCust_9"
        Me._cboColCFCust_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFCust_9.Size = New System.Drawing.Size(88, 22)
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
        Me._cboCFCust_9.Location = New System.Drawing.Point(318, 69)
        Me._cboCFCust_9.Name = "_cboCFCust_9"
        Me._cboCFCust_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFCust_9.Size = New System.Drawing.Size(83, 22)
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
        Me._cboColCFCust_8.Location = New System.Drawing.Point(223, 45)
        Me._cboColCFCust_8.Name = "_cboColCFCust_8"
        Me._cboColCFCust_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFCust_8.Size = New System.Drawing.Size(88, 22)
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
        Me._cboCFCust_8.Location = New System.Drawing.Point(318, 45)
        Me._cboCFCust_8.Name = "_cboCFCust_8"
        Me._cboCFCust_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFCust_8.Size = New System.Drawing.Size(83, 22)
        Me._cboCFCust_8.TabIndex = 48
        Me._cboCFCust_8.Tag = "cboCFCust"
        Me.ToolTip1.SetToolTip(Me._cboCFCust_8, "(For Testing Only)")
        '
        '_cboColCFCust_7
        '
        Me._cboColCFCust_7.BackColor = System.Drawing.SystemColors.Window
        Me._cboColCFCust_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboColCFCust_7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    End Sub


End Class
