' Keeps an in-memory table of report transactions (type, reference number, date, name, amount)
' that callers search by reference and type, and saves it as a tab-separated file in the cache
' folder. The table is a two-dimensional string array whose column positions come from header
' names, with a row counter marking the next free row; every routine shares these module fields.
' The housekeeper fills the table once per run: from the saved file if it has lines, otherwise
' from a detail report query that is then written back to the file. Lookups and additions do
' nothing unless the cache checkbox in settings is checked, and the error handlers of the load,
' write, lookup, add and report routines uncheck it, disabling the cache.
Option Explicit On
Imports System.IO
Module QBCacheTrans
    ''' <summary>
    ''' Column positions in CacheTransRptAR, set from header names by CacheTransGetNamesCols; -9
    ''' means the header lacked that name.
    ''' </summary>
    Public CacheTransRptTxnIDCol As Short
    Public CacheTransRptTypeCol As Short
    Public CacheTransRptDateCol As Short
    Public CacheTransRptNameCol As Short
    Public CacheTransRptRefNoCol As Short
    Public CacheTransRptAmtCol As Short
    Public CacheTransRptEditSequenceCol As Short

    ''' <summary>
    ''' Rows by columns; the row at CacheTransRptNdx is the next one CacheTransAddTo fills.
    ''' </summary>
    Public CacheTransRptAR(,) As String
    Public CacheTransRptColDescAR() As String
    ''' <summary>
    ''' Row of the last successful lookup, or -9392 after a lookup that found nothing.
    ''' </summary>
    Public ThisCacheTransRptNdx As Int32
    ''' <summary>
    ''' Rows in use and index of the next free row; set by the file load, the report load and the
    ''' bounds reset.
    ''' </summary>
    Public CacheTransRptNdx As Int32
    Public Const CacheTransRptFN As String = "CacheTransRpt.dat"
    Public QBCacheTransRptFFn As String
    ''' <summary>
    ''' True once the table holds rows from the file or the report; the housekeeper uses it so
    ''' loading happens once.
    ''' </summary>
    Public CacheTransRptLoadedBol As Boolean
    ''' <summary>
    ''' Rebuilds the table from the saved file and returns how many lines after the header it read,
    ''' blank ones included; returns 0 when the folder or file is missing or an error occurs.
    ''' </summary>
    Public Function CacheTransRptFileLoad() As Int32
        On Error GoTo Err_Renamed

        Dim Ndx As Int32
        Dim Col As Int32
        Dim RetB As Boolean
        Dim Str As String
        Dim FFn As Short
        Dim ColDescCt As Int32
        Dim ColFFx As Int32


        If QBCachePth = "" Then
            QBCachePth = ProdPath & "Cache\"

        End If
        ' A missing folder is created so a later write can succeed, but there is nothing to read
        ' yet.
        If My.Computer.FileSystem.DirectoryExists(QBCachePth) = False Then
            MkDir(QBCachePth)
            MsgBox("There is not cache file to load (folder missing but was created)" & vbCrLf & QBCachePth)
            Exit Function
        End If

        QBCacheTransRptFFn = QBCachePth & CacheTransRptFN
        If My.Computer.FileSystem.FileExists(QBCacheTransRptFFn) = False Then

            MsgBox("There are no transactions file " & vbCrLf & QBCacheTransRptFFn) : Exit Function


        End If
        FFn = CShort(FreeFile())
        FileOpen(FFn, QBCacheTransRptFFn, OpenMode.Input)

        ' The first line is the header written by CacheTransRptFileWrite: column names, then
        ' TxnID, EditSequence, company name, company file and the row count last.
        Str = LineInput(FFn)
        CacheTransRptColDescAR = Split(Str, vbTab)
        ColDescCt = UBound(CacheTransRptColDescAR)

        CacheTransGetNamesCols(CacheTransRptColDescAR)
        ' Val reads the trailing row count to size the table: a count of 250 gives row bound 350,
        ' and 11 header fields (ColDescCt 10) give column bound 18. True forces a fresh table and
        ' resets the row counter to 0.
        ColFFx = CInt(Val(CacheTransRptColDescAR(UBound(CacheTransRptColDescAR))))
        CheckCacheTransRptBounds(True, ColFFx + 100, 1000, , ColDescCt + 8, 20)
        For Ndx = 0 To UBound(CacheTransRptAR)
            ' Rows beyond the allocated bound are not read.
            If EOF(FFn) Then Exit For
            Str = LineInput(FFn)
            Flds = Split(Str, vbTab)
            iFlds = CShort(UBound(Flds))
            ' A blank line leaves its row empty but still takes a row index and counts toward the
            ' result.
            If Str = "" Then
            Else
                ' The last three tab-separated fields of each line are not copied; the writer ends
                ' every cell with a tab, so the final field of a written line is empty.
                For Col = 0 To iFlds - 3

                    CacheTransRptAR(Ndx, Col) = Flds(Col)

                Next
            End If
        Next
        FileClose(FFn)
        ' After an early end of file Ndx is the number of lines read; if every row was filled it
        ' is the row bound plus one.
        CacheTransRptNdx = Ndx

        RetB = True

        CacheTransRptLoadedBol = (Ndx > 0)
        CacheTransRptFileLoad = CInt(Ndx)
        Exit Function

Err_Renamed:
        Ern = Err.Number : Erd = Err.Description : Msg = "Cache Trans Rpt File Load Err=" & CStr(Ern) & " " & Erd
        If MyTesting = True Then Stop : Resume
        ' Closes the file only if a handle was obtained, then disables the cache.
        If FFn <> 0 Then FileClose(FFn)
        Msg = "Internal problem with Cache Transactions - Being Disabled" & vbCrLf & vbCrLf & Msg
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, , , True)
        My.Forms.frmSettingsBase.chkCacheTransReportEnabled.CheckState = CheckState.Unchecked
        Exit Function
    End Function
    ''' <summary>
    ''' Overwrites the cache file with a header and every row whose first seven cells are not all
    ''' empty, returning the lines written including the header; returns 0 and writes nothing when
    ''' the row counter is 0.
    ''' </summary>
    Public Function CacheTransRptFileWrite() As Int32
        On Error GoTo Err_Renamed

        Dim Ndx As Int32
        Dim Col As Int32
        Dim RetBol As Boolean
        Dim Str As String
        Dim FFx As Short
        Dim Ct As Int32
        Dim HdrItm As String

        If QBCachePth = "" Then
            QBCachePth = ProdPath & "Cache\"

        End If
        If My.Computer.FileSystem.DirectoryExists(QBCachePth) = False Then
            MkDir(QBCachePth)
        End If
        QBCacheTransRptFFn = QBCachePth & CacheTransRptFN
        If CacheTransRptNdx = 0 Then
            MsgBox("There are no transactions in the file") : Exit Function
        End If
        FFx = CShort(FreeFile())
        HdrItm = "TxnID" & vbTab & "EditSequence" & vbTab & QBCompanyName & vbTab & qbCommon.QBCompanyFileNameCurr & vbTab & CStr(CacheTransRptNdx)
            FileOpen(FFx, QBCacheTransRptFFn, OpenMode.Output)
            Str = ""
            ' Copies column names up to TxnID, so after a file load the old TxnID, EditSequence,
            ' company, file and count fields are replaced by fresh ones. E.g. names Type, Date,
            ' Num, TxnID, EditSequence, Co, F, 40 with 55 rows give Type, Date, Num, TxnID,
            ' EditSequence, current company, current file, 55.
            For Col = 0 To UBound(CacheTransRptColDescAR)
                If CacheTransRptColDescAR(Col) = "TxnID" Then Exit For
                Str = Str & CacheTransRptColDescAR(Col) & vbTab

            Next
            PrintLine(FFx, Str & HdrItm)
            Ct += 1
            For Ndx = 0 To UBound(CacheTransRptAR)
                Str = ""
                For Col = 0 To UBound(CacheTransRptAR, 2)
                    Str = Str & CacheTransRptAR(Ndx, Col) & vbTab
                Next
                ' Seven leading tabs mean the first seven cells are empty, which marks unused
                ' preallocated rows; they are left out of the file.
                If Left(Str, 7) <> New String(CChar(vbTab), 7) Then
                    PrintLine(FFx, Str)
                    Ct += 1
                End If


            Next
            FileClose(FFx)

            RetBol = True


        CacheTransRptFileWrite = Ct
        Exit Function

Err_Renamed:
        Ern = Err.Number : Erd = Err.Description : Msg = "Cache Trans Rpt File Write Err=" & CStr(Ern) & " " & Erd
        ' Resume retries the failing statement once the user says the lock is gone; No ends the
        ' program through CloseEnd.
        If Ern = ErrFileLockedEn Then '' file is locked by another process
            Msg = "The output file is locked by another process. Hit YES after the file is unlocked or NO to TERMINATE" & vbCrLf & QBCacheTransRptFFn
            RetB = MsgBox(Msg, MsgBoxStyle.YesNo) : If RetB = MsgBoxResult.No Then CloseEnd()
            Resume
        End If
        If MyTesting = True Then Stop : Resume
        Msg = "Internal problem with Cache Transactions - Being Disabled" & vbCrLf & vbCrLf & Msg
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, , , True)
        My.Forms.frmSettingsBase.chkCacheTransReportEnabled.CheckState = CheckState.Unchecked
        Exit Function
    End Function

    ''' <summary>
    ''' Returns the amount and row index of the first row whose type and reference match; the
    ''' outputs stay -1919 and the result False when the cache is disabled, unallocated or has no
    ''' match.
    ''' </summary>
    Public Function CacheTransRefLookUP(ByRef pRefNo As Object, ByRef pTransType As Object, ByRef pOutAmt As Object, ByRef pOutNdx As Object, Optional ByRef pDoTransLookUP As Object = False) As Boolean
        On Error GoTo Err_Renamed
        Dim Ndx As Int32
        Dim TransType As String
        Dim RefNo As String
        Dim RetB As Boolean

        ThisCacheTransRptNdx = -9392
        pOutAmt = -1919 ''report not found
        pOutNdx = -1919 ''report not found
        If My.Forms.frmSettingsBase.chkCacheTransReportEnabled.CheckState <> CheckState.Checked Then Exit Function
        Ern = 0 : Erd = ""
        On Error Resume Next
        ' UBound raises an error while the table was never allocated, which here just means there
        ' is no cache.
        Ndx = UBound(CacheTransRptAR)
        Ern = Err.Number() '' If there are no reports 

        Erd = Err.Description
        On Error GoTo Err_Renamed
        If Ern <> 0 Then Exit Function
        For Ndx = 0 To UBound(CacheTransRptAR)

            TransType = CacheTransRptAR(Ndx, CacheTransRptTypeCol)
            RefNo = CacheTransRptAR(Ndx, CacheTransRptRefNoCol)
            ' Like treats the parameters as patterns, so wildcard characters such as * or ? in
            ' them can match several values; rows with an empty type or reference never match,
            ' which also skips unused rows.
            If TransType <> "" And RefNo <> "" And TransType Like pTransType And RefNo Like pRefNo Then
                ' The amount comes back as the cached string, not as a number.
                pOutAmt = CacheTransRptAR(Ndx, CacheTransRptAmtCol)
                ThisCacheTransRptNdx = Ndx : pOutNdx = Ndx
                RetB = True
                Exit For
            End If
        Next
        CacheTransRefLookUP = RetB
        Exit Function

Err_Renamed:
        Ern = Err.Number : Erd = Err.Description : Msg = "Cache Trans Ref LookUP Err=" & CStr(Ern) & " " & Erd
        If MyTesting = True Then Stop : Resume
        Msg = "Internal problem with Cache Transactions - Being Disabled" & vbCrLf & vbCrLf & Msg
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, , , True)
        My.Forms.frmSettingsBase.chkCacheTransReportEnabled.CheckState = CheckState.Unchecked
        Exit Function
    End Function

    ''' <summary>
    ''' Appends one row at the row counter with type, reference, name, date and amount as strings;
    ''' the TxnID and EditSequence cells stay empty.
    ''' </summary>
    Public Function CacheTransAddTo(ByRef pRefNo As Object, ByRef pTransType As Object, ByRef pDate As Object, ByRef pName As Object, Optional ByRef pAmt As Object = "") As Boolean

        Dim RetB As Boolean
        On Error GoTo Err_Renamed


        If My.Forms.frmSettingsBase.chkCacheTransReportEnabled.CheckState <> CheckState.Checked Then Exit Function

        ' Allocates a table with bounds 2000 by 20 on first use, and grows rows by 1000 once the
        ' counter reaches the last row index: counter 2000 with bound 2000 becomes bound 3000
        ' before this row is written.
        CheckCacheTransRptBounds(False, 2000, 1000, , 20, 20)
        ' If a column position is still -9 the assignment raises an error and the handler disables
        ' the cache.
        CacheTransRptAR(CacheTransRptNdx, CacheTransRptTypeCol) = CStr(pTransType)
        CacheTransRptAR(CacheTransRptNdx, CacheTransRptRefNoCol) = CStr(pRefNo)
        CacheTransRptAR(CacheTransRptNdx, CacheTransRptNameCol) = CStr(pName)
        CacheTransRptAR(CacheTransRptNdx, CacheTransRptDateCol) = CStr(pDate)
        CacheTransRptAR(CacheTransRptNdx, CacheTransRptAmtCol) = CStr(pAmt)
        CacheTransRptNdx += 1 : RetB = True
        CacheTransAddTo = RetB
        Exit Function

Err_Renamed:
        Ern = Err.Number : Erd = Err.Description : Msg = "Cache Trans Add To Err=" & CStr(Ern) & " " & Erd
        If MyTesting = True Then Stop : Resume
        Msg = "Internal problem with Cache Trans Add To - Being Disabled" & vbCrLf & vbCrLf & Msg
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, , , True)
        My.Forms.frmSettingsBase.chkCacheTransReportEnabled.CheckState = CheckState.Unchecked
        Exit Function
    End Function
    ''' <summary>
    ''' Sets each column position field from the header array; a name found twice takes its last
    ''' position, and names not present keep -9.
    ''' </summary>
    Private Function CacheTransGetNamesCols(ByRef pAR As Object) As Object
        On Error GoTo Err_Renamed
        Dim Ndx As Int16

        Ndx = -9
        CacheTransRptNameCol = Ndx : CacheTransRptRefNoCol = Ndx : CacheTransRptDateCol = Ndx : CacheTransRptTypeCol = Ndx : CacheTransRptAmtCol = Ndx : CacheTransRptTxnIDCol = Ndx : CacheTransRptEditSequenceCol = Ndx

        For Ndx = 0 To CShort(UBound(pAR))
            Select Case pAR(Ndx)
                Case "Name"
                    CacheTransRptNameCol = Ndx
                Case "Num"
                    CacheTransRptRefNoCol = Ndx
                Case "Date"
                    CacheTransRptDateCol = Ndx
                Case "Type"
                    CacheTransRptTypeCol = Ndx
                Case "Amount"
                    CacheTransRptAmtCol = Ndx
                Case "TxnID"
                    CacheTransRptTxnIDCol = Ndx
                Case "EditSequence"
                    CacheTransRptEditSequenceCol = Ndx

            End Select
        Next

        Exit Function

Err_Renamed:
        Ern = Err.Number : Erd = Err.Description : Msg = "Cache Trans Get NamesCols Err=" & CStr(Ern) & " " & Erd
        If MyTesting = True Then Stop : Exit Function : Resume
        Msg = "Internal problem with Cache Transactions - Being Disabled" & vbCrLf & vbCrLf & Msg
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, , , True)
        My.Forms.frmSettingsBase.chkCacheTransReportEnabled.CheckState = CheckState.Unchecked
        Exit Function
    End Function
    ''' <summary>
    ''' Queries a summary-only detail report for the transaction type chosen on the main form, dated
    ''' from the settings start date to 30 days ahead, then makes it the cache table with two extra
    ''' columns for TxnID and EditSequence. Returns False if the query fails.
    ''' </summary>
    Public Function CacheTransRptLoadReport() As Boolean

        On Error GoTo Err_Renamed

        fnDebug("Do Pressive Summary Entered ", 5, False, True, True, False)

        Dim FromDate As String
        Dim ToDate As String
        Dim TxnType() As String
        Dim Ndx As Integer

        Dim Str As String
        Dim IncludeColumnsAR() As Interop.QBFC16.ENIncludeColumn
        Dim ColumnCt As Integer


        Str = ""

        Ndx = 0
        ReDim TxnType(10)
        Ndx = 0
        ' Only the first checked option is used; invoice payments filter on Invoice transactions.
        ' With none checked Ndx stays 0 and the ReDim below leaves an empty type list.
        If My.Forms.frmMain.optInvoice.Checked = True Then
            TxnType(Ndx) = "Invoice" : Ndx += 1
        ElseIf My.Forms.frmMain.optInvoicePayment.Checked = True Then
            TxnType(Ndx) = "Invoice" : Ndx += 1
        ElseIf My.Forms.frmMain.optSalesReceipt.Checked = True Then
            TxnType(Ndx) = "SalesReceipt" : Ndx += 1
        ElseIf My.Forms.frmMain.optSalesOrder.Checked = True Then
            TxnType(Ndx) = "SalesOrder" : Ndx += 1
        ElseIf My.Forms.frmMain.optEstimate.Checked = True Then
            TxnType(Ndx) = "Estimate" : Ndx += 1
        End If
        ReDim Preserve TxnType(Ndx - 1)
        ColumnCt = 0
        ReDim IncludeColumnsAR(30)    '' these seem to have fixed values in the transaction detail report

        IncludeColumnsAR(ColumnCt) = Interop.QBFC16.ENIncludeColumn.icName : ColumnCt += 1
        IncludeColumnsAR(ColumnCt) = Interop.QBFC16.ENIncludeColumn.icAmount : ColumnCt += 1
        IncludeColumnsAR(ColumnCt) = Interop.QBFC16.ENIncludeColumn.icDate : ColumnCt += 1
        IncludeColumnsAR(ColumnCt) = Interop.QBFC16.ENIncludeColumn.icRefNumber : ColumnCt += 1
        IncludeColumnsAR(ColumnCt) = Interop.QBFC16.ENIncludeColumn.icTxnType : ColumnCt += 1
        IncludeColumnsAR(ColumnCt) = Interop.QBFC16.ENIncludeColumn.icTxnNumber : ColumnCt += 1
        ' Trims the array to the six columns actually set.
        ReDim Preserve IncludeColumnsAR(ColumnCt - 1)
        ' The count handed to the query is raised to at least 13, so 13 is passed although six
        ' columns are listed.
        If ColumnCt < 13 Then ColumnCt = 13

        FromDate = ""
        ToDate = CStr(Date.FromOADate((Today.ToOADate + 30)))
        FromDate = CStr(My.Forms.frmSettingsBase.dtpCacheTransDaysBack.Value)

        ' For the sample company the end date is a fixed date, moved to five days after today when
        ' that date has already passed.
        If IsSampleCompany = True Then
            ToDate = "12/31/2011"
            If CDate(ToDate) < Today Then
                ToDate = CStr(DateAdd(DateInterval.DayOfYear, 5, Today))
            End If

        End If
        ' Unchecking first makes the display flag passed to the query False.
        My.Forms.frmInternal.chkDisplayInQB.CheckState = CheckState.Unchecked



        If CustomDetailReportQuerySub(Str, "", "", "", FromDate, ToDate, "", "", "", "", TxnType, "", False, Interop.QBFC16.ENReportDetailLevelFilter.rdlfSummaryOnly, My.Forms.frmInternal.chkDisplayInQB.CheckState = CheckState.Checked, IncludeColumnsAR, ColumnCt, Interop.QBFC16.ENReportPostingStatusFilter.rpsfEither) = False Then
            Msg = "Unable to generate report"
            ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, , True)

            Exit Function


        End If

        ''copy ReportColDescAR() and ReportDataAR() to working copy (CacheTransRptColDescAR and CacheTransRptAR)
        CacheTransGetNamesCols(ReportColDescAR) : CacheTransRptColDescAR = ReportColDescAR

        CacheTransRptAR = ReportDataAR
        ' New columns go after the report's last one: with column bound 5, TxnID becomes 6,
        ' EditSequence 7, and the table is widened to bound 10. ReDim Preserve may change only the
        ' last dimension, here the columns.
        Ndx = UBound(CacheTransRptAR, 2) : Ndx += 1
        CacheTransRptTxnIDCol = CShort(Ndx) : Ndx += 1
        CacheTransRptEditSequenceCol = CShort(Ndx) : Ndx += 1
        Ndx += 2 : ReDim Preserve CacheTransRptAR(UBound(CacheTransRptAR), Ndx)
        ' The counter is set one past the last row, so the first CacheTransAddTo afterwards grows
        ' the table by 1000 rows.
        CacheTransRptNdx = UBound(CacheTransRptAR) + 1

        CacheTransRptLoadReport = True

        CacheTransRptLoadedBol = True

        Exit Function
Err_Renamed:
        Ern = Err.Number : Erd = Err.Description : Msg = "Get Trans No Summary Report Err=" & CStr(Ern) & " " & Erd
        If MyTesting = True Then Stop : Resume
        Msg = "Internal problem with Cache Transactions - Being Disabled" & vbCrLf & vbCrLf & Msg
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, , , True)
        My.Forms.frmSettingsBase.chkCacheTransReportEnabled.CheckState = CheckState.Unchecked
        Exit Function
    End Function

    ''' <summary>
    ''' Ensures CacheTransRptAR exists and has room at the row counter, by allocating anew, growing
    ''' rows or widening columns, checked in that order so at most one happens per call. Returns
    ''' True unless an error occurs.
    ''' </summary>
    Public Function CheckCacheTransRptBounds(Optional ByRef pNew As Object = False, Optional ByRef pInitVal1 As Object = 2000, Optional ByRef pIncrVal1 As Object = 1000, Optional ByRef pVal1 As Object = Nothing, Optional ByRef pInitVal2 As Object = 20, Optional ByRef pIncrVal2 As Object = 20, Optional ByRef pVal2 As Object = Nothing) As Boolean
        Dim UBnd1 As Int32
        Dim Ndx1 As Int32
        Dim UBnd2 As Int32
        Dim Ndx2 As Int32
        Dim NewBol As Boolean = False

        Ern = 0 : Erd = ""
        On Error Resume Next
        ' An error numbered 9 while reading the row bound is taken as no table yet; pNew forces
        ' the same reset.
        UBnd1 = UBound(CacheTransRptAR, 1)
        Ern = Err.Number() '' If there are no reports 

        Erd = Err.Description
        On Error GoTo Err_Renamed
        NewBol = (Ern = 9) Or pNew
        Ndx1 = CacheTransRptNdx : Ndx2 = CInt(pInitVal2)
        If Not IsNothing(pVal1) Then If pVal1 <> 0 Then UBnd2 = CInt(pVal1)
        If NewBol Then
            ' A new table always restarts the row counter at 0, dropping any rows already counted.
            CacheTransRptNdx = 0  '' NOTE
            Ndx1 = CInt(pInitVal1) : Ndx2 = CInt(pInitVal2)
            ReDim CacheTransRptAR(Ndx1, Ndx2)

        ElseIf Ndx1 >= UBound(CacheTransRptAR, 1) Then

            ' ReDim Preserve cannot change the row dimension of a two-dimensional array, so the
            ' old table is parked in CommonM.s2AR, a fresh one allocated with pInitVal2 as column
            ' bound, and every cell copied back.
            Ndx1 = CInt(Ndx1 + pIncrVal1)

            CommonM.s2AR = CacheTransRptAR
            ReDim CacheTransRptAR(Ndx1, Ndx2)

            For Ndx1 = 0 To UBound(CommonM.s2AR, 1)
                For Ndx2 = 0 To UBound(CommonM.s2AR, 2)
                    CacheTransRptAR(Ndx1, Ndx2) = CommonM.s2AR(Ndx1, Ndx2)
                Next
            Next
        ElseIf Ndx2 >= UBound(CacheTransRptAR, 2) Then
            ' Only the column bound changes here, which ReDim Preserve allows; reached when
            ' pInitVal2 is at least the current column bound.
            Ndx1 = UBound(CacheTransRptAR, 1)
            ReDim Preserve CacheTransRptAR(Ndx1, Ndx2)
        End If
        CheckCacheTransRptBounds = True
        Exit Function

Err_Renamed:

        Ern = Err.Number : Erd = Err.Description : Msg = "Check Cache Trans Rpt Bounds Err=" & CStr(Ern) & " " & Erd
        If MyTesting = True Then Stop : Resume
        ' This handler reports the error but leaves the cache enabled.
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, , , True)

        Exit Function

    End Function
    ''' <summary>
    ''' Readies the transaction report cache that the duplicate reference check reads (QBCommon.54),
    ''' when it is enabled: the saved copy is loaded, or, when there is none, the report is read
    ''' from the company and saved.
    ''' </summary>
    Public Sub QBReportHouseKeeper()
        If My.Forms.frmSettingsBase.chkCacheTransReportEnabled.CheckState <> CheckState.Checked Then Exit Sub
        ' After a successful file or report load nothing is fetched again this run.
        If CacheTransRptLoadedBol Then Exit Sub
        ' A saved file with at least one line is enough; 0 means a missing folder or file, an
        ' empty file, or a load error.
        If CacheTransRptFileLoad() > 0 Then Exit Sub
        ' The checkbox is tested again because the file load's error handler may have unchecked
        ' it; the report is written back only when the query succeeded.
        If My.Forms.frmSettingsBase.chkCacheTransReportEnabled.CheckState = CheckState.Checked AndAlso CacheTransRptLoadReport() Then CacheTransRptFileWrite()
    End Sub
End Module
