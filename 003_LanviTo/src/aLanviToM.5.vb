Option Strict Off
Option Explicit On

Partial Module aLanviToM
    ''' <summary>
    ''' Applies the current payment (PaymentAmtDbl, dated TheDate) to pName's open invoices by
    ''' adding payment lines. Returns True when the payment was applied, auto-applied, or the user
    ''' chose to go on past a warning. Returns False when handling of this payment stops early or an
    ''' error occurs. pName is ByRef and may come back as the customer's full name from the query.
    ''' </summary>
    Private Function RPGetInvoicesFromCust(ByRef pName As String, ByRef pAmt As Object, ByRef pInvNoStr As String) As Boolean

        ' Any runtime error outside the Resume Next window below jumps to ErrHand, which makes the
        ' function return False.
        On Error GoTo ErrHand
        Dim returnCode As Boolean
        Dim i As Short
        Dim PmtDateStartString As String
        Dim PmtDateEndString As String
        Dim PmtDateStartDateTime As Date
        Dim PaymentAppliedDbl As Double
        Dim InvAppliedBool As Boolean
        Dim PaymentAmtAllocatedDbl As Double
        Dim PaymentAmtAvailDbl As Double
        Dim cPName As String
        Dim PaymentARAcctStr As String
        Dim lclTestPaymentAmtMulti As Short
        Dim lclLoopT As Short
        Dim RefNoStr As String
        Dim tempCustName As String
        Dim tempPaymentamt As String
        Dim tempTxnID As String
        Dim strPaymentDate As String
        Dim tempLogText As String

        Dim frmMainR2FC As frmMain = frmMain
        If pName = "" Then

            ' should not get here when doing RePayOurInv
            Msg = "no customer specified rec=" & InCnt
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
            GoTo baddone
        End If

        ' compute filter date using Payment date and the days back
        ' then set customer query parameter to look out for just this customer
        PmtDateStartString = ""
        PmtDateEndString = ""
        If (frmMainR2FC.txtRPDaysBack.Text <> "") Then

            ' test for the ability to parse the text as a numerical day value
            If IsNumeric(frmMainR2FC.txtRPDaysBack.Text) Then
                ' If days back is blank or non-numeric, or TheDate is not a date, both range
                ' strings stay empty and no date range is passed to the query.
                If IsDate(TheDate) Then
                    PmtDateEndString = TheDate ' this is not actual date for search but end of range date
                    ' The start is TheDate minus days back in OADate units, e.g. 45000 - 30 =
                    ' 44970. A fractional entry like 1.5 also shifts the time of day.
                    PmtDateStartDateTime = CDate(TheDate)

                    ' get an actual range date start filter
                    PmtDateStartDateTime = Date.FromOADate((PmtDateStartDateTime.ToOADate - Val(frmMainR2FC.txtRPDaysBack.Text)))
                    ' save as string for query to quickbooks as a filter value
                    PmtDateStartString = PmtDateStartDateTime
                End If
            End If
        End If

        ' This starts from the module-level PaymentAmtDbl. pAmt is only used in messages and is
        ' not added to any line.
        PaymentAmtAvailDbl = PaymentAmtDbl

        ' Get_Invoices_From_Cust

        ' pName is a ref variable that may have also been set to the proper full name for the customer upon query
        ' 7) now load arrays up from qb else give up
        If InvoiceQuerySub(pName, "", True, "", "", True, PmtDateStartString, PmtDateEndString, "", Nothing, Nothing, Nothing, "", "", "", "", "", "", "", True, Nothing, True, True, 250, "") Then

            i = InvoiceCollection.Count
            ' The loop variable is the shared qbCommon.InvoiceRet, so after the loop it still
            ' holds the last invoice.
            For Each qbCommon.InvoiceRet In InvoiceCollection

                QBGetVal(qbCommon.InvoiceRet.BalanceRemaining, PaymentAppliedDbl, False, False, False)

                QBGetValFN(qbCommon.InvoiceRet.CustomerRef, cPName, False, False)

                QBGetValFN(qbCommon.InvoiceRet.ARAccountRef, PaymentARAcctStr, False, False)

                ' This keeps only invoices with a positive balance whose customer full name
                ' matches, ignoring case. Zero and credit balances are never gathered.
                If PaymentAppliedDbl > 0 And UCase(pName) = UCase(cPName) Then

                    ' prove the name of the customer from the Payment Received sheet matches the one from the Get Invoices query otherwise
                    ' skip this, also skip checking for dups since in getting invoices, we would have handled dups then
                    ' 8) move counts up if necessary
                    If itrnNdx >= UBound(TrnsNoAR) Then
                        ' All five parallel arrays grow together, 10 slots at a time, so one index
                        ' addresses the same invoice in each.
                        ReDim Preserve TrnsNoAR(itrnNdx + 10)
                        ReDim Preserve TxnIDAR(itrnNdx + 10)
                        ReDim Preserve TrnsBalAmtAR(itrnNdx + 10)
                        ReDim Preserve TrnsXNdxAR(itrnNdx + 10)
                        ReDim Preserve TrnsARAccntAR(itrnNdx + 10)
                    End If
                    ' test for an account retrieved for the invoice when the AR account option is checked
                    If PaymentARAcctStr <> "" And frmMainR2FC.chkPaymentARAccnt(chkPayAccntForceEn).Checked Then

                        TrnsARAccntAR(itrnNdx) = PaymentARAcctStr
                    Else
                        ' leave whatever account was stored for this invoice alone
                    End If
                    ' in case a transaction was manually entered in QB with out a RefNumber
                    ''' track error 160 BO 
                    On Error Resume Next
                    ' If the invoice has no RefNumber, GetValue raises, the error is ignored, and
                    ' this slot keeps whatever value it held before.
                    TrnsNoAR(itrnNdx) = qbCommon.InvoiceRet.RefNumber.GetValue()
                    On Error GoTo ErrHand
                    ' Error handling is back on, so an invoice without a TxnID goes to ErrHand.
                    TxnIDAR(itrnNdx) = qbCommon.InvoiceRet.TxnID.GetValue() 'TxnID
                    TrnsBalAmtAR(itrnNdx) = PaymentAppliedDbl
                    ' Entries are appended at itrnNdx, which this function never resets.
                    itrnNdx += 1

                End If
            Next

            ' Zero here means no invoices for this customer had a positive balance.
            If itrnNdx = 0 Then

                ' could not find this customer name in list
                ' Since customers do prepays or split invoices up into multiple jobs
                ' try an auto apply first
                If DoAutoApply(pName, True, Format(PaymentAmtDbl, AmtFormat), False, pInvNoStr, "") Then
                    ' A successful auto apply counts as success without adding any lines here.
                    GoTo NextTry
                Else
                    Msg = "No Matching Unpaid Invoices Found, rec#=" & InCnt & ", Cust=" & pName
                    ' With this option the whole remaining amount goes in as one unapplied line
                    ' with no invoice TxnID, instead of raising an error.
                    If frmInternal.chkRPAAifErr.Checked Then
                        ReceivePaymentLineAddSub(-PaymentAmtAvailDbl, "", "", True, "", "", "", "", "", Accnt2, UsePaymentARAccnt)
                        SkipSPLs = True
                    Else
                        DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & pAmt & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)
                        ' retB of 2 from the dialog stops the whole run and re-enables the form's
                        ' controls.
                        If retB = MsgBoxResult.Cancel Then ' Cancel or No
                            frmMainR2FC.lblMsg.Text = "Operation Terminate (RP393OD)"
                            SetCtls(True)
                            GoTo baddone
                        End If
                        ' When partial payments are off, the queued requests for this payment are
                        ' discarded so that nothing from it is sent.
                        If frmMainR2FC.chkRPDoPartialPayments.CheckState <> CheckState.Checked Then
                            RequestMsgSet.ClearRequests()
                            RequestMsgSet.ClearRequests()
                            Doing = ""
                            SkipSPLs = True ' just skip the batch rest of processing for this
                        End If
                        GoTo baddone
                    End If

                End If
            End If

            ' This is the start index of the exact-match scan. It is only ever set to 0, so every
            ' scan covers all gathered invoices.
            lclTestPaymentAmtMulti = 0S

            ' Each applied invoice decrements this, so the outer loop makes at most one
            ' application per gathered invoice.
            lclLoopT = itrnNdx
            Do While PaymentAmtAvailDbl > 0 And lclLoopT > 0

                ' first for loop to gather exact matching amts
                For i = lclTestPaymentAmtMulti To itrnNdx - 1

                    ' if invoice amt matches payment available exactly 
                    ' special skip unpaid
                    If PaymentAmtAvailDbl = TrnsBalAmtAR(i) And TrnsBalAmtAR(i) <> 0 Then
                        ' TrnsBalAmt of zero happens if the invoice was paid in the above step
                        ' if already payed, below was overwriting its amount
                        If Left(TxnIDAR(i), Len("~")) = "~" Then
                            ' skip payed
                        Else

                            ' The invoice TxnID goes into the line before the "~" prefix is added.
                            ' Marking it first would send the prefixed ID.
                            lclLoopT = lclLoopT - 1
                            ' if the invoice Amount matches 
                            PaymentARAcctStr = TrnsARAccntAR(i)

                            ' PaymentAmtAllocatedDbl is zero on entry and is reset after every
                            ' applied line, so the allocation here is always the invoice's full
                            ' balance.
                            If PaymentAmtAllocatedDbl = 0 Then PaymentAmtAllocatedDbl = TrnsBalAmtAR(i)

                            PaymentAmtAvailDbl = PaymentAmtAvailDbl - PaymentAmtAllocatedDbl
                            RPTotalSoFarDbl = RPTotalSoFarDbl + PaymentAmtAllocatedDbl
                            ' add SPL transaction for this invoice line number using its full amount
                            ' passing the appropriate Account for this customer:invoice to be charged to split line
                            ' Invoice Balance Amt made negative for the payment processing
                            If ReceivePaymentLineAddSub(-PaymentAmtAllocatedDbl, TxnIDAR(i), "", False, "", "", pName, "", "", Accnt2, PaymentARAcctStr) = False Then
                                ' already has set an error message no more to do
                                GoTo baddone
                            Else
                                InvAppliedBool = True

                                ' Paid invoices carry both marks, a "~" prefix and a zero balance.
                                ' Every later pass skips an entry if either mark is present.
                                TxnIDAR(i) = "~" & TxnIDAR(i)
                                TrnsBalAmtAR(i) = 0
                                ' and set amt allocated To zero so we exit the invoice applying loop and go to the next payment line
                                PaymentAmtAllocatedDbl = 0
                                ' An exact match uses up everything that was left, so allocation
                                ' ends here.
                                GoTo AutoApplyOk
                            End If
                        End If
                    End If
                Next i

                ' above code would have bumped up against end of for statement or exited above when found
                If frmMainR2FC.chkRPMultiDoMatchingAmtsFirst.Checked Then

                    ' This pays the first invoice whose balance fits, then leaves the For loop so
                    ' the Do loop repeats the exact-match scan on the smaller remainder. For
                    ' example, with 300 available and invoices of 100, 250 and 200, the 100
                    ' invoice is paid, then the 200 invoice matches exactly, leaving 0.
                    For i = 0 To itrnNdx - 1

                        ' if there is a payment amt and we have transactions yet   
                        If TrnsBalAmtAR(i) = 0 Then

                        ElseIf PaymentAmtAvailDbl >= TrnsBalAmtAR(i) Then ' earlier if def. sets it to dbl and not null
                            ' skip payed
                            If Left(TxnIDAR(i), Len("~")) = "~" Then

                            Else

                                lclLoopT = lclLoopT - 1

                                PaymentARAcctStr = TrnsARAccntAR(i)

                                If PaymentAmtAllocatedDbl = 0 Then PaymentAmtAllocatedDbl = TrnsBalAmtAR(i) ' so above invREf works as before

                                PaymentAmtAvailDbl = PaymentAmtAvailDbl - PaymentAmtAllocatedDbl
                                RPTotalSoFarDbl = RPTotalSoFarDbl + PaymentAmtAllocatedDbl
                                ' add SPL transaction for this invoice line number using its full amount
                                ' passing the appropriate Account for this customer:invoice to be charged to split line
                                If ReceivePaymentLineAddSub(-PaymentAmtAllocatedDbl, TxnIDAR(i), "", False, "", "", pName, "", "", Accnt2, PaymentARAcctStr) = False Then
                                    ' already has set an error message no more to do
                                    GoTo baddone
                                Else
                                    InvAppliedBool = True
                                    ' mark the invoice as processed with a ~ and zero its balance amt
                                    TxnIDAR(i) = "~" & TxnIDAR(i)
                                    TrnsBalAmtAR(i) = 0
                                    PaymentAmtAllocatedDbl = 0
                                    ' The 0.01 tolerance absorbs Double drift left over by
                                    ' repeated subtraction, so a remainder like 1E-13 counts as
                                    ' fully paid.
                                    If Math.Abs(PaymentAmtAvailDbl) < 0.01 Then
                                        ' pay whole amount
                                        GoTo AutoApplyOk
                                    End If
                                    ' go back and look for exact matching amts first again
                                    Exit For
                                End If


                            End If

                        ElseIf PaymentAmtAvailDbl < TrnsBalAmtAR(i) Then
                            ' skip payed
                            If Left(TxnIDAR(i), Len("~")) = "~" Then

                            ElseIf TrnsBalAmtAR(i) = 0 Then

                            Else

                                PaymentAmtAllocatedDbl = PaymentAmtAvailDbl
                                lclLoopT = lclLoopT - 1

                                PaymentARAcctStr = TrnsARAccntAR(i)

                                If PaymentAmtAllocatedDbl = 0 Then PaymentAmtAllocatedDbl = TrnsBalAmtAR(i) ' so above invREf works 

                                PaymentAmtAvailDbl = PaymentAmtAvailDbl - PaymentAmtAllocatedDbl
                                RPTotalSoFarDbl = RPTotalSoFarDbl + PaymentAmtAllocatedDbl
                                ' add SPL transaction for this invoice line number using what is left of the payment
                                ' passing the appropriate Account for this customer:invoice to be charged to split line
                                If ReceivePaymentLineAddSub(-PaymentAmtAllocatedDbl, TxnIDAR(i), "", False, "", "", pName, "", "", Accnt2, PaymentARAcctStr) = False Then
                                    ' already has set an error message no more to do
                                    GoTo baddone
                                Else
                                    InvAppliedBool = True
                                    ' mark the invoice as processed with a ~ and zero its balance amt
                                    TxnIDAR(i) = "~" & TxnIDAR(i)
                                    TrnsBalAmtAR(i) = 0
                                    PaymentAmtAllocatedDbl = 0
                                    GoTo AutoApplyOk
                                End If

                            End If
                        End If

                    Next i
                Else
                    ' Without matching-first, invoices are paid in array order while their balance
                    ' fits. The first invoice that does not fit gets whatever is left as a partial
                    ' payment.
                    For i = 0 To itrnNdx - 1

                        ' second part of loop at top of array
                        '   If rpmultidomatchingamtsfirst is not checked run from the top of the invoice array until it reaches the end
                        '   or money left is less than 1 cent 
                        ' if there is a payment amt and we have transactions yet   
                        If TrnsBalAmtAR(i) = 0 Then

                        ElseIf PaymentAmtAvailDbl >= TrnsBalAmtAR(i) Then ' earlier if def. sets it to dbl and not null
                            ' skip payed
                            If Left(TxnIDAR(i), Len("~")) = "~" Then

                            Else

                                lclLoopT = lclLoopT - 1

                                PaymentARAcctStr = TrnsARAccntAR(i)

                                If PaymentAmtAllocatedDbl = 0 Then PaymentAmtAllocatedDbl = TrnsBalAmtAR(i) ' so above invREf works as before

                                PaymentAmtAvailDbl = PaymentAmtAvailDbl - PaymentAmtAllocatedDbl
                                RPTotalSoFarDbl = RPTotalSoFarDbl + PaymentAmtAllocatedDbl
                                ' add SPL transaction for this invoice line number using its full amount
                                ' passing the appropriate Account for this customer:invoice to be charged to split line
                                If ReceivePaymentLineAddSub(-PaymentAmtAllocatedDbl, TxnIDAR(i), "", False, "", "", pName, "", "", Accnt2, PaymentARAcctStr) = False Then
                                    ' already has set an error message no more to do
                                    GoTo baddone
                                Else
                                    InvAppliedBool = True
                                    ' mark the invoice as processed with a ~ and zero its balance amt
                                    TxnIDAR(i) = "~" & TxnIDAR(i)
                                    TrnsBalAmtAR(i) = 0
                                    PaymentAmtAllocatedDbl = 0
                                    If Math.Abs(PaymentAmtAvailDbl) < 0.01 Then
                                        ' pay whole amount
                                        GoTo AutoApplyOk
                                    End If
                                    ' do not message since there may be more invoices to apply to in auto
                                    If (i < itrnNdx) Then ' partially paid but invoice remains 
                                        ' dont care if still money left - new just return to top for more invoices

                                        lclTestPaymentAmtMulti = 0
                                        'do not error out if multi specified on data questions
                                        If (Not frmMainR2FC.chkRPMulti.CheckState = CheckState.Checked) And Math.Abs(PaymentAmtAvailDbl) > 0.01 Then
                                            Msg = "Payment AMT (" & pAmt & ") > invoice amt (" & TrnsBalAmtAR(i) & ") found And multi apply Is off Row=" & Row
                                            DoErrorsNoReturnStdCancel(Msg, "WARNING",
                                                                "Click YES to continue, NO to terminate, Cancel to STOP ",
                                                                MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
                                            If retB = MsgBoxResult.Cancel Then
                                                frmMainR2FC.lblMsg.Text = "Operation Canceled (RPGIFC542)"
                                                GoTo baddone
                                            End If

                                            qbCommon.ReceivePaymentAdd.TotalAmount.SetValue(CDbl(Format(RPTotalSoFarDbl, "0.00")))
                                            returnCode = True
                                            GoTo baddone
                                        End If

                                    End If

                                End If


                            End If

                        Else
                            If PaymentAmtAvailDbl < TrnsBalAmtAR(i) Then
                                ' skip payed
                                If Left(TxnIDAR(i), Len("~")) = "~" Then

                                ElseIf TrnsBalAmtAR(i) = 0 Then

                                Else

                                    ' The partial payment is the remaining payment, not the
                                    ' balance. For example, with 50 left and an invoice of 80, the
                                    ' line is 50, and the invoice is marked done for this run
                                    ' only.
                                    PaymentAmtAllocatedDbl = PaymentAmtAvailDbl
                                    lclLoopT = lclLoopT - 1

                                    PaymentARAcctStr = TrnsARAccntAR(i)

                                    If PaymentAmtAllocatedDbl = 0 Then PaymentAmtAllocatedDbl = TrnsBalAmtAR(i)

                                    PaymentAmtAvailDbl = PaymentAmtAvailDbl - PaymentAmtAllocatedDbl
                                    RPTotalSoFarDbl = RPTotalSoFarDbl + PaymentAmtAllocatedDbl
                                    ' add SPL transaction for this invoice line number using what is left of the payment
                                    ' passing the appropriate Account for this customer:invoice to be charged to split line
                                    If ReceivePaymentLineAddSub(-PaymentAmtAllocatedDbl, TxnIDAR(i), "", False, "", "", pName, "", "", Accnt2, PaymentARAcctStr) = False Then
                                        ' already has set an error message no more to do
                                        GoTo baddone
                                    Else
                                        InvAppliedBool = True
                                        ' mark the invoice as processed with a ~ and zero its balance amt
                                        TxnIDAR(i) = "~" & TxnIDAR(i)
                                        TrnsBalAmtAR(i) = 0               ' put a ~ in to prevent overrunning this line n future CheckState
                                        PaymentAmtAllocatedDbl = 0
                                        GoTo AutoApplyOk
                                    End If


                                End If
                            End If

                        End If
                    Next i
                End If
            Loop

' Reached after an exact match, after a fit that leaves under a cent, after a partial payment, or
' when the Do loop ends.
AutoApplyOk:

            ' on exit of above if no invoice in our list could be paid
            '    below will be executed

            If InvAppliedBool = True Then
                ' some autoapply stuff for this and other lines got done ok


            Else
                If DoAutoApply(pName, True, Format(PaymentAmtDbl, AmtFormat), False, pInvNoStr, "") Then
                    GoTo NextTry
                End If

                Msg = "No Matching Unpaid Invoices were found For cust=" & pName & ", inv amt#=" & pAmt & ", rec#=" & InCnt
                If saveNdx > 2 Then
                    Msg = "*** Partial UPDATE MAY HAVE BEEN DONE *** err On =" & CStr(saveNdx) & " " & Msg
                End If
                ' This is the same unapplied-line fallback as above, for the case where no
                ' gathered invoice got a line.
                If frmInternal.chkRPAAifErr.Checked Then
                    ReceivePaymentLineAddSub(-PaymentAmtAvailDbl, "", "", True, "", "", "", "", "", Accnt2, UsePaymentARAccnt)
                Else
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & pAmt & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, False)
                    If retB = MsgBoxResult.Cancel Then ' Cancel or No
                        frmMainR2FC.lblMsg.Text = "Operation Terminated (RP3939)"
                        SetCtls(True)
                        GoTo baddone
                    End If
                    If frmMainR2FC.chkRPDoPartialPayments.CheckState <> CheckState.Checked Then
                        RequestMsgSet.ClearRequests()
                        RequestMsgSet.ClearRequests()
                        Doing = ""
                        SkipSPLs = True ' just skip the rest of processing for this trans
                    End If
                End If
                ' Every path through this branch that does not end in a successful auto apply
                ' returns False.
                GoTo baddone

            End If
            ' if there is money left over after it was distributed to all possible invoices
            ' it could be an overpayment
            ' test for multi specified in Excel
            ' finish off QuickBooks transaction entry '5C
            qbCommon.ReceivePaymentAdd.TotalAmount.SetValue(CDbl(Format(RPTotalSoFarDbl, "0.00")))
            ' A leftover of a cent or less counts as fully applied. The total set just above is
            ' the sum of the applied lines rounded to cents, e.g. 123.456 becomes 123.46.
            If Math.Abs(PaymentAmtAvailDbl) > 0.01 Then
                ' make a new payment for this amt for same customer
                ' currently used when a customer has more than one job and no logic to match the job exists
                If frmMainR2FC.chkRPMulti.Checked Then
                    ' With multi on, the leftover becomes a separate payment for the same
                    ' customer, dated TheDate. If that fails, the user is warned, and Cancel
                    ' aborts the import.
                    If ReceivePaymentAddSub(pName, "", TheDate, "", PaymentAmtAvailDbl, PaymentMethod, _
                                            "", Accnt2, True, True, _
                                            "", False, True, UsePaymentARAccnt) = False Then
                        ' already set an error message no more to do
                        Msg = "There payment amount was more than the invoices found And an auto apply failed" & vbCrLf _
                            & "Amount Left Over=" & Format(PaymentAmtAvailDbl, "$#,##0.00") _
                            & " Rec#=" & InCntWorkingOn & ", Cust=" & TheName & ", RefNo=" & TheRefNo
                        DoErrorsNoReturnStdCancel(Msg, "WARNING",
                                                               "Click YES to continue, NO to terminate, Cancel to STOP ",
                                                               MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
                        If retB = MsgBoxResult.Cancel Then 'cancel or No 
                            ' they did not want to have a partial payment filled in so stop the test here, entire multiple line transaction will vanish
                            frmMainR2FC.lblMsg.Text = "Import Aborted (DRP2743)"
                            GoTo baddone
                        End If
                    End If

                Else ' not multi so existing lines were filled but more left over say it was a partial invoice payment
                    'Automated Error 189
                    Msg = "There payment amount was more than the invoices found And Multi-invoice Is Not checked" & vbCrLf _
                           & "Amount Left Over=" & Format(PaymentAmtAvailDbl, "$#,##0.00") _
                           & " Rec#=" & InCntWorkingOn & ", Cust=" & TheName & ", RefNo=" & TheRefNo
                    DoErrorsNoReturnStdCancel(Msg, TheRefNo,
                                                           "Click YES to continue, NO to terminate, Cancel to STOP ",
                                                           MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
                    ' Any choice other than Cancel accepts the leftover and the function returns
                    ' True.
                    If retB = MsgBoxResult.Cancel Then ' Cancel
                        ' they did not want to have a partial payment filled in so stop the test here

                        frmMainR2FC.lblMsg.Text = "Import Aborted (DRP2743)"
                        GoTo baddone
                    Else 'done continue was chosen

                    End If
                End If
            End If

        Else
            Msg = "No Matching Customer Or Invoices found For this customer, Cust=" & pName & ", inv=" & pInvNoStr & ", amt=" & pAmt & ", rec#=" & InCnt
            ' see if this payment might be able to be applied by an auto apply
            Dim lclReturnSave As Boolean
            lclReturnSave = True
            ' this is either a payment that was already entered before or an orphan payment

            ' if the autoapply passes, fill in the payment information and log it
            ' if the autoapply fails, report the message above

            If DoAutoApply(pName, True, Format(PaymentAmtDbl, AmtFormat), False, pInvNoStr, "") Then
                ' This relies on qbCommon.Response still holding the auto-apply result. Sending
                ' any other request before this point would make the log describe the wrong
                ' transaction.
                qbCommon.RequestMsgSet.ClearRequests()
                TheCountsAR(TrnsAddedEn) = TheCountsAR(TrnsAddedEn) + 1
                ' ghost payments too ref # is not right all blanks happens for noref on already input into QB one 
                qbCommon.ReceivePaymentRet = qbCommon.Response.Detail
                QBGetVal(qbCommon.ReceivePaymentRet.RefNumber, RefNoStr, False, False, False)


                ' find out the actual customer name for the payment record so we can make lookups like salesrep order etc...
                tempCustName = qbCommon.ReceivePaymentRet.CustomerRef.FullName.GetValue()
                ' pass the PaymentRetDate to the call to the Summary table writer
                strPaymentDate = qbCommon.ReceivePaymentRet.TxnDate.GetValue()
                ' pass the Payment Amt too
                tempPaymentamt = qbCommon.ReceivePaymentRet.TotalAmount.GetAsString()
                tempTxnID = qbCommon.ReceivePaymentRet.TxnID.GetValue()

                tempLogText = "Trans (ReceivePayment) Added RefNo=" & RefNoStr

                tempLogText = tempLogText & ", Name=" & tempCustName & " Amt=" & tempPaymentamt

                ' The log line is tab-separated, and the five tabs push the TxnID label and value
                ' into later columns.
                tempLogText = "INFO" & vbTab & InCntWorkingOn & vbTab & RefNoStr & vbTab _
                      & tempLogText & New String(vbTab, 5) & "TxnID=" & vbTab & tempTxnID
                WriteLog(tempLogText, False, False, tempCustName, tempPaymentamt, RefNoStr, "Receive Payment", strPaymentDate, "")
                GoTo NextTry
            Else
                If frmInternal.chkRPAAifErr.Checked Then
                    ' Without the option, a failed auto apply is reported, and this payment's
                    ' remaining lines are skipped.
                    ReceivePaymentLineAddSub(-PaymentAmtAvailDbl, "", "", True, "", "", "", "", "", Accnt2, UsePaymentARAccnt)

                    SkipSPLs = True ' just skip the rest of processing for this trans
                Else
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & pAmt & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, False)
                    If retB = MsgBoxResult.Cancel Then 'cancel or No 
                        ' they did not want to have a partial payment filled in so stop the test here , entire multiple line transaction will vanish
                        frmMainR2FC.lblMsg.Text = "Operation Terminated (RP003E)"
                        SetCtls(True)
                        GoTo baddone
                    End If
                    If frmMainR2FC.chkRPDoPartialPayments.CheckState <> CheckState.Checked Then
                        RequestMsgSet.ClearRequests()
                        RequestMsgSet.ClearRequests()
                        Doing = ""
                    End If
                    SkipSPLs = True ' just skip the rest of processing for this trans
                    GoTo baddone
                End If

            End If
        End If

        frmMainR2FC = Nothing
' Every path that lands here returns True.
NextTry:
        returnCode = True

' All exits pass through here. returnCode stays False unless a path set it to True.
baddone:

        RPGetInvoicesFromCust = returnCode
        Exit Function
ErrHand:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Get Invoices from Cust Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException().StackTrace
        If MyTesting Then
            Stop
            ' In test mode, after Stop, Resume runs the failing statement again.
            Resume
        End If
        DoErrorsNoReturnStd(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True)
        returnCode = False
        ' Resume baddone clears the error state and returns False.
        Resume baddone
    End Function
End Module
