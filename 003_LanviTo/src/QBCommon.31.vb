' Builds QBFC requests for inventory adjustments and journal entries, appending them to a shared
' or caller-supplied message set and sending them through qbDoRequest when asked.
' InventoryAdjustmentSub starts a new adjustment header only when pClear is set and appends one
' item line per call, so a batch is a first call with pClear True followed by calls with pClear
' False and pDoRequest False, then a sending call. JournalEntryAddSubFromIIFI and
' JournalEntryAddSub start a journal entry header, and JournalEntryLineAddSub adds one line
' through the credit or debit line helpers. Module-level state such as InventoryAdjustmentAdd,
' JournalEntryAdd, Doing and Memo carries the open request between these calls.
Imports System.Convert
Imports System.Reflection
Imports Interop.QBFC16
Imports System.IO

Partial Module qbCommon

#Region "new Inventory Adjustment/asset"
    ''' <summary>
    ''' Returns the qbDoRequest result, True when the request is only queued, and False on an early
    ''' exit or a trapped error.
    ''' </summary>
    Function InventoryAdjustmentSub(ByRef pItem As String, Optional ByRef pQtyNew As Object = "",
                                    Optional ByRef pQtyAdj As String = "",
                                    Optional ByRef pRequestMsgSet As IMsgSetRequest = Nothing,
                                    Optional ByRef pResponseMsgSet As IMsgSetResponse = Nothing,
                                    Optional ByRef pClear As Boolean = True,
                                    Optional ByRef pDoRequest As Boolean = True,
                                    Optional ByRef pCust As String = "",
                                    Optional ByRef pClass As String = "",
                                    Optional ByRef pDate As String = "",
                                    Optional ByRef pRefNo As String = "",
                                    Optional ByRef pMemo As String = "",
                                    Optional ByRef pValQtyNew As Object = "",
                                    Optional ByRef pValAmtAdj As Object = "") As Boolean

        Dim AcntFullName As String
        Dim AcntInvAdj As String
        Dim DoRequest As Object = False
        Dim QBMsgSetRequest As IMsgSetRequest
        Dim QBMsgSetResponse As IMsgSetResponse
        fnDebug("Inventory Adjustment Sub entered ", 5, False, True, True, False)
        InventoryAdjustmentSub = False
        On Error GoTo ERH
        ' A QBFileMode of 0 stops the run: it is set to -9999, the file is closed, and the
        ' function returns False.
        If QBFileMode = 0 Then 'not single user mode
            Msg = "Inventory Adjustments require Single User Mode. "
            DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg,
                           "Click YES to continue, NO to terminate",
                           vbYesNo,
                           7, False, False, True, False)

            QBFileMode = -9999
            QBClose()
            Exit Function
        End If
        ' The module-level message sets are the default, and any set the caller passes replaces
        ' them for this call.
        QBMsgSetRequest = RequestMsgSet
        QBMsgSetResponse = ResponseMsgSet
        If Not IsNothing(pRequestMsgSet) Then
            If pRequestMsgSet IsNot Nothing Then QBMsgSetRequest = pRequestMsgSet
        End If

        If Not IsNothing(pResponseMsgSet) Then
            If pResponseMsgSet IsNot Nothing Then QBMsgSetResponse = pResponseMsgSet
        End If
        ' Opens the file in single-user mode, and a failed open returns False.
        If Not QBOpen("", ENOpenMode.omSingleUser, "", "") Then Exit Function

        ' With pClear False, the header from an earlier call is reused, so the first call of a
        ' batch must clear. roeContinue lets the other requests in the set run after one of them
        ' fails.
        If pClear Then
            QBMsgSetRequest.ClearRequests()
            QBMsgSetRequest.Attributes.OnError = ENRqOnError.roeContinue

            InventoryAdjustmentAdd = QBMsgSetRequest.AppendInventoryAdjustmentAddRq()


            ' The account is chosen in this order: field 49 of the row (taken from the header row
            ' fields when that checkbox is set), then the default account combo text passed
            ' through B4DLM, then txtAccntInvAdj.
            AcntInvAdj = FormMain.txtAccntInvAdj.Text

            'the input file may contain an account for this row
            If FormMain.chks(chksAccntsInHdrEn).Checked Then
                GetIfThereEither(AcntFullName, 49, False, Nothing, HdrRowFlds, False, False, "")
            Else
                GetIfThereEither(AcntFullName, 49, False, Nothing, Nothing, False, False, "")
            End If

            If AcntFullName = "" Then
                AcntFullName = B4DLM(FormMain.cboAccnt1Default.Text, "", "", Nothing)
            End If

            If AcntFullName <> "" Then AcntInvAdj = AcntFullName


            InventoryAdjustmentAdd.AccountRef.FullName.SetValue(AcntInvAdj)

            'strs ok on  both sides
            InventoryAdjustmentAdd.TxnDate.SetValue(TheDate)
            QBSetVal(InventoryAdjustmentAdd.RefNumber, pRefNo, False, False, False, "")
            QBSetVal(InventoryAdjustmentAdd.Memo, pMemo, False, False, False, "")
            QBSetVal(InventoryAdjustmentAdd.ClassRef.FullName, pClass, False, False, False, "")
            ' This runs after TheDate is set, so when QBSetVal applies pDate it replaces that
            ' date.
            QBSetVal(InventoryAdjustmentAdd.TxnDate, pDate, False, False, False, "")
        End If

        ' An empty pItem adds no line, so a call can start a header or send the batch without
        ' adding an item.
        If pItem <> "" Then 'if doing sub we have item and not adjacct or memo
            InventoryAdjustmentLineAdd = InventoryAdjustmentAdd.InventoryAdjustmentLineAddList.Append
            InventoryAdjustmentLineAdd.ItemRef.FullName.SetValue(pItem) 'triggers default Desc 
            QBSetVal(InventoryAdjustmentLineAdd.ORTypeAdjustment.QuantityAdjustment.ORQuantityAdjustment.NewQuantity, pQtyNew, False, False, False, "")
            QBSetVal(InventoryAdjustmentLineAdd.ORTypeAdjustment.QuantityAdjustment.ORQuantityAdjustment.QuantityDifference, pQtyAdj, False, False, False, "")
            ' The customer is set on the header, so each line call overwrites the value from the
            ' previous line.
            QBSetVal(InventoryAdjustmentAdd.CustomerRef.FullName, pCust, False, False, False, "")
            ' ValueAdjustment is reached through CObj, so these members are resolved at run time.
            QBSetVal(CObj(InventoryAdjustmentLineAdd.ORTypeAdjustment.ValueAdjustment).NewQuantity, pValQtyNew, False, False, False, "")
            QBSetVal(CObj(InventoryAdjustmentLineAdd.ORTypeAdjustment.ValueAdjustment).NewValue, pValAmtAdj, False, False, False, "")
        End If
        ' With pDoRequest False, the request stays in the set for a later sending call and the
        ' function reports success.
        If pDoRequest Then   'if doing batch vs immediate
            DoRequest = qbDoRequest("Inventory Adj Sub", False, QBMsgSetRequest, QBMsgSetResponse, True, True, Nothing, False, Nothing, Nothing, Nothing, False, Nothing, "")
            ' The caller gets the response that was actually used: its own set if it passed one,
            ' otherwise the module-level ResponseMsgSet.
            If Not IsNothing(pResponseMsgSet) Then
                pResponseMsgSet = QBMsgSetResponse
            Else
                pResponseMsgSet = ResponseMsgSet
            End If
        Else
            DoRequest = True 'fake it
        End If
        InventoryAdjustmentSub = DoRequest
        Exit Function
ERH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Inventory Adjustment Sub err " & Ern & " " & Erd & "rec#=" & InCnt
        ' With MyTesting set, execution breaks into the debugger and then retries the failing
        ' line.
        If MyTesting Then Stop : Resume

        ' After the error is reported, the function returns the False set at entry.
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg,
                           "Click YES to continue, NO to terminate",
                           vbYesNo,
                           7, False, False, True, False)

    End Function

    ''' <summary>
    ''' Uses the separate RequestMsgSetI/ResponseMsgSetI pair. Doing = "L" stops
    ''' JournalEntryLineAddSub from clearing the set and starting its own header.
    ''' </summary>
    Function JournalEntryAddSubFromIIFI(Optional ByRef pName As String = "",
                                  Optional ByRef pDocNum As String = "",
                                  Optional ByRef pAmt As String = "",
                                  Optional ByRef pAccnt As String = "",
                                  Optional ByRef pAccnt2 As String = "",
                                  Optional ByRef pDate As String = "",
                                  Optional ByRef pMemo As String = "",
                                  Optional ByRef pClass As String = "",
                                  Optional ByRef pDoBothAndQB As Boolean = True,
                                  Optional ByRef pDoNow As Boolean = True,
                                  Optional ByRef pOutTxnID As Object = Nothing) As Boolean
        Dim ResID As String
        JournalEntryAddSubFromIIFI = False
        On Error GoTo ERH
        Doing = "L"  'for qbopen
        QBOpen("", ENOpenMode.omDontCare, "", "")
        RequestMsgSetI.ClearRequests()
        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeContinue

        JournalEntryAdd = RequestMsgSetI.AppendJournalEntryAddRq()
        QBSetVal(JournalEntryAdd.TxnDate, pDate, False, False, False, "")
        QBSetVal(JournalEntryAdd.RefNumber, pDocNum, False, False, False, "")
        QBSetVal(JournalEntryAdd.Memo, pMemo, False, False, False, "")

        ' Adds a balanced pair of lines without sending. For example, pAmt "100" posts 100 as a
        ' debit to pAccnt and -100 to pAccnt2, which goes to the credit helper as 100.
        If pDoBothAndQB Then
            If Not JournalEntryLineAddSub(pAccnt, pAmt, pDate, pMemo, pName, pDocNum, pClass) Then Exit Function
            ' An empty or non-numeric pAmt makes CDbl raise, which jumps to ERH.
            If Not JournalEntryLineAddSub(pAccnt2, -CDbl(pAmt), pDate, pMemo, pName, pDocNum, pClass) Then Exit Function
        Else ' If pDoNown We doing it from the Dobothrow
            ' Sends the set as it stands after the clear and header steps, and returns the new
            ' transaction ID through pOutTxnID when the caller supplied one.
            If pDoNow And Not pDoBothAndQB Then  'we are not doing both yet
                If Not qbDoRequest("JEAS", False, RequestMsgSetI, ResponseMsgSetI, True, True, Nothing, False, Nothing, ResID, Nothing, False, Nothing, "") Then
                    ' Status 530 is reported as success, together with whatever ResID holds, so
                    ' that the caller can handle it.
                    If StatusCode = 530 Then 'name list cannot be entered
                        'end of the day design if here on 530 the caller knows it errored and does the right thing
                        JournalEntryAddSubFromIIFI = True
                        If Not IsNothing(pOutTxnID) Then pOutTxnID = ResID
                    End If
                    Exit Function
                End If
                If Not IsNothing(pOutTxnID) Then pOutTxnID = ResID
            End If
        End If

        JournalEntryAddSubFromIIFI = True
        Exit Function
ERH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Jounral Entry Add Sub IIF err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ' qbErrNotInVer resumes at the next statement, so a field the file version does not
        ' support is skipped.
        If Err.Number = qbErrNotInVer Then Resume Next
        ' Closes with the message, and the function returns False.
        Call CloseWmsg(Msg)
    End Function

    ''' <summary>
    ''' Starts a journal entry header in the module-level RequestMsgSet or the caller's set,
    ''' clearing it first unless pClear is False. Only the date and the reference number are set.
    ''' </summary>
    Function JournalEntryAddSub(ByRef pDate, Optional ByRef pMemo = "", Optional ByRef pDocNum = "",
        Optional ByRef pClear = True, Optional ByRef pRequestMsgSet = Nothing) As Boolean

        Dim QBMsgSetRequest As IMsgSetRequest

        Doing = "L" 'for qbopen
        QBOpen("", ENOpenMode.omDontCare, "", "")
        QBMsgSetRequest = RequestMsgSet
        If Not IsNothing(pRequestMsgSet) Then QBMsgSetRequest = pRequestMsgSet
        If pClear Then
            QBMsgSetRequest.ClearRequests()
            QBMsgSetRequest.Attributes.OnError = ENRqOnError.roeContinue

        End If
        ' The handler is installed only here, so the open and clear steps above are not routed to
        ' ERH.
        On Error GoTo ERH

        JournalEntryAdd = QBMsgSetRequest.AppendJournalEntryAddRq()
        QBSetVal(JournalEntryAdd.TxnDate, pDate, False, False, False, "")
        QBSetVal(JournalEntryAdd.RefNumber, pDocNum, False, False, False, "")

        Return True
ERH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "JEAS Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ' After a version error is skipped, execution reaches Return True.
        If Err.Number = qbErrNotInVer Then Resume Next

        Msg = "Unable to process JE row#=& row " & Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg,
                       "Click YES to continue, NO to terminate",
                       vbYesNo,
                       7, False, False, True, False)
    End Function
    ''' <summary>
    ''' Returns True when the line is added, or when a zero amount is skipped, and False when
    ''' starting the header fails.
    ''' </summary>
    Function JournalEntryLineAddSub(ByRef pAccnt As String, ByRef pAmt As Object, ByRef pDate As Object,
     Optional ByRef pMemo As String = "", Optional ByRef pName As String = "", Optional ByRef pDocNum As String = "", Optional ByRef pClass As Object = "", Optional ByRef pDC As Object = "") As Boolean
        On Error GoTo ERH
        Dim DebCred As String
        Dim DebCredIn As String
        Dim DoThisAmt As String


        fnDebug("Journal Entry line Add Sub Entred " & pAccnt & " " & pAmt & " " & pDate, 5, False, True, True, False)

        ' Outside "L" mode, every call clears the set and starts a new header, so each line
        ' becomes its own entry.
        If Doing <> "L" Then 'invoice is special no jeas at both beginning
            If Not JournalEntryAddSub(pDate, "", pDocNum, True, Nothing) Then Exit Function
        End If
        ' This is set early so that the zero-amount exit below returns success.
        JournalEntryLineAddSub = True

        ' Field 68 of the input supplies a debit/credit flag, which is used when pDC is empty.
        GetIfThereEither(DebCredIn, 68, True, Nothing, Nothing, False, False, "")
        Desc = FormMain.GetDesc(0)

        ' Memo is module-level and is replaced only by a non-empty pMemo, so a memo from an
        ' earlier call carries over before Desc is tried.
        If pMemo <> "" Then Memo = pMemo
        If Memo = "" Then Memo = Desc
        ' A zero amount skips the line unless the AllowJE0Amt setting is checked.
        If Val(pAmt) = 0 And Not FormMain.lstOptSettings.GetItemChecked(lstOptSettingsAllowJE0AmtEn) Then Exit Function 'can be negative if Credit card cash back enabled
        DoThisAmt = pAmt
        ' pDC takes precedence over the input flag, and "C" in any case negates the amount. For
        ' example, pAmt "50" with pDC "c" gives DoThisAmt -50, and the credit helper receives 50.
        If pDC <> "" Then
            DebCred = UCase(pDC)
            If DebCred = "C" Then DoThisAmt = -Val(DoThisAmt)
        Else
            If DebCredIn <> "" Then
                DebCred = DebCredIn
                If DebCred = "C" Then DoThisAmt = -Val(DoThisAmt)
            End If
        End If

        ' A negative amount with no "C" also goes to the credit helper, with its sign flipped. For
        ' example, "-50" becomes a credit of 50.
        If Val(pAmt) < 0 Or DebCred = "C" Then  'if amt neg or credit option
            JournalEntryLineAddSub = JournalEntryCreditLineAddSub(pAccnt, -CDbl(DoThisAmt), pDate, Memo, pName, pClass)
        Else
            JournalEntryLineAddSub = JournalEntryDebitLineAddSub(pAccnt, DoThisAmt, pDate, Memo, pName, pClass)
        End If
        Exit Function
ERH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "JEAS Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ' After a version error is skipped, execution continues with the next statement of the
        ' method.
        If Err.Number = qbErrNotInVer Then Resume Next

        Msg = "Unable to process JE Line row#=& row " & Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg,
                       "Click YES to continue, NO to terminate",
                       vbYesNo,
                       7, False, False, True, False)
    End Function
#End Region
End Module
