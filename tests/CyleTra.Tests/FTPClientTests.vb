' Runs against the FTP server that tests/services.sh starts: 127.0.0.1:2121 writes Unix-style
' LIST lines, 127.0.0.1:2122 DOS-style ones; both serve $LANVITO_SVC_DIR/ftp.
Public Class FTPClientTests
  Implements IDisposable
  Const URL As String = "ftp://127.0.0.1:2121"
  Const URLDOS As String = "ftp://127.0.0.1:2122/"
  Const USR As String = "lanvito"
  Const PW As String = "lanvito-ftp"

  ''' <summary>
  ''' Each test gets its own server folder and local folder, named "t" plus eight hex digits of a
  ''' new GUID, so files that one test renames, deletes or uploads never show up in another test.
  ''' </summary>
  Private ReadOnly remoteName As String = "t" & Guid.NewGuid().ToString("N").Substring(0, 8)
  Private ReadOnly remoteDir As String
  Private ReadOnly localDir As String

  Public Sub New()
    ' When LANVITO_SVC_DIR is unset this falls back to /tmp/lanvito-services, which must be the
    ' same root the servers on both ports serve.
    Dim svc As String = If(Environment.GetEnvironmentVariable("LANVITO_SVC_DIR"), "/tmp/lanvito-services")
    remoteDir = Path.Combine(svc, "ftp", remoteName)
    ' sub.csv is a directory whose name matches the csv pattern, so the listing tests can check
    ' that directories are never returned as files.
    Directory.CreateDirectory(Path.Combine(remoteDir, "sub.csv"))
    For Each fn As String In {"a.csv", "b.CSV", "c.txt"}
      ' Each file holds "data of " plus its own name, so a downloaded copy shows which remote file
      ' it came from.
      File.WriteAllText(Path.Combine(remoteDir, fn), "data of " & fn)
    Next
    ' The trailing separator lets the tests build local paths by plain concatenation, such as
    ' localDir & "a.csv".
    localDir = Path.Combine(Path.GetTempPath(), "cyletra_" & remoteName) & Path.DirectorySeparatorChar
    Directory.CreateDirectory(localDir)
  End Sub

  ''' <summary>
  ''' Dispose runs after each test and deletes both trees recursively, including files the test
  ''' renamed or uploaded.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    Directory.Delete(remoteDir, True)
    Directory.Delete(localDir, True)
  End Sub

  Private Function Remote(ByVal pName As String) As String
    Return Path.Combine(remoteDir, pName)
  End Function

  <Fact>
  Public Sub FTPClient_ListsWithPattern_ThenANewClientDownloadsFromThatFolder()
    Dim reason As String = Nothing
    Dim lister As New CyleTra.FTPClient(URL, USR, PW, True)
    Dim folder As CyleTra.FTPdirectory = lister.ListDirectoryDetail(remoteName, reason)
    Assert.NotNull(folder)
    ' Pattern "csv" matches a.csv and b.CSV in either case and leaves out c.txt and the sub.csv
    ' directory; Nothing means no date filter.
    Dim names As List(Of String) = folder.GetFiles("csv", Nothing, "").Select(Function(f) f.Filename).OrderBy(Function(n) n).ToList()
    Assert.Equal({"a.csv", "b.CSV"}, names)

    ' As the form does: a new client, bare names and no folder.
    Dim dl As New CyleTra.FTPClient(URL, USR, PW, True)
    ' Neither this client nor its arguments name remoteName, yet the files are expected there, so
    ' the folder from the first client's listing has to carry over.
    Assert.True(dl.DownloadFiles(names.ToArray(), Nothing, localDir, True, Nothing, reason), reason)
    Assert.Equal("data of a.csv", File.ReadAllText(localDir & "a.csv"))
    Assert.Equal("data of b.CSV", File.ReadAllText(localDir & "b.CSV"))
  End Sub

  <Fact>
  Public Sub FTPdirectory_GetFiles_KeepsOnlyFilesModifiedAfter()
    ' a.csv is set three days back and the cutoff is one day back, so only b.CSV and c.txt pass; a
    ' cutoff that does not parse gives Nothing, not an empty list.
    File.SetLastWriteTime(Remote("a.csv"), Now.AddDays(-3))
    Dim folder As CyleTra.FTPdirectory = New CyleTra.FTPClient(URL, USR, PW, True).ListDirectoryDetail(remoteName, Nothing)
    Dim files As List(Of CyleTra.FTPfileInfo) = folder.GetFiles("*", Now.AddDays(-1).ToString("yyyy-MM-dd HH:mm:ss"), "")
    Assert.Equal({"b.CSV", "c.txt"}, files.Select(Function(f) f.Filename).OrderBy(Function(n) n).ToArray())
    Assert.Null(folder.GetFiles("*", "not a date", ""))
  End Sub

  <Fact>
  Public Sub FTPClient_DownloadFiles_KeepsExistingLocalFileUnlessOverwrite()
    ' With overwrite False the call still returns True, keeps "local" and names c.txt in reason;
    ' with True the remote content replaces it.
    File.WriteAllText(localDir & "c.txt", "local")
    Dim reason As String = Nothing
    Dim cl As New CyleTra.FTPClient(URL, USR, PW, True)
    Assert.True(cl.DownloadFiles({"c.txt"}, remoteName, localDir, False, Nothing, reason))
    Assert.Equal("local", File.ReadAllText(localDir & "c.txt"))
    Assert.Contains("c.txt", reason)
    Assert.True(cl.DownloadFiles({"c.txt"}, remoteName, localDir, True, Nothing, reason))
    Assert.Equal("data of c.txt", File.ReadAllText(localDir & "c.txt"))
  End Sub

  <Fact>
  Public Sub FTPClient_RenameAndDelete_ActInTheListedFolder()
    ' Rename and delete take bare names and are expected to act in the folder listed by this other
    ' client; deleting b.CSV a second time fails and names it in reason.
    Assert.NotNull(New CyleTra.FTPClient(URL, USR, PW, True).ListDirectoryDetail(remoteName, Nothing))
    Dim cl As New CyleTra.FTPClient(URL, USR, PW, True)
    Dim reason As String = Nothing
    Assert.True(cl.FtpRename("a.csv", "a.csv.DONE", reason), reason)
    Assert.True(cl.FtpDelete("b.CSV", reason), reason)
    Assert.True(File.Exists(Remote("a.csv.DONE")))
    Assert.False(File.Exists(Remote("a.csv")))
    Assert.False(File.Exists(Remote("b.CSV")))
    Assert.False(cl.FtpDelete("b.CSV", reason))
    Assert.Contains("b.CSV", reason)
  End Sub

  <Fact>
  Public Sub WrongPassword_GivesFalseWithAReason()
    Dim reason As String = Nothing
    Assert.Null(New CyleTra.FTPClient(URL, USR, "wrong", True).ListDirectoryDetail(remoteName, reason))
    ' 530 is the FTP reply for a refused login.
    Assert.Contains("530", reason)

    Dim ftp As New AaaTeXFTPClass.FTPClass With {.URLBase = URL & "/" & remoteName & "/", .UserName = USR, .Password = "wrong", .DoingWindowsNot = True}
    reason = Nothing
    Assert.False(ftp.GetFiles(New List(Of String), Nothing, reason, True, False, Nothing))
    Assert.Contains("530", reason)
  End Sub

  <Fact>
  Public Sub FTPClass_ListsDownloadsRenamesDeletesAndUploads()
    Dim ftp As New AaaTeXFTPClass.FTPClass
    ftp.URLBase = URL & "/" & remoteName & "/"
    ftp.UserName = USR
    ftp.Password = PW
    ftp.DoingWindowsNot = True
    Dim reason As String = Nothing

    Dim names As New List(Of String)
    Assert.True(ftp.GetFiles(names, Nothing, reason, True, False, Nothing), reason)
    Assert.Equal({"a.csv", "b.CSV", "c.txt"}, names.OrderBy(Function(n) n).ToArray())
    Assert.Equal({"sub.csv"}, ftp.GetDirectories(Nothing, reason, True).ToArray())

    ' Here the single-name arguments are Nothing and the parallel arrays give the remote names and
    ' local paths; the single-name form for a missing file returns False and leaves no local file.
    Assert.True(ftp.Download(Nothing, Nothing, {"a.csv", "c.txt"}, {localDir & "a.csv", localDir & "c.txt"}, reason), reason)
    Assert.Equal("data of c.txt", File.ReadAllText(localDir & "c.txt"))
    Assert.False(ftp.Download("missing.txt", localDir & "missing.txt", Nothing, Nothing, reason))
    Assert.False(File.Exists(localDir & "missing.txt"))

    Assert.True(ftp.Rename("a.csv", "a.csv.done", reason, False, True), reason)
    Assert.True(ftp.Delete("b.CSV", False, reason), reason)
    Assert.True(ftp.Upload("up.txt", localDir & "c.txt", reason), reason)
    ' After the calls above, a.csv has become a.csv.done, b.CSV is gone and up.txt is a copy of
    ' the downloaded c.txt.
    Assert.Equal({"a.csv.done", "c.txt", "sub.csv", "up.txt"}, Directory.GetFileSystemEntries(remoteDir).Select(Function(p) Path.GetFileName(p)).OrderBy(Function(n) n).ToArray())
    Assert.Equal("data of c.txt", File.ReadAllText(Remote("up.txt")))
  End Sub

  <Fact>
  Public Sub FTPClass_DoingWindowsNot_ChoosesTheListingStyle()
    ' DoingWindowsNot False selects DOS-style parsing, which matches the server on port 2122.
    Dim ftp As New AaaTeXFTPClass.FTPClass With {.URLBase = URLDOS & remoteName & "/", .UserName = USR, .Password = PW, .DoingWindowsNot = False}
    Dim reason As String = Nothing
    Dim names As New List(Of String)
    Assert.True(ftp.GetFiles(names, "*.csv", reason, True, False, Nothing), reason)
    Assert.Equal({"a.csv", "b.CSV"}, names.OrderBy(Function(n) n).ToArray())
    Assert.Equal({"sub.csv"}, ftp.GetDirectories(Nothing, reason, True).ToArray())

    ' DOS-style expected from a server writing Unix-style lines: the listing fails.
    ftp.URLBase = URL & "/" & remoteName & "/"
    ' On a parse failure the result is not empty: its first item is "" and reason says DOS-style.
    Dim dirs As List(Of String) = ftp.GetDirectories(Nothing, reason, True)
    Assert.Equal("", dirs(0))
    Assert.Contains("DOS-style", reason)
  End Sub
End Class
