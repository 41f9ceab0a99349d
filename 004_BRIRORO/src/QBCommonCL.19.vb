' Creates QuickBooks items of three kinds (inventory, inventory assembly and non-inventory) by
' normalising the caller's strings and passing them on to QBAPIItemAddSubWithSubs or
' QBAPIItemAddSub, chosen by a flag. The Boolean result of that call becomes the function's
' result, and any failure text comes back through pOutReason. Errors jump to an Err_ label that
' builds a message, stores it in pOutReason, shows the standard error dialog and sets
' formMainlblMsgText when the user picks Cancel. Option Compare Text makes every string comparison
' here case-insensitive, including the "TAX" and "US" tests.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security

Partial Public Class QBCommonCL

    ''' <summary>
    ''' Decremented on each exit of ItemInventoryAddSub and written to the debug log as its level.
    ''' </summary>
    Private y As Short
    ''' <summary>
    ''' Decremented on each exit of ItemNonInventoryAddSub and logged the same way.
    ''' </summary>
    Private ab As Short

#Region "Items"
#Region "Item Creation"
    '=======
    '   Package 13 Items
    '====
    Public Function ItemInventoryAddSub(Optional ByVal pName As String = "",
                            Optional ByVal pParent As String = "",
                            Optional ByVal pDesc As String = "",
                            Optional ByVal pDescPurchase As String = "",
                            Optional ByVal pPrice As String = "",
                            Optional ByVal pAccnt As String = "",
                            Optional ByVal pAccntId As String = "",
                            Optional ByVal pAccntCOGS As String = "",
                            Optional ByVal pAccntCOGSId As String = "",
                            Optional ByVal pAccntAsset As String = "",  ' This is the Inventory Acct
                            Optional ByVal pAccntAssetId As String = "",  ' This is the Inventory Acct
                            Optional ByVal pTax As String = "",
                            Optional ByVal pTaxIncludedStr As String = "",
                            Optional ByVal pCost As String = "",
                            Optional ByVal pQty As String = "",
                            Optional ByVal pInventoryDateStr As String = "",
                            Optional ByRef pOutItemRet As Intuit.Ipp.Data.Item = Nothing,
                            Optional ByRef pOutId As String = "",
                            Optional ByRef pOutSyncToken As String = "",
                            Optional ByVal pSKU As String = "",
                    Optional ByVal pTaxCode As String = "",
                            Optional ByVal pUseNewSubItems As Boolean = False,
                            Optional ByRef pOutReason As String = "") As Boolean

        ' Items-Add Name/Parent Sub Items

        On Error GoTo Err_

        Dim tstPT As Boolean

        Dim U As String
        U = "Item Inventory AddSub Entered " & pName & "\" & pParent
        fnDebug(U, 5, False, True, True, False, False)

        ' The tax flag is True when either tax string is "TAX" or the company is outside the US;
        ' for example pTax="tax" with QBCountry="US" gives True. It is passed on as the text
        ' "True" or "False" through CStr.
        tstPT = (UCase(pTaxCode) = "TAX") OrElse (UCase(pTax) = "TAX") OrElse QBCountry <> "US"

        ' Outputs are cleared first so that a caller never reads values left over from an earlier
        ' call, even when this call fails.
        pOutReason = ""
        pOutItemRet = Nothing
        pOutId = ""
        pOutSyncToken = ""
        ' An empty date defaults to today as yyyy-MM-dd. An invalid date only sets a reason and
        ' carries on, so the CDate in the call below raises and control goes to Err_, which
        ' replaces that reason.
        If pInventoryDateStr = "" Then
            pInventoryDateStr = Format(Today, "yyyy-MM-dd")
        ElseIf Not IsDate(pInventoryDateStr) Then
            pOutReason = "Start Inventory date is invalid " & pInventoryDateStr
        End If


        ' try new asap
        If pTax = "" Then
            ' Each tax value fills in for the other, so pTax="TAX" with pTaxCode="" ends with both
            ' set to "TAX"; only pTaxCode is passed to the API.
            pTax = pTaxCode
        End If
        If pTaxCode = "" Then
            pTaxCode = pTax
        End If

        ' Unlike the other add functions, this one also takes the sub-item path when
        ' ItemCategorySupported is set. That variant takes pName twice, so its positional
        ' arguments are shifted by one compared with QBAPIItemAddSub.
        If pUseNewSubItems OrElse ItemCategorySupported Then
            ItemInventoryAddSub = QBAPIItemAddSubWithSubs(pOutItemRet,
              pName, ItemTypeEnum.Inventory,
              pName, , pAccnt, pAccntId, pAccntCOGS, pAccntCOGSId, pAccntAsset, pAccntAssetId, pDesc, pDescPurchase, pPrice, pCost, pTaxCode, , , , pTaxIncludedStr, CStr(tstPT), , , , , , , pQty, , , , , CDate(pInventoryDateStr), , pOutId, pOutSyncToken, pSKU, , , pOutReason)
        Else
            ItemInventoryAddSub = QBAPIItemAddSub(pOutItemRet,
                                pName, ItemTypeEnum.Inventory,
                                pAccnt, pAccntId, pAccntCOGS, pAccntCOGSId, pAccntAsset, pAccntAssetId, pDesc, pDescPurchase, pPrice, pCost, pTaxCode, , , , pTaxIncludedStr, CStr(tstPT), , , , , , , pQty, , , , , CDate(pInventoryDateStr), , pOutId, pOutSyncToken, pSKU, , , pOutReason)
        End If

' Reached after a normal call and also through Resume Exit_ from the handler, so the level is
' logged on both paths.
Exit_:
        y -= 1
        fnDebug("ItemInventory AddSub Exit " & CStr(ItemInventoryAddSub) & " " & pOutReason & " level=" & CStr(y), 5, False, True, True, False, False)
        Exit Function


Err_:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Inventory Add Sub Err=" & Ern & " " & Erd
        ' ResumeChoice is never assigned and so stays 0; under MyTesting, execution stops and then
        ' Resume retries the line that failed.
        Dim ResumeChoice As Short
        If MyTesting Then
            Stop
            If ResumeChoice = 0 Then Resume
            If ResumeChoice = 1 Then Resume Next
            If ResumeChoice = 2 Then Resume Exit_
            If ResumeChoice = 3 Then Exit Function
        End If
        Msg = "Unable to complete Item Inventory Add " & vbCrLf & Msg
        pOutReason = Msg

        ' After the dialog, RetB is checked for a Cancel answer. RetB is not declared in this
        ' function.
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)

        If RetB = vbCancel Then
            formMainlblMsgText = "Operation aborted (IIA38)"
        End If
        Resume Exit_

    End Function

    Public Function ItemInventoryAssemblyAddSub(
                     Optional ByRef pName As String = "",
                     Optional ByRef pParent As String = "",
                     Optional ByRef pDesc As String = "",
                     Optional ByRef pPrice As String = "",
                     Optional ByRef pAccnt As String = "",
                     Optional ByRef pAccntCOGS As Object = Nothing, ' Expence Acct
                     Optional ByRef pAccntAsset As String = "",  ' This is the Inventory Acct
                     Optional ByRef pTax As String = "",
                     Optional ByRef pCost As String = "",
                     Optional ByRef pQty As String = "",
                                     Optional ByVal pUseNewSubItems As Boolean = False,
                     Optional ByRef pOutReason As String = "") As Boolean


        On Error GoTo Err_

        ' This local RetB holds the API result, which is why the Cancel test below names
        ' CommonStubNew.RetB explicitly.
        Dim RetB, tstPT As Boolean
        Dim U As String
        U = "ItemInventoryAssembly AddSub Entered "
        fnDebug(U, 5, False, True, True, False, False)


        If pUseNewSubItems Then
            ' The created item is stored in ItemServiceRet rather than handed back to the caller.
            ' The expense account Object is turned into text with CStr, and no SKU, id or sync
            ' token is returned.
            RetB = QBAPIItemAddSubWithSubs(ItemServiceRet,
               pName, ItemTypeEnum.Assembly,
               pName, , pAccnt, , CStr(pAccntCOGS), , pAccntAsset, , pDesc, , pPrice, pCost, pTax, , , , , , , , , , , , pQty, , , , , , , , , "", "", "", pOutReason)
        Else
            RetB = QBAPIItemAddSub(ItemServiceRet,
               pName, ItemTypeEnum.Assembly,
               pAccnt, , CStr(pAccntCOGS), , pAccntAsset, , pDesc, , pPrice, pCost, pTax, , , , , , , , , , , , pQty, , , , , , , , , "", "", "", pOutReason)
        End If


        U = "Item Inventory Assembly Add Sub Exit " & CStr(RetB) & " " & pOutReason
        fnDebug(U, 5, False, True, True, False, False)
        ItemInventoryAssemblyAddSub = RetB
        Exit Function

' Without a Resume, the handler ends at End Function, and the function returns False because its
' result was never assigned.
Err_:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Inventory Assembly Add Sub ErrX " & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ' Negative error numbers add a note that data may be missing and name the item.
        If Ern < 0 Then
            Msg = "There was an error with the data and the item could not be added. Something may be missing item=" & pName & vbCrLf & Msg

        End If
        ' This error resumes at the next statement, so no reason or dialog is produced; if the API
        ' call raised it, RetB stays False.
        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If

        pOutReason = Msg
        ' ErrorToString() with no argument gives the text of the current error, which is used as
        ' the dialog caption.
        DoErrorsNoReturnStdCancel(Msg, ErrorToString(), "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)

        If CommonStubNew.RetB = vbCancel Then
            formMainlblMsgText = "Operation Aborted (IIAAS11765)"
        End If

    End Function

        Public Function ItemNonInventoryAddSub(Optional ByRef pName As String = "",
                            Optional ByRef pParent As String = "",
                            Optional ByRef pDesc As String = "",
                            Optional ByRef pDescPurchase As String = "",
                            Optional ByRef pPrice As String = "",
                            Optional ByRef pAccnt As String = "",
                            Optional ByVal pAccntId As String = "",
                            Optional ByRef pAccntExpenses As String = "", ' Exp Use Cost of goods
                            Optional ByRef pAccntExpensesId As String = "",
                            Optional ByRef pTax As String = "",
                            Optional ByVal pTaxIncludedStr As String = "",
                            Optional ByRef pCost As String = "",
                            Optional ByRef pOutItemRet As Intuit.Ipp.Data.Item = Nothing,
                            Optional ByRef pOutId As String = "",
                            Optional ByRef pOutSyncToken As String = "",
                            Optional ByVal pSKU As String = "",
                                            Optional ByVal pTaxCode As String = "",
                                            Optional ByVal pUseNewSubItems As Boolean = False,
                                            Optional ByRef pOutReason As String = "") As Boolean


            On Error GoTo Err_

            Dim RetB, tstPT As Boolean
            ' This uses the same tax rule as the inventory add. Here the two tax values are not
            ' copied into each other, so pTax only affects the flag.
            tstPT = (UCase(pTaxCode) = "TAX") OrElse (UCase(pTax) = "TAX") OrElse QBCountry <> "US"

            Dim U As String
            U = "Item NonInventory AddSub Entered " & pName & "/" & pParent
            fnDebug(U, 5, False, True, True, False, False)

            pOutReason = ""
            pOutItemRet = Nothing
            pOutId = ""
            pOutSyncToken = ""

            ' Only the flag picks the path; ItemCategorySupported is not checked. Inventory-only
            ' fields such as the asset account, quantity and start date are left empty.
            If pUseNewSubItems Then
                RetB = QBAPIItemAddSubWithSubs(pOutItemRet,
                     pName, ItemTypeEnum.NonInventory,
                     pName, , pAccnt, pAccntId, pAccntExpenses, pAccntExpensesId, , , pDesc, pDescPurchase, pPrice, pCost, pTaxCode, , , ,
                     pTaxIncludedStr, CStr(tstPT), , , , , , , , , , , , , , pOutId, pOutSyncToken, pSKU, "", "", pOutReason)
            Else
                RetB = QBAPIItemAddSub(pOutItemRet,
               pName, ItemTypeEnum.NonInventory,
               pAccnt, pAccntId, pAccntExpenses, pAccntExpensesId, , , pDesc, pDescPurchase, pPrice, pCost, pTaxCode, , , , pTaxIncludedStr, CStr(tstPT), , , , , , , , , , , , , , pOutId, pOutSyncToken, pSKU, "", "", pOutReason)
            End If

' RetB is copied into the result here, so the error path, which resumes at this label, also
' returns the API result, or False if the call never completed.
Exit_:
            ab -= 1
            fnDebug("Item Non Inventory Add Sub Exit " & CStr(RetB) & " " & pOutReason & " Level=" & CStr(ab), 5, False, True, True, False, False)
            ItemNonInventoryAddSub = RetB
            Exit Function
Err_:
            Ern = Err.Number
            Erd = Err.Description
            Msg = "Item NonInventory Add Sub Err=" & Ern & " " & Erd
            ' Under MyTesting the function stops and then exits, returning False without logging;
            ' the Resume after it is never reached.
            If MyTesting Then Stop : Exit Function : Resume
            ' For this error, execution skips the failing statement with no reason and no dialog.
            If Ern = qbErrNotInVer Then Resume Next
            Msg = "Unable to complete Non Inventory  Add " & vbCrLf & Msg
            pOutReason = Msg
            DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)

            If CommonStubNew.RetB = vbCancel Then
                formMainlblMsgText = "Operation aborted (NIA38)"
            End If
            Resume Exit_
        End Function

    ''' <summary>
    ''' The body is empty, so this Boolean function always returns False and leaves pOutReason
    ''' unchanged.
    ''' </summary>
    Public Function ItemGroupAddSub(ByRef pItem As String,
                             ByRef pDesc As String,
                             ByRef pPrice As String,
                             ByRef pAccnt As String,
                             Optional ByRef pAccntExpense As Object = "",
                             Optional ByRef pParent As String = "",
                             Optional ByRef pTax As String = "",
                             Optional ByRef pCost As String = "",
                             Optional ByRef pOutReason As String = "") As Boolean

    End Function


#End Region

#End Region

End Class
