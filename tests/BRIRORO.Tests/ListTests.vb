Imports BRIRORO
Imports Intuit.Ipp.Data

''' <summary>
''' The tests run against one OnlineCompany fixture shared by the class, so everything they add
''' stays in the same company. Each name therefore carries a six-character tag taken from a new
''' GUID, which keeps names apart across tests and repeated runs.
''' </summary>
Public Class ListTests
  Implements IClassFixture(Of OnlineCompany)

  ''' <summary>
  ''' xUnit builds a new instance for each test, so this connection is made again before every test
  ''' from the shared fixture.
  ''' </summary>
  Private ReadOnly aQBCom As QBCommonCL

  Public Sub New(pCompany As OnlineCompany)
    Dim sReason As String = ""
    aQBCom = pCompany.Connect(sReason)
    ' A failed connect stops the test here, and the reason from Connect becomes the failure
    ' message.
    Assert.True(aQBCom IsNot Nothing, sReason)
  End Sub

  ' A new income account for the items a test adds.
  Private Function AddIncomeAccount() As String
    Dim sReason As String = ""
    Dim sAccnt = "Meter Income " & Guid.NewGuid().ToString("N").Substring(0, 6)
    Assert.True(QBAPIV3Cl.QBAPIAccountAddSub(sAccnt, AccountTypeEnum.Income, pOutReason:=sReason), sReason)
    Return sAccnt
  End Function

  <Fact>
  Public Sub GetCustomerNdx_QueriesACustomerNotInTheCache()
    Dim sReason As String = ""
    Dim cust As Customer = Nothing, sId As String = "", sST As String = ""
    Dim sName As String = "Meter Customer " & Guid.NewGuid().ToString("N").Substring(0, 6)
    ' The customer is added with pAddToARandCol set to False. That is what leaves it out of the
    ' cached arrays the test name refers to, so the lookup below must find it some other way.
    Assert.True(aQBCom.CustomerAddSub(sName, pEmail:="meter@example.com", pOutCustomer:=cust, pOutListID:=sId, pOutEditSequence:=sST, pAddToARandCol:=False, pOutReason:=sReason), sReason)

    ' As LanviTo's invoice add looks the customer up.
    Dim tStr As String = "", tEmp As String = "", ThisCustomer As Customer = Nothing, cMsg As String = "", bIsProject As Boolean
    ' The result is an index into the shared customer arrays such as CustomerIDAR and
    ' CustomerEmailAR. The id also comes back through the ByRef tStr, and both are checked against
    ' the id from the add.
    Dim ndx = QBAPIV3Cl.GetCustomerNdx(sName, True, False, "", True, tStr, tEmp, ThisCustomer, cMsg, "", False, "", bIsProject, sReason)

    Assert.True(ndx > -1, sReason)
    Assert.Equal(sId, QBAPIV3Cl.CustomerIDAR(ndx))
    Assert.Equal("meter@example.com", QBAPIV3Cl.CustomerEmailAR(ndx))
    Assert.Equal(sId, tStr)
  End Sub

  <Fact>
  Public Sub GetCustomerNdx_UnknownCustomer_IsNotFound()
    Dim sReason As String = ""
    ' Literals fill the ByRef slots because only the sign of the index matters here. A full GUID
    ' in the name makes a match impossible.
    Dim ndx = QBAPIV3Cl.GetCustomerNdx("Nobody " & Guid.NewGuid().ToString("N"), True, False, "", True, "", "", Nothing, "", "", False, "", False, sReason)
    Assert.True(ndx < 0)
  End Sub

  <Fact>
  Public Sub GetThisCustomerNdx_ByIdNotInTheCache_QueriesThatCustomer()
    Dim sReason As String = "", cust As Customer = Nothing, sId As String = "", sST As String = ""
    ' Both adds write into the same sId, so after the loop it holds Tenant B's id. The lookup must
    ' find that second customer by id alone.
    For Each sName In {"Tenant A " & Guid.NewGuid().ToString("N").Substring(0, 6), "Tenant B " & Guid.NewGuid().ToString("N").Substring(0, 6)}
      Assert.True(aQBCom.CustomerAddSub(sName, pOutCustomer:=cust, pOutListID:=sId, pOutEditSequence:=sST, pAddToARandCol:=False, pOutReason:=sReason), sReason)
    Next

    ' The name is empty, so only the id and the query-if-missing flag can lead to the customer.
    Dim ndx = New QBAPIV3Cl().GetThisCustomerNdx("", pListID:=sId, pDoQueryIfNotInList:=True, pOutReason:=sReason)

    Assert.True(ndx > -1, sReason)
    Assert.Equal(sId, QBAPIV3Cl.CustomerIDAR(ndx))
  End Sub

  <Fact>
  Public Sub EntityQuerySub_Customer_ReturnsItsIdAndSyncToken()
    Dim sReason As String = "", cust As Customer = Nothing, sType As String = "", sEditSeq As String = "", sListId As String = ""
    Dim sName As String = "Tenant " & Guid.NewGuid().ToString("N").Substring(0, 6)
    Assert.True(aQBCom.CustomerAddSub(sName, pOutCustomer:=cust, pOutReason:=sReason), sReason)

    ' Given only a name, EntityQuerySub reports which kind of entity it is, and returns the
    ' entity's Id as the list id and its SyncToken as the edit sequence.
    Assert.True(aQBCom.EntityQuerySub(sName, "", "", Nothing, Nothing, sType, sEditSeq, sListId, pOutReason:=sReason), sReason)
    Assert.Equal("Customer", sType)
    Assert.Equal(cust.Id, sListId)
    Assert.Equal(cust.SyncToken, sEditSeq)
  End Sub

  <Fact>
  Public Sub ItemServiceAdd_ThenGetThisItemNdx_FindsItsPrice()
    Dim sReason As String = ""
    Dim sAccnt = AddIncomeAccount()
    Dim sItem = "Water " & Guid.NewGuid().ToString("N").Substring(0, 6)
    Dim itm As Item = Nothing, sId As String = "", sST As String = ""
    Assert.True(aQBCom.ItemServiceAddSub(sItem, "Water use", "2.50", sAccnt, pOutItemRet:=itm, pOutId:=sId, pOutSyncToken:=sST, pOutReason:=sReason), sReason)

    ' The negative numbers and flags are passed positionally as the program passes them. Only the
    ' item name drives this lookup.
    Dim ndx = QBAPIV3Cl.GetThisItemNdx(sItem, -4, "", True, Nothing, Nothing, Nothing, False, Nothing, False, False, True, "", -9, "", "", "", 0, False, False, False, "", True, "", Nothing, sReason)

    Assert.True(ndx > -1, sReason)
    Assert.Equal(sId, QBAPIV3Cl.ItemXIDAR(ndx))
    Assert.Equal(2.5, CDbl(QBAPIV3Cl.ItemXPriceAR(ndx)))
  End Sub

  <Fact>
  Public Sub AddItemToAR_TwoCallsWithoutIndex_KeepsBothItems()
    Dim sReason As String = "", sTag = Guid.NewGuid().ToString("N").Substring(0, 6)
    For Each sItem In {"Gas " & sTag, "Oil " & sTag}
      ' Neither call gives an index. The test checks that the second item is appended and does not
      ' take the first one's place in ItemXFNAR.
      Assert.True(QBAPIV3Cl.AddItemToAR(sItem, New Item With {.Name = sItem, .FullyQualifiedName = sItem}, pOutReason:=sReason), sReason)
    Next
    Assert.Contains("Gas " & sTag, QBAPIV3Cl.ItemXFNAR)
    Assert.Contains("Oil " & sTag, QBAPIV3Cl.ItemXFNAR)
  End Sub

  <Fact>
  Public Sub GetThisItemNdx_UnknownItem_IsNotFound()
    Dim sReason As String = ""
    Dim ndx = QBAPIV3Cl.GetThisItemNdx("No such item " & Guid.NewGuid().ToString("N"), -4, "", True, Nothing, Nothing, Nothing, False, Nothing, False, False, True, "", -9, "", "", "", 0, False, False, False, "", True, "", Nothing, sReason)
    Assert.True(ndx < 0)
  End Sub

  <Fact>
  Public Sub ItemInventoryQuerySub_ByName_ReturnsTheItem()
    Dim sReason As String = "", itm As Item = Nothing, sId As String = "", sST As String = ""
    Dim sItem = "Toner " & Guid.NewGuid().ToString("N").Substring(0, 6)
    Assert.True(aQBCom.ItemServiceAddSub(sItem, "Toner", "3.00", AddIncomeAccount(), pOutItemRet:=itm, pOutId:=sId, pOutSyncToken:=sST, pOutReason:=sReason), sReason)

    ' A service item found by name still sets ListID on the connection object, and that is what is
    ' compared.
    Assert.True(aQBCom.ItemInventoryQuerySub(sItem, pOutReason:=sReason), sReason)
    Assert.Equal(sId, aQBCom.ListID)
  End Sub

  <Fact>
  Public Sub ItemServiceMod_WithStaleSyncToken_Fails()
    Dim sReason As String = ""
    Dim sAccnt = AddIncomeAccount()
    Dim sItem = "Sewer " & Guid.NewGuid().ToString("N").Substring(0, 6)
    Dim itm As Item = Nothing, sId As String = "", sST As String = ""
    Assert.True(aQBCom.ItemServiceAddSub(sItem, "Sewer use", "1.00", sAccnt, pOutItemRet:=itm, pOutId:=sId, pOutSyncToken:=sST, pOutReason:=sReason), sReason)

    Dim modRet As Item = Nothing
    ' This first mod is given the SyncToken returned by the add, so it is current and the update
    ' goes through at the new price of 1.25.
    Assert.True(aQBCom.ItemServiceModSub(sId, sST, sItem, "Sewer use 2", "1.25", pOutItemRet:=modRet, pOutReason:=sReason), sReason)
    Assert.Equal(1.25D, modRet.UnitPrice)

    ' The first SyncToken is stale now.
    Assert.False(aQBCom.ItemServiceModSub(sId, sST, sItem, "Sewer use 3", "1.50", pOutItemRet:=modRet, pOutReason:=sReason))
    ' The failure reason must name the stale token, not just any error.
    Assert.Contains("Stale", sReason)
  End Sub

  <Fact>
  Public Sub ItemAdd_PreferredVendorByNameOnly_UsesThatVendor()
    Dim sReason As String = "", sTag = Guid.NewGuid().ToString("N").Substring(0, 6)
    Dim vend As Vendor = Nothing, itm As Item = Nothing
    Assert.True(QBAPIV3Cl.QBAPIVendorAddSub("Paper Supplier " & sTag, pOutVendor:=vend, pOutReason:=sReason), sReason)

    ' The vendor is given only by its name. The item's PrefVendorRef must nonetheless hold the
    ' vendor's Id.
    Assert.True(QBAPIV3Cl.QBAPIItemAddSub(itm, "Paper " & sTag, ItemTypeEnum.Service, AddIncomeAccount(), pVendor:="Paper Supplier " & sTag, pOutReason:=sReason), sReason)
    Assert.Equal(vend.Id, itm.PrefVendorRef.Value)
  End Sub

  <Fact>
  Public Sub ItemInventoryMod_SendsTheNewNameDescriptionAndPrice()
    Dim sReason As String = "", itm As Item = Nothing, sId As String = "", sST As String = ""
    Dim sItem = "Drum " & Guid.NewGuid().ToString("N").Substring(0, 6)
    Assert.True(aQBCom.ItemInventoryAddSub(sItem, "", "Drum unit", "", "10.00", AddIncomeAccount(), pQty:="5", pOutItemRet:=itm, pOutId:=sId, pOutSyncToken:=sST, pOutReason:=sReason), sReason)

    Assert.True(aQBCom.ItemInventoryModSub(sId, sST, sItem & " black", pDesc:="Drum unit, black", pPrice:="12.50", pOutReason:=sReason), sReason)

    ' The item is read back with a direct IPP query through theContext, not from the program's
    ' arrays, so the assertions see what the service stored.
    Dim modded = New Intuit.Ipp.QueryFilter.QueryService(Of Item)(QBAPIV3Cl.theContext).ExecuteIdsQuery("SELECT * FROM Item WHERE Id = '" & sId & "'")(0)
    Assert.Equal(sItem & " black", modded.Name)
    Assert.Equal("Drum unit, black", modded.Description)
    Assert.Equal(12.5D, modded.UnitPrice)
    ' The mod sends no quantity, yet the 5 on hand from the add must survive the update.
    Assert.Equal(5D, modded.QtyOnHand)
  End Sub

  <Fact>
  Public Sub ItemServiceAdd_SubItem_AddsItsParentFirst()
    Dim sReason As String = ""
    Dim sTag = Guid.NewGuid().ToString("N").Substring(0, 6)
    Dim sAccnt = AddIncomeAccount()
    Dim itm As Item = Nothing, sId As String = "", sST As String = ""

    ' With pUseNewSubItems set, a "Parent:Child" name creates the parent item first. The returned
    ' item then carries only the last segment as its Name and the whole path as
    ' FullyQualifiedName.
    Assert.True(aQBCom.ItemServiceAddSub("Meters " & sTag & ":Water " & sTag, "Water use", "2.50", sAccnt, pOutItemRet:=itm, pOutId:=sId, pOutSyncToken:=sST, pUseNewSubItems:=True, pOutReason:=sReason), sReason)

    Assert.Equal("Water " & sTag, itm.Name)
    ' The parent is looked up by the id in ParentRef, which proves the link points to a real item
    ' named after the first segment.
    Dim parent = New Intuit.Ipp.QueryFilter.QueryService(Of Item)(QBAPIV3Cl.theContext).ExecuteIdsQuery("SELECT * FROM Item WHERE Id = '" & itm.ParentRef.Value & "'")(0)
    Assert.Equal("Meters " & sTag, parent.Name)
    Assert.Equal("Meters " & sTag & ":Water " & sTag, itm.FullyQualifiedName)
  End Sub

  <Fact>
  Public Sub ItemQuerySub_AsLanviToCallsIt_ReturnsTheItem()
    Dim sReason As String = ""
    Dim sTag = Guid.NewGuid().ToString("N").Substring(0, 6)
    Dim sAccnt = AddIncomeAccount()
    Dim itm As Item = Nothing, sId As String = "", sST As String = ""
    Assert.True(aQBCom.ItemServiceAddSub("Trash " & sTag, "Trash pickup", "9.00", sAccnt, pOutItemRet:=itm, pOutId:=sId, pOutSyncToken:=sST, pOutReason:=sReason), sReason)

    Dim foundItem As Item = Nothing, itemCol As New Collection
    ' The long positional argument list mirrors LanviTo's call. Only the item name is meant to
    ' select the result, which comes back in foundItem.
    Assert.True(aQBCom.ItemQuerySub("Trash " & sTag,
                                    QBCommonCL.ENActiveStatus.ActiveOnly, "", "", "", "", -9, "", Nothing, "", False, True, 100, "",
                                    foundItem, Nothing, -3, False, "", "", itemCol, True, "", "", QBCommonCL.ENMatchCriterion.qbDefault, True,
                                    -5,
                                    "", "", Nothing, Nothing, Nothing, -33,
                                    Nothing, Nothing, False, 0, False, False,
                                    "",
                                    True, False, False,
                                    Nothing, False, False,
                                    sReason), sReason)
    Assert.Equal(sId, foundItem.Id)
  End Sub

  <Fact>
  Public Sub ItemQuerySub_ListOfIds_ReturnsThoseItems()
    Dim sReason As String = "", sAccnt = AddIncomeAccount(), sIds As New List(Of String)
    For Each sItem In {"Paper", "Ink", "Staples"}
      Dim itm As Item = Nothing, sId As String = "", sST As String = ""
      Assert.True(aQBCom.ItemServiceAddSub(sItem & " " & Guid.NewGuid().ToString("N").Substring(0, 6), sItem, "1.00", sAccnt, pOutItemRet:=itm, pOutId:=sId, pOutSyncToken:=sST, pOutReason:=sReason), sReason)
      sIds.Add(sId)
    Next

    Dim found As List(Of Item) = Nothing
    ' Two of the three ids are asked for. Leaving out the middle one shows that the query returns
    ' exactly the listed items.
    Assert.True(aQBCom.ItemQuerySub(pListIDAR:={sIds(0), sIds(2)}, pOutItemsLO:=found, pOutReason:=sReason), sReason)
    ' Assert.Equal compares sequences in order, so the returned ids are sorted by their numeric
    ' value to line up with the expected array.
    Assert.Equal({sIds(0), sIds(2)}, found.Select(Function(i) i.Id).OrderBy(Function(s) CInt(s)))
  End Sub

  <Fact>
  Public Sub ItemQuerySub_FromModDateAndTime_LeavesOutEarlierChanges()
    Dim sReason As String = "", sAccnt = AddIncomeAccount(), itm As Item = Nothing, sOldId As String = "", sNewId As String = "", sST As String = ""
    Assert.True(aQBCom.ItemServiceAddSub("Old " & Guid.NewGuid().ToString("N").Substring(0, 6), "Old", "1.00", sAccnt, pOutItemRet:=itm, pOutId:=sOldId, pOutSyncToken:=sST, pOutReason:=sReason), sReason)
    ' The from-time below is sent to the second ("HH:mm:ss"). Waiting over a second puts the old
    ' item's change in an earlier second: an old item at 10:00:00.4 with dFrom at 10:00:01.5 gives
    ' a filter of "10:00:01", which lies after it.
    Threading.Thread.Sleep(1100)
    Dim dFrom As Date = Date.Now
    Assert.True(aQBCom.ItemServiceAddSub("New " & Guid.NewGuid().ToString("N").Substring(0, 6), "New", "1.00", sAccnt, pOutItemRet:=itm, pOutId:=sNewId, pOutSyncToken:=sST, pOutReason:=sReason), sReason)

    Dim found As List(Of Item) = Nothing
    Assert.True(aQBCom.ItemQuerySub(pFromModDate:=dFrom.ToString("yyyy-MM-dd"), pFromModTime:=dFrom.ToString("HH:mm:ss"), pOutItemsLO:=found, pOutReason:=sReason), sReason)
    Assert.Contains(sNewId, found.Select(Function(i) i.Id))
    Assert.DoesNotContain(sOldId, found.Select(Function(i) i.Id))
  End Sub

  <Fact>
  Public Sub CustomerQuerySub_AsLanviToCallsIt_ReturnsTheCustomer()
    Dim sReason As String = ""
    Dim cust As Customer = Nothing
    Dim sName As String = "Owner " & Guid.NewGuid().ToString("N").Substring(0, 6)
    Assert.True(aQBCom.CustomerAddSub(sName, pOutCustomer:=cust, pOutReason:=sReason), sReason)

    Dim foundCust As Customer = Nothing, custCol As New Collection, sListId As String = ""
    Assert.True(aQBCom.CustomerQuerySub(sName, "", "", "", "", "", "", "", True, 500,
                custCol, False, "", False, sListId, "", foundCust, False, "", "", False, "",
                Date.MinValue, Date.MinValue, "", False, sReason), sReason)
    Assert.Equal(cust.Id, foundCust.Id)
  End Sub

  <Fact>
  Public Sub CustomerQuerySub_ToModDateAndTime_LeavesOutLaterChanges()
    Dim sReason As String = "", cust As Customer = Nothing
    Dim sEarly As String = "Early " & Guid.NewGuid().ToString("N").Substring(0, 6)
    Dim sLate As String = "Late " & Guid.NewGuid().ToString("N").Substring(0, 6)
    Assert.True(aQBCom.CustomerAddSub(sEarly, pOutCustomer:=cust, pOutReason:=sReason), sReason)
    ' The to-time is taken before the wait. The late customer is added at least 1.1 s later, so it
    ' falls in a later second than the truncated "HH:mm:ss" value: dTo at 10:00:00.7 gives
    ' "10:00:00", and the late add lands at 10:00:01.8 or after.
    Dim dTo As Date = Date.Now
    Threading.Thread.Sleep(1100)
    Assert.True(aQBCom.CustomerAddSub(sLate, pOutCustomer:=cust, pOutReason:=sReason), sReason)

    Dim custCol As New Collection
    Assert.True(aQBCom.CustomerQuerySub("", "", "", "", "", "", dTo.ToString("yyyy-MM-dd"), dTo.ToString("HH:mm:ss"), True, 500, custCol, pOutReason:=sReason), sReason)
    ' Customers come back in a VB Collection, so they are cast to read their full names.
    Dim names = custCol.Cast(Of Customer)().Select(Function(c) c.FullyQualifiedName).ToList()
    Assert.Contains(sEarly, names)
    Assert.DoesNotContain(sLate, names)
  End Sub

  <Fact>
  Public Sub CustomerQuerySub_ModDatesWithoutTime_FilterByTheDay()
    Dim sReason As String = "", cust As Customer = Nothing
    Dim sName As String = "Dated " & Guid.NewGuid().ToString("N").Substring(0, 6)
    Assert.True(aQBCom.CustomerAddSub(sName, pOutCustomer:=cust, pOutReason:=sReason), sReason)
    ' From-date and to-date sit in the fifth and seventh positions with empty times, so the filter
    ' works on whole days.
    Dim Names = Function(pFrom As String, pTo As String)
                  Dim custCol As New Collection
                  ' None found is False with no reason.
                  Assert.True(aQBCom.CustomerQuerySub("", "", "", "", pFrom, "", pTo, "", True, 500, custCol, pOutReason:=sReason) OrElse sReason = "", sReason)
                  Return custCol.Cast(Of Customer)().Select(Function(c) c.FullyQualifiedName).ToList()
                End Function

    ' A range of today to today must include a customer made today. A range starting tomorrow, or
    ' one ending yesterday, must leave it out.
    Assert.Contains(sName, Names(Today.ToString("yyyy-MM-dd"), Today.ToString("yyyy-MM-dd")))
    Assert.DoesNotContain(sName, Names(Today.AddDays(1).ToString("yyyy-MM-dd"), ""))
    Assert.DoesNotContain(sName, Names("", Today.AddDays(-1).ToString("yyyy-MM-dd")))
  End Sub

  <Fact>
  Public Sub DepartmentQuerySub_NameEndingWithBackslash_FindsIt()
    Dim sReason As String = ""
    Dim sName As String = "Dock " & Guid.NewGuid().ToString("N").Substring(0, 6) & "\"
    ' The department is added straight through TheDataService, so only the query side of the
    ' program is exercised. The trailing backslash is the case under test.
    Dim dept = QBAPIV3Cl.TheDataService.Add(New Department With {.Name = sName})

    Dim found = QBAPIV3Cl.QBAPIDepartmentQuerySub(sName, Nothing, "", "", Nothing, sReason)
    ' Exactly one match is required, so a backslash that widens or breaks the name filter fails
    ' the test.
    Assert.True(found IsNot Nothing AndAlso found.Count = 1, sReason)
    Assert.Equal(dept.Id, found(0).Id)
  End Sub

  <Fact>
  Public Sub GetTermNdx_ByIdNotInTheCache_QueriesAndReturnsIt()
    Dim sReason As String = ""
    ' The term is added directly to the service, so the program's term arrays have not seen it.
    Dim term = QBAPIV3Cl.TheDataService.Add(New Term With {.Name = "Net 45 " & Guid.NewGuid().ToString("N").Substring(0, 6)})
    Dim sId As String = term.Id, ret As Term = Nothing

    ' As the bill and estimate adds look up the terms id they were given.
    Dim ndx = QBAPIV3Cl.GetTermNdx("", sId, False, True, ret, sReason)

    ' The lookup by id must query the service and then return an index whose TermIDAR entry holds
    ' that id.
    Assert.True(ndx > -1, sReason)
    Assert.Equal(sId, QBAPIV3Cl.TermIDAR(ndx))
  End Sub

  <Fact>
  Public Sub TermsQuerySub_ByIdOnly_ReturnsThatTerm()
    Dim sReason As String = "", sListId As String = "", terms As List(Of Term) = Nothing
    ' Another term is added ahead of the one searched for, so a query that ignores the id and
    ' returns any term would not give term.Id.
    QBAPIV3Cl.TheDataService.Add(New Term With {.Name = "Net 10 " & Guid.NewGuid().ToString("N").Substring(0, 6)})
    Dim term = QBAPIV3Cl.TheDataService.Add(New Term With {.Name = "Net 60 " & Guid.NewGuid().ToString("N").Substring(0, 6)})

    Assert.True(aQBCom.TermsQuerySub(New Collection, "", term.Id, "", terms, sListId, "", sReason), sReason)
    Assert.Equal(term.Id, sListId)
  End Sub

  <Fact>
  Public Sub GetTaxCodeNdx_UnknownId_IsNotFound()
    Dim sReason As String = ""
    ' Adding a tax code and querying the list makes sure the tax-code list is not empty. A
    ' negative index then means that "999999" matched nothing, not that there was nothing to
    ' search.
    QBAPIV3Cl.TheDataService.Add(New TaxCode With {.Name = "GST" & Guid.NewGuid().ToString("N").Substring(0, 6), .Active = True, .ActiveSpecified = True})
    Assert.NotEmpty(QBAPIV3Cl.QBAPITaxCodeQuerySub("", Nothing, sReason))

    Assert.True(QBAPIV3Cl.GetTaxCodeNdx("", False, "999999") < 0)
  End Sub

  <Fact>
  Public Sub GetTaxRateNameFromId_GivesTheRatesName()
    Dim sReason As String = "", sName = "VAT " & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
    ' The Specified flags make the IPP serializer send Active and RateValue. The name is
    ' uppercased before the add, and the test expects exactly that string back.
    Dim rate = QBAPIV3Cl.TheDataService.Add(New TaxRate With {.Name = sName, .Active = True, .ActiveSpecified = True, .RateValue = 7.5D, .RateValueSpecified = True})
    Assert.NotEmpty(QBAPIV3Cl.QBAPITaxRateQuerySub("", Nothing, sReason))

    ' The name is looked up by the rate's Id through an instance of QBAPIV3Cl, after the rate
    ' query above has run.
    Assert.Equal(sName, New QBAPIV3Cl().GetTaxRateNameFromId(rate.Id))
  End Sub

End Class
