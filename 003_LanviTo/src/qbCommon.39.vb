' Builds Qbfc16 purchase requests: it starts a bill or vendor credit header on a request message
' set, then appends expense and item lines to a header object passed in. It also maps an item
' response type name to its ENORItemRet value. Each routine puts field values through
' QBSetVal/QBSetValFN and traces entry and exit through fnDebug. The shared globals WhereAT, Ern,
' Erd and Msg carry error details. When MyTesting is on, each error handler stops and retries the
' failing statement.
Imports Microsoft.VisualBasic.Compatibility
Imports Interop

Partial Module qbCommon

    ''' <summary>
    ''' Maps a response name to its ENORItemRet value by searching the upper-cased text, so case
    ''' does not matter and the name may sit inside longer text.
    ''' </summary>
    Public Function GetItemOrirFromString(ByRef pString) As Object
        WhereAT = "GIORIR starting"
        On Error GoTo GetORItemRetTypeError
        ' The function keeps this -2 if an error jumps to the handler, because that path never
        ' assigns Reply to the result.
        GetItemOrirFromString = -2
        Dim Reply
        ' Stays -3 when no known name occurs in the text.
        Reply = -3
        Dim Ss As String
        Ss = UCase(pString)
        ' The tests run in this order and the first hit jumps to the exit. For example
        ' "ItemServiceRet" fails every earlier test and gets orirtItemServiceRet at the
        ' ItemServiceRet test.
        If InStr(Ss, "ITEMINVENTORYASSEMBLYRET") Then Reply = Qbfc16.ENORItemRet.orirtItemInventoryAssemblyRet : GoTo GetORItemRetTypeExit
        If InStr(Ss, "ITEMDISCOUNTRET") Then Reply = Qbfc16.ENORItemRet.orirtItemDiscountRet : GoTo GetORItemRetTypeExit
        If InStr(Ss, "ITEMGROUPRET") Then Reply = Qbfc16.ENORItemRet.orirtItemGroupRet : GoTo GetORItemRetTypeExit
        If InStr(Ss, "ITEMINVENTORYRET") Then Reply = Qbfc16.ENORItemRet.orirtItemInventoryRet : GoTo GetORItemRetTypeExit
        If InStr(Ss, "ITEMOTHERCHARGERET") Then Reply = Qbfc16.ENORItemRet.orirtItemOtherChargeRet : GoTo GetORItemRetTypeExit
        If InStr(Ss, "ITEMNONINVENTORYRET") Then Reply = Qbfc16.ENORItemRet.orirtItemNonInventoryRet : GoTo GetORItemRetTypeExit
        If InStr(Ss, "ITEMPAYMENTRET") Then Reply = Qbfc16.ENORItemRet.orirtItemPaymentRet : GoTo GetORItemRetTypeExit
        If InStr(Ss, "ITEMSALESTAXRET") Then Reply = Qbfc16.ENORItemRet.orirtItemSalesTaxRet : GoTo GetORItemRetTypeExit
        If InStr(Ss, "ITEMSALESTAXGROUPRET") Then Reply = Qbfc16.ENORItemRet.orirtItemSalesTaxGroupRet : GoTo GetORItemRetTypeExit
        If InStr(Ss, "ITEMSERVICERET") Then Reply = Qbfc16.ENORItemRet.orirtItemServiceRet : GoTo GetORItemRetTypeExit
        If InStr(Ss, "ITEMSUBTOTALRET") Then Reply = Qbfc16.ENORItemRet.orirtItemSubtotalRet : GoTo GetORItemRetTypeExit

GetORItemRetTypeExit:
        WhereAT = "GIORIR Ending"
        GetItemOrirFromString = Reply
        Exit Function

GetORItemRetTypeError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Item Orir From String Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace
        ' Under MyTesting, Stop breaks into the debugger and Resume re-runs the statement that
        ' failed.
        If MyTesting Then Stop : Resume
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True)
        Exit Function

    End Function

    ''' <summary>
    ''' Starts a bill header and returns True once every field is set. For QBOE connections it
    ''' delegates the whole job to aQBCom.BillAddSub and returns that result.
    ''' </summary>
    Public Function BillAddSub(ByRef pName As String, Optional ByRef pTxnDate As String = "", Optional ByRef pRefNo As String = "", Optional ByRef pMemo As String = "", Optional ByRef pTerms As String = "", Optional ByRef pToPrint As String = "", Optional ByRef pAccntPayable As String = "", Optional ByRef pRequestMsgSet As Qbfc16.IMsgSetRequest = Nothing, Optional ByRef pDueDate As String = "", Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo BillAddError

        pOutReason = ""
        fnDebug("Bill Add Sub Entered name=" & pName & " dt=" & pTxnDate & " Refno=" & pRefNo, 5)

        ' Opens the company connection first, because the request set and the QBOE call depend on
        ' it.
        QBOpen("", Qbfc16.ENOpenMode.omDontCare, "", "")

        If DoingQBOE Then
            BillAddSub = aQBCom.BillAddSub(BillAddV3, pName, "", pTxnDate, pRefNo, pMemo, "", "", "", "", "", "", Nothing, pAccntPayable, "", Nothing, pDueDate, "", "", "", False, Nothing, pOutReason)
        Else
            ' Clearing the shared purchase set drops any request already queued on it, so it holds
            ' only this bill. roeStop makes the SDK stop processing at the first failing request.
            RequestMsgSetPurchase.ClearRequests()
            RequestMsgSetPurchase.Attributes.OnError = Qbfc16.ENRqOnError.roeStop

            ' BillAdd is module-wide state, so the new header stays reachable after this function
            ' returns.
            BillAdd = RequestMsgSetPurchase.AppendBillAddRq
            QBSetVal(BillAdd.VendorRef.FullName, pName)

            QBSetVal(BillAdd.APAccountRef.FullName, pAccntPayable)
            QBSetVal(BillAdd.TxnDate, pTxnDate)
            QBSetVal(BillAdd.Memo, pMemo)

            QBSetVal(BillAdd.RefNumber, pRefNo)

            QBSetVal(BillAdd.TermsRef.FullName, pTerms)
            QBSetVal(BillAdd.DueDate, pDueDate)
            BillAddSub = True
        End If

        fnDebug("Bill Add Sub Exit " & BillAddSub & " " & pOutReason, 5)
        Exit Function

BillAddError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Bill Add Sub Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then Stop : Resume
        ' The two error codes mark a field that this SDK version does not support. Resume Next
        ' skips that one assignment and continues with the next field, so the bill is still built.
        If (Ern = qbErrNotInVer Or Ern = qbErrFldNotSupported) Then Resume Next
        Msg = "An internal error has prevented this transactions from being imported" & vbCrLf & Msg
        ' Execution does not return to the failing line here, so BillAddSub keeps its default
        ' False.
        ErrorMsgProcessing.DoErrorsNoReturnStd(Msg, "ERROR", "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True)
        Exit Function

    End Function

    ''' <summary>
    ''' Same header building as the non-QBOE bill path, but for a vendor credit. It has no QBOE
    ''' branch and sets no terms or due date.
    ''' </summary>
    Public Function VendorCreditAddSub(ByRef pName As String, Optional ByRef pTxnDate As String = "", Optional ByRef pRefNo As String = "", Optional ByRef pMemo As String = "", Optional ByRef pTerms As String = "", Optional ByRef pToPrint As Object = Nothing, Optional ByRef pAccntPayable As String = "", Optional ByRef pRequestMsgSet As Object = Nothing, Optional ByRef pDueDate As String = "") As Boolean

        On Error GoTo VendorCreditAddError

        Dim msgSetReq As Qbfc16.IMsgSetRequest

        ' Uses the shared purchase set unless the caller supplies its own, and then clears
        ' whichever set was chosen.
        msgSetReq = RequestMsgSetPurchase
        If Not IsNothing(pRequestMsgSet) Then
            msgSetReq = pRequestMsgSet
        End If
        Doing = "L"

        QBOpen("", Qbfc16.ENOpenMode.omDontCare, "", "")

        msgSetReq.ClearRequests()
        msgSetReq.Attributes.OnError = Qbfc16.ENRqOnError.roeStop

        VendorCreditAdd = msgSetReq.AppendVendorCreditAddRq
        QBSetVal(VendorCreditAdd.VendorRef.FullName, pName)
        QBSetVal(VendorCreditAdd.APAccountRef.FullName, pAccntPayable)
        QBSetVal(VendorCreditAdd.TxnDate, pTxnDate)
        QBSetVal(VendorCreditAdd.Memo, pMemo)

        QBSetVal(VendorCreditAdd.RefNumber, pRefNo)

        ' Return leaves before the handler label, so the handler runs only after an error.
        Return True

VendorCreditAddError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "VendorCredit Add Sub Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then Stop : Resume
        If (Ern = qbErrNotInVer Or Ern = qbErrFldNotSupported) Then Resume Next
        Msg = "An internal error has prevented this transactions from being imported" & vbCrLf & Msg

        ' After reporting, control reaches End Function, so the result is False.
        ErrorMsgProcessing.DoErrorsNoReturnStd(Msg, "ERROR", "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True)

    End Function

    ''' <summary>
    ''' Appends one expense line to pAddObj, which must expose ExpenseLineAddList and Type. Returns
    ''' True when every field is set and False after a reported error, with the message copied into
    ''' pOutReason.
    ''' </summary>
    Public Function ExpenseLineAddSub(ByRef pAmt As String, ByRef pAddObj As Object, Optional ByRef pMemo As String = "", Optional ByRef pAccnt As String = "", Optional ByRef pClass As String = "", Optional ByRef pCust As String = "", Optional ByRef pBillable As String = "", Optional ByRef pOutReason As String = "") As Boolean

        retB = 0
        pOutReason = ""
        Dim SS As String

        fnDebug("Expense Line Add Sub Entered amt=" & pAmt, 5)

        With aLanviToM.FormMain
            On Error GoTo ExpenseLineAddError

            ExpenseLineAdd = pAddObj.ExpenseLineAddList.Append

            QBSetVal(ExpenseLineAdd.AccountRef.FullName, pAccnt)

            If pAmt <> "" Then
                ' The amount is run through FixVal and then formatted with AmtFormat before the
                ' SDK receives it.
                D = FixVal(pAmt)
                If pAmt <> "" Then
                    SS = VB6.Format(D, AmtFormat)
                    ' The amount is passed as the cleaned and formatted value.
                    ExpenseLineAdd.Amount.SetValue(SS)
                Else
                End If
            End If

            QBSetVal(ExpenseLineAdd.ClassRef.FullName, pClass)

            QBSetVal(ExpenseLineAdd.CustomerRef.FullName, pCust)

            QBSetVal(ExpenseLineAdd.Memo, pMemo)
            ' Billable is only applied when pBillable is non-empty. An empty value leaves the
            ' status unset on the line.
            Dim Billable = Qbfc16.ENBillableStatus.bsBillable
            ' Only the first letter is checked. For example "yes" or "True" gives billable, "no"
            ' or "False" gives not billable, and any other text goes through CInt as a raw enum
            ' number, so non-numeric text raises an error.
            SS = UCase(Left(pBillable, 1))
            If pBillable <> "" Then
                If SS = "Y" Or SS = "T" Then
                    Billable = Qbfc16.ENBillableStatus.bsBillable
                ElseIf SS = "N" Or SS = "F" Then
                    Billable = Qbfc16.ENBillableStatus.bsNotBillable
                Else
                    Billable = CInt(pBillable)
                End If
                ' The status is set only when the parent's type name starts with "B". Other
                ' parents get no billable status even when one is given.
                If Left(pAddObj.Type.GetAsString, 1) = "B" Then ExpenseLineAdd.BillableStatus.SetValue(Billable)
            End If
            ExpenseLineAddSub = True
ExpenseLineAddExit:

            fnDebug("Expense Line Add Sub exit " & ExpenseLineAddSub & " " & pOutReason, 5)

            Exit Function

ExpenseLineAddError:
            Ern = Err.Number
            Erd = Err.Description
            Msg = "Expense Line Add Sub Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace
            ' In testing, Resume ExpenseLineAddExit is the first Resume reached, so the line after
            ' it never runs.
            If MyTesting Then Stop : Resume ExpenseLineAddExit : Resume
            pOutReason = Msg
            ErrorMsgProcessing.DoErrorsNoReturnStd(Msg, ErrorToString(), "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True)
            ' Resuming at the exit label clears the error state and leaves through the normal
            ' trace line with a False result.
            Resume ExpenseLineAddExit
        End With

    End Function

    ''' <summary>
    ''' Appends one line to pObj.ORItemLineAddList. It becomes a plain item line, or an item group
    ''' line when pGroup is True, which uses only item, description and quantity.
    ''' </summary>
    Public Function ItemLineAddSub(ByRef pItem As String, ByRef pObj As Object, Optional ByRef pQty As String = "", Optional ByRef pAmt As String = "", Optional ByRef pDesc As String = "", Optional ByRef pTaxCode As String = "", Optional ByRef pClass As String = "", Optional ByRef pCost As String = "", Optional ByRef pCust As String = "", Optional ByRef pGroup As Boolean = False, Optional ByRef pAccnt As String = "", Optional ByRef pBillable As String = "", Optional ByRef pOutReason As String = "") As Boolean

        pOutReason = ""
        On Error GoTo ItemLineAddError

        fnDebug("Item line Add Sub Entered Item=" & pItem & " Qty=" & pQty & " Amt=" & pAmt, 5)
        Dim ORItemLineAddList As Qbfc16.IORItemLineAdd
        ORItemLineAddList = pObj.ORItemLineAddList.Append

        If pGroup = False Then
            Dim ItemLineAdd As Qbfc16.IItemLineAdd
            ItemLineAdd = ORItemLineAddList.ItemLineAdd

            ' The QBSetValFN calls set references by full name, and the QBSetVal calls set plain
            ' values.
            QBSetValFN(ItemLineAdd.ItemRef, pItem)
            QBSetVal(ItemLineAdd.Quantity, pQty)
            QBSetVal(ItemLineAdd.Amount, pAmt)
            QBSetValFN(ItemLineAdd.ClassRef, pClass)
            QBSetVal(ItemLineAdd.Cost, pCost)
            QBSetValFN(ItemLineAdd.CustomerRef, pCust)
            QBSetVal(ItemLineAdd.Desc, pDesc)
            QBSetValFN(ItemLineAdd.OverrideItemAccountRef, pAccnt)

            ' B, N and H map to the three billable states. Any other letter, or an empty
            ' pBillable, leaves V as Nothing for the QBSetVal call below.
            Dim sMsg = ""
            V = Nothing
            If pBillable <> "" Then
                If UCase(Left(pBillable, 1)) = "B" Then
                    sMsg = "Billable"
                    V = Qbfc16.ENBillableStatus.bsBillable
                ElseIf UCase(Left(pBillable, 1)) = "N" Then
                    sMsg = "Not Billable"
                    V = Qbfc16.ENBillableStatus.bsNotBillable
                ElseIf UCase(Left(pBillable, 1)) = "H" Then
                    sMsg = "Has Been Billed"
                    V = Qbfc16.ENBillableStatus.bsHasBeenBilled
                End If
            End If
            QBSetVal(ItemLineAdd.BillableStatus, V)
        Else
            Dim ItemGroupLineAdd As Qbfc16.IItemGroupLineAdd
            ItemGroupLineAdd = ORItemLineAddList.ItemGroupLineAdd
            ' The group reference is reached through CObj, so ItemRef is resolved by late binding.
            QBSetValFN(CObj(ItemGroupLineAdd).ItemRef, pItem)
            QBSetVal(ItemGroupLineAdd.Desc, pDesc)
            QBSetVal(ItemGroupLineAdd.Quantity, pQty)
        End If

        ItemLineAddSub = True

ItemLineAddExit:
        fnDebug("Item line Add Sub Exit" & ItemLineAddSub & ", Reason=" & pOutReason, 5)

        Exit Function

ItemLineAddError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Line Add Sub Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace
        If MyTesting Then Stop : Resume
        ' The handler exits without resuming, so the result stays False and the exit trace line is
        ' skipped.
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True)
        Exit Function

    End Function

End Module
