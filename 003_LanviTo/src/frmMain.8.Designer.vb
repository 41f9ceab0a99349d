Partial Class frmMain
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponentPart9()
		Me.optItemReceipt.Size = New System.Drawing.Size(89, 15)
		Me.optItemReceipt.TabIndex = 521
		Me.optItemReceipt.TabStop = True
		Me.optItemReceipt.Tag = "optItemReceipt"
		Me.optItemReceipt.Text = "Item Receipt"
		ToolTip1.SetToolTip(Me.optItemReceipt, " (Pro Edition or Better)")
		Me.optItemReceipt.UseVisualStyleBackColor = False
		Me.optItemReceipt.Visible = False
		Me.optBillPaymentCheck.BackColor = System.Drawing.SystemColors.Control
		Me.optBillPaymentCheck.Cursor = System.Windows.Forms.Cursors.Default
		Me.optBillPaymentCheck.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optBillPaymentCheck.Location = New System.Drawing.Point(8, 51)
		Me.optBillPaymentCheck.Name = "optBillPaymentCheck"
		Me.optBillPaymentCheck.Size = New System.Drawing.Size(113, 15)
		Me.optBillPaymentCheck.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optBillPaymentCheck.TabIndex = 520
		Me.optBillPaymentCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optBillPaymentCheck.TabStop = True
		Me.optBillPaymentCheck.Tag = "optBillPaymentCheck"
		Me.optBillPaymentCheck.Text = "Bill Payment Check"
		ToolTip1.SetToolTip(Me.optBillPaymentCheck, "Add as Bill (Pro Edition or Better)")
		Me.optBillPaymentCheck.UseVisualStyleBackColor = False
		Me.optVendorCredit.BackColor = System.Drawing.SystemColors.Control
		Me.optVendorCredit.Cursor = System.Windows.Forms.Cursors.Default
		Me.optVendorCredit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optVendorCredit.Location = New System.Drawing.Point(56, 32)
		Me.optVendorCredit.Name = "optVendorCredit"
		Me.optVendorCredit.Size = New System.Drawing.Size(112, 15)
		Me.optVendorCredit.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optVendorCredit.TabIndex = 519
		Me.optVendorCredit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optVendorCredit.TabStop = True
		Me.optVendorCredit.Tag = "optVendorCredit"
		Me.optVendorCredit.Text = "Vendor Credit"
		ToolTip1.SetToolTip(Me.optVendorCredit, "Add as Bill (Pro Edition or Better)")
		Me.optVendorCredit.UseVisualStyleBackColor = False
		Me._fraTrans_1.BackColor = System.Drawing.SystemColors.Control
		Me._fraTrans_1.Controls.Add(optInvoicePayment)
		Me._fraTrans_1.Controls.Add(optReceivePayment)
		Me._fraTrans_1.Controls.Add(optCreditMemo)
		Me._fraTrans_1.Controls.Add(optSalesReceipt)
		Me._fraTrans_1.Controls.Add(optSalesOrder)
		Me._fraTrans_1.Controls.Add(optEstimate)
		Me._fraTrans_1.Controls.Add(optStatementCharges)
		Me._fraTrans_1.Controls.Add(_Label18_1)
		Me._fraTrans_1.Controls.Add(_Label18_0)
		Me._fraTrans_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraTrans_1.Location = New System.Drawing.Point(8, 16)
		Me._fraTrans_1.Name = "_fraTrans_1"
		Me._fraTrans_1.Size = New System.Drawing.Size(193, 209)
		Me._fraTrans_1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraTrans_1.TabIndex = 506
		Me._fraTrans_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraTrans_1.TabStop = False
		Me._fraTrans_1.Text = "Sales Transactions"
		Me.optInvoicePayment.BackColor = System.Drawing.SystemColors.Control
		Me.optInvoicePayment.Cursor = System.Windows.Forms.Cursors.Default
		Me.optInvoicePayment.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optInvoicePayment.Location = New System.Drawing.Point(8, 28)
		Me.optInvoicePayment.Name = "optInvoicePayment"
		Me.optInvoicePayment.Size = New System.Drawing.Size(121, 15)
		Me.optInvoicePayment.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optInvoicePayment.TabIndex = 515
		Me.optInvoicePayment.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optInvoicePayment.TabStop = True
		Me.optInvoicePayment.Tag = "optInvoicePayment"
		Me.optInvoicePayment.Text = "Invoice + Payment"
		ToolTip1.SetToolTip(Me.optInvoicePayment, "Invoice / Payment Combo. Set the Payment amount column drop down(Gold Edition or " &
        "Better)")
		Me.optInvoicePayment.UseVisualStyleBackColor = False
		Me.optReceivePayment.BackColor = System.Drawing.SystemColors.Control
		Me.optReceivePayment.Cursor = System.Windows.Forms.Cursors.Default
		Me.optReceivePayment.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optReceivePayment.Location = New System.Drawing.Point(8, 168)
		Me.optReceivePayment.Name = "optReceivePayment"
		Me.optReceivePayment.Size = New System.Drawing.Size(129, 15)
		Me.optReceivePayment.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optReceivePayment.TabIndex = 514
		Me.optReceivePayment.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optReceivePayment.TabStop = True
		Me.optReceivePayment.Tag = "optReceivePayment"
		Me.optReceivePayment.Text = "Receive Payment"
		ToolTip1.SetToolTip(Me.optReceivePayment, "Customer Payment")
		Me.optReceivePayment.UseVisualStyleBackColor = False
		Me.optCreditMemo.BackColor = System.Drawing.SystemColors.Control
		Me.optCreditMemo.Cursor = System.Windows.Forms.Cursors.Default
		Me.optCreditMemo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCreditMemo.Location = New System.Drawing.Point(8, 151)
		Me.optCreditMemo.Name = "optCreditMemo"
		Me.optCreditMemo.Size = New System.Drawing.Size(97, 15)
		Me.optCreditMemo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optCreditMemo.TabIndex = 513
		Me.optCreditMemo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optCreditMemo.TabStop = True
		Me.optCreditMemo.Tag = "optCreditMemo"
		Me.optCreditMemo.Text = "Credit Memo"
		Me.optCreditMemo.UseVisualStyleBackColor = False
		Me.optSalesReceipt.BackColor = System.Drawing.SystemColors.Control
		Me.optSalesReceipt.Cursor = System.Windows.Forms.Cursors.Default
		Me.optSalesReceipt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSalesReceipt.Location = New System.Drawing.Point(8, 45)
		Me.optSalesReceipt.Name = "optSalesReceipt"
		Me.optSalesReceipt.Size = New System.Drawing.Size(121, 15)
		Me.optSalesReceipt.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optSalesReceipt.TabIndex = 510
		Me.optSalesReceipt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optSalesReceipt.TabStop = True
		Me.optSalesReceipt.Tag = "optSalesReceipt"
		Me.optSalesReceipt.Text = "Sales (Cash) Receipt"
		Me.optSalesReceipt.UseVisualStyleBackColor = False
		Me.optSalesOrder.BackColor = System.Drawing.SystemColors.Control
		Me.optSalesOrder.Cursor = System.Windows.Forms.Cursors.Default
		Me.optSalesOrder.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSalesOrder.Location = New System.Drawing.Point(8, 115)
		Me.optSalesOrder.Name = "optSalesOrder"
		Me.optSalesOrder.Size = New System.Drawing.Size(97, 15)
		Me.optSalesOrder.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optSalesOrder.TabIndex = 509
		Me.optSalesOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optSalesOrder.TabStop = True
		Me.optSalesOrder.Tag = "optSalesOrder"
		Me.optSalesOrder.Text = "Sales Order"
		Me.optSalesOrder.UseVisualStyleBackColor = False
		Me.optEstimate.BackColor = System.Drawing.SystemColors.Control
		Me.optEstimate.Cursor = System.Windows.Forms.Cursors.Default
		Me.optEstimate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optEstimate.Location = New System.Drawing.Point(8, 98)
		Me.optEstimate.Name = "optEstimate"
		Me.optEstimate.Size = New System.Drawing.Size(81, 15)
		Me.optEstimate.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optEstimate.TabIndex = 508
		Me.optEstimate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optEstimate.TabStop = True
		Me.optEstimate.Tag = "optEstimate"
		Me.optEstimate.Text = "Estimate"
		Me.optEstimate.UseVisualStyleBackColor = False
		Me.optStatementCharges.BackColor = System.Drawing.SystemColors.Control
		Me.optStatementCharges.Cursor = System.Windows.Forms.Cursors.Default
		Me.optStatementCharges.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optStatementCharges.Location = New System.Drawing.Point(8, 62)
		Me.optStatementCharges.Name = "optStatementCharges"
		Me.optStatementCharges.Size = New System.Drawing.Size(121, 15)
		Me.optStatementCharges.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optStatementCharges.TabIndex = 507
		Me.optStatementCharges.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optStatementCharges.TabStop = True
		Me.optStatementCharges.Tag = "optStatementCharges"
		Me.optStatementCharges.Text = "Statement Charges"
		Me.optStatementCharges.UseVisualStyleBackColor = False
		Me._Label18_1.BackColor = System.Drawing.SystemColors.Control
		Me._Label18_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label18_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label18_1.Location = New System.Drawing.Point(8, 132)
		Me._Label18_1.Name = "_Label18_1"
		Me._Label18_1.Size = New System.Drawing.Size(81, 17)
		Me._Label18_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label18_1.TabIndex = 517
		Me._Label18_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label18_1.Text = "Payments/Credits"
		Me._Label18_0.BackColor = System.Drawing.SystemColors.Control
		Me._Label18_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label18_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label18_0.Location = New System.Drawing.Point(8, 79)
		Me._Label18_0.Name = "_Label18_0"
		Me._Label18_0.Size = New System.Drawing.Size(81, 17)
		Me._Label18_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label18_0.TabIndex = 516
		Me._Label18_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label18_0.Text = "Non Posting"
		Me._fraTrans_2.BackColor = System.Drawing.SystemColors.Control
		Me._fraTrans_2.Controls.Add(optCreditCardBySignNegIsCharge)
		Me._fraTrans_2.Controls.Add(optCreditCardBySignNegIsCredit)
		Me._fraTrans_2.Controls.Add(chkCreditCard)
		Me._fraTrans_2.Controls.Add(optCreditCardCredit)
		Me._fraTrans_2.Controls.Add(optCreditCardChg)
		Me._fraTrans_2.Controls.Add(optCreditCardNone)
		Me._fraTrans_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraTrans_2.Location = New System.Drawing.Point(208, 19)
		Me._fraTrans_2.Name = "_fraTrans_2"
		Me._fraTrans_2.Size = New System.Drawing.Size(233, 200)
		Me._fraTrans_2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraTrans_2.TabIndex = 445
		Me._fraTrans_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraTrans_2.TabStop = False
		Me._fraTrans_2.Text = "Credit Card Transactions"
		Me.optCreditCardBySignNegIsCharge.BackColor = System.Drawing.SystemColors.Control
		Me.optCreditCardBySignNegIsCharge.Cursor = System.Windows.Forms.Cursors.Default
		Me.optCreditCardBySignNegIsCharge.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCreditCardBySignNegIsCharge.Location = New System.Drawing.Point(8, 104)
		Me.optCreditCardBySignNegIsCharge.Name = "optCreditCardBySignNegIsCharge"
		Me.optCreditCardBySignNegIsCharge.Size = New System.Drawing.Size(129, 17)
		Me.optCreditCardBySignNegIsCharge.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optCreditCardBySignNegIsCharge.TabIndex = 451
		Me.optCreditCardBySignNegIsCharge.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optCreditCardBySignNegIsCharge.TabStop = True
		Me.optCreditCardBySignNegIsCharge.Tag = "optCreditCardBySignNegIsCharge"
		Me.optCreditCardBySignNegIsCharge.Text = "By Sign Neg Is Charge"
		ToolTip1.SetToolTip(Me.optCreditCardBySignNegIsCharge, "(For Testing Only)")
		Me.optCreditCardBySignNegIsCharge.UseVisualStyleBackColor = False
		Me.optCreditCardBySignNegIsCredit.BackColor = System.Drawing.SystemColors.Control
		Me.optCreditCardBySignNegIsCredit.Cursor = System.Windows.Forms.Cursors.Default
		Me.optCreditCardBySignNegIsCredit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCreditCardBySignNegIsCredit.Location = New System.Drawing.Point(8, 80)
		Me.optCreditCardBySignNegIsCredit.Name = "optCreditCardBySignNegIsCredit"
		Me.optCreditCardBySignNegIsCredit.Size = New System.Drawing.Size(129, 17)
		Me.optCreditCardBySignNegIsCredit.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optCreditCardBySignNegIsCredit.TabIndex = 450
		Me.optCreditCardBySignNegIsCredit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optCreditCardBySignNegIsCredit.TabStop = True
		Me.optCreditCardBySignNegIsCredit.Tag = "optCreditCardBySignNegIsCredit"
		Me.optCreditCardBySignNegIsCredit.Text = "By Sign Neg Is Credit"
		ToolTip1.SetToolTip(Me.optCreditCardBySignNegIsCredit, "(For Testing Only)")
		Me.optCreditCardBySignNegIsCredit.UseVisualStyleBackColor = False
		Me.chkCreditCard.BackColor = System.Drawing.SystemColors.Control
		Me.chkCreditCard.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkCreditCard.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCreditCard.Location = New System.Drawing.Point(8, 16)
		Me.chkCreditCard.Name = "chkCreditCard"
		Me.chkCreditCard.Size = New System.Drawing.Size(97, 17)
		Me.chkCreditCard.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkCreditCard.TabIndex = 449
		Me.chkCreditCard.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkCreditCard.Tag = "chkCreditCard"
		Me.chkCreditCard.Text = "Credit Cards"
		ToolTip1.SetToolTip(Me.chkCreditCard, "Credit Card Charges and Credits")
		Me.chkCreditCard.UseVisualStyleBackColor = False
		Me.chkCreditCard.Visible = False
		Me.optCreditCardCredit.BackColor = System.Drawing.SystemColors.Control
		Me.optCreditCardCredit.Cursor = System.Windows.Forms.Cursors.Default
		Me.optCreditCardCredit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCreditCardCredit.Location = New System.Drawing.Point(8, 56)
		Me.optCreditCardCredit.Name = "optCreditCardCredit"
		Me.optCreditCardCredit.Size = New System.Drawing.Size(73, 17)
		Me.optCreditCardCredit.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optCreditCardCredit.TabIndex = 448
		Me.optCreditCardCredit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optCreditCardCredit.TabStop = True
		Me.optCreditCardCredit.Tag = "optCreditCardCredit"
		Me.optCreditCardCredit.Text = "Credit"
		ToolTip1.SetToolTip(Me.optCreditCardCredit, "(For Testing Only)")
		Me.optCreditCardCredit.UseVisualStyleBackColor = False
		Me.optCreditCardChg.BackColor = System.Drawing.SystemColors.Control
		Me.optCreditCardChg.Cursor = System.Windows.Forms.Cursors.Default
		Me.optCreditCardChg.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCreditCardChg.Location = New System.Drawing.Point(8, 32)
		Me.optCreditCardChg.Name = "optCreditCardChg"
		Me.optCreditCardChg.Size = New System.Drawing.Size(73, 17)
		Me.optCreditCardChg.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optCreditCardChg.TabIndex = 447
		Me.optCreditCardChg.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optCreditCardChg.TabStop = True
		Me.optCreditCardChg.Tag = "optCreditCardChg"
		Me.optCreditCardChg.Text = "Charge"
		Me.optCreditCardChg.UseVisualStyleBackColor = False
		Me.optCreditCardNone.BackColor = System.Drawing.SystemColors.Control
		Me.optCreditCardNone.Checked = True
		Me.optCreditCardNone.Cursor = System.Windows.Forms.Cursors.Default
		Me.optCreditCardNone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCreditCardNone.Location = New System.Drawing.Point(8, 136)
		Me.optCreditCardNone.Name = "optCreditCardNone"
		Me.optCreditCardNone.Size = New System.Drawing.Size(113, 17)
		Me.optCreditCardNone.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optCreditCardNone.TabIndex = 446
		Me.optCreditCardNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optCreditCardNone.TabStop = True
		Me.optCreditCardNone.Tag = "optCreditCardNone"
		Me.optCreditCardNone.Text = "None"
		Me.optCreditCardNone.UseVisualStyleBackColor = False
		Me._fraTrans_5.BackColor = System.Drawing.SystemColors.Control
		Me._fraTrans_5.Controls.Add(optTimeTracking)
		Me._fraTrans_5.Controls.Add(optOtherNone)
		Me._fraTrans_5.Controls.Add(optTransfer)
		Me._fraTrans_5.Controls.Add(optDeposit)
		Me._fraTrans_5.Controls.Add(_chks_12)
		Me._fraTrans_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraTrans_5.Location = New System.Drawing.Point(6, 384)
		Me._fraTrans_5.Name = "_fraTrans_5"
		Me._fraTrans_5.Size = New System.Drawing.Size(193, 137)
		Me._fraTrans_5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraTrans_5.TabIndex = 416
		Me._fraTrans_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraTrans_5.TabStop = False
		Me._fraTrans_5.Text = "Other Transactions"
		Me.optTimeTracking.BackColor = System.Drawing.SystemColors.Control
		Me.optTimeTracking.Cursor = System.Windows.Forms.Cursors.Default
		Me.optTimeTracking.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optTimeTracking.Location = New System.Drawing.Point(8, 64)
		Me.optTimeTracking.Name = "optTimeTracking"
		Me.optTimeTracking.Size = New System.Drawing.Size(97, 15)
		Me.optTimeTracking.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optTimeTracking.TabIndex = 443
		Me.optTimeTracking.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optTimeTracking.TabStop = True
		Me.optTimeTracking.Tag = "optTimeTracking"
		Me.optTimeTracking.Text = "Time Tracking"
		ToolTip1.SetToolTip(Me.optTimeTracking, "Enter Time Tracking Records (Pro Edition or Better)")
		Me.optTimeTracking.UseVisualStyleBackColor = False
		Me.optOtherNone.BackColor = System.Drawing.SystemColors.Control
		Me.optOtherNone.Checked = True
		Me.optOtherNone.Cursor = System.Windows.Forms.Cursors.Default
		Me.optOtherNone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optOtherNone.Location = New System.Drawing.Point(8, 88)
		Me.optOtherNone.Name = "optOtherNone"
		Me.optOtherNone.Size = New System.Drawing.Size(65, 15)
		Me.optOtherNone.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optOtherNone.TabIndex = 431
		Me.optOtherNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optOtherNone.TabStop = True
		Me.optOtherNone.Tag = "optOtherNone"
		Me.optOtherNone.Text = "None"
		Me.optOtherNone.UseVisualStyleBackColor = False
		Me.optTransfer.BackColor = System.Drawing.SystemColors.Control
		Me.optTransfer.Cursor = System.Windows.Forms.Cursors.Default
		Me.optTransfer.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optTransfer.Location = New System.Drawing.Point(8, 40)
		Me.optTransfer.Name = "optTransfer"
		Me.optTransfer.Size = New System.Drawing.Size(65, 15)
		Me.optTransfer.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optTransfer.TabIndex = 430
		Me.optTransfer.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optTransfer.TabStop = True
		Me.optTransfer.Tag = "optTransfer"
		Me.optTransfer.Text = "Transfer"
		ToolTip1.SetToolTip(Me.optTransfer, " (Pro Edition or Better) (For Testing Only)")
		Me.optTransfer.UseVisualStyleBackColor = False
		Me.optTransfer.Visible = False
		Me.optDeposit.BackColor = System.Drawing.SystemColors.Control
		Me.optDeposit.Cursor = System.Windows.Forms.Cursors.Default
		Me.optDeposit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDeposit.Location = New System.Drawing.Point(8, 16)
		Me.optDeposit.Name = "optDeposit"
		Me.optDeposit.Size = New System.Drawing.Size(65, 15)
		Me.optDeposit.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDeposit.TabIndex = 429
		Me.optDeposit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDeposit.TabStop = True
		Me.optDeposit.Tag = "optDeposit"
		Me.optDeposit.Text = "Deposit"
		ToolTip1.SetToolTip(Me.optDeposit, "(Pro Edition or Better) (For Testing Only)")
		Me.optDeposit.UseVisualStyleBackColor = False
		Me.optDeposit.Visible = False
		Me._chks_12.BackColor = System.Drawing.SystemColors.Control
		Me._chks_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._chks_12.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chks_12.Location = New System.Drawing.Point(8, 16)
		Me._chks_12.Name = "_chks_12"
		Me._chks_12.Size = New System.Drawing.Size(113, 15)
		Me._chks_12.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chks_12.TabIndex = 417
		Me._chks_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chks_12.Tag = "chks"
		Me._chks_12.Text = "General Journal"
		ToolTip1.SetToolTip(Me._chks_12, "Create a Journal Entries Also")
		Me._chks_12.UseVisualStyleBackColor = False
		Me._fraTrans_3.BackColor = System.Drawing.SystemColors.Control
		Me._fraTrans_3.Controls.Add(optListNone)
		Me._fraTrans_3.Controls.Add(optItemAssmb)
		Me._fraTrans_3.Controls.Add(optItems)
		Me._fraTrans_3.Controls.Add(optVendors)
		Me._fraTrans_3.Controls.Add(optCustomers)
		Me._fraTrans_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraTrans_3.Location = New System.Drawing.Point(200, 224)
		Me._fraTrans_3.Name = "_fraTrans_3"
		Me._fraTrans_3.Size = New System.Drawing.Size(233, 129)
		Me._fraTrans_3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraTrans_3.TabIndex = 410
		Me._fraTrans_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraTrans_3.TabStop = False
		Me._fraTrans_3.Text = "Lists (not part of trans)"
		Me.optListNone.BackColor = System.Drawing.SystemColors.Control
		Me.optListNone.Checked = True
		Me.optListNone.Cursor = System.Windows.Forms.Cursors.Default
		Me.optListNone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optListNone.Location = New System.Drawing.Point(8, 88)
		Me.optListNone.Name = "optListNone"
		Me.optListNone.Size = New System.Drawing.Size(49, 17)
		Me.optListNone.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optListNone.TabIndex = 425
		Me.optListNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optListNone.TabStop = True
		Me.optListNone.Tag = "OptListNone"
		Me.optListNone.Text = "None"
		Me.optListNone.UseVisualStyleBackColor = False
		Me.optItemAssmb.BackColor = System.Drawing.SystemColors.Control
		Me.optItemAssmb.Cursor = System.Windows.Forms.Cursors.Default
		Me.optItemAssmb.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optItemAssmb.Location = New System.Drawing.Point(8, 64)
		Me.optItemAssmb.Name = "optItemAssmb"
		Me.optItemAssmb.Size = New System.Drawing.Size(105, 17)
		Me.optItemAssmb.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optItemAssmb.TabIndex = 414
		Me.optItemAssmb.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optItemAssmb.TabStop = True
		Me.optItemAssmb.Tag = "optItemAssmb"
		Me.optItemAssmb.Text = "Item Assemblies"
		Me.optItemAssmb.UseVisualStyleBackColor = False
		Me.optItems.BackColor = System.Drawing.SystemColors.Control
		Me.optItems.Cursor = System.Windows.Forms.Cursors.Default
		Me.optItems.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optItems.Location = New System.Drawing.Point(8, 48)
		Me.optItems.Name = "optItems"
		Me.optItems.Size = New System.Drawing.Size(65, 17)
		Me.optItems.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optItems.TabIndex = 413
		Me.optItems.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optItems.TabStop = True
		Me.optItems.Tag = "optItems"
		Me.optItems.Text = "Items"
		Me.optItems.UseVisualStyleBackColor = False
		Me.optVendors.BackColor = System.Drawing.SystemColors.Control
		Me.optVendors.Cursor = System.Windows.Forms.Cursors.Default
		Me.optVendors.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optVendors.Location = New System.Drawing.Point(8, 32)
		Me.optVendors.Name = "optVendors"
		Me.optVendors.Size = New System.Drawing.Size(81, 17)
		Me.optVendors.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optVendors.TabIndex = 412
		Me.optVendors.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optVendors.TabStop = True
		Me.optVendors.Tag = "optVendors"
		Me.optVendors.Text = "Vendors"
		Me.optVendors.UseVisualStyleBackColor = False
		Me.optCustomers.BackColor = System.Drawing.SystemColors.Control
		Me.optCustomers.Cursor = System.Windows.Forms.Cursors.Default
		Me.optCustomers.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCustomers.Location = New System.Drawing.Point(8, 16)
		Me.optCustomers.Name = "optCustomers"
		Me.optCustomers.Size = New System.Drawing.Size(81, 17)
		Me.optCustomers.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optCustomers.TabIndex = 411
		Me.optCustomers.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optCustomers.TabStop = True
		Me.optCustomers.Tag = "optCustomers"
		Me.optCustomers.Text = "Customers"
		Me.optCustomers.UseVisualStyleBackColor = False
		Me._fraTrans_4.BackColor = System.Drawing.SystemColors.Control
		Me._fraTrans_4.Controls.Add(optInvAdjAdd)
		Me._fraTrans_4.Controls.Add(optInvAdjSubtract)
		Me._fraTrans_4.Controls.Add(optInvAdjReplace)
		Me._fraTrans_4.Controls.Add(txtAccntInvAdj)
		Me._fraTrans_4.Controls.Add(chkInventoryAdjustments)
		Me._fraTrans_4.Controls.Add(cboAccntInvAdj)
		Me._fraTrans_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraTrans_4.Location = New System.Drawing.Point(200, 352)
		Me._fraTrans_4.Name = "_fraTrans_4"
		Me._fraTrans_4.Size = New System.Drawing.Size(233, 137)
		Me._fraTrans_4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraTrans_4.TabIndex = 107
		Me._fraTrans_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraTrans_4.TabStop = False
		Me._fraTrans_4.Text = "Inventory Adjust Transactions"
		ToolTip1.SetToolTip(Me._fraTrans_4, "(Pro Edition or Better)")
		Me.optInvAdjAdd.BackColor = System.Drawing.SystemColors.Control
		Me.optInvAdjAdd.Cursor = System.Windows.Forms.Cursors.Default
		Me.optInvAdjAdd.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optInvAdjAdd.Location = New System.Drawing.Point(8, 32)
		Me.optInvAdjAdd.Name = "optInvAdjAdd"
		Me.optInvAdjAdd.Size = New System.Drawing.Size(49, 17)
		Me.optInvAdjAdd.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optInvAdjAdd.TabIndex = 113
		Me.optInvAdjAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optInvAdjAdd.TabStop = True
		Me.optInvAdjAdd.Tag = "optInvAdjAdd"
		Me.optInvAdjAdd.Text = "Add"
		ToolTip1.SetToolTip(Me.optInvAdjAdd, "Add to Qty")
		Me.optInvAdjAdd.UseVisualStyleBackColor = False
		Me.optInvAdjSubtract.BackColor = System.Drawing.SystemColors.Control
		Me.optInvAdjSubtract.Cursor = System.Windows.Forms.Cursors.Default
		Me.optInvAdjSubtract.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optInvAdjSubtract.Location = New System.Drawing.Point(88, 16)
		Me.optInvAdjSubtract.Name = "optInvAdjSubtract"
		Me.optInvAdjSubtract.Size = New System.Drawing.Size(65, 17)
		Me.optInvAdjSubtract.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optInvAdjSubtract.TabIndex = 112
		Me.optInvAdjSubtract.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optInvAdjSubtract.TabStop = True
		Me.optInvAdjSubtract.Tag = "optInvAdjSubtract"
		Me.optInvAdjSubtract.Text = "Subtract"
		ToolTip1.SetToolTip(Me.optInvAdjSubtract, "Subtracts from Qty")
		Me.optInvAdjSubtract.UseVisualStyleBackColor = False
		Me.optInvAdjReplace.BackColor = System.Drawing.SystemColors.Control
		Me.optInvAdjReplace.Checked = True
		Me.optInvAdjReplace.Cursor = System.Windows.Forms.Cursors.Default
		Me.optInvAdjReplace.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optInvAdjReplace.Location = New System.Drawing.Point(8, 16)
		Me.optInvAdjReplace.Name = "optInvAdjReplace"
		Me.optInvAdjReplace.Size = New System.Drawing.Size(65, 17)
		Me.optInvAdjReplace.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optInvAdjReplace.TabIndex = 111
		Me.optInvAdjReplace.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optInvAdjReplace.TabStop = True
		Me.optInvAdjReplace.Tag = "optInvAdjReplace"
		Me.optInvAdjReplace.Text = "Replace"
		ToolTip1.SetToolTip(Me.optInvAdjReplace, "Replaces Qty")
		Me.optInvAdjReplace.UseVisualStyleBackColor = False
		Me.txtAccntInvAdj.AcceptsReturn = True
		Me.txtAccntInvAdj.BackColor = System.Drawing.SystemColors.Window
		Me.txtAccntInvAdj.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAccntInvAdj.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAccntInvAdj.Location = New System.Drawing.Point(8, 72)
		Me.txtAccntInvAdj.MaxLength = 0
		Me.txtAccntInvAdj.Name = "txtAccntInvAdj"
		Me.txtAccntInvAdj.Size = New System.Drawing.Size(137, 20)
		Me.txtAccntInvAdj.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAccntInvAdj.TabIndex = 110
		Me.txtAccntInvAdj.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAccntInvAdj.Tag = "txtAccntInvAdj"
		Me.txtAccntInvAdj.Text = "Inv Adj"
		ToolTip1.SetToolTip(Me.txtAccntInvAdj, "The account to charge the adjustmet (Pro Edition or Better)")
		Me.chkInventoryAdjustments.BackColor = System.Drawing.SystemColors.Control
		Me.chkInventoryAdjustments.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkInventoryAdjustments.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkInventoryAdjustments.Location = New System.Drawing.Point(8, 48)
		Me.chkInventoryAdjustments.Name = "chkInventoryAdjustments"
		Me.chkInventoryAdjustments.Size = New System.Drawing.Size(153, 25)
		Me.chkInventoryAdjustments.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkInventoryAdjustments.TabIndex = 109
		Me.chkInventoryAdjustments.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkInventoryAdjustments.Tag = "chkInventoryAdjustments"
		Me.chkInventoryAdjustments.Text = "Do Inv Adj  use account below or must be in file"
		ToolTip1.SetToolTip(Me.chkInventoryAdjustments, "(Pro Edition or Better)")
		Me.chkInventoryAdjustments.UseVisualStyleBackColor = False
		Me.cboAccntInvAdj.BackColor = System.Drawing.SystemColors.Window
		Me.cboAccntInvAdj.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboAccntInvAdj.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboAccntInvAdj.Location = New System.Drawing.Point(8, 88)
		Me.cboAccntInvAdj.Name = "cboAccntInvAdj"
		Me.cboAccntInvAdj.Size = New System.Drawing.Size(121, 22)
		Me.cboAccntInvAdj.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboAccntInvAdj.TabIndex = 108
		Me.cboAccntInvAdj.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboAccntInvAdj.Text = "cboAccntInvAdj"
		ToolTip1.SetToolTip(Me.cboAccntInvAdj, "The account to charge the adjustmet (Pro Edition or Better) (For Testing Only)")
		Me.cboAccntInvAdj.Visible = False
		Me._fraTrans_6.BackColor = System.Drawing.SystemColors.Control
		Me._fraTrans_6.Controls.Add(optRPApplyNot)
		Me._fraTrans_6.Controls.Add(chkRPDoPartialPayments)
		Me._fraTrans_6.Controls.Add(chkRPCombineRowsInto1)
		Me._fraTrans_6.Controls.Add(_chkPaymentARAccnt_1)
		Me._fraTrans_6.Controls.Add(_chkPaymentARAccnt_0)
		Me._fraTrans_6.Controls.Add(chkRPChangeSign)
		Me._fraTrans_6.Controls.Add(txtRPDaysBack)
		Me._fraTrans_6.Controls.Add(chkRPMulti)
		Me._fraTrans_6.Controls.Add(chkRPMultiDoMatchingAmtsFirst)
		Me._fraTrans_6.Controls.Add(optRPApplyByAmt)
		Me._fraTrans_6.Controls.Add(optRPApplyByTrans)
		Me._fraTrans_6.Controls.Add(optRPApplyAuto)
		Me._fraTrans_6.Controls.Add(optRPApplyAutoBySPL)
		Me._fraTrans_6.Controls.Add(_lbl_74)
		Me._fraTrans_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraTrans_6.Location = New System.Drawing.Point(447, 23)
		Me._fraTrans_6.Name = "_fraTrans_6"
		Me._fraTrans_6.Size = New System.Drawing.Size(297, 330)
		Me._fraTrans_6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraTrans_6.TabIndex = 100
		Me._fraTrans_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraTrans_6.TabStop = False
		Me._fraTrans_6.Text = "Receive Payments Apply"
		Me.optRPApplyNot.BackColor = System.Drawing.SystemColors.Control
		Me.optRPApplyNot.Cursor = System.Windows.Forms.Cursors.Default
		Me.optRPApplyNot.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optRPApplyNot.Location = New System.Drawing.Point(120, 32)
		Me.optRPApplyNot.Name = "optRPApplyNot"
		Me.optRPApplyNot.Size = New System.Drawing.Size(89, 17)
		Me.optRPApplyNot.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optRPApplyNot.TabIndex = 423
		Me.optRPApplyNot.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optRPApplyNot.TabStop = True
		Me.optRPApplyNot.Tag = "optRPApplyNot"
		Me.optRPApplyNot.Text = "Do Not Apply"
		ToolTip1.SetToolTip(Me.optRPApplyNot, "Do not apply - leave as unapplied credit (Pro Edition or Better) (For Testing On" &
        "ly)")
		Me.optRPApplyNot.UseVisualStyleBackColor = False
		Me.chkRPDoPartialPayments.BackColor = System.Drawing.SystemColors.Control
		Me.chkRPDoPartialPayments.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkRPDoPartialPayments.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRPDoPartialPayments.Location = New System.Drawing.Point(120, 88)
		Me.chkRPDoPartialPayments.Name = "chkRPDoPartialPayments"
		Me.chkRPDoPartialPayments.Size = New System.Drawing.Size(89, 37)
		Me.chkRPDoPartialPayments.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRPDoPartialPayments.TabIndex = 367
		Me.chkRPDoPartialPayments.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkRPDoPartialPayments.Tag = "chkRPDoPartialPayments"
		Me.chkRPDoPartialPayments.Text = "Do Partial Payments (By Trans)"
		ToolTip1.SetToolTip(Me.chkRPDoPartialPayments, "If unchecked the Payment must be an exact match (Pro Edition or Better)")
		Me.chkRPDoPartialPayments.UseVisualStyleBackColor = False
		Me.chkRPCombineRowsInto1.BackColor = System.Drawing.SystemColors.Control
		Me.chkRPCombineRowsInto1.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkRPCombineRowsInto1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRPCombineRowsInto1.Location = New System.Drawing.Point(8, 208)
		Me.chkRPCombineRowsInto1.Name = "chkRPCombineRowsInto1"
		Me.chkRPCombineRowsInto1.Size = New System.Drawing.Size(161, 17)
		Me.chkRPCombineRowsInto1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRPCombineRowsInto1.TabIndex = 338
		Me.chkRPCombineRowsInto1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkRPCombineRowsInto1.Tag = "chkRPCombineRowsInto1"
		Me.chkRPCombineRowsInto1.Text = "Combine rows into 1 payment"
		ToolTip1.SetToolTip(Me.chkRPCombineRowsInto1, "Combine rows into 1 payment (Not Recommended)")
		Me.chkRPCombineRowsInto1.UseVisualStyleBackColor = False
		Me.chkRPCombineRowsInto1.Visible = False
		Me._chkPaymentARAccnt_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkPaymentARAccnt_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkPaymentARAccnt_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkPaymentARAccnt_1.Location = New System.Drawing.Point(8, 256)
		Me._chkPaymentARAccnt_1.Name = "_chkPaymentARAccnt_1"
		Me._chkPaymentARAccnt_1.Size = New System.Drawing.Size(153, 21)
		Me._chkPaymentARAccnt_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkPaymentARAccnt_1.TabIndex = 335
		Me._chkPaymentARAccnt_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkPaymentARAccnt_1.Tag = "chkPaymentARAccnt"
		Me._chkPaymentARAccnt_1.Text = "Use AR Account below"
		ToolTip1.SetToolTip(Me._chkPaymentARAccnt_1, "Use AR Accnt below (If Blank then will let QB decide)")
		Me._chkPaymentARAccnt_1.UseVisualStyleBackColor = False
		Me._chkPaymentARAccnt_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkPaymentARAccnt_0.Checked = True
		Me._chkPaymentARAccnt_0.CheckState = System.Windows.Forms.CheckState.Checked
		Me._chkPaymentARAccnt_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkPaymentARAccnt_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkPaymentARAccnt_0.Location = New System.Drawing.Point(8, 232)
		Me._chkPaymentARAccnt_0.Name = "_chkPaymentARAccnt_0"
		Me._chkPaymentARAccnt_0.Size = New System.Drawing.Size(201, 21)
		Me._chkPaymentARAccnt_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkPaymentARAccnt_0.TabIndex = 334
		Me._chkPaymentARAccnt_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkPaymentARAccnt_0.Tag = "chkPaymentARAccnt"
		Me._chkPaymentARAccnt_0.Text = "Force Match ARAccnt To Invoice"
		ToolTip1.SetToolTip(Me._chkPaymentARAccnt_0, "Payments must be the same AR Accnt as invoice - this will force it")
		Me._chkPaymentARAccnt_0.UseVisualStyleBackColor = False
		Me.chkRPChangeSign.BackColor = System.Drawing.SystemColors.Control
		Me.chkRPChangeSign.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkRPChangeSign.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRPChangeSign.Location = New System.Drawing.Point(120, 128)
		Me.chkRPChangeSign.Name = "chkRPChangeSign"
		Me.chkRPChangeSign.Size = New System.Drawing.Size(89, 25)
		Me.chkRPChangeSign.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRPChangeSign.TabIndex = 308
		Me.chkRPChangeSign.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkRPChangeSign.Tag = "chkRPChangeSign"
		Me.chkRPChangeSign.Text = "Change Amt Sign"
		ToolTip1.SetToolTip(Me.chkRPChangeSign, "Change the amount sign from Negative to Positive - The amount should be positive")
		Me.chkRPChangeSign.UseVisualStyleBackColor = False
		Me.txtRPDaysBack.AcceptsReturn = True
		Me.txtRPDaysBack.BackColor = System.Drawing.SystemColors.Window
		Me.txtRPDaysBack.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtRPDaysBack.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtRPDaysBack.Location = New System.Drawing.Point(64, 168)
		Me.txtRPDaysBack.MaxLength = 0
		Me.txtRPDaysBack.Name = "txtRPDaysBack"
		Me.txtRPDaysBack.Size = New System.Drawing.Size(41, 20)
		Me.txtRPDaysBack.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtRPDaysBack.TabIndex = 126
		Me.txtRPDaysBack.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtRPDaysBack.Tag = "txtRPDaysBack"
		ToolTip1.SetToolTip(Me.txtRPDaysBack, "Limits the search back for perfomance")
		Me.chkRPMulti.BackColor = System.Drawing.SystemColors.Control
		Me.chkRPMulti.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkRPMulti.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRPMulti.Location = New System.Drawing.Point(8, 104)
		Me.chkRPMulti.Name = "chkRPMulti"
		Me.chkRPMulti.Size = New System.Drawing.Size(73, 25)
		Me.chkRPMulti.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRPMulti.TabIndex = 125
		Me.chkRPMulti.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkRPMulti.Tag = "chkRPMulti"
		Me.chkRPMulti.Text = "Multi Apply (By Amt)"
		ToolTip1.SetToolTip(Me.chkRPMulti, "Apply to Multiple invoices by Amount (Pro Edition or Better)")
		Me.chkRPMulti.UseVisualStyleBackColor = False
		Me.chkRPMultiDoMatchingAmtsFirst.BackColor = System.Drawing.SystemColors.Control
		Me.chkRPMultiDoMatchingAmtsFirst.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkRPMultiDoMatchingAmtsFirst.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRPMultiDoMatchingAmtsFirst.Location = New System.Drawing.Point(8, 56)
		Me.chkRPMultiDoMatchingAmtsFirst.Name = "chkRPMultiDoMatchingAmtsFirst"
		Me.chkRPMultiDoMatchingAmtsFirst.Size = New System.Drawing.Size(97, 41)
		Me.chkRPMultiDoMatchingAmtsFirst.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRPMultiDoMatchingAmtsFirst.TabIndex = 124
		Me.chkRPMultiDoMatchingAmtsFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkRPMultiDoMatchingAmtsFirst.Tag = "chkRPMultiDoMatchingAmtsFirst"
		Me.chkRPMultiDoMatchingAmtsFirst.Text = "Do ALL Matching Amts first else date"
		ToolTip1.SetToolTip(Me.chkRPMultiDoMatchingAmtsFirst, "When doing Amount Matching Do ALL equal amounts first")
		Me.chkRPMultiDoMatchingAmtsFirst.UseVisualStyleBackColor = False
		Me.optRPApplyByAmt.BackColor = System.Drawing.SystemColors.Control
		Me.optRPApplyByAmt.Cursor = System.Windows.Forms.Cursors.Default
		Me.optRPApplyByAmt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optRPApplyByAmt.Location = New System.Drawing.Point(8, 32)
		Me.optRPApplyByAmt.Name = "optRPApplyByAmt"
		Me.optRPApplyByAmt.Size = New System.Drawing.Size(73, 17)
		Me.optRPApplyByAmt.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optRPApplyByAmt.TabIndex = 123
		Me.optRPApplyByAmt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optRPApplyByAmt.TabStop = True
		Me.optRPApplyByAmt.Tag = "optRPApplyByAmt"
		Me.optRPApplyByAmt.Text = "By Amount"
		ToolTip1.SetToolTip(Me.optRPApplyByAmt, "Pay an Invoice matching Amounts (Pro Edition or Better)")
		Me.optRPApplyByAmt.UseVisualStyleBackColor = False
		Me.optRPApplyByTrans.BackColor = System.Drawing.SystemColors.Control
		Me.optRPApplyByTrans.Cursor = System.Windows.Forms.Cursors.Default
		Me.optRPApplyByTrans.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optRPApplyByTrans.Location = New System.Drawing.Point(120, 16)
		Me.optRPApplyByTrans.Name = "optRPApplyByTrans"
		Me.optRPApplyByTrans.Size = New System.Drawing.Size(73, 17)
		Me.optRPApplyByTrans.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optRPApplyByTrans.TabIndex = 103
		Me.optRPApplyByTrans.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optRPApplyByTrans.TabStop = True
		Me.optRPApplyByTrans.Tag = "optRPApplyByTrans"
		Me.optRPApplyByTrans.Text = "By Trans"
		ToolTip1.SetToolTip(Me.optRPApplyByTrans, "Pay an Invoice Ref # (Pro Edition or Better)")
		Me.optRPApplyByTrans.UseVisualStyleBackColor = False
		Me.optRPApplyAuto.BackColor = System.Drawing.SystemColors.Control
		Me.optRPApplyAuto.Checked = True
		Me.optRPApplyAuto.Cursor = System.Windows.Forms.Cursors.Default
		Me.optRPApplyAuto.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optRPApplyAuto.Location = New System.Drawing.Point(8, 16)
		Me.optRPApplyAuto.Name = "optRPApplyAuto"
		Me.optRPApplyAuto.Size = New System.Drawing.Size(49, 17)
		Me.optRPApplyAuto.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optRPApplyAuto.TabIndex = 102
		Me.optRPApplyAuto.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optRPApplyAuto.TabStop = True
		Me.optRPApplyAuto.Tag = "optRPApplyAuto"
		Me.optRPApplyAuto.Text = "Auto"
		Me.optRPApplyAuto.UseVisualStyleBackColor = False
		Me.optRPApplyAutoBySPL.BackColor = System.Drawing.SystemColors.Control
		Me.optRPApplyAutoBySPL.Cursor = System.Windows.Forms.Cursors.Default
		Me.optRPApplyAutoBySPL.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optRPApplyAutoBySPL.Location = New System.Drawing.Point(120, 48)
		Me.optRPApplyAutoBySPL.Name = "optRPApplyAutoBySPL"
		Me.optRPApplyAutoBySPL.Size = New System.Drawing.Size(81, 25)
		Me.optRPApplyAutoBySPL.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optRPApplyAutoBySPL.TabIndex = 101
		Me.optRPApplyAutoBySPL.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optRPApplyAutoBySPL.TabStop = True
		Me.optRPApplyAutoBySPL.Tag = "optRPApplyAutoBySPL"
		Me.optRPApplyAutoBySPL.Text = "Auto By SPL"
		ToolTip1.SetToolTip(Me.optRPApplyAutoBySPL, "(For Testing Only)")
		Me.optRPApplyAutoBySPL.UseVisualStyleBackColor = False
		Me.optRPApplyAutoBySPL.Visible = False
		Me._lbl_74.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_74.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_74.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lbl_74.Location = New System.Drawing.Point(8, 136)
		Me._lbl_74.Name = "_lbl_74"
		Me._lbl_74.Size = New System.Drawing.Size(89, 41)
		Me._lbl_74.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_74.TabIndex = 127
		Me._lbl_74.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_74.Text = "Check Days back from Payment Date"
		Me.TabPage13.BackColor = System.Drawing.SystemColors.Control
		Me.TabPage13.Controls.Add(GroupBox4)
		Me.TabPage13.Location = New System.Drawing.Point(4, 22)
		Me.TabPage13.Name = "TabPage13"
		Me.TabPage13.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage13.Size = New System.Drawing.Size(799, 568)
		Me.TabPage13.TabIndex = 12
		Me.TabPage13.Text = "TabPage13"
		Me.GroupBox4.Controls.Add(cboSheet)
		Me.GroupBox4.Controls.Add(fraMappingRows)
		Me.GroupBox4.Controls.Add(cboProfiles)
		Me.GroupBox4.Controls.Add(cmdDeleteCompany)
		Me.GroupBox4.Controls.Add(cboAccntARPayments)
		Me.GroupBox4.Controls.Add(cboCompanyCurr)
		Me.GroupBox4.Controls.Add(cmdProfileDelete)
		Me.GroupBox4.Controls.Add(cmdProfileAdd)
		Me.GroupBox4.Controls.Add(filProfiles)
		Me.GroupBox4.Controls.Add(GroupBox5)
		Me.GroupBox4.Controls.Add(Label5)
		Me.GroupBox4.Controls.Add(cboQBCountry)
		Me.GroupBox4.Controls.Add(ComboBox1)
		Me.GroupBox4.Controls.Add(CheckBox1)
		Me.GroupBox4.Controls.Add(CheckBox2)
		Me.GroupBox4.Controls.Add(lstPaymentCreditOptions)
		Me.GroupBox4.Controls.Add(_cboCustomer_0)
		Me.GroupBox4.Controls.Add(chkCustomerSorted)
		Me.GroupBox4.Controls.Add(_cboCustomer_1)
		Me.GroupBox4.Location = New System.Drawing.Point(6, 6)
		Me.GroupBox4.Name = "GroupBox4"
		Me.GroupBox4.Size = New System.Drawing.Size(845, 421)
		Me.GroupBox4.TabIndex = 0
		Me.GroupBox4.TabStop = False
		Me.GroupBox4.Text = "GroupBox4"
		Me.cboSheet.FormattingEnabled = True
		Me.cboSheet.Location = New System.Drawing.Point(341, 200)
		Me.cboSheet.Name = "cboSheet"
		Me.cboSheet.Size = New System.Drawing.Size(163, 21)
		Me.cboSheet.TabIndex = 617
		Me.cboSheet.Tag = ""
		ToolTip1.SetToolTip(Me.cboSheet, "List of Sheets for the selected file when opened")
		Me.fraMappingRows.BackColor = System.Drawing.SystemColors.Control
		Me.fraMappingRows.Controls.Add(txtRowStart)
		Me.fraMappingRows.Controls.Add(txtMaxBlankRows)
		Me.fraMappingRows.Controls.Add(txtRowHeader)
		Me.fraMappingRows.Controls.Add(_lbl_13)
		Me.fraMappingRows.Controls.Add(_lbl_12)
		Me.fraMappingRows.Controls.Add(_lbl_7)
		Me.fraMappingRows.Cursor = System.Windows.Forms.Cursors.Default
		Me.fraMappingRows.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraMappingRows.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraMappingRows.Location = New System.Drawing.Point(494, 95)
		Me.fraMappingRows.Name = "fraMappingRows"
		Me.fraMappingRows.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraMappingRows.Size = New System.Drawing.Size(273, 73)
		Me.fraMappingRows.TabIndex = 566
		'
		'txtRowStart
		'
		Me.txtRowStart.AcceptsReturn = True
		Me.txtRowStart.BackColor = System.Drawing.SystemColors.Window
		Me.txtRowStart.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtRowStart.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtRowStart.Location = New System.Drawing.Point(88, 40)
		Me.txtRowStart.MaxLength = 0
		Me.txtRowStart.Name = "txtRowStart"
		Me.txtRowStart.Size = New System.Drawing.Size(33, 20)
		Me.txtRowStart.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtRowStart.TabIndex = 543
		Me.txtRowStart.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtRowStart.Tag = "txtRowStart"
	End Sub
#End Region
End Class
