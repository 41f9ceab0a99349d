' Builds a QuickBooks Online Bill from loose string arguments, reporting success as a Boolean and
' any error text through pOutReason. It resolves the AP account, vendor, department and terms by
' lookup. It validates the dates and the total, then attaches tax detail, memos and the ship
' address. Every failure sets pOutReason and either returns at once or jumps to lExit. The bill
' goes to the data service only when pDoLineTest is set, and then with a fixed single line. It
' relies on the shared theContext, TheDataService and the cached vendor and term arrays filled by
' the lookup helpers.
Option Compare Text
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception

Partial Public Class QBAPIV3Cl

#Region "Bill"

    'IN:  pbill
    'OUT:  ret true if ok; outreason msg if err
    Public Shared Function QBAPIBillAddSub(ByRef pBill As Bill,
                                      Optional ByVal pVendorId As String = Nothing,
                                     Optional ByVal pVendor As String = Nothing,
                                     Optional ByVal pTxnDate As String = Nothing,
                                     Optional ByVal pDocNum As String = Nothing,
                                     Optional ByVal pShipDate As String = Nothing,
                                     Optional ByVal pDoLineTest As Boolean = False,
                                   Optional ByVal pPrivateNote As String = Nothing,
                                    Optional ByVal pVendorMemo As String = Nothing,
                                  Optional ByVal pBillAddrAR() As String = Nothing,
                                  Optional ByVal pShipAddrAR() As String = Nothing,
                                     Optional ByVal pClass As String = Nothing,
                                     Optional ByVal pClassID As String = Nothing,
                                      Optional ByVal pDueDate As String = Nothing,
                                     Optional ByVal pShipMethod As String = Nothing,
                                     Optional ByVal pShipMethodID As String = Nothing,
                                     Optional ByVal pPrintStatus As String = Nothing,
                                     Optional ByVal pEmailStatus As String = Nothing,
                                     Optional ByVal pAccntAccPay As String = Nothing,
                                     Optional ByVal pAccntAccPayId As String = Nothing,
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
                                  Optional ByVal pCust As String = Nothing,
                                     Optional ByVal pCustId As String = Nothing,
                                  Optional ByVal pApplyTaxAfterDiscount As Boolean = False,
                        Optional pTotalAmt As String = "",
                       Optional pAllowDupDocNum As Boolean = False,
                       Optional pIncludeQueryParam As List(Of String) = Nothing,
                        Optional ByRef pOutReason As String = "") As Boolean


        ' vNdx is reused as the result of the vendor and term lookups, and each result is checked
        ' for a negative value before it is used as an index.
        Dim vNdx As Integer = 0
        Dim vDueDate As Date
        Dim vQueryStr As String = ""
        Dim vOK As Boolean = False
        Dim vDataService As DataService = Nothing
        Dim vContext As ServiceContext = Nothing
        ' vVendorId starts as the caller's id and is replaced after lookup by the cached id, then
        ' by the Id of the returned vendor object when there is one.
        Dim vVendorId As String = pVendorId
        Dim vXType As String = ""
        Dim vXParamName As String = ""
        Dim vXParamValue As String = ""
        Dim vXUseAllCompanyFiles As String = ""
        ' pOutReason is cleared first, so any text found in it later comes from this call.
        pOutReason = ""

        If theContext Is Nothing Then
            ' The housekeeping call runs only when there is no shared context yet. Whatever it
            ' returns in the locals, the later steps read the shared theContext and
            ' TheDataService.
            If Not QBAPIHouseKeeper(vXType, vXParamName, vXParamValue, vXUseAllCompanyFiles, "", _
                vContext, vDataService, _
                False, Nothing, pOutReason) Then GoTo lExit
        End If

        'Now initializing Service Context and QueryService object
        vContext = theContext
        vDataService = TheDataService
        Dim theTaxQueryService As New QueryService(Of TaxCode)(vContext)

        'Creating Bill Entity 
        pBill = New Bill


        ' Include settings are written to the shared context, so they stay in force for later
        ' calls that use it.
        If pAllowDupDocNum OrElse pIncludeQueryParam IsNot Nothing Then
            ' With no caller list, duplicate document numbers are allowed through the single
            ' "allowduplicatedocnum" flag. A caller's list is used as given, even when
            ' pAllowDupDocNum is set.
            If pIncludeQueryParam Is Nothing Then
                pIncludeQueryParam = New List(Of String)
                pIncludeQueryParam.Add("allowduplicatedocnum")
                theContext.Include = pIncludeQueryParam
            Else
                theContext.Include = pIncludeQueryParam
            End If
        End If

        If pAccntAccPay <> "" OrElse pAccntAccPayId <> "" Then
            If pAccntAccPayId = "" Then
                ' vGetAllAccounts is passed into the account query, which looks the AP account up
                ' by name.
                Dim vGetAllAccounts As Boolean = True

                Dim theAccountAR As List(Of Intuit.Ipp.Data.Account) =
          QBAPIAccountQuerySub("", pAccntAccPay, Nothing, Nothing, Nothing, Nothing, Nothing, "", "", False, vGetAllAccounts, Nothing, "true", pOutReason)
                ' When only a name is given, the first matching account supplies the Id. Its name
                ' is then copied onto the reference.
                If CommonStubNew.aIsNothingOrEmpty(theAccountAR, "") Then
                    pOutReason = "Bill AP account not found " & pAccntAccPay
                    GoTo lExit
                Else
                    pAccntAccPayId = theAccountAR(0).Id
                    pBill.APAccountRef = New ReferenceType
                    pBill.APAccountRef.Value = pAccntAccPayId
                    Call QBSetVal(pBill.APAccountRef.name, pAccntAccPay, False, False, False, True, False, -4, "")
                End If
            End If
            ' This covers the case where the caller passed the AP account Id directly, which skips
            ' the name lookup.
            If pBill.APAccountRef Is Nothing Then
                pBill.APAccountRef = New ReferenceType With {.Value = pAccntAccPayId}
            End If
        End If

        Try
            ' A missing vendor returns False at once. At least one of name or Id is always set
            ' past this point.
            If String.IsNullOrEmpty(pVendor) AndAlso String.IsNullOrEmpty(pVendorId) Then
                pOutReason = " PO Vendor is missing"
                Return False
            End If

            'Getting Vendor Reference through lookup
            Dim vVendor As Intuit.Ipp.Data.Vendor = Nothing
            ' GetVendorNdx may also return the vendor object in vVendor. Its index selects the
            ' name and Id from the cached VendorFNAR and VendorIDAR arrays.
            If pVendor <> "" OrElse vVendorId <> "" Then
                vNdx = GetVendorNdx(pVendor, False, True, "", "", vVendor, pVendorId, "", pOutReason)
                If vNdx < 0 Then
                    pOutReason = "Vendor not found " & pVendor & "/" & pVendorId
                    GoTo lExit
                End If
                pVendor = VendorFNAR(vNdx)
                pVendorId = VendorIDAR(vNdx)
                vVendorId = pVendorId
                If vVendor IsNot Nothing Then
                    ' An inactive vendor stops the bill only when the Active flag is actually
                    ' specified as False.
                    If vVendor.ActiveSpecified AndAlso Not vVendor.Active Then
                        pOutReason = "Vendor " & pVendor & " Id=" & pVendorId & " deleted (not active) "
                        GoTo lExit
                    End If
                    vVendorId = vVendor.Id
                    If pVendor = "" Then
                        pVendor = vVendor.DisplayName
                    End If
                End If
            End If

        Catch ex As Exception
            pOutReason = "AB API BIll Add sub Err=" & ex.Message & vbCrLf
            ' Details from an IdsException wrapped as the inner exception are added to the message
            ' before False is returned.
            Dim iex As IdsException = TryCast(ex.InnerException, IdsException)
            If iex IsNot Nothing AndAlso iex.InnerExceptions IsNot Nothing AndAlso iex.InnerExceptions.Count > 0 Then
                pOutReason &= vbCrLf & iex.Message
            End If
            Return vOK
        End Try

        pBill.VendorRef = New ReferenceType With {.name = pVendor, .Value = vVendorId}

        If pDocNum <> "" Then
            ' The document number is cut to QBOFldMaxLen.DocNo characters before it is stored.
            pBill.DocNumber = QBTrunc(pDocNum, QBOFldMaxLen.DocNo, False, "")
        End If


        If pTxnDate <> "" Then
            ' IsDate is checked before Date.Parse, so a bad date ends in lExit with a reason
            ' instead of an exception. Parsing follows the current culture.
            If Not IsDate(pTxnDate) Then
                pOutReason = "Invalid bill txndate " & pTxnDate
                GoTo lExit
            Else
                pBill.TxnDate = Date.Parse(pTxnDate)
                pBill.TxnDateSpecified = True
            End If
        End If
        If pDueDate <> "" Then
            ' A bad due date is also appended to CommonStubNew.lblMsg_Text, unlike the other
            ' validation failures.
            If Date.TryParse(pDueDate, vDueDate) = False Then
                pOutReason = "Invalid Due date " & pDueDate
                CommonStubNew.lblMsg_Text &= pOutReason
                GoTo lExit
            Else
                pBill.DueDate = vDueDate
                pBill.DueDateSpecified = True
            End If
        End If
        If pTotalAmt <> "" Then
            ' TryParse writes straight into pBill.TotalAmt. For example, "12.50" gives 12.50 with
            ' TotalAmtSpecified True, while "abc" stops the bill.
            If Not Decimal.TryParse(pTotalAmt, pBill.TotalAmt) Then
                pOutReason = "Total Amount not valid " & pTotalAmt
                GoTo lExit
            Else
                pBill.TotalAmtSpecified = True
            End If
        End If
        'What about Tax on Bill
        Dim vTaxDetail As New TxnTaxDetail
        ' pDoTax defaults to True, so the tax detail is built unless the caller turns it off and
        ' passes a zero tax amount. The detail comes only from the tax code name or Id.
        If pTaxAmt <> 0 OrElse pDoTax Then
            vTaxDetail = QBAPITaxLineAdd(pTaxCode, pTaxCodeID, "", "", False, "")
            If vTaxDetail IsNot Nothing Then
                pBill.TxnTaxDetail = vTaxDetail
            ElseIf pOutReason <> "" AndAlso pOutReason.ToLower.Contains("not found") Then
                GoTo lExit

            End If
        End If

        'Adding Memo
        If Not String.IsNullOrEmpty(pPrivateNote) Then
            pBill.PrivateNote = pPrivateNote
        End If

        If Not String.IsNullOrEmpty(pVendorMemo) Then
            pBill.Memo = pVendorMemo
        End If

        CommonStubNew.WhereAt = "Do pBill pBill addr"
        CommonStubNew.WhereAt = "Do pBill Ship addr"
        ' The ship address is converted by DoCommonAddr only when an array is supplied.
        If pShipAddrAR IsNot Nothing Then
            pBill.ShipAddr = DoCommonAddr(pShipAddrAR)
        End If

        'Adding Department Reference (in some QBO called "Location")
        Dim vDefDeptID As String = Nothing
        If Not String.IsNullOrEmpty(pDepartment) OrElse Not String.IsNullOrEmpty(pDepartmentID) Then
            ' A Department Id that is given is used as is, and no lookup runs.
            vDefDeptID = pDepartmentID

            If String.IsNullOrEmpty(vDefDeptID) Then
                Dim vDeptAR As List(Of Intuit.Ipp.Data.Department) =
         QBAPIDepartmentQuerySub(pDepartment, Nothing, "", "", Nothing, "")

                ' An unknown department name returns False directly, skipping lExit.
                If vDeptAR Is Nothing OrElse vDeptAR.Count = 0 Then
                    pOutReason = "Department/Location not found " & pDepartment
                    Return False 'v6.0.0 This will abort and not even save contact
                End If

                ' A second query fetches the Id by name. The name is escaped for the quoted
                ' literal, so "Main" becomes ...WHERE Name = 'Main' MaxResults 1.
                vQueryStr = Convert.ToString("SELECT * FROM Department WHERE Name = '") & EscapeQBOFld(pDepartment) & "' MaxResults 1"
                Dim theDepartmentQueryService As New QueryService(Of Department)(vContext)

                Try
                    ' If no row comes back, reading Id throws. The catch records the reason and
                    ' leaves vDefDeptID empty, so the bill carries on with no DepartmentRef.
                    vDefDeptID = theDepartmentQueryService.ExecuteIdsQuery(vQueryStr).FirstOrDefault.Id
                Catch ex As Exception
                    pOutReason = " Dept/loc query failed " & ex.Message
                End Try
            End If

            If Not String.IsNullOrEmpty(vDefDeptID) Then
                pBill.DepartmentRef = New ReferenceType
                pBill.DepartmentRef.Value = vDefDeptID
            End If


        End If
        Dim vSpecialTerms As String = Nothing     'Adding Terms Reference

        'Terms Identifier
        If Not String.IsNullOrEmpty(pTerms) OrElse Not String.IsNullOrEmpty(pTermsID) Then
            vSpecialTerms = pTermsID
            Dim vTermAR As Intuit.Ipp.Data.Term = Nothing
            ' vSpecialTerms starts as the caller's terms Id. GetTermNdx may fill it and may return
            ' the term object in vTermAR. A negative index stops the bill.
            vNdx = GetTermNdx(pTerms, vSpecialTerms, False, True, vTermAR, pOutReason)
            If vNdx < 0 Then
                pOutReason = "Term not found " & pTerms
                GoTo lExit
            Else
                pTermsID = vSpecialTerms
                pTerms = TermNameAR(vNdx)
                CommonStubNew.WhereAt = "Terms Found"
            End If
            ' When the lookup gives no Id, the returned term object's Id is used for SalesTermRef.
            If vTermAR IsNot Nothing AndAlso vSpecialTerms = "" Then
                vSpecialTerms = vTermAR.Id
            End If

            If Not String.IsNullOrEmpty(vSpecialTerms) Then
                pBill.SalesTermRef = New ReferenceType
                pBill.SalesTermRef.Value = vSpecialTerms
            End If
        End If

        ' Without the line test, the bill is only built: vOK becomes True and pBill is handed back
        ' through ByRef for the caller to save.
        If Not pDoLineTest Then
            vOK = True
        Else
            'Now adding a line
            Dim theQueryService As New QueryService(Of Intuit.Ipp.Data.Item)(vContext)    'Finding an item to be used in the lines
            vQueryStr = "Select * From Item StartPosition 1 MaxResults 1"
            ' This assignment replaces the previous query, so only an item named Test is looked
            ' up.
            vQueryStr = "Select * From Item Where Name='Test'  MaxResults 1"    'v7 removed paging as error in SQL generator

            Dim theItem As Intuit.Ipp.Data.Item = theQueryService.ExecuteIdsQuery(vQueryStr).FirstOrDefault
            If theItem Is Nothing Then
                pOutReason = "Item not found Test"
                GoTo lExit
            End If

            vNdx = 3
            Dim vAllBillLines As New List(Of Intuit.Ipp.Data.Line)
            Dim vOneBillLine As New Intuit.Ipp.Data.Line
            Dim vSubEntityItemLineDetail As New Intuit.Ipp.Data.ItemBasedExpenseLineDetail
            Dim lineDetailitemChoiceCount As Integer = 0

            ' The single line is self-consistent: quantity 4 at unit price 25 equals the line
            ' amount of 100.
            vOneBillLine.Amount = 100D
            vOneBillLine.AmountSpecified = True
            vOneBillLine.Description = "line 1"
            vOneBillLine.DetailType = LineDetailTypeEnum.ItemBasedExpenseLineDetail
            vOneBillLine.DetailTypeSpecified = True
            vSubEntityItemLineDetail.Qty = 4
            vSubEntityItemLineDetail.QtySpecified = True
            vSubEntityItemLineDetail.ItemRef = New ReferenceType With {.name = theItem.Name, .Value = theItem.Id}
            ' AnyIntuitObject holds the value, and ItemElementName tells the serializer it is the
            ' UnitPrice choice.
            vSubEntityItemLineDetail.AnyIntuitObject = 25D
            vSubEntityItemLineDetail.ItemElementName = ItemChoiceType.UnitPrice
            vSubEntityItemLineDetail.TaxCodeRef = New ReferenceType With {.Value = "TAX"}
            vOneBillLine.AnyIntuitObject = vSubEntityItemLineDetail

            vAllBillLines.Add(vOneBillLine)
            pBill.Line = vAllBillLines.ToArray

            Try
                ' Add returns the created bill, and a non-Nothing result counts as success. pBill
                ' itself is not replaced by the returned entity.
                vOK = vDataService.Add(Of Intuit.Ipp.Data.Bill)(pBill) IsNot Nothing
                If vOK Then CommonStubNew.WhereAt = "Bill created OK " Else pOutReason = "Bill could not be created "
            Catch ex As Exception
                pOutReason = "AB API Bill Add Sub=" & ex.Message & vbCrLf
                Dim iex As IdsException = TryCast(ex.InnerException, IdsException)
                If iex IsNot Nothing AndAlso iex.InnerExceptions IsNot Nothing AndAlso iex.InnerExceptions.Count > 0 Then
                    pOutReason &= vbCrLf & iex.Message
                End If
                Return False
            End Try
        End If


' Every GoTo lands here. vOK is still False unless the bill was built without the line test or was
' saved successfully.
lExit:
        Return vOK

    End Function
#End Region
End Class
