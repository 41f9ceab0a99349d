' Stand-in for the online accounting SDK's Intuit.Ipp.Data transactions (invoices, bills, payments...).
Namespace Intuit.Ipp.Data

  Public Class Transaction
    Inherits IntuitEntity
    Public Property DocNumber As String
    Public Property TxnDate As Date
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property TxnDateSpecified As Boolean
    Public Property DepartmentRef As ReferenceType
    Public Property CurrencyRef As ReferenceType
    Public Property ExchangeRate As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property ExchangeRateSpecified As Boolean
    Public Property PrivateNote As String
    Public Property TxnStatus As String
    Public Property LinkedTxn As LinkedTxn()
    Public Property Line As Line()
    Public Property TxnTaxDetail As TxnTaxDetail
    Public Property TxnSource As String
    Public Property TotalAmt As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property TotalAmtSpecified As Boolean
  End Class

  Public Class SalesTransaction
    Inherits Transaction
    Public Property CustomerRef As ReferenceType
    Public Property CustomerMemo As MemoRef
    Public Property BillAddr As PhysicalAddress
    Public Property ShipAddr As PhysicalAddress
    Public Property ClassRef As ReferenceType
    Public Property SalesTermRef As ReferenceType
    Public Property DueDate As Date
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property DueDateSpecified As Boolean
    Public Property ShipMethodRef As ReferenceType
    Public Property ShipDate As Date
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property ShipDateSpecified As Boolean
    Public Property TrackingNum As String
    Public Property GlobalTaxCalculation As GlobalTaxCalculationEnum
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property GlobalTaxCalculationSpecified As Boolean
    Public Property PrintStatus As PrintStatusEnum
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property PrintStatusSpecified As Boolean
    Public Property EmailStatus As EmailStatusEnum
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property EmailStatusSpecified As Boolean
    Public Property BillEmail As EmailAddress
    Public Property DepositToAccountRef As ReferenceType
    Public Property PaymentMethodRef As ReferenceType
    Public Property FOB As String
    Public Property PONumber As String
    Public Property ProjectRef As ReferenceType
    Public Property ARAccountRef As ReferenceType
    Public Property Balance As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property BalanceSpecified As Boolean
  End Class

  Public Class Invoice
    Inherits SalesTransaction
    Public Property Deposit As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property DepositSpecified As Boolean
    Public Property AllowIPNPayment As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property AllowIPNPaymentSpecified As Boolean
    Public Property AllowOnlinePayment As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property AllowOnlinePaymentSpecified As Boolean
    Public Property AllowOnlineCreditCardPayment As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property AllowOnlineCreditCardPaymentSpecified As Boolean
    Public Property AllowOnlineACHPayment As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property AllowOnlineACHPaymentSpecified As Boolean
  End Class

  Public Class SalesReceipt
    Inherits SalesTransaction
    Public Property PaymentRefNum As String
  End Class

  ''' <summary>
  ''' This stub's Estimate has an empty body, while the SDK's Estimate adds its own members such as
  ''' ExpirationDate and AcceptedBy.
  ''' </summary>
  Public Class Estimate
    Inherits SalesTransaction
  End Class

  ''' <summary>
  ''' The SDK's CreditMemo also has RemainingCredit, which this stub leaves out.
  ''' </summary>
  Public Class CreditMemo
    Inherits SalesTransaction
    Public Property InvoiceRef As ReferenceType
  End Class

  Public Class RefundReceipt
    Inherits SalesTransaction
  End Class

  Public Class SalesOrder
    Inherits SalesTransaction
  End Class

  Public Class PurchaseByVendor
    Inherits Transaction
    Public Property VendorRef As ReferenceType
    Public Property APAccountRef As ReferenceType
    Public Property SalesTermRef As ReferenceType
    Public Property Memo As String
  End Class

  Public Class Bill
    Inherits PurchaseByVendor
    Public Property DueDate As Date
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property DueDateSpecified As Boolean
    Public Property ShipAddr As PhysicalAddress
    Public Property Balance As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property BalanceSpecified As Boolean
  End Class

  Public Class VendorCredit
    Inherits PurchaseByVendor
  End Class

  Public Class PurchaseOrder
    Inherits PurchaseByVendor
    Public Property DueDate As Date
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property DueDateSpecified As Boolean
    Public Property ShipAddr As PhysicalAddress
    Public Property ShipMethodRef As ReferenceType
    Public Property POStatus As PurchaseOrderStatusEnum
  End Class

  Public Class Purchase
    Inherits Transaction
    Public Property AccountRef As ReferenceType
    Public Property PaymentType As PaymentTypeEnum
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property PaymentTypeSpecified As Boolean
    Public Property EntityRef As ReferenceType
    Public Property Credit As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property CreditSpecified As Boolean
    Public Property RemitToAddr As PhysicalAddress
    Public Property PrintStatus As PrintStatusEnum
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property PrintStatusSpecified As Boolean
    Public Property Memo As String
  End Class

  Public Class Payment
    Inherits Transaction
    Public Property CustomerRef As ReferenceType
    Public Property ARAccountRef As ReferenceType
    Public Property DepositToAccountRef As ReferenceType
    Public Property PaymentMethodRef As ReferenceType
    Public Property PaymentRefNum As String
    Public Property UnappliedAmt As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property UnappliedAmtSpecified As Boolean
  End Class

  Public Class Deposit
    Inherits Transaction
    Public Property DepositToAccountRef As ReferenceType
    Public Property CashBack As CashBackInfo
  End Class

  Public Class CashBackInfo
    Public Property AccountRef As ReferenceType
    Public Property Amount As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property AmountSpecified As Boolean
    Public Property Memo As String
  End Class

  Public Class Transfer
    Inherits Transaction
    Public Property FromAccountRef As ReferenceType
    Public Property ToAccountRef As ReferenceType
    Public Property Amount As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property AmountSpecified As Boolean
    Public Property ClassRef As ReferenceType
  End Class

  ''' <summary>
  ''' This stub's JournalEntry has an empty body, while the SDK's JournalEntry adds an Adjustment
  ''' flag.
  ''' </summary>
  Public Class JournalEntry
    Inherits Transaction
  End Class

  <System.Xml.Serialization.XmlInclude(GetType(BillPaymentCheck))>
  <System.Xml.Serialization.XmlInclude(GetType(CreditCardPayment))>
  Public Class BillPayment
    Inherits Transaction
    Public Property VendorRef As ReferenceType
    Public Property APAccountRef As ReferenceType
    Public Property PayType As BillPaymentTypeEnum
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property PayTypeSpecified As Boolean
    Public Property AnyIntuitObject As Object
  End Class

  Public Class BillPaymentCheck
    Public Property BankAccountRef As ReferenceType
    Public Property PrintStatus As PrintStatusEnum
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property PrintStatusSpecified As Boolean
    Public Property PayeeAddr As PhysicalAddress
    Public Property CheckDetail As CheckPayment
  End Class

  Public Class CheckPayment
    Public Property CheckNum As String
    Public Property BankName As String
  End Class

  Public Class CreditCardPayment
    Public Property CreditChargeInfo As CreditChargeInfo
  End Class

  Public Class CreditChargeInfo
    Public Property Amount As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property AmountSpecified As Boolean
  End Class

  <System.Xml.Serialization.XmlInclude(GetType(ReferenceType))>
  Public Class TimeActivity
    Inherits Transaction
    Public Property [NameOf] As TimeActivityTypeEnum
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property NameOfSpecified As Boolean
    Public Property AnyIntuitObject As Object
    Public Property NameAndId As String
    Public Property CustomerRef As ReferenceType
    Public Property ItemRef As ReferenceType
    Public Property ClassRef As ReferenceType
    Public Property PayrollItemRef As ReferenceType
    Public Property BillableStatus As BillableStatusEnum
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property BillableStatusSpecified As Boolean
    Public Property Taxable As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property TaxableSpecified As Boolean
    Public Property HourlyRate As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property HourlyRateSpecified As Boolean
    Public Property Hours As Integer
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property HoursSpecified As Boolean
    Public Property Minutes As Integer
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property MinutesSpecified As Boolean
    Public Property BreakHours As Integer
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property BreakHoursSpecified As Boolean
    Public Property BreakMinutes As Integer
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property BreakMinutesSpecified As Boolean
    Public Property StartTime As Date
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property StartTimeSpecified As Boolean
    Public Property EndTime As Date
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property EndTimeSpecified As Boolean
    Public Property Description As String
  End Class

  Public Class TxnTaxDetail
    Public Property DefaultTaxCodeRef As ReferenceType
    Public Property TxnTaxCodeRef As ReferenceType
    Public Property TotalTax As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property TotalTaxSpecified As Boolean
    Public Property TaxLine As Line()
  End Class

End Namespace
