' Stand-in for the online accounting SDK's Intuit.Ipp.Security (OAuth 2 bearer-token request validator).
Namespace Intuit.Ipp.Security

  Public Class OAuth2RequestValidator
    Public Property AccessToken As String

    Public Sub New(accessToken As String)
      Me.AccessToken = accessToken
    End Sub
  End Class

End Namespace
