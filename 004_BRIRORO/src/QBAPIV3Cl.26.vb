' Builds QuickBooks Online query text for Bill records from whichever optional filter a caller
' supplies. It runs the query through a QueryService bound to the shared theContext and returns
' the bills as a list, with a reason string for any early stop. QBAPIBillQuerySub is the full
' path: one filter branch builds the query, a paging loop fills a STARTPOSITION placeholder on
' each request, and a vendor name is matched in the client. QBAPIBillQuerySubOld builds a similar
' query but sends at most one request. Option Compare Text makes every string = and <> comparison
' here case-insensitive, including the vendor-name match.
Option Compare Text

Imports System.Collections.Generic
Imports System.Web
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security

Partial Public Class QBAPIV3Cl
    '-----------------------------
    ' Query Bill
    '-----------------------------
    Public Shared Function QBAPIBillQuerySub(Optional ByVal pName As String = Nothing, Optional ByVal pId As String = Nothing,
                                         Optional ByVal pDocNum As String = Nothing,
                                         Optional ByVal pTxnDateFrom As String = Nothing,
                                         Optional ByVal pTxnDateTo As String = Nothing,
                                         Optional ByVal pModDateFrom As String = Nothing,
                                         Optional ByVal pModTimeFrom As String = Nothing,
                                         Optional ByVal pModDateTo As String = Nothing,
                                         Optional ByVal pModTimeTo As String = Nothing,
                                         Optional ByVal pCreateDateFrom As String = Nothing,
                                         Optional ByVal pCreateTimeFrom As String = Nothing,
                                         Optional ByVal pCreateDateTo As String = Nothing,
                                         Optional ByVal pCreateTimeTo As String = Nothing,
                                         Optional ByVal pPaidStatus As enPaidStatus = enPaidStatus.psAll,
                                         Optional ByRef pOutID As String = "",
                                         Optional ByRef pOutSyncToken As String = "",
                                         Optional ByRef pOutRetObj As Bill = Nothing,
                                         Optional ByVal pIDAR As String() = Nothing,
                                         Optional ByVal pMaxResults As String = "",
                                         Optional ByRef pOutReason As String = "") As List(Of Bill)

        ' Returns an empty list, not Nothing, when a date argument fails its check, but Nothing
        ' when an exception is caught; pOutReason is set in both cases. The ByRef outputs are
        ' never cleared on entry, so when no bill matches they keep whatever the caller passed in.
        Dim aThisSingleID As String = Nothing
        Dim aSQL As String = Nothing

        Dim aDFrom As Date
        Dim aDTo As Date
        ' Starts as WHERE and becomes AND after the first condition, so a branch can add one or
        ' both of its bounds in any combination.
        Dim aWhereConnector As String = " WHERE "
        Dim aVendorName As String = ""
        pOutReason = ""
        Dim aRetBill2 As List(Of Bill) = New List(Of Bill)
        ' True only when neither an Id nor a document number is given; Nothing compares equal to
        ' an empty string here. It alone decides whether a STARTPOSITION placeholder is added, so
        ' the Id and document-number branches are always sent as a single request.
        Dim aIDOverRiding As Boolean = (pId = "" AndAlso pDocNum = "")
        Dim aMaxResults As String = ""
        ' A caller's limit wins; otherwise most branches below fall back to QBOGetLimit.
        If pMaxResults <> "" Then
            aMaxResults = pMaxResults
        End If
        fnDebug("AB API Credit Memo Query Sub Entered name=" & pName & " Doc=" & pDocNum & " id=" & pId & " txndatefrom=" & pTxnDateFrom & " txdateto=" & pTxnDateTo & " moddatefrom" & pModDateFrom & " ModTimeFrom=" & pModTimeFrom & " ModDateTo=" & pModDateTo & " ModTimeTo=" & pModTimeTo, 5, False, True, True, False, False)

        Dim aQueryService As QueryService(Of Bill) = New QueryService(Of Bill)(theContext)
        ' Declared without a type, so it is an Object and its Count and enumeration are bound at
        ' run time.
        Dim aDataSvcResults = Nothing
        Dim aFinalSQL As String

        '-----------------
        ' need to query the QBO data base here. Here is how..

        Try

            ' Branches are tried in this order and only the first that matches adds a filter: Id,
            ' then the ID list, document number, transaction dates, created dates, modified dates,
            ' and finally no filter, where a name alone keeps that vendor's bills. Any other
            ' arguments passed are ignored.
            If (pId <> "") Then
                ' The row limit is written straight into the text and aMaxResults stays empty
                ' unless the caller set one, so one request is made.
                aSQL = "SELECT * FROM Bill WHERE Id = '" & EscapeQBOFld(pId) & "' MaxResults 2"


            ElseIf pIDAR IsNot Nothing Then
                ' Return a query for all of thelist passed.
                If aMaxResults = "" Then aMaxResults = QBOGetLimit
                ' Paged at the QBOGetLimit size, unless a document number was also passed, which
                ' turns paging off.
                aSQL = "SELECT * FROM Bill WHERE Id IN ("
                ' The connector is reused as a list separator: empty before the first kept Id and
                ' a comma after it. Empty entries in pIDAR are skipped.
                aWhereConnector = ""
                For Each aThisSingleID In pIDAR
                    If aThisSingleID <> "" Then
                        aSQL = aSQL & aWhereConnector & "'" & EscapeQBOFld(aThisSingleID) & "'"
                        aWhereConnector = ","
                    End If
                Next
                aSQL = aSQL & ") "

            ElseIf pDocNum <> "" Then

                ' The limit is appended later, and because a document number turns paging off this
                ' is always one request.
                aSQL = "SELECT * FROM Bill WHERE DocNumber = '" & EscapeQBOFld(pDocNum) & "' "
                If aMaxResults = "" Then aMaxResults = QBOGetLimit

            ElseIf Not String.IsNullOrEmpty(pTxnDateFrom) OrElse
                Not String.IsNullOrEmpty(pTxnDateTo) Then
                If aMaxResults = "" Then aMaxResults = QBOGetLimit
                ' aSQL is still Nothing here, which VB treats as equal to an empty string, so the
                ' base SELECT is always set at this point.
                If aSQL = "" Then aSQL = "SELECT * FROM Bill "
                If pTxnDateFrom <> "" Then
                    If Not IsDate(pTxnDateFrom) Then
                        pOutReason = "Date From is not a proper date " & pTxnDateFrom
                        GoTo ProgExit
                    Else
                        ' Implicit string-to-Date conversion. The format has no space, so the
                        ' Replace with T changes nothing for transaction dates.
                        aDFrom = pTxnDateFrom
                    End If
                    aSQL = aSQL & aWhereConnector & " TxnDate >='" & Replace(Format(aDFrom, "yyyy-MM-dd"), " ", "T") & "' "
                    aWhereConnector = " AND "
                End If
                If pTxnDateTo <> "" Then
                    If Not IsDate(pTxnDateTo) Then
                        pOutReason = "Date To is not a proper date " & pTxnDateTo
                        GoTo ProgExit
                    Else
                        aDTo = pTxnDateTo
                    End If
                    aSQL = aSQL & aWhereConnector & " TxnDate <='" & Replace(Format(aDTo, "yyyy-MM-dd"), " ", "T") & "' "
                    aWhereConnector = " AND "
                End If

            ElseIf Not String.IsNullOrEmpty(pCreateDateFrom) OrElse
    Not String.IsNullOrEmpty(pCreateDateTo) OrElse
    Not String.IsNullOrEmpty(pCreateTimeFrom) OrElse
    Not String.IsNullOrEmpty(pCreateTimeTo) Then
                ' Time Created added here
                If aMaxResults = "" Then aMaxResults = QBOGetLimit
                ' If only the create times are given, this branch is still taken, but neither date
                ' test adds a condition, so every bill is read page by page.
                If aSQL = "" Then aSQL = "SELECT * FROM Bill "
                If pCreateDateFrom <> "" Then
                    If Not IsDate(pCreateDateFrom) Then
                        pOutReason = "Date From is not a proper date " & pCreateDateFrom
                        GoTo ProgExit
                    Else
                        ' IsDate checked only the date part. The combined date and time is
                        ' converted here, so an unreadable time throws and is caught below, which
                        ' returns Nothing with a failure reason instead of the validation message.
                        aDFrom = Trim(pCreateDateFrom & " " & pCreateTimeFrom)
                    End If
                    ' With a time the format is yyyy-MM-dd HH:mm:ss and the space becomes T,
                    ' giving yyyy-MM-ddTHH:mm:ss. Without a time only the date is sent.
                    aSQL = aSQL & aWhereConnector & " MetaData.CreateTime >='" & Replace(Format(aDFrom, If(pCreateTimeFrom <> "", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd")), " ", "T") & "' "
                    aWhereConnector = " AND "
                End If
                If pCreateDateTo <> "" Then
                    If Not IsDate(pCreateDateTo) Then
                        pOutReason = "Date To is not a proper date " & pCreateDateTo
                        GoTo ProgExit
                    Else
                        aDTo = Trim(pCreateDateTo & " " & pCreateTimeTo)
                    End If
                    aSQL = aSQL & aWhereConnector & " MetaData.CreateTime <='" & Replace(Format(aDTo, If(pCreateTimeTo <> "", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd")), " ", "T") & "' "
                    aWhereConnector = " AND "
                End If

            ElseIf Not String.IsNullOrEmpty(pModDateFrom) OrElse
                Not String.IsNullOrEmpty(pModDateTo) OrElse
                Not String.IsNullOrEmpty(pModTimeFrom) OrElse
                Not String.IsNullOrEmpty(pModTimeTo) Then

                If aMaxResults = "" Then aMaxResults = QBOGetLimit
                If aSQL = "" Then aSQL = "SELECT * FROM Bill "
                ' Same rules as the created-time branch, applied to MetaData.LastUpdatedTime;
                ' times given without dates add no condition.
                If pModDateFrom <> "" Then
                    If Not IsDate(pModDateFrom) Then
                        pOutReason = "Date From is not a proper date " & pModDateFrom
                        GoTo ProgExit
                    Else
                        aDFrom = Trim(pModDateFrom & " " & pModTimeFrom)
                    End If
                    aSQL = aSQL & aWhereConnector & " MetaData.LastUpdatedTime >='" & Replace(Format(aDFrom, If(pModTimeFrom <> "", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd")), " ", "T") & "' "
                    aWhereConnector = " AND "
                End If
                If pModDateTo <> "" Then
                    If Not IsDate(pModDateTo) Then
                        pOutReason = "Date To is not a proper date " & pModDateTo
                        GoTo ProgExit
                    Else
                        aDTo = Trim(pModDateTo & " " & pModTimeTo)
                    End If
                    aSQL = aSQL & aWhereConnector & " MetaData.LastUpdatedTime <='" & Replace(Format(aDTo, If(pModTimeTo <> "", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd")), " ", "T") & "' "
                    aWhereConnector = " AND "
                End If

            ElseIf aIsNil(pId) AndAlso aIsNil(pDocNum) Then

                aSQL = "SELECT * FROM Bill "
                ' A name alone is the vendor's: every page is read and only that vendor's bills are
                ' kept below.
                If Not aIsNil(pName) Then
                    aVendorName = pName
                    If aMaxResults = "" Then aMaxResults = QBOGetLimit
                End If

                ' This is the only branch that reaches the paid-status filter, so it is ignored
                ' whenever an earlier filter was given. A zero balance counts as paid.
                If pPaidStatus <> enPaidStatus.psAll Then
                    If pPaidStatus = enPaidStatus.psPaidOnly Then
                        aSQL = aSQL & aWhereConnector & " Balance = 0 "
                    ElseIf pPaidStatus = enPaidStatus.psNotPaidOnly Then
                        aSQL = aSQL & aWhereConnector & " Balance <> 0 "
                    End If

                End If
                ' With no name and no caller limit, aMaxResults stays empty. A fixed limit of 1000
                ' is written in and no paging happens, so at most 1000 bills come back.
                If aMaxResults = "" Then aSQL = aSQL & " MaxResults 1000 "
            End If
        Catch ex As Exception
            ' Returning Nothing rather than the empty list lets callers tell a failure from a
            ' search with no matches.
            pOutReason = "abapi Bill query failed " & ex.Message
            aRetBill2 = Nothing
            GoTo ProgExit
        End Try

        ' set max results if required.
        aFinalSQL = ""
        Try
            ' Paging needs both a limit and aIDOverRiding; a limit without it only caps the single
            ' request.
            If aMaxResults <> "" Then
                If aIDOverRiding Then
                    ' The placeholder is replaced on each pass with one more than the pass number
                    ' times the page size. With "1000" the passes send 1, 1001, 2001 and so on.
                    aSQL &= " STARTPOSITION %start% "
                End If
                aSQL &= " MaxResults " & aMaxResults & " "
            End If

            ' Val of an empty string is 0, so the start position works out to 1, but that case
            ' never carries the placeholder.
            Dim aMaxInt As Integer = Val(aMaxResults)
            Dim aItem As Bill = Nothing
            Dim aCurCnt = 0
            Do
                ' When no placeholder was added, Replace leaves the text unchanged.
                aFinalSQL = aSQL.Replace("%start%", Format(aCurCnt * aMaxInt + 1, "0"))
                fnDebug("AB API Bill Query Sub SQL=" & aFinalSQL, 5, False, True, True, False, False)
                aDataSvcResults = aQueryService.ExecuteIdsQuery(aFinalSQL)
                ' An empty or Nothing page is the normal end of a paged read.
                If aDataSvcResults Is Nothing OrElse
                    Not (aDataSvcResults.count > 0) Then
                    Exit Do
                End If
                For Each aItem In aDataSvcResults
                    ' When a name is set, a bill with no VendorRef is dropped and the name match
                    ' ignores case. Pages are still read to the end even if a page has no match.
                    If aVendorName = "" OrElse (aItem.VendorRef IsNot Nothing AndAlso aItem.VendorRef.name = aVendorName) Then
                        aRetBill2.Add(aItem)
                        ' Each match overwrites these, so after the loop they describe the last
                        ' matching bill added to the list.
                        pOutRetObj = aItem
                        pOutID = aItem.Id
                        pOutSyncToken = aItem.SyncToken
                    End If
                Next
                ' Without the placeholder every pass would resend the same text, so one pass is
                ' the whole result.
                If Not aSQL.Contains("%start%") Then
                    Exit Do
                End If
                ' The Until test caps the loop at 100000 passes.
                aCurCnt += 1
            Loop Until aCurCnt > 99999
        Catch ex As Exception
            ' Both the template and the last text sent go into the reason, so the failing page can
            ' be identified.
            pOutReason = "abapi Bill query failed " & ex.Message & " SQL=" & aSQL & "///" & aFinalSQL
            aRetBill2 = Nothing
        End Try
ProgExit:
        ' The Id variable is reused here only to build the exit log text.
        aThisSingleID = "Count=none "
        If aRetBill2 IsNot Nothing Then aThisSingleID = "Count=" & aRetBill2.Count
        fnDebug("AB API Bill Query Sub Exit " & aThisSingleID & " Range=" & aIDOverRiding, 5, False, True, True, False, False)

        Return aRetBill2
    End Function

    Public Shared Function QBAPIBillQuerySubOld(Optional ByVal pName As String = Nothing, Optional ByVal pId As String = Nothing,
                                         Optional ByVal pDocNum As String = Nothing,
                                         Optional ByVal pTxnDateFrom As String = Nothing,
                                         Optional ByVal pTxnDateTo As String = Nothing,
                                         Optional ByVal pModDateFrom As String = Nothing,
                                         Optional ByVal pModTimeFrom As String = Nothing,
                                         Optional ByVal pModDateTo As String = Nothing,
                                         Optional ByVal pModTimeTo As String = Nothing,
                                         Optional ByVal pPaidStatus As enPaidStatus = enPaidStatus.psAll,
                                         Optional ByVal pIDAR As String() = Nothing,
                                         Optional ByVal pMaxResults As String = "1000",
                                         Optional ByRef pOutReason As String = "") As List(Of Bill)

        ' Unlike the function above, this one has no created-time filters and no ByRef outputs. It
        ' returns Nothing on a caught exception and an empty list after a failed date check.
        Dim aThisSingleID As String = ""
        Dim aInList As String = ""
        Dim aSQL As String = Nothing
        Dim aMaxInt As Integer
        pOutReason = ""
        Dim aRetBill2 As List(Of Bill) = New List(Of Bill)

        Dim aQueryService As QueryService(Of Bill) = New QueryService(Of Bill)(theContext)
        Dim aDataSvcResults = Nothing
        ' Defaults to 1000; this value alone decides how many requests the loop below makes.
        Dim aMaxResults As String = pMaxResults
        Dim aWhereConnector As String = " WHERE "
        Dim aFinalSQL As String
        '-----------------
        ' need to query the QBO data base here. Here is how..

        Try
            aSQL = "SELECT * FROM Bill "
            If (pId <> "") Then
                aSQL = aSQL & aWhereConnector & " Id = '" & EscapeQBOFld(pId) & "' "
                aWhereConnector = " AND "

            Else
                ' Return a query for all of thelist passed.
                If Not aIsNothingOrEmpty(pIDAR, "") Then
                    ' Each Id is escaped and the list is joined with quote-comma-quote, so the
                    ' outer quotes come from the surrounding text. Empty entries are kept, unlike
                    ' in the newer function.
                    aSQL = aSQL & aWhereConnector & " Id IN ('" & Join(Array.ConvertAll(Of String, String)(pIDAR, Function(s) EscapeQBOFld(s)), "','") & "') "
                    aWhereConnector = " AND "

                ElseIf pDocNum <> "" Then
                    aSQL = aSQL & aWhereConnector & " DocNumber = '" & EscapeQBOFld(pDocNum) & "' "
                    aWhereConnector = " AND "

                ElseIf Not String.IsNullOrEmpty(pTxnDateFrom) OrElse Not String.IsNullOrEmpty(pTxnDateTo) Then
                    If pTxnDateFrom <> "" Then
                        If Not IsDate(pTxnDateFrom) Then
                            pOutReason = "Date From is not a proper date " & pTxnDateFrom
                            GoTo ProgExit
                        End If
                        aSQL = aSQL & aWhereConnector & " TxnDate >='" & Format(CDate(pTxnDateFrom), "yyyy-MM-dd") & "' "
                        aWhereConnector = " AND "
                    End If
                    If pTxnDateTo <> "" Then
                        If Not IsDate(pTxnDateTo) Then
                            pOutReason = "Date To is not a proper date " & pTxnDateTo
                            GoTo ProgExit
                        End If
                        aSQL = aSQL & aWhereConnector & " TxnDate <='" & Format(CDate(pTxnDateTo), "yyyy-MM-dd") & "' "
                        aWhereConnector = " AND "
                    End If

                ElseIf Not String.IsNullOrEmpty(pModDateFrom) OrElse Not String.IsNullOrEmpty(pModDateTo) Then
                    ' This branch is taken only when a modified date is given; times passed
                    ' without a date select nothing here.
                    If pModDateFrom <> "" Then
                        If Not IsDate(pModDateFrom) Then
                            pOutReason = "Date From is not a proper date " & pModDateFrom
                            GoTo ProgExit
                        End If
                        aSQL = aSQL & aWhereConnector & " MetaData.LastUpdatedTime >='" & Replace(Format(CDate(Trim(pModDateFrom & " " & pModTimeFrom)), If(pModTimeFrom <> "", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd")), " ", "T") & "' "
                        aWhereConnector = " AND "
                    End If
                    If pModDateTo <> "" Then
                        If Not IsDate(pModDateTo) Then
                            pOutReason = "Date To is not a proper date " & pModDateTo
                            GoTo ProgExit
                        End If
                        aSQL = aSQL & aWhereConnector & " MetaData.LastUpdatedTime <='" & Replace(Format(CDate(Trim(pModDateTo & " " & pModTimeTo)), If(pModTimeTo <> "", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd")), " ", "T") & "' "
                        aWhereConnector = " AND "
                    End If


                ElseIf String.IsNullOrEmpty(pTxnDateFrom) AndAlso
                String.IsNullOrEmpty(pTxnDateTo) AndAlso
                String.IsNullOrEmpty(pModDateFrom) AndAlso
                String.IsNullOrEmpty(pModDateTo) AndAlso
                String.IsNullOrEmpty(pModTimeFrom) AndAlso
                String.IsNullOrEmpty(pModTimeTo) AndAlso
                aIsNil(pName) AndAlso
                aIsNil(pId) AndAlso
                aIsNil(pDocNum) Then

                    ' Reached only when every filter, pName included, is empty, so pName never
                    ' filters anything. A name given alone matches no branch, and all bills are
                    ' queried without the paid-status test.
                    aSQL = "SELECT * FROM Bill "

                    If pPaidStatus <> enPaidStatus.psAll Then
                        If pPaidStatus = enPaidStatus.psPaidOnly Then
                            aSQL = aSQL & aWhereConnector & " Balance = 0 "
                            aWhereConnector = " AND "
                        ElseIf pPaidStatus = enPaidStatus.psNotPaidOnly Then
                            aSQL = aSQL & aWhereConnector & " Balance <> 0 "
                            aWhereConnector = " AND "
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            pOutReason = "abapi Bill query failed " & ex.Message
            aRetBill2 = Nothing
            GoTo ProgExit
        End Try

        ' set max results if required.
        If aMaxResults <> "" Then
            ' No STARTPOSITION or placeholder is ever added, so the Replace calls in the loop
            ' leave the text unchanged.
            aSQL = aSQL & " MaxResults " & aMaxResults
        End If

        aFinalSQL = ""
        aMaxInt = Val(aMaxResults)
        Dim aCnt As Double
        Dim aCntThis As Integer
        Dim aItem As Bill = Nothing
        Dim aDataSvcResultsCnt As Integer
        Try
            Dim predicate As String
            ' Start, end and step are evaluated once. With the default 1000 the range is 1 To 999
            ' Step 1000, which is one pass, and any limit of 2 or more also gives one pass. A
            ' limit of 1 gives 1 To 0, and 0 or empty gives 1 To -1, so no request is sent and an
            ' empty list returns.
            For aCnt = 1 To Val(aMaxResults) - 1 Step aMaxInt
                aFinalSQL = Replace(Replace(aSQL, "%max%", aMaxResults), "%start%", aCnt)
                aDataSvcResults = aQueryService.ExecuteIdsQuery(aFinalSQL)
                For Each aItem In aDataSvcResults
                    aCntThis = aCntThis + 1
                    aDataSvcResultsCnt = aDataSvcResultsCnt + 1
                    If aItem IsNot Nothing Then
                        aRetBill2.Add(aItem)
                    End If
                Next
                predicate = "AB API Bill Query Sub Loop Start=" & aCnt & " max=" & aMaxResults & " CntThis=" & aCntThis & " SQL=" & aFinalSQL
                fnDebug(predicate, 5, False, True, True, False, False)
                ' aCntThis holds only this pass's count and is reset for the next pass.
                aMaxInt = aCntThis
                aCntThis = 0
            Next
        Catch ex As Exception
            pOutReason = "abapi Bill query failed " & ex.Message & " SQL=" & aSQL
            aRetBill2 = Nothing
        End Try
ProgExit:
        aThisSingleID = ""
        ' The logged count is of the last result set received, which is the whole set since at
        ' most one request is made.
        If aDataSvcResults IsNot Nothing Then aThisSingleID = " ObjCnt=" & aDataSvcResults.count
        fnDebug("AB API Bill Query Exit " & aThisSingleID & " Max=" & aMaxResults & " SQL=" & aFinalSQL, 5, False, True, True, False, False)

        Return aRetBill2
    End Function

End Class
