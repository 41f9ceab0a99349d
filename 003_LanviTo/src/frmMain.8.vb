' Handles one parsed row of an imported flat file, held in the shared Flds array, and adds its
' charges to a pending QuickBooks invoice request: a desktop RequestMsgSet or an online IPPLineAR
' list. Each call first clears the per-record form-level values, optionally opens a bill or check
' header, and reads the row's prices. It then resolves customer prices through GetPrices and
' builds lines through ProcessTheBaseAndLease and then ProcessTheServiceRecs. Finally it compares
' the current and next customer names to decide whether the accumulated invoice must be sent with
' qbDoRequest, recorded in the TxnIDDoneAR arrays, and cleared. Cancellation is signalled through
' bStop and retB = vbCancel, and every exit passes through the lMethodEnd cleanup.
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.Xml.Serialization
Imports System.Math
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.Office.Interop.Excel
Imports System.Security.Cryptography
Imports Microsoft.VisualBasic.Compatibility
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports LanviTo.qbCommonQBOV3
Imports Intuit.Ipp.Core
Imports DevDefined.OAuth.Logging
Imports System.Security.Policy
Imports System.Web
Imports Newtonsoft.Json
Imports BRIRORO
Imports RestSharp
Imports Newtonsoft.Json.Linq
Imports LanviTo.aLanviToM
Imports LanviTo.CommonM

Partial Public Class frmMain

    ''' <summary>
    ''' Returns True only when the row was fully handled; cancel, user termination and errors return
    ''' False with pOutReason holding the message. pPayableOnly stops the invoice from being sent at
    ''' the break, although lines are still built.
    ''' </summary>
    Private Function ProcessTheRecord(ByVal pPayableOnly As Boolean, Optional ByRef pOutReason As String = "") As Boolean
        'CommonM.Flds are original line from FlatImport file for the base

        Dim bQBRequestDone As Boolean = False
        Dim i As Integer = 0
        Dim p As Integer = 0
        Dim DotPos As Integer = 0
        Dim AtPos As Integer = 0
        Dim TheFlds As String = "" ' first fields usually date, type, ref no to next blank field
        Dim JunkEmail As String = ""
        Dim TheInvNo As String = ""
        Dim TheInvDate As String = ""
        Dim PTRHdrLine As String = ""
        Dim TheBillTo As String = ""
        Dim UsePartNumber As String = ""
        ' Starts True and is not changed before the payables block, so that block depends only on
        ' the row's content and the header test at lNoPoll3 needs this flag to be off.
        Dim DoAPBills As Boolean = True
        Dim cdPeriodBeginSt As String = ""
        Dim cdPeriodEndSt As String = ""
        Dim BankAcct As String = B4DLM(cboAccntBank.Text, "")
        Dim TodayStr As String = CStr(Today)
        Dim TheLineNo As Short = 0
        Dim MonoBegNdx As Short = CShort(pgmFMonoBeg)
        Dim UseTPriceStr As String = "", SendEmailStr As String = "", UseMemoStr As String = ""
        ' Holds the Billable option as "True" or "False", and is blanked when the Billable-NOT
        ' option is unchecked or the CustomerName-DONT option is checked. For example, Billable
        ' and Billable-NOT checked with CustomerName-DONT unchecked gives "True".
        Dim BillableStr As String = CStr(lstOptSettingsPayable.GetItemChecked(lstOptSettingsPayableBillableEn))
        If Not lstOptSettingsPayable.GetItemChecked(lstOptSettingsPayableBillableNOTEn) OrElse lstOptSettingsPayable.GetItemChecked(lstOptSettingsPayableCustomerNameDONTEn) Then BillableStr = ""
        Dim TrnsCounter As Integer = 0
        Dim i4 As Short
        Dim TheServAmt As Integer, TheServQty As Short, TheServCost As Integer
        Dim cdPeriodBegin As DateTime, cdPeriodEnd As DateTime

        ' Defaults to failure, so any jump to lMethodEnd before the final assignment reports
        ' False.
        ProcessTheRecord = False

        Try
            ' Lets the UI process a Stop click before any work is done on this row.
            DoEvents()
            If bStop Then
                bStopIgnore = False
                ' retB set to vbCancel is what callers and the later checks read as "stop the
                ' whole import".
                retB = vbCancel
                ProcessTheRecord = False
                lblMsg.Text = "User Canceled (DTF000584)"
                GoTo lMethodEnd
            End If

            fnDebug("Process the Record Entry BillableStr=" & BillableStr)
            '  - Put Trans into QB
            TheBeg = 0
            TheEnd = 0
            TheUsageLng = 0
            TheOverQtyDbl = 0
            TheIncl = 0
            MyAdj = 0
            TheUsageTrueLng = 0
            ThePriceDbl = 0
            TheAmtDbl = 0
            TheAmtStr = ""
            TheLeaseAmtStr = ""
            TheLeaseAmtDbl = 0
            pOutReason = ""
            TheDeviceModel = ""
            TheSerialNo = ""
            TheContactID = "" : MyContactYear = ""
            TheContactMo = ""
            TheServNm = ""
            MyCostDbl = 0

            TheDeviceNo = ""

            TheFFN = InputFFn

            ThisItemNdx = -3321
            VendorName = Trim(cboVendors.Text)

            ' Two-step skip: a SkipNextRecord request raised while one row is processed is
            ' promoted to SkipThisRecord for the following call. A skipped row still jumps to
            ' NextRecord, so the invoice-break check runs for it.
            If SkipThisRecord Then
                SkipThisRecord = SkipNextRecord
                SkipNextRecord = False
                GoTo NextRecord
            End If

            SkipThisRecord = SkipNextRecord
            SkipNextRecord = False

            GetFldIfThere(TheInvNo, pgmFInvoiceNo, False)
            ClassPurchase = cboClassPurchase.Text

            ' The joined row text is used only as a content test below; a row needs more than 30
            ' characters in total and a non-empty Flds(1) to count as a data row.
            TheFlds = Join(Flds, "") ' Grab the first section of the trns
            TheBillTo = CustomerNm

            ' PTR 2019-10-31
            WhereAT = "PTR 2019-10-31 0000  "

            If TheFlds <> "" AndAlso Len(TheFlds) > 30 AndAlso Flds(1) <> "" AndAlso DoAPBills Then
                TheName = CustomerNm
                GetFldIfThere(TheRefNo, pgmFInvoiceNo, False)
                GetFldIfThere(cdPeriodBeginSt, pgmFInvoicePeriodBegin, False)
                ' A missing period begin falls back to the saved begin text; PeriodBegin stays at
                ' MinValue unless the text parses as a date.
                If cdPeriodBeginSt = "" Then ThePeriodBeginStr = ThePeriodBeginSavedStr
                PeriodBeginStr = cdPeriodBeginSt
                PeriodBegin = System.DateTime.MinValue
                If IsDate(PeriodBeginStr) Then PeriodBegin = PeriodBeginStr

                GetFldIfThere(cdPeriodEndSt, pgmFInvoicePeriodEnd, False)
                If ThePeriodBeginStr = "" Then ThePeriodBeginStr = ThePeriodBeginSavedStr
                PeriodEndStr = cdPeriodEndSt
                PeriodEnd = System.DateTime.MinValue
                If IsDate(cdPeriodEndSt) Then PeriodEnd = cdPeriodEndSt

                ' The transaction date is derived from the period end, and the date picker text is
                ' used whenever the result is empty, not a date, or equal to MinValue.
                TheDate = MakeTransDate(cdPeriodEndSt, True, True)
                If TheDate = "" OrElse Not (IsDate(TheDate)) OrElse (DateTime.Compare(TheDate, System.DateTime.MinValue) = 0) Then TheDate = dtpTrnsDate.Text

                ' Opens a vendor bill or check header at most once, since it runs only while
                ' neither BillAdd nor CheckAdd exists, a vendor is chosen and thisPV is at least
                ' 5. A failed add does not stop the row.
                If (OptBill.Checked OrElse optCheck.Checked) AndAlso Trim(VendorName) <> "" AndAlso BillAdd Is Nothing AndAlso CheckAdd Is Nothing AndAlso thisPV >= 5 Then
                    If OptBill.Checked Then
                        If Not BillAddSub(VendorName, TodayStr, TheInvNo, "", "", "", cboAccntPayables.Text, Nothing, "", "") Then
                            p = p
                        End If
                    Else
                        If Not CheckAddSub(VendorName, TodayStr, "", Nothing, "", BankAcct, True, "") Then
                            p = p
                        End If
                    End If
                End If
            End If


            WhereAT = "PTR 2019-10-31 AAAA "

            ' Add the order header when the request does not hold one yet
            If Not (DoingQBOE) AndAlso Len(RequestMsgSet.ToXMLString) <= MinReqSize Then
                TheFlds = CustomerNm
                ' TheFlds is loaded with the customer name first. If it differs from CustomerNm
                ' after the header call, the name is replaced at the next check.
                If Not AddTrnsHdrSales(TheFlds, ShipMethod, "", Accnt3) Then
                    If retB = vbCancel Then
                        lblMsg.Text = "Operation terminated (33)"
                        SetCtls(True)
                        GoTo lMethodEnd
                    End If
                    ' A non-cancel header failure does not end the row; it only marks the order as
                    ' skipped.
                    bSkipOrder = True
                End If

                If TheFlds <> CustomerNm Then CustomerNm = TheFlds

            End If

            ' ReDim without Preserve gives two zeroed 11-entry arrays (0 to 10) for every row, so
            ' file and customer prices never carry over.
            ReDim FilePricesDblAR(10)
            ReDim CustPricesDblAR(10)

            Dim bTplt As Boolean
            Dim TemplateSalesNm As String = B4DLM(cboTemplateSales.Text, "")
            Dim MyMemo As String = "", MyTPrice As String = "", MyNPrice As String = ""

            WhereAT = "PTR 2019-10-31 A1A2 "

            ' Despite their names, MyMemo, MyTPrice and MyNPrice carry "True" flags for the
            ' pending, print and email invoice options.
            If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceMarkPendingEn) = True Then MyMemo = "True"
            If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceSetToPrintEn) = True Then MyTPrice = "True"
            If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceSetToEmailEn) = True Then MyNPrice = "True"
            Dim CustDeliveryMethod As String = ""
            ' The customer's delivery method is read only for thisPV 7 or above, when delivery
            ' method is supported and option 2 is checked. A value starting with "E" then sets the
            ' email flag, and one starting with "M" sets the print flag.
            If thisPV >= 7 AndAlso Not IsDeliveryMethodNOTSupported AndAlso lstOptSettingsInvoice.GetItemChecked(2) Then
                QBGetVal(ThisCustomerRet.DeliveryMethod, CustDeliveryMethod)
            End If
            If CustDeliveryMethod <> "" Then
                If CustDeliveryMethod.StartsWith("E") Then
                    MyNPrice = "False" : MyNPrice = "True"
                ElseIf CustDeliveryMethod.StartsWith("M") Then
                    MyTPrice = "False" : MyTPrice = "True"
                End If
            End If

            TheFlds = Flds(2)
            GetFldIfThere(TheDeviceModel, pgmFModel, False)
            GetFldIfThere(TheSerialNo, pgmFSerialNo, False)
            GetFldIfThere(TheContactID, pgmFContractID, False)
            GetFldIfThere(TheContactMo, pgmFMonth, False)
            GetFldIfThere(MyContactYear, pgmFYear, False)

            ' TheFlds is read twice; the value read from the base service column at the second
            ' read is the one stored as the base price.
            GetFldIfThere(TheFlds, pgmFBaseSppl)
            GetFldIfThere(JunkEmail, pgmFBaseSvc)

            GetFldIfThere(TheFlds, pgmFBaseSvc)

            ' Index 5 of the price arrays carries the base service amount and index 7 the base
            ' supply amount. Each is added into the running TheServAmtsDblAR totals used by the
            ' line builders.
            FilePricesDblAR(5) = FixVal(TheFlds)
            TheServAmtsDblAR(5) += (FilePricesDblAR(5)) ' Note: the split of the Tx + col 6-? is done in SetSvcValues()
            TheServAmtsDblAR(9) += (FilePricesDblAR(9))


            GetFldIfThere(TheFlds, pgmFBaseSppl)

            FilePricesDblAR(7) = FixVal(TheFlds)
            TheServAmtsDblAR(7) += FilePricesDblAR(7)

            WhereAT = "PTR 2019-10-31 A2B1 "

            ' Per-copy prices are read only for XPPS-like files other than the Accessment and
            ' Axess types, and ColorQube files add three color levels. Val yields 0 for text that
            ' does not start with a number.
            If Not FileIsNotXPPSLike AndAlso Not optFileTypeAccessment.Checked AndAlso Not optFileTypeAxess.Checked Then
                GetFldIfThere(TheFlds, pgmFMonoCPC)
                FilePricesDblAR(PgmFMonoEn) = Val(TheFlds)

                GetFldIfThere(TheFlds, pgmFColorCPC)
                FilePricesDblAR(PgmFColorEn) = Val(TheFlds)

                If optFileTypeColorQube.Checked Then
                    GetFldIfThere(TheFlds, pgmFMonoColor1CPC)
                    FilePricesDblAR(PgmFColor1En) = Val(TheFlds)

                    GetFldIfThere(TheFlds, pgmFColorLevel2CPC)
                    FilePricesDblAR(PgmFColor2En) = Val(TheFlds)

                    GetFldIfThere(TheFlds, pgmFColorLevel3CPC)
                    FilePricesDblAR(PgmFColor3En) = Val(TheFlds)
                End If
            End If

            WhereAT = "PTR 2019-10-31 BBBB "

            If Is3TierFile Then
                ' For 3-tier files the tier fields sit at base column plus tier index times
                ' pgmFNoInFileSetCon, and bTplt becomes True when any of them is not "0".
                bTplt = (Flds(PgmFColor1En + (PgmFMonoEn * pgmFNoInFileSetCon)) <> "0") OrElse
                    ((Flds(pgmFMonoBeg + (PgmFColor2En * pgmFNoInFileSetCon)) <> "0") > 0) OrElse
                    (Flds(pgmFMonoBeg + (PgmFColor3En * pgmFNoInFileSetCon)) <> "0")
            End If
            DoEvents()
            If bStop Then
                bStopIgnore = False
                retB = vbCancel
                GoTo lMethodEnd
            End If

            i4 = -3

            ' Inactive customers or devices skip pricing and line building and go straight to
            ' lNoPoll3, which also bypasses the invoice-break check while still returning True.
            If CustomerInactiveBol OrElse CustomerDeviceInactiveBol Then GoTo lNoPoll3

            WhereAT = "PTR 2019-10-31 CCCC "
            ' check to see if the dates can be formatted

            If IsDate(cdPeriodBeginSt) Then
                cdPeriodBegin = cdPeriodBeginSt
                cdPeriodBeginSt = CDate(cdPeriodBegin).ToString("MM/dd/yyyy")
            End If

            If IsDate(cdPeriodEndSt) Then
                cdPeriodEnd = cdPeriodEndSt
                cdPeriodEndSt = CDate(cdPeriodEnd).ToString("MM/dd/yyyy")
            End If

            ' GetPrices fills CustPricesDblAR for this customer, model and serial. On failure the
            ' user is asked whether to continue, and only a cancel ends the row; otherwise
            ' processing goes on with the prices already held.
            If Not GetPrices(CustomerNm, TheDeviceModel, FilePricesDblAR, CustPricesDblAR, TheSerialNo, cdPeriodBeginSt, cdPeriodEndSt, 0, i4, "", "", FileFrequencyReadingsAR, pOutReason) Then
                p = p
                If retB = vbCancel Then
                    GoTo lMethodEnd
                End If
                lblMsg.Text = pOutReason
                lblMsg.Refresh()
                ' The message names the customer as unknown when the failure reason says no
                ' customer items were found.
                If pOutReason.Contains("Customer Items is nothing") Then
                    Msg = pOutReason & vbCrLf & "Customer=Unknown device=" & TheDeviceModel & " Serial=" & TheSerialNo & " Skipping "
                Else
                    Msg = pOutReason & vbCrLf & "Customer=" & CustomerNm & " device=" & TheDeviceModel & " Serial=" & TheSerialNo & " Skipping "
                End If
                pOutReason = Msg
                lblMsg.Text = Msg
                'Returns Cancel=2, No = 7, Yes =6
                DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & CustomerNm & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7)
                If retB = vbCancel Then
                    GoTo lMethodEnd
                End If
            End If

            UseTPriceStr = "" : SendEmailStr = "" : UseMemoStr = ""

            If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceMarkPendingEn) = True Then UseMemoStr = "True"
            If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceSetToPrintEn) = True Then UseTPriceStr = "True"
            If ThisCustomerRet Is Nothing Then p = p

            ' Cleared here so the email check below always runs for a non-blank customer; it is
            ' set to the current name once the customer record is prepared.
            PTRSaveName = "" ' Set this up at the start of an invoice or name is going to change

            B = Trim(txtCustomerExpenseNames.Text) = "" OrElse UCase(txtCustomerExpenseNames.Text) <> UCase(CustomerNm)


            If CustomerNm = "CUSTOMER ALPHA" Then p = p

            ' The exclusion list is compared in upper case, and IndexOf returns -1 when the name
            ' is absent. Excluded customers never get the send-by-email flag.
            ThisCustomerNameExcluded = Array.IndexOf(CustomerNamesExcludedUCAR, UCase(CustomerNm)) > -1

            B = Not ThisCustomerNameExcluded


            ' Desktop only: option 4, or the delivery-method option when supported, marks the
            ' invoice for email, and the customer's email is then checked.
            If Not DoingQBOE AndAlso (lstOptSettingsInvoice.GetItemChecked(4) OrElse (lstOptSettingsInvoice.GetItemChecked(2) AndAlso thisPV >= 7 AndAlso Not IsDeliveryMethodNOTSupported)) AndAlso B Then

                SendEmailStr = "True"

                If Trim(PTRSaveName) <> Trim(CustomerNm) Then
                    ' A linear scan of CustomerCollection compares FullName exactly, case
                    ' included, and a match also becomes ThisCustomerRet.
                    For Each CustRet As Interop.QBFC16.ICustomerRet In CustomerCollection
                        TheFlds = CustRet.FullName.GetValue
                        If TheFlds = CustomerNm Then
                            ThisCustomerRet = CustRet
                            QBGetVal(CustRet.Email, JunkEmail)
                            If thisPV >= 7 AndAlso Not IsDeliveryMethodNOTSupported AndAlso lstOptSettingsInvoice.GetItemChecked(2) Then QBGetVal(CustRet.DeliveryMethod, CustDeliveryMethod)

                            ' Make sure there is an email
                            If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceSetToEmailEn) OrElse (CustDeliveryMethod <> "" AndAlso CustDeliveryMethod.StartsWith("E")) Then

                                ' The email test checks only that "@" and "." appear somewhere;
                                ' InStr returns 0 when a character is absent. "a@b" fails, while
                                ' "a.b@c" passes.
                                AtPos = InStr(JunkEmail, "@")
                                DotPos = InStr(JunkEmail, ".")
                                If AtPos = 0 OrElse DotPos = 0 Then

                                    Msg = "Email address (" & JunkEmail & ") is invalid for cust=" & CustomerNm & vbCrLf &
                                    "Will you fix in QB first then Continue or NO to NOT set to email "
                                    TheInvNo = "Click on YES if you fixed the customer record in QB to continue without setting to email, No to not set to email , Cancel to stop import"

                                    ' YES keeps the email flag, NO clears it for this invoice
                                    ' only, and Cancel aborts the row with the warning as the
                                    ' reason.
                                    DoErrorsNoReturnCancelStop(Msg, "WARNING" & vbTab & Msg, TheInvNo, MsgBoxStyle.YesNo, -3)
                                    If retB = vbCancel Then ' Stop now
                                        pOutReason = Msg
                                        GoTo lMethodEnd
                                    ElseIf retB = vbNo Then ' turn off send email
                                        SendEmailStr = ""
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End If


            If bStop Then
                bStopIgnore = False
                retB = vbCancel
                GoTo lMethodEnd
            End If

            ' need to get the customer retlist ready
            If Trim(PTRSaveName) <> Trim(CustomerNm) AndAlso chkExternalFileWrite.Checked AndAlso ThisCustomerRet Is Nothing Then
                ThisCustomerNdx = GetCustomerNdx(CustomerNm, "", False, True, ThisCustomerRet, pOutReason)
                p = p
                If ThisCustomerRet Is Nothing Then p = p
            End If
            PTRSaveName = CustomerNm


            ' Lines use the picker's date value, not the TheDate string derived from the period
            ' end.
            Dim TheTrnsDate As DateTime = dtpTrnsDate.Value

            ' TrnsCounter is 0 here, so the loop runs once (0 To 0).
            If ItIsRenewal Then TrnsCounter = 0

            ' Device amount and quantity arrays are reset to four zeroed entries for each row.
            ReDim TheDevAmtsAR(3)
            ReDim TheDevQtyAR(3)
            TheOverAmtDbl = 0
            TheOverAmtStr = ""
            For i = 0 To TrnsCounter ' Loop for retaining accounts also do regular accounts one time
                TheServQty = 0
                TheServAmt = 0
                TheServCost = 0

                ' Base and lease lines are built first. If that step fails without cancel, the
                ' service lines and the break check are skipped by jumping to lNoPoll3.
                If Not ProcessTheBaseAndLease(TheLineNo, UseMemoStr, TheTrnsDate, TheBillTo, TemplateSalesNm, UseTPriceStr, SendEmailStr, BillableStr, BankAcct, TodayStr, MyMemo, UsePartNumber, MyNPrice, MyTPrice, pOutReason) Then
                    If retB = vbCancel Then
                        GoTo lMethodEnd
                    End If
                    GoTo lNoPoll3
                End If

                ' Service lines are built starting at column MonoBegNdx, with amount, quantity and
                ' cost zeroed for each pass. A failure asks the user and continues unless the
                ' answer cancels.
                If Not ProcessTheServiceRecs(TheLineNo, ChargeType.SVC, MonoBegNdx, TheServAmt, TheServQty, TheServCost, FreqOption.Billing, BillableStr, BankAcct, TodayStr, MyMemo, UsePartNumber, TemplateSalesNm, MyNPrice, MyTPrice, pOutReason) Then
                    L = L ' line for a bp then leave it in for debugging
                    If retB = vbCancel Then
                        GoTo lMethodEnd
                    End If
                    lblMsg.Text = "Failed to add lines " & pOutReason
                    DoErrorsNoReturnCancel(lblMsg.Text, "ERROR" & vbTab & InCntWorkingOn & vbTab & CustomerNm & vbTab & lblMsg.Text, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7)

                    If retB = vbCancel Then
                        GoTo lMethodEnd
                    End If
                End If
                If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceCombineEn) Then
                    ' This is the New Order area
                End If

                DoEvents()
                If bStop Then
                    bStopIgnore = False
                    retB = vbCancel
                    ProcessTheRecord = False
                    lblMsg.Text = "Cancelled (PTR001018)"
                    GoTo lMethodEnd
                End If
            Next i
            ' Readings are kept per serial so they can be written back after the invoice is
            ' accepted; a repeated serial replaces its earlier entry.
            FileFrequencyReadingsBySerial(TheSerialNo) = FileFrequencyReadingsAR

' Skipped rows land here as well, so a customer change on a skipped row still closes the pending
' invoice.
NextRecord:
            ' Break the invoice when the name in the file or in QB changes

            Dim tName As String = Trim(tNameRaw.ToUpper())
            Dim nName As String = Trim(nNameRaw.ToUpper())
            Dim myCustomerNmUP As String = Trim(CustomerNm.ToUpper())
            Dim myNxtCustomerQBUP As String = Trim(NxtCustomerQBName.ToUpper())
            Dim myNxtCustomerTstUP As String = Trim(NxtCustomerQBName.ToUpper())


            ' When merging files and the next QB name matches the current customer, the input
            ' names are treated as equal so no break happens on them.
            If doingMergeFiles AndAlso myCustomerNmUP = myNxtCustomerTstUP Then
                tName = nName
            End If

            ' A QB-name change counts only when both names are non-blank and differ.
            Dim myIsQBNameDiffernt As Boolean = myNxtCustomerQBUP <> "" AndAlso (myCustomerNmUP <> "" AndAlso myNxtCustomerQBUP <> myCustomerNmUP)
            Dim myIsInNameDiffernt As Boolean = tName <> nName
            ' Online: when no next QB name is known and lines are pending, both change flags are
            ' forced True so the pending invoice is sent.
            If DoingQBOE AndAlso myNxtCustomerQBUP = "" AndAlso IPPLineAR IsNot Nothing AndAlso IPPLineAR.Count > 0 Then myIsQBNameDiffernt = True : myIsInNameDiffernt = True

            Dim myIsShipToBlockDifferent As Boolean = (UCase(CustomerShipToBlock) <> UCase(NxtCustomerShipToBlock))
            Dim myIsLstOptDontBreakOnQBNm As Boolean = lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoicesDontBreakOnQBNmEn)

            ' The don't-break-on-input-name option suppresses that test only while a next QB name
            ' exists.
            If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoicesDontBreakOnInNmEn) AndAlso myNxtCustomerQBUP <> "" Then
                fnDebug("Process the Record should I break myIsInNameDiffernt=" & myIsInNameDiffernt & " changing to false", 5)
                myIsInNameDiffernt = False
            End If


            fnDebug("Process the Record should I break myTNameRawUP=" & tName & "=myNNameRawUP=" & nName &
                ",Customer ShipTo BillingBol=" & CustomerShipToBillingBol & ",Customer Ignore FileShipTo Bol=" & CustomerIgnoreFileShipToBol &
                ",Customer Ignore File ShipTo Bol=" & CustomerIgnoreFileShipToBol & ",CustomerShipToBlock==Nxt Customer ShipTo Block=" & NxtCustomerShipToBlock &
                ",myIsQBNameDiffernt=" & myIsQBNameDiffernt & ", myIsInNameDiffernt=" & myIsInNameDiffernt &
                ",myNxtCustomerQBUP=" & myNxtCustomerQBUP & ", myCustomerNmUP=" & myCustomerNmUP &
                ",myIsShipToBlockDifferent=" & myIsShipToBlockDifferent & ", NxtCustomerQBName=" & NxtCustomerQBName & ", NxtCustomerQBName=" & NxtCustomerQBName & ", Customer1InvoicesPerMachineBol=" & Customer1InvoicesPerMachineBol, 5)

            If UCase(myCustomerNmUP) = "CUSTOMER BRAVO" OrElse UCase(myNxtCustomerQBUP) = "CUSTOMER BRAVO" Then p = p

            If myCustomerNmUP.Contains("CUSTOMER CHARLIE") OrElse myCustomerNmUP.Contains("CUSTOMER DELTA") OrElse myNxtCustomerQBUP.Contains("CUSTOMER CHARLIE") OrElse myNxtCustomerQBUP.Contains("CUSTOMER DELTA") Then p = p

            ' A break happens with one invoice per machine, on an input-name change, on a QB-name
            ' change unless disabled, or on a ship-to block change for thisPV 7+ ship-to billing.
            ' For example, input names "A" then "B" always break.
            If Customer1InvoicesPerMachineBol OrElse myIsInNameDiffernt = True OrElse (myIsLstOptDontBreakOnQBNm = False AndAlso myIsQBNameDiffernt = True) OrElse
                (thisPV >= 7 AndAlso CustomerShipToBillingBol = True AndAlso CustomerIgnoreFileShipToBol = False AndAlso
                DoingMixFileTypes = False AndAlso
                (myIsShipToBlockDifferent)) Then

                If DoingQBOE AndAlso tName = "" Then tName = CustomerNm
                lblMsg.Text = "Processing Record For " & tName
                lblMsg.Refresh()
                fnDebug("Process the Record Breaking myTNameRawUP=" & tName & "=myNNameRawUP=" & nName & ", Customer ShipTo BillingBol=" & CustomerShipToBillingBol &
                     ", Customer Ignore FileShipTo Bol=" & CustomerIgnoreFileShipToBol & ", Customer Ignore File ShipTo Bol=" & CustomerIgnoreFileShipToBol &
                     ", CustomerShipToBlock =  = Nxt Customer ShipTo Block=" & NxtCustomerShipToBlock &
                     ", myIsInNameDiffernt=" & myIsInNameDiffernt & ", myIsQBNameDiffernt=" & myIsQBNameDiffernt & ", myIsShipToBlockDifferent=" &
                     myIsShipToBlockDifferent & ", myIsLstOptDontBreakOnQBNm=" & myIsLstOptDontBreakOnQBNm & ", Customer1InvoicesPerMachineBol=" & Customer1InvoicesPerMachineBol)

                Dim oRequestMsgSet As Object = Nothing
                QBTag = "Invoice"

                If Not (DoingQBOE) Then
                    If RequestMsgSet Is Nothing Then
                        L = 0
                    Else
                        L = Len(RequestMsgSet.ToXMLString)
                    End If
                End If

                ' The invoice is sent only when the request holds content, at least one real line
                ' exists, sales output is not set to none and the call is not payable-only. The
                ' desktop test assumes RequestMsgSet is set.
                If ((Not (DoingQBOE) AndAlso Len(RequestMsgSet.ToXMLString) > MinReqSize) _
                    OrElse (DoingQBOE AndAlso IPPLineAR IsNot Nothing AndAlso IPPLineAR.Count > 0)) _
                    AndAlso HaveSomeLinesBol AndAlso Not (optSalesNone.Checked) AndAlso Not (pPayableOnly) Then

                    'HaveSomeLinesBol we have at least one line to add - does not include blank placeholders
                    bQBRequestDone = True
                    ' On failure the external output is closed with "Done2", and unless the user
                    ' cancels, the pending lines are still cleared below.
                    If Not qbDoRequest(QBTag, False, Nothing, Nothing, True, True, Nothing,
                                     False, TheInvDate, TheInvNo, PTRHdrLine, False, oRequestMsgSet, pOutReason) Then
                        p = p
                        If retB = vbCancel Then
                            GoTo lMethodEnd
                        End If
                        If Not ExternalPopulateSub("Done2", Nothing, Nothing, Nothing, Nothing, False, True, False, False, False, False, False, pOutReason) Then p = p

                    Else
                        TheCountsAR(TrnsAddedEn) += 1 ' invoice added ok
                        If Not DoingQBOE Then
                            ' The desktop response detail supplies the added invoice, whose
                            ' subtotal and sales tax go into D and D2.
                            InvoiceRet = Response.Detail
                            D = InvoiceRet.Subtotal.GetValue : D2 = InvoiceRet.SalesTaxTotal.GetValue
                            DoWriteLog("", "", "", "", "TRNS", "", oRequestMsgSet, "Added")
                        Else
                            p = p
                            DoWriteLog("", "", "", "", "TRNS", "", oRequestMsgSet, "Added")
                        End If

                        ' Tracking arrays grow in steps of 100. First use allocates 0 to
                        ' TxnDoneNdx+100, and at index 101 they are preserved and extended to 201.
                        ' The object list is created only on first allocation.
                        If TxnIDDoneAR Is Nothing Then
                            ReDim TxnIDDoneAR(TxnDoneNdx + 100)
                            ReDim TxnRefNoDoneAR(TxnDoneNdx + 100)
                            ReDim TxnTypeDoneAR(TxnDoneNdx + 100)
                            TxnDoneObjectListOf = New List(Of Object)
                        ElseIf TxnDoneNdx > UBound(TxnIDDoneAR) Then
                            ReDim Preserve TxnIDDoneAR(TxnDoneNdx + 100)
                            ReDim Preserve TxnRefNoDoneAR(TxnDoneNdx + 100)
                            ReDim Preserve TxnTypeDoneAR(TxnDoneNdx + 100)
                        End If
                        ' The invoice number is stored with the type and reference number at the
                        ' same index, so the three arrays and the object list stay aligned.
                        TxnIDDoneAR(TxnDoneNdx) = TheInvNo
                        If Not DoingQBOE Then
                            TxnTypeDoneAR(TxnDoneNdx) = ENTxnDelType.tdtInvoice
                            ' Desktop invoices take RefNumber as the reference, while online
                            ' invoices use DocNumber.
                            QBGetVal(oRequestMsgSet.RefNumber, TxnRefNoDoneAR(TxnDoneNdx))
                            TxnDoneObjectListOf.Add(InvoiceRet)
                        Else
                            aQBCom.QBGetVal(oRequestMsgSet.DocNumber, TxnRefNoDoneAR(TxnDoneNdx))
                            TxnTypeDoneAR(TxnDoneNdx) = TxnTypeEnum.Invoice
                            TxnDoneObjectListOf.Add(InvoiceRetV3)
                        End If
                        TxnDoneNdx += 1

                        ' Custom fields are written after the invoice exists; a failure stops the
                        ' row only on cancel.
                        If Not DoInvoiceCustomFieldsAfter(CFDataAR, InvoiceRet, pOutReason) Then
                            p = p
                            If retB = vbCancel Then GoTo lMethodEnd
                        End If

                        If ThisCustomerRet Is Nothing AndAlso chkExternalFileWrite.Checked Then
                            fnDebug("PTR, This Customer Ret Is nothing - skipping external write ")
                        ElseIf chkExternalFileWrite.Checked Then
                            If Not ExternalPopulateSub("Done", Nothing, ThisCustomerRet, Nothing, InvoiceRet, False, False, True, True, False, False, False, pOutReason) Then
                                p = p
                            End If
                        End If

                        ' Readings for every serial in the invoice are written back as the last
                        ' billed reading only for thisPV 7+ with options 19 and 20 checked. A
                        ' failed write warns that the next cycle's readings will be wrong.
                        For Each TheSerialNo In FileFrequencyReadingsBySerial.Keys
                        FileFrequencyReadingsAR = FileFrequencyReadingsBySerial(TheSerialNo)
                        If thisPV >= 7 AndAlso lstOptSettingsInvoice.GetItemChecked(19) AndAlso lstOptSettingsInvoice.GetItemChecked(20) AndAlso
                        Not (UpdateLastServices(FileFrequencyReadingsAR, TheSerialNo, "LastBilledReading", pOutReason)) Then
                            pOutReason = "Failed to update Frequency Billing usages for serial no=" & TheSerialNo & " Name=" & CustomerNm & vbCrLf & pOutReason & vbCrLf & vbCrLf & "Readings will be incorrect for next cycle"
                            DoErrorsNoReturnCancelStop(pOutReason, "WARNING" & vbTab & InCntWorkingOn & vbTab & TheSerialNo & vbTab & Replace(pOutReason, vbCrLf, " "), "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7)
                            If retB = vbCancel Then GoTo lMethodEnd
                        Else
                            p = p
                        End If
                        Next
                    End If

                    ' Whether the send succeeded or failed, per-invoice totals, readings and the
                    ' pending request are emptied so the next customer starts a new invoice.
                    FileFrequencyReadingsBySerial.Clear()
                    ReDim TheTrnsAmtsAR(5)
                    ReDim TheTrnsQtyAR(3)
                    ReDim TheTrnsServAmtAR(5, 5)
                    ReDim TheTrnsServQtyAR(3, 5)

                    ' PTR 2019-10-23
                    If Not DoingQBOE Then
                        RequestMsgSet.ClearRequests()
                    Else
                        If IPPLineAR IsNot Nothing Then IPPLineAR.Clear()
                    End If
                End If

            End If

lNoPoll3:
            ' A row whose Flds(1) reads "INVOICE NUMBER" is kept as the transaction header when AP
            ' bills are off, which turns them on.
            If Not DoAPBills AndAlso UCase(Flds(1)) = "INVOICE NUMBER" Then
                TrnsHdrAR = VB6CopyArray(Flds)
                DoAPBills = True
            End If

            ' Online connections are retested once the minutes since the last refresh exceed the
            ' form setting, e.g. 51 minutes against a setting of 50. A failed refresh ends the row
            ' with False.
            If DoingQBOE AndAlso DateDiff(DateInterval.Minute, QBOLastRefreshDate, Now) > FormSettingsBase.nupOERefreshMax.Value AndAlso
                Not TestIfRefreshRequired(False, "Process the record", 5, pOutReason) Then
                pOutReason = "Unable to refresh connection (in Process The Record) to " & AccntAP & " reason=" & pOutReason
                DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & vbTab & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7)
                GoTo lMethodEnd
            End If

            ' Reached only on the normal path, including skipped and inactive rows.
            ProcessTheRecord = True

        Catch ex As Exception
            ' The reason combines the error number, message, any inner message and the input file
            ' name. The result stays False because True is set only at the end of the Try block.
            pOutReason = "Process the Record Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            pOutReason = pOutReason & " " & TheFFN
            If MyTesting = True Then Stop ' we should be notified this should not be happening

            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7)

        End Try
lMethodEnd:
        ' A failed row clears the saved name so the next call resolves the customer again.
        If Not ProcessTheRecord Then
            PTRSaveName = ""
        End If
        ' After any send attempt the desktop request is emptied again, the online line list is
        ' released, and pooled included amounts are dropped so they cannot apply to the next
        ' invoice.
        If bQBRequestDone Then
            fnDebug("Process the Record - QB request done clearing objects ")
            If DoingQBOE Then
                If IPPLineAR IsNot Nothing Then IPPLineAR.Clear()
                IPPLineAR = Nothing
            Else
                RequestMsgSet.ClearRequests()

            End If

            If PoolInclAmtLeftAR IsNot Nothing Then
                ReDim PoolInclAmtLeftAR(-1)
                PoolInclAmtLeftAR = Nothing
            End If
        End If
        fnDebug("Process The Record Exit " & ProcessTheRecord & " " & pOutReason)
        Return ProcessTheRecord
    End Function

End Class
