' Builds QuickBooks Desktop requests through QBFC objects kept at module level: it appends line
' data extensions to a request object, splits an account label into a number and a name, and runs
' an Item Discount query. DEAddSub and ItemDiscountQuerySub write module-level state (DataExt,
' RequestMsgSetD, ResponseMsgSetD, Response, StatusCode, Ern, Erd, WhereAT), and each call
' overwrites what the previous one left there. ItemDiscountQuerySub opens the session before it
' clears and refills the shared request set, then reads only the first response. Failures go to
' fnDebug and to the module's message-box helpers.
Imports VB = Microsoft.VisualBasic
Imports System.Array
Imports System.Collections.ObjectModel
Imports System.Math
Imports Microsoft.Office.Interop
Imports Intuit.Ipp.DataService
Imports Interop.QBFC16
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Data
Imports System.Security.Cryptography.X509Certificates
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports Newtonsoft.Json
Imports System.Web

Partial Module qbCommon


#Region "DataExt"
#End Region

#Region "Response"
#End Region


    ''' <summary>
    ''' Adds one DataExt entry to pObj's DataExtList for each usable row of pCFAR. The early exits
    ''' for the company-name match and for a non-line type leave the result at its default, False.
    ''' </summary>
    Public Function DEAddSub(pObj As Object, ByRef pCFAR As Object) As Boolean    'returns False if request failed
        Dim i, n As Int16, sValue, sDEType As String
        Dim o As Object = pObj

        On Error GoTo oops

        ' The company-name check compares against the upper-cased name, so any casing of that name
        ' skips the data extensions.
        If (InStr(UCase(QBCommonBoth.QBCompanyName), "CONTOSO HAULAGE") > 0) Then
            Exit Function
        End If

        If Not bQBLineDEsNotSupported And Not IsNothing(pCFAR) And Not o Is Nothing Then
            ' Only objects whose type string contains "Line" get line data extensions. Any other
            ' request type leaves at once.
            sDEType = o.Type.GetAsString()
            If InStr(sDEType, "Line") = 0 Then
                Exit Function
            End If
            If (IsArray(pCFAR)) Then
                ' UBound raises when pCFAR is an unallocated array. That error is caught locally
                ' and the call returns True, so an empty extension list counts as success.
                On Error Resume Next
                n = UBound(pCFAR)
                Ern = Err.Number
                Erd = Err.Description
                On Error GoTo oops
                If Ern <> 0 Then
                    fnDebug("DE Add Sub Bad Array ern=" & Ern & " " & Erd, 5, False, True, True)
                    DEAddSub = True
                    Exit Function
                End If
                fnDebug("DE Add Sub Doing Line Data Ext ", 5, False, True, True)
                Dim CFARUBnd As Int16 = UBound(pCFAR)
                For i = 0 To CFARUBnd
                    Dim sName1 As String = ""
                    Dim sValue1 As String = ""
                    Dim sOwner1 As String = ""

                    ' Each row is tab-separated: name in field 0, value in field 1 and owner in
                    ' field 3 when there are at least four fields. For example
                    ' "Color<tab>Red<tab><tab>5" gives name Color, value Red and owner 5.
                    sValue = pCFAR(i)
                    ' WhereAT records the loop position so that a later error report can show how
                    ' far the loop got.
                    WhereAT = "DEADS,  111111 loop " & i
                    If sValue <> "" Then
                        sAR = Split(sValue, vbTab)
                        Dim sARUBnd As Int16 = UBound(sAR)
                        sName1 = sAR(0)
                        sValue1 = sAR(1)
                        If sARUBnd > 2 Then
                            sOwner1 = sAR(3)
                        End If
                        WhereAT = "DEADS,  22222 loop " & i
                        ' A row with an empty name or an empty value is skipped without adding an
                        ' entry.
                        If sName1 <> "" And sValue1 <> "" Then
                            WhereAT = "DEADS,  33333 loop " & i
                            ' When the row gives no owner, OwnerID "0" is used.
                            If sOwner1 = "" Then sOwner1 = "0"
                            DataExt = o.DataExtList.Append
                            DataExt.DataExtName.SetValue(sName1)
                            DataExt.DataExtValue.SetValue(sValue1)
                            DataExt.OwnerID.SetValue(sOwner1)
                        End If
                    End If
                Next
            End If
            WhereAT = "DEADS,  done "
        End If
        DEAddSub = True
        Exit Function
oops:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "DE Add Sub Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Exit Function : Resume
        ' qbErrNotInVer marks a field the connected QuickBooks version does not support. Execution
        ' skips that statement and carries on.
        If (Ern = qbErrNotInVer) Then Resume Next

        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

        Exit Function
    End Function

    ''' <summary>
    ''' Splits an account label at the middle-dot separator. For example "4000 · Sales" gives pOutNo
    ''' "4000" and pOutName "Sales". It returns the number when pGet is "Num" in any case, and the
    ''' name otherwise.
    ''' </summary>
    Public Function FixAccnt(pAccnt As String, ByRef pOutNo As Object, ByRef pOutName As Object, Optional ByRef pGet As String = "Num") As String

        pOutNo = ""
        pOutName = ""
        Dim xAccnt As String = pAccnt
        Dim xTrans As String = ""
        Dim AOut As String
        Dim XInt As Short

        AOut = B4DLM(xAccnt, xTrans, "", Nothing)
        FixAccnt = AOut
        XInt = InStr(AOut, "·")
        ' Without a separator, the B4DLM result is returned unchanged and both out parameters stay
        ' empty.
        If XInt > 0 Then
            pOutNo = Trim(Left(AOut, XInt - 1))
            pOutName = Trim(Mid(AOut, XInt + 1))
            If UCase(pGet) = "NUM" Then
                FixAccnt = pOutNo
            Else
                FixAccnt = pOutName
            End If
            Exit Function
        End If
        Exit Function

    End Function


    ''' <summary>
    ''' Fills whichever outputs the caller passes: pCol gets each ItemDiscountRet, pAR gets each
    ''' full name, and pOutRetObj ends up holding the last record returned. It returns True only
    ''' when a result list arrived.
    ''' </summary>
    Public Function ItemDiscountQuerySub(Optional ByRef pItem As String = "", _
                                         Optional ByRef pActive As qbCommonQBOV3.ENActiveStatus = qbCommonQBOV3.ENActiveStatus.asAll, _
                                         Optional ByRef pFromModDate As String = "", _
                                         Optional ByRef pToModDate As String = "", _
                                         Optional ByRef pFromCreatedDate As String = "", _
                                         Optional ByRef pToCreatedDate As String = "", _
                                         Optional ByRef pItemType As String = "", _
                                         Optional ByRef pListIDAR() As String = Nothing, _
                                         Optional ByRef pListID As String = "", _
                                         Optional ByRef pReportErr As Boolean = False, _
                                         Optional ByRef pCol As Collection = Nothing, _
                                         Optional ByRef pAR As Object = Nothing, _
                                         Optional ByRef pOutRetObj As Object = Nothing _
                                         ) As Boolean


        Dim i As Integer
        Dim doingListID As Boolean
        Dim MyObj As Object
        Dim MyForm As frmMain = FormMain
        Dim t As Short
        Dim wantRetObj As Boolean

        On Error GoTo ItemDiscountQuerySub_Error

        ItemDiscountQuerySub = False
        doingListID = False

        'debug msg
        fnDebug("Item QuerySub entered " & pItem, 5, False, True, True)

        'init collection
        If Not IsNothing(pCol) Then
            CollectionClear(pCol)
        End If

        'init object
        wantRetObj = Not IsNothing(pOutRetObj)
        If wantRetObj Then
            pOutRetObj = Nothing
        End If

        'init AR
        i = 0
        If Not IsNothing(pAR) Then
            ' pAR is first cut to a single element, so callers never see stale names from an
            ' earlier call.
            ReDim pAR(i)
        End If

        QBOpen("", ENOpenMode.omDontCare, "", "")
        RequestMsgSetD.ClearRequests()
        ' roeContinue lets QuickBooks process any remaining requests in the set even after one of
        ' them fails.
        RequestMsgSetD.Attributes.OnError = ENRqOnError.roeContinue

        ItemDiscountQuery = RequestMsgSetD.AppendItemDiscountQueryRq()

        ' Asking for OwnerID "0" makes QuickBooks include the public data extensions with each
        ' returned item.
        ItemDiscountQuery.OwnerIDList.Add("0")

        'pItem
        If Len(pItem) > 0 Then
            CObj(ItemDiscountQuery).ORListQuery.FullNameList.Add(pItem)
        Else
            If Len(pListID) = 0 Then
                QBAddVal(ItemDiscountQuery.ORListQueryWithOwnerIDAndClass.ListIDList, pListID, False)
            End If
        End If

        ' A non-empty pListIDAR adds all of its IDs to the ListID filter. Otherwise only the
        ' single pListID is passed to QBAddVal.
        If pListIDAR IsNot Nothing AndAlso pListIDAR.Length > 0 Then
            doingListID = True
            For i = 0 To UBound(pListIDAR)
                ItemDiscountQuery.ORListQueryWithOwnerIDAndClass.ListIDList.Add(pListIDAR(i))
            Next
        Else
            QBAddVal(ItemDiscountQuery.ORListQueryWithOwnerIDAndClass.ListIDList, pListID, False)
        End If

        ' Set the request-level filter "ModifiedDateRangeFilter"
        If Len(pFromModDate) > 0 Then
            ' The date filters go through CObj late binding, and SetValue's True argument sets the
            ' value as a date-time.
            CObj(ItemDiscountQuery).ORListQuery.ListFilter.FromModifiedDate.SetValue(pFromModDate, True)
        End If
        If Len(pToModDate) > 0 Then
            CObj(ItemDiscountQuery).ORListQuery.ListFilter.ToModifiedDate.SetValue(pToModDate, True)
        End If

        ResponseMsgSetD = QBSessionManager.DoRequests(RequestMsgSetD)

        ' Only the first response is read, since the request set holds just this one query.
        Response = ResponseMsgSetD.ResponseList.GetAt(0)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity
        Msg = Response.Type.GetAsString() & " Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf
        ItemDiscountRetList = Response.Detail
        ResponseType = Response.Type.GetValue()

        ' Status 1 (no data) and 500 (not found) return False with no report. Under QuickBooks
        ' Online Edition, any other nonzero status except 530 skips the result branch and falls
        ' through to the DoneRecSub reporting.
        If StatusCode = 1 Or StatusCode = 500 Then '1 no data 500 not found
            Exit Function
        ElseIf (StatusCode <> 530) And DoingQBOE And StatusCode > 0 Then

        Else

            If ItemDiscountRetList Is Nothing Then GoTo DoneRecSub
            MyObj = ItemDiscountRetList.Count
            If ResponseType = ENResponseType.rtItemDiscountQueryRs Then
            End If

            If Not ItemDiscountRetList Is Nothing Then
                ItemDiscountQuerySub = True
                i = ItemDiscountRetList.Count
                If Not IsNothing(pAR) Then
                    ' ReDim pAR(i) with i set to the count gives Count+1 slots. For example, 3
                    ' items fill indices 0 to 2 and index 3 stays empty.
                    ReDim pAR(i)
                End If

                For t = 0 To ItemDiscountRetList.Count - 1
                    ItemDiscountRet = ItemDiscountRetList.GetAt(t)
                    If Not IsNothing(pCol) Then
                        pCol.Add(ItemDiscountRet)
                    End If
                    If Not IsNothing(pAR) Then
                        pAR(t) = ItemDiscountRet.FullName.GetValue
                    End If
                    If wantRetObj Then
                        pOutRetObj = ItemDiscountRet
                    End If
                Next
            End If

            On Error GoTo 0

            'debug msg
            fnDebug("Item Discount Query Sub Exit", 5, False, True, True)
            Exit Function
        End If

' DoneRecSub is reached on a missing result list or an unhandled status. It writes the request and
' response XML to the debug log and returns False.
DoneRecSub:

        If MyTesting Then
        End If

        fnDebug(RequestMsgSetD.ToXMLString, 5, False, True, True)

        fnDebug(ResponseMsgSetD.ToXMLString, 5, False, True, True)

        ' The user sees an error box only when a specific item name was requested and pReportErr
        ' is True.
        If Len(pItem) > 0 And pReportErr Then
            Msg = "Item (Discount) " & pItem & " could not be retried from QuickBooks" & vbCrLf & _
            "Error = " & StatusCode & " " & StatusMessage
            fnDebug(Msg, 5, False, True, True)
            retB = MyMsgBox(Msg, MsgBoxStyle.Critical, "LanviTo", Nothing, Nothing)
        End If

        ItemDiscountQuerySub = False

        Exit Function

ItemDiscountQuerySub_Error:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Discount Query Sub Err " & Ern & " hex (" & Hex(Ern) & ") " & Erd
        If MyTesting Then Stop : Resume
        ' As in DEAddSub, an error for a field the version does not support resumes at the next
        ' statement. Any other error shows a message and then calls CloseEnd.
        If (Ern = qbErrNotInVer) Then Resume Next
        If (Ern = qbErrOENoConn) Then
        End If

        fnDebug(Msg, 5, False, True, True)
        MyMsgBox(Msg, MsgBoxStyle.Critical, "LanviTo", Nothing, Nothing)

        'if an unrecoverable error occurred, quit the app
        CloseEnd()
        MyForm = Nothing

    End Function

End Module
