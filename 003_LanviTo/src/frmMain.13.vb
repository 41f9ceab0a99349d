' Runs the first pass over a billing input file, read either from an Excel worksheet or from a
' delimited text stream, and decides which rows become invoice lines. Rows are scanned until a
' heading for the file type is found, which sets StartSwt. After that, each data row is filtered:
' blank, total, confidential, excluded-model and inactive customer or device rows are dropped.
' Each kept row is stored tab-joined in RecsAR at MyNdx, its device total goes into DtPreDblAR by
' row number, and an upper-cased sort key ending in MyNdx and the row number is added to cboSort.
' Shared state such as Flds, nxtFlds, RowStart, retB, bStop and qbCommon.ThisCustomerRet carries
' values between rows. The result is True when the loop ends or leaves by Exit For, and False when
' a stop or cancel jumps to PTFRExit.
Imports LanviTo.CommonM
Imports LanviTo.QBCommonBoth

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' StartSwt is passed ByRef and stays False until a heading row is seen, so its value survives
    ''' to the caller. MyNdx is the next free RecsAR slot and only moves past rows that are kept.
    ''' NameMsg collects customer-name problems across rows, and pOutReason carries the latest error
    ''' text back to the caller.
    ''' </summary>
    Private Function ProcessTheFileRowsPass1(ByRef StartSwt As Boolean, ByRef DtPreDblAR() As Double, ByRef MyCustItemsRecordsReturned As Integer, ByRef MyNdx As Integer, ByRef myPPName As String, ByRef MyQBNameOrPPFromGetCustomer As String, ByRef MySerNo As String, ByRef RecsAR() As String, ByRef NameMsg As String, Optional ByRef pOutReason As String = "") As Boolean

        ' Stays False unless control reaches the assignment after End Try, so every GoTo PTFRExit
        ' returns False.
        Dim retc As Boolean
        Dim i As Integer
        Dim n As Integer
        Dim z As Integer
        Dim CFMax As Integer
        Dim MyField As Integer ' Index into Flds
        Dim s As String = ""
        Dim TmpStr As String

        Dim x As String = ""  ' used in xls
        Dim RetStr As String = ""

        Dim Str As String
        Dim ModelStr As String = ""

        Dim CustomerStr As String = ""
        Dim CustomerStr1 As String = ""
        Dim InvcToAllStr As String = ""
        Dim EnterpriseStr As String = ""
        Dim ModelNameStr As String = ""
        Dim SortKey As String = ""
        Dim SortKeyShipTo As String = ""
        Dim CustomerSerNoStr As String = ""
        Dim UnitNrStr As String
        Dim sLocid As String = ""
        Dim FldsCopy() As String
        ' Receives the customer record found by qbCommon.CustomerQuerySub when the customer query
        ' path is used.
        Dim CustRetObj As Object = Nothing
        Dim AddNewCustomer As Boolean
        Dim bCustomerNmFromBillingFileFromOption As Boolean

        Dim WarMsg As String

        ' MAIN PROCESSING LOOP
        '*********** Row Processing loop Row Processing loop ROW PROCESSING *****************
        Try ' To Catch errors and display them.
            ' -----------------------------------

            retB = 0
            ' The reason text is cleared on entry, so a False result only carries text set during
            ' this call.
            pOutReason = ""
            fnDebug("Process The File Rows Pass 1 Entered ", 5, False, True, True, False)

            ' Main Loop processing input rows
            If optFileTypePrintAudit.Checked Then
                ' The first row to read depends on the file type. Binder files and XPPS-like files
                ' keep whatever RowStart held before this call.
                RowStart = 1
            ElseIf ThisInFileType = InFileType.SuppliesNetwork Then
                RowStart = 5
            ElseIf ThisInFileType = InFileType.DistributionManagement Then
                RowStart = 6
            ElseIf FileIsNotXPPSLike Then
                If DoingFileTypeAR(EnumFileType.Binder) Then
                Else

                    RowStart = 1
                End If
            End If

            ' The loop bounds are fixed when the loop starts, so later changes to RowStart do not
            ' shorten it. lUsedRows is inclusive.
            For Row = RowStart To lUsedRows

                CFMax = 30
                ' The per-row CF arrays are rebuilt with 31 slots (0 to 30) and their counters
                ' reset, so nothing from the previous row remains.
                ReDim CFDataAR(CFMax)
                ReDim CFLineDataAR(CFMax)
                CFDataNdx = 0
                CFLineDataNdx = 0

                CustomerBaseBillNOTDueBol = False
                CustomerFrequencyUsageNotDueBol = False
                ShipToID = ""  ' quickbooks shiptoid
                InCnt = Row   ' Set This here so it is right in the If test
                ' This value is provisional; both read paths below overwrite InCntWorkingOn before
                ' it is used in messages.
                InCntWorkingOn = Row + RowStart
                ' The progress label updates every 100th row. For example, at row 300 of 1250 it
                ' reads "Pass 1 doing row 300 of 1250 to go 950".
                If (Row Mod 100) = 0 Then
                    aLanviToM.lblMsgCurr.Text = "Pass 1 doing row " & Row & " of " & lUsedRows & " to go " & lUsedRows - Row
                    aLanviToM.lblMsgCurr.Refresh()

                End If
                If (thisPV = PVersion.Free OrElse thisPV = PVersion.Trial) Then
                    ' Free and Trial both use the Free entry of pvTrialMaxAR, and a limit of zero
                    ' or less turns the check off. For example, with a limit of 25 and RowStart 6,
                    ' rows 6 to 31 run and row 32 stops the loop (32 - 6 = 26 > 25).
                    If Row - RowStart > pvTrialMaxAR(PVersion.Free) And pvTrialMaxAR(PVersion.Free) > 0 Then

                        MsgBox("Max Free/Trial rows reached ")

                        Exit For
                    End If


                End If

                ' Line-level values are cleared for every row so that a skipped field cannot
                ' inherit the previous row's value.
                QtyStr = ""
                PriceStr = ""
                Desc = ""
                Item = ""
                CostStr = ""
                sMarkUP = ""
                LineAmtStr = ""
                ' DoEvents lets the form process clicks, so a stop request sets bStop in time for
                ' the check that follows. It then leaves with retB set to vbCancel and a False
                ' result.
                DoEvents()
                If bStop = True Then
                    bStopIgnore = False
                    retB = vbCancel
                    GoTo PTFRExit
                End If
                ' The Excel path is taken when reading XLS is forced, when the extension starts
                ' with "xls", or when a csv file is set to be read through Excel. Otherwise the
                ' row comes from InputTextStream.
                If aLanviToM.FormInternal.chkReadXLS.Checked OrElse DoingXLS OrElse (FExt <> "" AndAlso FExt.StartsWith("xls")) OrElse (FExt = "csv" AndAlso aLanviToM.FormSettingsBase.chkUseExcelForCSV.Checked) OrElse DoingXLS Then
                    ' Changed the following to allow putting data in UsedCols + 1 to allow audit record 
                    If iUsedCols > UBound(ColNames) Then
                        ' The column index is clamped so that ColNames(iUsedCols) cannot run past
                        ' the column-name table.
                        iUsedCols = UBound(ColNames)
                    End If
                    ' Two rows are read at once. For example, Row 7 with ColNames(iUsedCols) equal
                    ' to "M" gives "A7:M8". War(1, z) is the current row and War(2, z) is the next
                    ' one, which fills nxtFlds for look-ahead.
                    x = "A" & Row & ":" & ColNames(iUsedCols) & (Row + 1)
                    War = WS.Range(x).Value

                    ' Range.Value returns a 1-based array, so Flds(0) is left empty and the joined
                    ' record starts with a tab.
                    ReDim Flds(UBound(War, 2))  ' MAKE IT SAME SIZE
                    iFlds = UBound(Flds)
                    For z = 1 To iFlds
                        Flds(z) = Trim(War(1, z))
                        ' When ExcelFixPC returns True, its RetStr replaces the raw cell text. The
                        ' same rule is applied to the next row's fields.
                        If ExcelFixPC(Flds(z), RetStr, z, "") Then
                            Flds(z) = RetStr
                        End If
                    Next
                    ReDim nxtFlds(UBound(War, 2))  ' MAKE IT SAME SIZE
                    i = UBound(nxtFlds)
                    For z = 1 To i
                        WhereAT = "XLSWAR"
                        nxtFlds(z) = Trim(War(2, z))
                        WhereAT = "After XLSWAR"

                        If ExcelFixPC(nxtFlds(z), RetStr, z, "") Then
                            nxtFlds(z) = RetStr
                        End If
                    Next
                    InCnt = Row
                    InCntWorkingOn = InCnt
                    s = Join(Flds, vbTab)
                    WhereAT = "DTT -  xls rows " & Row & "  / Sales Stuff"
                Else

                    ' The text path reads one line ahead. Flds takes the line read on the previous
                    ' iteration and nxtFlds receives the new line, so both paths expose the
                    ' current and the next row. On the first iteration Flds is whatever nxtFlds
                    ' held on entry.
                    Flds = VB6CopyArray(nxtFlds)
                    If InputTextStream.AtEndOfStream Then
                        ' The first time the stream is at its end, bEOF is set and one more pass
                        ' runs with the last line in Flds and a blank nxtFlds one slot larger. The
                        ' second time, the loop ends.
                        If bEOF Then Exit For Else bEOF = True
                        ReDim nxtFlds(UBound(Flds) + 1)  ' if last row in the file make it so it will be all blanks and filled in below for fields after last non-blank one
                    Else
                        s = InputTextStream.ReadLine
                        ' The delimiter is chosen only once per file: a comma for csv, otherwise a
                        ' tab. Any value already set in TheDlm is kept.
                        If TheDlm = "" Then
                            If FExt = "csv" Then
                                TheDlm = ","
                            Else
                                TheDlm = vbTab
                            End If
                            fnDebug("PTF, The Dlm set to " & Replace(TheDlm, vbTab, "TAB"), 5, False, True, True, False)
                        End If 'The Dlm
                        ParseCSV(s, nxtFlds, TheDlm, True, 90, True, 1, 0)

                        InCnt = InCnt + 1
                        InCntWorkingOn = InCnt - 1 ' one less so it matches the xls file
                        s = Join(Flds, vbTab)

                        WhereAT = "DTT -  txt rows " & Row
                    End If
                    s = Join(Flds, vbTab)
                End If

                ' Fields are joined with no separator, so an all-empty row gives "" and the prefix
                ' tests see the first non-empty text. For example, fields "", "total" give
                ' "total".
                TheRec = Join(Flds, "")  ' little faster to use this 
                CustomerDeviceInactiveBol = False
                WhereAT = "DTT -  xls rows After " & Row & "  / Sales Stuff"
                ' The QuickBooks customer record is cleared per row. When a later row skips the
                ' query, it therefore sees Nothing rather than the previous customer.
                qbCommon.ThisCustomerRet = Nothing


                If ThisInFileType = InFileType.SuppliesNetwork Then
                    If cboOptFiles.Text = "Merge" Then
                        ' For merged SuppliesNetwork files, Flds is replaced by the result of
                        ' CopyToXeroxFormat before any field is read.
                        CommonM.Flds = CopyToXeroxFormat(CommonM.Flds, pOutReason)
                    End If

                End If


                ' This branch handles only data rows after the heading. The heading row itself is
                ' found further down, after this branch, so it is never stored as data.
                If StartSwt Then
                    WhereAT = "DTT -  xls rows Started " & Row & "  / Sales Stuff"
                    ' Check for XLS file whether rows are hidden and if so skip them
                    MySerNo = ""
                    If (DoingXLS = True AndAlso thisPV >= PVersion.ProfessionalPromo) And False Then

                        CommonM.B = WS.Rows(Row).Hidden

                        If CommonM.B Then GoTo NxtRow

                    End If
                    If ThisInFileType = InFileType.SuppliesNetwork Then
                        If TheRec.StartsWith("Company Confidential") Then GoTo NxtRow
                    End If


                    ' For Axess files, only the first pgmFMonoEnd fields decide whether the row is
                    ' blank. The copy is trimmed to indices 0 through pgmFMonoEnd - 1, and Flds
                    ' itself is unchanged.
                    FldsCopy = CType(Flds.Clone(), String())
                    If ThisInFileType = InFileType.Axess Then
                        ReDim Preserve FldsCopy(CommonHeadingsM.pgmFMonoEnd - 1)
                        TheRec = Join(FldsCopy, "")
                    End If
                    ' Consecutive blank rows are counted. For example, with txtMaxBlankRows at
                    ' "2", the third blank row in a row ends the loop. Val of non-numeric text is
                    ' 0, which makes the first blank row end it.
                    If Trim(TheRec) = "" Then
                        bRows = bRows + 1  ' count blank rows
                        If bRows > Val(txtMaxBlankRows.Text) Then
                            lblMsg.Text = "Max blank rows reached TT"
                            fnDebug("DIS, " & lblMsg.Text, 5, False, True, True, False)
                            Exit For
                        Else
                            GoTo NxtRow
                        End If
                    End If

                    ' Any non-blank row resets the count, so only an unbroken run of blank rows
                    ' can end the pass.
                    bRows = 0
                    WhereAT = "DTT -  xls rows After 111 -" & Row & "  / Sales Stuff"
                    If cboOptFiles.Text = "Merge" AndAlso ThisInFileType = InFileType.SuppliesNetwork Then
                    Else
                        If ThisInFileType = InFileType.Axess Then

                        End If
                    End If
                    ' The row is written into slot MyNdx before any filter runs. A row skipped
                    ' later leaves its text there until the next kept row overwrites the same
                    ' slot.
                    RecsAR(MyNdx) = Join(Flds, vbTab)
                    MyField = UBound(Flds)
                    ' The period begin and end are taken from the first row that has an end value.
                    ' Later rows do not replace them.
                    If ThePeriodEndSavedStr = "" Then
                        ' If we come to the end of the file should have these from the last row
                        GetFldIfThere(ThePeriodBeginSavedStr, pgmFInvoicePeriodBegin, False, 0, Nothing, False)
                        GetFldIfThere(ThePeriodEndSavedStr, pgmFInvoicePeriodEnd, False, 0, Nothing, False)
                    End If

                    Call GetFldIfThere(s, pgmFDeviceTotal, False, 0, Nothing, False)
                    ' The running total adds each device total rounded to two places, for example
                    ' Val("10.456") adds 10.46. The per-row array below keeps the unrounded value.
                    DeviceTotal1StAmt = DeviceTotal1StAmt + Math.Round(Val(s), 2)

                    ' The array is indexed by the sheet or line row number, not by MyNdx, so it
                    ' must be at least lUsedRows long.
                    DtPreDblAR(Row) = Val(s)   ' store this away for this row for pass 2 note - Pre = Devicetotal1stamt by Page, Dbl = device Double, AR Array


                    Call GetFldIfThere(CustomerNm, pgmFCustomer, False, 0, Nothing, bCustomerNmFromBillingFileFromOption)
                    ' find out if we match one in the DB
                    Str = CustomerNm
                    ' When the name is found and the customer is inactive, the row is logged as
                    ' INFO and skipped, even before the database branch below.
                    If GetCustomerByName(CustomerNm, pOutReason) Then  ' told to me to use name, even when We have account #
                        s = GetDBFldFromRSIfThere(ODBCRSCustomer, "Active", CustomerFieldNmsAR, CommonM.B3, "Customers", pOutReason)

                        ' Any of I, 0, N or F counts as inactive. The whole string is
                        ' compared, case-sensitive.
                        CustomerInactiveBol = s = "I" OrElse s = "0" OrElse s = "N" OrElse s = "F"
                        If CustomerInactiveBol Then
                            WarMsg = "INFO" & vbTab & CommonM.InCntWorkingOn & vbTab & CustomerNm & vbTab & "Pass1 Skipping Inactivate customer " & CustomerNm
                            WriteLog(WarMsg, False, False, "", "", "", "", "", "")

                            GoTo NxtRow
                        End If
                    End If

                    ' When the name came from an option rather than from the file, and the file
                    ' field was empty, the name is written into the customer field so later reads
                    ' of Flds see it.
                    If bCustomerNmFromBillingFileFromOption Then
                        If Str = "" Then
                            Call PutFldIfThere(CustomerNm, pgmFCustomer, 0)
                        End If
                    End If
                    CustomerNmFromBillingFile = CustomerNm ' save the name

                    Call GetFldIfThere(TheManuf, pgmFMake, False, 0, Nothing, False)
                    myPPName = CustomerNm  ' this may change below


                    TheName = CustomerNm

                    ' For XPPS-like files other than print-audit and Axess, a row with no customer
                    ' name and an empty first field is skipped.
                    If FileIsNotXPPSLike = False Then
                        If optFileTypePrintAudit.Checked = False Then
                            If optFileTypeAxess.Checked = False Then

                                If myPPName = "" Then
                                    If Flds(1) = "" Then GoTo NxtRow
                                End If
                            End If
                        End If
                    End If
                    ' Only rows starting with lower-case "total" are skipped here. The test is
                    ' case-sensitive.
                    If FileIsNotXPPSLike Then
                        If TheRec <> "" Then
                            If TheRec.StartsWith("total") Then
                                GoTo NxtRow

                            End If
                        End If
                    End If
                    If FileIsNotXPPSLike Then
                        If TheRec <> "" Then
                            If TheRec.StartsWith("Company Confidential") Then GoTo NxtRow
                        End If
                    End If
                    If TheRec = "" Then GoTo NxtRow
                    ' Exclusion is per row. The upper-cased name is looked up in
                    ' CustomerNamesExcludedUCAR, and an excluded row skips the QuickBooks and
                    ' e-mail checks further down.
                    ThisCustomerNameExcluded = False ' per row default

                    If txtCustomerExpenseNames.Text <> "" Then
                        ThisCustomerNameExcluded = Array.IndexOf(CustomerNamesExcludedUCAR, UCase(CustomerNm)) > -1
                    End If
                    ' With no database selected, model filtering, database lookups and the active
                    ' checks are all bypassed, and the flow goes straight to building the ship-to
                    ' block.
                    If optDBNone.Checked Then
                    Else
                        WhereAT = "DTT -  opt DB None " & Row
                        MySerNo = ""
                        Call GetFldIfThere(ModelStr, pgmFModel, False, 0, Nothing, False)
                        ' Model filtering needs Professional or higher and a non-empty ignore
                        ' list. An exact match is tried first, then a trimmed, case-insensitive
                        ' match, so "abc" in the list also drops model "ABC".
                        If thisPV >= PVersion.Professional AndAlso IgnoreModelsAR IsNot Nothing AndAlso IgnoreModelsNdx > 0 Then

                            If ModelStr <> "" Then
                                If IgnoreModelsAR.Contains(ModelStr) Then
                                    GoTo NxtRow
                                Else
                                    For Each s In IgnoreModelsAR
                                        s = Trim(s)
                                        If s <> "" Then
                                            If s.ToUpper = ModelStr.ToUpper Then
                                                ' This name is in the list of names to ignore
                                                GoTo NxtRow

                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        End If

                        TmpStr = ""
                        ' On a False result, TmpStr is a control signal. "NextRow" skips the row,
                        ' "NODBREC" in any case appends the reason to NameMsg and continues
                        ' without database data, and "cancel" exits. A pending stop or cancel is
                        ' checked first.
                        If ProcessTheFileRowsPass1GetDBRecs(MyQBNameOrPPFromGetCustomer, MyCustItemsRecordsReturned, MySerNo, myPPName, TmpStr, pOutReason) = False Then
                            If bStop = True Then
                                bStopIgnore = False
                                GoTo PTFRExit
                            End If
                            If retB = vbCancel Then
                                GoTo PTFRExit
                            End If
                            If TmpStr = "NextRow" Then GoTo NxtRow
                            If UCase(TmpStr) = "NODBREC" Then
                                NameMsg = NameMsg & pOutReason
                                GoTo NoDBrec
                            End If

                            If TmpStr = "cancel" Then
                                GoTo PTFRExit

                            End If

                            ' Any other TmpStr value stops the whole run and returns False, with
                            ' the signal named in pOutReason.
                            pOutReason = "Invalid Go To " & TmpStr & " " & pOutReason
                            bStop = True
                            retB = vbCancel
                            fnDebug(pOutReason, 5, False, True, True, False)
                            GoTo PTFRExit

                        End If
                        WhereAT = "DTT -  ODBC RS Customer 222 " & Row


                        ' The customer Active field is read again after the database lookup. As in
                        ' the earlier check, the whole string is compared, case-sensitive.
                        s = GetDBFldFromRSIfThere(ODBCRSCustomer, "Active", CustomerFieldNmsAR, CommonM.B3, "Customers", pOutReason)


                        ' An inactive customer is skipped here only when optPurchaseNeither is
                        ' checked. An inactive device, checked next, is always skipped.
                        CustomerInactiveBol = s = "I" OrElse s = "0" OrElse s = "N" OrElse s = "F"

                        ' ---------------------------------------------------
                        If CustomerInactiveBol AndAlso optPurchaseNeither.Checked Then
                            CommonM.Msg = "Process the File Rows Pass 1 Skipping Inactive Customer " & CustomerNm & " ser#=" & MySerNo

                            WarMsg = "INFO" & vbTab & Row & vbTab & CustomerNm & vbTab & CommonM.Msg

                            WriteLog(WarMsg, False, False, "", "", "", "", "", "")

                            GoTo NxtRow
                        End If


                        s = GetDBFldFromRSIfThere(ODBCRSCustomerItems, "Active", CustomerItemsFieldNmsAR, CommonM.B3, "CustomerItems", pOutReason)
                        ' Only the first character, upper-cased, is compared, so "No", "n"
                        ' and "false" count as inactive values, as in pass 2.
                        s = Microsoft.VisualBasic.Left(UCase(s), 1)


                        ' A device counts as inactive if its CustomerItems Active value starts
                        ' with I, 0, N or F in any case. Such rows are logged as INFO and skipped.
                        CustomerDeviceInactiveBol = s = "I" OrElse s = "0" OrElse s = "N" OrElse s = "F"

                        ' ---------------------------------------------------

                        If CustomerDeviceInactiveBol Then
                            CommonM.Msg = "Process the File Rows Pass 1 Skipping Inactive Customer Device " & CustomerNm & " ser#=" & MySerNo

                            WarMsg = "INFO" & vbTab & Row & vbTab & CustomerNm & vbTab & CommonM.Msg

                            WriteLog(WarMsg, False, False, "", "", "", "", "", "")

                            GoTo NxtRow
                        End If
                    End If


                    ' -----------------------------------

                    '--- now from the import file
                    lblMsg.Text = "Pass 1 - Reading Input for row=" & Row & " " & CustomerNm & " file=" & InputFN

                    lblMsg.Refresh()
' Both the fall-through from the database branch and the NODBREC jump land here, so rows without a
' database record still get ship-to blocks and a sort key.
NoDBrec:

                    WhereAT = "DTT - x  Row  " & Row & "NoDBRec row=" & Row & " " & CustomerNm

                    If FileIsNotXPPSLike = False Then
                        WhereAT = "DTT - xxxx  Row  " & Row & "NoDBRec row=" & Row & " " & CustomerNm
                        ' The ship-to blocks for the current row and the look-ahead row are built
                        ' from Flds and nxtFlds. A False result does not stop the row.
                        If MakeAddrArrayFromFlds(CommonM.Flds, CustomerShipToBlock, "", pOutReason) = False Then
                            i = i

                        End If
                        WhereAT = "DTT - x 222  Row  " & Row & " Reading Input for row=" & Row & " " & CustomerNm

                        If MakeAddrArrayFromFlds(nxtFlds, NxtCustomerShipToBlock, "", pOutReason) = False Then
                            i = i

                        End If

                        If NxtCustomerShipToBlock = "" Then
                            i = i
                        End If
                    End If

                    If True Then
                        qbCommon.ThisCustomerRet = Nothing
                        If CustomerNm = "" Then
                            i = i
                        End If
                        If MyTesting Then
                            If ProcessTheFileRowsPass1testSwt = False Then
                                ProcessTheFileRowsPass1testSwt = True
                            End If
                        End If
                        x = CustomerNm
                        WhereAT = "DTT - xTTTT  Row= " & Row & " name=" & CustomerNm
                        Call GetFldIfThere(CustomerSerNoStr, pgmFSerialNo, False, 0, Nothing, False)
                        If CustomerSerNoStr = "LX5690762" Then
                            i = i
                        End If
                        If IgnoreModelsAR Is Nothing Then
                            ' An unset ignore list becomes an empty array, so later code sees an
                            ' array rather than Nothing.
                            ReDim IgnoreModelsAR(-1)
                        End If

                        Call GetFldIfThere(ModelNameStr, pgmFModel, False, 0, Nothing, False)
                        If thisPV >= PVersion.Professional AndAlso IgnoreModelsAR IsNot Nothing AndAlso IgnoreModelsNdx > 0 Then

                            If ModelNameStr <> "" Then
                                WhereAT = "DTT - xT777 Row= " & Row & " name=" & CustomerNm

                                ' The model is trimmed for the exact match here, unlike the
                                ' earlier check. The loop still compares the untrimmed model,
                                ' case-insensitive.
                                If IgnoreModelsAR.Contains(Trim(ModelNameStr)) Then
                                    GoTo NxtRow

                                Else
                                    For Each s In IgnoreModelsAR
                                        s = Trim(s)
                                        If s <> "" Then
                                            If s.ToUpper = ModelNameStr.ToUpper Then
                                                ' This name is in the list of names to ignore
                                                GoTo NxtRow

                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        End If
                        WhereAT = "PTFRP1, llll  3763 "
                        ' Model and serial are joined with "|", for example "X1|123", and this
                        ' pair is what later goes into the sort key.
                        ModelNameStr = ModelNameStr & "|" & CustomerSerNoStr
                        n = CustomerSerNoStr.Length
                        If n < 30 Then

                            CustomerSerNoStr = CustomerSerNoStr & "".PadLeft(30 - n, " ")
                        End If

                        If ThisCustomerNameExcluded = False Then  ' already have the help data and do not need QBCustomer or QBItem Rec

                            ' When the customer query is not bypassed, the name is checked only
                            ' against CustomerFNAR. An exact match, then a case-insensitive one,
                            ' jumps to NxtRow1 and skips the QuickBooks and e-mail steps for this
                            ' row.
                            If aLanviToM.FormSettingsBase.chkBypassCustomerQuery.Checked = False Then

                                s = UCase(CustomerNm)
                                WhereAT = "PTFRP1, 222bbb "

                                If s <> "" Then

                                    ' A name already known, exactly or upper-cased in
                                    ' CustomerFNAR, jumps past the
                                    ' QuickBooks and e-mail checks. The row still gets a sort
                                    ' key.
                                    i = Array.IndexOf(CustomerFNAR, CustomerNm)
                                    If i > -1 Then
                                        GoTo NxtRow1


                                    End If
                                    For i = 0 To UBound(CustomerFNAR)
                                        If s = UCase(CustomerFNAR(i)) Then
                                            ' We ALREADY HAVE THIS NAME
                                            GoTo NxtRow1

                                        End If
                                    Next i

                                End If

                                ' Reached when the name is not found, and also when the name is
                                ' blank. The note is added to NameMsg, but the row is still kept.
                                NameMsg = NameMsg & "Name (" & x & ") is not in QB customer names " & vbCrLf

                            Else
                                If ProcessTheFIleRowsPass1SaveName <> MyQBNameOrPPFromGetCustomer Then  ' this is to prevent dupe calls same ppname
                                    ' The name is trimmed before the blank test, so a name of only
                                    ' spaces counts as blank.
                                    MyQBNameOrPPFromGetCustomer = Trim(MyQBNameOrPPFromGetCustomer)

                                    ' A blank QuickBooks name raises an error prompt. Cancel ends
                                    ' the pass; any other answer skips the row.
                                    If MyQBNameOrPPFromGetCustomer = "" Then
                                        Call GetFldIfThere(x, pgmFSerialNo, False, 0, Nothing, False)

                                        pOutReason = "The QB Name is blank for ser#=" & x & " row=" & Row
                                        WarMsg = "ERROR" & vbTab & pOutReason

                                        DoErrorsNoReturnCancelStop(pOutReason, WarMsg, "Click YES to skip and Continue, No to Terminate, Cancel to STOP", vbYesNo, 7, False, False, True, False)
                                        If retB = vbCancel Then GoTo PTFRExit


                                        GoTo NxtRow

                                    Else
                                        ' A failed query only adds the name, serial number and
                                        ' reason to NameMsg. The row is kept, and ThisCustomerRet
                                        ' stays Nothing.
                                        If qbCommon.CustomerQuerySub(CustRetObj, MyQBNameOrPPFromGetCustomer, "", CustomerCollection, False, Nothing, Nothing, Nothing, "", "", "", "", "", "", True, 500, CustNdx, False, False, pOutReason) = False Then

                                            AddNewCustomer = False ' returns true if it is added
                                            If AddNewCustomer Then  ' set to false so this is not used
                                                If qbCommon.CustomerAddSub(MyQBNameOrPPFromGetCustomer, Nothing, Nothing,
                                                                           "", "", "", "", "", "", "",
                                                                           "", "", "", "", "", "", "", "", "", "",
                                                                           "", "", "", "", "", "", "", "", "", "",
                                                                           Nothing, Nothing, "", "", "", True) = False Then

                                                    NameMsg = NameMsg & myPPName & "," & CustomerNm & "," & MySerNo & vbCrLf

                                                Else
                                                    CustRetObj = qbCommon.CustomerRet
                                                    If CustomerCollection Is Nothing Then
                                                        CollectionClear(CustomerCollection)
                                                    End If

                                                End If
                                            End If

                                            NameMsg = NameMsg & myPPName & "," & CustomerNm & "," & MySerNo & " " & pOutReason & vbCrLf

                                        Else ' getitem false


                                            ' Outside QBOE, the result is copied into both
                                            ' CustomerRet and ThisCustomerRet, but only when it is
                                            ' not Nothing. Under QBOE, ThisCustomerRet takes
                                            ' CustRetObj as is.
                                            If DoingQBOE = False Then
                                                qbCommon.CustomerRet = CustRetObj
                                                If qbCommon.CustomerRet Is Nothing = False Then
                                                    qbCommon.ThisCustomerRet = CustRetObj
                                                    If CustomerCollection Is Nothing Then
                                                        CollectionClear(CustomerCollection)
                                                    End If
                                                End If
                                            Else
                                                qbCommon.ThisCustomerRet = CustRetObj
                                            End If

                                        End If ' get item false

                                    End If

                                Else
                                    If ProcessTheFIleRowsPass1SaveName <> MyQBNameOrPPFromGetCustomer Then  ' this is to prevent dupe calls same ppname
                                        If qbCommon.CustomerRet Is Nothing = False Then
                                            qbCommon.ThisCustomerRet = qbCommon.CustomerRet
                                        Else
                                            i = i

                                            qbCommon.ThisCustomerRet = qbCommon.CustomerRet
                                        End If

                                    Else
                                        ' The same name as the previous row is only logged, and no
                                        ' new query is made. ThisCustomerRet stays as cleared
                                        ' earlier in this row, so the delivery and e-mail checks
                                        ' below are skipped.
                                        WarMsg = "PTFRP1, Name=" & MyQBNameOrPPFromGetCustomer & " ProcessTheFIleRowsPass1SaveName=" & ProcessTheFIleRowsPass1SaveName
                                        fnDebug(WarMsg, 5, False, True, True, False)

                                    End If

                                End If

                            End If
                        End If

                        ' The saved name is compared on the next row, so only consecutive rows
                        ' with the same QuickBooks name share one query.
                        ProcessTheFIleRowsPass1SaveName = MyQBNameOrPPFromGetCustomer
                        WhereAT = "PTFRP1, llll  3825 "
                        Dim CustomerDeliveryMethod1 As String = ""
                        If qbCommon.ThisCustomerRet Is Nothing Then
                            WarMsg = "PTFRP1, Delivery method but This Customer Record is nothing"
                            fnDebug(WarMsg, 5, False, True, True, False)
                        End If
                        ' The delivery method is read only for Professional or higher, when
                        ' QuickBooks supports it and invoice option 2 is checked. A missing
                        ' customer record leaves it blank.
                        If thisPV >= PVersion.Professional AndAlso (Not qbCommon.IsDeliveryMethodNOTSupported) AndAlso lstOptSettingsInvoice.GetItemChecked(2) Then

                            If qbCommon.ThisCustomerRet IsNot Nothing Then

                                qbCommon.QBGetVal(qbCommon.ThisCustomerRet.DeliveryMethod, CustomerDeliveryMethod1, False, False, False)

                            End If


                        End If

                        'Check if Customer Is Eligible for external output file And Option To write is checked. 
                        If thisPV >= PVersion.Professional AndAlso Not qbCommon.ThisCustomerRet Is Nothing Then
                            Dim DoEmailForCustomer As Boolean = False
                            If chkExternalFileWrite.Checked Then
                                ' The record is cast to the QuickBooks customer interface so its
                                ' custom fields can be tested for external-file eligibility.
                                Dim CustomerDetail = CType(qbCommon.ThisCustomerRet, Interop.QBFC16.ICustomerRet)
                                Dim ExternalMsg As String = ""
                                DoEmailForCustomer = ExternalOutput.IsEligibleForExternalByCF(CustomerDetail, ExternalMsg)
                                qbCommon.ThisCustomerRet = CustomerDetail

                            End If
                            ' The address is validated when the customer is eligible for external
                            ' output or invoices are set to e-mail. An invalid address raises a
                            ' warning prompt, and Cancel ends the pass.
                            If DoEmailForCustomer OrElse lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceSetToEmailEn) Then

                                Dim CustomerEmail As String = QBGetEmailAddr(qbCommon.ThisCustomerRet)
                                If EmailValid(CustomerEmail, RetStr) = False Then

                                    pOutReason = "Invalid email Address and set to email - cannot be emailed email=" & CustomerEmail & " Name=" & MyQBNameOrPPFromGetCustomer & " Record#=" & InCntWorkingOn

                                    ' A cancel still pending from an earlier prompt exits before a
                                    ' new prompt is shown.
                                    If retB = vbCancel Then GoTo PTFRExit
                                    WarMsg = "WARNING" & vbTab & CommonM.InCntWorkingOn & vbTab & MyQBNameOrPPFromGetCustomer & vbTab & pOutReason
                                    DoErrorsNoReturnCancel(pOutReason, WarMsg, "Click YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, 7, False, False, True)
                                    If retB = vbCancel Then GoTo PTFRExit

                                End If
                            End If
                        End If
' Rows whose name was found in CustomerFNAR join the normal flow here, skipping the QuickBooks
' query and the e-mail checks.
NxtRow1:
                    End If

                    WhereAT = "PTFRP1, After Have EMp0 " & sSaveName
                    ' Data rows lead with "999999", except unsorted print-audit rows, which use
                    ' the five-digit row number so they keep file order.
                    InvcToAllStr = "999999"
                    Call GetFldIfThere(CustomerStr, pgmFCustomer, False, 0, Nothing, False)
                    n = CustomerStr.Length
                    ' Key parts are padded to fixed widths so that string order follows field
                    ' order. For example, "ACME" gets 37 spaces to reach 41 characters. A longer
                    ' name is left as is.
                    If n < 41 Then
                        CustomerStr = CustomerStr & "".PadLeft(41 - n, " ")
                    End If
                    CustomerStr1 = ""
                    ' Pooling needs the pooling option, Enterprise level and more than payables.
                    ' The pool name comes from the CustomerItems record and must exist in the pool
                    ' table, or a warning prompt is shown.
                    If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsPoolingEn) Then
                        If thisPV >= PVersion.Enterprise Then
                            If Not DoPayablesOnly Then

                                ThePoolName = DBGetIfThere("PoolName", ODBCRSCustomerItems, drCustomerItemsCurrent, DBTabNameCustomerItems, True, False, True, pOutReason)

                                If ThePoolName <> "" Then

                                    If PoolDoesNameExists(ThePoolName, ThisPoolNdx, pOutReason) = False Then
                                        If retB = vbCancel Then GoTo PTFRExit
                                        pOutReason = "Pool Name (" & ThePoolName & ") not found in Pool table  Cust=" & MyQBNameOrPPFromGetCustomer & " Billing File Record#=" & InCntWorkingOn & vbCrLf & pOutReason

                                        WarMsg = "WARNING" & vbTab & CommonM.InCntWorkingOn & vbTab & MyQBNameOrPPFromGetCustomer & vbTab & pOutReason
                                        DoErrorsNoReturnCancel(pOutReason, WarMsg, "Click YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, 7, False, False, True)
                                        If retB = vbCancel Then GoTo PTFRExit

                                    End If

                                End If
                            End If
                        Else

                        End If
                    End If


                    EnterpriseStr = ThePoolName
                    n = EnterpriseStr.Length
                    If Len(EnterpriseStr) < 30 Then EnterpriseStr = EnterpriseStr & "".PadLeft(30 - n, " ")
                    ' When invoices are not combined, the file's customer name forms a second key
                    ' part, so rows under one QuickBooks name but different file names stay apart.
                    If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceCombineEn) = False Then

                        CustomerStr1 = CustomerNm
                        n = CustomerStr1.Length
                        If n < 41 Then
                            CustomerStr1 = CustomerStr1 & "".PadLeft(41 - n, " ")
                        End If
                    End If
                    If CustomerStr1.ToUpper.Contains("SAMPLE CUSTOMER CO") Then
                        n = n

                    End If
                    ' Add it to the Format
                    n = ModelNameStr.Length
                    If n < 30 Then ModelNameStr = ModelNameStr & "".PadLeft(30 - n, " ")
                    ' Unless the file's ship-to is ignored, the current row's ship-to block is
                    ' padded to 50 characters and placed before the model in the key.
                    If CustomerIgnoreFileShipToBol = False Then

                        SortKeyShipTo = CustomerShipToBlock
                        n = SortKeyShipTo.Length
                        If n < 50 Then SortKeyShipTo = SortKeyShipTo & "".PadLeft(50 - n, " ")
                    End If
                    If MyTesting Then
                    End If

                    ' For merged files, the padded file name replaces the customer part whenever
                    ' it is not blank.
                    If doingMergeFiles Then
                        If CustomerStr1 <> "" Then
                            CustomerStr = CustomerStr1
                        End If

                    End If
                    If optFileTypePrintAudit.Checked Then
                        If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsSortPrintAuditEn) = False Then   ' not sort by customer 
                            InvcToAllStr = Format(Row, "00000")
                        End If
                    End If
                    If CustomerStr1.ToUpper.Contains("SAMPLE CUSTOMER CO") Then
                        n = n

                    End If
                    UnitNrStr = ""
                    ' Sorting by location adds the CustomerItems LocID, padded to 30 characters,
                    ' as its own key part.
                    If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoicesSortByLocIDEn) Then  ' DO  sec locations
                        sLocid = ODBCm.GetDBFldFromRSIfThere(ODBCm.ODBCRSCustomerItems, "LocID", CustomerItemsFieldNmsAR, CommonM.B3, "CustomerItems", pOutReason)
                        UnitNrStr = sLocid
                        If UnitNrStr.Length < 30 Then UnitNrStr = UnitNrStr & "".PadLeft(30 - UnitNrStr.Length, " ")
                    End If

                    ' Sorting by QuickBooks name without breaking on it puts the file name before
                    ' the customer name; otherwise the customer name comes first. For example,
                    ' MyNdx 3 on row 12 ends the key with "^00003^00012".
                    If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoicesSortByQBNameEn) = True _
                        AndAlso lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoicesDontBreakOnQBNmEn) = False Then
                        SortKey = InvcToAllStr & "|" & CustomerStr1 & "|" & CustomerStr & "|" & UnitNrStr & "|" & SortKeyShipTo & ModelNameStr & "^" & Format(MyNdx, "00000") & "^" & Format(Row, "00000")
                    Else
                        SortKey = InvcToAllStr & "|" & CustomerStr & "|" & CustomerStr1 & "|" & UnitNrStr & "|" & SortKeyShipTo & ModelNameStr & "^" & Format(MyNdx, "00000") & "^" & Format(Row, "00000")
                    End If

                    WarMsg = "PTFRP1, Sortkey=" & SortKey & " SortKeyShipTo=" & SortKeyShipTo
                    fnDebug(WarMsg, 5, False, True, True, False)
                    WhereAT = "PTFRP1, DO Sort Key " & SortKey

                    ' Keys are stored upper-cased, so their order ignores letter case. The
                    ' trailing MyNdx links each key back to its RecsAR entry.
                    cboSort.Items.Add(SortKey.ToUpper)

                    i = MyNdx
                    ' For a kept row, the QuickBooks name is appended to the stored record as one
                    ' more tab field. MyNdx then moves to the next slot.
                    If RecsAR(i) <> "" OrElse RecsAR(i).StartsWith(vbTab & vbTab & vbTab & vbTab) Then
                        RecsAR(i) &= vbTab & MyQBNameOrPPFromGetCustomer
                    End If

                    ' save this rec to be used in the second pass
                    MyNdx = MyNdx + 1
                Else

                    ' Rows before the heading get a "000000" key but are not added to cboSort or
                    ' RecsAR.
                    InvcToAllStr = "000000"
                    SortKey = InvcToAllStr & "^" & Format(Row, "00000")

                End If ' are we skipping to start of data

                ' The heading is detected after the data branch, so data starts on the next
                ' iteration. The tests run in order: XPPS "INVOICE NUMBER", Accessment "IP
                ' Address", Axess on any row, print-audit "Name" or "CUSTOMER", "Model Name", the
                ' SuppliersNetwork heading, then SuppliesNetwork on any row.
                If StartSwt = False Then
                    s = TheRec
                    If TheRec.ToUpper.StartsWith("INVOICE NUMBER") AndAlso FileIsNotXPPSLike = False Then

                        StartSwt = True
                        ' Because the loop bounds are already fixed, a new RowStart only changes
                        ' the trial-limit count, which then runs from the heading. TrnsHdrAR keeps
                        ' the heading fields.
                        RowStart = Row + 1
                        InvcToAllStr = "000000"
                        SortKey = InvcToAllStr & "^" & Format(Row, "00000")
                        TrnsHdrAR = VB6CopyArray(Flds)

                    ElseIf TheRec.StartsWith("IP Address") AndAlso optFileTypeAccessment.Checked Then
                        StartSwt = True
                        RowStart = Row + 1
                        InvcToAllStr = "000000"
                        SortKey = InvcToAllStr & "^" & Format(Row, "00000")
                        TrnsHdrAR = VB6CopyArray(Flds)

                    ElseIf optFileTypeAxess.Checked Then
                        ' Axess files start on the first row checked. RowStart is left unchanged
                        ' and no heading text is needed.
                        StartSwt = True
                        ' just stop checking before the end of the file
                        InvcToAllStr = "000000"
                        SortKey = InvcToAllStr & "^" & Format(Row, "00000")
                        TrnsHdrAR = VB6CopyArray(Flds)

                    ElseIf optFileTypePrintAudit.Checked AndAlso (TheRec.StartsWith("Name") OrElse TheRec.ToUpper.StartsWith("CUSTOMER")) Then
                        StartSwt = True
                        RowStart = Row + 1
                        InvcToAllStr = "000000"
                        SortKey = InvcToAllStr & "^" & Format(Row, "00000")
                        TrnsHdrAR = VB6CopyArray(Flds)

                    ElseIf optFileTypeDistributionManagement.Checked AndAlso TheRec.StartsWith("Model Name") Then
                        StartSwt = True
                        RowStart = Row + 1
                        InvcToAllStr = "000000"
                        SortKey = InvcToAllStr & "^" & Format(Row, "00000")
                        TrnsHdrAR = VB6CopyArray(Flds)

                    ElseIf TheRec.StartsWith(SuppliersNetworkHeaderAR(0)) Then
                        StartSwt = True
                        RowStart = Row + 1
                        InvcToAllStr = "000000"
                        SortKey = InvcToAllStr & "^" & Format(Row, "00000")
                        TrnsHdrAR = VB6CopyArray(Flds)

                    ElseIf ThisInFileType = InFileType.SuppliesNetwork Then
                        ' When no heading matched, SuppliesNetwork files start anyway. RowStart is
                        ' left unchanged.
                        StartSwt = True
                        InvcToAllStr = "000000"
                        SortKey = InvcToAllStr & "^" & Format(Row, "00000")
                        TrnsHdrAR = VB6CopyArray(Flds)
                    Else
                        i = i
                    End If
                Else
                    ' Started
                    i = i
                    If lstOptSettingsInvoice.GetItemChecked(21) _
                        AndAlso ThePoolName <> "" _
                        AndAlso thisPV >= PVersion.Enterprise Then
                    End If


                End If
' Every row, skipped or kept, ends here, and its fields are copied to PrevFlds for the next
' iteration.
NxtRow:
                CommonM.PrevFlds = VB6CopyArray(Flds)

                WhereAT = "PTFRP1, Next Row Sort Key " & SortKey

            Next Row ' Main Loop

        Catch ex As Exception
            ' The message holds the VB error number, the exception text and any inner exception
            ' text. The prompt is shown, and the flow then continues past End Try.
            pOutReason = "Process The File Rows Pass 1 Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then Debugger.Break()
            WarMsg = "CRITICAL" & vbTab & CommonM.InCntWorkingOn & vbTab & TheName & vbTab & pOutReason
            ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, WarMsg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)

        End Try
        ' This line is reached after the loop ends, after an Exit For and after the Catch block.
        ' Only the GoTo PTFRExit jumps skip it.
        retc = True


PTFRExit:
        ' Every exit path logs the result and the count of sort keys, then calls closeSS.
        fnDebug("Process The File Rows Pass 1 Exit " & retc & " " & pOutReason & " cnt=" & cboSort.Items.Count & " Retb=" & retB, 5, False, True, True, False)
        closeSS()

        ProcessTheFileRowsPass1 = retc

    End Function

End Class
