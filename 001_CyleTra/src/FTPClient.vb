Imports System.IO
Imports System.Net

''' <summary>
''' FTP client of the settings form (FtpWebRequest, passive, binary): lists a remote folder,
''' then downloads, renames and deletes in the folder last listed.
''' </summary>
Public Class FTPClient
  Private mURL As String
  Private mUser As String
  Private mPassword As String
  Private mDoingWindowsNot As Boolean

  ' The form lists with one client and downloads, renames and deletes through others that are
  ' given bare names, so the folder last listed is kept per server and user for the next client.
  Private Shared LastListed As New Dictionary(Of String, String)
  Private Shared ReadOnly LastListedLock As New Object

  ''' <summary>The remote folder, relative to the URL: "" or "dir/sub/".</summary>
  Friend RemoteFolder As String = ""

  ''' <summary>
  ''' pURL is "ftp://host[:port][/folder]" ("ftp://" is added when missing). pDoingWindowsNot: the
  ''' server writes Unix-style LIST lines (True) or DOS-style ones (False).
  ''' </summary>
  Public Sub New(ByVal pURL As String, ByVal pUserName As String, ByVal pPassword As String, ByVal pDoingWindowsNot As Boolean)
    mURL = Trim(pURL)
    If mURL.IndexOf("://") < 0 Then mURL = "ftp://" & mURL
    mURL = slashAddBack(mURL, "/")
    mUser = pUserName
    mPassword = pPassword
    mDoingWindowsNot = pDoingWindowsNot
    SyncLock LastListedLock
      If LastListed.ContainsKey(ListKey()) Then RemoteFolder = LastListed(ListKey())
    End SyncLock
  End Sub

  Private Function ListKey() As String
    Return LCase(mURL) & "|" & mUser
  End Function

  Private Shared Function FolderOf(ByVal pDir As String) As String
    Dim fld As String = Trim(pDir).Replace("\", "/").TrimStart("/"c)
    If fld <> "" Then fld = slashAddBack(fld, "/")
    Return fld
  End Function

  Private Function NewRequest(ByVal pPath As String, ByVal pMethod As String, Optional ByVal pBinary As Boolean = True) As FtpWebRequest
    Dim req As FtpWebRequest = CType(WebRequest.Create(mURL & pPath), FtpWebRequest)
    req.Method = pMethod
    req.Credentials = New NetworkCredential(mUser, mPassword)
    req.UsePassive = True
    req.UseBinary = pBinary
    req.KeepAlive = False
    req.Timeout = 30000
    Return req
  End Function

  Private Shared Function FailText(ByVal pWhat As String, ByVal ex As Exception) As String
    Dim we As WebException = TryCast(ex, WebException)
    If we IsNot Nothing AndAlso TypeOf we.Response Is FtpWebResponse Then
      Return pWhat & " failed: " & Trim(CType(we.Response, FtpWebResponse).StatusDescription)
    End If
    Return pWhat & " failed: " & ex.Message
  End Function

  ''' <summary>
  ''' Lists pDir (relative to the URL; blank is the URL's folder). Nothing on failure, with the
  ''' reason in pOutReason. On success pDir becomes the folder the later jobs act in.
  ''' </summary>
  Public Function ListDirectoryDetail(ByVal pDir As String, Optional ByRef pOutReason As String = Nothing,
                                      Optional ByVal pBinaryMode As Boolean = True) As FTPdirectory
    Dim fld As String = FolderOf(pDir)
    Dim lines As New List(Of String)
    Try
      Using resp As FtpWebResponse = CType(NewRequest(fld, WebRequestMethods.Ftp.ListDirectoryDetails, pBinaryMode).GetResponse(), FtpWebResponse),
            rd As New StreamReader(resp.GetResponseStream())
        Do While Not rd.EndOfStream
          lines.Add(rd.ReadLine())
        Loop
      End Using
    Catch ex As Exception
      pOutReason = FailText("FTP listing of " & mURL & fld, ex)
      Return Nothing
    End Try

    Dim dir As New FTPdirectory
    If Not dir.Load(lines, mDoingWindowsNot, pOutReason) Then Return Nothing
    RemoteFolder = fld
    SyncLock LastListedLock
      LastListed(ListKey()) = fld
    End SyncLock
    Return dir
  End Function

  ''' <summary>
  ''' Downloads pNames from pRemoteDir (Nothing: the folder last listed) into pLocalDir. An
  ''' existing local file is kept, and named in pOutReason, unless pOverwrite. False at the first
  ''' failure, with the reason.
  ''' </summary>
  Public Function DownloadFiles(ByVal pNames() As String, ByVal pRemoteDir As String, ByVal pLocalDir As String,
                                ByVal pOverwrite As Boolean, Optional ByVal pNotUsed As Object = Nothing,
                                Optional ByRef pOutReason As String = Nothing) As Boolean
    Dim fld As String = RemoteFolder
    If pRemoteDir IsNot Nothing Then fld = FolderOf(pRemoteDir)
    If Not (pLocalDir.EndsWith("\") Or pLocalDir.EndsWith("/")) Then pLocalDir = slashAddBack(pLocalDir, Path.DirectorySeparatorChar)
    Dim kept As String = Nothing
    For Each fn As String In pNames
      If Trim(fn) = "" Then Continue For
      If File.Exists(pLocalDir & fn) And Not pOverwrite Then
        kept &= IIf(kept = "", "", ", ") & fn
        Continue For
      End If
      If Not DownloadFile(fld & fn, pLocalDir & fn, pOutReason) Then Return False
    Next
    If kept <> "" Then pOutReason = "Not overwritten: " & kept
    Return True
  End Function

  ''' <summary>Downloads pRemotePath (relative to the URL) to pLocalFile, replacing it.</summary>
  Friend Function DownloadFile(ByVal pRemotePath As String, ByVal pLocalFile As String, ByRef pOutReason As String) As Boolean
    Dim tmp As String = pLocalFile & ".part"
    Try
      Using resp As FtpWebResponse = CType(NewRequest(pRemotePath, WebRequestMethods.Ftp.DownloadFile).GetResponse(), FtpWebResponse),
            src As Stream = resp.GetResponseStream(),
            dst As New FileStream(tmp, FileMode.Create)
        src.CopyTo(dst)
      End Using
      If File.Exists(pLocalFile) Then File.Delete(pLocalFile)
      File.Move(tmp, pLocalFile)
      Return True
    Catch ex As Exception
      If File.Exists(tmp) Then File.Delete(tmp)
      pOutReason = FailText("FTP download of " & pRemotePath, ex)
      Return False
    End Try
  End Function

  ''' <summary>Uploads pLocalFile to pRemotePath (relative to the URL).</summary>
  Friend Function UploadFile(ByVal pRemotePath As String, ByVal pLocalFile As String, ByRef pOutReason As String) As Boolean
    Try
      Dim req As FtpWebRequest = NewRequest(pRemotePath, WebRequestMethods.Ftp.UploadFile)
      Using src As New FileStream(pLocalFile, FileMode.Open, FileAccess.Read), dst As Stream = req.GetRequestStream()
        src.CopyTo(dst)
      End Using
      req.GetResponse().Close()
      Return True
    Catch ex As Exception
      pOutReason = FailText("FTP upload of " & pRemotePath, ex)
      Return False
    End Try
  End Function

  ''' <summary>Deletes pName in the folder last listed.</summary>
  Public Function FtpDelete(ByVal pName As String, Optional ByRef pOutReason As String = Nothing) As Boolean
    Return Command(RemoteFolder & pName, WebRequestMethods.Ftp.DeleteFile, Nothing, "FTP delete of ", pOutReason)
  End Function

  ''' <summary>Renames pOldName to pNewName, both in the folder last listed.</summary>
  Public Function FtpRename(ByVal pOldName As String, ByVal pNewName As String, Optional ByRef pOutReason As String = Nothing) As Boolean
    Return Command(RemoteFolder & pOldName, WebRequestMethods.Ftp.Rename, pNewName, "FTP rename of ", pOutReason)
  End Function

  ''' <summary>A command with no data: delete or rename (pRenameTo) pRemotePath.</summary>
  Friend Function Command(ByVal pRemotePath As String, ByVal pMethod As String, ByVal pRenameTo As String,
                          ByVal pWhat As String, ByRef pOutReason As String) As Boolean
    Try
      Dim req As FtpWebRequest = NewRequest(pRemotePath, pMethod)
      If pRenameTo IsNot Nothing Then req.RenameTo = pRenameTo
      req.GetResponse().Close()
      Return True
    Catch ex As Exception
      pOutReason = FailText(pWhat & pRemotePath, ex)
      Return False
    End Try
  End Function
End Class
