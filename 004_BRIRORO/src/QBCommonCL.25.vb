' Builds QuickBooks item updates on Intuit.Ipp.Data.Item objects and runs payment and
' sales-tax-code queries, reporting success as a Boolean and any failure text through the ByRef
' pOutReason argument. Because of Option Compare Text, string comparisons such as the "TAX" and
' "US" tests are case-insensitive. For a non-inventory item update, the flow is: QBOpen, create a
' fresh Item holding only Id and SyncToken, fill it through doItemInventoryCommon, then send it
' with qbDoRequest. State is shared through the CostStr/CostDbl fields and through QBAPIV3Cl
' members such as ItemNonInventoryMod, ThisItemNdx, MyTesting and QBCountry. Each error handler
' copies Err into Ern/Erd/Msg, halts and retries when MyTesting is set, and otherwise stores Msg
' in pOutReason and reports it through DoErrorsNoReturn.
Option Compare Text

Imports Intuit.Ipp.Data

Partial Public Class QBCommonCL

    ''' <summary>
    ''' Class-level cost text that doItemInventoryCommon reads and may reformat, so its value
    ''' carries over from one call to the next.
    ''' </summary>
    Public CostStr As String
    ''' <summary>
    ''' Numeric cost that doItemInventoryCommon overwrites on every call with the parsed value of
    ''' its pCostStr argument.
    ''' </summary>
    Public CostDbl As Double


    '---------------------------------------------------------------------------------------
    ' Procedure : ItemNonInventoryModSub
    ' DateTime  : 3/10/2009
    '---------------------------------------------------------------------------------------
    Public Function ItemNonInventoryModSub(ByVal pListID As String _
                                , ByVal pEditSequence As String _
                                , Optional ByRef pOutReason As String = "") As Boolean

        ' Any runtime error jumps to trap; Retb is then never assigned, so the function ends
        ' returning False.
        On Error GoTo trap
        Dim Retb As Boolean
        pOutReason = ""

        ' The Boolean result of QBOpen is not checked here, so the item is built and sent even if
        ' the open fails.
        Call QBOpen("", True, False, "", False, True, "XML", "")

        ' Builds a new Item into the shared QBAPIV3Cl.ItemNonInventoryMod slot; only Id and
        ' SyncToken are set before the common fill, so the other fields start at their Item
        ' defaults.
        QBAPIV3Cl.ItemNonInventoryMod = New Intuit.Ipp.Data.Item
        QBAPIV3Cl.ItemNonInventoryMod.Id = pListID
        QBAPIV3Cl.ItemNonInventoryMod.SyncToken = pEditSequence

        'Item
        Call doItemInventoryCommon(QBAPIV3Cl.ItemNonInventoryMod, "", "", "", "", 1, "")

        ' Sends the request tagged "ItemNonInvMOD", and the function returns that call's Boolean
        ' as its own result.
        Retb = qbDoRequest("ItemNonInvMOD", False, RequestMsgSetI, ResponseMsgSetI, False, True, Nothing, False, False, False, "", "", "", False, False, False, "")

        Return Retb
trap:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Non Inventory Mod Sub Err=" & Ern & " " & Erd
        ' In testing mode, execution halts in the debugger and Resume retries the failing
        ' statement, so the reporting below runs only outside testing.
        If QBAPIV3Cl.MyTesting = True Then
            Stop
            Resume
        End If
        pOutReason = Msg
        Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : ItemServiceModSub
    ' DateTime  : 11/22/2024
    '---------------------------------------------------------------------------------------
    Public Function ItemServiceModSub(ByVal pListID As String _
                                , ByVal pOutInEditSequence As String _
                                , Optional ByVal pName As String = "" _
                                , Optional ByVal pDesc As String = "" _
                                , Optional ByVal pPrice As String = "" _
                                , Optional ByVal pAccnt As String = "" _
                                , Optional ByVal pAccntId As String = "" _
                                , Optional ByVal pAccntExpense As String = "" _
                                , Optional ByVal pAccntExpenseId As String = "" _
                                , Optional ByVal pAccntAsset As String = "" _
                                , Optional ByVal pAccntAssetId As String = "" _
                                , Optional ByVal pParent As String = "" _
                                , Optional ByVal pDescPurchase As String = "" _
                                , Optional ByVal pTax As String = "" _
                                , Optional ByVal pCost As String = "" _
                                , Optional ByVal pVendor As String = "" _
                                , Optional ByRef pOutItemRet As Intuit.Ipp.Data.Item = Nothing _
                                , Optional ByVal pTaxCode As String = "" _
                                , Optional ByVal pUOM As String = "" _
                                , Optional ByVal pQty As String = "" _
                                , Optional ByRef pOutReason As String = "") As Boolean


        ' Taxable when either tax argument equals "TAX" or the company country is not "US". For
        ' example, pTaxCode "tax" in the US gives True (both UCase and text compare ignore case),
        ' and pTaxCode "NON" with QBCountry "CA" also gives True.
        Dim IsTaxable As Boolean = (UCase(pTaxCode) = "TAX" OrElse UCase(pTax) = "TAX" OrElse QBAPIV3Cl.QBCountry <> "US")

        On Error GoTo Trap1
        ' Passes pOutItemRet in both of the first two positions along with the ListID and edit
        ' sequence, and takes the result and pOutReason from aQB.QBAPIItemModSub. The Nothing and
        ' "" arguments leave those positions unset.
        ItemServiceModSub = aQB.QBAPIItemModSub(pOutItemRet _
                                                , pOutItemRet _
                                                , ItemTypeEnum.Service _
                                                , pName _
                                                , pAccnt _
                                                , pAccntId _
                                                , pAccntExpense _
                                                , pAccntExpenseId _
                                                , pDesc _
                                                , pDescPurchase _
                                                , pPrice _
                                                , pCost _
                                                , pTaxCode _
                                                , Nothing, Nothing, Nothing _
                                                , "" _
                                                , IsTaxable _
                                                , Nothing, Nothing, Nothing, Nothing, Nothing, Nothing _
                                                , pQty _
                                                , Nothing _
                                                , True _
                                                , pListID _
                                                , pOutInEditSequence _
                                                , pAccntAsset _
                                                , pAccntAssetId _
                                                , "" _
                                                , "" _
                                                , pOutReason _
                                                )

' Reached both by normal fall-through and by Resume Trap from the handler; logging happens only
' when the update returned False or left a reason.
Trap:
        If ItemServiceModSub = False OrElse pOutReason <> "" Then
            Call fnDebug("Item Service Mod Sub Exit " & ItemServiceModSub & " " & pOutReason, 5, False, True, True, False, False)
        End If
        Exit Function

' The handler leaves ItemServiceModSub at whatever it held when the error was raised, which is
' False if the error came from inside the call on the previous statement.
Trap1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Service Mod Sub Err=" & Ern & " " & Erd
        If QBAPIV3Cl.MyTesting = True Then
            ' With L reset to 0 and the code halted at Stop, the debugger can leave L at 0 to
            ' retry the failing statement or set it to 1 to return False at once.
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Return False
        Else
            ' Outside testing, control depends on whatever value the shared L already holds: 2
            ' skips the failing statement, and any other value falls through to reporting.
            If L = 2 Then Resume Next
        End If

        pOutReason = Msg
        Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        ' Clears the error and jumps back to the Trap logging exit instead of ending inside the
        ' handler.
        Resume Trap
    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : ItemServiceModSubOld
    ' DateTime  : 3/10/2009
    '---------------------------------------------------------------------------------------
    Public Function ItemServiceModSubOld(ByVal pListID As String _
                                , ByVal pEditSequence As String _
                                , Optional ByVal pName As String = "" _
                                , Optional ByVal pActive As String = "" _
                                , Optional ByRef pOutReason As String = "") As Boolean

        Dim Retb As Boolean
        Return Retb

Trap:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Service Mod Sub Err=" & Ern & " " & Erd
        If QBAPIV3Cl.MyTesting = True Then
            Stop
            Resume
        End If

        pOutReason = Msg
        Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : doItemInventoryCommon
    ' DateTime  : 6/23/2008
    '---------------------------------------------------------------------------------------
    Public Function doItemInventoryCommon(ByRef pObj As Intuit.Ipp.Data.Item _
                        , Optional ByVal pDesc As String = "" _
                        , Optional ByVal pDescPurchase As String = "" _
                        , Optional ByVal pPriceStr As String = "" _
                        , Optional ByVal pCostStr As String = "" _
                        , Optional ByRef pLevel As Short = 1 _
                        , Optional ByRef pOutReason As String = "") As Boolean


        ' Sets the shared ModName. The item's Type is read before error trapping starts, so an
        ' error on these lines is not caught by Trap1.
        ModName = "do Item Inventory Common "
        Dim retb As Boolean
        Dim ItemType As ItemTypeEnum
        ItemType = pObj.Type
        Dim zItemName As String
        zItemName = ItemType.ToString

        On Error GoTo Trap1
        pOutReason = ""

        ' CostDbl always receives the parsed pCostStr, even when nothing is written to the item
        ' below.
        CostDbl = FixVal(pCostStr, False, True)

        ' Reformatting uses the class field CostStr, not the pCostStr argument, and only when that
        ' field is non-empty and the newly parsed CostDbl is non-zero; the result stays in the
        ' field.
        If CostStr <> "" Then
            If CostDbl <> 0 Then
                CostStr = Format(CostDbl, FormatPrice)
            End If
        End If

        ' The two description tests run in order so that either text fills both fields. pDesc
        ' "Bolt" with pDescPurchase "" gives "Bolt" for both; if both are empty, both stay empty.
        If pDescPurchase = "" Then
            pDescPurchase = pDesc
        End If

        If pDesc = "" Then
            pDesc = pDescPurchase
        End If

        ' Item fields are written only when ThisItemNdx is above -1; otherwise pObj is left
        ' untouched and the function still returns True.
        If QBAPIV3Cl.ThisItemNdx > -1 Then
            QBSetVal(pObj.PurchaseDesc, pDescPurchase, False, False, False, True, False, "")
            QBSetVal(pObj.Description, pDesc, False, False, False, True, False, "")

            QBSetVal(pObj.UnitPrice, pPriceStr, False, False, False, True, False, "")
            ' The Specified flag is set even when pPriceStr is empty, so the price field is marked
            ' as present in the outgoing item whatever QBSetVal stored.
            pObj.UnitPriceSpecified = True

            QBSetVal(pObj.PurchaseCost, pCostStr, False, False, False, True, False, "")
            pObj.PurchaseCostSpecified = True

        End If

        ' Reaching this line means every step ran without error; the Trap exit copies retb to the
        ' return value, so after an error, Resume Trap returns False.
        retb = True
Trap:
        doItemInventoryCommon = retb
        Exit Function

Trap1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Item Inventory Common  err " & Ern & " " & Erd
        If QBAPIV3Cl.MyTesting = True Then
            Stop
            Resume
        End If

        pOutReason = Msg
        pOutReason = Msg
        Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume Trap

    End Function


    '---------------------------------------------------------------------------------------
    ' Procedure : TxnDelSub
    ' DateTime  : 7/13/2010
    ' Alternative delete transaction sub
    '---------------------------------------------------------------------------------------
    Public Function TxnDelSub(ByRef pTxnID As Object _
                            , ByRef pTransType As Object _
                            , Optional ByRef pOutReason As String = "") As Boolean

    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : ReceivePaymentQuerySub
    ' DateTime  : 6/23/2009
    '---------------------------------------------------------------------------------------
    Public Function ReceivePaymentQuerySub(Optional ByRef pName As String = "" _
                                           , Optional ByRef pRefNum As String = "" _
                                           , Optional ByRef pTxnID As String = "" _
                                           , Optional ByRef pGetLines As String = "" _
                                           , Optional ByRef pFromTxnDate As String = "" _
                                           , Optional ByRef pToTxnDate As String = "" _
                                           , Optional ByRef pMaxNum As String = "" _
                                           , Optional ByRef pColTrns As Collection = Nothing _
                                           , Optional ByVal pColClear As Boolean = True _
                                           , Optional ByRef pColApplied As Collection = Nothing _
                                           , Optional ByRef pFromModDate As String = "" _
                                           , Optional ByRef pFromModTime As String = "" _
                                           , Optional ByRef pToModDate As String = "" _
                                           , Optional ByRef pToModTime As String = "" _
                                           , Optional ByRef pOutObjRet As Intuit.Ipp.Data.Payment = Nothing _
                                           , Optional ByRef pOutCnt As Integer = -3 _
                                           , Optional ByRef pOutReason As String = "") As Boolean

        ' pOutCnt is reset to 0 at once, so the -3 default is never returned to the caller.
        On Error GoTo Trap1
        pOutCnt = 0

        Dim RetL As Boolean
        Dim ResponseStr As String = ""
        Dim pTransType As String = ""
        Dim Objret As Intuit.Ipp.Data.Payment = Nothing
        Dim retp As List(Of Intuit.Ipp.Data.Payment)
        Dim tcnt As String

        ' The query runs with an empty transaction type and paid status All, and it also fills
        ' pColTrns and may set pOutReason. The matches come back as a list of Payment objects.
        retp = QBAPIV3Cl.QBAPIPaymentQuerySub(pName, pTxnID, pTransType _
        , Nothing, pRefNum, pFromTxnDate, pToTxnDate, pFromModDate, pFromModTime _
        , pToModDate, pToModTime, Nothing, Nothing _
        , Nothing, Nothing, Nothing, QBAPIV3Cl.enPaidStatus.All, ResponseStr, "", Objret, pColTrns, True, False, pOutReason)

        ' Success means only that the returned list is neither Nothing nor empty, as judged by
        ' aIsNothingOrEmpty.
        RetL = Not aIsNothingOrEmpty(retp, "")

        If RetL Then
            ' The count comes from pColTrns, not from retp, and pOutObjRet gets only the first
            ' payment. pColTrns must therefore be set when results exist, or the Count call raises
            ' an error.
            pOutCnt = pColTrns.Count
            pOutObjRet = retp.Item(0)
        End If

        ' The debug count shows "none" when the query returned Nothing, and otherwise the list
        ' size, including 0.
        tcnt = "none"
        If Not retp Is Nothing Then
            tcnt = " Cnt=" & retp.Count
        End If

        Call fnDebug("Receipt Payment Query Sub Exit " & RetL & " " & pOutReason & " cnt=" & tcnt, 5, False, True, True, False, False)

Trap:
        Return RetL

Trap1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Receive Payment Query Sub err=" & Ern & " " & Erd
        ' Outside testing, the error is reported and the function falls through to End Function,
        ' returning False with pOutReason set to the message.
        If QBAPIV3Cl.MyTesting = True Then
            Stop
            Resume
        End If
        pOutReason = Msg
        Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

    End Function


    ''' <summary>
    ''' Looks up tax codes by name or ListID. It appends each TaxCode to pCol and puts its name in
    ''' pAR, returning True only if at least one code is found and the connection opened. pCol is
    ''' not cleared first, so earlier contents stay ahead of the new codes.
    ''' </summary>
    Public Function SalesTaxCodeQuerySub(Optional ByRef pName As String = "" _
                                        , Optional ByRef pListID As String = "" _
                                        , Optional ByRef pAR() As String = Nothing _
                                        , Optional ByRef pCol As Collection = Nothing _
                                        , Optional ByRef pTaxableAR() As Boolean = Nothing _
                                        , Optional ByRef pActiveAR() As Boolean = Nothing _
                                        , Optional ByRef pActive As Object = "" _
                                        , Optional ByRef pActiveStr As Object = "" _
                                        , Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo Trap1
        pOutReason = ""
        ' Use ar for input for single selection list

        If pAR Is Nothing Then
            ' Gives pAR one empty slot when the caller passed no array, so later code can index
            ' it.
            ReDim pAR(0)
        End If

        If pCol Is Nothing Then
            pCol = New Collection
        End If

        Dim u2 As Short
        Dim Cnt As Integer
        Dim RetL As Boolean
        Dim Objret As Object

        Dim ResponseStr As String = ""
        ' If the connection fails, control goes straight to the logging exit with RetL False and
        ' Cnt 0.
        Dim Opened As Boolean = QBOpen(ResponseStr, True, False, "", False, True, "XML", pOutReason)
        If Opened = False Then
            GoTo Trap
        End If

        Dim aTaxCode As Intuit.Ipp.Data.TaxCode

        Cnt = 0

        Objret = QBAPIV3Cl.QBAPITaxCodeQuerySub(pName, pListID, pOutReason)

        ' An empty or missing result sets a "Not Found name/listid" reason and returns False.
        If aIsNothingOrEmpty(Objret, "") Then
            pOutReason = "Not Found " & pName & "/" & pListID
            GoTo Trap
        End If

        ' Count is read late-bound through Object and sizes pAR with one spare slot: three codes
        ' give indexes 0 to 3, the loop fills 0 to 2, and the trim below keeps three.
        ReDim pAR(Objret.count)

        u2 = 0

        For Each aTaxCode In Objret
            pCol.Add(aTaxCode)
            pAR(u2) = aTaxCode.Name
            u2 = u2 + 1
            Cnt = Cnt + 1
        Next

        ' pAR keeps the names stored in the loop, trimmed to one element per tax code; pTaxableAR
        ' and pActiveAR are left with a single empty element.
        u2 = 0
        ' Cnt is at least 1 here because the empty result was rejected above, so Cnt - 1 never
        ' drops below 0.
        ReDim Preserve pAR(Cnt - 1)
        ReDim pTaxableAR(u2)
        ReDim pActiveAR(u2)

        RetL = True

Trap:
        Call fnDebug("Sales Tax Code Query Sub " & RetL & pOutReason & " count=" & Cnt, 5, False, True, True, False, False)

        Return RetL

Trap1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Sales Tax Code Query Sub err=" & Ern & " " & Erd
        If QBAPIV3Cl.MyTesting = True Then
            Stop
            ' Error 438 (object does not support the property or method) skips the failing
            ' statement in both modes, and qbErrNotInVer ends the function returning False with no
            ' report.
            If Ern = 438 Then Resume Next
            If Ern = qbErrNotInVer Then Exit Function
            Resume
        Else
            If Ern = 438 Then Resume Next
            If Ern = qbErrNotInVer Then Exit Function
        End If

        pOutReason = Msg

        ' All other errors are reported with an INFO tag rather than ERROR, and the function then
        ' returns False.
        Call DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : ItemDiscountQuerySub
    ' DateTime  : 6/23/2008
    '---------------------------------------------------------------------------------------
    Public Function ItemDiscountQuerySub(Optional ByRef pItem As Object = "" _
                                        , Optional ByRef pActive As Object = 1 _
                                        , Optional ByRef pFromModDate As Object = "" _
                                        , Optional ByRef pToModDate As Object = "" _
                                        , Optional ByRef pFromCreatedDate As Object = "" _
                                        , Optional ByRef pToCreatedDate As Object = "" _
                                        , Optional ByRef pItemType As Object = "" _
                                        , Optional ByRef pListIDAR As Object = "" _
                                        , Optional ByRef pListID As Object = "" _
                                        , Optional ByRef pReportErr As Object = False _
                                        , Optional ByRef pCol As Collection = Nothing _
                                        , Optional ByRef pAR As Object = Nothing _
                                        , Optional ByRef pOutRetObj As Object = Nothing _
                                        , Optional ByRef pOutReason As String = "") As Boolean

    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : ItemOtherChargeQuerySub
    ' DateTime  : 6/23/2008
    '---------------------------------------------------------------------------------------
    Public Function ItemOtherChargeQuerySub(Optional ByRef pItem As String = "" _
                                        , Optional ByRef pActive As Object = 1 _
                                        , Optional ByRef pFromModDate As String = "" _
                                        , Optional ByRef pToModDate As String = "" _
                                        , Optional ByRef pFromCreatedDate As String = "" _
                                        , Optional ByRef pToCreatedDate As String = "" _
                                        , Optional ByRef pItemType As String = "" _
                                        , Optional ByRef pListIDAR() As String = Nothing _
                                        , Optional ByRef pListID As String = "" _
                                        , Optional ByRef pReportErr As Boolean = False _
                                        , Optional ByRef pCol As Collection = Nothing _
                                        , Optional ByRef pAR() As String = Nothing _
                                        , Optional ByRef pOutRetObj As Object = Nothing _
                                        , Optional ByRef pOutReason As String = "") As Boolean

    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : ItemPaymentQuerySub
    ' DateTime  : 6/23/2008
    '---------------------------------------------------------------------------------------
    Public Function ItemPaymentQuerySub(Optional ByRef pItem As Object = "" _
                                        , Optional ByRef pActive As Object = 1 _
                                        , Optional ByRef pFromModDate As Object = "" _
                                        , Optional ByRef pToModDate As Object = "" _
                                        , Optional ByRef pFromCreatedDate As Object = "" _
                                        , Optional ByRef pToCreatedDate As Object = "" _
                                        , Optional ByRef pItemType As Object = "" _
                                        , Optional ByRef pListIDAR As Object = "" _
                                        , Optional ByRef pListID As Object = "" _
                                        , Optional ByRef pReportErr As Object = False _
                                        , Optional ByRef pCol As Collection = Nothing _
                                        , Optional ByRef pAR As Object = Nothing _
                                        , Optional ByRef pOutRetObj As Object = Nothing _
                                        , Optional ByRef pOutReason As String = "") As Boolean

    End Function

End Class
