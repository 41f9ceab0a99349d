' Looks up QuickBooks items by name through QBAPIV3Cl once a QBOpen session is open, loading the
' results into a collection and a name array. It also provides helpers that copy values out of
' data objects into ByRef outputs while ignoring errors, and helpers that write a rate, unit price
' or reference string into an object. Errors are handled with On Error labels that fill the shared
' Ern, Erd and Msg and report through DoErrorsNoReturn. Option Compare Text makes string
' comparisons in this file case-insensitive.
Option Compare Text

Imports System.Collections.Generic
Imports System.Web
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports System.Xml
Imports Intuit.Ipp.GlobalTaxService

Partial Public Class QBCommonCL
    ''' <summary>
    ''' Number format applied by QBSetValRef when pAmtFormat is set, so Val("12.5") is written as
    ''' "12.50".
    ''' </summary>
    Public Const CurrencyPurchaseFormat As String = "0.00"
    ''' <summary>
    ''' StatusMessage, StatusSeverity and ResponseType are overwritten from Response on each query
    ''' pass, so they describe only the latest call.
    ''' </summary>
    Public StatusMessage As String
    Public StatusSeverity As String
    Public ItemObj As Intuit.Ipp.Data.Item
    Public ResponseType As Short
    ''' <summary>
    ''' Late-bound message sets whose ToXMLString output is written to the debug log on the failure
    ''' and communication-error paths of the query.
    ''' </summary>
    Public RequestMsgSetD As Object
    Public ResponseMsgSetD As Object
    ''' <summary>
    ''' Returns True only when Response.Detail holds a list. Each item is added to pCol and its Name
    ''' is stored at the same index in pAR. An empty list still returns True, with pCol empty and
    ''' pAR holding a single empty slot.
    ''' </summary>
    Function ItemSubTotalQuerySub(Optional pName As String = "", Optional pActive As ENActiveStatus = ENActiveStatus.asAll, Optional pFromModDate As String = "",
                          Optional pToModDate As String = "", Optional pFromCreatedDate As String = "", Optional pToCreatedDate As String = "",
                          Optional ByVal pItemType As String = "",
                          Optional ByVal pListIDAR As Object = "", Optional ByVal pListID As String = "",
                          Optional ByVal pReportErr As Boolean = False, Optional ByVal pUseIteration As Boolean = True, Optional ByVal pIterationMax As Short = 100,
                          Optional ByRef pCol As Collection = Nothing,
                          Optional ByRef pAR As Object = Nothing,
                          Optional ByRef pOutObjRet As Intuit.Ipp.Data.Item = Nothing,
                          Optional ByRef pOutReason As String = "") As Boolean
        Dim vRetB As Boolean
        Dim cnt As Integer
        Dim pCnt As Integer
        On Error GoTo L4
        ' Outputs are reset before anything else, so an early Return or a failed QBOpen hands back
        ' an empty collection, a one-slot pAR and no item.
        CollectionClear(pCol)
        ReDim pAR(0)
        pOutObjRet = Nothing


        vRetB = False
        pOutReason = ""

        Dim vQBResp As List(Of Intuit.Ipp.Data.Item)
        Dim cnt2 As Integer
        Dim vDebugStr As String

        vDebugStr = "Item Sub Total QuerySub entered " & pName
        fnDebug(vDebugStr, 5, False, True, True, False, False)

        vDebugStr = ""

        'Cant do this for this one - only a single item - get it by name - get will be explicit

        If QBOpen(vDebugStr, True, False, "", False, True, "XML", pOutReason) Then    'Nothing is read if QB did not open

            ' The body runs only once: every path through it leaves by Return, GoTo loc2 or Exit
            ' Do.
            Dim Retry As Integer = 1
            Do While Retry

                ' Only pName is passed as a filter. The list this call returns is replaced further
                ' down by Response.Detail, so the items come from Response.
                vQBResp = QBAPIV3Cl.QBAPIItemQuerySub(pName, Nothing, "", False, 9, "", Nothing, True, True, False, QBAPIV3Cl.ENMatchCriterion.enDefault, "", "", False, "", False, Nothing, 0, -33, -3, Nothing, Nothing, False, "", "", "", "", "", "", "", "", "", "", False, "", pOutReason)
                StatusCode = Response.StatusCode
                StatusMessage = Response.StatusMessage
                StatusSeverity = Response.StatusSeverity
                Dim vRespType As String
                vRespType = Response.Type.ToString
                Msg = vRespType & " Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbNewLine
                vQBResp = Response.Detail     'We now have a list of Items
                ResponseType = Response.Type
                ' Codes 1 and 500 return False at once, skipping both the loc2 logging and the
                ' error message.
                If (StatusCode = 1 Or StatusCode = 500) Then  'NOT an 'Iterator dead' bug
                    Return vRetB
                End If
                ' For QBOE, a code of 1030 returns False quietly, while any other positive code
                ' except 530 goes to loc2 to be logged. A code of 0 or 530 falls through to the
                ' list check.
                If Not StatusCode = 530 And DoingQBOE And StatusCode > 0 Then         'Bad Item
                    If DoingQBOE And StatusCode = 1030 Then
                        Return vRetB
                    Else
                        GoTo loc2
                    End If
                End If
                If vQBResp IsNot Nothing Then   'Means we got part of the response - or all
                    vRetB = True
                    cnt = vQBResp.Count          'This should be one or none
                    ' ReDim gives cnt + 1 slots, so one item leaves its name in pAR(0) and pAR(1)
                    ' empty.
                    ReDim pAR(cnt)      'Makes it a one array for this purpose

                    For cnt2 = 0 To vQBResp.Count - 1      'Load forward
                        ' pCnt only feeds the count in the final exit log line.
                        pCnt += 1
                        ' Each item passes through the shared QBAPIV3Cl.ItemSubTotalRet, which
                        ' still holds the last item once the loop ends.
                        QBAPIV3Cl.ItemSubTotalRet = vQBResp.Item(cnt2)

                        pCol.Add(QBAPIV3Cl.ItemSubTotalRet)
                        pAR(cnt2) = QBAPIV3Cl.ItemSubTotalRet.Name
                        ' pOutObjRet is cleared again for each item, so it stays Nothing on this
                        ' path.
                        pOutObjRet = Nothing
                        Msg = ""
                        Item = ""
                    Next
                Else
                    GoTo loc2
                End If
                Exit Do
            Loop
            ' A successful pass logs this line and then the L3 line below with the result and
            ' count.
            fnDebug("Item Sub Total Query Sub Exit", 5, False, True, True, False, False)
            GoTo L3

' Failure path: the request and response sets are dumped to the log, and False is returned.
loc2:
            If QBAPIV3Cl.MyTesting Then Stop
            fnDebug(RequestMsgSetD.ToXMLString, 5, False, True, True, False, False)
            fnDebug(ResponseMsgSetD.ToXMLString, 5, False, True, True, False, False)
            ' The readable reason is built only when a name was given and pReportErr is set.
            ' Otherwise pOutReason keeps whatever QBOpen or the query put there.
            If Len(pName) > 0 And pReportErr Then
                Msg = "Item " & pName & " could not be retried from QuickBooks" & vbNewLine &
                "Error = " & StatusCode & " " & StatusMessage
                fnDebug(Msg, 5, False, True, True, False, False)
                pOutReason = Msg
            End If
            vRetB = False
        End If
L3:
        fnDebug("Item Sub Total Query Sub Exit " & vRetB & " " & pOutReason & " cnt=" & pCnt, 5, False, True, True, False, False)
        Return vRetB
' Error handler. vRetB keeps its value, so an error raised while loading items after a list
' arrived still returns True with partial results.
L4:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Query Sub Sub Total Err  " & Ern & " hex(" & Hex(Ern) & ") " & Erd
        ' In testing mode the code stops and Resume retries the failing statement, except for the
        ' communication error, which takes the normal path.
        If QBAPIV3Cl.MyTesting And Not Ern = -2147220477 Then
            If Ern = qbErrNotInVer Then Resume Next
            Stop
            Resume
        End If
        ' qbErrNotInVer is skipped by resuming at the statement after the one that failed.
        If Ern = qbErrNotInVer Then
            Resume Next
        ElseIf Ern = -2147220477 Then     'problems commingling with QuickBooks
            fnDebug("Item Query Problem Comm with QuickBooks " & vbNewLine & Msg, 5, False, True, True, False, False)
            fnDebug(RequestMsgSetD.ToXMLString, 5, False, True, True, False, False)
            If ResponseMsgSetD Is Nothing Then
                fnDebug("ResponseMsgSetD is nothing", 5, False, True, True, False, False)
            Else
                fnDebug(ResponseMsgSetD.ToXMLString, 5, False, True, True, False, False)
            End If

        ElseIf Ern = 2912 Then
        Else
        End If
        pOutReason = Msg
        pOutReason = Msg
        ' The error is reported and the function then leaves through L3, logging and returning the
        ' current vRetB.
        DoErrorsNoReturn(Msg, "INFO" & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume L3
    End Function
    ''' <summary>
    ''' pDat is "" unless pObj exposes an Id. Any late-bound error is ignored, leaving pDat at "" or
    ''' whatever QBGetVal had set.
    ''' </summary>
    Public Sub QBGetValID(ByVal pObj As Object, ByRef pDat As Object)
        pDat = ""
        On Error Resume Next
        If pObj IsNot Nothing Then
            QBGetVal(pObj.Id, pDat, False, False, False)
        End If
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Reads FullyQualifiedName through QBGetVal, passing on pDoSpec and pUCase. A null object,
    ''' null name or missing property leaves pDat as "".
    ''' </summary>
    Public Sub QBGetValFN(ByVal pObj As Object, ByRef pDat As String, Optional pDoSpec As Boolean = False, Optional pUCase As Boolean = False)
        pDat = ""
        On Error Resume Next
        If pObj IsNot Nothing Then
            If pObj.FullyQualifiedName IsNot Nothing Then
                QBGetVal(pObj.FullyQualifiedName, pDat, False, pDoSpec, pUCase)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Copies Id directly without going through QBGetVal.
    ''' </summary>
    Public Sub QBGetValListID(ByVal pObj As Object, ByRef pDat As String)
        pDat = ""
        If pObj IsNot Nothing Then
            On Error Resume Next
            If pObj.Id IsNot Nothing Then
                ' Under Resume Next, an error inside the If test still enters the block, so this
                ' check keeps pDat at "" when reading Id failed.
                If Err.Number = 0 Then
                    pDat = pObj.Id
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Copies pObj into pDat, as is or through ToString, with errors suppressed so callers get ""
    ''' rather than an exception. For example, "abc" with pUCase set gives "ABC".
    ''' </summary>
    Public Sub QBGetVal(ByVal pObj As Object, ByRef pDat As Object, Optional ByVal pAsString As Boolean = False,
                        Optional pDoSpec As Boolean = False, Optional pUCase As Boolean = False)
        pDat = 0        'Rather than blank
        On Error Resume Next
        ' The 0 set above is replaced by "", so "" is the value callers see when pObj is Nothing.
        pDat = ""
        On Error Resume Next           'Do not want to go to the error routine any time in here -
        'It signals a bad situation and we want the accounting program 
        'procedure to recognize the condition. 
        If Not pObj Is Nothing Then
            If pAsString Then
                pDat = pObj.ToString
            Else
                pDat = pObj
            End If
        End If
        If pUCase Then
            pDat = UCase(pDat)
        End If
    End Sub
    ''' <summary>
    ''' Stores pDat as a percentage on a sales line. The value goes into the shared AnyIntuitObject
    ''' slot, and ItemElementName marks that slot as RatePercent.
    ''' </summary>
    Public Function QBSetValRatePC(ByRef pObj As Intuit.Ipp.Data.SalesItemLineDetail, ByRef pDat As Object,
                                   Optional ByRef pBlanksOK As Boolean = False, Optional ByRef pAsString As Boolean = False,
                       Optional ByRef pAmtFormat As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L0
        QBSetValRatePC = True
        pObj.AnyIntuitObject = pDat
        pObj.ItemElementName = Intuit.Ipp.Data.ItemChoiceType.RatePercent
        Exit Function
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "QuickBooks Set Val RatePC Err=" & Ern & " " & Erd
        ' In testing mode the function stops and returns False without reporting. Otherwise the
        ' error is reported and False is returned.
        If (QBAPIV3Cl.MyTesting) Then
            Stop
            Return False
            Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        QBSetValRatePC = False
    End Function
    ''' <summary>
    ''' Same as QBSetValRatePC, but the slot is marked as UnitPrice and pDat is passed ByVal.
    ''' </summary>
    Public Function QBSetValRate(ByRef pObj As Intuit.Ipp.Data.SalesItemLineDetail, ByVal pDat As Object,
                                 Optional ByVal pBlanksOK As Boolean = False, Optional ByVal pAsString As Boolean = False,
                         Optional ByVal pAmtFormat As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L0
        QBSetValRate = True
        pObj.AnyIntuitObject = pDat
        pObj.ItemElementName = Intuit.Ipp.Data.ItemChoiceType.UnitPrice
        Exit Function
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "QuickBooks Set Val Rate Err=" & Ern & " " & Erd
        If (QBAPIV3Cl.MyTesting) Then
            Stop
            Return False
            Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

        QBSetValRate = False
    End Function
    ''' <summary>
    ''' Writes pDat into pObj, cut to the object's maximum length and optionally formatted as an
    ''' amount. An empty pDat leaves pObj unchanged whatever pBlanksOK says.
    ''' </summary>
    Public Sub QBSetValRef(ByRef pObj As Object, ByVal pDat As String, Optional ByVal pBlanksOK As Boolean = False, Optional ByVal pAsString As Boolean = False,
                           Optional ByVal pAmtFormat As Boolean = False, Optional ByRef pOutReason As String = "")
        Dim vTmpStr As String
        Dim vMaxLen As Integer
        On Error GoTo L4
        If pDat = "" Then Exit Sub     'Even if blanks are ok, blank the property rather than setting an empty string
        If Len(pDat) = 0 And Not pBlanksOK Then
            'Don't change the value
            Exit Sub
        End If
        'FW Object
        On Error Resume Next
        ' GetMaxLength is late-bound and its errors are ignored. A length of 0 or the fallback -3
        ' turns off the truncation below.
        vMaxLen = pObj.GetMaxLength()        'Needs latest fix
        If vMaxLen <> 0 Then        'If it is 0 we cant get strange chars in name - a risk - but need the fw object needs to change
            Ern = Err.Number       'Failed to get maxlength
            Erd = Err.Description
            If Ern Then
                vMaxLen = pObj.GetMaxLength        'Needs latest fix
                Ern = Err.Number       'Failed to get maxlength
                Erd = Err.Description
                If Ern Then
                    vMaxLen = -3
                End If
            End If
        End If
        ' For example, with a maximum of 31, a 40-character pDat is cut to its first 31 characters
        ' and the cut is logged.
        If Len(pDat) > vMaxLen And vMaxLen > 0 Then
            Msg = "Length Exceeded Maximum - truncating " & pDat
            fnDebug(Msg, 5, False, True, True, False, False)
            pDat = Left(pDat, vMaxLen)
        End If

        vTmpStr = pDat
        If pAmtFormat Then
            ' Val reads a leading number and gives 0 when there is none, so "abc" becomes "0.00".
            vTmpStr = Format(Val(pDat), CurrencyPurchaseFormat)
        End If

        ' From here, errors raised while writing the value are reported through L1 rather than
        ' ignored.
        On Error GoTo L1        'May have something from above in there
        If pAsString Then
            pObj.SetAsString(vTmpStr)
        Else
            ' The formatted vTmpStr is used on both paths; this replaces the caller's object
            ' with it.
            pObj = vTmpStr
        End If
L0:
        Exit Sub
' The value was rejected: the problem is logged and reported. If RetB holds vbCancel afterwards,
' bStop is set and a stop message is posted for the main form.
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Error - data (" & pDat & ") is not acceptable to " & AccntAp
        'What stops here may be ok but should be reported but not stop the program
        fnDebug(Msg, 5, False, True, True, False, False)
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & Msg, "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then
            bStop = True
            formMainlblMsgText = "Operation Stopped (QSV2057)"
        End If
        If QBAPIV3Cl.MyTesting Then
            Stop
            Exit Sub
            Resume
        End If
        Resume L0
L3:
' Handles errors raised before the switch to Resume Next, that is while pDat is being tested. The
' data is added to the message before it is reported.
L4: 'Signal Errors
        Ern = Err.Number
        Erd = Err.Description
        Msg = "QuickBooks Set Val Ref err=" & Ern & " " & Erd
        If (QBAPIV3Cl.MyTesting) Then
            Stop
            Resume L3
            Resume
        End If
        Msg = Msg & " Data=" & pDat
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & Msg, "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then
            bStop = True
            formMainlblMsgText = "Operation Stopped (QSV2057)"
        End If
        Resume L3
    End Sub
End Class
