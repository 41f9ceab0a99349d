' Runs a QuickBooks purchase-order query through the shared request and session objects and keeps
' the matching orders in PurchaseOrderCollection. PurchaseOrderQuerySub builds one request from
' its optional filters and sends it. It then filters each returned order again in code, by closed
' state, reference number, received state and line customer, before adding it to the collection.
' The shared RequestMsgSet, ResponseMsgSet, status fields and PurchaseOrderRet are overwritten on
' every call, so their values afterwards reflect the latest call. InvoiceAddSubDummy accepts the
' invoice-add parameters but does nothing with them.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports Interop.QBFC16
Imports System.Diagnostics
Partial Module qbCommon


    ''' <summary>
    ''' Returns True when at least one order was added to PurchaseOrderCollection, and False when
    ''' none matched, QuickBooks returned status 1, or an error ended in CloseIt. String filters
    ''' left empty are not applied by the code-side checks. pClosed, pReceived and pLineClosed are
    ''' compared against Booleans under Option Strict Off, so they must be text that converts to a
    ''' Boolean, such as "True" or "False".
    ''' </summary>
    Function PurchaseOrderQuerySub(Optional ByRef pName As String = "",
          Optional ByRef pRefNo As String = "",
          Optional ByRef pFromDate As String = "",
          Optional ByRef pToDate As String = "",
          Optional ByRef pMaxNum As String = "",
          Optional ByRef pJob As String = "",
          Optional ByRef pGetLineItems As Object = False,
          Optional ByRef pGetLinkedTxns As Object = True,
          Optional ByRef pClosed As String = "",
          Optional ByRef pReceived As String = "",
          Optional ByRef pLineClosed As String = "",
          Optional ByRef pOwner As Object = 0) As Boolean              '9/18/12

        Dim i, C As Integer
        Dim Id, TxnDate, RefNumber As Object
        Dim BDDoc, ItemRefFN, Amt, Qty, Rate, Cust As String
        Dim Stat, IsFullyReceived, Closed, LineClosed  As Boolean
        Dim u, OwnerID, gg As Object
        Dim s, QD, DCC As String

        Dim CF As ITxnFilter
        Dim DF As IORTxnDateRangeFilter
        Dim MT, PT, QBDFN, EF As Integer
        Dim ListID, EDITSEQNCE As String

        fnDebug("Purchase Order Query Sub Entered ")
        With FormMain
            ' Clearing first means the collection holds only this call's matches, even when the
            ' function exits early.
            CollectionClear(PurchaseOrderCollection)
            QBOpen()
            On Error GoTo CloseIt
            RequestMsgSet.ClearRequests()
            RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
            PurchaseOrderQuery = RequestMsgSet.AppendPurchaseOrderQueryRq()
            QBAddVal(PurchaseOrderQuery.ORTxnQuery.RefNumberList, pRefNo)
            ' Val of an empty or non-numeric pMaxNum is 0, so no limit is set; "25" sets
            ' MaxReturned to 25.
            If Val(pMaxNum) > 0 Then
                CObj(PurchaseOrderQuery).ORPurchaseOrderQuery.PurchaseOrderFilter.MaxReturned.setValue(pMaxNum)
            End If
            CF = PurchaseOrderQuery.ORTxnQuery.TxnFilter
            DF = CF.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter
            QBAddVal(PurchaseOrderQuery.OwnerIDList, pOwner)
            QBSetVal(DF.TxnDateFilter.FromTxnDate, pFromDate)
            QBSetVal(DF.TxnDateFilter.ToTxnDate, pToDate)
            PurchaseOrderQuery.IncludeLineItems.SetValue(pGetLineItems)
            PurchaseOrderQuery.IncludeLinkedTxns.SetValue(pGetLinkedTxns)
            ' Owner ID 0 is added whatever pOwner holds.
            PurchaseOrderQuery.OwnerIDList.Add(0)

            ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)
            C = ResponseMsgSet.ResponseList.Count
            ' Only the first response is read, which matches the single request appended above.
            Response = ResponseMsgSet.ResponseList.GetAt(0)
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            StatusSeverity = Response.StatusSeverity
            PurchaseOrderRetList = Response.Detail

            ' Status 1 leaves Stat False, so the function returns False with an empty collection;
            ' any other non-zero status stops in the debugger and then carries on.
            If StatusCode = 1 Then      '1  2/15/13
                Exit Function
            ElseIf StatusCode <> 0 Then
                Debugger.Break()    '  End 6/2/14
            End If

            For i = 0 To PurchaseOrderRetList.Count - 1           '
                PurchaseOrderRet = PurchaseOrderRetList.GetAt(i)
                ' These are reset per order so a value from the previous order cannot carry over
                ' when a field is absent.
                TxnId = ""      '5/3/15
                RefNumber = ""
                cName = ""      '8/16/12
                TxnDate = PurchaseOrderRet.TxnDate.GetValue() 'Format( dealing with quickbase
                TxnId = PurchaseOrderRet.TxnID.GetValue()     '5/3/15
                ' The placeholder stays when reading RefNumber raises an error, because Resume
                ' Next skips the failing assignment.
                RefNumber = "***None***" '9/14/12
                On Error Resume Next    '9/14/12   9/30/12
                RefNumber = PurchaseOrderRet.RefNumber.GetValue()
                If FormMain.chks(chksTakeCommasOutEn).Checked Then RefNumber = Replace(RefNumber, ",", "") '12/31/12
                ' GoTo 0 also turns off the CloseIt handler, so errors later in the loop go to the
                ' caller instead of CloseIt.
                On Error GoTo 0
                QBGetVal(PurchaseOrderRet.IsManuallyClosed, Closed)   '5/16/12
                QBGetVal(PurchaseOrderRet.IsFullyReceived, IsFullyReceived)   '6/12/13
                ' For example, pClosed "True" skips every order that is not manually closed.
                If Len(pClosed) > 0 Then        '/16/12
                    If pClosed <> Closed Then GoTo NextRec
                End If
                ' The comparison ignores case, so pRefNo "po-12" matches "PO-12".
                If pRefNo <> "" Then        'need request
                    QBGetVal(PurchaseOrderRet.RefNumber, ItemRefFN, False)  '1/28/13
                    If UCase(ItemRefFN) <> UCase(pRefNo) Then GoTo NextRec
                End If
                If Len(pReceived) > 0 Then        '/16/12
                    If pReceived <> IsFullyReceived Then GoTo NextRec   '6/12/13
                End If
                ' Without a line list the order is accepted at PLSkip. With a line list and an
                ' empty pJob, the first line accepts the order. Otherwise, lines without a
                ' customer are skipped, and the first line whose customer equals pJob, ignoring
                ' case, accepts the order. If no line accepts it, the order is dropped after the
                ' loop.
                If Not PurchaseOrderRet.ORPurchaseOrderLineRetList Is Nothing Then
                    For gg = 0 To PurchaseOrderRet.ORPurchaseOrderLineRetList.Count - 1
                        ORPurchaseOrderLineRet = PurchaseOrderRet.ORPurchaseOrderLineRetList.GetAt(gg)
                        QBGetValFN(ORPurchaseOrderLineRet.PurchaseOrderLineRet.ItemRef, ItemRefFN)
                        QBGetVal(ORPurchaseOrderLineRet.PurchaseOrderLineRet.Amount, Amt)
                        QBGetVal(ORPurchaseOrderLineRet.PurchaseOrderLineRet.Quantity, QtyStr)    '/9/13
                        QBGetVal(ORPurchaseOrderLineRet.PurchaseOrderLineRet.Rate, Rate_Renamed)
                        QBGetValFN(ORPurchaseOrderLineRet.PurchaseOrderLineRet.CustomerRef, cName)   '8/16/12 1 line
                        ' For pJob "Smith" and line customers "", "Jones", "SMITH": the first line
                        ' is skipped, the second goes to the line-closed test, and the third
                        ' accepts the order.
                        If Len(pJob) > 0 Then                           '8/24/12
                            If Len(cName) = 0 Then         '8/16/12
                                Continue For
                            Else
                                If Len(cName) > 0 Then         '10/6/14
                                    If UCase(cName) = UCase(pJob) Then GoTo PLSkip                 '10/6/14
                                End If
                            End If                      '/16/12 end
                        Else
                            GoTo PLSkip
                        End If
                        ' This is reached only for a line whose customer differs from pJob; a
                        ' mismatch with pLineClosed there drops the whole order, not just the
                        ' line.
                        QBGetVal(ORPurchaseOrderLineRet.PurchaseOrderLineRet.IsManuallyClosed, LineClosed)
                        If Len(pLineClosed) > 0 Then        '11/19/14
                            If pLineClosed <> LineClosed Then GoTo NextRec
                        End If
                    Next gg
                    GoTo NextRec
                End If                  '3/6/17

PLSkip:

                Stat = True

                ' The returned order object itself is stored, so callers read its fields directly.
                PurchaseOrderCollection.Add(PurchaseOrderRet)
NextRec:
            Next i
        End With
        Return Stat
CloseIt:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Purchase Order Query Sub err=" & Err.Number & " " & Erd
        If MyTesting Then
            Debugger.Break()
            ' While testing, Resume re-runs the statement that failed.
            Resume
        End If
        ' This error number skips the failing statement and continues, rather than ending the
        ' query.
        If Ern = qbErrNotInVer Then
            Resume Next
        End If
        ' Every other error is passed to CloseWmsg with its number and text; if CloseWmsg returns,
        ' the function returns False.
        CloseWmsg(Msg)
    End Function

    Function InvoiceAddSubDummy(Optional ByRef pName As String = "",
                                Optional ByRef pDate As String = "",
                                Optional ByRef pMemo As String = "",
                                Optional ByRef pPending As String = "",
                                Optional ByRef pListID As String = "",
                                Optional ByRef pTemplate As String = "",
                                Optional ByRef pTemplateListid As String = "",
                                Optional ByRef pClass As String = "",
                                Optional ByRef pToPrint As String = "",
                                Optional ByRef pToEmail As String = "",
                                Optional ByRef pMsg As String = "",
                                Optional ByRef pBAddrAR() As String = Nothing,
                                Optional ByRef pSAddrAR() As String = Nothing,
                                Optional ByRef pPO As String = "",
                                Optional ByRef pRefNo As String = "",
                                Optional ByRef pShipMethod As String = "",
                                Optional ByRef pFOB As String = "",
                                Optional ByRef pTerms As String = "",
                                Optional ByRef pDueDate As String = "",
                                Optional ByRef pAccntAR As String = Nothing,
                                Optional ByRef pShipDate As String = "",
                                Optional ByRef pRep As String = "",
                                Optional ByRef pTaxCode As String = "",
                                Optional ByRef pTaxItem As String = "",
                                Optional ByVal pEmailAddr As String = "",
                                Optional ByRef pOutReason As String = "") As Boolean


        ' Every parameter is ignored, so a caller always gets True and no request is sent to
        ' QuickBooks.
        InvoiceAddSubDummy = True

    End Function

End Module
