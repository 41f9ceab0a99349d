' Converts between item-type text and ItemTypeEnum values in both directions, and passes an Intuit
' Item through while reporting its type. Each function records its progress in WhereAt and shares
' one error path: on failure it builds Msg from Ern, Erd and WhereAt, returns that text through
' pOutReason and hands it to DoErrorsNoReturn. When MyTesting is set, the error path stops in the
' debugger and retries the failing line instead.
Imports BRIRORO.QBAPIV3Cl
Imports BRIRORO.CommonStubNew
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Partial Public Class QBCommonCL

    Public Function GetItemOrirFromString(ByRef pString As Object, Optional ByRef pOutReason As String = "") As ItemTypeEnum
        WhereAt = "GIORIR starting"
        On Error GoTo L1
        Dim lStr As String
        GetItemOrirFromString = -2
        Dim lRet As ItemTypeEnum = -3
        ' Matching is case-insensitive, both through UCase and vbTextCompare. The order of tests
        ' matters because some keys contain others: "ITEMINVENTORYASSEMBLY" must be tested before
        ' "ITEMINVENTORY", and the sales-tax-group keys before "ItemSalesTAX". For example,
        ' "ItemInventoryAssemblyRet" yields InventoryAssembly rather than Inventory.
        lStr = UCase(pString)
        If InStr(lStr, "ITEMINVENTORYASSEMBLY", vbTextCompare) <> 0 Then
            lRet = ItemTypeEnum.InventoryAssembly
        ElseIf InStr(lStr, "ITEMDISCOUNT", vbTextCompare) <> 0 Then
            lRet = ItemTypeEnum.Discount
        ElseIf InStr(lStr, "ITEMGROUP", vbTextCompare) <> 0 Then
            lRet = ItemTypeEnum.Group
        ElseIf InStr(lStr, "ITEMINVENTORY", vbTextCompare) <> 0 Then
            lRet = ItemTypeEnum.Inventory
        ElseIf InStr(lStr, "ITEMOTHERCHARGE", vbTextCompare) <> 0 Then
            lRet = ItemTypeEnum.OtherCharge
        ElseIf InStr(lStr, "ITEMNONINVENTORY", vbTextCompare) <> 0 Then
            lRet = ItemTypeEnum.NonInventory
        ElseIf InStr(lStr, "ITEMPAYMENT", vbTextCompare) <> 0 Then
            lRet = ItemTypeEnum.Payment
        ElseIf InStr(lStr, "ItemSalesTAXGROUP", vbTextCompare) <> 0 OrElse InStr(lStr, "ITEMSALESGROUPTAX", vbTextCompare) <> 0 Then
            lRet = ItemTypeEnum.SalesTaxGroup
        ElseIf InStr(lStr, "ItemSalesTAX", vbTextCompare) <> 0 Then
            lRet = ItemTypeEnum.SalesTaxItem
        ElseIf InStr(lStr, "ItemService", vbTextCompare) <> 0 Then
            lRet = ItemTypeEnum.Service
        ElseIf InStr(lStr, "ITEMSUBTOTAL", vbTextCompare) <> 0 Then
            lRet = ItemTypeEnum.Subtotal
        ElseIf InStr(lStr, "ITEMFIXEDASSET", vbTextCompare) <> 0 Then
            lRet = ItemTypeEnum.FixedAsset
        Else
            pOutReason = "GIOFS, Not Found " & pString
        End If
        WhereAt = "GIORIR Ending"
L0:
        Return lRet
L1:
        ' After reporting, Resume L0 returns whatever lRet held when the error occurred.
        Ern = Err.Number : Erd = Err.Description
        Msg = "Get Item Orir From String Err=" & Ern & " " & Erd & " " & WhereAt
        If MyTesting Then
            Stop : Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume L0
    End Function

    Public Function GetItemTypeStringFromOrir(ByRef pTT As ItemTypeEnum, Optional ByRef pOutTypeCode As Object = Nothing, Optional ByRef pOutReason As String = "") As String
        On Error GoTo L0
        WhereAt = "GITTSFO starting"
        ' For text or enum values that match no case, both the result and pOutTypeCode stay empty.
        pOutTypeCode = ""
        Dim ret As String = ""

        Select Case pTT
            Case ItemTypeEnum.Inventory
                ret = "ItemInventory"
                ' Mid(ret, 5, 1) takes the first letter after "Item", giving "I" for inventory,
                ' "N", "S", "P", "G", "O", "D" and "F" for the other single-letter types.
                ' Assembly, subtotal and sales-tax types get explicit codes, so subtotal is "T"
                ' rather than the "S" already used by service.
                pOutTypeCode = Mid(ret, 5, 1)
            Case ItemTypeEnum.InventoryAssembly
                ret = "ItemInventoryAssembly"
                pOutTypeCode = "A"
            Case ItemTypeEnum.NonInventory
                ret = "ItemNonInventory"
                pOutTypeCode = Mid(ret, 5, 1)
            Case ItemTypeEnum.Service
                ret = "ItemService"
                pOutTypeCode = Mid(ret, 5, 1)
            Case ItemTypeEnum.Subtotal
                ret = "ItemSubtotal"
                pOutTypeCode = "T"
            Case ItemTypeEnum.SalesTaxItem
                ret = "ItemSalesTax"
                pOutTypeCode = "X"
            Case ItemTypeEnum.SalesTaxGroup
                ret = "ItemSalesGroupTax"
                pOutTypeCode = "XG"
            Case ItemTypeEnum.Payment
                ret = "ItemPayment"
                pOutTypeCode = Mid(ret, 5, 1)
            Case ItemTypeEnum.Group
                ret = "ItemGroup"
                pOutTypeCode = Mid(ret, 5, 1)
            Case ItemTypeEnum.OtherCharge
                ret = "ItemOtherCharge"
                pOutTypeCode = Mid(ret, 5, 1)
            Case ItemTypeEnum.Discount
                ret = "ItemDiscount"
                pOutTypeCode = Mid(ret, 5, 1)
            Case ItemTypeEnum.FixedAsset
                ret = "ItemFixedAsset"
                pOutTypeCode = Mid(ret, 5, 1)
        End Select

        Return ret
L0:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Get Item Type String From Orir Err=" & Ern & " " & Erd & " " & WhereAt
        If MyTesting Then
            Stop : Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
    End Function
    Public Function GetItemRetObjFromOrItem(ByRef pOrObj As Intuit.Ipp.Data.Item, Optional ByRef pOutOrir As ItemTypeEnum = 0, Optional ByRef pOutReason As String = "") As Intuit.Ipp.Data.Item
        On Error GoTo L0
        WhereAt = "GITTSFO starting"
        ' A Nothing argument makes the Type access raise an error, which sends control to the
        ' shared error path.
        Dim lP1 = pOrObj.Type
        ' The item's Type value is assigned straight into the enum output, with no string mapping.
        pOutOrir = pOrObj.Type
        ' The function returns the object it was given; its only other effect is setting pOutOrir.
        Dim ret As Intuit.Ipp.Data.Item = pOrObj
        If MyTesting Then If (ret Is Nothing) Then Stop

        Return ret
L0:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Get Item Type String From Orir Err=" & Ern & " " & Erd & " " & WhereAt
        If MyTesting Then
            Stop : Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
    End Function
End Class
