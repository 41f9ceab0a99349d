Partial Class frmMain
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart10()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
		txtRowStart.Text = "2"
		Me.ToolTip1.SetToolTip(txtRowStart, "The row (relative to 1) where the data (not the header) is")
		Me.txtMaxBlankRows.AcceptsReturn = True
		Me.txtMaxBlankRows.BackColor = System.Drawing.SystemColors.Window
		Me.txtMaxBlankRows.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMaxBlankRows.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtMaxBlankRows.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMaxBlankRows.Location = New System.Drawing.Point(219, 16)
		Me.txtMaxBlankRows.MaxLength = 0
		Me.txtMaxBlankRows.Name = "txtMaxBlankRows"
		Me.txtMaxBlankRows.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMaxBlankRows.Size = New System.Drawing.Size(33, 20)
		Me.txtMaxBlankRows.TabIndex = 542
		Me.txtMaxBlankRows.Tag = "txtMaxBlankRows"
		Me.txtMaxBlankRows.Text = "5"
		Me.txtRowHeader.AcceptsReturn = True
		Me.txtRowHeader.BackColor = System.Drawing.SystemColors.Window
		Me.txtRowHeader.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtRowHeader.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtRowHeader.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtRowHeader.Location = New System.Drawing.Point(88, 16)
		Me.txtRowHeader.MaxLength = 0
		Me.txtRowHeader.Name = "txtRowHeader"
		Me.txtRowHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtRowHeader.Size = New System.Drawing.Size(33, 20)
		Me.txtRowHeader.TabIndex = 541
		Me.txtRowHeader.Tag = "txtRowHeader"
		Me.txtRowHeader.Text = "1"
		Me.ToolTip1.SetToolTip(txtRowHeader, "The row (relative to 1) that has the header")
		Me._lbl_13.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_13.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_13.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lbl_13.Location = New System.Drawing.Point(152, 16)
		Me._lbl_13.Name = "_lbl_13"
		Me._lbl_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_13.Size = New System.Drawing.Size(81, 33)
		Me._lbl_13.TabIndex = 546
		Me._lbl_13.Text = "Blank Rows considered end"
		Me.ToolTip1.SetToolTip(_lbl_13, "If these number of consequtive blank rows consider end")
		Me._lbl_12.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_12.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lbl_12.Location = New System.Drawing.Point(8, 35)
		Me._lbl_12.Name = "_lbl_12"
		Me._lbl_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_12.Size = New System.Drawing.Size(60, 35)
		Me._lbl_12.TabIndex = 545
		Me._lbl_12.Text = "Data Row Start"
		Me._lbl_7.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lbl_7.Location = New System.Drawing.Point(3, 11)
		Me._lbl_7.Name = "_lbl_7"
		Me._lbl_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_7.Size = New System.Drawing.Size(86, 17)
		Me._lbl_7.TabIndex = 544
		Me._lbl_7.Text = "Header Row"
		Me.cboProfiles.BackColor = System.Drawing.SystemColors.Window
		Me.cboProfiles.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboProfiles.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboProfiles.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboProfiles.Location = New System.Drawing.Point(17, 216)
		Me.cboProfiles.Name = "cboProfiles"
		Me.cboProfiles.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboProfiles.Size = New System.Drawing.Size(257, 24)
		Me.cboProfiles.Sorted = True
		Me.cboProfiles.TabIndex = 565
		Me.cmdDeleteCompany.BackColor = System.Drawing.SystemColors.ActiveBorder
		Me.cmdDeleteCompany.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDeleteCompany.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDeleteCompany.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDeleteCompany.Location = New System.Drawing.Point(625, 19)
		Me.cmdDeleteCompany.Name = "cmdDeleteCompany"
		Me.cmdDeleteCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDeleteCompany.Size = New System.Drawing.Size(193, 25)
		Me.cmdDeleteCompany.TabIndex = 628
		Me.cmdDeleteCompany.Text = "Delete Below Company from List"
		Me.ToolTip1.SetToolTip(cmdDeleteCompany, "Delete the company from the list - If blank(Enterprise Edition or Better)")
		Me.cmdDeleteCompany.UseVisualStyleBackColor = False
		Me.cboAccntARPayments.BackColor = System.Drawing.SystemColors.Window
		Me.cboAccntARPayments.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboAccntARPayments.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboAccntARPayments.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboAccntARPayments.Location = New System.Drawing.Point(341, 383)
		Me.cboAccntARPayments.Name = "cboAccntARPayments"
		Me.cboAccntARPayments.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboAccntARPayments.Size = New System.Drawing.Size(274, 22)
		Me.cboAccntARPayments.TabIndex = 336
		Me.cboAccntARPayments.Tag = "cboAccntARPayments"
		Me.cboAccntARPayments.Text = "cboAccntARPayments"
		Me.ToolTip1.SetToolTip(cboAccntARPayments, "If above is checked then this AR Accnt is used for Payments")
		Me.cboCompanyCurr.BackColor = System.Drawing.SystemColors.Window
		Me.cboCompanyCurr.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboCompanyCurr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboCompanyCurr.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboCompanyCurr.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCompanyCurr.Location = New System.Drawing.Point(481, 51)
		Me.cboCompanyCurr.Name = "cboCompanyCurr"
		Me.cboCompanyCurr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboCompanyCurr.Size = New System.Drawing.Size(337, 22)
		Me.cboCompanyCurr.TabIndex = 627
		Me.cboCompanyCurr.Tag = "cboCompanyCurr"
		Me.ToolTip1.SetToolTip(cboCompanyCurr, "Current Company File /all/ (Enterprise Edition or Better)")
		Me.cmdProfileDelete.BackColor = System.Drawing.SystemColors.Control
		Me.cmdProfileDelete.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdProfileDelete.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdProfileDelete.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdProfileDelete.Location = New System.Drawing.Point(185, 184)
		Me.cmdProfileDelete.Name = "cmdProfileDelete"
		Me.cmdProfileDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdProfileDelete.Size = New System.Drawing.Size(89, 25)
		Me.cmdProfileDelete.TabIndex = 564
		Me.cmdProfileDelete.Text = "Profile Delete"
		Me.ToolTip1.SetToolTip(cmdProfileDelete, "Delete the profile above")
		Me.cmdProfileDelete.UseVisualStyleBackColor = False
		Me.cmdProfileAdd.BackColor = System.Drawing.SystemColors.Control
		Me.cmdProfileAdd.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdProfileAdd.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdProfileAdd.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdProfileAdd.Location = New System.Drawing.Point(17, 184)
		Me.cmdProfileAdd.Name = "cmdProfileAdd"
		Me.cmdProfileAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdProfileAdd.Size = New System.Drawing.Size(89, 25)
		Me.cmdProfileAdd.TabIndex = 563
		Me.cmdProfileAdd.Text = "Profile Add"
		Me.ToolTip1.SetToolTip(cmdProfileAdd, "Add a new profile")
		Me.cmdProfileAdd.UseVisualStyleBackColor = False
		Me.filProfiles.BackColor = System.Drawing.SystemColors.Window
		Me.filProfiles.Cursor = System.Windows.Forms.Cursors.Default
		Me.filProfiles.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.filProfiles.ForeColor = System.Drawing.SystemColors.WindowText
		Me.filProfiles.FormattingEnabled = True
		Me.filProfiles.Location = New System.Drawing.Point(17, 246)
		Me.filProfiles.Name = "filProfiles"
		Me.filProfiles.Pattern = "*.Apf"
		Me.filProfiles.Size = New System.Drawing.Size(145, 20)
		Me.filProfiles.TabIndex = 562
		Me.ToolTip1.SetToolTip(filProfiles, "(Internal)")
		Me.filProfiles.Visible = False
		Me.GroupBox5.BackColor = System.Drawing.SystemColors.Control
		Me.GroupBox5.Controls.Add(Me.Label16)
		Me.GroupBox5.Controls.Add(Me.ComboBox2)
		Me.GroupBox5.Controls.Add(Me.ComboBox3)
		Me.GroupBox5.Controls.Add(Me.Label17)
		Me.GroupBox5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GroupBox5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.GroupBox5.Location = New System.Drawing.Point(17, 19)
		Me.GroupBox5.Name = "GroupBox5"
		Me.GroupBox5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.GroupBox5.Size = New System.Drawing.Size(361, 113)
		Me.GroupBox5.TabIndex = 560
		Me.GroupBox5.TabStop = False
		Me.GroupBox5.Text = "New Customer / Vendor Defaults - Pro Edition or Better"
		Me.ToolTip1.SetToolTip(GroupBox5, "(Pro Edition or Better)")
		Me.Label16.AutoSize = True
		Me.Label16.Location = New System.Drawing.Point(138, 26)
		Me.Label16.Name = "Label16"
		Me.Label16.Size = New System.Drawing.Size(43, 14)
		Me.Label16.TabIndex = 493
		Me.Label16.Text = "Terms"
		Me.ComboBox2.BackColor = System.Drawing.SystemColors.Window
		Me.ComboBox2.Cursor = System.Windows.Forms.Cursors.Default
		Me.ComboBox2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ComboBox2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ComboBox2.Location = New System.Drawing.Point(8, 56)
		Me.ComboBox2.Name = "ComboBox2"
		Me.ComboBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ComboBox2.Size = New System.Drawing.Size(161, 22)
		Me.ComboBox2.TabIndex = 491
		Me.ComboBox2.Tag = ""
		Me.ToolTip1.SetToolTip(ComboBox2, "Default Sales Terms if not if File")
		Me.ComboBox3.BackColor = System.Drawing.SystemColors.Window
		Me.ComboBox3.Cursor = System.Windows.Forms.Cursors.Default
		Me.ComboBox3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ComboBox3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ComboBox3.Location = New System.Drawing.Point(176, 56)
		Me.ComboBox3.Name = "ComboBox3"
		Me.ComboBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ComboBox3.Size = New System.Drawing.Size(153, 22)
		Me.ComboBox3.TabIndex = 490
		Me.ComboBox3.Tag = ""
		Me.ToolTip1.SetToolTip(ComboBox3, "Default Purchase Terms if not if File")
		Me.Label17.BackColor = System.Drawing.SystemColors.Control
		Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label17.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label17.Location = New System.Drawing.Point(16, 40)
		Me.Label17.Name = "Label17"
		Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label17.Size = New System.Drawing.Size(305, 17)
		Me.Label17.TabIndex = 492
		Me.Label17.Text = "Customer                                     Vendor"
		Me.ToolTip1.SetToolTip(Label17, "New customers / Vendors will get these unless specified in file")
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(393, 262)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(79, 16)
		Me.Label5.TabIndex = 624
		Me.Label5.Text = "QB Country"
		Me.cboQBCountry.BackColor = System.Drawing.SystemColors.Window
		Me.cboQBCountry.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboQBCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboQBCountry.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboQBCountry.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboQBCountry.Location = New System.Drawing.Point(396, 281)
		Me.cboQBCountry.Name = "cboQBCountry"
		Me.cboQBCountry.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboQBCountry.Size = New System.Drawing.Size(76, 22)
		Me.cboQBCountry.TabIndex = 623
		Me.cboQBCountry.Tag = "cboQBCountry"
		Me.ComboBox1.BackColor = System.Drawing.SystemColors.Window
		Me.ComboBox1.Cursor = System.Windows.Forms.Cursors.Default
		Me.ComboBox1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ComboBox1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ComboBox1.Location = New System.Drawing.Point(132, 386)
		Me.ComboBox1.Name = "ComboBox1"
		Me.ComboBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ComboBox1.Size = New System.Drawing.Size(161, 22)
		Me.ComboBox1.TabIndex = 559
		Me.ComboBox1.Tag = "cboAccntARPayments"
		Me.ComboBox1.Text = "ComboBox1"
		Me.ToolTip1.SetToolTip(ComboBox1, "If above is checked then this AR Accnt is used for Payments")
		Me.CheckBox1.BackColor = System.Drawing.SystemColors.Control
		Me.CheckBox1.Cursor = System.Windows.Forms.Cursors.Default
		Me.CheckBox1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CheckBox1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CheckBox1.Location = New System.Drawing.Point(132, 362)
		Me.CheckBox1.Name = "CheckBox1"
		Me.CheckBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CheckBox1.Size = New System.Drawing.Size(153, 21)
		Me.CheckBox1.TabIndex = 558
		Me.CheckBox1.Tag = ""
		Me.CheckBox1.Text = "Use AR Account below"
		Me.ToolTip1.SetToolTip(CheckBox1, "Use AR Accnt below (If Blank then will let QB decide)")
		Me.CheckBox1.UseVisualStyleBackColor = False
		Me.CheckBox2.BackColor = System.Drawing.SystemColors.Control
		Me.CheckBox2.Checked = True
		Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
		Me.CheckBox2.Cursor = System.Windows.Forms.Cursors.Default
		Me.CheckBox2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CheckBox2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CheckBox2.Location = New System.Drawing.Point(132, 338)
		Me.CheckBox2.Name = "CheckBox2"
		Me.CheckBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CheckBox2.Size = New System.Drawing.Size(201, 21)
		Me.CheckBox2.TabIndex = 557
		Me.CheckBox2.Tag = ""
		Me.CheckBox2.Text = "Force Match ARAccnt To Invoice"
		Me.ToolTip1.SetToolTip(CheckBox2, "Payments must be the same AR Accnt as invoice - this will force it")
		Me.CheckBox2.UseVisualStyleBackColor = False
		Me.lstPaymentCreditOptions.BackColor = System.Drawing.SystemColors.Window
		Me.lstPaymentCreditOptions.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstPaymentCreditOptions.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstPaymentCreditOptions.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstPaymentCreditOptions.Items.AddRange(New Object(){"Credit Amount Is Part Of total paymemt Amoumt", "Must be only 1 Credit Memo for Exact Amount"})
		Me.lstPaymentCreditOptions.Location = New System.Drawing.Point(496, 227)
		Me.lstPaymentCreditOptions.Name = "lstPaymentCreditOptions"
		Me.lstPaymentCreditOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstPaymentCreditOptions.Size = New System.Drawing.Size(297, 64)
		Me.lstPaymentCreditOptions.TabIndex = 556
		Me.lstPaymentCreditOptions.Tag = "lstPaymentCreditOptions"

		Me._cboCustomer_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboCustomer_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCustomer_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCustomer_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboCustomer_0.Location = New System.Drawing.Point(545, 337)
		Me._cboCustomer_0.Name = "_cboCustomer_0"
		Me._cboCustomer_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCustomer_0.Size = New System.Drawing.Size(273, 22)
		Me._cboCustomer_0.TabIndex = 555
		Me._cboCustomer_0.Tag = ""
		Me.ToolTip1.SetToolTip(_cboCustomer_0, resources.GetString("_cboCustomer_0.ToolTip"))
		Me.chkCustomerSorted.BackColor = System.Drawing.SystemColors.Control
		Me.chkCustomerSorted.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkCustomerSorted.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkCustomerSorted.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCustomerSorted.Location = New System.Drawing.Point(537, 361)
		Me.chkCustomerSorted.Name = "chkCustomerSorted"
		Me.chkCustomerSorted.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkCustomerSorted.Size = New System.Drawing.Size(122, 21)
		Me.chkCustomerSorted.TabIndex = 554
		Me.chkCustomerSorted.Tag = ""
		Me.chkCustomerSorted.Text = "Sort Customers above"
		Me.ToolTip1.SetToolTip(chkCustomerSorted, "(Pro Edition or Better)")
		Me.chkCustomerSorted.UseVisualStyleBackColor = False
		Me._cboCustomer_1.BackColor = System.Drawing.SystemColors.Window
		Me._cboCustomer_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboCustomer_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboCustomer_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboCustomer_1.Location = New System.Drawing.Point(537, 337)
		Me._cboCustomer_1.Name = "_cboCustomer_1"
		Me._cboCustomer_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboCustomer_1.Size = New System.Drawing.Size(273, 22)
		Me._cboCustomer_1.Sorted = True
		Me._cboCustomer_1.TabIndex = 553
		Me._cboCustomer_1.Tag = ""
		Me.ToolTip1.SetToolTip(_cboCustomer_1, resources.GetString("_cboCustomer_1.ToolTip"))
		Me._cboCustomer_1.Visible = False
		Me.TabPage14.BackColor = System.Drawing.SystemColors.Control
		Me.TabPage14.Controls.Add(Me._fraBase_7)
		Me.TabPage14.Location = New System.Drawing.Point(4, 22)
		Me.TabPage14.Name = "TabPage14"
		Me.TabPage14.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage14.Size = New System.Drawing.Size(799, 568)
		Me.TabPage14.TabIndex = 13
		Me.TabPage14.Text = "TabPage14"
		Me._fraBase_7.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_7.Controls.Add(Me.grpAccntDefaults)
		Me._fraBase_7.Controls.Add(Me.Label10)
		Me._fraBase_7.Controls.Add(Me.fraNewEntity)
		Me._fraBase_7.Controls.Add(Me.txtVendorMsg)
		Me._fraBase_7.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraBase_7.Location = New System.Drawing.Point(10, 6)
		Me._fraBase_7.Name = "_fraBase_7"
		Me._fraBase_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_7.Size = New System.Drawing.Size(939, 607)
		Me._fraBase_7.TabIndex = 460
		Me._fraBase_7.TabStop = False
		Me.grpAccntDefaults.Controls.Add(Me.cboAccnt3Default)
		Me.grpAccntDefaults.Controls.Add(Me.cboAccnt2Default)
		Me.grpAccntDefaults.Controls.Add(Me.Label9)
		Me.grpAccntDefaults.Controls.Add(Me.cboAccnt1Default)
		Me.grpAccntDefaults.Controls.Add(Me.Label15)
		Me.grpAccntDefaults.Controls.Add(Me.Label14)
		Me.grpAccntDefaults.Controls.Add(Me.Label13)
		Me.grpAccntDefaults.Location = New System.Drawing.Point(27, 145)
		Me.grpAccntDefaults.Name = "grpAccntDefaults"
		Me.grpAccntDefaults.Size = New System.Drawing.Size(454, 127)
		Me.grpAccntDefaults.TabIndex = 493
		Me.grpAccntDefaults.TabStop = False
		Me.grpAccntDefaults.Text = "Accounts in not in file"
		Me.cboAccnt3Default.BackColor = System.Drawing.SystemColors.Window
		Me.cboAccnt3Default.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboAccnt3Default.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboAccnt3Default.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboAccnt3Default.Location = New System.Drawing.Point(77, 83)
		Me.cboAccnt3Default.Name = "cboAccnt3Default"
		Me.cboAccnt3Default.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboAccnt3Default.Size = New System.Drawing.Size(371, 22)
		Me.cboAccnt3Default.TabIndex = 473
		Me.cboAccnt3Default.Tag = ""
		Me.cboAccnt2Default.BackColor = System.Drawing.SystemColors.Window
		Me.cboAccnt2Default.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboAccnt2Default.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboAccnt2Default.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboAccnt2Default.Location = New System.Drawing.Point(77, 53)
		Me.cboAccnt2Default.Name = "cboAccnt2Default"
		Me.cboAccnt2Default.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboAccnt2Default.Size = New System.Drawing.Size(371, 22)
		Me.cboAccnt2Default.TabIndex = 472
		Me.cboAccnt2Default.Tag = ""
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(0, 0)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(153, 30)
		Me.Label9.TabIndex = 490
		Me.Label9.Text = "Customer Message (must be defined in QB)"
		Me.cboAccnt1Default.BackColor = System.Drawing.SystemColors.Window
		Me.cboAccnt1Default.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboAccnt1Default.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboAccnt1Default.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboAccnt1Default.Location = New System.Drawing.Point(77, 25)
		Me.cboAccnt1Default.Name = "cboAccnt1Default"
		Me.cboAccnt1Default.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboAccnt1Default.Size = New System.Drawing.Size(371, 22)
		Me.cboAccnt1Default.TabIndex = 471
		Me.cboAccnt1Default.Tag = ""
		Me.Label15.BackColor = System.Drawing.SystemColors.Control
		Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label15.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label15.Location = New System.Drawing.Point(6, 83)
		Me.Label15.Name = "Label15"
		Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label15.Size = New System.Drawing.Size(62, 19)
		Me.Label15.TabIndex = 470
		Me.Label15.Text = "Accnt 3"
		Me.Label14.BackColor = System.Drawing.SystemColors.Control
		Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label14.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label14.Location = New System.Drawing.Point(9, 56)
		Me.Label14.Name = "Label14"
		Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label14.Size = New System.Drawing.Size(62, 19)
		Me.Label14.TabIndex = 469
		Me.Label14.Text = "Accnt 2"
		Me.Label13.BackColor = System.Drawing.SystemColors.Control
		Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label13.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label13.Location = New System.Drawing.Point(6, 28)
		Me.Label13.Name = "Label13"
		Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label13.Size = New System.Drawing.Size(62, 19)
		Me.Label13.TabIndex = 468
		Me.Label13.Text = "Accnt 1"
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label10.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(13, 351)
		Me.Label10.Name = "Label10"
		Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label10.Size = New System.Drawing.Size(153, 17)
		Me.Label10.TabIndex = 491
		Me.Label10.Text = "Vendor Message (any text)"
		Me.fraNewEntity.BackColor = System.Drawing.SystemColors.Control
		Me.fraNewEntity.Controls.Add(Me.Label11)
		Me.fraNewEntity.Controls.Add(Me._cboTerms_0)
		Me.fraNewEntity.Controls.Add(Me._cboTerms_1)
		Me.fraNewEntity.Controls.Add(Me._lbl_5)
		Me.fraNewEntity.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraNewEntity.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraNewEntity.Location = New System.Drawing.Point(8, 16)
		Me.fraNewEntity.Name = "fraNewEntity"
		Me.fraNewEntity.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraNewEntity.Size = New System.Drawing.Size(801, 113)
		Me.fraNewEntity.TabIndex = 489
		Me.fraNewEntity.TabStop = False
		Me.fraNewEntity.Text = "New Customer / Vendor Defaults - Pro Edition or Better"
		Me.ToolTip1.SetToolTip(fraNewEntity, "(Pro Edition or Better)")
		Me.Label11.AutoSize = True
		Me.Label11.Location = New System.Drawing.Point(138, 26)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(43, 14)
		Me.Label11.TabIndex = 493
		Me.Label11.Text = "Terms"
		Me._cboTerms_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboTerms_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTerms_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTerms_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTerms_0.Location = New System.Drawing.Point(8, 56)
		Me._cboTerms_0.Name = "_cboTerms_0"
		Me._cboTerms_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTerms_0.Size = New System.Drawing.Size(161, 22)
		Me._cboTerms_0.TabIndex = 491
		Me._cboTerms_0.Tag = ""
		Me.ToolTip1.SetToolTip(_cboTerms_0, "Default Sales Terms if not if File")
		Me._cboTerms_1.BackColor = System.Drawing.SystemColors.Window
		Me._cboTerms_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboTerms_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboTerms_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboTerms_1.Location = New System.Drawing.Point(305, 43)
		Me._cboTerms_1.Name = "_cboTerms_1"
		Me._cboTerms_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboTerms_1.Size = New System.Drawing.Size(153, 22)
		Me._cboTerms_1.TabIndex = 490
		Me._cboTerms_1.Tag = ""
		Me.ToolTip1.SetToolTip(_cboTerms_1, "Default Purchase Terms if not if File")
		Me._lbl_5.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lbl_5.Location = New System.Drawing.Point(16, 40)
		Me._lbl_5.Name = "_lbl_5"
		Me._lbl_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_5.Size = New System.Drawing.Size(305, 17)
		Me._lbl_5.TabIndex = 492
		Me._lbl_5.Text = "Customer                                     Vendor"
		Me.ToolTip1.SetToolTip(_lbl_5, "New customers / Vendors will get these unless specified in file")
		Me.txtVendorMsg.AcceptsReturn = True
		Me.txtVendorMsg.BackColor = System.Drawing.SystemColors.Window
		Me.txtVendorMsg.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtVendorMsg.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtVendorMsg.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtVendorMsg.Location = New System.Drawing.Point(176, 351)
		Me.txtVendorMsg.MaxLength = 0
		Me.txtVendorMsg.Name = "txtVendorMsg"
		Me.txtVendorMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtVendorMsg.Size = New System.Drawing.Size(585, 20)
		Me.txtVendorMsg.TabIndex = 475
		Me.txtVendorMsg.Tag = ""
		Me.ToolTip1.SetToolTip(txtVendorMsg, "Put this on each PO (Pro Edition)")
		Me.TabDatabase.Controls.Add(Me.grpMarkUps)
		Me.TabDatabase.Location = New System.Drawing.Point(4, 22)
		Me.TabDatabase.Name = "TabDatabase"
		Me.TabDatabase.Padding = New System.Windows.Forms.Padding(3)
		Me.TabDatabase.Size = New System.Drawing.Size(799, 568)
		Me.TabDatabase.TabIndex = 14
		Me.TabDatabase.Text = "Tab Old Database"
		Me.TabDatabase.UseVisualStyleBackColor = True
		Me.grpMarkUps.Controls.Add(Me.Label57)
		Me.grpMarkUps.Controls.Add(Me.Label79)
		Me.grpMarkUps.Controls.Add(Me.txtPriceMarkupBase)
		Me.grpMarkUps.Controls.Add(Me.txtPriceMarkupServ)
		Me.grpMarkUps.Controls.Add(Me.txtPriceMarkupMono)
		Me.grpMarkUps.Controls.Add(Me.Label80)
		Me.grpMarkUps.Controls.Add(Me.Label47)
		Me.grpMarkUps.Controls.Add(Me.txtPriceMarkupWar)
		Me.grpMarkUps.Controls.Add(Me.txtPriceMarkupColor)
		Me.grpMarkUps.Controls.Add(Me.Label81)
		Me.grpMarkUps.Controls.Add(Me.Label53)
		Me.grpMarkUps.Controls.Add(Me.txtPriceMarkupSup)
		Me.grpMarkUps.Controls.Add(Me.txtPriceMarkupColor2)
		Me.grpMarkUps.Controls.Add(Me.Label78)
		Me.grpMarkUps.Controls.Add(Me.Label54)
		Me.grpMarkUps.Controls.Add(Me.txtPriceMarkupColor1)
		Me.grpMarkUps.Controls.Add(Me.txtPriceMarkupColor3)
		Me.grpMarkUps.Controls.Add(Me.Label77)
		Me.grpMarkUps.Location = New System.Drawing.Point(35, 58)
		Me.grpMarkUps.Name = "grpMarkUps"
		Me.grpMarkUps.Size = New System.Drawing.Size(423, 81)
		Me.grpMarkUps.TabIndex = 21
		Me.grpMarkUps.TabStop = False
		Me.grpMarkUps.Text = "Markup Percentages"
		Me.grpMarkUps.Visible = False
		Me.Label57.AutoSize = True
		Me.Label57.Location = New System.Drawing.Point(7, 18)
		Me.Label57.Name = "Label57"
		Me.Label57.Size = New System.Drawing.Size(40, 13)
		Me.Label57.TabIndex = 3
		Me.Label57.Text = "Base ="
		Me.Label79.AutoSize = True
		Me.Label79.Location = New System.Drawing.Point(276, 13)
		Me.Label79.Name = "Label79"
		Me.Label79.Size = New System.Drawing.Size(52, 13)
		Me.Label79.TabIndex = 20
		Me.Label79.Text = "Service ="
		Me.Label79.Visible = False
		Me.txtPriceMarkupBase.Location = New System.Drawing.Point(53, 16)
		Me.txtPriceMarkupBase.Name = "txtPriceMarkupBase"
		Me.txtPriceMarkupBase.Size = New System.Drawing.Size(68, 20)
		Me.txtPriceMarkupBase.TabIndex = 2
		Me.txtPriceMarkupBase.Tag = "txtPriceMarkupBase"
		Me.txtPriceMarkupServ.Location = New System.Drawing.Point(344, 10)
		Me.txtPriceMarkupServ.Name = "txtPriceMarkupServ"
		Me.txtPriceMarkupServ.Size = New System.Drawing.Size(68, 20)
		Me.txtPriceMarkupServ.TabIndex = 19
		Me.txtPriceMarkupServ.Tag = "txtPriceMarkupServ"
		Me.txtPriceMarkupServ.Visible = False
		Me.txtPriceMarkupMono.Location = New System.Drawing.Point(53, 37)
		Me.txtPriceMarkupMono.Name = "txtPriceMarkupMono"
		Me.txtPriceMarkupMono.Size = New System.Drawing.Size(68, 20)
		Me.txtPriceMarkupMono.TabIndex = 5
		Me.txtPriceMarkupMono.Tag = "txtPriceMarkupMono"
		Me.Label80.AutoSize = True
		Me.Label80.Location = New System.Drawing.Point(276, 57)
		Me.Label80.Name = "Label80"
		Me.Label80.Size = New System.Drawing.Size(66, 13)
		Me.Label80.TabIndex = 18
		Me.Label80.Text = "Warrantee ="
		Me.Label80.Visible = False
		Me.Label47.AutoSize = True
		Me.Label47.Location = New System.Drawing.Point(7, 39)
		Me.Label47.Name = "Label47"
		Me.Label47.Size = New System.Drawing.Size(43, 13)
		Me.Label47.TabIndex = 6
		Me.Label47.Text = "Mono ="
		Me.txtPriceMarkupWar.Location = New System.Drawing.Point(344, 53)
		Me.txtPriceMarkupWar.Name = "txtPriceMarkupWar"
		Me.txtPriceMarkupWar.Size = New System.Drawing.Size(68, 20)
		Me.txtPriceMarkupWar.TabIndex = 17
		Me.txtPriceMarkupWar.Tag = "txtPriceMarkupWar"
		Me.txtPriceMarkupWar.Visible = False
		Me.txtPriceMarkupColor.Location = New System.Drawing.Point(53, 58)
		Me.txtPriceMarkupColor.Name = "txtPriceMarkupColor"
		Me.txtPriceMarkupColor.Size = New System.Drawing.Size(68, 20)
		Me.txtPriceMarkupColor.TabIndex = 7
		Me.txtPriceMarkupColor.Tag = "txtPriceMarkupColor"
		Me.Label81.AutoSize = True
		Me.Label81.Location = New System.Drawing.Point(276, 34)
		Me.Label81.Name = "Label81"
		Me.Label81.Size = New System.Drawing.Size(56, 13)
		Me.Label81.TabIndex = 16
		Me.Label81.Text = "Supplies ="
		Me.Label81.Visible = False
		Me.Label53.AutoSize = True
		Me.Label53.Location = New System.Drawing.Point(7, 60)
		Me.Label53.Name = "Label53"
		Me.Label53.Size = New System.Drawing.Size(40, 13)
		Me.Label53.TabIndex = 8
		Me.Label53.Text = "Color ="
		Me.txtPriceMarkupSup.Location = New System.Drawing.Point(344, 31)
		Me.txtPriceMarkupSup.Name = "txtPriceMarkupSup"
		Me.txtPriceMarkupSup.Size = New System.Drawing.Size(68, 20)
		Me.txtPriceMarkupSup.TabIndex = 15
		Me.txtPriceMarkupSup.Tag = "txtPriceMarkupSup"
		Me.txtPriceMarkupSup.Visible = False
		Me.txtPriceMarkupColor2.Location = New System.Drawing.Point(188, 34)
		Me.txtPriceMarkupColor2.Name = "txtPriceMarkupColor2"
		Me.txtPriceMarkupColor2.Size = New System.Drawing.Size(68, 20)
		Me.txtPriceMarkupColor2.TabIndex = 9
		Me.txtPriceMarkupColor2.Tag = "txtPriceMarkupColor2"
		Me.Label78.AutoSize = True
		Me.Label78.Location = New System.Drawing.Point(136, 16)
		Me.Label78.Name = "Label78"
		Me.Label78.Size = New System.Drawing.Size(46, 13)
		Me.Label78.TabIndex = 14
		Me.Label78.Text = "Color1 ="
		Me.Label54.AutoSize = True
		Me.Label54.Location = New System.Drawing.Point(136, 37)
		Me.Label54.Name = "Label54"
		Me.Label54.Size = New System.Drawing.Size(46, 13)
		Me.Label54.TabIndex = 10
		Me.Label54.Text = "Color2 ="
		Me.txtPriceMarkupColor1.Location = New System.Drawing.Point(188, 13)
		Me.txtPriceMarkupColor1.Name = "txtPriceMarkupColor1"
		Me.txtPriceMarkupColor1.Size = New System.Drawing.Size(68, 20)
		Me.txtPriceMarkupColor1.TabIndex = 13
		Me.txtPriceMarkupColor1.Tag = "txtPriceMarkupColor1"
		Me.txtPriceMarkupColor3.Location = New System.Drawing.Point(188, 57)
		Me.txtPriceMarkupColor3.Name = "txtPriceMarkupColor3"
		Me.txtPriceMarkupColor3.Size = New System.Drawing.Size(68, 20)
		Me.txtPriceMarkupColor3.TabIndex = 11
		Me.txtPriceMarkupColor3.Tag = "txtPriceMarkupColor3"
		Me.Label77.AutoSize = True
		Me.Label77.Location = New System.Drawing.Point(136, 60)
		Me.Label77.Name = "Label77"
		Me.Label77.Size = New System.Drawing.Size(46, 13)
		Me.Label77.TabIndex = 12
		Me.Label77.Text = "Color3 ="
		Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
		Me.TabPage1.Controls.Add(Me.GroupBox19)
		Me.TabPage1.Controls.Add(Me.GroupBox3)
		Me.TabPage1.Location = New System.Drawing.Point(4, 22)
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage1.Size = New System.Drawing.Size(799, 568)
		Me.TabPage1.TabIndex = 15
		Me.TabPage1.Text = "TabPage1"
		Me.GroupBox19.Controls.Add(Me.Label34)
		Me.GroupBox19.Controls.Add(Me.Label35)
		Me.GroupBox19.Controls.Add(Me.cboItemOverColor)
		Me.GroupBox19.Controls.Add(Me.cboClassBaseColor)
		Me.GroupBox19.Controls.Add(Me.cboItemBaseColor)
		Me.GroupBox19.Controls.Add(Me.cboClassWarColor)
		Me.GroupBox19.Controls.Add(Me.cboClassOverColor)
		Me.GroupBox19.Controls.Add(Me.cboItemWarColor)
		Me.GroupBox19.Controls.Add(Me.Label31)
		Me.GroupBox19.Controls.Add(Me.Label29)
		Me.GroupBox19.Controls.Add(Me.cboItemSupColor)
		Me.GroupBox19.Controls.Add(Me.cboClassServColor)
		Me.GroupBox19.Controls.Add(Me.cboClassSupColor)
		Me.GroupBox19.Controls.Add(Me.cboItemServColor)
		Me.GroupBox19.Controls.Add(Me.Label30)
		Me.GroupBox19.Location = New System.Drawing.Point(32, 238)
		Me.GroupBox19.Name = "GroupBox19"
		Me.GroupBox19.Size = New System.Drawing.Size(569, 247)
		Me.GroupBox19.TabIndex = 536
		Me.GroupBox19.TabStop = False
		Me.GroupBox19.Text = "GroupBox19"
		Me.Label34.AutoSize = True
		Me.Label34.Location = New System.Drawing.Point(16, 40)
		Me.Label34.Name = "Label34"
		Me.Label34.Size = New System.Drawing.Size(68, 13)
		Me.Label34.TabIndex = 566
		Me.Label34.Text = "Base Charge"
		Me.Label35.AutoSize = True
		Me.Label35.Location = New System.Drawing.Point(16, 101)
		Me.Label35.Name = "Label35"
		Me.Label35.Size = New System.Drawing.Size(48, 13)
		Me.Label35.TabIndex = 568
		Me.Label35.Text = "Overage"
		Me.cboItemOverColor.AllowDrop = True
		Me.cboItemOverColor.BackColor = System.Drawing.SystemColors.Window
		Me.cboItemOverColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboItemOverColor.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboItemOverColor.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboItemOverColor.Location = New System.Drawing.Point(90, 98)
		Me.cboItemOverColor.Name = "cboItemOverColor"
		Me.cboItemOverColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboItemOverColor.Size = New System.Drawing.Size(248, 22)
		Me.cboItemOverColor.TabIndex = 569
		Me.cboItemOverColor.Tag = "cboItemOverColor"
		Me.ToolTip1.SetToolTip(Me.cboItemOverColor, resources.GetString("cboItemOverColor.ToolTip"))
		Me.cboClassBaseColor.AllowDrop = True
		Me.cboClassBaseColor.BackColor = System.Drawing.SystemColors.Window
		Me.cboClassBaseColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboClassBaseColor.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboClassBaseColor.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboClassBaseColor.Location = New System.Drawing.Point(362, 40)
		Me.cboClassBaseColor.Name = "cboClassBaseColor"
		Me.cboClassBaseColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboClassBaseColor.Size = New System.Drawing.Size(231, 22)
		Me.cboClassBaseColor.TabIndex = 570
		Me.cboClassBaseColor.Tag = "cboClassBaseColor"
		Me.cboItemBaseColor.AllowDrop = True
		Me.cboItemBaseColor.BackColor = System.Drawing.SystemColors.Window
		Me.cboItemBaseColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboItemBaseColor.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboItemBaseColor.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboItemBaseColor.Location = New System.Drawing.Point(90, 40)
		Me.cboItemBaseColor.Name = "cboItemBaseColor"
		Me.cboItemBaseColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboItemBaseColor.Size = New System.Drawing.Size(248, 22)
		Me.cboItemBaseColor.TabIndex = 567
		Me.cboItemBaseColor.Tag = "cboItemBaseColor"
		Me.cboClassWarColor.AllowDrop = True
		Me.cboClassWarColor.BackColor = System.Drawing.SystemColors.Window
		Me.cboClassWarColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboClassWarColor.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboClassWarColor.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboClassWarColor.Location = New System.Drawing.Point(362, 196)
		Me.cboClassWarColor.Name = "cboClassWarColor"
		Me.cboClassWarColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboClassWarColor.Size = New System.Drawing.Size(231, 22)
		Me.cboClassWarColor.TabIndex = 582
		Me.cboClassWarColor.Tag = "cboClassWarColor"
		Me.cboClassOverColor.AllowDrop = True
		Me.cboClassOverColor.BackColor = System.Drawing.SystemColors.Window
		Me.cboClassOverColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboClassOverColor.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboClassOverColor.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboClassOverColor.Location = New System.Drawing.Point(362, 98)
		Me.cboClassOverColor.Name = "cboClassOverColor"
		Me.cboClassOverColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboClassOverColor.Size = New System.Drawing.Size(231, 22)
		Me.cboClassOverColor.TabIndex = 573
		Me.cboClassOverColor.Tag = "cboClassOverColor"
		Me.cboItemWarColor.AllowDrop = True
		Me.cboItemWarColor.BackColor = System.Drawing.SystemColors.Window
		Me.cboItemWarColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboItemWarColor.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboItemWarColor.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboItemWarColor.Location = New System.Drawing.Point(90, 196)
		Me.cboItemWarColor.Name = "cboItemWarColor"
		Me.cboItemWarColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboItemWarColor.Size = New System.Drawing.Size(248, 22)
		Me.cboItemWarColor.TabIndex = 581
		Me.cboItemWarColor.Tag = "cboItemWarColor"
		Me.ToolTip1.SetToolTip(Me.cboItemWarColor, resources.GetString("cboItemWarColor.ToolTip"))
		Me.Label31.AutoSize = True
		Me.Label31.Location = New System.Drawing.Point(16, 141)
		Me.Label31.Name = "Label31"
		Me.Label31.Size = New System.Drawing.Size(47, 13)
		Me.Label31.TabIndex = 574
		Me.Label31.Text = "Supplies"
		Me.Label29.AutoSize = True
		Me.Label29.Location = New System.Drawing.Point(16, 199)
		Me.Label29.Name = "Label29"
		Me.Label29.Size = New System.Drawing.Size(57, 13)
		Me.Label29.TabIndex = 580
		Me.Label29.Text = "Warrantee"
		Me.cboItemSupColor.AllowDrop = True
		Me.cboItemSupColor.BackColor = System.Drawing.SystemColors.Window
		Me.cboItemSupColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboItemSupColor.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboItemSupColor.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboItemSupColor.Location = New System.Drawing.Point(90, 138)
		Me.cboItemSupColor.Name = "cboItemSupColor"
		Me.cboItemSupColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboItemSupColor.Size = New System.Drawing.Size(248, 22)
		Me.cboItemSupColor.TabIndex = 575
		Me.cboItemSupColor.Tag = "cboItemSupColor"
		Me.cboClassServColor.AllowDrop = True
		Me.cboClassServColor.BackColor = System.Drawing.SystemColors.Window
		Me.cboClassServColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboClassServColor.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboClassServColor.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboClassServColor.Location = New System.Drawing.Point(363, 168)
		Me.cboClassServColor.Name = "cboClassServColor"
		Me.cboClassServColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboClassServColor.Size = New System.Drawing.Size(231, 22)
		Me.cboClassServColor.TabIndex = 579
		Me.cboClassServColor.Tag = "cboClassServColor"
		Me.cboClassSupColor.AllowDrop = True
		Me.cboClassSupColor.BackColor = System.Drawing.SystemColors.Window
		Me.cboClassSupColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboClassSupColor.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboClassSupColor.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboClassSupColor.Location = New System.Drawing.Point(362, 138)
		Me.cboClassSupColor.Name = "cboClassSupColor"
		Me.cboClassSupColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboClassSupColor.Size = New System.Drawing.Size(231, 22)
		Me.cboClassSupColor.TabIndex = 576
		Me.cboClassSupColor.Tag = "cboClassSupColor"
		Me.cboItemServColor.AllowDrop = True
		Me.cboItemServColor.BackColor = System.Drawing.SystemColors.Window
		Me.cboItemServColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboItemServColor.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboItemServColor.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboItemServColor.Location = New System.Drawing.Point(91, 168)
		Me.cboItemServColor.Name = "cboItemServColor"
		Me.cboItemServColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboItemServColor.Size = New System.Drawing.Size(248, 22)
		Me.cboItemServColor.TabIndex = 578
		Me.cboItemServColor.Tag = "cboItemServColor"
		Me.ToolTip1.SetToolTip(Me.cboItemServColor, resources.GetString("cboItemServColor.ToolTip"))
		Me.Label30.AutoSize = True
		Me.Label30.Location = New System.Drawing.Point(17, 171)
		Me.Label30.Name = "Label30"
		Me.Label30.Size = New System.Drawing.Size(43, 13)
		Me.Label30.TabIndex = 577
		Me.Label30.Text = "Service"
		Me.GroupBox3.Controls.Add(Me.cboClassOverMono)
		Me.GroupBox3.Controls.Add(Me.Label23)
		Me.GroupBox3.Controls.Add(Me.cboItemOverMono)
		Me.GroupBox3.Controls.Add(Me.Label22)
		Me.GroupBox3.Controls.Add(Me.cboClassBaseMono)
		Me.GroupBox3.Controls.Add(Me.cboClassWarMono)
		Me.GroupBox3.Controls.Add(Me.cboItemBaseMono)
		Me.GroupBox3.Controls.Add(Me.cboItemWarMono)
		Me.GroupBox3.Controls.Add(Me.Label26)
		Me.GroupBox3.Controls.Add(Me.Label28)
		Me.GroupBox3.Controls.Add(Me.cboItemSupMono)
		Me.GroupBox3.Controls.Add(Me.cboClassServMono)
		Me.GroupBox3.Controls.Add(Me.cboClassSupMono)
		Me.GroupBox3.Controls.Add(Me.cboItemServMono)
		Me.GroupBox3.Controls.Add(Me.Label27)
		Me.GroupBox3.Location = New System.Drawing.Point(32, 16)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Size = New System.Drawing.Size(603, 216)
		Me.GroupBox3.TabIndex = 536
		Me.GroupBox3.TabStop = False
		Me.GroupBox3.Text = "GroupBox3"

		Me.cboClassOverMono.AllowDrop = True
		Me.cboClassOverMono.BackColor = System.Drawing.SystemColors.Window
		Me.cboClassOverMono.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboClassOverMono.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboClassOverMono.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboClassOverMono.Location = New System.Drawing.Point(362, 91)
		Me.cboClassOverMono.Name = "cboClassOverMono"
		Me.cboClassOverMono.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboClassOverMono.Size = New System.Drawing.Size(231, 22)
		Me.cboClassOverMono.TabIndex = 573
		Me.cboClassOverMono.Tag = "cboClassOverMono"
		Me.Label23.AutoSize = True
		Me.Label23.Location = New System.Drawing.Point(16, 94)
		Me.Label23.Name = "Label23"
		Me.Label23.Size = New System.Drawing.Size(48, 13)
		Me.Label23.TabIndex = 568
		Me.Label23.Text = "Overage"
		Me.cboItemOverMono.AllowDrop = True
		Me.cboItemOverMono.BackColor = System.Drawing.SystemColors.Window
		Me.cboItemOverMono.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboItemOverMono.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboItemOverMono.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboItemOverMono.Location = New System.Drawing.Point(90, 91)
		Me.cboItemOverMono.Name = "cboItemOverMono"
		Me.cboItemOverMono.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboItemOverMono.Size = New System.Drawing.Size(248, 22)
		Me.cboItemOverMono.TabIndex = 569
		Me.cboItemOverMono.Tag = "cboItemOverMono"
		Me.ToolTip1.SetToolTip(Me.cboItemOverMono, resources.GetString("cboItemOverMono.ToolTip"))
		Me.Label22.AutoSize = True
		Me.Label22.Location = New System.Drawing.Point(16, 35)
		Me.Label22.Name = "Label22"
		Me.Label22.Size = New System.Drawing.Size(68, 13)
		Me.Label22.TabIndex = 566
		Me.Label22.Text = "Base Charge"
		Me.cboClassBaseMono.AllowDrop = True
		Me.cboClassBaseMono.BackColor = System.Drawing.SystemColors.Window
		Me.cboClassBaseMono.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboClassBaseMono.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboClassBaseMono.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboClassBaseMono.Location = New System.Drawing.Point(362, 35)
		Me.cboClassBaseMono.Name = "cboClassBaseMono"
		Me.cboClassBaseMono.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboClassBaseMono.Size = New System.Drawing.Size(231, 22)
		Me.cboClassBaseMono.TabIndex = 570
		Me.cboClassBaseMono.Tag = "cboClassBaseMono"
		Me.cboClassWarMono.AllowDrop = True
		Me.cboClassWarMono.BackColor = System.Drawing.SystemColors.Window
		Me.cboClassWarMono.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
#End Region
End Class
