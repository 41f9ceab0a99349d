' Fetches item records from QuickBooks through the Intuit IPP data classes, one page or many, and
' spreads the accepted items over several outputs. ItemQuerySub resets its outputs and opens the
' connection. It then sets one ID, a list of IDs or a full name as the criteria and calls
' QBAPIItemQuerySub in a loop that continues while the shared Response reports iterator items
' remaining. Each returned item is filtered by type, created date and optionally exact name, then
' sorted by its Type into per-type shared collections, the caller's collection, parallel name/type
' arrays and the tax-name list. Many class-level fields (WhereAt, ItemFN, the Item*Ret holders,
' the per-type collections, TaxNamesAR) carry state between steps and calls. Runtime errors jump
' to an On Error handler that logs the WhereAt stage and leaves through doExit with False.
Option Compare Text
Imports System.Web
Imports System.Web.Mail
Imports System.Xml
Imports System.Xml.XPath
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security

Partial Public Class QBCommonCL

    ''' <summary>
    ''' Returns True once at least one item passes every filter, else False; results come back
    ''' through the ByRef outputs. pOutItemsLO holds every item returned, while pOutCnt,
    ''' pOutItemFNAR, pOutItemNameAR, pOutItemOrTypeAR, pCollectionItemRet and pCol receive only
    ''' accepted items. pOutListID, pOutEditSequence and pOutObj describe the last item handled.
    ''' </summary>
    Public Function ItemQuerySub(Optional ByRef pName As String = "", Optional pActive As ENActiveStatus = ENActiveStatus.asAll,
                        Optional pFromModDate As String = "",
                        Optional pToModDate As String = "",
                        Optional pFromCreatedDate As String = "",
                        Optional pToCreatedDate As String = "",
                        Optional pType As ItemTypeEnum = -9, Optional pNameTypeStr As String = "",
                        Optional pListIDAR As String() = Nothing, Optional pListID As String = "",
                        Optional pReportErr As Boolean = False, Optional pUseIteration As Boolean = True, Optional pIterationMax As Int16 = 100, Optional pMaxCntStr As String = "",
                        Optional ByRef pOutObj As Item = Nothing, Optional ByRef pOutOrObj As Item = Nothing, Optional ByRef pOutOrType As ItemTypeEnum = -3, Optional pWriteXML As Boolean = False,
                        Optional pFromModTime As String = "",
                        Optional pToModTime As String = "",
                        Optional ByRef pCol As Collection = Nothing, Optional pDoAddColBol As Boolean = True,
                        Optional pNameStartsWith As String = "",
                        Optional pNameEndsWith As String = "",
                        Optional pMatchCriteria As ENMatchCriterion = ENMatchCriterion.qbDefault,
                        Optional pDoCol As Boolean = True, Optional pOrType As ItemTypeEnum = -5,
                        Optional ByRef pOutListID As String = "", Optional ByRef pOutEditSequence As String = "",
                        Optional ByRef pOutItemFNAR As String() = Nothing, Optional ByRef pOutItemNameAR As String() = Nothing, Optional ByRef pOutItemOrTypeAR As ItemTypeEnum() = Nothing, Optional ByRef pOutItemNdx As Integer = -33,
                        Optional ByRef pCollectionItemRet As Collection = Nothing, Optional pOrTypeAR As ItemTypeEnum() = Nothing,
                        Optional pSubnameMatch As Boolean = False, Optional ByRef pOutCnt As Integer = 0,
                        Optional pClearBaseCols As Boolean = False, Optional pForceClearColBase As Boolean = False, Optional ByRef pOutFullName As String = "",
                        Optional pGetThisItemXNdx As Boolean = True, Optional pUseDefaults As Boolean = False,
                        Optional pAddToARandCollection As Boolean = False,
                        Optional ByRef pOutItemsLO As List(Of Item) = Nothing,
                        Optional pActiveOnly As Boolean = False,
                        Optional pCategoriesSeparateBol As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean

        Dim i As Integer
        Dim iItem As Integer

        Dim CreateDate As Date
        Dim SQLStmt As String
        Dim TimeString As String
        Dim Desc As String
        Dim ToFN As String
        Dim ItemQty As String
        Dim ItemDesc As String
        Dim sItemFN As String
        Dim sItemName As String
        Dim sIteratorID As String
        Dim ListIDSQL As String = ""

        Dim ItemColl As Collection = Nothing
        ' True when the per-type shared collections and pCol should be filled.
        Dim blDoColl As Boolean
        Dim ItemsRet As List(Of Item) = Nothing
        Dim ItemOtherChargeRet As Item
        ' Starts at 1 so the Do loop runs once; in multi-page mode it then holds the iterator's
        ' remaining count.
        Dim iItemQuerySub As Integer
        Dim iItemLoopErrCnt As Integer = 0
        ' Counts accepted items; it ends up in pOutCnt.
        Dim itemCnt As Integer

        ' True only for an unfiltered desktop query that may need several iterator pages.
        Dim blGetMultiple As Boolean
        Dim skipCnt As Int16

        On Error GoTo gotError_Renamed

        ' Outputs are reset first, so a call that fails early still returns empty values rather
        ' than those of a previous call; -91 marks that no item type has been seen yet.
        pOutReason = ""
        pOutOrType = -91
        pOutListID = ""
        pOutEditSequence = ""   'And we do not have an Edit Sequence yet.
        ' A new list replaces whatever list the caller passed, so results are never appended to an
        ' earlier call's list.
        pOutItemsLO = New List(Of Item)
        ' WhereAt is updated at each stage so the error handler's message names the step that
        ' failed.
        WhereAt = "IQS, entry "

        QBOpen()

        blGetMultiple = False
        pOutCnt = 0

        ' Paging applies only when no single item is wanted: iteration requested, not in QBOE
        ' mode, and neither a name nor an ID given.
        If pUseIteration = True AndAlso DoingQBOE = False AndAlso pName = "" AndAlso pListID = "" Then
            blGetMultiple = True
        End If


        TimeString = "Item Query Sub entered " & pName & " FmModDt=" & pFromModDate & " FmModTm=" & pFromModTime & " FmCrDt=" & pFromCreatedDate &
            " ToCrDt=" & pToCreatedDate &
            " categories" & pCategoriesSeparateBol

        fnDebug(TimeString, 5)

        'You really do not want two collections that are not in sync.  And this routine will always fill one if you do not, otherwise it gets a mess.
        blDoColl = (pDoCol = True OrElse pDoAddColBol = True OrElse (pName = "" AndAlso pListID = "") OrElse pCol IsNot Nothing)

        ' The output arrays restart with one slot each (index 0) and the write index at 0; they
        ' grow later as items are accepted.
        pOutItemNdx = 0
        ReDim pOutItemOrTypeAR(0)
        ReDim pOutItemFNAR(0)
        ReDim pOutItemNameAR(0)
        CollectionClear(pCollectionItemRet)

        If (pToModDate = "" And pFromModDate = "" And pToCreatedDate = "" And pFromCreatedDate = "") _
                Or pToModDate & pFromModDate & pToCreatedDate & pFromCreatedDate <> "" Then
            ' The shared per-type collections are emptied before a broad (no name, no ID) query or
            ' on request, so a full reload does not stack duplicates on the earlier contents.
            If pClearBaseCols = True Or (pName = "" AndAlso pListID = "") Then
                If blDoColl Then
                    aQB.ClearAllItemCollections()
                End If
            End If

            ' pCol is created when absent, so later code can add to it without a null check.
            If pCol Is Nothing Then
                pCol = New Collection
            End If

            ' A failed open prefixes the reason and leaves through doExit without querying, so the
            ' function returns False.
            If Not (QBOpen(, True, False, "", False, True, "XML", pOutReason)) Then
                pOutReason = "QuickBooks Open Failed " & pOutReason
                GoTo doExit
            End If

            ' When categories are wanted separately, the four parallel category lists are replaced
            ' with empty ones before ItemCategoryQuerySub runs, so they match each other in
            ' length.
            If pCategoriesSeparateBol = True Then
                ItemXCategoryObjLO = New List(Of Item)
                ItemXCategoryFNLO = New List(Of String)
                ItemXCategoryNameLO = New List(Of String)
                ItemXCategoryIDLO = New List(Of Integer)

                With Me
                    .ItemCategoryQuerySub("", Nothing, pOutReason)
                End With

            End If

            ' Precedence of criteria: a single pListID wins, then the pListIDAR list, then an
            ' exact full name when pMatchCriteria is negative, and otherwise no name criterion at
            ' all.
            ItemQuery = New Item
            WhereAt = "IQS, Check parms "
            'Check if they're looking for a specific ID
            If pListID <> "" Then
                ItemQuery.Id = pListID
            ElseIf pListIDAR IsNot Nothing AndAlso pListIDAR.Length > 0 Then
                ' Several IDs go to the query as one IN list.
                For i = 0 To UBound(pListIDAR)
                    ' For pListIDAR = {"5","12"} whose values need no escaping, the loop builds:
                    ' SELECT * FROM Item WHERE Id IN ('5','12') .
                    ListIDSQL &= If(i = 0, "SELECT * FROM Item WHERE Id IN (", ",") & "'" & EscapeQBOFld(pListIDAR(i)) & "'"
                Next i
                ListIDSQL &= ") "
            ElseIf pName <> "" AndAlso pMatchCriteria < 0 Then
                ItemQuery.FullyQualifiedName = pName
            ElseIf pNameStartsWith = "" AndAlso pNameEndsWith = "" AndAlso (pMatchCriteria < 0 OrElse pName = "") Then
                'No name
                If pFromModDate <> "" OrElse pToModDate <> "" Then
                    If pFromModDate <> "" AndAlso pFromModTime <> "" Then
                        ' Both date and time strings are parsed with CDate, and the parts are
                        ' joined as yyyy-MM-dd HH:mm:ss with zero padding; a string CDate cannot
                        ' parse raises an error that goes to the handler.
                        TimeString = Year(CDate(pFromModDate)) & "-" & Format(Month(CDate(pFromModDate)), "00") & "-" & Format(Day(CDate(pFromModDate)), "00") _
                            & " " & Format(Hour(CDate(pFromModTime)), "00") & ":" & Format(Minute(CDate(pFromModTime)), "00") & ":" & Format(Second(CDate(pFromModTime)), "00")
                    ElseIf pFromModDate <> "" Then
                    End If

                    If pToModDate <> "" AndAlso pToModTime <> "" Then
                        TimeString = Year(CDate(pToModDate)) & "-" & Format(Month(CDate(pToModDate)), "00") & "-" & Format(Day(CDate(pToModDate)), "00") _
                            & " " & Format(Hour(CDate(pToModTime)), "00") & ":" & Format(Minute(CDate(pToModTime)), "00") & ":" & Format(Second(CDate(pToModTime)), "00")
                    ElseIf pToModDate <> "" Then
                    End If
                End If
            End If

            WhereAt = "IQS, IT Stuff "

            iItemQuerySub = 1
            Do While iItemQuerySub <> 0
                ' The modified-date bounds and the from-created date go to the query. The to-created
                ' bound is applied per item below. A list of IDs goes as its own IN query, without
                ' the other filters.
                ItemsRet = (QBAPIItemQuerySub(pName, pListID, ListIDSQL, , pType,
                    pNameTypeStr, Nothing, , , , , , , , , , Nothing, , , , , , pAddToARandCollection,
                    , , pFromModDate, pFromModTime, pToModDate, pToModTime, pFromCreatedDate, , , , , , pOutReason))

                ' After each page the iterator ID and remaining count are read from the shared
                ' Response; a zero count ends the loop, and QBOE mode is forced to a single pass.
                If blGetMultiple = True Then
                    If DoingQBOE = False Then
                        sIteratorID = Response.iteratorID
                        iItemQuerySub = Response.iteratorRemainingCount
                    Else
                        blGetMultiple = False
                    End If
                End If

                ' A null result goes to gotError; items collected on earlier pages stay in
                ' pOutItemsLO.
                If ItemsRet Is Nothing Then
                    pOutReason = "IE/ ItemsRetList is nothing " & pOutReason
                    GoTo gotError
                End If
                ' Items are added here before any type, date or name filtering, so this list can
                ' hold more items than pOutCnt reports.
                pOutItemsLO.AddRange(ItemsRet)

                WhereAt = "IQS, 2137 "

                For iItem = 0 To ItemsRet.Count - 1
                    ' These outputs are set for every returned item, including ones the filters
                    ' later skip, so after the loop they describe the last item returned, not the
                    ' last one accepted.
                    pOutOrType = ItemsRet.Item(iItem).Type

                    ItemObj = ItemsRet.Item(iItem)

                    pOutObj = ItemObj
                    pOutOrObj = ItemObj
                    ORItemRet = ItemObj

                    Msg = ""
                    sItemFN = ""

                    ' Negative entries in pOrTypeAR are ignored. An item is kept if its Type
                    ' equals any non-negative entry. For {-1, Service}, only Service items pass;
                    ' if every entry is negative, every item is skipped.
                    If pOrTypeAR IsNot Nothing Then
                        For i = 0 To UBound(pOrTypeAR)
                            If pOrTypeAR(i) >= 0 Then
                                If pOutOrType = pOrTypeAR(i) Then
                                    GoTo gotGoodType
                                End If
                            End If
                        Next
                        GoTo gotNextItem
                    End If
gotGoodType:
                    WhereAt = "IQS, Good Type "
                    ' Subtotal items are stored in the service collection without a null check of
                    ' their own, so the collection is made sure to exist here.
                    If ItemServiceCollection Is Nothing Then
                        ItemServiceCollection = New Collection
                    End If
                    pOutOrObj = ORItemRet
                    sItemName = ""

                    ' Each known type copies the item into its own shared holder, works out a full
                    ' name (falling back to Name), applies the created-date window and then
                    ' appends the item to that type's shared collection, with ItemColl pointing at
                    ' it.
                    Select Case pOutOrObj.Type
                        Case ItemTypeEnum.Service   '8
                            WhereAt = "IQS, Good Type Service "
                            ItemServiceRet = ORItemRet
                            If ItemServiceRet Is Nothing Then
                                SQLStmt = "Item Query Sub - Service item returning nothing for item=" & pName
                                fnDebug(SQLStmt, 5)
                            End If

                            ItemObj = ORItemRet
                            If ItemServiceRet.FullyQualifiedName IsNot Nothing Then
                                sItemFN = ItemServiceRet.FullyQualifiedName
                                ItemFN = sItemFN
                            Else
                                sItemFN = ItemServiceRet.Name
                                ItemFN = sItemFN
                            End If

                            sItemName = ItemServiceRet.Name
                            Desc = ""
                            If ItemServiceRet.Description IsNot Nothing Then
                                QBGetVal(ItemServiceRet.Description, Desc)
                            End If

                            Msg = Msg & vbCrLf & "ItemServiceRet: FullyQualifiedName = " & ItemServiceRet.FullyQualifiedName

                            If ItemServiceRet.SalesTaxCodeRef IsNot Nothing AndAlso ItemServiceRet.SalesTaxCodeRef IsNot Nothing Then
                                Msg = Msg & ", SalesTaxCodeRef = " & ItemServiceRet.SalesTaxCodeRef.name
                            End If


                            ' The created time is read before filtering; comparing this Date with
                            ' the string bounds converts the strings to Date, so a bound that
                            ' cannot be parsed raises an error.
                            QBGetVal(ItemServiceRet.MetaData.CreateTime, CreateDate)

                            ' An item created before pFromCreatedDate or after pToCreatedDate is
                            ' skipped before it reaches any collection, so the collections and the
                            ' out arrays stay consistent.
                            If Len(pFromCreatedDate) > 0 Then
                                If CreateDate < pFromCreatedDate Then
                                    GoTo gotNextItem
                                End If
                            End If
                            If Len(pToCreatedDate) > 0 Then
                                If CreateDate > pToCreatedDate Then
                                    GoTo gotNextItem
                                End If
                            End If

                            If blDoColl Then
                                If ItemServiceCollection Is Nothing Then
                                    ItemServiceCollection = New Collection
                                End If
                                ItemServiceCollection.Add(ORItemRet)

                                ItemColl = ItemServiceCollection
                            End If
                        Case ItemTypeEnum.Inventory   '4
                            WhereAt = "IQS, Good Type Inv "

                            ItemInventoryRet = ORItemRet

                            ItemObj = ORItemRet

                            sItemFN = ItemInventoryRet.FullyQualifiedName
                            ItemFN = sItemFN

                            sItemName = ItemInventoryRet.Name
                            ItemQty = ""
                            If ItemInventoryRet.QtyOnHandSpecified Then
                                ItemQty = ItemInventoryRet.QtyOnHand.ToString
                            End If

                            ItemDesc = ItemInventoryRet.Description

                            Msg = Msg & vbCrLf & "ItemInventoryRet: FullyQualifiedName = " & ItemInventoryRet.FullyQualifiedName
                            If Not ItemInventoryRet.QtyOnHandSpecified Then
                                Msg = Msg & ", QuantityOnHand = " & ItemInventoryRet.QtyOnHand.ToString
                            End If

                            ToFN = ""
                            ' ToFN takes the top-level parent from the full name. For
                            ' "Parts:Bolt", InStr gives 6 and Left(…, 5) yields "Parts". With no
                            ' colon, ToFN stays "".
                            i = InStr(sItemFN, ":")
                            If i > 0 Then
                                ToFN = Left(sItemFN, i - 1)
                            End If
                            QBGetVal(ItemInventoryRet.MetaData.CreateTime, CreateDate)

                            If Len(pFromCreatedDate) > 0 Then
                                If CreateDate < pFromCreatedDate Then
                                    GoTo gotNextItem
                                End If
                            End If
                            If Len(pToCreatedDate) > 0 Then
                                If CreateDate > pToCreatedDate Then
                                    GoTo gotNextItem
                                End If
                            End If

                            If blDoColl Then
                                If ItemInventoryCollection Is Nothing Then
                                    ItemInventoryCollection = New Collection
                                End If
                                ItemInventoryCollection.Add(ORItemRet)
                                ItemColl = ItemInventoryCollection
                            End If
                        Case ItemTypeEnum.Assembly '0
                            WhereAt = "IQS, Good Type Ass "
                            ItemInventoryAssemblyRet = ORItemRet

                            ItemObj = ORItemRet

                            If ItemInventoryAssemblyRet.FullyQualifiedName IsNot Nothing Then
                                sItemFN = ItemInventoryAssemblyRet.FullyQualifiedName
                                ItemFN = sItemFN
                            Else
                                sItemFN = ItemInventoryAssemblyRet.Name
                            End If

                            sItemName = ItemInventoryAssemblyRet.Name
                            ItemQty = ""
                            ItemDesc = ""
                            If Not ItemInventoryAssemblyRet.QtyOnHandSpecified Then
                                ItemQty = ItemInventoryAssemblyRet.QtyOnHand.ToString
                            End If

                            ItemDesc = ItemInventoryAssemblyRet.Description

                            Msg = Msg & vbCrLf & "ItemInventoryAssemblyRet: FullyQualifiedName = " & ItemInventoryAssemblyRet.FullyQualifiedName
                            If Not ItemInventoryAssemblyRet.QtyOnHandSpecified Then
                                Msg = Msg & ", QuantityOnHand = " & ItemInventoryAssemblyRet.QtyOnHand.ToString
                            End If

                            ToFN = ""
                            i = InStr(sItemFN, ":")
                            If i > 0 Then
                                ToFN = Left(sItemFN, i - 1)
                            End If
                            QBGetVal(ItemInventoryAssemblyRet.MetaData.CreateTime, CreateDate)

                            If Len(pFromCreatedDate) > 0 Then
                                If CreateDate < pFromCreatedDate Then
                                    GoTo gotNextItem
                                End If
                            End If
                            If Len(pToCreatedDate) > 0 Then
                                If CreateDate > pToCreatedDate Then
                                    GoTo gotNextItem
                                End If
                            End If

                            If blDoColl Then
                                If ItemInventoryAssemblyCollection Is Nothing Then
                                    ItemInventoryAssemblyCollection = New Collection
                                End If
                                ItemInventoryAssemblyCollection.Add(ORItemRet)
                                ItemColl = ItemInventoryAssemblyCollection
                            End If
                        Case ItemTypeEnum.NonInventory '5
                            WhereAt = "IQS, Good Type Non I "
                            ItemNonInventoryRet = ORItemRet

                            ItemObj = ORItemRet

                            If ItemNonInventoryRet.FullyQualifiedName IsNot Nothing Then
                                sItemFN = ItemNonInventoryRet.FullyQualifiedName
                                ItemFN = sItemFN
                            Else
                                sItemFN = ItemNonInventoryRet.Name
                            End If

                            sItemName = ItemNonInventoryRet.Name

                            Msg = Msg & vbCrLf & "ItemNonInventoryRet: FullyQualifiedName = " & ItemNonInventoryRet.FullyQualifiedName
                            QBGetVal(ItemNonInventoryRet.MetaData.CreateTime, CreateDate)

                            If Len(pFromCreatedDate) > 0 Then
                                If CreateDate < pFromCreatedDate Then
                                    GoTo gotNextItem
                                End If
                            End If
                            If Len(pToCreatedDate) > 0 Then
                                If CreateDate > pToCreatedDate Then
                                    GoTo gotNextItem
                                End If
                            End If

                            If blDoColl Then
                                If ItemNonInventoryCollection Is Nothing Then
                                    ItemNonInventoryCollection = New Collection
                                End If
                                ItemNonInventoryCollection.Add(ORItemRet)
                                ItemColl = ItemNonInventoryCollection
                            End If
                        Case ItemTypeEnum.OtherCharge '6
                            WhereAt = "IQS, Good Type Other "
                            ItemOtherChargeRet = ORItemRet
                            ItemObj = ORItemRet
                            ' This branch does not update ItemFN, so pOutFullName keeps whatever
                            ' value an earlier item or call left.
                            If ItemOtherChargeRet.FullyQualifiedName IsNot Nothing Then
                                sItemFN = ItemOtherChargeRet.FullyQualifiedName
                            Else
                                sItemFN = ItemOtherChargeRet.Name
                            End If

                            sItemName = ItemOtherChargeRet.Name

                            Desc = ""
                            QBGetVal(ItemOtherChargeRet.Description, Desc)
                            Msg = Msg & vbCrLf & "ItemotherchargeRet: FullyQualifiedName = " & ItemOtherChargeRet.FullyQualifiedName


                            If ItemOtherChargeRet.SalesTaxCodeRef IsNot Nothing Then
                                Msg = Msg & ", SalesTaxCodeRef = " & ItemOtherChargeRet.SalesTaxCodeRef.name
                            End If

                            QBGetVal(ItemOtherChargeRet.MetaData.CreateTime, CreateDate)

                            If Len(pFromCreatedDate) > 0 Then
                                If CreateDate < pFromCreatedDate Then
                                    GoTo gotNextItem
                                End If
                            End If
                            If Len(pToCreatedDate) > 0 Then
                                If CreateDate > pToCreatedDate Then
                                    GoTo gotNextItem
                                End If
                            End If

                            If blDoColl Then
                                ItemOtherChargeCollection.Add(ORItemRet)
                                ItemColl = ItemOtherChargeCollection
                            End If
                        Case ItemTypeEnum.Subtotal
                            WhereAt = "IQS, Good Type SubT "
                            ItemSubTotalRet = ORItemRet

                            ItemObj = ORItemRet

                            sItemName = ItemSubTotalRet.Name
                            ItemFN = sItemName

                            If blDoColl Then
                                ' Subtotal items share the service collection instead of having
                                ' one of their own.
                                ItemServiceCollection.Add(ORItemRet)
                                ItemColl = ItemServiceCollection
                            End If
                        Case ItemTypeEnum.Tax
                            WhereAt = "IQS, Good Type Tax"
                            ItemSalesTaxRet = ORItemRet

                            ItemObj = ORItemRet

                            If blDoColl Then
                                ItemSalesTaxCollection.Add(ORItemRet)

                                ItemColl = ItemSalesTaxCollection
                            End If
                            ' The tax name arrays grow 10 slots past the current index when full.
                            ' With UBound 4 and TaxNamesNdx 5, both are resized to upper bound 15.
                            ' TaxNamesNdx is a shared field that this method never resets.
                            If TaxNamesNdx > UBound(TaxNamesAR) Then
                                ReDim Preserve TaxNamesAR(TaxNamesNdx + 10)
                                ReDim Preserve TaxNameTypeAR(TaxNamesNdx + 10)
                            End If
                            sItemName = ItemSalesTaxRet.Name
                            ' Only active tax items are added to the tax name list, but inactive
                            ' ones still go into the tax collection.
                            If ItemSalesTaxRet.Active = True Then
                                TaxNamesAR(TaxNamesNdx) = ItemSalesTaxRet.Name
                                TaxNameTypeAR(TaxNamesNdx) = ItemTypeEnum.Tax
                                TaxNamesNdx += 1
                            End If
                            ItemFN = sItemName
                        ' TaxGroup, Fixed and Category items leave sItemName and sItemFN empty.
                        ' They skip the subname check and are still recorded below with empty
                        ' names.
                        Case ItemTypeEnum.TaxGroup
                            WhereAt = "IQS, Good Type Tax G "
                        Case ItemTypeEnum.Discount

                            WhereAt = "IQS, Good Type Disc"
                            ItemDiscountRet = ORItemRet
                            ItemObj = ORItemRet

                            sItemName = ItemDiscountRet.Name

                            If blDoColl Then
                                If ItemDiscountCollection Is Nothing Then
                                    ItemDiscountCollection = New Collection
                                End If
                                ItemDiscountCollection.Add(ORItemRet)
                                ItemColl = ItemDiscountCollection
                            End If
                            ItemFN = sItemName
                        Case ItemTypeEnum.Payment
                            WhereAt = "IQS, Good Type Pay "
                            ItemPaymentRet = ORItemRet
                            ItemObj = ORItemRet
                            sItemName = ItemPaymentRet.Name

                            If blDoColl Then
                                ItemPaymentCollection.Add(ORItemRet)
                                ItemColl = ItemPaymentCollection
                            End If
                        Case ItemTypeEnum.Fixed
                            WhereAt = "IQS, Good Type Fixed "
                        Case ItemTypeEnum.Category
                        Case Else
                            WhereAt = "IQS, Good Type Else"
                            i = ORItemRet.Type
                    End Select

                    ' Option Compare Text already makes the comparison case-insensitive. A
                    ' mismatch removes the last entry of ItemColl, which is 1-based, so Count
                    ' points at the item just added for this type.
                    If pSubnameMatch AndAlso sItemName <> "" Then
                        If UCase(pName) <> UCase(sItemName) Then
                            If ItemColl IsNot Nothing Then
                                ItemColl.Remove(ItemColl.Count)
                            End If
                            pOutCnt = ItemsRet.Count
                            GoTo gotNextItem
                        End If
                    End If
                    ' The function result turns True as soon as any item passes the filters; only
                    ' the error handler sets it back to False.
                    ItemQuerySub = True

                    itemCnt += 1

                    pOutObj = ItemObj

                    If ItemObj Is Nothing Then
                        SQLStmt = "Item Query Sub has nothing for the item obj type=" & ItemObj.Type & " item=" & sItemFN
                        fnDebug(SQLStmt, 5)
                    Else
                        ' The Id and SyncToken of each accepted item overwrite the shared ListID
                        ' and EditSequence, so after the loop they hold the last accepted item's
                        ' values.
                        EditSequence = ItemObj.SyncToken
                        ListID = ItemObj.Id
                        pOutListID = ListID
                        pOutEditSequence = EditSequence
                        pCollectionItemRet.Add(ItemObj)

                        ' When the write index passes the end, all three arrays grow together by
                        ' the size of the current page, which keeps them the same length. For
                        ' example, index 1 with a page of 50 items gives upper bound 51.
                        If pOutItemNdx > UBound(pOutItemFNAR) Then
                            ReDim Preserve pOutItemOrTypeAR(pOutItemNdx + ItemsRet.Count)
                            ReDim Preserve pOutItemNameAR(pOutItemNdx + ItemsRet.Count)
                            ReDim Preserve pOutItemFNAR(pOutItemNdx + ItemsRet.Count)
                        End If
                        pOutItemOrTypeAR(pOutItemNdx) = ORItemRet.Type
                        If sItemFN = "" Then
                            sItemFN = sItemName
                        End If
                        pOutItemFNAR(pOutItemNdx) = sItemFN
                        pOutItemNameAR(pOutItemNdx) = sItemName

                        WhereAt = "IQS, b4 Add to "
                        If pAddToARandCollection = False Then
                            WhereAt = "IQS, Add to Failed " & sItemFN

                            ' ThisItemNdx is set to a sentinel before AddItemToAR runs. A False
                            ' result ends the whole query only when the shared RetB holds
                            ' vbCancel; other failures move on to the next item.
                            ThisItemNdx = -12388
                            If AddItemToAR(sItemFN, ItemObj, , ItemObj.Type, , , , pOutReason) = False Then
                                If RetB = vbCancel Then
                                    GoTo doExit
                                End If
                            End If
                        End If
                        WhereAt = "IQS, 2411 " & sItemFN
                        ' The next write position comes from the shared ItemXndx instead of a
                        ' local increment, so the out arrays' index follows that field.
                        pOutItemNdx = ItemXndx
                    End If
                    ' The caller's collection gets the item only when pAddToARandCollection is
                    ' False.
                    If blDoColl AndAlso pAddToARandCollection = False Then
                        If Not (IsNothing(pCol)) Then
                            pCol.Add(ORItemRet)
                        ElseIf ItemCollection IsNot Nothing Then
                            ItemCollection.Add(ORItemRet)
                        End If
                    End If
gotNextItem:
                    WhereAt = "IQS, Next Item " & CStr(iItem)
                Next iItem

                If pWriteXML Then
                    skipCnt += 1
                End If

                If blGetMultiple = False Then
                    Exit Do
                End If
            Loop    'For Do

            WhereAt = "IQS, After Loop " & sItemFN
            ' pOutCnt reports only accepted items, not the raw count in pOutItemsLO.
            pOutCnt = itemCnt

            On Error GoTo gotError_Renamed

            SQLStmt = "Item Query Sub pre-Exit " & sItemFN
            fnDebug(SQLStmt, 5)
        End If
doExit:
        ' pOutFullName comes from the shared ItemFN, so it names the last item that set it, which
        ' may not be the last item accepted.
        pOutFullName = ItemFN
        SQLStmt = "None"
        If pOutItemsLO IsNot Nothing Then
            SQLStmt = pOutItemsLO.Count
        End If
        ' Format "#,###,##0" shows 1234 as "1,234" and 0 as "0"; the trailing cnt is the raw
        ' returned count from pOutItemsLO.
        SQLStmt = "Item Query Sub Item Exit " & ItemQuerySub & " " & pOutReason & ", Cnt=" & Format(itemCnt, "#,###,##0") & " Item=" & sItemFN & " cnt=" & SQLStmt

        fnDebug(SQLStmt, 5)
        Exit Function

' Reached when a page comes back null; the function result keeps whatever an earlier page set.
gotError:
        SQLStmt = "Item Query Sub Item Err " & pOutReason

        fnDebug(SQLStmt, 5)

        ' Status codes 1 and 500 leave quietly, without the per-item report.
        Select Case StatusCode
            Case 1, 500
                GoTo doExit
        End Select

        ' A user-facing message is built only for a named lookup with pReportErr set, and it
        ' replaces pOutReason.
        If Len(pName) > 0 Then
            If pReportErr <> False Then
                Msg = "Item " & pName & " could not be retried from QuickBooks" & vbCrLf & "Error = " & StatusCode & " " & StatusMessage

                fnDebug(Msg, 5)

                pOutReason = Msg
            End If
        End If

        SQLStmt = "Item Query Sub ItemErr Exit " & ItemQuerySub & " " & pOutReason
        fnDebug(SQLStmt, 5)

        Exit Function
' Handles any runtime error raised after the On Error statement. Err is read first because later
' statements could reset it.
gotError_Renamed:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Item Query Sub Err=" & CStr(Ern) & " hex (" & Hex(Ern) & ") " & Erd & " Where=" & WhereAt

        ' In testing mode execution stops in the debugger; with L left at 0, Resume retries the
        ' statement that failed.
        If MyTesting = True Then
            L = 0
            Stop
            If L = 0 Then Resume
            Resume doExit
            Resume
        End If

        ' The counter only adds to the logged message; it does not cause a retry.
        iItemLoopErrCnt = iItemLoopErrCnt + 1
        SQLStmt = Msg & " Retry Cnt=" & iItemLoopErrCnt
        fnDebug(SQLStmt, 5)
        pOutReason = Msg

        If MyTesting = True Then
            Stop
            Resume doExit
            Resume
        Else
            ' Outside testing, any runtime error makes the function return False, even if items
            ' were accepted before it. The outputs filled so far are kept, and doExit still sets
            ' pOutFullName and logs.
            ItemQuerySub = False
            Resume doExit
        End If
    End Function

End Class
