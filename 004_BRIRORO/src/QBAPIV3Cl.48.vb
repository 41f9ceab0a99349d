' Resolves account names that may start with an account number to an index in the account tables,
' and copies QuickBooks Online Item objects into shared per-item arrays and typed item variables.
' FixAccntNumSp tries three lookups in turn and returns the stored full name when one succeeds.
' GetItemRetFromOrType2 reads an item's fields and branches on its ItemType. When asked to add or
' update, it writes the item into the ItemX arrays at the shared ItemXndx slot. GetItemTaxCode
' writes its tax code and taxable flag to that same slot, so ItemXndx must point at the target
' slot before either is called. Option Compare Text makes every string comparison here
' case-insensitive.
Option Compare Text

Imports System.Runtime.Serialization.Formatters.Binary
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports System.Text.RegularExpressions
Imports System.Web
Imports DevDefined.OAuth.Utility
Imports Intuit.Ipp.AnyIntuitEntity
Imports Intuit.Ipp.GlobalTaxService
Imports Intuit.Ipp.Diagnostics
Imports System.Web.Security.AntiXss
Imports DevDefined.OAuth.Storage.Basic


Imports System.IO.File

Imports Intuit.Ipp.LinqExtender

Partial Public Class QBAPIV3Cl


    ''' <summary>
    ''' Returns the trimmed input unchanged unless a lookup succeeds; then it returns AccountFNAR at
    ''' the found index. pOutNdx is set to -4 on entry and stays negative when nothing is found.
    ''' pOutAccntNum is set to the first word whenever the first or second lookup succeeds, even if
    ''' the match was on the whole name.
    ''' </summary>
    Public Shared Function FixAccntNumSp(ByVal pAccnt As String,
                                       Optional ByRef pOutAccntNum As String = "",
                                       Optional ByRef pOutNdx As Integer = -3,
                                       Optional ByRef pOutReason As String = "") As String
        Dim NameBegLen As Integer
        Dim OutName As String = ""
        Dim wStr1 As String
        ' Tfn is what gets returned on every early exit, so callers always get at least a trimmed
        ' copy of pAccnt.
        Dim Tfn As String = pAccnt.Trim
        pOutNdx = -4
        pOutAccntNum = ""
        Dim wstr() As String
        ' When the feature flag is off, no lookup runs and only the trim is applied.
        If FixAccount4NumSpBol = False Then GoTo fxxx
        Try
            'TEMP HACK
            If pAccnt.Trim = "" Then
                pOutReason = "blank"
                GoTo fxxx
            End If

            ' Removes spaces next to colons, so "Parent : Child" becomes "Parent:Child" before the
            ' split on spaces below.
            Tfn = Tfn.Replace(" :", ":").Replace(": ", ":")
            '' See if there is an account number to resolve 
            wstr = Nothing
            ' Account numbers are only resolved when the company preferences are loaded and have
            ' account numbers turned on.
            If ThePreferences Is Nothing Then GoTo fxxx
            If ThePreferences.AccountingInfoPrefs.UseAccountNumbers = False Then GoTo fxxx
            ' Splits on single spaces: "1010 Checking" gives {"1010","Checking"}. A one-word name
            ' exits here with pOutNdx still -4.
            wstr = Tfn.Split(" ")
            If wstr.Length < 2 Then GoTo fxxx
            ' First attempt passes the whole normalized string as the name.
            pOutNdx = GetAccountNdx(Tfn, False, "", True, "", CType(-3, Intuit.Ipp.Data.AccountTypeEnum), False, Intuit.Ipp.Data.AccountTypeEnum.Bank, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
            If pOutNdx < 0 Then
                ' Second attempt passes an empty name and puts the first word in the fifth
                ' argument position instead.
                pOutNdx = GetAccountNdx("", False, "", True, wstr(0), CType(-3, Intuit.Ipp.Data.AccountTypeEnum), False, Intuit.Ipp.Data.AccountTypeEnum.Bank, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
            End If
            '' not found , try again
            If pOutNdx < 0 Then
                ' Mid is 1-based, so IndexOf+2 starts just after the first space. For "1010
                ' Checking" IndexOf is 4, and Mid from 6 gives "Checking".
                NameBegLen = Tfn.IndexOf(" ")
                OutName = Mid(Tfn, NameBegLen + 2).Trim
                pOutNdx = GetAccountNdx(OutName, False, "", True, "", CType(-3, Intuit.Ipp.Data.AccountTypeEnum), False, Intuit.Ipp.Data.AccountTypeEnum.Bank, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
            Else
                ' Reached when either of the first two lookups found an index, so the leading word
                ' is reported as the account number.
                pOutAccntNum = wstr(0).Trim
            End If
            ' Replaces the caller's text with the stored full name so later code uses the
            ' canonical spelling.
            If pOutNdx >= 0 Then Tfn = AccountFNAR(pOutNdx)
        Catch ex As Exception
            ' Err.Number is included alongside the exception message so the logged reason carries
            ' both codes.
            pOutReason = "Fix Accnt Num Sp Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            ' In testing mode execution halts in the debugger before the error dialog.
            If MyTesting = True Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
fxxx:
        ' Only logs when the result differs from the raw input. Because of Option Compare Text, a
        ' result that differs only in letter case is not logged, but one that differs only by
        ' trimmed spaces is.
        If Tfn <> pAccnt Then
            wStr1 = "Fix Accnt Num Sp exit " & Tfn & " " & pOutReason & " pOutNdx=" & pOutNdx & " using=" & FixAccount4NumSpBol
            fnDebug(wStr1, 5, False, True, True, False, False)
        End If
        Return Tfn
    End Function

    ''' <summary>
    ''' Points the class-level typed variable for pOrir at the given item. pOutItemRet receives the
    ''' same reference. Returns True on a match and False for any other type, because the function
    ''' value is left at its default on that path.
    ''' </summary>
    Public Function SetItemRetFromOrir(ByRef pOrir As Intuit.Ipp.Data.ItemTypeEnum,
                                       ByRef pOrItemRet As Intuit.Ipp.Data.Item,
                                       ByRef pOutItemRet As Intuit.Ipp.Data.Item,
                                       Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        pOutItemRet = pOrItemRet
        pOutItemRet = pOrItemRet
        Select Case pOrir
            Case Intuit.Ipp.Data.ItemTypeEnum.Service
                ItemServiceRet = pOutItemRet

            Case Intuit.Ipp.Data.ItemTypeEnum.Inventory
                ItemInventoryRet = pOutItemRet

            Case Intuit.Ipp.Data.ItemTypeEnum.NonInventory
                ItemNonInventoryRet = pOutItemRet

            Case Intuit.Ipp.Data.ItemTypeEnum.Group
                ItemGroupRet = pOutItemRet

            Case Intuit.Ipp.Data.ItemTypeEnum.InventoryAssembly
                ItemInventoryAssemblyRet = pOutItemRet

            Case Intuit.Ipp.Data.ItemTypeEnum.OtherCharge
                ItemOtherChargeRet = pOutItemRet

            Case Intuit.Ipp.Data.ItemTypeEnum.Payment
                ItemPaymentRet = pOutItemRet

            Case Intuit.Ipp.Data.ItemTypeEnum.SalesTaxGroup
                ItemSalesTaxGroupRet = pOutItemRet

            Case Intuit.Ipp.Data.ItemTypeEnum.SalesTax
                ItemSalesTaxRet = pOutItemRet

            Case Intuit.Ipp.Data.ItemTypeEnum.Subtotal
                ItemSubTotalRet = pOutItemRet

            Case Intuit.Ipp.Data.ItemTypeEnum.Discount
                ItemDiscountRet = pOutItemRet
            Case Intuit.Ipp.Data.ItemTypeEnum.FixedAsset
                ItemFixedAssetRet = pOutItemRet
            ' An ItemTypeEnum value without a case above leaves every typed variable unchanged and
            ' records the numeric enum value in the reason.
            Case Else
                pOutReason = "Set Item Ret From Orig failed - no match " &
                CStr(pOrir)
                fnDebug(pOutReason, 5, False, True, True, False, False)
                GoTo sxx
        End Select

        SetItemRetFromOrir = True

sxx:
    End Function


    ''' <summary>
    ''' Returns pOrItemRet for the handled item types and Nothing otherwise. When pAddItemX or
    ''' pUpdateItemX is True, it also fills every ItemX array at ItemXndx. Some array slots at
    ''' ItemXndx are written even when both flags are False.
    ''' </summary>
    Public Function GetItemRetFromOrType2(ByRef pOrItemRet As Intuit.Ipp.Data.Item,
                                          Optional ByRef pAddItemX As Boolean = False, Optional ByRef pUpdateItemX As Boolean = False, Optional ByRef pItemNdx As Integer = 0,
                                          Optional ByRef pOutReason As String = "") As Intuit.Ipp.Data.Item

        Dim ItemNdx As Integer = 0
        Dim ThisName As String = ""
        Dim ThisFN As String = ""
        Dim ItemObjRet As Intuit.Ipp.Data.Item = Nothing
        Dim ItemType As Intuit.Ipp.Data.ItemTypeEnum
        Dim ItemID As String
        Dim ItemFN As String
        Dim ItemDescription As String
        Dim ItemName As String
        Dim ItemSyncToken As String
        Dim wStr As String
        Dim PurchaseDesc As String = ""
        Dim ItemIncome As String = ""
        Dim ItemExpense As String = ""
        Dim ItemAsset As String = ""

        ' Any runtime error from here on jumps to the handler at the bottom, except where On Error
        ' Resume Next is switched on.
        On Error GoTo PopItemRetFromOrTypex

        If pAddItemX = True Then
            ItemNdx = ItemXndx
        End If

        ItemType = pOrItemRet.Type

        Dim Vendor As String

        Dim OrItemObjRet As Intuit.Ipp.Data.Item
        Dim itm As Intuit.Ipp.Data.ItemTypeEnum
        itm = pOrItemRet.Type

        itm.ToString()
        OrItemObjRet = Nothing
        ItemDescription = ""
        ItemName = ""
        ItemFN = ""
        QBGetVal(pOrItemRet.PrefVendorRef, Vendor, False, False, False)

        OrItemObjRet = pOrItemRet

        QBGetVal(pOrItemRet.PrefVendorRef, Vendor, False, False, False)
        ' OrItemObjRet holds the item from here on. The Service, Inventory, NonInventory and
        ' InventoryAssembly branches below jump to OutTake2 with it still set, so those types
        ' reach the array-filling block.
        OrItemObjRet = pOrItemRet


        QBGetVal(OrItemObjRet.Name, ItemName, False, False, False)
        ThisName = ItemName
        QBGetVal(OrItemObjRet.FullyQualifiedName, ItemFN, False, False, False)
        ThisFN = ItemFN
        ' sales price
        QBGetVal(OrItemObjRet.UnitPrice, PriceStr, False, False, False)
        ' the purchase cost
        QBGetVal(OrItemObjRet.PurchaseCost, CostStr, False, False, False)
        QBGetVal(OrItemObjRet.Description, ItemDescription, False, False, False)
        QBGetVal(OrItemObjRet.PurchaseDesc, PurchaseDesc, False, False, False)
        QBGetValRN(OrItemObjRet.IncomeAccountRef, ItemIncome, False, False)
        QBGetValRN(OrItemObjRet.ExpenseAccountRef, ItemExpense, False, False)
        QBGetValRN(OrItemObjRet.AssetAccountRef, ItemAsset, False, False)

        ItemID = OrItemObjRet.Id
        ItemSyncToken = OrItemObjRet.SyncToken

        ' Only the four stock-type items are handled in this Select. Each one sets its typed
        ' variable and jumps past the generic handling below.
        Select Case ItemType

            Case Intuit.Ipp.Data.ItemTypeEnum.Service, Intuit.Ipp.Data.ItemTypeEnum.Inventory, Intuit.Ipp.Data.ItemTypeEnum.NonInventory, Intuit.Ipp.Data.ItemTypeEnum.InventoryAssembly
                WhereAt = "GIRFOT,  typ=" & CStr(ItemType)
                If CInt(ItemType) = Intuit.Ipp.Data.ItemTypeEnum.Service Then
                    ItemServiceRet = pOrItemRet
                    QBGetVal(ItemServiceRet.Name, ThisName, False, False, False)
                    QBGetVal(ItemServiceRet.FullyQualifiedName, ThisFN, False, False, False)
                    QBGetVal(ItemServiceRet.Id, ItemID, False, False, False)
                    ItemNdx = ItemNdx
                    GoTo OutTake2
                End If

                If CInt(ItemType) = Intuit.Ipp.Data.ItemTypeEnum.Inventory Then
                    ItemInventoryRet = pOrItemRet
                    QBGetVal(ItemInventoryRet.Name, ThisName, False, False, False)
                    ThisFN = ThisName
                    Vendor = ""
                    QBGetVal(ItemInventoryRet.FullyQualifiedName, ThisFN, False, False, False)
                    QBGetValFN(ItemInventoryRet.PrefVendorRef, Vendor, False, False)
                    QBGetVal(ItemInventoryRet, Vendor, False, False, False)
                    QBGetVal(ItemInventoryRet.Id, ItemID, False, False, False)
                    ItemNdx = ItemNdx
                    GoTo OutTake2
                End If

                If CInt(ItemType) = Intuit.Ipp.Data.ItemTypeEnum.InventoryAssembly Then
                    ItemInventoryAssemblyRet = pOrItemRet
                    QBGetVal(ItemInventoryAssemblyRet.Name, ThisName, False, False, False)
                    QBGetVal(ItemInventoryAssemblyRet.FullyQualifiedName, ThisFN, False, False, False)
                    QBGetValFN(ItemInventoryAssemblyRet.PrefVendorRef, Vendor, False, False)
                    QBGetVal(ItemInventoryAssemblyRet, Vendor, False, False, False)
                    QBGetVal(ItemInventoryAssemblyRet.Id, ItemID, False, False, False)
                    ItemNdx = ItemNdx
                    GoTo OutTake2
                End If

                If CInt(ItemType) = Intuit.Ipp.Data.ItemTypeEnum.NonInventory Then
                    ItemNonInventoryRet = pOrItemRet
                    QBGetVal(ItemNonInventoryRet.Name, ThisName, False, False, False)
                    QBGetVal(ItemNonInventoryRet.FullyQualifiedName, ThisFN, False, False, False)
                    QBGetVal(ItemNonInventoryRet.Id, ItemID, False, False, False)
                    ItemNdx = ItemNdx
                    GoTo OutTake2
                End If
                Msg = "Bad ortype"
                fnDebug(Msg, 5, False, True, True, False, False)

                pOutReason = Msg
                GoTo Exitx

        End Select

        ' Cleared so that only the types listed below get an object back. Discount, and any type
        ' not listed, leaves it Nothing, so no arrays are filled and the function returns Nothing.
        OrItemObjRet = Nothing

        '     pOrItemRet  must be cast as the right type to do this. 
        If ItemType = Intuit.Ipp.Data.ItemTypeEnum.Discount Then
            WhereAt = "GIRFOT,  Disc"
        ElseIf ItemType = Intuit.Ipp.Data.ItemTypeEnum.Group Then

            OrItemObjRet = pOrItemRet


        ElseIf ItemType = Intuit.Ipp.Data.ItemTypeEnum.SalesTaxGroup Then

            OrItemObjRet = pOrItemRet


        ElseIf ItemType = Intuit.Ipp.Data.ItemTypeEnum.SalesTax Then

            OrItemObjRet = pOrItemRet


        ElseIf ItemType = Intuit.Ipp.Data.ItemTypeEnum.Payment Then

            OrItemObjRet = pOrItemRet


        ElseIf ItemType = Intuit.Ipp.Data.ItemTypeEnum.OtherCharge Then

            OrItemObjRet = pOrItemRet


        ElseIf ItemType = Intuit.Ipp.Data.ItemTypeEnum.Subtotal Then

            OrItemObjRet = pOrItemRet


        ElseIf ItemType = Intuit.Ipp.Data.ItemTypeEnum.FixedAsset Then

            OrItemObjRet = pOrItemRet

        End If

        ' Every type given a Case here keeps ThisFN equal to the short name and Vendor empty. Of
        ' the types that reach this point, only Subtotal falls to Case Else.
        If OrItemObjRet IsNot Nothing Then
            QBGetVal(OrItemObjRet.Name, ThisName, False, False, False)

            ThisFN = ThisName
            Vendor = ""
            Select Case ItemType
                Case (Intuit.Ipp.Data.ItemTypeEnum.Group)
                Case (Intuit.Ipp.Data.ItemTypeEnum.SalesTaxGroup)
                Case (Intuit.Ipp.Data.ItemTypeEnum.SalesTax)
                Case (Intuit.Ipp.Data.ItemTypeEnum.Discount)
                Case (Intuit.Ipp.Data.ItemTypeEnum.FixedAsset)

                Case (Intuit.Ipp.Data.ItemTypeEnum.Discount)
                Case (Intuit.Ipp.Data.ItemTypeEnum.OtherCharge)
                Case (Intuit.Ipp.Data.ItemTypeEnum.Payment)
                Case Else

                    ItemNdx = ItemNdx
                    ThisFN = ""
                    ' Errors are suppressed while FullyQualifiedName is tested. If it is Nothing,
                    ' the short name is used as the full name instead.
                    On Error Resume Next
                    Err.Clear()
                    If OrItemObjRet.FullyQualifiedName Is Nothing Then
                        Ern = Err.Number
                        Erd = Err.Description
                        On Error GoTo PopItemRetFromOrTypex
                        QBGetVal(OrItemObjRet.Name, ThisFN, False, False, False)
                    Else
                        On Error GoTo PopItemRetFromOrTypex
                        QBGetVal(OrItemObjRet.FullyQualifiedName, ThisFN, False, False, False)
                    End If

                    Vendor = ""

                    ' The preferred vendor is optional on an item, so errors while reading it are
                    ' ignored.
                    On Error Resume Next
                    QBGetValFN(OrItemObjRet.PrefVendorRef, Vendor, False, False)

                    ' item vendor
                    On Error GoTo PopItemRetFromOrTypex
            End Select

            WhereAt = "GIRFOT,  est 3456"
            OrItemObjRet = OrItemObjRet
            WhereAt = "GIRFOT,  IO 12121"

            ItemID = OrItemObjRet.Id
            ItemSyncToken = OrItemObjRet.SyncToken
        End If

        WhereAt = "GIRFOT,  Not IO 3444"
OutTake2:
        WhereAt = "GIRFOT,  Not IO 1"

        ' Both the jump from the stock-type branches and the fall-through from the generic branch
        ' arrive here. The description, price and cost fields are reset first, so the values
        ' written to the arrays below come from this block, not from the earlier reads.
        If OrItemObjRet IsNot Nothing Then
            ItemID = OrItemObjRet.Id
            ItemSyncToken = OrItemObjRet.SyncToken
            ItemDescription = ""
            PriceStr = ""
            CostStr = ""
            CostAmtStr = ""
            CostDbl = 0
            CostAmtDbl = 0
            On Error Resume Next

            ' If reading the full name fails, ItemFN keeps the value read near the top.
            ItemFN = OrItemObjRet.FullyQualifiedName

            On Error GoTo PopItemRetFromOrTypex

            '' need the salestaxcode for the description 


            WhereAt = "GIRFOT Try Sales tax code "
            ' GetItemTaxCode already stores the code and taxable flag at ItemXndx itself. This
            ' writes the slot again even when neither add nor update was requested.
            ItemXTaxCodeAR(ItemXndx) = GetItemTaxCode(OrItemObjRet)
            wStr = "Get ItemRet From OrElse Type new  tax code=" &
                          ItemXTaxCodeAR(ItemXndx) & " tax=" &
                          ItemXTaxableAR(ItemXndx) &
                          " item=" & ItemFN & " ndx=" &
                         CStr(ItemXndx)
            fnDebug(wStr, 8, False, True, True, False, False)
            WhereAt = "GIRFOT,  Not IO 2"

            ' Class name and class id go into slot ItemXndx regardless of the add/update flags.
            QBGetValRN(OrItemObjRet.ClassRef, ItemXClassAR(ItemXndx), False, False)
            QBGetValRV(OrItemObjRet.ClassRef, ItemXClassIDAR(ItemXndx), False, False)

            If Len(ItemDescription) = 0 Then
                ItemNdx = ItemNdx
            End If

            ' Each of name and full name fills in for the other when empty, so both array columns
            ' get a value if either exists.
            If Len(ItemFN) = 0 Then ItemFN = ItemName
            If Len(ItemName) = 0 Then ItemName = ItemFN

            WhereAt = "GIRFOT,  Not IO 4"
            Dim NumBol As Boolean = False
            Dim MaxLenOrig As Integer = 200
            Dim MaxLen As Integer = 100
            Dim Entity As String = ""
            Dim NumVal As Integer = -33
            ' Runs before the remaining writes at ItemXndx.
            CheckItemXBounds(NumBol, MaxLenOrig, MaxLen, NumVal, False, False, Entity)


            ' The type is recorded at ItemXndx for every item reaching this block, even without
            ' add or update.
            ItemXTypeAR(ItemXndx) = pOrItemRet.Type
            If pUpdateItemX = True OrElse pAddItemX = True Then

                ItemXDescAR(ItemXndx) = ItemDescription
                ItemXFNAR(ItemXndx) = ItemFN
                ItemXTypeAR(ItemXndx) = ItemType
                ItemXNameAR(ItemXndx) = ItemName
                ItemXIDAR(ItemXndx) = ItemID
                ItemXConfirmedAR(ItemXndx) = True
                ItemXConfirmedRecentAR(ItemXndx) = True
                ItemXPriceAR(ItemXndx) = PriceStr
                ItemXCostAR(ItemXndx) = CostStr

                ItemXIDAR(ItemXndx) = ItemID
                ItemXSyncTokenAR(ItemXndx) = OrItemObjRet.SyncToken
                ItemXPrefVendorAR(ItemXndx) = Vendor
                ItemXTypeAR(ItemXndx) = ItemType

                ItemXTaxCodeAR(ItemXndx) = GetItemTaxCode(OrItemObjRet)
                wStr = "Get ItemRet From OrElse Type new 222 tax code=" & ItemXTaxCodeAR(ItemXndx) & " tax=" & CStr(ItemXTaxableAR(ItemXndx)) & " Item=" & ItemFN & " ndx=" & CStr(ItemXndx)
                fnDebug(wStr, 8, False, True, True, False, False)


                ' This fixed format makes the timestamps sort correctly as plain strings.
                ItemXDateTimeCreatedStrAR(ItemXndx) = Format(OrItemObjRet.MetaData.CreateTime, "yyyy-MM-dd HH:mm:ss")
                ItemXDateTimeModStrAR(ItemXndx) = Format(OrItemObjRet.MetaData.LastUpdatedTime, "yyyy-MM-dd HH:mm:ss")
                ' ParentRef and Sku may be missing on some item types, so errors here are ignored.
                On Error Resume Next
                If OrItemObjRet.ParentRef IsNot Nothing Then
                    ItemXParentAR(ItemXndx) = OrItemObjRet.ParentRef.name
                End If
                QBGetVal(OrItemObjRet.Sku, ItemXSKUAR(ItemXndx), False, False, False)
                On Error GoTo PopItemRetFromOrTypex
                ' Upper-case copies are stored next to the originals for each slot.
                ItemXNameUCAR(ItemXndx) = ItemXNameAR(ItemXndx).ToUpper
                ItemXFNUCAR(ItemXndx) = ItemXFNAR(ItemXndx).ToUpper
                ' The parent column stays Nothing for top-level items, so its upper-case copy is
                ' only made when a parent exists.
                If ItemXParentAR(ItemXndx) IsNot Nothing Then
                    ItemXParentUCAR(ItemXndx) = ItemXParentAR(ItemXndx).ToUpper
                End If

                ' Only an add moves to the next slot. An update overwrites the current slot and
                ' leaves ItemXndx where it was.
                If pAddItemX = True Then
                    ItemXndx = ItemXndx + 1
                End If
            End If
        Else
            ItemNdx = ItemNdx
        End If
        ' This is the same object passed in, or Nothing for Discount and unlisted types.
        ItemObjRet = OrItemObjRet
Exitx:
        Return ItemObjRet

' Error handler for the whole function. Errors equal to qbErrNotInVer resume at the next
' statement.
PopItemRetFromOrTypex:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Item Ret From OR Type Err=" & Ern & " " & Erd
        If Err.Number = qbErrNotInVer Then Resume Next
        If MyTesting = True Then
            Stop
            ' In testing mode, Resume retries the statement that failed after the debugger stop.
            Resume
        End If

        Msg = "Error occurred " & vbCrLf & Msg

        pOutReason = Msg
        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        ' Returns whatever ItemObjRet held when the error hit, which is Nothing unless the failure
        ' came after the final assignment.
        Return ItemObjRet
    End Function

    ''' <summary>
    ''' Writes the item's sales tax code and taxable flag into slot ItemXndx and returns the code.
    ''' Returns an empty string when the item is Nothing or an error stops it early.
    ''' </summary>
    Public Shared Function GetItemTaxCode(ByRef pItemObj As Intuit.Ipp.Data.Item,
                                     Optional ByRef pOutReason As String = "") As String
        GetItemTaxCode = ""

        On Error GoTo GetItemTaxCodex

        If pItemObj Is Nothing Then
            Call fnDebug("Get Item Tax Code the object is nothing ", 5, False, True, True, False, False)
            GoTo Exitx
        End If

        ' The code comes from the name of SalesTaxCodeRef.
        QBGetValRN(pItemObj.SalesTaxCodeRef, ItemXTaxCodeAR(ItemXndx), False, False)
        ItemXTaxableAR(ItemXndx) = pItemObj.Taxable

        ' In the US, an item without a code gets "Tax" or "Non" from its Taxable flag. Elsewhere
        ' an empty code stays empty. Under Option Compare Text "us" also matches.
        If ItemXTaxCodeAR(ItemXndx) = "" Then
            If QBCountry = "US" Then
                If pItemObj.Taxable = True Then
                    ItemXTaxCodeAR(ItemXndx) = "Tax"
                Else
                    ItemXTaxCodeAR(ItemXndx) = "Non"
                End If

            End If
        End If
        GetItemTaxCode = ItemXTaxCodeAR(ItemXndx)
' Both the normal path and the Nothing path log the result at level 8.
Exitx:
        fnDebug("Get Item Tax Code exit " & GetItemTaxCode & " tax code=" & ItemXTaxCodeAR(ItemXndx) &
                        " taxable=" & CStr(ItemXTaxableAR(ItemXndx)) & " Item=" & Item & " ndx=" & CStr(ItemXndx), 8, False, True, True, False, False)
        Exit Function

' Error 438 is the runtime's "object doesn't support this property or method". It and
' qbErrNotInVer are skipped with Resume Next in both modes, so a missing property leaves the
' slot's earlier value.
GetItemTaxCodex:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Item Tax Code err=" & Ern & " " & Erd & vbCrLf & WhereAt

        If MyTesting = True Then
            If Ern = qbErrNotInVer Or Ern = 438 Then Resume Next
            Stop
            If Ern = qbErrNotInVer Or Ern = 438 Then
                Resume Next
                Resume
            End If
        Else
            ' Outside testing, any other error is reported and the function returns its current
            ' value, which is "" unless the final assignment already ran.
            If Ern = qbErrNotInVer Or Ern = 438 Then Resume Next
            pOutReason = Msg
            Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End If
    End Function
End Class
