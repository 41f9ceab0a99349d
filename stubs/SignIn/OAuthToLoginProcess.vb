' Stand-in for OAuthAppLib (the online edition's sign-in process). No sign-in page or browser is here: the sign-in completes
' for the first company of the local online company folder (the online SDK stand-in's), as this machine's user.
Namespace OAuthAppLib

  Public Class OAuthEventArgs
    Inherits EventArgs

    Private ReadOnly mStatus As Integer
    Private ReadOnly mURL As String
    Private ReadOnly mOutReason As String

    Public Sub New(ByVal Status As Integer, ByVal URL As String, ByVal OutReason As String)
      mStatus = Status
      mURL = URL
      mOutReason = OutReason
    End Sub

    ' 0 when the sign-in completed, anything else when it did not.
    Public ReadOnly Property Status() As Integer
      Get
        Return mStatus
      End Get
    End Property

    ' The completion page the sign-in ended on, with its query string.
    Public ReadOnly Property URL() As String
      Get
        Return mURL
      End Get
    End Property

    Public ReadOnly Property OutReason() As String
      Get
        Return mOutReason
      End Get
    End Property

  End Class

  Public Class OAuthToLoginProcess

    Public Event Complete As EventHandler(Of OAuthEventArgs)

    Private ReadOnly mAppNo As Integer
    Private WithEvents mSignIn As System.Windows.Forms.Timer

    ' AppNo picks the sign-in page (OAuthApp<AppNo>); the time-out, work folder and browser
    ' choice would steer the browser, which is not there.
    Public Sub New(ByVal AppNo As Integer, ByVal TimeOutMs As Integer, ByVal WorkPath As String, ByVal Browser As String)
      mAppNo = AppNo
    End Sub

    ' The sign-in runs while the caller's window waits for it: it completes on the first tick of
    ' the message loop that shows that window.
    Public Function Start(Optional ByRef pOutReason As String = "") As Boolean
      pOutReason = ""
      mSignIn = New System.Windows.Forms.Timer With {.Interval = 1, .Enabled = True}
      Return True
    End Function

    ' Completes as the service's completion page does: OAuthComplete.aspx?e=<user, encrypted>&c=<company>&r=<realm>.
    ' The company is the first realm of the folder the online SDK stand-in opens (IPP_LOCAL_COMPANY_FOLDER, else the
    ' appSettings key IppLocalCompanyFolder, else LocalCompany beside the program), named as its CompanyInfo names it.
    Private Sub mSignIn_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mSignIn.Tick
      mSignIn.Dispose()
      Dim folder As String = Environment.GetEnvironmentVariable("IPP_LOCAL_COMPANY_FOLDER")
      If String.IsNullOrEmpty(folder) Then folder = System.Configuration.ConfigurationManager.AppSettings("IppLocalCompanyFolder")
      If String.IsNullOrEmpty(folder) Then folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LocalCompany")
      Dim realm As String = If(Directory.Exists(folder), Directory.GetDirectories(folder).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(d) d, StringComparer.Ordinal).FirstOrDefault(), Nothing)
      If realm Is Nothing Then
        RaiseEvent Complete(Me, New OAuthEventArgs(1, "", "No online company to sign in to in " & folder & " (OAuthApp" & mAppNo & ")"))
        Return
      End If
      Dim company As String = realm ' a company not opened yet is named after its realm
      Dim info As String = Path.Combine(folder, realm, "CompanyInfo")
      For Each fn As String In If(Directory.Exists(info), Directory.GetFiles(info, "*.json"), New String() {})
        company = If(CStr(Newtonsoft.Json.Linq.JObject.Parse(File.ReadAllText(fn))("CompanyName")), company)
      Next
      ' The service and the program share one cipher and key (the program's BRIRORO.StringCipher and
      ' qbCommonQBOV3.TheCyberKey): the user comes back encrypted with them.
      Dim key As Object = Type.GetType("LanviTo.qbCommonQBOV3, LanviTo").GetField("TheCyberKey").GetValue(Nothing)
      Dim user As String = CStr(Type.GetType("BRIRORO.StringCipher, BRIRORO").GetMethod("Encrypt").Invoke(Nothing, New Object() {Environment.UserName, key}))
      RaiseEvent Complete(Me, New OAuthEventArgs(0, "OAuthComplete.aspx?e=" & user & "&c=" & Uri.EscapeDataString(company) & "&r=" & realm, ""))
    End Sub

  End Class

End Namespace
