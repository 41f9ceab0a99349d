' Builds QuickBooks QBFC requests: a sales tax code query that fills caller-supplied arrays and a
' collection, and the header and lines of credit card charge and credit transactions. Each
' function first calls QBOpen and returns False if it fails. The query uses RequestMsgSetC and
' sends it. The charge and credit functions only build requests in RequestMsgSet and do not send
' them. CreditCardChargeAddSub stores the header in CreditCardChargeAdd and sets Doing to "L".
' CreditCardChargeLineAddSub appends lines to that header and builds the header itself when Doing
' is not "L". Errors go to each function's err_ handler, which records Ern/Erd and shows a prompt.
Imports Interop
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Module qbCommon

    ''' <summary>
    ''' Returns False when QBOpen fails or the response status code is positive. Otherwise returns
    ''' True, even when no codes match. On an error it returns True only if at least one record was
    ''' stored before the failure. For QBOE it hands the query to qbCommonQBOV3, which collects into
    ''' QBCommonBoth.ItemSalesTaxCollection rather than pCol.
    ''' </summary>
    Public Function SalesTaxCodeQuerySub(Optional ByRef pName As Object = "",
                                         Optional ByRef pListID As Object = "",
                                         Optional ByRef pAR() As String = Nothing,
                                         Optional ByRef pCol As Object = Nothing,
                                         Optional ByRef pTaxableAR As Object = Nothing,
                                         Optional ByRef pActiveAR As Object = Nothing,
                                         Optional ByRef pActive As Object = "",
                                         Optional ByRef pActiveStr As Object = "",
                                         Optional ByRef pOutReason As String = "") As Boolean
        ' pActive Empty="B"= All tax codes, T=True, F=False
        ' pActiveStr = "1", "true", "yes"= Yes, "0", "false", "no" = No, Else All tax codes
        Dim TaxCode As String
        On Error GoTo err_

        ' The collection is emptied before QBOpen, so on any early exit the caller sees an empty
        ' collection rather than stale entries.
        If Not IsNothing(pCol) Then CommonM.CollectionClear(pCol)

        Dim NumTaxCodes As Short = 0
        If Not IsNothing(pAR) Then
            ' ReDim with a bound of 0 leaves a one-element array, so the caller's array is reset
            ' even if the query never runs.
            ReDim pAR(NumTaxCodes)
        End If

        If Not IsNothing(pTaxableAR) Then
            ReDim pTaxableAR(NumTaxCodes)
        End If

        If Not IsNothing(pActiveAR) Then
            ReDim pActiveAR(NumTaxCodes)
        End If

        Dim tQBFileName As String = ""
        Dim tQBOpen As QBFC16.ENOpenMode = QBFC16.ENOpenMode.omDontCare
        Dim tAppID As String = ""
        Dim tAppName As String = ""
        ' QBOpen receives empty file, application ID and name values with omDontCare; a False
        ' result exits with the default False return.
        If Not QBOpen(tQBFileName, tQBOpen, tAppID, tAppName) Then
            Exit Function
        End If

        ' For QBOE the rest of this routine is skipped and the other implementation's result is
        ' returned directly.
        If QBCommonBoth.DoingQBOE Then
            Return qbCommonQBOV3.aQBCom.SalesTaxCodeQuerySub(pName, pListID,
                                                             pAR, QBCommonBoth.ItemSalesTaxCollection,,,,,
                                                             pOutReason)
        End If

        RequestMsgSetC.ClearRequests()
        'Set the message set request object to request only active tax codes
        RequestMsgSetC.Attributes.OnError = QBFC16.ENRqOnError.roeStop
        SalesTaxCodeQuery = RequestMsgSetC.AppendSalesTaxCodeQueryRq()

        ' Both active-filter inputs write the same ActiveStatus field; pActiveStr is applied
        ' second.
        QBSetVal(SalesTaxCodeQuery.ORListQuery.ListFilter.ActiveStatus, pActive)
        QBSetVal(SalesTaxCodeQuery.ORListQuery.ListFilter.ActiveStatus, pActiveStr)
        ' Name and ListID values are added to their filter lists only through QBAddVal; empty
        ' defaults are passed unchanged.
        QBAddVal(SalesTaxCodeQuery.ORListQuery.FullNameList, pName, False)
        QBAddVal(SalesTaxCodeQuery.ORListQuery.ListIDList, pListID, False)

        ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)
        ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)

        ' Only one request was appended, so the first response in the list is the one for this
        ' query.
        Response = ResponseMsgSetC.ResponseList.GetAt(0)
        ' The status is copied to QBCommonBoth and formatted into Msg before the check, so callers
        ' can read it even when the function exits False.
        QBCommonBoth.StatusCode = Response.StatusCode
        QBCommonBoth.StatusMessage = Response.StatusMessage
        QBCommonBoth.StatusSeverity = Response.StatusSeverity
        Msg = "Status: Code = " & QBCommonBoth.StatusCode & ", Message = " & QBCommonBoth.StatusMessage _
                                  & ", Severity = " & QBCommonBoth.StatusSeverity & vbCrLf
        ResponseType = Response.Type.GetValue
        ' Any positive status code ends the call with False, and the arrays keep their one-element
        ' reset state.
        If QBCommonBoth.StatusCode > 0 Then
            Exit Function
        End If
        SalesTaxCodeRetList = Response.Detail
        ' The count is narrowed to Short, so more than 32767 codes would overflow and land in
        ' err_.
        NumTaxCodes = CShort(SalesTaxCodeRetList.Count)
        If Not IsNothing(pAR) Then
            ' The bound is the count, so there is one extra slot: with 3 codes the array has
            ' indices 0 to 3, and index 3 stays empty.
            ReDim pAR(NumTaxCodes)
        End If

        If Not IsNothing(pTaxableAR) Then
            ReDim pTaxableAR(NumTaxCodes)
        End If

        If Not IsNothing(pActiveAR) Then
            ReDim pActiveAR(NumTaxCodes)
        End If

        If SalesTaxCodeRetList IsNot Nothing Then
            ' NumTaxCodes is reused as the loop index, so each code's values go into the same
            ' index across all three arrays.
            For NumTaxCodes = 0 To SalesTaxCodeRetList.Count - 1
                SalesTaxCodeRet = SalesTaxCodeRetList.GetAt(NumTaxCodes)

                QBGetVal(SalesTaxCodeRet.Name, TaxCode)
                ' IsActive and IsTaxable are read into the module-level B and B1 before being
                ' copied to the caller's arrays.
                QBGetVal(SalesTaxCodeRet.IsActive, B)
                QBGetVal(SalesTaxCodeRet.IsTaxable, B1)
                ' Set on every row so that err_ returns True if any row was processed before an
                ' error.
                SalesTaxCodeQuerySub = True
                If Not IsNothing(pCol) Then
                    pCol.Add(SalesTaxCodeRet)
                End If
                If Not IsNothing(pAR) Then
                    pAR(NumTaxCodes) = TaxCode
                End If

                If Not IsNothing(pTaxableAR) Then
                    pTaxableAR(NumTaxCodes) = B1
                End If

                If Not IsNothing(pActiveAR) Then
                    pActiveAR(NumTaxCodes) = B
                End If
            Next
        End If

        Return True

err_:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Sales Tax Code Query Sub err=" & Ern & " " & Erd
        ' In testing mode the debugger breaks, and Resume retries the failing statement.
        If MyTesting Then Stop : Resume
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate",
                                            MsgBoxStyle.YesNo, 7, False, False, True, False)
        ' Returns whatever value the function held when the error occurred.
        Return SalesTaxCodeQuerySub
    End Function

    ''' <summary>
    ''' Returns True once the header is built and False on QBOpen failure or any error. The request
    ''' stays in RequestMsgSet for later lines and sending.
    ''' </summary>
    Public Function CreditCardChargeAddSub(ByRef pAccnt As String,
                                           ByRef pName As String,
                                           ByRef pDocNum As String,
                                           ByRef pDate As String,
                                           Optional ByRef pMemo As String = "",
                                           Optional ByRef pClass As String = "") As Boolean
        ' pAccnt is the name of the Credit Card account
        CreditCardChargeAddSub = False
        On Error GoTo err_

        ' Doing set to "L" tells CreditCardChargeLineAddSub that a header exists, so line adds do
        ' not rebuild it.
        Doing = "L"
        Dim tQBFileName As String = ""
        Dim tQBOpen As QBFC16.ENOpenMode = QBFC16.ENOpenMode.omDontCare
        Dim tAppID As String = ""
        Dim tAppName As String = ""
        If Not QBOpen(tQBFileName, tQBOpen, tAppID, tAppName) Then
            Exit Function
        End If

        ' Clearing first makes the new charge the only request in the set.
        RequestMsgSet.ClearRequests()
        RequestMsgSet.Attributes.OnError = QBFC16.ENRqOnError.roeStop
        ' The module-level CreditCardChargeAdd keeps this request so that
        ' CreditCardChargeLineAddSub can append lines to it.
        CreditCardChargeAdd = RequestMsgSet.AppendCreditCardChargeAddRq()
        QBSetVal(CreditCardChargeAdd.AccountRef.FullName, pAccnt)
        QBSetVal(CreditCardChargeAdd.PayeeEntityRef.FullName, pName)
        QBSetVal(CreditCardChargeAdd.RefNumber, pDocNum)
        QBSetVal(CreditCardChargeAdd.TxnDate, pDate)
        QBSetVal(CreditCardChargeAdd.Memo, pMemo)

        Return True

' The function was set to False at the top, so reaching err_ returns False after the prompt.
err_:
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting Then Stop : Resume
        Msg = "Credit Card Add Sub Err=" & Ern & " " & Erd
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR", "Click YES to continue, NO to terminate",
                                            MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

    ''' <summary>
    ''' Appends one line to the pending CreditCardChargeAdd: an item line when pItem is given,
    ''' otherwise an expense line. The Trns parameters are used only when the header must be built
    ''' here.
    ''' </summary>
    Public Function CreditCardChargeLineAddSub(ByRef pAmt As String,
                                               ByRef pCost As String,
                                               ByRef pAccnt As String,
                                               Optional ByRef pItem As String = "",
                                               Optional ByRef pQty As String = "",
                                               Optional ByRef pDesc As String = "",
                                               Optional ByRef pCustomer As String = "",
                                               Optional ByRef pClass As String = "",
                                               Optional ByRef pMemo As String = "",
                                               Optional ByRef pAccntTrns As String = "",
                                               Optional ByRef pName As String = "",
                                               Optional ByRef pDocNum As String = "",
                                               Optional ByRef pDate As String = "",
                                               Optional ByRef pMemoTrns As String = "",
                                               Optional ByRef pBillable As String = "") As Boolean
        ' pCustomer "The Customer:job list (a variable length list separated by :)"
        CreditCardChargeLineAddSub = False
        Dim tBillable As QBFC16.ENBillableStatus
        Dim Amt As String

        If Doing <> "L" Then ' Then for character, line adds only L=line add
            ' If building the header fails, the line is not added and False is returned. This call
            ' runs before On Error, so it relies on the header routine's own handler.
            If Not CreditCardChargeAddSub(pAccntTrns, pName, pDocNum, pDate,
                       pMemoTrns) Then Exit Function
        End If

        On Error GoTo err_
        ' An empty pBillable leaves BillableStatus unset on either line type. "H" means already
        ' billed, and any other value is assigned to B and tested as a condition.
        If pBillable <> "" Then
            If pBillable = "H" Then
                tBillable = QBFC16.ENBillableStatus.bsHasBeenBilled
            Else
                B = pBillable
                If B Then
                    tBillable = QBFC16.ENBillableStatus.bsBillable
                Else
                    tBillable = QBFC16.ENBillableStatus.bsNotBillable
                End If
            End If
        End If


        ' Len treats an empty item name as absent, which selects the expense-line branch.
        If Len(pItem) > 0 Then
            ORItemLineAdd = CreditCardChargeAdd.ORItemLineAddList.Append()
            ' When pAmt is present the line gets an Amount rounded to two places; if FixVal yields
            ' 12.346, it becomes 12.35.
            If pAmt <> "" Then
                QBSetVal(ORItemLineAdd.ItemLineAdd.Amount, Math.Round(FixVal(pAmt, False, True), 2))
            Else
                Amt = ""
                ' With no pAmt, Cost is set from pCost formatted with AmtFormat; if both are
                ' empty, Cost receives an empty string.
                If pCost <> "" Then Amt = Support.Format(Val(pCost), AmtFormat)
                QBSetVal(ORItemLineAdd.ItemLineAdd.Cost, Amt)
            End If
            QBSetVal(ORItemLineAdd.ItemLineAdd.ClassRef.FullName, pClass)
            QBSetVal(ORItemLineAdd.ItemLineAdd.CustomerRef.FullName, pCustomer)
            QBSetVal(ORItemLineAdd.ItemLineAdd.Desc, pDesc)
            QBSetVal(ORItemLineAdd.ItemLineAdd.ItemRef.FullName, pItem)
            ' pAccnt replaces the item's own account on this line only.
            QBSetVal(ORItemLineAdd.ItemLineAdd.OverrideItemAccountRef.FullName, pAccnt)
            QBSetVal(ORItemLineAdd.ItemLineAdd.Quantity, pQty)
            If pBillable <> "" Then
                ORItemLineAdd.ItemLineAdd.BillableStatus.SetValue(tBillable)
            End If
        Else
            ' Expense lines take the account directly from pAccnt, and pDesc goes into Memo.
            ExpenseLineAdd = CreditCardChargeAdd.ExpenseLineAddList.Append()
            QBSetVal(ExpenseLineAdd.AccountRef.FullName, pAccnt)
            QBSetVal(ExpenseLineAdd.Amount, Math.Round(FixVal(pAmt, False, True), 2))
            QBSetVal(ExpenseLineAdd.ClassRef.FullName, pClass)
            QBSetVal(ExpenseLineAdd.CustomerRef.FullName, pCustomer)
            QBSetVal(ExpenseLineAdd.Memo, pDesc)
            If pBillable <> "" Then
                ExpenseLineAdd.BillableStatus.SetValue(tBillable)
            End If
        End If

        Return True

err_:
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting Then Stop : Resume
        Msg = "Credit Card Add Sub Err=" & Ern & " " & Erd
        ' This handler offers Yes/No/Cancel, unlike the header routines, and returns False because
        ' the result was set False at the start.
        ErrorMsgProcessing.DoErrorsNoReturnStdCancel(Msg, "CRITICAL", "Click YES to continue, NO to terminate, Cancel to STOP ",
                                                     MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
    End Function

    ''' <summary>
    ''' Builds a credit card credit header in RequestMsgSet, like the charge header, and also sets
    ''' its class. Returns True when built and False on QBOpen failure or error.
    ''' </summary>
    Public Function CreditCardCreditAddSub(ByRef pAccnt As String,
                                           ByRef pName As String,
                                           ByRef pDocNum As String,
                                           ByRef pDate As String,
                                           Optional ByRef pMemo As String = "",
                                           Optional ByRef pClass As String = "") As Boolean
        ' pAccnt is the name of the Credit Card account
        CreditCardCreditAddSub = False
        On Error GoTo err_

        Doing = "L"
        Dim tQBFileName As String = ""
        Dim tQBOpen As QBFC16.ENOpenMode = QBFC16.ENOpenMode.omDontCare
        Dim tAppID As String = ""
        Dim tAppName As String = ""
        If Not QBOpen(tQBFileName, tQBOpen, tAppID, tAppName) Then
            Exit Function
        End If

        RequestMsgSet.ClearRequests()
        RequestMsgSet.Attributes.OnError = QBFC16.ENRqOnError.roeStop
        CreditCardCreditAdd = RequestMsgSet.AppendCreditCardCreditAddRq()
        QBSetVal(CreditCardCreditAdd.AccountRef.FullName, pAccnt)
        QBSetVal(CreditCardCreditAdd.PayeeEntityRef.FullName, pName)
        QBSetVal(CreditCardCreditAdd.RefNumber, pDocNum)
        QBSetVal(CreditCardCreditAdd.TxnDate, pDate)
        QBSetVal(CreditCardCreditAdd.Memo, pMemo)
        ' CObj forces late binding, so ClassRef is resolved at run time; a failure there goes to
        ' err_ and returns False.
        QBSetVal(CObj(CreditCardCreditAdd).ClassRef.FullName, pClass)
        Return True

err_:
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting Then Stop : Resume
        Msg = "Credit Card Add Sub Err=" & Ern & " " & Erd
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR", "Click YES to continue, NO to terminate",
                                            MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function
End Module
