' Queries QuickBooks through the QBFC session for sales orders and for a custom detail report, and
' hands the results back through ByRef arguments and module-level variables. SalesOrderQuerySub
' calls QBOpen, fills the shared request set RequestMsgSetQ with one filtered SalesOrderQueryRq
' and sends it. It then walks the returned orders, filters them by ship method and reference
' number, and adds each match and its item lines to the caller's collections.
' CustomDetailReportQuerySub leaves building and parsing of its report request to
' BuildCustomDetailReportQuerySub and ParseCustomDetailReportQueryRs, and only sends
' RequestMsgSetRpt between them. Both functions jump to a local ERH handler on any runtime error
' and return False unless they finish.
Imports System.Collections.ObjectModel
Imports System.Runtime.InteropServices.Marshal
Imports Interop.QBFC16
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports ADODB
Imports Intuit.Ipp.Data
Imports InterApp = LanviTo.CommonM
Imports CustomerRet = LanviTo.CommonM

Partial Module qbCommon
#Region "QBCharts of Account Fields"
#End Region
#Region "Error DEfinitions"
#End Region
#Region "Data Ext Table"
#End Region
#Region "SalesOrder Transaction fields"

#End Region

#Region "QBInvoiceQuery"

    ''' <summary>
    ''' Query SalesOrder Query
    ''' </summary>
    ''' <param name="pCust">Customer Name (optional)</param>
    ''' <param name="pRefNo">Reference number</param>
    ''' <param name="pGetLines">Boolean - include Line Items</param>
    ''' <param name="pShipMeth"></param>
    ''' <param name="pTxnID">TxnID or nothing</param>
    ''' <param name="pGetLinked">Ret linked txns</param>
    ''' <param name="pColTrns">FInal FIltered collection</param>
    ''' <param name="pColLines">FInal FIltered collection</param>
    ''' <param name="pFromDate">FIlter on date</param>
    ''' <param name="pToDate">Filter on to date</param>
    ''' <param name="pPending">Not - Y,N, or (Blank)for all</param>
    ''' <returns>BoolSalesOrderQueryRq</returns>
    ''' <remarks></remarks>
    Public Function SalesOrderQuerySub(Optional ByRef pCust As String = "", Optional ByRef pRefNo As String = "",
                                       Optional ByRef pGetLines As Boolean = True, Optional ByRef pShipMeth As String = "",
                                       Optional ByRef pTxnID As String = "",
                                       Optional ByRef pGetLinked As Boolean = True, Optional ByRef pFromDate As String = "",
                                       Optional ByRef pToDate As String = "", Optional ByRef pPending As String = "",
                                       Optional ByRef pColTrns As Object = Nothing,
                                       Optional ByRef pColLines As Object = Nothing) As Boolean

        Dim ShipMeth As String
        Dim Cnt As Object
        Dim I As Object
        Dim J As Short
        Dim pX As Short
        Dim pYDataExt As Short
        Dim pAttr As String
        Dim pAttr2 As String
        Dim pDataExt As String
        Dim pType As ENDataExtType
        Dim pVal As String
        Dim pLineI As Short
        Dim pLinkedTxn As ILinkedTxn

        ' False is the result unless at least one order passes the filters in the loop below, or
        ' ERH resumes after a failure.
        SalesOrderQuerySub = False
        Dim Rpty As String
        On Error GoTo ERH

        fnDebug("SalesOrder Query Sub " & pCust & ", " & pRefNo & ", " & pFromDate & "-" & pToDate & ", " & MyTesting)
        QBOpen()
        ' The request set is module-level and shared, so it is cleared first; otherwise requests
        ' appended by an earlier call would be sent again with this one.
        RequestMsgSetQ.ClearRequests()
        RequestMsgSetQ.Attributes.OnError = ENRqOnError.roeContinue
        SalesOrderQuery = RequestMsgSetQ.AppendSalesOrderQueryRq()
        ' Asks QuickBooks to return data extensions owned by ID 0 with each order, which the loop
        ' later reads through DataExtRetList.
        SalesOrderQuery.OwnerIDList.Add(0)
        ' The collections are emptied before anything is queried, so an early exit on an error
        ' status leaves them empty rather than holding stale results.
        If Not IsNothing(pColTrns) Then Call CollectionClear(pColTrns)
        If Not IsNothing(pColLines) Then Call CollectionClear(pColLines)
        ' A TxnID selects the order directly, and the date and reference-number filters are then
        ' never set.
        If Len(pTxnID) > 0 Then
            SalesOrderQuery.ORTxnNoAccountQuery.TxnIDList.Add(pTxnID)
        Else
            ' Without a reference number the search is by date range; with one, the RefNumberList
            ' filter is used and the dates are ignored.
            If Len(pRefNo) = 0 And Len(pTxnID) = 0 Then

                If Len(pFromDate) > 0 And Len(pToDate) > 0 Then
                    ' Each date is set only if it is given, so a From date alone is an open-ended
                    ' range and an empty pair sets no date filter at all.
                    If CDate(pFromDate) > CDate(pToDate) Then
                        Msg = "From Date (" & pFromDate & ")> To Date (" & pToDate & "), only From Date used. Click YES to Continue NO to terminate. "
                        fnDebug(Msg, 5, False, True, True)
                        Rpty = Msg & "Click YES to continue, NO to terminate"
                        RetB = MyMsgBox(Rpty, MsgBoxStyle.YesNo, "LanviTo")
                        If RetB = MsgBoxResult.No Then
                            Call CloseEnd()
                        End If
                        ' After a Yes answer the To date becomes the From date, so the query
                        ' covers that single day; pToDate is ByRef, so the caller's variable
                        ' changes too.
                        pToDate = pFromDate
                    End If
                End If


                If pFromDate <> "" Or pToDate <> "" Then '09/15../10
                    If pFromDate <> "" Then
                        SalesOrderQuery.ORTxnNoAccountQuery.TxnFilterNoAccount.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(CDate(pFromDate))
                    End If
                    If pToDate <> "" Then
                        SalesOrderQuery.ORTxnNoAccountQuery.TxnFilterNoAccount.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(CDate(pToDate))
                    End If
                End If
            Else
                QBAddVal(SalesOrderQuery.ORTxnNoAccountQuery.RefNumberList, pRefNo)
            End If
        End If
        ' Without IncludeLineItems, QuickBooks returns no ORSalesOrderLineRetList, and the line
        ' loop and data-extension reads below are skipped.
        If pGetLines = True Then
            SalesOrderQuery.IncludeLineItems.SetValue(True)
        End If
        ' The customer filter is added on top of whichever TxnID, reference or date filter was
        ' chosen above.
        If Len(pCust) > 0 Then
            QBAddVal(SalesOrderQuery.ORTxnNoAccountQuery.TxnFilterNoAccount.EntityFilter.OREntityFilter.FullNameList, pCust)
        End If
        I = RequestMsgSetQ.ToXMLString()

        ' Only one request was appended, so only the first response in the list is read.
        ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)
        rsList = ResponseMsgSetQ.ResponseList

        Response = rsList.GetAt(0)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage

        If Response.StatusCode <> 0 Then
            Msg = "Error occured.  Status Code = " & Response.StatusCode _
               & ", Status Message = " & Response.StatusMessage _
               & ", Status Severity = " & Response.StatusSeverity
            ' Status 1 means no orders matched; this is logged and returns False without a message
            ' box.
            If Response.StatusCode = 1 Then 'no records
                On Error GoTo ERH
                Msg = "No SalesOrders were found within  range"
                fnDebug("SalesOrder Query Sub " & Msg, 5, False, True, True)
            ElseIf Response.StatusCode = 530 And DoingQBOE Then
                If Response.Detail IsNot Nothing Then
                    SalesOrderRetList = Response.Detail
                    If SalesOrderRetList IsNot Nothing Then GoTo goforloop
                Else
                End If
            ElseIf LCase(Left(Response.StatusSeverity, 4)) <> "warn" Then
                Call MyMsgBox(Msg, MsgBoxStyle.Exclamation, "Message from QuickBooks")

            End If
            ' Every nonzero status that does not jump to goforloop ends here with False; warnings
            ' get no message box.
            SalesOrderQuerySub = False
            Exit Function

            '''''''''''''''''''''''''''''''''''''''''''
        End If 'If Response.StatusCode Then

        ' The order list is the response Detail, and SalesOrderRet, TxnId, EditSequence and the
        ' line variables filled from it below are module-level, so their last values stay set
        ' after return.
        SalesOrderRetList = Response.Detail
goforloop:

        fnDebug("SalesOrder Query Sub count=" & SalesOrderRetList.Count, 5, False, True, True)
        Cnt = 0
        For I = 0 To SalesOrderRetList.Count - 1
            fnDebug("Orderndx=" & I, 5)
            SalesOrderRet = SalesOrderRetList.GetAt(I)
            ' The ship-method filter is applied here on the client side and is case-insensitive;
            ' orders without a matching ShipMethodRef full name are skipped.
            If Len(pShipMeth) > 0 Then
                Call QBGetValFN(SalesOrderRet.ShipMethodRef, ShipMeth)
                If UCase(ShipMeth) <> UCase(pShipMeth) Then
                    Continue For
                End If
            End If

            ' The reference number is compared again case-insensitively, which drops any returned
            ' order whose RefNumber differs from pRefNo only in more than letter case.
            If pRefNo <> "" Then
                Call QBGetVal(SalesOrderRet.RefNumber, ShipMeth)
                If UCase(ShipMeth) <> UCase(pRefNo) Then
                    Continue For
                End If
            End If

            ' In a date or customer search each matching order overwrites TxnId and EditSequence,
            ' so after the loop they hold the last match's values.
            If Len(pRefNo) = 0 And Len(pTxnID) = 0 Then
                TxnId = SalesOrderRet.TxnID.GetValue()      'request ID required for add/modify
                EditSequence = SalesOrderRet.EditSequence.GetValue()
            End If
            ' Orders are added in response order, and the result turns True with the first order
            ' that gets past both filters.
            If Not IsNothing(pColTrns) Then pColTrns.Add(SalesOrderRet)
            SalesOrderQuerySub = True
            On Error GoTo ERH
            fnDebug("After on error stopit")
            If Not (SalesOrderRet.LinkedTxnList Is Nothing) Then
                For J = 0 To SalesOrderRet.LinkedTxnList.Count - 1 'ID of JobRep
                    pLinkedTxn = SalesOrderRet.LinkedTxnList.GetAt(J)
                    If pLinkedTxn.TxnType.GetValue() = ENTxnType.ttSalesOrder Then
                    End If
                Next
            End If
            '-----------------------------
            If Not (SalesOrderRet.ORSalesOrderLineRetList Is Nothing) Then
                ' Cnt is reset for each order, so the 30000 limit applies per order and not to the
                ' whole response.
                Cnt = 0
getnextlineitem:
                For pX = 0 To SalesOrderRet.ORSalesOrderLineRetList.Count - 1 'ID of JobRep
                    If SalesOrderRet.ORSalesOrderLineRetList.Count <= 0 Or pX < 0 Then
                        Msg = "SalesOrder Query Sub Line Count <=0"
                        fnDebug(Msg, 5)
                        RetB = MyMsgBox(Msg, _
                             MsgBoxStyle.Critical, "LanviTo")
                        End
                    End If
                    Item = ""
                    OrSalesOrderLineRet = SalesOrderRet.ORSalesOrderLineRetList.GetAt(pX)
                    SalesOrderLineRet = OrSalesOrderLineRet.SalesOrderLineRet
                    ' TxnLineID is filled only while it is empty, so it keeps the first real
                    ' line's ID and is not overwritten by later lines or later calls unless it is
                    ' cleared elsewhere.
                    If Len(TxnLineID) = 0 AndAlso SalesOrderLineRet IsNot Nothing Then
                        TxnLineID = SalesOrderLineRet.TxnLineID.GetValue()
                    End If
                    ' Group lines carry no SalesOrderLineRet; they are neither counted as items
                    ' nor added to pColLines, but they still add to Cnt.
                    If SalesOrderLineRet Is Nothing Then
                        ' just a group so fo next
                    Else
                        If Not OrSalesOrderLineRet.SalesOrderLineRet.ItemRef Is Nothing Then
                            Item = OrSalesOrderLineRet.SalesOrderLineRet.ItemRef.FullName.GetValue
                        End If
                        ' The OR wrapper is stored instead of the inner line, so callers reach
                        ' each item's fields through its SalesOrderLineRet property.
                        If Not IsNothing(pColLines) Then pColLines.Add(OrSalesOrderLineRet) 'add for all Lineitems filds

                        QtyStr = ""

                    End If 'orsale... nothing
                    ' Cnt counts the lines of the current order, so more than 30000 lines in one
                    ' order ends the whole program through End.
                    Cnt = Cnt + 1
                    If Cnt > 30000 Then
                        Msg = "SalesOrder Query Sub Next Line Loop encountered"
                        fnDebug(Msg, 5, False, True, True)
                        RetB = MyMsgBox(Msg, _
                              MsgBoxStyle.Critical, "LanviTo")
                        End
                    End If
                Next pX
            End If 'get line items


            If Not (SalesOrderRet.ORSalesOrderLineRetList Is Nothing) Then

                ' SalesOrderLineRet still holds the last line read by the loop above, so only the
                ' order's last line has its data extensions read, and nothing is read if that line
                ' was a group.
                If SalesOrderLineRet IsNot Nothing AndAlso Not SalesOrderLineRet.DataExtRetList Is Nothing Then
                    For pYDataExt = 0 To OrSalesOrderLineRet.SalesOrderLineRet.DataExtRetList.Count - 1
                        DataExtRet = SalesOrderLineRet.DataExtRetList.GetAt(pYDataExt)
                        If Not DataExtRet.OwnerID Is Nothing Then pAttr = DataExtRet.OwnerID.GetValue()
                        pDataExt = DataExtRet.DataExtName.GetValue()
                        pType = DataExtRet.DataExtType.GetValue()
                        pVal = DataExtRet.DataExtValue.GetValue()
                        Select Case UCase(pDataExt)
                            Case Is = "DOMAINE"
                            Case Is = "VINTAGE" 'need skip when string
                            Case Is = "SIZE"
                        End Select
                    Next
                End If 'dataExt
            End If 'pLineItems
        Next I
        fnDebug("SalesOrder Query Sub Exit OK")
        Exit Function
' Any runtime error in the function lands here; in testing mode execution stops and then retries
' the failing statement.
ERH:    'Resume also
        Ern = Err.Number : Erd = Err.Description
        Msg = "Sales Order Query Sub Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ' A field the connected QuickBooks edition does not support is skipped by resuming at the
        ' statement after the one that failed.
        If Ern = qbErrFldNotSupported Then Resume Next
        SalesOrderQuerySub = False
        Msg = "Unable to complete transaction " & vbCrLf & Msg
        Call DoErrorsNoReturnStd(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", _
                    MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
        ' A Cancel answer (2) leaves with a False result.
        If retB = MsgBoxResult.Cancel Then FormMain.lblMsg.Text = "Operation aborted (UUE38)" : Exit Function

    End Function 'SalesOrderQuerySub(

#End Region 'qbInvoiceQuerySub


#Region "CustomDeetailReportQuery - get ALL Txns"
    ''' <summary>
    ''' Each argument is ByRef and typed Object, and is forwarded as is to the build and parse
    ''' routines; empty strings mean no filter for those options.
    ''' </summary>
    Public Function CustomDetailReportQuerySub(Optional ByRef pName As Object = "", Optional ByRef pTxnNo As Object = "", _
                                                 Optional ByRef pFromModDate As Object = "", Optional ByRef pToModDate As Object = "", _
                                                 Optional ByRef pFromRepDate As Object = "", Optional ByRef pToRepDate As Object = "", _
                                                 Optional ByRef pJob As Object = "", Optional ByRef pMaxNum As Object = "", _
                                                 Optional ByRef pGetLineItems As Object = "", Optional ByRef pGetLinkedTxns As Object = "", _
                                                 Optional ByRef pTypeBefore As Object = "", Optional ByRef pTypeAfter As Object = "", _
                                                 Optional ByRef pDoTypeAfter As Object = True, Optional ByRef pDetailLevel As Object = 0, _
                                                 Optional ByRef pDisplay As Object = Nothing, Optional ByRef pColumnsAR As Object = "", _
                                                 Optional ByRef pDim2 As Object = 13, Optional ByRef pPostingStatus As Object = "") As Boolean

        Dim J As Object = False
        '-------Routine to query transactions, typically those in QB

        CustomDetailReportQuerySub = False
        On Error GoTo ERH
        fnDebug("Do Custom Detail ReportQueryRq entered")
        QBOpen()
        ' The report request set is shared at module level, so it is cleared before the build
        ' appends a new request.
        RequestMsgSetRpt.ClearRequests()

        ' The summarize option passed to the build is fixed at 23; pDim2 is passed only to the
        ' parse.
        If Not BuildCustomDetailReportQuerySub(pName, pTxnNo, pFromModDate, pToModDate, pFromRepDate, pToRepDate, pJob, pMaxNum, pGetLineItems, pGetLinkedTxns, _
                                               pTypeBefore, pTypeAfter, pDoTypeAfter, pDetailLevel, pDisplay, pColumnsAR, 23, pPostingStatus) Then

            CloseWmsg("Build Custom Detail Report Query Sub Failed")
        End If

        ' The request is sent even if the build reported failure and CloseWmsg returned.
        ResponseMsgSetRpt = QBSessionManager.DoRequests(RequestMsgSetRpt)
        J = ParseCustomDetailReportQueryRs(pName, pTxnNo, pFromRepDate, pToRepDate, pFromModDate, pToModDate, pJob, pMaxNum, pGetLineItems, _
                                           pGetLinkedTxns, pTypeBefore, pTypeAfter, pDoTypeAfter, pDetailLevel, pDim2)

        fnDebug("Do GeneralDetail ReportQueryRq Exit " & J)
        ' J holds whatever the parse returned, converted here with CBool, so any nonzero number or
        ' True counts as success.
        CustomDetailReportQuerySub = CBool(J)
        Exit Function

' Errors report through DoErrorsNoReturn with a Yes/No prompt, and the function keeps the False
' result set at entry.
ERH:    'Resume also
        Ern = Err.Number : Erd = Err.Description
        Msg = "CDRQSx - err=" & Err.Number & " " & Erd
        If MyTesting Then Stop : Resume
        Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", _
            MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function 'CustomDetailReportQuerySub()
#End Region

End Module
