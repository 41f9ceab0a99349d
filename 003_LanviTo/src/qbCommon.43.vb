' Builds line entries for QBFC add requests: item or expense lines on a credit card credit, and
' applied-to-transaction entries on bill payments made by check or credit card. Each function
' appends to request objects held in module-level state (CreditCardCreditAdd, BillPaymentCheckAdd,
' BillPaymentCreditCardAdd, ORItemLineAdd, ExpenseLineAdd, AppliedToTxnAdd, SetCredit), so the
' matching header request must exist before a line is added. The line functions build that header
' themselves unless a mode flag (Doing = "L" or RPDoing = "R") skips it, in which case the header
' from an earlier call is reused. BillPaymentLineAddSub only chooses between the check and credit
' card variants. Errors set Ern and Erd and are reported through a message routine.
Option Strict Off
Option Explicit On
Imports Interop.QBFC16
Imports Microsoft.VisualBasic.Compatibility

Partial Module qbCommon


    ''' <summary>
    ''' Returns True only after a line is appended; it returns False if the header call fails or an
    ''' error is trapped. A non-empty pItem gives an item line with pAccnt as the override account,
    ''' and an empty pItem gives an expense line with pAccnt as the expense account.
    ''' </summary>
    Public Function CreditCardCreditLineAddSub(ByRef pAmt As String, ByRef pCost As String, ByRef pAccnt As String, Optional ByRef pItem As String = "", Optional ByRef pQty As String = "", Optional ByRef pDesc As String = "",
                                            Optional ByRef pCustomer As String = "", Optional ByRef pClass As String = "", Optional ByRef pMemo As String = "",
                                            Optional ByRef pAccntTrns As String = "", Optional ByRef pName As String = "", Optional ByRef pDocNum As String = "", Optional ByRef pDate As String = "",
                                            Optional ByRef pMemoTrns As String = "", Optional ByRef pClassTrns As String = "", Optional ByRef pBillable As String = "") As Boolean
        ' Left at its default when pBillable is empty, and then never written to a line.
        Dim pBillableX As ENBillableStatus
        Dim QK As Boolean = False
        CreditCardCreditLineAddSub = QK
        'added
        If QBCommonBoth.Doing = "L" Then GoTo L0
        ' Outside "L" mode the header is created first, and a failure there ends the function with
        ' False.
        If Not CreditCardCreditAddSub(pAccntTrns, pName, pDocNum, pDate, pMemoTrns, pClassTrns) Then Exit Function
L0:
        Dim z1 As String
        ' The handler is armed only after the header call, so errors inside CreditCardCreditAddSub
        ' are not caught here.
        On Error GoTo ErrorHandler
        ' As on a charge line, "H" means already billed and any other text is read as True or False.
        If pBillable = "H" Then
            pBillableX = ENBillableStatus.bsHasBeenBilled
        ElseIf pBillable <> "" Then
            ' CBool turns "1" or "True" into billable and "0" or "False" into not billable, while
            ' unconvertible text raises an error that goes to the handler.
            pBillableX = If(CBool(pBillable), ENBillableStatus.bsBillable, ENBillableStatus.bsNotBillable)
        End If
        If Len(pItem) > 0 Then
            ORItemLineAdd = CreditCardCreditAdd.ORItemLineAddList.Append()
            QBSetVal(ORItemLineAdd.ItemLineAdd.Amount, pAmt, False, False, False, "")
            QBSetVal(ORItemLineAdd.ItemLineAdd.ClassRef.FullName, pClass, False, False, False, "")
            z1 = ""
            ' Val takes the leading number, so "12.5x" becomes 12.5 before AmtFormat is applied,
            ' and an empty cost stays empty.
            If pCost <> "" Then z1 = VB6.Format(Val(pCost), QBCommonBoth.AmtFormat) 'custom
            QBSetVal(ORItemLineAdd.ItemLineAdd.Cost, z1, False, False, False, "")
            QBSetVal(ORItemLineAdd.ItemLineAdd.CustomerRef.FullName, pCustomer, False, False, False, "")
            QBSetVal(ORItemLineAdd.ItemLineAdd.Desc, pDesc, False, False, False, "")
            QBSetVal(ORItemLineAdd.ItemLineAdd.ItemRef.FullName, pItem, False, False, False, "")
            QBSetVal(ORItemLineAdd.ItemLineAdd.OverrideItemAccountRef.FullName, pAccnt, False, False, False, "")
            QBSetVal(ORItemLineAdd.ItemLineAdd.Quantity, pQty, False, False, False, "")
            If pBillable <> "" Then ORItemLineAdd.ItemLineAdd.BillableStatus.SetValue(pBillableX)
        Else 'custom
            ExpenseLineAdd = CreditCardCreditAdd.ExpenseLineAddList.Append()
            QBSetVal(ExpenseLineAdd.AccountRef.FullName, pAccnt, False, False, False, "")
            QBSetVal(ExpenseLineAdd.Amount, pAmt, False, False, False, "")
            QBSetVal(ExpenseLineAdd.ClassRef.FullName, pClass, False, False, False, "")
            QBSetVal(ExpenseLineAdd.CustomerRef.FullName, pCustomer, False, False, False, "")
            ' pMemo is used only on expense lines, and item lines carry pDesc instead.
            QBSetVal(ExpenseLineAdd.Memo, pMemo, False, False, False, "")
            If pBillable <> "" Then ExpenseLineAdd.BillableStatus.SetValue(pBillableX)
        End If
        QK = True
        CreditCardCreditLineAddSub = QK
        Exit Function

ErrorHandler:   '  Err.Number
        ' In testing, Stop and then Resume retries the failing statement.
        Ern = Err.Number : Erd = Err.Description : If MyTesting Then Stop : Resume
        Msg = "Credit Card Add Sub Err=" & Ern & " " & Erd : CloseWmsg(Msg) 'V2.0.0.7 Class
        Exit Function
    End Function

    ''' <summary>
    ''' pCreditAR is accepted but not passed on, and a pByCreditCard left as Nothing converts to
    ''' False, which routes to the check variant.
    ''' </summary>
    Public Function BillPaymentLineAddSub(ByRef pAmtStr As String, Optional ByRef pTxnID As Object = "", Optional ByRef pLineTxnID As Object = "",
        Optional ByRef pAutoApply As Boolean = False, Optional ByRef pSetCredit As Object = False, Optional ByRef pJustSet As Object = False,
        Optional ByRef pCreditAR As Object = Nothing, Optional ByRef pByCreditCard As Object = Nothing) As Boolean

        If pByCreditCard Then
            Return BillPaymentCreditCardLineAddSub(pAmtStr, pTxnID, pLineTxnID, pAutoApply, pSetCredit, pJustSet)
        Else
            Return BillPaymentCheckLineAddSub(pAmtStr, pTxnID, pLineTxnID, pAutoApply, pSetCredit, pJustSet)
        End If
    End Function

    ''' <summary>
    ''' Returns True only for a plain payment against pTxnID. Auto-apply, an empty pTxnID and the
    ''' set-credit path all exit with False after any header work.
    ''' </summary>
    Public Function BillPaymentCheckLineAddSub(ByRef pAmtStr As Object, Optional ByRef pTxnID As Object = "", Optional ByRef pLineTxnID As Object = "",
        Optional ByRef pAutoApply As Boolean = False, Optional ByRef pSetCredit As Object = False, Optional ByRef pJustSet As Object = False,
        Optional ByRef pCreditAR As Object = Nothing) As Boolean
        On Error GoTo ErrorHandler
        WhichRequestMsgSet = RequestMsgSetPayments
        Dim amt As Double
        Dim FormMain As frmMain = aLanviToM.FormMain
        amt = Val(pAmtStr)
        ' QuickBooks gets a positive amount, so "-25.5" is sent as 25.5.
        If amt < 0 Then amt = -amt 'V2.0.0.1 I22
        ' In "R" mode the current check payment header is reused and no new one is built.
        If RPDoing <> "R" Then BillPaymentCheckAddSub(pAutoApply, CStr(amt), "") 'V2
        If pAutoApply Then
            If MyTesting Then Stop
            Exit Function
        End If
        If Len(pTxnID) = 0 Then
            If MyTesting Then Stop
            Exit Function
        End If
        AppliedToTxnAdd = BillPaymentCheckAdd.AppliedToTxnAddList.Append()
        ' With pJustSet an applied entry is still appended, but no credit is attached to it.
        If pSetCredit Then
            If Not pJustSet Then
                SetCredit = AppliedToTxnAdd.SetCreditList.Append()
                SetCredit.AppliedAmount.SetValue(amt)
                SetCredit.CreditTxnID.SetValue(pTxnID)
                QBSetVal(SetCredit.TxnLineID, pLineTxnID, False, False, False, "")
            End If
            Exit Function
        End If
        AppliedToTxnAdd.TxnID.SetValue(pTxnID)
        ' A zero amount leaves PaymentAmount unset. Otherwise it is rounded through "0.00", so
        ' 7.126 is sent as 7.13.
        If amt <> 0.0# Then AppliedToTxnAdd.PaymentAmount.SetValue(CDbl(VB6.Format(amt, "0.00")))
        WhichRequestMsgSet = RequestMsgSetPayments
        BillPaymentCheckLineAddSub = True
        Exit Function

ErrorHandler:   '  Err.Number
        WhichRequestMsgSet = RequestMsgSetPayments
        Ern = Err.Number : Erd = Err.Description : Msg = "Bill Payment CHeck Line Add Sub Err=" & Ern & " " & Erd
        ' An error from a field that this QuickBooks version lacks skips just that statement.
        If Err.Number = qbErrNotInVer Then Resume Next
        If MyTesting Then Stop : Resume
        ' The return value stays False, and the error goes to a Yes/No prompt for continuing or
        ' terminating.
        Msg = "Unable to process Bill Payment " & vbCrLf & vbCrLf & Msg : ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

    ''' <summary>
    ''' Mirrors the check variant, but the header call receives only pAutoApply and no amount.
    ''' </summary>
    Public Function BillPaymentCreditCardLineAddSub(ByRef pAmtStr As String, Optional ByRef pTxnID As Object = "", Optional ByRef pLineTxnID As Object = "",
        Optional ByRef pAutoApply As Object = False, Optional ByRef pSetCredit As Object = False, Optional ByRef pJustSet As Object = False, Optional ByRef pCreditAR As Object = Nothing) As Boolean
        On Error GoTo ErrorHandler
        WhichRequestMsgSet = RequestMsgSetPayments
        Dim amt As Double 'V2.0.0.1 I22 qb expects positive amounts
        Dim FormMain As frmMain = aLanviToM.FormMain
        amt = Val(pAmtStr)
        If amt < 0 Then amt = -amt 'V2.0.0.1 I22
        If RPDoing <> "R" Then BillPaymentCreditCardAddSub(pAutoApply) 'V2
        If pAutoApply Then
            If MyTesting Then Stop
            Exit Function
        End If
        If Len(pTxnID) = 0 Then
            If MyTesting Then Stop
            Exit Function
        End If
        AppliedToTxnAdd = BillPaymentCreditCardAdd.AppliedToTxnAddList.Append()
        If pSetCredit Then
            If Not pJustSet Then
                SetCredit = AppliedToTxnAdd.SetCreditList.Append()
                SetCredit.AppliedAmount.SetValue(amt)
                SetCredit.CreditTxnID.SetValue(pTxnID)
                QBSetVal(SetCredit.TxnLineID, pLineTxnID, False, False, False, "")
            End If
            Exit Function
        End If
        AppliedToTxnAdd.TxnID.SetValue(pTxnID)
        If amt <> 0.0# Then AppliedToTxnAdd.PaymentAmount.SetValue(CDbl(VB6.Format(amt, "0.00")))
        WhichRequestMsgSet = RequestMsgSetPayments
        BillPaymentCreditCardLineAddSub = True
        Exit Function

ErrorHandler:   '  Err.Number
        WhichRequestMsgSet = RequestMsgSetPayments
        Ern = Err.Number : Erd = Err.Description : Msg = "Bill Payment CreditCard Line Add Sub Err=" & Ern & " " & Erd
        If Err.Number = qbErrNotInVer Then Resume Next
        If MyTesting Then Stop : Resume
        Msg = "Unable to process Bill Payment " & vbCrLf & vbCrLf & Msg : ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function
End Module
