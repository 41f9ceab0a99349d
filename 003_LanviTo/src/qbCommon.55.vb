Option Strict Off
Option Explicit On

Partial Module qbCommon
    ' Values passed to the optional query arguments: cYES/cNO for the Boolean switches, OoS_N for
    ' a text filter left empty.
    Public Const cYES As Boolean = True
    Public Const cNO As Boolean = False
    Public Const OoS_N As String = ""
    ''' <summary>retB after a request that found the accounting program not running (the Cancel answer, 2).</summary>
    Public Const qbcON_QB_NOT_RUNNING As Integer = 2

    ''' <summary>Header fields of the current row read by the bill payment builders (qbCommon.44).</summary>
    Public Enum FixedHeaderFields
        fName
        fAmount
        fDateBill
        fDocNumBill
        fToPrint
        fMEMO
        fBankDrawnOn
    End Enum

    ''' <summary>
    ''' Sends the queued request set and reads the answer. Online, qbCommonQBOV3.qbDoRequestV3 posts
    ''' the entity. Desktop, pRequestMsgSet (or RequestMsgSet when Nothing) goes through
    ''' QBSessionManager.DoRequests; the answer lands in pResponseMsgSet (or ResponseMsgSet),
    ''' Response and the Status fields. On success the added record comes back in pOutRetObj with
    ''' its TxnID, ListID and EditSequence. A failed status is reported unless pReportErr is False,
    ''' and pOutReason holds the status text.
    ''' </summary>
    Public Function qbDoRequest(Optional ByVal pID As String = "", Optional ByVal pGetLines As Boolean = False, Optional ByVal pRequestMsgSet As Object = Nothing,
                                Optional ByRef pResponseMsgSet As Object = Nothing, Optional ByVal pClearDoing As Boolean = False, Optional ByVal pReportErr As Boolean = True,
                                Optional ByRef pCollection As Collection = Nothing, Optional ByVal pRetry As Boolean = False, Optional ByRef pOutListID As String = "",
                                Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByVal pClearRequest As Boolean = False,
                                Optional ByRef pOutRetObj As Object = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim MyRequestMsgSet As Object
        Dim MyResponseMsgSet As Object
        Dim Detail As Object
        Dim r As Integer
        Dim Tries As Integer = 0

        pOutListID = "" : pOutTxnID = "" : pOutEditSequence = "" : pOutRetObj = Nothing : pOutReason = ""
        If pClearDoing Then Doing = ""
        fnDebug("QuickBooks Do Request entered " & pID, 5, False, True, True, False)

        If DoingQBOE Then
            qbDoRequest = qbCommonQBOV3.qbDoRequestV3(pID, pGetLines, pRequestMsgSet, pResponseMsgSet, pClearDoing, pReportErr, pCollection, pRetry, False, False,
                                                      pOutListID, pOutTxnID, pOutEditSequence, pClearRequest, "", pOutRetObj, pOutReason)
            If qbDoRequest AndAlso pOutRetObj IsNot Nothing Then
                On Error Resume Next
                pOutTxnID = pOutRetObj.Id
                pOutEditSequence = pOutRetObj.SyncToken
                On Error GoTo 0
            End If
            Return qbDoRequest
        End If

        On Error GoTo ErrorHandler
        If bStop Then
            retB = MsgBoxResult.Cancel
            pOutReason = "User Cancelled"
            GoTo qbDoRequestExit
        End If
        MyRequestMsgSet = If(pRequestMsgSet Is Nothing, RequestMsgSet, pRequestMsgSet)
        If pGetLines Then CollectionClear(If(pCollection Is Nothing, InvoiceLineCollection, pCollection))

WhatRetry:
        Tries += 1
        MyResponseMsgSet = QBSessionManager.DoRequests(MyRequestMsgSet)
        If pRequestMsgSet Is Nothing Then ResponseMsgSet = MyResponseMsgSet
        pResponseMsgSet = MyResponseMsgSet

        If MyResponseMsgSet Is Nothing OrElse MyResponseMsgSet.ResponseList Is Nothing Then
            pOutReason = "QuickBooks Do Request Response List Is Nothing " & pID
            fnDebug(pOutReason, 5, False, True, True, False)
            GoTo qbDoRequestExit
        End If
        ResponseList = MyResponseMsgSet.ResponseList
        For r = 0 To MyResponseMsgSet.ResponseList.Count - 1
            Response = MyResponseMsgSet.ResponseList.GetAt(r)
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            StatusSeverity = Response.StatusSeverity
            Msg = pID & " Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf & "Name=" & TheName & " Rec#=" & InCntWorkingOn
            pOutReason = Msg
            fnDebug("QuickBooks Do Request - After the request " & Msg, 5, False, True, True, False)
            ' A non-zero code with severity Info is a warning, not a failure.
            If StatusCode <> 0 AndAlso StatusSeverity <> "Info" Then
                qbDoRequest = False
                If Not pReportErr Then GoTo qbDoRequestExit
                ' Record-lock errors may be retried once the other user lets go.
                If (StatusCode = 3175 Or StatusCode = 3176 Or StatusCode = 3180) AndAlso Tries < 16 Then
                    Msg = "Looks like the transactions is held by another user or process. Retry?" & vbCrLf & vbCrLf & Msg
                    DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & InCntWorkingOn & vbTab & vbTab & Msg, "Hit Yes to Retry, No to Skip or Cancel to terminate", MsgBoxStyle.YesNoCancel, 99)
                    If retB = MsgBoxResult.Yes Then GoTo WhatRetry
                    GoTo qbDoRequestExit
                End If
                DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7)
                GoTo qbDoRequestExit
            End If
            qbDoRequest = True
            Detail = Response.Detail
            If Detail IsNot Nothing Then
                pOutRetObj = Detail
                ' A transaction has TxnID, a list entry ListID; the one missing is skipped.
                On Error Resume Next
                pOutTxnID = Detail.TxnID.GetValue
                pOutListID = Detail.ListID.GetValue
                pOutEditSequence = Detail.EditSequence.GetValue
                On Error GoTo ErrorHandler
            End If
        Next r

qbDoRequestExit:
        If pClearRequest AndAlso MyRequestMsgSet IsNot Nothing Then MyRequestMsgSet.ClearRequests()
        fnDebug("QuickBooks Do Request Exit " & qbDoRequest & " " & pOutReason & " id=" & pID, 5, False, True, True, False)
        Exit Function
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "QuickBooks Do Request err=" & Ern & " Hex(" & Hex(Ern) & ") " & Erd & " id=" & pID
        pOutReason = Msg
        If MyTesting Then Stop : Resume
        qbDoRequest = False
        If pReportErr Then DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7)
        Resume qbDoRequestExit
    End Function
End Module
