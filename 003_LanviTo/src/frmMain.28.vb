' Builds the item lists that the form's drop-downs and lookups use, from item collections already
' loaded from QuickBooks through QBFC. GetItems walks ItemCollection and gives each named item one
' slot, at a shared index, across a set of parallel ItemX arrays (name, full name, list ID, type,
' tax code, vendor, descriptions, price, cost, edit sequence, custom fields). It also refills the
' subtotal combo box and the tax-name arrays from their own collections. Those collections and
' arrays are form-level state, so they must be loaded before the call. It returns True when done
' or when DoingQBOE is set, and False on the bypass path. Errors jump to one handler that reports
' them.
Imports DevDefined.OAuth
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.ControlChars
Imports System.Data.OleDb
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography.X509Certificates
Imports System.Web
Imports System.Windows.Forms
Imports Interop.Scripting
Imports Interop.QBFC16
Imports System.Management
Imports Interop.ADODB
Imports Newtonsoft.Json
Imports OAuthAppLib
Imports BRIRORO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public Function GetItems() As Boolean
        On Error GoTo ERR_GUIINTRFC
        Dim ipos As Integer
        Dim TaxName As String
        Dim TaxRate As String
        Dim Pos As Integer
        Dim vnum As Object
        Dim Price As String
        Dim SpareI As Integer
        Dim CodeItem As Object
        Dim ItemChkd As Integer
        ' Under DoingQBOE the function returns True before any array or combo is touched, so
        ' earlier contents stay.
        CommonM.fnDebug("Get Items Entered ", 5, False, True, True, False)
        If DoingQBOE Then Return True
        ' Resetting ItemXndx makes the fill start at slot 0. The tax-name array is cut to one
        ' empty element so an early exit or error leaves no stale names.
        ItemXndx = 0
        ReDim ItemsTaxNamesAllAR(0)
        CommonM.WhereAT = "Get Items CC ISTC"

        ' I have been doing both the items and the taxes here.  however once a user selects the 
        'input data and review page if they want the tax items and the general from the review page
        'I found it expensive to do them on input page because they are not being used.  Thus the
        'reviews or output pages do he taxes.  Thus need to nope out of the tax code if appropriate when
        'doing outputs and vise verse.

        CommonM.fnDebug("Get Items doing items collection " & FormSettingsBase.chkBypassItemQuery.CheckState & " " & chkBypassItemQueryLogical, 5, False, True, True, False)

        cboItemSubtotal.Items.Clear()
        ' An empty entry at index 0 comes before the subtotal names. If ItemSubTotalCollection is
        ' Nothing, the combo holds only that blank.
        cboItemSubtotal.Items.Add("")
        If Not ItemSubTotalCollection Is Nothing Then
            For Each ItemSubTotalRet In ItemSubTotalCollection
                cboItemSubtotal.Items.Add(ItemSubTotalRet.Name.GetValue)
            Next
        End If

        ' On the bypass path only the tax names are rebuilt, and the function returns False, so
        ' the ItemX arrays keep what an earlier call left. SalesTaxItemsAR is not resized here, so
        ' it must already hold the sales-tax count. ReDim(count) gives one spare slot: 3 tax items
        ' plus 2 groups makes indices 0 to 5, fills 0 to 4 and leaves 5 empty.
        If chkBypassItemQueryLogical Then  'tax items are not oredered and dont need description wise, very interesting.
            ipos = ItemSalesTaxCollection.Count + ItemSalesTaxGroupCollection.Count
            ReDim ItemsTaxNamesAllAR(ipos)
            ipos = 0
            For Each ItemSalesTaxRet In ItemSalesTaxCollection
                ItemsTaxNamesAllAR(ipos) = ItemSalesTaxRet.Name.GetValue
                SalesTaxItemsAR(ipos) = ItemSalesTaxRet.Name.GetValue
                ipos = ipos + 1
            Next
            For Each ItemSalesTaxGroupRet In ItemSalesTaxGroupCollection
                ItemsTaxNamesAllAR(ipos) = ItemSalesTaxGroupRet.Name.GetValue
                ipos = ipos + 1
            Next
            Return False
        End If


        ItemChkd = ItemCollection.Count
        ' Called with the item count before any ItemX slot is written. The loop below writes at
        ' most one slot per item.
        CheckItemXBounds(False, 2000, 1000, ItemChkd)
        ipos = 0
        SpareI = 0
        lblMsg.Text = "Populating Item Drop Downs. Once you have selected your items you can bypass this query from the Settings Base (Performance) screen"
        lblMsg.Refresh()
        CommonM.fnDebug(lblMsg.Text, 5, False, True, True, False)
        For Each ORItemRet In ItemCollection
            ipos = ipos + 1
            SpareI = SpareI + 1
            ' ipos counts up to 100 and resets, while SpareI keeps the running total. With 250
            ' items the label updates at 100 and 200.
            If ipos >= 100 Then
                ipos = 0
                lblMsg.Text = "Populating Item Drop Downs " & SpareI & " out of " & ItemChkd & "  Once you have selected your items you can bypass this query from the Settings Base (Performance) screen"
                lblMsg.Refresh()
            End If
            Item = ""
            ' A type whose sub-object or name is missing leaves Item blank instead of jumping to
            ' the handler.
            On Error Resume Next
            If ORItemRet.ortype = ENORItemRet.orirItemInventoryRet Then
                Item = ORItemRet.ItemInventoryRet.Name.GetValue
            ElseIf ORItemRet.ortype = ENORItemRet.orirItemInventoryAssemblyRet Then
                Item = ORItemRet.ItemInventoryAssemblyRet.Name.GetValue
            ElseIf ORItemRet.ortype = ENORItemRet.orirItemNonInventoryRet Then
                Item = ORItemRet.ItemNonInventoryRet.Name.GetValue
            ElseIf ORItemRet.ortype = ENORItemRet.orirItemServiceRet Then
                Item = ORItemRet.ItemServiceRet.Name.GetValue
            ElseIf ORItemRet.ortype = ENORItemRet.orirItemOtherChargeRet Then
                Item = ORItemRet.ItemOtherChargeRet.Name.GetValue
            ElseIf ORItemRet.ortype = ENORItemRet.orirItemPaymentRet Then
                Item = ORItemRet.ItemPaymentRet.Name.GetValue
            End If
            On Error GoTo ERR_GUIINTRFC

            If Not ORItemRet.ItemPaymentRet Is Nothing Then
                QBGetVal(ORItemRet.ItemPaymentRet.Name, TaxName, False, False, False)
            End If
            On Error GoTo ERR_GUIINTRFC


            CommonM.WhereAT = "Get Items CC ISTC 11111"
            If ORItemRet.ortype = ENORItemRet.orirItemSalesTaxRet Then
                TaxName = ORItemRet.ItemSalesTaxRet.Name.GetValue
                QBGetVal(ORItemRet.ItemSalesTaxRet.TaxRate, TaxRate, False, False, False)
            ElseIf ORItemRet.ortype = ENORItemRet.orirItemSalesTaxGroupRet Then
                TaxName = ORItemRet.ItemSalesTaxGroupRet.Name.GetValue
            ElseIf ORItemRet.ortype = ENORItemRet.orirItemOtherChargeRet Then  '2
                CommonM.WhereAT = "Get Items CC ISTC 3333"
                TaxName = ORItemRet.ItemOtherChargeRet.Name.GetValue
            ElseIf ORItemRet.ortype = ENORItemRet.orirItemDiscountRet Then   '7
                CommonM.WhereAT = "Get Items CC ISTC 44444"
                ItemDiscountRet = ORItemRet.ItemDiscountRet
                ItemObj = ORItemRet.ItemDiscountRet
                ItemFN = ItemDiscountRet.FullName.GetValue
                Item = ItemDiscountRet.Name.GetValue
            ElseIf ORItemRet.ortype = ENORItemRet.orirItemSubtotalRet Then   '6
                ItemSubTotalRet = ORItemRet.ItemSubtotalRet
                ItemObj = ORItemRet.ItemSubtotalRet
                Item = ItemSubTotalRet.Name.GetValue
            End If
            ' Every per-item field is cleared, and ItemObj set to Nothing, before the Select, so
            ' values from the block above or the previous item do not carry into this one. TaxName
            ' is left holding the type code.
            CommonM.WhereAT = "Get Items CC ISTC 55555"
            TaxName = ORItemRet.ortype
            Item = ""
            ItemFN = ""
            Desc = ""
            CodeItem = ""
            vnum = ORItemRet.ortype
            ItemObj = Nothing
            CommonM.WhereAT = "Get Items CC ISTC 6666666"
            ' Each branch stores the typed return in its shared variable and in the late-bound
            ' ItemObj, so the code after the Select reads common members without knowing the type.
            ' Types with no Case, such as subtotal items, leave Item blank and get no ItemX slot.
            ' Subtotals reach the user only through the combo filled above.
            Select Case vnum
                Case ENORItemRet.orirItemServiceRet  '0--
                    CommonM.WhereAT = "Get Items CC ISTC 777777"
                    ItemServiceRet = ORItemRet.ItemServiceRet
                    ItemObj = ORItemRet.ItemServiceRet
                    Item = ItemServiceRet.Name.GetValue
                    ItemFN = ItemServiceRet.FullName.GetValue
                    If ItemFN = "" Then Item = Item
                    ' Services come in two forms: the sales-and-purchase form supplies SalesDesc
                    ' into Desc, and the sales-or-purchase form puts its single Desc into
                    ' CodeItem.
                    If Not ItemServiceRet.ORSalesPurchase.SalesAndPurchase Is Nothing Then
                        QBGetVal(ItemServiceRet.ORSalesPurchase.SalesAndPurchase.SalesDesc, Desc, False, False, False)
                    Else
                        QBGetVal(ItemServiceRet.ORSalesPurchase.SalesOrPurchase.Desc, CodeItem, False, False, False)
                    End If

                Case ENORItemRet.orirItemInventoryRet  '3--
                    CommonM.WhereAT = "Get Items CC ISTC 888888"
                    ItemInventoryRet = ORItemRet.ItemInventoryRet
                    ItemObj = ORItemRet.ItemInventoryRet
                    Item = ItemInventoryRet.Name.GetValue
                    ItemFN = ItemInventoryRet.FullName.GetValue
                    ' Inventory items carry their descriptions directly: the sales one goes into
                    ' Desc and the purchase one into CodeItem.
                    QBGetVal(ItemInventoryRet.SalesDesc, Desc, False, False, False)
                    QBGetVal(ItemInventoryRet.PurchaseDesc, CodeItem, False, False, False)

                Case ENORItemRet.orirItemInventoryAssemblyRet    '4
                    CommonM.WhereAT = "Get Items CC ISTC 999999999"
                    ItemInventoryAssemblyRet = ORItemRet.ItemInventoryAssemblyRet
                    ItemObj = ORItemRet.ItemInventoryAssemblyRet
                    Item = ItemInventoryAssemblyRet.Name.GetValue
                    ItemFN = ItemInventoryAssemblyRet.FullName.GetValue
                    QBGetVal(ItemInventoryAssemblyRet.SalesDesc, Desc, False, False, False)
                    QBGetVal(ItemInventoryAssemblyRet.PurchaseDesc, CodeItem, False, False, False)



                Case ENORItemRet.orirItemOtherChargeRet   '2
                    CommonM.WhereAT = "Get Items CC ISTC AAAAAAAAAA"
                    ItemOtherChargeRet = ORItemRet.ItemOtherChargeRet
                    ItemObj = ORItemRet.ItemOtherChargeRet
                    Item = ItemOtherChargeRet.Name.GetValue
                    ItemFN = ItemOtherChargeRet.FullName.GetValue
                    Desc = ""
                    CodeItem = ""

                    ' Here the test is inverted compared with services: the single-description
                    ' form fills Desc, and the two-sided form fills both Desc and CodeItem.
                    If ItemOtherChargeRet.ORSalesPurchase.SalesAndPurchase Is Nothing Then
                        QBGetVal(ItemOtherChargeRet.ORSalesPurchase.SalesOrPurchase.Desc, Desc, False, False, False)
                    Else
                        QBGetVal(ItemOtherChargeRet.ORSalesPurchase.SalesAndPurchase.SalesDesc, Desc, False, False, False)
                        QBGetVal(ItemOtherChargeRet.ORSalesPurchase.SalesAndPurchase.PurchaseDesc, CodeItem, False, False, False)
                    End If

                Case ENORItemRet.orirItemNonInventoryRet    '1
                    CommonM.WhereAT = "Get Items CC ISTC BBBBBBBBB"
                    ItemNonInventoryRet = ORItemRet.ItemNonInventoryRet
                    ItemObj = ORItemRet.ItemNonInventoryRet
                    Item = ItemNonInventoryRet.Name.GetValue
                    ItemFN = ItemNonInventoryRet.FullName.GetValue
                    If Not ItemNonInventoryRet.ORSalesPurchase.SalesAndPurchase Is Nothing Then
                        QBGetVal(ItemNonInventoryRet.ORSalesPurchase.SalesAndPurchase.SalesDesc, Desc, False, False, False)
                    Else
                        QBGetVal(ItemNonInventoryRet.ORSalesPurchase.SalesOrPurchase.Desc, CodeItem, False, False, False)
                    End If

                Case ENORItemRet.orirItemSalesTaxRet         '9
                    CommonM.WhereAT = "Get Items CC ISTC CCCCCCCCC"
                    ItemSalesTaxRet = ORItemRet.ItemSalesTaxRet
                    ItemObj = ORItemRet.ItemSalesTaxRet
                    Item = ItemSalesTaxRet.Name.GetValue
                    ' Sales-tax items are stored with Name as the full name as well, as are tax
                    ' groups below.
                    ItemFN = ItemSalesTaxRet.Name.GetValue
                    QBGetVal(ItemSalesTaxRet.ItemDesc, Desc, False, False, False)

                Case ENORItemRet.orirItemSalesTaxGroupRet             '10
                    CommonM.WhereAT = "Get Items CC ISTC CCCCCCCCC"
                    ItemSalesTaxGroupRet = ORItemRet.ItemSalesTaxGroupRet
                    ItemObj = ORItemRet.ItemSalesTaxGroupRet
                    Item = ItemSalesTaxGroupRet.Name.GetValue
                    ItemFN = ItemSalesTaxGroupRet.Name.GetValue
                    QBGetVal(ItemSalesTaxGroupRet.ItemDesc, Desc, False, False, False)

                Case ENORItemRet.orirItemGroupRet    '11
                    CommonM.WhereAT = "Get Items CC ISTC DDDDDDDDDD"
                    ItemGroupRet = ORItemRet.ItemGroupRet
                    ItemObj = ORItemRet.ItemGroupRet
                    Item = ItemGroupRet.Name.GetValue
                    ItemFN = Item
                    QBGetVal(ItemGroupRet.ItemDesc, Desc, False, False, False)

                Case ENORItemRet.orirItemDiscountRet                  '7
                    CommonM.WhereAT = "Get Items CC ISTC EEEEEEEEEE"
                    ItemDiscountRet = ORItemRet.ItemDiscountRet
                    ItemObj = ORItemRet.ItemDiscountRet
                    ' The name is read through the late-bound ItemObj, and the full name and
                    ' description through QBGetVal.
                    Item = ItemObj.Name.getValue
                    QBGetVal(ItemDiscountRet.FullName, ItemFN, False, False, False)
                    QBGetVal(ItemDiscountRet.ItemDesc, Desc, False, False, False)

                Case ENORItemRet.orirItemPaymentRet   '8
                    CommonM.WhereAT = "Get Items CC ISTC fffpfpfp"
                    ItemPaymentRet = ORItemRet.ItemPaymentRet
                    ItemObj = ORItemRet.ItemPaymentRet
                    Item = ItemPaymentRet.Name.GetValue
                    ItemFN = Item
                    QBGetVal(ItemPaymentRet.ItemDesc, Desc, False, False, False)

            End Select
            CommonM.WhereAT = "Get Items CC ISTC end select"
            ' Only items whose name was found get a slot, and ItemXndx advances only inside this
            ' block, so slots stay contiguous.
            If Len(Item) > 0 Then
                If Item = "Payment" Then
                    Pos = Pos
                End If

                ' The descriptions gathered in the Select are dropped here and read again below
                ' through ItemObj, the same way for every type.
                Desc = ""
                Price = ""
                CostStr = ""
                DescPurchase = ""
                ' Because ItemObj is late-bound, a member the type lacks raises an error that is
                ' skipped, which leaves the field empty for the next fallback. The order is: the
                ' two-sided sales/purchase block, then the single block, then direct fields.
                On Error Resume Next
                If Not ItemObj.ORSalesPurchase.SalesAndPurchase Is Nothing Then
                    If Len(Desc) = 0 Then Desc = ItemObj.ORSalesPurchase.SalesAndPurchase.SalesDesc.getValue
                    If Len(DescPurchase) = 0 Then DescPurchase = ItemObj.ORSalesPurchase.SalesAndPurchase.PurchaseDesc.getValue
                    If Len(Price) = 0 Then Price = ItemObj.ORSalesPurchase.SalesAndPurchase.SalesPrice.getValue
                    If CostStr = "" Then CostStr = ItemObj.ORSalesPurchase.SalesAndPurchase.PurchaseCost.GetAsString
                Else
                    If Not ItemObj.ORSalesPurchase.SalesOrPurchase Is Nothing Then
                        If Len(Desc) = 0 Then Desc = ItemObj.ORSalesPurchase.SalesOrPurchase.Desc.getValue
                        ' In the single-block form, price and cost come from the same
                        ' ORPrice.Price: the value for Price and its string form for CostStr.
                        If Len(Price) = 0 Then Price = ItemObj.ORSalesPurchase.SalesOrPurchase.ORPrice.Price.getValue
                        If CostStr = "" Then CostStr = ItemObj.ORSalesPurchase.SalesOrPurchase.ORPrice.Price.GetAsString
                        If Len(DescPurchase) = 0 Then DescPurchase = ItemObj.ORSalesPurchase.SalesOrPurchase.Desc.getValue
                    End If
                End If
                ' Each fallback fills only a value that is still empty. ItemDesc covers the tax,
                ' group, discount and payment types, which have no SalesDesc.
                If Len(Desc) = 0 Then Desc = ItemObj.SalesDesc.getValue
                If Len(Desc) = 0 Then Desc = ItemObj.SalesDesc.getValue
                If Len(Desc) = 0 Then Desc = ItemObj.ItemDesc.getValue
                If Len(DescPurchase) = 0 Then DescPurchase = ItemObj.PurchaseDesc.getValue
                If Len(Price) = 0 Then Price = ItemObj.SalesPrice.getValue
                If CostStr = "" Then CostStr = ItemObj.PurchaseCost.GetAsString
                On Error GoTo ERR_GUIINTRFC
                ' Every ItemX array is written at the same index, so each must be at least as long
                ' as the number of named items.
                ItemXNameAR(ItemXndx) = Item
                ItemXFNAR(ItemXndx) = ItemFN
                ItemXListIDAR(ItemXndx) = ItemObj.ListID.getValue
                ItemXITypeAR(ItemXndx) = ORItemRet.ortype
                If ORItemRet.ortype = ENORItemRet.orirItemGroupRet Or ItemXITypeAR(ItemXndx) = ENORItemRet.orirItemGroupRet Then
                    Pos = Pos
                End If
                ItemXTypeCodeAR(ItemXndx) = ORItemRet.ortype
                ItemXTypeStrAR(ItemXndx) = GetItemTypeStringFromOrir(ItemXITypeAR(ItemXndx), ItemXTypeStrAR(ItemXndx))
                On Error Resume Next
                ' A type without SalesTaxCodeRef makes this call fail, and the failure is skipped.
                QBGetValFN(ItemObj.SalesTaxCodeRef, ItemXTaxCodeAR(ItemXndx), False, False)
                On Error GoTo ERR_GUIINTRFC
                ItemXConfirmedAR(ItemXndx) = True
                TaxName = ""
                ' TaxName is reused to hold the preferred vendor name. The item's own
                ' PrefVendorRef is tried first, then the one inside the sales-and-purchase block,
                ' and a failure at either step is skipped.
                On Error Resume Next


                If Not ItemObj.PrefVendorRef Is Nothing Then QBGetValFN(ItemObj.PrefVendorRef, TaxName, False, False)

                If TaxName = "" Then

                    QBGetValFN(ItemObj.ORSalesPurchase.SalesAndPurchase.PrefVendorRef, TaxName, False, False)
                End If
                On Error GoTo ERR_GUIINTRFC

                ItemXPrefVendorAR(ItemXndx) = TaxName
                ItemXDescAR(ItemXndx) = Trim(Desc)
                ItemXDescPurchAR(ItemXndx) = Trim(DescPurchase)
                ItemXPriceAR(ItemXndx) = Price
                If Item = "00ATEST1" Or Item = "00ATEST2" Then
                    Pos = Pos
                End If
                ItemXCostAR(ItemXndx) = CostStr
                ItemXEditSequenceAR(ItemXndx) = ItemObj.EditSequence.getValue
                On Error Resume Next

                ' The flag is set only when the two-sided block exists. It is never set False
                ' here, so in other cases the slot keeps whatever it held before.
                If Not ItemObj.ORSalesPurchase.SalesAndPurchase Is Nothing Then
                    ItemXSalesAndPurchaseAR(ItemXndx) = True
                End If
                On Error GoTo ERR_GUIINTRFC

                CommonM.WhereAT = "Get Items CC ISTC XXXXXXXXXX"
                ' Custom fields go into 2-D arrays with the field index first and the item slot
                ' second. An item in slot 4 with two fields fills (0,4) and (1,4).
                If Not ItemObj.DataExtRetList Is Nothing Then
                    Pos = ItemObj.DataExtRetList.count
                    For L1 As Int16 = 0 To ItemObj.DataExtRetList.count - 1
                        DataExtRet = ItemObj.DataExtRetList.GetAt(L1)
                        DataExtName = DataExtRet.DataExtName.GetValue
                        DataExtValue = DataExtRet.DataExtValue.GetValue
                        ItemXCustomFldNamesAR(L1, ItemXndx) = DataExtName
                        ItemXCustomFldValuesAR(L1, ItemXndx) = DataExtValue
                    Next
                End If
                ItemXndx = ItemXndx + 1 'add one to it.
            End If
        Next
        lblMsg.Text = "Populating Item Drop Downs Complete"
        lblMsg.Refresh()
        CommonM.fnDebug(lblMsg.Text, 5, False, True, True, False)
        CommonM.WhereAT = "Get Items CC ISTC done"

        ' After the full pass, sales-tax item names come first and group names follow. With 3 and
        ' 2 they take indices 0 to 2 and 3 to 4. Unlike the bypass path, SalesTaxItemsAR is
        ' resized to the sales-tax count here.
        ipos = ItemSalesTaxCollection.Count + ItemSalesTaxGroupCollection.Count
        ReDim ItemsTaxNamesAllAR(ipos)
        ipos = 0
        ReDim SalesTaxItemsAR(ItemSalesTaxCollection.Count)
        For Each ItemSalesTaxRet In ItemSalesTaxCollection
            ItemsTaxNamesAllAR(ipos) = ItemSalesTaxRet.Name.GetValue
            SalesTaxItemsAR(ipos) = ItemSalesTaxRet.Name.GetValue
            ipos = ipos + 1
        Next
        For Each ItemSalesTaxGroupRet In ItemSalesTaxGroupCollection
            ItemsTaxNamesAllAR(ipos) = ItemSalesTaxGroupRet.Name.GetValue
            ipos = ipos + 1
        Next
        CommonM.fnDebug("Get Items doing items collection Completed ", 5, False, True, True, False)

        Return True
' The handler puts the error number and description into Msg. When MyTesting is set, Stop halts
' and Resume retries the failing statement. Otherwise the message is shown with a Yes/No choice,
' and if control comes back the function ends with the Boolean default, False.
ERR_GUIINTRFC:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Items err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        Msg = "Error occurred trying to get items" & vbCrLf & Msg
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

End Class
