' Stands in for Excel's file opening and saving (Microsoft.Office.Interop.Excel): NPOI reads .xls/.xlsx; .csv, XML Spreadsheet 2003 and any other file that is not a workbook (as tab-delimited text) are parsed here into an NPOI workbook.
Imports System.Globalization
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Xml.Linq
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel

Namespace Microsoft.Office.Interop.Excel

  ''' <summary>
  ''' Loads workbook files into in-memory NPOI workbooks in place of Excel. Load chooses a parser by
  ''' extension and leading bytes. FromRows and FromSpreadsheetML build an XSSF workbook from text
  ''' or 2003 XML. DateStyle keeps one shared date style per workbook.
  ''' </summary>
  Friend Module WorkbookReader
    Private ReadOnly mDateStyles As New ConditionalWeakTable(Of IWorkbook, ICellStyle)

    ''' <summary>Reads the file into memory and lets it go, so it is never held open.</summary>
    Friend Function Load(pFullName As String) As IWorkbook
      Dim bytes As Byte()
      Using fs As New FileStream(pFullName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        Using ms As New MemoryStream
          fs.CopyTo(ms)
          bytes = ms.ToArray
        End Using
      End Using
      Dim ext = Path.GetExtension(pFullName).ToLowerInvariant
      Dim sheetName = SheetNameFromFile(pFullName)
      Select Case ext
        Case ".csv"
          ' The bytes are always decoded as UTF-8, whereas Excel reads a .csv without a byte order
          ' mark in the system's ANSI code page.
          Return FromRows(sheetName, ParseCsv(Text.Encoding.UTF8.GetString(bytes)))
        Case ".xml"
          Return FromSpreadsheetML(bytes)
        Case Else
          ' As Excel does, a file that is not an .xls (OLE2) or .xlsx (zip) workbook opens as tab-delimited text, whatever its extension.
          Dim magic = BitConverter.ToString(bytes, 0, Math.Min(4, bytes.Length))
          If magic <> "D0-CF-11-E0" AndAlso magic <> "50-4B-03-04" Then Return FromRows(sheetName, ParseCsv(Text.Encoding.UTF8.GetString(bytes), ControlChars.Tab))
          Using ms As New MemoryStream(bytes)
            Return WorkbookFactory.Create(ms)
          End Using
      End Select
    End Function

    ''' <summary>Writes an .xls or .xlsx workbook; text and XML files are not written back.</summary>
    Friend Sub Save(pBook As IWorkbook, pFullName As String)
      ' Excel's SaveAs can also write CSV, text and XML formats, but here any extension not
      ' starting with .xl throws.
      If Not Path.GetExtension(pFullName).ToLowerInvariant.StartsWith(".xl") Then Throw New NotSupportedException("Saving is supported as .xls or .xlsx only: " & pFullName)
      Using fs As New FileStream(pFullName, FileMode.Create, FileAccess.Write)
        pBook.Write(fs, True)
      End Using
    End Sub

    Friend Function DateStyle(pBook As IWorkbook) As ICellStyle
      Return mDateStyles.GetValue(pBook, Function(b)
                                           Dim st = b.CreateCellStyle()
                                           st.DataFormat = b.CreateDataFormat().GetFormat("m/d/yyyy")
                                           Return st
                                         End Function)
    End Function

    Private Function PercentStyle(pBook As IWorkbook) As ICellStyle
      Dim st = pBook.CreateCellStyle()
      st.DataFormat = pBook.CreateDataFormat().GetFormat("0%")
      Return st
    End Function

    ''' <summary>Excel names the one sheet of a text file after the file, at most 31 characters.</summary>
    Private Function SheetNameFromFile(pFullName As String) As String
      Dim s = Path.GetFileNameWithoutExtension(pFullName)
      For Each ch In New Char() {"["c, "]"c, "*"c, "?"c, "/"c, "\"c, ":"c}
        s = s.Replace(ch, "_"c)
      Next
      If s.Length > 31 Then s = s.Substring(0, 31)
      If s = "" Then s = "Sheet1"
      Return s
    End Function

    ''' <summary>Comma-separated (or pDlm-separated) text: quoted fields may hold the delimiter, doubled quotes and line breaks.</summary>
    Friend Function ParseCsv(pText As String, Optional pDlm As Char = ","c) As List(Of List(Of String))
      Dim rows As New List(Of List(Of String))
      Dim row As New List(Of String)
      Dim fld As New Text.StringBuilder
      Dim inQ = False
      Dim i = 0
      If pText.Length > 0 AndAlso pText(0) = ChrW(&HFEFF) Then i = 1
      Do While i < pText.Length
        Dim ch = pText(i)
        If inQ Then
          If ch = """"c Then
            If i + 1 < pText.Length AndAlso pText(i + 1) = """"c Then
              fld.Append(""""c) : i += 1
            Else
              inQ = False
            End If
          Else
            fld.Append(ch)
          End If
        ElseIf ch = """"c Then
          inQ = True
        ElseIf ch = pDlm Then
          row.Add(fld.ToString) : fld.Clear()
        ElseIf ch = ControlChars.Cr OrElse ch = ControlChars.Lf Then
          If ch = ControlChars.Cr AndAlso i + 1 < pText.Length AndAlso pText(i + 1) = ControlChars.Lf Then i += 1
          row.Add(fld.ToString) : fld.Clear()
          rows.Add(row) : row = New List(Of String)
        Else
          fld.Append(ch)
        End If
        i += 1
      Loop
      If fld.Length > 0 OrElse row.Count > 0 Then
        row.Add(fld.ToString)
        rows.Add(row)
      End If
      Return rows
    End Function

    ''' <summary>
    ''' Text cells typed as Excel types them on opening: numbers (also with thousands separators),
    ''' percentages and dates become values; the rest stays text.
    ''' </summary>
    Private Function FromRows(pSheetName As String, pRows As List(Of List(Of String))) As IWorkbook
      Dim wb As New XSSFWorkbook
      Dim sh = wb.CreateSheet(pSheetName)
      Dim pct As ICellStyle = Nothing
      For r = 0 To pRows.Count - 1
        Dim rw = sh.CreateRow(r)
        For c = 0 To pRows(r).Count - 1
          Dim s = pRows(r)(c)
          If s = "" Then Continue For
          Dim cell = rw.CreateCell(c)
          Dim d As Double
          Dim dt As Date
          Dim t = s.Trim
          If Double.TryParse(t, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.CurrentCulture, d) Then
            cell.SetCellValue(d)
          ElseIf t.EndsWith("%") AndAlso Double.TryParse(t.TrimEnd("%"c), NumberStyles.Float, CultureInfo.CurrentCulture, d) Then
            cell.SetCellValue(d / 100)
            If pct Is Nothing Then pct = PercentStyle(wb)
            cell.CellStyle = pct
          ElseIf (t.Contains("/") OrElse t.Contains("-")) AndAlso t.Any(Function(x) Char.IsDigit(x)) AndAlso Date.TryParse(t, CultureInfo.CurrentCulture, DateTimeStyles.None, dt) Then
            cell.SetCellValue(dt)
            cell.CellStyle = DateStyle(wb)
          Else
            ' Text such as TRUE, FALSE or a leading = stays a plain string here, while Excel turns
            ' these into booleans and formulas when it opens a text file.
            cell.SetCellValue(s)
          End If
        Next
      Next
      Return wb
    End Function

    ''' <summary>XML Spreadsheet 2003: Worksheet / Table / Row / Cell / Data, with ss:Index gaps.</summary>
    Private Function FromSpreadsheetML(pBytes As Byte()) As IWorkbook
      Dim doc As XDocument
      Using ms As New MemoryStream(pBytes)
        doc = XDocument.Load(ms)
      End Using
      Dim ss As XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"
      If doc.Root Is Nothing OrElse doc.Root.Name <> ss + "Workbook" Then Throw New InvalidDataException("Not an XML Spreadsheet 2003 workbook")
      Dim wb As New XSSFWorkbook
      For Each xws In doc.Root.Elements(ss + "Worksheet")
        Dim sh = wb.CreateSheet(CStr(xws.Attribute(ss + "Name")))
        Dim tbl = xws.Element(ss + "Table")
        If tbl Is Nothing Then Continue For
        Dim r = 0
        For Each xr In tbl.Elements(ss + "Row")
          Dim ri = xr.Attribute(ss + "Index")
          r = If(ri IsNot Nothing, CInt(ri.Value), r + 1)
          Dim rw = sh.CreateRow(r - 1)
          Dim c = 0
          For Each xc In xr.Elements(ss + "Cell")
            Dim ci = xc.Attribute(ss + "Index")
            c = If(ci IsNot Nothing, CInt(ci.Value), c + 1)
            Dim xd = xc.Element(ss + "Data")
            If xd IsNot Nothing Then
              Dim cell = rw.CreateCell(c - 1)
              Dim typ = CStr(xd.Attribute(ss + "Type"))
              Select Case typ
                Case "Number"
                  cell.SetCellValue(Double.Parse(xd.Value, CultureInfo.InvariantCulture))
                Case "DateTime"
                  cell.SetCellValue(Date.Parse(xd.Value, CultureInfo.InvariantCulture))
                  cell.CellStyle = DateStyle(wb)
                Case "Boolean"
                  cell.SetCellValue(xd.Value.Trim = "1")
                Case Else
                  cell.SetCellValue(xd.Value)
              End Select
            End If
            ' Excel merges the spanned cells, but here MergeAcross only moves the column on, and
            ' ss:Formula, ss:StyleID and MergeDown are not read at all.
            Dim ma = xc.Attribute(ss + "MergeAcross")
            If ma IsNot Nothing Then c += CInt(ma.Value)
          Next
        Next
      Next
      If wb.NumberOfSheets = 0 Then wb.CreateSheet("Sheet1")
      Return wb
    End Function
  End Module

End Namespace
