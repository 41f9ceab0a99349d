' Two shared query functions that build QuickBooks Online query text for vendor credits and credit
' memos, run it through a QueryService bound to the shared theContext, and return the matching
' records as a list. Each function picks one filter group, adds an optional paid/open filter, then
' appends STARTPOSITION and MaxResults clauses and requests page after page until an empty page
' comes back. Each kept record also overwrites the ByRef outputs, so they end up holding the last
' record kept. Problems are reported through pOutReason. Option Compare Text makes every string
' =/<> comparison here case-insensitive, including the name filters.
Option Compare Text

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception


Partial Public Class QBAPIV3Cl

#Region "Query Subs"

    '---------------------------------------------------
    Public Shared Function QBAPIVendorCreditQuerySub(Optional ByVal pName As String = Nothing,
                                                    Optional ByVal pId As String = Nothing,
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
                                                    Optional ByRef pOutRetObj As VendorCredit = Nothing,
                                                    Optional ByRef pOutReason As String = "") As List(Of VendorCredit)
        '---------------------------------------------------
        '15-07-24 Support Modified Date Range and PaidStatus
        Dim lCrNum As String
        ' True only when neither Id nor DocNumber is given; only then does the query get a
        ' STARTPOSITION placeholder and span several pages.
        Dim lUseStartPosition As Boolean
        Dim lSQL As String
        Dim lLimit As String
        Dim ldDate As DateTime
        ' Becomes " AND " once the first condition is written, so later conditions chain onto the
        ' same WHERE clause.
        Dim lPref As String = " WHERE "
        Dim lOutList As List(Of VendorCredit)
        Dim lQueryService As QueryService(Of VendorCredit)
        ' Declared as Object, so .count and the For Each over it are resolved at run time.
        Dim qr As Object
        Dim lSQL2 As String
        ' Stays empty unless the name-only branch runs; a non-empty value turns on client-side
        ' filtering by vendor name.
        Dim lVendorName As String = ""

        pOutReason = ""
        lOutList = New List(Of VendorCredit)
        ' In VB an unset (Nothing) string compares equal to "", so omitted arguments count as
        ' empty here.
        lUseStartPosition = (pId = "" AndAlso pDocNum = "")
        ' This is the default page size; the branches below may replace it, and an empty value
        ' means no MaxResults clause and a single query.
        lLimit = QBOGetLimit

        fnDebug("AB API Credit Memo Query Sub Entered name=" & pName & " Doc=" & pDocNum & " id=" & pId & " txndatefrom=" & pTxnDateFrom & " txdateto=" & pTxnDateTo & " moddatefrom" & pModDateFrom & " ModTimeFrom=" & pModTimeFrom & " ModDateTo=" & pModDateTo & " ModTimeTo=" & pModTimeTo, 5, False, True, True, False, False)

        ' The service is bound to the shared theContext, which must already be set up before this
        ' runs.
        lQueryService = New QueryService(Of VendorCredit)(theContext)
        qr = Nothing

        Try
            ' Only one filter group is applied, in this order of priority: Id, DocNumber,
            ' transaction dates, creation dates, modification dates, then no filter, where a name
            ' alone keeps that vendor's credits. Later groups are ignored once an earlier one
            ' matches.
            If pId <> "" Then
                ' With lLimit cleared, no MaxResults is added and the paging loop runs exactly
                ' once.
                lSQL = "SELECT * FROM VendorCredit WHERE Id = '" & EscapeQBOFld(pId) & "' "
                lLimit = ""
            ElseIf pDocNum <> "" Then
                lSQL = "SELECT * FROM VendorCredit WHERE DocNumber = '" & EscapeQBOFld(pDocNum) & "' "
                ' DocNumber can repeat, so up to 20 rows are asked for in one pass;
                ' lUseStartPosition is False, so no further pages follow.
                lLimit = "20"

            Else

                If Not String.IsNullOrEmpty(pTxnDateFrom) OrElse Not String.IsNullOrEmpty(pTxnDateTo) Then

                    lLimit = QBOGetLimit
                    ' lSQL is still Nothing here, and Nothing equals "" in VB, so the base SELECT
                    ' is always written.
                    If lSQL = "" Then
                        lSQL = "SELECT * FROM VendorCredit "
                    End If

                    If pTxnDateFrom <> "" Then
                        If Not IsDate(pTxnDateFrom) Then
                            pOutReason = "Date From is not a proper date " & pTxnDateFrom
                            ' Leaves lOutList as an empty list, not Nothing, so callers can tell a
                            ' bad date (empty list plus reason) from a query failure (Nothing).
                            GoTo ExitTry
                        End If
                        ' The string is converted to a DateTime by culture-aware parsing, the same
                        ' rules IsDate just checked.
                        ldDate = pTxnDateFrom
                        ' The format has no space, so Replace changes nothing here; "15/07/2024"
                        ' in a day-first culture becomes '2024-07-15'.
                        lSQL &= lPref & " TxnDate >='" & Replace(Format(ldDate, "yyyy-MM-dd"), " ", "T") & "' "
                        lPref = " AND "
                    End If
                    If pTxnDateTo <> "" Then
                        If Not IsDate(pTxnDateTo) Then
                            pOutReason = "Date To is not a proper date " & pTxnDateTo
                            GoTo ExitTry
                        End If
                        Dim lSince As DateTime
                        lSince = pTxnDateTo
                        ' Both TxnDate bounds are inclusive whole dates.
                        lSQL &= lPref & " TxnDate <='" & Replace(Format(lSince, "yyyy-MM-dd"), " ", "T") & "' "
                        lPref = " AND "
                    End If


                ElseIf Not String.IsNullOrEmpty(pCreateDateFrom) OrElse Not String.IsNullOrEmpty(pCreateDateTo) OrElse Not String.IsNullOrEmpty(pCreateTimeFrom) OrElse Not String.IsNullOrEmpty(pCreateTimeTo) Then

                    lLimit = QBOGetLimit
                    If lSQL = "" Then
                        lSQL = "SELECT * FROM VendorCredit "
                    End If

                    ' Date and time are joined and trimmed, so a date alone stays a date and a
                    ' missing date leaves just the time text.
                    Dim lFrom As String = Trim(pCreateDateFrom & " " & pCreateTimeFrom)
                    Dim lTo As String = Trim(pCreateDateTo & " " & pCreateTimeTo)
                    If lFrom <> "" Then
                        If Not IsDate(lFrom) Then
                            pOutReason = "Date From is not a proper date " & lFrom
                            GoTo ExitTry
                        End If
                        ldDate = lFrom
                        ' Creation bounds keep only the date part: "2024-07-15 10:30" is sent as
                        ' '2024-07-15', dropping the time.
                        lSQL &= lPref & " MetaData.CreateTime >='" & Replace(Format(ldDate, "yyyy-MM-dd"), " ", "T") & "' "
                        lPref = " AND "
                    End If
                    If lTo <> "" Then
                        If Not IsDate(lTo) Then
                            pOutReason = "Date To is not a proper date " & lTo
                            GoTo ExitTry
                        End If
                        Dim lSince As DateTime
                        lSince = lTo
                        lSQL &= lPref & " MetaData.CreateTime <='" & Replace(Format(lSince, "yyyy-MM-dd"), " ", "T") & "' "
                        lPref = " AND "
                    End If

                ElseIf Not String.IsNullOrEmpty(pModDateFrom) OrElse Not String.IsNullOrEmpty(pModDateTo) OrElse Not String.IsNullOrEmpty(pModTimeFrom) OrElse Not String.IsNullOrEmpty(pModTimeTo) Then

                    lLimit = QBOGetLimit
                    If lSQL = "" Then
                        lSQL = "SELECT * FROM VendorCredit "
                    End If

                    Dim lFrom As String = Trim(pModDateFrom & " " & pModTimeFrom)
                    Dim lTo As String = Trim(pModDateTo & " " & pModTimeTo)
                    If lFrom <> "" Then
                        If Not IsDate(lFrom) Then
                            pOutReason = "Date From is not a proper date " & lFrom
                            GoTo ExitTry
                        End If
                        ldDate = lFrom
                        ' Modification bounds keep the time, and the space becomes T: "2024-07-15
                        ' 10:30" is sent as '2024-07-15T10:30:00'.
                        lSQL &= lPref & " MetaData.LastUpdatedTime >='" & Replace(Format(ldDate, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
                        lPref = " AND "
                    End If
                    If lTo <> "" Then
                        If Not IsDate(lTo) Then
                            pOutReason = "Date To is not a proper date " & lTo
                            GoTo ExitTry
                        End If
                        Dim lSince As DateTime
                        lSince = lTo
                        ' Without an end time the bound is pushed to the last second of that day,
                        ' so a To date of 2024-07-15 becomes 2024-07-15T23:59:59 and the whole day
                        ' is included.
                        If String.IsNullOrEmpty(pModTimeTo) Then lSince = lSince.Date.AddDays(1).AddSeconds(-1)
                        lSQL &= lPref & " MetaData.LastUpdatedTime <='" & Replace(Format(lSince, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
                        lPref = " AND "
                    End If
                ElseIf aIsNil(pId) AndAlso aIsNil(pDocNum) Then
                    ' lLimit keeps the default from the top of the function, so this unfiltered
                    ' query is paged.
                    lSQL = "SELECT * FROM VendorCredit "
                    ' A name alone is the vendor's: every page is read and only that vendor's
                    ' credits are kept below.
                    If Not aIsNil(pName) Then lVendorName = pName
                Else
                End If
                ' Applied on top of whichever date or no-filter group was chosen; the Id and
                ' DocNumber lookups never get it. psAll adds nothing.
                If pPaidStatus <> enPaidStatus.psAll Then
                    If pPaidStatus = enPaidStatus.psPaidOnly Then
                        lSQL = lSQL & lPref & " Balance = 0 "
                    ElseIf pPaidStatus = enPaidStatus.psNotPaidOnly Then
                        lSQL = lSQL & lPref & " Balance <> 0 "
                    Else
                    End If
                End If
            End If
        Catch ex As Exception
            ' An exception while building the query returns Nothing rather than an empty list.
            pOutReason = "abapi VendorCredit query failed " & ex.Message
            lOutList = Nothing
            GoTo ExitTry

        End Try

        lSQL2 = ""
        Try

            ' Example result: "SELECT * FROM VendorCredit  WHERE  TxnDate >='2024-07-01'
            ' STARTPOSITION %start%  MaxResults 1000 ".
            If lLimit <> "" Then
                If lUseStartPosition Then
                    lSQL = lSQL & " STARTPOSITION %start% "
                End If
                lSQL = lSQL & " MaxResults " & lLimit & " "
            End If
            Dim lLimitNum As Integer = Val(lLimit)
            Dim lCreditMemo As VendorCredit = Nothing
            ' The loop ends only on an empty page, so a final short page costs one more query that
            ' comes back empty.
            For lCnt As Integer = 0 To 99999
                ' Page n starts one past n times the page size, so with a limit of 1000 the third pass
                ' (lCnt = 2) sends STARTPOSITION 2001. When lLimit is empty, Val gives 0, but then
                ' the query has no placeholder and only one pass runs.
                lSQL2 = lSQL.Replace("%start%", Format(lCnt * lLimitNum + 1, "0"))


                fnDebug("AB API Vendor Credit Query Sub SQL=" & lSQL2, 5, False, True, True, False, False)
                qr = lQueryService.ExecuteIdsQuery(lSQL2)
                ' A null result or zero rows ends the paging.
                If qr Is Nothing OrElse Not qr.count > 0 Then Exit For

                For Each lCreditMemo In qr
                    ' With a name filter, credits with no VendorRef or another vendor's name are
                    ' skipped; the comparison ignores case.
                    If lVendorName <> "" AndAlso (lCreditMemo.VendorRef Is Nothing OrElse lCreditMemo.VendorRef.name <> lVendorName) Then Continue For
                    lOutList.Add(lCreditMemo)
                    ' The ByRef outputs are overwritten by each kept record, so a caller asking
                    ' for one record by Id gets it here; if nothing matches they keep the caller's
                    ' values.
                    pOutRetObj = lCreditMemo
                    pOutID = lCreditMemo.Id
                    pOutSyncToken = lCreditMemo.SyncToken
                Next
                ' Queries without the placeholder (Id, DocNumber, or no limit) are not paged.
                If Not lSQL.Contains("%start%") Then Exit For
            Next

        Catch ex As Exception

            ' Logs both the template and the last query actually sent, and returns Nothing,
            ' discarding any pages already read.
            pOutReason = "abapi VendorCredit query failed " & ex.Message & " SQL=" & lSQL & "//" & lSQL2
            lOutList = Nothing
        End Try

ExitTry:

        lCrNum = " none "
        ' The integer count is converted implicitly to text for the log line.
        If lOutList IsNot Nothing Then lCrNum = lOutList.Count
        fnDebug("AB API Vendor Credit Query Sub Exit " & lCrNum & " Range=" & lUseStartPosition, 5, False, True, True, False, False)

        Return lOutList
    End Function

    ''' <summary>
    ''' Same query-and-page flow as the vendor-credit query, but for credit memos, plus a list of
    ''' Ids (pIDAR) and an open/paid switch (pOpenStr). Unlike that function, it resets all ByRef
    ''' outputs at the start, returns rows collected before an exception instead of Nothing, and
    ''' sends the error through DoErrorsNoReturn.
    ''' </summary>
    Public Shared Function QBAPICreditMemoQuerySub(Optional ByVal pName As String = Nothing,
                                                 Optional ByVal pId As String = Nothing,
                                                 Optional ByVal pDocNum As String = Nothing,
                                                 Optional ByVal pTxnDateFrom As String = Nothing,
                                                 Optional ByVal pTxnDateTo As String = Nothing,
                                                 Optional ByVal pModDateFrom As String = Nothing,
                                                 Optional ByVal pModTimeFrom As String = Nothing,
                                                 Optional ByVal pModDateTo As String = Nothing,
                                                 Optional ByVal pModTimeTo As String = Nothing,
                                                 Optional ByVal pCreateTimeFrom As String = Nothing,
                                                 Optional ByVal pCreateDateTo As String = Nothing,
                                                 Optional ByVal pCreateTimeTo As String = Nothing,
                                                 Optional ByVal pIDAR() As String = Nothing,
                                                 Optional ByRef pOutID As String = "",
                                                 Optional ByRef pOutSyncToken As String = "",
                                                 Optional ByRef pOutRetObj As CreditMemo = Nothing,
                                                 Optional ByVal pOpenStr As String = "",
                                                 Optional ByRef pOutReason As String = "") As List(Of CreditMemo)
        '---------------------------------------------------
        Dim lMyList As String
        Dim lUseStartPosition As Boolean
        Dim lSQL As String
        Dim lLimit As String
        Dim ldDate As DateTime
        Dim lPref As String = " WHERE "
        Dim lOutList As List(Of CreditMemo) = New List(Of CreditMemo)
        Dim lQueryService As QueryService(Of CreditMemo) = New QueryService(Of CreditMemo)(theContext)
        Dim qr As Object
        Dim lSQL2 As String
        Dim lCustName As String = ""

        ' Resetting here means outputs are empty, not stale, when nothing matches.
        pOutReason = ""
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        ' Starting empty means any branch that does not set a limit (the Id-list branch) sends one
        ' query with no MaxResults.
        lLimit = ""

        Try
            fnDebug("AB API Credit Memo Query Sub Entered name=" & pName & " Doc=" & pDocNum & " id=" & pId & " txndatefrom=" & pTxnDateFrom & " txdateto=" & pTxnDateTo & " moddatefrom" & pModDateFrom & " ModTimeFrom=" & pModTimeFrom & " ModDateTo=" & pModDateTo & " ModTimeTo=" & pModTimeTo, 5, False, True, True, False, False)

            lUseStartPosition = (pId = "" AndAlso pDocNum = "")

            If pId <> "" Then
                lSQL = "SELECT * FROM CreditMemo WHERE Id = '" & EscapeQBOFld(pId) & "' "
                ' Only a single pass runs, because lUseStartPosition is False for an Id.
                lLimit = "2"
            ElseIf pDocNum <> "" Then
                lSQL = "SELECT * FROM CreditMemo WHERE DocNumber = '" & EscapeQBOFld(pDocNum) & "' "
                ' DocNumber uses the default limit for its one pass; no STARTPOSITION is added.
                lLimit = QBOGetLimit

            Else

                If Not String.IsNullOrEmpty(pTxnDateFrom) OrElse Not String.IsNullOrEmpty(pTxnDateTo) Then

                    lLimit = QBOGetLimit
                    If lSQL = "" Then
                        lSQL = "SELECT * FROM CreditMemo "
                    End If

                    If pTxnDateFrom <> "" Then
                        If Not IsDate(pTxnDateFrom) Then
                            pOutReason = "Date From is not a proper date " & pTxnDateFrom
                            ' Exit Try lands just after End Try at ExitTry, returning the empty
                            ' list with the reason and no error dialog.
                            Exit Try
                        End If
                        ldDate = pTxnDateFrom
                        lSQL &= lPref & " TxnDate >='" & Replace(Format(ldDate, "yyyy-MM-dd"), " ", "T") & "' "
                        lPref = " AND "
                    End If
                    If pTxnDateTo <> "" Then
                        If Not IsDate(pTxnDateTo) Then
                            pOutReason = "Date To is not a proper date " & pTxnDateTo
                            Exit Try
                        End If
                        Dim lSince As DateTime
                        lSince = pTxnDateTo
                        lSQL &= lPref & " TxnDate <='" & Replace(Format(lSince, "yyyy-MM-dd"), " ", "T") & "' "
                        lPref = " AND "
                    End If

                ElseIf Not String.IsNullOrEmpty(pModDateFrom) OrElse Not String.IsNullOrEmpty(pModDateTo) OrElse Not String.IsNullOrEmpty(pModTimeFrom) OrElse Not String.IsNullOrEmpty(pModTimeTo) Then

                    lLimit = QBOGetLimit
                    If lSQL = "" Then
                        lSQL = "SELECT * FROM CreditMemo "
                    End If

                    Dim lFrom As String = Trim(pModDateFrom & " " & pModTimeFrom)
                    Dim lTo As String = Trim(pModDateTo & " " & pModTimeTo)
                    If lFrom <> "" Then
                        If Not IsDate(lFrom) Then
                            pOutReason = "Date From is not a proper date " & lFrom
                            Exit Try
                        End If
                        ldDate = lFrom
                        lSQL &= lPref & " MetaData.LastUpdatedTime >='" & Replace(Format(ldDate, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
                        lPref = " AND "
                    End If
                    If lTo <> "" Then
                        If Not IsDate(lTo) Then
                            pOutReason = "Date To is not a proper date " & lTo
                            Exit Try
                        End If
                        Dim lSince As DateTime
                        lSince = lTo
                        ' Same end-of-day widening as in the vendor-credit query: a To date with
                        ' no time covers through 23:59:59.
                        If String.IsNullOrEmpty(pModTimeTo) Then lSince = lSince.Date.AddDays(1).AddSeconds(-1)
                        lSQL &= lPref & " MetaData.LastUpdatedTime <='" & Replace(Format(lSince, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
                        lPref = " AND "
                    End If

                ElseIf pName = "" AndAlso pId = "" AndAlso pDocNum = "" AndAlso pIDAR Is Nothing Then
                    If Not ThisIsAWebApp Then
                        lSQL = "SELECT * FROM CreditMemo "
                        lLimit = QBOGetLimit
                    End If

                ElseIf pIDAR IsNot Nothing Then
                    ' The elements are joined as given with no escaping, so each must already be
                    ' quoted, as in '123','456'.
                    lMyList = Join(pIDAR, ",")         '("'123','123'")
                    ' lLimit stays empty here, so the whole list is fetched in one query without
                    ' MaxResults.
                    lSQL = "SELECT * FROM CreditMemo WHERE ID IN (" & lMyList & ")"
                Else
                    ' A name alone is the customer's: every page is read and only that customer's
                    ' memos are kept below.
                    lSQL = "SELECT * FROM CreditMemo "
                    lLimit = QBOGetLimit
                    lCustName = pName
                End If
            End If

            ' After uppercasing, a value starting with T, Y or 1 selects open memos (Balance not
            ' 0), and anything else selects fully paid ones. For example, "yes" gives open and "no"
            ' gives paid. This filter is added on top of whichever filter group was chosen.
            If pOpenStr <> "" Then
                pOpenStr = pOpenStr.ToUpper
                B = pOpenStr.StartsWith("T") OrElse pOpenStr.StartsWith("Y") OrElse pOpenStr.StartsWith("1")
                ' Checks whether the chosen group already opened a WHERE clause (Id, DocNumber,
                ' dates, Id list) so the balance test is joined with AND; otherwise it opens one.
                lPref = If(InStr(lSQL, " WHERE ") > 0, " AND ", " WHERE ")
                If B Then
                    ' Compares Balance with a quoted '0', unlike the unquoted 0 in the
                    ' vendor-credit query.
                    lSQL &= lPref & " Balance <> '0' "
                Else
                    lSQL &= lPref & " Balance = '0' "
                End If
            End If
            lSQL2 = ""
            If lLimit <> "" Then
                If lUseStartPosition Then
                    lSQL = lSQL & " STARTPOSITION %start% "
                End If
                lSQL = lSQL & " MaxResults " & lLimit & " "
            End If
            Dim lLimitNum As Integer = Val(lLimit)
            Dim lCreditMemo As CreditMemo = Nothing
            For lCnt As Integer = 0 To 99999
                ' Same paging arithmetic as the vendor-credit query: pass lCnt starts at lCnt
                ' times the limit plus 1.
                lSQL2 = lSQL.Replace("%start%", Format(lCnt * lLimitNum + 1, "0"))

                fnDebug("AB API Credit Memo Query Sub SQL=" & lSQL2, 5, False, True, True, False, False)
                qr = lQueryService.ExecuteIdsQuery(lSQL2)
                If qr Is Nothing OrElse Not qr.count > 0 Then Exit For

                For Each lCreditMemo In qr
                    ' With a name filter, memos lacking a CustomerRef or naming another customer
                    ' are skipped; the match ignores case.
                    If lCustName <> "" AndAlso (lCreditMemo.CustomerRef Is Nothing OrElse lCreditMemo.CustomerRef.name <> lCustName) Then Continue For
                    lOutList.Add(lCreditMemo)
                    pOutRetObj = lCreditMemo
                    pOutID = lCreditMemo.Id
                    pOutSyncToken = lCreditMemo.SyncToken
                Next
                ' A query with no placeholder runs once.
                If Not lSQL.Contains("%start%") Then Exit For
            Next
        Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            ' The reason combines the VB error number, the message and, when present, the inner
            ' exception message.
            pOutReason = "AB API Credit Memo Query Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Call Right(ex.StackTrace, 10)

            If MyTesting Then
                System.Diagnostics.Debugger.Break()
            End If


            ' The reason and a tab-separated line with InCntWorkingOn and TheName are handed to
            ' DoErrorsNoReturn.
            Call DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
            ' lOutList is not cleared, so any memos collected before the failure are still
            ' returned.
            GoTo ExitTry
        End Try

ExitTry:
        ' lMyList is reused here as the count text for the exit log.
        lMyList = " count=none "
        If lOutList IsNot Nothing Then lMyList = " count=" & lOutList.Count

        fnDebug("AB API Credit Memo Query Sub Exit " & lMyList & " Range=" & lUseStartPosition, 5, False, True, True, False, False)

        Return lOutList

    End Function

#End Region

End Class
