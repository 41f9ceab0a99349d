' Fetches subtotal items, active sales tax items and active sales tax groups from QuickBooks
' through the QBFC16 request and response API, adding each returned record to a caller's
' collection. Each function clears its outputs, opens the QuickBooks session, builds one query on
' a shared request message set and sends it through QBSessionManager. It then copies the first
' response's status and detail into module-level variables such as Response, StatusCode,
' StatusMessage and Msg, which the next call overwrites. The subtotal query uses the
' RequestMsgSetD and ResponseMsgSetD pair, while both sales tax queries share RequestMsgSet and
' ResponseMsgSet and return nothing unless QBCountry is "US". Runtime errors jump to a local
' handler that resumes past qbErrNotInVer, can break into the debugger under MyTesting, and
' otherwise shows a yes/no prompt through ErrorMsgProcessing.DoErrorsNoReturn.
Partial Module qbCommon
#Region "Variables"

    'Structures

    'Object
    'Query
#End Region ' Variables

#Region "Constants"
    ' ***** Errors *****

#Region "Resolvable Errors"
#End Region ' Resolvable Errors

#Region "Problem Errors"
#End Region ' Problem Errors

#Region "Trouble Errors"
#End Region '  Trouble Errors
#End Region ' Constants

#Region "Collections"
#End Region ' Collections

#Region "Objects"
#End Region ' Objects

#Region "Common"
#Region "ItemSubtotal"

    '********************************************************************************************
    '
    '       Procedure:              ItemSubTotalQuerySub
    '       Description:            This procedure will query QB for the ItemSubTotal items
    '       Parameters:             pName - Name to search for
    '       Calls:                  fnDebug
    '
    '********************************************************************************************
    Public Function ItemSubTotalQuerySub(Optional ByRef pName As String = "",
                                          Optional ByRef pActive As qbCommonQBOV3.ENActiveStatus = qbCommonQBOV3.ENActiveStatus.asAll,
                                          Optional ByRef pFromModDate As String = "",
                                          Optional ByRef pToModDate As String = "",
                                          Optional ByRef pFromCreatedDate As String = "",
                                          Optional ByRef pToCreatedDate As String = "",
                                          Optional ByRef pItemType As String = "",
                                          Optional ByRef pListIDAR As String() = Nothing,
                                          Optional ByRef pListID As String = "",
                                          Optional ByRef pReportErr As Boolean = False,
                                          Optional ByRef pUseIteration As Boolean = True,
                                          Optional ByRef pIterationMax As Int16 = 100,
                                          Optional ByRef pCol As Collection = Nothing,
                                          Optional ByRef pAR As String() = Nothing,
                                           Optional ByRef pOutObjRet As Object = Nothing) As Boolean
        ' Used as the prefix of every error message built in the L_3 handler.
        Const cProcName As String = "Item Query Sub Sub Total"

        Dim IteratorIDZ As String
        Dim RetNbr As Integer
        Dim UseIteration As Boolean
        Dim ListIDCnt As Integer
        Dim iCntr As Object
        Dim UseListIDAR As Boolean
        Dim MainForm As frmMain = aLanviToM.FormMain

        ' From here on, any runtime error jumps to L_3, where qbErrNotInVer resumes at the next
        ' statement, so a field the installed QuickBooks version lacks is skipped rather than
        ' ending the query.
        On Error GoTo L_3
        Dim ItemSubtotalQueryRq As Interop.QBFC16.IItemSubtotalQuery
        Dim ItemSubtotalRetList As Interop.QBFC16.IItemSubtotalRetList

        ' Outputs are emptied before anything can fail, so an early exit never leaves records from
        ' an earlier call in pCol or pAR.
        If Not IsNothing(pCol) Then CollectionClear(pCol)
        If Not IsNothing(pAR) Then ReDim pAR(0)
        ' pOutObjRet works as a request flag: passing any non-Nothing object asks for a record
        ' back, and it is reset to Nothing until one arrives.
        Dim WantObjRet As Boolean = Not IsNothing(pOutObjRet)
        If WantObjRet Then pOutObjRet = Nothing
        UseIteration = False

        ' The result stays False until a response carries a detail list, so leaving because the
        ' session did not open, or on an empty status, reports failure.
        ItemSubTotalQuerySub = False
        UseListIDAR = False
        fnDebug("Item Sub Total QuerySub entered " & pName)
        ' Go online with QB if not already online
        If QBOpen() = False Then Exit Function

        ' Clear out the Request Message
        RequestMsgSetD.ClearRequests()
        RequestMsgSetD.Attributes.OnError = Interop.QBFC16.ENRqOnError.roeContinue

        ItemSubtotalQueryRq = RequestMsgSetD.AppendItemSubtotalQueryRq()
        ' If query is for a single item, add a name filter for it

        If Len(pName) > 0 Then
            ItemSubtotalQueryRq.ORListQuery.FullNameList.Add(pName)
        Else
            ' No name specified, Query QB for all items that match our active filter
            If Len(pListID) = 0 And Not DoingQBOE Then
                ' The active-status filter is applied only when neither a name nor a single ListID
                ' is given, and never for QBOE.
                QBSetVal(ItemSubtotalQueryRq.ORListQuery.ListFilter.ActiveStatus, pActive)
            End If
        End If

        If Not IsNothing(pListIDAR) Then ' handle multiple
            UseListIDAR = True

            ' Every element from index 0 through UBound is added, so an array made with ReDim x(0)
            ' still adds one ID.
            ListIDCnt = UBound(pListIDAR)
            For RetNbr = 0 To ListIDCnt
                ItemSubtotalQueryRq.ORListQuery.ListIDList.Add(pListIDAR(RetNbr))
            Next RetNbr
        Else
            QBAddVal(ItemSubtotalQueryRq.ORListQuery.ListIDList, pListID)
        End If
        If Len(pFromModDate) > 0 Then ItemSubtotalQueryRq.ORListQuery.ListFilter.FromModifiedDate.SetValue(pFromModDate, True)
        If Len(pToModDate) > 0 Then ItemSubtotalQueryRq.ORListQuery.ListFilter.ToModifiedDate.SetValue(pToModDate, True)

        ' Make the request and get the response
        IteratorIDZ = ""

        ' UseIteration is set to False at entry, so the Else branch's Exit Do ends this loop after
        ' the first response is processed.
        Do While True
            ' Owner ID "0" is requested on desktop QuickBooks only; QBOE requests carry no owner
            ' list.
            If Not DoingQBOE Then ItemSubtotalQueryRq.OwnerIDList.Add("0")

            ResponseMsgSetD = Nothing
            ' ResponseMsgSetD is cleared first, so if DoRequests raises an error the L_3 handler
            ' sees Nothing rather than an earlier response.
            ResponseMsgSetD = QBSessionManager.DoRequests(RequestMsgSetD)


            ' Test Response, may be empty or may have data = Ret record
            Response = ResponseMsgSetD.ResponseList.GetAt(0)

            ' These module-level copies feed the status message here and the error text built at
            ' L_2.
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            StatusSeverity = Response.StatusSeverity
            Msg = Response.Type.GetAsString & " Status: " & "Code = " & StatusCode & ", " & "Message = " & StatusMessage & ", " & "Severity = " & StatusSeverity & vbCrLf

            ItemSubtotalRetList = Response.Detail
            ResponseType = Response.Type.GetValue
            ' Came back empty
            If StatusCode = 1 Or StatusCode = 500 Then Exit Function

            ' Statuses 1 and 500 are treated as an empty result just above. For QBOE, any other
            ' positive status except 530 is a failure: 1030 leaves quietly, the rest go to L_2. On
            ' desktop, nonzero statuses fall through, and only a missing detail list counts as
            ' failure.
            If StatusCode <> 530 And DoingQBOE And StatusCode > 0 Then
                If DoingQBOE And StatusCode = 1030 Then Exit Function
                GoTo L_2
            End If

            If ItemSubtotalRetList Is Nothing Then GoTo L_2
            ItemSubTotalQuerySub = True  ' Got at least one
            RetNbr = ItemSubtotalRetList.Count


            ' complete the job by building col and pAR
            If Not IsNothing(pAR) Then ReDim pAR(RetNbr)

            ' pAR was resized to Count, giving Count+1 slots. For example, 3 records fill indices
            ' 0 to 2 with names and leave index 3 empty. Records go into pCol in response order,
            ' and pOutObjRet is overwritten on each pass, so it ends holding the last record.
            For iCntr = 0 To ItemSubtotalRetList.Count - 1
                ItemSubTotalRet = ItemSubtotalRetList.GetAt(iCntr)

                If Not IsNothing(pCol) Then pCol.Add(ItemSubTotalRet)
                If Not IsNothing(pAR) Then pAR(iCntr) = ItemSubTotalRet.Name.GetValue
                If WantObjRet Then pOutObjRet = ItemSubTotalRet
                Msg = ""
                Item = ""
            Next iCntr

            ' ************* handle iteration
            If UseIteration Then
                ' The continuation request switches to roeStop and asks for the next batch by
                ' iterator ID, with at most pIterationMax records.
                RequestMsgSetD.ClearRequests()
                RequestMsgSetD.Attributes.OnError = Interop.QBFC16.ENRqOnError.roeStop

                ItemSubtotalQueryRq = RequestMsgSetD.AppendItemSubtotalQueryRq()

                ItemSubtotalQueryRq.iterator.SetValue(Interop.QBFC16.ENiterator.itContinue)
                ItemSubtotalQueryRq.iteratorID.SetValue(IteratorIDZ)
                ItemSubtotalQueryRq.ORListQuery.ListFilter.MaxReturned.SetValue(pIterationMax)
            Else
                Exit Do
            End If
        Loop

        fnDebug("Item Sub Total Query Sub Exit")
        Exit Function

L_2:
        ' Under MyTesting this halts for the debugger. The request and response XML are always
        ' logged, but the user sees a critical box only when a specific name was queried and
        ' pReportErr is True.
        If MyTesting Then Stop
        fnDebug(RequestMsgSetD.ToXMLString)
        fnDebug(ResponseMsgSetD.ToXMLString)

        If Len(pName) > 0 And pReportErr Then
            Msg = "Item " & pName & " could not be retried from QuickBooks" & vbCrLf &
            "Error = " & StatusCode & " " & StatusMessage
            fnDebug(Msg) ' debug msg
            retB = MyMsgBox(Msg, MsgBoxStyle.Critical, "LanviTo")
        End If
        ItemSubTotalQuerySub = False
        Exit Function

L_3:
        ' Under MyTesting, errors other than communication errors break into the debugger, and
        ' Resume retries the failing statement. qbErrNotInVer skips the statement in both modes.
        Ern = Err.Number
        Erd = Err.Description
        Msg = cProcName & " Err  " & Ern & " hex(" & Hex(Ern) & ") " & Erd
        If MyTesting And Not Ern = qbErrCommErr Then
            If Ern = qbErrNotInVer Then Resume Next
            Stop
            Resume
        End If

        If Ern = qbErrNotInVer Then Resume Next
        If Ern = qbErrCommErr Then
            fnDebug("Item Query Problem Comm with QB " & vbCrLf & Msg)
            fnDebug(RequestMsgSetD.ToXMLString) 'debug
            ' The response is logged only when one exists, since DoRequests may have failed before
            ' assigning ResponseMsgSetD.
            If ResponseMsgSetD Is Nothing Then
                fnDebug("ResponseMsgSetD is nothing")
            Else
                fnDebug(ResponseMsgSetD.ToXMLString)
            End If
        End If

        fnDebug(Msg) ' debug msg

        ' The user chooses to continue or terminate. The function then returns whatever result was
        ' set before the error, which is False if no records had arrived.
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "INFO" & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, , , True)

        MainForm = Nothing
        Exit Function

    End Function
#End Region ' ItemSubtotal

#Region "Item"
#Region "ItemSalesTax"
    '********************************************************************************************
    '
    '       Procedure:              ItemSalesTaxQuerySub
    '       Description:            This procedure will query for all active sales tax Items
    '
    '********************************************************************************************
    Public Function ItemSalesTaxQuerySub(ByRef pCol As Object) As Boolean

        Dim i As Object

        On Error GoTo L_3
        ' Don't do for anything but US - no tax classes
        ' initialize to no tax invoices
        Dim NewCnt As Integer = 0
        ' The module-level SalesTaxItemsAR, ItemsTaxNamesAllAR and SalesTaxNdx are reset before
        ' the country check, so a non-US company ends with them cleared, pCol empty and a False
        ' result.
        ReDim SalesTaxItemsAR(NewCnt)
        Dim ItemCount As Object
        Dim ItemsTax(NewCnt) As Object
        ReDim ItemsTaxNamesAllAR(NewCnt)
        SalesTaxNdx = 0


        If Not IsNothing(pCol) Then CollectionClear(pCol)


        If QBCountry = "US" Then
        Else
            Exit Function
        End If

        QBOpen()
        ' RequestMsgSet is shared with ItemSalesTaxGroupQuerySub, so ClearRequests drops any query
        ' an earlier call left in it.
        RequestMsgSet.ClearRequests()
        RequestMsgSet.Attributes.OnError = Interop.QBFC16.ENRqOnError.roeStop

        ItemSalesTaxQuery = RequestMsgSet.AppendItemSalesTaxQueryRq()
        ' Only active sales tax items are requested.
        ItemSalesTaxQuery.ORListQueryWithOwnerIDAndClass.ListWithClassFilter.ActiveStatus.SetValue(Interop.QBFC16.ENActiveStatus.asActiveOnly)
        ' make the request and get the response
        ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)


        'test response may be empty or may have data = ret record
        Response = ResponseMsgSet.ResponseList.GetAt(0)

        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity
        Msg = "Status: " & "Code = " & StatusCode & ", " & "Message = " & StatusMessage & ", " & "Severity = " & StatusSeverity & vbCrLf

        ItemSalesTaxRetList = Response.Detail
        ResponseType = Response.Type.GetValue
        ' Apart from QBOE status 1030, the status code is not tested. The outcome depends only on
        ' whether the response has a detail list.
        If DoingQBOE And StatusCode = 1030 Then Exit Function

        If ItemSalesTaxRetList Is Nothing Then
            Exit Function
        End If
        ' The arrays are resized to Count, giving Count+1 empty slots; for example, 4 items give
        ' indices 0 to 4. This function does not fill them.
        ItemCount = ItemSalesTaxRetList.Count
        NewCnt = ItemCount
        ReDim SalesTaxItemsAR(NewCnt)
        ReDim ItemsTax(NewCnt)
        ReDim ItemsTaxNamesAllAR(NewCnt)
        SalesTaxNdx = 0

        If Not ItemSalesTaxRetList Is Nothing Then
            For i = 0 To ItemSalesTaxRetList.Count - 1
                ItemSalesTaxRet = ItemSalesTaxRetList.GetAt(i)

                ' save the sales tax item - caller uses it to keep sales tax info
                If Not IsNothing(pCol) Then pCol.Add(ItemSalesTaxRet)

            Next i
            ' Reached whenever a detail list exists, so True is returned even if it holds zero
            ' records.
            ItemSalesTaxQuerySub = True
            Exit Function
        End If  ' Nothing
        Exit Function

L_3:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Sales Tax err=" & Ern & " " & Erd
        ' qbErrNotInVer resumes at the next statement. Under MyTesting, Stop breaks into the
        ' debugger and Resume retries the failing statement.
        If Err.Number = qbErrNotInVer Then Resume Next
        If MyTesting Then Stop : Resume
        Msg = "Error occurred " & vbCrLf & Msg

        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True)

    End Function

    ''' <summary>
    ''' Returns True when the query succeeds or ends with only a warning, even if no groups come
    ''' back. Returns False for non-US companies, statuses 1 and 500, QBOE status 1030, other
    ''' errors, or when the error prompt is shown.
    ''' </summary>
    Public Function ItemSalesTaxGroupQuerySub(ByRef pCol As Object) As Boolean
        ' This Item Query Retrieves a List of Item sales tax groups
        ' and saves them into a collection
        Dim SalesTaxNames() As Object
        Dim SalesTaxCodes() As Object
        Dim i As Short
        Dim RetNdx As Object
        Dim QBItemGroupQuery As Interop.QBFC16.IItemSalesTaxGroupQuery

        On Error GoTo L_0
        fnDebug("Item Sales Tax Group Query Sub Entered ")
        ReDim SalesTaxNames(4)
        ReDim SalesTaxCodes(4)
        '
        If Not IsNothing(pCol) Then CollectionClear(pCol)

        If QBCountry = "US" Then
        Else
            Exit Function
        End If

        ' Go online with QB if not already online
        QBOpen()

        RequestMsgSet.ClearRequests()
        RequestMsgSet.Attributes.OnError = Interop.QBFC16.ENRqOnError.roeStop
        ' Query QB for Active ItemSales Tax Groups only

        QBItemGroupQuery = RequestMsgSet.AppendItemSalesTaxGroupQueryRq
        ' Only active sales tax groups are requested.
        QBItemGroupQuery.ORListQuery.ListFilter.ActiveStatus.SetValue(Interop.QBFC16.ENActiveStatus.asActiveOnly)
        ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)


        ' Test Response, may be empty Or may have data = Ret record
        Response = ResponseMsgSet.ResponseList.GetAt(0)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity
        Msg = "Item Sales Tax Group Query Status: " & "Code = " & StatusCode & ", " & "Message = " & StatusMessage & ", " & "Severity = " & StatusSeverity & vbCrLf

        ItemSalesTaxGroupRetList = Response.Detail
        ResponseType = Response.Type.GetValue
        ' See if an error occurred, if so, ask the user if the sync should continue
        If StatusCode > 0 Then
            ' And binds tighter than Or, so this reads as 1, or 500, or (QBOE and 1030). For
            ' example, status 1030 on desktop does not exit here; it goes on to the severity
            ' check.
            If StatusCode = 1 Or StatusCode = 500 Or DoingQBOE And StatusCode = 1030 Then Exit Function
            ' Is this the warning we always see, if so, ignore
            If LCase(Left(StatusSeverity, 4)) <> "warn" Then
                fnDebug("Item Sales Tax Group Query Sub Error " & vbCrLf & RequestMsgSet.ToXMLString) ' debug
                fnDebug("Item Sales Tax Group Query Sub Error " & vbCrLf & ResponseMsgSet.ToXMLString) ' debug
                ' Both XML messages are logged first, then the user decides whether to continue,
                ' and the function exits with False.
                ErrorMsgProcessing.DoErrorsNoReturn(Msg, "INFO" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, , , True)
                Exit Function
            End If
        End If
        ' Response is Real
        If Not ItemSalesTaxGroupRetList Is Nothing Then
            i = ItemSalesTaxGroupRetList.Count

            For RetNdx = 0 To ItemSalesTaxGroupRetList.Count - 1
                ItemSalesTaxGroupRet = ItemSalesTaxGroupRetList.GetAt(RetNdx)

                If Not IsNothing(pCol) Then pCol.Add(ItemSalesTaxGroupRet)
            Next RetNdx
        End If
        ItemSalesTaxGroupQuerySub = True
        Exit Function

L_0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Sales Tax Group err=" & Ern & " " & Erd
        ' The handler matches ItemSalesTaxQuerySub: qbErrNotInVer resumes past the statement, and
        ' MyTesting breaks into the debugger and retries. Any other error shows a critical yes/no
        ' prompt and returns False.
        If Err.Number = qbErrNotInVer Then Resume Next
        If MyTesting Then Stop : Resume
        Msg = "Error occurred " & vbCrLf & Msg

        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True)

    End Function
#End Region ' ItemSalesTax
#End Region ' Item
#End Region ' Common
End Module
