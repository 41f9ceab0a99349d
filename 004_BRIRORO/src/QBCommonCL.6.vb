' Sends one request to a QuickBooks session and interprets the responses. The public fields of
' this partial class carry the last invoice, sales order and transaction identifiers between
' calls. qbDoRequest chooses what to send: the shared RequestMsgSetTempXML, a caller XML string,
' or a message-set object. It passes that to QBSessionManager and then checks each response's
' status to decide on success, retry or failure. Outcomes are reported through the shared RetB,
' Msg and the ByRef pOutReason, and the user's Yes/No/Cancel answer decides whether the same
' request is sent again or abandoned.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Security.Cryptography
Imports System.Web
Imports System.Xml
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.GlobalTaxService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security

Partial Public Class QBCommonCL

    ''' <summary>
    ''' QBOpenTimer holds a Timer reading in seconds and QBOpenTime a date; both are read to measure
    ''' how long the QuickBooks Online session has been open, and a zero timer or DateNull skips
    ''' that check.
    ''' </summary>
    Public QBOpenTimer As Double, QBOpenTime As Date

    ''' <summary>
    ''' Emptied by qbDoRequest when pGetLines is set and the caller passes no collection of its own.
    ''' </summary>
    Public InvoiceLineCollection As Collection
    ''' <summary>
    ''' After each successful response, the Id, CustomerRef value and SyncToken of InvoiceRet and
    ''' then SalesOrderRet are copied into TxnId, ListID and EditSequence, so the sales order's
    ''' values win when both are set.
    ''' </summary>
    Public SalesOrderRet As Intuit.Ipp.Data.SalesOrder
    Public TxnId As String
    Public EditSequence As String
    Public ListID As String

    Public ResponseList As List(Of Object)
    ''' <summary>
    ''' Late-bound, so the calls to DoRequests and DoRequestsFromXMLString are resolved at run time;
    ''' if it is Nothing, the call raises an error that lands in ErrorHandler.
    ''' </summary>
    Public QBSessionManager
    Public InvoiceRet As Intuit.Ipp.Data.Invoice

    ''' <summary>
    ''' The result starts as False and becomes True only when a response has a zero, informational
    ''' or QuickBooks Online 530 status. An error status, a cancel, the retry limit or a null
    ''' response leaves it False. When pReportErr is False, an error status exits at once without
    ''' any prompt, and the status text is left in pOutReason.
    ''' </summary>
    Public Function qbDoRequest(Optional pID As String = "", Optional pGetLines As Boolean = False, Optional pRequestMsgSet As Object = Nothing, Optional pResponseMsgSet As Object = Nothing, Optional pClearDoing As Boolean = False, Optional ByRef pReportErr As Boolean = True, Optional ByRef pCollection As Collection = Nothing, Optional pRetry As Boolean = False, Optional ByRef pIgnoreNotInList As Boolean = False, Optional pReportStandErr As Boolean = False, Optional pXML As String = "", Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByVal formSpecialchkRepSpecCharsB4DoChecked As Boolean = False, Optional formSpecialchkRepSpecCharsChecked As Boolean = False, Optional frmSpecialchkRepAllSpecCharsChecked As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim ArrayXML As String
        Dim i As Short
        Dim ErrMsg As String
        Dim AnyObj
        Dim RetStr As String
        Dim TempXML As String
        Dim outDoing As String
        Dim AnyObj2
        Dim Res As Object
        Dim MyRequestMsgSet As Object

        On Error GoTo ErrorHandler

        pOutTxnID = ""
        pOutEditSequence = ""
        TempXML = RequestMsgSetTempXML ' get global var to a local var since is likely not a call error
        pOutReason = ""

        ' RetB is reset so that an answer left over from an earlier prompt is not read as this
        ' call's Yes/No/Cancel.
        RetB = 1
        Msg = ""
        outDoing = ""

        If pXML <> "" Then
            outDoing = outDoing & vbCrLf & "p XML=" & pXML
        End If
        If TempXML <> "" Then
            outDoing = outDoing & vbCrLf & "My XML=" & TempXML
        End If

        fnDebug("QuickBooks Do Request entered " & pID & outDoing & " OrderId=" & OrderIdStr, 5, False, True, True, False, False)
        outDoing = ""

        If pClearDoing Then
            Doing = ""
        End If

        ' The stop flag is checked before QuickBooks is contacted; RetB = vbCancel lets the caller
        ' tell a cancel apart from a failure.
        If bStop = True Then
            bStopIgnore = False
            RetB = vbCancel
            formMainlblMsgText = "User Cancelled (QDR003038)"
            GoTo qbDoRequestExit
        End If
        If DoingQBOE = True Then
            If QBOpenTimer > 0 Then
                If QBOpenTime <> DateNull Then
                    On Error Resume Next
                    ' D3 is the seconds elapsed since QBOpenTimer, and D is QBOpenTime minus Now
                    ' in minutes; for a session opened 90 minutes ago D is -90.
                    D3 = Timer - QBOpenTimer
                    D = DateDiff(DateInterval.Minute, Now, QBOpenTime)
                    On Error GoTo ErrorHandler
                    D2 = 0

                    If D2 > 0 Then
                        If D2 > 0 Then
                            ' D2 is a limit in hours. With D2 = 1 and D3 = 4000, the 3600-second
                            ' limit is passed and the session is closed and reopened; the D3 > 0
                            ' guard ignores the negative difference seen after Timer restarts at
                            ' midnight.
                            If D > D2 Or (D3 > (D2 * 3600) And D3 > 0) Then
                                fnDebug("QuickBooks Do Request - QuickBooks Online max time - reconnecting ", 5, False, True, True, False, False)
                                QBClose(False, "") ' Close the session and QuickBooks
                                QBOpen("", True, False, "", True, True, "XML", "")
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Uses the shared RequestMsgSet unless the caller supplies its own request object.
        MyRequestMsgSet = RequestMsgSet
        If IsNothing(pRequestMsgSet) = False Then
            MyRequestMsgSet = pRequestMsgSet
        End If
        AnyObj2 = Nothing
        ErrMsg = vbCrLf & "above error from " & AccntAp & " Fix first then then hit Yes to Retry, No to Skip, Cancel to stop the import"

        ' The line collection is emptied before the request so that lines from an earlier call do
        ' not mix with new ones.
        If pGetLines = True Then
            If IsNothing(pCollection) = False Then
                CollectionClear(pCollection)    ' empty
            Else
                CollectionClear(InvoiceLineCollection)
            End If
        End If

        Dim qOK As Boolean
        Dim r As Integer
        qOK = True
' Retry target. i is not reset here, so the attempt counter grows across retries and the 17th
' attempt stops with an error.
WhatRetry:
        i = i + 1
        If bStop = True Then
            bStopIgnore = False
            RetB = vbCancel
            GoTo qbDoRequestExit
        End If

        If i > 16 Then
            Msg = "QuickBooks Do Request - Max Number of retries per request reached"
            pOutReason = Msg
            DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
            GoTo qbDoRequestExit
        End If
        ' The shared RequestMsgSetTempXML takes precedence; pXML is used only when it is empty.
        If TempXML = "" Then
            TempXML = pXML
        End If

        ' With the special-character options checked, the XML is sent here and the general send
        ' below is skipped.
        If formSpecialchkRepSpecCharsB4DoChecked Then
            If (formSpecialchkRepSpecCharsChecked Or frmSpecialchkRepAllSpecCharsChecked) Then
                If qOK And TempXML <> "" Then
                    ArrayXML = TempXML
                    fnDebug("QuickBooks Do Request - Doing the Request XML string " & ArrayXML, 5, False, True, True, False, False)

                    pResponseMsgSet = QBSessionManager.DoRequestsFromXMLString(ArrayXML)

                    GoTo GotResponseMsgSet
                End If
            End If
        End If
        If TempXML <> "" Then
            fnDebug("QuickBooks Do Request Using my XML" & TempXML, 5, False, True, True, False, False)
            pResponseMsgSet = QBSessionManager.DoRequestsFromXMLString(TempXML)
        Else
            fnDebug("QuickBooks Do Request - Doing the Request FC ", 5, False, True, True, False, False)
            pResponseMsgSet = QBSessionManager.DoRequests(MyRequestMsgSet)

        End If

GotResponseMsgSet:
        ' The shared ResponseMsgSet is updated only when the caller did not pass its own request
        ' set.
        If IsNothing(pRequestMsgSet) = False Then
        Else
            ResponseMsgSet = pResponseMsgSet
        End If

        fnDebug("QuickBooks Do Request - return ", 5, False, True, True, False, False)
        Msg = ""

        ' A null response or response list leaves the result False without prompting the user.
        If pResponseMsgSet Is Nothing Then
            fnDebug("QuickBooks Do Request Response Msg Set Is Nothing ", 5, False, True, True, False, False)
            If MyRequestMsgSet Is Nothing Then
                fnDebug("QuickBooks Do Request - Request Msg Set is nothing ", 5, False, True, True, False, False)
            End If
        ElseIf pResponseMsgSet.ResponseList Is Nothing Then
            fnDebug("QuickBooks Do Request Response List Is Nothing ", 5, False, True, True, False, False)
            pOutReason = "QuickBooks Do Request Response List Is Nothing "
        Else
            ' Each response overwrites the shared StatusCode, StatusMessage and StatusSeverity, so
            ' after the loop they describe the last response, unless an error status left the loop
            ' early.
            For r = 0 To (pResponseMsgSet.ResponseList.Count - 1)

                ' result will be an IResponseList - it has an item

                Response = pResponseMsgSet.ResponseList(r)
                Res = Response
                ' AnyObj keeps the first response and is not replaced by later ones.
                If AnyObj Is Nothing Then AnyObj = Response

                StatusCode = Response.StatusCode
                StatusMessage = Response.StatusMessage
                StatusSeverity = Response.StatusSeverity

                fnDebug("QuickBooks Do Request - After the request " & Msg, 5, False, True, True, False, False)

                Msg = pID & " Status: Code = " & Response.StatusCode & ", Message = " & StatusMessage & _
                              ", Severity = " & Response.StatusSeverity & vbCrLf & "Name=" & TheName & _
                                    ", OrderID=" & OrderIdStr & " Rec#=" & InCntWorkingOn

                pOutReason = Msg

                fnDebug("QuickBooks Do Request - After the request " & Msg, 5, False, True, True, False, False)

                AnyObj2 = Response.Detail

                If StatusCode = 530 And DoingQBOE = True Then
                    fnDebug("QuickBooks DO, QuickBooks Online 530 changing to 0 ", 5, False, True, True, False, False)
                    StatusCode = 0
                ElseIf StatusCode <> 0 Then
                    ' Option Compare Text makes this comparison case-insensitive; any non-zero
                    ' status whose severity is not Info is treated as an error.
                    If Response.StatusSeverity <> "Info" Then
                        If StatusCode <> 530 Then ' i.e. this is not QuickBooks Online reconnect
                            qbDoRequest = False
                            fnDebug(Msg, 5, False, True, True, False, False)
                            If Not pResponseMsgSet Is Nothing Then
                            Else
                                fnDebug("pResponseXML is nothing ", 5, False, True, True, False, False)
                            End If
                            If Not pReportErr Then GoTo qbDoRequestExit
                            ' When QBGetEnglishMsg returns a readable text, it replaces the raw
                            ' status text in Msg.
                            RetStr = QBGetEnglishMsg(StatusMessage, StatusCode, "", 0, "", False, "Hit YES to continue, NO to terminate, Cancel to STOP process", MsgBoxStyle.YesNoCancel, -8, "")

                            If RetStr <> "" Then
                                Msg = pID & " " & RetStr
                            End If

                            ' The hint is added in front of the message whenever the QuickBooks
                            ' text mentions a negative amount.
                            If InStr(LCase(StatusMessage), " negative ") <> 0 Then
                                Msg = "It looks like this may be the wrong transaction type since the total order amount is negative or the credits are greater than the charges" & vbCrLf & vbCrLf & Msg
                            End If

                            If (StatusCode = 3175 Or StatusCode = 3176 Or StatusCode = 3180) Then ' object_is_busy too many repots running (i.e. another user or process was working with it)
                                ' InStr follows Option Compare Text, so "Lock" also matches. Yes
                                ' jumps back to WhatRetry and resends the same XML or request. No
                                ' falls through to the exit with the result False.
                                If InStr(StatusMessage, "lock") > 0 Then
                                    Msg = "Looks like the transactions is held by another user or process. Retry?" & vbCrLf & vbCrLf & Msg
                                    pOutReason = Msg
                                    DoErrorsNoReturn(Msg, "WARNING" & vbTab & Msg & vbTab & InCntWorkingOn & vbTab & vbTab & Msg, "Hit Yes to Retry, No to Skip or Cancel to terminate", 3, 99, False, False, True, 1, True, Nothing)
                                    If RetB = vbYes Then
                                        GoTo WhatRetry
                                    ElseIf RetB = vbCancel Then
                                        formMainlblMsgText = "Cancelled " & Msg
                                        GoTo qbDoRequestExit
                                    End If
                                End If
                            End If

                            ' Test-only diagnostics: the SyncToken of the response detail is read
                            ' into outDoing for inspection.
                            If QBAPIV3Cl.MyTesting = True Then
                                Res = Response.Detail
                                If Res Is Nothing Then
                                    outDoing = "Edit Seq blank, AnyObj is nothing " & StatusMessage
                                Else
                                    QBGetVal(Res.SyncToken, outDoing, False, False, False)
                                End If
                            End If
                            fnDebug("QuickBooks Do Request Exiting with err reported " & qbDoRequest, 5, False, True, True, False, False)
                            GoTo qbDoRequestExit
                        End If
                    End If
                End If
                ' Identifiers are cleared first so that a failed read below leaves them empty
                ' rather than stale. On Error Resume Next skips each line whose object is Nothing
                ' or lacks the member. For example, with InvoiceRet set and SalesOrderRet Nothing,
                ' TxnId keeps the invoice Id. The response detail then overrides EditSequence and
                ' ListID.
                qbDoRequest = True
                TxnId = ""
                ListID = ""
                EditSequence = ""
                On Error Resume Next
                TxnId = InvoiceRet.Id
                ListID = InvoiceRet.CustomerRef.Value
                EditSequence = InvoiceRet.SyncToken

                TxnId = SalesOrderRet.Id
                ListID = SalesOrderRet.CustomerRef.Value
                EditSequence = SalesOrderRet.SyncToken
                EditSequence = AnyObj2.SyncToken
                ListID = AnyObj2.Id
                On Error GoTo ErrorHandler
            Next r
        End If
        ' The outputs come from the last response's detail; reading Id or SyncToken may fail when
        ' the detail has no such members, so errors are skipped.
        If Not AnyObj2 Is Nothing Then
            On Error Resume Next ' in case not defined as that can cause lock before error msg sequence
            pOutTxnID = AnyObj2.Id
            pOutEditSequence = AnyObj2.SyncToken
        End If

' Every path through this label clears RequestMsgSetTempXML so the next call does not resend the
' same XML.
qbDoRequestExit:
        fnDebug("QuickBooks Do Request Exit " & qbDoRequest & " " & pOutReason & " id=" & pID, 5, False, True, True, False, False)
        RequestMsgSetTempXML = ""
Exit Function
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "QuickBooks Do Request err=" & Ern & " Hex(" & Hex(Ern) & ") " & Erd
        ' In testing mode, execution breaks into the debugger. L, which is set by hand there,
        ' picks between resuming the failing line (0), returning at once (1) or leaving through
        ' the common exit (2).
        If QBAPIV3Cl.MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Exit Function
            If L = 2 Then GoTo qbDoRequestExit
        End If
        fnDebug(Msg, 5, False, True, True, False, False)
        ' For this error number, the description is kept in StatusMessage and execution continues
        ' at the statement after the one that failed.
        If Ern = -2147220736 Then
            If QBAPIV3Cl.MyTesting Then Stop
            StatusMessage = Erd
            Resume Next

            pOutReason = Msg
            DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate", 4, 7, True, False, True, 1, True, Nothing)

            GoTo qbDoRequestExit

        End If

        ' The clipboard is turned off for the rest of the run, and unless the user cancels,
        ' execution continues after the failing statement.
        If Ern = 5 And InStr(Erd, "Clipboard operation") > 0 Then ' Clipboard stuff is usually when these system containers are full - perhaps a reboot is necessary
            bClipBoardDisabled = True
            Msg = "Clipboard not functioning - being disabled"
            pOutReason = Msg
            DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
            If RetB = vbCancel Then
                formMainlblMsgText = "Operation Canceled (QDR0521)"
                GoTo qbDoRequestExit
            End If
            Resume Next

        End If


        If QBAPIV3Cl.MyTesting = True Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Exit Function
            If L = 2 Then GoTo qbDoRequestExit

            If Ern = 5 And InStr(Erd, "Clipboard operation") > 0 Then ' Clipboard stuff is usually when these system containers are full - perhaps a reboot is necessary
                bClipBoardDisabled = True
                Msg = "Clipboard not functioning - being disabled"
                pOutReason = Msg
                DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
                If RetB = vbCancel Then
                    formMainlblMsgText = "Operation Canceled (QDR0521)"
                    GoTo qbDoRequestExit
                End If
                Resume
                If Ern = -2147220729 Then GoTo qbDoRequestExit
                Return True
                Resume Next
                If Ern = 5 And InStr(Erd, "Clipboard operation") > 0 Then Resume Next
                Resume
            End If


            Return False
            Resume
        Else
            ' Outside testing mode, the user is told to enter the transaction manually, and the
            ' reason is returned in pOutReason.
            Msg = "Error trying to process QuickBooks Transaction - You will have to enter this one manually" & vbCrLf & Msg
            pOutReason = Msg
            DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

        End If
' Resuming at the exit label clears the error state and still clears the temporary XML. The
' function returns whatever result was last set, which can be True if an earlier response
' succeeded.
Resume qbDoRequestExit

    End Function

End Class
