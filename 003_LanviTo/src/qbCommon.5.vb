' Fetches QuickBooks item records and loads them into the program's item lists. Under DoingQBOE
' the whole job goes to aQBCom.ItemQuerySub. Otherwise it builds one QBFC ItemQueryRq in the
' shared RequestMsgSetI, sends it through QBSessionManager and, for full-list queries, repeats it
' page by page with an iterator. Each returned ORItemRet is cast by its ortype and its name and
' descriptions are read. It is then filed into the module-level per-type collections, pCol and
' AddItemToAR. Errors jump to the dse handler, bad status codes to NoItem, and every path leaves
' through deBug, which returns returnVal.
Imports Interop.QBFC16

Imports System.Math
Imports DevDefined.OAuth.Logging.Logger
Imports LanviTo.CommonM
Imports LanviTo.ErrorMsgProcessing
Imports LanviTo.ExcelStuffM
Imports LanviTo.QuickBooks
Imports LanviTo.QBCommonBoth
Imports LanviTo.excelStuffMain
Imports LanviTo.frmMain
Imports Microsoft.Office.Interop
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module qbCommon
    ''' <summary>
    ''' Returns True once any response carried an item list, or what aQBCom returned under
    ''' DoingQBOE. The out values describe the last item read: pOutObj, pOutListID and
    ''' pOutEditSequence come from the last item with a typed record, pOutOrObj and pOutOrType from
    ''' the last raw record. pCol is emptied on entry and collects each item that has a typed
    ''' record. pIterationMax is the page size when iterating.
    ''' </summary>
    Function ItemQuerySub(Optional ByRef pName As String = "", Optional ByRef pActive As String = "", Optional ByRef pFromModDate As Object = "",
                          Optional ByRef pToModDate As String = "", Optional ByRef pFromCreatedDate As String = "",
                          Optional ByRef pToCreatedDate As String = "", Optional ByRef pListIDar As Object = "",
                          Optional ByRef pOutObj As Object = Nothing, Optional ByRef pOutOrType As Object = Nothing,
                          Optional ByRef pOutOrObj As Object = Nothing,
                          Optional ByRef pListID As String = "", Optional ByRef pColClear As Boolean = False,
                          Optional ByRef pOutListID As String = "",
                          Optional ByRef pOutEditSequence As String = "", Optional ByRef pFromModTime As String = "",
                          Optional ByRef pToModTime As String = "", Optional ByRef pUseIteration As Boolean = True,
                          Optional ByRef pIterationMax As Short = 100, Optional ByRef pCol As Collection = Nothing,
                          Optional ByRef pDoAddColBol As Boolean = True, Optional ByRef pUseDefaults As Boolean = False,
                          Optional ByRef pOutReason As String = "") As Boolean

        Dim AccountName As String
        Dim Desc As String
        Dim LocalFirst As Boolean

        Dim num, Cc As Integer
        Dim SrchDate As String
        Dim BDate As Date
        Dim itrt As String
        ' Counts items across all pages, including skipped ones, and is passed to AddItemToAR as
        ' the running position and shown in the progress text.
        Dim CountAR As Integer
        ' Starts at 1 so the loop runs at least once; it changes only when iterating, from the
        ' response's iteratorRemainingCount.
        Dim RemainingCount As Integer
        Dim returnVal As Boolean
        Dim LN As Integer
        Dim SP As String
        ' True only for an iterated full-list query; cleared again if the iterator cannot be set
        ' or under QBOE.
        Dim DoingIterateBOL As Boolean
        ' When True, each item is also filed into ItemCollection and the per-type module
        ' collections.
        Dim identified As Boolean
        Dim ItemIndex As Integer
        Dim frmMainBS As frmMain = FormMain
        Dim ItemOtherChargeRet As IItemOtherChargeRet
        Dim ItemInventoryRet As IItemInventoryRet
        Dim ItemGroupRet As IItemGroupRet
        Dim ItemNonInventoryRet As IItemNonInventoryRet
        Dim ItemServiceRet As IItemServiceRet
        Dim ItemSalesTaxRet As IItemSalesTaxRet
        Dim ItemSalesTaxGroupRet As IItemSalesTaxGroupRet
        Dim ItemSubtotalRet As IItemSubtotalRet
        Dim ItemDiscountRet As IItemDiscountRet
        Dim ItemPaymentRet As IItemPaymentRet

        On Error GoTo dse

        ' Out values are reset first, so a call that finds nothing returns empty strings, Nothing
        ' objects and -9 as the type.
        pOutReason = ""
        fnDebug("Item Query Sub Entered Name=" & pName & "/" & pActive, 5, False, True, True, False)

        WhereAT = "IQS,  entry "

        pOutObj = Nothing
        pOutOrObj = Nothing
        pOutOrType = -9

        pOutListID = ""
        pOutEditSequence = ""

        CollectionClear(pCol)

        DoingIterateBOL = False
        ' Iteration is used only for a desktop query with no name and no ListID; a lookup by name
        ' or ListID is sent as a single request.
        If (pUseIteration = True) AndAlso (DoingQBOE = False) AndAlso (pName = "") AndAlso (pListID = "") Then DoingIterateBOL = True

        fnDebug("Item QuerySub entered " & pName, 5, False, True, True, False)
        identified = False

        ' The shared item collections are rebuilt only for a full-list query, or when pColClear is
        ' set, and only if pDoAddColBol is True. A single-item lookup leaves identified False so
        ' the cached lists stay as they were.
        If (pColClear = True) OrElse ((Len(pName) = 0) AndAlso (Len(pListID) = 0) AndAlso (Len(pListIDar) = 0)) Then
            identified = pDoAddColBol
            If pDoAddColBol = True Then
                CollectionClear(ItemCollection)
                CollectionClear(ItemInventoryCollection)
                CollectionClear(ItemNonInventoryCollection)
                CollectionClear(ItemServiceCollection)
                CollectionClear(ItemOtherChargesCollection)
                CollectionClear(ItemDiscountCollection)
                CollectionClear(ItemSubTotalCollection)
                CollectionClear(ItemSalesTaxCollection)
                CollectionClear(ItemSalesTaxGroupCollection)
                CollectionClear(ItemPaymentCollection)
            End If
        End If

        If pUseDefaults = True Then CheckItemXBounds(True, 0, 1000, -33)

        ' The QBOE branch passes on only the name, ListID, pCol, pOutObj and pOutReason; it always
        ' asks for active items only, whatever pActive holds, and no date filters are sent.
        If DoingQBOE Then

            returnVal = aQBCom.ItemQuerySub(pName,
                                            BRIRORO.QBCommonCL.ENActiveStatus.ActiveOnly, "", "", "", "", -9, "", Nothing, pListID, False, True, 100, "",
                                            pOutObj, Nothing, -3, False, "", "", pCol, True, "", "", BRIRORO.QBCommonCL.ENMatchCriterion.qbDefault, True,
                                            -5,
                                            "", "", Nothing, Nothing, Nothing, -33,
                                            Nothing, Nothing, False, 0, False, False,
                                            "",
                                            True, False, False,
                                            Nothing, False, False,
                                            pOutReason)
            ' Copying into the shared arrays happens only when the online query succeeded.
            If returnVal = True Then CopyQBOArrays()
        Else
            On Error GoTo dse

            ' The session is opened before the request is built. RequestMsgSetI is shared, so
            ' ClearRequests drops any request left from an earlier call, and roeContinue keeps
            ' QuickBooks processing after a failed request.
            QBOpen("", ENOpenMode.omDontCare, "", "")
            RequestMsgSetI.ClearRequests()
            RequestMsgSetI.Attributes.OnError = ENRqOnError.roeContinue
            ' ItemQuery is a module-level request object; the paging code below edits this same
            ' request for each continuation.
            ItemQuery = RequestMsgSetI.AppendItemQueryRq

            ' Only one selector goes on the query, in this order: pListID, then every entry of
            ' pListIDar, then pName, and otherwise an active-status filter taken from pActive.
            If Len(pListID) Then
                ItemQuery.ORListQuery.ListIDList.Add(pListID)
            Else
                If Len(pListIDar) Then
                    ' pListIDar is read as a zero-based array along its first dimension.
                    For num = 0 To UBound(pListIDar, 1)
                        ItemQuery.ORListQuery.ListIDList.Add(pListIDar(num))
                    Next
                Else
                    If Len(pName) > 0 Then
                        ItemQuery.ORListQuery.FullNameList.Add(pName)
                    Else
                        QBSetVal(ItemQuery.ORListQuery.ListFilter.ActiveStatus, pActive, False, False, False, "")
                    End If
                End If
            End If

            ' When a time is also given, the date and time are joined as year, two-digit month,
            ' two-digit day, then hh:mm:ss, so month 3 with time 9:05:07 becomes "-03-" and
            ' "09:05:07". Without a time, the date value is passed on as it stands.
            If (pFromModDate <> "") Or (pToModDate <> "") Then
                If pFromModDate <> "" AndAlso pFromModTime <> "" Then
                    SrchDate = Year(pFromModDate) & "-" & VB6.Format(Month(pFromModDate), "00") & "-" &
                               VB6.Format(DateAndTime.Day(pFromModDate), "00") & " " & VB6.Format(Hour(pFromModTime), "00") & ":" &
                               VB6.Format(Minute(pFromModTime), "00") & ":" & VB6.Format(Second(pFromModTime), "00")
                    ItemQuery.ORListQuery.ListFilter.FromModifiedDate.SetValue(SrchDate, False)
                Else
                    If pFromModDate <> "" Then ItemQuery.ORListQuery.ListFilter.FromModifiedDate.SetValue(pFromModDate, True)
                End If

                If pToModDate <> "" AndAlso pToModTime <> "" Then
                    SrchDate = Year(pToModDate) & "-" & VB6.Format(Month(pToModDate), "00") & "-" &
                               VB6.Format(DateAndTime.Day(pToModDate), "00") & " " & VB6.Format(Hour(pToModTime), "00") & ":" &
                               VB6.Format(Minute(pToModTime), "00") & ":" & VB6.Format(Second(pToModTime), "00")
                    ItemQuery.ORListQuery.ListFilter.ToModifiedDate.SetValue(SrchDate, False)
                Else
                    If pToModDate <> "" Then ItemQuery.ORListQuery.ListFilter.ToModifiedDate.SetValue(pToModDate, True)
                End If
            End If

            ' Ern is cleared so a failure can be detected. If setting the iterator raises a
            ' not-supported or not-in-version error, dse records Ern and resumes the next line.
            ' Ern is then non-zero, iteration is turned off and a single request is sent.
            If DoingIterateBOL = True Then
                Ern = 0
                ItemQuery.iterator.SetValue(ENiterator.itStart)
                If Ern = 0 Then
                    If Ern = 0 Then ItemQuery.ORListQuery.ListFilter.MaxReturned.SetValue(pIterationMax)
                Else
                    DoingIterateBOL = False
                End If

            End If

            itrt = ""
            RemainingCount = 1
            WhereAT = "IQS,  B4 Do Loop  "
            num = 200
            ' Each pass sends the request and processes one page. Without iteration the pass
            ' always ends in Exit Do; with it, the loop continues until QuickBooks reports no
            ' items remaining.
            Do While RemainingCount <> 0
                ' A pending stop request ends the call before anything is sent and sets retB to
                ' Cancel; returnVal keeps whatever earlier pages set.
                If bStop = True Then
                    bStop = False
                    retB = MsgBoxResult.Cancel
                    FormMain.lblMsg.Text = "Stopped "
                    GoTo deBug
                End If

                WhereAT = "IQS,  Do Loop  " & RemainingCount

                ' Asks QuickBooks to return data extensions with owner ID "0" alongside each item.
                If DoingQBOE = False Then ItemQuery.OwnerIDList.Add("0")

                ' DoEvents lets a Stop click register before the request, which can take a while,
                ' is sent.
                DoEvents()
                If bStop = True Then
                    bStopIgnore = False
                    retB = MsgBoxResult.Cancel
                    FormMain.lblMsg.Text = "User Cancelled (IQS002245)"
                    GoTo deBug
                End If

                ' The message set holds only the item query, so only the first response is read.
                ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)
                Response = ResponseMsgSetI.ResponseList.GetAt(0)

                StatusCode = Response.StatusCode
                StatusMessage = Response.StatusMessage
                StatusSeverity = Response.StatusSeverity

                Msg = "Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf

                ORItemRetList = Response.Detail
                ResponseType = Response.Type.GetValue

                If DoingIterateBOL = True Then
                    If DoingQBOE = False Then
                        ' The iterator ID and remaining count are kept so the next pass can ask
                        ' for the following page.
                        itrt = Response.iteratorID
                        RemainingCount = Response.iteratorRemainingCount
                        num = num
                    Else
                        DoingIterateBOL = False
                    End If
                End If

                ' Codes 1 and 500 end the call without an error message, and returnVal stays as
                ' earlier pages left it. So a first page with code 1 returns False, while code 1
                ' after two good pages returns True.
                If (StatusCode = 1) Or (StatusCode = 500) Then GoTo deBug ' no more left
                ' Any other positive status shows the NoItem error; under QBOE, code 530 is let
                ' through. Status 0 continues.
                If (StatusCode > 1) And (StatusCode <> 500) And Not (DoingQBOE And StatusCode = 530) Then GoTo NoItem
                If ORItemRetList Is Nothing Then GoTo NoItem

                Cc = ORItemRetList.Count
                ORItemRet = ORItemRetList.GetAt(0)

                If ResponseType = 1023 Then ORItemRetList = Response.Detail

                If StatusCode <> 0 Then num = num
                If ORItemRetList IsNot Nothing Then

                    ' Success is recorded as soon as one page carries a list, even if every item
                    ' in it is later skipped.
                    returnVal = True
                    SP = ""

                    If Not LocalFirst Then
                        LocalFirst = True
                        num = ORItemRetList.Count
                    Else
                        LN = CountAR + ORItemRetList.Count
                    End If

                    num = ORItemRetList.Count
                    If pUseDefaults Then
                    End If
                    ' The size passed is the current upper bound of ItemXFNAR plus this page's
                    ' count, e.g. a bound of 999 with 100 items gives 1099.
                    CheckItemXBounds(False, 2000, 1000, UBound(ItemXFNAR, 1) + ORItemRetList.Count)

                    DoEvents()
                    If bStop = True Then
                        bStopIgnore = False
                        retB = MsgBoxResult.Cancel
                        FormMain.lblMsg.Text = "User Cancelled (IQS002319)"
                        GoTo deBug
                    End If

                    For ItemIndex = 0 To ORItemRetList.Count - 1
                        Desc = ""
                        DescPurchase = ""
                        ORItemRet = ORItemRetList.GetAt(ItemIndex) ' This can hold any type of object...Has to be cast

                        Msg = ""

                        Dim oref As Object
                        oref = Nothing

                        ' These two are overwritten for every item, so after the loop they hold
                        ' the last raw record of the last page.
                        pOutOrObj = ORItemRet
                        pOutOrType = ORItemRet.ortype

                        ' ORItemRet is cast by its ortype. oref is a late-bound Object, so after
                        ' the Select the shared members ListID, EditSequence, Name and FullName
                        ' can be read the same way for every type.
                        Select Case ORItemRet.ortype
                            Case ENORItemRet.orirItemServiceRet
                                ItemServiceRet = ORItemRet.ItemServiceRet
                                oref = ORItemRet.ItemServiceRet

                                ' FullName holds the parent path joined by colons; Name is the
                                ' fallback when no FullName comes back.
                                If ItemServiceRet.FullName IsNot Nothing Then
                                    Item = ItemServiceRet.FullName.GetValue
                                Else
                                    Item = ItemServiceRet.Name.GetValue
                                End If

                                ' With SalesOrPurchase both descriptions take the same Desc; with
                                ' SalesAndPurchase only the purchase description is read here, and
                                ' Desc stays empty.
                                If oref.ORSalesPurchase.SalesOrPurchase IsNot Nothing Then
                                    QBGetVal(ItemServiceRet.ORSalesPurchase.SalesOrPurchase.Desc, Desc, False, False, False)
                                    QBGetVal(oref.ORSalesPurchase.SalesOrPurchase.Desc, DescPurchase, False, False, False)
                                Else
                                    If DescPurchase = "" Then
                                        QBGetVal(oref.ORSalesPurchase.SalesAndPurchase.PurchaseDesc, DescPurchase, False, False, False)
                                    End If
                                End If

                                On Error GoTo dse
                                Msg &= vbCrLf & "ItemServiceRet: FullName = " & ItemServiceRet.FullName.GetValue
                                If ItemServiceRet.SalesTaxCodeRef IsNot Nothing Then
                                    Msg &= ", SalesTaxCodeRef = " & ItemServiceRet.SalesTaxCodeRef.FullName.GetValue
                                End If

                                ' Service items are not checked against the created-date range;
                                ' only the other-charge, inventory and non-inventory cases apply
                                ' it.
                                If identified = True Then ItemServiceCollection.Add(ORItemRet)
                            Case ENORItemRet.orirItemOtherChargeRet
                                ItemOtherChargeRet = ORItemRet.ItemOtherChargeRet
                                oref = ORItemRet.ItemOtherChargeRet

                                If ItemOtherChargeRet.FullName IsNot Nothing Then
                                    Item = ItemOtherChargeRet.FullName.GetValue
                                Else
                                    Item = ItemOtherChargeRet.Name.GetValue
                                End If
                                If ItemOtherChargeRet.ORSalesPurchase.SalesOrPurchase IsNot Nothing Then
                                    QBGetVal(ItemOtherChargeRet.ORSalesPurchase.SalesOrPurchase.Desc, Desc, False, False, False)
                                    QBGetVal(oref.ORSalesPurchase.SalesOrPurchase.Desc, DescPurchase, False, False, False)
                                Else
                                    If Desc = "" Then
                                        QBGetVal(ItemOtherChargeRet.ORSalesPurchase.SalesAndPurchase.SalesDesc, Desc, False, False, False)
                                    End If
                                    If DescPurchase = "" Then
                                        QBGetVal(oref.ORSalesPurchase.SalesAndPurchase.PurchaseDesc, DescPurchase, False, False, False)
                                    End If
                                End If

                                On Error GoTo dse
                                Msg &= vbCrLf & "ItemotherchargeRet: FullName = " & ItemOtherChargeRet.FullName.GetValue
                                If ItemOtherChargeRet.SalesTaxCodeRef IsNot Nothing Then
                                    Msg &= ", SalesTaxCodeRef = " & ItemOtherChargeRet.SalesTaxCodeRef.FullName.GetValue
                                End If

                                ' Items created outside pFromCreatedDate to pToCreatedDate jump to
                                ' NextCCv. That skips the type collection, ItemCollection, pCol
                                ' and the out values, but the item still reaches AddItemToAR and
                                ' CountAR. An empty bound is not checked, so CDate never sees an
                                ' empty string.
                                QBGetVal(ItemOtherChargeRet.TimeCreated, BDate, False, False, False)
                                If Len(pFromCreatedDate) > 0 Then
                                    If BDate < CDate(pFromCreatedDate) Then GoTo NextCCv
                                End If
                                If Len(pToCreatedDate) > 0 Then
                                    If BDate > CDate(pToCreatedDate) Then GoTo NextCCv
                                End If

                                If identified = True Then ItemOtherChargesCollection.Add(ORItemRet)
                            ' Groups use Name only and go into no per-type collection, though they
                            ' still reach ItemCollection and pCol; both descriptions are the
                            ' group's ItemDesc.
                            Case ENORItemRet.orirItemGroupRet
                                ItemGroupRet = ORItemRet.ItemGroupRet
                                oref = ORItemRet.ItemGroupRet
                                Item = ItemGroupRet.Name.GetValue
                                QBGetVal(ItemGroupRet.ItemDesc, Desc, False, False, False)
                                DescPurchase = Desc
                            Case ENORItemRet.orirItemInventoryRet
                                ItemInventoryRet = ORItemRet.ItemInventoryRet
                                oref = ORItemRet.ItemInventoryRet
                                If ItemInventoryRet.FullName IsNot Nothing Then
                                    Item = ItemInventoryRet.FullName.GetValue
                                Else
                                    Item = ItemInventoryRet.Name.GetValue
                                End If

                                ' QtyStr and Desc are set only when QuickBooks returned the field;
                                ' otherwise they are left unchanged.
                                If ItemInventoryRet.QuantityOnHand IsNot Nothing Then
                                    QtyStr = ItemInventoryRet.QuantityOnHand.GetAsString
                                End If

                                If ItemInventoryRet.SalesDesc IsNot Nothing Then
                                    QBGetVal(ItemInventoryRet.SalesDesc, Desc, False, False, False)
                                End If

                                Msg &= vbCrLf & "ItemInventoryRet: FullName = " & ItemInventoryRet.FullName.GetValue
                                If ItemInventoryRet.QuantityOnHand IsNot Nothing Then
                                    Msg &= ", QuantityOnHand = " & ItemInventoryRet.QuantityOnHand.GetAsString
                                End If

                                AccountName = ""
                                ' The text before the first colon is taken, e.g. "Parts:Bolt"
                                ' gives "Parts"; a name with no colon leaves AccountName empty.
                                num = InStr(Item, ":")
                                If num > 0 Then AccountName = Strings.Left(Item, num - 1)

                                QBGetVal(ItemInventoryRet.TimeCreated, BDate, False, False, False)
                                If Len(pFromCreatedDate) > 0 Then
                                    If BDate < CDate(pFromCreatedDate) Then GoTo NextCCv
                                End If
                                If Len(pToCreatedDate) > 0 Then
                                    If BDate > CDate(pToCreatedDate) Then GoTo NextCCv
                                End If

                                If identified = True Then ItemInventoryCollection.Add(ORItemRet)
                            Case ENORItemRet.orirItemNonInventoryRet
                                ItemNonInventoryRet = ORItemRet.ItemNonInventoryRet
                                oref = ORItemRet.ItemNonInventoryRet
                                If ItemNonInventoryRet.FullName IsNot Nothing Then
                                    Item = ItemNonInventoryRet.FullName.GetValue
                                Else
                                    Item = ItemNonInventoryRet.Name.GetValue
                                End If

                                Msg &= vbCrLf & "ItemNonInventoryRet: FullName = " & ItemNonInventoryRet.FullName.GetValue

                                QBGetVal(ItemNonInventoryRet.TimeCreated, BDate, False, False, False)
                                If Len(pFromCreatedDate) > 0 Then
                                    If BDate < CDate(pFromCreatedDate) Then GoTo NextCCv
                                End If
                                If Len(pToCreatedDate) > 0 Then
                                    If BDate > CDate(pToCreatedDate) Then GoTo NextCCv
                                End If

                                If identified = True Then ItemNonInventoryCollection.Add(ORItemRet)


                                ' With SalesAndPurchase the sales description, sales price and
                                ' purchase cost are read into Desc, PriceStr and CostStr. With
                                ' SalesOrPurchase the description is read, and the price only if
                                ' that description came back empty.
                                If ItemNonInventoryRet.ORSalesPurchase.SalesAndPurchase IsNot Nothing Then
                                    QBGetVal(ItemNonInventoryRet.ORSalesPurchase.SalesAndPurchase.SalesDesc, Desc, False, False, False)
                                    QBGetVal(ItemNonInventoryRet.ORSalesPurchase.SalesAndPurchase.SalesPrice, PriceStr, False, False, False)
                                    QBGetVal(ItemNonInventoryRet.ORSalesPurchase.SalesAndPurchase.PurchaseCost, CostStr, False, False, False)
                                Else

                                    If ItemNonInventoryRet.ORSalesPurchase.SalesOrPurchase IsNot Nothing Then
                                        If Desc = "" Then QBGetVal(ItemNonInventoryRet.ORSalesPurchase.SalesOrPurchase.Desc, Desc, False, False, False)
                                        If Desc = "" Then
                                            If ItemNonInventoryRet.ORSalesPurchase.SalesOrPurchase.ORPrice IsNot Nothing Then
                                                QBGetVal(ItemNonInventoryRet.ORSalesPurchase.SalesOrPurchase.ORPrice.Price, PriceStr, False, False, False)
                                            End If
                                        End If
                                    End If
                                End If

                                On Error GoTo dse

                            ' These five types add the typed record to their collections, while
                            ' service, other-charge and non-inventory items add the ORItemRet
                            ' wrapper; code reading the collections must expect that difference.
                            Case ENORItemRet.orirItemSalesTaxRet
                                ItemSalesTaxRet = ORItemRet.ItemSalesTaxRet
                                oref = ORItemRet.ItemSalesTaxRet
                                If identified = True Then ItemSalesTaxCollection.Add(oref)
                                QBGetVal(ItemSalesTaxRet.ItemDesc, Desc, False, False, False)
                            Case ENORItemRet.orirItemSalesTaxGroupRet
                                ItemSalesTaxGroupRet = ORItemRet.ItemSalesTaxGroupRet
                                oref = ORItemRet.ItemSalesTaxGroupRet
                                If identified = True Then ItemSalesTaxGroupCollection.Add(oref)
                                QBGetVal(ItemSalesTaxGroupRet.ItemDesc, Desc, False, False, False)
                            Case ENORItemRet.orirItemSubtotalRet
                                ItemSubtotalRet = ORItemRet.ItemSubtotalRet
                                oref = ORItemRet.ItemSubtotalRet
                                If identified = True Then ItemSubTotalCollection.Add(oref)
                                QBGetVal(ItemSubtotalRet.ItemDesc, Desc, False, False, False)
                            Case ENORItemRet.orirItemDiscountRet
                                ItemDiscountRet = ORItemRet.ItemDiscountRet
                                oref = ORItemRet.ItemDiscountRet
                                If identified = True Then ItemDiscountCollection.Add(oref)
                                QBGetVal(ItemDiscountRet.ItemDesc, Desc, False, False, False)
                            Case ENORItemRet.orirItemPaymentRet
                                ItemPaymentRet = ORItemRet.ItemPaymentRet
                                oref = ORItemRet.ItemPaymentRet
                                If identified = True Then ItemPaymentCollection.Add(oref)
                                QBGetVal(ItemPaymentRet.ItemDesc, Desc, False, False, False)
                            ' Assembly and fixed-asset items leave oref as Nothing. They still
                            ' enter ItemCollection but skip pCol, the out values and AddItemToAR,
                            ' and CountAR still counts them.
                            Case ENORItemRet.orirItemInventoryAssemblyRet
                            Case ENORItemRet.orirItemFixedAssetRet
                            Case Else
                                num = num
                        End Select
                        ' With no name given, every item of every type goes into ItemCollection
                        ' when identified is True.
                        If Len(pName) = 0 Then
                            If identified = True Then ItemCollection.Add(ORItemRet)
                        End If

                        ' Only items with a typed record reach pCol; their ListID and EditSequence
                        ' become the out values, so the last such item wins.
                        If oref IsNot Nothing Then
                            pCol.Add(ORItemRet)
                            pOutListID = oref.ListID.getValue
                            pOutEditSequence = oref.EditSequence.getValue
                            ' Errors are ignored from here so that a type lacking Name, FullName
                            ' or ORSalesPurchase does not stop the run; error handling returns to
                            ' dse below.
                            On Error Resume Next
                            Err.Clear()
                            AccountName = ""
                            AccountName = oref.Name.getValue
                            ' Subtotal items keep their short Name; every other type switches to
                            ' FullName when present.
                            If Not oref.Type.GetAsString = "SubTotal" Then
                                If oref.FullName IsNot Nothing Then 'vb6 reworked issue
                                    AccountName = oref.FullName.GetValue
                                End If
                            End If

                            ' DescPurchase is filled only if the type case above left it empty.
                            If oref.ORSalesPurchase IsNot Nothing Then
                                If oref.ORSalesPurchase.SalesOrPurchase IsNot Nothing Then
                                    If DescPurchase = "" Then
                                        QBGetVal(oref.ORSalesPurchase.SalesOrPurchase.Desc, DescPurchase, False, False, False)
                                    End If
                                Else
                                    If oref.ORSalesPurchase.SalesandPurchase IsNot Nothing Then
                                        If DescPurchase = "" Then
                                            QBGetVal(oref.ORSalesPurchase.SalesAndPurchase.PurchaseDesc, DescPurchase, False, False, False)
                                        End If
                                    End If
                                End If
                            End If
                            On Error GoTo dse
                            SP = oref.Type.GetAsString
                            pOutObj = oref
                        Else
                            GoTo NextCCv
                        End If
' Common tail for every item, including date-filtered ones: the name is rebuilt from FullName,
' falling back to Name. A non-empty name is handed to AddItemToAR at position CountAR, and a False
' result from AddItemToAR ends the whole call.
NextCCv:
                        AccountName = ""
                        If Not oref Is Nothing Then
                            On Error Resume Next
                            QBGetValFN(oref, AccountName, False, False)
                            If AccountName = "" Then QBGetVal(oref.Name, AccountName, False, False, False)
                            On Error GoTo dse
                            If AccountName <> "" Then
                                If AddItemToAR(AccountName, ORItemRet, oref, -1, False, CountAR) = False Then GoTo deBug
                            End If

                        End If

                        CountAR += 1
                    Next

                End If

                ' The same request is switched to itContinue with the saved iterator ID and page
                ' size, then sent again on the next pass. The progress text shows CountAR with
                ' separators, e.g. 12345 shows as "12,345".
                If DoingIterateBOL Then
                    ItemQuery.iterator.SetValue(ENiterator.itContinue)
                    ItemQuery.iteratorID.SetValue(itrt)
                    ItemQuery.ORListQuery.ListFilter.MaxReturned.SetValue(pIterationMax)
                    SrchDate = "Getting Items, Done=" & Format(CountAR, "#,###,##0") & " Once you have selected your items you can bypass this query from the Settings Base (Performance) screen"
                    With FormMain.lblMsg
                        FormMain.lblMsg.Text = SrchDate
                        FormMain.lblMsg.Refresh()
                        fnDebug(.Text, 5, False, True, True, False)
                    End With
                Else
                    Exit Do
                End If

            Loop

            On Error GoTo dse
            WhereAT = "IQS,  Loop Done "
        End If

' Single exit for every path, including stops, status endings and the error handlers.
deBug:
        fnDebug("Item Query Sub Exit " & returnVal & " " & pOutReason, 5, False, True, True, False)
        Return returnVal

' Logs the status plus the full request and response XML, shows the error with Yes/No/Cancel
' choices, then returns through deBug with returnVal unchanged.
NoItem:
        Msg = "Item " & pName & " could not be retried from QuickBooks" & vbCrLf &
              "Error = " & StatusCode & " " & StatusMessage
        fnDebug(Msg, 5, False, True, True, False)
        fnDebug(RequestMsgSetI.ToXMLString(), 5, False, True, True, False)
        fnDebug(ResponseMsgSetI.ToXMLString(), 5, False, True, True, False)
        DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to STOP ", vbYesNo, 7, False, False, True, False)
        GoTo deBug

' In test mode execution stops and Resume retries the failing line. Field-not-supported and
' not-in-version errors resume at the next line, so items still load on QuickBooks versions
' lacking a field. Any other error sets pOutReason, shows the message, marks retB as Cancel and
' returns what was gathered so far.
dse:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Item Query Sub err=" & Err.Number() & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If
        If (Ern = qbErrFldNotSupported) OrElse (Ern = qbErrNotInVer) Then Resume Next

        If pName <> "" Then
            Msg = "A problem with the Item Query is preventing this from being imported" & vbCrLf &
                  Msg & "row=" & Row & " " & WhereAT
        Else
            Msg = "A problem with the Item Query is preventing the obtaining of the items " & vbCrLf &
                  Msg & "row=" & Row & " " & WhereAT
        End If

        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Row & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo,
                         7, False, False, True, False)
        retB = MsgBoxResult.Cancel
        Resume deBug

    End Function


End Module
