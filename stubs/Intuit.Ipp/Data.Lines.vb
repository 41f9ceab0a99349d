' Stand-in for the online accounting SDK's Intuit.Ipp.Data transaction lines and their details.
Namespace Intuit.Ipp.Data

  <System.Xml.Serialization.XmlInclude(GetType(SalesItemLineDetail))>
  <System.Xml.Serialization.XmlInclude(GetType(ItemBasedExpenseLineDetail))>
  <System.Xml.Serialization.XmlInclude(GetType(PurchaseOrderItemLineDetail))>
  <System.Xml.Serialization.XmlInclude(GetType(AccountBasedExpenseLineDetail))>
  <System.Xml.Serialization.XmlInclude(GetType(DiscountLineDetail))>
  <System.Xml.Serialization.XmlInclude(GetType(GroupLineDetail))>
  <System.Xml.Serialization.XmlInclude(GetType(DescriptionLineDetail))>
  <System.Xml.Serialization.XmlInclude(GetType(JournalEntryLineDetail))>
  <System.Xml.Serialization.XmlInclude(GetType(DepositLineDetail))>
  <System.Xml.Serialization.XmlInclude(GetType(PaymentLineDetail))>
  <System.Xml.Serialization.XmlInclude(GetType(TaxLineDetail))>
  Public Class Line
    ''' <summary>
    ''' The SDK's Line also has a LineNum property, which this stub leaves out.
    ''' </summary>
    Public Property Id As String
    Public Property Description As String
    Public Property Amount As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property AmountSpecified As Boolean
    Public Property DetailType As LineDetailTypeEnum
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property DetailTypeSpecified As Boolean
    Public Property AnyIntuitObject As Object
    Public Property LinkedTxn As LinkedTxn()
  End Class

  Public Class SalesItemLineDetail
    Public Property ItemRef As ReferenceType
    Public Property ClassRef As ReferenceType
    Public Property AnyIntuitObject As Object
    Public Property ItemElementName As ItemChoiceType
    Public Property Qty As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property QtySpecified As Boolean
    Public Property TaxCodeRef As ReferenceType
    Public Property ServiceDate As Date
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property ServiceDateSpecified As Boolean
    Public Property TaxInclusiveAmt As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property TaxInclusiveAmtSpecified As Boolean
    Public Property InventorySiteRef As ReferenceType
  End Class

  Public Class ItemBasedExpenseLineDetail
    Public Property ItemRef As ReferenceType
    Public Property ClassRef As ReferenceType
    Public Property AnyIntuitObject As Object
    Public Property ItemElementName As ItemChoiceType
    Public Property Qty As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property QtySpecified As Boolean
    Public Property TaxCodeRef As ReferenceType
    Public Property CustomerRef As ReferenceType
    Public Property BillableStatus As BillableStatusEnum
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property BillableStatusSpecified As Boolean
  End Class

  Public Class PurchaseOrderItemLineDetail
    Inherits ItemBasedExpenseLineDetail
    Public Property ServiceDate As Date
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property ServiceDateSpecified As Boolean
  End Class

  Public Class AccountBasedExpenseLineDetail
    Public Property AccountRef As ReferenceType
    Public Property ClassRef As ReferenceType
    Public Property CustomerRef As ReferenceType
    Public Property BillableStatus As BillableStatusEnum
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property BillableStatusSpecified As Boolean
    Public Property TaxCodeRef As ReferenceType
  End Class

  Public Class DiscountLineDetail
    Public Property DiscountRef As ReferenceType
    Public Property PercentBased As Boolean
    Public Property DiscountPercent As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property DiscountPercentSpecified As Boolean
    Public Property DiscountAccountRef As ReferenceType
    Public Property ClassRef As ReferenceType
    Public Property TaxCodeRef As ReferenceType
  End Class

  Public Class GroupLineDetail
    Public Property GroupItemRef As ReferenceType
    Public Property Quantity As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property QuantitySpecified As Boolean
    Public Property Line As Line()
  End Class

  Public Class DescriptionLineDetail
    Public Property ServiceDate As Date
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property ServiceDateSpecified As Boolean
    Public Property TaxCodeRef As ReferenceType
  End Class

  Public Class JournalEntryLineDetail
    Public Property PostingType As PostingTypeEnum
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property PostingTypeSpecified As Boolean
    Public Property Entity As EntityTypeRef
    Public Property AccountRef As ReferenceType
    Public Property ClassRef As ReferenceType
    Public Property DepartmentRef As ReferenceType
    Public Property TaxCodeRef As ReferenceType
    Public Property TaxApplicableOn As TaxApplicableOnEnum
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property TaxApplicableOnSpecified As Boolean
  End Class

  Public Class DepositLineDetail
    Public Property Entity As ReferenceType
    Public Property ClassRef As ReferenceType
    Public Property AccountRef As ReferenceType
    Public Property PaymentMethodRef As ReferenceType
    Public Property CheckNum As String
  End Class

  Public Class PaymentLineDetail
    Public Property ItemRef As ReferenceType
    Public Property ClassRef As ReferenceType
  End Class

  Public Class TaxLineDetail
    Public Property TaxRateRef As ReferenceType
    Public Property PercentBased As Boolean
    Public Property TaxPercent As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property TaxPercentSpecified As Boolean
  End Class

End Namespace
