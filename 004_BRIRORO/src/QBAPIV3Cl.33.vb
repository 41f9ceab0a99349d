' Queries QuickBooks Online through the Intuit IPP query service for sales receipts and companies,
' building query text from optional filters and reporting results through a returned list and
' ByRef outputs. The sales receipt query assembles a SELECT with WHERE/AND clauses. When no Id or
' document number is given, it pages through results by filling a STARTPOSITION placeholder, and
' it keeps the last receipt's Id and sync token. The company query can hand off to the
' housekeeping routine when no OAuth profile is loaded, and can optionally fetch company info; the
' company-ret helper takes the first company from a list already fetched. All three use the shared
' context, debug logger and testing flag. Option Compare Text makes every = and <> on strings here
' case-insensitive, and Nothing compares equal to "", so omitted optional arguments act as blanks.
Option Compare Text

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports EDIDataMingling
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Security

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Returns the matching sales receipts. The list is empty, with pOutReason set, when the
    ''' context is missing, a customer name is not found or a date fails validation. The result is
    ''' Nothing when a runtime error reaches the handler outside testing, because the function's own
    ''' return value is not assigned on that path.
    ''' </summary>
    Public Shared Function QBAPISalesReceiptQuerySub(Optional pName As String = Nothing, _
                                              Optional pNameId As String = Nothing, _
                                              Optional pId As String = Nothing _
    , Optional pDocNum As String = Nothing _
    , Optional pTxnDateFrom As String = Nothing _
    , Optional pTxnDateTo As String = Nothing _
    , Optional pModDateFrom As String = Nothing _
    , Optional pModTimeFrom As String = Nothing _
    , Optional pModDateTo As String = Nothing _
    , Optional pModTimeTo As String = Nothing _
    , Optional pCreatedDateFrom As String = Nothing _
    , Optional pCreatedTimeFrom As String = Nothing _
    , Optional pCreatedDateTo As String = Nothing _
    , Optional pCreatedTimeTo As String = Nothing _
    , Optional ByRef pOutCollection As Object = Nothing _
    , Optional ByRef pOutID As String = "" _
    , Optional ByRef pOutSyncToken As String = "" _
    , Optional ByRef pOutRetObj As SalesReceipt = Nothing _
    , Optional pEmailAddr As String = "" _
    , Optional pUseEmailByDefault As Boolean = True _
    , Optional pDoQueryIfNotInArray As Boolean = True _
    , Optional ByRef pOutIsProject As Boolean = False _
    , Optional ByRef pOutReason As String = "" _
                                              ) As List(Of SalesReceipt)
        Const cSelAll = "SELECT * FROM SalesReceipt "
        Dim mSelStr As String = cSelAll
        Dim strMsg As String = Nothing
        Dim mOutRetList As New List(Of SalesReceipt)
        Dim strTD1 As Date
        Dim strTD2 As Date
        ' Conjunction for the next clause. It starts as WHERE, and each branch that appends a
        ' clause switches it to AND, so filters combine in any mix: DocNumber followed by TxnDate
        ' gives "WHERE DocNumber = '...' AND TxnDate >= '...'".
        Dim mWhereStr As String = " WHERE "
        Dim mMaxResults As String = " "

        ' Runtime errors jump to L1, which sits after the Return, so only failures reach that
        ' code.
        On Error GoTo L1
        ' Every ByRef output is cleared first, so an early exit never leaves values from an
        ' earlier call in the caller's variables.
        pOutReason = ""
        pOutCollection = Nothing
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        pOutIsProject = False
        fnDebug("QB API Sales receipt Query Sub Entered" & _
                " Name=" & pName & "/" & pNameId & _
                " Id=" & pId & _
                " DocNum=" & pDocNum & " TxDate=" & pTxnDateFrom & "-" & pTxnDateTo & _
                " CreateDate=" & pCreatedDateFrom & "-" & pCreatedDateTo, 5, False, True, True, False, False)
        ' Without a service context no query object can be built, so the method leaves with an
        ' empty list.
        If theContext Is Nothing Then
            pOutReason = "Context is blank "
            GoTo SubExit
        End If

        ' Paging is used only when neither an Id nor a document number narrows the query; those
        ' lookups run as a single query.
        Dim doGetAll As Boolean = (pId = "" And pDocNum = "")
        Dim ippe As Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.SalesReceipt) = New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.SalesReceipt)(theContext)
        mSelStr = cSelAll
        ' An Id lookup ignores every other filter, because the name, date, modified and created
        ' filters all sit in the Else branch. It asks for at most 2 rows.
        If pId <> "" Then
            mMaxResults = "2"
            mSelStr = "SELECT * FROM SalesReceipt WHERE Id = '" & EscapeQBOFld(pId) & "' "
            mWhereStr = " AND "
        Else


            If pName <> "" Then
                Dim mCustName As String = ""
                Dim mCustObj As Customer = Nothing
                Dim mCustListID As String = ""
                ' The customer lookup only gates the query. A negative index stops with "Name not
                ' found"; otherwise the CustomerRef clause is built from pNameId, not from pName.
                Dim mNdx As Integer = GetCustomerNdx(pName, pDoQueryIfNotInArray, False, "", True, pNameId, mCustName, mCustObj, mCustListID, "", False, "", pOutIsProject, pOutReason)
                If mNdx < 0 Then
                    pOutReason = "Name not found " & pName
                    GoTo SubExit
                End If
                mSelStr = mSelStr & mWhereStr & " CustomerRef = '" & EscapeQBOFld(pNameId) & "' "
                mWhereStr = " AND "
                mMaxResults = QBOGetLimit
            ElseIf pNameId <> "" Then
                ' With only a customer Id, no lookup is done and the Id goes straight into the
                ' CustomerRef clause.
                mSelStr = mSelStr & mWhereStr & " CustomerRef = '" & EscapeQBOFld(pNameId) & "' "
                mWhereStr = " AND "
                mMaxResults = QBOGetLimit
            End If
            ' ====================================
            If pDocNum <> "" Then
                mMaxResults = QBOGetLimit
                mSelStr = mSelStr & mWhereStr & " DocNumber = '" & EscapeQBOFld(pDocNum) & "' "
                mWhereStr = " AND "
            End If
            ' Transaction dates are checked with IsDate before CDate, so bad text returns a reason
            ' instead of raising. Each bound is sent as yyyy-MM-dd, and either bound may be given
            ' alone.
            If pTxnDateFrom <> "" Or pTxnDateTo <> "" Then
                mMaxResults = QBOGetLimit
                If mSelStr = "" Then mSelStr = cSelAll
                If pTxnDateFrom <> "" Then
                    If Not IsDate(pTxnDateFrom) Then
                        pOutReason = "Date From is not a proper date " & pTxnDateFrom
                        GoTo SubExit
                    End If
                    strTD1 = CDate(pTxnDateFrom)
                    mSelStr = mSelStr & mWhereStr & " TxnDate >='" & Replace(Format(strTD1, "yyyy-MM-dd"), " ", "T") & "' "
                    mWhereStr = " AND "
                End If
                If pTxnDateTo <> "" Then
                    If Not IsDate(pTxnDateTo) Then
                        pOutReason = "Date To is not a proper date " & pTxnDateTo
                        GoTo SubExit
                    End If
                    strTD2 = CDate(pTxnDateTo)
                    mSelStr = mSelStr & mWhereStr & " TxnDate <='" & Replace(Format(strTD2, "yyyy-MM-dd"), " ", "T") & "' "
                    mWhereStr = " AND "
                End If
            End If

            ' Modified-time filters take precedence: when any of the four modified fields is
            ' non-blank, the created-time filters below are ignored entirely.
            If pModDateFrom <> "" Or pModDateTo <> "" Or pModTimeFrom <> "" Or pModTimeTo <> "" Then
                ' ============ Modify Date Filter ========================
                mMaxResults = QBOGetLimit
                If mSelStr = "" Then mSelStr = cSelAll
                ' With both a date and a time, the two are joined, validated and sent as
                ' yyyy-MM-ddTHH:mm:ss; the Replace turns the space from the format string into the
                ' T.
                If pModDateFrom <> "" AndAlso pModTimeFrom <> "" Then
                    If Not IsDate(pModDateFrom & " " & pModTimeFrom) Then
                        pOutReason = "Mod Date From not a date " & pModDateFrom & " " & pModTimeFrom
                        GoTo SubExit
                    End If
                    strTD1 = CDate(pModDateFrom & " " & pModTimeFrom)
                    mSelStr = mSelStr & mWhereStr & " MetaData.LastUpdatedTime >='" & Replace(Format(strTD1, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
                    mWhereStr = " AND "
                End If
                If pModDateTo <> "" AndAlso pModTimeTo <> "" Then
                    If Not IsDate(pModDateTo & " " & pModTimeTo) Then
                        pOutReason = "Mod Date To not a date " & pModDateTo & " " & pModTimeTo
                        GoTo SubExit
                    End If
                    strTD2 = CDate(pModDateTo & " " & pModTimeTo)
                    mSelStr = mSelStr & mWhereStr & " MetaData.LastUpdatedTime <='" & Replace(Format(strTD2, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
                    mWhereStr = " AND "
                End If
                ' A date with no time must still pass IsDate, but it is sent exactly as the caller
                ' typed it, not reformatted. When a time was also given, this block only validates
                ' the date again and adds nothing. A time with no date adds no clause at all.
                If pModDateFrom <> "" Then
                    If Not IsDate(pModDateFrom) Then
                        pOutReason = "Mod Date From not a date " & pModDateFrom
                        GoTo SubExit
                    End If
                    If pModTimeFrom = "" Then
                        mSelStr = mSelStr & mWhereStr & "MetaData.LastUpdatedTime >= '" & pModDateFrom & "' "
                        mWhereStr = " AND "
                    End If
                End If

                If pModDateTo <> "" Then
                    If Not IsDate(pModDateTo) Then
                        pOutReason = "Mod Date To not a date " & pModDateTo
                        GoTo SubExit
                    End If
                    If pModTimeTo = "" Then
                        mSelStr = mSelStr & mWhereStr & "MetaData.LastUpdatedTime <= '" & pModDateTo & "' "
                        mWhereStr = " AND "
                    End If
                End If
                ' ============ Create Date Filter ========================

            ElseIf pCreatedDateFrom <> "" Or pCreatedDateTo <> "" Or pCreatedTimeFrom <> "" Or pCreatedTimeTo <> "" Then
                ' Created-time filters follow the same rules as the modified ones, against
                ' MetaData.CreateTime, and apply only when no modified field was given.
                mMaxResults = QBOGetLimit
                If mSelStr = "" Then mSelStr = cSelAll
                If pCreatedDateFrom <> "" AndAlso pCreatedTimeFrom <> "" Then
                    If Not IsDate(pCreatedDateFrom & " " & pCreatedTimeFrom) Then
                        pOutReason = "Create Date From not a date " & pCreatedDateFrom & " " & pCreatedTimeFrom
                        GoTo SubExit
                    End If
                    strTD1 = CDate(pCreatedDateFrom & " " & pCreatedTimeFrom)
                    mSelStr = mSelStr & mWhereStr & " MetaData.CreateTime >='" & Replace(Format(strTD1, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
                    mWhereStr = " AND "
                End If
                If pCreatedDateTo <> "" AndAlso pCreatedTimeTo <> "" Then
                    If Not IsDate(pCreatedDateTo & " " & pCreatedTimeTo) Then
                        pOutReason = "Create Date To not a date " & pCreatedDateTo & " " & pCreatedTimeTo
                        GoTo SubExit
                    End If
                    strTD2 = CDate(pCreatedDateTo & " " & pCreatedTimeTo)
                    mSelStr = mSelStr & mWhereStr & " MetaData.CreateTime <='" & Replace(Format(strTD2, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
                    mWhereStr = " AND "
                End If
                If pCreatedDateFrom <> "" Then
                    If Not IsDate(pCreatedDateFrom) Then
                        pOutReason = "Create Date From not a date " & pCreatedDateFrom
                        GoTo SubExit
                    End If
                    If pCreatedTimeFrom = "" Then
                        mSelStr = mSelStr & mWhereStr & "MetaData.CreateTime >= '" & pCreatedDateFrom & "' "
                        mWhereStr = " AND "
                    End If
                End If

                If pCreatedDateTo <> "" Then
                    If Not IsDate(pCreatedDateTo) Then
                        pOutReason = "Create Date To not a date " & pCreatedDateTo
                        GoTo SubExit
                    End If
                    If pCreatedTimeTo = "" Then
                        mSelStr = mSelStr & mWhereStr & "MetaData.CreateTime <= '" & pCreatedDateTo & "' "
                        mWhereStr = " AND "
                    End If
                End If
            ElseIf pName = "" And pId = "" And pDocNum = "" Then
                mMaxResults = QBOGetLimit
                mSelStr = cSelAll
            End If

        End If
        If mSelStr = "" Then mSelStr = cSelAll

        ' With paging, the placeholder goes before MaxResults, giving for example "SELECT * FROM
        ' SalesReceipt STARTPOSITION %start% MaxResults <limit>". The loop below substitutes each
        ' page's start position.
        If mMaxResults <> "" Then
            If doGetAll Then
                mSelStr = mSelStr & " STARTPOSITION %start% "
            End If
            mSelStr = mSelStr & " MaxResults " & mMaxResults & " "
        End If

        Dim srCol As Object = Nothing
        Dim tFeed As String = ""

        ' The page size comes from the limit, and page i starts at i times that size. With a limit
        ' of 1000, pages start at 1, 1001, 2001 and so on. A non-numeric limit gives 0.
        Dim mPageSize As Integer = Val(mMaxResults)
        Dim mReceipt As SalesReceipt = Nothing

        ' Pages are fetched until one comes back empty, so a short last page still costs one more
        ' call. A query without the placeholder stops after its first non-empty result.
        For i = 0 To 99999
            tFeed = mSelStr.Replace("%start%", Format(i * mPageSize + 1, "0"))
            fnDebug("AB API Sales Receipt Query Sub SQL=" & tFeed, 5, False, True, True, False, False)
            srCol = ippe.ExecuteIdsQuery(tFeed)

            If Not srCol Is Nothing AndAlso srCol.count > 0 Then
                ' The Collection is created only on the first non-empty page, so pOutCollection
                ' stays Nothing when nothing matches.
                If pOutCollection Is Nothing Then
                    pOutCollection = New Collection
                End If
                For Each mReceipt In srCol
                    mOutRetList.Add(mReceipt)
                    pOutCollection.add(mReceipt)
                    ' These three outputs are overwritten for each receipt, so they end up holding
                    ' the last receipt of the last page.
                    pOutRetObj = mReceipt
                    pOutID = mReceipt.Id
                    pOutSyncToken = mReceipt.SyncToken
                Next
                If Not mSelStr.Contains("%start%") Then Exit For
            Else
                Exit For
            End If
        Next i

        ' An Id lookup that found nothing is tried once more with the same query text, keeping
        ' only the first row. That row goes into the returned list but not into pOutCollection,
        ' pOutRetObj, pOutID or pOutSyncToken.
        If pId <> "" AndAlso mOutRetList.Count = 0 Then
            Dim mIdReceipt As SalesReceipt = ippe.ExecuteIdsQuery(mSelStr).FirstOrDefault
            If Not mIdReceipt Is Nothing Then
                mOutRetList.Add(mIdReceipt)
            End If
        End If
' Early exits land here. The list is created where it is declared, so the count message always
' replaces the "Nothing" one.
SubExit:
        strMsg = " Nothing " & mSelStr
        If Not mOutRetList Is Nothing Then
            strMsg = " Cnt=" & mOutRetList.Count & " " & mSelStr
        End If
        fnDebug("AB API Sales Receipt Query Sub Exit " & strMsg & " " & pOutReason & strMsg, 5, False, True, True, False, False)
        Return mOutRetList
' Reached only through On Error. Outside testing it falls through to End Function and returns
' Nothing with pOutReason set. In testing it halts at Stop, and setting mErnRet in the debugger
' selects the next step: 0 retries the failing line, 1 returns the partial list, and 2 resumes at
' the next line.
L1:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "AB API Sales Receipt Query Sub Err=" & Ern & " " & Erd
        If MyTesting Then
            Dim mErnRet As Long = 0
            Stop
            Select Case mErnRet
                Case 0
                    Resume
                Case 1
                    QBAPISalesReceiptQuerySub = mOutRetList
                Case 2
                    Resume Next
            End Select
        End If

    End Function

    ''' <summary>
    ''' Takes the first company of a list already fetched and reports its name. A Nothing or empty
    ''' list returns Nothing with a reason. pOutID is only cleared here.
    ''' </summary>
    Public Function QBAPIGetCompanyRet(ByVal pCompanyRetList As List(Of Intuit.Ipp.Data.Company) _
                                       , ByRef pOutCompanyName As String _
                                       , Optional ByRef pOutID As String = "" _
                                       , Optional ByRef pOutReason As String = "" _
                                             ) As Intuit.Ipp.Data.Company

        Dim mRetrnComp As Intuit.Ipp.Data.Company = Nothing
        pOutReason = ""
        pOutCompanyName = ""
        pOutID = ""
        Try

            If pCompanyRetList Is Nothing OrElse pCompanyRetList.Count < 1 Then
                pOutReason = "Company Ret List is nothing or no entries "
            Else
                ' Resets the shared CompanyQuery to a fresh, empty Company each time a non-empty
                ' list is passed in.
                CompanyQuery = New Intuit.Ipp.Data.Company

                mRetrnComp = pCompanyRetList(0)
                pOutCompanyName = mRetrnComp.CompanyName

            End If
            Dim strMsg As String = ""

            ' strMsg stays blank on success; only a missing result puts " Is nothing " into the
            ' log line.
            If mRetrnComp Is Nothing OrElse pOutReason <> "" Then
                If mRetrnComp Is Nothing Then
                    strMsg = " Is nothing "
                Else
                    strMsg = pCompanyRetList.Count
                End If
            End If

            fnDebug("QuickBooks Get Company Ret Exit " & strMsg & " " & pOutReason & _
                         " Company Name=" & pOutCompanyName & " Id=" & pOutID, 5, False, True, True, False, False)

        Catch ex As Exception
            ' The reason includes any inner exception text and is passed to DoErrorsNoReturn. The
            ' method still returns whatever company it picked before the failure.
            pOutReason = "QB API Get Company Ret Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
        Return mRetrnComp

    End Function

    ''' <summary>
    ''' Fetches companies by Id, by name, or all of them, and returns them as a list. Any query
    ''' exception returns Nothing, with pOutReason describing the failure.
    ''' </summary>
    Public Shared Function QBAPICompanyQuerySub(Optional pName As String = Nothing, _
                                              Optional pId As String = Nothing, Optional pDoInfo As Boolean = True, _
        Optional ByRef pOutCompanyInfo As Intuit.Ipp.Data.CompanyInfo = Nothing _
        , Optional ByRef pOutCompanyName As String = "" _
        , Optional ByRef pOutId As String = "" _
        , Optional ByRef pOutReason As String = "" _
                                             ) As List(Of Intuit.Ipp.Data.Company)

        Dim strSQL As String = Nothing
        Dim pCompRetList As List(Of Intuit.Ipp.Data.Company) = New List(Of Intuit.Ipp.Data.Company)
        pOutId = ""
        pOutCompanyName = ""
        pOutCompanyInfo = Nothing
        Dim devobj As Intuit.Ipp.Data.Company

        ' Outside a web app, a missing OAuth profile means no query is attempted. The housekeeping
        ' routine is called with the stored realm and credentials, and the empty list is returned
        ' with whatever reason that routine sets.
        If Not ThisIsAWebApp Then
            If _ippRealmOAuthProfile Is Nothing Then
                QBAPIHouseKeeper(TheRealmID, accessToken, accessTokenSecret, consumerKey, consumerSecret, theContext, TheDataService, True, Nothing, pOutReason)
                GoTo SubExit
            End If
        End If

        Dim ippe As Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.Company) = New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.Company)(theContext)
        Dim coRetColl As Object = Nothing

        Try
            ' Id takes priority over name. Both ask for at most 2 rows and are run by the second
            ' Try block through FirstOrDefault, so the list holds at most one company.
            If pId <> "" Then
                strSQL = Convert.ToString("SELECT * FROM Company WHERE Id = '") & EscapeQBOFld(pId) & "' MaxResults 2"
            ElseIf pName <> "" Then
                strSQL = Convert.ToString("SELECT * FROM Company WHERE Name = '") & EscapeQBOFld(pName) & "'"
                strSQL = strSQL & " MaxResults 2"
            ElseIf pName = "" And pId = "" Then
                ' The all-companies query runs inside this block and leaves by GoTo, which skips
                ' the single-row query below.
                strSQL = "SELECT * FROM Company  MaxResults 1000 "
                coRetColl = ippe.ExecuteIdsQuery(strSQL)
                If Not coRetColl Is Nothing Then
                    For Each objRet As Intuit.Ipp.Data.Company In coRetColl
                        pCompRetList.Add(objRet)
                    Next
                End If
                ' pDoInfo also loads company info into the shared QBCompanyInfoLO and reports the
                ' first entry's Id and name. A missing or empty info list makes the (0) index
                ' throw, and the Catch turns that into a Nothing result.
                If pDoInfo Then
                    Dim mId As String = ""
                    Dim mName As String = ""
                    QBCompanyInfoLO = QBAPICompanyInfoQuerySub(Nothing, Nothing, mId, mName, pOutReason)
                    pOutCompanyInfo = QBCompanyInfoLO(0)
                    pOutId = pOutCompanyInfo.Id
                    pOutCompanyName = pOutCompanyInfo.CompanyName
                End If
                GoTo SubExit
            End If

        Catch ex As Exception
            pOutReason = "abapi Company query failed " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If Not ex.InnerException Is Nothing AndAlso Not ex.InnerException.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.InnerException.Message
            End If
            ' Messages that mention "unauthorized", in any case because of ToLower, are left as
            ' they are; all others are prefixed as a possible connection failure.
            If Not pOutReason.ToLower.Contains("unauthorized") Then
                pOutReason = "Possible connection failure" & vbNewLine & pOutReason
            End If
            ' Failure is signalled by Nothing, not by an empty list, and the exit log then shows
            ' "Nothing".
            pCompRetList = Nothing
            GoTo SubExit
        End Try
        Try
            ' Runs only for the Id and name queries. An exception here also returns Nothing, and
            ' the reason includes the query text.
            devobj = ippe.ExecuteIdsQuery(strSQL).FirstOrDefault
            If Not devobj Is Nothing Then
                pCompRetList.Add(devobj)
            End If

        Catch ex As Exception
            pOutReason = "abapi Company query failure " & ex.Message & " SQL=" & strSQL
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If Not pOutReason.ToLower.Contains("unauthorized") Then
                pOutReason = "Possible connection failure" & vbNewLine & pOutReason
            End If
            pCompRetList = Nothing
        End Try
SubExit:
        Dim mMsg As String = "Nothing"
        If Not pCompRetList Is Nothing Then
            mMsg = " Cnt=" & pCompRetList.Count
        End If
        fnDebug("AB API Company Query Sub Exit " & mMsg & " " & pOutReason & " RealmID=" & TheRealmID & " Company name/ID=" & pOutCompanyName & "/" & pOutId, 5, False, True, True, False, False)


        Return pCompRetList

    End Function

End Class
