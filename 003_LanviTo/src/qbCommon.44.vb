' Builds QBFC request objects for bill payments by check or by credit card, for deposits and their
' lines, and for changes to a transaction's cleared status. Every builder first calls QBOpen, then
' clears a shared request message set, sets it to stop at the first failing request, appends one
' request and fills it from the current input row through QBSetVal. The bill payment builders
' record their message set in WhichRequestMsgSet and do not send it. ClearedStatusModSub is the
' only method here that sends its own request. DepositLineAddSub relies on DepositAddSub having
' built the DepositAdd header, and the shared Doing flag marks that the header was built. Errors
' jump to ErrExit, where qbErrNotInVer resumes at the next statement.
Option Strict Off
Option Explicit On


Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Interop.QBFC16
Imports BRIRORO

Partial Module qbCommon


    ''' <summary>
    ''' Appends a bill payment by check to RequestMsgSetPurchase, reading payee, date, doc number,
    ''' print flag, memo and bank account from the row's fixed header fields. The result stays False
    ''' unless every step before the end succeeds, including when the bank account is missing.
    ''' </summary>
    Function BillPaymentCheckAddSub(Optional ByRef pAutoApply As Boolean = False, Optional ByRef pAmtStr As String = "", Optional ByRef pAccntPayable As String = "") As Boolean
        Dim fldVal As String, amtStr As String, refNum As String, toPrint As String
        Dim f As frmMain = aLanviToM.FormMain
        On Error GoTo ErrExit

        ' Each read sets these argument variables back to the same defaults, so every
        ' GetIfThereEither call starts from the same arguments whatever an earlier call left in
        ' them.
        Dim f1 As Short = FixedHeaderFields.fAmount
        Dim pEOFok As Boolean = False
        Dim pMultNdxW As Object = Nothing
        Dim pDispOpt As String() = Nothing
        Dim pEnforceLenIsErr As Boolean = False
        Dim pUseOldVal As Boolean = False
        Dim pWarnt As String = ""

        CommonM.GetIfThereEither(amtStr, f1, pEOFok, pMultNdxW, pDispOpt, pEnforceLenIsErr, pUseOldVal, pWarnt)

        ' A non-empty pAmtStr replaces the amount just read from the fAmount field.
        If pAmtStr <> "" Then
            amtStr = pAmtStr
        End If

        WhichRequestMsgSet = RequestMsgSetPurchase

        RPDoing = "R"
        Doing = "L"
        Dim fxAmount
        fxAmount = amtStr 'customerAmountDue
        If fxAmount < 0 Then fxAmount = -fxAmount
        pWarnt = ""
        ' The session is opened before the request set is cleared and reused.
        QBOpen(pWarnt, ENOpenMode.omDontCare, "", "")

        ' ClearRequests drops any requests still in this shared set. With roeStop, processing
        ' halts at the first request that fails.
        RequestMsgSetPurchase.ClearRequests()
        RequestMsgSetPurchase.Attributes.OnError = ENRqOnError.roeStop
        BillPaymentCheckAdd = RequestMsgSetPurchase.AppendBillPaymentCheckAddRq

        f1 = FixedHeaderFields.fName
        pEOFok = False
        pMultNdxW = Nothing
        pDispOpt = Nothing
        pEnforceLenIsErr = False
        pUseOldVal = False
        pWarnt = ""
        CommonM.GetIfThereEither(fldVal, f1, pEOFok, pMultNdxW, pDispOpt, pEnforceLenIsErr, pUseOldVal, pWarnt)

        Call QBSetVal(BillPaymentCheckAdd.PayeeEntityRef.FullName, fldVal, False, False, False, "")

        f1 = FixedHeaderFields.fDateBill
        pEOFok = False
        pMultNdxW = Nothing
        pDispOpt = Nothing
        pEnforceLenIsErr = False
        pUseOldVal = False
        pWarnt = ""
        CommonM.GetIfThereEither(fldVal, f1, pEOFok, pMultNdxW, pDispOpt, pEnforceLenIsErr, pUseOldVal, pWarnt)

        Call QBSetVal(BillPaymentCheckAdd.TxnDate, fldVal, False, False, False, "")

        f1 = FixedHeaderFields.fDocNumBill
        pEOFok = False
        pMultNdxW = Nothing
        pDispOpt = Nothing
        pEnforceLenIsErr = False
        pUseOldVal = False
        pWarnt = ""
        CommonM.GetIfThereEither(fldVal, f1, pEOFok, pMultNdxW, pDispOpt, pEnforceLenIsErr, pUseOldVal, pWarnt)
        ' A doc number longer than 20 characters keeps only its first 20 and logs a warning with
        ' the input count. For example, a 26-character value is cut to characters 1 through 20.
        If Len(fldVal) > 20 Then
            toPrint = fldVal
            fldVal = Left(fldVal, 20)
            pWarnt = "WARNING" & vbTab & CStr(CommonM.InCnt) & fldVal & " truncated from " & vbTab & toPrint
            ErrorMsgProcessing.WriteErr(pWarnt, False)
        End If
        ' ToBePrinted

        f1 = FixedHeaderFields.fToPrint
        pEOFok = False
        pMultNdxW = Nothing
        pDispOpt = Nothing
        pEnforceLenIsErr = False
        pUseOldVal = False
        pWarnt = ""
        CommonM.GetIfThereEither(toPrint, f1, pEOFok, pMultNdxW, pDispOpt, pEnforceLenIsErr, pUseOldVal, pWarnt)

        f1 = FixedHeaderFields.fDocNumBill
        pEOFok = False
        pMultNdxW = Nothing
        pDispOpt = Nothing
        pEnforceLenIsErr = False
        pUseOldVal = False
        pWarnt = ""
        CommonM.GetIfThereEither(refNum, f1, pEOFok, pMultNdxW, pDispOpt, pEnforceLenIsErr, pUseOldVal, pWarnt)
        ' ORCheckPrint takes one choice only. A print flag starting with "Y", such as "Yes", marks
        ' the check to be printed; any other value sets RefNumber from the doc number, cut to 20
        ' characters.
        If Left(toPrint, 1) = "Y" Then
            BillPaymentCheckAdd.ORCheckPrint.IsToBePrinted.SetValue(True)
        Else
            BillPaymentCheckAdd.ORCheckPrint.RefNumber.SetValue(Left(refNum, 20))
        End If
        ' A failure while setting the memo is ignored, so the payment is still built without it.
        On Error Resume Next
        f1 = FixedHeaderFields.fMEMO
        pEOFok = False
        pMultNdxW = Nothing
        pDispOpt = Nothing
        pEnforceLenIsErr = False
        pUseOldVal = False
        pWarnt = ""
        CommonM.GetIfThereEither(fldVal, f1, pEOFok, pMultNdxW, pDispOpt, pEnforceLenIsErr, pUseOldVal, pWarnt)

        Call QBSetVal(BillPaymentCheckAdd.Memo, fldVal, False, False, False, "")

        On Error GoTo ErrExit
        ' With the header-accounts option checked, the bank account is read with
        ' aLanviToM.HdrRowFlds as the display-options argument; otherwise the defaults are passed.
        If aLanviToM.FormMain.chks(chksAccntsInHdrEn).Checked Then
            f1 = FixedHeaderFields.fBankDrawnOn
            pEOFok = False
            pMultNdxW = Nothing
            pEnforceLenIsErr = False
            pUseOldVal = False
            pWarnt = ""
            CommonM.GetIfThereEither(refNum, f1, pEOFok, pMultNdxW, aLanviToM.HdrRowFlds, pEnforceLenIsErr, pUseOldVal, pWarnt)
        Else
            f1 = FixedHeaderFields.fBankDrawnOn
            pEOFok = False
            pMultNdxW = Nothing
            pDispOpt = Nothing
            pEnforceLenIsErr = False
            pUseOldVal = False
            pWarnt = ""
            CommonM.GetIfThereEither(refNum, f1, pEOFok, pMultNdxW, pDispOpt, pEnforceLenIsErr, pUseOldVal, pWarnt)
        End If
        ' An empty bank account is reported with a Yes/No prompt and the function leaves with
        ' False. The request already appended stays in the set.
        If refNum = "" Then
            CommonM.Msg = "Bill Payment Check missing Bank drawn on (Accnt3) row=" & ExcelStuffM.Row
            ErrorMsgProcessing.DoErrorsNoReturnCancel(CommonM.Msg, "ERROR" & vbTab & CommonM.Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
            Exit Function
        End If
        Call QBSetVal(BillPaymentCheckAdd.BankAccountRef.FullName, refNum, False, False, False, "")

        ' 'Payables Account' select from modal form and used for all bills to be paid
        fldVal = pAccntPayable
        If fldVal = "" Then
            If aLanviToM.FormMain.chks(chksAccntsInHdrEn).Checked Then
                f1 = FixedHeaderFields.fBankDrawnOn
                pEOFok = False
                pMultNdxW = Nothing
                pEnforceLenIsErr = False
                pUseOldVal = False
                pWarnt = ""
                CommonM.GetIfThereEither(fldVal, f1, pEOFok, pMultNdxW, aLanviToM.HdrRowFlds, pEnforceLenIsErr, pUseOldVal, pWarnt)
            Else
                f1 = FixedHeaderFields.fBankDrawnOn
                pEOFok = False
                pMultNdxW = Nothing
                pEnforceLenIsErr = False
                pUseOldVal = False
                pWarnt = ""
                CommonM.GetIfThereEither(fldVal, f1, pEOFok, pMultNdxW, CommonM.nxtFlds, pEnforceLenIsErr, pUseOldVal, pWarnt)
            End If
        End If
        Call QBSetVal(BillPaymentCheckAdd.APAccountRef.FullName, pAccntPayable, False, False, False, "")

        BillPaymentCheckAddSub = True
        f = Nothing
        WhichRequestMsgSet = RequestMsgSetPurchase
        Exit Function

' Fields that the SDK version lacks raise qbErrNotInVer and are skipped by resuming at the next
' statement. In testing the debugger stops and the failing line is retried; otherwise the error is
' reported and the result stays False.
ErrExit:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Bill Payment CreditCard Line Add Sub Err=" & Ern & " " & Erd
        WhichRequestMsgSet = RequestMsgSetPurchase
        If Err.Number = qbErrNotInVer Then Resume Next

        If MyTesting Then Stop : Resume
        Msg = "Unable to process Bill Payment " & vbNewLine & vbNewLine & Msg
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & CStr(InCnt) & vbTab & vbTab & Msg,
                                     "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

    ''' <summary>
    ''' Builds one bill payment by credit card in RequestMsgSetPayments, reading values through the
    ''' field index arrays. pAccntPayable is the payables account of the bills paid; left empty, the
    ''' company's own payables account is used.
    ''' </summary>
    Function BillPaymentCreditCardAddSub(Optional ByRef pAutoApply = False, Optional ByRef pAccntPayable = "") As Boolean
        ' Values come from Flds and TrnsFlds through the index arrays, not from GetIfThereEither.
        Dim fldVal As String, docNum As String
        Dim f As frmMain = aLanviToM.FormMain
        On Error GoTo ErrExit

        WhichRequestMsgSet = RequestMsgSetPayments
        RPDoing = "R"

        Dim fxAmount
        fxAmount = TrnsFlds(tNdxAR(fAMOUNT)) ' customerAmountDue
        If fxAmount < 0 Then fxAmount = -fxAmount

        Dim pWarnt As String = ""
        QBOpen(pWarnt, ENOpenMode.omDontCare, "", "")

        RequestMsgSetPayments.ClearRequests()
        RequestMsgSetPayments.Attributes.OnError = ENRqOnError.roeStop
        BillPaymentCreditCardAdd = RequestMsgSetPayments.AppendBillPaymentCreditCardAddRq
        QBSetValNdx(BillPaymentCreditCardAdd.PayeeEntityRef.FullName, fNAME, False, False)
        QBSetValNdx(BillPaymentCreditCardAdd.TxnDate, pgmfDATE, False, False)
        ' Doc numbers here are cut to 11 characters with a logged warning. For example,
        ' "INV-2024-000123" (15 characters) becomes "INV-2024-00".
        docNum = Flds(sNdxAR(fDOCNUM))
        If Len(docNum) > 11 Then
            fldVal = docNum
            docNum = Left(docNum, 11)
            pWarnt = "WARNING" & vbTab & CStr(CommonM.InCnt) & docNum & " truncated from " & vbTab & fldVal
            ErrorMsgProcessing.WriteErr(pWarnt, False)
        End If
        GetIfThere(fldVal, sNdxAR, fTOPRINT, Flds, True, 0, False)
        ' Only an exact "Y" skips RefNumber, unlike the check builder, which tests the first
        ' character only. Any other value, including empty, sets RefNumber to the possibly
        ' truncated doc number.
        If fldVal = "Y" Then
        Else
            QBSetVal(BillPaymentCreditCardAdd.RefNumber, docNum, False, False, False, "")
        End If
        ' A memo failure is ignored here too, and the ErrExit handler is restored right after.
        On Error Resume Next
        QBSetValNdx(BillPaymentCreditCardAdd.Memo, pgmFMemo, False, False)
        On Error GoTo ErrExit
        ' Source Account
        QBSetValNdx(BillPaymentCreditCardAdd.CreditCardAccountRef.FullName, fACCNT, False, False)
        QBSetVal(BillPaymentCreditCardAdd.APAccountRef.FullName, pAccntPayable, False, False, False, "")
        BillPaymentCreditCardAddSub = True
        f = Nothing
        WhichRequestMsgSet = RequestMsgSetPayments
        Exit Function
ErrExit:
        WhichRequestMsgSet = RequestMsgSetPayments
        Ern = Err.Number
        Erd = Err.Description
        CommonM.Msg = "Bill Payment Credit Card Add Sub Err=" & Ern & " " & Hex(Ern) & " " & Erd
        ' Here the testing stop comes before the qbErrNotInVer check, so in testing even version
        ' errors halt in the debugger.
        If MyTesting Then Stop : Resume

        If Ern = qbErrNotInVer Then Resume Next
        CommonM.Msg = "Unable to process Bill Payment " & vbNewLine & vbNewLine & CommonM.Msg
        ErrorMsgProcessing.DoErrorsNoReturn(CommonM.Msg, "ERROR" & vbTab & CStr(InCnt) & vbTab & vbTab & CommonM.Msg,
                                     "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

    ''' <summary>
    ''' Maps a field id through TheNdxAR to a column, takes that column's value from Flds and hands
    ''' it to QBSetVal with pBlanksOK. It returns QBSetVal's result.
    ''' </summary>
    Public Function QBSetValNdx(pObj As Object, ByRef pDat As Object,
                         Optional ByRef pBlanksOK As Boolean = False,
                         Optional ByRef pExceedsMaxLenIsErr As Object = False) As Integer
        Return QBSetVal(pObj, Flds(TheNdxAR(pDat)), pBlanksOK, False, False, "")
    End Function

    ''' <summary>
    ''' Starts a deposit in RequestMsgSet and sets Doing to "L" before building, so that later line
    ''' calls see the header as started. On error a message box is shown and the result stays False.
    ''' </summary>
    Function DepositAddSub(ByRef pAccntTo As Object, ByRef pDate As Object, Optional ByRef pMemo As Object = "") As Boolean
        On Error GoTo ErrExit
        Doing = "L"
        Dim pWarnt As String = ""
        QBOpen(pWarnt, ENOpenMode.omDontCare, "", "")

        ' creates the request
        RequestMsgSet.ClearRequests()
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        DepositAdd = RequestMsgSet.AppendDepositAddRq

        ' An empty date leaves TxnDate unset.
        If pDate <> "" Then
            ' Optional value, check for existence before using
            DepositAdd.TxnDate.SetValue(pDate)
        End If

        DepositAdd.DepositToAccountRef.FullName.SetValue(pAccntTo)
        DepositAdd.Memo.SetValue(pMemo)

        DepositAddSub = True

        Exit Function

ErrExit:
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting Then Stop : Resume

        Msg = "Deposit Add Sub err=" & Ern & " " & Erd
        retB = MsgBox(Msg)
    End Function

    ''' <summary>
    ''' Adds one line to the current deposit. If Doing is not "L", the header is built first from
    ''' pAccntTo, pDate and pMainMemo. Further calls made while Doing stays "L" append lines to the
    ''' same DepositAdd.
    ''' </summary>
    Function DepositLineAddSub(ByRef pAccntTo As String, ByRef pAmt As String, ByRef pAccntFrom As Object, Optional ByRef pMainMemo As Object = "", Optional ByRef pDate As Object = Nothing, Optional ByRef pCheckNo As Object = "", Optional ByRef pPaymentMethod As Object = "", Optional ByRef pMemo As Object = "", Optional ByRef pCust As Object = "", Optional ByRef pClass As Object = "") As Boolean
        On Error GoTo ErrExit
        ' creates the request
        DepositLineAddSub = False
        Dim didHdr = False
        If Doing <> "L" Then
            If Not DepositAddSub(pAccntTo, pDate, pMainMemo) Then
                Exit Function
            End If
        End If

        DepositLineAdd = DepositAdd.DepositLineAddList.Append()

        DepositLineAdd.ORDepositLineAdd.DepositInfo.AccountRef.FullName.SetValue(pAccntFrom)

        ' The amount is sent as text with two decimals. For example, "12.5" becomes "12.50" and
        ' "7" becomes "7.00".
        DepositLineAdd.ORDepositLineAdd.DepositInfo.Amount.SetAsString(VB6.Format(pAmt, "0.00"))

        ' Memo, check number, payment method and customer are set only when non-empty. The class
        ' always goes through QBSetVal.
        If pMemo <> "" Then
            DepositLineAdd.ORDepositLineAdd.DepositInfo.Memo.SetValue(pMemo)
        End If

        If pCheckNo <> "" Then
            DepositLineAdd.ORDepositLineAdd.DepositInfo.CheckNumber.SetValue(pCheckNo)
        End If
        If pPaymentMethod <> "" Then
            DepositLineAdd.ORDepositLineAdd.DepositInfo.PaymentMethodRef.FullName.SetValue(pPaymentMethod)
        End If
        If pCust <> "" Then
            DepositLineAdd.ORDepositLineAdd.DepositInfo.EntityRef.FullName.SetValue(pCust)
        End If

        QBSetVal(DepositLineAdd.ORDepositLineAdd.DepositInfo.ClassRef.FullName, pClass, False, False, False, "")

        didHdr = True
        DepositLineAddSub = True

        Exit Function

ErrExit:
        Ern = Err.Number
        Erd = Err.Description
        ' Outside testing, the error is passed to CloseWmsg and the result stays False.
        If MyTesting Then Stop : Exit Function : Resume

        Msg = "Deposit Line Add Sub IIF err=" & Ern & " " & Erd
        Call CloseWmsg(Msg)
    End Function

    ''' <summary>
    ''' Uses pTxnID, or the TxnID of pRetObj when pTxnID is empty, and returns whatever
    ''' ClearedStatusModSub returns.
    ''' </summary>
    Function DoClearedStatus(ByRef pTxnID As String, ByRef pRetObj As Object, Optional ByRef pLineTxnID As Object = "", Optional ByRef pStatus As Object = 0) As Boolean
        Dim RetStr As String
        On Error GoTo ErrExit
        RetStr = pTxnID
        If RetStr = "" Then RetStr = pRetObj.TxnID.getValue
        DoClearedStatus = ClearedStatusModSub(RetStr, pLineTxnID, pStatus)

        Exit Function
ErrExit:
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting Then Stop : Exit Function : Resume
        Msg = "Do Cleared Status Mod Err=" & Ern & " " & Erd
        Call fnDebug(Msg, 5, False, True, True, False)
    End Function

    ''' <summary>
    ''' Uses RequestMsgSetX, so requests pending in the purchase, payment and deposit sets are not
    ''' cleared. The status is sent as CInt(pStatus), which is 0 by default. The request is sent
    ''' only when DoingQBOE is False; otherwise the result stays False.
    ''' </summary>
    Function ClearedStatusModSub(ByRef pTxnID As Object, ByRef pLineTxnID As Object, Optional ByRef pStatus As Object = 0) As Boolean
        Dim pClearedStatID As IClearedStatusMod
        On Error GoTo ErrExit
        Call fnDebug("Cleared Status Mod Sub Com Hdr entered ", 5, False, True, True, False)
        Call QBOpen("", ENOpenMode.omDontCare, "", "")
        RequestMsgSetX.ClearRequests()
        RequestMsgSetX.Attributes.OnError = ENRqOnError.roeStop
        pClearedStatID = RequestMsgSetX.AppendClearedStatusModRq
        pClearedStatID.ClearedStatus.SetValue(CInt(pStatus))
        pClearedStatID.TxnID.SetValue(pTxnID)
        QBSetVal(pClearedStatID.TxnLineID, pLineTxnID, False, False, False, "")
        If Not DoingQBOE Then
            ClearedStatusModSub = qbDoRequest("Cleared Status Mod", False, RequestMsgSetX, ResponseMsgSetX, True, True, Nothing, False, Nothing, Nothing, Nothing, False, Nothing, "")
        End If

        Exit Function
ErrExit:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Cleared Status Mod Sub Com Hdr Err=" & Ern & " " & Erd & " " & WhereAT &
              " stack trace=" & Err.GetException.StackTrace
        ' Version errors and error 1030 are only logged, and execution resumes at the next
        ' statement. Any other error is reported as a warning.
        If Ern = qbErrNotInVer Or Ern = 1030 Then Call fnDebug(Msg & " resume next", 5, False, True, True, False) : Resume Next
        If MyTesting Then Stop : Resume
        ErrorMsgProcessing.DoErrorsNoReturnStd(Msg, "WARNING", "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True)
        Exit Function

    End Function
End Module
