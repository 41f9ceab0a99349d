' Fetches customer and payment-method lists through QBFC request and response sets, and copies the
' results into shared module arrays and collections or into arrays the caller passes in.
' CustomerQuerySub builds one customer query: by ListID, by name with an optional match criterion,
' or by active status. For unfiltered queries it can page through the results with an SDK
' iterator. Each record goes either into the caller's arrays at a running index or to
' AddCustomerToARFromRet, and when DoingQBOE is set the whole query is handed to
' qbCommonQBOV3.aQBCom instead. PaymentMethodQuerySub sends one request and rebuilds the PayMeth
' arrays and PaymentMethodCollection only when no filter is given. Both call QBOpen first and
' share module state such as Response, ListID, EditSequence, Msg and retB.
Imports Microsoft.VisualBasic.Compatibility
Imports Interop.QBFC16

Partial Module qbCommon


    ''' <summary>
    ''' Returns True once at least one customer record has been processed. pOutRet ends holding the
    ''' last record handled, and pCustNdx returns the next write position. The default pCustNdx of
    ''' -88, or any negative value, starts that position at the shared CustNdx.
    ''' </summary>
    Function CustomerQuerySub(Optional ByRef pOutRet As Object = Nothing, Optional ByRef pName As String = "", _
     Optional ByRef pActive As String = "", _
     Optional ByRef pCol As Collection = Nothing, Optional ByRef pUseCustArrayNotStd As Boolean = False _
    , Optional ByRef pOutAR() As String = Nothing, Optional ByRef pOutAcctNoAR() As String = Nothing, _
     Optional ByRef pOutListIDar() As String = Nothing, _
     Optional ByRef pMatchCriterion As String = "", _
     Optional ByRef pListID As String = "", _
     Optional ByRef pFromModDate As String = "", _
     Optional ByRef pFromModTime As String = "", _
     Optional ByRef pToModDate As String = "", _
     Optional ByRef pToModTime As String = "",
     Optional ByRef pUseIteration As Boolean = True,
     Optional ByRef pIterationMax As Integer = 500,
     Optional ByRef pCustNdx As Integer = -88, _
     Optional ByRef pNewCustArray As Boolean = False, _
     Optional ByVal pClear As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean

        Dim nI As Integer
        On Error GoTo ErrorHandler
        fnDebug("Customer Query Sub " & pName & " " & pCustNdx, 5, False, True, True, False)
        ' pCustNdxSave is the running write index into pOutAR and its sibling arrays, or a copy of
        ' CustNdx on the standard path. It is written back to pCustNdx at JustReturn on every
        ' exit.
        Dim pCustNdxSave As Integer = pCustNdx
        Dim CustCnt As Integer = 0
        Dim CustName As String
        If pCustNdxSave < 0 Then pCustNdxSave = CustNdx

        nI = 0
        ' The caller arrays get one element when none are passed, so that UBound and
        ' pOutListIDar(0) further down always have an array to work on.
        If pOutAR Is Nothing Then
            ReDim pOutAR(nI)
            ReDim pOutAcctNoAR(nI)
            ReDim pOutListIDar(nI)
        End If

        If pCol Is Nothing Then pCol = New Collection

        Dim myForm As frmMain = FormMain
        Dim Ix As Integer = 0
        pOutRet = Nothing
        ' In this mode the query is handed to the other back end, and its customer name arrays are
        ' copied into the shared ones. Control then jumps past QBOpen and the request loop
        ' straight to the exit path.
        If DoingQBOE Then
            CustomerQuerySub = qbCommonQBOV3.aQBCom.CustomerQuerySub(pName, "", pListID, "", "", "", "", "", True, 500, _
                pCol, False, "", False, pOutListIDar(0), "", pOutRet, False, "", "", True, "", _
                Date.MinValue, Date.MinValue, "", False, pOutReason)
            ' As CopyQBOArrays does for the items: the back end's customer lists are the shared ones.
            If CustomerQuerySub Then CustomerFNAR = Compatibility.VB6.CopyArray(BRIRORO.QBAPIV3Cl.CustomerFNAR) : CustomerNameAR = Compatibility.VB6.CopyArray(BRIRORO.QBAPIV3Cl.CustomerNameAR)
            GoTo FunctionBypass
        End If
        '=================
        QBOpen("", ENOpenMode.omDontCare, "", "")

        nI = 0
        ' A forced clear or an unfiltered query empties the caller's collection. With caller
        ' arrays, only an unfiltered query shrinks them back to one element; otherwise
        ' CheckCustomerBounds prepares the shared arrays, using pNewCustArray.
        If pClear OrElse (pName = "" AndAlso pListID = "") Then
            If pCol IsNot Nothing Then Call CollectionClear(pCol)
            If pUseCustArrayNotStd Then
                If pName = "" AndAlso pListID = "" Then
                    ReDim pOutAR(nI)
                    ReDim pOutAcctNoAR(nI)
                    ReDim pOutListIDar(nI)
                End If
            Else
                CheckCustomerBounds(pNewCustArray, 500, 100, -4, "")
                nI = nI
            End If
        End If


        Dim IteratorNext As Boolean = False
        ' Paging is used only for an unfiltered query, when iteration is requested and the
        ' iteration-maximum setting reads as a nonzero number.
        If pUseIteration And Not DoingQBOE And Val(frmSettingsBase.txtIterationMax.Text) <> 0 And
            pName = "" And pListID = "" Then IteratorNext = True
        RequestMsgSetC.ClearRequests()
        ' The first request continues on error; the continuation requests built after each batch
        ' switch to stop-on-error.
        RequestMsgSetC.Attributes.OnError = ENRqOnError.roeContinue

        CustomerQuery = RequestMsgSetC.AppendCustomerQueryRq
        CustomerQuery.OwnerIDList.Add("0")
        ' Filters take precedence in this order: ListID, then name (a NameFilter when a match
        ' criterion is given, otherwise an exact FullName), then active status.
        If Len(pListID) > 0 Then
            CustomerQuery.ORCustomerListQuery.ListIDList.Add(pListID)
        Else
            If Len(pName) > 0 Then
                If Len(pMatchCriterion) > 0 Then
                    CustomerQuery.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue( _
                      pMatchCriterion)
                    CustomerQuery.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.Name.SetValue(pName)
                Else
                    CustomerQuery.ORCustomerListQuery.FullNameList.Add(pName)
                End If
            Else
                ' Text values are turned into numeric codes before QBSetVal: TRUE gives 0, FALSE
                ' gives 2 and ALL gives 1. Any other value is passed on unchanged.
                If UCase(pActive) = "TRUE" Then
                    pActive = 0
                Else : If UCase(pActive) = "FALSE" Then
                        pActive = 2
                    Else : If UCase(pActive) = "ALL" Then pActive = 1
                    End If
                End If
                Call QBSetVal(CustomerQuery.ORCustomerListQuery.CustomerListFilter.ActiveStatus, pActive, False, False, False, "")
            End If
        End If
        Dim IteratorIDString As String
        Dim IterationRemainingCustomerCount As Integer
        ' Ern is cleared first because the error handler resumes at the next line on qbErrNotInVer
        ' and leaves Ern set. A nonzero Ern after setting the iterator therefore turns paging off,
        ' and the query runs as a single request.
        If IteratorNext Then
            Ern = 0
            CustomerQuery.iterator.SetValue(ENiterator.itStart)
            If Ern = 0 Then
                CustomerQuery.iteratorID.SetEmpty()
                If Ern = 0 Then
                    CustomerQuery.ORCustomerListQuery.CustomerListFilter.MaxReturned.SetValue(pIterationMax)
                End If
            Else
                IteratorNext = False
            End If
        End If
        IteratorIDString = ""
        ' Starting the count at 1 makes the loop run at least once. Without paging, the loop
        ' leaves through Exit Do after the first batch.
        IterationRemainingCustomerCount = 1

        Do While IterationRemainingCustomerCount <> 0
            ' DoingQBOE has already branched away by this point, so every pass adds owner ID 0 to
            ' the current request, including the continuation request built at the end of the
            ' previous pass.
            If Not DoingQBOE Then
                CustomerQuery.OwnerIDList.Add("0")
            End If

            ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)
            DoEvents()
            ' DoEvents lets the UI set bStop between requests. Cancelling jumps to JustReturn, so
            ' pCustNdx is still written back.
            If bStop Then
                bStopIgnore = False
                retB = MsgBoxResult.Cancel
                FormMain.lblMsg.Text = "User Cancelled (CQS 007302) " & pOutReason
                GoTo JustReturn
            End If
            Response = ResponseMsgSetC.ResponseList.GetAt(0)
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            StatusSeverity = Response.StatusSeverity
            Msg = "Customer Query Status: Code = " & StatusCode & ", Message = " & _
                  StatusMessage & ", Severity = " & StatusSeverity & vbCrLf
            CustomerRetList = Response.Detail
            ' The loop ends when the remaining count reaches 0. For example, 1,200 customers with
            ' a maximum of 500 leave 700, then 200, then 0, which takes three requests.
            If IteratorNext Then
                IteratorIDString = Response.iteratorID
                IterationRemainingCustomerCount = Response.iteratorRemainingCount
            End If
            ' Status codes other than 0 and 530 end the loop, keeping whatever was gathered so
            ' far.
            If StatusCode <> 0 And StatusCode <> 530 Then Exit Do

            If Not CustomerRetList Is Nothing Then
                nI = CustomerRetList.Count
                If pUseCustArrayNotStd Then
                    If pOutAR Is Nothing Then
                        ReDim pOutAR(nI)
                        ReDim pOutAcctNoAR(nI)
                        ReDim pOutListIDar(nI)
                    End If
                Else
                    If pName = "" AndAlso pListID = "" Then
                    End If
                End If
                ' CheckCustomerBounds is called before the batch is copied, with the batch size
                ' plus 5 and CustNdx plus the batch size.
                CheckCustomerBounds(False, 500, nI + 5, CustNdx + nI, "")
                For Ix = 0 To CustomerRetList.Count - 1
                    If bStop Then
                        bStopIgnore = False
                        retB = MsgBoxResult.Cancel
                        FormMain.lblMsg.Text = "User Cancelled (CQS 007302a) " & pOutReason
                        GoTo JustReturn
                    End If
                    CustomerRet = CType(CustomerRetList.GetAt(Ix), ICustomerRet)
                    If CustomerRetList.Count = 1 Then pOutRet = CustomerRet
                    ' The name reads are guarded so that a missing field does not raise. The value
                    ' used for the duplicate checks below is the last one read, normally FullName.
                    On Error Resume Next
                    CustName = CustomerRet.Name.GetValue
                    If CustomerRet.CompanyName IsNot Nothing Then CustName = CustomerRet.CompanyName.GetValue
                    CustName = CustomerRet.FullName.GetValue
                    On Error GoTo ErrorHandler
                    ListID = CustomerRet.ListID.GetValue
                    EditSequence = CustomerRet.EditSequence.GetValue
                    ' An unfiltered query adds every record. A filtered query skips a record whose
                    ' name already appears in the first CustNdx entries of CustomerFNAR (or of
                    ' pOutAR when caller arrays are used), or in the FullName of a record already
                    ' in pCol.
                    Dim doPrintOut As Boolean = pName = "" AndAlso pListID = ""
                    Dim ARCustNameTest() As String = CustomerFNAR
                    If pUseCustArrayNotStd Then ARCustNameTest = pOutAR
                    Dim IsInAR As Boolean = False
                    Dim IsInCol As Boolean = False
                    If Not doPrintOut Then
                        ' Math.Min keeps the scan inside the array. With CustNdx 0 the range runs
                        ' from 0 to -1, so nothing is scanned and the record counts as new.
                        For nI = 0 To Math.Min(CustNdx - 1, UBound(ARCustNameTest))
                            If CustName = ARCustNameTest(nI) Then
                                IsInAR = True
                                Exit For
                            End If
                        Next
                        For Each CustomerRet2 As ICustomerRet In pCol
                            If CustName = CustomerRet2.FullName.GetValue Then
                                IsInCol = True
                                Exit For
                            End If

                        Next
                    End If
                    If doPrintOut OrElse Not IsInAR Then

                        nI = nI

                        If pUseCustArrayNotStd Then

                            ' Arrays grow to four slots past the write index. For example, UBound
                            ' 0 with write index 1 grows all three arrays to UBound 5.
                            If pCustNdxSave > UBound(pOutAR) Then
                                ReDim Preserve pOutAR(pCustNdxSave + 4)
                                ReDim Preserve pOutListIDar(pCustNdxSave + 4)
                                ReDim Preserve pOutAcctNoAR(pCustNdxSave + 4)
                            End If
                            pOutAR(pCustNdxSave) = Trim(CustomerRet.FullName.GetValue)
                            pOutListIDar(pCustNdxSave) = CustomerRet.ListID.GetValue
                            QBGetVal(CustomerRet.AccountNumber, pOutAcctNoAR(pCustNdxSave), False, False, False)
                            QBGetVal(CustomerRet.AccountNumber, pOutAcctNoAR(pCustNdxSave), False, False, False)
                            pCustNdxSave += 1
                        Else
                            ' On the standard path the shared arrays are filled at CustNdx, and
                            ' the write index is then taken from CustNdx again so that pCustNdx
                            ' reports the shared counter.
                            AddCustomerToARFromRet(CustomerRet, CustNdx, True, Nothing, Nothing)
                            pCustNdxSave = CustNdx

                        End If
                    End If
                    If doPrintOut OrElse Not IsInCol Then
                        pCol.Add(CustomerRet)
                    End If
                    ' Each processed record overwrites pOutRet, so after several records it holds
                    ' the last one, not only the single-record case set above.
                    pOutRet = CustomerRet
                    CustomerQuerySub = True
                Next Ix
                ' The start request is replaced by a continue request that carries the iterator ID
                ' from the last response and the same batch maximum, and the splash label shows
                ' how many customers remain.
                If IteratorNext Then
                    RequestMsgSetC.ClearRequests()
                    RequestMsgSetC.Attributes.OnError = ENRqOnError.roeStop
                    CustomerQuery = RequestMsgSetC.AppendCustomerQueryRq
                    CustomerQuery.iterator.SetValue(ENiterator.itContinue)
                    CustomerQuery.iteratorID.SetValue(IteratorIDString)
                    CustomerQuery.ORCustomerListQuery.CustomerListFilter.MaxReturned.SetValue( _
                    pIterationMax)
                    FormSplash.lblMsg.Text = "Getting Customers to go " & _
                                             VB6.Format(IterationRemainingCustomerCount, "#,###,##0")
                    FormSplash.lblMsg.Refresh()
                Else
                    Exit Do
                End If

            Else
                Exit Do
            End If

            ' CustCnt counts request passes and is reported in the exit log.
            CustCnt += 1
        Loop

        If Not IsNothing(pCustNdxSave) Then
        End If
        If Len(pName) > 0 Then
FunctionBypass:
        Else
            myForm = Nothing
        End If


JustReturn:
        ' Every exit path reaches this point, including cancels and the error handler's Resume
        ' JustReturn.
        pCustNdx = pCustNdxSave
        fnDebug("Customer Query Sub sub exit " & CustomerQuerySub & " " & pOutReason & " pCust ndx=" & pCustNdx & " ndx=" & Ix & " Cust Cnt=" & CustCnt, 5, False, True, True, False)
        Exit Function
ErrorHandler:
        ' qbErrNotInVer resumes at the next statement, so fields the SDK version lacks are
        ' skipped. In MyTesting mode other errors stop in the debugger and retry the failing line.
        ' Otherwise the request and response XML are logged, pOutReason is set and a dialog is
        ' shown, and the function returns with whatever value it already had.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Customer Query Sub Err=" & Ern & " " & Erd
        If MyTesting Then
            If Ern = qbErrNotInVer Then Resume Next
            Stop
            Resume
        Else
            If Ern = qbErrNotInVer Then Resume Next
        End If
        If RequestMsgSetC IsNot Nothing Then
            fnDebug(RequestMsgSetC.ToXMLString, 5, False, True, True, False)
        Else
            fnDebug("RequestMsgSetC is nothing ", 5, False, True, True, False)
        End If
        If ResponseMsgSetC IsNot Nothing Then
            fnDebug(ResponseMsgSetC.ToXMLString, 5, False, True, True, False)
        Else
            fnDebug("ResponseMsgSetC is nothing", 5, False, True, True, False)
        End If

        Msg = "Unable to complete Customer Query " & vbCrLf & Msg
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ",
                            MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
        ' retB is read after the dialog; Cancel only changes the status text before returning.
        If retB = MsgBoxResult.Cancel Then
            FormMain.lblMsg.Text = "Operation aborted (CUQ38)"
        End If
        Resume JustReturn
    End Function

    ''' <summary>
    ''' An unfiltered call resets PayMethAR, PayMethListIDAR and PayMethEditSequenceAR to the
    ''' previous count plus 5, empties PaymentMethodCollection and sets PayMNdx to 0 before
    ''' refilling them. A call with a name or ListID leaves all of these as they were.
    ''' </summary>
    Function PaymentMethodQuerySub(Optional ByRef pName As String = "", Optional ByRef pListID As String = "", Optional ByRef pType As String = "", _
                          Optional ByRef pActive As String = "")
        fnDebug("Paymeth Method Sub Entered ", 5, False, True, True, False)
        QBOpen("", ENOpenMode.omDontCare, "", "")
        If Len(pName) = 0 And Len(pListID) = 0 Then
            ReDim PayMethAR(PayMNdx + 5)
            ReDim PayMethListIDAR(PayMNdx + 5)
            ReDim PayMethEditSequenceAR(PayMNdx + 5)
            Call CollectionClear(PaymentMethodCollection)
            PayMNdx = 0
        End If
        Dim ItemNm As String
        Dim PayMethType As Object
        Dim StatusSeverity As Short
        Dim i, j As Short


        ' if we get here, there is an open connection to QB
        RequestMsgSetQ.ClearRequests()
        ' The request stops on error. Unlike CustomerQuerySub, pActive is passed to QBSetVal as
        ' given, with no TRUE/FALSE/ALL mapping.
        RequestMsgSetQ.Attributes.OnError = ENRqOnError.roeStop


        PaymentMethodQuery = RequestMsgSetQ.AppendPaymentMethodQueryRq
        If Len(pListID) > 0 Then
            PaymentMethodQuery.ORListQuery.ListIDList.Add(pListID)
        Else
            If Len(pName) > 0 Then
                QBAddVal(PaymentMethodQuery.ORListQuery.FullNameList, pName, False)
            Else
                QBSetVal(PaymentMethodQuery.ORListQuery.ListFilter.ActiveStatus, pActive, False, False, False, "")
            End If
        End If

        ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)
        Response = ResponseMsgSetQ.ResponseList.GetAt(0)
        Msg = "Status: Code = " & Response.StatusCode & _
              ", Message = " & Response.StatusMessage & ", Severity = " & _
              Response.StatusSeverity & vbCrLf
        ' Only the first response's status is checked here. A failure logs both XML documents and
        ' asks the user, and answering No ends the program through CloseEnd.
        If Response.StatusCode <> 0 Then
            fnDebug(Msg, 5, False, True, True, False)
            Dim xx As String = "ResponseXML " & ResponseMsgSetQ.ToXMLString
            fnDebug(xx, 5, False, True, True, False)
            xx = "RequestXML " & RequestMsgSetQ.ToXMLString
            fnDebug(xx, 5, False, True, True, False)
            xx = Msg & vbCrLf & "Click YES to continue, NO to terminate"

            DoErrorsNoReturn(xx, "ERROR" & vbTab & pName & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)

            If retB = MsgBoxResult.No Then CloseEnd()

        Else
        End If

        Dim PaymentMethodRetList As IResponseList = ResponseMsgSetQ.ResponseList
        ' Responses that failed, carry no detail or are not payment-method query results are
        ' skipped.
        For i = 0 To PaymentMethodRetList.Count - 1
            Response = PaymentMethodRetList.GetAt(i)
            If Response.StatusCode <> 0 Then
                Continue For
            End If
            If Response.Detail Is Nothing Then
                Continue For
            End If

            StatusSeverity = Response.Type.GetValue
            If StatusSeverity <> ENResponseType.rtPaymentMethodQueryRs Then
                Continue For
            End If

            Dim PaymentMethodRetList2 As IPaymentMethodRetList = Response.Detail
            For j = 0 To PaymentMethodRetList2.Count - 1
                PaymentMethodRet = PaymentMethodRetList2.GetAt(j)
                ListID = PaymentMethodRet.ListID.GetValue
                EditSequence = PaymentMethodRet.EditSequence.GetValue
                QBGetVal(PaymentMethodRet.Type, PayMethType, False, False, False)
                ItemNm = PaymentMethodRet.Name.GetValue
                ' For filtered queries the shared ListID, EditSequence, ItemNm and PayMethType are
                ' still set from each record, so after the loop they hold the last match.
                If Len(pName) > 0 Or Len(pListID) > 0 Then Continue For
                PaymentMethodCollection.Add(PaymentMethodRet)
                ' The guard keeps room for the write at PayMNdx; for example, PayMNdx 7 with
                ' UBound 7 grows PayMethAR to UBound 12. The ListID and EditSequence arrays are
                ' resized to PayMNdx plus 5 on every record.
                If PayMNdx >= UBound(PayMethAR) Then ReDim Preserve PayMethAR(PayMNdx + 5)
                ReDim Preserve PayMethListIDAR(PayMNdx + 5)
                ReDim Preserve PayMethEditSequenceAR(PayMNdx + 5)
                PayMethAR(PayMNdx) = ItemNm
                PayMethListIDAR(PayMNdx) = ListID
                PayMethEditSequenceAR(PayMNdx) = EditSequence
                ' After the loop PayMNdx equals the number of payment methods stored, and it is
                ' the starting size for the next unfiltered reset.
                PayMNdx = PayMNdx + 1
            Next j
        Next i

    End Function
End Module
