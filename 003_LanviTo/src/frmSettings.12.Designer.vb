Partial Friend Class frmSettings
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart7()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.optDispRenameFileWithPrefix.Tag = "optDispRenameFileWithPrefix"
        Me.optDispRenameFileWithPrefix.Text = "Rename File With Prefix"
        Me.optDispRenameFileWithPrefix.UseVisualStyleBackColor = False
        Me.txtDispRenameFileWithPrefix.AcceptsReturn = True
        Me.txtDispRenameFileWithPrefix.BackColor = System.Drawing.SystemColors.Window
        Me.txtDispRenameFileWithPrefix.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDispRenameFileWithPrefix.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDispRenameFileWithPrefix.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDispRenameFileWithPrefix.Location = New System.Drawing.Point(336, 24)
        Me.txtDispRenameFileWithPrefix.MaxLength = 0
        Me.txtDispRenameFileWithPrefix.Name = "txtDispRenameFileWithPrefix"
        Me.txtDispRenameFileWithPrefix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDispRenameFileWithPrefix.Size = New System.Drawing.Size(49, 20)
        Me.txtDispRenameFileWithPrefix.TabIndex = 289
        Me.txtDispRenameFileWithPrefix.Tag = "txtDispRenameFileWithPrefix"
        Me.txtDispRenameFileWithPrefix.Text = "~"
        Me.optDispRenameFileWithPrefixDT.BackColor = System.Drawing.SystemColors.Control
        Me.optDispRenameFileWithPrefixDT.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDispRenameFileWithPrefixDT.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDispRenameFileWithPrefixDT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDispRenameFileWithPrefixDT.Location = New System.Drawing.Point(178, 74)
        Me.optDispRenameFileWithPrefixDT.Name = "optDispRenameFileWithPrefixDT"
        Me.optDispRenameFileWithPrefixDT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDispRenameFileWithPrefixDT.Size = New System.Drawing.Size(203, 33)
        Me.optDispRenameFileWithPrefixDT.TabIndex = 288
        Me.optDispRenameFileWithPrefixDT.TabStop = True
        Me.optDispRenameFileWithPrefixDT.Tag = "optDispRenameFileWithPrefixDT"
        Me.optDispRenameFileWithPrefixDT.Text = "Rename File With Prefix and date_time"
        Me.optDispRenameFileWithPrefixDT.UseVisualStyleBackColor = False
        Me.optDispDeleteFile.BackColor = System.Drawing.SystemColors.Control
        Me.optDispDeleteFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDispDeleteFile.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDispDeleteFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDispDeleteFile.Location = New System.Drawing.Point(8, 96)
        Me.optDispDeleteFile.Name = "optDispDeleteFile"
        Me.optDispDeleteFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDispDeleteFile.Size = New System.Drawing.Size(97, 17)
        Me.optDispDeleteFile.TabIndex = 285
        Me.optDispDeleteFile.TabStop = True
        Me.optDispDeleteFile.Tag = "optDispDeleteFile"
        Me.optDispDeleteFile.Text = "Delete File"
        Me.optDispDeleteFile.UseVisualStyleBackColor = False
        Me.optDispMoveFile.BackColor = System.Drawing.SystemColors.Control
        Me.optDispMoveFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDispMoveFile.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDispMoveFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDispMoveFile.Location = New System.Drawing.Point(8, 120)
        Me.optDispMoveFile.Name = "optDispMoveFile"
        Me.optDispMoveFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDispMoveFile.Size = New System.Drawing.Size(97, 17)
        Me.optDispMoveFile.TabIndex = 284
        Me.optDispMoveFile.TabStop = True
        Me.optDispMoveFile.Tag = "optDispMoveFile"
        Me.optDispMoveFile.Text = "Move File to"
        Me.optDispMoveFile.UseVisualStyleBackColor = False
        Me.txtDispMoveToFolder.AcceptsReturn = True
        Me.txtDispMoveToFolder.BackColor = System.Drawing.SystemColors.Window
        Me.txtDispMoveToFolder.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDispMoveToFolder.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDispMoveToFolder.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDispMoveToFolder.Location = New System.Drawing.Point(130, 118)
        Me.txtDispMoveToFolder.MaxLength = 0
        Me.txtDispMoveToFolder.Name = "txtDispMoveToFolder"
        Me.txtDispMoveToFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDispMoveToFolder.Size = New System.Drawing.Size(273, 20)
        Me.txtDispMoveToFolder.TabIndex = 283
        Me.txtDispMoveToFolder.Tag = "txtDispMoveToFolder"
        Me.optDispRenameFileDone.BackColor = System.Drawing.SystemColors.Control
        Me.optDispRenameFileDone.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDispRenameFileDone.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDispRenameFileDone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDispRenameFileDone.Location = New System.Drawing.Point(8, 48)
        Me.optDispRenameFileDone.Name = "optDispRenameFileDone"
        Me.optDispRenameFileDone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDispRenameFileDone.Size = New System.Drawing.Size(161, 13)
        Me.optDispRenameFileDone.TabIndex = 282
        Me.optDispRenameFileDone.TabStop = True
        Me.optDispRenameFileDone.Tag = "optDispRenameFileDone"
        Me.optDispRenameFileDone.Text = "Rename to extension DONE"
        Me.optDispRenameFileDone.UseVisualStyleBackColor = False
        Me.lblCopyRight.BackColor = System.Drawing.SystemColors.Control
        Me.lblCopyRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyRight.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCopyRight.Location = New System.Drawing.Point(8, 600)
        Me.lblCopyRight.Name = "lblCopyRight"
        Me.lblCopyRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyRight.Size = New System.Drawing.Size(673, 17)
        Me.lblCopyRight.TabIndex = 2
        Me.lblCopyRight.Text = "Copyright 2007-2008 LorveTor Corp Springfield XX USA. All Rights Reserved"
        Me.lblMsg.BackColor = System.Drawing.SystemColors.Control
        Me.lblMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMsg.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsg.Location = New System.Drawing.Point(8, 560)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMsg.Size = New System.Drawing.Size(857, 25)
        Me.lblMsg.TabIndex = 1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(970, 622)
        Me.Controls.Add(Me.cmdReturn)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdSaveSettings)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.lblCopyRight)
        Me.Controls.Add(Me.lblMsg)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 30)
        Me.Name = "frmSettings"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "LorveTor TransImporter Settings"
        Me.frmSort.ResumeLayout(False)
        Me.fraTaxMapping.ResumeLayout(False)
        Me.fraTaxMapping.PerformLayout()
        Me._Frame5_1.ResumeLayout(False)
        Me._Frame5_1.PerformLayout()
        Me.fraReplacements.ResumeLayout(False)
        Me.fraDoTrans.ResumeLayout(False)
        Me.fraReplace.ResumeLayout(False)
        Me.fraAlternates.ResumeLayout(False)
        Me.fraAlternates.PerformLayout()
        Me.fraFldcEnhancements.ResumeLayout(False)
        Me.fraFldcEnhancements.PerformLayout()
        Me.SSTab1.ResumeLayout(False)
        Me._SSTab1_TabPage0.ResumeLayout(False)
        Me._fraBase_2.ResumeLayout(False)
        Me.fraItems.ResumeLayout(False)
        Me._Frame3_0.ResumeLayout(False)
        Me.fraItemOther.ResumeLayout(False)
        Me.fraItemAccnts.ResumeLayout(False)
        Me.fraAssembliesO.ResumeLayout(False)
        Me.fraItemLookup.ResumeLayout(False)
        Me.fraAssembliesComp.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me._SSTab1_TabPage1.ResumeLayout(False)
        Me._fraBase_1.ResumeLayout(False)
        Me._fraBase_1.PerformLayout()
        Me._Frame5_5.ResumeLayout(False)
        Me.fraAdjustCustomerName.ResumeLayout(False)
        Me.fraAdjustCustomerName.PerformLayout()
        Me._fraQBOE_0.ResumeLayout(False)
        Me.fraAddIfErr.ResumeLayout(False)
        Me._SSTab1_TabPage2.ResumeLayout(False)
        Me._fraBase_0.ResumeLayout(False)
        Me.fraTaxes.ResumeLayout(False)
        Me.fraTaxesCustomer.ResumeLayout(False)
        Me._SSTab1_TabPage3.ResumeLayout(False)
        Me._fraBase_3.ResumeLayout(False)
        Me._SSTab1_TabPage4.ResumeLayout(False)
        Me._fraBase_4.ResumeLayout(False)
        Me.fraHeaderDetail.ResumeLayout(False)
        Me.fraHeaderDetail.PerformLayout()
        Me.Frame17.ResumeLayout(False)
        Me._Frame9_0.ResumeLayout(False)
        Me._Frame9_0.PerformLayout()
        Me._SSTab1_TabPage5.ResumeLayout(False)
        Me._fraBase_5.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.frmIgnoreCol.ResumeLayout(False)
        Me.frmIgnoreCol.PerformLayout()
        Me._SSTab1_TabPage6.ResumeLayout(False)
        Me._fraBase_6.ResumeLayout(False)
        Me.fraFolderMonitoring.ResumeLayout(False)
        Me.fraFolderMonitoring.PerformLayout()
        Me._Frame3_2.ResumeLayout(False)
        Me.fraInputFileDisposition.ResumeLayout(False)
        Me.fraInputFileDisposition.PerformLayout()
        CType(Me.Frame3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Frame5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Frame9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Line2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtFldEnhanceFun, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboColAlt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboColFldEnhance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboColIgnore, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboColSort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboItemTax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTaxCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkColsIgnoreActive, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDoTrns, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFldEnhance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkHeaderDetailAnywhere, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkHeaderDetailCase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkHeaderDetailFillColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkHeaderDetailFillIgnore, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkQBOEUseShippingItems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkQBOEUseTaxItems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSortDesc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkTaxDoLineSetNonTax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fraBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fraQBOE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCboCols, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblColItemAssmb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblcboColAlt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstOptsName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optItemLookUpDesc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optPartNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optTaxesNewCust, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFldIgnore, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHeaderDetailFillCell, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHeaderDetailID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItemAssmbCell, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNamePhoneDigits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSalesTaxState, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
