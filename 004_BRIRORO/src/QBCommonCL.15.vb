' Builds one Intuit IPP sales line from string inputs and appends it to the caller's pLineAR list.
' Option Compare Text makes string comparisons in this file case-insensitive. A blank tax code is
' first filled from the taxable flag, and a new Line is kept in the shared orSalesCommonLineAdd
' field. In group mode only the item reference and quantity are set; otherwise item, quantity,
' service date, price, amount, description, class and the header tax code are filled in. Custom
' fields are attached when line data extensions are supported, and any runtime error is routed to
' the handler at the end.
Option Compare Text
Imports Intuit.Ipp.Data

Partial Public Class QBCommonCL

    Public Function SalesCommonLineAddSub(pAddObj As Object, pName As String, ByRef pLineAR As List(Of Intuit.Ipp.Data.Line), Optional pDate As String = "",
                                    Optional pServiceDate As String = "", Optional pItem As String = "", Optional pQty As String = "", Optional pPrice As String = "",
                                    Optional pAmt As String = "", Optional ByVal pDesc As String = "", Optional ByVal pDoTax As Boolean = True,
                                    Optional pPending As String = "", Optional pShipMethod As String = "", Optional pTemplate As String = "", Optional pRep As String = "",
                                    Optional ByVal pClass As String = "", Optional ByVal pClassListID As String = "",
                                    Optional ByVal pLineClass As String = "", Optional ByVal pLineClassListID As String = "",
                                    Optional ByVal pGroup As Boolean = False,
                                    Optional pPONum As String = "", Optional pMemo As String = "", Optional ByVal pListID As String = "", Optional ByVal pBlanksOK As Boolean = False,
                                    Optional pRefNo As String = "", Optional ByRef pCFAR As Object = Nothing, Optional pItemListID As String = "",
                                    Optional pTaxCode As String = "", Optional pTaxableStr As String = "",
                                    Optional pApplyToRefNo As String = "", Optional pApplyToTxnID As String = "", Optional pAllowBlankRefNO As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim RetB As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim posSD As Integer
        Dim tmpStr As String
        Dim slid As Intuit.Ipp.Data.SalesItemLineDetail
        slid = New Intuit.Ipp.Data.SalesItemLineDetail
        Dim debugMsg As String = "SalesCommon Line Add Sub entered " & pName & "," & pServiceDate & "," & pItem
        fnDebug(debugMsg, 5, False, True, True, False, False)
        ' A tax code is derived only when none was passed: a taxable string starting with Y, T or
        ' 1 (for example "yes" or "True") gives the default tax code, and any other value leaves
        ' it blank.
        If pTaxCode = "" Then
            If pTaxableStr = "" Then
            Else
                If pTaxableStr.ToUpper.StartsWith("Y") = True OrElse pTaxableStr.ToUpper.StartsWith("T") = True OrElse pTaxableStr.ToUpper.StartsWith("1") = True Then
                    pTaxCode = QBAPIV3Cl.TaxCodeTaxDefault
                End If
            End If
        End If
        debugMsg = "SalesCommon Line Add Sub  2 entered " & pName & "," & pDate & "," & pItem
        fnDebug(debugMsg, 5, False, True, True, False, False)
        orSalesCommonLineAdd = New Intuit.Ipp.Data.Line

        If pGroup = True Then
            SalesCommonLineGroupAdd = orSalesCommonLineAdd
            With slid
                QBAPIV3Cl.QBSetValRN(.ItemRef, pItem, False, "")
            End With
            QBSetVal(slid.Qty, pQty, False, False, False, True, False, "")
            slid.QtySpecified = True
        Else
            SalesCommonLineAdd = orSalesCommonLineAdd

            ' An explicit item list ID takes priority over resolving the item by name.
            If Not pItemListID = "" Then
                If slid.ItemRef Is Nothing Then slid.ItemRef = New Intuit.Ipp.Data.ReferenceType
                slid.ItemRef.Value = pItemListID
            Else
                With slid
                    QBAPIV3Cl.QBSetValRN(.ItemRef, pItem, False, "")
                End With
            End If
            If pItem = "" Then
            Else
                ' When the item lookup found an index, quantity is set only if that item's type
                ' appears in SupQtyTypesAR; the scan stops at the first empty entry, which ends
                ' the list. When no index was found, quantity is always set.
                If QBAPIV3Cl.ThisItemNdx > -1 Then
                    j = -1
                    For i = 0 To UBound(aQB.SupQtyTypesAR)
                        If Len(aQB.SupQtyTypesAR(i)) = 0 Then
                            Exit For ' done
                        Else
                            If QBAPIV3Cl.ItemXTypeAR(QBAPIV3Cl.ThisItemNdx) = aQB.SupQtyTypesAR(i) Then
                                j = i
                                Exit For
                            End If
                        End If
                    Next i
                    If j <> -1 Then
                        QBSetVal(slid.Qty, pQty, False, False, False, True, False, "")
                        slid.QtySpecified = True
                    End If
                Else
                    QBSetVal(slid.Qty, pQty, False, False, False, True, False, "")
                    slid.QtySpecified = True
                End If
            End If

            ' Keeps only the part before the first space or, if there is no space, before the
            ' first T, so a value carrying a time part is cut back to its date part before it is
            ' stored.
            tmpStr = pServiceDate
            posSD = InStr(tmpStr, " ", CompareMethod.Text)
            If posSD = 0 Then
                posSD = InStr(tmpStr, "T", CompareMethod.Text)
            End If
            If posSD > 0 Then
                tmpStr = Trim(Left(tmpStr, posSD - 1))
            End If
            QBSetVal(slid.ServiceDate, tmpStr, False, False, False, True, False, "")
            ' A price ending in "%" is stored as a rate percent with the sign removed, so "7.5%"
            ' becomes 7.5; any other price, such as "12.50", becomes the unit price. Non-numeric
            ' text makes CType raise an error, which goes to the handler.
            If pPrice = "" Then
            ElseIf Right(pPrice, 1) <> "%" Then
                slid.AnyIntuitObject = CType(pPrice, Decimal)
                slid.ItemElementName = ItemChoiceType.UnitPrice
            Else
                slid.ItemElementName = ItemChoiceType.RatePercent
                slid.AnyIntuitObject = CType(Replace(pPrice, "%", ""), Decimal)
            End If

            ' Percent amounts are not stored as Amount. Val reads only the leading number, so
            ' "12abc" gives 12.
            If Len(pAmt) > 0 Then
                If Right(pAmt, 1) <> "%" Then
                    tmpStr = Format(Val(pAmt), CurrencyPurchaseFormat)
                    With SalesCommonLineAdd
                        QBSetVal(.Amount, CDec(Val(pAmt)), False, False, False, True, False, "")
                    End With
                End If
            End If
            With SalesCommonLineAdd
                QBSetVal(.Description, pDesc, pBlanksOK, False, False, True, False, "")
            End With

            ' CheckClass runs before the line class name is written to ClassRef, and the list ID
            ' is applied afterward.
            Call CheckClass(pLineClass, "")

            With slid
                QBAPIV3Cl.QBSetValRN(.ClassRef, pLineClass, False, "")
            End With
            QBSetValRV(slid.ClassRef, pLineClassListID, False)

            ' The header tax detail is created only if it is missing, but its tax code name is
            ' overwritten on every call, so the last line added sets it for the whole transaction.
            Dim cor As New Intuit.Ipp.Data.TxnTaxDetail
            If pAddObj.TxnTaxDetail Is Nothing Then pAddObj.TxnTaxDetail = cor
            If pAddObj.TxnTaxDetail.TxnTaxCodeRef Is Nothing Then pAddObj.TxnTaxDetail.TxnTaxCodeRef = New Intuit.Ipp.Data.ReferenceType
            pAddObj.TxnTaxDetail.TxnTaxCodeRef.name = pTaxCode
        End If 'group false
        If bQBLineDEsNotSupported = False Then
            If IsNothing(pCFAR) = False Then
                Call QBCustomerFields.DEAddSub(SalesCommonLineAdd, pCFAR, "")
            End If
        End If

        ' The filled SalesItemLineDetail becomes the line's detail object before the line is
        ' appended.
        RetB = True
        If RetB = True Then
            SalesCommonLineAdd.AnyIntuitObject = slid
            pLineAR.Add(SalesCommonLineAdd)
        End If
        ' Returning here keeps the normal path from falling into the handler.
        Return True
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "SalesCommon Add Line Sub Err=" & CStr(Ern) & " " & Erd
        ' Error 438 (object does not support the property or method) and the not-in-version error
        ' resume at the next statement, so only the failing assignment is skipped.
        If Ern = qbErrNotInVer Or Ern = 438 Then
            If QBAPIV3Cl.MyTesting = True Then System.Diagnostics.Debugger.Break()
            Resume Next
        End If

        ' In testing mode, L is set in the debugger: 0 retries the failing line, 1 exits with
        ' False, and 2 resumes at the next statement.
        If QBAPIV3Cl.MyTesting = True Then
            L = 0
            System.Diagnostics.Debugger.Break()
            If L = 0 Then Resume
            If L = 1 Then Exit Function
            If L = 2 Then Resume Next
        End If
        ' Other errors are returned through pOutReason and reported, and the function then returns
        ' False; a Cancel answer also sets the aborted status text.
        Msg = "Unable to complete SalesCommon Line Add " & vbCrLf & Msg
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If CommonStubNew.RetB = vbCancel Then
            formMainlblMsgText = "Operation aborted (ILA38)"
        End If
    End Function
End Class
