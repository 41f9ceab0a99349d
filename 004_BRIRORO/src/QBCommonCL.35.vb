' Reads sales transaction lines from QuickBooks Online objects into parallel per-line arrays, and
' adds time activity records by handing off to the QBAPIV3Cl wrapper. GetFromQBRetTransLines picks
' a line list from the transaction's type name and sizes every output array to that list. It then
' fills each array by index, so index i in every array describes the same line. Each function logs
' its exit through fnDebug and reports failures through pOutReason and DoErrorsNoReturn. When
' QBAPIV3Cl.MyTesting is set, the error handler stops in the debugger and retries instead; the
' shared variables Ern, Erd, Msg and sAR are overwritten on every call.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Resources
Imports System.Runtime.InteropServices
Imports System.Xml.XPath
Imports System.IO
Imports System.Web
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception

Partial Public Class QBCommonCL
	'This File has the common QBO methods


    Public EstimateLineRet As Intuit.Ipp.Data.SalesItemLineDetail
	''' <summary>
	''' Public line-detail holders for the class; the estimate and sales order group slots are typed
	''' Object, so members stored there can be reached only through late binding under Option Strict
	''' Off.
	''' </summary>
	Public EstimateLineGroupRet As Object
	Public SalesOrderLineRet As Intuit.Ipp.Data.SalesItemLineDetail
	Public SalesOrderLineGroupRet As Object
	Public SalesReceiptLineRet As Intuit.Ipp.Data.Line
	Public InvoiceLineRet As Intuit.Ipp.Data.SalesItemLineDetail
	Public InvoiceLineGroupRet As Intuit.Ipp.Data.SalesItemLineDetail



	Public Function GetFromQBAddTransLines(ByRef pTransAdd As Object, Optional ByRef pOutTotalLineAmtDbl As Double = 0, Optional ByRef pOutLineFnAR() As String = Nothing, Optional ByRef pOutLineNamesAR() As String = Nothing, Optional ByRef pOutLineDescAR() As String = Nothing, Optional ByRef pOutLineOrTypeAR() As Intuit.Ipp.Data.ItemTypeEnum = Nothing, Optional ByRef pOutLineRateStrAR() As String = Nothing, Optional ByRef pOutLineAmtStrAR() As String = Nothing, Optional ByRef pOutLineQtyStrAR() As String = Nothing, Optional ByRef pOutLineTaxCodeAR() As String = Nothing, Optional ByRef pOutLineInventorySiteAR() As String = Nothing, Optional ByRef pOutLineCnt As Integer = 0, Optional ByRef pOutTotalQtyDbl As Double = 0, Optional pUpper As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
		' Logs at level 5 and returns True at once, so callers always get success and every ByRef
		' output keeps the value it came in with.
		fnDebug("Get From QuickBooks Add Trans Lines Not supported ", 5, False, True, True, False, False)
		GetFromQBAddTransLines = True
		Exit Function
		On Error GoTo L2
		Dim LCnt As Integer = 0
		Dim lIdx As Integer
		Dim lErrString As String
		Dim LAddRRefList As Object

		pOutReason = ""
		lErrString = pTransAdd.ToString
		sAR = Split(lErrString, ".")
		If sAR.Length > 0 Then
			lErrString = sAR(sAR.Length - 1)
		End If

		pOutLineFnAR = Nothing
		pOutLineNamesAR = Nothing
		pOutLineOrTypeAR = Nothing
		pOutLineRateStrAR = Nothing
		pOutLineDescAR = Nothing
		pOutLineTaxCodeAR = Nothing
		pOutLineInventorySiteAR = Nothing
		pOutLineAmtStrAR = Nothing
		pOutLineQtyStrAR = Nothing
		pOutTotalLineAmtDbl = 0
		pOutTotalQtyDbl = 0
		pOutLineCnt = 0
		LAddRRefList = pTransAdd
		LCnt = LAddRRefList.Count
		LCnt = LAddRRefList.Count - 1
		pOutLineCnt = LCnt
		ReDim pOutLineFnAR(LCnt) 'LCnt+1
		ReDim pOutLineNamesAR(LCnt)
		ReDim pOutLineOrTypeAR(LCnt)
		ReDim pOutLineRateStrAR(LCnt)
		ReDim pOutLineDescAR(LCnt)
		ReDim pOutLineTaxCodeAR(LCnt)
		ReDim pOutLineInventorySiteAR(LCnt)
		ReDim pOutLineAmtStrAR(LCnt)
		ReDim pOutLineQtyStrAR(LCnt)
		For lIdx = 0 To LCnt
			pOutLineOrTypeAR(lIdx) = CType(-4, ItemTypeEnum)
		Next
		GetFromQBAddTransLines = True
L1:
		fnDebug("Get From QBAdd Trans Exit " & CStr(GetFromQBAddTransLines) & " " & pOutReason, 5, False, True, True, False, False)
		Exit Function
L2:
		Ern = Err.Number
		Erd = Err.Description
		pOutReason = "Get From QBAdd Trans Err=" & Ern & " " & Erd
		If QBAPIV3Cl.MyTesting = True Then
			L = 0
			Stop
			If L = 0 Then Resume
			RetB = vbCancel : Exit Function
			Resume
		End If
		Msg = pOutReason
		DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
		Resume L1
	End Function

	''' <summary>
	''' Returns True only after every line has been read; a null transaction, an unsupported type
	''' name or a runtime error ends at L1 with the result still False and pOutReason explaining
	''' why.
	''' </summary>
	Public Function GetFromQBRetTransLines(ByRef pTransRet As Object, Optional ByRef pOutTotalAmtDbl As Double = 0, Optional ByRef pOutTotalLineAmtDbl As Double = 0, Optional ByRef pOutLineFnAR() As String = Nothing, Optional ByRef pOutLineNamesAR() As String = Nothing, Optional ByRef pOutLineDescAR() As String = Nothing, Optional ByRef pOutLineOrTypeAR() As Intuit.Ipp.Data.ItemTypeEnum = Nothing, Optional ByRef pOutLineRateStrAR() As String = Nothing, Optional ByRef pOutLineAmtStrAR() As String = Nothing, Optional ByRef pOutLineQtyStrAR() As String = Nothing, Optional ByRef pOutLineTaxCodeAR() As String = Nothing, Optional ByRef pOutLineInventorySiteAR() As String = Nothing, Optional ByRef pOutLineCnt As Integer = 0, Optional pUpper As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
		Dim LCnt As Integer = 0
		Dim lIdx As Integer
		Dim LAddRRefList As Object
		Dim ldetail As Object
		Dim lGroupDetail As Object
		Dim lTypeRRef As String = ""
		Dim lGroupItemRef As String = ""
		Dim lGroupItemName As String = ""
		Dim lOrType As String = ""

		On Error GoTo L2

		pOutReason = ""
		' The type name is read through late binding, which is why the call is guarded here; the
		' outputs below are cleared before the null check, so a null input leaves them Nothing and
		' zero.
		If pTransRet IsNot Nothing Then lTypeRRef = pTransRet.type.ToString
		pOutLineFnAR = Nothing
		pOutLineNamesAR = Nothing
		pOutLineOrTypeAR = Nothing
		pOutLineRateStrAR = Nothing
		pOutLineDescAR = Nothing
		pOutLineTaxCodeAR = Nothing
		pOutLineInventorySiteAR = Nothing
		pOutLineAmtStrAR = Nothing
		pOutLineQtyStrAR = Nothing
		pOutTotalLineAmtDbl = 0
		pOutTotalAmtDbl = 0
		pOutLineCnt = 0
		If pTransRet Is Nothing Then
			pOutReason = "Trans Ret is Nothing "
			GoTo L1
		End If

		LCnt = 0

        ' Prefix tests choose the list, and their order matters: "I" catches the invoice type,
        ' while "SalesR" and "SalesO" tell a receipt from an order. For example, a type of
        ' "Invoice" selects ORInvoiceLineRetList.
        If lTypeRRef.StartsWith("I") Then 'invoice
            LAddRRefList = pTransRet.ORInvoiceLineRetList
        ElseIf lTypeRRef.StartsWith("SalesR") Then
            LAddRRefList = pTransRet.ORSalesReceiptLineRetList
        ElseIf lTypeRRef.StartsWith("SalesO") Then
            LAddRRefList = pTransRet.ORSalesOrderLineRetList
        ElseIf lTypeRRef.StartsWith("Estimate") Then
            LAddRRefList = pTransRet.OREstimateLineRetList
        Else
            pOutReason = "Unsupported type"
            GoTo L1
        End If

        LCnt = LAddRRefList.Count
		' With 3 lines, LCnt is 2 and every array holds indexes 0 to 2, but pOutLineCnt reports 2,
		' the last index rather than the count. With 0 lines, LCnt is -1, the arrays are
		' zero-length, the loop is skipped and the result is True with a total of 0.
		LCnt = LAddRRefList.Count - 1
		pOutLineCnt = LCnt
		ReDim pOutLineFnAR(LCnt) 'LCnt+1
		ReDim pOutLineNamesAR(LCnt)
		ReDim pOutLineOrTypeAR(LCnt)
		ReDim pOutLineRateStrAR(LCnt)
		ReDim pOutLineDescAR(LCnt)
		ReDim pOutLineTaxCodeAR(LCnt)
		ReDim pOutLineInventorySiteAR(LCnt)
		ReDim pOutLineAmtStrAR(LCnt)
		ReDim pOutLineQtyStrAR(LCnt)
		' The -4 cast is a placeholder for each line type until the loop copies in that line's own
		' ortype.
		For lIdx = 0 To LCnt
			pOutLineOrTypeAR(lIdx) = CType(-4, ItemTypeEnum)
		Next
		For lIdx = 0 To LAddRRefList.Count - 1
            ' Each line repeats the same prefix test so that the detail and group members read
            ' match the list chosen above.
            If lTypeRRef.StartsWith("I") Then
                ldetail = LAddRRefList(lIdx).InvoiceLineRet
                lGroupDetail = LAddRRefList(lIdx).InvoiceLineGroupRet
            ElseIf lTypeRRef.StartsWith("SalesR") Then
                ldetail = LAddRRefList(lIdx).SalesReceiptLineRet
                lGroupDetail = LAddRRefList(lIdx).salesreceiptlineGroupRet
            ElseIf lTypeRRef.StartsWith("SalesO") Then
                ldetail = LAddRRefList(lIdx).SalesOrderLineRet
                lGroupDetail = LAddRRefList(lIdx).SalesOrderLineGroupRet
            ElseIf lTypeRRef.StartsWith("Estimate") Then
                ldetail = LAddRRefList(lIdx).EstimateLineRet
                lGroupDetail = LAddRRefList(lIdx).EstimateLineGroupRet
            Else
                pOutReason = "Unsupported type"
                GoTo L1
            End If

            pOutLineOrTypeAR(lIdx) = LAddRRefList(lIdx).ortype
            ' Item detail wins over group detail when a line carries both.
            If ldetail Is Nothing = False Then
                QBGetValFN(ldetail.ItemRef, pOutLineFnAR(lIdx), False, pUpper)
                pOutLineNamesAR(lIdx) = pOutLineFnAR(lIdx)
                ' Only the last colon segment becomes the short name: "Parts:Bolts:Steel" gives
                ' "Steel", while pOutLineFnAR keeps the full path.
                If pOutLineFnAR(lIdx).Contains(":") Then
                    sAR = Split(pOutLineFnAR(lIdx), ":")
                    If sAR.Length > 1 Then
                        pOutLineNamesAR(lIdx) = sAR(sAR.Length - 1)
                    End If
                End If
                QBGetVal(ldetail.Desc, pOutLineDescAR(lIdx), False, False, False)
                QBGetVal(ldetail.ORRate.Rate, pOutLineRateStrAR(lIdx), False, False, False)
                QBGetVal(ldetail.Amount, pOutLineAmtStrAR(lIdx), False, False, False)
                QBGetVal(ldetail.Quantity, pOutLineQtyStrAR(lIdx), False, False, False)
                QBGetValFN(ldetail.SalesTaxCodeRef, pOutLineTaxCodeAR(lIdx), False, False)
                ' The inventory site is filled only when the flag is set; otherwise that entry
                ' stays Nothing.
                If IsInventorySitesSupported Then
                    QBGetValFN(ldetail.InventorySiteRef, pOutLineInventorySiteAR(lIdx), False, False)
                End If
            ElseIf lGroupDetail Is Nothing = False Then
                ' For group lines, the group reference and type go into locals, and only the
                ' quantity reaches an output array; name, rate and amount stay Nothing for that
                ' index.
                QBGetValFN(lGroupDetail.ItemGroupRef, lGroupItemRef, False, False)
                QBGetVal(lGroupDetail.ItemGroupRef.Type, lOrType, False, False, False)
                QBGetVal(lGroupDetail.Quantity, pOutLineQtyStrAR(lIdx), False, False, False)
            Else 'generate discrip
                QBGetVal(ldetail.Desc, lGroupItemName, False, False, False)
            End If
            ' Val turns an empty or Nothing amount into 0, so group lines add nothing, while
            ' "12.50" adds 12.5; Val stops at the first character that is not numeric.
            pOutTotalLineAmtDbl = pOutTotalLineAmtDbl + Val(pOutLineAmtStrAR(lIdx))
        Next
        GetFromQBRetTransLines = True
L1:
		fnDebug("Get From QBRet Trans Exit " & CStr(GetFromQBRetTransLines) & " " & pOutReason, 5, False, True, True, False, False)
		Exit Function
L2:
		' In testing mode, Resume retries the failing statement after the Stop; otherwise the
		' error is reported and Resume L1 logs and exits with the result still False.
		Ern = Err.Number
		Erd = Err.Description
		pOutReason = "Get From QBRet Trans Err=" & Ern & " " & Erd
		If QBAPIV3Cl.MyTesting = True Then
			Stop
			Resume
		End If
		Msg = pOutReason
		DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
		Resume L1
	End Function

	''' <summary>
	''' Works out the transaction date, then forwards the entity, item, customer, class, department,
	''' rate, notes, billable status and first two duration values to QBAPITimeActivityAddSub, whose
	''' result becomes this function's result.
	''' </summary>
	Public Function TimeTrackingAddSub(ByVal pEntityType As String, ByVal pEntity As String, ByVal pItem As String, ByVal pDurationAR() As Short, ByRef pDate As String, Optional ByVal pRate As String = "", Optional ByVal pCust As String = "", Optional ByVal pClass As String = "", Optional ByVal pClassId As String = "", Optional ByVal pNotes As String = "", Optional ByVal pItemPayroll As String = "", Optional ByVal pBillableStatus As Object = "", Optional ByVal pStartTime As Date = Nothing, Optional ByVal pEndTime As Date = Nothing, Optional ByRef pOutRetObj As Intuit.Ipp.Data.TimeActivity = Nothing, Optional ByRef pTimeTrackingAdd As Intuit.Ipp.Data.TimeActivity = Nothing, Optional ByRef pOutId As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByVal pDepartment As String = "", Optional ByRef pOutInDepartment As String = "", Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L3
		Dim lTxnDate As Date
		pOutReason = ""
		fnDebug("Time Tracking Add Sub Entered ", 5, False, True, True, False, False)

		' An explicit date wins; a non-empty pDate that IsDate rejects sets pOutReason and exits
		' through L2 with False and no API call.
		If pDate <> "" Then
			If IsDate(pDate) = True Then lTxnDate = CDate(pDate) : GoTo L0
			pOutReason = "Time Tracking Date is invalid " & pDate : GoTo L2
		End If
		' A Date left as Nothing is midnight of 1/1/0001, so any set start time passes this test;
		' when neither pDate nor pStartTime is given, lTxnDate stays at that minimum value.
		If pStartTime > Nothing Then
			lTxnDate = pStartTime
		End If
L0:
		' pDurationAR must have at least two elements; a shorter array raises an index error that
		' the L3 handler catches, and pOutReason is filled by the called method on its own
		' failures.
		TimeTrackingAddSub = QBAPIV3Cl.QBAPITimeActivityAddSub(lTxnDate, pStartTime, pEndTime, pDurationAR(0), pDurationAR(1), 0, 0, pRate, pEntity, "", "", "", pCust, "", pDepartment, pOutInDepartment, pClass, pClassId, pItem, "", pItemPayroll, "", pBillableStatus, pNotes, False, pOutRetObj, "", "", Nothing, pOutReason)

L2:
		fnDebug("Time Tracking Add Sub Exit " & CStr(TimeTrackingAddSub) & " " & pOutReason, 5, False, True, True, False, False)
		Exit Function
L3:
		Ern = Err.Number
		Erd = Err.Description
		Msg = "Time Tracking Add Sub err=" & Err.Number & " " & Erd
		If QBAPIV3Cl.MyTesting = True Then
			Stop : Resume
		End If
		' The qbErrNotInVer error code continues at the statement after the one that failed,
		' skipping both the reason text and the error dialog.
		If Ern = qbErrNotInVer Then Resume Next
		pOutReason = Msg
		DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
		' Returning through L2 logs the exit; the result is False unless the API call had already
		' set it before the error.
		Resume L2
	End Function

End Class
