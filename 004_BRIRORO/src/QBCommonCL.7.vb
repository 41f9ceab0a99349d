' Builds and sends modify requests for sales receipts and invoices, and sorts request status codes
' to decide whether a missing customer or item may be added. Each modify routine opens the
' connection, clears the shared RequestMsgSet, appends one modify request and keeps it in
' SalesReceiptMod or InvoiceMod. It then fills in the identity and optional fields and sends the
' request through QBDoRequest. Option Compare Text makes the string comparisons written in this
' file, including InStr, ignore case.
Option Compare Text
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Security
Imports DevDefined
Partial Public Class QBCommonCL
    ''' <summary>
    ''' Upper-case transaction type labels; under Option Compare Text, comparisons against them in
    ''' this file match any casing.
    ''' </summary>
    Public Const Invoice As String = "INVOICE"
    Public Const SalesReceipt As String = "SALES RECEIPT"
    Public Const Check As String = "CHECK"
    ''' <summary>
    ''' Holds the request most recently appended by SalesReceiptModSub, so the fields set there land
    ''' in the request that QBDoRequest sends.
    ''' </summary>
    Public SalesReceiptMod As Intuit.Ipp.Data.SalesReceipt
    Public InvoiceMod As Intuit.Ipp.Data.Invoice
    ''' <summary>
    ''' Late-bound, so members such as AppendInvoiceModRq resolve at run time, and a member it lacks
    ''' raises error 438, which the modify routines' handlers resume past.
    ''' </summary>
    Public RequestMsgSet As Object

    ''' <summary>
    ''' Returns True only for status 3140 whose message names a missing customer (with pAddCustomer)
    ''' or an item reference (with pAddItem or pItemNotFoundAsk); every other case is logged or
    ''' reported and returns False.
    ''' </summary>
    Public Function CheckIfNotInList(ByVal pStatusCode As Integer, Optional ByVal pStatusMessage As String = "", Optional ByVal pAddItem As Boolean = True, Optional ByVal pItemNotFoundAsk As Boolean = False, _
     Optional ByVal pAddCustomer As Boolean = True, Optional ByRef pReportErr As Object = False, Optional ByRef pOutReason As String = "") As Boolean
        'Not for QB Specific Errors
        Dim ItemToAdd As Boolean = False
        ' A non-empty pStatusMessage overrides the shared StatusMessage, letting callers test a
        ' message other than the last response's.
        Dim StatusMsg As String = If(Len(pStatusMessage) > 0, pStatusMessage, StatusMessage)
        fnDebug("Check If Not In List ", 5, False, True, True, False, False)
        ' Only code 3140 is searched for reference text; any other code falls to the branch that
        ' dumps the request and response XML.
        If pStatusCode = 3140 Then
            ' Both the message and AccntAp are lower-cased, so the phrase match does not depend on
            ' how AccntAp is cased.
            If InStr(LCase(StatusMsg), "invalid reference to " + LCase(AccntAp) + " customer") > 0 Then  '11.7.2
                If InStr(LCase(StatusMsg), "does not exist in the list") > 0 Then  '11.7.2.1 
                    If pAddCustomer Then
                        ItemToAdd = True
                    End If
                End If
            ElseIf InStr(LCase(StatusMsg), "invalid reference to " + LCase(AccntAp) + " item") > 0 Then  '11.7.8
                ' Either flag is enough: asking about a missing item still counts as an item to
                ' add.
                If pAddItem OrElse pItemNotFoundAsk Then
                    ItemToAdd = True
                End If
            Else
                ' Msg is shared state; the record counter InCnt is appended so the report points
                ' at the failing input row.
                Msg = StatusMsg & vbCrLf & "Rec#=" & InCnt
                ' pReportErr is an Object defaulting to False and is converted to Boolean here.
                If pReportErr Then
                    pOutReason = Msg
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
                    ' On Cancel the function exits before its result is assigned, so it returns
                    ' False.
                    If RetB <> vbCancel Then 'Stop Point
                    Else
                        formMainlblMsgText = "Operation Canceled (229AA)"
                        Exit Function
                    End If
                Else
                    fnDebug("Check If Not In List " & Msg, 5, False, True, True, False, False)
                End If
            End If
        Else
            ' For codes other than 3140, the full request and response XML are logged first to aid
            ' diagnosis.
            fnDebug(RequestMsgSet.ToXMLString, 5, False, True, True, False, False)
            fnDebug(ResponseMsgSet.ToXMLString, 5, False, True, True, False, False)
            Msg = StatusMsg & vbCrLf & "Rec#=" & InCnt
            If pReportErr Then
                pOutReason = Msg
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
                If RetB <> vbCancel Then 'Stop Point
                Else
                    formMainlblMsgText = "Operation Canceled (229DF)"
                    Exit Function
                End If
            Else
                fnDebug("Check If Not In List (2) " & Msg, 5, False, True, True, False, False)
            End If
        End If
        CheckIfNotInList = ItemToAdd
    End Function
    Public Function SalesReceiptModSub(ByRef pTxnID As String, ByRef pEditSeq As String, Optional ByRef pShipVia As String = "",
     Optional ByRef pPending As String = "", Optional ByRef pDate As String = "", _
     Optional ByRef pShipDate As String = "", Optional ByRef pRep As String = "", Optional ByRef pClass As String = "", _
     Optional ByRef pClassListID As String = "", Optional ByRef pMemo As String = "", Optional ByRef pFOB As String = "", _
     Optional ByRef pPO As String = "", Optional ByRef pOther As String = "", Optional ByVal pBlanksOK As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        ' Any run-time error jumps to L1, including failures raised inside the late-bound calls
        ' below.
        On Error GoTo L1
        pOutReason = ""
        fnDebug("SalesReceipt Mod sub entered " & pTxnID & "/" & pEditSeq, 5)
        ' The order matters: open, clear, then append, so the set holds only this modify request
        ' when it is sent.
        QBOpen("")
        RequestMsgSet.ClearRequests()
        SalesReceiptMod = RequestMsgSet.AppendSalesReceiptModRq
        ' Id and SyncToken select the record and the version being changed; pEditSeq must carry
        ' the current SyncToken.
        SalesReceiptMod.Id = pTxnID
        SalesReceiptMod.SyncToken = pEditSeq
        QBSetValRN(SalesReceiptMod.ShipMethodRef, pShipVia, pBlanksOK)

        CheckClass(pClass)
        ' An explicit class ID wins; the class name is used only when the ID is empty.
        If Len(pClassListID) > 0 Then
            QBSetVal(SalesReceiptMod.ClassRef.Value, pClassListID)
        Else
            QBSetValRN(SalesReceiptMod.ClassRef, pClass, pBlanksOK)
        End If

        If aIsNotNil(pShipDate) Then
            ' DT only validates here; a bad date exits with False and a reason, and no request is
            ' sent.
            If Not System.DateTime.TryParse(pShipDate, DT) Then
                lblMsgText &= "Invalid Ship Date " & pShipDate
                pOutReason = "Invalid ShipDate " & pShipDate
                Exit Function
            Else
                ' The receipt passes the original date text, not the parsed DT.
                QBSetVal(SalesReceiptMod.ShipDate, pShipDate, pBlanksOK)
                SalesReceiptMod.ShipDateSpecified = True
            End If
        End If

        If aIsNotNil(pDate) Then 'NOTE: LOOKS LIKE IF TXNDATE AND TXNDATESPEC IS THERE AND NOT CHANGED, cxonvert blows up.
            If Not System.DateTime.TryParse(pDate, DT) Then
                lblMsgText &= "Invalid TxnDate " & pDate
                pOutReason = "Invalid date " & pDate
                Exit Function
            Else
                QBSetVal(SalesReceiptMod.TxnDate, pDate, pBlanksOK)
                SalesReceiptMod.TxnDateSpecified = True
            End If
        End If
        QBSetVal(SalesReceiptMod.FOB, pFOB, pBlanksOK)

        QBSetVal(SalesReceiptMod.PrivateNote, pMemo, pBlanksOK)
        QBSetVal(SalesReceiptMod.PONumber, pPO, pBlanksOK)
        ' The result is QBDoRequest's outcome; only this line can make the function return True.
        SalesReceiptModSub = QBDoRequest("SalesReceipt Mod", True, False)
L0:
        ' L0 is the single exit after an error, so the logged value is whatever was assigned
        ' before the failure.
        fnDebug("SalesReceipt Mod sub Exit " & SalesReceiptModSub & " " & pOutReason, 5)
        Exit Function
L1:
        Ern = Err.Number : Erd = Err.Description : Msg = "SalesReceipt Mod Sub Err=" & Ern & " " & Erd
        ' Errors 1030, qbErrNotInVer and 438 resume at the next statement, so one field the
        ' request cannot take is skipped and the rest are still set.
        If Ern = 1030 Or Ern = qbErrNotInVer Or Ern = 438 Then Resume Next
        ' In test mode execution halts in the debugger, then retries the failing statement.
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturnStdCancel(Msg, ErrorToString(), "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then
            formMainlblMsgText = "Operation Canceled (IMS2829)"
        End If
        ' After reporting, control returns through L0; if the error came before the send, the
        ' function returns False.
        Resume L0
    End Function

    ''' <summary>
    ''' Works like SalesReceiptModSub, but pDoNow can leave the built request in RequestMsgSet
    ''' unsent for a later QBDoRequest.
    ''' </summary>
    Public Function InvoiceModSub(ByRef pTxnID As String, ByRef pEditSeq As String, Optional ByRef pShipVia As String = "",
     Optional ByRef pPending As String = "", Optional ByRef pDate As String = "", _
     Optional ByRef pShipDate As String = "", Optional ByRef pRep As String = "", Optional ByRef pClass As String = "", _
     Optional ByRef pClassListID As String = "", Optional ByRef pMemo As String = "", Optional ByRef pFOB As String = "", _
     Optional ByRef pPO As String = "", Optional ByRef pOther As String = "", Optional ByVal pBlanksOK As Boolean = False, _
     Optional ByVal pDoNow As Boolean = True, Optional ByVal pSetCredit As Boolean = False, Optional ByVal pCreditAmt As Double = 0, Optional ByVal pCreditTxnID As String = "", Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L1
        pOutReason = ""
        fnDebug("Invoice Mod sub entered " & pTxnID & "/" & pEditSeq & " DoNow=" & pDoNow, 5)
        QBOpen("")
        RequestMsgSet.ClearRequests()
        InvoiceMod = RequestMsgSet.AppendInvoiceModRq
        InvoiceMod.Id = pTxnID
        InvoiceMod.SyncToken = pEditSeq
        ' The ship method is set only when not DoingQBOE.
        If Not DoingQBOE Then QBSetValRN(InvoiceMod.ShipMethodRef, pShipVia, pBlanksOK)

        CheckClass(pClass)
        If Len(pClassListID) > 0 Then
            QBSetVal(InvoiceMod.ClassRef.Value, pClassListID)
        Else
            QBSetValRN(InvoiceMod.ClassRef, pClass, pBlanksOK)
        End If
        If aIsNotNil(pShipDate) Then
            If Not System.DateTime.TryParse(pShipDate, DT) Then
                lblMsgText &= "Invalid Ship Date " & pShipDate
                pOutReason = "Invalid ShipDate " & pShipDate
                Exit Function
            Else
                ' Unlike the receipt routine, the parsed DT is passed rather than the date text.
                QBSetVal(InvoiceMod.ShipDate, DT, pBlanksOK)
                InvoiceMod.ShipDateSpecified = True
            End If
        End If
        If aIsNotNil(pDate) Then 'NOTE: LOOKS LIKE IF TXNDATE AND TXNDATESPEC IS THERE AND NOT CHANGED, cxonvert blows up.
            If Not System.DateTime.TryParse(pDate, DT) Then
                lblMsgText &= "Invalid TxnDate " & pDate
                pOutReason = "Invalid date " & pDate
                Exit Function
            Else
                QBSetVal(InvoiceMod.TxnDate, DT, pBlanksOK)
                InvoiceMod.TxnDateSpecified = True
            End If
        End If
        QBSetVal(InvoiceMod.FOB, pFOB, pBlanksOK)
        QBSetVal(InvoiceMod.PrivateNote, pMemo, pBlanksOK)
        QBSetVal(InvoiceMod.PONumber, pPO, pBlanksOK)
        ' With pDoNow False nothing is sent and True is returned, so success only means the
        ' request was built.
        If pDoNow Then
            InvoiceModSub = QBDoRequest("Invoice Mod", True, False)
        Else : InvoiceModSub = True
        End If
L0:
        fnDebug("Invoice Mod sub Exit " & InvoiceModSub & " " & pOutReason, 5)
        Exit Function
L1:
        Ern = Err.Number : Erd = Err.Description : Msg = "Invoice Mod Sub Err=" & Ern & " " & Erd
        If Ern = 1030 Or Ern = qbErrNotInVer Or Ern = 438 Then Resume Next
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturnStdCancel(Msg, ErrorToString(), "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then
            formMainlblMsgText = "Operation Canceled (IMS2829)"
        End If
        Resume L0
    End Function
End Class
