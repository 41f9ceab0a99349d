' Builds the header of one QuickBooks sales transaction from the current import row, after finding
' the customer and checking for duplicate orders. The header data comes from GetHdrData, and
' single columns are read through GetIfThereEither. Which template option is checked picks one
' builder: invoice, statement charge, sales receipt, sales order, estimate or credit memo. Each
' builder's request becomes TrnsAdd for the code that adds the lines. The function reads and
' writes many form-level globals (Msg, retB, WhereAT, bSkipOrder, TrnsAdd, QBTag, CustomerNm), so
' callers should check both the Boolean result and bSkipOrder/retB.
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports QBFC16Lib

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when a request header was built (or the receive-payment option passed
    ''' through). A skipped duplicate, a cancel, a failed builder or an error all return False, and
    ''' the cause shows in bSkipOrder or retB. pInOutName is ByRef and may be replaced by the stored
    ''' customer name.
    ''' </summary>
    Public Function AddTrnsHdrSales(Optional ByRef pInOutName As String = "", Optional ByRef pShipMethod As String = "", Optional ByRef pOutNxtName As String = "", Optional ByRef pAccntAR As String = "") As Boolean
        Dim UseDate As String
        Dim sAccntAR As String
        Dim DoingName As ICustomerRet
        Dim ThisType As String
        Dim CustomerInTab As Boolean
        Dim CustomerFound As Boolean
        Dim CustModMsg As String
        Dim sOrderNo As String
        Dim sClientPO As String
        Dim CustomerMsg As String
        Dim DepositToAccnt As String
        On Error GoTo aTHS_ErrorHandler

        ' Logs entry with the name and ship method so each header attempt can be traced in the
        ' debug log.
        Call fnDebug("Add Trns Hdr Entered " & pInOutName & " " & pShipMethod, 5, False, True, True, False)

        WhereAT = "ATH, Init "

        ' The AR account passed in wins; the invoice branch only falls back to the combo box when
        ' this is empty.
        sAccntAR = pAccntAR

        TrnsFlds = Flds
        ' Resetting the flag lets the duplicate-order check below run once for this header.
        DupOrderChecked = False

        ' If the header fields cannot be gathered, the function exits returning False; a cancel
        ' leaves retB = vbCancel for the caller.
        If Not GetHdrData(pInOutName, pShipMethod, "Sales", "", pOutNxtName, "") Then
            If retB = vbCancel Then GoTo aTHS_Exit
            GoTo aTHS_Exit
        End If

        TemplateSales = UseTemplateSales
        ' The value read here becomes sDueDate after QBFixDate converts it.
        Call GetIfThereEither(UseDate, 39, False, Nothing, Nothing, False, False, "")
        sDueDate = QBFixDate(UseDate)
        ' And binds tighter than Or, so the lookup runs when (QBOE with query-each-time) is on, or
        ' whenever option 17 is unchecked. For example, desktop mode with option 17 unchecked
        ' still queries.
        If DoingQBOE And FormSettingsBase.ckkQBOEQueryEachTime.Checked = True Or lstOptSettings.GetItemChecked(17) = False Then
            Dim ThisCustomerName As String
            ' A negative start index means the Terms fallback further down skips CustomerTermsAR
            ' unless the lookup stored a real index.
            ThisCustomerNdx = -9331
            ThisCustomerName = UCase(pInOutName)
            CustomerFound = CustomerQueryFromTabOrQB(pInOutName, ThisType, CustomerInTab, True, Nothing)
            If CustomerFound Then
                ' The name is replaced by the stored full name so later comparisons and requests
                ' use the customer's own spelling.
                pInOutName = Trim(CustomerFNAR(ThisCustomerNdx))
                CustomerNm = pInOutName
                DoingName = CustomerRet
            End If
        End If

        If lstOptSettings.GetItemChecked(19) Then
            ' CustomerFound can only be True when the lookup above ran and succeeded, so DoingName
            ' is set before ListID and EditSequence are read.
            If CustomerFound Then
                Dim GetListID As String
                Dim GetEditSequence As String
                GetListID = DoingName.ListID.GetValue
                GetEditSequence = DoingName.EditSequence.GetValue
                ' The ListID and EditSequence from the query are passed so the customer record can
                ' be modified in place. On failure the user may continue, end the run or cancel.
                If Not AddModTheCustomer(True, GetListID, GetEditSequence, CustomerNm, CustModMsg) Then
                    If retB = vbCancel Then GoTo aTHS_Exit
                    Msg = "Unable to modifify customer " & TheName & ", Row=" & Row
                    Call DoErrorsNoReturnStdCancel(Msg, "WARNING", "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
                    If retB = vbCancel Then
                        lblMsg.Text = "Operation Canceled (ATHS00342)"
                        GoTo aTHS_Exit
                    End If
                End If
            End If
        End If
        WhereAT = "DSS, Get customer Data 32232 " & Row
        Dim ThisTrnsName As String
        ThisTrnsName = ""
        Dim RefNumInOrderAdd As Object
        Dim sMemo As String
        Dim sPORef As String
        Dim sCustNm As String
        Dim sDateOrig As String
        Dim ErrSeverity As String
        ''========================================================================================================
        '' This code checks for duplicate order entry being added into QuickBooks. 
        If optDupOrdNone.Checked = False And DupOrderChecked = False Then
            DupOrderChecked = True
            ' Without a reference number there is nothing to match, so the duplicate check is
            ' skipped.
            If Len(sRefNo) > 0 Then
                WhereAT = "Process - Dup order check " & sDocNum
                ' OrderQuerySub fills RefNumInOrderAdd and the cached fields (PO, date, customer,
                ' memo) when an order with this number already exists.
                If OrderQuerySub(sRefNo, RefNumInOrderAdd, sPORef, sDateOrig, sCustNm, sMemo) Then
                    ThisTrnsName = RefNumInOrderAdd.Type.GetAsString()
                    ' Drops the last three characters of the type name for messages; a
                    ' six-character value "ABCRet" becomes "ABC".
                    ThisTrnsName = Strings.Left(ThisTrnsName, Len(ThisTrnsName) - 3)

                    ' Option 0 skips any existing order with this number. The severity follows the
                    ' option buttons, INFO unless error or warning is picked, and the order is
                    ' marked skipped.
                    If chkDupOrdIgnoreIfSame(0).Checked = True Then
                        Msg = "Duplicate order being bypassed " & sRefNo
                        ErrSeverity = "INFO"
                        If optDupOrdErr.Checked Then
                            ErrSeverity = "ERROR"
                        ElseIf optDupOrdWarn.Checked Then
                            ErrSeverity = "WARNING"
                        End If
                        Call DoErrorsNoReturnCancel(Msg, ErrSeverity & vbTab & InCntWorkingOn & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
                        bSkipOrder = True
                        GoTo aTHS_Exit
                    ElseIf chkDupOrdIgnoreIfSame(1).Checked = True Then
                        Dim OrderCustCompare As String = ""
                        Dim OrderDateCompare As String = ""
                        ' With the transaction report cache off, customer and date come from the
                        ' live query result. With it on, they come from the cached values
                        ' OrderQuerySub returned.
                        If FormSettingsBase.chkCacheTransReportEnabled.Checked = False Then
                            If Not RefNumInOrderAdd Is Nothing Then
                                Call QBGetValFN(RefNumInOrderAdd.CustomerRef, OrderCustCompare, False, False)
                                Call QBGetVal(RefNumInOrderAdd.TxnDate, OrderDateCompare, False, False, False)
                            End If
                        Else
                            OrderCustCompare = sCustNm
                            OrderDateCompare = sDateOrig
                        End If

                        Dim dRealOrderDate As Date
                        ' Starts from the OLE zero date so an unreadable stored date cannot match
                        ' the row's date.
                        dRealOrderDate = Date.FromOADate(0)
                        If IsDate(OrderDateCompare) Then
                            dRealOrderDate = OrderDateCompare
                        End If
                        ' Option 1 treats the order as the same when only the customer matches,
                        ' ignoring case; the skip is logged as INFO and nothing is added.
                        If UCase(OrderCustCompare) = UCase(TheName) Then
                            Msg = "Skipping Duplicate Order # " & sRefNo & " for cust=" & TheName & ", Date=" & TheDate & ", Type=" & ThisTrnsName & ", rec#=" & InCntWorkingOn
                            ' Only the logging matters here; the return value is not used.
                            If WriteLogFormated(TheName, sRefNo, InCntWorkingOn, Msg, DoingTrns, "INFO", "", "", "", False) Then
                            End If
                            bSkipOrder = True
                            GoTo aTHS_Exit
                        End If
                    ElseIf chkDupOrdIgnoreIfSame(2).Checked = True Then
                        Dim OrderCustCompare As String = ""
                        Dim OrderDateCompare As String = ""
                        If FormSettingsBase.chkCacheTransReportEnabled.Checked = False Then
                            If Not RefNumInOrderAdd Is Nothing Then
                                Call QBGetValFN(RefNumInOrderAdd.CustomerRef, OrderCustCompare, False, False)
                                Call QBGetVal(RefNumInOrderAdd.TxnDate, OrderDateCompare, False, False, False)
                            End If
                        Else
                            OrderCustCompare = sCustNm
                            OrderDateCompare = sDateOrig
                        End If

                        Dim dRealOrderDate As Date
                        dRealOrderDate = Date.FromOADate(0)
                        If IsDate(OrderDateCompare) Then
                            dRealOrderDate = OrderDateCompare
                        End If
                        ' Option 2 needs both the customer and the date to match; for example, the
                        ' same customer on a different day falls through to the duplicate warning
                        ' below.
                        If UCase(OrderCustCompare) = UCase(TheName) And dRealOrderDate = TheDate Then
                            Msg = "Skipping Duplicate Order # " & sRefNo & " for cust=" & TheName & ", Date=" & TheDate & ", Type=" & ThisTrnsName & ", rec#=" & InCntWorkingOn
                            If WriteLogFormated(TheName, sRefNo, InCntWorkingOn, Msg, DoingTrns, "INFO", "", "", "", False) Then
                            End If
                            bSkipOrder = True
                            GoTo aTHS_Exit
                        End If
                    End If

                    ' Reached when the duplicate was not silently skipped. The user is told, and
                    ' the severity defaults to WARNING here.
                    Msg = "Duplicate Order Number " & sRefNo & " for cust " & TheName & ", Type=" & ThisTrnsName & ", rec#=" & InCntWorkingOn
                    ErrSeverity = "WARNING"
                    If optDupOrdErr.Checked Then
                        ErrSeverity = "ERROR"
                    ElseIf optDupOrdInfo.Checked Then
                        ErrSeverity = "INFO"
                    End If
                    Call DoErrorsNoReturnStd(Msg, ErrSeverity, "Click YES to continue, NO to terminate, Cancel to Stop Import", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
                    If retB = vbCancel Then
                        lblMsg.Text = "Import Stopped (PIT3350)"
                        GoTo aTHS_Exit
                    End If
                    ' Read as (ERROR and the user did not answer Yes) or "do not create
                    ' duplicates" is checked. For example, WARNING with the box checked still
                    ' skips the order.
                    If ErrSeverity = "ERROR" And retB <> vbYes Or chkDupsDoNotCreate.Checked = True Then
                        bSkipOrder = True
                        GoTo aTHS_Exit
                    End If
                ElseIf retB = vbCancel Then
                    GoTo aTHS_Exit
                End If
            End If
        End If
        ''========================================================================================================
        ''========================================================================================================

        WhereAT = "ATH, opt Temps "
        Dim HoldAns As String

        Dim LineIsSalesAlso As Boolean
        ' The checkbox gives the default; a value read from the row below can only switch it on,
        ' never off.
        LineIsSalesAlso = lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceSetToPrintEn)

        Call GetIfThereEither(UseDate, 72, True, Nothing, Nothing, False, False, "")
        If UseDate <> "" Then
            ' Only the first character counts, so "Yes", "True" or "1" give True, and "No" keeps
            ' the default.
            UseDate = Strings.Left(UseDate, 1)

            If UseDate = "T" Or UseDate = "Y" Or UseDate = "1" Then LineIsSalesAlso = True
        End If

        HoldAns = ""
        Dim DeliveryMethod As String = ""
        Dim UseClientEmail As Boolean
        Dim UseClientEmailOn As Boolean = False
        ' The customer's own delivery preference is used only from version 7 on and when delivery
        ' method is supported. Otherwise the email flag comes from the checkbox and row column 73.
        If thisPV >= 7 Then
            If IsDeliveryMethodNOTSupported = False Then
                UseClientEmailOn = lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceSetPreferenceEn)
            End If
        End If
        If UseClientEmailOn = True Then
            Call QBGetVal(ThisCustomerRet.DeliveryMethod, DeliveryMethod, False, False, False)
        Else
            UseClientEmail = lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceSetToEmailEn)
            Call GetIfThereEither(HoldAns, 73, True, Nothing, Nothing, False, False, "")
        End If
        If DeliveryMethod <> "" Then
            ' When the customer preference path is used, UseClientEmail starts False and turns
            ' True only for a delivery method beginning with "E".
            If DeliveryMethod.StartsWith("E") Then
                UseClientEmail = True
            End If
        ElseIf HoldAns <> "" Then
            HoldAns = Strings.Left(HoldAns, 1)

            If HoldAns = "T" Or HoldAns = "Y" Or HoldAns = "1" Then UseClientEmail = True
        End If

        Call GetIfThereEither(FOB, 47, False, Nothing, Nothing, False, False, "")
        Call GetIfThereEither(Terms, 41, False, Nothing, Nothing, False, False, "")
        ' In QBOE query-each-time mode, blank terms are filled from the customer table at the
        ' index the lookup stored.
        If DoingQBOE = True Then
            If FormSettingsBase.ckkQBOEQueryEachTime.Checked = True Then
                If Terms = "" = True Then
                    If ThisCustomerNdx > -1 Then
                        Terms = CustomerTermsAR(ThisCustomerNdx)
                    End If
                End If
            End If
        End If

        Call GetIfThereEither(sOrderNo, 6, False, Nothing, Nothing, False, False, "")
        Call GetIfThereEither(sClientPO, 65, False, Nothing, Nothing, False, False, "")

        ' Invoice and invoice-with-payment share this path. A blank AR account falls back to the
        ' receivables combo and is also copied to UsePaymentARAccnt and Accnt3 for later payment
        ' steps.
        If frmInternal.optTempInvoice.Checked Or frmInternal.optTempInvoicePayment.Checked = True Then
            QBTag = "InvoiceAddRs"
            WhereAT = "ATH, opt " & QBTag
            If sAccntAR = "" Then
            End If

            If sAccntAR = "" Then
                sAccntAR = cboAccntReceivables.Text
                UsePaymentARAccnt = sAccntAR
                Accnt3 = sAccntAR
            End If

            TrnsAdd = InvoiceAdd
        ElseIf frmInternal.optTempStatementCharges.Checked = True Then
            ''===========================================================================================================================================================================================
            '' Statement Charges
            ''===========================================================================================================================================================================================
            QBTag = "ChargeAddRs"

            ' ChargeAddSub receives all header values; if it fails the header is abandoned and
            ' False is returned.
            If Not ChargeAddSub(pInOutName, "", "", "", "", "", sTrnsDate, ServiceDate, Memo, lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceMarkPendingEn), "", TemplateSales, "", ClassSales, LineIsSalesAlso, UseClientEmail, CustomerMsg, BAddrAR, SAddrAR, PORef, sRefNo, pShipMethod, FOB, Terms, sDueDate, sAccntAR, "", True, False, "", "") Then GoTo aTHS_Exit
            ' The charge request is taken from RequestMsgSet after ChargeAddSub succeeds, and it
            ' becomes the request the line code works on.
            ChargeAdd = RequestMsgSet.AppendChargeAddRq()
            TrnsAdd = ChargeAdd

        ElseIf frmInternal.optTempSalesReceipt.Checked = True Then
            ''===========================================================================================================================================================================================
            '' SALES RECEIPT LINE
            ''===========================================================================================================================================================================================
            QBTag = "SalesReceiptAddRs"
            WhereAT = "ATH, opt " & QBTag
            ' When accounts are kept in the header, the deposit account is read from the header
            ' row fields instead of the current row.
            If chks(chksAccntsInHdrEn).Checked = True Then
                Call GetIfThereEither(DepositToAccnt, 50, False, Nothing, HdrRowFlds, False, False, "")
            Else
                Call GetIfThereEither(DepositToAccnt, 50, False, Nothing, Nothing, False, False, "")
            End If

            ' A blank deposit account falls back to the default account combo text, passed through
            ' B4DLM.
            If DepositToAccnt = "" Then
                DepositToAccnt = B4DLM(cboAccnt2Default.Text, "", "Blank Undeposited Funds or Some Other Account:", Nothing)
            End If

            ' The flags are passed to SalesReceiptAddSub as strings via CStr, unlike the other
            ' builders, which take them as Booleans.
            If SalesReceiptAddSub(pInOutName, sTrnsDate, Memo, lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceMarkPendingEn), "", TemplateSales, "", ClassSales, CStr(LineIsSalesAlso), CStr(UseClientEmail), CustomerMsg, sRefNo, BAddrAR, SAddrAR, PORef, PaymentMethod, pShipMethod, FOB, ShipDateStr, Rep, sOrderNo, sClientPO, DepositToAccnt) = False Then GoTo aTHS_Exit
            TrnsAdd = SalesReceiptAdd
        ElseIf frmInternal.optTempSalesOrder.Checked = True Then
            ''===========================================================================================================================================================================================
            '' SALES ORDER ADD
            ''===========================================================================================================================================================================================
            QBTag = "SalesOrderAddRs"
            WhereAT = "ATH, opt " & QBTag

            If SalesOrderAddSub(pInOutName, sTrnsDate, Memo, lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceMarkPendingEn), "", TemplateSales, "", ClassSales, LineIsSalesAlso, UseClientEmail, CustomerMsg, pShipMethod, sRefNo, BAddrAR, SAddrAR, PORef, FOB, Terms, sDueDate, ShipDateStr, Rep, sOrderNo, sClientPO) = False Then GoTo aTHS_Exit

            TrnsAdd = SalesOrderAdd
        ElseIf frmInternal.optTempEstimate.Checked = True Then
            ''===========================================================================================================================================================================================
            '' Estimate 
            ''===========================================================================================================================================================================================
            QBTag = "EstimateAddRs"
            WhereAT = "ATH, opt " & QBTag

            ' Estimates take sDueDate and Terms as the sales order does, but no memo or email
            ' flag.
            If EstimateAddSub(pInOutName, "", sTrnsDate, "", lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceMarkPendingEn), TemplateSales, "", ClassSales, sRefNo, Terms, CustomerMsg, PORef, BAddrAR, SAddrAR, pShipMethod, FOB, sDueDate, Rep, sOrderNo, sClientPO) = False Then GoTo aTHS_Exit
            TrnsAdd = EstimateAdd
        ElseIf frmInternal.optTempCreditMemo.Checked = True Then
            ''===========================================================================================================================================================================================
            '' CREDIT MEMO LINE
            ''===========================================================================================================================================================================================
            QBTag = "CreditMemoAddRs"
            WhereAT = "ATH, opt " & QBTag

            If CreditMemoAddSub(pInOutName, sTrnsDate, sRefNo, ClassSales, "", "", LineIsSalesAlso, UseClientEmail, pShipMethod, "", lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceMarkPendingEn), TemplateSales, BAddrAR, SAddrAR, PORef, "", Memo, CustomerMsg, FOB, Rep) = False Then GoTo aTHS_Exit
            TrnsAdd = CreditMemoAdd
        ElseIf frmInternal.optTempReceivePayment.Checked = True Then
        Else
            ' No template option is checked: the user is sent to the options tab and retB =
            ' vbCancel so callers stop the import.
            WhereAT = "ATH, No type "
            MsgBox("No Sales Trans type selected")
            SSTab1.SelectedIndex = 1
            optInvoice.Focus()
            retB = vbCancel
            GoTo aTHS_Exit
        End If

        ' Also reached by the receive-payment option, which builds no request here, so TrnsAdd
        ' keeps its earlier value.
        AddTrnsHdrSales = True

aTHS_Exit:
        ' Logs the result on every exit path, including skips, cancels and errors.
        Call fnDebug("Add Trns Hdr Exit " & AddTrnsHdrSales, 5, False, True, True, False)

        Exit Function

aTHS_ErrorHandler:
        ' Error details are copied first, before Err is cleared by the later calls.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Trns Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting = True Then Stop : Resume
        If MyTesting = True Then Stop : Resume
        Msg = Msg & vbCrLf & "row=" & Row
        ' The error is reported with the row number, and Resume then goes to the exit label, so
        ' the function returns False.
        Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, False)
        Resume aTHS_Exit
    End Function

End Class
