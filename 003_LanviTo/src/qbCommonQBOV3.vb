' Builds, sends and reads QuickBooks requests through the QBFC16 request and response sets held at
' module level, here for estimates and transaction deletion. EstimateQuerySub fills the shared
' query set with one estimate query, filtered by transaction ID, reference number or date range,
' plus customer. It sends the query through QBSessionManager and walks the returned estimates and
' their lines into caller collections. TxnDelSub queues transaction delete requests in the shared
' delete set and, when told to, sends the whole batch and counts the results; when DoingQBOE is
' set it hands a list to aQB instead. Both log through fnDebug, report failures through the shared
' error dialog, and leave results in shared variables such as Response, EstimateRet and TxnId.
Imports BRIRORO
Imports Interop.QBFC16

Partial Module qbCommon
    ''' <summary>
    ''' Returns True only when the estimate loop runs to its end, either after a zero status or
    ''' after a 530 status with DoingQBOE and a detail list; every other path returns the default
    ''' False. Parameters are ByRef, so a corrected pToDate is seen by the caller.
    ''' </summary>
    Public Function EstimateQuerySub(Optional ByRef pCust As String = "", Optional ByRef pEstimateNumber As String = "",
                                     Optional ByRef pGetLines As Boolean = True, Optional ByRef pShipMeth As String = "",
                                     Optional ByRef pTxnID As String = "", Optional ByRef pGetLinked As Boolean = True, Optional ByRef pFromDate As String = "",
                                     Optional ByRef pToDate As String = "", Optional ByRef pPending As String = "",
                                     Optional ByRef pCol As Collection = Nothing, Optional ByRef pColLines As Collection = Nothing) As Boolean
        Dim i As String
        Dim iEst As Long
        Dim rsXML As String, NotFound As Boolean
        Dim J As Integer
        Dim ix As Short
        Dim ix2 As Short
        Dim LoadedBy As String, DataExtNameStr As String 'used in Estimate Query Retrieval
        Dim LoadedDataExtType As ENDataExtType
        Dim DataExtValueStr As String
        Dim LinkedTxn As ILinkedTxn
        Dim LinkedTxnNdx As Short
        Dim MainFrm As frmMain = FormMain
        On Error GoTo ErrRtn
        fnDebug("Estimate Query Sub " & pCust & ", " & pEstimateNumber & ", " & pFromDate & "-" & pToDate _
            & ", " & MyTesting, 5, False, True, True, False)
        ' Both collections are emptied first so results from an earlier call never mix with this
        ' one.
        If Not IsNothing(pCol) Then
            CollectionClear(pCol)
        End If
        If Not IsNothing(pColLines) Then
            CollectionClear(pColLines)
        End If
        QBOpen("", ENOpenMode.omDontCare, "", "")
        'we can put an ItemQuery request in the same set
        RequestMsgSetQ.ClearRequests()
        RequestMsgSetQ.Attributes.OnError = ENRqOnError.roeContinue
        EstimateQuery = RequestMsgSetQ.AppendEstimateQueryRq()
        ' Owner ID 0 asks QuickBooks to return the public data extension fields with each
        ' estimate, which are read after the line loop.
        EstimateQuery.OwnerIDList.Add(0)
        ' Filter priority: a transaction ID wins outright; without it a reference number is used;
        ' only when both are blank does the date range apply.
        If Len(pTxnID) > 0 Then
            EstimateQuery.OREstimateQuery.TxnIDList.Add(pTxnID)
        Else
            If Len(pEstimateNumber) = 0 And Len(pTxnID) = 0 Then
                If Len(pFromDate) > 0 And Len(pToDate) > 0 Then
                    ' A reversed range, From later than To, becomes a single day by setting
                    ' pToDate to pFromDate once the user picks Yes; No ends the program through
                    ' CloseEnd.
                    If CDate(pFromDate) > CDate(pToDate) Then
                        Msg = "From Date (" & pFromDate & ")> To Date (" & pToDate & "), only From Date used. Click YES to Continue NO to terminate. "
                        fnDebug(Msg, 5, False, True, True, False)
                        retB = MyMsgBox(Msg & "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, "LanviTo", Nothing, Nothing)
                        If retB = MyMsgBoxResult.No Then CloseEnd()
                        pToDate = pFromDate
                    End If
                End If
                'now add the DATERANGEFILTER for the query request 
                If pFromDate <> "" Or pToDate <> "" Then
                    If pFromDate <> "" Then EstimateQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateFilter.FromTxnDate.setValue(CDate(pFromDate))
                    If pToDate <> "" Then EstimateQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateFilter.ToTxnDate.setValue(CDate(pToDate))
                End If
            Else
                QBAddVal(EstimateQuery.ORTxnQuery.RefNumberList, pEstimateNumber, False)
            End If
        End If

        ' Line items come back only when asked for; without them the line loop below finds no list
        ' and is skipped.
        If pGetLines Then EstimateQuery.IncludeLineItems.SetValue(True)
        ' The customer filter combines with whichever of the filters above was chosen.
        If Len(pCust) > 0 Then EstimateQuery.OREstimateQuery.EstimateFilter.EntityFilter.OREntityFilter.FullNameList.Add(pCust)

        rsXML = RequestMsgSetQ.ToXMLString()
        ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)
        rsList = ResponseMsgSetQ.ResponseList
        ' Only the first response is read because the set holds this single request.
        Response = rsList.GetAt(0)
        If Response.StatusCode <> 0 Then
            Msg = "Error occured.  Status Code = " & Response.StatusCode & ", Status Message = " & Response.StatusMessage _
                & ", Status Severity = " & Response.StatusSeverity
            ' Status 1 means nothing matched; the call returns False without showing a message.
            If Response.StatusCode = 1 Then  ' Means No Estimates Found
                On Error GoTo 0
                Msg = "No Estimates were found within  range"
                fnDebug("Estimate Query Sub " & Msg, 5, False, True, True, False)
            ElseIf Response.StatusCode = 530 And DoingQBOE Then
                If Response.StatusCode = 530 And DoingQBOE Then
                    If Not Response.Detail Is Nothing Then
                        EstimateRetList = Response.Detail
                        If Not EstimateRetList Is Nothing Then
                            GoTo L3
                        End If
                    Else

                    End If
                End If
            ElseIf LCase(Left(Response.StatusSeverity, 4)) = "warn" Then
                Exit Function
            Else
                ' Any other nonzero status is shown to the user and the call returns False.
                MyMsgBox(Msg, MsgBoxStyle.Exclamation, "Message from QuickBooks", Nothing, Nothing)
            End If

        Else
            EstimateRetList = Response.Detail
L3:
            fnDebug("Estimate Query Sub count=" & EstimateRetList.Count, 5, False, True, True, False)
            ' J counts lines over all estimates in this call, not per estimate, and feeds the
            ' 30000 guard below.
            J = 0
            For iEst = 0 To EstimateRetList.Count - 1
                fnDebug("Estimatendx=" & iEst, 5, False, True, True, False)
                EstimateRet = EstimateRetList.GetAt(iEst)
                ' Pending is a shared value compared to pPending; a mismatch skips the whole
                ' estimate, lines included.
                If Len(pPending) > 0 Then
                    'filter on pending only if pPending is something left or right
                    If Not Pending = pPending Then Continue For 'be sure select entry is not something odd
                End If
                ' The ship method full name is read through QBGetValFN and compared
                ' case-insensitively; estimates on any other method are skipped.
                If Len(pShipMeth) > 0 Then
                    QBGetValFN(EstimateRet.ShipMethodRef, i, False, False)
                    If UCase(i) = UCase(pShipMeth) Then
                    Else
                        Continue For
                    End If
                End If ' len pShipMeth

                ' Only in date or customer mode are TxnId and EditSequence stored in shared
                ' variables and the estimate added to pCol keyed by TxnId; a repeated key raises
                ' an error that goes to ErrRtn.
                If Len(pEstimateNumber) = 0 And Len(pTxnID) = 0 Then
                    TxnId = EstimateRet.TxnID.GetValue()
                    EditSequence = EstimateRet.EditSequence.GetValue()

                    If Not IsNothing(pCol) Then pCol.Add(EstimateRet, TxnId)

                End If
                NotFound = True
                'Estimate Retrieval 
                On Error GoTo ErrRtn
                fnDebug("After on error stopit", 5, False, True, True, False)
                If Not EstimateRet.LinkedTxnList Is Nothing Then
                    For LinkedTxnNdx = 0 To EstimateRet.LinkedTxnList.Count - 1
                        LinkedTxn = EstimateRet.LinkedTxnList.GetAt(LinkedTxnNdx)
                        'errors with no InvoiceRef so look for it
                        If LinkedTxn.TxnType.GetValue = ENTxnType.ttInvoice Then
                        End If

                    Next LinkedTxnNdx
                End If
                'end estimate retrieval
                '+++++++++++++Estimate Line ret
                If Not EstimateRet.OREstimateLineRetList Is Nothing Then 'for estimate header row
                    For ix = 0 To EstimateRet.OREstimateLineRetList.Count - 1
                        If EstimateRet.OREstimateLineRetList.Count <= 0 Or ix < 0 Then 'okay but do we have such info?
                            Msg = "Estimate Query Sub Line Count <=0"
                            fnDebug(Msg, 5, False, True, True, False)
                            retB = MyMsgBox(Msg, MsgBoxStyle.Critical, "LanviTo", Nothing, Nothing)
                            End
                        End If
                        ' Item is reset per line so a line without an ItemRef leaves it blank
                        ' rather than holding the previous item.
                        Item = ""
                        'if we get here then we have a reasonable estimate and count of estimatelines
                        orEstimateLineRet = EstimateRet.OREstimateLineRetList.GetAt(ix)
                        EstimateLineRet = orEstimateLineRet.EstimateLineRet 'alias for shorter/readability
                        'we are now using Txn/TxnLineID together as part of the Estimate Line Stream so just one one.
                        If Not EstimateLineRet Is Nothing AndAlso Len(TxnLineID) = 0 Then TxnLineID = EstimateLineRet.TxnLineID.GetValue
                        If EstimateLineRet Is Nothing Then 'can't do anything
                        Else
                            If Not orEstimateLineRet.EstimateLineRet.ItemRef Is Nothing Then _
                                                        Item = orEstimateLineRet.EstimateLineRet.ItemRef.FullName.GetValue()
                            ' pColLines receives the OR wrapper rather than the inner line, and
                            ' lines from every estimate go into the one collection.
                            If Not IsNothing(pColLines) Then pColLines.Add(orEstimateLineRet)
                        End If

                        ' More than 30000 lines in one call is treated as a runaway loop and stops
                        ' the program after a message.
                        J = J + 1 : If J > 30000 Then
                            Msg = "Estimate Query Sub Next Line Loop encountered"
                            fnDebug(Msg, 5, False, True, True, False)
                            retB = MyMsgBox(Msg, MsgBoxStyle.Critical, "LanviTo", Nothing, Nothing)
                            End
                        End If
                        'now we want to get dataext for line items as it is a logical place to add charges
                    Next ix
                End If 'estimate header row
                ' After the loop EstimateLineRet still holds the last line read, so only that
                ' line's data extensions are examined; if that last entry had no plain line,
                ' nothing is read.
                If Not EstimateRet.OREstimateLineRetList Is Nothing AndAlso EstimateRet.OREstimateLineRetList.Count > 0 Then
                    If Not EstimateLineRet Is Nothing AndAlso Not EstimateLineRet.DataExtRetList Is Nothing Then
                        For ix2 = 0 To orEstimateLineRet.EstimateLineRet.DataExtRetList.Count - 1
                            'column name same as QB OwnerID
                            DataExtRet = EstimateLineRet.DataExtRetList.GetAt(ix2)
                            ' When OwnerID is missing, LoadedBy keeps whatever value it held from
                            ' an earlier extension.
                            If Not DataExtRet.OwnerID Is Nothing Then LoadedBy = DataExtRet.OwnerID.GetValue
                            DataExtNameStr = DataExtRet.DataExtName.GetValue()
                            LoadedDataExtType = DataExtRet.DataExtType.GetValue()
                            DataExtValueStr = DataExtRet.DataExtValue.GetValue()
                            Select Case UCase(DataExtNameStr)
                                Case "DOMAINE"
                                Case "VINTAGE"
                                Case "SIZE"
                                Case Else
                            End Select
                        Next ix2
                    End If 'DataExtRetList Is Nothing
                End If 'EstimateRet.OREstimateLineRetList Is Nothing
            Next iEst
            fnDebug("Estimate Query Sub Exit OK", 5, False, True, True, False)
            EstimateQuerySub = True
        End If 'QBStatus <> 0
        Exit Function
ErrRtn:
        ' Error number and text are saved first, before later calls can reset Err.
        Ern = Err.Number : Erd = Err.Description
        Msg = "Estimate Query Sub Err=" & Ern & " " & Erd
        ' In testing mode execution breaks and retries the failing line.
        If MyTesting Then Stop : Resume 'For debugging
        ' An unsupported field is skipped and execution carries on at the next line.
        If Ern = qbErrFldNotSupported Then Resume Next
        Msg = "Unable to complete Estimate Query " & vbCrLf & Msg
        ErrorMsgProcessing.DoErrorsNoReturnStd(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ",
                                               MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)

        ' retB is checked after the dialog; Cancel leaves an abort note on the main form's status
        ' label before returning False.
        If retB = MyMsgBoxResult.Cancel Then
            FormMain.lblMsg.Text = "Operation aborted (EEQ38)"
        End If
        Return False
    End Function
    ''' <summary>
    ''' Returns whether the delete, or the queueing of it, succeeded; pOutDelCnt and pOutNotDelCnt
    ''' report outcomes and pOutReason gathers status text. Calling with pDoNow False queues deletes
    ''' in the shared set, and a later call with pJustDo True sends them together.
    ''' </summary>
    Public Function TxnDelSub(ByVal pTxnID As String, ByVal pTxnDelType As qbCommonQBOV3.ENTxnDelType, ByVal pTxnDelList As List(Of Object), Optional ByVal pClear As Boolean = True,
                               Optional pDoNow As Boolean = True, Optional ByVal pJustDo As Boolean = False,
                               Optional ByRef pOutDelCnt As Integer = 0, Optional ByRef pOutNotDelCnt As Integer = 0, Optional ByRef pOutReason As String = "") As Boolean
        Dim DelOk As Boolean
        Dim i As Integer = 0
        Dim StatCode As Integer = 0
        Dim StatusMsg As String = ""
        Dim StatusSev As String = ""
        Dim Mode As String = ""

        On Error GoTo ErrRtn
        pOutReason = ""
        pOutDelCnt = 0 : pOutNotDelCnt = 0
        ' pJustDo skips clearing and adding, so it sends whatever is already queued in
        ' RequestMsgSetD.
        If pJustDo Then GoTo L1

        ' With pClear False, earlier queued requests stay so this one joins the batch.
        If pClear Then
            RequestMsgSetD.ClearRequests()
            RequestMsgSetD.Attributes.OnError = ENRqOnError.roeContinue
        End If
        ' The DoingQBOE path ignores pTxnID and the request set; the list goes to aQB, which fills
        ' the counts and reason.
        If DoingQBOE Then
            If pTxnDelList Is Nothing Then
                pOutReason = "delete Object list is nothing"
                GoTo L0
            End If
            DelOk = qbCommonQBOV3.aQB.QBAPIDeleteFromListSub(pTxnDelList, "", False, Nothing, pOutDelCnt, pOutNotDelCnt, Nothing, pOutReason)
            GoTo L0
        End If
        ' A blank ID returns False with a reason and queues nothing.
        If pTxnID = "" Then
            pOutReason = "Txn Id is blank"
            GoTo L0
        End If
        Dim TxnDelRq As ITxnDel
        TxnDelRq = RequestMsgSetD.AppendTxnDelRq
        TxnDelRq.TxnID.SetValue(pTxnID)
        TxnDelRq.TxnDelType.SetValue(pTxnDelType)
L1:
        ' With pDoNow False the request stays queued and the call returns True without sending.
        If pDoNow Or pJustDo Then
            DelOk = qbDoRequest("Del Txn", False, RequestMsgSetD, ResponseMsgSetD, True, True, Nothing, False, Nothing, Nothing, Nothing, False, Nothing, "")
            ' A failed send counts as one not-deleted item, even if several requests were queued.
            If Not DelOk Then
                pOutReason = "Request to delete " & pTxnID & " failed " & StatusCode & " " & StatusMessage
                pOutNotDelCnt = pOutNotDelCnt + 1
            Else
                ' Every response first counts as deleted, then each nonzero status moves one from
                ' deleted to not-deleted; three responses with one nonzero status give 2 deleted
                ' and 1 not deleted.
                i = ResponseList.Count()
                pOutDelCnt = pOutDelCnt + i
                pOutReason = ""
                For i = 0 To ResponseList.Count - 1
                    Response = ResponseList.GetAt(i)
                    StatCode = Response.StatusCode
                    StatusMsg = Response.StatusMessage
                    StatusSev = Response.StatusSeverity
                    If StatCode <> 0 Then
                        pOutReason = pOutReason & StatCode & " " & StatusMsg & " " & StatusSev & " "
                        pOutDelCnt = pOutDelCnt - 1 : pOutNotDelCnt = pOutNotDelCnt + 1
                    End If
                Next i
            End If
        Else
            DelOk = True
        End If
' Common exit for the early returns and both send outcomes; the result and reason are logged.
L0:
        fnDebug("Txn Del Sub Exit " & DelOk & " " & pOutReason, 5, False, True, True, False)
        Return DelOk
ErrRtn:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Txn Del Sub Err=" & Ern & " " & Erd
        ' Testing mode breaks here but does not retry, so handling continues below afterwards.
        If MyTesting Then Stop
        If Ern = qbErrFldNotSupported Then Resume Next
        ' pOutReason gets the error text so a caller seeing False can tell why.
        pOutReason = Msg
        Msg = "Unable to complete Txn Del " & vbCrLf & Msg
        ErrorMsgProcessing.DoErrorsNoReturnStd(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ",
                                               MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)

        If retB = MyMsgBoxResult.Cancel Then
            FormMain.lblMsg.Text = "Operation aborted (EEQ38)"
        End If
        Return False
    End Function   '  TxnDelSub
End Module
