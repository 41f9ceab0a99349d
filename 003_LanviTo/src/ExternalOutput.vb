''' <summary>
''' Builds a tab-separated invoice export file from QBFC invoice, customer and line objects, and can
''' then start an external program on that file. ExternalPopulateSub is the entry point. Each device
''' or service call turns module-level globals, the customer and the line into one row in ExtFlds
''' and parks it in the HoldRecsAR buffer. A call carrying a returned invoice makes the first held
''' row an H record and appends per-service O rows; ExternalDeviceEndProcessing and
''' ExternalInvoiceEndProcessing then spread shared device and invoice values across the rows, and
''' ExternalWriteFromHoldRecs writes them to a file kept open across calls. DoLaunchExternPgm passes
''' the current file name to a configured program and advances the file counter,
''' IsEligibleForExternalByCF gates customers by a custom field, and every column is reached through
''' the Ptr enum via ExtPtrsAR.
''' </summary>
Module ExternalOutput
    ''' <summary>
    ''' Column names in Ptr enum order, from TypeID at index 0 to PoolName at 96; the writer emits
    ''' this list with commas turned into tabs as the first line of each file, so renaming an entry
    ''' renames a column without moving any data.
    ''' </summary>
    Private Const Hdr As String = "TypeID,TxnId,CustId,Date,RefNo,AccntNo,Terms,DueDate,Amt,Bal,Class,Contract,Contact,ContractAmt,PO,ContrStartDT,ContrEndDT,TotalBaseAmt,TotalOverAmt,TotalLeaseAmt,TotalAmt,CustName,CustAttn,CustAddr1,CustAddr2,CustAddr3,CustAddr4,CustCity,CustSt,CustZip,CustSName,CustSAttn,CustSAddr1,CustSAddr2,CustSAddr3,CustSAddr4,CustSCity,CustSSt,CustSZip,CustEmail,Manuf,Model,DevNum,Ser,BaseAmt,Lease,LocID,LocAddr,LocCity,LocState,LocZip,Serv,beg,end,Credits,ServAllowQty,ServOverQty,ServQty,Price,ServOverAmt,ServAmt,Item,Qty,Desc,LineClass,ServiceDate,DevQty,DevOverQty,DevAllowQty,DevAmt,DevAllowAmt,DevOverAmt,TotalQty,TotalAllowQty,TotalOverQty,LineAmt,SubTotAmt,TaxAmt,PerStartDT,PerEndDT,CompName,CompAddr1,CompAddr2,CompAddr3,CompAddr4,CompAddr5,CompCity,CompState,CompZip,CompCountry,CompPhone,CompEmail,CompFax,CompWeb,CompTaxId,Template,PoolName"
    Private HdrAR As String() = Split(Hdr, ",")
    ''' <summary>
    ''' Base file name; its single dot is the anchor every Replace below uses to splice text in
    ''' front of the extension.
    ''' </summary>
    Public Const ExternalOutputFnCon As String = "LorveTorLanviTo.tdt"
    ''' <summary>
    ''' Inserting an asterisk before the extension gives a wildcard pattern matching every
    ''' timestamped, numbered file built from the base name.
    ''' </summary>
    Public ExternalOutputFn As String = Replace(ExternalOutputFnCon, ".", "*.")
    ''' <summary>
    ''' Full path of the file most recently opened by the writer; set only when a new file is
    ''' opened, and passed to the launched program.
    ''' </summary>
    Public ExternalOutputFFn As String = ""
    ''' <summary>
    ''' Timestamp used in the last opened file name, in yyyyMMdd_HHmmss form.
    ''' </summary>
    Public modFileDateTime As String = ""
    ''' <summary>
    ''' Maps each Ptr value to a column index in ExtFlds; filled as an identity map, so every column
    ''' position equals its enum value.
    ''' </summary>
    Private ExtPtrsAR As Integer()
    ''' <summary>
    ''' Field array of the row being built; it persists between calls and is reset only by the clear
    ''' options, so any column a call does not set keeps the previous row's value.
    ''' </summary>
    Private ExtFlds As String() = Nothing
    ''' <summary>
    ''' Buffer of tab-joined rows waiting to be written, one element per row, grown in steps of 100
    ''' slots.
    ''' </summary>
    Private HoldRecsAR As String() = Nothing
    ''' <summary>
    ''' Next free slot in HoldRecsAR, which is also the number of rows to write.
    ''' </summary>
    Private HoldRecsNdx As Integer
    ''' <summary>
    ''' Four-digit suffix for the next file name; only DoLaunchExternPgm advances it.
    ''' </summary>
    Public ExternalOutputFileCnt As Integer
    Private tSar As String() = Nothing

    ''' <summary>
    ''' Writes the held rows to the open export file, opening a new one first when none is open, and
    ''' optionally closes it; pCloseOnly skips the writing and only closes. Returns True on success,
    ''' and False when the export box is unchecked or an error occurred, with the reason in
    ''' pOutReason.
    ''' </summary>
    Private Function ExternalWriteFromHoldRecs(Optional ByVal pClose As Boolean = False, Optional ByVal pCloseOnly As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim GoodIn As Boolean
        Dim J As Integer
        Dim st As String = ""
        Dim s1 As String = ""
        ' Static, so the open writer survives between calls; setting it back to Nothing is what
        ' makes the next call start a new file.
        Static TextWriter As System.IO.TextWriter

        On Error GoTo ErrorHandler
        If FormMain.chkExternalFileWrite.Checked = False Then
            pOutReason = "Not enabled "
            GoTo L0
        End If
        ' With no writer open, even a close-only call creates a new file holding just the header
        ' before closing it.
        If ExternalOutputFFn = "" Or TextWriter Is Nothing Then
            modFileDateTime = Format(Now, "yyyyMMdd_HHmmss")
            ' Splices the timestamp before the extension, giving LorveTorLanviTo_<stamp>.tdt; the
            ' stamp has no dot, so the next Replace still finds only the extension dot.
            ExternalOutputFFn = Replace(ExternalOutputFnCon, ".", "_" & modFileDateTime & ".")
            ' Adds the zero-padded counter before the extension, e.g. counter 3 gives
            ' ..._<stamp>_0003.tdt; the folder text is prepended as is, so it must already end
            ' with a path separator.
            ExternalOutputFFn = FormMain.lblExternFileFolder.Text & Replace(ExternalOutputFFn, ".", "_" & Format(ExternalOutputFileCnt, "0000") & ".")
            ' Passing False for append means an existing file with the same name is overwritten.
            TextWriter = New System.IO.StreamWriter(ExternalOutputFFn, False)
            TextWriter.WriteLine(Replace(Hdr, ",", vbTab))
        End If

        ' Concatenating all elements is a quick test that at least one held row is non-empty.
        st = Join(HoldRecsAR, "")
        If pCloseOnly = False Then
            If st <> "" Then
                ' Only slots below HoldRecsNdx are written and blank ones are skipped, so spare
                ' buffer capacity never reaches the file.
                For J = 0 To HoldRecsNdx - 1
                    If HoldRecsAR(J) <> "" Then
                        TextWriter.WriteLine(HoldRecsAR(J))
                    End If
                Next
            End If
        End If
        If pClose Or pCloseOnly Then
            If TextWriter Is Nothing = False Then
                ' Flushing before closing pushes buffered lines out; the file is complete on disk
                ' only after this close.
                TextWriter.Flush()
                TextWriter.Close()
                TextWriter.Dispose()
                TextWriter = Nothing
            End If
        End If

        GoodIn = True
' Both the success and the error path end here; st is filled only while a writer is still open,
' for the debug line.
L0:     st = ""
        If TextWriter Is Nothing = False Then
            st &= " TW not nothing "
        End If
        fnDebug("External WRite from Hold Records Exit " & CStr(GoodIn) & " " & pOutReason & " Close=" & CStr(pClose) & " CloseOnly=" & CStr(pCloseOnly) & " ffn=" & ExternalOutputFFn & " TW nothing=" & st, 5, False, True, True, False)
        Return (GoodIn)
ErrorHandler:
        WhereAT &= " ErrX"
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "External Write From HoldRecs err=" & Ern & " " & Erd
        ' Under MyTesting execution halts in the debugger and Resume retries the failing
        ' statement.
        If MyTesting Then
            Stop
            Resume
            Resume
        End If
        ' Error numbers 71 to 79 cover the runtime's disk and path errors, so the file name held
        ' in TheFFN is added to the message.
        If Ern > 70 And Ern < 80 Then
            pOutReason &= " " & TheFFN
        End If
        ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "INFO" & vbTab & vbTab & vbTab & pOutReason & " " & WhereAT, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        ' After an error the writer is closed and dropped, so the next call opens a new file.
        If TextWriter Is Nothing = False Then
            TextWriter.Flush()
            TextWriter.Close()
            TextWriter.Dispose()
            TextWriter = Nothing
        End If
        ' Resuming at L0 returns False because GoodIn was never set on this path.
        Resume L0
    End Function

    ''' <summary>
    ''' Prepares the column indirection: creates ExtPtrsAR and, if absent, ExtFlds with Ptr.MaxEn as
    ''' upper bound (98 slots, indices 0 to 97) and maps each index to itself.
    ''' </summary>
    Private Sub PopulateExtPtrsAR(Optional ByRef pOutReason As String = "")

        If ExtPtrsAR Is Nothing Then
            ReDim ExtPtrsAR(Ptr.MaxEn)
        End If
        If ExtFlds Is Nothing Then
            ReDim ExtFlds(Ptr.MaxEn)
        End If
        Dim J As Integer

        ' The loop bound comes from ExtFlds, so ExtPtrsAR gets one entry per field slot.
        For J = 0 To ExtFlds.Length - 1
            ExtPtrsAR(J) = J
        Next
    End Sub

    ''' <summary>
    ''' Copies the device totals of the newest row backward onto earlier rows with the same serial
    ''' number, so every row of one device carries the same device columns. Walking back from the
    ''' last used slot, each non-O row hands DevOverAmt, DevAmt, DevAllowQty, DevOverQty and DevQty
    ''' to the row before it, which passes them on; the walk stops at the first serial change.
    ''' Example: rows 3 to 5 share serial A and row 2 has B; row 5 fills row 4, row 4 fills row 3,
    ''' then row 3 against row 2 ends the loop.
    ''' </summary>
    Public Function ExternalDeviceEndProcessing(Optional ByRef pOutReason As String = "") As Boolean

        Dim J As Integer = 0
        Dim TotalQty As String = ""

        On Error GoTo ErrorHandler

        Dim ExternHoldAR As String()
        Dim NxtExternHoldAR As String()
        Dim L As Integer

        For L = HoldRecsNdx - 1 To 1 Step -1 'Last of list is a blank entry 'reverse loop

            ExternHoldAR = Split(HoldRecsAR(L), vbTab)
            ' A full row joined from ExtFlds has 98 fields; a blank or partial entry splits into
            ' fewer and is skipped.
            If ExternHoldAR.Length >= Ptr.MaxEn Then
                'don't want to deal with null or partials. 
                If ExternHoldAR(ExtPtrsAR(Ptr.TypeIdEn)) <> "O" Then
                    ' Only non-O rows supply device values; O rows are the per-service invoice
                    ' summaries built in ExternalPopulateSub.
                    NxtExternHoldAR = Split(HoldRecsAR(L - 1), vbTab)
                    TotalQty = ExtFlds(ExtPtrsAR(Ptr.DevAllowAmt))
                    ' A serial change marks where the device's rows begin, so rows of earlier
                    ' devices keep their own totals.
                    If ExternHoldAR(ExtPtrsAR(Ptr.SerEn)) <> NxtExternHoldAR(ExtPtrsAR(Ptr.SerEn)) Then
                        Exit For
                    End If
                    NxtExternHoldAR(ExtPtrsAR(Ptr.DevOverAmt)) = ExternHoldAR(ExtPtrsAR(Ptr.DevOverAmt))
                    NxtExternHoldAR(ExtPtrsAR(Ptr.DevAmt)) = ExternHoldAR(ExtPtrsAR(Ptr.DevAmt))
                    NxtExternHoldAR(ExtPtrsAR(Ptr.DevAllowQty)) = ExternHoldAR(ExtPtrsAR(Ptr.DevAllowQty))
                    NxtExternHoldAR(ExtPtrsAR(Ptr.DevOverQty)) = ExternHoldAR(ExtPtrsAR(Ptr.DevOverQty))
                    NxtExternHoldAR(ExtPtrsAR(Ptr.DevQty)) = ExternHoldAR(ExtPtrsAR(Ptr.DevQty))
                    ' Writing the updated neighbour back matters because the next iteration splits
                    ' that same row and passes the copied values further back.
                    HoldRecsAR(L - 1) = Join(NxtExternHoldAR, vbTab)
                End If
            End If
        Next
        ExternalDeviceEndProcessing = True
' Reached on success and after an error, this resets the device amount and quantity arrays to four
' fresh default elements so the next device starts from zero.
L0:     ReDim TheDevAmtsAR(3)
        ReDim TheDevQtyAR(3)
        Exit Function
ErrorHandler:
        WhereAT &= " ErrX"
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "External Device End err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
            Resume
        End If
        If Ern > 70 And Ern < 80 Then
            pOutReason &= " " & TheFFN
        End If
        ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "INFO" & vbTab & vbTab & vbTab & pOutReason & " " & WhereAT, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Resume L0
    End Function

    ''' <summary>
    ''' Finishes an invoice's rows: first settles device totals for the last device, then copies the
    ''' invoice-level columns (reference, totals, tax, lease, terms, amount, balance, subtotal, due
    ''' date, contract amount, transaction id) forward from each row to the next, starting at row 0,
    ''' which holds the H record. The walk stops once it reaches an O row; O rows were already built
    ''' from the H fields.
    ''' </summary>
    Public Function ExternalInvoiceEndProcessing(Optional ByRef pOutReason As String = "") As Boolean

        Dim K As Integer = 0
        Dim J As Integer = 0
        Dim TotalQty As String = ""

        On Error GoTo ErrorHandler

        Dim ExternHoldAR As String()
        Dim NxtExternHoldAR As String()

        ExternalDeviceEndProcessing(pOutReason) 'we should be on last service. 

        ' Ending at HoldRecsNdx - 2 keeps J + 1 inside the used slots.
        For J = 0 To HoldRecsNdx - 2 'Last of list is a blank entry
            ExternHoldAR = Split(HoldRecsAR(J), vbTab)
            If ExternHoldAR.Length >= Ptr.MaxEn Then
                If ExternHoldAR(ExtPtrsAR(Ptr.TypeIdEn)) = "O" Then
                    Exit For
                End If
                NxtExternHoldAR = Split(HoldRecsAR(J + 1), vbTab)
                TotalQty = ExtFlds(ExtPtrsAR(Ptr.DevAllowAmt))
                ' Each copy lands in row J + 1 and is written back, so the next iteration reads it
                ' and the values ripple from row 0 down through the device rows.
                NxtExternHoldAR(ExtPtrsAR(Ptr.RefNoEn)) = ExternHoldAR(ExtPtrsAR(Ptr.RefNoEn))
                NxtExternHoldAR(ExtPtrsAR(Ptr.TotalBaseAmtEn)) = ExternHoldAR(ExtPtrsAR(Ptr.TotalBaseAmtEn))
                NxtExternHoldAR(ExtPtrsAR(Ptr.TotalOverAmtEn)) = ExternHoldAR(ExtPtrsAR(Ptr.TotalOverAmtEn))
                NxtExternHoldAR(ExtPtrsAR(Ptr.TotalAmtEn)) = ExternHoldAR(ExtPtrsAR(Ptr.TotalAmtEn))
                NxtExternHoldAR(ExtPtrsAR(Ptr.TotalAllowQtyEn)) = ExternHoldAR(ExtPtrsAR(Ptr.TotalAllowQtyEn))
                NxtExternHoldAR(ExtPtrsAR(Ptr.TotalOverQtyEn)) = ExternHoldAR(ExtPtrsAR(Ptr.TotalOverQtyEn))
                NxtExternHoldAR(ExtPtrsAR(Ptr.TotalQtyEn)) = ExternHoldAR(ExtPtrsAR(Ptr.TotalQtyEn))
                NxtExternHoldAR(ExtPtrsAR(Ptr.TaxAmtEn)) = ExternHoldAR(ExtPtrsAR(Ptr.TaxAmtEn))
                NxtExternHoldAR(ExtPtrsAR(Ptr.TotalLeaseAmtEn)) = ExternHoldAR(ExtPtrsAR(Ptr.TotalLeaseAmtEn))
                NxtExternHoldAR(ExtPtrsAR(Ptr.TermsEn)) = ExternHoldAR(ExtPtrsAR(Ptr.TermsEn))
                NxtExternHoldAR(ExtPtrsAR(Ptr.AmtEn)) = ExternHoldAR(ExtPtrsAR(Ptr.AmtEn))
                NxtExternHoldAR(ExtPtrsAR(Ptr.BalEn)) = ExternHoldAR(ExtPtrsAR(Ptr.BalEn))
                NxtExternHoldAR(ExtPtrsAR(Ptr.SubTotAmtEn)) = ExternHoldAR(ExtPtrsAR(Ptr.SubTotAmtEn))
                NxtExternHoldAR(ExtPtrsAR(Ptr.DueDateEn)) = ExternHoldAR(ExtPtrsAR(Ptr.DueDateEn))
                NxtExternHoldAR(ExtPtrsAR(Ptr.ContractAmtEn)) = ExternHoldAR(ExtPtrsAR(Ptr.ContractAmtEn))
                NxtExternHoldAR(ExtPtrsAR(Ptr.TxnIdEn)) = ExternHoldAR(ExtPtrsAR(Ptr.TxnIdEn))
                HoldRecsAR(J + 1) = Join(NxtExternHoldAR, vbTab)
            End If
        Next
        ExternalInvoiceEndProcessing = True
L0:     Exit Function
ErrorHandler:
        WhereAT &= " ErrX"
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "External Device End err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
            Resume
        End If
        If Ern > 70 And Ern < 80 Then
            pOutReason &= " " & TheFFN
        End If
        ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "INFO" & vbTab & vbTab & vbTab & pOutReason & " " & WhereAT, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Resume L0
    End Function

    ''' <summary>
    ''' Main entry. A device or service call fills ExtFlds from globals, the customer and the line
    ''' and stores it as a row; a call with pInvoiceRet turns the first held row into an H record,
    ''' appends O rows per service and writes the invoice. Flags pick other modes: pClear and
    ''' pClearOnly reset the buffer first, pDoWriteNow writes after adding, pJustWrite goes straight
    ''' to writing, pClearAfter resets afterwards, pClose and pCloseOnly close the file. Returns
    ''' True on success or a deliberate skip, False when disabled or on error.
    ''' </summary>
    Public Function ExternalPopulateSub(ByVal pFromWhere As String,
                                        ByVal pInvoiceAdd As Interop.QBFC16.IInvoiceAdd, ByVal pCustomerRet As Interop.QBFC16.ICustomerRet,
                                        ByVal pLineAdd As Interop.QBFC16.IInvoiceLineAdd,
                                        Optional ByVal pInvoiceRet As Interop.QBFC16.IInvoiceRet = Nothing,
                                        Optional ByVal pClear As Boolean = False,
                                        Optional ByVal pClearOnly As Boolean = False,
                                        Optional ByVal pClearAfter As Boolean = False,
                                        Optional ByVal pDoWriteNow As Boolean = False,
                                        Optional ByVal pJustWrite As Boolean = False,
                                        Optional ByVal pClose As Boolean = False,
                                        Optional ByVal pCloseOnly As Boolean = False,
                                        Optional ByRef pOutReason As String = "") As Boolean

        Dim GoodIn As Boolean
        Dim ndx As Integer
        Dim J As Integer = 0
        Dim K As Integer = 0
        Dim L As Integer = 0
        Dim st As String = ""
        Static LastSerial As String = ""
        Static LastServ As String = ""

        Dim pInvoiceLineAdd As Interop.QBFC16.IORInvoiceLineAdd = Nothing
        Dim pInvoiceLineAddList As Interop.QBFC16.IORInvoiceLineAddList = Nothing
        Dim pLineItemAdd As Interop.QBFC16.IInvoiceLineAdd = Nothing
        Dim pLineGroupAdd As Interop.QBFC16.IInvoiceLineGroupAdd = Nothing

        On Error GoTo ErrorHandler

        ' Pointers are mapped lazily on first use, so no separate setup call is needed.
        If ExtPtrsAR Is Nothing Then
            Call PopulateExtPtrsAR(pOutReason)
        End If

        ' The IGNORE caller value does nothing yet still reports success.
        If pFromWhere = "IGNORE" Then
            GoodIn = True
            pOutReason = "Ignore"
            GoTo GetOut
        End If
        ' Editions below PVQBPro and an unchecked export box both return False without touching
        ' the buffer.
        If thisPV < PVQBPro Then
            pOutReason = "Not supported in this edition " & thisPV
            GoTo GetOut
        End If
        If FormMain.chkExternalFileWrite.Checked = False Then
            pOutReason = "Not enabled "
            GoTo GetOut
        End If

        ' These two modes bypass the input checks below because they act only on what is already
        ' buffered or open.
        If pJustWrite Then
            GoTo DoWrite
        End If
        If pCloseOnly Then
            GoTo WriteClose
        End If
        ' A normal call needs either the invoice being added or the returned invoice.
        If pInvoiceAdd Is Nothing And pInvoiceRet Is Nothing Then
            pOutReason = "Invalid add and ret are nothing"
            GoTo GetOut
        End If
        ' A clear drops all held rows and empties every column; with pClearOnly nothing else
        ' happens.
        If pClear = True Or pClearOnly = True Or ExtFlds Is Nothing Then
            ReDim ExtFlds(Ptr.MaxEn)
            ReDim HoldRecsAR(100)
            HoldRecsNdx = 0

            If pClearOnly Then
                GoodIn = True
                GoTo GetOut
            End If
        End If
        ' An ineligible customer is a normal skip, so it returns True with the reason; the invoice
        ' and device paths below read pCustomerRet directly, so it must be supplied for them.
        If pCustomerRet Is Nothing = False Then
            If IsEligibleForExternalByCF(pCustomerRet, pOutReason) = False Then
                pOutReason = "" & TheName & " is NOT eligible for external write "
                GoodIn = True
                GoTo GetOut
            End If
        End If
        pInvoiceLineAdd = Nothing
        pInvoiceLineAddList = Nothing
        pLineItemAdd = Nothing
        pLineGroupAdd = Nothing
        '------------------------------------------
        If pInvoiceAdd Is Nothing = False Then
            pInvoiceLineAddList = pInvoiceAdd.ORInvoiceLineAddList
        End If
        pOutReason = ""

        fnDebug("External Populate Sub Entered Clear=" & CStr(pClear) & " ClearOnly=" & CStr(pClearOnly) _
                & " WriteNow=" & CStr(pDoWriteNow) & " JustWrite=" & CStr(pJustWrite), 5, False, True, True, False)
        'pJustWrite is false when going thru device level processing. If item level it doesn't matter of pJustWrite is true or false.

        ndx = HoldRecsNdx
        ' ndx was just set to the number of rows held before this call; the invoice path uses it
        ' to place the O rows after those rows.
        If pInvoiceRet Is Nothing = False Then
            HoldRecsNdx = 0
            ' The H record starts from the first held row, so it keeps that row's device and
            ' customer columns, receives the invoice-level values and is stored back into slot 0.
            ExtFlds = Split(HoldRecsAR(0), vbTab)
            ' Balance remaining goes to D4, tax to D and subtotal to D1; these shared variables
            ' feed the Amt, TaxAmt, SubTotAmt, ContractAmt and Bal columns below.
            qbCommon.QBGetVal(pInvoiceRet.BalanceRemaining, D4, False, False, False)
            qbCommon.QBGetVal(pInvoiceRet.SalesTaxTotal, D, False, False, False)
            qbCommon.QBGetVal(pInvoiceRet.Subtotal, D1, False, False, False)
            ExtFlds(ExtPtrsAR(Ptr.SubTotAmtEn)) = D1
            D3 = Math.Round(D + D1, 2)
            ExtFlds(ExtPtrsAR(Ptr.TypeIdEn)) = "H"
            ExtFlds(ExtPtrsAR(Ptr.ContractAmtEn)) = D1
            ExtFlds(ExtPtrsAR(Ptr.AmtEn)) = D4
            ExtFlds(ExtPtrsAR(Ptr.TaxAmtEn)) = D
            ' Bal is the customer's balance plus this invoice's remaining balance in 0.00 form,
            ' e.g. 120.5 plus 30 gives 150.50.
            ExtFlds(ExtPtrsAR(Ptr.BalEn)) = Format((pCustomerRet.Balance.GetValue + D4), "0.00")
            ExtFlds(ExtPtrsAR(Ptr.DueDateEn)) = CStr(pInvoiceRet.DueDate.GetValue)
            ExtFlds(ExtPtrsAR(Ptr.RefNoEn)) = pInvoiceRet.RefNumber.GetValue
            ExtFlds(ExtPtrsAR(Ptr.DateEn)) = CStr(pInvoiceRet.TxnDate.GetValue)
            qbCommon.QBGetValFN(pInvoiceRet.TermsRef, ExtFlds(ExtPtrsAR(Ptr.TermsEn)), False, False)

            ' Index 1 of TheTrnsAmtsAR feeds the base total, 2 the overage and 3 the lease;
            ' TotalAmt combines all three.
            ExtFlds(ExtPtrsAR(Ptr.TotalBaseAmtEn)) = TheTrnsAmtsAR(1)
            ExtFlds(ExtPtrsAR(Ptr.TotalOverAmtEn)) = TheTrnsAmtsAR(2)
            ExtFlds(ExtPtrsAR(Ptr.TotalLeaseAmtEn)) = TheTrnsAmtsAR(3)
            ExtFlds(ExtPtrsAR(Ptr.TotalAmtEn)) = TheTrnsAmtsAR(1) + TheTrnsAmtsAR(3) + TheTrnsAmtsAR(2)
            ExtFlds(ExtPtrsAR(Ptr.TxnIdEn)) = pInvoiceRet.TxnID.GetValue

            ' Quantity index 0 is the total, 1 the allowance and 2 the overage, the same layout
            ' the O rows read from TheTrnsServQtyAR.
            ExtFlds(ExtPtrsAR(Ptr.TotalAllowQtyEn)) = TheTrnsQtyAR(1)
            ExtFlds(ExtPtrsAR(Ptr.TotalQtyEn)) = TheTrnsQtyAR(0)
            ExtFlds(ExtPtrsAR(Ptr.TotalOverQtyEn)) = TheTrnsQtyAR(2)

            If pInvoiceRet.TemplateRef Is Nothing = False Then
                ExtFlds(ExtPtrsAR(Ptr.Template)) = pInvoiceRet.TemplateRef.FullName.GetValue
            End If
            ExtFlds(ExtPtrsAR(Ptr.PoolName)) = Pooling.ThePoolName

            ' Skips the device columns: the H record keeps the device values it inherited from row
            ' 0.
            GoTo AfterDev
        End If
        ' A new serial number means the previous device is complete, so its rows are settled
        ' before this device's first row is added.
        If LastSerial <> "" And TheSerialNo <> LastSerial Then
            If ExternalDeviceEndProcessing(pOutReason) = False Then
                ' When device processing failed and the dialog answer in retB is Cancel, the call
                ' stops.
                If retB = MsgBoxResult.Cancel Then
                    GoTo GetOut
                End If
            End If
            ' The slot only advances for rows with a service name, so a row without one sits in
            ' the current slot and the next call overwrites it; on a serial change that row is
            ' stepped past here so it is kept.
            If LastServ = "" Then
                HoldRecsNdx += 1
            End If
        End If
        '------------------------------------------------------
        'device and service level
        ExtFlds(ExtPtrsAR(Ptr.ServAllowQtyEn)) = TheInclStr
        ' Device and service columns come from globals the caller sets for the current device and
        ' service.
        ExtFlds(ExtPtrsAR(Ptr.begEn)) = TheBegStr

        ExtFlds(ExtPtrsAR(Ptr.BaseAmtEn)) = CStr(TheServAmtsDblAR(ServCol.Cntrct))
        ExtFlds(ExtPtrsAR(Ptr.LeaseAmtEn)) = TheServAmtsDblAR(ServCol.Lease)

        ExtFlds(ExtPtrsAR(Ptr.DevNumEn)) = TheDeviceNo
        ExtFlds(ExtPtrsAR(Ptr.ContrEndDTEn)) = TheEndDateStr
        ExtFlds(ExtPtrsAR(Ptr.endEn)) = TheEndStr
        ExtFlds(ExtPtrsAR(Ptr.LocIdEn)) = TheLocID
        ExtFlds(ExtPtrsAR(Ptr.ManufEn)) = TheManuf
        ExtFlds(ExtPtrsAR(Ptr.ModelEn)) = TheDeviceModel
        ExtFlds(ExtPtrsAR(Ptr.ServOverAmt)) = Format(TheOverAmtDbl, "0.00")
        ExtFlds(ExtPtrsAR(Ptr.ServAmt)) = Format(TheOverAmtDbl, "0.00")
        ExtFlds(ExtPtrsAR(Ptr.ServQty)) = TheUsageTrueLng 'do NOT use TheQty because it may be ExtraTotalQty for DevExcessMethod.
        ExtFlds(ExtPtrsAR(Ptr.ServOverQtyEn)) = Format(TheOverQtyDbl, "0")
        ExtFlds(ExtPtrsAR(Ptr.SerEn)) = TheSerialNo
        ExtFlds(ExtPtrsAR(Ptr.ServEn)) = TheServNm
        ExtFlds(ExtPtrsAR(Ptr.ContrStartDTEn)) = TheStartDateStr
        ' Both contract date columns are set again after DoCompanyAndCustomer from
        ' TheContractDateEffective and TheContractDateEnd, and those later values are the ones
        ' stored.
        ExtFlds(ExtPtrsAR(Ptr.ContrStartDTEn)) = TheEndDateStr
        ExtFlds(ExtPtrsAR(Ptr.PerStartDT)) = ThePeriodBeginStr
        ExtFlds(ExtPtrsAR(Ptr.PerEndDT)) = ThePeriodEndStr
        ' The lease column is rewritten in 0.00 form, replacing the raw value set above.
        ExtFlds(ExtPtrsAR(Ptr.LeaseAmtEn)) = Format(TheServAmtsDblAR(ServCol.Lease), "0.00")

        ' Price keeps two to five decimals, e.g. 0.0125 stays 0.0125 and 2 becomes 2.00.
        ExtFlds(ExtPtrsAR(Ptr.PriceEn)) = Format(ThePriceDbl, "0.00###")
        ExtFlds(ExtPtrsAR(Ptr.POEn)) = ThePONum '(from CustomField)
        ExtFlds(ExtPtrsAR(Ptr.ServQty)) = TheUsageTrueLng


        ' Optional customer and invoice values are read only when present; absent ones leave the
        ' previous row's value in ExtFlds.
        If pCustomerRet.AccountNumber Is Nothing = False Then
            qbCommon.QBGetVal(pCustomerRet.AccountNumber, ExtFlds(ExtPtrsAR(Ptr.AccntNoEn)), False, False, False)
        End If
        If pCustomerRet.Email Is Nothing = False Then
            qbCommon.QBGetVal(pCustomerRet.Email, ExtFlds(ExtPtrsAR(Ptr.CustEmail)), False, False, False)
        End If
        If pCustomerRet.Contact Is Nothing = False Then
            qbCommon.QBGetVal(pCustomerRet.Contact, ExtFlds(ExtPtrsAR(Ptr.ContactEn)), False, False, False)
        End If
        If pInvoiceAdd Is Nothing = False Then
            ' An invoice PO number replaces the PO taken from the custom field.
            If pInvoiceAdd.PONumber Is Nothing = False Then
                qbCommon.QBGetVal(pInvoiceAdd.PONumber, ExtFlds(ExtPtrsAR(Ptr.POEn)), False, False, False)
            End If
        End If
        If pLineAdd Is Nothing = False Then
            qbCommon.QBGetVal(pLineAdd.Amount, ExtFlds(ExtPtrsAR(Ptr.LineAmtEn)), False, False, False)
            qbCommon.QBGetVal(pLineAdd.ClassRef, ExtFlds(ExtPtrsAR(Ptr.ClassEn)), False, False, False)
            qbCommon.QBGetVal(pLineAdd.Desc, st, False, False, False)
            ' Rows are tab-joined and written one per line, so tabs and line breaks in the
            ' description become spaces to keep every later column in place.
            ExtFlds(ExtPtrsAR(Ptr.DescEn)) = Replace(Replace(Replace(Replace(st, vbNewLine, " "), vbCr, " "), vbLf, " "), vbTab, " ")
            qbCommon.QBGetVal(pLineAdd.ServiceDate, ExtFlds(ExtPtrsAR(Ptr.ServiceDateEn)), False, False, False)
            qbCommon.QBGetValFN(pLineAdd.ItemRef, ExtFlds(ExtPtrsAR(Ptr.ItemEn)), False, False)
            qbCommon.QBGetVal(pLineAdd.Quantity, ExtFlds(ExtPtrsAR(Ptr.QtyEn)), False, False, False)
        End If
        '------------------------------------------------------
        DoCompanyAndCustomer(pCustomerRet)
        ExtFlds(ExtPtrsAR(Ptr.ContractEn)) = TheContactID
        ExtFlds(ExtPtrsAR(Ptr.ContrStartDTEn)) = CStr(TheContractDateEffective)
        ExtFlds(ExtPtrsAR(Ptr.ContrEndDTEn)) = CStr(TheContractDateEnd)
        ' Callers passing B get empty device allowance and overage columns; any other caller gets
        ' indices 1 and 2 of TheDevAmtsAR and TheDevQtyAR. DevAmt and DevQty always take index 0.
        If pFromWhere <> "B" Then
            ExtFlds(ExtPtrsAR(Ptr.DevAllowAmt)) = Format(TheDevAmtsAR(1), "0.00")
            ExtFlds(ExtPtrsAR(Ptr.DevOverAmt)) = Format(TheDevAmtsAR(2), "0.00")
            ExtFlds(ExtPtrsAR(Ptr.DevOverQty)) = Format(TheDevQtyAR(2), "0")
            ExtFlds(ExtPtrsAR(Ptr.DevAllowQty)) = Format(TheDevQtyAR(1), "0")
        ElseIf pFromWhere = "B" Then
            ExtFlds(ExtPtrsAR(Ptr.DevAllowAmt)) = ""
            ExtFlds(ExtPtrsAR(Ptr.DevOverAmt)) = ""
            ExtFlds(ExtPtrsAR(Ptr.DevOverQty)) = ""
            ExtFlds(ExtPtrsAR(Ptr.DevAllowQty)) = ""
        End If
        ExtFlds(ExtPtrsAR(Ptr.DevAmt)) = Format(TheDevAmtsAR(0), "0.00")
        ExtFlds(ExtPtrsAR(Ptr.DevQty)) = Format(TheDevQtyAR(0), "0")

AfterDev:
        '--------------------------------------------------------

        If HoldRecsAR Is Nothing Then
            ' The buffer grows by 100 slots once the current slot is past its end; ReDim Preserve
            ' keeps the rows already held.
            ReDim HoldRecsAR(HoldRecsNdx + 100)
        Else
            If HoldRecsNdx >= HoldRecsAR.Length Then
                ReDim Preserve HoldRecsAR(HoldRecsNdx + 100)
            End If
        End If
        ' The row is stored in the current slot every time, but the slot only advances when there
        ' is a service name.
        HoldRecsAR(HoldRecsNdx) = Join(ExtFlds, vbTab)
        If TheServNm <> "" Then
            HoldRecsNdx += 1
        End If

        ' Resetting to the count at entry undoes the advance made for the H row in slot 0, so the
        ' first O row lands right after the rows already held.
        If pInvoiceRet Is Nothing = False Then
            HoldRecsNdx = ndx
            ' At most five O rows are added, so five free slots are ensured first.
            If HoldRecsNdx + 5 >= HoldRecsAR.Length Then
                ReDim Preserve HoldRecsAR(HoldRecsNdx + 100)
            End If
            ' Each of the five service columns with a non-zero total quantity yields one O row
            ' built on the H fields, with its service name, quantities and amounts replaced.
            ' Example: four held rows and quantities only in columns 0 and 2 put O rows in slots 4
            ' and 5, and ndx becomes 6.
            For J = 0 To 4
                If TheTrnsServQtyAR(0, J) <> 0 Then
                    ExtFlds(ExtPtrsAR(Ptr.TypeIdEn)) = "O"
                    ExtFlds(ExtPtrsAR(Ptr.ServEn)) = txtServiceNameListOf(J).Text
                    ExtFlds(ExtPtrsAR(Ptr.ServAllowQtyEn)) = TheTrnsServQtyAR(1, J)
                    ExtFlds(ExtPtrsAR(Ptr.ServQty)) = TheTrnsServQtyAR(0, J)
                    ExtFlds(ExtPtrsAR(Ptr.ServOverQtyEn)) = TheTrnsServQtyAR(2, J)
                    ExtFlds(ExtPtrsAR(Ptr.ServAmt)) = TheTrnsServAmtAR(0, J)
                    ExtFlds(ExtPtrsAR(Ptr.ServOverAmt)) = TheTrnsServAmtAR(2, J)
                    HoldRecsAR(HoldRecsNdx) = Join(ExtFlds, vbTab)
                    HoldRecsNdx += 1
                End If
            Next
            ndx = HoldRecsNdx
        End If
        ' Kept for the next call, to detect a device change and whether the last row was stepped
        ' past.
        LastSerial = TheSerialNo
        LastServ = TheServNm
        ' Device and service calls normally stop here and keep accumulating; an invoice call or
        ' pDoWriteNow goes on to write.
        If pDoWriteNow = False And pInvoiceRet Is Nothing Then
            GoTo AfterInit
        End If

DoWrite:

        ' On the invoice path ndx is the full row count, H, device and O rows together.
        HoldRecsNdx = ndx
        ExternalInvoiceEndProcessing(pOutReason) 'Last serv of invoice changed to Invoice.
        ' Trimming to exactly HoldRecsNdx slots leaves the writer only the used rows.
        ReDim Preserve HoldRecsAR(HoldRecsNdx - 1)

        ' Rows go to the open file, or to a new one if none is open; the file stays open, so later
        ' invoices are added to it until a close call.
        ExternalWriteFromHoldRecs(False, False, "")
        ' After writing, the buffer is emptied and device tracking cleared, so the next invoice
        ' starts a fresh set of rows.
        HoldRecsNdx = 0
        ReDim HoldRecsAR(HoldRecsNdx + 100)
        LastSerial = ""
        LastServ = ""
AfterInit:

        ' pClearAfter resets everything after the work above; with pClearOnly also set, the close
        ' step is skipped.
        If pClearAfter Then
            ReDim ExtFlds(Ptr.MaxEn)
            ReDim HoldRecsAR(100)
            HoldRecsNdx = 0
            LastSerial = ""
            LastServ = ""
            If pClearOnly Then
                GoodIn = True
                GoTo GetOut
            End If
        End If
WriteClose:
        ' Closing comes last, so rows written in this call are flushed with the file.
        If pClose Or pCloseOnly Then
            ExternalWriteFromHoldRecs(pClose, pCloseOnly, pOutReason)
        End If
        GoodIn = True
' Every early exit lands here; GoodIn stays False unless a path set it.
GetOut:
        fnDebug("External Populate Sub Exit " & CStr(GoodIn) & " " & pOutReason & " from=" & pFromWhere, 5, False, True, True, False)
        Return GoodIn
ErrorHandler:
        WhereAT &= " ErrX"
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "External Populate Sub err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
            Resume
        End If
        If Ern > 70 And Ern < 80 Then
            pOutReason &= " " & TheFFN
        End If
        ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "INFO" & vbTab & vbTab & vbTab & pOutReason & " " & WhereAT, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        ' Errors resume at GetOut and return False.
        Resume GetOut
    End Function

    ''' <summary>
    ''' Fills the customer ID, company and customer name and address columns; pCustomerRet is typed
    ''' Object, so its members are resolved at run time. Company columns come from QBCommonBoth, and
    ''' the customer name uses the company name, falling back to the full name when that is empty.
    ''' Bill and ship address columns are filled only when the customer has that address; otherwise
    ''' they keep the previous row's values.
    ''' </summary>
    Private Sub DoCompanyAndCustomer(ByVal pCustomerRet As Object)
        Dim st As String = ""
        ExtFlds(ExtPtrsAR(Ptr.CustIdEn)) = pCustomerRet.ListID.GetValue
        '***Company
        ExtFlds(ExtPtrsAR(Ptr.CompName)) = QBCommonBoth.QBCompanyName
        ExtFlds(ExtPtrsAR(Ptr.CompAddr1)) = QBCommonBoth.CompanyAddr1
        ExtFlds(ExtPtrsAR(Ptr.CompAddr2)) = QBCommonBoth.CompanyAddr2
        ExtFlds(ExtPtrsAR(Ptr.CompAddr3)) = QBCommonBoth.CompanyAddr3
        ExtFlds(ExtPtrsAR(Ptr.CompAddr4)) = QBCommonBoth.CompanyAddr4

        ExtFlds(ExtPtrsAR(Ptr.CompCity)) = QBCommonBoth.CompanyCity
        ExtFlds(ExtPtrsAR(Ptr.CompState)) = QBCommonBoth.CompanyState
        ExtFlds(ExtPtrsAR(Ptr.CompZip)) = QBCommonBoth.CompanyPostalCode
        ExtFlds(ExtPtrsAR(Ptr.CompCountry)) = QBCommonBoth.CompanyCountry
        ExtFlds(ExtPtrsAR(Ptr.CompFax)) = QBCommonBoth.CompanyFax
        ExtFlds(ExtPtrsAR(Ptr.CompEmail)) = QBCommonBoth.CompanyEmail


        qbCommon.QBGetVal(pCustomerRet.CompanyName, st, False, False, False)
        If st = "" Then
            st = pCustomerRet.FullName.GetValue
        End If
        ExtFlds(ExtPtrsAR(Ptr.CustBNameEn)) = st

        '***Customer Bill
        If pCustomerRet.BillAddress Is Nothing = False Then
            qbCommon.QBGetVal(pCustomerRet.BillAddress.Addr1, ExtFlds(ExtPtrsAR(Ptr.CustAddr1)), False, False, False)
            qbCommon.QBGetVal(pCustomerRet.BillAddress.Addr2, ExtFlds(ExtPtrsAR(Ptr.CustAddr2)), False, False, False)
            qbCommon.QBGetVal(pCustomerRet.BillAddress.Addr3, ExtFlds(ExtPtrsAR(Ptr.CustAddr3)), False, False, False)
            qbCommon.QBGetVal(pCustomerRet.BillAddress.Addr4, ExtFlds(ExtPtrsAR(Ptr.CustBAddr4En)), False, False, False)
            qbCommon.QBGetVal(pCustomerRet.BillAddress.City, ExtFlds(ExtPtrsAR(Ptr.CustCity)), False, False, False)
            qbCommon.QBGetVal(pCustomerRet.BillAddress.State, ExtFlds(ExtPtrsAR(Ptr.CustSt)), False, False, False)
            qbCommon.QBGetVal(pCustomerRet.BillAddress.PostalCode, ExtFlds(ExtPtrsAR(Ptr.CustZip)), False, False, False)
        End If
        '***Customer Ship
        If pCustomerRet.ShipAddress Is Nothing = False Then
            qbCommon.QBGetVal(pCustomerRet.ShipAddress.Addr1, ExtFlds(ExtPtrsAR(Ptr.CustSAddr1En)), False, False, False)
            qbCommon.QBGetVal(pCustomerRet.ShipAddress.Addr2, ExtFlds(ExtPtrsAR(Ptr.CustSAddr2En)), False, False, False)
            qbCommon.QBGetVal(pCustomerRet.ShipAddress.Addr3, ExtFlds(ExtPtrsAR(Ptr.CustSAddr3En)), False, False, False)
            qbCommon.QBGetVal(pCustomerRet.ShipAddress.Addr4, ExtFlds(ExtPtrsAR(Ptr.CustSAddr4En)), False, False, False)
            qbCommon.QBGetVal(pCustomerRet.ShipAddress.City, ExtFlds(ExtPtrsAR(Ptr.CustSCityEn)), False, False, False)
            qbCommon.QBGetVal(pCustomerRet.ShipAddress.State, ExtFlds(ExtPtrsAR(Ptr.CustSSt)), False, False, False)
            qbCommon.QBGetVal(pCustomerRet.ShipAddress.PostalCode, ExtFlds(ExtPtrsAR(Ptr.CustSZipEn)), False, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Starts the configured external program with the current export file as its argument, when
    ''' the edition, the invoke box, the folder and the program path all allow it. Declared without
    ''' a return type, so its Boolean result is returned as Object. The file counter advances on
    ''' every path that reaches the end, whether or not a program was started, so the next file gets
    ''' a new suffix.
    ''' </summary>
    Public Function DoLaunchExternPgm(Optional ByRef pOutReason As String = "")
        Dim GoodIn As Boolean
        Dim J As Integer = 0
        Dim K As Integer = 0
        Dim ExtendedLeng As Integer = 0
        Dim hours As Integer = 0
        Dim mins As Integer = 0
        Dim secs As Integer = 0
        Dim st As String = ""
        Dim fileName As String = ""
        Dim RunWhat As String = ""
        Dim LastDir As String = ""
        Dim LaunchPgm As String = ""
        Dim QBFileDir As String = ""
        Dim StartText As String = ""
        Dim NewText As String = ""
        Dim FName As String = ""
        Dim RunString As String = ""
        Dim Cmd As String = ""
        Dim RunWin As AppWinStyle = vbHide

        On Error GoTo ErrorHandler

        If thisPV >= PVQBPro Then
            If FormMain.chkExternalPgmInvoke.Checked Then
                If FormMain.chkExternalPgmInvoke.Checked Then
                    If FormMain.lblExternFileFolder.Text <> "" Then
                        If FormMain.lblExternalPgmInvokeFFn.Text <> "" Then
                            ' A missing program file is reported and returns False without
                            ' advancing the file counter.
                            If My.Computer.FileSystem.FileExists(FormMain.lblExternalPgmInvokeFFn.Text) = False Then
                                pOutReason = "File to launch was not found " & FormMain.lblExternalPgmInvokeFFn.Text
                                ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, 1, MsgBoxStyle.YesNo, -3, False, False, True, False)
                                GoTo GetOut
                            End If
                            ' Both paths are wrapped in double quotes so paths with spaces stay
                            ' single arguments; ExternalOutputFFn names the latest file opened,
                            ' which is complete on disk only after a close call.
                            Cmd = Chr(34) & FormMain.lblExternalPgmInvokeFFn.Text & Chr(34) & " " & Chr(34) & ExternalOutputFFn & Chr(34)
                            FormMain.lblMsg.Text = "Launching " & Cmd
                            FormMain.lblMsg.Refresh()
                            fnDebug(FormMain.lblMsg.Text, 5, False, True, True, False)
                            ' The program runs hidden unless MyTesting is on or the show box is
                            ' checked.
                            If MyTesting Or FormMain.chkExternalPgmShow.Checked Then
                                RunWin = vbNormalFocus
                            End If
                            ' With Wait set to False, Shell returns at once with the new process
                            ' ID and does not wait for the program to finish.
                            L = Shell(Cmd, RunWin, False, -1)
                            fnDebug("Launched " & Cmd & " return=" & CStr(L), 5, False, True, True, False)
                        End If
                    End If
                End If
            End If
        End If
        ExternalOutputFileCnt += 1
        GoodIn = True
GetOut:
        fnDebug("Do Launch Extern Pgm Exit " & CStr(GoodIn) & " " & pOutReason & " Launch=" & Cmd, 5, False, True, True, False)
        Return (GoodIn)
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Do Launch External Pgm Err=" & Ern & " " & Erd & " " & Cmd
        If MyTesting Then
            Stop
            Resume
        End If
        ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "", MsgBoxStyle.OkCancel, -4, False, False, True, False)
        ' An error resumes at GetOut and returns False; the counter is not advanced.
        Resume GetOut
    End Function

    ''' <summary>
    ''' Decides from a customer custom field whether the customer's invoice is exported. Outside
    ''' MyTesting every customer passes. Otherwise the field named in the combo box is looked up
    ''' case-insensitively among the customer's data extensions, its value compared exactly with the
    ''' text box, and the NE option and the Exclude box pick the outcome. A jump to Eligible leaves
    ''' GoodIn False, so the call returns False and ExternalPopulateSub skips the customer; reaching
    ''' Inelig returns True.
    ''' </summary>
    Public Function IsEligibleForExternalByCF(ByRef pCustomerRet As Interop.QBFC16.ICustomerRet, Optional ByRef pOutReason As String = "") As Boolean
        Dim GoodIn As Boolean
        Dim J As Integer = 0
        Dim K As Integer = 0
        Dim L As Integer = 0
        Dim hours As Integer = 0
        Dim mins As Integer = 0
        Dim secs As Integer = 0

        Dim ExtName As String
        Dim CFName As String = ""
        Dim CFValue As String = ""
        Dim CustValue As String = ""
        Dim ItemFName As String = ""

        On Error GoTo ErrorHandler

        ' QBOE returns False.
        If QBCommonBoth.DoingQBOE Then
            pOutReason = "QBOE not supported"
            GoTo GetOut
        End If
        ' Outside MyTesting the custom-field rules below are bypassed and True is returned.
        If MyTesting = False Then
            GoodIn = True
            pOutReason = "Default on "
            GoTo GetOut
        End If
        ExtName = QBCommonBoth.CustomerNm
        CFName = FormMain.cboCFCustomerExternalSelect.Text
        CFValue = FormMain.txtCFCustomerExternalSelect.Text
        CustValue = ""
        ItemFName = QBCommonBoth.Item
        retB = 0
        pOutReason = ""
        ' No field chosen, or the None option, returns True.
        If CFName = "" Or FormMain.optCFCustomerExternalSelectNone.Checked Then
            GoodIn = True
            GoTo GetOut
        End If
        ' Without any data extensions, the NE option leads to Inelig and anything else to
        ' Eligible.
        If pCustomerRet.DataExtRetList Is Nothing Then
            If FormMain.optCFCustomerExternalSelectNE.Checked Then
                GoTo Inelig
            Else
                GoTo Eligible
            End If
        End If
        For J = 0 To pCustomerRet.DataExtRetList.Count - 1
            ExtName = UCase(pCustomerRet.DataExtRetList.GetAt(J).DataExtName.GetValue)
            ' Only the first extension whose name matches is used, since each branch below leaves
            ' the loop.
            If UCase(CFName) = ExtName Then
                CustValue = pCustomerRet.DataExtRetList.GetAt(J).DataExtValue.GetValue
                ' For a found field: an equal value with NE goes to Inelig when Exclude is
                ' checked, else Eligible; an equal value without NE goes to Eligible when Exclude
                ' is checked, else Inelig. A differing value reverses each of these four outcomes.
                If CFValue = CustValue Then
                    If FormMain.optCFCustomerExternalSelectNE.Checked Then
                        If FormMain.chkCFCustomerExternalSelectExclude.Checked Then
                            pOutReason = "CF Fnd, Ne, 1 Excl Do "
                            GoTo Inelig
                        Else
                            pOutReason = "CF Fnd, Ne, no Excl"
                            GoTo Eligible
                        End If
                    Else
                        If FormMain.chkCFCustomerExternalSelectExclude.Checked Then
                            pOutReason = "CF Fnd,  Excl 1 "
                            GoTo Eligible
                        Else
                            pOutReason = "CF Fnd,  Excl 11 "
                            GoTo Inelig
                        End If
                    End If
                Else
                    If FormMain.optCFCustomerExternalSelectNE.Checked Then
                        pOutReason = "CF Fnd,  Excl 2 "
                        If FormMain.chkCFCustomerExternalSelectExclude.Checked Then
                            pOutReason = "CF Fnd, Ne, 2 Excl Do "
                            GoTo Eligible
                        Else
                            GoTo Inelig
                        End If
                    Else
                        If FormMain.chkCFCustomerExternalSelectExclude.Checked Then
                            pOutReason = "CF Fnd, Ne, 3 Excl Do "
                            GoTo Inelig
                        Else
                            pOutReason = "CF Fnd,  Fall thru "
                            GoTo Eligible
                        End If
                    End If
                End If
            End If
        Next
        ' Field not found: NE with Exclude goes to Eligible and NE without it falls through to
        ' Inelig; without NE, Exclude falls through to Inelig and no Exclude goes to Eligible.
        If FormMain.optCFCustomerExternalSelectNE.Checked Then
            pOutReason = "CF Not Fnd, Ne, Excl 3 "
            If FormMain.chkCFCustomerExternalSelectExclude.Checked Then
                pOutReason = "CF Fnd, Ne, 4 Excl Do "
                GoTo Eligible
            End If
        Else
            If FormMain.chkCFCustomerExternalSelectExclude.Checked Then
                pOutReason = "CF Not Fnd, Ne, Excl 4 "
            Else
                pOutReason = "CF Not Found, fall through "
                GoTo Eligible
            End If
        End If
' Reached by falling through as well as by jumps; when the email and print option is checked, the
' invoice being added is set to be neither emailed nor printed.
Inelig:
        If qbCommon.InvoiceAdd Is Nothing = False Then
            If FormMain.chkExternalSelectTurnOffEmailPrint.Checked Then
                qbCommon.InvoiceAdd.IsToBeEmailed.SetValue(False)
                qbCommon.InvoiceAdd.IsToBePrinted.SetValue(False)
            End If
        End If
        GoodIn = True
' Eligible shares its position with GetOut and sets nothing, so GoodIn keeps whatever earlier code
' set.
Eligible:
GetOut:
        fnDebug("Is Item Elibible for External Write by CF exit " & CStr(GoodIn) & " " & pOutReason & " CF Create=" & CFName & " this cust ndx=" & CStr(QBCommonBoth.ThisCustomerNdx) & " tab name=" & ItemFName & " Customer=" & QBCommonBoth.CustomerNm, 5, False, True, True, False)
        Return GoodIn
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Is Eligible for External By CF Err=" & Ern & " hex(" & Hex(Ern) & ") " & Erd
        If MyTesting Then
            Stop
            Resume
            Resume GetOut
        End If
        ErrorMsgProcessing.DoErrorsNoReturnCancelStop(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)
        SkipSPLs = False
        ' A Cancel answer in the error dialog leaves a cancel message on the form; either way the
        ' call resumes at GetOut.
        If retB = MsgBoxResult.Cancel Then
            frmMain.lblMsg.Text = "Operation Canceled Web Download (LFL01759)"
        End If
        Resume GetOut

    End Function

    ''' <summary>
    ''' Column positions of a row: each value is the index of the same-named entry in Hdr, from
    ''' TypeID at 0 to PoolName at 96. MaxEn, 97, equals the column count and is the upper bound of
    ''' ExtFlds, so each joined row carries one extra empty field after PoolName.
    ''' </summary>
    Public Enum Ptr
        TypeIdEn = 0
        TxnIdEn = 1
        CustIdEn = 2 'CustListID

        DateEn = 3
        RefNoEn = 4
        AccntNoEn = 5

        TermsEn = 6
        DueDateEn = 7
        AmtEn = 8
        BalEn = 9
        ClassEn = 10
        ContractEn = 11
        ContactEn = 12
        ContractAmtEn = 13
        POEn = 14
        ContrStartDTEn = 15
        ContrEndDTEn = 16
        '**Totals
        TotalBaseAmtEn = 17
        TotalOverAmtEn = 18
        TotalLeaseAmtEn = 19
        TotalAmtEn = 20

        'Billing
        CustBNameEn = 21
        CustAttn = 22
        CustAddr1 = 23
        CustAddr2 = 24
        CustAddr3 = 25
        CustBAddr4En = 26
        CustCity = 27
        CustSt = 28
        CustZip = 29

        'Shipping
        CustSNameEn = 30
        CustSAttnEn = 31
        CustSAddr1En = 32
        CustSAddr2En = 33
        CustSAddr3En = 34
        CustSAddr4En = 35
        CustSCityEn = 36
        CustSSt = 37
        CustSZipEn = 38

        CustEmail = 39
        ManufEn = 40
        ModelEn = 41
        DevNumEn = 42
        SerEn = 43

        BaseAmtEn = 44
        LeaseAmtEn = 45
        LocIdEn = 46
        LocAddrEn = 47
        LocCityEn = 48
        LocStateEn = 49
        LocZipEn = 50

        ServEn = 51
        begEn = 52
        endEn = 53
        CreditsEn = 54
        ServAllowQtyEn = 55
        ServOverQtyEn = 56
        ServQty = 57
        PriceEn = 58
        ServOverAmt = 59
        ServAmt = 60

        'Line
        ItemEn = 61
        QtyEn = 62
        DescEn = 63
        LineClassEn = 64
        ServiceDateEn = 65

        DevQty = 66

        DevOverQty = 67
        DevAllowQty = 68
        DevAmt = 69
        DevAllowAmt = 70
        DevOverAmt = 71
        TotalQtyEn = 72
        TotalAllowQtyEn = 73
        TotalOverQtyEn = 74
        LineAmtEn = 75
        SubTotAmtEn = 76
        TaxAmtEn = 77
        PerStartDT = 78
        PerEndDT = 79

        'Company
        CompName = 80
        CompAddr1 = 81
        CompAddr2 = 82
        CompAddr3 = 83
        CompAddr4 = 84

        CompAddr5 = 85
        CompCity = 86
        CompState = 87
        CompZip = 88
        CompCountry = 89
        CompPhone = 90
        CompEmail = 91
        CompFax = 92
        CopmWeb = 93
        CompTaxId = 94
        Template = 95
        PoolName = 96
        ''' <summary>
        ''' Not a column; only the array bound and the minimum field count a full row must have.
        ''' </summary>
        MaxEn = 97
    End Enum
End Module
