' Stand-in for the online accounting SDK's Intuit.Ipp.Core and Intuit.Ipp.Core.Configuration (service context and its settings).
Namespace Intuit.Ipp.Core

  Public Enum IntuitServicesType
    QBO
  End Enum

  ' The realm, the access token and the settings every service call goes with.
  Public Class ServiceContext
    Public Property RealmId As String
    Public Property RequestValidator As Intuit.Ipp.Security.OAuth2RequestValidator
    Public Property IppConfiguration As New Intuit.Ipp.Core.Configuration.IppConfiguration
    ' Query parameters sent with each request, e.g. "allowduplicatedocnum".
    Public Property Include As New List(Of String)

    Public Sub New(realmId As String, serviceType As IntuitServicesType, requestValidator As Intuit.Ipp.Security.OAuth2RequestValidator)
      Me.RealmId = realmId
      Me.RequestValidator = requestValidator
    End Sub
  End Class

End Namespace

Namespace Intuit.Ipp.Core.Configuration

  Public Enum SerializationFormat
    Xml
    Json
  End Enum

  Public Class IppConfiguration
    Public Property Message As New Message
    Public Property BaseUrl As New BaseUrl
    Public Property MinorVersion As New MinorVersion
  End Class

  Public Class Message
    Public Property Request As New Request
    Public Property Response As New Response
  End Class

  Public Class Request
    Public Property SerializationFormat As SerializationFormat = SerializationFormat.Json
  End Class

  Public Class Response
    Public Property SerializationFormat As SerializationFormat = SerializationFormat.Json
  End Class

  Public Class BaseUrl
    Public Property Qbo As String = "https://quickbooks.api.intuit.com/"
  End Class

  Public Class MinorVersion
    Public Property Qbo As String = ""
  End Class

End Namespace
