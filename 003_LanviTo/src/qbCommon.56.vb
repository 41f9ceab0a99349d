Option Strict Off
Option Explicit On

Partial Module qbCommon
    ''' <summary>
    ''' The item record inside a desktop item-list entry (IORItemRet), picked by its ortype; an
    ''' entry that is already a record comes back as it is.
    ''' </summary>
    Public Function GetItemRetFromOrType(ByRef pOrItemRet As Object, Optional ByRef pAddItemX As Boolean = False, Optional ByRef pUpdateItemX As Boolean = False,
                                         Optional ByRef pItemNdx As Integer = 0, Optional ByRef pOutReason As String = "") As Object
        pOutReason = ""
        If pOrItemRet Is Nothing Then pOutReason = "Item is nothing" : Return Nothing
        If Not TypeOf pOrItemRet Is Interop.QBFC16.IORItemRet Then Return pOrItemRet
        Dim R As Object = Nothing
        Select Case CType(pOrItemRet.ortype, Interop.QBFC16.ENORItemRet)
            Case Interop.QBFC16.ENORItemRet.orirItemServiceRet : R = pOrItemRet.ItemServiceRet
            Case Interop.QBFC16.ENORItemRet.orirItemInventoryRet : R = pOrItemRet.ItemInventoryRet
            Case Interop.QBFC16.ENORItemRet.orirItemOtherChargeRet : R = pOrItemRet.ItemOtherChargeRet
            Case Interop.QBFC16.ENORItemRet.orirItemNonInventoryRet : R = pOrItemRet.ItemNonInventoryRet
            Case Interop.QBFC16.ENORItemRet.orirItemInventoryAssemblyRet : R = pOrItemRet.ItemInventoryAssemblyRet
            Case Interop.QBFC16.ENORItemRet.orirItemFixedAssetRet : R = pOrItemRet.ItemFixedAssetRet
            Case Interop.QBFC16.ENORItemRet.orirItemSubtotalRet : R = pOrItemRet.ItemSubtotalRet
            Case Interop.QBFC16.ENORItemRet.orirItemDiscountRet : R = pOrItemRet.ItemDiscountRet
            Case Interop.QBFC16.ENORItemRet.orirItemPaymentRet : R = pOrItemRet.ItemPaymentRet
            Case Interop.QBFC16.ENORItemRet.orirItemSalesTaxRet : R = pOrItemRet.ItemSalesTaxRet
            Case Interop.QBFC16.ENORItemRet.orirItemSalesTaxGroupRet : R = pOrItemRet.ItemSalesTaxGroupRet
            Case Interop.QBFC16.ENORItemRet.orirItemGroupRet : R = pOrItemRet.ItemGroupRet
        End Select
        If R Is Nothing Then pOutReason = "Unknown item type " & pOrItemRet.ortype
        Return R
    End Function

    ''' <summary>
    ''' Records item pItem in the ItemX lists: slot pNdx when it is 0 or more, else the slot
    ''' already holding that name (case ignored), else a new one. Its list id, edit sequence and
    ''' type come from the item record. With pAddToORCol the list entry also goes into pCol (or
    ''' ItemCollection).
    ''' </summary>
    Public Function AddItemToAR(ByVal pItem As String, Optional ByVal pOrItemObj As Object = Nothing, Optional ByRef pItemObj As Object = Nothing,
                                Optional ByRef pItemType As Object = -3, Optional ByVal pAddToORCol As Boolean = False, Optional ByVal pNdx As Integer = -99999,
                                Optional ByRef pCol As Collection = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim Ndx As Integer = pNdx
        Dim Rec As Object = pItemObj
        pOutReason = ""
        If pItem = "" Then pOutReason = "Item name is blank" : Return False
        If Rec Is Nothing Then Rec = GetItemRetFromOrType(pOrItemObj, False, False, 0, pOutReason)
        If Ndx < 0 Then
            Ndx = -1
            If ItemXFNAR IsNot Nothing Then
                For i As Integer = 0 To Math.Min(ItemXndx, UBound(ItemXFNAR)) - 1
                    If StrComp(ItemXFNAR(i), pItem, CompareMethod.Text) = 0 Then Ndx = i : Exit For
                Next
            End If
            If Ndx < 0 Then
                CheckItemXBounds(False, 2000, 1000, -33)
                Ndx = ItemXndx
                ItemXndx += 1
            End If
        End If
        ItemXFNAR(Ndx) = pItem
        If Rec IsNot Nothing Then
            On Error Resume Next
            ItemXNameAR(Ndx) = Rec.Name.GetValue
            ItemXListIDAR(Ndx) = Rec.ListID.GetValue
            ItemXEditSequenceAR(Ndx) = Rec.EditSequence.GetValue
            On Error GoTo 0
        End If
        If pOrItemObj IsNot Nothing AndAlso TypeOf pOrItemObj Is Interop.QBFC16.IORItemRet Then
            ItemXITypeAR(Ndx) = CShort(pOrItemObj.ortype)
            If pAddToORCol Then
                If pCol Is Nothing Then
                    If ItemCollection Is Nothing Then ItemCollection = New Collection
                    ItemCollection.Add(pOrItemObj)
                Else
                    pCol.Add(pOrItemObj)
                End If
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fills the fields every item add or change shares from the current item values: sales and
    ''' purchase descriptions (Desc, DescPurchase), price (PriceStr) and cost (CostStr). Fields the
    ''' item kind lacks are skipped.
    ''' </summary>
    Public Function doItemInventoryCommon(ByRef pObj As Object, Optional ByRef pNdxAR() As Integer = Nothing, Optional ByVal pLevel As Short = 1,
                                          Optional ByRef pOutReason As String = "") As Boolean
        Dim DescP As String = If(DescPurchase = "", Desc, DescPurchase)
        pOutReason = ""
        If pObj Is Nothing Then pOutReason = "Item request is nothing" : Return False
        On Error Resume Next
        If Desc <> "" Then pObj.SalesDesc.SetValue(Desc)
        If DescP <> "" Then pObj.PurchaseDesc.SetValue(DescP)
        If PriceStr <> "" Then pObj.SalesPrice.SetValue(CDbl(PriceStr))
        If CostStr <> "" Then pObj.PurchaseCost.SetValue(CDbl(CostStr))
        If Desc <> "" Then pObj.ORSalesPurchase.SalesOrPurchase.Desc.SetValue(Desc)
        If PriceStr <> "" Then pObj.ORSalesPurchase.SalesOrPurchase.ORPrice.Price.SetValue(CDbl(PriceStr))
        If Desc <> "" Then pObj.ORSalesPurchaseMod.SalesOrPurchaseMod.Desc.SetValue(Desc)
        If PriceStr <> "" Then pObj.ORSalesPurchaseMod.SalesOrPurchaseMod.ORPrice.Price.SetValue(CDbl(PriceStr))
        Return True
    End Function

    ''' <summary>
    ''' The tax code list again, active codes only, for when the full list could not be read
    ''' (GetLists). pActive as ENActiveStatus; the rest as SalesTaxCodeQuerySub.
    ''' </summary>
    Public Function TaxCodeQuerySub(Optional ByRef pName As Object = "", Optional ByRef pListID As Object = "", Optional ByRef pAR As Object = Nothing,
                                    Optional ByRef pCol As Object = Nothing, Optional ByRef pTaxableAR As Object = Nothing, Optional ByRef pActiveAR As Object = Nothing,
                                    Optional ByRef pReserved As Object = Nothing, Optional ByVal pActive As Integer = 0, Optional ByRef pOutReason As String = "") As Boolean
        Dim ActiveStr As String = If(pActive = QBCommonCL.ENActiveStatus.asActiveOnly, "T", If(pActive = QBCommonCL.ENActiveStatus.asInactiveOnly, "F", ""))
        Return SalesTaxCodeQuerySub(pName, pListID, pAR, pCol, pTaxableAR, pActiveAR, ActiveStr, "", pOutReason)
    End Function

    ''' <summary>Row 0 of SalesTaxCodesRateDblAR marks the taxable codes (1) of SalesTaxCodeCollection.</summary>
    Public Sub DoTaxCodeBuilds()
        Dim i As Integer = 0
        If SalesTaxCodeCollection Is Nothing Then Exit Sub
        On Error Resume Next
        For Each TC As Object In SalesTaxCodeCollection
            If i > UBound(SalesTaxCodesRateDblAR, 2) Then Exit For
            SalesTaxCodesRateDblAR(0, i) = If(CBool(TC.IsTaxable.GetValue), 1, 0)
            i += 1
        Next
    End Sub
End Module
