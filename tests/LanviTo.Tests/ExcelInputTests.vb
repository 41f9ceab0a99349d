Imports System.Reflection
Imports LanviTo
Imports NPOI.SS.UserModel

' The import's first steps on a billing workbook: the file is opened through the Excel interop the
' program uses (DoTheFileOpen), its type found (DetermineFileType) and its rows read by pass 1.
<Collection("CustomerDatabase")>
Public Class ExcelInputTests
  Implements IDisposable

  Private ReadOnly Dir As String
  Private ReadOnly SavedOpts As System.Windows.Forms.RadioButton() = {aLanviToM.FormMain.optDBAccess, aLanviToM.FormMain.optDBExcel, aLanviToM.FormMain.optDBGeneric,
    aLanviToM.FormMain.optDBSQLServer, aLanviToM.FormMain.optDBNone}.Where(Function(o) o.Checked).ToArray()
  ' The layout choice the file open makes (ColorQube or not) stays for later files of the run.
  Private ReadOnly SavedColorQube As Boolean = aLanviToM.FormMain.optFileTypeColorQube.Checked
  Private ReadOnly SavedNotColorQube As Boolean = aLanviToM.FormMain.optFileTypeNotColorQube.Checked

  Public Sub New()
    Dir = Path.Combine(Path.GetTempPath(), "lvt-xls-" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(Dir)
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    aLanviToM.FormSettingsBase.chkBypassCustomerQuery.Checked = False
    aLanviToM.FormSettingsBase.chkExcelOpenFileNotOpenSheet.Checked = False
    For Each o As System.Windows.Forms.RadioButton In SavedOpts
      o.Checked = True
    Next
    aLanviToM.FormMain.optFileTypeColorQube.Checked = SavedColorQube
    aLanviToM.FormMain.optFileTypeNotColorQube.Checked = SavedNotColorQube
    Directory.Delete(Dir, True)
  End Sub

  ''' <summary>An XPPS export: title, "XPPS" in B4, the heading row in row 6 and two devices.</summary>
  Private Sub WriteBillingFile(ByVal pBook As IWorkbook, ByVal pName As String)
    Dim sh As ISheet = pBook.CreateSheet("Billing")
    sh.CreateRow(0).CreateCell(0).SetCellValue("Monthly meter billing")
    sh.CreateRow(3).CreateCell(1).SetCellValue("XPPS")
    Dim heads As String() = {"Invoice Number", "Customer", "Make", "Model", "Serial Number"}
    Dim rows As Object()() = {
      New Object() {"INV-501", "Bayside Dental", "Xerox", "WC7855", "XRX100"},
      New Object() {"INV-502", "Harbor Clinic", "Xerox", "B8045", "XRX200"}}
    Dim hr As IRow = sh.CreateRow(5)
    For c As Integer = 0 To heads.Length - 1
      hr.CreateCell(c).SetCellValue(heads(c))
    Next
    For r As Integer = 0 To rows.Length - 1
      Dim dr As IRow = sh.CreateRow(6 + r)
      For c As Integer = 0 To rows(r).Length - 1
        dr.CreateCell(c).SetCellValue(CStr(rows(r)(c)))
      Next
    Next
    Dim ffn As String = Path.Combine(Dir, pName)
    Using fs As New FileStream(ffn, FileMode.Create)
      pBook.Write(fs)
    End Using
  End Sub

  Private Shared Function CallForm(ByVal pName As String, ByVal pArgs As Object()) As Boolean
    Return CBool(GetType(frmMain).GetMethod(pName, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(aLanviToM.FormMain, pArgs))
  End Function

  Private Sub ReadThroughPass1(ByVal pFn As String)
    Dim f As frmMain = aLanviToM.FormMain
    ' As ProcessTheFile names it: the file chosen in the input list, in its folder.
    f.filInput.Pattern = "*.*" ' an earlier test's Browse may have left another pattern
    f.filInput.Path = Dir
    f.filInput.SelectedIndex = 0
    Dim ffn As String = VB6CommonM.SlashAdd(f.filInput.Path) & f.filInput.Items(0)
    CommonM.FExt = Path.GetExtension(pFn).TrimStart("."c).ToLower
    ' The trial row limits Main sets; this level stays a trial, so pass 1 reads at most 40 rows.
    ReDim CommonM.pvTrialMaxAR(3)
    CommonM.pvTrialMaxAR(0) = 20
    CommonM.pvTrialMaxAR(1) = 40
    ' The default field mapping frmMain's load sets up.
    Assert.True(CommonHeadingsM.MappingHouseKeeper("", False, "", True, ""))
    f.txtRowStart.Text = "1"
    f.optDBNone.Checked = True
    ' No company is open, so the customers are not looked up in it (Base Settings option).
    aLanviToM.FormSettingsBase.chkBypassCustomerQuery.Checked = True
    f.cboSort.Items.Clear()
    Dim open As Object() = {ffn, CShort(0), ""}
    Assert.True(CallForm("DoTheFileOpen", open), CStr(open(2)))
    Dim typ As Object() = {""}
    Assert.True(CallForm("DetermineFileType", typ), CStr(typ(0)))
    Assert.False(aLanviToM.FileIsNotXPPSLike)

    Dim recs As String() = New String(ExcelStuffM.lUsedRows + 1) {}
    Dim args As Object() = {False, New Double(ExcelStuffM.lUsedRows + 1) {}, 0, 0, "", "", "", recs, "", ""}
    Assert.True(CallForm("ProcessTheFileRowsPass1", args), CStr(args(9)))
    recs = DirectCast(args(7), String())
    Assert.Equal(2, CInt(args(3)))
    Assert.StartsWith(vbTab & "INV-501" & vbTab & "Bayside Dental" & vbTab & "Xerox" & vbTab & "WC7855" & vbTab & "XRX100", recs(0))
    Assert.StartsWith(vbTab & "INV-502" & vbTab & "Harbor Clinic", recs(1))
    Assert.Equal(2, f.cboSort.Items.Count)
  End Sub

  <Fact>
  Public Sub XlsxBillingFileIsReadByPass1()
    WriteBillingFile(New NPOI.XSSF.UserModel.XSSFWorkbook(), "March.xlsx")
    ReadThroughPass1("March.xlsx")
  End Sub

  <Fact>
  Public Sub XlsBillingFileIsReadByPass1()
    WriteBillingFile(New NPOI.HSSF.UserModel.HSSFWorkbook(), "March.xls")
    ReadThroughPass1("March.xls")
  End Sub

  ' The billing workbook already open in Excel: the import attaches to it and takes its first sheet.
  <Fact>
  Public Sub WorkbookAlreadyOpenIsAttachedWithItsFirstSheet()
    WriteBillingFile(New NPOI.XSSF.UserModel.XSSFWorkbook(), "April.xlsx")
    ' As the program names it: the folder, "\" and the file name.
    Dim ffn As String = VB6CommonM.SlashAdd(Dir) & "April.xlsx"
    If ExcelStuffM.ExcelAppObj Is Nothing Then ExcelStuffM.ExcelAppObj = New Microsoft.Office.Interop.Excel.ApplicationClass
    Dim open As Microsoft.Office.Interop.Excel.Workbook = ExcelStuffM.ExcelAppObj.Workbooks.Open(ffn)
    Dim wb As Microsoft.Office.Interop.Excel.Workbook = Nothing, ws As Microsoft.Office.Interop.Excel.Worksheet = Nothing
    Dim how As String = "", reason As String = ""
    Try
      Err.Clear()
      Assert.True(ExcelStuffM.openSS(ffn, wb, ws, "1", False, "I", how, reason), reason)
      Assert.Equal("I", how)
      Assert.Equal("Billing", ws.Name)
    Finally
      ExcelStuffM.ssOpened = False
      open.Close(False)
    End Try
  End Sub

  <Fact>
  Public Sub TemplateCopyStaysAtItsTarget()
    If CommonM.SysFileObj Is Nothing Then CommonM.SysFileObj = CreateObject("Scripting.FileSystemObject")
    File.WriteAllText(Path.Combine(Dir, "Template.xls"), "template")
    ExcelStuffM.DoTheFiles("Template.xls", "Report.xls", Dir & Path.DirectorySeparatorChar)
    Assert.Equal("template", File.ReadAllText(Path.Combine(Dir, "Report.xls")))
  End Sub
End Class
