' Stand-in for the desktop accounting SDK (QBFC16): the request set, its Append*Rq factories and the response set.
Imports System.Xml.Linq

Namespace Interop.QBFC16

  ''' <summary>A set of requests made by QBSessionManager.CreateMsgSetRequest and sent by DoRequests.</summary>
  Public Interface IMsgSetRequest
    Inherits IQBBase
    ReadOnly Property Attributes As Object
    ReadOnly Property RequestList As Object
    Sub ClearRequests()
    Function ToXMLString() As String
    ''' <summary>
    ''' Every Append*Rq here returns Object, the node made by AppendRq, where the SDK returns a
    ''' typed request interface such as IInvoiceAdd, so no member of the returned request is checked
    ''' when the code is built.
    ''' </summary>
    Function AppendAccountQueryRq() As Object
    Function AppendBillAddRq() As Object
    Function AppendBillPaymentCheckAddRq() As Object
    Function AppendBillPaymentCreditCardAddRq() As Object
    Function AppendBillQueryRq() As Object
    Function AppendChargeAddRq() As Object
    Function AppendChargeQueryRq() As Object
    Function AppendCheckAddRq() As Object
    Function AppendClassQueryRq() As Object
    Function AppendClearedStatusModRq() As Object
    Function AppendCompanyQueryRq() As Object
    Function AppendCreditCardChargeAddRq() As Object
    Function AppendCreditCardCreditAddRq() As Object
    Function AppendCreditMemoAddRq() As Object
    Function AppendCreditMemoQueryRq() As Object
    Function AppendCustomDetailReportQueryRq() As Object
    Function AppendCustomerAddRq() As Object
    Function AppendCustomerModRq() As Object
    Function AppendCustomerMsgQueryRq() As Object
    Function AppendCustomerQueryRq() As Object
    Function AppendDataExtAddRq() As Object
    Function AppendDataExtDefQueryRq() As Object
    Function AppendDataExtModRq() As Object
    Function AppendDepositAddRq() As Object
    Function AppendEmployeeAddRq() As Object
    Function AppendEmployeeQueryRq() As Object
    Function AppendEntityQueryRq() As Object
    Function AppendEstimateAddRq() As Object
    Function AppendEstimateQueryRq() As Object
    Function AppendHostQueryRq() As Object
    Function AppendInventoryAdjustmentAddRq() As Object
    Function AppendInvoiceAddRq() As Object
    Function AppendInvoiceModRq() As Object
    Function AppendInvoiceQueryRq() As Object
    Function AppendItemDiscountQueryRq() As Object
    Function AppendItemInventoryAddRq() As Object
    Function AppendItemInventoryAssemblyAddRq() As Object
    Function AppendItemInventoryModRq() As Object
    Function AppendItemNonInventoryAddRq() As Object
    Function AppendItemNonInventoryModRq() As Object
    Function AppendItemQueryRq() As Object
    Function AppendItemSalesTaxGroupQueryRq() As Object
    Function AppendItemSalesTaxQueryRq() As Object
    Function AppendItemServiceAddRq() As Object
    Function AppendItemServiceModRq() As Object
    Function AppendItemSubtotalQueryRq() As Object
    Function AppendJournalEntryAddRq() As Object
    Function AppendListDisplayModRq() As Object
    Function AppendOtherNameAddRq() As Object
    Function AppendPaymentMethodAddRq() As Object
    Function AppendPaymentMethodQueryRq() As Object
    Function AppendPayrollItemWageQueryRq() As Object
    Function AppendPreferencesQueryRq() As Object
    Function AppendPriceLevelModRq() As Object
    Function AppendPurchaseOrderAddRq() As Object
    Function AppendPurchaseOrderModRq() As Object
    Function AppendPurchaseOrderQueryRq() As Object
    Function AppendReceivePaymentAddRq() As Object
    Function AppendReceivePaymentQueryRq() As Object
    Function AppendSalesOrderAddRq() As Object
    Function AppendSalesOrderQueryRq() As Object
    Function AppendSalesReceiptAddRq() As Object
    Function AppendSalesReceiptQueryRq() As Object
    Function AppendSalesRepQueryRq() As Object
    Function AppendSalesTaxCodeQueryRq() As Object
    Function AppendShipMethodAddRq() As Object
    Function AppendShipMethodQueryRq() As Object
    Function AppendTemplateQueryRq() As Object
    Function AppendTermsQueryRq() As Object
    Function AppendTimeTrackingAddRq() As Object
    Function AppendTxnDelRq() As Object
    Function AppendTxnDisplayModRq() As Object
    Function AppendUnitOfMeasureSetQueryRq() As Object
    Function AppendVendorAddRq() As Object
    Function AppendVendorCreditAddRq() As Object
    Function AppendVendorModRq() As Object
    Function AppendVendorQueryRq() As Object
  End Interface

  Friend Class MsgSetRequestObj
    Inherits QBObj
    Implements IMsgSetRequest

    Friend Country As String = "US"
    Friend VerMajor As Short = 13
    Friend VerMinor As Short = 0

    Public ReadOnly Property Attributes As Object Implements IMsgSetRequest.Attributes
      Get
        Return Child("Attributes")
      End Get
    End Property

    ''' <summary>The queued requests; each item's Detail is the request object.</summary>
    Public ReadOnly Property RequestList As Object Implements IMsgSetRequest.RequestList
      Get
        ' Returns the set itself rather than a separate list object as the SDK does, whose request
        ' list offers Count and GetAt; here the set's Items hold the RequestObj entries that
        ' AppendRq adds.
        Return Me
      End Get
    End Property

    Public Sub ClearRequests() Implements IMsgSetRequest.ClearRequests
      Items.Clear()
    End Sub

    Friend Function AppendRq(ByVal pName As String) As QBObj
      Dim r As New RequestObj
      r.NodeName = pName & "Rq"
      r.Rq = MakeNode(pName)
      Items.Add(r)
      Return r.Rq
    End Function

    Public Function ToXMLString() As String Implements IMsgSetRequest.ToXMLString
      Dim msgs As New XElement("QBXMLMsgsRq")
      ' The SDK keeps OnError only under Attributes; this stub also reads an OnError child of the
      ' set itself, and once an Attributes child exists its OnError replaces that one, even when
      ' Attributes holds none.
      Dim oe As QBObj = FindKid("OnError")
      Dim a As QBObj = FindKid("Attributes")
      If a IsNot Nothing Then oe = a.FindKid("OnError")
      ' With no value set, the attribute falls back to the text roeStop, the enum member's name,
      ' whereas qbXML written by the SDK uses stopOnError, continueOnError or rollbackOnError.
      msgs.SetAttributeValue("onError", If(oe IsNot Nothing AndAlso oe.HasVal, ValueText(oe.Val), "roeStop"))
      Dim n As Integer = 0
      For Each r As RequestObj In Items
        Dim e As XElement = r.Rq.ToXml()
        e.Name = r.NodeName
        n += 1
        e.SetAttributeValue("requestID", n)
        msgs.Add(e)
      Next
      Return "<?xml version=""1.0""?><?qbxml version=""" & VerMajor & "." & VerMinor & """?>" & New XElement("QBXML", msgs).ToString(SaveOptions.DisableFormatting)
    End Function

    Public Function AppendAccountQueryRq() As Object Implements IMsgSetRequest.AppendAccountQueryRq
      Return AppendRq("AccountQuery")
    End Function
    Public Function AppendBillAddRq() As Object Implements IMsgSetRequest.AppendBillAddRq
      Return AppendRq("BillAdd")
    End Function
    Public Function AppendBillPaymentCheckAddRq() As Object Implements IMsgSetRequest.AppendBillPaymentCheckAddRq
      Return AppendRq("BillPaymentCheckAdd")
    End Function
    Public Function AppendBillPaymentCreditCardAddRq() As Object Implements IMsgSetRequest.AppendBillPaymentCreditCardAddRq
      Return AppendRq("BillPaymentCreditCardAdd")
    End Function
    Public Function AppendBillQueryRq() As Object Implements IMsgSetRequest.AppendBillQueryRq
      Return AppendRq("BillQuery")
    End Function
    Public Function AppendChargeAddRq() As Object Implements IMsgSetRequest.AppendChargeAddRq
      Return AppendRq("ChargeAdd")
    End Function
    Public Function AppendChargeQueryRq() As Object Implements IMsgSetRequest.AppendChargeQueryRq
      Return AppendRq("ChargeQuery")
    End Function
    Public Function AppendCheckAddRq() As Object Implements IMsgSetRequest.AppendCheckAddRq
      Return AppendRq("CheckAdd")
    End Function
    Public Function AppendClassQueryRq() As Object Implements IMsgSetRequest.AppendClassQueryRq
      Return AppendRq("ClassQuery")
    End Function
    Public Function AppendClearedStatusModRq() As Object Implements IMsgSetRequest.AppendClearedStatusModRq
      Return AppendRq("ClearedStatusMod")
    End Function
    Public Function AppendCompanyQueryRq() As Object Implements IMsgSetRequest.AppendCompanyQueryRq
      Return AppendRq("CompanyQuery")
    End Function
    Public Function AppendCreditCardChargeAddRq() As Object Implements IMsgSetRequest.AppendCreditCardChargeAddRq
      Return AppendRq("CreditCardChargeAdd")
    End Function
    Public Function AppendCreditCardCreditAddRq() As Object Implements IMsgSetRequest.AppendCreditCardCreditAddRq
      Return AppendRq("CreditCardCreditAdd")
    End Function
    Public Function AppendCreditMemoAddRq() As Object Implements IMsgSetRequest.AppendCreditMemoAddRq
      Return AppendRq("CreditMemoAdd")
    End Function
    Public Function AppendCreditMemoQueryRq() As Object Implements IMsgSetRequest.AppendCreditMemoQueryRq
      Return AppendRq("CreditMemoQuery")
    End Function
    Public Function AppendCustomDetailReportQueryRq() As Object Implements IMsgSetRequest.AppendCustomDetailReportQueryRq
      Return AppendRq("CustomDetailReportQuery")
    End Function
    Public Function AppendCustomerAddRq() As Object Implements IMsgSetRequest.AppendCustomerAddRq
      Return AppendRq("CustomerAdd")
    End Function
    Public Function AppendCustomerModRq() As Object Implements IMsgSetRequest.AppendCustomerModRq
      Return AppendRq("CustomerMod")
    End Function
    Public Function AppendCustomerMsgQueryRq() As Object Implements IMsgSetRequest.AppendCustomerMsgQueryRq
      Return AppendRq("CustomerMsgQuery")
    End Function
    Public Function AppendCustomerQueryRq() As Object Implements IMsgSetRequest.AppendCustomerQueryRq
      Return AppendRq("CustomerQuery")
    End Function
    Public Function AppendDataExtAddRq() As Object Implements IMsgSetRequest.AppendDataExtAddRq
      Return AppendRq("DataExtAdd")
    End Function
    Public Function AppendDataExtDefQueryRq() As Object Implements IMsgSetRequest.AppendDataExtDefQueryRq
      Return AppendRq("DataExtDefQuery")
    End Function
    Public Function AppendDataExtModRq() As Object Implements IMsgSetRequest.AppendDataExtModRq
      Return AppendRq("DataExtMod")
    End Function
    Public Function AppendDepositAddRq() As Object Implements IMsgSetRequest.AppendDepositAddRq
      Return AppendRq("DepositAdd")
    End Function
    Public Function AppendEmployeeAddRq() As Object Implements IMsgSetRequest.AppendEmployeeAddRq
      Return AppendRq("EmployeeAdd")
    End Function
    Public Function AppendEmployeeQueryRq() As Object Implements IMsgSetRequest.AppendEmployeeQueryRq
      Return AppendRq("EmployeeQuery")
    End Function
    Public Function AppendEntityQueryRq() As Object Implements IMsgSetRequest.AppendEntityQueryRq
      Return AppendRq("EntityQuery")
    End Function
    Public Function AppendEstimateAddRq() As Object Implements IMsgSetRequest.AppendEstimateAddRq
      Return AppendRq("EstimateAdd")
    End Function
    Public Function AppendEstimateQueryRq() As Object Implements IMsgSetRequest.AppendEstimateQueryRq
      Return AppendRq("EstimateQuery")
    End Function
    Public Function AppendHostQueryRq() As Object Implements IMsgSetRequest.AppendHostQueryRq
      Return AppendRq("HostQuery")
    End Function
    Public Function AppendInventoryAdjustmentAddRq() As Object Implements IMsgSetRequest.AppendInventoryAdjustmentAddRq
      Return AppendRq("InventoryAdjustmentAdd")
    End Function
    Public Function AppendInvoiceAddRq() As Object Implements IMsgSetRequest.AppendInvoiceAddRq
      Return AppendRq("InvoiceAdd")
    End Function
    Public Function AppendInvoiceModRq() As Object Implements IMsgSetRequest.AppendInvoiceModRq
      Return AppendRq("InvoiceMod")
    End Function
    Public Function AppendInvoiceQueryRq() As Object Implements IMsgSetRequest.AppendInvoiceQueryRq
      Return AppendRq("InvoiceQuery")
    End Function
    Public Function AppendItemDiscountQueryRq() As Object Implements IMsgSetRequest.AppendItemDiscountQueryRq
      Return AppendRq("ItemDiscountQuery")
    End Function
    Public Function AppendItemInventoryAddRq() As Object Implements IMsgSetRequest.AppendItemInventoryAddRq
      Return AppendRq("ItemInventoryAdd")
    End Function
    Public Function AppendItemInventoryAssemblyAddRq() As Object Implements IMsgSetRequest.AppendItemInventoryAssemblyAddRq
      Return AppendRq("ItemInventoryAssemblyAdd")
    End Function
    Public Function AppendItemInventoryModRq() As Object Implements IMsgSetRequest.AppendItemInventoryModRq
      Return AppendRq("ItemInventoryMod")
    End Function
    Public Function AppendItemNonInventoryAddRq() As Object Implements IMsgSetRequest.AppendItemNonInventoryAddRq
      Return AppendRq("ItemNonInventoryAdd")
    End Function
    Public Function AppendItemNonInventoryModRq() As Object Implements IMsgSetRequest.AppendItemNonInventoryModRq
      Return AppendRq("ItemNonInventoryMod")
    End Function
    Public Function AppendItemQueryRq() As Object Implements IMsgSetRequest.AppendItemQueryRq
      Return AppendRq("ItemQuery")
    End Function
    Public Function AppendItemSalesTaxGroupQueryRq() As Object Implements IMsgSetRequest.AppendItemSalesTaxGroupQueryRq
      Return AppendRq("ItemSalesTaxGroupQuery")
    End Function
    Public Function AppendItemSalesTaxQueryRq() As Object Implements IMsgSetRequest.AppendItemSalesTaxQueryRq
      Return AppendRq("ItemSalesTaxQuery")
    End Function
    Public Function AppendItemServiceAddRq() As Object Implements IMsgSetRequest.AppendItemServiceAddRq
      Return AppendRq("ItemServiceAdd")
    End Function
    Public Function AppendItemServiceModRq() As Object Implements IMsgSetRequest.AppendItemServiceModRq
      Return AppendRq("ItemServiceMod")
    End Function
    Public Function AppendItemSubtotalQueryRq() As Object Implements IMsgSetRequest.AppendItemSubtotalQueryRq
      Return AppendRq("ItemSubtotalQuery")
    End Function
    Public Function AppendJournalEntryAddRq() As Object Implements IMsgSetRequest.AppendJournalEntryAddRq
      Return AppendRq("JournalEntryAdd")
    End Function
    Public Function AppendListDisplayModRq() As Object Implements IMsgSetRequest.AppendListDisplayModRq
      Return AppendRq("ListDisplayMod")
    End Function
    Public Function AppendOtherNameAddRq() As Object Implements IMsgSetRequest.AppendOtherNameAddRq
      Return AppendRq("OtherNameAdd")
    End Function
    Public Function AppendPaymentMethodAddRq() As Object Implements IMsgSetRequest.AppendPaymentMethodAddRq
      Return AppendRq("PaymentMethodAdd")
    End Function
    Public Function AppendPaymentMethodQueryRq() As Object Implements IMsgSetRequest.AppendPaymentMethodQueryRq
      Return AppendRq("PaymentMethodQuery")
    End Function
    Public Function AppendPayrollItemWageQueryRq() As Object Implements IMsgSetRequest.AppendPayrollItemWageQueryRq
      Return AppendRq("PayrollItemWageQuery")
    End Function
    Public Function AppendPreferencesQueryRq() As Object Implements IMsgSetRequest.AppendPreferencesQueryRq
      Return AppendRq("PreferencesQuery")
    End Function
    Public Function AppendPriceLevelModRq() As Object Implements IMsgSetRequest.AppendPriceLevelModRq
      Return AppendRq("PriceLevelMod")
    End Function
    Public Function AppendPurchaseOrderAddRq() As Object Implements IMsgSetRequest.AppendPurchaseOrderAddRq
      Return AppendRq("PurchaseOrderAdd")
    End Function
    Public Function AppendPurchaseOrderModRq() As Object Implements IMsgSetRequest.AppendPurchaseOrderModRq
      Return AppendRq("PurchaseOrderMod")
    End Function
    Public Function AppendPurchaseOrderQueryRq() As Object Implements IMsgSetRequest.AppendPurchaseOrderQueryRq
      Return AppendRq("PurchaseOrderQuery")
    End Function
    Public Function AppendReceivePaymentAddRq() As Object Implements IMsgSetRequest.AppendReceivePaymentAddRq
      Return AppendRq("ReceivePaymentAdd")
    End Function
    Public Function AppendReceivePaymentQueryRq() As Object Implements IMsgSetRequest.AppendReceivePaymentQueryRq
      Return AppendRq("ReceivePaymentQuery")
    End Function
    Public Function AppendSalesOrderAddRq() As Object Implements IMsgSetRequest.AppendSalesOrderAddRq
      Return AppendRq("SalesOrderAdd")
    End Function
    Public Function AppendSalesOrderQueryRq() As Object Implements IMsgSetRequest.AppendSalesOrderQueryRq
      Return AppendRq("SalesOrderQuery")
    End Function
    Public Function AppendSalesReceiptAddRq() As Object Implements IMsgSetRequest.AppendSalesReceiptAddRq
      Return AppendRq("SalesReceiptAdd")
    End Function
    Public Function AppendSalesReceiptQueryRq() As Object Implements IMsgSetRequest.AppendSalesReceiptQueryRq
      Return AppendRq("SalesReceiptQuery")
    End Function
    Public Function AppendSalesRepQueryRq() As Object Implements IMsgSetRequest.AppendSalesRepQueryRq
      Return AppendRq("SalesRepQuery")
    End Function
    Public Function AppendSalesTaxCodeQueryRq() As Object Implements IMsgSetRequest.AppendSalesTaxCodeQueryRq
      Return AppendRq("SalesTaxCodeQuery")
    End Function
    Public Function AppendShipMethodAddRq() As Object Implements IMsgSetRequest.AppendShipMethodAddRq
      Return AppendRq("ShipMethodAdd")
    End Function
    Public Function AppendShipMethodQueryRq() As Object Implements IMsgSetRequest.AppendShipMethodQueryRq
      Return AppendRq("ShipMethodQuery")
    End Function
    Public Function AppendTemplateQueryRq() As Object Implements IMsgSetRequest.AppendTemplateQueryRq
      Return AppendRq("TemplateQuery")
    End Function
    Public Function AppendTermsQueryRq() As Object Implements IMsgSetRequest.AppendTermsQueryRq
      Return AppendRq("TermsQuery")
    End Function
    Public Function AppendTimeTrackingAddRq() As Object Implements IMsgSetRequest.AppendTimeTrackingAddRq
      Return AppendRq("TimeTrackingAdd")
    End Function
    Public Function AppendTxnDelRq() As Object Implements IMsgSetRequest.AppendTxnDelRq
      Return AppendRq("TxnDel")
    End Function
    Public Function AppendTxnDisplayModRq() As Object Implements IMsgSetRequest.AppendTxnDisplayModRq
      Return AppendRq("TxnDisplayMod")
    End Function
    Public Function AppendUnitOfMeasureSetQueryRq() As Object Implements IMsgSetRequest.AppendUnitOfMeasureSetQueryRq
      Return AppendRq("UnitOfMeasureSetQuery")
    End Function
    Public Function AppendVendorAddRq() As Object Implements IMsgSetRequest.AppendVendorAddRq
      Return AppendRq("VendorAdd")
    End Function
    Public Function AppendVendorCreditAddRq() As Object Implements IMsgSetRequest.AppendVendorCreditAddRq
      Return AppendRq("VendorCreditAdd")
    End Function
    Public Function AppendVendorModRq() As Object Implements IMsgSetRequest.AppendVendorModRq
      Return AppendRq("VendorMod")
    End Function
    Public Function AppendVendorQueryRq() As Object Implements IMsgSetRequest.AppendVendorQueryRq
      Return AppendRq("VendorQuery")
    End Function
  End Class

  ''' <summary>One queued request: Detail is the request object.</summary>
  Friend Class RequestObj
    Inherits QBObj
    Friend Rq As QBObj

    Public ReadOnly Property Detail As Object
      Get
        Return Rq
      End Get
    End Property

    Public ReadOnly Property RequestID As String
      Get
        ' Gives the count of this object's own Items as text, which is not the requestID that
        ' ToXMLString writes for the request; in the SDK, RequestID returns the request's ID.
        Return CStr(Items.Count)
      End Get
    End Property
  End Class

  ''' <summary>The answer to one request.</summary>
  Public Interface IResponse
    Inherits IQBBase
    ReadOnly Property StatusCode As Integer
    ReadOnly Property StatusMessage As String
    ReadOnly Property StatusSeverity As String
    ReadOnly Property Detail As Object
    ReadOnly Property [Type] As Object
    ReadOnly Property iteratorID As Object
    ReadOnly Property iteratorRemainingCount As Object
  End Interface

  Friend Class ResponseObj
    Inherits QBObj
    Implements IResponse

    Friend Code As Integer
    ''' <summary>
    ''' A response whose status is never set reads as code 0, severity Info and message Status OK;
    ''' the SDK takes these from the statusCode, statusSeverity and statusMessage attributes of the
    ''' qbXML it gets back.
    ''' </summary>
    Friend Message As String = "Status OK"
    Friend Severity As String = "Info"
    Friend DetailObj As Object

    Public ReadOnly Property StatusCode As Integer Implements IResponse.StatusCode
      Get
        Return Code
      End Get
    End Property

    Public ReadOnly Property StatusMessage As String Implements IResponse.StatusMessage
      Get
        Return Message
      End Get
    End Property

    Public ReadOnly Property StatusSeverity As String Implements IResponse.StatusSeverity
      Get
        Return Severity
      End Get
    End Property

    Public ReadOnly Property Detail As Object Implements IResponse.Detail
      Get
        Return DetailObj
      End Get
    End Property
    Friend RsName As String = ""

    Public ReadOnly Property [Type] As Object Implements IResponse.Type
      Get
        Return FindKid("Type")
      End Get
    End Property

    Public ReadOnly Property iteratorID As Object Implements IResponse.iteratorID
      Get
        Dim k As QBObj = FindKid("iteratorID")
        If k Is Nothing Then Return ""
        Return k.Val
      End Get
    End Property

    Public ReadOnly Property iteratorRemainingCount As Object Implements IResponse.iteratorRemainingCount
      Get
        Dim k As QBObj = FindKid("iteratorRemainingCount")
        If k Is Nothing Then Return 0
        Return k.Val
      End Get
    End Property

    Friend Function ToRsXml() As XElement
      Dim e As New XElement(RsName)
      e.SetAttributeValue("statusCode", Code)
      e.SetAttributeValue("statusSeverity", StatusSeverity)
      e.SetAttributeValue("statusMessage", StatusMessage)
      Dim k As QBObj = FindKid("iteratorID")
      If k IsNot Nothing Then e.SetAttributeValue("iteratorID", k.Val) : e.SetAttributeValue("iteratorRemainingCount", FindKid("iteratorRemainingCount").Val)
      Dim d As QBObj = TryCast(DetailObj, QBObj)
      If d IsNot Nothing Then
        If d.IsList Then
          For Each i As QBObj In d.Items
            e.Add(i.ToXml())
          Next
        Else
          e.Add(d.ToXml())
        End If
      End If
      Return e
    End Function
  End Class

  ''' <summary>The answers to a request set, in request order.</summary>
  Public Interface IMsgSetResponse
    Inherits IQBBase
    ReadOnly Property ResponseList As Object
    Function ToXMLString() As String
  End Interface

  Friend Class MsgSetResponseObj
    Inherits QBObj
    Implements IMsgSetResponse

    Public ReadOnly Property ResponseList As Object Implements IMsgSetResponse.ResponseList
      Get
        Return Child("ResponseList")
      End Get
    End Property

    Public Function ToXMLString() As String Implements IMsgSetResponse.ToXMLString
      Dim msgs As New XElement("QBXMLMsgsRs")
      For Each r As ResponseObj In CType(Child("ResponseList"), QBObj).Items
        msgs.Add(r.ToRsXml())
      Next
      Return "<?xml version=""1.0""?>" & New XElement("QBXML", msgs).ToString(SaveOptions.DisableFormatting)
    End Function
  End Class

End Namespace
