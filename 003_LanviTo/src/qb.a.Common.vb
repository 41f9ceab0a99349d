' Builds and sends QBFC requests that add or modify data extensions on transactions, modify an
' invoice, and query sales receipts. The data extension Add and Mod functions share the
' module-level RequestMsgSetDE, so a caller can queue several requests with pDoNow False (and
' pClear False after the first) and then send them all with a final pDoOnly True call. Each of the
' two can fall back to the other on failure, passing flags that stop the fallback from going back
' again. InvoiceMod is shared, so AppendLine adds lines to the request that InvoiceModSub builds.
' The sales receipt query leaves its matches in the module-level SalesReceiptCollection for
' callers to read.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports LanviTo.CommonM

Partial Module qbCommon



    ''' <summary>
    '''	Adds Data Ext to requested TxnID
    ''' </summary>
    '''	<param name="pField">Field Name</param>
    '''	<param name="pData">Data for Field</param>
    '''	<param name="pTxnID">TxnID for Trans</param>
    '''	<param name="pLineTxnID">Optional LineID for trans</param>
    ''' <param name="pOwner">OwnerID, default=0</param>
    ''' <param name="pDoModIfFails">Do Mod if old value already exists, default = false</param>
    ''' <param name="pDoNow">Stop and do Add immediately, default = true</param>
    ''' <param name="pClear">Clear for Mod Request before adding Mod request, default = true</param>
    ''' <param name="pDoOnly">Only do Add, assume Mod request has been done before hand, default = false</param>
    ''' <returns>True = ok</returns>
    Public Function DataExtAddTxnSub(ByVal pField As String, ByVal pData As String, ByVal pTxnID As String, Optional ByVal pLineTxnID As String = "", Optional ByVal pTxnType As Interop.QBFC16.ENTxnDataExtType = Interop.QBFC16.ENTxnDataExtType.tdetInvoice, Optional ByVal pOwner As String = "0", Optional ByVal pDoModIfFails As Boolean = False, Optional ByVal pDoNow As Boolean = True, Optional ByVal pClear As Boolean = True, Optional ByVal pDoOnly As Boolean = False) As Boolean

        Dim DataExtAdd As Interop.QBFC16.IDataExtAdd, retryMod As Boolean
        Dim i As Integer

        ' Empty data returns False before any session call or request is queued.
        If Len(pData) = 0 Then Exit Function

        Dim N As String = ""
        Dim qbopenType As Interop.QBFC16.ENOpenMode = Interop.QBFC16.ENOpenMode.omDontCare : Dim Ownr As String = "" : Dim Co As String = ""

        ' Called before any request is built, with open mode omDontCare and empty name, owner and
        ' company values.
        QBOpen(N, qbopenType, Ownr, Co)

        ' pDoOnly skips building and sends whatever RequestMsgSetDE already holds, such as
        ' requests queued earlier with pDoNow False.
        If pDoOnly Then GoTo DoIt

        ' Passing pClear False keeps earlier queued requests, so this Add joins a batch instead of
        ' replacing it.
        If pClear Then RequestMsgSetDE.ClearRequests()

        DataExtAdd = RequestMsgSetDE.AppendDataExtAddRq
        DataExtAdd.OwnerID.SetValue(pOwner)
        DataExtAdd.DataExtName.SetValue(pField)

        DataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(pTxnID)
        DataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(pTxnType)
        If Len(pLineTxnID) > 0 Then
            ' Only setting the line ID is routed to LineErr, which quietly returns False when the
            ' field is not in this SDK version.
            On Error GoTo LineErr
            DataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnLineID.SetValue(pLineTxnID)
            ' Restores default error handling so later failures are not mistaken for line ID
            ' errors.
            On Error GoTo 0
        End If
        DataExtAdd.DataExtValue.SetValue(pData)

        retryMod = False
        ' retryMod is passed to qbDoRequest as its sixth argument and is True only when no Mod
        ' fallback will follow.
        If Not pDoModIfFails Then retryMod = True

        If Not pDoNow Then
            ' True here only means the request was queued, not that it succeeded.
            DataExtAddTxnSub = True
            Exit Function
        End If

DoIt:
        If Not qbDoRequest("Data Ext Add", False, RequestMsgSetDE, ResponseMsgSetD, False, retryMod, Nothing, False, Nothing, Nothing, Nothing, False, Nothing, "") Then
            ' retB is module state set by the request's error dialogs; Cancel there ends with
            ' False and skips any fallback.
            If retB = MsgBoxResult.Cancel Then Exit Function
            If pDoModIfFails Then
                ' The Mod call uses its defaults, so pDoAddIfFails is False and it cannot call Add
                ' back; it clears RequestMsgSetDE and sends at once.
                If DataExtModTxnSub(pField, pData, pTxnID, pLineTxnID, pTxnType, pOwner) Then
                    DataExtAddTxnSub = True
                Else
                    i = i
                End If
            End If
        Else
            DataExtAddTxnSub = True
        End If

ExitHere:
        Exit Function

LineErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Data Ext Mod Txn Sub err " & CStr(Ern) & " " & Erd
        fnDebug(Msg, 5, False, True, True, False)
        ' After logging, a version mismatch returns False with no dialog.
        If Ern = qbErrNotInVer Then Exit Function
        DoErrorsNoReturnCancel(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
        DataExtAddTxnSub = False
        ' Resume clears the error state and leaves through ExitHere with False.
        Resume ExitHere
    End Function

    ''' <summary>
    '''	Modifies Data Ext to requested TxnID
    ''' </summary>
    '''	<param name="pField">Name of field</param>
    '''	<param name="pData">Data for Field</param>
    '''	<param name="pTxnID">TxnID for Trans</param>
    '''	<param name="pLineTxnID">Optional LineID for trans</param>
    ''' <param name="pOwner">OwnerID, default=0</param>
    ''' <param name="pDoAddIfFails">Add if it doesn't exist</param>
    ''' <param name="pDoNow">Stop and do Mod immediately, default = true</param>
    ''' <param name="pClear">Clear for Mod Request before adding Mod request, default = true</param>
    ''' <param name="pDoOnly">Only do Mod, assume Add request has been done before hand, default = false</param>
    ''' <returns>True = ok</returns>
    ''' <remarks> Note if pDoNow is false then function returns after adding request but DOESN'T return result</remarks>
    Public Function DataExtModTxnSub(ByVal pField As String, ByVal pData As String, ByVal pTxnID As String, Optional ByVal pLineTxnID As String = "", Optional ByVal pTxnType As Interop.QBFC16.ENTxnDataExtType = Interop.QBFC16.ENTxnDataExtType.tdetInvoice, Optional ByVal pOwner As String = "0", Optional ByVal pDoAddIfFails As Boolean = False, Optional ByVal pDoNow As Boolean = True, Optional ByVal pClear As Boolean = True, Optional ByVal pDoOnly As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean

        Dim DataExtMod As Interop.QBFC16.IDataExtMod, Ern1 As Object, Erd1 As Object

        ' Unlike Add, the handler covers the whole function, so any failure while building or
        ' sending ends in CloseWmsg.
        On Error GoTo LineErr
        If Len(pData) = 0 Then Exit Function

        Dim N As String = ""
        Dim qbopenType As Interop.QBFC16.ENOpenMode = Interop.QBFC16.ENOpenMode.omDontCare : Dim Ownr As String = "" : Dim Co As String = ""

        QBOpen(N, qbopenType, Ownr, Co)

        ' Same batching pattern as Add: pDoOnly sends the queued set without adding to it.
        If pDoOnly Then GoTo DoIt

        If pClear Then RequestMsgSetDE.ClearRequests()
        DataExtMod = RequestMsgSetDE.AppendDataExtModRq
        DataExtMod.OwnerID.SetValue(pOwner)
        DataExtMod.DataExtName.SetValue(pField)

        DataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(pTxnID)
        DataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(pTxnType)

        ' The line ID is set only when given, so an empty value modifies the transaction-level
        ' extension.
        If Len(pLineTxnID) > 0 Then QBSetVal(DataExtMod.ORListTxn.TxnDataExt.TxnLineID, pLineTxnID, False, False, False, "")

        DataExtMod.DataExtValue.SetValue(pData)
        ' With pDoNow False the request is only queued and True says nothing about the outcome.
        If Not pDoNow Then
            DataExtModTxnSub = True
            Exit Function
        End If

DoIt:
        If Not qbDoRequest("Data Ext Mod", False, RequestMsgSetDE, ResponseMsgSetDE, False, False, Nothing, False, Nothing, Nothing, Nothing, False, Nothing, "") Then

            If retB = MsgBoxResult.Cancel Then Exit Function
            If pDoAddIfFails Then 'try again with add
                ' The Add fallback gets pDoModIfFails False so it cannot bounce back here; pDoNow,
                ' pClear and pDoOnly pass through, so with pDoOnly True it resends the queued set
                ' unchanged.
                If DataExtAddTxnSub(pField, pData, pTxnID, pLineTxnID, pTxnType, pOwner, False, pDoNow, pClear, pDoOnly) Then DataExtModTxnSub = True Else If retB = MsgBoxResult.Cancel Then Exit Function Else DataExtModTxnSub = False
            End If
        Else
            DataExtModTxnSub = True
        End If

        Exit Function

LineErr:
        Ern1 = Err.Number
        Erd1 = Err.Description
        Msg = "Data Ext Mod Txn Sub err " & Ern1 & " " & Erd1
        fnDebug(Msg, 5, False, True, True, False)
        ' A version mismatch returns False without closing.
        If Ern1 = qbErrNotInVer Then Exit Function

        ' Any other error is handed to CloseWmsg and the function returns False.
        CloseWmsg(Msg)
    End Function

    ''' <summary>
    ''' Modify a Invoice transaction
    ''' </summary>
    ''' <param name="pTxnID">ID number of invoice to modify</param>
    ''' <param name="pEditSeq">Edit number of invoice to prevent modifying changed invoice</param>
    Public Sub InvoiceModSub(ByVal pTxnID As Object, ByRef pEditSeq As Object, Optional ByRef pShipVia As Object = "", Optional ByRef pPending As Object = "")

        ' Open file again so we can change it.
        Dim qbopenType As Interop.QBFC16.ENOpenMode = Interop.QBFC16.ENOpenMode.omDontCare : Dim Ownr As String = "" : Dim Co As String = ""

        ' The session is opened before the shared RequestMsgSet is cleared and rebuilt.
        QBOpen("", qbopenType, Ownr, Co)
        ' Modify the Invoice
        RequestMsgSet.ClearRequests()
        ' InvoiceMod is module-level, so AppendLine can add line changes to this same request
        ' object.
        InvoiceMod = RequestMsgSet.AppendInvoiceModRq
        InvoiceMod.TxnID.SetValue(CStr(pTxnID))
        ' The edit sequence must match the invoice's current one; if the invoice changed since it
        ' was read, QuickBooks rejects the modification.
        InvoiceMod.EditSequence.SetValue(CStr(pEditSeq))
        QBSetVal(InvoiceMod.ShipMethodRef.FullName, pShipVia, False, False, False, "")

        If QBCountry = "CA" Then

        End If

        If QBCountry = "US" Then
        End If

        ' IsPending is only sent when DoingQBOE is False.
        If Not QBCommonBoth.DoingQBOE Then
            QBSetVal(InvoiceMod.IsPending, pPending, False, False, False, "")
        End If

        ' The result is ignored; failures surface only through qbDoRequest's own handling, and the
        ' Sub returns nothing.
        Call qbDoRequest("Invoice Mod", False, Nothing, Nothing, True, True, Nothing, False, Nothing, Nothing, Nothing, False, Nothing, "")

    End Sub


    Private Sub AppendLine(ByVal pLineTxnID As String)

        Dim t As String

        With FormMain

            ' Each call appends one new line; every value comes from module-level fields such as
            ' ItemName, Desc, Quantity and LineAmountDbl, which must be set before the call.
            orInvoiceLineMod = InvoiceMod.ORInvoiceLineModList.Append()

            ' An empty line ID leaves TxnLineID unset on the appended line.
            If Len(pLineTxnID) > 0 Then orInvoiceLineMod.InvoiceLineMod.TxnLineID.SetValue(pLineTxnID)
            orInvoiceLineMod.InvoiceLineMod.ItemRef.FullName.SetValue(ItemName)

            If Len(Desc) > 0 Then orInvoiceLineMod.InvoiceLineMod.Desc.SetValue(Desc)
            ' Zero or negative quantities are not sent.
            If Quantity > 0 Then orInvoiceLineMod.InvoiceLineMod.Quantity.SetValue(Quantity)

            ' CObj lets the ORRate choice be reached by late binding under Option Strict Off; Rate
            ' is sent only when positive, RatePercent whenever non-zero, so negative percentages
            ' pass.
            If Rate_Renamed > 0 Then CObj(orInvoiceLineMod.InvoiceLineMod).ORRate.Rate.setValue(Rate_Renamed)
            If RatePercent <> 0 Then CObj(orInvoiceLineMod.InvoiceLineMod).ORRate.RatePercent.setValue(RatePercent)

            If Len(ClassName) > 0 Then orInvoiceLineMod.InvoiceLineMod.ClassRef.FullName.SetValue(ClassName)

            ' The amount is sent as a two-decimal string, e.g. 12.5 becomes "12.50", and only when
            ' positive, so zero amounts are left for QuickBooks to compute.
            t = VB6.Format(LineAmountDbl, "0.00")
            If LineAmountDbl > 0 Then orInvoiceLineMod.InvoiceLineMod.Amount.SetAsString(t)
            If Len(ServiceDate) > 0 Then orInvoiceLineMod.InvoiceLineMod.ServiceDate.SetValue(ServiceDate)

            If QBCountry = "CA" Then
            End If

            If QBCountry = "US" Then
                ' A sales tax code is only sent for US files.
                If Len(SalesTaxCodeName) > 0 Then orInvoiceLineMod.InvoiceLineMod.SalesTaxCodeRef.FullName.SetValue(SalesTaxCodeName)
            End If

            If QBCountry = "CA" Then

            End If

            If QBCountry = "US" Then

            End If

            If QBCountry = "CA" Then

            End If

            If QBCountry = "CA" Then

            End If

            If QBCountry = "CA" Then

            End If

        End With
    End Sub

    ''' <summary>
    ''' Queries specific receipts
    ''' </summary>
    ''' <param name="pCust">Customer full name to filter on</param>
    ''' <param name="pRefNo">Reference number of receipt to select</param>
    ''' <returns>True if get</returns>
    Function SalesReceiptQuerySub( _
    Optional ByRef pCust As Object = "", _
    Optional ByRef pRefNo As Object = "", _
    Optional ByRef pGetLines As Boolean = True, _
    Optional ByRef pShipMeth As Object = "", _
    Optional ByRef pTxnID As Object = "", _
    Optional ByRef pGetLinked As Boolean = True, _
    Optional ByRef pFromTxnDate As Object = "", _
    Optional ByRef pToTxnDate As Object = "", _
    Optional ByRef pAccnt As Object = "", _
    Optional ByRef pListID As Object = "", _
    Optional ByRef pFromModDate As Object = "", _
    Optional ByRef pToModDate As Object = "", _
    Optional ByRef pFromRefNo As Object = "", _
    Optional ByRef pToRefNo As Object = "", _
    Optional ByRef pColTrns As Collection = Nothing, _
    Optional ByRef pColLines As Collection = Nothing, _
    Optional ByRef pColLinked As Collection = Nothing, _
    Optional ByRef pRep As Object = "") _
    As Boolean

        Dim cnt As Integer, cntTot As Integer
        Dim retAllDone As Boolean
        Dim j As Short
        Dim GrpID As Object, GrpName As Object
        Dim collKey As String
        Dim Ern1 As Object, Erd1 As Object

        With FormMain
            On Error GoTo ErrHandler

            ' Caller collections are cleared only for broad queries; a lookup by ref number or
            ' TxnID keeps their existing contents.
            If Len(pRefNo) = 0 And Len(pTxnID) = 0 Then
                If Not IsNothing(pColTrns) Then
                    CollectionClear(pColTrns)
                End If
                If Not IsNothing(pColLines) Then
                    CollectionClear(pColLines)
                End If
                If Not IsNothing(pColLinked) Then
                    CollectionClear(pColLinked)
                End If
            End If

            ' Open file again so we can change it.
            Dim qbopenType As Interop.QBFC16.ENOpenMode = Interop.QBFC16.ENOpenMode.omDontCare : Dim Ownr As String = "" : Dim Co As String = ""
            QBOpen("", qbopenType, Ownr, Co)

' The record-in-use retry jumps back here, so the collection is emptied and the whole request
' rebuilt each attempt.
Again:      ' Clear previous request
            CollectionClear(SalesReceiptCollection)
            RequestMsgSet.ClearRequests()
            SalesReceiptQuery = RequestMsgSet.AppendSalesReceiptQueryRq

            ' Ref number and TxnID are added independently, so both can constrain the query
            ' together.
            If Len(pRefNo) > 0 Then SalesReceiptQuery.ORTxnQuery.RefNumberList.Add(CStr(pRefNo))
            If Len(pTxnID) > 0 Then SalesReceiptQuery.ORTxnQuery.TxnIDList.Add(CStr(pTxnID))

            QBAddVal(SalesReceiptQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList, pCust, False)
            QBSetVal(SalesReceiptQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate, pFromTxnDate, False, False, False, "")
            QBSetVal(SalesReceiptQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate, pToTxnDate, False, False, False, "")

            QBSetVal(SalesReceiptQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberRangeFilter.FromRefNumber, pFromRefNo, False, False, False, "")
            QBSetVal(SalesReceiptQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberRangeFilter.ToRefNumber, pToRefNo, False, False, False, "")

            ' The request goes straight to the session manager instead of qbDoRequest, so every
            ' status is handled in the loop below.
            ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)
            cntTot = ResponseMsgSet.ResponseList.Count
            ' The first response's status fields are copied to module state before the loop
            ' examines all responses.
            Response = ResponseMsgSet.ResponseList.GetAt(0)

            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            StatusSeverity = Response.StatusSeverity

            SalesReceiptRetList = Response.Detail 'Get first record and get number of requested records

            CollectionClear(SalesReceiptCollection)
            For cnt = 0 To ResponseMsgSet.ResponseList.Count - 1

                Response = ResponseMsgSet.ResponseList.GetAt(cnt)

                Msg = Response.StatusSeverity & " SalesReceiptQueryCust " & GrpName & ", Status: Code = " & CStr(Response.StatusCode) & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf

                ' Codes 1 and 500 end the function at once, returning False.
                If Response.StatusCode = 1 Or Response.StatusCode = 500 Then
                    Exit Function
                ElseIf Response.StatusCode <> 0 And Response.StatusSeverity <> "Info" Then     'Check for error status;
                    fnDebug(Msg, 5, False, True, True, False)
                    fnDebug("ResponseXML " & ResponseMsgSet.ToXMLString(), 5, False, True, True, False)
                    fnDebug("RequestXML " & RequestMsgSet.ToXMLString(), 5, False, True, True, False)
                    ' Record in use: Yes rebuilds and resends from Again, No ends the whole
                    ' program, Cancel returns False.
                    If Response.StatusCode = 3175 Then
                        retB = MsgBox("The following record is being used by someone else and must be released." & vbCrLf & collKey & vbCrLf & Msg & vbCrLf & "Enter YES when record has been released, NO to terminate or CANCEL to skip this update.", MsgBoxStyle.YesNoCancel)
                        If retB = MsgBoxResult.No Then End
                        If retB = MsgBoxResult.Cancel Then Exit Function
                        GoTo Again
                    End If

                    ' Other errors go to a dialog; unless the user cancels, the loop moves on to
                    ' the next response.
                    Call DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)

                    If retB = MsgBoxResult.Cancel Then
                        FormMain.lblMsg.Text = "Operation Canceled (SRQS2946)"
                        Exit Function
                    End If
                End If
                ' Only successful responses are parsed; a non-zero Info status adds nothing.
                If Response.StatusCode = 0 Then

                    ' Check the response type
                    Dim responseType As Short = Response.Type.GetValue()
                    SalesReceiptRetList = Response.Detail 'Get first record and get number of requested records
                    For j = 0 To SalesReceiptRetList.Count - 1
                        ' With a ref number given, receipts are kept only on a case-insensitive
                        ' match, e.g. "inv-10" matches "INV-10".
                        If pRefNo <> "" Then
                            SalesReceiptRet = SalesReceiptRetList.GetAt(j)
                            QBGetVal(SalesReceiptRet.RefNumber, collKey, False, False, False)
                            If UCase(collKey) <> UCase(pRefNo) Then GoTo NextItem
                        End If

                        ' retAllDone becomes True on the first kept receipt, so the function
                        ' returns True only if at least one receipt was stored.
                        retAllDone = True
                        SalesReceiptRet = SalesReceiptRetList.GetAt(j)

                        GrpID = SalesReceiptRet.TxnID.GetValue()


                        ' The receipt object is stored in SalesReceiptCollection for callers to
                        ' read after the function returns.
                        SalesReceiptCollection.Add(SalesReceiptRet)


NextItem:
                    Next
                End If
            Next
            Response = Nothing
            SalesReceiptQuerySub = retAllDone
            Exit Function
ErrHandler:
            Ern1 = Err.Number : Erd1 = Err.Description
            ' While MyTesting is set, Stop breaks into the debugger and Resume retries the failing
            ' statement.
            If MyTesting = True Then
                Stop : Resume
            End If
            Msg = "Sales receipt Query err " & Ern1 & " " & Erd1
            ' Outside testing the error goes to CloseWmsg and the function returns False, since
            ' its result is only set after the loop.
            CloseWmsg(Msg)
        End With
    End Function

End Module
