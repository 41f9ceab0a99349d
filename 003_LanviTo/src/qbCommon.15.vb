' Builds QBFC requests for order work: it appends a plain or group line to the shared
' SalesOrderAdd, closes a purchase order through a modification request, reads a customer's custom
' field values, and lists templates into caller-supplied outputs. The routines share module-level
' state (RequestMsgSet, SalesOrderAdd, CustomerRet, the DataExt fields and ThisItemNdx), so
' callers must set that state first. For example, the sales-order header comes from
' SalesOrderAddSub unless Doing is "L". Errors go to shared dialog helpers, and the answer stored
' in retB decides whether processing stops.
Imports System.Math
Imports Interop.QBFC16

Partial Module qbCommon


    ''' <summary>
    ''' The result is True once the code reaches its end, including after a resumed field error. A
    ''' Cancel in a validation dialog, or any other error, exits with the default False.
    ''' </summary>
    Public Function SalesOrderLineAddSub(ByVal pName As String, Optional ByRef pDate As String = "", Optional ByRef pItem As String = "", _
                                         Optional ByRef pItemListID As String = "", Optional ByRef pQty As String = "", Optional ByRef pPrice As String = "", _
                                         Optional ByRef pAmt As String = "", Optional ByRef pDesc As String = "", Optional ByRef pIsTaxable As String = "", _
                                         Optional ByRef pLineClass As String = "", Optional ByRef pDoTax As Boolean = True, Optional ByRef pTaxCode As String = "", _
                                         Optional ByRef pGroup As Boolean = False, Optional ByRef pUOM As String = "") As Boolean
        Dim sTmp As String = Nothing
        On Error GoTo Err_Renamed
        '
        Dim sVal As String
        Dim MaxDec As Short
        Dim ItemType As ENORItemRet
        Dim LineObj As Object
        Const MyName = "Sales Order Line Add Sub"
        '
        If QBCommonBoth.Doing <> "L" Then
            ' Unless Doing is "L", a fresh sales order header is started for pName with every
            ' other field blank, and this line attaches to it. With "L" the line goes onto the
            ' SalesOrderAdd already in progress.
            SalesOrderAddSub(pName, "", "", "", "", "", "", "", "", "", "", "", "", Nothing, Nothing, "", "", "", "", "", "", "", "")
        End If
        '
        sVal = pQty
        If sVal <> "" Then
            ' Allowed decimal places come from the settings form text. Val of empty or non-numeric
            ' text gives 0, which is raised to 1, so at least one decimal is always allowed.
            MaxDec = CShort(Val(aLanviToM.FormSettingsBase.txtMaxDecQty.Text))
            If MaxDec < 1 Then MaxDec = 1
            If Not CheckNumerics(sVal, 0, 99999, False, True, True, MaxDec, False, sTmp) Then
                Msg = "Invalid Qty (" & sTmp & ") & ss"
                DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & ExcelStuffM.Row & vbTab & TheName & vbTab & Msg, _
                    "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)
                ' Only Cancel aborts, returning False before any line is appended; other answers
                ' let the value go on into the request.
                If retB = vbCancel Then Exit Function
            End If
        End If
        '
        sVal = pPrice
        If sVal <> "" Then
            ' Price uses its own decimal setting, with the same floor of 1.
            MaxDec = CShort(Val(aLanviToM.FormSettingsBase.txtMaxDecPrice.Text))
            If MaxDec < 1 Then MaxDec = 1
            If Not CheckNumerics(sVal, 0, 99999, False, True, True, MaxDec, False, sTmp) Then
                Msg = "Invalid Qty (" & sTmp & ") & ss"
                DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & ExcelStuffM.Row & vbTab & TheName & vbTab & Msg, _
                    "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)
                If retB = vbCancel Then Exit Function
            End If
        End If
        '
        LineObj = Nothing
        ' -1 marks an unknown item type and takes the plain-line branch. When ThisItemNdx is above
        ' 0, the cached type for the current item is read from ItemXITypeAR.
        ItemType = CType(-1, ENORItemRet)
        If ThisItemNdx > 0 Then ItemType = CType(ItemXITypeAR(ThisItemNdx), ENORItemRet)
        '
        sVal = pQty
        If sVal <> "" Then
            If Not CheckNumerics(sVal, 0, 99999, False, True, True, 5, False, sTmp) Then
            End If
        End If
        '
        orSalesOrderLineAdd = SalesOrderAdd.ORSalesOrderLineAddList.Append()
        ' Item type 11 is built as a group line referencing an item group; every other value,
        ' including -1, becomes a plain line.
        If ItemType <> CType(11, ENORItemRet) Then
            SalesOrderLineAdd = orSalesOrderLineAdd.SalesOrderLineAdd
            QBSetVal(SalesOrderLineAdd.ItemRef.FullName, pItem, False, False, False, "")
            LineObj = SalesOrderLineAdd
            sVal = pPrice
            If sVal <> "" Then
                If Not CheckNumerics(sVal, 0, 99999, False, True, True, 5, False, sTmp) Then
                End If
            End If
            ' sVal still holds pPrice here, so the rate is set from the raw price text, which may
            ' be empty.
            QBSetVal(SalesOrderLineAdd.ORRatePriceLevel.Rate, sVal, False, False, False, "")
            QBSetVal(SalesOrderLineAdd.Amount, pAmt, True, False, False, "")
            QBSetVal(SalesOrderLineAdd.Desc, pDesc, False, False, False, "")
            QBSetVal(SalesOrderLineAdd.ClassRef.FullName, pLineClass, False, False, False, "")
            QBSetVal(SalesOrderLineAdd.UnitOfMeasure, pUOM, False, False, False, "")
            ' When a ListID is given it is set alongside the FullName written earlier; otherwise
            ' FullName is written again with the same value.
            If pItemListID <> "" Then
                QBSetVal(SalesOrderLineAdd.ItemRef.ListID, pItemListID, False, False, False, "")
            Else
                QBSetVal(SalesOrderLineAdd.ItemRef.FullName, pItem, False, False, False, "")
            End If
            ' Tax is applied from pTaxCode when pDoTax is set, and also whenever DoingQBOE is on,
            ' regardless of pDoTax.
            If pDoTax Or DoingQBOE Then
                TransLineSetTax(SalesOrderLineAdd, False, SalesOrderAdd, pTaxCode)
            End If
        Else
            SalesOrderLineGroupAdd = orSalesOrderLineAdd.SalesOrderLineGroupAdd
            If pItemListID <> "" Then
                QBSetVal(SalesOrderLineGroupAdd.ItemGroupRef.ListID, pItemListID, False, False, False, "")
            Else
                QBSetVal(SalesOrderLineGroupAdd.ItemGroupRef.FullName, pItem, False, False, False, "")
            End If
            LineObj = SalesOrderLineGroupAdd
        End If
        ' LineObj is late-bound, so one call sets the quantity on whichever line kind was built.
        QBSetVal(LineObj.Quantity, pQty, False, False, False, "")
        '
        sVal = ""
        ' Only the first letter of pIsTaxable counts. T or Y in either case selects the default
        ' taxable code, and F or N the non-taxable one. So "Yes" gives taxable, while "0" or an
        ' empty value sets no code.
        If Len(pIsTaxable) > 0 Then
            sTmp = UCase(Left(pIsTaxable, 1))
            If sTmp = "T" Or sTmp = "Y" Then
                sVal = DefaultTaxableSalesTaxCode
            ElseIf sTmp = "F" Or sTmp = "N" Then
                sVal = DefaultNonTaxableSalesTaxCodeRef
            End If
        End If
        ' Group lines are skipped because SalesOrderLineAdd is assigned only on the plain-line
        ' branch.
        If sVal <> "" And ItemType <> CType(11, ENORItemRet) Then
            QBSetVal(SalesOrderLineAdd.SalesTaxCodeRef.FullName, sVal, False, False, False, "")
        End If
        SalesOrderLineAddSub = True
        Exit Function
        '
Err_Renamed:
        Ern = Err.Number : Erd = Err.Description
        Msg = MyName & " Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ' Fields the connected version lacks are skipped by resuming at the next statement, so the
        ' line can still complete and return True.
        If Ern = qbErrFldNotSupported Or Ern = qbErrNotInVer Then Resume Next
        DoErrorsNoReturnCancel(Msg, Msg & vbTab & InCntWorkingOn & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation" _
         , MsgBoxStyle.YesNo, 7, False, False, True)
        Exit Function
        '
    End Function

    ''' <summary>
    ''' Sends one modification that marks the purchase order pTxnID as manually closed.
    ''' pEditSequence is passed with it as the modification request requires.
    ''' </summary>
    Public Sub PurchaseOrderModSub(pTxnID, ByRef pEditSequence)
        Const MyName As String = "Purchase Order Mod Sub"
        fnDebug(MyName & " Entered " & pTxnID & "," & pEditSequence, 5, False, True, True, False)
        '
        RequestMsgSet.ClearRequests()
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        'Will close open PO
        PurchaseOrderMod = RequestMsgSet.AppendPurchaseOrderModRq
        PurchaseOrderMod.TxnID.SetValue(pTxnID)
        PurchaseOrderMod.EditSequence.SetValue(pEditSequence)

        'Force close the PO as complete
        PurchaseOrderMod.IsManuallyClosed.SetValue(True)

        qbDoRequest(MyName, False, Nothing, Nothing, True, True, Nothing, False, Nothing, Nothing, Nothing, False, Nothing, "")

    End Sub

    ''' <summary>
    ''' Returns the value of the custom field named pName from the current CustomerRet, or Nothing
    ''' when pName is empty or no name matches.
    ''' </summary>
    Public Function GetCustomFields(Optional ByRef pName As Object = "", Optional ByRef pType As Object = "") As Object
        Dim I As Short
        Dim F As frmMain = aLanviToM.FormMain
        '
        ownerID = ""
        DataExtName = ""
        DataExtType = 0
        DataExtValue = ""
        ' Each pass overwrites the module fields, so afterwards they hold the named custom field
        ' if found, else the last one; with no list they stay "" and 0.
        If Not CustomerRet.DataExtRetList Is Nothing Then
            For I = 0 To CustomerRet.DataExtRetList.Count - 1
                DataExtRet = CustomerRet.DataExtRetList.GetAt(I)
                ' When OwnerID is absent, ownerID keeps the value from the previous entry or the
                ' initial empty string.
                If Not DataExtRet.OwnerID Is Nothing Then ownerID = DataExtRet.OwnerID.GetValue()
                DataExtName = DataExtRet.DataExtName.GetValue()
                DataExtType = DataExtRet.DataExtType.GetValue()
                DataExtValue = Trim(DataExtRet.DataExtValue.GetValue())
                ' Names are matched by exact string comparison. An empty pName never matches, so
                ' every entry is scanned.
                If Len(CStr(pName)) > 0 AndAlso DataExtName = CStr(pName) Then
                    GetCustomFields = DataExtValue
                    Exit For
                End If
            Next I
        End If
        F = Nothing
    End Function

    ''' <summary>
    ''' Returns True when a response comes back with status 0. pCol collects templates whose active
    ''' flag equals pActive, and pAR/pTypeAR get each template's name and type, with "(InActive Do
    ''' Not Use)" added for the rest. With pActive empty, nothing is collected.
    ''' </summary>
    Public Function TemplateQuerySub(Optional ByVal pActive As String = "", Optional ByRef pCol As Collection = Nothing, Optional ByRef pAR() As String = Nothing, _
                                   Optional ByRef pTypeAR() As String = Nothing) As Boolean
        'pActive - to set active eg. pActive:="1"
        '          to set inactive eg. pActive:="0" 
        '
        On Error GoTo Err_Renamed
        '
        Dim tR As IResponse
        Dim cnt As Short
        Dim I As Object
        Dim msgSetResponse As IResponseList
        Dim TID As Boolean
        Dim TIDB As Short
        Dim myTemplateRetList As ITemplateRetList
        Const MyName = "Template Query Sub"
        fnDebug(MyName & " Entered ", 5, False, True, True, False)
        '
        CollectionClear(pCol)
        ReDim pAR(0)
        ReDim pTypeAR(0)
        'NOTe that this QB call DOES NOT need to do a custom fields search FOR specific custom field
        '
        QBOpen("", ENOpenMode.omDontCare, "", "")
        ' No request is made when DoingQBOE is set; the function returns False.
        If DoingQBOE Then Return False
        '
        'NOTE if not open BOMB Caller should know !!
        '
        RequestMsgSet.ClearRequests()
        'We want to set the property in the message set prior to adding request as we require batch processing for this...
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeContinue

        ' Only the append uses the version handler: qbErrNotInVer there turns error handling off
        ' and ends the function with False.
        On Error GoTo Err_BoMSpecificVer
        'PROBLEM WITH NEXT STATEMENT is that it fails SILENTLY IF not available in this version !!
        TemplateQuery = RequestMsgSet.AppendTemplateQueryRq()
        '
        On Error GoTo Err_Renamed
        ' roeContinue was set above, so the batch runs on past a failed request, and the status is
        ' checked per response.
        ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)  'once
        '
        msgSetResponse = ResponseMsgSet.ResponseList
        '
        For I = 0 To msgSetResponse.Count - 1  'There is only one really BUT ...
            tR = msgSetResponse.GetAt(I)
            '
            If tR.StatusCode = 0 Then
                TemplateQuerySub = True
                If Not tR.Detail Is Nothing Then
                    '
                    TIDB = tR.Type.GetValue()
                    ' Only responses whose type value is 1166 are read as template lists.
                    If TIDB = 1166 Then
                        '
                        myTemplateRetList = tR.Detail
                        ' The arrays get Count+1 slots indexed by position, so the last slot stays
                        ' empty; for example, 3 templates fill indices 0 to 2 and leave 3 unused.
                        ReDim pAR(myTemplateRetList.Count)
                        ReDim pTypeAR(myTemplateRetList.Count)
                        For cnt = 0 To myTemplateRetList.Count - 1
                            '
                            TemplateRet = myTemplateRetList.GetAt(cnt)
                            If Len(pActive) > 0 Then
                                ' CBool("1") is True and CBool("0") is False. Text that is neither
                                ' numeric nor True/False raises an error and goes to the handler.
                                TID = CBool(pActive)  'otherwise this should be the only one
                                '
                                '6/17/09 added back if statement that was missing
                                '
                                B = TemplateRet.IsActive.GetValue
                                ' A template is collected when its IsActive equals the requested
                                ' state. B is not declared in this function.
                                If B And TID Or (Not B And Not TID) Then
                                    pCol.Add(TemplateRet)
                                    pAR(cnt) = TemplateRet.Name.GetValue
                                    pTypeAR(cnt) = TemplateRet.TemplateType.GetAsString
                                    '6/17/09 added back if statement that was missing
                                Else
                                    pAR(cnt) = TemplateRet.Name.GetValue & "(InActive Do Not Use)"
                                    pTypeAR(cnt) = TemplateRet.TemplateType.GetAsString
                                End If
                            End If
                        Next cnt
                    End If
                End If   'NOTHING
            End If
        Next I
        '
fin:
        fnDebug(MyName & " Exit ", 5, False, True, True, False)
        Exit Function
        '
Err_Renamed:
        Ern = Err.Number : Erd = Err.Description
        Msg = MyName & " Err=" & Ern & " " & Erd
        Select Case True
            Case MyTesting : Stop : Resume
        End Select
        'resume to actual handling here
        If Not RequestMsgSet Is Nothing Then
            ' The request XML is logged to show what was being sent when the error occurred.
            fnDebug(RequestMsgSet.ToXMLString(), 5, False, True, True, False)
        Else
            fnDebug("Request Msg Is Nothing", 5, False, True, True, False)
        End If
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate" _
         , MsgBoxStyle.YesNo, 7, False, False, True, False)   'a mthod to do this
        ' retB is set to Cancel so callers that check it stop. The function still returns its
        ' current value, which is True if a status-0 response was already seen.
        retB = vbCancel   'to Bomb
        Exit Function
        '
Err_BoMSpecificVer:
        'err for earlier qb31 versions that don't have hose what wanted '
        If Err.Number <> qbErrNotInVer Then
            Msg = MyName & " err " & Err.Description & " " & Err.Number
            fnDebug(Msg, 5, False, True, True, False)
            ' Errors other than qbErrNotInVer during the append are logged and shown in a critical
            ' box before resuming.
            MsgBox(Msg, MsgBoxStyle.Critical, "LanviTo") : On Error GoTo 0 : Resume  'an abnormal termination bomb out
        End If
        On Error GoTo 0
        '
    End Function

End Module
