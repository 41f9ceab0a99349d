' Adds one device's base (meter) and lease charges to the current sales transaction, along with an
' optional other charge and matching purchase lines, for frmMain's record processing.
' ProcessTheBaseAndLease first refreshes the DoingQBOE connection when too many minutes have
' passed since QBOLastRefreshDate. It then picks the item, classes and transaction date from form
' options, and flags names that match the customer-expense patterns. If no transaction header
' exists yet, it creates one through InvoiceAddSub, then appends lines through DoAddLine and
' purchase lines through PurchaseLineAddSub, adding each amount into the shared TheServAmtsDblAR,
' TheTrnsAmtsAR and TheDevAmtsAR totals. It reads state set by earlier steps, such as
' CustPricesDblAR, TheDate, TheSerialNo and the request objects, and leaves Item, Desc and
' TheAmtStr changed for later callers.
Imports MiscSupport
Imports QBFC16Lib
Imports BRIRORO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sales class passed to InvoiceAddSub for the transaction header; taken from cboClassSales
    ''' unless DBClassCustomer is non-blank, in which case DBClassCustomer wins.
    ''' </summary>
    Private ClassSales As String
    ''' <summary>
    ''' Class given to the base-charge and other-charge lines; it is also copied into
    ''' ClassPurchaseLine when the payable "class is sales" option is checked.
    ''' </summary>
    Private ClassBase As String
    ''' <summary>
    ''' Class for purchase lines; this method only assigns it from ClassBase under that option, so
    ''' otherwise whatever value it already holds is passed to PurchaseLineAddSub.
    ''' </summary>
    Private ClassPurchaseLine As String
    ''' <summary>
    ''' Refreshed from cboClassOther on each call.
    ''' </summary>
    Private ClassOther As String

#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles

    ''' <summary>
    ''' Returns True when the charges were added or deliberately skipped (blank item, repeated Axess
    ''' serial). Returns False on a failed refresh, a failed header or line add, a missing
    ''' other-charge item, a cancel, or an exception. pOutReason carries the explanation in either
    ''' case.
    ''' </summary>
    Private Function ProcessTheBaseAndLease(ByRef ServicePtr As Integer, ByVal MarkPendingStr As String, ByVal MyDate As Date, ByVal myOrigPPName As String,
                                            ByVal MyTemplateSales As String, ByVal ToPrintStr As String, ByRef ToEmailStr As String, ByVal pBillableStr As String,
                                            ByRef MyAccntBank As String, ByRef MyPayDateStr As String, ByVal MyPendingStr As String,
                                            ByRef MyPurchaseAmtStr As String, ByRef MyToEmailStr As String, ByRef MyToPrintStr As String,
                                            Optional ByRef pOutReason As String = "") As Boolean

        Dim DidSomething As Boolean

        Dim jj As Integer = 0
        Dim ZeroIfNotUse As Integer
        Dim I As Integer = 0
        Dim q As Integer = 0
        Dim C As Integer = 0
        Dim mybox As Integer = 0

        Dim LoopF As String
        Dim MyName As String = ""
        Dim MyNameRaw As String = ""
        Dim MyNameExtra As String = ""
        Dim MyExpenseNames As String = ""
        Dim MyNameLO As String = ""
        Dim MyNameLOExtra As String = ""
        ' Purchase target handed to PurchaseLineAddSub: BillAdd by default, switched to CheckAdd
        ' when optCheck is selected.
        Dim MyBillAdd As Object = BillAdd

        Dim pEmailTheCR As String
        Dim pPhone As String
        Dim pPrintTheCR As String
        Dim OkEmailAddr As String
        Dim tProgram As String
        Dim pOKPhone As String
        Dim tForm As String
        Dim tQBTable As String
        Dim logLine As String
        Dim excelFilename As String

        Try
            logLine = "Process The Base And Lease Entry Name=" & myOrigPPName & " Email=" & MyToEmailStr & " Print=" & MyToPrintStr & " Billable=" & pBillableStr
            fnDebug(logLine)

            If DoingQBOE Then
                ' Compares whole minutes since the last refresh with nupOERefreshMax; with a limit
                ' of 30 and a last refresh 45 minutes ago, TestIfRefreshRequired is called.
                If (DateDiff(DateInterval.Minute, QBOLastRefreshDate, Now()) > FormSettingsBase.nupOERefreshMax.Value) Then
                    If Not TestIfRefreshRequired(False, "Process The Base and Lease", 5, pOutReason) Then
                        pOutReason = "Unable to refresh the " & AccntAP & "connection reason is " & pOutReason
                        ' A failed refresh is reported and jumps to the shared tail with the
                        ' result still False, so no header or lines are added.
                        Call DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & vbTab & vbTab & pOutReason, "Click YES to continue, NO to terminate",
                                                        MsgBoxStyle.YesNo, 7, False, False, True, False)
                        GoTo processtheBLErr
                    End If
                End If
            End If

            If optCheck.Checked Then MyBillAdd = CheckAdd

            ' ByRef reset: the caller's ServicePtr becomes 0, so the base amount always
            ' accumulates into slot 0 of TheServAmtsDblAR.
            ServicePtr = 0

            ' With cboItemBase "Base-%dev%" and model "X100" the item is "Base-X100"; if none of
            ' the three options is checked, Item keeps its earlier value.
            If optItemsAreSpecified.Checked Then
                Item = Replace(cboItemBase.Text, "%dev%", TheDeviceModel)
            ElseIf optItemsAreDevice.Checked Then
                Item = TheDeviceModel
            ElseIf optItemsAreSerialNo.Checked Then
                Item = TheSerialNo
            End If

            ' Cleared so that the base, lease and other lines all carry a blank service name.
            TheServNm = ""

            ' A blank item counts as handled: it returns True and skips the header, the lines and
            ' the purchases.
            If Item = "" Then
                pOutReason = "Item is blank"
                ProcessTheBaseAndLease = True
                GoTo processtheBLExit
            End If

            ClassSales = cboClassSales.Text
            If DBClassCustomer <> "" Then
                ClassSales = DBClassCustomer
            End If

            ClassBase = cboClassBase.Text
            ClassOther = cboClassOther.Text

            ' With the DTP option MyDate stays as passed in. The period-end options replace it
            ' only when TheDate parses to a date later than Nothing (DateTime.MinValue); otherwise
            ' the passed date is kept and a debug line is written.
            If (optDateTransUseDTP.Checked) Then
            ElseIf (optDateTransUsePeriodEnd.Checked) Then
                If IsDate(TheDate) AndAlso (CDate(TheDate) > Nothing) Then
                    MyDate = TheDate
                Else
                    fnDebug("Process the Record the date not date " & TheDate)
                End If
            ElseIf (optDateTransUsePeriodEnd1st.Checked) Then

                If IsDate(TheDate) AndAlso (CDate(TheDate) > Nothing) Then
                    MyDate = TheDate
                    MyDate = DateAdd(DateInterval.Month, 1, MyDate)
                    ' Moves one month ahead and rebuilds the date as year-month-01, so a period
                    ' end on the 31st gives the 1st of the following month. DateAdd clamps to the
                    ' shorter month first, so no month is skipped.
                    MyDate = MyDate.Year.ToString + "-" + MyDate.Month.ToString + "-01"
                Else
                    fnDebug("Process the Record the date not date " & TheDate)
                End If

            End If

            'Axess Master s/b in the exclusions list
            MyExpenseNames = UCase(txtCustomerExpenseNames.Text)

            ' Each ';'-separated entry of txtCustomerExpenseNames is a Like pattern, so * and ?
            ' act as wildcards against the upper-cased, trimmed name; "HOME*" matches "HOME
            ' OFFICE".
            MyNameRaw = UCase(Trim(myOrigPPName))

            ThisIsCustomerExpense = False
            ThisAccntExpense = ""

            If MyExpenseNames <> "" Then
                sAR = Split(MyExpenseNames, ";")
                sarCnt = UBound(sAR)
                For I = 0 To sarCnt
                    ' The first match marks the record as a customer expense and clears the
                    ' customer name, its raw and QB names, and the item. Purchase lines then
                    ' receive ThisAccntExpense.
                    If MyNameRaw Like sAR(I).Trim().ToUpper Then
                        ThisIsCustomerExpense = True
                        ThisAccntExpense = B4DLM(cboAccntExpense.Text, "", "", Nothing)
                        CustomerNm = ""
                        tNameRaw = ""
                        tQBName = ""
                        Item = ""
                        Exit For
                    End If
                Next
            End If

            ' Sales-side work runs unless the record is a customer expense with a non-blank
            ' expense account.
            If Not ThisIsCustomerExpense OrElse ThisAccntExpense = "" Then

                'this gets called with each service and adds it to the Line items
                If Not (DoingQBOE OrElse Not IsNothing(RequestMsgSet) AndAlso RequestMsgSet.ToXMLString.Length >= MinReqSize) OrElse
                    DoingQBOE AndAlso (IsNothing(IPPLineAR) OrElse IPPLineAR.Count = 0) Then

                    ' Reached only before a transaction has lines. On desktop that means
                    ' RequestMsgSet is Nothing or its XML is shorter than MinReqSize; with
                    ' DoingQBOE it means IPPLineAR is Nothing or empty. Later services skip the
                    ' header and only append lines.
                    Email = ""
                    fnDebug("Process the Base and Lease do Invoice add Name=" & CustomerNm & " Email=" & ToEmailStr & " Addr=" & Email & " Print=" & ToPrintStr & _
                            " qboe=" & DoingQBOE & " Date=" & MyDate & " Memo=" & Memo & " Msg=" & cboCustMsg.Text & " Class=" & ClassSales & " PO=" & ThePONum)
                    ' The four payment flags are the inverse of the "don't allow" checkboxes; a
                    ' failed header add returns False.
                    If Not InvoiceAddSub(CustomerNm, MyDate, Memo, MarkPendingStr, "", MyTemplateSales, "", ClassSales, ToPrintStr, ToEmailStr,
                            cboCustMsg.Text, Nothing, Nothing, ThePONum, "", "", "", "", "", Nothing, "", "", "", "", Email, Not lstOptSettingsInvoice.GetItemChecked(lstOptSettingsDontAllowIPNPaymentEn),
                        Not lstOptSettingsInvoice.GetItemChecked(lstOptSettingsDontAllowACHPaymentEn), Not lstOptSettingsInvoice.GetItemChecked(lstOptSettingsDontAllowOnlinePaymentEn), Not lstOptSettingsInvoice.GetItemChecked(lstOptSettingsDontAllowCreditCardPaymentEn), pOutReason) Then
                        GoTo processtheBLErr
                    End If

                    ' Custom fields are set on InvoiceAdd before the ship-to address is filled.
                    Call DoInvoiceCustomFieldsB4(InvoiceAdd, "")

                    ' A ship-to failure is tolerated unless retB shows the user chose Cancel.
                    If Not DoShipToInAddObj(Flds, pOutReason) Then

                        If retB = vbCancel Then
                            GoTo processtheBLErr
                        End If

                    End If

                End If
            End If

            Desc = txtItemDescBase.Text
            Desc = DescReplace(Desc, "")
            ThePriceDbl = 0

            'meter base is the billing level charge
            TheAmtDbl = CustPricesDblAR(5)
            ' Only a non-zero price overwrites TheAmtStr, so a zero base price leaves the string
            ' from the previous record. The "don't send blank" option below turns a blank into
            ' "0". Base uses price index 5 and lease uses index 9.
            If TheAmtDbl <> 0 Then
                TheAmtStr = TheAmtDbl
            End If

            'balck lease is the billing level charge
            TheLeaseAmtDbl = CustPricesDblAR(9)
            If TheLeaseAmtDbl <> 0 Then
                TheLeaseAmtStr = TheLeaseAmtDbl
            End If

            If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceDontSendBlankEn) Then
                If TheAmtStr = "" Then
                    TheAmtStr = "0"
                End If
                If TheLeaseAmtStr = "" Then
                    TheLeaseAmtStr = "0"
                End If
            End If

            'not doing anything
            LoopF = ""

            ' MyExpenseNames is reused here as a buffer for the base-service field; FixAmt turns
            ' it into the purchase amount, to which the purchase section later adds.
            Call CommonHeadingsM.GetFldIfThere(MyExpenseNames, CommonHeadingsM.pgmFBaseSvc, False, 0, Nothing, False)
            MyPurchaseAmtStr = FixAmt(MyExpenseNames, False, True)

            ' Renewals add no base or lease line when contract dates are not to be used.
            If ItIsRenewal AndAlso lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceDontUseContractDatesEn) Then
                fnDebug("Process The Record skipping renewal base charge ")
            Else

                If ItIsRenewal Then
                End If

                'the device is not paying the mster line so should not be doing the base charge
                If Not CustomerBaseBillNOTDueBol Then

                    If Not ThisIsCustomerExpense OrElse ThisAccntExpense = "" Then
                        'zhu ktf->base charge
                        If Not lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceSkip0BaseEn) OrElse Val(TheAmtStr) > 0 Then
                            ' Base adds into TheTrnsAmtsAR(1), lease into (3) and other charge
                            ' into (4); each also adds into TheTrnsAmtsAR(0) and TheDevAmtsAR(0).
                            TheServAmtsDblAR(ServicePtr) += TheAmtDbl 'for the base charge
                            TheTrnsAmtsAR(1) += TheAmtDbl
                            TheTrnsAmtsAR(0) += TheAmtDbl

                            TheDevAmtsAR(0) += TheAmtDbl

                            If TheAmtStr = "" Then
                                TheAmtStr = "0"
                            End If

                            ' For the Axess file type each serial gets one base line per run; a
                            ' repeat returns True with a reason and adds no line.
                            If optFileTypeAxess.Checked Then
                                If TheSerialsDoneLO.Contains(TheSerialNo) Then
                                    pOutReason = " Axess Base already done serial=" & TheSerialNo & " Row=" & InCntWorkingOn
                                    ProcessTheBaseAndLease = True
                                    GoTo processtheBLErr
                                Else
                                    TheSerialsDoneLO.Add(TheSerialNo)
                                End If
                            End If

                            ' Base line uses ClassBase and the base description; a failed add
                            ' returns False.
                            If Not DoAddLine("B", Item, TheServNm, TheDeviceModel, TheSerialNo, TheBeg, TheEnd,
                                              "", "", TheAmtStr, ServicePtr, MyTemplateSales, MyPendingStr, ClassBase, Desc, MyToPrintStr, MyToEmailStr, True, pOutReason) Then

                                GoTo processtheBLErr

                            End If

                            ' An optional spacer line with a single-space description follows each
                            ' item line; its failure aborts only on cancel.
                            If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceLineAfterItemEn) Then
                                If Not DoAddLine("IGNORE", "", "", "", "", "", "",
                          "", "", "", 0, "", "", "", " ", "", "", False, pOutReason) Then
                                    If retB = vbCancel Then
                                        GoTo processtheBLErr
                                    End If
                                End If
                            End If
                        End If

                        Call CommonHeadingsM.GetFldIfThere(MyExpenseNames, CommonHeadingsM.pgmFBaseSvc, False, 0, Nothing, False)
                        MyPurchaseAmtStr = FixAmt(MyExpenseNames, False, True)

                        ' The lease line is added only when a lease item is chosen and the lease
                        ' price is non-zero. Desc then holds the lease text, which the purchase
                        ' line below uses.
                        If cboItemLease.Text <> "" AndAlso
                            TheLeaseAmtDbl <> 0 Then
                            Desc = DescReplace(txtItemDescLease.Text, "")
                            TheServAmtsDblAR(9) += TheLeaseAmtDbl
                            TheDevAmtsAR(0) += TheLeaseAmtDbl
                            TheTrnsAmtsAR(3) += TheLeaseAmtDbl
                            TheTrnsAmtsAR(0) += TheLeaseAmtDbl
                            If Not DoAddLine("L", cboItemLease.Text, TheServNm, TheDeviceModel, TheSerialNo, TheBeg, TheEnd,
                                "", "", TheLeaseAmtStr, ServicePtr, MyTemplateSales, MyPendingStr, cboClassLease.Text, Desc, MyToPrintStr, MyToEmailStr, True, pOutReason) Then
                                GoTo processtheBLErr
                            End If
                            If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceLineAfterItemEn) Then
                                If Not DoAddLine("IGNORE", "", "", "", "", "", "",
                                      "", "", "", 0, "", "", "", " ", "", "", False, pOutReason) Then
                                    If retB = vbCancel Then
                                        GoTo processtheBLErr
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' Customer expenses skip the base and lease lines but still read the
                        ' purchase amount.
                        Call CommonHeadingsM.GetFldIfThere(MyExpenseNames, CommonHeadingsM.pgmFBaseSvc, False, 0, Nothing, False)
                        MyPurchaseAmtStr = FixAmt(MyExpenseNames, False, True)
                    End If
                End If
            End If

    PURCHASE1:
            ' Purchase lines need thisPV of at least 5 and either DoingQBOE or an existing
            ' RequestMsgSetPurchase; optPurchaseNeither turns them off.
            If Not optPurchaseNeither.Checked Then
                If thisPV >= 5 AndAlso
                    ((Not DoingQBOE AndAlso
                    (Not IsNothing(RequestMsgSetPurchase))) OrElse DoingQBOE) Then

                    'make sure this is clear and not equal to exong anzything
                    If Not ThisIsCustomerExpense AndAlso ThisAccntExpense <> "" Then
                        Item = ""
                        ThisAccntExpense = B4DLM(cboAccntExpense.Text, "", "", Nothing)
                    End If
                    If lstOptSettingsPayable.GetItemChecked(lstOptSettingsPayableClassIsSalesEn) Then
                        ClassPurchaseLine = ClassBase
                    End If
                    ' Adds the file price at index 7 and formats to two decimals; "12.5" plus 3
                    ' gives "15.50".
                    MyPurchaseAmtStr = Format(FixVal(MyPurchaseAmtStr, False, True) + FilePricesDblAR(7), "0.00")

                    If Desc.EndsWith("534 ") Then
                    End If
                    ' Desc is the base or the lease description, whichever was set last.
                    Desc = DescReplace(Desc, "")

                    MyName = CustomerNm

                    If pBillableStr = "" Then
                    End If

                    ' With this option checked the purchase line carries no customer name;
                    ' customer expenses already have a blank CustomerNm.
                    If lstOptSettingsPayable.GetItemChecked(lstOptSettingsPayableCustomerNameDONTEn) Then
                        MyName = ""
                    End If

                    ' A purchase failure aborts only on cancel, which sets the reason to "User
                    ' Canceled".
                    If Not PurchaseLineAddSub(MyBillAdd, MyAccntBank, MyPayDateStr, Item, "", "", MyPurchaseAmtStr, Desc, MyName, ClassPurchaseLine, "", ThisAccntExpense, pBillableStr, False, False, pOutReason) Then
                        If retB = vbCancel Then
                            pOutReason = "User Canceled "
                            GoTo processtheBLErr
                        End If
                    End If
                End If
            End If

            ' Other charges are added even when the base and lease lines were skipped.
            If ItIsOtherCharge AndAlso OtherChargeAmtDbl <> 0 Then
                TheAmtStr = Format(OtherChargeAmtDbl, "0.00")
                TheAmtDbl = OtherChargeAmtDbl
                ' The description is read from the file with the period appended; a non-blank
                ' txtItemDescOther replaces it entirely.
                Call CommonHeadingsM.GetFldIfThere(Desc, CommonHeadingsM.pgmFOtherChargeDescription, False, 0, nxtFlds, False)
                Desc = Desc & " Period " & PeriodBeginStr & "-" & PeriodEndStr
                If txtItemDescOther.Text <> "" Then
                    Desc = txtItemDescOther.Text
                End If
                Item = cboItemOther.Text
                ' Without an other-charge item every answer leaves through the error label,
                ' returning False.
                If Item = "" Then
                    Msg = "Other charge in Xerox File but Other Charge item not specified. " & TheSerialNo
                    pOutReason = pOutReason & " " & Msg
                    Call DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to STOP ",
                                                MsgBoxStyle.YesNo, 7, False, False, True, False)
                    If retB = vbCancel Then
                        GoTo processtheBLErr
                    Else
                        GoTo processtheBLErr
                    End If
                End If
                'this move fixed the other chare not increase the monthly total

                TheTrnsAmtsAR(0) += TheAmtDbl
                ' The other-charge amount joins slot 4 and the running totals before its line is
                ' added with ClassBase.
                TheTrnsAmtsAR(4) += TheAmtDbl
                TheDevAmtsAR(0) += TheAmtDbl
                If Not DoAddLine("O", Item, TheServNm, TheDeviceModel, TheSerialNo, TheBeg, TheEnd,
                                  "", "", TheAmtStr, ServicePtr, MyTemplateSales, MyPendingStr,
                                  ClassBase, Desc, MyToPrintStr, MyToEmailStr, True, pOutReason) Then
                    GoTo processtheBLErr
                End If
                If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceLineAfterItemEn) Then
                    ' Spacer after the other-charge line; its result is ignored.
                    DoAddLine("IGNORE", "", "", "", "", "", "", "",
                          "", "", 0, "", "", "", " ", "", "", False, pOutReason)
                End If
                Desc = DescReplace(Desc, "")
                ' This purchase line does not check optPurchaseNeither or thisPV. It reuses
                ' MyPurchaseAmtStr from the base section and always passes CustomerNm. The empty
                ' reason argument keeps pOutReason unchanged by this call.
                If Not PurchaseLineAddSub(MyBillAdd, MyAccntBank, MyPayDateStr, Item, "", "", MyPurchaseAmtStr, Desc, CustomerNm, ClassPurchaseLine, "", ThisAccntExpense, pBillableStr, False, False, "") Then
                    If retB = vbCancel Then
                        pOutReason = "User Canceled "
                        GoTo processtheBLErr
                    End If
                End If
            End If

            ' Reached only when every step above succeeded or was skipped.
            ProcessTheBaseAndLease = True

        Catch ex As Exception
            ' Any exception returns False with Err.Number, the message and any inner message;
            ' MyTesting halts in the debugger with Stop before the report.
            pOutReason = "Process The Base and Lease Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then
                Stop
            End If
            Call DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate",
                MsgBoxStyle.YesNo, 7, False, False, True, False)

        End Try

' Both labels share this tail, so every path (success, skip or failure) writes the exit log with
' the result and pOutReason.
processtheBLExit:
processtheBLErr:

        logLine = "Process The Base and Lease Exit " & ProcessTheBaseAndLease & " " & pOutReason
        fnDebug(logLine)
    End Function

End Class
