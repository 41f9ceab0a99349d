Imports LanviTo

' Start-up overrides (LanviTo.SYS), the command line, done-file tracking and the licence
' disabling of Go, through the program's own routines.
<Collection("ProgramState")>
Public Class WiringTests
  Implements IDisposable

  ''' <summary>
  ''' Each test instance gets its own uniquely named temp folder, which Dispose deletes with
  ''' everything in it.
  ''' </summary>
  Private ReadOnly Dir As String
  ''' <summary>
  ''' These four values are read when the fields initialise, before the constructor body runs, so
  ''' Dispose can put back the shared OSCommon paths the tests overwrite.
  ''' </summary>
  Private ReadOnly SavedProdPath As String = OSCommon.ProdPath
  Private ReadOnly SavedDebugPath As String = OSCommon.DebugPath
  Private ReadOnly SavedCTLPath As String = OSCommon.CTLPath
  Private ReadOnly SavedExePath As String = OSCommon.LorveTorProdExePath

  Public Sub New()
    Dir = Path.Combine(Path.GetTempPath(), "lvt-wiring-" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(Dir)
    CommonM.MyTesting = False
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    OSCommon.ProdPath = SavedProdPath
    OSCommon.DebugPath = SavedDebugPath
    OSCommon.CTLPath = SavedCTLPath
    OSCommon.LorveTorProdExePath = SavedExePath
    ' The server flag and WFParmThere are reset to False rather than to values saved beforehand.
    OSCommon.SystemIsServerBol = False
    OSCommon.WFParmThere = False
    Directory.Delete(Dir, True)
  End Sub

  <Fact>
  Public Sub EveryLanviToSysLineIsApplied()
    Dim wf As String = Directory.CreateDirectory(Path.Combine(Dir, "work")).FullName
    Dim df As String = Directory.CreateDirectory(Path.Combine(Dir, "debug")).FullName
    ' The exe path points at a "noexe" folder that the test never creates.
    OSCommon.LorveTorProdExePath = Path.Combine(Dir, "noexe") & Path.DirectorySeparatorChar
    OSCommon.ProdPath = Dir & Path.DirectorySeparatorChar
    OSCommon.osProductName = "Test"
    ' The file ends in a blank line, which must not stop the lines before it being applied.
    File.WriteAllText(Path.Combine(Dir, "LanviTo.SYS"), "WF=" & wf & vbCrLf & "DF=" & df & vbCrLf & vbCrLf)

    ' The SYS file is written in the old ProdPath; once both lines apply, ProdPath becomes wf and
    ' DebugPath becomes df, each given a trailing separator by SlashAdd.
    Assert.True(OSCommon.OSServerChecks())
    Assert.Equal(VB6CommonM.SlashAdd(wf), OSCommon.ProdPath)
    Assert.Equal(VB6CommonM.SlashAdd(df), OSCommon.DebugPath)
  End Sub

  <Fact>
  Public Sub ServerSwitchOnTheCommandLineIsAccepted()
    ' "/SERVER" is taken by Main; the argument pass must neither end the program nor drop the
    ' words after it.
    CommonM.MyCommand = "/SERVER/CLOSE"
    ' Splitting "/SERVER/CLOSE" on "/" gives {"", "SERVER", "CLOSE"}, so ArgCnt becomes UBound =
    ' 2.
    CommonM.ArgAR = Split(CommonM.MyCommand, "/")
    CommonM.ArgCnt = UBound(CommonM.ArgAR)
    CommonM.CloseDownWhenDoneBol = False
    Try
      Assert.True(aLanviToM.DoCommandArgs(True))
      ' The CLOSE word after SERVER must still be processed, which shows up as the close-down flag
      ' being set.
      Assert.True(CommonM.CloseDownWhenDoneBol)
    Finally
      ' CommonM is shared by the whole collection, so the command and flag are cleared even when
      ' an assert fails.
      CommonM.MyCommand = ""
      CommonM.CloseDownWhenDoneBol = False
    End Try
  End Sub

  <Fact>
  Public Sub ImportedFileIsRecordedInTheCtlFolderAndReadBack()
    OSCommon.CTLPath = Dir & Path.DirectorySeparatorChar
    DoneControl.MarkDoneInActiveBol = False
    ' Clearing the array makes GetDoneArray load it afresh from the CTL folder.
    DoneControl.FileNameDoneFFnAR = Nothing
    Assert.True(DoneControl.GetDoneArray(100, ""))
    Assert.True(DoneControl.FileNameMarkDone("March.xlsx", "OK", "", "Harbor Office Supply"))
    Assert.True(DoneControl.WriteDoneArray())
    Assert.True(DoneControl.FileNameMarkDone("April.xlsx", "OK", "", "Harbor Office Supply"))
    ' After the second write, both FileDone.ctl and a FileDone.ctl.OLD copy are expected to exist.
    Assert.True(DoneControl.WriteDoneArray())
    Assert.True(File.Exists(Path.Combine(Dir, "FileDone.ctl")))
    Assert.True(File.Exists(Path.Combine(Dir, "FileDone.ctl.OLD")))

    ' Dropping the in-memory array before reloading means the company name found next must come
    ' from the file on disk.
    DoneControl.FileNameDoneFFnAR = Nothing
    Assert.True(DoneControl.GetDoneArray(100, ""))
    Dim dt As Date, st As String = "", msg As String = "", comp As String = ""
    Assert.True(DoneControl.FileNameIsItDone("April.xlsx", dt, st, msg, comp))
    Assert.Equal("Harbor Office Supply", comp)
  End Sub

  <Fact>
  Public Sub GoStaysOffWhileLicenceChecksDisabledTheControls()
    Dim f As frmMain = aLanviToM.FormMain
    aLanviToM.DisableCtls = True
    Try
      ' With DisableCtls set, SetCtls(True) is expected to keep Go off but still enable Save
      ' Settings.
      CommonM.SetCtls(True)
      Assert.False(f.cmdGo.Enabled)
      Assert.True(f.cmdSaveSettings.Enabled)
    Finally
      aLanviToM.DisableCtls = False
    End Try
    ' Once the flag is cleared, the same call turns Go back on.
    CommonM.SetCtls(True)
    Assert.True(f.cmdGo.Enabled)
  End Sub

  <Fact>
  Public Sub FolderMonitoringImportsNothingWhileLicenceChecksDisabledTheControls()
    Dim f As frmMain = aLanviToM.FormMain
    ' DoFolderMonitor is a private instance method, so it is found and invoked through reflection
    ' and its result cast to Boolean.
    Dim monitor As Reflection.MethodInfo = GetType(frmMain).GetMethod("DoFolderMonitor", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
    Dim savedComplete As Boolean = CommonM.MainComplete
    aLanviToM.DisableCtls = True
    CommonM.MainComplete = True
    ' Selection is cleared first so that any selected item afterwards could only have come from
    ' the monitor.
    f.filInput.ClearSelected()
    Try
      ' False ends the monitoring tick loop before any file is selected for import.
      Assert.False(CBool(monitor.Invoke(f, Nothing)))
      Assert.Equal(0, f.filInput.SelectedItems.Count)
    Finally
      aLanviToM.DisableCtls = False
      CommonM.MainComplete = savedComplete
    End Try
  End Sub

  <Fact>
  Public Sub SerializedArrayKeepsEachElementInItsOwnRow()
    ' A serialized array's elements land one per row: the key in slot 1, its value in slot 2.
    Dim complex As Object = Nothing, simple As Object = Nothing
    Assert.True(CommonM.ParsePHPArray("a:2:{i:0;s:5:""hello"";i:1;s:5:""world"";}", complex, simple))
    ' The result is indexed (row, slot); keys come back as the strings "0" and "1", not integers.
    Assert.Equal(New Object() {"0", "hello", "1", "world"}, New Object() {complex(0, 1), complex(0, 2), complex(1, 1), complex(1, 2)})
  End Sub
End Class
