' Stand-in for the VB6 compatibility library's FileListBox: a ListBox of the files in Path that match Pattern.
Imports System.IO
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.Compatibility.VB6

  Public Class FileListBox
    Inherits ListBox

    Private mPath As String = Environment.CurrentDirectory
    Private mPattern As String = "*.*"

    Public Sub New()
      MyBase.New()
    End Sub

    Public Property Path() As String
      Get
        Return mPath
      End Get
      Set(ByVal value As String)
        If value Is Nothing OrElse value = "" Then Exit Property
        ' Kept without a closing separator, except for a root ("C:\", "/").
        Do While value.Length > 1 AndAlso (value.EndsWith("\") OrElse value.EndsWith("/")) AndAlso Not (value.Length = 3 AndAlso value(1) = ":"c)
          value = value.Substring(0, value.Length - 1)
        Loop
        If Not Directory.Exists(OsPath(value)) Then Throw New DirectoryNotFoundException("Path not found: " & value)
        If value = mPath Then Exit Property ' the same folder again keeps the list and its selection
        mPath = value
        ReadFiles()
      End Set
    End Property

    ' One or more wildcards, separated by ";" (e.g. "*.xls*;*.csv").
    Public Property Pattern() As String
      Get
        Return mPattern
      End Get
      Set(ByVal value As String)
        If value Is Nothing OrElse value = "" Then value = "*.*"
        mPattern = value
        ReadFiles()
      End Set
    End Property

    ' Like the VB6 control, a refresh keeps the selection of the names still listed.
    Public Overrides Sub Refresh()
      Dim kept As List(Of String) = SelectedItems.Cast(Of String)().ToList()
      ReadFiles()
      For Each n As String In kept
        If Items.Contains(n) Then SetSelected(Items.IndexOf(n), True)
      Next
      MyBase.Refresh()
    End Sub

    ' Lists the plain files (not hidden or system) of Path whose names fit Pattern, in name order.
    Private Sub ReadFiles()
      Dim names As New List(Of String)
      Dim dir As String = OsPath(mPath)
      If Directory.Exists(dir) Then
        Dim pats() As String = mPattern.Split(";"c)
        For Each f As String In Directory.GetFiles(dir)
          Dim fi As New FileInfo(f)
          If (fi.Attributes And (FileAttributes.Hidden Or FileAttributes.System)) <> 0 Then Continue For
          For Each p As String In pats
            If FitsPattern(fi.Name, p.Trim()) Then names.Add(fi.Name) : Exit For
          Next
        Next
      End If
      names.Sort(StringComparer.OrdinalIgnoreCase)
      If Items.Cast(Of String)().SequenceEqual(names) Then Exit Sub ' the same files: the list is left as it is
      BeginUpdate()
      Items.Clear()
      For Each n As String In names
        Items.Add(n)
      Next
      EndUpdate()
    End Sub

    ' The program's paths are Windows paths; on this system the separator is "/".
    Private Shared Function OsPath(ByVal p As String) As String
      If System.IO.Path.DirectorySeparatorChar <> "\"c Then Return p.Replace("\"c, System.IO.Path.DirectorySeparatorChar)
      Return p
    End Function

    ' Windows wildcard match, without regard to case; "*.*" also fits names without a dot.
    Private Shared Function FitsPattern(ByVal name As String, ByVal pat As String) As Boolean
      If pat = "" Then Return False
      If pat = "*.*" OrElse pat = "*" Then Return True
      Dim likePat As String = pat.Replace("[", "[[]").Replace("#", "[#]")
      Return name.ToUpperInvariant() Like likePat.ToUpperInvariant()
    End Function

  End Class

End Namespace
