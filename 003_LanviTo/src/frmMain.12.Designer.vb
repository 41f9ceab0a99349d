Partial Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart13()
        Dim resources As System.ComponentModel.ComponentResourceManager
        resources = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolTip1.SetToolTip(Me.cmdFTPDownloadAndImport, "Download from FTP and Import")
        Me.cmdFTPDownloadAndImport.UseVisualStyleBackColor = False
        Me.cmdFTPDownloadAndImport.Visible = False
        Me.cmdClearTabs.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClearTabs.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClearTabs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClearTabs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClearTabs.Location = New System.Drawing.Point(824, 522)
        Me.cmdClearTabs.Name = "cmdClearTabs"
        Me.cmdClearTabs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClearTabs.Size = New System.Drawing.Size(73, 33)
        Me.cmdClearTabs.TabIndex = 537
        Me.cmdClearTabs.Tag = "\(For Testing Only)"
        Me.cmdClearTabs.Text = "Clear Tabs"
        Me.ToolTip1.SetToolTip(Me.cmdClearTabs, "(For Testing Only)")
        Me.cmdClearTabs.UseVisualStyleBackColor = False
        Me.cmdShowTabs.BackColor = System.Drawing.SystemColors.Control
        Me.cmdShowTabs.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdShowTabs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdShowTabs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdShowTabs.Location = New System.Drawing.Point(824, 561)
        Me.cmdShowTabs.Name = "cmdShowTabs"
        Me.cmdShowTabs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdShowTabs.Size = New System.Drawing.Size(73, 33)
        Me.cmdShowTabs.TabIndex = 538
        Me.cmdShowTabs.Tag = "\(For Testing Only)"
        Me.cmdShowTabs.Text = "Show Tabs"
        Me.ToolTip1.SetToolTip(Me.cmdShowTabs, "(For Testing Only)")
        Me.cmdShowTabs.UseVisualStyleBackColor = False
        Me.Timer1.Interval = 10000
        Me.lblCopyRight.AutoSize = True
        Me.lblCopyRight.BackColor = System.Drawing.SystemColors.Control
        Me.lblCopyRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyRight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCopyRight.Location = New System.Drawing.Point(12, 702)
        Me.lblCopyRight.Name = "lblCopyRight"
        Me.lblCopyRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyRight.Size = New System.Drawing.Size(399, 14)
        Me.lblCopyRight.TabIndex = 531
        Me.lblCopyRight.Text = "Copyright 2011-2014 LorveTor Corp. Anytown, ST USA. All Rights Reserved."
        Me.lblMsg.BackColor = System.Drawing.SystemColors.Control
        Me.lblMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMsg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsg.Location = New System.Drawing.Point(6, 624)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMsg.Size = New System.Drawing.Size(917, 47)
        Me.lblMsg.TabIndex = 530
        Me.lblMsg.Text = "lblMsg"
        Me.filFind.BackColor = System.Drawing.SystemColors.Window
        Me.filFind.Cursor = System.Windows.Forms.Cursors.Default
        Me.filFind.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.filFind.ForeColor = System.Drawing.SystemColors.WindowText
        Me.filFind.FormattingEnabled = True
        Me.filFind.Location = New System.Drawing.Point(828, 603)
        Me.filFind.Name = "filFind"
        Me.filFind.Pattern = "*.*"
        Me.filFind.Size = New System.Drawing.Size(25, 18)
        Me.filFind.TabIndex = 533
        Me.filFind.Visible = False
        Me.cboSort.FormattingEnabled = True
        Me.cboSort.Location = New System.Drawing.Point(859, 600)
        Me.cboSort.Name = "cboSort"
        Me.cboSort.Size = New System.Drawing.Size(50, 21)
        Me.cboSort.Sorted = True
        Me.cboSort.TabIndex = 536
        Me.cboSort.Visible = False
        Me.cmdStop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdStop.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdStop.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdStop.Location = New System.Drawing.Point(824, 444)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdStop.Size = New System.Drawing.Size(97, 33)
        Me.cmdStop.TabIndex = 539
        Me.cmdStop.Text = "Stop"
        Me.cmdStop.UseVisualStyleBackColor = False
        Me.tmrLogoff.Interval = 60000
        Me.tmrKeepQBOAlive.Interval = 120000
        Me.grpThrottle.Controls.Add(Me.nudThrottleRetrySecs)
        Me.grpThrottle.Controls.Add(Me.Label125)
        Me.grpThrottle.Controls.Add(Me.nudThrottleRetries)
        Me.grpThrottle.Controls.Add(Me.Label126)
        Me.grpThrottle.Location = New System.Drawing.Point(26, 463)
        Me.grpThrottle.Name = "grpThrottle"
        Me.grpThrottle.Size = New System.Drawing.Size(288, 71)
        Me.grpThrottle.TabIndex = 807
        Me.grpThrottle.TabStop = False
        Me.grpThrottle.Text = "QuickBooks Online Throttle Limits"
        Me.ToolTip1.SetToolTip(Me.grpThrottle, "QuickBooks Online is imposing limits on the number of invokes per time frame. Th" &
        "ese values control the time when a 'Throttle Limits; error occurs.")
        Me.nudThrottleRetrySecs.Location = New System.Drawing.Point(113, 40)
        Me.nudThrottleRetrySecs.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudThrottleRetrySecs.Name = "nudThrottleRetrySecs"
        Me.nudThrottleRetrySecs.Size = New System.Drawing.Size(58, 20)
        Me.nudThrottleRetrySecs.TabIndex = 804
        Me.nudThrottleRetrySecs.Tag = "nudThrottleRetrySecs"
        Me.nudThrottleRetrySecs.Value = New Decimal(New Integer() {60, 0, 0, 0})
        Me.Label125.AutoSize = True
        Me.Label125.Location = New System.Drawing.Point(110, 23)
        Me.Label125.Name = "Label125"
        Me.Label125.Size = New System.Drawing.Size(153, 13)
        Me.Label125.TabIndex = 803
        Me.Label125.Text = "Throttle Retry Time in Seconds"
        Me.nudThrottleRetries.Location = New System.Drawing.Point(15, 40)
        Me.nudThrottleRetries.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudThrottleRetries.Name = "nudThrottleRetries"
        Me.nudThrottleRetries.Size = New System.Drawing.Size(60, 20)
        Me.nudThrottleRetries.TabIndex = 802
        Me.nudThrottleRetries.Tag = "nudThrottleRetries"
        Me.nudThrottleRetries.Value = New Decimal(New Integer() {3, 0, 0, 0})
        Me.Label126.AutoSize = True
        Me.Label126.Location = New System.Drawing.Point(12, 23)
        Me.Label126.Name = "Label126"
        Me.Label126.Size = New System.Drawing.Size(79, 13)
        Me.Label126.TabIndex = 801
        Me.Label126.Text = "Throttle Retries"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(935, 725)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.lblWorkingFolder)
        Me.Controls.Add(Me.cmdShowTabs)
        Me.Controls.Add(Me.cmdClearTabs)
        Me.Controls.Add(Me.cboSort)
        Me.Controls.Add(Me.cmdFTPDownloadOnly)
        Me.Controls.Add(Me.lblCopyRight)
        Me.Controls.Add(Me.cmdDetails)
        Me.Controls.Add(Me.cmdFTPDownloadAndImport)
        Me.Controls.Add(Me.cmdGo)
        Me.Controls.Add(Me.filFind)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.MainMenu1)
        Me.Controls.Add(Me.cmdTest)
        Me.Controls.Add(Me.cmdQuit)
        Me.Controls.Add(Me.cmdSaveSettings)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.SSTab1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "Meeting Billing Mgr By Page"
        Me.SSTab1.ResumeLayout(False)
        Me.TabGeneral.ResumeLayout(False)
        Me.TabGeneral.PerformLayout()
        Me.grpGeneralMain.ResumeLayout(False)
        Me.grpGeneralMain.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.grpFileType.ResumeLayout(False)
        Me.grpFileType.PerformLayout()
        Me.grpDateService.ResumeLayout(False)
        Me.grpDateService.PerformLayout()
        Me.grpDateTrans.ResumeLayout(False)
        Me.grpDateTrans.PerformLayout()
        Me._Frame3_1.ResumeLayout(False)
        Me.TabCustomerInvoicing.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox18.PerformLayout()
        Me.grpItemsColorQube.ResumeLayout(False)
        Me.grpItemsColorQube.PerformLayout()
        Me.grpCustomerPrices.ResumeLayout(False)
        Me.grpCustomerPrices.PerformLayout()
        Me.TabInvoiceSettings.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.fraSpecialBreaks.ResumeLayout(False)
        Me.fraSpecialBreaks.PerformLayout()
        Me.Tabpage4.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.grpExternalOutputEarly.ResumeLayout(False)
        Me.grpExternalOutputEarly.PerformLayout()
        Me.Frame13.ResumeLayout(False)
        Me.Frame13.PerformLayout()
        Me.grpExternalSelect.ResumeLayout(False)
        Me.grpExternalSelect.PerformLayout()
        Me.TabCustomFlds.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.fraCFItem.ResumeLayout(False)
        Me.fraCFItem.PerformLayout()
        Me._Frame2_1.ResumeLayout(False)
        Me._Frame2_1.PerformLayout()
        Me.fraCFCust.ResumeLayout(False)
        Me.fraCFCust.PerformLayout()
        Me._Frame2_0.ResumeLayout(False)
        Me.TabPools.ResumeLayout(False)
        Me.tabPayXerox.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me._fraBase_8.ResumeLayout(False)
        Me._Frame2_2.ResumeLayout(False)
        Me._fraBase_8x.ResumeLayout(False)
        Me._fraBase_8x.PerformLayout()
        Me.TabPage9.ResumeLayout(False)
        Me.GroupBox17.ResumeLayout(False)
        Me.grpDBConnectionInfo.ResumeLayout(False)
        Me.grpDBConnectionInfo.PerformLayout()
        Me.grpDatabase.ResumeLayout(False)
        Me.grpDatabase.PerformLayout()
        Me.TabPage10.ResumeLayout(False)
        Me._fraBase_3.ResumeLayout(False)
        Me._fraBase_3.PerformLayout()
        Me._fraSettings_2.ResumeLayout(False)
        Me.TabPage11.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage12.ResumeLayout(False)
        Me._fraBase_1.ResumeLayout(False)
        Me._fraTrans_7.ResumeLayout(False)
        Me._fraTrans_0.ResumeLayout(False)
        Me._fraTrans_1.ResumeLayout(False)
        Me._fraTrans_2.ResumeLayout(False)
        Me._fraTrans_5.ResumeLayout(False)
        Me._fraTrans_3.ResumeLayout(False)
        Me._fraTrans_4.ResumeLayout(False)
        Me._fraTrans_4.PerformLayout()
        Me._fraTrans_6.ResumeLayout(False)
        Me._fraTrans_6.PerformLayout()
        Me.TabPage13.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.fraMappingRows.ResumeLayout(False)
        Me.fraMappingRows.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.TabPage14.ResumeLayout(False)
        Me._fraBase_7.ResumeLayout(False)
        Me._fraBase_7.PerformLayout()
        Me.grpAccntDefaults.ResumeLayout(False)
        Me.fraNewEntity.ResumeLayout(False)
        Me.fraNewEntity.PerformLayout()
        Me.TabDatabase.ResumeLayout(False)
        Me.grpMarkUps.ResumeLayout(False)
        Me.grpMarkUps.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox19.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox22.PerformLayout()
        Me.GroupBox23.ResumeLayout(False)
        Me.GroupBox23.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me._fraBase_9.ResumeLayout(False)
        Me._fraBase_9.PerformLayout()
        Me.fraPaymentByCreditMemo.ResumeLayout(False)
        Me.fraAccnts.ResumeLayout(False)
        Me.fraSpecialFunctions.ResumeLayout(False)
        Me.fraSpecialFunctions.PerformLayout()
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.grpThrottle.ResumeLayout(False)
        Me.grpThrottle.PerformLayout()
        CType(Me.nudThrottleRetrySecs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudThrottleRetries, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
