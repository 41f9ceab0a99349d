' Normalizes date strings to a year-month-day form and auto-applies a payment amount to a customer
' through ReceivePaymentAddSub. DoAutoApply returns True when that call succeeds. Otherwise it
' warns with the customer, invoice, amount and record count. Cancel aborts the import, and any
' other answer sets SkipSPLs. QBFixDate returns its input unchanged whenever it cannot get exactly
' three slash-separated parts.
Imports Microsoft.VisualBasic.FileIO.FileSystem

Imports QBFC16Lib

Imports ADODB
Imports Excel = Microsoft.Office.Interop.Excel

Partial Module aLanviToM
    Private d() As Double

    '-----------------------------
    Private Function DoAutoApply(ByRef pName As String, ByRef pAutoApply As Boolean, ByRef pAmt As String, ByRef pContinue As Boolean, ByRef pInvNoStr As String, Optional ByRef pDoQBReq As String = "") 'to allow Vendor amts to be applied, customer no longer exists.20210722
        On Error GoTo DoAutoApply_Error

        Dim UseDoQBReq As Boolean
        ' A non-empty pDoQBReq overrides the default, and the default requests only when pContinue
        ' is False. Converting a string such as "True" or "False" to Boolean works, but other text
        ' raises an error that jumps to the handler.
        If pDoQBReq <> "" Then
            UseDoQBReq = pDoQBReq
        Else
            UseDoQBReq = Not pContinue
        End If

        If ReceivePaymentAddSub(pName, "", TheDate, "", pAmt, PaymentMethod, "", "",
                                pContinue, True, "", UseDoQBReq, True, "") = True Then
            Return True
        Else
            Msg = "No Matching Customer Or Invoices found For this customer, Cust=" & pName & ", inv=" & pInvNoStr & ", amt=" & pAmt & ", rec#=" & InCnt
            DoErrorsNoReturnStdCancel(Msg, "WARNING", "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
            ' Cancel returns Nothing and marks the import aborted. Any other answer sets SkipSPLs
            ' and then reaches Exit Function, which also leaves the untyped result Nothing.
            If retB = MsgBoxResult.Cancel Then
                frmMain.lblMsg.Text = "Import Aborted (DAP2743)"
                Return Nothing
            Else
                SkipSPLs = True
            End If
        End If

        Exit Function
DoAutoApply_Error:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Auto Apply Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace
        ' In testing, Stop breaks into the debugger and Resume re-runs the failing statement.
        If MyTesting Then
            Stop
            Resume
        End If
        DoErrorsNoReturnStd(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True)
    End Function

    '============================== QBFix date
    Public Function QBFixDate(ByRef pDt As String) As String 'expect mm/dd/yyyy
        Dim DtStrTemp As String = pDt

        QBFixDate = pDt

        If Len(pDt) = 0 Then Exit Function

        Dim DtParts As String() = Split(pDt, "/")
        Dim UB As Integer = UBound(DtParts)


        ' Input without exactly three parts, such as "2024-05-13", goes to FixDate, and the
        ' function gives up if the repaired text still doesn't split into three.
        If UB <> 2 Then
            If FixDate(DtStrTemp, pDt, False) = False Then Exit Function 'try to fix date
            DtParts = Split(DtStrTemp, "/")
            UB = UBound(DtParts)
            If UB <> 2 Then Exit Function
        End If

        If IsDate(DtStrTemp) Then
            QBFixDate = DtStrTemp
        Else
            Dim YearStr As String = DtParts(2)

            ' A two-digit year is widened, so "24" becomes "2024".
            If Len(YearStr) = 2 Then
                YearStr = "20" & YearStr
            End If

            ' The short date setting and the checkbox together decide the order. When both start
            ' with "d" and are checked, or neither, part 0 goes second, so "05/13/24" gives
            ' "2024-" then the formatted "05" and "13".
            If LCase(Left(sRegistryShortDate, 1)) = "d" Then
                If frmMain.chks(chksUsingEuroDatesEn).Checked Then 'use VB date
                    QBFixDate = YearStr & "-" & Format(DtParts(0), MaxQBVer) & "-" & Format(DtParts(1), MaxQBVer)
                Else
                    QBFixDate = YearStr & "-" & Format(DtParts(1), MaxQBVer) & "-" & Format(DtParts(0), MaxQBVer)
                End If
            Else
                If frmMain.chks(chksUsingEuroDatesEn).Checked Then 'use VB date
                    QBFixDate = YearStr & "-" & Format(DtParts(1), MaxQBVer) & "-" & Format(DtParts(0), MaxQBVer)
                Else
                    QBFixDate = YearStr & "-" & Format(DtParts(0), MaxQBVer) & "-" & Format(DtParts(1), MaxQBVer)
                End If
            End If

            '20210622
            If IsDate(pDt) Then
                YearStr = Format(Year(pDt), "0000") & "-" & Format(Month(pDt), MaxQBVer) & "-" & Format(DateAndTime.Day(pDt), MaxQBVer)
            End If
        End If

    End Function

End Module
