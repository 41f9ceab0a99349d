Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports LanviTo

' The start: frmMain shown the way the application framework shows its main form, on a
' fresh machine laid out as start.sh lays it out (Windows folder variables pointing into a temp
' folder, the program and its App.Config in Program Files\LorveTor\LanviTo). Its Load runs
' aLanviToM.Main, Timer1 then runs Logical_Form_Load: the trial is created, the desktop company
' opens, the lists load and the title shows the trial. The program is started once for the class
' (StartedProgram); each test then uses the main window as a user would.
<Collection("ProgramState")>
Public Class StartupTests
  Implements IClassFixture(Of StartedProgram)

  Private ReadOnly Started As StartedProgram

  Public Sub New(ByVal pStarted As StartedProgram)
    Started = pStarted
  End Sub

  <Fact>
  Public Sub FirstStartOpensTheMainWindowAsATrial()
    Dim f As frmMain = Started.Main
    Assert.True(CommonM.MainComplete, "Logical_Form_Load did not run through: " & f.lblMsg.Text)
    Assert.Same(f, aLanviToM.FormMain)
    ' The only box of a new user's first start: the offer to try another edition (no account-list
    ' error with six accounts in the company).
    Assert.Equal(1, Started.Seen.Count)
    Assert.Contains("Days left in trial=10", Started.Seen(0))
    Assert.True(CommonM.pvTrial)
    Assert.Equal(7, CInt(CommonM.thisPV))
    Assert.Contains("Gold Trial for", f.Text)
    ' The program's folders landed under the fresh home, with its logs and CTL files.
    Dim prod As String = Path.Combine(Started.Home, "ProgramData", "Documents", "LorveTor", "LanviTo")
    Assert.Equal(prod & "/", OSCommon.ProdPath.Replace("\"c, "/"c))
    Assert.NotEmpty(Directory.GetFiles(prod, "Debug_*.Log"))
    Assert.NotEmpty(Directory.GetFiles(prod, "Err_*.Log"))
    Assert.True(File.Exists(Path.Combine(prod, "CTL", "LanviToLastStarted.ctl")))
    Assert.True(File.Exists(Path.Combine(Started.Home, "Users", "Public", "MSqbSystek1mbmp01.sys")))
    ' The main window: its tabs usable, the input file list on the working folder, Go Import on.
    Assert.True(f.Visible)
    Assert.True(f.SSTab1.Enabled)
    Assert.Equal("General", f.SSTab1.TabPages(0).Text)
    ' The spare tabs ("Tab ", "TabPage", "Internal", "not used") are all removed at load; the others stay.
    Assert.Equal({"General", "Customer Invoicing", "Invoice Settings (More)", "Output", "Custom Fields", "Pay Vendor (Xerox)", "Database"},
                 f.SSTab1.TabPages.Cast(Of TabPage).Select(Function(t) t.Text).ToArray())
    Assert.Equal(OSCommon.ProdPath, VB6CommonM.SlashAdd(f.filInput.Path))
    Assert.True(f.cmdGo.Enabled)
    ' The account lists: the bank list for checks holds the company's one bank account, chosen.
    Assert.Equal({"", "Checking"}, f.cboAccntBank.Items.Cast(Of Object).Select(Function(x) CStr(x)).ToArray())
    Assert.Equal("Checking", f.cboAccntBank.Text)
  End Sub

  <Fact>
  Public Sub GoImportsTheSelectedFileAfterTheConfirmation()
    Dim f As frmMain = Started.Main
    ' The meter file in the input folder, picked in the list after Refresh; the import settings as
    ' a user sets them on the form (items named, heading on line 2, text files read as text).
    File.WriteAllLines(Path.Combine(OSCommon.ProdPath.Replace("\"c, "/"c), "March.tdt"), {"Monthly meter billing",
      String.Join(vbTab, {"Invoice Number", "Customer", "Serial Number", "Invoice Period Begin", "Invoice Period End", "Base -Svc",
                          "Mono-Beg", "Mono-End", "Mono-Usage", "Mono-CPC", "Mono-Total", "Device Total"}),
      String.Join(vbTab, {"1001", "Bayside Dental", "XRX100", "03/01/2025", "03/31/2025", "50.00", "1000", "3000", "2000", "0.01", "20.00", "70.00"})})
    Dim savedPattern As String = f.txtPattern.Text
    f.txtPattern.Text = "*.tdt"
    f.cmdRefresh.PerformClick()
    f.filInput.SetSelected(f.filInput.Items.IndexOf("March.tdt"), True)
    f.txtRowStart.Text = "2"
    f.optItemsAreSpecified.Checked = True
    f.cboItemBase.Text = "Lease"
    f.cboItemUsageMono.Text = "Mono Copies"
    aLanviToM.FormInternal.chkReadXLS.Checked = False
    Dim seen As String
    Using answers As New PromptAnswerer(Function(t) "Yes")
      f.optDBNone.Checked = True ' no customer database: the file's prices
      f.optPriceMarkup.Checked = True
      f.cmdGo.PerformClick()
      seen = String.Join(" | ", answers.Seen) & " | " & f.lblMsg.Text
      Assert.Contains(answers.Seen, Function(t) t.Contains("Do Billing import"))
    End Using
    f.filInput.ClearSelected()
    f.txtPattern.Text = savedPattern
    Dim invs As List(Of XElement) = XDocument.Load(Started.CompanyFile).Root.Elements("InvoiceRet").ToList()
    Assert.True(invs.Count = 1, seen)
    Dim inv As XElement = invs(0)
    Assert.Equal("Bayside Dental", inv.Element("CustomerRef").Element("FullName").Value)
    Assert.Equal(70D, CDec(inv.Element("Subtotal").Value))
  End Sub

  <Fact>
  Public Sub SettingsDialogsClosedWithTheirOwnButtonGiveTheWindowBack()
    Dim f As frmMain = Started.Main
    Dim dialogs As New Dictionary(Of ToolStripMenuItem, Form) From {
      {f.mnuSettingsBase, aLanviToM.FormSettingsBase}, {f.mnuXtraSettings, aLanviToM.FormSettings},
      {f.mnuEditInternal, aLanviToM.FormInternal}, {f.mnuCustomFields, LanviTo.My.MyProject.Forms.frmCustomFlds}}
    For Each kv As KeyValuePair(Of ToolStripMenuItem, Form) In dialogs
      ' The dialog's own Return button, pressed once the dialog is up.
      Dim dlg As Form = kv.Value
      Dim clicked As Boolean = False
      Dim t As New Timer With {.Interval = 200}
      AddHandler t.Tick, Sub()
                           If Not dlg.Visible Then Exit Sub
                           t.Stop() : clicked = True
                           DirectCast(dlg.Controls.Find("cmdReturn", True)(0), Button).PerformClick() ' hides the dialog
                         End Sub
      t.Start()
      kv.Key.PerformClick()
      t.Dispose()
      Assert.True(clicked, kv.Key.Name & " showed no dialog")
      Assert.True(f.Enabled, kv.Key.Name & " left the main window disabled")
    Next
  End Sub

  <Fact>
  Public Sub FTPSettingsAndCustomFieldsShowNoSpareTab()
    ' Each dialog's load removes every spare page ("Tab ", "Internal", "TabPage"), also one that
    ' follows another.
    Dim f As frmMain = Started.Main
    Dim dialogs As New Dictionary(Of ToolStripMenuItem, Form) From {
      {f.mnuFTPSettings, aLanviToM.FormFTPSettings}, {f.mnuCustomFields, LanviTo.My.MyProject.Forms.frmCustomFlds}}
    Dim pages As New List(Of String)
    For Each kv As KeyValuePair(Of ToolStripMenuItem, Form) In dialogs
      Dim dlg As Form = kv.Value
      Dim t As New Timer With {.Interval = 200}
      AddHandler t.Tick, Sub()
                           If Not dlg.Visible Then Exit Sub
                           t.Stop()
                           pages.AddRange(DirectCast(dlg.Controls.Find("SSTab1", True)(0), TabControl).TabPages.Cast(Of TabPage).Select(Function(p) p.Text))
                           DirectCast(dlg.Controls.Find("cmdReturn", True)(0), Button).PerformClick()
                         End Sub
      ' The timer starts once the dialog is shown, so it never reads the pages mid-load.
      Dim startTimer As EventHandler = Sub() t.Start()
      AddHandler dlg.Shown, startTimer
      kv.Key.PerformClick()
      RemoveHandler dlg.Shown, startTimer
      t.Dispose()
    Next
    Assert.Equal({"General", "Settings", "Custom Fields Mapping"}, pages.ToArray())
  End Sub

  <Fact>
  Public Sub XtraSettingsRefusesMonitoringSecondsThatAreNotANumber()
    ' As the program's other checked boxes do, a bad value keeps the focus in its box: Active (and
    ' its Start Now) cannot be reached with it.
    Dim s As frmSettings = aLanviToM.FormSettings
    Assert.True(s.Logical_Form_Load())
    s.Show()
    s.SSTab1.SelectedTab = s._SSTab1_TabPage6 ' Control
    Using answers As New PromptAnswerer()
      s.txtFolderMonitoringSecs.Focus()
      s.txtFolderMonitoringSecs.Text = "abc"
      s.chkFolderMonitoringActive.Focus()
      Assert.Same(s.txtFolderMonitoringSecs, s.ActiveControl)
      Assert.Equal({"Invalid - must be numeric between 10 86400 Not numeric"}, answers.Seen.ToArray())
      s.txtFolderMonitoringSecs.Text = "600"
      s.cmdReturn.PerformClick()
    End Using
  End Sub

  <Fact>
  Public Sub XtraSettingsStartMonitoringWithTheSecondsBoxLeftBlank()
    ' A blank box never entered is never checked; Yes to Start Now reads it as the tick does.
    Dim s As frmSettings = aLanviToM.FormSettings
    s.optDispMoveFile.Checked = True
    s.txtDispMoveToFolder.Text = Started.Home
    s.txtFolderMonitoringSecs.Text = ""
    Try
      Using answers As New PromptAnswerer(Function(t) If(t.EndsWith("Start Now?"), "Yes", ""))
        s.chkFolderMonitoringActive.CheckState = CheckState.Checked ' as a click sets it
        Assert.Single(answers.Seen)
      End Using
      Assert.True(Started.Main.Timer1.Enabled)
      Assert.False(Started.Main.mnuFolderMonitorStart.Enabled)
    Finally
      s.chkFolderMonitoringActive.CheckState = CheckState.Unchecked ' stops Timer1
      s.txtFolderMonitoringSecs.Text = "600"
      s.optDispRenameFileDont.Checked = True
      s.txtDispMoveToFolder.Text = ""
    End Try
  End Sub

  <Fact>
  Public Sub XtraSettingsKeepThePartNumberSeparatorWhenLeft()
    Dim s As frmSettings = aLanviToM.FormSettings
    Dim leave As MethodInfo = GetType(frmSettings).GetMethod("txtPartNoSep_Validating", BindingFlags.Instance Or BindingFlags.NonPublic)
    s.txtPartNoSep.Text = "/"
    leave.Invoke(s, {s.txtPartNoSep, New System.ComponentModel.CancelEventArgs()})
    leave.Invoke(s, {s.txtPartNoSep, New System.ComponentModel.CancelEventArgs()})
    Assert.Equal("/", s.txtPartNoSep.Text)
  End Sub

  <Fact>
  Public Sub XtraSettingsListTheCompanyAccountsByType()
    ' Each entry is the account's name, padding, "~" and its type; the blank entry left aside.
    Dim names As Func(Of ComboBox, String()) = Function(c) c.Items.Cast(Of Object).Select(Function(x) Trim(Split(CStr(x), "~")(0))).Where(Function(x) x <> "").ToArray()
    Dim s As frmSettings = aLanviToM.FormSettings
    Assert.Equal({"Copier Income"}, names(s.cboAccntIncome))
    Assert.Equal({"Service Calls", "Toner and Parts"}, names(s.cboAccntCOGS))
    ' Every account but the bank's.
    Assert.Equal({"Accounts Payable", "Accounts Receivable", "Copier Income", "Service Calls", "Toner and Parts"}, names(s.cboAccntAsset))
  End Sub

  ' The start's web control setting (Base Settings' old web control method): a browser emulation
  ' value an earlier version left for the program is brought up to the version set, with no box.
  <Fact>
  Public Sub StartRaisesAnOlderWebControlVersion()
    Dim key As String = If(Environment.Is64BitOperatingSystem, "SOFTWARE\Wow6432Node\Microsoft\Internet Explorer\MAIN", "SOFTWARE\Microsoft\Internet Explorer\Main") & "\FeatureControl\FEATURE_BROWSER_EMULATION"
    Dim app As String = Process.GetCurrentProcess().ProcessName & ".exe"
    Dim b As frmSettingsBase = aLanviToM.FormSettingsBase
    Dim was As Boolean = b.chkUseOldWebControlMethod.Checked
    Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(key)
      k.SetValue(app, 9000, Microsoft.Win32.RegistryValueKind.DWord)
    End Using
    Try
      b.chkUseOldWebControlMethod.Checked = True
      Using answers As New PromptAnswerer()
        OSCommon.SetIE8KeyforWebBrowserControl("", b.txtQBOIEVer.Text)
        Assert.Empty(answers.Seen)
      End Using
      Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key)
        Assert.Equal(11000, CInt(k.GetValue(app)))
      End Using
    Finally
      b.chkUseOldWebControlMethod.Checked = was
      Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key, True)
        k.DeleteValue(app, False)
      End Using
    End Try
  End Sub

  ' Tax amounts and item tax code decide (the legacy tax entry), a taxed transaction for the
  ' customer chosen in the window, who already has the tax item: the customer's item is left as it is.
  <Fact>
  Public Sub TaxedTransactionLeavesTheCustomersOwnTaxItem()
    Dim f As frmMain = Started.Main
    Dim s As frmSettings = LanviTo.My.MyProject.Forms.frmSettings
    Dim was As RadioButton = s.fraTaxes.Controls.OfType(Of RadioButton).FirstOrDefault(Function(o) o.Checked)
    Dim cust As ComboBox = f.cboCustomer(f.chkCustomerSorted.CheckState)
    qbCommon.PaySalesTax = 0
    s.cboTaxItem.Text = "State Tax" : s.cboNonTaxItem.Text = "Out of State"
    TaxesM.CustTaxItem = "State Tax"
    TaxesM.TotalTaxDblAR = {1.25, 0, 0, 1.25} : TaxesM.ThisTaxNdx = 0
    Try
      s.optTaxAmtAndCodeDecide.Checked = True
      cust.Text = "Bayside Dental"
      Assert.True(TaxesM.SetTaxStuffForTrans("A"))
      Assert.Equal("", TaxesM.UseCustTaxItem)
    Finally
      cust.Text = ""
      If was IsNot Nothing Then was.Checked = True
    End Try
  End Sub

  ' Switching editions (the General tab's online box): ticking it and answering Yes twice saves the
  ' online edition and starts the program again ("LanviTo.exe restarting"); the next start runs
  ' online (connected with a sign-in saved earlier), and unticking there restarts it in the
  ' desktop edition. CloseEnd's own re-entry guard keeps this test's process alive (its End would
  ' end it); the started programs are ended here, and the window is left started in desktop again.
  <Fact>
  Public Sub SwitchingEditionsRestartsTheProgram()
    Dim f As frmMain = Started.Main
    Dim answers As New PromptAnswerer(Function(pText) If(pText.StartsWith("Confirm changing") OrElse pText.StartsWith("Program must be restarted"), "Yes",
                                                         If(pText.Contains("run as a different edition"), "No", "")))
    Dim closing As FieldInfo = GetType(CommonM).GetField("$STATIC$CloseEnd$001$Entered", BindingFlags.NonPublic Or BindingFlags.Static)
    Dim savedStore As String = Environment.GetEnvironmentVariable("IPP_LOCAL_COMPANY_FOLDER")
    Dim savedCustFldCnt As Short = QBCommonBoth.cf4Cndx ' the online open counts its own custom fields
    Dim backToDesktop As Boolean = False
    Try
      closing.SetValue(Nothing, True)
      Assert.False(QBCommonBoth.DoingQBOE)
      SwitchAndRestart(f, True, answers)

      Environment.SetEnvironmentVariable("IPP_LOCAL_COMPANY_FOLDER", Path.Combine(Started.Home, "online"))
      File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BRIRORO.dll"), Path.Combine(Started.Home, "Program Files", "LorveTor", "LanviTo", "BRIRORO.dll"), True)
      qbCommonQBOV3._ippRealmOAuthProfile = New BRIRORO.IppRealmOAuthProfile With {.accessToken = "t", .realmId = "9130021", .expirationDateTime = Now.AddHours(1)}
      Assert.True(qbCommonQBOV3.saveProfileToDisk())
      qbCommonQBOV3._ippRealmOAuthProfile = Nothing
      qbCommonQBOV3.OAuthProfileFFn = ""
      Start(f)
      Assert.True(QBCommonBoth.DoingQBOE)
      Assert.True(QBCommonBoth.QBOpened)
      SwitchAndRestart(f, False, answers)
      backToDesktop = True
    Finally
      closing.SetValue(Nothing, False)
      qbCommonQBOV3.QBClose()
      qbCommonQBOV3._ippRealmOAuthProfile = Nothing
      qbCommonQBOV3.OAuthProfileFFn = ""
      File.Delete(OSCommon.ProdPath & qbCommonQBOV3.OAuthProfileFn)
      Environment.SetEnvironmentVariable("IPP_LOCAL_COMPANY_FOLDER", savedStore)
      QBCommonBoth.cf4Cndx = savedCustFldCnt
      If backToDesktop Then Start(f) ' the saved settings now say desktop
      answers.Dispose()
    End Try
    Assert.False(QBCommonBoth.DoingQBOE)
  End Sub

  ' The box set as a click sets it: the program's own file is started again with "restarting" (ended here).
  Private Shared Sub SwitchAndRestart(ByVal f As frmMain, ByVal pOnline As Boolean, ByVal answers As PromptAnswerer)
    f.chkOnlineEdition.CheckState = If(pOnline, CheckState.Checked, CheckState.Unchecked)
    Dim ownPid As Integer = Process.GetCurrentProcess().Id
    ' Looked for again for a while: until the started process has loaded its program, its command line is still this one's.
    For tries As Integer = 1 To 50
      For Each d As String In Directory.GetDirectories("/proc")
        Try
          If File.ReadAllText(Path.Combine(d, "cmdline")).Replace(ChrW(0), " ").Contains(GetType(frmMain).Assembly.Location & " restarting") AndAlso
             File.ReadAllLines(Path.Combine(d, "status")).Contains("PPid:" & vbTab & ownPid) Then
            Dim p As Process = Process.GetProcessById(CInt(Path.GetFileName(d)))
            p.Kill()
            p.WaitForExit(5000)
            Return
          End If
        Catch ex As IOException
        End Try
      Next
      Threading.Thread.Sleep(100)
    Next
    Assert.Fail("not restarted after switching to online=" & pOnline & ": " & String.Join(" | ", answers.Seen))
  End Sub

  ' The start again as the form's Load and Timer1 run it.
  Private Shared Sub Start(ByVal f As frmMain)
    CommonM.MainComplete = False
    ReDim CommonM.IniAR(500) ' a new process has read no ini lines
    CommonM.iniNdx = 0
    Dim others As Form() = CommonM.FormsAR.Where(Function(x) x IsNot Nothing AndAlso x IsNot f).ToArray()
    GetType(frmMain).GetMethod("frmMain_Load", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {f, EventArgs.Empty})
    For Each other As Form In others
      CommonM.CreateCtlCollection(other) ' as each form's first Load registers its controls (Main has just cleared them)
    Next
    CommonM.MyCommand = ""
    CommonM.ArgAR = Split("", "/")
    CommonM.ArgCnt = 0
    Dim deadline As Date = Now.AddSeconds(90)
    Do Until CommonM.MainComplete OrElse Now > deadline
      Application.DoEvents()
      Threading.Thread.Sleep(20)
    Loop
    Assert.True(CommonM.MainComplete, "Logical_Form_Load did not run through: " & f.lblMsg.Text)
  End Sub
End Class

''' <summary>The program started once, on a fresh home whose desktop company holds six accounts,
''' a customer and two items; the boxes of the start are answered (No to another edition).</summary>
Public Class StartedProgram
  Implements IDisposable

  Public ReadOnly Home As String
  Public ReadOnly CompanyFile As String
  Public ReadOnly Main As frmMain = LanviTo.My.MyProject.Forms.frmMain
  Public ReadOnly Seen As List(Of String)
  Private ReadOnly SavedEnv As New Dictionary(Of String, String)
  Private ReadOnly SavedProdPath As String = OSCommon.ProdPath
  Private ReadOnly SavedCTLPath As String = OSCommon.CTLPath
  Private ReadOnly SavedDataPath As String = OSCommon.DataPath
  Private ReadOnly SavedExePath As String = OSCommon.LorveTorProdExePath
  Private ReadOnly SavedMainComplete As Boolean = CommonM.MainComplete ' a completed load makes option changes ask

  Public Sub New()
    Home = Path.Combine(Path.GetTempPath(), "lvt-start-" & Guid.NewGuid().ToString("N"))
    Dim inst As String = Path.Combine(Home, "Program Files", "LorveTor", "LanviTo")
    For Each d As String In {inst, Path.Combine(Home, "ProgramData", "Documents"), Path.Combine(Home, "Users", "Public", "Documents"),
                             Path.Combine(Home, "Users", "user", "AppData", "Roaming"), Path.Combine(Home, "Users", "user", "AppData", "Local", "QBFC16"),
                             Path.Combine(Home, "Program Files", "Common Files"), Path.Combine(Home, "Windows")}
      Directory.CreateDirectory(d)
    Next
    File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App.Config"), Path.Combine(inst, "App.Config"))
    CompanyFile = Path.Combine(Home, "Users", "user", "AppData", "Local", "QBFC16", "Company.xml")
    Dim income As String = "<ORSalesPurchase><SalesOrPurchase><AccountRef><FullName>Copier Income</FullName></AccountRef></SalesOrPurchase></ORSalesPurchase>"
    File.WriteAllText(CompanyFile,
      "<QBCompany><CompanyRet><CompanyName>Bayside Copier Service</CompanyName></CompanyRet>" &
      "<AccountRet><Name>Copier Income</Name><AccountType>atIncome</AccountType></AccountRet>" &
      "<AccountRet><Name>Accounts Receivable</Name><AccountType>atAccountsReceivable</AccountType></AccountRet>" &
      "<AccountRet><Name>Accounts Payable</Name><AccountType>atAccountsPayable</AccountType></AccountRet>" &
      "<AccountRet><Name>Checking</Name><AccountType>atBank</AccountType></AccountRet>" &
      "<AccountRet><Name>Toner and Parts</Name><AccountType>atCostOfGoodsSold</AccountType></AccountRet>" &
      "<AccountRet><Name>Service Calls</Name><AccountType>atExpense</AccountType></AccountRet>" &
      "<CustomerRet><Name>Bayside Dental</Name></CustomerRet>" &
      "<ItemServiceRet><Name>Lease</Name>" & income & "</ItemServiceRet>" &
      "<ItemServiceRet><Name>Mono Copies</Name>" & income & "</ItemServiceRet></QBCompany>")
    ' The variables as start.sh exports them (Linux names are case-sensitive: spelt as the program reads them).
    SetEnv("ALLUSERSPROFILE", Path.Combine(Home, "ProgramData"))
    SetEnv("ProgramData", Path.Combine(Home, "ProgramData"))
    SetEnv("Public", Path.Combine(Home, "Users", "Public"))
    SetEnv("USERPROFILE", Path.Combine(Home, "Users", "user"))
    SetEnv("APPDATA", Path.Combine(Home, "Users", "user", "AppData", "Roaming"))
    SetEnv("LOCALAPPDATA", Path.Combine(Home, "Users", "user", "AppData", "Local"))
    SetEnv("ProgramFiles", Path.Combine(Home, "Program Files"))
    SetEnv("CommonProgramFiles", Path.Combine(Home, "Program Files", "Common Files"))
    SetEnv("windir", Path.Combine(Home, "Windows"))
    SetEnv("WinDir", Path.Combine(Home, "Windows"))
    SetEnv("SystemDrive", Home)
    SetEnv("HomeDrive", Home)
    SetEnv("HomePath", "/Users/user")
    SetEnv("OS", "Windows_NT")
    SetEnv("COMPUTERNAME", "lvt-test")
    SetEnv("UserName", "user")
    SetEnv("QBFC16_COMPANY_FILE", CompanyFile)
    ' A fresh process: no load done yet, no logs open, no ini lines read, Xtra Settings not loaded.
    ReDim CommonM.IniAR(500)
    CommonM.iniNdx = 0
    ErrorMsgProcessing.CloseErrLog()
    CommonM.TheErrFn = ""
    CommonM.DebugIsOpen = False
    CommonM.NoDebugging = False
    CommonM.MyTesting = False
    CommonM.MainComplete = False
    QBCommonBoth.QBOpened = False
    QBCommonBoth.DoingQBOE = False
    aLanviToM.FileToImport = ""
    LanviTo.My.MyProject.Forms.frmSettings = Nothing
    aLanviToM.FormSettings = LanviTo.My.MyProject.Forms.frmSettings
    Dim answers As New PromptAnswerer(Function(pText) If(pText.Contains("run as a different edition"), "No", ""))
    Seen = answers.Seen
    ' Command() is the test runner's command line here; the start command passes no arguments, so
    ' they are cleared once Main has read them (before Timer1 runs Logical_Form_Load).
    AddHandler Main.Load, Sub()
                            CommonM.MyCommand = ""
                            CommonM.ArgAR = Split("", "/")
                            CommonM.ArgCnt = 0
                          End Sub
    Dim deadline As Date = Now.AddSeconds(90)
    Try
      Main.Show()
      Do Until CommonM.MainComplete OrElse Now > deadline
        Application.DoEvents()
        Threading.Thread.Sleep(20)
      Loop
      Application.DoEvents()
    Finally
      answers.Dispose()
    End Try
  End Sub

  Private Sub SetEnv(ByVal pName As String, ByVal pValue As String)
    SavedEnv(pName) = Environment.GetEnvironmentVariable(pName)
    Environment.SetEnvironmentVariable(pName, pValue)
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Main.Hide()
    qbCommon.QBClose()
    ErrorMsgProcessing.CloseErrLog()
    CommonM.TheErrFn = ""
    CommonM.DebugIsOpen = False
    For Each kv As KeyValuePair(Of String, String) In SavedEnv
      Environment.SetEnvironmentVariable(kv.Key, kv.Value)
    Next
    OSCommon.ProdPath = SavedProdPath
    OSCommon.CTLPath = SavedCTLPath
    OSCommon.DataPath = SavedDataPath
    OSCommon.LorveTorProdExePath = SavedExePath
    CommonM.MainComplete = SavedMainComplete
    Try
      Directory.Delete(Home, True)
    Catch
    End Try
  End Sub
End Class

''' <summary>
''' Answers the program's message boxes the way a user at the screen would, so a test never waits
''' on one. A WinForms timer started on the test's thread ticks inside the box's own modal loop;
''' each box (MsgBox/MessageBox) is noted in Seen and the button pAnswer names for its text is
''' clicked ("" or an unknown name: the box's default button, i.e. Enter). Any other modal form
''' the program opens (frmBox ...) is noted and cancelled.
''' </summary>
Public Class PromptAnswerer
  Implements IDisposable

  Public ReadOnly Seen As New List(Of String)
  Private ReadOnly Answer As Func(Of String, String)
  Private WithEvents Tmr As New System.Windows.Forms.Timer With {.Interval = 100}
  Private Shared ReadOnly BoxType As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.MessageBox+MessageBoxForm")

  Public Sub New(Optional ByVal pAnswer As Func(Of String, String) = Nothing)
    Answer = If(pAnswer, Function(s) "")
    Tmr.Start()
  End Sub

  Private Sub Tmr_Tick(sender As Object, e As EventArgs) Handles Tmr.Tick
    For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
      If Not frm.Modal OrElse frm.IsDisposed Then Continue For
      If BoxType IsNot Nothing AndAlso BoxType.IsInstanceOfType(frm) Then
        Dim text As String = CStr(BoxType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm))
        Seen.Add(text)
        Dim want As String = Answer(text)
        Dim buttons As List(Of Button) = frm.Controls.OfType(Of Button).ToList()
        Dim b As Button = buttons.FirstOrDefault(Function(x) x.Text.Replace("&", "") = want)
        If b Is Nothing Then b = If(TryCast(frm.AcceptButton, Button), buttons.FirstOrDefault())
        If b IsNot Nothing Then b.PerformClick() Else frm.Close()
      Else
        Seen.Add(frm.Name & ": " & frm.Text)
        frm.DialogResult = DialogResult.Cancel
      End If
    Next
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Tmr.Stop()
    Tmr.Dispose()
  End Sub
End Class
