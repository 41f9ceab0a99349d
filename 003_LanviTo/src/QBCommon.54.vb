' Looks up one transaction by reference number and returns its type code, date, name and amount
' through the ByRef parameters. The transaction kind comes from whichever option button is checked
' on frmInternal. Each kind is served either from the cached transaction report array, when the
' cache setting is checked, or from that kind's query routine, whose result is then read from a
' module-level Ret variable. A query result yields name, date and amount from the object through
' late binding, which needs Option Strict Off. A cache hit leaves the object Nothing and takes
' name and date from the cached row.
Option Strict Off
Option Explicit On

Imports LanviTo.ErrorMsgProcessing
Imports Microsoft.VisualBasic.Compatibility

Imports Interop.QBFC16
Partial Module qbCommon
	
	'Quickbooks error codes
    '********************************************************************************************
    '*
    '* Globals
    '*
    '********************************************************************************************    	

	'This is the highest level of abstraction.
    Public Function OrderQuerySub(ByRef pNo As String, ByRef pOutObj As Object, ByRef pOutTypeStr As String, ByRef pOutDate As String, ByRef pOutName As String, ByRef pOutAmt As String) As Boolean
		Dim sAmt As String
		Dim mDate As String
		Dim i As Integer
		Dim rowIndex As Integer
        Dim QBTxnInfoRet As Boolean
        Dim RetName As String
		Dim tmpName As String
		Dim tmpAmt As String

        On Error GoTo DbErrorHandler

        ' Cleared so the Cancel test below does not act on a value left over from an earlier
        ' prompt.
        retB = 0

        fnDebug("Order Query Sub Entered " & pNo, 5, False, True, True, False)

        QBTxnInfoRet = False
        ' Sets the result to False up front, so every early Exit Function and every error path
        ' returns False.
        OrderQuerySub = QBTxnInfoRet

        'Initialize
        pOutObj = Nothing
        pOutTypeStr = ""
        pOutDate = ""
        pOutName = ""
        pOutAmt = ""

        ' An empty reference number is refused: outputs stay empty and the function returns False,
        ' and only a Cancel answer updates the status label.
        If pNo = "" Then
            Msg = "Order Query for refno = nil is not allowed"
            DoErrorsNoReturnStd(Msg, "INFO", _
                                "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
            If retB = MsgBoxResult.Cancel Then
                FormMain.lblMsg.Text = "Operation Terminated (OOS1293)"
            End If
            Exit Function
        End If
        'Region 1 - Get the Info needed -----------------------------------------------------

        If frmInternal.optTempInvoice.Checked Or _
           frmInternal.optTempInvoicePayment.Checked Then

            pOutTypeStr = "I"
            Ern = 0
            Erd = ""
            ' UBound raises an error when the cache array has never been dimensioned, so the
            ' captured error number tells whether the cache holds data. Only the invoice branch
            ' makes this check; the other kinds use the cache whenever the setting is checked.
            On Error Resume Next
            i = UBound(CacheTransRptAR, 1)
            Ern = Err.Number : Erd = Err.Description
            On Error GoTo DbErrorHandler
            If frmSettingsBase.chkCacheTransReportEnabled.Checked And Ern = 0 Then
                QBTxnInfoRet = CacheTransRefLookUP(pNo, "INVOICE", pOutAmt, rowIndex, False)
            Else
                QBTxnInfoRet = InvoiceQuerySub(OoS_N, pNo, cYES, "", OoS_N, cYES, "", "", "", Nothing, Nothing, Nothing, "", "", OoS_N, "", "", OoS_N, "", False, Nothing, cYES, cYES, 250, "") 'Call Demand Only ID Search invoice quer (includes bill to line, after address line)
                If QBTxnInfoRet Then
                    ' InvoiceRet is copied only after a successful query, so a failed query leaves
                    ' pOutObj as Nothing.
                    pOutObj = InvoiceRet
                End If
            End If

        ElseIf frmInternal.optTempSalesReceipt.Checked Then '***** SR
            pOutTypeStr = "SR"
            If frmSettingsBase.chkCacheTransReportEnabled.Checked Then
                QBTxnInfoRet = CacheTransRefLookUP(pNo, "Sales Receipt", pOutAmt, rowIndex, False)
            Else
                QBTxnInfoRet = SalesReceiptQuerySub(OoS_N, pNo, cYES, "", OoS_N, cYES, "", "", "", "", "", "", "", "", Nothing, Nothing, Nothing, OoS_N) 'Call Demand Only ID Search qualified quer
                If QBTxnInfoRet Then
                    pOutObj = SalesReceiptRet
                End If
            End If
        ElseIf frmInternal.optTempSalesOrder.Checked Then '***** SO
            pOutTypeStr = "SO"
            If frmSettingsBase.chkCacheTransReportEnabled.Checked Then
                QBTxnInfoRet = CacheTransRefLookUP(pNo, "Sales Order", pOutAmt, rowIndex, False)
            Else
                QBTxnInfoRet = SalesOrderQuerySub(OoS_N, pNo, cYES, "", OoS_N, cYES, "", "", "", Nothing, Nothing)  'Call Demand Only ID Search qualified quer
                If QBTxnInfoRet Then
                    pOutObj = SalesOrderRet
                End If
            End If

        ElseIf frmInternal.optTempEstimate.Checked Then '***** Estimate
            pOutTypeStr = "E"
            If frmSettingsBase.chkCacheTransReportEnabled.Checked Then
                QBTxnInfoRet = CacheTransRefLookUP(pNo, "Estimate", pOutAmt, rowIndex, False)
            Else
                QBTxnInfoRet = EstimateQuerySub(OoS_N, pNo, cYES, "", OoS_N, cYES, "", "", "", Nothing, Nothing)  'Call Demand Only ID Search Estimate quer
                If QBTxnInfoRet Then
                    pOutObj = EstimateRet
                End If
            End If

        ElseIf frmInternal.optTempBill.Checked Then '***** Bill
            pOutTypeStr = "B"
            If frmSettingsBase.chkCacheTransReportEnabled.Checked Then
                QBTxnInfoRet = CacheTransRefLookUP(pNo, "Bill", pOutAmt, rowIndex, False)
            Else
                QBTxnInfoRet = BillQuerySub(OoS_N, pNo, OoS_N, OoS_N, OoS_N, OoS_N, cNO, cYES)  'Call Demand Only ID Search Bill Quer
                If QBTxnInfoRet Then
                    pOutObj = BillRet
                End If
            End If

        ElseIf frmInternal.optTempVendorCredit.Checked Then '***** Vendor Credit
            pOutTypeStr = "V"
            If frmSettingsBase.chkCacheTransReportEnabled.Checked Then
                ' Vendor credits have no query fallback, so with the cache setting off
                ' QBTxnInfoRet stays False.
                QBTxnInfoRet = CacheTransRefLookUP(pNo, "Vendor Credit", pOutAmt, rowIndex, False)
            Else
            End If

       End If
        If QBTxnInfoRet Then
            ' A non-Nothing object means the data came from a query; Nothing means it came from
            ' the cache lookup.
            If Not pOutObj Is Nothing Then
                QBGetVal(pOutObj.CustomerRef.FullName, pOutName, False, cNO, False)
                ' If no customer name was found, the vendor name is tried instead.
                If pOutName = "" Then QBGetVal(pOutObj.VendorRef.FullName, pOutName, cNO, False, False)
                pOutDate = pOutObj.TxnDate.getValue
                sAmt = ""
                tmpAmt = ""
                RetName = ""
                tmpName = ""
                mDate = ""

                ' Resume Next lets a missing Subtotal or SalesTaxTotal leave its string empty, and
                ' Val("") gives 0.
                On Error Resume Next
                sAmt = pOutObj.Subtotal.getValue
                If DoingQBOE Then
                    tmpName = ""
                Else 'QBW
                    tmpAmt = pOutObj.SalesTaxTotal.getValue
                End If
                On Error GoTo DbErrorHandler

                ' tmpName and mDate are always empty here, so each adds 0. For example, a subtotal
                ' of "100.50" and tax of "8.04" round to 108.54 and are formatted as "108.54".
                ' Under QBOE the tax is not read, so the amount is the subtotal alone.
                D = System.Math.Round(Val(sAmt) + Val(tmpAmt) + Val(tmpName) + Val(mDate), 2)
                pOutAmt = VB6.Format(D, "0.00")
            Else
                'Get it from the Cache Trans array
                If rowIndex > -1 Then
                    ' rowIndex is set by CacheTransRefLookUP. It is read only when above -1;
                    ' otherwise name and date stay empty while the amount from the lookup is kept.
                    pOutName = CacheTransRptAR(rowIndex, CacheTransRptNameCol)
                    pOutDate = CacheTransRptAR(rowIndex, CacheTransRptDateCol)
                End If
            End If
        End If
        fnDebug("Order Query Sub Exit  " & CStr(QBTxnInfoRet), 5, False, True, True, False)

        OrderQuerySub = QBTxnInfoRet
        Exit Function
DbErrorHandler: 'ErrorHandler
        Ern = Err.Number : Erd = Err.Description
        Msg = "Order Querry Sub Err=" & CStr(Ern) & " " & Erd
        ' An unsupported-field error continues at the statement after the one that failed, leaving
        ' that output unset.
        If Ern = qbErrFldNotSupported Then Resume Next
        ' In testing mode the debugger stops, and Resume retries the failing statement.
        If MyTesting Then Stop : Resume
        ' Other errors are reported, and the function then ends returning False as set at the top.
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

End Module
