Partial Class frmSettings
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart5()
		Me.chkFldEnhance.SetIndex(_chkFldEnhance_0, CType(0, Short))
		Me._chkFldEnhance_0.Location = New System.Drawing.Point(288, 32)
		Me._chkFldEnhance_0.Name = "_chkFldEnhance_0"
		Me._chkFldEnhance_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkFldEnhance_0.Size = New System.Drawing.Size(17, 17)
		Me._chkFldEnhance_0.TabIndex = 227
		Me._chkFldEnhance_0.Tag = "chkFldEnhance"
		Me._chkFldEnhance_0.Text = "FldEnhance"
		Me.ToolTip1.SetToolTip(Me._chkFldEnhance_0, "Check to Activate")
		Me._chkFldEnhance_0.UseVisualStyleBackColor = False
		Me._TxtFldEnhanceFun_0.AcceptsReturn = True
		Me._TxtFldEnhanceFun_0.BackColor = System.Drawing.SystemColors.Window
		Me._TxtFldEnhanceFun_0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._TxtFldEnhanceFun_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._TxtFldEnhanceFun_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtFldEnhanceFun.SetIndex(_TxtFldEnhanceFun_0, CType(0, Short))
		Me._TxtFldEnhanceFun_0.Location = New System.Drawing.Point(72, 32)
		Me._TxtFldEnhanceFun_0.MaxLength = 0
		Me._TxtFldEnhanceFun_0.Name = "_TxtFldEnhanceFun_0"
		Me._TxtFldEnhanceFun_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._TxtFldEnhanceFun_0.Size = New System.Drawing.Size(201, 20)
		Me._TxtFldEnhanceFun_0.TabIndex = 226
		Me._TxtFldEnhanceFun_0.Tag = "TxtFldEnhanceFun"
		Me._cboColFldEnhance_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboColFldEnhance_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboColFldEnhance_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboColFldEnhance_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboColFldEnhance.SetIndex(_cboColFldEnhance_0, CType(0, Short))
		Me._cboColFldEnhance_0.Location = New System.Drawing.Point(8, 32)
		Me._cboColFldEnhance_0.Name = "_cboColFldEnhance_0"
		Me._cboColFldEnhance_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboColFldEnhance_0.Size = New System.Drawing.Size(65, 22)
		Me._cboColFldEnhance_0.TabIndex = 225
		Me._cboColFldEnhance_0.Tag = "cboColFldEnhance"
		Me._cboColFldEnhance_0.Text = "cboColDescEnhance"
		Me._lbl_12.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(_lbl_12, CType(12, Short))
		Me._lbl_12.Location = New System.Drawing.Point(8, 16)
		Me._lbl_12.Name = "_lbl_12"
		Me._lbl_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_12.Size = New System.Drawing.Size(289, 17)
		Me._lbl_12.TabIndex = 269
		Me._lbl_12.Text = "Col               Value                                                        Acti" & "ve"
		Me.txtFolderMonitoringSecs.AcceptsReturn = True
		Me.txtFolderMonitoringSecs.BackColor = System.Drawing.SystemColors.Window
		Me.txtFolderMonitoringSecs.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFolderMonitoringSecs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtFolderMonitoringSecs.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFolderMonitoringSecs.Location = New System.Drawing.Point(192, 32)
		Me.txtFolderMonitoringSecs.MaxLength = 0
		Me.txtFolderMonitoringSecs.Name = "txtFolderMonitoringSecs"
		Me.txtFolderMonitoringSecs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFolderMonitoringSecs.Size = New System.Drawing.Size(49, 20)
		Me.txtFolderMonitoringSecs.TabIndex = 293
		Me.txtFolderMonitoringSecs.Tag = "txtFolderMonitoringSecs"
		Me.txtFolderMonitoringSecs.Text = "600"
		Me.ToolTip1.SetToolTip(Me.txtFolderMonitoringSecs, "Seconds betwen monitor checks. Between 10 - 86400 secs (14.4 hours)  (Gold Editio" & "n or Better)")
		Me.chkFolderMonitoringActive.BackColor = System.Drawing.SystemColors.Control
		Me.chkFolderMonitoringActive.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkFolderMonitoringActive.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkFolderMonitoringActive.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkFolderMonitoringActive.Location = New System.Drawing.Point(16, 16)
		Me.chkFolderMonitoringActive.Name = "chkFolderMonitoringActive"
		Me.chkFolderMonitoringActive.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkFolderMonitoringActive.Size = New System.Drawing.Size(153, 17)
		Me.chkFolderMonitoringActive.TabIndex = 292
		Me.chkFolderMonitoringActive.Tag = "chkFolderMonitoringActive"
		Me.chkFolderMonitoringActive.Text = "Active"
		Me.ToolTip1.SetToolTip(Me.chkFolderMonitoringActive, "Activate Folder Monitoring - Monitoring must be started from the File Menu (Premie" & "r Edition or Better)")
		Me.chkFolderMonitoringActive.UseVisualStyleBackColor = False
		Me._lbl_18.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_18.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_18.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_18.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(_lbl_18, CType(18, Short))
		Me._lbl_18.Location = New System.Drawing.Point(16, 32)
		Me._lbl_18.Name = "_lbl_18"
		Me._lbl_18.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_18.Size = New System.Drawing.Size(169, 17)
		Me._lbl_18.TabIndex = 300
		Me._lbl_18.Text = "Seconds between Monitor Cycles="
		Me.ToolTip1.SetToolTip(Me._lbl_18, "Between 10 - 86400 secs (14.4 hours)")
		Me.optDispRenameFileDont.BackColor = System.Drawing.SystemColors.Control
		Me.optDispRenameFileDont.Checked = True
		Me.optDispRenameFileDont.Cursor = System.Windows.Forms.Cursors.Default
		Me.optDispRenameFileDont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDispRenameFileDont.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDispRenameFileDont.Location = New System.Drawing.Point(8, 16)
		Me.optDispRenameFileDont.Name = "optDispRenameFileDont"
		Me.optDispRenameFileDont.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDispRenameFileDont.Size = New System.Drawing.Size(121, 17)
		Me.optDispRenameFileDont.TabIndex = 287
		Me.optDispRenameFileDont.TabStop = True
		Me.optDispRenameFileDont.Tag = "optDispRenameFileDont"
		Me.optDispRenameFileDont.Text = "Don't Do Anything"
		Me.ToolTip1.SetToolTip(Me.optDispRenameFileDont, "After Import Don't Rename File")
		Me.optDispRenameFileDont.UseVisualStyleBackColor = False
		Me.optDispRenameFile.BackColor = System.Drawing.SystemColors.Control
		Me.optDispRenameFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.optDispRenameFile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDispRenameFile.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDispRenameFile.Location = New System.Drawing.Point(8, 48)
		Me.optDispRenameFile.Name = "optDispRenameFile"
		Me.optDispRenameFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDispRenameFile.Size = New System.Drawing.Size(153, 17)
		Me.optDispRenameFile.TabIndex = 286
		Me.optDispRenameFile.TabStop = True
		Me.optDispRenameFile.Tag = "optDispRenameFile"
		Me.optDispRenameFile.Text = "Rename to name_date_time"
		Me.ToolTip1.SetToolTip(Me.optDispRenameFile, "To OldName_yyyymmdd_hhmmss")
		Me.optDispRenameFile.UseVisualStyleBackColor = False
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(317, 112)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(102, 15)
		Me.Label1.TabIndex = 277
		Me.Label1.Text = "The Fields delimiter "
		Me.ToolTip1.SetToolTip(Me.Label1, "For non xls files, usually tab or comma. Use blank to determine by file extenstio" & "n or content")
		Me.cmdReturn.BackColor = System.Drawing.SystemColors.ActiveBorder
		Me.cmdReturn.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdReturn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdReturn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdReturn.Location = New System.Drawing.Point(856, 72)
		Me.cmdReturn.Name = "cmdReturn"
		Me.cmdReturn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdReturn.Size = New System.Drawing.Size(105, 41)
		Me.cmdReturn.TabIndex = 5
		Me.cmdReturn.Text = "Return (Don't save Settings)"
		Me.cmdReturn.UseVisualStyleBackColor = False
		Me.cmdClose.BackColor = System.Drawing.SystemColors.ActiveBorder
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(856, 8)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(105, 41)
		Me.cmdClose.TabIndex = 4
		Me.cmdClose.Text = "Close (Save Settings)"
		Me.cmdClose.UseVisualStyleBackColor = False
		Me.cmdSaveSettings.BackColor = System.Drawing.SystemColors.ActiveBorder
		Me.cmdSaveSettings.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSaveSettings.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSaveSettings.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSaveSettings.Location = New System.Drawing.Point(856, 168)
		Me.cmdSaveSettings.Name = "cmdSaveSettings"
		Me.cmdSaveSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSaveSettings.Size = New System.Drawing.Size(105, 33)
		Me.cmdSaveSettings.TabIndex = 3
		Me.cmdSaveSettings.Text = "Save Settings"
		Me.cmdSaveSettings.UseVisualStyleBackColor = False
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage2)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage3)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage4)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage5)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage6)
		Me.SSTab1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
		Me.SSTab1.Location = New System.Drawing.Point(16, 16)
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 6
		Me.SSTab1.Size = New System.Drawing.Size(833, 537)
		Me.SSTab1.TabIndex = 0
		Me._SSTab1_TabPage0.Controls.Add(Me._fraBase_2)
		Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
		Me._SSTab1_TabPage0.Size = New System.Drawing.Size(825, 511)
		Me._SSTab1_TabPage0.TabIndex = 0
		Me._SSTab1_TabPage0.Text = "Tab Items"
		Me._SSTab1_TabPage0.UseVisualStyleBackColor = True
		Me._fraBase_2.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_2.Controls.Add(Me.fraItems)
		Me._fraBase_2.Controls.Add(Me._Frame3_0)
		Me._fraBase_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraBase.SetIndex(_fraBase_2, CType(2, Short))
		Me._fraBase_2.Location = New System.Drawing.Point(16, 32)
		Me._fraBase_2.Name = "_fraBase_2"
		Me._fraBase_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_2.Size = New System.Drawing.Size(801, 489)
		Me._fraBase_2.TabIndex = 6
		Me._fraBase_2.TabStop = False
		Me.fraItems.BackColor = System.Drawing.SystemColors.Control
		Me.fraItems.Controls.Add(Me.chkItemModify)
		Me.fraItems.Controls.Add(Me.chkItemIsNotTaxable)
		Me.fraItems.Controls.Add(Me.cboTempInvItemType)
		Me.fraItems.Controls.Add(Me.cboItemIfNotFound)
		Me.fraItems.Controls.Add(Me.cboItemIfBlank)
		Me.fraItems.Controls.Add(Me.chkItemNotFoundAsk)
		Me.fraItems.Controls.Add(Me.cboItemsParent)
		Me.fraItems.Controls.Add(Me.lstOptFrmSettingsItem)
		Me.fraItems.Controls.Add(Me.cboInvItemType)
		Me.fraItems.Controls.Add(Me.cboAccntIncome)
		Me.fraItems.Controls.Add(Me.cboAccntCOGS)
		Me.fraItems.Controls.Add(Me.cboAccntAsset)
		Me.fraItems.Controls.Add(Me.chkItemSale4Cust)
		Me.fraItems.Controls.Add(Me.chkAddItem)
		Me.fraItems.Controls.Add(Me._lbl_1)
		Me.fraItems.Controls.Add(Me._lbl_0)
		Me.fraItems.Controls.Add(Me._lbl_52)
		Me.fraItems.Controls.Add(Me._lbl_47)
		Me.fraItems.Controls.Add(Me._Label5_1)
		Me.fraItems.Controls.Add(Me._lbl_48)
		Me.fraItems.Controls.Add(Me._lbl_49)
		Me.fraItems.Controls.Add(Me._lbl_26)
		Me.fraItems.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraItems.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraItems.Location = New System.Drawing.Point(8, 16)
		Me.fraItems.Name = "fraItems"
		Me.fraItems.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraItems.Size = New System.Drawing.Size(401, 465)
		Me.fraItems.TabIndex = 30
		Me.fraItems.TabStop = False
		Me.fraItems.Text = "New Items Defaults"
		Me.chkItemIsNotTaxable.BackColor = System.Drawing.SystemColors.Control
		Me.chkItemIsNotTaxable.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkItemIsNotTaxable.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkItemIsNotTaxable.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkItemIsNotTaxable.Location = New System.Drawing.Point(296, 16)
		Me.chkItemIsNotTaxable.Name = "chkItemIsNotTaxable"
		Me.chkItemIsNotTaxable.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkItemIsNotTaxable.Size = New System.Drawing.Size(89, 21)
		Me.chkItemIsNotTaxable.TabIndex = 181
		Me.chkItemIsNotTaxable.Tag = "chkItemIsNotTaxable"
		Me.chkItemIsNotTaxable.Text = "Not Taxable"
		Me.chkItemIsNotTaxable.UseVisualStyleBackColor = False
		Me.lstOptFrmSettingsItem.BackColor = System.Drawing.SystemColors.Window
		Me.lstOptFrmSettingsItem.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstOptFrmSettingsItem.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstOptFrmSettingsItem.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstOptFrmSettingsItem.Items.AddRange(New Object(){"Use Item Name for NEW Item Description if the Desc is blank or not to be used from the input", "Use Item Desc In QB", "Put Item Name in front of Desc", "Add Parent for NEW Items ONLY"})
		Me.lstOptFrmSettingsItem.Location = New System.Drawing.Point(8, 240)
		Me.lstOptFrmSettingsItem.Name = "lstOptFrmSettingsItem"
		Me.lstOptFrmSettingsItem.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstOptFrmSettingsItem.Size = New System.Drawing.Size(385, 79)
		Me.lstOptFrmSettingsItem.TabIndex = 37
		Me.lstOptFrmSettingsItem.Tag = "lstOptFrmSettingsItem"
		Me.cboAccntIncome.BackColor = System.Drawing.SystemColors.Window
		Me.cboAccntIncome.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboAccntIncome.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboAccntIncome.Location = New System.Drawing.Point(8, 104)
		Me.cboAccntIncome.Name = "cboAccntIncome"
		Me.cboAccntIncome.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboAccntIncome.Size = New System.Drawing.Size(377, 22)
		Me.cboAccntIncome.TabIndex = 35
		Me.cboAccntIncome.Tag = "cboAccntIncome"
		Me.cboAccntIncome.Text = "cboAccntIncome"
		Me.cboAccntCOGS.BackColor = System.Drawing.SystemColors.Window
		Me.cboAccntCOGS.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboAccntCOGS.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboAccntCOGS.Location = New System.Drawing.Point(8, 152)
		Me.cboAccntCOGS.Name = "cboAccntCOGS"
		Me.cboAccntCOGS.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboAccntCOGS.Size = New System.Drawing.Size(377, 22)
		Me.cboAccntCOGS.TabIndex = 34
		Me.cboAccntCOGS.Tag = "cboAccntCOGS"
		Me.cboAccntCOGS.Text = "cboAccntCOGS"
		Me.cboAccntAsset.BackColor = System.Drawing.SystemColors.Window
		Me.cboAccntAsset.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboAccntAsset.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboAccntAsset.Location = New System.Drawing.Point(8, 200)
		Me.cboAccntAsset.Name = "cboAccntAsset"
		Me.cboAccntAsset.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboAccntAsset.Size = New System.Drawing.Size(377, 22)
		Me.cboAccntAsset.TabIndex = 33
		Me.cboAccntAsset.Tag = "cboAccntAsset"
		Me.cboAccntAsset.Text = "cboAccntAsset"
		Me.chkItemSale4Cust.BackColor = System.Drawing.SystemColors.Control
		Me.chkItemSale4Cust.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkItemSale4Cust.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkItemSale4Cust.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkItemSale4Cust.Location = New System.Drawing.Point(200, 16)
		Me.chkItemSale4Cust.Name = "chkItemSale4Cust"
		Me.chkItemSale4Cust.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkItemSale4Cust.Size = New System.Drawing.Size(81, 21)
		Me.chkItemSale4Cust.TabIndex = 32
		Me.chkItemSale4Cust.Tag = "chkItemSale4Cust"
		Me.chkItemSale4Cust.Text = "For Resale"
		Me.chkItemSale4Cust.UseVisualStyleBackColor = False
		Me._lbl_0.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(_lbl_0, CType(0, Short))
		Me._lbl_0.Location = New System.Drawing.Point(8, 376)
		Me._lbl_0.Name = "_lbl_0"
		Me._lbl_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_0.Size = New System.Drawing.Size(113, 17)
		Me._lbl_0.TabIndex = 56
		Me._lbl_0.Text = "Item if file is blank"
		Me._lbl_52.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_52.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_52.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_52.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(_lbl_52, CType(52, Short))
		Me._lbl_52.Location = New System.Drawing.Point(16, 48)
		Me._lbl_52.Name = "_lbl_52"
		Me._lbl_52.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_52.Size = New System.Drawing.Size(249, 25)
		Me._lbl_52.TabIndex = 45
		Me._lbl_52.Text = "Type (Inventory, Non-inventory, Service)"
		Me._lbl_47.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_47.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_47.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_47.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(_lbl_47, CType(47, Short))
		Me._lbl_47.Location = New System.Drawing.Point(16, 88)
		Me._lbl_47.Name = "_lbl_47"
		Me._lbl_47.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_47.Size = New System.Drawing.Size(297, 17)
		Me._lbl_47.TabIndex = 44
		Me._lbl_47.Text = "Income Accnt                                                  (For all Typ" & "es)"
		Me._Label5_1.BackColor = System.Drawing.SystemColors.Control
		Me._Label5_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label5_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label5_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.SetIndex(_Label5_1, CType(1, Short))
		Me._Label5_1.Location = New System.Drawing.Point(16, 152)
		Me._Label5_1.Name = "_Label5_1"
		Me._Label5_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label5_1.Size = New System.Drawing.Size(9, 1)
		Me._Label5_1.TabIndex = 43
		Me._Label5_1.Text = "Label5"
		Me._lbl_48.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_48.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_48.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_48.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(_lbl_48, CType(48, Short))
		Me._lbl_48.Location = New System.Drawing.Point(16, 136)
		Me._lbl_48.Name = "_lbl_48"
		Me._lbl_48.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_48.Size = New System.Drawing.Size(297, 17)
		Me._lbl_48.TabIndex = 42
		Me._lbl_48.Text = "COGS/Expense Accnt                        (For Inventory or Resale)"
		Me._lbl_49.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_49.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_49.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_49.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(_lbl_49, CType(49, Short))
		Me._lbl_49.Location = New System.Drawing.Point(16, 184)
		Me._lbl_49.Name = "_lbl_49"
		Me._lbl_49.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_49.Size = New System.Drawing.Size(297, 17)
		Me._lbl_49.TabIndex = 41
		Me._lbl_49.Text = "Asset Accnt                                                      (For Invento" & "ry)"
		Me._lbl_26.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_26.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_26.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_26.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(_lbl_26, CType(26, Short))
		Me._lbl_26.Location = New System.Drawing.Point(8, 328)
		Me._lbl_26.Name = "_lbl_26"
		Me._lbl_26.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_26.Size = New System.Drawing.Size(113, 17)
		Me._lbl_26.TabIndex = 40
		Me._lbl_26.Text = "All Items are sub to:"
		Me._Frame3_0.BackColor = System.Drawing.SystemColors.Control
		Me._Frame3_0.Controls.Add(Me.fraItemOther)
		Me._Frame3_0.Controls.Add(Me.fraItemAccnts)
		Me._Frame3_0.Controls.Add(Me.fraAssembliesO)
		Me._Frame3_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Frame3_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.SetIndex(_Frame3_0, CType(0, Short))
		Me._Frame3_0.Location = New System.Drawing.Point(416, 16)
		Me._Frame3_0.Name = "_Frame3_0"
		Me._Frame3_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Frame3_0.Size = New System.Drawing.Size(369, 465)
		Me._Frame3_0.TabIndex = 7
		Me._Frame3_0.TabStop = False
		Me._Frame3_0.Text = "Column Mappings"
		Me.fraItemOther.BackColor = System.Drawing.SystemColors.Control
		Me.fraItemOther.Controls.Add(Me._cboCol_6)
		Me.fraItemOther.Controls.Add(Me._cboCol_5)
		Me.fraItemOther.Controls.Add(Me._lblCboCols_9)
		Me.fraItemOther.Controls.Add(Me._lblCboCols_5)
		Me.fraItemOther.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraItemOther.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraItemOther.Location = New System.Drawing.Point(8, 80)
		Me.fraItemOther.Name = "fraItemOther"
		Me.fraItemOther.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraItemOther.Size = New System.Drawing.Size(345, 49)
		Me.fraItemOther.TabIndex = 92
		Me.fraItemOther.TabStop = False
		Me.fraItemOther.Text = "Other"
		Me._lblCboCols_5.BackColor = System.Drawing.SystemColors.Control
		Me._lblCboCols_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblCboCols_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblCboCols_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCboCols.SetIndex(_lblCboCols_5, CType(5, Short))
		Me._lblCboCols_5.Location = New System.Drawing.Point(8, 16)
		Me._lblCboCols_5.Name = "_lblCboCols_5"
		Me._lblCboCols_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblCboCols_5.Size = New System.Drawing.Size(57, 17)
		Me._lblCboCols_5.TabIndex = 94
		Me._lblCboCols_5.Text = "Item Type"
		Me._lblCboCols_5.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.fraItemAccnts.BackColor = System.Drawing.SystemColors.Control
		Me.fraItemAccnts.Controls.Add(Me._cboCol_0)
		Me.fraItemAccnts.Controls.Add(Me._cboCol_1)
		Me.fraItemAccnts.Controls.Add(Me._cboCol_2)
		Me.fraItemAccnts.Controls.Add(Me._lblCboCols_0)
		Me.fraItemAccnts.Controls.Add(Me._lblCboCols_1)
		Me.fraItemAccnts.Controls.Add(Me._lblCboCols_2)
		Me.fraItemAccnts.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraItemAccnts.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraItemAccnts.Location = New System.Drawing.Point(8, 16)
		Me.fraItemAccnts.Name = "fraItemAccnts"
		Me.fraItemAccnts.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraItemAccnts.Size = New System.Drawing.Size(345, 49)
		Me.fraItemAccnts.TabIndex = 23
		Me.fraItemAccnts.TabStop = False
		Me.fraItemAccnts.Text = "Accounts"
		Me.fraAssembliesO.BackColor = System.Drawing.SystemColors.Control
		Me.fraAssembliesO.Controls.Add(Me.cmdItemJunpToCustomFlds)
		Me.fraAssembliesO.Controls.Add(Me.fraItemLookup)
		Me.fraAssembliesO.Controls.Add(Me.fraAssembliesComp)
		Me.fraAssembliesO.Controls.Add(Me.Frame4)
		Me.fraAssembliesO.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraAssembliesO.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraAssembliesO.Location = New System.Drawing.Point(8, 144)
		Me.fraAssembliesO.Name = "fraAssembliesO"
		Me.fraAssembliesO.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraAssembliesO.Size = New System.Drawing.Size(345, 313)
		Me.fraAssembliesO.TabIndex = 8
		Me.fraAssembliesO.TabStop = False
		Me.fraAssembliesO.Text = "Assemblies"
		Me.cmdItemJunpToCustomFlds.BackColor = System.Drawing.SystemColors.Control
		Me.cmdItemJunpToCustomFlds.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdItemJunpToCustomFlds.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdItemJunpToCustomFlds.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdItemJunpToCustomFlds.Location = New System.Drawing.Point(8, 248)
		Me.cmdItemJunpToCustomFlds.Name = "cmdItemJunpToCustomFlds"
		Me.cmdItemJunpToCustomFlds.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdItemJunpToCustomFlds.Size = New System.Drawing.Size(329, 57)
		Me.cmdItemJunpToCustomFlds.TabIndex = 273
		Me.cmdItemJunpToCustomFlds.Text = "Item looks ups via Custom Field is on Custom Fld Screen. Click here to jump ther" & "e."
		Me.cmdItemJunpToCustomFlds.UseVisualStyleBackColor = False
		Me.fraItemLookup.BackColor = System.Drawing.SystemColors.Control
		Me.fraItemLookup.Controls.Add(Me.chkItemLookUpDescPurchase)
		Me.fraItemLookup.Controls.Add(Me._optItemLookUpDesc_3)
		Me.fraItemLookup.Controls.Add(Me._optItemLookUpDesc_2)
		Me.fraItemLookup.Controls.Add(Me._optItemLookUpDesc_1)
		Me.fraItemLookup.Controls.Add(Me._optItemLookUpDesc_0)
		Me.fraItemLookup.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraItemLookup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraItemLookup.Location = New System.Drawing.Point(8, 168)
		Me.fraItemLookup.Name = "fraItemLookup"
		Me.fraItemLookup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraItemLookup.Size = New System.Drawing.Size(329, 73)
		Me.fraItemLookup.TabIndex = 212
		Me.fraItemLookup.TabStop = False
		Me.fraItemLookup.Text = "Item Lookup by Sales Desc if not found"
		Me.fraAssembliesComp.BackColor = System.Drawing.SystemColors.Control
		Me.fraAssembliesComp.Controls.Add(Me._cboCol_4)
		Me.fraAssembliesComp.Controls.Add(Me._cboCol_3)
		Me.fraAssembliesComp.Controls.Add(Me._lblCboCols_4)
		Me.fraAssembliesComp.Controls.Add(Me._lblCboCols_3)
		Me.fraAssembliesComp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraAssembliesComp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraAssembliesComp.Location = New System.Drawing.Point(8, 112)
		Me.fraAssembliesComp.Name = "fraAssembliesComp"
		Me.fraAssembliesComp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraAssembliesComp.Size = New System.Drawing.Size(329, 49)
		Me.fraAssembliesComp.TabIndex = 18
		Me.fraAssembliesComp.TabStop = False
		Me.fraAssembliesComp.Text = "Component Details"
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me._txtItemAssmbCell_0)
		Me.Frame4.Controls.Add(Me._txtItemAssmbCell_1)
		Me.Frame4.Controls.Add(Me._txtItemAssmbCell_2)
		Me.Frame4.Controls.Add(Me._txtItemAssmbCell_3)
		Me.Frame4.Controls.Add(Me._lblColItemAssmb_0)
		Me.Frame4.Controls.Add(Me._lblColItemAssmb_1)
		Me.Frame4.Controls.Add(Me._lblColItemAssmb_2)
		Me.Frame4.Controls.Add(Me._lblColItemAssmb_3)
		Me.Frame4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(8, 16)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame4.Size = New System.Drawing.Size(329, 89)
		Me.Frame4.TabIndex = 9
		Me.Frame4.TabStop = False
		Me.Frame4.Text = "Cells that contain"
		Me._lblColItemAssmb_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblColItemAssmb_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblColItemAssmb_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblColItemAssmb_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblColItemAssmb.SetIndex(_lblColItemAssmb_0, CType(0, Short))
		Me._lblColItemAssmb_0.Location = New System.Drawing.Point(8, 16)
		Me._lblColItemAssmb_0.Name = "_lblColItemAssmb_0"
		Me._lblColItemAssmb_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblColItemAssmb_0.Size = New System.Drawing.Size(33, 17)
		Me._lblColItemAssmb_0.TabIndex = 17
		Me._lblColItemAssmb_0.Text = "Name"
		Me._lblColItemAssmb_0.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._lblColItemAssmb_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblColItemAssmb_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblColItemAssmb_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblColItemAssmb_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblColItemAssmb.SetIndex(_lblColItemAssmb_1, CType(1, Short))
		Me._lblColItemAssmb_1.Location = New System.Drawing.Point(96, 16)
		Me._lblColItemAssmb_1.Name = "_lblColItemAssmb_1"
		Me._lblColItemAssmb_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblColItemAssmb_1.Size = New System.Drawing.Size(49, 17)
		Me._lblColItemAssmb_1.TabIndex = 16
		Me._lblColItemAssmb_1.Text = "Desc"
		Me._lblColItemAssmb_1.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._lblColItemAssmb_2.BackColor = System.Drawing.SystemColors.Control
		Me._lblColItemAssmb_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblColItemAssmb_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblColItemAssmb_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblColItemAssmb.SetIndex(_lblColItemAssmb_2, CType(2, Short))
		Me._lblColItemAssmb_2.Location = New System.Drawing.Point(8, 48)
		Me._lblColItemAssmb_2.Name = "_lblColItemAssmb_2"
		Me._lblColItemAssmb_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblColItemAssmb_2.Size = New System.Drawing.Size(33, 17)
		Me._lblColItemAssmb_2.TabIndex = 15
		Me._lblColItemAssmb_2.Text = "Price"
		Me._lblColItemAssmb_2.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._lblColItemAssmb_3.BackColor = System.Drawing.SystemColors.Control
		Me._lblColItemAssmb_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblColItemAssmb_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblColItemAssmb_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblColItemAssmb.SetIndex(_lblColItemAssmb_3, CType(3, Short))
		Me._lblColItemAssmb_3.Location = New System.Drawing.Point(112, 48)
		Me._lblColItemAssmb_3.Name = "_lblColItemAssmb_3"
		Me._lblColItemAssmb_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblColItemAssmb_3.Size = New System.Drawing.Size(33, 17)
		Me._lblColItemAssmb_3.TabIndex = 14
		Me._lblColItemAssmb_3.Text = "Cost"
		Me._lblColItemAssmb_3.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._SSTab1_TabPage1.Controls.Add(Me._fraBase_1)
		Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
		Me._SSTab1_TabPage1.Size = New System.Drawing.Size(825, 511)
		Me._SSTab1_TabPage1.TabIndex = 1
		Me._SSTab1_TabPage1.Text = "Tab Other"
		Me._SSTab1_TabPage1.UseVisualStyleBackColor = True
		Me._fraBase_1.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_1.Controls.Add(Me.cboDLM)
		Me._fraBase_1.Controls.Add(Me.Label1)
		Me._fraBase_1.Controls.Add(Me._Frame5_5)
		Me._fraBase_1.Controls.Add(Me.chkBPDateIgnore)
		Me._fraBase_1.Controls.Add(Me.fraAdjustCustomerName)
		Me._fraBase_1.Controls.Add(Me._txtNamePhoneDigits_0)
		Me._fraBase_1.Controls.Add(Me._lstOptsName_0)
		Me._fraBase_1.Controls.Add(Me.chkAddTerms)
		Me._fraBase_1.Controls.Add(Me.chkDynaAddPaymentMethod)
		Me._fraBase_1.Controls.Add(Me.chkDynaAddShipMethod)
		Me._fraBase_1.Controls.Add(Me._fraQBOE_0)
		Me._fraBase_1.Controls.Add(Me.frmSort)
		Me._fraBase_1.Controls.Add(Me.fraAddIfErr)
		Me._fraBase_1.Controls.Add(Me._lbl_5)
		Me._fraBase_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraBase.SetIndex(_fraBase_1, CType(1, Short))
		Me._fraBase_1.Location = New System.Drawing.Point(3, 14)
		Me._fraBase_1.Name = "_fraBase_1"
		Me._fraBase_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_1.Size = New System.Drawing.Size(785, 457)
		Me._fraBase_1.TabIndex = 95
		Me._fraBase_1.TabStop = False
		Me.cboDLM.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboDLM.FormattingEnabled = True
		Me.cboDLM.Items.AddRange(New Object(){"", ",", "[Tab]"})
		Me.cboDLM.Location = New System.Drawing.Point(416, 105)
		Me.cboDLM.Name = "cboDLM"
		Me.cboDLM.Size = New System.Drawing.Size(37, 27)
		Me.cboDLM.TabIndex = 278
		Me.cboDLM.Tag = "cboDLM"
		Me._Frame5_5.BackColor = System.Drawing.SystemColors.Control
		Me._Frame5_5.Controls.Add(Me.optViewLogWithin)
		Me._Frame5_5.Controls.Add(Me.optViewLogDefault)
		Me._Frame5_5.Controls.Add(Me.optViewLogExcel)
		Me._Frame5_5.Controls.Add(Me.optViewLogNotePad)
		Me._Frame5_5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Frame5_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.SetIndex(_Frame5_5, CType(5, Short))
		Me._Frame5_5.Location = New System.Drawing.Point(200, 327)
		Me._Frame5_5.Name = "_Frame5_5"
		Me._Frame5_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Frame5_5.Size = New System.Drawing.Size(113, 124)
		Me._Frame5_5.TabIndex = 275
		Me._Frame5_5.TabStop = False
		Me._Frame5_5.Text = "Log Viewing"
		Me._Frame5_5.Visible = False
		Me.optViewLogNotePad.BackColor = System.Drawing.SystemColors.Control
		Me.optViewLogNotePad.Checked = True
		Me.optViewLogNotePad.Cursor = System.Windows.Forms.Cursors.Default
		Me.optViewLogNotePad.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optViewLogNotePad.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optViewLogNotePad.Location = New System.Drawing.Point(16, 23)
		Me.optViewLogNotePad.Name = "optViewLogNotePad"
		Me.optViewLogNotePad.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optViewLogNotePad.Size = New System.Drawing.Size(81, 17)
		Me.optViewLogNotePad.TabIndex = 276
		Me.optViewLogNotePad.TabStop = True
		Me.optViewLogNotePad.Tag = "optViewLogNotePad"
		Me.optViewLogNotePad.Text = "NotePad"
		Me.optViewLogNotePad.UseVisualStyleBackColor = False
		Me.chkBPDateIgnore.BackColor = System.Drawing.SystemColors.Control
		Me.chkBPDateIgnore.Checked = True
		Me.chkBPDateIgnore.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkBPDateIgnore.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkBPDateIgnore.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkBPDateIgnore.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkBPDateIgnore.Location = New System.Drawing.Point(16, 336)
		Me.chkBPDateIgnore.Name = "chkBPDateIgnore"
		Me.chkBPDateIgnore.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkBPDateIgnore.Size = New System.Drawing.Size(201, 17)
		Me.chkBPDateIgnore.TabIndex = 221
		Me.chkBPDateIgnore.Tag = "chkBPDateIgnore"
		Me.chkBPDateIgnore.Text = "Bill Payment Date Ignore Bill date"
		Me.chkBPDateIgnore.UseVisualStyleBackColor = False
		Me.fraAdjustCustomerName.BackColor = System.Drawing.SystemColors.Control
		Me.fraAdjustCustomerName.Controls.Add(Me.txtCustNameTrancChars)
		Me.fraAdjustCustomerName.Controls.Add(Me._lbl_6)
		Me.fraAdjustCustomerName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraAdjustCustomerName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraAdjustCustomerName.Location = New System.Drawing.Point(16, 216)
		Me.fraAdjustCustomerName.Name = "fraAdjustCustomerName"
		Me.fraAdjustCustomerName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraAdjustCustomerName.Size = New System.Drawing.Size(281, 105)
		Me.fraAdjustCustomerName.TabIndex = 218
		Me.fraAdjustCustomerName.TabStop = False
		Me.fraAdjustCustomerName.Text = "Adjust Customer Name (Pro Edition or Better)"
		Me._lbl_6.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(_lbl_6, CType(6, Short))
		Me._lbl_6.Location = New System.Drawing.Point(8, 24)
		Me._lbl_6.Name = "_lbl_6"
		Me._lbl_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_6.Size = New System.Drawing.Size(265, 17)
		Me._lbl_6.TabIndex = 220
		Me._lbl_6.Text = "Truncate Customer Name starting with these characters"
		Me._fraQBOE_0.BackColor = System.Drawing.SystemColors.Control
		Me._fraQBOE_0.Controls.Add(Me._chkQBOEUseShippingItems_0)
		Me._fraQBOE_0.Controls.Add(Me._chkQBOEUseTaxItems_0)
		Me._fraQBOE_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraQBOE_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraQBOE.SetIndex(_fraQBOE_0, CType(0, Short))
		Me._fraQBOE_0.Location = New System.Drawing.Point(16, 376)
		Me._fraQBOE_0.Name = "_fraQBOE_0"
		Me._fraQBOE_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraQBOE_0.Size = New System.Drawing.Size(169, 63)
		Me._fraQBOE_0.TabIndex = 182
		Me._fraQBOE_0.TabStop = False
		Me._fraQBOE_0.Text = "QBOE"
		Me._chkQBOEUseShippingItems_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkQBOEUseShippingItems_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkQBOEUseShippingItems_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkQBOEUseShippingItems_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkQBOEUseShippingItems.SetIndex(_chkQBOEUseShippingItems_0, CType(0, Short))
		Me._chkQBOEUseShippingItems_0.Location = New System.Drawing.Point(8, 32)
		Me._chkQBOEUseShippingItems_0.Name = "_chkQBOEUseShippingItems_0"
		Me._chkQBOEUseShippingItems_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkQBOEUseShippingItems_0.Size = New System.Drawing.Size(145, 17)
		Me._chkQBOEUseShippingItems_0.TabIndex = 184
		Me._chkQBOEUseShippingItems_0.Tag = "chkQBOEUseShippingItems"
		Me._chkQBOEUseShippingItems_0.Text = "Use Items for Shipping"
		Me._chkQBOEUseShippingItems_0.UseVisualStyleBackColor = False
		Me._chkQBOEUseTaxItems_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkQBOEUseTaxItems_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkQBOEUseTaxItems_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkQBOEUseTaxItems_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkQBOEUseTaxItems.SetIndex(_chkQBOEUseTaxItems_0, CType(0, Short))
		Me._chkQBOEUseTaxItems_0.Location = New System.Drawing.Point(8, 16)
		Me._chkQBOEUseTaxItems_0.Name = "_chkQBOEUseTaxItems_0"
		Me._chkQBOEUseTaxItems_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkQBOEUseTaxItems_0.Size = New System.Drawing.Size(145, 17)
		Me._chkQBOEUseTaxItems_0.TabIndex = 183
		Me._chkQBOEUseTaxItems_0.Tag = "chkQBOEUseTaxItems"
		Me._chkQBOEUseTaxItems_0.Text = "Use Items for Sales Tax"
		Me._chkQBOEUseTaxItems_0.UseVisualStyleBackColor = False
		Me.fraAddIfErr.BackColor = System.Drawing.SystemColors.Control
		Me.fraAddIfErr.Controls.Add(Me.chkVendor1099)
		Me.fraAddIfErr.Controls.Add(Me.optAddIfErrCustomer)
		Me.fraAddIfErr.Controls.Add(Me.optAddIfErrEmployee)
		Me.fraAddIfErr.Controls.Add(Me.optAddIfErrVendor)
		Me.fraAddIfErr.Controls.Add(Me.optAddIfErrOther)
		Me.fraAddIfErr.Controls.Add(Me.optAddIfErrNone)
		Me.fraAddIfErr.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraAddIfErr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraAddIfErr.Location = New System.Drawing.Point(520, 112)
		Me.fraAddIfErr.Name = "fraAddIfErr"
		Me.fraAddIfErr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraAddIfErr.Size = New System.Drawing.Size(217, 105)
		Me.fraAddIfErr.TabIndex = 96
		Me.fraAddIfErr.TabStop = False
		Me.fraAddIfErr.Text = "Add if Check Payee not found as"
		Me.optAddIfErrNone.BackColor = System.Drawing.SystemColors.Control
		Me.optAddIfErrNone.Checked = True
		Me.optAddIfErrNone.Cursor = System.Windows.Forms.Cursors.Default
		Me.optAddIfErrNone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optAddIfErrNone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optAddIfErrNone.Location = New System.Drawing.Point(8, 16)
		Me.optAddIfErrNone.Name = "optAddIfErrNone"
		Me.optAddIfErrNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optAddIfErrNone.Size = New System.Drawing.Size(137, 17)
		Me.optAddIfErrNone.TabIndex = 97
		Me.optAddIfErrNone.TabStop = True
		Me.optAddIfErrNone.Tag = "optAddIfErrNone"
		Me.optAddIfErrNone.Text = "Don't add it (cause error)"
		Me.optAddIfErrNone.UseVisualStyleBackColor = False
		Me._SSTab1_TabPage2.Controls.Add(Me._fraBase_0)
		Me._SSTab1_TabPage2.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
		Me._SSTab1_TabPage2.Size = New System.Drawing.Size(825, 511)
		Me._SSTab1_TabPage2.TabIndex = 2
		Me._SSTab1_TabPage2.Text = "Tab Taxes"
		Me._SSTab1_TabPage2.UseVisualStyleBackColor = True
		Me._fraBase_0.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_0.Controls.Add(Me.fraTaxes)
		Me._fraBase_0.Controls.Add(Me.fraTaxesCustomer)
		Me._fraBase_0.Controls.Add(Me.fraTaxMapping)
		Me._fraBase_0.Controls.Add(Me._Frame5_1)
		Me._fraBase_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraBase.SetIndex(_fraBase_0, CType(0, Short))
		Me._fraBase_0.Location = New System.Drawing.Point(8, 32)
		Me._fraBase_0.Name = "_fraBase_0"
		Me._fraBase_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_0.Size = New System.Drawing.Size(809, 489)
		Me._fraBase_0.TabIndex = 46
		Me._fraBase_0.TabStop = False
		Me.fraTaxes.BackColor = System.Drawing.SystemColors.Control
		Me.fraTaxes.Controls.Add(Me.chkDontSetCustomerTaxCodeIfTaxAmt)
		Me.fraTaxes.Controls.Add(Me._chkTaxDoLineSetNonTax_0)
		Me.fraTaxes.Controls.Add(Me.opttTaxSetCustTaxCodeToZeroTax)
		Me.fraTaxes.Controls.Add(Me.optTaxLetQBCalculate)
		Me.fraTaxes.Controls.Add(Me.optTaxAmtAndCodeDecide)
		Me.fraTaxes.Controls.Add(Me.optTaxLetQBCalculateCheckWarning)
		Me.fraTaxes.Controls.Add(Me.optTaxLetQBCalculateCheckChange)
		Me.fraTaxes.Controls.Add(Me._chkTaxDoLineSetNonTax_1)
		Me.fraTaxes.Controls.Add(Me._chkTaxDoLineSetNonTax_2)
		Me.fraTaxes.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraTaxes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraTaxes.Location = New System.Drawing.Point(8, 16)
		Me.fraTaxes.Name = "fraTaxes"
		Me.fraTaxes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraTaxes.Size = New System.Drawing.Size(297, 225)
		Me.fraTaxes.TabIndex = 170
		Me.fraTaxes.TabStop = False
		Me.fraTaxes.Text = "Taxes on Transactions"
		Me.chkDontSetCustomerTaxCodeIfTaxAmt.BackColor = System.Drawing.SystemColors.Control
		Me.chkDontSetCustomerTaxCodeIfTaxAmt.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDontSetCustomerTaxCodeIfTaxAmt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDontSetCustomerTaxCodeIfTaxAmt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDontSetCustomerTaxCodeIfTaxAmt.Location = New System.Drawing.Point(8, 200)
		Me.chkDontSetCustomerTaxCodeIfTaxAmt.Name = "chkDontSetCustomerTaxCodeIfTaxAmt"
		Me.chkDontSetCustomerTaxCodeIfTaxAmt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDontSetCustomerTaxCodeIfTaxAmt.Size = New System.Drawing.Size(273, 17)
		Me.chkDontSetCustomerTaxCodeIfTaxAmt.TabIndex = 185
		Me.chkDontSetCustomerTaxCodeIfTaxAmt.Tag = "chkDontSetCustomerTaxCodeIfTaxAmt"
		Me.chkDontSetCustomerTaxCodeIfTaxAmt.Text = "Do Not Set Customer Tax Code if there is a Tax Amt"
		Me.chkDontSetCustomerTaxCodeIfTaxAmt.UseVisualStyleBackColor = False
		Me.chkDontSetCustomerTaxCodeIfTaxAmt.Visible = False
		Me._chkTaxDoLineSetNonTax_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkTaxDoLineSetNonTax_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkTaxDoLineSetNonTax_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkTaxDoLineSetNonTax_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTaxDoLineSetNonTax.SetIndex(_chkTaxDoLineSetNonTax_0, CType(0, Short))
		Me._chkTaxDoLineSetNonTax_0.Location = New System.Drawing.Point(8, 16)
		Me._chkTaxDoLineSetNonTax_0.Name = "_chkTaxDoLineSetNonTax_0"
		Me._chkTaxDoLineSetNonTax_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkTaxDoLineSetNonTax_0.Size = New System.Drawing.Size(257, 17)
		Me._chkTaxDoLineSetNonTax_0.TabIndex = 178
		Me._chkTaxDoLineSetNonTax_0.Tag = "chkTaxDoLineSetNonTax"
		Me._chkTaxDoLineSetNonTax_0.Text = "Line Transaction - Set Non Taxable always"
		Me._chkTaxDoLineSetNonTax_0.UseVisualStyleBackColor = False
		Me._chkTaxDoLineSetNonTax_0.Visible = False
		Me.opttTaxSetCustTaxCodeToZeroTax.BackColor = System.Drawing.SystemColors.Control
		Me.opttTaxSetCustTaxCodeToZeroTax.Cursor = System.Windows.Forms.Cursors.Default
		Me.opttTaxSetCustTaxCodeToZeroTax.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opttTaxSetCustTaxCodeToZeroTax.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opttTaxSetCustTaxCodeToZeroTax.Location = New System.Drawing.Point(8, 64)
		Me.opttTaxSetCustTaxCodeToZeroTax.Name = "opttTaxSetCustTaxCodeToZeroTax"
	End Sub
#End Region 
End Class
