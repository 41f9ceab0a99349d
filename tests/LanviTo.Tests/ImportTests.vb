Imports System.Reflection
Imports System.Xml.Linq
Imports LanviTo

' The import (a tab-delimited meter file imported into invoices, and a vendor bill, in the desktop company)
' and the back-out of what was just imported, driven through frmMain's own routines against a
' company store file, after the program's Main on a start.sh-like folder layout. The company's
' name is one of the program's test companies, so the licence step gives its level (Gold) the way
' the program does; "Stop on: None" keeps the import from asking anything. Back-out's own
' confirmation has no automatic answer: PromptAnswerer (StartupTests.vb) answers it.
<Collection("ProgramState")>
Public Class ImportTests
  Implements IDisposable

  Private ReadOnly Dir As String
  Private ReadOnly InDir As String
  Private ReadOnly CompanyFile As String
  Private ReadOnly SavedEnv As New Dictionary(Of String, String)
  Private ReadOnly SavedProdPath As String = OSCommon.ProdPath
  Private ReadOnly SavedCTLPath As String = OSCommon.CTLPath
  Private ReadOnly SavedDataPath As String = OSCommon.DataPath
  Private ReadOnly SavedExePath As String = OSCommon.LorveTorProdExePath
  Private ReadOnly SavedMsgLabel As System.Windows.Forms.Label = aLanviToM.lblMsgCurr
  Private ReadOnly SavedDebugLevel As Short = CommonM.DebugLevel

  Public Sub New()
    Dir = Path.Combine(Path.GetTempPath(), "lvt-import-" & Guid.NewGuid().ToString("N"))
    InDir = Directory.CreateDirectory(Path.Combine(Dir, "in")).FullName
    Dim inst As String = Path.Combine(Dir, "Program Files", "LorveTor", "LanviTo")
    For Each d As String In {inst, Path.Combine(Dir, "ProgramData", "Documents"), Path.Combine(Dir, "Users", "Public", "Documents"),
                             Path.Combine(Dir, "Users", "user", "AppData", "Roaming"), Path.Combine(Dir, "Users", "user", "AppData", "Local"),
                             Path.Combine(Dir, "Program Files", "Common Files"), Path.Combine(Dir, "Windows")}
      Directory.CreateDirectory(d)
    Next
    File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App.Config"), Path.Combine(inst, "App.Config"))
    CompanyFile = Path.Combine(Dir, "LorveTor Company Test.qbw")
    File.WriteAllText(CompanyFile,
      "<QBCompany>" &
      "<CompanyRet><CompanyName>LorveTor Company Test</CompanyName></CompanyRet>" &
      "<AccountRet><Name>Copier Income</Name><AccountType>atIncome</AccountType></AccountRet>" &
      "<CustomerRet><Name>Bayside Dental</Name><BillAddress><Addr1>4 Pier Rd</Addr1></BillAddress></CustomerRet>" &
      "<ItemServiceRet><Name>Lease</Name><ORSalesPurchase><SalesOrPurchase><AccountRef><FullName>Copier Income</FullName></AccountRef></SalesOrPurchase></ORSalesPurchase></ItemServiceRet>" &
      "<ItemServiceRet><Name>Mono Copies</Name><ORSalesPurchase><SalesOrPurchase><AccountRef><FullName>Copier Income</FullName></AccountRef></SalesOrPurchase></ORSalesPurchase></ItemServiceRet>" &
      "<AccountRet><Name>Accounts Payable</Name><AccountType>atAccountsPayable</AccountType></AccountRet>" &
      "<VendorRet><Name>Copier Supply Co</Name></VendorRet>" &
      "<AccountRet><Name>Checking</Name><AccountType>atBank</AccountType></AccountRet>" &
      "</QBCompany>")
    ' The folders as start.sh lays them out; the open company is the store file above.
    SetEnv("ALLUSERSPROFILE", Path.Combine(Dir, "ProgramData"))
    SetEnv("ProgramData", Path.Combine(Dir, "ProgramData"))
    SetEnv("Public", Path.Combine(Dir, "Users", "Public"))
    SetEnv("USERPROFILE", Path.Combine(Dir, "Users", "user"))
    SetEnv("APPDATA", Path.Combine(Dir, "Users", "user", "AppData", "Roaming"))
    SetEnv("LOCALAPPDATA", Path.Combine(Dir, "Users", "user", "AppData", "Local"))
    SetEnv("ProgramFiles", Path.Combine(Dir, "Program Files"))
    SetEnv("CommonProgramFiles", Path.Combine(Dir, "Program Files", "Common Files"))
    SetEnv("windir", Path.Combine(Dir, "Windows"))
    SetEnv("WinDir", Path.Combine(Dir, "Windows"))
    SetEnv("SystemDrive", Dir)
    SetEnv("HomeDrive", Dir)
    SetEnv("HomePath", "/Users/user")
    SetEnv("OS", "Windows_NT")
    SetEnv("QBFC16_COMPANY_FILE", CompanyFile)
    ErrorMsgProcessing.CloseErrLog()
    CommonM.TheErrFn = ""
    CommonM.DebugIsOpen = False
    CommonM.NoDebugging = False
    CommonM.MyTesting = False
    CommonM.MainComplete = False
    QBCommonBoth.DoingQBOE = False
    QBCommonBoth.QBOpened = False
    ' As frmMain's Load starts the program: Main (folders, housekeeping), then the form's own lists.
    aLanviToM.Main()
    CommonM.MyCommand = "" ' the test runner's arguments are no command line of the program
    Dim f As frmMain = aLanviToM.FormMain
    CallForm("DesignerExtension")
    f.cboTerms = New List(Of System.Windows.Forms.ComboBox) From {f._cboTerms_0, f._cboTerms_1}
    ErrorMsgProcessing.OpenErrLog("APPEND", True, True, "")
    CallForm("LoadControlsIntoListOf")
    aLanviToM.lblMsgCurr = f.lblMsg
    ExcelStuffM.ExcelHouseKeeper()
    CommonHeadingsM.MappingHouseKeeper()
    ' The settings of this run (as the INI would hold them): "Stop on: None" so nothing is asked.
    f.optStopOnNone.Checked = True
    aLanviToM.FormInternal.chkReadXLS.Checked = False ' text files read as text, not through Excel
    f.optFileTypeColorQube.Checked = False ' the layout is found from the file
    f.optFileTypeNotColorQube.Checked = False
    f.optPriceMarkup.Checked = True ' no customer database: the file's prices, no markup
    f.txtRowStart.Text = "2" ' the meter file's heading line is its second line
    ExcelStuffM.WS = Nothing ' no worksheet left open: the layout is read from the text file
    ' The licence step as the load runs it: host opened, then the company name checked.
    qbCommon.QBCountry = "US"
    Assert.True(f.SetUpAndDOAntiPiracy())
    Assert.Equal(7, CInt(CommonM.thisPV))
    ' Then the company's lists, as the load reads them.
    aLanviToM.FormSplash = f
    Assert.True(f.QBInit())
    ' The items picked on the form: the base charge and the mono usage.
    f.optItemsAreSpecified.Checked = True
    f.cboItemBase.Text = "Lease"
    f.cboItemUsageMono.Text = "Mono Copies"
    f.optDateTransUsePeriodEnd.Checked = True ' dated at the end of the meter period
    CommonM.MainComplete = True
    ' Nothing imported yet in this run (back-out's lists are kept for the whole run).
    aLanviToM.TxnDoneNdx = 0
    aLanviToM.TxnIDDoneAR = Nothing
  End Sub

  Private Shared Function CallForm(ByVal pName As String, ByVal ParamArray pArgs As Object()) As Object
    Return GetType(frmMain).GetMethod(pName, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(aLanviToM.FormMain, pArgs)
  End Function

  Private Sub SetEnv(ByVal pName As String, ByVal pValue As String)
    SavedEnv(pName) = Environment.GetEnvironmentVariable(pName)
    Environment.SetEnvironmentVariable(pName, pValue)
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    qbCommon.QBClose()
    ErrorMsgProcessing.CloseErrLog()
    CommonM.TheErrFn = ""
    CommonM.DebugIsOpen = False
    aLanviToM.FileToImport = ""
    CommonM.MainComplete = False
    For Each kv As KeyValuePair(Of String, String) In SavedEnv
      Environment.SetEnvironmentVariable(kv.Key, kv.Value)
    Next
    OSCommon.ProdPath = SavedProdPath
    OSCommon.CTLPath = SavedCTLPath
    OSCommon.DataPath = SavedDataPath
    OSCommon.LorveTorProdExePath = SavedExePath
    aLanviToM.lblMsgCurr = SavedMsgLabel
    CommonM.DebugLevel = SavedDebugLevel ' Main turns the debug log on; its folder goes below
    CommonM.DebugLogFN = "" : CommonM.DebugLogFFN = ""
    Try
      Directory.Delete(Dir, True)
    Catch
    End Try
  End Sub

  ''' <summary>A meter file in the layout the program reads by default: a title line, then the
  ''' three-tier heading line and one row per device.</summary>
  Private Function WriteMeterFile(ByVal pName As String, ByVal ParamArray pRows As String()()) As String
    Dim heads As String() = ("Invoice Number,Customer,Make,Model,Serial Number,Contract ID,Contract Type,Month,Year,Invoice Period Begin,Invoice Period End,Base -Svc,Base- Sppl,Entitlement Charge,Other-Charge-Description,Other-Charge-Amount," &
      "Mono-Beg,Mono-End,Mono-Adj,Mono-Usage,Mono-Include,Mono-Overage,Color-Beg,Color-End,Color-Adj,Color-Usage,Color-Include,Color-Overage," &
      "MonoColor1-Beg,MonoColor1-End,MonoColor1-Adj,MonoColor1-Usage,MonoColor1-Include,MonoColor1-Overage,ColorLevel2-Beg,ColorLevel2-End,ColorLevel2-Adj,ColorLevel2-Usage,ColorLevel2-Include,ColorLevel2-Overage," &
      "ColorLevel3-Beg,ColorLevel3-End,ColorLevel3-Adj,ColorLevel3-Usage,ColorLevel3-Include,ColorLevel3-Overage,Mono-CPC,Color-CPC,MonoColor1-CPC,ColorLevel2-CPC,ColorLevel3-CPC," &
      "Mono-Total,Color-Total,MonoColor1-Total,ColorLevel2-Total,ColorLevel3-Total,Device Total,Address,Second Address,Third Address,City,State/Province,Zip/Postal,Code,Country").Split(","c)
    Dim lines As New List(Of String) From {"Monthly meter billing", String.Join(vbTab, heads)}
    For Each r As String() In pRows
      Dim cells(heads.Length - 1) As String
      For c As Integer = 0 To heads.Length - 1
        cells(c) = If(c < r.Length, r(c), "")
      Next
      lines.Add(String.Join(vbTab, cells))
    Next
    Dim ffn As String = Path.Combine(InDir, pName)
    File.WriteAllLines(ffn, lines)
    Return ffn
  End Function

  ''' <summary>One device row: base charge and mono meter with its overage priced per copy.</summary>
  Private Shared Function Device(ByVal pInv As String, ByVal pCust As String, ByVal pSerial As String, ByVal pBase As String,
                                 ByVal pMonoBeg As Integer, ByVal pMonoEnd As Integer, ByVal pIncl As Integer, ByVal pCPC As String,
                                 ByVal pTotal As String) As String()
    Dim r(56) As String
    r(0) = pInv : r(1) = pCust : r(2) = "Xerox" : r(3) = "WC7855" : r(4) = pSerial
    r(7) = "3" : r(8) = "2025" : r(9) = "03/01/2025" : r(10) = "03/31/2025" : r(11) = pBase
    r(16) = CStr(pMonoBeg) : r(17) = CStr(pMonoEnd) : r(18) = "0" : r(19) = CStr(pMonoEnd - pMonoBeg)
    r(20) = CStr(pIncl) : r(21) = CStr(Math.Max(0, pMonoEnd - pMonoBeg - pIncl))
    r(46) = pCPC : r(51) = pTotal : r(56) = pTotal
    Return r
  End Function

  ''' <summary>The file picked in the input list.</summary>
  Private Sub SelectInput(ByVal pFFn As String)
    Dim f As frmMain = aLanviToM.FormMain
    f.filInput.Pattern = "*.*"
    f.filInput.Path = InDir
    f.filInput.Refresh()
    f.filInput.ClearSelected()
    f.filInput.SetSelected(f.filInput.Items.IndexOf(Path.GetFileName(pFFn)), True)
  End Sub

  ''' <summary>As Go does for the file picked in the input list; the file is named, as an
  ''' unattended run names it, so no confirmation is asked.</summary>
  Private Function Import(ByVal pFFn As String, Optional ByRef pOutReason As String = "") As Boolean
    Dim f As frmMain = aLanviToM.FormMain
    SelectInput(pFFn)
    aLanviToM.FileToImport = pFFn
    Dim args As Object() = {""}
    Dim ok As Boolean = CBool(GetType(frmMain).GetMethod("DoTheFile", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, args))
    pOutReason = CStr(args(0))
    Return ok
  End Function

  ''' <summary>The run's error log, for the failure messages.</summary>
  Private Function ErrLog() As String
    ErrorMsgProcessing.CloseErrLog()
    Return String.Join(vbLf, Directory.GetFiles(OSCommon.ProdPath.Replace("\"c, "/"c), "Err*.Log").Select(Function(x) File.ReadAllText(x)))
  End Function

  Private Function StoreRecords(ByVal pName As String) As List(Of XElement)
    Return XDocument.Load(CompanyFile).Root.Elements(pName).ToList()
  End Function

  <Fact>
  Public Sub MeterFileBecomesInvoices()
    Dim ffn As String = WriteMeterFile("March.tdt",
      Device("1001", "Bayside Dental", "XRX100", "50.00", 1000, 3000, 0, "0.01", "70.00"))
    Dim why As String = ""
    Assert.True(Import(ffn, why), why & ErrLog())
    Dim invs As List(Of XElement) = StoreRecords("InvoiceRet")
    Assert.True(invs.Count = 1, aLanviToM.FormMain.lblMsg.Text & vbLf & ErrLog())
    Assert.Equal("Bayside Dental", invs(0).Element("CustomerRef").Element("FullName").Value)
    Dim lines As List(Of XElement) = invs(0).Descendants("InvoiceLineRet").ToList()
    Assert.Equal(2, lines.Count)
    Assert.Equal("Lease", lines(0).Element("ItemRef").Element("FullName").Value)
    Assert.Equal(50D, CDec(lines(0).Element("Amount").Value))
    Assert.Equal("Mono Copies", lines(1).Element("ItemRef").Element("FullName").Value)
    Assert.Equal(2000D, CDec(lines(1).Element("Quantity").Value))
    Assert.True(CDec(lines(1).Element("Amount").Value) = 20D, lines(1).ToString())
    Assert.Equal(70D, CDec(invs(0).Element("Subtotal").Value))
    ' Dated the day after the period ends (MakeTransDate), and kept for back-out.
    Assert.Equal("04/01/2025", invs(0).Element("TxnDate").Value)
    Assert.Equal(1, aLanviToM.TxnDoneNdx)
    Assert.Equal(invs(0).Element("TxnID").Value, aLanviToM.TxnIDDoneAR(0))
  End Sub

  <Fact>
  Public Sub DatabaseNoneLooksNoCustomerUpInADatabase()
    Assert.True(aLanviToM.FormMain.optDBNone.Checked) ' as installed; the connection string names an Access file on C:
    Dim why As String = ""
    Assert.True(Import(WriteMeterFile("October.tdt", Device("8001", "Bayside Dental", "XRX100", "50.00", 1000, 3000, 0, "0.01", "70.00")), why), why & ErrLog())
    Dim log As String = ErrLog()
    Assert.False(log.Contains("Connection/SQL Problem"), log)
  End Sub

  <Fact>
  Public Sub BackOutRemovesTheInvoicesJustImported()
    Dim ffn As String = WriteMeterFile("April.tdt",
      Device("2001", "Bayside Dental", "XRX100", "50.00", 3000, 3500, 0, "0.01", "55.00"),
      Device("2002", "Bayside Dental", "XRX200", "40.00", 100, 300, 0, "0.01", "42.00"))
    Dim why As String = ""
    Assert.True(Import(ffn, why), why & ErrLog())
    Assert.NotEmpty(StoreRecords("InvoiceRet"))
    ' Back-out asks to confirm (a plain box, no automatic answer): answered Yes (all).
    Using answers As New PromptAnswerer(Function(t) "Yes")
      Assert.True(aLanviToM.FormMain.DoBackOut(why), why & ErrLog())
    End Using
    Assert.Empty(StoreRecords("InvoiceRet"))
    Assert.Equal(0, aLanviToM.TxnDoneNdx)
  End Sub

  <Fact>
  Public Sub BackOutOfInvoicesLeavesTheBillForTheNextBackOut()
    Dim f As frmMain = aLanviToM.FormMain
    f.OptBill.Checked = True
    f.cboVendors.Text = "Copier Supply Co"
    f.cboAccntPayables.Text = "Accounts Payable"
    Try
      Dim why As String = ""
      Assert.True(Import(WriteMeterFile("June.tdt", Device("5001", "Bayside Dental", "XRX100", "50.00", 1000, 3000, 0, "0.01", "70.00")), why), why & ErrLog())
      ' No (more options), then Yes: invoices only.
      Using answers As New PromptAnswerer(Function(t) If(t.StartsWith("Backout only invoices"), "Yes", "No"))
        Assert.True(f.DoBackOut(why), why & ErrLog())
      End Using
      Assert.Empty(StoreRecords("InvoiceRet"))
      Assert.Single(StoreRecords("BillRet"))
      ' No, then No: bills and checks.
      Using answers As New PromptAnswerer(Function(t) "No")
        Assert.True(f.DoBackOut(why), why & String.Join(vbLf, answers.Seen))
      End Using
      Assert.Empty(StoreRecords("BillRet"))
    Finally
      f.optPurchaseNeither.Checked = True
    End Try
  End Sub

  <Fact>
  Public Sub EachDeviceOfAnInvoiceAdvancesItsLastBilledReading()
    Dim f As frmMain = aLanviToM.FormMain
    ' Priced from the database tests' price database, Frequency Billing By Usage on (options 19
    ' and 20); contract dates not checked (option 17: XRX200's row has none).
    Using db As New DatabaseTests()
      For Each o As Integer In {17, 19, 20}
        f.lstOptSettingsInvoice.SetItemChecked(o, True)
      Next
      Try
        Dim why As String = ""
        Using answers As New PromptAnswerer(Function(t) "No")
          Assert.True(Import(WriteMeterFile("July.tdt",
            Device("6001", "Bayside Dental", "XRX100", "45.00", 1000, 3000, 1000, "0.0125", "57.50"),
            Device("6001", "Bayside Dental", "XRX200", "20.00", 100, 300, 0, "0.011", "22.20")), why), why & ErrLog())
        End Using
        Assert.Single(StoreRecords("InvoiceRet"))
        Assert.Equal(CObj(3000L), db.ReadOne("SELECT MonoLastBilledReading FROM CustomerItems WHERE SerialNo = @p0", "XRX100"))
        Assert.Equal(CObj(300L), db.ReadOne("SELECT MonoLastBilledReading FROM CustomerItems WHERE SerialNo = @p0", "XRX200"))
      Finally
        For Each o As Integer In {17, 19, 20}
          f.lstOptSettingsInvoice.SetItemChecked(o, False)
        Next
      End Try
    End Using
  End Sub

  <Fact>
  Public Sub DevicePONumberFromThePriceDatabaseIsOnTheInvoice()
    Using db As New DatabaseTests()
      Dim why As String = ""
      Assert.True(Import(WriteMeterFile("November.tdt", Device("9001", "Bayside Dental", "XRX100", "45.00", 1000, 3000, 1000, "0.0125", "57.50")), why), why & ErrLog())
      Dim log As String = ErrLog()
      Assert.DoesNotContain("No database record for serial", log) ' pass 1 looks the row's serial up
      Assert.True(Assert.Single(StoreRecords("InvoiceRet")).Element("PONumber")?.Value = "PO-4410", log) ' and so does pass 2
    End Using
  End Sub

  <Fact>
  Public Sub LoadNamesTheSheetsOfTheSavedWorkbookDatabase()
    Dim f As frmMain = aLanviToM.FormMain
    ' As saved: a workbook database read through ADODB (the Excel interface unticked).
    CommonM.MainComplete = False
    f.optDBExcel.Checked = True
    f.chkDBUseExcelInterface.Checked = False
    Dim savedDisable As Boolean = aLanviToM.DisableCtls ' the load disables the controls of a run without a trial
    Try
      Using answers As New PromptAnswerer(Function(t) "No")
        CallForm("Logical_Form_Load", "")
      End Using
      Assert.Equal("[CustomerItems$]", ODBCm.DBTabNameCustomerItems)
      Assert.Equal("[Customers$]", ODBCm.DBTabNameCustomers)
      Assert.False(f.chkDBUseExcelInterface.Checked)
    Finally
      CommonM.MainComplete = False
      aLanviToM.DisableCtls = savedDisable
      f.chkDBUseExcelInterface.Checked = True
      f.optDBNone.Checked = True
      f.DoSetDBNames()
    End Try
  End Sub

  <Fact>
  Public Sub PickedExternalProgramIsTheOneToLaunch()
    Dim f As frmMain = aLanviToM.FormMain
    Dim pgm As String = WriteMeterFile("Statements.exe")
    Dim saved As String = f.lblExternalPgmInvokeFFn.Text
    Try
      f.lblExternalPgmInvokeFFn.Text = WriteMeterFile("Old.cmd") ' a program without version details
      CallForm("lblExternalPgmInvokeFFn_Click", f.lblExternalPgmInvokeFFn, EventArgs.Empty)
      Using PickInOpenDialog(pgm)
        CallForm("lblCustomStatementsPgmFFn_DoubleClick", f.lblExternalPgmInvokeFFn, EventArgs.Empty)
      End Using
      Assert.Equal(pgm, f.lblExternalPgmInvokeFFn.Text)
    Finally
      f.lblExternalPgmInvokeFFn.Text = saved
    End Try
  End Sub

  <Fact>
  Public Sub BrowsedFileOfAnotherFolderIsListedAndPicked()
    Dim f As frmMain = aLanviToM.FormMain
    SelectInput(WriteMeterFile("Dec.tdt"))
    Dim other As String = Directory.CreateDirectory(Path.Combine(Dir, "other")).FullName
    File.WriteAllText(Path.Combine(other, "Nov.tdt"), "")
    ' The dialog gives the file as this system names it ("/" between the folders).
    Using PickInOpenDialog(Path.Combine(other, "Nov.tdt"))
      CallForm("cmdBrowse_Click", f.cmdBrowse, EventArgs.Empty)
    End Using
    Assert.Equal({"Nov.tdt"}, f.filInput.SelectedItems.Cast(Of String).ToArray())
  End Sub

  ''' <summary>The program's open-file dialog (CDOpen) answered with the file picked, until disposed.</summary>
  Friend Shared Function PickInOpenDialog(ByVal pFFn As String) As System.Windows.Forms.Timer
    Dim pick As New System.Windows.Forms.Timer With {.Interval = 100}
    AddHandler pick.Tick, Sub()
                            For Each frm As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).Where(Function(x) x.Modal).ToList()
                              aLanviToM.FormMain.CDOpen.FileName = pFFn
                              frm.DialogResult = System.Windows.Forms.DialogResult.OK
                            Next
                          End Sub
    pick.Start()
    Return pick
  End Function

  <Fact>
  Public Sub TabFileHeadingCountsItsColumnsForTheLayout()
    ' A single-colour file (41 columns) under the ColorQube threshold of 50 must be read with the
    ' single-colour layout: the heading line is split on tabs to count its columns.
    Dim heads As String = "Invoice Number,Customer,Make,Model,Serial Number,Contract ID,Contract Type,Month,Year,Invoice Period Begin,Invoice Period End,Base -Svc,Base- Sppl,Entitlement Charge,Other-Charge-Description,Other-Charge-Amount," &
      "Mono-Beg,Mono-End,Mono-Adj,Mono-Usage,Mono-Include,Mono-Overage,Color-Beg,Color-End,Color-Adj,Color-Usage,Color-Include,Color-Overage,Mono-CPC,Color-CPC,Mono-Total,Color-Total,Device Total," &
      "Address,Second Address,Third Address,City,State/Province,Zip/Postal,Code,Country"
    Dim ffn As String = Path.Combine(InDir, "Mono.tdt")
    File.WriteAllLines(ffn, {"Monthly meter billing", heads.Replace(","c, vbTab)})
    SelectInput(ffn)
    Dim f As frmMain = aLanviToM.FormMain
    f.txtNonColorQubeCol.Text = "50"
    f.txtRowStart.Text = "2"
    CommonM.FExt = "tdt"
    Dim args As Object() = {ffn, CShort(0), ""}
    Try
      Assert.True(CBool(CallForm("DoTheFileOpen", args)), CStr(args(2)) & ErrLog())
      Assert.True(f.optFileTypeNotColorQube.Checked)
      Assert.Equal(33, CommonHeadingsM.pgmFDeviceTotal)
    Finally
      aLanviToM.InputTextStream.Close()
      aLanviToM.InputTextStream = Nothing
      f.txtNonColorQubeCol.Text = ""
    End Try
  End Sub

  <Fact>
  Public Sub TextFileHeadingRowGivesTheFileType()
    ' A text file has no sheet: its heading row is passed, and "Customer" first marks PrintAudit.
    File.WriteAllText(Path.Combine(InDir, "Other.tdt"), "")
    SelectInput(WriteMeterFile("Audit.tdt"))
    Assert.Equal(aLanviToM.InFileType.PrintAudit, aLanviToM.GetInFileType(Nothing, {"", "Customer", "Model"}))
  End Sub

  <Fact>
  Public Sub MergeTakesAFirstFileWithAnEmptyA1()
    ' Merge looks for a title in the first file's A1; an empty A1 is just not a Xerox file.
    Dim ffn As String = Path.Combine(InDir, "Blank.tdt")
    File.WriteAllLines(ffn, {"", "Customer"})
    File.WriteAllText(Path.Combine(InDir, "Other.tdt"), "")
    SelectInput(ffn)
    Assert.True(aLanviToM.DoMergeTest(Nothing, ""))
    Assert.False(aLanviToM.FirstFileIsXerox)
  End Sub

  <Fact>
  Public Sub InvoiceFileCountsEachDevicesUsageOnce()
    ' "Write Invoices data to file" (Platinum): the invoice's row carries its usage totals, each
    ' copy once.
    Dim f As frmMain = aLanviToM.FormMain
    CommonM.thisPV = 8
    Dim outDir As String = Directory.CreateDirectory(Path.Combine(Dir, "out")).FullName
    f.lblExternFileFolder.Text = VB6CommonM.SlashAdd(outDir.Replace("/"c, "\"c))
    f.chkExternalFileWrite.Checked = True
    Try
      Dim why As String = ""
      Assert.True(Import(WriteMeterFile("Aug.tdt", Device("5001", "Bayside Dental", "XRX100", "50.00", 1000, 3000, 0, "0.01", "70.00")), why), why & ErrLog())
      ' The import closes the file at its end.
      Dim lines As String() = File.ReadAllLines(Assert.Single(Directory.GetFiles(outDir, "LorveTorLanviTo_*.tdt")))
      Dim hdr As String() = lines(0).Split(CChar(vbTab))
      Dim h As String() = lines.Skip(1).Select(Function(l) l.Split(CChar(vbTab))).First(Function(r) r(0) = "H")
      Assert.Equal("2000", h(Array.IndexOf(hdr, "TotalQty")))
      Assert.Equal("2000", h(Array.IndexOf(hdr, "TotalOverQty")))
    Finally
      f.chkExternalFileWrite.Checked = False
      f.lblExternFileFolder.Text = ""
      CommonM.thisPV = 7
    End Try
  End Sub

  <Fact>
  Public Sub VendorBillCarriesTheUsageQuantities()
    ' Silver and up: the same rows also make one bill for the vendor, each usage line at cost.
    Dim f As frmMain = aLanviToM.FormMain
    f.OptBill.Checked = True
    f.cboVendors.Text = "Copier Supply Co"
    f.cboAccntPayables.Text = "Accounts Payable"
    Try
      Dim ffn As String = WriteMeterFile("May.tdt",
        Device("3001", "Bayside Dental", "XRX100", "50.00", 1000, 3000, 0, "0.01", "70.00"))
      Dim why As String = ""
      Assert.True(Import(ffn, why), why & ErrLog())
      Dim bill As XElement = Assert.Single(StoreRecords("BillRet"))
      Assert.Equal("Copier Supply Co", bill.Element("VendorRef").Element("FullName").Value)
      Dim mono As XElement = bill.Descendants("ItemLineRet").Single(Function(x) x.Element("ItemRef").Element("FullName").Value = "Mono Copies")
      Assert.Equal(2000D, CDec(mono.Element("Quantity").Value))
      Assert.Equal(20D, CDec(mono.Element("Amount").Value))
      Assert.Equal(70D, CDec(bill.Element("AmountDue").Value))
    Finally
      f.optPurchaseNeither.Checked = True
    End Try
  End Sub

  <Fact>
  Public Sub CheckIsLoggedUnderItsPayee()
    ' The check paid to the vendor from the bank account: its results row and log line name the payee.
    Dim f As frmMain = aLanviToM.FormMain
    f.optCheck.Checked = True
    f.cboVendors.Text = "Copier Supply Co"
    f.cboAccntBank.Text = "Checking"
    Try
      Dim why As String = ""
      Assert.True(Import(WriteMeterFile("Oct.tdt", Device("3101", "Bayside Dental", "XRX100", "50.00", 1000, 3000, 0, "0.01", "70.00")), why), why & ErrLog())
      Assert.Single(StoreRecords("CheckRet"))
      Dim row As System.Windows.Forms.ListViewItem = LanviTo.My.MyProject.Forms.frmImportResults.lvwTrans.Items.Cast(Of System.Windows.Forms.ListViewItem).Last(Function(x) x.SubItems(6).Text.Contains("(Check)"))
      Assert.Equal("Copier Supply Co", row.SubItems(1).Text)
      Assert.Contains("Name=Copier Supply Co ", row.SubItems(6).Text) ' the log line
    Finally
      f.optPurchaseNeither.Checked = True
    End Try
  End Sub

  ''' <summary>A folder-monitoring run as Timer1's tick starts it (DoFolderMonitor calls PreDoIt, not
  ''' DoTheFile) imports every file of the folder once, then moves it to the move-to folder.</summary>
  <Fact>
  Public Sub FolderMonitoringImportsEachFileOnceAndMovesIt()
    Dim f As frmMain = aLanviToM.FormMain
    Dim moved As String = Directory.CreateDirectory(Path.Combine(Dir, "done")).FullName
    WriteMeterFile("June.tdt", Device("4001", "Bayside Dental", "XRX100", "50.00", 1000, 3000, 0, "0.01", "70.00"))
    WriteMeterFile("July.tdt", Device("4002", "Bayside Dental", "XRX100", "50.00", 3000, 4000, 0, "0.01", "60.00"))
    CommonM.FExt = Nothing ' as a start leaves it: no import run yet
    f.filInput.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended ' as the load sets it for Gold
    f.filInput.Pattern = "*.tdt"
    f.filInput.Path = InDir
    With aLanviToM.FormSettings
      .optDispMoveFile.Checked = True
      .txtDispMoveToFolder.Text = moved
    End With
    Dim monitor As Func(Of Boolean) = Function() CBool(CallForm("DoFolderMonitor"))
    Try
      Assert.True(monitor(), f.lblMsg.Text & vbLf & ErrLog())
      ' One run over both files: the customer's devices of both on one invoice.
      Assert.Equal(130D, CDec(Assert.Single(StoreRecords("InvoiceRet")).Element("Subtotal").Value))
      Assert.Empty(Directory.GetFiles(InDir))
      Assert.Equal({"July.tdt", "June.tdt"}, Directory.GetFiles(moved).Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x).ToArray())
      ' The next cycle finds nothing to import.
      Assert.True(monitor())
      Assert.Single(StoreRecords("InvoiceRet"))
    Finally
      aLanviToM.FormSettings.optDispRenameFileDont.Checked = True
      aLanviToM.FormSettings.txtDispMoveToFolder.Text = ""
    End Try
  End Sub

  ''' <summary>/SERVER (Main sets SystemIsServerBol from it) moves the working folder under the
  ''' user's My Documents; the load then writes its CTL marker there.</summary>
  <Fact>
  Public Sub ServerSwitchGetsItsOwnCtlFolder()
    OSCommon.SystemIsServerBol = True
    Try
      CommonM.CommonHousekeeper("")
      ' As Logical_Form_Load writes it.
      CommonM.SysFileObj.CreateTextFile(OSCommon.CTLPath & "LanviToLastStarted.ctl", True, False).Close()
      Assert.True(File.Exists(Path.Combine(Dir, "Users", "user", "My Documents", "LorveTor", "LanviTo", "CTL", "LanviToLastStarted.ctl")))
    Finally
      OSCommon.SystemIsServerBol = False
    End Try
  End Sub

  ''' <summary>QBFFN= on the command line names the company the invoices go to, over the
  ''' unattended settings a saved ini holds (read as the load reads frmSettingsBase).</summary>
  <Fact>
  Public Sub QBFFNOnTheCommandLinePutsTheInvoicesInTheNamedCompany()
    Dim f As frmMain = aLanviToM.FormMain
    Dim named As String = Path.Combine(Dir, "named.qbw")
    File.Copy(CompanyFile, named)
    File.WriteAllLines(CommonM.iniFFn, {"[frmSettingsBase]", "chkUnattendedModeEnable=False", "txtQBFFn=", "[]"})
    CommonM.iniNdx = 0
    ' A fresh start: the base settings not yet read, no company open.
    LanviTo.My.MyProject.Forms.frmSettingsBase = Nothing
    aLanviToM.FormSettingsBase = LanviTo.My.MyProject.Forms.frmSettingsBase
    qbCommon.QBClose()
    CommonM.MyCommand = "/QBFFN=" & named.Replace("/"c, "\"c)
    CommonM.ArgAR = Split(CommonM.MyCommand, "/")
    CommonM.ArgCnt = UBound(CommonM.ArgAR)
    Try
      ' As Logical_Form_Load: the arguments, the settings forms, then the licence step opens the company.
      Assert.True(aLanviToM.DoCommandArgs())
      CallForm("LoadOtherFormsB4QB")
      Assert.True(f.SetUpAndDOAntiPiracy())
      Assert.True(f.QBInit())
      Dim why As String = ""
      Assert.True(Import(WriteMeterFile("Aug.tdt", Device("5001", "Bayside Dental", "XRX100", "50.00", 1000, 3000, 0, "0.01", "70.00")), why), why & ErrLog())
      ' The import closes the file at its end.
      Assert.Single(XDocument.Load(named).Root.Elements("InvoiceRet"))
      Assert.Empty(StoreRecords("InvoiceRet"))
    Finally
      CommonM.MyCommand = ""
      CommonM.ArgAR = Split("", "/")
      CommonM.ArgCnt = 0
      aLanviToM.FormSettingsBase.chkUnattendedModeEnable.Checked = False
    End Try
  End Sub

  <Fact>
  Public Sub RatesKeepTheirDecimals()
    ' Rates of three decimals bill at that rate (2500 at 0.012 = 30.00, 200 at 0.015 = 3.00), and
    ' "%extprice%" in the description of an other charge (the row after its device, another
    ' period) gives its amount.
    Dim f As frmMain = aLanviToM.FormMain
    Dim saved As String() = {f.txtItemDescOther.Text, f.cboItemOther.Text}
    f.txtItemDescOther.Text = "Toner %extprice%"
    f.cboItemOther.Text = "Lease"
    Try
      Dim other As String() = Device("4001", "Bayside Dental", "XRX100", "", 0, 0, 0, "", "12.50")
      other(10) = "04/30/2025" : other(14) = "Toner" : other(15) = "12.50"
      Dim ffn As String = WriteMeterFile("June.tdt",
        Device("4001", "Bayside Dental", "XRX100", "50.00", 1000, 3500, 0, "0.012", "80.00"), other,
        Device("4001", "Bayside Dental", "XRX200", "40.00", 100, 300, 0, "0.015", "43.00"))
      Dim why As String = ""
      Assert.True(Import(ffn, why), why & ErrLog())
      Dim inv As XElement = Assert.Single(StoreRecords("InvoiceRet"))
      Dim usage As List(Of XElement) = inv.Descendants("InvoiceLineRet").Where(Function(x) x.Element("ItemRef").Element("FullName").Value = "Mono Copies").ToList()
      Assert.Equal({0.012D, 0.015D}, usage.Select(Function(x) CDec(x.Descendants("Rate").Single().Value)))
      Assert.Equal({30D, 3D}, usage.Select(Function(x) CDec(x.Element("Amount").Value)))
      Assert.Equal(135.5D, CDec(inv.Element("Subtotal").Value))
      Assert.Contains(inv.Descendants("Desc"), Function(x) x.Value = "Toner 12.50")
    Finally
      f.txtItemDescOther.Text = saved(0)
      f.cboItemOther.Text = saved(1)
    End Try
  End Sub

  <Fact>
  Public Sub CustomerNotInTheCompanyIsReportedAndTheRowsAfterItAreRead()
    Dim ffn As String = WriteMeterFile("July.tdt",
      Device("5001", "Harbor Clinic", "XRX300", "40.00", 0, 100, 0, "0.01", "41.00"),
      Device("5002", "Bayside Dental", "XRX100", "50.00", 1000, 3000, 0, "0.01", "70.00"))
    Dim why As String = ""
    Assert.True(Import(ffn, why), why & ErrLog())
    Dim log As String = ErrLog()
    Assert.True(log.Contains("Name (Harbor Clinic) is not in QB customer names"), log)
    Assert.Contains(StoreRecords("InvoiceRet"), Function(x) x.Element("CustomerRef").Element("FullName").Value = "Bayside Dental")
  End Sub

  <Fact>
  Public Sub PrintAuditWorkbookIsImportedAndTheNextFileReadAsItsOwnType()
    ' A PrintAudit export: "Customer" heads column A, then model, serial and the mono meter. The
    ' type is looked for when the input list holds more than one file.
    Dim wb As New NPOI.XSSF.UserModel.XSSFWorkbook()
    Dim sh As NPOI.SS.UserModel.ISheet = wb.CreateSheet("Audit")
    Dim rows As Object()() = {New Object() {"Customer", "Model", "Serial", "Mono Beg", "Mono End", "Mono Usage"},
                              New Object() {"Bayside Dental", "WC7855", "XRX100", 1000, 3000, 2000},
                              New Object() {"Bayside Dental", "B8045", "XRX200", 100, 300, 200}}
    For r As Integer = 0 To rows.Length - 1
      Dim rw As NPOI.SS.UserModel.IRow = sh.CreateRow(r)
      For c As Integer = 0 To rows(r).Length - 1
        If TypeOf rows(r)(c) Is String Then rw.CreateCell(c).SetCellValue(CStr(rows(r)(c))) Else rw.CreateCell(c).SetCellValue(CDbl(rows(r)(c)))
      Next
    Next
    Dim ffn As String = Path.Combine(InDir, "Audit.xlsx")
    Using fs As New FileStream(ffn, FileMode.Create)
      wb.Write(fs)
    End Using
    File.WriteAllText(Path.Combine(InDir, "Other.tdt"), "")
    Dim f As frmMain = aLanviToM.FormMain
    Try
      Dim why As String = ""
      ' An import cancelled partway (at its first device's question) leaves a row of its file
      ' behind: the next file is still found a PrintAudit file by its own sheet.
      File.Copy(ffn, Path.Combine(InDir, "Cancelled.xlsx"))
      f.optStopOnAll.Checked = True
      Using answers As New PromptAnswerer(Function(t) If(t.StartsWith("There Is no price"), "Cancel", "Yes"))
        Assert.False(Import(Path.Combine(InDir, "Cancelled.xlsx"), why), String.Join(vbLf, answers.Seen))
      End Using
      f.optStopOnNone.Checked = True
      Assert.True(Import(ffn, why), why & ErrLog())
      Dim inv As XElement = Assert.Single(StoreRecords("InvoiceRet"))
      Assert.Equal("Bayside Dental", inv.Element("CustomerRef").Element("FullName").Value)
      Assert.Contains(inv.Descendants("InvoiceLineRet"), Function(x) x.Element("Quantity") IsNot Nothing AndAlso CDec(x.Element("Quantity").Value) = 2000D)
      ' The file after it, read through Excel, is found a ColorQube file by its headings (its
      ' column count is under the threshold), not taken for the PrintAudit file before it.
      aLanviToM.FormInternal.chkReadXLS.Checked = True
      f.txtNonColorQubeCol.Text = "100"
      Assert.True(Import(WriteMeterFile("Color.tdt", Device("1101", "Bayside Dental", "XRX100", "50.00", 1000, 3000, 0, "0.01", "70.00")), why), why & ErrLog())
      Assert.Equal(70D, CDec(StoreRecords("InvoiceRet").Last().Element("Subtotal").Value))
    Finally
      f.optStopOnNone.Checked = True
      aLanviToM.FormInternal.chkReadXLS.Checked = False
      f.txtNonColorQubeCol.Text = ""
    End Try
  End Sub

  <Fact>
  Public Sub TextFileReadThroughExcelIsTabDelimited()
    aLanviToM.FormInternal.chkReadXLS.Checked = True ' the installed default: text files through Excel
    Try
      ' The program's own input name, .tdt: Excel opens any text file it is given.
      Dim ffn As String = WriteMeterFile("August.tdt",
        Device("6001", "Bayside Dental", "XRX100", "50.00", 1000, 3000, 0, "0.01", "70.00"))
      Dim why As String = ""
      Assert.True(Import(ffn, why), why & ErrLog())
      Dim inv As XElement = Assert.Single(StoreRecords("InvoiceRet"))
      Assert.Equal(70D, CDec(inv.Element("Subtotal").Value))
    Finally
      aLanviToM.FormInternal.chkReadXLS.Checked = False
    End Try
  End Sub

  <Fact>
  Public Sub ImportedBeforeWarningIsForTheFileBeingImported()
    Dim ffn As String = WriteMeterFile("September.tdt",
      Device("7001", "Bayside Dental", "XRX100", "50.00", 1000, 3000, 0, "0.01", "70.00"))
    Dim why As String = ""
    Assert.True(Import(ffn, why), why & ErrLog())
    ' Go on the same file again, picked in the list: its confirmation (answered Yes) and then the
    ' import's own warning (answered No) tell it was imported before.
    Dim n As Integer = 0
    Using answers As New PromptAnswerer(Function(t)
                                          n += 1
                                          Return If(n = 1, "Yes", "No")
                                        End Function)
      SelectInput(ffn)
      aLanviToM.FileToImport = ""
      CallForm("DoTheFile", "")
      Assert.Equal(2, answers.Seen.Count)
      Assert.Contains("previously imported", answers.Seen(0))
      Assert.StartsWith("Do Billing import for file" & vbCrLf & VB6CommonM.SlashAdd(InDir) & "September.tdt?", answers.Seen(1))
      Assert.Contains("previously imported", answers.Seen(1))
    End Using
    Assert.Single(StoreRecords("InvoiceRet"))
  End Sub

  ' The item lists kept in the cache file (written as the settings are saved, read back by the
  ' next load when the item query is bypassed): the items after a group item come back too, each
  ' with its part number.
  <Fact>
  Public Sub CachedItemsAfterAGroupItemAreReadBackWithTheirPartNumbers()
    Dim s As frmSettingsBase = aLanviToM.FormSettingsBase
    Dim boxes As System.Windows.Forms.CheckBox() = {s.chkCacheEnabled, s.chkCacheItems, s.chkBypassItemQuery,
      s.chkCacheCustomers, s.chkCacheVendors, s.chkBypassCustomerQuery}
    Dim saved As Boolean() = boxes.Select(Function(b) b.Checked).ToArray()
    Try
      For i As Integer = 0 To boxes.Length - 1
        boxes(i).Checked = i < 3 ' the items only
      Next
      qbCommon.CheckItemXBounds(True, 100, 100, -33)
      Dim items = {("Copier Kit", Interop.QBFC16.ENORItemRet.orirItemGroupRet, ""),
                   ("Lease", Interop.QBFC16.ENORItemRet.orirItemServiceRet, "L-100"),
                   ("Mono Copies", Interop.QBFC16.ENORItemRet.orirItemServiceRet, "M-200")}
      For i As Integer = 0 To items.Length - 1
        QBCommonBoth.ItemXFNAR(i) = items(i).Item1
        QBCommonBoth.ItemXListIDAR(i) = "80000" & i & "-1"
        qbCommon.ItemXITypeAR(i) = items(i).Item2
        QBCommonBoth.ItemXMPNAR(i) = items(i).Item3
      Next
      QBCommonBoth.ItemXndx = items.Length
      Assert.True(QBCache.WriteQBCacheFromAR(), ErrLog())

      qbCommon.CheckItemXBounds(True, 100, 100, -33)
      Assert.True(QBCache.BuildListARsFromCache(), ErrLog())
      Assert.Equal(items.Select(Function(x) x.Item1), QBCommonBoth.ItemXFNAR.Take(QBCommonBoth.ItemXndx))
      Assert.Equal(items.Select(Function(x) x.Item3), QBCommonBoth.ItemXMPNAR.Take(QBCommonBoth.ItemXndx))
    Finally
      For i As Integer = 0 To boxes.Length - 1
        boxes(i).Checked = saved(i)
      Next
    End Try
  End Sub

  <Fact>
  Public Sub BypassedItemQueryIsNotRun()
    aLanviToM.FormSettingsBase.chkBypassItemQuery.Checked = True
    aLanviToM.chkBypassItemQueryLogical = True ' as the load sets it from the box
    Try
      Assert.True(aLanviToM.FormMain.GetLists())
      Assert.Equal(0, QBCommonBoth.ItemCollection.Count) ' the company's two items were not read
    Finally
      aLanviToM.FormSettingsBase.chkBypassItemQuery.Checked = False
      aLanviToM.chkBypassItemQueryLogical = False
    End Try
  End Sub

  <Fact>
  Public Sub ItemDropDownBeforeTheItemsAreLoadedShowsTheKnownItems()
    Dim saved As Collection = QBCommonBoth.ItemCollection
    QBCommonBoth.ItemCollection = Nothing
    Try
      Assert.True(CBool(CallForm("LoadItemsAsk", aLanviToM.FormMain.cboItemOther)))
      Assert.Contains("Lease", aLanviToM.FormMain.cboItemOther.Items.Cast(Of Object).Select(Function(x) CStr(x)))
    Finally
      QBCommonBoth.ItemCollection = saved
    End Try
  End Sub
End Class
