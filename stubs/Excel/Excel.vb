' Stands in for the Excel interop library (Microsoft.Office.Interop.Excel): a workbook package (NPOI) does the reading and writing.
Imports System.Runtime.InteropServices
Imports NPOI.SS.UserModel

Namespace Microsoft.Office.Interop.Excel

  ''' <summary>
  ''' The spreadsheet program: its open workbooks. Files are read into memory when opened and are
  ''' written only when a workbook is closed with SaveChanges.
  ''' </summary>
  Public Class Application
    Private ReadOnly mWorkbooks As Workbooks

    Public Sub New()
      mWorkbooks = New Workbooks(Me)
    End Sub

    Public ReadOnly Property Workbooks As Workbooks
      Get
        Return mWorkbooks
      End Get
    End Property

    ''' <summary>Nothing is shown on screen; the setting is only kept.</summary>
    Public Property Visible As Boolean

    ''' <summary>The interop version this stand-in answers for (Excel 2016 and later).</summary>
    Public ReadOnly Property Version As String
      Get
        Return "16.0"
      End Get
    End Property

    ''' <summary>Shaped like Excel's answer, e.g. "Unix (64-bit) 6.1.0.0".</summary>
    Public ReadOnly Property OperatingSystem As String
      Get
        Dim os = Environment.OSVersion
        Dim bits = If(Environment.Is64BitProcess, "(64-bit)", "(32-bit)")
        Return If(os.Platform = PlatformID.Win32NT, "Windows", os.Platform.ToString) & " " & bits & " " & os.Version.ToString
      End Get
    End Property

    ''' <summary>The folder of the workbook package that does the work.</summary>
    Public ReadOnly Property Path As String
      Get
        Return System.IO.Path.GetDirectoryName(GetType(IWorkbook).Assembly.Location)
      End Get
    End Property

    ''' <summary>Closes every workbook without saving.</summary>
    Public Sub Quit()
      For Each wb In mWorkbooks.ToList
        wb.Close(False)
      Next
    End Sub
  End Class

  <ProgId("Excel.Application")>
  Public Class ApplicationClass
    Inherits Application
  End Class

  Public Class Workbooks
    Implements IEnumerable
    Private ReadOnly mApp As Application
    Private ReadOnly mList As New List(Of Workbook)

    Friend Sub New(pApp As Application)
      mApp = pApp
    End Sub

    Public ReadOnly Property Count As Integer
      Get
        Return mList.Count
      End Get
    End Property

    ''' <summary>
    ''' Reads .xls and .xlsx (and .xlsm), .csv and XML Spreadsheet 2003 files, and any other file as
    ''' tab-delimited text. A file already open in this application is returned as it is, as Excel does.
    ''' </summary>
    Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing) As Workbook
      Dim full = System.IO.Path.GetFullPath(Filename)
      For Each wb In mList
        If String.Equals(wb.FullName, full, StringComparison.OrdinalIgnoreCase) Then Return wb
      Next
      Dim nb As New Workbook(mApp, full, WorkbookReader.Load(full))
      mList.Add(nb)
      Return nb
    End Function

    Friend Sub Remove(pWB As Workbook)
      mList.Remove(pWB)
    End Sub

    Friend Function ToList() As List(Of Workbook)
      Return New List(Of Workbook)(mList)
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
      Return mList.ToList.GetEnumerator
    End Function
  End Class

  Public Class Workbook
    Private ReadOnly mApp As Application
    Private ReadOnly mSheets As Sheets
    Friend ReadOnly Book As IWorkbook
    Friend ReadOnly FullName As String

    Friend Sub New(pApp As Application, pFullName As String, pBook As IWorkbook)
      mApp = pApp
      FullName = pFullName
      Book = pBook
      mSheets = New Sheets(Me)
    End Sub

    ''' <summary>The file name without its folder, e.g. "Billing.xlsx".</summary>
    Public ReadOnly Property Name As String
      Get
        Return System.IO.Path.GetFileName(FullName)
      End Get
    End Property

    Public ReadOnly Property Worksheets As Sheets
      Get
        Return mSheets
      End Get
    End Property

    Public ReadOnly Property Sheets As Sheets
      Get
        Return mSheets
      End Get
    End Property

    ''' <summary>
    ''' With SaveChanges True the workbook is written to Filename, or to the file it came from
    ''' (.xls or .xlsx only).
    ''' </summary>
    Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing)
      If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then
        Dim target As String = FullName
        If Filename IsNot Nothing AndAlso CStr(Filename) <> "" Then target = System.IO.Path.GetFullPath(CStr(Filename))
        WorkbookReader.Save(Book, target)
      End If
      mApp.Workbooks.Remove(Me)
    End Sub
  End Class

  Public Class Sheets
    Private ReadOnly mWB As Workbook
    Private ReadOnly mList As New List(Of Worksheet)

    Friend Sub New(pWB As Workbook)
      mWB = pWB
      For i = 0 To pWB.Book.NumberOfSheets - 1
        mList.Add(New Worksheet(pWB, pWB.Book.GetSheetAt(i)))
      Next
    End Sub

    Public ReadOnly Property Count As Integer
      Get
        Return mList.Count
      End Get
    End Property

    ''' <summary>
    ''' A number selects by position from 1; text selects by sheet name, ignoring case. Anything
    ''' else fails with Excel's "Subscript out of range" (error 9).
    ''' </summary>
    Default Public ReadOnly Property Item(Index As Object) As Worksheet
      Get
        If TypeOf Index Is String Then
          For Each ws In mList
            If String.Equals(ws.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return ws
          Next
        ElseIf Index IsNot Nothing AndAlso IsNumeric(Index) Then
          Dim n = CInt(Index)
          If n >= 1 AndAlso n <= mList.Count Then Return mList(n - 1)
        End If
        Throw New COMException("Subscript out of range", &H8002000B)
      End Get
    End Property
  End Class

  Public Class Worksheet
    Friend ReadOnly Parent As Workbook
    Friend ReadOnly Sheet As ISheet

    Friend Sub New(pWB As Workbook, pSheet As ISheet)
      Parent = pWB
      Sheet = pSheet
    End Sub

    Public ReadOnly Property Name As String
      Get
        Return Sheet.SheetName
      End Get
    End Property

    Friend ReadOnly Property MaxRows As Integer
      Get
        Return Parent.Book.SpreadsheetVersion.MaxRows
      End Get
    End Property

    Friend ReadOnly Property MaxColumns As Integer
      Get
        Return Parent.Book.SpreadsheetVersion.MaxColumns
      End Get
    End Property

    ''' <summary>
    ''' From the first to the last cell in use, rows and columns counted from 1; an empty sheet
    ''' gives A1, as in Excel.
    ''' </summary>
    Public ReadOnly Property UsedRange As Range
      Get
        Dim r1 = Integer.MaxValue, r2 = -1, c1 = Integer.MaxValue, c2 = -1
        For Each row As IRow In Sheet
          If row.LastCellNum <= 0 Then Continue For
          Dim used = False
          For Each cell As ICell In row.Cells
            If cell.CellType = CellType.Blank AndAlso cell.CellStyle Is Nothing Then Continue For
            used = True
            c1 = Math.Min(c1, cell.ColumnIndex)
            c2 = Math.Max(c2, cell.ColumnIndex)
          Next
          If used Then
            r1 = Math.Min(r1, row.RowNum)
            r2 = Math.Max(r2, row.RowNum)
          End If
        Next
        If r2 < 0 Then Return New Range(Me, 1, 1, 1, 1)
        Return New Range(Me, r1 + 1, c1 + 1, r2 + 1, c2 + 1)
      End Get
    End Property

    ''' <summary>An A1 reference ("B4", "A1:H4", "$A$1") or a defined name ("Qty").</summary>
    Public ReadOnly Property Range(Cell1 As Object) As Range
      Get
        Return ResolveRef(CStr(Cell1))
      End Get
    End Property

    ''' <summary>All rows of the sheet; Rows(n) is row n.</summary>
    Public ReadOnly Property Rows As Range
      Get
        Return New Range(Me, 1, 1, MaxRows, MaxColumns, RangeKind.Rows)
      End Get
    End Property

    Private Function ResolveRef(pRef As String) As Range
      Dim r1, c1, r2, c2 As Integer
      If A1.TryParseArea(pRef, r1, c1, r2, c2) Then Return New Range(Me, r1, c1, r2, c2)
      ' A defined name, scoped to this sheet or to the workbook.
      Dim book = Parent.Book
      Dim myIndex = book.GetSheetIndex(Sheet)
      Dim found As IName = Nothing
      For Each nm In book.GetAllNames()
        If String.Equals(nm.NameName, pRef, StringComparison.OrdinalIgnoreCase) AndAlso (nm.SheetIndex = -1 OrElse nm.SheetIndex = myIndex) Then
          If found Is Nothing OrElse nm.SheetIndex = myIndex Then found = nm
        End If
      Next
      If found IsNot Nothing AndAlso Not found.IsFunctionName Then
        Dim f = found.RefersToFormula
        Dim target As Worksheet = Me
        Dim bang = f.LastIndexOf("!"c)
        If bang >= 0 Then
          Dim sn = f.Substring(0, bang).Trim("'"c)
          target = Parent.Sheets(sn)
          f = f.Substring(bang + 1)
        End If
        If A1.TryParseArea(f, r1, c1, r2, c2) Then Return New Range(target, r1, c1, r2, c2)
      End If
      Throw New COMException("Exception from HRESULT: 0x800A03EC", &H800A03EC)
    End Function
  End Class

  Friend Enum RangeKind
    Cells
    Rows
    Columns
  End Enum

  ''' <summary>
  ''' A block of cells, rows and columns counted from 1. Rows and Columns give the same block seen
  ''' as rows or columns, which changes Count and Item.
  ''' </summary>
  Public Class Range
    Friend ReadOnly Sheet As Worksheet
    Friend ReadOnly R1, C1, R2, C2 As Integer
    Private ReadOnly mKind As RangeKind

    Friend Sub New(pSheet As Worksheet, pR1 As Integer, pC1 As Integer, pR2 As Integer, pC2 As Integer, Optional pKind As RangeKind = RangeKind.Cells)
      Sheet = pSheet : R1 = pR1 : C1 = pC1 : R2 = pR2 : C2 = pC2 : mKind = pKind
    End Sub

    Public ReadOnly Property Row As Integer
      Get
        Return R1
      End Get
    End Property

    Public ReadOnly Property Column As Integer
      Get
        Return C1
      End Get
    End Property

    Public ReadOnly Property Rows As Range
      Get
        Return New Range(Sheet, R1, C1, R2, C2, RangeKind.Rows)
      End Get
    End Property

    Public ReadOnly Property Columns As Range
      Get
        Return New Range(Sheet, R1, C1, R2, C2, RangeKind.Columns)
      End Get
    End Property

    ''' <summary>Rows seen as rows, columns as columns, otherwise the number of cells.</summary>
    Public ReadOnly Property Count As Integer
      Get
        Select Case mKind
          Case RangeKind.Rows : Return R2 - R1 + 1
          Case RangeKind.Columns : Return C2 - C1 + 1
          Case Else : Return (R2 - R1 + 1) * (C2 - C1 + 1)
        End Select
      End Get
    End Property

    ''' <summary>
    ''' Rows(n) is the n-th row of the block and Columns(n) its n-th column; on cells, (n) is the
    ''' n-th cell going across, then down.
    ''' </summary>
    Default Public ReadOnly Property Item(RowIndex As Object) As Range
      Get
        Dim i = CInt(RowIndex)
        Select Case mKind
          Case RangeKind.Rows
            Return New Range(Sheet, R1 + i - 1, C1, R1 + i - 1, C2)
          Case RangeKind.Columns
            Return New Range(Sheet, R1, C1 + i - 1, R2, C1 + i - 1)
          Case Else
            Dim w = C2 - C1 + 1
            Dim r = R1 + (i - 1) \ w, cc = C1 + (i - 1) Mod w
            Return New Range(Sheet, r, cc, r, cc)
        End Select
      End Get
    End Property

    ''' <summary>Absolute A1 address, "$A$1" or "$A$1:$H$50".</summary>
    Public ReadOnly Property Address As String
      Get
        Dim a = "$" & A1.ColumnName(C1) & "$" & R1
        If R1 = R2 AndAlso C1 = C2 Then Return a
        Return a & ":$" & A1.ColumnName(C2) & "$" & R2
      End Get
    End Property

    ''' <summary>
    ''' One cell gives its value (Double, String, Boolean, Date for date formats, Nothing when
    ''' empty); a block gives an Object(,) indexed from 1. Setting writes one value to every cell,
    ''' or a two-dimensional array cell by cell.
    ''' </summary>
    Public Property Value As Object
      Get
        Return ReadValues()
      End Get
      Set(v As Object)
        WriteValues(v)
      End Set
    End Property

    ''' <summary>The number format of the first cell, "General" when it has none.</summary>
    Public ReadOnly Property NumberFormat As Object
      Get
        Dim cell = GetCell(R1, C1)
        If cell Is Nothing OrElse cell.CellStyle Is Nothing Then Return "General"
        Dim f = cell.CellStyle.GetDataFormatString()
        If String.IsNullOrEmpty(f) Then Return "General"
        Return f
      End Get
    End Property

    ''' <summary>Width of the first column in characters.</summary>
    Public ReadOnly Property ColumnWidth As Object
      Get
        Return Math.Round(Sheet.Sheet.GetColumnWidth(C1 - 1) / 256.0R, 2)
      End Get
    End Property

    ''' <summary>True when the first row is hidden or has no height.</summary>
    Public ReadOnly Property Hidden As Object
      Get
        Dim rw = Sheet.Sheet.GetRow(R1 - 1)
        If rw Is Nothing Then Return False
        Return rw.ZeroHeight OrElse rw.Height = 0
      End Get
    End Property

    Private Function GetCell(pRow As Integer, pCol As Integer) As ICell
      Dim rw = Sheet.Sheet.GetRow(pRow - 1)
      If rw Is Nothing Then Return Nothing
      Return rw.GetCell(pCol - 1)
    End Function

    Private Function ReadValues() As Object
      If R1 = R2 AndAlso C1 = C2 Then Return CellValue(GetCell(R1, C1))
      Dim nr = R2 - R1 + 1, nc = C2 - C1 + 1
      Dim ar = Array.CreateInstance(GetType(Object), New Integer() {nr, nc}, New Integer() {1, 1})
      For r = 1 To nr
        Dim rw = Sheet.Sheet.GetRow(R1 + r - 2)
        If rw Is Nothing Then Continue For
        For c = 1 To nc
          ar.SetValue(CellValue(rw.GetCell(C1 + c - 2)), r, c)
        Next
      Next
      Return ar
    End Function

    Private Shared Function CellValue(pCell As ICell) As Object
      If pCell Is Nothing Then Return Nothing
      Dim t = pCell.CellType
      If t = CellType.Formula Then t = pCell.CachedFormulaResultType
      Select Case t
        Case CellType.Numeric
          If DateUtil.IsCellDateFormatted(pCell) Then Return pCell.DateCellValue
          Return pCell.NumericCellValue
        Case CellType.String
          Return pCell.StringCellValue
        Case CellType.Boolean
          Return pCell.BooleanCellValue
        Case CellType.Error
          ' Excel hands errors over as CVErr codes, e.g. #N/A is -2146826246.
          Return -2146828288 + CInt(pCell.ErrorCellValue)
        Case Else
          Return Nothing
      End Select
    End Function

    Private Sub WriteValues(v As Object)
      Dim ar = TryCast(v, Array)
      For r = R1 To R2
        For c = C1 To C2
          Dim x As Object = v
          If ar IsNot Nothing AndAlso ar.Rank = 2 Then
            x = ar.GetValue(ar.GetLowerBound(0) + r - R1, ar.GetLowerBound(1) + c - C1)
          End If
          SetCell(r, c, x)
        Next
      Next
    End Sub

    Private Sub SetCell(pRow As Integer, pCol As Integer, v As Object)
      Dim sh = Sheet.Sheet
      Dim rw = If(sh.GetRow(pRow - 1), sh.CreateRow(pRow - 1))
      Dim cell = If(rw.GetCell(pCol - 1), rw.CreateCell(pCol - 1))
      If v Is Nothing OrElse TypeOf v Is DBNull Then
        cell.SetBlank()
      ElseIf TypeOf v Is Boolean Then
        cell.SetCellValue(CBool(v))
      ElseIf TypeOf v Is Date Then
        cell.SetCellValue(CDate(v))
        If Not DateUtil.IsCellDateFormatted(cell) Then cell.CellStyle = WorkbookReader.DateStyle(sh.Workbook)
      ElseIf TypeOf v Is String Then
        cell.SetCellValue(CStr(v))
      ElseIf IsNumeric(v) Then
        cell.SetCellValue(CDbl(v))
      Else
        cell.SetCellValue(v.ToString)
      End If
    End Sub
  End Class

  ''' <summary>A1 references: column letters and row numbers, both counted from 1.</summary>
  Friend Module A1
    Friend Function ColumnName(pCol As Integer) As String
      Dim s = ""
      Dim n = pCol
      Do While n > 0
        Dim m = (n - 1) Mod 26
        s = Chr(65 + m) & s
        n = (n - 1) \ 26
      Loop
      Return s
    End Function

    Friend Function TryParseCell(pRef As String, ByRef pRow As Integer, ByRef pCol As Integer) As Boolean
      Dim s = pRef.Replace("$", "").Trim.ToUpperInvariant
      Dim i = 0
      pCol = 0
      Do While i < s.Length AndAlso s(i) >= "A"c AndAlso s(i) <= "Z"c
        pCol = pCol * 26 + (AscW(s(i)) - 64)
        i += 1
      Loop
      If i = 0 OrElse i > 3 OrElse i = s.Length Then Return False
      Return Integer.TryParse(s.Substring(i), Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, pRow) AndAlso pRow > 0
    End Function

    Friend Function TryParseArea(pRef As String, ByRef r1 As Integer, ByRef c1 As Integer, ByRef r2 As Integer, ByRef c2 As Integer) As Boolean
      If pRef Is Nothing Then Return False
      Dim parts = pRef.Split(":"c)
      If parts.Length > 2 Then Return False
      If Not TryParseCell(parts(0), r1, c1) Then Return False
      If parts.Length = 1 Then
        r2 = r1 : c2 = c1
        Return True
      End If
      If Not TryParseCell(parts(1), r2, c2) Then Return False
      Dim t As Integer
      If r2 < r1 Then t = r1 : r1 = r2 : r2 = t
      If c2 < c1 Then t = c1 : c1 = c2 : c2 = t
      Return True
    End Function
  End Module

End Namespace
