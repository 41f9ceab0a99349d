' Stand-in for DevDefined.OAuth.Consumer (OAuth 1.0 consumer context, session and signed requests).
Imports System.Runtime.CompilerServices
Imports DevDefined.OAuth.Framework

Namespace DevDefined.OAuth.Consumer

  Public Class OAuthConsumerContext
    Public Property ConsumerKey As String
    Public Property ConsumerSecret As String
    Public Property SignatureMethod As String = "HMAC-SHA1"
    ''' <summary>
    ''' This stub never reads UseHeaderForOAuthParameters, and ReadBody always sends the oauth
    ''' parameters in the Authorization header; the library puts them in the query string when it is
    ''' False.
    ''' </summary>
    Public Property UseHeaderForOAuthParameters As Boolean
  End Class

  Public Class OAuthSession
    Public Property ConsumerContext As OAuthConsumerContext
    Public Property AccessToken As TokenBase

    ''' <summary>
    ''' The three token URLs are ignored in this stub, unlike the library's OAuthSession, which
    ''' keeps them for getting request and access tokens.
    ''' </summary>
    Public Sub New(consumerContext As OAuthConsumerContext, requestTokenUrl As String, userAuthorizeUrl As String, accessTokenUrl As String)
      Me.ConsumerContext = consumerContext
    End Sub

    Public Function Request() As IConsumerRequest
      Return New ConsumerRequest(Me)
    End Function
  End Class

  Public Interface IConsumerRequest
    ReadOnly Property Context As IOAuthContext
    Function SignWithToken() As IConsumerRequest
  End Interface

  Friend Class ConsumerRequest
    Implements IConsumerRequest

    Private ReadOnly mSession As OAuthSession
    Friend ReadOnly OAuth As New OAuthContext

    Friend Sub New(session As OAuthSession)
      mSession = session
    End Sub

    Public ReadOnly Property Context As IOAuthContext Implements IConsumerRequest.Context
      Get
        Return OAuth
      End Get
    End Property

    Public Function SignWithToken() As IConsumerRequest Implements IConsumerRequest.SignWithToken
      Dim cc = mSession.ConsumerContext
      OAuth.Sign(cc.ConsumerKey, cc.ConsumerSecret, cc.SignatureMethod, mSession.AccessToken)
      Return Me
    End Function

    ' Sends the signed request and returns the reply body.
    Friend Function ReadBody() As String
      Dim req = CType(System.Net.WebRequest.Create(OAuth.RawUri), System.Net.HttpWebRequest)
      req.Method = OAuth.RequestMethod
      req.Headers.Add("Authorization", OAuth.GenerateOAuthParametersForHeader())
      If OAuth.RawContent IsNot Nothing Then
        If OAuth.RawContentType IsNot Nothing Then req.ContentType = OAuth.RawContentType
        Using s = req.GetRequestStream()
          s.Write(OAuth.RawContent, 0, OAuth.RawContent.Length)
        End Using
      End If
      Using resp = req.GetResponse(), rd As New System.IO.StreamReader(resp.GetResponseStream())
        Return rd.ReadToEnd()
      End Using
    End Function
  End Class

  Public Module ConsumerRequestExtensions

    <Extension>
    Public Function ForMethod(request As IConsumerRequest, method As String) As IConsumerRequest
      CType(request, ConsumerRequest).OAuth.RequestMethod = method
      Return request
    End Function

    <Extension>
    Public Function [Get](request As IConsumerRequest) As IConsumerRequest
      Return ForMethod(request, "GET")
    End Function

    <Extension>
    Public Function Post(request As IConsumerRequest) As IConsumerRequest
      Return ForMethod(request, "POST")
    End Function

    <Extension>
    Public Function ForUri(request As IConsumerRequest, uri As Uri) As IConsumerRequest
      CType(request, ConsumerRequest).OAuth.RawUri = uri
      Return request
    End Function

    <Extension>
    Public Function ForUrl(request As IConsumerRequest, url As String) As IConsumerRequest
      Return ForUri(request, New Uri(url))
    End Function

    <Extension>
    Public Function WithRawContentType(request As IConsumerRequest, contentType As String) As IConsumerRequest
      CType(request, ConsumerRequest).OAuth.RawContentType = contentType
      Return request
    End Function

    <Extension>
    Public Function WithRawContent(request As IConsumerRequest, content As Byte()) As IConsumerRequest
      CType(request, ConsumerRequest).OAuth.RawContent = content
      Return request
    End Function

    <Extension>
    Public Function ReadBody(request As IConsumerRequest) As String
      Return CType(request, ConsumerRequest).ReadBody()
    End Function

  End Module

End Namespace
