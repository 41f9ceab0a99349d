' Builds and appends a QuickBooks custom transaction-detail report request, filling in default
' filters and columns when arguments are left empty, and maps item type codes to item record names
' and short letter codes. The report builder writes into the shared RequestMsgSetRpt request set,
' so that set must exist before the call. Both functions use On Error GoTo handlers that store the
' error in the shared Ern, Erd and Msg values and pass it to DoErrorsNoReturn.
Imports Scripting
Imports System.Collections
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Windows
Imports MiscSupport
Imports Interop.QBFC16
Imports DMK = Interop.Scripting.Dictionary
Imports TypeCode = LanviTo.General.TypeCode

Partial Module qbCommon

	''' <summary>
	''' Returns True only after every filter and column has been set. An early exit or the error
	''' path leaves it False.
	''' </summary>
	Public Function BuildCustomDetailReportQuerySub(Optional ByRef pName As Object = "", Optional ByRef pTxnNo As Object = "", Optional ByRef pFromModDate As Object = "", Optional ByRef pToModDate As Object = "", Optional ByRef pFromRepDate As Object = "", Optional ByRef pToRepDate As Object = "", Optional ByRef pJob As Object = "", Optional ByRef pMaxNum As Object = "", Optional ByRef pGetLineItems As Object = "", Optional ByRef pGetLinkedTxns As Object = "", Optional ByRef pTypeBefore As Object = "", Optional ByRef pTypeAfter As Object = "", Optional ByRef pDoTypeAfter As Object = True, Optional ByRef pDetailLevel As Object = 0, Optional ByRef pDisplay As Object = Nothing, Optional ByRef pColumnsAR As Object = "", Optional ByRef pSummarize As Object = 23, Optional ByRef pPostingStatus As Object = "") As Boolean
		Dim TypeBeforeStr As String
		Dim i As Integer

		BuildCustomDetailReportQuerySub = False

		fnDebug("Build Custom DetailReportQueryRq entered", 5, False, True, True, False)
		With FormMain
			On Error GoTo ERR_Renamed

			' If no report request set has been created yet, nothing is appended and the result
			' stays False.
			If RequestMsgSetRpt Is Nothing Then Exit Function

			'ICustomDetailReportQuery
			'Specifies the query criteria and the report customization options.
			Dim DetailReportRet = RequestMsgSetRpt.AppendCustomDetailReportQueryRq
			With DetailReportRet
				'CustomDetailReportType
				'Specified the type of custom detail reports.
				'Login->Help->Get Help Online->Detail->Detail Reports QB Query Support->Custom->
				.CustomDetailReportType.SetValue(ENCustomDetailReportType.cdrtCustomTxnDetail)

				'ReportDetailLevelFilter
				'Specifies the report detail level of the summarized reports.
				.ReportDetailLevelFilter.SetValue(pDetailLevel)

				'ReportEntityFilter
				'Customer Type
				'Filters report data for one or more specified customer types.
				QBAddVal(.ReportEntityFilter.ORReportEntityFilter.FullNameList, pName, False)

				'ReportPostingStatusFilter
				'Filters report data for transactions with posting status.
				'   Login->Help->Get Help Online->Detail->Detail Reports QB Query Support->Posting Status
				QBSetVal(.ReportPostingStatusFilter, pPostingStatus, False, False, False, "")

				'DisplayReport
				'Specifies whether to display a Detail Report for a query request in the QuickBooks user interface.
				If Not (My.Forms.frmSettingsBase.chkUnattendedModeEnable.CheckState = CheckState.Checked) Then
					' A failure while setting DisplayReport is ignored so it cannot abort the
					' request. The display flag is applied only when unattended mode is not
					' checked.
					On Error Resume Next
					QBSetVal(.DisplayReport, pDisplay, False, False, False, "")
				End If
				' Restores the normal handler, so later errors again jump to ERR_Renamed.
				On Error GoTo ERR_Renamed

				'ORReportPeriod
				'Allows the specification of either a report period or transaction date range to be used in the query cr

				Dim FromReportDate, ToReportDate As String
				FromReportDate = CStr(pFromRepDate)
				' An empty from-date falls back to the start date chosen in the settings form.
				If Len(FromReportDate) = 0 Then FromReportDate = CStr(My.Forms.frmSettings.dtpDupNumStart.Value)
				QBSetVal(.ORReportPeriod.ReportPeriod.FromReportDate, FromReportDate, False, False, False, "")
				ToReportDate = CStr(pToRepDate)
				' An empty to-date becomes one day after today, so that transactions dated today
				' fall inside the period.
				If Len(ToReportDate) = 0 Then ToReportDate = CStr(DateTime.FromOADate(Today.ToOADate + 1))
				QBSetVal(.ORReportPeriod.ReportPeriod.ToReportDate, ToReportDate, False, False, False, "")

				'ReportModifiedDateRangeFilter
				'Filters report data for a modified date range.
				QBSetVal(.ORReportModifiedDate.ReportModifiedDateRangeFilter.FromReportModifiedDate, pFromModDate, False, False, False, "")
				QBSetVal(.ORReportModifiedDate.ReportModifiedDateRangeFilter.ToReportModifiedDate, pToModDate, False, False, False, "")

				'ReportTxnTypeFilter
				'Filters report data for one or more specifieid transaction types.
				If CBool(pDoTypeAfter) Then
					' With pDoTypeAfter True (the default), all transaction types are requested
					' and pTypeBefore is ignored.
					.ReportTxnTypeFilter.TxnTypeFilterList.Add(ENTxnTypeFilter.ttAll)

				ElseIf Not (IsArray(pTypeBefore)) Then
					' An empty scalar pTypeBefore gives a fixed set of six transaction types.
					If Len(pTypeBefore) = 0 Then
						.ReportTxnTypeFilter.TxnTypeFilterList.Add(ENTxnTypeFilter.ttInvoice)
						.ReportTxnTypeFilter.TxnTypeFilterList.Add(ENTxnTypeFilter.ttReceivePayment)
						.ReportTxnTypeFilter.TxnTypeFilterList.Add(ENTxnTypeFilter.ttDeposit)
						.ReportTxnTypeFilter.TxnTypeFilterList.Add(ENTxnTypeFilter.ttCreditMemo)
						.ReportTxnTypeFilter.TxnTypeFilterList.Add(ENTxnTypeFilter.ttJournalEntry)
						.ReportTxnTypeFilter.TxnTypeFilterList.Add(ENTxnTypeFilter.ttCheck)
					Else
						' B records whether the value is numeric before QBAddVal adds it to the
						' type list.
						B = False
						TypeBeforeStr = pTypeBefore
						If IsNumeric(TypeBeforeStr) Then B = True
						QBAddVal(.ReportTxnTypeFilter.TxnTypeFilterList, pTypeBefore, True)
					End If
				Else
					' Array entries below zero are skipped, so {3, -1} adds only type 3.
					For i = 0 To UBound(pTypeBefore)
						If pTypeBefore(i) > -1 Then

							B = False
							TypeBeforeStr = pTypeBefore(i)
							If IsNumeric(TypeBeforeStr) Then B = True

							QBAddVal(.ReportTxnTypeFilter.TxnTypeFilterList, pTypeBefore(i), True)
						End If
					Next
				End If

				'SummarizeRowsBy
				.SummarizeRowsBy.SetValue(CType(pSummarize, ENSummarizeRowsBy))

				'have not seen any use for this function yet so could not test.....

				If Not (IsArray(pColumnsAR)) Then
					' An empty pColumnsAR gives a fixed default list of eleven columns. Otherwise
					' the value is added as one numeric column.
					If pColumnsAR = "" Then
						'ReportColumnFilter
						'Specifies a report column to include or exclude.
						.IncludeColumnList.Add(CType(28, ENIncludeColumn))
						.IncludeColumnList.Add(CType(56, ENIncludeColumn))
						.IncludeColumnList.Add(CType(26, ENIncludeColumn))
						.IncludeColumnList.Add(CType(2, ENIncludeColumn))
						.IncludeColumnList.Add(CType(13, ENIncludeColumn))
						.IncludeColumnList.Add(CType(38, ENIncludeColumn))
						.IncludeColumnList.Add(CType(8, ENIncludeColumn))
						.IncludeColumnList.Add(CType(54, ENIncludeColumn))
						.IncludeColumnList.Add(CType(69, ENIncludeColumn))
						.IncludeColumnList.Add(CType(68, ENIncludeColumn))
						.IncludeColumnList.Add(CType(27, ENIncludeColumn))
					Else
						.IncludeColumnList.Add(CInt(pColumnsAR))
					End If
				Else
					' Each array element is converted with CInt and added in array order.
					For i = 0 To UBound(pColumnsAR)
						.IncludeColumnList.Add(CInt(pColumnsAR(i)))
					Next
				End If

				fnDebug("Build General DetailReportQueryRq exit", 5, False, True, True, False)
				BuildCustomDetailReportQuerySub = True
				Exit Function
			End With
' The handler records the error. In testing mode, Stop followed by Resume re-runs the failing
' statement. Otherwise the user is asked whether to continue, and the function returns False.
ERR_Renamed:
			Ern = Err.Number
			Erd = Err.Description
			Msg = "BCDRQS - err=" & Err.Number & " " & Erd
			If MyTesting Then
				Stop
				Resume
			End If
			DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
		End With
	End Function


	''' <summary>
	''' Returns the item record type name for pTT, or an empty string when the code matches no case.
	''' When pOutTypeCode is supplied, it also receives a short letter code.
	''' </summary>
	Public Function GetItemTypeStringFromOrir(ByRef pTT As Short, Optional ByRef pOutTypeCode As Object = Nothing) As String
		Dim rv As String
		On Error GoTo ERR_Renamed

		WhereAT = "GITTSFO starting"
		' The letter code is written only when the caller passes a non-Nothing pOutTypeCode. It
		' starts as "" so that an unmatched code returns empty.
		If Not IsNothing(pOutTypeCode) Then pOutTypeCode = ""

		rv = ""
		Select Case pTT
			Case TypeCode.ItemInventoryRet
				rv = "ItemInventoryRet"
				' Mid(rv, 5, 1) takes the first letter after "Item", so "ItemInventoryRet" gives
				' "I" and "ItemServiceRet" gives "S".
				If Not IsNothing(pOutTypeCode) Then pOutTypeCode = Mid(rv, 5, 1)

			Case TypeCode.ItemInventoryAssemblyRet
				rv = "ItemInventoryAssemblyRet"
				' Assembly gets "A" explicitly because the fifth-letter rule would give "I" and
				' collide with inventory.
				If Not IsNothing(pOutTypeCode) Then pOutTypeCode = "A"

			Case TypeCode.ItemNonInventoryRet
				rv = "ItemNonInventoryRet"
				If Not IsNothing(pOutTypeCode) Then pOutTypeCode = Mid(rv, 5, 1)

			Case TypeCode.ItemServiceRet
				rv = "ItemServiceRet"
				If Not IsNothing(pOutTypeCode) Then pOutTypeCode = Mid(rv, 5, 1)

			Case TypeCode.ItemSubtotalRet
				rv = "ItemSubtotalRet"
				' Subtotal gets "T" because the fifth-letter rule would give "S" and collide with
				' service.
				If Not IsNothing(pOutTypeCode) Then pOutTypeCode = "T"

			Case TypeCode.ItemSalesTaxRet
				rv = "ItemSalesTaxRet"
				' The sales tax codes "X" and "XG" are set explicitly so they stay apart from
				' subtotal and service.
				If Not IsNothing(pOutTypeCode) Then pOutTypeCode = "X"

			Case TypeCode.ItemSalesTaxGroupRet
				rv = "ItemSalesTaxGroupRet"
				If Not IsNothing(pOutTypeCode) Then pOutTypeCode = "XG"

			Case TypeCode.ItemPaymentRet
				rv = "ItemPaymentRet"
				If Not IsNothing(pOutTypeCode) Then pOutTypeCode = Mid(rv, 5, 1)

			Case TypeCode.ItemGroupRet
				rv = "ItemGroupRet"
				If Not IsNothing(pOutTypeCode) Then pOutTypeCode = Mid(rv, 5, 1)

			Case TypeCode.ItemOtherChargeRet
				rv = "ItemOtherChargeRet"
				If Not IsNothing(pOutTypeCode) Then pOutTypeCode = Mid(rv, 5, 1)

			Case TypeCode.ItemDiscountRet
				rv = "ItemDiscountRet"
				If Not IsNothing(pOutTypeCode) Then pOutTypeCode = Mid(rv, 5, 1)

			Case TypeCode.ItemFixedAssetRet
				rv = "ItemFixedAssetRet"
				If Not IsNothing(pOutTypeCode) Then pOutTypeCode = Mid(rv, 5, 1)

		End Select
		GetItemTypeStringFromOrir = rv
		Exit Function
ERR_Renamed:
		Ern = Err.Number
		Erd = Err.Description
		' The message includes the WhereAT marker and the stack trace so the failing step can be
		' located.
		Msg = "Get Item Type String From Orir Err=" & Ern & " " & Erd & " " & _
			WhereAT & " stack trace=" & Err.GetException.StackTrace
		If MyTesting Then
			Stop
			Resume
		End If
		DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
	End Function

End Module
