Partial Class frmFTPSettings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFTPSettings))
        Me.cmdRenameFile = New System.Windows.Forms.Button()
        Me.cmdGetFilesInFolderList = New System.Windows.Forms.Button()
        Me.cmdGetDirectories = New System.Windows.Forms.Button()
        Me.cmdGetDetails = New System.Windows.Forms.Button()
        Me.cmdUpload = New System.Windows.Forms.Button()
        Me.CmdDownloadTest = New System.Windows.Forms.Button()
        Me.cmdGetFiles = New System.Windows.Forms.Button()
        Me.cmdConnect = New System.Windows.Forms.Button()
        Me.SSTab1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkFTPOverwrite = New System.Windows.Forms.CheckBox()
        Me.chkFTPWindowsNot = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lstFTPFileIn = New System.Windows.Forms.CheckedListBox()
        Me.txtFTPPw = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtFTPUser = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtFTPURL = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.fraFTPFileDispositionSource = New System.Windows.Forms.GroupBox()
        Me.txtDispRenameFileWithExtension = New System.Windows.Forms.TextBox()
        Me.optFTPDispRenameFileTo = New System.Windows.Forms.RadioButton()
        Me.optFTPDispRenameFileWithPrefix = New System.Windows.Forms.RadioButton()
        Me.txtFTPDispRenameFileWithPrefix = New System.Windows.Forms.TextBox()
        Me.optFTPDispRenameFileWithPrefixDT = New System.Windows.Forms.RadioButton()
        Me.optFTPDispRenameFileDont = New System.Windows.Forms.RadioButton()
        Me.optFTPDispRenameFile = New System.Windows.Forms.RadioButton()
        Me.optFTPDispDeleteFile = New System.Windows.Forms.RadioButton()
        Me.optDispMoveFile = New System.Windows.Forms.RadioButton()
        Me.txtFTPDispMoveToFolder = New System.Windows.Forms.TextBox()
        Me.optFTPDispRenameFileDone = New System.Windows.Forms.RadioButton()
        Me.fraFTPSourceSelectionCriteria = New System.Windows.Forms.GroupBox()
        Me.grpFTPSelectionRules = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cboFTPSelectRule = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtFilesToDownload = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.dtpFTPLastFile = New System.Windows.Forms.DateTimePicker()
        Me.optFTPSourceSelectionFromNameLast = New System.Windows.Forms.RadioButton()
        Me.dtpFTPSourceSelectionFromDateLast = New System.Windows.Forms.DateTimePicker()
        Me.optFTPSourceSelectionFromNeither = New System.Windows.Forms.RadioButton()
        Me.txtFTPLastFn = New System.Windows.Forms.TextBox()
        Me.optFTPSourceSelectionFromDateLast = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optFTPSourceSelectionNameFormatDateWindows = New System.Windows.Forms.RadioButton()
        Me.optFTPSourceSelectionNameFormatNone = New System.Windows.Forms.RadioButton()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtFTPSourceSelectionExtension = New System.Windows.Forms.TextBox()
        Me._Frame3_1 = New System.Windows.Forms.GroupBox()
        Me.optStopOnInfo = New System.Windows.Forms.RadioButton()
        Me.optStopOnNone = New System.Windows.Forms.RadioButton()
        Me.optStopOnAll = New System.Windows.Forms.RadioButton()
        Me.optStopOnWarning = New System.Windows.Forms.RadioButton()
        Me.optStopOnError = New System.Windows.Forms.RadioButton()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.chkDeleteAfterDownload = New System.Windows.Forms.CheckBox()
        Me.cmdDeleteFTPFile = New System.Windows.Forms.Button()
        Me.lstCompanyFoldersDefault = New System.Windows.Forms.CheckedListBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtInFileExt = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmdGetFilesInFolderByPattern = New System.Windows.Forms.Button()
        Me.cmdGetDirectoriesInFolder = New System.Windows.Forms.Button()
        Me.lstFTPFolders = New System.Windows.Forms.ListBox()
        Me.cboStoreCurrent = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lstFolderToUse = New System.Windows.Forms.CheckedListBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.chkIniInUserAppData = New System.Windows.Forms.CheckBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.lstCompanyFolders = New System.Windows.Forms.ListBox()
        Me.grdCompanies = New System.Windows.Forms.DataGridView()
        Me.cgrdCompaniesName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cgrdCompaniesCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtFTPRemotePath = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtFTPRemoteFFn = New System.Windows.Forms.TextBox()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.cmdDownloadAll = New System.Windows.Forms.Button()
        Me.filFind = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
        Me.lblWorkingFolder = New System.Windows.Forms.Label()
        Me.lblCopyRight = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdTest = New System.Windows.Forms.Button()
        Me.cmdReturn = New System.Windows.Forms.Button()
        Me.cmdSaveSettings = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.optFTPSourceSelectionFromNameIsDate = New System.Windows.Forms.RadioButton()
        Me.optFTPSourceSelectionFromFileDate = New System.Windows.Forms.RadioButton()
        Me.optFTPSourceSelectionFromFileDateLast = New System.Windows.Forms.RadioButton()
        Me.SSTab1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.fraFTPFileDispositionSource.SuspendLayout()
        Me.fraFTPSourceSelectionCriteria.SuspendLayout()
        Me.grpFTPSelectionRules.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me._Frame3_1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.grdCompanies, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdRenameFile
        '
        Me.cmdRenameFile.Location = New System.Drawing.Point(721, 12)
        Me.cmdRenameFile.Name = "cmdRenameFile"
        Me.cmdRenameFile.Size = New System.Drawing.Size(74, 53)
        Me.cmdRenameFile.TabIndex = 26
        Me.cmdRenameFile.Text = "Rename File"
        Me.cmdRenameFile.UseVisualStyleBackColor = True
        '
        'cmdGetFilesInFolderList
        '
        Me.cmdGetFilesInFolderList.Location = New System.Drawing.Point(625, 145)
        Me.cmdGetFilesInFolderList.Name = "cmdGetFilesInFolderList"
        Me.cmdGetFilesInFolderList.Size = New System.Drawing.Size(74, 53)
        Me.cmdGetFilesInFolderList.TabIndex = 25
        Me.cmdGetFilesInFolderList.Text = "Get Files in Folder List"
        Me.cmdGetFilesInFolderList.UseVisualStyleBackColor = True
        '
        'cmdGetDirectories
        '
        Me.cmdGetDirectories.Location = New System.Drawing.Point(612, 86)
        Me.cmdGetDirectories.Name = "cmdGetDirectories"
        Me.cmdGetDirectories.Size = New System.Drawing.Size(74, 53)
        Me.cmdGetDirectories.TabIndex = 24
        Me.cmdGetDirectories.Text = "Get Directories"
        Me.cmdGetDirectories.UseVisualStyleBackColor = True
        '
        'cmdGetDetails
        '
        Me.cmdGetDetails.Location = New System.Drawing.Point(721, 361)
        Me.cmdGetDetails.Name = "cmdGetDetails"
        Me.cmdGetDetails.Size = New System.Drawing.Size(74, 53)
        Me.cmdGetDetails.TabIndex = 23
        Me.cmdGetDetails.Text = "Get Details"
        Me.cmdGetDetails.UseVisualStyleBackColor = True
        '
        'cmdUpload
        '
        Me.cmdUpload.Location = New System.Drawing.Point(721, 302)
        Me.cmdUpload.Name = "cmdUpload"
        Me.cmdUpload.Size = New System.Drawing.Size(74, 53)
        Me.cmdUpload.TabIndex = 22
        Me.cmdUpload.Text = "Upload"
        Me.cmdUpload.UseVisualStyleBackColor = True
        '
        'CmdDownloadTest
        '
        Me.CmdDownloadTest.Location = New System.Drawing.Point(612, 12)
        Me.CmdDownloadTest.Name = "CmdDownloadTest"
        Me.CmdDownloadTest.Size = New System.Drawing.Size(74, 53)
        Me.CmdDownloadTest.TabIndex = 21
        Me.CmdDownloadTest.Text = "Download Test"
        Me.CmdDownloadTest.UseVisualStyleBackColor = True
        '
        'cmdGetFiles
        '
        Me.cmdGetFiles.Location = New System.Drawing.Point(721, 243)
        Me.cmdGetFiles.Name = "cmdGetFiles"
        Me.cmdGetFiles.Size = New System.Drawing.Size(74, 53)
        Me.cmdGetFiles.TabIndex = 20
        Me.cmdGetFiles.Text = "Get Files"
        Me.cmdGetFiles.UseVisualStyleBackColor = True
        '
        'cmdConnect
        '
        Me.cmdConnect.Location = New System.Drawing.Point(717, 184)
        Me.cmdConnect.Name = "cmdConnect"
        Me.cmdConnect.Size = New System.Drawing.Size(74, 53)
        Me.cmdConnect.TabIndex = 19
        Me.cmdConnect.Text = "Connect"
        Me.cmdConnect.UseVisualStyleBackColor = True
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.TabPage1)
        Me.SSTab1.Controls.Add(Me.TabPage2)
        Me.SSTab1.Controls.Add(Me.TabPage3)
        Me.SSTab1.Controls.Add(Me.TabPage4)
        Me.SSTab1.Controls.Add(Me.TabPage5)
        Me.SSTab1.Location = New System.Drawing.Point(12, 12)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(847, 468)
        Me.SSTab1.TabIndex = 18
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(839, 442)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkFTPOverwrite)
        Me.Panel1.Controls.Add(Me.chkFTPWindowsNot)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.lstFTPFileIn)
        Me.Panel1.Controls.Add(Me.txtFTPPw)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.txtFTPUser)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.txtFTPURL)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(15, 14)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(783, 409)
        Me.Panel1.TabIndex = 0
        '
        'chkFTPOverwrite
        '
        Me.chkFTPOverwrite.AutoSize = True
        Me.chkFTPOverwrite.Location = New System.Drawing.Point(594, 80)
        Me.chkFTPOverwrite.Name = "chkFTPOverwrite"
        Me.chkFTPOverwrite.Size = New System.Drawing.Size(171, 17)
        Me.chkFTPOverwrite.TabIndex = 17
        Me.chkFTPOverwrite.Tag = "chkFTPOverwrite"
        Me.chkFTPOverwrite.Text = "Overwrite files with same name"
        Me.chkFTPOverwrite.UseVisualStyleBackColor = True
        '
        'chkFTPWindowsNot
        '
        Me.chkFTPWindowsNot.AutoSize = True
        Me.chkFTPWindowsNot.Location = New System.Drawing.Point(594, 43)
        Me.chkFTPWindowsNot.Name = "chkFTPWindowsNot"
        Me.chkFTPWindowsNot.Size = New System.Drawing.Size(136, 17)
        Me.chkFTPWindowsNot.TabIndex = 12
        Me.chkFTPWindowsNot.Tag = "chkFTPWindowsNot"
        Me.chkFTPWindowsNot.Text = "Not a Windows System"
        Me.chkFTPWindowsNot.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(52, 184)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(147, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Files in Folder Meeting Criteria"
        '
        'lstFTPFileIn
        '
        Me.lstFTPFileIn.FormattingEnabled = True
        Me.lstFTPFileIn.Location = New System.Drawing.Point(25, 200)
        Me.lstFTPFileIn.Name = "lstFTPFileIn"
        Me.lstFTPFileIn.Size = New System.Drawing.Size(427, 154)
        Me.lstFTPFileIn.TabIndex = 8
        '
        'txtFTPPw
        '
        Me.txtFTPPw.Location = New System.Drawing.Point(222, 116)
        Me.txtFTPPw.Name = "txtFTPPw"
        Me.txtFTPPw.Size = New System.Drawing.Size(190, 20)
        Me.txtFTPPw.TabIndex = 5
        Me.txtFTPPw.Tag = "txtFTPPw"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(221, 91)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "FTP Password"
        '
        'txtFTPUser
        '
        Me.txtFTPUser.Location = New System.Drawing.Point(25, 116)
        Me.txtFTPUser.Name = "txtFTPUser"
        Me.txtFTPUser.Size = New System.Drawing.Size(182, 20)
        Me.txtFTPUser.TabIndex = 3
        Me.txtFTPUser.Tag = "txtFTPUser"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 91)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "FTP User"
        '
        'txtFTPURL
        '
        Me.txtFTPURL.Location = New System.Drawing.Point(28, 43)
        Me.txtFTPURL.Name = "txtFTPURL"
        Me.txtFTPURL.Size = New System.Drawing.Size(389, 20)
        Me.txtFTPURL.TabIndex = 1
        Me.txtFTPURL.Tag = "txtFTPURL"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "FTP URL"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Panel2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(839, 442)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Settings"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.fraFTPFileDispositionSource)
        Me.Panel2.Controls.Add(Me.fraFTPSourceSelectionCriteria)
        Me.Panel2.Controls.Add(Me._Frame3_1)
        Me.Panel2.Location = New System.Drawing.Point(12, 10)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(815, 423)
        Me.Panel2.TabIndex = 0
        '
        'fraFTPFileDispositionSource
        '
        Me.fraFTPFileDispositionSource.BackColor = System.Drawing.SystemColors.Control
        Me.fraFTPFileDispositionSource.Controls.Add(Me.txtDispRenameFileWithExtension)
        Me.fraFTPFileDispositionSource.Controls.Add(Me.optFTPDispRenameFileTo)
        Me.fraFTPFileDispositionSource.Controls.Add(Me.optFTPDispRenameFileWithPrefix)
        Me.fraFTPFileDispositionSource.Controls.Add(Me.txtFTPDispRenameFileWithPrefix)
        Me.fraFTPFileDispositionSource.Controls.Add(Me.optFTPDispRenameFileWithPrefixDT)
        Me.fraFTPFileDispositionSource.Controls.Add(Me.optFTPDispRenameFileDont)
        Me.fraFTPFileDispositionSource.Controls.Add(Me.optFTPDispRenameFile)
        Me.fraFTPFileDispositionSource.Controls.Add(Me.optFTPDispDeleteFile)
        Me.fraFTPFileDispositionSource.Controls.Add(Me.optDispMoveFile)
        Me.fraFTPFileDispositionSource.Controls.Add(Me.txtFTPDispMoveToFolder)
        Me.fraFTPFileDispositionSource.Controls.Add(Me.optFTPDispRenameFileDone)
        Me.fraFTPFileDispositionSource.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFTPFileDispositionSource.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFTPFileDispositionSource.Location = New System.Drawing.Point(16, 22)
        Me.fraFTPFileDispositionSource.Name = "fraFTPFileDispositionSource"
        Me.fraFTPFileDispositionSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraFTPFileDispositionSource.Size = New System.Drawing.Size(294, 241)
        Me.fraFTPFileDispositionSource.TabIndex = 282
        Me.fraFTPFileDispositionSource.TabStop = False
        Me.fraFTPFileDispositionSource.Text = "FTP Source File Disposition"
        '
        'txtDispRenameFileWithExtension
        '
        Me.txtDispRenameFileWithExtension.AcceptsReturn = True
        Me.txtDispRenameFileWithExtension.BackColor = System.Drawing.SystemColors.Window
        Me.txtDispRenameFileWithExtension.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDispRenameFileWithExtension.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDispRenameFileWithExtension.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDispRenameFileWithExtension.Location = New System.Drawing.Point(166, 65)
        Me.txtDispRenameFileWithExtension.MaxLength = 0
        Me.txtDispRenameFileWithExtension.Name = "txtDispRenameFileWithExtension"
        Me.txtDispRenameFileWithExtension.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDispRenameFileWithExtension.Size = New System.Drawing.Size(49, 20)
        Me.txtDispRenameFileWithExtension.TabIndex = 292
        Me.txtDispRenameFileWithExtension.Tag = "txtDispRenameFileWithExtension"
        Me.txtDispRenameFileWithExtension.Text = "~"
        '
        'optFTPDispRenameFileTo
        '
        Me.optFTPDispRenameFileTo.BackColor = System.Drawing.SystemColors.Control
        Me.optFTPDispRenameFileTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.optFTPDispRenameFileTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFTPDispRenameFileTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFTPDispRenameFileTo.Location = New System.Drawing.Point(8, 65)
        Me.optFTPDispRenameFileTo.Name = "optFTPDispRenameFileTo"
        Me.optFTPDispRenameFileTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optFTPDispRenameFileTo.Size = New System.Drawing.Size(161, 16)
        Me.optFTPDispRenameFileTo.TabIndex = 291
        Me.optFTPDispRenameFileTo.TabStop = True
        Me.optFTPDispRenameFileTo.Tag = "optFTPDispRenameFileTo"
        Me.optFTPDispRenameFileTo.Text = "Rename to extension ="
        Me.optFTPDispRenameFileTo.UseVisualStyleBackColor = False
        '
        'optFTPDispRenameFileWithPrefix
        '
        Me.optFTPDispRenameFileWithPrefix.BackColor = System.Drawing.SystemColors.Control
        Me.optFTPDispRenameFileWithPrefix.Cursor = System.Windows.Forms.Cursors.Default
        Me.optFTPDispRenameFileWithPrefix.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFTPDispRenameFileWithPrefix.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFTPDispRenameFileWithPrefix.Location = New System.Drawing.Point(8, 89)
        Me.optFTPDispRenameFileWithPrefix.Name = "optFTPDispRenameFileWithPrefix"
        Me.optFTPDispRenameFileWithPrefix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optFTPDispRenameFileWithPrefix.Size = New System.Drawing.Size(152, 19)
        Me.optFTPDispRenameFileWithPrefix.TabIndex = 290
        Me.optFTPDispRenameFileWithPrefix.TabStop = True
        Me.optFTPDispRenameFileWithPrefix.Tag = "optFTPDispRenameFileWithPrefix"
        Me.optFTPDispRenameFileWithPrefix.Text = "Rename File With Prefix ="
        Me.optFTPDispRenameFileWithPrefix.UseVisualStyleBackColor = False
        '
        'txtFTPDispRenameFileWithPrefix
        '
        Me.txtFTPDispRenameFileWithPrefix.AcceptsReturn = True
        Me.txtFTPDispRenameFileWithPrefix.BackColor = System.Drawing.SystemColors.Window
        Me.txtFTPDispRenameFileWithPrefix.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFTPDispRenameFileWithPrefix.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFTPDispRenameFileWithPrefix.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFTPDispRenameFileWithPrefix.Location = New System.Drawing.Point(166, 90)
        Me.txtFTPDispRenameFileWithPrefix.MaxLength = 0
        Me.txtFTPDispRenameFileWithPrefix.Name = "txtFTPDispRenameFileWithPrefix"
        Me.txtFTPDispRenameFileWithPrefix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFTPDispRenameFileWithPrefix.Size = New System.Drawing.Size(49, 20)
        Me.txtFTPDispRenameFileWithPrefix.TabIndex = 289
        Me.txtFTPDispRenameFileWithPrefix.Tag = "txtFTPDispRenameFileWithPrefix"
        Me.txtFTPDispRenameFileWithPrefix.Text = "~"
        '
        'optFTPDispRenameFileWithPrefixDT
        '
        Me.optFTPDispRenameFileWithPrefixDT.BackColor = System.Drawing.SystemColors.Control
        Me.optFTPDispRenameFileWithPrefixDT.Cursor = System.Windows.Forms.Cursors.Default
        Me.optFTPDispRenameFileWithPrefixDT.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFTPDispRenameFileWithPrefixDT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFTPDispRenameFileWithPrefixDT.Location = New System.Drawing.Point(12, 176)
        Me.optFTPDispRenameFileWithPrefixDT.Name = "optFTPDispRenameFileWithPrefixDT"
        Me.optFTPDispRenameFileWithPrefixDT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optFTPDispRenameFileWithPrefixDT.Size = New System.Drawing.Size(203, 33)
        Me.optFTPDispRenameFileWithPrefixDT.TabIndex = 288
        Me.optFTPDispRenameFileWithPrefixDT.TabStop = True
        Me.optFTPDispRenameFileWithPrefixDT.Tag = "optFTPDispRenameFileWithPrefixDT"
        Me.optFTPDispRenameFileWithPrefixDT.Text = "Rename File With Prefix and date_time"
        Me.optFTPDispRenameFileWithPrefixDT.UseVisualStyleBackColor = False
        Me.optFTPDispRenameFileWithPrefixDT.Visible = False
        '
        'optFTPDispRenameFileDont
        '
        Me.optFTPDispRenameFileDont.BackColor = System.Drawing.SystemColors.Control
        Me.optFTPDispRenameFileDont.Checked = True
        Me.optFTPDispRenameFileDont.Cursor = System.Windows.Forms.Cursors.Default
        Me.optFTPDispRenameFileDont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFTPDispRenameFileDont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFTPDispRenameFileDont.Location = New System.Drawing.Point(8, 16)
        Me.optFTPDispRenameFileDont.Name = "optFTPDispRenameFileDont"
        Me.optFTPDispRenameFileDont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optFTPDispRenameFileDont.Size = New System.Drawing.Size(121, 17)
        Me.optFTPDispRenameFileDont.TabIndex = 287
        Me.optFTPDispRenameFileDont.TabStop = True
        Me.optFTPDispRenameFileDont.Tag = "optFTPDispRenameFileDont"
        Me.optFTPDispRenameFileDont.Text = "Don't Do Anything"
        Me.ToolTip1.SetToolTip(Me.optFTPDispRenameFileDont, "After Import Don't Rename File")
        Me.optFTPDispRenameFileDont.UseVisualStyleBackColor = False
        '
        'optFTPDispRenameFile
        '
        Me.optFTPDispRenameFile.BackColor = System.Drawing.SystemColors.Control
        Me.optFTPDispRenameFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.optFTPDispRenameFile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFTPDispRenameFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFTPDispRenameFile.Location = New System.Drawing.Point(8, 116)
        Me.optFTPDispRenameFile.Name = "optFTPDispRenameFile"
        Me.optFTPDispRenameFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optFTPDispRenameFile.Size = New System.Drawing.Size(163, 23)
        Me.optFTPDispRenameFile.TabIndex = 286
        Me.optFTPDispRenameFile.TabStop = True
        Me.optFTPDispRenameFile.Tag = "optFTPDispRenameFile"
        Me.optFTPDispRenameFile.Text = "Rename to name_date_time"
        Me.ToolTip1.SetToolTip(Me.optFTPDispRenameFile, "To OldName_yyyymmdd_hhmmss")
        Me.optFTPDispRenameFile.UseVisualStyleBackColor = False
        '
        'optFTPDispDeleteFile
        '
        Me.optFTPDispDeleteFile.BackColor = System.Drawing.SystemColors.Control
        Me.optFTPDispDeleteFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.optFTPDispDeleteFile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFTPDispDeleteFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFTPDispDeleteFile.Location = New System.Drawing.Point(8, 147)
        Me.optFTPDispDeleteFile.Name = "optFTPDispDeleteFile"
        Me.optFTPDispDeleteFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optFTPDispDeleteFile.Size = New System.Drawing.Size(159, 24)
        Me.optFTPDispDeleteFile.TabIndex = 285
        Me.optFTPDispDeleteFile.TabStop = True
        Me.optFTPDispDeleteFile.Tag = "optFTPDispDeleteFile"
        Me.optFTPDispDeleteFile.Text = "Delete File (Cut)"
        Me.optFTPDispDeleteFile.UseVisualStyleBackColor = False
        '
        'optDispMoveFile
        '
        Me.optDispMoveFile.BackColor = System.Drawing.SystemColors.Control
        Me.optDispMoveFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDispMoveFile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDispMoveFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDispMoveFile.Location = New System.Drawing.Point(8, 195)
        Me.optDispMoveFile.Name = "optDispMoveFile"
        Me.optDispMoveFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDispMoveFile.Size = New System.Drawing.Size(97, 17)
        Me.optDispMoveFile.TabIndex = 284
        Me.optDispMoveFile.TabStop = True
        Me.optDispMoveFile.Tag = "optDispMoveFile"
        Me.optDispMoveFile.Text = "Move File to"
        Me.optDispMoveFile.UseVisualStyleBackColor = False
        Me.optDispMoveFile.Visible = False
        '
        'txtFTPDispMoveToFolder
        '
        Me.txtFTPDispMoveToFolder.AcceptsReturn = True
        Me.txtFTPDispMoveToFolder.BackColor = System.Drawing.SystemColors.Window
        Me.txtFTPDispMoveToFolder.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFTPDispMoveToFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFTPDispMoveToFolder.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFTPDispMoveToFolder.Location = New System.Drawing.Point(8, 215)
        Me.txtFTPDispMoveToFolder.MaxLength = 0
        Me.txtFTPDispMoveToFolder.Name = "txtFTPDispMoveToFolder"
        Me.txtFTPDispMoveToFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFTPDispMoveToFolder.Size = New System.Drawing.Size(273, 20)
        Me.txtFTPDispMoveToFolder.TabIndex = 283
        Me.txtFTPDispMoveToFolder.Tag = "txtFTPDispMoveToFolder"
        Me.txtFTPDispMoveToFolder.Visible = False
        '
        'optFTPDispRenameFileDone
        '
        Me.optFTPDispRenameFileDone.BackColor = System.Drawing.SystemColors.Control
        Me.optFTPDispRenameFileDone.Cursor = System.Windows.Forms.Cursors.Default
        Me.optFTPDispRenameFileDone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFTPDispRenameFileDone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFTPDispRenameFileDone.Location = New System.Drawing.Point(8, 41)
        Me.optFTPDispRenameFileDone.Name = "optFTPDispRenameFileDone"
        Me.optFTPDispRenameFileDone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optFTPDispRenameFileDone.Size = New System.Drawing.Size(161, 16)
        Me.optFTPDispRenameFileDone.TabIndex = 282
        Me.optFTPDispRenameFileDone.TabStop = True
        Me.optFTPDispRenameFileDone.Tag = "optFTPDispRenameFileDone"
        Me.optFTPDispRenameFileDone.Text = "Rename to extension DONE"
        Me.optFTPDispRenameFileDone.UseVisualStyleBackColor = False
        '
        'fraFTPSourceSelectionCriteria
        '
        Me.fraFTPSourceSelectionCriteria.BackColor = System.Drawing.SystemColors.Control
        Me.fraFTPSourceSelectionCriteria.Controls.Add(Me.grpFTPSelectionRules)
        Me.fraFTPSourceSelectionCriteria.Controls.Add(Me.GroupBox2)
        Me.fraFTPSourceSelectionCriteria.Controls.Add(Me.GroupBox1)
        Me.fraFTPSourceSelectionCriteria.Controls.Add(Me.Label12)
        Me.fraFTPSourceSelectionCriteria.Controls.Add(Me.txtFTPSourceSelectionExtension)
        Me.fraFTPSourceSelectionCriteria.Location = New System.Drawing.Point(320, 22)
        Me.fraFTPSourceSelectionCriteria.Name = "fraFTPSourceSelectionCriteria"
        Me.fraFTPSourceSelectionCriteria.Size = New System.Drawing.Size(478, 380)
        Me.fraFTPSourceSelectionCriteria.TabIndex = 283
        Me.fraFTPSourceSelectionCriteria.TabStop = False
        Me.fraFTPSourceSelectionCriteria.Text = "FTP Source File Select Criteria"
        '
        'grpFTPSelectionRules
        '
        Me.grpFTPSelectionRules.Controls.Add(Me.Label15)
        Me.grpFTPSelectionRules.Controls.Add(Me.cboFTPSelectRule)
        Me.grpFTPSelectionRules.Controls.Add(Me.Label14)
        Me.grpFTPSelectionRules.Controls.Add(Me.Label13)
        Me.grpFTPSelectionRules.Controls.Add(Me.txtFilesToDownload)
        Me.grpFTPSelectionRules.Controls.Add(Me.TextBox1)
        Me.grpFTPSelectionRules.Location = New System.Drawing.Point(15, 283)
        Me.grpFTPSelectionRules.Name = "grpFTPSelectionRules"
        Me.grpFTPSelectionRules.Size = New System.Drawing.Size(426, 67)
        Me.grpFTPSelectionRules.TabIndex = 303
        Me.grpFTPSelectionRules.TabStop = False
        Me.grpFTPSelectionRules.Text = "Rules"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(208, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(56, 13)
        Me.Label15.TabIndex = 303
        Me.Label15.Text = "Rule Type"
        '
        'cboFTPSelectRule
        '
        Me.cboFTPSelectRule.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFTPSelectRule.FormattingEnabled = True
        Me.cboFTPSelectRule.Location = New System.Drawing.Point(211, 32)
        Me.cboFTPSelectRule.Name = "cboFTPSelectRule"
        Me.cboFTPSelectRule.Size = New System.Drawing.Size(154, 21)
        Me.cboFTPSelectRule.TabIndex = 302
        Me.cboFTPSelectRule.Tag = "cboFTPSelectRule"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(65, 17)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(115, 13)
        Me.Label14.TabIndex = 301
        Me.Label14.Text = "No of files to download"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(35, 13)
        Me.Label13.TabIndex = 300
        Me.Label13.Text = "Name"
        '
        'txtFilesToDownload
        '
        Me.txtFilesToDownload.Location = New System.Drawing.Point(68, 33)
        Me.txtFilesToDownload.Name = "txtFilesToDownload"
        Me.txtFilesToDownload.Size = New System.Drawing.Size(35, 20)
        Me.txtFilesToDownload.TabIndex = 299
        Me.txtFilesToDownload.Tag = "txtFilesToDownload"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(6, 33)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(56, 20)
        Me.TextBox1.TabIndex = 298
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.optFTPSourceSelectionFromFileDateLast)
        Me.GroupBox2.Controls.Add(Me.optFTPSourceSelectionFromFileDate)
        Me.GroupBox2.Controls.Add(Me.optFTPSourceSelectionFromNameIsDate)
        Me.GroupBox2.Controls.Add(Me.dtpFTPLastFile)
        Me.GroupBox2.Controls.Add(Me.optFTPSourceSelectionFromNameLast)
        Me.GroupBox2.Controls.Add(Me.optFTPSourceSelectionFromNeither)
        Me.GroupBox2.Controls.Add(Me.dtpFTPSourceSelectionFromDateLast)
        Me.GroupBox2.Controls.Add(Me.txtFTPLastFn)
        Me.GroupBox2.Controls.Add(Me.optFTPSourceSelectionFromDateLast)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 46)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(438, 163)
        Me.GroupBox2.TabIndex = 302
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Names and Dates"
        '
        'dtpFTPLastFile
        '
        Me.dtpFTPLastFile.CausesValidation = False
        Me.dtpFTPLastFile.CustomFormat = "yyyy-MM-dd HH:mm:ss"
        Me.dtpFTPLastFile.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFTPLastFile.Location = New System.Drawing.Point(217, 89)
        Me.dtpFTPLastFile.Name = "dtpFTPLastFile"
        Me.dtpFTPLastFile.Size = New System.Drawing.Size(137, 20)
        Me.dtpFTPLastFile.TabIndex = 305
        '
        'optFTPSourceSelectionFromNameLast
        '
        Me.optFTPSourceSelectionFromNameLast.AutoSize = True
        Me.optFTPSourceSelectionFromNameLast.Location = New System.Drawing.Point(6, 45)
        Me.optFTPSourceSelectionFromNameLast.Name = "optFTPSourceSelectionFromNameLast"
        Me.optFTPSourceSelectionFromNameLast.Size = New System.Drawing.Size(130, 17)
        Me.optFTPSourceSelectionFromNameLast.TabIndex = 299
        Me.optFTPSourceSelectionFromNameLast.Tag = "optFTPSourceSelectionFromNameLast"
        Me.optFTPSourceSelectionFromNameLast.Text = "From Last File Name ="
        Me.ToolTip1.SetToolTip(Me.optFTPSourceSelectionFromNameLast, "Download files AFTER this file name.")
        Me.optFTPSourceSelectionFromNameLast.UseVisualStyleBackColor = True
        '
        'dtpFTPSourceSelectionFromDateLast
        '
        Me.dtpFTPSourceSelectionFromDateLast.CausesValidation = False
        Me.dtpFTPSourceSelectionFromDateLast.CustomFormat = "yyyy-MM-dd HH:mm:ss"
        Me.dtpFTPSourceSelectionFromDateLast.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFTPSourceSelectionFromDateLast.Location = New System.Drawing.Point(184, 123)
        Me.dtpFTPSourceSelectionFromDateLast.Name = "dtpFTPSourceSelectionFromDateLast"
        Me.dtpFTPSourceSelectionFromDateLast.Size = New System.Drawing.Size(137, 20)
        Me.dtpFTPSourceSelectionFromDateLast.TabIndex = 296
        '
        'optFTPSourceSelectionFromNeither
        '
        Me.optFTPSourceSelectionFromNeither.AutoSize = True
        Me.optFTPSourceSelectionFromNeither.Checked = True
        Me.optFTPSourceSelectionFromNeither.Location = New System.Drawing.Point(366, 18)
        Me.optFTPSourceSelectionFromNeither.Name = "optFTPSourceSelectionFromNeither"
        Me.optFTPSourceSelectionFromNeither.Size = New System.Drawing.Size(56, 17)
        Me.optFTPSourceSelectionFromNeither.TabIndex = 300
        Me.optFTPSourceSelectionFromNeither.TabStop = True
        Me.optFTPSourceSelectionFromNeither.Tag = "optFTPSourceSelectionFromNeither"
        Me.optFTPSourceSelectionFromNeither.Text = "Get All"
        Me.optFTPSourceSelectionFromNeither.UseVisualStyleBackColor = True
        '
        'txtFTPLastFn
        '
        Me.txtFTPLastFn.Location = New System.Drawing.Point(134, 43)
        Me.txtFTPLastFn.Name = "txtFTPLastFn"
        Me.txtFTPLastFn.Size = New System.Drawing.Size(136, 20)
        Me.txtFTPLastFn.TabIndex = 297
        '
        'optFTPSourceSelectionFromDateLast
        '
        Me.optFTPSourceSelectionFromDateLast.AutoSize = True
        Me.optFTPSourceSelectionFromDateLast.Location = New System.Drawing.Point(6, 123)
        Me.optFTPSourceSelectionFromDateLast.Name = "optFTPSourceSelectionFromDateLast"
        Me.optFTPSourceSelectionFromDateLast.Size = New System.Drawing.Size(172, 17)
        Me.optFTPSourceSelectionFromDateLast.TabIndex = 298
        Me.optFTPSourceSelectionFromDateLast.Tag = "optFTPSourceSelectionFromDateLast"
        Me.optFTPSourceSelectionFromDateLast.Text = "From Date Time Downloaded ="
        Me.ToolTip1.SetToolTip(Me.optFTPSourceSelectionFromDateLast, "Download files AFTER this date time")
        Me.optFTPSourceSelectionFromDateLast.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optFTPSourceSelectionNameFormatDateWindows)
        Me.GroupBox1.Controls.Add(Me.optFTPSourceSelectionNameFormatNone)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 215)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(163, 62)
        Me.GroupBox1.TabIndex = 301
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "File Name Format"
        Me.GroupBox1.Visible = False
        '
        'optFTPSourceSelectionNameFormatDateWindows
        '
        Me.optFTPSourceSelectionNameFormatDateWindows.AutoSize = True
        Me.optFTPSourceSelectionNameFormatDateWindows.Location = New System.Drawing.Point(6, 39)
        Me.optFTPSourceSelectionNameFormatDateWindows.Name = "optFTPSourceSelectionNameFormatDateWindows"
        Me.optFTPSourceSelectionNameFormatDateWindows.Size = New System.Drawing.Size(135, 17)
        Me.optFTPSourceSelectionNameFormatDateWindows.TabIndex = 302
        Me.optFTPSourceSelectionNameFormatDateWindows.Tag = ""
        Me.optFTPSourceSelectionNameFormatDateWindows.Text = "Date (windows formats)"
        Me.ToolTip1.SetToolTip(Me.optFTPSourceSelectionNameFormatDateWindows, "File name is a date i.e. 2011-01-31.dat")
        Me.optFTPSourceSelectionNameFormatDateWindows.UseVisualStyleBackColor = True
        '
        'optFTPSourceSelectionNameFormatNone
        '
        Me.optFTPSourceSelectionNameFormatNone.AutoSize = True
        Me.optFTPSourceSelectionNameFormatNone.Checked = True
        Me.optFTPSourceSelectionNameFormatNone.Location = New System.Drawing.Point(6, 19)
        Me.optFTPSourceSelectionNameFormatNone.Name = "optFTPSourceSelectionNameFormatNone"
        Me.optFTPSourceSelectionNameFormatNone.Size = New System.Drawing.Size(51, 17)
        Me.optFTPSourceSelectionNameFormatNone.TabIndex = 301
        Me.optFTPSourceSelectionNameFormatNone.TabStop = True
        Me.optFTPSourceSelectionNameFormatNone.Tag = ""
        Me.optFTPSourceSelectionNameFormatNone.Text = "None"
        Me.optFTPSourceSelectionNameFormatNone.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 23)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(75, 13)
        Me.Label12.TabIndex = 294
        Me.Label12.Text = "File Extension:"
        '
        'txtFTPSourceSelectionExtension
        '
        Me.txtFTPSourceSelectionExtension.AcceptsReturn = True
        Me.txtFTPSourceSelectionExtension.BackColor = System.Drawing.SystemColors.Window
        Me.txtFTPSourceSelectionExtension.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFTPSourceSelectionExtension.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFTPSourceSelectionExtension.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFTPSourceSelectionExtension.Location = New System.Drawing.Point(108, 20)
        Me.txtFTPSourceSelectionExtension.MaxLength = 0
        Me.txtFTPSourceSelectionExtension.Name = "txtFTPSourceSelectionExtension"
        Me.txtFTPSourceSelectionExtension.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFTPSourceSelectionExtension.Size = New System.Drawing.Size(49, 20)
        Me.txtFTPSourceSelectionExtension.TabIndex = 293
        Me.txtFTPSourceSelectionExtension.Tag = "txtFTPSourceSelectionExtension"
        Me.txtFTPSourceSelectionExtension.Text = "*"
        '
        '_Frame3_1
        '
        Me._Frame3_1.BackColor = System.Drawing.SystemColors.Control
        Me._Frame3_1.Controls.Add(Me.optStopOnInfo)
        Me._Frame3_1.Controls.Add(Me.optStopOnNone)
        Me._Frame3_1.Controls.Add(Me.optStopOnAll)
        Me._Frame3_1.Controls.Add(Me.optStopOnWarning)
        Me._Frame3_1.Controls.Add(Me.optStopOnError)
        Me._Frame3_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame3_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame3_1.Location = New System.Drawing.Point(55, 289)
        Me._Frame3_1.Name = "_Frame3_1"
        Me._Frame3_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame3_1.Size = New System.Drawing.Size(121, 113)
        Me._Frame3_1.TabIndex = 206
        Me._Frame3_1.TabStop = False
        Me._Frame3_1.Text = "Stop On Error Level"
        Me._Frame3_1.Visible = False
        '
        'optStopOnInfo
        '
        Me.optStopOnInfo.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.optStopOnInfo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnInfo.Location = New System.Drawing.Point(8, 64)
        Me.optStopOnInfo.Name = "optStopOnInfo"
        Me.optStopOnInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnInfo.Size = New System.Drawing.Size(89, 18)
        Me.optStopOnInfo.TabIndex = 210
        Me.optStopOnInfo.TabStop = True
        Me.optStopOnInfo.Tag = "optStopOnInfo"
        Me.optStopOnInfo.Text = "Info"
        Me.optStopOnInfo.UseVisualStyleBackColor = False
        '
        'optStopOnNone
        '
        Me.optStopOnNone.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.optStopOnNone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnNone.Location = New System.Drawing.Point(8, 80)
        Me.optStopOnNone.Name = "optStopOnNone"
        Me.optStopOnNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnNone.Size = New System.Drawing.Size(73, 18)
        Me.optStopOnNone.TabIndex = 209
        Me.optStopOnNone.TabStop = True
        Me.optStopOnNone.Tag = "optStopOnNone"
        Me.optStopOnNone.Text = "None"
        Me.optStopOnNone.UseVisualStyleBackColor = False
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
        Me.optStopOnAll.Size = New System.Drawing.Size(81, 18)
        Me.optStopOnAll.TabIndex = 208
        Me.optStopOnAll.TabStop = True
        Me.optStopOnAll.Tag = "optStopOnAll"
        Me.optStopOnAll.Text = "All"
        Me.optStopOnAll.UseVisualStyleBackColor = False
        '
        'optStopOnWarning
        '
        Me.optStopOnWarning.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnWarning.Cursor = System.Windows.Forms.Cursors.Default
        Me.optStopOnWarning.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnWarning.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnWarning.Location = New System.Drawing.Point(8, 48)
        Me.optStopOnWarning.Name = "optStopOnWarning"
        Me.optStopOnWarning.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnWarning.Size = New System.Drawing.Size(105, 18)
        Me.optStopOnWarning.TabIndex = 207
        Me.optStopOnWarning.TabStop = True
        Me.optStopOnWarning.Tag = "optStopOnWarning"
        Me.optStopOnWarning.Text = "Warning + Higher"
        Me.optStopOnWarning.UseVisualStyleBackColor = False
        '
        'optStopOnError
        '
        Me.optStopOnError.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnError.Cursor = System.Windows.Forms.Cursors.Default
        Me.optStopOnError.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnError.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnError.Location = New System.Drawing.Point(8, 32)
        Me.optStopOnError.Name = "optStopOnError"
        Me.optStopOnError.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnError.Size = New System.Drawing.Size(89, 18)
        Me.optStopOnError.TabIndex = 206
        Me.optStopOnError.TabStop = True
        Me.optStopOnError.Tag = "optStopOnError"
        Me.optStopOnError.Text = "Error only"
        Me.optStopOnError.UseVisualStyleBackColor = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Panel3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(839, 442)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Internal"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.chkDeleteAfterDownload)
        Me.Panel3.Controls.Add(Me.cmdDeleteFTPFile)
        Me.Panel3.Controls.Add(Me.lstCompanyFoldersDefault)
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Controls.Add(Me.txtInFileExt)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.cmdGetFilesInFolderByPattern)
        Me.Panel3.Controls.Add(Me.cmdGetDirectoriesInFolder)
        Me.Panel3.Controls.Add(Me.lstFTPFolders)
        Me.Panel3.Controls.Add(Me.cboStoreCurrent)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.cmdGetFiles)
        Me.Panel3.Controls.Add(Me.CmdDownloadTest)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.cmdGetDetails)
        Me.Panel3.Controls.Add(Me.cmdRenameFile)
        Me.Panel3.Controls.Add(Me.lstFolderToUse)
        Me.Panel3.Controls.Add(Me.cmdUpload)
        Me.Panel3.Controls.Add(Me.cmdConnect)
        Me.Panel3.Controls.Add(Me.cmdGetFilesInFolderList)
        Me.Panel3.Controls.Add(Me.cmdGetDirectories)
        Me.Panel3.Location = New System.Drawing.Point(10, 10)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(812, 423)
        Me.Panel3.TabIndex = 0
        '
        'chkDeleteAfterDownload
        '
        Me.chkDeleteAfterDownload.AutoSize = True
        Me.chkDeleteAfterDownload.Location = New System.Drawing.Point(230, 241)
        Me.chkDeleteAfterDownload.Name = "chkDeleteAfterDownload"
        Me.chkDeleteAfterDownload.Size = New System.Drawing.Size(175, 17)
        Me.chkDeleteAfterDownload.TabIndex = 33
        Me.chkDeleteAfterDownload.Tag = "chkDeleteAfterDownload"
        Me.chkDeleteAfterDownload.Text = "Delete After Download (i.e. Cut)"
        Me.chkDeleteAfterDownload.UseVisualStyleBackColor = True
        '
        'cmdDeleteFTPFile
        '
        Me.cmdDeleteFTPFile.Location = New System.Drawing.Point(625, 361)
        Me.cmdDeleteFTPFile.Name = "cmdDeleteFTPFile"
        Me.cmdDeleteFTPFile.Size = New System.Drawing.Size(74, 53)
        Me.cmdDeleteFTPFile.TabIndex = 32
        Me.cmdDeleteFTPFile.Text = "Delete File"
        Me.cmdDeleteFTPFile.UseVisualStyleBackColor = True
        '
        'lstCompanyFoldersDefault
        '
        Me.lstCompanyFoldersDefault.FormattingEnabled = True
        Me.lstCompanyFoldersDefault.Location = New System.Drawing.Point(423, 225)
        Me.lstCompanyFoldersDefault.Name = "lstCompanyFoldersDefault"
        Me.lstCompanyFoldersDefault.Size = New System.Drawing.Size(146, 154)
        Me.lstCompanyFoldersDefault.TabIndex = 19
        Me.lstCompanyFoldersDefault.Tag = "lstCompanyFoldersDefault"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(430, 209)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(125, 13)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Default Company Folders"
        '
        'txtInFileExt
        '
        Me.txtInFileExt.Location = New System.Drawing.Point(30, 248)
        Me.txtInFileExt.Name = "txtInFileExt"
        Me.txtInFileExt.Size = New System.Drawing.Size(101, 20)
        Me.txtInFileExt.TabIndex = 31
        Me.txtInFileExt.Tag = "txtInFileExt"
        Me.txtInFileExt.Text = "txt"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(30, 228)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(102, 13)
        Me.Label11.TabIndex = 30
        Me.Label11.Text = "SSCS File extension"
        '
        'cmdGetFilesInFolderByPattern
        '
        Me.cmdGetFilesInFolderByPattern.Location = New System.Drawing.Point(625, 204)
        Me.cmdGetFilesInFolderByPattern.Name = "cmdGetFilesInFolderByPattern"
        Me.cmdGetFilesInFolderByPattern.Size = New System.Drawing.Size(74, 53)
        Me.cmdGetFilesInFolderByPattern.TabIndex = 29
        Me.cmdGetFilesInFolderByPattern.Text = "Get Files in Folder List by Pattern"
        Me.cmdGetFilesInFolderByPattern.UseVisualStyleBackColor = True
        '
        'cmdGetDirectoriesInFolder
        '
        Me.cmdGetDirectoriesInFolder.Location = New System.Drawing.Point(721, 86)
        Me.cmdGetDirectoriesInFolder.Name = "cmdGetDirectoriesInFolder"
        Me.cmdGetDirectoriesInFolder.Size = New System.Drawing.Size(74, 53)
        Me.cmdGetDirectoriesInFolder.TabIndex = 28
        Me.cmdGetDirectoriesInFolder.Text = "Get Directories in Selected Folder"
        Me.cmdGetDirectoriesInFolder.UseVisualStyleBackColor = True
        '
        'lstFTPFolders
        '
        Me.lstFTPFolders.FormattingEnabled = True
        Me.lstFTPFolders.Location = New System.Drawing.Point(419, 26)
        Me.lstFTPFolders.Name = "lstFTPFolders"
        Me.lstFTPFolders.Size = New System.Drawing.Size(150, 160)
        Me.lstFTPFolders.TabIndex = 6
        '
        'cboStoreCurrent
        '
        Me.cboStoreCurrent.FormattingEnabled = True
        Me.cboStoreCurrent.Location = New System.Drawing.Point(57, 59)
        Me.cboStoreCurrent.Name = "cboStoreCurrent"
        Me.cboStoreCurrent.Size = New System.Drawing.Size(131, 21)
        Me.cboStoreCurrent.TabIndex = 27
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(416, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Folders Available"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(239, 17)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(116, 13)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Module Folders Default"
        '
        'lstFolderToUse
        '
        Me.lstFolderToUse.FormattingEnabled = True
        Me.lstFolderToUse.Items.AddRange(New Object() {"AP", "GL"})
        Me.lstFolderToUse.Location = New System.Drawing.Point(242, 32)
        Me.lstFolderToUse.Name = "lstFolderToUse"
        Me.lstFolderToUse.Size = New System.Drawing.Size(146, 154)
        Me.lstFolderToUse.TabIndex = 8
        Me.lstFolderToUse.Tag = "lstFolderToUse"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Panel4)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(839, 442)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Tab Compat 2 delete"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.chkIniInUserAppData)
        Me.Panel4.Location = New System.Drawing.Point(15, 11)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(773, 421)
        Me.Panel4.TabIndex = 0
        '
        'chkIniInUserAppData
        '
        Me.chkIniInUserAppData.AutoSize = True
        Me.chkIniInUserAppData.Location = New System.Drawing.Point(568, 357)
        Me.chkIniInUserAppData.Name = "chkIniInUserAppData"
        Me.chkIniInUserAppData.Size = New System.Drawing.Size(128, 17)
        Me.chkIniInUserAppData.TabIndex = 0
        Me.chkIniInUserAppData.Text = "chkIniInUserAppData"
        Me.chkIniInUserAppData.UseVisualStyleBackColor = True
        Me.chkIniInUserAppData.Visible = False
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Panel5)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(839, 442)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "TabPage5"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.lstCompanyFolders)
        Me.Panel5.Controls.Add(Me.grdCompanies)
        Me.Panel5.Controls.Add(Me.txtFTPRemotePath)
        Me.Panel5.Controls.Add(Me.Label7)
        Me.Panel5.Controls.Add(Me.Label9)
        Me.Panel5.Controls.Add(Me.Label6)
        Me.Panel5.Controls.Add(Me.txtFTPRemoteFFn)
        Me.Panel5.Location = New System.Drawing.Point(6, 9)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(819, 423)
        Me.Panel5.TabIndex = 0
        '
        'lstCompanyFolders
        '
        Me.lstCompanyFolders.FormattingEnabled = True
        Me.lstCompanyFolders.Location = New System.Drawing.Point(28, 30)
        Me.lstCompanyFolders.Name = "lstCompanyFolders"
        Me.lstCompanyFolders.Size = New System.Drawing.Size(161, 212)
        Me.lstCompanyFolders.TabIndex = 15
        '
        'grdCompanies
        '
        Me.grdCompanies.AutoGenerateColumns = False
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdCompanies.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.grdCompanies.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdCompanies.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.cgrdCompaniesName, Me.cgrdCompaniesCode})
        Me.grdCompanies.DataSource = Me.lstFolderToUse.CustomTabOffsets
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdCompanies.DefaultCellStyle = DataGridViewCellStyle12
        Me.grdCompanies.Location = New System.Drawing.Point(501, 30)
        Me.grdCompanies.Name = "grdCompanies"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdCompanies.RowHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.grdCompanies.Size = New System.Drawing.Size(300, 346)
        Me.grdCompanies.TabIndex = 20
        Me.grdCompanies.Visible = False
        '
        'cgrdCompaniesName
        '
        Me.cgrdCompaniesName.HeaderText = "Folder/File Name"
        Me.cgrdCompaniesName.Name = "cgrdCompaniesName"
        Me.cgrdCompaniesName.Width = 150
        '
        'cgrdCompaniesCode
        '
        Me.cgrdCompaniesCode.HeaderText = "Ascend Company Code"
        Me.cgrdCompaniesCode.Name = "cgrdCompaniesCode"
        '
        'txtFTPRemotePath
        '
        Me.txtFTPRemotePath.Location = New System.Drawing.Point(281, 162)
        Me.txtFTPRemotePath.Name = "txtFTPRemotePath"
        Me.txtFTPRemotePath.Size = New System.Drawing.Size(190, 20)
        Me.txtFTPRemotePath.TabIndex = 14
        Me.txtFTPRemotePath.Tag = "txtFTPRemotePath"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(302, 138)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "File Path"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(25, 14)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(105, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Companies Available"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(257, 56)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(113, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Remote Full File Name"
        '
        'txtFTPRemoteFFn
        '
        Me.txtFTPRemoteFFn.Location = New System.Drawing.Point(258, 81)
        Me.txtFTPRemoteFFn.Name = "txtFTPRemoteFFn"
        Me.txtFTPRemoteFFn.Size = New System.Drawing.Size(190, 20)
        Me.txtFTPRemoteFFn.TabIndex = 11
        Me.txtFTPRemoteFFn.Tag = "txtFTPRemoteFFn"
        Me.txtFTPRemoteFFn.Text = "00 TestGoingUp.txt"
        '
        'lblMsg
        '
        Me.lblMsg.AutoSize = True
        Me.lblMsg.Location = New System.Drawing.Point(12, 480)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(37, 13)
        Me.lblMsg.TabIndex = 27
        Me.lblMsg.Text = "lblMsg"
        '
        'cmdDownloadAll
        '
        Me.cmdDownloadAll.Location = New System.Drawing.Point(865, 34)
        Me.cmdDownloadAll.Name = "cmdDownloadAll"
        Me.cmdDownloadAll.Size = New System.Drawing.Size(106, 45)
        Me.cmdDownloadAll.TabIndex = 28
        Me.cmdDownloadAll.Text = "Download"
        Me.cmdDownloadAll.UseVisualStyleBackColor = True
        '
        'filFind
        '
        Me.filFind.BackColor = System.Drawing.SystemColors.Window
        Me.filFind.Cursor = System.Windows.Forms.Cursors.Default
        Me.filFind.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.filFind.ForeColor = System.Drawing.SystemColors.WindowText
        Me.filFind.FormattingEnabled = True
        Me.filFind.Location = New System.Drawing.Point(899, 435)
        Me.filFind.Name = "filFind"
        Me.filFind.Pattern = "*.*"
        Me.filFind.Size = New System.Drawing.Size(25, 32)
        Me.filFind.TabIndex = 29
        Me.filFind.Visible = False
        '
        'lblWorkingFolder
        '
        Me.lblWorkingFolder.BackColor = System.Drawing.SystemColors.Control
        Me.lblWorkingFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWorkingFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWorkingFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWorkingFolder.Location = New System.Drawing.Point(14, 509)
        Me.lblWorkingFolder.Name = "lblWorkingFolder"
        Me.lblWorkingFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWorkingFolder.Size = New System.Drawing.Size(865, 17)
        Me.lblWorkingFolder.TabIndex = 227
        Me.lblWorkingFolder.Text = "Double Click here to explore Working Folder"
        '
        'lblCopyRight
        '
        Me.lblCopyRight.BackColor = System.Drawing.SystemColors.Control
        Me.lblCopyRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyRight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCopyRight.Location = New System.Drawing.Point(9, 539)
        Me.lblCopyRight.Name = "lblCopyRight"
        Me.lblCopyRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyRight.Size = New System.Drawing.Size(865, 17)
        Me.lblCopyRight.TabIndex = 226
        Me.lblCopyRight.Text = "Copyright 2011 Contoso Software Corp. Springfield, USA. All Rights Reserved"
        '
        'cmdTest
        '
        Me.cmdTest.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTest.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTest.Location = New System.Drawing.Point(886, 358)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTest.Size = New System.Drawing.Size(73, 33)
        Me.cmdTest.TabIndex = 506
        Me.cmdTest.Text = "Test"
        Me.ToolTip1.SetToolTip(Me.cmdTest, "(For Testing Only)")
        Me.cmdTest.UseVisualStyleBackColor = False
        '
        'cmdReturn
        '
        Me.cmdReturn.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdReturn.CausesValidation = False
        Me.cmdReturn.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReturn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReturn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReturn.Location = New System.Drawing.Point(874, 199)
        Me.cmdReturn.Name = "cmdReturn"
        Me.cmdReturn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReturn.Size = New System.Drawing.Size(97, 49)
        Me.cmdReturn.TabIndex = 363
        Me.cmdReturn.Text = "Return (Don't save Settings)"
        Me.cmdReturn.UseVisualStyleBackColor = False
        '
        'cmdSaveSettings
        '
        Me.cmdSaveSettings.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdSaveSettings.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSaveSettings.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveSettings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSaveSettings.Location = New System.Drawing.Point(874, 263)
        Me.cmdSaveSettings.Name = "cmdSaveSettings"
        Me.cmdSaveSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSaveSettings.Size = New System.Drawing.Size(97, 41)
        Me.cmdSaveSettings.TabIndex = 362
        Me.cmdSaveSettings.Text = "Save Settings"
        Me.cmdSaveSettings.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(874, 135)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(97, 49)
        Me.cmdClose.TabIndex = 361
        Me.cmdClose.Text = "Close (Save Settings)"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'optFTPSourceSelectionFromNameIsDate
        '
        Me.optFTPSourceSelectionFromNameIsDate.AutoSize = True
        Me.optFTPSourceSelectionFromNameIsDate.Location = New System.Drawing.Point(6, 66)
        Me.optFTPSourceSelectionFromNameIsDate.Name = "optFTPSourceSelectionFromNameIsDate"
        Me.optFTPSourceSelectionFromNameIsDate.Size = New System.Drawing.Size(319, 17)
        Me.optFTPSourceSelectionFromNameIsDate.TabIndex = 307
        Me.optFTPSourceSelectionFromNameIsDate.Tag = "optFTPSourceSelectionFromNameIsDate"
        Me.optFTPSourceSelectionFromNameIsDate.Text = "From Last File Name=Date (i.e. name=2011-01-31.dat) ABOVE"
        Me.ToolTip1.SetToolTip(Me.optFTPSourceSelectionFromNameIsDate, "Download files AFTER this file name which is the date. File name must be yyyy-mm-" &
        "ddd.")
        Me.optFTPSourceSelectionFromNameIsDate.UseVisualStyleBackColor = True
        '
        'optFTPSourceSelectionFromFileDate
        '
        Me.optFTPSourceSelectionFromFileDate.AutoSize = True
        Me.optFTPSourceSelectionFromFileDate.Location = New System.Drawing.Point(6, 22)
        Me.optFTPSourceSelectionFromFileDate.Name = "optFTPSourceSelectionFromFileDate"
        Me.optFTPSourceSelectionFromFileDate.Size = New System.Drawing.Size(163, 17)
        Me.optFTPSourceSelectionFromFileDate.TabIndex = 308
        Me.optFTPSourceSelectionFromFileDate.Tag = "optFTPSourceSelectionFromFileDate"
        Me.optFTPSourceSelectionFromFileDate.Text = "From Last File Name BELOW"
        Me.ToolTip1.SetToolTip(Me.optFTPSourceSelectionFromFileDate, "Download files AFTER this file date.")
        Me.optFTPSourceSelectionFromFileDate.UseMnemonic = False
        Me.optFTPSourceSelectionFromFileDate.UseVisualStyleBackColor = True
        '
        'optFTPSourceSelectionFromFileDateLast
        '
        Me.optFTPSourceSelectionFromFileDateLast.AutoSize = True
        Me.optFTPSourceSelectionFromFileDateLast.Location = New System.Drawing.Point(6, 92)
        Me.optFTPSourceSelectionFromFileDateLast.Name = "optFTPSourceSelectionFromFileDateLast"
        Me.optFTPSourceSelectionFromFileDateLast.Size = New System.Drawing.Size(220, 17)
        Me.optFTPSourceSelectionFromFileDateLast.TabIndex = 309
        Me.optFTPSourceSelectionFromFileDateLast.Tag = "optFTPSourceSelectionFromFileDateLast"
        Me.optFTPSourceSelectionFromFileDateLast.Text = "From Last FILE Date Time Downloaded ="
        Me.ToolTip1.SetToolTip(Me.optFTPSourceSelectionFromFileDateLast, "Download files AFTER this date time")
        Me.optFTPSourceSelectionFromFileDateLast.UseVisualStyleBackColor = True
        '
        'frmFTPSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(985, 565)
        Me.Controls.Add(Me.cmdTest)
        Me.Controls.Add(Me.cmdReturn)
        Me.Controls.Add(Me.cmdSaveSettings)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.lblWorkingFolder)
        Me.Controls.Add(Me.lblCopyRight)
        Me.Controls.Add(Me.filFind)
        Me.Controls.Add(Me.cmdDownloadAll)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.SSTab1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmFTPSettings"
        Me.Tag = "\(For Testing Only)"
        Me.Text = "TransImporter FTP Settings"
        Me.ToolTip1.SetToolTip(Me, "(For Testing Only)")
        Me.SSTab1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.fraFTPFileDispositionSource.ResumeLayout(False)
        Me.fraFTPFileDispositionSource.PerformLayout()
        Me.fraFTPSourceSelectionCriteria.ResumeLayout(False)
        Me.fraFTPSourceSelectionCriteria.PerformLayout()
        Me.grpFTPSelectionRules.ResumeLayout(False)
        Me.grpFTPSelectionRules.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me._Frame3_1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.grdCompanies, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
