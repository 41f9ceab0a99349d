' Builds a QuickBooks Online RefundReceipt through the Intuit IPP V3 SDK from caller-supplied
' names or IDs. Accounts, classes, payment methods, departments and terms are resolved to
' reference IDs through lookup helpers and cached arrays before being attached. ByRef parameters
' return the built receipt, the failure reason and some resolved IDs (deposit account and payment
' method), so a later call can pass those IDs back in and skip the lookups. Unless pDoLineTest is
' set, the receipt is returned unsent; with it, one fixed sales line for an item named Test is
' added and the receipt is posted through DataService.Add. The query helpers map a tax code ID,
' tax rate ID or customer ID to a name or email by finding its index in one shared array and
' reading the parallel array at that index, loading tax codes on first use.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Web.HttpContext

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Core
Imports DevDefined.OAuth.Framework

Imports System.Web.UI
Imports System.IO.File
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports BRIRORO.CommonStubNew
Imports BRIRORO.CommonFuncts
Partial Public Class QBAPIV3Cl

    ' Class to access the QBO Data source - QB V3 API
    ' See test companies in QBV3 (https://developer.intuit.com/)

#Region "Globals"

#End Region


#Region "Add Funcs"


#Region "Refund Receipt"
    '**************************************************************************************************************************************************************************************************************************
    '  Refund Receipt
    '**************************************************************************************************************************************************************************************************************************
    Public Shared Function QBAPIRefundReceiptAddSub(ByRef pOutRefundReceipt As Intuit.Ipp.Data.RefundReceipt,
                                                ByVal pCustId As String,
                                                Optional ByVal pName As String = Nothing, Optional ByVal pTxnDate As String = "",
                                                Optional ByVal pDocNum As String = "",
                                                Optional ByVal pDoLineTest As Boolean = False,
                                                Optional ByVal pPrivateNote As String = "", Optional ByVal pCustomerMemo As String = "",
                                                Optional ByVal pBillAddrAR() As String = Nothing,
                                                Optional ByVal pShipAddrAR() As String = Nothing,
                                                Optional ByVal pClass As String = "", Optional ByVal pOutInClassID As String = "",
                                                Optional ByVal pDueDate As String = "",
                                                Optional ByVal pShipMethod As String = "",
                                                Optional ByVal pShipDate As String = "",
                                                Optional ByVal pPrintStatus As String = "", Optional ByVal pEmailStatus As String = "",
                                                Optional ByVal pAccntDepositTo As String = "",
                                                Optional ByRef pOutInAccntDepositToId As String = "",
                                                Optional ByVal pAutoDoc As Boolean = False,
                                                Optional ByVal pEmailAddr As String = "",
                                                Optional ByVal pUseEmailByDefault As Boolean = True,
                                                Optional ByVal pDepartment As String = "",
                                                Optional ByVal pDepartmentID As String = "",
                                                Optional ByVal pTerms As String = "",
                                                Optional ByVal pTermsID As String = "",
                                                Optional ByVal pTaxCode As String = "",
                                                Optional ByVal pTaxCodeID As String = "",
                                                Optional ByVal pTaxAmt As Decimal = 0D,
                                                Optional ByVal pDoTax As Boolean = True,
                                                Optional ByVal pDiscountCode As String = "",
                                                Optional ByVal pDiscountCodeID As String = "",
                                                Optional ByVal pDiscountAmt As String = "",
                                                Optional ByVal pApplyTaxAfterDiscount As Boolean = False,
                                                Optional ByVal pGlobalTaxCalculation As Intuit.Ipp.Data.GlobalTaxCalculationEnum = Intuit.Ipp.Data.GlobalTaxCalculationEnum.NotApplicable,
                                                Optional ByVal pPaymentMethod As String = "",
                                                Optional ByRef pOutInPaymentMethodId As String = "",
                                                Optional ByRef pOutReason As String = "") As Boolean
        '16. Refund Receipt 
        Dim vRet6 As Boolean = False
        Dim v As Integer = 0
        Dim vQueryStr As String = ""
        Dim vDate As DateTime

        Dim vDataService As Intuit.Ipp.DataService.DataService = Nothing
        Dim vContext As Intuit.Ipp.Core.ServiceContext = Nothing
        Dim vqsRealm As String = ""
        Dim vqsDataSource As String = ""
        Dim vqsToken As String = ""
        Dim vqsTokenSecret As String = ""
        Dim vAction As String = ""

        Dim vAccntNdx As Integer
        Dim vTaxLineDetail As Intuit.Ipp.Data.TxnTaxDetail
        Dim vItem As Intuit.Ipp.Data.Item
        Dim vLineOList As List(Of Intuit.Ipp.Data.Line)
        Dim vLine As Intuit.Ipp.Data.Line
        Dim vSalesItemLineDetail As Intuit.Ipp.Data.SalesItemLineDetail
        Dim vLineNdx As Integer

        Dim vQueryService As QueryService(Of Intuit.Ipp.Data.TaxCode)
        Dim vRefType As Intuit.Ipp.Data.ReferenceType
        fnDebug("QBAPI Refund Receipt Add Sub Entered ")
        ' Proceeds when a shared context already exists or the housekeeping call succeeds; either
        ' way vContext is then read from theContext, and a DataService is built from it unless
        ' housekeeping supplied one. If both fail, control falls to getout with False and the
        ' housekeeper's reason.
        If theContext IsNot Nothing OrElse QBAPIHouseKeeper(vqsRealm, vqsDataSource, vqsToken, vqsTokenSecret, vAction, vContext, vDataService, False, Nothing, pOutReason) Then
            vContext = theContext
            If vDataService Is Nothing Then vDataService = New Intuit.Ipp.DataService.DataService(vContext)
            vQueryService = New QueryService(Of TaxCode)(vContext)
            vRefType = New ReferenceType()
            ' The receipt object is created before any field is checked, so each failure after
            ' this point still hands the caller a partly filled receipt through pOutRefundReceipt.
            pOutRefundReceipt = New Intuit.Ipp.Data.RefundReceipt()
            pOutRefundReceipt.CustomerRef = New Intuit.Ipp.Data.ReferenceType
            pOutRefundReceipt.CustomerRef.Value = pCustId
            ' The document number is cut to the QBO field limit before QBSetVal stores it.
            QBSetVal(pOutRefundReceipt.DocNumber, QBTrunc(pDocNum, QBOFldMaxLen.DocNo))
            If aIsNotNil(pTxnDate) Then
                ' An unparsable TxnDate returns False at once, skipping the exit log at getout;
                ' the reason left behind is the second message.
                If Not DateTime.TryParse(pTxnDate, vDate) Then
                    pOutReason = "Invalid TxnDate " & pTxnDate
                    pOutReason = "Invalid date " & pTxnDate
                    Return vRet6
                Else
                    pOutRefundReceipt.TxnDate = vDate
                    pOutRefundReceipt.TxnDateSpecified = True
                End If
            End If

            ' With no ID, the deposit account is looked up by name; with an ID, it is looked up by
            ' ID and the name is replaced by the account's fully qualified name. Both calls pass
            ' the Bank account type. A negative index aborts with a reason that keeps the helper's
            ' own text appended.
            If pAccntDepositTo <> "" OrElse pOutInAccntDepositToId <> "" Then
                If pOutInAccntDepositToId = "" Then

                    vAccntNdx = GetAccountNdx(pAccntDepositTo, False, "", True, "", CType(-3, Intuit.Ipp.Data.AccountTypeEnum), False, Intuit.Ipp.Data.AccountTypeEnum.Bank, True, pOutInAccntDepositToId, "", Nothing, "true", False, False, False, False, False, pOutReason)
                    If vAccntNdx >= 0 Then
                        ' A name match jumps into the ID branch's gota label, so both paths share
                        ' the AccountRet fill below.
                        GoTo gota
                    Else
                        pOutReason = "BillPayment line AccntDepositTo not found " & pAccntDepositTo & " " & pOutReason
                        GoTo getout
                    End If
                Else
                    vAccntNdx = GetAccountNdx("", False, pOutInAccntDepositToId, True, "", CType(-3, Intuit.Ipp.Data.AccountTypeEnum), False, Intuit.Ipp.Data.AccountTypeEnum.Bank, True, "", "", AccountRet, "true", False, False, False, False, False, pOutReason)
                    If vAccntNdx < 0 Then
                        pOutReason = "BillPayment line AccntDepositTo not found from ID " & pAccntDepositTo & " " & pOutReason
                        GoTo getout
                    Else
                        pAccntDepositTo = AccountRet.FullyQualifiedName
                    End If
gota:
                    ' AccountCollection is read 1-based: index 0 from GetAccountNdx maps to
                    ' Item(1), and an index beyond Count leaves AccountRet Nothing.
                    If AccountRet Is Nothing Then
                        If vAccntNdx + 1 <= AccountCollection.Count Then
                            AccountRet = DirectCast(AccountCollection.Item(vAccntNdx + 1), Intuit.Ipp.Data.Account)
                        End If
                    End If

                End If

            End If
            ' This is set whether or not an account was given, so with neither name nor ID the
            ' reference carries an empty name and Value.
            pOutRefundReceipt.DepositToAccountRef = New Intuit.Ipp.Data.ReferenceType With {
                                            .name = pAccntDepositTo, .Value = pOutInAccntDepositToId}


            ' The SDK's XML serialiser writes value-type fields only when their Specified flag is
            ' True, so the default NotApplicable leaves the field off the request.
            If pGlobalTaxCalculation <> Intuit.Ipp.Data.GlobalTaxCalculationEnum.NotApplicable Then
                pOutRefundReceipt.GlobalTaxCalculation = pGlobalTaxCalculation
                pOutRefundReceipt.GlobalTaxCalculationSpecified = True
            End If


            vTaxLineDetail = New Intuit.Ipp.Data.TxnTaxDetail()
            ' Tax detail is requested when an amount is given or pDoTax is on, which is the
            ' default. A Nothing result stops the build only if pOutReason already holds text
            ' containing "not found" in any case; otherwise the receipt goes on without
            ' TxnTaxDetail. pTaxAmt itself is not copied onto the receipt.
            If pTaxAmt <> 0 OrElse pDoTax Then
                vTaxLineDetail = QBAPITaxLineAdd(pTaxCode, pTaxCodeID, "", "", False)
                If vTaxLineDetail IsNot Nothing Then
                    pOutRefundReceipt.TxnTaxDetail = vTaxLineDetail
                ElseIf pOutReason <> "" AndAlso pOutReason.ToLower.Contains("not found") Then
                    GoTo getout
                End If
            End If
            If Not String.IsNullOrEmpty(pPrivateNote) Then pOutRefundReceipt.PrivateNote = pPrivateNote
            If Not String.IsNullOrEmpty(pCustomerMemo) Then pOutRefundReceipt.CustomerMemo = New Intuit.Ipp.Data.MemoRef With {.Value = pCustomerMemo}
            'CD segs (dept, Class, Opt Fields)

            If pClass <> "" OrElse pOutInClassID <> "" Then
                ' The class ID comes first from the cached class arrays via GetClassNdx, then from
                ' a live class query taking the first hit. pOutInClassID is ByVal, so the resolved
                ' ID is not returned to the caller.
                If pOutInClassID = "" Then
                    v = GetClassNdx(pClass, "", True, pOutReason)
                    If v > -1 Then
                        pOutInClassID = ClassIDAR(v)
                    Else
                        Dim vclass = QBAPIClassQuerySub(pClass, Nothing, Nothing, "", Nothing, Nothing, Nothing, False, pOutReason)
                        If vclass IsNot Nothing AndAlso vclass.Count > 0 Then
                            pOutInClassID = vclass(0).Id
                        Else
                            pOutReason = "Class not found " & pClass & " " & pOutReason
                            GoTo getout
                        End If
                    End If
                End If

                pOutRefundReceipt.ClassRef = New Intuit.Ipp.Data.ReferenceType
                If pClass <> "" Then pOutRefundReceipt.ClassRef.name = pClass
                pOutRefundReceipt.ClassRef.Value = pOutInClassID
            End If


            If pPaymentMethod <> "" OrElse pOutInPaymentMethodId <> "" Then
                If pOutInPaymentMethodId = "" Then
                    ' The payment method is resolved by name, and the first result's Id is used
                    ' and written back through pOutInPaymentMethodId. Only Value is set on the
                    ' reference, not the name.
                    Dim vTerm = QBAPIPaymentMethodQuerySub(pPaymentMethod, Nothing, pOutInPaymentMethodId, pOutReason)
                    If aIsNothingOrEmpty(vTerm) Then
                        pOutReason = "Payment method not found " & pPaymentMethod
                        GoTo getout
                    End If
                    pOutInPaymentMethodId = vTerm(0).Id
                End If
                pOutRefundReceipt.PaymentMethodRef = New Intuit.Ipp.Data.ReferenceType With {.Value = pOutInPaymentMethodId}

            End If

            ' The ship date is tested with aIsNotNil while the due date below checks for an empty
            ' string. Both abort to getout on a parse failure, and only the due date error is also
            ' appended to the shared lblMsg_Text.
            If aIsNotNil(pShipDate) Then
                If Not DateTime.TryParse(pShipDate, vDate) Then
                    pOutReason = "Invalid Ship Date " & pShipDate
                    pOutReason = "Invalid ShipDate " & pShipDate
                    GoTo getout
                Else
                    pOutRefundReceipt.ShipDate = vDate
                    pOutRefundReceipt.ShipDateSpecified = True
                End If
            End If
            If pDueDate <> "" Then
                If Not DateTime.TryParse(pDueDate, vDate) Then
                    pOutReason = "Invalid Due date " & pDueDate
                    CommonStubNew.lblMsg_Text &= pOutReason
                    GoTo getout
                Else
                    pOutRefundReceipt.DueDate = vDate
                    pOutRefundReceipt.DueDateSpecified = True
                End If
            End If


            ' Address
            CommonStubNew.WhereAt = "Do pOutRefundReceipt Bill addr"
            ' Each address is built by DoCommonAddr only when its array is passed.
            If pBillAddrAR IsNot Nothing Then pOutRefundReceipt.BillAddr = DoCommonAddr(pBillAddrAR)

            CommonStubNew.WhereAt = "Do pOutRefundReceipt Ship addr"
            If pShipAddrAR IsNot Nothing Then pOutRefundReceipt.ShipAddr = DoCommonAddr(pShipAddrAR)


            Dim vDeptIdr As String = Nothing
            If Not String.IsNullOrEmpty(pDepartment) OrElse Not String.IsNullOrEmpty(pDepartmentID) Then

                vDeptIdr = pDepartmentID
                If String.IsNullOrEmpty(vDeptIdr) Then
                    ' The name is escaped with EscapeQBOFld and the query is limited to one row.
                    ' If no department matches, FirstOrDefault returns Nothing and reading .Id
                    ' throws; the catch records the reason, but the build continues without
                    ' DepartmentRef.
                    vQueryStr = Convert.ToString("SELECT * FROM Department WHERE Name = '") & (EscapeQBOFld(pDepartment) & "' MaxResults 1")
                    Dim vQueryService1 As New QueryService(Of Intuit.Ipp.Data.Department)(vContext)
                    Try
                        vDeptIdr = vQueryService1.ExecuteIdsQuery(vQueryStr).FirstOrDefault.Id
                    Catch ex As Exception
                        pOutReason = " Dept/loc query failed " & ex.Message
                    End Try

                End If

                If Not String.IsNullOrEmpty(vDeptIdr) Then
                    pOutRefundReceipt.DepartmentRef = New Intuit.Ipp.Data.ReferenceType
                    pOutRefundReceipt.DepartmentRef.Value = vDeptIdr
                End If
            End If

            Dim vTermIdr As String = Nothing
            If Not String.IsNullOrEmpty(pTerms) OrElse Not String.IsNullOrEmpty(pTermsID) Then
                vTermIdr = pTermsID
                Dim vTerm As Intuit.Ipp.Data.Term = Nothing
                ' GetTermNdx resolves by name or ID and may hand back the Term object, and a
                ' negative index aborts. The name is then replaced by the cached TermNameAR entry,
                ' and an ID that is still empty is taken from the returned Term. pTerms and
                ' pTermsID are ByVal, so these updates stay local.
                v = GetTermNdx(pTerms, vTermIdr, False, True, vTerm, pOutReason)
                If v < 0 Then
                    pOutReason = "Term not found " & pTerms
                    GoTo getout
                End If
                pTermsID = vTermIdr
                pTerms = TermNameAR(v)
                CommonStubNew.WhereAt = "Terms Found"
                If vTerm IsNot Nothing AndAlso vTermIdr = "" Then vTermIdr = vTerm.Id
                If Not String.IsNullOrEmpty(vTermIdr) Then
                    pOutRefundReceipt.SalesTermRef = New Intuit.Ipp.Data.ReferenceType()
                    pOutRefundReceipt.SalesTermRef.Value = vTermIdr
                    If pTerms <> "" Then
                        pOutRefundReceipt.SalesTermRef.name = pTerms
                    End If
                End If
            End If

            ' Without the line test, the receipt is returned unsaved with True; pOutReason may
            ' still carry a department lookup message.
            If Not pDoLineTest Then
                vRet6 = True
                Return vRet6
            End If

            Dim vItemQuery As New QueryService(Of Intuit.Ipp.Data.Item)(vContext)
            vQueryStr = "Select * From Item StartPosition 1 MaxResults 1"
            vQueryStr = "Select * From Item Where Name='Test'  MaxResults 1"
            ' The line test needs an item named exactly Test; without one it exits with False.
            vItem = vItemQuery.ExecuteIdsQuery(vQueryStr).FirstOrDefault()
            If vItem Is Nothing Then
                pOutReason = "Test item not found"
                GoTo getout
            End If

            v = 3
            vLineOList = New List(Of Intuit.Ipp.Data.Line)()
            vLine = New Intuit.Ipp.Data.Line()
            vSalesItemLineDetail = New Intuit.Ipp.Data.SalesItemLineDetail()
            vLineNdx = 0
            ' Amount must equal Qty times UnitPrice, here 4 × 25 = 100.
            vLine.Amount = 100
            vLine.AmountSpecified = True
            vLine.Description = "line 1"
            vLine.DetailType = Intuit.Ipp.Data.LineDetailTypeEnum.SalesItemLineDetail
            vLine.DetailTypeSpecified = True
            vSalesItemLineDetail.Qty = 4
            vSalesItemLineDetail.QtySpecified = True
            vSalesItemLineDetail.ItemRef = New Intuit.Ipp.Data.ReferenceType With {.name = vItem.Name, .Value = vItem.Id}
            ' UnitPrice is set through the SDK's choice field: the value goes in AnyIntuitObject
            ' and ItemElementName says which element it is.
            vSalesItemLineDetail.AnyIntuitObject = 25D
            vSalesItemLineDetail.ItemElementName = Intuit.Ipp.Data.ItemChoiceType.UnitPrice
            vSalesItemLineDetail.TaxCodeRef = New Intuit.Ipp.Data.ReferenceType() With {.Value = "TAX"}
            ' The line's detail object is also carried in AnyIntuitObject and is matched to it by
            ' DetailType.
            vLine.AnyIntuitObject = vSalesItemLineDetail
            vLineOList.Add(vLine)
            pOutRefundReceipt.Line = vLineOList.ToArray()

            Try
                ' Success means Add returned a non-Nothing entity. That returned entity is
                ' discarded, and pOutRefundReceipt remains the object as built here.
                vRet6 = (vDataService.Add(pOutRefundReceipt) IsNot Nothing)
                If vRet6 Then
                    pOutReason = "pOutRefundReceipt created OK "

                Else
                    pOutReason = "pOutRefundReceipt could not be created "
                End If
            Catch ex As Exception
                Dim vSubReason As String = ""
                ' When the inner exception is an IdsException carrying inner exceptions, its
                ' message is added on a new line. This catch returns without going through the
                ' getout log.
                Dim idsEx As IdsException = TryCast(ex.InnerException, IdsException)
                If idsEx IsNot Nothing AndAlso idsEx.InnerExceptions IsNot Nothing AndAlso idsEx.InnerExceptions.Count > 0 Then
                    vSubReason = vbCrLf & idsEx.Message
                End If

                pOutReason = Convert.ToString(" " & ex.Message) & vSubReason
                Return vRet6
            End Try
        End If

' Common exit for the aborts that jump here and for a context that could not be obtained; it logs
' the result and the reason.
getout:

        fnDebug("QBAPI Refund Receipt Add Sub Exit " & vRet6 & " " & pOutReason)
        Return vRet6

    End Function
#End Region
#End Region


#Region "Query Funcs"

    ''' <summary>
    ''' Returns the tax code name for an ID, or an empty string. pOutNdx starts at -5, so a caller
    ''' can tell "never searched" (empty ID or failed load) from -1, which means not found.
    ''' </summary>
    Public Function GetTaxCodeNameFromId(ByVal pId As String, Optional ByRef pOutNdx As Integer = -4, Optional ByRef pOutReason As String = "") As String
        Dim vRetAns As String = ""
        pOutReason = ""
        pOutNdx = -5
        If pId = "" Then
            pOutReason = "No Name"

        Else
            If TaxCodeAR Is Nothing Then
                ' The tax code arrays are loaded on first use. The query's result is kept in the
                ' shared CommonStubNew.V, and an empty result ends the lookup.
                CommonStubNew.V = QBAPITaxCodeQuerySub("", Nothing, pOutReason)
                If aIsNothingOrEmpty(CommonStubNew.V) Then GoTo getExit
            End If

            ' TaxCodeIDAR and TaxCodeAR share indexes. Array.IndexOf matches exactly and
            ' case-sensitively, so an ID differing only in case gives -1 and an empty answer with
            ' no reason.
            pOutNdx = Array.IndexOf(TaxCodeIDAR, pId)
            If pOutNdx > -1 Then
                vRetAns = TaxCodeAR(pOutNdx)
            End If
        End If

getExit:
        fnDebug("Get Tax Code Name From Id " & vRetAns & " " & pOutReason & " Name=" & pId & " ndx=" & pOutNdx)
        Return vRetAns

    End Function
    ''' <summary>
    ''' Follows the same pattern as the tax code lookup, except that an empty ID is searched like
    ''' any other.
    ''' </summary>
    Public Function GetTaxRateNameFromId(ByVal pId As String, Optional ByRef pOutNdx As Integer = -4, Optional ByRef pOutReason As String = "") As String
        Dim vRetAns As String = ""
        pOutReason = ""
        pOutNdx = -5
        If TaxRateNmAR Is Nothing Then
            CommonStubNew.V = QBAPITaxCodeQuerySub("", Nothing, pOutReason)
            ' TaxRateNmAR is rechecked after loading, so the lookup exits with an empty answer if
            ' the tax code query left it unset.
            If aIsNothingOrEmpty(CommonStubNew.V) OrElse TaxRateNmAR Is Nothing Then GoTo getExit
        End If

        ' TaxRateIdAR and TaxRateNmAR share indexes.
        pOutNdx = Array.IndexOf(TaxRateIdAR, pId)
        If pOutNdx > -1 Then
            vRetAns = TaxRateNmAR(pOutNdx)
        End If

getExit:
        fnDebug("Get Tax Rate Name From Id " & vRetAns & " " & pOutReason & " Name=" & pId & " ndx=" & pOutNdx)
        Return vRetAns

    End Function

    ''' <summary>
    ''' Returns the email stored for a customer ID, or an empty string with a reason.
    ''' </summary>
    Public Shared Function GetEmailFromCustomerId(ByVal pId As String, Optional ByRef pOutReason As String = "") As String

        ' Note ret as "" if fails
        Dim i As Integer
        Dim vCustEmailAdr As String = ""

        If pId = "" Then pOutReason = "Bad ID " & pId : GoTo getOut

        Const vNDxNotFound = -333
        Dim v As Integer = vNDxNotFound
        ' Array.IndexOf compares exactly, while the loop's = honours Option Compare Text and
        ' ignores case. An exact hit starts the loop at that index and matches at once. A miss
        ' (-1) starts it at 0, so a case-only difference, such as "abc" against a stored "ABC", is
        ' still found. Empty entries are skipped.
        i = Array.IndexOf(CustomerIDAR, pId)
        If i < 0 Then i = 0
        For i = i To CustomerIDAR.Length - 1
            If CustomerIDAR(i) <> "" AndAlso pId = CustomerIDAR(i) Then
                v = i
                Exit For
            End If
        Next

        ' v stays at the -333 sentinel when no entry matches. CustomerEmailAR is read at the same
        ' index as CustomerIDAR.
        If v > -1 Then
            vCustEmailAdr = CustomerEmailAR(v)
        Else
            pOutReason = "ID " & pId & " not found ret=" & v
        End If

getOut:
        ' Logging only on an empty email or a set reason keeps successful lookups out of the debug
        ' log.
        If vCustEmailAdr = "" OrElse pOutReason <> "" Then fnDebug("Get Email From Customer Id Exit " & vCustEmailAdr & " " & pOutReason)
        Return vCustEmailAdr

    End Function

#End Region

End Class
