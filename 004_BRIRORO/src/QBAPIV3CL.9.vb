' Builds a QuickBooks Online PurchaseOrder for the caller and, only when pDoLineTest is set, adds
' it through the data service with one fixed test line. The vendor, AP account and terms are
' resolved through shared lookup helpers that return an index into shared name and ID arrays, and
' the caller's names and IDs are replaced with the values found there. The shared TheContext and
' TheDataService are used throughout, and QBAPIHouseKeeper runs first only when TheContext is not
' yet set. Failures detected here write a reason to pOutReason and yield False. Option Compare
' Text makes the string = and <> tests below case-insensitive.
Option Compare Text

Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports QBOAuthV3A3PDT.CommonStub
Imports QBOAuthV3A3PDT.CommonStubNew


Partial Public Class QBAPIV3Cl

#Region "QB PO Methods"

    'Builds pOutPurchaseOrder; with pDoLineTest adds it with a test line
    Public Shared Function QBAPIPurchaseOrderAddSub(ByRef pOutPurchaseOrder As PurchaseOrder,
                            Optional ByVal pVendorId As String = Nothing,
                            Optional ByVal pVendor As String = Nothing,
                            Optional ByVal pTxnDate As String = Nothing, Optional ByVal pDocNum As String = Nothing,
                            Optional ByVal pDoLineTest As Boolean = Nothing,
                            Optional ByVal pPrivateNote As String = Nothing, Optional ByVal pVendorMemo As String = Nothing, Optional ByVal pBillAddrAR As String() = Nothing, Optional ByVal pShipAddrAR As String() = Nothing, Optional ByVal pClass As String = Nothing, Optional ByVal pDueDate As String = Nothing,
                            Optional ByVal pShipMethod As String = Nothing, Optional ByVal pShipDate As String = Nothing,
                            Optional ByVal pPrintStatus As String = Nothing, Optional ByVal pEmailStatus As String = Nothing,
                            Optional ByVal pAccntAP As String = "", Optional ByVal pAccntAPId As String = "",
                            Optional ByVal pAutoDoc As Boolean = Nothing,
                            Optional ByVal pEmailAddr As String = Nothing, Optional ByVal pUseEmailByDefault As Boolean = True,
                            Optional ByVal pDepartment As String = Nothing, Optional ByVal pDepartmentID As String = Nothing,
                            Optional ByVal pTerms As String = Nothing, Optional ByVal pTermsID As String = Nothing,
                            Optional ByVal pTaxCode As String = Nothing, Optional ByVal pTaxCodeID As String = Nothing,
                            Optional ByVal pTaxAmt As Decimal = Nothing, Optional ByVal pDoTax As Boolean = True,
                            Optional ByVal pDiscountCode As String = Nothing, Optional ByVal pDiscountCodeID As String = Nothing, Optional ByVal pDiscountAmt As String = Nothing,
                            Optional ByVal pCust As String = Nothing, Optional ByVal pCustId As String = Nothing,
                            Optional ByVal pApplyTaxAfterDiscount As Boolean = Nothing,
                            Optional ByVal pPOStatus As PurchaseOrderStatusEnum = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        ' Stays False until the Add call succeeds, so every early Return and every jump to get_out
        ' reports failure.
        Dim lRetv As Boolean = False
        Dim lErrNum As Integer = 0
        Dim lTxnDate As DateTime
        Dim lsel As String = ""

        Dim vCntr As Integer
        Dim aCntr As Integer

        Dim lTheDataService As DataService = Nothing
        Dim lTheContext As ServiceContext = Nothing

        '//assume( TheContext is setup if this is called)
        Dim lRealmID As String = ""
        Dim lToken As String = ""
        Dim lTokenSecret As String = ""
        Dim lAccessToken As String = ""
        Dim lAccessTokenSecret As String = ""

        ' Holds the vendor ID that goes into VendorRef and is replaced by the resolved ID once the
        ' lookup succeeds.
        Dim lMyVendId As String = pVendorId

        ' AndAlso short-circuits, so housekeeping runs only when no shared context exists. If it
        ' fails, the call returns False.
        If TheContext Is Nothing AndAlso Not QBAPIHouseKeeper(lRealmID, lToken, lTokenSecret, lAccessToken, lAccessTokenSecret,
                        lTheContext, lTheDataService,
                        False, Nothing, pOutReason) Then

            Return lRetv
        End If

        ' The shared fields are used on both paths, so whatever housekeeping placed in the local
        ' variables is replaced here.
        lTheContext = TheContext
        lTheDataService = TheDataService

        Dim lQueryService As QueryService(Of TaxCode) = New QueryService(Of TaxCode)(lTheContext)

        Try

            ' In VB a Nothing string compares equal to "", so a vendor name and ID that are both
            ' missing or both empty stop the call here.
            If pVendor = "" AndAlso pVendorId = "" Then
                pOutReason = " PO Vendor is missing"
                Return lRetv
            End If

            ' custFNAR, custNdx, custIDAR
            Dim lTheAcct As Vendor = Nothing

            ' A negative result means not found. Otherwise the result indexes VendorFNAR and
            ' VendorIDAR.
            lErrNum = GetVendorNdx(pVendor, False, True, pVendorId, "", lTheAcct, pVendorId, "", pOutReason)
            If (lErrNum < 0) Then
                pOutReason = " Vendor not found name=" & pVendor & " id=" & pVendorId
                GoTo get_out
            Else
                ' The canonical values replace the caller's. For example, a result of 5 takes the
                ' name from VendorFNAR(5) and the ID from VendorIDAR(5).
                pVendor = VendorFNAR(lErrNum)
                pVendorId = VendorIDAR(lErrNum)
                lMyVendId = pVendorId
            End If
        Catch ex As Exception
            pOutReason = " Vendor Query results failed " & ex.Message()
            Return lRetv
        End Try

        ' The ByRef output is assigned only here, so any failure before this point leaves the
        ' caller's reference as it was passed.
        pOutPurchaseOrder = New PurchaseOrder()
        pOutPurchaseOrder.VendorRef = New ReferenceType() With {
            .name = pVendor,
            .Value = lMyVendId
        }

        If pDocNum <> "" Then pOutPurchaseOrder.DocNumber = QBTrunc(pDocNum, QBOFldMaxLen.DocNo, False, "")

        '>>ref account FOR PO....

        If (pAccntAP = "" AndAlso pAccntAPId = "") Then
            ' When neither AP name nor ID is given, the first entry of AccountAPsAR is used as the
            ' default. If that list is empty, both stay blank and no APAccountRef is set.
            If (AccountAPsAR Is Nothing OrElse AccountAPsAR.Count = 0) Then
            Else
                pAccntAP = AccountAPsAR(0)
            End If
        End If

        If pAccntAP <> "" OrElse pAccntAPId <> "" Then

            Dim lTheAcct As Account = Nothing
            Dim lRequireClass As String = "true"

            Dim lUseClasses As Boolean = False
            Dim lUseDept As Boolean = False
            Dim lUseLocs As Boolean = False

            'pOutAcctFN, pOutAcctNdx, pOutAcctID
            lErrNum = GetAccountNdx(pAccntAP, False, pAccntAPId, True,
                           "", CType(-3, AccountTypeEnum), True,
                           Nothing, True,
                           pAccntAPId,
                           "", lTheAcct, lRequireClass, False, False,
                           lUseClasses, lUseDept, lUseLocs,
                           pOutReason)

            ' As with the vendor, a negative index means not found, and a non-negative one selects
            ' the canonical name and ID from AccountFNAR and AccountIDAR.
            If (lErrNum < 0) Then
                pOutReason = "AP Account not found name=" & pAccntAP & " id=" & pAccntAPId
                GoTo get_out
            Else
                pAccntAP = AccountFNAR(lErrNum)
                pAccntAPId = AccountIDAR(lErrNum)
            End If

            pOutPurchaseOrder.APAccountRef = New ReferenceType() With {.name = pAccntAP, .Value = pAccntAPId}

        End If

        'txn date now.. check for bad date
        If (aIsNotNil(pTxnDate)) Then
            ' A date that cannot be parsed returns False at once. Unlike the due date, it does not
            ' go through get_out or lblMsg_Text.
            If Not DateTime.TryParse(pTxnDate, lTxnDate) Then
                pOutReason = Convert.ToString("Invalid TxnDate ") & pTxnDate
                Return lRetv
            End If
            ' The SDK's XML-serialized types emit a value-type field only when its matching
            ' Specified flag is True, so each date is paired with its flag.
            pOutPurchaseOrder.TxnDate = lTxnDate
            pOutPurchaseOrder.TxnDateSpecified = True

        End If

        Dim lPODueDate As Date
        If pDueDate <> "" Then

            ' lTxnDate is reused as scratch space for the due date. A parse failure is also
            ' appended to lblMsg_Text.
            If Not DateTime.TryParse(pDueDate, lTxnDate) Then
                pOutReason = "Invalid Due date " & pDueDate
                lblMsg_Text &= pOutReason
                GoTo get_out
            End If
            pOutPurchaseOrder.DueDate = lTxnDate
            pOutPurchaseOrder.DueDateSpecified = True
        End If

        Dim lTaxDetail As New TxnTaxDetail
        If pTaxAmt = 0 Then
        End If

        If Not String.IsNullOrEmpty(pPrivateNote) Then pOutPurchaseOrder.PrivateNote = pPrivateNote

        If Not String.IsNullOrEmpty(pVendorMemo) Then pOutPurchaseOrder.Memo = pVendorMemo

        If Not String.IsNullOrEmpty(pShipMethod) Then
            ' The ship method text is sent as both the reference name and its value.
            pOutPurchaseOrder.ShipMethodRef = New ReferenceType
            pOutPurchaseOrder.ShipMethodRef.name = pShipMethod
            pOutPurchaseOrder.ShipMethodRef.Value = pShipMethod
        End If


        WhereAt = "Do pOutPurchaseOrder Bill addr"

        WhereAt = "Do pOutPurchaseOrder Ship addr"
        ' The address is used only when the array holds some non-blank text. For example, {" ",
        ' ""} joins and trims to "", so no ShipAddr is set.
        If Not pShipAddrAR Is Nothing AndAlso pShipAddrAR.Count > 0 AndAlso Trim(Join(pShipAddrAR, "")) <> "" Then
            pOutPurchaseOrder.ShipAddr = DoCommonAddr(pShipAddrAR)
        End If

        Dim lDeptID As String = Nothing

        If Not String.IsNullOrEmpty(pDepartment) OrElse Not String.IsNullOrEmpty(pDepartmentID) Then

            ' A supplied department ID takes precedence. The name is looked up only when no ID was
            ' given.
            lDeptID = pDepartmentID
            If String.IsNullOrEmpty(lDeptID) Then 'go find..
                ' The name passes through EscapeQBOFld before it is placed in the query text, and
                ' MaxResults 1 keeps only the first match.
                lsel = Convert.ToString("SELECT * FROM Department WHERE Name = '") & EscapeQBOFld(pDepartment) & "' MaxResults 1"
                Dim lQueryService5 As QueryService(Of Department) = New QueryService(Of Department)(lTheContext)
                Try
                    ' If no department matches, FirstOrDefault yields Nothing and reading .Id
                    ' throws. The catch records the reason and the call returns False.
                    lDeptID = lQueryService5.ExecuteIdsQuery(lsel).FirstOrDefault().Id
                Catch ex As Exception
                    pOutReason = " Dept/loc query failed " & ex.Message()
                    GoTo get_out
                End Try
            End If
            ' DepartmentRef is set only when an ID was either supplied or found.
            If Not String.IsNullOrEmpty(lDeptID) Then
                pOutPurchaseOrder.DepartmentRef = New ReferenceType
                pOutPurchaseOrder.DepartmentRef.Value = lDeptID
            End If
        End If

        Dim theTermID As String = Nothing
        If Not String.IsNullOrEmpty(pTerms) OrElse Not String.IsNullOrEmpty(pTermsID) Then
            'SalesTermQuery
            theTermID = pTermsID
            If String.IsNullOrEmpty(theTermID) Then
            End If

            Dim lTerm As Term = Nothing
            ' A negative result means the term was not found. On success, TermNameAR at that index
            ' supplies the canonical name.
            lErrNum = GetTermNdx(pTerms, theTermID, False, True, lTerm, pOutReason)

            If lErrNum < 0 Then
                pOutReason = "Term not found " & pTerms
                GoTo get_out
            Else
                ' pTermsID is copied before the lTerm fallback below, so it holds the ID as it
                ' stood right after the lookup.
                pTermsID = theTermID
                pTerms = TermNameAR(lErrNum)
                WhereAt = "Terms Found"

                ' When the lookup returned a Term object but no ID string, the object's Id is used
                ' instead.
                If Not lTerm Is Nothing AndAlso theTermID = "" Then
                    theTermID = lTerm.Id
                End If
            End If

            If Not String.IsNullOrEmpty(theTermID) Then
                pOutPurchaseOrder.SalesTermRef = New ReferenceType
                pOutPurchaseOrder.SalesTermRef.Value = theTermID
            End If

        End If

        ' When the caller omits pPOStatus, this assigns the enum's zero value.
        pOutPurchaseOrder.POStatus = pPOStatus

        ' Without pDoLineTest the order is built but never sent, and True is returned.
        If Not pDoLineTest Then
            Return True
        End If

        Dim theFirstItem As Item

        Dim lQueryService3 As QueryService(Of Item) = New QueryService(Of Item)(lTheContext)
        lsel = "Select * From Item StartPosition 1 MaxResults 1"
        ' The line below uses the item named Test. When no such item exists, FirstOrDefault yields
        ' Nothing, which is caught next.
        lsel = "Select * From Item Where Name='Test'  MaxResults 1"
        theFirstItem = lQueryService3.ExecuteIdsQuery(lsel).FirstOrDefault()
        If theFirstItem Is Nothing Then
            pOutReason = " Test item not found"
            GoTo get_out
        End If
        lErrNum = 3

        Dim PodetailList As List(Of Line)
        Dim theLine As Line
        Dim linedetail As PurchaseOrderItemLineDetail
        Dim podcntr As Integer

        PodetailList = New List(Of Line)
        theLine = New Line
        linedetail = New PurchaseOrderItemLineDetail
        podcntr = 0

        ' The amounts agree with the detail below: Qty 4 at a unit price of 25 gives 4 × 25 = 100.
        theLine.Amount = 100
        theLine.AmountSpecified = True
        theLine.Description = "line 1"
        theLine.DetailType = CType(7, LineDetailTypeEnum)
        theLine.DetailTypeSpecified = True

        linedetail.Qty = 4
        linedetail.QtySpecified = True
        ' The line points at the Test item by both name and Id.
        linedetail.ItemRef = New ReferenceType With {.name = theFirstItem.Name,
        .Value = theFirstItem.Id}

        linedetail.AnyIntuitObject = 25D 'unitPrice
        linedetail.ItemElementName = CType(2, ItemChoiceType)
        ' Every test line carries the tax code reference value "TAX".
        linedetail.TaxCodeRef = New ReferenceType With {.Value = "TAX"}

        ' The item detail is attached to the line through AnyIntuitObject, and DetailType above
        ' tells the SDK which detail kind it holds.
        theLine.AnyIntuitObject = linedetail
        PodetailList.Add(theLine)

        ' The order is sent with exactly this one line.
        pOutPurchaseOrder.Line = PodetailList.ToArray()

        ' Call the SDK Proxy to invoke the operation with the given values
        Try
            ' Success means Add returned a non-Nothing object. A Nothing result gives False with
            ' its own reason.
            lRetv = Not (lTheDataService.Add(pOutPurchaseOrder) Is Nothing)
            If lRetv Then
                pOutReason = "pOutPurchaseOrder created OK "
            Else
                pOutReason = "pOutPurchaseOrder could not be created "
            End If
        Catch ex As Exception
            Dim lFDetail As String = ""
            ' The IdsException message is appended on a new line only when the inner exception is
            ' an IdsException that carries inner exceptions of its own.
            Dim lInErr As IdsException = TryCast(ex.InnerException, IdsException)
            If Not lInErr Is Nothing AndAlso Not lInErr.InnerExceptions Is Nothing AndAlso lInErr.InnerExceptions.Count > 0 Then lFDetail = vbCrLf & lInErr.Message
            pOutReason = Convert.ToString(" " & ex.Message()) & lFDetail
            Return lRetv
        End Try


' Every GoTo failure lands here with lRetv still False. The success path also falls through here,
' returning the Add result.
get_out:
        Return lRetv

    End Function


#End Region

End Class
