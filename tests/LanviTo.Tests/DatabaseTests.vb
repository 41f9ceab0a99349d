Imports System.Data.Common
Imports System.Reflection
Imports LanviTo

' The customer price database (the import's pricing and last-reading write-back, the DB tab's Test) as the
' program reaches it through ADODB, on a database file made from 003's LanviToDB.sql.
<Collection("CustomerDatabase")>
Public Class DatabaseTests
  Implements IDisposable

  Private ReadOnly Dir As String
  Private ReadOnly DbFile As String
  Private ReadOnly SavedBaseURL As String = aLanviToM.FormMain.txtBaseURL.Text
  Private ReadOnly SavedOpts As System.Windows.Forms.RadioButton() = {aLanviToM.FormMain.optDBAccess, aLanviToM.FormMain.optDBExcel, aLanviToM.FormMain.optDBGeneric,
    aLanviToM.FormMain.optDBSQLServer, aLanviToM.FormMain.optDBNone, aLanviToM.FormMain.optPriceDB, aLanviToM.FormMain.optPriceMarkup}.Where(Function(o) o.Checked).ToArray()

  Public Sub New()
    Dir = Path.Combine(Path.GetTempPath(), "lvt-db-" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(Dir)
    DbFile = Path.Combine(Dir, "PagePack2Books.mdb")
    Using cn = OpenDb()
      Using cmd = cn.CreateCommand()
        cmd.CommandText = File.ReadAllText(SchemaFile())
        cmd.ExecuteNonQuery()
      End Using
      Insert(cn, "INSERT INTO Customers (CustomerName, Active) VALUES (@p0, @p1)", "Bayside Dental", "Y")
      Insert(cn, "INSERT INTO CustomerItems (SerialNo, CustomerName, BaseAmt, MonoOverPrice, ColorOverPrice, MonoInclQty, DateEffective, DateEnd, PONum) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8)",
             "XRX100", "Bayside Dental", 45.0, 0.0125, 0.085, 1000, "2025-01-01", "2025-12-31", "PO-4410")
      Insert(cn, "INSERT INTO CustomerItems (SerialNo, CustomerName, BaseAmt, MonoOverPrice) VALUES (@p0, @p1, @p2, @p3)",
             "XRX200", "Bayside Dental", 20.0, 0.011)
      Insert(cn, "INSERT INTO Pools (PoolName, CustomerName, Active, MonoInclQty, MonoOverPrice) VALUES (@p0, @p1, @p2, @p3, @p4)",
             "Dental pool", "Bayside Dental", "Y", 5000, 0.01)
    End Using
    Dim f As frmMain = aLanviToM.FormMain
    f.optDBAccess.Checked = True
    f.optPriceDB.Checked = True
    f.txtBaseURL.Text = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & DbFile & "';User Id=%user%;Password=%password%;"
    ODBCm.DBTabNameCustomers = "Customers"
    ODBCm.DBTabNameCustomerItems = "CustomerItems"
    ODBCm.DBTabNamePools = "Pools"
    ODBCm.ODBCConnString = ""
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ODBCm.ODBCDBClose("")
    Dim f As frmMain = aLanviToM.FormMain
    f.txtBaseURL.Text = SavedBaseURL
    For Each o As System.Windows.Forms.RadioButton In SavedOpts
      o.Checked = True
    Next
    ODBCm.ODBCConnString = ""
    aLanviToM.CustomerItemsFieldNmsAR = Nothing
    aLanviToM.CustomerItemsFieldsNdx = 0
    Directory.Delete(Dir, True)
  End Sub

  ''' <summary>LanviToDB.sql beside the program, else 003_LanviTo/src/LanviToDB.sql found upwards.</summary>
  Private Shared Function SchemaFile() As String
    If File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LanviToDB.sql")) Then Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LanviToDB.sql")
    For Each start As String In New String() {AppDomain.CurrentDomain.BaseDirectory, Environment.CurrentDirectory}
      Dim d As DirectoryInfo = New DirectoryInfo(start)
      Do While d IsNot Nothing
        Dim f As String = Path.Combine(d.FullName, "003_LanviTo", "src", "LanviToDB.sql")
        If File.Exists(f) Then Return f
        d = d.Parent
      Loop
    Next
    Throw New FileNotFoundException("LanviToDB.sql")
  End Function

  Private Function OpenDb() As DbConnection
    Dim cn As DbConnection = DbProviderFactories.GetFactory("Mono.Data.Sqlite").CreateConnection()
    cn.ConnectionString = "Data Source=" & DbFile & ";Version=3"
    cn.Open()
    Return cn
  End Function

  Private Shared Sub Insert(ByVal pCn As DbConnection, ByVal pSql As String, ByVal ParamArray pValues() As Object)
    Using cmd = pCn.CreateCommand()
      cmd.CommandText = pSql
      For i As Integer = 0 To pValues.Length - 1
        Dim p = cmd.CreateParameter()
        p.ParameterName = "@p" & i
        p.Value = pValues(i)
        cmd.Parameters.Add(p)
      Next
      cmd.ExecuteNonQuery()
    End Using
  End Sub

  Friend Function ReadOne(ByVal pSql As String, ByVal ParamArray pValues() As Object) As Object
    Using cn = OpenDb()
      Using cmd = cn.CreateCommand()
        cmd.CommandText = pSql
        For i As Integer = 0 To pValues.Length - 1
          Dim p = cmd.CreateParameter()
          p.ParameterName = "@p" & i
          p.Value = pValues(i)
          cmd.Parameters.Add(p)
        Next
        Return cmd.ExecuteScalar()
      End Using
    End Using
  End Function

  <Fact>
  Public Sub TestConnectionCountsTheThreeTables()
    Dim f As frmMain = aLanviToM.FormMain
    GetType(frmMain).GetMethod("cmdTestDBConn_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {f.cmdTestDBConn, EventArgs.Empty})
    Assert.Contains("Database connection successful, Records CustomerItems=2", f.lblMsg.Text)
    Assert.Contains("Customers=1 Pools=1", f.lblMsg.Text)
  End Sub

  ' A column name asked for in another case is found, in the last column too.
  <Fact>
  Public Sub ColumnNameInAnyCaseIsFoundUpToTheLastColumn()
    Assert.True(aLanviToM.IsInAR("serialno", {"CustomerName", "SerialNo"}))
    ' A name found as given also tells where it was found.
    Dim at As Short = -3
    Assert.True(aLanviToM.IsInAR("SerialNo", {"CustomerName", "SerialNo"}, True, -3, at))
    Assert.Equal(1S, at)
  End Sub

  ''' <summary>GetPrices for device XRX100 on an invoice ending pInvoiceEnd; args(3) holds the prices, args(12) the reason.</summary>
  Private Function PriceDevice(ByVal pInvoiceEnd As String, ByRef pArgs As Object()) As Boolean
    Dim f As frmMain = aLanviToM.FormMain
    ' GetPrices loads its own column list from the first lookup.
    aLanviToM.CustomerItemsFieldNmsAR = Nothing
    aLanviToM.CustomerItemsFieldsNdx = 0
    ' The current billing row, laid out by the program's default mapping; its own LocID and
    ' period cells are empty, so the database row supplies everything.
    Assert.True(CommonHeadingsM.MappingHouseKeeper())
    CommonM.Flds = New String(UBound(CommonHeadingsM.TheNdxAR)) {}
    ' The file's period as pass 1 keeps it from the first row: the month ending on the invoice's end.
    aLanviToM.ThePeriodBeginSavedStr = Format(DateSerial(Year(CDate(pInvoiceEnd)), Month(CDate(pInvoiceEnd)), 1), "MM/dd/yyyy")
    aLanviToM.ThePeriodEndSavedStr = pInvoiceEnd
    pArgs = New Object() {"Bayside Dental", "XRX100", New Double(5) {}, Nothing, "XRX100", "", pInvoiceEnd, CShort(0), CShort(-4), "", "", Nothing, ""}
    Return CBool(GetType(frmMain).GetMethod("GetPrices", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, pArgs))
  End Function

  <Fact>
  Public Sub DevicePricesComeFromItsCustomerItemsRow()
    Dim args As Object() = Nothing
    Assert.True(PriceDevice("12/31/2025", args), CStr(args(12)))
    Dim prices As Double() = DirectCast(args(3), Double())
    Assert.Equal(0.0125, prices(0))
    Assert.Equal(0.085, prices(1))
    Assert.Equal(45.0, prices(5))
    Assert.Equal("1000", aLanviToM.InclQtyStrAR(0))
  End Sub

  <Fact>
  Public Sub PriceTableWithoutALeaseColumnGivesNoLeasePrice()
    ' A price table from before the LeaseAmt column: the lease slot stays 0, not the base price.
    Using cn = OpenDb()
      Using cmd = cn.CreateCommand()
        cmd.CommandText = "ALTER TABLE CustomerItems DROP COLUMN LeaseAmt"
        cmd.ExecuteNonQuery()
      End Using
    End Using
    Dim args As Object() = Nothing
    Assert.True(PriceDevice("12/31/2025", args), CStr(args(12)))
    Dim prices As Double() = DirectCast(args(3), Double())
    Assert.Equal(45.0, prices(5))
    Assert.Equal(0.0, prices(9))
  End Sub

  <Fact>
  Public Sub RenewalWithTwoPriceRowsIsNotProratedTwice()
    ' Two rows for XRX100: the renewal is refused, not halved once per row.
    Using cn = OpenDb()
      Insert(cn, "INSERT INTO CustomerItems (SerialNo, CustomerName, BaseAmt, DateEffective, DateEnd) VALUES (@p0, @p1, @p2, @p3, @p4)",
             "XRX100", "Bayside Dental", 45.0, "2026-01-01", "2026-12-31")
    End Using
    Dim reason As String = ""
    Assert.True(DataBaseM.GetCustomerBySerial("XRX100", reason), reason)
    Dim prices As Double() = New Double(10) {}
    prices(5) = 120.0
    CommonM.DaysInMoAR(6) = 30 ' as the program's start sets it
    aLanviToM.InclQtyStrAR = New String() {"1000"}
    aLanviToM.ItIsWasRenewal = True
    Try
      Using answers As New PromptAnswerer(Function(t) "Yes")
        GetType(frmMain).GetMethod("CalculatePCinMonth", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(aLanviToM.FormMain,
          New Object() {#6/30/2025#, #6/16/2025#, #6/30/2025#, #1/1/2025#, #12/31/2025#, prices, ""})
      End Using
    Finally
      aLanviToM.ItIsWasRenewal = False
    End Try
    Assert.Equal(120.0, prices(5))
    Assert.Equal("1000", aLanviToM.InclQtyStrAR(0))
  End Sub

  <Fact>
  Public Sub InvoiceAfterTheContractEndFindsNoPrice()
    Dim args As Object() = Nothing
    Assert.False(PriceDevice("1/31/2026", args))
    Assert.Contains("No Price Records found in CustomerItems table (it may be the contract dates", CStr(args(12)))
  End Sub

  <Fact>
  Public Sub LastReadingsAreWrittenBackToTheDevice()
    Dim reason As String = ""
    Assert.True(aLanviToM.UpdateLastServices(New String() {"15230", "", "842", "", ""}, "XRX100", "LastBilledReading", reason), reason)
    Assert.Equal(15230L, ReadOne("SELECT MonoLastBilledReading FROM CustomerItems WHERE SerialNo = @p0", "XRX100"))
    Assert.Equal(842L, ReadOne("SELECT Color1LastBilledReading FROM CustomerItems WHERE SerialNo = @p0", "XRX100"))
    Assert.IsType(Of DBNull)(ReadOne("SELECT MonoLastBilledReading FROM CustomerItems WHERE SerialNo = @p0", "XRX200"))
  End Sub

  <Fact>
  Public Sub CustomerLookupsReadTheChosenDatabase()
    ' As pass 1 and 2 look a device and a customer up, on the database through ADODB.
    Dim reason As String = ""
    Assert.True(DataBaseM.GetCustomerBySerial("XRX200", reason), reason)
    Assert.Equal("Bayside Dental", CStr(ODBCm.ODBCRSCustomerItems.Fields("CustomerName").Value))
    Assert.True(DataBaseM.GetCustomerByName("Bayside Dental", reason), reason)
    Assert.Equal("Y", CStr(ODBCm.ODBCRSCustomer.Fields("Active").Value))
    Assert.False(DataBaseM.GetCustomerBySerial("XRX999", reason))
  End Sub

  ''' <summary>The pool table as the import loads it: a pool with an included colour quantity and no
  ''' colour overage price prices colour at 0, not at its included quantity.</summary>
  <Fact>
  Public Sub PoolWithoutAnOveragePriceIsNotPricedAtItsIncludedQuantity()
    Using cn = OpenDb()
      Insert(cn, "INSERT INTO Pools (PoolName, CustomerName, Active, MonoInclQty, ColorInclQty, MonoOverPrice) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)",
             "Colour pool", "Bayside Dental", "Y", 1000, 300, 0.02)
    End Using
    Dim reason As String = ""
    Assert.True(CBool(Pooling.PoolBuildArrays(reason)), reason)
    Dim ndx As Integer = Array.IndexOf(Pooling.PoolNamesAR, "COLOUR POOL") ' names are kept upper-cased
    Assert.InRange(ndx, 0, Pooling.PoolNdx - 1)
    Assert.Equal(0.02, Pooling.PoolOverDblAR(0, ndx))
    Assert.Equal(300, Pooling.PoolInclAR(1, ndx))
    Assert.Equal(0.0, Pooling.PoolOverDblAR(1, ndx))
  End Sub

  ''' <summary>Create Pooling on a database without pools: PoolName goes into the customer items, and the
  ''' pools table it creates holds one row per pool name and loads as the import loads pools.</summary>
  <Fact>
  Public Sub CreatePoolingMakesAPoolsTableKeyedByPoolName()
    Using cn = OpenDb()
      Insert(cn, "DROP TABLE Pools")
      Insert(cn, "ALTER TABLE CustomerItems DROP COLUMN PoolName")
    End Using
    Dim f As frmMain = aLanviToM.FormMain
    Using answers As New PromptAnswerer(Function(t) "No")
      GetType(frmMain).GetMethod("cmdCreatePooling_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {f.cmdCreatePooling, EventArgs.Empty})
      Assert.Empty(answers.Seen)
    End Using
    ODBCm.ODBCDBClose("")
    Assert.Equal(0L, ReadOne("SELECT COUNT(*) FROM CustomerItems WHERE PoolName IS NOT NULL"))
    Using cn = OpenDb()
      Insert(cn, "INSERT INTO Pools (PoolName) VALUES (@p0)", "Dental pool")
      Assert.ThrowsAny(Of DbException)(Sub() Insert(cn, "INSERT INTO Pools (PoolName) VALUES (@p0)", "Dental pool"))
      Insert(cn, "INSERT INTO Pools (PoolName, Active, MonoInclQty, MonoOverPrice) VALUES (@p0, @p1, @p2, @p3)", "Old pool", "N", "100", "0.05")
      Insert(cn, "UPDATE Pools SET Active = @p0, MonoInclQty = @p1, MonoOverPrice = @p2 WHERE PoolName = @p3", "Y", "5000", "0.01", "Dental pool")
    End Using
    aLanviToM.PoolNamesFieldsNdx = 0 ' the load takes this table's column list, not an earlier one's
    Dim reason As String = ""
    Assert.True(CBool(Pooling.PoolBuildArrays(reason)), reason)
    Dim ndx As Integer = Array.IndexOf(Pooling.PoolNamesAR, "DENTAL POOL")
    Assert.InRange(ndx, 0, Pooling.PoolNdx - 1)
    Assert.Equal(0.01, Pooling.PoolOverDblAR(0, ndx))
    Assert.Equal(-1, Array.IndexOf(Pooling.PoolNamesAR, "OLD POOL")) ' inactive
  End Sub

  ''' <summary>A download whose main query has a LIKE wildcard: the query runs as written, and matches
  ''' no customer here.</summary>
  <Fact>
  Public Sub DownloadMainQueryKeepsItsLikeWildcard()
    ReDim CommonM.TheCountsAR(20)
    Dim fileNo As Integer = FreeFile()
    FileOpen(fileNo, Path.Combine(Dir, "download.txt"), OpenMode.Output)
    Dim cnt As Short = -1
    Try
      Using answers As New PromptAnswerer(Function(t) "Yes") ' no store map is loaded here: its lookups are said
        Assert.True(ODBCm.DoODBCNotUsed(CShort(fileNo), cnt, pSQL:="SELECT CustomerName FROM Customers WHERE CustomerName LIKE '%Clinic'"))
      End Using
    Finally
      FileClose(fileNo)
    End Try
    Assert.Equal(0S, cnt)
  End Sub

  <Fact>
  Public Sub UntickingTheExcelInterfaceLetsTheProgramGoOn()
    Dim f As frmMain = aLanviToM.FormMain
    Dim saved As Boolean = CommonM.MainComplete
    CommonM.MainComplete = False ' an Excel database with the interface, as a load sets it
    f.optDBExcel.Checked = True
    f.chkDBUseExcelInterface.Checked = True
    CommonM.MainComplete = True
    Try
      Using answers As New PromptAnswerer(Function(t) "Yes")
        f.chkDBUseExcelInterface.Checked = False
        Assert.Single(answers.Seen)
      End Using
      Assert.True(CommonM.MainComplete)
      Assert.False(f.chkDBUseExcelInterface.Checked)
      f.chkDBUseExcelInterface.Checked = True ' ticking asks nothing
      Using answers As New PromptAnswerer(Function(t) "No")
        f.chkDBUseExcelInterface.Checked = False
        Assert.Single(answers.Seen)
      End Using
      Assert.True(f.chkDBUseExcelInterface.Checked) ' No keeps the interface
    Finally
      CommonM.MainComplete = False
      f.chkDBUseExcelInterface.Checked = True
      CommonM.MainComplete = saved
    End Try
  End Sub

  <Fact>
  Public Sub BrowsedDatabaseFileGoesIntoTheConnectionString()
    Dim f As frmMain = aLanviToM.FormMain
    f.txtBaseURL.Text = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source='old.mdb'" ' no ";" after the data source
    Using ImportTests.PickInOpenDialog(DbFile)
      GetType(frmMain).GetMethod("cmdBrowse4DB_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {f.cmdBrowse4DB, EventArgs.Empty})
    End Using
    Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0;DATA SOURCE='" & DbFile & "'", f.txtBaseURL.Text)
    f.txtBaseURL.Text = "DSN=Prices" ' no data source keyword: said, string kept
    Using ImportTests.PickInOpenDialog(DbFile)
      GetType(frmMain).GetMethod("cmdBrowse4DB_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {f.cmdBrowse4DB, EventArgs.Empty})
    End Using
    Assert.Equal("DSN=Prices", f.txtBaseURL.Text)
    Assert.Equal("Cound not find data source keywords", f.lblMsg.Text)
  End Sub

  <Fact>
  Public Sub TestConnectionCountsEachWorkbookSheetUnderItsName()
    ' A workbook database: two customers, three devices, one pool; read through ADODB, then
    ' through the Excel interface.
    Dim wb As New NPOI.HSSF.UserModel.HSSFWorkbook()
    For Each sheet As String() In {New String() {"Customers", "CustomerName", "Bayside Dental", "Harbor Clinic"},
                                   New String() {"CustomerItems", "SerialNo", "XRX100", "XRX200", "XRX300"},
                                   New String() {"Pools", "PoolName", "Dental pool"}}
      Dim ws = wb.CreateSheet(sheet(0))
      For r As Integer = 1 To sheet.Length - 1
        ws.CreateRow(r - 1).CreateCell(0).SetCellValue(sheet(r))
      Next
    Next
    Dim xls As String = Path.Combine(Dir, "LanviTo.xls")
    Using fs As New FileStream(xls, FileMode.Create)
      wb.Write(fs)
    End Using
    Dim f As frmMain = aLanviToM.FormMain
    f.optDBExcel.Checked = True
    f.DoSetDBNames()
    f.txtBaseURL.Text = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source='" & xls & "'; Extended Properties=""Excel 12.0 Xml;HDR=YES"" "
    Try
      For Each useInterface As Boolean In {False, True}
        f.chkDBUseExcelInterface.Checked = useInterface
        ODBCm.ODBCConnString = ""
        GetType(frmMain).GetMethod("cmdTestDBConn_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {f.cmdTestDBConn, EventArgs.Empty})
        Assert.Contains("Records [CustomerItems$]=3  [Customers$]=2 Pools=1", f.lblMsg.Text)
      Next
    Finally
      f.chkDBUseExcelInterface.Checked = True
      ODBCm.dtCustomers = Nothing : ODBCm.dtCustomerItems = Nothing : ODBCm.dtPools = Nothing
      ODBCm.DBTabNameCustomers = "Customers" : ODBCm.DBTabNameCustomerItems = "CustomerItems" : ODBCm.DBTabNamePools = "Pools"
    End Try
  End Sub
End Class
