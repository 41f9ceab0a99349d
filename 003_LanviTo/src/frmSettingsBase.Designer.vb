<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmSettingsBase
  Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
  <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
    MyBase.New()
    'This call is required by the Windows Form Designer.
    InitializeComponent()
  End Sub
  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
    If Disposing Then
      If Not components Is Nothing Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(Disposing)
  End Sub
  Private components As System.ComponentModel.IContainer
  Public ToolTip1 As System.Windows.Forms.ToolTip
  Public WithEvents chkCacheEnabled As System.Windows.Forms.CheckBox
  Public WithEvents chkCacheCustomers As System.Windows.Forms.CheckBox
  Public WithEvents chkCacheItems As System.Windows.Forms.CheckBox
  Public WithEvents chkCacheVendors As System.Windows.Forms.CheckBox
  Public WithEvents chkCacheDeltaQuery As System.Windows.Forms.CheckBox
  Public WithEvents chkCacheTransReportEnabled As System.Windows.Forms.CheckBox
  Public WithEvents chkBypassCustomerQuery As System.Windows.Forms.CheckBox
  Public WithEvents chkBypassEmployeeQuery As System.Windows.Forms.CheckBox
  Public WithEvents chkBypassItemQuery As System.Windows.Forms.CheckBox
  Public WithEvents chkBypassVendorQuery As System.Windows.Forms.CheckBox
  Public WithEvents chkUnattendedModeEnable As System.Windows.Forms.CheckBox
  Public WithEvents chkUseExcelForCSV As System.Windows.Forms.CheckBox
  Public WithEvents chkExcelOpenFileNotOpenSheet As System.Windows.Forms.CheckBox
  Public WithEvents chkDontCheckUpdates As System.Windows.Forms.CheckBox
  Public WithEvents chkDontUseScriptAutoAns As System.Windows.Forms.CheckBox
  Public WithEvents chkClipboardDisabled As System.Windows.Forms.CheckBox
  Public WithEvents chkMarkDoneInActive As System.Windows.Forms.CheckBox
  Public WithEvents chkTruncLeft As System.Windows.Forms.CheckBox
  Public WithEvents chkKeepQuickBooksOnlineConnectionAlive As System.Windows.Forms.CheckBox
  Public WithEvents chkUseOldWebControlMethod As System.Windows.Forms.CheckBox
  Public WithEvents ckkQBOEQueryEachTime As System.Windows.Forms.CheckBox
  Public WithEvents lbl_txtCacheFN As System.Windows.Forms.Label
  Public WithEvents txtCacheFN As System.Windows.Forms.TextBox
  Public WithEvents lbl_dtpCacheLastQDate As System.Windows.Forms.Label
  Public WithEvents dtpCacheLastQDate As System.Windows.Forms.DateTimePicker
  Public WithEvents lbl_dtpCacheLastQTime As System.Windows.Forms.Label
  Public WithEvents dtpCacheLastQTime As System.Windows.Forms.DateTimePicker
  Public WithEvents lbl_dtpCacheTransDaysBack As System.Windows.Forms.Label
  Public WithEvents dtpCacheTransDaysBack As System.Windows.Forms.DateTimePicker
  Public WithEvents lbl_txtIterationMax As System.Windows.Forms.Label
  Public WithEvents txtIterationMax As System.Windows.Forms.TextBox
  Public WithEvents lbl_txtMaxDecPrice As System.Windows.Forms.Label
  Public WithEvents txtMaxDecPrice As System.Windows.Forms.TextBox
  Public WithEvents lbl_txtMaxDecQty As System.Windows.Forms.Label
  Public WithEvents txtMaxDecQty As System.Windows.Forms.TextBox
  Public WithEvents lbl_txtDeleteDays As System.Windows.Forms.Label
  Public WithEvents txtDeleteDays As System.Windows.Forms.TextBox
  Public WithEvents lbl_txtDeleteDaysDebugErr As System.Windows.Forms.Label
  Public WithEvents txtDeleteDaysDebugErr As System.Windows.Forms.TextBox
  Public WithEvents lbl_txtDeleteDaysErrLog As System.Windows.Forms.Label
  Public WithEvents txtDeleteDaysErrLog As System.Windows.Forms.TextBox
  Public WithEvents lbl_cboFileNameDoneDays As System.Windows.Forms.Label
  Public WithEvents cboFileNameDoneDays As System.Windows.Forms.ComboBox
  Public WithEvents lbl_cboExpirationDaysReset As System.Windows.Forms.Label
  Public WithEvents cboExpirationDaysReset As System.Windows.Forms.ComboBox
  Public WithEvents lbl_nupOERefreshMax As System.Windows.Forms.Label
  Public WithEvents nupOERefreshMax As System.Windows.Forms.NumericUpDown
  Public WithEvents lbl_nupQBLogoff As System.Windows.Forms.Label
  Public WithEvents nupQBLogoff As System.Windows.Forms.NumericUpDown
  Public WithEvents lbl_txtQBFFn As System.Windows.Forms.Label
  Public WithEvents txtQBFFn As System.Windows.Forms.TextBox
  Public WithEvents lbl_txtQBContextMinorVersion As System.Windows.Forms.Label
  Public WithEvents txtQBContextMinorVersion As System.Windows.Forms.TextBox
  Public WithEvents lbl_txtQBOETimeTrackHasBeenBilled As System.Windows.Forms.Label
  Public WithEvents txtQBOETimeTrackHasBeenBilled As System.Windows.Forms.TextBox
  Public WithEvents lbl_txtQBOIEVer As System.Windows.Forms.Label
  Public WithEvents txtQBOIEVer As System.Windows.Forms.TextBox
  Public WithEvents cmdSaveSettings As System.Windows.Forms.Button
  Public WithEvents cmdClose As System.Windows.Forms.Button
  Public WithEvents cmdReturn As System.Windows.Forms.Button
  Public WithEvents lblMsg As System.Windows.Forms.Label
  'NOTE: The following procedure is required by the Windows Form Designer
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.chkCacheEnabled = New System.Windows.Forms.CheckBox()
    Me.chkCacheCustomers = New System.Windows.Forms.CheckBox()
    Me.chkCacheItems = New System.Windows.Forms.CheckBox()
    Me.chkCacheVendors = New System.Windows.Forms.CheckBox()
    Me.chkCacheDeltaQuery = New System.Windows.Forms.CheckBox()
    Me.chkCacheTransReportEnabled = New System.Windows.Forms.CheckBox()
    Me.chkBypassCustomerQuery = New System.Windows.Forms.CheckBox()
    Me.chkBypassEmployeeQuery = New System.Windows.Forms.CheckBox()
    Me.chkBypassItemQuery = New System.Windows.Forms.CheckBox()
    Me.chkBypassVendorQuery = New System.Windows.Forms.CheckBox()
    Me.chkUnattendedModeEnable = New System.Windows.Forms.CheckBox()
    Me.chkUseExcelForCSV = New System.Windows.Forms.CheckBox()
    Me.chkExcelOpenFileNotOpenSheet = New System.Windows.Forms.CheckBox()
    Me.chkDontCheckUpdates = New System.Windows.Forms.CheckBox()
    Me.chkDontUseScriptAutoAns = New System.Windows.Forms.CheckBox()
    Me.chkClipboardDisabled = New System.Windows.Forms.CheckBox()
    Me.chkMarkDoneInActive = New System.Windows.Forms.CheckBox()
    Me.chkTruncLeft = New System.Windows.Forms.CheckBox()
    Me.chkKeepQuickBooksOnlineConnectionAlive = New System.Windows.Forms.CheckBox()
    Me.chkUseOldWebControlMethod = New System.Windows.Forms.CheckBox()
    Me.ckkQBOEQueryEachTime = New System.Windows.Forms.CheckBox()
    Me.lbl_txtCacheFN = New System.Windows.Forms.Label()
    Me.txtCacheFN = New System.Windows.Forms.TextBox()
    Me.lbl_dtpCacheLastQDate = New System.Windows.Forms.Label()
    Me.dtpCacheLastQDate = New System.Windows.Forms.DateTimePicker()
    Me.lbl_dtpCacheLastQTime = New System.Windows.Forms.Label()
    Me.dtpCacheLastQTime = New System.Windows.Forms.DateTimePicker()
    Me.lbl_dtpCacheTransDaysBack = New System.Windows.Forms.Label()
    Me.dtpCacheTransDaysBack = New System.Windows.Forms.DateTimePicker()
    Me.lbl_txtIterationMax = New System.Windows.Forms.Label()
    Me.txtIterationMax = New System.Windows.Forms.TextBox()
    Me.lbl_txtMaxDecPrice = New System.Windows.Forms.Label()
    Me.txtMaxDecPrice = New System.Windows.Forms.TextBox()
    Me.lbl_txtMaxDecQty = New System.Windows.Forms.Label()
    Me.txtMaxDecQty = New System.Windows.Forms.TextBox()
    Me.lbl_txtDeleteDays = New System.Windows.Forms.Label()
    Me.txtDeleteDays = New System.Windows.Forms.TextBox()
    Me.lbl_txtDeleteDaysDebugErr = New System.Windows.Forms.Label()
    Me.txtDeleteDaysDebugErr = New System.Windows.Forms.TextBox()
    Me.lbl_txtDeleteDaysErrLog = New System.Windows.Forms.Label()
    Me.txtDeleteDaysErrLog = New System.Windows.Forms.TextBox()
    Me.lbl_cboFileNameDoneDays = New System.Windows.Forms.Label()
    Me.cboFileNameDoneDays = New System.Windows.Forms.ComboBox()
    Me.lbl_cboExpirationDaysReset = New System.Windows.Forms.Label()
    Me.cboExpirationDaysReset = New System.Windows.Forms.ComboBox()
    Me.lbl_nupOERefreshMax = New System.Windows.Forms.Label()
    Me.nupOERefreshMax = New System.Windows.Forms.NumericUpDown()
    Me.lbl_nupQBLogoff = New System.Windows.Forms.Label()
    Me.nupQBLogoff = New System.Windows.Forms.NumericUpDown()
    Me.lbl_txtQBFFn = New System.Windows.Forms.Label()
    Me.txtQBFFn = New System.Windows.Forms.TextBox()
    Me.lbl_txtQBContextMinorVersion = New System.Windows.Forms.Label()
    Me.txtQBContextMinorVersion = New System.Windows.Forms.TextBox()
    Me.lbl_txtQBOETimeTrackHasBeenBilled = New System.Windows.Forms.Label()
    Me.txtQBOETimeTrackHasBeenBilled = New System.Windows.Forms.TextBox()
    Me.lbl_txtQBOIEVer = New System.Windows.Forms.Label()
    Me.txtQBOIEVer = New System.Windows.Forms.TextBox()
    Me.cmdSaveSettings = New System.Windows.Forms.Button()
    Me.cmdClose = New System.Windows.Forms.Button()
    Me.cmdReturn = New System.Windows.Forms.Button()
    Me.lblMsg = New System.Windows.Forms.Label()
    CType(Me.nupOERefreshMax, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.nupQBLogoff, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'chkCacheEnabled
    '
    Me.chkCacheEnabled.Location = New System.Drawing.Point(12, 12)
    Me.chkCacheEnabled.Name = "chkCacheEnabled"
    Me.chkCacheEnabled.Size = New System.Drawing.Size(330, 20)
    Me.chkCacheEnabled.TabIndex = 0
    Me.chkCacheEnabled.Tag = "chkCacheEnabled"
    Me.chkCacheEnabled.Text = "Cache QuickBooks lists (customers, items, vendors)"
    Me.chkCacheEnabled.UseVisualStyleBackColor = True
    '
    'chkCacheCustomers
    '
    Me.chkCacheCustomers.Location = New System.Drawing.Point(12, 35)
    Me.chkCacheCustomers.Name = "chkCacheCustomers"
    Me.chkCacheCustomers.Size = New System.Drawing.Size(330, 20)
    Me.chkCacheCustomers.TabIndex = 1
    Me.chkCacheCustomers.Tag = "chkCacheCustomers"
    Me.chkCacheCustomers.Text = "Cache customers"
    Me.chkCacheCustomers.UseVisualStyleBackColor = True
    '
    'chkCacheItems
    '
    Me.chkCacheItems.Location = New System.Drawing.Point(12, 58)
    Me.chkCacheItems.Name = "chkCacheItems"
    Me.chkCacheItems.Size = New System.Drawing.Size(330, 20)
    Me.chkCacheItems.TabIndex = 2
    Me.chkCacheItems.Tag = "chkCacheItems"
    Me.chkCacheItems.Text = "Cache items"
    Me.chkCacheItems.UseVisualStyleBackColor = True
    '
    'chkCacheVendors
    '
    Me.chkCacheVendors.Location = New System.Drawing.Point(12, 81)
    Me.chkCacheVendors.Name = "chkCacheVendors"
    Me.chkCacheVendors.Size = New System.Drawing.Size(330, 20)
    Me.chkCacheVendors.TabIndex = 3
    Me.chkCacheVendors.Tag = "chkCacheVendors"
    Me.chkCacheVendors.Text = "Cache vendors"
    Me.chkCacheVendors.UseVisualStyleBackColor = True
    '
    'chkCacheDeltaQuery
    '
    Me.chkCacheDeltaQuery.Location = New System.Drawing.Point(12, 104)
    Me.chkCacheDeltaQuery.Name = "chkCacheDeltaQuery"
    Me.chkCacheDeltaQuery.Size = New System.Drawing.Size(330, 20)
    Me.chkCacheDeltaQuery.TabIndex = 4
    Me.chkCacheDeltaQuery.Tag = "chkCacheDeltaQuery"
    Me.chkCacheDeltaQuery.Text = "Cache: query only the changes since the last query"
    Me.chkCacheDeltaQuery.UseVisualStyleBackColor = True
    '
    'chkCacheTransReportEnabled
    '
    Me.chkCacheTransReportEnabled.Location = New System.Drawing.Point(12, 127)
    Me.chkCacheTransReportEnabled.Name = "chkCacheTransReportEnabled"
    Me.chkCacheTransReportEnabled.Size = New System.Drawing.Size(330, 20)
    Me.chkCacheTransReportEnabled.TabIndex = 5
    Me.chkCacheTransReportEnabled.Tag = "chkCacheTransReportEnabled"
    Me.chkCacheTransReportEnabled.Text = "Cache transactions (transaction report)"
    Me.chkCacheTransReportEnabled.UseVisualStyleBackColor = True
    '
    'chkBypassCustomerQuery
    '
    Me.chkBypassCustomerQuery.Location = New System.Drawing.Point(12, 150)
    Me.chkBypassCustomerQuery.Name = "chkBypassCustomerQuery"
    Me.chkBypassCustomerQuery.Size = New System.Drawing.Size(330, 20)
    Me.chkBypassCustomerQuery.TabIndex = 6
    Me.chkBypassCustomerQuery.Tag = "chkBypassCustomerQuery"
    Me.chkBypassCustomerQuery.Text = "Bypass customer query"
    Me.chkBypassCustomerQuery.UseVisualStyleBackColor = True
    '
    'chkBypassEmployeeQuery
    '
    Me.chkBypassEmployeeQuery.Location = New System.Drawing.Point(12, 173)
    Me.chkBypassEmployeeQuery.Name = "chkBypassEmployeeQuery"
    Me.chkBypassEmployeeQuery.Size = New System.Drawing.Size(330, 20)
    Me.chkBypassEmployeeQuery.TabIndex = 7
    Me.chkBypassEmployeeQuery.Tag = "chkBypassEmployeeQuery"
    Me.chkBypassEmployeeQuery.Text = "Bypass employee query"
    Me.chkBypassEmployeeQuery.UseVisualStyleBackColor = True
    '
    'chkBypassItemQuery
    '
    Me.chkBypassItemQuery.Location = New System.Drawing.Point(12, 196)
    Me.chkBypassItemQuery.Name = "chkBypassItemQuery"
    Me.chkBypassItemQuery.Size = New System.Drawing.Size(330, 20)
    Me.chkBypassItemQuery.TabIndex = 8
    Me.chkBypassItemQuery.Tag = "chkBypassItemQuery"
    Me.chkBypassItemQuery.Text = "Bypass item query"
    Me.chkBypassItemQuery.UseVisualStyleBackColor = True
    '
    'chkBypassVendorQuery
    '
    Me.chkBypassVendorQuery.Location = New System.Drawing.Point(12, 219)
    Me.chkBypassVendorQuery.Name = "chkBypassVendorQuery"
    Me.chkBypassVendorQuery.Size = New System.Drawing.Size(330, 20)
    Me.chkBypassVendorQuery.TabIndex = 9
    Me.chkBypassVendorQuery.Tag = "chkBypassVendorQuery"
    Me.chkBypassVendorQuery.Text = "Bypass vendor query"
    Me.chkBypassVendorQuery.UseVisualStyleBackColor = True
    '
    'chkUnattendedModeEnable
    '
    Me.chkUnattendedModeEnable.Location = New System.Drawing.Point(12, 242)
    Me.chkUnattendedModeEnable.Name = "chkUnattendedModeEnable"
    Me.chkUnattendedModeEnable.Size = New System.Drawing.Size(330, 20)
    Me.chkUnattendedModeEnable.TabIndex = 10
    Me.chkUnattendedModeEnable.Tag = "chkUnattendedModeEnable"
    Me.chkUnattendedModeEnable.Text = "Unattended mode (no message boxes)"
    Me.chkUnattendedModeEnable.UseVisualStyleBackColor = True
    '
    'chkUseExcelForCSV
    '
    Me.chkUseExcelForCSV.Location = New System.Drawing.Point(12, 265)
    Me.chkUseExcelForCSV.Name = "chkUseExcelForCSV"
    Me.chkUseExcelForCSV.Size = New System.Drawing.Size(330, 20)
    Me.chkUseExcelForCSV.TabIndex = 11
    Me.chkUseExcelForCSV.Tag = "chkUseExcelForCSV"
    Me.chkUseExcelForCSV.Text = "Use Excel to read CSV files"
    Me.chkUseExcelForCSV.UseVisualStyleBackColor = True
    '
    'chkExcelOpenFileNotOpenSheet
    '
    Me.chkExcelOpenFileNotOpenSheet.Location = New System.Drawing.Point(12, 288)
    Me.chkExcelOpenFileNotOpenSheet.Name = "chkExcelOpenFileNotOpenSheet"
    Me.chkExcelOpenFileNotOpenSheet.Size = New System.Drawing.Size(330, 20)
    Me.chkExcelOpenFileNotOpenSheet.TabIndex = 12
    Me.chkExcelOpenFileNotOpenSheet.Tag = "chkExcelOpenFileNotOpenSheet"
    Me.chkExcelOpenFileNotOpenSheet.Text = "Excel: open the file, not the sheet"
    Me.chkExcelOpenFileNotOpenSheet.UseVisualStyleBackColor = True
    '
    'chkDontCheckUpdates
    '
    Me.chkDontCheckUpdates.Location = New System.Drawing.Point(12, 311)
    Me.chkDontCheckUpdates.Name = "chkDontCheckUpdates"
    Me.chkDontCheckUpdates.Size = New System.Drawing.Size(330, 20)
    Me.chkDontCheckUpdates.TabIndex = 13
    Me.chkDontCheckUpdates.Tag = "chkDontCheckUpdates"
    Me.chkDontCheckUpdates.Text = "Don't check for updates"
    Me.chkDontCheckUpdates.UseVisualStyleBackColor = True
    '
    'chkDontUseScriptAutoAns
    '
    Me.chkDontUseScriptAutoAns.Location = New System.Drawing.Point(12, 334)
    Me.chkDontUseScriptAutoAns.Name = "chkDontUseScriptAutoAns"
    Me.chkDontUseScriptAutoAns.Size = New System.Drawing.Size(330, 20)
    Me.chkDontUseScriptAutoAns.TabIndex = 14
    Me.chkDontUseScriptAutoAns.Tag = "chkDontUseScriptAutoAns"
    Me.chkDontUseScriptAutoAns.Text = "Don't use the script auto answer"
    Me.chkDontUseScriptAutoAns.UseVisualStyleBackColor = True
    '
    'chkClipboardDisabled
    '
    Me.chkClipboardDisabled.Location = New System.Drawing.Point(12, 357)
    Me.chkClipboardDisabled.Name = "chkClipboardDisabled"
    Me.chkClipboardDisabled.Size = New System.Drawing.Size(330, 20)
    Me.chkClipboardDisabled.TabIndex = 15
    Me.chkClipboardDisabled.Tag = "chkClipboardDisabled"
    Me.chkClipboardDisabled.Text = "Clipboard disabled"
    Me.chkClipboardDisabled.UseVisualStyleBackColor = True
    '
    'chkMarkDoneInActive
    '
    Me.chkMarkDoneInActive.Location = New System.Drawing.Point(12, 380)
    Me.chkMarkDoneInActive.Name = "chkMarkDoneInActive"
    Me.chkMarkDoneInActive.Size = New System.Drawing.Size(330, 20)
    Me.chkMarkDoneInActive.TabIndex = 16
    Me.chkMarkDoneInActive.Tag = "chkMarkDoneInActive"
    Me.chkMarkDoneInActive.Text = "Mark done files inactive"
    Me.chkMarkDoneInActive.UseVisualStyleBackColor = True
    '
    'chkTruncLeft
    '
    Me.chkTruncLeft.Location = New System.Drawing.Point(12, 403)
    Me.chkTruncLeft.Name = "chkTruncLeft"
    Me.chkTruncLeft.Size = New System.Drawing.Size(330, 20)
    Me.chkTruncLeft.TabIndex = 17
    Me.chkTruncLeft.Tag = "chkTruncLeft"
    Me.chkTruncLeft.Text = "Truncate long fields from the left"
    Me.chkTruncLeft.UseVisualStyleBackColor = True
    '
    'chkKeepQuickBooksOnlineConnectionAlive
    '
    Me.chkKeepQuickBooksOnlineConnectionAlive.Location = New System.Drawing.Point(12, 426)
    Me.chkKeepQuickBooksOnlineConnectionAlive.Name = "chkKeepQuickBooksOnlineConnectionAlive"
    Me.chkKeepQuickBooksOnlineConnectionAlive.Size = New System.Drawing.Size(330, 20)
    Me.chkKeepQuickBooksOnlineConnectionAlive.TabIndex = 18
    Me.chkKeepQuickBooksOnlineConnectionAlive.Tag = "chkKeepQuickBooksOnlineConnectionAlive"
    Me.chkKeepQuickBooksOnlineConnectionAlive.Text = "Keep the QuickBooks Online connection alive"
    Me.chkKeepQuickBooksOnlineConnectionAlive.UseVisualStyleBackColor = True
    '
    'chkUseOldWebControlMethod
    '
    Me.chkUseOldWebControlMethod.Location = New System.Drawing.Point(12, 449)
    Me.chkUseOldWebControlMethod.Name = "chkUseOldWebControlMethod"
    Me.chkUseOldWebControlMethod.Size = New System.Drawing.Size(330, 20)
    Me.chkUseOldWebControlMethod.TabIndex = 19
    Me.chkUseOldWebControlMethod.Tag = "chkUseOldWebControlMethod"
    Me.chkUseOldWebControlMethod.Text = "Use the old web control method"
    Me.chkUseOldWebControlMethod.UseVisualStyleBackColor = True
    '
    'ckkQBOEQueryEachTime
    '
    Me.ckkQBOEQueryEachTime.Location = New System.Drawing.Point(12, 472)
    Me.ckkQBOEQueryEachTime.Name = "ckkQBOEQueryEachTime"
    Me.ckkQBOEQueryEachTime.Size = New System.Drawing.Size(330, 20)
    Me.ckkQBOEQueryEachTime.TabIndex = 20
    Me.ckkQBOEQueryEachTime.Tag = "ckkQBOEQueryEachTime"
    Me.ckkQBOEQueryEachTime.Text = "QuickBooks Online: query each time"
    Me.ckkQBOEQueryEachTime.UseVisualStyleBackColor = True
    '
    'lbl_txtCacheFN
    '
    Me.lbl_txtCacheFN.Location = New System.Drawing.Point(360, 15)
    Me.lbl_txtCacheFN.Name = "lbl_txtCacheFN"
    Me.lbl_txtCacheFN.Size = New System.Drawing.Size(230, 17)
    Me.lbl_txtCacheFN.TabIndex = 21
    Me.lbl_txtCacheFN.Text = "Cache file name"
    '
    'txtCacheFN
    '
    Me.txtCacheFN.Location = New System.Drawing.Point(596, 12)
    Me.txtCacheFN.Name = "txtCacheFN"
    Me.txtCacheFN.Size = New System.Drawing.Size(170, 20)
    Me.txtCacheFN.TabIndex = 22
    Me.txtCacheFN.Tag = "txtCacheFN"
    Me.txtCacheFN.Text = "LanviToCache.txt"
    '
    'lbl_dtpCacheLastQDate
    '
    Me.lbl_dtpCacheLastQDate.Location = New System.Drawing.Point(360, 41)
    Me.lbl_dtpCacheLastQDate.Name = "lbl_dtpCacheLastQDate"
    Me.lbl_dtpCacheLastQDate.Size = New System.Drawing.Size(230, 17)
    Me.lbl_dtpCacheLastQDate.TabIndex = 23
    Me.lbl_dtpCacheLastQDate.Text = "Cache last query date"
    '
    'dtpCacheLastQDate
    '
    Me.dtpCacheLastQDate.Location = New System.Drawing.Point(596, 38)
    Me.dtpCacheLastQDate.Name = "dtpCacheLastQDate"
    Me.dtpCacheLastQDate.Size = New System.Drawing.Size(170, 20)
    Me.dtpCacheLastQDate.TabIndex = 24
    Me.dtpCacheLastQDate.Tag = "dtpCacheLastQDate"
    Me.dtpCacheLastQDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
    '
    'lbl_dtpCacheLastQTime
    '
    Me.lbl_dtpCacheLastQTime.Location = New System.Drawing.Point(360, 67)
    Me.lbl_dtpCacheLastQTime.Name = "lbl_dtpCacheLastQTime"
    Me.lbl_dtpCacheLastQTime.Size = New System.Drawing.Size(230, 17)
    Me.lbl_dtpCacheLastQTime.TabIndex = 25
    Me.lbl_dtpCacheLastQTime.Text = "Cache last query time"
    '
    'dtpCacheLastQTime
    '
    Me.dtpCacheLastQTime.Location = New System.Drawing.Point(596, 64)
    Me.dtpCacheLastQTime.Name = "dtpCacheLastQTime"
    Me.dtpCacheLastQTime.Size = New System.Drawing.Size(170, 20)
    Me.dtpCacheLastQTime.TabIndex = 26
    Me.dtpCacheLastQTime.Tag = "dtpCacheLastQTime"
    Me.dtpCacheLastQTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
    Me.dtpCacheLastQTime.CustomFormat = "MM/dd/yyyy HH:mm:ss"
    '
    'lbl_dtpCacheTransDaysBack
    '
    Me.lbl_dtpCacheTransDaysBack.Location = New System.Drawing.Point(360, 93)
    Me.lbl_dtpCacheTransDaysBack.Name = "lbl_dtpCacheTransDaysBack"
    Me.lbl_dtpCacheTransDaysBack.Size = New System.Drawing.Size(230, 17)
    Me.lbl_dtpCacheTransDaysBack.TabIndex = 27
    Me.lbl_dtpCacheTransDaysBack.Text = "Cache transactions from"
    '
    'dtpCacheTransDaysBack
    '
    Me.dtpCacheTransDaysBack.Location = New System.Drawing.Point(596, 90)
    Me.dtpCacheTransDaysBack.Name = "dtpCacheTransDaysBack"
    Me.dtpCacheTransDaysBack.Size = New System.Drawing.Size(170, 20)
    Me.dtpCacheTransDaysBack.TabIndex = 28
    Me.dtpCacheTransDaysBack.Tag = "dtpCacheTransDaysBack"
    Me.dtpCacheTransDaysBack.Format = System.Windows.Forms.DateTimePickerFormat.Short
    '
    'lbl_txtIterationMax
    '
    Me.lbl_txtIterationMax.Location = New System.Drawing.Point(360, 119)
    Me.lbl_txtIterationMax.Name = "lbl_txtIterationMax"
    Me.lbl_txtIterationMax.Size = New System.Drawing.Size(230, 17)
    Me.lbl_txtIterationMax.TabIndex = 29
    Me.lbl_txtIterationMax.Text = "Iteration max (0 = no iterator)"
    '
    'txtIterationMax
    '
    Me.txtIterationMax.Location = New System.Drawing.Point(596, 116)
    Me.txtIterationMax.Name = "txtIterationMax"
    Me.txtIterationMax.Size = New System.Drawing.Size(170, 20)
    Me.txtIterationMax.TabIndex = 30
    Me.txtIterationMax.Tag = "txtIterationMax"
    Me.txtIterationMax.Text = "0"
    '
    'lbl_txtMaxDecPrice
    '
    Me.lbl_txtMaxDecPrice.Location = New System.Drawing.Point(360, 145)
    Me.lbl_txtMaxDecPrice.Name = "lbl_txtMaxDecPrice"
    Me.lbl_txtMaxDecPrice.Size = New System.Drawing.Size(230, 17)
    Me.lbl_txtMaxDecPrice.TabIndex = 31
    Me.lbl_txtMaxDecPrice.Text = "Max decimal places - price"
    '
    'txtMaxDecPrice
    '
    Me.txtMaxDecPrice.Location = New System.Drawing.Point(596, 142)
    Me.txtMaxDecPrice.Name = "txtMaxDecPrice"
    Me.txtMaxDecPrice.Size = New System.Drawing.Size(170, 20)
    Me.txtMaxDecPrice.TabIndex = 32
    Me.txtMaxDecPrice.Tag = "txtMaxDecPrice"
    Me.txtMaxDecPrice.Text = "2"
    '
    'lbl_txtMaxDecQty
    '
    Me.lbl_txtMaxDecQty.Location = New System.Drawing.Point(360, 171)
    Me.lbl_txtMaxDecQty.Name = "lbl_txtMaxDecQty"
    Me.lbl_txtMaxDecQty.Size = New System.Drawing.Size(230, 17)
    Me.lbl_txtMaxDecQty.TabIndex = 33
    Me.lbl_txtMaxDecQty.Text = "Max decimal places - quantity"
    '
    'txtMaxDecQty
    '
    Me.txtMaxDecQty.Location = New System.Drawing.Point(596, 168)
    Me.txtMaxDecQty.Name = "txtMaxDecQty"
    Me.txtMaxDecQty.Size = New System.Drawing.Size(170, 20)
    Me.txtMaxDecQty.TabIndex = 34
    Me.txtMaxDecQty.Tag = "txtMaxDecQty"
    Me.txtMaxDecQty.Text = "2"
    '
    'lbl_txtDeleteDays
    '
    Me.lbl_txtDeleteDays.Location = New System.Drawing.Point(360, 197)
    Me.lbl_txtDeleteDays.Name = "lbl_txtDeleteDays"
    Me.lbl_txtDeleteDays.Size = New System.Drawing.Size(230, 17)
    Me.lbl_txtDeleteDays.TabIndex = 35
    Me.lbl_txtDeleteDays.Text = "Delete output files after (days)"
    '
    'txtDeleteDays
    '
    Me.txtDeleteDays.Location = New System.Drawing.Point(596, 194)
    Me.txtDeleteDays.Name = "txtDeleteDays"
    Me.txtDeleteDays.Size = New System.Drawing.Size(170, 20)
    Me.txtDeleteDays.TabIndex = 36
    Me.txtDeleteDays.Tag = "txtDeleteDays"
    Me.txtDeleteDays.Text = "7"
    '
    'lbl_txtDeleteDaysDebugErr
    '
    Me.lbl_txtDeleteDaysDebugErr.Location = New System.Drawing.Point(360, 223)
    Me.lbl_txtDeleteDaysDebugErr.Name = "lbl_txtDeleteDaysDebugErr"
    Me.lbl_txtDeleteDaysDebugErr.Size = New System.Drawing.Size(230, 17)
    Me.lbl_txtDeleteDaysDebugErr.TabIndex = 37
    Me.lbl_txtDeleteDaysDebugErr.Text = "Delete debug logs after (days)"
    '
    'txtDeleteDaysDebugErr
    '
    Me.txtDeleteDaysDebugErr.Location = New System.Drawing.Point(596, 220)
    Me.txtDeleteDaysDebugErr.Name = "txtDeleteDaysDebugErr"
    Me.txtDeleteDaysDebugErr.Size = New System.Drawing.Size(170, 20)
    Me.txtDeleteDaysDebugErr.TabIndex = 38
    Me.txtDeleteDaysDebugErr.Tag = "txtDeleteDaysDebugErr"
    Me.txtDeleteDaysDebugErr.Text = "7"
    '
    'lbl_txtDeleteDaysErrLog
    '
    Me.lbl_txtDeleteDaysErrLog.Location = New System.Drawing.Point(360, 249)
    Me.lbl_txtDeleteDaysErrLog.Name = "lbl_txtDeleteDaysErrLog"
    Me.lbl_txtDeleteDaysErrLog.Size = New System.Drawing.Size(230, 17)
    Me.lbl_txtDeleteDaysErrLog.TabIndex = 39
    Me.lbl_txtDeleteDaysErrLog.Text = "Delete error logs after (days)"
    '
    'txtDeleteDaysErrLog
    '
    Me.txtDeleteDaysErrLog.Location = New System.Drawing.Point(596, 246)
    Me.txtDeleteDaysErrLog.Name = "txtDeleteDaysErrLog"
    Me.txtDeleteDaysErrLog.Size = New System.Drawing.Size(170, 20)
    Me.txtDeleteDaysErrLog.TabIndex = 40
    Me.txtDeleteDaysErrLog.Tag = "txtDeleteDaysErrLog"
    Me.txtDeleteDaysErrLog.Text = "30"
    '
    'lbl_cboFileNameDoneDays
    '
    Me.lbl_cboFileNameDoneDays.Location = New System.Drawing.Point(360, 275)
    Me.lbl_cboFileNameDoneDays.Name = "lbl_cboFileNameDoneDays"
    Me.lbl_cboFileNameDoneDays.Size = New System.Drawing.Size(230, 17)
    Me.lbl_cboFileNameDoneDays.TabIndex = 41
    Me.lbl_cboFileNameDoneDays.Text = "Keep done file names (days)"
    '
    'cboFileNameDoneDays
    '
    Me.cboFileNameDoneDays.Location = New System.Drawing.Point(596, 272)
    Me.cboFileNameDoneDays.Name = "cboFileNameDoneDays"
    Me.cboFileNameDoneDays.Size = New System.Drawing.Size(170, 20)
    Me.cboFileNameDoneDays.TabIndex = 42
    Me.cboFileNameDoneDays.Tag = "cboFileNameDoneDays"
    Me.cboFileNameDoneDays.FormattingEnabled = True
    Me.cboFileNameDoneDays.Items.AddRange(New Object() {"30", "60", "90", "180", "365"})
    Me.cboFileNameDoneDays.Text = "90"
    '
    'lbl_cboExpirationDaysReset
    '
    Me.lbl_cboExpirationDaysReset.Location = New System.Drawing.Point(360, 301)
    Me.lbl_cboExpirationDaysReset.Name = "lbl_cboExpirationDaysReset"
    Me.lbl_cboExpirationDaysReset.Size = New System.Drawing.Size(230, 17)
    Me.lbl_cboExpirationDaysReset.TabIndex = 43
    Me.lbl_cboExpirationDaysReset.Text = "Renew online token days before expiry"
    '
    'cboExpirationDaysReset
    '
    Me.cboExpirationDaysReset.Location = New System.Drawing.Point(596, 298)
    Me.cboExpirationDaysReset.Name = "cboExpirationDaysReset"
    Me.cboExpirationDaysReset.Size = New System.Drawing.Size(170, 20)
    Me.cboExpirationDaysReset.TabIndex = 44
    Me.cboExpirationDaysReset.Tag = "cboExpirationDaysReset"
    Me.cboExpirationDaysReset.FormattingEnabled = True
    Me.cboExpirationDaysReset.Items.AddRange(New Object() {"0", "1", "5", "10", "15", "30"})
    Me.cboExpirationDaysReset.Text = "0"
    '
    'lbl_nupOERefreshMax
    '
    Me.lbl_nupOERefreshMax.Location = New System.Drawing.Point(360, 327)
    Me.lbl_nupOERefreshMax.Name = "lbl_nupOERefreshMax"
    Me.lbl_nupOERefreshMax.Size = New System.Drawing.Size(230, 17)
    Me.lbl_nupOERefreshMax.TabIndex = 45
    Me.lbl_nupOERefreshMax.Text = "Online refresh after (minutes)"
    '
    'nupOERefreshMax
    '
    Me.nupOERefreshMax.Location = New System.Drawing.Point(596, 324)
    Me.nupOERefreshMax.Name = "nupOERefreshMax"
    Me.nupOERefreshMax.Size = New System.Drawing.Size(170, 20)
    Me.nupOERefreshMax.TabIndex = 46
    Me.nupOERefreshMax.Tag = "nupOERefreshMax"
    Me.nupOERefreshMax.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
    Me.nupOERefreshMax.Maximum = New Decimal(New Integer() {1440, 0, 0, 0})
    Me.nupOERefreshMax.Value = New Decimal(New Integer() {50, 0, 0, 0})
    '
    'lbl_nupQBLogoff
    '
    Me.lbl_nupQBLogoff.Location = New System.Drawing.Point(360, 353)
    Me.lbl_nupQBLogoff.Name = "lbl_nupQBLogoff"
    Me.lbl_nupQBLogoff.Size = New System.Drawing.Size(230, 17)
    Me.lbl_nupQBLogoff.TabIndex = 47
    Me.lbl_nupQBLogoff.Text = "Log off when idle (minutes)"
    '
    'nupQBLogoff
    '
    Me.nupQBLogoff.Location = New System.Drawing.Point(596, 350)
    Me.nupQBLogoff.Name = "nupQBLogoff"
    Me.nupQBLogoff.Size = New System.Drawing.Size(170, 20)
    Me.nupQBLogoff.TabIndex = 48
    Me.nupQBLogoff.Tag = "nupQBLogoff"
    Me.nupQBLogoff.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
    Me.nupQBLogoff.Maximum = New Decimal(New Integer() {1440, 0, 0, 0})
    Me.nupQBLogoff.Value = New Decimal(New Integer() {60, 0, 0, 0})
    '
    'lbl_txtQBFFn
    '
    Me.lbl_txtQBFFn.Location = New System.Drawing.Point(360, 379)
    Me.lbl_txtQBFFn.Name = "lbl_txtQBFFn"
    Me.lbl_txtQBFFn.Size = New System.Drawing.Size(230, 17)
    Me.lbl_txtQBFFn.TabIndex = 49
    Me.lbl_txtQBFFn.Text = "QuickBooks company file"
    '
    'txtQBFFn
    '
    Me.txtQBFFn.Location = New System.Drawing.Point(596, 376)
    Me.txtQBFFn.Name = "txtQBFFn"
    Me.txtQBFFn.Size = New System.Drawing.Size(170, 20)
    Me.txtQBFFn.TabIndex = 50
    Me.txtQBFFn.Tag = "txtQBFFn"
    '
    'lbl_txtQBContextMinorVersion
    '
    Me.lbl_txtQBContextMinorVersion.Location = New System.Drawing.Point(360, 405)
    Me.lbl_txtQBContextMinorVersion.Name = "lbl_txtQBContextMinorVersion"
    Me.lbl_txtQBContextMinorVersion.Size = New System.Drawing.Size(230, 17)
    Me.lbl_txtQBContextMinorVersion.TabIndex = 51
    Me.lbl_txtQBContextMinorVersion.Text = "QuickBooks Online minor version"
    '
    'txtQBContextMinorVersion
    '
    Me.txtQBContextMinorVersion.Location = New System.Drawing.Point(596, 402)
    Me.txtQBContextMinorVersion.Name = "txtQBContextMinorVersion"
    Me.txtQBContextMinorVersion.Size = New System.Drawing.Size(170, 20)
    Me.txtQBContextMinorVersion.TabIndex = 52
    Me.txtQBContextMinorVersion.Tag = "txtQBContextMinorVersion"
    '
    'lbl_txtQBOETimeTrackHasBeenBilled
    '
    Me.lbl_txtQBOETimeTrackHasBeenBilled.Location = New System.Drawing.Point(360, 431)
    Me.lbl_txtQBOETimeTrackHasBeenBilled.Name = "lbl_txtQBOETimeTrackHasBeenBilled"
    Me.lbl_txtQBOETimeTrackHasBeenBilled.Size = New System.Drawing.Size(230, 17)
    Me.lbl_txtQBOETimeTrackHasBeenBilled.TabIndex = 53
    Me.lbl_txtQBOETimeTrackHasBeenBilled.Text = "Time tracking billable status"
    '
    'txtQBOETimeTrackHasBeenBilled
    '
    Me.txtQBOETimeTrackHasBeenBilled.Location = New System.Drawing.Point(596, 428)
    Me.txtQBOETimeTrackHasBeenBilled.Name = "txtQBOETimeTrackHasBeenBilled"
    Me.txtQBOETimeTrackHasBeenBilled.Size = New System.Drawing.Size(170, 20)
    Me.txtQBOETimeTrackHasBeenBilled.TabIndex = 54
    Me.txtQBOETimeTrackHasBeenBilled.Tag = "txtQBOETimeTrackHasBeenBilled"
    '
    'lbl_txtQBOIEVer
    '
    Me.lbl_txtQBOIEVer.Location = New System.Drawing.Point(360, 457)
    Me.lbl_txtQBOIEVer.Name = "lbl_txtQBOIEVer"
    Me.lbl_txtQBOIEVer.Size = New System.Drawing.Size(230, 17)
    Me.lbl_txtQBOIEVer.TabIndex = 55
    Me.lbl_txtQBOIEVer.Text = "Web control IE version"
    '
    'txtQBOIEVer
    '
    Me.txtQBOIEVer.Location = New System.Drawing.Point(596, 454)
    Me.txtQBOIEVer.Name = "txtQBOIEVer"
    Me.txtQBOIEVer.Size = New System.Drawing.Size(170, 20)
    Me.txtQBOIEVer.TabIndex = 56
    Me.txtQBOIEVer.Tag = "txtQBOIEVer"
    '
    'cmdSaveSettings
    '
    Me.cmdSaveSettings.Location = New System.Drawing.Point(360, 505)
    Me.cmdSaveSettings.Name = "cmdSaveSettings"
    Me.cmdSaveSettings.Size = New System.Drawing.Size(110, 28)
    Me.cmdSaveSettings.TabIndex = 57
    Me.cmdSaveSettings.Text = "Save Settings"
    Me.cmdSaveSettings.UseVisualStyleBackColor = True
    '
    'cmdClose
    '
    Me.cmdClose.Location = New System.Drawing.Point(480, 505)
    Me.cmdClose.Name = "cmdClose"
    Me.cmdClose.Size = New System.Drawing.Size(110, 28)
    Me.cmdClose.TabIndex = 58
    Me.cmdClose.Text = "Save && Close"
    Me.cmdClose.UseVisualStyleBackColor = True
    '
    'cmdReturn
    '
    Me.cmdReturn.Location = New System.Drawing.Point(600, 505)
    Me.cmdReturn.Name = "cmdReturn"
    Me.cmdReturn.Size = New System.Drawing.Size(110, 28)
    Me.cmdReturn.TabIndex = 59
    Me.cmdReturn.Text = "Return"
    Me.cmdReturn.UseVisualStyleBackColor = True
    '
    'lblMsg
    '
    Me.lblMsg.Location = New System.Drawing.Point(12, 511)
    Me.lblMsg.Name = "lblMsg"
    Me.lblMsg.Size = New System.Drawing.Size(330, 20)
    Me.lblMsg.TabIndex = 60
    '
    'frmSettingsBase
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(780, 545)
    Me.Controls.Add(Me.chkCacheEnabled)
    Me.Controls.Add(Me.chkCacheCustomers)
    Me.Controls.Add(Me.chkCacheItems)
    Me.Controls.Add(Me.chkCacheVendors)
    Me.Controls.Add(Me.chkCacheDeltaQuery)
    Me.Controls.Add(Me.chkCacheTransReportEnabled)
    Me.Controls.Add(Me.chkBypassCustomerQuery)
    Me.Controls.Add(Me.chkBypassEmployeeQuery)
    Me.Controls.Add(Me.chkBypassItemQuery)
    Me.Controls.Add(Me.chkBypassVendorQuery)
    Me.Controls.Add(Me.chkUnattendedModeEnable)
    Me.Controls.Add(Me.chkUseExcelForCSV)
    Me.Controls.Add(Me.chkExcelOpenFileNotOpenSheet)
    Me.Controls.Add(Me.chkDontCheckUpdates)
    Me.Controls.Add(Me.chkDontUseScriptAutoAns)
    Me.Controls.Add(Me.chkClipboardDisabled)
    Me.Controls.Add(Me.chkMarkDoneInActive)
    Me.Controls.Add(Me.chkTruncLeft)
    Me.Controls.Add(Me.chkKeepQuickBooksOnlineConnectionAlive)
    Me.Controls.Add(Me.chkUseOldWebControlMethod)
    Me.Controls.Add(Me.ckkQBOEQueryEachTime)
    Me.Controls.Add(Me.lbl_txtCacheFN)
    Me.Controls.Add(Me.txtCacheFN)
    Me.Controls.Add(Me.lbl_dtpCacheLastQDate)
    Me.Controls.Add(Me.dtpCacheLastQDate)
    Me.Controls.Add(Me.lbl_dtpCacheLastQTime)
    Me.Controls.Add(Me.dtpCacheLastQTime)
    Me.Controls.Add(Me.lbl_dtpCacheTransDaysBack)
    Me.Controls.Add(Me.dtpCacheTransDaysBack)
    Me.Controls.Add(Me.lbl_txtIterationMax)
    Me.Controls.Add(Me.txtIterationMax)
    Me.Controls.Add(Me.lbl_txtMaxDecPrice)
    Me.Controls.Add(Me.txtMaxDecPrice)
    Me.Controls.Add(Me.lbl_txtMaxDecQty)
    Me.Controls.Add(Me.txtMaxDecQty)
    Me.Controls.Add(Me.lbl_txtDeleteDays)
    Me.Controls.Add(Me.txtDeleteDays)
    Me.Controls.Add(Me.lbl_txtDeleteDaysDebugErr)
    Me.Controls.Add(Me.txtDeleteDaysDebugErr)
    Me.Controls.Add(Me.lbl_txtDeleteDaysErrLog)
    Me.Controls.Add(Me.txtDeleteDaysErrLog)
    Me.Controls.Add(Me.lbl_cboFileNameDoneDays)
    Me.Controls.Add(Me.cboFileNameDoneDays)
    Me.Controls.Add(Me.lbl_cboExpirationDaysReset)
    Me.Controls.Add(Me.cboExpirationDaysReset)
    Me.Controls.Add(Me.lbl_nupOERefreshMax)
    Me.Controls.Add(Me.nupOERefreshMax)
    Me.Controls.Add(Me.lbl_nupQBLogoff)
    Me.Controls.Add(Me.nupQBLogoff)
    Me.Controls.Add(Me.lbl_txtQBFFn)
    Me.Controls.Add(Me.txtQBFFn)
    Me.Controls.Add(Me.lbl_txtQBContextMinorVersion)
    Me.Controls.Add(Me.txtQBContextMinorVersion)
    Me.Controls.Add(Me.lbl_txtQBOETimeTrackHasBeenBilled)
    Me.Controls.Add(Me.txtQBOETimeTrackHasBeenBilled)
    Me.Controls.Add(Me.lbl_txtQBOIEVer)
    Me.Controls.Add(Me.txtQBOIEVer)
    Me.Controls.Add(Me.cmdSaveSettings)
    Me.Controls.Add(Me.cmdClose)
    Me.Controls.Add(Me.cmdReturn)
    Me.Controls.Add(Me.lblMsg)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmSettingsBase"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Base Settings"
    CType(Me.nupOERefreshMax, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.nupQBLogoff, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()
  End Sub
#End Region
End Class
