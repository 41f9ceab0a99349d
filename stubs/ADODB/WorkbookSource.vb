' Stands in for the Jet/ACE Excel ISAM (ADODB with an Excel Data Source): sheets are read through the Excel stand-in into SQLite tables and changes are written back.
Imports System.Globalization
Imports Mono.Data.Sqlite
Imports Excel = Microsoft.Office.Interop.Excel

Namespace ADODB

  ''' <summary>
  ''' A workbook seen as a database: each sheet is a table named "Sheet$" whose columns are the
  ''' first row's headings (F1, F2... with HDR=No or a blank heading). Values are held as text,
  ''' numbers as Excel shows them plainly and dates as yyyy-mm-dd.
  ''' </summary>
  Friend Class WorkbookSource
    Private ReadOnly mFile As String
    Private ReadOnly mHdr As Boolean
    ' Per table: its sheet, its columns and the text each cell held when last read or written.
    Private ReadOnly mTables As New List(Of SheetTable)

    Private Class SheetTable
      Public Sheet As String
      Public Table As String
      Public Columns As New List(Of String)
      Public Rows As New List(Of String())
    End Class

    Friend Sub New(pFile As String, pHdr As Boolean)
      mFile = pFile
      mHdr = pHdr
    End Sub

    Friend Sub Load(pDb As SqliteConnection)
      Dim app As New Excel.ApplicationClass
      Dim wb = app.Workbooks.Open(mFile)
      Try
        For i = 1 To wb.Worksheets.Count
          Dim ws = wb.Worksheets(i)
          Dim t As New SheetTable With {.Sheet = ws.Name, .Table = ws.Name & "$"}
          Dim used = ws.UsedRange
          Dim nr = used.Row + used.Rows.Count - 1
          Dim nc = used.Column + used.Columns.Count - 1
          Dim v = ws.Range("A1:" & Ref(nc, nr)).Value
          Dim ar As Object(,)
          If TypeOf v Is Object(,) Then
            ar = DirectCast(v, Object(,))
          Else
            ar = DirectCast(Array.CreateInstance(GetType(Object), New Integer() {1, 1}, New Integer() {1, 1}), Object(,))
            ar(1, 1) = v
          End If
          Dim first = 1
          For c = 1 To nc
            Dim h = If(mHdr, AsText(ar(1, c)), Nothing)
            If String.IsNullOrEmpty(h) OrElse t.Columns.Contains(h, StringComparer.OrdinalIgnoreCase) Then h = "F" & c
            t.Columns.Add(h)
          Next
          If mHdr Then first = 2
          For r = first To nr
            Dim row(nc - 1) As String
            For c = 1 To nc
              row(c - 1) = AsText(ar(r, c))
            Next
            t.Rows.Add(row)
          Next
          CreateTable(pDb, t)
          mTables.Add(t)
        Next
      Finally
        wb.Close(False)
      End Try
    End Sub

    Private Shared Sub CreateTable(pDb As SqliteConnection, t As SheetTable)
      Using cmd = pDb.CreateCommand()
        cmd.CommandText = "CREATE TABLE " & Q(t.Table) & " (" & String.Join(", ", t.Columns.Select(Function(c) Q(c) & " TEXT")) & ")"
        cmd.ExecuteNonQuery()
      End Using
      If t.Rows.Count = 0 Then Return
      Using tx = pDb.BeginTransaction()
        Using cmd = pDb.CreateCommand()
          cmd.CommandText = "INSERT INTO " & Q(t.Table) & " VALUES (" & String.Join(", ", t.Columns.Select(Function(c, i) "@p" & i)) & ")"
          For i = 0 To t.Columns.Count - 1
            cmd.Parameters.Add(New SqliteParameter("@p" & i))
          Next
          For Each row In t.Rows
            For i = 0 To row.Length - 1
              cmd.Parameters(i).Value = If(row(i), CObj(DBNull.Value))
            Next
            cmd.ExecuteNonQuery()
          Next
        End Using
        tx.Commit()
      End Using
    End Sub

    ''' <summary>
    ''' Reads every table back and writes the cells that changed (and headings of added columns)
    ''' into the workbook, which is then saved. Rows cannot be deleted from a sheet.
    ''' </summary>
    Friend Sub WriteBack(pDb As SqliteConnection)
      Dim app As New Excel.ApplicationClass
      Dim wb = app.Workbooks.Open(mFile)
      Dim saved = False
      Try
        For Each t In mTables
          Dim cols As New List(Of String)
          Dim rows As New List(Of String())
          Using cmd = pDb.CreateCommand()
            cmd.CommandText = "SELECT * FROM " & Q(t.Table) & " ORDER BY rowid"
            Using rd = cmd.ExecuteReader()
              For i = 0 To rd.FieldCount - 1
                cols.Add(rd.GetName(i))
              Next
              Do While rd.Read()
                Dim row(rd.FieldCount - 1) As String
                For i = 0 To rd.FieldCount - 1
                  row(i) = If(rd.IsDBNull(i), Nothing, Convert.ToString(rd.GetValue(i), CultureInfo.InvariantCulture))
                Next
                rows.Add(row)
              Loop
            End Using
          End Using
          If rows.Count < t.Rows.Count Then Throw AdoErr.Raise(AdoErr.E_FAIL, "Deleting data in a linked table is not supported by this ISAM.")
          Dim ws = wb.Worksheets(t.Sheet)
          Dim first = If(mHdr, 2, 1)
          For c = t.Columns.Count To cols.Count - 1
            If mHdr Then ws.Range(Ref(c + 1, 1)).Value = cols(c)
          Next
          For r = 0 To rows.Count - 1
            For c = 0 To cols.Count - 1
              Dim was As String = Nothing
              If r < t.Rows.Count AndAlso c < t.Rows(r).Length Then was = t.Rows(r)(c)
              If rows(r)(c) = was Then Continue For
              ws.Range(Ref(c + 1, r + first)).Value = CellValue(rows(r)(c))
              saved = True
            Next
          Next
          If cols.Count > t.Columns.Count Then saved = True
          t.Columns = cols
          t.Rows = rows
        Next
      Finally
        wb.Close(saved)
      End Try
    End Sub

    ''' <summary>Text that reads as a number is written as a number, other text as text.</summary>
    Private Shared Function CellValue(pText As String) As Object
      If pText Is Nothing Then Return Nothing
      Dim d As Double
      If Double.TryParse(pText, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
      Return pText
    End Function

    Private Shared Function AsText(v As Object) As String
      If v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
      If TypeOf v Is Date Then
        Dim d = CDate(v)
        Return If(d.TimeOfDay = TimeSpan.Zero, d.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture), d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture))
      End If
      If TypeOf v Is Double Then Return CDbl(v).ToString("R", CultureInfo.InvariantCulture)
      Return Convert.ToString(v, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>The A1 reference of column pCol, row pRow (both from 1).</summary>
    Private Shared Function Ref(pCol As Integer, pRow As Integer) As String
      Dim s = ""
      Dim n = pCol
      Do While n > 0
        s = ChrW(65 + (n - 1) Mod 26) & s
        n = (n - 1) \ 26
      Loop
      Return s & pRow
    End Function

    Private Shared Function Q(pName As String) As String
      Return """" & pName.Replace("""", """""") & """"
    End Function
  End Class

End Namespace
