' Stands in for ADO (ADODB) with the Jet/ACE provider: SQLite through Mono.Data.Sqlite runs the statements; a workbook Data Source is read through the Excel stand-in.
Imports System.Data.Common
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports Mono.Data.Sqlite

Namespace ADODB

  Public Enum CursorLocationEnum
    adUseServer = 2
    adUseClient = 3
  End Enum

  Public Enum DataTypeEnum
    adBSTR = 8
  End Enum

  ''' <summary>ADO's error numbers, raised as HRESULTs as the COM library raises them.</summary>
  Friend Module AdoErr
    Friend Const E_FAIL As Integer = &H80004005
    Friend Const DB_E_ERRORSINCOMMAND As Integer = &H80040E14
    Friend Const DB_E_NOTABLE As Integer = &H80040E37
    Friend Const adErrNoCurrentRecord As Integer = &H800A0BCD      ' 3021
    Friend Const adErrItemNotFound As Integer = &H800A0CC1         ' 3265
    Friend Const adErrObjectClosed As Integer = &H800A0E78         ' 3704
    Friend Const adErrObjectOpen As Integer = &H800A0E79           ' 3705

    Friend Function Raise(pHResult As Integer, pMsg As String) As COMException
      Return New COMException(pMsg, pHResult)
    End Function

    Friend Function NoCurrentRecord() As COMException
      Return Raise(adErrNoCurrentRecord, "Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.")
    End Function

    Friend Function ObjectClosed() As COMException
      Return Raise(adErrObjectClosed, "Operation is not allowed when the object is closed.")
    End Function
  End Module

  ''' <summary>
  ''' A connection to the database file named by Data Source in a Jet/ACE connection string. The
  ''' file is an SQLite database (whatever its extension); a workbook (.xls, .xlsx, or Extended
  ''' Properties naming Excel) is read sheet by sheet into tables named "Sheet$", and changes made
  ''' by statements are written back into its cells and saved.
  ''' </summary>
  Public Class Connection
    Private mDb As SqliteConnection
    Private mErrors As New Errors
    Private mBook As WorkbookSource

    Private mConnectionString As String = ""
    Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer

    ''' <summary>0 closed, 1 open.</summary>
    Public ReadOnly Property State As Integer
      Get
        Return If(mDb IsNot Nothing, 1, 0)
      End Get
    End Property

    ''' <summary>A file database has no catalog name, so this is empty, as with Jet.</summary>
    Public ReadOnly Property DefaultDatabase As String
      Get
        If mDb Is Nothing Then Throw ObjectClosed()
        Return ""
      End Get
    End Property

    Public ReadOnly Property Errors As Errors
      Get
        Return mErrors
      End Get
    End Property

    Public Sub Open(Optional ConnectionString As String = "", Optional UserID As String = "", Optional Password As String = "")
      If mDb IsNot Nothing Then Throw Raise(adErrObjectOpen, "Operation is not allowed when the object is open.")
      If ConnectionString <> "" Then mConnectionString = ConnectionString
      mErrors.Clear()
      Try
        Dim csb As New DbConnectionStringBuilder
        csb.ConnectionString = mConnectionString
        Dim src As String = ""
        If csb.ContainsKey("Data Source") Then src = CStr(csb("Data Source"))
        Dim ext As String = ""
        If csb.ContainsKey("Extended Properties") Then ext = CStr(csb("Extended Properties"))
        src = LocalPath(src.Trim.Trim("'"c, """"c))
        If src = "" Then Throw Raise(E_FAIL, "[Microsoft][ODBC Driver Manager] Data source name not found and no default driver specified")
        If Not File.Exists(src) Then Throw Raise(E_FAIL, "Could not find file '" & src & "'.")

        Dim fileExt = Path.GetExtension(src).ToLowerInvariant
        If ext.IndexOf("Excel", StringComparison.OrdinalIgnoreCase) >= 0 OrElse fileExt.StartsWith(".xl") Then
          Dim hdr = ext.IndexOf("HDR=NO", StringComparison.OrdinalIgnoreCase) < 0
          Dim db As New SqliteConnection("Data Source=:memory:;Version=3")
          db.Open()
          mBook = New WorkbookSource(src, hdr)
          mBook.Load(db)
          mDb = db
        Else
          Dim head(15) As Byte
          Using fs As New FileStream(src, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Dim n = fs.Read(head, 0, 16)
            If n > 0 AndAlso Encoding.ASCII.GetString(head, 0, Math.Min(n, 15)) <> "SQLite format 3" Then
              Throw Raise(E_FAIL, "Unrecognized database format '" & src & "'.")
            End If
          End Using
          Dim db As New SqliteConnection("Data Source=" & src & ";Version=3;FailIfMissing=True")
          db.Open()
          mDb = db
        End If
      Catch ex As COMException
        mErrors.Add(ex.Message)
        Throw
      Catch ex As Exception
        mErrors.Add(ex.Message)
        Throw Raise(E_FAIL, ex.Message)
      End Try
    End Sub

    ''' <summary>
    ''' Runs one statement. Row-returning statements give an open Recordset (RecordCount is -1
    ''' unless CursorLocation is adUseClient); others give a closed one, with RecordsAffected set.
    ''' </summary>
    Public Function Execute(CommandText As String, Optional ByRef RecordsAffected As Object = Nothing) As Recordset
      If mDb Is Nothing Then Throw ObjectClosed()
      mErrors.Clear()
      Dim rs As New Recordset(CommandText, CursorLocation = CursorLocationEnum.adUseClient)
      Try
        Dim before = TotalChanges()
        Using cmd = mDb.CreateCommand()
          cmd.CommandText = JetSql.ToSqlite(CommandText)
          Using rd = cmd.ExecuteReader()
            If rd.FieldCount > 0 Then
              rs.LoadFrom(rd)
              RecordsAffected = -1
            Else
              rd.Close()
              RecordsAffected = rd.RecordsAffected
            End If
          End Using
        End Using
        If mBook IsNot Nothing AndAlso TotalChanges() <> before Then mBook.WriteBack(mDb)
      Catch ex As COMException
        mErrors.Add(ex.Message)
        Throw
      Catch ex As SqliteException
        Dim hr = E_FAIL
        If ex.Message.Contains("syntax error") OrElse ex.Message.Contains("no such column") Then hr = DB_E_ERRORSINCOMMAND
        If ex.Message.Contains("no such table") Then hr = DB_E_NOTABLE
        mErrors.Add(ex.Message)
        Throw Raise(hr, ex.Message)
      End Try
      Return rs
    End Function

    Public Sub Close()
      If mDb Is Nothing Then Throw ObjectClosed()
      mDb.Close()
      mDb.Dispose()
      mDb = Nothing
      mBook = Nothing
    End Sub

    Private Function TotalChanges() As Long
      Using cmd = mDb.CreateCommand()
        cmd.CommandText = "SELECT total_changes()"
        Return CLng(cmd.ExecuteScalar())
      End Using
    End Function

    ''' <summary>
    ''' Off Windows the program's backslashes are folder separators (as MONO_IOMAP reads them for
    ''' managed file access); SQLite opens the file itself, so they are turned into slashes here.
    ''' </summary>
    Friend Shared Function LocalPath(pPath As String) As String
      If Path.DirectorySeparatorChar = "\"c Then Return pPath
      Return pPath.Replace("\"c, "/"c)
    End Function
  End Class

  ''' <summary>Jet's SQL written for SQLite: #date# literals become 'yyyy-mm-dd' text.</summary>
  Friend Module JetSql
    Friend Function ToSqlite(pSql As String) As String
      Dim sb As New StringBuilder
      Dim i = 0
      Do While i < pSql.Length
        Dim ch = pSql(i)
        If ch = "'"c Then
          ' A quoted string is copied as it stands, doubled quotes included.
          Dim j = i + 1
          Do While j < pSql.Length
            If pSql(j) = "'"c Then
              If j + 1 < pSql.Length AndAlso pSql(j + 1) = "'"c Then j += 2 : Continue Do
              Exit Do
            End If
            j += 1
          Loop
          sb.Append(pSql, i, Math.Min(j + 1, pSql.Length) - i)
          i = j + 1
          Continue Do
        End If
        If ch = "#"c Then
          Dim j = pSql.IndexOf("#"c, i + 1)
          Dim d As Date
          If j > i AndAlso Date.TryParse(pSql.Substring(i + 1, j - i - 1), CultureInfo.GetCultureInfo("en-US"), DateTimeStyles.None, d) Then
            sb.Append("'").Append(If(d.TimeOfDay = TimeSpan.Zero, d.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture), d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture))).Append("'")
            i = j + 1
            Continue Do
          End If
        End If
        sb.Append(ch)
        i += 1
      Loop
      Return sb.ToString
    End Function
  End Module

  ''' <summary>The rows a statement returned, all read at once (a static client-side cursor).</summary>
  Public Class Recordset
    Friend ReadOnly Names As New List(Of String)
    Friend ReadOnly Rows As New List(Of Object())
    Friend Pos As Integer
    Private mOpen As Boolean
    Private ReadOnly mCounted As Boolean
    Private ReadOnly mSource As String
    Private ReadOnly mFields As Fields

    Friend Sub New(pSource As String, pCounted As Boolean)
      mSource = pSource
      mCounted = pCounted
      mFields = New Fields(Me)
    End Sub

    Friend Sub LoadFrom(pRd As DbDataReader)
      For i = 0 To pRd.FieldCount - 1
        Names.Add(pRd.GetName(i))
      Next
      Do While pRd.Read()
        Dim vals(pRd.FieldCount - 1) As Object
        For i = 0 To pRd.FieldCount - 1
          Try
            vals(i) = pRd.GetValue(i)
          Catch ex As FormatException
            ' A declared DATE or NUMERIC column holding other text is handed over as the text.
            vals(i) = pRd.GetString(i)
          End Try
        Next
        Rows.Add(vals)
      Loop
      Pos = 0
      mOpen = True
    End Sub

    Friend Sub CheckOpen()
      If Not mOpen Then Throw ObjectClosed()
    End Sub

    Public ReadOnly Property Fields As Fields
      Get
        Return mFields
      End Get
    End Property

    ''' <summary>0 closed, 1 open.</summary>
    Public ReadOnly Property State As Integer
      Get
        Return If(mOpen, 1, 0)
      End Get
    End Property

    ''' <summary>The statement that made the rows.</summary>
    Public ReadOnly Property Source As String
      Get
        Return mSource
      End Get
    End Property

    ''' <summary>The row count; -1 for a server-side cursor, which does not know it.</summary>
    Public ReadOnly Property RecordCount As Integer
      Get
        CheckOpen()
        Return If(mCounted, Rows.Count, -1)
      End Get
    End Property

    Public ReadOnly Property EOF As Boolean
      Get
        CheckOpen()
        Return Pos >= Rows.Count
      End Get
    End Property

    Public Sub MoveNext()
      CheckOpen()
      If Pos >= Rows.Count Then Throw NoCurrentRecord()
      Pos += 1
    End Sub

    ''' <summary>Adds an empty row and makes it current.</summary>
    Public Sub AddNew()
      mOpen = True
      Rows.Add(New Object(Names.Count - 1) {})
      For i = 0 To Names.Count - 1
        Rows(Rows.Count - 1)(i) = DBNull.Value
      Next
      Pos = Rows.Count - 1
    End Sub

    Public Sub Close()
      CheckOpen()
      mOpen = False
      Rows.Clear()
    End Sub
  End Class

  Public Class Fields
    Private ReadOnly mRS As Recordset

    Friend Sub New(pRS As Recordset)
      mRS = pRS
    End Sub

    Public ReadOnly Property Count As Integer
      Get
        Return mRS.Names.Count
      End Get
    End Property

    ''' <summary>By position from 0 or by name, ignoring case.</summary>
    Default Public ReadOnly Property Item(Index As Object) As Field
      Get
        If TypeOf Index Is String Then
          For i = 0 To mRS.Names.Count - 1
            If String.Equals(mRS.Names(i), CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return New Field(mRS, i)
          Next
        ElseIf Index IsNot Nothing AndAlso IsNumeric(Index) Then
          Dim n = CInt(Index)
          If n >= 0 AndAlso n < mRS.Names.Count Then Return New Field(mRS, n)
        End If
        Throw Raise(adErrItemNotFound, "Item cannot be found in the collection corresponding to the requested name or ordinal.")
      End Get
    End Property

    ''' <summary>Adds a column, empty in every row; values are kept as given.</summary>
    Public Sub Append(Name As String, Type As DataTypeEnum, Optional DefinedSize As Integer = 0, Optional Attrib As Integer = -1)
      mRS.Names.Add(Name)
      For Each r In mRS.Rows.ToList
        Dim nr(mRS.Names.Count - 1) As Object
        Array.Copy(r, nr, r.Length)
        nr(nr.Length - 1) = DBNull.Value
        mRS.Rows(mRS.Rows.IndexOf(r)) = nr
      Next
    End Sub
  End Class

  Public Class Field
    Private ReadOnly mRS As Recordset
    Private ReadOnly mIndex As Integer

    Friend Sub New(pRS As Recordset, pIndex As Integer)
      mRS = pRS
      mIndex = pIndex
    End Sub

    Public ReadOnly Property Name As String
      Get
        Return mRS.Names(mIndex)
      End Get
    End Property

    ''' <summary>The value in the current row; DBNull for SQL NULL.</summary>
    Public Property Value As Object
      Get
        mRS.CheckOpen()
        If mRS.Pos < 0 OrElse mRS.Pos >= mRS.Rows.Count Then Throw NoCurrentRecord()
        Return mRS.Rows(mRS.Pos)(mIndex)
      End Get
      Set(v As Object)
        mRS.CheckOpen()
        If mRS.Pos < 0 OrElse mRS.Pos >= mRS.Rows.Count Then Throw NoCurrentRecord()
        mRS.Rows(mRS.Pos)(mIndex) = If(v, DBNull.Value)
      End Set
    End Property
  End Class

  Public Class Errors
    Private ReadOnly mList As New List(Of [Error])

    Public ReadOnly Property Count As Integer
      Get
        Return mList.Count
      End Get
    End Property

    Default Public ReadOnly Property Item(Index As Object) As [Error]
      Get
        Dim n = CInt(Index)
        If n < 0 OrElse n >= mList.Count Then Throw Raise(adErrItemNotFound, "Item cannot be found in the collection corresponding to the requested name or ordinal.")
        Return mList(n)
      End Get
    End Property

    Friend Sub Clear()
      mList.Clear()
    End Sub

    Friend Sub Add(pDescription As String)
      mList.Add(New [Error](pDescription))
    End Sub
  End Class

  Public Class [Error]
    Private ReadOnly mDescription As String

    Friend Sub New(pDescription As String)
      mDescription = pDescription
    End Sub

    Public ReadOnly Property Description As String
      Get
        Return mDescription
      End Get
    End Property
  End Class

End Namespace
