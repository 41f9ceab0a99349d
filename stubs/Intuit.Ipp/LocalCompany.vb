' Stand-in for the online accounting company (the server behind the SDK): entities kept as files in a local folder per realm.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Intuit.Ipp.Exception

Namespace Intuit.Ipp.Core

  ' One realm's company: <folder>\<realmId>\<Entity>\<Id>.json, one file per entity (Newtonsoft.Json).
  ' The folder comes from the environment variable IPP_LOCAL_COMPANY_FOLDER, else the appSettings key
  ' IppLocalCompanyFolder, else "LocalCompany" beside the running program.
  Friend Class LocalCompany
    Friend Const FolderEnvironmentVariable As String = "IPP_LOCAL_COMPANY_FOLDER"
    Friend Const FolderAppSetting As String = "IppLocalCompanyFolder"
    ' Optional file in the realm folder: when present, only the access tokens listed in it (one a line) are accepted.
    Friend Const AccessTokensFile As String = "AccessTokens.txt"

    Private Shared ReadOnly Gate As New Object
    Private ReadOnly mContext As ServiceContext
    Private ReadOnly mRealmFolder As String

    Friend Shared ReadOnly Settings As New JsonSerializerSettings With {
      .NullValueHandling = NullValueHandling.Ignore,
      .TypeNameHandling = TypeNameHandling.Auto,
      .FloatParseHandling = FloatParseHandling.Decimal,
      .DateParseHandling = DateParseHandling.None,
      .Formatting = Formatting.Indented,
      .Converters = New List(Of JsonConverter) From {New Newtonsoft.Json.Converters.StringEnumConverter()}
    }
    Private Shared ReadOnly Serializer As JsonSerializer = JsonSerializer.Create(Settings)

    Friend Shared Function StoreFolder() As String
      Dim f As String = Environment.GetEnvironmentVariable(FolderEnvironmentVariable)
      If String.IsNullOrEmpty(f) Then
        Try
          f = System.Configuration.ConfigurationManager.AppSettings(FolderAppSetting)
        Catch
          f = Nothing
        End Try
      End If
      If String.IsNullOrEmpty(f) Then f = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LocalCompany")
      Return f
    End Function

    Private Sub New(context As ServiceContext, realmFolder As String)
      mContext = context
      mRealmFolder = realmFolder
    End Sub

    ' Checks the token the way the server does on every request, then opens the realm's company
    ' (an empty new company is made on first open).
    Friend Shared Function Open(context As ServiceContext) As LocalCompany
      ' Unlike the server, which accepts only a valid OAuth access token for the company, this
      ' stub passes any non-blank token unless the realm folder holds AccessTokens.txt, and it
      ' makes a new empty company for an unknown realm instead of answering with an error.
      If context Is Nothing Then Throw New IdsException("ServiceContext is not set", New IdsError("400", "ServiceContext is not set", ""))
      Dim token As String = If(context.RequestValidator Is Nothing, "", context.RequestValidator.AccessToken)
      If String.IsNullOrWhiteSpace(token) Then Throw Unauthorized("no access token")
      If String.IsNullOrWhiteSpace(context.RealmId) OrElse context.RealmId.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then
        Throw Unauthorized("no company for realm '" & context.RealmId & "'")
      End If
      Dim company As New LocalCompany(context, Path.Combine(StoreFolder(), context.RealmId))
      SyncLock Gate
        Directory.CreateDirectory(company.mRealmFolder)
        Dim tokensFn = Path.Combine(company.mRealmFolder, AccessTokensFile)
        If File.Exists(tokensFn) Then
          Dim known = File.ReadAllLines(tokensFn).Select(Function(l) l.Trim()).Where(Function(l) l <> "")
          If Not known.Contains(token) Then Throw Unauthorized("access token not accepted")
        End If
        company.EnsureNewCompany()
      End SyncLock
      Return company
    End Function

    Private Shared Function Unauthorized(detail As String) As IdsException
      Return New IdsException("Unauthorized-401", New IdsError("401", "Unauthorized-401", "AuthenticationFailed: " & detail))
    End Function

    Private Shared Function Fault(code As String, message As String, detail As String) As IdsException
      Return New IdsException(message & ": " & detail, New IdsError(code, message, detail))
    End Function

    ' -- files ---------------------------------------------------------------------------------

    Private Shared Function FolderName(entityName As String) As String
      ' "Company" is the older name of the company entity; both name the same record.
      If String.Equals(entityName, "Company", StringComparison.OrdinalIgnoreCase) Then Return "CompanyInfo"
      Return entityName
    End Function

    Private Function EntityFolder(entityName As String) As String
      Return Path.Combine(mRealmFolder, FolderName(entityName))
    End Function

    ' All records of one entity, as stored (the file name stands for a missing Id, "0" for a missing SyncToken).
    Private Function ReadAll(entityName As String) As List(Of JObject)
      Dim res As New List(Of JObject)
      Dim folder = EntityFolder(entityName)
      If Not Directory.Exists(folder) Then Return res
      For Each fn In Directory.GetFiles(folder, "*.json")
        res.Add(ReadOne(fn, entityName))
      Next
      Return res.OrderBy(Function(j) IdOrder(CStr(Prop(j, "Id")))).ThenBy(Function(j) CStr(Prop(j, "Id"))).ToList()
    End Function

    ' One stored record; a seeded file may leave out the Id (its file name), SyncToken ("0") and Active (True).
    Private Shared Function ReadOne(fn As String, entityName As String) As JObject
      Dim jo As JObject
      Using rd As New JsonTextReader(New StreamReader(fn)) With {.DateParseHandling = DateParseHandling.None, .FloatParseHandling = FloatParseHandling.Decimal}
        jo = JObject.Load(rd)
      End Using
      If Prop(jo, "Id") Is Nothing Then jo("Id") = Path.GetFileNameWithoutExtension(fn)
      If Prop(jo, "SyncToken") Is Nothing Then jo("SyncToken") = "0"
      If Prop(jo, "Active") Is Nothing AndAlso HasProperty(DataType(FolderName(entityName)), "Active") Then jo("Active") = True
      ' What the service fills in on every record it keeps: MetaData (here the file's time) and a
      ' named entry's full name (its parent's full name first).
      Dim stamp = New DateTimeOffset(File.GetLastWriteTime(fn)).ToString("yyyy-MM-ddTHH:mm:sszzz")
      If Prop(jo, "MetaData") Is Nothing Then jo("MetaData") = New JObject From {{"CreateTime", stamp}, {"LastUpdatedTime", stamp}}
      Dim type = DataType(FolderName(entityName))
      Dim nameKey = If(HasProperty(type, "DisplayName"), "DisplayName", "Name")
      If Prop(jo, "FullyQualifiedName") Is Nothing AndAlso HasProperty(type, "FullyQualifiedName") AndAlso Prop(jo, nameKey) IsNot Nothing Then
        Dim parentRef = TryCast(Prop(jo, "ParentRef"), JObject)
        Dim parentFn = If(parentRef Is Nothing, "", Path.Combine(Path.GetDirectoryName(fn), CStr(Prop(parentRef, "Value")) & ".json"))
        jo("FullyQualifiedName") = If(File.Exists(parentFn), CStr(Prop(ReadOne(parentFn, entityName), "FullyQualifiedName")) & ":", "") & CStr(Prop(jo, nameKey))
      End If
      jo.AddAnnotation(New FileInfo(fn))
      Return jo
    End Function

    Private Shared Function IdOrder(id As String) As Long
      Dim n As Long
      If Long.TryParse(id, n) Then Return n
      Return Long.MaxValue
    End Function

    Private Function FindById(entityName As String, id As String) As JObject
      If String.IsNullOrEmpty(id) Then Return Nothing
      Dim fn = Path.Combine(EntityFolder(entityName), id & ".json")
      If id.IndexOfAny(Path.GetInvalidFileNameChars()) < 0 AndAlso File.Exists(fn) Then
        Dim jo = ReadOne(fn, entityName)
        If String.Equals(CStr(Prop(jo, "Id")), id, StringComparison.OrdinalIgnoreCase) Then Return jo
      End If
      Return ReadAll(entityName).FirstOrDefault(Function(j) String.Equals(CStr(Prop(j, "Id")), id, StringComparison.OrdinalIgnoreCase))
    End Function

    ' Writes <Id>.json; a seeded file of another name that held the record (replaces) goes.
    Private Sub Write(entityName As String, jo As JObject, Optional replaces As JObject = Nothing)
      Dim folder = EntityFolder(entityName)
      Directory.CreateDirectory(folder)
      Dim fn = Path.Combine(folder, CStr(jo("Id")) & ".json")
      File.WriteAllText(fn, jo.ToString(Formatting.Indented))
      Dim old = If(replaces Is Nothing, Nothing, replaces.Annotation(Of FileInfo)())
      If old IsNot Nothing AndAlso Not String.Equals(old.FullName, Path.GetFullPath(fn)) Then File.Delete(old.FullName)
    End Sub

    ' Next free Id of an entity: one past the highest used, kept in <Entity>\.lastid so deleted Ids are not reused.
    Private Function NextId(entityName As String) As String
      Dim folder = EntityFolder(entityName)
      Directory.CreateDirectory(folder)
      Dim lastFn = Path.Combine(folder, ".lastid")
      Dim last As Long = 0
      If File.Exists(lastFn) Then Long.TryParse(File.ReadAllText(lastFn).Trim(), last)
      For Each jo In ReadAll(entityName)
        Dim n As Long
        If Long.TryParse(CStr(Prop(jo, "Id")), n) AndAlso n > last Then last = n
      Next
      last += 1
      File.WriteAllText(lastFn, last.ToString())
      Return last.ToString()
    End Function

    Private Shared Function ToJObject(entity As Object) As JObject
      Return JObject.FromObject(entity, Serializer)
    End Function

    Private Shared Function FromJObject(jo As JObject, type As Type) As Object
      Return jo.ToObject(type, Serializer)
    End Function

    Private Shared Function Now() As String
      Return DateTimeOffset.Now.ToString("yyyy-MM-ddTHH:mm:sszzz")
    End Function

    ' -- the new company -------------------------------------------------------------------------

    ' What an empty new company answers with: one CompanyInfo named after the realm and default Preferences.
    Private Sub EnsureNewCompany()
      If ReadAll("CompanyInfo").Count = 0 Then
        Dim ci As New Intuit.Ipp.Data.CompanyInfo With {
          .CompanyName = mContext.RealmId, .LegalName = mContext.RealmId, .Country = "US",
          .CompanyAddr = New Intuit.Ipp.Data.PhysicalAddress With {.Country = "US"},
          .NameValue = {New Intuit.Ipp.Data.NameValue With {.Name = "SubscriptionStatus", .Value = "SUBSCRIBED"},
                        New Intuit.Ipp.Data.NameValue With {.Name = "ItemCategoriesFeature", .Value = "false"}}}
        Insert("CompanyInfo", ToJObject(ci))
      End If
      If ReadAll("Preferences").Count = 0 Then
        Dim customDefs = Function(prefix As String, kind As String) New Intuit.Ipp.Data.CustomFieldDefinition() {
          New Intuit.Ipp.Data.CustomFieldDefinition With {.CustomField = Enumerable.Range(1, 3).Select(Function(i) New Intuit.Ipp.Data.CustomField With {
            .Name = prefix & ".Use" & kind & "Custom" & i, .Type = Intuit.Ipp.Data.CustomFieldTypeEnum.BooleanType, .AnyIntuitObject = False}).ToArray()},
          New Intuit.Ipp.Data.CustomFieldDefinition With {.CustomField = Enumerable.Range(1, 3).Select(Function(i) New Intuit.Ipp.Data.CustomField With {
            .Name = prefix & "." & kind & "CustomName" & i, .Type = Intuit.Ipp.Data.CustomFieldTypeEnum.StringType, .AnyIntuitObject = CStr(i)}).ToArray()}}
        Dim p As New Intuit.Ipp.Data.Preferences With {
          .AccountingInfoPrefs = New Intuit.Ipp.Data.CompanyAccountingPrefs With {
            .UseAccountNumbers = False,
            .ClassTrackingPerTxn = False, .ClassTrackingPerTxnSpecified = True,
            .ClassTrackingPerTxnLine = False, .ClassTrackingPerTxnLineSpecified = True,
            .TrackDepartments = False, .TrackDepartmentsSpecified = True,
            .AutoJournalEntryNumber = True},
          .SalesFormsPrefs = New Intuit.Ipp.Data.SalesFormsPrefs With {
            .CustomField = customDefs("SalesFormsPrefs", "Sales"),
            .AllowDeposit = False,
            .AllowDiscount = False,
            .AllowEstimates = True,
            .AllowServiceDate = False,
            .AllowShipping = False,
            .AutoApplyCredit = True, .AutoApplyCreditSpecified = True,
            .AutoApplyPayments = True, .AutoApplyPaymentsSpecified = True,
            .CustomTxnNumbers = False},
          .VendorAndPurchasesPrefs = New Intuit.Ipp.Data.VendorAndPurchasesPrefs With {
            .POCustomField = customDefs("VendorAndPurchasesPrefs", "Purchase"),
            .TrackingByCustomer = False,
            .EnableBills = True,
            .UsingInventory = False,
            .UsingMultiLocationInventory = False},
          .TaxPrefs = New Intuit.Ipp.Data.TaxPrefs With {.UsingSalesTax = False, .UsingSalesTaxSpecified = True},
          .CurrencyPrefs = New Intuit.Ipp.Data.CurrencyPrefs With {
            .MultiCurrencyEnabled = False,
            .HomeCurrency = New Intuit.Ipp.Data.ReferenceType With {.Value = "USD"}},
          .OtherPrefs = {}}
        Insert("Preferences", ToJObject(p))
      End If
    End Sub

    ' -- add / update / delete -----------------------------------------------------------------

    Friend Function Add(Of T)(entity As T) As T
      If entity Is Nothing Then Throw Fault("2020", "Required param missing", "entity")
      Dim type = CObj(entity).GetType()
      Dim jo = ToJObject(entity)
      SyncLock Gate
        If Prop(jo, "Id") IsNot Nothing AndAlso CStr(Prop(jo, "Id")) <> "" Then jo.Remove(PropName(jo, "Id"))
        Insert(type.Name, jo)
      End SyncLock
      Return CType(FromJObject(jo, type), T)
    End Function

    ' Gives the record its Id, SyncToken 0 and times, fills what the server works out, and stores it.
    Private Sub Insert(entityName As String, jo As JObject)
      Dim type = DataType(entityName)
      Complete(entityName, type, jo, True)
      CheckUnique(entityName, type, jo)
      CheckRefs(jo)
      jo("Id") = NextId(entityName)
      jo("SyncToken") = "0"
      Dim stamp = Now()
      jo("MetaData") = New JObject From {{"CreateTime", stamp}, {"LastUpdatedTime", stamp}}
      Write(entityName, jo)
    End Sub

    Friend Function Update(Of T)(entity As T) As T
      If entity Is Nothing Then Throw Fault("2020", "Required param missing", "entity")
      Dim type = CObj(entity).GetType()
      Dim jo = ToJObject(entity)
      SyncLock Gate
        Dim stored = StoredFor(type.Name, jo, True)
        Dim result As JObject
        Dim sparse = Prop(jo, "sparse")
        If sparse IsNot Nothing AndAlso sparse.Type = JTokenType.Boolean AndAlso CBool(sparse) Then
          ' Sparse update: only the fields sent change.
          result = CType(stored.DeepClone(), JObject)
          result.Merge(jo, New JsonMergeSettings With {.MergeArrayHandling = MergeArrayHandling.Replace, .MergeNullValueHandling = MergeNullValueHandling.Ignore})
        Else
          result = jo
        End If
        result.Remove(PropName(result, "sparse"))
        Complete(type.Name, type, result, False)
        CheckUnique(type.Name, type, result)
        CheckRefs(result)
        result("Id") = CStr(Prop(stored, "Id"))
        Dim n As Long
        Long.TryParse(CStr(Prop(stored, "SyncToken")), n)
        result("SyncToken") = (n + 1).ToString()
        Dim created = If(Prop(stored, "MetaData") IsNot Nothing, Prop(CType(Prop(stored, "MetaData"), JObject), "CreateTime"), Nothing)
        result.Remove(PropName(result, "MetaData"))
        result("MetaData") = New JObject From {{"CreateTime", If(created, CType(Now(), JToken))}, {"LastUpdatedTime", Now()}}
        Write(type.Name, result, stored)
        Return CType(FromJObject(result, type), T)
      End SyncLock
    End Function

    ' The stored record of the entity's Id (610 when there is none); a SyncToken sent, or required,
    ' must be the stored one (5010).
    Private Function StoredFor(entityName As String, jo As JObject, tokenRequired As Boolean) As JObject
      Dim id = CStr(Prop(jo, "Id"))
      Dim stored = FindById(entityName, id)
      If stored Is Nothing Then Throw Fault("610", "Object Not Found", "Something you're trying to use has been made inactive or deleted. : " & entityName & " Id=" & id)
      Dim token = CStr(Prop(jo, "SyncToken"))
      If (tokenRequired OrElse token IsNot Nothing) AndAlso Not String.Equals(token, CStr(Prop(stored, "SyncToken"))) Then
        Throw Fault("5010", "Stale Object Error", "You and someone else were working on this at the same time. " & entityName & " Id=" & id & " SyncToken=" & token & " current SyncToken=" & CStr(Prop(stored, "SyncToken")))
      End If
      Return stored
    End Function

    Friend Function Delete(Of T)(entity As T) As T
      If entity Is Nothing Then Throw Fault("2020", "Required param missing", "entity")
      Dim type = CObj(entity).GetType()
      Dim jo = ToJObject(entity)
      SyncLock Gate
        Dim stored = StoredFor(type.Name, jo, False)
        ' The server cannot delete name-list entities such as Customer or Item; they can only be
        ' made inactive there. This stub removes the stored file of any entity.
        File.Delete(stored.Annotation(Of FileInfo)().FullName)
        Dim gone = New JObject From {{"Id", CStr(Prop(stored, "Id"))}, {"status", "Deleted"}}
        Return CType(FromJObject(gone, type), T)
      End SyncLock
    End Function

    ' Stores the attachable and its content (<realm>\Attachable\<Id>.bin).
    Friend Function Upload(attachable As Intuit.Ipp.Data.Attachable, stream As Stream) As Intuit.Ipp.Data.Attachable
      If attachable Is Nothing OrElse stream Is Nothing Then Throw Fault("2020", "Required param missing", "attachable/stream")
      Dim jo = ToJObject(attachable)
      SyncLock Gate
        jo.Remove(PropName(jo, "Id"))
        Using ms As New MemoryStream
          stream.CopyTo(ms)
          Insert("Attachable", jo)
          File.WriteAllBytes(Path.Combine(EntityFolder("Attachable"), CStr(jo("Id")) & ".bin"), ms.ToArray())
        End Using
      End SyncLock
      Return CType(FromJObject(jo, GetType(Intuit.Ipp.Data.Attachable)), Intuit.Ipp.Data.Attachable)
    End Function

    ' A tax code with its rates: a new TaxRate for each detail without a TaxRateId, then the TaxCode naming them.
    Friend Function AddTaxCode(taxService As Intuit.Ipp.Data.TaxService) As Intuit.Ipp.Data.TaxService
      If taxService Is Nothing OrElse String.IsNullOrEmpty(taxService.TaxCode) Then Throw Fault("2020", "Required param missing", "TaxCode")
      SyncLock Gate
        Dim rateRefs As New JArray
        For Each d In If(taxService.TaxRateDetails, New Intuit.Ipp.Data.TaxRateDetails() {})
          If String.IsNullOrEmpty(d.TaxRateId) Then
            Dim rate As New Intuit.Ipp.Data.TaxRate With {.Name = d.TaxRateName, .Active = True, .ActiveSpecified = True, .RateValue = d.RateValue, .RateValueSpecified = d.RateValueSpecified}
            If Not String.IsNullOrEmpty(d.TaxAgencyId) Then rate.AgencyRef = New Intuit.Ipp.Data.ReferenceType With {.Value = d.TaxAgencyId}
            Dim rj = ToJObject(rate)
            Insert("TaxRate", rj)
            d.TaxRateId = CStr(rj("Id"))
          ElseIf FindById("TaxRate", d.TaxRateId) Is Nothing Then
            Throw Fault("610", "Object Not Found", "TaxRate Id=" & d.TaxRateId)
          End If
          rateRefs.Add(New JObject From {{"TaxRateRef", New JObject From {{"Value", d.TaxRateId}, {"name", If(d.TaxRateName, "")}}}})
        Next
        Dim code As New JObject From {{"Name", taxService.TaxCode}, {"Active", True}, {"TaxGroup", rateRefs.Count > 1},
                                      {"SalesTaxRateList", New JObject From {{"TaxRateDetail", rateRefs}}}}
        Insert("TaxCode", code)
        taxService.TaxCodeId = CStr(code("Id"))
        taxService.Id = taxService.TaxCodeId
        taxService.SyncToken = "0"
      End SyncLock
      Return taxService
    End Function

    ' What the server fills in itself: Active by default, full names of sub-entries, line numbers, totals.
    Private Sub Complete(entityName As String, type As Type, jo As JObject, isNew As Boolean)
      If HasProperty(type, "Active") AndAlso Prop(jo, "Active") Is Nothing Then jo("Active") = True
      If HasProperty(type, "DisplayName") AndAlso String.IsNullOrWhiteSpace(CStr(Prop(jo, "DisplayName"))) Then
        ' Without a display name the person's name parts, else the company name, make it.
        Dim parts = {"Title", "GivenName", "MiddleName", "FamilyName", "Suffix"}.Select(Function(f) CStr(Prop(jo, f))).Where(Function(v) Not String.IsNullOrWhiteSpace(v))
        Dim dn = If(parts.Any(), String.Join(" ", parts), CStr(Prop(jo, "CompanyName")))
        If String.IsNullOrWhiteSpace(dn) Then Throw Fault("6000", "A business validation error has occurred while processing your request", "Business Validation Error: You must fill out at least one of the name fields.")
        jo(PropName(jo, "DisplayName")) = dn
      End If
      Dim nameKey = If(HasProperty(type, "DisplayName"), "DisplayName", If(HasProperty(type, "Name"), "Name", Nothing))
      If HasProperty(type, "FullyQualifiedName") AndAlso nameKey IsNot Nothing AndAlso Prop(jo, nameKey) IsNot Nothing Then
        Dim fqn = CStr(Prop(jo, nameKey))
        Dim parentRef = TryCast(Prop(jo, "ParentRef"), JObject)
        If parentRef IsNot Nothing AndAlso Prop(parentRef, "Value") IsNot Nothing Then
          Dim parent = FindById(entityName, CStr(Prop(parentRef, "Value")))
          If parent Is Nothing Then Throw Fault("2500", "Invalid Reference Id", "ParentRef Id=" & CStr(Prop(parentRef, "Value")))
          fqn = CStr(If(Prop(parent, "FullyQualifiedName"), Prop(parent, nameKey))) & ":" & fqn
        End If
        jo(PropName(jo, "FullyQualifiedName", "FullyQualifiedName")) = fqn
      End If
      Dim lines = TryCast(Prop(jo, "Line"), JArray)
      If lines IsNot Nothing AndAlso GetType(Intuit.Ipp.Data.Transaction).IsAssignableFrom(type) Then
        Dim total As Decimal = 0
        Dim n = 0
        For Each ln As JObject In lines.OfType(Of JObject)()
          n += 1
          If Prop(ln, "Id") Is Nothing Then ln("Id") = n.ToString()
          Dim amt = Prop(ln, "Amount")
          If amt IsNot Nothing AndAlso amt.Type <> JTokenType.Null Then
            Dim detail = CStr(Prop(ln, "DetailType"))
            If detail = "DiscountLineDetail" Then total -= CDec(amt) Else total += CDec(amt)
          End If
        Next
        Dim taxDetail = TryCast(Prop(jo, "TxnTaxDetail"), JObject)
        If taxDetail IsNot Nothing AndAlso Prop(taxDetail, "TotalTax") IsNot Nothing Then total += CDec(Prop(taxDetail, "TotalTax"))
        ' The server works out an invoice's TotalAmt itself and overwrites any value that is sent,
        ' but this stub keeps a TotalAmt that the caller supplies.
        If Prop(jo, "TotalAmt") Is Nothing AndAlso Not GetType(Intuit.Ipp.Data.JournalEntry).IsAssignableFrom(type) Then jo("TotalAmt") = total
      End If
      ' Sales transactions always carry their tax detail, TotalTax 0 when nothing is taxed.
      If GetType(Intuit.Ipp.Data.SalesTransaction).IsAssignableFrom(type) AndAlso TryCast(Prop(jo, "TxnTaxDetail"), JObject) Is Nothing Then jo(PropName(jo, "TxnTaxDetail")) = New JObject From {{"TotalTax", 0}}
      ' What is still owed on a new invoice, bill or credit is its total.
      If isNew AndAlso {"Invoice", "CreditMemo", "Bill", "VendorCredit"}.Contains(type.Name) AndAlso Prop(jo, "TotalAmt") IsNot Nothing Then jo("Balance") = Prop(jo, "TotalAmt")
    End Sub

    ' References the server checks and names: the entity each kind of *Ref points at.
    Private Shared ReadOnly RefTargets As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
      {"CustomerRef", "Customer"}, {"VendorRef", "Vendor"}, {"PrefVendorRef", "Vendor"}, {"ItemRef", "Item"}, {"GroupItemRef", "Item"},
      {"AccountRef", "Account"}, {"APAccountRef", "Account"}, {"ARAccountRef", "Account"}, {"IncomeAccountRef", "Account"},
      {"ExpenseAccountRef", "Account"}, {"AssetAccountRef", "Account"}, {"DepositToAccountRef", "Account"}, {"FromAccountRef", "Account"},
      {"ToAccountRef", "Account"}, {"DiscountAccountRef", "Account"}, {"BankAccountRef", "Account"},
      {"ClassRef", "Class"}, {"DepartmentRef", "Department"}, {"SalesTermRef", "Term"}, {"TermRef", "Term"},
      {"PaymentMethodRef", "PaymentMethod"}, {"CustomerTypeRef", "CustomerType"}, {"TaxRateRef", "TaxRate"}, {"AgencyRef", "TaxAgency"}}

    ' Every reference must name a stored entity; its name is filled from that entity.
    Private Sub CheckRefs(token As JToken)
      If TypeOf token Is JArray Then
        For Each t In CType(token, JArray) : CheckRefs(t) : Next
        Return
      End If
      Dim jo = TryCast(token, JObject)
      If jo Is Nothing Then Return
      For Each p In jo.Properties().ToList()
        Dim target As String = Nothing
        If RefTargets.TryGetValue(p.Name, target) AndAlso p.Value.Type = JTokenType.Object Then
          Dim id = CStr(Prop(CType(p.Value, JObject), "Value"))
          Dim found = FindById(target, id)
          If found Is Nothing Then Throw Fault("2500", "Invalid Reference Id", p.Name & " Id=" & id & " : " & target & " does not exist")
          Dim nm = If(Prop(found, "FullyQualifiedName"), If(Prop(found, "DisplayName"), Prop(found, "Name")))
          If nm IsNot Nothing Then p.Value(PropName(CType(p.Value, JObject), "name")) = CStr(nm)
        Else
          CheckRefs(p.Value)
        End If
      Next
    End Sub

    ' Names are unique per entity (DisplayName, else FullyQualifiedName/Name); document numbers too,
    ' unless the context includes "allowduplicatedocnum".
    Private Sub CheckUnique(entityName As String, type As Type, jo As JObject)
      Dim id = CStr(Prop(jo, "Id"))
      Dim key As String = Nothing
      For Each k In {"DisplayName", "FullyQualifiedName", "Name"}
        If HasProperty(type, k) AndAlso Prop(jo, k) IsNot Nothing Then key = k : Exit For
      Next
      Dim docNo = If(GetType(Intuit.Ipp.Data.Transaction).IsAssignableFrom(type), CStr(Prop(jo, "DocNumber")), Nothing)
      Dim allowDupDoc = mContext.Include IsNot Nothing AndAlso mContext.Include.Any(Function(s) String.Equals(s, "allowduplicatedocnum", StringComparison.OrdinalIgnoreCase))
      If key Is Nothing AndAlso (String.IsNullOrEmpty(docNo) OrElse allowDupDoc) Then Return
      For Each other In ReadAll(entityName)
        If id IsNot Nothing AndAlso String.Equals(CStr(Prop(other, "Id")), id, StringComparison.OrdinalIgnoreCase) Then Continue For
        If key IsNot Nothing AndAlso String.Equals(CStr(Prop(other, key)), CStr(Prop(jo, key)), StringComparison.OrdinalIgnoreCase) Then
          Throw Fault("6240", "Duplicate Name Exists Error", "The name supplied already exists. : Id=" & CStr(Prop(other, "Id")))
        End If
        If Not String.IsNullOrEmpty(docNo) AndAlso Not allowDupDoc AndAlso String.Equals(CStr(Prop(other, "DocNumber")), docNo, StringComparison.OrdinalIgnoreCase) Then
          Throw Fault("6140", "Duplicate Document Number Error", "You must specify a different number. This number has already been used. DocNumber=" & docNo & " is assigned to TxnType=" & entityName & " with TxnId=" & CStr(Prop(other, "Id")))
        End If
      Next
    End Sub

    ' -- query ---------------------------------------------------------------------------------

    ' SELECT * FROM <Entity> [WHERE <field> <op> <value> [AND ...]] [ORDERBY <field> [ASC|DESC], ...] [STARTPOSITION n] [MAXRESULTS n]
    ' op: = != <> < > <= >= LIKE ('..%' patterns) IN (..). Strings compare without case; list entities answer
    ' only active entries unless the query names Active.
    Friend Function Query(Of T)(idsQuery As String) As System.Collections.ObjectModel.ReadOnlyCollection(Of T)
      Dim q = ParsedQuery.Parse(idsQuery)
      Dim resultType As Type = GetType(T)
      Dim named = DataType(FolderName(q.Entity))
      If named Is Nothing Then named = DataType(q.Entity)
      If named Is Nothing Then Throw Fault("4000", "QueryParserError", "Invalid entity name " & q.Entity)
      If resultType.IsAssignableFrom(named) Then resultType = named
      For Each c In q.Conditions
        If Not HasPath(named, c.Field) Then Throw Fault("4001", "QueryValidationError", "property '" & c.Field & "' is not queryable on " & q.Entity)
      Next
      Dim rows As List(Of JObject)
      SyncLock Gate
        rows = ReadAll(q.Entity)
      End SyncLock
      Dim filtered = rows.Where(Function(r) q.Conditions.All(Function(c) c.Matches(r)))
      If HasProperty(named, "Active") AndAlso Not q.Conditions.Any(Function(c) String.Equals(c.Field, "Active", StringComparison.OrdinalIgnoreCase)) Then
        filtered = filtered.Where(Function(r) LocalCompany.CompareValues(Prop(r, "Active"), "true") = 0)
      End If
      Dim list = filtered.ToList()
      If q.OrderBy.Count > 0 Then
        Dim ordered As IOrderedEnumerable(Of JObject) = Nothing
        For Each o In q.OrderBy
          Dim field = o.Key
          Dim cmp As New ValueComparer
          If ordered Is Nothing Then
            ordered = If(o.Value, list.OrderByDescending(Function(r) PathValue(r, field), cmp), list.OrderBy(Function(r) PathValue(r, field), cmp))
          Else
            ordered = If(o.Value, ordered.ThenByDescending(Function(r) PathValue(r, field), cmp), ordered.ThenBy(Function(r) PathValue(r, field), cmp))
          End If
        Next
        list = ordered.ToList()
      End If
      Dim start = Math.Max(q.StartPosition, 1) - 1
      Dim max = If(q.MaxResults > 0, Math.Min(q.MaxResults, 1000), 100)
      Dim result = list.Skip(start).Take(max).Select(Function(r) CType(FromJObject(r, resultType), T)).ToList()
      Return New System.Collections.ObjectModel.ReadOnlyCollection(Of T)(result)
    End Function

    ' -- helpers -------------------------------------------------------------------------------

    ' The entity classes by name (without case).
    Private Shared ReadOnly EntityTypes As Dictionary(Of String, Type) = GetType(Intuit.Ipp.Data.IntuitEntity).Assembly.GetTypes().
      Where(Function(x) x.Namespace = "Intuit.Ipp.Data" AndAlso GetType(Intuit.Ipp.Data.IntuitEntity).IsAssignableFrom(x)).
      ToDictionary(Function(x) x.Name, Function(x) x, StringComparer.OrdinalIgnoreCase)

    Private Shared Function DataType(entityName As String) As Type
      Dim t As Type = Nothing
      If entityName Is Nothing OrElse Not EntityTypes.TryGetValue(entityName, t) Then Return Nothing
      Return t
    End Function

    Private Shared Function HasProperty(type As Type, name As String) As Boolean
      Return type IsNot Nothing AndAlso type.GetProperties().Any(Function(p) String.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Shared Function HasPath(type As Type, path As String) As Boolean
      ' A time activity's person is queried as EmployeeRef or VendorRef.
      If HasProperty(type, "NameOf") AndAlso {"EmployeeRef", "VendorRef"}.Contains(path, StringComparer.OrdinalIgnoreCase) Then Return True
      Dim t = type
      For Each part In path.Split("."c)
        Dim p = t.GetProperties().FirstOrDefault(Function(x) String.Equals(x.Name, part, StringComparison.OrdinalIgnoreCase))
        If p Is Nothing Then Return False
        t = If(p.PropertyType.IsArray, p.PropertyType.GetElementType(), p.PropertyType)
      Next
      Return True
    End Function

    Friend Shared Function PropName(jo As JObject, name As String, Optional ifMissing As String = Nothing) As String
      Dim p = jo.Properties().FirstOrDefault(Function(x) String.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase))
      Return If(p Is Nothing, If(ifMissing, name), p.Name)
    End Function

    Friend Shared Function Prop(jo As JObject, name As String) As JToken
      If jo Is Nothing Then Return Nothing
      Dim v = jo.GetValue(name, StringComparison.OrdinalIgnoreCase)
      If v Is Nothing OrElse v.Type = JTokenType.Null Then Return Nothing
      Return v
    End Function

    ' The value a query compares: a field by dotted path; a reference compares by its Value.
    Friend Shared Function PathValue(jo As JObject, path As String) As JToken
      Dim cur As JToken = jo
      If path.EndsWith("Ref", StringComparison.OrdinalIgnoreCase) AndAlso Prop(jo, path) Is Nothing AndAlso
         String.Equals(CStr(Prop(jo, "NameOf")) & "Ref", path, StringComparison.OrdinalIgnoreCase) Then path = "AnyIntuitObject"
      For Each part In path.Split("."c)
        cur = Prop(TryCast(cur, JObject), part)
        If cur Is Nothing Then Return Nothing
      Next
      If cur.Type = JTokenType.Object AndAlso Prop(CType(cur, JObject), "Value") IsNot Nothing Then cur = Prop(CType(cur, JObject), "Value")
      Return cur
    End Function

    Friend Class ValueComparer
      Implements IComparer(Of JToken)
      Public Function Compare(x As JToken, y As JToken) As Integer Implements IComparer(Of JToken).Compare
        If x Is Nothing AndAlso y Is Nothing Then Return 0
        If x Is Nothing Then Return -1
        If y Is Nothing Then Return 1
        Return CompareValues(x, y.ToString())
      End Function
    End Class

    ' Compares a stored value with a query literal: as numbers, dates or booleans when both read so, else as text without case.
    Friend Shared Function CompareValues(stored As JToken, literal As String) As Integer
      Dim s = If(stored.Type = JTokenType.Boolean, stored.ToString().ToLowerInvariant(), stored.ToString())
      Dim a, b As Decimal
      If (stored.Type = JTokenType.Integer OrElse stored.Type = JTokenType.Float OrElse stored.Type = JTokenType.String) AndAlso
         Decimal.TryParse(s, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, a) AndAlso
         Decimal.TryParse(literal, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, b) Then
        Return a.CompareTo(b)
      End If
      Dim da, db As DateTimeOffset
      If Regex.IsMatch(literal, "^\d{4}-\d{2}-\d{2}") AndAlso Regex.IsMatch(s, "^\d{4}-\d{2}-\d{2}") AndAlso
         DateTimeOffset.TryParse(s, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.AssumeLocal, da) AndAlso
         DateTimeOffset.TryParse(literal, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.AssumeLocal, db) Then
        ' A bare date on either side compares by date alone.
        If literal.Length <= 10 OrElse s.Length <= 10 Then Return da.Date.CompareTo(db.Date)
        Return da.CompareTo(db)
      End If
      Return String.Compare(s, literal, StringComparison.OrdinalIgnoreCase)
    End Function
  End Class

  ' One parsed query of the SDK's dialect.
  Friend Class ParsedQuery
    Friend Entity As String
    Friend Conditions As New List(Of Condition)
    Friend OrderBy As New List(Of KeyValuePair(Of String, Boolean)) ' field, descending
    Friend StartPosition As Integer = 1
    Friend MaxResults As Integer = 0

    Friend Class Condition
      Friend Field As String
      Friend Op As String
      Friend Values As New List(Of String)

      Friend Function Matches(row As JObject) As Boolean
        Dim v = LocalCompany.PathValue(row, Field)
        Select Case Op
          Case "IN"
            Return v IsNot Nothing AndAlso Values.Any(Function(x) LocalCompany.CompareValues(v, x) = 0)
          Case "LIKE"
            If v Is Nothing Then Return False
            Dim pattern = "^" & String.Join(".*", Values(0).Split("%"c).Select(Function(s) Regex.Escape(s))) & "$"
            Return Regex.IsMatch(v.ToString(), pattern, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
          Case "!=", "<>"
            Return v Is Nothing OrElse LocalCompany.CompareValues(v, Values(0)) <> 0
        End Select
        If v Is Nothing Then Return False
        Dim c = LocalCompany.CompareValues(v, Values(0))
        Select Case Op
          Case "=" : Return c = 0
          Case "<" : Return c < 0
          Case ">" : Return c > 0
          Case "<=" : Return c <= 0
          Case ">=" : Return c >= 0
        End Select
        Return False
      End Function
    End Class

    ' Splits the text into words, operators, quoted strings (\' and '' escape a quote) and parentheses.
    Private Shared Function Tokens(text As String) As List(Of String)
      Dim res As New List(Of String)
      Dim i = 0
      While i < text.Length
        Dim ch = text(i)
        If Char.IsWhiteSpace(ch) OrElse ch = ","c Then
          If ch = ","c Then res.Add(",")
          i += 1
        ElseIf ch = "'"c Then
          Dim sb As New System.Text.StringBuilder("'")
          i += 1
          While i < text.Length
            If text(i) = "\"c AndAlso i + 1 < text.Length Then
              sb.Append(text(i + 1)) : i += 2
            ElseIf text(i) = "'"c AndAlso i + 1 < text.Length AndAlso text(i + 1) = "'"c Then
              sb.Append("'"c) : i += 2
            ElseIf text(i) = "'"c Then
              i += 1 : Exit While
            Else
              sb.Append(text(i)) : i += 1
            End If
          End While
          res.Add(sb.ToString())
        ElseIf ch = "("c OrElse ch = ")"c Then
          res.Add(ch) : i += 1
        ElseIf "<>=!".IndexOf(ch) >= 0 Then
          Dim j = i
          While j < text.Length AndAlso "<>=!".IndexOf(text(j)) >= 0
            j += 1
          End While
          res.Add(text.Substring(i, j - i)) : i = j
        Else
          Dim j = i
          While j < text.Length AndAlso Not Char.IsWhiteSpace(text(j)) AndAlso "'(),<>=!".IndexOf(text(j)) < 0
            j += 1
          End While
          res.Add(text.Substring(i, j - i)) : i = j
        End If
      End While
      Return res
    End Function

    Private Shared Function Literal(tok As String) As String
      Return If(tok.StartsWith("'"), tok.Substring(1), tok)
    End Function

    Friend Shared Function Parse(text As String) As ParsedQuery
      Dim bad = Function(why As String) New IdsException("QueryParserError: " & why, New IdsError("4000", "QueryParserError", why & " in: " & text))
      Dim t = Tokens(If(text, ""))
      Dim q As New ParsedQuery
      Dim k = 0
      Dim kw = Function(word As String) k < t.Count AndAlso String.Equals(t(k), word, StringComparison.OrdinalIgnoreCase)
      If Not kw("SELECT") Then Throw bad("SELECT expected")
      k += 1
      ' The server also answers SELECT COUNT(*), which this stub rejects.
      If Not (k < t.Count AndAlso t(k) = "*") Then Throw bad("only SELECT * is answered")
      k += 1
      If Not kw("FROM") Then Throw bad("FROM expected")
      k += 1
      If k >= t.Count Then Throw bad("entity expected")
      q.Entity = t(k) : k += 1
      If kw("WHERE") Then
        k += 1
        Do
          If k + 2 > t.Count Then Throw bad("condition expected")
          Dim c As New Condition With {.Field = t(k), .Op = t(k + 1).ToUpperInvariant()}
          k += 2
          If c.Op = "IN" Then
            If Not (k < t.Count AndAlso t(k) = "(") Then Throw bad("( expected after IN")
            k += 1
            While k < t.Count AndAlso t(k) <> ")"
              If t(k) <> "," Then c.Values.Add(Literal(t(k)))
              k += 1
            End While
            If k >= t.Count Then Throw bad(") expected")
            k += 1
          ElseIf {"=", "!=", "<>", "<", ">", "<=", ">=", "LIKE"}.Contains(c.Op) Then
            If k >= t.Count Then Throw bad("value expected")
            c.Values.Add(Literal(t(k))) : k += 1
          Else
            Throw bad("operator '" & c.Op & "' is not supported")
          End If
          q.Conditions.Add(c)
          If kw("AND") Then k += 1 Else Exit Do
        Loop
      End If
      If kw("ORDERBY") OrElse (kw("ORDER") AndAlso k + 1 < t.Count AndAlso String.Equals(t(k + 1), "BY", StringComparison.OrdinalIgnoreCase)) Then
        k += If(kw("ORDER"), 2, 1)
        Do
          If k >= t.Count Then Throw bad("ORDERBY field expected")
          Dim field = t(k) : k += 1
          Dim desc = False
          If kw("DESC") Then desc = True : k += 1 Else If kw("ASC") Then k += 1
          q.OrderBy.Add(New KeyValuePair(Of String, Boolean)(field, desc))
          If k < t.Count AndAlso t(k) = "," Then k += 1 Else Exit Do
        Loop
      End If
      While k < t.Count
        Dim n As Integer
        If kw("STARTPOSITION") AndAlso k + 1 < t.Count AndAlso Integer.TryParse(t(k + 1), n) Then
          q.StartPosition = n : k += 2
        ElseIf kw("MAXRESULTS") AndAlso k + 1 < t.Count AndAlso Integer.TryParse(t(k + 1), n) Then
          q.MaxResults = n : k += 2
        Else
          Throw bad("unexpected '" & t(k) & "'")
        End If
      End While
      Return q
    End Function
  End Class

End Namespace
