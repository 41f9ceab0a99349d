Partial Class frmSettings
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()>
 Private Sub InitializeComponentPart6()
		Me.opttTaxSetCustTaxCodeToZeroTax.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.opttTaxSetCustTaxCodeToZeroTax.Size = New System.Drawing.Size(281, 17)
		Me.opttTaxSetCustTaxCodeToZeroTax.TabIndex = 177
		Me.opttTaxSetCustTaxCodeToZeroTax.TabStop = True
		Me.opttTaxSetCustTaxCodeToZeroTax.Tag = "opttTaxSetCustTaxCodeToZeroTax"
		Me.opttTaxSetCustTaxCodeToZeroTax.Text = "Set Cust Tax Code to Zero Tax and add Tax Lines as needed"
		Me.opttTaxSetCustTaxCodeToZeroTax.UseVisualStyleBackColor = False
		Me.optTaxLetQBCalculateCheckWarning.BackColor = System.Drawing.SystemColors.Control
		Me.optTaxLetQBCalculateCheckWarning.Checked = True
		Me.optTaxLetQBCalculateCheckWarning.Cursor = System.Windows.Forms.Cursors.Default
		Me.optTaxLetQBCalculateCheckWarning.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optTaxLetQBCalculateCheckWarning.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optTaxLetQBCalculateCheckWarning.Location = New System.Drawing.Point(8, 128)
		Me.optTaxLetQBCalculateCheckWarning.Name = "optTaxLetQBCalculateCheckWarning"
		Me.optTaxLetQBCalculateCheckWarning.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optTaxLetQBCalculateCheckWarning.Size = New System.Drawing.Size(265, 17)
		Me.optTaxLetQBCalculateCheckWarning.TabIndex = 174
		Me.optTaxLetQBCalculateCheckWarning.TabStop = True
		Me.optTaxLetQBCalculateCheckWarning.Tag = "optTaxLetQBCalculateCheckWarning"
		Me.optTaxLetQBCalculateCheckWarning.Text = "Let QB do calc but check tax amount, if different create a warning message"
		Me.optTaxLetQBCalculateCheckWarning.UseVisualStyleBackColor = False
		Me._chkTaxDoLineSetNonTax_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkTaxDoLineSetNonTax_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTaxDoLineSetNonTax_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTaxDoLineSetNonTax_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTaxDoLineSetNonTax.SetIndex(Me._chkTaxDoLineSetNonTax_1, CType(1, Short))
		Me._chkTaxDoLineSetNonTax_1.Location = New System.Drawing.Point(8, 32)
		Me._chkTaxDoLineSetNonTax_1.Name = "_chkTaxDoLineSetNonTax_1"
		Me._chkTaxDoLineSetNonTax_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTaxDoLineSetNonTax_1.Size = New System.Drawing.Size(281, 17)
		Me._chkTaxDoLineSetNonTax_1.TabIndex = 172
		Me._chkTaxDoLineSetNonTax_1.Tag = "chkTaxDoLineSetNonTax"
		Me._chkTaxDoLineSetNonTax_1.Text = "Line Transaction - Set Taxable if there is tax collected"
		Me._chkTaxDoLineSetNonTax_1.UseVisualStyleBackColor = False
		Me._chkTaxDoLineSetNonTax_1.Visible = False
		Me._chkTaxDoLineSetNonTax_2.BackColor = System.Drawing.SystemColors.Control
		Me._chkTaxDoLineSetNonTax_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTaxDoLineSetNonTax_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTaxDoLineSetNonTax_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTaxDoLineSetNonTax.SetIndex(Me._chkTaxDoLineSetNonTax_2, CType(2, Short))
		Me._chkTaxDoLineSetNonTax_2.Location = New System.Drawing.Point(8, 48)
		Me._chkTaxDoLineSetNonTax_2.Name = "_chkTaxDoLineSetNonTax_2"
		Me._chkTaxDoLineSetNonTax_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTaxDoLineSetNonTax_2.Size = New System.Drawing.Size(265, 17)
		Me._chkTaxDoLineSetNonTax_2.TabIndex = 171
		Me._chkTaxDoLineSetNonTax_2.Tag = "chkTaxDoLineSetNonTax"
		Me._chkTaxDoLineSetNonTax_2.Text = "Line Transaction - Set Taxable always"
		Me._chkTaxDoLineSetNonTax_2.UseVisualStyleBackColor = False
		Me._chkTaxDoLineSetNonTax_2.Visible = False
		Me.fraTaxesCustomer.BackColor = System.Drawing.SystemColors.Control
		Me.fraTaxesCustomer.Controls.Add(Me._optTaxesNewCust_0)
		Me.fraTaxesCustomer.Controls.Add(Me._optTaxesNewCust_1)
		Me.fraTaxesCustomer.Controls.Add(Me._optTaxesNewCust_2)
		Me.fraTaxesCustomer.Controls.Add(Me._optTaxesNewCust_3)
		Me.fraTaxesCustomer.Controls.Add(Me._optTaxesNewCust_4)
		Me.fraTaxesCustomer.Controls.Add(Me._optTaxesNewCust_5)
		Me.fraTaxesCustomer.Controls.Add(Me._optTaxesNewCust_6)
		Me.fraTaxesCustomer.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraTaxesCustomer.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraTaxesCustomer.Location = New System.Drawing.Point(6, 256)
		Me.fraTaxesCustomer.Name = "fraTaxesCustomer"
		Me.fraTaxesCustomer.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraTaxesCustomer.Size = New System.Drawing.Size(297, 185)
		Me.fraTaxesCustomer.TabIndex = 162
		Me.fraTaxesCustomer.TabStop = False
		Me.fraTaxesCustomer.Text = "New Customers Taxes"
		Me._optTaxesNewCust_0.BackColor = System.Drawing.SystemColors.Control
		Me._optTaxesNewCust_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optTaxesNewCust_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optTaxesNewCust_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optTaxesNewCust.SetIndex(Me._optTaxesNewCust_0, CType(0, Short))
		Me._optTaxesNewCust_0.Location = New System.Drawing.Point(8, 16)
		Me._optTaxesNewCust_0.Name = "_optTaxesNewCust_0"
		Me._optTaxesNewCust_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optTaxesNewCust_0.Size = New System.Drawing.Size(185, 17)
		Me._optTaxesNewCust_0.TabIndex = 169
		Me._optTaxesNewCust_0.TabStop = True
		Me._optTaxesNewCust_0.Tag = "optTaxesNewCust"
		Me._optTaxesNewCust_0.Text = "Use QB Default"
		Me._optTaxesNewCust_0.UseVisualStyleBackColor = False
		Me._optTaxesNewCust_1.BackColor = System.Drawing.SystemColors.Control
		Me._optTaxesNewCust_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optTaxesNewCust_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optTaxesNewCust_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optTaxesNewCust.SetIndex(Me._optTaxesNewCust_1, CType(1, Short))
		Me._optTaxesNewCust_1.Location = New System.Drawing.Point(8, 40)
		Me._optTaxesNewCust_1.Name = "_optTaxesNewCust_1"
		Me._optTaxesNewCust_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optTaxesNewCust_1.Size = New System.Drawing.Size(185, 17)
		Me._optTaxesNewCust_1.TabIndex = 168
		Me._optTaxesNewCust_1.TabStop = True
		Me._optTaxesNewCust_1.Tag = "optTaxesNewCust"
		Me._optTaxesNewCust_1.Text = "ALWAYS TAXABLE"
		Me._optTaxesNewCust_1.UseVisualStyleBackColor = False
		Me._optTaxesNewCust_2.BackColor = System.Drawing.SystemColors.Control
		Me._optTaxesNewCust_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._optTaxesNewCust_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optTaxesNewCust_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optTaxesNewCust.SetIndex(Me._optTaxesNewCust_2, CType(2, Short))
		Me._optTaxesNewCust_2.Location = New System.Drawing.Point(8, 64)
		Me._optTaxesNewCust_2.Name = "_optTaxesNewCust_2"
		Me._optTaxesNewCust_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optTaxesNewCust_2.Size = New System.Drawing.Size(185, 17)
		Me._optTaxesNewCust_2.TabIndex = 167
		Me._optTaxesNewCust_2.TabStop = True
		Me._optTaxesNewCust_2.Tag = "optTaxesNewCust"
		Me._optTaxesNewCust_2.Text = "ALWAYS NON-TAXABLE"
		Me._optTaxesNewCust_2.UseVisualStyleBackColor = False
		Me._optTaxesNewCust_3.BackColor = System.Drawing.SystemColors.Control
		Me._optTaxesNewCust_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._optTaxesNewCust_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optTaxesNewCust_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optTaxesNewCust.SetIndex(Me._optTaxesNewCust_3, CType(3, Short))
		Me._optTaxesNewCust_3.Location = New System.Drawing.Point(8, 88)
		Me._optTaxesNewCust_3.Name = "_optTaxesNewCust_3"
		Me._optTaxesNewCust_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optTaxesNewCust_3.Size = New System.Drawing.Size(185, 17)
		Me._optTaxesNewCust_3.TabIndex = 166
		Me._optTaxesNewCust_3.TabStop = True
		Me._optTaxesNewCust_3.Tag = "optTaxesNewCust"
		Me._optTaxesNewCust_3.Text = "Tax Based on Billing address"
		Me._optTaxesNewCust_3.UseVisualStyleBackColor = False
		Me._optTaxesNewCust_4.BackColor = System.Drawing.SystemColors.Control
		Me._optTaxesNewCust_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._optTaxesNewCust_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optTaxesNewCust_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optTaxesNewCust.SetIndex(Me._optTaxesNewCust_4, CType(4, Short))
		Me._optTaxesNewCust_4.Location = New System.Drawing.Point(8, 112)
		Me._optTaxesNewCust_4.Name = "_optTaxesNewCust_4"
		Me._optTaxesNewCust_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optTaxesNewCust_4.Size = New System.Drawing.Size(193, 17)
		Me._optTaxesNewCust_4.TabIndex = 165
		Me._optTaxesNewCust_4.TabStop = True
		Me._optTaxesNewCust_4.Tag = "optTaxesNewCust"
		Me._optTaxesNewCust_4.Text = "Tax Based on SHIPPING address"
		Me._optTaxesNewCust_4.UseVisualStyleBackColor = False
		Me._optTaxesNewCust_5.BackColor = System.Drawing.SystemColors.Control
		Me._optTaxesNewCust_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._optTaxesNewCust_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optTaxesNewCust_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optTaxesNewCust.SetIndex(Me._optTaxesNewCust_5, CType(5, Short))
		Me._optTaxesNewCust_5.Location = New System.Drawing.Point(8, 136)
		Me._optTaxesNewCust_5.Name = "_optTaxesNewCust_5"
		Me._optTaxesNewCust_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optTaxesNewCust_5.Size = New System.Drawing.Size(257, 17)
		Me._optTaxesNewCust_5.TabIndex = 164
		Me._optTaxesNewCust_5.TabStop = True
		Me._optTaxesNewCust_5.Tag = "optTaxesNewCust"
		Me._optTaxesNewCust_5.Text = "Tax Based on BILLING OR SHIPPING address"
		Me._optTaxesNewCust_5.UseVisualStyleBackColor = False
		Me._SSTab1_TabPage3.Controls.Add(Me._fraBase_3)
		Me._SSTab1_TabPage3.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage3.Name = "_SSTab1_TabPage3"
		Me._SSTab1_TabPage3.Size = New System.Drawing.Size(825, 511)
		Me._SSTab1_TabPage3.TabIndex = 3
		Me._SSTab1_TabPage3.Text = "Tab 3"
		Me._SSTab1_TabPage3.UseVisualStyleBackColor = True
		Me._fraBase_3.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_3.Controls.Add(Me.fraReplacements)
		Me._fraBase_3.Controls.Add(Me.fraDoTrans)
		Me._fraBase_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraBase.SetIndex(Me._fraBase_3, CType(3, Short))
		Me._fraBase_3.Location = New System.Drawing.Point(8, 32)
		Me._fraBase_3.Name = "_fraBase_3"
		Me._fraBase_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_3.Size = New System.Drawing.Size(801, 481)
		Me._fraBase_3.TabIndex = 59
		Me._fraBase_3.TabStop = False
		Me._SSTab1_TabPage4.Controls.Add(Me._fraBase_4)
		Me._SSTab1_TabPage4.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage4.Name = "_SSTab1_TabPage4"
		Me._SSTab1_TabPage4.Size = New System.Drawing.Size(825, 511)
		Me._SSTab1_TabPage4.TabIndex = 4
		Me._SSTab1_TabPage4.Text = "Tab 4"
		Me._SSTab1_TabPage4.UseVisualStyleBackColor = True
		Me._fraBase_4.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_4.Controls.Add(Me.fraHeaderDetail)
		Me._fraBase_4.Controls.Add(Me.Frame17)
		Me._fraBase_4.Controls.Add(Me.fraReplace)
		Me._fraBase_4.Controls.Add(Me._Frame9_0)
		Me._fraBase_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraBase.SetIndex(Me._fraBase_4, CType(4, Short))
		Me._fraBase_4.Location = New System.Drawing.Point(16, 24)
		Me._fraBase_4.Name = "_fraBase_4"
		Me._fraBase_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_4.Size = New System.Drawing.Size(809, 489)
		Me._fraBase_4.TabIndex = 102
		Me._fraBase_4.TabStop = False
		Me.fraHeaderDetail.BackColor = System.Drawing.SystemColors.Control
		Me.fraHeaderDetail.Controls.Add(Me._chkHeaderDetailFillIgnore_1)
		Me.fraHeaderDetail.Controls.Add(Me._chkHeaderDetailFillIgnore_0)
		Me.fraHeaderDetail.Controls.Add(Me._chkHeaderDetailFillColor_1)
		Me.fraHeaderDetail.Controls.Add(Me._txtHeaderDetailFillCell_1)
		Me.fraHeaderDetail.Controls.Add(Me._chkHeaderDetailFillColor_0)
		Me.fraHeaderDetail.Controls.Add(Me._txtHeaderDetailFillCell_0)
		Me.fraHeaderDetail.Controls.Add(Me._cboCol_86)
		Me.fraHeaderDetail.Controls.Add(Me._chkHeaderDetailCase_1)
		Me.fraHeaderDetail.Controls.Add(Me._chkHeaderDetailAnywhere_0)
		Me.fraHeaderDetail.Controls.Add(Me._txtHeaderDetailID_1)
		Me.fraHeaderDetail.Controls.Add(Me._chkHeaderDetailCase_0)
		Me.fraHeaderDetail.Controls.Add(Me._chkHeaderDetailAnywhere_1)
		Me.fraHeaderDetail.Controls.Add(Me._txtHeaderDetailID_0)
		Me.fraHeaderDetail.Controls.Add(Me._cboCol_85)
		Me.fraHeaderDetail.Controls.Add(Me._lbl_89)
		Me.fraHeaderDetail.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraHeaderDetail.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraHeaderDetail.Location = New System.Drawing.Point(24, 304)
		Me.fraHeaderDetail.Name = "fraHeaderDetail"
		Me.fraHeaderDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraHeaderDetail.Size = New System.Drawing.Size(393, 73)
		Me.fraHeaderDetail.TabIndex = 186
		Me.fraHeaderDetail.TabStop = False
		Me.fraHeaderDetail.Text = "Header Detail Identification             Case   Any            Fill Color   Cell        Ignore"
		Me.fraHeaderDetail.Visible = False
		Me._txtHeaderDetailFillCell_1.AcceptsReturn = True
		Me._txtHeaderDetailFillCell_1.BackColor = System.Drawing.SystemColors.Window
		Me._txtHeaderDetailFillCell_1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtHeaderDetailFillCell_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtHeaderDetailFillCell_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtHeaderDetailFillCell.SetIndex(Me._txtHeaderDetailFillCell_1, CType(1, Short))
		Me._txtHeaderDetailFillCell_1.Location = New System.Drawing.Point(312, 40)
		Me._txtHeaderDetailFillCell_1.MaxLength = 0
		Me._txtHeaderDetailFillCell_1.Name = "_txtHeaderDetailFillCell_1"
		Me._txtHeaderDetailFillCell_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtHeaderDetailFillCell_1.Size = New System.Drawing.Size(33, 20)
		Me._txtHeaderDetailFillCell_1.TabIndex = 197
		Me._txtHeaderDetailFillCell_1.Tag = "txtHeaderDetailFillCell"
		Me._txtHeaderDetailFillCell_0.AcceptsReturn = True
		Me._txtHeaderDetailFillCell_0.BackColor = System.Drawing.SystemColors.Window
		Me._txtHeaderDetailFillCell_0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtHeaderDetailFillCell_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtHeaderDetailFillCell_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtHeaderDetailFillCell.SetIndex(Me._txtHeaderDetailFillCell_0, CType(0, Short))
		Me._txtHeaderDetailFillCell_0.Location = New System.Drawing.Point(312, 16)
		Me._txtHeaderDetailFillCell_0.MaxLength = 0
		Me._txtHeaderDetailFillCell_0.Name = "_txtHeaderDetailFillCell_0"
		Me._txtHeaderDetailFillCell_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtHeaderDetailFillCell_0.Size = New System.Drawing.Size(33, 20)
		Me._txtHeaderDetailFillCell_0.TabIndex = 195
		Me._txtHeaderDetailFillCell_0.Tag = "txtHeaderDetailFillCell"
		Me._txtHeaderDetailID_1.AcceptsReturn = True
		Me._txtHeaderDetailID_1.BackColor = System.Drawing.SystemColors.Window
		Me._txtHeaderDetailID_1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtHeaderDetailID_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtHeaderDetailID_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtHeaderDetailID.SetIndex(Me._txtHeaderDetailID_1, CType(1, Short))
		Me._txtHeaderDetailID_1.Location = New System.Drawing.Point(56, 40)
		Me._txtHeaderDetailID_1.MaxLength = 0
		Me._txtHeaderDetailID_1.Name = "_txtHeaderDetailID_1"
		Me._txtHeaderDetailID_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtHeaderDetailID_1.Size = New System.Drawing.Size(129, 20)
		Me._txtHeaderDetailID_1.TabIndex = 191
		Me._txtHeaderDetailID_1.Tag = "txtHeaderDetailID"
		Me._txtHeaderDetailID_0.AcceptsReturn = True
		Me._txtHeaderDetailID_0.BackColor = System.Drawing.SystemColors.Window
		Me._txtHeaderDetailID_0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtHeaderDetailID_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtHeaderDetailID_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtHeaderDetailID.SetIndex(Me._txtHeaderDetailID_0, CType(0, Short))
		Me._txtHeaderDetailID_0.Location = New System.Drawing.Point(56, 16)
		Me._txtHeaderDetailID_0.MaxLength = 0
		Me._txtHeaderDetailID_0.Name = "_txtHeaderDetailID_0"
		Me._txtHeaderDetailID_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtHeaderDetailID_0.Size = New System.Drawing.Size(129, 20)
		Me._txtHeaderDetailID_0.TabIndex = 188
		Me._txtHeaderDetailID_0.Tag = "txtHeaderDetailID"
		Me.Frame17.BackColor = System.Drawing.SystemColors.Control
		Me.Frame17.Controls.Add(Me.dtpDupNumStart)
		Me.Frame17.Controls.Add(Me._lbl_11)
		Me.Frame17.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame17.Location = New System.Drawing.Point(608, 24)
		Me.Frame17.Name = "Frame17"
		Me.Frame17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame17.Size = New System.Drawing.Size(185, 81)
		Me.Frame17.TabIndex = 122
		Me.Frame17.TabStop = False
		Me.Frame17.Text = "Limit Search for Duplicate Numbers"
		Me.Frame17.Visible = False
		Me.dtpDupNumStart.Location = New System.Drawing.Point(9, 18)
		Me.dtpDupNumStart.Name = "dtpDupNumStart"
		Me.dtpDupNumStart.Size = New System.Drawing.Size(82, 20)
		Me.dtpDupNumStart.TabIndex = 125
		Me._lbl_11.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_11.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_11, CType(11, Short))
		Me._lbl_11.Location = New System.Drawing.Point(112, 16)
		Me._lbl_11.Name = "_lbl_11"
		Me._lbl_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_11.Size = New System.Drawing.Size(49, 17)
		Me._lbl_11.TabIndex = 124
		Me._lbl_11.Text = "Start Date"
		Me._Frame9_0.BackColor = System.Drawing.SystemColors.Control
		Me._Frame9_0.Controls.Add(Me.txtPartNoSep)
		Me._Frame9_0.Controls.Add(Me._optPartNo_1)
		Me._Frame9_0.Controls.Add(Me._optPartNo_0)
		Me._Frame9_0.Controls.Add(Me._optPartNo_2)
		Me._Frame9_0.Controls.Add(Me._optPartNo_3)
		Me._Frame9_0.Controls.Add(Me._lbl_15)
		Me._Frame9_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Frame9_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame9.SetIndex(Me._Frame9_0, CType(0, Short))
		Me._Frame9_0.Location = New System.Drawing.Point(224, 136)
		Me._Frame9_0.Name = "_Frame9_0"
		Me._Frame9_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Frame9_0.Size = New System.Drawing.Size(225, 81)
		Me._Frame9_0.TabIndex = 103
		Me._Frame9_0.TabStop = False
		Me._Frame9_0.Text = "Placement of Part No."
		Me._Frame9_0.Visible = False
		Me.txtPartNoSep.AcceptsReturn = True
		Me.txtPartNoSep.BackColor = System.Drawing.SystemColors.Window
		Me.txtPartNoSep.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPartNoSep.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPartNoSep.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPartNoSep.Location = New System.Drawing.Point(128, 48)
		Me.txtPartNoSep.MaxLength = 0
		Me.txtPartNoSep.Name = "txtPartNoSep"
		Me.txtPartNoSep.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPartNoSep.Size = New System.Drawing.Size(41, 20)
		Me.txtPartNoSep.TabIndex = 108
		Me.txtPartNoSep.Tag = "txtPartNoSep"
		Me.txtPartNoSep.Text = "/"
		Me._optPartNo_1.BackColor = System.Drawing.SystemColors.Control
		Me._optPartNo_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optPartNo_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optPartNo_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optPartNo.SetIndex(Me._optPartNo_1, CType(1, Short))
		Me._optPartNo_1.Location = New System.Drawing.Point(16, 32)
		Me._optPartNo_1.Name = "_optPartNo_1"
		Me._optPartNo_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optPartNo_1.Size = New System.Drawing.Size(97, 13)
		Me._optPartNo_1.TabIndex = 107
		Me._optPartNo_1.TabStop = True
		Me._optPartNo_1.Tag = "optPartNo"
		Me._optPartNo_1.Text = "In Front of Desc"
		Me._optPartNo_1.UseVisualStyleBackColor = False
		Me._optPartNo_0.BackColor = System.Drawing.SystemColors.Control
		Me._optPartNo_0.Checked = True
		Me._optPartNo_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optPartNo_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optPartNo_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optPartNo.SetIndex(Me._optPartNo_0, CType(0, Short))
		Me._optPartNo_0.Location = New System.Drawing.Point(16, 16)
		Me._optPartNo_0.Name = "_optPartNo_0"
		Me._optPartNo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optPartNo_0.Size = New System.Drawing.Size(81, 13)
		Me._optPartNo_0.TabIndex = 106
		Me._optPartNo_0.TabStop = True
		Me._optPartNo_0.Tag = "optPartNo"
		Me._optPartNo_0.Text = "None"
		Me._optPartNo_0.UseVisualStyleBackColor = False
		Me._optPartNo_2.BackColor = System.Drawing.SystemColors.Control
		Me._optPartNo_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._optPartNo_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optPartNo_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optPartNo.SetIndex(Me._optPartNo_2, CType(2, Short))
		Me._optPartNo_2.Location = New System.Drawing.Point(120, 32)
		Me._optPartNo_2.Name = "_optPartNo_2"
		Me._optPartNo_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optPartNo_2.Size = New System.Drawing.Size(81, 13)
		Me._optPartNo_2.TabIndex = 105
		Me._optPartNo_2.TabStop = True
		Me._optPartNo_2.Tag = "optPartNo"
		Me._optPartNo_2.Text = "After Desc"
		Me._optPartNo_2.UseVisualStyleBackColor = False
		Me._optPartNo_3.BackColor = System.Drawing.SystemColors.Control
		Me._optPartNo_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._optPartNo_3.Enabled = False
		Me._optPartNo_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optPartNo_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optPartNo.SetIndex(Me._optPartNo_3, CType(3, Short))
		Me._optPartNo_3.Location = New System.Drawing.Point(120, 16)
		Me._optPartNo_3.Name = "_optPartNo_3"
		Me._optPartNo_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optPartNo_3.Size = New System.Drawing.Size(81, 13)
		Me._optPartNo_3.TabIndex = 104
		Me._optPartNo_3.TabStop = True
		Me._optPartNo_3.Tag = "optPartNo"
		Me._optPartNo_3.Text = "Custom Field"
		Me._optPartNo_3.UseVisualStyleBackColor = False
		Me._lbl_15.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_15.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_15.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_15.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_15, CType(15, Short))
		Me._lbl_15.Location = New System.Drawing.Point(8, 48)
		Me._lbl_15.Name = "_lbl_15"
		Me._lbl_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_15.Size = New System.Drawing.Size(113, 17)
		Me._lbl_15.TabIndex = 109
		Me._lbl_15.Text = "Desc PartNo separator"
		Me._SSTab1_TabPage5.Controls.Add(Me._fraBase_5)
		Me._SSTab1_TabPage5.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage5.Name = "_SSTab1_TabPage5"
		Me._SSTab1_TabPage5.Size = New System.Drawing.Size(825, 511)
		Me._SSTab1_TabPage5.TabIndex = 5
		Me._SSTab1_TabPage5.Text = "Custom Functions"
		Me._SSTab1_TabPage5.UseVisualStyleBackColor = True
		Me._fraBase_5.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_5.Controls.Add(Me.GroupBox1)
		Me._fraBase_5.Controls.Add(Me.frmIgnoreCol)
		Me._fraBase_5.Controls.Add(Me.fraAlternates)
		Me._fraBase_5.Controls.Add(Me.fraFldcEnhancements)
		Me._fraBase_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraBase.SetIndex(Me._fraBase_5, CType(5, Short))
		Me._fraBase_5.Location = New System.Drawing.Point(8, 32)
		Me._fraBase_5.Name = "_fraBase_5"
		Me._fraBase_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_5.Size = New System.Drawing.Size(793, 481)
		Me._fraBase_5.TabIndex = 223
		Me._fraBase_5.TabStop = False
		Me.GroupBox1.Controls.Add(Me.chkCustomVCAddAmt2)
		Me.GroupBox1.Location = New System.Drawing.Point(10, 344)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(321, 64)
		Me.GroupBox1.TabIndex = 261
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Other"
		Me.chkCustomVCAddAmt2.BackColor = System.Drawing.SystemColors.Control
		Me.chkCustomVCAddAmt2.Checked = True
		Me.chkCustomVCAddAmt2.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkCustomVCAddAmt2.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkCustomVCAddAmt2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkCustomVCAddAmt2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCustomVCAddAmt2.Location = New System.Drawing.Point(17, 19)
		Me.chkCustomVCAddAmt2.Name = "chkCustomVCAddAmt2"
		Me.chkCustomVCAddAmt2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkCustomVCAddAmt2.Size = New System.Drawing.Size(220, 17)
		Me.chkCustomVCAddAmt2.TabIndex = 260
		Me.chkCustomVCAddAmt2.Tag = "chkCustomVCAddAmt2"
		Me.chkCustomVCAddAmt2.Text = "For Vendor Credits Add Amt2 to Cost"
		Me.chkCustomVCAddAmt2.UseVisualStyleBackColor = False
		Me.frmIgnoreCol.BackColor = System.Drawing.SystemColors.Control
		Me.frmIgnoreCol.Controls.Add(Me._chkColsIgnoreActive_2)
		Me.frmIgnoreCol.Controls.Add(Me._chkColsIgnoreActive_1)
		Me.frmIgnoreCol.Controls.Add(Me._chkColsIgnoreActive_0)
		Me.frmIgnoreCol.Controls.Add(Me._txtFldIgnore_2)
		Me.frmIgnoreCol.Controls.Add(Me._cboColIgnore_2)
		Me.frmIgnoreCol.Controls.Add(Me._txtFldIgnore_1)
		Me.frmIgnoreCol.Controls.Add(Me._cboColIgnore_1)
		Me.frmIgnoreCol.Controls.Add(Me._txtFldIgnore_0)
		Me.frmIgnoreCol.Controls.Add(Me._cboColIgnore_0)
		Me.frmIgnoreCol.Controls.Add(Me._lbl_10)
		Me.frmIgnoreCol.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmIgnoreCol.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmIgnoreCol.Location = New System.Drawing.Point(8, 168)
		Me.frmIgnoreCol.Name = "frmIgnoreCol"
		Me.frmIgnoreCol.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frmIgnoreCol.Size = New System.Drawing.Size(313, 169)
		Me.frmIgnoreCol.TabIndex = 260
		Me.frmIgnoreCol.TabStop = False
		Me.frmIgnoreCol.Text = "Ignore Rows with  - Gold Edition or Better"
		Me._txtFldIgnore_2.AcceptsReturn = True
		Me._txtFldIgnore_2.BackColor = System.Drawing.SystemColors.Window
		Me._txtFldIgnore_2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtFldIgnore_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtFldIgnore_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFldIgnore.SetIndex(Me._txtFldIgnore_2, CType(2, Short))
		Me._txtFldIgnore_2.Location = New System.Drawing.Point(72, 80)
		Me._txtFldIgnore_2.MaxLength = 0
		Me._txtFldIgnore_2.Name = "_txtFldIgnore_2"
		Me._txtFldIgnore_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtFldIgnore_2.Size = New System.Drawing.Size(201, 20)
		Me._txtFldIgnore_2.TabIndex = 266
		Me._txtFldIgnore_2.Tag = "TxtFldIgnore"
		Me._txtFldIgnore_1.AcceptsReturn = True
		Me._txtFldIgnore_1.BackColor = System.Drawing.SystemColors.Window
		Me._txtFldIgnore_1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtFldIgnore_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtFldIgnore_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFldIgnore.SetIndex(Me._txtFldIgnore_1, CType(1, Short))
		Me._txtFldIgnore_1.Location = New System.Drawing.Point(72, 56)
		Me._txtFldIgnore_1.MaxLength = 0
		Me._txtFldIgnore_1.Name = "_txtFldIgnore_1"
		Me._txtFldIgnore_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtFldIgnore_1.Size = New System.Drawing.Size(201, 20)
		Me._txtFldIgnore_1.TabIndex = 264
		Me._txtFldIgnore_1.Tag = "txtFldIgnore"
		Me._txtFldIgnore_0.AcceptsReturn = True
		Me._txtFldIgnore_0.BackColor = System.Drawing.SystemColors.Window
		Me._txtFldIgnore_0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtFldIgnore_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtFldIgnore_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFldIgnore.SetIndex(Me._txtFldIgnore_0, CType(0, Short))
		Me._txtFldIgnore_0.Location = New System.Drawing.Point(72, 32)
		Me._txtFldIgnore_0.MaxLength = 0
		Me._txtFldIgnore_0.Name = "_txtFldIgnore_0"
		Me._txtFldIgnore_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtFldIgnore_0.Size = New System.Drawing.Size(201, 20)
		Me._txtFldIgnore_0.TabIndex = 262
		Me._txtFldIgnore_0.Tag = "txtFldIgnore"
		Me._SSTab1_TabPage6.Controls.Add(Me._fraBase_6)
		Me._SSTab1_TabPage6.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage6.Name = "_SSTab1_TabPage6"
		Me._SSTab1_TabPage6.Size = New System.Drawing.Size(825, 511)
		Me._SSTab1_TabPage6.TabIndex = 6
		Me._SSTab1_TabPage6.Text = "Control"
		Me._SSTab1_TabPage6.UseVisualStyleBackColor = True
		Me._fraBase_6.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_6.Controls.Add(Me.fraFolderMonitoring)
		Me._fraBase_6.Controls.Add(Me.fraInputFileDisposition)
		Me._fraBase_6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraBase.SetIndex(Me._fraBase_6, CType(6, Short))
		Me._fraBase_6.Location = New System.Drawing.Point(8, 32)
		Me._fraBase_6.Name = "_fraBase_6"
		Me._fraBase_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_6.Size = New System.Drawing.Size(809, 481)
		Me._fraBase_6.TabIndex = 280
		Me._fraBase_6.TabStop = False
		Me.fraFolderMonitoring.BackColor = System.Drawing.SystemColors.Control
		Me.fraFolderMonitoring.Controls.Add(Me._Frame3_2)
		Me.fraFolderMonitoring.Controls.Add(Me.txtFolderMonitoringSecs)
		Me.fraFolderMonitoring.Controls.Add(Me.chkFolderMonitoringActive)
		Me.fraFolderMonitoring.Controls.Add(Me._lbl_17)
		Me.fraFolderMonitoring.Controls.Add(Me._lbl_18)
		Me.fraFolderMonitoring.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraFolderMonitoring.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraFolderMonitoring.Location = New System.Drawing.Point(432, 24)
		Me.fraFolderMonitoring.Name = "fraFolderMonitoring"
		Me.fraFolderMonitoring.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraFolderMonitoring.Size = New System.Drawing.Size(297, 241)
		Me.fraFolderMonitoring.TabIndex = 291
		Me.fraFolderMonitoring.TabStop = False
		Me.fraFolderMonitoring.Text = "Folder Monitoring - Gold Edition or Better"
		Me._Frame3_2.BackColor = System.Drawing.SystemColors.Control
		Me._Frame3_2.Controls.Add(Me.optStopOnInfoMonitoring)
		Me._Frame3_2.Controls.Add(Me.optStopOnNoneMonitoring)
		Me._Frame3_2.Controls.Add(Me.optStopOnAlMonitoring)
		Me._Frame3_2.Controls.Add(Me.optStopOnWarningMonitoring)
		Me._Frame3_2.Controls.Add(Me.optStopOnErrorMonitoring)
		Me._Frame3_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Frame3_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.SetIndex(Me._Frame3_2, CType(2, Short))
		Me._Frame3_2.Location = New System.Drawing.Point(16, 88)
		Me._Frame3_2.Name = "_Frame3_2"
		Me._Frame3_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Frame3_2.Size = New System.Drawing.Size(121, 113)
		Me._Frame3_2.TabIndex = 294
		Me._Frame3_2.TabStop = False
		Me._Frame3_2.Text = "Stop On Error Level"
		Me.optStopOnInfoMonitoring.BackColor = System.Drawing.SystemColors.Control
		Me.optStopOnInfoMonitoring.Cursor = System.Windows.Forms.Cursors.Default
		Me.optStopOnInfoMonitoring.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optStopOnInfoMonitoring.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optStopOnInfoMonitoring.Location = New System.Drawing.Point(8, 64)
		Me.optStopOnInfoMonitoring.Name = "optStopOnInfoMonitoring"
		Me.optStopOnInfoMonitoring.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optStopOnInfoMonitoring.Size = New System.Drawing.Size(89, 17)
		Me.optStopOnInfoMonitoring.TabIndex = 299
		Me.optStopOnInfoMonitoring.TabStop = True
		Me.optStopOnInfoMonitoring.Tag = "optStopOnInfoMonitoring"
		Me.optStopOnInfoMonitoring.Text = "Info"
		Me.optStopOnInfoMonitoring.UseVisualStyleBackColor = False
		Me.optStopOnNoneMonitoring.BackColor = System.Drawing.SystemColors.Control
		Me.optStopOnNoneMonitoring.Cursor = System.Windows.Forms.Cursors.Default
		Me.optStopOnNoneMonitoring.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optStopOnNoneMonitoring.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optStopOnNoneMonitoring.Location = New System.Drawing.Point(8, 80)
		Me.optStopOnNoneMonitoring.Name = "optStopOnNoneMonitoring"
		Me.optStopOnNoneMonitoring.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optStopOnNoneMonitoring.Size = New System.Drawing.Size(73, 17)
		Me.optStopOnNoneMonitoring.TabIndex = 298
		Me.optStopOnNoneMonitoring.TabStop = True
		Me.optStopOnNoneMonitoring.Tag = "optStopOnNoneMonitoring"
		Me.optStopOnNoneMonitoring.Text = "None"
		Me.optStopOnNoneMonitoring.UseVisualStyleBackColor = False
		Me.optStopOnAlMonitoring.BackColor = System.Drawing.SystemColors.Control
		Me.optStopOnAlMonitoring.Checked = True
		Me.optStopOnAlMonitoring.Cursor = System.Windows.Forms.Cursors.Default
		Me.optStopOnAlMonitoring.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optStopOnAlMonitoring.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optStopOnAlMonitoring.Location = New System.Drawing.Point(8, 16)
		Me.optStopOnAlMonitoring.Name = "optStopOnAlMonitoring"
		Me.optStopOnAlMonitoring.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optStopOnAlMonitoring.Size = New System.Drawing.Size(81, 17)
		Me.optStopOnAlMonitoring.TabIndex = 297
		Me.optStopOnAlMonitoring.TabStop = True
		Me.optStopOnAlMonitoring.Tag = "optStopOnAlMonitoringl"
		Me.optStopOnAlMonitoring.Text = "All"
		Me.optStopOnAlMonitoring.UseVisualStyleBackColor = False
		Me.optStopOnWarningMonitoring.BackColor = System.Drawing.SystemColors.Control
		Me.optStopOnWarningMonitoring.Cursor = System.Windows.Forms.Cursors.Default
		Me.optStopOnWarningMonitoring.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optStopOnWarningMonitoring.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optStopOnWarningMonitoring.Location = New System.Drawing.Point(8, 48)
		Me.optStopOnWarningMonitoring.Name = "optStopOnWarningMonitoring"
		Me.optStopOnWarningMonitoring.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optStopOnWarningMonitoring.Size = New System.Drawing.Size(105, 17)
		Me.optStopOnWarningMonitoring.TabIndex = 296
		Me.optStopOnWarningMonitoring.TabStop = True
		Me.optStopOnWarningMonitoring.Tag = "optStopOnWarningMonitoring"
		Me.optStopOnWarningMonitoring.Text = "Warning + Higher"
		Me.optStopOnWarningMonitoring.UseVisualStyleBackColor = False
		Me.optStopOnErrorMonitoring.BackColor = System.Drawing.SystemColors.Control
		Me.optStopOnErrorMonitoring.Cursor = System.Windows.Forms.Cursors.Default
		Me.optStopOnErrorMonitoring.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optStopOnErrorMonitoring.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optStopOnErrorMonitoring.Location = New System.Drawing.Point(8, 32)
		Me.optStopOnErrorMonitoring.Name = "optStopOnErrorMonitoring"
		Me.optStopOnErrorMonitoring.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optStopOnErrorMonitoring.Size = New System.Drawing.Size(89, 17)
		Me.optStopOnErrorMonitoring.TabIndex = 295
		Me.optStopOnErrorMonitoring.TabStop = True
		Me.optStopOnErrorMonitoring.Tag = "optStopOnErrorMonitoring"
		Me.optStopOnErrorMonitoring.Text = "Error only"
		Me.optStopOnErrorMonitoring.UseVisualStyleBackColor = False
		Me._lbl_17.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_17.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_17.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_17, CType(17, Short))
		Me._lbl_17.Location = New System.Drawing.Point(24, 72)
		Me._lbl_17.Name = "_lbl_17"
		Me._lbl_17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_17.Size = New System.Drawing.Size(201, 17)
		Me._lbl_17.TabIndex = 301
		Me._lbl_17.Text = "Use this Error Stop level when Monitoring"
		Me.fraInputFileDisposition.BackColor = System.Drawing.SystemColors.Control
		Me.fraInputFileDisposition.Controls.Add(Me.optDispRenameFileWithPrefix)
		Me.fraInputFileDisposition.Controls.Add(Me.txtDispRenameFileWithPrefix)
		Me.fraInputFileDisposition.Controls.Add(Me.optDispRenameFileWithPrefixDT)
		Me.fraInputFileDisposition.Controls.Add(Me.optDispRenameFileDont)
		Me.fraInputFileDisposition.Controls.Add(Me.optDispRenameFile)
		Me.fraInputFileDisposition.Controls.Add(Me.optDispDeleteFile)
		Me.fraInputFileDisposition.Controls.Add(Me.optDispMoveFile)
		Me.fraInputFileDisposition.Controls.Add(Me.txtDispMoveToFolder)
		Me.fraInputFileDisposition.Controls.Add(Me.optDispRenameFileDone)
		Me.fraInputFileDisposition.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraInputFileDisposition.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraInputFileDisposition.Location = New System.Drawing.Point(8, 24)
		Me.fraInputFileDisposition.Name = "fraInputFileDisposition"
		Me.fraInputFileDisposition.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraInputFileDisposition.Size = New System.Drawing.Size(409, 241)
		Me.fraInputFileDisposition.TabIndex = 281
		Me.fraInputFileDisposition.TabStop = False
		Me.fraInputFileDisposition.Text = "Import File Disposition"
		Me.optDispRenameFileWithPrefix.BackColor = System.Drawing.SystemColors.Control
		Me.optDispRenameFileWithPrefix.Cursor = System.Windows.Forms.Cursors.Default
		Me.optDispRenameFileWithPrefix.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDispRenameFileWithPrefix.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDispRenameFileWithPrefix.Location = New System.Drawing.Point(178, 24)
		Me.optDispRenameFileWithPrefix.Name = "optDispRenameFileWithPrefix"
		Me.optDispRenameFileWithPrefix.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDispRenameFileWithPrefix.Size = New System.Drawing.Size(152, 19)
		Me.optDispRenameFileWithPrefix.TabIndex = 290
		Me.optDispRenameFileWithPrefix.TabStop = True
	End Sub
#End Region 
End Class
