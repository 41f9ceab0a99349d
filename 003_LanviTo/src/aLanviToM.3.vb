' Plans and then applies existing open credit memos against a customer payment. A call with
' pCreate True looks up the customer's open credit memos and picks which ones to use for the
' requested amount. It stores each chosen memo's TxnID and amount in the module-level CrMemoName
' and CrCreditAmtApplied arrays and counts them in CurCredMemo. A later call with pCreate False
' reads those arrays and adds one credit entry per stored memo to the given IReceivePaymentAdd, so
' the planning call must come first. Warnings go through DoErrorsNoReturnStdCancel, and the user's
' answer is read from retB.
Option Strict Off
Option Explicit On

Imports Interop.QBFC16

Partial Module aLanviToM

    ''' <summary>
    ''' Parallel arrays filled by the planning call and read by the apply call, used from index 0 to
    ''' CurCredMemo - 1: the credit amount chosen and the TxnID of the memo it came from.
    ''' </summary>
    Private CrCreditAmtApplied() As Double
    Private CrMemoName() As String
    Private CurCredMemo As Short
    ''' <summary>
    ''' Credit still to be covered while planning; it goes below zero when a chosen memo is larger
    ''' than what was left.
    ''' </summary>
    Private CurCredAmt As Double
    Private TmpAmt As Double

    ''' <summary>
    ''' The early Exit Function paths never assign the function's name, so they return the default
    ''' False; only the paths through ExitHere return Success.
    ''' </summary>
    Private Function DoPaymentByCreditMemo(ByRef pName As String, ByRef pAmtDbl As Double, ByRef pReceivePaymentAdd As IReceivePaymentAdd, ByRef pOutCreditAmtApplied As Double, Optional ByRef pCreate As Object = False) As Boolean

        On Error GoTo ErrHand
        CurCredAmt = pAmtDbl
        pOutCreditAmtApplied = 0
        Dim j As Integer
        Dim Cnt As Integer
        Dim NormalizedCreditMemoName As String
        Dim NormalizedName As String
        Dim Success As Boolean
        Dim CreditRemAmt() As Double
        Dim TxnIds() As String
        Dim I As Short
        Dim D As Double ' the module's d() array (aLanviToM.6) would hide CommonM.D here
        If pCreate Then
            TmpAmt = 0
            j = 0
            ReDim CreditRemAmt(j)
            ReDim TxnIds(j)
            CurCredMemo = 0
            ' Shrinks the stored plan to empty slots, so an apply call after an early exit here
            ' finds no memo to add.
            ReDim CrCreditAmtApplied(CurCredMemo + 1)
            ReDim CrMemoName(CurCredMemo + 1)
            If pName = "" Then Exit Function
            ' The query runs for TheName, not pName; when it fails, the warning is shown, the plan
            ' is cleared again and nothing is stored.
            If Not qbCommon.CreditMemoQuerySub(TheName, "", "", "", "", "", "", True) Then
                Msg = "There were Not open Credit Memos To apply Cust=" & TheName & ", Input Credit Amount=" & Format(pAmtDbl, "0.00") & ", row=" & CStr(Row) & vbCrLf & vbCrLf
                DoErrorsNoReturnStdCancel(Msg, "WARNING", "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
                j = 0
                ReDim CreditRemAmt(j)
                ReDim TxnIds(j)
                CurCredMemo = 0
                ReDim CrCreditAmtApplied(CurCredMemo + 1)
                ReDim CrMemoName(CurCredMemo + 1)
                If retB = MsgBoxResult.Cancel Then
                    frmMain.lblMsg.Text = "Operation Canceled (DPBCP002273)"
                End If
                Success = True
                Exit Function
            End If
            NormalizedName = UCase(pName)
            j = QBCommonBoth.CreditMemoCollection.Count
            ' ReDim(j) makes j + 1 slots, so 3 memos give indices 0 to 3. Unused trailing slots
            ' keep an empty TxnID and a zero amount, which the > 0 tests below skip.
            ReDim CreditRemAmt(j)
            ReDim TxnIds(j)
            CurCredMemo = 0
            ReDim CrCreditAmtApplied(j)
            ReDim CrMemoName(j)
            Cnt = 0
            j = QBCommonBoth.CreditMemoCollection.Count
            ' Keeps only memos whose customer full name matches pName without regard to case,
            ' packed from index 0 by Cnt.
            For Each qbCommon.CreditMemoRet In QBCommonBoth.CreditMemoCollection
                NormalizedCreditMemoName = UCase(qbCommon.CreditMemoRet.CustomerRef.FullName.GetValue)
                If NormalizedCreditMemoName = NormalizedName Then
                    qbCommon.QBGetVal(qbCommon.CreditMemoRet.CreditRemaining, CreditRemAmt(Cnt), False, False, False)
                    TxnIds(Cnt) = qbCommon.CreditMemoRet.TxnID.GetValue
                    Cnt = Cnt + 1
                Else
                    j = j
                End If
            Next
            ' An exact match wins on its own. For 50 requested and memos of 40 and 50, only the 50
            ' memo is stored.
            For I = 0 To UBound(CreditRemAmt)
                If CurCredAmt = CreditRemAmt(I) And CreditRemAmt(I) > 0 Then
                    If Not pCreate Then
                    Else
                        CrCreditAmtApplied(CurCredMemo) = CreditRemAmt(I)
                        CrMemoName(CurCredMemo) = TxnIds(I)
                        CurCredMemo = CurCredMemo + 1
                    End If
                    pOutCreditAmtApplied = pOutCreditAmtApplied + CreditRemAmt(I)
                    Success = True
                    GoTo ExitHere
                End If
            Next I
            ' When the exact-only option is checked, no partial plan is built; every answer exits
            ' with nothing stored.
            If frmMain.lstPaymentCreditOptions.GetItemChecked(lstPaymentCreditOptionsOnly1En) Then
                Msg = "No Exact matching Credit Memos were found For Cust=" & TheName & ", Input Credit Amount=" & Format(pAmtDbl, "0.00")
                DoErrorsNoReturnStdCancel(Msg, "WARNING", "Hit Yes To Continue ignoring Credit, No To Skip this Transaction, Cancel To Cancel Import", MsgBoxStyle.YesNoCancel, -99, False, False, True, 1, True)
                If retB = MsgBoxResult.Cancel Then
                    frmMain.lblMsg.Text = "Operation Canceled (DPBCP06638A)"
                    Exit Function
                ElseIf retB = MsgBoxResult.No Then
                    Exit Function
                Else
                    Exit Function
                End If
            Else
                ' Takes the first memo larger than what is still owed and records its full
                ' remaining balance. For 50 requested and memos of 40 and 70, the 70 is stored,
                ' CurCredAmt becomes -20, the loop exits and the next loop adds nothing.
                For I = 0 To UBound(CreditRemAmt)
                    If CurCredAmt < CreditRemAmt(I) And CreditRemAmt(I) > 0 Then
                        If Not pCreate Then
                        Else
                            CrCreditAmtApplied(CurCredMemo) = CreditRemAmt(I)
                            CrMemoName(CurCredMemo) = TxnIds(I)
                            CurCredMemo = CurCredMemo + 1
                        End If
                        CurCredAmt = CurCredAmt - CreditRemAmt(I)
                        pOutCreditAmtApplied = pOutCreditAmtApplied + CreditRemAmt(I)
                        ' Negating the balance marks the memo as used, so the > 0 test in the next
                        ' loop passes over it.
                        CreditRemAmt(I) = -CreditRemAmt(I)
                        If CurCredAmt = 0 Then
                            Success = True
                            Exit Function
                        ElseIf CurCredAmt <= 0 Then
                            Exit For
                        End If
                    End If
                Next I
                ' Takes memos in order while credit is still owed. For 100 requested and memos of
                ' 40 and 70, CurCredAmt goes to 60 and then -10, and pOutCreditAmtApplied ends at
                ' 110.
                For I = 0 To UBound(CreditRemAmt)
                    If Not (TxnIds(I) = "") And CreditRemAmt(I) > 0 And CurCredAmt > 0 Then
                        If Not pCreate Then
                        Else
                            CrCreditAmtApplied(CurCredMemo) = CreditRemAmt(I)
                            CrMemoName(CurCredMemo) = TxnIds(I)
                            CurCredMemo = CurCredMemo + 1
                        End If
                        CurCredAmt = CurCredAmt - CreditRemAmt(I)
                        pOutCreditAmtApplied = pOutCreditAmtApplied + CreditRemAmt(I)
                        CreditRemAmt(I) = -CreditRemAmt(I)
                        If CurCredAmt = 0 Then
                            Success = True
                            GoTo ExitHere
                        ElseIf CurCredAmt < 0 Then
                            Exit For
                        End If
                    End If
                Next I
                ' A warning is shown only when more than a cent is left uncovered. For 100
                ' requested and memos of 30 and 20, D is 50.
                D = pAmtDbl - pOutCreditAmtApplied
                If D > 0.01 Then
                    Msg = "The existing credit memos amounts were less than the credit amount To be applied In the file, Cust=" & TheName & ", Input Credit Amount=" & Format(pAmtDbl, "0.00") & ", Available Credit Amt=" & Format(pOutCreditAmtApplied, "0.00") & ", Differnce=" & Format(D, "0.00") & ", row=" & CStr(Row) & vbCrLf & vbCrLf
                    DoErrorsNoReturnStdCancel(Msg, "WARNING", "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
                    If retB = MsgBoxResult.Cancel Then
                        frmMain.lblMsg.Text = "Operation Canceled (DPBCP06638)"
                        Exit Function
                    End If
                ElseIf D < 0.01 Then
                End If
            End If
        Else
            ' Apply pass: it relies on CurCredMemo and the arrays left by the earlier planning
            ' call.
            For I = 0 To CurCredMemo - 1
                If Not (CrMemoName(I) = "") And CrCreditAmtApplied(I) <> 0 Then
                    ' Gets the applied-to entry by appending one when the list is Nothing, and
                    ' otherwise reuses the first entry.
                    If pReceivePaymentAdd.ORApplyPayment.AppliedToTxnAddList Is Nothing Then
                        qbCommon.AppliedToTxnAdd = pReceivePaymentAdd.ORApplyPayment.AppliedToTxnAddList.Append()
                    Else
                        qbCommon.AppliedToTxnAdd = pReceivePaymentAdd.ORApplyPayment.AppliedToTxnAddList.GetAt(0)
                    End If
                    qbCommon.SetCredit = qbCommon.AppliedToTxnAdd.SetCreditList.Append()
                    ' The amount is sent as a two-decimal string, so 12.345 is sent as 12.35 by
                    ' Format's rounding.
                    qbCommon.SetCredit.AppliedAmount.SetAsString(Format(CrCreditAmtApplied(I), "0.00"))
                    qbCommon.SetCredit.CreditTxnID.SetValue(CrMemoName(I))
                End If
            Next I
        End If
        Success = True
ExitHere:
        DoPaymentByCreditMemo = Success
        Exit Function
ErrHand:
        ' Keeps the error number and description for the message before any Resume clears Err.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Payment By Credit Memo Err=" & CStr(Ern) & " Hex(" & Hex(Ern) & ") " & Erd

        ' In testing, execution stops here and Resume reruns the failing statement.
        If MyTesting Then
            Stop
            Resume
        End If
        Msg = "A problem has prevented this Credit Memo from being applied " & Msg
        DoErrorsNoReturnStdCancel(Msg, BeyondErrorCon, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
        ' Goes back to ExitHere, so the result is whatever Success held when the error was raised.
        Resume ExitHere
    End Function
End Module
