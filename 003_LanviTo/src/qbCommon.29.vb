' Each function here adds one line to an add request that QBFC holds in module-level state:
' CreditMemoAdd, PurchaseOrderAdd or BillAdd. Caller values are copied onto the line's fields
' through QBSetVal or QBSetValFN. Credit memo and bill lines need their request set up before the
' call. A purchase order line can build its own request first. Each function has an L0 error
' handler that resumes at the next statement for some error codes, so a field the connected
' version rejects is skipped and the line is still built. Other errors are reported and the
' function returns False.
Imports System.Windows.Forms
Imports Interop.QBFC16
Imports LanviTo.aLanviToM
Partial Module qbCommon


    ''' <summary>
    ''' Appends a line to the credit memo request in CreditMemoAdd and returns True once its fields
    ''' are set. If pOutLineObj is passed as a non-Nothing object, it is replaced by the new line so
    ''' the caller can set more fields on it.
    ''' </summary>
    Function CreditMemoLineAddSub(Optional ByRef pItem As Object = "", Optional ByRef pAmt As Object = "",
                       Optional ByRef pQty As Object = "", Optional ByRef pAccnt As Object = "",
                           Optional ByRef pClass As Object = "", Optional ByRef pDesc As Object = "",
                           Optional ByRef pPrice As Object = "", Optional ByRef pOutLineObj As Object = Nothing,
                           Optional ByRef pDoTax As Object = True, Optional ByRef pTaxCode As String = "",
                           Optional ByRef pServiceDate As Object = "", Optional ByRef pGroup As Boolean = False) As Boolean
        On Error GoTo L0

        ' Whether the caller wants the line back is saved before the ByRef argument is cleared.
        ' Clearing it means the caller holds Nothing if an error stops the function before the
        ' line is handed back.
        Dim WantOutLine As Boolean = Not IsNothing(pOutLineObj)
        If Not IsNothing(pOutLineObj) Then
            pOutLineObj = Nothing
        End If

        ' The appended line stays in the module variable, so other code in the module can reach
        ' the same line.
        orCreditMemoLineAdd = CreditMemoAdd.ORCreditMemoLineAddList.Append()

        QBSetVal(orCreditMemoLineAdd.CreditMemoLineAdd.ItemRef.FullName, pItem)

        QBSetVal(orCreditMemoLineAdd.CreditMemoLineAdd.Desc, pDesc)

        Dim TheQty As String
        Dim ChkMsg As String
        ' The quantity is handled as text so CheckNumerics can examine it against the limits 0 and
        ' 99999 before it is written.
        TheQty = pQty
        If TheQty <> "" Then
            If CheckNumerics(TheQty, 0, 99999, False, True, True, 5, False, ChkMsg) = False Then
            End If
        End If
        CreditMemoLineAdd = orCreditMemoLineAdd.CreditMemoLineAdd
        CreditMemoLineAdd = orCreditMemoLineAdd.CreditMemoLineAdd

        QBSetVal(orCreditMemoLineAdd.CreditMemoLineAdd.Quantity, TheQty)

        QBSetVal(orCreditMemoLineAdd.CreditMemoLineAdd.ORRatePriceLevel.Rate, pPrice)

        QBSetVal(orCreditMemoLineAdd.CreditMemoLineAdd.ClassRef.FullName, pClass)

        ' Amount is the only field here that passes the extra True argument to QBSetVal.
        QBSetVal(orCreditMemoLineAdd.CreditMemoLineAdd.Amount, pAmt, True)

        QBSetVal(orCreditMemoLineAdd.CreditMemoLineAdd.OverrideItemAccountRef.FullName, pAccnt)

        QBSetVal(CreditMemoLineAdd.ServiceDate, pServiceDate)

        ' Because of the Or, tax is set whenever DoingQBOE is True, even when the caller passes
        ' pDoTax as False.
        If pDoTax Or DoingQBOE = True Then
            TaxesM.TransLineSetTax(orCreditMemoLineAdd.CreditMemoLineAdd, , CreditMemoAdd, pTaxCode)
        End If

        If QBCountry = "US" Then
        ElseIf QBCountry = "CA" Then
        End If
        If WantOutLine Then
            pOutLineObj = CreditMemoLineAdd
        End If
        CreditMemoLineAddSub = True
        Exit Function

L0:
        ' For qbErrNotInVer, execution resumes after the failing statement. With MyTesting set,
        ' Stop and Resume retry the statement under the debugger. Otherwise the error is reported
        ' and the function returns its default False.
        Ern = Err.Number : Erd = Err.Description
        Msg = "Credit Memo Line Add Sub Err=" & Ern & " " & Erd
        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If
        If MyTesting = True Then
            Stop : Resume
        End If
        DoErrorsNoReturn(Msg, "INFO" & vbTab & InCnt & vbTab & vbTab & Msg)

    End Function

    ''' <summary>
    ''' Adds a line to the purchase order request in PurchaseOrderAdd, creating the order header
    ''' first when needed. It returns True once the line's fields are set.
    ''' </summary>
    Function PurchaseOrderLineAddSub(
                      ByRef pName As String, Optional ByRef pDate As String = "",
                      Optional ByRef pItem As String = "", Optional ByRef pQty As String = "", Optional ByRef pCost As String = "",
                      Optional ByRef pAmt As String = "", Optional ByRef pDesc As String = "",
                      Optional ByRef pClass As String = "",
                      Optional ByRef pCust As String = "", Optional ByRef pServiceDate As Object = "", Optional ByRef pMfgNo As String = "") As Boolean
        On Error GoTo L0

        Dim ChkMsg As String
        Dim TheQty As String

        Dim myFormHandle As frmMain = FormMain
        ' When bUseQBFC is False, the function returns False without building anything.
        If bUseQBFC = False Then
            Exit Function
        End If

        ' When Doing is "L" and an order request already exists, this line is added to that order.
        ' Otherwise a new order header is built first.
        If QBCommonBoth.Doing = "L" And Not PurchaseOrderAdd Is Nothing Then
            GoTo NoOrderLine
        End If
        Dim TheVendor As String
        TheVendor = myFormHandle.txtVendorMsg.Text
        ' A non-empty value from field 63 overrides the vendor text taken from the form.
        GetFldIfThere(ChkMsg, 63)
        If ChkMsg <> "" Then TheVendor = ChkMsg

        ' The header takes its template, class and print and email flags from the main form. If it
        ' cannot be built, the function returns False and no line is added.
        If PurchaseOrderAddSub(pName, pDate, , , , myFormHandle.cboTemplatePurchase.Text, ,
             myFormHandle.lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceSetToPrintEn), myFormHandle.lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceSetToEmailEn), , , ,
                            myFormHandle.cboClassPurchase.Text, pCust, TheVendor) = False Then Exit Function

NoOrderLine:
        orPurchaseOrderLineAdd = PurchaseOrderAdd.ORPurchaseOrderLineAddList.Append()
        PurchaseOrderLineAdd = orPurchaseOrderLineAdd.PurchaseOrderLineAdd

        QBSetVal(PurchaseOrderLineAdd.ItemRef.FullName, pItem)

        TheQty = pQty

        If TheQty <> "" Then
            If CheckNumerics(TheQty, 0, 99999, False, True, True, 5, False, ChkMsg) = False Then
            End If
        End If

        QBSetVal(PurchaseOrderLineAdd.Quantity, TheQty)

        QBSetVal(PurchaseOrderLineAdd.ServiceDate, pServiceDate)

        ' The cost goes through the same check as the quantity, reusing TheQty, and is then
        ' written to the line's Rate.
        TheQty = pCost
        If TheQty <> "" Then
            If CheckNumerics(TheQty, 0, 99999, False, True, True, 5, False, ChkMsg) = False Then
            End If
        End If

        QBSetVal(PurchaseOrderLineAdd.Rate, TheQty)

        QBSetVal(PurchaseOrderLineAdd.Amount, pAmt)

        QBSetVal(PurchaseOrderLineAdd.Desc, pDesc)

        QBSetValFN(PurchaseOrderLineAdd.ClassRef, pClass)
        QBSetValFN(PurchaseOrderLineAdd.CustomerRef, pCust)

        QBSetVal(PurchaseOrderLineAdd.ManufacturerPartNumber, pMfgNo)

        PurchaseOrderLineAddSub = True
        myFormHandle = Nothing
        Exit Function

' Unlike the credit memo handler, the testing Stop comes before the skip check, and
' qbErrFldNotSupported is also skipped. Any other error is reported with the working row, and the
' function returns False.
L0:
        Ern = Err.Number : Erd = Err.Description
        Msg = "PurchaseOrder Line Add Sub Err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop : Resume
        End If
        If Ern = qbErrFldNotSupported Or Ern = qbErrNotInVer Then
            Resume Next
        End If

        Msg = "Due to Internal problem this order will have to entered manually row=" & InCntWorkingOn & " name=" & TheName
        DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg)

    End Function

    ''' <summary>
    ''' Adds a line to the bill request in BillAdd and returns the result of the helper that builds
    ''' it.
    ''' </summary>
    Function BillLineAddSub(ByRef pName As String, Optional ByRef pDate As String = "", Optional ByRef pPO As String = "",
                                    Optional ByRef pAccnt As String = "", Optional ByRef pItem As String = "",
                                    Optional ByRef pQty As String = "", Optional ByRef pCost As String = "",
                                    Optional ByRef pAmt As String = "", Optional ByRef pDesc As String = "",
                                    Optional ByRef pIsTaxable As String = "",
                                    Optional ByRef pCust As String = "", Optional ByRef pBillable As String = "",
                                    Optional ByRef pClass As String = "", Optional ByRef pMemo As String = "",
                                    Optional ByRef pTaxCode As String = "", Optional ByRef pGroup As Boolean = False) As Boolean
        On Error GoTo L0

        Dim LineRet As Boolean

        ' With no item, for example pItem "" and pAmt "25", an expense line carrying the account,
        ' memo and amount is built. Otherwise an item line carrying quantity, cost and tax code is
        ' built.
        If pItem = "" Then
            LineRet = ExpenseLineAddSub(pAmt, BillAdd, pMemo, pAccnt, pClass, pCust, pBillable, )
        Else
            LineRet = ItemLineAddSub(pItem, BillAdd, pQty, pAmt, pDesc, pTaxCode, pClass, pCost, pCust, pGroup, pAccnt, pBillable)
        End If

        fnDebug("Bill Line Add Sub Exit " & LineRet)
        Return LineRet

L0:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Bill Add Sub Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting = True Then
            Stop : Resume
        End If

        If Err.Number = qbErrNotInVer Or Err.Number = qbErrFldNotSupported Then
            Resume Next
        End If

        ' The error report can be cancelled. If retB comes back as vbCancel, the main form's label
        ' shows that the operation was cancelled, and either way the function returns False.
        DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg)
        If retB = vbCancel Then
            FormMain.lblMsg.Text = "Operation Canceled (BLAD8843)"
        End If

        Return False
    End Function

End Module
