Option Strict Off
Option Explicit On

''' <summary>
''' One company profile as the sign-in service returns it (a JSON list, read with
''' Newtonsoft.Json in qbCommonOAuth2): company name, realm id and the packed token data.
''' </summary>
Public Class Oauth2Profile
  Public Property CompanyName As String
  Public Property Realmid As String
  Public Property sData As String
End Class
