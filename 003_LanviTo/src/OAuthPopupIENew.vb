' Runs an OAuth sign-in for a realm profile in an outside browser process and turns the returned
' redirect URL into stored credentials. The constructor stores the profile and starts an
' OAuthToLoginProcess. When that process raises Complete, the handler parses the e-mail, company
' name and realm ID from the query string into qbCommonOAuth2. It then calls UpdateMainForm on the
' form's thread. UpdateMainForm decrypts the e-mail into the OAuth user, saves it, sets
' DialogResult and closes the form. The Load handler closes the form at once if the process never
' started or has already finished.
Imports System.Web
Imports OAuthAppLib

Public Class OAuthPopupIENew
    ''' <summary>
    ''' Starts as Nothing; Complete assigns it, and the Load check reads any assigned value as
    ''' "finished".
    ''' </summary>
    Private url As String
    ''' <summary>
    ''' Encrypted e-mail value taken from the first query parameter; UpdateMainForm decrypts it.
    ''' </summary>
    Private email As String
    ''' <summary>
    ''' WithEvents lets CurrLoginProcess_Complete handle its Complete event.
    ''' </summary>
    Private WithEvents CurrLoginProcess As OAuthToLoginProcess
    Public Delegate Sub OAuthToLoginDelegate(ByVal URL As String)
    ''' <summary>
    ''' Set only after a successful Start, so Nothing here means the login process did not start.
    ''' </summary>
    Private CurrOAuthDelegate As OAuthToLoginDelegate

    Private WithEvents oauthBrowser As New SHDocVw.InternetExplorer
    Public Sub New(ByVal ippRealmOAuthProfile As IppRealmOAuthProfile, Optional ByVal pUseBrowser As String = "")
        InitializeComponent()
        ' Stored in the shared module field before the login process is started.
        qbCommonQBOV3._ippRealmOAuthProfile = ippRealmOAuthProfile
        redirectForUserAuthorization(pUseBrowser) ' no cancel possible 
        ' Attached after the redirect, so Load can see whether Start succeeded or Complete already
        ' ran.
        AddHandler Me.Load, AddressOf OAuthPopupIE_Load
    End Sub
    '---------------------------------------------------------------------------------------
    ' Method : redirectForUserAuthorization 
    ' Purpose: Create Url for quickbooks authorization with Oauth 
    '          then redirect the user to the url so the data can be entered with success 
    '          the data is parsed and stored in the cache Oauth2User for later user
    '
    ' Returns: none
    '---------------------------------------------------------------------------------------
    Private Sub redirectForUserAuthorization(Optional ByVal pUseBrowser As String = " ", Optional ByVal pItemOutMs As Integer = 600000)
        Dim strOutReason As String = ""
        ' The 4 in the logged page name matches the first argument passed to the login process.
        CommonM.fnDebug("OAuth2 Redirect URL=" & String.Format("{0}OAuthApp{1}.aspx", qbCommonOAuth2.OAuth2URL, 4S), 5, False, True, True, False)

        ' An empty or "-"-prefixed browser choice becomes a single space, e.g. "-x" becomes " ".
        If pUseBrowser.StartsWith("-") OrElse pUseBrowser = "" Then pUseBrowser = " "
        CurrLoginProcess = New OAuthToLoginProcess(4, pItemOutMs, OSCommon.ProdPath, pUseBrowser)
        ' Start reports its failure text through strOutReason; the delegate stays Nothing on
        ' failure.
        If Not CurrLoginProcess.Start(strOutReason) Then
            aLanviToM.lblMsgCurr.Text = strOutReason
            Return
        End If
        aLanviToM.lblMsgCurr.Text = String.Empty
        CurrOAuthDelegate = New OAuthToLoginDelegate(AddressOf LoginProcessCallBack)
    End Sub
    Public Sub LoginProcessCallBack(ByVal URL As String)
        Try
            CommonM.fnDebug("Login Process Call Back Status for url=" & URL, 5, False, True, True, False)
        Catch ex As Exception
            MsgBox("Login Process Call Back Err=" & ex.Message)
        End Try
    End Sub

    Private Sub CurrLoginProcess_Complete(ByVal sender As Object, ByVal e As OAuthEventArgs) Handles CurrLoginProcess.Complete
        Dim strOutReason As String = ""
        url = e.URL
        CommonM.fnDebug("CurrLoginProcess_Complete entered for url=" & url & " status=" & e.Status.ToString, 5, False, True, True, False)
        Try
            ' Any nonzero status is a failed login; no credentials are parsed.
            If e.Status <> 0 Then
                strOutReason = "Auth Login failed status= " & e.Status.ToString & " " & e.OutReason.ToString
                CommonM.fnDebug(strOutReason, 5, False, True, True, False)
                MessageBox.Show(strOutReason, "LanviTo " & CommonM.AccntAP & " Loggin error", MessageBoxButtons.OK)
            Else
                ' Takes the text after the first "?" and splits it on "&". For
                ' "...?e=abc&c=A{amp}B&r=9" the parts are "e=abc", "c=A{amp}B" and "r=9". Each
                ' value drops its first two characters, giving the e-mail "abc", the company "A&B"
                ' and the realm "9".
                Dim queryparts As String() = e.URL.Split("?")(1).Split("&")
                email = queryparts(0).Substring(2)
                If queryparts.Length > 1 Then
                    qbCommonOAuth2.BrowserCompanyName = HttpUtility.UrlDecode(queryparts(1).Substring(2).Replace("{amp}", "&"))
                    qbCommonOAuth2.BrowserRealmID = queryparts(2).Substring(2)
                End If
                qbCommonOAuth2.BrowserEmail = email
                ' Invoke runs UpdateMainForm on the form's thread, because it sets DialogResult
                ' and closes the form.
                Me.Invoke(Sub()
                              UpdateMainForm()
                          End Sub)

                ' Calls LoginProcessCallBack, which only logs the URL.
                If url <> "" Then CurrOAuthDelegate(url)

            End If

        Catch ex As Exception
            strOutReason = "CurrLoginProcess_Complete err=" & ex.Message
            If ex.InnerException IsNot Nothing Then strOutReason += " " & ex.InnerException.Message
            ' Breaks into the debugger only when the testing flag is set.
            If CommonM.MyTesting Then Stop
            ErrorMsgProcessing.DoErrorsNoReturn(strOutReason, "CRITICAL" & vbTab & vbTab & vbTab & strOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, False)
        End Try
        CommonM.fnDebug("CurrLoginProcess_Complete exit for url=" & url, 5, False, True, True, False)

    End Sub

    Private Sub oauthBrowser_Navigated(ByVal sender As Object, ByRef e As Object)
        url = e
        ' Parses the same query layout as CurrLoginProcess_Complete, but only for
        ' OAuthComplete.aspx URLs that have a query string.
        If (e.Contains("OAuthComplete.aspx") AndAlso e.Contains("?")) Then
            Dim queryparts() As String = e.Split("?"c)(1).Split("&")
            email = queryparts(0).Substring(2)
            If queryparts.Length > 1 Then
                qbCommonOAuth2.BrowserCompanyName = HttpUtility.UrlDecode(queryparts(1).Substring(2).Replace("{amp}", "&"))
                qbCommonOAuth2.BrowserRealmID = queryparts(2).Substring(2)
            End If


            qbCommonOAuth2.BrowserEmail = email
            Me.Invoke(Sub()
                          UpdateMainForm()
                      End Sub)
        End If

    End Sub

    Public Sub UpdateMainForm(Optional ByRef pOutReason As String = "")
        ' Cleared first, so an empty reason on return means no problem was recorded.
        pOutReason = ""

        Dim blnError As Boolean
        Try
            CommonM.fnDebug("Update Main Form Entered ", 5, False, True, True, False)
            If email = "" Then
                pOutReason = "Blank email"
            Else
                ' Decryption uses the shared key. A failure either fills pOutReason or throws into
                ' the Catch block below.
                qbCommonOAuth2.Oauth2user = StringCipher.Decrypt(email, qbCommonQBOV3.TheCyberKey, True, pOutReason)
            End If
            ' An empty OAuth user cancels the dialog. Otherwise the user is saved and the dialog
            ' returns OK.
            If qbCommonOAuth2.Oauth2user = "" Then
                DialogResult = DialogResult.Cancel
                blnError = True
            Else
                ' note this method sets the user and secret globally
                qbCommonOAuth2.SaveUser("")
                DialogResult = DialogResult.OK

            End If
            ' Stops and quits the Internet Explorer instance created with the form, then closes
            ' the form.
            oauthBrowser.Stop()
            oauthBrowser.Quit()

            Me.Close()
        Catch ex As Exception
            ' An exception here is reported as a probable key mismatch and cancels the dialog.
            pOutReason = "Security problem - possible non-matching keys. Update Main Form Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason += " " & ex.InnerException.Message
            If CommonM.MyTesting Then Stop
            DialogResult = DialogResult.Cancel
            ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & CommonM.InCntWorkingOn & vbTab & CommonM.TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        End Try
        CommonM.fnDebug("Update Main Form Exit " & blnError & ", Reason=" & pOutReason & " DiagResult=" & DialogResult, 5, False, True, True, False)
    End Sub
    ''' <summary>
    ''' The sign-in runs in the outside browser and this form waits for it; when the login
    ''' process could not start, or has already ended (Complete set url), there is nothing to
    ''' wait for, so the form closes.
    ''' </summary>
    Private Sub OAuthPopupIE_Load(ByVal sender As Object, ByVal e As EventArgs)
        ' Any assigned url, even an empty one, counts as finished, because only Nothing means
        ' Complete has not run.
        If CurrOAuthDelegate Is Nothing OrElse url IsNot Nothing Then Me.Close()
    End Sub
End Class
