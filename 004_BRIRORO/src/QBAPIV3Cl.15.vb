' Builds and sends QuickBooks Online credit memos through the Intuit IPP data service, with text
' comparisons made case-insensitive by Option Compare Text. The add function turns customer, tax,
' class, department and terms inputs into references and fills a new CreditMemo handed back by
' reference. It posts that memo, with one fixed test line, only when asked; otherwise the caller
' receives the unsaved object. The modify function sends a sparse update that links an existing
' credit memo to another transaction. Both functions report their outcome through the ByRef
' pOutReason string.
Option Compare Text
Imports System.Diagnostics.Process
Imports System.Reflection
Imports DevDefined.OAuth
Imports DevDefined.OAuth.Framework
Imports System.Web
Imports System.Data.OleDb

Imports System.Security
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Utility
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Diagnostics
Imports Intuit.Ipp.Exception
Imports DevDefined.OAuth.Consumer
Partial Public Class QBAPIV3Cl


    ''' <summary>
    ''' Returns True either when the memo is posted or when pDoLineTest is False, in which case
    ''' nothing is sent. Lookup failures for terms, the tax code or the test item leave through the
    ''' jump label with False. Department and class lookup misses only drop that reference.
    ''' </summary>
    Public Shared Function QBAPICreditMemoAddSub(
    ByRef creditMemo As CreditMemo,
    ByVal pCustId As String,
    Optional ByVal pName As String = Nothing,
    Optional ByVal pTxnDate As String = Nothing,
    Optional ByVal pDocNum As String = Nothing,
    Optional ByVal pDoLineTest As Boolean = False,
    Optional ByVal pPrivateNote As String = Nothing,
    Optional ByVal pCustomerMemo As String = Nothing,
    Optional ByVal pBillAddrAR() As String = Nothing,
    Optional ByVal pShipAddrAR() As String = Nothing,
    Optional ByVal pClass As String = Nothing,
    Optional ByVal pClassId As String = Nothing,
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
    Optional ByRef pOutReason As String = ""
) As Boolean
        ' The locals from here down are shared by every step, and the jump label's exit logging
        ' reads rc and qstr.
        Dim result As Boolean
        Dim lDate As DateTime
        Dim qstr As String = ""
        Dim rc As Boolean = False
        Dim myds As DataService = Nothing
        Dim lContext As ServiceContext = Nothing
        Dim lStatus As String = ""
        Dim lStartTime As String = ""
        Dim lEndTime As String = ""
        Dim lTxnTaxDetail As TxnTaxDetail
        Dim lPromptMe As String = ""
        Dim lHouseReason As String = ""
        Dim pClassRef As String = ""
        Dim pDepartmentRef As String = ""
        Dim pTermsRef As String = ""
        Dim lItem As Intuit.Ipp.Data.Item
        Dim lines As List(Of Intuit.Ipp.Data.Line)
        Dim lLine As Intuit.Ipp.Data.Line
        Dim sir As SalesItemLineDetail
        Dim lineCount As Integer

        CommonStubNew.fnDebug("QB API Credit Memo Add Sub Entered ")
        ' Housekeeping runs only when no shared context exists yet. Afterwards lContext is always
        ' taken from theContext, so the context the housekeeper hands back is replaced.
        If theContext Is Nothing Then
            If QBAPIHouseKeeper(lStatus, lStartTime, lEndTime, lPromptMe, lHouseReason, lContext, myds, False, Nothing, pOutReason) = False Then
                Return False
            End If
        End If

        lContext = theContext
        ' The data service may already have been created by housekeeping; otherwise it is built
        ' from the shared context here.
        If myds Is Nothing Then myds = New DataService(lContext)
        Dim qs As New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.TaxCode)(lContext)
        ' if we have customer Name and not CustomerRef then get customer id

        If String.IsNullOrEmpty(pCustId) AndAlso pName = "" Then
            ' Under Option Compare Text, pName = "" is also True when pName is Nothing, so a
            ' missing Id with a missing name stops here.
            pOutReason = "creditMemo Customer is missing "
            Return rc
        End If

        Dim myCust As Customer
        If String.IsNullOrEmpty(pCustId) Then
            ' With no Id, the first customer whose name matches is used. For example, a name that
            ' matches two customers takes custList(0).
            Dim custList = QBAPICustomerQuerySub(pName)
            If custList Is Nothing OrElse custList.Count < 1 Then
                pOutReason = "creditMemo Customer not found " & pName
                Return rc
            End If
            myCust = custList(0)
            pCustId = myCust.Id
        End If

        ' The ByRef parameter always gets a fresh object, so anything the caller passed in is
        ' discarded.
        creditMemo = New CreditMemo()

        ' Fill associate object
        creditMemo.CustomerRef = New ReferenceType()
        ' The name is copied as given, so it can be Nothing when only an Id was supplied.
        creditMemo.CustomerRef.name = pName
        creditMemo.CustomerRef.Value = pCustId

        ' The document number is cut to the QBO maximum length before it is stored.
        If pDocNum IsNot Nothing Then creditMemo.DocNumber = QBTrunc(pDocNum, QBOFldMaxLen.DocNo)

        If aIsNotNil(pTxnDate) Then
            ' An unparseable transaction date aborts before any object fields beyond the customer
            ' are set.
            If DateTime.TryParse(pTxnDate, lDate) = False Then
                pOutReason = "Invalid TxnDate " & pTxnDate
                pOutReason = "Invalid date " & pTxnDate
                Return rc
            End If
            If pTxnDate = "" Then
            Else
                ' The parsed date is applied only together with its Specified flag; without the
                ' flag the SDK would not serialize it.
                creditMemo.TxnDate = lDate
                creditMemo.TxnDateSpecified = True
            End If
        End If

        lTxnTaxDetail = New TxnTaxDetail()
        ' Because pDoTax defaults to True, tax detail is requested unless the caller turns it off
        ' and passes no tax amount. pTaxAmt itself is not written onto the memo here.
        If pTaxAmt <> 0 OrElse pDoTax = True Then
            lTxnTaxDetail = QBAPITaxLineAdd(pTaxCode, pTaxCodeID)
            If lTxnTaxDetail IsNot Nothing Then
                creditMemo.TxnTaxDetail = lTxnTaxDetail
            Else
                ' A Nothing result with an empty reason, or a reason without "not found", lets the
                ' memo continue with no tax detail.
                If pOutReason = "" Then
                ElseIf pOutReason.ToLower.Contains("not found") Then
                    GoTo jump ' we weren't able to find the tax code return error the create function should look for this example is QBO Out Tax code 42
                End If
            End If
        End If

        ' who puts this customer memo note on the invoice
        If Not String.IsNullOrEmpty(pPrivateNote) Then
            creditMemo.PrivateNote = pPrivateNote
        End If

        ' customer memo note
        If Not String.IsNullOrEmpty(pCustomerMemo) Then
            creditMemo.CustomerMemo = New MemoRef()
            creditMemo.CustomerMemo.Value = pCustomerMemo
        End If

        ' BillEmail is always attached, even when it stays without an address.
        creditMemo.BillEmail = New EmailAddress
        ' we use using always true ie if blank always look it up
        If pEmailAddr = "" Then
            If pUseEmailByDefault Then
                ' The customer lookup may also write to pOutReason, which later messages can
                ' overwrite.
                pEmailAddr = GetEmailFromCustomerId(pCustId, pOutReason)
            End If
        End If

        ' its a new override
        If pEmailAddr <> "" Then
            creditMemo.BillEmail.Address = pEmailAddr
        End If

        ' If only a class name is given and the lookup finds nothing, pClassRef keeps the empty
        ' pClassId value.
        pClassRef = pClassId
        If Not (String.IsNullOrEmpty(pClass) AndAlso String.IsNullOrEmpty(pClassId)) Then
            If String.IsNullOrEmpty(pClassId) Then
                Dim myClassRef As List(Of [Class]) = QBAPIClassQuerySub(pClass)
                If myClassRef Is Nothing OrElse myClassRef.Count < 1 Then
                Else
                    pClassRef = myClassRef.Item(0).Id
                End If
            End If
        End If

        Try
            ' Only a Nothing reference skips the ClassRef, so an empty string still creates one.
            If pClassRef Is Nothing Then
            Else
                creditMemo.ClassRef = New ReferenceType()
                creditMemo.ClassRef.Value = pClassRef
            End If
        Catch Ex As Exception
            pOutReason = " Credit Memo / Class failed class=" & pClass & "id=" & pClassId & " " & Ex.Message & " " & Ex.InnerException.Message
            Return rc
        End Try

        If Not String.IsNullOrEmpty(pShipMethod) Then
            creditMemo.ShipMethodRef = New ReferenceType()
            ' The ship method text is used as both name and value, with no lookup.
            creditMemo.ShipMethodRef.name = pShipMethod
            creditMemo.ShipMethodRef.Value = pShipMethod
        End If

        If aIsNotNil(pShipDate) Then
            ' An unparseable ship date exits through jump with rc still False.
            If DateTime.TryParse(pShipDate, lDate) = False Then
                pOutReason = "Invalid Ship Date " & pShipDate
                pOutReason = "Invalid ShipDate " & pShipDate
                GoTo jump
            End If
            creditMemo.ShipDate = lDate
            creditMemo.ShipDateSpecified = True
        End If

        ' customer Memo *
        ' Bill addr
        CommonStubNew.WhereAt = "Do creditMemo Bill addr"
        If pBillAddrAR Is Nothing OrElse pBillAddrAR Is Nothing Then
        Else
            ' The address array's layout is interpreted by DoCommonAddr.
            creditMemo.BillAddr = DoCommonAddr(pBillAddrAR)
        End If

        ' Ship addr
        CommonStubNew.WhereAt = "Do creditMemo Ship addr"
        If pShipAddrAR Is Nothing Then
        Else
            creditMemo.ShipAddr = DoCommonAddr(pShipAddrAR)
        End If

        ' Next would be department
        pDepartmentRef = Nothing
        If Not (String.IsNullOrEmpty(pDepartment) AndAlso String.IsNullOrEmpty(pDepartmentID)) Then
            pDepartmentRef = pDepartmentID
            If String.IsNullOrEmpty(pDepartmentRef) Then
                ' EscapeQBOFld prepares the name for the quoted literal. If there is no match,
                ' FirstOrDefault returns Nothing and reading .Id throws. The catch records the
                ' reason and the memo continues without a department.
                qstr = "SELECT * FROM Department WHERE Name = '" & EscapeQBOFld(pDepartment) & "' MaxResults 1"
                Dim qsdept As New Intuit.Ipp.QueryFilter.QueryService(Of Department)(theContext)
                Try
                    pDepartmentRef = qsdept.ExecuteIdsQuery(qstr).FirstOrDefault().Id
                Catch Ex As Exception
                    pOutReason = " Dept/loc query failed " & Ex.Message
                End Try
            End If
            If String.IsNullOrEmpty(pDepartmentRef) Then
            Else
                creditMemo.DepartmentRef = New ReferenceType()
                creditMemo.DepartmentRef.Value = pDepartmentRef
            End If
        End If

        pTermsRef = Nothing
        If Not (String.IsNullOrEmpty(pTerms) AndAlso String.IsNullOrEmpty(pTermsID)) Then
            pTermsRef = pTermsID
            If String.IsNullOrEmpty(pTermsRef) Then
                qstr = "SELECT * FROM Term WHERE Name = '" & EscapeQBOFld(pTerms) & "' MaxResults 1"
                Dim qsdtl As New Intuit.Ipp.QueryFilter.QueryService(Of Term)(theContext)
                Try
                    ' A missing term is fatal and exits with False. A query exception only records
                    ' the reason and leaves terms unset.
                    Dim trm As Term = qsdtl.ExecuteIdsQuery(qstr).FirstOrDefault()
                    If trm Is Nothing Then
                        pOutReason = "Term not found " & pTerms
                        GoTo jump
                    End If
                    pTermsRef = trm.Id
                Catch Ex As Exception
                    pOutReason = " creditMemo Terms query failed " & Ex.Message
                End Try
            End If
            If String.IsNullOrEmpty(pTermsRef) Then
            Else
                creditMemo.SalesTermRef = New ReferenceType()
                creditMemo.SalesTermRef.Value = pTermsRef
                ' The term name is attached only when one was given, so an Id-only call sends just
                ' the value.
                If pTerms = "" Then
                Else
                    creditMemo.SalesTermRef.name = pTerms
                End If

            End If
        End If

        ' With the line test off, the caller gets the filled but unsaved memo and a True result.
        If pDoLineTest = False Then
            Return True
        End If

        'Creating the Line details
        'Creating the Line details
        Dim qSalesItem3 As New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.Item)(theContext)

        qstr = "Select * From Item StartPosition 1 MaxResults 1"
        qstr = "Select * From Item Where Name='" & "Test" & "'  MaxResults 1"
        ' The line test needs an item named "Test"; without it nothing is posted.
        lItem = qSalesItem3.ExecuteIdsQuery(qstr).FirstOrDefault
        If lItem Is Nothing Then
            pOutReason = "Test item not found"
            GoTo jump
        End If
        lines = New List(Of Line)()
        lLine = New Line()
        sir = New SalesItemLineDetail()
        lineCount = 0

        ' The fixed line is consistent with itself: quantity 4 at unit price 25 gives the amount
        ' 100.
        lLine.Amount = 100
        lLine.AmountSpecified = True
        lLine.Description = "line 1"
        lLine.DetailType = LineDetailTypeEnum.SalesItemLineDetail
        lLine.DetailTypeSpecified = True

        sir.Qty = 4
        sir.QtySpecified = True
        sir.ItemRef = New ReferenceType() With {.name = lItem.Name, .Value = lItem.Id}
        ' Unit price travels in the generic AnyIntuitObject slot, and ItemElementName tells the
        ' SDK which choice it holds.
        sir.AnyIntuitObject = 25D
        sir.ItemElementName = ItemChoiceType.UnitPrice
        ' docco says these two are optional Not in example below
        sir.TaxCodeRef = New ReferenceType() With {.Value = "TAX"}
        'Adding the SalesItemLineDetail to the line object
        lLine.AnyIntuitObject = sir
        lines.Add(lLine)

        creditMemo.Line = lines.ToArray()

        Try
            ' A non-Nothing result from Add is taken as success.
            rc = (myds.Add(creditMemo) IsNot Nothing)
            If rc Then
                pOutReason = "creditMemo created OK "
            Else
                pOutReason = "creditMemo could not be created "
            End If
        Catch ex As Exception
            Dim addErrMsg = ""
            ' When the inner exception is an IdsException carrying inner errors, its message is
            ' appended on a new line after the outer one.
            Dim idserror = TryCast(ex.InnerException, IdsException)
            If idserror IsNot Nothing AndAlso idserror.InnerExceptions IsNot Nothing AndAlso idserror.InnerExceptions.Count > 0 Then
                addErrMsg = vbCrLf & idserror.Message
            End If
            pOutReason = " " & ex.Message & addErrMsg

            Return rc
        End Try


' Reached by normal completion and by every GoTo abort, so the exit is always logged with the
' final rc and reason.
jump:
        qstr = "QB API Credit Memo Add Sub Exit " & CStr(rc) & " " & pOutReason
        CommonStubNew.fnDebug(qstr)

        result = rc
        Return result
    End Function

    ' now we know the Id or docnum  now lets do something
    ' note we have no way of knowing if this is fully paid or nt fully paid or open etc
    Public Shared Function QBAPICreditMemoModSub(ByVal pCreditMemoRet As CreditMemo, ByVal pId As String, ByVal pSyncToken As String, ByVal pLinkingId As String, Optional ByVal pLinkingType As String = "Invoice", Optional ByVal pSparse As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean

        ' Returns False when the input memo is missing, when no linking Id is given, or when the
        ' update throws.
        Dim result As Boolean
        Dim lStatus As Boolean = False
        Dim lId As String = Nothing
        Dim lSyncToken As String = Nothing
        ' The memo is sent sparse by default, so only the Id, SyncToken and LinkedTxn set below
        ' are updated on the server.
        Dim lCreditMemoToUpd As New CreditMemo

        If pCreditMemoRet Is Nothing Then
            pOutReason = "creditMemo Mod creditMemo ret is null"
            Return lStatus
        End If

        ' Id and SyncToken default to those of the retrieved memo. Non-empty arguments override
        ' them, so a caller holding a newer SyncToken can pass it in.
        lId = pCreditMemoRet.Id
        lSyncToken = pCreditMemoRet.SyncToken

        lCreditMemoToUpd.sparse = pSparse
        lCreditMemoToUpd.sparseSpecified = True

        ' Under Option Compare Text, a Nothing pId compares equal to "", so it keeps the memo's
        ' own Id.
        If pId <> "" Then
            lId = pId
        End If
        If Not String.IsNullOrEmpty(pSyncToken) Then
            lSyncToken = pSyncToken
        End If

        ' build the unique to credit memo stuff
        If Not String.IsNullOrEmpty(pLinkingId) Then
            ' Exactly one linked transaction is sent, with its type taken from pLinkingType, which
            ' defaults to Invoice.
            Dim linkedTxnList As New List(Of Intuit.Ipp.Data.LinkedTxn)
            Dim linkedTxn As New Intuit.Ipp.Data.LinkedTxn
            linkedTxn.TxnId = pLinkingId
            linkedTxn.TxnType = pLinkingType 'Invoice
            linkedTxnList.Add(linkedTxn)

            lCreditMemoToUpd.Id = lId
            lCreditMemoToUpd.SyncToken = lSyncToken
            lCreditMemoToUpd.LinkedTxn = linkedTxnList.ToArray()

            Try
                ' The update uses the shared TheDataService rather than a service built from a
                ' context here.
                lStatus = (TheDataService.Update(lCreditMemoToUpd) IsNot Nothing)
                If lStatus Then
                    pOutReason = "creditMemo updated OK "
                Else
                    pOutReason = "creditMemo could not be updated "
                End If
                lStatus = True
            Catch ex As System.Exception
                pOutReason = " Failed to updated creditMemo "
            End Try

        Else
            ' Without a linking Id no update is sent and the result stays False.
            pOutReason = "Linking ID is missing "
        End If

        result = lStatus
        Return result

    End Function


End Class
