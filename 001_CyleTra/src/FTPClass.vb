Namespace Global.AaaTeXFTPClass

  ''' <summary>
  ''' The settings form's other FTP object: every job acts in the folder of URLBase and is handed
  ''' on to CyleTra.FTPClient. DoingWindowsNot: the server writes Unix-style LIST lines.
  ''' </summary>
  Public Class FTPClass
    Public Property URLBase As String
    Public Property UserName As String
    Public Property Password As String
    Public Property DoingWindowsNot As Boolean

    Private Function Client() As CyleTra.FTPClient
      Dim cl As New CyleTra.FTPClient(URLBase, UserName, Password, DoingWindowsNot)
      cl.RemoteFolder = ""
      Return cl
    End Function

    ''' <summary>
    ''' Downloads pRemote to pLocal, or each pRemoteNames(i) to pLocalNames(i) when pRemote is
    ''' Nothing. False at the first failure, with the reason.
    ''' </summary>
    Public Function Download(ByVal pRemote As String, ByVal pLocal As String, ByVal pRemoteNames() As String,
                             ByVal pLocalNames() As String, Optional ByRef pOutReason As String = Nothing) As Boolean
      Dim cl As CyleTra.FTPClient = Client()
      If pRemote IsNot Nothing Then Return cl.DownloadFile(pRemote, pLocal, pOutReason)
      If pRemoteNames Is Nothing OrElse pLocalNames Is Nothing Then
        pOutReason = "FTP download: no file names given"
        Return False
      End If
      For i As Integer = 0 To UBound(pRemoteNames)
        If Trim(pRemoteNames(i)) = "" Then Continue For
        If Not cl.DownloadFile(pRemoteNames(i), pLocalNames(i), pOutReason) Then Return False
      Next
      Return True
    End Function

    ''' <summary>Uploads the local file pLocal as pRemote.</summary>
    Public Function Upload(ByVal pRemote As String, ByVal pLocal As String, Optional ByRef pOutReason As String = Nothing) As Boolean
      If Trim(pRemote) = "" OrElse Trim(pLocal) = "" Then
        pOutReason = "FTP upload: no file names given"
        Return False
      End If
      Return Client().UploadFile(pRemote, pLocal, pOutReason)
    End Function

    ''' <summary>Deletes pName. pNotUsed: the callers' flag, which changes nothing here.</summary>
    Public Function Delete(ByVal pName As String, Optional ByVal pNotUsed As Boolean = False,
                           Optional ByRef pOutReason As String = Nothing) As Boolean
      Return Client().FtpDelete(pName, pOutReason)
    End Function

    ''' <summary>Renames pOldName to pNewName. The two flags the callers pass change nothing here.</summary>
    Public Function Rename(ByVal pOldName As String, ByVal pNewName As String, Optional ByRef pOutReason As String = Nothing,
                           Optional ByVal pNotUsed1 As Boolean = False, Optional ByVal pNotUsed2 As Boolean = False) As Boolean
      Return Client().FtpRename(pOldName, pNewName, pOutReason)
    End Function

    ''' <summary>
    ''' The names of the folders in URLBase. On failure the list holds one "" entry and the reason
    ''' is in pOutReason. pNotUsed: the callers' value, which changes nothing here.
    ''' </summary>
    Public Function GetDirectories(Optional ByRef pNotUsed As String = Nothing, Optional ByRef pOutReason As String = Nothing,
                                   Optional ByVal pBinaryMode As Boolean = True) As List(Of String)
      Dim dirs As New List(Of String)
      Dim dir As CyleTra.FTPdirectory = Client().ListDirectoryDetail("", pOutReason, pBinaryMode)
      If dir Is Nothing Then
        dirs.Add("")
        Return dirs
      End If
      For Each fi As CyleTra.FTPfileInfo In dir.Entries
        If fi.IsDirectory Then dirs.Add(fi.Filename)
      Next
      Return dirs
    End Function

    ''' <summary>
    ''' Fills pList with the names of the files in URLBase that fit pExtPattern (Nothing: all) and
    ''' changed after pModifiedAfter (Nothing: any time). pBinaryMode lists in binary mode, so odd
    ''' names come through. pNotUsed: the callers' flag, which changes nothing here.
    ''' </summary>
    Public Function GetFiles(ByRef pList As List(Of String), Optional ByVal pExtPattern As String = Nothing,
                             Optional ByRef pOutReason As String = Nothing, Optional ByVal pBinaryMode As Boolean = True,
                             Optional ByVal pNotUsed As Boolean = False, Optional ByVal pModifiedAfter As String = Nothing) As Boolean
      Dim dir As CyleTra.FTPdirectory = Client().ListDirectoryDetail("", pOutReason, pBinaryMode)
      If dir Is Nothing Then Return False
      Dim files As List(Of CyleTra.FTPfileInfo) = dir.GetFiles(pExtPattern, pModifiedAfter, pOutReason)
      If files Is Nothing Then Return False
      If pList Is Nothing Then pList = New List(Of String)
      For Each fi As CyleTra.FTPfileInfo In files
        pList.Add(fi.Filename)
      Next
      Return True
    End Function
  End Class

End Namespace
