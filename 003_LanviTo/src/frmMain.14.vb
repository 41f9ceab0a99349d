' Turns the sorted list of billing-file rows in cboSort into transactions, one row at a time, for
' the customer each row names. Each cboSort entry points back into RecsAR, the tab-split source
' record. For each row the loop works out the customer and checks whether they are active, and
' looks ahead at the next row to mark renewals and other charges. It then loads the customer's
' database settings (frequency, ship-to, PO number, class, custom fields) into form-level state
' and hands the row to ProcessTheRecord. Much of the state is shared through form fields such as
' Flds, nxtFlds, PrevFlds and CustomerNm, so the steps must run in their present order.
Imports System.Data.OleDb
Imports ADODB
Imports System.Math
Imports System.IO
Imports LanviTo.CommonM
Imports DataBaseBothM
Imports ErrorMsgProcessing
Imports Intuit.Ipp.Data
Imports System.Security.Cryptography.X509Certificates
Imports System.Data.Common
Imports System.Net.Mail
Imports System.Web
Imports System.Net.Mime.MediaTypeNames
Imports System.Runtime.InteropServices
Imports FinanceDistributionMgmtNameSpace

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Function ProcessTheFilePass2Sorted(ByRef SortPtr As Integer, ByRef MyNdx As Integer, ByRef pDOPayablesOnly As Boolean, ByRef DtAmtAR() As Double, ByRef DtAmt2AR() As Double, ByRef MyFrequencyCINo As Short, ByRef MyFrequencyCIStr As String, ByRef MyFrequencyCustStr As String, ByRef MyFrequencyCustNo As Short, ByRef RecsAR() As String, ByRef MyQBNameOrPPFromGetCustomer As String, ByRef MySerNo As String, Optional ByRef pOutReason As String = "") As Boolean

        Dim gotFCustomer As Boolean
        Dim e As Integer = 0
        Dim i As Integer = 0
        Dim n As Integer = 0
        Dim Ndx As Integer = 0
        Dim s As Integer = 0
        Dim t As String = ""
        Dim ExtractedSerNo As String = ""
        Dim MySN As String = ""
        Dim TheErrMsg As String = ""
        Dim TheWorkStr As String = ""
        Dim xCustomerName As String = ""
        Dim TheCurrentRec As String = ""
        Dim ThePrevRec As String = ""
        Dim TheManuf1 As String = ""
        Dim Flds2() As String
        Dim RetArray() As String
        Dim Flds3() As String

        Dim SerNo As String = ""
        Dim NxtSerNo As String = ""
        Dim PrevSerNo As String = ""

        ProcessTheFilePass2Sorted = False
        ' Clears retB so that every later vbCancel test reflects only cancellations made during
        ' this pass.
        CommonM.retB = 0
        pOutReason = ""
        Try
            CommonM.fnDebug("Process The File Pass 2 Sorted Entered ", 5)

            e = MyNdx - 1
            i = cboSort.Items.Count
            ExcelStuffM.Row = 0
            CustomerIgnoreFileShipToBol = False     'ignore shipto customer field in the billing file
            CustomerShipToBillingBol = False        'If true, then this customer requests that the Shipto Address be used on invoices
            CustomerInactiveBol = False             'if true then don't bill this customer

            CustomerDeviceInactiveBol = False
            Customer1InvoicesPerMachineBol = False
            ' Reallocates the running amount and quantity arrays, so totals from an earlier call
            ' never carry into this pass.
            ReDim TheTrnsAmtsAR(5)
            ReDim TheTrnsQtyAR(3)
            ReDim TheRunAmtsAR(5)
            ReDim TheRunQtyAR(3)
            ReDim TheDevAmtsAR(3)
            ReDim TheDevQtyAR(3)
            ReDim TheTrnsServAmtAR(5, 5)
            ReDim TheTrnsServQtyAR(3, 5)

            WhereAT = "DTT - Before Sort " & cboSort.Items.Count
            ' For QuickBooks Online the connection is refreshed before any row is read; if the
            ' refresh fails, the function leaves with False.
            If DoingQBOE AndAlso Not TestIfRefreshRequired(False, "Open the file pass 2 sorted", 5, pOutReason) Then
                pOutReason = "Unable to refresh connection for " & AccntAP & " reason=" & pOutReason
                DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & vbTab & vbTab & pOutReason)
                GoTo GetOut
            End If
            ThePoolName = ""
            ThisPoolNdx = -332
            ' Clearing the saved customer forces the customer index lookup on the first row.
            ProcessTheFilePass2Sorted_SaveCustomer = ""
            If cboSort.Items.Count = 0 Then
                WriteLog("INFO" & vbTab & vbTab & vbTab & "There are no records to process to create transactions", False, False)
            Else
                fnDebug("Pass2 Records=" & (cboSort.Items.Count - 1))
            End If
            ' A fresh list of serials done is created for each pass.
            TheSerialsDoneLO = New List(Of String)
            For SortPtr = 0 To cboSort.Items.Count - 1
                ' Pool usages are gathered only for a desktop run that has no substantial request
                ' pending and no IPP lines queued.
                If Not DoingQBOE _
                 AndAlso (qbCommon.RequestMsgSet Is Nothing OrElse qbCommon.RequestMsgSet.ToXMLString.Length <= qbCommon.MinReqSize) _
                 AndAlso qbCommonQBOV3.IPPLineAR Is Nothing Then

                    If Not PoolGetUsages(SortPtr, RecsAR, MyNdx, pOutReason) Then
                        If retB = vbCancel Then GoTo GetOut
                    End If
                End If
                WhereAT = "DTT -  Sort cnt=" & cboSort.Items.Count & " ptr=" & SortPtr
                ItWasRenewalPreviously = False
                ItIsRenewal = False
                ItIsWasRenewal = False
                ItIsOtherCharge = False
                qbCommon.ShipToID = ""              'used in payable documents to mark which shipToID is associated with it (if any)
                OtherChargeAmtDbl = 0
                pDOPayablesOnly = False     'means use the Payables application for this operation
                CustomerBaseBillNOTDueBol = False
                CustomerFrequencyUsageNotDueBol = False
                ' Each entry has the form "key|key|name^recordIndex^inputCount". For example,
                ' "A|B|Acme^7^12" gives Flds3(2)="Acme", MyNdx=7 and InCnt=12.
                t = cboSort.Items(SortPtr).ToString
                ' Blank entries skip straight to the end-of-row steps, which still copy Flds into
                ' PrevFlds.
                If t = "" Then
                    GoTo ProcessNext
                End If
                Flds2 = t.Split("^")
                Flds3 = Flds2(0).Split("|")
                Flds3(2) = Trim(Flds3(2))
                MyNdx = Val(Flds2(1))

                InCnt = CInt(Val(Flds2(2)))

                InCntWorkingOn = InCnt
                ExcelStuffM.Row = InCnt
                fnDebug("PTFPass2Sorted Ptr=" & SortPtr & " MyNdx=" & MyNdx & " Incnt=" & InCnt)

                ' Flds holds the current record's fields and is what GetFldIfThere reads when it
                ' is passed Nothing.
                Flds = RecsAR(MyNdx).Split(vbTab)
                iFlds = UBound(Flds)
                GetFldIfThere(CustomerNm, pgmFCustomer, False, 0, Nothing, gotFCustomer)
                Dim TheCustNmInFile As String = CustomerNm
                ' When the file has no customer name, the name is looked up by serial number in
                ' the database. This happens only for program versions from pvForNoCust up and
                ' only when chkUseCustNmFromDB is ticked.
                If TheCustNmInFile = "" AndAlso thisPV >= pvForNoCust _
                  AndAlso chkUseCustNmFromDB.Checked Then
                    Dim mySerNo1 As String = ""
                    GetFldIfThere(mySerNo1, pgmFSerialNo, False, 0, Nothing, B)
                    'Try to get the name from the database
                    If mySerNo1 <> "" Then
                        If DataBaseM.GetCustomerBySerial(mySerNo1, pOutReason) Then
                            CustomerNm = GetDBFldFromRSIfThere(ODBCRSCustomer, "CustomerName", CustomerItemsFieldNmsAR, B3, DBTabNameCustomerItems, pOutReason)
                            ' The found name is written back into the record only when the
                            ' customer column exists in the file.
                            If gotFCustomer Then PutFldIfThere(CustomerNm, pgmFCustomer, 0)
                        End If
                    End If
                End If

                CustomerInactiveBol = False
                If DataBaseM.GetCustomerByName(CustomerNm, pOutReason) Then
                    t = GetDBFldFromRSIfThere(ODBCRSCustomer, "Active", CustomerFieldNmsAR, B3, "Customers", pOutReason)
                    ' A customer counts as inactive when Active is exactly "I", "0", "N" or "F".
                    ' Here the raw value is compared, so "No" is not treated as inactive, whereas
                    ' the check further down uses only the upper-cased first letter.
                    CustomerInactiveBol = If(t <> "I" AndAlso t <> "0" AndAlso t <> "N", t = "F", True)
                    If CustomerInactiveBol Then
                        WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & CustomerNm & vbTab & "Pass2 Skipping Inactivate customer " & CustomerNm, False, False)
                        GoTo NxtRec02
                    End If

                End If
                QBCommonBoth.CustomerNmFromBillingFile = QBCommonBoth.CustomerNm
                TheName = CustomerNm
                ' In print-audit files, a row whose name contains "Customer Total:" after position
                ' 1 is a summary row. The name after the label is kept and the row is skipped. For
                ' "XX Customer Total: Acme", IndexOf gives 3, e becomes 3+15+1=19, and Mid from 19
                ' gives " Acme", which trims to "Acme".
                If optFileTypePrintAudit.Checked Then
                    e = CustomerNm.IndexOf("Customer Total:")
                    If e > 1 Then
                        e += Len("Customer Total:") + 1
                        CustomerNm = Trim(Mid(CustomerNm, e))
                        GoTo NxtRec02
                    End If
                End If
                tNameRaw = CustomerNm
                ' A non-empty name in the sort key overrides the name read from the record.
                If Flds3(2) <> "" Then
                    CustomerNm = Flds3(2)
                End If

                ' On the last sorted row there is no next record, so nxtFlds becomes an empty
                ' array of the same size. Every look-ahead field then reads empty.
                If SortPtr + 1 >= cboSort.Items.Count Then
                    ReDim nxtFlds(UBound(Flds))
                Else
                    TheWorkStr = cboSort.Items(SortPtr + 1).ToString
                    RetArray = TheWorkStr.Split("^")
                    e = CInt(Val(RetArray(1)))
                    nxtFlds = RecsAR(e).Split(vbTab)
                End If
                If doingMergeFiles Then
                    If Not DoMergeRecords(pOutReason) Then
                        If retB = vbCancel Then GoTo GetOut
                    End If
                End If

                TheName = CustomerNm
                ' The customer index is looked up only when the name changes. The list is sorted,
                ' so consecutive rows for one customer reuse the previous lookup.
                If CustomerNm <> ProcessTheFilePass2Sorted_SaveCustomer Then
                    ThisCustomerNdx = qbCommon.GetCustomerNdx(CustomerNm, "", False, False, qbCommon.ThisCustomerRet, pOutReason)
                    ProcessTheFilePass2Sorted_SaveCustomer = CustomerNm
                End If

                WhereAT = "DTT -  Sort  111 cnt=" & cboSort.Items.Count & " ptr=" & SortPtr & " cust=" & CustomerNm
                ' Excluded names are compared in upper case, and only when the expense-names
                ' textbox is not empty.
                ThisCustomerNameExcluded = (txtCustomerExpenseNames.Text <> "") _
                    AndAlso Array.IndexOf(CustomerNamesExcludedUCAR, UCase(CustomerNm)) > -1
                'this allows us to ignore models that are on the Ignore model list
                GetFldIfThere(MySN, pgmFModel, True, 0, Nothing)
                ' Rows whose model is on the ignore list are skipped, but only when
                ' IgnoreModelsNdx shows that the list has entries.
                If MySN <> "" Then
                    If IgnoreModelsNdx > 0 Then
                        If IgnoreModelsAR.Contains(MySN) Then GoTo NxtRec02
                    End If
                End If
                GetFldIfThere(NxtCustomer, pgmFCustomer, False, 0, nxtFlds)
                nNameRaw = NxtCustomer
                NxtCustomerNamePPRaw = NxtCustomer
                ' With a database selected, the next row's customer is resolved as well, so a
                ' cancel during that lookup ends the pass.
                If Not optDBNone.Checked Then
                    tQBName = MyQBNameOrPPFromGetCustomer
                    nQBName = GetCustomer("", "", nxtFlds, "", "", 0, "", MySN, False, pOutReason)
                    If nQBName = "" Then
                        If retB = vbCancel Then
                            GoTo GetOut
                        End If
                    End If
                End If

                GetFldIfThere(SerNo, pgmFSerialNo, False, 0, Nothing)
                GetFldIfThere(NxtSerNo, pgmFSerialNo, False, 0, nxtFlds)

                Dim PrevMonth As String = ""
                Dim CurrentMonth As String = ""
                Dim PrevOtherChargeDesc As String = ""
                Dim OtherChargeDesc As String = ""
                GetFldIfThere(PrevMonth, pgmFInvoicePeriodEnd, False, 0, Nothing)
                GetFldIfThere(CurrentMonth, pgmFInvoicePeriodEnd, False, 0, nxtFlds)
                GetFldIfThere(OtherChargeDesc, pgmFOtherChargeDescription, False, 0, nxtFlds)
                GetFldIfThere(t, pgmFOtherChargeAmount, False, 0, nxtFlds)
                GetFldIfThere(PrevOtherChargeDesc, pgmFOtherChargeDescription, False, 0, Nothing)
                WhereAT = "DTT -  Sort  D2 cnt=" & cboSort.Items.Count & " ptr=" & SortPtr & " cust=" & CustomerNm
                Dim PrevOtherChargeAmt As String = ""
                GetFldIfThere(PrevOtherChargeAmt, pgmFOtherChargeAmount, False, 0, Nothing)
                WhereAT = "DTT -  Sort  D2B cnt=" & cboSort.Items.Count & " ptr=" & SortPtr & " cust=" & CustomerNm & " Other Charge Amt=" & PrevOtherChargeAmt & " f Other=" & t
                ' D2 holds this row's other-charge amount and is used only in the debug message
                ' below.
                D2 = Val(PrevOtherChargeAmt)

                ' A row that itself carries an other-charge description is not billed on its own.
                ' Its amount is read through nxtFlds while the row before it is processed.
                If PrevOtherChargeDesc <> "" Then
                    fnDebug("Skipping Other Charge Record " & CustomerNm & " " & TheSerialNo & " " & PrevOtherChargeDesc & " " & D2)
                    GoTo NxtRec02
                End If
                ' Pool balances are set up once, the first time they are found unset.
                If PoolInclAmtLeftAR Is Nothing Then
                    PoolResetForCustomerInvoice(-3, pOutReason)
                End If

                ' OtherChargeAmtDbl comes from the next row's amount. Both flags below need the
                ' next row to have the same serial and a different period end, and neither is set
                ' while merging files. A description on the next row makes it an other charge; no
                ' description makes it a renewal.
                OtherChargeAmtDbl = FixVal(t, False, True)
                ItIsOtherCharge = (SerNo = NxtSerNo _
                        AndAlso PrevMonth <> CurrentMonth _
                        AndAlso OtherChargeDesc <> "" _
                        AndAlso Not doingMergeFiles)
                ItIsRenewal = (SerNo = NxtSerNo _
                              AndAlso PrevMonth <> CurrentMonth _
                              AndAlso OtherChargeDesc = "" _
                              AndAlso Not doingMergeFiles)
                GetFldIfThere(TheManuf, pgmFMake, False, 0, Nothing)
                ' The previous row's serial and period end come from PrevFlds, which the
                ' end-of-row code sets to a copy of this row's fields.
                GetFldIfThere(PrevSerNo, pgmFSerialNo, False, 0, PrevFlds)
                GetFldIfThere(CurrentMonth, pgmFInvoicePeriodEnd, False, 0, PrevFlds)

                ItWasRenewalPreviously = (SerNo = PrevSerNo _
                          AndAlso PrevMonth <> CurrentMonth _
                          AndAlso Not doingMergeFiles)

                ItIsWasRenewal = ItIsRenewal OrElse ItWasRenewalPreviously

                Dim NumRenew As Integer = 0
                If ItIsRenewal Then
                    NumRenew = 1
                End If
                ' The body runs once for each sorted row.
                For RenewNdx As Integer = 0 To 0
                    WhereAT = "DTT -  Sort  Renewal cnt=" & cboSort.Items.Count & " ptr=" & SortPtr & " cust=" & CustomerNm & " ptr=" & RenewNdx
                    ' If no ship-to block can be built from the fields, it is blanked, so an
                    ' address from an earlier row is never reused.
                    If Not MakeAddrArrayFromFlds(Flds, CustomerShipToBlock, "", MySN) Then
                        CustomerShipToBlock = ""
                    End If

                    If Not MakeAddrArrayFromFlds(nxtFlds, NxtCustomerShipToBlock, "", MySN) Then
                        NxtCustomerShipToBlock = ""
                    End If
                    GetFldIfThere(t, pgmFDeviceTotal, False, 0, Nothing)
                    ' DtAmtAR is indexed by sorted position and DtAmt2AR by original record index,
                    ' so callers can reach the device total either way. DeviceTotalAmt adds the
                    ' value rounded to two places; for example, 10.256 adds 10.26.
                    DtAmtAR(SortPtr) = Val(t)
                    DtAmt2AR(MyNdx) = Val(t)
                    DeviceTotalAmt += Round(Val(t), 2)
                    ' DoEvents lets the Stop button be processed. A stop sets retB to vbCancel and
                    ' leaves with False.
                    CommonM.DoEvents()
                    If bStop Then
                        bStopIgnore = False
                        retB = vbCancel
                        lblMsg.Text = "User Cancelled (PTF001286)"
                        GoTo GetOut
                    End If

                    CustomerInactiveBol = False
                    CustomerDeviceInactiveBol = False   'if true then don't bill this customer device
                    ' Customer settings are loaded only when the file is not XPPS-like or a
                    ' customer name is present. Otherwise the row goes on to ProcessTheRecord with
                    ' the defaults reset above.
                    If FileIsNotXPPSLike OrElse CustomerNm <> "" Then
                        ' The checklist settings give the defaults, which the database values
                        ' further down may override.
                        CustomerIgnoreFileShipToBol = lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceIgnoreFileShipToEn)   'ignore shipto customer field in the billing file
                        CustomerShipToBillingBol = lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceShipToBillingEn)     'If true, then this customer requests that the Shipto Address be used on invoices
                        NxtCustomerQBName = NxtCustomer
                        If optDBNone.Checked Then
                        Else
                            ' If the lookup finds no name for the next customer, the raw name from
                            ' the file is kept.
                            NxtCustomerQBName = GetCustomer("", MySN, nxtFlds, "", "", 0, "", TheErrMsg, False, MySN)
                            If retB = vbCancel Then GoTo GetOut
                            If NxtCustomerQBName = "" Then
                                NxtCustomerQBName = NxtCustomer
                            End If
                            pOutReason &= Trim(" " & MySN)
                            MyQBNameOrPPFromGetCustomer = GetCustomer("", ExtractedSerNo, Nothing, "", "", 0, "", DBClassCustomer, False, pOutReason)
                            If MyQBNameOrPPFromGetCustomer = "" AndAlso retB = vbCancel Then
                                GoTo GetOut
                            End If
                            ' If no database name comes back but the file name is known, the file
                            ' name is used. Otherwise TheName takes the database result.
                            If MyQBNameOrPPFromGetCustomer = "" AndAlso TheName <> "" Then
                                MyQBNameOrPPFromGetCustomer = TheName
                            Else
                                TheName = MyQBNameOrPPFromGetCustomer
                            End If
                            ' When no customer can be found, the user is asked, unless the name is
                            ' excluded. Choosing to go on sends the row to ProcessTheRecord as
                            ' payables only.
                            If MyQBNameOrPPFromGetCustomer = "" Then
                                Msg = "Database record not found for " & CustomerNm & vbCrLf & "Serial no=" & ExtractedSerNo & vbCrLf & "Record#=" & ExcelStuffM.Row
                                If Not ThisCustomerNameExcluded Then
                                    DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7)
                                    If retB = vbCancel Then
                                        pOutReason = "User Cancelled (PTF001784)"
                                        lblMsg.Text = pOutReason
                                        GoTo GetOut
                                    End If

                                End If
                                pDOPayablesOnly = True
                                GoTo NxtRec01
                            End If

                            ' From here on, CustomerNm holds the database name rather than the
                            ' name in the file.
                            CustomerNm = MyQBNameOrPPFromGetCustomer     'Usage name (combined customer & job name from QB) or powerpoolID if PowerPooling

                            ' Covers both data paths: an ADODB recordset that is empty or at EOF,
                            ' or a DataTable with no matching row array.
                            If ODBCRSCustomer IsNot Nothing AndAlso (ODBCRSCustomer.EOF OrElse ODBCRSCustomer.RecordCount = 0) _
                               OrElse dtCustomers IsNot Nothing AndAlso drCustomersAR Is Nothing Then
                                Msg = "Could not find the database information for " & CustomerNm & vbCrLf & "Serial no=" & ExtractedSerNo & vbCrLf & "Record#=" & ExcelStuffM.Row
                                pOutReason = Msg
                                DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7)
                                If retB = vbCancel Then
                                    pOutReason = "User Cancelled (PTF001784A)"
                                    lblMsg.Text = pOutReason
                                    GoTo GetOut
                                End If

                                pDOPayablesOnly = True
                                GoTo NxtRec01
                            End If
                            Dim minValue As Object = Nothing
                            t = UCase(Strings.Left(GetDBFldFromRSIfThere(ODBCRSCustomer, "Active", CustomerFieldNmsAR, B3, "Customers", pOutReason), 1))
                            ' Only the upper-cased first letter of Active is tested, so "no" and
                            ' "N" both mark the customer inactive.
                            CustomerInactiveBol = If(t <> "I" AndAlso t <> "0" AndAlso t <> "N", t = "F", True)
                            If CustomerInactiveBol Then
                                WriteLog("INFO" & vbTab & vbTab & CustomerNm & vbTab & "Process the File Pass 2 Sorted Skipping Inactive customer " & CustomerNm, False, False)
                                ' An inactive customer skips the settings below but still reaches
                                ' ProcessTheRecord, with payables-only off.
                                pDOPayablesOnly = False
                                GoTo NxtRec01
                            End If
                            WhereAT = "PTF, XABD, B4 CI A "

                            MyFrequencyCIStr = ""
                            MyFrequencyCINo = 0
                            MyFrequencyCustStr = ""
                            MyFrequencyCustNo = 0
                            minValue = Nothing
                            MyFrequencyCustStr = ""

                            WhereAT = "DTT -  PV Check   cnt=" & cboSort.Items.Count & " ptr=" & SortPtr & " cust=" & CustomerNm
                            ' Per-customer settings are read only for program versions 7 and up.
                            If thisPV >= 7 Then
                                MyFrequencyCustStr = DBGetIfThere("Frequency", ODBCRSCustomer, drCustomersCurrent, "", True, False, True, pOutReason)
                                MyFrequencyCIStr = DBGetIfThere("Frequency", ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, pOutReason)
                                ' The device's frequency falls back to the customer's frequency
                                ' when it has none.
                                If MyFrequencyCIStr = "" Then MyFrequencyCIStr = MyFrequencyCustStr

                                WhereAT = "PTF, XABD, B4 CI A MV "
                                ' The billing interval in months is 6 for "S", 3 for "Q", 12 for
                                ' "A", and 1 for anything else, including empty.
                                CustomerFrequencyNo = 1
                                If MyFrequencyCIStr = "S" Then
                                    CustomerFrequencyNo = 6
                                ElseIf MyFrequencyCIStr = "Q" Then
                                    CustomerFrequencyNo = 3
                                ElseIf MyFrequencyCIStr = "A" Then
                                    CustomerFrequencyNo = 12
                                End If

                                minValue = Nothing
                                MyFrequencyCustStr = ""

                                WhereAT = "PTF, XABD, B4 CI A MV 222 "

                                If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceShipToBillingEn) Then CustomerShipToBillingBol = True      'If true, then this customer requests that the Shipto Address be used on invoices
                                t = ""
                                minValue = Nothing
                                minValue = GetDBFldFromRSIfThere(ODBCRSCustomer, "ShipToBilling", CustomerFieldNmsAR, B3, DBTabNameCustomers, pOutReason)
                                If Not IsDBNull(minValue) Then
                                    t = CType(minValue, String)
                                    t = UCase(Strings.Left(Trim(t), 1))
                                    ' ShipToBilling counts as true when its first letter is "T",
                                    ' "1" or "Y". When the field is null, the value set from the
                                    ' checklist is kept.
                                    CustomerShipToBillingBol = If(t <> "T" AndAlso t <> "1", t = "Y", True)
                                End If

                                WhereAT = "PTF, XABD, B4 CI A MV 333 "
                                Dim TheOneInvoicePerMachine As String = ""
                                TheOneInvoicePerMachine = GetDBFldFromRSIfThere(ODBCRSCustomer, "OneInvoicePerMachine", CustomerFieldNmsAR, B3, DBTabNameCustomers, pOutReason)
                                ' OneInvoicePerMachine is compared without trimming or
                                ' upper-casing, so only exactly "T", "1" or "Y" count as true.
                                Customer1InvoicesPerMachineBol = If(TheOneInvoicePerMachine <> "T" AndAlso TheOneInvoicePerMachine <> "1", TheOneInvoicePerMachine = "Y", True)
                                Dim TheFld As String = ""
                                TheFld = "PONum"
                                ' The device's PO number takes priority, and the customer's is
                                ' used when the device has none.
                                ThePONum = DBGetIfThere(TheFld, ODBCRSCustomerItems, drCustomerItemsCurrent, DBTabNameCustomerItems, True, False, True, pOutReason)
                                If ThePONum = "" Then
                                    ThePONum = DBGetIfThere(TheFld, ODBCRSCustomer, drCustomersCurrent, DBTabNameCustomers, True, False, True, pOutReason)
                                End If
                                TheFld = "Class"
                                DBClassCustomer = DBGetIfThere(TheFld, ODBCRSCustomer, drCustomersCurrent, DBTabNameCustomers, True, False, True, pOutReason)
                                TheFld = "ClassLineUsage"
                                ClassSalesLineUsage = DBGetIfThere(TheFld, ODBCRSCustomerItems, drCustomerItemsCurrent, DBTabNameCustomerItems, True, False, True, pOutReason)

                                ' The custom-field arrays are allocated once, with three slots
                                ' each, and are refilled for every customer.
                                If TheCFAR Is Nothing Then ReDim TheCFAR(2)

                                If TheCustCFAR Is Nothing Then
                                    ReDim TheCustCFAR(2)
                                End If
                                TheFld = "CustomerCustomField1"
                                TheCustCFAR(0) = DBGetIfThere(TheFld, ODBCRSCustomer, drCustomersCurrent, DBTabNameCustomers, True, False, True, pOutReason)
                                TheFld = "CustomerCustomField2"
                                TheCustCFAR(1) = DBGetIfThere(TheFld, ODBCRSCustomer, drCustomersCurrent, DBTabNameCustomers, True, False, True, pOutReason)
                                TheFld = "CustomerCustomField3"
                                TheCustCFAR(2) = DBGetIfThere(TheFld, ODBCRSCustomer, drCustomersCurrent, DBTabNameCustomers, True, False, True, pOutReason)

                                TheWorkStr = ""
                                minValue = Nothing
                                TheWorkStr = UCase(Strings.Left(GetDBFldFromRSIfThere(ODBCRSCustomerItems, "ShipToID", CustomerItemsFieldNmsAR, B3, "CustomerItems", pOutReason), 1))
                                ' The ship-to field in the file is ignored when the device's
                                ' ShipToID starts with "T", "1" or "Y", or when the checklist
                                ' option is ticked.
                                CustomerIgnoreFileShipToBol = If(TheWorkStr <> "T" AndAlso TheWorkStr <> "1" AndAlso TheWorkStr <> "Y", lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceIgnoreFileShipToEn), True)
                                If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceIgnoreFileShipToEn) Then CustomerIgnoreFileShipToBol = True      'ignore shipto customer field in the billing file
                                WhereAT = "PTF, XABD, afT CI A "
                                ' Device frequency billing is evaluated only when
                                ' OneInvoicePerMachine has a value and the gold frequency-billing
                                ' option is on.
                                If TheOneInvoicePerMachine <> "" Then
                                    WhereAT = "PTF, XABD, B4 Start Mo "
                                    Dim TheFrequencyInField As String = ""
                                    minValue = Nothing
                                    minValue = GetDBFldFromRSIfThere(ODBCRSCustomerItems, "ShipToID", CustomerItemsFieldNmsAR, B3, "CustomerItems", pOutReason)
                                    If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsFrequencyBillingEnabledGoldEn) Then
                                        If ODBCRSCustomerItems IsNot Nothing Then

                                            MyFrequencyCIStr = ""
                                            MyFrequencyCINo = 0
                                            MyFrequencyCustStr = ""
                                            MyFrequencyCustNo = 0

                                            t = ""
                                            minValue = Nothing
                                            minValue = ODBCRSCustomerItems.Fields("Active").Value
                                            If Not IsDBNull(minValue) Then t = Strings.Left(CType(minValue, String).ToUpper.Trim, 1)
                                            ' An inactive device uses the same letter test as the
                                            ' customer. The row is then processed as payables
                                            ' only.
                                            CustomerDeviceInactiveBol = If(t <> "I" AndAlso t <> "0" AndAlso t <> "N", t = "F", True)
                                            If CustomerDeviceInactiveBol Then
                                                fnDebug("Skipping Device, Customer=" & CustomerNm & " SerNo=" & MySerNo)
                                                pDOPayablesOnly = True
                                                GoTo NxtRec01
                                            End If
                                            MyFrequencyCIStr = DBGetIfThere("Frequency", ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, pOutReason)
                                            MyFrequencyCustStr = DBGetIfThere("Frequency", ODBCRSCustomer, drCustomersCurrent, "", True, False, True, pOutReason)
                                            If MyFrequencyCIStr = "" Then MyFrequencyCIStr = MyFrequencyCustStr
                                            CustomerFrequencyNo = 1
                                            ' The interval here is taken from the customer's
                                            ' frequency code, with the same mapping as above.
                                            If MyFrequencyCustStr = "S" Then
                                                CustomerFrequencyNo = 6
                                            ElseIf MyFrequencyCustStr = "Q" Then
                                                CustomerFrequencyNo = 3
                                            ElseIf MyFrequencyCustStr = "A" Then
                                                CustomerFrequencyNo = 12
                                            End If

                                            minValue = Nothing
                                            minValue = ODBCRSCustomerItems.Fields("StartMo").Value
                                            TheWorkStr = ""
                                            If Not IsDBNull(minValue) Then TheWorkStr = CType(minValue, String).ToUpper.Trim
                                            ' StartMo is taken from DBGetIfThere, which replaces
                                            ' the recordset value read just above.
                                            TheWorkStr = DBGetIfThere("StartMo", ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, pOutReason)
                                            If TheFrequencyInField <> TheWorkStr Then TheFrequencyInField = TheWorkStr
                                            ' A numeric StartMo is taken directly as the interval
                                            ' in months.
                                            If IsNumeric(TheFrequencyInField) Then
                                                CustomerFrequencyNo = CShort(Val(TheFrequencyInField))
                                            Else
                                                ' Otherwise StartMo is matched as a prefix of
                                                ' MonthsAR entries 1 to 12, and the first match is
                                                ' taken as the start month. An empty StartMo matches
                                                ' entry 1.
                                                For e = 1 To 12
                                                    If MonthsAR(e).ToUpper.StartsWith(TheFrequencyInField) Then
                                                        GetFldIfThere(TheWorkStr, pgmFMonth, False, 0, Nothing)
                                                        n = CInt(Val(TheWorkStr))   'start month number
                                                        ' FrequencyIsDue compares the start month e with the
                                                        ' row's month n over the interval. When billing is
                                                        ' not due, both the base and the usage lines are
                                                        ' marked not due.
                                                        CustomerBaseBillNOTDueBol = Not FrequencyIsDue(CShort(e), CShort(n), CustomerFrequencyNo, "")
                                                        CustomerFrequencyUsageNotDueBol = CustomerBaseBillNOTDueBol
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                        End If
                        WhereAT = "PTF, XABD, After it xx "

                        ' Line fields are cleared so that ProcessTheRecord does not pick up values
                        ' left from the previous row.
                        QtyStr = ""
                        PriceStr = ""
                        Desc = ""
                        QBCommonBoth.Item = ""
                        CostStr = ""
                        sMarkUP = ""
                        LineAmtStr = ""

                        CommonM.DoEvents()
                        If bStop Then
                            bStopIgnore = False
                            retB = vbCancel
                            GoTo GetOut
                        End If

' Every path that does not skip or cancel meets here, and the row is handed to ProcessTheRecord.
NxtRec01:
                        lblMsg.Text = "Doing import for sorted row=" & SortPtr & " out of " & cboSort.Items.Count & " original row=" & ExcelStuffM.Row + ExcelStuffM.RowStart & " " & CustomerNm & ", Trans Added=" & TheCountsAR(TrnsAddedEn)
                        lblMsg.Refresh()

                        WhereAT = "PTF, XABD, B4 PI yyyy " & lblMsg.Text

                        ' The parentheses pass a copy of pDOPayablesOnly, so ProcessTheRecord
                        ' cannot change the caller's flag. A failure shows a message and stops the
                        ' pass only if retB is vbCancel.
                        If Not ProcessTheRecord((pDOPayablesOnly), "") Then
                            lblMsg.Text = "Doing Import Failed on sorted row=" & SortPtr & " original row=" & (ExcelStuffM.Row + ExcelStuffM.RowStart) & " " & CustomerNm
                            If retB = vbCancel Then
                                GoTo GetOut
                            End If

                        End If
                    End If

                Next RenewNdx

' Skipped rows jump here, so the copy into PrevFlds and the refresh check still run for them.
NxtRec02:
ProcessNext:
                Dim ReRunRecWasDeleted As Boolean = False

                'this allows us to ignore models that are on the Ignore model list
                GetFldIfThere(MySN, pgmFModel, True, 0, Nothing)
                If MySN <> "" Then
                    If IgnoreModelsNdx > 0 Then
                        If IgnoreModelsAR.Contains(MySN) Then GoTo NextSort
                    End If
                End If
NextSort:
                If ReRunRecWasDeleted Then SortPtr += 1
                ' PrevFlds keeps this row for the next row's previous-renewal test.
                PrevFlds = VB6CopyArray(Flds)
                ' During long QuickBooks Online runs the connection is refreshed once the minutes
                ' since the last refresh exceed the configured maximum. If the refresh fails, the
                ' pass ends.
                If DoingQBOE AndAlso DateDiff(DateInterval.Minute, QBOLastRefreshDate, Now) > FormSettingsBase.nupOERefreshMax.Value Then
                    If Not TestIfRefreshRequired(False, "Prcess the file pass 2 sorted 2", 5, pOutReason) Then
                        pOutReason = "Unable to refresh connection to " & AccntAP & " reason=" & pOutReason
                        DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & vbTab & vbTab & pOutReason)
                        GoTo GetOut
                    End If

                End If
            Next SortPtr

            ' True is returned only when every sorted row has been visited. Each jump to GetOut
            ' leaves the result as False.
            ProcessTheFilePass2Sorted = True
        Catch ex As Exception
            ' The error number and message are saved in Ern and Erd. The message, plus any inner
            ' message, goes into pOutReason before the error is reported.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Process The File Pass 2 Sorted Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If

            Dim savStkTrace As String = Strings.Right(ex.StackTrace, 20)

            ' In testing mode, execution breaks into the debugger before the error is reported.
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason)
        End Try
' Every exit passes through here, so an open spreadsheet is closed and the result and reason are
' logged.
GetOut:
        If DoingXLS Then closeSS()
        CommonM.fnDebug("Process The File Pass 2 Sorted Exit " & ProcessTheFilePass2Sorted & " " & ExcelStuffM.Row & lblMsg.Text & " Reason=" & pOutReason)
    End Function

End Class
