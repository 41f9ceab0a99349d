' Translates between Intuit.Ipp.Data item types and the type strings and short codes used in this
' class, and resolves an item name, list ID or SKU to a slot in a set of parallel cached item
' arrays. GetItemOrirFromString and GetItemTypeStringFromOrir map strings to ItemTypeEnum and
' back, and the keyword order in the first makes every string the second produces map back to the
' same type. GetThisItemNdx searches the cache arrays (ItemXFNAR, ItemXIDAR, ItemXSKUAR and their
' companions, indexed alike and scanned up to ItemXndx). It can query the service through
' QBAPIItemQuerySub, writes any result back with AddItemToARandCollection or AddItemToAR, and
' returns the slot. Each method records its phase in the shared WhereAt, catches its own errors
' and reports them through pOutReason and DoErrorsNoReturn.
Option Compare Text

Imports Intuit.Ipp.Data

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Matching is by substring on the upper-cased text, so "ItemNonInventory" becomes
    ''' "ITEMNONINVENTORY", misses ASSEMBLY, DISCOUNT, TAXGROUP, GROUP and OTHERCHARGE, and stops at
    ''' NONINVENTORY.
    ''' </summary>
    Public Shared Function GetItemOrirFromString(ByRef pString As Object, Optional ByRef pOutReason As String = "") As Intuit.Ipp.Data.ItemTypeEnum
        ' The error handler puts WhereAt into its message, so the message shows whether the
        ' failure came before or after matching.
        WhereAt = "GIORIR starting"
        On Error GoTo L1
        Dim sUCase As String
        If pString = "" Then
            pOutReason = "Blank"
            Exit Function
        End If
        ' -3 is the no-match result; it is set after the blank check, so blank input returns the
        ' enum's default zero value with pOutReason "Blank".
        GetItemOrirFromString = -3
        sUCase = UCase(pString)
        ' The order of these tests matters: a keyword that contains a shorter one comes first, so
        ' TAXGROUP precedes GROUP and TAX, NONINVENTORY precedes INVENTORY, and ASSEMBLY precedes
        ' INVENTORY so that "ItemInventoryAssembly" yields Assembly.
        If InStr(sUCase, "ASSEMBLY") Then
            GetItemOrirFromString = Intuit.Ipp.Data.ItemTypeEnum.Assembly
        ElseIf InStr(sUCase, "DISCOUNT") Then
            GetItemOrirFromString = Intuit.Ipp.Data.ItemTypeEnum.Discount
        ElseIf InStr(sUCase, "TAXGROUP") Then
            GetItemOrirFromString = Intuit.Ipp.Data.ItemTypeEnum.TaxGroup
        ElseIf InStr(sUCase, "GROUP") Then
            GetItemOrirFromString = Intuit.Ipp.Data.ItemTypeEnum.Group
        ElseIf InStr(sUCase, "OTHERCHARGE") Then
            GetItemOrirFromString = Intuit.Ipp.Data.ItemTypeEnum.OtherCharge
        ElseIf InStr(sUCase, "NONINVENTORY") Then
            GetItemOrirFromString = Intuit.Ipp.Data.ItemTypeEnum.NonInventory
        ElseIf InStr(sUCase, "INVENTORY") Then
            GetItemOrirFromString = Intuit.Ipp.Data.ItemTypeEnum.Inventory
        ElseIf InStr(sUCase, "PAYMENT") Then
            GetItemOrirFromString = Intuit.Ipp.Data.ItemTypeEnum.Payment
        ElseIf InStr(sUCase, "TAX") Then
            GetItemOrirFromString = Intuit.Ipp.Data.ItemTypeEnum.Tax
        ElseIf InStr(sUCase, "SERVICE") Then
            GetItemOrirFromString = Intuit.Ipp.Data.ItemTypeEnum.Service
        ElseIf InStr(sUCase, "SUBTOTAL") Then
            GetItemOrirFromString = Intuit.Ipp.Data.ItemTypeEnum.Subtotal
        ElseIf InStr(sUCase, "FIXEDASSET") Then
            GetItemOrirFromString = Intuit.Ipp.Data.ItemTypeEnum.FixedAsset
        End If
        WhereAt = "GIORIR Ending"
L0:
        Exit Function
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Item Orir From String Err=" & Ern & " " & Erd & " " & WhereAt
        ' In testing, Stop breaks into the debugger and Resume retries the failing statement;
        ' otherwise the message is reported and Resume L0 leaves with whatever result was already
        ' set, -3 once the sentinel was assigned.
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume L0
    End Function
    ''' <summary>
    ''' Each of the twelve cases picks a type string and a short code; any other enum value returns
    ''' "" with pOutTypeCode "". The default code is Mid(retS, 5, 1), the letter after "Item", so
    ''' "ItemService" gives "S".
    ''' </summary>
    Public Shared Function GetItemTypeStringFromOrir(ByRef pTT As Intuit.Ipp.Data.ItemTypeEnum, Optional ByRef pOutTypeCode As Object = Nothing, Optional ByRef pOutReason As String = "") As String
        On Error GoTo L0
        WhereAt = "GITTSFO starting"

        pOutTypeCode = ""
        Dim retS As String = ""
        Select Case pTT
            Case Intuit.Ipp.Data.ItemTypeEnum.Inventory
                retS = "ItemInventory"
                pOutTypeCode = Mid(retS, 5, 1)
            Case Intuit.Ipp.Data.ItemTypeEnum.Assembly
                retS = "ItemInventoryAssembly"
                ' Fixed codes are used where the fifth letter would repeat another type's:
                ' Assembly's would be "I" like Inventory's, and Subtotal's and Tax's would be "S"
                ' like Service's.
                pOutTypeCode = "A"
            Case Intuit.Ipp.Data.ItemTypeEnum.NonInventory
                retS = "ItemNonInventory"
                pOutTypeCode = Mid(retS, 5, 1)
            Case Intuit.Ipp.Data.ItemTypeEnum.Service
                retS = "ItemService"
                pOutTypeCode = Mid(retS, 5, 1)
            Case Intuit.Ipp.Data.ItemTypeEnum.Subtotal
                retS = "ItemSubtotal"
                pOutTypeCode = "T"
            Case Intuit.Ipp.Data.ItemTypeEnum.Tax
                retS = "ItemSalesTax"
                pOutTypeCode = "X"
            Case Intuit.Ipp.Data.ItemTypeEnum.TaxGroup
                retS = "ItemSalesTaxGroup"
                pOutTypeCode = "XG"
            Case Intuit.Ipp.Data.ItemTypeEnum.Payment
                retS = "ItemPayment"
                pOutTypeCode = Mid(retS, 5, 1)
            Case Intuit.Ipp.Data.ItemTypeEnum.Group
                retS = "ItemGroup"
                pOutTypeCode = Mid(retS, 5, 1)
            Case Intuit.Ipp.Data.ItemTypeEnum.OtherCharge
                retS = "ItemOtherCharge"
                pOutTypeCode = Mid(retS, 5, 1)
            Case Intuit.Ipp.Data.ItemTypeEnum.Discount
                retS = "ItemDiscount"
                pOutTypeCode = Mid(retS, 5, 1)
            Case Intuit.Ipp.Data.ItemTypeEnum.FixedAsset
                retS = "ItemFixedAsset"
                pOutTypeCode = Mid(retS, 5, 1)
            Case Else
        End Select

        ' Returning here keeps the success path out of the handler at L0, which has no Resume and
        ' ends the function after reporting.
        Return retS
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Item Type String From Orir Err=" & Ern & " " & Erd & " " & WhereAt
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
    End Function
    ''' <summary>
    ''' Instance method, unlike the others. It returns the same Item reference it was given and
    ''' copies its Type into pOutOrir; a Nothing argument fails on the Type read and goes to the
    ''' handler.
    ''' </summary>
    Public Function GetItemRetObjFromOrItem(ByRef pOrObj As Intuit.Ipp.Data.Item, Optional ByRef pOutOrir As Intuit.Ipp.Data.ItemTypeEnum = ItemTypeEnum.Assembly, Optional ByRef pOutReason As String = "") As Intuit.Ipp.Data.Item
        On Error GoTo L0
        WhereAt = "GITTSFO starting"
        Dim sTn As String
        sTn = pOrObj.Type
        pOutOrir = pOrObj.Type
        Dim retObj As Intuit.Ipp.Data.Item = pOrObj
        If MyTesting Then If retObj Is Nothing Then Stop
        Return retObj
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Item Type String From Orir Err=" & Ern & " " & Erd & " " & WhereAt
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
    End Function

    ''' <summary>
    ''' Returns the cache slot of the item: -333 when no name, list ID or SKU is given, -99 when
    ''' neither the cache nor the query matched. A cache hit returns at once unless a query is asked
    ''' for; a query result is written into the cache and marked confirmed.
    ''' </summary>
    Public Shared Function GetThisItemNdx(ByRef pItem As String _
       , Optional ByVal pgmFInvItem As Short = -4 _
       , Optional ByRef pListID As String = "" _
       , Optional ByVal pDoQuery As Boolean = True _
       , Optional ByRef pOutItemRet As Intuit.Ipp.Data.Item = Nothing _
       , Optional ByRef pOutORItemRet As Intuit.Ipp.Data.Item = Nothing _
       , Optional ByRef pOutItemTypeEnum As ItemTypeEnum = Nothing _
       , Optional ByRef pAddToCol As Boolean = False _
       , Optional ByRef pCol As Collection = Nothing _
       , Optional ByRef pOutQueryJustDoneBol As Boolean = False _
       , Optional ByRef pDoQueryIfNotRecent As Boolean = False _
       , Optional ByRef pMatchSubItem As Boolean = True _
       , Optional ByRef pOutItemName As String = "",
        Optional ByRef pOffset As Short = -9,
        Optional pSize As String = "",
         Optional pAttribute As String = "",
         Optional ptxtItemsSpecialRepFrom As String = "",
         Optional LinesHorizontalOffset As Integer = 0, Optional pFrmStoreControls_chkItemSpecialCombineSpaces As Boolean = False, Optional pFrmMain_chkMatchSubItemsToItems As Boolean = False, Optional pfrmSettingsBase_chkDontUseItemSubMatchLookup As Boolean = False, Optional ByVal pSKU As String = "", Optional ByRef pDoQueryIfNotInArray As Boolean = True _
       , Optional ByRef pOutId As String = "", Optional ByRef pOutDupSkusItemLO As List(Of Intuit.Ipp.Data.Item) = Nothing, Optional ByRef pOutReason As String = "") As Integer

        Dim ItemSKU As String = ""
        Dim ThisItemCnt As String = ""
        Dim RetS As String = ""
        Dim ThisFNUC As String
        Dim ThisSub1 As String
        Dim ConfirmedRecent As Boolean
        Dim FoundNdx As Integer
        Dim ThisItemX As Integer
        Dim Ix As Integer
        Dim ThisItemType As ItemTypeEnum

        pOutReason = ""
        pOutORItemRet = Nothing
        WhereAt = "GTINdx Entry "
        ' -333 reaches the return only when nothing below assigns ItemNdx, as on the blank-key
        ' exit.
        Dim ItemNdx As Integer = -333
        pOutId = ""

        Try

            If pItem = "" AndAlso pListID = "" AndAlso pSKU = "" Then
                pOutReason = "No Item " & pItem & "/" & pListID & "/" & pSKU
                GoTo LXit
            End If

            ' An unfilled cache forces a service query, whatever the caller asked.
            If ItemXFNAR Is Nothing Then pDoQuery = True

            Dim ItemUC As String = UCase(pItem)
            FoundNdx = -2199

            ' ThisItemNdx is a class field, not the result; it is reset on each call, set to
            ' thisItemNdxAlreadyDoneCon only after a query finds nothing, and the query below is
            ' skipped when the two are equal.
            ThisItemNdx = -30393 'dont Return this result
            pOutItemName = pItem

            ' Both arrays hold one entry per ";"-separated part, trimmed, with "~" turned into a
            ' space, and sAR2 also drops "{NULL}": for "a~b; {NULL}", sAR is "a b","{NULL}" and
            ' sAR2 is "a b","".
            If ptxtItemsSpecialRepFrom <> "" Then
                sAR = Split(ptxtItemsSpecialRepFrom, ";")
                sarCnt = UBound(sAR)
                For Ix = 0 To sarCnt
                    sAR(Ix) = Replace(Trim(sAR(Ix)), "~", " ")
                Next
                sAR2 = Split(ptxtItemsSpecialRepFrom, ";")
                sar2Cnt = UBound(sAR2)
                For Ix = 0 To sar2Cnt
                    sAR2(Ix) = Replace(Replace(Trim(sAR2(Ix)), "~", " "), "{NULL}", "")
                Next
            End If

            ' Collapses space runs in the search name only, longest pattern first: six spaces
            ' become two after the five-space pass and one after the two-space pass. The scan
            ' below applies the same passes to cached names.
            If pFrmStoreControls_chkItemSpecialCombineSpaces = True Then
                ItemUC = Replace(Replace(Replace(Replace(ItemUC, "     ", " "), "    ", " "), "   ", " "), "  ", " ")
            End If

            Dim pTempArrayInx As Integer
            ThisItemX = -992
            pTempArrayInx = -4
            ' Array.IndexOf throws ArgumentNullException on a Nothing array, and this call is made
            ' before any lookup when ItemXFNAR is still Nothing.
            If ItemXFNAR Is Nothing Then CheckItemXBounds(True, 10, 100, -33, False, False, "")

            ' Array.IndexOf compares strings ordinally and ignores Option Compare Text, so these
            ' lookups are case-sensitive; the upper-case retries and UCase scans cover other
            ' casings.
            If pListID <> "" Then
                ThisItemX = Array.IndexOf(ItemXIDAR, pListID)
            ElseIf pSKU <> "" Then
                ' The first and last positions of the SKU are taken, first as given and then
                ' upper-cased; if they differ, for example first 4 and last 9, the duplicate is
                ' reported but the first slot is used.
                ThisItemX = Array.IndexOf(ItemXSKUAR, pSKU)
                pTempArrayInx = Array.LastIndexOf(ItemXSKUAR, pSKU)
                ItemSKU = pSKU.ToUpper
                If ThisItemX < 0 Then ThisItemX = Array.IndexOf(ItemXSKUAR, ItemSKU)
                If pTempArrayInx < 0 Then pTempArrayInx = Array.LastIndexOf(ItemXSKUAR, ItemSKU)
                If ThisItemX > -1 Then
                    If ThisItemX <> pTempArrayInx Then
                        pOutReason = " Multiple SKUs found " & pSKU
                        fnDebug("Get This Item Ndx " & pOutReason, 5, False, True, True, False, False)
                    End If
                End If
                ' No exact hit, so every filled slot is compared case-insensitively; a hit jumps
                ' to GotItem, skipping the name and sub-item fallbacks, and a miss leaves -2221,
                ' which becomes -99 below.
                If ThisItemX < 0 Then
                    For ThisItemX = 0 To ItemXndx - 1
                        If UCase(ItemXSKUAR(ThisItemX)) = ItemSKU Then
                            FoundNdx = ThisItemX
                            ItemNdx = ThisItemX
                            GoTo GotItem
                        End If
                    Next
                    ThisItemX = -2221
                End If
                If ThisItemX > -1 AndAlso ThisItemX <> pTempArrayInx Then
                    If pOutReason <> "" Then
                        If pOutReason.Contains(" Multiple SKUs") <> True Then
                            pOutReason = " Multiple SKUs found " & pSKU
                            fnDebug("Get This Item Ndx " & pOutReason, 5, False, True, True, False, False)
                            pOutDupSkusItemLO = New List(Of Intuit.Ipp.Data.Item)
                        End If
                    End If
                End If
            Else
                ' Exact full name first, then the upper-cased, possibly space-collapsed form in
                ' ItemXFNUCAR.
                ThisItemX = Array.IndexOf(ItemXFNAR, pItem)
                If ThisItemX < 0 Then
                    ThisItemX = Array.IndexOf(ItemXFNUCAR, ItemUC)
                End If
            End If

            ' Any failed lookup, including one by list ID or SKU, may still match pItem exactly
            ' against the sub-item names when this setting is on.
            If ThisItemX < 0 Then
                If pFrmMain_chkMatchSubItemsToItems Then
                    ThisItemX = Array.IndexOf(ItemXNameAR, pItem)
                End If
            End If

            If ThisItemX > -1 Then
                ItemNdx = ThisItemX
                FoundNdx = ThisItemX
            Else
                FoundNdx = -99
                ThisItemX = -99
            End If

            pOutORItemRet = Nothing

            ' Last resort for every key kind: the scan starts at an exact full-name hit if there
            ' is one, else at slot 0. If the lookups missed "widget" against a cached "Widget",
            ' UCase gives "WIDGET" on both sides and the scan stops there.
            If ThisItemX < 0 Then
                ThisItemX = Array.IndexOf(ItemXFNAR, pItem)
                If ThisItemX < 0 Then ThisItemX = Array.IndexOf(ItemXFNAR, ItemUC)
                If ThisItemX < 0 Then ThisItemX = 0
                For ThisItemX = ThisItemX To ItemXndx - 1
                    ThisSub1 = ""
                    ThisFNUC = UCase(ItemXFNAR(ThisItemX))
                    If pFrmMain_chkMatchSubItemsToItems = True Then
                        If pMatchSubItem = True Then
                            ThisSub1 = UCase(ItemXNameAR(ThisItemX))
                        End If
                    End If
                    If pFrmStoreControls_chkItemSpecialCombineSpaces = True Then
                        ThisSub1 = Replace(Replace(Replace(Replace(ThisSub1, "     ", " "), "    ", " "), "   ", " "), "  ", " ")
                        ThisFNUC = Replace(Replace(Replace(Replace(ThisFNUC, "     ", " "), "    ", " "), "   ", " "), "  ", " ")
                    End If
                    ' The ThisSub1 <> "" test keeps a blank sub-item name, as left when sub-item
                    ' matching is off, from matching a blank search name.
                    If (ItemUC = ThisFNUC OrElse (ItemUC = ThisSub1 AndAlso ThisSub1 <> "")) Then
                        FoundNdx = ThisItemX
                        ItemNdx = ThisItemX
                        GoTo GotItem
                    End If
                Next
            End If
GotItem:
            ' A hit reads its type, recent flag and full name from the cache, then leaves with the
            ' slot unless a query was asked for, or pDoQueryIfNotRecent is set and the slot is not
            ' confirmed recent.
            If FoundNdx > -1 Then
                pOutItemTypeEnum = ItemXTypeAR(FoundNdx)
                ConfirmedRecent = ItemXConfirmedRecentAR(FoundNdx)
                pOutItemName = ItemXFNAR(FoundNdx)
                If pDoQuery = False AndAlso Not (pDoQueryIfNotRecent AndAlso ConfirmedRecent = False) Then GoTo LXit
            End If

            Dim OutItem1 As Intuit.Ipp.Data.Item = Nothing
            Dim FIRR As Object
            ' From here ItemNdx is negative on a miss and is set again only if the query result
            ' gets a slot.
            ItemNdx = FoundNdx
            Dim ThisItemN As String = pItem
            Dim ThisMatchCriterion As ENMatchCriterion = -3
            Dim MatchCnt As Integer = 0

            ' A cache miss queries the service by default because pDoQueryIfNotInArray defaults to
            ' True. A hit with pDoQuery False has already left at 306 unless it is not recent and pDoQueryIfNotRecent is set.
            If pDoQuery OrElse (pDoQueryIfNotRecent AndAlso ConfirmedRecent = False) OrElse (ItemNdx < 0 AndAlso pDoQueryIfNotInArray = True) Then
                ' Only ever set to True here, so a caller must pass False to learn whether a query
                ' ran.
                pOutQueryJustDoneBol = True

                CollectionClear(ItemSubNamesCollection)

                Dim FromItem As List(Of Intuit.Ipp.Data.Item) = Nothing
                Dim OutItem As Boolean
                ' When skipped, OutItem stays False and the not-found branch runs.
                If ThisItemNdx <> thisItemNdxAlreadyDoneCon Then
                    FromItem = QBAPIItemQuerySub _
                  (ThisItemN, pListID, "", False, -1, "" _
                  , ItemSubNamesCollection _
                 , True, True, False, ThisMatchCriterion, "", "", ThisMatchCriterion >= 0 _
                  , pSKU, False, Nothing, MatchCnt, -33, ThisItemType, FIRR, OutItem1, False, pOutId _
                      , "", "", "", "", "", "", "", "", "", False, "", RetS)

                    ' Any non-empty list counts as found. For a list of more than one item, its
                    ' first item becomes OutItem1 and FIRR; otherwise both keep the values they
                    ' have after the query call.
                    OutItem = Not aIsNothingOrEmpty(FromItem, "")
                    pOutReason = pOutReason & RetS
                    If MatchCnt > 1 OrElse (Not FromItem Is Nothing AndAlso FromItem.Count > 1) OrElse (pOutReason <> "" AndAlso pOutReason.Contains("Multiple SKUs") = True) Then
                        If Not FromItem Is Nothing AndAlso FromItem.Count > 1 Then
                            OutItem1 = FromItem(0)
                            FIRR = FromItem(0)
                        End If
                    End If
                End If
                ' A miss appends a line to the shared Msg and records it in ThisItemNdx; ItemNdx
                ' stays negative.
                If OutItem = False Then
                    Msg &= "Item " & ThisItemCnt & " Not found GetThisItemXNdx for " & pOutItemName & vbCrLf
                    ThisItemNdx = thisItemNdxAlreadyDoneCon
                Else
                    If ThisMatchCriterion >= 0 AndAlso MatchCnt > 1 Then
                        fnDebug("Get This Item Ndx more than 1 found. Cnt=" & ItemSubNamesCollection.Count, 5, False, True, True, False, False)
                    End If
                    pOutORItemRet = OutItem1
                    ' OutItem1 must be set whenever the list is non-empty, or reading its Type
                    ' throws into the Catch.
                    pOutItemTypeEnum = OutItem1.Type
                    ' A cache miss gets a slot: FoundNdx if the add sets it, else the last filled
                    ' slot, so ItemXndx 11 gives 10. A False return with RetB at vbCancel leaves
                    ' with ItemNdx still negative.
                    If FoundNdx < 0 Then
                        B = AddItemToARandCollection(pOutItemName, OutItem1, ThisItemType, FIRR, FoundNdx, pAddToCol, pCol, False, RetS)
                        pOutReason = pOutReason & RetS
                        If B = False AndAlso RetB = vbCancel Then
                            GoTo LXit
                        End If
                        If FoundNdx > -1 Then
                            ItemNdx = FoundNdx
                        Else
                            ItemNdx = ItemXndx - 1
                        End If
                    Else
                        ' A cache hit refreshes its existing slot and keeps FoundNdx as the
                        ' result.
                        If AddItemToAR(pOutItemName, OutItem1, FIRR, ThisItemType, False, FoundNdx, Nothing, RetS) = False Then GetThisItemNdx = GetThisItemNdx
                        pOutReason = pOutReason & " " & RetS
                        ItemNdx = FoundNdx
                    End If
                    ' Sets ItemXConfirmedAR, a different array from the ItemXConfirmedRecentAR
                    ' flag read at GotItem.
                    If ItemNdx > -1 Then
                        ItemXConfirmedAR(ItemNdx) = True
                    End If
                    pOutItemRet = FIRR
                End If
            End If

LXit:
        Catch ex As Exception

            ' The reason is replaced, not appended, and the method still returns whatever ItemNdx
            ' held when the exception was raised.
            pOutReason = "Get This Item Ndx Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

        End Try

        ' Reasons are built by appending with leading spaces, so trimming removes the leading
        ' space.
        pOutReason = Trim(pOutReason)
        ' Any exit with a valid slot, cached or newly added, reports the cache's full name and ID,
        ' replacing any ID the query put in pOutId.
        If ItemNdx > -1 Then
            pOutItemName = ItemXFNAR(ItemNdx)
            pOutId = ItemXIDAR(ItemNdx)
        End If

        WhereAt = "GTINdx Exit " & ItemNdx & " " & pOutReason & " Out Item Name=" & pOutItemName
        Return ItemNdx
    End Function
End Class
