' Builds a QuickBooks Online VendorCredit from optional caller values and, when asked, saves it
' with one fixed test line. Shared state comes first: if theContext is not set, QBAPIHouseKeeper
' runs once, and the function then uses the shared theContext and TheDataService. The AP account,
' vendor and department are turned into ids by name lookups when no id is given, and the first
' match is used. Tax detail, notes and the department are attached next. Failures are reported
' through pOutReason and a False return, and every exit that uses GoTo ends at LocSub.
Option Compare Text

Imports Intuit.Ipp.DataService
Imports BRIRORO.CommonStubNew
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports TaxService = Intuit.Ipp.GlobalTaxService
Imports System.Web
Imports System.Security.Cryptography
Imports System.Collections.Generic

Partial Public Class QBAPIV3Cl

#Region "Public Shared Variables"
    '------------------------------------------------------------------------------
    '------------------------------------------------------------------------------
    '------------------------------------------------------------------------------
    '------------------------------------------------------------------------------
#End Region

    
#Region "Vendor Credit"
    '------------------------------------------------------------------------------
    Public Shared Function QBAPIVendorCreditAddSub(ByRef pVendorCredit As Intuit.Ipp.Data.VendorCredit,
                                               Optional pVendorId As String = Nothing,
                                               Optional pVendor As String = Nothing,
                                               Optional pTxnDate As String = Nothing,
                                               Optional pDocNum As String = Nothing,
                                               Optional pShipDate As String = Nothing,
                                               Optional pDoLineTest As Boolean = False,
                                               Optional pPrivateNote As String = Nothing,
                                               Optional pVendorMemo As String = Nothing,
                                               Optional pVendorCreditAddrAR() As String = Nothing,
                                               Optional pShipAddrAR() As String = Nothing,
                                               Optional pClass As String = Nothing,
                                               Optional pClassID As String = Nothing,
                                               Optional pDueDate As String = Nothing,
                                               Optional pShipMethod As String = Nothing,
                                               Optional pShipMethodID As String = Nothing,
                                               Optional pPrintStatus As String = Nothing,
                                               Optional pEmailStatus As String = Nothing,
                                               Optional pAccntAccPay As String = Nothing,
                                               Optional pAccntAccPayId As String = Nothing,
                                               Optional pAutoDoc As Boolean = False,
                                               Optional pEmailAddr As String = Nothing,
                                               Optional pUseEmailByDefault As Boolean = True,
                                               Optional pDepartment As String = Nothing,
                                               Optional pDepartmentID As String = Nothing,
                                               Optional pTerms As String = Nothing,
                                               Optional pTermsID As String = Nothing,
                                               Optional pTaxCode As String = Nothing,
                                               Optional pTaxCodeID As String = Nothing,
                                               Optional pTaxAmt As Decimal = 0,
                                               Optional pDoTax As Boolean = True,
                                               Optional pDiscountCode As String = Nothing,
                                               Optional pDiscountCodeID As String = Nothing,
                                               Optional pDiscountAmt As String = Nothing,
                                               Optional pCust As String = Nothing,
                                               Optional pCustId As String = Nothing,
                                               Optional pApplyTaxAfterDiscount As Boolean = False,
                                               Optional ByRef pOutReason As String = "") As Boolean

        ' rVal becomes True only at the no-line-test exit or after a successful Add, so every
        ' earlier GoTo LocSub returns False.
        Dim rVal As Boolean = False
        Dim sSQL As String = ""

        Dim localVendorCreditService As DataService = Nothing
        Dim localContext As ServiceContext = Nothing

        ' The lookup result goes into this copy, and pVendorId itself is not reassigned.
        Dim InVendorId As String = pVendorId

        Dim RetErr As String = ""
        Dim RetVal As String = ""
        Dim RefId As String = ""

        Dim TheEntity As String = ""

        Dim realmId As String = ""

        '------------------------------------------------------------------------------
        pOutReason = ""

        'Do Housekeeping Once Only
        If theContext Is Nothing Then
            ' The local context and service passed here are replaced just below by the shared
            ' values, so later code depends on theContext and TheDataService being set.
            If Not QBAPIHouseKeeper(RetErr, RetVal, RefId, TheEntity, realmId, localContext, localVendorCreditService, False, Nothing, pOutReason) Then
                Return rVal
            End If
        End If
        '------------------------------------------------------------------------------

        '=====
        localContext = theContext
        ' The same service instance used for every call sends the Add at the end.
        localVendorCreditService = TheDataService
        '=====

        Dim qbQuery As QueryService(Of Intuit.Ipp.Data.TaxCode) = New QueryService(Of Intuit.Ipp.Data.TaxCode)(localContext)

        ' Whatever object the caller passed in is dropped. Because the parameter is ByRef, the
        ' caller receives this new object, even partly filled when the function stops early.
        pVendorCredit = New Intuit.Ipp.Data.VendorCredit


        '================
        'Do Vedor Credit APAcc
        '================
        If pAccntAccPay <> "" OrElse pAccntAccPayId <> "" Then
            ' A name lookup runs only when no Id is passed, and it takes the first account found.
            ' A given Id is used as it is.
            If pAccntAccPayId = "" Then
                ' The lookup searches by account name, and the reference below takes the first
                ' hit's Id.
                Dim tmpAccntAccPayAR As List(Of Intuit.Ipp.Data.Account) = QBAPIAccountQuerySub("", pAccntAccPay, Nothing, Nothing, Nothing, Nothing, Nothing, "", "", False, True, Nothing, "true", pOutReason)
                If aIsNothingOrEmpty(tmpAccntAccPayAR, "") Then
                    pOutReason = "VendorCredit AP account not found " & pAccntAccPay
                    GoTo LocSub
                Else
                    pAccntAccPayId = tmpAccntAccPayAR(0).Id
                    pVendorCredit.APAccountRef = New ReferenceType
                    pVendorCredit.APAccountRef.Value = pAccntAccPayId
                    ' Both the name and the Id are set on this reference, while the Id-only branch
                    ' below sets only Value.
                    QBSetVal(pVendorCredit.APAccountRef.name, pAccntAccPay, False, False, False, True, False, -4, "")
                End If
            End If
            ' This is reached with no reference yet only when the caller gave an Id, so the Id is
            ' used unchecked.
            If pVendorCredit.APAccountRef Is Nothing Then
                pVendorCredit.APAccountRef = New ReferenceType With {.Value = pAccntAccPayId}
            End If
        End If
        '================
        'Do Vendor 
        '================
        Try
            ' Either a vendor name or an id is required, and this exit returns False directly
            ' rather than through LocSub.
            If String.IsNullOrEmpty(pVendor) AndAlso String.IsNullOrEmpty(pVendorId) Then
                pOutReason = " PO Vendor is missing"
                Return False
            End If

            If String.IsNullOrEmpty(InVendorId) Then
                ' The first vendor matching the name supplies the Id, and any further matches are
                ' ignored.
                Dim varVendorAR As List(Of Intuit.Ipp.Data.Vendor) = QBAPIVendorQuerySub(pVendor, Nothing, "", "", "", "", "", "", Nothing, "")
                If varVendorAR Is Nothing OrElse varVendorAR.Count < 1 Then
                    pOutReason = Convert.ToString(" Vendor not found in QuickBooks ") & pVendor
                    Return False
                Else
                    InVendorId = varVendorAR(0).Id
                End If
            End If
        Catch ex As Exception
            ' The catch covers exceptions from the vendor query. The inner IdsException message is
            ' added only when that exception carries inner exceptions.
            pOutReason = "AB API Vendor Credit Add Sub Err=" & ex.Message & vbCrLf
            Dim iex As IdsException = TryCast(ex.InnerException, IdsException)
            If iex IsNot Nothing Then
                If iex.InnerExceptions IsNot Nothing AndAlso iex.InnerExceptions.Count > 0 Then
                    pOutReason = pOutReason & vbCrLf & iex.Message
                End If
            End If
            Return False
        End Try
        '================
        pVendorCredit.VendorRef = New ReferenceType()
        pVendorCredit.VendorRef.Value = InVendorId
        '================
        If pDocNum <> "" Then pVendorCredit.DocNumber = QBTrunc(pDocNum, QBOFldMaxLen.DocNo, False, "")  'QB TXN_NUM 21 char 
        '================
        If pTxnDate <> "" Then
            ' IsDate is checked first so that Date.Parse below gets only text it can read. Both
            ' use the current culture.
            If Not (IsDate(pTxnDate)) Then
                pOutReason = "Invalid VendorCredit txndate " & pTxnDate
                GoTo LocSub
            End If
            pVendorCredit.TxnDate = Date.Parse(pTxnDate)
            pVendorCredit.TxnDateSpecified = True
        End If

        ''=====================
        'Do Tax 
        '======================
        Dim bdTxnTaxDcl As Intuit.Ipp.Data.TxnTaxDetail = New Intuit.Ipp.Data.TxnTaxDetail
        'Do Tax detail
        If pTaxAmt <> 0 OrElse pDoTax Then
            ' Because pDoTax defaults to True, a tax detail is tried on every default call.
            ' pTaxAmt only decides whether this block runs and is not written into the detail.
            bdTxnTaxDcl = QBAPITaxLineAdd(pTaxCode, pTaxCodeID, "", "", False, "")
            If bdTxnTaxDcl IsNot Nothing Then
                pVendorCredit.TxnTaxDetail = bdTxnTaxDcl
            ElseIf pOutReason <> "" AndAlso pOutReason.ToLower.Contains("not found") Then
                GoTo LocSub
            End If
        End If


        '=================
        'Note
        '=================
        If Not String.IsNullOrEmpty(pPrivateNote) Then
            pVendorCredit.PrivateNote = pPrivateNote
        End If
        '=================
        If Not String.IsNullOrEmpty(pVendorMemo) Then
            pVendorCredit.Memo = pVendorMemo
        End If

        ''=======================================================================
        '   VendorCredit pVendorCredit pVendorCredit Address
        WhereAt = "Do pVendorCredit pVendorCredit addr"
        '=========

        WhereAt = "Do pVendorCredit Ship addr"
        '=================


        '=================
        'Dept May be locations if Locs are turned on 
        '=================
        Dim tmpDepartmentID As String = Nothing
        If Not String.IsNullOrEmpty(pDepartment) OrElse Not String.IsNullOrEmpty(pDepartmentID) Then
            ' A given department Id is used as it is, with no lookup.
            tmpDepartmentID = pDepartmentID

            If String.IsNullOrEmpty(tmpDepartmentID) Then
                'Dept not found by Id, try by name
                Dim tmpDepartmentAr As List(Of Department) = QBAPIDepartmentQuerySub(pDepartment, Nothing, "", "", Nothing, "")
                ' The helper query only confirms that the name exists, and the Id comes from the
                ' separate query below.
                If tmpDepartmentAr Is Nothing OrElse tmpDepartmentAr.Count < 1 Then
                    pOutReason = "Department/Location not found " & pDepartment
                    Return False
                Else
                    ' The name is escaped with EscapeQBOFld because it sits inside a quoted
                    ' literal in the query text.
                    sSQL = Convert.ToString("SELECT * FROM Department WHERE Name = '") & EscapeQBOFld(pDepartment) & "' MaxResults 1"
                    Dim qbQueryDepartment As QueryService(Of Department) = New QueryService(Of Department)(localContext)
                    Try
                        ' If no row comes back, FirstOrDefault gives Nothing and reading .Id
                        ' throws. The catch records the reason but does not stop, so the credit
                        ' continues without a DepartmentRef.
                        tmpDepartmentID = qbQueryDepartment.ExecuteIdsQuery(sSQL).FirstOrDefault.Id
                    Catch ex As Exception
                        pOutReason = " Dept/loc query failed " & ex.Message
                    End Try
                End If
            End If

            ' The reference is set only when an Id was resolved, so a failed query leaves
            ' DepartmentRef unset.
            If Not String.IsNullOrEmpty(tmpDepartmentID) Then
                pVendorCredit.DepartmentRef = New ReferenceType
                pVendorCredit.DepartmentRef.Value = tmpDepartmentID
            End If
        End If
        '================

        If pDoLineTest = False Then
            ' Without the line test, the built credit is returned through pVendorCredit as True
            ' and is never sent to the service.
            rVal = True
            GoTo LocSub
        End If

        Dim qbQueryItem As QueryService(Of Intuit.Ipp.Data.Item) = New QueryService(Of Intuit.Ipp.Data.Item)(localContext)

        sSQL = "Select * From Item StartPosition 1 MaxResults 1"
        ' This assignment replaces the previous one, so only the query by the name Test is run.
        sSQL = "Select * From Item Where Name='Test'  MaxResults 1"
        ' An item named Test must exist; without it the test line is not built and False is
        ' returned.
        Dim qbItemOut As Intuit.Ipp.Data.Item = qbQueryItem.ExecuteIdsQuery(sSQL).FirstOrDefault
        If qbItemOut Is Nothing Then
            pOutReason = "Test item not found"
            GoTo LocSub
        End If

        ' tmpLineCnt is never read after it is set.
        Dim tmpLines As New List(Of Intuit.Ipp.Data.Line)
        Dim tmpLine As New Intuit.Ipp.Data.Line
        Dim tmpLineItem As New Intuit.Ipp.Data.ItemBasedExpenseLineDetail
        Dim tmpLineCnt As Integer = 0 'Initialize var 

        ' The amount matches quantity times unit price: 4 × 25 = 100.
        tmpLine.Amount = 100
        tmpLine.AmountSpecified = True
        tmpLine.Description = "line 1"
        tmpLine.DetailType = LineDetailTypeEnum.ItemBasedExpenseLineDetail
        tmpLine.DetailTypeSpecified = True

        tmpLineItem.Qty = 4
        tmpLineItem.QtySpecified = True

        tmpLineItem.ItemRef = New ReferenceType
        tmpLineItem.ItemRef.name = qbItemOut.Name
        tmpLineItem.ItemRef.Value = qbItemOut.Id

        ' UnitPrice is set through the SDK's choice pattern, where AnyIntuitObject holds the value
        ' and ItemElementName says which field it is.
        tmpLineItem.AnyIntuitObject = 25D
        tmpLineItem.ItemElementName = ItemChoiceType.UnitPrice

        tmpLineItem.TaxCodeRef = New ReferenceType()
        ' The line's tax code is the fixed reference value "TAX" and is not taken from the
        ' pTaxCode arguments.
        tmpLineItem.TaxCodeRef.Value = "TAX"

        tmpLine.AnyIntuitObject = tmpLineItem

        tmpLines.Add(tmpLine)

        ' The credit carries only this single test line.
        pVendorCredit.Line = tmpLines.ToArray

        Try
            ' Any non-Nothing result from Add counts as success. That returned entity is not kept,
            ' so pVendorCredit stays the locally built object.
            rVal = (localVendorCreditService.Add(pVendorCredit) IsNot Nothing)
            If rVal Then
                WhereAt = "VendorCredit created OK "
            Else
                ' Any earlier text in pOutReason, such as a department query failure, is kept
                ' after this prefix.
                pOutReason = "VendorCredit could not be created " & pOutReason
            End If
        Catch ex As Exception
            ' RetErr is reused here to hold only the inner IdsException message, when there is
            ' one.
            RetErr = ""
            Dim iex As IdsException = TryCast(ex.InnerException, IdsException)
            If iex IsNot Nothing Then
                If iex.InnerExceptions IsNot Nothing AndAlso iex.InnerExceptions.Count > 0 Then
                    RetErr = vbCrLf & iex.Message
                End If
            End If
            pOutReason = Convert.ToString(" " & ex.Message) & RetErr
            ' rVal is still False here, because the Add threw before rVal could be set.
            Return rVal
        End Try
        '=================
LocSub:

        ' All GoTo exits land here and return rVal unchanged.
        Return rVal
    End Function
    '------------------------------------------------------------------------------
#End Region

End Class
