' Stand-in for the desktop accounting SDK (QBFC16): the one node type behind every request, response, list and field object.
Imports System.Dynamic
Imports System.Globalization
Imports System.Xml
Imports System.Xml.Linq

Namespace Interop.QBFC16

  ''' <summary>The field, list and OR-choice protocol every request/response object has.</summary>
  Public Interface IQBBase
    Sub SetValue(ByVal pValue As Object)
    Function GetValue() As Object
    Function IsSet() As Boolean
    Sub SetEmpty()
    Function GetAsString() As String
    Function GetMaxLength() As Integer
    Function GetMaxLengthByEdition(ByVal pEdition As Object) As Integer
    Function Append() As Object
    Sub Add(ByVal pValue As Object)
    Function GetAt(ByVal pIndex As Integer) As Object
    Function GetAtAsString(ByVal pIndex As Integer) As String
    ReadOnly Property Count As Integer
    Sub Remove(ByVal pIndex As Integer)
    ReadOnly Property ortype As Integer
  End Interface

  ''' <summary>
  ''' A node of a request or response. It is a field (SetValue/GetValue), a record whose members
  ''' are child nodes reached by name (typed properties in the I* classes, any other name
  ''' late-bound), a list (Append/Add/GetAt/Count) or an OR choice (ortype). On the request side an
  ''' absent member is made on first use; on the response side (IsRet) it is Nothing.
  ''' </summary>
  Public Class QBObj
    Inherits DynamicObject
    Implements IQBBase, IConvertible

    Friend NodeName As String = ""
    Friend IsRet As Boolean
    Friend Kids As New List(Of QBObj)
    Friend Items As New List(Of QBObj)
    Friend Val As Object
    Friend HasVal As Boolean

    Friend Function FindKid(ByVal pName As String) As QBObj
      For Each k As QBObj In Kids
        If String.Equals(k.NodeName, pName, StringComparison.OrdinalIgnoreCase) Then Return k
      Next
      Return Nothing
    End Function

    Friend TypeOwner As QBObj
    Friend Shown As String

    Protected Function Child(ByVal pName As String) As Object
      Dim k As QBObj = FindKid(pName)
      If k Is Nothing AndAlso String.Equals(pName, "Type", StringComparison.OrdinalIgnoreCase) Then Return ObjectType()
      If k Is Nothing AndAlso Not IsRet Then k = NewKid(pName)
      Return k
    End Function

    ''' <summary>
    ''' An object's Type when it has no Type field of its own: the object's type name (GetAsString
    ''' gives e.g. "InvoiceRet", GetValue the ENObjectType value where there is one). Setting it makes
    ''' it a field of the object.
    ''' </summary>
    Private Function ObjectType() As QBObj
      Dim t As New QBObj
      t.NodeName = "Type"
      t.IsRet = IsRet
      t.TypeOwner = Me
      Dim b As String = NodeName
      For Each suf As String In {"RetList", "Ret", "List"}
        If b.EndsWith(suf) AndAlso b.Length > suf.Length Then
          b = b.Substring(0, b.Length - suf.Length)
          Exit For
        End If
      Next
      If [Enum].GetNames(GetType(ENObjectType)).Contains("ot" & b) Then t.Val = [Enum].Parse(GetType(ENObjectType), "ot" & b) Else t.Val = NodeName
      t.HasVal = True
      t.Shown = NodeName
      Return t
    End Function

    Friend Function NewKid(ByVal pName As String) As QBObj
      Dim k As QBObj = MakeNode(pName)
      k.IsRet = IsRet
      Kids.Add(k)
      Return k
    End Function

    Friend Function SetKid(ByVal pName As String, ByVal pVal As Object) As QBObj
      Dim k As QBObj = FindKid(pName)
      If k Is Nothing Then k = NewKid(pName)
      k.SetValue(pVal)
      Return k
    End Function

    ''' <summary>Members whose interface is not named after them.</summary>
    Private Shared ReadOnly NodeAlias As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
      {"SupportedQBXMLVersionList", "BSTRList"}, {"AssignToObjectList", "ENAssignToObjectList"}}

    ''' <summary>The class name+Obj (behind the interface I+name) when this assembly has one, else a plain node.</summary>
    Friend Shared Function MakeNode(ByVal pName As String) As QBObj
      Dim cls As String = Nothing
      If Not NodeAlias.TryGetValue(pName, cls) Then cls = pName
      Dim t As Type = GetType(QBObj).Assembly.GetType("Interop.QBFC16." & cls & "Obj", False, True)
      Dim n As QBObj
      If t IsNot Nothing AndAlso GetType(QBObj).IsAssignableFrom(t) AndAlso Not t.IsAbstract Then
        n = CType(Activator.CreateInstance(t), QBObj)
      Else
        n = New QBObj
      End If
      n.NodeName = pName
      Return n
    End Function

    Friend ReadOnly Property ItemName As String
      Get
        If NodeName.EndsWith("List", StringComparison.OrdinalIgnoreCase) Then Return NodeName.Substring(0, NodeName.Length - 4)
        Return NodeName & "Item"
      End Get
    End Property

    Friend ReadOnly Property IsList As Boolean
      Get
        Return Items.Count > 0 OrElse NodeName.EndsWith("List", StringComparison.OrdinalIgnoreCase)
      End Get
    End Property

    ' ---- field protocol ----
    Public Sub SetValue(ByVal pValue As Object) Implements IQBBase.SetValue
      Val = pValue
      HasVal = True
      Shown = Nothing
      If TypeOwner IsNot Nothing AndAlso TypeOwner.FindKid("Type") Is Nothing Then TypeOwner.Kids.Add(Me)
      TypeOwner = Nothing
    End Sub

    Public Function GetValue() As Object Implements IQBBase.GetValue
      If Not HasVal Then Throw New InvalidOperationException("The field " & NodeName & " has no value.")
      Return Val
    End Function

    Public Function IsSet() As Boolean Implements IQBBase.IsSet
      If HasVal OrElse Items.Count > 0 Then Return True
      For Each k As QBObj In Kids
        If k.IsSet Then Return True
      Next
      Return False
    End Function

    Public Sub SetAsString(ByVal pValue As String)
      SetValue(pValue)
    End Sub

    Public Sub SetEmpty() Implements IQBBase.SetEmpty
      Val = ""
      HasVal = True
    End Sub

    Public Function GetAsString() As String Implements IQBBase.GetAsString
      If Shown IsNot Nothing Then Return Shown
      If Not HasVal Then Return ""
      If TypeOf Val Is [Enum] Then Return ShortName(Val.ToString)
      Return ValueText(Val)
    End Function

    Public Function GetMaxLength() As Integer Implements IQBBase.GetMaxLength
      Return MaxLen(NodeName)
    End Function

    ''' <summary>
    ''' pEdition is ignored here, so every edition gets the same length from MaxLen; the real
    ''' GetMaxLengthByEdition exists to give a field's limit for the edition passed to it.
    ''' </summary>
    Public Function GetMaxLengthByEdition(ByVal pEdition As Object) As Integer Implements IQBBase.GetMaxLengthByEdition
      Return MaxLen(NodeName)
    End Function

    ''' <summary>
    ''' In this stub the length depends only on the field's own name, whatever object it belongs to,
    ''' and any name not listed gets 4095. The real library gives each field of each request type
    ''' the limit its own definition sets.
    ''' </summary>
    Friend Shared Function MaxLen(ByVal pName As String) As Integer
      Select Case LCase(pName)
        Case "name", "companyname", "firstname", "lastname", "contact", "altcontact", "printas"
          Return 41
        Case "addr1", "addr2", "addr3", "addr4", "addr5"
          Return 41
        Case "city", "state", "province", "country", "county"
          Return 31
        Case "postalcode", "phone", "altphone", "fax", "mobile", "pager", "middlename", "salutation", "jobtitle"
          Return 21
        Case "refnumber", "ponumber", "fob", "other"
          Return 25
        Case "accountnumber", "resalenumber", "other1", "other2"
          Return 99
        Case "email", "cc"
          Return 1023
        Case "fullname"
          Return 209
        Case Else
          Return 4095
      End Select
    End Function

    ' ---- list protocol ----
    Public Function Append() As Object Implements IQBBase.Append
      Dim n As QBObj = MakeNode(ItemName)
      n.IsRet = IsRet
      Items.Add(n)
      Return n
    End Function

    Public Sub Add(ByVal pValue As Object) Implements IQBBase.Add
      Dim n As New QBObj
      n.NodeName = ItemName
      n.SetValue(pValue)
      Items.Add(n)
    End Sub

    Public Sub AddAsString(ByVal pValue As String)
      Add(pValue)
    End Sub

    Public Function GetAt(ByVal pIndex As Integer) As Object Implements IQBBase.GetAt
      Dim n As QBObj = Items(pIndex)
      If n.HasVal AndAlso n.Kids.Count = 0 Then Return n.Val
      Return n
    End Function

    Public Function GetAtAsString(ByVal pIndex As Integer) As String Implements IQBBase.GetAtAsString
      Dim n As QBObj = Items(pIndex)
      If n.HasVal Then Return n.GetAsString()
      Return n.NodeName
    End Function

    Public ReadOnly Property Count As Integer Implements IQBBase.Count
      Get
        Return Items.Count
      End Get
    End Property

    Public Sub Remove(ByVal pIndex As Integer) Implements IQBBase.Remove
      Items.RemoveAt(pIndex)
    End Sub

    ' ---- OR choice ----
    ''' <summary>The EN{type} value naming the member that is set, or its NotSet value (else -1).</summary>
    Public ReadOnly Property ortype As Integer Implements IQBBase.ortype
      Get
        Dim et As Type = GetType(QBObj).Assembly.GetType("Interop.QBFC16.EN" & NodeName, False, True)
        If et Is Nothing Then Return -1
        For Each k As QBObj In Kids
          If Not k.IsSet Then Continue For
          For Each en As String In [Enum].GetNames(et)
            If en.EndsWith(k.NodeName, StringComparison.OrdinalIgnoreCase) Then Return CInt([Enum].Parse(et, en))
          Next
        Next
        For Each en As String In [Enum].GetNames(et)
          If en.EndsWith("NotSet", StringComparison.OrdinalIgnoreCase) Then Return CInt([Enum].Parse(et, en))
        Next
        Return -1
      End Get
    End Property

    ' ---- a field read as a plain value (CStr, CDbl, ... on the object itself) ----
    Public Overrides Function ToString() As String
      If HasVal Then Return ValueText(Val)
      Return NodeName
    End Function

    Private ReadOnly Property Plain As Object
      Get
        If Not HasVal Then Throw New InvalidCastException("The field " & NodeName & " has no value.")
        Return Val
      End Get
    End Property

    Public Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
      If HasVal AndAlso TypeOf Val Is IConvertible Then Return CType(Val, IConvertible).GetTypeCode
      Return TypeCode.Object
    End Function
    Public Function ToBoolean(ByVal provider As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
      Return CBool(Plain)
    End Function
    Public Function ToByte(ByVal provider As IFormatProvider) As Byte Implements IConvertible.ToByte
      Return CByte(Plain)
    End Function
    Public Function ToChar(ByVal provider As IFormatProvider) As Char Implements IConvertible.ToChar
      Return CChar(Plain)
    End Function
    Public Function ToDateTime(ByVal provider As IFormatProvider) As Date Implements IConvertible.ToDateTime
      Return CDate(Plain)
    End Function
    Public Function ToDecimal(ByVal provider As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
      Return CDec(Plain)
    End Function
    Public Function ToDouble(ByVal provider As IFormatProvider) As Double Implements IConvertible.ToDouble
      Return CDbl(Plain)
    End Function
    Public Function ToInt16(ByVal provider As IFormatProvider) As Short Implements IConvertible.ToInt16
      Return CShort(Plain)
    End Function
    Public Function ToInt32(ByVal provider As IFormatProvider) As Integer Implements IConvertible.ToInt32
      Return CInt(Plain)
    End Function
    Public Function ToInt64(ByVal provider As IFormatProvider) As Long Implements IConvertible.ToInt64
      Return CLng(Plain)
    End Function
    Public Function ToSByte(ByVal provider As IFormatProvider) As SByte Implements IConvertible.ToSByte
      Return CSByte(Plain)
    End Function
    Public Function ToSingle(ByVal provider As IFormatProvider) As Single Implements IConvertible.ToSingle
      Return CSng(Plain)
    End Function
    Public Function ToString1(ByVal provider As IFormatProvider) As String Implements IConvertible.ToString
      Return CStr(Plain)
    End Function
    Public Function ToType(ByVal conversionType As Type, ByVal provider As IFormatProvider) As Object Implements IConvertible.ToType
      If conversionType.IsInstanceOfType(Me) Then Return Me
      Return Convert.ChangeType(Plain, conversionType, provider)
    End Function
    Public Function ToUInt16(ByVal provider As IFormatProvider) As UShort Implements IConvertible.ToUInt16
      Return CUShort(Plain)
    End Function
    Public Function ToUInt32(ByVal provider As IFormatProvider) As UInteger Implements IConvertible.ToUInt32
      Return CUInt(Plain)
    End Function
    Public Function ToUInt64(ByVal provider As IFormatProvider) As ULong Implements IConvertible.ToUInt64
      Return CULng(Plain)
    End Function

    ' ---- late-bound members ----
    Public Overrides Function TryGetMember(ByVal binder As GetMemberBinder, ByRef result As Object) As Boolean
      ' Any member name is accepted here. On the request side an unknown name becomes a new empty
      ' child, and on the response side it gives Nothing. A real COM object of the library has
      ' only its defined members and raises an error for any other name.
      result = Child(binder.Name)
      Return True
    End Function

    Public Overrides Function TrySetMember(ByVal binder As SetMemberBinder, ByVal value As Object) As Boolean
      SetKid(binder.Name, value)
      Return True
    End Function

    Public Overrides Function TryInvokeMember(ByVal binder As InvokeMemberBinder, ByVal args() As Object, ByRef result As Object) As Boolean
      If args IsNot Nothing AndAlso args.Length > 0 Then Return False
      result = Child(binder.Name)
      Return True
    End Function

    ' ---- XML form (ToXMLString, the company store file) ----
    Friend Shared Function ValueText(ByVal v As Object) As String
      If v Is Nothing Then Return ""
      If TypeOf v Is Date Then
        Dim d As Date = CDate(v)
        If d.TimeOfDay = TimeSpan.Zero Then Return d.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
        Return d.ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture)
      End If
      If TypeOf v Is Boolean Then Return If(CBool(v), "true", "false")
      If TypeOf v Is [Enum] Then Return v.ToString
      If TypeOf v Is IFormattable Then Return CType(v, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
      Return v.ToString
    End Function

    ''' <summary>The member named pText, as written or without its lower-case prefix ("atBank" or "Bank").</summary>
    Friend Shared Function EnumName(ByVal pType As Type, ByVal pText As String) As String
      Dim t As String = Trim(pText)
      For Each n As String In [Enum].GetNames(pType)
        If String.Equals(n, t, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(ShortName(n), t, StringComparison.OrdinalIgnoreCase) Then Return n
      Next
      Return Nothing
    End Function

    ''' <summary>An enum member's name as the company writes it: without the lower-case prefix.</summary>
    Friend Shared Function ShortName(ByVal pName As String) As String
      Dim i As Integer = 0
      While i < pName.Length AndAlso Char.IsLower(pName(i))
        i += 1
      End While
      If i = 0 OrElse i >= pName.Length Then Return pName
      Return pName.Substring(i).TrimStart("_"c)
    End Function

    Friend Shared Function ValueKind(ByVal v As Object) As String
      If TypeOf v Is [Enum] Then Return "e:" & v.GetType.Name
      If TypeOf v Is Date Then Return "d"
      If TypeOf v Is Boolean Then Return "b"
      If TypeOf v Is Double OrElse TypeOf v Is Single OrElse TypeOf v Is Decimal Then Return "n"
      If TypeOf v Is Integer OrElse TypeOf v Is Short OrElse TypeOf v Is Long OrElse TypeOf v Is Byte Then Return "i"
      Return ""
    End Function

    Friend Shared Function ParseValue(ByVal pText As String, ByVal pKind As String) As Object
      Select Case True
        Case pKind = "d"
          Return Date.Parse(pText, CultureInfo.InvariantCulture)
        Case pKind = "b"
          Return LCase(Trim(pText)) = "true" OrElse Trim(pText) = "1"
        Case pKind = "n"
          Return Double.Parse(pText, CultureInfo.InvariantCulture)
        Case pKind = "i"
          Return Integer.Parse(pText, CultureInfo.InvariantCulture)
        Case pKind.StartsWith("e:")
          Dim et As Type = GetType(QBObj).Assembly.GetType("Interop.QBFC16." & pKind.Substring(2), False, True)
          If et Is Nothing Then Return pText
          If IsNumeric(pText) Then Return [Enum].ToObject(et, CInt(pText))
          Dim en As String = EnumName(et, pText)
          If en Is Nothing Then Return pText
          Return [Enum].Parse(et, en)
        Case Else
          Return pText
      End Select
    End Function

    Friend Function ToXml() As XElement
      Dim e As New XElement(XmlName(NodeName))
      If HasVal Then
        Dim k As String = ValueKind(Val)
        If k <> "" Then e.SetAttributeValue("t", k)
        e.Value = ValueText(Val)
      End If
      For Each k As QBObj In Kids
        If k.IsSet Then e.Add(k.ToXml())
      Next
      For Each k As QBObj In Items
        e.Add(k.ToXml())
      Next
      Return e
    End Function

    Private Shared Function XmlName(ByVal pName As String) As String
      If pName = "" Then Return "Node"
      Return XmlConvert.EncodeLocalName(pName)
    End Function

    Friend Shared Function FromXml(ByVal pEl As XElement, ByVal pIsRet As Boolean, Optional ByVal pName As String = Nothing) As QBObj
      Dim n As QBObj = MakeNode(If(pName, pEl.Name.LocalName))
      n.IsRet = pIsRet
      Dim list As Boolean = n.NodeName.EndsWith("List", StringComparison.OrdinalIgnoreCase)
      If Not pEl.HasElements Then
        If list Then Return n
        Dim kind As String = If(CStr(pEl.Attribute("t")), "")
        If kind = "" Then
          ' An enum field written by hand without t="e:..." (<AccountType>atBank</AccountType> or Bank).
          Dim et As Type = GetType(QBObj).Assembly.GetType("Interop.QBFC16.EN" & n.NodeName, False, True)
          If et IsNot Nothing AndAlso EnumName(et, pEl.Value) IsNot Nothing Then kind = "e:" & et.Name
        End If
        n.SetValue(ParseValue(pEl.Value, kind))
        Return n
      End If
      For Each c As XElement In pEl.Elements
        If list Then n.Items.Add(FromXml(c, pIsRet)) Else n.Kids.Add(FromXml(c, pIsRet))
      Next
      Return n
    End Function
  End Class

End Namespace
