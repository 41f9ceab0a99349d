Imports LanviTo
Imports BRIRORO

' J4 online connect and disconnect, and the J1 online invoice post, through the program's own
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
  Private ReadOnly SavedStore As String = Environment.GetEnvironmentVariable("IPP_LOCAL_COMPANY_FOLDER")

  Public Sub New()
    Dir = Path.Combine(Path.GetTempPath(), "lvt-qbo-" & Guid.NewGuid().ToString("N"))
    Store = Path.Combine(Dir, "ipp")
    Dim r As String = Path.Combine(Store, Realm)
    For Each sub1 As String In {"Account", "Customer", "Item"}
      Directory.CreateDirectory(Path.Combine(r, sub1))
    Next
    File.WriteAllText(Path.Combine(r, "Account", "1.json"), "{""Name"":""Copier Income"",""AccountType"":""Income""}")
    File.WriteAllText(Path.Combine(r, "Customer", "1.json"), "{""DisplayName"":""Bayside Dental"",""CompanyName"":""Bayside Dental""}")
    File.WriteAllText(Path.Combine(r, "Item", "1.json"), "{""Name"":""Copies"",""Type"":""Service"",""IncomeAccountRef"":{""Value"":""1""}}")
    File.WriteAllText(Path.Combine(r, "AccessTokens.txt"), Token)
    Environment.SetEnvironmentVariable("IPP_LOCAL_COMPANY_FOLDER", Store)

    OSCommon.ProdPath = Dir & Path.DirectorySeparatorChar
    ' QBOpenIt reads the online library's version beside the program.
    OSCommon.LorveTorProdExePath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
    ErrorMsgProcessing.CloseErrLog()
    CommonM.TheErrFn = ""
    CommonM.MyTesting = False
    CommonM.DebugLevel = 9 : CommonM.DebugIsOpen = False 'DIAG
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
    ErrorMsgProcessing.CloseErrLog()
    CommonM.TheErrFn = ""
    OSCommon.ProdPath = SavedProdPath
    OSCommon.LorveTorProdExePath = SavedExePath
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
    Assert.Equal(Realm, QBCommonBoth.QBCompanyName)
    Assert.Equal(Realm, QBAPIV3Cl.TheRealmID)
    Assert.Same(qbCommonQBOV3.TheDataService, QBAPIV3Cl.TheDataService)

    ' As ProcessTheRecord does: header, lines, then the post.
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
End Class
