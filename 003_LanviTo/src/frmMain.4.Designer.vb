Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart5()
        Me._cboColCFCust_7.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboColCFCust_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboColCFCust_7.Location = New System.Drawing.Point(6, 213)
        Me._cboColCFCust_7.Name = "_cboColCFCust_7"
        Me._cboColCFCust_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFCust_7.Size = New System.Drawing.Size(88, 22)
        Me._cboColCFCust_7.TabIndex = 37
        Me._cboColCFCust_7.Tag = "cboColCFCust"

        Me._cboCFCust_7.BackColor = System.Drawing.SystemColors.Window
        Me._cboCFCust_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboCFCust_7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboCFCust_7.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboCFCust_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboCFCust_7.Location = New System.Drawing.Point(100, 213)
        Me._cboCFCust_7.Name = "_cboCFCust_7"
        Me._cboCFCust_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFCust_7.Size = New System.Drawing.Size(83, 22)
        Me._cboCFCust_7.TabIndex = 36
        Me._cboCFCust_7.Tag = "cboCFCust"

        Me._cboCFCust_6.BackColor = System.Drawing.SystemColors.Window
        Me._cboCFCust_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboCFCust_6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboCFCust_6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboCFCust_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboCFCust_6.Location = New System.Drawing.Point(100, 189)
        Me._cboCFCust_6.Name = "_cboCFCust_6"
        Me._cboCFCust_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFCust_6.Size = New System.Drawing.Size(83, 22)
        Me._cboCFCust_6.TabIndex = 35
        Me._cboCFCust_6.Tag = "cboCFCust"

        Me._cboCFCust_5.BackColor = System.Drawing.SystemColors.Window
        Me._cboCFCust_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboCFCust_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboCFCust_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboCFCust_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboCFCust_5.Location = New System.Drawing.Point(100, 165)
        Me._cboCFCust_5.Name = "_cboCFCust_5"
        Me._cboCFCust_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFCust_5.Size = New System.Drawing.Size(83, 22)
        Me._cboCFCust_5.TabIndex = 34
        Me._cboCFCust_5.Tag = "cboCFCust"

        Me._cboCFCust_4.BackColor = System.Drawing.SystemColors.Window
        Me._cboCFCust_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboCFCust_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboCFCust_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboCFCust_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboCFCust_4.Location = New System.Drawing.Point(100, 141)
        Me._cboCFCust_4.Name = "_cboCFCust_4"
        Me._cboCFCust_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFCust_4.Size = New System.Drawing.Size(83, 22)
        Me._cboCFCust_4.TabIndex = 33
        Me._cboCFCust_4.Tag = "cboCFCust"

        Me._cboCFCust_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboCFCust_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboCFCust_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboCFCust_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboCFCust_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboCFCust_3.Location = New System.Drawing.Point(100, 117)
        Me._cboCFCust_3.Name = "_cboCFCust_3"
        Me._cboCFCust_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFCust_3.Size = New System.Drawing.Size(83, 22)
        Me._cboCFCust_3.TabIndex = 32
        Me._cboCFCust_3.Tag = "cboCFCust"

        Me._cboCFCust_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboCFCust_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboCFCust_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboCFCust_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboCFCust_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboCFCust_2.Location = New System.Drawing.Point(100, 93)
        Me._cboCFCust_2.Name = "_cboCFCust_2"
        Me._cboCFCust_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFCust_2.Size = New System.Drawing.Size(83, 22)
        Me._cboCFCust_2.TabIndex = 31
        Me._cboCFCust_2.Tag = "cboCFCust"

        Me._cboCFCust_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboCFCust_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboCFCust_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboCFCust_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboCFCust_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboCFCust_1.Location = New System.Drawing.Point(100, 69)
        Me._cboCFCust_1.Name = "_cboCFCust_1"
        Me._cboCFCust_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFCust_1.Size = New System.Drawing.Size(83, 22)
        Me._cboCFCust_1.TabIndex = 30
        Me._cboCFCust_1.Tag = "cboCFCust"

        Me._cboCFCust_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboCFCust_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboCFCust_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboCFCust_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboCFCust_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboCFCust_0.Location = New System.Drawing.Point(100, 45)
        Me._cboCFCust_0.Name = "_cboCFCust_0"
        Me._cboCFCust_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCFCust_0.Size = New System.Drawing.Size(83, 22)
        Me._cboCFCust_0.TabIndex = 29
        Me._cboCFCust_0.Tag = "cboCFCust"

        Me._Frame2_0.BackColor = System.Drawing.SystemColors.Window
        Me._Frame2_0.Controls.Add(_optCFCustomerUpdate_3)
        Me._Frame2_0.Controls.Add(_optCFCustomerUpdate_0)
        Me._Frame2_0.Controls.Add(_optCFCustomerUpdate_1)
        Me._Frame2_0.Controls.Add(_optCFCustomerUpdate_2)
        Me._Frame2_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame2_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame2_0.Location = New System.Drawing.Point(8, 248)
        Me._Frame2_0.Name = "_Frame2_0"
        Me._Frame2_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame2_0.Size = New System.Drawing.Size(393, 41)
        Me._Frame2_0.TabIndex = 25
        Me._Frame2_0.TabStop = False
        Me._Frame2_0.Text = "Update (Gold Edition or Better)"

        Me._optCFCustomerUpdate_3.BackColor = System.Drawing.SystemColors.Window
        Me._optCFCustomerUpdate_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._optCFCustomerUpdate_3.Enabled = False
        Me._optCFCustomerUpdate_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optCFCustomerUpdate_3.ForeColor = System.Drawing.SystemColors.ControlText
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
        Me._optCFCustomerUpdate_3.Visible = False

        Me._optCFCustomerUpdate_0.BackColor = System.Drawing.SystemColors.Window
        Me._optCFCustomerUpdate_0.Checked = True
        Me._optCFCustomerUpdate_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optCFCustomerUpdate_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optCFCustomerUpdate_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optCFCustomerUpdate_0.Location = New System.Drawing.Point(16, 16)
        Me._optCFCustomerUpdate_0.Name = "_optCFCustomerUpdate_0"
        Me._optCFCustomerUpdate_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optCFCustomerUpdate_0.Size = New System.Drawing.Size(57, 17)
        Me._optCFCustomerUpdate_0.TabIndex = 28
        Me._optCFCustomerUpdate_0.TabStop = True
        Me._optCFCustomerUpdate_0.Tag = "optCFCustomerUpdate"
        Me._optCFCustomerUpdate_0.Text = "None"
        Me._optCFCustomerUpdate_0.UseVisualStyleBackColor = False

        Me._optCFCustomerUpdate_1.BackColor = System.Drawing.SystemColors.Window
        Me._optCFCustomerUpdate_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optCFCustomerUpdate_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optCFCustomerUpdate_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optCFCustomerUpdate_1.Location = New System.Drawing.Point(72, 16)
        Me._optCFCustomerUpdate_1.Name = "_optCFCustomerUpdate_1"
        Me._optCFCustomerUpdate_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optCFCustomerUpdate_1.Size = New System.Drawing.Size(105, 17)
        Me._optCFCustomerUpdate_1.TabIndex = 27
        Me._optCFCustomerUpdate_1.TabStop = True
        Me._optCFCustomerUpdate_1.Tag = "optCFCustomerUpdate"
        Me._optCFCustomerUpdate_1.Text = "Transaction Only"
        Me._optCFCustomerUpdate_1.UseVisualStyleBackColor = False

        Me._optCFCustomerUpdate_2.BackColor = System.Drawing.SystemColors.Window
        Me._optCFCustomerUpdate_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optCFCustomerUpdate_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optCFCustomerUpdate_2.ForeColor = System.Drawing.SystemColors.ControlText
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
        Me._optCFCustomerUpdate_2.Visible = False

        Me._cboColCFCust_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboColCFCust_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboColCFCust_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboColCFCust_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboColCFCust_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboColCFCust_1.Location = New System.Drawing.Point(6, 69)
        Me._cboColCFCust_1.Name = "_cboColCFCust_1"
        Me._cboColCFCust_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFCust_1.Size = New System.Drawing.Size(88, 22)
        Me._cboColCFCust_1.TabIndex = 13
        Me._cboColCFCust_1.Tag = "cboColCFCust"

        Me._cboColCFCust_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboColCFCust_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboColCFCust_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboColCFCust_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboColCFCust_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboColCFCust_0.Location = New System.Drawing.Point(6, 45)
        Me._cboColCFCust_0.Name = "_cboColCFCust_0"
        Me._cboColCFCust_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFCust_0.Size = New System.Drawing.Size(88, 22)
        Me._cboColCFCust_0.TabIndex = 12
        Me._cboColCFCust_0.Tag = "cboColCFCust"

        Me._cboColCFCust_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboColCFCust_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboColCFCust_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboColCFCust_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboColCFCust_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboColCFCust_2.Location = New System.Drawing.Point(6, 93)
        Me._cboColCFCust_2.Name = "_cboColCFCust_2"
        Me._cboColCFCust_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFCust_2.Size = New System.Drawing.Size(88, 22)
        Me._cboColCFCust_2.TabIndex = 11
        Me._cboColCFCust_2.Tag = "cboColCFCust"

        Me._cboColCFCust_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboColCFCust_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboColCFCust_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboColCFCust_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboColCFCust_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboColCFCust_3.Location = New System.Drawing.Point(6, 117)
        Me._cboColCFCust_3.Name = "_cboColCFCust_3"
        Me._cboColCFCust_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFCust_3.Size = New System.Drawing.Size(88, 22)
        Me._cboColCFCust_3.TabIndex = 10
        Me._cboColCFCust_3.Tag = "cboColCFCust"

        Me._cboColCFCust_4.BackColor = System.Drawing.SystemColors.Window
        Me._cboColCFCust_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboColCFCust_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboColCFCust_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboColCFCust_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboColCFCust_4.Location = New System.Drawing.Point(6, 141)
        Me._cboColCFCust_4.Name = "_cboColCFCust_4"
        Me._cboColCFCust_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFCust_4.Size = New System.Drawing.Size(88, 22)
        Me._cboColCFCust_4.TabIndex = 9
        Me._cboColCFCust_4.Tag = "cboColCFCust"

        Me._cboColCFCust_5.BackColor = System.Drawing.SystemColors.Window
        Me._cboColCFCust_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboColCFCust_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboColCFCust_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboColCFCust_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboColCFCust_5.Location = New System.Drawing.Point(6, 165)
        Me._cboColCFCust_5.Name = "_cboColCFCust_5"
        Me._cboColCFCust_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFCust_5.Size = New System.Drawing.Size(88, 22)
        Me._cboColCFCust_5.TabIndex = 8
        Me._cboColCFCust_5.Tag = "cboColCFCust"

        Me._cboColCFCust_6.BackColor = System.Drawing.SystemColors.Window
        Me._cboColCFCust_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboColCFCust_6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboColCFCust_6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboColCFCust_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboColCFCust_6.Location = New System.Drawing.Point(6, 189)
        Me._cboColCFCust_6.Name = "_cboColCFCust_6"
        Me._cboColCFCust_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboColCFCust_6.Size = New System.Drawing.Size(88, 22)
        Me._cboColCFCust_6.TabIndex = 7
        Me._cboColCFCust_6.Tag = "cboColCFCust"

        Me._Line1_0.BackColor = System.Drawing.SystemColors.Window
        Me._Line1_0.Location = New System.Drawing.Point(190, 45)
        Me._Line1_0.Name = "_Line1_0"
        Me._Line1_0.Size = New System.Drawing.Size(1, 192)
        Me._Line1_0.TabIndex = 66

        Me.cmdClear.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Location = New System.Drawing.Point(644, 465)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(97, 41)
        Me.cmdClear.TabIndex = 88
        Me.cmdClear.Text = "Clear all Fields"
        Me.cmdClear.UseVisualStyleBackColor = False

        Me.TabPools.BackColor = System.Drawing.SystemColors.Control
        Me.TabPools.Controls.Add(Me.GroupBox10)
        Me.TabPools.Location = New System.Drawing.Point(4, 22)
        Me.TabPools.Name = "TabPools"
        Me.TabPools.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPools.Size = New System.Drawing.Size(799, 568)
        Me.TabPools.TabIndex = 5
        Me.TabPools.Text = "Tab Pools"

        Me.GroupBox10.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(884, 521)
        Me.GroupBox10.TabIndex = 2
        Me.GroupBox10.TabStop = False

        Me.tabPayXerox.BackColor = System.Drawing.SystemColors.Control
        Me.tabPayXerox.Controls.Add(Me.GroupBox13)
        Me.tabPayXerox.Location = New System.Drawing.Point(4, 22)
        Me.tabPayXerox.Name = "tabPayXerox"
        Me.tabPayXerox.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPayXerox.Size = New System.Drawing.Size(799, 568)
        Me.tabPayXerox.TabIndex = 6
        Me.tabPayXerox.Text = "Pay Vendor (Xerox)"

        Me.GroupBox13.Controls.Add(Me.txtPayableDiffThreshAmt)
        Me.GroupBox13.Controls.Add(Me.Label89)
        Me.GroupBox13.Controls.Add(Me.Label82)
        Me.GroupBox13.Controls.Add(Me.cboAccntExpense)
        Me.GroupBox13.Controls.Add(Me.txtCustomerExpenseNames)
        Me.GroupBox13.Controls.Add(Me.Label46)
        Me.GroupBox13.Controls.Add(Me.Label68)
        Me.GroupBox13.Controls.Add(Me.Label66)
        Me.GroupBox13.Controls.Add(Me.lstOptSettingsPayable)
        Me.GroupBox13.Controls.Add(Me.Label60)
        Me.GroupBox13.Controls.Add(Me.Label58)
        Me.GroupBox13.Controls.Add(Me.lblTemplatePurchase)
        Me.GroupBox13.Controls.Add(Me.cboVendors)
        Me.GroupBox13.Controls.Add(Me.cboAccntPayables)
        Me.GroupBox13.Controls.Add(Me.lblAccntBank)
        Me.GroupBox13.Controls.Add(Me.cboAccntBank)
        Me.GroupBox13.Controls.Add(Me.GroupBox14)
        Me.GroupBox13.Controls.Add(Me.cboClassPurchase)
        Me.GroupBox13.Controls.Add(Me.cboTemplatePurchase)
        Me.GroupBox13.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(787, 539)
        Me.GroupBox13.TabIndex = 0
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Pay Xerox"

        Me.txtPayableDiffThreshAmt.Location = New System.Drawing.Point(563, 306)
        Me.txtPayableDiffThreshAmt.Name = "txtPayableDiffThreshAmt"
        Me.txtPayableDiffThreshAmt.Size = New System.Drawing.Size(47, 20)
        Me.txtPayableDiffThreshAmt.TabIndex = 625
        Me.txtPayableDiffThreshAmt.Tag = "txtPayableDiffThreshAmt"
        Me.txtPayableDiffThreshAmt.Text = ".01"
        Me.ToolTip1.SetToolTip(Me.txtPayableDiffThreshAmt, "Warning Message if amount difference of transaction > Device Total")

        Me.Label89.BackColor = System.Drawing.SystemColors.Control
        Me.Label89.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label89.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label89.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label89.Location = New System.Drawing.Point(443, 290)
        Me.Label89.Name = "Label89"
        Me.Label89.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label89.Size = New System.Drawing.Size(167, 30)
        Me.Label89.TabIndex = 624
        Me.Label89.Text = "Payment Amount Difference Warning msg if >="

        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(26, 378)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(196, 13)
        Me.Label82.TabIndex = 623
        Me.Label82.Text = "and to use EXPENSE ACCOUNT below"

        Me.cboAccntExpense.FormattingEnabled = True
        Me.cboAccntExpense.Location = New System.Drawing.Point(28, 394)
        Me.cboAccntExpense.Name = "cboAccntExpense"
        Me.cboAccntExpense.Size = New System.Drawing.Size(264, 21)
        Me.cboAccntExpense.TabIndex = 622
        Me.cboAccntExpense.Tag = "cboAccntExpense"

        Me.txtCustomerExpenseNames.Location = New System.Drawing.Point(28, 352)
        Me.txtCustomerExpenseNames.Name = "txtCustomerExpenseNames"
        Me.txtCustomerExpenseNames.Size = New System.Drawing.Size(440, 20)
        Me.txtCustomerExpenseNames.TabIndex = 621
        Me.txtCustomerExpenseNames.Tag = "txtCustomerExpenseNames"
        Me.ToolTip1.SetToolTip(Me.txtCustomerExpenseNames, "Names from PagePack to be excluded.  Multiple names separated by semi-colons ;")

        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(26, 329)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(336, 13)
        Me.Label46.TabIndex = 620
        Me.Label46.Text = "PagePack Customer names to be considered EXPENSES by account"
        Me.ToolTip1.SetToolTip(Me.Label46, "Names from PagePack to be excluded.  Multiple names separated by semi-colons ;")

        Me.Label68.BackColor = System.Drawing.SystemColors.Control
        Me.Label68.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label68.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label68.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label68.Location = New System.Drawing.Point(21, 134)
        Me.Label68.Name = "Label68"
        Me.Label68.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label68.Size = New System.Drawing.Size(180, 14)
        Me.Label68.TabIndex = 619
        Me.Label68.Text = "AP Account for BIlls (optional)"

        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(443, 186)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(86, 13)
        Me.Label66.TabIndex = 618
        Me.Label66.Tag = ""
        Me.Label66.Text = "Payable Settings"
        Me.ToolTip1.SetToolTip(Me.Label66, "(For Testing Only)")

        Me.lstOptSettingsPayable.BackColor = System.Drawing.SystemColors.Window
        Me.lstOptSettingsPayable.CheckOnClick = True
        Me.lstOptSettingsPayable.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstOptSettingsPayable.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstOptSettingsPayable.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstOptSettingsPayable.FormattingEnabled = True
        Me.lstOptSettingsPayable.Items.AddRange(New Object() {"Itemize Payable same as Invoice", "Skip line between items", "Make Lines Billable", "Make Lines NotBillable", "Do NOT use customer name (name required for the above)", "Class Same as Invoice", "Set to Print Later"})
        Me.lstOptSettingsPayable.Location = New System.Drawing.Point(446, 202)
        Me.lstOptSettingsPayable.Name = "lstOptSettingsPayable"
        Me.lstOptSettingsPayable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstOptSettingsPayable.Size = New System.Drawing.Size(327, 79)
        Me.lstOptSettingsPayable.TabIndex = 617
        Me.lstOptSettingsPayable.Tag = "lstOptSettingsPayable "
        Me.ToolTip1.SetToolTip(Me.lstOptSettingsPayable, ")")

        Me.Label60.BackColor = System.Drawing.SystemColors.Control
        Me.Label60.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label60.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label60.Location = New System.Drawing.Point(21, 257)
        Me.Label60.Name = "Label60"
        Me.Label60.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label60.Size = New System.Drawing.Size(273, 12)
        Me.Label60.TabIndex = 493
        Me.Label60.Text = "Purchase Class (optional) on Transaction Level"
        Me.Label60.Visible = False

        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(25, 20)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(174, 13)
        Me.Label58.TabIndex = 4
        Me.Label58.Text = "Xerox Vendor Name in QuickBooks"

        Me.lblTemplatePurchase.BackColor = System.Drawing.SystemColors.Control
        Me.lblTemplatePurchase.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTemplatePurchase.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTemplatePurchase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTemplatePurchase.Location = New System.Drawing.Point(17, 216)
        Me.lblTemplatePurchase.Name = "lblTemplatePurchase"
        Me.lblTemplatePurchase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTemplatePurchase.Size = New System.Drawing.Size(180, 14)
        Me.lblTemplatePurchase.TabIndex = 492
        Me.lblTemplatePurchase.Text = "Purchase Template (optional)"
        Me.lblTemplatePurchase.Visible = False

        Me.cboVendors.BackColor = System.Drawing.SystemColors.Window
        Me.cboVendors.FormattingEnabled = True
        Me.cboVendors.Location = New System.Drawing.Point(24, 41)
        Me.cboVendors.Name = "cboVendors"
        Me.cboVendors.Size = New System.Drawing.Size(270, 21)
        Me.cboVendors.TabIndex = 3
        Me.cboVendors.Tag = "cboVendors"

        Me.cboAccntPayables.BackColor = System.Drawing.SystemColors.Window
        Me.cboAccntPayables.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboAccntPayables.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAccntPayables.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboAccntPayables.Location = New System.Drawing.Point(24, 151)
        Me.cboAccntPayables.Name = "cboAccntPayables"
        Me.cboAccntPayables.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboAccntPayables.Size = New System.Drawing.Size(270, 22)
        Me.cboAccntPayables.TabIndex = 460
        Me.cboAccntPayables.Tag = "cboAccntPayables"
        Me.ToolTip1.SetToolTip(Me.cboAccntPayables, "Default if not in file AP accnt  (Pro Edition or Better)")

        Me.lblAccntBank.AutoSize = True
        Me.lblAccntBank.Location = New System.Drawing.Point(21, 89)
        Me.lblAccntBank.Name = "lblAccntBank"
        Me.lblAccntBank.Size = New System.Drawing.Size(138, 13)
        Me.lblAccntBank.TabIndex = 2
        Me.lblAccntBank.Text = "Bank Account (For Checks)"

        Me.cboAccntBank.BackColor = System.Drawing.SystemColors.Window
        Me.cboAccntBank.FormattingEnabled = True
        Me.cboAccntBank.Location = New System.Drawing.Point(20, 105)
        Me.cboAccntBank.Name = "cboAccntBank"
        Me.cboAccntBank.Size = New System.Drawing.Size(274, 21)
        Me.cboAccntBank.TabIndex = 1
        Me.cboAccntBank.Tag = "cboAccntBank"

        Me.GroupBox14.Controls.Add(Me.optCheck)
        Me.GroupBox14.Controls.Add(Me.OptBill)
        Me.GroupBox14.Controls.Add(Me.optPurchaseNeither)
        Me.GroupBox14.Location = New System.Drawing.Point(446, 20)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(295, 83)
        Me.GroupBox14.TabIndex = 0
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Transaction Type to Create"

        Me.optCheck.BackColor = System.Drawing.Color.Transparent
        Me.optCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCheck.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCheck.Location = New System.Drawing.Point(12, 61)
        Me.optCheck.Name = "optCheck"
        Me.optCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCheck.Size = New System.Drawing.Size(65, 15)
        Me.optCheck.TabIndex = 525
        Me.optCheck.TabStop = True
        Me.optCheck.Tag = "optCheck"
        Me.optCheck.Text = "Check"
        Me.ToolTip1.SetToolTip(Me.optCheck, "(Pro Edition or Better)")
        Me.optCheck.UseVisualStyleBackColor = False

        Me.OptBill.BackColor = System.Drawing.Color.Transparent
        Me.OptBill.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBill.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptBill.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBill.Location = New System.Drawing.Point(12, 40)
        Me.OptBill.Name = "OptBill"
        Me.OptBill.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBill.Size = New System.Drawing.Size(49, 15)
        Me.OptBill.TabIndex = 522
        Me.OptBill.TabStop = True
        Me.OptBill.Tag = "OptBill"
        Me.OptBill.Text = "Bill"
        Me.ToolTip1.SetToolTip(Me.OptBill, "Add as Bill  (Pro Edition or Better)")
        Me.OptBill.UseVisualStyleBackColor = False

        Me.optPurchaseNeither.BackColor = System.Drawing.Color.Transparent
        Me.optPurchaseNeither.Checked = True
        Me.optPurchaseNeither.Cursor = System.Windows.Forms.Cursors.Default
        Me.optPurchaseNeither.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPurchaseNeither.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPurchaseNeither.Location = New System.Drawing.Point(12, 19)
        Me.optPurchaseNeither.Name = "optPurchaseNeither"
        Me.optPurchaseNeither.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optPurchaseNeither.Size = New System.Drawing.Size(68, 15)
        Me.optPurchaseNeither.TabIndex = 523
        Me.optPurchaseNeither.TabStop = True
        Me.optPurchaseNeither.Tag = "optPurchaseNeither"
        Me.optPurchaseNeither.Text = "None"
        Me.optPurchaseNeither.UseVisualStyleBackColor = False

        Me.cboClassPurchase.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassPurchase.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassPurchase.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassPurchase.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassPurchase.Location = New System.Drawing.Point(20, 272)
        Me.cboClassPurchase.Name = "cboClassPurchase"
        Me.cboClassPurchase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassPurchase.Size = New System.Drawing.Size(274, 22)
        Me.cboClassPurchase.TabIndex = 464
        Me.cboClassPurchase.Tag = "cboClassPurchase"
        Me.cboClassPurchase.Visible = False

        Me.cboTemplatePurchase.BackColor = System.Drawing.SystemColors.Window
        Me.cboTemplatePurchase.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboTemplatePurchase.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTemplatePurchase.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboTemplatePurchase.Location = New System.Drawing.Point(20, 232)
        Me.cboTemplatePurchase.Name = "cboTemplatePurchase"
        Me.cboTemplatePurchase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTemplatePurchase.Size = New System.Drawing.Size(274, 22)
        Me.cboTemplatePurchase.TabIndex = 465
        Me.cboTemplatePurchase.Tag = "cboTemplatePurchase"
        Me.cboTemplatePurchase.Visible = False

        Me.TabPage8.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage8.Controls.Add(Me._fraBase_8)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(799, 568)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Text = "TabPage8"

        Me._fraBase_8.Controls.Add(_cboCol_51)
        Me._fraBase_8.Controls.Add(_lbl_66)
        Me._fraBase_8.Controls.Add(_Frame2_2)
        Me._fraBase_8.Controls.Add(_fraBase_8x)
        Me._fraBase_8.Location = New System.Drawing.Point(6, 13)
        Me._fraBase_8.Name = "_fraBase_8"
        Me._fraBase_8.Size = New System.Drawing.Size(878, 595)
        Me._fraBase_8.TabIndex = 266
        Me._fraBase_8.TabStop = False

        Me._cboCol_51.BackColor = System.Drawing.SystemColors.Window
        Me._cboCol_51.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboCol_51.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboCol_51.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboCol_51.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboCol_51.Location = New System.Drawing.Point(27, 19)
        Me._cboCol_51.Name = "_cboCol_51"
        Me._cboCol_51.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCol_51.Size = New System.Drawing.Size(41, 22)
        Me._cboCol_51.TabIndex = 263
        Me.ToolTip1.SetToolTip(Me._cboCol_51, "Transaction Type (Gold Edition or Better)")

        Me._lbl_66.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_66.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_66.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_66.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_66.Location = New System.Drawing.Point(75, 19)
        Me._lbl_66.Name = "_lbl_66"
        Me._lbl_66.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_66.Size = New System.Drawing.Size(617, 25)
        Me._lbl_66.TabIndex = 264
        Me._lbl_66.Text = "Trans Type Default Column (must be specified to enable) - Gold Edition or Better"

        Me._Frame2_2.BackColor = System.Drawing.SystemColors.Control
        Me._Frame2_2.Controls.Add(_cboDynaTrnsClass_5)
        Me._Frame2_2.Controls.Add(_cboDynaTrnsClass_4)
        Me._Frame2_2.Controls.Add(_cboDynaTrnsClass_3)
        Me._Frame2_2.Controls.Add(_cboDynaTrnsClass_2)
        Me._Frame2_2.Controls.Add(_cboDynaTrnsClass_1)
        Me._Frame2_2.Controls.Add(_cboDynaTrnsClass_0)
        Me._Frame2_2.Controls.Add(_cboDynaTemplate_0)
        Me._Frame2_2.Controls.Add(_cboDynaTemplate_1)
        Me._Frame2_2.Controls.Add(_cboDynaTemplate_2)
        Me._Frame2_2.Controls.Add(_cboDynaTemplate_3)
        Me._Frame2_2.Controls.Add(_cboDynaTemplate_4)
        Me._Frame2_2.Controls.Add(_cboDynaTemplate_5)
        Me._Frame2_2.Controls.Add(_lblTrnsType_0)
        Me._Frame2_2.Controls.Add(_lblTrnsType_1)
        Me._Frame2_2.Controls.Add(_lblTrnsType_2)
        Me._Frame2_2.Controls.Add(_lblTrnsType_3)
        Me._Frame2_2.Controls.Add(_lblTrnsType_4)
        Me._Frame2_2.Controls.Add(_lbl_63)
        Me._Frame2_2.Controls.Add(_lblTrnsType_5)
        Me._Frame2_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame2_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame2_2.Location = New System.Drawing.Point(19, 331)
        Me._Frame2_2.Name = "_Frame2_2"
        Me._Frame2_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame2_2.Size = New System.Drawing.Size(441, 177)
        Me._Frame2_2.TabIndex = 130
        Me._Frame2_2.TabStop = False
        Me._Frame2_2.Text = "    Templates                   for Transaction            Classes  "

        Me._cboDynaTrnsClass_5.BackColor = System.Drawing.SystemColors.Window
        Me._cboDynaTrnsClass_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboDynaTrnsClass_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboDynaTrnsClass_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboDynaTrnsClass_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboDynaTrnsClass_5.Location = New System.Drawing.Point(232, 144)
        Me._cboDynaTrnsClass_5.Name = "_cboDynaTrnsClass_5"
        Me._cboDynaTrnsClass_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboDynaTrnsClass_5.Size = New System.Drawing.Size(169, 22)
        Me._cboDynaTrnsClass_5.TabIndex = 331
        Me._cboDynaTrnsClass_5.Tag = ""

        Me._cboDynaTrnsClass_4.BackColor = System.Drawing.SystemColors.Window
        Me._cboDynaTrnsClass_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboDynaTrnsClass_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboDynaTrnsClass_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboDynaTrnsClass_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboDynaTrnsClass_4.Location = New System.Drawing.Point(232, 120)
        Me._cboDynaTrnsClass_4.Name = "_cboDynaTrnsClass_4"
        Me._cboDynaTrnsClass_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboDynaTrnsClass_4.Size = New System.Drawing.Size(169, 22)
        Me._cboDynaTrnsClass_4.TabIndex = 330
        Me._cboDynaTrnsClass_4.Tag = ""

        Me._cboDynaTrnsClass_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboDynaTrnsClass_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboDynaTrnsClass_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboDynaTrnsClass_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboDynaTrnsClass_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboDynaTrnsClass_3.Location = New System.Drawing.Point(232, 96)
        Me._cboDynaTrnsClass_3.Name = "_cboDynaTrnsClass_3"
        Me._cboDynaTrnsClass_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboDynaTrnsClass_3.Size = New System.Drawing.Size(169, 22)
        Me._cboDynaTrnsClass_3.TabIndex = 329
        Me._cboDynaTrnsClass_3.Tag = ""

        Me._cboDynaTrnsClass_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboDynaTrnsClass_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboDynaTrnsClass_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboDynaTrnsClass_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboDynaTrnsClass_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboDynaTrnsClass_2.Location = New System.Drawing.Point(232, 72)
        Me._cboDynaTrnsClass_2.Name = "_cboDynaTrnsClass_2"
        Me._cboDynaTrnsClass_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboDynaTrnsClass_2.Size = New System.Drawing.Size(169, 22)
        Me._cboDynaTrnsClass_2.TabIndex = 328
        Me._cboDynaTrnsClass_2.Tag = ""

        Me._cboDynaTrnsClass_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboDynaTrnsClass_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboDynaTrnsClass_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboDynaTrnsClass_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboDynaTrnsClass_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboDynaTrnsClass_1.Location = New System.Drawing.Point(232, 48)
        Me._cboDynaTrnsClass_1.Name = "_cboDynaTrnsClass_1"
        Me._cboDynaTrnsClass_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboDynaTrnsClass_1.Size = New System.Drawing.Size(169, 22)
        Me._cboDynaTrnsClass_1.TabIndex = 327
        Me._cboDynaTrnsClass_1.Tag = ""

        Me._cboDynaTrnsClass_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboDynaTrnsClass_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboDynaTrnsClass_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboDynaTrnsClass_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboDynaTrnsClass_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboDynaTrnsClass_0.Location = New System.Drawing.Point(232, 24)
        Me._cboDynaTrnsClass_0.Name = "_cboDynaTrnsClass_0"
        Me._cboDynaTrnsClass_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboDynaTrnsClass_0.Size = New System.Drawing.Size(169, 22)
        Me._cboDynaTrnsClass_0.TabIndex = 326
        Me._cboDynaTrnsClass_0.Tag = ""

        Me._cboDynaTemplate_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboDynaTemplate_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboDynaTemplate_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboDynaTemplate_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboDynaTemplate_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboDynaTemplate_0.Location = New System.Drawing.Point(16, 24)
        Me._cboDynaTemplate_0.Name = "_cboDynaTemplate_0"
        Me._cboDynaTemplate_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboDynaTemplate_0.Size = New System.Drawing.Size(113, 22)
        Me._cboDynaTemplate_0.TabIndex = 136
        Me._cboDynaTemplate_0.Tag = ""
        Me.ToolTip1.SetToolTip(Me._cboDynaTemplate_0, "This Template will be used on the sales transactions that are created")

        Me._cboDynaTemplate_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboDynaTemplate_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboDynaTemplate_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboDynaTemplate_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboDynaTemplate_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboDynaTemplate_1.Location = New System.Drawing.Point(16, 48)
        Me._cboDynaTemplate_1.Name = "_cboDynaTemplate_1"
        Me._cboDynaTemplate_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboDynaTemplate_1.Size = New System.Drawing.Size(113, 22)
        Me._cboDynaTemplate_1.TabIndex = 135
        Me._cboDynaTemplate_1.Tag = ""
        Me.ToolTip1.SetToolTip(Me._cboDynaTemplate_1, "This Template will be used on the sales transactions that are created")

        Me._cboDynaTemplate_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboDynaTemplate_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboDynaTemplate_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboDynaTemplate_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboDynaTemplate_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboDynaTemplate_2.Location = New System.Drawing.Point(16, 72)
        Me._cboDynaTemplate_2.Name = "_cboDynaTemplate_2"
        Me._cboDynaTemplate_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboDynaTemplate_2.Size = New System.Drawing.Size(113, 22)
        Me._cboDynaTemplate_2.TabIndex = 134
        Me._cboDynaTemplate_2.Tag = ""
        Me.ToolTip1.SetToolTip(Me._cboDynaTemplate_2, "This Template will be used on the sales transactions that are created")

        Me._cboDynaTemplate_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboDynaTemplate_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboDynaTemplate_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboDynaTemplate_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboDynaTemplate_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboDynaTemplate_3.Location = New System.Drawing.Point(16, 96)
        Me._cboDynaTemplate_3.Name = "_cboDynaTemplate_3"
        Me._cboDynaTemplate_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboDynaTemplate_3.Size = New System.Drawing.Size(113, 22)
        Me._cboDynaTemplate_3.TabIndex = 133
        Me._cboDynaTemplate_3.Tag = ""
        Me.ToolTip1.SetToolTip(Me._cboDynaTemplate_3, "This Template will be used on the sales transactions that are created")

        Me._cboDynaTemplate_4.BackColor = System.Drawing.SystemColors.Window
        Me._cboDynaTemplate_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboDynaTemplate_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboDynaTemplate_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboDynaTemplate_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboDynaTemplate_4.Location = New System.Drawing.Point(16, 120)
        Me._cboDynaTemplate_4.Name = "_cboDynaTemplate_4"
        Me._cboDynaTemplate_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboDynaTemplate_4.Size = New System.Drawing.Size(113, 22)
        Me._cboDynaTemplate_4.TabIndex = 132
        Me._cboDynaTemplate_4.Tag = ""
        Me.ToolTip1.SetToolTip(Me._cboDynaTemplate_4, "This Template will be used on the sales transactions that are created")

        Me._cboDynaTemplate_5.BackColor = System.Drawing.SystemColors.Window
        Me._cboDynaTemplate_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboDynaTemplate_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboDynaTemplate_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboDynaTemplate_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboDynaTemplate_5.Location = New System.Drawing.Point(16, 144)
        Me._cboDynaTemplate_5.Name = "_cboDynaTemplate_5"
        Me._cboDynaTemplate_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboDynaTemplate_5.Size = New System.Drawing.Size(113, 22)
        Me._cboDynaTemplate_5.TabIndex = 131
        Me._cboDynaTemplate_5.Tag = ""
        Me.ToolTip1.SetToolTip(Me._cboDynaTemplate_5, "This Template will be used on the sales transactions that are created")

        Me._lblTrnsType_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblTrnsType_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTrnsType_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblTrnsType_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblTrnsType_0.Location = New System.Drawing.Point(128, 24)
        Me._lblTrnsType_0.Name = "_lblTrnsType_0"
        Me._lblTrnsType_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTrnsType_0.Size = New System.Drawing.Size(81, 17)
        Me._lblTrnsType_0.TabIndex = 143
        Me._lblTrnsType_0.Text = "Invoice"

        Me._lblTrnsType_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblTrnsType_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTrnsType_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblTrnsType_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblTrnsType_1.Location = New System.Drawing.Point(128, 48)
        Me._lblTrnsType_1.Name = "_lblTrnsType_1"
        Me._lblTrnsType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTrnsType_1.Size = New System.Drawing.Size(81, 17)
        Me._lblTrnsType_1.TabIndex = 142
        Me._lblTrnsType_1.Text = "Sales Receipt"

        Me._lblTrnsType_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblTrnsType_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTrnsType_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblTrnsType_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblTrnsType_2.Location = New System.Drawing.Point(128, 72)
        Me._lblTrnsType_2.Name = "_lblTrnsType_2"
        Me._lblTrnsType_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTrnsType_2.Size = New System.Drawing.Size(81, 17)
        Me._lblTrnsType_2.TabIndex = 141
        Me._lblTrnsType_2.Text = "Sales Order"

        Me._lblTrnsType_3.BackColor = System.Drawing.SystemColors.Control
        Me._lblTrnsType_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTrnsType_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblTrnsType_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblTrnsType_3.Location = New System.Drawing.Point(128, 96)
        Me._lblTrnsType_3.Name = "_lblTrnsType_3"
        Me._lblTrnsType_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTrnsType_3.Size = New System.Drawing.Size(81, 17)
        Me._lblTrnsType_3.TabIndex = 140
        Me._lblTrnsType_3.Text = "Estimate"

        Me._lblTrnsType_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblTrnsType_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTrnsType_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblTrnsType_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblTrnsType_4.Location = New System.Drawing.Point(128, 120)
        Me._lblTrnsType_4.Name = "_lblTrnsType_4"
        Me._lblTrnsType_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTrnsType_4.Size = New System.Drawing.Size(81, 17)
        Me._lblTrnsType_4.TabIndex = 139
        Me._lblTrnsType_4.Text = "Credit Memo"

        Me._lbl_63.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_63.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_63.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_63.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_63.Location = New System.Drawing.Point(304, 48)
        Me._lbl_63.Name = "_lbl_63"
        Me._lbl_63.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_63.Size = New System.Drawing.Size(49, 17)
        Me._lbl_63.TabIndex = 138
        '
        '_lblTrnsType_5
        '
        Me._lblTrnsType_5.BackColor = System.Drawing.SystemColors.Control
        Me._lblTrnsType_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTrnsType_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblTrnsType_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblTrnsType_5.Location = New System.Drawing.Point(128, 144)
        Me._lblTrnsType_5.Name = "_lblTrnsType_5"
        Me._lblTrnsType_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTrnsType_5.Size = New System.Drawing.Size(81, 17)
        Me._lblTrnsType_5.TabIndex = 137
        Me._lblTrnsType_5.Text = "Purchase Order"
        '
        '_fraBase_8x
        '
        Me._fraBase_8x.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_8x.Controls.Add(Me.lstOptDyna)
        Me._fraBase_8x.Controls.Add(Me.cmdMultiReset)
        Me._fraBase_8x.Controls.Add(Me._cboTrnsTypeIf_15)
        Me._fraBase_8x.Controls.Add(Me._cboTrnsTypeIf_14)
        Me._fraBase_8x.Controls.Add(Me._cboTrnsTypeIf_13)
        Me._fraBase_8x.Controls.Add(Me._cboTrnsTypeIf_12)
        Me._fraBase_8x.Controls.Add(Me._cboTrnsTypeIf_11)
        Me._fraBase_8x.Controls.Add(Me._cboTrnsTypeIf_10)
        Me._fraBase_8x.Controls.Add(Me._cboTrnsTypeIf_9)
        Me._fraBase_8x.Controls.Add(Me._cboTrnsTypeIf_8)
        Me._fraBase_8x.Controls.Add(Me._cboTrnsTypeIf_7)
        Me._fraBase_8x.Controls.Add(Me._cboTrnsTypeIf_6)
        Me._fraBase_8x.Controls.Add(Me._cboTrnsTypeIf_5)
        Me._fraBase_8x.Controls.Add(Me._cboTrnsTypeIf_4)
        Me._fraBase_8x.Controls.Add(Me._cboTrnsTypeIf_3)
        Me._fraBase_8x.Controls.Add(Me._cboTrnsTypeIf_2)
        Me._fraBase_8x.Controls.Add(Me._cboTrnsTypeIf_1)
    End Sub
#End Region
End Class
