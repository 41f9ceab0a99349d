Imports BRIRORO

''' <summary>
''' A local online company (the SDK stand-in's store) in a temp folder for one test class, and a
''' connection to it opened the way LanviTo opens it: a saved OAuth profile, then aQBCom.QBOpen.
''' </summary>
Public Class OnlineCompany
  Implements IDisposable

  Public ReadOnly Folder As String
  ' The debug log keeps one file name for the whole run, so it goes to a folder left in place.
  Public Shared ReadOnly LogFolder As String = Path.Combine(Path.GetTempPath(), "BRIRORO.Tests.log") & Path.DirectorySeparatorChar

  Public Sub New()
    Folder = Path.Combine(Path.GetTempPath(), "BRIRORO.Tests." & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(Folder)
    Directory.CreateDirectory(LogFolder)
    Environment.SetEnvironmentVariable("IPP_LOCAL_COMPANY_FOLDER", Folder)
  End Sub

  ''' <summary>Saves an OAuth profile for a new realm and opens it through QBOpen.</summary>
  Public Function Connect(ByRef pOutReason As String) As QBCommonCL
    Dim aQBCom As New QBCommonCL With {.ProdPath = LogFolder}
    ' Puts the debug log in LogFolder (it takes its folder from the first logged call).
    aQBCom.readProfileFromDisk(Path.Combine(Folder, "none.dat"), pOutReason)
    QBAPIV3Cl.MyTesting = False
    QBAPIV3Cl.theContext = Nothing
    QBAPIV3Cl.TheDataService = Nothing
    QBAPIV3Cl.TheRestProfile = Nothing
    QBAPIV3Cl.TheCyberKey = "test cyber key"
    QBAPIV3Cl.OAuthProfileFFn = ""
    QBAPIV3Cl._ippRealmOAuthProfile = New IppRealmOAuthProfile With {
      .accessToken = "token-" & Guid.NewGuid().ToString("N"),
      .realmId = CStr(Guid.NewGuid().GetHashCode() And Integer.MaxValue),
      .expirationDateTime = DateTime.Now.AddHours(1)}
    Dim sFn As String = ""
    QBAPIV3Cl.saveProfileToDisk(Path.Combine(Folder, "profile.dat"), False, sFn, pOutReason)
    QBAPIV3Cl._ippRealmOAuthProfile = Nothing

    If Not aQBCom.QBOpen("", True, False, "", False, True, "XML", pOutReason) Then Return Nothing
    Return aQBCom
  End Function

  Public Sub Dispose() Implements IDisposable.Dispose
    Try
      Directory.Delete(Folder, True)
    Catch
    End Try
  End Sub
End Class
