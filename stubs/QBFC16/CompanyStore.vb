' Stand-in for the desktop accounting SDK (QBFC16): the local desktop company, an XML file that DoRequests reads and writes.
Imports System.Configuration
Imports System.Globalization
Imports System.Xml.Linq

Namespace Interop.QBFC16

  ''' <summary>
  ''' One company kept in an XML file: a root QBCompany element whose children are stored records
  ''' named as their Ret objects (CustomerRet, ItemServiceRet, AccountRet, InvoiceRet, ...), plus
  ''' optional CompanyRet, PreferencesRet and HostRet elements. Records may be written by hand:
  ''' missing ListID/TxnID, EditSequence, FullName and times are filled in when the file is read.
  ''' A value element may carry t="b|n|i|d|e:ENName" to give its type (text otherwise).
  ''' </summary>
  Public Class CompanyStore

    Friend Const FileSetting As String = "QBFC16_COMPANY_FILE"

    Friend ReadOnly FileName As String
    Private Doc As XDocument
    Private Shared ReadOnly Iterators As New Dictionary(Of String, List(Of QBObj))

    Private Shared ReadOnly TxnNames As String() = {"Invoice", "Bill", "Check", "Charge", "SalesReceipt", "SalesOrder", "Estimate",
      "CreditMemo", "PurchaseOrder", "ReceivePayment", "JournalEntry", "Deposit", "BillPaymentCheck", "BillPaymentCreditCard",
      "CreditCardCharge", "CreditCardCredit", "VendorCredit", "InventoryAdjustment", "TimeTracking", "ItemReceipt", "ARRefundCreditCard"}
    Private Shared ReadOnly ItemNames As String() = {"ItemService", "ItemInventory", "ItemOtherCharge", "ItemNonInventory",
      "ItemInventoryAssembly", "ItemFixedAsset", "ItemSubtotal", "ItemDiscount", "ItemPayment", "ItemSalesTax", "ItemSalesTaxGroup", "ItemGroup"}
    Private Shared ReadOnly EntityNames As String() = {"Customer", "Vendor", "Employee", "OtherName"}
    Private Shared ReadOnly TermsNames As String() = {"StandardTerms", "DateDrivenTerms"}

    ''' <summary>
    ''' The company that is open: the file named by the environment variable QBFC16_COMPANY_FILE,
    ''' else by the appSettings key of the same name, else Company.xml under the local
    ''' application data folder (QBFC16 sub-folder), which is made empty on first use.
    ''' </summary>
    Public Shared Function OpenCompanyFile() As String
      Dim fn As String = Environment.GetEnvironmentVariable(FileSetting)
      If String.IsNullOrEmpty(fn) Then
        Try
          fn = ConfigurationManager.AppSettings(FileSetting)
        Catch
          fn = Nothing
        End Try
      End If
      If String.IsNullOrEmpty(fn) Then
        fn = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "QBFC16", "Company.xml")
      End If
      Return fn
    End Function

    Public Sub New(ByVal pFileName As String)
      FileName = pFileName
      Load()
      Save()
    End Sub

    ' ---- file ----
    Private Sub Load()
      Doc = Nothing
      If IO.File.Exists(FileName) AndAlso New IO.FileInfo(FileName).Length > 0 Then
        Doc = XDocument.Load(FileName)
      End If
      If Doc Is Nothing OrElse Doc.Root Is Nothing Then
        Doc = New XDocument(New XElement("QBCompany"))
      End If
      Normalize()
    End Sub

    Private Sub Save()
      Dim d As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(FileName))
      If Not IO.Directory.Exists(d) Then IO.Directory.CreateDirectory(d)
      Doc.Save(FileName)
    End Sub

    Private ReadOnly Property Root As XElement
      Get
        Return Doc.Root
      End Get
    End Property

    ''' <summary>Fills the ids, sequence, names and times a hand-written record lacks.</summary>
    Private Sub Normalize()
      For Each r As XElement In Root.Elements.ToList
        Dim nm As String = r.Name.LocalName
        If Not nm.EndsWith("Ret") OrElse nm = "CompanyRet" OrElse nm = "PreferencesRet" OrElse nm = "HostRet" Then Continue For
        Dim ent As String = nm.Substring(0, nm.Length - 3)
        Dim isTxn As Boolean = Array.IndexOf(TxnNames, ent) >= 0
        Dim idName As String = If(isTxn, "TxnID", "ListID")
        If r.Element(idName) Is Nothing Then r.AddFirst(New XElement(idName, NewId()))
        If r.Element("TimeCreated") Is Nothing Then SetEl(r, "TimeCreated", Now)
        If r.Element("TimeModified") Is Nothing Then SetEl(r, "TimeModified", Now)
        If r.Element("EditSequence") Is Nothing Then SetEl(r, "EditSequence", NewSeq())
        If Not isTxn Then
          If r.Element("FullName") Is Nothing AndAlso r.Element("Name") IsNot Nothing Then
            Dim par As String = PathText(r, "ParentRef/FullName")
            SetEl(r, "FullName", If(par <> "", par & ":", "") & r.Element("Name").Value)
          End If
          If r.Element("IsActive") Is Nothing Then SetEl(r, "IsActive", True)
          If r.Element("Sublevel") Is Nothing AndAlso r.Element("FullName") IsNot Nothing Then
            SetEl(r, "Sublevel", r.Element("FullName").Value.Split(":"c).Length - 1)
          End If
          If (ent = "Customer" OrElse ent = "Vendor") AndAlso r.Element("Balance") Is Nothing Then
            SetEl(r, "Balance", 0.0)
            SetEl(r, "TotalBalance", 0.0)
          End If
        End If
      Next
    End Sub

    Private Shared Sub SetEl(ByVal pParent As XElement, ByVal pName As String, ByVal pValue As Object)
      Dim e As XElement = pParent.Element(pName)
      If e Is Nothing Then
        e = New XElement(pName)
        pParent.Add(e)
      End If
      Dim k As String = QBObj.ValueKind(pValue)
      e.SetAttributeValue("t", If(k = "", Nothing, k))
      e.Value = QBObj.ValueText(pValue)
    End Sub

    Private Shared Function PathText(ByVal pEl As XElement, ByVal pPath As String) As String
      Dim e As XElement = pEl
      For Each p As String In pPath.Split("/"c)
        If e Is Nothing Then Return ""
        e = ElementCI(e, p)
      Next
      If e Is Nothing Then Return ""
      Return e.Value
    End Function

    ''' <summary>A stored date, or the earliest date when the record has none.</summary>
    Private Shared Function DateOf(ByVal pEl As XElement, ByVal pName As String) As Date
      Dim d As Date
      If Date.TryParse(PathText(pEl, pName), CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d
      If Date.TryParse(PathText(pEl, pName), d) Then Return d
      Return Date.MinValue
    End Function

    Private Shared Function ElementCI(ByVal pEl As XElement, ByVal pName As String) As XElement
      For Each c As XElement In pEl.Elements
        If String.Equals(c.Name.LocalName, pName, StringComparison.OrdinalIgnoreCase) Then Return c
      Next
      Return Nothing
    End Function

    Private Function NextCounter(ByVal pName As String) As Integer
      Dim n As Integer = 0
      Dim a As XAttribute = Root.Attribute(pName)
      If a IsNot Nothing Then Integer.TryParse(a.Value, n)
      n += 1
      Root.SetAttributeValue(pName, n)
      Return n
    End Function

    Private Function NewId() As String
      Return Hex(&H80000000L + NextCounter("nextId")) & "-" & CLng((Date.UtcNow - New Date(1970, 1, 1)).TotalSeconds)
    End Function

    Private Shared Function NewSeq() As String
      Return CStr(CLng((Date.UtcNow - New Date(1970, 1, 1)).TotalSeconds))
    End Function

    ''' <summary>The company name: CompanyRet/CompanyName in the file, else the file's base name.</summary>
    Friend ReadOnly Property CompanyName As String
      Get
        Dim s As String = PathText(Root, "CompanyRet/CompanyName")
        If s = "" Then s = IO.Path.GetFileNameWithoutExtension(FileName)
        Return s
      End Get
    End Property

    ''' <summary>
    ''' Always the whole-numbered versions 1.0 to 16.0, whatever the company file holds. The real
    ''' host instead reports the qbXML versions its installed desktop program supports, and those
    ''' include fractional ones.
    ''' </summary>
    Friend Function Versions() As String()
      Dim l As New List(Of String)
      For i As Integer = 1 To 16
        l.Add(i & ".0")
      Next
      Return l.ToArray
    End Function

    ' ---- requests ----
    Friend Function DoRequests(ByVal pSet As MsgSetRequestObj) As IMsgSetResponse
      Load()
      Dim snap As New XDocument(Doc)
      Dim onErr As String = "roeStop"
      Dim a As QBObj = pSet.FindKid("Attributes")
      If a IsNot Nothing AndAlso a.FindKid("OnError") IsNot Nothing Then onErr = QBObj.ValueText(a.FindKid("OnError").Val)
      Dim rs As New MsgSetResponseObj
      rs.NodeName = "MsgSetResponse"
      Dim list As QBObj = CType(rs.ResponseList, QBObj)
      Dim failed As Boolean = False
      For Each r As RequestObj In pSet.Items
        Dim resp As ResponseObj = DoOne(r.Rq)
        list.Items.Add(resp)
        If resp.Severity = "Error" Then
          failed = True
          If onErr <> "roeContinue" Then Exit For
        End If
      Next
      If failed AndAlso onErr = "roeRollback" Then Doc = snap
      Save()
      Return rs
    End Function

    Private Function NewResponse(ByVal pRq As String) As ResponseObj
      Dim resp As New ResponseObj
      resp.NodeName = "Response"
      resp.IsRet = True
      resp.RsName = pRq & "Rs"
      Dim rt As Object = Nothing
      Try
        rt = [Enum].Parse(GetType(ENResponseType), "rt" & pRq & "Rs", True)
      Catch
        rt = pRq & "Rs"
      End Try
      resp.SetKid("Type", rt)
      Return resp
    End Function

    Private Shared Sub SetStatus(ByVal pResp As ResponseObj, ByVal pCode As Integer, ByVal pMsg As String)
      pResp.Code = pCode
      pResp.Message = pMsg
      Select Case pCode
        Case 0, 1
          pResp.Severity = "Info"
        Case 530
          pResp.Severity = "Warn"
        Case Else
          pResp.Severity = "Error"
      End Select
    End Sub

    Private Function DoOne(ByVal pRq As QBObj) As ResponseObj
      Dim nm As String = pRq.NodeName
      Dim resp As ResponseObj = NewResponse(nm)
      Try
        Select Case True
          Case nm = "DataExtAdd" OrElse nm = "DataExtMod"
            DataExt(pRq, resp, nm = "DataExtAdd")
          Case nm = "TxnDel" OrElse nm = "ListDel"
            Del(pRq, resp, nm = "TxnDel")
          Case nm = "HostQuery"
            resp.DetailObj = HostRet()
          Case nm = "CompanyQuery"
            resp.DetailObj = CompanyRet(pRq)
          Case nm = "PreferencesQuery"
            Dim p As XElement = ElementCI(Root, "PreferencesRet")
            If p Is Nothing Then p = New XElement("PreferencesRet", New XElement("AccountingPreferences", New XElement("IsUsingAccountNumbers", New XAttribute("t", "b"), "false")), New XElement("JobsAndEstimatesPreferences", New XElement("IsUsingEstimates", New XAttribute("t", "b"), "false")))
            resp.DetailObj = QBObj.FromXml(p, True)
          Case nm = "TxnDisplayMod" OrElse nm = "ListDisplayMod"
            ' In the real SDK these requests open the transaction or list form in the desktop
            ' program. This store has no window, so every such request gets this error status and
            ' changes nothing.
            SetStatus(resp, 3110, "The request """ & nm & """ needs the desktop program's window, which this company store does not have.")
          Case nm = "ClearedStatusMod"
            Dim id As String = FieldText(pRq, "TxnID")
            Dim rec As XElement = FindById(id)
            If rec Is Nothing Then
              SetStatus(resp, 3120, "Object """ & id & """ specified in the request cannot be found.")
            Else
              SetEl(rec, "ClearedStatus", FieldText(pRq, "ClearedStatus"))
              resp.DetailObj = QBObj.FromXml(New XElement("ClearedStatusRet", New XElement("TxnID", id), New XElement("ClearedStatus", FieldText(pRq, "ClearedStatus"))), True)
            End If
          Case nm = "CustomDetailReportQuery"
            resp.DetailObj = TxnReport(pRq)
          Case nm.EndsWith("Query")
            Query(pRq, resp, nm.Substring(0, nm.Length - 5))
          Case nm.EndsWith("Add")
            AddRecord(pRq, resp, nm.Substring(0, nm.Length - 3))
          Case nm.EndsWith("Mod")
            ModRecord(pRq, resp, nm.Substring(0, nm.Length - 3))
          Case Else
            ' TxnVoid, and any other request whose name does not end in Query, Add or Mod, lands
            ' here with an error status. The real SDK carries such requests out.
            SetStatus(resp, 1030, "The request """ & nm & """ is not supported by this company store.")
        End Select
      Catch ex As StoreError
        SetStatus(resp, ex.Code, ex.Message)
        resp.DetailObj = Nothing
      End Try
      Return resp
    End Function

    Private Class StoreError
      Inherits Exception
      Public ReadOnly Code As Integer
      Public Sub New(ByVal pCode As Integer, ByVal pMsg As String)
        MyBase.New(pMsg)
        Code = pCode
      End Sub
    End Class

    ' ---- helpers over request nodes ----
    ''' <summary>The first set node of that name in the subtree, skipping the subtrees named in pSkip.</summary>
    Private Shared Function FindDeep(ByVal pNode As QBObj, ByVal pName As String, Optional ByVal pSkip As String() = Nothing) As QBObj
      For Each k As QBObj In pNode.Kids
        If Not k.IsSet Then Continue For
        If String.Equals(k.NodeName, pName, StringComparison.OrdinalIgnoreCase) Then Return k
        If pSkip IsNot Nothing AndAlso pSkip.Any(Function(s) String.Equals(s, k.NodeName, StringComparison.OrdinalIgnoreCase)) Then Continue For
        Dim f As QBObj = FindDeep(k, pName, pSkip)
        If f IsNot Nothing Then Return f
      Next
      Return Nothing
    End Function

    Private Shared Function FieldText(ByVal pNode As QBObj, ByVal pName As String) As String
      Dim k As QBObj = FindDeep(pNode, pName)
      If k Is Nothing OrElse Not k.HasVal Then Return ""
      Return QBObj.ValueText(k.Val)
    End Function

    ''' <summary>The values of a list node (Add) or of a field, as text.</summary>
    Private Shared Function Values(ByVal pNode As QBObj) As List(Of String)
      Dim l As New List(Of String)
      If pNode Is Nothing Then Return l
      If pNode.HasVal Then l.Add(QBObj.ValueText(pNode.Val))
      For Each i As QBObj In pNode.Items
        If i.HasVal Then l.Add(QBObj.ValueText(i.Val))
      Next
      Return l
    End Function

    ' ---- records ----
    Private Shared Function IsTxn(ByVal pEnt As String) As Boolean
      Return Array.IndexOf(TxnNames, pEnt) >= 0
    End Function

    Private Function Records(ByVal pEnts As IEnumerable(Of String)) As List(Of XElement)
      Dim names As New HashSet(Of String)(pEnts.Select(Function(s) s & "Ret"), StringComparer.OrdinalIgnoreCase)
      Return Root.Elements.Where(Function(e) names.Contains(e.Name.LocalName)).ToList
    End Function

    Private Function FindById(ByVal pId As String) As XElement
      If pId = "" Then Return Nothing
      For Each e As XElement In Root.Elements
        If PathText(e, "ListID") = pId OrElse PathText(e, "TxnID") = pId Then Return e
      Next
      Return Nothing
    End Function

    ''' <summary>Which stored records a reference of that name points at (Nothing: not checked).</summary>
    Private Shared Function RefTargets(ByVal pRef As String, ByVal pEnt As String) As String()
      Dim r As String = pRef.Substring(0, pRef.Length - 3)
      Select Case True
        Case r = "Customer"
          Return {"Customer"}
        Case r = "Vendor"
          Return {"Vendor"}
        Case r = "Employee"
          Return {"Employee"}
        Case r.StartsWith("Item")
          Return ItemNames
        Case r.EndsWith("Account")
          Return {"Account"}
        Case r = "Class" OrElse r = "Template" OrElse r = "SalesRep" OrElse r = "ShipMethod" OrElse r = "PaymentMethod" OrElse
             r = "CustomerMsg" OrElse r = "CustomerType" OrElse r = "VendorType" OrElse r = "PriceLevel" OrElse r = "PayrollItemWage" OrElse
             r = "UnitOfMeasureSet" OrElse r = "SalesTaxCode"
          Return {r}
        Case r = "CustomerSalesTaxCode"
          Return {"SalesTaxCode"}
        Case r = "Terms"
          Return TermsNames
        Case r = "PayeeEntity" OrElse r = "Entity"
          Return EntityNames
        Case r = "Parent"
          If pEnt.StartsWith("Item") Then Return ItemNames
          Return {pEnt}
        Case Else
          Return Nothing
      End Select
    End Function

    ''' <summary>Checks every *Ref in a record against the store and fills in both ListID and FullName.</summary>
    Private Sub ResolveRefs(ByVal pRec As XElement, ByVal pEnt As String)
      For Each e As XElement In pRec.Descendants.Where(Function(x) x.Name.LocalName.EndsWith("Ref") AndAlso x.HasElements).ToList
        Dim targets As String() = RefTargets(e.Name.LocalName, pEnt)
        If targets Is Nothing Then Continue For
        Dim id As String = PathText(e, "ListID")
        Dim fn As String = PathText(e, "FullName")
        Dim hit As XElement = Nothing
        For Each c As XElement In Records(targets)
          If (id <> "" AndAlso PathText(c, "ListID") = id) OrElse (id = "" AndAlso fn <> "" AndAlso String.Equals(PathText(c, "FullName"), fn, StringComparison.OrdinalIgnoreCase)) Then
            hit = c
            Exit For
          End If
        Next
        If hit Is Nothing Then
          Dim kind As String = e.Name.LocalName.Substring(0, e.Name.LocalName.Length - 3)
          Throw New StoreError(3140, "There is an invalid reference to " & kind & " """ & If(id <> "", id, fn) & """ in the " & pEnt & ". The record does not exist in the company's list.")
        End If
        e.RemoveNodes()
        e.Add(New XElement("ListID", PathText(hit, "ListID")), New XElement("FullName", PathText(hit, "FullName")))
      Next
    End Sub

    ''' <summary>Request names become Ret names: InvoiceLineAdd -> InvoiceLineRet, ORInvoiceLineAddList -> ORInvoiceLineRetList.</summary>
    Private Shared Sub RenameToRet(ByVal pEl As XElement)
      For Each e As XElement In pEl.DescendantsAndSelf.ToList
        Dim n As String = e.Name.LocalName
        For Each suf As String In {"AddList", "ModList", "Add", "Mod"}
          If n.EndsWith(suf) AndAlso n.Length > suf.Length Then
            n = n.Substring(0, n.Length - suf.Length) & "Ret" & If(suf.EndsWith("List"), "List", "")
            Exit For
          End If
        Next
        e.Name = n
      Next
    End Sub

    Private Shared Function Num(ByVal pEl As XElement, ByVal pName As String) As Double
      Dim e As XElement = pEl.Descendants.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, pName, StringComparison.OrdinalIgnoreCase) AndAlso Not x.HasElements)
      If e Is Nothing Then Return 0
      Dim d As Double
      Double.TryParse(e.Value, NumberStyles.Float, CultureInfo.InvariantCulture, d)
      Return d
    End Function

    Private Shared Function Has(ByVal pEl As XElement, ByVal pName As String) As Boolean
      Return pEl.Descendants.Any(Function(x) String.Equals(x.Name.LocalName, pName, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>Line amounts (Quantity x Rate where no Amount) and the totals of a transaction.</summary>
    Private Sub TxnTotals(ByVal pRec As XElement, ByVal pEnt As String)
      Dim total As Double = 0
      For Each ln As XElement In pRec.Descendants.Where(Function(x) x.Name.LocalName.EndsWith("LineRet") AndAlso Not x.Name.LocalName.StartsWith("OR")).ToList
        If ln.Element("TxnLineID") Is Nothing Then ln.AddFirst(New XElement("TxnLineID", NewId()))
        If ln.Name.LocalName.EndsWith("GroupLineRet") Then Continue For
        Dim amt As Double
        If Has(ln, "Amount") Then
          amt = Num(ln, "Amount")
        ElseIf Has(ln, "Rate") OrElse Has(ln, "Cost") Then
          Dim q As Double = If(Has(ln, "Quantity"), Num(ln, "Quantity"), 1)
          amt = Math.Round(q * If(Has(ln, "Rate"), Num(ln, "Rate"), Num(ln, "Cost")), 2)
          SetEl(ln, "Amount", amt)
        End If
        If ln.Name.LocalName.StartsWith("JournalCredit") Then Continue For
        total += amt
      Next
      ' A missing DueDate below is copied from TxnDate even when the record carries a TermsRef.
      ' The desktop program works the due date out from the terms instead.
      If pRec.Element("TxnDate") Is Nothing Then SetEl(pRec, "TxnDate", Today)
      ' Without terms the invoice (or bill) falls due on its own date.
      If (pEnt = "Invoice" OrElse pEnt = "Bill") AndAlso pRec.Element("DueDate") Is Nothing Then pRec.Add(New XElement(pRec.Element("TxnDate")) With {.Name = "DueDate"})
      Select Case pEnt
        Case "Invoice", "SalesReceipt", "SalesOrder", "Estimate", "CreditMemo"
          SetEl(pRec, "Subtotal", total)
          ' Sales tax is never computed here, so SalesTaxTotal is 0 and TotalAmount equals
          ' Subtotal. For example, lines of 60 and 40 give 100 for both. The desktop program adds
          ' tax from the taxable lines and the tax code that applies.
          SetEl(pRec, "SalesTaxTotal", 0.0)
          SetEl(pRec, "TotalAmount", total)
          If pEnt = "Invoice" Then
            ' Nothing in this store ever applies a payment or credit to an invoice, so
            ' AppliedAmount stays 0. BalanceRemaining stays equal to the total, and IsPaid is true
            ' only for a zero total. In the desktop program, applying a ReceivePayment or
            ' CreditMemo lowers the balance.
            SetEl(pRec, "AppliedAmount", 0.0)
            SetEl(pRec, "BalanceRemaining", total)
            SetEl(pRec, "IsPaid", total = 0)
          End If
        Case "Bill"
          SetEl(pRec, "AmountDue", total)
          SetEl(pRec, "OpenAmount", total)
          SetEl(pRec, "IsPaid", total = 0)
        Case "Check", "CreditCardCharge", "CreditCardCredit", "Deposit"
          SetEl(pRec, If(pEnt = "Deposit", "DepositTotal", "Amount"), total)
        Case "Charge"
          If pRec.Element("Amount") Is Nothing Then SetEl(pRec, "Amount", Math.Round(If(Has(pRec, "Quantity"), Num(pRec, "Quantity"), 1) * Num(pRec, "Rate"), 2))
          SetEl(pRec, "BalanceRemaining", Num(pRec, "Amount"))
        Case "VendorCredit"
          SetEl(pRec, "CreditAmount", total)
        Case "PurchaseOrder"
          SetEl(pRec, "TotalAmount", total)
      End Select
      If pRec.Element("RefNumber") Is Nothing AndAlso (pEnt = "Invoice" OrElse pEnt = "SalesReceipt" OrElse pEnt = "CreditMemo" OrElse pEnt = "Estimate" OrElse pEnt = "SalesOrder" OrElse pEnt = "PurchaseOrder") Then
        SetEl(pRec, "RefNumber", CStr(NextCounter("next" & pEnt & "Number")))
      End If
    End Sub

    Private Function RetNode(ByVal pRec As XElement) As QBObj
      Return QBObj.FromXml(pRec, True)
    End Function

    Private Sub AddRecord(ByVal pRq As QBObj, ByVal pResp As ResponseObj, ByVal pEnt As String)
      Dim rec As XElement = pRq.ToXml()
      RenameToRet(rec)
      rec.Name = pEnt & "Ret"
      ResolveRefs(rec, pEnt)
      Dim txn As Boolean = IsTxn(pEnt)
      rec.AddFirst(New XElement(If(txn, "TxnID", "ListID"), NewId()))
      SetEl(rec, "TimeCreated", Now)
      SetEl(rec, "TimeModified", Now)
      SetEl(rec, "EditSequence", NewSeq())
      If txn Then
        SetEl(rec, "TxnNumber", NextCounter("nextTxnNumber"))
        TxnTotals(rec, pEnt)
      Else
        Dim name As String = PathText(rec, "Name")
        If name = "" AndAlso pEnt = "Employee" Then
          name = Trim(Trim(PathText(rec, "FirstName") & " " & PathText(rec, "MiddleName")) & " " & PathText(rec, "LastName"))
          If name <> "" Then SetEl(rec, "Name", name)
        End If
        If name = "" Then Throw New StoreError(3080, "The " & pEnt & " has no name.")
        Dim par As String = PathText(rec, "ParentRef/FullName")
        Dim full As String = If(par <> "", par & ":", "") & name
        Dim same As String() = If(pEnt.StartsWith("Item"), ItemNames, If(Array.IndexOf(EntityNames, pEnt) >= 0, EntityNames, {pEnt}))
        If Records(same).Any(Function(c) String.Equals(PathText(c, "FullName"), full, StringComparison.OrdinalIgnoreCase)) Then
          Throw New StoreError(3100, "The name """ & full & """ of the list element is already in use.")
        End If
        SetEl(rec, "FullName", full)
        SetEl(rec, "Sublevel", full.Split(":"c).Length - 1)
        If rec.Element("IsActive") Is Nothing Then SetEl(rec, "IsActive", True)
        If pEnt = "Customer" OrElse pEnt = "Vendor" Then
          ' These balances start at zero and are never updated by later invoices, bills or
          ' payments. The desktop program keeps customer and vendor balances in step with their
          ' open transactions.
          SetEl(rec, "Balance", 0.0)
          SetEl(rec, "TotalBalance", 0.0)
        End If
      End If
      Root.Add(rec)
      pResp.DetailObj = RetNode(rec)
    End Sub

    Private Sub ModRecord(ByVal pRq As QBObj, ByVal pResp As ResponseObj, ByVal pEnt As String)
      Dim id As String = FieldText(pRq, If(IsTxn(pEnt), "TxnID", "ListID"))
      Dim rec As XElement = FindById(id)
      If rec Is Nothing Then Throw New StoreError(3120, "Object """ & id & """ specified in the request cannot be found.")
      Dim seq As String = FieldText(pRq, "EditSequence")
      If seq <> PathText(rec, "EditSequence") Then
        Throw New StoreError(3200, "The provided edit sequence """ & seq & """ is out-of-date.")
      End If
      Dim m As XElement = pRq.ToXml()
      RenameToRet(m)
      m.Name = rec.Name
      ResolveRefs(m, pEnt)
      For Each k As XElement In m.Elements.ToList
        Dim n As String = k.Name.LocalName
        If n = "ListID" OrElse n = "TxnID" OrElse n = "EditSequence" Then Continue For
        Dim old As XElement = ElementCI(rec, n)
        If old IsNot Nothing Then old.ReplaceWith(k) Else rec.Add(k)
      Next
      SetEl(rec, "TimeModified", Now)
      SetEl(rec, "EditSequence", CStr(CLng(Val(PathText(rec, "EditSequence"))) + 1))
      If IsTxn(pEnt) Then
        TxnTotals(rec, pEnt)
      ElseIf rec.Element("Name") IsNot Nothing Then
        Dim par As String = PathText(rec, "ParentRef/FullName")
        SetEl(rec, "FullName", If(par <> "", par & ":", "") & rec.Element("Name").Value)
      End If
      pResp.DetailObj = RetNode(rec)
    End Sub

    Private Sub Del(ByVal pRq As QBObj, ByVal pResp As ResponseObj, ByVal pTxn As Boolean)
      Dim id As String = FieldText(pRq, If(pTxn, "TxnID", "ListID"))
      Dim typ As String = FieldText(pRq, If(pTxn, "TxnDelType", "ListDelType"))
      Dim rec As XElement = FindById(id)
      If rec Is Nothing Then Throw New StoreError(3120, "Object """ & id & """ specified in the request cannot be found.")
      ' The record is removed without checking the TxnDelType or ListDelType against it, and
      ' without checking whether other records still refer to it. The desktop program refuses to
      ' delete a list entry that transactions still use.
      rec.Remove()
      Dim n As String = If(pTxn, "TxnDel", "ListDel")
      Dim d As New XElement(n & "Ret", New XElement(n & "Type", typ), New XElement(If(pTxn, "TxnID", "ListID"), id), New XElement("TimeDeleted", New XAttribute("t", "d"), QBObj.ValueText(Now)))
      If Not pTxn Then d.Add(New XElement("FullName", PathText(rec, "FullName")))
      pResp.DetailObj = RetNode(d)
    End Sub

    Private Sub DataExt(ByVal pRq As QBObj, ByVal pResp As ResponseObj, ByVal pAdd As Boolean)
      Dim owner As String = FieldText(pRq, "OwnerID")
      Dim name As String = FieldText(pRq, "DataExtName")
      Dim value As String = FieldText(pRq, "DataExtValue")
      Dim def As XElement = Records({"DataExtDef"}).FirstOrDefault(Function(c) String.Equals(PathText(c, "DataExtName"), name, StringComparison.OrdinalIgnoreCase) AndAlso PathText(c, "OwnerID") = owner)
      If def Is Nothing AndAlso owner = "0" Then Throw New StoreError(3140, "There is an invalid reference to DataExtDef """ & name & """. Define the custom field first.")
      Dim rec As XElement
      Dim lineId As String = FieldText(pRq, "TxnLineID")
      Dim txnId As String = FieldText(pRq, "TxnID")
      If txnId <> "" Then
        rec = FindById(txnId)
      Else
        Dim id As String = FieldText(pRq, "ListID")
        If id <> "" Then
          rec = FindById(id)
        Else
          Dim fn As String = FieldText(pRq, "FullName")
          Dim lt As String = FieldText(pRq, "ListDataExtType")
          If lt.StartsWith("ldet") Then lt = lt.Substring(4)
          Dim ents As String() = If(lt = "", EntityNames.Concat(ItemNames).ToArray, If(lt = "Item", ItemNames, {lt}))
          rec = Records(ents).FirstOrDefault(Function(c) String.Equals(PathText(c, "FullName"), fn, StringComparison.OrdinalIgnoreCase))
          id = fn
        End If
        txnId = id
      End If
      If rec Is Nothing Then Throw New StoreError(3120, "Object """ & txnId & """ specified in the request cannot be found.")
      Dim target As XElement = rec
      If lineId <> "" Then
        target = rec.Descendants.FirstOrDefault(Function(x) x.Name.LocalName.EndsWith("LineRet") AndAlso PathText(x, "TxnLineID") = lineId)
        If target Is Nothing Then Throw New StoreError(3120, "Object """ & lineId & """ specified in the request cannot be found.")
      End If
      Dim lst As XElement = target.Element("DataExtRetList")
      If lst Is Nothing Then
        lst = New XElement("DataExtRetList")
        target.Add(lst)
      End If
      Dim de As XElement = lst.Elements.FirstOrDefault(Function(x) String.Equals(PathText(x, "DataExtName"), name, StringComparison.OrdinalIgnoreCase) AndAlso PathText(x, "OwnerID") = owner)
      If pAdd AndAlso de IsNot Nothing Then Throw New StoreError(3100, "The custom field """ & name & """ is already in use for this object.")
      If Not pAdd AndAlso de Is Nothing Then Throw New StoreError(3120, "The custom field """ & name & """ specified in the request cannot be found.")
      If de Is Nothing Then
        de = New XElement("DataExtRet", New XElement("OwnerID", owner), New XElement("DataExtName", name),
                          New XElement("DataExtType", New XAttribute("t", "e:ENDataExtType"), If(def IsNot Nothing, PathText(def, "DataExtType"), "STR255TYPE")), New XElement("DataExtValue", value))
        lst.Add(de)
      Else
        de.Element("DataExtValue").Value = value
      End If
      pResp.DetailObj = RetNode(de)
    End Sub

    Private Function HostRet() As QBObj
      Dim h As XElement = ElementCI(Root, "HostRet")
      If h Is Nothing Then
        h = New XElement("HostRet", New XElement("ProductName", "Local Desktop Pro"), New XElement("MajorVersion", New XAttribute("t", "i"), "33"),
                         New XElement("MinorVersion", New XAttribute("t", "i"), "0"), New XElement("Country", "US"),
                         New XElement("SupportedQBXMLVersionList", Versions.Select(Function(v) New XElement("SupportedQBXMLVersion", v))),
                         New XElement("IsAutomaticLogin", New XAttribute("t", "b"), "false"), New XElement("QBFileMode", New XAttribute("t", "e:ENQBFileMode"), "qbfmSingleUser"))
      End If
      Return QBObj.FromXml(h, True)
    End Function

    Private Function CompanyRet(ByVal pRq As QBObj) As QBObj
      Dim c As XElement = ElementCI(Root, "CompanyRet")
      c = If(c Is Nothing, New XElement("CompanyRet"), New XElement(c))
      If c.Element("IsSampleCompany") Is Nothing Then c.AddFirst(New XElement("IsSampleCompany", New XAttribute("t", "b"), "false"))
      If c.Element("CompanyName") Is Nothing Then c.AddFirst(New XElement("CompanyName", CompanyName))
      If Values(FindDeep(pRq, "OwnerIDList")).Count = 0 Then c.Elements("DataExtRetList").Remove()
      Return QBObj.FromXml(c, True)
    End Function

    ' ---- custom transaction detail report ----
    ''' <summary>One row per stored transaction in the report period (and of the types and names asked for), with the columns asked for.</summary>
    Private Function TxnReport(ByVal pRq As QBObj) As QBObj
      Dim cols As New List(Of ENIncludeColumn)
      For Each v As String In Values(FindDeep(pRq, "IncludeColumnList"))
        Dim c As ENIncludeColumn
        If IsNumeric(v) Then c = CType(CInt(v), ENIncludeColumn) Else If Not [Enum].TryParse(v, True, c) Then Continue For
        If [Enum].IsDefined(GetType(ENIncludeColumn), c) AndAlso Not cols.Contains(c) Then cols.Add(c)
      Next
      Dim types As List(Of String) = Values(FindDeep(pRq, "TxnTypeFilterList")).Select(Function(t) If(t.StartsWith("tt"), t.Substring(2), t)).ToList
      Dim names As List(Of String) = Values(FindDeep(pRq, "FullNameList"))
      Dim fromD As String = FieldText(pRq, "FromReportDate"), toD As String = FieldText(pRq, "ToReportDate")
      Dim fromM As String = FieldText(pRq, "FromReportModifiedDate"), toM As String = FieldText(pRq, "ToReportModifiedDate")
      Dim rows As New List(Of XElement)
      For Each r As XElement In Records(TxnNames).OrderBy(Function(x) DateOf(x, "TxnDate"))
        Dim typ As String = r.Name.LocalName.Substring(0, r.Name.LocalName.Length - 3)
        If types.Count > 0 AndAlso Not types.Contains("All") AndAlso Not types.Any(Function(t) String.Equals(t, typ, StringComparison.OrdinalIgnoreCase)) Then Continue For
        If fromD <> "" AndAlso DateOf(r, "TxnDate").Date < CDate(fromD).Date Then Continue For
        If toD <> "" AndAlso DateOf(r, "TxnDate").Date > CDate(toD).Date Then Continue For
        If fromM <> "" AndAlso DateOf(r, "TimeModified") < CDate(fromM) Then Continue For
        If toM <> "" AndAlso DateOf(r, "TimeModified") > CDate(toM) Then Continue For
        Dim who As String = TxnName(r)
        If names.Count > 0 AndAlso Not names.Any(Function(n) String.Equals(n, who, StringComparison.OrdinalIgnoreCase)) Then Continue For
        Dim row As New XElement("DataRow", New XElement("RowData", New XElement("rowType", New XAttribute("t", "e:ENrowType"), "rtTxn"), New XElement("value", typ)),
                                New XElement("rowNumber", New XAttribute("t", "i"), rows.Count + 1))
        Dim cl As New XElement("ColDataList")
        For i As Integer = 0 To cols.Count - 1
          cl.Add(New XElement("ColData", New XElement("colID", New XAttribute("t", "i"), i + 1), New XElement("value", ColValue(r, typ, who, cols(i))),
                              New XElement("dataType", New XAttribute("t", "e:ENdataType"), ColDataType(cols(i)))))
        Next
        row.Add(cl)
        rows.Add(New XElement("ORReportData", row))
      Next
      Dim desc As New XElement("ColDescList")
      For i As Integer = 0 To cols.Count - 1
        desc.Add(New XElement("ColDesc", New XElement("ColTitleList", New XElement("ColTitle", New XElement("titleRow", New XAttribute("t", "i"), 1), New XElement("value", ColTitle(cols(i))))),
                              New XElement("ColType", New XAttribute("t", "e:ENColType"), "ct" & cols(i).ToString.Substring(2)),
                              New XElement("colID", New XAttribute("t", "i"), i + 1), New XElement("dataType", New XAttribute("t", "e:ENdataType"), ColDataType(cols(i)))))
      Next
      Dim rep As New XElement("ReportRet", New XElement("ReportTitle", "Custom Transaction Detail Report"),
                              New XElement("ReportSubtitle", If(fromD <> "" OrElse toD <> "", fromD & " through " & toD, "All Dates")),
                              New XElement("NumRows", New XAttribute("t", "i"), rows.Count), New XElement("NumColumns", New XAttribute("t", "i"), cols.Count),
                              New XElement("NumColTitleRows", New XAttribute("t", "i"), 1), desc,
                              New XElement("ReportData", New XElement("ORReportDataList", rows)))
      Return QBObj.FromXml(rep, True)
    End Function

    Private Shared Function TxnName(ByVal pRec As XElement) As String
      For Each refName As String In {"CustomerRef", "VendorRef", "PayeeEntityRef", "EntityRef"}
        Dim e As XElement = ElementCI(pRec, refName)
        If e IsNot Nothing Then Return PathText(e, "FullName")
      Next
      Return ""
    End Function

    Private Shared Function ColTitle(ByVal pCol As ENIncludeColumn) As String
      Select Case pCol
        Case ENIncludeColumn.icTxnType : Return "Type"
        Case ENIncludeColumn.icDate : Return "Date"
        Case ENIncludeColumn.icRefNumber : Return "Num"
        Case ENIncludeColumn.icName : Return "Name"
        Case ENIncludeColumn.icAmount : Return "Amount"
        ' Any column other than the five named above, for example icTxnNumber, gets the title
        ' "Trans #". Likewise ColValue answers any column it does not name with the first amount
        ' field found. The real report gives each included column its own title and value.
        Case Else : Return "Trans #"
      End Select
    End Function

    Private Shared Function ColDataType(ByVal pCol As ENIncludeColumn) As String
      Select Case pCol
        Case ENIncludeColumn.icAmount : Return "dtAMTTYPE"
        Case ENIncludeColumn.icDate : Return "dtDATETYPE"
        Case ENIncludeColumn.icTxnNumber : Return "dtINTTYPE"
        Case Else : Return "dtSTRTYPE"
      End Select
    End Function

    Private Shared Function ColValue(ByVal pRec As XElement, ByVal pType As String, ByVal pName As String, ByVal pCol As ENIncludeColumn) As String
      Select Case pCol
        Case ENIncludeColumn.icTxnType : Return pType
        Case ENIncludeColumn.icDate : Return PathText(pRec, "TxnDate")
        Case ENIncludeColumn.icRefNumber : Return PathText(pRec, "RefNumber")
        Case ENIncludeColumn.icName : Return pName
        Case ENIncludeColumn.icTxnNumber : Return PathText(pRec, "TxnNumber")
        Case Else
          For Each n As String In {"TotalAmount", "Amount", "AmountDue", "DepositTotal", "CreditAmount", "Subtotal"}
            If pRec.Element(n) IsNot Nothing Then Return pRec.Element(n).Value
          Next
          Return ""
      End Select
    End Function

    ' ---- queries ----
    Private Sub Query(ByVal pRq As QBObj, ByVal pResp As ResponseObj, ByVal pEnt As String)
      Dim ents As String()
      Dim wrap As String = ""
      Select Case pEnt
        Case "Item"
          ents = ItemNames : wrap = "ORItemRet"
        Case "Entity"
          ents = EntityNames : wrap = "OREntityRet"
        Case "Terms"
          ents = TermsNames : wrap = "ORTermsRet"
        Case Else
          ents = {pEnt}
      End Select
      Dim txn As Boolean = IsTxn(pEnt)
      ' AccountFilter, ItemFilter and ClassFilter are used here only to keep FindDeep from reading
      ' ids and names out of them. No record is then filtered by account, item or class, whereas
      ' the real query narrows its results by these filters.
      Dim skip As String() = {"EntityFilter", "AccountFilter", "ItemFilter", "ClassFilter"}
      Dim itr As String = FieldText(pRq, "iterator")
      Dim maxN As Integer = Integer.MaxValue
      Dim mr As String = FieldText(pRq, "MaxReturned")
      If mr <> "" Then maxN = CInt(Val(mr))
      Dim found As New List(Of XElement)
      Dim more As List(Of QBObj) = Nothing
      Dim itId As String = FieldText(pRq, "iteratorID")

      If itr = "itContinue" Then
        If Not Iterators.TryGetValue(itId, more) Then Throw New StoreError(3120, "The iterator """ & itId & """ cannot be found.")
      Else
        Dim ids As List(Of String) = Values(FindDeep(pRq, If(txn, "TxnIDList", "ListIDList"), skip))
        Dim names As List(Of String) = Values(FindDeep(pRq, "FullNameList", skip))
        Dim refs As List(Of String) = Values(FindDeep(pRq, "RefNumberList", skip))
        Dim nf As QBObj = FindDeep(pRq, "NameFilter", skip)
        Dim act As String = EnumText(GetType(ENActiveStatus), FieldText(pRq, "ActiveStatus"))
        Dim fromMod As String = FieldText(pRq, "FromModifiedDate")
        Dim toMod As String = FieldText(pRq, "ToModifiedDate")
        Dim fromTxn As String = FieldText(pRq, "FromTxnDate")
        Dim toTxn As String = FieldText(pRq, "ToTxnDate")
        Dim paid As String = EnumText(GetType(ENPaidStatus), FieldText(pRq, "PaidStatus"))
        Dim acctType As List(Of String) = Values(FindDeep(pRq, "AccountType"))
        Dim ef As QBObj = FindDeep(pRq, "EntityFilter")
        Dim entIds As New List(Of String), entNames As New List(Of String), entKids As New List(Of String)
        If ef IsNot Nothing Then
          entIds = Values(FindDeep(ef, "ListIDList")) : entIds.AddRange(Values(FindDeep(ef, "ListID")))
          entNames = Values(FindDeep(ef, "FullNameList")) : entNames.AddRange(Values(FindDeep(ef, "FullName")))
          entKids = Values(FindDeep(ef, "FullNameWithChildren")) : entKids.AddRange(Values(FindDeep(ef, "ListIDWithChildren")))
        End If
        For Each r As XElement In Records(ents)
          If ids.Count > 0 AndAlso Not ids.Contains(PathText(r, If(txn, "TxnID", "ListID"))) Then Continue For
          If names.Count > 0 AndAlso Not names.Any(Function(n) String.Equals(n, PathText(r, "FullName"), StringComparison.OrdinalIgnoreCase)) Then Continue For
          If refs.Count > 0 AndAlso Not refs.Any(Function(n) String.Equals(n, PathText(r, "RefNumber"), StringComparison.OrdinalIgnoreCase)) Then Continue For
          If nf IsNot Nothing AndAlso Not NameMatch(nf, If(PathText(r, "FullName") <> "", PathText(r, "FullName"), PathText(r, "Name"))) Then Continue For
          If Not txn AndAlso ids.Count = 0 AndAlso names.Count = 0 Then
            Dim isAct As Boolean = LCase(PathText(r, "IsActive")) <> "false"
            If (act = "" OrElse act = "asActiveOnly") AndAlso Not isAct Then Continue For
            If act = "asInactiveOnly" AndAlso isAct Then Continue For
          End If
          If fromMod <> "" AndAlso DateOf(r, "TimeModified") < CDate(fromMod) Then Continue For
          If toMod <> "" AndAlso DateOf(r, "TimeModified") > CDate(toMod) Then Continue For
          If fromTxn <> "" AndAlso DateOf(r, "TxnDate").Date < CDate(fromTxn).Date Then Continue For
          If toTxn <> "" AndAlso DateOf(r, "TxnDate").Date > CDate(toTxn).Date Then Continue For
          If paid = "psPaidOnly" AndAlso LCase(PathText(r, "IsPaid")) <> "true" Then Continue For
          If paid = "psNotPaidOnly" AndAlso LCase(PathText(r, "IsPaid")) = "true" Then Continue For
          If acctType.Count > 0 AndAlso Not acctType.Contains(PathText(r, "AccountType")) Then Continue For
          If ef IsNot Nothing AndAlso Not EntityMatch(r, entIds, entNames, entKids) Then Continue For
          found.Add(r)
        Next
        If found.Count = 0 Then
          SetStatus(pResp, 1, "A query request did not find a matching object in the company.")
          Return
        End If
        If Not txn Then found = found.OrderBy(Function(r) PathText(r, "FullName"), StringComparer.OrdinalIgnoreCase).ToList
        more = found.Select(Function(r) QueryRet(r, pRq, txn, wrap)).ToList
      End If

      Dim take As List(Of QBObj) = more.Take(maxN).ToList
      Dim rest As List(Of QBObj) = more.Skip(take.Count).ToList
      If itr = "itStart" OrElse itr = "itContinue" Then
        If itr = "itStart" Then
          itId = "{" & Guid.NewGuid.ToString & "}"
        End If
        If rest.Count > 0 Then Iterators(itId) = rest Else Iterators.Remove(itId)
        pResp.SetKid("iteratorID", itId)
        pResp.SetKid("iteratorRemainingCount", rest.Count)
      End If
      Dim lst As QBObj = QBObj.MakeNode(If(wrap <> "", wrap, pEnt & "Ret") & "List")
      lst.IsRet = True
      Dim ot As Object = "ot" & pEnt
      If [Enum].GetNames(GetType(ENObjectType)).Contains(CStr(ot)) Then ot = [Enum].Parse(GetType(ENObjectType), CStr(ot))
      lst.SetKid("Type", ot)
      lst.Items.AddRange(take)
      pResp.DetailObj = lst
    End Sub

    ''' <summary>An enum field's name, also when the caller set it as a number.</summary>
    Private Shared Function EnumText(ByVal pType As Type, ByVal pText As String) As String
      If pText <> "" AndAlso IsNumeric(pText) Then Return [Enum].GetName(pType, CInt(pText))
      Return pText
    End Function

    Private Shared Function NameMatch(ByVal pNf As QBObj, ByVal pName As String) As Boolean
      Dim n As String = LCase(FieldText(pNf, "Name"))
      Dim mc As String = LCase(FieldText(pNf, "MatchCriterion"))
      Dim s As String = LCase(pName)
      Select Case True
        Case mc = "0" OrElse mc.Contains("start")
          Return s.StartsWith(n)
        Case mc = "2" OrElse mc.Contains("end")
          Return s.EndsWith(n)
        Case Else
          Return s.Contains(n)
      End Select
    End Function

    Private Shared Function EntityMatch(ByVal pRec As XElement, ByVal pIds As List(Of String), ByVal pNames As List(Of String), ByVal pKids As List(Of String)) As Boolean
      For Each refName As String In {"CustomerRef", "VendorRef", "PayeeEntityRef", "EntityRef"}
        Dim e As XElement = ElementCI(pRec, refName)
        If e Is Nothing Then Continue For
        Dim id As String = PathText(e, "ListID"), fn As String = PathText(e, "FullName")
        If pIds.Contains(id) Then Return True
        If pNames.Any(Function(n) String.Equals(n, fn, StringComparison.OrdinalIgnoreCase)) Then Return True
        If pKids.Any(Function(n) n = id OrElse String.Equals(n, fn, StringComparison.OrdinalIgnoreCase) OrElse fn.StartsWith(n & ":", StringComparison.OrdinalIgnoreCase)) Then Return True
      Next
      Return False
    End Function

    ''' <summary>A stored record as a query returns it: lines only with IncludeLineItems, linked transactions only with IncludeLinkedTxns, custom fields only with OwnerIDList.</summary>
    Private Function QueryRet(ByVal pRec As XElement, ByVal pRq As QBObj, ByVal pTxn As Boolean, ByVal pWrap As String) As QBObj
      Dim r As New XElement(pRec)
      If pTxn AndAlso LCase(FieldText(pRq, "IncludeLineItems")) <> "true" Then
        r.Elements.Where(Function(x) x.Name.LocalName.EndsWith("LineRetList") OrElse x.Name.LocalName.EndsWith("LineRet")).Remove()
      End If
      If pTxn AndAlso LCase(FieldText(pRq, "IncludeLinkedTxns")) <> "true" Then
        r.Elements.Where(Function(x) x.Name.LocalName = "LinkedTxnList" OrElse x.Name.LocalName = "LinkedTxn").Remove()
      End If
      If Values(FindDeep(pRq, "OwnerIDList")).Count = 0 Then r.Descendants("DataExtRetList").Remove()
      If pWrap <> "" Then r = New XElement(pWrap, r)
      Return QBObj.FromXml(r, True)
    End Function
  End Class

End Namespace
