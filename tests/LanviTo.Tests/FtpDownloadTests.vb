Imports LanviTo

' frmFTPSettings' Download All, set up the way the program loads it (the ini's
' [frmFTPSettings] section and CTL\FTPControls.ctl), against the FTP server tests/services.sh
' starts (127.0.0.1:2121, Unix-style listings, home $LANVITO_SVC_DIR/ftp). "Stop on: None" keeps
' the run from asking anything; any box that still comes up is answered and noted.
<Collection("ProgramState")>
Public Class FtpDownloadTests
  Implements IDisposable

  Private ReadOnly Dir As String
  Private ReadOnly DataDir As String
  Private ReadOnly RemoteName As String = "lvt" & Guid.NewGuid().ToString("N").Substring(0, 8)
  Private ReadOnly RemoteDir As String
  Private ReadOnly SavedProdPath As String = OSCommon.ProdPath
  Private ReadOnly SavedCTLPath As String = OSCommon.CTLPath
  Private ReadOnly SavedDataPath As String = OSCommon.DataPath
  Private ReadOnly SavedIniFn As String = CommonM.iniFn
  Private ReadOnly SavedIniFFn As String = CommonM.iniFFn
  Private ReadOnly SavedIniNdx As Short = CommonM.iniNdx
  Private ReadOnly SavedIniAR As String() = CommonM.IniAR
  Private ReadOnly SavedFormsAR As System.Windows.Forms.Form() = CommonM.FormsAR
  Private ReadOnly SavedCtlCollectionAR As Collection() = CommonM.CtlCollectionAR
  Private ReadOnly SavedFormsNdxAR As Short() = CommonM.FormsNdxAR
  Private Form As frmFTPSettings
  Private Answers As PromptAnswerer

  Public Sub New()
    Dir = Path.Combine(Path.GetTempPath(), "lvt-ftp-" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(Path.Combine(Dir, "CTL"))
    DataDir = Directory.CreateDirectory(Path.Combine(Dir, "Data")).FullName
    Dim sep As String = Path.DirectorySeparatorChar
    OSCommon.ProdPath = Dir & sep
    OSCommon.CTLPath = Path.Combine(Dir, "CTL") & sep
    OSCommon.DataPath = DataDir & sep
    CommonM.iniFn = "LanviTo.ini"
    CommonM.iniFFn = Path.Combine(Dir, CommonM.iniFn)
    ErrorMsgProcessing.CloseErrLog()
    CommonM.TheErrFn = ""
    CommonM.MyTesting = False
    CommonM.MyCommand = ""
    ErrorMsgProcessing.OpenErrLog("APPEND", True, True, "")
    aLanviToM.FormMain.optStopOnNone.Checked = True
    ' The server's folder: four meter files of the pattern and one file that is not.
    Dim svc As String = If(Environment.GetEnvironmentVariable("LANVITO_SVC_DIR"), "/tmp/lanvito-services")
    RemoteDir = Directory.CreateDirectory(Path.Combine(svc, "ftp", RemoteName)).FullName
    For Each fn As String In {"r1.csv", "r2.csv", "r3.csv", "r4.csv", "notes.txt"}
      File.WriteAllText(Path.Combine(RemoteDir, fn), "meters of " & fn)
    Next
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    If Answers IsNot Nothing Then Answers.Dispose()
    If Form IsNot Nothing Then Form.Dispose()
    ErrorMsgProcessing.CloseErrLog()
    CommonM.TheErrFn = ""
    OSCommon.ProdPath = SavedProdPath
    OSCommon.CTLPath = SavedCTLPath
    OSCommon.DataPath = SavedDataPath
    CommonM.iniFn = SavedIniFn
    CommonM.iniFFn = SavedIniFFn
    CommonM.iniNdx = SavedIniNdx
    CommonM.IniAR = SavedIniAR
    CommonM.FormsAR = SavedFormsAR
    CommonM.CtlCollectionAR = SavedCtlCollectionAR
    CommonM.FormsNdxAR = SavedFormsNdxAR
    Directory.Delete(RemoteDir, True)
    Directory.Delete(Dir, True)
  End Sub

  ''' <summary>The settings form as the program loads it: the ini section written as support sets
  ''' it up, the last-file line in FTPControls.ctl, then Logical_Form_Load on fresh form lists.</summary>
  Private Function LoadForm(ByVal pPassword As String, ByVal ParamArray pRules As String()) As frmFTPSettings
    Dim ini As New List(Of String) From {
      "[frmFTPSettings]",
      "txtFTPURL=ftp://127.0.0.1:2121",
      "txtFTPUser=lanvito",
      "txtFTPPw=" & pPassword,
      "txtFTPRemotePath=" & RemoteName,
      "txtFTPSourceSelectionExtension=csv",
      "chkFTPOverwrite=1",
      "optFTPDispRenameFileDont=False"}
    ini.AddRange(pRules)
    ini.Add("[]")
    File.WriteAllLines(CommonM.iniFFn, ini)
    ' The last file was Monday's: the Mon Wed Fri rule takes three files on a Monday (none on the
    ' picker's Tuesday). The modified-after date is a day ago.
    File.WriteAllLines(Path.Combine(Dir, "CTL", "FTPControls.ctl"), {"txtFTPLastFn=2026-12-14.csv", "dtpFTPLastFile=" & New Date(2026, 12, 15).ToShortDateString(),
      "dtpFTPSourceSelectionFromDateLast=" & Now.AddDays(-1).ToString("yyyy-MM-dd HH:mm:ss")})
    ReDim CommonM.CtlCollectionAR(2), CommonM.FormsAR(2), CommonM.FormsNdxAR(2)
    ReDim CommonM.IniAR(500)
    CommonM.iniNdx = 0
    Answers = New PromptAnswerer()
    Form = New frmFTPSettings()
    Assert.True(Form.Logical_Form_Load())
    Return Form
  End Function

  Private Function Remote() As String()
    Return Directory.GetFiles(RemoteDir).Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x).ToArray()
  End Function

  Private Function Local() As String()
    Return Directory.GetFiles(DataDir).Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x).ToArray()
  End Function

  <Fact>
  Public Sub DownloadAllBringsTheRuleCountIntoDataPathAndMarksThemDone()
    Dim f As frmFTPSettings = LoadForm("lanvito-ftp", "cboFTPSelectRule=Mon Wed Fri", "optFTPSourceSelectionFromNameIsDate=True",
                                            "optFTPDispRenameFileDone=True")
    Dim why As String = ""
    Assert.True(f.DoCmdDownloadAll(why), why & " " & f.lblMsg.Text & " " & String.Join(" | ", Answers.Seen))
    Assert.Empty(Answers.Seen)
    ' The pattern lists the four meter files; Monday's rule takes the first three of them.
    Dim listed As String() = f.lstFTPFileIn.Items.Cast(Of Object).Select(Function(x) x.ToString()).ToArray()
    Assert.Equal({"r1.csv", "r2.csv", "r3.csv", "r4.csv"}, listed.OrderBy(Function(x) x).ToArray())
    Dim taken As String() = listed.Take(3).OrderBy(Function(x) x).ToArray()
    Assert.Equal(taken, Local())
    For Each fn As String In taken
      Assert.Equal("meters of " & fn, File.ReadAllText(Path.Combine(DataDir, fn)))
    Next
    ' On the server the downloaded ones are renamed .DONE; the fourth and the other file stay.
    Dim expect As New List(Of String) From {listed(3), "notes.txt"}
    expect.AddRange(taken.Select(Function(x) x & ".DONE"))
    Assert.Equal(expect.OrderBy(Function(x) x).ToArray(), Remote())
  End Sub

  <Fact>
  Public Sub BlankRuleTakesEveryFileChangedAfterTheDateAndDeletesThem()
    File.SetLastWriteTime(Path.Combine(RemoteDir, "r1.csv"), Now.AddDays(-3))
    Dim f As frmFTPSettings = LoadForm("lanvito-ftp", "optFTPSourceSelectionFromNeither=False", "optFTPSourceSelectionFromDateLast=True",
                                       "optFTPDispDeleteFile=True")
    ' The blank first item of the rule list: no rule.
    f.cboFTPSelectRule.SelectedIndex = 0
    Dim why As String = ""
    Assert.True(f.DoCmdDownloadAll(why), why & " " & f.lblMsg.Text & " " & String.Join(" | ", Answers.Seen))
    Assert.Empty(Answers.Seen)
    Assert.Equal({"r2.csv", "r3.csv", "r4.csv"}, Local())
    Assert.Equal({"notes.txt", "r1.csv"}, Remote())
  End Sub

  ''' <summary>/DOWNLOAD_ALL runs the main window's "FTP download only" once the load has
  ''' finished (the argument pass after MainComplete), not during the load's first pass.</summary>
  <Fact>
  Public Sub DownloadAllOnTheCommandLineDownloadsOnceLoaded()
    Dim f As frmFTPSettings = LoadForm("lanvito-ftp", "optFTPSourceSelectionFromNeither=False", "optFTPSourceSelectionFromDateLast=True",
                                       "optFTPDispDeleteFile=True")
    f.cboFTPSelectRule.SelectedIndex = 0
    Dim main As frmMain = aLanviToM.FormMain
    Dim savedForm As frmFTPSettings = aLanviToM.FormFTPSettings
    Dim savedComplete As Boolean = CommonM.MainComplete
    aLanviToM.FormFTPSettings = f
    main.cmdFTPDownloadOnly.Enabled = True ' as the load leaves it with an FTP address, user and password
    CommonM.MyCommand = "/DOWNLOAD_ALL"
    CommonM.ArgAR = Split(CommonM.MyCommand, "/")
    CommonM.ArgCnt = UBound(CommonM.ArgAR)
    Try
      CommonM.MainComplete = False
      Assert.True(aLanviToM.DoCommandArgs())
      Assert.Empty(Local())
      CommonM.MainComplete = True
      Assert.True(aLanviToM.DoCommandArgs(True))
      Assert.Equal({"r1.csv", "r2.csv", "r3.csv", "r4.csv"}, Local())
      Assert.Equal({"notes.txt"}, Remote())
      Assert.Empty(Answers.Seen)
    Finally
      CommonM.MyCommand = ""
      CommonM.ArgAR = Split("", "/")
      CommonM.ArgCnt = 0
      CommonM.MainComplete = savedComplete
      main.cmdFTPDownloadOnly.Enabled = False
      aLanviToM.FormFTPSettings = savedForm
    End Try
  End Sub

  ''' <summary>Edit > FTP Settings opens the program's own form, usable (its own testing mark leaves
  ''' only its testing controls off); its Close saves it with the program's settings.</summary>
  <Fact>
  Public Sub EditMenuOpensTheSettingsUsableAndCloseSavesThem()
    LoadForm("lanvito-ftp").Dispose()
    ' The form lists as the start-up gathers them; the FTP form joins when the menu loads it.
    ReDim CommonM.CtlCollectionAR(2), CommonM.FormsAR(2), CommonM.FormsNdxAR(2)
    For Each frm As System.Windows.Forms.Form In New System.Windows.Forms.Form() {aLanviToM.FormMain, LanviTo.My.MyProject.Forms.frmInternal, aLanviToM.FormSettingsBase, aLanviToM.FormSettings}
      CommonM.CreateCtlCollection(frm, -3)
    Next
    CommonM.iniNdx = 0
    CommonM.thisPV = 7
    ' The program's form as a start leaves it: loaded by the menu, not yet shown.
    LanviTo.My.MyProject.Forms.frmFTPSettings = Nothing
    Dim f As frmFTPSettings = LanviTo.My.MyProject.Forms.frmFTPSettings
    aLanviToM.FormFTPSettings = f
    Dim usable As Boolean
    AddHandler f.Shown, Sub()
                          usable = f.Enabled AndAlso f.cmdDownloadAll.Enabled
                          f.txtFTPUser.Text = "billing"
                          f.cmdClose.PerformClick()
                        End Sub
    Try
      aLanviToM.FormMain.mnuFTPSettings.PerformClick()
      Assert.True(usable)
      Assert.Contains("txtFTPUser=billing", File.ReadAllLines(CommonM.iniFFn))
    Finally
      LanviTo.My.MyProject.Forms.frmFTPSettings = Nothing
      aLanviToM.FormFTPSettings = LanviTo.My.MyProject.Forms.frmFTPSettings
    End Try
  End Sub

  <Fact>
  Public Sub WrongPasswordDownloadsNothingAndSaysWhy()
    Dim f As frmFTPSettings = LoadForm("not-the-password", "optFTPDispRenameFileDone=True")
    Dim why As String = ""
    Assert.False(f.DoCmdDownloadAll(why))
    Assert.Empty(Answers.Seen)
    Assert.StartsWith("No directory FTP listing of ", why)
    Assert.Contains("530", why)
    Assert.StartsWith("No Files to download No directory", f.lblMsg.Text)
    Assert.Empty(Local())
    Assert.Equal({"notes.txt", "r1.csv", "r2.csv", "r3.csv", "r4.csv"}, Remote())
  End Sub
End Class
