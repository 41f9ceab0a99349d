' Connects the program to QuickBooks Online through OAuth2 tokens fetched from a remote web
' service, and records which companies the user has added. ReadUser restores the user's email from
' an encrypted file, CallService sends that email to the service and turns the JSON reply into
' Oauth2Profiles, and manageProfile or RefreshTokens decode one profile into the shared
' _ippRealmOAuthProfile through UnMakeSData. TestIfRefreshRequired and QBOpenIt then build the
' Intuit ServiceContext and DataService from that profile and copy them, with the token fields,
' into QBAPIV3Cl and aQBCom, so all three share one connection state. The order that follows from
' this is: load a user, fetch and decode a profile, then test or open. QBOEAddCompany keeps the
' company list in the main form's combo box, QBCompanySelectedFromFormAR and CompanyNames.dat in
' step with each other.
Imports BRIRORO.StringCipher
Imports LanviTo.OSCommon
Imports RestSharp
Imports BRIRORO

Module qbCommonOAuth2

    ''' <summary>
    ''' Rebuilt from the current access token each time a context is made (TestIfRefreshRequired,
    ''' RefreshTokens, QBOpenIt). A context built earlier keeps the validator it was given, so a
    ''' context has to be rebuilt after a token change.
    ''' </summary>
    Public oauthValidator As Intuit.Ipp.Security.OAuth2RequestValidator

    Public BrowserCompanyName As String 'v2.0.9.6
    Public BrowserRealmID As String 'v2.0.9.6
    Public BrowserEmail As String     'v2.0.9.6

    ''' <summary>
    ''' Email that identifies the user to the web service. ReadUser fills it and blanks it again
    ''' when the machine IDs in the saved file differ. CallService and DisconnectService make no
    ''' network call while it is Nothing or blank.
    ''' </summary>
    Public Oauth2user As String
    ''' <summary>
    ''' Profiles returned by the service. manageProfile picks an entry by CompanyName and
    ''' RefreshTokens by Realmid. It is set to Nothing when the service reports an error or when
    ''' CallService treats the reply as coming from a wrong URL.
    ''' </summary>
    Public Oauth2Profiles As List(Of Oauth2Profile)
    ''' <summary>
    ''' Appended directly after Oauth2user before SaveUser encrypts. ReadUser splits the decrypted
    ''' text on "~" and compares parts 1 and 2 with the CPU and disk IDs. For that check to apply,
    ''' this value has to supply "~cpuid~diskid" after the email.
    ''' </summary>
    Public SecurityData As String

    ''' <summary>
    ''' Searched for in the error text of the company probe in TestIfRefreshRequired. A match only
    ''' adds a log line; the refresh is attempted whether or not it matches.
    ''' </summary>
    Public QBUnauthorizedCon As String = "Unauthorized-401"

    Private _OAuth2URL As String = "https://www.billinghub.example/"
    ''' <summary>
    ''' The getter never returns the stored text unchanged. It appends "oauth2logintest/" when
    ''' MyTestingOAuth2Login or isSandBox is set, and "oauth2login/" otherwise, while the setter
    ''' stores only the base. For example, with base "H/" outside test mode, reading gives
    ''' "H/oauth2login/". Assigning a value read from the getter back to the setter would therefore
    ''' produce a doubled segment on the next read.
    ''' </summary>
    Public Property OAuth2URL As String
        Get
            Dim sURL As String = ""
            Dim bTest As Boolean
            Dim sBase As String = _OAuth2URL
            If MyTestingOAuth2Login Then
                bTest = True
            ElseIf isSandBox Then
                bTest = True
            End If
            If bTest Then
                sURL = sBase & "oauth2logintest/"
            Else
                sURL = sBase & "oauth2login/"
            End If
            Return sURL
        End Get
        Set(value As String)
            _OAuth2URL = value
        End Set
    End Property


    ''' <summary>
    ''' Sends a GET to api/Disconnect with the app number, the email encrypted with TheCyberKey, and
    ''' the realm from qbCommonQBOV3._ippRealmOAuthProfile. Returns True unless the user is blank,
    ''' an exception occurs, or the body carries the service's error text. On success it clears no
    ''' local token or profile state.
    ''' </summary>
    Public Function DisconnectService(Optional ByRef pOutReason As String = "") As Boolean
        Dim retB As Boolean
        pOutReason = ""
        Dim sMsg As String
        Try
            sMsg = "Disconnect Service Entered user=" & Oauth2user ' v7.7.4
            fnDebug(sMsg, 5, False, True, True, False)
            If Oauth2user IsNot Nothing AndAlso Oauth2user <> "" Then
                Dim client = New RestSharp.RestClient(OAuth2URL)
                Dim request = New RestSharp.RestRequest(String.Format("api/Disconnect/", Method.GET))
                request.RequestFormat = DataFormat.Json
                request.Parameters.Add(New Parameter("appNo", 4S, ParameterType.QueryString))     'v7.7.4
                request.Parameters.Add(New Parameter("Email", Encrypt(Oauth2user, TheCyberKey), ParameterType.QueryString)) 'v7.7.4
                ' The realm is read from qbCommonQBOV3._ippRealmOAuthProfile. If that object is
                ' Nothing, the resulting exception ends up in the Catch block with the reason
                ' filled in.
                request.Parameters.Add(New Parameter("realmID", qbCommonQBOV3._ippRealmOAuthProfile.realmId, ParameterType.QueryString))
                Dim irestresp As IRestResponse = client.Execute(request)
                ' The HTTP status code is not examined; success is judged only from the body. A
                ' body containing the quoted text "An error has occurred." clears the profile
                ' list, and Exit Try skips the retB = True below, so the method returns False with
                ' the whole body as the reason.
                If irestresp.Content <> "" AndAlso irestresp.Content.ToString().Contains("""An error has occurred.""") Then
                    Oauth2Profiles = Nothing
                    pOutReason = "Call Service Error has occurred " & irestresp.Content.ToString()
                    Exit Try
                End If
                retB = True
            Else
                pOutReason = "OAuth2user is empty"
            End If
        Catch ex As Exception
            pOutReason = "Call Service Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            ' Stop breaks into the debugger only when MyTesting is set. Otherwise the error is
            ' reported solely through pOutReason and the return value.
            If MyTesting Then
                Stop
            End If
        End Try
        ' Runs on every path, including after the Catch block, so each call leaves one exit line
        ' in the debug log.
        sMsg = "Call Service Exit " & retB & ", Reason=" & pOutReason
        fnDebug(sMsg, 5, False, True, True, False)
        Return retB
    End Function


    ''' <summary>
    ''' Fetches the profile list without a refresh, then decodes one profile into
    ''' _ippRealmOAuthProfile. With several profiles it uses QBCompanySelectedFromForm, or asks the
    ''' user through the company form when that is blank. A single profile is used directly and its
    ''' three fields are checked. When CallService fails, the method leaves early only if the shared
    ''' retB equals vbCancel; otherwise it goes on with Oauth2Profiles as CallService left it.
    ''' </summary>
    Public Function manageProfile(Optional ByRef pOutReason As String = "") As Boolean
        Dim bRet As Boolean
        Try
            Dim bisRefresh As Boolean = False
            Dim sOutReason As String = ""
            If Not (CallService(bisRefresh, sOutReason)) Then
                If retB = vbCancel Then
                    GoTo get_out
                End If
            End If
            If Not (Oauth2Profiles Is Nothing) AndAlso Oauth2Profiles.Count > 1 Then 'choose which one
                ' A blank selection means no company has been chosen yet. The choice form is
                ' loaded and shown modally so that it can set QBCompanySelectedFromForm before the
                ' lookup below.
                If QBCompanySelectedFromForm = "" Then
                    If FormQBCompanyWhich.Logical_Form_Load(pOutReason) Then
                        ' BringToFront does not wait for a choice, so the checks below see
                        ' whatever QBCompanySelectedFromForm holds at that moment.
                        If frmQBCompanyWhich.Visible Then
                            frmQBCompanyWhich.BringToFront()
                        Else
                            Microsoft.VisualBasic.Compatibility.VB6.ShowForm(FormQBCompanyWhich, Microsoft.VisualBasic.Compatibility.VB6.FormShowConstants.Modal)
                        End If
                        ' "---NONE---" is the value for a declined choice. It is returned as the
                        ' reason, and bRet stays False.
                        If QBCompanySelectedFromForm = "---NONE---" Then
                            pOutReason = QBCompanySelectedFromForm
                            GoTo get_out
                        End If
                        ' The first profile whose CompanyName equals the selection is decoded. The
                        ' result of UnMakeSData is not checked here. If no name matches,
                        ' _ippRealmOAuthProfile keeps whatever it held before.
                        For Each p As Oauth2Profile In Oauth2Profiles
                            If p.CompanyName = QBCompanySelectedFromForm Then
                                Dim sInput As String = p.sData
                                Dim sOutReason2 As String = ""
                                UnMakeSData(sInput, sOutReason2)
                                Exit For
                            End If
                        Next
                    End If
                Else ' a company in particular requested

                    ' A company was named in advance, so no form is shown. The same exact-name
                    ' lookup and unchecked decode apply as in the branch above.
                    For Each p As Oauth2Profile In Oauth2Profiles
                        If p.CompanyName = QBCompanySelectedFromForm Then
                            Dim sInput As String = p.sData
                            Dim sOutReason2 As String = ""
                            UnMakeSData(sInput, sOutReason2)
                            Exit For
                        End If
                    Next
                End If

            ElseIf Not (Oauth2Profiles Is Nothing) AndAlso Oauth2Profiles.Count = 1 Then
                ' With exactly one profile, no name match is needed. Unlike the multi-profile
                ' branches, this path fails when the decoded realm, secret or token is blank.
                Dim sInput As String = Oauth2Profiles(0).sData
                Dim sOutReason2 As String = ""
                UnMakeSData(sInput, sOutReason2)
                ' In Visual Basic, comparing Nothing with "" gives True, so a field that was never
                ' set by the decode also counts as blank here.
                If _ippRealmOAuthProfile.realmId = "" OrElse _ippRealmOAuthProfile.accessSecret = "" OrElse _ippRealmOAuthProfile.accessToken = "" Then
                    If MyTesting Then Stop
                    pOutReason = "Unable to ciphers data "
                    GoTo get_out
                End If
            End If
            ' Also reached when Oauth2Profiles is Nothing or empty, because neither branch runs in
            ' that case. The method then returns True without having decoded anything.
            bRet = True
        Catch ex As Exception
            pOutReason = "manage Profile Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If MyTesting Then
                Stop
            End If
        End Try
' Both the GoTo exits and the normal path end here, so every call writes one exit log line with
' the result and the reason.
get_out:
        Dim sMsg As String = "manage Profile exit " & bRet & ", Reason=" & pOutReason
        fnDebug(sMsg, 5, False, True, True, False)
        Return bRet
    End Function

    ''' <summary>
    ''' Removes the saved user file so that the next ReadUser reports "Not found". File.Delete does
    ''' not throw when the file is already absent. CallService calls this when the service URL looks
    ''' invalid.
    ''' </summary>
    Public Sub Deleteuser()
        System.IO.File.Delete(ProdPath & UserFn)
    End Sub

    ''' <summary>
    ''' File name under ProdPath that SaveUser writes, ReadUser reads and Deleteuser removes.
    ''' </summary>
    Public UserFn As String = "LanviToUser.dat" 'v7.7.4

    ''' <summary>
    ''' Encrypts Oauth2user together with SecurityData and writes the ciphertext's UTF-16 code units
    ''' as raw bytes, with no byte-order mark. ReadUser must therefore read the file back with
    ''' Encoding.Unicode. Returns False without touching the file when the user is blank.
    ''' File.Create truncates any existing file.
    ''' </summary>
    Public Function SaveUser(Optional ByRef pOutReason As String = "") As Boolean
        If Oauth2user = "" Then
            pOutReason = "User is blank"
        Else
            Using fss As IO.FileStream = IO.File.Create(OSCommon.ProdPath & UserFn)
                Dim sData As String = StringCipher.Encrypt(Oauth2user & SecurityData, TheCyberKey) 'v3.4.12 V7.2.0.9
                Dim bt() As Byte 'v7.2.0.9
                ' Each Char occupies two bytes, so a ciphertext of n characters needs indices 0 to
                ' 2n-1. For example, 10 characters give a 20-byte array. BlockCopy copies the
                ' chars in the machine's byte order, which on little-endian hardware is the layout
                ' Encoding.Unicode reads.
                ReDim bt(sData.Length * 2 - 1) 'v7.2.0.9
                Buffer.BlockCopy(sData.ToCharArray, 0, bt, 0, bt.Length) 'v7.2.0.9
                fss.Write(bt, 0, bt.Length)
                SaveUser = True
            End Using
        End If
        Dim sMsg As String = "Save User Exit " & SaveUser & ", Reason=" & pOutReason & " user=" & Oauth2user
        fnDebug(sMsg, 5, False, True, True, False)
    End Function

    ''' <summary>
    ''' Clears pOutID, pOutReason and Oauth2user first, so a missing, unreadable or rejected file
    ''' always leaves no user set. The return value is True whenever the file decrypts, even when
    ''' the machine check rejects the user. In that case Oauth2user is blank but pOutID still holds
    ''' the name, so callers must test Oauth2user rather than rely on the result alone.
    ''' </summary>
    Public Function ReadUser(Optional ByRef pOutID As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim sData As String = "", sAR() As String, sDes As String = ""
        pOutReason = ""
        pOutID = ""
        Oauth2user = ""
        Dim sTestOAuthfn As String = OSCommon.ProdPath & UserFn
        Try
            Dim sMsg As String = "Read User Entered " & Oauth2user ' v7.7.4
            fnDebug(sMsg, 5, False, True, True, False)
            If System.IO.File.Exists(sTestOAuthfn) Then
                ' Encoding.Unicode reverses the byte layout that SaveUser wrote, turning the file
                ' back into the ciphertext string.
                sData = System.IO.File.ReadAllText(sTestOAuthfn, System.Text.Encoding.Unicode) 'v3.4.12 V7.2.0.9
                sDes = StringCipher.Decrypt(sData, TheCyberKey, True, "")
                ' String.Split always returns at least one element, so the Length > 0 test below
                ' passes for any decrypted text, including an empty one.
                sAR = sDes.Split("~"c)
                If sAR.Length > 0 Then
                    Oauth2user = sAR.First
                    pOutID = Oauth2user
                    ' The machine check applies only outside MyTesting and only when there are at
                    ' least three parts, so a file holding just the email passes on any machine.
                    ' For example, "a@b~C1~D1" splits into three parts, and if SystemCPUID is "C2"
                    ' the user is cleared and the reason lists both IDs.
                    If Not MyTesting AndAlso sAR.Length > 2 AndAlso (sAR(1) <> OSCommon.SystemCPUID OrElse sAR(2) <> OSCommon.SystemDiskIDPF) Then 'v7.7.4
                        pOutReason = "Non matching IDs for user=" & Oauth2user & " SID=" & sAR(1) & "<>" & OSCommon.SystemCPUID & " DID=" & sAR(2) & "<>" & OSCommon.SystemDiskIDPF
                        Oauth2user = ""
                    End If
                    ReadUser = True
                End If
            Else
                pOutReason = "Not found"
            End If
        Catch ex As Exception
            pOutReason = "Read User Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If MyTesting Then
                Stop
            End If
            ' A failure to read or decrypt is shown as a critical dialog with a choice to continue
            ' or terminate. If execution continues, ReadUser returns False.
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
        End Try
        Dim sMsg2 As String = "Read User Exit " & Oauth2user & ", Reason=" & pOutReason & " ID=" & pOutID
        fnDebug(sMsg2, 5, False, True, True, False)
    End Function
    ''' <summary>
    ''' Always replaces _ippRealmOAuthProfile with a new object before decoding. A failed decode
    ''' therefore loses the previous token, secret and realm and leaves a profile whose fields are
    ''' unset. MiscSupport.UnMakeSData fills the token, secret and realm through ByRef arguments.
    ''' </summary>
    Private Function UnMakeSData(ByVal sData As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim sma As New MiscSupport.MiscSupport
        _ippRealmOAuthProfile = New IppRealmOAuthProfile
        If Not sma.UnMakeSData(sData, "", _ippRealmOAuthProfile.accessToken, _ippRealmOAuthProfile.accessSecret, _ippRealmOAuthProfile.realmId, "abcdefghijklmnopqrstuvwxyz0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ", pOutReason) Then
            Exit Function
        End If
        ' The expiry is not taken from the service but set to one hour from local now. For
        ' example, a decode at 10:00 expires at 11:00, and TestIfRefreshRequired with its default
        ' of 5 minutes starts refreshing at about 10:55.
        _ippRealmOAuthProfile.expirationDateTime = DateTime.Now.AddHours(1)
        UnMakeSData = True
    End Function
    ''' <summary>
    ''' Fetches the user's profiles from api/Importer. It returns True only when the reply
    ''' deserializes into a list with at least one entry. A reply containing the error text, an
    ''' exception, or a blank user returns False. AOurl holds the target separately from the
    ''' property so that the retry path can redirect the request without going back through the
    ''' OAuth2URL getter.
    ''' </summary>
    Private Function CallService(Optional ByVal IsRefresh As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim retB As Boolean
        Dim sLine As String = "", iFailCount As Integer
        pOutReason = ""
        Try
            Dim AOurl As String = OAuth2URL ' v7.7.4
            Dim sMsg As String = "Call Service Entered refresh=" & IsRefresh & " user=" & Oauth2user
            fnDebug(sMsg, 5, False, True, True, False)

TryAgain:
            If AOurl.Contains("test") Then
                iNop = iNop
            End If
            If Oauth2user IsNot Nothing AndAlso Oauth2user <> "" Then
                Dim client = New RestSharp.RestClient(AOurl)
                Dim request = New RestSharp.RestRequest(String.Format("api/Importer/", Method.GET))
                request.RequestFormat = DataFormat.Json
                request.Parameters.Add(New Parameter("appNo", 4S, ParameterType.QueryString)) 'v7.7.4
                request.Parameters.Add(New Parameter("Email", Encrypt(Oauth2user, TheCyberKey), ParameterType.QueryString)) 'v7.7.4
                ' Only a refresh sends a realmID, which is read from
                ' qbCommonQBOV3._ippRealmOAuthProfile; that object must therefore be non-null when
                ' IsRefresh is True.
                If IsRefresh Then 'v6.4.3.c
                    request.Parameters.Add(New Parameter("realmID", qbCommonQBOV3._ippRealmOAuthProfile.realmId, ParameterType.QueryString))
                End If
                sMsg = "Call Service trying " & AOurl
                fnDebug(sMsg, 5, False, True, True, False)
                Dim irestresp As IRestResponse = client.Execute(request)
                If irestresp.Content <> "" AndAlso irestresp.Content.ToString().Contains("""An error has occurred.""") Then
                    Oauth2Profiles = Nothing
                    ' This text is what .NET reports when decryption meets bad padding. The reason
                    ' therefore points to the service being unable to decrypt the Email value with
                    ' its key.
                    If irestresp.Content.Contains("Padding is invalid and cannot be") Then
                        pOutReason = "Call Service Error has occurred probably non-matching keys " & irestresp.Content.ToString()
                    Else
                        pOutReason = "Call Service Error has occurred " & irestresp.Content.ToString()
                    End If
                    Exit Try
                End If
                ' An empty body, the literal "null", or an HTML page (DOCTYPE within the first 50
                ' characters) is taken to mean the service URL is wrong. The saved user file is deleted
                ' and the profile list is cleared, except for an empty body during a refresh (the
                ' service briefly unreachable). Because this check comes first, the retry block
                ' below is only reached when the body parses to an empty list such as "[]".
                If irestresp.Content = "" OrElse irestresp.Content = "null" OrElse Left(irestresp.Content, 50).ToUpper().Contains("DOCTYPE") Then  'v7.7.4 invalid URL
                    pOutReason = "Invalid URL DOCTYPE " & irestresp.Content & " "
                    If irestresp.Content <> "" OrElse Not IsRefresh Then
                        Deleteuser()
                        Oauth2Profiles = Nothing
                    End If
                    retB = False
                    GoTo get_out
                Else
                    ' A body that is not valid JSON makes DeserializeObject throw, which ends in
                    ' the Catch block with retB False.
                    Oauth2Profiles = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Oauth2Profile))(irestresp.Content)
                End If
                ' An empty list, such as a body of "[]", counts as failure in the same way as
                ' Nothing.
                retB = (Not Oauth2Profiles Is Nothing AndAlso Oauth2Profiles.Count > 0)
                If Not retB Then
                    iFailCount += 1
                    ' RestSharp's ErrorMessage is appended and may be empty, in which case the
                    ' reason is unchanged.
                    pOutReason &= irestresp.ErrorMessage
                    ' For a body such as "[]", neither test holds, so Exit Try ends the call with
                    ' False. iFailCount limits the DOCTYPE case to one redirect attempt.
                    If irestresp.Content = "" OrElse (Left(irestresp.Content, 50).ToUpper().Contains("DOCTYPE") AndAlso iFailCount < 2) Then  'v7.7.4 invalid URL
                        sMsg = "Call service error - trying .net " & irestresp.Content
                        fnDebug(sMsg, 5, False, True, True, False)
                        ' The block downloads a small text file into OAuth2log.txt under ProdPath,
                        ' and GetWebFile returns its line through sLine. A non-empty line becomes
                        ' the new base address. An empty line switches every ".com" in the current
                        ' address to ".net". The request is then sent again from TryAgain.
                        Dim url As String = "https://billinghub.example/oauth2login/Redirect/HostURL.txt"
                        Dim OAuthProfileFFn As String = OSCommon.ProdPath & "OAuth2log.txt"
                        If WebCommon.GetWebFile(url, OAuthProfileFFn, "", "", False, False, True, sLine, pOutReason) Then
                            If sLine <> "" Then
                                ' The line goes through the property setter as a base, so reading
                                ' OAuth2URL back adds the mode's path segment. For example, a line
                                ' "H/" gives "H/oauth2login/" outside test mode, so the line must
                                ' end with "/".
                                OAuth2URL = sLine
                                AOurl = OAuth2URL
                            Else
                                AOurl = AOurl.Replace(".com", ".net")
                            End If
                        End If
                    Else
                        Exit Try
                    End If
                    GoTo TryAgain
                End If


            Else
                pOutReason = "OAuth2user is empty"
            End If
        Catch ex As Exception
            pOutReason = "Call Service Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If MyTesting Then
                Stop
            End If
        End Try
get_out:
        Dim sMsg2 As String = "Call Service Exit " & retB & ", Reason=" & pOutReason
        fnDebug(sMsg2, 5, False, True, True, False)
        Return retB
    End Function
    ''' <summary>
    ''' Sends the same api/Importer request as CallService but has no invalid-URL handling and no
    ''' retry. It returns True whenever the body lacks the error text and deserializes without
    ''' throwing.
    ''' </summary>
    Private Function CallService_2020_11_25(Optional ByVal IsRefresh As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim retB As Boolean
        pOutReason = ""
        Try
            Dim sMsg As String = "Call Service Entered refresh=" & IsRefresh & " user=" & Oauth2user
            fnDebug(sMsg, 5, False, True, True, False)

            If Oauth2user IsNot Nothing AndAlso Oauth2user <> "" Then
                Dim client = New RestSharp.RestClient(OAuth2URL)
                Dim request = New RestSharp.RestRequest(String.Format("api/Importer/", Method.GET))
                request.RequestFormat = DataFormat.Json
                request.Parameters.Add(New Parameter("appNo", 4S, ParameterType.QueryString))  'v7.7.4
                request.Parameters.Add(New Parameter("Email", Encrypt(Oauth2user, TheCyberKey), ParameterType.QueryString))   'v7.7.4
                If IsRefresh Then 'v6.4.3.c
                    request.Parameters.Add(New Parameter("realmID", qbCommonQBOV3._ippRealmOAuthProfile.realmId, ParameterType.QueryString))
                End If
                Dim irestresp As IRestResponse = client.Execute(request)
                If irestresp.Content <> "" AndAlso irestresp.Content.ToString().Contains("""An error has occurred.""") Then
                    Oauth2Profiles = Nothing
                    If irestresp.Content.Contains("Padding is invalid and cannot be") Then
                        pOutReason = "Call Service Error has occurred probably non-matching keys " & irestresp.Content.ToString()
                    Else
                        pOutReason = "Call Service Error has occurred " & irestresp.Content.ToString()
                    End If
                    Exit Try
                End If
                ' Newtonsoft returns Nothing for an empty body or for "null", and retB is still
                ' set to True, so callers must check Oauth2Profiles themselves after a True
                ' result.
                Oauth2Profiles = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Oauth2Profile))(irestresp.Content)
                retB = True

            Else
                pOutReason = "OAuth2user is empty"
            End If
        Catch ex As Exception
            pOutReason = "Call Service Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If MyTesting Then
                Stop
            End If
        End Try
        Dim sMsg2 As String = "Call Service Exit " & retB & ", Reason=" & pOutReason
        fnDebug(sMsg2, 5, False, True, True, False)
        Return retB
    End Function

    ''' <summary>
    ''' Returns True when the connection can be used. That means either a refresh succeeded, or a
    ''' one-row Company ID probe succeeded, or the probe failed and the refresh that followed
    ''' succeeded. A refresh is forced when pForce is set or fewer than pMins minutes remain before
    ''' the profile's expiry. TheContext and oauthValidator are rebuilt on every call that gets past
    ''' the profile checks.
    ''' </summary>
    Public Function TestIfRefreshRequired(Optional ByVal pForce As Boolean = False, Optional ByVal pFrom As String = "", Optional ByVal pMins As Long = 5, Optional ByRef pOutReason As String = "") As Boolean
        Dim refresh As Boolean
        Dim minutes As Long
        pOutReason = ""
        ' Resets the shared retB, the same variable that manageProfile compares with vbCancel and
        ' that QBOEAddCompany uses for its message-box answer.
        retB = 0
        Dim sMsg As String = "Test if Refresh Required Entered force=" & pForce & " From=" & pFrom
        fnDebug(sMsg, 5, False, True, True, False)
        Try
            If _ippRealmOAuthProfile Is Nothing Then
                pOutReason = "cannot test for refresh _ippRealmOAuthProfile is nothing"
                If MyTesting Then
                    Stop
                End If
                GoTo get_out
            Else
                ' Nothing also compares equal to "" here, so an unset token stops the test as
                ' well, before any context is built.
                If _ippRealmOAuthProfile.accessToken = "" Then
                    pOutReason = "cannot test for refresh _ippRealmOAuthProfile accessToken is blank" & vbCrLf & "Program restart my be required"
                    If MyTesting Then
                        Stop
                    End If
                    GoTo get_out
                End If
                oauthValidator = New Intuit.Ipp.Security.OAuth2RequestValidator(_ippRealmOAuthProfile.accessToken)
                If _ippRealmOAuthProfile.realmId = "" Then
                    pOutReason = "cannot test for refresh RealmID is blank"
                    If MyTesting Then
                        Stop
                    End If
                    GoTo get_out
                End If

                ' This context serves the probe below. After a successful RefreshTokens it is
                ' replaced by the context that RefreshTokens builds.
                TheContext = New Intuit.Ipp.Core.ServiceContext(_ippRealmOAuthProfile.realmId, Intuit.Ipp.Core.IntuitServicesType.QBO, oauthValidator)
                If isSandBox Then
                    TheContext.IppConfiguration.BaseUrl.Qbo = "https://sandbox-quickbooks.api.intuit.com/"
                End If
                ' Minutes from now until expiry, which is negative once the hour has passed. For
                ' example, with expiry 11:00 and now 10:58, the value is about 2, which is below
                ' the default 5, so a refresh is made.
                minutes = DateDiff(DateInterval.Minute, Now, _ippRealmOAuthProfile.expirationDateTime)
                ' On this path the result of RefreshTokens is returned directly, and no probe
                ' query is made.
                If pForce OrElse minutes < pMins Then
                    refresh = RefreshTokens(pOutReason)
                    GoTo get_out
                Else
                    Dim company As Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.Company)
                    Dim companyIds As Object
                    Dim query As String
                    ' MaxResults 1 keeps the probe to a single row. Only whether ExecuteIdsQuery
                    ' throws matters; the IDs it returns are not used.
                    query = "SELECT * FROM Company " & " MaxResults 1 "

                    company = New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.Company)(TheContext)
                    ' check to see if the client is connected to call the APIs
                    Try
                        companyIds = company.ExecuteIdsQuery(query)
                    Catch ex As Exception
                        pOutReason = "Test If Refresh Required Err=" & Err.Number & " " & ex.Message
                        If ex.InnerException IsNot Nothing Then
                            pOutReason &= " " & ex.InnerException.Message
                        End If
                        If pOutReason.Contains(QBUnauthorizedCon) Then
                            sMsg = "Test if Restart Required had err in Company Query " & pOutReason  'v7.7.4
                            fnDebug(sMsg, 5, False, True, True, False)
                        End If
                        ' A refresh is attempted after any exception from the probe, not only
                        ' after an unauthorized reply. A failed refresh appends its reason and
                        ' returns False.
                        Dim sOutReason As String = ""
                        If Not RefreshTokens(sOutReason) Then  'v6.3.4.1
                            pOutReason &= " " & sOutReason
                            GoTo get_out
                        End If
                        ' After a successful refresh the probe's error text is cleared, so the
                        ' caller gets True with an empty reason.
                        pOutReason = ""
                    End Try
                End If
            End If

            refresh = True
        Catch ex As Exception
            pOutReason = "Test If Refresh Required Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If MyTesting Then
                Stop
            End If
        End Try
get_out:
        Dim sExpDate As String = "no Profile"
        ' Logs the expiry time and the computed minute difference next to the result. minutes is
        ' still 0 when the method left before computing it.
        If _ippRealmOAuthProfile IsNot Nothing Then sExpDate = _ippRealmOAuthProfile.expirationDateTime.ToString("yyyy-MM-dd HH:mm:ss")
        sMsg = "Test If Refresh Required exit " & refresh & ", Reason=" & pOutReason & " Exp=" & sExpDate & " Diff=" & minutes & " From=" & pFrom
        fnDebug(sMsg, 5, False, True, True, False)
        Return refresh 'v3.4.12 v7.8.0
    End Function
    ''' <summary>
    ''' Fetches the profiles again with the current realm, decodes the matching profile, and stamps
    ''' QBOLastRefreshDate and a one-hour expiry. It then rebuilds the validator, TheContext and
    ''' TheDataService from the tokens and copies the realm, token, secret, context and data service
    ''' into QBAPIV3Cl and aQBCom. A failure in CallService or in the decode returns False before
    ''' anything is rebuilt.
    ''' </summary>
    Public Function RefreshTokens(Optional ByRef pOutReason As String = "") As Boolean
        Dim retB As Boolean
        Try
            Dim sMsg As String = "Refresh Tokens entered "
            fnDebug(sMsg, 5, False, True, True, False)
            pOutReason = ""
            If Not CallService(True, pOutReason) Then
                pOutReason = "Refresh Token Failed " & pOutReason
                GoTo get_out
            End If

            ' With several profiles, the one whose Realmid equals the current realm is chosen. The
            ' comparison runs before UnMakeSData replaces the profile. If no entry matches,
            ' nothing is decoded and the existing tokens are used for the rebuild below.
            If Not (Oauth2Profiles Is Nothing) AndAlso Oauth2Profiles.Count > 1 Then 'choose which one
                For Each p As Oauth2Profile In Oauth2Profiles
                    If p.Realmid = _ippRealmOAuthProfile.realmId Then
                        If Not UnMakeSData(p.sData, pOutReason) Then
                            GoTo get_out
                        End If
                        QBOLastRefreshDate = Now
                        _ippRealmOAuthProfile.expirationDateTime = Now.AddHours(1)
                        Exit For
                    End If
                Next
            ElseIf Not (Oauth2Profiles Is Nothing) AndAlso Oauth2Profiles.Count = 1 Then
                'v6.2.0.2 Same As Above Start
                If Not UnMakeSData(Oauth2Profiles(0).sData, pOutReason) Then
                    GoTo get_out
                End If
                QBOLastRefreshDate = Now
                _ippRealmOAuthProfile.expirationDateTime = Now.AddHours(1)
                'v6.2.0.2 same as above end
            Else
                ' CallService returns True only when at least one profile arrived, so this branch
                ' does not run after a successful call.
                iNop = iNop
            End If
            ' The validator and context are rebuilt so that the new access token is used. The
            ' context created by TestIfRefreshRequired still carries the old validator.
            oauthValidator = New Intuit.Ipp.Security.OAuth2RequestValidator(_ippRealmOAuthProfile.accessToken)
            TheContext = New Intuit.Ipp.Core.ServiceContext(_ippRealmOAuthProfile.realmId, Intuit.Ipp.Core.IntuitServicesType.QBO, oauthValidator)
            If isSandBox Then
                TheContext.IppConfiguration.BaseUrl.Qbo = "https://sandbox-quickbooks.api.intuit.com/"
            End If
            TheDataService = New Intuit.Ipp.DataService.DataService(TheContext)

            'v6.2.0.2 begin intialization just in case
            BRIRORO.QBAPIV3Cl._ippRealmOAuthProfile = New BRIRORO.IppRealmOAuthProfile
            ' Both QBAPIV3Cl and aQBCom get new profile objects on every refresh. Only realm,
            ' token and secret are copied, not the expiry.
            aQBCom._IppRealmOAuthProfile = New BRIRORO.IppRealmOAuthProfile
            BRIRORO.QBAPIV3Cl._ippRealmOAuthProfile.accessSecret = _ippRealmOAuthProfile.accessSecret
            BRIRORO.QBAPIV3Cl._ippRealmOAuthProfile.accessToken = _ippRealmOAuthProfile.accessToken
            BRIRORO.QBAPIV3Cl._ippRealmOAuthProfile.realmId = _ippRealmOAuthProfile.realmId
            aQBCom._IppRealmOAuthProfile.accessSecret = _ippRealmOAuthProfile.accessSecret
            aQBCom._IppRealmOAuthProfile.accessToken = _ippRealmOAuthProfile.accessToken
            aQBCom._IppRealmOAuthProfile.realmId = _ippRealmOAuthProfile.realmId

            ' QBAPIV3Cl and aQBCom receive the same context and data service instances that this
            ' module holds, so later calls through them use the refreshed token.
            BRIRORO.QBAPIV3Cl.theContext = TheContext
            BRIRORO.QBAPIV3Cl.TheDataService = TheDataService
            aQBCom.theContext = TheContext
            aQBCom.TheDataService = TheDataService
            'v6.2.0.2  end

            retB = True
        Catch ex As Exception
            pOutReason = "Refresh Tokens Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If MyTesting Then
                Stop
            End If
            ' An exception is shown as a critical dialog. If execution continues, the method
            ' returns False.
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
        End Try
get_out:
        Dim sMsg3 As String = ""
        If _ippRealmOAuthProfile IsNot Nothing Then
            ' The log shows only whether the token and secret are present, never their values,
            ' together with the expiry time.
            sMsg3 = " Token=" & If(String.IsNullOrEmpty(_ippRealmOAuthProfile.accessToken), "(blank)", "(set)") & " Secret=" & If(String.IsNullOrEmpty(_ippRealmOAuthProfile.accessSecret), "(blank)", "(set)") & " ExpDate=" & _ippRealmOAuthProfile.expirationDateTime.ToString("yyyy-MM-dd HH:mm:ss")
        Else
            sMsg3 = " is nothing"
        End If
        Dim sMsg2 As String = "Refresh Tokens Exit " & retB & ", Reason=" & pOutReason & sMsg3
        fnDebug(sMsg2, 5, False, True, True, False)
        Return retB
    End Function


    ''' <summary>
    ''' Returns the CompanyName of the first profile whose Realmid equals the current realm, or an
    ''' empty string when none matches. Both Oauth2Profiles and _ippRealmOAuthProfile must be
    ''' non-null, because otherwise the loop or the comparison throws.
    ''' </summary>
    Public Function GetCompanyName() As String
        For Each p As Oauth2Profile In Oauth2Profiles
            If p.Realmid = _ippRealmOAuthProfile.realmId Then
                Return p.CompanyName
            End If
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' Adds QBCompanyName to the list of known companies. It checks the edition level and the name,
    ''' looks the name up in the combo box ignoring case, and asks whether to add it. The answer NO
    ''' reconnects to another company and saves its profile. Afterwards the array is written to
    ''' CompanyNames.dat, and the profile file is given the name derived from the company. Errors go
    ''' through ErrHandler, which resumes at get_out.
    ''' </summary>
    Public Function QBOEAddCompany(Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrHandler
        ' QBOEAddCompany is assigned only True anywhere in the function, so the early exits, a
        ' cancel, a failed save and handled errors all return True. Callers learn of problems
        ' through pOutReason.
        QBOEAddCompany = True
        Dim I As Int16
        Dim sComp As String
        Dim sListComp As String
        Dim sCompUp As String
        Dim sFn As String
        Dim sMsg As String = "QB OE Add Company entered Company=" & QBCompanyName
        fnDebug(sMsg, 5, False, True, True, False)
        Dim Escape As Boolean
        ' Any negative value means the name was not found, and a value of 0 or more is its index
        ' in the combo box.
        Dim lCompanyFound As Integer = -4

        If thisPV < 9 Then 'v7.8.2
            pOutReason = "Not supported by this edition " & pvLevelsAR(thisPV)
            FormMain.lblMsg.Text = pOutReason
            MsgBox(pOutReason)
            GoTo get_out
        End If

        If QBCompanyName = "" Then
            pOutReason = "QuickBooks Company name is blank"
            FormMain.lblMsg.Text = pOutReason
            MsgBox(pOutReason)
            GoTo get_out
        End If

        ' Both sides are uppercased and empty items are skipped, so "Acme" matches an item "ACME".
        sCompUp = UCase(QBCompanyName)

        For I = 0 To FormMain.cboCompanyCurr.Items.Count - 1
            sComp = UCase(FormMain.cboCompanyCurr.Items.Item(I).ToString)
            If sComp <> "" Then
                If sComp = sCompUp Then
                    lCompanyFound = I
                    Exit For
                End If
            End If
        Next I
        sListComp = ""

        FormMain.lblMsg.Text = "Add company " & QBCompanyName & "?" & vbCrLf & vbCrLf & "Click NO to open a different Company"
        fnDebug(FormMain.lblMsg.Text, 5, False, True, True, False)
        ' retB receives the message-box answer and is the shared variable that
        ' TestIfRefreshRequired resets and manageProfile reads.
        retB = MsgBox(FormMain.lblMsg.Text, vbYesNoCancel)

        If retB = vbCancel Then
            GoTo get_out
        End If

        ' YES skips this whole block: no reconnect takes place, and the name goes straight to the
        ' array and file steps below. CANCEL has already left through get_out.
        If retB = vbNo Then    ' v7.3.1

            ' The order here is: close the current company, mark the connection state "N", let the
            ' user connect through the modal dialog, then reopen with every QBOpenIt flag set. A
            ' failed QBOpenIt does not stop the steps that follow.
            qbCommonQBOV3.QBClose()  ' disconnect from curr company
            I = I
            QBConnectionState = "N"
            My.Forms.frmQBConnectDist.ShowDialog()  'v7.9.9
            If Not QBOpenIt(True, True, True, True, pOutReason) Then
                I = I
            End If

            lCompanyFound = -99 'v3.5.11
            ' The search is run again after reconnecting so that it uses the current QBCompanyName
            ' and not the one uppercased before the dialog.
            sCompUp = UCase(QBCompanyName)
            For I = 0 To FormMain.cboCompanyCurr.Items.Count - 1
                sComp = UCase(FormMain.cboCompanyCurr.Items.Item(I).ToString)
                If sComp <> "" Then
                    If sComp = sCompUp Then
                        lCompanyFound = I
                        Exit For
                    End If
                End If
            Next I

            ' The profile path is ProdPath, then the company name with each of \/:*?"<>| replaced
            ' by "_", then "_", then OAuthProfileFn. For example, "A/B Co" becomes "A_B Co_"
            ' followed by OAuthProfileFn.
            OAuthProfileFFn = ProdPath & MakeCleanFileName(QBCompanyName, "\/:*?""<>|", "_") & "_" & OAuthProfileFn
            QBAPIV3Cl.saveProfileToDisk(OAuthProfileFFn, False, "", pOutReason)
            sMsg = "QBOE Add Company OAuthProfileFFn=" & OAuthProfileFFn
            fnDebug(sMsg, 5, False, True, True, False)
            I = I 'v3.1.37.122

            ' A name already listed is only reported; it is not added to the combo box or the
            ' array again.
            If lCompanyFound > -1 Then
                pOutReason = "Company name has already been added Name=" & QBCompanyName
                FormMain.lblMsg.Text = pOutReason
                MsgBox(pOutReason)
            Else
            ' The new item is selected as the last entry, and the main window caption shows the
            ' company name.
            FormMain.cboCompanyCurr.Items.Add(QBCompanyName)
            FormMain.cboCompanyCurr.SelectedIndex = FormMain.cboCompanyCurr.Items.Count - 1
            sMsg = "QBOE Add Company company=" & QBCompanyName
            fnDebug(sMsg, 5, False, True, True, False)
            FormMain.Text = OrigCaption & " " & QBCompanyName
            If QBCompanySelectedFromFormAR Is Nothing Then  'v6.5.4
                GetFilesFromDirectory(ProdPath, OAuthProfileFnPattern, IO.SearchOption.TopDirectoryOnly, QBCompanySelectedFromFormAR, pOutReason)
                ' The ReDim without Preserve discards what GetFilesFromDirectory put in the array;
                ' the array is rebuilt from the combo box items before the one just added.
                ReDim QBCompanySelectedFromFormAR(FormMain.cboCompanyCurr.Items.Count - 2)
                For I = 0 To FormMain.cboCompanyCurr.Items.Count - 2
                    QBCompanySelectedFromFormAR(I) = FormMain.cboCompanyCurr.Items.Item(I).ToString
                Next
            End If
            ' The array grows by one and the name goes in the new last slot. For example, a length
            ' of 3 becomes 4, with the name at index 3.
            I = QBCompanySelectedFromFormAR.Length 'v3.1.38.123
            ReDim Preserve QBCompanySelectedFromFormAR(I)
            QBCompanySelectedFromFormAR(I) = QBCompanyName

            FormMain.lblMsg.Text = QBCompanyName & " has been added to Company Names "
            fnDebug(FormMain.lblMsg.Text, 5, False, True, True, False)
            End If
        End If  ' NO

        ' This check uses the index from either search, so on the YES path a name already in the
        ' combo box only sets the reason, and the file steps still run.
        If lCompanyFound > -1 Then
            pOutReason = "Company name has already been added Name=" & QBCompanyName
            FormMain.lblMsg.Text = pOutReason
            fnDebug(FormMain.lblMsg.Text, 5, False, True, True, False)
        End If 'v3.1.1.1

        TheFFN = ProdPath & "CompanyNames.dat"

        ' With no names in memory, the array is rebuilt from the profile files in ProdPath. The
        ' company is added, and the combo box is cleared and refilled from the array with the last
        ' item selected. The profile is then saved under the name-derived path.
        If QBCompanySelectedFromFormAR Is Nothing OrElse QBCompanySelectedFromFormAR.Length = 0 Then
            sMsg = "QBOE Add Company Get Files From Directory "
            fnDebug(sMsg, 5, False, True, True, False)  'v6.2.0.4
            sAR = GetFilesFromDirectory(ProdPath, OAuthProfileFnPattern, IO.SearchOption.TopDirectoryOnly, sAR2, pOutReason)
            QBCompanySelectedFromFormAR = VB6CopyArray(sAR2)

            ' When nothing came back from disk, a single empty slot remains, and the company name
            ' fills it below.
            If sAR Is Nothing Then
                ReDim QBCompanySelectedFromFormAR(0)
            Else
                I = I 'v2.0.9.7
            End If
            If QBCompanySelectedFromFormAR.Length = 0 Then
                ReDim QBCompanySelectedFromFormAR(0)
            End If
            ' The name is appended after the names read from disk. An empty result
            ' from disk still leaves one slot for the company.
            If QBCompanySelectedFromFormAR(QBCompanySelectedFromFormAR.Length - 1) <> "" Then
                ReDim Preserve QBCompanySelectedFromFormAR(QBCompanySelectedFromFormAR.Length)
            End If
            QBCompanySelectedFromFormAR(QBCompanySelectedFromFormAR.Length - 1) = QBCompanyName 'v3.1.37.122
            FormMain.cboCompanyCurr.Items.Clear() ' erase all the company names in the form at this point t prevent the dupl
            For Each sComp In QBCompanySelectedFromFormAR
                If sComp <> "" Then
                    FormMain.cboCompanyCurr.Items.Add(sComp)
                End If
            Next
            FormMain.cboCompanyCurr.SelectedText = QBCompanyName 'v3.1.38.123
            FormMain.cboCompanyCurr.SelectedIndex = FormMain.cboCompanyCurr.Items.Count - 1


            ' QBAPIV3Cl is pointed at the name-derived path before saving, and the rename step
            ' below relies on that path. A failed save shows an error dialog that also offers
            ' Cancel, and the method leaves through get_out.
            OAuthProfileFFn = ProdPath & MakeCleanFileName(QBCompanyName, "\/:*?""<>|", "_") & "_" & OAuthProfileFn 'v3.5.23
            QBAPIV3Cl.OAuthProfileFFn = OAuthProfileFFn
            If My.Computer.FileSystem.FileExists(OAuthProfileFFn) Then
                I = I
            Else
                I = I
            End If
            If Not (QBAPIV3Cl.saveProfileToDisk(OAuthProfileFFn, False, "", pOutReason)) Then
                pOutReason = "Unable to save profile to disk for " & QBCompanyName & " file=" & OAuthProfileFFn & " " & pOutReason
                FormMain.lblMsg.Text = pOutReason
                Call DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "Click YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, 7, True, False, True)
                GoTo get_out
            End If
            FormMain.lblMsg.Text = QBCompanyName & " Added to Company Names "
            fnDebug(FormMain.lblMsg.Text, 5, False, True, True, False)
        Else
            ' Array.IndexOf compares exactly, including case, unlike the uppercased combo search
            ' above. For example, "ACME" is appended even when "Acme" is already in the array.
            I = Array.IndexOf(QBCompanySelectedFromFormAR, QBCompanyName) 'v7.1.0
            If I < 0 Then
                ReDim Preserve QBCompanySelectedFromFormAR(QBCompanySelectedFromFormAR.Length)
                QBCompanySelectedFromFormAR(QBCompanySelectedFromFormAR.Length - 1) = QBCompanyName
                FormMain.cboCompanyCurr.Items.Add(QBCompanyName)
            End If
        End If

        Escape = MainComplete
        FormMain.cboCompanyCurr.Text = QBCompanyName 'v7.0.3
        ' The file is rewritten from the array with one name per line. Empty array entries become
        ' blank lines.
        TheFFN = ProdPath & "CompanyNames.dat"
        If IO.File.Exists(TheFFN) Then
            sMsg = "QBOE Add Company killing " & TheFFN
            fnDebug(sMsg, 5, False, True, True, False)
            Kill(TheFFN)
        End If

        System.IO.File.WriteAllText(TheFFN, Join(QBCompanySelectedFromFormAR, vbCrLf))

        If QBAPIV3Cl.OAuthProfileFFn = "" Then
            sMsg = "QBOE Add Company aqb.Oauth Profile FFn is nothing this project ffn=" & OAuthProfileFFn
            fnDebug(sMsg, 5, False, True, True, False)
        End If

        ' RenameFile takes a new file name and not a path, so the file keeps its folder. After the
        ' rename, both OAuthProfileFFn and QBAPIV3Cl.OAuthProfileFFn point to the name-derived
        ' path. If the source file is missing, RenameFile throws and ErrHandler takes over.
        OAuthProfileFFn = QBAPIV3Cl.OAuthProfileFFn
        sFn = MakeCleanFileName(QBCompanyName, "\/:*?""<>|", "_") & "_" & OAuthProfileFn
        If Not OAuthProfileFFn.EndsWith(sFn) Then
            'v5.6.6
            sMsg = "QBOE Add Company renaming " & OAuthProfileFFn & " to " & sFn
            fnDebug(sMsg, 5, False, True, True, False)
            My.Computer.FileSystem.RenameFile(OAuthProfileFFn, sFn) 'v3.1.37.125
        End If
        OAuthProfileFFn = ProdPath & MakeCleanFileName(QBCompanyName, "\/:*?""<>|", "_") & "_" & OAuthProfileFn 'v3.5.23
        QBAPIV3Cl.OAuthProfileFFn = OAuthProfileFFn
        QBOEAddCompany = True
get_out:
        ' MainComplete becomes True on every exit, including error exits, because ErrHandler
        ' resumes at get_out.
        MainComplete = True
        sMsg = "QuickBooks OE Add Company Exit " & QBOEAddCompany & " " & pOutReason
        fnDebug(sMsg, 5, False, True, True, False)
        Exit Function
' Under MyTesting the handler stops and Resume retries the failing statement. Otherwise it shows
' an error dialog and resumes at get_out.
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "QuickBooks Online Add Company Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
        Resume get_out
    End Function

    ''' <summary>
    ''' Opens the QuickBooks Online connection after TestIfRefreshRequired has validated or
    ''' refreshed the tokens. When no context exists or pForceOpen is set, it builds the context,
    ''' shares it with aQBCom and QBAPIV3Cl, reads preferences into globals, and queries company
    ''' info. Without pForceOpen, that block runs only when TheContext is Nothing, and a successful
    ''' TestIfRefreshRequired has just assigned TheContext. Such a call therefore reaches get_out_F
    ''' with retAB still False. No return type is declared, so the Boolean retAB is returned as an
    ''' Object.
    ''' </summary>
    Public Function QBOpenIt(Optional ByVal pForceOpen As Boolean = False, Optional ByVal pUseTemp As Boolean = False, Optional ByVal pSaveProfile As Boolean = False, Optional ByVal pLoadProfile As Boolean = False, Optional ByRef pOutReason As String = "")
        Dim i As Integer
        Dim retAB As Boolean
        Dim sFn As String
        Dim sAnyIntuitObject As String, sDefinitionId As String, sCustomFldName As String, sName As String, iCountOffset As Integer
        Dim sMsg As String = "QuickBooks Open It Entered "
        fnDebug(sMsg, 5, False, True, True, False)
        ' The test runs before On Error is set, and any failure shows a critical dialog and exits
        ' with False.
        If Not (TestIfRefreshRequired(False, "Open It", 5, pOutReason)) Then
            pOutReason = "Unable to connect to " & AccntAP & " Open failed and is not connected reason" & pOutReason
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & vbTab & vbTab & pOutReason, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
            GoTo get_out_F
        End If
        WhereAT = "QBOIT, Enter "
        On Error GoTo ErrHandler
        pOutReason = ""
        Dim sMsg2 As String, ipAct As String = "", ipProt As String = "", sCOC As String = "", sPUB As String = "", sPRV As String = ""

        If _ippRealmOAuthProfile Is Nothing Then
            pOutReason = "Oauth profile Is Nothing "
        Else
            ipAct = _ippRealmOAuthProfile.accessSecret
            ipProt = _ippRealmOAuthProfile.accessToken
            aQBCom.ProdPath = ProdPath 'v6.4.0.c

            ' The version of the library file in the program's folder is written to the debug log.
            Dim LibFN As String = OSCommon.LorveTorProdExePath & "BRIRORO.dll"
            ' A missing BRIRORO.dll makes GetVersionInfo throw, which goes to ErrHandler and
            ' returns False.
            Dim versionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(LibFN)
            Dim libVersion As String = versionInfo.FileVersion.ToString
            sMsg = "LorveTor QuickBooks Online DLL version " & libVersion
            fnDebug(sMsg, 5, False, True, True, False)
            If TheContext Is Nothing OrElse pForceOpen Then
                sPUB = TheConsumerKey
                sPRV = TheConsumerSecret
                ' Only Nothing is tested here. A blank token was already rejected inside
                ' TestIfRefreshRequired.
                If _ippRealmOAuthProfile.accessToken Is Nothing Then
                    pOutReason = "Access is nothing - possible disconnect "
                    lblMsgCurr.Text = pOutReason
                    GoTo get_out_F
                Else
                    oauthValidator = New Intuit.Ipp.Security.OAuth2RequestValidator(_ippRealmOAuthProfile.accessToken)
                    ' Create a ServiceContext with Auth tokens and realmID 
                    TheContext = New Intuit.Ipp.Core.ServiceContext(_ippRealmOAuthProfile.realmId, Intuit.Ipp.Core.IntuitServicesType.QBO, oauthValidator)
                    If isSandBox Then
                        sMsg = "QB OPEN - SANDBOX being used "
                        fnDebug(sMsg, 5, False, True, True, False)
                        TheContext.IppConfiguration.BaseUrl.Qbo = "https://sandbox-quickbooks.api.intuit.com/"
                    End If
                    ' The minor version comes from the settings text box, and values under 26 are
                    ' raised to 26. For example, "12" becomes 26 and "65" is kept. Non-numeric
                    ' text makes CDbl throw, which goes to ErrHandler.
                    If FormSettingsBase.txtQBContextMinorVersion.Text <> "" Then
                        sMsg = "QB OPEN - Minor version being used " & FormSettingsBase.txtQBContextMinorVersion.Text
                        fnDebug(sMsg, 5, False, True, True, False)
                        TheContext.IppConfiguration.MinorVersion.Qbo = FormSettingsBase.txtQBContextMinorVersion.Text
                        If CDbl(TheContext.IppConfiguration.MinorVersion.Qbo) < 26 Then 'v7.2.4
                            TheContext.IppConfiguration.MinorVersion.Qbo = 26 'v7.2.0.17
                        End If
                    End If
                    TheDataService = New Intuit.Ipp.DataService.DataService(TheContext)

                    aQBCom.theContext = TheContext
                    aQBCom.TheDataService = TheDataService

                    Dim x As New System.Xml.Serialization.XmlSerializer(_ippRealmOAuthProfile.GetType)
                    Dim sbstream As New IO.StringWriter
                    x.Serialize(sbstream, _ippRealmOAuthProfile)
                    Dim sProfileXml As String = sbstream.ToString
                    QBAPIV3Cl._ippRealmOAuthProfile = New BRIRORO.IppRealmOAuthProfile
                    aQBCom._IppRealmOAuthProfile = New BRIRORO.IppRealmOAuthProfile
                    QBAPIV3Cl._ippRealmOAuthProfile.accessSecret = _ippRealmOAuthProfile.accessSecret
                    QBAPIV3Cl._ippRealmOAuthProfile.accessToken = _ippRealmOAuthProfile.accessToken
                    QBAPIV3Cl._ippRealmOAuthProfile.realmId = _ippRealmOAuthProfile.realmId
                    aQBCom._IppRealmOAuthProfile.accessSecret = _ippRealmOAuthProfile.accessSecret
                    aQBCom._IppRealmOAuthProfile.accessToken = _ippRealmOAuthProfile.accessToken
                    aQBCom._IppRealmOAuthProfile.realmId = _ippRealmOAuthProfile.realmId

                    QBAPIV3Cl.theContext = TheContext
                    QBAPIV3Cl.TheDataService = TheDataService
                    ' retAB and QBOpened become True before aQBCom.QBOpen, the preferences read
                    ' and the company query run. A failed QBOpen is ignored, a failed preferences
                    ' read is only logged, and retAB is cleared before CompanyQuerySub, so only a
                    ' successful ParseCompanyRet at the end leaves it True.
                    retAB = True
                    QBOpened = True
                    aQBCom.QBOpened = True
                    aQB.encryptedRealmProfile = encryptedRealmProfile
                    QBAPIV3Cl.TheCyberKey = TheCyberKey
                    If Not aQBCom.QBOpen("", True, False, "", False, True, "XML", pOutReason) Then
                        i = i
                    End If

                    If aQBCom.GetQBPreferences(pOutReason) Then
                        i = i
                        sMsg = "QuickBooks Openit Preferences "
                        fnDebug(sMsg, 5, False, True, False, False)
                        sMsg = "ThePrefs ClassTrackingPerTxn=" & QBAPIV3Cl.ThePreferences.AccountingInfoPrefs.ClassTrackingPerTxn
                        fnDebug(sMsg, 5, False, False, False, False)
                        sMsg = "ThePrefs ClassTrackingPerTxnLine=" & QBAPIV3Cl.ThePreferences.AccountingInfoPrefs.ClassTrackingPerTxnLine
                        fnDebug(sMsg, 5, False, False, False, False)
                        sMsg = "ThePrefs TrackDepartments=" & QBAPIV3Cl.ThePreferences.AccountingInfoPrefs.TrackDepartments
                        fnDebug(sMsg, 5, False, False, False, False)
                        sMsg = "ThePrefs UseAccountNumbers=" & QBAPIV3Cl.ThePreferences.AccountingInfoPrefs.UseAccountNumbers
                        fnDebug(sMsg, 5, False, False, False, False)
                        sMsg = "ThePrefs AllowDeposit=" & QBAPIV3Cl.ThePreferences.SalesFormsPrefs.AllowDeposit
                        fnDebug(sMsg, 5, False, False, False, False)
                        sMsg = "ThePrefs AllowDiscount=" & QBAPIV3Cl.ThePreferences.SalesFormsPrefs.AllowDiscount
                        fnDebug(sMsg, 5, False, False, False, False)
                        sMsg = "ThePrefs AllowEstimates=" & QBAPIV3Cl.ThePreferences.SalesFormsPrefs.AllowEstimates
                        fnDebug(sMsg, 5, False, False, False, False)
                        bEstimatesSupported = QBAPIV3Cl.ThePreferences.SalesFormsPrefs.AllowEstimates
                        sMsg = "ThePrefs BillTrackingByCustomer=" & QBAPIV3Cl.ThePreferences.VendorAndPurchasesPrefs.TrackingByCustomer
                        fnDebug(sMsg, 5, False, False, False, False)

                        sMsg = "ThePrefs AllowServiceDate=" & QBAPIV3Cl.ThePreferences.SalesFormsPrefs.AllowServiceDate
                        fnDebug(sMsg, 5, False, False, False, False)
                        If QBAPIV3Cl.ThePreferences.SalesFormsPrefs.DefaultItem IsNot Nothing Then
                            sMsg = "ThePrefs DefaultItem=" & QBAPIV3Cl.ThePreferences.SalesFormsPrefs.DefaultItem.ToString
                            fnDebug(sMsg, 5, False, False, False, False)
                        Else
                            sMsg = "ThePrefs DefaultItem= is nothing"
                            fnDebug(sMsg, 5, False, False, False, False)
                        End If

                        sMsg = "ThePrefs Shippping=" & QBAPIV3Cl.ThePreferences.SalesFormsPrefs.AllowShipping
                        fnDebug(sMsg, 5, False, False, False, False)
                        sMsg = "ThePrefs AutoJENo=" & QBAPIV3Cl.ThePreferences.AccountingInfoPrefs.AutoJournalEntryNumber
                        fnDebug(sMsg, 5, False, False, False, False)
                        sMsg = "ThePrefs CustomTxn=" & QBAPIV3Cl.ThePreferences.SalesFormsPrefs.CustomTxnNumbers
                        fnDebug(sMsg, 5, False, False, False, False)
                        sMsg = "ThePrefs CustomFldsCount=" & QBAPIV3Cl.ThePreferences.SalesFormsPrefs.CustomField.Count
                        fnDebug(sMsg, 5, False, False, False, False)
                        ' The custom-field arrays are resized to three slots (indexes 0 to 2). The
                        ' ReDim without Preserve clears any values from a previous open.
                        ReDim CustFld4CustAR(2), CustFld4CustQBONameAR(2), CustFld4CustInUseAR(2)
                        i = 2
                        ReDim CustFldAR(i), CustFldUserAR(i), CustFldOwnerAR(i), CustFld4ItemsAR(i), CustFld4ItemsOwnerAR(i), CustFld4CustAR(i), CustFld4CustOwnerAR(i)
                        For i = 0 To CustFld4CustAR.Length - 1
                            CustFld4CustAR(i) = ""
                            CustFld4CustQBONameAR(i) = ""
                        Next
                        Dim bGotPONum As Boolean = True
                        If QBAPIV3Cl.ThePreferences.SalesFormsPrefs.CustomField IsNot Nothing Then
                            ' At least two custom-field groups are needed. Group 0 supplies the
                            ' in-use flags and group 1 supplies the text values. The last
                            ' character of each field name picks the slot, so "…2" maps to index
                            ' 1, and a name that does not end in 1 to 3 gives an index outside the
                            ' arrays and ErrHandler takes over.
                            If QBAPIV3Cl.ThePreferences.SalesFormsPrefs.CustomField.Length > 1 Then

                                For i = 0 To QBAPIV3Cl.ThePreferences.SalesFormsPrefs.CustomField(0).CustomField.Length - 1
                                    sAnyIntuitObject = QBAPIV3Cl.ThePreferences.SalesFormsPrefs.CustomField(0).CustomField(i).AnyIntuitObject  'v6.2.0.4
                                    sDefinitionId = QBAPIV3Cl.ThePreferences.SalesFormsPrefs.CustomField(0).CustomField(i).DefinitionId
                                    sCustomFldName = QBAPIV3Cl.ThePreferences.SalesFormsPrefs.CustomField(0).CustomField(i).Name
                                    sName = QBAPIV3Cl.ThePreferences.SalesFormsPrefs.CustomField(0).CustomField(i).ToString
                                    iCountOffset = Val(Right(sCustomFldName, 1))
                                    i = i

                                    CustFld4CustInUseAR(iCountOffset - 1) = CBool(sAnyIntuitObject)

                                    sMsg = "ThePrefs CustomFld (Booleans) " & i & "=" & sName & "/" & sAnyIntuitObject & "/" & sDefinitionId & "/" & sCustomFldName
                                    fnDebug(sMsg, 5, False, False, False, False)
                                Next
                                i = i
                                ' After the loop, i equals the number of entries in group 0. For
                                ' example, three entries give 3, and an empty group gives 0. That
                                ' count is stored in cf4Cndx.
                                cf4Cndx = i
                                Dim s As String
                                For i = 0 To QBAPIV3Cl.ThePreferences.SalesFormsPrefs.CustomField(1).CustomField.Length - 1
                                    s = QBAPIV3Cl.ThePreferences.SalesFormsPrefs.CustomField(1).CustomField(i).AnyIntuitObject
                                    sDefinitionId = QBAPIV3Cl.ThePreferences.SalesFormsPrefs.CustomField(1).CustomField(i).DefinitionId
                                    sCustomFldName = QBAPIV3Cl.ThePreferences.SalesFormsPrefs.CustomField(1).CustomField(i).Name
                                    iCountOffset = Val(Right(sCustomFldName, 1))
                                    If QBAPIV3Cl.ThePreferences.SalesFormsPrefs.CustomField(1).CustomField(i).Type = Intuit.Ipp.Data.CustomFieldTypeEnum.BooleanType Then
                                        i = i
                                    Else
                                        i = i
                                        ' When a field's value equals its own slot number as text,
                                        ' its name is stored in CustFld4CustQBONameAR. Otherwise
                                        ' the value is stored in CustFld4CustAR. For example,
                                        ' field "…2" with value "2" sets CustFld4CustQBONameAR(1)
                                        ' to the field name.
                                        If s = CType(iCountOffset, String) Then
                                            CustFld4CustQBONameAR(iCountOffset - 1) = sCustomFldName
                                        Else
                                            CustFld4CustAR(iCountOffset - 1) = s
                                        End If
                                    End If
                                    sMsg = "ThePrefs CustomFld (Strings) " & i & "=" & sName & "/" & s & "/" & sDefinitionId & "/" & sCustomFldName
                                    fnDebug(sMsg, 5, False, False, False, False)
                                    If s <> "" Then
                                        ' Spaces and dots are removed and the text is uppercased,
                                        ' so "P.O. Num" becomes "PONUM" and matches. The
                                        ' PURCHASEORDER test uses the field name as it stands,
                                        ' without uppercasing. A match stores value, slot index,
                                        ' definition ID and name as four elements, and a later
                                        ' match overwrites an earlier one.
                                        sName = Replace(Replace(s, " ", ""), ".", "").ToUpper
                                        If sName.StartsWith("PONUM") OrElse sCustomFldName.StartsWith("PURCHASEORDER") Then
                                            If sDefinitionId = "" Then
                                                sDefinitionId = Right(sCustomFldName, 1)
                                            End If
                                            CustFldPONumAR = Split(s & vbTab & CType(iCountOffset - 1, String) & vbTab & sDefinitionId & vbTab & sCustomFldName, vbTab)
                                        End If
                                    End If
                                Next i
                            End If
                        End If 'v6.5.3.5
                        If QBAPIV3Cl.ThePreferences.TaxPrefs IsNot Nothing Then
                            sMsg = "ThePrefs PaySalesTax=" & QBAPIV3Cl.ThePreferences.TaxPrefs.PaySalesTax
                            fnDebug(sMsg, 5, False, False, False, False)

                            ' The PaySalesTax preference is replaced by the fixed value -11
                            ' whenever UsingSalesTax is not True. The result is then cast into
                            ' HowPaySalesTax.
                            PaySalesTax = QBAPIV3Cl.ThePreferences.TaxPrefs.PaySalesTax 'v3.3.8.114

                            If Not QBAPIV3Cl.ThePreferences.TaxPrefs.UsingSalesTax = True Then
                                PaySalesTax = CType(-11, Short) ' v7.4.31
                                sMsg = "Preference usingsalestax=" & CType(QBAPIV3Cl.ThePreferences.TaxPrefs.UsingSalesTax, String)
                                fnDebug(sMsg, 5, False, False, False, False)
                            Else
                                sMsg = "Preference usingsalestax not specified"
                                fnDebug(sMsg, 5, False, False, False, False)
                            End If
                            HowPaySalesTax = CType(PaySalesTax, Interop.QBFC16.ENPaySalesTax)

                            If QBAPIV3Cl.ThePreferences.TaxPrefs.NonTaxableSalesTaxCodeRef IsNot Nothing Then
                                sMsg = "ThePrefs NonTaxableSalesTaxCodeRef Name=" & QBAPIV3Cl.ThePreferences.TaxPrefs.NonTaxableSalesTaxCodeRef.name
                                fnDebug(sMsg, 5, False, False, False, False)
                            End If
                            If QBAPIV3Cl.ThePreferences.TaxPrefs.NonTaxableSalesTaxCodeRef IsNot Nothing Then
                                sMsg = "ThePrefs NonTaxableSalesTaxCodeRef value=" & QBAPIV3Cl.ThePreferences.TaxPrefs.NonTaxableSalesTaxCodeRef.Value
                                fnDebug(sMsg, 5, False, False, False, False)
                            End If

                            If QBAPIV3Cl.ThePreferences.TaxPrefs.TaxableSalesTaxCodeRef IsNot Nothing Then
                                sMsg = "ThePrefs TaxableSalesTaxCodeRef Name=" & QBAPIV3Cl.ThePreferences.TaxPrefs.TaxableSalesTaxCodeRef.name
                                fnDebug(sMsg, 5, False, False, False, False)
                            End If
                            DefaultTaxableSalesTaxCode = QBAPIV3Cl.TaxCodeTaxDefault
                            DefaultNonTaxableSalesTaxCode = QBAPIV3Cl.TaxCodeNonDefault

                        Else
                            sMsg = "ThePrefs TaxPrefs is nothing"
                            fnDebug(sMsg, 5, False, False, False, False)
                        End If
                        If QBAPIV3Cl.ThePreferences.VendorAndPurchasesPrefs IsNot Nothing Then
                            sMsg = "ThePrefs EnableBills=" & QBAPIV3Cl.ThePreferences.VendorAndPurchasesPrefs.EnableBills
                            fnDebug(sMsg, 5, False, False, False, False)
                            sMsg = "ThePrefs POCustomField=" & QBAPIV3Cl.ThePreferences.VendorAndPurchasesPrefs.POCustomField.Count
                            fnDebug(sMsg, 5, False, False, False, False)
                            sMsg = "ThePrefs UsingInventory=" & QBAPIV3Cl.ThePreferences.VendorAndPurchasesPrefs.UsingInventory
                            fnDebug(sMsg, 5, False, False, False, False)
                            sMsg = "ThePrefs UsingMultiLocationInventory=" & QBAPIV3Cl.ThePreferences.VendorAndPurchasesPrefs.UsingMultiLocationInventory
                            fnDebug(sMsg, 5, False, False, False, False)
                        Else
                            sMsg = "ThePrefs TaxPrefs is nothing"
                            fnDebug(sMsg, 5, False, False, False, False)
                        End If
                        On Error GoTo ErrHandler ' v3.1.1.2
                        sMsg = "QuickBooks OpenIt Preferences Complete,pOpen:=false)"
                        fnDebug(sMsg, 5, False, True, True, False)
                    Else
                        sMsg = "QuickBooks Openit Preferences failed " & pOutReason
                        fnDebug(sMsg, 5, False, True, True, False)
                    End If
                End If
                sMsg = "QuickBoooks Automated Sales Tax (AST) Enabled/Setup=" & QBAPIV3Cl.AutomatedSalesTaxSupported & "/" & QBAPIV3Cl.AutomatedSalesTaxSetup
                fnDebug(sMsg, 5, False, True, True, False)
                ' With pUseTemp set, TheFFN gets a "~~~" prefix in front of OAuthProfileFn in
                ' ProdPath. Otherwise it uses the current profile path.
                If pUseTemp = True Then
                    TheFFN = ProdPath & "~~~" & OAuthProfileFn
                Else
                    TheFFN = OAuthProfileFFn
                End If

                QBAPIV3Cl.MyTesting = MyTesting  'v3.3.20.130
                'v7.1.0.8 start
                QBAPIV3Cl.OAuthProfileFn = OAuthProfileFn
                sFn = QBAPIV3Cl.OAuthProfileFFn
                Dim comp As List(Of Intuit.Ipp.Data.Company) = aQBCom.CompanyRetList 'v6.4.3.4
                Dim CompanyInfo As Intuit.Ipp.Data.CompanyInfo
                Dim Preferences As Dictionary(Of String, String)
                retAB = False
                ' CompanyQuerySub fills comp, CompanyInfo and Preferences. Only the first company
                ' is parsed, and the result of ParseCompanyRet becomes the return value.
                If Not aQBCom.CompanyQuerySub(comp, Nothing, QBCompanyName, CompanyInfo, Nothing, Preferences, pOutReason) Then
                    i = i
                    GoTo get_out_F
                End If
                If comp IsNot Nothing AndAlso comp.Count > 0 Then
                    If comp.Count > 1 Then
                        i = i
                    End If
                    retAB = ParseCompanyRet(comp(0), QBCountry, pOutReason)
                Else
                    If comp Is Nothing Then
                        pOutReason = "Failed to get company info " & pOutReason
                        MsgBox(pOutReason)
                        GoTo get_out_F
                    End If
                    pOutReason = "Failed to get company info Company Cnt=" & comp.Count & " " & pOutReason
                    MsgBox(pOutReason)
                    GoTo get_out_F
                End If
                ' The two keys are read directly from the dictionary, so a missing key throws and
                ' goes to ErrHandler. QBOIsTrial is True only when the status is exactly "TRIAL".
                If Preferences IsNot Nothing AndAlso Preferences.Count > 0 Then
                    'v7.1.0.12
                    ItemCategorySupported = CType(Preferences("ItemCategoriesFeature"), Boolean)
                    QBOIsTrial = (Preferences("SubscriptionStatus") = "TRIAL")
                End If

                'v7.1.0.8 end

            End If


            ' The keep-alive timer is only switched on here, never switched off.
            If FormSettingsBase.chkKeepQuickBooksOnlineConnectionAlive.Checked Then
                FormMain.tmrKeepQBOAlive.Enabled = True
            End If

        End If
get_out_F:
        ' This overwrites the QBOpened = True set earlier, so any failure after that point leaves
        ' both QBOpened and aQBCom.QBOpened False.
        QBOpened = retAB
        aQBCom.QBOpened = QBOpened 'v6.2.0.9
        aQBCom.ProdPath = ProdPath 'v6.3.4.2
        If _ippRealmOAuthProfile IsNot Nothing Then
            QBAPIV3Cl.TheRealmID = _ippRealmOAuthProfile.realmId
        End If
        Dim sRealm As String = ""
        If _ippRealmOAuthProfile IsNot Nothing Then
            sRealm = " Realmid=" & _ippRealmOAuthProfile.realmId & " Country=" & QBAPIV3Cl.QBCountry
        End If
        sMsg2 = "QuickBooks Open It Exit " & retAB & " " & pOutReason & " QuickBooks Open=" & QBOpened & sRealm
        fnDebug(sMsg2, 5, False, True, True, False)
        Return retAB
' Under MyTesting, iDebugAction is 0 unless it is changed in the debugger, so Resume retries the
' failing statement. Otherwise a critical dialog is shown, retAB is set False, and execution
' resumes at get_out_F.
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "QuickBooks Open It Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Dim iDebugAction As Integer
            Select Case iDebugAction
                Case 0
                    Resume
                Case 1
                    Resume Next
                Case 2
                    Resume get_out_F
                Case 3
                    Return retAB
                Case 4
                    Return True
                Case 5
                    Return False
            End Select
        End If
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
        retAB = False
        Resume get_out_F
    End Function

End Module
