' Stand-in for the Scripting runtime (FileSystemObject, File, TextStream), doing the file work with System.IO.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Scripting

  Public Enum IOMode
    ForReading = 1
    ForWriting = 2
    ForAppending = 8
  End Enum

  Public Enum Tristate
    TristateUseDefault = -2
    TristateTrue = -1
    TristateFalse = 0
  End Enum

  <Flags>
  Public Enum FileAttribute
    Normal = 0
    [ReadOnly] = 1
    Hidden = 2
    System = 4
    Volume = 8
    Directory = 16
    Archive = 32
    [Alias] = 1024
    Compressed = 2048
  End Enum

  <ProgId("Scripting.FileSystemObject")>
  Public Class FileSystemObject

    ' The program's paths are Windows paths; on this system the separator is "/".
    Friend Shared Function OsPath(ByVal p As String) As String
      If p Is Nothing Then Return ""
      If System.IO.Path.DirectorySeparatorChar <> "\"c Then Return p.Replace("\"c, System.IO.Path.DirectorySeparatorChar)
      Return p
    End Function

    Public Function FileExists(ByVal FileSpec As String) As Boolean
      Return System.IO.File.Exists(OsPath(FileSpec))
    End Function

    Public Function GetFile(ByVal FilePath As String) As File
      Dim p As String = OsPath(FilePath)
      If Not System.IO.File.Exists(p) Then Throw New FileNotFoundException("File not found", FilePath)
      Return New File(p)
    End Function

    Public Sub CopyFile(ByVal Source As String, ByVal Destination As String, Optional ByVal OverWriteFiles As Boolean = True)
      Dim dst As String = OsPath(Destination)
      If Destination.EndsWith("\") OrElse Destination.EndsWith("/") Then dst = System.IO.Path.Combine(dst, System.IO.Path.GetFileName(OsPath(Source)))
      ' File.Copy takes one literal path here, so wildcards in Source are not expanded, unlike the
      ' Scripting runtime's CopyFile, which copies every file matching a wildcard in the last path
      ' component.
      System.IO.File.Copy(OsPath(Source), dst, OverWriteFiles)
    End Sub

    Public Function CreateTextFile(ByVal FileName As String, Optional ByVal Overwrite As Boolean = True, Optional ByVal Unicode As Boolean = False) As TextStream
      Dim p As String = OsPath(FileName)
      Dim fs As New FileStream(p, If(Overwrite, FileMode.Create, FileMode.CreateNew), FileAccess.Write, FileShare.Read)
      Return New TextStream(New StreamWriter(fs, If(Unicode, TextStream.UnicodeEncoding, TextStream.AnsiEncoding)))
    End Function

    ' "C:" for "C:\...", "\\server\share" for a UNC path, "" where the path names no drive.
    Public Function GetDriveName(ByVal Path As String) As String
      If Path Is Nothing Then Return ""
      If Path.Length >= 2 AndAlso Path(1) = ":"c AndAlso Char.IsLetter(Path(0)) Then Return Path.Substring(0, 2)
      If Path.StartsWith("\\") Then
        Dim parts() As String = Path.Substring(2).Split("\"c)
        If parts.Length >= 2 Then Return "\\" & parts(0) & "\" & parts(1)
      End If
      Return ""
    End Function

  End Class

  Public Class File

    Private ReadOnly mPath As String

    Friend Sub New(ByVal OsPath As String)
      mPath = OsPath
    End Sub

    Public ReadOnly Property Attributes() As FileAttribute
      Get
        Const known As Integer = 1 Or 2 Or 4 Or 8 Or 16 Or 32 Or 1024 Or 2048
        Return CType(CInt(System.IO.File.GetAttributes(mPath)) And known, FileAttribute)
      End Get
    End Property

    Public ReadOnly Property DateCreated() As Date
      Get
        Return System.IO.File.GetCreationTime(mPath)
      End Get
    End Property

    Public ReadOnly Property DateLastModified() As Date
      Get
        Return System.IO.File.GetLastWriteTime(mPath)
      End Get
    End Property

    Public ReadOnly Property Size() As Long
      Get
        Return New FileInfo(mPath).Length
      End Get
    End Property

    Public Function OpenAsTextStream(Optional ByVal IOMode As IOMode = IOMode.ForReading, Optional ByVal Format As Tristate = Tristate.TristateFalse) As TextStream
      Dim enc As Encoding = If(Format = Tristate.TristateTrue, TextStream.UnicodeEncoding, TextStream.AnsiEncoding)
      Select Case IOMode
        Case IOMode.ForWriting
          Return New TextStream(New StreamWriter(New FileStream(mPath, FileMode.Create, FileAccess.Write, FileShare.Read), enc))
        Case IOMode.ForAppending
          Return New TextStream(New StreamWriter(New FileStream(mPath, FileMode.Append, FileAccess.Write, FileShare.Read), enc))
        Case Else
          Return New TextStream(New StreamReader(New FileStream(mPath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), enc, Format = Tristate.TristateTrue))
      End Select
    End Function

  End Class

  Public Class TextStream

    Private mReader As StreamReader
    Private mWriter As StreamWriter

    ' ANSI text is the Windows Western code page the files are written in.
    Friend Shared ReadOnly Property AnsiEncoding() As Encoding
      Get
        Try
          Return Encoding.GetEncoding(1252)
        Catch
          Return Encoding.Default
        End Try
      End Get
    End Property

    Friend Shared ReadOnly Property UnicodeEncoding() As Encoding
      Get
        Return Encoding.Unicode
      End Get
    End Property

    Friend Sub New(ByVal Reader As StreamReader)
      mReader = Reader
    End Sub

    Friend Sub New(ByVal Writer As StreamWriter)
      mWriter = Writer
    End Sub

    Private Function Reader() As StreamReader
      If mReader Is Nothing Then Throw New IOException("Bad file mode")
      Return mReader
    End Function

    Private Function Writer() As StreamWriter
      If mWriter Is Nothing Then Throw New IOException("Bad file mode")
      Return mWriter
    End Function

    Public ReadOnly Property AtEndOfStream() As Boolean
      Get
        Return Reader().Peek() < 0
      End Get
    End Property

    Public Function ReadAll() As String
      ' An empty or fully read stream gives "" in this stub, unlike the Scripting runtime, whose
      ' ReadAll raises "Input past end of file" there.
      Return Reader().ReadToEnd()
    End Function

    Public Function ReadLine() As String
      Dim s As String = Reader().ReadLine()
      If s Is Nothing Then Throw New EndOfStreamException("Input past end of file")
      Return s
    End Function

    Public Sub Write(ByVal Text As String)
      ' A character that the ANSI code page cannot hold is written as "?" in this stub, unlike the
      ' Scripting runtime, which raises "Invalid procedure call or argument".
      Writer().Write(Text)
    End Sub

    Public Sub Close()
      If mReader IsNot Nothing Then mReader.Close() : mReader = Nothing
      If mWriter IsNot Nothing Then mWriter.Close() : mWriter = Nothing
    End Sub

  End Class

End Namespace
