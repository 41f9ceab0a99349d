' Builds QuickBooks Online query text for Transfer and Deposit records, runs it through the Intuit
' IPP QueryService on theContext, and returns the matches as a typed list. Matches can also be
' copied into a caller-supplied Collection. Both functions follow one path. They reset the ByRef
' outputs, then pick one filter branch by priority: Id, then exact DocNumber, then a DocNumber
' range, then a general branch with an ID list, dates and bank account. They append a paging
' clause with placeholders, then substitute the placeholders and execute. DT1 is not local to
' either function, so the parsed filter dates live in state shared across calls.
Option Compare Text

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Partial Public Class QBAPIV3Cl
    ''' <summary>
    ''' Returns the Transfers that match the first filter branch that applies. A bad date or an
    ''' unresolved bank account returns the still-empty list with pOutReason set. An exception
    ''' returns Nothing. pOutID, pOutSyncToken and pOutRetObj end up describing the last non-null
    ''' Transfer read, so they are most useful for a single-record lookup by Id.
    ''' </summary>
    Public Shared Function QBAPITransferQuerySub(Optional ByVal pName As String = "", Optional ByVal pId As String = "", Optional ByVal pDocNum As String = "",
        Optional ByVal pDocNumFrom As String = "", Optional ByVal pDocNumTo As String = "", Optional ByVal pType As PaymentTypeEnum = CType(-3, PaymentTypeEnum),
        Optional ByVal pDateFromStr As String = "", Optional ByVal pDateToStr As String = "",
        Optional ByVal pDateTimeLastUpdatedFromStr As String = "", Optional ByVal pDateTimeLastUpdatedToStr As String = "",
        Optional ByVal pDateTimeCreatedFromStr As String = "", Optional ByVal pDateTimeCreatedToStr As String = "",
        Optional ByVal pIDAR() As String = Nothing, Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "",
        Optional ByRef pOutRetObj As Transfer = Nothing, Optional pBankAccnt As String = "", Optional ByRef pOutInBankAccntId As String = "",
        Optional pDoCollection As Boolean = False, Optional pClearCollection As Boolean = False, Optional ByRef pCollection As Collection = Nothing,
        Optional pStartPosition As Integer = -4, Optional pMaxResults As String = QBOGetLimit,
         Optional ByRef pOutReason As String = "") As List(Of Transfer)

        Dim inClause As String = Nothing
        Dim lErrorNdx As Integer
        Dim qf As String = " WHERE "
        Dim lRetObjQuery As QueryService(Of Transfer)
        Dim retObjQueryArray As Object = Nothing
        Dim lRetObj As Transfer
        Dim retObjList = New List(Of Transfer)
        Dim lFilterString As String
        Dim lMaxResults As Integer
        Dim lStart As Integer = 1
        Dim lLoopMax As Integer
        Dim lSql As String
        Dim lUseMax As String = pMaxResults
        Dim loopCnt As Integer = 0

        ' ByRef outputs are cleared first, so a caller never sees values from an earlier call when
        ' nothing matches or the query fails.
        pOutReason = ""
        lFilterString = ""
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        lRetObjQuery = New QueryService(Of Transfer)(theContext)

        fnDebug("AB API Bill Payment Check Query Sub Entry Name=" & pName & " Bank=" & pBankAccnt & " BankId=" & pOutInBankAccntId & " Docno=" & pDocNum _
          & " DocNo From=" & pDocNumFrom & " DocnoTo=" & pDocNumTo & " From Txn Date=" & pDateFromStr & " ToTxnDate=" & pDateToStr _
        & " pDateTimeLastUpdatedFromStr=" & pDateTimeLastUpdatedFromStr & " pDateTimeLastUpdatedToStr=" & pDateTimeLastUpdatedToStr _
        & " pDateTimeCreatedFromStr=" & pDateTimeCreatedFromStr & " pDateTimeCreatedToStr=" & pDateTimeCreatedToStr, 5, False, True, True, False, False)

        ' The caller's pType is replaced by a negative value here, so the later pType >= 0 tests
        ' add no payment type condition in this function.
        pType = CType(-9, PaymentTypeEnum)

        ' A new Collection is created when none was passed or pClearCollection is True. Otherwise
        ' results are appended to the caller's Collection, so repeated calls accumulate. Items are
        ' added only when pDoCollection is True.
        If pCollection Is Nothing OrElse pClearCollection Then
            pCollection = New Collection
        End If

        Try
            lSql = "SELECT * FROM Transfer "
            ' The branches exclude each other and are tested in order: a non-empty pId wins over
            ' pDocNum, which wins over the DocNumber range. Date and bank filters are applied only
            ' in the final Else branch.
            If pId <> "" Then
                lSql = "SELECT * FROM Transfer WHERE Id = '" & EscapeQBOFld(pId) & "' "
                ' An Id lookup uses pages of 2. Traced: the loop bound is 1 + 2 - 1 = 2 and the
                ' step is 2, so one request with STARTPOSITION 1 MaxResults 2 is sent.
                lUseMax = "2"
                ' qf holds the joiner for the next condition. It starts as WHERE, and every
                ' appended condition switches it to AND.
                qf = " AND "
            ElseIf pDocNum <> "" Then
                lSql = "SELECT * FROM Transfer WHERE DocNumber = '" & EscapeQBOFld(pDocNum) & "' "
                qf = " AND "
                If pType >= 0 Then
                    lSql = lSql & " PayType = '" & pType.ToString & "' "
                End If
                ' An exact DocNumber lookup uses QBOGetLimit as the page size, overriding any
                ' pMaxResults the caller gave.
                lUseMax = QBOGetLimit
            ElseIf pDocNumFrom <> "" OrElse pDocNumTo <> "" Then
                If pDocNumFrom <> "" Then
                    ' Either bound may be given alone. When both are given, the first is joined
                    ' with WHERE and the second with AND.
                    lSql = lSql & qf & " DocNumber >= '" & EscapeQBOFld(pDocNumFrom) & "' "
                    qf = " AND "
                End If

                If pDocNumTo <> "" Then
                    lSql = lSql & qf & " DocNumber <= '" & EscapeQBOFld(pDocNumTo) & "' "
                    qf = " AND "
                End If
            Else
                ' pName only chooses between these two sub-branches and never appears in the query
                ' text. With no name, Id, DocNumber or ID array, the query starts with no
                ' condition.
                If pName = "" AndAlso pId = "" AndAlso pDocNum = "" AndAlso pIDAR Is Nothing Then
                    lSql = "SELECT * FROM Transfer   "
                    If pType >= 0 Then
                        lSql = lSql & " WHERE PaymentType = '" & pType.ToString & "' "
                        qf = " AND "
                    End If
                Else
                    If pIDAR IsNot Nothing Then
                        ' The IDs are joined with commas and inserted without escaping or quoting,
                        ' so each element must already be written as the query expects. For
                        ' example, {"'5'","'9'"} gives ID IN ('5','9').
                        inClause = Join(pIDAR, ",")
                        lSql = lSql & " WHERE ID IN (" & inClause & ")"
                        qf = " AND "
                    End If
                End If
                ' Each date filter is optional. Text that Date.TryParse rejects stops the call
                ' before any request is sent, leaving retObjList empty and pOutReason set. Only
                ' the date part is sent, formatted yyyy-MM-dd, so any time of day in the input is
                ' dropped.
                If Not String.IsNullOrEmpty(pDateFromStr) Then
                    If Not Date.TryParse(pDateFromStr, DT1) Then
                        pOutReason = "Invalid Txn from date " & pDateFromStr
                        GoTo GetOut
                    End If
                    lSql = lSql & qf & "TxnDate >=  '" & Format(DT1, "yyyy-MM-dd") & "' "
                    qf = " AND "
                End If

                If Not String.IsNullOrEmpty(pDateToStr) Then
                    If Not Date.TryParse(pDateToStr, DT1) Then
                        pOutReason = "Invalid Txn To date " & pDateToStr
                        GoTo GetOut
                    End If
                    lSql = lSql & qf & "TxnDate <=  '" & Format(DT1, "yyyy-MM-dd") & "' "
                    qf = " AND "
                End If

                If Not String.IsNullOrEmpty(pDateTimeLastUpdatedFromStr) Then
                    If Not Date.TryParse(pDateTimeLastUpdatedFromStr, DT1) Then
                        pOutReason = "Invalid Txn from date " & pDateTimeLastUpdatedFromStr
                        GoTo GetOut
                    End If
                    ' The LastUpdatedTime and CreateTime filters below compare against a day value
                    ' built the same way, with the time of day discarded.
                    lSql = lSql & qf & "MetaData.LastUpdatedTime >=  '" & Format(DT1, "yyyy-MM-dd") & "' "
                    qf = " AND "
                End If

                If Not String.IsNullOrEmpty(pDateTimeLastUpdatedToStr) Then
                    If Not Date.TryParse(pDateTimeLastUpdatedToStr, DT1) Then
                        pOutReason = "Invalid LastUpdate To date " & pDateTimeLastUpdatedToStr
                        GoTo GetOut
                    End If
                    lSql = lSql & qf & "MetaData.LastUpdatedTime <=  '" & Format(DT1, "yyyy-MM-dd") & "' "
                    qf = " AND "
                End If

                If Not String.IsNullOrEmpty(pDateTimeCreatedFromStr) Then
                    If Not Date.TryParse(pDateTimeCreatedFromStr, DT1) Then
                        pOutReason = "Invalid Created from date " & pDateTimeCreatedFromStr
                        GoTo GetOut
                    End If
                    lSql = lSql & qf & "MetaData.CreateTime >=  '" & Format(DT1, "yyyy-MM-dd") & "' "
                    qf = " AND "
                End If

                If Not String.IsNullOrEmpty(pDateTimeCreatedToStr) Then
                    If Not Date.TryParse(pDateTimeCreatedToStr, DT1) Then
                        pOutReason = "Invalid Created To date " & pDateTimeCreatedToStr
                        GoTo GetOut
                    End If
                    lSql = lSql & qf & "MetaData.CreateTime <=  '" & Format(DT1, "yyyy-MM-dd") & "' "
                    qf = " AND "
                End If

                ' A bank filter is requested by either a name or an id. A supplied
                ' pOutInBankAccntId is used as given. Otherwise the name is looked up with
                ' GetAccountNdx among Bank accounts, and a negative index ends the call with
                ' pOutReason set.
                If pBankAccnt <> "" OrElse pOutInBankAccntId <> "" Then
                    If pOutInBankAccntId = "" Then
                        lErrorNdx = GetAccountNdx(pBankAccnt, False, "", True, "", CType(-3, AccountTypeEnum), True, AccountTypeEnum.Bank, True,
                          pOutInBankAccntId, inClause, Nothing, "true", False, False, False, False, False, pOutReason)
                        If lErrorNdx < 0 Then
                            pOutReason = "Bank Account not found " & pBankAccnt
                            GoTo GetOut
                        End If
                    End If
                    ' The id comes from the ByRef pOutInBankAccntId, so the caller also holds the
                    ' value that filtered the query.
                    lSql = lSql & qf & "BankAccountRef =  '" & EscapeQBOFld(pOutInBankAccntId) & "' "
                    qf = " AND "
                End If
            End If
            ' %start% and %max% stay as placeholders so the same text can be filled for each pass
            ' of the loop below. An empty lUseMax adds no paging clause.
            If lUseMax <> "" Then
                lSql = lSql & " STARTPOSITION %start% MaxResults %max% "
            End If
        Catch ex As Exception
            ' A failure while building the query returns Nothing rather than a list, which lets
            ' callers tell it apart from the empty list of a validation failure.
            pOutReason = "abapi Transfer query failed " & ex.Message
            retObjList = Nothing
            GoTo GetOut
        End Try
        Try
            ' The bound is lStart + page size - 1 and the step is the page size. For any positive
            ' page size the bound equals the step, so the loop makes one pass at lStart 1. For
            ' example, a page size of 100 gives bound 100 and step 100.
            lLoopMax = lStart + Val(lUseMax) - 1
            lMaxResults = Val(lUseMax)
            For lStart = 1 To lLoopMax Step lMaxResults
                ' Both placeholders are filled on each pass. Replace turns lStart into its text
                ' form.
                lFilterString = Replace(Replace(lSql, "%max%", lUseMax), "%start%", lStart)
                retObjQueryArray = lRetObjQuery.ExecuteIdsQuery(lFilterString)
                ' A page that comes back as Nothing or empty is skipped without error.
                If Not aIsNothingOrEmpty(retObjQueryArray, "") Then
                    For Each lRetObj In retObjQueryArray
                        ' loopCnt counts every returned element, including Nothing entries.
                        ' retObjList keeps only the non-null ones, so the exit log's TotBpCnt can
                        ' exceed FunCnt.
                        loopCnt = loopCnt + 1
                        If lRetObj IsNot Nothing Then
                            retObjList.Add(lRetObj)
                            ' These outputs are overwritten for each record, so after the loop
                            ' they hold the last non-null record read.
                            pOutRetObj = lRetObj
                            pOutID = lRetObj.Id
                            pOutSyncToken = lRetObj.SyncToken
                            If pDoCollection Then
                                pCollection.Add(lRetObj)
                            End If
                        End If
                    Next
                End If
                fnDebug("AB API Bill Payment Query Sub - Loop 1 Start=" & lStart & " Max=" & lUseMax & " Sql=" & lFilterString, 5, False, True, True, False, False)
            Next
        Catch ex As Exception
            ' A failure during execution returns Nothing and drops the records already in
            ' retObjList. Records already added to pCollection stay there.
            pOutReason = "abapi Transfer query failed " & ex.Message & " SQL=" & lFilterString
            retObjList = Nothing
        End Try
' Reached by normal completion and by every GoTo. lSql is reused here only for the exit log, which
' reports counts for whichever of the collection and the list still exist.
GetOut:
        lSql = " TotBpCnt=" & loopCnt
        If pCollection IsNot Nothing Then
            lSql = lSql & " ColCnt=" & pCollection.Count
        End If
        If retObjList IsNot Nothing Then
            lSql = lSql & " FunCnt=" & retObjList.Count
        End If
        fnDebug("AB API Bill Payment Query Sub Exit " & lSql, 5, False, True, True, False, False)
        Return retObjList
    End Function
    ''' <summary>
    ''' Same flow as QBAPITransferQuerySub, but it queries the Deposit entity and returns a List(Of
    ''' Deposit). The return rules are identical: an empty list with pOutReason for a bad date or
    ''' unresolved bank account, and Nothing after an exception. The single-object outputs describe
    ''' the last non-null Deposit read.
    ''' </summary>
    Public Shared Function QBAPIDepositQuerySub(Optional ByVal pName As String = "", Optional ByVal pId As String = "", Optional ByVal pDocNum As String = "",
    Optional ByVal pDocNumFrom As String = "", Optional ByVal pDocNumTo As String = "", Optional ByVal pType As PaymentTypeEnum = CType(-3, PaymentTypeEnum),
    Optional ByVal pDateFromStr As String = "", Optional ByVal pDateToStr As String = "",
    Optional ByVal pDateTimeLastUpdatedFromStr As String = "", Optional ByVal pDateTimeLastUpdatedToStr As String = "",
    Optional ByVal pDateTimeCreatedFromStr As String = "", Optional ByVal pDateTimeCreatedToStr As String = "",
    Optional ByVal pIDAR() As String = Nothing, Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "",
    Optional ByRef pOutRetObj As Deposit = Nothing, Optional pBankAccnt As String = "", Optional ByRef pOutInBankAccntId As String = "",
    Optional pDoCollection As Boolean = False, Optional pClearCollection As Boolean = False, Optional ByRef pCollection As Collection = Nothing,
    Optional pStartPosition As Integer = -4, Optional pMaxResults As String = QBOGetLimit,
     Optional ByRef pOutReason As String = "") As List(Of Deposit)

        Dim inClause As String = Nothing
        Dim lErrorNdx As Integer
        Dim qf As String = " WHERE "
        Dim lRetObjQuery As QueryService(Of Deposit)
        Dim retObjQueryArray As Object = Nothing
        Dim lRetObj As Deposit
        Dim retObjList = New List(Of Deposit)
        Dim lFilterString As String
        Dim lMaxResults As Integer
        Dim lStart As Integer = 1
        Dim lLoopMax As Integer
        Dim lSql As String
        Dim lUseMax As String = pMaxResults
        Dim loopCnt As Integer = 0

        ' Clearing these before any early exit guarantees no stale Id, SyncToken or object reaches
        ' the caller.
        pOutReason = ""
        lFilterString = ""
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        lRetObjQuery = New QueryService(Of Deposit)(theContext)

        fnDebug("AB API Bill Payment Check Query Sub Entry Name=" & pName & " Bank=" & pBankAccnt & " BankId=" & pOutInBankAccntId & " Docno=" & pDocNum _
          & " DocNo From=" & pDocNumFrom & " DocnoTo=" & pDocNumTo & " From Txn Date=" & pDateFromStr & " ToTxnDate=" & pDateToStr _
        & " pDateTimeLastUpdatedFromStr=" & pDateTimeLastUpdatedFromStr & " pDateTimeLastUpdatedToStr=" & pDateTimeLastUpdatedToStr _
        & " pDateTimeCreatedFromStr=" & pDateTimeCreatedFromStr & " pDateTimeCreatedToStr=" & pDateTimeCreatedToStr, 5, False, True, True, False, False)

        ' As in the Transfer query, pType is forced negative, so the PayType and PaymentType
        ' conditions below are not added.
        pType = CType(-9, PaymentTypeEnum)

        ' pClearCollection only matters when a Collection is passed; a missing Collection is
        ' always replaced by a new one.
        If pCollection Is Nothing OrElse pClearCollection Then
            pCollection = New Collection
        End If

        Try
            lSql = "SELECT * FROM Deposit "
            If pId <> "" Then
                lSql = "SELECT * FROM Deposit WHERE Id = '" & EscapeQBOFld(pId) & "' "
                ' A page size of 2 gives one request: the bound is 1 + 2 - 1 = 2 and the step is
                ' 2.
                lUseMax = "2"
                qf = " AND "
            ElseIf pDocNum <> "" Then
                lSql = "SELECT * FROM Deposit WHERE DocNumber = '" & EscapeQBOFld(pDocNum) & "' "
                qf = " AND "
                If pType >= 0 Then
                    lSql = lSql & " PayType = '" & pType.ToString & "' "
                End If
                lUseMax = QBOGetLimit
            ElseIf pDocNumFrom <> "" OrElse pDocNumTo <> "" Then
                ' With only pDocNumTo given, the single condition is joined with WHERE because qf
                ' is still at its initial value.
                If pDocNumFrom <> "" Then
                    lSql = lSql & qf & " DocNumber >= '" & EscapeQBOFld(pDocNumFrom) & "' "
                    qf = " AND "
                End If

                If pDocNumTo <> "" Then
                    lSql = lSql & qf & " DocNumber <= '" & EscapeQBOFld(pDocNumTo) & "' "
                    qf = " AND "
                End If
            Else
                If pName = "" AndAlso pId = "" AndAlso pDocNum = "" AndAlso pIDAR Is Nothing Then
                    lSql = "SELECT * FROM Deposit   "
                    If pType >= 0 Then
                        lSql = lSql & " WHERE PaymentType = '" & pType.ToString & "' "
                        qf = " AND "
                    End If
                Else
                    If pIDAR IsNot Nothing Then
                        inClause = Join(pIDAR, ",")
                        ' The joined array goes in verbatim, so the elements carry their own
                        ' quoting.
                        lSql = lSql & " WHERE ID IN (" & inClause & ")"
                        qf = " AND "
                    End If
                End If
                ' The first unparsable date ends the call. Later date arguments are not checked,
                ' and no request is made.
                If Not String.IsNullOrEmpty(pDateFromStr) Then
                    If Not Date.TryParse(pDateFromStr, DT1) Then
                        pOutReason = "Invalid Txn from date " & pDateFromStr
                        GoTo GetOut
                    End If
                    lSql = lSql & qf & "TxnDate >=  '" & Format(DT1, "yyyy-MM-dd") & "' "
                    qf = " AND "
                End If

                If Not String.IsNullOrEmpty(pDateToStr) Then
                    If Not Date.TryParse(pDateToStr, DT1) Then
                        pOutReason = "Invalid Txn To date " & pDateToStr
                        GoTo GetOut
                    End If
                    lSql = lSql & qf & "TxnDate <=  '" & Format(DT1, "yyyy-MM-dd") & "' "
                    qf = " AND "
                End If

                If Not String.IsNullOrEmpty(pDateTimeLastUpdatedFromStr) Then
                    If Not Date.TryParse(pDateTimeLastUpdatedFromStr, DT1) Then
                        pOutReason = "Invalid Txn from date " & pDateTimeLastUpdatedFromStr
                        GoTo GetOut
                    End If
                    lSql = lSql & qf & "MetaData.LastUpdatedTime >=  '" & Format(DT1, "yyyy-MM-dd") & "' "
                    qf = " AND "
                End If

                If Not String.IsNullOrEmpty(pDateTimeLastUpdatedToStr) Then
                    If Not Date.TryParse(pDateTimeLastUpdatedToStr, DT1) Then
                        pOutReason = "Invalid LastUpdate To date " & pDateTimeLastUpdatedToStr
                        GoTo GetOut
                    End If
                    lSql = lSql & qf & "MetaData.LastUpdatedTime <=  '" & Format(DT1, "yyyy-MM-dd") & "' "
                    qf = " AND "
                End If

                If Not String.IsNullOrEmpty(pDateTimeCreatedFromStr) Then
                    If Not Date.TryParse(pDateTimeCreatedFromStr, DT1) Then
                        pOutReason = "Invalid Created from date " & pDateTimeCreatedFromStr
                        GoTo GetOut
                    End If
                    lSql = lSql & qf & "MetaData.CreateTime >=  '" & Format(DT1, "yyyy-MM-dd") & "' "
                    qf = " AND "
                End If

                If Not String.IsNullOrEmpty(pDateTimeCreatedToStr) Then
                    If Not Date.TryParse(pDateTimeCreatedToStr, DT1) Then
                        pOutReason = "Invalid Created To date " & pDateTimeCreatedToStr
                        GoTo GetOut
                    End If
                    lSql = lSql & qf & "MetaData.CreateTime <=  '" & Format(DT1, "yyyy-MM-dd") & "' "
                    qf = " AND "
                End If

                ' When pOutInBankAccntId is already filled, the name in pBankAccnt is not looked
                ' up at all.
                If pBankAccnt <> "" OrElse pOutInBankAccntId <> "" Then
                    If pOutInBankAccntId = "" Then
                        lErrorNdx = GetAccountNdx(pBankAccnt, False, "", True, "", CType(-3, AccountTypeEnum), True, AccountTypeEnum.Bank, True,
                          pOutInBankAccntId, inClause, Nothing, "true", False, False, False, False, False, pOutReason)
                        If lErrorNdx < 0 Then
                            pOutReason = "Bank Account not found " & pBankAccnt
                            GoTo GetOut
                        End If
                    End If
                    lSql = lSql & qf & "BankAccountRef =  '" & EscapeQBOFld(pOutInBankAccntId) & "' "
                    qf = " AND "
                End If
            End If
            If lUseMax <> "" Then
                lSql = lSql & " STARTPOSITION %start% MaxResults %max% "
            End If
        Catch ex As Exception
            pOutReason = "abapi Deposit query failed " & ex.Message
            retObjList = Nothing
            GoTo GetOut
        End Try
        Try
            ' The page size is read with Val, so text that is not numeric gives 0. The bound then
            ' falls below lStart 1, and the loop makes no request.
            lLoopMax = lStart + Val(lUseMax) - 1
            lMaxResults = Val(lUseMax)
            For lStart = 1 To lLoopMax Step lMaxResults
                lFilterString = Replace(Replace(lSql, "%max%", lUseMax), "%start%", lStart)
                retObjQueryArray = lRetObjQuery.ExecuteIdsQuery(lFilterString)
                If Not aIsNothingOrEmpty(retObjQueryArray, "") Then
                    For Each lRetObj In retObjQueryArray
                        loopCnt = loopCnt + 1
                        If lRetObj IsNot Nothing Then
                            retObjList.Add(lRetObj)
                            pOutRetObj = lRetObj
                            pOutID = lRetObj.Id
                            pOutSyncToken = lRetObj.SyncToken
                            If pDoCollection Then
                                ' Deposits reach pCollection only when pDoCollection is True, even
                                ' if a Collection was passed in.
                                pCollection.Add(lRetObj)
                            End If
                        End If
                    Next
                End If
                fnDebug("AB API Bill Payment Query Sub - Loop 1 Start=" & lStart & " Max=" & lUseMax & " Sql=" & lFilterString, 5, False, True, True, False, False)
            Next
        Catch ex As Exception
            ' The failing query text is added to pOutReason, so the exact filter that was sent can
            ' be seen.
            pOutReason = "abapi Deposit query failed " & ex.Message & " SQL=" & lFilterString
            retObjList = Nothing
        End Try
GetOut:
        ' The exit counts are built into lSql because the query text is no longer needed at this
        ' point.
        lSql = " TotBpCnt=" & loopCnt
        If pCollection IsNot Nothing Then
            lSql = lSql & " ColCnt=" & pCollection.Count
        End If
        If retObjList IsNot Nothing Then
            lSql = lSql & " FunCnt=" & retObjList.Count
        End If
        fnDebug("AB API Bill Payment Query Sub Exit " & lSql, 5, False, True, True, False, False)
        Return retObjList
    End Function
End Class
