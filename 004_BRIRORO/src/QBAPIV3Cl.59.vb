Option Compare Text

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Adds one item built by QBAPIItemAddModCommonSetupSub. With pDOModIfExists an item of that
    ''' full name that already exists is modified instead (pOutExistingItem). On success the new
    ''' item, its Id and SyncToken come back and, with pAddToARandCol, it joins the item cache.
    ''' </summary>
    Public Shared Function QBAPIItemAddSub(ByRef pOutItemRet As Item,
        ByVal pName As String,
        ByVal pType As ItemTypeEnum,
        Optional ByVal pAccntIncome As String = Nothing,
        Optional ByVal pAccntIncomeId As String = Nothing,
        Optional ByVal pAccntCogsExp As String = Nothing,
        Optional ByVal pAccntCogsExpId As String = Nothing,
        Optional ByVal pAccntAsset As String = Nothing,
        Optional ByVal pAccntAssetId As String = Nothing,
        Optional ByVal pDesc As String = Nothing,
        Optional ByVal pDescPurchase As String = Nothing,
        Optional ByVal pPrice As String = Nothing,
        Optional ByVal pCost As String = Nothing,
        Optional ByVal pTaxCode As String = Nothing,
        Optional ByVal pTaxCodeId As String = Nothing,
        Optional ByVal pTaxCodePurchase As String = Nothing,
        Optional ByVal pTaxCodePurchaseId As String = Nothing,
        Optional ByVal pTaxIncludedStr As String = "",
        Optional ByVal pTaxable As String = Nothing,
        Optional ByVal pVendor As String = Nothing,
        Optional ByVal pVendorId As String = Nothing,
        Optional ByVal pMPN As String = Nothing,
        Optional ByVal pActive As String = Nothing,
        Optional ByVal pParent As String = Nothing,
        Optional ByVal pParentId As String = Nothing,
        Optional ByVal pQty As String = Nothing,
        Optional ByVal pReOrderPoint As String = Nothing,
        Optional ByVal pDOModIfExists As Boolean = False,
        Optional ByVal pAddToARandCol As Boolean = True,
        Optional ByVal pTrackQtyOnHandStr As String = "",
        Optional ByVal pInvStartDate As Date = Nothing,
        Optional ByRef pOutExistingItem As Item = Nothing,
        Optional ByRef pOutId As String = "",
        Optional ByRef pOutSyncToken As String = "",
        Optional ByVal pSKU As String = "",
        Optional ByVal pClass As String = "",
        Optional ByVal pClassID As String = "",
        Optional ByRef pOutReason As String = "") As Boolean

        ' bOK becomes True only when the service returns an item. The exit log and the return read
        ' it at JustLeave.
        Dim bOK As Boolean = False
        Dim lContext As ServiceContext = Nothing
        Dim lDataService As DataService = Nothing
        Dim newItem As New Item
        ' "A" sends an add. It turns to "M" when an existing item is found, and then an update is
        ' sent instead. The setup call also receives this flag.
        Dim sAddMod As String = "A"

        ' The outputs are cleared first, so a failed call never hands back values left from an
        ' earlier one.
        pOutItemRet = Nothing
        pOutExistingItem = Nothing
        pOutId = ""
        pOutSyncToken = ""
        pOutReason = ""
        fnDebug("AB API Item Add Sub Entered " & pName & " type=" & pType & " parent=" & pParent, 5, False, True, True, False, False)
        Try
            ' The house keeper's outputs go to locals. Everything below uses the shared theContext
            ' and TheDataService.
            If theContext Is Nothing Then
                If Not QBAPIHouseKeeper("", "", "", "", "", lContext, lDataService, False, Nothing, pOutReason) Then GoTo JustLeave
            End If

            ' Only an exact full-name match counts. The found item becomes the one that is filled
            ' and sent, so its Id and SyncToken travel with the update.
            If pDOModIfExists Then
                Dim existingL = New QueryService(Of Item)(theContext).ExecuteIdsQuery("SELECT * FROM Item WHERE FullyQualifiedName = '" & EscapeQBOFld(pName) & "' MaxResults 1").ToList
                If existingL.Count > 0 Then
                    pOutExistingItem = existingL(0)
                    newItem = pOutExistingItem
                    sAddMod = "M"
                End If
            End If

            ' The setup fills newItem in place from the values given, including the add/modify
            ' flag. On failure its own reason is kept after the prefix below.
            If Not QBAPIItemAddModCommonSetupSub(newItem, pName, pType, pAccntIncome, pAccntIncomeId, pAccntCogsExp, pAccntCogsExpId,
                                                 pAccntAsset, pAccntAssetId, pDesc, pDescPurchase, pPrice, pCost, pTaxCode, pTaxIncludedStr,
                                                 pTaxCodeId, pTaxCodePurchase, pTaxCodePurchaseId, pTaxable, pVendor, pVendorId, pMPN, pActive,
                                                 pParent, pParentId, pQty, pReOrderPoint, pDOModIfExists, pAddToARandCol, pTrackQtyOnHandStr,
                                                 pInvStartDate, pSKU, sAddMod, pClass, pClassID, False, "", pOutReason) Then
                pOutReason = "Item Add Setup Failed " & pOutReason
                GoTo JustLeave
            End If

            ' The sales tax code: a given id is used as is, a name is looked up.
            If Not String.IsNullOrEmpty(pTaxCodeId) Then
                newItem.SalesTaxCodeRef = New ReferenceType With {.name = pTaxCode, .Value = pTaxCodeId}
            ElseIf Not String.IsNullOrEmpty(pTaxCode) AndAlso QBCountry <> "US" Then
                ' The first code found supplies the id. When none is found, the add fails before
                ' anything is sent.
                Dim aTaxCode = QBAPITaxCodeQuerySub(pTaxCode, Nothing, "")
                If aTaxCode Is Nothing OrElse aTaxCode.Count < 1 Then
                    pOutReason = "Sales tax code not found " & pTaxCode & " for item " & pName
                    GoTo JustLeave
                End If
                newItem.SalesTaxCodeRef = New ReferenceType With {.name = pTaxCode, .Value = aTaxCode(0).Id}
            End If

            If sAddMod = "M" Then
                ' An update needs the found item's current SyncToken. It is already on newItem
                ' because the queried item was reused.
                pOutItemRet = TheDataService.Update(newItem)
            Else
                pOutItemRet = TheDataService.Add(newItem)
            End If
            ' The returned item's Id and SyncToken are copied out so a later QBAPIItemModSub can
            ' address it.
            bOK = pOutItemRet IsNot Nothing
            If bOK Then
                pOutId = pOutItemRet.Id
                pOutSyncToken = pOutItemRet.SyncToken
                If pAddToARandCol Then
                    ' The item is cached under its full name at the next free item index. A
                    ' caching failure is only logged, and the add still counts as done.
                    If Not AddItemToARandCollection(pOutItemRet.FullyQualifiedName, pOutItemRet, pOutItemRet.Type, Nothing, ItemXndx, True, ItemCollection, False, "") Then
                        fnDebug("AB API Item Add Sub - item not cached " & pName, 5, False, True, True, False, False)
                    End If
                End If
            End If
        Catch ex As Exception
            ' The inner exception's message is added as well, since it can hold the service's own
            ' error text.
            pOutReason = "AB API Item Add Sub Err=" & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            ' With MyTesting set, execution halts in the debugger before the failure is returned.
            If MyTesting Then Debugger.Break()
        End Try
JustLeave:
        fnDebug("AB API Item Add Sub Exit " & bOK & " " & pOutReason & " Name=" & pName & " Id=" & pOutId, 5, False, True, True, False, False)
        Return bOK
    End Function

    ''' <summary>
    ''' As QBAPIItemAddSub, for a full name "A:B:C": parents that do not exist yet are added first
    ''' (as categories when the company supports them, else as items of the same type), then the
    ''' item is added under its parent. pLevel counts the nesting.
    ''' </summary>
    Public Shared Function QBAPIItemAddSubWithSubs(ByRef pOutItemRet As Item,
        ByVal pName As String,
        ByVal pType As ItemTypeEnum,
        ByVal pFullName As String,
        Optional ByRef pLevel As Integer = 0,
        Optional ByVal pAccntIncome As String = Nothing,
        Optional ByVal pAccntIncomeId As String = Nothing,
        Optional ByVal pAccntCogsExp As String = Nothing,
        Optional ByVal pAccntCogsExpId As String = Nothing,
        Optional ByVal pAccntAsset As String = Nothing,
        Optional ByVal pAccntAssetId As String = Nothing,
        Optional ByVal pDesc As String = Nothing,
        Optional ByVal pDescPurchase As String = Nothing,
        Optional ByVal pPrice As String = Nothing,
        Optional ByVal pCost As String = Nothing,
        Optional ByVal pTaxCode As String = Nothing,
        Optional ByVal pTaxCodeId As String = Nothing,
        Optional ByVal pTaxCodePurchase As String = Nothing,
        Optional ByVal pTaxCodePurchaseId As String = Nothing,
        Optional ByVal pTaxIncludedStr As String = "",
        Optional ByVal pTaxable As String = Nothing,
        Optional ByVal pVendor As String = Nothing,
        Optional ByVal pVendorId As String = Nothing,
        Optional ByVal pMPN As String = Nothing,
        Optional ByVal pActive As String = Nothing,
        Optional ByVal pParent As String = Nothing,
        Optional ByVal pParentId As String = Nothing,
        Optional ByVal pQty As String = Nothing,
        Optional ByVal pReOrderPoint As String = Nothing,
        Optional ByVal pDOModIfExists As Boolean = False,
        Optional ByVal pAddToARandCol As Boolean = True,
        Optional ByVal pTrackQtyOnHandStr As String = "",
        Optional ByVal pInvStartDate As Date = Nothing,
        Optional ByRef pOutExistingItem As Item = Nothing,
        Optional ByRef pOutId As String = "",
        Optional ByRef pOutSyncToken As String = "",
        Optional ByVal pSKU As String = "",
        Optional ByVal pClass As String = "",
        Optional ByVal pClassID As String = "",
        Optional ByRef pOutReason As String = "") As Boolean

        Dim ps() As String
        Dim sParentFN As String
        Dim parentItem As Item = Nothing
        Dim parentL As List(Of Item)
        Dim sDummy As String = ""

        pOutReason = ""
        ' A blank full name falls back to pName, so a name with levels works through either
        ' argument.
        If String.IsNullOrEmpty(pFullName) Then pFullName = pName
        ' For example, "Tools : Hand: Saw" splits and trims to "Tools", "Hand" and "Saw", and the
        ' parent full name becomes "Tools:Hand".
        ps = pFullName.Split(":"c)
        For i As Integer = 0 To ps.Length - 1
            ps(i) = Trim(ps(i))
        Next
        ' Parents are worked out only when the name has levels and the caller named no parent. A
        ' given pParent or pParentId is used as it stands.
        If ps.Length > 1 AndAlso String.IsNullOrEmpty(pParent) AndAlso String.IsNullOrEmpty(pParentId) Then
            sParentFN = String.Join(":", ps, 0, ps.Length - 1)
            If theContext Is Nothing Then
                Dim lContext As ServiceContext = Nothing, lDataService As DataService = Nothing
                ' When no context can be set up, the call ends with the house keeper's reason.
                If Not QBAPIHouseKeeper("", "", "", "", "", lContext, lDataService, False, Nothing, pOutReason) Then Return False
            End If
            Try
                ' The parent is matched on its exact full name, and one row is enough. A query
                ' error ends the call before anything is added.
                parentL = New QueryService(Of Item)(theContext).ExecuteIdsQuery("SELECT * FROM Item WHERE FullyQualifiedName = '" & EscapeQBOFld(sParentFN) & "' MaxResults 1").ToList
            Catch ex As Exception
                pOutReason = "AB API Item Add Sub With Subs parent query Err=" & ex.Message
                Return False
            End Try
            If parentL.Count > 0 Then
                parentItem = parentL(0)
            Else
                ' pLevel is ByRef, so it ends up counting the parent levels this chain of calls
                ' had to add.
                pLevel += 1
                ' Each recursive call checks its own parent first. For "Tools:Hand:Saw",
                ' "Tools:Hand" checks "Tools", so missing levels are added from the top down
                ' before the child.
                If ItemCategorySupported Then
                    ' A category parent gets only its name and the caching flag. Accounts, prices
                    ' and tax settings stay on the leaf item.
                    If Not QBAPIItemAddSubWithSubs(parentItem, sParentFN, ItemTypeEnum.Category, sParentFN, pLevel, pAddToARandCol:=pAddToARandCol, pOutReason:=pOutReason) Then Return False
                Else
                    ' Without categories, the parent is an item of the same type with the same
                    ' accounts, tax settings, tracking flag, start date and class. It gets no
                    ' description, price, cost, vendor, MPN, active flag, quantity, reorder point
                    ' or SKU, and modify-if-exists is off. Its Id and SyncToken outputs go to a
                    ' throwaway.
                    If Not QBAPIItemAddSubWithSubs(parentItem, sParentFN, pType, sParentFN, pLevel, pAccntIncome, pAccntIncomeId, pAccntCogsExp, pAccntCogsExpId,
                                                   pAccntAsset, pAccntAssetId, , , , , pTaxCode, pTaxCodeId, pTaxCodePurchase, pTaxCodePurchaseId,
                                                   pTaxIncludedStr, pTaxable, , , , , , , , , False, pAddToARandCol, pTrackQtyOnHandStr, pInvStartDate,
                                                   Nothing, sDummy, sDummy, "", pClass, pClassID, pOutReason) Then Return False
                End If
            End If
            ' This line is reached only when the parent was found or just added. A True return
            ' from the add means an item came back, so parentItem is set here.
            pParent = parentItem.FullyQualifiedName
            pParentId = parentItem.Id
        End If
        ' The item itself is added under the full name as given, with the parent now known by both
        ' name and Id.
        Return QBAPIItemAddSub(pOutItemRet, pFullName, pType, pAccntIncome, pAccntIncomeId, pAccntCogsExp, pAccntCogsExpId, pAccntAsset, pAccntAssetId,
                               pDesc, pDescPurchase, pPrice, pCost, pTaxCode, pTaxCodeId, pTaxCodePurchase, pTaxCodePurchaseId, pTaxIncludedStr, pTaxable,
                               pVendor, pVendorId, pMPN, pActive, pParent, pParentId, pQty, pReOrderPoint, pDOModIfExists, pAddToARandCol,
                               pTrackQtyOnHandStr, pInvStartDate, pOutExistingItem, pOutId, pOutSyncToken, pSKU, pClass, pClassID, pOutReason)
    End Function

    ''' <summary>
    ''' Modifies pItem (a fresh item holding Id/SyncToken, or a queried one) with the values given
    ''' and sends it; pSparse sends only what was set. pId and pSyncToken, when given, address the
    ''' item. A blank pName keeps the item's name. The cached SyncToken is refreshed on success.
    ''' </summary>
    Public Shared Function QBAPIItemModSub(ByRef pItem As Item,
        ByRef pOutItemRet As Item,
        ByVal pType As ItemTypeEnum,
        ByVal pName As String,
        Optional ByVal pAccntIncome As String = Nothing,
        Optional ByVal pAccntIncomeId As String = Nothing,
        Optional ByVal pAccntCogsExp As String = Nothing,
        Optional ByVal pAccntCogsExpId As String = Nothing,
        Optional ByVal pDesc As String = Nothing,
        Optional ByVal pDescPurchase As String = Nothing,
        Optional ByVal pPrice As String = Nothing,
        Optional ByVal pCost As String = Nothing,
        Optional ByVal pTaxCode As String = Nothing,
        Optional ByVal pTaxCodeId As String = Nothing,
        Optional ByVal pTaxCodePurchase As String = Nothing,
        Optional ByVal pTaxCodePurchaseId As String = Nothing,
        Optional ByVal pTaxIncludedStr As String = "",
        Optional ByVal pTaxable As String = Nothing,
        Optional ByVal pVendor As String = Nothing,
        Optional ByVal pVendorId As String = Nothing,
        Optional ByVal pMPN As String = Nothing,
        Optional ByVal pActive As String = Nothing,
        Optional ByVal pParent As String = Nothing,
        Optional ByVal pParentId As String = Nothing,
        Optional ByVal pQty As String = Nothing,
        Optional ByVal pReOrderPoint As String = Nothing,
        Optional ByVal pSparse As Boolean = True,
        Optional ByVal pId As String = "",
        Optional ByVal pSyncToken As String = "",
        Optional ByVal pAccntAsset As String = Nothing,
        Optional ByVal pAccntAssetId As String = Nothing,
        Optional ByVal pSKU As String = "",
        Optional ByVal pTrackQtyOnHandStr As String = "",
        Optional ByRef pOutReason As String = "") As Boolean

        Dim bOK As Boolean = False
        Dim lContext As ServiceContext = Nothing
        Dim lDataService As DataService = Nothing
        Dim Ndx As Integer

        pOutItemRet = Nothing
        pOutReason = ""
        Try
            If theContext Is Nothing Then
                If Not QBAPIHouseKeeper("", "", "", "", "", lContext, lDataService, False, Nothing, pOutReason) Then GoTo JustLeave
            End If
            ' With no item given, a blank one is built. It must then get both pId and pSyncToken.
            If pItem Is Nothing Then pItem = New Item
            If pId <> "" Then pItem.Id = pId
            If pSyncToken <> "" Then pItem.SyncToken = pSyncToken
            ' The service accepts an update only with the Id and the current SyncToken, so neither
            ' may be blank once the overrides are applied.
            If String.IsNullOrEmpty(pItem.Id) OrElse String.IsNullOrEmpty(pItem.SyncToken) Then
                pOutReason = "Item Id or SyncToken is blank "
                GoTo JustLeave
            End If
            ' A blank name falls back to the item's full name, then to its short name, so a
            ' queried item keeps the name it has.
            If String.IsNullOrEmpty(pName) Then
                pName = pItem.FullyQualifiedName
                If String.IsNullOrEmpty(pName) Then pName = pItem.Name
            End If
            ' Setup runs in modify mode ("M") with caching off and the item's own Id. If(pName,
            ' "") turns a name that is still Nothing into a blank.
            If Not QBAPIItemAddModCommonSetupSub(pItem, If(pName, ""), pType, pAccntIncome, pAccntIncomeId, pAccntCogsExp, pAccntCogsExpId,
                                                 pAccntAsset, pAccntAssetId, pDesc, pDescPurchase, pPrice, pCost, pTaxCode, pTaxIncludedStr,
                                                 pTaxCodeId, pTaxCodePurchase, pTaxCodePurchaseId, pTaxable, pVendor, pVendorId, pMPN, pActive,
                                                 pParent, pParentId, pQty, pReOrderPoint, False, False, pTrackQtyOnHandStr,
                                                 Nothing, pSKU, "M", "", "", pSparse, pItem.Id, pOutReason) Then
                pOutReason = "Item Mod Setup Failed " & pOutReason
                GoTo JustLeave
            End If
            ' No name given and none on the item: the name is left out of the update.
            If pItem.Name = "" Then
                ' Setting both to Nothing leaves the name out of what is sent.
                pItem.Name = Nothing
                pItem.FullyQualifiedName = Nothing
            End If
            ' Only a given id sets the sales tax code here. A name on its own is not looked up.
            If Not String.IsNullOrEmpty(pTaxCodeId) Then pItem.SalesTaxCodeRef = New ReferenceType With {.name = pTaxCode, .Value = pTaxCodeId}
            ' Both flags must be set for the sparse marker to be sent. With pSparse False, a full
            ' update is sent.
            pItem.sparse = pSparse
            pItem.sparseSpecified = pSparse

            ' The service hands back the item with its new SyncToken. A later modify of the same
            ' item needs that token.
            pOutItemRet = TheDataService.Update(pItem)
            bOK = pOutItemRet IsNot Nothing
            If bOK AndAlso ItemXIDAR IsNot Nothing Then
                ' The service rejects a stale SyncToken, so the cached one follows the returned one.
                Ndx = Array.IndexOf(ItemXIDAR, pOutItemRet.Id)
                If Ndx > -1 Then ItemXSyncTokenAR(Ndx) = pOutItemRet.SyncToken
            End If
        Catch ex As Exception
            pOutReason = "AB API Item Mod Sub Err=" & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting Then Debugger.Break()
        End Try
JustLeave:
        fnDebug("AB API Item Mod Sub Exit " & bOK & " " & pOutReason & " Name=" & pName & " Id=" & pId, 5, False, True, True, False, False)
        Return bOK
    End Function

    ''' <summary>
    ''' Fills a customer from the values given (shared by add and modify). Returns False with a
    ''' reason on a bad value or a parent/tax code/customer type that is not found.
    ''' </summary>
    Public Shared Function QBAPICustomerAddModCommonSub(ByRef pCustomer As Customer, ByVal pName As String,
        Optional ByVal pLName As String = Nothing, Optional ByVal pFName As String = Nothing, Optional ByVal pMName As String = Nothing,
        Optional ByVal pTitle As String = "", Optional ByVal pSuffix As String = "", Optional ByVal pDisplayName As String = "",
        Optional ByVal pUseDisplayNameOnChecks As Boolean = False, Optional ByVal pCompany As String = Nothing,
        Optional ByVal pParent As String = Nothing, Optional ByVal pParentId As String = Nothing, Optional ByVal pPrintOnName As String = Nothing,
        Optional ByVal pPhone As String = Nothing, Optional ByVal pPhoneAlt As String = Nothing, Optional ByVal pPhoneMobile As String = Nothing,
        Optional ByVal pFax As String = Nothing, Optional ByVal pBAddrAR() As String = Nothing, Optional ByVal pSAddrAR() As String = Nothing,
        Optional ByVal pEmail As String = Nothing, Optional ByVal pWeb As String = Nothing, Optional ByVal pActive As String = Nothing,
        Optional ByVal pContact As String = Nothing, Optional ByVal pContactAlt As String = Nothing,
        Optional ByVal pTaxCode As String = Nothing, Optional ByVal pTaxCodeId As String = Nothing, Optional ByVal pIsTaxableStr As String = "",
        Optional ByVal pNotes As String = Nothing, Optional ByVal pIsJob As Boolean = False, Optional ByVal pBillWithParent As Boolean = False,
        Optional ByVal pPaymentMethod As String = Nothing, Optional ByVal pPaymentMethodId As String = Nothing,
        Optional ByVal pTerms As String = Nothing, Optional ByVal pTermsId As String = Nothing,
        Optional ByVal pDeliveryMethod As String = Nothing, Optional ByVal pResaleNum As String = Nothing, Optional ByVal pAccntNo As String = Nothing,
        Optional ByVal pCustomerType As String = "", Optional ByVal pCustomerTypeId As String = "",
        Optional ByVal pSetPhones As Boolean = True,
        Optional ByVal pCurrencyName As String = "", Optional ByVal pCurrencyCode As String = "", Optional ByVal pOpenBalStr As String = "",
        Optional ByVal pDoAddr As Boolean = True, Optional ByVal pOpenBalDate As Date = Nothing,
        Optional ByVal pLevel As Integer = 9,
        Optional ByRef pOutReason As String = "") As Boolean

        ' Success is set in one place only, after every field is filled.
        Dim Success As Boolean = False
        Dim sTmp As String
        pOutReason = ""
        Try
            fnDebug("qb API Customer Add Mod Common Sub Entered " & pName, 5, False, True, True, False, False)
            ' The add passes a fresh customer. A caller holding an existing customer gets it
            ' filled in place.
            If pCustomer Is Nothing Then pCustomer = New Customer
            With pCustomer
                ' The display name is pDisplayName when given, else pName; a parent makes pName a
                ' sub-customer ("Parent:Child" keeps only "Child").
                sTmp = pName
                ' For example, "Acme:Job 1" with no parent given sets pParent to "Acme" and the
                ' display name to "Job 1". The split is at the last colon, so "A:B:C" gives parent
                ' "A:B" and name "C".
                If Not String.IsNullOrEmpty(sTmp) AndAlso sTmp.Contains(":") Then
                    If String.IsNullOrEmpty(pParent) AndAlso String.IsNullOrEmpty(pParentId) Then pParent = Trim(Left(sTmp, sTmp.LastIndexOf(":"c)))
                    sTmp = Trim(sTmp.Substring(sTmp.LastIndexOf(":"c) + 1))
                End If
                If Not String.IsNullOrEmpty(pDisplayName) Then sTmp = pDisplayName
                ' The display name is cut to the Names limit. Because the property is passed
                ' ByRef, the value QBSetVal sets is written back to the customer.
                QBSetVal(.DisplayName, sTmp, False, False, False, True, False, QBOFldMaxLen.Names, "")
                ' The full name keeps its colons and is never cut, because -4 turns the length
                ' check off.
                QBSetVal(.FullyQualifiedName, pName, False, False, False, True, False, -4, "")
                ' Each name part is set only when aIsNotNil reports a value, and QBTrunc cuts it
                ' to its limit. The title is held to 15 characters and the company name to 100.
                If aIsNotNil(pTitle) Then .Title = QBTrunc(pTitle, 15)
                If aIsNotNil(pFName) Then .GivenName = QBTrunc(pFName, QBOFldMaxLen.GivenName)
                If aIsNotNil(pMName) Then .MiddleName = QBTrunc(pMName, QBOFldMaxLen.MiddleName)
                If aIsNotNil(pLName) Then .FamilyName = QBTrunc(pLName, QBOFldMaxLen.FamilyName)
                If aIsNotNil(pSuffix) Then .Suffix = QBTrunc(pSuffix, QBOFldMaxLen.Suffix)
                If aIsNotNil(pCompany) Then .CompanyName = QBTrunc(pCompany, 100)
                ' An explicit print-on-check name wins. Otherwise, when asked, the display name
                ' just set above is copied.
                If aIsNotNil(pPrintOnName) Then
                    .PrintOnCheckName = QBTrunc(pPrintOnName, QBOFldMaxLen.PrintOnCheckName)
                ElseIf pUseDisplayNameOnChecks Then
                    .PrintOnCheckName = .DisplayName
                End If
                ' With pSetPhones False, every phone and the fax are left as they are. Each number
                ' given is cut with Left to the Phone limit.
                If pSetPhones Then
                    If aIsNotNil(pPhone) Then .PrimaryPhone = New TelephoneNumber With {.FreeFormNumber = Left(pPhone, QBOFldMaxLen.Phone)}
                    If aIsNotNil(pPhoneAlt) Then .AlternatePhone = New TelephoneNumber With {.FreeFormNumber = Left(pPhoneAlt, QBOFldMaxLen.Phone)}
                    If aIsNotNil(pPhoneMobile) Then .Mobile = New TelephoneNumber With {.FreeFormNumber = Left(pPhoneMobile, QBOFldMaxLen.Phone)}
                    If aIsNotNil(pFax) Then .Fax = New TelephoneNumber With {.FreeFormNumber = Left(pFax, QBOFldMaxLen.Phone)}
                End If
                ' Each address array is turned into an address by DoCommonAddr. pDoAddr False
                ' leaves both addresses untouched.
                If pDoAddr Then
                    If pBAddrAR IsNot Nothing Then .BillAddr = DoCommonAddr(pBAddrAR)
                    If pSAddrAR IsNot Nothing Then .ShipAddr = DoCommonAddr(pSAddrAR)
                End If
                If aIsNotNil(pEmail) Then .PrimaryEmailAddr = New EmailAddress With {.Address = pEmail}
                If aIsNotNil(pWeb) Then
                    If Not pWeb.ToLower.StartsWith("http://") AndAlso Not pWeb.ToLower.StartsWith("https://") Then pWeb = "http://" & pWeb
                    .WebAddr = New WebSiteAddress With {.URI = pWeb}
                End If
                If aIsNotNil(pActive) Then
                    sTmp = pActive.ToUpper
                    ' Only the first letter counts: "Yes", "True" and "Active" make the customer
                    ' active, and "No", "False" and "Inactive" make it inactive. Anything else
                    ' ends the fill with Success still False.
                    If sTmp.StartsWith("A") OrElse sTmp.StartsWith("Y") OrElse sTmp.StartsWith("T") Then
                        .Active = True
                    ElseIf sTmp.StartsWith("I") OrElse sTmp.StartsWith("N") OrElse sTmp.StartsWith("F") Then
                        .Active = False
                    Else
                        pOutReason = "Invalid Active " & pActive
                        GoTo L0
                    End If
                    ' ActiveSpecified must be set, or the Active value, including False, is not
                    ' sent.
                    .ActiveSpecified = True
                End If
                If aIsNotNil(pNotes) Then
                    ' The NLc, CRc, LFc and Tabc markers in the notes become CR-LF, CR, LF and
                    ' tab, matched with text comparison.
                    .Notes = Replace(Replace(Replace(Replace(pNotes, NLc, vbCrLf, , , vbTextCompare), CRc, vbCr, , , vbTextCompare), LFc, vbLf, , , vbTextCompare), Tabc, vbTab, , , vbTextCompare)
                End If
                If aIsNotNil(pAccntNo) Then .AcctNum = pAccntNo
                If aIsNotNil(pDeliveryMethod) Then .PreferredDeliveryMethod = pDeliveryMethod

                ' A parent given only by name is looked up by exact full name. Its id arrives
                ' through the ByRef pParentId, and the reference then carries the parent's full
                ' name.
                If aIsNotNil(pParent) OrElse aIsNotNil(pParentId) Then
                    If String.IsNullOrEmpty(pParentId) Then
                        Dim aParent As Customer = Nothing
                        QBAPICustomerQuerySub(pParent, Nothing, aParent, pParentId, "", "", 0, Nothing, Nothing, False, False, Nothing, pOutReason)
                        If aParent Is Nothing Then
                            pOutReason = "Parent customer not found " & pParent & " " & pOutReason
                            GoTo L0
                        End If
                        pParent = aParent.FullyQualifiedName
                    End If
                    .ParentRef = New ReferenceType With {.name = pParent, .Value = pParentId}
                End If

                ' A tax code name without an id is looked up whatever the company country, unlike
                ' the item add. The first match supplies the id.
                If aIsNotNil(pTaxCode) OrElse aIsNotNil(pTaxCodeId) Then
                    If String.IsNullOrEmpty(pTaxCodeId) Then
                        Dim aTaxCode = QBAPITaxCodeQuerySub(pTaxCode, Nothing, "")
                        If aTaxCode Is Nothing OrElse aTaxCode.Count < 1 Then
                            pOutReason = "Tax code not found " & pTaxCode
                            GoTo L0
                        End If
                        pTaxCodeId = aTaxCode(0).Id
                    End If
                    .DefaultTaxCodeRef = New ReferenceType With {.name = pTaxCode, .Value = pTaxCodeId}
                End If
                If aIsNotNil(pIsTaxableStr) Then
                    ' aIsTrue turns the text into the flag, and TaxableSpecified makes sure the
                    ' flag is sent even when it is False.
                    .Taxable = aIsTrue(pIsTaxableStr)
                    .TaxableSpecified = True
                End If

                If aIsNotNil(pCustomerType) OrElse aIsNotNil(pCustomerTypeId) Then
                    If String.IsNullOrEmpty(pCustomerTypeId) Then
                        ' False asks for no inactive types, so only types returned without the
                        ' Active clause can match.
                        Dim aTypeL = QBAPICustomerTypeQuerySub(pCustomerType, "", False, pOutReason)
                        If aIsNothingOrEmpty(aTypeL) Then
                            pOutReason = "Customer type not found " & pCustomerType & " " & pOutReason
                            GoTo L0
                        End If
                        pCustomerTypeId = aTypeL(0).Id
                    End If
                    .CustomerTypeRef = New ReferenceType With {.name = pCustomerType, .Value = pCustomerTypeId}
                End If

                ' The currency reference is set only when a code is given. pCurrencyName serves
                ' only as the reference's label.
                If aIsNotNil(pCurrencyCode) Then .CurrencyRef = New ReferenceType With {.name = pCurrencyName, .Value = pCurrencyCode}

            End With
            ' Each GoTo L0 above skips this line, so those paths return False with their reason.
            Success = True
        Catch ex As Exception
            pOutReason = "QBAP Customer Add Mod Common Sub Err=" & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting Then Debugger.Break()
        End Try
L0:
        fnDebug("QBAP Customer Add Mod Common Sub exit " & Success & " " & pOutReason, 5, False, True, True, False, False)
        Return Success
    End Function

    ''' <summary>
    ''' Adds one customer. On success the customer, its Id and SyncToken come back and, with
    ''' pAddToARandCol, it joins the customer cache (pOutNdx).
    ''' </summary>
    Public Shared Function QBAPICustomerAddSub(ByVal pName As String, ByVal pDisplayName As String, ByRef pOutCustomer As Customer,
        Optional ByVal pLName As String = Nothing, Optional ByVal pFName As String = Nothing, Optional ByVal pMName As String = Nothing,
        Optional ByVal pTitle As String = "", Optional ByVal pSuffix As String = "", Optional ByVal pCompany As String = Nothing,
        Optional ByVal pParent As String = Nothing, Optional ByVal pParentId As String = Nothing,
        Optional ByVal pPhone As String = Nothing, Optional ByVal pPhoneAlt As String = Nothing, Optional ByVal pPhoneMobile As String = Nothing,
        Optional ByVal pFax As String = Nothing, Optional ByVal pBAddrAR() As String = Nothing, Optional ByVal pSAddrAR() As String = Nothing,
        Optional ByVal pEmail As String = Nothing, Optional ByVal pWeb As String = Nothing, Optional ByVal pActive As String = Nothing,
        Optional ByVal pContact As String = Nothing, Optional ByVal pContactAlt As String = Nothing,
        Optional ByVal pTaxCode As String = Nothing, Optional ByVal pTaxCodeId As String = Nothing, Optional ByVal pIsTaxableStr As String = "",
        Optional ByVal pNotes As String = Nothing, Optional ByVal pIsJob As Boolean = False, Optional ByVal pBillWithParent As Boolean = False,
        Optional ByVal pPaymentMethod As String = Nothing, Optional ByVal pPaymentMethodId As String = Nothing,
        Optional ByVal pTerms As String = Nothing, Optional ByVal pTermsId As String = Nothing,
        Optional ByVal pDeliveryMethod As String = Nothing, Optional ByVal pResaleNum As String = Nothing, Optional ByVal pAccntNo As String = Nothing,
        Optional ByVal pCustomerType As String = "", Optional ByVal pCustomerTypeId As String = "",
        Optional ByVal pLimit As String = "", Optional ByVal pOpenBalStr As String = "", Optional ByVal pOpenBalDate As Date = Nothing,
        Optional ByRef pOutId As String = "", Optional ByRef pOutSyncToken As String = "",
        Optional ByVal pSetPhones As Boolean = True, Optional ByVal pDoAddr As Boolean = True, Optional ByVal pAddToARandCol As Boolean = False,
        Optional ByVal pCurrencyName As String = "", Optional ByVal pCurrencyCode As String = "", Optional ByRef pOutInCurrencyId As String = "",
        Optional ByVal pLevel As Integer = 9, Optional ByRef pOutNdx As Integer = -49,
        Optional ByRef pOutReason As String = "") As Boolean

        Dim bOK As Boolean = False
        Dim lContext As ServiceContext = Nothing
        Dim lDataService As DataService = Nothing
        ' A fresh customer is filled, so an add never carries fields from an earlier record.
        Dim aCustomer As New Customer
        Dim bAlreadyIn As Boolean

        pOutCustomer = Nothing
        pOutId = ""
        pOutSyncToken = ""
        pOutReason = ""
        fnDebug("AB API Customer Add Sub Entered " & pName, 5, False, True, True, False, False)
        Try
            If theContext Is Nothing Then
                If Not QBAPIHouseKeeper("", "", "", "", "", lContext, lDataService, False, Nothing, pOutReason) Then GoTo JustLeave
            End If
            ' pOutInCurrencyId works both ways. A value passed in supplies the currency code when
            ' pCurrencyCode is blank, and the added customer's currency id is written back.
            If aIsNotNil(pOutInCurrencyId) AndAlso aIsNil(pCurrencyCode) Then pCurrencyCode = pOutInCurrencyId
            ' No print-on-check name is passed and the display-name-on-checks flag is False, so
            ' this add never sets PrintOnCheckName.
            If Not QBAPICustomerAddModCommonSub(aCustomer, pName, pLName, pFName, pMName, pTitle, pSuffix, pDisplayName,
                                               False, pCompany, pParent, pParentId, Nothing, pPhone, pPhoneAlt, pPhoneMobile,
                                               pFax, pBAddrAR, pSAddrAR, pEmail, pWeb, pActive, pContact, pContactAlt, pTaxCode,
                                               pTaxCodeId, pIsTaxableStr, pNotes, pIsJob, pBillWithParent, pPaymentMethod, pPaymentMethodId, pTerms,
                                               pTermsId, pDeliveryMethod, pResaleNum, pAccntNo, pCustomerType, pCustomerTypeId, pSetPhones,
                                               pCurrencyName, pCurrencyCode, pOpenBalStr, pDoAddr, pOpenBalDate, pLevel, pOutReason) Then
                ' The common fill's reason is kept after this prefix.
                pOutReason = " Add / Mod Common Failed " & pOutReason
                GoTo JustLeave
            End If
            ' The customer is sent only after the whole fill succeeded. No partial customer
            ' reaches the service.
            pOutCustomer = TheDataService.Add(aCustomer)
            bOK = pOutCustomer IsNot Nothing
            If bOK Then
                pOutId = pOutCustomer.Id
                pOutSyncToken = pOutCustomer.SyncToken
                ' The currency id comes back only when the returned customer has a currency
                ' reference. Otherwise the value passed in is kept.
                If pOutCustomer.CurrencyRef IsNot Nothing Then pOutInCurrencyId = pOutCustomer.CurrencyRef.Value
                If pAddToARandCol Then
                    ' The customer is cached at the next customer index. pOutNdx gets its cache
                    ' slot and bAlreadyIn reports an entry that was already there. The result is
                    ' not checked, so the add counts as done either way.
                    AddCustomerToARFromRet(pOutCustomer, CustomerNdx, True, Nothing, True, "", bAlreadyIn, pOutNdx, "")
                End If
            End If
        Catch ex As Exception
            pOutReason = "AB API Customer Add Sub Err=" & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting Then Debugger.Break()
        End Try
JustLeave:
        fnDebug("AB API Customer Add Sub Exit " & bOK & " " & pOutReason & " Name=" & pName & " Id=" & pOutId, 5, False, True, True, False, False)
        Return bOK
    End Function

    ''' <summary>
    ''' Adds one employee built by QBAPIEmployeeAddModCommonSub; on success the employee, its Id
    ''' and SyncToken come back and it joins the employee cache.
    ''' </summary>
    Public Shared Function QBAPIEmployeeAddSub(ByRef pOutEmployee As Employee, ByVal pName As String,
        Optional ByVal pDisplayName As String = "",
        Optional ByVal pLName As String = Nothing, Optional ByVal pFName As String = Nothing, Optional ByVal pMName As String = Nothing,
        Optional ByVal pTitle As String = "", Optional ByVal pSuffix As String = "", Optional ByVal pDisplayNameOnCheck As String = "",
        Optional ByVal pCompany As String = Nothing, Optional ByVal pSSN As String = "",
        Optional ByVal pPhone As String = Nothing, Optional ByVal pPhoneAlt As String = Nothing, Optional ByVal pPhoneMobile As String = Nothing,
        Optional ByVal pAddrAR() As String = Nothing, Optional ByVal pEmail As String = Nothing, Optional ByVal pActive As String = Nothing,
        Optional ByVal pContact As String = Nothing, Optional ByVal pContactAlt As String = Nothing,
        Optional ByVal pFax As String = Nothing, Optional ByVal pWeb As String = Nothing, Optional ByVal pNotes As String = Nothing,
        Optional ByRef pOutId As String = "", Optional ByRef pOutSyncToken As String = "",
        Optional ByVal pEmployeeNumber As String = Nothing,
        Optional ByRef pOutReason As String = "") As Boolean

        Dim bOK As Boolean = False
        Dim lContext As ServiceContext = Nothing
        Dim lDataService As DataService = Nothing
        Dim anEmployee As New Employee

        pOutEmployee = Nothing
        pOutId = ""
        pOutSyncToken = ""
        pOutReason = ""
        fnDebug("AB API Employee Add Sub Entered " & pName, 5, False, True, True, False, False)
        Try
            If theContext Is Nothing Then
                If Not QBAPIHouseKeeper("", "", "", "", "", lContext, lDataService, False, Nothing, pOutReason) Then GoTo JustLeave
            End If
            ' The many Nothing arguments pass no value for the fields this add does not take.
            If Not QBAPIEmployeeAddModCommonSub(anEmployee, pName, pLName, pFName, pMName, pTitle, pSuffix, pDisplayName, pDisplayNameOnCheck,
                                               pCompany, pSSN, Nothing, Nothing, pPhone, pPhoneAlt, pPhoneMobile, pFax, pAddrAR, pEmail, pWeb,
                                               pActive, pContact, pContactAlt, pNotes, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                               pOutReason) Then
                pOutReason = " Add / Mod Common Failed " & pOutReason
                GoTo JustLeave
            End If
            ' The employee number is set after the common fill, outside it.
            If aIsNotNil(pEmployeeNumber) Then anEmployee.EmployeeNumber = pEmployeeNumber
            pOutEmployee = TheDataService.Add(anEmployee)
            bOK = pOutEmployee IsNot Nothing
            If bOK Then
                pOutId = pOutEmployee.Id
                pOutSyncToken = pOutEmployee.SyncToken
                ' Unlike the item and customer adds, this always caches the new employee, with no
                ' flag to turn it off. The result is not checked.
                AddEmployeeToAR(pOutEmployee, True, True, "")
            End If
        Catch ex As Exception
            pOutReason = "AB API Employee Add Sub Err=" & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting Then Debugger.Break()
        End Try
JustLeave:
        fnDebug("AB API Employee Add Sub Exit " & bOK & " " & pOutReason & " Name=" & pName & " Id=" & pOutId, 5, False, True, True, False, False)
        Return bOK
    End Function

End Class
