' Moves values between late-bound QBFC field objects and plain strings. The read helpers clear
' their output first and leave it empty when the object or field is missing, and the FN variants
' go through the object's FullName field. QBSetVal and QBSetValFN pick a QuickBooks edition from
' DoingQBOE and QBCountry, read the field's maximum length for that edition and cut the text to
' fit before calling setValue. Errors go through DoErrorsNoReturn, and the shared Ern, Erd and Msg
' variables are overwritten by each handler.
Imports Interop.QBFC16

Partial Module qbCommon

	Public Sub QBGetValFN(ByVal pObj As Object, ByRef pDat As Object, Optional ByVal pDoSpec As Boolean = False,
                          Optional ByVal pUCase As Boolean = False)
		' Cleared before error handling starts, so any failure, including an unsupported field,
		' leaves an empty string rather than a stale value.
		pDat = ""
		On Error GoTo L2
		' The nested Ifs read FullName only when pObj exists. pAsString keeps its default False,
		' so getValue is used.
		If Not pObj Is Nothing Then If Not pObj.fullname Is Nothing Then QBGetVal(pObj.FullName, pDat, , pDoSpec, pUCase)
L0:
		Exit Sub
L2:
		Ern = Err.Number
		Erd = Err.Description
		Msg = "QB Get Val FN Err=" & Ern & " " & Erd
		' An unsupported field is not reported, and pDat stays empty.
		If Ern = qbErrFldNotSupported Then Exit Sub
		If MyTesting Then Stop : Resume
		DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo)
		Resume L0
	End Sub
	Public Sub QBGetValFNOLd(ByVal pObj As Object, ByRef pDat As Object, Optional ByRef pDoSpec As Boolean = False)
		On Error GoTo L2
		pDat = ""
		If Not pObj Is Nothing Then If Not pObj.FullName Is Nothing Then QBGetVal(pObj.FullName, pDat, , pDoSpec)
L0:
		Exit Sub
L2:
		Ern = Err.Number
		Erd = Err.Description
		Msg = "QB Get Val FN Err=" & Ern & " " & Erd
		If MyTesting Then Stop : Resume
		DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo)
		Resume L0
	End Sub
	Public Sub QBGetValListID(ByVal pObj As Object, ByRef pDat As Object)
		pDat = ""
		If pObj Is Nothing Then Exit Sub
		On Error Resume Next
		' pDat is assigned only when reading ListID raised no error, so a missing ID leaves an
		' empty string.
		If Not pObj.ListID Is Nothing Then If Err.Number = 0 Then pDat = pObj.ListID.getvalue
	End Sub
	Public Sub QBGetVal(ByVal pObj As Object, ByRef pDat As String, Optional ByRef pAsString As Boolean = False,
                        Optional ByRef pDoSpec As Boolean = False, Optional ByVal pUCase As Boolean = False)
		pDat = CStr(0)
		On Error Resume Next 'problem with custom fields
		' Reset after Resume Next is active, so a failing getValue or GetAsString leaves an empty
		' string.
		pDat = ""
		If pObj IsNot Nothing Then
			If pAsString Then pDat = pObj.GetAsString Else pDat = pObj.getValue
		End If

		' Every "?" in the read text becomes "™" before the optional upper-casing.
		pDat = Replace(pDat, "?", "™")

		If pUCase Then pDat = UCase(pDat)

	End Sub
	Public Function QBSetValCBO(ByVal pObj As Object, ByRef pCBOEn As Short, Optional ByRef pAmtFormat As Boolean = False,
                        Optional ByRef pBlanksOK As Boolean = False) As Boolean
		Dim pVal As String = Nothing
		' GetIfThereEither fills pVal from pCBOEn, and the text then takes the shared QBSetVal
		' path for length and formatting.
		GetIfThereEither(pVal, pCBOEn)
		QBSetValCBO = QBSetVal(pObj, pVal, pAmtFormat, pBlanksOK)
	End Function
	Public Function QBSetVal(ByVal pObj As Object, ByRef pDat As String, Optional ByRef pAmtFormat As Boolean = False,
                             Optional ByRef pBlanksOK As Boolean = False, Optional ByRef pDoSpec As Boolean = False,
                             Optional ByRef pTruncLeft As String = "") As Boolean
		On Error GoTo L1 'data problem
		WhereAT = "QuickBOoks Start Qb Set Val FN "
		' Empty text with pBlanksOK False returns False without touching the field.
		If pDat = "" And pBlanksOK = False Then Exit Function
		Dim sValue As String
		Dim bTruncLeft As Boolean
		If pTruncLeft <> "" Then
			' An explicit pTruncLeft overrides the settings checkbox. Any text other than "TRUE",
			' in any case, keeps the left part.
			bTruncLeft = UCase(pTruncLeft) = "TRUE"
		Else
			bTruncLeft = frmSettingsBase.chkTruncLeft.Checked
		End If

		' US is the default and QBOE overrides country. AU, NZ and SN share the AU edition, and
		' any other country stays US.
		Dim pEdition As Object = ENQuickBooksEdition.qbeUS
		If DoingQBOE = True Then
			pEdition = ENQuickBooksEdition.qbeQBOE
		Else
			If QBCountry = "US" Then
			ElseIf QBCountry = "CA" Then
				pEdition = ENQuickBooksEdition.qbeCA
			ElseIf QBCountry = "UK" Then
				pEdition = ENQuickBooksEdition.qbeUK
			ElseIf QBCountry = "AU" Or QBCountry = "NZ" Or QBCountry = "SN" Then
				pEdition = ENQuickBooksEdition.qbeAU
			End If
		End If

		'? ghastly process- .net, and framework 6, you have no option to turn off the vb6 help
		Dim pL As Integer
		On Error Resume Next ' maybe nothing ' maybe not char maybe old maybe new do by facts
		' If the by-edition call fails, plain GetMaxLength is tried. If both fail, pL stays 0,
		' which later disables truncation.
		pL = pObj.GetMaxLengthByEdition(pEdition)
		Ern = Err.Number
		Erd = Err.Description
		If Ern <> 0 Then On Error Resume Next : pL = pObj.GetMaxLength
		On Error GoTo L1

		' Example: with pL 31 and a 40-character name, the first 31 characters are kept, or the
		' last 31 when truncating left.
		If Len(pDat) > Val(pL) And Val(pL) > 0 Then ' gotta truncate
			If bTruncLeft Then
				pDat = Microsoft.VisualBasic.Right(pDat, pL)
			Else
				pDat = Microsoft.VisualBasic.Left(pDat, pL)
			End If
		End If

		On Error GoTo L0 'data problem
		If IsNothing(pDat) = False Then
			' With pBlanksOK True, empty text is skipped, yet the function still returns True.
			If Len(pDat) > 0 Or Not pBlanksOK Then
				sValue = pDat
				' Example: "12.5" is written as "12.50", and non-numeric text such as "abc"
				' becomes "0.00".
				If pAmtFormat Then sValue = Format(Val(pDat), "0.00")
				pObj.setValue(sValue)
			End If
		End If
		QBSetVal = True
		Exit Function
L0:
L1: 'data problem
		Ern = Err.Number
		Erd = Err.Description
		Msg = "QB SET VAL Err=" & Err.Number & " " & Err.Description & ", Data=" & pDat
		If MyTesting Then Stop : Exit Function : Resume
		' The warning names the current Row and TheName, and the function returns False.
		Msg = "There was a problem with the data on row#= " & Row & ", data=" & sValue & vbCrLf & "It will be ignored " & vbCrLf & Msg
		DoErrorsNoReturn(Msg, "WARNING" & vbTab & Row & vbTab & TheName & vbTab & Msg)
	End Function

	Public Sub QBAddValFN(ByVal pObj As Object, ByRef pDat As Object)
		If Len(pDat) = 0 Then Exit Sub
		Dim pval As Object
		' Adds to the FullName field of pObj. Empty pDat returns before pObj is touched.
		QBAddVal(pObj.FullName, pDat)
	End Sub

	Public Sub QBAddVal(ByVal pObj As Object, ByRef pDat As Object, Optional ByRef pAsString As Object = False)
		If Len(pDat) = 0 Then Exit Sub
		On Error GoTo L0
		' pAsString is an Object defaulting to False, used to choose between AddAsString and Add.
		If pAsString Then
			pObj.AddAsString(pDat)
		Else
			pObj.Add(pDat)
		End If
		Exit Sub
L0:
		Ern = Err.Number
		Erd = Err.Description
		Msg = "QB Add Val Err=" & Ern & " " & Erd
		' For this error, the message is prefixed with the offending text.
		If Ern = QBErrQBOENotInVer Then
			Msg = "Invalid Trans string " & pDat & vbCrLf & Msg
		End If
		DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo)
	End Sub
	Public Sub QBSetValFN(ByVal pObj As Object, ByVal pDat As String)
		If Len(pDat) = 0 Then Exit Sub
		Dim pval As Object
		Dim pEdition As Object = ENQuickBooksEdition.qbeUS
		If DoingQBOE Then
			pEdition = ENQuickBooksEdition.qbeQBOE
		Else
			If QBCountry = "US" Then
			ElseIf QBCountry = "CA" Then
				pEdition = ENQuickBooksEdition.qbeCA
			ElseIf QBCountry = "UK" Then
				pEdition = ENQuickBooksEdition.qbeUK
			Else
				pEdition = ENQuickBooksEdition.qbeAU
			End If
		End If
		'? ghastly process- .net again, and framework, 6, you have no option
		On Error Resume Next
		pval = pObj.GetMaxLengthByEdition(pEdition)
		Ern = Err.Number
		Erd = Err.Description
		If Ern <> 0 Then pval = pObj.GetMaxLength
		On Error GoTo L0
		If Len(pDat) > Val(pval) And Val(pval) > 0 Then
			If frmSettingsBase.chkTruncLeft.Checked Then
				pDat = Microsoft.VisualBasic.Right(pDat, pval)
			Else
				pDat = Microsoft.VisualBasic.Left(pDat, pval)
			End If
		End If
		' The limit was read from pObj itself, but the value is written into its FullName field.
		pObj.FullName.setValue(pDat)
		Exit Sub

L0:
		Ern = Err.Number
		Erd = Err.Description
		Msg = "QB Add Val FN Err=" & Ern & " " & Erd & " Data=" & pDat
		If Ern = QBErrQBOENotInVer Then
			Msg = "Invalid Trans string " & pDat & vbCrLf & Msg
		End If
		DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo)
	End Sub

	Function CheckIfNotInList() As Boolean
		Dim frmMain As frmMain = FormMain
		On Error GoTo L1
		' Returns True on the normal path. The handler below reports the error, sets retB to
		' Cancel and returns False.
		CheckIfNotInList = True
		Exit Function
L1:
		Ern = Err.Number
		Erd = Err.Description
		Msg = "Check If Not In List err=" & Ern & " " & Erd
		If MyTesting Then Stop : Resume
		DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo)
		retB = MsgBoxResult.Cancel 'hard stop
		frmMain = Nothing
	End Function

End Module
