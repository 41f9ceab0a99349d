' Decides the edition and trial status this form runs under, and maps location IDs into invoice
' custom fields. SetUpAndDOAntiPiracy opens the accounting company file, then applies trial
' results, registered-customer name matching and an optional edition picker to the shared thisPV
' and pvTrial values. Its control flow relies on GoTo labels, so several paths skip the success
' assignment and return False. DoInvoiceCustomFieldsB4 either writes one value straight into an
' IInvoiceAdd or queues "name|value" pairs in CFDataAR for later processing.
Imports System.IO
Imports System.Xml.XPath
Imports DevDefined
Imports Intuit
Imports Interop.QBFC16
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports OSfmGPMain
Imports QBPOSAPIDataDT
Imports RestSharp

Partial Public Class frmMain
	Inherits Form

	''' <summary>
	''' Paired with cboColCFCust by index: entry N holds the target field for the column named in
	''' cboColCFCust entry N.
	''' </summary>
	Public cboCFCust As List(Of ComboBox)
	Public cboColCFCust As List(Of ComboBox)

	Public Function SetUpAndDOAntiPiracy(Optional ByRef pOutReason As String = "") As Boolean

		Dim CheckQBFid As Boolean = False
		pOutReason = ""

		Try
			If FormSettingsBase.chkUnattendedModeEnable.Checked Then

				Dim QBFn As String
				QBFn = FormSettingsBase.txtQBFFn.Text
				Dim rspB As Boolean
				' Repeats until QBOpen succeeds. After a missing file or a failed open, the path
				' is cleared so the next attempt passes an empty file name.
				Do
					If Not My.Computer.FileSystem.FileExists(QBFn) Then
						Msg = "QuickBooks Company file not found " & QBFn
						DoErrorsNoReturn(Msg, "ERROR" & vbTab & QBFn, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
						QBFn = ""
					End If
					rspB = QBOpen("", ENOpenMode.omDontCare, QBFn, "")
					If Not rspB Then
						cmdGo.Enabled = False
						filInput.Enabled = False
						lblMsg.Text = AccntAP & " could not be opened -  "
						QBFn = ""
					End If
				Loop Until rspB
			Else

				lblMsgCurr.Text = "opening " & AccntAP
				lblMsgCurr.Refresh()

				' A failed open jumps past all licensing logic, so the function returns False
				' without setting thisPV.
				If QBOpen("", ENOpenMode.omDontCare, "", "") = True Then
					lblMsgCurr.Text = AccntAP & "Opened, Company=" & QBCompanyName
					lblMsgCurr.Refresh()

				Else
					GoTo Done
				End If
			End If

			Dim Pv As Short
			Dim Z As Short
			Dim CID As String
			Dim Rslt As String
			Dim p1 As String
			Dim p2 As String

			If Not pvTrial Then
				'Anti Piracy
			Else

				If Not MyTesting Then
					thisPV = CustomerSetup(QBCompanyName, True)
					If MyTesting Then pvTrial = False
				Else
					GoTo NoAP
				End If

				If Not pvTrial Then
					GoTo NoAP
				End If

				' A non-empty MyDate forces edition 7 and ends the trial before DoAntiPiracy is
				' ever called.
				If MyDate <> "" Then
					thisPV = 7
					pvTrial = False
					GoTo NoAP
				End If

				Dim APCnt As Short = 5
				Dim APValS As String = "1"
				p1 = "MBMP01"
				p2 = "T"
				Dim APNo As String = APCnt
				Dim dataOnly As Boolean = False
				Dim doCode As Boolean = False
				Dim CodeVersion As String = ""
				Dim inAppName As String = ""
				Dim adOrder As Short = 0
				Dim oAPProgName() As String = Nothing
				Dim AcName As String = ""
				Dim Extra As String = ""
				Pv = DoAntiPiracy(p1, p2, APNo, APValS, dataOnly, doCode, CodeVersion,
								  inAppName, adOrder, oAPProgName, AntiPCustAR, AcName, Extra)
				Dim RetOffset As Short
				RetOffset = Pv

				' A negative return encodes trial days. For example, -10157 gives abs 10157, minus
				' 10000 is 157, and 157 \ 10 leaves 15 days. A -9999 return or zero days disables
				' the working controls.
				If Pv < 0 Then
					Pv = Math.Abs(Pv)
					Pv = Pv - 10000
					iTrialDaysLeft = Pv \ 10
					If RetOffset = -9999 OrElse iTrialDaysLeft = 0 Then
						SSTab1.Enabled = False
						cmdGo.Enabled = False
						filInput.Enabled = False

						If CheckQBFid And bPVFreeSupported Then

							lblMsg.Text = "Trial Expired - reverting to Free Edition. "
							bPVItFree = True
							thisPV = 1

						Else

							lblMsg.Text =
								"Trial Expired - Please register or contact LorveTor sales or Register from the Help, Register menu"
						End If

						SSTab1.Enabled = False
						MsgBox(lblMsg.Text)
						Rslt = lblMsg.Text
						thisPV = 0
					Else
						thisPV = Pv - (iTrialDaysLeft * 10)
						'activate as non-trial for future App IDs
						thisPV = 7
						Rslt = " Trial Ends in " & iTrialDaysLeft & " days running as " & pvLevelsAR(thisPV) & " Edition"
					End If
				ElseIf Pv = 0 Then
					Msg = "0 return, Notifiy LorveTor Support"
					DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
					thisPV = 0
				ElseIf Pv > 0 Then
					CID = UCase$(QBCompanyName)
					Rslt = ""
					RetOffset = Pv - 100
					If RetOffset >= 9 Then
						Rslt = UCase$(RegisteredOrg)
					End If

				End If

				fnDebug("SUADAP,  SOB ", 5, False, True, True, False)

				' The first entry's leading "~" selects which matching scheme the customer list
				' uses.
				If Strings.Left(AntiPCustAR(0), 1) <> "~" Then
					For Z = 0 To UBound(AntiPCustAR)
						If AntiPCustAR(Z) <> "" Then

							' Both names are stripped of spaces, commas, periods and "#" before a
							' substring test. For example, company "ACME, INC." becomes "ACMEINC",
							' and entry "acme inc" becomes "ACMEINC", which matches.
							p2 = Replace(Replace(Replace(Replace(CID, " ", ""), ",", ""), ".", ""), "#", "")
							p1 = UCase(Replace(Replace(Replace(Replace(AntiPCustAR(Z), " ", ""), ",", ""), ".", ""), "#", ""))

							If InStr(p2, p1) > 0 Then
								thisPV = Pv - 100
								pvTrial = False
								bPVItFree = False
								Exit For
							End If
						End If
					Next Z
				Else
					Pv = UBound(AntiPCustAR)

					fnDebug("SUADAP, Count=" & Pv + 1, 5, False, True, True, False)

					For Z = 0 To UBound(AntiPCustAR)
						Rslt = UCase(Mid$(AntiPCustAR(Z), 2))

						p1 = Replace(Replace(Replace(CID, " ", ""), ",", ""), ".", "")
						p2 = UCase(Replace(Replace(Replace(AntiPCustAR(RetOffset), " ", ""), ",", ""), ".",
							""))

						' Both normalised strings must be non-empty, since InStr would otherwise
						' report a match on an empty search string.
						If InStr(p1, p2) > 0 And p1 <> "" And p2 <> "" Then
							thisPV = 9
							pvTrial = False
							If Not QBOpened Then Text = Text & " " & pvLevelsAR(thisPV) & " for " & RegisteredOrg
							Exit For
						End If
					Next Z
				End If


				' A negative edition means the company is unregistered. "No" terminates the
				' program. "Yes" continues with the menus and Go button disabled and jumps to
				' SkipAP, which skips the unattended-mode check and leaves the return value False.
				If thisPV < 0 Then


					lblMsg.Text =
						"This " & AccntAP & " company (" & QBCompanyName &
						") is not activated/registered, continue? If purchased then please activate from the Help, Activate menu"
					fnDebug(lblMsg.Text, 5, False, True, True, False)
					retB = MsgBox(lblMsg.Text & vbCrLf & "Yes to continue, No to terminate", vbYesNo)
					If retB = vbNo Then
						CloseEnd()
					End If
					thisPV = 0
					SSTab1.Enabled = False
					mnuFile.Enabled = False
					cmdGo.Enabled = False
					DisableCtls = True
					GoTo SkipAP
				End If
				' Edition 1 is refused when the edition string starts with "E".
				If thisPV = 1 And Strings.Left(QBEditionStr, 1) = "E" Then
					lblMsg.Text = "The Free Edition cannot be used with " & AccntAP & " " & QBEditionStr &
								  " Edition. Please purchase one of the fee editions "
					thisPV = 0
					SSTab1.Enabled = False
					cmdGo.Enabled = False
					filInput.Enabled = False
					MsgBox(lblMsg.Text)
				End If
			End If
NoAP:
			Rslt = ""
			' The edition picker is offered only to trial or sample-company runs, outside testing,
			' that already have a positive edition.
			If pvTrial OrElse IsSampleCompany Then
				If (Not MyTesting) AndAlso thisPV > 0 Then

					If pvTrial AndAlso Not IsSampleCompany Then
						If pvTrialMax <> 0 Then
							Rslt = "limited to " & pvTrialMax & " transactions"
						End If
					End If

					If thisPV > -1 Then
						Dim Ans As String
						Ans = ""
						If pvTrial Then
							Ans = "Days left in trial=" & iTrialDaysLeft
						End If

						retB =
							MsgBox(
								"Trial or Sample Company Running as " & pvLevelsAR(thisPV) & " Edition " &
								Rslt & vbCrLf &
								vbCrLf & "Do you want to run as a different edition?" & vbCrLf & vbCrLf & Ans,
								vbYesNo)
						If retB = vbYes Then
							Dim listAR() As String
							With frmBox
								.Combo1(0).Items.Clear()
								.Combo1(0).Items.Add("Lite")
								.Combo1(0).Items.Add("Standard")
								.Combo1(0).Items.Add("Silver")
								.Combo1(0).Items.Add("Gold")

								.Combo1(0).Top = TwipsToPixelsY(500)
								.Combo1(0).Left = TwipsToPixelsX(100)
								.Combo1(0).Visible = True
								.chkDontAskAgain.Visible = False
								' The combo is preselected with the current edition name, so
								' accepting without a change keeps thisPV.
								.Combo1(0).Text = pvLevelsAR(thisPV)

								.lbl(1).Text = "Enter Yes to Accept, No to Terminate program"
								.lbl(1).Top =
									TwipsToPixelsY(PixelsToTwipsY(.cmds(0).Top) +
									PixelsToTwipsY(.cmds(0).Height))
								.lbl(1).Left = TwipsToPixelsX(PixelsToTwipsX(.cmds(0).Left) - 1500)
								.lbl(1).Visible = True

								Z = 0
								listAR = Split("Yes,No", ",")
								.chkHide.Checked = True
								.Height = TwipsToPixelsY(1500)
								retB = BoxM.MyBox(
									"Please indicate which Edition you would like to try.",
									vbYesNoCancel, "TransImport Pick Edition", 0, 100, listAR, False, 1, False)
								' A result of 7 (vbNo) terminates the program.
								If retB = 7 Then
									CloseEnd()
								End If
								Rslt = .Combo1(0).Text
								' Each display name and its alternative spelling map to the same
								' edition number. Unknown text falls to Case Else and leaves
								' thisPV unchanged.
								Select Case Rslt
									Case "Lite"
										thisPV = 2
									Case "Basic", "Standard"
										thisPV = 3
									Case "Pro", "Silver"
										thisPV = 5
									Case "Premier", "Gold"
										thisPV = 7
									Case "Premier+", "PremierPlus", "Titanium"
										thisPV = 8
									Case "Enterprise", "Diamond"
										thisPV = 9
									Case Else
								End Select
							End With
							Try

								' Close failures are swallowed so the chosen edition is still
								' applied.
								frmBox.Close()

							Catch ex As Exception
								Z = Z
							End Try


							lblMsg.Text = "Running as " & pvLevelsAR(thisPV) & " Edition "
							fnDebug(lblMsg.Text, 5, False, True, True, False)
						End If
					End If
				End If
			End If

			' Editions below 5 cannot run unattended, so the setting is switched off here, after
			' every edition change above.
			If (thisPV < 5 AndAlso FormSettingsBase.chkUnattendedModeEnable.Checked) Then
				Msg = "Unattended mode not supported in this edition "
				MsgBox(Msg)
				FormSettingsBase.chkUnattendedModeEnable.CheckState = CheckState.Unchecked
			End If

			SetUpAndDOAntiPiracy = True
		Catch ex As Exception
			' The reason string includes the inner exception's message when one exists. The return
			' value stays False.
			pOutReason = "SUADAP, Err=" & Err.Number & " " & ex.Message
			If Not IsNothing(ex.InnerException) Then
				pOutReason &= " " & ex.InnerException.Message
			End If

			If MyTesting Then
				' Under testing, execution breaks into the debugger before the error dialog.
				Stop
			End If
			DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
		End Try

done:

SkipAP:

		' Every exit path reaches this log line, including the GoTo jumps, so it records the final
		' edition, trial flag and result.
		fnDebug("Set Up And DAP " & thisPV & pvTrial & "/" & SetUpAndDOAntiPiracy & ", Reason=" & pOutReason, 5, False,
				True, True, False)

	End Function

	Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
		' Both closing events call CloseAll, so it runs twice during a normal close.
		CloseAll()
	End Sub

	Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
		CloseAll()
	End Sub


	''' <summary>
	''' Walks the column-name and target-field combo pairs. For location-ID columns, it routes
	''' TheLocID to the invoice's Other field or queues it against matching custom field names.
	''' </summary>
	Private Function DoInvoiceCustomFieldsB4(pInvoiceAdd As IInvoiceAdd,
											 Optional ByRef pOutReason As String = "") As Boolean

		Dim I As Integer = 0
		Dim OK As Integer = 0
		Dim ZNdx As Integer = 0
		Dim InCustFldVal As String = ""
		Dim InCFName As String = ""
		Dim InCusFldNm As String = ""
		Dim xval As String = ""

		On Error GoTo Err1
		pOutReason = ""
		fnDebug("Do Invoice Custom Fields B4 Entered ", 5, False, True, True, False)
		Dim CustFldColNm As String

		Dim CustFldColVal As String
		''121112 have Custom Fields and Sale Info Fields from collections of combo boxes
		Dim ddx As Short
		CustFldColNm = ""
		CustFldColVal = ""
		ddx = 0
		' ddx is advanced manually so cboCFCust stays aligned with the current cboColCFCust entry.
		For Each CBO In cboColCFCust
			CustFldColNm = CBO.Text
			CustFldColVal = cboCFCust(ddx).Text

			If optCFCustomerUpdate(0).Checked = False Then
				If CustFldColVal <> "" And CustFldColNm <> "" Then

					InCustFldVal = ""
					' Neither pattern contains a Like wildcard, so both act as literal comparisons
					' against the column text.
					If CustFldColNm Like "--TheLocID--" Or CustFldColNm Like "%LocID%" Then
						InCustFldVal = TheLocID
					End If

					If InCustFldVal <> "" Then

						' Writing to Other returns at once, so any remaining combo pairs are not
						' processed.
						If CustFldColVal Like "--Other--" Then
							QBSetVal(pInvoiceAdd.Other, InCustFldVal, False, False, False, "")
							DoInvoiceCustomFieldsB4 = True
							GoTo ExitFn
						Else

							' Each match among the first cf4Cndx names appends an entry at
							' CFDataNdx. For example, target "Region" with location "L12" queues
							' "Region|L12". A name listed twice is queued twice.
							For I = 0 To cf4Cndx - 1
								If CustFldColVal = CustFld4CustAR(I) Then
									CFDataAR(CFDataNdx) = CustFldColVal & "|" & InCustFldVal
									CFDataNdx += 1
								End If
							Next
						End If
					End If
				End If
			End If
			ddx = ddx + 1
		Next

		DoInvoiceCustomFieldsB4 = True
ExitFn:
		fnDebug("Do Invoice Custom Fields B4 Exit " & DoInvoiceCustomFieldsB4 & " " & pOutReason, 5, False,
				True, True, False)
		Exit Function
Err1:
		Ern = Err.Number
		Erd = Err.Description

		pOutReason = "Do Invoice Custom Fields before Err=" & Ern & " " & Erd

		If MyTesting Then
			Stop
			' Under testing, Resume retries the failing statement after the debugger stop.
			Resume
		End If
		retB = 0
		DoErrorsNoReturnCancel(pOutReason, "CRITICAL" & vbTab & pOutReason, "Click YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, 7, False, False, True)
		DoInvoiceCustomFieldsB4 = False
		' Resuming at ExitFn makes the exit log record the False result and the reason.
		Resume ExitFn

	End Function


End Class
