Imports System.Reflection
Imports System.Windows.Forms
Imports LanviTo

' The smaller jobs as their menus and buttons start them: J12 check for update, J11 online
' activation, J13 See Log, J14 help documents, J9 external output file, J5 settings and profiles.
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
    aLanviToM.FormMain.optStopOnNone.Checked = True
    ' As Main makes it.
    If CommonM.SysFileObj Is Nothing Then CommonM.SysFileObj = CreateObject("Scripting.FileSystemObject")
    ' As frmMain's Load sets it.
    aLanviToM.lblMsgCurr = aLanviToM.FormMain.lblMsg
    ErrorMsgProcessing.OpenErrLog("APPEND", True, True, "")
    Answers = New PromptAnswerer()
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Answers.Dispose()
    ErrorMsgProcessing.CloseErrLog()
    CommonM.TheErrFn = ""
    OSCommon.ProdPath = SavedProdPath
    OSCommon.CTLPath = SavedCTLPath
    OSCommon.DataPath = SavedDataPath
    CommonM.iniFn = SavedIniFn
    CommonM.iniFFn = SavedIniFFn
    Try
      Directory.Delete(Dir, True)
    Catch
    End Try
  End Sub

  Private Function InDir(ByVal pName As String) As String
    Return Path.Combine(Dir, pName)
  End Function

  ' ---- J12 ----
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

  ' ---- J11 ----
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

  ' ---- J13 ----
  <Fact>
  Public Sub SeeLogCopiesTheLogAndOpensTheCopy()
    ErrorMsgProcessing.WriteErr("INFO" & vbTab & "jobs see log", False)
    LanviTo.My.MyProject.Forms.frmSettings.optViewLogDefault.Checked = True
    aLanviToM.FormMain.mnuHelpSeeLog_Click(Nothing, EventArgs.Empty)
    Dim copy As String = InDir("~" & CommonM.TheErrFn)
    Assert.True(File.Exists(copy), copy)
    Assert.Contains("jobs see log", File.ReadAllText(copy))
    Assert.Empty(Answers.Seen)
  End Sub

  <Fact>
  Public Sub SeeLogInNotepadWithoutNotepadTellsTheError()
    LanviTo.My.MyProject.Forms.frmSettings.optViewLogNotePad.Checked = True
    aLanviToM.FormMain.mnuHelpSeeLog_Click(Nothing, EventArgs.Empty)
    Assert.True(File.Exists(InDir("~" & CommonM.TheErrFn)))
    Console.WriteLine("DBG " & String.Join("|", Answers.Seen))
    Assert.Contains("mnu Help See Log Err=", aLanviToM.FormMain.lblMsg.Text)
  End Sub

  ' ---- J14 ----
  <Fact>
  Public Sub SeeDocWithoutTheDocumentOffersTheWebCopy()
    GetType(frmMain).GetMethod("mnuSeeDoc_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(aLanviToM.FormMain, {Nothing, EventArgs.Empty})
    Assert.Equal({"Operations.pdf not available. Try downloading from our web site?"}, Answers.Seen.ToArray())
  End Sub

  ' ---- J5 ----
  ''' <summary>As the start-up gathers them: each settings form's controls in the form list.</summary>
  Private Shared Sub GatherSettingsForms()
    ReDim CommonM.CtlCollectionAR(2), CommonM.FormsAR(2), CommonM.FormsNdxAR(2)
    ReDim CommonM.IniAR(500)
    CommonM.iniNdx = 0
    With LanviTo.My.MyProject.Forms
      For Each frm As Form In New Form() {aLanviToM.FormMain, .frmInternal, .frmFTPSettings, .frmSettingsBase, .frmSettings}
        CommonM.CreateCtlCollection(frm, -3)
      Next
    End With
  End Sub

  <Fact>
  Public Sub SaveSettingsThenReadIniRestoresMainSettings()
    Dim savedForms As Form() = CommonM.FormsAR, savedCtls As Object() = CommonM.CtlCollectionAR
    Try
      CommonM.thisPV = 7
      CommonM.iniFn = "LanviTo.ini"
      CommonM.iniFFn = OSCommon.ProdPath & CommonM.iniFn
      GatherSettingsForms()
      LanviTo.My.MyProject.Forms.frmSettingsBase.chkCacheEnabled.Checked = False
      LanviTo.My.MyProject.Forms.frmSettings.chkItemNotFoundAsk.Checked = False
      Dim f As frmMain = aLanviToM.FormMain
      f.txtPattern.Text = "*.tdt"
      f.chkExternalFileWrite.Checked = True
      f.dtpTrnsDate.Value = New Date(2025, 3, 31)
      CommonM.SaveSettings(Nothing, False, "")
      Dim lines As String() = File.ReadAllLines(InDir("LanviTo.ini"))
      Assert.Contains("[frmMain]", lines)
      Assert.Contains("txtPattern=*.tdt", lines)

      f.txtPattern.Text = "*.csv"
      f.chkExternalFileWrite.Checked = False
      f.dtpTrnsDate.Value = New Date(2011, 1, 1)
      f.optStopOnNone.Checked = False
      Assert.True(CommonM.ReadIni(f, False, False, Nothing, True))
      Assert.Equal("*.tdt", f.txtPattern.Text)
      Assert.True(f.chkExternalFileWrite.Checked)
      Assert.Equal(New Date(2025, 3, 31), f.dtpTrnsDate.Value.Date)
      Assert.True(f.optStopOnNone.Checked)
      Assert.Empty(Answers.Seen)
    Finally
      CommonM.FormsAR = savedForms
      CommonM.CtlCollectionAR = savedCtls
    End Try
  End Sub
  <Fact>
  Public Sub ProfileSelectsItsIniFile()
    Dim savedForms As Form() = CommonM.FormsAR, savedCtls As Object() = CommonM.CtlCollectionAR
    Dim savedProfile As String = CommonM.ProfileName
    Try
      CommonM.iniFn = "LanviTo.ini"
      CommonM.iniFFn = OSCommon.ProdPath & CommonM.iniFn
      File.WriteAllLines(InDir("LanviTo.ini"), {"[frmMain]", "optStopOnWarning=True", "[]"})
      File.WriteAllLines(InDir("Water.Apf"), {"INI=Water"})
      File.WriteAllLines(InDir("Water.ini"), {"[frmMain]", "optStopOnError=True", "txtPattern=*.xyz", "[]"})
      GatherSettingsForms()
      Dim f As frmMain = aLanviToM.FormMain
      f.txtPattern.Text = "*.tdt"
      ' As the load does for /PROFILE=Water: profiles first, then the first ReadIni of the
      ' start-up keys.
      CommonM.ProfileName = "Water"
      aLanviToM.DoNewProfile = True
      f.filProfiles.Path = OSCommon.ProdPath
      Dim ctls As String() = {"OptStop*", ""}
      Dim ok As Boolean = CBool(GetType(frmMain).GetMethod("DoProfiles", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {ctls}))
      Assert.True(ok)
      Assert.Equal(OSCommon.ProdPath & "Water.ini", CommonM.iniFFn)
      Assert.True(CommonM.ReadIni(f, False, True, ctls))
      Assert.True(f.optStopOnError.Checked)
      Assert.Equal("*.tdt", f.txtPattern.Text)
      Assert.Equal("Water", f.cboProfiles.Text)
      Assert.Empty(Answers.Seen)
    Finally
      CommonM.ProfileName = savedProfile
      CommonM.FormsAR = savedForms
      CommonM.CtlCollectionAR = savedCtls
    End Try
  End Sub

  ' ---- J9 ----
  <Fact>
  Public Sub ImportWithExternalFileWritesItsRows()
    Dim savedCompany As String = Environment.GetEnvironmentVariable("QBFC16_COMPANY_FILE")
    Dim f As frmMain = aLanviToM.FormMain
    Dim outDir As String = Directory.CreateDirectory(InDir("Out")).FullName
    Dim inDirName As String = Directory.CreateDirectory(InDir("in")).FullName
    Try
      ' A company of the program's Platinum test customers, where the external file is offered.
      Dim company As String = InDir("Testing LorveTor Platinum Copiers.qbw")
      File.WriteAllText(company,
        "<QBCompany>" &
        "<CompanyRet><CompanyName>Testing LorveTor Platinum Copiers</CompanyName></CompanyRet>" &
        "<AccountRet><Name>Copier Income</Name><AccountType>atIncome</AccountType></AccountRet>" &
        "<CustomerRet><Name>Bayside Dental</Name><BillAddress><Addr1>4 Pier Rd</Addr1></BillAddress></CustomerRet>" &
        "</QBCompany>")
      Environment.SetEnvironmentVariable("QBFC16_COMPANY_FILE", company)
      aLanviToM.HouseKeeper()
      ExcelStuffM.ExcelHouseKeeper()
      CommonHeadingsM.MappingHouseKeeper()
      QBCommonBoth.DoingQBOE = False
      QBCommonBoth.QBOpened = False
      qbCommon.QBCountry = "US"
      CommonM.pvTrial = True
      CommonM.thisPV = -339
      Dim ap As Boolean = f.SetUpAndDOAntiPiracy()
      Assert.True(ap)
      Assert.Equal(8, CInt(CommonM.thisPV))
      ' Settings tab: "Write Invoices data to file" on, its folder picked (as the folder picker
      ' leaves it: with a trailing backslash).
      f.lblExternFileFolder.Text = VB6CommonM.SlashAdd(outDir.Replace("/"c, "\"c))
      f.chkExternalFileWrite.Checked = True
      f.chkExternalPgmInvoke.Checked = False
      ' Internal settings: the tab-delimited meter file is read as text, not through Excel.
      LanviTo.My.MyProject.Forms.frmInternal.chkReadXLS.Checked = False
      CommonM.MainComplete = True

      ' A meter file in the layout the program reads by default: a title line, the heading line,
      ' one device.
      Dim heads As String() = ("Invoice Number,Customer,Make,Model,Serial Number,Contract ID,Contract Type,Month,Year,Invoice Period Begin,Invoice Period End,Base -Svc,Base- Sppl,Entitlement Charge,Other-Charge-Description,Other-Charge-Amount," &
        "Mono-Beg,Mono-End,Mono-Adj,Mono-Usage,Mono-Include,Mono-Overage,Color-Beg,Color-End,Color-Adj,Color-Usage,Color-Include,Color-Overage," &
        "MonoColor1-Beg,MonoColor1-End,MonoColor1-Adj,MonoColor1-Usage,MonoColor1-Include,MonoColor1-Overage,ColorLevel2-Beg,ColorLevel2-End,ColorLevel2-Adj,ColorLevel2-Usage,ColorLevel2-Include,ColorLevel2-Overage," &
        "ColorLevel3-Beg,ColorLevel3-End,ColorLevel3-Adj,ColorLevel3-Usage,ColorLevel3-Include,ColorLevel3-Overage,Mono-CPC,Color-CPC,MonoColor1-CPC,ColorLevel2-CPC,ColorLevel3-CPC," &
        "Mono-Total,Color-Total,MonoColor1-Total,ColorLevel2-Total,ColorLevel3-Total,Device Total,Address,Second Address,Third Address,City,State/Province,Zip/Postal,Code,Country").Split(","c)
      Dim row(heads.Length - 1) As String
      row(0) = "1001" : row(1) = "Bayside Dental" : row(2) = "Xerox" : row(3) = "WC7855" : row(4) = "XRX100"
      row(7) = "3" : row(8) = "2025" : row(9) = "03/01/2025" : row(10) = "03/31/2025" : row(11) = "50.00"
      row(16) = "1000" : row(17) = "3000" : row(18) = "0" : row(19) = "2000" : row(20) = "1000" : row(21) = "1000"
      row(46) = "0.01" : row(51) = "60.00" : row(56) = "60.00"
      Dim ffn As String = Path.Combine(inDirName, "March.tdt")
      File.WriteAllLines(ffn, {"Monthly meter billing", String.Join(vbTab, heads), String.Join(vbTab, row)})

      ' Go Import on the file picked in the input list, named as an unattended run names it.
      f.txtPattern.Text = "*.tdt"
      f.filInput.Pattern = f.txtPattern.Text
      f.filInput.Path = inDirName
      f.filInput.Refresh()
      f.filInput.ClearSelected()
      f.filInput.SetSelected(f.filInput.Items.IndexOf("March.tdt"), True)
      aLanviToM.FileToImport = ffn
      Dim args As Object() = {""}
      Dim ok As Boolean = CBool(GetType(frmMain).GetMethod("DoTheFile", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, args))
      ErrorMsgProcessing.CloseErrLog()
      Console.WriteLine("DBGI " & f.lblMsg.Text & vbLf & File.ReadAllText(CommonM.TheErrFFN) & vbLf & String.Join("|", Answers.Seen))
      Assert.True(ok, CStr(args(0)))

      Dim outs As String() = Directory.GetFiles(outDir, "LorveTorLanviTo_*.tdt")
      Assert.Single(outs)
      Dim lines As String() = File.ReadAllLines(outs(0))
      Dim hdr As String() = lines(0).Split(CChar(vbTab))
      Assert.Equal("TypeID", hdr(0))
      Assert.Equal("CustName", hdr(Array.IndexOf(hdr, "CustName")))
      Assert.True(lines.Length >= 2, String.Join(vbLf, lines))
      Dim h As String() = lines.Skip(1).Select(Function(l) l.Split(CChar(vbTab))).First(Function(c) c(0) = "H")
      Assert.Equal(hdr.Length, h.Length)
      Assert.Equal("1001", h(Array.IndexOf(hdr, "RefNo")))
      Assert.Equal("XRX100", h(Array.IndexOf(hdr, "Ser")))
      Assert.Empty(Answers.Seen)
    Finally
      qbCommon.QBClose()
      aLanviToM.FileToImport = ""
      CommonM.MainComplete = False
      f.chkExternalFileWrite.Checked = False
      f.lblExternFileFolder.Text = ""
      LanviTo.My.MyProject.Forms.frmInternal.chkReadXLS.Checked = True
      Environment.SetEnvironmentVariable("QBFC16_COMPANY_FILE", savedCompany)
    End Try
  End Sub
End Class
