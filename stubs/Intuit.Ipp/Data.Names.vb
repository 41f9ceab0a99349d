' Stand-in for the online accounting SDK's Intuit.Ipp.Data list entities (customers, vendors, items, accounts, terms, taxes...).
Namespace Intuit.Ipp.Data

  Public Class NameBase
    Inherits IntuitEntity
    Public Property Title As String
    Public Property GivenName As String
    Public Property MiddleName As String
    Public Property FamilyName As String
    Public Property Suffix As String
    Public Property FullyQualifiedName As String
    Public Property CompanyName As String
    Public Property DisplayName As String
    Public Property PrintOnCheckName As String
    Public Property Active As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property ActiveSpecified As Boolean
    Public Property PrimaryPhone As TelephoneNumber
    Public Property AlternatePhone As TelephoneNumber
    Public Property Mobile As TelephoneNumber
    Public Property Fax As TelephoneNumber
    Public Property PrimaryEmailAddr As EmailAddress
    Public Property WebAddr As WebSiteAddress
    Public Property Notes As String
    Public Property Organization As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property OrganizationSpecified As Boolean
  End Class

  ''' <summary>
  ''' The SDK's Customer also has Balance and BalanceWithJobs, which this stub leaves out.
  ''' </summary>
  Public Class Customer
    Inherits NameBase
    Public Property Taxable As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property TaxableSpecified As Boolean
    Public Property BillAddr As PhysicalAddress
    Public Property ShipAddr As PhysicalAddress
    Public Property ParentRef As ReferenceType
    Public Property CustomerTypeRef As ReferenceType
    Public Property DefaultTaxCodeRef As ReferenceType
    Public Property AcctNum As String
    Public Property PreferredDeliveryMethod As String
    Public Property CurrencyRef As ReferenceType
    Public Property IsProject As Boolean
  End Class

  Public Class Vendor
    Inherits NameBase
    Public Property BillAddr As PhysicalAddress
    Public Property TaxIdentifier As String
    Public Property TermRef As ReferenceType
    Public Property AcctNum As String
    Public Property Vendor1099 As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property Vendor1099Specified As Boolean
    Public Property CurrencyRef As ReferenceType
    Public Property APAccountRef As ReferenceType
    Public Property BusinessNumber As String
    Public Property ContactName As String
    Public Property Balance As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property BalanceSpecified As Boolean
  End Class

  Public Class Employee
    Inherits NameBase
    Public Property EmployeeNumber As String
    Public Property SSN As String
    Public Property PrimaryAddr As PhysicalAddress
  End Class

  Public Class TaxAgency
    Inherits Vendor
  End Class

  Public Class Item
    Inherits IntuitEntity
    Public Property Name As String
    Public Property Sku As String
    Public Property Description As String
    Public Property Active As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property ActiveSpecified As Boolean
    Public Property SubItem As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property SubItemSpecified As Boolean
    Public Property ParentRef As ReferenceType
    Public Property FullyQualifiedName As String
    Public Property Taxable As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property TaxableSpecified As Boolean
    Public Property SalesTaxIncluded As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property SalesTaxIncludedSpecified As Boolean
    Public Property UnitPrice As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property UnitPriceSpecified As Boolean
    Public Property [Type] As ItemTypeEnum
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property TypeSpecified As Boolean
    Public Property IncomeAccountRef As ReferenceType
    Public Property PurchaseDesc As String
    Public Property PurchaseCost As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property PurchaseCostSpecified As Boolean
    Public Property ExpenseAccountRef As ReferenceType
    Public Property AssetAccountRef As ReferenceType
    Public Property PrefVendorRef As ReferenceType
    Public Property TrackQtyOnHand As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property TrackQtyOnHandSpecified As Boolean
    Public Property QtyOnHand As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property QtyOnHandSpecified As Boolean
    Public Property QtyOnPurchaseOrder As Decimal
    Public Property QtyOnSalesOrder As Decimal
    Public Property ReorderPoint As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property ReorderPointSpecified As Boolean
    Public Property InvStartDate As Date
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property InvStartDateSpecified As Boolean
    Public Property ManPartNum As String
    Public Property SalesTaxCodeRef As ReferenceType
    Public Property PurchaseTaxCodeRef As ReferenceType
    Public Property ClassRef As ReferenceType
  End Class

  ''' <summary>
  ''' The SDK's Account also has CurrentBalance and Classification, which this stub leaves out.
  ''' </summary>
  Public Class Account
    Inherits IntuitEntity
    Public Property Name As String
    Public Property ParentRef As ReferenceType
    Public Property Description As String
    Public Property FullyQualifiedName As String
    Public Property Active As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property ActiveSpecified As Boolean
    Public Property AccountType As AccountTypeEnum
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property AccountTypeSpecified As Boolean
    Public Property AccountSubType As String
    Public Property AcctNum As String
    Public Property BankNum As String
    Public Property OpeningBalance As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property OpeningBalanceSpecified As Boolean
    Public Property OpeningBalanceDate As Date
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property OpeningBalanceDateSpecified As Boolean
  End Class

  Public Class [Class]
    Inherits IntuitEntity
    Public Property Name As String
    Public Property ParentRef As ReferenceType
    Public Property FullyQualifiedName As String
    Public Property Active As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property ActiveSpecified As Boolean
  End Class

  Public Class Department
    Inherits IntuitEntity
    Public Property Name As String
    Public Property ParentRef As ReferenceType
    Public Property FullyQualifiedName As String
    Public Property Active As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property ActiveSpecified As Boolean
  End Class

  Public Class CustomerType
    Inherits IntuitEntity
    Public Property Name As String
    Public Property FullyQualifiedName As String
    Public Property Active As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property ActiveSpecified As Boolean
  End Class

  Public Class Term
    Inherits IntuitEntity
    Public Property Name As String
    Public Property Active As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property ActiveSpecified As Boolean
    Public Property [Type] As String
    Public Property DiscountPercent As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property DiscountPercentSpecified As Boolean
    Public Property AnyIntuitObjects As Object()
    Public Property ItemsElementName As ItemsChoiceType()
  End Class

  Public Class PaymentMethod
    Inherits IntuitEntity
    Public Property Name As String
    Public Property Active As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property ActiveSpecified As Boolean
  End Class

  Public Class ShipMethod
    Inherits IntuitEntity
    Public Property Name As String
  End Class

  Public Class Currency
    Inherits IntuitEntity
    Public Property Name As String
    Public Property Active As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property ActiveSpecified As Boolean
  End Class

  Public Class CompanyCurrency
    Inherits IntuitEntity
    Public Property Code As String
    Public Property Name As String
    Public Property Active As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property ActiveSpecified As Boolean
  End Class

  Public Class ExchangeRate
    Inherits IntuitEntity
    Public Property SourceCurrencyCode As String
    Public Property Rate As Decimal
    Public Property AsOfDate As Date
  End Class

  Public Class TaxCode
    Inherits IntuitEntity
    Public Property Name As String
    Public Property Active As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property ActiveSpecified As Boolean
    Public Property Hidden As Boolean
    Public Property TaxGroup As Boolean
    Public Property SalesTaxRateList As TaxRateList
  End Class

  Public Class TaxRateList
    Public Property TaxRateDetail As TaxRateDetail()
  End Class

  Public Class TaxRateDetail
    Public Property TaxRateRef As ReferenceType
    Public Property TaxOnTaxOrder As Integer
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property TaxOnTaxOrderSpecified As Boolean
  End Class

  Public Class TaxRate
    Inherits IntuitEntity
    Public Property Name As String
    Public Property Description As String
    Public Property Active As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property ActiveSpecified As Boolean
    Public Property RateValue As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property RateValueSpecified As Boolean
    Public Property AgencyRef As ReferenceType
  End Class

  Public Class TaxService
    Inherits IntuitEntity
    Public Property TaxCode As String
    Public Property TaxCodeId As String
    Public Property TaxRateDetails As TaxRateDetails()
  End Class

  Public Class TaxRateDetails
    Public Property TaxRateName As String
    Public Property TaxRateId As String
    Public Property RateValue As Decimal
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property RateValueSpecified As Boolean
    Public Property TaxAgencyId As String
  End Class

  Public Class Attachable
    Inherits IntuitEntity
    Public Property FileName As String
    Public Property Note As String
    Public Property ContentType As String
    Public Property AttachableRef As AttachableRef()
  End Class

End Namespace
