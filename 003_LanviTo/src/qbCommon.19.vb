' Builds QuickBooks receive-payment add requests in the QBFC request set that the module shares.
' ReceivePaymentAddSub opens the session, empties the set and appends a payment with its customer,
' date, amount and accounts. It then either auto-applies the payment or applies it to one
' transaction, and sends it only when asked. ReceivePaymentLineAddSub flips the sign of its amount
' and either builds a new auto-applied payment or adds an applied-to-transaction line to the
' payment in ReceivePaymentAdd, creating that payment first when none is in progress. The two
' functions share RequestMsgSet, ReceivePaymentAdd and QBCommonBoth.Doing, which the first sets to
' "R".
Option Strict Off
Option Explicit On

Imports System.Linq

Imports Interop.QBFC16
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module qbCommon



#Region "QBReceivePayment"
    ''' <summary>
    ''' Returns True once the payment request is appended, or, with pDoQBReq, when qbDoRequest
    ''' reports success. Early exits and handled errors return False. Each Object parameter is
    ''' copied into a String local before use.
    ''' </summary>
    Public Function ReceivePaymentAddSub(Optional ByRef pName As Object = "",
                                        Optional ByRef pListID As Object = "",
                                        Optional ByRef pDate As Object = "",
                                        Optional ByRef pRefNo As Object = "",
                                        Optional ByRef pAmt As Object = "",
                                        Optional ByRef pPayMeth As Object = "",
                                        Optional ByRef pMemo As Object = "",
                                        Optional ByRef pDepositTo As Object = "",
                                        Optional ByRef pContinue As Object = False,
                                        Optional ByRef pAutoApply As Object = True,
                                        Optional ByRef pTxnID As Object = "",
                                        Optional ByRef pDoQBReq As Object = False,
                                        Optional ByRef pDoApplied As Object = True,
                                        Optional ByRef pARAccnt As Object = "") As Boolean
        Dim i As Short
        Dim TheID As String
        Dim TheMemo As String
        Dim TheAmt As String
        Dim TheDate As String

        On Error GoTo ErrorHandler
        Dim Name As String = pName
        Dim LISTID As String = pListID
        TheDate = pDate
        Dim Refno As String = pRefNo
        TheAmt = pAmt
        Dim PayMeth As String = pPayMeth
        TheMemo = pMemo
        Dim DepositTo As String = pDepositTo
        TheID = pTxnID
        Dim ARAccnt As String = pARAccnt

        ' Doing is set before any check, so even an early exit leaves it at "R", which
        ' ReceivePaymentLineAddSub reads as a payment in progress.
        QBCommonBoth.Doing = "R"

        ' A fresh payment cannot start without a customer name, so the function returns False; a
        ' continuation may omit the name.
        If (pName = "") And Not pContinue Then
            i = i
            Exit Function
        End If

        'Step 1 of 3: Open TheRequest Processor
        If Not pContinue Then
            WhichRequestMsgSet = RequestMsgSet

            If CommonM.MyTesting And pAutoApply And Not FormMain.optRPApplyAuto.Checked Then
                i = i
            End If

            ' If QBOpen fails the function returns False before touching the set. Clearing drops
            ' earlier requests, and roeStop halts the batch at the first failing request.
            If Not QBOpen("", ENOpenMode.omDontCare, "", "") Then Exit Function
            RequestMsgSet.ClearRequests()
            RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        Else 'get info so can compare it
            ' A continuation copies values from the previously appended ReceivePaymentAdd before
            ' it is replaced below. The date is always taken from it; the other fields are taken
            ' only when the caller left them blank.
            QBGetVal(ReceivePaymentAdd.TxnDate, TheDate, False, False, False)
            If pRefNo = "" Then QBGetVal(ReceivePaymentAdd.RefNumber, Refno, False, False, False)
            If pPayMeth = "" Then QBGetVal(ReceivePaymentAdd.PaymentMethodRef.FullName, PayMeth, False, False, False)
            If pMemo = "" Then QBGetVal(ReceivePaymentAdd.Memo, TheMemo, False, False, False)
            If pDepositTo = "" Then QBGetVal(ReceivePaymentAdd.DepositToAccountRef.FullName, DepositTo, False, False, False)
            If pARAccnt = "" Then QBGetValFN(ReceivePaymentAdd.ARAccountRef, ARAccnt, False, False)
        End If

        ' And binds tighter than Or, so this exits when no TxnID is given without auto-apply, or
        ' whenever the amount is blank.
        If (Trim(pTxnID) = "") And Not pAutoApply Or (CStr(pAmt) = "") Then Exit Function

        ' From here ReceivePaymentAdd refers to the new request, which is the one
        ' ReceivePaymentLineAddSub later extends.
        ReceivePaymentAdd = RequestMsgSet.AppendReceivePaymentAddRq()

        retB = 0
        QBSetVal(ReceivePaymentAdd.TxnDate, TheDate, False, False, False, "")
        QBSetVal(ReceivePaymentAdd.RefNumber, Refno, False, False, False, "")
        QBSetVal(ReceivePaymentAdd.PaymentMethodRef.FullName, PayMeth, False, False, False, "")

        QBSetVal(ReceivePaymentAdd.Memo, TheMemo, False, False, False, "")
        QBSetVal(ReceivePaymentAdd.DepositToAccountRef.FullName, DepositTo, False, False, False, "")
        ' Val then Format always yields two decimals: "12.5" becomes "12.50", and non-numeric text
        ' becomes "0.00".
        ReceivePaymentAdd.TotalAmount.SetValue(VB6.Format(Val(TheAmt), "0.00"))
        QBSetVal(ReceivePaymentAdd.ARAccountRef.FullName, ARAccnt, False, False, False, "")
        ' A supplied ListID identifies the customer; otherwise the customer is matched by full
        ' name.
        If Len(pListID) > 0 Then
            ReceivePaymentAdd.CustomerRef.ListID.SetValue(LISTID)
        Else
            ReceivePaymentAdd.CustomerRef.FullName.SetValue(Name)
        End If

        ' Manual application adds one applied line for TheID, and a zero amount leaves its
        ' PaymentAmount unset. With pDoApplied False and no auto-apply, nothing is applied here.
        If Not pAutoApply And pDoApplied Then
            AppliedToTxnAdd = ReceivePaymentAdd.ORApplyPayment.AppliedToTxnAddList.Append()
            AppliedToTxnAdd.TxnID.SetValue(TheID)
            If (pAmt <> 0) Then
                AppliedToTxnAdd.PaymentAmount.SetValue(TheAmt)
            End If
        Else
            If pAutoApply Then
                QBSetVal(ReceivePaymentAdd.ORApplyPayment.IsAutoApply, pAutoApply, False, False, False, "")
            End If
        End If

        ' Without pDoQBReq the request stays queued in RequestMsgSet for a later send, and the
        ' result is True.
        If pDoQBReq Then
            ReceivePaymentAddSub = qbDoRequest("Add RP", False, RequestMsgSet, ResponseMsgSet, True, True, Nothing, False, Nothing, Nothing, Nothing, False, Nothing, "")
        Else
            ReceivePaymentAddSub = True
        End If

ReturnX:
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Receive PaymentAdd Sub Err=" & Ern & " " & Erd
        ' Resuming at the next statement skips a field that the connected QuickBooks version does
        ' not support.
        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If

        If MyTesting Then
            Stop
            Exit Function
            Resume
        End If

        ' This error, when it mentions the amount format, gets a plainer prefix for the user.
        If (Ern = -2147220731) And (InStr(Erd, "Invalid Amount format") > 0) Then
            Msg = "Data format is not valid " & vbCrLf & Msg
        End If
        ' After the report, control jumps to ReturnX, so the result stays False.
        DoErrorsNoReturn(Msg, "INFO" & vbTab & Row & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        GoTo ReturnX

    End Function
#End Region

#Region "QBApplyPayment"
    ''' <summary>
    ''' Works on the payment held in ReceivePaymentAdd. The amount arrives with the opposite sign:
    ''' pAmt -40 gives AmtRem 40 for the payment and its applied line.
    ''' </summary>
    Public Function ReceivePaymentLineAddSub(ByRef pAmt As Object, Optional ByRef pTxnID As Object = "", Optional ByRef pLineTxnID As Object = "", Optional ByRef pAutoApply As Object = False, Optional ByRef pAccnt As Object = "",
                                             Optional ByRef pName As Object = "", Optional ByRef pDate As Object = "", Optional ByRef pRefNo As Object = "",
                                             Optional ByRef pMemo As Object = "", Optional ByRef pDepositTo As Object = "",
                                             Optional ByRef pARAccnt As Object = "") As Boolean
        'assumes that already have a ReceivePayment and just adding remaining lines
        Dim TheDate As String
        Dim AmtRem As Double
        Dim AppliedToTxnAdd As IAppliedToTxnAdd


        On Error GoTo ErrorHandler
        With FormMain
            AmtRem = pAmt
            AmtRem = -AmtRem

            If (.optRPApplyAutoBySPL.Checked = True) Then 'adds a deposit in QBs
                ' With the split auto-apply option, a whole new auto-applied payment dated
                ' CommonM.TheDate is queued but not sent, and its result is returned.
                ReceivePaymentLineAddSub = ReceivePaymentAddSub(pName, "", CommonM.TheDate, "", AmtRem, PaymentMethod, pMemo, pDepositTo, False, True, "", False, True, pARAccnt)
                Exit Function
            End If


            ' A payment is created only when none is in progress, with the date falling back to
            ' CommonM.TheDate. pDoApplied is False there, so its applied line is added below
            ' instead.
            If QBCommonBoth.Doing <> "R" Then
                TheDate = pDate
                If TheDate = "" Then TheDate = CommonM.TheDate
                If Not ReceivePaymentAddSub(pName, "", TheDate, pRefNo, AmtRem, PaymentMethod, pMemo, pDepositTo, False, pAutoApply, pTxnID, False, False, pARAccnt) Then Exit Function
            End If

            ' pAccnt replaces the AR account on the current payment, including one just set from
            ' pARAccnt.
            QBSetVal(ReceivePaymentAdd.ARAccountRef.FullName, pAccnt, False, False, False, "")
            ' Auto-applied payments need no applied lines, so the function leaves here.
            If pAutoApply Or .optRPApplyAuto.Checked Then
                If MyTesting And Not .optRPApplyAuto.Checked Then Stop 'should get here if done earlier and applied, its possible not to apply here and to apply later, not all RP will go into this, if RP is Credit following if is used
                Exit Function
            Else
                ' Without a target TxnID there is nothing to apply the amount to.
                If Len(pTxnID) = 0 Then Exit Function
                AppliedToTxnAdd = ReceivePaymentAdd.ORApplyPayment.AppliedToTxnAddList.Append()
                AppliedToTxnAdd.TxnID.SetValue(pTxnID)
                ' Formatted as in the total, so 40 is sent as "40.00".
                If AmtRem <> 0 Then
                    AppliedToTxnAdd.PaymentAmount.SetValue(VB6.Format(AmtRem, "0.00"))
                End If

            End If
        End With

        ReceivePaymentLineAddSub = True

ReturnX:
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Receive Payment Line Add Sub Err=" & Ern & " " & Erd
        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If

        If MyTesting Then
            Stop
            ' In testing, Resume retries the failing statement after the Stop.
            Resume
        End If

        ' After the report the function ends without reaching the True assignment.
        DoErrorsNoReturn(Msg, "INFO" & vbTab & Row & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

    End Function
#End Region

End Module
