' Creates non-inventory and service items in QuickBooks through QBFC, with one add request per
' call. Both functions clear the shared RequestMsgSetI, append a single add request, fill it
' through QBSetVal, send it with QBSessionManager.DoRequests and read only the first response. On
' success they leave the new item's ListID and EditSequence in module-level variables for the
' caller. The non-inventory path splits a colon-separated full name and makes sure the parent path
' exists, calling itself when it is missing, with cd tracking how deep those calls are nested.
' Failures go through DoErrorsNoReturn or DoErrorsNoReturnStd, and a cancel choice writes an abort
' message to FormMain.
Imports Interop.QBFC16

Partial Module qbCommon

    ''' <summary>
    ''' Nesting counter for ItemNonInventoryAddSub. It is raised once per call that gets past the
    ''' blank-name check and lowered at ExitFunc; several error exits force it to 0 just before that
    ''' decrement.
    ''' </summary>
    Dim cd As Int16 ' depth count

    ''' <summary>
    ''' Adds the item named by the last colon segment of pName under the path formed by the earlier
    ''' segments, creating missing parents first. Returns True only when the add succeeds; every
    ''' ExitFunc exit and the error handler return False. Example: "Parts:Bolts:M6" adds "M6" with
    ''' parent "Parts:Bolts", after first adding "Parts:Bolts" (and through the nested call "Parts")
    ''' if the query does not find it.
    ''' </summary>
    Function ItemNonInventoryAddSub(Optional ByRef pName As String = "", Optional ByRef pParent As String = "", Optional ByRef pDesc As String = "",
                                    Optional ByRef pPrice As String = "", Optional ByRef pAccnt As String = "", Optional ByRef pAccntExpenses As String = "",
                                    Optional ByRef pTaxCode As String = "", Optional ByRef pCost As String = "", Optional ByRef pMfgNo As String = "") As Boolean
        With FormMain
        ' The handler is armed before the session is opened, so failures in QBOpen or while
        ' building the request also land in ItemSErr.
        On Error GoTo ItemSErr
        CommonM.fnDebug("Item NonInventory AddSub Entered " & pName & "/" & pParent, 5, False, True, True, False)

        ' The result starts as False, so every early exit reports failure unless the success path
        ' sets it.
        ItemNonInventoryAddSub = False
        Dim resp As Object = False
        QBOpen("", ENOpenMode.omDontCare, "", "")

        Dim tParent As String = pParent
        Dim pLN As String = Trim(pName)
        Dim tDescFinal As String = Trim(pDesc)
        ' An empty description is derived from the name by turning colons into " - ", so
        ' "Parts:Bolts" gives "Parts - Bolts".
        If Len(tDescFinal) = 0 Then tDescFinal = Replace(pLN, ":", " - ")

        Dim tNNam As String = pLN
        Dim cParent As String
        If Len(cParent) = 0 Then cParent = tNNam
        If Len(pName) > 0 Then tNNam = pName

        ' tAr holds the path levels: the last element is the item itself and everything before it
        ' is the parent path.
        Dim tAr() As String = Split(tNNam, ":")
        Dim Upperi As Int16 = UBound(tAr)
        Dim MyItem As String

        ' A negative upper bound means no levels were found, so the row is reported as blank and
        ' nothing is sent.
        If Upperi < 0 Then
            Msg = "Blank row # " & InCnt
            DoErrorsNoReturn(Msg, "WARNING" & vbTab & InCntWorkingOn & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7,
                             False, False, True, False)
            cd = 0      ' Depth not needed here, as I call back with higher level, and recursion should not happen
            GoTo ExitFunc

        End If
        MyItem = tAr(Upperi)

        cd = cd + 1                 ' Increment depth count
        If Upperi > 0 Then 'means it has parents
            'Sub level, save the name, remove from parents
            sAR = tAr
            Dim i As Int16 = UBound(sAR)
            'use the next parent down
            Dim sParent As String

            ' Blanking the last level and joining leaves a trailing colon, which is stripped:
            ' {"Parts","Bolts","M6"} gives "Parts:Bolts:" and then "Parts:Bolts".
            If i > 0 Then
                sAR(i) = ""
                sParent = Join(sAR, ":")
                If Right(sParent, 1) = ":" Then sParent = Left(sParent, Len(sParent) - 1)
            End If
            ' An empty parent stops the add with an error. For example ":M6" splits to {"","M6"},
            ' which joins to ":" and strips to "".
            If sParent = "" Then
                Msg = "Item NonInventory add sub - Parent is blank err:"
                DoErrorsNoReturnStd(Msg, "ERROR", "Click YES to continue, NO to terminate", vbYesNo, 7, True, False, True, 1, True)
                cd = 0      ' need to set back at 0
                GoTo ExitFunc
            End If

            ' The parent path is looked up with ItemQuerySub. If it is not found, this function
            ' calls itself with that path and the child's description, price, accounts, tax code
            ' and cost, but no manufacturer number. Each missing ancestor is therefore created
            ' top-down before the child, and a failed parent add ends this call with False.
            tParent = sParent


            'do query sub, then add entry if error
            'try find parent
            If Not ItemQuerySub(tParent, "", "", "", "", "", "", Nothing, Nothing, Nothing, "", False, "", "", "", "", True, 100, Nothing, True, False, "") Then
                'add parent
                If Not ItemNonInventoryAddSub(tParent, "", pDesc, pPrice, pAccnt, pAccntExpenses, pTaxCode, pCost, "") Then
                    cd = 0
                    GoTo ExitFunc
                End If

                'parent has been added
                tNNam = Trim(tAr(cd - 1))
            End If
        Else
            If Upperi = 0 Then  'only one level, no parents, save as whole item
                tNNam = Trim(tAr(Upperi))
            End If
        End If
        'add item
        tNNam = MyItem

        ' The shared set is emptied so the response list holds only this add, which is why
        ' GetAt(0) is read afterwards.
        RequestMsgSetI.ClearRequests()

        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeContinue
        ItemNonInventoryAdd = RequestMsgSetI.AppendItemNonInventoryAddRq()
        ' Only the bare last segment goes into Name; the hierarchy is carried by
        ' ParentRef.FullName below.
        QBSetVal(ItemNonInventoryAdd.Name, tNNam, False, False, False, "")


        If Len(tParent) > 0 Then
            ItemNonInventoryAdd.ParentRef.FullName.SetValue(tParent)
        End If

        ' The sales tax code is set only when QBCountry is "US".
        If QBCountry = "US" Then
            QBSetVal(ItemNonInventoryAdd.SalesTaxCodeRef.FullName, pTaxCode, False, False, False, "")
        End If

        ' With this setting checked, the item gets both sides: separate income and expense
        ' accounts, pDesc as both descriptions, a price and a cost. Otherwise one account,
        ' description and price are used, and pAccntExpenses and pCost are ignored.
        If frmSettings.chkItemSale4Cust.Checked Then
            QBSetVal(ItemNonInventoryAdd.ORSalesPurchase.SalesAndPurchase.ExpenseAccountRef.FullName, pAccntExpenses, False, False, False, "")
            QBSetVal(ItemNonInventoryAdd.ORSalesPurchase.SalesAndPurchase.IncomeAccountRef.FullName, pAccnt, False, False, False, "")
            QBSetVal(ItemNonInventoryAdd.ORSalesPurchase.SalesAndPurchase.PurchaseDesc, pDesc, False, False, False, "")
            QBSetVal(ItemNonInventoryAdd.ORSalesPurchase.SalesAndPurchase.SalesDesc, pDesc, False, False, False, "")
            QBSetVal(ItemNonInventoryAdd.ORSalesPurchase.SalesAndPurchase.SalesPrice, pPrice, False, False, False, "")
            QBSetVal(ItemNonInventoryAdd.ORSalesPurchase.SalesAndPurchase.PurchaseCost, pCost, False, False, False, "")
        Else
            QBSetVal(ItemNonInventoryAdd.ORSalesPurchase.SalesOrPurchase.AccountRef.FullName, pAccnt, False, False, False, "")
            QBSetVal(ItemNonInventoryAdd.ORSalesPurchase.SalesOrPurchase.Desc, pDesc, False, False, False, "")
            QBSetVal(ItemNonInventoryAdd.ORSalesPurchase.SalesOrPurchase.ORPrice.Price, pPrice, False, False, False, "")
        End If

        QBSetVal(ItemNonInventoryAdd.ManufacturerPartNumber, pMfgNo, False, False, False, "")

        ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)
        Response = ResponseMsgSetI.ResponseList.GetAt(0)
        Msg = Response.Type.GetAsString & " Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf


        ItemObj = Nothing

        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage

        ' When DoingQBOE, status 530 is also accepted as success. The returned item is kept in
        ' ItemNonInventoryRet and ItemObj, and its ListID and EditSequence are published for later
        ' calls.
        If Response.StatusCode = 0 Or (DoingQBOE And Response.StatusCode = 530) Then
            ItemNonInventoryRet = Response.Detail

            ItemObj = ItemNonInventoryRet
            ListID = ItemObj.ListID.getValue
            EditSequence = ItemObj.EditSequence.getValue

            resp = True
        Else
            'error on add or update
            fnDebug(Msg, 5, False, True, True, False)
            fnDebug("ResponseXML " & ResponseMsgSetI.ToXMLString, 5, False, True, True, False)
            fnDebug("RequestXML " & RequestMsgSetI.ToXMLString, 5, False, True, True, False)
            retB = Response.StatusCode
            ' A duplicate-name reply (the message contains "ALREADY IN USE" and the status is
            ' 3100) leaves with False and no dialog. StatusCode still holds 3100 for the caller to
            ' inspect.
            If InStr(UCase(Msg), "ALREADY IN USE") > 0 Then
                If Response.StatusCode = 3100 Then
                    cd = 0
                    GoTo ExitFunc
                End If
            End If
            ' Other failures show a Yes/No/Cancel dialog prefixed with the item name. If retB
            ' equals vbCancel afterwards, the run is marked aborted and the call returns False.
            With FormMain
                Msg = pName & vbTab & Msg
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & pName & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to STOP ", vbYesNoCancel, 7, False, False, True, False)
                If retB = vbCancel Then
                    FormMain.lblMsg.Text = "Operation aborted (DD33)"
                    cd = 0
                    GoTo ExitFunc
                End If
            End With
        End If

        ItemNonInventoryAddSub = resp
' All exits except the error handler pass here, so cd is lowered once per such call.
ExitFunc:
        cd = cd - 1
        Exit Function

ItemSErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item NonInventory Add Sub Err=" & Ern & " " & Erd
        ' qbErrXML gets an extra item-specific dialog. When MyTesting is set, execution breaks and
        ' Resume retries the failing statement.
        If Ern = qbErrXML Then
            If MyTesting Then Stop : Resume
            Msg = "Error in trying to add the item " & pName & vbCrLf & Msg
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & pName & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
        End If
        If MyTesting Then Stop

        ' This error resumes at the statement after the one that failed, so that single setting is
        ' skipped and the add carries on.
        If Ern = qbErrNotInVer Then Resume Next
        If Not RequestMsgSetI Is Nothing Then
            fnDebug("Request Msg SetI=" & RequestMsgSetI.ToXMLString, 5, False, True, True, False)
        Else
            fnDebug("Request Msg SetI is nothing ", 5, False, True, True, False)
        End If
        If Ern = qbErrXML Then
            ' An XML error is prefixed with AccntAP and a hint that a required account is probably
            ' missing.
            Msg = AccntAP & " was unable to process the add request. Probably some required account was missing " & vbCrLf & Msg
        End If

        Msg = "Unable to complete Non Inventory  Add " & vbCrLf & Msg
        ' The handler ends without passing ExitFunc, so cd is not lowered on this path.
        DoErrorsNoReturnStd(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", vbYesNoCancel, 7, False, False, True, 1, True)
        If retB = vbCancel Then
            FormMain.lblMsg.Text = "Operation aborted (NIA38)"
        End If
        End With
    End Function

    ''' <summary>
    ''' Adds one service item under pParent in a single request. It neither splits names nor creates
    ''' missing parents, and returns True only on status 0, or 530 when DoingQBOE.
    ''' </summary>
    Public Function ItemServiceAddSub(ByRef pItem As String, ByRef pDesc As String, ByRef pPrice As String, ByRef pAccnt As String, Optional ByRef pAccntExpense As String = "", Optional ByRef pParent As String = "",
                                      Optional ByRef pTaxCode As String = "", Optional ByRef pCost As String = "") As Boolean
        Dim Ret As Boolean
        fnDebug("Item Service Add Sub Entered " & pItem & "/" & pParent, 5, False, True, True, False)

        ItemServiceAddSub = False
        Ret = False

        With FormMain
        Dim AddObj As IItemServiceAdd
        Dim TmpW As String
        TmpW = ""
        Dim tParent As String
        tParent = ""
        ' WhereAT records the current step and is appended to the handler's message to show where
        ' a failure happened.
        WhereAT = "ISASE starting"

        tParent = pParent

        QBOpen("", ENOpenMode.omDontCare, "", "")
        RequestMsgSetI.ClearRequests()
        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeContinue
        ' The handler is armed only after QBOpen and ClearRequests, so errors in those two calls
        ' propagate to the caller instead of reaching itemSvcAddErr.
        On Error GoTo itemSvcAddErr

        AddObj = RequestMsgSetI.AppendItemServiceAddRq

        WhereAT = "ISASE Setting name"


        QBSetVal(AddObj.Name, pItem, False, False, False, "")
        ' The tax code is set only for US files and never when DoingQBOE.
        If QBCountry = "US" And Not DoingQBOE Then
            QBSetVal(AddObj.SalesTaxCodeRef.FullName, pTaxCode, False, False, False, "")
        End If


        WhereAT = "ISASE Type"
        ' pParent is passed on as given, with no length check and no existence query.
        QBSetVal(AddObj.ParentRef.FullName, tParent, False, False, False, "") 'OK as is, during learning output, rest or QBOE different

        ' This is the same account switch as the non-inventory add; services get no manufacturer
        ' part number.
        If frmSettings.chkItemSale4Cust.Checked Then
            QBSetVal(AddObj.ORSalesPurchase.SalesAndPurchase.ExpenseAccountRef.FullName, pAccntExpense, False, False, False, "")
            QBSetVal(AddObj.ORSalesPurchase.SalesAndPurchase.IncomeAccountRef.FullName, pAccnt, False, False, False, "")
            QBSetVal(AddObj.ORSalesPurchase.SalesAndPurchase.PurchaseDesc, pDesc, False, False, False, "")
            QBSetVal(AddObj.ORSalesPurchase.SalesAndPurchase.SalesDesc, pDesc, False, False, False, "")
            QBSetVal(AddObj.ORSalesPurchase.SalesAndPurchase.SalesPrice, pPrice, False, False, False, "")
            QBSetVal(AddObj.ORSalesPurchase.SalesAndPurchase.PurchaseCost, pCost, False, False, False, "")
        Else
            QBSetVal(AddObj.ORSalesPurchase.SalesOrPurchase.AccountRef.FullName, pAccnt, False, False, False, "")
            QBSetVal(AddObj.ORSalesPurchase.SalesOrPurchase.Desc, pDesc, False, False, False, "")
            QBSetVal(AddObj.ORSalesPurchase.SalesOrPurchase.ORPrice.Price, pPrice, False, False, False, "")

        End If
        WhereAT = "ISASE Doing it"
        ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)
        Response = ResponseMsgSetI.ResponseList.GetAt(0)
        TmpW = Response.Type.GetAsString & " Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf
        ' ListID and EditSequence are cleared before the status check, so after a failure they are
        ' empty rather than holding the previous item's values.
        ItemObj = Nothing
        ListID = ""
        EditSequence = ""
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage

        If Response.StatusCode = 0 Or (DoingQBOE And Response.StatusCode = 530) Then

            ItemServiceRet = Response.Detail
            ItemObj = ItemServiceRet
            ListID = ItemObj.ListID.getValue
            EditSequence = ItemObj.EditSequence.getValue

            Ret = True
        Else
            'error on add or update
            If InStr(UCase(TmpW), "ALREADY IN USE") > 0 Then
                ' A duplicate name with status 3100 returns False at once, with no dialog and no
                ' XML logged.
                If Response.StatusCode = 3100 Then
                    Exit Function
                End If
            End If

            ' The dialog comes before the XML logging, and choosing Cancel returns without logging
            ' the request or response.
            DoErrorsNoReturnStd(TmpW, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", vbYesNoCancel, 7, False, False, True, 1, True)
            If retB = vbCancel Then
                FormMain.lblMsg.Text = "Operation canceld (ISAS6061)"
                Exit Function
            End If

            fnDebug(TmpW, 5, False, True, True, False)
            fnDebug("ResponseXML " & ResponseMsgSetI.ToXMLString, 5, False, True, True, False)
            fnDebug("RequestXML " & RequestMsgSetI.ToXMLString, 5, False, True, True, False)

        End If

        fnDebug("Items Service add sub - exit " & Ret, 5, False, True, True, False)
        ItemServiceAddSub = Ret
        Exit Function

itemSvcAddErr:
        Ern = Err.Number
        Erd = Err.Description
        TmpW = "Item Service Add Sub err=" & Ern & " " & Erd & "/" & WhereAT
        ' This error resumes after the failing setter before any other handling. With MyTesting
        ' on, other errors break and retry.
        If Err.Number = qbErrNotInVer Then Resume Next
        If MyTesting Then Stop : Resume
        If Not RequestMsgSetI Is Nothing Then
            fnDebug("Request Msg SetI=" & RequestMsgSetI.ToXMLString, 5, False, True, True, False)
        Else
            fnDebug("Request Msg SetI is nothing ", 5, False, True, True, False)
        End If

        If Ern = qbErrXML Then
            TmpW = AccntAP & " was unable to process the add request. Probably some required account was missing " & vbCrLf & TmpW
        End If

        ' The message keeps the WhereAT step, and the XML hint is added when the error is
        ' qbErrXML.
        TmpW = "Unable to complete Item Service Add " & vbCrLf & TmpW

        DoErrorsNoReturnStd(TmpW, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", vbYesNoCancel, 7, False, False, True, 1, True)
        ' A cancel from the dialog only changes the status label; the function still returns
        ' False.
        If retB = vbCancel Then
            FormMain.lblMsg.Text = "Operation aborted (ISAS38)"
        End If
        End With
        Exit Function


    End Function

End Module
