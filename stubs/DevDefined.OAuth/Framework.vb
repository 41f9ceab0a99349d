' Stand-in for DevDefined.OAuth.Framework (OAuth 1.0 tokens and the signed-request context).
Imports System.Security.Cryptography
Imports System.Text

Namespace DevDefined.OAuth.Framework

  Public Class TokenBase
    Public Property Token As String
    Public Property TokenSecret As String
    Public Property ConsumerKey As String
  End Class

  Public Interface IOAuthContext
    ' The Authorization header value ("OAuth oauth_consumer_key=..., oauth_signature=...").
    Function GenerateOAuthParametersForHeader() As String
  End Interface

  ' One request to sign: method, address, body and the oauth_* parameters (RFC 5849).
  Public Class OAuthContext
    Implements IOAuthContext

    Public Property RequestMethod As String = "GET"
    Public Property RawUri As Uri
    Public Property RawContentType As String
    Public Property RawContent As Byte()
    Public ReadOnly Property AuthorizationHeaderParameters As New SortedDictionary(Of String, String)(StringComparer.Ordinal)

    ' Fills the oauth_* parameters and oauth_signature (HMAC-SHA1 or PLAINTEXT) for the token.
    Public Sub Sign(consumerKey As String, consumerSecret As String, signatureMethod As String, token As TokenBase)
      Dim p = AuthorizationHeaderParameters
      p.Clear()
      p("oauth_consumer_key") = If(consumerKey, "")
      p("oauth_nonce") = Guid.NewGuid().ToString("N")
      p("oauth_signature_method") = If(String.IsNullOrEmpty(signatureMethod), "HMAC-SHA1", signatureMethod)
      p("oauth_timestamp") = CLng((DateTime.UtcNow - New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)).TotalSeconds).ToString()
      If token IsNot Nothing AndAlso Not String.IsNullOrEmpty(token.Token) Then p("oauth_token") = token.Token
      p("oauth_version") = "1.0"
      Dim key As String = UrlEncode(If(consumerSecret, "")) & "&" & UrlEncode(If(token Is Nothing, "", If(token.TokenSecret, "")))
      ' Any method other than PLAINTEXT, RSA-SHA1 included, is signed with HMAC-SHA1 in this stub,
      ' unlike the library, which signs RSA-SHA1 with the consumer's private key.
      If p("oauth_signature_method") = "PLAINTEXT" Then
        p("oauth_signature") = key
      Else
        Using hmac As New HMACSHA1(Encoding.ASCII.GetBytes(key))
          p("oauth_signature") = Convert.ToBase64String(hmac.ComputeHash(Encoding.ASCII.GetBytes(GenerateSignatureBase())))
        End Using
      End If
    End Sub

    ' METHOD & encoded base address & encoded sorted parameters (query, form body and oauth_*).
    Public Function GenerateSignatureBase() As String
      Dim all As New List(Of KeyValuePair(Of String, String))
      For Each kv In AuthorizationHeaderParameters
        If kv.Key <> "oauth_signature" Then all.Add(kv)
      Next
      If RawUri IsNot Nothing Then all.AddRange(ParseQuery(RawUri.Query))
      If RawContent IsNot Nothing AndAlso RawContentType IsNot Nothing AndAlso RawContentType.StartsWith("application/x-www-form-urlencoded", StringComparison.OrdinalIgnoreCase) Then
        all.AddRange(ParseQuery(Encoding.ASCII.GetString(RawContent)))
      End If
      Dim encoded = all.Select(Function(kv) New KeyValuePair(Of String, String)(UrlEncode(kv.Key), UrlEncode(kv.Value)))
      Dim normalized = String.Join("&", encoded.OrderBy(Function(kv) kv.Key, StringComparer.Ordinal).ThenBy(Function(kv) kv.Value, StringComparer.Ordinal).Select(Function(kv) kv.Key & "=" & kv.Value))
      Return RequestMethod.ToUpperInvariant() & "&" & UrlEncode(NormalizedUrl()) & "&" & UrlEncode(normalized)
    End Function

    Public Function GenerateOAuthParametersForHeader() As String Implements IOAuthContext.GenerateOAuthParametersForHeader
      Return "OAuth " & String.Join(",", AuthorizationHeaderParameters.Select(Function(kv) kv.Key & "=""" & UrlEncode(kv.Value) & """"))
    End Function

    Private Function NormalizedUrl() As String
      If RawUri Is Nothing Then Return ""
      Dim s = RawUri.Scheme.ToLowerInvariant() & "://" & RawUri.Host.ToLowerInvariant()
      If Not RawUri.IsDefaultPort Then s &= ":" & RawUri.Port
      Return s & RawUri.AbsolutePath
    End Function

    Private Shared Function ParseQuery(q As String) As List(Of KeyValuePair(Of String, String))
      Dim res As New List(Of KeyValuePair(Of String, String))
      If String.IsNullOrEmpty(q) Then Return res
      For Each part In q.TrimStart("?"c).Split("&"c)
        If part = "" Then Continue For
        Dim i = part.IndexOf("="c)
        Dim k = If(i < 0, part, part.Substring(0, i))
        Dim v = If(i < 0, "", part.Substring(i + 1))
        res.Add(New KeyValuePair(Of String, String)(Uri.UnescapeDataString(k.Replace("+", " ")), Uri.UnescapeDataString(v.Replace("+", " "))))
      Next
      Return res
    End Function

    ' RFC 3986 percent-encoding: only A-Z a-z 0-9 - . _ ~ stay as they are.
    Public Shared Function UrlEncode(value As String) As String
      Dim sb As New StringBuilder
      For Each b In Encoding.UTF8.GetBytes(If(value, ""))
        Dim c = ChrW(b)
        If (c >= "A"c AndAlso c <= "Z"c) OrElse (c >= "a"c AndAlso c <= "z"c) OrElse (c >= "0"c AndAlso c <= "9"c) OrElse c = "-"c OrElse c = "."c OrElse c = "_"c OrElse c = "~"c Then
          sb.Append(c)
        Else
          sb.Append("%"c).Append(b.ToString("X2"))
        End If
      Next
      Return sb.ToString()
    End Function
  End Class

End Namespace
