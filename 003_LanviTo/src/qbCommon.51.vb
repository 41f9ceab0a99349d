' Builds and sends single QuickBooks requests through QBFC16 and QBSessionManager, and keeps
' in-memory name caches of items and customers in step with the company file. The two display-mod
' functions share one sequence. They clear a request set, which is the shared RequestMsgSetX or
' one the caller passes, append one request and run DoRequests. Any non-zero status becomes a log
' entry and a YES/NO prompt, and the set is cleared again afterwards. The index lookups search the
' cached name arrays without regard to case and can query QuickBooks to add missing records.
' Results and errors also flow through module-level state such as Response, Msg, Ern, Erd and the
' Status fields.
Option Strict Off
Option Explicit On
Imports Interop.QBFC16
Imports Microsoft.VisualBasic.Compatibility

Partial Module qbCommon

    '--------------------------------------
    ' QuickBooks SDK Version: 16.0                        
    ' QuickBooks SDK Inner Version: 6.0  
    '--------------------------------------


    '-------------
    'This contains helper functions used throughout the different
    'sample request/response applications

    'This is the globally used customer request and response 
    'This is the response object of any of the responses 
    'This is the ResponseList object
    'This is the request msgsetobject 
    'This is the response to the RequestMsgSet 


    Function ListDisplayModSub(ByRef pListID As String, ByRef pType As Object, Optional ByRef pReqMsgSet As Object = Nothing, Optional ByRef pResMsgSet As Object = Nothing) As Boolean
        Dim I As Object

        On Error GoTo ErrHand

        'Create the ListDisplayMod request
        Dim ListDisplayModRq As Interop.QBFC16.IListDisplayMod
        ' Without a caller-supplied set, the shared RequestMsgSetX is used, and any requests
        ' already queued on it are wiped by ClearRequests below.
        Dim pReqMsgSetX As IMsgSetRequest = RequestMsgSetX
        If pReqMsgSet IsNot Nothing Then pReqMsgSetX = pReqMsgSet
        Dim pResMsgSetX As IMsgSetResponse = ResponseMsgSet
        If pResMsgSet IsNot Nothing Then pResMsgSetX = pResMsgSet

        ' An empty ListID returns before any request is built, giving the function's default
        ' result of False.
        If pListID = "" Then Return ListDisplayModSub
        ListDisplayModSub = False

        ' Clearing first makes sure the set carries only the display request appended below.
        pReqMsgSetX.ClearRequests()

        ' roeContinue tells QuickBooks to keep processing after a failed request, so a failure
        ' shows up as a status code rather than a stopped batch.
        pReqMsgSetX.Attributes.OnError = Interop.QBFC16.ENRqOnError.roeContinue

        ListDisplayModRq = pReqMsgSetX.AppendListDisplayModRq()

        ' pType is an Object, and with Option Strict Off it is converted to the list display type
        ' when SetValue runs.
        ListDisplayModRq.ListDisplayModType.SetValue(pType)
        ListDisplayModRq.ListID.SetValue(pListID)

        ' The new response set is assigned only to the local pResMsgSetX, so the caller's
        ' pResMsgSet argument is not replaced.
        pResMsgSetX = QBSessionManager.DoRequests(pReqMsgSetX)

        For I = 0 To pResMsgSetX.ResponseList.Count - 1

            Response = pResMsgSetX.ResponseList.GetAt(0)

            ' Only status 0 counts as success, so any non-zero code goes through the failure path.
            If Response.StatusCode <> 0 Then
                Msg = "List Display Mod sub failed - " & Response.StatusCode & " " & Response.StatusMessage
                ' Codes 3110 and 3120 with "cannot be found" get an explanatory first line. For
                ' example, 3120 produces "List Display Failed - This list item may have been
                ' deleted", then the original status text on the next line.
                If Response.StatusCode = 3110 Then
                    Msg = "List Display Failed - This function may not be supported by your version of " & AccntAP & vbCrLf & Msg
                ElseIf Response.StatusCode = 3120 And InStr(Response.StatusMessage, "cannot be found") > 0 Then
                    Msg = "List Display Failed - This list item may have been deleted " & vbCrLf & Msg
                End If
                fnDebug(Msg, 5, False, True, True, False)

                ' The full response XML is logged so the failing request can be diagnosed from the
                ' debug output.
                fnDebug(pResMsgSetX.ToXMLString, 5, False, True, True, False)

                fnDebug(pResMsgSetX.ToXMLString, 5, False, True, True, False)

                ' The user is prompted, but the function still returns False for this response.
                DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
            Else
                ListDisplayModSub = True
            End If
        Next I

        ' Clearing again keeps this request from being resent by the next caller of the shared
        ' set.
        pReqMsgSetX.ClearRequests()

        Exit Function

' With MyTesting set, execution stops in the debugger and resumes the failing line. Otherwise the
' error is logged and prompted, and the function returns False unless success was already
' recorded.
ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "List Display Mod sub Err " & Ern & " " & Erd
        ' Turning the handler off lets an error inside the reporting code reach the caller instead
        ' of re-entering ErrHand.
        On Error GoTo 0

        If MyTesting Then Stop : Resume

        fnDebug("List Display Mod sub Err " & Ern & " " & Erd, 5, False, True, True, False)

        If MyTesting Then Stop : Resume

        DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

    ''' <summary>
    ''' Follows the ListDisplayModSub sequence for a transaction ID. It differs in that an empty ID
    ''' is not skipped, pReportErr can suppress the failure prompt, and pOutReason returns the
    ''' failure text to the caller.
    ''' </summary>
    Function TxnDisplayModSub(ByRef pTxnID As String, ByRef pType As Interop.QBFC16.ENTxnDisplayModType, _
                            Optional ByRef pReqMsgSet As Object = Nothing, Optional ByRef pResMsgSet As Object = Nothing, _
                            Optional ByVal pReportErr As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo ErrHand

        'Create the TxnDisplayMod request
        Dim TxnDisplayModRq As Interop.QBFC16.ITxnDisplayMod
        Dim I As Integer

        Dim pReqMsgSetX As IMsgSetRequest = RequestMsgSetX
        If pReqMsgSet IsNot Nothing Then pReqMsgSetX = pReqMsgSet
        Dim pResMsgSetX As IMsgSetResponse = ResponseMsgSet
        If pResMsgSet IsNot Nothing Then pResMsgSetX = pResMsgSet

        pReqMsgSetX.ClearRequests()
        pReqMsgSetX.Attributes.OnError = Interop.QBFC16.ENRqOnError.roeContinue

        TxnDisplayModRq = pReqMsgSetX.AppendTxnDisplayModRq()

        TxnDisplayModRq.TxnDisplayModType.SetValue(pType)
        TxnDisplayModRq.TxnID.SetValue(pTxnID)

        pResMsgSetX = QBSessionManager.DoRequests(pReqMsgSetX)

        For I = 0 To pResMsgSetX.ResponseList.Count - 1

            Response = pResMsgSetX.ResponseList.GetAt(0)

            ' The status is copied to module-level fields so callers can inspect the last result
            ' after the call returns.
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            StatusSeverity = Response.StatusSeverity

            If Response.StatusCode <> 0 Then
                Msg = "Txn Display Mod failed " & StatusCode & " " & Response.StatusMessage
                If StatusCode = 3110 Then
                    Msg = "Txn Display Mod failed - the function may not be supported by this version of " & AccntAP & vbCrLf & Msg
                ElseIf StatusCode = 3120 And InStr(StatusMessage, "cannot be found") > 0 Then
                    Msg = "Txn Display Mod failed - the transaction may have been deleted" & vbCrLf & Msg
                End If
                fnDebug(Msg, 5, False, True, True, False)

                fnDebug(pResMsgSetX.ToXMLString, 5, False, True, True, False)

                fnDebug(pResMsgSetX.ToXMLString, 5, False, True, True, False)

                ' pOutReason is filled whether or not the prompt is shown.
                pOutReason = Msg
                If pReportErr Then
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
                End If
            Else
                TxnDisplayModSub = True
            End If
        Next I

' The error handler resumes here, so the request set is cleared on that path as well.
ExitTxnDisplayModSub:
        pReqMsgSetX.ClearRequests()

        Exit Function

ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Txn Display Mod sub Err=" & Ern & " " & Erd
        On Error GoTo 0

        ' There is no Resume after Stop here, so even in testing execution continues into the
        ' reporting below.
        If MyTesting Then Stop

        Msg = "Cannot display transaction at this time " & vbCrLf & vbCrLf & Msg
        pOutReason = Msg

        ' This prompt appears regardless of pReportErr, and the function returns False.
        DoErrorsNoReturn(Msg, "INFO" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Resume ExitTxnDisplayModSub
    End Function

    ''' <summary>
    ''' Returns the item's position in the ItemXFNAR cache. When pDoItemQuery is set, it also
    ''' queries QuickBooks and appends the item to the cache if it is missing. -2199 marks an item
    ''' not found in the cache.
    ''' </summary>
    Function GetThisItemNdx(ByRef pName As String, Optional ByRef pListID As String = "", _
                Optional ByRef pDoItemQuery As Boolean = True) As Integer
        GetThisItemNdx = -333
        Dim y As Integer
        Dim ItemName As String = pName, CustomerNdxY As Integer
        Dim boolDoQuery, ItemQueryOK As Boolean
        Dim CustomerListID, CustomerName As String
        Dim ItemRet As Interop.QBFC16.IORItemRet
        Dim ItemRetType As Interop.QBFC16.ENORItemRet
        Dim ItemRetOut As Object

        ItemName = UCase(pName)
        CustomerNdxY = -2199
        ' The scan covers the first ItemXndx entries with both sides upper-cased, so "widget"
        ' matches a cached "Widget".
        For y = 0 To ItemXndx - 1
            If ItemName = UCase(ItemXFNAR(y)) Then
                CustomerNdxY = y
                ' With no query requested, a match returns at once and a miss ends with -2199
                ' through the assignment below.
                If Not pDoItemQuery Then Return CustomerNdxY
                Exit For
            End If
        Next y
        If y = ItemXndx Then y = y
        GetThisItemNdx = CustomerNdxY

        If pDoItemQuery Then

            ItemQueryOK = ItemQuerySub(pName, "", "", "", "", "", "", ItemRetOut, ItemRetType, ItemRet, pListID, False, "", "", "", "", True, 100, Nothing, True, False, "")

            ' A failed query adds a line to Msg and leaves the cache index as the result, which
            ' may be -2199.
            If Not ItemQueryOK Then
                Msg &= "Item " & CustomerName & " Not found GetThisItemXNdx for " & pName & vbCrLf
            Else
                ' If the item is not cached, it is added from the query result. A non-negative
                ' index from AddItemToARandCollection is used; otherwise the last slot is
                ' returned, for example 10 when ItemXndx is 11.
                If CustomerNdxY < 0 Then
                    ItemQueryOK = AddItemToARandCollection(pName, ItemRet, ItemRetOut, ItemRetType, CustomerNdxY)

                    boolDoQuery = ItemQueryOK

                    If CustomerNdxY > -1 Then
                        GetThisItemNdx = CustomerNdxY
                    Else
                        GetThisItemNdx = ItemXndx - 1
                    End If
                Else
                    GetThisItemNdx = CustomerNdxY
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' The customer counterpart of GetThisItemNdx, working on CustomerFNAR and CustNdx.
    ''' pDoQueryAlways forces a QuickBooks query, while pDoQueryIfNotInList queries only when there
    ''' is no cached match. pOutRet returns the matching customer record when one is found.
    ''' </summary>
    Public Function GetCustomerNdx(ByRef pName As String, _
                               Optional ByRef pListID As String = "", _
                               Optional ByRef pDoQueryAlways As Boolean = True, _
                               Optional ByRef pDoQueryIfNotInList As Boolean = True, _
                            Optional ByRef pOutRet As Object = Nothing, _
                            Optional ByRef pOutReason As String = "" _
                               ) As Integer
        GetCustomerNdx = -333
        Dim I As Integer
        Dim CustomerName As String = pName, CustomerNdxy As Integer
        Dim CustomerQueryOK As Boolean
        Dim CustomerListID As String

        On Error GoTo ErrHand

        pOutReason = ""
        pOutRet = Nothing

        CustomerName = UCase(pName)
        CustomerNdxy = -2199

        ' An exact-case Array.IndexOf hit gives the scan its start. For example, "acme" misses,
        ' but "ACME" found at 7 starts the loop at 7. A hit at or beyond CustNdx leaves the loop
        ' empty, so the result stays -2199 unless a query follows.
        I = Array.IndexOf(CustomerFNAR, pName)
        If I < 0 Then
            I = Array.IndexOf(CustomerFNAR, CustomerName)
        End If

        If I < 0 Then
            I = 0
        End If
        For I = I To CustNdx - 1
            If CustomerName = UCase(CustomerFNAR(I)) Then
                CustomerNdxy = I
                ' Jumping to the exit skips the slow server lookup but still fills pOutRet from
                ' CustomerCollection.
                If Not pDoQueryAlways Then GoTo ExitGetCustomerNdx
                Exit For
            End If
        Next I
        If I = CustNdx Then I = I

        ' The QB server name lookup checks for substrings and is very slow:
        '   it scans the entire list to find a name where Ucase(cust list name) like Ucase(name)+"%"

        If pDoQueryAlways OrElse (CustomerNdxy < 0 AndAlso pDoQueryIfNotInList) Then
            CustomerQueryOK = CustomerQuerySub(CustomerRet, pName, "", Nothing, False, Nothing, Nothing, Nothing, "", pListID, "", "", "", "", True, 500, -88, False, False, "")
            If Not CustomerQueryOK Then
                Msg &= "Customer " & CustomerListID & " Not found Get Customer Ndx for " & pName & vbCrLf

            Else
                ' Setting pOutRet here means the collection fallback at exit is skipped.
                pOutRet = CustomerRet
                If CustomerNdxy < 0 Then
                    ' The new customer is appended, and its index is taken as the last slot,
                    ' CustNdx - 1.
                    B = AddCustomerToARFromRet(CustomerRet, CustomerNdxy, True, Nothing, Nothing)
                    CustomerNdxy = CustNdx - 1
                End If
            End If
        Else
        End If

ExitGetCustomerNdx:
        ' CustomerCollection is 1-based, so cache index n maps to item n + 1; for example, index 0
        ' reads CustomerCollection(1). The Count check keeps n + 1 within range.
        If CustomerNdxy > -1 Then
            If pOutRet Is Nothing Then
                If CustomerCollection IsNot Nothing Then
                    If CustomerNdxy < CustomerCollection.Count Then
                        pOutRet = CustomerCollection(CustomerNdxy + 1)
                    End If
                End If
            End If
        Else
            I = I
        End If
        Return CustomerNdxy

ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Customer Ndx Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturnStd(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
        ' When retB equals vbCancel, the main form shows an abort notice, and the exit path still
        ' returns the current index.
        If retB = vbCancel Then
            FormMain.lblMsg.Text = "Operation aborted (TST38)"
        End If
        Resume ExitGetCustomerNdx

    End Function

    ''' <summary>
    ''' Fills pObj.SalesTaxLineAdd through late binding with either a fixed amount or a rate, plus
    ''' the account reference.
    ''' </summary>
    Function TrnsSalesTaxLineAddSub(ByVal pObj As Object, ByRef pCust As Object, _
                                    Optional ByRef pDate As Object = "", Optional ByRef pItem As Object = "", _
                                    Optional ByRef pQty As Object = "", Optional ByRef pPrice As Object = "", _
                                    Optional ByRef pAmt As Object = "", Optional ByRef pDesc As Object = "", _
                                    Optional ByRef pDoTax As Object = True, Optional ByRef pPending As Object = "", _
                                    Optional ByRef pShipMethod As Object = "", Optional ByRef pTemplate As Object = "", _
                                    Optional ByRef pRep As Object = "", Optional ByRef pClass As Object = "", _
                                    Optional ByRef pClassListID As Object = "", Optional ByRef pLineClass As Object = "", _
                                    Optional ByRef pLineClassListID As Object = "", Optional ByRef pServiceDate As Object = "", _
                                    Optional ByRef pGroup As Object = False, Optional ByRef pAccnt As Object = "") As Boolean
        On Error GoTo ErrHand
        Dim AmtStr As String

        fnDebug("Trns Sales Tax Line Add Sub entered," & pCust & "," & pDate, 5, False, True, True, False)

        ' A non-zero amount takes precedence. For example, pAmt "12.5" is set as Amount "12.50";
        ' otherwise pPrice "8.25%" is set as RatePercent "8.25". The two values are alternatives
        ' within ORSalesTaxLineAdd.
        If Len(pAmt) > 0 And Val(pAmt) <> 0 Then
            AmtStr = VB6.Format(Val(pAmt), "0.00")
            QBSetVal(pObj.SalesTaxLineAdd.ORSalesTaxLineAdd.Amount, AmtStr, False, False, False, "")
        Else
            QBSetVal(pObj.SalesTaxLineAdd.ORSalesTaxLineAdd.RatePercent, Replace(pPrice, "%", ""), False, False, False, "")
        End If
        QBSetVal(pObj.SalesTaxLineAdd.AccountRef, pAccnt, False, False, False, "")

        TrnsSalesTaxLineAddSub = True
        Exit Function

' No Resume follows outside testing, so after the prompt the function ends and returns False.
ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Trans Sales Tax Line Add Sub Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        Msg = "Unable to complete TrnsSales Line Add " & vbCrLf & Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
        If retB = vbCancel Then
            FormMain.lblMsg.Text = "Operation aborted (TST38)"
        End If
    End Function


End Module
