' Copies fields of Intuit.Ipp.Data.Item objects into the class's parallel ItemX arrays, where one
' index is one item slot, and can also keep the item objects themselves in a Collection.
' GetItemRetFromOrType sorts an item by its Type value, reads names, prices, descriptions, account
' and vendor references, and, when asked to add or update, writes them into slot ItemXndx.
' AddItemToAR writes either a given slot or the current ItemXndx slot, and can replace or append
' the object in a collection, matched by full name. Both call CheckItemXBounds before writing the
' bulk of a slot, share the ItemXndx cursor and the PriceStr, CostStr, WhereAt, Ern and Erd
' fields, and send failures to their own error handler. Option Compare Text makes string "="
' comparisons in this file ignore case.
Option Compare Text
Option Explicit On
Imports System.Math
Imports Microsoft.VisualBasic
Imports System.Collections.Generic
Imports System.Convert
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Windows.Forms
Imports Microsoft.Office.Interop

Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Runtime.Serialization.Formatters.Binary

Imports FENVAVELBase
Imports FENVAVELGrid
Imports FENVAVELNav
Imports trayicon
Imports cdsdatagridexport
Imports ADOX
Imports System.Web.Services
Imports System.ComponentModel
Imports System.Security.Permissions
Imports System.Web


Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security


Partial Public Class QBAPIV3Cl

  ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


#Region "Item"

    ''' <summary>
    ''' Returns pOrItemRet itself when its Type is accepted, or Nothing when the Type is 10 or not
    ''' listed below, and in that case no array is written. pAddItemX fills slot ItemXndx and
    ''' advances the cursor by one, and pUpdateItemX rewrites that slot in place. With neither flag
    ''' set, only the slot's tax code and type are written. When an error is reported, pOutReason
    ''' receives the message.
    ''' </summary>
    Public Overloads Function GetItemRetFromOrType(ByRef pOrItemRet As Intuit.Ipp.Data.Item, _
                         Optional ByRef pAddItemX As Boolean = Nothing, _
                        Optional ByRef pUpdateItemX As Boolean = Nothing, _
                         Optional ByRef pItemNdx As Integer = Nothing, _
                         Optional ByRef pOutReason As String = "") As Intuit.Ipp.Data.Item
        Dim pPrefVendor As String
        Dim pPrefVendorN As Integer
        Dim pIncomeAccountN As Integer
        Dim pExpAccountN As Integer
        Dim pAssetAccountN As Integer
        Dim pItemName As String = ""
        Dim pItemFN As String = ""
        ' From here on, any runtime error jumps to ErrHandlerGI. The blocks below switch to Resume
        ' Next around reads that may fail, then restore this handler.
        On Error GoTo ErrHandlerGI
        Dim pName As String
        Dim pFullyQualifiedName As String
        Dim pID As String
        Dim pSyncToken As String
        Dim pDesc As String
        Dim pDescPurch As String = ""
        Dim pIncomeAccount As String = ""
        Dim pExpAccount As String = ""
        Dim pAssetAccount As String = ""
        Dim pIncomeAccountAN As String = ""
        Dim pExpAccountAN As String = ""
        Dim pAssetAccountAN As String = ""
        Dim pThisItemNdx As Integer

        If pItemNdx > -1 Then
        End If

        If pAddItemX = True Then
            pThisItemNdx = ItemXndx
        End If

        Dim pOrType As Intuit.Ipp.Data.ItemTypeEnum = pOrItemRet.Type
        Dim pOrTypeStr As String = pOrItemRet.Type.ToString()
        Dim pItemRet As Intuit.Ipp.Data.Item = Nothing
        pDesc = ""
        pDescPurch = ""
        pName = ""
        pFullyQualifiedName = ""
        ' These first reads run for every Type, straight from the object as passed. The Select
        ' below may replace the vendor and the description, and for the second group of types it
        ' may drop the object altogether.
        QBGetVal(pOrItemRet.PrefVendorRef, pPrefVendor, False, False, False)
        pItemRet = pOrItemRet
        QBGetVal(pItemRet.Name, pName, False, False, False)
        pItemName = pName
        QBGetVal(pItemRet.FullyQualifiedName, pFullyQualifiedName, False, False, False)
        pItemFN = pFullyQualifiedName

        ' PriceStr and CostStr are class fields, so they are overwritten here even when the method
        ' ends up returning Nothing. They are read again further down from pItemRet.
        QBGetVal(pItemRet.UnitPrice, PriceStr, False, False, False)
        QBGetVal(pItemRet.PurchaseCost, CostStr, False, False, False)
        QBGetVal(pItemRet.Description, pDesc, False, False, False)
        QBGetVal(pItemRet.PurchaseDesc, pDescPurch, False, False, False)

        QBGetValRN(pItemRet.IncomeAccountRef, pIncomeAccount, False, False)
        QBGetValRN(pItemRet.ExpenseAccountRef, pExpAccount, False, False)
        QBGetValRN(pItemRet.AssetAccountRef, pAssetAccount, False, False)
        pID = pItemRet.Id
        pSyncToken = pItemRet.SyncToken


        ' Type values 8, 4, 5 and 0 keep pItemRet and also store the object in a class field of
        ' its own. Every other value first clears pItemRet and restores it only for 3, 12, 11, 7,
        ' 6, 9 and 2, so a Type of 10, or one in neither list, leaves pItemRet Nothing and skips
        ' all slot writes.
        Select Case pOrType
            Case CType(8, Intuit.Ipp.Data.ItemTypeEnum), CType(4, Intuit.Ipp.Data.ItemTypeEnum), CType(5, Intuit.Ipp.Data.ItemTypeEnum), CType(0, Intuit.Ipp.Data.ItemTypeEnum)
                WhereAt = "GIRFOT,  typ=" & CInt(pOrType)
                If pOrType = CType(8, Intuit.Ipp.Data.ItemTypeEnum) Then
                    ItemServiceRet = pOrItemRet
                ElseIf pOrType = CType(4, Intuit.Ipp.Data.ItemTypeEnum) Then
                    ItemInventoryRet = pOrItemRet
                ElseIf pOrType = CType(0, Intuit.Ipp.Data.ItemTypeEnum) Then
                    ItemInventoryAssemblyRet = pOrItemRet
                    ' Only Type 0 rereads the preferred vendor, through QBGetValFN, replacing the
                    ' value read above.
                    QBGetValFN(ItemInventoryAssemblyRet.PrefVendorRef, pPrefVendor, False, False)
                ElseIf pOrType = CType(5, Intuit.Ipp.Data.ItemTypeEnum) Then
                    ItemNonInventoryRet = pOrItemRet
                Else
                    Msg = "Bad ortype"
                    fnDebug(Msg, 5, False, True, True, False, False)
                    pOutReason = Msg
                    Exit Function
                End If
            Case Else
                pItemRet = Nothing
                If pOrType = CType(10, Intuit.Ipp.Data.ItemTypeEnum) Then
                    WhereAt = "GIRFOT,  Disc"
                ElseIf pOrType = CType(3, Intuit.Ipp.Data.ItemTypeEnum) Then
                    pItemRet = pOrItemRet
                ElseIf pOrType = CType(12, Intuit.Ipp.Data.ItemTypeEnum) Then
                    pItemRet = pOrItemRet
                ElseIf pOrType = CType(11, Intuit.Ipp.Data.ItemTypeEnum) Then
                    pItemRet = pOrItemRet
                ElseIf pOrType = CType(7, Intuit.Ipp.Data.ItemTypeEnum) Then
                    pItemRet = pOrItemRet
                ElseIf pOrType = CType(6, Intuit.Ipp.Data.ItemTypeEnum) Then
                    pItemRet = pOrItemRet
                ElseIf pOrType = CType(9, Intuit.Ipp.Data.ItemTypeEnum) Then
                    pItemRet = pOrItemRet
                ElseIf pOrType = CType(2, Intuit.Ipp.Data.ItemTypeEnum) Then
                    pItemRet = pOrItemRet
                End If
                If pItemRet IsNot Nothing Then
                    ' In this group the short Name is copied into pItemFN and the vendor is
                    ' cleared, before the nested Select decides whether to read them again.
                    QBGetVal(pItemRet.Name, pItemName, False, False, False)
                    pItemFN = pItemName
                    pPrefVendor = ""
                    ' The two nested Selects pass over 3, 11, 12, 10, 2, 6 and 7, so of the
                    ' accepted values only 9 reaches the inner Case Else. For example, Type 7
                    ' keeps an empty vendor and the short name, while Type 9 gets its full name
                    ' and vendor reread.
                    Select Case pOrType
                        Case CType(3, Intuit.Ipp.Data.ItemTypeEnum), CType(11, Intuit.Ipp.Data.ItemTypeEnum), CType(12, Intuit.Ipp.Data.ItemTypeEnum), CType(10, Intuit.Ipp.Data.ItemTypeEnum), CType(2, Intuit.Ipp.Data.ItemTypeEnum)
                        Case Else
                            Select Case pOrType
                                Case CType(10, Intuit.Ipp.Data.ItemTypeEnum), CType(6, Intuit.Ipp.Data.ItemTypeEnum), CType(7, Intuit.Ipp.Data.ItemTypeEnum)
                                Case Else
                                    pPrefVendorN = pPrefVendorN
                                    pItemFN = ""
                                    ' Resume Next makes a failing property read fall through
                                    ' instead of reaching the handler. When the full name is
                                    ' Nothing, Name is used instead.
                                    On Error Resume Next
                                    Err.Clear()
                                    If pItemRet.FullyQualifiedName Is Nothing Then
                                        Ern = Err.Number
                                        Erd = Err.Description
                                        On Error GoTo ErrHandlerGI
                                        QBGetVal(pItemRet.Name, pItemFN, False, False, False)
                                    Else
                                        On Error GoTo ErrHandlerGI
                                        QBGetVal(pItemRet.FullyQualifiedName, pItemFN, False, False, False)
                                    End If
                                    pPrefVendor = ""
                                    On Error Resume Next
                                    QBGetValFN(pItemRet.PrefVendorRef, pPrefVendor, False, False)
                                    On Error GoTo ErrHandlerGI
                            End Select
                    End Select
                    WhereAt = "GIRFOT,  est 3456"
                    ' This Resume Next stays in force through the rest of this branch and into the
                    ' block below, until the handler is set again after the SKU read, if that
                    ' point is reached. Failures in that stretch are skipped silently for these
                    ' types.
                    On Error Resume Next
                    QBGetVal(pItemRet.Description, pDesc, False, False, False)
                    WhereAt = "GIRFOT,  IO 12121"

                    pID = pItemRet.Id
                    pSyncToken = pItemRet.SyncToken
                End If
                WhereAt = "GIRFOT,  Not IO 3444"
        End Select
        WhereAt = "GIRFOT,  Not IO 1"

        ' Name and FullyQualifiedName are taken again directly from the object, so the values
        ' stored below come from the object whatever the branch above put into pItemFN.
        If pItemRet IsNot Nothing Then
            pName = pItemRet.Name
            pFullyQualifiedName = pItemRet.FullyQualifiedName
            QBGetVal(pItemRet.PurchaseCost, CostStr, False, False, False)
            QBGetVal(pItemRet.UnitPrice, PriceStr, False, False, False)

            WhereAt = "GIRFOT Try Sales tax code "
            ' This tax code, and the type written further down, go into slot ItemXndx even on a
            ' plain lookup with neither flag set.
            ItemXTaxCodeAR(ItemXndx) = GetItemTaxCode(pItemRet, "")
            fnDebug("Get ItemRet From OrElse Type new  tax code=" & ItemXTaxCodeAR(ItemXndx) & " tax=" & ItemXTaxableAR(ItemXndx) & " item=" & pFullyQualifiedName & " ndx=" & ItemXndx, 8, False, True, True, False, False)

            WhereAt = "GIRFOT,  Not IO 2"
            ' Each name fills in for the other when it is empty, so if either is set both end up
            ' non-empty.
            If Len(pFullyQualifiedName) = 0 Then
                pFullyQualifiedName = pName
            End If
            If Len(pName) = 0 Then pName = pFullyQualifiedName
            WhereAt = "GIRFOT,  Not IO 4"

            ' When FixAccount4NumSpBol is on, each of the three account names is replaced by what
            ' FixAccntNumSp returns for it.
            If FixAccount4NumSpBol Then
                pIncomeAccount = FixAccntNumSp(pIncomeAccount, pIncomeAccountAN, pIncomeAccountN, pOutReason)
                pExpAccount = FixAccntNumSp(pExpAccount, pExpAccountAN, pExpAccountN, pOutReason)
                pAssetAccount = FixAccntNumSp(pAssetAccount, pAssetAccountAN, pAssetAccountN, pOutReason)

            End If

            ' CheckItemXBounds runs with the same settings as in AddItemToAR, before the bulk of
            ' the slot is written.
            Dim cFixAccnt As Boolean = False
            Dim cMaxLen As Integer = 200
            Dim cMaxPLen As Integer = 100
            Dim cDefVal = -33
            Dim cDefLen As Object = False
            Dim cEnforceLen As Boolean = False
            Dim cMsg As String = ""
            CheckItemXBounds(cFixAccnt, cMaxLen, cMaxPLen, cDefVal, cDefLen, cEnforceLen, cMsg)

            ItemXTypeAR(ItemXndx) = pOrItemRet.Type
            ' Add and update write the same fields, but only add moves the cursor. For example,
            ' adding with ItemXndx at 7 fills slot 7 and leaves ItemXndx at 8, while an update
            ' leaves it at 7.
            If pUpdateItemX OrElse pAddItemX Then
                ItemXDescAR(ItemXndx) = pDesc
                ItemXDescPurchAR(ItemXndx) = pDescPurch
                ItemXFNAR(ItemXndx) = pFullyQualifiedName
                ItemXTypeAR(ItemXndx) = pOrType
                ItemXNameAR(ItemXndx) = pName
                ItemXIDAR(ItemXndx) = pID
                ItemXConfirmedAR(ItemXndx) = True
                ItemXConfirmedRecentAR(ItemXndx) = True

                ItemXPriceAR(ItemXndx) = PriceStr
                ItemXCostAR(ItemXndx) = CostStr
                ItemXIDAR(ItemXndx) = pID
                ' The sync token is copied straight from the object.
                ItemXSyncTokenAR(ItemXndx) = pItemRet.SyncToken
                ItemXPrefVendorAR(ItemXndx) = pPrefVendor
                ItemXAccntAssetAR(ItemXndx) = pAssetAccount
                ItemXAccntCOGSExpAR(ItemXndx) = pExpAccount
                ItemXAccntIncomeAR(ItemXndx) = pIncomeAccount
                ItemXTypeAR(ItemXndx) = pOrType
                ItemXTaxCodeAR(ItemXndx) = GetItemTaxCode(pItemRet, "")

                fnDebug("Get ItemRet From OrElse Type new 222 tax code=" & ItemXTaxCodeAR(ItemXndx) & " tax=" & ItemXTaxableAR(ItemXndx) & " Item=" & pFullyQualifiedName & " ndx=" & ItemXndx, 8, False, True, True, False, False)

                ' Times are stored as text in the 24-hour form yyyy-MM-dd HH:mm:ss. A Nothing
                ' MetaData raises an error here, which goes to ErrHandlerGI unless Resume Next is
                ' still in force from the branch above.
                ItemXDateTimeCreatedStrAR(ItemXndx) = Format(pItemRet.MetaData.CreateTime, "yyyy-MM-dd HH:mm:ss")
                ItemXDateTimeModStrAR(ItemXndx) = Format(pItemRet.MetaData.LastUpdatedTime, "yyyy-MM-dd HH:mm:ss")
                QBGetValRN(pItemRet.ClassRef, ItemXClassAR(ItemXndx), False, False)
                QBGetValRV(pItemRet.ClassRef, ItemXClassIDAR(ItemXndx), False, False)
                ' Under Resume Next a failing SKU read is skipped. The parent is written only when
                ' ParentRef is set, so otherwise a reused slot keeps its earlier parent.
                On Error Resume Next
                QBGetVal(pItemRet.Sku, ItemXSKUAR(ItemXndx), False, False, False)
                If pItemRet.ParentRef IsNot Nothing Then
                    ItemXParentAR(ItemXndx) = pItemRet.ParentRef.name
                End If
                On Error GoTo ErrHandlerGI
                ' Upper-case copies are stored beside the name and full name. ToUpper on a Nothing
                ' value raises an error to the handler, and the parent copy is guarded because its
                ' name may be absent.
                ItemXNameUCAR(ItemXndx) = ItemXNameAR(ItemXndx).ToUpper
                ItemXFNUCAR(ItemXndx) = ItemXFNAR(ItemXndx).ToUpper
                If ItemXParentAR(ItemXndx) IsNot Nothing Then
                    ItemXParentUCAR(ItemXndx) = ItemXParentAR(ItemXndx).ToUpper
                End If

                If pAddItemX Then
                    ItemXndx += 1
                End If

            End If
        Else
            pPrefVendorN = pPrefVendorN
        End If

        GetItemRetFromOrType = pItemRet
        Exit Function

' Error qbErrNotInVer resumes at the statement after the failing one. In testing mode execution
' stops in the debugger, and Resume retries the failing statement. Otherwise the message goes to
' pOutReason and DoErrorsNoReturn, and the function ends with no return value set, so the caller
' receives Nothing.
ErrHandlerGI:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Get Item Ret From OR Type Err=" & Ern & " " & Erd

        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If
        If MyTesting Then
            Stop
            Resume
        End If
        Msg = "Error occurred " & vbCrLf & Msg
        pOutReason = Msg

        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

    End Function

    ''' <summary>
    ''' Writes one item into a slot of the ItemX arrays and, when pAddToORCol is True, also places
    ''' the object in pCol. Returns True only after the whole write. It returns False when both item
    ''' arguments are Nothing, or after an error is reported. Being Shared, it reads and writes only
    ''' shared state such as ItemXndx and ThisItemNdx.
    ''' </summary>
    Public Shared Function AddItemToAR(ByVal pItem As String, _
                      Optional ByVal pOrItemObj As Intuit.Ipp.Data.Item = Nothing, _
                      Optional ByRef pItemObj As Intuit.Ipp.Data.Item = Nothing, _
                      Optional ByRef pItemType As Intuit.Ipp.Data.ItemTypeEnum = CType(-3, Intuit.Ipp.Data.ItemTypeEnum), _
                      Optional ByVal pAddToORCol As Boolean = False, _
                      Optional ByVal pNdx As Integer = -99999, _
                      Optional ByRef pCol As Collection = Nothing, _
                      Optional ByRef pOutReason As String = "") As Boolean

        Dim pItemStr As String
        Dim i As Integer
        Dim pItemNdx As Integer

        ' pItemObj is ByRef, so a caller that passed only pOrItemObj gets it back filled in.
        ' lItemObj supplies name, id, sync token, quantities and prices, while pOrItemObj supplies
        ' type, class and account references. Each falls back to the other, so after the next few
        ' lines both point at an object if either was given.
        If pItemObj Is Nothing Then pItemObj = pOrItemObj
        Dim lItemObj As Intuit.Ipp.Data.Item = pItemObj
        If lItemObj Is Nothing Then
            If pOrItemObj IsNot Nothing Then lItemObj = pOrItemObj
        End If
        Dim lOrItemObj As Intuit.Ipp.Data.Item = pOrItemObj

        On Error GoTo ErrHandlerAI
        pOutReason = ""
        ' WhereAt marks progress through this method and is included in the handler's message, so
        ' a report shows how far the write got.
        WhereAt = "AITAR, Entered " & pItem
        If pOrItemObj Is Nothing Then pOrItemObj = lItemObj

        Dim pOr As Intuit.Ipp.Data.Item
        Dim pORItemCol As Collection
        Dim pPrevItemCol As Collection
        Dim en As Integer
        Dim pItemXndxLocal As Integer

        ' When neither argument is given, the method exits False with this reason and writes no
        ' slot.
        If lItemObj Is Nothing Then
            pOutReason = "Item Objs are nothing "
            GoTo ExitingAI
        End If

        ' With pAddToORCol False, no collection is touched and only the arrays are written.
        If pAddToORCol = True Then
            If pNdx > -1 Then
                pPrevItemCol = ItemCollection
            End If


            ' pCol is ByRef, so the caller gets the new Collection. Past this point pCol is never
            ' Nothing, and it is pCol that gets scanned and updated.
            If pCol Is Nothing Then
                pCol = New Collection
            End If
            If ItemCollection Is Nothing AndAlso pCol Is Nothing Then
                If pCol Is Nothing Then
                    CollectionClear(ItemCollection)
                Else
                    CollectionClear(pCol)
                End If

            Else
                If pCol Is Nothing Then
                    en = ItemCollection.Count
                    pORItemCol = ItemCollection
                Else
                    en = pCol.Count
                    pORItemCol = pCol
                End If
                ' Array.IndexOf is case-sensitive, unlike the comparison below. The scan starts at
                ' the first entry.
                ' Collection positions start at 1, hence i + 1.
                pItemNdx = System.Array.IndexOf(ItemXFNAR, pItem)
                If pItemNdx < 0 Then pItemNdx = 0
                ' Each entry's FullyQualifiedName is compared with UCase(pItem), and under Option
                ' Compare Text that test ignores case. A match is removed, the new object is put
                ' in its place, and the scan ends; when nothing matches, the object is appended.
                ' For example, pCol holding A, B, C with pItem "b" matches at i = 1, removes B and
                ' adds before position 2, giving A, new, C.
                For i = 0 To en - 1
                    pOr = pORItemCol(i + 1)
                    With pOr
                        If pOr IsNot Nothing Then
                            pItemStr = .FullyQualifiedName
                        End If
                    End With

                    If pItemStr = UCase(pItem) Then
                        If pCol Is Nothing Then
                            ItemCollection.Remove(i + 1)
                        Else
                            pCol.Remove(i + 1)
                        End If
                        On Error GoTo ErrHandlerAI
                        If pCol Is Nothing Then
                            ItemCollection.Add(pOrItemObj, , i + 1)
                        Else
                            ' Add with a Before position past the end raises an error, so an empty
                            ' or short collection is appended to instead.
                            If pCol.Count = 0 Then
                                pCol.Add(pOrItemObj)
                            ElseIf i < pCol.Count Then
                                pCol.Add(pOrItemObj, , i + 1)
                            Else
                                pCol.Add(pOrItemObj)
                            End If
                        End If
                        GoTo ExitingDAOrItem

                    End If
                Next i
                If pCol Is Nothing Then
                    ItemCollection.Add(pOrItemObj)
                Else
                    pCol.Add(pOrItemObj)
                End If
            End If
        End If
ExitingDAOrItem:
        WhereAt = "AITAR Have Item "

        ' Same settings for CheckItemXBounds as in GetItemRetFromOrType, run before any slot is
        ' written in this method.
        Dim lFixAccnt As Boolean = False
        Dim lMaxLen As Integer = 200
        Dim lMaxPLen As Integer = 100
        Dim lDefVal = -33
        Dim lDefLen As Object = False
        Dim lEnforceLen As Boolean = False
        Dim lMsg As String = ""
        CheckItemXBounds(lFixAccnt, lMaxLen, lMaxPLen, lDefVal, lDefLen, lEnforceLen, lMsg)

        ' The slot is pNdx when 0 or more, else ItemXndx.
        If pNdx < 0 Then
            pItemXndxLocal = ItemXndx
        Else
            pItemXndxLocal = pNdx
        End If

        ItemXNameAR(pItemXndxLocal) = lItemObj.Name
        ItemXFNAR(pItemXndxLocal) = lItemObj.FullyQualifiedName

        If lItemObj.ParentRef IsNot Nothing Then
            ItemXParentAR(pItemXndxLocal) = lItemObj.ParentRef.name
        End If
        ItemXTaxCodeAR(pItemXndxLocal) = GetItemTaxCode(lItemObj, "")
        fnDebug("AI2AR, ItemX Tax Code=" & ItemXTaxCodeAR(pItemXndxLocal) & " ndx=" & pItemXndxLocal, 5, False, True, True, False, False)

        ItemXIDAR(pItemXndxLocal) = lItemObj.Id
        WhereAt = "AITAR 6666 "
        ' Taxable is stored only when the object marks it as specified; otherwise the slot keeps
        ' its earlier value.
        If lItemObj.TaxableSpecified Then
            ItemXTaxableAR(pItemXndxLocal) = lItemObj.Taxable
        End If

        ' The fallbacks and the Nothing check above make pOrItemObj non-Nothing by this point, so
        ' the type is taken from the object.
        If pOrItemObj IsNot Nothing Then
            If pOrItemObj IsNot Nothing Then
                ItemXTypeAR(pItemXndxLocal) = pOrItemObj.Type
            Else
                ItemXTypeAR(pItemXndxLocal) = pItemType
            End If
        Else
            ItemXTypeAR(pItemXndxLocal) = pItemType
        End If
        ' Class and account references come from pOrItemObj rather than lItemObj, which matters
        ' only when the caller passed two different objects.
        If pOrItemObj.ClassRef IsNot Nothing Then
            QBGetValRN(pOrItemObj.ClassRef, ItemXClassAR(pItemXndxLocal), False, False)
            QBGetValRV(pOrItemObj.ClassRef, ItemXClassIDAR(pItemXndxLocal), False, False)
        End If

        QBGetValRN(pOrItemObj.AssetAccountRef, ItemXAccntAssetAR(pItemXndxLocal), False, False)
        QBGetValRN(pOrItemObj.ExpenseAccountRef, ItemXAccntCOGSExpAR(pItemXndxLocal), False, False)
        QBGetValRN(pOrItemObj.IncomeAccountRef, ItemXAccntIncomeAR(pItemXndxLocal), False, False)

        If FixAccount4NumSpBol Then
            ItemXAccntAssetAR(pItemXndxLocal) = FixAccntNumSp(ItemXAccntAssetAR(pItemXndxLocal), pItemStr, -3, pOutReason)
            ItemXAccntCOGSExpAR(pItemXndxLocal) = FixAccntNumSp(ItemXAccntCOGSExpAR(pItemXndxLocal), pItemStr, -3, pOutReason)
            ItemXAccntIncomeAR(pItemXndxLocal) = FixAccntNumSp(ItemXAccntIncomeAR(pItemXndxLocal), pItemStr, -3, pOutReason)
        End If

        ' The type text is derived from the type just stored, together with the slot's type code.
        ItemXTypeStrAR(pItemXndxLocal) = GetItemTypeStringFromOrir(ItemXTypeAR(pItemXndxLocal), ItemXTypeCodeAR(pItemXndxLocal), "")
        ItemXSyncTokenAR(pItemXndxLocal) = lItemObj.SyncToken
        ' Description, price, cost and SKU are cleared first, so that a reused slot does not keep
        ' old values when a later read under Resume Next fails.
        ItemXDescAR(pItemXndxLocal) = ""
        ItemXPriceAR(pItemXndxLocal) = ""
        ItemXCostAR(pItemXndxLocal) = ""
        ItemXSKUAR(pItemXndxLocal) = ""
        ' Types 4 and 0 take the vendor through QBGetValFN. Types 5 and 8 take it through
        ' QBGetValRN, and only when a reference exists. Other types read no part number here.
        If ItemXTypeAR(pItemXndxLocal) = CType(4, Intuit.Ipp.Data.ItemTypeEnum) OrElse ItemXTypeAR(pItemXndxLocal) = CType(0, Intuit.Ipp.Data.ItemTypeEnum) Then
            QBGetValFN(lItemObj.PrefVendorRef, ItemXPrefVendorAR(pItemXndxLocal), False, False)
            QBGetVal(lItemObj.ManPartNum, ItemXMPNAR(pItemXndxLocal), False, False, False)
        ElseIf ItemXTypeAR(pItemXndxLocal) = CType(5, Intuit.Ipp.Data.ItemTypeEnum) _
            OrElse ItemXTypeAR(pItemXndxLocal) = CType(8, Intuit.Ipp.Data.ItemTypeEnum) Then
            QBGetVal(lItemObj.ManPartNum, ItemXMPNAR(pItemXndxLocal), False, False, False)
            If lItemObj.PrefVendorRef IsNot Nothing Then
                QBGetValRN(lItemObj.PrefVendorRef, ItemXPrefVendorAR(pItemXndxLocal), False, False)
            End If

        End If
        On Error Resume Next
        QBGetVal(lItemObj.Sku, ItemXSKUAR(pItemXndxLocal), False, False, False)
        ' The vendor read into pItemStr here is stored for every type, replacing the per-type
        ' value set above.
        QBGetValFN(lItemObj.PrefVendorRef, pItemStr, False, False)
        On Error GoTo ErrHandlerAI
        ItemXPrefVendorAR(pItemXndxLocal) = pItemStr

        WhereAt = "AITAR 77777 "
        If lItemObj Is Nothing Then
            pOutReason = "p Item Obj is nothing "
            GoTo ExitingAI
        End If

        ' Resume Next lets each assignment fail on its own, so a property that is missing or will
        ' not convert leaves the cleared or earlier value. The product id stamped here comes from
        ' TheDBProductID.
        On Error Resume Next
        With lItemObj
            ItemXPriceAR(pItemXndxLocal) = .UnitPrice
            ItemXCostAR(pItemXndxLocal) = .PurchaseCost
            ItemXDescAR(pItemXndxLocal) = .Description
            ItemXQtyOnHandDblAR(pItemXndxLocal) = .QtyOnHand
            ItemXQtyOnSalesOrderDblAR(pItemXndxLocal) = .QtyOnSalesOrder
            ItemXQtyOnOrderDblAR(pItemXndxLocal) = .QtyOnPurchaseOrder
            ItemXDBProdIDAR(pItemXndxLocal) = TheDBProductID

        End With
        On Error GoTo ErrHandlerAI

        ' Val returns 0 for zero, blank or non-numeric text, so all of those become empty strings.
        ' For example, "0.00" turns into "", while "12.5" is kept.
        If Val(ItemXCostAR(pItemXndxLocal)) = 0 Then ItemXCostAR(pItemXndxLocal) = ""
        If Val(ItemXPriceAR(pItemXndxLocal)) = 0 Then ItemXPriceAR(pItemXndxLocal) = ""
        ' The timestamps are written only when MetaData exists; otherwise the slot keeps its
        ' earlier ones.
        If lItemObj.MetaData IsNot Nothing Then
            ItemXDateTimeCreatedStrAR(pItemXndxLocal) = Format(lItemObj.MetaData.CreateTime, "yyyy-MM-dd HH:mm:ss")
            ItemXDateTimeModStrAR(pItemXndxLocal) = Format(lItemObj.MetaData.LastUpdatedTime, "yyyy-MM-dd HH:mm:ss")
        End If
        WhereAt = "AITAR Data Ext  List 2"
        ' ToUpper on a Nothing name raises an error. With ErrHandlerAI active, that leads to a
        ' report and a False result.
        ItemXNameUCAR(pItemXndxLocal) = ItemXNameAR(pItemXndxLocal).ToUpper
        ItemXFNUCAR(pItemXndxLocal) = ItemXFNAR(pItemXndxLocal).ToUpper
        If ItemXParentAR(pItemXndxLocal) IsNot Nothing Then
            ItemXParentUCAR(pItemXndxLocal) = ItemXParentAR(pItemXndxLocal).ToUpper
        End If

        WhereAt = "AITAR after Data Ext  List 2"
        ' Without pNdx, ItemXndx ends one past the slot just written and ThisItemNdx points at
        ' that slot. For example, ItemXndx 5 writes slot 5 and leaves 5 and 6. With pNdx given,
        ' ItemXndx is left alone.
        If pNdx < 0 Then
            If ThisItemNdx < 0 Then
                ThisItemNdx = pItemXndxLocal
                pItemXndxLocal += 1
                ItemXndx = pItemXndxLocal
            Else
                ItemXndx = pItemXndxLocal + 1
                ThisItemNdx = pItemXndxLocal
            End If
        Else
            ThisItemNdx = pNdx
        End If
        WhereAt = "AITAR, Exit " & pItem
        AddItemToAR = True
        GoTo ExitingAI

ExitingAI:
        ' Every path out of the method except the testing-mode Exit Function passes here and logs
        ' the result and the reason.
        fnDebug("Add Item to AR " & AddItemToAR & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function

' In testing mode the debugger stops, and L, set to 0 before the stop, picks between retrying,
' leaving or skipping. Error 438 skips to the next statement. Any other error is reported and
' control resumes at ExitingAI, so the result is False when the error came before the final
' assignment.
ErrHandlerAI:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Item To AR Err=" & Ern & " " & Erd & " " & WhereAt
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Exit Function
            If L = 0 Then Resume Next
        End If
        If Ern = 438 Then
            Resume Next
        End If
        Msg = "Error occurred attempting to add an item" & vbCrLf & Msg
        pOutReason = Msg
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "CRITICAL", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume ExitingAI

    End Function
#End Region '' Item

End Class
