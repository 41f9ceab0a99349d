' Stand-in for the online accounting SDK's Intuit.Ipp.Data company and preferences entities.
Namespace Intuit.Ipp.Data

  ''' <summary>
  ''' Property bags for company details and preferences grouped by area, where CompanyInfo adds
  ''' country and name/value extras to Company, and each *Specified flag is itself kept out of JSON
  ''' and XML output.
  ''' </summary>
  Public Class Company
    Inherits IntuitEntity
    Public Property CompanyName As String
    Public Property LegalName As String
    Public Property CompanyAddr As PhysicalAddress
    Public Property LegalAddr As PhysicalAddress
    Public Property PrimaryPhone As TelephoneNumber
    Public Property Fax As TelephoneNumber
    Public Property Email As EmailAddress
    Public Property WebSite As WebSiteAddress
    Public Property EmployerId As String
  End Class

  Public Class CompanyInfo
    Inherits Company
    Public Property Country As String
    Public Property NameValue As NameValue()
  End Class

  Public Class Preferences
    Inherits IntuitEntity
    Public Property AccountingInfoPrefs As CompanyAccountingPrefs
    Public Property SalesFormsPrefs As SalesFormsPrefs
    Public Property VendorAndPurchasesPrefs As VendorAndPurchasesPrefs
    Public Property TaxPrefs As TaxPrefs
    Public Property CurrencyPrefs As CurrencyPrefs
    Public Property OtherPrefs As NameValue()
  End Class

  Public Class CompanyAccountingPrefs
    Public Property UseAccountNumbers As Boolean
    Public Property ClassTrackingPerTxn As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property ClassTrackingPerTxnSpecified As Boolean
    Public Property ClassTrackingPerTxnLine As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property ClassTrackingPerTxnLineSpecified As Boolean
    Public Property TrackDepartments As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property TrackDepartmentsSpecified As Boolean
    Public Property BookCloseDate As Date
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property BookCloseDateSpecified As Boolean
    Public Property AutoJournalEntryNumber As Boolean
  End Class

  Public Class SalesFormsPrefs
    Public Property CustomField As CustomFieldDefinition()
    Public Property AllowDeposit As Boolean
    Public Property AllowDiscount As Boolean
    Public Property AllowEstimates As Boolean
    Public Property AllowServiceDate As Boolean
    Public Property AllowShipping As Boolean
    Public Property AutoApplyCredit As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property AutoApplyCreditSpecified As Boolean
    Public Property AutoApplyPayments As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property AutoApplyPaymentsSpecified As Boolean
    Public Property CustomTxnNumbers As Boolean
    Public Property DefaultItem As ReferenceType
  End Class

  Public Class VendorAndPurchasesPrefs
    Public Property TrackingByCustomer As Boolean
    Public Property EnableBills As Boolean
    Public Property POCustomField As CustomFieldDefinition()
    Public Property UsingInventory As Boolean
    Public Property UsingMultiLocationInventory As Boolean
    Public Property AutomaticBillPayment As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property AutomaticBillPaymentSpecified As Boolean
  End Class

  Public Class TaxPrefs
    Public Property UsingSalesTax As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property UsingSalesTaxSpecified As Boolean
    Public Property PaySalesTax As PaySalesTaxEnum
    Public Property PartnerTaxEnabled As Boolean
    Public Property NonTaxableSalesTaxCodeRef As ReferenceType
    Public Property TaxableSalesTaxCodeRef As ReferenceType
  End Class

  Public Class CurrencyPrefs
    Public Property MultiCurrencyEnabled As Boolean
    Public Property HomeCurrency As ReferenceType
  End Class

End Namespace
