' Maps item names through find/replace tables and records QBFC item query results into the
' module's parallel ItemX arrays. MakeReplace scans the pattern table and returns the replacement
' for the first pattern that matches. It can also set the shared ThisItemListID and return a
' companion value. AddItemToARandCollection takes either an OR item wrapper or an item object that
' is already unwrapped. It fills one array slot with unit set, part number, custom field names,
' name, type and tax data, then calls AddItemToAR. Both functions use module-level state such as
' WhereAT, ListID, ThisItemNdx and the Ern/Erd/Msg error variables.
Partial Module aLanviToM

    ''' <summary>
    ''' Matching uses VB Like on upper-cased text, so pFndAR entries may contain wildcards and the
    ''' comparison ignores case. For example, pIt "abc-1" against pFndAR(0) "ABC*" returns
    ''' pRepAR(0). When no pattern matches, pIt comes back unchanged.
    ''' </summary>
    Public Function MakeReplace(ByRef pIt As Object, ByRef pFndAR As Object, ByRef pRepAR As Object,
                                ByRef pNdx As Object,
                                Optional ByRef pTab3AR As Object = Nothing, Optional ByRef pOut3 As Object = Nothing,
                                Optional ByRef pReverse As Object = False,
                                Optional ByRef pRepListIDAR As Object = Nothing) As String
        'pfndar is what you find 
        'prepar is what you replace it with
        Dim i As Integer
        Dim RepWstr As String
        Dim ItXform As String
        On Error GoTo ERH
        fnDebug("Make Replace " & pIt & "/" & pReverse, 5, False, True, True, False)
        With frmMain
            ItXform = pIt
            ' An empty input returns before any table is touched, so pNdx and the arrays need not
            ' be valid in that case.
            If Len(pIt) = 0 Then Return ItXform
            WhereAT = "MR, Entry "
            ' Both branches scan upward from index 0 in the same way. The second branch also
            ' records the loop position in WhereAT for error messages.
            If pReverse Then
                ' pNdx is the count of used entries, so each array must hold at least pNdx
                ' elements.
                For i = 0 To pNdx - 1
                    RepWstr = pRepAR(i)
                    If UCase(pIt) Like UCase(pFndAR(i)) Then
                        ItXform = pRepAR(i)
                        'are we to find the list id
                        If Not IsNothing(pRepListIDAR) Then
                            ' An empty ID leaves ThisItemListID holding whatever value it had
                            ' before the call.
                            If pRepListIDAR(i) <> "" Then
                                ThisItemListID = pRepListIDAR(i)
                            End If
                        End If

                        ' pOut3 is written only when both the companion table and the output
                        ' variable are supplied.
                        If Not IsNothing(pTab3AR) And Not IsNothing(pOut3) Then
                            pOut3 = pTab3AR(i)
                        End If
                        fnDebug("Make Replace Exit found reversed " & ItXform, 5, False, True, True, False)
                        Return (ItXform)
                    End If
                Next i
            Else
                WhereAT = "MR, loops "
                For i = 0 To pNdx - 1
                    WhereAT = "MR, loop no " & i
                    RepWstr = pRepAR(i)
                    If UCase(pIt) Like UCase(pFndAR(i)) Then
                        ItXform = pRepAR(i)
                        If Not IsNothing(pRepListIDAR) Then
                            If pRepListIDAR(i) <> "" Then
                                ThisItemListID = pRepListIDAR(i)
                            End If
                        End If
                        WhereAT = "MR, Testing Tab 3 no " & i
                        If Not IsNothing(pTab3AR) And Not IsNothing(pOut3) Then
                            pOut3 = pTab3AR(i)
                        End If
                        fnDebug("Make Replace Exit found " & ItXform, 5, False, True, True, False)
                        Return (ItXform)
                    End If
                Next i
            End If
        End With
        fnDebug("Make Replace Exit NF", 5, False, True, True, False)
        WhereAT = "MR, exit "
        Return ItXform
' On error the user sees the message, and the input, or any replacement already assigned, is
' returned. Under MyTesting, execution stops and then retries the failing statement.
ERH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Make Replace err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate",
                                            MsgBoxStyle.YesNo, 7, False, False, True, False)
        Return ItXform
    End Function

    ''' <summary>
    ''' Returns True only when the item reaches AddItemToAR successfully. Every early exit returns
    ''' the function's default False.
    ''' </summary>
    Public Function AddItemToARandCollection(ByRef pItem As String,
                ByRef pOrObj As Object, Optional ByRef pObjRet As Object = Nothing, Optional ByRef pItemType As Object = Nothing,
                    Optional ByRef pNdx As Integer = -9999) _
                        As Boolean
        Dim AddedOK As Boolean
        Dim NameOK As Boolean
        On Error GoTo ERH
        Dim n As Integer
        Dim itemsx As Integer
        Dim ItemName As String
        Dim ItemOrirS As String
        Dim n1 As Short
        Dim n2 As Integer
        Dim sLID As String
        Dim sEditS As String
        Dim objItemRet As Object

        ' The slot defaults to the shared ItemXndx. Any pNdx of 0 or more overrides it, and the
        ' default -9999 never does.
        itemsx = ItemXndx
        If pNdx > -1 Then itemsx = pNdx
        'take a copy, we may change them
        sLID = ListID
        sEditS = EditSequence
        ' For example, slot 100 passes 130 to CheckItemXBounds, giving 30 slots of headroom beyond
        ' the index.
        n = itemsx + 30
        CheckItemXBounds(False, 2000, 1000, n)
        ' A supplied pObjRet takes priority. Otherwise the wrapper is unwrapped through
        ' GetItemRetObjFromOrItemRet, starting from the service item kind.
        If Not IsNothing(pOrObj) And IsNothing(pObjRet) Then
            Dim ir As Interop.QBFC16.IORItemRet = pOrObj
            Dim its As Interop.QBFC16.ENORItemRet = Interop.QBFC16.ENORItemRet.orirItemServiceRet
            Dim objFound As Object = GetItemRetObjFromOrItemRet(ir, its)
            pOrObj = ir
            objItemRet = objFound
        Else
            objItemRet = pObjRet
        End If
        ItemObj = objItemRet
        QBGetValFN(ItemObj.UnitOfMeasureSetRef, ItemXUOMSetNameAR(itemsx), False, False)
        'where in the world do we put custom field stuff 
        On Error Resume Next
        QBGetVal(ItemObj.ManufacturerPartNumber, ItemXMPNAR(itemsx), False, False, False)
        On Error GoTo ERH

        'fld names
        For n = 0 To UBound(CustomFldNames4ItemsCboAR) - 1
            ' Restores ListID from the copy taken above if it has been emptied.
            If Len(ListID) = 0 Then ListID = sLID
            If Len(CustomFldNames4ItemsCboAR(n)) > 0 Then
                For n1 = 0 To cf4Indx - 1
                    If CustFld4ItemsAR(n1) = CustomFldNames4ItemsCboAR(n) Then
                        GoTo F1
                    End If
                Next
                Msg = "Custom Fld for Items - " & CustomFldNames4ItemsCboAR(n) & " was not found"
                ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & vbTab & Msg,
                           "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
                Return AddItemToARandCollection
F1:
                ' n1 is the position of the matching name in CustFld4ItemsAR, and the same
                ' position is read from the item's DataExtRetList.
                ItemXCustomFldNamesAR(n1, itemsx) = objItemRet.DataExtRetList.GetAt(n1).DataExtName
                If Len(CustomFldNames4ItemsCboAR(n)) > 0 AndAlso Len(CustomFldValues4ItemsCboAR(n)) > 0 Then
                    If Len(ListID) = 0 Then
                        Msg = "Pgm err Add The Item requires listid " & InCntWorkingOn
                        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg,
                         "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
                    Else
                    End If
                End If
            End If
        Next

TESTORTYPETAGS:
        WhereAT = "After Items"
        ' The short name is the last colon-separated segment. "Parent:Child" stores "Child" in
        ' ItemXNameAR and the full path in ItemXFNAR.
        sAR = Split(pItem, ":")
        sArCnt = UBound(sAR)
        ItemName = pItem
        If sArCnt > -1 Then ItemName = sAR(sArCnt)
        ItemXNameAR(itemsx) = ItemName
        ItemXFNAR(itemsx) = pItem
        If objItemRet IsNot Nothing Then
            ' An explicit pNdx makes ThisItemNdx one below the slot, so pNdx 5 gives 4. Without
            ' pNdx it equals the slot.
            ThisItemNdx = itemsx - 1
            If pNdx < 0 Then
                ThisItemNdx = itemsx
                n2 = n
            End If
            NameOK = True
            ' AddItemToAR performs the insertion. If it fails, the function returns False before
            ' any type data is filled.
            NameOK = AddItemToAR(pItem, Nothing, objItemRet, pItemType, False, pNdx)
            If Not NameOK Then
                n2 = n
                Return AddItemToARandCollection
            Else
                WhereAT = "After Items 222"
                ItemName = objItemRet.Type.GetAsString
                ItemOrirS = GetItemOrirFromString(ItemName)
                WhereAT = "After Items 222111"
                ' A negative value from GetItemOrirFromString marks an unrecognised item type. It
                ' is reported, Cancel only updates the status label, and the function returns
                ' False.
                If ItemOrirS < 0 Then
                    Msg = "Process it - bad Orir Type=" & ItemName
                    ErrorMsgProcessing.DoErrorsNoReturnStd(Msg, BeyondErrorCon, "Click YES to continue, NO to terminate, Cancel to STOP ",
                             MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
                    If (retB = MsgBoxResult.Cancel) Then
                        frmMain.lblMsg.Text = "Operation canceled (AITC 120)"
                    End If
                    Return AddItemToARandCollection
                End If
                WhereAT = "After Items 222112"
                ItemXITypeAR(itemsx) = CShort(ItemOrirS)
                ItemXTypeStrAR(itemsx) = GetItemTypeStringFromOrir(CShort(ItemOrirS), ItemXTypeCodeAR(itemsx))
                'tax stuff
                On Error Resume Next
                QBGetValFN(objItemRet.SalesTaxCodeRef, ItemXTaxCodeAR(itemsx), False, False)
                If ItemXDescAR(itemsx) = "" Then QBGetVal(ItemXDescAR(itemsx) = pObjRet.SalesDesc.Desc, ItemXDescAR(itemsx), False, False, False)
                If ItemXDescAR(itemsx) = "" Then QBGetVal(ItemXDescAR(itemsx) = pObjRet.ORSalesPurchase.SalesOrPurchase.Desc, ItemXDescAR(itemsx), False, False, False)
                If ItemXDescAR(itemsx) = "" Then QBGetVal(ItemXDescAR(itemsx) = pObjRet.ORSalesPurchase.SalesAndPurchase.SalesDesc, ItemXDescAR(itemsx), False, False, False)
                On Error GoTo ERH
                ItemXTypeCodeAR(itemsx) = pObjRet.ortype
                WhereAT = "After Items 222113"
                ItemXDescPurchAR(itemsx) = DescPurchase
                WhereAT = "After Items 222114"
            End If
        End If
        ' When objItemRet is Nothing, ThisItemNdx was not set in this call and keeps the value it
        ' already held.
        If ThisItemNdx > -1 Then
            WhereAT = "after items 222555"
            If ItemXITypeAR(ThisItemNdx) = Interop.QBFC16.ENORItemRet.orirItemGroupRet Then
                WhereAT = "after items 222556"
                bIsItemGroup = True
            End If
            WhereAT = "after items 222557"
            'I have the objret and I might want to flip the type to add it
            If NameOK Then
                AddedOK = True
            Else
                AddedOK = AddItemToAR(pItem, Nothing, objItemRet, pItemType, False, -99999)
            End If
        End If
        AddItemToARandCollection = AddedOK
        Exit Function
ERH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Item To AR and Collection Err=" & Ern & " " & Erd & " " & WhereAT &
                " stack trace=" & Err.GetException.StackTrace
        ' The two listed error numbers resume at the next statement, so a member missing from an
        ' item object does not stop the rest of the fill.
        If Ern = ErrFunctionNotSupported438 Or Ern = -2147220725 Then Resume Next
        If MyTesting Then Stop : Resume
        ' Other errors are reported, and the function returns False because its result is assigned
        ' only on the normal path.
        ErrorMsgProcessing.DoErrorsNoReturnStd(Msg, ErrorToString(),
                "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True)
        Return AddItemToARandCollection
    End Function

End Module
