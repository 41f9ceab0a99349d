' Builds a QBFC request to add an inventory assembly item and can either queue it on the shared
' RequestMsgSet or send everything queued through QBSessionManager. A caller can batch items by
' passing pDoNow False for each add and then calling once with pExecOnly True, which skips
' building and only sends. Only the first response in the returned list is examined, and its
' status code and message are copied to the module-level StatusCode and StatusMessage.
Option Strict Off
Option Explicit On
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Module qbCommon

    Private cb As Integer
    Private cc As Boolean

#Region "Item Inventory Assembly Add"
    Public Function ItemInventoryAssemblyAddSub(Optional ByRef pName As String = "", Optional ByRef pParent As String = "", Optional ByRef pDesc As String = "", Optional ByRef pPrice As String = "", Optional ByRef pAccnt As Object = "", Optional ByRef pAccntCOGS As String = "", Optional ByRef pAccntAsset As String = "", Optional ByRef pTaxCode As Object = "", Optional ByRef pCost As String = "", Optional ByRef pDoNow As Boolean = True, Optional ByRef pClear As Boolean = True, Optional ByRef pExecOnly As Boolean = False) As Boolean
        ItemInventoryAssemblyAddSub = False
        Dim done As Boolean
        Dim ErrMsg As String
        Dim name As String
        Dim Parnt As String
        Dim desc As String
        CommonM.fnDebug("ItemInventoryAssembly AddSub Entered ", 5, False, True, True, False)
        Dim sub1 As frmMain = aLanviToM.FormMain
        QBOpen("", Interop.QBFC16.ENOpenMode.omDontCare, "", "")

        If Not pExecOnly Then
            Parnt = pParent
            name = Trim(pName) 'some preveting leading spaces
            desc = Trim(pDesc)
            ' With no description given, the name is reused with its colons replaced, so
            ' "Parts:Widget" becomes "Parts - Widget".
            If Len(desc) = 0 Then
                desc = Replace(name, ":", " - ")
            End If

            ' When cc is set it is cleared here and cb is lowered by one, so each setting of cc
            ' lowers cb at most once in this function.
            If cc Then
                cc = False : cb = cb - 1 'clear the flag
            End If

' The handler is armed only when a request is built, so errors raised by DoRequests in an
' exec-only call go to the caller.
On Error GoTo EXIT_SUB
            ' Clearing drops any requests queued by earlier calls; roeContinue lets the rest of a
            ' batch run when one request fails.
            If pClear Then
                RequestMsgSet.ClearRequests()
                RequestMsgSet.Attributes.OnError = Interop.QBFC16.ENRqOnError.roeContinue
            End If
            ItemInventoryAssemblyAdd = RequestMsgSet.AppendItemInventoryAssemblyAddRq
            ItemInventoryAssemblyAdd.Name.SetValue(name)
            QBSetVal(ItemInventoryAssemblyAdd.ParentRef.FullName, Parnt, False, False, False, "")
            ItemInventoryAssemblyAdd.SalesDesc.SetValue(desc)
            ItemInventoryAssemblyAdd.PurchaseDesc.SetValue(pDesc)
            ' Values go through FixVal and are formatted with five decimals, so a value of 12.5 is
            ' sent as "12.50000".
            QBSetVal(ItemInventoryAssemblyAdd.SalesPrice, VB6.Format(CommonM.FixVal(pPrice, False, True), "0.00000"), False, False, False, "")
            QBSetVal(ItemInventoryAssemblyAdd.PurchaseCost, VB6.Format(CommonM.FixVal(pCost, False, True), "0.00000"), False, False, False, "")
            QBSetVal(ItemInventoryAssemblyAdd.COGSAccountRef.FullName, pAccntCOGS, False, False, False, "")
            QBSetVal(ItemInventoryAssemblyAdd.IncomeAccountRef.FullName, pAccnt, False, False, False, "")
            QBSetVal(ItemInventoryAssemblyAdd.AssetAccountRef.FullName, pAccntAsset, False, False, False, "")
            QBSetVal(ItemInventoryAssemblyAdd.SalesTaxCodeRef.FullName, pTaxCode, False, False, False, "")
        End If

        If pDoNow Or pExecOnly Then
            ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)
            Response = ResponseMsgSet.ResponseList.GetAt(0)
            ErrMsg = "Status: Code = " & CStr(Response.StatusCode) & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            ' Codes 0 and 530 are both taken as success, and the response detail is kept in
            ' ItemInventoryAssemblyRet.
            If (StatusCode = 0) Or (StatusCode = 530) And Response IsNot Nothing Then
                ItemInventoryAssemblyRet = Response.Detail
                done = True
            Else
                If InStr(UCase(ErrMsg), "ALREADY IN USE") > 0 Then
                    ' A 3100 status whose message says the name is already in use returns False at
                    ' once, with no dialog and no logging.
                    If Response.StatusCode = 3100 Then Exit Function
                End If
                ErrorMsgProcessing.DoErrorsNoReturnStdCancel(ErrMsg, ErrorToString, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
                ' Cancel in the dialog stops at once; Yes or No fall through to log the status and
                ' both XML sets.
                If retB = MsgBoxResult.Cancel Then
                    aLanviToM.FormMain.lblMsg.Text = "Operation Aborted (IIAAS6057)"
                    Exit Function
                End If
                CommonM.fnDebug(ErrMsg, 5, False, True, True, False)
                CommonM.fnDebug("ResponseXML " & ResponseMsgSet.ToXMLString, 5, False, True, True, False)
                CommonM.fnDebug("RequestXML " & RequestMsgSet.ToXMLString, 5, False, True, True, False)
            End If
            CommonM.fnDebug("ItemInventoryAssembly AddSub Exit " & CStr(done), 5, False, True, True, False)
            ItemInventoryAssemblyAddSub = done
        Else
            ' Queue-only calls report success without anything having been sent.
            ItemInventoryAssemblyAddSub = True
        End If
        Exit Function

EXIT_SUB:
        Ern = Err.Number
        Erd = Err.Description
        ErrMsg = "Item InventoryAssembly AddSub ErrX " & Ern & " " & Erd
        ' In testing mode execution halts, then retries the failing line.
        If MyTesting Then Stop : Resume
        ' Negative numbers come from the COM layer, so the message points to the item's data.
        If Ern < 0 Then
            ErrMsg = "There was an error with the data and the item could not be added. Something may be missing item=" & pName & vbCrLf & ErrMsg
        End If
        ' An error for a field this version doesn't support skips just that line and goes on with
        ' the rest.
        If Err.Number = qbErrNotInVer Then Resume Next
        ErrorMsgProcessing.DoErrorsNoReturnStdCancel(ErrMsg, ErrorToString, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
        If retB = MsgBoxResult.Cancel Then
            aLanviToM.FormMain.lblMsg.Text = "Operation Aborted (IIAAS11765)"
        End If
        ' Falling out of the handler returns the False set on entry.
        sub1 = Nothing

    End Function

#End Region

End Module
