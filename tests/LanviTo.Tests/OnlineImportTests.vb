Imports System.Windows.Forms
Imports LanviTo

' Imports in the online edition, on StartupTests' started program (its window shown):
' connected to a local online company as a sign-in leaves it (the saved token profile, then the
' open and the lists as the load reads them, QBInit), then a meter file picked and imported with Go.
' The company holds two customers, the two items, a vendor and its payables account. Each test
' opens the desktop company again at its end.
Partial Public Class StartupTests

  ''' <summary>
  ''' Runs StartupTests' started program in the online edition against a seeded local company store,
  ''' imports generated meter files through the main form as a user would, and checks what the
  ''' store, the error log and the results list end up holding. GoOnline must run before Import or
  ''' StoreFiles, because it picks the Realm and Store folder that StoreFiles reads and saves the
  ''' values BackToDesktop restores. Each test calls BackToDesktop in a Finally, so the shared
  ''' program goes back to the desktop company even when an assertion fails. The fields exist so
  ''' that GoOnline can set these values and the later routines can read them.
  ''' </summary>
  Private Store As String
  Private Realm As String
  Private SavedStore As String
  Private SavedCustFldCnt As Short
  Private SavedPattern As String

  Private Sub GoOnline()
    ' A random realm number (9140000 to 9239998) gives each call its own company folder under the
    ' shared store, so StoreFiles does not count what an earlier test posted.
    Realm = CStr(9140000 + New Random().Next(99999))
    Store = Path.Combine(Started.Home, "online")
    Dim seed As New Dictionary(Of String, String) From {
      {"CompanyInfo/1", "{""CompanyName"":""Bayside Copier Service"",""Country"":""US"",""NameValue"":[{""Name"":""SubscriptionStatus"",""Value"":""SUBSCRIBED""},{""Name"":""ItemCategoriesFeature"",""Value"":""false""}]}"},
      {"Account/1", "{""Name"":""Copier Income"",""AccountType"":""Income""}"},
      {"Account/2", "{""Name"":""Accounts Payable"",""AccountType"":""AccountsPayable""}"},
      {"Account/3", "{""Name"":""Checking"",""AccountType"":""Bank""}"},
      {"Customer/1", "{""DisplayName"":""Bayside Dental""}"},
      {"Customer/2", "{""DisplayName"":""Pier Clinic""}"},
      {"Item/1", "{""Name"":""Lease"",""Type"":""Service"",""IncomeAccountRef"":{""Value"":""1""}}"},
      {"Item/2", "{""Name"":""Mono Copies"",""Type"":""Service"",""IncomeAccountRef"":{""Value"":""1""}}"},
      {"Vendor/1", "{""DisplayName"":""Copier Supply Co""}"}}
    ' Each key is an entity and an id: "Customer/2" becomes Store/Realm/Customer/2.json, and each
    ' file's folder is created as it is written.
    For Each kv As KeyValuePair(Of String, String) In seed
      Dim fn As String = Path.Combine(Store, Realm, kv.Key & ".json")
      Directory.CreateDirectory(Path.GetDirectoryName(fn))
      File.WriteAllText(fn, kv.Value)
    Next
    ' These values are saved before anything is changed, so BackToDesktop can put them back.
    SavedStore = Environment.GetEnvironmentVariable("IPP_LOCAL_COMPANY_FOLDER")
    SavedCustFldCnt = QBCommonBoth.cf4Cndx ' the online open counts its own custom fields
    SavedPattern = Started.Main.txtPattern.Text
    Environment.SetEnvironmentVariable("IPP_LOCAL_COMPANY_FOLDER", Store)
    ' The online open reads its library beside the installed program, so the test's copy is placed
    ' in the started home's program folder, overwriting any earlier copy.
    File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BRIRORO.dll"), Path.Combine(Started.Home, "Program Files", "LorveTor", "LanviTo", "BRIRORO.dll"), True)
    ' The desktop company is closed while DoingQBOE is still False.
    qbCommon.QBClose()
    QBCommonBoth.DoingQBOE = True
    QBCommonBoth.QBOpened = False
    ' A token good for an hour is written to disk and then dropped from memory, so QBOpen has to
    ' read it back as it would after an earlier sign-in.
    qbCommonQBOV3._ippRealmOAuthProfile = New BRIRORO.IppRealmOAuthProfile With {.accessToken = "t", .realmId = Realm, .expirationDateTime = Now.AddHours(1)}
    Assert.True(qbCommonQBOV3.saveProfileToDisk())
    qbCommonQBOV3._ippRealmOAuthProfile = Nothing
    qbCommonQBOV3.OAuthProfileFFn = ""
    Dim sReason As String = ""
    Assert.True(qbCommon.QBOpen("", Interop.QBFC16.ENOpenMode.omDontCare, "", sReason), sReason)
    Assert.True(Started.Main.QBInit(), Started.Main.lblMsg.Text)
    ' The program's record of transactions done starts empty for this test.
    aLanviToM.TxnDoneNdx = 0
    aLanviToM.TxnIDDoneAR = Nothing
  End Sub

  Private Sub BackToDesktop()
    qbCommonQBOV3.QBClose()
    ' The saved token profile is removed, so the desktop reopen finds no online sign-in left on
    ' disk.
    File.Delete(OSCommon.ProdPath & qbCommonQBOV3.OAuthProfileFn)
    QBCommonBoth.DoingQBOE = False
    QBCommonBoth.cf4Cndx = SavedCustFldCnt
    Environment.SetEnvironmentVariable("IPP_LOCAL_COMPANY_FOLDER", SavedStore)
    ' With neither purchase option set and no file picked, the next Import starts from invoices
    ' only.
    Started.Main.optPurchaseNeither.Checked = True
    Started.Main.filInput.ClearSelected()
    Dim sReason As String = ""
    Assert.True(qbCommon.QBOpen("", Interop.QBFC16.ENOpenMode.omDontCare, "", sReason), sReason)
    Assert.True(Started.Main.QBInit(), Started.Main.lblMsg.Text)
    CommonM.SetCtls(True) ' as the load does once its lists are read
    Started.Main.txtPattern.Text = SavedPattern
  End Sub

  ' The file in the input folder, picked and imported with Go (its confirmation answered Yes).
  Private Function Import(ByVal pName As String, ByVal ParamArray pCustomers As String()) As String
    Dim f As frmMain = Started.Main
    ' A title line and a tab-separated header come first, then one row per customer: row i gets
    ' invoice 8001+i, base 50+i and device total 70+i, so the first customer totals 70.00 and the
    ' second 71.00.
    Dim lines As New List(Of String) From {"Monthly meter billing", String.Join(vbTab, {"Invoice Number", "Customer", "Serial Number",
      "Invoice Period Begin", "Invoice Period End", "Base -Svc", "Mono-Beg", "Mono-End", "Mono-Usage", "Mono-CPC", "Mono-Total", "Device Total"})}
    For i As Integer = 0 To pCustomers.Length - 1
      lines.Add(String.Join(vbTab, {CStr(8001 + i), pCustomers(i), "XRX" & i, "03/01/2025", "03/31/2025", CStr(50 + i), "1000", "3000", "2000", "0.01", "20.00", CStr(70 + i)}))
    Next
    File.WriteAllLines(Path.Combine(OSCommon.ProdPath.Replace("\"c, "/"c), pName), lines)
    f.txtPattern.Text = "*.tdt"
    ' Refresh relists the folder under the new pattern before the file can be found by name and
    ' selected on its own.
    f.cmdRefresh.PerformClick()
    f.filInput.ClearSelected()
    f.filInput.SetSelected(f.filInput.Items.IndexOf(pName), True)
    f.txtRowStart.Text = "2"
    f.optItemsAreSpecified.Checked = True
    f.cboItemBase.Text = "Lease"
    f.cboItemUsageMono.Text = "Mono Copies"
    aLanviToM.FormInternal.chkReadXLS.Checked = False
    f.optDBNone.Checked = True
    f.optPriceMarkup.Checked = True
    ' Every prompt Go raises is answered Yes and recorded; the returned text joins those prompts
    ' with the final message, so a failed assertion shows what the import said.
    Using answers As New PromptAnswerer(Function(t) "Yes")
      f.cmdGo.PerformClick()
      Return String.Join(" | ", answers.Seen) & " | " & f.lblMsg.Text
    End Using
  End Function

  ''' <summary>
  ''' Returns an empty array when the entity's folder does not exist yet, as before anything of that
  ''' kind is posted.
  ''' </summary>
  Private Function StoreFiles(ByVal pEntity As String) As String()
    Dim d As String = Path.Combine(Store, Realm, pEntity)
    Return If(Directory.Exists(d), Directory.GetFiles(d, "*.json"), New String() {})
  End Function

  <Fact>
  Public Sub OnlyTheCustomerNotInTheOnlineCompanyIsReported()
    GoOnline()
    Try
      ' The online customer list that QBInit read has reached the form's customer box before the
      ' import.
      Assert.Contains("Pier Clinic", Started.Main.cboCustomer(0).Items.Cast(Of Object).Select(Function(x) CStr(x)))
      ' Harbor Clinic is the only one of the three names that is not seeded as a customer.
      Dim seen As String = Import("Online1.tdt", "Bayside Dental", "Pier Clinic", "Harbor Clinic")
      ErrorMsgProcessing.CloseErrLog()
      Dim log As String = File.ReadAllText(CommonM.TheErrFFN)
      Assert.True(log.Contains("Name (Harbor Clinic) is not in QB customer names"), seen & vbLf & log)
      Assert.DoesNotContain("Name (Pier Clinic) is not", log)
      Assert.DoesNotContain("Name (Bayside Dental) is not", log)
    Finally
      BackToDesktop()
    End Try
  End Sub

  ' A back out of all that follows deletes and counts only what is left.
  <Fact>
  Public Sub BackOutOfInvoicesOnlyLeavesTheBillAndCountsTheInvoices()
    Dim f As frmMain = Started.Main
    GoOnline()
    Try
      f.OptBill.Checked = True
      f.cboVendors.Text = "Copier Supply Co"
      f.cboAccntPayables.Text = "Accounts Payable"
      Dim seen As String = Import("Online2.tdt", "Bayside Dental", "Pier Clinic")
      ' Two rows give two invoices but only one bill for the vendor.
      Assert.True(StoreFiles("Invoice").Length = 2 AndAlso StoreFiles("Bill").Length = 1, seen)
      Dim why As String = ""
      ' No (more options), then Yes: invoices only.
      Using answers As New PromptAnswerer(Function(t) If(t.StartsWith("Backout only invoices"), "Yes", "No"))
        Assert.True(f.DoBackOut(why), why)
      End Using
      Assert.Empty(StoreFiles("Invoice"))
      Assert.Single(StoreFiles("Bill"))
      ' The count covers only the two invoices deleted; the bill is still in the store.
      Assert.Contains("Failed=0  Succeeded=2", f.lblMsg.Text)
      Using answers As New PromptAnswerer(Function(t) "Yes")
        ' With the invoices gone, a back out answered Yes throughout removes only the bill and
        ' counts one.
        Assert.True(f.DoBackOut(why), why)
      End Using
      Assert.Empty(StoreFiles("Bill"))
      Assert.Contains("Failed=0  Succeeded=1", f.lblMsg.Text)
    Finally
      BackToDesktop()
    End Try
  End Sub

  <Fact>
  Public Sub ImportResultsListEveryInvoiceWithItsAmount()
    ' The results list keeps rows from earlier imports, so only the rows added after this count
    ' are checked.
    Dim results As ListView = LanviTo.My.MyProject.Forms.frmImportResults.lvwTrans
    Dim before As Integer = results.Items.Count
    GoOnline()
    Try
      Dim seen As String = Import("Online3.tdt", "Bayside Dental", "Pier Clinic")
      ' SubItems(1) holds the name and SubItems(3) the amount, giving entries such as "Bayside
      ' Dental=70.00".
      Dim rows = results.Items.Cast(Of ListViewItem).Skip(before).Select(Function(x) x.SubItems(1).Text & "=" & x.SubItems(3).Text).ToArray()
      Assert.True(rows.Contains("Bayside Dental=70.00") AndAlso rows.Contains("Pier Clinic=71.00"), seen & vbLf & String.Join(vbLf, rows))
      ' The bill's and the check's rows carry the vendor, the amount and the TxnID.
      Started.Main.cboVendors.Text = "Copier Supply Co"
      Started.Main.OptBill.Checked = True
      Started.Main.cboAccntPayables.Text = "Accounts Payable"
      ' A bill from a single row: Pier Clinic is row 0 here, so the vendor's amount is 70.00.
      seen = Import("Online4.tdt", "Pier Clinic")
      Started.Main.optCheck.Checked = True
      Started.Main.cboAccntBank.Text = "Checking"
      ' A check from two rows: 70.00 plus 71.00 gives 141.00, and the store keeps the check as a
      ' Purchase.
      seen &= Import("Online5.tdt", "Bayside Dental", "Pier Clinic")
      ' The last tab-separated part of SubItems(6) is compared with the name of the single file
      ' the store holds for that entity.
      rows = results.Items.Cast(Of ListViewItem).Skip(before).Select(Function(x) x.SubItems(1).Text & "=" & x.SubItems(3).Text & " " & x.SubItems(6).Text.Split(vbTab).Last).ToArray()
      Assert.True(rows.Contains("Copier Supply Co=70.00 " & Path.GetFileNameWithoutExtension(StoreFiles("Bill").Single())) AndAlso
                  rows.Contains("Copier Supply Co=141.00 " & Path.GetFileNameWithoutExtension(StoreFiles("Purchase").Single())), seen & vbLf & String.Join(vbLf, rows))
    Finally
      BackToDesktop()
    End Try
  End Sub
End Class
