' Turns the response of a QBFC custom detail report query into module-level arrays. Column
' headings go into ReportColDescAR and data-row cell values into ReportDataAR, both indexed by the
' report's column ID. ParseCustomDetailReportQueryRs reads the responses already stored in
' ResponseMsgSetRpt, so that set must be filled before it is called. It hands each successful
' response whose type value is 1129 to ParseCustomDetailReportRet. That function resets
' ReportColDescAR and, when the report has data, ReportDataAR; it can keep only rows whose Type
' cell is in a caller's list and, in summary-only mode, drops repeated lines of one transaction.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Interop.QBFC16

Partial Module qbCommon


#Region "Parse functions"
    ''' <summary>
    ''' The optional ByRef parameters are passed straight through to ParseCustomDetailReportRet;
    ''' this function only chooses which responses get parsed and returns the result of that parse.
    ''' </summary>
    Public Function ParseCustomDetailReportQueryRs( _
                        Optional ByRef pName As Object = "", _
                        Optional ByRef pTxnNo As Object = "", _
                        Optional ByRef pFromModDate As Object = "", _
                        Optional ByRef pToModDate As Object = "", _
                        Optional ByRef pFromRepDate As Object = "", _
                        Optional ByRef pToRepDate As Object = "", _
                        Optional ByRef pJob As Object = "", _
                        Optional ByRef pMaxNum As Object = "", _
                        Optional ByRef pGetLineItems As Object = "", _
                        Optional ByRef pGetLinkedTxns As Object = "", _
                        Optional ByRef pTypeBefore As Object = "", _
                        Optional ByRef pTypeAfter As Object = "", _
                        Optional ByRef pDoTypeAfter As Object = True, _
                        Optional ByRef pDetailLevel As Object = 0, _
                        Optional ByRef pDim2 As Object = 13 _
                    ) As Boolean

        Dim ctr As Integer
        Dim reportRet As IReportRet
        Dim response As IResponse
        Dim rptList As IResponseList
        Dim fnRetVal As Object
        fnRetVal = False
        ' The result is set to False before On Error, so an early exit or a jump to PCDRQR_Error
        ' returns False.
        ParseCustomDetailReportQueryRs = False
        On Error GoTo PCDRQR_Error
        fnDebug("Parse Custom Detail ReportQueryRs entered", 5, False, True, True, False)

        ' With no stored response set, or no response list in it, the function returns False
        ' without parsing anything.
        If ResponseMsgSetRpt Is Nothing Then Exit Function
        rptList = ResponseMsgSetRpt.ResponseList
        If rptList Is Nothing Then Exit Function

        ' Responses are handled one by one, and fnRetVal is overwritten by every matching report.
        ' The result is therefore that of the last report parsed, and it stays False if no
        ' response matches.
        For ctr = 0 To rptList.Count - 1
            response = rptList.GetAt(ctr)
            ' A failed response only shows its status message in a message box, and the loop
            ' carries on with the next response.
            If response.StatusCode <> 0 Then
                MsgBox(response.StatusMessage)
            Else
                'Parse report return after validating expected response type
                If (Not response.Detail Is Nothing) Then
                    ' Only a response whose type value equals 1129 has its Detail treated as an
                    ' IReportRet; responses with any other detail type are ignored.
                    Dim enType As Short = response.Type.GetValue()
                    If enType = 1129 Then
                        reportRet = response.Detail
                        fnRetVal = ParseCustomDetailReportRet _
                                        ( _
                                                 reportRet, _
                                                 pName, _
                                                 pTxnNo, _
                                                 pFromModDate, _
                                                 pToModDate, _
                                                 pFromRepDate, _
                                                 pToRepDate, _
                                                 pJob, _
                                                 pMaxNum, _
                                                 pGetLineItems, _
                                                 pGetLinkedTxns, _
                                                 pTypeBefore, _
                                                 pTypeAfter, _
                                                 pDoTypeAfter, _
                                                 pDetailLevel, _
                                                 pDim2 _
                                    )
                    End If
                End If
            End If
        Next

        fnDebug("Parse Custom Detail ReportQueryRs exit", 5, False, True, True, False)

        ParseCustomDetailReportQueryRs = CBool(fnRetVal)

        Exit Function

PCDRQR_Error:
        ' With MyTesting set, Stop breaks into the debugger and Resume retries the failing
        ' statement. Otherwise the error is reported through DoErrorsNoReturn and the False set at
        ' the start is returned.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "PCDRQR - err=" & Err.Number & " " & Erd
        If MyTesting Then
            Stop : Resume
        End If
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Exit Function
    End Function

    ''' <summary>
    ''' pTypeAfter, pDoTypeAfter, pDetailLevel and pDim2 steer the parse, as commented below. The
    ''' function returns True once every report row has been visited, and False if ReportRet is
    ''' Nothing or an error occurs.
    ''' </summary>
    Private Function ParseCustomDetailReportRet( _
                    ByRef ReportRet As Interop.QBFC16.IReportRet, _
                    Optional ByRef pName As Object = "", _
                    Optional ByRef pTxnNo As Object = "", _
                    Optional ByRef pFromModDate As Object = "", _
                    Optional ByRef pToModDate As Object = "", _
                    Optional ByRef pFromRepDate As Object = "", _
                    Optional ByRef pToRepDate As Object = "", _
                    Optional ByRef pJob As Object = "", _
                    Optional ByRef pMaxNum As Object = "", _
                    Optional ByRef pGetLineItems As Object = "", _
                    Optional ByRef pGetLinkedTxns As Object = "", _
                    Optional ByRef pTypeBefore As Object = "", _
                    Optional ByRef pTypeAfter As Object = "", _
                    Optional ByRef pDoTypeAfter As Object = True, _
                    Optional ByRef pDetailLevel As Object = 0, _
                    Optional ByRef pDim2 As Object = 13 _
    ) As Boolean
        Dim fnRetVal As Object
        Dim ctr As Integer
        Dim data As Object
        Dim ReportTitle As String
        Dim ReportSubtitle As String
        Dim ReportBasis As Interop.QBFC16.ENReportBasis
        Dim NumRows As Integer
        Dim NumColumns As Integer
        Dim NumColTitleRows As Integer
        Dim i As Short
        Dim colDesc As Interop.QBFC16.IColDesc
        Dim colDescType As Interop.QBFC16.ENColType
        Dim colID As Integer
        Dim colTitleList As Interop.QBFC16.IColTitle
        Dim titleRow As Integer
        Dim orReportDataList As Interop.QBFC16.IORReportData
        Dim rowType As Interop.QBFC16.ENrowType
        Dim pName1 As String
        Dim NextColID As Short
        Dim nameCol As Short
        Dim dateCol As Short
        Dim typeCol As Short
        Dim transCol As Short
        Dim j As Integer
        Dim colDataList As Interop.QBFC16.IColData
        Dim colIdx As Object
        Dim value As Object
        Dim valueS As String
        Dim totalRowValue As String
        Dim dataType As Interop.QBFC16.ENdataType
        Dim rowNumber As Integer
        Dim CurRow As Object
        Dim CurRowStr As String
        Dim ReportRowStp As String
        fnRetVal = False
        ParseCustomDetailReportRet = CBool(fnRetVal)
        On Error GoTo BCDRRET_Error
        fnDebug("Parse Custom Report Ret entered", 5, False, True, True, False)

        ' A missing report returns the False value set just above.
        If ReportRet Is Nothing Then Exit Function

        'Read basic report data: the report title, subtitle, report basis,
        'number of rows and columns, and number of column title rows.
        NextColID = 0
        ReportTitle = ReportRet.ReportTitle.GetValue
        ReportSubtitle = ReportRet.ReportSubtitle.GetValue
        If Not ReportRet.ReportBasis Is Nothing Then ReportBasis = ReportRet.ReportBasis.GetValue
        NumRows = ReportRet.NumRows.GetValue
        NumColumns = ReportRet.NumColumns.GetValue
        NumColTitleRows = ReportRet.NumColTitleRows.GetValue

        'Read column header names
        ReDim ReportColDescAR(NumColumns + 1)
        ' ReportColDescAR is indexed directly by colID, so it was sized to NumColumns + 1 to take
        ' IDs up to that value. When a column has several title rows, each non-empty title
        ' overwrites the one before, so the heading kept is the last title row's.
        For ctr = 0 To ReportRet.ColDescList.Count - 1
            colDesc = ReportRet.ColDescList.GetAt(ctr)

            colDescType = colDesc.ColType.GetValue
            colID = colDesc.colID.GetValue
            dataType = colDesc.dataType.GetValue
            For i = 0 To colDesc.ColTitleList.Count - 1
                colTitleList = colDesc.ColTitleList.GetAt(i)
                titleRow = colTitleList.titleRow.GetValue
                If Not colTitleList.value Is Nothing Then
                    value = colTitleList.value.GetValue
                    ReportColDescAR(colID) = value  ' Save column headings
                    ' Headings are matched case-insensitively. Only NAME, DATE, TYPE and TRANS #
                    ' record a column ID, which is used later for clearing, date conversion and
                    ' duplicate detection. A heading that never appears leaves its variable at 0.
                    Select Case UCase(value)
                        Case "NAME"
                            nameCol = colID
                        Case "QTY"

                        Case "DESCRIPTION"

                        Case Else
                            If InStr(UCase(value), "AMOUNT") Then


                            ElseIf UCase(value) = "DATE" Then
                                dateCol = colID
                            ElseIf UCase(value) = "ITEM" Then

                            ElseIf UCase(value) = "SOURCE NAME" Then

                            ElseIf UCase(value) = "TYPE" Then
                                typeCol = colID
                            ElseIf UCase(value) = "TRANS #" Then
                                transCol = colID
                            ElseIf UCase(value) = "NUM" Then

                            End If
                    End Select

                    If colID > NextColID Then
                        NextColID = colID
                    End If
                End If
            Next

        Next
        ' NextColID ends as the highest titled column ID plus one; for IDs 1 to 8 it becomes 9.
        NextColID = NextColID + 1
        'Read report data
        If Not ReportRet.ReportData Is Nothing Then
            ' data is an Object reused here as the row count, then as the loop counter for
            ' clearing cells and for scanning pTypeAfter, so it no longer holds the count after
            ' this point.
            data = ReportRet.ReportData.ORReportDataList.Count
            fnDebug("Doing Parse Customer Detail Report for " & data & " rows", 5, False, True, True, False)

            ' j is the next free output row. It advances only after a data row that has column
            ' data, and it steps back again when a summary-only duplicate is dropped. The array
            ' gets 20 spare rows beyond the row count, and its column bound starts at pDim2, which
            ' is 13 by default.
            j = 0
            'Redim the Report Data Array and clear it
            ReDim ReportDataAR(data + 20, CInt(pDim2))
            For ctr = 0 To ReportRet.ReportData.ORReportDataList.Count - 1
                ' Row j is cleared at the start of every report row. This also wipes any cells
                ' left behind by a row the type filter rejected, because such a row does not
                ' advance j.
                For data = 0 To UBound(ReportDataAR, 2)
                    ReportDataAR(j, data) = ""
                Next
                orReportDataList = ReportRet.ReportData.ORReportDataList.GetAt(ctr)
                If Not orReportDataList.DataRow Is Nothing Then
                    If Not orReportDataList.DataRow.RowData Is Nothing Then
                        If Not orReportDataList.DataRow.RowData.rowType Is Nothing Then rowType = orReportDataList.DataRow.RowData.rowType.GetValue
                        If Not orReportDataList.DataRow.RowData.value Is Nothing Then pName1 = orReportDataList.DataRow.RowData.value.GetValue
                    End If

                    If Not orReportDataList.DataRow.ColDataList Is Nothing Then
                        rowNumber = orReportDataList.DataRow.rowNumber.GetValue
                        For i = 0 To orReportDataList.DataRow.ColDataList.Count - 1
                            colDataList = orReportDataList.DataRow.ColDataList.GetAt(i)
                            colIdx = colDataList.colID.GetValue
                            If Not colDataList.value Is Nothing Then
                                ' Cells whose value is Nothing are skipped and keep the cleared
                                ' empty string. As an example of widening, with pDim2 at 13 a cell
                                ' in column 15 raises the column bound to 16; ReDim Preserve can
                                ' only grow this last dimension.
                                valueS = colDataList.value.GetValue
                                ' Widen the report data array if needed
                                If colIdx > UBound(ReportDataAR, 2) Then ReDim Preserve ReportDataAR(UBound(ReportDataAR, 1), colIdx + 1)
                                ' When pDoTypeAfter is true and pTypeAfter is an array, the Type
                                ' cell must match one of its entries, compared case-insensitively,
                                ' and the list ends at its first empty entry. A row that does not
                                ' match jumps to EndCDRS without advancing j, so it is dropped. An
                                ' empty first entry therefore drops every row that has a Type
                                ' value.
                                If pDoTypeAfter And IsArray(pTypeAfter) Then
                                    If UCase(ReportColDescAR(colIdx)) = "TYPE" Then
                                        For data = 0 To UBound(pTypeAfter)
                                            If Len(pTypeAfter(data)) > 0 Then
                                                If UCase(valueS) = UCase(pTypeAfter(data)) Then
                                                    GoTo ReportTypeFound
                                                End If
                                            Else
                                                Exit For
                                            End If
                                        Next data
                                        GoTo EndCDRS
ReportTypeFound:
                                    End If
                                End If

                                ' If this is the date column, convert it to a date string
                                If (colIdx = dateCol) And (Len(valueS) > 0) Then valueS = CStr(CDate(valueS))

                                ' Cells are stored at their column ID, so the second index lines
                                ' up with ReportColDescAR. A non-empty date cell that CDate cannot
                                ' parse has already raised an error by this point, which abandons
                                ' the whole parse through BCDRRET_Error.
                                ReportDataAR(j, colIdx) = valueS  ' Save column value

                            End If
                            If Not colDataList.dataType Is Nothing Then dataType = colDataList.dataType.GetValue
                        Next
                        ' Clear the name column of the next row
                        ReportDataAR(j + 1, nameCol) = ""
                        ' CurRow is the row just written. CurRowStr and ReportRowStp hold the
                        ' Trans # and Type of the last reference row; they start empty, so the
                        ' first data row always becomes the reference.
                        j = j + 1
                        CurRow = j - 1
                        If CurRow < 0 Then
                            GoTo EndCDRS
                        End If
                        ' A row with an empty Trans # value is never treated as a duplicate and
                        ' simply becomes the new reference.
                        If (Len(CurRowStr) = 0) Or (Len(ReportDataAR(CurRow, transCol)) = 0) Then
                            GoTo SaveCurRow
                        End If

                        ' check for duplicate transaction lines
                        If ReportDataAR(CurRow, transCol) <> CurRowStr Then GoTo SaveCurRow
                        If ReportDataAR(CurRow, typeCol) <> ReportRowStp Then GoTo SaveCurRow
                        ' A row that matches the reference on both Trans # and Type is a repeated
                        ' line of the same transaction. With pDetailLevel at rdlfSummaryOnly it is
                        ' erased and j steps back, so the next row reuses its slot; at other
                        ' levels it is kept. For example, three consecutive lines with Trans # 105
                        ' and Type Invoice leave one row in summary-only mode and three otherwise,
                        ' and the reference is unchanged either way.
                        If pDetailLevel = ENReportDetailLevelFilter.rdlfSummaryOnly Then ' summary only
                            If j > 0 Then
                                ' blank out the previous row
                                For data = 0 To UBound(ReportDataAR, 2)
                                    ReportDataAR(j - 1, data) = ""
                                Next
                                j = j - 1
                            End If
                        End If
                        GoTo EndCDRS
SaveCurRow:
                        ' This point is reached only for a row that starts a new transaction or
                        ' type, and that row becomes the reference the following rows are compared
                        ' with.
                        ReportRowStp = ReportDataAR(CurRow, typeCol)
                        CurRowStr = ReportDataAR(CurRow, transCol)
                    End If

                End If

                ' Text, subtotal and total rows only read values into local variables; none of
                ' them writes to ReportDataAR or changes j.
                If Not orReportDataList.TextRow Is Nothing Then
                    rowNumber = orReportDataList.TextRow.rowNumber.GetValue
                    If Not orReportDataList.TextRow.value Is Nothing Then
                        value = orReportDataList.TextRow.value.GetValue
                        data = data
                    End If
                End If

                If Not orReportDataList.SubtotalRow Is Nothing Then
                    If Not orReportDataList.SubtotalRow.RowData Is Nothing Then
                        If Not orReportDataList.SubtotalRow.RowData.rowType Is Nothing Then _
                                    value = orReportDataList.SubtotalRow.RowData.rowType.GetValue

                        If Not orReportDataList.SubtotalRow.RowData.value Is Nothing Then
                            value = orReportDataList.SubtotalRow.RowData.value.GetValue
                            data = data
                        End If

                    End If

                    If Not orReportDataList.SubtotalRow.ColDataList Is Nothing Then
                        For i = 0 To orReportDataList.SubtotalRow.ColDataList.Count - 1
                            colDataList = orReportDataList.SubtotalRow.ColDataList.GetAt(i)

                            value = colDataList.colID.GetValue
                            If Not colDataList.value Is Nothing Then
                                value = colDataList.value.GetValue
                                data = data
                            End If
                            If Not colDataList.dataType Is Nothing Then
                                value = colDataList.dataType.GetValue
                                data = data
                            End If
                        Next
                    End If
                    rowNumber = orReportDataList.SubtotalRow.rowNumber.GetValue
                End If

                If Not orReportDataList.TotalRow Is Nothing Then
                    If Not orReportDataList.TotalRow.RowData Is Nothing Then
                        If Not orReportDataList.TotalRow.RowData.rowType Is Nothing Then _
                                                    rowType = orReportDataList.TotalRow.RowData.rowType.GetValue
                        If Not orReportDataList.TotalRow.RowData.value Is Nothing Then totalRowValue = orReportDataList.TotalRow.RowData.value.GetValue
                    End If

                    If Not orReportDataList.TotalRow.ColDataList Is Nothing Then
                        For i = 0 To orReportDataList.TotalRow.ColDataList.Count - 1
                            colDataList = orReportDataList.TotalRow.ColDataList.GetAt(i)
                            value = colDataList.colID.GetValue
                            If Not colDataList.value Is Nothing Then
                                value = colDataList.value.GetValue
                                data = data
                            End If

                            If Not colDataList.dataType Is Nothing Then
                                value = colDataList.dataType.GetValue
                            End If
                        Next
                    End If
                    value = orReportDataList.TotalRow.rowNumber.GetValue
                    data = data
                End If
EndCDRS:
            Next
        End If

        data = data
        ' Reaching this line means every report row was visited without error, so the result is
        ' True even when the type filter stored no rows.
        fnRetVal = True

        fnDebug("Parse Custom ReportRet exit", 5, False, True, True, False)

        ParseCustomDetailReportRet = CBool(fnRetVal)

        Exit Function

BCDRRET_Error:
        ' The error handling matches the query function: Stop and Resume under MyTesting,
        ' otherwise DoErrorsNoReturn and a False result. Rows already written to ReportDataAR
        ' before the error stay in the array.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "BCDRRET - err=" & Err.Number & " " & Erd
        If MyTesting Then
            Stop : Resume
        End If
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Exit Function
    End Function
#End Region

End Module
