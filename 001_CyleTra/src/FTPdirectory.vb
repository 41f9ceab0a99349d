''' <summary>
''' The parsed LIST reply of one remote folder, as FTPClient.ListDirectoryDetail returns it.
''' </summary>
Public Class FTPdirectory
  Friend Entries As New List(Of FTPfileInfo)

  ''' <summary>
  ''' Builds the entries from the LIST lines; "total" lines and "." / ".." are skipped. Any other
  ''' line not in the chosen style makes it fail with the line in pOutReason.
  ''' </summary>
  Friend Function Load(ByVal pLines As List(Of String), ByVal pDoingWindowsNot As Boolean, ByRef pOutReason As String) As Boolean
    For Each ln As String In pLines
      If Trim(ln) = "" OrElse ln.StartsWith("total ") Then Continue For
      Dim fi As FTPfileInfo = FTPfileInfo.Parse(ln, pDoingWindowsNot)
      If fi Is Nothing Then
        pOutReason = "FTP listing line is not " & IIf(pDoingWindowsNot, "Unix", "DOS") & "-style: " & ln
        Return False
      End If
      If fi.Filename <> "." AndAlso fi.Filename <> ".." Then Entries.Add(fi)
    Next
    Return True
  End Function

  ''' <summary>
  ''' The files (not folders) whose name fits pExtPattern and, when pModifiedAfter is a date,
  ''' that changed after it. pExtPattern is an extension ("csv", ".csv") or a pattern ("*.csv",
  ''' "R*"); "*" or blank takes all. The match ignores case. Nothing when pModifiedAfter is not a date.
  ''' </summary>
  Public Function GetFiles(Optional ByVal pExtPattern As String = "*", Optional ByVal pModifiedAfter As String = Nothing,
                           Optional ByRef pOutReason As String = Nothing) As List(Of FTPfileInfo)
    Dim afterDate As Date = Date.MinValue
    Dim pat As String = UCase(Trim(pExtPattern))
    If pat = "" Then pat = "*"
    If pat.IndexOfAny({"*"c, "?"c}) < 0 Then
      If Not pat.StartsWith(".") Then pat = "." & pat
      pat = "*" & pat
    End If
    If Trim(pModifiedAfter) <> "" Then
      If Not IsDate(pModifiedAfter) Then
        pOutReason = "FTP modified-after is not a date: " & pModifiedAfter
        Return Nothing
      End If
      afterDate = CDate(pModifiedAfter)
    End If

    Dim files As New List(Of FTPfileInfo)
    For Each fi As FTPfileInfo In Entries
      If Not fi.IsDirectory AndAlso UCase(fi.Filename) Like pat AndAlso fi.FileDateTime > afterDate Then
        files.Add(fi)
      End If
    Next
    Return files
  End Function
End Class
