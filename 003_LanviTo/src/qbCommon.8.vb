' Builds one QuickBooks invoice query through the shared QBFC request and response message sets,
' sends it, and walks each returned invoice with its linked transactions and line items. The
' request can filter by TxnID, transaction date range, customer full name or reference number.
' When no name, TxnID or reference number is given, the query can be paged with a QuickBooks
' iterator in blocks of pIterationMax. Invoices that pass the local pending, ship-method and
' reference-number checks go into the caller's collections, and optionally into the module's
' InvoiceCollection. Results are also left in module-level variables such as InvoiceRet, TxnId and
' EditSequence.
Imports LanviTo.CommonM
Imports LanviTo.QBCommonW
Imports LanviTo.CommonDataFileM
Imports LanviTo.ErrorMsgProcessing
Imports LanviTo.JETEnterpriseM
Imports LanviTo.clsQBCommon
Imports Interop.QBFC16
Imports LanviTo.IQBFC16_4.IQBFC16_4
Imports LanviTo.QBCommonBoth
Imports LanviTo.TextFileProcessingRtns
Imports LanviTo.VersionControl
Imports VB = Microsoft.VisualBasic
Imports LanviTo.QBCommonOE

Partial Module qbCommon
    ''' <summary>
    ''' Returns True once at least one invoice passes every local filter. A nonzero QuickBooks
    ''' status returns False. Runtime errors go to ICS_Error.
    ''' </summary>
    Public Function InvoiceQuerySub(Optional ByRef pName As Object = "", Optional ByRef pRefNo As Object = "", Optional ByRef pGetLines As Boolean = True, Optional ByRef pShipMeth As Object = "", Optional ByRef pTxnID As String = "", Optional ByRef pGetLinked As Boolean = True, Optional ByRef pFromTxnDate As String = "", Optional ByRef pToTxnDate As Object = "", Optional ByRef pPending As String = "", Optional ByRef pColTrns As Object = Nothing, Optional ByRef pColLines As Object = Nothing, Optional ByRef pColLinked As Object = Nothing, Optional ByRef pRep As String = "", Optional ByRef pFromTxnNo As String = "", Optional ByRef pToTxnNo As String = "", Optional ByRef pToModDate As String = "", Optional ByRef pFromModDate As String = "", Optional ByRef pToModTime As Object = "", Optional ByRef pFromModTime As String = "", Optional ByRef pDoCollection As Object = False, Optional ByRef pOutRetObj As Object = Nothing, Optional ByRef pWithChild As Boolean = True, Optional ByRef pUseIteration As Boolean = True, Optional ByRef pIterationMax As Integer = 250, Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""

        '   pDoCollection - Collection processing
        '       pDoCollection=true   automatically adds each record to the collection
        '       Contains all information about the invoice
        '       Contains a separate collection element for each line item
        '       while pDoCollection = true do not clear collection.  Clear before any multiple passes through invoice Query
        Dim ICnt As Object 'Index for loops
        Dim ndx As Object 'Index for loops
        Dim DataExtName As String
        Dim DataExtValue As String
        Dim DEOwnerID As String
        Dim DataExtType As Interop.QBFC16.ENDataExtType
        Dim i As Object

        Dim LineIndx As Short
        Dim linkNdx As Short
        Dim cLinkedTxn As Interop.QBFC16.ILinkedTxn
        Dim LineDataExtIndx As Short

        Dim Iteration As Boolean
        Dim iteratorID_Out As String
        Dim RemainingCount As Integer
        Dim xmlText As Object
        Dim MyForm As frmMain
        ' A caller asks for the raw invoice object by passing any non-Nothing value in pOutRetObj.
        ' That value is only a signal and is replaced.
        Dim WantRetObj As Boolean = False

        fnDebug("Invoice Query Sub " & pName & ", " & pRefNo & ", " & pFromTxnNo & ", " & pToTxnNo & ", " & pFromTxnDate & "-" & pToTxnDate & ", " & MyTesting, 5, False, True, True, False)

        On Error GoTo ICS_Error
        Iteration = False
        ' Paging is used only for unfiltered or date-only queries outside QBOE. For example, with
        ' empty pName, pTxnID and pRefNo and pIterationMax = 250, results arrive 250 invoices per
        ' request.
        If pUseIteration = True AndAlso Val(pIterationMax) > 0 AndAlso DoingQBOE = False AndAlso
            pName = "" AndAlso pTxnID = "" AndAlso pRefNo = "" Then 'iteratorID filter does not work with DoingQBOE
            Iteration = True
        End If

        WhereAT = "CC"
        ' The caller's collections are emptied so they hold only what this call finds.
        If Not IsNothing(pColTrns) Then
            CollectionClear(pColTrns)
        End If
        If Not IsNothing(pColLines) Then
            CollectionClear(pColLines)
        End If
        If Not IsNothing(pColLinked) Then
            CollectionClear(pColLinked)
        End If
        ' Resetting to Nothing means the caller gets Nothing back if no invoice is returned.
        If Not IsNothing(pOutRetObj) Then
            WantRetObj = True
            pOutRetObj = Nothing
        End If

        ' When pDoCollection is set, the module collections are emptied at the start of every
        ' call, so they reflect only this call's results.
        If pDoCollection Then
            CollectionClear(InvoiceCollection)
            CollectionClear(InvoiceLineCollection)
        End If

        ' Default result; it becomes True only when an invoice passes the filters.
        InvoiceQuerySub = False

        fnDebug("Invoice Query Sub " & pName & ", " & pRefNo & ", " & pFromTxnDate & "-" & pToTxnDate & ", " & MyTesting, 5, False, True, True, False)

        'NOTE:  QBXML supports querying for multiple accounts and/or multiple account IDs in the same request

        Call QBOpen("", ENOpenMode.omDontCare, "", "") 'Open this apps connection with QBinstance
        ' Clearing removes any request left from an earlier query, so this message set carries
        ' only the invoice query.
        RequestMsgSetQ.ClearRequests()
        ' With roeContinue, QuickBooks processes the message set even if a request in it fails;
        ' the status is then read from the response.
        RequestMsgSetQ.Attributes.OnError = ENRqOnError.roeContinue
        InvoiceQuery = RequestMsgSetQ.AppendInvoiceQueryRq() 'create the query rqst
        ' The InvoiceFilter object supports queries by RefNumber, TxnID, and/or date range.

        InvoiceFilter = InvoiceQuery.ORInvoiceQuery.InvoiceFilter

        ' Owner ID 0 asks QuickBooks to return the public custom fields in each DataExtRetList
        ' read further down.
        InvoiceQuery.OwnerIDList.Add("0")

        'A transaction identifier is used in tracking transactions such as
        'Bills, Invoices, CashSales and the like.
        If pTxnID <> "" Then
            InvoiceQuery.ORInvoiceQuery.TxnIDList.Add(pTxnID)

        Else
            If pFromTxnDate <> "" Or pToTxnDate <> "" Then
                CollectionClear(InvoiceCollection)
                CollectionClear(InvoiceLineCollection)

                'Specify the range of dates to filter for
                'Both dates are inclusive.  The date range may be from a past date to the current date;
                'from a past date to a future date; or from the current date to a future date.

                If pFromTxnDate <> "" And pToTxnDate <> "" Then
                    ' If From is later than To, the user is warned and To is set equal to From.
                    ' For example, From the 10th and To the 5th becomes a single-day range on the
                    ' 10th. Choosing Cancel only updates the status label, and the query still
                    ' runs.
                    If DateTime.Compare(CDate(pFromTxnDate), CDate(pToTxnDate)) > 0 Then
                        Msg = "From Date (" & pFromTxnDate & ")> To Date (" & pToTxnDate & "), only From Date used. Click YES to Continue NO to terminate. "
                        fnDebug(Msg, 5, False, True, True, False)
                        DoErrorsNoReturnCancel(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
                        If retB = vbCancel Then
                            FormMain.lblMsg.Text = "Cancelled (IQS03887):exit function"
                        End If
                        pToTxnDate = pFromTxnDate
                    End If
                End If
                If pFromTxnDate <> "" Then
                    InvoiceFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(pFromTxnDate)
                End If
                If pToTxnDate <> "" Then
                    InvoiceFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(pToTxnDate)
                End If
            Else
                ' With no date, TxnID or reference number, the full invoice list is being read, so
                ' the module collections are emptied first.
                If pRefNo = "" And pTxnID = "" Then
                    CollectionClear(InvoiceCollection)
                    CollectionClear(InvoiceLineCollection)
                End If
            End If
        End If

        If pName <> "" Then
            ' With pWithChild, FullNameWithChildren also matches jobs under the named customer.
            ' Otherwise FullNameList matches only the exact full name.
            If Not pWithChild Then
                InvoiceQuery.ORInvoiceQuery.InvoiceFilter.EntityFilter.OREntityFilter.FullNameList.Add(pName)
            Else
                InvoiceQuery.ORInvoiceQuery.InvoiceFilter.EntityFilter.OREntityFilter.FullNameWithChildren.SetValue(pName)
            End If
        ElseIf pRefNo <> "" Then 'pName = ""
            InvoiceQuery.ORInvoiceQuery.RefNumberList.Add(pRefNo)
        End If 'pName <> ""

        ' Starting the iterator is tried with errors suppressed. If it raises an error, the query
        ' falls back to one request with no MaxReturned limit.
        If Iteration Then
            Ern = 0
            On Error Resume Next
            Call InvoiceQuery.iterator.SetValue(ENiterator.itStart)
            Ern = Err.Number
            Erd = Err.Description
            On Error GoTo ICS_Error
            If Ern = 0 Then
                If Ern = 0 Then
                    InvoiceQuery.ORInvoiceQuery.InvoiceFilter.MaxReturned.SetValue(pIterationMax)
                End If
            Else
                Iteration = False
            End If 'Ern = 0
        End If

        iteratorID_Out = ""
        ' Seeding RemainingCount with 1 forces the first pass. Later passes take the count from
        ' the iterator response.
        RemainingCount = 1
        Do While RemainingCount <> 0
            If DoingQBOE = False Then
                ' This is repeated on every pass because each continuation request is built fresh
                ' and lacks the owner ID. On the first pass the list therefore holds "0" twice.
                InvoiceQuery.OwnerIDList.Add("0")
            End If

            ' These flags are set on each request, including continuation pages, so later pages
            ' also carry lines and links.
            If pGetLines Then
                InvoiceQuery.IncludeLineItems.SetValue(True)
            End If

            If pGetLinked Then
                InvoiceQuery.IncludeLinkedTxns.SetValue(True)
            End If

            ' The XML form of the request is captured here and not used again in this function.
            xmlText = RequestMsgSetQ.ToXMLString

            'Send request to QuickBooks to run the query
            ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)
            ' Only one request was appended, so the first response is the only one read.
            rsList = ResponseMsgSetQ.ResponseList
            Response = rsList.GetAt(0)

            MyForm = FormMain
            If Response.StatusCode <> 0 Then  'error occured
                Msg = "Error occured.  Status Code = " & Response.StatusCode &
                    ", Status Message = " & Response.StatusMessage & ", Status Severity = " & Response.StatusSeverity
                ' Status 1 means no invoice matched, so it is logged rather than shown. The
                ' function still exits with False.
                If Response.StatusCode = 1 Then
                    On Error GoTo ICS_Error
                    Msg = "No invoices were found within  range"
                    fnDebug("Invoice Query Sub " & Msg, 5, False, True, True, False)
                Else
                    ' Outside the QBOE status-530 case, warnings pass silently and any other
                    ' failure shows a message box before returning False.
                    If (Not Response.StatusCode = 530 Or DoingQBOE = False) Then
                        If LCase(Response.StatusSeverity) = "warn" Then
                            'a warning does not stop processing
                        Else
                            MsgBox(Msg, MsgBoxStyle.Exclamation, "Message from QuickBooks")
                        End If
                    Else
                        ' Under QBOE a 530 status that still carries a detail list is treated as
                        ' data and jumps straight to the invoice loop.
                        If Response.StatusCode = 530 And DoingQBOE = True Then
                            If Not Response.Detail Is Nothing Then
                                invoiceList = Response.Detail

                                If Not invoiceList Is Nothing Then
                                    GoTo ICS_ListReady
                                End If
                            End If
                        End If 'Response.StatusCode = 530 And DoingQBOE = True
                    End If
                End If 'STATUS_CODE = 01
                ' Any nonzero status that was not redirected ends the whole query with False, even
                ' on a later page.
                InvoiceQuerySub = False
                GoTo ICS_Rtn

            End If 'Response.StatusCode <> 0

            invoiceList = Response.Detail 'returns an IInvoiceRetList
ICS_ListReady:

            fnDebug("Invoice Query Sub count=" & invoiceList.Count, 5, False, True, True, False)

            ICnt = 0
            ' Loops over the invoices in this response page only. Further pages are fetched at the
            ' bottom of the Do loop.
            For ndx = 0 To invoiceList.Count - 1

                '  get the invoice at index ndx
                fnDebug("invndx=" & ndx, 5, False, True, True, False)
                ' InvoiceRet is module-level, so after return it holds the last invoice examined.
                InvoiceRet = invoiceList.GetAt(CInt(ndx))

                ' This is set before the local filters, so the caller receives the last invoice
                ' returned, whether or not it matched.
                If WantRetObj Then
                    pOutRetObj = InvoiceRet
                End If

                TxnId = InvoiceRet.TxnID.GetValue()
                ' QuickBooks needs the current EditSequence to accept a modify request for this
                ' invoice.
                EditSequence = InvoiceRet.EditSequence.GetValue()

                QBGetVal(InvoiceRet.IsPending, Pending, False, False, False)

                ' The pending check compares the text from QBGetVal with pPending exactly. An
                ' empty pPending disables it.
                If Len(pPending) > 0 AndAlso Pending <> pPending Then
                    GoTo QICWrapup
                End If

                If Len(pShipMeth) > 0 Then
                    ' The ship method is compared by full name, ignoring case.
                    QBGetValFN(InvoiceRet.ShipMethodRef, i, False, False)
                    If UCase(i) <> UCase(pShipMeth) Then
                        GoTo QICWrapup
                    End If
                End If

                ' This repeats the reference-number match locally, ignoring case, because a name
                ' query may return other reference numbers.
                If pRefNo <> "" Then
                    QBGetVal(InvoiceRet.RefNumber, i, False, False, False)
                    If UCase(i) <> UCase(pRefNo) Then
                        GoTo QICWrapup
                    End If
                End If

                If Not IsNothing(pColTrns) Then
                    ' Invoices are keyed by TxnId. A duplicate key makes Collection.Add raise an
                    ' error, which is handled at ICS_Error.
                    pColTrns.Add(InvoiceRet, TxnId)
                End If

                If pDoCollection Then
                    InvoiceCollection.Add(InvoiceRet, TxnId, , )
                End If

                InvoiceQuerySub = True
                fnDebug("After on error stopit", 5, False, True, True, False)

                ' The LinkedTxn sub-object contains info about linked invoices,
                ' credit memos, credit card refunds, receive payments and
                ' sales receipts in QuickBooks
                If Not InvoiceRet.LinkedTxnList Is Nothing Then
                    ' The linked list is filled only when IncludeLinkedTxns was requested. Linked
                    ' entries are added without a key, so duplicates are kept.
                    For linkNdx = 0 To InvoiceRet.LinkedTxnList.Count - 1

                        ' get the linked txn at index linkNdx
                        cLinkedTxn = InvoiceRet.LinkedTxnList.GetAt(linkNdx)
                        If Not IsNothing(pColLinked) Then
                            pColLinked.Add(cLinkedTxn) 'Return this value
                        End If
                    Next linkNdx
                End If

                ' ICnt counts the lines of the current invoice and is reset for each invoice.
                If Not InvoiceRet.ORInvoiceLineRetList Is Nothing Then 'prevents an empty OInvoiceLineRetList with a count=0
                    ' ICnt restarts for each invoice, so the 30000-line cap applies per invoice.
                    ICnt = 0
                    For LineIndx = 0 To InvoiceRet.ORInvoiceLineRetList.Count - 1
                        If (InvoiceRet.ORInvoiceLineRetList.Count <= 0) Or (LineIndx < 0) Then
                            'condition can only occur due to an internal program change that must be corrected
                            Msg = "Invoice Query Sub Line Count <=0"
                            fnDebug(Msg, 5, False, True, True, False)
                            retB = MsgBox(Msg, MsgBoxStyle.Critical, "LanviTo") : End
                        End If

                        Item = ""
                        ' Each entry is either a plain line or a group line, and only plain lines
                        ' expose InvoiceLineRet.
                        orInvoiceLineRet = InvoiceRet.ORInvoiceLineRetList.GetAt(LineIndx)
                        InvoiceLineRet = orInvoiceLineRet.InvoiceLineRet

                        If InvoiceLineRet Is Nothing Then
                            'group lines carry no InvoiceLineRet
                        Else
                            ' TxnLineID is module-level and is captured only while empty. Later
                            ' lines and invoices leave it unchanged.
                            If Len(TxnLineID) = 0 Then
                                TxnLineID = InvoiceLineRet.TxnLineID.GetValue
                            End If

                            If orInvoiceLineRet.InvoiceLineRet.ItemRef Is Nothing = False Then
                                Item = orInvoiceLineRet.InvoiceLineRet.ItemRef.FullName.GetValue
                            End If

                            ' Only plain lines are returned. They are added without a key, so
                            ' lines from all matched invoices accumulate in one collection.
                            If Not IsNothing(pColLines) Then
                                pColLines.Add(orInvoiceLineRet)
                            End If
                            QtyStr = ""
                        End If

                        ICnt = ICnt + 1
                        ' More than 30000 lines on one invoice ends the application with End after
                        ' the message.
                        If ICnt > 30000 Then
                            Msg = "Invoice Query Sub Next Line Loop encountered"
                            fnDebug(Msg, 5, False, True, True, False)
                            retB = MsgBox(Msg, MsgBoxStyle.Critical, "LanviTo")
                            End ' forces quit
                        End If
                    Next LineIndx
                End If

                ' After the line loop, InvoiceLineRet is the last plain line seen, so custom
                ' fields are read only from that line. The check is skipped when the final entry
                ' was a group line.
                If InvoiceRet.ORInvoiceLineRetList Is Nothing = False AndAlso InvoiceRet.ORInvoiceLineRetList.Count > 0 AndAlso InvoiceLineRet Is Nothing = False Then
                    If InvoiceLineRet.DataExtRetList Is Nothing = False Then 'prevents an empty DataExtRetList with a count=0
                        For LineDataExtIndx = 0 To orInvoiceLineRet.InvoiceLineRet.DataExtRetList.Count - 1

                            'shows how to find out what is in the custom data extension.
                            DataExtRet = InvoiceLineRet.DataExtRetList.GetAt(LineDataExtIndx)

                            ' When OwnerID is absent, DEOwnerID keeps whatever value it held
                            ' before.
                            If Not DataExtRet.OwnerID Is Nothing Then
                                DEOwnerID = DataExtRet.OwnerID.GetValue
                            End If

                            DataExtName = DataExtRet.DataExtName.GetValue
                            DataExtType = DataExtRet.DataExtType.GetValue
                            DataExtValue = DataExtRet.DataExtValue.GetValue

                            Select Case UCase(DataExtName)
                                Case "DOMAINE"
                                Case "VINTAGE"
                                Case "SIZE"
                                Case Else

                            End Select
                        Next LineDataExtIndx

                    End If 'InvoiceLineRet.DataExtRetList
                End If 'InvoiceRet.ORInvoiceLineRetList

' Invoices rejected by a local filter jump here and continue with the next index.
QICWrapup:
            Next ndx

            ' Without paging, or under QBOE, one request is enough and the loop stops after the
            ' first page.
            If Iteration = False Or DoingQBOE = True Then
                Iteration = False
                Exit Do
            End If


            ' QuickBooks reports the iterator ID and the count still waiting. A zero count ends
            ' the Do loop once this continuation request has run.
            iteratorID_Out = Response.iteratorID
            RemainingCount = Response.iteratorRemainingCount
            WhereAT = "IQS,  bIteration IsOn "
            RequestMsgSetQ.ClearRequests()
            ' Continuation requests use roeStop, unlike the first request, which uses roeContinue.
            RequestMsgSetQ.Attributes.OnError = ENRqOnError.roeStop
            InvoiceQuery = RequestMsgSetQ.AppendInvoiceQueryRq() 'create the query rqst
            InvoiceQuery.iterator.SetValue(ENiterator.itContinue)
            InvoiceQuery.iteratorID.SetValue(iteratorID_Out)
            InvoiceQuery.ORInvoiceQuery.InvoiceFilter.MaxReturned.SetValue(pIterationMax)

            MyForm = Nothing
        Loop
' Normal exit path. The return value is whatever was set by the loop or the status checks.
ICS_Rtn:
        Exit Function

ICS_Error:
        ' Shared handler for any runtime error raised while the On Error GoTo ICS_Error handler is
        ' active.
        Ern = VB.Err.Number
        Erd = VB.Err.Description
        Msg = "Invoice Query Sub Err=" & Ern & " " & Erd

        ' In testing mode, Stop breaks into the debugger and Resume retries the statement that
        ' failed.
        If MyTesting Then Stop : Resume
        ' After the message, the function returns its current value, which is True only if an
        ' invoice had already matched.
        DoErrorsNoReturnCancel(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
        Exit Function

    End Function


End Module
