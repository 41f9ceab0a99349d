Option Strict Off
Option Explicit On

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form


    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.fraPaymentByCreditMemo.SuspendLayout()
        Me.fraAccnts.SuspendLayout()
        Me.fraSpecialFunctions.SuspendLayout()
        Me.MainMenu1.SuspendLayout()
        Me.grpThrottle.SuspendLayout()
        CType(Me.nudThrottleRetrySecs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudThrottleRetries, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.TabGeneral)
        Me.SSTab1.Controls.Add(Me.TabCustomerInvoicing)
        Me.SSTab1.Controls.Add(Me.TabInvoiceSettings)
        Me.SSTab1.Controls.Add(Me.Tabpage4)
        Me.SSTab1.Controls.Add(Me.TabCustomFlds)
        Me.SSTab1.Controls.Add(Me.TabPools)
        Me.SSTab1.Controls.Add(Me.tabPayXerox)
        Me.SSTab1.Controls.Add(Me.TabPage8)
        Me.SSTab1.Controls.Add(Me.TabPage9)
        Me.SSTab1.Controls.Add(Me.TabPage10)
        Me.SSTab1.Controls.Add(Me.TabPage11)
        Me.SSTab1.Controls.Add(Me.TabPage12)
        Me.SSTab1.Controls.Add(Me.TabPage13)
        Me.SSTab1.Controls.Add(Me.TabPage14)
        Me.SSTab1.Controls.Add(Me.TabDatabase)
        Me.SSTab1.Controls.Add(Me.TabPage1)
        Me.SSTab1.Controls.Add(Me.TabPage2)
        Me.SSTab1.Controls.Add(Me.TabPage3)
        Me.SSTab1.HotTrack = True
        Me.SSTab1.Location = New System.Drawing.Point(9, 27)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(807, 594)
        Me.SSTab1.TabIndex = 0
        '
        'TabGeneral
        '
        Me.TabGeneral.BackColor = System.Drawing.SystemColors.Control
        Me.TabGeneral.Controls.Add(Me.grpGeneralMain)
        Me.TabGeneral.Controls.Add(Me.chkEditFirst)
        Me.TabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.TabGeneral.Name = "TabGeneral"
        Me.TabGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.TabGeneral.Size = New System.Drawing.Size(799, 568)
        Me.TabGeneral.TabIndex = 0
        Me.TabGeneral.Text = "General"
        '
        'grpGeneralMain
        '
        Me.grpGeneralMain.AccessibleDescription = "x"
        Me.grpGeneralMain.BackColor = System.Drawing.SystemColors.Control
        Me.grpGeneralMain.Controls.Add(Me.grpThrottle)
        Me.grpGeneralMain.Controls.Add(Me.chkStopAfterPass1)
        Me.grpGeneralMain.Controls.Add(Me.GroupBox9)
        Me.grpGeneralMain.Controls.Add(Me.grpFileType)
        Me.grpGeneralMain.Controls.Add(Me.Label97)
        Me.grpGeneralMain.Controls.Add(Me.Label84)
        Me.grpGeneralMain.Controls.Add(Me.Label83)
        Me.grpGeneralMain.Controls.Add(Me.grpDateService)
        Me.grpGeneralMain.Controls.Add(Me.grpDateTrans)
        Me.grpGeneralMain.Controls.Add(Me.chkKeepDate)
        Me.grpGeneralMain.Controls.Add(Me._Frame3_1)
        Me.grpGeneralMain.Controls.Add(Me.txtPattern)
        Me.grpGeneralMain.Controls.Add(Me.chkOnlineEdition)
        Me.grpGeneralMain.Controls.Add(Me._lbl_2)
        Me.grpGeneralMain.Controls.Add(Me.cmdRefresh)
        Me.grpGeneralMain.Controls.Add(Me.cmdBrowse)
        Me.grpGeneralMain.Controls.Add(Me.filInput)
        Me.grpGeneralMain.Controls.Add(Me.lblPath)
        Me.grpGeneralMain.Location = New System.Drawing.Point(12, 9)
        Me.grpGeneralMain.Name = "grpGeneralMain"
        Me.grpGeneralMain.Size = New System.Drawing.Size(781, 536)
        Me.grpGeneralMain.TabIndex = 0
        Me.grpGeneralMain.TabStop = False
        '
        'chkStopAfterPass1
        '
        Me.chkStopAfterPass1.AutoSize = True
        Me.chkStopAfterPass1.Checked = True
        Me.chkStopAfterPass1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStopAfterPass1.Location = New System.Drawing.Point(414, 237)
        Me.chkStopAfterPass1.Name = "chkStopAfterPass1"
        Me.chkStopAfterPass1.Size = New System.Drawing.Size(113, 30)
        Me.chkStopAfterPass1.TabIndex = 644
        Me.chkStopAfterPass1.TabStop = False
        Me.chkStopAfterPass1.Tag = "chkStopAfterPass1"
        Me.chkStopAfterPass1.Text = "Stop and ask after" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Pass 1 (Edit)"
        Me.ToolTip1.SetToolTip(Me.chkStopAfterPass1, "If checked will stop and ask if you want to continue after Pass1 (Editing of data)" &
        " to Pass2 to create invoices")
        Me.chkStopAfterPass1.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.txtMergePrefix)
        Me.GroupBox9.Controls.Add(Me.lblMergePrefix)
        Me.GroupBox9.Controls.Add(Me.cboOptFiles)
        Me.GroupBox9.Location = New System.Drawing.Point(342, 136)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(185, 95)
        Me.GroupBox9.TabIndex = 643
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "File Options - Gold Edition or Better"
        '
        'txtMergePrefix
        '
        Me.txtMergePrefix.Location = New System.Drawing.Point(6, 68)
        Me.txtMergePrefix.Name = "txtMergePrefix"
        Me.txtMergePrefix.Size = New System.Drawing.Size(115, 20)
        Me.txtMergePrefix.TabIndex = 2
        Me.txtMergePrefix.Tag = "txtMergePrefix"
        '
        'lblMergePrefix
        '
        Me.lblMergePrefix.AutoSize = True
        Me.lblMergePrefix.Location = New System.Drawing.Point(6, 52)
        Me.lblMergePrefix.Name = "lblMergePrefix"
        Me.lblMergePrefix.Size = New System.Drawing.Size(173, 13)
        Me.lblMergePrefix.TabIndex = 1
        Me.lblMergePrefix.Text = "Prefix to be excluded from compare"
        '
        'cboOptFiles
        '
        Me.cboOptFiles.FormattingEnabled = True
        Me.cboOptFiles.Items.AddRange(New Object() {"Single", "Merge"})
        Me.cboOptFiles.Location = New System.Drawing.Point(6, 17)
        Me.cboOptFiles.Name = "cboOptFiles"
        Me.cboOptFiles.Size = New System.Drawing.Size(154, 21)
        Me.cboOptFiles.TabIndex = 0
        Me.cboOptFiles.Tag = "cboOptFiles"
        Me.ToolTip1.SetToolTip(Me.cboOptFiles, "SIngle or File Merge (Gold Edition or Better)")
        '
        'grpFileType
        '
        Me.grpFileType.Controls.Add(Me.optFileTypeDistributionManagement)
        Me.grpFileType.Controls.Add(Me.optFileTypeAxess)
        Me.grpFileType.Controls.Add(Me.optFileTypeSuppliesNetwork)
        Me.grpFileType.Controls.Add(Me.optFileTypeAuto)
        Me.grpFileType.Controls.Add(Me.optFileTypePrintAudit)
        Me.grpFileType.Controls.Add(Me.txtNonColorQubeCol)
        Me.grpFileType.Controls.Add(Me.optFileTypeAccessment)
        Me.grpFileType.Controls.Add(Me.optFileTypeNotColorQube)
        Me.grpFileType.Controls.Add(Me.optFileTypeColorQube)
        Me.grpFileType.Controls.Add(Me.lblNonColorQubeCol)
        Me.grpFileType.Location = New System.Drawing.Point(23, 357)
        Me.grpFileType.Name = "grpFileType"
        Me.grpFileType.Size = New System.Drawing.Size(498, 100)
        Me.grpFileType.TabIndex = 642
        Me.grpFileType.TabStop = False
        Me.grpFileType.Text = "File Type being used"
        '
        'optFileTypeDistributionManagement
        '
        Me.optFileTypeDistributionManagement.AutoSize = True
        Me.optFileTypeDistributionManagement.Location = New System.Drawing.Point(351, 45)
        Me.optFileTypeDistributionManagement.Name = "optFileTypeDistributionManagement"
        Me.optFileTypeDistributionManagement.Size = New System.Drawing.Size(142, 17)
        Me.optFileTypeDistributionManagement.TabIndex = 651
        Me.optFileTypeDistributionManagement.TabStop = True
        Me.optFileTypeDistributionManagement.Tag = "optFileTypeDistributionManagement"
        Me.optFileTypeDistributionManagement.Text = "Distribution Management"
        Me.optFileTypeDistributionManagement.UseVisualStyleBackColor = True
        '
        'optFileTypeAxess
        '
        Me.optFileTypeAxess.AutoSize = True
        Me.optFileTypeAxess.Location = New System.Drawing.Point(237, 19)
        Me.optFileTypeAxess.Name = "optFileTypeAxess"
        Me.optFileTypeAxess.Size = New System.Drawing.Size(53, 17)
        Me.optFileTypeAxess.TabIndex = 650
        Me.optFileTypeAxess.TabStop = True
        Me.optFileTypeAxess.Tag = "optFileTypeAxess"
        Me.optFileTypeAxess.Text = "Axess"
        Me.optFileTypeAxess.UseVisualStyleBackColor = True
        '
        'optFileTypeSuppliesNetwork
        '
        Me.optFileTypeSuppliesNetwork.AutoSize = True
        Me.optFileTypeSuppliesNetwork.Location = New System.Drawing.Point(237, 42)
        Me.optFileTypeSuppliesNetwork.Name = "optFileTypeSuppliesNetwork"
        Me.optFileTypeSuppliesNetwork.Size = New System.Drawing.Size(108, 17)
        Me.optFileTypeSuppliesNetwork.TabIndex = 649
        Me.optFileTypeSuppliesNetwork.TabStop = True
        Me.optFileTypeSuppliesNetwork.Tag = "optFileTypeSuppliesNetwork"
        Me.optFileTypeSuppliesNetwork.Text = "Supplies Network"
        Me.ToolTip1.SetToolTip(Me.optFileTypeSuppliesNetwork, "Importer the Consolidated CPI Billing schedule report. This is report can be emai" &
        "led automatically on a regular basis by Supplies Network.")
        Me.optFileTypeSuppliesNetwork.UseVisualStyleBackColor = True
        '
        'optFileTypeAuto
        '
        Me.optFileTypeAuto.AutoSize = True
        Me.optFileTypeAuto.Location = New System.Drawing.Point(407, 19)
        Me.optFileTypeAuto.Name = "optFileTypeAuto"
        Me.optFileTypeAuto.Size = New System.Drawing.Size(72, 17)
        Me.optFileTypeAuto.TabIndex = 648
        Me.optFileTypeAuto.TabStop = True
        Me.optFileTypeAuto.Tag = "optFileTypeAuto"
        Me.optFileTypeAuto.Text = "Automatic"
        Me.ToolTip1.SetToolTip(Me.optFileTypeAuto, "Will determine file type from file connects (Platinum Edition or Better) (For Tes" &
        "ting Only)")
        Me.optFileTypeAuto.UseVisualStyleBackColor = True
        '
        'optFileTypePrintAudit
        '
        Me.optFileTypePrintAudit.AutoSize = True
        Me.optFileTypePrintAudit.Location = New System.Drawing.Point(141, 42)
        Me.optFileTypePrintAudit.Name = "optFileTypePrintAudit"
        Me.optFileTypePrintAudit.Size = New System.Drawing.Size(70, 17)
        Me.optFileTypePrintAudit.TabIndex = 647
        Me.optFileTypePrintAudit.TabStop = True
        Me.optFileTypePrintAudit.Tag = "optFileTypePrintAudit"
        Me.optFileTypePrintAudit.Text = "PrintAudit"
        Me.optFileTypePrintAudit.UseVisualStyleBackColor = True
        '
        'txtNonColorQubeCol
        '
        Me.txtNonColorQubeCol.Location = New System.Drawing.Point(141, 72)
        Me.txtNonColorQubeCol.Name = "txtNonColorQubeCol"
        Me.txtNonColorQubeCol.Size = New System.Drawing.Size(36, 20)
        Me.txtNonColorQubeCol.TabIndex = 646
        Me.txtNonColorQubeCol.Tag = "txtNonColorQubeCol"
        Me.txtNonColorQubeCol.Text = "42"
        '
        'optFileTypeAccessment
        '
        Me.optFileTypeAccessment.AutoSize = True
        Me.optFileTypeAccessment.Location = New System.Drawing.Point(7, 42)
        Me.optFileTypeAccessment.Name = "optFileTypeAccessment"
        Me.optFileTypeAccessment.Size = New System.Drawing.Size(110, 17)
        Me.optFileTypeAccessment.TabIndex = 645
        Me.optFileTypeAccessment.TabStop = True
        Me.optFileTypeAccessment.Tag = "optFileTypeAccessment"
        Me.optFileTypeAccessment.Text = "Assssment Report"
        Me.optFileTypeAccessment.UseVisualStyleBackColor = True
        '
        'optFileTypeNotColorQube
        '
        Me.optFileTypeNotColorQube.AutoSize = True
        Me.optFileTypeNotColorQube.Location = New System.Drawing.Point(141, 19)
        Me.optFileTypeNotColorQube.Name = "optFileTypeNotColorQube"
        Me.optFileTypeNotColorQube.Size = New System.Drawing.Size(95, 17)
        Me.optFileTypeNotColorQube.TabIndex = 644
        Me.optFileTypeNotColorQube.TabStop = True
        Me.optFileTypeNotColorQube.Tag = "optFileTypeNotColorQube"
        Me.optFileTypeNotColorQube.Text = "Not ColorQube"
        Me.optFileTypeNotColorQube.UseVisualStyleBackColor = True
        '
        'optFileTypeColorQube
        '
        Me.optFileTypeColorQube.AutoSize = True
        Me.optFileTypeColorQube.Location = New System.Drawing.Point(7, 19)
        Me.optFileTypeColorQube.Name = "optFileTypeColorQube"
        Me.optFileTypeColorQube.Size = New System.Drawing.Size(75, 17)
        Me.optFileTypeColorQube.TabIndex = 643
        Me.optFileTypeColorQube.TabStop = True
        Me.optFileTypeColorQube.Tag = "optFileTypeColorQube"
        Me.optFileTypeColorQube.Text = "ColorQube"
        Me.optFileTypeColorQube.UseVisualStyleBackColor = True
        '
        'lblNonColorQubeCol
        '
        Me.lblNonColorQubeCol.AutoSize = True
        Me.lblNonColorQubeCol.Location = New System.Drawing.Point(8, 76)
        Me.lblNonColorQubeCol.Name = "lblNonColorQubeCol"
        Me.lblNonColorQubeCol.Size = New System.Drawing.Size(127, 13)
        Me.lblNonColorQubeCol.TabIndex = 642
        Me.lblNonColorQubeCol.Text = "Non ColorQube Col Max="
        '
        'Label97
        '
        Me.Label97.AutoSize = True
        Me.Label97.Location = New System.Drawing.Point(23, 290)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(362, 13)
        Me.Label97.TabIndex = 639
        Me.Label97.Text = "The above is a list of the files in the input folder matching the below pattern."
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.Location = New System.Drawing.Point(23, 25)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(76, 13)
        Me.Label84.TabIndex = 638
        Me.Label84.Text = "Input Folder is:"
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.Location = New System.Drawing.Point(27, 60)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(263, 13)
        Me.Label83.TabIndex = 637
        Me.Label83.Text = "Double click or select and depress Go Import to Import"
        '
        'grpDateService
        '
        Me.grpDateService.AccessibleDescription = "v"
        Me.grpDateService.Controls.Add(Me.optDateServUsePeriodEnd1st)
        Me.grpDateService.Controls.Add(Me.optDateServUsePeriodEnd)
        Me.grpDateService.Controls.Add(Me.optDateServUseDTP)
        Me.grpDateService.Controls.Add(Me.dtpService)
        Me.grpDateService.Location = New System.Drawing.Point(533, 181)
        Me.grpDateService.Name = "grpDateService"
        Me.grpDateService.Size = New System.Drawing.Size(242, 96)
        Me.grpDateService.TabIndex = 636
        Me.grpDateService.TabStop = False
        Me.grpDateService.Text = "Service Date"
        '
        'optDateServUsePeriodEnd1st
        '
        Me.optDateServUsePeriodEnd1st.AutoSize = True
        Me.optDateServUsePeriodEnd1st.Location = New System.Drawing.Point(13, 68)
        Me.optDateServUsePeriodEnd1st.Name = "optDateServUsePeriodEnd1st"
        Me.optDateServUsePeriodEnd1st.Size = New System.Drawing.Size(182, 17)
        Me.optDateServUsePeriodEnd1st.TabIndex = 637
        Me.optDateServUsePeriodEnd1st.Tag = "optDateServUsePeriodEnd1st"
        Me.optDateServUsePeriodEnd1st.Text = "Use 1st of month after period end"
        Me.optDateServUsePeriodEnd1st.UseVisualStyleBackColor = True
        '
        'optDateServUsePeriodEnd
        '
        Me.optDateServUsePeriodEnd.AutoSize = True
        Me.optDateServUsePeriodEnd.Location = New System.Drawing.Point(13, 45)
        Me.optDateServUsePeriodEnd.Name = "optDateServUsePeriodEnd"
        Me.optDateServUsePeriodEnd.Size = New System.Drawing.Size(99, 17)
        Me.optDateServUsePeriodEnd.TabIndex = 636
        Me.optDateServUsePeriodEnd.Tag = "optDateServUsePeriodEnd"
        Me.optDateServUsePeriodEnd.Text = "Use Period End"
        Me.optDateServUsePeriodEnd.UseVisualStyleBackColor = True
        '
        'optDateServUseDTP
        '
        Me.optDateServUseDTP.AutoSize = True
        Me.optDateServUseDTP.Checked = True
        Me.optDateServUseDTP.Location = New System.Drawing.Point(13, 22)
        Me.optDateServUseDTP.Name = "optDateServUseDTP"
        Me.optDateServUseDTP.Size = New System.Drawing.Size(100, 17)
        Me.optDateServUseDTP.TabIndex = 635
        Me.optDateServUseDTP.TabStop = True
        Me.optDateServUseDTP.Tag = "optDateServUseDTP"
        Me.optDateServUseDTP.Text = "Use This date ="
        Me.optDateServUseDTP.UseVisualStyleBackColor = True
        '
        'dtpService
        '
        Me.dtpService.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpService.Location = New System.Drawing.Point(119, 19)
        Me.dtpService.Name = "dtpService"
        Me.dtpService.Size = New System.Drawing.Size(110, 20)
        Me.dtpService.TabIndex = 634
        Me.dtpService.Tag = "dtpService"
        Me.dtpService.Value = New Date(2011, 1, 1, 0, 0, 0, 0)
        '
        'grpDateTrans
        '
        Me.grpDateTrans.AccessibleDescription = "v"
        Me.grpDateTrans.Controls.Add(Me.optDateTransUsePeriodEnd1st)
        Me.grpDateTrans.Controls.Add(Me.optDateTransUsePeriodEnd)
        Me.grpDateTrans.Controls.Add(Me.optDateTransUseDTP)
        Me.grpDateTrans.Controls.Add(Me.dtpTrnsDate)
        Me.grpDateTrans.Location = New System.Drawing.Point(532, 60)
        Me.grpDateTrans.Name = "grpDateTrans"
        Me.grpDateTrans.Size = New System.Drawing.Size(243, 96)
        Me.grpDateTrans.TabIndex = 635
        Me.grpDateTrans.TabStop = False
        Me.grpDateTrans.Text = "Transaction Date"
        '
        'optDateTransUsePeriodEnd1st
        '
        Me.optDateTransUsePeriodEnd1st.AutoSize = True
        Me.optDateTransUsePeriodEnd1st.Location = New System.Drawing.Point(12, 64)
        Me.optDateTransUsePeriodEnd1st.Name = "optDateTransUsePeriodEnd1st"
        Me.optDateTransUsePeriodEnd1st.Size = New System.Drawing.Size(182, 17)
        Me.optDateTransUsePeriodEnd1st.TabIndex = 633
        Me.optDateTransUsePeriodEnd1st.Tag = "optDateTransUsePeriodEnd1st"
        Me.optDateTransUsePeriodEnd1st.Text = "Use 1st of month after period end"
        Me.optDateTransUsePeriodEnd1st.UseVisualStyleBackColor = True
        '
        'optDateTransUsePeriodEnd
        '
        Me.optDateTransUsePeriodEnd.AutoSize = True
        Me.optDateTransUsePeriodEnd.Location = New System.Drawing.Point(12, 41)
        Me.optDateTransUsePeriodEnd.Name = "optDateTransUsePeriodEnd"
        Me.optDateTransUsePeriodEnd.Size = New System.Drawing.Size(99, 17)
        Me.optDateTransUsePeriodEnd.TabIndex = 632
        Me.optDateTransUsePeriodEnd.Tag = "optDateTransUsePeriodEnd"
        Me.optDateTransUsePeriodEnd.Text = "Use Period End"
        Me.optDateTransUsePeriodEnd.UseVisualStyleBackColor = True
        '
        'optDateTransUseDTP
        '
        Me.optDateTransUseDTP.AutoSize = True
        Me.optDateTransUseDTP.Checked = True
        Me.optDateTransUseDTP.Location = New System.Drawing.Point(12, 18)
        Me.optDateTransUseDTP.Name = "optDateTransUseDTP"
        Me.optDateTransUseDTP.Size = New System.Drawing.Size(100, 17)
        Me.optDateTransUseDTP.TabIndex = 631
        Me.optDateTransUseDTP.TabStop = True
        Me.optDateTransUseDTP.Tag = "optDateTransUseDTP"
        Me.optDateTransUseDTP.Text = "Use This date ="
        Me.optDateTransUseDTP.UseVisualStyleBackColor = True
        '
        'dtpTrnsDate
        '
        Me.dtpTrnsDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpTrnsDate.Location = New System.Drawing.Point(119, 15)
        Me.dtpTrnsDate.Name = "dtpTrnsDate"
        Me.dtpTrnsDate.Size = New System.Drawing.Size(110, 20)
        Me.dtpTrnsDate.TabIndex = 630
        Me.dtpTrnsDate.Tag = "dtpTrnsDate"
        Me.dtpTrnsDate.Value = New Date(2011, 1, 1, 0, 0, 0, 0)
        '
        'chkKeepDate
        '
        Me.chkKeepDate.BackColor = System.Drawing.SystemColors.Control
        Me.chkKeepDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkKeepDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkKeepDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkKeepDate.Location = New System.Drawing.Point(538, 287)
        Me.chkKeepDate.Name = "chkKeepDate"
        Me.chkKeepDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkKeepDate.Size = New System.Drawing.Size(243, 24)
        Me.chkKeepDate.TabIndex = 631
        Me.chkKeepDate.Tag = "chkKeepDate"
        Me.chkKeepDate.Text = "Keep the Dates above over program restarts"
        Me.chkKeepDate.UseVisualStyleBackColor = False
        '
        '_Frame3_1
        '
        Me._Frame3_1.BackColor = System.Drawing.SystemColors.Control
        Me._Frame3_1.Controls.Add(Me.optStopOnError)
        Me._Frame3_1.Controls.Add(Me.optStopOnWarning)
        Me._Frame3_1.Controls.Add(Me.optStopOnAll)
        Me._Frame3_1.Controls.Add(Me.optStopOnNone)
        Me._Frame3_1.Controls.Add(Me.optStopOnInfo)
        Me._Frame3_1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame3_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame3_1.Location = New System.Drawing.Point(538, 341)
        Me._Frame3_1.Name = "_Frame3_1"
        Me._Frame3_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame3_1.Size = New System.Drawing.Size(139, 141)
        Me._Frame3_1.TabIndex = 625
        Me._Frame3_1.TabStop = False
        Me._Frame3_1.Text = "Stop On Error Level"
        '
        'optStopOnError
        '
        Me.optStopOnError.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnError.Cursor = System.Windows.Forms.Cursors.Default
        Me.optStopOnError.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnError.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnError.Location = New System.Drawing.Point(8, 40)
        Me.optStopOnError.Name = "optStopOnError"
        Me.optStopOnError.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnError.Size = New System.Drawing.Size(73, 17)
        Me.optStopOnError.TabIndex = 474
        Me.optStopOnError.TabStop = True
        Me.optStopOnError.Tag = "optStopOnError"
        Me.optStopOnError.Text = "Error only"
        Me.optStopOnError.UseVisualStyleBackColor = False
        '
        'optStopOnWarning
        '
        Me.optStopOnWarning.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnWarning.Cursor = System.Windows.Forms.Cursors.Default
        Me.optStopOnWarning.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnWarning.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnWarning.Location = New System.Drawing.Point(8, 64)
        Me.optStopOnWarning.Name = "optStopOnWarning"
        Me.optStopOnWarning.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnWarning.Size = New System.Drawing.Size(105, 17)
        Me.optStopOnWarning.TabIndex = 473
        Me.optStopOnWarning.TabStop = True
        Me.optStopOnWarning.Tag = "optStopOnWarning"
        Me.optStopOnWarning.Text = "Warning + Higher"
        Me.optStopOnWarning.UseVisualStyleBackColor = False
        '
        'optStopOnAll
        '
        Me.optStopOnAll.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnAll.Checked = True
        Me.optStopOnAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.optStopOnAll.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnAll.Location = New System.Drawing.Point(8, 16)
        Me.optStopOnAll.Name = "optStopOnAll"
        Me.optStopOnAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnAll.Size = New System.Drawing.Size(65, 17)
        Me.optStopOnAll.TabIndex = 472
        Me.optStopOnAll.TabStop = True
        Me.optStopOnAll.Tag = "optStopOnAll"
        Me.optStopOnAll.Text = "All"
        Me.optStopOnAll.UseVisualStyleBackColor = False
        '
        'optStopOnNone
        '
        Me.optStopOnNone.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.optStopOnNone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnNone.Location = New System.Drawing.Point(8, 112)
        Me.optStopOnNone.Name = "optStopOnNone"
        Me.optStopOnNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnNone.Size = New System.Drawing.Size(65, 17)
        Me.optStopOnNone.TabIndex = 471
        Me.optStopOnNone.TabStop = True
        Me.optStopOnNone.Tag = "optStopOnNone"
        Me.optStopOnNone.Text = "None"
        Me.optStopOnNone.UseVisualStyleBackColor = False
        '
        'optStopOnInfo
        '
        Me.optStopOnInfo.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.optStopOnInfo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnInfo.Location = New System.Drawing.Point(8, 88)
        Me.optStopOnInfo.Name = "optStopOnInfo"
        Me.optStopOnInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnInfo.Size = New System.Drawing.Size(89, 17)
        Me.optStopOnInfo.TabIndex = 470
        Me.optStopOnInfo.TabStop = True
        Me.optStopOnInfo.Tag = "optStopOnInfo"
        Me.optStopOnInfo.Text = "Info + Higher"
        Me.optStopOnInfo.UseVisualStyleBackColor = False
        '
        'txtPattern
        '
        Me.txtPattern.AcceptsReturn = True
        Me.txtPattern.BackColor = System.Drawing.SystemColors.Window
        Me.txtPattern.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPattern.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPattern.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPattern.Location = New System.Drawing.Point(23, 330)
        Me.txtPattern.MaxLength = 0
        Me.txtPattern.Name = "txtPattern"
        Me.txtPattern.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPattern.Size = New System.Drawing.Size(130, 20)
        Me.txtPattern.TabIndex = 621
        Me.txtPattern.Tag = "txtPattern"
        Me.txtPattern.Text = "*.xls*"
        '
        'chkOnlineEdition
        '
        Me.chkOnlineEdition.AutoSize = True
        Me.chkOnlineEdition.BackColor = System.Drawing.Color.Transparent
        Me.chkOnlineEdition.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkOnlineEdition.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOnlineEdition.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOnlineEdition.Location = New System.Drawing.Point(532, 37)
        Me.chkOnlineEdition.Name = "chkOnlineEdition"
        Me.chkOnlineEdition.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkOnlineEdition.Size = New System.Drawing.Size(150, 18)
        Me.chkOnlineEdition.TabIndex = 626
        Me.chkOnlineEdition.Tag = "chkOnlineEdition"
        Me.chkOnlineEdition.Text = "QuickBooks Online Edition"
        Me.ToolTip1.SetToolTip(Me.chkOnlineEdition, "Check for QuickBooks Online")
        Me.chkOnlineEdition.UseVisualStyleBackColor = False
        '
        '_lbl_2
        '
        Me._lbl_2.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_2.Location = New System.Drawing.Point(23, 314)
        Me._lbl_2.Name = "_lbl_2"
        Me._lbl_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_2.Size = New System.Drawing.Size(130, 13)
        Me._lbl_2.TabIndex = 622
        Me._lbl_2.Text = "Pattern for above files "
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Location = New System.Drawing.Point(437, 101)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(89, 31)
        Me.cmdRefresh.TabIndex = 620
        Me.cmdRefresh.Text = "Refresh Files"
        Me.cmdRefresh.UseVisualStyleBackColor = True
        '
        'cmdBrowse
        '
        Me.cmdBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowse.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowse.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowse.Location = New System.Drawing.Point(342, 101)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowse.Size = New System.Drawing.Size(89, 29)
        Me.cmdBrowse.TabIndex = 619
        Me.cmdBrowse.Text = "... Browse"
        Me.cmdBrowse.UseVisualStyleBackColor = False
        '
        'filInput
        '
        Me.filInput.AllowDrop = True
        Me.filInput.BackColor = System.Drawing.SystemColors.Window
        Me.filInput.Cursor = System.Windows.Forms.Cursors.Default
        Me.filInput.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.filInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.filInput.FormattingEnabled = True
        Me.filInput.Location = New System.Drawing.Point(9, 101)
        Me.filInput.Name = "filInput"
        Me.filInput.Pattern = "*.xls*"
        Me.filInput.Size = New System.Drawing.Size(327, 186)
        Me.filInput.TabIndex = 15
        Me.filInput.Tag = "filInput"
        '
        'lblPath
        '
        Me.lblPath.AutoSize = True
        Me.lblPath.BackColor = System.Drawing.SystemColors.Control
        Me.lblPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPath.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPath.Location = New System.Drawing.Point(6, 43)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPath.Size = New System.Drawing.Size(88, 14)
        Me.lblPath.TabIndex = 16
        Me.lblPath.Text = "Import File Folder"
        '
        'chkEditFirst
        '
        Me.chkEditFirst.AutoSize = True
        Me.chkEditFirst.Checked = True
        Me.chkEditFirst.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEditFirst.Location = New System.Drawing.Point(673, 548)
        Me.chkEditFirst.Name = "chkEditFirst"
        Me.chkEditFirst.Size = New System.Drawing.Size(100, 17)
        Me.chkEditFirst.TabIndex = 632
        Me.chkEditFirst.Tag = "chkEditFirst"
        Me.chkEditFirst.Text = "Check Data 1st"
        Me.ToolTip1.SetToolTip(Me.chkEditFirst, "Edit the data first if no error then import")
        Me.chkEditFirst.UseVisualStyleBackColor = True
        Me.chkEditFirst.Visible = False
        '
        'TabCustomerInvoicing
        '
        Me.TabCustomerInvoicing.BackColor = System.Drawing.SystemColors.Control
        Me.TabCustomerInvoicing.Controls.Add(Me.GroupBox6)
        Me.TabCustomerInvoicing.Location = New System.Drawing.Point(4, 22)
        Me.TabCustomerInvoicing.Name = "TabCustomerInvoicing"
        Me.TabCustomerInvoicing.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCustomerInvoicing.Size = New System.Drawing.Size(799, 568)
        Me.TabCustomerInvoicing.TabIndex = 1
        Me.TabCustomerInvoicing.Text = "Customer Invoicing"
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox6.Controls.Add(Me.GroupBox16)
        Me.GroupBox6.Controls.Add(Me.GroupBox15)
        Me.GroupBox6.Controls.Add(Me.grpCustomerPrices)
        Me.GroupBox6.Location = New System.Drawing.Point(3, 6)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(790, 556)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Settings"
        '
        'GroupBox16
        '
        Me.GroupBox16.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox16.Controls.Add(Me.optInvoice)
        Me.GroupBox16.Controls.Add(Me.optSalesNone)
        Me.GroupBox16.Location = New System.Drawing.Point(605, 23)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(164, 38)
        Me.GroupBox16.TabIndex = 513
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "Transaction to Create"
        '
        'optInvoice
        '
        Me.optInvoice.BackColor = System.Drawing.SystemColors.Control
        Me.optInvoice.Checked = True
        Me.optInvoice.Cursor = System.Windows.Forms.Cursors.Default
        Me.optInvoice.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optInvoice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInvoice.Location = New System.Drawing.Point(10, 16)
        Me.optInvoice.Name = "optInvoice"
        Me.optInvoice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optInvoice.Size = New System.Drawing.Size(65, 15)
        Me.optInvoice.TabIndex = 511
        Me.optInvoice.TabStop = True
        Me.optInvoice.Tag = "optInvoice"
        Me.optInvoice.Text = "Invoice"
        Me.optInvoice.UseVisualStyleBackColor = False
        '
        'optSalesNone
        '
        Me.optSalesNone.BackColor = System.Drawing.SystemColors.Control
        Me.optSalesNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.optSalesNone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSalesNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSalesNone.Location = New System.Drawing.Point(93, 15)
        Me.optSalesNone.Name = "optSalesNone"
        Me.optSalesNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optSalesNone.Size = New System.Drawing.Size(65, 16)
        Me.optSalesNone.TabIndex = 512
        Me.optSalesNone.TabStop = True
        Me.optSalesNone.Tag = "optSalesNone"
        Me.optSalesNone.Text = "None"
        Me.optSalesNone.UseVisualStyleBackColor = False
        '
        'GroupBox15
        '
        Me.GroupBox15.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox15.Controls.Add(Me.optItemsAreDeviceSuffix)
        Me.GroupBox15.Controls.Add(Me.optItemsAreDevicePrefixed)
        Me.GroupBox15.Controls.Add(Me.txtItemPreSuffix)
        Me.GroupBox15.Controls.Add(Me.cboClassOther)
        Me.GroupBox15.Controls.Add(Me.cboItemOther)
        Me.GroupBox15.Controls.Add(Me.Label98)
        Me.GroupBox15.Controls.Add(Me.cboClassLease)
        Me.GroupBox15.Controls.Add(Me.cboItemLease)
        Me.GroupBox15.Controls.Add(Me.Label87)
        Me.GroupBox15.Controls.Add(Me.optItemsAreSerialNo)
        Me.GroupBox15.Controls.Add(Me.optItemsAreDevice)
        Me.GroupBox15.Controls.Add(Me.optItemsAreSpecified)
        Me.GroupBox15.Controls.Add(Me.cboClassBase)
        Me.GroupBox15.Controls.Add(Me.GroupBox18)
        Me.GroupBox15.Controls.Add(Me.Label86)
        Me.GroupBox15.Controls.Add(Me.Label75)
        Me.GroupBox15.Controls.Add(Me.Label73)
        Me.GroupBox15.Controls.Add(Me.lstOptSettingsInvoice)
        Me.GroupBox15.Controls.Add(Me.cboItemBase)
        Me.GroupBox15.Controls.Add(Me.Label65)
        Me.GroupBox15.Controls.Add(Me.Label71)
        Me.GroupBox15.Location = New System.Drawing.Point(3, 101)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(781, 449)
        Me.GroupBox15.TabIndex = 468
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Invoice Settings"
        '
        'optItemsAreDeviceSuffix
        '
        Me.optItemsAreDeviceSuffix.AutoSize = True
        Me.optItemsAreDeviceSuffix.Location = New System.Drawing.Point(341, 43)
        Me.optItemsAreDeviceSuffix.Name = "optItemsAreDeviceSuffix"
        Me.optItemsAreDeviceSuffix.Size = New System.Drawing.Size(198, 17)
        Me.optItemsAreDeviceSuffix.TabIndex = 647
        Me.optItemsAreDeviceSuffix.Tag = "optItemsAreDeviceSuffixed"
        Me.optItemsAreDeviceSuffix.Text = "Items are the Model/Device suffix by"
        Me.ToolTip1.SetToolTip(Me.optItemsAreDeviceSuffix, "  (For Testing Only)")
        Me.optItemsAreDeviceSuffix.UseVisualStyleBackColor = True
        Me.optItemsAreDeviceSuffix.Visible = False
        '
        'optItemsAreDevicePrefixed
        '
        Me.optItemsAreDevicePrefixed.AutoSize = True
        Me.optItemsAreDevicePrefixed.Location = New System.Drawing.Point(341, 17)
        Me.optItemsAreDevicePrefixed.Name = "optItemsAreDevicePrefixed"
        Me.optItemsAreDevicePrefixed.Size = New System.Drawing.Size(212, 17)
        Me.optItemsAreDevicePrefixed.TabIndex = 646
        Me.optItemsAreDevicePrefixed.Tag = "optItemsAreDevicePrefixed"
        Me.optItemsAreDevicePrefixed.Text = "Items are the Model/Device Prefixed by"
        Me.ToolTip1.SetToolTip(Me.optItemsAreDevicePrefixed, " (For Testing Only)")
        Me.optItemsAreDevicePrefixed.UseVisualStyleBackColor = True
        Me.optItemsAreDevicePrefixed.Visible = False
        '
        'txtItemPreSuffix
        '
        Me.txtItemPreSuffix.Location = New System.Drawing.Point(570, 30)
        Me.txtItemPreSuffix.Name = "txtItemPreSuffix"
        Me.txtItemPreSuffix.Size = New System.Drawing.Size(194, 20)
        Me.txtItemPreSuffix.TabIndex = 645
        Me.txtItemPreSuffix.Tag = "txtItemPreSuffix"
        Me.ToolTip1.SetToolTip(Me.txtItemPreSuffix, " (For Testing Only)")
        '
        'cboClassOther
        '
        Me.cboClassOther.AllowDrop = True
        Me.cboClassOther.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassOther.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassOther.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassOther.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassOther.Location = New System.Drawing.Point(278, 125)
        Me.cboClassOther.Name = "cboClassOther"
        Me.cboClassOther.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassOther.Size = New System.Drawing.Size(175, 22)
        Me.cboClassOther.TabIndex = 644
        Me.cboClassOther.Tag = "cboClassOther"
        Me.ToolTip1.SetToolTip(Me.cboClassOther, "Will use this field if not in the database")
        '
        'cboItemOther
        '
        Me.cboItemOther.AllowDrop = True
        Me.cboItemOther.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemOther.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemOther.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemOther.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemOther.Location = New System.Drawing.Point(61, 125)
        Me.cboItemOther.Name = "cboItemOther"
        Me.cboItemOther.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemOther.Size = New System.Drawing.Size(213, 22)
        Me.cboItemOther.TabIndex = 643
        Me.cboItemOther.Tag = "cboItemOther"
        Me.ToolTip1.SetToolTip(Me.cboItemOther, "Other Charges from Xerox")
        '
        'Label98
        '
        Me.Label98.AutoSize = True
        Me.Label98.Location = New System.Drawing.Point(7, 125)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(33, 13)
        Me.Label98.TabIndex = 642
        Me.Label98.Text = "Other"
        '
        'cboClassLease
        '
        Me.cboClassLease.AllowDrop = True
        Me.cboClassLease.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassLease.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassLease.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassLease.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassLease.Location = New System.Drawing.Point(278, 102)
        Me.cboClassLease.Name = "cboClassLease"
        Me.cboClassLease.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassLease.Size = New System.Drawing.Size(175, 22)
        Me.cboClassLease.TabIndex = 641
        Me.cboClassLease.Tag = "cboClassLease"
        Me.ToolTip1.SetToolTip(Me.cboClassLease, "Will use this field if not in the database")
        '
        'cboItemLease
        '
        Me.cboItemLease.AllowDrop = True
        Me.cboItemLease.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemLease.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemLease.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemLease.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemLease.Location = New System.Drawing.Point(61, 102)
        Me.cboItemLease.Name = "cboItemLease"
        Me.cboItemLease.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemLease.Size = New System.Drawing.Size(213, 22)
        Me.cboItemLease.TabIndex = 640
        Me.cboItemLease.Tag = "cboItemLease"
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.Location = New System.Drawing.Point(7, 102)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(36, 13)
        Me.Label87.TabIndex = 639
        Me.Label87.Text = "Lease"
        '
        'optItemsAreSerialNo
        '
        Me.optItemsAreSerialNo.AutoSize = True
        Me.optItemsAreSerialNo.Location = New System.Drawing.Point(169, 40)
        Me.optItemsAreSerialNo.Name = "optItemsAreSerialNo"
        Me.optItemsAreSerialNo.Size = New System.Drawing.Size(155, 17)
        Me.optItemsAreSerialNo.TabIndex = 638
        Me.optItemsAreSerialNo.Tag = "optItemsAreSerialNo"
        Me.optItemsAreSerialNo.Text = "Items are the Serial Number"
        Me.optItemsAreSerialNo.UseVisualStyleBackColor = True
        Me.optItemsAreSerialNo.Visible = False
        '
        'optItemsAreDevice
        '
        Me.optItemsAreDevice.AutoSize = True
        Me.optItemsAreDevice.Location = New System.Drawing.Point(169, 17)
        Me.optItemsAreDevice.Name = "optItemsAreDevice"
        Me.optItemsAreDevice.Size = New System.Drawing.Size(157, 17)
        Me.optItemsAreDevice.TabIndex = 637
        Me.optItemsAreDevice.Tag = "optItemsAreDevice"
        Me.optItemsAreDevice.Text = "Items are the Model/Device"
        Me.optItemsAreDevice.UseVisualStyleBackColor = True
        Me.optItemsAreDevice.Visible = False
        '
        'optItemsAreSpecified
        '
        Me.optItemsAreSpecified.AutoSize = True
        Me.optItemsAreSpecified.Checked = True
        Me.optItemsAreSpecified.Location = New System.Drawing.Point(16, 19)
        Me.optItemsAreSpecified.Name = "optItemsAreSpecified"
        Me.optItemsAreSpecified.Size = New System.Drawing.Size(147, 17)
        Me.optItemsAreSpecified.TabIndex = 636
        Me.optItemsAreSpecified.TabStop = True
        Me.optItemsAreSpecified.Tag = "optItemsAreSpecified"
        Me.optItemsAreSpecified.Text = "Items are specified below "
        Me.ToolTip1.SetToolTip(Me.optItemsAreSpecified, "Items are specified below as is")
        Me.optItemsAreSpecified.UseVisualStyleBackColor = True
        '
        'cboClassBase
        '
        Me.cboClassBase.AllowDrop = True
        Me.cboClassBase.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassBase.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassBase.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassBase.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassBase.Location = New System.Drawing.Point(278, 79)
        Me.cboClassBase.Name = "cboClassBase"
        Me.cboClassBase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassBase.Size = New System.Drawing.Size(175, 22)
        Me.cboClassBase.TabIndex = 635
        Me.cboClassBase.Tag = "cboClassBase"
        Me.ToolTip1.SetToolTip(Me.cboClassBase, "Will use this field if not in the database")
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.grpItemsColorQube)
        Me.GroupBox18.Controls.Add(Me._lbl_0)
        Me.GroupBox18.Controls.Add(Me.Label32)
        Me.GroupBox18.Controls.Add(Me.txtServiceNameColor)
        Me.GroupBox18.Controls.Add(Me.txtServiceNameMono)
        Me.GroupBox18.Controls.Add(Me.lblServiceNameMono)
        Me.GroupBox18.Controls.Add(Me.cboClassUsageMono)
        Me.GroupBox18.Controls.Add(Me.cboClassUsageColor)
        Me.GroupBox18.Controls.Add(Me.Label24)
        Me.GroupBox18.Controls.Add(Me.cboItemUsageColor)
        Me.GroupBox18.Controls.Add(Me.Label61)
        Me.GroupBox18.Controls.Add(Me.Label25)
        Me.GroupBox18.Controls.Add(Me.cboItemUsageMono)
        Me.GroupBox18.Controls.Add(Me.Label59)
        Me.GroupBox18.Location = New System.Drawing.Point(6, 216)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(734, 222)
        Me.GroupBox18.TabIndex = 0
        Me.GroupBox18.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox18, "Note: that class in the database CustomerItems table overrides using classes.  C" &
        "olumn name ClassLineUsage")
        '
        'grpItemsColorQube
        '
        Me.grpItemsColorQube.Controls.Add(Me.txtServiceNameColor3)
        Me.grpItemsColorQube.Controls.Add(Me.txtServiceNameColor2)
        Me.grpItemsColorQube.Controls.Add(Me.cboClassUsageColor3)
        Me.grpItemsColorQube.Controls.Add(Me.cboItemUsageColor3)
        Me.grpItemsColorQube.Controls.Add(Me.cboClassUsageColor2)
        Me.grpItemsColorQube.Controls.Add(Me.Label64)
        Me.grpItemsColorQube.Controls.Add(Me.txtServiceNameColor1)
        Me.grpItemsColorQube.Controls.Add(Me.cboItemUsageColor2)
        Me.grpItemsColorQube.Controls.Add(Me.Label63)
        Me.grpItemsColorQube.Controls.Add(Me.cboClassUsageColor1)
        Me.grpItemsColorQube.Controls.Add(Me.cboItemUsageColor1)
        Me.grpItemsColorQube.Controls.Add(Me.Label62)
        Me.grpItemsColorQube.Location = New System.Drawing.Point(9, 83)
        Me.grpItemsColorQube.Name = "grpItemsColorQube"
        Me.grpItemsColorQube.Size = New System.Drawing.Size(705, 75)
        Me.grpItemsColorQube.TabIndex = 595
        Me.grpItemsColorQube.TabStop = False
        Me.grpItemsColorQube.Text = "Color Qube"
        '
        'txtServiceNameColor3
        '
        Me.txtServiceNameColor3.Location = New System.Drawing.Point(591, 58)
        Me.txtServiceNameColor3.Name = "txtServiceNameColor3"
        Me.txtServiceNameColor3.Size = New System.Drawing.Size(102, 20)
        Me.txtServiceNameColor3.TabIndex = 594
        Me.txtServiceNameColor3.Tag = "txtServiceNameColor3"
        Me.txtServiceNameColor3.Text = "Color3"
        '
        'txtServiceNameColor2
        '
        Me.txtServiceNameColor2.Location = New System.Drawing.Point(591, 37)
        Me.txtServiceNameColor2.Name = "txtServiceNameColor2"
        Me.txtServiceNameColor2.Size = New System.Drawing.Size(102, 20)
        Me.txtServiceNameColor2.TabIndex = 592
        Me.txtServiceNameColor2.Tag = "txtServiceNameColor2"
        Me.txtServiceNameColor2.Text = "Color2"
        '
        'cboClassUsageColor3
        '
        Me.cboClassUsageColor3.AllowDrop = True
        Me.cboClassUsageColor3.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassUsageColor3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassUsageColor3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassUsageColor3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassUsageColor3.Location = New System.Drawing.Point(327, 58)
        Me.cboClassUsageColor3.Name = "cboClassUsageColor3"
        Me.cboClassUsageColor3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassUsageColor3.Size = New System.Drawing.Size(231, 22)
        Me.cboClassUsageColor3.TabIndex = 588
        Me.cboClassUsageColor3.Tag = "cboClassUsageColor3"
        Me.ToolTip1.SetToolTip(Me.cboClassUsageColor3, "Will use this field if not in the database. Note: that class in the database Cust" &
        "omerItems table overrides using classes.  Column name Class")
        '
        'cboItemUsageColor3
        '
        Me.cboItemUsageColor3.AllowDrop = True
        Me.cboItemUsageColor3.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemUsageColor3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemUsageColor3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemUsageColor3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemUsageColor3.Location = New System.Drawing.Point(68, 58)
        Me.cboItemUsageColor3.Name = "cboItemUsageColor3"
        Me.cboItemUsageColor3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemUsageColor3.Size = New System.Drawing.Size(248, 22)
        Me.cboItemUsageColor3.TabIndex = 587
        Me.cboItemUsageColor3.Tag = "cboItemUsageColor3"
        Me.ToolTip1.SetToolTip(Me.cboItemUsageColor3, resources.GetString("cboItemUsageColor3.ToolTip"))
        '
        'cboClassUsageColor2
        '
        Me.cboClassUsageColor2.AllowDrop = True
        Me.cboClassUsageColor2.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassUsageColor2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassUsageColor2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassUsageColor2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassUsageColor2.Location = New System.Drawing.Point(326, 37)
        Me.cboClassUsageColor2.Name = "cboClassUsageColor2"
        Me.cboClassUsageColor2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassUsageColor2.Size = New System.Drawing.Size(231, 22)
        Me.cboClassUsageColor2.TabIndex = 588
        Me.cboClassUsageColor2.Tag = "cboClassUsageColor2"
        Me.ToolTip1.SetToolTip(Me.cboClassUsageColor2, "Will use this field if not in the database. Note: that class in the database Cust" &
        "omerItems table overrides using classes.  Column name Class")
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(21, 59)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(37, 13)
        Me.Label64.TabIndex = 586
        Me.Label64.Text = "Color3"
        Me.Label64.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtServiceNameColor1
        '
        Me.txtServiceNameColor1.Location = New System.Drawing.Point(591, 19)
        Me.txtServiceNameColor1.Name = "txtServiceNameColor1"
        Me.txtServiceNameColor1.Size = New System.Drawing.Size(102, 20)
        Me.txtServiceNameColor1.TabIndex = 592
        Me.txtServiceNameColor1.Tag = "txtServiceNameColor1"
        Me.txtServiceNameColor1.Text = "Color1"
        '
        'cboItemUsageColor2
        '
        Me.cboItemUsageColor2.AllowDrop = True
        Me.cboItemUsageColor2.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemUsageColor2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemUsageColor2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemUsageColor2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemUsageColor2.Location = New System.Drawing.Point(68, 37)
        Me.cboItemUsageColor2.Name = "cboItemUsageColor2"
        Me.cboItemUsageColor2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemUsageColor2.Size = New System.Drawing.Size(248, 22)
        Me.cboItemUsageColor2.TabIndex = 587
        Me.cboItemUsageColor2.Tag = "cboItemUsageColor2"
        Me.ToolTip1.SetToolTip(Me.cboItemUsageColor2, resources.GetString("cboItemUsageColor2.ToolTip"))
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(21, 40)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(37, 13)
        Me.Label63.TabIndex = 586
        Me.Label63.Text = "Color2"
        '
        'cboClassUsageColor1
        '
        Me.cboClassUsageColor1.AllowDrop = True
        Me.cboClassUsageColor1.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassUsageColor1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassUsageColor1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassUsageColor1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassUsageColor1.Location = New System.Drawing.Point(326, 19)
        Me.cboClassUsageColor1.Name = "cboClassUsageColor1"
        Me.cboClassUsageColor1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassUsageColor1.Size = New System.Drawing.Size(231, 22)
        Me.cboClassUsageColor1.TabIndex = 588
        Me.cboClassUsageColor1.Tag = "cboClassUsageColor1"
        Me.ToolTip1.SetToolTip(Me.cboClassUsageColor1, "Will use this field if not in the database. Note: that class in the database Cust" &
        "omerItems table overrides using classes.  Column name Class")
        '
        'cboItemUsageColor1
        '
        Me.cboItemUsageColor1.AllowDrop = True
        Me.cboItemUsageColor1.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemUsageColor1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemUsageColor1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemUsageColor1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemUsageColor1.Location = New System.Drawing.Point(68, 19)
        Me.cboItemUsageColor1.Name = "cboItemUsageColor1"
        Me.cboItemUsageColor1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemUsageColor1.Size = New System.Drawing.Size(248, 22)
        Me.cboItemUsageColor1.TabIndex = 587
        Me.cboItemUsageColor1.Tag = "cboItemUsageColor1"
        Me.ToolTip1.SetToolTip(Me.cboItemUsageColor1, resources.GetString("cboItemUsageColor1.ToolTip"))
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(21, 19)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(37, 13)
        Me.Label62.TabIndex = 586
        Me.Label62.Text = "Color1"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lbl_0
        '
        Me._lbl_0.BackColor = System.Drawing.SystemColors.Window
        Me._lbl_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_0.Location = New System.Drawing.Point(350, 262)
        Me._lbl_0.Name = "_lbl_0"
        Me._lbl_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_0.Size = New System.Drawing.Size(236, 18)
        Me._lbl_0.TabIndex = 466
        Me._lbl_0.Text = "Transaction Sales Class  (optional)"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(37, 58)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(31, 13)
        Me.Label32.TabIndex = 593
        Me.Label32.Text = "Color"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtServiceNameColor
        '
        Me.txtServiceNameColor.Location = New System.Drawing.Point(600, 55)
        Me.txtServiceNameColor.Name = "txtServiceNameColor"
        Me.txtServiceNameColor.Size = New System.Drawing.Size(102, 20)
        Me.txtServiceNameColor.TabIndex = 590
        Me.txtServiceNameColor.Tag = "txtServiceNameColor"
        Me.txtServiceNameColor.Text = "Color"
        '
        'txtServiceNameMono
        '
        Me.txtServiceNameMono.Location = New System.Drawing.Point(600, 34)
        End Sub

End Class
