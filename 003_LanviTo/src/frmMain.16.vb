' Imports one or more selected input files in two passes and posts the result to the accounting
' system as a single bill or check, through either the desktop QBFC request set or the online
' Intuit IPP objects, as chosen by DoingQBOE. For each selected file, ProcessTheFile opens the
' file, detects its type, runs pass 1 (ProcessTheFileRowsPass1) to collect rows into local arrays
' and the cboSort list, then marks the file as done. After every file has been read, it reports
' name and validity problems and runs pass 2 (ProcessTheFilePass2Sorted) over the collected rows.
' It then submits the purchase request and records the new transaction in the form-level "done"
' arrays. State is shared with the rest of frmMain through fields such as retB, bStop,
' DeviceTotalAmt, TheCountsAR and the TxnDone arrays, and every exit goes through the GetOut
' cleanup.
Option Strict Off
Option Explicit On

Imports System.Math
Imports Interop.QBFC16
Imports Intuit.Ipp.Data

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Returns True only when pass 2 finishes, unless the external-file close step later replaces
    ''' that result. pOutReason carries the failure or status text back to the caller, and pEOF is
    ''' set True only after the purchase has been submitted.
    ''' </summary>
    Private Function ProcessTheFile(Optional ByRef pEOF As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim s As String
        Dim FirstRowCol As String
        Dim FirstRowRec As String
        Dim NameMsg As String
        Dim MyQBNameOrPP As String
        Dim myPPName As String
        Dim MySerNo As String = ""
        Dim ar1 As String() = Nothing
        Dim ar2 As String() = Nothing
        Dim v2 As String
        Dim myndx As Integer = -34
        Dim ndxx As Integer
        Dim Ndx As Integer
        Dim LTxnID As String = ""
        Dim LTxnObject As Object = Nothing

        ' Any runtime error jumps to ErrorHandler, which either resumes at the next line or jumps
        ' to GetOut, so the cleanup still runs.
        On Error GoTo ErrorHandler
        Dim LMsg As String
        Dim DTS As String = Nothing
        Dim bol As Boolean
        Dim DtPreDblAR() As Double
        Dim DeviceTotalAmtAR() As Double
        Dim DeviceTotal1StAmtAR() As Double
        Dim PrevRowNumber As Integer
        Dim Pass2Num1 As Short
        Dim Pass2Str1 As String
        Dim Pass2Num2 As Short
        Dim Pass2Str2 As String

#Disable Warning IDE0059 ' Unnecessary assignment of a value
        ' The result starts as False, so every early GoTo GetOut reports failure without setting
        ' it again.
        ProcessTheFile = False
#Enable Warning IDE0059 ' Unnecessary assignment of a value

        pOutReason = ""
        DTS = "Process The File Entered "

        CommonM.fnDebug(DTS, 5, False, True, True, False)
        ' Pass 2 adds into DeviceTotalAmt and DeviceTotal1StAmt and later compares them, so both
        ' totals must start at zero before any file is read.
        DeviceTotalAmt = 0.0#
        DeviceTotal1StAmt = 0.0#
        BillAdd = Nothing
        CheckAdd = Nothing

        ' The counters are re-created on each run; TrnsAddedEn, TCErrCntEn and TCWarnCntEn are
        ' later read to build the final status.
        ReDim CommonM.TheCountsAR(TheCntMaxEn)
        ReDim TheTransAmtsARNotUsed(TheTransAmtsMaxEn)

        ReDim TheServAmtsDblAR(10)
        ReDim TheServInclQtyAR(10)
        ReDim TheServOverQtyAR(10)
        ReDim TheServQtyAR(10)
        ' The done arrays are allocated only on the first call, so they keep entries across runs;
        ' the extra 200 slots are headroom, and the arrays grow by 10 further down when TxnDoneNdx
        ' passes the upper bound.
        If TxnIDDoneAR Is Nothing Then
            ReDim TxnIDDoneAR(TxnDoneNdx + 200)
            ReDim TxnRefNoDoneAR(TxnDoneNdx + 200)
            ReDim TxnTypeDoneAR(TxnDoneNdx + 200)
            TxnDoneObjectListOf = New List(Of Object)
        End If
        ThePeriodBeginSavedStr = ""
        ThePeriodEndSavedStr = ""
        ' Only the desktop path holds a request set to clear; the online path builds its own
        ' objects.
        If Not DoingQBOE Then
            RequestMsgSet.ClearRequests()
        End If
        FileFrequencyReadingsBySerial.Clear()
        HaveSomeLinesBol = False
        ' The excluded customer names are kept twice, split on ";": once as typed and once
        ' upper-cased for case-insensitive matching. For example, "Acme;bob" gives {"Acme","bob"}
        ' and {"ACME","BOB"}.
        CustomerNamesExcludedAR = Split(txtCustomerExpenseNames.Text, ";")
        CustomerNamesExcludedUCAR = Split(UCase(txtCustomerExpenseNames.Text), ";")
        SkipSPLs = False

        FirstRowCol = ""
        NameMsg = ""
        FirstRowRec = ""
        MyQBNameOrPP = ""
        myPPName = ""

        ' These arrays are sized before any file is opened and then grown for each file. For
        ' example, with lUsedRows at 100 the first size is 101 slots; a file with lUsedRows of 50
        ' then raises the upper bound to 50 + 101 = 151.
        ReDim DtPreDblAR(lUsedRows)
        ReDim ar1(lUsedRows)
        ReDim ar2(lUsedRows)

        cboSort.Items.Clear()

        ' Pass 1 runs over every selected file before pass 2 starts, so the rows from all files
        ' are combined into one purchase.
        For Each idx As Integer In filInput.SelectedIndices
            bol = False

            InputFN = filInput.Items(idx)
            InputFFn = SlashAdd(filInput.Path) & filInput.Items(idx)
            GetPathData(InputFFn, "", "", FExt, "") : FExt = LCase(FExt) ' each file's own type (folder monitoring comes without DoTheFile)
            CommonM.Fn = InputFN
            lblMsg.Text = "Doing file " & InputFFn
            lblMsg.Refresh()

            ' If any file fails to open, the whole run ends, not just that file.
            If Not DoTheFileOpen(InputFFn, Ndx, pOutReason) Then
                GoTo GetOut
            End If

            ' A failed type check only ends the run when the user chose Cancel; otherwise this
            ' file is still read.
            If Not DetermineFileType(pOutReason) Then
                If retB = vbCancel Then
                    CommonM.bStop = True
                    GoTo GetOut
                End If
            End If

            ReDim Preserve DtPreDblAR(lUsedRows + DtPreDblAR.Length)
            ReDim Preserve ar1(lUsedRows + ar1.Length)
            ReDim Preserve ar2(lUsedRows + ar2.Length)

            lblMsg.Text = "Reading Input records for file " & InputFN
            lblMsg.Refresh()

            CustomerInactiveBol = False
            CustomerDeviceInactiveBol = False
            CustomerBaseBillNOTDueBol = False
            ' Settings option 21, together with thisPV of at least 8, loads the pool table before
            ' the rows are read; if the table cannot be loaded, the run ends.
            If lstOptSettingsInvoice.GetItemChecked(21) AndAlso thisPV >= 8 Then
                If Not PoolBuildArrays(pOutReason) Then
                    pOutReason = "Unable to get pool table " & pOutReason
                    DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason,
                                         "Click YES to continue, NO to terminate", MsgBoxStyle.Critical,
                                         -4, False, False, True, False)
                    GoTo GetOut
                Else
                    lblMsg.Text = "Pools table obtained count=" & PoolNdx
                    lblMsg.Refresh()
                End If
            End If

            ' Pass 1 sets bol, fills DtPreDblAR and ar1, advances ndxx and adds items to cboSort.
            ' bol is reset for each file, so only the last selected file's result decides the
            ' check after the loop. Any failure ends the run, whatever retB holds.
            If Not ProcessTheFileRowsPass1(bol, DtPreDblAR, myndx, ndxx, myPPName, MyQBNameOrPP, MySerNo, ar1, NameMsg, pOutReason) Then
                Ndx = Ndx
                If retB = vbCancel Then
                    GoTo GetOut
                Else
                    GoTo GetOut
                End If
            End If

            ' Each file is marked done, and the done list is pruned using the day count in
            ' cboFileNameDoneDays. A failure in either step only stops the run when retB is
            ' Cancel.
            If Not FileNameMarkDone(InputFFn, "OK", lblMsg.Text, QBCompanyName, pOutReason) Then
                If retB = vbCancel Then
                    GoTo GetOut
                End If
            End If
            If Not WriteDoneArray(Date.MinValue, "OLD", CInt(Val(FormSettingsBase.cboFileNameDoneDays.Text)), pOutReason) Then
                If retB = vbCancel Then
                    GoTo GetOut
                End If
            End If

            'ready for next file pass1
        Next
        ' PrevFlds is sized to match Flds from the last file read.
        ReDim PrevFlds(Flds.Length - 1)
        WhereAT = "DTT - After Next Row  " & Row
        If Not bol Then
            pOutReason = "'Invoice Number' not found in column A in the Billing file " & " " & "- this is probably due to the wrong file selected on the General tab it has been modified incorrectly " & vbCrLf & vbCrLf & "File=" & CType(filInput, ListBox).Text
            lblMsg.Text = pOutReason
            DoErrorsNoReturn(lblMsg.Text, "ERROR" & vbTab & vbTab & vbTab & lblMsg.Text,
                                 "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo,
                                 7, True, False, True, False)
            GoTo GetOut
        End If

        cboSort.Refresh()

        NxtCustomer = ""
        NxtCustomerShipToBlock = ""
        nNameRaw = ""
        NxtCustomerQBName = ""
        NxtCustomerNameDBRaw = ""

        ' The input stream is closed before pass 2. The Nothing check lets GetOut safely run the
        ' same close again.
        If Not InputTextStream Is Nothing Then
            InputTextStream.Close()
            InputTextStream = Nothing
        End If

        LMsg = "Process The File " & "Record count=" & cboSort.Items.Count & " row=" & Row & " myndx=" & ndxx
        CommonM.fnDebug(LMsg, 5, False, True, True, False)
        CommonM.Msg = ""

        ' ar1 and ar2 are trimmed to the ndxx rows that pass 1 kept. For example, ndxx = 40 gives
        ' an upper bound of 39, and ndxx = 0 leaves empty arrays.
        ReDim Preserve ar1(ndxx - 1)
        ReDim Preserve ar2(ndxx - 1)
        WhereAT = "DTT - After Recs AR  " & Row
        If NameMsg <> "" Then
            CommonM.Msg = "The Following names were not found in " & AccntAP & vbCrLf & "Input Name, QB Name, Ser#" & vbCrLf & NameMsg & vbCrLf & vbCrLf
            v2 = CommonM.Msg
            ' Only the dialog text is cut to 600 characters; the log text passed alongside it
            ' keeps the full list of names.
            If Len(v2) > 600 Then
                v2 = Strings.Left(v2, 600) & vbCrLf & "   ******* Truncated ********** "
            End If
            DoErrorsNoReturnCancel(v2, "WARNING" & vbTab & CommonM.Msg,
                                   "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo,
                                   7, False, False, True)
            If retB = vbCancel Then
                GoTo GetOut
            End If
        End If
        If FirstRowCol <> "" Then
            CommonM.Msg = "The Following values were not valid " & vbCrLf & FirstRowCol & vbCrLf & vbCrLf
            DoErrorsNoReturnCancel(CommonM.Msg, "ERROR" & vbTab & CommonM.Msg,
                                  "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo,
                                   7, False, False, True)
            If retB = vbCancel Then
                GoTo GetOut
            End If
        Else
            If FirstRowRec <> "" Then
                CommonM.Msg = "The Following are not supportted " & vbCrLf & FirstRowRec & vbCrLf & vbCrLf
                DoErrorsNoReturnCancel(CommonM.Msg, "WARNING" & vbTab & CommonM.Msg,
                                  "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo,
                                   7, False, False, True)

                If retB = vbCancel Then
                    GoTo GetOut
                End If
            End If

            lblMsg.Text = "Starting Input Insertion into " & AccntAP & " records to do =" & Format(ndxx, "#,###,##0")
            lblMsg.Refresh()
            ' When the stop-after-pass-1 option is checked, the user is asked to confirm before
            ' pass 2, and No or Cancel ends the run. Otherwise the end of pass 1 is only logged.
            If FirstRowRec = "" AndAlso chkStopAfterPass1.Checked Then
                CommonM.Msg = "Pass1 (Edit check) complete Continue to pass 2 to create invoices?"
                DoErrorsNoReturn(CommonM.Msg, "INFO" & vbTab & vbTab & vbTab & CommonM.Msg,
                                       "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel,
                                       7, False, False, True, False)
                If retB = vbNo OrElse retB = vbCancel Then
                    lblMsg.Text = "Pass 2 cancelled"
                    CommonM.fnDebug(CommonM.Msg & " " & lblMsg.Text, 5, False, True, True, False)
                    GoTo GetOut
                End If
            Else
                lblMsg.Text = "Pass1 (Edit check) complete Continuing to pass 2"
                lblMsg.Refresh()
                WriteLog("INFO" & vbTab & vbTab & vbTab & lblMsg.Text, False, False, "", "", "", "", "", "")
            End If
            Pass2Num1 = 0
            Pass2Str1 = ""
            Pass2Num2 = 0
            Pass2Str2 = ""
            CustomerFrequencyNo = 0
            DeviceTotalAmt = 0.0#
            ' The per-device totals are sized from the cboSort item count that pass 1 built, which
            ' leaves one extra slot at the end.
            ReDim DeviceTotalAmtAR(cboSort.Items.Count)
            ReDim DeviceTotal1StAmtAR(cboSort.Items.Count)
            DoPayablesOnly = False
            PrevRowNumber = 0

            DoEvents()

            ' DoEvents lets a pending stop click run first. If a stop was requested, pass 2 is
            ' skipped and retB is set to Cancel, so GetOut marks the file as stopped.
            If bStop Then
                bStopIgnore = False
                CommonM.retB = vbCancel
            Else

                If Not ProcessTheFilePass2Sorted(PrevRowNumber, ndxx, DoPayablesOnly, DeviceTotalAmtAR, DeviceTotal1StAmtAR, Pass2Num1, Pass2Str1, Pass2Str2, Pass2Num2, ar1, MyQBNameOrPP, MySerNo, pOutReason) Then
                    GoTo GetOut
                End If

                ' When the two pass-2 totals differ by more than 0.01 (for example 100.00 against
                ' 99.98), this block sums each array into D1, D2 and D5 and looks for pre-totals
                ' that match no device total. Each loop stops at UBound - 1, so the last slot is
                ' not summed, and GotCust simply moves on to the next x.
                D = DeviceTotalAmt - DeviceTotal1StAmt
                If Abs(D) > 0.01 Then
                    Ndx = Ndx
                    D1 = 0
                    For x As Integer = 0 To UBound(DeviceTotalAmtAR) - 1
                        D1 = D1 + DeviceTotalAmtAR(x)
                    Next
                    D2 = 0
                    For x As Integer = 0 To UBound(DeviceTotal1StAmtAR) - 1
                        D2 = D2 + DeviceTotal1StAmtAR(x)
                    Next
                    Ndx = Ndx
                    D5 = 0
                    For x As Integer = 0 To UBound(DtPreDblAR) - 1
                        D5 = D5 + DtPreDblAR(x)
                    Next
                    Ndx = Ndx
                    For x As Integer = 0 To UBound(DtPreDblAR) - 1
                        For y As Integer = 0 To UBound(DeviceTotalAmtAR) - 1
                            If DtPreDblAR(x) = DeviceTotalAmtAR(y) Then
                                GoTo GotCust
                            End If
                        Next
                        If DtPreDblAR(x) <> 0 Then
                            Ndx = Ndx
                        End If
GotCust:
                    Next
                    Ndx = Ndx
                End If

                ' PrevRowNumber, as left by pass 2, becomes the row where transaction adding
                ' starts.
                Row = PrevRowNumber           'figure out where to start for adding transactions

                ' A purchase is only sent when a purchase type is chosen. On the desktop path it
                ' is also only sent when the request XML is longer than MinReqSize.
                If Not optPurchaseNeither.Checked AndAlso (DoingQBOE OrElse (Not DoingQBOE AndAlso Len(RequestMsgSetPurchase.ToXMLString) > MinReqSize)) Then
                    If OptBill.Checked Then
                        qbCommon.QBTag = "Bill"
                    Else
                        qbCommon.QBTag = "Check"
                    End If
                    ' If the submit fails, only the status is shown: nothing is recorded, and the
                    ' run still completes and returns True.
                    If Not qbDoRequest(QBTag, False, RequestMsgSetPurchase, ResponseMsgSetPurchase, True, True, Nothing, False, Nothing, LTxnID, Nothing, False, LTxnObject, pOutReason) Then
                        Ndx = Ndx
                        lblMsg.Text = StatusMessage
                        lblMsg.Refresh()
                    Else
                        CommonM.TheCountsAR(TrnsAddedEn) += 1
                        DoWriteLog(If(DoingQBOE, VendorName, ""), "", "", "", "TRNS", "", LTxnObject,
                                   "Added")
                        ' The done arrays grow in steps of 10 so that the new entry at TxnDoneNdx
                        ' always fits.
                        If TxnDoneNdx > UBound(TxnIDDoneAR) Then
                            ReDim Preserve TxnIDDoneAR(TxnDoneNdx + 10)
                            ReDim Preserve TxnRefNoDoneAR(TxnDoneNdx + 10)
                            ReDim Preserve TxnTypeDoneAR(TxnDoneNdx + 10)
                        End If
                        TxnIDDoneAR(TxnDoneNdx) = LTxnID
                        D = 0
                        ' The transaction's ID, reference number and amount come from LTxnObject
                        ' on the online path and from the response detail on the desktop path.
                        ' Bills use AmountDue on the desktop path, and TotalAmt otherwise.
                        If QBTag = "Bill" Then
                            If DoingQBOE Then
                                TxnTypeDoneAR(TxnDoneNdx) = TxnTypeEnum.Bill
                                BillRetV3 = CType(LTxnObject, Bill)
                                TxnDoneObjectListOf.Add(BillRetV3)
                                TxnIDDoneAR(TxnDoneNdx) = BillRetV3.Id
                                TxnRefNoDoneAR(TxnDoneNdx) = BillRetV3.DocNumber
                                D = Convert.ToDouble(BillRetV3.TotalAmt)
                            Else
                                TxnTypeDoneAR(TxnDoneNdx) = qbCommonQBOV3.ENTxnDelType.tdtBill
                                BillRet = CType(qbCommon.Response.Detail, IBillRet)
                                TxnDoneObjectListOf.Add(BillRet)
                                TxnIDDoneAR(TxnDoneNdx) = BillRet.TxnID.GetValue
                                QBGetVal(BillRet.RefNumber, TxnRefNoDoneAR(TxnDoneNdx), False, False, False)
                                D = BillRet.AmountDue.GetValue
                            End If
                        ElseIf QBTag = "Check" Then
                            If Not DoingQBOE Then
                                TxnTypeDoneAR(TxnDoneNdx) = qbCommonQBOV3.ENTxnDelType.tdtCheck
                                CheckRet = CType(qbCommon.Response.Detail, ICheckRet)
                                TxnDoneObjectListOf.Add(CheckRet)
                                TxnIDDoneAR(TxnDoneNdx) = CheckRet.TxnID.GetValue
                                QBGetVal(CheckRet.RefNumber, TxnRefNoDoneAR(TxnDoneNdx), False, False, False)
                                D = CheckRet.Amount.GetValue
                            Else
                                TxnTypeDoneAR(TxnDoneNdx) = TxnTypeEnum.Check
                                CheckRetV3 = CType(LTxnObject, Purchase)
                                TxnDoneObjectListOf.Add(CheckRetV3)
                                TxnIDDoneAR(TxnDoneNdx) = CheckRetV3.Id
                                TxnRefNoDoneAR(TxnDoneNdx) = CheckRetV3.DocNumber
                                D = Convert.ToDouble(CheckRetV3.TotalAmt)
                            End If
                            ' Only checks are compared with the device total, rounded to cents,
                            ' and a threshold of 0 turns the warning off. For example, a check of
                            ' 250.00 against a device total of 249.50 with a threshold of 0.25
                            ' gives D2 = 0.50, which triggers the warning.
                            D2 = Round(D - DeviceTotalAmt, 2)
                            D3 = Val(txtPayableDiffThreshAmt.Text)
                            If Abs(D2) >= D3 And D3 <> 0 Then
                                lblMsg.Text = "Payment Amount not same as device totals Difference=" & Format(D2, "#,##0.00") & " Device totals = " & Format(DeviceTotalAmt, "#,##0.00") & " QB Transaction total = " & Format(D, "#,##0.00")
                                WriteLog(lblMsg.Text, False, False, "", "", "", "", "", "")
                                DoErrorsNoReturn(lblMsg.Text, "WARNING" & vbTab & lblMsg.Text,
                                                  "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo,
                                                  -33, False, False, True, False)
                            End If
                        End If
                        ' The index only advances after a successful add, so a failed submit
                        ' leaves no gap in the done arrays.
                        TxnDoneNdx = TxnDoneNdx + 1
                    End If
                End If

                pEOF = True
                bEOF = True

                lblMsg.Text = "Import Complete Transactions added=" & Format(CommonM.TheCountsAR(TrnsAddedEn), "#,###,##0")
                lblMsg.Refresh()
                WriteLog(lblMsg.Text, False, False, "", "", "", "", "", "")
                ' In the status, cancel or stop takes priority over errors, and errors take
                ' priority over warnings.
                s = "OK"
                If retB = vbCancel OrElse bStop Then
                    s = "Canceled/stopped"
                ElseIf TheCountsAR(TCErrCntEn) > 0 Then
                    s = "Had Errors"
                ElseIf TheCountsAR(TCWarnCntEn) > 0 Then
                    s = "Had Warnings"
                End If

                ProcessTheFile = True
                ' When external file writing is enabled, the result of the close call replaces
                ' True, and LTxnID is appended to the reason text.
                If thisPV >= 8 AndAlso chkExternalFileWrite.Checked Then
                    ProcessTheFile = ExternalPopulateSub("Close", Nothing, Nothing, Nothing, Nothing, False, False, False, False, False, True, True, LTxnID)
                    pOutReason = pOutReason & " " & LTxnID
                End If
            End If
        End If
' GetOut is reached on success, on every early exit and from the error handler, so the stream is
' closed on every path.
GetOut:
        If Not InputTextStream Is Nothing Then
            InputTextStream.Close()
            InputTextStream = Nothing
        End If
        ' A stop, or a cancel while a file name is set, marks the file Pth & Fn as
        ' "Stopped/Canceled" and prunes the done list. A cancel in either step skips the rest.
        If bStop OrElse (retB = vbCancel AndAlso CommonM.Fn <> "") Then
            s = "Stopped/Canceled"
            If Not FileNameMarkDone(Pth & Fn, s, lblMsg.Text, QBCompanyName, pOutReason) Then
                If retB = vbCancel Then
                    GoTo GetOutMarked
                End If
            End If
            If Not WriteDoneArray(Date.MinValue, "OLD", CInt(Val(FormSettingsBase.cboFileNameDoneDays.Text)), pOutReason) Then
                If retB = vbCancel Then
                    GoTo GetOutMarked
                End If
            End If
        End If
GetOutMarked:
        ' The online purchase lines are cleared so that the next run does not resend them.
        If DoingQBOE AndAlso Not IPPLinePurchaseAR Is Nothing Then
            IPPLinePurchaseAR.Clear()
        End If

        If DoingXLS Then
            closeSS()
        End If
        DTS = "Process The File exit " & ProcessTheFile & " " & Row & lblMsg.Text & " Reason=" & pOutReason
        CommonM.fnDebug(DTS, 5, False, True, True, False)
        Exit Function

' Under MyTesting, error 3265 is skipped; any other error breaks into the debugger and then
' retries the failing line.
ErrorHandler:
        WhereAT &= " ErrX"
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
        Ern = Err.Number
        Erd = Err.Description
        CommonM.Msg = "Process the file err=" & Ern & " " & Erd
        If MyTesting Then
            If Ern = 3265 Then
                Resume Next
            End If

            Stop
            Resume
        End If

        If Ern = 3265 And Erd.Contains("Item cannot ") Then
            'Key not found, that's ok, just a heading or title row on the upload file like the summary of totals at the bottom
            CommonM.fnDebug(CommonM.Msg, 5, False, True, True, False)
            Resume Next
        End If

        ' For error numbers 71 through 79, the range holding VB's disk, file and path errors, the
        ' current file name is added to the message.
        If Ern > 70 And Ern < 80 Then
            CommonM.Msg = CommonM.Msg & " " & TheFFN
        End If

        CommonM.fnDebug(CommonM.Msg, 5, False, True, True, False)
        DoErrorsNoReturn(CommonM.Msg, "INFO" & vbTab & vbTab & vbTab & CommonM.Msg & " " & WhereAT,
                                       "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo,
                                       7, False, False, True, False)

        ' Resume GetOut clears the error and runs the cleanup; the result stays False unless it
        ' was already set True before the error.
        Resume GetOut
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    End Function

End Class
