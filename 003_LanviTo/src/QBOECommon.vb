' Keeps a registry-backed list of QBOE company connections and lets the main form switch between
' them. Each company has a name, a connection ticket and an installation ID, stored as named
' values under a per-application key. GetQBConnTktFromRegistry scans those values into the shared
' QBOECompRegistryAR and QBCompanySelectedFromFormAR arrays. DoQBOEMultiCompanySetup then fills
' frmMain.cboCompanyCurr from them and opens or switches the session. A switch always closes the
' QB session first, then copies the chosen company's named values over the unnamed ConnTkt and
' InstallationID values with SwapQBOERegistryEntries, then reopens. Failures go to
' DoErrorsNoReturn, or stop in the debugger when MyTesting is set.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Exception
Imports System.Math
Imports System.Reflection
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Interop.QBFC16
Module QBOECommon

	Public Const QBOEKeyCon As String = "Software\Intuit\QBOEQBXMLRP\"
	Public Const QBOEKeyInstallIDCon As String = "InstallationID"
	Public Const QBOEKeyConnTktCon As String = "ConnTkt"

	''' <summary>
	''' Filled by RegistryScan. Each entry is parsed as the value name, a tab, then the ticket, e.g.
	''' "ConnTktShop1" &amp; vbTab &amp; "T9" gives company "Shop1" and ticket "T9".
	''' </summary>
	Public QBOEConnectionsAR() As String
	Public QBCOECurrNdx As Integer

	Public QBOECurrentName As String
	Public QBOECurrentConnTkt As String
	Public QBOECurrentInstallId As String

	Public QBOECurrentNdx As Integer
	Public ThisQBOECompRegNdx As Integer

	''' <summary>
	''' Row is one of the ...EN constants below (0 name, 1 ticket, 2 install ID) and column is the
	''' company, so loops run to UBound(..., 2).
	''' </summary>
	Public QBOECompRegistryAR(,) As String
	Public Const QBOECompNameEN As Short = 0
	Public Const QBOECompConnEN As Short = 1
	Public Const QBOECompInstallEn As Short = 2

	''' <summary>
	''' Returns the result of the swap, or False after an error has been reported.
	''' </summary>
	Public Function DoQBOEChangeCompany(ByVal pCompany As String) As Boolean
		'open the selected company
		On Error GoTo ErrorHandler
		Dim bOK As Boolean
		'if cbo is tripped this will be the company selected
		qbCommon.QBClose()
		' With pTo empty, the target is the plain ConnTkt/InstallationID values, so pCompany
		' becomes the one used on the next open.
		bOK = SwapQBOERegistryEntries("LanviTo", "", pCompany, True, True)

		DoQBOEChangeCompany = bOK
		Exit Function
ErrorHandler:
		Ern = Err.Number
		Erd = Err.Description
		Msg = "Do QBOE Change Company Err=" & Ern & " " & Erd
		If MyTesting Then Stop : Resume
		DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
		Return DoQBOEChangeCompany
	End Function
	Public Function DoQBOEMultiCompanySetup() As Boolean
		On Error GoTo PROC_ERR
		' Reset so a Yes/Cancel answer from an earlier call cannot leak into the branches below.
		retB = 0
		Dim Startupcompany As Integer
		Dim myQBCompanyReg As String
		Dim SK As String
		Dim fm As frmMain = frmMain
		Dim cnt As Short, ndx As Short

		SK = ""
		cAppName = "LanviTo"
		' Any negative marker means no registry column has been matched to the combo text yet.
		ThisQBOECompRegNdx = -1110
		' The unnamed ConnTkt value is the ticket currently in use; it is matched against the
		' scanned list below to find which company it belongs to.
		QBOECurrentConnTkt = RegistryStuff.regQuery_A_Key(HKEY_CURRENT_USER, QBOEKeyCon & cAppName, QBOEKeyConnTktCon, False, Nothing)
		'get companies and list them, select current, if no current select none
		cnt = fm.cboCompanyCurr.Items.Count
		myQBCompanyReg = QBOEKeyCon & cAppName
		' Startupcompany receives how many named companies were kept by the scan.
		If GetQBConnTktFromRegistry(QBOEKeyConnTktCon, myQBCompanyReg, Startupcompany) = False Then Exit Function
		QBOECurrentName = QBCompanyName
		QBOECurrentNdx = -332
		' An empty current ticket leaves QBOECurrentNdx negative and the name as QBCompanyName.
		If QBOECurrentConnTkt <> "" Then
			For ndx = 0 To UBound(QBOECompRegistryAR, 2)
				If QBOECurrentConnTkt = QBOECompRegistryAR(QBOECompConnEN, ndx) Then
					QBOECurrentNdx = ndx
					QBOECurrentName = QBOECompRegistryAR(QBOECompNameEN, ndx)
					Exit For
				End If
			Next ndx
		End If
		'populate cbo
		fm.cboCompanyCurr.Items.Clear()
		' The blank first entry shifts every combo index by one relative to the array, e.g. array
		' column 2 is combo item 3.
		fm.cboCompanyCurr.Items.Add("")
		For ndx = 0 To UBound(QBOECompRegistryAR, 2) 'get the company names
			If QBOECompRegistryAR(QBOECompNameEN, ndx) <> "" Then fm.cboCompanyCurr.Items.Add(QBOECompRegistryAR(QBOECompNameEN, ndx)) 'add the company to the combo
		Next ndx
		If QBOECurrentNdx > -1 And QBOECurrentNdx + 1 <= (fm.cboCompanyCurr.Items.Count - 1) Then fm.cboCompanyCurr.SelectedIndex = QBOECurrentNdx + 1
		' With two or more companies the user is asked. Yes returns True and keeps the current
		' company, Cancel returns False, and No falls through to switching.
		If Startupcompany > 1 Then
			If QBOECurrentName <> "" Then
				Msg = "Current company is " & QBOECurrentName & vbCrLf & "continue with this company?"
				retB = MsgBox(Msg, vbYesNoCancel)
				If retB = vbYes Then
					DoQBOEMultiCompanySetup = True
					Exit Function
				Else
					If retB = vbCancel Then
						Exit Function
					End If
				End If
			End If
		Else
			' A single company is forced into the combo and shown. Then the next check exits with
			' False because no switching applies.
			If Startupcompany = 1 Then 'only one company in list
				If Not fm.cboCompanyCurr.Items.Contains(QBOECompRegistryAR(QBOECompNameEN, 0)) Then fm.cboCompanyCurr.Items.Add(QBOECompRegistryAR(QBOECompNameEN, 0))
				fm.cboCompanyCurr.Text = QBOECompRegistryAR(QBOECompNameEN, 0)
			End If
		End If
		If Startupcompany < 2 Then Exit Function
		Cursor.Current = Cursors.Default
		' No company picked on the form: the last-opened company is reopened and the combo
		' selection follows whichever name QBOpen reports. The function returns False on this
		' path.
		If QBCompanySelectedFromForm = "" Then
			If retB = vbCancel Then
				qbCommon.QBClose()
			Else
				If retB = vbYes Then
					fm.lblMsg.Text = "No Company Selected - Last opened company will be used "
					fm.lblMsg.Refresh()
				Else
					If retB = vbAbort Then
						qbCommon.QBClose()
						fm.lblMsg.Text = "Different Company to be opened "
						fm.lblMsg.Refresh()
					End If
				End If
				If QBOpen("", ENOpenMode.omDontCare, "", "") Then
					For ndx = 0 To fm.cboCompanyCurr.Items.Count - 1
						If QBCompanyName = GetItemString(fm.cboCompanyCurr, ndx) Then
							fm.cboCompanyCurr.SelectedIndex = ndx
							Exit Function
						End If
					Next ndx
				End If
			End If
		Else
			Cursor.Current = Cursors.WaitCursor
			'first must switch, index qbcompany by company name
			For ndx = 0 To Startupcompany
				If ndx > UBound(QBOECompRegistryAR, 2) Then Exit For
				If QBCompanySelectedFromForm = QBOECompRegistryAR(QBOECompNameEN, ndx) Then GoTo GotQBCompanyNm
			Next ndx
			Exit Function
' The session must be closed before the registry values are swapped and QBOpen is called again.
GotQBCompanyNm:
			'get connticket from list to use as the current CompanyConnTkt
			qbCommon.QBClose()
			SwapQBOERegistryEntries("LanviTo", "", QBCompanySelectedFromForm, True, True)
			fm.cboCompanyCurr.Text = QBCompanySelectedFromForm
			QBOpen("", ENOpenMode.omDontCare, "", "")
			' The opened company's name must equal the requested one. Otherwise the error is
			' reported, retB is set to -9000 and the function returns False before QBInit runs.
			If QBCompanySelectedFromForm <> QBCompanyName Then
				If MyTesting Then Stop
				Msg = "Different Company Name opened=" & QBCompanyName & " expected= " & QBCompanySelectedFromForm
				DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
				retB = -9000
				Exit Function
			End If

			' Reinitialise only after the right company is confirmed, then show its name in the
			' caption.
			fm.QBInit()
			frmMain.Text = MainCaptionB4Company & QBCompanyName
			DoQBOEMultiCompanySetup = True
			Exit Function
		End If
		Exit Function
PROC_ERR:
		Ern = Err.Number
		Erd = Err.Description
		Msg = "Fill QBOE Comp Reg Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException().StackTrace
		If MyTesting Then Stop : Resume
		DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
		Return DoQBOEMultiCompanySetup
	End Function
	Public Function GetQBConnTktFromRegistry(Optional ByRef pSearch As String = QBOEKeyConnTktCon, Optional ByRef pSubKey As String = "", Optional ByRef pOutCompsCnt As Integer = -4) As Boolean
		On Error GoTo ErrorHandler
		Dim Comps As Integer
		Dim CompName As String
		Dim sK As Integer
		Dim i As Short
		Dim sKeys As String
		Dim x As String
		Dim ConnTkt As String
		Dim cCnt As Integer
		Dim KeysNotUsed As String

		QBCOECurrNdx = -4
		Dim QBCmpnyCount As Short

		cCnt = 0
		x = pSubKey
		' Empty pSubKey falls back to the application name.
		If x = "" Then x = cAppName
		If x = "" And MyTesting = True Then x = "Software\Intuit\QBOEQBXMLRP\" & "\" & "LorveTor's TransImporter2011OE"
		' The returned sK is used as an inclusive upper index into QBOEConnectionsAR, not as a
		' count.
		sK = RegistryStuff.RegistryScan(pSearch, QBOEConnectionsAR, -2147483647, x, Nothing, False, "P", True, "", KeysNotUsed)

		' Both arrays are given one empty column first, so they exist even when the scan finds
		' nothing.
		ReDim QBOECompRegistryAR(2, 0)
		ReDim QBCompanySelectedFromFormAR(0)
		If sK > 0 Then
			ReDim QBOECompRegistryAR(2, sK)
			ReDim QBCompanySelectedFromFormAR(sK)
			For Comps = 0 To sK
				sKeys = "" : ConnTkt = ""
				' Strips the leading value-name prefix (Len of "ConnTkt") so only the company
				' name, tab and ticket remain.
				CompName = Mid(QBOEConnectionsAR(Comps), Len(QBOEKeyConnTktCon) + 1)
				i = InStr(CompName, vbTab)
				If i > 0 Then
					ConnTkt = Trim(Mid(CompName, i + 1))
					sKeys = Trim(Left(CompName, i - 1))
				End If
				' Entries with no tab or an empty name are skipped, and cCnt packs kept entries
				' into consecutive columns. The install-ID row is not filled here.
				If sKeys <> "" Then
					QBOECompRegistryAR(QBOECompNameEN, cCnt) = sKeys
					QBCompanySelectedFromFormAR(cCnt) = sKeys
					QBOECompRegistryAR(QBOECompConnEN, cCnt) = ConnTkt
					cCnt = cCnt + 1
				End If
			Next Comps
		End If
		QBCmpnyCount = cCnt
		' Trims to the kept count but never below one column, so UBound stays at least 0 for
		' callers. For example, sK = 3 with one entry lacking a tab keeps columns 0 to 2.
		If QBCmpnyCount < 1 Then QBCmpnyCount = 1
		ReDim Preserve QBOECompRegistryAR(2, QBCmpnyCount - 1)
		ReDim Preserve QBCompanySelectedFromFormAR(QBCmpnyCount - 1)
		pOutCompsCnt = cCnt
		GetQBConnTktFromRegistry = True

		Exit Function

ErrorHandler:
		Ern = Err.Number
		Erd = Err.Description
		Msg = "QBINIT Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException().StackTrace
		If MyTesting Then Stop : Resume
		DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
		Return GetQBConnTktFromRegistry
	End Function
	''' <summary>
	''' Compares case-insensitively against both the name row and the ticket row of every column. It
	''' returns the first matching column, -333 when both arguments are empty, or -222 when nothing
	''' matches.
	''' </summary>
	Public Function GetCurrentQBOECompNdx(Optional ByRef pCompanyName As Object = "", Optional ByRef pConn As Object = "") As Short
		On Error GoTo ErrorHandler
		GetCurrentQBOECompNdx = -222
		Dim myN As Short
		Dim CmpNm As String
		Dim tQBOECmpNm As String
		Dim tTheName As String
		tTheName = UCase(pCompanyName)
		' The connection argument is only used when no company name is given.
		If tTheName = "" Then tTheName = UCase(pConn)
		If tTheName = "" Then GetCurrentQBOECompNdx = -333 : Exit Function
		For myN = 0 To UBound(QBOECompRegistryAR, 2)
			tQBOECmpNm = UCase(QBOECompRegistryAR(QBOECompNameEN, myN))
			CmpNm = UCase(QBOECompRegistryAR(QBOECompConnEN, myN))
			If (tQBOECmpNm <> "" And tTheName = tQBOECmpNm) Or (CmpNm <> "" And tTheName = CmpNm) Then GetCurrentQBOECompNdx = myN : Exit Function
		Next myN
		Exit Function

ErrorHandler:
		Ern = Err.Number
		Erd = Err.Description
		Msg = "GetCurrentQBOECompNdx Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException().StackTrace
		If MyTesting Then Stop : Resume
		Return GetCurrentQBOECompNdx
	End Function
	''' <summary>
	''' Rebuilds the array from the combo items instead of from a scan. It reads each item's
	''' ConnTkt&lt;name&gt; and InstallationID&lt;name&gt; values, so the blank first item maps to
	''' the unnamed current values.
	''' </summary>
	Public Function FillQBOECompReg(ByRef pOutTheCurrentCompConnTkt As Object) As Boolean
		On Error GoTo ErrorHandler
		'fill QBOECompRegistry - company name , conntkt, install id
		Dim Nm As Integer
		Dim tComp As String
		With frmMain
			Nm = .cboCompanyCurr.Items.Count
			' Sized Count + 1 columns, one more than the combo needs; the extra last column stays
			' empty.
			ReDim QBOECompRegistryAR(2, Nm)
			pOutTheCurrentCompConnTkt = ""
			For Nm = 0 To .cboCompanyCurr.Items.Count - 1
				If Nm > UBound(QBOECompRegistryAR, 2) Then Exit For
				tComp = GetItemString(.cboCompanyCurr, Nm)
				QBOECompRegistryAR(QBOECompNameEN, Nm) = tComp
				QBOECompRegistryAR(QBOECompConnEN, Nm) = regQuery_A_Key(HKEY_CURRENT_USER, QBOEKeyCon & cAppName, QBOEKeyConnTktCon & tComp, False, Nothing)
				QBOECompRegistryAR(QBOECompInstallEn, Nm) = regQuery_A_Key(HKEY_CURRENT_USER, QBOEKeyCon & cAppName, QBOEKeyInstallIDCon & tComp, False, Nothing)
				' The combo's current text selects which ticket is returned through the ByRef
				' argument and sets ThisQBOECompRegNdx.
				If tComp = .cboCompanyCurr.Text Then pOutTheCurrentCompConnTkt = QBOECompRegistryAR(QBOECompConnEN, Nm) : ThisQBOECompRegNdx = Nm
			Next Nm
		End With
		FillQBOECompReg = True
		Exit Function
ErrorHandler:
		Ern = Err.Number
		Erd = Err.Description
		Msg = "Fill QBOE Comp Reg Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException().StackTrace
		If MyTesting Then Stop : Resume
		DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
		Return (FillQBOECompReg)
	End Function
	''' <summary>
	''' Copies the pFrom company's ticket and install ID onto the pTo names. It returns True after
	''' running even if nothing was written, and returns False only after an error.
	''' </summary>
	Public Function SwapQBOERegistryEntries(Optional ByRef pApp As String = "", Optional ByRef pTo As String = "", Optional ByRef pFrom As String = "", Optional ByRef pDoCBO As Boolean = True, Optional ByRef pAsk As Boolean = True) As Boolean
		On Error GoTo ErrorHandler
		Dim TTK As String
		Dim FTK As String
		Dim TTKL As Integer
		Dim FTKL As Integer
		Dim TIID As String
		Dim FIID As String
		Dim Ndx As Short
		Dim Sender As String
		Dim bok As Integer, ibok As Integer, LL As Integer, LLL As Integer

		bok = -999
		ibok = -999
		LL = -999
		LLL = -999
		Sender = ""
		' If a company is open and its name is not yet in the combo (compared case-insensitively),
		' it is added and selected when pDoCBO is True.
		If QBOpened = True Then Sender = UCase(Trim(QBCompanyName))
		If Sender <> "" Then    'make sure new comp is in cbo
			For Ndx = 0 To frmMain.cboCompanyCurr.Items.Count - 1
				If Sender = UCase(GetItemString(frmMain.cboCompanyCurr, Ndx)) And Sender <> "" Then GoTo SkipAddToCOCBO
			Next Ndx
			If pDoCBO = True Then
				frmMain.cboCompanyCurr.Items.Add(QBCompanyName)
				frmMain.cboCompanyCurr.Text = QBCompanyName
			End If
		End If
SkipAddToCOCBO:
		Sender = QBOEKeyConnTktCon & pTo

		TTK = regQuery_A_Key(HKEY_CURRENT_USER, QBOEKeyCon & cAppName, Sender, False, bok) 'check if the reg of companies connTkt exist
		Sender = QBOEKeyConnTktCon & pFrom
		FTK = regQuery_A_Key(HKEY_CURRENT_USER, QBOEKeyCon & cAppName, Sender, False, ibok)
		' Nothing is written when both tickets already match, including when both are missing.
		If TTK <> FTK Then
			Sender = QBOEKeyInstallIDCon & pTo
			TIID = regQuery_A_Key(HKEY_CURRENT_USER, QBOEKeyCon & cAppName, Sender, False, LL)    'check if the reg of companies install id exist
			Sender = QBOEKeyInstallIDCon & pFrom
			FIID = regQuery_A_Key(HKEY_CURRENT_USER, QBOEKeyCon & cAppName, Sender, False, LLL)
			If TTK = "" Then bok = -999
			If FTK = "" Then ibok = -999
			If TIID = "" Then LL = -999
			If FIID = "" Then LLL = -999
			' TTKL takes the status from reading the source install ID, or 1 if that read found
			' nothing. It is then passed as the value type when the install ID is copied.
			TTKL = LLL
			If TTKL = -999 Then LL = LL
			If TTKL = -999 Then TTKL = 1

			FTKL = ibok
			If FTKL = -999 Then bok = bok
			If FTKL = -999 Then FTKL = 3

			L1 = 0 : L2 = 0 : L3 = 0 : L4 = 0
			If True = True Or pTo <> "" Then
				' The ticket is written with type 3 and only when the source value exists, so a
				' missing source never blanks the target.
				If FTK <> "" Then L1 = regCreate_Key_Value(HKEY_CURRENT_USER, QBOEKeyCon & cAppName, QBOEKeyConnTktCon & pTo, FTK, 3)    'write the registry (create key and ) value
				If FIID <> "" Then L3 = regCreate_Key_Value(HKEY_CURRENT_USER, QBOEKeyCon & cAppName, QBOEKeyInstallIDCon & pTo, FIID, TTKL)    'write the registry (create key and ) value 1=regstring
			End If
			If (1 = 0 And pFrom <> "") Then
				If TTK <> "" Then L2 = regCreate_Key_Value(HKEY_CURRENT_USER, QBOEKeyCon & cAppName, QBOEKeyConnTktCon & pFrom, TTK, 3)    'write the registry (create key and ) value
				If TIID <> "" Then L4 = regCreate_Key_Value(HKEY_CURRENT_USER, QBOEKeyCon & cAppName, QBOEKeyInstallIDCon & pFrom, TIID, TTKL)    'write the registry (create key and ) value 1=regstring
			End If
			' L accumulates the status codes returned by the writes made above.
			L = L1 + L2 + L3 + L4
		End If
		SwapQBOERegistryEntries = True
		Exit Function

ErrorHandler:
		Ern = Err.Number
		Erd = Err.Description

		Msg = "Swap QBOE Registry Entries Err=" & Ern & " Hex(" & Hex(Ern) & ") " & Erd
		If MyTesting Then Stop : Exit Function : Resume

		Msg = "A problem has prevented this Credit Memo from being applied " & Msg
		DoErrorsNoReturnStdCancel(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", vbYesNoCancel, 7, False, False, True, 1, True)

		Exit Function

	End Function
	''' <summary>
	''' Loads the HKEY_LOCAL_MACHINE appLogin, appID, ticket and installation ID into shared
	''' globals. The debug log records only the ticket's length.
	''' </summary>
	Public Function GetqbOERegistryEntries(ByRef pApp As Object)
		On Error GoTo ErrorHandler
		Dim TktInfo As String
		fnDebug("Get qbOE Registry Entries " & pApp, 5, False, True, True, False)
		RegistryAppLogin = regQuery_A_Key(HKEY_LOCAL_MACHINE, QBOEKeyCon & pApp, "appLogin", True, Nothing)    'get appLogin
		RegistryAppID = regQuery_A_Key(HKEY_LOCAL_MACHINE, QBOEKeyCon & pApp, "appID", True, Nothing)    'get appID
		RegistryConnTkt = regQuery_A_Key(HKEY_LOCAL_MACHINE, QBOEKeyCon & pApp, QBOEKeyConnTktCon, False, Nothing)    'get ConnTkt
		RegistryInstallationID = regQuery_A_Key(HKEY_LOCAL_MACHINE, QBOEKeyCon & pApp, QBOEKeyInstallIDCon, True, Nothing)
		TktInfo = ""
		If Len(RegistryConnTkt) > 0 Then
			TktInfo = "len=" & Len(RegistryConnTkt)
		End If
		fnDebug("Get qbOE Registry Exit " & RegistryAppLogin & "," & RegistryAppID & "," & TktInfo & "," & RegistryInstallationID, 5, False, True, True, False)
		Exit Function
ErrorHandler:
		Ern = Err.Number
		Erd = Err.Description
		Msg = "Get qbOE Registry Entries Err=" & Ern & " " & Erd
		If MyTesting Then Stop : Resume
		DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
		Exit Function
	End Function
	''' <summary>
	''' Deletes the application key under both HKEY_CURRENT_USER and HKEY_LOCAL_MACHINE. It returns
	''' False if either delete fails, showing a message for each failure.
	''' </summary>
	Public Function DeleteqbOERegistryEntries(ByRef pAppName As String) As Boolean
		Dim Ndx As Integer, N As Integer, L As Integer
		Dim x As String
		Dim Appname As String = pAppName

		fnDebug("Delete qbOE Registry Entries Entered " & pAppName, 5, False, True, True, False)

		DeleteqbOERegistryEntries = True
		If regDelete_A_Key(HKEY_CURRENT_USER, QBOEKeyCon, pAppName) = False Then MsgBox("Failed to delete requested HKEY_CURRENT_USER key!", MsgBoxStyle.Exclamation, "Registry Key Delete") : DeleteqbOERegistryEntries = False
		If regDelete_A_Key(HKEY_LOCAL_MACHINE, QBOEKeyCon, pAppName) = False Then MsgBox("Failed to delete requested HKEY_LOCAL_MACHINE key!    ", MsgBoxStyle.Exclamation, "Registry Key Delete") : DeleteqbOERegistryEntries = False
		fnDebug("Delete qbOE Registry Entries Exit ", 5, False, True, True, False)
		Exit Function
	End Function
	''' <summary>
	''' Removes one named entry, ConnTkt by default, under the application key in HKEY_CURRENT_USER
	''' only, and shows a message when that fails.
	''' </summary>
	Public Function DeleteThisqbOERegistryEntries(ByRef pAppName As String, Optional ByRef pKeyName As String = QBOEKeyConnTktCon) As Boolean
		Dim Ndx As Integer, N As Integer, L As Integer
		Dim x As String
		Dim pName As String
		Dim Appname As String
		Dim CallingMethod As String = "Delete This qbOE Registry Entries "

		pName = pKeyName
		Appname = pAppName

		fnDebug("Delete This qbOE Registry Entries Entered " & Appname & " " & pName, 5, False, True, True, False)

		If Not regDelete_Sub_Key(HKEY_CURRENT_USER, QBOEKeyCon & Appname, pName) Then MsgBox("Failed to delete requested HKEY_CURRENT_USER key " & pName, MsgBoxStyle.Exclamation, "Registry Key Delete")
		fnDebug("Delete This qbOE Registry Entries Exit ", 5, False, True, True, False)
		Exit Function
	End Function
	''' <summary>
	''' Creates the HKEY_LOCAL_MACHINE application key with empty appID and appLogin strings. It
	''' returns True, or False after an error.
	''' </summary>
	Public Function AddqbOERegistryEntries() As Boolean
		On Error GoTo ErrorHandler
		Dim L As String

		fnDebug("Add qbOE Registry Entries Entered", 5, False, True, True, False)

		L = regCreate_A_Key(HKEY_LOCAL_MACHINE, QBOEKeyCon & cAppName)
		regCreate_Key_Value(HKEY_LOCAL_MACHINE, QBOEKeyCon & cAppName, "appID", "", REG_SZ)
		regCreate_Key_Value(HKEY_LOCAL_MACHINE, QBOEKeyCon & cAppName, "appLogin", "", REG_SZ)

		fnDebug("Add qbOE Registry Entries Exit", 5, False, True, True, False)
		Return True
ErrorHandler:
		Ern = Err.Number
		Erd = Err.Description
		Msg = "Add QBOE Registry Entries Failed " & Ern & " " & Erd
		If MyTesting Then Stop : Resume
		DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
		Exit Function
	End Function
	''' <summary>
	''' Drops trailing "0" tokens but always keeps the first token. For example, "AB 12 0 0" becomes
	''' "AB 12" and "0 0" becomes "0". Blank input is returned as given, untrimmed.
	''' </summary>
	Public Function QBOEConnTktTrim(ByRef pS As String) As String
		On Error GoTo ErrorHandler
		Dim i As Integer
		Dim T As String
		Dim S As String

		S = pS
		T = Trim(pS)
		If T = "" Then GoTo Exit_ErrorHandler
		sAR = Split(T, " ")
		sarCnt = UBound(sAR, 1)
		' Walks backward and stops at the first token that is not "0", so zeros inside the ticket
		' are kept.
		For i = sarCnt To 1 Step -1
			If sAR(i) <> "0" Then Exit For
			sAR(i) = ""
		Next
		' Blanked tokens leave trailing spaces after Join; the final Trim removes them.
		S = Trim(Join(sAR, " "))
Exit_ErrorHandler:
		QBOEConnTktTrim = S
		Exit Function
ErrorHandler:
		Ern = Err.Number
		Erd = Err.Description
		Msg = "QBOE Conn Tkt Trim Reg " & Ern & " " & Erd
		If MyTesting Then Stop : Resume
		DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
		Resume Exit_ErrorHandler
	End Function
End Module
