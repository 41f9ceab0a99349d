' Builds a QuickBooks Online SalesReceipt from caller-supplied header fields and can post a
' one-line test receipt through the Intuit .NET SDK. QBAPIHouseKeeper must succeed first, because
' it supplies the ServiceContext and DataService that every later query and Add call uses. Header
' fields are then filled in a fixed order, and names are resolved to IDs through helper lookups
' for tax, email, payment method, department and terms. Any failed lookup or parse returns False,
' with the cause left in pOutReason. Option Compare Text makes the String = and <> tests here
' case-insensitive.
Option Compare Text

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Returns True when the receipt is built (pDoLineTest False) or created on the service
    ''' (pDoLineTest True). Once housekeeping succeeds, pOutSalesReceipt is always replaced by a new
    ''' object, even when the function later returns False.
    ''' </summary>
    Public Shared Function QBAPISalesReceiptAddSub(ByRef pOutSalesReceipt As SalesReceipt,
        ByVal pCustId As String,
        Optional ByVal pName As String = Nothing,
        Optional ByVal pTxnDate As String = Nothing,
        Optional ByVal pDocNum As String = Nothing,
        Optional ByVal pDoLineTest As Boolean = False,
        Optional ByVal pPrivateNote As String = Nothing,
        Optional ByVal pCustomerMemo As String = Nothing,
        Optional ByVal pBillAddrAR As String() = Nothing,
        Optional ByVal pShipAddrAR As String() = Nothing,
        Optional ByVal pClass As String = Nothing,
        Optional ByVal pDueDate As String = Nothing,
        Optional ByVal pShipMethod As String = Nothing,
        Optional ByVal pShipDate As String = Nothing,
        Optional ByVal pPrintStatus As String = Nothing,
        Optional ByVal pEmailStatus As String = Nothing,
        Optional ByVal pAccntRec As String = Nothing,
        Optional ByVal pAutoDoc As Boolean = False,
        Optional ByVal pEmailAddr As String = Nothing,
        Optional ByVal pUseEmailByDefault As Boolean = True,
        Optional ByVal pDepartment As String = Nothing,
        Optional ByVal pDepartmentID As String = Nothing,
        Optional ByVal pTerms As String = Nothing,
        Optional ByVal pTermsID As String = Nothing,
        Optional ByVal pTaxCode As String = Nothing,
        Optional ByVal pTaxCodeID As String = Nothing,
        Optional ByVal pTaxAmt As Decimal = 0,
        Optional ByVal pDoTax As Boolean = True,
        Optional ByVal pDiscountCode As String = Nothing,
        Optional ByVal pDiscountCodeID As String = Nothing,
        Optional ByVal pDiscountAmt As String = Nothing,
        Optional ByVal pApplyTaxAfterDiscount As Boolean = False,
        Optional ByVal pGlobalTaxCalculation As GlobalTaxCalculationEnum = GlobalTaxCalculationEnum.NotApplicable,
        Optional ByVal pPaymentMethod As String = "",
        Optional ByRef pOutInPaymentMethodId As String = "",
        Optional ByVal pTrackingNum As String = "",
        Optional ByRef pOutReason As String = "") As Boolean
        ' lGood stays False until one of the two success points, so every early Return lGood
        ' reports failure.
        Dim lNdx As Integer = 0
        Dim lGood As Boolean = False
        Dim lDate As DateTime
        Dim lFilterText As String = ""
        Dim lDataService As DataService = Nothing
        Dim lServiceContext As ServiceContext = Nothing

        ' These locals only receive connection details from QBAPIHouseKeeper; just lServiceContext
        ' and lDataService are used afterwards.
        Dim pOutContext As String = ""
        Dim pOutRealm As String = ""
        Dim pOutCustKey As String = ""
        Dim pOutCustSec As String = ""
        Dim pOutConnMode As String = ""

        ' On failure pOutReason comes from the housekeeper, and pOutSalesReceipt keeps whatever
        ' the caller passed in.
        If Not QBAPIHouseKeeper(pOutContext, pOutRealm,
                                pOutCustKey, pOutCustSec, pOutConnMode,
                                lServiceContext, lDataService, False,
                                Nothing, pOutReason) Then Return False

        Dim lQueryService As New Intuit.Ipp.QueryFilter.QueryService(Of TaxCode)(lServiceContext)
        Dim lLookFor As New ReferenceType()

        pOutSalesReceipt = New SalesReceipt()
        pOutSalesReceipt.CustomerRef = New ReferenceType()
        ' The customer ID is stored as given and is not checked against the service here.
        pOutSalesReceipt.CustomerRef.Value = pCustId

        If pDocNum IsNot Nothing Then pOutSalesReceipt.DocNumber = QBTrunc(pDocNum, QBOFldMaxLen.DocNo, False, "")

        ' Date.TryParse uses the current culture; on failure the reason left for the caller is
        ' "Invalid date ...".
        If aIsNotNil(pTxnDate) Then
            If Date.TryParse(pTxnDate, lDate) = False Then
                pOutReason = "Invalid TxnDate " & pTxnDate

                pOutReason = "Invalid date " & pTxnDate

                Return lGood
            End If

            pOutSalesReceipt.TxnDate = lDate
            ' The SDK sends value-type fields only when their matching Specified flag is True.
            pOutSalesReceipt.TxnDateSpecified = True
        End If

        ' Global tax calculation is sent only when the caller chose a value other than
        ' NotApplicable.
        If pGlobalTaxCalculation <> GlobalTaxCalculationEnum.NotApplicable Then
            pOutSalesReceipt.GlobalTaxCalculation = pGlobalTaxCalculation
            pOutSalesReceipt.GlobalTaxCalculationSpecified = True
        End If

        ' Section to either lookup email address for  customer  or take from passed in field
        If pEmailAddr = "" Then
            If pUseEmailByDefault Then
                pEmailAddr = GetEmailFromCustomerId(pCustId, pOutReason)
            End If
        End If

        If pEmailAddr <> "" Then
            If pOutSalesReceipt.BillEmail Is Nothing Then pOutSalesReceipt.BillEmail = New EmailAddress
            pOutSalesReceipt.BillEmail.Address = pEmailAddr

        End If

        Dim lTxnTaxDetail As New TxnTaxDetail

        ' Only the tax code and its ID reach QBAPITaxLineAdd. A Nothing result aborts only when
        ' the reason mentions "not found"; other failures continue without tax detail.
        If pTaxAmt <> 0 OrElse pDoTax Then
            lTxnTaxDetail = QBAPITaxLineAdd(pTaxCode, pTaxCodeID, "", "", False, pOutReason)
            If lTxnTaxDetail IsNot Nothing Then
                pOutSalesReceipt.TxnTaxDetail = lTxnTaxDetail
            Else
                If pOutReason <> "" AndAlso pOutReason.ToLower.Contains("not found") Then Return lGood
            End If
        End If

        If Not String.IsNullOrEmpty(pPrivateNote) Then pOutSalesReceipt.PrivateNote = pPrivateNote
        If Not String.IsNullOrEmpty(pCustomerMemo) Then
            If pOutSalesReceipt.CustomerMemo Is Nothing Then pOutSalesReceipt.CustomerMemo = New MemoRef
            pOutSalesReceipt.CustomerMemo.Value = pCustomerMemo
        End If

        ' ClassRef carries only a name, with no ID.
        If Not String.IsNullOrEmpty(pClass) Then
            pOutSalesReceipt.ClassRef = New ReferenceType
            pOutSalesReceipt.ClassRef.name = pClass
        End If
        ' The ship method text is used as both the name and the Value of the reference.
        If Not String.IsNullOrEmpty(pShipMethod) Then
            pOutSalesReceipt.ShipMethodRef = New ReferenceType
            pOutSalesReceipt.ShipMethodRef.name = pShipMethod
            pOutSalesReceipt.ShipMethodRef.Value = pShipMethod
        End If
        ' From here BillEmail is always present, and it stays without an address when no email is
        ' known.
        pOutSalesReceipt.BillEmail = New EmailAddress

        If pEmailAddr = "" Then
            If pUseEmailByDefault Then
                pEmailAddr = GetEmailFromCustomerId(pCustId, pOutReason)
            End If
        End If

        If pEmailAddr <> "" Then pOutSalesReceipt.BillEmail.Address = pEmailAddr

        ' A supplied ID is used without a lookup. Otherwise the query by name fills
        ' pOutInPaymentMethodId ByRef, so the caller gets the resolved ID back.
        If pPaymentMethod <> "" OrElse pOutInPaymentMethodId <> "" Then
            If pOutInPaymentMethodId = "" Then
                Dim lPaymentMethodAR As List(Of PaymentMethod) = QBAPIPaymentMethodQuerySub(pPaymentMethod, Nothing, pOutInPaymentMethodId, pOutReason)
                If aIsNothingOrEmpty(lPaymentMethodAR, "") Then
                    pOutReason = "Payment method not found " & pPaymentMethod
                    Return lGood
                End If
            End If
            pOutSalesReceipt.PaymentMethodRef = New ReferenceType
            pOutSalesReceipt.PaymentMethodRef.Value = pOutInPaymentMethodId
        End If

        ' Same parse rule as TxnDate; an unparseable ship date ends the call with False.
        If aIsNotNil(pShipDate) Then
            If Date.TryParse(pShipDate, lDate) = False Then
                pOutReason = "Invalid Ship Date " & pShipDate

                pOutReason = "Invalid ShipDate " & pShipDate

                Return lGood
            End If

            pOutSalesReceipt.ShipDate = lDate
            pOutSalesReceipt.ShipDateSpecified = True
        End If

        ' A bad due date is also appended to lblMsg_Text before returning False.
        If pDueDate <> "" Then
            If Date.TryParse(pDueDate, lDate) = False Then
                pOutReason = "Invalid Due date " & pDueDate
                lblMsg_Text &= pOutReason
                Return lGood
            End If

            pOutSalesReceipt.DueDate = lDate
            pOutSalesReceipt.DueDateSpecified = True
        End If

        WhereAt = "Do pOutSalesReceipt Bill addr"
        ' Each address array is converted only when supplied, and a Nothing array leaves that
        ' address unset.
        If pBillAddrAR IsNot Nothing Then pOutSalesReceipt.BillAddr = DoCommonAddr(pBillAddrAR)
        WhereAt = "Do pOutSalesReceipt Ship addr"
        If pShipAddrAR IsNot Nothing Then pOutSalesReceipt.ShipAddr = DoCommonAddr(pShipAddrAR)

        ' The tracking number is truncated to QBOFldMaxLen.TrackingNum before QBSetVal stores it;
        ' the default "" is passed through the same path.
        QBSetVal(pOutSalesReceipt.TrackingNum, QBTrunc(pTrackingNum, QBOFldMaxLen.TrackingNum, False, ""), False, False, False, True, False, -4, "")

        Dim lDept As String = Nothing

        ' An explicit department ID wins over the name. The name is escaped and matched exactly
        ' with MaxResults 1.
        If Not String.IsNullOrEmpty(pDepartment) OrElse Not String.IsNullOrEmpty(pDepartmentID) Then
            lDept = pDepartmentID
            If String.IsNullOrEmpty(lDept) Then
                lFilterText = Convert.ToString("SELECT * FROM Department WHERE Name = '") & EscapeQBOFld(pDepartment) & "' MaxResults 1"

                Dim lQueryServiceDepart As New Intuit.Ipp.QueryFilter.QueryService(Of Department)(lServiceContext)
                Try
                    ' With no match FirstOrDefault returns Nothing, so .Id throws. The catch
                    ' records the reason but does not abort, and the receipt simply gets no
                    ' DepartmentRef.
                    lDept = lQueryServiceDepart.ExecuteIdsQuery(lFilterText).FirstOrDefault().Id
                Catch oExp As Exception
                    pOutReason = " Dept/loc query failed " & oExp.Message
                End Try
            End If
            If Not String.IsNullOrEmpty(lDept) Then
                pOutSalesReceipt.DepartmentRef = New ReferenceType
                pOutSalesReceipt.DepartmentRef.Value = lDept
            End If
        End If

        Dim lTerm As String = Nothing
        ' GetTermNdx resolves the term by name or ID, and a negative index means no match. pTerms
        ' is then replaced with the stored name at that index, and the ID falls back to
        ' lRetTerm.Id when none was given.
        If Not String.IsNullOrEmpty(pTerms) OrElse Not String.IsNullOrEmpty(pTermsID) Then
            lTerm = pTermsID
            Dim lRetTerm As Intuit.Ipp.Data.Term = Nothing
            lNdx = GetTermNdx(pTerms, lTerm, False, True, lRetTerm, pOutReason)
            If lNdx < 0 Then
                pOutReason = "Term not found " & pTerms
                Return lGood
            End If

            pTermsID = lTerm
            pTerms = TermNameAR(lNdx)
            WhereAt = "Terms Found"
            If lRetTerm IsNot Nothing AndAlso lTerm = "" Then lTerm = lRetTerm.Id
            If Not String.IsNullOrEmpty(lTerm) Then
                pOutSalesReceipt.SalesTermRef = New ReferenceType
                pOutSalesReceipt.SalesTermRef.Value = lTerm

                If pTerms <> "" Then pOutSalesReceipt.SalesTermRef.name = pTerms
            End If
        End If

        ' Without the line test the receipt is returned built but never sent to the service.
        If Not pDoLineTest Then
            lGood = True
            Return lGood
        End If

        Dim lQueryServiceItem As New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.Item)(lServiceContext)

        lFilterText = "Select * From Item StartPosition 1 MaxResults 1"
        ' An item named 'Test' must exist, or the line test returns False with a reason.
        lFilterText = "Select * From Item Where Name='Test'  MaxResults 1"

        ' FirstOrDefault yields Nothing when no item matches, which is reported as a failure.
        Dim lItem As Intuit.Ipp.Data.Item = lQueryServiceItem.ExecuteIdsQuery(lFilterText).FirstOrDefault()
        If lItem Is Nothing Then
            pOutReason = "Item not found Test"
            Return lGood
        End If

        lNdx = 3        'To add to list only good Line was created

        Dim lEachLine As Line
        Dim lLineAR As List(Of Line) = New List(Of Line)

        Dim lSalesItemLineDetail As SalesItemLineDetail
        Dim lLine As Line

        Dim lLineCnt As Integer           'Count to add to generate unique line

        ' The single test line is internally consistent: Qty 4 times UnitPrice 25 gives Amount
        ' 100.
        lLine = New Line
        lSalesItemLineDetail = New SalesItemLineDetail
        lLineCnt = 0

        lLine.Amount = 100
        lLine.AmountSpecified = True
        lLine.Description = "line 1"
        lLine.DetailType = LineDetailTypeEnum.SalesItemLineDetail
        lLine.DetailTypeSpecified = True

        lSalesItemLineDetail.Qty = 4
        lSalesItemLineDetail.QtySpecified = True
        lSalesItemLineDetail.ItemRef = New ReferenceType With {.name = lItem.Name, .Value = lItem.Id}

        ' AnyIntuitObject is an SDK choice field; ItemElementName = UnitPrice tells the serializer
        ' that 25 is the unit price.
        lSalesItemLineDetail.AnyIntuitObject = 25D       'cost
        lSalesItemLineDetail.ItemElementName = ItemChoiceType.UnitPrice
        ' The line's tax code is the literal "TAX", which is independent of pTaxCode.
        lSalesItemLineDetail.TaxCodeRef = New ReferenceType With {.Value = "TAX"}
        lLine.AnyIntuitObject = lSalesItemLineDetail
        lLineAR.Add(lLine)

        pOutSalesReceipt.Line = lLineAR.ToArray

        Try
            ' Add returns the created entity, so a non-Nothing result is treated as success.
            lGood = lDataService.Add(pOutSalesReceipt) IsNot Nothing

            If lGood Then
                pOutReason = "pOutSalesReceipt created OK "
            Else
                pOutReason = "pOutSalesReceipt could not be created "
            End If
        Catch lExc As Exception
            Dim lNotes As String = ""
            ' When the inner exception is an IdsException carrying inner errors, its message is
            ' appended on a new line after the outer message.
            Dim ex As Intuit.Ipp.Exception.IdsException = TryCast(lExc.InnerException, Intuit.Ipp.Exception.IdsException)
            If ex IsNot Nothing AndAlso ex.InnerExceptions IsNot Nothing AndAlso ex.InnerExceptions.Count > 0 Then
                lNotes = vbCrLf & ex.Message
            End If
            pOutReason = Convert.ToString(" " & lExc.Message) & lNotes
            Return lGood
        End Try

        Return lGood
    End Function
End Class
