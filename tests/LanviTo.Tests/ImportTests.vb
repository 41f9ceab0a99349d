Imports System.Reflection
Imports System.Xml.Linq
Imports LanviTo

' J1 (a tab-delimited meter file imported into invoices in the desktop company) and J6 (backing
' out what was just imported), driven through frmMain's own routines against a company store
' file. The company's name is one of the program's test companies, so the licence step gives its
' level the way the program does; "Stop on: None" keeps the run from asking anything.
<Collection("ProgramState")>
Public Class ImportTests
  Implements IDisposable

  Private ReadOnly Dir As String
  Private ReadOnly InDir As String
  Private ReadOnly CompanyFile As String
  Private ReadOnly SavedProdPath As String = OSCommon.ProdPath
  Private ReadOnly SavedCTLPath As String = OSCommon.CTLPath
  Private ReadOnly SavedDataPath As String = OSCommon.DataPath
  Private ReadOnly SavedCompanyFile As String = Environment.GetEnvironmentVariable("QBFC16_COMPANY_FILE")

  Public Sub New()
    Dir = Path.Combine(Path.GetTempPath(), "lvt-import-" & Guid.NewGuid().ToString("N"))
    InDir = Directory.CreateDirectory(Path.Combine(Dir, "in")).FullName
    Directory.CreateDirectory(Path.Combine(Dir, "CTL"))
    Directory.CreateDirectory(Path.Combine(Dir, "Data"))
    CompanyFile = Path.Combine(Dir, "LorveTor Company Test.qbw")
    File.WriteAllText(CompanyFile,
      "<QBCompany>" &
      "<CompanyRet><CompanyName>LorveTor Company Test</CompanyName></CompanyRet>" &
      "<AccountRet><Name>Copier Income</Name><AccountType>atIncome</AccountType></AccountRet>" &
      "<CustomerRet><Name>Bayside Dental</Name><BillAddress><Addr1>4 Pier Rd</Addr1></BillAddress></CustomerRet>" &
      "<ItemServiceRet><Name>Lease</Name><ORSalesPurchase><SalesOrPurchase><AccountRef><FullName>Copier Income</FullName></AccountRef></SalesOrPurchase></ORSalesPurchase></ItemServiceRet>" &
      "<ItemServiceRet><Name>Mono Copies</Name><ORSalesPurchase><SalesOrPurchase><AccountRef><FullName>Copier Income</FullName></AccountRef></SalesOrPurchase></ORSalesPurchase></ItemServiceRet>" &
      "</QBCompany>")
    Environment.SetEnvironmentVariable("QBFC16_COMPANY_FILE", CompanyFile)
    Dim sep As String = Path.DirectorySeparatorChar
    OSCommon.ProdPath = Dir & sep
    OSCommon.CTLPath = Path.Combine(Dir, "CTL") & sep
    OSCommon.DataPath = Path.Combine(Dir, "Data") & sep
    ErrorMsgProcessing.CloseErrLog()
    CommonM.TheErrFn = ""
    CommonM.MyTesting = False
    CommonM.MyCommand = ""
    If Environment.GetEnvironmentVariable("IMPDBG") <> "" Then CommonM.DebugLevel = 99 : CommonM.NoDebugging = False
    aLanviToM.HouseKeeper()
    ExcelStuffM.ExcelHouseKeeper()
    CommonHeadingsM.MappingHouseKeeper()
    ReDim CommonM.TheCountsAR(20)
    ErrorMsgProcessing.OpenErrLog("APPEND", True, True, "")
    QBCommonBoth.DoingQBOE = False
    QBCommonBoth.QBOpened = False
    qbCommon.QBCountry = "US"
    Dim f As frmMain = aLanviToM.FormMain
    ' The form's own set-up from its Load: control lists and the status label.
    CallForm("DesignerExtension")
    f.cboTerms = New List(Of System.Windows.Forms.ComboBox) From {f._cboTerms_0, f._cboTerms_1}
    CallForm("LoadControlsIntoListOf")
    aLanviToM.lblMsgCurr = f.lblMsg
    f.optStopOnNone.Checked = True
    aLanviToM.FormInternal.chkReadXLS.Checked = False ' text files read as text, not through Excel
    f.optPriceMarkup.Checked = True ' no customer database: the file's prices, no markup
    ' The licence step as the load runs it: host opened, then the company name checked.
    CommonM.pvTrial = True
    CommonM.thisPV = -339
    Assert.True(f.SetUpAndDOAntiPiracy())
    Assert.Equal(7, CInt(CommonM.thisPV))
    ' Then the company's lists, as the load reads them.
    aLanviToM.FormSplash = f
    Assert.True(f.QBInit())
    ' The items picked on the form: the base charge and the mono usage.
    f.optItemsAreSpecified.Checked = True
    f.cboItemBase.Text = "Lease"
    f.cboItemUsageMono.Text = "Mono Copies"
    CommonM.MainComplete = True
  End Sub

  Private Shared Function CallForm(ByVal pName As String, ByVal ParamArray pArgs As Object()) As Object
    Return GetType(frmMain).GetMethod(pName, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(aLanviToM.FormMain, pArgs)
  End Function

  Public Sub Dispose() Implements IDisposable.Dispose
    qbCommon.QBClose()
    ErrorMsgProcessing.CloseErrLog()
    CommonM.TheErrFn = ""
    aLanviToM.FileToImport = ""
    CommonM.MainComplete = False
    OSCommon.ProdPath = SavedProdPath
    OSCommon.CTLPath = SavedCTLPath
    OSCommon.DataPath = SavedDataPath
    Environment.SetEnvironmentVariable("QBFC16_COMPANY_FILE", SavedCompanyFile)
    Directory.Delete(Dir, True)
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

  ''' <summary>As Go does for the file picked in the input list; the file is named, as an
  ''' unattended run names it, so no confirmation is asked.</summary>
  Private Function Import(ByVal pFFn As String, Optional ByRef pOutReason As String = "") As Boolean
    Dim f As frmMain = aLanviToM.FormMain
    f.filInput.Pattern = "*.*"
    f.filInput.Path = InDir
    f.filInput.Refresh()
    f.filInput.ClearSelected()
    f.filInput.SetSelected(f.filInput.Items.IndexOf(Path.GetFileName(pFFn)), True)
    aLanviToM.FileToImport = pFFn
    Dim args As Object() = {""}
    Dim ok As Boolean = CBool(GetType(frmMain).GetMethod("DoTheFile", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, args))
    pOutReason = CStr(args(0))
    Return ok
  End Function

  ''' <summary>The run's error log, for the failure messages.</summary>
  Private Function ErrLog() As String
    ErrorMsgProcessing.CloseErrLog()
    If Environment.GetEnvironmentVariable("IMPDBG") <> "" Then For Each x As String In Directory.GetFiles(Dir, "Debug*.Log") : File.Copy(x, "/tmp/impdebug.log", True) : Next
    Return String.Join(vbLf, Directory.GetFiles(Dir, "Err*.Log").Select(Function(x) File.ReadAllText(x)))
  End Function

  Private Function StoreRecords(ByVal pName As String) As List(Of XElement)
    Return XDocument.Load(CompanyFile).Root.Elements(pName).ToList()
  End Function

  <Fact>
  Public Sub MeterFileBecomesInvoices()
    Dim ffn As String = WriteMeterFile("March.tdt",
      Device("1001", "Bayside Dental", "XRX100", "50.00", 1000, 3000, 1000, "0.01", "60.00"))
    Dim why As String = ""
    Assert.True(Import(ffn, why), why & ErrLog())
    Dim invs As List(Of XElement) = StoreRecords("InvoiceRet")
    Assert.True(invs.Count = 1, aLanviToM.FormMain.lblMsg.Text & vbLf & ErrLog())
    Assert.Equal("Bayside Dental", invs(0).Element("CustomerRef").Element("FullName").Value)
  End Sub
End Class
