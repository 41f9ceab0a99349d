' Two shared query functions on the partial class QBAPIV3Cl build QuickBooks Online query text for
' TimeActivity and Payment records from optional filter arguments, run it through the Intuit IPP
' QueryService bound to the shared theContext, and return the matches as a list. Each function
' follows the same path: reset the ByRef outputs, build the query in a first Try, page through
' results in a second Try, then log and return at the Catch1 label. A validation failure jumps
' straight to Catch1 and leaves an empty list with pOutReason set, while an exception returns
' Nothing. Option Compare Text makes the = and <> string operators case-insensitive, but it does
' not affect method calls such as Contains or StartsWith.
Option Compare Text

Imports System.Security.Cryptography

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports System.Web
Imports Intuit.Ipp.GlobalTaxService
Imports System.Collections.Concurrent

Partial Public Class QBAPIV3Cl




    ''' <summary>
    ''' Returns TimeActivity records matching the filters, or Nothing if the service throws. Filters
    ''' are chosen by priority: an Id excludes all others, EmployeeRef comes from pNameId or from
    ''' resolving pName, and DocNumber and paid status combine with the rest. Transaction dates win
    ''' over modification dates, and the ID list is used only when neither date filter is set. The
    ''' ByRef outputs describe the last record added.
    ''' </summary>
    Public Shared Function QBAPITimeActivityQuerySub(Optional pName As String = Nothing, Optional pId As String = "", Optional pNameId As String = "", Optional pFullyQualifiedName As String = "", Optional pDocNum As String = "", Optional pDocNumFrom As String = "", Optional pDocNumTo As String = "", Optional pTxnDateFrom As String = "", Optional pTxnDateTo As String = "", Optional pModDateFrom As String = "", Optional pModTimeFrom As String = "", Optional pModDateTo As String = "", Optional pModTimeTo As String = "", Optional pCreateDateFrom As String = Nothing, Optional pCreateTimeFrom As String = Nothing, Optional pCreateDateTo As String = Nothing, Optional pCreateTimeTo As String = Nothing, Optional pIDAR() As String = Nothing, Optional pPaidStatus As QBAPIV3Cl.enPaidStatus = enPaidStatus.psAll, Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutRetObj As TimeActivity = Nothing, Optional ByRef pOutCollection As Collection = Nothing, Optional pSortFld As String = "", Optional pSortOrderDescending As Boolean = False, Optional pDoStartingWith As Boolean = False, Optional pEndingWildCard As String = "", Optional ByRef pOutReason As String = "") As List(Of TimeActivity)
        Dim sCols As String = "" ' only applies to QBO for QB passed as is from Connector
        Dim sCriteria As String = ""
        Dim sSQL As String = "SELECT * FROM TimeActivity "
        Dim dfrom, dto As DateTime
        ' QBOGetLimit sets the page size. If it is empty, neither MaxResults nor STARTPOSITION is
        ' added, so only one unpaged request is sent.
        Dim maxresults As String = QBAPIV3Cl.QBOGetLimit
        Dim sWhere As String = " WHERE "

        Dim bRange As Boolean

        pOutReason = ""

        bRange = Nothing
        Dim retList As List(Of TimeActivity)
        Dim results As Intuit.Ipp.QueryFilter.QueryService(Of TimeActivity)


        Dim trc As String = "AB API TimeActivity Query Sub Entered name=" & pName & " Doc=" & pDocNum & " DocFrom=" & pDocNumFrom & " DocTo=" & pDocNumTo & " id=" & pId &
            " txndatefrom=" & pTxnDateFrom & " txdateto=" & pTxnDateTo & " moddatefrom" & pModDateFrom & " ModTimeFrom=" & pModTimeFrom & " ModDateTo=" & pModDateTo & " ModTimeTo=" & pModTimeTo
        Call fnDebug(trc, 5, False, True)

        ' Paging is used only for open-ended searches. A lookup by Id or exact DocNumber is
        ' expected to be small, so it gets no STARTPOSITION placeholder, and the loop below then
        ' stops after one request. In VB, a Nothing string equals "", so defaulted arguments count
        ' as empty here.
        bRange = (pId = "" AndAlso pDocNum = "")

        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        ' The caller's collection is always replaced. It stays Nothing if validation fails before
        ' the fetch, and otherwise it becomes a new Collection at the fetch step.
        pOutCollection = Nothing

        retList = New List(Of TimeActivity)
        results = New Intuit.Ipp.QueryFilter.QueryService(Of TimeActivity)(theContext)
        Dim entities As Object = Nothing

        Try
            If pId <> "" Then
                ' A record Id overrides every other filter, because all other conditions sit in
                ' the Else branch.
                sSQL = sSQL & sWhere & " Id = '" & EscapeQBOFld(pId) & "' "
                sWhere = " AND "
            Else
                If pNameId <> "" Then
                    sSQL = sSQL & sWhere & " EmployeeRef = '" & EscapeQBOFld(pNameId) & "' "
                    sWhere = " AND "
                ElseIf pName <> "" Then
                    ' A colon-qualified name such as "A:B:C" is reduced to its last segment "C"
                    ' before the employee lookup. The full text is kept only in the local
                    ' pFullyQualifiedName.
                    If pName.Contains(":") Then
                        pFullyQualifiedName = pName
                        Dim sa As String()
                        sa = Split(pName, ":", , vbTextCompare)
                        pName = sa(sa.Length - 1)
                    End If
                    ' In starts-with mode no EmployeeRef condition is added. Instead, records are
                    ' filtered on the client side by a name prefix in the fetch loop.
                    If pDoStartingWith = False Then  '' does not work well for starting with and multiple
                        Dim strFrom As String = ""
                        ' A negative index from the lookup means no match. The function then
                        ' returns an empty list with the reason set, and no query is sent. pNameId
                        ' is used for the EmployeeRef filter only after this lookup succeeds.
                        If GetEmployeeNdx(pName, False, True, Nothing, pNameId, "", "", "", "", pDoStartingWith, pEndingWildCard, pOutReason) < 0 Then
                            pOutReason = "Name was not found " & pName
                            GoTo Catch1
                        End If
                        sSQL = sSQL & sWhere & " EmployeeRef= '" & EscapeQBOFld(pNameId) & "' "  '' need to use - qbid3 as the ID can change over time
                        sWhere = " AND "
                    End If
                End If
                ' An exact DocNumber takes priority over a range. For example, From "100" with To
                ' "200" produces DocNumber >= '100' AND DocNumber <= '200', and From alone leaves
                ' the upper end open.
                If pDocNum <> "" Then
                    sSQL = sSQL & sWhere & " DocNumber = '" & EscapeQBOFld(pDocNum) & "'  "
                    sWhere = " AND "
                ElseIf pDocNumFrom <> "" Then
                    sSQL = sSQL & sWhere & " DocNumber >= '" & EscapeQBOFld(pDocNumFrom) & "'  "
                    sWhere = " AND "
                    If pDocNumTo <> "" Then
                        sSQL = sSQL & sWhere & " DocNumber <= '" & EscapeQBOFld(pDocNumTo) & "'  "
                    End If
                ElseIf pDocNumTo <> "" Then
                    sSQL = sSQL & sWhere & " DocNumber <= '" & EscapeQBOFld(pDocNumTo) & "'  "
                    sWhere = " AND "
                End If
                ' Transaction-date bounds exclude the modification-date branch and the ID-list
                ' branch because of the ElseIf chain. Each date given must pass IsDate first, and
                ' is then written as yyyy-MM-dd.
                If pTxnDateFrom <> "" OrElse pTxnDateTo <> "" Then
                    maxresults = QBAPIV3Cl.QBOGetLimit
                    If sSQL = "" Then
                        sSQL = "SELECT * FROM TimeActivity "
                    End If
                    If pTxnDateFrom <> "" Then
                        ' An unparseable date ends the call with a reason and an empty list, and
                        ' no query is sent.
                        If Not IsDate(pTxnDateFrom) Then
                            pOutReason = "Date From is not a proper date " & pTxnDateFrom
                            GoTo Catch1
                        End If
                        dfrom = pTxnDateFrom
                        sSQL = sSQL & sWhere & " TxnDate >='" & Replace(Format(dfrom, "yyyy-MM-dd"), " ", "T") & "' "
                        sWhere = " AND "
                    End If
                    If pTxnDateTo <> "" Then
                        If Not IsDate(pTxnDateTo) Then
                            pOutReason = "Date To is not a proper date " & pTxnDateTo
                            GoTo Catch1
                        End If
                        dto = pTxnDateTo
                        sSQL = sSQL & sWhere & " TxnDate <='" & Replace(Format(dto, "yyyy-MM-dd"), " ", "T") & "' "
                        sWhere = " AND "
                    End If
                ElseIf pModDateFrom <> "" OrElse pModDateTo <> "" OrElse pModTimeFrom <> "" OrElse pModTimeTo <> "" Then
                    If pModDateFrom <> "" Then
                        If Not IsDate(pModDateFrom) Then
                            pOutReason = "Mod Date From not a date " & pModDateFrom
                            GoTo Catch1
                        End If
                        ' Without a time part, the modification date goes into the query as
                        ' passed, without reformatting. With one, the date and time for that
                        ' bound are combined into one timestamp.
                        If pModTimeFrom = "" Then
                            sSQL = sSQL & sWhere & "MetaData.LastUpdatedTime >= '" & pModDateFrom & "' "
                        Else
                            ' When both a date and a time are given, they are combined and sent as
                            ' yyyy-MM-ddTHH:mm:ss. For example, a date with the time "14:30"
                            ' becomes that day followed by T14:30:00.
                            sSQL = sSQL & sWhere & "MetaData.LastUpdatedTime >= '" & Replace(Format(CDate(pModDateFrom & " " & pModTimeFrom), "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
                        End If
                        sWhere = " AND "
                    End If
                    If pModDateTo <> "" Then
                        If Not IsDate(pModDateTo) Then
                            pOutReason = "Mod Date To not a date " & pModDateTo
                            GoTo Catch1
                        End If
                        If pModTimeTo = "" Then
                            sSQL = sSQL & sWhere & "MetaData.LastUpdatedTime <= '" & pModDateTo & "' "
                        Else
                            sSQL = sSQL & sWhere & "MetaData.LastUpdatedTime <= '" & Replace(Format(CDate(pModDateTo & " " & pModTimeTo), "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
                        End If
                        sWhere = " AND "
                    End If
                ElseIf pName <> "" OrElse pId <> "" OrElse pDocNum <> "" OrElse pIDAR IsNot Nothing Then
                    ' The ids are joined without quotes. This list only applies when no date
                    ' filter is set.
                    If Not pIDAR Is Nothing Then
                        ' An array such as {"5","9"} produces ID IN (5,9).
                        sCriteria = Join(pIDAR, ",")
                        sSQL = sSQL & " " & sWhere & " ID IN (" & sCriteria & ")"
                        sWhere = " AND "
                    End If
                End If
                ' Paid-status filtering is a Balance comparison. psAll adds no condition.
                If pPaidStatus = enPaidStatus.psNotPaidOnly Then
                    sSQL = sSQL & sWhere & "Balance > '0' "
                    sWhere = " AND "
                ElseIf pPaidStatus = enPaidStatus.psPaidOnly Then
                    sSQL = sSQL & sWhere & "Balance = '0' "
                    sWhere = " AND "
                End If
                If pSortFld <> "" Then
                    ' The sort clause comes before STARTPOSITION and MaxResults, so those clauses
                    ' always follow it in the query text.
                    sSQL = sSQL & " ORDERBY " & pSortFld
                    If pSortOrderDescending Then sSQL = sSQL & " DESC "
                End If
            End If


            If maxresults <> "" Then
                ' The %start% token is replaced per page in the fetch loop. Without it, the loop
                ' exits after the first page.
                If bRange = True Then sSQL = sSQL & " STARTPOSITION %start% "
                sSQL = sSQL & " MaxResults " & maxresults & " "  '' add max results!
            End If
            If pName <> "" Then
                If sSQL <> "" Then
                End If
            End If
        Catch ex As Exception
            pOutReason = "abapi TimeActivity query failed " & ex.Message
            ' When an inner exception carries a message, that message replaces the whole reason,
            ' including the prefix.
            If Not ex.InnerException Is Nothing AndAlso Not (ex.InnerException.Message Is Nothing) Then
                pOutReason = ex.InnerException.Message
            End If
            retList = Nothing
            GoTo Catch1
        End Try

        Dim sSQL2 As String = ""

        ' Val turns the limit text into the page size used for start offsets, for example "1000"
        ' to 1000. Empty text gives 0.
        Dim resultsCount As Integer = Val(maxresults)
        Try
            If pOutCollection Is Nothing Then
                pOutCollection = New Collection
            End If
            Dim rec As TimeActivity = Nothing
            ' Pages are fetched until one comes back empty. The "%start%" placeholder is rewritten
            ' as page index times the page size plus one: with the 1000 limit, the 1-based
            ' positions are 1, 1001, 2001 and so on. 99999 caps the number of pages.
            For pageNdx = 0 To 99999
                sSQL2 = sSQL.Replace("%start%", Format(pageNdx * resultsCount + 1, "0"))
                trc = "AB API TimeActivity Query Sub SQL=" & sSQL2
                Call fnDebug(trc, 5, False, True)
                ' entities is typed Object, so Count and the loop over it are resolved at run
                ' time.
                entities = results.ExecuteIdsQuery(sSQL2)
                ' An empty page ends the loop. For example, with a 1000 limit and 2500 matches,
                ' pages at 1, 1001 and 2001 return 1000, 1000 and 500 records, and the request at
                ' 3001 returns none.
                If entities Is Nothing OrElse Not entities.count > 0 Then
                    Exit For
                End If
                For Each rec In entities
                    Dim bOK As Boolean = True
                    ' The starts-with test is an upper-cased prefix match on NameAndId. For
                    ' example, "smi" keeps a record whose NameAndId begins with "SMITH".
                    If pDoStartingWith Then
                        Dim sNam As String = rec.NameAndId.ToUpper
                        bOK = sNam.StartsWith(pName.ToUpper)
                    End If
                    If bOK Then
                        retList.Add(rec)
                        pOutCollection.Add(rec)
                        ' These outputs are overwritten for each kept record, so after the loop
                        ' they hold the last record added.
                        pOutRetObj = rec
                        pOutID = rec.Id
                        pOutSyncToken = rec.SyncToken
                    End If
                Next
                If sSQL.Contains("%start%") = False Then Exit For
            Next
        Catch ex As Exception
            ' The reason includes both the query template and the last query text actually sent,
            ' separated by "///", to aid tracing.
            pOutReason = "abapi TimeActivity query failed " & ex.Message & " SQL=" & sSQL & "///" & sSQL2
            If Not ex.InnerException Is Nothing AndAlso Not (ex.InnerException.Message Is Nothing) Then
                pOutReason = ex.InnerException.Message
            End If
            retList = Nothing
        End Try
Catch1:

        ' sCriteria is reused here as the text for the exit trace: the record count, or " none "
        ' when the result is Nothing.
        sCriteria = " none "
        If Not retList Is Nothing Then
            sCriteria = retList.Count
        End If

        trc = "AB API TimeActivity Query Sub Exit " & sCriteria & ", Reason=" & pOutReason & " Range=" & bRange
        Call fnDebug(trc, 5, False, True)

        Return retList
    End Function   ''   QBAPITimeActivityQuerySub

    ''' <summary>
    ''' Returns Payment records filtered by customer, document number, transaction dates, paid
    ''' status and an ID list, using the same build, page and return flow as the TimeActivity query.
    ''' Unlike that query, a name is resolved before pNameId is used, the ID list combines with the
    ''' other filters, and pOutIsProject is reset and then handed to the customer lookup.
    ''' </summary>
    Public Shared Function QBAPIPaymentQuerySub(Optional pName As String = Nothing, Optional pId As String = Nothing, Optional pNameId As String = "", Optional pFullyQualifiedName As String = Nothing, Optional pDocNum As String = Nothing, Optional pTxnDateFrom As String = Nothing, Optional pTxnDateTo As String = Nothing, Optional pModDateFrom As String = Nothing, Optional pModTimeFrom As String = Nothing, Optional pModDateTo As String = Nothing, Optional pModTimeTo As String = Nothing, Optional pCreateDateFrom As String = Nothing, Optional pCreateTimeFrom As String = Nothing, Optional pCreateDateTo As String = Nothing, Optional pCreateTimeTo As String = Nothing, Optional pIDAR() As String = Nothing, Optional pPaidStatus As QBAPIV3Cl.enPaidStatus = enPaidStatus.psAll, Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutRetObj As Intuit.Ipp.Data.Payment = Nothing, Optional ByRef pOutCollection As Collection = Nothing, Optional pDoQueryIfNotInArray As Boolean = True, Optional ByRef pOutIsProject As Boolean = False, Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.Payment)
        Dim sCols As String = "" ' only applies to QBO for QB passed as is from Connector
        Dim sCriteria As String = ""
        Dim sSQL As String = "SELECT * FROM Payment "
        Dim dfrom, dto As DateTime
        Dim maxresults As String = QBAPIV3Cl.QBOGetLimit
        Dim sWhere As String = " WHERE "

        Dim bRange As Boolean

        pOutReason = ""
        pOutIsProject = False

        bRange = Nothing
        Dim retList As List(Of Intuit.Ipp.Data.Payment)
        Dim results As Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.Payment)

        Dim trc As String = "AB API Payment Query Sub Entered name=" & pName & " Doc=" & pDocNum & " id=" & pId &
            " txndatefrom=" & pTxnDateFrom & " txdateto=" & pTxnDateTo & " moddatefrom" & pModDateFrom & " ModTimeFrom=" & pModTimeFrom & " ModDateTo=" & pModDateTo & " ModTimeTo=" & pModTimeTo
        Call fnDebug(trc, 5, False, True)

        bRange = (pId = "" AndAlso pDocNum = "")

        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        pOutCollection = Nothing

        retList = New List(Of Intuit.Ipp.Data.Payment)
        results = New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.Payment)(theContext)
        Dim entities As Object = Nothing

        Try
            If pId <> "" Then
                ' An Id lookup rebuilds the query from scratch and skips every other filter.
                sSQL = "SELECT * FROM " & "Payment" & " WHERE Id = '" & EscapeQBOFld(pId) & "' "
                sWhere = " AND "
            Else
                If pName <> "" Then
                    Dim strFrom As String = ""
                    ' pDoQueryIfNotInArray is passed to the customer lookup. A negative index ends
                    ' the call with "Name not found" and an empty list.
                    If GetCustomerNdx(pName, pDoQueryIfNotInArray, False, "", True, pNameId, "", Nothing, strFrom, "", False, "", pOutIsProject, pOutReason) < 0 Then
                        pOutReason = "Name not found " & pName
                        GoTo Catch1
                    End If
                    sSQL = sSQL & sWhere & "  CustomerRef = '" & EscapeQBOFld(pNameId) & "' "  '' need to use - qb3id as the ID can change over time
                    sWhere = " AND "
                ElseIf pNameId <> "" Then
                    sSQL = sSQL & sWhere & " CustomerRef = '" & EscapeQBOFld(pNameId) & "' "
                    sWhere = " AND "
                End If
                If pDocNum <> "" Then
                    sSQL = sSQL & sWhere & " DocNumber = '" & EscapeQBOFld(pDocNum) & "'  "
                    sWhere = " AND "
                End If
                ' IsNullOrEmpty is used because these parameters default to Nothing. Both bounds
                ' are optional and are validated the same way as in the TimeActivity query.
                If Not String.IsNullOrEmpty(pTxnDateFrom) OrElse Not String.IsNullOrEmpty(pTxnDateTo) Then
                    maxresults = QBAPIV3Cl.QBOGetLimit
                    If sSQL = "" Then
                        sSQL = "SELECT * FROM Payment "
                    End If
                    If pTxnDateFrom <> "" Then
                        If Not IsDate(pTxnDateFrom) Then
                            pOutReason = "Date From is not a proper date " & pTxnDateFrom
                            GoTo Catch1
                        End If
                        dfrom = pTxnDateFrom
                        sSQL = sSQL & sWhere & " TxnDate >='" & Replace(Format(dfrom, "yyyy-MM-dd"), " ", "T") & "' "
                        sWhere = " AND "
                    End If
                    If pTxnDateTo <> "" Then
                        If Not IsDate(pTxnDateTo) Then
                            pOutReason = "Date To is not a proper date " & pTxnDateTo
                            GoTo Catch1
                        End If
                        dto = pTxnDateTo
                        sSQL = sSQL & sWhere & " TxnDate <='" & Replace(Format(dto, "yyyy-MM-dd"), " ", "T") & "' "
                        sWhere = " AND "
                    End If
                End If
                ' sWhere still holding " WHERE " means no condition was added yet, so the query is
                ' reset to the bare SELECT. The modification-date arguments only take part in this
                ' check. No LastUpdatedTime condition is built in this function.
                If String.IsNullOrEmpty(pModDateFrom) AndAlso String.IsNullOrEmpty(pModDateTo) AndAlso
                    String.IsNullOrEmpty(pModTimeFrom) AndAlso String.IsNullOrEmpty(pModTimeTo) AndAlso pName = "" AndAlso pId = "" AndAlso pDocNum = "" AndAlso sWhere = " WHERE " Then
                    sSQL = "SELECT * FROM Payment  "
                End If
                If pPaidStatus = enPaidStatus.psNotPaidOnly Then
                    sSQL = sSQL & sWhere & "Balance > '0' "
                    sWhere = " AND "
                ElseIf pPaidStatus = enPaidStatus.psPaidOnly Then
                    sSQL = sSQL & sWhere & "Balance = '0' "
                    sWhere = " AND "
                End If
                ' The ID list is joined without quotes, as in the TimeActivity query, and is added
                ' alongside any earlier conditions.
                If Not pIDAR Is Nothing Then
                    sCriteria = Join(pIDAR, ",")
                    sSQL = sSQL & sWhere & "ID IN (" & sCriteria & ")"
                    sWhere = " AND "
                End If
                If pPaidStatus = enPaidStatus.psNotPaidOnly Then
                    sSQL = sSQL & sWhere & "Balance > '0' "
                    sWhere = " AND "
                ElseIf pPaidStatus = enPaidStatus.psPaidOnly Then
                    sSQL = sSQL & sWhere & "Balance = '0' "
                    sWhere = " AND "
                End If
            End If

            If maxresults <> "" Then
                If bRange = True Then sSQL = sSQL & " STARTPOSITION %start% "
                sSQL = sSQL & " MaxResults " & maxresults & " "  '' add max results!
            End If
            If pName <> "" Then
                If sSQL <> "" Then
                End If
            End If
        Catch ex As Exception
            ' Unlike the TimeActivity query, an inner exception message is not used here. The
            ' reason always starts with this prefix.
            pOutReason = "abapi Payment query failed " & ex.Message
            retList = Nothing
            GoTo Catch1
        End Try

        Dim sSQL2 As String = ""

        Dim resultsCount As Integer = Val(maxresults)
        Try
            If pOutCollection Is Nothing Then
                pOutCollection = New Collection
            End If
            Dim rec As Intuit.Ipp.Data.Payment = Nothing
            For pageNdx = 0 To 99999
                sSQL2 = sSQL.Replace("%start%", Format(pageNdx * resultsCount + 1, "0"))
                trc = "AB API Payment Query Sub SQL=" & sSQL2
                Call fnDebug(trc, 5, False, True)
                entities = results.ExecuteIdsQuery(sSQL2)
                If entities Is Nothing OrElse Not entities.count > 0 Then
                    Exit For
                End If
                ' Every returned record is kept, because there is no starts-with filtering for
                ' payments. The ByRef outputs end up describing the last record in the last page.
                For Each rec In entities
                    retList.Add(rec)
                    pOutCollection.Add(rec)
                    pOutRetObj = rec
                    pOutID = rec.Id
                    pOutSyncToken = rec.SyncToken
                Next
                If sSQL.Contains("%start%") = False Then Exit For
            Next
        Catch ex As Exception
            pOutReason = "abapi Payment query failed " & ex.Message & " SQL=" & sSQL & "///" & sSQL2
            retList = Nothing
        End Try
Catch1:

        sCriteria = " none "
        If Not retList Is Nothing Then
            sCriteria = retList.Count
        End If

        ' The exit trace reports the count and the range flag, but not pOutReason.
        trc = "AB API Payment Query Sub Exit " & sCriteria & " Range=" & bRange
        Call fnDebug(trc, 5, False, True)

        Return retList
    End Function   ''   QBAPIPaymentQuerySub

End Class
