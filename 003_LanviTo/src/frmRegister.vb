Imports VB = Microsoft.VisualBasic
''' <summary>
''' Windows form that activates the product, either from a code typed by the user or by posting the
''' customer's details to a registration web page and parsing the reply. The online path runs
''' cmdOnLineRegistration_Click, then CheckRequirements, then GetWebRegistration (a hidden browser
''' POST with polling and a 120-second timeout), and finally DoRegistration, which checks the reply
''' fields, calls RemoveOld and hands the result to DoAntiPiracy. The fields RegisterRegPage,
''' RegisterHTMLPage and DidWebTimeOut carry state from the web request to the parser. Shared
''' globals such as thisPV, pvTrial, iTrialDaysLeft, retB and Msg are read and updated here. Each
''' method traps its errors with On Error handlers that log through fnDebug and leave through a
''' common exit label.
''' </summary>
Friend Class frmRegister
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Holds the status column from the last reply parsed by DoRegistration; only "0" lets
	''' activation go on.
	''' </summary>
	Dim DBStatus As String = "" ' from web server for this product
	''' <summary>
	''' Renewal end date from the server reply; a date before today stops activation.
	''' </summary>
	Dim DBEndDate As Date
	''' <summary>
	''' Support end date from the reply; a past date only changes the message shown and does not
	''' stop activation.
	''' </summary>
	Dim DBPhoneEndDate As Date
	''' <summary>
	''' Updates end date from the reply; it is stored as received, with no comparison against today.
	''' </summary>
	Dim DBUpdatesEndDate As Date
	''' <summary>
	''' Show-window value for ShellExecute, so the purchase page opens in a normal browser window.
	''' </summary>
	Const SW_SHOWNORMAL As Short = 1 ' cloned in FRmmail
	''' <summary>
	''' An ampersand and its percent-encoded form %26, for text where a literal &amp; must not split
	''' URL form fields.
	''' </summary>
	Private Const Amp As String = "&"
	Private Const AmpX As String = "%26"

	''' <summary>
	''' Root key and handle filled by the RegOpenKey call in RemoveOld.
	''' </summary>
	Private lngRootKey As Integer
	Private lngKeyHandle As Integer

	''' <summary>
	''' Set by GetWebRegistration when its wait passes 120 seconds; DoRegistration reads it to
	''' choose the wording for an empty reply.
	''' </summary>
	Dim DidWebTimeOut As Boolean

	''' <summary>
	''' Text and HTML of the last registration reply. GetWebRegistration fills them and
	''' cmdOnLineRegistration passes the text to DoRegistration, so both are cleared before each
	''' request to stop a stale reply from being parsed.
	''' </summary>
	Dim RegisterRegPage As String
	Dim RegisterHTMLPage As String

	Const VerEn As Short = 9
	Const cmdEn As Short = 6
	Const PerEn As Short = 7
	Const TrailEn As Short = 8
	Const pvEn As Short = 10
	Const pc1En As Short = 11
	Const pc2En As Short = 12
	Const pc3En As Short = 13
	Const pc4En As Short = 14
	Const y1En As Short = 15
	Const y2En As Short = 16
	Const j1En As Short = 3
	Const j2En As Short = 4
	Const j3En As Short = 5
	Const MinEn As Short = 20

	''' <summary>
	''' Clears the stored license before a new one is written: it deletes the product's .sys file
	''' and its registry key. File and registry failures are only logged, so the result is True on
	''' every path that does not raise.
	''' </summary>
	Private Function RemoveOld(ByRef pProdID As Object) As Boolean
		Dim fs As String '  dim as fso
		Dim lSTR As String '  temp string
		Dim mSTR As String '  c:\mailxxx\mailyyyy.sys  full path
		Dim FN As String
		Dim sProd As String
		Dim retB As Integer

		sProd = "MBMP01"

		' The file system object is created on first use and kept in the shared SysFileObj for
		' later calls.
		If SysFileObj Is Nothing Then
			SysFileObj = CreateObject("Scripting.FileSystemObject")
		End If

		' The directory is resolved once and then reused from the shared AntiPirFilePath; a value
		' already set elsewhere is left alone.
		If AntiPirFilePath = "" Then
			' only look if it is not set as a global (testing for special tests)
			' if directory is not set then get it as the WindowsTEMPDirectoyr
			If OsIsVista Then
				' When OsIsVista is set the folder comes from SafePath; if that is also blank,
				' AntiPirFilePath stays blank and the bare file name is used.
				If SafePath <> "" Then
					AntiPirFilePath = SafePath
				End If
			Else

				' Otherwise the root of the Windows drive is used: for WinDir C:\Windows,
				' GetDriveName gives C:, which then passes through SlashAdd before the file name
				' is appended.
				fs = Environ("WinDir")

				lSTR = SysFileObj.GetDriveName(fs)
				lSTR = VB6CommonM.SlashAdd(lSTR)
				AntiPirFilePath = lSTR

			End If
		End If

		' The file name is the shared prefix plus the fixed product file name; DeleteFile builds
		' the same path.
		FN = AntiPirFilePrefix & "MBMP01.sys"
		mSTR = AntiPirFilePath & FN
		' get the file if present
		If Not My.Computer.FileSystem.FileExists(mSTR) Then
			fnDebug("FFn not found (F)", 5, False, True, True, False)
		Else
			' kill it
			SetAttr(mSTR, VB.FileAttribute.Normal)
			' Attributes are reset to Normal first so a read-only file can be removed. The delete
			' runs under Resume Next so that a locked file is logged and skipped rather than sent
			' to L0.
			On Error Resume Next
			Kill(mSTR)

			Ern = Err.Number
			Erd = Err.Description

			On Error GoTo L0

			If Ern <> 0 Then
				fnDebug("Remove Old Failed " & Ern & " " & Erd & " " & mSTR, 5, False, True, True, False)

				' continue - will still not be able to load this .sys file as it is locked and will
				' not be replaced in the very near future, so hopefully, the return with be resetting things
			End If
			fnDebug("Remove Old 333 ", 5, False, True, True, False)
		End If

		' IT IS OK TO CALL THIS REGARDLESS, makes sure it is clear for good measure
		' removes the registry KEYS AND their sub keys LORVETOR\MBMP01
		fs = "Software\LORVETOR\"

		lSTR = regQuery_A_Key(HKEY_LOCAL_MACHINE, "Software\LORVETOR\" & sProd, "Control", True, Nothing)

		' The product subkey is deleted only when the parent key exists; a nonzero RegDeleteKey
		' result is logged, and the function still goes on to return True.
		If regDoes_Key_Exist(HKEY_LOCAL_MACHINE, fs) Then
			retB = RegOpenKey(lngRootKey, fs, lngKeyHandle)
			lSTR = "Software\LORVETOR\MBMP01"
			retB = RegDeleteKey(HKEY_LOCAL_MACHINE, lSTR)
			If retB <> 0 Then
				fnDebug("frmR Remove Old failed on k " & retB, 5, False, True, True, False)
			End If
		End If

		RemoveOld = True
		Exit Function
' Unexpected errors land here. Under MyTesting execution stops and retries the failing line;
' otherwise the error is logged and reported. If control comes back, the function ends with its
' default False, which callers treat as a failed removal.
L0:
		Ern = Err.Number
		Erd = Err.Description

		Msg = "Remove Old Err=" & Ern & " " & Erd

		If (True Or InStr(RegisteredOrg, "LorveTor") > 0) Then
			Msg = Msg & vbNewLine & mSTR
		End If
		If MyTesting Then
			Stop
			Resume
		End If
		fnDebug(Msg, 5, False, True, True, False)
		Msg = "Regisration Failure: " & Msg
		DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)

	End Function
	''' <summary>
	''' Opens the purchase page for the fixed product id in the default browser; ShellExecute given
	''' a URL and no verb hands it to the associated browser.
	''' </summary>
	Private Sub cmdBuy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBuy.Click

        Dim p_file, sProd As String
        Dim sErr As String

        sProd = "MBMP01"

        p_file = "https://www.LorveTor.example/zencart/BuyProduct.php?ProdID=" & sProd

        ' In QBOE mode an extra query flag is appended so the page knows the edition.
        If DoingQBOE Then p_file = p_file & "&QBOE=T"
        sErr = ""

        ' The ShellExecute result is only stored in retB and does not change what the form does.
        retB = ShellExecute(0, vbNullString, p_file, vbNullString, LorveTorPath, SW_SHOWNORMAL)

    End Sub
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click

		' Any error while closing is ignored.
		On Error Resume Next

		Me.Close()

	End Sub
	''' <summary>
	''' Checks a code typed by the user against fixed character positions and, for an accepted code,
	''' clears or re-creates the stored license before closing the form.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

		Dim cDay As Short
		Dim cemon As Short
		Dim cyear As Short
		Dim iDays As Short
		Dim iMons As Short

		Dim sKey62Coded As String
		Dim ss As String
		Dim uu As String
		Dim pxx As String
		Dim mdty As String
		Dim dled As String
		Dim sml As String
		Dim bldStr As String
		Dim pv As String
		Dim frmv As String = "0"
		Dim ProdID As New Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString(4)

		' ******************************************
		' prod id     mm       d  o  s 62 code
		' ------------------ ---- ----- --- ---- ---
		' MBMP01      LorveTor.  07 05 31  d5d LbTU OKSVx  (registration code part)
		' 12345678901234567890123456789012345678901234567890123456789
		'           1         2         3         4         5         6

		' retrieve data from the coded area of the key entered by the user
		sRegistrationCode = Trim(txtRegistrationCode.Text)

		' Position layout, counting from 1: characters 3 to 5 are a number, 6 is the action
		' letter, 7 the level, 8 the mode, 9 must be 0, 10 the form version, 11 to 14 the product
		' id, and 15 to 16 a second number. The lblHelperTest template in frmRegister_Load marks
		' the same positions.
		sKey62Coded = sRegistrationCode

		' it HAS to match what we know it is it cannot be faked
		ProdID.Value = Space(Len(ProdID.Value))

		' Characters 11 to 14 of the entered code fill the four-character product id buffer.
		Mid(ProdID.Value, 1, 1) = Mid(sKey62Coded, 11, 1)
		Mid(ProdID.Value, 2, 1) = Mid(sKey62Coded, 12, 1)
		Mid(ProdID.Value, 3, 1) = Mid(sKey62Coded, 13, 1)
		Mid(ProdID.Value, 4, 1) = Mid(sKey62Coded, 14, 1)

		bldStr = ""
		pv = "1"
		mdty = "T"

		' Characters 7, 8 and 10 carry the level, mode and form version; a shorter code keeps the
		' defaults 1, T and 0.
		If Len(sKey62Coded) >= 7 Then
			pv = Mid(sKey62Coded, 7, 1)
		End If
		If Len(sKey62Coded) >= 8 Then
			mdty = Mid(sKey62Coded, 8, 1)
		End If
		If Len(sKey62Coded) >= 10 Then
			frmv = Mid(sKey62Coded, 10, 1)
		End If

		' Characters 3 to 5 are joined and read as a number: for example 0, 4 and 5 give 45, which
		' must equal the value in xJJJ. Characters 15 and 16 give a number checked against xYY.
		iDays = Val(Mid(sKey62Coded, 3, 1) & Mid(sKey62Coded, 4, 1) & Mid(sKey62Coded, 5, 1))

		iMons = Val(Mid(sKey62Coded, 15, 1) & Mid(sKey62Coded, 16, 1))

		ss = Mid(sKey62Coded, 9, 1)

		' The code is accepted only if all conditions hold, including exactly 20 characters. A
		' rejected 62-character entry gets "Invalid Code" and anything else gets "Invalid", so the
		' two cases can be told apart.
		If Val(xJJJ.Value) <> iDays Or ProdID.Value <> "MBMP01" Or Val(xYY.Value) <> iMons Or ss <> "0" Or Len(sKey62Coded) <> 20 Then
			If Len(sKey62Coded) = 62 Then
				retB = MyMsgBox("Invalid Code", vbOKOnly, "", Nothing, Nothing)
			Else
				retB = MyMsgBox("Invalid", vbOKOnly, "", Nothing, Nothing)
			End If
		Else

			' Character 6 picks the action: D clears the stored registry keys and file, and R
			' clears them and then registers again through DoAntiPiracy.
			ss = Mid(sKey62Coded, 6, 1)

			If ss = "D" Or ss = "R" Then
				DeleteRegistry("MBMP01", False)
				DeleteFile("MBMP01", False)
			End If

			If ss = "R" Then ' it is a registration
				' this will reset the trial period if used
				iDays = DoAntiPiracy("MBMP01", mdty, frmv, pv, False, True, "", "", 0, Nothing, Nothing, "", "")
				' A negative result encodes trial days and level. For example, -10305 becomes
				' 10305, then 305 after subtracting 10000, which gives 30 days left and level 5.
				If iDays < 0 Then
					iDays = Math.Abs(iDays)
					iDays = iDays - 10000
					iTrialDaysLeft = iDays \ 10
					thisPV = iDays - (iTrialDaysLeft * 10)
					ss = " Trial Ends in " & iTrialDaysLeft & " days"
				End If
			End If

			' The form closes after any accepted code, including one whose action letter is
			' neither D nor R.
			Me.Close()
		End If

	End Sub
	''' <summary>
	''' Deletes the product's registry keys, after a Yes/No prompt unless pConfirm is False.
	''' Declining leaves the keys in place.
	''' </summary>
	Public Function DeleteRegistry(ByRef pProdID As Object, Optional ByRef pConfirm As Object = True) As Object
		' removes the registry KEYS AND their sub keys LORVETOR\<product>

		If pConfirm Then
			retB = MyMsgBox("Confirm delete Registry Keys", vbYesNo, "", Nothing, Nothing)
			If retB = vbNo Then
				Exit Function
			End If
		End If

		' The Control subkey is removed before its parent product key, because a registry key that
		' still has subkeys generally cannot be deleted directly.
		regDelete_Sub_Key(HKEY_LOCAL_MACHINE, "Software\LORVETOR\" & pProdID, "Control")
		regDelete_A_Key(HKEY_LOCAL_MACHINE, "Software", "LORVETOR\" & pProdID)

	End Function

	''' <summary>
	''' Deletes the stored .sys file at the same path RemoveOld uses. Returns True when the file is
	''' absent or was deleted, and False when the user declines the optional prompt. Kill errors are
	''' not trapped here and go to the caller.
	''' </summary>
	Function DeleteFile(ByRef pProdID As Object, Optional ByRef pConfirm As Object = False) As Boolean
		Dim mSTR As String '  full path

		mSTR = AntiPirFilePath & AntiPirFilePrefix & "MBMP01.sys"

		' get the file if present
		If My.Computer.FileSystem.FileExists(mSTR) Then
			If pConfirm Then
				retB = MyMsgBox("verify kill " & mSTR, vbYesNo, "", Nothing, Nothing)
				If retB = vbNo Then
					Exit Function
				End If
			End If
			SetAttr(mSTR, VB.FileAttribute.Normal)
			Kill(mSTR)
		End If
		DeleteFile = True
	End Function

	'  normal registration is via this button online-server request
	Private Sub cmdOnLineRegistration_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOnLineRegistration.Click

		' Runs the full online activation: requirement check, web request, then parsing of the
		' reply, with any failure reason shown in lblMsg.
		Dim msg As String

		msg = ""

		RegisterRegPage = ""
		RegisterHTMLPage = ""


		If Not CheckRequirements() Then
			Exit Sub
		Else

			' The reply is taken from RegisterRegPage rather than from the out parameters, which
			' are passed as empty literals.
			If GetWebRegistration("https://www.LorveTor.example/ZenCart/LorveTorRegistration.php", "", "", "", "") Then
				' got an answer

				fnDebug("cmd Online Regustraion Entered " & txtCompanyName.Text & "||" & txtCompanyPhone.Text & "||" & txtCompanyPostalCode.Text, 5, False, True, True, False)
				' Backslashes are stripped from the reply text before parsing, and a failure shows
				' the reason that DoRegistration returns in msg.
				If Not DoRegistration(Replace(RegisterRegPage, "\", ""), False, msg) Then
					lblMsg.Text = "Online Reg failed " & msg
				End If
			Else
				msg = "Get Web Registration Failed " & msg
				lblMsg.Text = msg
			End If
		End If

		fnDebug("Cmd Online Registration click exit " & msg, 5, False, True, True, False)

	End Sub
	''' <summary>
	''' Returns True only when a real company file is open and a company name has been entered;
	''' otherwise it shows why, and for a blank name it moves focus to that box.
	''' </summary>
	Private Function CheckRequirements() As Boolean
		If IsSampleCompany Then
			MsgBox("Activation/Registration must be done while your company file is opened. (Sample company is opened)", vbOKOnly)

		Else

			If Not pvTrial Then
			End If

			If txtCompanyName.Text = "" Then
				MsgBox("Company name required - this must be the same name as registered in our database ")
				txtCompanyName.Focus()
				Exit Function
			End If
			CheckRequirements = True
		End If

	End Function

	''' <summary>
	''' Posts the customer details to the registration page in the hidden RegWB browser and waits
	''' for the page to load. The reply body is left in RegisterRegPage and RegisterHTMLPage and
	''' copied to the out parameters. True means a page was read, not that activation succeeded;
	''' pOutReason explains a False result.
	''' </summary>
	Public Function GetWebRegistration(Optional ByVal pTheURL As String = "https://www.LorveTor.example/ZenCart/LorveTorRegistration.php" _
									   , Optional ByVal pAction As String = "", Optional ByRef pOutRegPage As String = "" _
									   , Optional ByRef pOutHTMLPage As String = "", Optional ByRef pOutReason As String = "") As Boolean

		Dim waitTime As Object
		Dim rcv As String
		Dim rcv2 As String
		Dim stime1 As Object
		Dim stime2 As Object
		Dim egap As Object
		Dim s As String
		Dim s2 As String
		Dim n As String
		Dim i As Integer
		Dim iCount As Short
		Dim ds As Object
		Dim frmv As Object
		Dim qn, zip, phone, cname, sProd, pn, olu, olo, opts As String

		On Error GoTo L2

		DidWebTimeOut = False

		RegWB.Visible = False

		' The control name and program path are read under Resume Next only for the log line that
		' follows.
		On Error Resume Next
		s = RegWB.Name
		s2 = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName
		On Error GoTo L2
		fnDebug("Get Web Reg Entered " & s & " - " & s2, 5, False, True, True, False)
		GetWebRegistration = False
		' Milliseconds to sleep on each polling pass.
		waitTime = 1000

		RegisterRegPage = ""
		RegisterHTMLPage = ""

		i = 1
		lblMsg.Text = "Going to Site"
		fnDebug("Get Web Registration Going to site ", 5, False, True, True, False)
		Me.Refresh()


		' An empty URL falls back to a different default page than the one in the optional
		' parameter.
		If pTheURL = "" Then
			pTheURL = "https://www.LorveTor.example/ZenCart/LorveTorRegister.php"
		End If
		s = ""
		' added for QBOE  support added
		' tells the server that it is QBOE string
		rcv = ""
		' Options value sent to the server; after these lines it holds OE.
		rcv = rcv & "OE"

		' At level 9 and above, or when NotUsingQB is set, a non-blank registered organization
		' replaces the company name that is sent as BaseName.
		If (thisPV >= 9 Or NotUsingQB) Then
			If RegisteredOrg <> "" Then
				QBCompanyName = RegisteredOrg
			End If
		End If
		' remove # and -- from the QuickBooks company name
		qn = Replace(Replace(QBCompanyName, "#", ""), "--", "")
		' A blank name stops the request before any network call, and pOutReason carries the
		' message.
		If qn = "" Then
			lblMsg.Text = "QuickBooks Company name cannot be blank "
			pOutReason = lblMsg.Text
			MsgBox(lblMsg.Text)
			GoTo L1
		End If

		zip = ""
		phone = ""
		' Postal code and phone are stripped of hyphens, dots, parentheses and spaces and then
		' upper-cased; for example, (555) 123-4567 becomes 5551234567.
		zip = UCase(Replace(Replace(Replace(Replace(Replace(txtCompanyPostalCode.Text, "-", ""), ".", ""), "(", ""), ")", ""), " ", ""))
		phone = UCase(Replace(Replace(Replace(Replace(Replace(txtCompanyPhone.Text, "-", ""), ".", ""), "(", ""), ")", ""), " ", ""))

		' // ========================================================
		cname = Replace(txtCompanyName.Text, "#", "")

		sProd = "MBMP01"

		cname = cname
		pn = sProd
		olu = RegisteredOwner
		olo = RegisteredOrg
		opts = rcv

		' Unless the internal check box is ticked, each field is passed through makeSecurePhp with
		' the same character set before being sent.
		If Not FormInternal.chkDontDoSpecial.Checked Then
			qn = makeSecurePhp(qn, "abcdefghijklmopqurstuvwxyz0123456780ABCDEFGHIJLMNOPQRSTUVWXYZ|-_")
			cname = makeSecurePhp(cname, "abcdefghijklmopqurstuvwxyz0123456780ABCDEFGHIJLMNOPQRSTUVWXYZ|-_")
			pn = makeSecurePhp(sProd, "abcdefghijklmopqurstuvwxyz0123456780ABCDEFGHIJLMNOPQRSTUVWXYZ|-_")
			zip = makeSecurePhp(zip, "abcdefghijklmopqurstuvwxyz0123456780ABCDEFGHIJLMNOPQRSTUVWXYZ|-_")
			olu = makeSecurePhp(olu, "abcdefghijklmopqurstuvwxyz0123456780ABCDEFGHIJLMNOPQRSTUVWXYZ|-_")
			olo = makeSecurePhp(olo, "abcdefghijklmopqurstuvwxyz0123456780ABCDEFGHIJLMNOPQRSTUVWXYZ|-_")
			phone = makeSecurePhp(phone, "abcdefghijklmopqurstuvwxyz0123456780ABCDEFGHIJLMNOPQRSTUVWXYZ|-_")
			opts = makeSecurePhp(opts, "abcdefghijklmopqurstuvwxyz0123456780ABCDEFGHIJLMNOPQRSTUVWXYZ|-_")
		End If

		' Text fields are URL-escaped before being joined into the form body.
		qn = escapeURLFld(qn)

		cname = escapeURLFld(cname)
		olu = escapeURLFld(RegisteredOwner)
		olo = escapeURLFld(RegisteredOrg)

		s = "BaseName=" & qn & "&compname=" & cname & "&prodid=" & pn
		rcv2 = ""

		n = Strings.Right(DateAndTime.Timer, 2)

		' remove a trailing comma
		If Strings.Right(rcv, 1) = "," Then
			rcv = Strings.Left(rcv, Len(rcv) - 1)
		End If

		' The finished body looks like
		' BaseName=...&compname=...&prodid=...&RegOrg=...&RegOwner=...&key=&opt=...&zip=...&phone=...,
		' with key sent empty.
		s = s & "&RegOrg=" & olo & "&RegOwner=" & olu & "&key=" & rcv2 & "&opt=" & opts & "&zip=" & zip & "&phone=" & phone
		s = CleanURL(s)
		' Header passed with the post data so the server reads the body as form fields.
		frmv = "Content-Type: application/x-www-form-urlencoded " & vbNewLine

		RegWB.Visible = True
		s2 = s & pAction
		' The body plus pAction is sent as ASCII bytes; supplying post data makes Navigate issue a
		' POST instead of a GET.
		Dim pb() As Byte = System.Text.Encoding.ASCII.GetBytes(s2)

        Dim surl As String = pTheURL
        RegWB.Navigate(surl, "", pb, frmv)
		stime1 = DateAndTime.Timer
		' Polls until the page reports Complete. Each pass sleeps and pumps messages with DoEvents
		' so the browser can load while the label shows elapsed time and status.
		Do While True
			If (RegWB.ReadyState = WebBrowserReadyState.Complete) Then
				Exit Do
			Else
				If RegWB.ReadyState = WebBrowserReadyState.Complete Then Exit Do
				If waitTime > 0 Then Sleep(waitTime)
				Application.DoEvents()
				' A browser control with no engine behind it (Mono without one) stays Uninitialized with no
				' document after Navigate: nothing will load, so there is nothing to wait for.
				If RegWB.ReadyState = WebBrowserReadyState.Uninitialized AndAlso RegWB.Document Is Nothing Then Exit Do
				' Until a DOM exists only the status is shown; once it does, a pass counter resets
				' every hundred passes.
				If RegWB.Document Is Nothing OrElse RegWB.Document.DomDocument Is Nothing Then
					fnDebug("Get Web retry it, document is nothing, status =" & RegWB.ReadyState, 5, False, True, True, False)
					lblMsg.Text = "Document was nothing, Time=" & egap & ", status=" & RegWB.ReadyState
					lblMsg.Refresh()
				Else
					ds = RegWB.Document.DomDocument

					iCount = iCount + 1
					If iCount > 100 Then
						lblMsg.Text = "Time=" & Format(egap, "##0.000") & ", status=" & RegWB.ReadyState
						lblMsg.Refresh()
						iCount = 0
					End If
				End If
			End If

			stime2 = DateAndTime.Timer
			egap = stime2 - stime1
			lblMsg.Text = "Nav Loop - Timer=" & Format(egap, "#0.00 secs") & " , Status = " & RegWB.ReadyState
			' After 120 seconds from Navigate the request is abandoned: both reply buffers are
			' emptied, DidWebTimeOut is set, and the function exits through L1 returning False.
			If egap > 120 Then
				DidWebTimeOut = True
				RegisterRegPage = ""
				RegisterHTMLPage = ""
				Msg = "Time out attempting to register "
				fnDebug(Msg, 5, False, True, True, False)
				lblMsg.Text = Replace(Msg, vbNewLine, " ")

				RegWB.Visible = False
				pOutReason = lblMsg.Text
				GoTo L1

			End If

		Loop
		Me.Refresh()



		' A missing document or body is reported through DoErrorsNoReturn, and the function
		' returns False.
		If RegWB.Document Is Nothing OrElse RegWB.Document.DomDocument Is Nothing Then

			Msg = "Get Web Document is nothing"
			pOutReason = Msg

			DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)

		Else

			If RegWB.Document.DomDocument.Body Is Nothing Then
				Msg = "Get Web Document body is nothing"
				pOutReason = Msg
				DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)

			Else

				' The body text is the reply that DoRegistration parses, and the HTML is kept as a
				' fallback.
				RegisterHTMLPage = RegWB.Document.DomDocument.Body.innerhtml
				RegisterRegPage = RegWB.Document.DomDocument.Body.innertext
				' Browser error pages are recognized by their text and reported as a connection
				' failure instead of being parsed.
				If RegisterRegPage <> "" Then
				If RegisterRegPage.Contains("The page can't be displaced") OrElse
					   RegisterRegPage.Contains("Navigation to the webpage was canceled") Then

						GetWebRegistration = False
						pOutReason = "Unable to connect to host"
						lblMsg.Text = pOutReason
						GoTo L1

					End If
				End If
				RegWB.Visible = False
				s = ""
				' When the text is empty but HTML exists, line-break tags become newlines so the
				' reply still splits into lines; for example, header<br>0,data becomes two lines.
				If Len(RegisterRegPage) = 0 Then
					If DidWebTimeOut Then
						s = " Time out"
					Else
						s = " Not a Time out"

						If RegisterHTMLPage <> "" Then
							RegisterRegPage = Replace(Replace(Replace(RegisterHTMLPage, "<br>", vbNewLine), "<BR>", vbNewLine), "<br/>", vbNewLine)
							s = s & " using HTML page "
						End If
					End If
				End If
				fnDebug("Get Web Reg exit " & Len(RegisterRegPage) & s, 5, False, True, True, False)
				pOutRegPage = RegisterRegPage
				pOutHTMLPage = RegisterHTMLPage
				GetWebRegistration = True
			End If
		End If

L1:

		fnDebug("GWR, exit " & GetWebRegistration & " " & pOutReason, 5, False, True, True, False)

		Exit Function
' Errors log their number in decimal and hex and leave through L1 with a False result. Under
' MyTesting execution stops and retries the line instead.
L2:

		Ern = Err.Number
		Erd = Err.Description

		Msg = "Get Web Registration " & Ern & " hex(" & Hex(Ern) & ") " & Erd & " " & WhereAT

		If MyTesting Then
			Stop
			Resume
		End If
		retB = 0
		Msg = "Registation Failed " & vbNewLine & Msg
		lblMsg.Text = Msg
		pOutReason = Msg
		Resume L1

	End Function
	''' <summary>
	''' Asks for confirmation and then ends the program through CloseEnd.
	''' </summary>
	Private Sub cmdQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuit.Click

		retB = MsgBox("Are you sure you want to end the program", vbYesNo)
		If retB = vbNo Then
			Exit Sub
		Else
			CloseEnd()
		End If

	End Sub
	''' <summary>
	''' Copies the shown key to the clipboard, clearing it first so that only this text remains.
	''' </summary>
	Private Sub cmdCopyKeyToClipBoard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCopyKeyToClipBoard.Click

		On Error GoTo L0
		My.Computer.Clipboard.Clear()
		My.Computer.Clipboard.SetText(lblKey62Coded.Text)
		Exit Sub
L0:
		Ern = Err.Number
		Erd = Err.Description

		Msg = "Template Query Sub Err=" & Ern & " " & Erd

		' Error 521 gets a clipboard prefix in its message; other errors stop under MyTesting and
		' are otherwise shown as they are.
		If Ern = 521 Then
			Msg = "Clipboard error " & vbNewLine & Msg
			MsgBox(Msg)
		Else
			If MyTesting Then
				Stop
				Resume
			End If
			MsgBox(Msg)
		End If


	End Sub

	''' <summary>
	''' Prepares the form's labels and caption: the shared key, a template of key positions, and the
	''' registration status.
	''' </summary>
	Private Sub frmRegister_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		Dim i As Short
		Dim j1 As Short
		Dim j2 As Short
		Dim sMsg As String

		lblCopyRight.Text = My.Application.Info.Copyright

		' The form is kept hidden while labels and captions are filled in.
		Me.Visible = False
		Me.Hide()

		RegisterRegPage = ""
		RegisterHTMLPage = ""
		lblProduct.Text = "LanviTo"

		' Shows the shared sKey62Coded. The variable of the same name inside cmdOK_Click is local,
		' so that handler does not change this label.
		lblKey62Coded.Text = sKey62Coded

		' these should match MBPMP01
		' **************************************************************************************
		' prod id     mm       d  o  s 62 code
		' ------------------ ---- ----- --- ---- ---
		' MBMP01      LorveTor.  07 05 31  d5d LbTU OKSVx  (registration code part)
		' 12345678901234567890123456789012345678901234567890123456789
		'           1         2         3         4         5         6
		sMsg = New String("."c, 62)

		Mid(sMsg, 9, 1) = "v"
		Mid(sMsg, 6, 1) = "C"
		Mid(sMsg, 7, 1) = "P"
		Mid(sMsg, 8, 1) = "T"

		Mid(sMsg, 10, 1) = "V"
		Mid(sMsg, 11, 1) = "1"
		Mid(sMsg, 12, 1) = "2"
		Mid(sMsg, 13, 1) = "3"
		Mid(sMsg, 14, 1) = "4"
		Mid(sMsg, 15, 1) = "Y"
		Mid(sMsg, 16, 1) = "y"

		Mid(sMsg, 3, 1) = "d"
		Mid(sMsg, 4, 1) = "a"
		Mid(sMsg, 5, 1) = "y"

		SetPVEnables(Me, Me.ToolTip1, "for testing", True, False, False, "internal use")

		lblHelperTest.Text = sMsg

		Me.Text = Me.Text & " LanviTo"

		' reg allowed based upon pv set in common for each product
		If pvTrial = False Then
			' A pvTrial of False means the product already counts as registered.
			lblMsg.Text = "Product is already registered"
		Else
			lblMsg.Text = ""
		End If

		lblProdID.Text = "MBMP01"

		' The company name is added to the caption only when it is not already there, so a reload
		' does not repeat it.
		If QBCompanyName <> "" Then
			If Not Me.Text.Contains(QBCompanyName) Then
				Me.Text = Me.Text & " for=" & QBCompanyName
			End If
		End If


	End Sub
	'*************************************
	Public Function DoRegistration(ByRef pS As String, Optional ByVal pCheckOnly As Boolean = False _
								   , Optional ByRef pOutReason As String = "") As Boolean

		' retuns T = OK   F = probably deemed illegal from the authorization server or internal error

		Dim pv As String

		Dim V_options As String
		Dim thisDT As String
		Dim rc As String
		Dim i As Integer
		Dim I2 As Integer
		Dim J As Integer
		Dim j1 As Integer
		Dim j2 As Integer
		Dim s As String
		Dim pvOffSet As Short
		Dim ProdIDOffSet As Short
		Dim QBMP_V_optionsOffSet As Short
		Dim end_DateOffSet As Short
		Dim Phone_DateOffSet As Short
		Dim Update_DateOffSet As Short
		Dim statusOffSet As Short
		Dim Dbasename() As String
		Dim BaseNameOffSet() As Short
		Dim ServerOE As Boolean
		Dim stcdn As String
		Dim frmv As String
		Dim qn As String
		Dim CustSTR As String
		Dim sTrial As String

		' on web storage  0 is current 1 is expired, 2 is canaled or moved, -1 is total fraud record
		On Error GoTo L2

		' Parses the two-line server reply, checks status and dates, then clears the old license
		' and calls DoAntiPiracy. Returns True only after a non-trial registration completes; with
		' pCheckOnly it only checks the reply.
		fnDebug("DOR ENtered ", 5, False, True, True, False)

		pOutReason = ""
		lblMsg.Text = ""
		s = pS

		' An empty reply fails at once, with wording that depends on whether the web wait timed
		' out.
		If pS = "" Then
			If DidWebTimeOut Then
				lblMsg.Text = "Activation Failure - server error 0 - no data returned from web services - TIMED OUT something may be blocking out request"
			Else
				lblMsg.Text = "Activation Failure - server error 0 - no data returned from web services - something may be blocking the web server reply"
			End If
			pOutReason = lblMsg.Text

			GoTo L1
		End If

		' check that we have expected traiff table value in delimited format
		If DidWebTimeOut Then
			lblMsg.Text = "Registration via web Timed out "
			pOutReason = lblMsg.Text

		End If
		' The reply must be exactly two lines, a pipe-separated header of field names and a data
		' line, so UBound must be 1. For example: pvlevel|prodid|status then 0,3|MBMP01|0.
		sAR = Split(s, vbNewLine)
		I2 = UBound(sAR)
		If I2 <> 1 Then
			lblMsg.Text = "Activation Failure - server error invalid return " & I2 & " "
			pOutReason = lblMsg.Text & pS
			fnDebug(lblMsg.Text & pS, 5, False, True, True, False)

			GoTo L1
		End If
		thisDT = sAR(0)
		'  validation that what comes from the web is indeed what is supposed to have come from the web
		If thisDT <> "" AndAlso thisDT.StartsWith("__") Then
			' A header that starts with two underscores marks an encoded reply, and both lines are
			' decoded before they are split.
			thisDT = makeInSecurePhp(thisDT)

			sAR(1) = makeInSecurePhp(sAR(1))
		End If

		Flds = Split(thisDT, "|")
		iFlds = UBound(Flds)

		ReDim Dbasename(10)
		ReDim BaseNameOffSet(10)

		' Each header name is mapped to its column. Offsets left at 0 count as absent in the
		' checks below, so a field in column 0 is treated as missing.
		For i = 0 To iFlds
			If Flds(i) = "pvlevel" Then
				pvOffSet = i
			ElseIf Flds(i) = "prodid" Then
				ProdIDOffSet = i
			ElseIf Flds(i) = "date_start" Then
				i = i
			ElseIf Flds(i) = "date_end" Then
				end_DateOffSet = i
			ElseIf Flds(i) = "PhoneEndDate" Then
				Phone_DateOffSet = i
			ElseIf Flds(i) = "UpdatesEndDate" Then
				Update_DateOffSet = i
			ElseIf Flds(i) = "status" Then
				statusOffSet = i
			ElseIf Flds(i) = "options" Then
				QBMP_V_optionsOffSet = i
			ElseIf Strings.Left(Flds(i), 8) = "BaseName" Then
				If Len(Flds(i)) > 8 Then
					j2 = Val(Mid$(Flds(i), 9)) - 1
					If j2 <= UBound(Dbasename) Then
						BaseNameOffSet(j2) = i
					End If
				Else
					BaseNameOffSet(0) = i
				End If
			End If
		Next


		' we now go to see if the web server in database validates this product or not
		s = sAR(1)
		' The data line starts with a numeric code and a comma; without a comma the function exits
		' with False and no reason.
		j1 = InStr(s, ",")
		If j1 = 0 Then GoTo L1

		j2 = Val(Strings.Left(s, j1 - 1))
		' Codes 0 to 4 go on; any other code is reported together with the raw line.
		If j2 < 0 Or j2 > 4 Then
			lblMsg.Text = "Activation Failure " & s
			fnDebug(lblMsg.Text, 5, False, True, True, False)

			pOutReason = lblMsg.Text

			GoTo L1

		End If
		' Once the code prefix is dropped, the data columns line up with the header columns; for
		' example, 0,3|MBMP01 becomes 3|MBMP01.
		s = Mid(s, j1 + 1)

		Flds = Split(s, "|")
		If QBMP_V_optionsOffSet > 0 Then V_options = Flds(QBMP_V_optionsOffSet)


		' The options column is split on commas and scanned case-insensitively for an OE entry.
		sAR2 = Split(V_options, ",")
		I2 = UBound(sAR2)
		ServerOE = False
		V_options = ""
		For J = 0 To I2
			If UCase(sAR2(J)) = "OE" Then
				ServerOE = True
				Exit For
			End If
		Next

		pv = "1"

		' A product mismatch only sets the message, and processing continues.
		If ("MBMP01" <> Flds(ProdIDOffSet)) Then
			lblMsg.Text = "Product ID MisMatch"
		End If
		' thisPV is the shared level that later indexes pvLevelsAR for the result message.
		thisPV = Val(Flds(pvOffSet))

		If statusOffSet > 0 Then

			DBStatus = Flds(statusOffSet)
			' Any status other than "0" stops activation here.
			If DBStatus <> "0" Then
				lblMsg.Text = "Registration cannot be done  - Status (" & DBStatus & ") is not current/active "
				pOutReason = pOutReason & lblMsg.Text

				GoTo L1

			End If

		End If
		If end_DateOffSet > 0 Then

			If IsDate(Flds(end_DateOffSet)) Then
				DBEndDate = CDate(Flds(end_DateOffSet))
				' A renewal date before today stops activation, while a value that is not a date
				' only adds a note to pOutReason.
				If DBEndDate < Today Then
					lblMsg.Text = "Activation cannot be done  - Past End (renewal) date (" & Flds(end_DateOffSet) & ") "
					pOutReason = pOutReason & lblMsg.Text

					GoTo L1

				End If
			Else
				pOutReason = pOutReason & "End Date not a date " & Flds(end_DateOffSet)
			End If

		End If

		If Phone_DateOffSet > 0 Then

			If IsDate(Flds(Phone_DateOffSet)) Then
				DBPhoneEndDate = CDate(Flds(Phone_DateOffSet))
				' A past support date only replaces the label text, and activation goes on.
				If DBPhoneEndDate < Today Then
					lblMsg.Text = "Email/phone support has passed (" & Flds(Phone_DateOffSet) & ") "
				End If
			Else
				pOutReason = pOutReason & "Phone End Date not a date " & Flds(Phone_DateOffSet)
			End If
		End If

		If Update_DateOffSet > 0 Then

			If IsDate(Flds(Update_DateOffSet)) Then
				DBUpdatesEndDate = CDate(Flds(Update_DateOffSet))
			Else
				pOutReason = pOutReason & "Update End Date not a date " & Flds(Update_DateOffSet)
			End If
		End If

		' The level as text, which the trial-company branch below may replace before it is passed
		' to DoAntiPiracy.
		stcdn = thisPV

		' BaseNameOffset has the license name for each pv from 0 to pvlevel
		For j1 = 0 To UBound(BaseNameOffSet)

			' Copies each license-name column into Dbasename at its slot; slots without a column
			' keep their default value.
			J = BaseNameOffSet(j1)
			If J > 0 Then

				Dbasename(j1) = Flds(J)

			End If
		Next

		' prepare the data
		If pCheckOnly Then
			' With pCheckOnly the reply is checked but nothing is removed or written, and the
			' function still returns False.
			pOutReason = "Check Only "
		Else

			' The old license is cleared before the new one is written, and a failed removal stops
			' activation.
			If Not RemoveOld("MBMP01") Then
				lblMsg.Text = "Registration failed Removing "
				pOutReason = lblMsg.Text
				GoTo L1
			End If

			If thisPV >= 9 Or NotUsingQB Then
				' At level 9 and above, or without the accounting link, slot 0 becomes the
				' registered organization prefixed with ~.
				Dbasename(0) = "~" & RegisteredOrg
			End If

			fnDebug("DOR Entering DAP ", 5, False, True, True, False)

			rc = "F"
			' Level 9 and above binds the license to the Windows registered organization, which
			' must be non-blank and pass IsWindowsRegOwnerGood.
			If thisPV >= 9 Then
				' for diamond versions you are bound to your windows registered organization
				' this helps insure you keep your code after reinstalls
				' and if using mode virtual services like azure
				If RegisteredOrg = "" Then
					lblMsg.Text = "Diamond Edition requires licensing by the Windows Registered Organization in the Windows Registry which is blank in your case. Activation failed"
					DoErrorsNoReturn(lblMsg.Text, "ERROR" & vbTab & vbTab & vbTab & lblMsg.Text, "Click YES to continue, NO to terminate", vbYesNo, 7, True, False, True, False)
					GoTo L1
				Else

					Dim reason As String = ""


					If Not IsWindowsRegOwnerGood(Nothing, reason) Then
						lblMsg.Text = "Diamond Edition requires licensing by the Windows Registered Organization in the Windows Registry which is not unique in your case (" _
							& RegisteredOrg & "). Activation failed"
						DoErrorsNoReturn(lblMsg.Text, "ERROR" & vbTab & vbTab & vbTab & lblMsg.Text, "Click YES to continue, NO to terminate", vbYesNo, 7, True, False, True, False)
						GoTo L1

					End If
				End If
			End If
			' A company name that starts with the trial marker clears the license again and
			' switches DoAntiPiracy to trial mode with a fixed level value.
			If txtCompanyName.Text.ToUpper.StartsWith("LORVETOR TRIAL") Then  ' then reset the trial period
				fnDebug("LorveTor Trial, reg remove ", 5, False, True, True, False)
				rc = "T"
				stcdn = "7"
				If Not RemoveOld("MBMP01") Then
					lblMsg.Text = "failed "
					fnDebug("LorveTor Trial, reg remove " & lblMsg.Text, 5, False, True, True, False)

				Else
					lblMsg.Text = "Trial Period Reset Done.  "
					lblMsg.Refresh()
					fnDebug(lblMsg.Text, 5, False, True, True, False)

					Sleep(2000)
					retB = MsgBox(lblMsg.Text, MsgBoxStyle.OkCancel)
				End If

			End If

			frmv = "MBMP01"

			' A negative result is decoded as in cmdOK_Click: -10305 gives 30 trial days and level
			' 5. That branch leaves the result False.
			i = DoAntiPiracy(frmv, rc, stcdn, pv, False, True, "", "", 15, Dbasename, Nothing, "", "")
			If i < 0 Then
				i = Math.Abs(i)
				i = i - 10000
				iTrialDaysLeft = i \ 10
				thisPV = i - (iTrialDaysLeft * 10)
				sTrial = " Trial Ends in " & iTrialDaysLeft & " days"
			Else

				' Quotes are removed from the company name before it is matched against the
				' customer list.
				qn = UCase(QBCompanyName)
				' the QB company file is sometimes in quotes
				qn = Replace(qn, "'", "")

				On Error Resume Next
				I2 = UBound(SecurityIncludeM.AntiPCustAR)

				Ern = Err.Number
				Erd = Err.Description

				On Error GoTo L2
				If Ern <> 0 Then
					' typically the DLLT fil ei smissing for security profiles
					lblMsg.Text = "DO registration no Array " & Ern & " " & Erd
					fnDebug(lblMsg.Text, 5, False, True, True, False)

					pOutReason = lblMsg.Text

					GoTo L1
				End If
				' The first list entry found inside the company name, after removing quotes and #
				' and upper-casing, sets the level to the list's upper bound minus 100; for
				' example, an upper bound of 105 gives 5. It also clears the trial flags.
				For J = 0 To UBound(SecurityIncludeM.AntiPCustAR)
					If SecurityIncludeM.AntiPCustAR(J) <> "" Then
						CustSTR = UCase(Replace(Replace(UCase(SecurityIncludeM.AntiPCustAR(J)), "'", ""), "#", ""))
						If InStr(qn, CustSTR) > 0 Then
							thisPV = I2 - 100 ' will adjust it upward from a former level
							pvTrial = False
							bPVItFree = False
							Exit For
						End If
					End If
				Next

				' The result of saving the entered details does not affect the outcome.
				If Not DoSaveRegistrationInfo(txtCompanyName.Text, txtCompanyPhone.Text, txtCompanyPostalCode.Text, "") Then
				End If
				' The message names the level through pvLevelsAR(thisPV), and the new license
				' takes effect after a restart.
				lblMsg.Text = "LanviTo is activated/registered as " & pvLevelsAR(thisPV) & ", restart of this program required to take effect " & lblMsg.Text
				MsgBox(lblMsg.Text)
				pvTrial = False
				DoRegistration = True
			End If
		End If 'pcheckonly
L1:
		fnDebug("DR, exit " & DoRegistration & " " & pOutReason, 5, False, True, True, False)

		Exit Function

' Errors are logged and shown on this form and the main form. An access-denied error on a path
' adds a hint about folder permissions. The function then leaves through L1 with False.
L2:
		Ern = Err.Number
		Erd = Err.Description

		Msg = "Do Registration Err=" & Ern & " " & Erd
		If MyTesting Then
			Stop
		End If
		Msg = "Activation Failure due to error. Notify LorveTor Support" & vbNewLine & Msg
		If Ern = 5 AndAlso Erd.Contains("Access to the path") Then
			Msg &= vbNewLine & vbNewLine & "The program cannot access the path c:\ProgramData please grant full access to it "
		End If
		lblMsg.Text = Replace(Msg, vbNewLine, " ")
		FormMain.lblMsg.Text = Msg
		FormMain.lblMsg.Text = lblMsg.Text
		pOutReason = Msg
		fnDebug(Msg, 5, False, True, True, False)
		Resume L1

	End Function

	''' <summary>
	''' Earlier variant of DoRegistration. It does not check status or dates, but it stops on a
	''' product mismatch, requires an OE option in QBOE mode, and passes the options to
	''' DoAntiPiracy. It returns True on both trial and full registration.
	''' </summary>
	Public Function DoRegistrationOld(ByRef pS As String, Optional ByRef pOutReason As String = "") As Boolean

		Dim rc As String
		Dim i As Integer
		Dim s As String
		Dim pv As String

		Dim V_options As String
		Dim thisDT As String
		Dim I2 As Integer
		Dim J As Integer
		Dim j1 As Integer
		Dim j2 As Integer
		Dim pvOffSet As Short
		Dim ProdIDOffSet As Short
		Dim QBMP_V_optionsOffSet As Short
		Dim Dbasename() As String
		Dim BaseNameOffSet() As Short
		Dim ServerOE As Boolean
		Dim stcdn As String
		Dim frmv As String
		Dim qn As String
		Dim sTrial As String

		On Error GoTo L2

		retB = 0

		pOutReason = ""
		s = pS
		' retuns T = OK   F = probably deemed illegal from the authorization server or internal error

		' on web storage  0 is current 1 is expired, 2 is canaled or moved, -1 is total fraud record

		If pS = "" Then
			If DidWebTimeOut Then
				lblMsg.Text = "Activation/Registration Failure - server error 0 - no data returned from web services - TIMED OUT something may be blocking out request"
			Else
				lblMsg.Text = "Activation/Registration Failure - server error 0 - no data returned from web services - something may be blocking the web server reply"
			End If
			pOutReason = lblMsg.Text

			GoTo L1
		End If

		' check that we have expected traiff table value in delimited format
		If DidWebTimeOut Then
			lblMsg.Text = "Activation/Registration via web Timed out"

		End If
		sAR = Split(s, vbNewLine)
		I2 = UBound(sAR)
		If I2 <> 1 Then
			lblMsg.Text = "Activation/Registration Failure - server error invalid return " & I2 & s
			fnDebug(lblMsg.Text & pS, 5, False, True, True, False)


			pOutReason = lblMsg.Text
			GoTo L1
		End If
		thisDT = sAR(0)
		Flds = Split(thisDT, "|")
		iFlds = UBound(Flds)

		ReDim Dbasename(10)
		ReDim BaseNameOffSet(10)

		For i = 0 To iFlds
			If Flds(i) = "pvlevel" Then
				pvOffSet = i
			ElseIf Flds(i) = "prodid" Then
				ProdIDOffSet = i
			ElseIf Flds(i) = "options" Then
				QBMP_V_optionsOffSet = i
			ElseIf Strings.Left(Flds(i), 8) = "BaseName" Then
				If Len(Flds(i)) > 8 Then
					j2 = Val(Mid$(Flds(i), 9)) - 1
					If j2 <= UBound(Dbasename) Then
						BaseNameOffSet(j2) = i
					End If
				Else
					BaseNameOffSet(0) = i
				End If
			End If
		Next


		' we now go to see if the web server in database validates this product or not
		s = sAR(1)
		j1 = InStr(s, ",")
		' Here a missing comma gives an explicit reason.
		If j1 = 0 Then
			pOutReason = "No comma - incorrect reply " & s
			GoTo L1
		End If
		j2 = Val(Strings.Left(s, j1 - 1))
		If j2 < 0 Or j2 > 4 Then
			lblMsg.Text = "Activation/Registration Failure " & s
			pOutReason = lblMsg.Text

			GoTo L1

		End If
		s = Mid(s, j1 + 1)
		Flds = Split(s, "|")

		If QBMP_V_optionsOffSet > 0 Then
			V_options = Flds(QBMP_V_optionsOffSet)
		End If

		' split csv string into array
		sAR2 = Split(V_options, ",")
		I2 = UBound(sAR2)
		ServerOE = True
		ServerOE = False
		V_options = ""
		For J = 0 To I2
			If UCase(sAR2(J)) = "OE" Then
				ServerOE = True
				Exit For
			End If
		Next

		' In QBOE mode the server's options must include OE, or activation stops.
		If DoingQBOE AndAlso Not ServerOE Then
			lblMsg.Text = "Registeration failed - server has wrong mode "
			fnDebug(lblMsg.Text & DoingQBOE & " " & ServerOE & " " & V_options, 5, False, True, True, False)
			pOutReason = lblMsg.Text
			GoTo L1
		End If
		' The option AO is expanded to OptionalAddOnMergeFIlesStrEn before it is passed to
		' DoAntiPiracy.
		If V_options = "AO" Then
			V_options = OptionalAddOnMergeFIlesStrEn
		End If
		pv = "1"
		' Unlike in DoRegistration, a product mismatch stops activation here.
		If ("MBMP01" <> Flds(ProdIDOffSet)) Then
			lblMsg.Text = "Product ID MisMatch"
			pOutReason = lblMsg.Text

			GoTo L1

		End If
		thisPV = Val(Flds(pvOffSet))

		stcdn = thisPV

		For J = 0 To UBound(BaseNameOffSet)
			I2 = BaseNameOffSet(J)

			If I2 > 0 Then
				Dbasename(J) = Flds(BaseNameOffSet(J))
			End If
		Next

		' The old license must be cleared before the new one is written.
		If RemoveOld("MBMP01") = False Then
			lblMsg.Text = "Activation/Registration failed Removing "

			pOutReason = lblMsg.Text

			GoTo L1

		End If


		fnDebug("DOR Entering DAP ", 5, False, True, True, False)

		rc = "F"
		' trial stuff
		If txtCompanyName.Text.ToUpper.StartsWith("LORVETOR TRIAL") Then  ' then reset the trial period
			fnDebug("LorveTor Trial, reg remove ", 5, False, True, True, False)
			rc = "T"
			stcdn = "7"
			If Not RemoveOld("MBMP01") Then
				lblMsg.Text = "failed "
				fnDebug("LorveTor Trial, reg remove " & lblMsg.Text, 5, False, True, True, False)

			Else
				lblMsg.Text = "Trial Period Reset Done.  "
				lblMsg.Refresh()
				fnDebug(lblMsg.Text, 5, False, True, True, False)
				Sleep(2000)
				retB = MsgBox(lblMsg.Text, MsgBoxStyle.OkCancel)
			End If

		End If

		frmv = "MBMP01"

		' Unlike in DoRegistration, the server options are passed on to DoAntiPiracy.
		i = DoAntiPiracy(frmv, rc, stcdn, pv, False, True, "", "", 15, Dbasename, Nothing, V_options, "")
		If i < 0 Then
			i = Math.Abs(i)
			i = i - 10000
			iTrialDaysLeft = i \ 10
			thisPV = i - (iTrialDaysLeft * 10)
			sTrial = " Trial Ends in " & iTrialDaysLeft & " days"
		Else

			qn = UCase(QBCompanyName)

			On Error Resume Next
			I2 = UBound(SecurityIncludeM.AntiPCustAR)

			Ern = Err.Number
			Erd = Err.Description

			On Error GoTo L2
			If Ern <> 0 Then
				' typically the DLLT fil ei smissing for security profiles
				lblMsg.Text = "DO registration no Array " & Ern & " " & Erd

				pOutReason = lblMsg.Text

				GoTo L1
			End If
			For J = 0 To UBound(SecurityIncludeM.AntiPCustAR)
				If SecurityIncludeM.AntiPCustAR(J) <> "" Then
					' Matching here upper-cases both sides but does not strip quotes or # as
					' DoRegistration does.
					If InStr(qn, UCase(SecurityIncludeM.AntiPCustAR(J))) > 0 Then
						thisPV = I2 - 100 ' will adjust it upward from a former level
						pvTrial = False
						bPVItFree = False
						Exit For
					End If
				End If
			Next

			If Not DoSaveRegistrationInfo(txtCompanyName.Text, txtCompanyPhone.Text, txtCompanyPostalCode.Text, pOutReason) Then
			End If
			lblMsg.Text = "LanviTo is registered as " & pvLevelsAR(thisPV) & ", restart may be required for complete functionality."
			pvTrial = False
		End If
		' Reached by both the trial and the full branches, so any path that gets this far returns
		' True.
		DoRegistrationOld = True
L1:
		fnDebug("Do Registration exit " & DoRegistrationOld & " " & pOutReason, 5, False, True, True, False)

		Exit Function

' Errors stop and retry under MyTesting. Otherwise the message goes to the label and the reason,
' and the function leaves through L1 with False.
L2:
		Ern = Err.Number
		Erd = Err.Description

		Msg = "Do Registration Err=" & Ern & " " & Erd
		If MyTesting Then
			Stop
			Resume
		End If
		Msg = "Activation/Registration Failure due to error. Notify LorveTor Support" & vbNewLine & Msg
		lblMsg.Text = Msg

		pOutReason = lblMsg.Text
		Resume L1
	End Function

End Class
