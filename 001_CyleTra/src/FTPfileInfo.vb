Imports System.Globalization
Imports System.Text.RegularExpressions

''' <summary>
''' One entry of an FTP LIST reply: the bare name, and the size, date and kind the listing filters use.
''' </summary>
Public Class FTPfileInfo
  Private mFilename As String
  Friend FileDateTime As Date
  Friend Size As Long
  Friend IsDirectory As Boolean

  ' Unix-style: "-rw-r--r--   1 owner group   1234 Dec 15 09:05 name" (a year in place of the time when old)
  Private Shared ReadOnly UnixLine As New Regex("^([\-dl])\S+\s+\d+\s+(?:\S+\s+){1,2}(\d+)\s+(\w{3})\s+(\d{1,2})\s+(\d{1,2}:\d{2}|\d{4})\s+(.+)$")
  ' DOS-style (Windows servers): "12-15-26  09:05AM       <DIR>          name" or "... 1234 name"
  Private Shared ReadOnly DosLine As New Regex("^(\d{1,2}-\d{1,2}-\d{2,4})\s+(\d{1,2}:\d{2}(?:[AP]M)?)\s+(<DIR>|\d+)\s+(.+)$", RegexOptions.IgnoreCase)

  Public ReadOnly Property Filename As String
    Get
      Return mFilename
    End Get
  End Property

  ''' <summary>
  ''' Parses one LIST line, Unix-style when pDoingWindowsNot, else DOS-style. Nothing when the
  ''' line is not of that style.
  ''' </summary>
  Friend Shared Function Parse(ByVal pLine As String, ByVal pDoingWindowsNot As Boolean) As FTPfileInfo
    Dim fi As New FTPfileInfo
    Dim m As Match
    If pDoingWindowsNot Then
      m = UnixLine.Match(pLine)
      If Not m.Success Then Return Nothing
      fi.IsDirectory = (m.Groups(1).Value = "d")
      fi.Size = CLng(m.Groups(2).Value)
      fi.mFilename = m.Groups(6).Value
      If m.Groups(1).Value = "l" AndAlso fi.mFilename.Contains(" -> ") Then
        fi.mFilename = fi.mFilename.Substring(0, fi.mFilename.IndexOf(" -> "))
      End If
      Dim mon As Integer = Array.IndexOf(CultureInfo.InvariantCulture.DateTimeFormat.AbbreviatedMonthNames, m.Groups(3).Value) + 1
      If mon < 1 Then Return Nothing
      Dim tm As String = m.Groups(5).Value
      If tm.Contains(":") Then
        ' No year is shown for the last six months: this year, or last year for a date ahead of today.
        Dim hm() As String = Split(tm, ":")
        fi.FileDateTime = New Date(Now.Year, mon, CInt(m.Groups(4).Value), CInt(hm(0)), CInt(hm(1)), 0)
        If fi.FileDateTime > Now.AddDays(1) Then fi.FileDateTime = fi.FileDateTime.AddYears(-1)
      Else
        fi.FileDateTime = New Date(CInt(tm), mon, CInt(m.Groups(4).Value))
      End If
    Else
      m = DosLine.Match(pLine)
      If Not m.Success Then Return Nothing
      fi.IsDirectory = (UCase(m.Groups(3).Value) = "<DIR>")
      If Not fi.IsDirectory Then fi.Size = CLng(m.Groups(3).Value)
      fi.mFilename = m.Groups(4).Value
      If Not Date.TryParseExact(m.Groups(1).Value & SP & UCase(m.Groups(2).Value),
                                {"MM-dd-yy hh:mmtt", "MM-dd-yyyy hh:mmtt", "MM-dd-yy HH:mm", "MM-dd-yyyy HH:mm"},
                                CultureInfo.InvariantCulture, DateTimeStyles.None, fi.FileDateTime) Then
        Return Nothing
      End If
    End If
    Return fi
  End Function
End Class
