Imports BRIRORO
Imports Intuit.Ipp.Data

''' <summary>
''' Each test runs against the one company that the OnlineCompany class fixture creates for the
''' whole class. xUnit builds a new TxnTests for every test, so the constructor connects again each
''' time, while records added by earlier tests stay in the shared store.
''' </summary>
Public Class TxnTests
  Implements IClassFixture(Of OnlineCompany)

  ''' <summary>
  ''' The connection that Connect returns. The constructor fails the test if Connect returned
  ''' Nothing, so every test can use this without a null check.
  ''' </summary>
  Private ReadOnly aQBCom As QBCommonCL
  ''' <summary>
  ''' An instance is needed for the instance methods used here (the delete calls and
  ''' GetAccntTypeFromArray). Most other QBAPIV3Cl calls in this class are shared and go through the
  ''' class name.
  ''' </summary>
  Private ReadOnly aQB As New QBAPIV3Cl
  ''' <summary>
  ''' Format "N" gives 32 hex digits with no dashes, and the first six are taken and upper-cased.
  ''' Because it is an instance field, each test gets its own Tag, so names such as "Roofer " &amp;
  ''' Tag used in two tests do not clash in the shared company.
  ''' </summary>
  Private ReadOnly Tag As String = Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()

  Public Sub New(pCompany As OnlineCompany)
    Dim sReason As String = ""
    aQBCom = pCompany.Connect(sReason)
    ' The message argument shows the reason Connect gave, instead of a bare false, when the open
    ' fails.
    Assert.True(aQBCom IsNot Nothing, sReason)
  End Sub

  ''' <summary>
  ''' Adds the account through the shared QBAPIAccountAddSub and returns the Id it reports. It
  ''' asserts success itself, so callers may ignore the result; items that name an income account
  ''' need this call to come first.
  ''' </summary>
  Private Function AddAccount(pName As String, pType As AccountTypeEnum) As String
    Dim sReason As String = "", sId As String = ""
    ' Named arguments skip every optional parameter between the type and the two outputs.
    Assert.True(QBAPIV3Cl.QBAPIAccountAddSub(pName, pType, pOutID:=sId, pOutReason:=sReason), sReason)
    Return sId
  End Function

  <Fact>
  Public Sub ListQueries_FillTheCaches()
    ' The five records below go straight into the data service, not through the add methods. So
    ' the only way they can reach the name caches checked afterwards is through the query calls.
    Dim sReason As String = ""
    ' Seeded straight through the SDK, so only the queries can put them in the caches.
    QBAPIV3Cl.TheDataService.Add(New Vendor With {.DisplayName = "Power Co " & Tag})
    ' The Specified flag is what marks AccountType as set on the SDK object. Without it the type
    ' would not be sent.
    QBAPIV3Cl.TheDataService.Add(New Account With {.Name = "Utilities " & Tag, .AccountType = AccountTypeEnum.Expense, .AccountTypeSpecified = True})
    QBAPIV3Cl.TheDataService.Add(New [Class] With {.Name = "Building " & Tag})
    QBAPIV3Cl.TheDataService.Add(New Term With {.Name = "Net 30 " & Tag})
    QBAPIV3Cl.TheDataService.Add(New TaxCode With {.Name = "TAX" & Tag})

    Dim vCol As Collection = Nothing, vAR() As String = Nothing
    ' The trailing True before sReason and the 100 are passed positionally as the caller uses
    ' them. The real check is the next line, where GetVendorNdx finds the seeded vendor by name in
    ' the cache; an index of -1 means it is missing.
    Assert.True(aQBCom.VendorQuerySub("", "", "", 1, vCol, vAR, True, 100, "", "", "", "", Nothing, "", "", True, True, "", "", Nothing, sReason), sReason)
    Assert.True(QBAPIV3Cl.GetVendorNdx("Power Co " & Tag, False, False) > -1)

    ' AccountFNAR is compared after UCase on both sides. Tag is already upper case, so "UTILITIES
    ' " & Tag matches however the cache stores the name's case.
    Assert.True(aQBCom.AccountQuerySub(New Collection, "", "", "", "FullyQualifiedName,Name,Desc,AccountType,IsActive,ParentRef,ListID", True, True, "", True, "", "", "true", sReason), sReason)
    Assert.Contains("UTILITIES " & Tag, QBAPIV3Cl.AccountFNAR.Select(Function(s) UCase(s)))

    Dim fnAR() As String = Nothing, nameAR() As String = Nothing
    ' fnAR and nameAR are ByRef outputs that the query fills. Only the full-name array is checked
    ' here.
    Assert.True(aQBCom.ClassQuerySub(New Collection, "", "", "", "", Nothing, Nothing, Nothing, "", Nothing, fnAR, nameAR, sReason), sReason)
    Assert.Contains("BUILDING " & Tag, fnAR.Select(Function(s) UCase(s)))

    Dim tCol As New Collection, terms As List(Of Term) = Nothing
    ' Its Boolean result is not asserted. The check is on the Term list it returns ByRef, compared
    ' with the exact case used when seeding.
    aQBCom.TermsQuerySub(tCol, "", "", "", terms, "", "", sReason)
    Assert.Contains("Net 30 " & Tag, terms.Select(Function(t) t.Name))

    Dim taxAR() As String = Nothing, taxCol As New Collection
    ' The empty argument slots take the optional parameters' defaults. Tax codes come back in the
    ' untyped Collection, so they are cast before their names are read.
    Assert.True(aQBCom.SalesTaxCodeQuerySub("", "", taxAR, taxCol, , , , , sReason), sReason)
    Assert.Contains("TAX" & Tag, taxCol.Cast(Of TaxCode).Select(Function(t) t.Name))
  End Sub

  <Fact>
  Public Sub AccountQuerySub_ByName_ReturnsTheIdAndSyncToken()
    Dim sReason As String = "", sListId As String = "", sEditSeq As String = ""
    Dim sId = AddAccount("Deposits " & Tag, AccountTypeEnum.Income)
    ' Unlike the cache-filling query above, this passes the account name and reads back the ListID
    ' and edit sequence outputs. The Id must equal the one AddAccount got when adding, and the
    ' sync token must be present, because later updates or deletes need it.
    Assert.True(aQBCom.AccountQuerySub(New Collection, "", "Deposits " & Tag, "", "FullyQualifiedName,Name,Desc,AccountType,IsActive,ParentRef,ListID", True, True, "", False, sListId, sEditSeq, "true", sReason), sReason)
    Assert.Equal(sId, sListId)
    Assert.NotEqual("", sEditSeq)
  End Sub

  <Fact>
  Public Sub EstimateAddSub_SetToPrint_MarksItNeedToPrint()
    Dim sReason As String = "", cust As Customer = Nothing, est As Estimate = Nothing
    ' The estimate names its customer, so the customer is created first; the estimate call would
    ' otherwise have no customer to refer to.
    Assert.True(aQBCom.CustomerAddSub("Quoted " & Tag, pOutCustomer:=cust, pOutReason:=sReason), sReason)
    Assert.True(aQBCom.EstimateAddSub("Quoted " & Tag, "2026-12-01", pSetToPrint:=True, pOutAddObj:=est, pOutReason:=sReason), sReason)
    ' The returned estimate object is checked directly, so the print flag must be set on what the
    ' add hands back, not only in the store.
    Assert.Equal(PrintStatusEnum.NeedToPrint, est.PrintStatus)
  End Sub

  Private Function AddServiceItem(pName As String, pIncome As String) As String
    Dim sReason As String = "", itm As Item = Nothing, sId As String = "", sST As String = ""
    ' The item's income account is given by name, which is why every caller adds that account just
    ' before. The Id output is returned; the item and sync token outputs are ignored.
    Assert.True(aQBCom.ItemServiceAddSub(pName, pName, "2.50", pIncome, pOutItemRet:=itm, pOutId:=sId, pOutSyncToken:=sST, pOutReason:=sReason), sReason)
    Return sId
  End Function

  ' As LanviTo adds an invoice: the customer looked up, the header, the lines, then the post its
  ' qbDoRequestV3 makes with the SDK.
  Private Function AddInvoice(pCustomer As String, pItem As String, ByRef pOutReason As String) As Invoice
    ' sCustId is filled ByRef by GetCustomerNdx and then passed to InvoiceAddSub, so the lookup
    ' must run first.
    Dim inv As Invoice = Nothing, sCustId As String = ""
    Dim ndx = QBAPIV3Cl.GetCustomerNdx(pCustomer, True, False, "", True, sCustId, "", Nothing, "", "", False, "", False, pOutReason)
    ' A negative index means the customer was not found. The reason is already in pOutReason, so
    ' the caller's assertion can show it.
    If ndx < 0 Then Return Nothing
    ' This builds only the invoice header; the object it returns has no lines until they are
    ' attached below.
    If Not aQBCom.InvoiceAddSub(pCustomer, "2026-12-01", "Meter read " & Tag, "", "", sCustId, pOutAddObj:=inv, pOutReason:=pOutReason) Then Return Nothing
    Dim lines As New List(Of Line), sItemId As Object = ""
    ' The line is quantity "3" at price "2.50", so the amount is "7.50"; InvoiceWithLines checks
    ' that 7.5. The item Id output is declared as Object to match the ByRef parameter and is not
    ' used.
    If Not aQBCom.InvoiceLineAddSub(pCustomer, lines, "2026-12-01", "", "", "", pItem, False, "3", "2.50", "7.50", "Water use", pOutInItemListID:=sItemId, pOutReason:=pOutReason) Then Return Nothing
    ' Lines are collected in a List and copied to the invoice's array in one step, just before
    ' posting.
    inv.Line = lines.ToArray
    ' The object returned by Add is the stored copy with its Id, which the callers read. The local
    ' inv is never posted a second time.
    Return QBAPIV3Cl.TheDataService.Add(inv)
  End Function

  <Fact>
  Public Sub InvoiceWithLines_IsAddedForTheCustomer()
    Dim sReason As String = ""
    Dim sIncome = "Water Sales " & Tag
    AddAccount(sIncome, AccountTypeEnum.Income)
    Dim sItemId = AddServiceItem("Water " & Tag, sIncome)
    Dim cust As Customer = Nothing
    Assert.True(aQBCom.CustomerAddSub("Tenant " & Tag, pOutCustomer:=cust, pOutReason:=sReason), sReason)

    Dim ret = AddInvoice("Tenant " & Tag, "Water " & Tag, sReason)

    Assert.True(ret IsNot Nothing, sReason)
    Assert.Equal(cust.Id, ret.CustomerRef.Value)
    ' AnyIntuitObject holds the line's detail, so it is cast to the sales-line type before the
    ' item reference can be read.
    Dim detail = CType(ret.Line(0).AnyIntuitObject, SalesItemLineDetail)
    Assert.Equal(sItemId, detail.ItemRef.Value)
    ' 7.5 comes from the quantity 3 times the price 2.50 passed in AddInvoice.
    Assert.Equal(7.5D, ret.Line(0).Amount)
  End Sub

  <Fact>
  Public Sub InvoiceLine_UnknownItem_Fails()
    Dim sReason As String = ""
    Dim cust As Customer = Nothing
    Assert.True(aQBCom.CustomerAddSub("Renter " & Tag, pOutCustomer:=cust, pOutReason:=sReason), sReason)
    Dim inv As Invoice = Nothing, sCustId As String = ""
    ' Its index result is not checked. Only the customer Id it fills is needed for the header
    ' below.
    QBAPIV3Cl.GetCustomerNdx("Renter " & Tag, True, False, "", True, sCustId, "", Nothing, "", "", False, "", False, sReason)
    Assert.True(aQBCom.InvoiceAddSub("Renter " & Tag, "2026-12-01", "", "", "", sCustId, pOutAddObj:=inv, pOutReason:=sReason), sReason)
    Dim lines As New List(Of Line)
    ' The item name was never added, so the line add must return False. The next two assertions
    ' require the reason to name the item and the list to be left empty, with no partial line
    ' appended.
    Assert.False(aQBCom.InvoiceLineAddSub("Renter " & Tag, lines, "2026-12-01", "", "", "", "No such item " & Tag, False, "1", "1.00", "1.00", "x", pOutReason:=sReason))
    Assert.Contains("No such item " & Tag, sReason)
    Assert.Empty(lines)
  End Sub

  <Fact>
  Public Sub BillWithExpenseLine_IsAdded()
    Dim sReason As String = "", sId As String = "", sST As String = ""
    ' Both accounts must exist before the bill and its line refer to them by name.
    AddAccount("Accounts Payable " & Tag, AccountTypeEnum.AccountsPayable)
    AddAccount("Meter Reading " & Tag, AccountTypeEnum.Expense)
    Dim vend As Vendor = Nothing
    Assert.True(QBAPIV3Cl.QBAPIVendorAddSub("Reader Co " & Tag, pOutVendor:=vend, pOutReason:=sReason), sReason)

    Dim bill As Bill = Nothing
    ' The payable account is given by name through pAccntPayable. The bill comes back ByRef in its
    ' first argument, still without lines.
    Assert.True(aQBCom.BillAddSub(bill, "Reader Co " & Tag, "", "2026-12-01", "B-" & Tag, "Reads", pAccntPayable:="Accounts Payable " & Tag, pOutReason:=sReason), sReason)
    Dim lines As New List(Of Line)
    ' An account-based line: no item, amount "12.00", expense account by name. The asserted total
    ' of 12 equals this single line's amount.
    Assert.True(aQBCom.PurchaseLineAddSub(lines, "Reader Co " & Tag, "2026-12-01", "", "", "", "", "12.00", "Reads", pAccnt:="Meter Reading " & Tag, pOutReason:=sReason), sReason)
    bill.Line = lines.ToArray
    Dim ret = QBAPIV3Cl.TheDataService.Add(bill)

    Assert.Equal(vend.Id, ret.VendorRef.Value)
    Assert.Equal(12D, ret.TotalAmt)
  End Sub

  <Fact>
  Public Sub CheckWithExpenseLine_IsAdded()
    Dim sReason As String = ""
    ' The bank account the check is drawn on and the expense account for its line are both added
    ' first, and then given by name.
    AddAccount("Checking " & Tag, AccountTypeEnum.Bank)
    AddAccount("Repairs " & Tag, AccountTypeEnum.Expense)
    Dim vend As Vendor = Nothing
    Assert.True(QBAPIV3Cl.QBAPIVendorAddSub("Plumber " & Tag, pOutVendor:=vend, pOutReason:=sReason), sReason)

    Dim chk As Purchase = Nothing
    ' The check is a Purchase object. The tenth argument names the bank account; the payee comes
    ' back on EntityRef, which is asserted below.
    Assert.True(aQBCom.CheckAddSub("Plumber " & Tag, "2026-12-01", "", "Vendor", "101", Nothing, "Repair", "", "", "Checking " & Tag, pOutCheckAdd:=chk, pOutReason:=sReason), sReason)
    Dim lines As New List(Of Line)
    Assert.True(aQBCom.PurchaseLineAddSub(lines, "Plumber " & Tag, "2026-12-01", "", "", "", "", "40.00", "Repair", pAccnt:="Repairs " & Tag, pOutReason:=sReason), sReason)
    chk.Line = lines.ToArray
    Dim ret = QBAPIV3Cl.TheDataService.Add(chk)

    Assert.Equal(vend.Id, ret.EntityRef.Value)
    Assert.Equal(40D, ret.TotalAmt)
  End Sub

  <Fact>
  Public Sub Check_AmountWithThousandsSeparator_KeepsItsValue()
    Dim sReason As String = ""
    AddAccount("Savings " & Tag, AccountTypeEnum.Bank)
    Dim vend As Vendor = Nothing
    Assert.True(QBAPIV3Cl.QBAPIVendorAddSub("Roofer " & Tag, pOutVendor:=vend, pOutReason:=sReason), sReason)

    Dim chk As Purchase = Nothing
    ' pAmt carries a thousands separator. The total must be 1250, which means the comma is dropped
    ' rather than ending the number.
    Assert.True(aQBCom.CheckAddSub("Roofer " & Tag, "2026-12-01", "", "Vendor", "102", Nothing, "Roof", "", "", "Savings " & Tag, pAmt:="1,250.00", pOutCheckAdd:=chk, pOutReason:=sReason), sReason)
    Assert.Equal(1250D, chk.TotalAmt)
  End Sub

  <Fact>
  Public Sub PurchaseLine_ByItemIdOnly_IsAdded()
    Dim sReason As String = ""
    AddAccount("Labour Sales " & Tag, AccountTypeEnum.Income)
    Dim sItemId = AddServiceItem("Labour " & Tag, "Labour Sales " & Tag)

    Dim lines As New List(Of Line)
    ' The item name is empty and only the Id is passed, with qty "2", price "2.50" and amount
    ' "5.00". The vendor name is never added in this test, so the line does not depend on it.
    ' Assert.Single below also requires exactly one line.
    Assert.True(aQBCom.PurchaseLineAddSub(lines, "Fitter " & Tag, "2026-12-01", "", sItemId, "2", "2.50", "5.00", "Labour", pOutReason:=sReason), sReason)
    ' An item given this way must yield an item-based expense detail whose ItemRef is the same Id.
    Assert.Equal(sItemId, CType(Assert.Single(lines).AnyIntuitObject, ItemBasedExpenseLineDetail).ItemRef.Value)
  End Sub

  <Fact>
  Public Sub Deletes_RemoveTheInvoiceAndMakeTheCustomerInactive()
    Dim sReason As String = ""
    Dim sIncome = "Gas Sales " & Tag
    AddAccount(sIncome, AccountTypeEnum.Income)
    AddServiceItem("Gas " & Tag, sIncome)
    Dim cust As Customer = Nothing
    Assert.True(aQBCom.CustomerAddSub("Leaver " & Tag, pOutCustomer:=cust, pOutReason:=sReason), sReason)
    Dim inv = AddInvoice("Leaver " & Tag, "Gas " & Tag, sReason)
    Assert.True(inv IsNot Nothing, sReason)

    Dim done() As Boolean = Nothing, nDone As Integer, nErr As Integer
    ' done, nDone and nErr are ByRef outputs and are not checked here. The invoice's absence on
    ' the query by its Id is what shows the delete worked.
    Assert.True(aQB.QBAPIDeleteFromTxnSub(New List(Of Object) From {inv}, , , done, nDone, nErr, , sReason), sReason)
    Assert.Empty(New Intuit.Ipp.QueryFilter.QueryService(Of Invoice)(QBAPIV3Cl.theContext).ExecuteIdsQuery("SELECT * FROM Invoice WHERE Id = '" & inv.Id & "'"))

    ' The customer is read again from the store so the object passed to the delete carries the
    ' store's current SyncToken, not the one from when it was added.
    Dim custNow = New Intuit.Ipp.QueryFilter.QueryService(Of Customer)(QBAPIV3Cl.theContext).ExecuteIdsQuery("SELECT * FROM Customer WHERE Id = '" & cust.Id & "'")(0)
    aQB.QBAPIDeleteFromListSub(New List(Of Object) From {custNow}, , , done, nDone, nErr, Nothing, sReason)
    ' For list entities the delete is expected to make the record inactive. The test, per its
    ' name, reads the empty result of the plain query by Id as that outcome.
    Assert.Empty(New Intuit.Ipp.QueryFilter.QueryService(Of Customer)(QBAPIV3Cl.theContext).ExecuteIdsQuery("SELECT * FROM Customer WHERE Id = '" & cust.Id & "'"))
  End Sub

  <Fact>
  Public Sub DeleteFromList_StopOnFirstError_StopsAndKeepsTheReason()
    Dim sReason As String = ""
    Dim east = QBAPIV3Cl.TheDataService.Add(New [Class] With {.Name = "East " & Tag})
    Dim west = QBAPIV3Cl.TheDataService.Add(New [Class] With {.Name = "West " & Tag})
    ' Raising the SyncToken past the store's value makes the first delete fail as stale. The third
    ' argument True asks the call to stop at the first error.
    east.SyncToken = "9"

    Dim done() As Boolean = Nothing, nDone As Integer, nErr As Integer
    aQB.QBAPIDeleteFromListSub(New List(Of Object) From {east, west}, , True, done, nDone, nErr, Nothing, sReason)

    Assert.Contains("Stale", sReason)
    ' West comes after east in the list, so if the call stopped it was never deleted and is still
    ' active. The reason must keep the "Stale" text from east.
    Assert.True(New Intuit.Ipp.QueryFilter.QueryService(Of [Class])(QBAPIV3Cl.theContext).ExecuteIdsQuery("SELECT * FROM Class WHERE Id = '" & west.Id & "'")(0).Active)
  End Sub

  <Fact>
  Public Sub DeleteFromTxn_StopOnFirstError_StopsAndKeepsTheReason()
    Dim sReason As String = ""
    Dim cust As Customer = Nothing
    Assert.True(aQBCom.CustomerAddSub("Mover " & Tag, pOutCustomer:=cust, pOutReason:=sReason), sReason)
    Dim first = QBAPIV3Cl.TheDataService.Add(New CreditMemo With {.CustomerRef = New ReferenceType With {.Value = cust.Id}})
    Dim second = QBAPIV3Cl.TheDataService.Add(New CreditMemo With {.CustomerRef = New ReferenceType With {.Value = cust.Id}})
    ' Same setup as the list case: the first memo's token is made stale, so with
    ' stop-on-first-error the second memo must still be found afterwards.
    first.SyncToken = "9"

    Dim done() As Boolean = Nothing, nDone As Integer, nErr As Integer
    aQB.QBAPIDeleteFromTxnSub(New List(Of Object) From {first, second}, , True, done, nDone, nErr, , sReason)

    Assert.Contains("Stale", sReason)
    Assert.Single(New Intuit.Ipp.QueryFilter.QueryService(Of CreditMemo)(QBAPIV3Cl.theContext).ExecuteIdsQuery("SELECT * FROM CreditMemo WHERE Id = '" & second.Id & "'"))
  End Sub

  <Fact>
  Public Sub ItemBasedExpenseLine_WithoutAmountPriceOrQty_IsRefused()
    Dim sReason As String = ""
    Dim sIncome = "Parts Sales " & Tag
    AddAccount(sIncome, AccountTypeEnum.Income)
    AddServiceItem("Toner " & Tag, sIncome)

    Dim lines As New List(Of Line)
    ' Amount, price and quantity are all empty strings. The call must refuse with that text and
    ' leave the list untouched.
    Assert.False(QBAPIV3Cl.QBAPIAddItemBasedExpenseLine(lines, "Toner " & Tag, "", "Toner", "", "", "", pOutReason:=sReason))
    Assert.Contains("No Amount, Price or Qty", sReason)
    Assert.Empty(lines)
  End Sub

  <Fact>
  Public Sub BillQuerySub_ByIdListAndByVendorName_ReturnsThoseBills()
    Dim sReason As String = ""
    Dim vend As Vendor = Nothing, other As Vendor = Nothing
    Assert.True(QBAPIV3Cl.QBAPIVendorAddSub("Roofer " & Tag, pOutVendor:=vend, pOutReason:=sReason), sReason)
    Assert.True(QBAPIV3Cl.QBAPIVendorAddSub("Glazier " & Tag, pOutVendor:=other, pOutReason:=sReason), sReason)
    Dim b1 = QBAPIV3Cl.TheDataService.Add(New Bill With {.VendorRef = New ReferenceType With {.Value = vend.Id}})
    Dim b2 = QBAPIV3Cl.TheDataService.Add(New Bill With {.VendorRef = New ReferenceType With {.Value = vend.Id}})
    ' A third bill for another vendor is the one that both queries must leave out.
    QBAPIV3Cl.TheDataService.Add(New Bill With {.VendorRef = New ReferenceType With {.Value = other.Id}})

    Dim list As List(Of Bill) = Nothing
    Assert.True(aQBCom.BillQuerySub(pTxnIDAR:={b1.Id, b2.Id}, pOutBillRetList:=list, pOutReason:=sReason), sReason)
    ' Ids are sorted as integers so the result order does not matter. For example, "9" and "10"
    ' sort in that order, where a string sort would reverse them.
    Assert.Equal({b1.Id, b2.Id}, list.Select(Function(b) b.Id).OrderBy(Function(i) CInt(i)).ToArray())

    ' The same two bills must come back when found by the vendor's name instead of by the Id list.
    Assert.True(aQBCom.BillQuerySub("Roofer " & Tag, pOutBillRetList:=list, pOutReason:=sReason), sReason)
    Assert.Equal({b1.Id, b2.Id}, list.Select(Function(b) b.Id).OrderBy(Function(i) CInt(i)).ToArray())
  End Sub

  <Fact>
  Public Sub VendorCreditQuerySub_ByVendorNameOnly_ReturnsThatVendorsCredits()
    Dim sReason As String = ""
    Dim vend As Vendor = Nothing, other As Vendor = Nothing
    Assert.True(QBAPIV3Cl.QBAPIVendorAddSub("Plumber " & Tag, pOutVendor:=vend, pOutReason:=sReason), sReason)
    Assert.True(QBAPIV3Cl.QBAPIVendorAddSub("Painter " & Tag, pOutVendor:=other, pOutReason:=sReason), sReason)
    Dim c1 = QBAPIV3Cl.TheDataService.Add(New VendorCredit With {.VendorRef = New ReferenceType With {.Value = vend.Id}})
    QBAPIV3Cl.TheDataService.Add(New VendorCredit With {.VendorRef = New ReferenceType With {.Value = other.Id}})

    Assert.True(aQBCom.VendorCreditQuerySub("Plumber " & Tag, pOutReason:=sReason), sReason)
    ' The query result is not returned but left in aQBCom.VendorCreditRetList. Only the credit of
    ' the named vendor may be there.
    Assert.Equal({c1.Id}, aQBCom.VendorCreditRetList.Select(Function(c) c.Id).ToArray())
  End Sub

  <Fact>
  Public Sub GetAccntTypeFromArray_NameInOtherCase_GivesItsTypeAndSlot()
    AddAccount("Meter Costs " & Tag, AccountTypeEnum.Expense)
    Dim ndx As Integer
    ' The name has surrounding spaces and different case, yet it must match the cached account.
    ' ndx gives its slot in AccountFNAR, checked on the next line.
    Assert.Equal(AccountTypeEnum.Expense, aQB.GetAccntTypeFromArray(" meter costs " & Tag & " ", "", ndx))
    Assert.Equal("Meter Costs " & Tag, QBAPIV3Cl.AccountFNAR(ndx), ignoreCase:=True)
  End Sub

  <Fact>
  Public Sub GetAccntTypeFromArray_AccountOnlyOnline_QueriesItsTypeAndSlot()
    ' Rates goes through the add path, so the cache is not empty when Rent, which is only in the
    ' store, is looked up.
    AddAccount("Rates " & Tag, AccountTypeEnum.Expense)
    ' Seeded straight through the SDK, so only the query can find it.
    QBAPIV3Cl.TheDataService.Add(New Account With {.Name = "Rent " & Tag, .AccountType = AccountTypeEnum.Expense, .AccountTypeSpecified = True})
    Dim ndx As Integer, sReason As String = ""
    ' With these flags the lookup must find Rent online. It also has to put Rent into AccountFNAR,
    ' because the returned ndx is used to read it back.
    Assert.Equal(AccountTypeEnum.Expense, aQB.GetAccntTypeFromArray("Rent " & Tag, "", ndx, False, True, False, sReason))
    Assert.Equal("Rent " & Tag, QBAPIV3Cl.AccountFNAR(ndx), ignoreCase:=True)
  End Sub

  <Fact>
  Public Sub GetAccntTypeFromArray_TwoSubAccountsByName_EachKeepsItsSlot()
    Dim sReason As String = "", sListId As String = ""
    Dim parentId = AddAccount("Services " & Tag, AccountTypeEnum.Expense)
    For Each sName In {"Water " & Tag, "Power " & Tag}
      QBAPIV3Cl.TheDataService.Add(New Account With {.Name = sName, .AccountType = AccountTypeEnum.Expense, .AccountTypeSpecified = True,
                                                      .ParentRef = New ReferenceType With {.Value = parentId}})
      ' Each sub-account is queried by its colon-separated full name, parent first, so both go
      ' into the cache under their full names.
      Assert.True(aQBCom.AccountQuerySub(New Collection, "Services " & Tag & ":" & sName, "", pOutListID:=sListId, pOutReason:=sReason), sReason)
    Next
    Dim ndxWater As Integer, ndxPower As Integer
    ' The lookup goes by the short name. The two calls must get separate slots; only Water's slot
    ' is then checked for the full name "Services TAG:Water TAG".
    Assert.Equal(AccountTypeEnum.Expense, aQB.GetAccntTypeFromArray("Water " & Tag, "", ndxWater, False, True, False, sReason))
    Assert.Equal(AccountTypeEnum.Expense, aQB.GetAccntTypeFromArray("Power " & Tag, "", ndxPower, False, True, False, sReason))
    Assert.Equal("Services " & Tag & ":Water " & Tag, QBAPIV3Cl.AccountFNAR(ndxWater), ignoreCase:=True)
  End Sub

  <Fact>
  Public Sub JournalEntryAddSub_WithDepartment_PutsItOnTheEntry()
    Dim sReason As String = "", je As JournalEntry = Nothing, lines As List(Of Line) = Nothing
    ' The department is seeded directly, so the journal entry call must resolve "Yard " & Tag to
    ' its Id itself.
    Dim dept = QBAPIV3Cl.TheDataService.Add(New Department With {.Name = "Yard " & Tag})
    Assert.True(aQBCom.JournalEntryAddSub(je, "2024-03-01", lines, pDepartment:="Yard " & Tag, pOutReason:=sReason), sReason)
    ' The null-conditional makes a missing DepartmentRef compare as Nothing, so the test fails
    ' instead of throwing.
    Assert.Equal(dept.Id, je.DepartmentRef?.Value)
  End Sub

  <Fact>
  Public Sub AccountQuerySub_SubAccountByFullName_FindsIt()
    Dim sReason As String = "", sListId As String = ""
    Dim parentId = AddAccount("Utilities " & Tag, AccountTypeEnum.Expense)
    ' Seeded straight through the SDK, so only the query can find it.
    Dim subAcct = QBAPIV3Cl.TheDataService.Add(New Account With {.Name = "Water " & Tag, .AccountType = AccountTypeEnum.Expense, .AccountTypeSpecified = True,
                                                                 .ParentRef = New ReferenceType With {.Value = parentId}})

    ' The parent and child names are joined by a colon, and this full name must resolve to the
    ' seeded sub-account's Id.
    Assert.True(aQBCom.AccountQuerySub(New Collection, "Utilities " & Tag & ":Water " & Tag, "", pOutListID:=sListId, pOutReason:=sReason), sReason)
    Assert.Equal(subAcct.Id, sListId)
  End Sub

  <Fact>
  Public Sub SalesLine_TaxInclusiveAmountWithThousands_KeepsTheWholeAmount()
    Dim sReason As String = ""
    Dim sIncome = "Meter Sales " & Tag
    AddAccount(sIncome, AccountTypeEnum.Income)
    AddServiceItem("Meter " & Tag, sIncome)

    Dim lines As New List(Of Line), sItemId As String = ""
    ' The first argument is Nothing. The item is given by name with an empty Id output, quantity
    ' "1" and amount "1,234.50", marked as including tax.
    Assert.True(QBAPIV3Cl.QBAPIAddSalesLine(Nothing, lines, "Meter " & Tag, sItemId, "Meter", "", "1", "1,234.50", pAmtIncludesTax:=True, pOutReason:=sReason), sReason)

    ' The tax-inclusive amount must be 1234.5, the whole figure with its thousands separator
    ' removed.
    Assert.Equal(1234.5D, CType(lines(0).AnyIntuitObject, SalesItemLineDetail).TaxInclusiveAmt)
  End Sub

  <Fact>
  Public Sub TimeActivityAdd_WithoutClassOrDepartment_IsAdded()
    Dim sReason As String = "", ta As TimeActivity = Nothing
    AddAccount("Service Sales " & Tag, AccountTypeEnum.Income)
    Dim sItemId = AddServiceItem("Servicing " & Tag, "Service Sales " & Tag)
    Dim emp = QBAPIV3Cl.TheDataService.Add(New Employee With {.DisplayName = "Fitter " & Tag})

    ' Class and department are passed as Nothing, along with the numbers 2 and 30. The added
    ' activity must carry no class reference.
    Assert.True(QBAPIV3Cl.QBAPITimeActivityAddSub(#12/1/2026#, Nothing, Nothing, 2, 30, pEmployeeId:=emp.Id, pItemId:=sItemId, pOutRetObj:=ta, pOutReason:=sReason), sReason)
    Assert.Null(ta.ClassRef)
  End Sub

  Private Function AddSalesReceipt(pTxnDate As Date) As SalesReceipt
    Dim cust As Customer = Nothing, sReason As String = ""
    Assert.True(aQBCom.CustomerAddSub("Cash Buyer " & Tag, pOutCustomer:=cust, pOutReason:=sReason), sReason)
    ' The customer reference carries both its Id and display name. DocNumber "SR-" & Tag is what
    ' the date-range test searches for.
    Return QBAPIV3Cl.TheDataService.Add(New SalesReceipt With {.DocNumber = "SR-" & Tag, .TxnDate = pTxnDate, .TxnDateSpecified = True,
      .CustomerRef = New ReferenceType With {.Value = cust.Id, .name = cust.DisplayName}})
  End Function

  <Fact>
  Public Sub SalesReceiptQuery_ById_ReturnsTheReceiptOnce()
    Dim sReason As String = ""
    Dim sr = AddSalesReceipt(#12/1/2026#)
    ' The query by Id must give exactly one receipt, not the same receipt repeated.
    Dim found = QBAPIV3Cl.QBAPISalesReceiptQuerySub(pId:=sr.Id, pOutReason:=sReason)
    Assert.True(found IsNot Nothing, sReason)
    Assert.Equal(1, found.Count)
  End Sub

  <Fact>
  Public Sub SalesReceiptQuery_TxnDateWithModDate_KeepsTheReceipt()
    Dim sReason As String = ""
    ' Dated after today: the transaction date must not be used as a last-updated bound.
    Dim sr = AddSalesReceipt(Today.AddYears(1))
    ' The transaction-date bound is the receipt's own future date, and the modification bound is
    ' yesterday. The receipt was just written, so it falls inside both bounds.
    Dim found = QBAPIV3Cl.QBAPISalesReceiptQuerySub(pDocNum:="SR-" & Tag, pTxnDateFrom:=Format(Today.AddYears(1), "yyyy-MM-dd"),
      pModDateFrom:=Format(Today.AddDays(-1), "yyyy-MM-dd"), pOutReason:=sReason)
    Assert.True(found IsNot Nothing, sReason)
    ' Assert.Single also requires that no other receipt matches the document number and both
    ' bounds.
    Assert.Equal(sr.Id, Assert.Single(found).Id)
  End Sub

  <Fact>
  Public Sub BillAdd_WithAPAccountIdOnly_UsesThatAccount()
    Dim sReason As String = ""
    Dim sAPId = AddAccount("Payables " & Tag, AccountTypeEnum.AccountsPayable)
    Dim vend As Vendor = Nothing
    Assert.True(QBAPIV3Cl.QBAPIVendorAddSub("Pump Co " & Tag, pOutVendor:=vend, pOutReason:=sReason), sReason)

    Dim bill As Bill = Nothing
    ' Only the payable account's Id is given, with no name. The bill must still point at that
    ' account.
    Assert.True(aQBCom.BillAddSub(bill, "Pump Co " & Tag, "", "2026-12-01", "P-" & Tag, "Pump", pAccntPayableListId:=sAPId, pOutReason:=sReason), sReason)
    Assert.Equal(sAPId, bill.APAccountRef?.Value)
  End Sub

  <Fact>
  Public Sub BillAndVendorCreditAdd_VendorListIdOnly_UseThatVendor()
    Dim sReason As String = ""
    ' Seeded straight through the SDK, so the vendors are not in the cache.
    QBAPIV3Cl.TheDataService.Add(New Vendor With {.DisplayName = "Aaa First " & Tag})
    Dim vend = QBAPIV3Cl.TheDataService.Add(New Vendor With {.DisplayName = "Zed Pumps " & Tag})

    Dim bill As Bill = Nothing
    ' The vendor name is empty and the Id is passed in the next slot. The bill and the vendor
    ' credit below must both refer to that vendor.
    Assert.True(aQBCom.BillAddSub(bill, "", vend.Id, "2026-12-01", "I-" & Tag, "Pump", pOutReason:=sReason), sReason)
    Assert.Equal(vend.Id, bill.VendorRef?.Value)
    Dim vc As VendorCredit = Nothing
    Assert.True(aQBCom.VendorCreditAddSub(vc, "", vend.Id, "2026-12-01", "C-" & Tag, pOutReason:=sReason), sReason)
    Assert.Equal(vend.Id, vc.VendorRef?.Value)
  End Sub

  <Fact>
  Public Sub RefundReceiptAdd_RefNoOfAReceiptWithoutCustomer_IsADuplicate()
    Dim sReason As String = ""
    ' This receipt has a document number but no customer. The add below, for a customer name, must
    ' still treat the same RefNo as a duplicate.
    QBAPIV3Cl.TheDataService.Add(New RefundReceipt With {.DocNumber = "R-" & Tag})

    Assert.False(aQBCom.RefundReceiptAddSub("Tenant " & Tag, "2026-12-01", pRefNo:="R-" & Tag, pOutReason:=sReason))
    Assert.Contains("Duplicate", sReason)
  End Sub

  <Fact>
  Public Sub PaymentQuery_TxnDateRange_ReturnsOnlyPaymentsInRange()
    Dim sReason As String = ""
    Dim cust As Customer = Nothing
    Assert.True(aQBCom.CustomerAddSub("Payer " & Tag, pOutCustomer:=cust, pOutReason:=sReason), sReason)
    Dim inMarch = QBAPIV3Cl.TheDataService.Add(New Payment With {.CustomerRef = New ReferenceType With {.Value = cust.Id}, .TxnDate = #3/5/2031#, .TxnDateSpecified = True})
    Dim inJune = QBAPIV3Cl.TheDataService.Add(New Payment With {.CustomerRef = New ReferenceType With {.Value = cust.Id}, .TxnDate = #6/5/2031#, .TxnDateSpecified = True})

    ' The range covers only the first payment's month. The later payment must be left out and the
    ' earlier one kept.
    Dim ret = QBAPIV3Cl.QBAPIPaymentQuerySub(pTxnDateFrom:="2031-03-01", pTxnDateTo:="2031-03-31", pOutReason:=sReason)

    Assert.True(ret IsNot Nothing, sReason)
    Assert.Contains(inMarch.Id, ret.Select(Function(p) p.Id))
    Assert.DoesNotContain(inJune.Id, ret.Select(Function(p) p.Id))
  End Sub

  <Fact>
  Public Sub TransferAndDepositQueries_LastUpdatedRange_FindTodaysRecords()
    Dim sReason As String = ""
    Dim sFrom = AddAccount("Savings " & Tag, AccountTypeEnum.Bank)
    Dim sTo = AddAccount("Operating " & Tag, AccountTypeEnum.Bank)
    Dim xfer = QBAPIV3Cl.TheDataService.Add(New Transfer With {.FromAccountRef = New ReferenceType With {.Value = sFrom}, .ToAccountRef = New ReferenceType With {.Value = sTo}, .Amount = 5D, .AmountSpecified = True})
    Dim dep = QBAPIV3Cl.TheDataService.Add(New Deposit With {.DepositToAccountRef = New ReferenceType With {.Value = sTo}})
    ' The range is today's date on both ends, and the records added just above are expected to
    ' count as updated today.
    Dim sToday = DateTime.Now.ToString("yyyy-MM-dd")

    ' A transfer needs both a from and a to bank account. Both are added above and passed by Id.
    Dim xfers = QBAPIV3Cl.QBAPITransferQuerySub(pDateTimeLastUpdatedFromStr:=sToday, pDateTimeLastUpdatedToStr:=sToday, pOutReason:=sReason)
    Assert.True(xfers IsNot Nothing, sReason)
    Assert.Contains(xfer.Id, xfers.Select(Function(t) t.Id))
    Dim deps = QBAPIV3Cl.QBAPIDepositQuerySub(pDateTimeLastUpdatedFromStr:=sToday, pDateTimeLastUpdatedToStr:=sToday, pOutReason:=sReason)
    Assert.True(deps IsNot Nothing, sReason)
    Assert.Contains(dep.Id, deps.Select(Function(d) d.Id))
  End Sub

  <Fact>
  Public Sub CreditMemoQuery_ModDateRange_FindsTodaysMemo()
    Dim sReason As String = ""
    Dim cust As Customer = Nothing
    Assert.True(aQBCom.CustomerAddSub("Credited " & Tag, pOutCustomer:=cust, pOutReason:=sReason), sReason)
    Dim memo = QBAPIV3Cl.TheDataService.Add(New CreditMemo With {.CustomerRef = New ReferenceType With {.Value = cust.Id}})
    Dim sToday = DateTime.Now.ToString("yyyy-MM-dd")

    ' The modification range is today's date on both ends, and the memo added just above must be
    ' found in it.
    Dim ret = QBAPIV3Cl.QBAPICreditMemoQuerySub(pModDateFrom:=sToday, pModDateTo:=sToday, pOutReason:=sReason)

    Assert.Contains(memo.Id, ret.Select(Function(m) m.Id))
  End Sub

  <Fact>
  Public Sub CreditMemoQuerySub_ByCustomerNameOnly_ReturnsThatCustomersMemos()
    Dim sReason As String = ""
    Dim cust As Customer = Nothing, other As Customer = Nothing
    Assert.True(aQBCom.CustomerAddSub("Refunded " & Tag, pOutCustomer:=cust, pOutReason:=sReason), sReason)
    Assert.True(aQBCom.CustomerAddSub("Charged " & Tag, pOutCustomer:=other, pOutReason:=sReason), sReason)
    Dim memo = QBAPIV3Cl.TheDataService.Add(New CreditMemo With {.CustomerRef = New ReferenceType With {.Value = cust.Id}})
    QBAPIV3Cl.TheDataService.Add(New CreditMemo With {.CustomerRef = New ReferenceType With {.Value = other.Id}})

    ' The customer name is the only filter. Results go to aQBCom.CreditMemoRetList, where the
    ' other customer's memo must not appear.
    Assert.True(aQBCom.CreditMemoQuerySub("Refunded " & Tag, pOutReason:=sReason), sReason)
    Assert.Equal({memo.Id}, aQBCom.CreditMemoRetList.Select(Function(m) m.Id).ToArray())
  End Sub

  <Fact>
  Public Sub CreditMemoQuerySub_Opened_ReturnsOnlyOpenMemos()
    Dim sReason As String = ""
    Dim cust As Customer = Nothing
    Assert.True(aQBCom.CustomerAddSub("Owed " & Tag, pOutCustomer:=cust, pOutReason:=sReason), sReason)
    ' One memo has a total of 10 and the other a total of 0. With pOpenedStr "true", only the memo
    ' with 10 is expected back.
    Dim openMemo = QBAPIV3Cl.TheDataService.Add(New CreditMemo With {.CustomerRef = New ReferenceType With {.Value = cust.Id}, .TotalAmt = 10D, .TotalAmtSpecified = True})
    QBAPIV3Cl.TheDataService.Add(New CreditMemo With {.CustomerRef = New ReferenceType With {.Value = cust.Id}, .TotalAmt = 0D, .TotalAmtSpecified = True})

    Assert.True(aQBCom.CreditMemoQuerySub("Owed " & Tag, pOpenedStr:="true", pOutReason:=sReason), sReason)
    Assert.Equal({openMemo.Id}, aQBCom.CreditMemoRetList.Select(Function(m) m.Id).ToArray())
  End Sub

End Class
