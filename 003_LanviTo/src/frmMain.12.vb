' Opens an input file for row-by-row reading and sets up the form for the kind of file it holds.
' Workbooks, and csv files when the settings ask for it, open through Excel. Any other file opens
' as a text stream, and its first RowStart lines are parsed into nxtFlds. DoTheFileOpen resets
' shared per-file state, records the used row and column counts, then passes the worksheet or the
' parsed fields to GetInFileType. The detected type or a checked option picks one SetFor routine.
' A stop request, a failed open or a missing sheet leave the result False.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Per-file flags; DoTheFileOpen sets all four to False before every open, so nothing carries
    ''' over from the previous file.
    ''' </summary>
    Dim bEOF As Boolean
    Dim bHdrDoneButNeedsCust As Boolean
    Dim bSkipLine As Boolean
    Dim bSkipOrder As Boolean

    ''' <summary>
    ''' An empty pFFn keeps the previous InputFFn. pOutReason is filled by GetInFileType and the
    ''' 3-tier setup routines, and is logged on exit.
    ''' </summary>
    Private Function DoTheFileOpen(pFFn As String, pFno As Short, Optional ByRef pOutReason As String = "") As Boolean

        DoTheFileOpen = False

        Dim Ln As String = ""
        Dim i As Integer = 0
        Dim n As Integer = 0
        Dim x1 As Integer
        Dim rng As String = ""
        Dim RngStart As String = ""

        On Error GoTo ErrorHandler
        bEOF = False                               'so have not gotten to end of file
        bDoHdr = True
        DoingXLS = False
        nxtFlds = Nothing ' a workbook's type is read from its sheet, not from the last file's row
        bSkipLine = False
        bSkipOrder = False
        bHdrDoneButNeedsCust = False
        WhereAT = "DTFO - init"
        InCnt = 0
        InCntWorkingOn = InCnt
        Row = 0

        If pFFn <> "" Then InputFFn = pFFn
        ' Val gives 0 for a blank or non-numeric box, and then the text loop reads no header
        ' lines.
        RowStart = Val(txtRowStart.Text)

        TheDlm = ""
        ' A csv extension gets a comma delimiter, anything else a tab, as pass 1 chooses them.
        If FExt = "csv" Then TheDlm = "," Else TheDlm = vbTab


        fnDebug("DTFO, The Dlm set to " & Replace(TheDlm, vbTab, "TAB"), 5, False, True, True, False)
        DoEvents()
        If bStop Then
            bStopIgnore = False
            retB = vbCancel
            GoTo L_3732_5
        End If

        ' Like "xls*" covers xls, xlsx and xlsm. DoingXLS was cleared above, so that first test is
        ' always False here.
        If DoingXLS OrElse FormInternal.chkReadXLS.Checked OrElse Global.Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(FExt.ToLower, "xls*", CompareMethod.Binary) OrElse Global.Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(FExt.ToLower, "xml", CompareMethod.Binary) OrElse (FExt.ToLower = "csv" AndAlso FormSettingsBase.chkUseExcelForCSV.Checked) Then
            fnDebug("Do the file open file=" & InputFFn, 5, False, True, True, False)
            DoingXLS = True
            lblMsg.Text = "Open Excel file=" & InputFFn
            lblMsg.Refresh()
            If openSS(InputFFn, WB, WS, cboSheet.Text, False, "I", "", "") = False Then GoTo L_3732_5

            lblMsg.Text = "Opened ffn=" & InputFFn
            lblMsg.Refresh()
            If WS Is Nothing Then GoTo L_3732_5

            ' RowStart is added so the row limit reaches past the rows skipped before the data.
            lUsedRows = WS.UsedRange.Rows.Count + RowStart
            iUsedCols = WS.UsedRange.Columns.Count
            rng = WS.UsedRange.Address
            ' The first letter of the used-range address is its starting column. For "$C$1:$F$10":
            ' "C" is column 3, and 4 columns + 3 - 1 = 6, so the last used column is F. Only one
            ' character is taken.
            RngStart = Mid(Replace(rng, "$", ""), 1, 1)
            iUsedCols = iUsedCols + Col2IntANew(RngStart, Nothing, "") - 1
            If iUsedCols > UBound(ColNames) Then iUsedCols = UBound(ColNames)

            lblMsg.Text = "Excel file opened processing rows=" & lUsedRows
            lblMsg.Refresh()
            If Not FileIsNotXPPSLike Then
                ' Rows 1 to 9 are searched for "INVOICE NUMBER" in column A. That row is then
                ' scanned right to left for a header starting with "colorlevel", which marks the
                ' file as ColorQube. The search stops at the first such row, found or not.
                For i = 1 To 9
                    WhereAT = "DTT - look for Invoice Number " & i
                    rng = "A" & i & ":" & ColNames(iUsedCols) & i
                    Dim XLRow As Object = WS.Range(rng).Value
                    If UCase(XLRow(1, 1)) = "INVOICE NUMBER" Then
                        For n = iUsedCols To 1 Step -1
                            If Not XLRow(1, n) Is Nothing AndAlso XLRow(1, n).ToLower.StartsWith("colorlevel") Then
                                optFileTypeColorQube.Checked = True
                                fnDebug("Do the file open 3558. This is a colorqube file. INVOICE NUMBER and ColorLevel Found ", 5, False, True, True, False)
                                Exit For
                            End If
                        Next n
                        Exit For
                    End If
                Next
            End If

            WhereAT = "DTT -  cbo count="

        Else
            fnDebug("Do The file open doing txt " & InputFFn, 5, False, True, True, False)
            InputTextStream = SysFileObj.GetFile(InputFFn).OpenAsTextStream(Scripting.IOMode.ForReading)
            ' Text files have no known length, so a large ceiling stands in for the row count.
            lUsedRows = 999999
            iUsedCols = UBound(ColNames)

            WhereAT = "DTT -  after open file " & InputFFn & ", usedrows=" & lUsedRows

            ' iUsedCols ends as the field count of the last header line read, capped to ColNames.
            ' For print audit files only the first line is read.
            For i = 1 To RowStart
                Ln = InputTextStream.ReadLine

                ParseCSV(Ln, nxtFlds, TheDlm, True, 90, True, 1, x1)
                iUsedCols = x1

                If iUsedCols > UBound(ColNames) Then iUsedCols = UBound(ColNames)
                If FormMain.optFileTypePrintAudit.Checked = True Then Exit For
            Next i

        End If

        If bStop Then
            bStopIgnore = False
            retB = vbCancel
            DoTheFileOpen = False
            GoTo L_3732_5
        End If

        ' The detected type and the checked options are tested in this fixed order, so the first
        ' match wins.
        ThisInFileType = GetInFileType(WS, nxtFlds, pOutReason)
        If ThisInFileType = InFileType.Accessments OrElse optFileTypeAccessment.Checked Then
            SetForAccessment()
        ElseIf ThisInFileType = InFileType.Axess OrElse optFileTypeAxess.Checked Then
            SetForAxess()
            optFileTypeAxess.Checked = True
        ElseIf ThisInFileType = InFileType.SuppliesNetwork OrElse optFileTypeSuppliesNetwork.Checked Then
            SetForSuppliesNetwork()
        ElseIf ThisInFileType = InFileType.PrintAudit OrElse optFileTypePrintAudit.Checked Then
            SetForPrintAudit()
            optFileTypePrintAudit.Checked = True
        ElseIf ThisInFileType = InFileType.DistributionManagement OrElse optFileTypeDistributionManagement.Checked Then
            SetForDistributionManagement()
        Else
            ' With no ColorQube choice made yet, the column count decides. For example, with a
            ' threshold of 20, a file with 25 used columns is treated as ColorQube.
            If Not optFileTypeColorQube.Checked AndAlso Not optFileTypeNotColorQube.Checked Then
                If iUsedCols > Val(txtNonColorQubeCol.Text) Then
                    optFileTypeColorQube.Checked = True
                    fnDebug("Do the file open 3619. This is a colorqube file. iUsedCols > Val(txtNonColorQubeCol.Text) " & iUsedCols & ">" & Val(txtNonColorQubeCol.Text), 5, False, True, True, False)
                Else
                    optFileTypeNotColorQube.Checked = True
                    fnDebug("Do the file open 3619. This is a not a colorqube file. iUsedCols <= Val(txtNonColorQubeCol.Text) " & iUsedCols & "<=" & Val(txtNonColorQubeCol.Text), 5, False, True, True, False)
                End If
            End If

            If optFileTypeColorQube.Checked Then
                SetFor3Tier(pOutReason)
            Else
                SetForNot3Tier(pOutReason)
            End If
        End If

        WhereAT = "DTT -  doing rows " & InputFFn & ", usedrows=" & lUsedRows

        ' Resets the row counter before row processing begins.
        bRows = 0
        DoTheFileOpen = True

L_3732_5:

        fnDebug("Do The File open Exit " & DoTheFileOpen & " " & pOutReason, 5, False, True, True, False)
        Exit Function

ErrorHandler:
        WhereAT = WhereAT & " ErrX"

        Ern = Err.Number
        Erd = Err.Description

        Msg = "Do The File Open err=" & Ern & " " & Erd
        ' In testing the debugger halts, and Resume retries the failing line.
        If MyTesting Then Stop : Resume

        ' Error numbers 71 to 79 also add TheFFN to the message.
        If Ern > 70 And Ern < 80 Then Msg = Msg & " " & TheFFN
        fnDebug(Msg, 5, False, True, True, False)
        DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & Msg & " " & WhereAT, "Click YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, False)

    End Function

End Class
