' Builds signed GET requests to the QuickBooks v3 REST API and returns the raw response text.
' ExecuteV3RestQuery builds the URI for a report, a query or a test path and appends minorversion.
' It then gets an HMAC-SHA1 OAuth Authorization header from GetDevDefinedOAuthHeader, which signs
' with DevDefined.OAuth using the consumer and access credentials. Failures are reported through
' the ByRef pOutReason string and logged with fnDebug, not thrown. Option Compare Text makes
' string tests such as pType = "reports" case-insensitive.
Option Compare Text

Imports BRIRORO.QBAPIV3Cl
Imports Intuit.Ipp.GlobalTaxService
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports DevDefined.OAuth.Consumer
Imports System.Net
Imports System.Web
Imports System.IO
Imports System.Text

Public Class IPPRestCalls
    Dim FormatDate As String = "MM/dd/yyyy"
    Dim aQB As New QBAPIV3Cl

    ''' <summary>
    ''' Returns the response body, or Nothing when credentials are blank, the header is empty or the
    ''' request fails, so callers should check pOutReason.
    ''' </summary>
    Public Function ExecuteV3RestQuery(ByVal consumerKey As String, ByVal consumerSecret As String, ByVal accessToken As String,
                           ByVal accessTokenSecret As String, ByVal realmId As String, ByVal query As String,
                           Optional pURL As String = "https://quickbooks.api.intuit.com/v3/company/{0}/",
                           Optional pType As String = "Query", Optional pSubType As String = "AgedPayables",
                           Optional ByVal pReportDateStr As String = "", Optional ByRef pOutFFN As String = "",
                           Optional pTestUseTotalURL As Boolean = False, Optional ByRef pOutReason As String = "") As String
        ' Used only when pTestUseTotalURL is set and appended verbatim, so it already carries the
        ' "?" that the minorversion step looks for.
        Dim testQuery As String = "exchangerate?sourcecurrencycode=%27USD%27&asofdate=%27yyyy-mm-dd%27"
        pOutReason = ""
        ' UrlEncode turns spaces into "+", which are swapped for %20, so "select * from Bill"
        ' becomes "select%20*%20from%20Bill".
        Dim vQueryurl As String = Replace(HttpUtility.UrlEncode(query), "+", "%20", , , vbTextCompare)
        Dim vToday As String = Format(Date.Today, FormatDate)
        Dim uri = ""
        Dim returnString As String
        ' A blank or Nothing value compares equal to "", so either one skips the request entirely.
        If consumerKey = "" OrElse consumerSecret = "" Then
            pOutReason = "Consumer Key or secredt is blank"
        Else
            ' Only the reports branch uses pURL, filling {0} with realmId and adding "?{1}" for
            ' the encoded query only when one is given. The other branches use the global QBOURL,
            ' which must end in a slash.
            If pType = "reports" Then
                uri = pURL & pType & "/" & pSubType & If(query <> "", "?{1}", "")
                uri = String.Format(uri, realmId, vQueryurl)
            Else
                If pTestUseTotalURL Then
                    uri = QBOURL & String.Format("company/{0}/" & testQuery, realmId)
                Else
                    uri = QBOURL & String.Format("company/{0}/query?query={1}", realmId, vQueryurl)
                End If

            End If

            ' Adds "&" when the URI already has a query string and "?" otherwise, so
            ' "...query?query=x" becomes "...query?query=x&minorversion=N".
            If QBAPIV3Cl.MinorVersion <> "" Then uri = uri & If(uri.Contains("?"), "&", "?") & "minorversion=" & QBAPIV3Cl.MinorVersion
            fnDebug("Execute V3 Rest Query URI=" & uri, 5, False, True, True, False, False)

            Dim httpRequest As HttpWebRequest = TryCast(WebRequest.Create(uri), HttpWebRequest)
            httpRequest.Method = "GET"
            httpRequest.Accept = "application/xml"

            ' The signature covers the method and the final RequestUri, so the URI must be
            ' complete before this call. Nothing as the body means a bodiless GET is signed.
            Dim vAuthHeader As String = GetDevDefinedOAuthHeader(consumerKey, consumerSecret, accessToken, accessTokenSecret, httpRequest, Nothing, pOutReason)
            If String.IsNullOrEmpty(vAuthHeader) Then GoTo V3CallExit
            httpRequest.Headers.Add("Authorization", vAuthHeader)

            Dim webResponse As HttpWebResponse = Nothing

            'Make the api call and obtain the response
            Try
                ' HTTP error statuses also raise a WebException here; the exception is kept in the
                ' global V.
                webResponse = TryCast(httpRequest.GetResponse(), HttpWebResponse)
            Catch e As Exception
                V = e
                ' Closing the error response releases its connection before the method exits.
                If TypeOf e Is WebException AndAlso DirectCast(e, WebException).Response IsNot Nothing Then DirectCast(e, WebException).Response.Close()
                pOutReason = "Execute V3 Query Failed " & e.ToString
                If e.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & e.InnerException.Message
                GoTo V3CallExit
            End Try

            Using responseStream As Stream = webResponse.GetResponseStream()
                returnString = New StreamReader(responseStream).ReadToEnd()
            End Using
        End If

' This exit is shared by the success and failure paths; it logs only when a reason was set.
V3CallExit:
        If pOutReason <> "" Then fnDebug("Execute V3 Rest Query Exit " & pOutReason & " uri=" & uri & vbCrLf & returnString, 5, False, True, True, False, False)
        ExecuteV3RestQuery = returnString
    End Function

    ''' <summary>
    ''' Signs in a fixed order: method, optional POST body, URI, then token. On any error the result
    ''' is Nothing and pOutReason explains why.
    ''' </summary>
    Private Function GetDevDefinedOAuthHeader(ByVal consumerKey As String, ByVal consumerSecret As String, ByVal accessToken As String, ByVal accessTokenSecret As String, ByVal webRequest As HttpWebRequest, ByVal requestBody As [String], Optional ByRef pOutReason As String = "") As String
        On Error GoTo L1
        ' Use the access token and vToken secret for an already authenticated from DevDefined OAuth

        Dim oauthContext = New DevDefined.OAuth.Consumer.OAuthConsumerContext With {
            .ConsumerKey = consumerKey,
            .SignatureMethod = "HMAC-SHA1",
            .ConsumerSecret = consumerSecret,
            .UseHeaderForOAuthParameters = True
        }

        ' The access token is assigned directly below, so no token exchange happens in this
        ' method.
        Dim oSession As New DevDefined.OAuth.Consumer.OAuthSession(oauthContext, "https://www.example.com", "https://www.example.com", "https://www.example.com")

        oSession.AccessToken = New DevDefined.OAuth.Framework.TokenBase With {
            .Token = accessToken,
            .ConsumerKey = consumerKey,
            .TokenSecret = accessTokenSecret
        }

        Dim oRequest = oSession.Request()

        oRequest = oRequest.ForMethod(webRequest.Method)

        ' A non-Nothing body switches the request to POST and includes its ASCII bytes in the
        ' signing context, whatever webRequest.Method says.
        If requestBody IsNot Nothing Then oRequest = oRequest.Post().WithRawContentType(webRequest.ContentType).WithRawContent(Encoding.ASCII.GetBytes(requestBody))

        oRequest = oRequest.ForUri(webRequest.RequestUri)
        oRequest = oRequest.SignWithToken()

        GetDevDefinedOAuthHeader = oRequest.Context.GenerateOAuthParametersForHeader()
L0:
        ' Runs on both success and error, logging the header value together with any reason.
        fnDebug("Get Dev Defined OAuth Header Exit " & GetDevDefinedOAuthHeader & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function
' Stores the error in the module globals, and the function result stays Nothing, which makes the
' caller stop.
L1:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Get Dev Defined OAuth Header Err=" & Ern & " " & Erd
        ' L chooses what happens after Stop: 0 retries the failing statement, 1 exits, and 2
        ' continues with the next statement. It must be changed in the debugger to pick anything
        ' but a retry.
        If QBAPIV3Cl.MyTesting Then
            L = 0 'set to non-zero for break on break
            Stop 'Do you want to break into the debugger?
            Select Case L
                Case 0
                    Resume 'step over the break statement
                Case 1
                    Exit Function
                Case 2
                    Resume Next
            End Select
        End If
        ' Outside testing, this clears the error and jumps to the logging exit.
        Resume L0
    End Function

End Class

''' <summary>
''' Serializable holder for a realm's OAuth credentials with no validation; expirationDateTime stays
''' DateTime.MinValue until it is set.
''' </summary>
<Serializable()>
Public Class IppRealmOAuthProfile

    Private m_accessToken As String
    Private m_accessSecret As String
    Private m_realmId As String
    Private m_dataSource As String
    Private m_expirationDateTime As DateTime

    Public Property accessToken As String
        Get
            Return m_accessToken
        End Get
        Set(value As String)
            m_accessToken = value
        End Set
    End Property

    Public Property accessSecret As String
        Get
            Return m_accessSecret
        End Get
        Set(value As String)
            m_accessSecret = value
        End Set
    End Property

    Public Property realmId As String
        Get
            Return m_realmId
        End Get
        Set(value As String)
            m_realmId = value
        End Set
    End Property

    Public Property dataSource As String
        Get
            Return m_dataSource
        End Get
        Set(value As String)
            m_dataSource = value
        End Set
    End Property

    Public Property expirationDateTime As DateTime
        Get
            Return m_expirationDateTime
        End Get
        Set(value As DateTime)
            m_expirationDateTime = value
        End Set
    End Property

End Class
