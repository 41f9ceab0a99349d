Partial Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.txtServiceNameMono.Name = "txtServiceNameMono"
        Me.txtServiceNameMono.Size = New System.Drawing.Size(102, 20)
        Me.txtServiceNameMono.TabIndex = 587
        Me.txtServiceNameMono.Tag = "txtServiceNameMono"
        Me.txtServiceNameMono.Text = "B/W"
        Me.lblServiceNameMono.AutoSize = True
        Me.lblServiceNameMono.Location = New System.Drawing.Point(614, 19)
        Me.lblServiceNameMono.Name = "lblServiceNameMono"
        Me.lblServiceNameMono.Size = New System.Drawing.Size(74, 13)
        Me.lblServiceNameMono.TabIndex = 586
        Me.lblServiceNameMono.Text = "Service Name"
        Me.cboClassUsageMono.AllowDrop = True
        Me.cboClassUsageMono.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassUsageMono.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassUsageMono.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassUsageMono.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassUsageMono.Location = New System.Drawing.Point(335, 35)
        Me.cboClassUsageMono.Name = "cboClassUsageMono"
        Me.cboClassUsageMono.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassUsageMono.Size = New System.Drawing.Size(231, 22)
        Me.cboClassUsageMono.TabIndex = 585
        Me.cboClassUsageMono.Tag = "cboClassUsageMono"
        Me.ToolTip1.SetToolTip(Me.cboClassUsageMono, "Will use this field if not in the database. Note: that class in the database Cust" &
        "omerItems table overrides using classes.  Column name Class")
        Me.cboClassUsageColor.AllowDrop = True
        Me.cboClassUsageColor.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassUsageColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassUsageColor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassUsageColor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassUsageColor.Location = New System.Drawing.Point(335, 55)
        Me.cboClassUsageColor.Name = "cboClassUsageColor"
        Me.cboClassUsageColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassUsageColor.Size = New System.Drawing.Size(231, 22)
        Me.cboClassUsageColor.TabIndex = 588
        Me.cboClassUsageColor.Tag = "cboClassUsageColor"
        Me.ToolTip1.SetToolTip(Me.cboClassUsageColor, "Will use this field if not in the database. Note: that class in the database Cust" &
        "omerItems table overrides using classes.  Column name Class")
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(96, 19)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(27, 13)
        Me.Label24.TabIndex = 571
        Me.Label24.Text = "Item"
        Me.cboItemUsageColor.AllowDrop = True
        Me.cboItemUsageColor.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemUsageColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemUsageColor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemUsageColor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemUsageColor.Location = New System.Drawing.Point(77, 55)
        Me.cboItemUsageColor.Name = "cboItemUsageColor"
        Me.cboItemUsageColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemUsageColor.Size = New System.Drawing.Size(248, 22)
        Me.cboItemUsageColor.TabIndex = 587
        Me.cboItemUsageColor.Tag = "cboItemUsageColor"
        Me.ToolTip1.SetToolTip(Me.cboItemUsageColor, resources.GetString("cboItemUsageColor.ToolTip"))
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(34, 41)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(34, 13)
        Me.Label61.TabIndex = 586
        Me.Label61.Text = "Mono"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(334, 19)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(141, 13)
        Me.Label25.TabIndex = 572
        Me.Label25.Text = "Class (If not in the database)"
        Me.ToolTip1.SetToolTip(Me.Label25, "Will use this field if not in the database")
        Me.cboItemUsageMono.AllowDrop = True
        Me.cboItemUsageMono.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemUsageMono.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemUsageMono.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemUsageMono.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemUsageMono.Location = New System.Drawing.Point(77, 35)
        Me.cboItemUsageMono.Name = "cboItemUsageMono"
        Me.cboItemUsageMono.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemUsageMono.Size = New System.Drawing.Size(248, 22)
        Me.cboItemUsageMono.TabIndex = 584
        Me.cboItemUsageMono.Tag = "cboItemUsageMono"
        Me.ToolTip1.SetToolTip(Me.cboItemUsageMono, resources.GetString("cboItemUsageMono.ToolTip"))
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(6, 18)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(84, 13)
        Me.Label59.TabIndex = 583
        Me.Label59.Text = "Usage/Overage"
        Me.Label86.AutoSize = True
        Me.Label86.Location = New System.Drawing.Point(277, 60)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(140, 13)
        Me.Label86.TabIndex = 634
        Me.Label86.Text = "Class (if not in the database)"
        Me.ToolTip1.SetToolTip(Me.Label86, "Will use this field if not in the database")
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(12, 60)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(41, 13)
        Me.Label75.TabIndex = 629
        Me.Label75.Text = "Charge"
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(59, 60)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(27, 13)
        Me.Label73.TabIndex = 626
        Me.Label73.Text = "Item"
        Me.lstOptSettingsInvoice.BackColor = System.Drawing.SystemColors.Control
        Me.lstOptSettingsInvoice.CheckOnClick = True
        Me.lstOptSettingsInvoice.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstOptSettingsInvoice.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstOptSettingsInvoice.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstOptSettingsInvoice.FormattingEnabled = True
        Me.lstOptSettingsInvoice.Items.AddRange(New Object() {"Combine all device charges under 1 item", "Mark Pending (QuickBooks Desktop Only)", "Set to Customer Delivery Preference", "Set to Print", "Set to Email", "Put empty line between items", "Put empty line between devices", "Skip 0 usage lines", "Skip 0 Billable lines", "Ignore file Ship To Address", "Ship To Billing", "Use Xerox Included Qty if DB is Blank", "DON'T pass adjustments onto Invoices", "DON'T Break on QB Name Change", "DON'T Break on INPUT Name Change", "Sort by QuickBooks Name", "Sort by LocID", "DON'T Use Contract Date", "Skip 0 Base Charge lines", "Enable Frequency Billing", "Enable Frequency Billing by Usage", "Enable Pooling", "Send 0 for blank charges in DB",
        "Sort PrintAudit file", "DON'T check customer names in DB for serial number", "DON'T use Input Usage Field. Calculate It.", "DON'T allow Credit Card Payment", "DON'T allow IPN Payment", "DON'T allow ACH Payment", "DON'T allow Online Payment"})
        Me.lstOptSettingsInvoice.Location = New System.Drawing.Point(459, 76)
        Me.lstOptSettingsInvoice.Name = "lstOptSettingsInvoice"
        Me.lstOptSettingsInvoice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstOptSettingsInvoice.Size = New System.Drawing.Size(298, 139)
        Me.lstOptSettingsInvoice.TabIndex = 615
        Me.lstOptSettingsInvoice.Tag = "lstOptSettingsInvoice"
        Me.cboItemBase.AllowDrop = True
        Me.cboItemBase.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemBase.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemBase.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemBase.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemBase.Location = New System.Drawing.Point(61, 79)
        Me.cboItemBase.Name = "cboItemBase"
        Me.cboItemBase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemBase.Size = New System.Drawing.Size(211, 22)
        Me.cboItemBase.TabIndex = 623
        Me.cboItemBase.Tag = "cboItemBase"
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(456, 60)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(43, 13)
        Me.Label65.TabIndex = 616
        Me.Label65.Text = "Options"
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(9, 79)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(31, 13)
        Me.Label71.TabIndex = 622
        Me.Label71.Text = "Base"
        Me.grpCustomerPrices.Controls.Add(Me.cmdGoToDatabase)
        Me.grpCustomerPrices.Controls.Add(Me.optPriceDB)
        Me.grpCustomerPrices.Controls.Add(Me.optPriceMarkup)
        Me.grpCustomerPrices.Location = New System.Drawing.Point(6, 16)
        Me.grpCustomerPrices.Name = "grpCustomerPrices"
        Me.grpCustomerPrices.Size = New System.Drawing.Size(575, 79)
        Me.grpCustomerPrices.TabIndex = 1
        Me.grpCustomerPrices.TabStop = False
        Me.grpCustomerPrices.Text = "Customer Prices"
        Me.cmdGoToDatabase.Location = New System.Drawing.Point(412, 7)
        Me.cmdGoToDatabase.Name = "cmdGoToDatabase"
        Me.cmdGoToDatabase.Size = New System.Drawing.Size(138, 38)
        Me.cmdGoToDatabase.TabIndex = 4
        Me.cmdGoToDatabase.Text = "GoTo Database Page"
        Me.cmdGoToDatabase.UseVisualStyleBackColor = True
        Me.cmdGoToDatabase.Visible = False
        Me.optPriceDB.AutoSize = True
        Me.optPriceDB.Checked = True
        Me.optPriceDB.Location = New System.Drawing.Point(9, 21)
        Me.optPriceDB.Name = "optPriceDB"
        Me.optPriceDB.Size = New System.Drawing.Size(303, 17)
        Me.optPriceDB.TabIndex = 1
        Me.optPriceDB.TabStop = True
        Me.optPriceDB.Tag = "optPriceDB"
        Me.optPriceDB.Text = "Each Customer has a seperate price (must use a database)"
        Me.optPriceDB.UseVisualStyleBackColor = True
        Me.optPriceMarkup.AutoSize = True
        Me.optPriceMarkup.Location = New System.Drawing.Point(9, 42)
        Me.optPriceMarkup.Name = "optPriceMarkup"
        Me.optPriceMarkup.Size = New System.Drawing.Size(109, 17)
        Me.optPriceMarkup.TabIndex = 0
        Me.optPriceMarkup.Tag = "optPriceMarkup"
        Me.optPriceMarkup.Text = "Price is a markup "
        Me.optPriceMarkup.UseVisualStyleBackColor = True
        Me.TabInvoiceSettings.BackColor = System.Drawing.SystemColors.Control
        Me.TabInvoiceSettings.Controls.Add(Me.GroupBox8)
        Me.TabInvoiceSettings.Location = New System.Drawing.Point(4, 22)
        Me.TabInvoiceSettings.Name = "TabInvoiceSettings"
        Me.TabInvoiceSettings.Padding = New System.Windows.Forms.Padding(3)
        Me.TabInvoiceSettings.Size = New System.Drawing.Size(799, 568)
        Me.TabInvoiceSettings.TabIndex = 2
        Me.TabInvoiceSettings.Text = "Invoice Settings (More)"
        Me.GroupBox8.Controls.Add(Me.txtDeviceSepLine)
        Me.GroupBox8.Controls.Add(Me.Label67)
        Me.GroupBox8.Controls.Add(Me.Label103)
        Me.GroupBox8.Controls.Add(Me.fraSpecialBreaks)
        Me.GroupBox8.Controls.Add(Me.txtItemDescOther)
        Me.GroupBox8.Controls.Add(Me.Label104)
        Me.GroupBox8.Controls.Add(Me.txtItemDescLease)
        Me.GroupBox8.Controls.Add(Me.Label105)
        Me.GroupBox8.Controls.Add(Me.lblTemplateSales)
        Me.GroupBox8.Controls.Add(Me.Label107)
        Me.GroupBox8.Controls.Add(Me.cboAccntReceivables)
        Me.GroupBox8.Controls.Add(Me.cboTemplateSales)
        Me.GroupBox8.Controls.Add(Me.cboClassSales)
        Me.GroupBox8.Controls.Add(Me.Label108)
        Me.GroupBox8.Controls.Add(Me.lblCustMsg)
        Me.GroupBox8.Controls.Add(Me.cboCustMsg)
        Me.GroupBox8.Controls.Add(Me.Label110)
        Me.GroupBox8.Controls.Add(Me.txtItemDescBase)
        Me.GroupBox8.Controls.Add(Me.txtItemDescUsage)
        Me.GroupBox8.Location = New System.Drawing.Point(3, 6)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(787, 556)
        Me.GroupBox8.TabIndex = 537
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Basic formatting of the Invoice"
        Me.txtDeviceSepLine.Location = New System.Drawing.Point(2, 531)
        Me.txtDeviceSepLine.Multiline = True
        Me.txtDeviceSepLine.Name = "txtDeviceSepLine"
        Me.txtDeviceSepLine.Size = New System.Drawing.Size(297, 21)
        Me.txtDeviceSepLine.TabIndex = 629
        Me.txtDeviceSepLine.Tag = "txtDeviceSepLine"
        Me.ToolTip1.SetToolTip(Me.txtDeviceSepLine, "This is a setting on the Customer Invoicing options (Gold Edition or Better)")
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(3, 515)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(302, 13)
        Me.Label67.TabIndex = 628
        Me.Label67.Text = "Device Space Line Between uses this value instead of spaces"
        Me.ToolTip1.SetToolTip(Me.Label67, "This is a setting on the Customer Invoicing options - Gold Edition or Better")
        Me.Label103.AutoSize = True
        Me.Label103.Location = New System.Drawing.Point(20, 209)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(203, 13)
        Me.Label103.TabIndex = 625
        Me.Label103.Text = "Invoice Item Description for Other amount"
        Me.fraSpecialBreaks.BackColor = System.Drawing.SystemColors.Control
        Me.fraSpecialBreaks.Controls.Add(Me.Label69)
        Me.fraSpecialBreaks.Controls.Add(Me.Label33)
        Me.fraSpecialBreaks.Controls.Add(Me._txtExtraSpaceLines_3)
        Me.fraSpecialBreaks.Controls.Add(Me._txtExtraSpaceLines_2)
        Me.fraSpecialBreaks.Controls.Add(Me._txtExtraSpaceLines_0)
        Me.fraSpecialBreaks.Controls.Add(Me._txtExtraSpaceLines_1)
        Me.fraSpecialBreaks.Controls.Add(Me.cboItemSubtotal)
        Me.fraSpecialBreaks.Controls.Add(Me._cboCol_107)
        Me.fraSpecialBreaks.Controls.Add(Me._cboCol_103)
        Me.fraSpecialBreaks.Controls.Add(Me._lblCboCols_107)
        Me.fraSpecialBreaks.Controls.Add(Me._lblCboCols_103)
        Me.fraSpecialBreaks.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSpecialBreaks.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSpecialBreaks.Location = New System.Drawing.Point(22, 348)
        Me.fraSpecialBreaks.Name = "fraSpecialBreaks"
        Me.fraSpecialBreaks.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSpecialBreaks.Size = New System.Drawing.Size(520, 74)
        Me.fraSpecialBreaks.TabIndex = 588
        Me.fraSpecialBreaks.TabStop = False
        Me.fraSpecialBreaks.Text = "Subtotal Items between devices (QuickBooks Desktop only) - Gold Edition or Better"
        Me.ToolTip1.SetToolTip(Me.fraSpecialBreaks, "Use a subtotal item after each device - QuickBooks Desktop only (Gold Edition or B" &
        "etter)")
        Me.Label69.AutoSize = True
        Me.Label69.BackColor = System.Drawing.SystemColors.Control
        Me.Label69.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label69.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label69.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label69.Location = New System.Drawing.Point(90, 16)
        Me.Label69.Name = "Label69"
        Me.Label69.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label69.Size = New System.Drawing.Size(68, 14)
        Me.Label69.TabIndex = 599
        Me.Label69.Text = "Subtotal Item"
        Me.ToolTip1.SetToolTip(Me.Label69, "Enter a Subtotal Item after a break on the device (Gold Edition or Better)")
        Me.Label33.AutoSize = True
        Me.Label33.BackColor = System.Drawing.SystemColors.Control
        Me.Label33.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label33.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label33.Location = New System.Drawing.Point(315, 16)
        Me.Label33.Name = "Label33"
        Me.Label33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label33.Size = New System.Drawing.Size(60, 14)
        Me.Label33.TabIndex = 598
        Me.Label33.Text = "Lines After"
        Me.ToolTip1.SetToolTip(Me.Label33, "Blank Lines after the subtotal item (Gold Edition or Better)")
        Me._txtExtraSpaceLines_3.AcceptsReturn = True
        Me._txtExtraSpaceLines_3.BackColor = System.Drawing.SystemColors.Window
        Me._txtExtraSpaceLines_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtExtraSpaceLines_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtExtraSpaceLines_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtExtraSpaceLines_3.Location = New System.Drawing.Point(30, 31)
        Me._txtExtraSpaceLines_3.MaxLength = 0
        Me._txtExtraSpaceLines_3.Name = "_txtExtraSpaceLines_3"
        Me._txtExtraSpaceLines_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtExtraSpaceLines_3.Size = New System.Drawing.Size(33, 20)
        Me._txtExtraSpaceLines_3.TabIndex = 597
        Me._txtExtraSpaceLines_3.Tag = "txtExtraSpaceLines"
        Me._txtExtraSpaceLines_2.AcceptsReturn = True
        Me._txtExtraSpaceLines_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtExtraSpaceLines_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtExtraSpaceLines_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtExtraSpaceLines_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtExtraSpaceLines_2.Location = New System.Drawing.Point(330, 31)
        Me._txtExtraSpaceLines_2.MaxLength = 0
        Me._txtExtraSpaceLines_2.Name = "_txtExtraSpaceLines_2"
        Me._txtExtraSpaceLines_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtExtraSpaceLines_2.Size = New System.Drawing.Size(33, 20)
        Me._txtExtraSpaceLines_2.TabIndex = 596
        Me._txtExtraSpaceLines_2.Tag = "txtExtraSpaceLines"
        Me._txtExtraSpaceLines_0.AcceptsReturn = True
        Me._txtExtraSpaceLines_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtExtraSpaceLines_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtExtraSpaceLines_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtExtraSpaceLines_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtExtraSpaceLines_0.Location = New System.Drawing.Point(37, 105)
        Me._txtExtraSpaceLines_0.MaxLength = 0
        Me._txtExtraSpaceLines_0.Name = "_txtExtraSpaceLines_0"
        Me._txtExtraSpaceLines_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtExtraSpaceLines_0.Size = New System.Drawing.Size(33, 20)
        Me._txtExtraSpaceLines_0.TabIndex = 595
        Me._txtExtraSpaceLines_0.Tag = "txtExtraSpaceLines"
        Me._txtExtraSpaceLines_1.AcceptsReturn = True
        Me._txtExtraSpaceLines_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtExtraSpaceLines_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtExtraSpaceLines_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtExtraSpaceLines_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtExtraSpaceLines_1.Location = New System.Drawing.Point(93, 105)
        Me._txtExtraSpaceLines_1.MaxLength = 0
        Me._txtExtraSpaceLines_1.Name = "_txtExtraSpaceLines_1"
        Me._txtExtraSpaceLines_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtExtraSpaceLines_1.Size = New System.Drawing.Size(33, 20)
        Me._txtExtraSpaceLines_1.TabIndex = 594
        Me._txtExtraSpaceLines_1.Tag = "txtExtraSpaceLines"
        Me.cboItemSubtotal.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemSubtotal.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemSubtotal.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemSubtotal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemSubtotal.Location = New System.Drawing.Point(93, 31)
        Me.cboItemSubtotal.Name = "cboItemSubtotal"
        Me.cboItemSubtotal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemSubtotal.Size = New System.Drawing.Size(208, 22)
        Me.cboItemSubtotal.TabIndex = 593
        Me.cboItemSubtotal.Tag = "cboItemSubtotal"
        Me._cboCol_107.BackColor = System.Drawing.SystemColors.Window
        Me._cboCol_107.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboCol_107.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboCol_107.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboCol_107.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboCol_107.Location = New System.Drawing.Point(230, 103)
        Me._cboCol_107.Name = "_cboCol_107"
        Me._cboCol_107.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCol_107.Size = New System.Drawing.Size(49, 22)
        Me._cboCol_107.TabIndex = 592
        Me.ToolTip1.SetToolTip(Me._cboCol_107, "Enter a Subtotal Item after a break on this field. See Special Tab (Gold Edition " &
        "or Better)")
        Me._cboCol_107.Visible = False
        Me._cboCol_103.BackColor = System.Drawing.SystemColors.Window
        Me._cboCol_103.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboCol_103.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboCol_103.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboCol_103.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboCol_103.Location = New System.Drawing.Point(148, 103)
        Me._cboCol_103.Name = "_cboCol_103"
        Me._cboCol_103.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCol_103.Size = New System.Drawing.Size(49, 22)
        Me._cboCol_103.TabIndex = 590
        Me.ToolTip1.SetToolTip(Me._cboCol_103, "Enter a extra space lines after a break on this field. See Special Tab (Gold Edit" &
        "ion or Better)")
        Me._cboCol_103.Visible = False
        Me._lblCboCols_107.AutoSize = True
        Me._lblCboCols_107.BackColor = System.Drawing.SystemColors.Control
        Me._lblCboCols_107.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCboCols_107.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblCboCols_107.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblCboCols_107.Location = New System.Drawing.Point(8, 16)
        Me._lblCboCols_107.Name = "_lblCboCols_107"
        Me._lblCboCols_107.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCboCols_107.Size = New System.Drawing.Size(69, 14)
        Me._lblCboCols_107.TabIndex = 591
        Me._lblCboCols_107.Text = "Lines Before"
        Me.ToolTip1.SetToolTip(Me._lblCboCols_107, "Blank lines before the Subtotal Item (Gold Edition or Better)")
        Me._lblCboCols_103.BackColor = System.Drawing.SystemColors.Control
        Me._lblCboCols_103.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCboCols_103.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblCboCols_103.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblCboCols_103.Location = New System.Drawing.Point(34, 89)
        Me._lblCboCols_103.Name = "_lblCboCols_103"
        Me._lblCboCols_103.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCboCols_103.Size = New System.Drawing.Size(201, 17)
        Me._lblCboCols_103.TabIndex = 589
        Me._lblCboCols_103.Text = "Extra Lines      Before          After"
        Me.ToolTip1.SetToolTip(Me._lblCboCols_103, "Enter a extra space lines aftera break on this field. See Special Tab  - Gold Edit" &
        "ion or Better")
        Me.txtItemDescOther.Location = New System.Drawing.Point(23, 232)
        Me.txtItemDescOther.Multiline = True
        Me.txtItemDescOther.Name = "txtItemDescOther"
        Me.txtItemDescOther.Size = New System.Drawing.Size(692, 28)
        Me.txtItemDescOther.TabIndex = 626
        Me.txtItemDescOther.Tag = "txtItemDescOther"
        Me.txtItemDescOther.Text = "Other Charge for Device=%dev% Serial=%ser% "
        Me.Label104.AutoSize = True
        Me.Label104.Location = New System.Drawing.Point(20, 152)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(206, 13)
        Me.Label104.TabIndex = 622
        Me.Label104.Text = "Invoice Item Description for Lease amount"
        Me.txtItemDescLease.Location = New System.Drawing.Point(23, 178)
        Me.txtItemDescLease.Multiline = True
        Me.txtItemDescLease.Name = "txtItemDescLease"
        Me.txtItemDescLease.Size = New System.Drawing.Size(692, 28)
        Me.txtItemDescLease.TabIndex = 623
        Me.txtItemDescLease.Tag = "txtItemDescLease"
        Me.txtItemDescLease.Text = "Xerox Lease for Device=%dev% Serial=%ser% "
        Me.Label105.AutoSize = True
        Me.Label105.BackColor = System.Drawing.SystemColors.Control
        Me.Label105.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label105.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label105.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label105.Location = New System.Drawing.Point(210, 37)
        Me.Label105.Name = "Label105"
        Me.Label105.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label105.Size = New System.Drawing.Size(276, 14)
        Me.Label105.TabIndex = 620
        Me.Label105.Text = " Sales Class on Transaction if not in the Database"
        Me.ToolTip1.SetToolTip(Me.Label105, "Will use this field if not in the database. Note: that class in the database Cust" &
        "omers table overrides using classes.  Column name Class")
        Me.lblTemplateSales.AutoSize = True
        Me.lblTemplateSales.BackColor = System.Drawing.SystemColors.Control
        Me.lblTemplateSales.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTemplateSales.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTemplateSales.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTemplateSales.Location = New System.Drawing.Point(509, 34)
        Me.lblTemplateSales.Name = "lblTemplateSales"
        Me.lblTemplateSales.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTemplateSales.Size = New System.Drawing.Size(149, 14)
        Me.lblTemplateSales.TabIndex = 467
        Me.lblTemplateSales.Text = " Sales Template (optional)"
        Me.Label107.AutoSize = True
        Me.Label107.BackColor = System.Drawing.SystemColors.Control
        Me.Label107.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label107.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label107.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label107.Location = New System.Drawing.Point(14, 35)
        Me.Label107.Name = "Label107"
        Me.Label107.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label107.Size = New System.Drawing.Size(162, 14)
        Me.Label107.TabIndex = 619
        Me.Label107.Text = "Accounts Receivable default"
        Me.cboAccntReceivables.BackColor = System.Drawing.SystemColors.Window
        Me.cboAccntReceivables.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboAccntReceivables.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAccntReceivables.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboAccntReceivables.Location = New System.Drawing.Point(9, 54)
        Me.cboAccntReceivables.Name = "cboAccntReceivables"
        Me.cboAccntReceivables.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboAccntReceivables.Size = New System.Drawing.Size(237, 22)
        Me.cboAccntReceivables.TabIndex = 461
        Me.cboAccntReceivables.Tag = "cboAccntReceivables"
        Me.ToolTip1.SetToolTip(Me.cboAccntReceivables, "Default if not in file AR accnt  (Pro Edition or Better)")
        Me.cboTemplateSales.BackColor = System.Drawing.SystemColors.Window
        Me.cboTemplateSales.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboTemplateSales.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTemplateSales.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTemplateSales.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboTemplateSales.Location = New System.Drawing.Point(509, 53)
        Me.cboTemplateSales.Name = "cboTemplateSales"
        Me.cboTemplateSales.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTemplateSales.Size = New System.Drawing.Size(233, 22)
        Me.cboTemplateSales.TabIndex = 462
        Me.cboTemplateSales.Tag = "cboTemplateSales"
        Me.cboClassSales.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassSales.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassSales.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClassSales.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassSales.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassSales.Location = New System.Drawing.Point(252, 53)
        Me.cboClassSales.Name = "cboClassSales"
        Me.cboClassSales.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassSales.Size = New System.Drawing.Size(185, 22)
        Me.cboClassSales.TabIndex = 463
        Me.cboClassSales.Tag = "cboClassSales"
        Me.ToolTip1.SetToolTip(Me.cboClassSales, "Note: that class in the database Customers table overrides using classes.  Column" &
        " name Class")
        Me.Label108.AutoSize = True
        Me.Label108.Location = New System.Drawing.Point(19, 98)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(205, 13)
        Me.Label108.TabIndex = 620
        Me.Label108.Text = "Invoice Item Description for Base Charges"
        Me.lblCustMsg.AutoSize = True
        Me.lblCustMsg.BackColor = System.Drawing.SystemColors.Control
        Me.lblCustMsg.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.lblCustMsg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCustMsg.Location = New System.Drawing.Point(3, 464)
        Me.lblCustMsg.Name = "lblCustMsg"
        Me.lblCustMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCustMsg.Size = New System.Drawing.Size(492, 14)
        Me.lblCustMsg.TabIndex = 477
        Me.lblCustMsg.Text = "Customer Message / Note (must be pre-defined in QuickBooks Desktop but not in Quic" &
    "kBooks Online)"
        Me.cboCustMsg.BackColor = System.Drawing.SystemColors.Window
        Me.cboCustMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboCustMsg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCustMsg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboCustMsg.Location = New System.Drawing.Point(3, 483)
        Me.cboCustMsg.Name = "cboCustMsg"
        Me.cboCustMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboCustMsg.Size = New System.Drawing.Size(687, 22)
        Me.cboCustMsg.TabIndex = 476
        Me.cboCustMsg.Tag = "cboCustMsg"
        Me.Label110.AutoSize = True
        Me.Label110.Location = New System.Drawing.Point(20, 288)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(170, 13)
        Me.Label110.TabIndex = 617
        Me.Label110.Text = "Invoice Item Description for Usage"
        Me.txtItemDescBase.Location = New System.Drawing.Point(22, 115)
        Me.txtItemDescBase.Multiline = True
        Me.txtItemDescBase.Name = "txtItemDescBase"
        Me.txtItemDescBase.Size = New System.Drawing.Size(692, 28)
        Me.txtItemDescBase.TabIndex = 621
        Me.txtItemDescBase.Tag = "txtItemDescBase"
        Me.txtItemDescBase.Text = "PagePack Base Charge Device=%dev% Serial=%ser% Location=%LocID%"
        Me.txtItemDescUsage.Location = New System.Drawing.Point(19, 308)
        Me.txtItemDescUsage.Multiline = True
        Me.txtItemDescUsage.Name = "txtItemDescUsage"
        Me.txtItemDescUsage.Size = New System.Drawing.Size(692, 28)
        Me.txtItemDescUsage.TabIndex = 618
        Me.txtItemDescUsage.Tag = "txtItemDescUsage"
        Me.txtItemDescUsage.Text = "PagePack Usage Device=%dev% Serial=%ser% Usage %use%<br> End=%end% Begin=%beg%"
        Me.Tabpage4.BackColor = System.Drawing.SystemColors.Control
        Me.Tabpage4.Controls.Add(Me.GroupBox7)
        Me.Tabpage4.Location = New System.Drawing.Point(4, 22)
        Me.Tabpage4.Name = "Tabpage4"
        Me.Tabpage4.Padding = New System.Windows.Forms.Padding(3)
        Me.Tabpage4.Size = New System.Drawing.Size(799, 568)
        Me.Tabpage4.TabIndex = 3
        Me.Tabpage4.Text = "Output"
        Me.GroupBox7.Controls.Add(Me.grpExternalOutputEarly)
        Me.GroupBox7.Controls.Add(Me.Frame13)
        Me.GroupBox7.Location = New System.Drawing.Point(7, 8)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(791, 543)
        Me.GroupBox7.TabIndex = 0
        Me.GroupBox7.TabStop = False
        Me.grpExternalOutputEarly.Controls.Add(Me.Label100)
        Me.grpExternalOutputEarly.Controls.Add(Me.txtExternalOutputEarlyNoOfTrans)
        Me.grpExternalOutputEarly.Controls.Add(Me.Label12)
        Me.grpExternalOutputEarly.Controls.Add(Me.chkExternalOutputEarly)
        Me.grpExternalOutputEarly.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpExternalOutputEarly.Location = New System.Drawing.Point(18, 378)
        Me.grpExternalOutputEarly.Name = "grpExternalOutputEarly"
        Me.grpExternalOutputEarly.Size = New System.Drawing.Size(733, 115)
        Me.grpExternalOutputEarly.TabIndex = 122
        Me.grpExternalOutputEarly.TabStop = False
        Me.grpExternalOutputEarly.Text = "Early Launch of External Program. Each Launch will use the Transactions per value" &
    ".  - Diamond Edition or Better"
        Me.ToolTip1.SetToolTip(Me.grpExternalOutputEarly, "In cases where there is a need to reduce the total time to process. The program ca" &
        "n do nnn number of transactions and do multiple early launches of the External P" &
        "rogram.")
        Me.Label100.AutoSize = True
        Me.Label100.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label100.Location = New System.Drawing.Point(6, 69)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(558, 45)
        Me.Label100.TabIndex = 123
        Me.Label100.Text = resources.GetString("Label100.Text")
        Me.txtExternalOutputEarlyNoOfTrans.Location = New System.Drawing.Point(402, 37)
        Me.txtExternalOutputEarlyNoOfTrans.Name = "txtExternalOutputEarlyNoOfTrans"
        Me.txtExternalOutputEarlyNoOfTrans.Size = New System.Drawing.Size(77, 20)
        Me.txtExternalOutputEarlyNoOfTrans.TabIndex = 122
        Me.txtExternalOutputEarlyNoOfTrans.Tag = "txtExternalOutputEarlyNoOfTrans"
        Me.txtExternalOutputEarlyNoOfTrans.Text = "50"
        Me.ToolTip1.SetToolTip(Me.txtExternalOutputEarlyNoOfTrans, "This is to number of transactions created in QB that are to be sent to the Extern" &
        "al Program and launched Early (Prior to completing all the transaction)")
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(251, 40)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(124, 14)
        Me.Label12.TabIndex = 121
        Me.Label12.Text = "Transactions per launch"
        Me.chkExternalOutputEarly.AutoSize = True
        Me.chkExternalOutputEarly.Location = New System.Drawing.Point(9, 39)
        Me.chkExternalOutputEarly.Name = "chkExternalOutputEarly"
        Me.chkExternalOutputEarly.Size = New System.Drawing.Size(189, 18)
        Me.chkExternalOutputEarly.TabIndex = 120
        Me.chkExternalOutputEarly.Tag = "chkExternalOutputEarly"
        Me.chkExternalOutputEarly.Text = "Do multiple launches per input file."
        Me.ToolTip1.SetToolTip(Me.chkExternalOutputEarly, "Do multiple launches if the file size is large to reduce time to complete.  (Diam" &
        "ond Edition or Better) (For Testing Only)")
        Me.chkExternalOutputEarly.UseVisualStyleBackColor = True
        Me.Frame13.BackColor = System.Drawing.SystemColors.Control
        Me.Frame13.Controls.Add(Me.grpExternalSelect)
        Me.Frame13.Controls.Add(Me.chkExternalPgmShow)
        Me.Frame13.Controls.Add(Me.chkExternalPgmInvoke)
        Me.Frame13.Controls.Add(Me.chkExternalFileWrite)
        Me.Frame13.Controls.Add(Me.lblExternalPgmInvokeFFn)
        Me.Frame13.Controls.Add(Me.lblExternFileFolder)
        Me.Frame13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame13.Location = New System.Drawing.Point(10, 19)
        Me.Frame13.Name = "Frame13"
        Me.Frame13.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame13.Size = New System.Drawing.Size(776, 353)
        Me.Frame13.TabIndex = 114
        Me.Frame13.TabStop = False
        Me.Frame13.Text = "Output to Custom Statements/Invoice Interface or MS Word (QB Desktop Only) - Plat" &
    "inum Edition or Better"
        Me.ToolTip1.SetToolTip(Me.Frame13, "Interface to Custom Statements / Invoicing Programming (Gold Edition or Better)")
        Me.grpExternalSelect.BackColor = System.Drawing.SystemColors.Control
        Me.grpExternalSelect.Controls.Add(Me.chkExternalSelectTurnOffEmailPrint)
        Me.grpExternalSelect.Controls.Add(Me.Label102)
        Me.grpExternalSelect.Controls.Add(Me.Label101)
        Me.grpExternalSelect.Controls.Add(Me.chkCFCustomerExternalSelectExclude)
        Me.grpExternalSelect.Controls.Add(Me.optCFCustomerExternalSelectNone)
        Me.grpExternalSelect.Controls.Add(Me.optCFCustomerExternalSelectNE)
        Me.grpExternalSelect.Controls.Add(Me.optCFCustomerExternalSelectEqual)
        Me.grpExternalSelect.Controls.Add(Me.txtCFCustomerExternalSelect)
        Me.grpExternalSelect.Controls.Add(Me.cboCFCustomerExternalSelect)
        Me.grpExternalSelect.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpExternalSelect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpExternalSelect.Location = New System.Drawing.Point(8, 149)
        Me.grpExternalSelect.Name = "grpExternalSelect"
        Me.grpExternalSelect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grpExternalSelect.Size = New System.Drawing.Size(745, 137)
        Me.grpExternalSelect.TabIndex = 119
        Me.grpExternalSelect.TabStop = False
        Me.grpExternalSelect.Tag = ""
        Me.grpExternalSelect.Text = "Select which customers to create External File for"
        Me.ToolTip1.SetToolTip(Me.grpExternalSelect, "If not select then no output record is written for that customer and no CustomInv" &
        "oice will be created via our CustomInvoices program.")
        Me.chkExternalSelectTurnOffEmailPrint.AutoSize = True
        Me.chkExternalSelectTurnOffEmailPrint.BackColor = System.Drawing.SystemColors.Control
        Me.chkExternalSelectTurnOffEmailPrint.Checked = True
        Me.chkExternalSelectTurnOffEmailPrint.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExternalSelectTurnOffEmailPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExternalSelectTurnOffEmailPrint.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExternalSelectTurnOffEmailPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExternalSelectTurnOffEmailPrint.Location = New System.Drawing.Point(455, 18)
        Me.chkExternalSelectTurnOffEmailPrint.Name = "chkExternalSelectTurnOffEmailPrint"
        Me.chkExternalSelectTurnOffEmailPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExternalSelectTurnOffEmailPrint.Size = New System.Drawing.Size(196, 32)
        Me.chkExternalSelectTurnOffEmailPrint.TabIndex = 97
        Me.chkExternalSelectTurnOffEmailPrint.Tag = "chkExternalSelectTurnOffEmailPrint"
        Me.chkExternalSelectTurnOffEmailPrint.Text = "Turn off Email/Print flags if selected" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "for Extern pr" &
    "ocessing (invoicing)"
        Me.ToolTip1.SetToolTip(Me.chkExternalSelectTurnOffEmailPrint, "If selected do not set the Set to Print/Email Later flags for the invoice")
        Me.chkExternalSelectTurnOffEmailPrint.UseVisualStyleBackColor = False
        Me.Label102.AutoSize = True
        Me.Label102.Location = New System.Drawing.Point(207, 22)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(37, 14)
        Me.Label102.TabIndex = 96
        Me.Label102.Text = "Value"
        Me.Label101.AutoSize = True
        Me.Label101.Location = New System.Drawing.Point(25, 22)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(114, 14)
        Me.Label101.TabIndex = 95
        Me.Label101.Text = "Custom Field Name"
        Me.chkCFCustomerExternalSelectExclude.AutoSize = True
        Me.chkCFCustomerExternalSelectExclude.BackColor = System.Drawing.SystemColors.Control
        Me.chkCFCustomerExternalSelectExclude.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCFCustomerExternalSelectExclude.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCFCustomerExternalSelectExclude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCFCustomerExternalSelectExclude.Location = New System.Drawing.Point(284, 21)
        Me.chkCFCustomerExternalSelectExclude.Name = "chkCFCustomerExternalSelectExclude"
        Me.chkCFCustomerExternalSelectExclude.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCFCustomerExternalSelectExclude.Size = New System.Drawing.Size(135, 18)
        Me.chkCFCustomerExternalSelectExclude.TabIndex = 19
        Me.chkCFCustomerExternalSelectExclude.Tag = "chkCFCustomerExternalSelectExclude"
        Me.chkCFCustomerExternalSelectExclude.Text = "Exclude if criteria meet"
        Me.ToolTip1.SetToolTip(Me.chkCFCustomerExternalSelectExclude, "Exclude if conditions are meet otherwise record will be written")
        Me.chkCFCustomerExternalSelectExclude.UseVisualStyleBackColor = False
        Me.optCFCustomerExternalSelectNone.BackColor = System.Drawing.SystemColors.Control
        Me.optCFCustomerExternalSelectNone.Checked = True
        Me.optCFCustomerExternalSelectNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCFCustomerExternalSelectNone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCFCustomerExternalSelectNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCFCustomerExternalSelectNone.Location = New System.Drawing.Point(138, 62)
        Me.optCFCustomerExternalSelectNone.Name = "optCFCustomerExternalSelectNone"
        Me.optCFCustomerExternalSelectNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCFCustomerExternalSelectNone.Size = New System.Drawing.Size(57, 17)
        Me.optCFCustomerExternalSelectNone.TabIndex = 18
        Me.optCFCustomerExternalSelectNone.TabStop = True
        Me.optCFCustomerExternalSelectNone.Tag = "optCFCustomerExternalSelectNone"
        Me.optCFCustomerExternalSelectNone.Text = "None"
        Me.optCFCustomerExternalSelectNone.UseVisualStyleBackColor = False
        Me.optCFCustomerExternalSelectNE.BackColor = System.Drawing.SystemColors.Control
        Me.optCFCustomerExternalSelectNE.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCFCustomerExternalSelectNE.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCFCustomerExternalSelectNE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCFCustomerExternalSelectNE.Location = New System.Drawing.Point(83, 62)
        Me.optCFCustomerExternalSelectNE.Name = "optCFCustomerExternalSelectNE"
        Me.optCFCustomerExternalSelectNE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCFCustomerExternalSelectNE.Size = New System.Drawing.Size(49, 17)
        Me.optCFCustomerExternalSelectNE.TabIndex = 17
        Me.optCFCustomerExternalSelectNE.TabStop = True
        Me.optCFCustomerExternalSelectNE.Tag = "optCFCustomerExternalSelectNE"
        Me.optCFCustomerExternalSelectNE.Text = "NE"
        Me.optCFCustomerExternalSelectNE.UseVisualStyleBackColor = False
        Me.optCFCustomerExternalSelectEqual.BackColor = System.Drawing.SystemColors.Control
        Me.optCFCustomerExternalSelectEqual.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCFCustomerExternalSelectEqual.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCFCustomerExternalSelectEqual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCFCustomerExternalSelectEqual.Location = New System.Drawing.Point(17, 62)
        Me.optCFCustomerExternalSelectEqual.Name = "optCFCustomerExternalSelectEqual"
        Me.optCFCustomerExternalSelectEqual.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCFCustomerExternalSelectEqual.Size = New System.Drawing.Size(73, 21)
        Me.optCFCustomerExternalSelectEqual.TabIndex = 16
        Me.optCFCustomerExternalSelectEqual.TabStop = True
        Me.optCFCustomerExternalSelectEqual.Tag = "optCFCustomerExternalSelectEqual"
        Me.optCFCustomerExternalSelectEqual.Text = "Equal"
        Me.optCFCustomerExternalSelectEqual.UseVisualStyleBackColor = False
        Me.txtCFCustomerExternalSelect.AcceptsReturn = True
        Me.txtCFCustomerExternalSelect.BackColor = System.Drawing.SystemColors.Window
        Me.txtCFCustomerExternalSelect.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCFCustomerExternalSelect.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFCustomerExternalSelect.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCFCustomerExternalSelect.Location = New System.Drawing.Point(211, 38)
        Me.txtCFCustomerExternalSelect.MaxLength = 0
        Me.txtCFCustomerExternalSelect.Name = "txtCFCustomerExternalSelect"
        Me.txtCFCustomerExternalSelect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCFCustomerExternalSelect.Size = New System.Drawing.Size(45, 20)
        Me.txtCFCustomerExternalSelect.TabIndex = 15
        Me.txtCFCustomerExternalSelect.Tag = "txtCFCustomerExternalSelect"
        Me.ToolTip1.SetToolTip(Me.txtCFCustomerExternalSelect, "Compare data in this field to the Custom Field")
        Me.cboCFCustomerExternalSelect.BackColor = System.Drawing.SystemColors.Window
        Me.cboCFCustomerExternalSelect.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboCFCustomerExternalSelect.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCFCustomerExternalSelect.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboCFCustomerExternalSelect.Location = New System.Drawing.Point(17, 38)
        Me.cboCFCustomerExternalSelect.Name = "cboCFCustomerExternalSelect"
        Me.cboCFCustomerExternalSelect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboCFCustomerExternalSelect.Size = New System.Drawing.Size(169, 22)
        Me.cboCFCustomerExternalSelect.TabIndex = 14
        Me.cboCFCustomerExternalSelect.Tag = "cboCFCustomerExternalSelect"
        Me.ToolTip1.SetToolTip(Me.cboCFCustomerExternalSelect, "Controls if a Output Record is to be written")
        Me.chkExternalPgmShow.AutoSize = True
        Me.chkExternalPgmShow.BackColor = System.Drawing.SystemColors.Control
        Me.chkExternalPgmShow.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExternalPgmShow.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExternalPgmShow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExternalPgmShow.Location = New System.Drawing.Point(434, 89)
        Me.chkExternalPgmShow.Name = "chkExternalPgmShow"
        Me.chkExternalPgmShow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExternalPgmShow.Size = New System.Drawing.Size(271, 18)
        Me.chkExternalPgmShow.TabIndex = 118
        Me.chkExternalPgmShow.Tag = "chkExternalPgmShow"
        Me.chkExternalPgmShow.Text = "Show External program's window when launching"
        Me.ToolTip1.SetToolTip(Me.chkExternalPgmShow, "Show external program window when launching (Platinum Edition or Better)")
        Me.chkExternalPgmShow.UseVisualStyleBackColor = False
        Me.chkExternalPgmInvoke.AutoSize = True
        Me.chkExternalPgmInvoke.BackColor = System.Drawing.SystemColors.Control
        Me.chkExternalPgmInvoke.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExternalPgmInvoke.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExternalPgmInvoke.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExternalPgmInvoke.Location = New System.Drawing.Point(8, 89)
        Me.chkExternalPgmInvoke.Name = "chkExternalPgmInvoke"
        Me.chkExternalPgmInvoke.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExternalPgmInvoke.Size = New System.Drawing.Size(283, 18)
        Me.chkExternalPgmInvoke.TabIndex = 115
        Me.chkExternalPgmInvoke.Tag = "chkExternalPgmInvoke"
        Me.chkExternalPgmInvoke.Text = "Invoke/Launch External program - exe full path below"
        Me.ToolTip1.SetToolTip(Me.chkExternalPgmInvoke, "Invoke External Program (Custom  Invoices) Program below  -  Double click on below" &
        " to change (Platinum Edition or Better)")
        Me.chkExternalPgmInvoke.UseVisualStyleBackColor = False
        Me.chkExternalFileWrite.AutoSize = True
        Me.chkExternalFileWrite.BackColor = System.Drawing.SystemColors.Control
        Me.chkExternalFileWrite.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExternalFileWrite.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExternalFileWrite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExternalFileWrite.Location = New System.Drawing.Point(8, 26)
        Me.chkExternalFileWrite.Name = "chkExternalFileWrite"
        Me.chkExternalFileWrite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExternalFileWrite.Size = New System.Drawing.Size(395, 18)
        Me.chkExternalFileWrite.TabIndex = 114
        Me.chkExternalFileWrite.Tag = "chkExternalFileWrite"
        Me.chkExternalFileWrite.Text = "Write Invoices data to file to folder below  -  Double click on below to change"
        Me.ToolTip1.SetToolTip(Me.chkExternalFileWrite, "Write Invoice File to folder -  Double click on below to change (Platinum Edition " &
        "or Better) ")
        Me.chkExternalFileWrite.UseVisualStyleBackColor = False
        Me.lblExternalPgmInvokeFFn.AutoSize = True
        Me.lblExternalPgmInvokeFFn.BackColor = System.Drawing.SystemColors.Control
        Me.lblExternalPgmInvokeFFn.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExternalPgmInvokeFFn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExternalPgmInvokeFFn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExternalPgmInvokeFFn.Location = New System.Drawing.Point(14, 110)
        Me.lblExternalPgmInvokeFFn.Name = "lblExternalPgmInvokeFFn"
        Me.lblExternalPgmInvokeFFn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExternalPgmInvokeFFn.Size = New System.Drawing.Size(333, 14)
        Me.lblExternalPgmInvokeFFn.TabIndex = 117
        Me.lblExternalPgmInvokeFFn.Tag = "lblExternalPgmInvokeFFn"
        Me.lblExternalPgmInvokeFFn.Text = "c:\Program Files (x86)\LorveTor\CustomInvoices\CustomInvoices.exe"
        Me.ToolTip1.SetToolTip(Me.lblExternalPgmInvokeFFn, "Invoke this program after invoices created in QB.  Double Click to change (Platin" &
        "um Edition or Better)")
        Me.lblExternFileFolder.AutoSize = True
        Me.lblExternFileFolder.BackColor = System.Drawing.SystemColors.Control
        Me.lblExternFileFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExternFileFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExternFileFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExternFileFolder.Location = New System.Drawing.Point(14, 47)
        Me.lblExternFileFolder.Name = "lblExternFileFolder"
        Me.lblExternFileFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExternFileFolder.Size = New System.Drawing.Size(317, 14)
    End Sub
#End Region
End Class
