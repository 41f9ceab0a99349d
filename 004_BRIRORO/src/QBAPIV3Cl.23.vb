' Looks up QuickBooks Online accounts and turns free-form account type text into the SDK's
' AccountTypeEnum. The query function first tries the shared in-memory account list
' (AccountsListOf and its parallel lookup arrays) for name and full-name searches. If that finds
' nothing, it builds a query string from a WHERE/AND joiner, an optional Active filter and a
' MaxResults limit, then fetches one page, or every page for a full listing. Rows it keeps are
' added to the result list and, when their full name is not yet a key in AccountCollection, to the
' shared cache, so later calls can be answered from memory. Errors are reported through pOutReason
' and DoErrorsNoReturn, and whatever was collected is still returned.
Option Compare Text
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Returns the accounts matching the first identifier supplied, in the order pId, pAccountNo,
    ''' pName, pFullName, pAccountType; with none of these it lists every account. pCol receives the
    ''' same results when pDoCol is set, pForceQuery skips the AccountNumAR index shortcut, and
    ''' pActiveStr adds an Active filter.
    ''' </summary>
    Public Shared Function QBAPIAccountQuerySub(Optional pFullName As String = "", Optional pName As String = "", Optional pContext As ServiceContext = Nothing, Optional pId As String = Nothing, Optional pAccountNo As String = Nothing, Optional pAccountType As String = Nothing, Optional pAccountSubType As String = Nothing, Optional ByRef pOutID As String = "", Optional pOutSyncToken As String = "", Optional pForceQuery As Boolean = False, Optional pDoCol As Boolean = True, Optional ByRef pCol As Collection = Nothing, Optional pActiveStr As String = "true", Optional ByRef pOutReason As String = "") As List(Of Account)
        Dim ax As Integer

        Dim sNm As String = ""
        Dim sFN As String = ""
        Dim sStr As String = Nothing
        Dim QBOGetLimitStr As String = QBOGetLimit
        Dim QBOQueryStr As String = " WHERE "
        Dim AccountsListOfConst As New List(Of Account)
        Dim theContext As ServiceContext = pContext
        Dim curCustomer As Intuit.Ipp.Data.Account = Nothing

        ' Set only when no identifying or type parameter is given, which means a full listing.
        Dim AllFlag As Boolean = False
        If pName = "" AndAlso pFullName = "" AndAlso pId = "" AndAlso pAccountNo = "" _
  AndAlso pAccountType = "" AndAlso pAccountSubType = "" Then AllFlag = True

        Dim sAcctNoUC As String = UCase(pAccountNo) ' Set up for a search for AcctNo

        Dim sFNUC As String = UCase(pFullName)

        Dim IsUnlimitedFlag As Boolean = False
        ' Ignores the two type parameters, so a search by account type alone still gets the
        ' STARTPOSITION paging placeholder below.
        If pFullName = "" AndAlso pName = "" AndAlso pAccountNo = "" AndAlso pId = "" Then IsUnlimitedFlag = True ' MATCH ALL

        pOutReason = ""
        pOutID = ""
        pOutSyncToken = ""
        ' -4 is a value Array.IndexOf never returns, so it shows that no array lookup has run yet.
        Dim iAdx As Integer = -4

        Try

            fnDebug("QB API Account Query Sub Entered Fn=" & pFullName & " name=" & pName & " id=" & pId, 5, False, True, True, False, False)
            ' AndAlso binds tighter than OrElse, so a missing collection is always created, while
            ' an existing one is cleared only for a full listing with pDoCol set; otherwise new
            ' results are appended to what it already holds.
            If pCol Is Nothing OrElse pDoCol AndAlso (pId = "" AndAlso pName = "" AndAlso pFullName = "") Then
                If pCol IsNot Nothing Then
                    pCol.Clear()
                Else
                    pCol = New Collection
                End If
            End If

            If pName <> "" Then
                ' Removes spaces around colon separators, so "Expenses : Rent" becomes
                ' "Expenses:Rent", the form used in fully qualified names.
                pName = Replace(Replace(pName, " :", ":", , , vbTextCompare), ": ", ":", , , vbTextCompare)
            End If

            If pFullName <> "" Then
                pFullName = Replace(Replace(pFullName, " :", ":", , , vbTextCompare), ": ", ":", , , vbTextCompare)
            End If
            sStr = "SELECT * FROM Account "
            ' Falls back to the shared service context when the caller passes none.
            If theContext Is Nothing Then theContext = QBAPIV3Cl.theContext
            Dim querySvc As Intuit.Ipp.QueryFilter.QueryService(Of Account) = New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.Account)(theContext)
            Dim CustomerArray As Object = Nothing
            If AccountsListOf IsNot Nothing Then
                ax = ax
            End If

            ' Get one account
            If pId <> "" Then
                iAdx = Array.IndexOf(AccountIDAR, pId.ToUpper)
                ' With an id of 42 that needs no escaping, this gives "SELECT * FROM Account WHERE
                ' Id = '42' ", then " AND Active = True " and " MaxResults 1 " are appended below.
                sStr = "SELECT * FROM Account" & QBOQueryStr & " Id = '" & EscapeQBOFld(pId) & "' " ' START WITH WHERE MAybe AND
                QBOGetLimitStr = "1"
                ' From here on, any further clause must be joined with AND because the WHERE has
                ' been used.
                QBOQueryStr = " AND "
            ElseIf Not String.IsNullOrEmpty(pAccountNo) Then
                sStr = "SELECT * FROM Account" & QBOQueryStr & "AcctNum = '" & EscapeQBOFld(pAccountNo) & "' "
                QBOGetLimitStr = "1"
                QBOQueryStr = " AND "
            ElseIf pName <> "" Then
                iAdx = Array.IndexOf(AccountNumAR, pName.ToUpper)
                ' Relies on AccountNumAR being parallel to AccountsListOf: the index found in the
                ' array is used directly as a position in the list. A hit skips the query
                ' entirely.
                If iAdx > -1 AndAlso Not pForceQuery Then
                    AccountsListOfConst.Add(AccountsListOf.Item(iAdx))
                    GoTo TheEnd
                End If
                ' Linear cache scans, first by account number and then by name. Each value is
                ' normalised into sNm by QBGetVal before being compared; under Option Compare Text
                ' the comparison is case-insensitive anyway.
                If AccountsListOf.Count > 0 Then
                    For Each curCustomer In AccountsListOf
                        QBGetVal(curCustomer.AcctNum, sNm, False, False, True)
                        If pName.ToUpper = sNm Then
                            AccountsListOfConst.Add(curCustomer)
                            GoTo TheEnd
                        End If
                    Next
                End If
                iAdx = Array.IndexOf(AccountNameAR, pName.ToUpper)
                If AccountsListOf.Count > 0 Then
                    For Each curCustomer In AccountsListOf
                        QBGetVal(curCustomer.Name, sNm, False, False, True)
                        If pName.ToUpper = sNm Then
                            AccountsListOfConst.Add(curCustomer)
                            GoTo TheEnd
                        End If
                    Next
                End If
                ' When the cache has nothing, the name is queried as a fully qualified name, with
                ' a limit of one row.
                sStr = "SELECT * FROM Account " & QBOQueryStr & " FullyQualifiedName = '" & EscapeQBOFld(pName) & "' " ' Use Name because its filtered
                QBOGetLimitStr = "1"
                QBOQueryStr = " AND "
            ElseIf pFullName <> "" Then
                ' sFNUC was taken from the caller's text before the colon spacing was normalised,
                ' so it keeps the caller's original spacing.
                If AccountsListOf.Count > 0 Then
                    For Each curCustomer In AccountsListOf
                        sNm = UCase(curCustomer.FullyQualifiedName)
                        If sNm = sFNUC Then
                            AccountsListOfConst.Add(curCustomer)
                            GoTo TheEnd
                        End If
                    Next
                End If
                ' A middle dot separates number and name, so "4000·Sales" sets pAccountNo to
                ' "4000" and pFullName to "Sales". Contains guarantees that Split yields at least
                ' two parts.
                If pFullName.Contains("·") Then ' Long Colon
                    sAR2 = Split(pFullName, "·", , vbTextCompare)
                    pFullName = sAR2(1)
                    pName = ""
                    pAccountNo = sAR2(0)
                End If
                ' Both branches send the same FullyQualifiedName query. The colon branch also
                ' copies the name into pName, which makes the row filter further down keep only
                ' exact full-name matches. No limit override is set here and IsUnlimitedFlag is
                ' false, so a single page is fetched.
                If pFullName.Contains(":") Then
                    sAR = Split(pFullName, ":", , vbTextCompare)
                    pName = pFullName
                    sStr = "SELECT * FROM Account" & QBOQueryStr & "FullyQualifiedName = '" & EscapeQBOFld(pFullName) & "' " ' Use Name because its filtered
                    QBOQueryStr = " AND "
                Else
                    sStr = "SELECT * FROM Account" & QBOQueryStr & "FullyQualifiedName = '" & EscapeQBOFld(pFullName) & "' " ' Use Name because its filtered
                    QBOQueryStr = " AND "
                End If
                ' pName holds a middle dot only when it was copied from a full name above.
                ' Clearing pName here sends the rows to the keep-everything branch of the filter.
                If pName.Contains("·") Then ' Long Colon
                    sAR2 = Split(pName, "·", , vbTextCompare)
                    pFullName = sAR2(1)
                    pName = ""
                    pAccountNo = sAR2(0)
                End If
            ElseIf pName <> "" Then ' Account Name used as an identifier
                If pName.Contains(":") Then
                    iAdx = Array.IndexOf(AccountFNAR, pName.ToUpper)
                    pFullName = pName

                    sAR = Split(pName, ":", , vbTextCompare)
                    sStr = "SELECT * FROM Account   MyWhereAnd = " _
  AndAlso " Name = '" & EscapeQBOFld(sAR.Length - 1) & "' " ' Use Name because its filtered
                    QBOQueryStr = " AND "
                Else
                    sStr = "SELECT * FROM Account WHERE Name = '" & EscapeQBOFld(pName) & "' " ' Use Name because its filtered
                    QBOGetLimitStr = "1"
                    QBOQueryStr = " AND "
                End If
            ElseIf Not String.IsNullOrEmpty(pAccountType) Then ' Used as an identifier
                ' Search by account type alone. The default limit and the paging placeholder both
                ' apply, so every page of that type is read.
                sStr = "SELECT * FROM Account" & QBOQueryStr & " AccountType = '" & EscapeQBOFld(pAccountType) & "' "
                QBOQueryStr = " AND "
            ElseIf pName <> "" Then
                sStr = "SELECT * FROM Account" & QBOQueryStr & "Name = '" & EscapeQBOFld(pName) & "' " ' Use Name because its filtered
                QBOQueryStr = " AND "
            Else
                ' No identifier of any kind, so a full listing is done.
                AllFlag = True
            End If
            If pActiveStr <> "" Then
                ' Accepts true/yes/1 or false/no/0. An empty string adds no Active clause. Any
                ' other value also adds none but sets pOutReason, and the query still runs.
                If pActiveStr.ToLower = "true" OrElse pActiveStr.ToLower = "yes" OrElse pActiveStr = "1" Then
                    sStr = sStr & QBOQueryStr & "Active = True "
                    QBOQueryStr = " AND "
                ElseIf pActiveStr.ToLower = "false" OrElse pActiveStr.ToLower = "no" OrElse pActiveStr = "0" Then
                    sStr = sStr & QBOQueryStr & "Active = False "
                    QBOQueryStr = " AND "
                Else
                    pOutReason = "Invalid Active " & pActiveStr
                End If
            End If
            ' Only paged queries get the %start% placeholder; it is replaced on each pass of the
            ' loop below.
            If QBOGetLimitStr <> "" OrElse AllFlag Then
                If IsUnlimitedFlag OrElse AllFlag Then sStr = sStr & " STARTPOSITION %start% "
                ' Add  the QBO Limit
                sStr = sStr & " MaxResults " & QBOGetLimitStr & " "
            End If

            Dim QueryIter As Integer = 0
            Dim sSQL As String = ""
            ' Val turns the limit text into the page size used in the offset arithmetic.
            Dim iQBOGetLimit As Integer = Val(QBOGetLimitStr)
            ' This shouldn't loop unless there are more than 1000 and then it should only then If we are asking for All
            QueryIter = QueryIter + 1
            ' Only a full listing calls CheckAccountBounds before paging. Apart from the page
            ' size, its arguments are fixed values.
            If AllFlag Then
                Dim bDbg As Boolean = True
                Dim iStartAt As Integer = Val(QBOGetLimitStr)
                Dim iIncVal As Integer = 20
                Dim iSet As Integer = -33
                Dim bNoLimit As Boolean = False
                CheckAccountBounds(bDbg, iStartAt, iIncVal, iSet, bNoLimit, False, "")
            Else
                ax = ax
            End If

            Dim iSubTot As Integer = 0 ' For those that are greater than the QBO Limit

            ' Repeats until a page comes back empty, or after a single pass when the query has no
            ' placeholder. The pass counter is capped at 99999.
            Do
                ' Offset is page count times page size: pass 0 gives 1, pass 1 gives 1001, pass 2
                ' gives 2001.
                sSQL = sStr.Replace("%start%", Format((iSubTot * iQBOGetLimit) + 1, "0"))
                fnDebug("AB API Account Query Sub SQL=" & sSQL, 5, False, True, True, False, False)
                ' ExecuteIdsQuery's result is held as Object, so the Count checks below are
                ' late-bound.
                CustomerArray = querySvc.ExecuteIdsQuery(sSQL)
                ' This only logs an empty result for an account-number search; nothing is retried,
                ' and the next line ends the loop.
                If (CustomerArray Is Nothing OrElse CustomerArray.count = 0) AndAlso pName = "" AndAlso pAccountNo <> "" AndAlso QueryIter < 2 Then
                    fnDebug("AB API Account Query Sub obj is not or empty pAccountNo=" & pAccountNo & " RetryCnt=" & QueryIter, 5, False, True, True, False, False)
                End If
                If CustomerArray Is Nothing OrElse CustomerArray.count = 0 Then Exit Do
                If Not CustomerArray Is Nothing Then
                    Dim langIter As Integer = 0
                    For Each curCustomer In CustomerArray
                        ' Account-number search. A row is kept only when its AcctNum, normalised
                        ' through QBGetVal, equals the upper-cased number and is not blank.
                        If sAcctNoUC <> "" Then ' Account No and AcctNum
                            ' langIter is decremented, then replaced by the cache position if the
                            ' row's full name is already cached. The row is added to the cache
                            ' only while langIter stays negative.
                            langIter = langIter - 1 ' Not in the list so this needs to be checked for dup
                            QBGetVal(curCustomer.AcctNum, sNm, False, False, True) 'Force to correct case
                            sFN = curCustomer.FullyQualifiedName.ToUpper
                            If Not AccountsListOf Is Nothing Then
                                For ax = 0 To AccountsListOf.Count - 1
                                    If sFN = AccountsListOf.Item(ax).FullyQualifiedName.ToUpper Then
                                        langIter = ax : Exit For
                                    End If
                                Next
                            End If
                            If sAcctNoUC = sNm AndAlso sNm <> "" Then
                                AccountsListOfConst.Add(curCustomer)
                                If langIter < 0 Then
                                    ' This is dup testing not required but ok
                                    If Not AccountCollection.Contains(curCustomer.FullyQualifiedName) Then
                                        AccountsListOf.Add(curCustomer)
                                        AccountCollection.Add(curCustomer, curCustomer.FullyQualifiedName)
                                    Else
                                        fnDebug("QB API Account Query Sub (3) dup col key=" & curCustomer.FullyQualifiedName, 5, False, True, True, False, False)
                                    End If
                                Else
                                    ax = ax
                                End If
                            Else
                                ax = ax
                            End If

                        Else

                            ' A colon-qualified name keeps only rows whose upper-cased full name
                            ' equals it exactly.
                            If pName <> "" AndAlso pName.Contains(":") Then
                                sNm = curCustomer.FullyQualifiedName.ToUpper
                                If sNm = UCase(pName) Then
                                    AccountsListOfConst.Add(curCustomer)
                                    ' langIter is changed only in the account-number branch, so it
                                    ' is 0 here and this test always passes.
                                    If langIter <= 0 Then
                                        If Not AccountCollection.Contains(curCustomer.FullyQualifiedName) Then
                                            AccountsListOf.Add(curCustomer)
                                            AccountCollection.Add(curCustomer, curCustomer.FullyQualifiedName)
                                        Else
                                            fnDebug("QB API Account Query Sub Dup Key " & curCustomer.FullyQualifiedName, 5, False, True, True, False, False)
                                        End If
                                    End If
                                Else
                                    ax = ax
                                End If
                            Else
                                ' Every other search keeps each returned row and caches it if its
                                ' full name is new.
                                AccountsListOfConst.Add(curCustomer)
                                If Not AccountCollection.Contains(curCustomer.FullyQualifiedName) Then
                                    AccountsListOf.Add(curCustomer)
                                    AccountCollection.Add(curCustomer, curCustomer.FullyQualifiedName)
                                Else
                                    ax = ax
                                End If
                            End If
                            ' Called for every row of a non-number search, including rows the
                            ' full-name test rejected. Its Boolean result changes nothing here.
                            If AddToAccountArrayFromObj(curCustomer, True, False, pOutReason) Then
                            Else
                                ax = ax
                            End If

                        End If
                    Next
                Else
                    If AllFlag Then
                        Dim bDbg As Boolean = True
                        Dim iStartAt As Integer = 0
                        Dim iIncVal As Integer = 20
                        Dim iSet As Integer = -33
                        Dim bNoLimit As Boolean = False
                        CheckAccountBounds(bDbg, iStartAt, iIncVal, iSet, bNoLimit, False, "")
                    End If
                End If
                ' Single-row and non-paged queries leave after their first page.
                If Not sStr.Contains("%start%") Then Exit Do
                iSubTot = iSubTot + 1
            Loop While iSubTot <= 99999
            ax = AccountsListOfConst.Count

            ' Rows are added without keys, so duplicates are allowed, and a pCol that was not
            ' cleared above keeps its earlier entries.
            If pDoCol Then
                If Not aIsNothingOrEmpty(AccountsListOfConst, "") Then
                    For Each curCustomer In AccountsListOfConst

                        pCol.Add(curCustomer)

                    Next
                End If
            End If
        Catch ex As Exception
            ' Stores the error in the shared Ern and Erd fields and builds pOutReason from the
            ' message, any inner message, the stack trace when MyTesting is set, and finally the
            ' query text. Control then falls through to TheEnd, so partial results are still
            ' returned.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "AB API Account Query Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            Dim s As String = Right(ex.StackTrace, 20)
            If MyTesting AndAlso ex.StackTrace IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.StackTrace.ToString
            End If
            If MyTesting Then
                Stop
            End If
            pOutReason = pOutReason & sStr
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & "" & InCntWorkingOn & vbTab & "" & TheName & vbTab & "" & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

        End Try
' Reached by a cache hit through GoTo, by normal completion, and after the Catch block.
TheEnd:

        ' The result list is created at declaration and never reassigned, so the count always
        ' replaces the default text.
        sNm = DeliverMethodNoneCon : If AccountsListOfConst IsNot Nothing Then sNm = " cnt=" & AccountsListOfConst.Count
        fnDebug("AB API Account Query Sub Exit " & sNm & " " & pOutReason & " Id=" & pId & " Name=" & pName & " FN=" & pFullName & " Num=" & pAccountNo & " SQL=" & sStr, 5, False, True, True, False, False)
        Return AccountsListOfConst

    End Function

    ''' <summary>
    ''' Maps loose account-type text to AccountTypeEnum after removing spaces and upper-casing, so
    ''' "Cost of Goods Sold" becomes "COSTOFGOODSSOLD" and returns CostofGoodsSold. Case labels may
    ''' be expressions, which is why "FixedAsset".ToUpper works as a label. The first matching Case
    ''' wins, so the second "OA" is never reached. Unrecognised text returns Bank and puts the input
    ''' into pOutReason.
    ''' </summary>
    Public Shared Function GetAccountTypeFromStr(pType As String, Optional ByRef pOutReason As String = "") As Intuit.Ipp.Data.AccountTypeEnum
        Select Case Trim(UCase(Replace(pType, " ", "")))
            Case "BANK"
                Return AccountTypeEnum.Bank
            Case "INC", "INCOME", "SALES" ' Income
                Return AccountTypeEnum.Income
            Case "EXP", "EXPENSE", "EXPENSES" ' Expense
                Return AccountTypeEnum.Expense
            Case "AR", "ACCOUNTSRECEIVABLE"
                Return AccountTypeEnum.AccountsReceivable
            Case "AP", "ACCOUNTSPAYABLE"
                Return AccountTypeEnum.AccountsPayable
            Case "COGS", "COSTOFGOODSSOLD"
                Return AccountTypeEnum.CostofGoodsSold
            Case "CCARD", "CC", "CREDITCARD"
                Return AccountTypeEnum.CreditCard
            Case "EQ", "EQUITY"
                Return AccountTypeEnum.Equity
            Case "FixedAsset".ToUpper, "FA", "FIXASSET", "FIXASSETS"
                Return AccountTypeEnum.FixedAsset
            Case "LTLIAB", "LongTermLiability".ToUpper, "LTL"
                Return AccountTypeEnum.LongTermLiability
            Case "NP", "NonPosting".ToUpper
                Return AccountTypeEnum.NonPosting
            Case "OA", "OtherAsset".ToUpper, "OtherAsset".ToUpper
                Return AccountTypeEnum.OtherAsset
            Case "OCASSET", "OtherCurrentAsset".ToUpper
                Return AccountTypeEnum.OtherCurrentAsset
            Case "OCLIAB", "OtherCurrentLiability".ToUpper, "OCL"
                Return AccountTypeEnum.OtherCurrentLiability
            Case "OE", "EXEXP", "OtherExpense".ToUpper
                Return AccountTypeEnum.OtherExpense
            Case "OI", "EXINC", "OtherCurrentIncome".ToUpper, "OCI", "OtherIncome".ToUpper
                Return AccountTypeEnum.OtherIncome
            Case "OASSET", "OA"
                Return AccountTypeEnum.OtherAsset
            Case Else
                pOutReason = "AccntType not found - bank used " & pType ' The API only likes Bank apparently
                Return AccountTypeEnum.Bank
        End Select
    End Function

End Class
