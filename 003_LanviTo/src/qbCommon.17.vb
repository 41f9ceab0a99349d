Imports Interop.QBFC16

Partial Module qbCommon

#Region "INVENTORY ITEMS ADD"
    ''' <summary>
    ''' Adds one inventory item, first creating any missing parents in its colon path by calling
    ''' itself. Returns True when added or already present; every other exit returns False.
    ''' </summary>
    Function ItemInventoryAddSub(Optional ByRef pName As Object = "", Optional ByRef pParent As Object = "", Optional ByRef pDesc As Object = "", Optional ByRef pPrice As Object = "", Optional ByRef pAccnt As Object = "", Optional ByRef pAccntCOGS As Object = "", Optional ByRef pAccntAsset As Object = "", Optional ByRef pTaxCode As String = "", Optional ByRef pCost As Object = "", Optional ByRef pMfgNo As String = "") As Boolean
        fnDebug("ItemInventory AddSub Entered ", 5, False, True, True, False)
        Dim ItemInventoryAddRq As IItemInventoryAdd

        Dim psLast As Short
        Dim PSCNT As Integer
        Dim PS() As String

        Static lCntr As Integer
        ' StopNow is shared by all nested calls. It is set before a parent is added so the nested
        ' call skips its own parent walk.
        Static StopNow As Boolean
        Dim P As Object
        Dim Desc As Object
        Dim Itm As Object
        Dim ParentN As String
        Dim SM As String
        Dim sWork1, sWork2, sWork3 As String
        With FormMain
            QBOpen("", ENOpenMode.omDontCare, "", "")
            P = pParent
            Itm = Trim(pName)
            Desc = Trim(pDesc)
            ' An empty description falls back to the path, so "A:B" becomes "A - B".
            If Len(Desc) = 0 Then : Desc = Replace(Itm, ":", " - ") : End If 'need something
            If StopNow Then
            Else
                Dim n As Integer
                sWork3 = "" : ParentN = ""
                PS = Split(Itm, ":")
                psLast = UBound(PS)
                ' The loop checks every level except the last. For "A:B:C", psLast is 2, so it
                ' checks "A" and then "A:B".
                PSCNT = psLast - 1 '  one less than last parent exists 
                For n = 0 To PSCNT
                    sWork3 = sWork3 & PS(n)
                    'sub itm  
                    If ItemQuerySub(sWork3, "", "", "", "", "", "", Nothing, Nothing, Nothing, "", False, "", "", "", "", True, 100, Nothing, True, False, "") Then
                        'found it, so do the next level
                    Else
                        lCntr = lCntr + 1
                        StopNow = True ' only need to do it once
                        sWork1 = PS(n)
                        sWork2 = ParentN
                        'sub itm does not exist so add it. Then after add, requery it.
                        Dim added As Boolean = ItemInventoryAddSub(sWork1, sWork2, "", "", pAccnt, pAccntCOGS, pAccntAsset, pTaxCode, "", "") 'this adds parent item here
                        ParentN = sWork2
                        PS(n) = sWork1
                        If Not added Then
                            n = n ' break 
                        End If
                    End If

                    ' Holds the path so far without the trailing colon, which becomes the parent
                    ' of the next level.
                    ParentN = sWork3
                    sWork3 = sWork3 & ":"
                Next
            End If
            If StopNow Then
                StopNow = False
                lCntr = lCntr - 1 ' substract 1 from Static Cntr
            End If
            Dim SFullName As Object

            ' Errors raised before this point are not caught by Err_Details.
            On Error GoTo Err_Details

            ' The last segment is the new item's name and the rest is its parent. "A:B:C" gives
            ' Name "C" and ParentRef "A:B". pParent is used only when the name has no colon.
            sAR = Split(pName, ":")
            sarCnt = UBound(sAR)
            SFullName = pParent
            If sarCnt > 0 Then
                Itm = sAR(sarCnt)
                'need to reduce sar by 1 
                ReDim Preserve sAR(sarCnt - 1)
                SFullName = Join(sAR, ":")
            End If

            ' The message set is shared with the nested calls, so their requests must be cleared
            ' before this one is built.
            RequestMsgSetI.ClearRequests()
            RequestMsgSetI.Attributes.OnError = ENRqOnError.roeContinue
            ItemInventoryAddRq = RequestMsgSetI.AppendItemInventoryAddRq
            ItemInventoryAddRq.Name.SetValue(CStr(Itm))

            QBSetVal(ItemInventoryAddRq.ParentRef.FullName, SFullName, False, False, False, "")

            doItemInventoryCommon(ItemInventoryAddRq, TheNdxAR, 1)
            ' The sales description uses the fallback, while the purchase description uses pDesc
            ' as given.
            ItemInventoryAddRq.SalesDesc.SetValue(Desc)
            ItemInventoryAddRq.PurchaseDesc.SetValue(pDesc)
            QBSetVal(ItemInventoryAddRq.SalesPrice, pPrice, False, False, False, "") 'Required 
            QBSetVal(ItemInventoryAddRq.COGSAccountRef.FullName, pAccntCOGS, False, False, False, "")
            QBSetVal(ItemInventoryAddRq.IncomeAccountRef.FullName, pAccnt, False, False, False, "")
            QBSetVal(ItemInventoryAddRq.AssetAccountRef.FullName, pAccntAsset, False, False, False, "")
            ' Do not put taxcode prority here, or ALL items in QW will need to change, Very bad
            QBSetVal(ItemInventoryAddRq.ManufacturerPartNumber, pMfgNo, False, False, False, "")

            ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)
            ' Only one request was appended, so its response is at index 0.
            Response = ResponseMsgSetI.ResponseList.GetAt(0)
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            StatusSeverity = Response.StatusSeverity
            SM = "Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf

            'Primary Debugging Point
            'Here we want to allow for the item already exists (Status Code 3100)
            If Response.StatusCode <> 0 Then 'status=0 then OK
                ' Both the message text and code 3100 must match before an existing item counts as
                ' success.
                If InStr(UCase(SM), "ALREADY IN USE") > 0 Then
                    If Response.StatusCode = 3100 Then
                        'There is one other error here and that is the pAccnt is not defined.
                        'So let this program fail above for that error (add accnt)
                        ItemInventoryAddSub = True : Exit Function
                    End If
                End If
                DoErrorsNoReturnCancelStop(SM, "ERROR" & vbTab & SM, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)
                If ResponseMsgSetI IsNot Nothing Then
                    fnDebug("ResponseXML " & ResponseMsgSetI.ToXMLString, 5, False, True, True, False)
                Else
                    fnDebug("ResponseXML ResponseMsgSetI is nothing", 5, False, True, True, False)
                End If
                fnDebug("RequestXML " & RequestMsgSetI.ToXMLString, 5, False, True, True, False)
                Exit Function
            End If
            fnDebug("ItemInventory AddSub Exit ", 5, False, True, True, False)
            ItemInventoryAddSub = True
            Exit Function
        End With
Err_Details:
        Ern = Err.Number : Erd = Err.Description
        SM = "Item Inventory Add Sub Err=" & Ern & " hex(" & Hex(Ern) & ") " & Erd
        If MyTesting Then : Stop : Exit Function : Resume : End If
        ' A field this QuickBooks version lacks is skipped, and the add goes on without it.
        If Ern = qbErrNotInVer Then : Resume Next : End If ' Client Quickbooks ... not in version.
        If RequestMsgSetI IsNot Nothing Then
            fnDebug("Request Msg SetI=" & RequestMsgSetI.ToXMLString, 5, False, True, True, False)
        Else
            fnDebug("Request Msg SetI is nothing ", 5, False, True, True, False)
        End If

        If Ern = qbErrXML Then ' qbXML is Not valid; the application Is unable To process the request.
            SM = AccntAP & " was unable to process the add request. Probably some required account was missing " & vbCrLf & SM
        End If
        DoErrorsNoReturnCancel(SM, "ERROR", "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
        If retB = MsgBoxResult.Cancel Then
            'do this if they hit cancel
            FormMain.lblMsg.Text = "Canceled (IIAS04773)"
        End If
    End Function
#End Region

End Module
