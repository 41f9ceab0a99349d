' Builds QBFC request messages that change a price level or add a purchase order, filling request
' objects held in module-level variables without sending them. A price-level change takes two
' steps. PriceLevelModSub clears the message set and appends one PriceLevelMod request. Each later
' PriceLevelItemModSub call then adds an item price or a fixed percentage to that same request.
' The module-level Doing flag links the two: while it holds "L", item calls keep appending to the
' existing PriceLevelMod instead of starting a new one. PurchaseOrderAddSub works alone on the
' purchase message set and returns True only when it finishes filling the request.
Imports Interop.QBFC16

Partial Module qbCommon

    Function PriceLevelModSub(ByRef pListID As Object, ByRef pEditSequence As Object, Optional ByRef pRequestMsgSet As Object = Nothing, Optional ByRef pResponseMsgSet As Object = Nothing) As Object
        Dim vError As Boolean = False
        PriceLevelModSub = False
        ' The module-level message sets are the defaults; a request set passed by the caller
        ' replaces them for this call.
        Dim vRequestMsgSet As IMsgSetRequest = RequestMsgSet
        Dim vResponseMsgSet As IMsgSetResponse = ResponseMsgSet
        If Not IsNothing(pRequestMsgSet) Then vRequestMsgSet = pRequestMsgSet
        If Not IsNothing(pResponseMsgSet) Then vResponseMsgSet = pResponseMsgSet
        Dim vErrNumber, vErrDescription As Object
        fnDebug("Price Level Mod SubIIF entered ", 5, False, True, True, False)
        Dim vForm As frmMain = FormMain
        QBOpen("", ENOpenMode.omDontCare, "", "")
        ' Clearing drops any requests already queued in this set, so the PriceLevelMod appended
        ' below is the only request; roeStop makes processing halt at the first failing request.
        vRequestMsgSet.ClearRequests()
        vRequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        ' The handler covers only the statements from here on, so failures in the open and clear
        ' calls above do not reach L0.
        On Error GoTo L0
        PriceLevelMod = vRequestMsgSet.AppendPriceLevelModRq()

        QBSetVal(PriceLevelMod.EditSequence, pEditSequence, False, False, False, "")
        QBSetVal(PriceLevelMod.ListID, pListID, False, False, False, "")
        ' Marks the price-level request as started, so PriceLevelItemModSub appends to this
        ' PriceLevelMod instead of calling back here.
        Doing = "L"
        Exit Function
L0:
        vErrNumber = Err.Number
        vErrDescription = Err.Description
        Msg = "Price Level Mod Sub err=" & vErrNumber & " " & vErrDescription
        fnDebug(Msg, 5, False, True, True, False)
        ' An error meaning the field is not in this SDK version is skipped by resuming at the
        ' statement after the one that failed.
        If vErrNumber = qbErrNotInVer Then Resume Next
        On Error GoTo 0
        MsgBox(Msg, vbCritical, "LanviTo")
        If MyTesting Then
            Debugger.Break()
            ' Resume retries the failing statement itself, so in testing mode the debugger stops
            ' and the same call runs again.
            Resume
        End If
        CloseEnd()
        vForm = Nothing
    End Function
    Function PriceLevelItemModSub(ByRef pListID As Object, ByRef pEditSequence As Object, ByRef pItem As Object, ByRef pValue As Object) As Object
        Dim vError As Boolean = False
        PriceLevelItemModSub = False
        Dim vErrNumber, vErrDescription As Object
        fnDebug("Price Level Item Mod SubIIF entered ", 5, False, True, True, False)
        ' The first item call made while Doing holds another value starts the request; later calls
        ' reuse PriceLevelMod and build one list of items.
        If Doing <> "L" Then PriceLevelModSub(pListID, pEditSequence)
        Doing = "L"
        Dim vItem As String = pItem
        Dim vValue As String = pValue
        If Len(vItem) > 0 Then
            If Len(vValue) > 0 Then
                ' Each item that has both a name and a value adds a new per-item entry, so calling
                ' twice with the same item adds two entries.
                PriceLevelPerItem = CObj(PriceLevelMod.ORPriceLevel).PriceLevelPerItemList.Append()
                QBSetVal(PriceLevelPerItem.ItemRef.FullName, vItem, False, False, False, "")
                ' A trailing percent sign selects a percentage price. For example, "12.5%" becomes
                ' "12.5" in CustomPricePercent, while "9.99" goes to CustomPrice as an absolute
                ' price. Replace removes every "%" in the string, not only the last one.
                If Right(vValue, 1) = "%" Then
                    vValue = Replace(vValue, "%", "")
                    QBSetVal(PriceLevelPerItem.ORPriceLevelPrice.ORCustomPrice.ORORCustomPrice.CustomPricePercent, vValue, False, False, False, "")
                Else
                    QBSetVal(PriceLevelPerItem.ORPriceLevelPrice.ORCustomPrice.ORORCustomPrice.CustomPrice, vValue, False, False, False, "")
                End If
            End If
        Else
            ' With no item name, the value becomes the fixed percentage for the whole price level
            ' and is passed as given, with no "%" removed. An item name with an empty value adds
            ' nothing.
            QBSetVal(PriceLevelMod.ORPriceLevel.PriceLevelFixedPercentage, pValue, False, False, False, "")
        End If
        Exit Function
L0:
        vErrNumber = Err.Number
        vErrDescription = Err.Description
        Msg = "Price Level Line Mod Sub err=" & vErrNumber & " " & vErrDescription
        fnDebug(Msg, 5, False, True, True, False)
        If vErrNumber = qbErrNotInVer Then Resume Next
        On Error GoTo 0
        MsgBox(Msg, vbCritical, "LanviTo")
        If MyTesting Then
            Debugger.Break()
            Resume
        End If
        CloseEnd()
    End Function


    Function PurchaseOrderAddSub( _
                        Optional ByRef pName As String = "", _
                        Optional ByRef pDate As String = "", _
                        Optional ByRef pMemo As String = "", _
                        Optional ByRef pPending As String = "", _
                        Optional ByRef pListID As String = "", _
                        Optional ByRef pTemplate As String = "", _
                        Optional ByRef pTemplateListid As String = "", _
                        Optional ByRef pToPrint As String = "", _
                        Optional ByRef pToEmail As String = "", _
                        Optional ByRef pDueDate As String = "", _
                        Optional ByRef pShipMethod As String = "", _
                        Optional ByRef pTerms As String = "", _
                        Optional ByRef pClass As String = "", _
                        Optional ByRef pShipTo As String = "", _
                        Optional ByRef pMsg As String = "", _
                        Optional ByRef pRefNo As Object = "", _
                        Optional ByRef pFOB As Object = "", _
                        Optional ByRef pShipDate As String = "", _
                        Optional ByRef pBAddrAR As Object = "", _
                        Optional ByRef pSAddrAR As Object = "") As Boolean

        ' The handler is set before anything else, so failures while opening or clearing also go
        ' to L0.
        On Error GoTo L0
        ' Sets Doing to "L", the same value PriceLevelItemModSub checks before it starts a new
        ' PriceLevelMod.
        Doing = "L"
        Dim vPending As Object = pPending
        fnDebug("Purchase Order Add Sub " & pName, 5, False, True, True, False)
        QBOpen("", ENOpenMode.omDontCare, "", "")
        RequestMsgSetPurchase.ClearRequests()
        RequestMsgSetPurchase.Attributes.OnError = ENRqOnError.roeStop
        ' Clearing RequestMsgSetPurchase drops requests queued earlier, so each call builds
        ' exactly one PurchaseOrderAdd.
        PurchaseOrderAdd = RequestMsgSetPurchase.AppendPurchaseOrderAddRq()
        QBSetVal(PurchaseOrderAdd.TxnDate, pDate, False, False, False, "")
        QBSetVal(PurchaseOrderAdd.Memo, pMemo, False, False, False, "")
        QBSetVal(PurchaseOrderAdd.VendorRef.FullName, pName, False, False, False, "")
        QBSetVal(PurchaseOrderAdd.VendorRef.ListID, pListID, False, False, False, "")
        QBSetVal(PurchaseOrderAdd.TemplateRef.FullName, pTemplate, False, False, False, "")
        QBSetVal(PurchaseOrderAdd.TemplateRef.ListID, pTemplateListid, False, False, False, "")
        QBSetVal(PurchaseOrderAdd.IsToBePrinted, pToPrint, False, False, False, "")
        QBSetVal(PurchaseOrderAdd.DueDate, pDueDate, False, False, False, "")
        QBSetVal(PurchaseOrderAdd.ShipMethodRef.FullName, pShipMethod, False, False, False, "")
        QBSetVal(PurchaseOrderAdd.FOB, pFOB, False, False, False, "")
        ' ShipToEntityRef is reached through CObj, so it is resolved by late binding at run time.
        QBSetVal(CObj(PurchaseOrderAdd).ShipToEntityRef.FullName, pShipTo, False, False, False, "")
        QBSetVal(PurchaseOrderAdd.TermsRef.FullName, pTerms, False, False, False, "")
        QBSetVal(PurchaseOrderAdd.ClassRef.FullName, pClass, False, False, False, "")
        QBSetVal(PurchaseOrderAdd.VendorMsg, pMsg, False, False, False, "")
        Dim vDateTemp As String = ""
        ' The ship date is converted by QBFixDate and stored as ExpectedDate only when one is
        ' given; an empty string leaves ExpectedDate untouched.
        If pShipDate <> "" Then
            vDateTemp = QBFixDate(pShipDate)
            QBSetVal(PurchaseOrderAdd.ExpectedDate, vDateTemp, False, False, False, "")
        End If

        Dim vI As Integer
        ' Address arrays use a fixed layout. Elements 0 to 3 are the four address lines and
        ' elements 13 to 16 are city, state, postal code and country, so the array needs at least
        ' 17 elements. Elements 4 to 12 are not read, and a shorter array raises an error that
        ' goes to L0.
        If IsArray(pBAddrAR) Then
            vI = 0
            QBSetVal(PurchaseOrderAdd.VendorAddress.Addr1, pBAddrAR(vI), False, False, False, "")
            vI = vI + 1
            QBSetVal(PurchaseOrderAdd.VendorAddress.Addr2, pBAddrAR(vI), False, False, False, "")
            vI = vI + 1
            QBSetVal(PurchaseOrderAdd.VendorAddress.Addr3, pBAddrAR(vI), False, False, False, "")
            vI = vI + 1
            QBSetVal(PurchaseOrderAdd.VendorAddress.Addr4, pBAddrAR(vI), False, False, False, "")
            vI = vI + 1
            QBSetVal(PurchaseOrderAdd.VendorAddress.City, pBAddrAR(13S), False, False, False, "")
            QBSetVal(PurchaseOrderAdd.VendorAddress.State, pBAddrAR(14S), False, False, False, "")
            QBSetVal(PurchaseOrderAdd.VendorAddress.PostalCode, pBAddrAR(15S), False, False, False, "")
            QBSetVal(PurchaseOrderAdd.VendorAddress.Country, pBAddrAR(16S), False, False, False, "")
        End If
        ' The ship address uses the same fixed layout as the vendor address: lines at 0 to 3, and
        ' city, state, postal code and country at 13 to 16.
        If IsArray(pSAddrAR) Then
            vI = 0
            QBSetVal(PurchaseOrderAdd.ShipAddress.Addr1, pSAddrAR(vI), False, False, False, "")
            vI = vI + 1
            QBSetVal(PurchaseOrderAdd.ShipAddress.Addr2, pSAddrAR(vI), False, False, False, "")
            vI = vI + 1
            QBSetVal(PurchaseOrderAdd.ShipAddress.Addr3, pSAddrAR(vI), False, False, False, "")
            vI = vI + 1
            QBSetVal(PurchaseOrderAdd.ShipAddress.Addr4, pSAddrAR(vI), False, False, False, "")
            vI = vI + 1
            QBSetVal(PurchaseOrderAdd.ShipAddress.City, pSAddrAR(13S), False, False, False, "")
            QBSetVal(PurchaseOrderAdd.ShipAddress.State, pSAddrAR(14S), False, False, False, "")
            QBSetVal(PurchaseOrderAdd.ShipAddress.PostalCode, pSAddrAR(15S), False, False, False, "")
            QBSetVal(PurchaseOrderAdd.ShipAddress.Country, pSAddrAR(16S), False, False, False, "")
        End If
        ' This line is reached only when every field was set or its error was skipped.
        PurchaseOrderAddSub = True
        Exit Function
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Purchase Order Add Sub Err=" & Ern & " " & Erd
        ' The testing check runs before the version check, so in testing mode even skippable
        ' errors break into the debugger and retry.
        If MyTesting Then
            Debugger.Break()
            Resume
        End If
        ' Errors for fields that this SDK version does not support or include skip only that field
        ' and continue filling the request.
        If Ern = qbErrNotInVer Or Ern = qbErrFldNotSupported Then Resume Next
        ' Any other error goes to the shared prompt; afterwards the function ends with its default
        ' False, because True was never assigned.
        ErrorMsgProcessing.DoErrorsNoReturnStdCancel(Msg, ErrorToString(), "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
    End Function
End Module
