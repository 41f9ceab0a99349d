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
      Console.WriteLine("DBG5 " & String.Join("|", lines.Where(Function(l) l.StartsWith("dtp"))) & " h=" & f.dtpTrnsDate.IsHandleCreated & " " & CommonM.Msg)
      Assert.Empty(Answers.Seen)
    Finally
      CommonM.FormsAR = savedForms
      CommonM.CtlCollectionAR = savedCtls
    End Try
  End Sub
End Class
