' Maps an Intuit IPP item (Intuit.Ipp.Data.Item) into the class-wide parallel ItemX arrays, one
' slot per item. GetItemRetFromOrType1 reads the item's fields through the QBGetVal helpers and
' branches on its ItemTypeEnum to decide which fields apply. It then writes the slot at the shared
' ItemXndx, moving ItemXndx forward only when adding. AddItemToARandCollection fills a slot from a
' colon-separated full name and an item object, hands off to AddItemToAR, and then resolves the
' stored type code and type string. Both functions share state through class-level fields such as
' WhereAt, Msg, Ern and Erd, and report problems through pOutReason and the error-dialog helpers.
Option Compare Text

Imports Microsoft.VisualBasic.Strings
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports Microsoft.VisualBasic.FileIO
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.DataService
Partial Public Class QBAPIV3Cl
#Region "Items"




    ''' <summary>
    ''' Returns the item for every type it handles. It returns Nothing for Discount, for types not
    ''' listed, and after a handled error. When pAddItemX or pUpdateItemX is set, it copies the
    ''' item's fields into the ItemX arrays at ItemXndx. With neither flag set, only the tax code,
    ''' the type and the sales-and-purchase flag are written at ItemXndx.
    ''' </summary>
    Public Function GetItemRetFromOrType1(ByRef pOrItemRet As Intuit.Ipp.Data.Item, Optional ByRef pAddItemX As Boolean = False, Optional ByRef pUpdateItemX As Boolean = False, Optional ByRef pItemNdx As Integer = 0, Optional ByRef pOutReason As String = "") As Intuit.Ipp.Data.Item

        Dim ItemXTypeStr As String
        Dim s As String
        Dim ItemIDStr As String
        Dim ItemSyncToken As String
        Dim ItemDescStr As String
        Dim ItemXPrefVendorStr As String
        Dim ItemDescPurchaseStr As String

        Dim nm As String
        Dim FNm As String
        Dim iAR() As String
        Dim oRet As Intuit.Ipp.Data.Item
        Dim sTypeStr As String
        pOutReason = ""
        Dim r As Integer = 0
        Dim s1 As String
        Dim Typ As Intuit.Ipp.Data.ItemTypeEnum
        Dim ItemXNameStr As String = ""
        Dim ItemXFNStr As String = ""
        Dim ItemXSalesAccountStr As String = ""
        Dim ItemXPurchAccountStr As String = ""
        Dim ItemXAssetAccountStr As String = ""

        ItemIDStr = ""
        ItemXPrefVendorStr = ""
        iAR = Nothing
        sTypeStr = ""

        nm = ""
        FNm = ""
        ItemDescStr = ""
        oRet = Nothing


        ItemXTypeStr = ""
        nm = ""

        Dim e As Integer

        ' Any runtime error jumps to gInf_Error. Sections below that switch to Resume Next restore
        ' this handler before continuing.
        On Error GoTo gInf_Error
        If pItemNdx > -1 Then
        End If

        If pAddItemX Then
            e = ItemXndx
        End If
        Typ = pOrItemRet.Type
        s = pOrItemRet.Type.ToString
        Dim ip As Intuit.Ipp.Data.Item
        Dim ItemVendorStr As String = ""
        Dim ItemNameStr As String = ""
        Dim ItemFNmStr As String = ""

        ip = Nothing
        ItemDescStr = ""
        ItemDescPurchaseStr = ""
        ' These fields are read up front for every type, and the type branches reread some of
        ' them. ip is set to the incoming item here, so the first four types reach
        ' Continue_GetItemRetFromOrType1 with ip already set.
        QBGetVal(pOrItemRet.PrefVendorRef, ItemVendorStr, False, False, False)
        ip = pOrItemRet
        QBGetVal(pOrItemRet.PrefVendorRef, ItemVendorStr, False, False, False)
        ip = pOrItemRet
        QBGetVal(ip.Name, ItemNameStr, False, False, False)

        ItemXNameStr = ItemNameStr

        QBGetVal(ip.FullyQualifiedName, ItemFNmStr, False, False, False)

        ItemXFNStr = ItemFNmStr
        ' PriceStr and CostStr are class-level fields, not locals. They are cleared and read again
        ' in the common section before being stored.
        QBGetVal(ip.UnitPrice, PriceStr, False, False, False)
        QBGetVal(ip.PurchaseCost, CostStr, False, False, False)
        QBGetVal(ip.Description, ItemDescStr, False, False, False)
        QBGetVal(ip.PurchaseDesc, ItemDescPurchaseStr, False, False, False)

        QBGetValRN(ip.IncomeAccountRef, ItemXSalesAccountStr, False, False)
        QBGetValRN(ip.ExpenseAccountRef, ItemXPurchAccountStr, False, False)
        QBGetValRN(ip.AssetAccountRef, ItemXAssetAccountStr, False, False)
        ItemIDStr = ip.Id
        ItemSyncToken = ip.SyncToken


        s1 = ""
        ' Comparing the enum to Nothing compares it to its zero default. An item whose Type has
        ' that zero value therefore enters this branch and is handled below in the assembly case.
        If Typ = Intuit.Ipp.Data.ItemTypeEnum.Inventory _
            Or Typ = Intuit.Ipp.Data.ItemTypeEnum.NonInventory _
            Or Typ = Intuit.Ipp.Data.ItemTypeEnum.Service _
            Or Typ = Nothing Then

            WhereAt = "GIRFOT,  typ=" & CInt(Typ)

            ' Each handled type stores the item in its own shared field (ItemServiceRet,
            ' ItemInventoryRet and so on), replacing what the previous call left there. It then
            ' jumps past the Else branch to the common slot-filling code.
            If Typ = Intuit.Ipp.Data.ItemTypeEnum.Service Then
                ItemServiceRet = pOrItemRet
                QBGetVal(ItemServiceRet.Name, ItemNameStr, False, False, False)

                QBGetVal(ItemServiceRet.FullyQualifiedName, ItemFNmStr, False, False, False)

                QBGetVal(ItemServiceRet.Id, ItemIDStr, False, False, False)

                s = s
                GoTo Continue_GetItemRetFromOrType1
            End If

            ' ItemVendorStr is cleared and read again through QBGetValFN. That value is what ends
            ' up in ItemXPrefVendorAR for inventory items.
            If Typ = Intuit.Ipp.Data.ItemTypeEnum.Inventory Then

                ItemInventoryRet = pOrItemRet
                QBGetVal(ItemInventoryRet.Name, ItemNameStr, False, False, False)

                FNm = nm
                ItemVendorStr = ""
                QBGetVal(ItemInventoryRet.FullyQualifiedName, ItemFNmStr, False, False, False)
                QBGetValFN(ItemInventoryRet.PrefVendorRef, ItemVendorStr, False, False)
                QBGetVal(ItemInventoryRet, ItemXPrefVendorStr, False, False, False)
                QBGetVal(ItemInventoryRet.Id, ItemIDStr, False, False, False)
                s = s



                GoTo Continue_GetItemRetFromOrType1
            End If

            ' The zero-value type gets the same treatment as Inventory, but the item is kept in
            ' ItemInventoryAssemblyRet.
            If Typ = Nothing Then
                ItemInventoryAssemblyRet = pOrItemRet
                QBGetVal(ItemInventoryAssemblyRet.Name, ItemNameStr, False, False, False)

                QBGetVal(ItemInventoryAssemblyRet.FullyQualifiedName, ItemFNmStr, False, False, False)
                ItemVendorStr = ""
                QBGetValFN(ItemInventoryAssemblyRet.PrefVendorRef, ItemVendorStr, False, False)
                QBGetVal(ItemInventoryAssemblyRet, ItemXPrefVendorStr, False, False, False)
                QBGetVal(ItemInventoryAssemblyRet.Id, ItemIDStr, False, False, False)
                s = s

                GoTo Continue_GetItemRetFromOrType1
            End If

            If Typ = Intuit.Ipp.Data.ItemTypeEnum.NonInventory Then
                ItemNonInventoryRet = pOrItemRet

                QBGetVal(ItemNonInventoryRet.Name, ItemNameStr, False, False, False)


                QBGetVal(ItemNonInventoryRet.FullyQualifiedName, ItemFNmStr, False, False, False)
                QBGetVal(ItemNonInventoryRet.Id, ItemIDStr, False, False, False)

                s = s

                GoTo Continue_GetItemRetFromOrType1
            End If
            Msg = "Bad ortype"


            fnDebug(Msg, 5, False, True, True, False, False)
            pOutReason = Msg

            GoTo Cont2_GetItemRetFromOrType1
        Else
            ' ip starts as Nothing here. Discount and any type not listed below leave it Nothing,
            ' so no slot is written and the function returns Nothing.
            ip = Nothing

            If Typ = Intuit.Ipp.Data.ItemTypeEnum.Discount Then

                '               Item is of Item.Disc, that is being Converted to Item.service and not found
                WhereAt = "GIRFOT,  Disc"

            ElseIf Typ = Intuit.Ipp.Data.ItemTypeEnum.Group Then
                ip = pOrItemRet
            ElseIf Typ = Intuit.Ipp.Data.ItemTypeEnum.TaxGroup Then
                ip = pOrItemRet
            ElseIf Typ = Intuit.Ipp.Data.ItemTypeEnum.Tax Then
                ip = pOrItemRet
            ElseIf Typ = Intuit.Ipp.Data.ItemTypeEnum.Payment Then
                ip = pOrItemRet


            ElseIf Typ = Intuit.Ipp.Data.ItemTypeEnum.OtherCharge Then
                ip = pOrItemRet
            ElseIf Typ = Intuit.Ipp.Data.ItemTypeEnum.Subtotal Then
                ip = pOrItemRet
            ElseIf Typ = Intuit.Ipp.Data.ItemTypeEnum.FixedAsset Then
                ip = pOrItemRet
            End If
            If Not (ip Is Nothing) Then

                QBGetVal(ip.Name, ItemNameStr, False, False, False)


                ItemXNameStr = ItemNameStr
                ItemXFNStr = ItemNameStr
                ItemVendorStr = ""
                ' Of the types that set ip, only Subtotal gets past both the empty Group/Tax cases
                ' and the Exit Select test. It is therefore the only one that reads
                ' FullyQualifiedName (falling back to Name when that is Nothing) and
                ' PrefVendorRef. The others keep an empty ItemVendorStr.
                Select Case Typ
                    Case Intuit.Ipp.Data.ItemTypeEnum.Group
                    Case Intuit.Ipp.Data.ItemTypeEnum.Tax
                    Case Else

                        If Typ = Intuit.Ipp.Data.ItemTypeEnum.TaxGroup Or Typ = Intuit.Ipp.Data.ItemTypeEnum.Discount _
                            Or Typ = Intuit.Ipp.Data.ItemTypeEnum.FixedAsset Or Typ = Intuit.Ipp.Data.ItemTypeEnum.Discount _
                            Or Typ = Intuit.Ipp.Data.ItemTypeEnum.OtherCharge Or Typ = Intuit.Ipp.Data.ItemTypeEnum.Payment Then
                            Exit Select
                        End If

                        r = r
                        ItemXFNStr = ""

                        ' Resume Next around the null test stops a failed property read from
                        ' reaching the handler. Both arms restore gInf_Error before calling
                        ' QBGetVal.
                        On Error Resume Next
                        Err.Clear()
                        If ip.FullyQualifiedName Is Nothing Then
                            Ern = Err.Number
                            Erd = Err.Description
                            On Error GoTo gInf_Error
                            QBGetVal(ip.Name, ItemXFNStr, False, False, False)
                        Else
                            On Error GoTo gInf_Error
                            QBGetVal(ip.FullyQualifiedName, ItemXFNStr, False, False, False)
                        End If

                        ItemVendorStr = ""
                        On Error Resume Next
                        QBGetValFN(ip.PrefVendorRef, ItemVendorStr, False, False)
                        On Error GoTo gInf_Error
                End Select

                WhereAt = "GIRFOT,  est 3456"
                QBGetVal(ip.Description, ItemDescStr, False, False, False)
                QBGetVal(ip.PurchaseDesc, ItemDescPurchaseStr, False, False, False)

                WhereAt = "GIRFOT,  IO 12121"
                ItemIDStr = ip.Id
                ItemSyncToken = ip.SyncToken
            End If

        End If
        WhereAt = "GIRFOT,  Not IO 3444"

' This is the common path for every type that produced ip. It rereads the core fields from ip,
' then computes the tax code, fills name gaps and writes the slot, in that order.
Continue_GetItemRetFromOrType1:
        WhereAt = "GIRFOT,  Not IO 1"
        ' The shared description, cost and price fields are reset first, so this item's values
        ' start from empty.
        If Not (ip Is Nothing) Then
            ItemIDStr = ip.Id
            ItemSyncToken = ip.SyncToken
            ItemDescStr = ""
            PriceStr = ""
            CostStr = ""
            CostAmtStr = ""
            CostDbl = 0
            CostAmtDbl = 0

            QBGetVal(ip.Description, ItemDescStr, False, False, False)
            QBGetVal(ip.Name, nm, False, False, False)
            QBGetVal(ip.FullyQualifiedName, FNm, False, False, False)
            QBGetVal(ip.PurchaseCost, CostStr, False, False, False)
            QBGetVal(ip.UnitPrice, PriceStr, False, False, False)
            WhereAt = "GIRFOT Try Sales tax code "
            Dim s22 As String = ""
            ' The tax code is written at ItemXndx even when neither add nor update was requested.
            ' It is computed again inside the add/update block.
            ItemXTaxCodeAR(ItemXndx) = GetItemTaxCode(ip, s22)
            s = "Get ItemRet From OrElse Type New  tax code=" & ItemXTaxCodeAR(ItemXndx) & " tax=" & CStr(ItemXTaxableAR(ItemXndx)) _
                        & " item=" & FNm _
                        & " ndx=" & CStr(ItemXndx)
            fnDebug(s, 8, False, True, True, False, False)

            WhereAt = "GIRFOT,  Not IO 2"
            If Len(ItemDescStr) = 0 Then
                ItemDescStr = ItemDescStr
            End If

            ' Each name falls back to the other. For example, Name "Bolts" with no
            ' FullyQualifiedName stores "Bolts" as both the name and the full name.
            If Len(FNm) = 0 Then
                FNm = nm
            End If
            If Len(nm) = 0 Then
                nm = FNm
            End If

            WhereAt = "GIRFOT,  Not IO 4"
            ' Resume Next means a failed write here is skipped instead of reaching the
            ' critical-error handler.
            On Error Resume Next
            ItemXSalesAndPurchaseAR(ItemXndx) = True
            On Error GoTo gInf_Error
            CheckItemXBounds(False, 200, 100, -33, False, False, "")

            ItemXTypeAR(ItemXndx) = pOrItemRet.Type
            ' Add and update write the same set of fields. They differ only in whether ItemXndx
            ' advances at the end.
            If pUpdateItemX Or pAddItemX Then
                ItemXDescAR(ItemXndx) = ItemDescStr
                ItemXDescPurchAR(ItemXndx) = ItemDescPurchaseStr

                ItemXFNAR(ItemXndx) = FNm
                ItemXTypeAR(ItemXndx) = Typ

                ItemXNameAR(ItemXndx) = nm

                ItemXIDAR(ItemXndx) = ItemIDStr
                ItemXConfirmedAR(ItemXndx) = True
                ItemXConfirmedRecentAR(ItemXndx) = True
                ItemXPriceAR(ItemXndx) = PriceStr

                ItemXCostAR(ItemXndx) = CostStr
                ItemXIDAR(ItemXndx) = ItemIDStr
                ItemXSyncTokenAR(ItemXndx) = ip.SyncToken


                ItemXPrefVendorAR(ItemXndx) = ItemVendorStr

                ItemXTypeAR(ItemXndx) = Typ
                ItemXTaxCodeAR(ItemXndx) = GetItemTaxCode(ip, s22)

                s = s
                QBGetValRN(ip.ClassRef, ItemXClassAR(ItemXndx), False, False)
                QBGetValRV(ip.ClassRef, ItemXClassIDAR(ItemXndx), False, False)

                s = ""


                ' The last segment of FNm is dropped, so a nested name such as "Parts:Bolts"
                ' stores "Parts" here and a top-level name stores "". A single trailing colon is
                ' trimmed, as in "A:B:" becoming "A:B". ParentRef, when present, replaces this value.
                iAR = Split(FNm, ":")
                If iAR.Length > 1 Then
                    ReDim Preserve iAR(iAR.Length - 2)
                    s = Join(iAR, ":")
                    If Right(s, 1) = ":" Then s = Left(s, s.Length - 1)
                End If

                ItemXParentAR(ItemXndx) = s
                If Not (ip.ParentRef Is Nothing) Then
                    ItemXParentAR(ItemXndx) = ip.ParentRef.name
                End If


                s = "Get ItemRet From OrElse Type New 222 tax code=" & ItemXTaxCodeAR(ItemXndx) _
                            & " Item=" & FNm _
                            & " ndx=" & CStr(ItemXndx)

                fnDebug(s, 8, False, True, True, False, False)
                ' CreateTime is formatted only when the item marks it as specified; otherwise the
                ' slot's previous created value stays. LastUpdatedTime is always formatted as
                ' "yyyy-MM-dd HH:mm:ss".
                If ip.MetaData.CreateTimeSpecified Then
                    ItemXDateTimeCreatedStrAR(ItemXndx) = Format(ip.MetaData.CreateTime, "yyyy-MM-dd HH:mm:ss")
                End If
                ItemXDateTimeModStrAR(ItemXndx) = Format(ip.MetaData.LastUpdatedTime, "yyyy-MM-dd HH:mm:ss")

                ' Uppercase copies are kept next to the originals. The parent copy is skipped when
                ' the parent is Nothing.
                ItemXNameUCAR(ItemXndx) = ItemXNameAR(ItemXndx).ToUpper()
                ItemXFNUCAR(ItemXndx) = ItemXFNAR(ItemXndx).ToUpper()

                If Not ItemXParentAR(ItemXndx) Is Nothing Then
                    ItemXParentUCAR(ItemXndx) = ItemXParentAR(ItemXndx).ToUpper()
                End If
                ' Only an add consumes the slot, by moving ItemXndx to the next index. An update
                ' leaves ItemXndx in place, so the next call writes the same slot again.
                If pAddItemX Then

                    ItemXndx = ItemXndx + 1
                End If
            End If
        Else
            r = r
        End If

        ' Discount, unlisted types and the bad-type path leave ip as Nothing, so callers receive
        ' Nothing for them.
        oRet = ip

Cont2_GetItemRetFromOrType1:

        Return oRet

gInf_Error:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Item Ret From Or Type Err=" & Ern & " " & Erd
        ' qbErrNotInVer errors skip the failing statement and continue. Under MyTesting, execution
        ' breaks and Resume retries the same statement. Any other error sets pOutReason, shows a
        ' critical Yes/No dialog and returns Nothing.
        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If
        If MyTesting Then
            Stop
            Resume
        End If

        Msg = "Error occurred " + vbCrLf + Msg
        pOutReason = Msg
        fnDebug(Msg)

        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True, Nothing)
        Return Nothing
    End Function

    ''' <summary>
    ''' Fills slot pNdx, or ItemXndx when pNdx is negative, from the full name pItem and an item
    ''' object. It returns True only when it reaches the normal end. A stop request, an AddItemToAR
    ''' failure, an unmapped type or a handled error all return False. ItemXndx itself is not
    ''' advanced here.
    ''' </summary>
    Public Shared Function AddItemToARandCollection(ByVal pItem As String _
                             , ByVal pOrObj As Intuit.Ipp.Data.Item _
                            , ByRef pItemType As Intuit.Ipp.Data.ItemTypeEnum _
                            , Optional ByVal pObjRet As Object = Nothing _
                            , Optional ByVal pNdx As Integer = -9999 _
                            , Optional ByVal pAddToCol As Boolean = False _
                            , Optional ByRef pCol As Collection = Nothing _
                            , Optional ByVal pActiveOnly As Boolean = False _
                            , Optional ByRef pOutReason As String = "" _
                            ) As Boolean
        Dim ItemXType As Intuit.Ipp.Data.ItemTypeEnum
        Dim s As String
        Dim t As Integer
        Dim tBound As Integer

        Dim nm As String = ""
        Dim FNm As String = ""

        Dim bActiveFlagIsKnown As Boolean
        Dim bActive As Boolean

        Dim oItemOblict As Intuit.Ipp.Data.Item
        Dim sTmp As String

        On Error GoTo gInf_Error
        pOutReason = ""
        t = ItemXndx
        WhereAt = "ARTARC, Entered " & pItem
        If pNdx > -1 Then
            t = pNdx
        End If

        ' pObjRet is used whenever it is supplied, and pOrObj only when pObjRet is Nothing. If
        ' both are Nothing, the slot gets just the names, the product ID and zero quantities.
        If Not (pOrObj Is Nothing) And pObjRet Is Nothing Then
            oItemOblict = pOrObj
        Else
            oItemOblict = pObjRet
        End If

        ' ListID and EditSequence are shared fields and are cleared on every call.
        ListID = ""
        EditSequence = ""

        bActive = True
        bActiveFlagIsKnown = True
        ' Bounds are checked with 30 slots of headroom past t before any array write.
        tBound = t + 30
        CheckItemXBounds(False, 200, 100, tBound, False, False, "")
        ItemObj = oItemOblict
        WhereAt = "After Items"
        ' The last colon segment becomes the short name. For example, "Parts:Bolts" gives nm
        ' "Bolts" and full name "Parts:Bolts", while a name without colons is its own short name.
        ' sAR and sarCnt are shared fields.
        sAR = Split(pItem, ":")
        sarCnt = UBound(sAR)

        nm = pItem
        If sarCnt > -1 Then
            nm = sAR(sarCnt)
        End If

        ItemXNameAR(t) = nm
        ItemXFNAR(t) = pItem
        ItemXDBProdIDAR(t) = TheDBProductID
        ' Quantities are zeroed before the item is read, so an item without them stores 0.
        ItemXQtyOnHandDblAR(t) = 0
        ItemXQtyOnOrderDblAR(t) = 0
        ItemXQtyOnSalesOrderDblAR(t) = 0
        If Not (oItemOblict Is Nothing) Then

            QBGetVal(oItemOblict.QtyOnHand, ItemXQtyOnHandDblAR(t), False, False, False)
            QBGetVal(oItemOblict.QtyOnPurchaseOrder, ItemXQtyOnOrderDblAR(t), False, False, False)

            ' The raw enum is first stored as text. It is replaced by the mapped type string once
            ' the type resolves below.
            ItemXTypeStrAR(t) = pItemType

            QBGetValRN(oItemOblict.ClassRef, ItemXClassAR(t), False, False)
            QBGetValRV(oItemOblict.ClassRef, ItemXClassIDAR(t), False, False)

            ' ThisItemNdx changes only when no explicit index is given. With an explicit pNdx, the
            ' group check at the end reads whatever slot ThisItemNdx already held.
            If pNdx < 0 Then
                ThisItemNdx = t
            End If
            If pAddToCol Then

            End If
            ' A pending stop request clears bStopIgnore, records Cancel in RetB and leaves before
            ' AddItemToAR, so the call returns False.
            If bStop Then
                bStopIgnore = False
                RetB = vbCancel
                GoTo Continue_ARandColl
            End If

            ItemXNameUCAR(t) = ItemXNameAR(t).ToUpper()
            ItemXFNUCAR(t) = ItemXFNAR(t).ToUpper()
            If Not ItemXParentAR(t) Is Nothing Then
                ItemXParentUCAR(t) = ItemXParentAR(t).ToUpper()
            End If

            ' AddItemToAR receives both the original and the chosen object. A False result ends
            ' this call with False and whatever reason AddItemToAR set in pOutReason.
            If AddItemToAR(pItem, pOrObj, oItemOblict, pItemType, pAddToCol, pNdx, pCol, pOutReason) = False Then
                t = t

                GoTo Continue_ARandColl
            End If

            WhereAt = "After Items 222"
            ' The type is mapped by its enum name. The ToString text goes through
            ' GetItemOrirFromString, and a negative result means that name has no mapping.
            ItemXType = oItemOblict.Type
            s = ItemXType.ToString
            ItemXType = GetItemOrirFromString(s, "")
            WhereAt = "After Items 222111"
            ' An unmapped type shows a Yes/No/Cancel dialog. Every answer leaves with False;
            ' Cancel also sets the main form message.
            If ItemXType < 0 Then
                Msg = "AITARaC - bad Orir Type=" & s
                pOutReason = Msg
                pOutReason = Msg
                DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True, Nothing)
                If RetB = vbCancel Then
                    frmMain_lblMsg_Text = "Operation canceled (AITC 120)"

                    GoTo Continue_ARandColl

                End If

                GoTo Continue_ARandColl

            End If
            WhereAt = "After Items 222112"
            ItemXTypeAR(t) = ItemXType
            ' GetItemTypeStringFromOrir returns the type string and, through its ByRef argument,
            ' also fills ItemXTypeCodeAR(t).
            If ItemXType > -1 Then
                ItemXTypeStrAR(t) = GetItemTypeStringFromOrir(ItemXType, ItemXTypeCodeAR(t), "")

            Else
                If MyTesting Then Stop
            End If
            ' The vendor is read only when the fifth character of the type string is I, A, N or S.
            ' The manufacturer part number is read only when the string does not start with S.
            ' Option Compare Text makes these checks case-insensitive.
            sTmp = Mid(ItemXTypeStrAR(t), 5, 1)
            If sTmp = "I" Or sTmp = "A" Or sTmp = "N" Or sTmp = "S" Then
                QBGetValFN(oItemOblict.PrefVendorRef, ItemXPrefVendorAR(t), False, False)
                If Left(ItemXTypeStrAR(t), 1) <> "S" Then
                    QBGetVal(oItemOblict.ManPartNum, ItemXMPNAR(t), False, False, False)
                End If

            End If
            WhereAt = "After Items 222113"
            ' The shared Desc field (set by the item add, not by this function) only fills a slot
            ' the item object left without a description; a queried item keeps its own.
            If ItemXDescAR(t) = "" Then ItemXDescAR(t) = Desc
            WhereAt = "After Items 222114"

        End If

        ' bIsItemGroup is set when the slot at ThisItemNdx holds a Group item. It is never cleared
        ' here, so it stays True across later calls.
        If ThisItemNdx > -1 Then
            WhereAt = "after items 222555"
            If ItemXTypeAR(ThisItemNdx) = Intuit.Ipp.Data.ItemTypeEnum.Group Then
                WhereAt = "after items 222556"
                bIsItemGroup = True
            End If
            WhereAt = "after items 222557"
        End If

        ' This is reached only on the normal path. Every early GoTo leaves the function result at
        ' its default of False.
        AddItemToARandCollection = True

Continue_ARandColl:
        ' Failures, and successes that still carry a reason, are logged through fnDebug.
        If AddItemToARandCollection = False Or pOutReason <> "" Then

            Msg = "Add Item to AR and Collection Exit " & CStr(AddItemToARandCollection) & " " & pOutReason
            fnDebug(Msg, 5, False, True, True, False, False)
        End If
        Exit Function

gInf_Error:

        ' Error 438 (object does not support the property or method) skips the failing statement,
        ' leaving that slot field unchanged. Other errors set pOutReason, show a Yes/No dialog and
        ' jump to the exit, returning False.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Item To AR and Collection err=" & Ern & " " & Erd & " " & WhereAt
        If MyTesting Then
            If Ern = 438 Then Resume Next
            Stop
            If Ern = 438 Then Resume Next
            Resume
        End If
        If Ern = 438 Then Resume Next
        If MyTesting Then Stop : Resume

        pOutReason = Msg
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True, Nothing)
        ' Resume clears the error state before control passes to the exit path, which logs the
        ' result.
        Resume Continue_ARandColl

    End Function

#End Region

End Class
