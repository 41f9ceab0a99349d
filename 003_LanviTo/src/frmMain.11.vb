' Runs one billing import and prorates renewal charges for a partial month. DoIt may offer a
' database backup first. It then warns when the input file name was imported before, notes whether
' the chosen file option is a merge, and passes the file to ProcessTheFile. After that it clears
' the QBFC request sets unless DoingQBOE is set. CalculatePCinMonth scales price slots 5 and 9 of
' the caller's array, and each included quantity, by the share of the month the billing period
' covers. Both functions log through fnDebug, track progress in WhereAT and report through
' pOutReason; runtime errors go to a handler that shows a message and resumes at a common exit
' label.
Option Explicit On
Imports System.IO
Imports OAuthAppLib
Imports DevDefined.OAuth
Imports System.Web
Imports System.Management

Imports Interop.QBFC16
Imports System.Diagnostics.Eventing.Reader

Imports DevDefined.OAuth.Consumer
Imports System.Security.Cryptography.X509Certificates
Imports System.Runtime.InteropServices.ComTypes
Imports Microsoft.VisualBasic.FileIO

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception

Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Xml.XPath
Imports Microsoft.Office.Interop

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by DoIt on each run from the file option combo box.
    ''' </summary>
    Public doingMergeFiles As Boolean
    ''' <summary>
    ''' Both skip flags are reset to False at the start of each DoIt run.
    ''' </summary>
    Public SkipThisRecord As Boolean
    Public SkipNextRecord As Boolean
    ''' <summary>
    ''' Prorates renewal amounts in place and returns True once a customer item row has been
    ''' applied; pDate and the contract dates are used only in the debug and error messages.
    ''' </summary>
    Private Function CalculatePCinMonth(pDate As Date, pPeriodStart As Date, pPeriodEnd As Date, pContractStart As Date, pContractEnd As Date, pOutPriceDblAR() As Double, Optional ByRef pOutReason As String = "") As Boolean

        'FIXES PROBLEM WHERE RENEWALS having multiple rows of customeritems and is not just one row
        Dim i As Integer = 0, n As Integer = 0, o As Integer = 0, s As Integer = 0, t As Integer = 0, x As String = CStr(0), y As String = CStr(0), a As String = CStr(0)
        Dim x1 As Integer

        On Error GoTo L2
        'get first day of period start & last day
        Dim myDateEffective As Date
        Dim myDateEnd As Date
        i = i
        Dim daycount As Short, frac As Double, iim As Integer
        Dim sSql As String, rc As Integer
        Dim NoMore As Boolean

        CommonM.fnDebug("Calculate PC in Month Entered " & pDate & " Perstart=" & pPeriodStart & " PerEnd=" & pPeriodEnd, 5, False, True, True, False)
        ' A non-renewal returns False and leaves the price array and included quantities
        ' unchanged.
        If ItIsWasRenewal = False Then
            pOutReason = "not Renewal "
            GoTo L1
        End If

        i = i
        WhereAT = "CPCinMO enter "

        ' The day count is inclusive, so a period that starts and ends on the same day counts as
        ' 1.
        daycount = DateDiff(DateInterval.Day, pPeriodStart, pPeriodEnd) + 1
        frac = 0
        iim = 30
        ' The month length comes from the start month only, so a period that crosses into the next
        ' month is still divided by the first month's day count.
        iim = CommonM.DaysInMoAR(pPeriodStart.Month)
        If ItWasRenewalPreviously Then
            daycount = DateDiff(DateInterval.Day, pPeriodStart, pPeriodEnd) + 1
        End If
        ' Example: a 15-day period in a 30-day month gives frac = 0.5, while a full 31-day period
        ' in a 31-day month gives 1 and leaves amounts unchanged.
        frac = daycount / iim

        WhereAT = "CPCinMO Fraction Of Month " & frac

        ' Uses the recordset's RecordCount when no data table is loaded and the row array length
        ' otherwise; more than one row stops the proration and the function returns False.
        If ODBCm.dtCustomerItems Is Nothing Then
            If ODBCm.ODBCRSCustomerItems.RecordCount > 1 Then
                pOutReason = "Renewal has multiple database customer item records. Need just 1. Cust=" & CustomerNm & " Serial=" & TheSerialNo
                DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & pOutReason, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)
                GoTo L1
            End If
        Else
            If ODBCm.drCustomerItemsAR.Length > 1 Then
                pOutReason = "Renewal has multiple database customer item records. Need just 1. Cust=" & CustomerNm & " Serial=" & TheSerialNo & " count=" & ODBCm.drCustomerItemsAR.Length
                DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & pOutReason, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)
                GoTo L1
            End If
        End If

        Dim CIRS As ADODB.Recordset = Nothing

        Dim dRenewalBase As Double = 0, dRenewalLease As Double = 0
        WhereAT = "CPCinMO B4 EOF " & frac
        ' Each pass scales the amounts again, so the single-row check above is what keeps them
        ' from being prorated more than once.
        Do
            'code assumes that first is base rate and second is lease amt
            x1 = x1 + 1
            Dim CIRow As Data.DataRow
            If Not ODBCm.ODBCRSCustomerItems Is Nothing Then
                NoMore = ODBCm.ODBCRSCustomerItems.EOF
                If NoMore Then
                    Exit Do
                End If
                myDateEnd = ODBCm.ODBCRSCustomerItems.Fields("DateEnd").Value
                myDateEffective = ODBCm.ODBCRSCustomerItems.Fields("DateEffective").Value

                WhereAT = "CPCinMO have one" & myDateEffective & "/" & myDateEnd
                ' The date range only decides whether base and lease amounts are read; the
                ' proration below runs whether or not the period end falls inside the row's dates.
                If pPeriodEnd >= myDateEffective AndAlso pPeriodEnd <= myDateEnd Then
                    Dim v As Object

                    v = Nothing
                    v = ODBCm.ODBCRSCustomerItems.Fields("BaseAmt").Value
                    If Not IsDBNull(v) Then
                        dRenewalBase = FixVal(CStr(v), False, True)
                    End If
                    v = Nothing
                    v = ODBCm.ODBCRSCustomerItems.Fields("LeaseAmt").Value
                    If Not IsDBNull(v) Then
                        dRenewalLease = FixVal(CStr(v), False, True)
                    End If
                End If
            ElseIf Not ODBCm.dtCustomerItems Is Nothing Then
                ' x1 counts passes from 1, so the row array is indexed with x1 - 1 and the loop
                ' ends after the last row.
                NoMore = x1 > ODBCm.drCustomerItemsAR.Length
                If NoMore Then
                    Exit Do
                End If
                CIRow = ODBCm.drCustomerItemsAR(x1 - 1)
                'get dates
                myDateEnd = CDate(ODBCm.GetDBFldFromRSIfThere(ODBCm.ODBCRSCustomerItems, "DateEnd", CustomerItemsFieldNmsAR, B, "CustomerItems", pOutReason))
                myDateEffective = CDate(ODBCm.GetDBFldFromRSIfThere(ODBCm.ODBCRSCustomerItems, "DateEffective", CustomerItemsFieldNmsAR, B, "CustomerItems", pOutReason))

                WhereAT = "CPCinMO(dt) have one" & myDateEffective & "/" & myDateEnd
                If pPeriodEnd >= myDateEffective AndAlso pPeriodEnd <= myDateEnd Then
                    dRenewalBase = Val(ODBCm.GetDBFldFromRSIfThere(ODBCm.ODBCRSCustomerItems, "BaseAmt", CustomerItemsFieldNmsAR, B, "CustomerItems", pOutReason))
                    dRenewalLease = Val(ODBCm.GetDBFldFromRSIfThere(ODBCm.ODBCRSCustomerItems, "LeaseAmt", CustomerItemsFieldNmsAR, B, "CustomerItems", pOutReason))
                End If
            Else
                ' With neither the recordset nor the data table present, the loop ends and the
                ' function returns False.
                pOutReason = "No databases "
                Exit Do
            End If
            If NoMore Then
                Exit Do
            End If

            'do base and lease
            'iif frac is full month then nothing should change
            'apply frac to renewal amts

            WhereAT = "CPCinMO have 222 " & myDateEffective & "/" & myDateEnd
            ' Example: a slot holding 100 with frac 0.5 becomes 50, and rounding keeps two
            ' decimals.
            pOutPriceDblAR(5) = pOutPriceDblAR(5) * frac
            pOutPriceDblAR(5) = Math.Round(pOutPriceDblAR(5), 2)
            pOutPriceDblAR(9) = pOutPriceDblAR(9) * frac
            pOutPriceDblAR(9) = Math.Round(pOutPriceDblAR(9), 2)
            'also prorate include
            For i = 0 To aLanviToM.InclQtyStrAR.Length - 1
                ' Each included quantity is stored back as a string; a value that Val cannot read
                ' becomes 0.
                aLanviToM.InclQtyStrAR(i) = Val(aLanviToM.InclQtyStrAR(i)) * frac
            Next
            ' Only the recordset path advances a cursor, while the data table path moves on
            ' through x1.
            If Not ODBCm.ODBCRSCustomerItems Is Nothing Then
                ODBCm.ODBCRSCustomerItems.MoveNext()
            End If
            WhereAT = "CPCinMO Moved Next " & myDateEffective & "/" & myDateEnd
            ' The result stays False when the source has no rows, because the loop then exits
            ' before reaching this line.
            CalculatePCinMonth = True
        Loop
L1:
        CommonM.fnDebug("Calculate PC in Month Exit " & CalculatePCinMonth & ", Reason=" & pOutReason, 5, False, True, True, False)
        WhereAT = "CPCinMO End Func " & CalculatePCinMonth
        Exit Function
L2:
        WhereAT = WhereAT & " ErrX"
        Ern = Err.Number
        Erd = Err.Description

        CommonM.Msg = "Calculate PC in Month" & " err=" & Ern & " " & Erd _
          & " name=" & TheName _
          & " PeriodStart=" & pPeriodStart _
          & " PeriodEnd=" & pPeriodEnd _
          & " ContractStart=" & pContractStart _
          & " ContractEnd=" & pContractEnd _
          & " row=" & ExcelStuffM.Row

        ' In testing mode every error except 3265 breaks into the debugger.
        If MyTesting Then
            If Ern <> 3265 Then
                Stop : Resume
            End If
        End If
        ' Error 3265 is only logged, and execution resumes at the statement after the one that
        ' failed.
        If Ern = 3265 Then CommonM.fnDebug(CommonM.Msg, 5, False, True, True, False) : Resume Next
        DoErrorsNoReturn(CommonM.Msg, "INFO" & vbTab & vbTab & vbTab & CommonM.Msg & " " & WhereAT, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

        pOutReason = CommonM.Msg
        lblMsg.Text = pOutReason
        ' The caller gets whatever result was set before the error, with the message in pOutReason
        ' and the form label.
        Resume L1
    End Function
    ''' <summary>
    ''' Returns the result of ProcessTheFile, or False when the user declines a repeat import or
    ''' cancels after a failed backup.
    ''' </summary>
    Private Function DoIt(Optional ByRef pOutReason As String = "") As Boolean
        Dim sAns As String

        Dim sSql As String
        Dim i As Integer = 0, n As Integer = 0, o As Integer = 0, s As Integer = 0, t As Integer = 0, x As String = "", y As String = "", a As String = "", b As String = "", c As String = "", d As String = "", e As String = "", f As String = ""
        Dim pdStatus As String = "", pdMsg As String = "", pdCompany As String = "", pdDateProcess As Date
        Dim chkDoneStatusRetV As Short = -9
        On Error GoTo L2
        TheFFN = InputFFn
        Doing = ""

        ' The backup is offered only when the program version value is at least 7 and both
        ' frequency-billing invoice options are checked.
        If thisPV >= 7 Then
            If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsFrequencyBillingEnabledGoldEn) AndAlso lstOptSettingsInvoice.GetItemChecked(lstOptSettingsFrequencyBillingByUsageEnabledEn) Then 'backup
                If DBParseConnectionString(txtBaseURL.Text, "", "", TheFFN, "", pOutReason) Then
                    CommonM.Msg = "Back the database up by copying it to backup file?"
                    DoErrorsNoReturn(CommonM.Msg, "INFO" & vbTab & vbTab & vbTab & CommonM.Msg, "", MsgBoxStyle.YesNo, -4, False, False, True, False)
                    ' retB holds the answer to the dialog just shown by DoErrorsNoReturn.
                    If retB = vbYes Then
                        If Not DBBackupFile(TheFFN, pOutReason) Then
                            ' Cancel here stops the run before any file is processed.
                            If retB = vbCancel Then GoTo L1
                            pOutReason = "Failed to backup the database. Continue?" & vbCrLf & vbCrLf & pOutReason
                            ' Yes or No in this warning lets the run go on without a backup; only
                            ' Cancel ends it.
                            DoErrorsNoReturn(pOutReason, "WARNING" & vbTab & vbTab & vbTab & pOutReason, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, False)
                            If retB = vbCancel Then GoTo L1
                        Else
                            lblMsg.Text = "Dabaes backed up to " & DBBUFFn
                            lblMsg.Refresh()
                            WriteLog("" & "INFO" & vbTab & vbTab & vbTab & lblMsg.Text, False, False, "", "", "", "", "", "")
                        End If
                    End If
                End If
            End If
        End If

        ' A False result from the option setup is ignored and the run continues.
        If Not SetupOptTempFromOpts(True) Then
        End If
        ' Example: a file option whose text starts with "M" makes this True, and an empty option
        ' makes it False.
        doingMergeFiles = cboOptFiles.Text <> "" AndAlso cboOptFiles.Text.StartsWith("M")

        SkipThisRecord = False : SkipNextRecord = False
        ' The repeat-import check is skipped in testing mode and when a command is set.
        If (thisPV >= 7 AndAlso (Not MyTesting)) AndAlso MyCommand = "" Then
            If FileNameIsItDone(InputFFn, pdDateProcess, pdStatus, pdMsg, pdCompany, -3, "") Then
                ' The warning follows a line naming the file, as the confirmation in DoTheFile does.
                CommonM.Msg = "Do Billing import for file" & vbCrLf & InputFFn & "?"
                CommonM.Msg &= vbCrLf & vbCrLf & "File name was previously imported on " & pdDateProcess.ToString("yyyy-MM-dd HH:mm:ss") & vbCrLf & " Status=" & pdStatus _
                    & pdMsg & vbCrLf & "Company=" & pdCompany
                retB = MsgBox(CommonM.Msg, MsgBoxStyle.YesNo)
                ' Declining re-enables the form controls and returns False without processing the
                ' file.
                If retB = vbNo Then
                    CommonM.SetCtls(True)
                    GoTo L1
                End If
                lblMsg.Text = CommonM.Msg
            End If
        End If

        ' The first argument passed to ProcessTheFile is False here.
        DoIt = ProcessTheFile(False, pOutReason)
        If Not DoingQBOE Then
            ' Clearing the request sets keeps requests queued in this run from carrying over into
            ' the next one.
            If Not RequestMsgSet Is Nothing Then RequestMsgSet.ClearRequests()
            If Not RequestMsgSetPurchase Is Nothing Then RequestMsgSetPurchase.ClearRequests()
        End If
L1:
        CommonM.fnDebug("Do It Exit " & DoIt & ", Reason=" & pOutReason, 5, False, True, True, False)
        Exit Function
L2:
        WhereAT = WhereAT & " ErrX"
        Ern = Err.Number
        Erd = Err.Description
        CommonM.Msg = "Do It" & " err=" & Ern & " " & Erd
        If MyTesting Then
            Stop : Resume : Resume Next : Resume L1 : Exit Function : Return True : Return False
        End If
        ' For error numbers from 71 to 79, the message also names the file being processed.
        If Ern > 70 And Ern < 80 Then
            CommonM.Msg = CommonM.Msg & " " & TheFFN
        End If
        CommonM.fnDebug(CommonM.Msg, 5, False, True, True, False)
        DoErrorsNoReturn(CommonM.Msg, "INFO" & vbTab & vbTab & vbTab & CommonM.Msg & " " & WhereAT, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        ' The run ends through the common exit, so DoIt keeps any result set before the error.
        Resume L1
    End Function

End Class
