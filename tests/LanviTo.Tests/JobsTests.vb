Imports System.Reflection
Imports System.Windows.Forms
Imports LanviTo

' The smaller jobs as their menus and buttons start them: check for update, online
' activation, See Log, help documents, external output file, settings and profiles.
' The program's folders are a fresh temp folder (backslashes, as the program builds its paths;
' MONO_IOMAP maps them); "Stop on: None" keeps logged errors from asking; any box the program
' still shows is answered by PromptAnswerer and noted.
<Collection("ProgramState")>
Public Class JobsTests
  Implements IDisposable

  Private ReadOnly Dir As String
  Private ReadOnly WinDir As String
  Private ReadOnly SavedProdPath As String = OSCommon.ProdPath
  Private ReadOnly SavedCTLPath As String = OSCommon.CTLPath
  Private ReadOnly SavedDataPath As String = OSCommon.DataPath
  Private ReadOnly SavedIniFn As String = CommonM.iniFn
  Private ReadOnly SavedIniFFn As String = CommonM.iniFFn
  Private ReadOnly Answers As PromptAnswerer
  Private ReadOnly SavedStopOn As RadioButton

  Public Sub New()
    Dir = Path.Combine(Path.GetTempPath(), "lvt-jobs-" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(Path.Combine(Dir, "CTL"))
    Directory.CreateDirectory(Path.Combine(Dir, "Data"))
    WinDir = Dir.Replace("/"c, "\"c) & "\"
    OSCommon.ProdPath = WinDir
    OSCommon.CTLPath = WinDir & "CTL\"
    OSCommon.DataPath = WinDir & "Data\"
    ErrorMsgProcessing.CloseErrLog()
    CommonM.TheErrFn = ""
    CommonM.MyTesting = False
    CommonM.MyCommand = ""
    CommonM.MainComplete = False
    With aLanviToM.FormMain
      SavedStopOn = {.optStopOnAll, .optStopOnInfo, .optStopOnWarning, .optStopOnError, .optStopOnNone}.FirstOrDefault(Function(o) o.Checked)
      .optStopOnNone.Checked = True
    End With
    ' As Main makes it.
    If CommonM.SysFileObj Is Nothing Then CommonM.SysFileObj = CreateObject("Scripting.FileSystemObject")
    ' As frmMain's Load sets it.
    aLanviToM.lblMsgCurr = aLanviToM.FormMain.lblMsg
    aLanviToM.HouseKeeper()
    ErrorMsgProcessing.OpenErrLog("APPEND", True, True, "")
    Answers = New PromptAnswerer()
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Answers.Dispose()
    If SavedStopOn IsNot Nothing Then SavedStopOn.Checked = True
    ErrorMsgProcessing.CloseErrLog()
    CommonM.TheErrFn = ""
    OSCommon.ProdPath = SavedProdPath
    OSCommon.CTLPath = SavedCTLPath
    OSCommon.DataPath = SavedDataPath
    CommonM.iniFn = SavedIniFn
    CommonM.iniFFn = SavedIniFFn
    ' The ini lines read here are not the next start's.
    CommonM.iniNdx = 0
    Try
      Directory.Delete(Dir, True)
    Catch
    End Try
  End Sub

  Private Function InDir(ByVal pName As String) As String
    Return Path.Combine(Dir, pName)
  End Function

  ' ---- check for update ----
  <Fact>
  Public Sub UpdateCheckAtStartEndsUnreachedAndLicenceStaysAsItWas()
    CommonM.pvTrial = True
    CommonM.thisPV = 7
    CommonM.ProductStatus = 0
    CommonM.ProductEndDate = Nothing
    ' The running version as Main formats it (the check is skipped without it).
    If CommonM.AppVerFormat4 = "" Then CommonM.AppVerFormat4 = "0001.0000.0000.0000"
    Dim sw As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
    ' As the load does when "Don't check for updates" is off (LoadOtherFormsAfterQB).
    Dim up As frmProductUpdate = aLanviToM.FormProductUpdate
    Dim why As String = ""
    Assert.True(up.ProductUpdateRequestVer("", why), why)
    Dim newVer As String = ""
    Assert.False(up.ProductUpdateCheckIfThereIsUpdate(newVer))
    Assert.True(sw.Elapsed.TotalSeconds < 30, "took " & sw.Elapsed.ToString())
    Assert.True(CommonM.pvTrial)
    Assert.Equal(7, CInt(CommonM.thisPV))
    Assert.Equal(0, CommonM.ProductStatus)
    Assert.Equal("", CommonM.ProductMsgDate)
    Assert.False(File.Exists(InDir("CTL/ActReg.dat")))
    Assert.Empty(Answers.Seen)
  End Sub

  ''' <summary>A registered user's check sends the activation data; an activation file that does not
  ''' decrypt is removed rather than sent (the next start then finds no activation).</summary>
  <Fact>
  Public Sub UpdateCheckDropsAnActivationFileThatDoesNotDecrypt()
    Dim savedTrial As Boolean = CommonM.pvTrial
    Try
      CommonM.pvTrial = False
      CommonM.thisPV = 7
      File.WriteAllText(InDir("CTL/ActReg.dat"), "not an activation record")
      Dim why As String = ""
      Assert.True(aLanviToM.FormProductUpdate.ProductUpdateRequestVer("", why))
      Assert.Contains("Decrypt Err=", why)
      Assert.False(File.Exists(InDir("CTL/ActReg.dat")))
      Assert.False(CommonM.pvTrial)
      Assert.Equal(7, CInt(CommonM.thisPV))
      Assert.Empty(Answers.Seen)
    Finally
      CommonM.pvTrial = savedTrial
    End Try
  End Sub

  <Fact>
  Public Sub CheckForUpdateMenuSaysUpdateInformationIsNotAvailable()
    CommonM.pvTrial = True
    CommonM.thisPV = 7
    CommonM.ProductStatus = 0
    If CommonM.AppVerFormat4 = "" Then CommonM.AppVerFormat4 = "0001.0000.0000.0000"
    Dim sw As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
    aLanviToM.FormMain.mnuCheckForUpdate.PerformClick()
    Assert.True(sw.Elapsed.TotalSeconds < 30, "took " & sw.Elapsed.ToString())
    Assert.Equal({"Update information is not available at this time"}, Answers.Seen.ToArray())
    Assert.True(CommonM.pvTrial)
    Assert.Equal(0, CommonM.ProductStatus)
  End Sub

  ' ---- online activation ----
  <Fact>
  Public Sub OnlineActivationWithoutReplyFailsAndWritesNoActivation()
    CommonM.pvTrial = True
    CommonM.thisPV = 7
    QBCommonBoth.IsSampleCompany = False
    QBCommonBoth.QBCompanyName = "Bayside Copiers"
    Dim r As frmRegister = LanviTo.My.MyProject.Forms.frmRegister
    r.txtCompanyName.Text = "Bayside Copiers"
    r.txtCompanyPostalCode.Text = "02110"
    r.txtCompanyPhone.Text = "617-555-0100"
    Dim sw As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
    GetType(frmRegister).GetMethod("cmdOnLineRegistration_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(r, {r.cmdOnLineRegistration, EventArgs.Empty})
    Assert.True(sw.Elapsed.TotalSeconds < 30, "took " & sw.Elapsed.ToString())
    Assert.StartsWith("Get Web Registration Failed", r.lblMsg.Text)
    Assert.False(File.Exists(InDir("CTL/ActReg.dat")))
    Assert.True(CommonM.pvTrial)
    Assert.Equal(7, CInt(CommonM.thisPV))
    Assert.Empty(Answers.Seen)
  End Sub

  ' ---- See Log ----
  <Fact>
  Public Sub SeeLogCopiesTheLogAndOpensTheCopy()
    For Each viewer As RadioButton In {LanviTo.My.MyProject.Forms.frmSettings.optViewLogDefault, LanviTo.My.MyProject.Forms.frmSettings.optViewLogExcel}
      ErrorMsgProcessing.WriteErr("INFO" & vbTab & "jobs see log " & viewer.Name, False)
      viewer.Checked = True
      aLanviToM.FormMain.mnuHelpSeeLog_Click(Nothing, EventArgs.Empty)
      Dim copy As String = InDir("~" & CommonM.TheErrFn)
      Assert.True(File.Exists(copy), copy)
      Assert.Contains("jobs see log " & viewer.Name, File.ReadAllText(copy))
      Assert.True(CommonM.ErrLogOpened, viewer.Name) ' logging goes on
    Next
    Assert.Empty(Answers.Seen)
  End Sub

  <Fact>
  Public Sub SeeLogInNotepadShowsTheCopyAndReopensTheLog()
    ' Notepad as start.sh puts it on the PATH: the stand-in in stubs/Notepad, found upwards.
    Dim d As DirectoryInfo = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
    Do Until Directory.Exists(Path.Combine(d.FullName, "stubs", "Notepad"))
      d = d.Parent
    Loop
    Dim savedPath As String = Environment.GetEnvironmentVariable("PATH")
    Environment.SetEnvironmentVariable("PATH", Path.Combine(d.FullName, "stubs", "Notepad") & ":" & savedPath)
    Dim viewer As Diagnostics.Process = Nothing
    Try
      ErrorMsgProcessing.WriteErr("INFO" & vbTab & "jobs see log", False)
      LanviTo.My.MyProject.Forms.frmSettings.optViewLogNotePad.Checked = True
      aLanviToM.FormMain.mnuHelpSeeLog_Click(Nothing, EventArgs.Empty)
      Dim copy As String = InDir("~" & CommonM.TheErrFn)
      Dim deadline As Date = Now.AddSeconds(10)
      Do While viewer Is Nothing AndAlso Now < deadline
        viewer = Diagnostics.Process.GetProcesses().FirstOrDefault(Function(p)
                                                                     Try
                                                                       Return File.ReadAllText("/proc/" & p.Id & "/cmdline").EndsWith(Join({"-file", copy, ""}, vbNullChar))
                                                                     Catch
                                                                       Return False ' ended meanwhile
                                                                     End Try
                                                                   End Function)
        Threading.Thread.Sleep(100)
      Loop
      Assert.NotNull(viewer)
      Assert.True(CommonM.ErrLogOpened)
      Assert.Empty(Answers.Seen)
    Finally
      If viewer IsNot Nothing Then viewer.Kill()
      Environment.SetEnvironmentVariable("PATH", savedPath)
    End Try
  End Sub

  ' ---- help documents ----
  <Fact>
  Public Sub SeeDocWithoutTheDocumentOffersTheWebCopy()
    GetType(frmMain).GetMethod("mnuSeeDoc_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(aLanviToM.FormMain, {Nothing, EventArgs.Empty})
    Assert.Equal({"Operations.pdf not available. Try downloading from our web site?"}, Answers.Seen.ToArray())
  End Sub

  <Fact>
  Public Sub AboutShowsNameVersionAndCopyright()
    Dim f As frmMain = aLanviToM.FormMain
    f.mnuAbout.PerformClick()
    Assert.Equal({f.Text & vbCrLf & f.lblCopyRight.Text}, Answers.Seen.ToArray())
    Assert.Contains("Copyright", Answers.Seen(0))
  End Sub

  ' ---- settings and profiles ----
  ''' <summary>As the start-up gathers them: each settings form's controls in the form list.</summary>
  Private Shared Sub GatherSettingsForms()
    ReDim CommonM.CtlCollectionAR(2), CommonM.FormsAR(2), CommonM.FormsNdxAR(2)
    ReDim CommonM.IniAR(500)
    CommonM.iniNdx = 0
    With LanviTo.My.MyProject.Forms
      For Each frm As Form In New Form() {aLanviToM.FormMain, .frmInternal, .frmFTPSettings, .frmSettingsBase, .frmCustomFlds, .frmSettings}
        CommonM.CreateCtlCollection(frm, -3)
      Next
    End With
  End Sub

  <Fact>
  Public Sub SaveSettingsThenReadIniRestoresMainSettings()
    Dim savedForms As Form() = CommonM.FormsAR, savedCtls As Object() = CommonM.CtlCollectionAR
    Dim f As frmMain = aLanviToM.FormMain
    Dim savedPattern As String = f.txtPattern.Text, savedDate As Date = f.dtpTrnsDate.Value
    Try
      CommonM.thisPV = 7
      CommonM.iniFn = "LanviTo.ini"
      CommonM.iniFFn = OSCommon.ProdPath & CommonM.iniFn
      GatherSettingsForms()
      LanviTo.My.MyProject.Forms.frmSettingsBase.chkCacheEnabled.Checked = False
      LanviTo.My.MyProject.Forms.frmSettings.chkItemNotFoundAsk.Checked = False
      f.txtPattern.Text = "*.tdt"
      f.chkExternalFileWrite.Checked = True
      f.dtpTrnsDate.Value = New Date(2025, 3, 31)
      f.chkExternalSelectTurnOffEmailPrint.Checked = False
      f.chkCFCustomerExternalSelectExclude.Checked = True
      ' The Save Settings button.
      GetType(frmMain).GetMethod("cmdSaveSettings_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {f.cmdSaveSettings, EventArgs.Empty})
      Assert.Equal("Settings Saved", f.lblMsg.Text)
      Dim lines As String() = File.ReadAllLines(InDir("LanviTo.ini"))
      Assert.Contains("[frmMain]", lines)
      Assert.Contains("txtPattern=*.tdt", lines)

      f.txtPattern.Text = "*.csv"
      f.chkExternalFileWrite.Checked = False
      f.dtpTrnsDate.Value = New Date(2011, 1, 1)
      f.optStopOnNone.Checked = False
      f.chkExternalSelectTurnOffEmailPrint.Checked = True
      f.chkCFCustomerExternalSelectExclude.Checked = False
      Assert.True(CommonM.ReadIni(f, False, False, Nothing, True))
      ' Each Output-tab box keeps its own value.
      Assert.False(f.chkExternalSelectTurnOffEmailPrint.Checked)
      Assert.True(f.chkCFCustomerExternalSelectExclude.Checked)
      Assert.Equal("*.tdt", f.txtPattern.Text)
      Assert.True(f.chkExternalFileWrite.Checked)
      Assert.Equal(New Date(2025, 3, 31), f.dtpTrnsDate.Value.Date)
      Assert.True(f.optStopOnNone.Checked)
      Assert.Empty(Answers.Seen)
    Finally
      f.txtPattern.Text = savedPattern
      f.dtpTrnsDate.Value = savedDate
      f.chkExternalFileWrite.Checked = False
      f.chkExternalSelectTurnOffEmailPrint.Checked = True
      f.chkCFCustomerExternalSelectExclude.Checked = False
      CommonM.FormsAR = savedForms
      CommonM.CtlCollectionAR = savedCtls
    End Try
  End Sub

  ''' <summary>The custom-field mapping, closed with Close, is read back by the next start's load.</summary>
  <Fact>
  Public Sub CustomFieldsCloseSavesTheMappingForTheNextStart()
    Dim savedForms As Form() = CommonM.FormsAR, savedCtls As Object() = CommonM.CtlCollectionAR
    Dim cf As frmCustomFlds = LanviTo.My.MyProject.Forms.frmCustomFlds
    Try
      CommonM.thisPV = 7
      CommonM.iniFn = "LanviTo.ini"
      CommonM.iniFFn = OSCommon.ProdPath & CommonM.iniFn
      GatherSettingsForms()
      Assert.True(cf.Logical_Form_Load())
      cf.cboCFCust(0).SelectedIndex = 1
      GetType(frmCustomFlds).GetMethod("cmdClose_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(cf, {cf.cmdClose, EventArgs.Empty})
      Assert.Contains("[frmCustomFlds]", File.ReadAllLines(InDir("LanviTo.ini")))

      ' The next start: new form lists, the form loaded afresh.
      ReDim CommonM.CtlCollectionAR(2), CommonM.FormsAR(2), CommonM.FormsNdxAR(2)
      CommonM.iniNdx = 0
      Using again As New frmCustomFlds()
        Assert.True(again.Logical_Form_Load())
        Assert.NotEqual("", again.cboCFCust(0).Text)
        Assert.Equal(cf.cboCFCust(0).Text, again.cboCFCust(0).Text)
      End Using
      Assert.Empty(Answers.Seen)
    Finally
      cf.cboCFCust(0).SelectedIndex = 0
      CommonM.FormsAR = savedForms
      CommonM.CtlCollectionAR = savedCtls
    End Try
  End Sub

  ''' <summary>A profile (*.Apf, INI=&lt;name&gt;) named at start switches the settings file; only the
  ''' start-up keys are read from it at this point.</summary>
  <Fact>
  Public Sub ProfileSelectsItsIniFile()
    Dim savedForms As Form() = CommonM.FormsAR, savedCtls As Object() = CommonM.CtlCollectionAR
    Dim savedProfile As String = CommonM.ProfileName
    Dim f As frmMain = aLanviToM.FormMain
    Dim savedPattern As String = f.txtPattern.Text
    Try
      CommonM.iniFn = "LanviTo.ini"
      CommonM.iniFFn = OSCommon.ProdPath & CommonM.iniFn
      File.WriteAllLines(InDir("LanviTo.ini"), {"[frmMain]", "optStopOnWarning=True", "[]"})
      File.WriteAllLines(InDir("Water.Apf"), {"INI=Water"})
      File.WriteAllLines(InDir("Water.ini"), {"[frmMain]", "optStopOnError=True", "txtPattern=*.xyz", "[]"})
      GatherSettingsForms()
      f.txtPattern.Text = "*.tdt"
      ' As the load does for /PROFILE=Water: profiles first, then the first ReadIni of the
      ' start-up keys.
      CommonM.ProfileName = "Water"
      aLanviToM.DoNewProfile = True
      f.filProfiles.Path = OSCommon.ProdPath
      Dim ctls As String() = {"OptStop*", ""}
      Assert.True(CBool(GetType(frmMain).GetMethod("DoProfiles", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {ctls})))
      Assert.Equal(OSCommon.ProdPath & "Water.ini", CommonM.iniFFn)
      Assert.True(CommonM.ReadIni(f, False, True, ctls))
      Assert.True(f.optStopOnError.Checked)
      Assert.Equal("*.tdt", f.txtPattern.Text)
      Assert.Equal("Water", f.cboProfiles.Text)
      Assert.Empty(Answers.Seen)
    Finally
      f.txtPattern.Text = savedPattern
      CommonM.ProfileName = savedProfile
      CommonM.FormsAR = savedForms
      CommonM.CtlCollectionAR = savedCtls
    End Try
  End Sub

  ''' <summary>/PROFILE= naming a profile that has no .Apf: the program's not-found question naming it (logged,
  ''' not shown, as every question of a run with a command line) and the load goes on.</summary>
  <Fact>
  Public Sub ProfileWithNoFileAsksWhetherToContinue()
    Dim savedProfile As String = CommonM.ProfileName
    Dim f As frmMain = aLanviToM.FormMain
    File.WriteAllLines(InDir("Water.Apf"), {"INI=Water"})
    CommonM.MyCommand = "/PROFILE=NoSuch"
    CommonM.ProfileName = "NoSuch"
    f.filProfiles.Path = OSCommon.ProdPath
    Try
      Assert.True(CBool(GetType(frmMain).GetMethod("DoProfiles", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {New String() {""}})))
      ErrorMsgProcessing.CloseErrLog()
      Assert.Matches("CRITICAL\tProfile file [^\t]*NoSuch\.Apf Not found\. Continue\?", File.ReadAllText(InDir(CommonM.TheErrFn)))
    Finally
      CommonM.MyCommand = ""
      CommonM.ProfileName = savedProfile
    End Try
  End Sub

  ' ---- external output file ----
  ''' <summary>The external output file as an import writes it: one invoice line held while the invoice
  ''' is built (the detail call of the line add), the invoice written once it is posted ("Done"), the
  ''' file closed at the end of the run ("Close"); the same arguments as the import's calls.</summary>
  <Fact>
  Public Sub ExternalFileGetsItsHeaderAndTheInvoiceRows()
    Dim savedCompany As String = Environment.GetEnvironmentVariable("QBFC16_COMPANY_FILE")
    Dim f As frmMain = aLanviToM.FormMain
    Dim outDir As String = Directory.CreateDirectory(InDir("Out")).FullName
    Try
      ' A company of the program's Platinum test customers, where the external file is offered.
      Dim company As String = InDir("Testing LorveTor Platinum Copiers.qbw")
      File.WriteAllText(company,
        "<QBCompany>" &
        "<CompanyRet><CompanyName>Testing LorveTor Platinum Copiers</CompanyName></CompanyRet>" &
        "<AccountRet><Name>Copier Income</Name><AccountType>atIncome</AccountType></AccountRet>" &
        "<CustomerRet><Name>Bayside Dental</Name><AccountNumber>BD-7</AccountNumber><Balance t=""n"">120</Balance><BillAddress><Addr1>4 Pier Rd</Addr1><City>Bayport</City></BillAddress></CustomerRet>" &
        "<ItemServiceRet><Name>Copies</Name><ORSalesPurchase><SalesOrPurchase><Price t=""n"">0.01</Price>" &
        "<AccountRef><FullName>Copier Income</FullName></AccountRef></SalesOrPurchase></ORSalesPurchase></ItemServiceRet>" &
        "</QBCompany>")
      Environment.SetEnvironmentVariable("QBFC16_COMPANY_FILE", company)
      QBCommonBoth.DoingQBOE = False
      QBCommonBoth.QBOpened = False
      qbCommon.QBCountry = "US"
      CommonM.pvTrial = True
      CommonM.thisPV = -339
      Assert.True(f.SetUpAndDOAntiPiracy())
      Assert.Equal(8, CInt(CommonM.thisPV))
      ' Settings tab: "Write Invoices data to file" on, its folder as the picker leaves it.
      f.lblExternFileFolder.Text = VB6CommonM.SlashAdd(outDir.Replace("/"c, "\"c))
      f.chkExternalFileWrite.Checked = True

      ' The customer record and the invoice request as the import has them for one device.
      Dim rq As Interop.QBFC16.IMsgSetRequest = qbCommon.RequestMsgSet
      rq.ClearRequests()
      rq.AppendCustomerQueryRq()
      Dim cust As Interop.QBFC16.ICustomerRet = qbCommon.QBSessionManager.DoRequests(rq).ResponseList.GetAt(0).Detail.GetAt(0)
      rq.ClearRequests()
      Dim inv As Interop.QBFC16.IInvoiceAdd = rq.AppendInvoiceAddRq()
      inv.CustomerRef.FullName.SetValue("Bayside Dental")
      inv.RefNumber.SetValue("1001")
      inv.TxnDate.SetValue(New Date(2025, 3, 31))
      inv.DueDate.SetValue(New Date(2025, 4, 30))
      Dim line As Interop.QBFC16.IInvoiceLineAdd = inv.ORInvoiceLineAddList.Append().InvoiceLineAdd
      line.ItemRef.FullName.SetValue("Copies")
      line.Desc.SetValue("Mono copies" & vbTab & "March")
      line.Quantity.SetValue(1000)
      line.Amount.SetValue(10.0)
      ReDim aLanviToM.TheTrnsAmtsAR(5), aLanviToM.TheTrnsQtyAR(3), aLanviToM.TheDevAmtsAR(3), aLanviToM.TheDevQtyAR(3)
      ReDim aLanviToM.TheTrnsServAmtAR(5, 5), aLanviToM.TheTrnsServQtyAR(3, 5), aLanviToM.TheServAmtsDblAR(10)
      aLanviToM.TheSerialNo = "XRX100"
      aLanviToM.TheServNm = "Mono"
      aLanviToM.TheUsageTrueLng = 2000
      aLanviToM.ThePriceDbl = 0.01
      aLanviToM.TheTrnsAmtsAR(2) = 10.0

      Dim why As String = ""
      Assert.True(ExternalOutput.ExternalPopulateSub("", inv, cust, line, Nothing, False, False, False, False, False, False, False, why), why)
      Dim added As Interop.QBFC16.IResponse = qbCommon.QBSessionManager.DoRequests(rq).ResponseList.GetAt(0)
      Assert.Equal(0, added.StatusCode)
      Dim ret As Interop.QBFC16.IInvoiceRet = added.Detail
      Assert.True(ExternalOutput.ExternalPopulateSub("Done", Nothing, cust, Nothing, ret, False, False, True, True, False, False, False, why), why)
      Assert.True(ExternalOutput.ExternalPopulateSub("Close", Nothing, Nothing, Nothing, Nothing, False, False, False, False, False, True, True, why), why)

      Dim outs As String() = Directory.GetFiles(outDir, "LorveTorLanviTo_*.tdt")
      Assert.Single(outs)
      Dim lines As String() = File.ReadAllLines(outs(0))
      Dim hdr As String() = lines(0).Split(CChar(vbTab))
      Assert.Equal("TypeID", hdr(0))
      Dim rows As List(Of String()) = lines.Skip(1).Select(Function(l) l.Split(CChar(vbTab))).ToList()
      Assert.NotEmpty(rows)
      ' Each row has a field for every heading (the row array is one longer than the list).
      Assert.All(rows, Sub(r) Assert.True(r.Length >= hdr.Length))
      Dim h As String() = rows.First(Function(r) r(0) = "H")
      Assert.Equal("1001", h(Array.IndexOf(hdr, "RefNo")))
      Assert.Equal("XRX100", h(Array.IndexOf(hdr, "Ser")))
      Assert.Equal("BD-7", h(Array.IndexOf(hdr, "AccntNo")))
      Assert.Equal("Testing LorveTor Platinum Copiers", h(Array.IndexOf(hdr, "CompName")))
      ' The balance is the customer's plus this invoice's; a tab in a description can't shift columns.
      Assert.Equal("130.00", h(Array.IndexOf(hdr, "Bal")))
      Assert.Equal("Mono copies March", h(Array.IndexOf(hdr, "Desc")))
      Assert.Empty(Answers.Seen)
    Finally
      qbCommon.QBClose()
      f.chkExternalFileWrite.Checked = False
      f.lblExternFileFolder.Text = ""
      Environment.SetEnvironmentVariable("QBFC16_COMPANY_FILE", savedCompany)
    End Try
  End Sub
  ''' <summary>A click on the output folder opens the folder picker, which starts at the data folder;
  ''' the folder it is closed on becomes the output folder.</summary>
  <Fact>
  Public Sub OutputFolderPickerSetsTheFolder()
    Dim f As frmMain = aLanviToM.FormMain
    f.lblExternFileFolder.Text = ""
    CommonM.MainComplete = True
    Try
      GetType(frmMain).GetMethod("lblExternFileFolder_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {f.lblExternFileFolder, EventArgs.Empty})
      Assert.Single(Answers.Seen)
      Assert.Equal(OSCommon.DataPath, f.lblExternFileFolder.Text)
      ' Called as a function, it tells whether the folder changed.
      Assert.False(f.doFolderDiaglog()) ' the same folder again
      f.lblExternFileFolder.Text = ""
      Assert.True(f.doFolderDiaglog())
    Finally
      CommonM.MainComplete = False
      f.lblExternFileFolder.Text = ""
    End Try
  End Sub

  ''' <summary>After the import the program named for the external file is started on it.</summary>
  <Fact>
  Public Sub ExternalProgramIsStartedOnTheFile()
    Dim f As frmMain = aLanviToM.FormMain
    Dim marker As String = InDir("started.txt")
    Dim pgm As String = InDir("statements.sh")
    File.WriteAllText(pgm, "#!/bin/sh" & vbLf & "printf '%s' ""$1"" > '" & marker & "'" & vbLf)
    Diagnostics.Process.Start("chmod", "+x """ & pgm & """").WaitForExit()
    CommonM.thisPV = 8
    f.chkExternalPgmInvoke.Checked = True
    f.lblExternFileFolder.Text = WinDir
    f.lblExternalPgmInvokeFFn.Text = pgm
    ExternalOutput.ExternalOutputFFn = WinDir & "LorveTorLanviTo_20250331_000000_0000.tdt"
    Dim cnt As Integer = ExternalOutput.ExternalOutputFileCnt
    Try
      Dim why As String = ""
      Assert.True(CBool(ExternalOutput.DoLaunchExternPgm(why)), why)
      Dim deadline As Date = Now.AddSeconds(10)
      Do Until File.Exists(marker) OrElse Now > deadline
        Threading.Thread.Sleep(50)
      Loop
      Assert.Equal(ExternalOutput.ExternalOutputFFn, File.ReadAllText(marker))
      Assert.Equal(cnt + 1, ExternalOutput.ExternalOutputFileCnt)

      ' A program that is gone is reported and no launch is counted.
      File.Delete(pgm)
      Assert.False(CBool(ExternalOutput.DoLaunchExternPgm(why)))
      Assert.StartsWith("File to launch was not found", why)
      Assert.Equal(cnt + 1, ExternalOutput.ExternalOutputFileCnt)
      Assert.Empty(Answers.Seen)
    Finally
      f.chkExternalPgmInvoke.Checked = False
      f.lblExternFileFolder.Text = ""
      f.lblExternalPgmInvokeFFn.Text = ""
    End Try
  End Sub

  ' ---- Clear Tabs ----
  <Fact>
  Public Sub ClearTabsRemovesEverySpareTab()
    Dim f As frmMain = aLanviToM.FormMain
    Dim pages As TabPage() = f.SSTab1.TabPages.Cast(Of TabPage).ToArray()
    Try
      GetType(frmMain).GetMethod("cmdClearTabs_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {f.cmdClearTabs, EventArgs.Empty})
      Dim left As String() = f.SSTab1.TabPages.Cast(Of TabPage).Select(Function(t) t.Text.ToLower).ToArray()
      Assert.Contains("general", left)
      Assert.DoesNotContain(left, Function(t) t.StartsWith("tab ") OrElse t.StartsWith("tabpage") OrElse t.StartsWith("internal") OrElse t.Contains("not used"))
    Finally
      f.SSTab1.TabPages.Clear()
      f.SSTab1.TabPages.AddRange(pages)
    End Try
  End Sub

  <Fact>
  Public Sub ShowTabsPutsBackTheClearedTabs()
    Dim f As frmMain = aLanviToM.FormMain
    Dim pages As TabPage() = f.SSTab1.TabPages.Cast(Of TabPage).ToArray()
    Dim spare As New TabPage("Tab spare")
    f.SSTab1.TabPages.Add(spare)
    Try
      GetType(frmMain).GetMethod("cmdClearTabs_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {f.cmdClearTabs, EventArgs.Empty})
      Assert.DoesNotContain(spare, f.SSTab1.TabPages.Cast(Of TabPage))
      GetType(frmMain).GetMethod("cmdShowTabs_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {f.cmdShowTabs, EventArgs.Empty})
      Assert.Contains(spare, f.SSTab1.TabPages.Cast(Of TabPage))
    Finally
      f.SSTab1.TabPages.Clear()
      f.SSTab1.TabPages.AddRange(pages)
    End Try
  End Sub
End Class
