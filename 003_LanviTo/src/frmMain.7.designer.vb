Partial Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart8()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.chkDatabaseTableCustomersIsOptional.AutoSize = True
        Me.chkDatabaseTableCustomersIsOptional.Checked = True
        Me.chkDatabaseTableCustomersIsOptional.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDatabaseTableCustomersIsOptional.Location = New System.Drawing.Point(9, 83)
        Me.chkDatabaseTableCustomersIsOptional.Name = "chkDatabaseTableCustomersIsOptional"
        Me.chkDatabaseTableCustomersIsOptional.Size = New System.Drawing.Size(207, 17)
        Me.chkDatabaseTableCustomersIsOptional.TabIndex = 522
        Me.chkDatabaseTableCustomersIsOptional.Tag = "chkDatabaseTableCustomersIsOptional"
        Me.chkDatabaseTableCustomersIsOptional.Text = "Database Table Customers Is Optional"
        Me.ToolTip1.SetToolTip(Me.chkDatabaseTableCustomersIsOptional, "Allows for the customer not to be in the Customer Table.")
        Me.chkDatabaseTableCustomersIsOptional.UseVisualStyleBackColor = True
        Me.cmdBrowse4DB.Location = New System.Drawing.Point(536, 16)
        Me.cmdBrowse4DB.Name = "cmdBrowse4DB"
        Me.cmdBrowse4DB.Size = New System.Drawing.Size(197, 22)
        Me.cmdBrowse4DB.TabIndex = 513
        Me.cmdBrowse4DB.Text = "... Browse for Database"
        Me.cmdBrowse4DB.UseVisualStyleBackColor = True
        Me.txtBaseURL.AcceptsReturn = True
        Me.txtBaseURL.AllowDrop = True
        Me.txtBaseURL.BackColor = System.Drawing.SystemColors.Window
        Me.txtBaseURL.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBaseURL.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBaseURL.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBaseURL.Location = New System.Drawing.Point(9, 46)
        Me.txtBaseURL.MaxLength = 0
        Me.txtBaseURL.Name = "txtBaseURL"
        Me.txtBaseURL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBaseURL.Size = New System.Drawing.Size(740, 20)
        Me.txtBaseURL.TabIndex = 46
        Me.txtBaseURL.Tag = "txtBaseURL"
        Me.txtBaseURL.Text = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:\LorveTorPagepackDatabase\PagePack2B" &
    "ooks.mdb;User Id=%user%;Password=%password%;"
        Me.ToolTip1.SetToolTip(Me.txtBaseURL, "Use for Carts that support direct downloading")
        Me.cmdTestDBConn.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTestDBConn.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTestDBConn.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTestDBConn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTestDBConn.Location = New System.Drawing.Point(634, 83)
        Me.cmdTestDBConn.Name = "cmdTestDBConn"
        Me.cmdTestDBConn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTestDBConn.Size = New System.Drawing.Size(86, 61)
        Me.cmdTestDBConn.TabIndex = 512
        Me.cmdTestDBConn.Text = "Test Connection to DataBase"
        Me.cmdTestDBConn.UseVisualStyleBackColor = False
        Me._lbl_16.BackColor = System.Drawing.Color.Transparent
        Me._lbl_16.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_16.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_16.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_16.Location = New System.Drawing.Point(9, 25)
        Me._lbl_16.Name = "_lbl_16"
        Me._lbl_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_16.Size = New System.Drawing.Size(215, 22)
        Me._lbl_16.TabIndex = 47
        Me._lbl_16.Text = "Connection String  for the Database"
        Me.lblDBServerName.AutoSize = True
        Me.lblDBServerName.Location = New System.Drawing.Point(10, 218)
        Me.lblDBServerName.Name = "lblDBServerName"
        Me.lblDBServerName.Size = New System.Drawing.Size(300, 13)
        Me.lblDBServerName.TabIndex = 4
        Me.lblDBServerName.Text = "Server / Database name (NOT for MS Office Access or Excel)"
        Me.lblDBServerName.Visible = False
        Me.txtCartID.AcceptsReturn = True
        Me.txtCartID.BackColor = System.Drawing.SystemColors.Window
        Me.txtCartID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCartID.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCartID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCartID.Location = New System.Drawing.Point(6, 192)
        Me.txtCartID.MaxLength = 0
        Me.txtCartID.Name = "txtCartID"
        Me.txtCartID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCartID.Size = New System.Drawing.Size(193, 20)
        Me.txtCartID.TabIndex = 43
        Me.txtCartID.Tag = "txtCartID"
        Me.ToolTip1.SetToolTip(Me.txtCartID, "For ODBC and carts requiring a user id")
        Me.txtCartID.Visible = False
        Me.txtDBServerName.Location = New System.Drawing.Point(13, 235)
        Me.txtDBServerName.Name = "txtDBServerName"
        Me.txtDBServerName.Size = New System.Drawing.Size(338, 20)
        Me.txtDBServerName.TabIndex = 3
        Me.txtDBServerName.Visible = False
        Me.txtPW.AcceptsReturn = True
        Me.txtPW.BackColor = System.Drawing.SystemColors.Window
        Me.txtPW.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPW.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPW.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPW.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtPW.Location = New System.Drawing.Point(205, 192)
        Me.txtPW.MaxLength = 0
        Me.txtPW.Name = "txtPW"
        Me.txtPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPW.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPW.Size = New System.Drawing.Size(105, 20)
        Me.txtPW.TabIndex = 44
        Me.txtPW.Tag = "txtPW"
        Me.ToolTip1.SetToolTip(Me.txtPW, "For ODBC and some carts that require a user password. This is normally NOT used f" &
        "or carts.")
        Me.txtPW.Visible = False
        Me._Label19_0.BackColor = System.Drawing.Color.Transparent
        Me._Label19_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label19_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label19_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label19_0.Location = New System.Drawing.Point(10, 172)
        Me._Label19_0.Name = "_Label19_0"
        Me._Label19_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label19_0.Size = New System.Drawing.Size(385, 17)
        Me._Label19_0.TabIndex = 45
        Me._Label19_0.Text = "User                                                           Password "
        Me._Label19_0.Visible = False
        Me.txtStoreName.Location = New System.Drawing.Point(522, 238)
        Me.txtStoreName.Name = "txtStoreName"
        Me.txtStoreName.Size = New System.Drawing.Size(153, 20)
        Me.txtStoreName.TabIndex = 1
        Me.txtStoreName.Visible = False
        Me.txtCartPath.Location = New System.Drawing.Point(363, 238)
        Me.txtCartPath.Name = "txtCartPath"
        Me.txtCartPath.Size = New System.Drawing.Size(153, 20)
        Me.txtCartPath.TabIndex = 0
        Me.txtCartPath.Visible = False
        Me.grpDatabase.Controls.Add(Me.chkUseCustNmFromDB)
        Me.grpDatabase.Controls.Add(Me.chkDBUseExcelInterface)
        Me.grpDatabase.Controls.Add(Me.lblDBMsg)
        Me.grpDatabase.Controls.Add(Me.optDBExcel)
        Me.grpDatabase.Controls.Add(Me.optDBGeneric)
        Me.grpDatabase.Controls.Add(Me.txtDBFile)
        Me.grpDatabase.Controls.Add(Me.RadioButton1)
        Me.grpDatabase.Controls.Add(Me.Label85)
        Me.grpDatabase.Controls.Add(Me.cboCustomerLinkBy)
        Me.grpDatabase.Controls.Add(Me.optDBNone)
        Me.grpDatabase.Controls.Add(Me.optDBSQLServer)
        Me.grpDatabase.Controls.Add(Me.optDBAccess)
        Me.grpDatabase.Location = New System.Drawing.Point(6, 19)
        Me.grpDatabase.Name = "grpDatabase"
        Me.grpDatabase.Size = New System.Drawing.Size(755, 129)
        Me.grpDatabase.TabIndex = 0
        Me.grpDatabase.TabStop = False
        Me.grpDatabase.Tag = ""
        Me.grpDatabase.Text = "Customer Price Database"
        Me.ToolTip1.SetToolTip(Me.grpDatabase, "Select the Database type - Access or Excel (Gold Edition)")
        Me.chkUseCustNmFromDB.AutoSize = True
        Me.chkUseCustNmFromDB.Location = New System.Drawing.Point(441, 84)
        Me.chkUseCustNmFromDB.Name = "chkUseCustNmFromDB"
        Me.chkUseCustNmFromDB.Size = New System.Drawing.Size(451, 17)
        Me.chkUseCustNmFromDB.TabIndex = 522
        Me.chkUseCustNmFromDB.Tag = "chkUseCustNmFromDB"
        Me.chkUseCustNmFromDB.Text = "Use CustomerItems database CustomerName if name not in file. (Platinum Edition or" &
    " Better)"
        Me.chkUseCustNmFromDB.UseVisualStyleBackColor = True
        Me.chkDBUseExcelInterface.AutoSize = True
        Me.chkDBUseExcelInterface.Checked = True
        Me.chkDBUseExcelInterface.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDBUseExcelInterface.Location = New System.Drawing.Point(305, 18)
        Me.chkDBUseExcelInterface.Name = "chkDBUseExcelInterface"
        Me.chkDBUseExcelInterface.Size = New System.Drawing.Size(180, 17)
        Me.chkDBUseExcelInterface.TabIndex = 521
        Me.chkDBUseExcelInterface.Tag = "chkDBUseExcelInterface"
        Me.chkDBUseExcelInterface.Text = "Use Excel interface for database"
        Me.ToolTip1.SetToolTip(Me.chkDBUseExcelInterface, "Use Interop.Excel interface for Excel database not ADO/ODBC. This is required for " &
        "64Bit Office.")
        Me.chkDBUseExcelInterface.UseVisualStyleBackColor = True
        Me.lblDBMsg.Location = New System.Drawing.Point(9, 76)
        Me.lblDBMsg.Name = "lblDBMsg"
        Me.lblDBMsg.Size = New System.Drawing.Size(719, 41)
        Me.lblDBMsg.TabIndex = 520
        Me.lblDBMsg.Text = "Database Messages Here"
        Me.optDBExcel.AutoSize = True
        Me.optDBExcel.Location = New System.Drawing.Point(142, 19)
        Me.optDBExcel.Name = "optDBExcel"
        Me.optDBExcel.Size = New System.Drawing.Size(51, 17)
        Me.optDBExcel.TabIndex = 519
        Me.optDBExcel.Tag = "optDBExcel"
        Me.optDBExcel.Text = "Excel"
        Me.ToolTip1.SetToolTip(Me.optDBExcel, "Excel via DSNLess Connection String  (Gold Edition or Better)")
        Me.optDBExcel.UseVisualStyleBackColor = True
        Me.optDBGeneric.AutoSize = True
        Me.optDBGeneric.Location = New System.Drawing.Point(142, 56)
        Me.optDBGeneric.Name = "optDBGeneric"
        Me.optDBGeneric.Size = New System.Drawing.Size(62, 17)
        Me.optDBGeneric.TabIndex = 518
        Me.optDBGeneric.Tag = "optDBGeneric"
        Me.optDBGeneric.Text = "Generic"
        Me.ToolTip1.SetToolTip(Me.optDBGeneric, "(For Testing Only)")
        Me.optDBGeneric.UseVisualStyleBackColor = True
        Me.optDBGeneric.Visible = False
        Me.txtDBFile.AcceptsReturn = True
        Me.txtDBFile.BackColor = System.Drawing.SystemColors.Window
        Me.txtDBFile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDBFile.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDBFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDBFile.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDBFile.Location = New System.Drawing.Point(551, 33)
        Me.txtDBFile.MaxLength = 0
        Me.txtDBFile.Name = "txtDBFile"
        Me.txtDBFile.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtDBFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDBFile.Size = New System.Drawing.Size(184, 20)
        Me.txtDBFile.TabIndex = 517
        Me.txtDBFile.Tag = "txtDBFile"
        Me.ToolTip1.SetToolTip(Me.txtDBFile, "Excel, csv or tab delimited file with header row/(For Testing Only)")
        Me.txtDBFile.Visible = False
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(12, 56)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(99, 17)
        Me.RadioButton1.TabIndex = 516
        Me.RadioButton1.Tag = "optDBFile/(For Testing Only)"
        Me.RadioButton1.Text = "MS SQL Server"
        Me.ToolTip1.SetToolTip(Me.RadioButton1, "(For Testing Only)")
        Me.RadioButton1.UseVisualStyleBackColor = True
        Me.RadioButton1.Visible = False
        Me.Label85.AutoSize = True
        Me.Label85.Location = New System.Drawing.Point(443, 36)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(88, 13)
        Me.Label85.TabIndex = 515
        Me.Label85.Text = "Link Customer by"
        Me.Label85.Visible = False
        Me.cboCustomerLinkBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCustomerLinkBy.FormattingEnabled = True
        Me.cboCustomerLinkBy.Items.AddRange(New Object() {"Serial No.", "Name"})
        Me.cboCustomerLinkBy.Location = New System.Drawing.Point(441, 56)
        Me.cboCustomerLinkBy.Name = "cboCustomerLinkBy"
        Me.cboCustomerLinkBy.Size = New System.Drawing.Size(130, 21)
        Me.cboCustomerLinkBy.TabIndex = 514
        Me.cboCustomerLinkBy.Tag = "cboCustomerLinkBy"
        Me.ToolTip1.SetToolTip(Me.cboCustomerLinkBy, "What PagePack field is linked to the customer.")
        Me.cboCustomerLinkBy.Visible = False
        Me.optDBNone.AutoSize = True
        Me.optDBNone.Checked = True
        Me.optDBNone.Location = New System.Drawing.Point(223, 18)
        Me.optDBNone.Name = "optDBNone"
        Me.optDBNone.Size = New System.Drawing.Size(51, 17)
        Me.optDBNone.TabIndex = 513
        Me.optDBNone.TabStop = True
        Me.optDBNone.Tag = "optDBNone"
        Me.optDBNone.Text = "None"
        Me.optDBNone.UseVisualStyleBackColor = True
        Me.optDBSQLServer.AutoSize = True
        Me.optDBSQLServer.Location = New System.Drawing.Point(223, 56)
        Me.optDBSQLServer.Name = "optDBSQLServer"
        Me.optDBSQLServer.Size = New System.Drawing.Size(99, 17)
        Me.optDBSQLServer.TabIndex = 1
        Me.optDBSQLServer.Tag = "optDBSQLServer"
        Me.optDBSQLServer.Text = "MS SQL Server"
        Me.ToolTip1.SetToolTip(Me.optDBSQLServer, "(For Testing Only)")
        Me.optDBSQLServer.UseVisualStyleBackColor = True
        Me.optDBSQLServer.Visible = False
        Me.optDBAccess.AutoSize = True
        Me.optDBAccess.Location = New System.Drawing.Point(13, 18)
        Me.optDBAccess.Name = "optDBAccess"
        Me.optDBAccess.Size = New System.Drawing.Size(110, 17)
        Me.optDBAccess.TabIndex = 0
        Me.optDBAccess.Tag = "optDBAccess"
        Me.optDBAccess.Text = "MS Office Access"
        Me.optDBAccess.UseVisualStyleBackColor = True
        Me.TabPage10.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage10.Controls.Add(Me._fraBase_3)
        Me.TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage10.Size = New System.Drawing.Size(799, 568)
        Me.TabPage10.TabIndex = 9
        Me.TabPage10.Text = "TabPage Settings10"
        Me._fraBase_3.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_3.Controls.Add(Me.Label7)
        Me._fraBase_3.Controls.Add(Me.lstOptSettingsPro)
        Me._fraBase_3.Controls.Add(Me.Label8)
        Me._fraBase_3.Controls.Add(Me.lstOptSettingsPremier)
        Me._fraBase_3.Controls.Add(Me._fraSettings_2)
        Me._fraBase_3.Controls.Add(Me.lstOptSettings)
        Me._fraBase_3.Controls.Add(Me._lbl_14)
        Me._fraBase_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_3.Location = New System.Drawing.Point(5, 6)
        Me._fraBase_3.Name = "_fraBase_3"
        Me._fraBase_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_3.Size = New System.Drawing.Size(915, 531)
        Me._fraBase_3.TabIndex = 14
        Me._fraBase_3.TabStop = False
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(377, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(99, 14)
        Me.Label7.TabIndex = 616
        Me.Label7.Text = "Pro Edition Settings"
        Me.lstOptSettingsPro.BackColor = System.Drawing.SystemColors.Window
        Me.lstOptSettingsPro.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstOptSettingsPro.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstOptSettingsPro.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstOptSettingsPro.Items.AddRange(New Object() {"Update Customer Credit Card Info", "Lookup Cust invoice for Payment", "Use Account No if name not there (Either Cust or Vend)", "Use Account No if name not there (Cust only)", "Use Account No if name not there (Vendor only)"})
        Me.lstOptSettingsPro.Location = New System.Drawing.Point(377, 37)
        Me.lstOptSettingsPro.Name = "lstOptSettingsPro"
        Me.lstOptSettingsPro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstOptSettingsPro.Size = New System.Drawing.Size(214, 79)
        Me.lstOptSettingsPro.TabIndex = 615
        Me.lstOptSettingsPro.Tag = "lstOptSettingsPro"
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(597, 20)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(105, 14)
        Me.Label8.TabIndex = 614
        Me.Label8.Text = "Gold Edition Settings"
        Me.lstOptSettingsPremier.BackColor = System.Drawing.SystemColors.Window
        Me.lstOptSettingsPremier.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstOptSettingsPremier.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstOptSettingsPremier.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstOptSettingsPremier.Items.AddRange(New Object() {"Lookup Job if No Name", "Lookup Item by Manuf Part No."})
        Me.lstOptSettingsPremier.Location = New System.Drawing.Point(597, 37)
        Me.lstOptSettingsPremier.Name = "lstOptSettingsPremier"
        Me.lstOptSettingsPremier.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstOptSettingsPremier.Size = New System.Drawing.Size(233, 79)
        Me.lstOptSettingsPremier.TabIndex = 599
        Me.lstOptSettingsPremier.Tag = "lstOptSettingsPremier"
        Me._fraSettings_2.BackColor = System.Drawing.SystemColors.Control
        Me._fraSettings_2.Controls.Add(Me.cboUOMSetNames)
        Me._fraSettings_2.Controls.Add(Me._lbl_15)
        Me._fraSettings_2.Controls.Add(Me.chkConsolidatedInputNO)
        Me._fraSettings_2.Controls.Add(Me._chks_18)
        Me._fraSettings_2.Controls.Add(Me.Check1)
        Me._fraSettings_2.Controls.Add(Me._chks_2)
        Me._fraSettings_2.Controls.Add(Me.cboShipMethod)
        Me._fraSettings_2.Controls.Add(Me.chkAddMethods)
        Me._fraSettings_2.Controls.Add(Me.chkAddTerms)
        Me._fraSettings_2.Controls.Add(Me._lbl_36)
        Me._fraSettings_2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraSettings_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraSettings_2.Location = New System.Drawing.Point(597, 137)
        Me._fraSettings_2.Name = "_fraSettings_2"
        Me._fraSettings_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraSettings_2.Size = New System.Drawing.Size(233, 257)
        Me._fraSettings_2.TabIndex = 566
        Me._fraSettings_2.TabStop = False
        Me._fraSettings_2.Text = "Special Settings"
        Me.cboUOMSetNames.BackColor = System.Drawing.SystemColors.Window
        Me.cboUOMSetNames.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboUOMSetNames.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboUOMSetNames.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboUOMSetNames.Location = New System.Drawing.Point(7, 181)
        Me.cboUOMSetNames.Name = "cboUOMSetNames"
        Me.cboUOMSetNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboUOMSetNames.Size = New System.Drawing.Size(209, 22)
        Me.cboUOMSetNames.TabIndex = 580
        Me.cboUOMSetNames.Text = "Combo1"
        Me._lbl_15.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_15.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_15.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_15.Location = New System.Drawing.Point(7, 165)
        Me._lbl_15.Name = "_lbl_15"
        Me._lbl_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_15.Size = New System.Drawing.Size(177, 17)
        Me._lbl_15.TabIndex = 581
        Me._lbl_15.Text = "UOM Set Names"
        Me.chkConsolidatedInputNO.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsolidatedInputNO.Checked = True
        Me.chkConsolidatedInputNO.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkConsolidatedInputNO.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkConsolidatedInputNO.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsolidatedInputNO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsolidatedInputNO.Location = New System.Drawing.Point(11, 209)
        Me.chkConsolidatedInputNO.Name = "chkConsolidatedInputNO"
        Me.chkConsolidatedInputNO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkConsolidatedInputNO.Size = New System.Drawing.Size(185, 17)
        Me.chkConsolidatedInputNO.TabIndex = 613
        Me.chkConsolidatedInputNO.Tag = ""
        Me.chkConsolidatedInputNO.Text = "Do NOT use Consolidated Input"
        Me.chkConsolidatedInputNO.UseVisualStyleBackColor = False
        Me._chks_18.BackColor = System.Drawing.SystemColors.Control
        Me._chks_18.Cursor = System.Windows.Forms.Cursors.Default
        Me._chks_18.Enabled = False
        Me._chks_18.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chks_18.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chks_18.Location = New System.Drawing.Point(11, 233)
        Me._chks_18.Name = "_chks_18"
        Me._chks_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chks_18.Size = New System.Drawing.Size(121, 17)
        Me._chks_18.TabIndex = 612
        Me._chks_18.Tag = ""
        Me._chks_18.UseVisualStyleBackColor = False
        Me.Check1.BackColor = System.Drawing.SystemColors.Control
        Me.Check1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check1.Location = New System.Drawing.Point(8, 127)
        Me.Check1.Name = "Check1"
        Me.Check1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check1.Size = New System.Drawing.Size(177, 25)
        Me.Check1.TabIndex = 579
        Me.Check1.UseVisualStyleBackColor = False
        Me._chks_2.BackColor = System.Drawing.SystemColors.Control
        Me._chks_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._chks_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chks_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chks_2.Location = New System.Drawing.Point(8, 16)
        Me._chks_2.Name = "_chks_2"
        Me._chks_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chks_2.Size = New System.Drawing.Size(210, 17)
        Me._chks_2.TabIndex = 570
        Me._chks_2.Tag = ""
        Me._chks_2.Text = "Check Inventory and warn if not enough"
        Me._chks_2.UseVisualStyleBackColor = False
        Me.cboShipMethod.BackColor = System.Drawing.SystemColors.Window
        Me.cboShipMethod.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboShipMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboShipMethod.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboShipMethod.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboShipMethod.Location = New System.Drawing.Point(8, 64)
        Me.cboShipMethod.Name = "cboShipMethod"
        Me.cboShipMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboShipMethod.Size = New System.Drawing.Size(193, 22)
        Me.cboShipMethod.TabIndex = 569
        Me.cboShipMethod.Tag = "cboShipMethod"
        Me.chkAddMethods.BackColor = System.Drawing.SystemColors.Control
        Me.chkAddMethods.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAddMethods.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAddMethods.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAddMethods.Location = New System.Drawing.Point(8, 88)
        Me.chkAddMethods.Name = "chkAddMethods"
        Me.chkAddMethods.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAddMethods.Size = New System.Drawing.Size(201, 17)
        Me.chkAddMethods.TabIndex = 568
        Me.chkAddMethods.Tag = ""
        Me.chkAddMethods.Text = "Add Payment and Ship Methods"
        Me.chkAddMethods.UseVisualStyleBackColor = False
        Me.chkAddTerms.BackColor = System.Drawing.SystemColors.Control
        Me.chkAddTerms.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAddTerms.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAddTerms.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAddTerms.Location = New System.Drawing.Point(8, 104)
        Me.chkAddTerms.Name = "chkAddTerms"
        Me.chkAddTerms.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAddTerms.Size = New System.Drawing.Size(201, 17)
        Me.chkAddTerms.TabIndex = 567
        Me.chkAddTerms.Tag = ""
        Me.chkAddTerms.Text = "Add Terms Name"
        Me.chkAddTerms.UseVisualStyleBackColor = False
        Me._lbl_36.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_36.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_36.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_36.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_36.Location = New System.Drawing.Point(8, 48)
        Me._lbl_36.Name = "_lbl_36"
        Me._lbl_36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_36.Size = New System.Drawing.Size(193, 17)
        Me._lbl_36.TabIndex = 571
        Me._lbl_36.Text = "Use Below Ship Method if not supplied"
        Me.lstOptSettings.BackColor = System.Drawing.SystemColors.Window
        Me.lstOptSettings.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstOptSettings.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstOptSettings.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstOptSettings.Items.AddRange(New Object() {"Reverse Signs on Amts", "Reserse Signs on Qty", "Reserved for future use", "Do NOT Skip Blank/Zero Quantities", "Do NOT Skip Blank/Zero Quantities AND Amounts", "Do NOT check QB Item", "Skip TAX Items", "Use Zero Tax Item if tax item included", "Create Redo File", "Use Estimate Markup X Qty", "Skip Hidden Rows", "Takes Commas out of Ref NOs", "Allow JE's with Zero Amounts", "Use Desc if Item is blank", "Match SubItems to Items", "Set To Print", "Set To Email", "Mark Pending", "DON'T Add Customer if not in QB", "DON'T Add Customer job if not in QB", "Update Customer Always", "Update Customer ONLY if the phones, fax, terms, rep changes", "Update Customer ONLY if the above or Shipping Address changes", "DON'T Add Vendor if not in QB (not checks)", "Display Results message after import"})
        Me.lstOptSettings.Location = New System.Drawing.Point(8, 32)
        Me.lstOptSettings.Name = "lstOptSettings"
        Me.lstOptSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstOptSettings.Size = New System.Drawing.Size(363, 499)
        Me.lstOptSettings.TabIndex = 553
        Me.lstOptSettings.Tag = "lstOptSettings"
        Me._lbl_14.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_14.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_14.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_14.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_14.Location = New System.Drawing.Point(8, 16)
        Me._lbl_14.Name = "_lbl_14"
        Me._lbl_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_14.Size = New System.Drawing.Size(665, 17)
        Me._lbl_14.TabIndex = 554
        Me._lbl_14.Text = "General Settings"
        Me.TabPage11.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage11.Controls.Add(Me.GroupBox2)
        Me.TabPage11.Location = New System.Drawing.Point(4, 22)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage11.Size = New System.Drawing.Size(799, 568)
        Me.TabPage11.TabIndex = 10
        Me.TabPage11.Text = "TabPage11 Time"
        Me.GroupBox2.Controls.Add(Me.Label76)
        Me.GroupBox2.Controls.Add(Me.chkCheckEmployeeNames)
        Me.GroupBox2.Controls.Add(Me.txtPayrollTimeMemo)
        Me.GroupBox2.Controls.Add(Me.cboItemWar)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.cboItemSup)
        Me.GroupBox2.Controls.Add(Me.cboItemPayrollService)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label40)
        Me.GroupBox2.Controls.Add(Me.cboItemPayrollAdj)
        Me.GroupBox2.Controls.Add(Me.Label39)
        Me.GroupBox2.Controls.Add(Me.cboItemPayrollReg)
        Me.GroupBox2.Controls.Add(Me.Label74)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.cboItemPayrollOT)
        Me.GroupBox2.Controls.Add(Me.Label72)
        Me.GroupBox2.Controls.Add(Me.cboItemPayrollDblT)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.cboItemServ)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 17)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(787, 545)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "GroupBox2"
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(429, 356)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(54, 13)
        Me.Label76.TabIndex = 630
        Me.Label76.Text = "Warantee"
        Me.Label76.Visible = False
        Me.chkCheckEmployeeNames.AutoSize = True
        Me.chkCheckEmployeeNames.Checked = True
        Me.chkCheckEmployeeNames.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCheckEmployeeNames.Location = New System.Drawing.Point(21, 353)
        Me.chkCheckEmployeeNames.Name = "chkCheckEmployeeNames"
        Me.chkCheckEmployeeNames.Size = New System.Drawing.Size(250, 17)
        Me.chkCheckEmployeeNames.TabIndex = 632
        Me.chkCheckEmployeeNames.Tag = "chkCheckEmployeeNames"
        Me.chkCheckEmployeeNames.Text = "For Labor check employee names before import"
        Me.chkCheckEmployeeNames.UseVisualStyleBackColor = True
        Me.txtPayrollTimeMemo.Location = New System.Drawing.Point(130, 295)
        Me.txtPayrollTimeMemo.Name = "txtPayrollTimeMemo"
        Me.txtPayrollTimeMemo.Size = New System.Drawing.Size(340, 20)
        Me.txtPayrollTimeMemo.TabIndex = 565
        Me.txtPayrollTimeMemo.Tag = "txtPayrollTimeMemo"
        Me.txtPayrollTimeMemo.Text = "Time Track by LorveTor IntouchPOS 2 Books"
        Me.cboItemWar.AllowDrop = True
        Me.cboItemWar.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemWar.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemWar.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemWar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemWar.Location = New System.Drawing.Point(144, 430)
        Me.cboItemWar.Name = "cboItemWar"
        Me.cboItemWar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemWar.Size = New System.Drawing.Size(248, 22)
        Me.cboItemWar.TabIndex = 631
        Me.cboItemWar.Tag = "cboItemWar"
        Me.cboItemWar.Visible = False
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(18, 299)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(66, 13)
        Me.Label21.TabIndex = 564
        Me.Label21.Text = "Service Item"
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(18, 247)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(66, 13)
        Me.Label20.TabIndex = 563
        Me.Label20.Text = "Service Item"
        Me.cboItemSup.AllowDrop = True
        Me.cboItemSup.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemSup.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemSup.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemSup.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemSup.Location = New System.Drawing.Point(526, 375)
        Me.cboItemSup.Name = "cboItemSup"
        Me.cboItemSup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemSup.Size = New System.Drawing.Size(248, 22)
        Me.cboItemSup.TabIndex = 625
        Me.cboItemSup.Tag = "cboItemSup"
        Me.cboItemSup.Visible = False
        Me.cboItemPayrollService.AllowDrop = True
        Me.cboItemPayrollService.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemPayrollService.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemPayrollService.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemPayrollService.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemPayrollService.Location = New System.Drawing.Point(125, 244)
        Me.cboItemPayrollService.Name = "cboItemPayrollService"
        Me.cboItemPayrollService.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemPayrollService.Size = New System.Drawing.Size(346, 22)
        Me.cboItemPayrollService.TabIndex = 562
        Me.cboItemPayrollService.Tag = "cboItemPayrollService"
        Me.ToolTip1.SetToolTip(Me.cboItemPayrollService, resources.GetString("cboItemPayrollService.ToolTip"))
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(18, 188)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(82, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Adjusted Hours "
        Me.Label6.Visible = False
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(174, 398)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(41, 13)
        Me.Label40.TabIndex = 633
        Me.Label40.Text = "Charge"
        Me.Label40.Visible = False
        Me.cboItemPayrollAdj.FormattingEnabled = True
        Me.cboItemPayrollAdj.Location = New System.Drawing.Point(125, 185)
        Me.cboItemPayrollAdj.Name = "cboItemPayrollAdj"
        Me.cboItemPayrollAdj.Size = New System.Drawing.Size(346, 21)
        Me.cboItemPayrollAdj.TabIndex = 7
        Me.cboItemPayrollAdj.Tag = "cboItemPayrollAdj"
        Me.cboItemPayrollAdj.Visible = False
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(232, 375)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(27, 13)
        Me.Label39.TabIndex = 632
        Me.Label39.Text = "Item"
        Me.Label39.Visible = False
        Me.cboItemPayrollReg.FormattingEnabled = True
        Me.cboItemPayrollReg.Location = New System.Drawing.Point(125, 33)
        Me.cboItemPayrollReg.Name = "cboItemPayrollReg"
        Me.cboItemPayrollReg.Size = New System.Drawing.Size(346, 21)
        Me.cboItemPayrollReg.TabIndex = 0
        Me.cboItemPayrollReg.Tag = "cboItemPayrollReg"
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(107, 431)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(43, 13)
        Me.Label74.TabIndex = 627
        Me.Label74.Text = "Service"
        Me.Label74.Visible = False
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 132)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(101, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Double Time Hours "
        Me.cboItemPayrollOT.FormattingEnabled = True
        Me.cboItemPayrollOT.Location = New System.Drawing.Point(125, 77)
        Me.cboItemPayrollOT.Name = "cboItemPayrollOT"
        Me.cboItemPayrollOT.Size = New System.Drawing.Size(346, 21)
        Me.cboItemPayrollOT.TabIndex = 3
        Me.cboItemPayrollOT.Tag = "cboItemPayrollOT"
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(545, 430)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(47, 13)
        Me.Label72.TabIndex = 624
        Me.Label72.Text = "Supplies"
        Me.Label72.Visible = False
        Me.cboItemPayrollDblT.FormattingEnabled = True
        Me.cboItemPayrollDblT.Location = New System.Drawing.Point(125, 129)
        Me.cboItemPayrollDblT.Name = "cboItemPayrollDblT"
        Me.cboItemPayrollDblT.Size = New System.Drawing.Size(346, 21)
        Me.cboItemPayrollDblT.TabIndex = 5
        Me.cboItemPayrollDblT.Tag = "cboItemPayrollDblT"
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Standard Hours "
        Me.cboItemServ.AllowDrop = True
        Me.cboItemServ.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemServ.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemServ.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemServ.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemServ.Location = New System.Drawing.Point(235, 395)
        Me.cboItemServ.Name = "cboItemServ"
        Me.cboItemServ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemServ.Size = New System.Drawing.Size(248, 22)
        Me.cboItemServ.TabIndex = 628
        Me.cboItemServ.Tag = "cboItemServ"
        Me.cboItemServ.Visible = False
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(122, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Payroll Item to use"
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Overtime Hours "
        Me.TabPage12.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage12.Controls.Add(Me._fraBase_1)
        Me.TabPage12.Location = New System.Drawing.Point(4, 22)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage12.Size = New System.Drawing.Size(799, 568)
        Me.TabPage12.TabIndex = 11
        Me.TabPage12.Text = "TabPage12 TrnsTyps"
        Me._fraBase_1.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_1.Controls.Add(Me._fraTrans_7)
        Me._fraBase_1.Controls.Add(Me.cmdHideShowTransFrames)
        Me._fraBase_1.Controls.Add(Me._fraTrans_0)
        Me._fraBase_1.Controls.Add(Me._fraTrans_1)
        Me._fraBase_1.Controls.Add(Me._fraTrans_2)
        Me._fraBase_1.Controls.Add(Me._fraTrans_5)
        Me._fraBase_1.Controls.Add(Me._fraTrans_3)
        Me._fraBase_1.Controls.Add(Me._fraTrans_4)
        Me._fraBase_1.Controls.Add(Me._fraTrans_6)
        Me._fraBase_1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_1.Location = New System.Drawing.Point(7, 6)
        Me._fraBase_1.Name = "_fraBase_1"
        Me._fraBase_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_1.Size = New System.Drawing.Size(952, 533)
        Me._fraBase_1.TabIndex = 11
        Me._fraBase_1.TabStop = False
        Me._fraBase_1.Text = "Transaction and list Types to create and how -  Use the Easy Mapping Wizard to se" &
    "t the the Columns/Fields"
        Me._fraTrans_7.BackColor = System.Drawing.SystemColors.Control
        Me._fraTrans_7.Controls.Add(Me._chkDupOrdIgnoreIfSame_1)
        Me._fraTrans_7.Controls.Add(Me._chkDupOrdIgnoreIfSame_0)
        Me._fraTrans_7.Controls.Add(Me.chkDupsDoNotCreate)
        Me._fraTrans_7.Controls.Add(Me._chkDupOrdIgnoreIfSame_2)
        Me._fraTrans_7.Controls.Add(Me.optDupOrdInfo)
        Me._fraTrans_7.Controls.Add(Me.optDupOrdWarn)
        Me._fraTrans_7.Controls.Add(Me.optDupOrdErr)
        Me._fraTrans_7.Controls.Add(Me.optDupOrdNone)
        Me._fraTrans_7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraTrans_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraTrans_7.Location = New System.Drawing.Point(432, 352)
        Me._fraTrans_7.Name = "_fraTrans_7"
        Me._fraTrans_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraTrans_7.Size = New System.Drawing.Size(297, 137)
        Me._fraTrans_7.TabIndex = 572
        Me._fraTrans_7.TabStop = False
        Me._fraTrans_7.Text = "Duplicate Order Numbers Checking"
        Me.ToolTip1.SetToolTip(Me._fraTrans_7, "The incoming order # can be check against QB and an error or warning can be set.")
        Me._chkDupOrdIgnoreIfSame_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkDupOrdIgnoreIfSame_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDupOrdIgnoreIfSame_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDupOrdIgnoreIfSame_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkDupOrdIgnoreIfSame_1.Location = New System.Drawing.Point(80, 56)
        Me._chkDupOrdIgnoreIfSame_1.Name = "_chkDupOrdIgnoreIfSame_1"
        Me._chkDupOrdIgnoreIfSame_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDupOrdIgnoreIfSame_1.Size = New System.Drawing.Size(209, 17)
        Me._chkDupOrdIgnoreIfSame_1.TabIndex = 610
        Me._chkDupOrdIgnoreIfSame_1.Tag = "chkDupOrdIgnoreIfSame"
        Me._chkDupOrdIgnoreIfSame_1.Text = "Ignore if same RefNo and Name"
        Me.ToolTip1.SetToolTip(Me._chkDupOrdIgnoreIfSame_1, "Ignore if same Ref No. and Name but NOT date")
        Me._chkDupOrdIgnoreIfSame_1.UseVisualStyleBackColor = False
        Me._chkDupOrdIgnoreIfSame_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkDupOrdIgnoreIfSame_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDupOrdIgnoreIfSame_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDupOrdIgnoreIfSame_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkDupOrdIgnoreIfSame_0.Location = New System.Drawing.Point(80, 40)
        Me._chkDupOrdIgnoreIfSame_0.Name = "_chkDupOrdIgnoreIfSame_0"
        Me._chkDupOrdIgnoreIfSame_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDupOrdIgnoreIfSame_0.Size = New System.Drawing.Size(209, 17)
        Me._chkDupOrdIgnoreIfSame_0.TabIndex = 609
        Me._chkDupOrdIgnoreIfSame_0.Tag = "chkDupOrdIgnoreIfSame"
        Me._chkDupOrdIgnoreIfSame_0.Text = "Ignore if same RefNo"
        Me.ToolTip1.SetToolTip(Me._chkDupOrdIgnoreIfSame_0, "Ignore if same Ref No.")
        Me._chkDupOrdIgnoreIfSame_0.UseVisualStyleBackColor = False
        Me.chkDupsDoNotCreate.BackColor = System.Drawing.SystemColors.Control
        Me.chkDupsDoNotCreate.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDupsDoNotCreate.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDupsDoNotCreate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDupsDoNotCreate.Location = New System.Drawing.Point(64, 115)
        Me.chkDupsDoNotCreate.Name = "chkDupsDoNotCreate"
        Me.chkDupsDoNotCreate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDupsDoNotCreate.Size = New System.Drawing.Size(177, 17)
        Me.chkDupsDoNotCreate.TabIndex = 598
        Me.chkDupsDoNotCreate.Tag = "chkDupsDoNotCreate"
        Me.chkDupsDoNotCreate.Text = "Do not create transaction in QB"
        Me.ToolTip1.SetToolTip(Me.chkDupsDoNotCreate, "Do not create transaction even if Warning or Info. Error will still not be put int" &
        "o QB")
        Me.chkDupsDoNotCreate.UseVisualStyleBackColor = False
        Me._chkDupOrdIgnoreIfSame_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkDupOrdIgnoreIfSame_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDupOrdIgnoreIfSame_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDupOrdIgnoreIfSame_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkDupOrdIgnoreIfSame_2.Location = New System.Drawing.Point(80, 72)
        Me._chkDupOrdIgnoreIfSame_2.Name = "_chkDupOrdIgnoreIfSame_2"
        Me._chkDupOrdIgnoreIfSame_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDupOrdIgnoreIfSame_2.Size = New System.Drawing.Size(209, 17)
        Me._chkDupOrdIgnoreIfSame_2.TabIndex = 577
        Me._chkDupOrdIgnoreIfSame_2.Tag = "ChkDupOrdIgnoreIfSame"
        Me._chkDupOrdIgnoreIfSame_2.Text = "Ignore if same RefNo, Name and Date"
        Me.ToolTip1.SetToolTip(Me._chkDupOrdIgnoreIfSame_2, "Ignore if same RefNo Date and Name")
        Me._chkDupOrdIgnoreIfSame_2.UseVisualStyleBackColor = False
        Me.optDupOrdInfo.BackColor = System.Drawing.SystemColors.Control
        Me.optDupOrdInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDupOrdInfo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDupOrdInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDupOrdInfo.Location = New System.Drawing.Point(8, 88)
        Me.optDupOrdInfo.Name = "optDupOrdInfo"
        Me.optDupOrdInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDupOrdInfo.Size = New System.Drawing.Size(49, 17)
        Me.optDupOrdInfo.TabIndex = 576
        Me.optDupOrdInfo.TabStop = True
        Me.optDupOrdInfo.Tag = "optDupOrdInfo"
        Me.optDupOrdInfo.Text = "Info"
        Me.ToolTip1.SetToolTip(Me.optDupOrdInfo, "Info Message - Order WILL BE IMPOTERED (Pro Edition or Better)")
        Me.optDupOrdInfo.UseVisualStyleBackColor = False
        Me.optDupOrdWarn.BackColor = System.Drawing.SystemColors.Control
        Me.optDupOrdWarn.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDupOrdWarn.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDupOrdWarn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDupOrdWarn.Location = New System.Drawing.Point(8, 64)
        Me.optDupOrdWarn.Name = "optDupOrdWarn"
        Me.optDupOrdWarn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDupOrdWarn.Size = New System.Drawing.Size(65, 17)
        Me.optDupOrdWarn.TabIndex = 575
        Me.optDupOrdWarn.TabStop = True
        Me.optDupOrdWarn.Tag = "optDupOrdWarn"
        Me.optDupOrdWarn.Text = "Warning"
        Me.ToolTip1.SetToolTip(Me.optDupOrdWarn, "Warning Messages - Order WILL BE IMPOTERED (Pro Edition or Better)")
        Me.optDupOrdWarn.UseVisualStyleBackColor = False
        Me.optDupOrdErr.BackColor = System.Drawing.SystemColors.Control
        Me.optDupOrdErr.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDupOrdErr.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDupOrdErr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDupOrdErr.Location = New System.Drawing.Point(8, 40)
        Me.optDupOrdErr.Name = "optDupOrdErr"
        Me.optDupOrdErr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDupOrdErr.Size = New System.Drawing.Size(49, 17)
        Me.optDupOrdErr.TabIndex = 574
        Me.optDupOrdErr.TabStop = True
        Me.optDupOrdErr.Tag = "optDupOrdErr"
        Me.optDupOrdErr.Text = "Error"
        Me.ToolTip1.SetToolTip(Me.optDupOrdErr, "Error Message - Order will not NOT imported  (Pro Edition or Better)")
        Me.optDupOrdErr.UseVisualStyleBackColor = False
        Me.optDupOrdNone.BackColor = System.Drawing.SystemColors.Control
        Me.optDupOrdNone.Checked = True
        Me.optDupOrdNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDupOrdNone.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDupOrdNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDupOrdNone.Location = New System.Drawing.Point(8, 16)
        Me.optDupOrdNone.Name = "optDupOrdNone"
        Me.optDupOrdNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDupOrdNone.Size = New System.Drawing.Size(65, 17)
        Me.optDupOrdNone.TabIndex = 573
        Me.optDupOrdNone.TabStop = True
        Me.optDupOrdNone.Tag = "optDupOrdNone"
        Me.optDupOrdNone.Text = "None"
        Me.ToolTip1.SetToolTip(Me.optDupOrdNone, "Do not check for duplicate numbers")
        Me.optDupOrdNone.UseVisualStyleBackColor = False
        Me.cmdHideShowTransFrames.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdHideShowTransFrames.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHideShowTransFrames.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHideShowTransFrames.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHideShowTransFrames.Location = New System.Drawing.Point(808, 16)
        Me.cmdHideShowTransFrames.Name = "cmdHideShowTransFrames"
        Me.cmdHideShowTransFrames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHideShowTransFrames.Size = New System.Drawing.Size(73, 65)
        Me.cmdHideShowTransFrames.TabIndex = 526
        Me.cmdHideShowTransFrames.Tag = "cmdHideShowTransFrames"
        Me.cmdHideShowTransFrames.Text = "Hide Not Used"
        Me.cmdHideShowTransFrames.UseVisualStyleBackColor = False
        Me._fraTrans_0.BackColor = System.Drawing.SystemColors.Control
        Me._fraTrans_0.Controls.Add(Me._chks_1)
        Me._fraTrans_0.Controls.Add(Me.optItemReceipt)
        Me._fraTrans_0.Controls.Add(Me.optBillPaymentCheck)
        Me._fraTrans_0.Controls.Add(Me.optVendorCredit)
        Me._fraTrans_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraTrans_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraTrans_0.Location = New System.Drawing.Point(8, 239)
        Me._fraTrans_0.Name = "_fraTrans_0"
        Me._fraTrans_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraTrans_0.Size = New System.Drawing.Size(191, 129)
        Me._fraTrans_0.TabIndex = 518
        Me._fraTrans_0.TabStop = False
        Me._fraTrans_0.Text = "Purchase Transactions"
        Me.ToolTip1.SetToolTip(Me._fraTrans_0, "Transactions for Purchase (Pro Edition or Better)")
        Me._chks_1.BackColor = System.Drawing.SystemColors.Control
        Me._chks_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chks_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chks_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chks_1.Location = New System.Drawing.Point(8, 16)
        Me._chks_1.Name = "_chks_1"
        Me._chks_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chks_1.Size = New System.Drawing.Size(113, 17)
        Me._chks_1.TabIndex = 524
        Me._chks_1.Tag = "chks"
        Me._chks_1.Text = "Purchase Order"
        Me.ToolTip1.SetToolTip(Me._chks_1, "Create a Purchase Order Also (Pro Edition or Better)")
        Me._chks_1.UseVisualStyleBackColor = False
        Me.optItemReceipt.BackColor = System.Drawing.SystemColors.Control
        Me.optItemReceipt.Cursor = System.Windows.Forms.Cursors.Default
        Me.optItemReceipt.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optItemReceipt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optItemReceipt.Location = New System.Drawing.Point(8, 75)
        Me.optItemReceipt.Name = "optItemReceipt"
        Me.optItemReceipt.RightToLeft = System.Windows.Forms.RightToLeft.No
    End Sub
#End Region
End Class
