Imports System.Text
Imports LanviTo

' Jobs that run through the VB6 file list box (frmMain.filFind) and the Scripting runtime's
' FileSystemObject/TextStream (CommonM.SysFileObj).
<Collection("ProgramState")>
Public Class VB6ScriptingTests
  Implements IDisposable

  Private ReadOnly Dir As String
  Private ReadOnly OldProdPath As String
  Private ReadOnly OldNoDebugging As Boolean

  Public Sub New()
    Dir = Path.Combine(Path.GetTempPath(), "lvt-vb6-" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(Dir)
    OldProdPath = OSCommon.ProdPath
    OldNoDebugging = CommonM.NoDebugging
    CommonM.NoDebugging = True
    ' Startup housekeeping makes SysFileObj with CreateObject("Scripting.FileSystemObject").
    aLanviToM.HouseKeeper()
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    OSCommon.ProdPath = OldProdPath
    CommonM.NoDebugging = OldNoDebugging
    Directory.Delete(Dir, True)
  End Sub

  ' Housekeeping of old logs: the folder is listed through frmMain's file list box with the
  ' pattern, and only matching files last written more than pDays ago are deleted.
  <Fact>
  Public Sub DeleteOldFiles_DeletesOnlyOldFilesMatchingThePattern()
    Dim oldLog As String = Path.Combine(Dir, "run_1.log"), newLog As String = Path.Combine(Dir, "run_2.log")
    Dim oldOther As String = Path.Combine(Dir, "keep.txt")
    For Each f As String In {oldLog, newLog, oldOther}
      File.WriteAllText(f, "x")
    Next
    File.SetLastWriteTime(oldLog, Now.AddDays(-20))
    File.SetLastWriteTime(oldOther, Now.AddDays(-20))

    Dim deleted As Integer, inFolder As Integer, reason As String = ""
    Dim ok As Boolean = CommonM.DeleteOldFiles(pPath:=Dir, pFn:="run_*.log", pDays:=7,
      pOutFilesDeleted:=deleted, pOutFilesInFolder:=inFolder, pOutReason:=reason)

    Assert.True(ok, reason)
    Assert.Equal(2, inFolder)
    Assert.Equal(1, deleted)
    Assert.False(File.Exists(oldLog))
    Assert.True(File.Exists(newLog))
    Assert.True(File.Exists(oldOther))
  End Sub

  ' The replacement table ReplaceChars2Norm.dat is an ANSI text file read with the
  ' FileSystemObject; its pairs then turn special letters into plain ones.
  <Fact>
  Public Sub LoadReplaceCharsDat_ReadsAnsiTableFromProdPath()
    OSCommon.ProdPath = Dir & Path.DirectorySeparatorChar
    File.WriteAllBytes(Path.Combine(Dir, "ReplaceChars2Norm.dat"), Encoding.GetEncoding(1252).GetBytes("é,e" & vbCrLf & "ñ,n"))

    CommonCharReplace.LoadReplaceCharsDat()

    Assert.Equal("Senor Cafe", CommonCharReplace.ReplaceChars2Norm("Señor Café"))
  End Sub

  ' A table file ending in a line break reads one empty entry more, an odd count: the table is
  ' dropped, and the curly quotes still become plain ones while plain quotes stay as they are.
  <Fact>
  Public Sub LoadReplaceCharsDat_TableWithOddEntriesStillStraightensCurlyQuotes()
    OSCommon.ProdPath = Dir & Path.DirectorySeparatorChar
    File.WriteAllBytes(Path.Combine(Dir, "ReplaceChars2Norm.dat"), Encoding.GetEncoding(1252).GetBytes("é,e" & vbCrLf & "ñ,n" & vbCrLf))

    CommonCharReplace.LoadReplaceCharsDat()

    Assert.Equal("Say ""hi"" and ""bye""", CommonCharReplace.ReplaceChars2Norm("Say ""hi"" and " & Chr(147) & "bye" & Chr(148)))
  End Sub

End Class
