' Works out which report layout the open worksheet holds by reading fixed cells and the row 6
' headings. The result is recorded in the shared DoingFileTypeAR flags and FileIsNotXPPSLike, plus
' RowStart and the pgmFMono column offsets for one layout. Row 6 headings are kept in HdrFlds.
' Errors are reported through ErrorMsgProcessing, and the flags are logged on exit either way.
Imports System.IO
Imports Microsoft.Office.Interop.Excel
Imports LanviTo.aLanviToM
Imports MiscSupport
Imports Newtonsoft.Json

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Determine File Type"
    ''' <summary>
    ''' Returns True only when ssOpened is set and no exception occurs; pOutReason is cleared first
    ''' and holds the error text on failure.
    ''' </summary>
    Private Function DetermineFileType(Optional ByRef pOutReason As String = "") As Boolean
        Dim Ndx As Integer
        Dim Success As Boolean
        Dim TypesList As String = ""
        Dim i As String = ""
        Dim O As String = ""
        pOutReason = ""
        retB = False
        FileIsNotXPPSLike = False
        ' Nine fresh False flags (indices 0 to 8), so types found for a previous file don't carry
        ' over.
        DoingFileTypeAR = New Boolean(8) {}
        Try
            ' The double negation reduces to: any of the four listed option buttons, or
            ' Distribution Management, checked marks the file not XPPS-like before any cell is
            ' read.
            If Not (Not optFileTypePrintAudit.Checked AndAlso Not optFileTypeAccessment.Checked AndAlso Not optFileTypeSuppliesNetwork.Checked AndAlso Not optFileTypeAxess.Checked) OrElse optFileTypeDistributionManagement.Checked Then
                FileIsNotXPPSLike = True
            End If

            If ssOpened Then
                'Assume Connect type until sure it is XPPS type - if needed
                i = "A1:H4" ' A1:H4 completely probably not needed
                ' A multi-cell Range.Value is a 1-based array indexed (row, column), so a2(4, 2)
                ' is cell B4 and a2(3, 1) is A3.
                Dim a2 As Object(,) = DirectCast(WS.Range(i).Value, Object(,))

                'See if we have PageConnect, TonerCenter or XPPS

                If a2(4, 2) = "XPPS" Then
                    ' The text in B4 overrides the option buttons and sets flag 0 or 1.
                    FileIsNotXPPSLike = False
                    DoingFileTypeAR(0) = True
                ElseIf a2(4, 2) = "PageConnect" Then
                    FileIsNotXPPSLike = False
                    DoingFileTypeAR(1) = True

                ElseIf a2(3, 1) IsNot Nothing AndAlso a2(3, 1).ToString.StartsWith("Consolidated CPI Billing") Then
                    FileIsNotXPPSLike = True
                    DoingFileTypeAR(3) = True
                ElseIf (a2(3, 1) IsNot Nothing AndAlso StrComp(LCase(a2(3, 1).ToString), "serialnumber") = 0) OrElse
                       (a2(4, 1) IsNot Nothing AndAlso StrComp(LCase(a2(4, 1).ToString), "serialnumber") = 0) Then
                    ' A3 or A4 reading "serialnumber" in any case sets flag 6, and RowStart
                    ' remembers which row holds those headings.
                    FileIsNotXPPSLike = True
                    DoingFileTypeAR(6) = True

                    If a2(3, 1) IsNot Nothing AndAlso StrComp(LCase(a2(3, 1).ToString), "serialnumber") = 0 Then
                        RowStart = 3
                    Else
                        RowStart = 4
                    End If
                    ' With pgmFContractID = 5, a "METER START DATE" heading in column G gives mono
                    ' columns 8, 10, 11, 12; otherwise 7, 9, 10, 11.
                    If StrComp(UCase(Convert.ToString(a2(RowStart, 7))), "METER START DATE") = 0 Then
                        pgmFMonoBeg = pgmFContractID + 3
                        pgmFMonoEnd = pgmFMonoBeg + 2
                        pgmFMonoUsage = pgmFMonoEnd + 1
                        pgmFMonoOverage = pgmFMonoUsage + 1
                    Else
                        pgmFMonoBeg = pgmFContractID + 2
                        pgmFMonoEnd = pgmFMonoBeg + 2
                        pgmFMonoUsage = pgmFMonoEnd + 1
                        pgmFMonoOverage = pgmFMonoUsage + 1
                    End If

                End If

                Ndx = ColNames.Length - 1
                ' Caps the last heading column at the used width; ColNames(Ndx) supplies that
                ' column's letter.
                If WS.UsedRange.Columns.Count < Ndx Then Ndx = WS.UsedRange.Columns.Count

                i = "A6:" & ColNames(Ndx) & "6" ' Get those row 6 column headings
                Dim a3 As Object(,) = DirectCast(WS.Range(i).Value, Object(,))

                ' One extra slot keeps headings at the same 1-based positions as the sheet array,
                ' leaving index 0 empty.
                ReDim HdrFlds(a3.GetLength(1))
                For Ndx = 1 To a3.GetLength(1)
                    HdrFlds(Ndx) = a3(1, Ndx)
                Next
                If Not FileIsNotXPPSLike Then
                    'We do not have this sort of data in Connect/TonerCenter - yet - so we do not look
                    Ndx = Array.IndexOf(HdrFlds, "ColorLevel3")
                    ' IndexOf gives -1 when absent and slot 0 is always empty, so Ndx > 0 means
                    ' found.
                    DoingFileTypeAR(2) = Ndx > 0 OrElse HdrFlds.Length > 60
                End If

                Success = True
            End If

        Catch ex As Exception
            pOutReason = "Determine File Type Err=" & CStr(Err.Number) & Space(1) & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= Space(1) & ex.InnerException.Message
            If ex.StackTrace IsNot Nothing Then pOutReason &= Space(1) & ex.StackTrace.ToString
            If MyTesting Then
                Stop
            End If

            ' Logged as CRITICAL with the current count and name, offering Yes to continue or No
            ' to terminate.
            ErrorMsgProcessing.DoErrorsNoReturn(pOutReason,
                 "CRITICAL" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason,
                 "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        End Try

        ' Builds a pipe-joined list of all nine flags for the exit debug line.
        For Each B In DoingFileTypeAR
            TypesList &= CStr(CommonM.B) & "|"
        Next
        fnDebug("Determine File Type Exit " & CStr(Success) & ", Reason=" & pOutReason & " Not XPPS like" & CStr(FileIsNotXPPSLike) & " Types=" & TypesList, 5, False, True, True, False)

        Return Success
    End Function

#End Region


End Class
