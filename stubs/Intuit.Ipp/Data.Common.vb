' Stand-in for the online accounting SDK's Intuit.Ipp.Data common shapes (entity base, references, addresses).
Namespace Intuit.Ipp.Data

  ' What every entity the services take and give back is.
  Public Interface IEntity
  End Interface

  ''' <summary>
  ''' Plain property bags with no behaviour of their own; each *Specified flag is itself kept out of
  ''' JSON and XML output.
  ''' </summary>
  Public Class IntuitEntity
    Implements IEntity
    Public Property Id As String
    Public Property SyncToken As String
    Public Property MetaData As ModificationMetaData
    Public Property CustomField As CustomField()
    Public Property status As String
    Public Property sparse As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property sparseSpecified As Boolean
  End Class

  Public Class ReferenceType
    Public Property Value As String
    Public Property name As String
    Public Property [type] As String
  End Class

  Public Class ModificationMetaData
    Public Property CreateTime As Date
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property CreateTimeSpecified As Boolean
    Public Property LastUpdatedTime As Date
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property LastUpdatedTimeSpecified As Boolean
    Public Property LastChangedInQB As Date
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property LastChangedInQBSpecified As Boolean
  End Class

  Public Class PhysicalAddress
    Public Property Line1 As String
    Public Property Line2 As String
    Public Property Line3 As String
    Public Property Line4 As String
    Public Property Line5 As String
    Public Property City As String
    Public Property Country As String
    Public Property CountryCode As String
    Public Property CountrySubDivisionCode As String
    Public Property PostalCode As String
    Public Property Note As String
  End Class

  Public Class EmailAddress
    Public Property Address As String
  End Class

  Public Class TelephoneNumber
    Public Property FreeFormNumber As String
  End Class

  Public Class WebSiteAddress
    Public Property URI As String
  End Class

  Public Class MemoRef
    Public Property Value As String
  End Class

  Public Class NameValue
    Public Property Name As String
    Public Property Value As String
  End Class

  Public Class CustomField
    Public Property DefinitionId As String
    Public Property Name As String
    Public Property [Type] As CustomFieldTypeEnum
    Public Property AnyIntuitObject As Object
  End Class

  Public Class CustomFieldDefinition
    Inherits IntuitEntity
  End Class

  Public Class LinkedTxn
    Public Property TxnId As String
    Public Property TxnType As String
    Public Property TxnLineId As String
  End Class

  Public Class EntityTypeRef
    Public Property [Type] As EntityTypeEnum
    Public Property EntityRef As ReferenceType
  End Class

  Public Class AttachableRef
    Public Property EntityRef As ReferenceType
    Public Property IncludeOnSend As Boolean
    <Newtonsoft.Json.JsonIgnore, System.Xml.Serialization.XmlIgnore> Public Property IncludeOnSendSpecified As Boolean
  End Class

End Namespace
