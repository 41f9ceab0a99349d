' Queries QuickBooks for payment terms and unit-of-measure sets and keeps the results in
' module-level state for the rest of the program. TermsQuerySub either hands the work to the
' online QBCommonCL object or builds a desktop QBFC terms request, and full loads fill
' TermsCollection. UnitOfMeasureQuerySub flattens each unit-of-measure set into rows of parallel
' arrays that share the index UOMNdx: one row per related unit, or one row for a set without
' related units. UOMFind and UOMGetConvByRelName search only the rows that the last load left in
' those arrays. Both query functions report failures through pOutReason and the shared error
' dialog, and then return False.
Imports ZALRONORBizMgr
Imports ErrObj
Imports Interop.QBFC16
Imports BRIRORO
Imports System.Data.SqlClient
Imports System.Math
Imports System.Reflection

Partial Module qbCommon

    ''' <summary>
    ''' One ListID per row of the unit-of-measure table, at the same index as UOMSetNameAR and the
    ''' other UOM arrays, so a row number returned by UOMFind also indexes this array.
    ''' </summary>
    Public UOMListIDAR As Object()

    ''' <summary>
    ''' Returns True when the query path finishes, and False after an exception or a Cancel answer.
    ''' Filtering by pListID takes priority over pName, and pName takes priority over pActive.
    ''' </summary>
    Public Function TermsQuerySub(Optional ByRef pName As String = "",
                                Optional ByRef pListID As String = "",
                                Optional ByRef pActive As Object = "",
                                Optional pCBOTerms As System.Windows.Forms.ComboBox = Nothing,
                                Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""

        Dim s As String
        Dim sSts As String
        Dim myMsg As String
        Dim RowCnt As Integer
        Dim I As Short
        Dim MyOpenMode As ENOpenMode
        Dim TermsRequestMsgSet As IMsgSetRequest
        Dim TermsResponseMsgSet As IMsgSetResponse
        Dim TermsResponseList As IResponseList
        Try
            s = "Terms Query Sub Entered " & pName & ", " & pListID
            fnDebug(s, 5, False, True, True, False)
            ' The online path never reaches the QBFC code below, and it returns True even when the
            ' delegated query reports failure, unless the shared retB holds Cancel.
            If DoingQBOE Then
                Dim myQBCom As QBCommonCL = LanviTo.qbCommonQBOV3.aQBCom
                Dim myError As String = ""
                Dim myName As String = ""
                Dim myListID As String = ""
                Dim [myClass] As List(Of Intuit.Ipp.Data.Term) = Nothing
                s = ""

                myMsg = ""
                If Not myQBCom.TermsQuerySub(TermsCollection, myError, myName, myListID, [myClass], s, myMsg, pOutReason) Then
                    RowCnt = RowCnt
                    ' retB is the shared answer from the last error dialog, so Cancel skips
                    ' setting the result and the function returns False.
                    If retB = MsgBoxResult.Cancel Then
                        GoTo Label0
                    End If
                End If
                If Not pCBOTerms Is Nothing Then
                    B = PopulateCBOTerms(pCBOTerms, Nothing, "")
                End If
                TermsQuerySub = True
                GoTo Label0
            End If

            sSts = ""
            MyOpenMode = ENOpenMode.omDontCare
            s = ""
            ' The session must be open before CreateMsgSetRequest, which takes the country and the
            ' major and minor version held in sQBMaj and sQBMin.
            QBOpen(sSts, MyOpenMode, s, "")

            TermsRequestMsgSet = QBSessionManager.CreateMsgSetRequest(QBCountry, CShort(sQBMaj), CShort(sQBMin))
            TermsRequestMsgSet.ClearRequests()
            ' roeStop stops processing the request set at the first failing request.
            TermsRequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
            TermsQuery = TermsRequestMsgSet.AppendTermsQueryRq()

            ' The collection is cleared only for name or active-status queries, so a ListID lookup
            ' leaves earlier results in place.
            If Len(pListID) = 0 Then
                CollectionClear(TermsCollection)

                If Len(pName) > 0 Then
                    QBAddVal(CObj(TermsQuery.ORListQuery).ORListQuery.FullNameList, pName, False)
                Else
                    QBSetVal(TermsQuery.ORListQuery.ListFilter.ActiveStatus, pActive, False, False, False, "")
                End If
            Else
                QBAddVal(TermsQuery.ORListQuery.ListIDList, pListID, False)
            End If

            TermsResponseMsgSet = QBSessionManager.DoRequests(TermsRequestMsgSet)

            ' Only the first response's status is kept, and the row loop below reuses it for every
            ' response in the list.
            Response = TermsResponseMsgSet.ResponseList.GetAt(0)

            Msg = "Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage &
                            ", Severity = " & Response.StatusSeverity & vbCrLf
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage

            If DoingQBOE And StatusCode = 1030 Then
                Exit Function
            End If
            ' Codes 0 and 1, and also 530, produce no dialog; 1030 is logged but shows no dialog
            ' either.
            If (Response.StatusCode > 1) And (StatusCode <> 530) Then
                fnDebug(Msg, 5, False, True, True, False)

                If StatusCode <> 1030 Then
                    s = "ResponseXML " & TermsResponseMsgSet.ToXMLString()
                    fnDebug(s, 5, False, True, True, False)
                    s = "RequestXML " & TermsRequestMsgSet.ToXMLString()
                    fnDebug(s, 5, False, True, True, False)
                    DoErrorsNoReturn(Msg & vbCrLf & "Click YES to continue, NO to terminate",
                                    "ERROR" & vbTab & pName & vbTab & Msg,
                                    "Click YES to continue, NO to terminate",
                                    MsgBoxStyle.YesNo,
                                    7, False, False, True, False)
                    ' A No answer in the error dialog ends the program through CloseEnd, and any
                    ' other answer carries on to the row loop.
                    If retB = MsgBoxResult.No Then
                        CloseEnd()
                    End If

                End If
            Else
            End If
            TermsResponseList = TermsResponseMsgSet.ResponseList
            For RowCnt = 0 To TermsResponseList.Count - 1

                Response = TermsResponseList.GetAt(RowCnt)
                ' When the first status is not zero, nothing is added, yet the function still
                ' returns True.
                If StatusCode = 0 Then
                    If Not (Response.Detail Is Nothing) Then
                        Select Case Response.Type.GetValue
                            Case ENResponseType.rtTermsQueryRs

                                ORTermsRetList = Response.Detail
                                For I = 0 To ORTermsRetList.Count - 1
                                    ORTermsRet = ORTermsRetList.GetAt(I)
                                    ' Filtered queries add nothing to TermsCollection, but
                                    ' ORTermsRet is still reassigned, so after a single-term
                                    ' lookup it holds the last term returned.
                                    If Len(pName) > 0 Or Len(pListID) > 0 Then
                                        Continue For
                                    End If

                                    TermsCollection.Add(ORTermsRet)
                                Next

                        End Select
                    End If
                End If
            Next
            TermsQuerySub = True
        Catch ex As Exception
            ' The function result stays unset here, so the caller gets False along with the reason
            ' text.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Term Query Sub  Err=" & Err.Number & " " & ex.Message
            If Not IsNothing(ex.InnerException) Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim RightCnt As String = Right(ex.StackTrace, 20)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason,
                            "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                            "Click YES to continue, NO to terminate",
                            MsgBoxStyle.YesNo,
                            7, False, False, True, False)

        End Try

Label0:

        ' Both the success path and the error path reach this exit log, including the online
        ' path's jump to Label0.
        s = "Term Query Sub Exit " & TermsQuerySub & " " & pOutReason
        fnDebug(s, 5, False, True, True, False)

    End Function

    ''' <summary>
    ''' Returns True once at least one set has been read, even if a later response fails, and
    ''' appends rows to the UOM arrays starting at the current UOMNdx.
    ''' </summary>
    Public Function UnitOfMeasureQuerySub(Optional ByRef pName As Object = "",
                                      Optional ByRef pListID As Object = "",
                                      Optional ByRef pActive As qbCommonQBOV3.ENActiveStatus = qbCommonQBOV3.ENActiveStatus.asAll,
                                      Optional ByRef pOutReason As String = "") As Boolean

        Dim RowCnt As Short
        Dim SetN As String
        Dim BaseU As String
        Dim UOMTypeS As String
        Dim s As String

        Dim HadName As Boolean
        Dim rcnt As Integer
        Dim RelName As String
        Dim RelAbv As String
        Dim RelType As String
        Dim intCommaPos As Integer
        Dim intRbrkPos As Integer
        Dim Row As Short
        Dim RelRatio As String
        Dim UOMDefString As String = ""
        Dim UOMUsedFor As String = ""
        Dim DefUnit As String
        On Error GoTo UnitOfMeasureQuerySub_Error
        pOutReason = ""
        ' RequestMsgSetQ is shared, so it is cleared first; otherwise requests left by an earlier
        ' aborted call would be sent again.
        RequestMsgSetQ.ClearRequests()
        UnitOfMeasureQuery = RequestMsgSetQ.AppendUnitOfMeasureSetQueryRq()
        If pListID <> "" Then
            QBAddVal(UnitOfMeasureQuery.ORListQuery.ListIDList, pListID, False)
        Else
            If pName <> "" Then
                QBAddVal(UnitOfMeasureQuery.ORListQuery.FullNameList, pName, False)
            Else
                ' Only an unfiltered load clears the collections and calls CheckUOMBounds with
                ' True before rows are written from UOMNdx.
                CollectionClear(UnitOfMeasureSetCollection)
                CollectionClear(UnitOfMeasureCollection)
                CheckUOMBounds(True, 2000, 1000, Nothing, False)
                UnitOfMeasureQuery.ORListQuery.ListFilter.ActiveStatus.SetValue(pActive)
            End If
        End If

        ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)

        rsList = ResponseMsgSetQ.ResponseList
        Dim tzFormMain As frmMain = FormMain

        For RowCnt = 0 To rsList.Count - 1
            Response = rsList.GetAt(RowCnt)

            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            StatusSeverity = Response.StatusSeverity

            ' Any non-zero status jumps to Label0, which skips the remaining responses, the final
            ' CheckUOMBounds call and ClearRequests.
            If StatusCode <> 0 Then
                ' Codes 1 and 500 are logged as an empty result, so HadName stays False unless an
                ' earlier response held sets.
                If StatusCode = 1 Or StatusCode = 500 Then
                    pOutReason = "No invoices were found within  range"
                    s = "UOM Query Sub " & pOutReason
                    fnDebug(s, 5, False, True, True, False)
                Else
                    pOutReason = "Units of Measure Quick, Message from QuickBooks. Status Code = " & Response.StatusCode & ", Status Message = " &
                                                    Response.StatusMessage & ", Status Severity = " & Response.StatusSeverity
                    s = "UOM Query Sub error " & pOutReason
                    fnDebug(s, 5, False, True, True, False)
                    If LCase(Response.StatusSeverity) = "warn" Then
                    Else
                        If StatusCode = 3250 Then
                            fnDebug(pOutReason, 5, False, True, True, False)
                        Else
                            fnDebug(pOutReason, 5, False, True, True, False)
                        End If
                    End If
                End If
                GoTo Label0
            End If

            UnitOfMeasureSetRetList = Response.Detail
            s = "UOM Query Sub count=" & UnitOfMeasureSetRetList.Count
            fnDebug(s, 5, False, True, True, False)

            For rcnt = 0 To UnitOfMeasureSetRetList.Count - 1
                HadName = True
                UnitOfMeasureSetRet = UnitOfMeasureSetRetList.GetAt(rcnt)
                ' Only an unfiltered load keeps the raw set objects, although every load writes
                ' rows to the arrays.
                If pName = "" And pListID = "" Then
                    UnitOfMeasureCollection.Add(UnitOfMeasureSetRet)
                End If
                If UnitOfMeasureSetRet.IsActive.GetValue = False Then
                Else
                End If

                ' The row at UOMNdx gets the set-level fields first; the related-unit loop below
                ' may then spread the set over several rows.
                UOMSetNameAR(UOMNdx) = UnitOfMeasureSetRet.Name.GetValue

                QBGetVal(UnitOfMeasureSetRet.BaseUnit.Name, SetN, False, False, False)
                QBGetVal(UnitOfMeasureSetRet.BaseUnit.Abbreviation, BaseU, False, False, False)
                UOMTypeS = UnitOfMeasureSetRet.UnitOfMeasureType.GetAsString
                UnitOfMeasureType = UnitOfMeasureSetRet.UnitOfMeasureType.GetValue
                CheckUOMBounds(False, 2000, 1000, Nothing, False)
                UOMTypeStrAR(UOMNdx) = UOMTypeS
                UOMTypeCodeAR(UOMNdx) = UnitOfMeasureType
                UOMListIDAR(UOMNdx) = UnitOfMeasureSetRet.ListID.GetValue
                UOMSetBaseAR(UOMNdx) = SetN
                UOMListIDAR(UOMNdx) = UnitOfMeasureSetRet.ListID.GetValue
                UOMSetBaseAR(UOMNdx) = SetN
                UOMSetBaseAbvAR(UOMNdx) = BaseU

                DefaultUnitList = UnitOfMeasureSetRet.DefaultUnitList
                UOMUsedFor = ""
                DefUnit = ""
                UOMDefString = ""
                RelType = ""
                If Not IsNothing(DefaultUnitList) Then
                    ' Each default unit adds its Type string to the defaults row and its
                    ' UnitUsedFor string to the used-for row, each followed by a tab, so two
                    ' default units produce "A<tab>B<tab>".
                    For Row = 0 To DefaultUnitList.Count - 1
                        DefaultUnitRet = DefaultUnitList.GetAt(Row)
                        RelType = DefaultUnitRet.Unit.GetValue
                        DefUnit = DefaultUnitRet.UnitUsedFor.GetAsString
                        V = DefaultUnitRet.UnitUsedFor.GetValue
                        V1 = DefaultUnitRet.UnitUsedFor.GetAsString
                        V2 = DefaultUnitRet.Type.GetAsString
                        V3 = DefaultUnitRet.Type.GetValue
                        UOMDefaultStrAR(UOMNdx) = UOMDefaultStrAR(UOMNdx) & V2 & ControlChars.Tab
                        UOMUsedForStrAR(UOMNdx) = UOMUsedForStrAR(UOMNdx) & V1 & ControlChars.Tab
                    Next
                End If
                If Not IsNothing(UnitOfMeasureSetRet.RelatedUnitList) Then
                    ' This flag is reassigned for every set and tells the block below whether
                    ' this set took its rows from its related units.
                    UOMIsUsingItemSets = True
                    For Row = 0 To UnitOfMeasureSetRet.RelatedUnitList.Count - 1

                        RelatedUnit = UnitOfMeasureSetRet.RelatedUnitList.GetAt(Row)

                        QBGetVal(RelatedUnit.Abbreviation, RelAbv, False, False, False)
                        QBGetVal(RelatedUnit.ConversionRatio, RelRatio, False, False, False)
                        QBGetVal(RelatedUnit.Name, RelName, False, False, False)
                        QBGetVal(RelatedUnit.Type, RelType, False, False, False)
                        ' A related-unit name that holds "[" followed later by "]" is skipped and
                        ' takes no row.
                        intCommaPos = InStr(RelName, "[")
                        If intCommaPos > 0 Then
                            intRbrkPos = InStr(intCommaPos + 1, RelName, "]")
                            If intRbrkPos > 0 Then
                                Continue For
                            Else
                                intCommaPos = intCommaPos
                            End If
                        End If

                        V = RelatedUnit.Type.GetValue
                        RelType = RelatedUnit.Type.GetAsString
                        ' The second and later related units land on fresh rows whose set name is
                        ' still empty, so the set name, ListID, base name, base abbreviation and
                        ' defaults string are copied from the row before. Type codes and used-for
                        ' strings are not copied.
                        If UOMSetNameAR(UOMNdx) = "" Then
                            UOMDefaultStrAR(UOMNdx) = UOMDefaultStrAR(UOMNdx - 1)
                            UOMListIDAR(UOMNdx) = (UOMListIDAR(UOMNdx - 1))
                            UOMSetBaseAbvAR(UOMNdx) = UOMSetBaseAbvAR(UOMNdx - 1)
                            UOMSetBaseAR(UOMNdx) = UOMSetBaseAR(UOMNdx - 1)
                            UOMSetNameAR(UOMNdx) = UOMSetNameAR(UOMNdx - 1)

                        End If
                        UOMRelNameAR(UOMNdx) = RelName
                        UOMRelAbvAR(UOMNdx) = RelAbv
                        ' Val reads the leading number of the ratio text, so "12" gives 12 and
                        ' text without a leading number gives 0.
                        UOMConversionAR(UOMNdx) = Val(RelRatio)
                        ' A set with three kept related units uses three consecutive rows, and
                        ' UOMNdx ends just past the last of them.
                        UOMNdx += 1
                    Next
                Else
                    UOMIsUsingItemSets = False
                    ' The set's row carries no related unit, so UOMFind matches it by its base.
                    UOMRelNameAR(UOMNdx) = ""
                    UOMRelAbvAR(UOMNdx) = ""
                End If

                ' A set without related units takes exactly one row, and any of its fields left
                ' empty inherit the previous row's value.
                If UOMIsUsingItemSets = False Then
                    If UOMNdx > 0 Then
                        If UOMDefaultStrAR(UOMNdx) = "" Then
                            UOMDefaultStrAR(UOMNdx) = UOMDefaultStrAR(UOMNdx - 1)
                        End If

                        If (UOMListIDAR(UOMNdx)) = "" Then
                            UOMListIDAR(UOMNdx) = (UOMListIDAR(UOMNdx - 1))
                        End If

                        If UOMSetBaseAbvAR(UOMNdx) = "" Then
                            UOMSetBaseAbvAR(UOMNdx) = UOMSetBaseAbvAR(UOMNdx - 1)
                        End If

                        If UOMSetBaseAR(UOMNdx) = "" Then
                            UOMSetBaseAR(UOMNdx) = UOMSetBaseAR(UOMNdx - 1)
                        End If

                        If UOMSetNameAR(UOMNdx) = "" Then
                            UOMSetNameAR(UOMNdx) = UOMSetNameAR(UOMNdx - 1)
                        End If
                    End If
                    UOMNdx += 1
                End If
            Next
        Next
        ' This call receives the final row count after every set has been written.
        CheckUOMBounds(False, 2000, 1000, UOMNdx, True)
        tzFormMain = Nothing
        RequestMsgSetQ.ClearRequests()

Label0:


        s = "Unit Of Messure Query Sub Exit " & HadName & " " & pOutReason
        fnDebug(s, 5, False, True, True, False)
        ' HadName becomes True as soon as one set is read, so the result reflects whether data
        ' arrived, not whether the reason text is empty.
        UnitOfMeasureQuerySub = HadName
        Exit Function
UnitOfMeasureQuerySub_Error:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Unit Of Measure Query Sub Err=" & Ern & " hex(" & Hex(Ern) & ") " & Erd
        If MyTesting Then
            ' In testing, the listed codes stop in the debugger, and Resume then retries the line
            ' that failed.
            If Ern = &H406 Or Ern = qbErrNotInVer Then
                Stop
                Resume
            End If
        End If

        ' These codes are only logged; the function then ends with its result unset, so it returns
        ' False without a dialog.
        If Ern = &H406 Or Ern = qbErrNotInVer Or Ern = qbErrFldNotSupported Then
            fnDebug(pOutReason, 5, False, True, True, False)
        Else
            DoErrorsNoReturnCancel(pOutReason,
                                "ERROR",
                                "Click YES to continue, NO to terminate, Cancel to cancel operation",
                                MsgBoxStyle.YesNo,
                                7, False, False, True)
            ' Cancel leaves the reason on the main form's label and returns False; other answers
            ' fall through to End Function with the same result.
            If retB = MsgBoxResult.Cancel Then
                FormMain.lblMsg.Text = "Canceled (UOMQ004693) " & pOutReason
                Exit Function
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the conversion ratio of the row that UOMFind picks, or -98 when no row matches. For
    ''' example, a row with set "LENGTH", related abbreviation "FT" and ratio 12 gives 12 for ("ft",
    ''' "length").
    ''' </summary>
    Public Function UOMGetConvByRelName(ByRef pRevName As String, ByRef pSetName As String) As Double
        Dim r As Double = -98
        Dim RowID As Integer

        RowID = UOMFind(pRevName, pSetName)
        If RowID > -1 Then
            r = UOMConversionAR(RowID)
        End If

        UOMGetConvByRelName = r
    End Function
    ''' <summary>
    ''' Returns the first matching row index, or -99 when there is no match. Both inputs are
    ''' upper-cased and compared with Like against upper-cased table values, so the match ignores
    ''' case, and wildcard characters in the inputs act as patterns.
    ''' </summary>
    Public Function UOMFind(ByRef pRelAbv As String, ByRef pSetName As String) As Integer
        Dim r As Integer = -99
        Dim i As Integer
        Dim rUCRelname As String
        Dim rUCSetname As String
        Dim HadName As Boolean = True
        rUCRelname = UCase(pRelAbv)

        ' An empty unit name never matches; the function returns -99 before any search.
        If rUCRelname = "" Then
            UOMFind = r
            Exit Function
        End If

        rUCSetname = UCase(pSetName)
        ' An empty set name becomes "*", which lets every set match.
        If rUCSetname = "" Then rUCSetname = "*"

        ' Rows of sets with related units are searched by related name or abbreviation, then
        ' rows of sets without them by base name or abbreviation.
        For i = 0 To UOMNdx - 1
            ' A unit pattern of "*" matches even an empty related name, so it returns the first
            ' row of the first matching set.
            If (UCase(UOMSetNameAR(i)) Like rUCSetname) Then
                If (UCase(UOMRelNameAR(i)) Like rUCRelname) _
                                                  Or UCase(UOMRelAbvAR(i)) Like rUCRelname Then
                    r = i
                    Exit For
                End If
            End If
        Next

        ' The fallback loop runs only when the related-unit search found nothing.
        If r < 0 Then
            For i = 0 To UOMNdx - 1
                ' As above, the set name narrows the search (an empty one matches any set), and
                ' the first row without a related unit whose base name or base abbreviation
                ' matches is returned.
                If (UCase(UOMSetNameAR(i)) Like rUCSetname) And UOMRelNameAR(i) = "" Then
                    If (UCase(UOMSetBaseAR(i)) Like rUCRelname) _
                                                      Or UCase(UOMSetBaseAbvAR(i)) Like rUCRelname Then
                        r = i
                        Exit For
                    End If
                End If
            Next
        End If

        UOMFind = r
    End Function


End Module
