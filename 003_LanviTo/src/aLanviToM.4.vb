' Posts one customer payment row as a QBFC receive-payment request through the qbCommon helpers,
' choosing how the amount is applied from option settings on frmMain and frmInternal. It first
' drops near-zero amounts and may apply an available credit. It then either posts a whole payment
' (tied to a given transaction, or auto-applied), adds a line to a pending payment, or looks up
' the customer's open invoices and spreads the amount over them. Module-wide state carries across
' calls: RPTotalSoFarDbl builds up the total written to ReceivePaymentAdd.TotalAmount, and itrnNdx
' with the parallel arrays TrnsNoAR, TxnIDAR, dTrnsAmtAR and TrnsARAccntAR hold the invoices
' found. Labels and GoTo jumps, with GoSubRet standing in for a return address, lead every path to
' BypassAll, which logs and returns the result.
Imports QBFC16Lib
Imports EDIDicMod
Imports Microsoft.VisualBasic.FileIO
Imports System.IO


Partial Module aLanviToM
    ''' <summary>
    ''' Returns True when the row was posted, added to the pending payment, or skipped on purpose (a
    ''' near-zero amount, or No on a credit prompt). Returns False on Cancel, on most rejections and
    ''' on any run-time error. pAmt is text and is converted by FixVal, by Val or implicitly,
    ''' depending on the path.
    ''' </summary>
    Public Function DoReceivePayments(ByRef pName As String, ByRef pAmt As String, ByRef pInvRefNo As String,
                        ByRef pTrnsDate As Object, Optional ByRef pAppliedTxnID As String = "",
                        Optional ByRef pAutoApply As Boolean = False, Optional ByRef pRefNo As Object = "", Optional ByRef pMemo As String = "") As Boolean

        ' Stays False unless a path sets it, so every GoTo BypassAll reached before that returns
        ' False.
        Dim ReturnOK As Boolean
        ' Set once any invoice line is posted in the matching loops, and used to choose which
        ' summary prompt appears.
        Dim AppliedOne As Boolean
        Dim i As Short = 0
        Dim NoOfInvs As Short = 0

        Dim aStr As String = ""

        Dim PayAmtDbl As Double = 0
        Dim Diff As Double = 0
        Dim D As Double = 0 ' the module's d() array (aLanviToM.6) would hide CommonM.D here
        Dim RemainingAmountAmt As Double = 0
        Dim ApplyCreditsAmt As Double = 0
        Dim nStr As String = ""
        Dim ARIData As Collection = Nothing
        Dim GoSubRet As String = ""
        ' Part of this payment still to be spread over invoices; each posted line subtracts from
        ' it.
        Dim AmtLeftSegDbl As Double = 0
        Dim PayTotalAmtApplied As Double = 0
        Dim Ndx As Short = 0
        ' Working copy of the customer name; pName itself is only tested for being empty later on.
        Dim CustName As String = pName

        With frmMain
            '~~~~  Does Recv Payment for a given customer
            ' ~~~~ Assumes that the session opened & Account file to work on is current

            On Error GoTo DoError

            ' Upper-cased original name, compared with each invoice's customer so that matching
            ' ignores case.
            nStr = UCase(CustName)

            If frmMain.chkRPCombineRowsInto1.Checked = True Then
                ' With rows combined, the invoice arrays are re-created without Preserve, so their
                ' earlier entries are cleared while itrnNdx keeps its value.
                ReDim TrnsNoAR(itrnNdx + 10)
                ReDim QBCommonBoth.TxnIDAR(itrnNdx + 10)     'so we can keep TxnID with each payment line we process...
                ReDim dTrnsAmtAR(itrnNdx + 10)
                ReDim TrnsARAccntAR(itrnNdx + 10)  'so we can keep the ARAccnt used for each Invoice
                ReDim TrnsBalAmtAR(itrnNdx + 10)
            End If
            RemainingAmountAmt = 0
            ApplyCreditsAmt = 0

            ' Example: pAmt "0.004" has an absolute value below 0.01, so nothing is posted and
            ' True is returned.
            PayAmtDbl = FixVal(pAmt)
            If Math.Abs(PayAmtDbl) < 0.01 Then
                ReturnOK = True
                GoTo BypassAll
            End If
            '~~~~~~~~~~~~~~~~~~~~~~ we need to get any available credits to apply...
            Call GetIfThereEither(aStr, 100, False, Nothing, Nothing, False, False, "")   '~~~~ pick up to find any CREDIT.

            ' GetIfThereEither fills aStr with any credit it finds; an empty or zero result skips
            ' the whole credit step.
            ApplyCreditsAmt = FixVal(aStr)    '~~~~ If we found a credit, apply it.
            If ApplyCreditsAmt <> 0 Then
                ' On failure the prompt answer decides: Cancel returns False, No returns True with
                ' nothing posted, and any other answer continues with the payment.
                If DoPaymentByCreditMemo(TheName, ApplyCreditsAmt, qbCommon.ReceivePaymentAdd, RemainingAmountAmt, True) = False Then
                    If retB = MsgBoxResult.Cancel Then GoTo BypassAll
                    If retB = MsgBoxResult.No Then
                        ReturnOK = True
                        GoTo BypassAll
                    End If
                End If

                ' When this option is checked the credit counts as part of the payment, e.g. 500
                ' received with a 120 credit leaves 380 to apply.
                If frmMain.lstPaymentCreditOptions.GetItemChecked(lstPaymentCreditOptionsPartOfEn) Then
                    PayAmtDbl = PayAmtDbl - ApplyCreditsAmt
                Else
                    '~~~~ do not reassign the amount.
                End If
            End If
            '~~~~~~~~~~~~~~~~~~~~~~
            PaymentAmtDbl = PayAmtDbl
            InvNoStr = pInvRefNo
            PayAmtStr = FixAmt(pAmt)

            ' A given TxnID takes priority over every apply option below.
            If pAppliedTxnID <> "" Then '~~~~ we have a specific Bill to associate this with...
                RPTotalSoFarDbl = RPTotalSoFarDbl + PayAmtDbl
                ' Only zero or negative amounts go on, and the amount is then negated, e.g. pAmt
                ' "-75.00" is posted as 75.
                If PayAmtDbl > 0 Then
                    Msg = "Payment Amounts cannot be negative - perhaps you should be applying by transaction,  Rec#=" _
                        & (InCnt + 1) & ", Amt = " & pAmt
                    ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & Msg _
                        , "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
                    GoTo BypassAll
                Else
                    If qbCommon.ReceivePaymentAddSub(CustName, "", TheDate _
                                                  , pRefNo, -pAmt _
                                                  , PaymentMethod, pMemo, QBCommonBoth.Accnt2 _
                                                  , False, True, pAppliedTxnID, True, True _
                                                  , UsePaymentARAccnt) = False Then
                        ' A failure answered with Cancel goes to TryNext, which clears pending
                        ' requests; any other failure falls through and returns False.
                        If retB = MsgBoxResult.Cancel Then GoTo TryNext
                    Else
                        ReturnOK = True
                    End If
                End If
                ' The running total is reset after this single-transaction payment so that it does
                ' not carry into the next row.
                RPTotalSoFarDbl = 0
                GoTo BypassAll
            ' Either the form option or the caller's pAutoApply flag posts the whole amount as one
            ' auto-applied payment.
            ElseIf .optRPApplyAuto.Checked Or pAutoApply = True Then
                RPTotalSoFarDbl = RPTotalSoFarDbl + PayAmtDbl
                iLineCntThisOrder = iLineCntThisOrder + 1
                ' pTrnsDate is converted to text here, and an empty date falls back to TheDate.
                aStr = pTrnsDate
                If aStr = "" Then
                    aStr = TheDate
                End If
                ' Success and failure both end the call; only success sets ReturnOK.
                If qbCommon.ReceivePaymentAddSub(CustName, "", aStr, pRefNo, pAmt _
                                            , PaymentMethod, pMemo, QBCommonBoth.Accnt2 _
                                            , False, True, "", True, True _
                                            , UsePaymentARAccnt) = False Then
                Else
                    ReturnOK = True
                    GoTo BypassAll
                End If
                GoTo BypassAll
            ' Adds the row as an auto-applied line on the pending payment rather than as a
            ' separate payment; that payment's total is set at EndRecvPmt.
            ElseIf .optRPApplyAutoBySPL.Checked Then
                RPTotalSoFarDbl = RPTotalSoFarDbl + PayAmtDbl
                If PayAmtDbl > 0 Then
                    Msg = "Payment Amounts cannot be negative - perhaps you should be applying by transaction,  Rec#=" _
                        & (InCnt + 1) & ", Amt = " & pAmt
                    ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & Msg _
                        , "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
                    GoTo BypassAll
                Else
                    ' The result is not checked, so this path still reaches EndRecvPmt and returns
                    ' True.
                    Call qbCommon.ReceivePaymentLineAddSub(pAmt _
                                                 , "", "", True, "", CustName, "", "", pMemo _
                                                 , QBCommonBoth.Accnt2, UsePaymentARAccnt)
                End If
                GoTo EndRecvPmt ' ~~~~ just keep adding payments.
            ' Invoice matching is handed to RPGetInvoicesFromCust; a failure returns False and
            ' success goes on to set the payment total.
            ElseIf .optRPApplyByAmt.Checked Then
                If RPGetInvoicesFromCust(CustName, pAmt, InvNoStr) = False Then
                    GoTo BypassAll
                End If
                GoTo EndRecvPmt
            End If

            ' Reached only when none of the apply options above is selected; the invoice reference
            ' then decides the path.
            If InvNoStr <> "" Then
                ' Non-numeric references are handled here only when alphabetic auto-lookup is off;
                ' numeric ones, or any reference with that lookup on, go to NotNo.
                If IsNumeric(pInvRefNo) = False And frmInternal.chkRPAutoLUAlpha.Checked = False Then
                    If frmInternal.optCustLookUP.Checked = True Then
                        If RPGetInvoicesFromCust(CustName, pAmt, pInvRefNo) = False Then
                            GoTo BypassAll
                        End If
                        GoTo GetInvNos
                    ElseIf frmInternal.optDoAutoApply.Checked Then
                        SkipSPLs = True
                        ' An error while clearing the requests is ignored. After that, the DoError
                        ' handler is active again for the rest of this path.
                        On Error Resume Next
                        qbCommon.RequestMsgSet.ClearRequests()
                        On Error GoTo DoError
                        QBCommonBoth.Doing = ""
                        RPTotalSoFarDbl = RPTotalSoFarDbl + PayAmtDbl
                        ' Clearing first drops requests queued by earlier rows before this line is
                        ' added; the result of the add is not checked.
                        If qbCommon.ReceivePaymentLineAddSub(pAmt _
                                                   , "" _
                                                   , "" _
                                                   , True _
                                                   , "" _
                                                   , CustName, pTrnsDate _
                                                   , "" _
                                                   , pMemo, QBCommonBoth.Accnt2, UsePaymentARAccnt) = False Then
                        End If

                        GoTo GetInvNos
                    Else
                        '~~~~ paying OTHER transactions (non-invnos [FEes]), (i.e., DMOs, etc.) If you map to these, you must add the code here to either ADD, or APPLY to them.
                        ' GoSubRet stands in for a GoSub return address. NotNoSub jumps back to
                        ' GoSubReturn when it finishes.
                        GoSubRet = "1"
                        GoTo NotNoSub
                    End If
                Else
                    GoTo NotNo
                End If

            Else
                '~~~~ InvNoStr = ""

                GoTo EndRecvPmt ' ~~~~ just keep adding payments.
            End If

' Both GoSubRet values come back here, and GetInvNos and AddtoSPL lead straight on to EndRecvPmt,
' so every invoice path that succeeds finishes the same way.
GoSubReturn:
GetInvNos:
            GoTo AddtoSPL
NotNo:
            ' ~~~~ do a query on customers name, and add the checks to this customer...
            If IsNumeric(pInvRefNo) Then
                GoSubRet = "2"
                GoTo NotNoSub
            End If
            If RPGetInvoicesFromCust(CustName, pAmt, pInvRefNo) = False Then
                GoTo BypassAll
            End If

AddtoSPL:
            '~~~~ Resume here if we have more than 1 chk for a customer

EndRecvPmt:
            ' Only a positive credit is applied a second time, now against PayAmtDbl, which the
            ' invoice lookup overwrites with invoice balances.
            If ApplyCreditsAmt > 0 Then
                If DoPaymentByCreditMemo(TheName, PayAmtDbl, qbCommon.ReceivePaymentAdd, RemainingAmountAmt, False) = False Then
                End If

                If frmMain.lstPaymentCreditOptions.GetItemChecked(lstPaymentCreditOptionsPartOfEn) = False Then
                    ' When the credit is not part of the payment, the pending total plus the
                    ' credit is formatted, e.g. 380 + 120 gives "500.00".
                    D = qbCommon.ReceivePaymentAdd.TotalAmount.GetValue
                    D = Math.Round(D + ApplyCreditsAmt, 2)
                    aStr = Format(D, "0.00")
                Else
                    i = i
                End If
            End If

            ' The pending payment's total becomes the running total, which covers every row added
            ' since the last reset.
            If qbCommon.ReceivePaymentAdd IsNot Nothing Then
                qbCommon.ReceivePaymentAdd.TotalAmount.SetValue(RPTotalSoFarDbl)
            End If
            ReturnOK = True
            GoTo BypassAll
' Reached after a transaction-specific payment fails and the answer is Cancel; pending requests
' and the running total are dropped so the next row starts fresh.
TryNext:
            qbCommon.RequestMsgSet.ClearRequests()
            RPTotalSoFarDbl = 0

BypassAll:
            fnDebug("Do Receive Payment Exit " & ReturnOK, 5, False, True, True, False)
            Return (ReturnOK)

' Emulated subroutine. It queries the customer's invoices for InvNoStr and stores those with a
' positive balance. It applies the amount first to an exact match and then, if partial payments
' are on, across the others in order.
NotNoSub:
            '~~~~ find all unpaid invoices for the customer and apply the payment to them
            InvNoStr = pInvRefNo
            PayTotalAmtApplied = 0
            ' Commas are removed before Val so that "1,250.00" reads as 1250; Val stops at any
            ' other non-numeric text.
            AmtLeftSegDbl = Val(Replace(pAmt, ",", ""))  '~~~~ when something gets PAID we remove that amt from here.
            If qbCommon.InvoiceQuerySub(CustName, InvNoStr, True, "", "", True, "", "", "", ARIData _
                                        , Nothing, Nothing, "", "", "", "", "", "", "", False, Nothing _
                                        , True, True, 250, "") Then
                qbCommon.InvoiceCollection = ARIData
                NoOfInvs = qbCommon.InvoiceCollection.Count
                For Each qbCommon.InvoiceRet In qbCommon.InvoiceCollection
                    ' PayAmtDbl is reused here for each invoice's open balance, so after the loop
                    ' it holds the last invoice's balance, not the payment.
                    qbCommon.QBGetVal(qbCommon.InvoiceRet.BalanceRemaining, PayAmtDbl, False, False, False)
                    qbCommon.QBGetValFN(qbCommon.InvoiceRet.CustomerRef, aStr, False, False)
                    If .lstOptSettingsPro.GetItemChecked(LstOptSettingsProRPLookupInvEn) And CustName = aStr Then
                        CustName = aStr
                    End If
                    ' Only invoices with an open balance are kept, and only for the same customer
                    ' ignoring case, unless the lookup-by-invoice setting accepts any customer.
                    If PayAmtDbl > 0 And (UCase(CustName) = nStr Or .lstOptSettingsPro.GetItemChecked(LstOptSettingsProRPLookupInvEn)) Then
                        ' TrnsNoAR grows only when it is full, while the other parallel arrays are
                        ' resized to itrnNdx + 10 on every match, so all of them have a slot at
                        ' the current index.
                        If itrnNdx >= UBound(TrnsNoAR, 1) Then
                            ReDim Preserve TrnsNoAR(itrnNdx + 10)
                        End If
                        ReDim Preserve QBCommonBoth.TxnIDAR(itrnNdx + 10)
                        ReDim Preserve dTrnsAmtAR(itrnNdx + 10)
                        ReDim Preserve TrnsARAccntAR(itrnNdx + 10)
                        ReDim Preserve TrnsBalAmtAR(itrnNdx + 10)
                        TrnsNoAR(itrnNdx) = qbCommon.InvoiceRet.RefNumber.GetValue
                        ' Each invoice keeps its own AR account so that the partial-payment loop
                        ' can post against it.
                        qbCommon.QBGetValFN(qbCommon.InvoiceRet.ARAccountRef, TrnsARAccntAR(itrnNdx), False, False)
                        If ChksARs(7) = 1 Then
                            TrnsNoAR(itrnNdx) = Replace(TrnsNoAR(itrnNdx), ",", "")
                        End If
                        QBCommonBoth.TxnIDAR(itrnNdx) = qbCommon.InvoiceRet.TxnID.GetValue
                        ' The open balance is stored as the most that can be applied to this
                        ' invoice.
                        dTrnsAmtAR(itrnNdx) = PayAmtDbl
                        PayTotalAmtApplied = PayTotalAmtApplied + PayAmtDbl
                        itrnNdx = itrnNdx + 1
                    End If
                Next

                ' itrnNdx is shared across calls, so this branch runs only when no invoice has
                ' been stored since the arrays were last cleared, not just in this query.
                If itrnNdx = 0 Then
                    Msg = "Receive Payment - No unpaid invoices found For Cust=" & CustName & ", amt=" & pAmt & ", rec#=" & InCntWorkingOn
                    If frmInternal.chkRPAA.Checked Then
                        ' With chkRPAA on, the whole amount is added as an auto-applied line
                        ' instead of being reported as an error.
                        If qbCommon.ReceivePaymentLineAddSub(pAmt, "", "", True, "", CustName, pTrnsDate, "", pMemo _
                                                             , QBCommonBoth.Accnt2, UsePaymentARAccnt) = False Then
                            GoTo BypassAll
                        End If
                    Else
                        ErrorMsgProcessing.DoErrorsNoReturnStdCancel(Msg, "Error" & vbTab & InCnt & vbTab & pAmt & vbTab & Msg _
                            , "Click YES to continue, NO to terminate, Cancel to STOP ", vbYesNoCancel, 7, False, False, True, 1, True)
                        ' Cancel returns False; Yes or No skip the row and fall through to the
                        ' GoSubRet dispatch, which then returns True.
                        If retB = MsgBoxResult.Cancel Then
                            frmMain.lblMsg.Text = "Operation Canceled (DRP00648)"
                            GoTo BypassAll
                        End If
                        SkipSPLs = True
                        If .chkRPDoPartialPayments.Checked = False Then
                            qbCommon.RequestMsgSet.ClearRequests()
                        End If
                    End If
                Else
                    ' Without a customer name, several matches for one invoice reference are
                    ' ambiguous, so the row is reported and skipped.
                    If pName = "" And .lstOptSettingsPro.GetItemChecked(LstOptSettingsProRPLookupInvEn) And itrnNdx > 1 Then
                        Msg = "Receive Payment More than 1 invoice found For invoice ref # " & pInvRefNo & ", Rec#=" & InCntWorkingOn
                        ErrorMsgProcessing.DoErrorsNoReturnStdCancel(Msg, "ERROR" & vbTab & InCnt & vbTab & pAmt & vbTab & Msg _
                            , "Click YES to continue, NO to terminate, Cancel to STOP ", vbYesNoCancel, 7, False, False, True, 1, True)
                        If retB = MsgBoxResult.Cancel Then
                            frmMain.lblMsg.Text = "Operation Canceled (DRP00748)"
                            GoTo BypassAll
                        End If
                        SkipSPLs = True
                        GoTo BypassAll
                    End If
                    '~~~~ first look for an invoice with exactly the payment amount
                    For Ndx = 0 To itrnNdx - 1
                        ' Exact pass: the first unused invoice whose balance equals the payment
                        ' takes all of it, e.g. payment 250.00 with balances 100.00 and 250.00
                        ' posts -250.00 against the second and leaves 0.
                        If AmtLeftSegDbl = dTrnsAmtAR(Ndx) And dTrnsAmtAR(Ndx) <> 0 And Left(QBCommonBoth.TxnIDAR(Ndx), 1) <> "~" Then
                            If qbCommon.ReceivePaymentLineAddSub(-dTrnsAmtAR(Ndx), QBCommonBoth.TxnIDAR(Ndx), "", False, "", CustName _
                                                                 , pTrnsDate, pRefNo, pMemo, QBCommonBoth.Accnt2, UsePaymentARAccnt) = False Then
                                GoTo BypassAll
                            End If
                            AppliedOne = True
                            RPTotalSoFarDbl = RPTotalSoFarDbl + dTrnsAmtAR(Ndx)
                            AmtLeftSegDbl = AmtLeftSegDbl - dTrnsAmtAR(Ndx)
                            QBCommonBoth.TxnIDAR(Ndx) = "~" & QBCommonBoth.TxnIDAR(Ndx)  '~~~~ do not re-use this invoice from this tran.
                            dTrnsAmtAR(Ndx) = 0
                            Exit For
                        End If
                    Next
                    ' The spreading pass runs only when no exact match was found and partial
                    ' payments are enabled.
                    If frmMain.chkRPDoPartialPayments.Checked Then
                        If AppliedOne = False Then
                            For Ndx = 0 To itrnNdx - 1
                                ' Each line uses the invoice's own AR account, and the shared
                                ' UsePaymentARAccnt keeps the last one after the loop.
                                UsePaymentARAccnt = TrnsARAccntAR(Ndx)
                                If dTrnsAmtAR(Ndx) = 0 Or Left(QBCommonBoth.TxnIDAR(Ndx), 1) = "~" Then
                                    i = i
                                Else
                                    ' A remainder that fits closes the loop, e.g. payment 300.00
                                    ' over balances 100.00 then 250.00 posts -100.00, then -200.00
                                    ' against the second invoice.
                                    If AmtLeftSegDbl <= dTrnsAmtAR(Ndx) Then
                                        If qbCommon.ReceivePaymentLineAddSub(-AmtLeftSegDbl, QBCommonBoth.TxnIDAR(Ndx), "", False, "", CustName _
                                                                             , pTrnsDate, pRefNo, pMemo, QBCommonBoth.Accnt2, UsePaymentARAccnt) = False Then
                                            GoTo BypassAll
                                        End If
                                        AppliedOne = True
                                        RPTotalSoFarDbl = RPTotalSoFarDbl + AmtLeftSegDbl
                                        AmtLeftSegDbl = 0
                                        QBCommonBoth.TxnIDAR(Ndx) = "~" & QBCommonBoth.TxnIDAR(Ndx)
                                        dTrnsAmtAR(Ndx) = 0
                                        Exit For
                                    End If
                                    ' Otherwise the invoice's whole balance is paid and the
                                    ' remainder carries on; unlike the closing line, this one
                                    ' passes an empty reference number.
                                    If qbCommon.ReceivePaymentLineAddSub(-dTrnsAmtAR(Ndx), QBCommonBoth.TxnIDAR(Ndx), "", False, "", CustName _
                                                                         , pTrnsDate, "", pMemo, QBCommonBoth.Accnt2, UsePaymentARAccnt) = False Then
                                        GoTo BypassAll
                                    End If
                                    AppliedOne = True
                                    RPTotalSoFarDbl = RPTotalSoFarDbl + dTrnsAmtAR(Ndx)
                                    AmtLeftSegDbl = AmtLeftSegDbl - dTrnsAmtAR(Ndx)
                                    QBCommonBoth.TxnIDAR(Ndx) = "~" & QBCommonBoth.TxnIDAR(Ndx)
                                    dTrnsAmtAR(Ndx) = 0
                                    ' When applying by transaction, the first fully paid invoice
                                    ' ends the loop. The rest of the payment amount is then added
                                    ' to the batch total, and nothing is left unapplied.
                                    If .optRPApplyByTrans.Checked Then
                                        RPTotalSoFarDbl = RPTotalSoFarDbl + AmtLeftSegDbl
                                        qbCommon.ReceivePaymentAdd.TotalAmount.SetValue(CDbl(pAmt))
                                        AmtLeftSegDbl = 0
                                        Exit For
                                    End If
                                    ' Stops once less than a cent is left, so floating-point
                                    ' residue from the subtractions does not post another line.
                                    If Math.Abs(AmtLeftSegDbl) < 0.01 Then
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If
                    ' Rounding to cents removes floating-point residue, so a sequence such as 0.3
                    ' - 0.1 - 0.2, which leaves about -2.8E-17, compares as exactly 0.
                    AmtLeftSegDbl = Math.Round(AmtLeftSegDbl, 2)
                    Diff = AmtLeftSegDbl
                    ' Diff is the unapplied amount in cents. A value of 0 means the payment was
                    ' fully applied. Below 0.01 but not 0 is reported as an overpayment. From
                    ' 0.01 up is reported as an underpayment.
                    If AppliedOne And Diff = 0 Then
                        i = i
                    ElseIf AppliedOne And Diff < 0.01 And Diff <> 0 Then
                        Msg = "The Payment amount was more than the Invoice open amount. Do you want To process the payments that could be maded invoice For name=" _
                            & CustName & " inv=" & InvNoStr & ", Payment Amt#=" & pAmt & ", Diff=" & Format(Diff, "#,##0.00") _
                            & ", apx row=" & InCntWorkingOn & ", Date=" & pTrnsDate & ", rec#=" & InCnt
                        ErrorMsgProcessing.DoErrorsNoReturnCancelStop(Msg, "WARNING" & vbTab & InCnt & vbTab & AmtLeftSegDbl & vbTab & Msg _
                            , "Hit YES to Continue, No to Skip, Cancel to cancel import", vbYesNo, -99, False, False, True, False)
                        ' Cancel returns False; No drops every pending request and the running
                        ' total and skips the row; Yes keeps the posted lines.
                        If retB = MsgBoxResult.Cancel Then
                            frmMain.lblMsg.Text = "Operation Canceled (DRP00662)"
                            GoTo BypassAll
                        End If
                        If retB = MsgBoxResult.No Then
                            SkipSPLs = True
                            RPTotalSoFarDbl = 0
                            qbCommon.RequestMsgSet.ClearRequests()
                            GoTo BypassAll
                        End If
                    ElseIf AppliedOne = False Then
                        ' When no invoice matched and partial payments are off, the row is skipped
                        ' and pending requests are cleared; with partial payments on, it goes on
                        ' to EndRecvPmt with nothing applied.
                        Msg = "No Matching Unpaid invoice Found 5 For name=" & CustName & "inv=" & InvNoStr & ", inv amt#=" & pAmt _
                            & ", apx row=" & InCnt & ", Date=" & pTrnsDate & ", rec#=" & InCnt
                        ErrorMsgProcessing.DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & InCnt & vbTab & pAmt & vbTab & Msg _
                            , "Click YES to continue, NO to terminate, Cancel to STOP ", vbYesNo, 7, False, False, True, False)
                        If retB = MsgBoxResult.Cancel Then
                            frmMain.lblMsg.Text = "Operation Canceled (DRP00662)"
                            GoTo BypassAll
                        End If
                        If .chkRPDoPartialPayments.Checked = False Then
                            SkipSPLs = True
                            qbCommon.RequestMsgSet.ClearRequests()
                            GoTo BypassAll
                        End If
                    ElseIf AppliedOne And Diff >= 0.01 Then
                        ' A positive remainder means the invoices could not take the whole
                        ' payment, e.g. payment 300.00 against balances 100.00 and 150.00 leaves
                        ' 50.00.
                        Msg = "The Payment amount was less than the Invoice balances. Cust=" & CustName & " inv=" & InvNoStr _
                            & ", Payment Amt#=" & pAmt & " Not applied=" & Format(AmtLeftSegDbl, "#,##0.00") _
                            & ", apx row=" & InCntWorkingOn & ", Date=" & pTrnsDate & ", rec#=" & InCnt
                        ErrorMsgProcessing.DoErrorsNoReturnCancelStop(Msg, "INFO" & vbTab & InCnt & vbTab & AmtLeftSegDbl & vbTab & Msg _
                            , "Hit YES to Continue, No to Skip, Cancel to cancel import", vbYesNo, -99, False, False, True, False)
                        If retB = MsgBoxResult.Cancel Then
                            frmMain.lblMsg.Text = "Operation Canceled (DRP00662B)"
                            GoTo BypassAll
                        End If
                        If retB = MsgBoxResult.No Then
                            SkipSPLs = True
                            RPTotalSoFarDbl = 0
                            qbCommon.RequestMsgSet.ClearRequests()
                            GoTo BypassAll
                        End If
                        ' With chkRPAA on, the leftover is added as a positive auto-applied line,
                        ' while the invoice lines above were posted as negative amounts.
                        If frmInternal.chkRPAA.Checked Then
                            If qbCommon.ReceivePaymentLineAddSub(Diff, "", "", True, "", CustName, pTrnsDate, "", pMemo _
                                                                 , QBCommonBoth.Accnt2, UsePaymentARAccnt) = False Then
                                GoTo BypassAll
                            End If
                        End If
                    End If
                End If
            Else
                ' Reached when the invoice query itself reports failure.
                Msg = "Receive Payment - No Unpaid Invoices found For Cust=" & CustName & ", Inv=" & pInvRefNo & ", amt=" & pAmt & ", rec#=" & InCnt
                ' With chkRPAA on, the whole amount is added as an auto-applied line and the row
                ' goes on through the dispatch to EndRecvPmt; otherwise it is reported and False
                ' is returned.
                If frmInternal.chkRPAA.Checked Then
                    If qbCommon.ReceivePaymentLineAddSub(pAmt, "", "", True, "", CustName, pTrnsDate, "", pMemo _
                                                         , QBCommonBoth.Accnt2, UsePaymentARAccnt) = False Then
                        GoTo BypassAll
                    End If
                    SkipSPLs = True
                Else
                    ErrorMsgProcessing.DoErrorsNoReturnCancelStop(Msg, "Error" & vbTab & InCnt & vbTab & pAmt & vbTab & Msg _
                        , "Click YES to continue, NO to terminate, Cancel to STOP ", vbYesNo, 7, False, False, True, False)
                    If retB = MsgBoxResult.Cancel Then
                        GoTo BypassAll
                    End If
                    SkipSPLs = True
                    If .chkRPDoPartialPayments.Checked = False Then
                        qbCommon.RequestMsgSet.ClearRequests()
                    End If
                    GoTo BypassAll
                End If
                SkipSPLs = True
            End If

            ' Both recorded return points resume at GoSubReturn; any other value reports a
            ' critical message and returns False.
            If GoSubRet = "1" Then
                GoTo GoSubReturn
            End If
            If GoSubRet = "2" Then
                GoTo GoSubReturn
            End If
            Msg = "Do Receive Payment - Invalid go Sub Return " & GoSubRet
            ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg _
                , "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
            GoTo BypassAll
        End With
DoError:
        ' Any run-time error after On Error GoTo DoError lands here and is reported with its
        ' number, description, WhereAT and stack trace.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do receive Payments Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace
        ' In testing mode the debugger breaks, and Resume then re-runs the statement that failed.
        If MyTesting Then
            Stop
            Resume
        End If
        ' retB is cleared so that no earlier Cancel or No answer remains in it after the error.
        retB = 0
        Msg = "The program had an Error trying To process " & vbCrLf & Msg
        ' After the message the function reaches its end without a Return, so it yields False, the
        ' Boolean default.
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg _
            , "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
    End Function

End Module
