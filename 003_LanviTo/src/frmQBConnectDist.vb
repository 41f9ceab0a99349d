' Handles the program's QuickBooks Online connection at startup. Loading the form runs
' Logical_Form_Load, which reads the saved user and OAuth profile and then puts the form into
' connected or not-connected mode. Connecting and disconnecting both go through DoConnDisconn. It
' either tears down the service, the profile file and the company name, or shows the sign-in popup
' and then calls setManageConnectionToDisconnect to open the company. Once connected, Timer1
' counts QBConnectTimerVal down and closes the form at zero unless the user freezes or continues.
' State is shared through module values such as _ippRealmOAuthProfile, QBConnectionState, retB and
' OAuthProfileFFn, so calls after load see what earlier ones left behind.
Imports System.Windows.Forms
Imports LanviTo.qbCommonQBOV3
Imports LanviTo.qbCommon
Imports LanviTo.QBCommonBoth
Imports LanviTo.OSCommon
Imports LanviTo.CommonM
Imports LanviTo.ErrorMsgProcessing
Imports System.Xml


Friend Class frmQBConnectDist

	''' <summary>
	''' Milliseconds left before the form closes itself. Timer1_Tick subtracts the tick interval
	''' from it, and setManageConnectionToDisconnect resets it from QBConnectTimerStart.
	''' </summary>
	Public QBConnectTimerVal As Integer = 3000
	Dim IniRead As Boolean
	''' <summary>
	''' Caption before any RealmId or company name is appended; setManageConnectionToConnect
	''' restores it. While blank it also marks the first Logical_Form_Load pass.
	''' </summary>
	Dim TextOrig As String = ""
	''' <summary>
	''' Zero until the first connection, then the starting countdown, so each later connection
	''' restarts from the same value even after ticks have lowered QBConnectTimerVal.
	''' </summary>
	Dim QBConnectTimerStart As Integer = 0

	Public Sub New()
		InitializeComponent()
	End Sub
	''' <summary>
	''' Runs Logical_Form_Load with every option off (no force, no new company, no disconnect) and
	''' shows its reason in lblMsg.
	''' </summary>
	Private Sub Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		Dim WorkReason = ""
		retB = False

		Text = "LorveTor's LanviTo Bld " & AppVer
		cboBrowser.Text = "--Default--"
		If Not MyTesting Then
			cmdTest.Visible = False
		End If


		' On failure, a cancel answer left in retB closes the form at once; otherwise the
		' countdown and Continue are turned off so the form stays open showing the reason.
		If Not Logical_Form_Load(False, False, False, False, "", WorkReason) Then
			lblMsg.Text = "Failed  in frm QB Connect Dist " & WorkReason
			If retB = vbCancel Then Close() : GoTo Out
			' following in case of can't connect
			Timer1.Enabled = False : cmdContinue.Enabled = False
		Else
			lblMsg.Text = ""
		End If
		If Not MyTesting Then RemoveTabPages(TabControl1, False)
		' The Disconnect button is laid over the Connect button; the mode switches show exactly
		' one of the two.
		cmdManageConnectionDisconnect.Top = cmdManageConnection.Top
		cmdManageConnectionDisconnect.Left = cmdManageConnection.Left

	Out:
		' Reached on the early-close path too, so the label placeholders are filled in either way.
		lblMultiPC.Text = Replace(Replace(lblMultiPC.Text, "[program]", "LanviTo"), "[OAuthFile]", OAuthProfileFn)
		lblCopyRight.Text = My.Application.Info.Copyright.ToString
		If TextOrig = "" Then TextOrig = Text
		fnDebug("frm QB Connect Dist load Exit , Reason=" & WorkReason, 5, False, True, True)

	End Sub

#Region "RW op Connect Log Logical/Form"

	''' <summary>
	''' Returns True once the connection state is settled (connected, not connected, or disconnect
	''' done). It returns False with pOutReason when no profile can be had, the user chose no
	''' company, or an exception occurs. With pDisconnect it only runs DoConnDisconn("Disconnect")
	''' and returns True whatever that gives.
	''' </summary>
	Public Function Logical_Form_Load(Optional pForce As Boolean = False, Optional pNewCompanyBol As Boolean = False, Optional pDisconnect As Boolean = False, Optional pAskIf As Boolean = False, Optional pQBCompanySelectedFromForm As String = "", Optional ByRef pOutReason As String = "") As Boolean

		Dim EndingExpDate = ""
		Dim lExpirationDaysReset As Double

		Dim ExpirationDate = ""
		pOutReason = ""
		' retB is shared with callers; it is reset here so a LeaveMe set below is the only answer
		' they see.
		retB = False

		Try

			fnDebug("frm QB Connect Dist logical form load entered force" & pForce & " New Comp=" & pNewCompanyBol & " Discon=" & pDisconnect & " FromForm=" & pQBCompanySelectedFromForm, 5, False, True, True)

			If pDisconnect Then
				WhereAT = "LFL discon"
				DoConnDisconn("Disconnect", pAskIf) : Logical_Form_Load = True : GoTo Out
			End If

			WhereAT = "LFL continue"
			' Attached only while TextOrig is still blank, so a later call does not add the
			' handler again and make one click start two sign-ins.
			If TextOrig = "" Then AddHandler cmdManageConnection.Click, AddressOf manageConnection_Click

			If TextOrig = "" Then TextOrig = Text

			' The saved user and profile are read only when no connection state is pending, no new
			' company is wanted and the profile name is blank or not a "--None" choice. Otherwise
			' the profile is cleared, which leads to not-connected mode below.
			If QBConnectionState = "" AndAlso Not pNewCompanyBol AndAlso (OAuthProfileFFn = "" OrElse (Not OAuthProfileFFn.StartsWith("--None"))) Then  ' blank means either open or 1st time in
				WhereAT = "LFL read User"
				' A failed ReadUser is only logged as a new environment; manageProfile still runs.
				If Not ReadUser(EndingExpDate, pOutReason) Then
					WhereAT = "LFL read User failed"
					WriteLog("INFO" & vbTab & vbTab & vbTab & "New environment " & AccntAP & " Login required", False, False)
				End If

				If Oauth2user = "" Then
				End If

				WhereAT = "LFL manage Profile "
				' If manageProfile fails, the reason is shown, retB becomes LeaveMe and the
				' function returns False.
				If Not qbCommonOAuth2.manageProfile(pOutReason) Then
					If qbCommon.QBCompanySelectedFromForm = "---NONE---" Then
						pOutReason = "Company chosen " & qbCommon.QBCompanySelectedFromForm
						retB = enmRetB.LeaveMe ' not sure about this if user chose not to open comp
					Else
						pOutReason = "Unable to get profile " & pOutReason
					End If
					retB = enmRetB.LeaveMe ' not sure about this if user chose not to open comp
					lblMsg.Text = pOutReason
					GoTo Out
				End If
				WhereAT = "LFL after manage Profile "
				' Without tokens from the sign-in service, the profile saved by an earlier sign-in is used.
				If _ippRealmOAuthProfile Is Nothing Then _ippRealmOAuthProfile = readProfileFromDisk("", pOutReason)

				If _ippRealmOAuthProfile IsNot Nothing Then
					lblExpirationDate.Text = "QuickBooks Authorization Token Expiration Date=" & _ippRealmOAuthProfile.expirationDateTime
					ExpirationDate = _ippRealmOAuthProfile.expirationDateTime
				End If
			Else
				_ippRealmOAuthProfile = Nothing ' because we are reconnecting or disconnecting
			End If

			' Renewal threshold in days from the settings form; Val gives 0 for blank or
			' non-numeric text.
			lExpirationDaysReset = Val(FormSettingsBase.cboExpirationDaysReset.Text)

			WhereAT = "LFL manage Profile continue "
			' These reasons mean the user chose not to open a company, so the buttons are left
			' unchanged and False is returned.
			If _ippRealmOAuthProfile Is Nothing AndAlso pOutReason <> "" AndAlso (pOutReason.StartsWith("Don't open") OrElse pOutReason.Contains("---NONE---")) Then
				WhereAT = "LFL getting out "
				GoTo Out
			End If

			If _ippRealmOAuthProfile Is Nothing Then
				WhereAT = "LFL set manage connection "
				setManageConnectionToConnect()

			Else  ' want to shorten expiration days for testing
				' Days until the stored token expires. For example, a token expiring in 10 days
				' with a threshold of 30 gives about 10, which is below 30 and is logged first.
				' Both branches that follow switch the form to connected mode.
				Dim DaysToRenew = _ippRealmOAuthProfile.expirationDateTime.Subtract(DateTime.Now).TotalDays
				If DaysToRenew < lExpirationDaysReset Then
					fnDebug("QB Connect Dist get new access tokens Expiration date=" & ExpirationDate & " Days to renew=" & lExpirationDaysReset, 5, False, True, True)


					If Not setManageConnectionToDisconnect(pOutReason) Then GoTo Out
					System.Windows.Forms.Application.DoEvents()
				ElseIf _ippRealmOAuthProfile Is Nothing AndAlso MyTesting AndAlso lExpirationDaysReset = -998877 Then
					WhereAT = "LFL save to disk "
					saveProfileToDisk()
				Else
					WhereAT = "LFL set Manage Connection To Disconnect2  "
					If Not setManageConnectionToDisconnect(pOutReason) Then GoTo Out
					System.Windows.Forms.Application.DoEvents()
				End If
			End If

			Logical_Form_Load = True

		Catch ex As Exception
			pOutReason = "frm QuickBooks Connect Err=" & Err.Number & " " & ex.Message
			If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
			If MyTesting Then Stop
			' Critical report with a Yes/No prompt; the function then falls through to Out and
			' returns False.
			DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, enmESev.Critical, False, False, True)
		End Try
Out:
		fnDebug("frm QuickBooks Connect Exit " & Logical_Form_Load & " " & pOutReason & " Expiration date=" & ExpirationDate & " Days to renew=" & lExpirationDaysReset, 5, False, True, True)

	End Function
#End Region


	''' <summary>
	''' Attached in Logical_Form_Load. The empty action lets the button's Tag decide, and the button
	''' stays disabled during DoConnDisconn so a second click cannot start another sign-in.
	''' </summary>
	Private Sub manageConnection_Click(ByVal sender As Object, ByVal e As EventArgs)
		Dim pOutReason = ""
		cmdManageConnection.Enabled = False : DoConnDisconn("", True, False, cboBrowser.Text, pOutReason) : cmdManageConnection.Enabled = True : cmdManageConnectionDisconnect.Visible = Not cmdManageConnection.Visible
	End Sub

	''' <summary>
	''' The action comes from pAction, or else from cmdManageConnection.Tag. "Disconnect" tears the
	''' connection down, and any other value runs the browser sign-in. Returns True after a
	''' completed disconnect, or after a sign-in whose company opened.
	''' </summary>
	Private Function DoConnDisconn(Optional pAction As String = "", Optional pAskIf As Boolean = True, Optional pDeleteProfileFile As Boolean = False, Optional pUseBrowser As String = "", Optional ByRef pOutReason As String = "") As Boolean
		pOutReason = ""
		retB = False
		cmdManageConnection.Enabled = False
		' A missing Tag gives "", which leads to the sign-in path.
		Dim ActionTag = If(cmdManageConnection.Tag Is Nothing, "", cmdManageConnection.Tag.ToString)

		Try

			If pAction <> "" Then ActionTag = pAction
			fnDebug("Do Conn Disconn actionTag=" & ActionTag)
			If ActionTag = "Disconnect" Then

				Timer1.Enabled = False
				If pAskIf Then
					' retB holds the MsgBox answer; with pAskIf False the answer is taken as Yes
					' without asking.
					retB = MsgBox("Disconnect from " & AccntAP & " also?" & vbCrLf & "Requires re-connection/re-authorization either from the File, Open/Connect QuickBooks menu," & vbCrLf & "or the QuickBooks Connect screen when the program is started. ", MsgBoxStyle.YesNo)
				Else
					retB = vbYes
				End If
				If retB = vbYes Then
					fnDebug("Do Conn Disconn DISCONNECTING ", 5, False, True, True)
					cmdContinue.Text = "Continue without QuickBooks"

					DisconnectService()

					' With more than one stored profile, manageProfile picks another one; with one
					' or none, the user record is deleted.
					If Oauth2Profiles IsNot Nothing AndAlso Oauth2Profiles.Count > 1 Then
						manageProfile()
					Else
						Deleteuser()
					End If

					' A fresh empty profile replaces the old one, so later code sees an object
					' with no tokens rather than Nothing.
					_ippRealmOAuthProfile = New IppRealmOAuthProfile : dataGridView1.DataSource = Nothing

					setManageConnectionToConnect()

					' Deleting the profile file keeps the next Logical_Form_Load from reading it
					' back through readProfileFromDisk.
					If My.Computer.FileSystem.FileExists(ProdPath & OAuthProfileFn) Then My.Computer.FileSystem.DeleteFile(ProdPath & OAuthProfileFn)
					TheContext = Nothing

					aQBCom.QBClose(pDeleteProfileFile, pOutReason)
					encryptedRealmProfile = ""
					cmdManageConnectionDisconnect.Visible = False
					cmdManageConnection.Visible = Not cmdManageConnectionDisconnect.Visible : cmdManageConnection.Enabled = True
					QBCompanyName = "" ' in frm connect log
					DoConnDisconn = True : retB = enmRetB.LeaveMe
				Else
					cmdContinue.Text = "Continue "
					pOutReason = "Declined Disconnect "
				End If
				GoTo Out
			End If

			' The popup receives this empty profile to fill in during sign-in.
			_ippRealmOAuthProfile = New IppRealmOAuthProfile
			Dim Diag = DialogResult.Cancel
			Try

				' Created late-bound as Object. Any exception while creating or showing it is
				' logged and leaves Diag at Cancel, so the result reads "Canceled".
				Dim popup As Object = New OAuthPopupIENew(_ippRealmOAuthProfile, pUseBrowser)
				Diag = popup.ShowDialog

			Catch ex As Exception
				fnDebug("Start Cef: " & ex.Message)
			End Try

			Select Case Diag
				Case DialogResult.OK
					' this data should not already be filled in
					If OAuthProfileFFn = "" OrElse (Not OAuthProfileFFn.StartsWith("-")) Then
						OAuthProfileFFn = ""
						qbCommon.QBCompanySelectedFromForm = BrowserCompanyName
						If manageProfile(pOutReason) Then
							lblExpirationDate.Text = "Expiration Date=" & _ippRealmOAuthProfile.expirationDateTime

						Else
							L = L
						End If
					End If

					' The sign-in counts only if the company opens. On failure the function
					' returns False and keeps the connected button layout that
					' setManageConnectionToDisconnect set at its start.
					If Not setManageConnectionToDisconnect(pOutReason) Then
						GoTo Out

					Else
						cmdManageConnectionDisconnect.Visible = True
						cmdManageConnection.Visible = Not cmdManageConnectionDisconnect.Visible : System.Windows.Forms.Application.DoEvents()
						Timer1.Enabled = True : DoConnDisconn = True
					End If

				Case DialogResult.Cancel
					pOutReason = "Canceled "

				Case Else
					' For example, an Abort result gives "Unknown diag result (3) Abort".
					pOutReason = "Unknown diag result (" & Diag & ") " & Diag.ToString

			End Select

		Catch ex As Exception
			pOutReason = "Do Conn Disconn Err=" & Err.Number & " " & ex.Message
			If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
			If MyTesting Then Stop
			DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, enmESev.Critical, False, False, True)
		End Try
Out:
		fnDebug("Do Conn Disconn Exit " & DoConnDisconn & " " & pOutReason & " Action=" & ActionTag & " Pact=" & pAction, 5, False, True, True)

	End Function

	''' <summary>
	''' Calls the reconnect endpoint through callPlatform and copies the OAuthToken and
	''' OAuthTokenSecret elements of the XML reply into the profile. It then sets the expiration six
	''' months ahead and returns the result of saveProfileToDisk. A blank reply returns False with a
	''' reason, and malformed XML makes LoadXml throw to the caller.
	''' </summary>
	Private Function callReconnectAndUpdateProfile(Optional ByRef pOutReason As String = "") As Boolean
		Dim Data = ""

		pOutReason = ""
		Dim surl = "https://appcenter.intuit.com/api/v1/Connection/Reconnect"
		Data = callPlatform(surl)

		Dim doc As XmlDocument = New XmlDocument()
		If Data = "" Then
			pOutReason = "XML Response from Call Platform to appcenter is blank "
		Else
			doc.LoadXml(Data)
			fnDebug("call Reconnect AndUpdate Profile Entered ", 5, False, True, True)

			' Only direct children of the root are examined; other element names are ignored.
			For Each node As XmlNode In doc.DocumentElement

				Select Case node.Name
					Case "OAuthToken"
						_ippRealmOAuthProfile.accessToken = node.InnerText
					Case "OAuthTokenSecret"
						_ippRealmOAuthProfile.accessSecret = node.InnerText

				End Select

			Next

			' AddMonths keeps the day of month where the target month has it and otherwise uses
			' that month's last day.
			_ippRealmOAuthProfile.expirationDateTime = DateTime.Now.AddMonths(6)
			callReconnectAndUpdateProfile = saveProfileToDisk("", False, "", pOutReason)
			lblExpirationDate.Text = "Expiration Date=" & _ippRealmOAuthProfile.expirationDateTime
		End If

		fnDebug("call Reconnect AndUpdate Profile exit " & callReconnectAndUpdateProfile & " " & pOutReason & " Exp=" & lblExpirationDate.Text)

	End Function

	''' <summary>
	''' Queries at most 50 customers through the Intuit data SDK, authorized by the profile's access
	''' token and realm id, and binds them to dataGridView1.
	''' </summary>
	Private Sub displayCustomers()
		' Get consumer key and consumer secret from appSettings in app.config
		Dim consumerKey = System.Configuration.ConfigurationSettings.AppSettings("consumerKey")
		Dim consumerSecret = System.Configuration.ConfigurationSettings.AppSettings("consumerSecret")

		' Create OAuth2RequestValidator.
		Dim oauthValidator = New Intuit.Ipp.Security.OAuth2RequestValidator(_ippRealmOAuthProfile.accessToken)

		' Create a ServiceContext with realmID and IntuitServicesType.QBO
		Dim ServiceContext = New Intuit.Ipp.Core.ServiceContext(_ippRealmOAuthProfile.realmId, Intuit.Ipp.Core.IntuitServicesType.QBO, oauthValidator)


		Dim service = New Intuit.Ipp.DataService.DataService(ServiceContext)

		Dim customerQueryService As New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.Customer)(ServiceContext)
		' ToList runs the query before binding, so the grid gets a fixed list.
		dataGridView1.DataSource = customerQueryService.ExecuteIdsQuery("Select * From Customer MaxResults 50").ToList
	End Sub
	''' <summary>
	''' Signs a GET with HMAC-SHA1 OAuth 1.0a parameters, using the consumer key and secret plus the
	''' profile's token and secret, and returns the response body. A blank access token returns ""
	''' without a request. pOutReason is set only when an error is reported.
	''' </summary>
	Public Function callPlatform(url As String, Optional ByRef pOutReason As String = "") As String
		callPlatform = ""

		On Error GoTo L1

		fnDebug("call Platform url=" & url)
		' Configure OAuth Context and Session with user tokens
		Dim oauthContext = New DevDefined.OAuth.Consumer.OAuthConsumerContext() With {.ConsumerKey = TheConsumerKey, .SignatureMethod = "HMAC-SHA1", .ConsumerSecret = TheConsumerSecret}

		' Only SignWithToken with the existing access token is used below, so these session
		' endpoints play no part in the call.
		Dim oauthSession As New DevDefined.OAuth.Consumer.OAuthSession(oauthContext, "http://www.example.com", "http://www.example.com", "http://www.example.com")

		' OAuth parameters go in the Authorization header instead of the query string.
		oauthSession.ConsumerContext.UseHeaderForOAuthParameters = True

		' Make platform api call
		If _ippRealmOAuthProfile.accessToken.Length > 0 Then
			oauthSession.AccessToken = New DevDefined.OAuth.Framework.TokenBase With {.Token = _ippRealmOAuthProfile.accessToken, .ConsumerKey = TheConsumerKey, .TokenSecret = _ippRealmOAuthProfile.accessSecret}

			Dim request As DevDefined.OAuth.Consumer.IConsumerRequest = oauthSession.Request()
			request = DevDefined.OAuth.Consumer.ConsumerRequestExtensions.Get(request)
			request = DevDefined.OAuth.Consumer.ConsumerRequestExtensions.ForUrl(request, url)
			request = request.SignWithToken()
			callPlatform = DevDefined.OAuth.Consumer.ConsumerRequestExtensions.ReadBody(request)

		End If
L0:
		fnDebug("Call Platform Exit length=" & Len(callPlatform) & " " & pOutReason)
		Exit Function


L1:
		Ern = Err.Number : Erd = Err.Description
		pOutReason = "call Platform Err=" & Ern & " " & Erd
		If MyTesting Then Stop
		DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & vbTab & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, enmESev.Critical, True, False, True)
		' Clears the error and continues at the exit logging, so the caller gets whatever body was
		' read ("" if none) plus the reason.
		Resume L0

	End Function

	''' <summary>
	''' Puts the form into connected mode (buttons, message, green Continue, countdown) and then
	''' opens the company through QBOpenIt. Returns True when a company name results, either from
	''' the open or parsed from earlier company records. Every exit, including after errors, clears
	''' QBConnectionState.
	''' </summary>
	Private Function setManageConnectionToDisconnect(Optional ByRef pOutReason As String = "") As Boolean
		Dim Real1Idx = 0
		Dim OpenNewComp As Boolean, OpenOtherEnv As Boolean
		Dim DebugResume As Integer

		On Error GoTo L2
		fnDebug("set Manage Connection To Disconnection Entered ", 5, False)
		cmdManageConnectionDisconnect.Visible = True
		cmdManageConnection.Visible = Not cmdManageConnectionDisconnect.Visible

		txtConnectionMessage.Text = "You're connected to QuickBooks!"

		' Each tick is one second, so Timer1_Tick lowers QBConnectTimerVal by 1000.
		cmdContinue.BackColor = Color.ForestGreen : cmdContinue.Text = "Continue in 10 Secs" : Timer1.Interval = 1000
		' Example: on the first call QBConnectTimerVal 3000 is stored as the start; two ticks
		' leave 1000, and a later reconnect restores 3000.
		If QBConnectTimerStart = 0 Then QBConnectTimerStart = QBConnectTimerVal
		QBConnectTimerVal = QBConnectTimerStart
		If MyTesting Then
		End If
		cmdFreeze.Enabled = True

		Timer1.Enabled = True
		' Appended on every call; setManageConnectionToConnect restores the caption from TextOrig.
		Text = Text & " RealmId=" & BrowserRealmID

		' The browser's realm id is used only when the profile has none.
		If BrowserRealmID <> "" AndAlso _ippRealmOAuthProfile.realmId = "" Then _ippRealmOAuthProfile.realmId = BrowserRealmID

		' Taken before QBOpenIt, so the fallback below works from the records already held.
		Dim theCompInfo = _theCompInfo ' in case reconnect already exist
		TheContext = Nothing

		Dim OpenQuiet = True
		Dim OpenQB = True
		If QBConnectionState = "N" Then
			Real1Idx = Real1Idx
		ElseIf QBConnectionState = "X" Then
			Real1Idx = Real1Idx
		ElseIf QBConnectionState = "X" Then
			Real1Idx = Real1Idx
		ElseIf QBConnectionState = "X" Then
			Real1Idx = Real1Idx
		End If
		OAuthProfileFFn = ""

		Dim surl As String = "https://status.developer.intuit.com/"

		If OpenQB Then
			If qbCommonOAuth2.QBOpenIt(True, OpenNewComp, OpenOtherEnv, OpenQuiet, pOutReason) Then
				If QBCompanyName <> "" Then
					Text = Text & " Company Name=" & QBCompanyName
					setManageConnectionToDisconnect = True
				Else
					' With several records, only the first is parsed.
					If theCompInfo IsNot Nothing AndAlso theCompInfo.Count > 0 Then
						If theCompInfo.Count > 1 Then
							Real1Idx = Real1Idx
						End If
						setManageConnectionToDisconnect = ParseCompanyRet(theCompInfo(0), QBCountry, pOutReason)
						Text = Text & " Company Name=" & QBCompanyName
					Else
						If theCompInfo Is Nothing Then
							' A 401 Unauthorized reason means the stored token no longer works.
							' The form returns to not-connected mode and the saved profile file is
							' deleted, so the next start asks for sign-in again.
							If pOutReason.Contains("401") AndAlso pOutReason.ToLower.Contains("unauthorized") Then
								fnDebug(pOutReason & " deleting profile ")
								setManageConnectionToConnect()
								If System.IO.File.Exists(ProdPath & OAuthProfileFn) Then System.IO.File.Delete(ProdPath & OAuthProfileFn)
								pOutReason = "Cannot connect to " & AccntAP & vbCrLf & "You might have been disconnected from the appcenter " & vbCrLf &
								"You will have to re-connect which requires re-authorization" & vbCrLf &
								"Failed to get company info Company Cnt=" & If(theCompInfo Is Nothing, " Nothing", CStr(theCompInfo.Count)) & " " & pOutReason & vbCrLf &
								"Possible connection problem With " & AccntAP & " " & pOutReason & vbCrLf &
								"Please check With Intuit Status page " & surl & vbCrLf &
								 "This page may show current issues. Look For 'QuickBooks Online API'. " & vbCrLf &
				  "Go to the Intuit Status page now?"

								retB = MsgBox(pOutReason, MsgBoxStyle.YesNo)
								' A Yes answer opens the status page with ShellExecute; retB is
								' then overwritten with LeaveMe.
								If retB = vbYes Then retB = ShellExecute(0, Nothing, surl, Nothing, AaaTeXEXEPath, vbNormalFocus)
								retB = enmRetB.LeaveMe
							Else
								pOutReason = "Failed to get company info " & pOutReason & " Cannot continue. Possible connection problem with " & AccntAP & " " & pOutReason & vbCrLf &
								"Please check with Intuit Status page " & surl & vbCrLf &
					"This page may show current issues. Look for 'QuickBooks Online API'. " & vbCrLf &
						   "Go to the Intuit Status page now?"

								retB = MsgBox(pOutReason, MsgBoxStyle.YesNo)
								If retB = vbYes Then retB = ShellExecute(0, Nothing, surl, Nothing, AaaTeXEXEPath, vbNormalFocus)
							End If
						Else
							pOutReason = "Failed to get company info Company Cnt=" & theCompInfo.Count & " " & pOutReason & vbCrLf &
								"Possible connection problem With " & AccntAP & " " & pOutReason & vbCrLf &
								"Please check With Intuit Status page " & surl & vbCrLf &
					"This page may show current issues. Look For 'QuickBooks Online API'. " & vbCrLf &
				"Go to the Intuit Status page now?"

							retB = MsgBox(pOutReason, MsgBoxStyle.YesNo)
							If retB = vbYes Then retB = ShellExecute(0, Nothing, surl, Nothing, AaaTeXEXEPath, vbNormalFocus)
						End If

					End If
				End If
			Else
				' message already given
				Text = Text & " Failed to open QuickBooks " & pOutReason

			End If
		End If

L1:
		fnDebug("set Manage Connection To Disconnection exit " & setManageConnectionToDisconnect & " " & pOutReason & " state=" & QBConnectionState)
		' The error handler resumes here as well, so the state is cleared on every exit.
		QBConnectionState = ""
		Exit Function

' In testing mode execution stops and DebugResume chooses how to go on; left at 0, Resume retries
' the failing statement.
L2:
		pOutReason = "set Manage Connection To Disconnection err=" & Err.Number & " " & Err.Description
		If MyTesting Then
			Stop
			If DebugResume = 0 Then Resume
			If DebugResume = 1 Then Resume Next
			If DebugResume = 2 Then Resume L1
			If DebugResume = 3 Then Exit Function
			If DebugResume = 4 Then Return True
			If DebugResume = 5 Then Return False
		End If
		DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & vbTab & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, enmESev.Critical, False, False, True)
		Resume L1

	End Function
	''' <summary>
	''' Not-connected mode: shows the Connect button, stops the countdown and restores the caption.
	''' Unless the settings checkbox is ticked, it starts ScriptErrs on a background thread to
	''' suppress browser script prompts.
	''' </summary>
	Public Sub setManageConnectionToConnect()
		cmdManageConnectionDisconnect.Visible = False
		cmdManageConnection.Visible = Not cmdManageConnectionDisconnect.Visible
		txtConnectionMessage.Text = "You're not connected to QuickBooks!  Use the Connect to QuickBooks button on this screen to connect."

		cmdContinue.BackColor = Color.PaleGreen : cmdContinue.Text = "Continue without QuickBooks"
		Timer1.Enabled = False
		Text = TextOrig
		If Not FormSettingsBase.chkDontUseScriptAutoAns.Checked Then

			' A new thread on each call; IsBackground keeps it from holding the process open at
			' exit.
			ScriptsThrd = New System.Threading.Thread(AddressOf ScriptErrs)
			ScriptsThrd.IsBackground = True
			ScriptsThrd.Start()
		End If

	End Sub

	Private Sub cmdContinue_Click(sender As Object, e As EventArgs) Handles cmdContinue.Click
		Timer1.Enabled = False : Me.Close()

	End Sub

	''' <summary>
	''' The countdown stops first so the form cannot close while the question is open.
	''' </summary>
	Private Sub cmdTerminate_Click(sender As Object, e As EventArgs) Handles cmdTerminate.Click
		Dim tMsg As String

		Timer1.Enabled = False : cmdContinue.Text = "Continue"
		tMsg = "Are you sure you want to terminate the program?"
		retB = MsgBox(tMsg, MsgBoxStyle.YesNo)
		If retB = vbYes Then
			Application.Exit()
			CloseEnd()
		End If

	End Sub

	''' <summary>
	''' The timer is off while a tick runs and back on only if time remains, so ticks never overlap.
	''' Example: 3000 gives 2000 and "Continue in 2 Secs", then 1000 and 1, and then 0 closes the
	''' form.
	''' </summary>
	Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
		Timer1.Enabled = False
		QBConnectTimerVal -= Timer1.Interval
		If QBConnectTimerVal > 0 Then
			cmdContinue.Text = "Continue in " & CInt(QBConnectTimerVal / 1000) & " Secs"

			cmdContinue.Refresh()
			Timer1.Enabled = True
		Else
			Me.Close()
		End If
	End Sub

	Private Sub cmdFreeze_Click(sender As Object, e As EventArgs) Handles cmdFreeze.Click
		Timer1.Enabled = False : cmdContinue.Text = "Continue"
		lblMsg.Text = "Timer Stopped - Clicked Continue to Close this screen and continue with application"
	End Sub

	''' <summary>
	''' After a successful disconnect, qbCommonQBOV3.QBClose runs in addition to the aQBCom.QBClose
	''' call inside DoConnDisconn.
	''' </summary>
	Private Sub cmdManageConnectionDisconnect_Click(sender As Object, e As EventArgs) Handles cmdManageConnectionDisconnect.Click
		Dim pOutReason = ""

		Try
			Timer1.Enabled = False
			fnDebug("cmd Manage Connection Disconnect Entered ")

			If DoConnDisconn("Disconnect", True, False, "", pOutReason) Then
				cmdManageConnectionDisconnect.Visible = False
				cmdManageConnection.Visible = Not cmdManageConnectionDisconnect.Visible

				fnDebug("cmd Manage Connection Disconnect - disconnected now closing", 5, False)
				qbCommonQBOV3.QBClose()

			Else
				fnDebug("cmd Manage Connection Disconnect DoConnDisconn failed " & pOutReason)

			End If

		Catch ex As Exception
			pOutReason = "cmd Manage Connection Disconnect_Click Err=" & Err.Number & " " & ex.Message
			If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
			If MyTesting Then Stop

			DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, enmESev.Critical, False, False, True)
		End Try

	End Sub

	Private Sub cmdTest_Click(sender As Object, e As EventArgs) Handles cmdTest.Click
		Dim TestVal As Integer ' for testing only
		TestVal = TestVal
	End Sub
	' Error severity (DoErrorsNoReturn pTermOn) and the retB answer this form uses by name.
	Private Enum enmESev As Short
		Critical = 7
	End Enum
	Private Enum enmRetB
		LeaveMe = 0 ' no answer: the caller keeps what it had
	End Enum
	''' <summary>Company records of an earlier connection, used when a reconnect gets no name.</summary>
	Private _theCompInfo As List(Of Intuit.Ipp.Data.Company) = Nothing

	''' <summary>
	''' Runs on ScriptsThrd: answers the browser's script error prompts for the user by having
	''' WebBrowser1 suppress them.
	''' </summary>
	Private Sub ScriptErrs()
		Try
			' Invoke runs the change on the form's UI thread, which owns WebBrowser1. A failure,
			' for example after the form is gone, is only logged.
			Me.Invoke(Sub() WebBrowser1.ScriptErrorsSuppressed = True)
		Catch ex As Exception
			fnDebug("Script Errs " & ex.Message, 5, False, True, True, False)
		End Try
	End Sub
End Class
