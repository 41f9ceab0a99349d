' Writes one tab-separated INFO line to the run log for each record added to QuickBooks. When
' DoingQBOE is set, all the work is passed to DoWriteLogQBO. Otherwise the caller's name, date,
' amount and reference fall back to the shared TheName, TheDate, TheAmt and TheRefNo values. For
' transaction types the details are read from the given return object or from Response.Detail. The
' line goes to WriteNew2Log, while a trapped error goes to fnDebug and sets DoWriteLogSkipIt for
' later calls.
Option Strict Off
Option Explicit On
Imports Interop.QBFC16
Imports System.Math
Imports System.Data.SqlClient
Imports DevDefined.OAuth.Framework
Imports System.Data
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.VisualBasic
Imports System.Security
Imports System.Management
Imports JE = Newtonsoft.Json.JsonConvert

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only by the error handler below. Once True, later calls for transaction types stop
    ''' reading details and log just the fallback values, while list and METHOD types are still
    ''' handled as usual. Nothing in this file clears it.
    ''' </summary>
    Private DoWriteLogSkipIt As Boolean
    ''' <summary>
    ''' pType picks the path: list entity names log a ListID, types containing METHOD log as given,
    ''' other types not starting with T log their own text as the type, and T types (TRNS by
    ''' default) read the QuickBooks return object. pAdded is only passed on to DoWriteLogQBO.
    ''' </summary>
    Sub DoWriteLog(Optional ByVal pName As String = "", Optional ByVal pDate As String = "", Optional ByVal pAmt As String = "", Optional ByVal pRefNo As String = "", Optional ByVal pType As String = "TRNS", Optional ByVal pID As String = "", Optional ByVal pRetObj As Object = Nothing, Optional ByVal pAdded As String = "Added")
        Dim AddedID As String = ""
        Dim Msg As String = ""
        Dim n As String = ""
        Dim b1 As String = ""
        Dim b2 As String = ""
        Dim b3 As String = ""
        Dim b4 As String = ""
        Dim b5 As String = ""
        Dim b6 As String = ""
        Dim b7 As String = ""

        ' Any error not covered by Resume Next jumps to DoWriteErr, which reports to fnDebug
        ' instead of writing the log line.
        On Error GoTo DoWriteErr
        If DoingQBOE Then
            DoWriteLogQBO(pName, pDate, pAmt, pRefNo, pType, pID, pRetObj, pAdded)
        Else ' NOT QBOE
            ' A caller-supplied ID is kept, because the TxnID lookup below only fills AddedID
            ' while it is still empty.
            If pID <> "" Then
                AddedID = pID
            End If

            Dim PreType As String = "TRNS "
            Dim FldNm As String = "TxnID"
            ' Each value falls back to its shared field when the parameter is empty, so passing ""
            ' can't blank a field in the log.
            Dim ThisName As String = TheName
            If pName <> "" Then ThisName = pName
            Dim ThisAmt As String = TheAmt
            If pAmt <> "" Then ThisAmt = pAmt
            Dim ThisDate As String = TheDate
            If pDate <> "" Then ThisDate = pDate
            Dim ThisRefNo As String = TheRefNo
            If pRefNo <> "" Then ThisRefNo = pRefNo
            Dim JustType As String = " (" & DoingTrns & ") "
            Dim testType As String = UCase(pType)
            ' The test is case-insensitive through testType, but PreType keeps the caller's
            ' casing: pType "Customer" logs as "Customer Added RefNo=..." with no DoingTrns part.
            If testType = "CUSTOMER" OrElse testType = "VENDOR" OrElse testType = "ITEM" OrElse testType = "EMPLOYEE" Then
                FldNm = "ListID"
                JustType = ""
                PreType = pType
            ElseIf InStr(testType, "METHOD") > 0 Then
                FldNm = "ListID"
                JustType = pType
                PreType = pType
            ElseIf DoWriteLogSkipIt Then
                GoTo DoWriteDone
            Else
                ' Only types starting with an uppercase T read a return object; for example, pType
                ' "Deposit" is logged as that text with the fallback values.
                If Strings.Left(pType, 1) <> "T" Then
                    JustType = pType
                Else
                    Dim tRet As Object
                    ' pType usually = "TRNS"
                    If pRetObj Is Nothing Then
                        If Response Is Nothing Then
                            fnDebug("Do Write Log Response Is Nothing ", 5, False, True, True, False)
                            GoTo DoWriteDone
                        End If
                        tRet = Response.Detail
                    Else
                        tRet = pRetObj
                    End If
                    If tRet Is Nothing Then
                        fnDebug("Do Write Log Ret OBJ Is Nothing ", 5, False, True, True, False)
                        GoTo DoWriteDone
                    End If
                    JustType = tRet.Type.GetAsString
                    ' Drops the last three characters and wraps the rest, so a type string
                    ' "InvoiceAdd" becomes "(Invoice) ", which the Select below trims and
                    ' uppercases to "(INVOICE)".
                    JustType = "(" & Strings.Left(JustType, Len(JustType) - 3) & ") "

                    'ver 11 QBFC13
                    On Error Resume Next
                    QBGetVal(tRet.RefNumber, ThisRefNo, False, False, False)
                    ' If we were given ID we will not get Name ????

                    ' If we did not get ID then get it
                    If AddedID = "" Then AddedID = tRet.TxnID.getValue

                    QBGetVal(tRet.TxnDate, ThisDate, False, False, False)

                    Dim tType As String
                    tType = JustType

                    ' Rem same as TxnID but different hold on to it - at least make it easy to change if that is the case
                    If tType.StartsWith("B") OrElse tType.StartsWith("C") Then
                        If tType.StartsWith("C") Then
                            If tRet.PayeeEntityRef IsNot Nothing AndAlso ThisName = "" Then QBGetValFN(tRet.payeeentityref, ThisName, False, False) 'name (PayeeEntityRef)
                            ' If in Bill Payment Check Skip For now ????????????????????????????????????????????/
                        ElseIf tType.StartsWith("B") Then
                            If tRet.VendorRef IsNot Nothing AndAlso ThisName = "" Then QBGetValFN(tRet.VendorRef, ThisName, False, False) 'name (VendorRef)
                        End If
                    Else ' "INV", "SC" "SR", then Name is "CustomerRef" and some may not have one?
                        If tRet.CustomerRef IsNot Nothing AndAlso ThisName = "" Then QBGetValFN(tRet.CustomerRef, ThisName, False, False) 'name (CustomerRef)
                    End If

                    ' Errors are trapped again from here, so a failing amount read goes to
                    ' DoWriteErr rather than being skipped.
                    On Error GoTo DoWriteErr
                    ' ver 6.11
                    Select Case UCase(Trim(JustType))
                        Case UCase("Invoice"), UCase("(Invoice)")
                            InvoiceRet = tRet
                            QBGetVal(InvoiceRet.Subtotal, ThisAmt, False, False, False)
                            If DoingQBOE Then b1 = "" Else QBGetVal(InvoiceRet.SalesTaxTotal, b1, False, False, False)
                            ' The logged amount is subtotal plus sales tax, and Val turns a
                            ' missing tax into 0; for example, "100.00" and "8.25" give 108.25,
                            ' formatted with AmtFormat.
                            D = Val(ThisAmt) + Val(b1)
                            ThisAmt = Format$(D, AmtFormat)

                        Case UCase("SalesReceipt"), UCase("(SalesReceipt)")
                            SalesReceiptRet = tRet
                            QBGetVal(SalesReceiptRet.Subtotal, ThisAmt, False, False, False)
                            If DoingQBOE Then b1 = "" Else QBGetVal(SalesReceiptRet.SalesTaxTotal, b1, False, False, False)
                            D = Val(ThisAmt) + Val(b1)
                            ThisAmt = Format$(D, AmtFormat)

                        Case UCase("SalesOrder"), UCase("(SalesOrder)")
                            SalesOrderRet = tRet
                            QBGetVal(SalesOrderRet.Subtotal, ThisAmt, False, False, False)
                            If DoingQBOE Then b1 = "" Else QBGetVal(SalesOrderRet.SalesTaxTotal, b1, False, False, False)
                            D = Val(ThisAmt) + Val(b1)
                            ThisAmt = Format$(D, AmtFormat)

                        Case UCase("Estimate"), UCase("(Estimate)")
                            EstimateRet = tRet
                            QBGetVal(EstimateRet.Subtotal, ThisAmt, False, False, False)
                            If DoingQBOE Then b1 = "" Else QBGetVal(EstimateRet.SalesTaxTotal, b1, False, False, False)
                            D = Val(ThisAmt) + Val(b1)
                            ThisAmt = Format$(D, AmtFormat)

                        Case UCase("ReceivePayment"), UCase("(ReceivePayment)")
                            ReceivePaymentRet = tRet
                            QBGetVal(ReceivePaymentRet.TotalAmount, ThisAmt, False, False, False)

                        Case UCase("Bill"), UCase("(Bill)")
                            BillRet = tRet
                            ' Unlike the block above, the vendor name is read here without
                            ' checking whether ThisName is already set.
                            QBGetVal(BillRet.AmountDue, ThisAmt, False, False, False)
                            'ThisName?????
                            QBGetValFN(BillRet.VendorRef, ThisName, False, False)

                        Case UCase("Check"), UCase("(Check)")
                            CheckRet = tRet
                            QBGetVal(CheckRet.Amount, ThisAmt, False, False, False)
                            ' The payee name is read without the empty-name check used earlier.
                            QBGetValFN(CheckRet.PayeeEntityRef, ThisName, False, False) 'NAME (PayeeEntityRef)
                            QBGetValFN(CheckRet.AccountRef, b2, False, False) 'ACCT

                        Case UCase("JournalEntry"), UCase("(JournalEntry)")
                            JournalEntryRet = tRet
                            ' Journal entries log an empty amount rather than the fallback.
                            ThisAmt = ""
                            ' Is this right?????????
                        Case "BILLPAYMENTCHECK", "BILLPAYMENT"
                            BillPaymentCheckRet = tRet
                            QBGetVal(BillPaymentCheckRet.Amount, ThisAmt, False, False, False)

                        Case UCase("PurchaseOrder"), UCase("(PurchaseOrder)")
                            PurchaseOrderRet = tRet
                            QBGetVal(PurchaseOrderRet.TotalAmount, ThisAmt, False, False, False)

                        Case UCase("CreditCardCharge"), UCase("(CreditCardCharge)")
                            CreditCardChargeRet = tRet
                            QBGetVal(CreditCardChargeRet.Amount, ThisAmt, False, False, False)

                        Case UCase("Charge"), UCase("(Charge)")
                            ChargeRet = tRet
                            QBGetVal(ChargeRet.Amount, ThisAmt, False, False, False)

                            ' Ver 8.0
                        Case UCase("TimeTracking"), UCase("(TimeTracking)")
                            TimeTrackingRet = tRet
                            QBGetValFN(TimeTrackingRet.EntityRef, ThisName, False, False)
                            ' TxnID is read again even when a caller ID was given, so for this
                            ' type it replaces pID.
                            AddedID = tRet.TxnID.getValue
                        Case UCase("Vendor Credit"), UCase("VendorCredit"), UCase("(VendorCredit)")
                            VendorCreditRet = tRet
                            QBGetValFN(VendorCreditRet.VendorRef, ThisName, False, False)
                            AddedID = tRet.TxnID.getValue
                            ' The credit amount is used only when neither pAmt nor TheAmt supplied
                            ' one.
                            If ThisAmt = "" Then ThisAmt = VendorCreditRet.CreditAmount.GetAsString
                        Case Else 'THEY ALL SEEM TO HAVE Amount, BUT MAYBE OTHERS NOT
                            ' The amount is cleared first so a type without Amount logs empty
                            ' instead of the fallback; Resume Next covers the missing property.
                            ThisAmt = ""
                            On Error Resume Next
                            QBGetVal(tRet.Amount, ThisAmt, False, False, False)
                            On Error GoTo DoWriteErr

                    End Select ' UCase(JustType)
                End If
            End If

DoWriteDone:
            ' Reached by fall-through and by the early GoTo exits, so it builds the message from
            ' whatever values are set at that point.
            Msg = PreType & JustType & " Added RefNo=" & ThisRefNo & ", Name=" & ThisName & " Amt=" & ThisAmt
            ' Tab-separated layout: INFO, InCntWorkingOn, RefNo, the message, five empty columns,
            ' then "TxnID=" or "ListID=" and the ID in separate columns.
            n = "INFO" & vbTab & InCntWorkingOn & vbTab & ThisRefNo & vbTab & Msg & New String(vbTab, 5) & FldNm & "=" & vbTab & AddedID
            WriteNew2Log(n, False, ThisName, ThisAmt, ThisRefNo, JustType, ThisDate, "")
        End If ' NOT QBOE
        Exit Sub
DoWriteErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Write Log err=" & Ern & " " & Erd
        ' Under MyTesting, execution stops and Resume retries the failing line.
        If MyTesting Then Stop : Resume
        ' The failed record gets no WriteNew2Log line; only the fnDebug message is written.
        DoWriteLogSkipIt = True
        fnDebug(Msg, 5, False, True, True, False)
    End Sub

End Class
