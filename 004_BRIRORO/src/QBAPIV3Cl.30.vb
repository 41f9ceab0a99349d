' Builds query text for journal entries and bill payments from optional filter arguments, runs it
' through an Intuit QueryService bound to the shared theContext, and collects the returned
' entities into a list. Each function first resets its ByRef outputs. It then picks one group of
' filters by precedence, validates any date text, and appends a paging clause before executing.
' While results are read, the ByRef Id, SyncToken and object outputs are overwritten for each
' record, so they end up holding the last record read. Input that fails date validation returns an
' empty list with a reason, while an exception returns Nothing with the reason text. Option
' Compare Text makes every = and <> string test here case-insensitive, and an unset (Nothing)
' string argument compares equal to "".
Option Compare Text
Imports Microsoft.VisualBasic
Imports System.Math
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports System.Collections.Generic
Imports Intuit.Ipp.GlobalTaxService

Imports System.Web
Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Returns journal entries that match one filter group, chosen in this order: Id, DocNumber,
    ''' transaction date range, creation date/time range, last-updated range, then ID list or no
    ''' criteria. Once an earlier group matches, later ones are ignored, so an Id passed together
    ''' with dates queries by Id alone. The negative defaults of pType and pMaxResults mean not set.
    ''' pName only takes part in the no-criteria test and never enters the query text.
    ''' </summary>
    Public Shared Function QBAPIJournalEntryQuerySub(Optional pName As String = Nothing, Optional pId As String = Nothing, Optional pDocNum As String = Nothing, Optional pType As PaymentTypeEnum = -3,
                                         Optional pTxnDateFrom As String = Nothing, Optional pTxnDateTo As String = Nothing,
                                                         Optional pModDateFrom As String = Nothing, Optional pModTimeFrom As String = Nothing, Optional pModDateTo As String = Nothing, Optional pModTimeTo As String = Nothing,
                                                         Optional pCreateDateFrom As String = Nothing, Optional pCreateTimeFrom As String = Nothing, Optional pCreateDateTo As String = Nothing, Optional pCreateTimeTo As String = Nothing,
                                         Optional pIDAR() As String = Nothing,
                                         Optional ByRef pOutID As String = "",
                                         Optional ByRef pOutSyncToken As String = "",
                                          Optional ByRef pOutRetObj As Intuit.Ipp.Data.JournalEntry = Nothing, Optional pMaxResults As Integer = -4, Optional pXML As String = "", Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.JournalEntry)
        ' tWhereStr starts as Nothing. VB's & operator and the = "" tests treat Nothing as empty,
        ' so later appends and empty checks work without initialising it.
        Dim tWhereStr As String = Nothing
        Dim tIDStr As String = Nothing

        pOutReason = ""
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing

        QBAPIJournalEntryQuerySub = New List(Of Intuit.Ipp.Data.JournalEntry)
        Dim tDT1, tDT2 As Date
        ' Holds the word that joins the next condition: WHERE before the first one, then AND after
        ' each condition is added, so a From/To pair reads WHERE x >= ... AND x <= ...
        Dim tAND = " WHERE "
        Dim tServiceJournalEntry As Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.JournalEntry) = New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.JournalEntry)(theContext)
        Dim tQueryR As Object = Nothing
        ' Page size as text. QBOGetLimit supplies it unless a positive pMaxResults overrides it;
        ' for example, 250 makes every page 250 rows.
        Dim tQueryMax As String = QBOGetLimit
        If pMaxResults > 0 Then tQueryMax = CStr(pMaxResults)
        ' True only when neither Id nor DocNumber was given. Only then is a STARTPOSITION
        ' placeholder added and the result read page by page; Id and DocNumber lookups run a
        ' single query.
        Dim tYesDoAll As Boolean = (pId = "" And pDocNum = "") ' make ready to get all entries
        Try
            ' A non-empty pXML skips all filter building and goes straight to the paging stage
            ' with whatever tWhereStr holds.
            If Not pXML = "" Then GoTo GetXML
            If Not pId = "" Then
                ' MaxResults 2 here keeps the paging stage from appending the page size, because
                ' that stage first checks for an existing MaxResults.
                tWhereStr = "SELECT * FROM JournalEntry WHERE Id = '" & EscapeQBOFld(pId) & "' MaxResults 2"
            ElseIf Not pDocNum = "" Then
                tWhereStr = "SELECT * FROM JournalEntry WHERE DocNumber = '" & EscapeQBOFld(pDocNum) & "' "
                If pType >= 0 Then
                    tWhereStr &= " AND PaymentType = '" & pType.ToString & "' "
                End If
                ' A fixed 1000-row limit. Since tYesDoAll is false for this branch, only this
                ' single page is read.
                tWhereStr &= "  MaxResults 1000 "
            ElseIf Not String.IsNullOrEmpty(pTxnDateFrom) OrElse Not String.IsNullOrEmpty(pTxnDateTo) Then
                If pMaxResults <= 0 Then tQueryMax = QBOGetLimit
                If tWhereStr = "" Then tWhereStr = "SELECT * FROM JournalEntry "
                '1.0.1.12
                If pTxnDateFrom <> "" Then
                    If Not IsDate(pTxnDateFrom) Then
                        pOutReason = "Date From is not a proper date " & pTxnDateFrom
                        GoTo querysubx
                    Else
                        tDT1 = CDate(pTxnDateFrom)
                        ' yyyy-MM-dd contains no space, so the Replace changes nothing here. This
                        ' branch adds no MaxResults; the paging stage supplies it together with
                        ' STARTPOSITION.
                        tWhereStr &= tAND & " TxnDate >='" & Replace(Format(tDT1, "yyyy-MM-dd"), " ", "T") & "' "
                        tAND = " AND "
                    End If
                End If
                If pTxnDateTo <> "" Then
                    If Not IsDate(pTxnDateTo) Then
                        pOutReason = "Date To is not a proper date " & pTxnDateTo
                        GoTo querysubx
                    Else
                        tDT2 = CDate(pTxnDateTo)
                        tWhereStr &= tAND & " TxnDate <='" & Replace(Format(tDT2, "yyyy-MM-dd"), " ", "T") & "' "
                        tAND = " AND "
                    End If
                End If
            ElseIf Not String.IsNullOrEmpty(pCreateDateFrom) OrElse Not String.IsNullOrEmpty(pCreateDateTo) _
                OrElse Not String.IsNullOrEmpty(pCreateTimeFrom) OrElse Not String.IsNullOrEmpty(pCreateTimeTo) Then
                If pMaxResults <= 0 Then tQueryMax = QBOGetLimit
                If tWhereStr = "" Then tWhereStr = "SELECT * FROM JournalEntry "
                If pCreateDateFrom <> "" Then
                    If Not IsDate(pCreateDateFrom) Then
                        pOutReason = "Date From is not a proper date " & pCreateDateFrom
                        GoTo querysubx
                    Else
                        ' The date and time text is converted when it is assigned. Only the date
                        ' part was checked by IsDate, so a time that fails to parse throws here
                        ' and is reported by the Catch below. A given time reaches the filter.
                        tDT1 = Trim(pCreateDateFrom & " " & pCreateTimeFrom)
                        ' With a time, the format yields the date and time separated by a space,
                        ' which Replace turns into T; for example, a 13:05 time ends in T13:05:00.
                        ' Without a time, only the date is written.
                        tWhereStr &= tAND & " MetaData.CreateTime >='" & Replace(Format(tDT1, If(pCreateTimeFrom <> "", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd")), " ", "T") & "' "
                        tAND = " AND "
                    End If
                End If
                If pCreateDateTo <> "" Then
                    If Not IsDate(pCreateDateTo) Then
                        pOutReason = "Date To is not a proper date " & pCreateDateTo
                        GoTo querysubx
                    Else
                        tDT2 = Trim(pCreateDateTo & " " & pCreateTimeTo)
                        tWhereStr &= tAND & " MetaData.CreateTime <='" & Replace(Format(tDT2, If(pCreateTimeTo <> "", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd")), " ", "T") & "' "
                        tAND = " AND "
                    End If
                End If
            ElseIf Not String.IsNullOrEmpty(pModDateFrom) OrElse Not String.IsNullOrEmpty(pModDateTo) _
                OrElse Not String.IsNullOrEmpty(pModTimeFrom) OrElse Not String.IsNullOrEmpty(pModTimeTo) Then
                If pMaxResults <= 0 Then tQueryMax = QBOGetLimit
                If tWhereStr = "" Then tWhereStr = "SELECT * FROM JournalEntry "
                'MetaData.LastUpdatedTime <= '2014-08-08T16:00:00-08:00'"
                If pModDateFrom <> "" Then
                    If Not IsDate(pModDateFrom) Then
                        pOutReason = "Date From is not a proper date " & pModDateFrom
                        GoTo querysubx
                    Else
                        tDT1 = CDate(pModDateFrom)
                        tWhereStr &= tAND & " MetaData.LastUpdatedTime >='" & Replace(Format(tDT1, "yyyy-MM-dd"), " ", "T") & "' "
                        tAND = " AND "
                    End If
                End If
                If pModDateTo <> "" Then
                    If Not IsDate(pModDateTo) Then
                        pOutReason = "Date To is not a proper date " & pModDateTo
                        GoTo querysubx
                    Else
                        tDT2 = CDate(pModDateTo)
                        tWhereStr &= tAND & " MetaData.LastUpdatedTime <='" & Replace(Format(tDT2, "yyyy-MM-dd"), " ", "T") & "' "
                        tAND = " AND "
                    End If
                End If
            Else
                ' With no Id, DocNumber, name or ID list, the query runs right here with a
                ' 1000-row limit and returns directly. This skips paging and leaves the ByRef Id,
                ' SyncToken and object outputs empty.
                If pName = "" AndAlso pId = "" AndAlso pDocNum = "" AndAlso pIDAR Is Nothing Then
                    'no selection criteria of note
                    '1.0.0.14
                    '1.13.0.8
                    tWhereStr = "SELECT * FROM JournalEntry  "
                    If pType >= 0 Then
                        tWhereStr &= " WHERE PaymentType = '" & pType.ToString & "' "
                    End If
                    tWhereStr &= " MaxResults 1000 "
                    tQueryR = tServiceJournalEntry.ExecuteIdsQuery(tWhereStr)
                    For Each tDS In tQueryR
                        QBAPIJournalEntryQuerySub.Add(tDS)
                    Next
                    Return QBAPIJournalEntryQuerySub
                ElseIf pIDAR IsNot Nothing Then
                    ' IDs are joined as given, with commas and no quotes; for example, {"5","9"}
                    ' gives ID IN (5,9). tYesDoAll is true here, so the list is read in pages.
                    tIDStr = Join(pIDAR, ",")
                    tWhereStr = "SELECT * FROM JournalEntry WHERE ID IN (" & tIDStr & ")"
                End If
            End If

        Catch ex As Exception
            ' An error while building the query returns Nothing instead of the empty list. Nothing
            ' therefore marks a failure, while an empty list means no match or an invalid date.
            pOutReason = "abapi JournalEntry query failed " & ex.Message
            Right(ex.StackTrace, 10)
            QBAPIJournalEntryQuerySub = Nothing
            GoTo querysubx
        End Try
' Paging stage: adds a STARTPOSITION placeholder for multi-page reads and a MaxResults clause when
' none is present, then repeats the query page by page.
GetXML:
        Dim tSQL As String = ""
        Try
            If Not tQueryMax = "" Then
                If tYesDoAll Then
                    tWhereStr &= " STARTPOSITION %start% "
                End If
                ' String.Contains is case-sensitive regardless of Option Compare Text. It still
                ' matches because every branch spells MaxResults the same way.
                If Not tWhereStr.Contains("MaxResults") Then
                    tWhereStr &= " MaxResults " & tQueryMax & " " ' max 1000,
                End If
            End If
            Dim tQueryMax1 As Integer = Val(tQueryMax)
            Dim tJEC As Intuit.Ipp.Data.JournalEntry
            Dim tloopcnt As Integer = 0
            Do
                ' Start positions step by the page size: with a limit of 1000 they are 1, 1001,
                ' 2001 and so on.
                tSQL = tWhereStr.Replace("%start%", Format(tloopcnt * tQueryMax1 + 1, "0"))
                fnDebug("AB API Journal Entry Query Sub SQL=" & tSQL, 5, False, True, True, False, False)
                tQueryR = tServiceJournalEntry.ExecuteIdsQuery(tSQL)
                ' The loop ends only on an empty or missing page, so a final partial page still
                ' costs one more query that returns nothing.
                If tQueryR Is Nothing OrElse tQueryR.count <= 0 Then Exit Do
                For Each tJEC In tQueryR
                    QBAPIJournalEntryQuerySub.Add(tJEC)
                    ' These are overwritten for each record, so after the loop the outputs
                    ' describe the last entry returned.
                    pOutRetObj = tJEC
                    pOutID = tJEC.Id
                    pOutSyncToken = tJEC.SyncToken '2.0.14
                Next
                ' Without the placeholder, each pass would repeat the same query and return the
                ' same rows, so single-shot queries stop after one page.
                If Not tWhereStr.Contains("%start%") Then Exit Do
                ' The loop condition caps the reads at 99999 pages.
                tloopcnt += 1
            Loop While tloopcnt < 99999
        Catch ex As Exception
            ' Both the template with %start% and the last substituted SQL are reported, which
            ' shows which page failed.
            pOutReason = "abapi JournalEntry query failed " & ex.Message & " SQL=" & tWhereStr & "///" & tSQL
            Right(ex.StackTrace, 10)
            QBAPIJournalEntryQuerySub = Nothing
        End Try  '

' Validation failures jump here with the list still empty; exceptions arrive with it set to
' Nothing.
querysubx:
        Return QBAPIJournalEntryQuerySub

    End Function

    ''' <summary>
    ''' Returns bill payments filtered by Id, by DocNumber, by a DocNumber range, or by a
    ''' combination of ID list, date ranges and bank account; the range branch ignores the date and
    ''' bank filters. Matches can also be appended to the caller's Collection. pMaxResults is text
    ''' and sets the page size.
    ''' </summary>
    Public Shared Function QBAPIBillPaymentQuerySub(Optional pName As String = "", Optional pId As String = "", Optional pDocNum As String = "", Optional pDocNumFrom As String = "", Optional pDocNumTo As String = "", Optional pType As PaymentTypeEnum = -3, Optional pDateFromStr As String = "", Optional pDateToStr As String = "",
                                                         Optional pDateTimeLastUpdatedFromStr As String = "",
                                                         Optional pDateTimeLastUpdatedToStr As String = "",
                                                         Optional pDateTimeCreatedFromStr As String = "",
                                                         Optional pDateTimeCreatedToStr As String = "",
                                         Optional pIDAR() As String = Nothing,
                                         Optional ByRef pOutID As String = "",
                                         Optional ByRef pOutSyncToken As String = "",
                                                         Optional ByRef pOutRetObj As Intuit.Ipp.Data.BillPayment = Nothing,
                               Optional pBankAccnt As String = "",
                               Optional ByRef pOutInBankAccntId As String = "",
                                         Optional pDoCollection As Boolean = False, Optional pClearCollection As Boolean = False, Optional ByRef pCollection As Collection = Nothing,
                         Optional pStartPosition As Integer = -4, Optional pMaxResults As String = "1000", Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.BillPayment)
        Dim tWhereStr As String = Nothing
        Dim tIDStr As String = Nothing
        Dim tX1, Tcntcol As Integer
        pOutReason = ""
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        QBAPIBillPaymentQuerySub = New List(Of Intuit.Ipp.Data.BillPayment)
        Dim tServiceBillPayment As Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.BillPayment) = New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.BillPayment)(theContext)
        Dim tAND As String = " WHERE "
        Dim tQueryR As Object = Nothing
        ' Page size as text. The Id and DocNumber branches replace it, and an empty value leaves
        ' out the paging clause.
        Dim tQueryMax As String = pMaxResults
        Dim tLoopStartPosition As Integer = 1
        Dim tSQL As String = ""
        Dim tBP As Intuit.Ipp.Data.BillPayment
        ' Logs all filter inputs, including any bank account Id passed in, before anything else
        ' runs.
        fnDebug("AB API Bill Payment Check Query Sub Entry Name=" & pName & " Bank=" & pBankAccnt & " BankId=" & pOutInBankAccntId & " Docno=" & pDocNum & " DocNo From=" & pDocNumFrom & " DocnoTo=" & pDocNumTo _
            & " From Txn Date=" & pDateFromStr & " ToTxnDate=" & pDateToStr _
              & " pDateTimeLastUpdatedFromStr=" & pDateTimeLastUpdatedFromStr & " pDateTimeLastUpdatedToStr=" & pDateTimeLastUpdatedToStr _
              & " pDateTimeCreatedFromStr=" & pDateTimeCreatedFromStr & " pDateTimeCreatedToStr=" & pDateTimeCreatedToStr, 5, False, True, True, False, False)
        ' pType is overwritten with -9, so every pType >= 0 test below is false and no payment
        ' type condition is ever added, whatever the caller passes.
        pType = CType(-9, PaymentTypeEnum)
        ' A new Collection replaces the caller's when none was passed or pClearCollection is set.
        ' Otherwise records are added after its existing items, and only when pDoCollection is
        ' true.
        If pCollection Is Nothing OrElse pClearCollection Then pCollection = New Collection
        Try
            tWhereStr = "SELECT * FROM BillPayment "
            '1.9.29
            If Not pId = "" Then
                tWhereStr = "SELECT * FROM BillPayment WHERE Id = '" & EscapeQBOFld(pId) & "' "
                ' With page size 2 and a non-empty pMaxResults, the paging clause becomes
                ' STARTPOSITION 1 MaxResults 2.
                tQueryMax = "2"
                tAND = " AND "
            ElseIf Not pDocNum = "" Then
                tWhereStr = "SELECT * FROM BillPayment WHERE DocNumber = '" & EscapeQBOFld(pDocNum) & "' "
                tAND = " AND "
                If pType >= 0 Then
                    tWhereStr &= " PayType = '" & pType.ToString & "' "
                End If
                tQueryMax = QBOGetLimit
            ElseIf Not pDocNumFrom = "" OrElse Not pDocNumTo = "" Then
                If Not pDocNumFrom = "" Then
                    tWhereStr &= tAND & " DocNumber >= '" & EscapeQBOFld(pDocNumFrom) & "' "
                    tAND = " AND "
                End If
                If Not pDocNumTo = "" Then
                    tWhereStr &= tAND & " DocNumber <= '" & EscapeQBOFld(pDocNumTo) & "' "
                    tAND = " AND "
                End If
            Else
                '1.3.38
                '1.3.39 adds from to
                If Not String.IsNullOrEmpty(pDateTimeLastUpdatedFromStr) OrElse Not String.IsNullOrEmpty(pDateTimeLastUpdatedToStr) Then

                    tX1 = tX1
                End If
                ' pId and pDocNum are empty in this branch. Without a name or an ID list the base
                ' SELECT is reset, and tAND is still WHERE.
                If pName = "" AndAlso pId = "" AndAlso pDocNum = "" AndAlso pIDAR Is Nothing Then
                    '1.9.28
                    tWhereStr = "SELECT * FROM BillPayment   "
                    If pType >= 0 Then
                        tWhereStr &= " WHERE PaymentType = '" & pType.ToString & "' "
                        tAND = " AND "
                    End If
                ElseIf pIDAR IsNot Nothing Then
                    tIDStr = Join(pIDAR, ",")
                    tWhereStr &= " WHERE ID IN (" & tIDStr & ")"
                    tAND = " AND "
                End If

                ' Each date or timestamp bound is parsed with Date.TryParse and written as
                ' yyyy-MM-dd only, so any time of day in the last-updated or created text is
                ' dropped from the condition. A parse failure sets pOutReason and returns the
                ' empty list.
                If Not String.IsNullOrEmpty(pDateFromStr) Then
                    If Not Date.TryParse(pDateFromStr, DT1) Then '1.3.38
                        pOutReason = "Invalid Txn from date " & pDateFromStr
                        GoTo querysubx
                    End If
                    tWhereStr &= tAND & "TxnDate >=  '" & Format(DT1, "yyyy-MM-dd") & "' "
                    tAND = " AND "
                End If
                If Not String.IsNullOrEmpty(pDateToStr) Then
                    '1.3.38
                    If Not Date.TryParse(pDateToStr, DT1) Then
                        pOutReason = "Invalid Txn To date " & pDateToStr
                        GoTo querysubx
                    End If
                    tWhereStr &= tAND & "TxnDate <=  '" & Format(DT1, "yyyy-MM-dd") & "' "
                    tAND = " AND "
                End If
                If Not String.IsNullOrEmpty(pDateTimeLastUpdatedFromStr) Then
                    '1.3.38
                    If Not Date.TryParse(pDateTimeLastUpdatedFromStr, DT1) Then
                        pOutReason = "Invalid Txn from date " & pDateTimeLastUpdatedFromStr
                        GoTo querysubx
                    End If
                    tWhereStr &= tAND & "MetaData.LastUpdatedTime >=  '" & Format(DT1, "yyyy-MM-dd") & "' "
                    tAND = " AND "
                End If
                If Not String.IsNullOrEmpty(pDateTimeLastUpdatedToStr) Then
                    '1.3.38
                    If Not Date.TryParse(pDateTimeLastUpdatedToStr, DT1) Then
                        pOutReason = "Invalid LastUpdate To date " & pDateTimeLastUpdatedToStr
                        GoTo querysubx
                    End If
                    tWhereStr &= tAND & "MetaData.LastUpdatedTime <=  '" & Format(DT1, "yyyy-MM-dd") & "' "
                    tAND = " AND "
                End If
                If Not String.IsNullOrEmpty(pDateTimeCreatedFromStr) Then
                    If Not Date.TryParse(pDateTimeCreatedFromStr, DT1) Then
                        pOutReason = "Invalid Created from date " & pDateTimeCreatedFromStr
                        GoTo querysubx
                    End If
                    tWhereStr &= tAND & "MetaData.CreateTime >=  '" & Format(DT1, "yyyy-MM-dd") & "' "
                    tAND = " AND "
                End If
                If Not String.IsNullOrEmpty(pDateTimeCreatedToStr) Then
                    If Not Date.TryParse(pDateTimeCreatedToStr, DT1) Then
                        pOutReason = "Invalid Created To date " & pDateTimeCreatedToStr
                        GoTo querysubx
                    End If
                    tWhereStr &= tAND & "MetaData.CreateTime <=  '" & Format(DT1, "yyyy-MM-dd") & "' "
                    tAND = " AND "
                End If
                '1.3.49 adds from to
                If Not pBankAccnt = "" OrElse Not pOutInBankAccntId = "" Then
                    'no from yet
                    If pOutInBankAccntId = "" Then
                        tX1 = GetAccountNdx(pBankAccnt, False, "", True, "", CType(-3, AccountTypeEnum), True, CType(0, AccountTypeEnum), True, pOutInBankAccntId, tIDStr, Nothing, "true", False, False, False, False, False, pOutReason)
                        If tX1 < 0 Then
                            pOutReason = "Bank Account not found " & pBankAccnt
                            GoTo querysubx
                        End If
                    End If
                    tWhereStr &= tAND & "BankAccountRef =  '" & EscapeQBOFld(pOutInBankAccntId) & "' "
                    tAND = " AND "
                End If
            End If

            If Not pMaxResults = "" Then
                ' The placeholders are filled in the loop below: %max% with the page size and
                ' %start% with the start position.
                tWhereStr &= " STARTPOSITION %start% MaxResults %max% "          ' max 1000,
            End If
        Catch ex As Exception
            pOutReason = "abapi BillPayment query failed " & ex.Message
            QBAPIBillPaymentQuerySub = Nothing
            GoTo querysubx
        End Try  '
        Try
            ' Both the upper bound and the step equal the page size, so the loop runs exactly
            ' once. With 1000, it starts at 1, and the next start, 1001, exceeds 1000, so only the
            ' first page is read. A size of 0, as from an empty pMaxResults with no Id or
            ' DocNumber, gives 1 To 0 and no query runs.
            Dim tX As Integer = tLoopStartPosition + Val(tQueryMax) - 1
            Dim tLoopIncrement As Integer = CInt(Val(tQueryMax))  ' skip every tLoopIncrement 
            For tLoopStartPosition = 1 To tX Step tLoopIncrement
                tSQL = Replace(Replace(tWhereStr, "%max%", tQueryMax), "%start%", tLoopStartPosition)
                tQueryR = tServiceBillPayment.ExecuteIdsQuery(tSQL)
                Dim tDS As Object = tQueryR
                If Not aIsNothingOrEmpty(tDS, "") Then
                    For Each tBP In tQueryR
                        ' Tcntcol counts every element, including Nothing entries that are left
                        ' out of the list, so the exit log can show both counts.
                        Tcntcol = Tcntcol + 1
                        If tBP Is Nothing Then
                        Else '20151126
                            QBAPIBillPaymentQuerySub.Add(tBP)
                            pOutRetObj = tBP
                            pOutID = tBP.Id
                            pOutSyncToken = tBP.SyncToken
                            ' The same object is added to both the list and the collection.
                            If pDoCollection Then pCollection.Add(tBP) '1.3.43
                        End If
                    Next
                End If
                fnDebug("AB API Bill Payment Query Sub - Loop 1 Start=" & CStr(tLoopStartPosition) & " Max=" & tQueryMax & " Sql=" & tSQL, 5, False, True, True, False, False)
            Next
        Catch ex As Exception
            pOutReason = "abapi BillPayment query failed " & ex.Message & " SQL=" & tSQL
            QBAPIBillPaymentQuerySub = Nothing
            ' Leaves the Catch with the list set to Nothing; the exit log below still runs.
            Exit Try
        End Try  '
querysubx:
        ' tSQL is reused to build the exit summary. ColCnt includes items kept from an earlier
        ' call when the collection was not cleared. FunCnt is left out when a failure set the list
        ' to Nothing.
        tSQL = " TotBpCnt=" & CStr(Tcntcol) '1.3.39

        If Not pCollection Is Nothing Then tSQL &= " ColCnt=" & CStr(pCollection.Count)

        If Not QBAPIBillPaymentQuerySub Is Nothing Then
            tSQL &= " FunCnt=" & CStr(QBAPIBillPaymentQuerySub.Count)
        End If
        fnDebug("AB API Bill Payment Query Sub Exit " & tSQL, 5, False, True, True, False, False)
        Return QBAPIBillPaymentQuerySub

    End Function

End Class
