Partial Class frmSettings
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart3()
        Me._cboItemTax_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboItemTax_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemTax.SetIndex(Me._cboItemTax_2, CType(2, Short))
        Me._cboItemTax_2.Location = New System.Drawing.Point(136, 80)
        Me._cboItemTax_2.Name = "_cboItemTax_2"
        Me._cboItemTax_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboItemTax_2.Size = New System.Drawing.Size(185, 22)
        Me._cboItemTax_2.TabIndex = 131
        Me._cboItemTax_2.Tag = "cboItemTax"
        Me.ToolTip1.SetToolTip(Me._cboItemTax_2, "(Gold Edition Or Better)")
        Me._cboItemTax_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboItemTax_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboItemTax_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboItemTax_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboItemTax_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemTax.SetIndex(Me._cboItemTax_3, CType(3, Short))
        Me._cboItemTax_3.Location = New System.Drawing.Point(136, 104)
        Me._cboItemTax_3.Name = "_cboItemTax_3"
        Me._cboItemTax_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboItemTax_3.Size = New System.Drawing.Size(185, 22)
        Me._cboItemTax_3.TabIndex = 130
        Me._cboItemTax_3.Tag = "cboItemTax"
        Me.ToolTip1.SetToolTip(Me._cboItemTax_3, " (Platinum Edition Or Better)")
        Me._cboItemTax_4.BackColor = System.Drawing.SystemColors.Window
        Me._cboItemTax_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboItemTax_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboItemTax_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboItemTax_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemTax.SetIndex(Me._cboItemTax_4, CType(4, Short))
        Me._cboItemTax_4.Location = New System.Drawing.Point(136, 128)
        Me._cboItemTax_4.Name = "_cboItemTax_4"
        Me._cboItemTax_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboItemTax_4.Size = New System.Drawing.Size(185, 22)
        Me._cboItemTax_4.TabIndex = 129
        Me._cboItemTax_4.Tag = "cboItemTax"
        Me.ToolTip1.SetToolTip(Me._cboItemTax_4, " (Platinum Edition Or Better)")
        Me._cboItemTax_5.BackColor = System.Drawing.SystemColors.Window
        Me._cboItemTax_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboItemTax_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboItemTax_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboItemTax_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemTax.SetIndex(Me._cboItemTax_5, CType(5, Short))
        Me._cboItemTax_5.Location = New System.Drawing.Point(136, 152)
        Me._cboItemTax_5.Name = "_cboItemTax_5"
        Me._cboItemTax_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboItemTax_5.Size = New System.Drawing.Size(185, 22)
        Me._cboItemTax_5.TabIndex = 128
        Me._cboItemTax_5.Tag = "cboItemTax"
        Me.ToolTip1.SetToolTip(Me._cboItemTax_5, "(Platinum Edition Or Better)")
        Me.txtTaxUsePostalCodeFFn.AcceptsReturn = True
        Me.txtTaxUsePostalCodeFFn.BackColor = System.Drawing.SystemColors.Window
        Me.txtTaxUsePostalCodeFFn.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTaxUsePostalCodeFFn.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTaxUsePostalCodeFFn.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTaxUsePostalCodeFFn.Location = New System.Drawing.Point(8, 240)
        Me.txtTaxUsePostalCodeFFn.MaxLength = 0
        Me.txtTaxUsePostalCodeFFn.Name = "txtTaxUsePostalCodeFFn"
        Me.txtTaxUsePostalCodeFFn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTaxUsePostalCodeFFn.Size = New System.Drawing.Size(337, 20)
        Me.txtTaxUsePostalCodeFFn.TabIndex = 127
        Me.txtTaxUsePostalCodeFFn.Tag = "txtTaxUsePostalCodeFFn"
        Me.ToolTip1.SetToolTip(Me.txtTaxUsePostalCodeFFn, "External File For Taxes by Postal Code (Platinum Edition or Better)")
        Me.optTaxUseCountyExternalFile.BackColor = System.Drawing.SystemColors.Control
        Me.optTaxUseCountyExternalFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.optTaxUseCountyExternalFile.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTaxUseCountyExternalFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTaxUseCountyExternalFile.Location = New System.Drawing.Point(336, 208)
        Me.optTaxUseCountyExternalFile.Name = "optTaxUseCountyExternalFile"
        Me.optTaxUseCountyExternalFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optTaxUseCountyExternalFile.Size = New System.Drawing.Size(137, 17)
        Me.optTaxUseCountyExternalFile.TabIndex = 126
        Me.optTaxUseCountyExternalFile.TabStop = True
        Me.optTaxUseCountyExternalFile.Tag = "optTaxUseCountyExternalFile"
        Me.optTaxUseCountyExternalFile.Text = "Use County External File"
        Me.ToolTip1.SetToolTip(Me.optTaxUseCountyExternalFile, "File Name TaxMapPostalCodes.txt (Platinum Edition or Better) (For Testing Only)")
        Me.optTaxUseCountyExternalFile.UseVisualStyleBackColor = False
        Me._lbl_2.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_2, CType(2, Short))
        Me._lbl_2.Location = New System.Drawing.Point(8, 16)
        Me._lbl_2.Name = "_lbl_2"
        Me._lbl_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_2.Size = New System.Drawing.Size(401, 17)
        Me._lbl_2.TabIndex = 151
        Me._lbl_2.Text = "State                                  Tax Item                                                  Tax Code"
        Me._lbl_57.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_57.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_57.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_57.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_57, CType(57, Short))
        Me._lbl_57.Location = New System.Drawing.Point(8, 224)
        Me._lbl_57.Name = "_lbl_57"
        Me._lbl_57.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_57.Size = New System.Drawing.Size(209, 17)
        Me._lbl_57.TabIndex = 150
        Me._lbl_57.Text = "External File for Taxes by State, Postal Code or County"
        Me._Line2_0.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line2.SetIndex(Me._Line2_0, CType(0, Short))
        Me._Line2_0.Location = New System.Drawing.Point(8, 104)
        Me._Line2_0.Name = "_Line2_0"
        Me._Line2_0.Size = New System.Drawing.Size(408, 1)
        Me._Line2_0.TabIndex = 152
        Me._Line2_1.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line2.SetIndex(Me._Line2_1, CType(1, Short))
        Me._Line2_1.Location = New System.Drawing.Point(8, 200)
        Me._Line2_1.Name = "_Line2_1"
        Me._Line2_1.Size = New System.Drawing.Size(328, 1)
        Me._Line2_1.TabIndex = 153
        Me._Frame5_1.BackColor = System.Drawing.SystemColors.Control
        Me._Frame5_1.Controls.Add(Me.cboTaxCodeNZ)
        Me._Frame5_1.Controls.Add(Me.cboTaxCodeZero)
        Me._Frame5_1.Controls.Add(Me.txtSalesTaxRate)
        Me._Frame5_1.Controls.Add(Me.cboTaxItem)
        Me._Frame5_1.Controls.Add(Me.cboNonTaxItem)
        Me._Frame5_1.Controls.Add(Me.chkCanUseOtherChargesForTaxItems)
        Me._Frame5_1.Controls.Add(Me._lbl_32)
        Me._Frame5_1.Controls.Add(Me._lbl_33)
        Me._Frame5_1.Controls.Add(Me.lblTaxRateOE)
        Me._Frame5_1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame5_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.SetIndex(Me._Frame5_1, CType(1, Short))
        Me._Frame5_1.Location = New System.Drawing.Point(304, 16)
        Me._Frame5_1.Name = "_Frame5_1"
        Me._Frame5_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame5_1.Size = New System.Drawing.Size(489, 137)
        Me._Frame5_1.TabIndex = 47
        Me._Frame5_1.TabStop = False
        Me._Frame5_1.Text = "Taxes (Defaults)"
        Me.ToolTip1.SetToolTip(Me._Frame5_1, "In order to have the sales tax be exact to be penny 2 tax items are required. The one to use and a 0% tax.")
        Me.cboTaxCodeNZ.BackColor = System.Drawing.SystemColors.Window
        Me.cboTaxCodeNZ.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboTaxCodeNZ.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTaxCodeNZ.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboTaxCodeNZ.Location = New System.Drawing.Point(376, 40)
        Me.cboTaxCodeNZ.Name = "cboTaxCodeNZ"
        Me.cboTaxCodeNZ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTaxCodeNZ.Size = New System.Drawing.Size(89, 22)
        Me.cboTaxCodeNZ.TabIndex = 180
        Me.cboTaxCodeNZ.Tag = "cboTaxCode"
        Me.ToolTip1.SetToolTip(Me.cboTaxCodeNZ, "(Country Non US)")
        Me.cboTaxCodeZero.BackColor = System.Drawing.SystemColors.Window
        Me.cboTaxCodeZero.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboTaxCodeZero.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTaxCodeZero.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboTaxCodeZero.Location = New System.Drawing.Point(376, 80)
        Me.cboTaxCodeZero.Name = "cboTaxCodeZero"
        Me.cboTaxCodeZero.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTaxCodeZero.Size = New System.Drawing.Size(89, 22)
        Me.cboTaxCodeZero.TabIndex = 179
        Me.cboTaxCodeZero.Tag = "cboTaxCodeZero"
        Me.ToolTip1.SetToolTip(Me.cboTaxCodeZero, "(Country Non US)")
        Me.txtSalesTaxRate.AcceptsReturn = True
        Me.txtSalesTaxRate.BackColor = System.Drawing.SystemColors.Window
        Me.txtSalesTaxRate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSalesTaxRate.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSalesTaxRate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSalesTaxRate.Location = New System.Drawing.Point(200, 104)
        Me.txtSalesTaxRate.MaxLength = 0
        Me.txtSalesTaxRate.Name = "txtSalesTaxRate"
        Me.txtSalesTaxRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSalesTaxRate.Size = New System.Drawing.Size(89, 20)
        Me.txtSalesTaxRate.TabIndex = 51
        Me.txtSalesTaxRate.Text = "0.0%"
        Me.ToolTip1.SetToolTip(Me.txtSalesTaxRate, "Sales Tax Rate for US Online Edition Only (US) (qbOE)")
        Me.txtSalesTaxRate.Visible = False
        Me.cboTaxItem.BackColor = System.Drawing.SystemColors.Window
        Me.cboTaxItem.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboTaxItem.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTaxItem.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboTaxItem.Location = New System.Drawing.Point(8, 40)
        Me.cboTaxItem.Name = "cboTaxItem"
        Me.cboTaxItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTaxItem.Size = New System.Drawing.Size(345, 22)
        Me.cboTaxItem.TabIndex = 50
        Me.cboTaxItem.Tag = "cboTaxItem"
        Me.cboNonTaxItem.BackColor = System.Drawing.SystemColors.Window
        Me.cboNonTaxItem.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboNonTaxItem.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNonTaxItem.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboNonTaxItem.Location = New System.Drawing.Point(8, 80)
        Me.cboNonTaxItem.Name = "cboNonTaxItem"
        Me.cboNonTaxItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboNonTaxItem.Size = New System.Drawing.Size(345, 22)
        Me.cboNonTaxItem.TabIndex = 49
        Me.cboNonTaxItem.Tag = "cboNonTaxItem"
        Me.chkCanUseOtherChargesForTaxItems.BackColor = System.Drawing.SystemColors.Control
        Me.chkCanUseOtherChargesForTaxItems.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCanUseOtherChargesForTaxItems.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCanUseOtherChargesForTaxItems.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCanUseOtherChargesForTaxItems.Location = New System.Drawing.Point(320, 104)
        Me.chkCanUseOtherChargesForTaxItems.Name = "chkCanUseOtherChargesForTaxItems"
        Me.chkCanUseOtherChargesForTaxItems.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCanUseOtherChargesForTaxItems.Size = New System.Drawing.Size(161, 25)
        Me.chkCanUseOtherChargesForTaxItems.TabIndex = 48
        Me.chkCanUseOtherChargesForTaxItems.Tag = "chkCanUseOtherChargesForTaxItems"
        Me.chkCanUseOtherChargesForTaxItems.Text = "Can Use Other/Serv Charges For Sales Tax"
        Me.ToolTip1.SetToolTip(Me.chkCanUseOtherChargesForTaxItems, "If Other Charges can be used for sales tax check this box")
        Me.chkCanUseOtherChargesForTaxItems.UseVisualStyleBackColor = False
        Me.chkCanUseOtherChargesForTaxItems.Visible = False
        Me._lbl_32.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_32.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_32.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_32, CType(32, Short))
        Me._lbl_32.Location = New System.Drawing.Point(8, 24)
        Me._lbl_32.Name = "_lbl_32"
        Me._lbl_32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_32.Size = New System.Drawing.Size(473, 17)
        Me._lbl_32.TabIndex = 54
        Me._lbl_32.Text = "Default Sales Tax Item for Sales tax                                                                Non Zero Tax Code"
        Me._lbl_33.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_33.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_33.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_33, CType(33, Short))
        Me._lbl_33.Location = New System.Drawing.Point(8, 64)
        Me._lbl_33.Name = "_lbl_33"
        Me._lbl_33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_33.Size = New System.Drawing.Size(473, 17)
        Me._lbl_33.TabIndex = 53
        Me._lbl_33.Text = "Zero tax Item                                                                                                     Zero Tax Code"
        Me.lblTaxRateOE.BackColor = System.Drawing.SystemColors.Control
        Me.lblTaxRateOE.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTaxRateOE.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaxRateOE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTaxRateOE.Location = New System.Drawing.Point(8, 104)
        Me.lblTaxRateOE.Name = "lblTaxRateOE"
        Me.lblTaxRateOE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTaxRateOE.Size = New System.Drawing.Size(179, 13)
        Me.lblTaxRateOE.TabIndex = 52
        Me.lblTaxRateOE.Text = "Sales Tax Rate (US Online Edition)"
        Me.lblTaxRateOE.Visible = False
        Me.fraReplacements.BackColor = System.Drawing.SystemColors.Control
        Me.fraReplacements.Controls.Add(Me.lstOptAdvanced)
        Me.fraReplacements.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraReplacements.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraReplacements.Location = New System.Drawing.Point(8, 16)
        Me.fraReplacements.Name = "fraReplacements"
        Me.fraReplacements.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraReplacements.Size = New System.Drawing.Size(265, 353)
        Me.fraReplacements.TabIndex = 210
        Me.fraReplacements.TabStop = False
        Me.fraReplacements.Text = "Replacements"
        Me.ToolTip1.SetToolTip(Me.fraReplacements, "Lookup and replace these lists (For Testing Only)")
        Me.lstOptAdvanced.BackColor = System.Drawing.SystemColors.Control
        Me.lstOptAdvanced.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstOptAdvanced.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstOptAdvanced.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstOptAdvanced.Items.AddRange(New Object() {"Class", "Deposit To Accnt", "Countries", "Customer Name", "Customer Type", "Income Accnt", "Item", "Item Options", "Item Type", "Order Status Codes", "Payment Method", "Rep", "Shipping Method", "Tax Item", "Terms", "Vendor", "Payment Status", "Coupon Code", "Line Class"})
        Me.lstOptAdvanced.Location = New System.Drawing.Point(8, 16)
        Me.lstOptAdvanced.Name = "lstOptAdvanced"
        Me.lstOptAdvanced.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstOptAdvanced.Size = New System.Drawing.Size(225, 289)
        Me.lstOptAdvanced.TabIndex = 211
        Me.lstOptAdvanced.Tag = "lstOptAdvanced"
        Me.fraDoTrans.BackColor = System.Drawing.SystemColors.Control
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_15)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_16)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_2)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_3)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_100)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_4)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_5)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_6)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_7)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_8)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_9)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_0)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_1)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_10)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_11)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_12)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_13)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_14)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_17)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_18)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_19)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_20)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_21)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_22)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_23)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_24)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_25)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_26)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_27)
        Me.fraDoTrans.Controls.Add(Me._chkDoTrns_101)
        Me.fraDoTrans.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDoTrans.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDoTrans.Location = New System.Drawing.Point(488, 16)
        Me.fraDoTrans.Name = "fraDoTrans"
        Me.fraDoTrans.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraDoTrans.Size = New System.Drawing.Size(313, 457)
        Me.fraDoTrans.TabIndex = 60
        Me.fraDoTrans.TabStop = False
        Me.fraDoTrans.Text = "Do Transactions"
        Me.ToolTip1.SetToolTip(Me.fraDoTrans, "(For Testing Only)")
        Me._chkDoTrns_15.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_15.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_15, CType(15, Short))
        Me._chkDoTrns_15.Location = New System.Drawing.Point(24, 192)
        Me._chkDoTrns_15.Name = "_chkDoTrns_15"
        Me._chkDoTrns_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_15.Size = New System.Drawing.Size(73, 17)
        Me._chkDoTrns_15.TabIndex = 90
        Me._chkDoTrns_15.Tag = "chkDoTrns"
        Me._chkDoTrns_15.Text = "Bill"
        Me._chkDoTrns_15.UseVisualStyleBackColor = False
        Me._chkDoTrns_16.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_16.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_16.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_16, CType(16, Short))
        Me._chkDoTrns_16.Location = New System.Drawing.Point(24, 208)
        Me._chkDoTrns_16.Name = "_chkDoTrns_16"
        Me._chkDoTrns_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_16.Size = New System.Drawing.Size(129, 17)
        Me._chkDoTrns_16.TabIndex = 89
        Me._chkDoTrns_16.Tag = "chkDoTrns"
        Me._chkDoTrns_16.Text = "Bill Payment Check"
        Me._chkDoTrns_16.UseVisualStyleBackColor = False
        Me._chkDoTrns_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_2, CType(2, Short))
        Me._chkDoTrns_2.Location = New System.Drawing.Point(24, 56)
        Me._chkDoTrns_2.Name = "_chkDoTrns_2"
        Me._chkDoTrns_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_2.Size = New System.Drawing.Size(129, 17)
        Me._chkDoTrns_2.TabIndex = 88
        Me._chkDoTrns_2.Tag = "chkDoTrns"
        Me._chkDoTrns_2.Text = "Check"
        Me._chkDoTrns_2.UseVisualStyleBackColor = False
        Me._chkDoTrns_3.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_3, CType(3, Short))
        Me._chkDoTrns_3.Location = New System.Drawing.Point(24, 72)
        Me._chkDoTrns_3.Name = "_chkDoTrns_3"
        Me._chkDoTrns_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_3.Size = New System.Drawing.Size(129, 17)
        Me._chkDoTrns_3.TabIndex = 87
        Me._chkDoTrns_3.Tag = "chkDoTrns"
        Me._chkDoTrns_3.Text = "Invoice"
        Me._chkDoTrns_3.UseVisualStyleBackColor = False
        Me._chkDoTrns_100.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_100.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_100.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_100.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_100, CType(100, Short))
        Me._chkDoTrns_100.Location = New System.Drawing.Point(24, 424)
        Me._chkDoTrns_100.Name = "_chkDoTrns_100"
        Me._chkDoTrns_100.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_100.Size = New System.Drawing.Size(105, 17)
        Me._chkDoTrns_100.TabIndex = 86
        Me._chkDoTrns_100.Tag = "chkDoTrns"
        Me._chkDoTrns_100.Text = "All Supported"
        Me._chkDoTrns_100.UseVisualStyleBackColor = False
        Me._chkDoTrns_4.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_4, CType(4, Short))
        Me._chkDoTrns_4.Location = New System.Drawing.Point(24, 88)
        Me._chkDoTrns_4.Name = "_chkDoTrns_4"
        Me._chkDoTrns_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_4.Size = New System.Drawing.Size(129, 17)
        Me._chkDoTrns_4.TabIndex = 85
        Me._chkDoTrns_4.Tag = "chkDoTrns"
        Me._chkDoTrns_4.Text = "Sales Receipt"
        Me._chkDoTrns_4.UseVisualStyleBackColor = False
        Me._chkDoTrns_5.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_5, CType(5, Short))
        Me._chkDoTrns_5.Location = New System.Drawing.Point(24, 104)
        Me._chkDoTrns_5.Name = "_chkDoTrns_5"
        Me._chkDoTrns_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_5.Size = New System.Drawing.Size(129, 17)
        Me._chkDoTrns_5.TabIndex = 84
        Me._chkDoTrns_5.Tag = "chkDoTrns"
        Me._chkDoTrns_5.Text = "Sales Order"
        Me._chkDoTrns_5.UseVisualStyleBackColor = False
        Me._chkDoTrns_6.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_6, CType(6, Short))
        Me._chkDoTrns_6.Location = New System.Drawing.Point(24, 120)
        Me._chkDoTrns_6.Name = "_chkDoTrns_6"
        Me._chkDoTrns_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_6.Size = New System.Drawing.Size(129, 17)
        Me._chkDoTrns_6.TabIndex = 83
        Me._chkDoTrns_6.Tag = "chkDoTrns"
        Me._chkDoTrns_6.Text = "Estimate"
        Me._chkDoTrns_6.UseVisualStyleBackColor = False
        Me._chkDoTrns_7.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_7.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_7, CType(7, Short))
        Me._chkDoTrns_7.Location = New System.Drawing.Point(24, 136)
        Me._chkDoTrns_7.Name = "_chkDoTrns_7"
        Me._chkDoTrns_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_7.Size = New System.Drawing.Size(129, 17)
        Me._chkDoTrns_7.TabIndex = 82
        Me._chkDoTrns_7.Tag = "chkDoTrns"
        Me._chkDoTrns_7.Text = "Receive Payment"
        Me._chkDoTrns_7.UseVisualStyleBackColor = False
        Me._chkDoTrns_8.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_8.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_8, CType(8, Short))
        Me._chkDoTrns_8.Location = New System.Drawing.Point(24, 152)
        Me._chkDoTrns_8.Name = "_chkDoTrns_8"
        Me._chkDoTrns_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_8.Size = New System.Drawing.Size(129, 17)
        Me._chkDoTrns_8.TabIndex = 81
        Me._chkDoTrns_8.Tag = "chkDoTrns"
        Me._chkDoTrns_8.Text = "Crediit Memo"
        Me._chkDoTrns_8.UseVisualStyleBackColor = False
        Me._chkDoTrns_9.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_9.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_9, CType(9, Short))
        Me._chkDoTrns_9.Location = New System.Drawing.Point(24, 168)
        Me._chkDoTrns_9.Name = "_chkDoTrns_9"
        Me._chkDoTrns_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_9.Size = New System.Drawing.Size(129, 17)
        Me._chkDoTrns_9.TabIndex = 80
        Me._chkDoTrns_9.Tag = "chkDoTrns"
        Me._chkDoTrns_9.Text = "Free"
        Me._chkDoTrns_9.UseVisualStyleBackColor = False
        Me._chkDoTrns_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_0, CType(0, Short))
        Me._chkDoTrns_0.Location = New System.Drawing.Point(184, 32)
        Me._chkDoTrns_0.Name = "_chkDoTrns_0"
        Me._chkDoTrns_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_0.Size = New System.Drawing.Size(73, 17)
        Me._chkDoTrns_0.TabIndex = 79
        Me._chkDoTrns_0.Tag = "chkDoTrns"
        Me._chkDoTrns_0.Text = "Free"
        Me._chkDoTrns_0.UseVisualStyleBackColor = False
        Me._chkDoTrns_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_1, CType(1, Short))
        Me._chkDoTrns_1.Location = New System.Drawing.Point(184, 56)
        Me._chkDoTrns_1.Name = "_chkDoTrns_1"
        Me._chkDoTrns_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_1.Size = New System.Drawing.Size(73, 17)
        Me._chkDoTrns_1.TabIndex = 78
        Me._chkDoTrns_1.Tag = "chkDoTrns"
        Me._chkDoTrns_1.Text = "Free"
        Me._chkDoTrns_1.UseVisualStyleBackColor = False
        Me._chkDoTrns_10.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_10.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_10, CType(10, Short))
        Me._chkDoTrns_10.Location = New System.Drawing.Point(184, 72)
        Me._chkDoTrns_10.Name = "_chkDoTrns_10"
        Me._chkDoTrns_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_10.Size = New System.Drawing.Size(73, 17)
        Me._chkDoTrns_10.TabIndex = 77
        Me._chkDoTrns_10.Tag = "chkDoTrns"
        Me._chkDoTrns_10.Text = "Free"
        Me._chkDoTrns_10.UseVisualStyleBackColor = False
        Me._chkDoTrns_11.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_11.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_11, CType(11, Short))
        Me._chkDoTrns_11.Location = New System.Drawing.Point(184, 88)
        Me._chkDoTrns_11.Name = "_chkDoTrns_11"
        Me._chkDoTrns_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_11.Size = New System.Drawing.Size(73, 17)
        Me._chkDoTrns_11.TabIndex = 76
        Me._chkDoTrns_11.Tag = "chkDoTrns"
        Me._chkDoTrns_11.Text = "Free"
        Me._chkDoTrns_11.UseVisualStyleBackColor = False
        Me._chkDoTrns_12.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_12.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_12.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_12, CType(12, Short))
        Me._chkDoTrns_12.Location = New System.Drawing.Point(184, 112)
        Me._chkDoTrns_12.Name = "_chkDoTrns_12"
        Me._chkDoTrns_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_12.Size = New System.Drawing.Size(73, 17)
        Me._chkDoTrns_12.TabIndex = 75
        Me._chkDoTrns_12.Tag = "chkDoTrns"
        Me._chkDoTrns_12.Text = "Free"
        Me._chkDoTrns_12.UseVisualStyleBackColor = False
        Me._chkDoTrns_13.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_13.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_13.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_13, CType(13, Short))
        Me._chkDoTrns_13.Location = New System.Drawing.Point(184, 136)
        Me._chkDoTrns_13.Name = "_chkDoTrns_13"
        Me._chkDoTrns_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_13.Size = New System.Drawing.Size(73, 17)
        Me._chkDoTrns_13.TabIndex = 74
        Me._chkDoTrns_13.Tag = "chkDoTrns"
        Me._chkDoTrns_13.Text = "Free"
        Me._chkDoTrns_13.UseVisualStyleBackColor = False
        Me._chkDoTrns_14.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_14.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_14.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_14, CType(14, Short))
        Me._chkDoTrns_14.Location = New System.Drawing.Point(184, 160)
        Me._chkDoTrns_14.Name = "_chkDoTrns_14"
        Me._chkDoTrns_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_14.Size = New System.Drawing.Size(73, 17)
        Me._chkDoTrns_14.TabIndex = 73
        Me._chkDoTrns_14.Tag = "chkDoTrns"
        Me._chkDoTrns_14.Text = "Free"
        Me._chkDoTrns_14.UseVisualStyleBackColor = False
        Me._chkDoTrns_17.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_17.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_17.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_17, CType(17, Short))
        Me._chkDoTrns_17.Location = New System.Drawing.Point(24, 232)
        Me._chkDoTrns_17.Name = "_chkDoTrns_17"
        Me._chkDoTrns_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_17.Size = New System.Drawing.Size(161, 17)
        Me._chkDoTrns_17.TabIndex = 72
        Me._chkDoTrns_17.Tag = "chkDoTrns"
        Me._chkDoTrns_17.Text = "Bill Payment Credit Card"
        Me._chkDoTrns_17.UseVisualStyleBackColor = False
        Me._chkDoTrns_18.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_18.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_18.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_18, CType(18, Short))
        Me._chkDoTrns_18.Location = New System.Drawing.Point(24, 256)
        Me._chkDoTrns_18.Name = "_chkDoTrns_18"
        Me._chkDoTrns_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_18.Size = New System.Drawing.Size(161, 17)
        Me._chkDoTrns_18.TabIndex = 71
        Me._chkDoTrns_18.Tag = "chkDoTrns"
        Me._chkDoTrns_18.Text = "Vendor Credit"
        Me._chkDoTrns_18.UseVisualStyleBackColor = False
        Me._chkDoTrns_19.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_19.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_19.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_19, CType(19, Short))
        Me._chkDoTrns_19.Location = New System.Drawing.Point(24, 272)
        Me._chkDoTrns_19.Name = "_chkDoTrns_19"
        Me._chkDoTrns_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_19.Size = New System.Drawing.Size(121, 17)
        Me._chkDoTrns_19.TabIndex = 70
        Me._chkDoTrns_19.Tag = "chkDoTrns"
        Me._chkDoTrns_19.Text = "Purchase Order"
        Me._chkDoTrns_19.UseVisualStyleBackColor = False
        Me._chkDoTrns_20.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_20.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_20.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_20, CType(20, Short))
        Me._chkDoTrns_20.Location = New System.Drawing.Point(216, 216)
        Me._chkDoTrns_20.Name = "_chkDoTrns_20"
        Me._chkDoTrns_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_20.Size = New System.Drawing.Size(73, 17)
        Me._chkDoTrns_20.TabIndex = 69
        Me._chkDoTrns_20.Tag = "chkDoTrns"
        Me._chkDoTrns_20.Text = "Free"
        Me._chkDoTrns_20.UseVisualStyleBackColor = False
        Me._chkDoTrns_21.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_21.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_21.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_21, CType(21, Short))
        Me._chkDoTrns_21.Location = New System.Drawing.Point(192, 192)
        Me._chkDoTrns_21.Name = "_chkDoTrns_21"
        Me._chkDoTrns_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_21.Size = New System.Drawing.Size(73, 17)
        Me._chkDoTrns_21.TabIndex = 68
        Me._chkDoTrns_21.Tag = "chkDoTrns"
        Me._chkDoTrns_21.Text = "Free"
        Me._chkDoTrns_21.UseVisualStyleBackColor = False
        Me._chkDoTrns_22.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_22.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_22.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_22, CType(22, Short))
        Me._chkDoTrns_22.Location = New System.Drawing.Point(232, 88)
        Me._chkDoTrns_22.Name = "_chkDoTrns_22"
        Me._chkDoTrns_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_22.Size = New System.Drawing.Size(73, 17)
        Me._chkDoTrns_22.TabIndex = 67
        Me._chkDoTrns_22.Tag = "chkDoTrns"
        Me._chkDoTrns_22.Text = "Free"
        Me._chkDoTrns_22.UseVisualStyleBackColor = False
        Me._chkDoTrns_23.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_23.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_23.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_23, CType(23, Short))
        Me._chkDoTrns_23.Location = New System.Drawing.Point(224, 72)
        Me._chkDoTrns_23.Name = "_chkDoTrns_23"
        Me._chkDoTrns_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_23.Size = New System.Drawing.Size(73, 17)
        Me._chkDoTrns_23.TabIndex = 66
        Me._chkDoTrns_23.Tag = "chkDoTrns"
        Me._chkDoTrns_23.Text = "Free"
        Me._chkDoTrns_23.UseVisualStyleBackColor = False
        Me._chkDoTrns_24.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_24.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_24.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_24, CType(24, Short))
        Me._chkDoTrns_24.Location = New System.Drawing.Point(232, 56)
        Me._chkDoTrns_24.Name = "_chkDoTrns_24"
        Me._chkDoTrns_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_24.Size = New System.Drawing.Size(73, 17)
        Me._chkDoTrns_24.TabIndex = 65
        Me._chkDoTrns_24.Tag = "chkDoTrns"
        Me._chkDoTrns_24.Text = "Free"
        Me._chkDoTrns_24.UseVisualStyleBackColor = False
        Me._chkDoTrns_25.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_25.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_25.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_25, CType(25, Short))
        Me._chkDoTrns_25.Location = New System.Drawing.Point(224, 32)
        Me._chkDoTrns_25.Name = "_chkDoTrns_25"
        Me._chkDoTrns_25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_25.Size = New System.Drawing.Size(73, 17)
        Me._chkDoTrns_25.TabIndex = 64
        Me._chkDoTrns_25.Tag = "chkDoTrns"
        Me._chkDoTrns_25.Text = "Free"
        Me._chkDoTrns_25.UseVisualStyleBackColor = False
        Me._chkDoTrns_26.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_26.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_26.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_26, CType(26, Short))
        Me._chkDoTrns_26.Location = New System.Drawing.Point(24, 312)
        Me._chkDoTrns_26.Name = "_chkDoTrns_26"
        Me._chkDoTrns_26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_26.Size = New System.Drawing.Size(73, 17)
        Me._chkDoTrns_26.TabIndex = 63
        Me._chkDoTrns_26.Tag = "chkDoTrns"
        Me._chkDoTrns_26.Text = "Deposit"
        Me._chkDoTrns_26.UseVisualStyleBackColor = False
        Me._chkDoTrns_27.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_27.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_27.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_27, CType(27, Short))
        Me._chkDoTrns_27.Location = New System.Drawing.Point(24, 328)
        Me._chkDoTrns_27.Name = "_chkDoTrns_27"
        Me._chkDoTrns_27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_27.Size = New System.Drawing.Size(73, 17)
        Me._chkDoTrns_27.TabIndex = 62
        Me._chkDoTrns_27.Tag = "chkDoTrns"
        Me._chkDoTrns_27.Text = "Transfer"
        Me._chkDoTrns_27.UseVisualStyleBackColor = False
        Me._chkDoTrns_101.BackColor = System.Drawing.SystemColors.Control
        Me._chkDoTrns_101.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDoTrns_101.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDoTrns_101.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTrns.SetIndex(Me._chkDoTrns_101, CType(101, Short))
        Me._chkDoTrns_101.Location = New System.Drawing.Point(24, 16)
        Me._chkDoTrns_101.Name = "_chkDoTrns_101"
        Me._chkDoTrns_101.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDoTrns_101.Size = New System.Drawing.Size(153, 17)
        Me._chkDoTrns_101.TabIndex = 61
        Me._chkDoTrns_101.Tag = "chkDoTrns"
        Me._chkDoTrns_101.Text = "Do all BUT Checked"
        Me._chkDoTrns_101.UseVisualStyleBackColor = False
        Me._chkHeaderDetailFillIgnore_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkHeaderDetailFillIgnore_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkHeaderDetailFillIgnore_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkHeaderDetailFillIgnore_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHeaderDetailFillIgnore.SetIndex(Me._chkHeaderDetailFillIgnore_1, CType(1, Short))
        Me._chkHeaderDetailFillIgnore_1.Location = New System.Drawing.Point(360, 40)
        Me._chkHeaderDetailFillIgnore_1.Name = "_chkHeaderDetailFillIgnore_1"
        Me._chkHeaderDetailFillIgnore_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkHeaderDetailFillIgnore_1.Size = New System.Drawing.Size(17, 17)
        Me._chkHeaderDetailFillIgnore_1.TabIndex = 200
        Me._chkHeaderDetailFillIgnore_1.Tag = "chkHeaderDetailFillIgnore"
        Me._chkHeaderDetailFillIgnore_1.Text = "Match Case"
        Me.ToolTip1.SetToolTip(Me._chkHeaderDetailFillIgnore_1, "Check To Ignore this type")
        Me._chkHeaderDetailFillIgnore_1.UseVisualStyleBackColor = False
        Me._chkHeaderDetailFillIgnore_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkHeaderDetailFillIgnore_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkHeaderDetailFillIgnore_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkHeaderDetailFillIgnore_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHeaderDetailFillIgnore.SetIndex(Me._chkHeaderDetailFillIgnore_0, CType(0, Short))
        Me._chkHeaderDetailFillIgnore_0.Location = New System.Drawing.Point(360, 16)
        Me._chkHeaderDetailFillIgnore_0.Name = "_chkHeaderDetailFillIgnore_0"
        Me._chkHeaderDetailFillIgnore_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkHeaderDetailFillIgnore_0.Size = New System.Drawing.Size(17, 17)
        Me._chkHeaderDetailFillIgnore_0.TabIndex = 199
        Me._chkHeaderDetailFillIgnore_0.Tag = "chkHeaderDetailFillIgnore"
        Me._chkHeaderDetailFillIgnore_0.Text = "Match Case"
        Me.ToolTip1.SetToolTip(Me._chkHeaderDetailFillIgnore_0, "Check To Ignore this type")
        Me._chkHeaderDetailFillIgnore_0.UseVisualStyleBackColor = False
        Me._chkHeaderDetailFillColor_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkHeaderDetailFillColor_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkHeaderDetailFillColor_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkHeaderDetailFillColor_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHeaderDetailFillColor.SetIndex(Me._chkHeaderDetailFillColor_1, CType(1, Short))
        Me._chkHeaderDetailFillColor_1.Location = New System.Drawing.Point(288, 40)
        Me._chkHeaderDetailFillColor_1.Name = "_chkHeaderDetailFillColor_1"
        Me._chkHeaderDetailFillColor_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkHeaderDetailFillColor_1.Size = New System.Drawing.Size(17, 17)
        Me._chkHeaderDetailFillColor_1.TabIndex = 198
        Me._chkHeaderDetailFillColor_1.Tag = "chkHeaderDetailFillColor"
        Me._chkHeaderDetailFillColor_1.Text = "Match Case"
        Me.ToolTip1.SetToolTip(Me._chkHeaderDetailFillColor_1, "Use Fill Color in Cell")
        Me._chkHeaderDetailFillColor_1.UseVisualStyleBackColor = False
        Me._chkHeaderDetailFillColor_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkHeaderDetailFillColor_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkHeaderDetailFillColor_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkHeaderDetailFillColor_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHeaderDetailFillColor.SetIndex(Me._chkHeaderDetailFillColor_0, CType(0, Short))
        Me._chkHeaderDetailFillColor_0.Location = New System.Drawing.Point(288, 16)
        Me._chkHeaderDetailFillColor_0.Name = "_chkHeaderDetailFillColor_0"
        Me._chkHeaderDetailFillColor_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkHeaderDetailFillColor_0.Size = New System.Drawing.Size(17, 17)
        Me._chkHeaderDetailFillColor_0.TabIndex = 196
        Me._chkHeaderDetailFillColor_0.Tag = "chkHeaderDetailFillColor"
        Me._chkHeaderDetailFillColor_0.Text = "Match Case"
        Me.ToolTip1.SetToolTip(Me._chkHeaderDetailFillColor_0, "Use Fill Color in Cell")
        Me._chkHeaderDetailFillColor_0.UseVisualStyleBackColor = False
        Me._cboCol_86.BackColor = System.Drawing.SystemColors.Window
        Me._cboCol_86.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboCol_86.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboCol_86.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboCol_86.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboCol.SetIndex(Me._cboCol_86, CType(86, Short))
        Me._cboCol_86.Location = New System.Drawing.Point(8, 40)
        Me._cboCol_86.Name = "_cboCol_86"
        Me._cboCol_86.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCol_86.Size = New System.Drawing.Size(49, 22)
        Me._cboCol_86.TabIndex = 194
        Me._cboCol_86.Tag = "cboCol"
        Me.ToolTip1.SetToolTip(Me._cboCol_86, "Field that identifies Headers from Detail rows ")
        Me._cboCol_86.Visible = False
        Me._chkHeaderDetailCase_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkHeaderDetailCase_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkHeaderDetailCase_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkHeaderDetailCase_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHeaderDetailCase.SetIndex(Me._chkHeaderDetailCase_1, CType(1, Short))
        Me._chkHeaderDetailCase_1.Location = New System.Drawing.Point(192, 40)
        Me._chkHeaderDetailCase_1.Name = "_chkHeaderDetailCase_1"
        Me._chkHeaderDetailCase_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkHeaderDetailCase_1.Size = New System.Drawing.Size(17, 17)
        Me._chkHeaderDetailCase_1.TabIndex = 193
        Me._chkHeaderDetailCase_1.Tag = "chkHeaderDetailCase"
        Me._chkHeaderDetailCase_1.Text = "Match Case"
        Me.ToolTip1.SetToolTip(Me._chkHeaderDetailCase_1, "Match Case")
        Me._chkHeaderDetailCase_1.UseVisualStyleBackColor = False
        Me._chkHeaderDetailAnywhere_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkHeaderDetailAnywhere_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkHeaderDetailAnywhere_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkHeaderDetailAnywhere_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHeaderDetailAnywhere.SetIndex(Me._chkHeaderDetailAnywhere_0, CType(0, Short))
        Me._chkHeaderDetailAnywhere_0.Location = New System.Drawing.Point(208, 16)
        Me._chkHeaderDetailAnywhere_0.Name = "_chkHeaderDetailAnywhere_0"
        Me._chkHeaderDetailAnywhere_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkHeaderDetailAnywhere_0.Size = New System.Drawing.Size(17, 17)
        Me._chkHeaderDetailAnywhere_0.TabIndex = 192
        Me._chkHeaderDetailAnywhere_0.Tag = "chkHeaderDetailAnywhere"
        Me._chkHeaderDetailAnywhere_0.Text = "Match Case"
        Me.ToolTip1.SetToolTip(Me._chkHeaderDetailAnywhere_0, "AnyWhere if field if checked")
        Me._chkHeaderDetailAnywhere_0.UseVisualStyleBackColor = False
        Me._chkHeaderDetailCase_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkHeaderDetailCase_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkHeaderDetailCase_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkHeaderDetailCase_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHeaderDetailCase.SetIndex(Me._chkHeaderDetailCase_0, CType(0, Short))
        Me._chkHeaderDetailCase_0.Location = New System.Drawing.Point(192, 16)
    End Sub
#End Region
End Class
