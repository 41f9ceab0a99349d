Imports LanviTo
Imports BRIRORO

' Online connect and disconnect, and the online invoice post, through the program's own
' routines against the local online company (the SDK stand-in's store, IPP_LOCAL_COMPANY_FOLDER),
' seeded with one customer, one service item and an income account. The token profile is the one
' a previous sign-in leaves: written by the program's saveProfileToDisk in its working folder.
' "Stop on: None" keeps a refused request from asking anything.
<Collection("ProgramState")>
Public Class OnlineCompanyTests
  Implements IDisposable

  Private ReadOnly Dir As String
  Private ReadOnly Store As String
  Private ReadOnly Realm As String = CStr(9130000 + New Random().Next(99999))
  Private ReadOnly Token As String = "tok-" & Guid.NewGuid().ToString("N")
  Private ReadOnly SavedProdPath As String = OSCommon.ProdPath
  Private ReadOnly SavedExePath As String = OSCommon.LorveTorProdExePath
  Private ReadOnly SavedMainComplete As Boolean = CommonM.MainComplete ' a completed load makes option changes ask
  Private ReadOnly SavedStore As String = Environment.GetEnvironmentVariable("IPP_LOCAL_COMPANY_FOLDER")
  ' The online open counts the company's custom fields; a desktop start (one edition a run) expects its own count.
  Private ReadOnly SavedCustFldCnt As Short = QBCommonBoth.cf4Cndx

  Public Sub New()
    Dir = Path.Combine(Path.GetTempPath(), "lvt-qbo-" & Guid.NewGuid().ToString("N"))
    Store = Path.Combine(Dir, "ipp")
    Dim r As String = Path.Combine(Store, Realm)
    For Each entity As String In {"CompanyInfo", "Account", "Customer", "Item"}
      Directory.CreateDirectory(Path.Combine(r, entity))
    Next
    ' The company's name values as the online company answers them (the program reads both).
    File.WriteAllText(Path.Combine(r, "CompanyInfo", "1.json"), "{""CompanyName"":""Harbor Office Supply"",""Country"":""US"",""NameValue"":[" &
      "{""Name"":""SubscriptionStatus"",""Value"":""SUBSCRIBED""},{""Name"":""ItemCategoriesFeature"",""Value"":""false""}]}")
    File.WriteAllText(Path.Combine(r, "Account", "1.json"), "{""Name"":""Copier Income"",""AccountType"":""Income""}")
    File.WriteAllText(Path.Combine(r, "Customer", "1.json"), "{""DisplayName"":""Bayside Dental"",""FullyQualifiedName"":""Bayside Dental"",""CompanyName"":""Bayside Dental""}")
    File.WriteAllText(Path.Combine(r, "Item", "1.json"), "{""Name"":""Copies"",""FullyQualifiedName"":""Copies"",""Type"":""Service"",""IncomeAccountRef"":{""Value"":""1""}}")
    File.WriteAllText(Path.Combine(r, "AccessTokens.txt"), Token)
    Environment.SetEnvironmentVariable("IPP_LOCAL_COMPANY_FOLDER", Store)

    OSCommon.ProdPath = Dir & Path.DirectorySeparatorChar
    ' QBOpenIt reads the online library's version beside the program.
    OSCommon.LorveTorProdExePath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
    ErrorMsgProcessing.CloseErrLog()
    CommonM.TheErrFn = ""
    CommonM.MyTesting = False
    ReDim CommonM.TheCountsAR(20)
    ErrorMsgProcessing.OpenErrLog("APPEND", True, True, "")
    aLanviToM.FormMain.optStopOnNone.Checked = True
    QBCommonBoth.DoingQBOE = True
    QBCommonBoth.QBOpened = False
    QBCommonBoth.QBCompanyName = ""
    qbCommonQBOV3._ippRealmOAuthProfile = Nothing
    qbCommonQBOV3.OAuthProfileFFn = ""
    qbCommonQBOV3.QBOPreferencesLO = Nothing
    qbCommonQBOV3.IPPLineAR = Nothing
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    qbCommonQBOV3.QBClose()
    qbCommonQBOV3._ippRealmOAuthProfile = Nothing
    qbCommonQBOV3.OAuthProfileFFn = ""
    QBCommonBoth.DoingQBOE = False
    QBCommonBoth.cf4Cndx = SavedCustFldCnt
    ErrorMsgProcessing.CloseErrLog()
    CommonM.TheErrFn = ""
    OSCommon.ProdPath = SavedProdPath
    OSCommon.LorveTorProdExePath = SavedExePath
    CommonM.MainComplete = SavedMainComplete
    Environment.SetEnvironmentVariable("IPP_LOCAL_COMPANY_FOLDER", SavedStore)
    Try
      Directory.Delete(Dir, True)
    Catch
    End Try
  End Sub

  ' What a previous sign-in leaves behind: the token profile saved by the program itself.
  Private Sub SaveSignInProfile(ByVal pToken As String)
    qbCommonQBOV3._ippRealmOAuthProfile = New IppRealmOAuthProfile With {
      .accessToken = pToken, .realmId = Realm, .expirationDateTime = DateTime.Now.AddHours(1)}
    Dim sReason As String = ""
    Assert.True(qbCommonQBOV3.saveProfileToDisk("", False, "", sReason), sReason)
    ' The next run starts with nothing in memory.
    qbCommonQBOV3._ippRealmOAuthProfile = Nothing
    qbCommonQBOV3.OAuthProfileFFn = ""
  End Sub

  Private Function StoreFiles(ByVal pEntity As String) As String()
    Dim d As String = Path.Combine(Store, Realm, pEntity)
    If Not Directory.Exists(d) Then Return New String() {}
    Return Directory.GetFiles(d, "*.json")
  End Function

  <Fact>
  Public Sub SavedProfileConnectsInvoiceIsPostedThenDisconnect()
    SaveSignInProfile(Token)
    Dim sReason As String = ""
    Assert.True(qbCommon.QBOpen("", Interop.QBFC16.ENOpenMode.omDontCare, "", sReason), sReason)
    Assert.True(QBCommonBoth.QBOpened)
    Assert.Equal("Harbor Office Supply", QBCommonBoth.QBCompanyName)
    Assert.Equal(Realm, QBAPIV3Cl.TheRealmID)
    Assert.Same(qbCommonQBOV3.TheDataService, QBAPIV3Cl.TheDataService)

    ' Pass 1 looks the customer up, then ProcessTheRecord builds the header and lines and posts.
    Dim found As Object = Nothing
    Assert.True(qbCommon.CustomerQuerySub(found, "Bayside Dental", pOutReason:=sReason), sReason)
    Assert.Equal("1", CStr(found.Id))
    Assert.True(qbCommon.InvoiceAddSub("Bayside Dental", "2026-03-31", "March meter read", pOutReason:=sReason), sReason)
    Assert.True(qbCommon.InvoiceLineAddSub("Bayside Dental", pItem:="Copies", pQty:="1200", pPrice:="0.015", pAmt:="18", pDesc:="B/W copies", pDoTax:=False, pOutReason:=sReason), sReason)
    Dim txnId As String = "", retObj As Object = Nothing
    Assert.True(qbCommon.qbDoRequest("Invoice", False, Nothing, Nothing, True, True, Nothing, False, "", txnId, "", False, retObj, sReason), sReason)
    Dim stored As String = File.ReadAllText(StoreFiles("Invoice").Single())
    Dim inv = Newtonsoft.Json.Linq.JObject.Parse(stored)
    Assert.Equal(txnId, CStr(inv("Id")))
    Assert.Equal("1", CStr(inv("CustomerRef")("Value")))
    Assert.Equal(18D, CDec(inv("TotalAmt")))
    Assert.Equal("B/W copies", CStr(inv("Line")(0)("Description")))

    ' Disconnect as the File menu does when told to disconnect: the token file goes.
    Dim profileFile As String = OSCommon.ProdPath & qbCommonQBOV3.OAuthProfileFn
    Assert.True(File.Exists(profileFile))
    Dim closeQB = GetType(frmMain).GetMethod("doCloseQB", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
    closeQB.Invoke(aLanviToM.FormMain, New Object() {True, "", ""})
    Assert.False(File.Exists(profileFile))
    Assert.False(QBCommonBoth.QBOpened)
    Assert.Null(QBAPIV3Cl.TheDataService)
  End Sub

  ' A profile saved again over a longer one (a renewed token) reads back and connects.
  <Fact>
  Public Sub ProfileSavedOverALongerOneConnects()
    SaveSignInProfile("earlier-and-longer-" & Token & Token)
    SaveSignInProfile(Token)
    Dim sReason As String = ""
    Assert.True(qbCommon.QBOpen("", Interop.QBFC16.ENOpenMode.omDontCare, "", sReason), sReason)
    Assert.Equal(Token, qbCommonQBOV3._ippRealmOAuthProfile.accessToken)
  End Sub

  <Fact>
  Public Sub InvoiceWithItemNotInCompanyIsRefused()
    SaveSignInProfile(Token)
    Dim sReason As String = ""
    Assert.True(qbCommon.QBOpen("", Interop.QBFC16.ENOpenMode.omDontCare, "", sReason), sReason)

    Assert.True(qbCommon.InvoiceAddSub("Bayside Dental", "2026-03-31", pOutReason:=sReason), sReason)
    Assert.False(qbCommon.InvoiceLineAddSub("Bayside Dental", pItem:="Toner", pQty:="2", pPrice:="40", pAmt:="80", pDoTax:=False, pOutReason:=sReason))
    Assert.Contains("Item Not found Toner", sReason)
    ' Logged as an error, and no line is queued, so ProcessTheRecord posts no invoice.
    ErrorMsgProcessing.CloseErrLog()
    Assert.Contains("Invoice Line Add failed", File.ReadAllText(CommonM.TheErrFFN))
    Assert.Empty(qbCommonQBOV3.IPPLineAR)
    Assert.Empty(StoreFiles("Invoice"))
  End Sub

  ' A deposit posted online goes in as a journal entry (the older post routine renames it).
  <Fact>
  Public Sub DepositIsPostedAsAJournalEntry()
    SaveSignInProfile(Token)
    Dim sReason As String = ""
    Assert.True(qbCommon.QBOpen("", Interop.QBFC16.ENOpenMode.omDontCare, "", sReason), sReason)
    Dim savedDoing As String = CommonM.DoingTrns
    Try
      CommonM.DoingTrns = "Deposit"
      qbCommonQBOV3.JournalEntryAdd = New Intuit.Ipp.Data.JournalEntry()
      qbCommonQBOV3.IPPLineAR = New List(Of Intuit.Ipp.Data.Line)
      For Each posting As Intuit.Ipp.Data.PostingTypeEnum In {Intuit.Ipp.Data.PostingTypeEnum.Debit, Intuit.Ipp.Data.PostingTypeEnum.Credit}
        qbCommonQBOV3.IPPLineAR.Add(New Intuit.Ipp.Data.Line With {.Amount = 25D, .AmountSpecified = True,
          .DetailType = Intuit.Ipp.Data.LineDetailTypeEnum.JournalEntryLineDetail, .DetailTypeSpecified = True,
          .AnyIntuitObject = New Intuit.Ipp.Data.JournalEntryLineDetail With {.PostingType = posting, .PostingTypeSpecified = True,
            .AccountRef = New Intuit.Ipp.Data.ReferenceType With {.Value = "1"}}})
      Next
      Dim retObj As Object = Nothing
      Assert.True(qbCommonQBOV3.qbDoRequestV3Old(pOutRetObj:=retObj, pOutReason:=sReason), "not posted: " & sReason)
      Assert.Single(StoreFiles("JournalEntry"))
    Finally
      CommonM.DoingTrns = savedDoing
      qbCommonQBOV3.JournalEntryAdd = New Intuit.Ipp.Data.JournalEntry()
    End Try
  End Sub

  ' The connected program's lists as the load reads them (QBInit) from the company as seeded (an
  ' item file without FullyQualifiedName or MetaData, as the README seeds them): customers, items
  ' and tax codes load and nothing is logged as an error.
  <Fact>
  Public Sub ConnectedProgramLoadsTheOnlineLists()
    File.WriteAllText(Path.Combine(Store, Realm, "Item", "2.json"), "{""Name"":""Toner"",""Type"":""Service"",""IncomeAccountRef"":{""Value"":""1""}}")
    SaveSignInProfile(Token)
    Dim sReason As String = ""
    Assert.True(qbCommon.QBOpen("", Interop.QBFC16.ENOpenMode.omDontCare, "", sReason), sReason)
    Dim f As frmMain = aLanviToM.FormMain
    Dim savedMsgLabel As System.Windows.Forms.Label = aLanviToM.lblMsgCurr
    ' The form's control lists as its Load makes them.
    GetType(frmMain).GetMethod("DesignerExtension", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, Nothing)
    f.cboTerms = New List(Of System.Windows.Forms.ComboBox) From {f._cboTerms_0, f._cboTerms_1}
    GetType(frmMain).GetMethod("LoadControlsIntoListOf", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, Nothing)
    aLanviToM.lblMsgCurr = f.lblMsg
    aLanviToM.FormSplash = f
    Try
      Assert.True(f.QBInit())
    Finally
      aLanviToM.lblMsgCurr = savedMsgLabel
    End Try
    ErrorMsgProcessing.CloseErrLog()
    Dim errLog As String = File.ReadAllText(CommonM.TheErrFFN)
    Assert.DoesNotContain("ERROR", errLog)
    Assert.DoesNotContain("err=", errLog, StringComparison.OrdinalIgnoreCase)
    Assert.Contains("Bayside Dental", QBCommonBoth.CustomerCollection.Cast(Of Object)().Select(Function(c) CStr(c.DisplayName)))
    Assert.Contains("Toner", QBCommonBoth.ItemXFNAR)
  End Sub

  ' A first sign-in: no saved profile, and the sign-in service (here a closed local port in place
  ' of the maker's) can't be reached for the user an earlier run saved. Nothing hangs; the
  ' connect screen says not connected and opening is refused.
  <Fact>
  Public Sub FirstSignInWithoutProfileIsRefused()
    Dim savedURL As String = qbCommonOAuth2.OAuth2URL
    qbCommonOAuth2.OAuth2URL = "http://127.0.0.1:9/"
    Try
      qbCommonOAuth2.Oauth2user = "office@bayside.example"
      Assert.True(qbCommonOAuth2.SaveUser(""))
      Dim userFile As String = OSCommon.ProdPath & qbCommonOAuth2.UserFn
      Dim sReason As String = ""
      Dim f As frmQBConnectDist = aLanviToM.FormQBConnectDist
      Dim sw = Diagnostics.Stopwatch.StartNew()
      Assert.True(f.Logical_Form_Load(False, False, False, False, "", sReason), sReason)
      Assert.True(sw.Elapsed.TotalSeconds < 20)
      Assert.Null(qbCommonQBOV3._ippRealmOAuthProfile)
      Assert.StartsWith("You're not connected", f.Controls.Find("txtConnectionMessage", True).Single().Text)
      ' The service gave no answer: the saved user is dropped so the next start asks again.
      Assert.False(File.Exists(userFile))

      Assert.False(CBool(qbCommonOAuth2.QBOpenIt(True, False, False, False, sReason)))
      Assert.Contains("Unable to connect", sReason)
      Assert.False(QBCommonBoth.QBOpened)
    Finally
      qbCommonOAuth2.OAuth2URL = savedURL.Replace("oauth2login/", "").Replace("oauth2logintest/", "")
      qbCommonOAuth2.Oauth2user = ""
    End Try
  End Sub

  ' A new user's first connect: Connect on the connect screen signs in (the sign-in stand-in), the
  ' program fetches the company's token from the sign-in broker (the stand-in tests/services.sh
  ' starts; the address names the company folder) and opens the company. File > Disconnect drops
  ' the sign-in, and the broker takes the token back.
  <Fact>
  Public Sub FirstConnectSignsInThroughTheBrokerThenDisconnects()
    Dim savedURL As String = qbCommonOAuth2.OAuth2URL
    Dim savedMsgLabel As System.Windows.Forms.Label = aLanviToM.lblMsgCurr
    qbCommonOAuth2.OAuth2URL = "http://127.0.0.1:2180" & Store & "/"
    aLanviToM.lblMsgCurr = aLanviToM.FormMain.lblMsg ' the load's message label, which the sign-in clears
    Try
      Dim sReason As String = ""
      Dim f As frmQBConnectDist = aLanviToM.FormQBConnectDist
      Assert.True(f.Logical_Form_Load(False, False, False, False, "", sReason), sReason)
      Assert.False(QBCommonBoth.QBOpened)
      Dim connect = GetType(frmQBConnectDist).GetMethod("DoConnDisconn", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
      Dim args As Object() = {"", False, False, "", ""}
      Assert.True(CBool(connect.Invoke(f, args)), CStr(args(4)))
      Assert.True(QBCommonBoth.QBOpened)
      Assert.Equal("Harbor Office Supply", QBCommonBoth.QBCompanyName)
      Assert.Equal(Realm, QBAPIV3Cl.TheRealmID)
      Assert.Equal(Token, qbCommonQBOV3._ippRealmOAuthProfile.accessToken)
      Dim userFile As String = OSCommon.ProdPath & qbCommonOAuth2.UserFn
      Assert.True(File.Exists(userFile))

      Dim closeQB = GetType(frmMain).GetMethod("doCloseQB", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
      closeQB.Invoke(aLanviToM.FormMain, New Object() {True, "", ""})
      Assert.False(QBCommonBoth.QBOpened)
      Assert.False(File.Exists(userFile))
      Assert.Equal("", File.ReadAllText(Path.Combine(Store, Realm, "AccessTokens.txt")))
    Finally
      qbCommonOAuth2.OAuth2URL = savedURL.Replace("oauth2login/", "").Replace("oauth2logintest/", "")
      qbCommonOAuth2.Oauth2user = ""
      qbCommonOAuth2.Oauth2Profiles = Nothing
      qbCommon.QBCompanySelectedFromForm = ""
      aLanviToM.lblMsgCurr = savedMsgLabel
    End Try
  End Sub

  ' A saved token the company no longer accepts: with no sign-in service to renew it, the connect
  ' screen's open is refused and nothing is connected.
  <Fact>
  Public Sub SavedProfileWithRefusedTokenDoesNotConnect()
    SaveSignInProfile("revoked-" & Token)
    Dim sReason As String = ""
    Dim f As frmQBConnectDist = aLanviToM.FormQBConnectDist
    Assert.False(f.Logical_Form_Load(False, False, False, False, "", sReason))
    Assert.Contains("Unable to connect", sReason)
    Assert.Contains("Unauthorized-401", sReason)
    Assert.False(QBCommonBoth.QBOpened)
  End Sub

  ' A saved token past its time, and the sign-in service (a closed local port) not answering the
  ' renewal: the open is refused, and the saved user stays for the next try.
  <Fact>
  Public Sub ExpiredTokenWithTheServiceUnreachableKeepsTheSavedUser()
    Dim savedURL As String = qbCommonOAuth2.OAuth2URL
    qbCommonOAuth2.OAuth2URL = "http://127.0.0.1:9/"
    Try
      qbCommonOAuth2.Oauth2user = "office@bayside.example"
      Assert.True(qbCommonOAuth2.SaveUser(""))
      Dim userFile As String = OSCommon.ProdPath & qbCommonOAuth2.UserFn
      qbCommonQBOV3._ippRealmOAuthProfile = New IppRealmOAuthProfile With {
        .accessToken = Token, .realmId = Realm, .expirationDateTime = DateTime.Now.AddHours(-1)}
      Dim sReason As String = ""
      Assert.False(qbCommonOAuth2.TestIfRefreshRequired(False, "", 5, sReason))
      Assert.Contains("Refresh Token Failed", sReason)
      Assert.True(File.Exists(userFile))
    Finally
      qbCommonOAuth2.OAuth2URL = savedURL.Replace("oauth2login/", "").Replace("oauth2logintest/", "")
      qbCommonOAuth2.Oauth2user = ""
    End Try
  End Sub
End Class
