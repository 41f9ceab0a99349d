' Wraps calls to the QuickBooks Online data and query services for payment methods and exchange
' rates, and resets the class's shared lookup state. Add and update calls return the service's
' copy of the entity through ByRef outputs, log through fnDebug and send exceptions to
' DoErrorsNoReturn. Exchange rates are cached in shared parallel arrays indexed by ExchangeRateNdx
' and in ExchangeRateDict, keyed by a three-letter currency code plus a yyyy-MM-dd date.
' GetExchangeRateNdx reads that cache first and calls QBAPIExchangeRateQuerySub only on a miss,
' which fills the cache before the lookup is repeated. Option Compare Text makes the = and <>
' string tests here ignore case.
Option Compare Text
Imports System.Data.SqlClient
Imports System.Web
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Utility
Imports System.Xml.XPath
Imports System.Web.HttpUtility
Imports DevDefined.OAuth
Imports DevDefined.OAuth.Framework
Imports DevDefined.OAuth.Utility
Imports DevDefined.OAuth.Storage.Basic
Imports Intuit.Ipp.GlobalTaxService
Imports CommonMOD
Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Creates a payment method from a name alone and returns True only when the service hands back
    ''' an entity. Its Id and SyncToken then come back through the ByRef outputs for later update
    ''' calls.
    ''' </summary>
    Public Function qbAPIPaymentMethodAddSub(pName As String,
                        Optional ByRef pOutRetObj As PaymentMethod = Nothing,
                        Optional ByRef pOutId As String = "",
                        Optional ByRef pOutSyncToken As String = "",
                        Optional ByRef pOutReason As String = "") As Boolean

        Dim Reason As String = ""
        qbAPIPaymentMethodAddSub = False

        Try

            ' The outputs are reset first, so a caller that ignores the return value still sees
            ' blanks after a failure.
            pOutId = ""
            pOutSyncToken = ""
            pOutRetObj = New PaymentMethod()
            pOutRetObj.Name = pName
            ' The object returned by Add, not the one built above, is kept, because only the
            ' returned copy carries the Id and SyncToken the service assigned.
            pOutRetObj = TheDataService.Add(pOutRetObj)
            If pOutRetObj IsNot Nothing Then
                pOutId = pOutRetObj.Id
                pOutSyncToken = pOutRetObj.SyncToken
                qbAPIPaymentMethodAddSub = True
            End If

        Catch ex As System.Exception
            ' The reason joins the VB error number, the exception text and any inner exception
            ' text. The stack trace is added only when MyTesting is on.
            pOutReason = "Payment Method Add Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            ' In testing mode the stack trace is added and Stop then breaks into the debugger
            ' before the error dialog is shown.
            If MyTesting = True Then
                If ex.StackTrace IsNot Nothing Then
                    pOutReason = pOutReason & " " & ex.StackTrace.ToString()
                End If
            End If
            If MyTesting = True Then
                Stop
            End If
            ' The CRITICAL line is tab-separated with InCntWorkingOn and TheName, so the log names
            ' the record being processed when the add failed.
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, 7, False, False, True, 1, True, Nothing)
        End Try
        Reason = ""
        If qbAPIPaymentMethodAddSub = True Then
            Reason = " Id=" & pOutRetObj.Id
        End If
        ' pOutRetObj.Id is read only when the result is True, because after a failed Add the
        ' returned object may be Nothing.
        fnDebug("Payment Method Add Sub Exit " & CStr(qbAPIPaymentMethodAddSub) & " " & pOutReason & " name=" & pName & Reason, 5, False, True, True, False, False)
    End Function


    ''' <summary>
    ''' Sends pObj to the service's Update as it is, so pObj must already hold the Id and current
    ''' SyncToken from a previous read or add. The new SyncToken comes back in pOutSyncToken for the
    ''' next update.
    ''' </summary>
    Public Function qbAPIPaymentMethodModSub(ByVal pObj As PaymentMethod,
                        Optional ByRef pId As String = "",
               Optional ByVal pSyncToken As String = "0",
               Optional ByVal pActive As Boolean = True,
               Optional ByRef pOutObj As PaymentMethod = Nothing,
               Optional ByRef pOutId As String = "",
               Optional ByRef pOutSyncToken As String = "0",
               Optional ByRef pOutReason As String = "") As Boolean

        pOutObj = Nothing
        pOutId = ""
        pOutSyncToken = ""
        qbAPIPaymentMethodModSub = False

        Try

            ' Active and ActiveSpecified are both set, because the flag is sent only when its
            ' Specified companion is True. That makes every update through here mark the method
            ' active.
            pObj.Active = True
            pObj.ActiveSpecified = True
            ' Update returns the stored entity with a new SyncToken. On success pOutObj, pOutId
            ' and pOutSyncToken come from that result, not from pObj.
            pOutObj = TheDataService.Update(pObj)
            If pOutObj IsNot Nothing Then
                pOutId = pOutObj.Id
                pOutSyncToken = pOutObj.SyncToken
                qbAPIPaymentMethodModSub = True
            End If

        Catch ex As System.Exception
            ' Failures are reported as in the add routine: error number, message, inner message,
            ' and the stack trace only in testing mode.
            pOutReason = "Payment Method Add Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting = True Then
                If ex.StackTrace IsNot Nothing Then
                    pOutReason = pOutReason & " " & ex.StackTrace.ToString()
                End If
            End If
            If MyTesting = True Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, 7, False, False, True, 1, True, Nothing)
        End Try
        Dim Reason As String = ""
        If qbAPIPaymentMethodModSub = True Then
            Reason = " Id=" & pOutObj.Id
        End If
        ' The exit log records the SyncToken from the update, which stays blank when the call
        ' failed.
        fnDebug("Payment Method Add Sub Exit " & CStr(qbAPIPaymentMethodModSub) & " " & pOutReason & " SyncToken=" & pOutSyncToken, 5, False, True, True, False, False)
    End Function

    ''' <summary>
    ''' Empties each typed item collection through CollectionClear. The collection variables
    ''' themselves are left in place.
    ''' </summary>
    Public Sub ClearAllItemCollections()
        CollectionClear(ItemCollection)
        CollectionClear(ItemInventoryAssemblyCollection)
        CollectionClear(ItemInventoryCollection)
        CollectionClear(ItemNonInventoryCollection)
        CollectionClear(ItemServiceCollection)
        CollectionClear(ItemOtherChargeCollection)
        CollectionClear(ItemGroupCollection)
        CollectionClear(ItemDiscountCollection)
        CollectionClear(ItemPaymentCollection)
        CollectionClear(ItemSalesTaxCollection)
        CollectionClear(ItemSalesTaxGroupCollection)
    End Sub

    Private Sub ClearAllAccountCollections()
        CollectionClear(AccountCollection)
    End Sub

    ''' <summary>
    ''' Resets all cached accounts, classes, currencies, customers, departments, employees, items,
    ''' tax codes, tax rates and vendors. Each group calls its Check…Bounds routine with True and
    ''' then drops the matching collection and list variables, so the next load starts from nothing.
    ''' </summary>
    Public Sub ClearAll()
        CheckAccountBounds(True, -1, 20, -33, False, True, "")
        AccountCollection = Nothing
        ClearAllAccountCollections()

        CheckClassBounds(True, -1, 20, -33, False, True)
        ClassCollection = Nothing

        CheckCompanyCurrencyBounds(True, -1, 10, -33, False, True, "")
        ClassCollection = Nothing

        CheckCustomerBounds(True, -1, 100, -33, False, True, "")
        CustomerCollection = Nothing

        CheckDepartmentBounds(True, -1, 10, -33, False, True, "")
        DepartmentCollection = Nothing

        CheckEmployeeBounds(True, -1, 20, -33, False, True)
        EmployeeCollection = Nothing
        CheckItemXBounds(True, -1, 100, -33, False, True, "")
        ItemCollection = Nothing
        ItemServiceCollection = Nothing
        ItemInventoryAssemblyCollection = Nothing
        ItemNonInventoryCollection = Nothing
        ItemServiceRetList = Nothing
        ItemNonInventoryRetList = Nothing
        ItemInventoryRetList = Nothing
        ItemSalesTaxGroupRetList = Nothing
        ItemSalesTaxRetList = Nothing
        ItemInventoryAssemblyRetList = Nothing
        ItemInventoryAssemblyLineList = Nothing
        ItemSubTotalCollection = Nothing
        BuildAssemblyCollection = Nothing
        ComponentItemLineCollection = Nothing
        ClearAllItemCollections()

        TaxCodeCollection = Nothing
        ' The default tax code names go back to TAX and NON, and every tax-code index goes back to
        ' 0.
        TaxCodeTaxDefault = "TAX"
        TaxCodeNonDefault = "NON"
        TaxCodeNdx = 0
        ThisTaxCodeNdx = 0
        TaxCodeTaxDefaultNdx = 0
        TaxCodeNonDefaultNdx = 0

        TaxCodeLO = Nothing
        TaxCodeZeroLO = Nothing
        TaxCodeNonZeroLO = Nothing

        TaxCodeZeroNameLO = Nothing
        TaxCodeNonZeroNameLO = Nothing
        TaxCodeIdLO = Nothing
        TaxCodeZeroIdLO = Nothing
        TaxCodeNoneZeroIdLO = Nothing

        TaxRateCollection = Nothing
        TaxRateIdAR = Nothing
        TaxRateDefaultId = ""
        TaxRateDefaultNdx = 0
        TaxRateDefaultDbl = 0

        TaxRateLO = Nothing
        TaxRateZeroLO = Nothing
        TaxRateNonZeroLO = Nothing

        TaxRateNonZeroNameLO = Nothing
        TaxRateZeroNameLO = Nothing
        TaxRateIDLo = Nothing
        TaxRateZeroIdLO = Nothing
        TaxRateNonZeroIdLO = Nothing

        CheckTaxCodeBounds(True, -1, 10, -33, False, True, "")
        TaxCodeCollection = Nothing

        CheckTaxRateBounds(True, -1, 20, -33, False, True, "")
        TaxRateCollection = Nothing
        CheckVendorBounds(True, -1, 1000, -33, False, True, "")
        VendorNdx = 0
        VendorCollection = Nothing
    End Sub

    ''' <summary>
    ''' Builds a SELECT on ExchangeRate from source codes and dates, or takes pSQL as given. It runs
    ''' the query through the SDK query service or, when pRestCall is True, through a raw REST
    ''' query, and returns the rates as a list. Each rate can also be recorded in the shared arrays
    ''' (pDoArray), in pCol and in ExchangeRateDict (pDoDict).
    ''' </summary>
    Public Shared Function QBAPIExchangeRateQuerySub(ByVal pSourceCodeAR() As String, ByVal pAsOfDateAR() As Date,
                                    Optional pDoArray As Boolean = True,
                                    Optional ByRef pCol As Collection = Nothing,
                                    Optional ByRef pOutRetObj As ExchangeRate = Nothing,
                                    Optional ByVal pSQL As String = "",
                                  Optional pDoDict As Boolean = True,
                                    Optional ByVal pDateGTEQ As Date = #12:00:00 AM#,
                                    Optional pRestCall As Boolean = False,
                                  Optional ByRef pOutReason As String = "") As List(Of ExchangeRate)

        Dim ndx As Integer
        Dim ndxEnd As Integer
        Dim AtPos As Integer
        Dim ReasonId As String = ""
        Dim Limit As Integer
        QBAPIExchangeRateQuerySub = Nothing
        Dim SQL As String = "SELECT * FROM ExchangeRate "
        ' The result list is created before any work, so callers get an empty list rather than
        ' Nothing when no rows match or an error sends control to Exit_Here.
        QBAPIExchangeRateQuerySub = New List(Of ExchangeRate)
        pOutReason = ""

        Dim ReasonAdd As String = " WHERE "
        ' QBOGetLimit sets the MaxResults clause. A caller-supplied pSQL clears it, so custom SQL
        ' runs exactly as written.
        Dim MaxReturned As String = QBOGetLimit
        On Error GoTo Err_Renamed
        Dim Id As String = ""
        Dim DoClausePaging As Boolean = False

        '  set up query
        Dim Service As QueryService(Of ExchangeRate) = New QueryService(Of ExchangeRate)(theContext)
        Dim entities As Object = Nothing

        ' When pSQL is given, all filter building below is skipped and the array, date and range
        ' arguments only take part in caching.
        If pSQL <> "" Then
            SQL = pSQL
            DoClausePaging = False
            MaxReturned = ""
        Else
            ' With no codes and no dates the query is unfiltered, and CheckExchangeRateBounds is
            ' called with True and 1000 to prepare the arrays for a full load.
            If (pSourceCodeAR Is Nothing OrElse pSourceCodeAR.Length = 0) AndAlso
               (pAsOfDateAR Is Nothing OrElse pAsOfDateAR.Length = 0) Then
                If pDoArray = True Then
                    CheckExchangeRateBounds(True, 1000, 20, -33, False, False)
                End If
            Else
                ' ndx is still 0 here, so a single code reads element 0 and becomes an equality
                ' test, for example SourceCurrencyCode ='EUR'.
                If pSourceCodeAR IsNot Nothing AndAlso pSourceCodeAR.Length = 1 Then
                    SQL = SQL & ReasonAdd & " SourceCurrencyCode ='" & EscapeQBOFld(pSourceCodeAR(ndx)) & "' "
                    ReasonAdd = " AND "
                ElseIf pSourceCodeAR IsNot Nothing AndAlso pSourceCodeAR.Length > 1 Then
                    ' Several codes become an IN list. Blank entries are skipped, and the trailing
                    ' comma from the last value is trimmed before the list is closed.
                    SQL = SQL & ReasonAdd & " SourceCurrencyCode  IN ("
                    ndxEnd = pSourceCodeAR.Length - 1
                    For ndx = 0 To ndxEnd
                        If pSourceCodeAR(ndx) <> "" Then
                            SQL = SQL & "'" & EscapeQBOFld(pSourceCodeAR(ndx)) & "',"
                            ReasonAdd = ","
                        End If
                    Next
                    If SQL <> "" Then
                        If SQL.EndsWith(",") Then SQL = Left(SQL, SQL.Length - 1)
                    End If
                    SQL = SQL & ") "
                    ReasonAdd = " AND "
                End If
            End If

            ' A pDateGTEQ later than the default date takes precedence over pAsOfDateAR and gives
            ' a single AsOfDate >= filter in yyyy-MM-dd form.
            If pDateGTEQ > #12:00:00 AM# Then
                SQL = SQL & ReasonAdd & " AsOfDate >= '" & Format(pDateGTEQ, "yyyy-MM-dd") & "' "
                ReasonAdd = " AND "
            Else
                If pAsOfDateAR IsNot Nothing AndAlso pAsOfDateAR.Length = 1 Then
                    SQL = SQL & ReasonAdd & " AsOfDate = '" & Format(pAsOfDateAR(0), "yyyy-MM-dd") & "' "
                    ReasonAdd = " AND "
                ElseIf pAsOfDateAR IsNot Nothing AndAlso pAsOfDateAR.Length > 0 Then
                    ' Several dates become an IN list. Dates still at the default Date value are
                    ' skipped, and ReasonAdd switches to AND so another filter can follow.
                    SQL = SQL & ReasonAdd & " AsOfDate IN ("
                    ReasonId = ""
                    ndxEnd = pAsOfDateAR.Length - 1
                    For ndx = 0 To ndxEnd
                        If pAsOfDateAR(ndx) > #12:00:00 AM# Then
                            SQL = SQL & "'" & Format(pAsOfDateAR(ndx), "yyyy-MM-dd") & "',"
                        End If
                    Next
                    If SQL.EndsWith(",") Then SQL = Left(SQL, SQL.Length - 1)
                    SQL = SQL & ") "
                    ReasonAdd = " AND "
                End If

            End If
        End If

        Dim KeyStr As String = ""

        ' The REST path builds a single result from the raw response text. It reads only the first
        ' Rate element and keys it on element 0 of both input arrays, so both arrays must hold at
        ' least one entry.
        If pRestCall = True Then
            Dim IPPRC As IPPRestCalls = New IPPRestCalls

            Dim TheReport As String = IPPRC.ExecuteV3RestQuery(TheConsumerKey, _
                                                    TheConsumerSecret, _
                                                    _ippRealmOAuthProfile.accessToken, _
                                                    _ippRealmOAuthProfile.accessSecret, _
                                                    TheRealmID, _
                                                    SQL, _
                                                    "https://quickbooks.api.intuit.com/v3/company/{0}/", _
                                                    "Query", "AgedPayables", "", "", False, pOutReason)

            ' A blank response keeps the reason from ExecuteV3RestQuery and adds a prefix, and the
            ' returned list stays empty.
            If TheReport = "" Then
                pOutReason = "Response is blank " & pOutReason
            Else
                ndx = TheReport.IndexOf("<Rate>")
                If ndx > 0 Then
                    ' IndexOf is 0-based and Mid is 1-based. Adding the tag length plus 1 turns
                    ' ndx into the 1-based start of the value. For example, a tag at index 10
                    ' gives ndx 17.
                    ndx = ndx + ("<Rate>".Length + 1)
                    Dim AtPosEnd As Integer = TheReport.IndexOf("<", ndx)
                    If AtPosEnd > ndx Then
                        ' With the closing < at 0-based 22 and ndx 17, the length is 22-17+1 = 6.
                        ' Mid then takes 1-based positions 17 to 22, which are exactly the
                        ' characters between the tags.
                        ReasonId = Mid(TheReport, ndx, AtPosEnd - ndx + 1)
                        ' The cache key is the currency code followed by the yyyy-MM-dd date. A
                        ' three-letter code gives the 13-character key that GetExchangeRateNdx
                        ' checks for.
                        KeyStr = pSourceCodeAR(0) & Format(pAsOfDateAR(0), "yyyy-MM-dd")

                        If pDoArray = True Then
                            CheckExchangeRateBounds(False, 50, 20, -33, False, False)
                            ExchangeRateKeyAR(ExchangeRateNdx) = KeyStr
                            ExchangeRateSourceCodeAR(ExchangeRateNdx) = pSourceCodeAR(0)
                            ExchangeRateAsOfDateAR(ExchangeRateNdx) = pAsOfDateAR(0)
                            ExchangeRateRateDecAR(ExchangeRateNdx) = Val(ReasonId)
                            ExchangeRateNdx = ExchangeRateNdx + 1
                        End If
                        If pDoDict = True Then
                            ' If ExchangeRateDict.Add rejects a key that is already present, the
                            ' error goes to Err_Renamed and the routine returns through Exit_Here
                            ' with pOutReason set.
                            ExchangeRateDict.Add(KeyStr, CDec(Val(ReasonId)))
                        End If
                        ' Nothing is added so the list count becomes 1. Callers that test for an
                        ' empty result then treat the REST lookup as found, and read the rate from
                        ' the cache.
                        QBAPIExchangeRateQuerySub.Add(Nothing)
                    End If
                End If
            End If
        Else
            '  set up query
            Limit = Val(MaxReturned)
            Dim SQLClause As String = ""
            ' DoClausePaging stays False in this routine, so the %start% placeholder is never
            ' added. The query runs once with MaxResults, and the loop below exits after its first
            ' pass.
            If MaxReturned <> "" Then
                If DoClausePaging = True Then
                    SQL = SQL & " STARTPOSITION %start% "
                End If
                SQL = SQL & " MaxResults " & MaxReturned & " "
            End If
            Dim ndxStart As Integer = 0
            While True
                ' The start position would be the page number times Limit, for example page 2 with
                ' a limit of 100 starting at 200. The Replace has no effect when the placeholder
                ' is absent.
                SQLClause = SQL.Replace("%start%", Format(ndxStart * Limit, "0"))

                fnDebug("AB API Exchange Ratet Query Sub SQL=" & SQLClause, 5, False, True, True, False, False)
                '  execute query
                entities = Service.ExecuteIdsQuery(SQLClause, QueryOperationType.query)

                If entities Is Nothing OrElse _
                   entities.count = 0 Then
                    Exit While
                Else
                    For Each Description As ExchangeRate In entities

                        If Description IsNot Nothing Then
                            ' Each returned rate is keyed as source code plus yyyy-MM-dd AsOfDate,
                            ' the same form used by the REST path and by GetExchangeRateNdx.
                            KeyStr = Description.SourceCurrencyCode & Format(Description.AsOfDate, "yyyy-MM-dd")
                            QBAPIExchangeRateQuerySub.Add(Description)

                            If pDoArray = True Then
                                CheckExchangeRateBounds(False, 50, 20, -33, False, False)
                                ' Keys already in the array are not stored again. The duplicate is
                                ' only reported in pOutReason, and that reason is overwritten by
                                ' any later message.
                                If ExchangeRateKeyAR.Contains(KeyStr) = False Then
                                    ExchangeRateKeyAR(ExchangeRateNdx) = KeyStr
                                    ExchangeRateSourceCodeAR(ExchangeRateNdx) = Description.SourceCurrencyCode
                                    ExchangeRateRateDecAR(ExchangeRateNdx) = Description.Rate
                                    ExchangeRateAsOfDateAR(ExchangeRateNdx) = Description.AsOfDate
                                    ExchangeRateNdx = ExchangeRateNdx + 1
                                Else
                                    pOutReason = "Array already contains " & KeyStr
                                End If
                            End If
                            If pCol Is Nothing Then
                                pCol = New Collection()
                            End If
                            ' pCol is created on first use and skips duplicate keys, because
                            ' Collection.Add raises on a key that is already present.
                            If pCol.Contains(KeyStr) = False Then
                                pCol.Add(Description, KeyStr)
                            Else
                                pOutReason = "Key already in collection " & KeyStr
                            End If
                            If pDoDict = True Then
                                ' Unlike the array and pCol, the dictionary is added to without a
                                ' duplicate check.
                                ExchangeRateDict.Add(KeyStr, Description.Rate)
                            End If
                            ' pOutRetObj receives only the first rate returned.
                            If QBAPIExchangeRateQuerySub.Count = 1 Then
                                pOutRetObj = QBAPIExchangeRateQuerySub.Item(0)
                            End If
                        End If

                        AtPos = AtPos + 1
                    Next
                End If
                ' Paging continues only when the SQL carries STARTPOSITION, and stops at 99999
                ' pages or at the first empty page.
                If SQLClause.ToUpper.Contains("STARTPOSITION") Then
                    ndxStart = ndxStart + 1
                    If ndxStart > 99999 Then
                        Exit While
                    End If
                Else
                    Exit While
                End If
            End While
        End If
Exit_Here:
        ' ReasonId is reused here to hold the count, but the exit log below writes only
        ' pOutReason.
        ReasonId = " none"
        If QBAPIExchangeRateQuerySub IsNot Nothing Then
            ReasonId = " cnt=" & QBAPIExchangeRateQuerySub.Count
        End If
        fnDebug("QB API Exchange Rat Query Sub Exit " & pOutReason & "  ", 5, False, True, True, False, False)
        Exit Function
Err_Renamed:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "AB API ExchangeRate Add Sub err=" & Ern & " " & Erd & vbCrLf & WhereAt

        ' In testing mode Stop breaks into the debugger with L at 0, so Resume re-runs the failing
        ' statement unless L is changed while paused. Otherwise the message goes to pOutReason and
        ' control resumes at Exit_Here.
        If MyTesting = True Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Resume Next
            If L = 2 Then Return Nothing
            If L = 4 Then Resume
        End If
        pOutReason = Msg
        Resume Exit_Here
    End Function

    ''' <summary>
    ''' Returns the cache index of a 13-character currency-plus-date key and sets pOutRate from the
    ''' rate array. On a cache miss it queries the service for that currency and date, then looks
    ''' again. pOutRate stays -99 whenever no rate is found.
    ''' </summary>
    Shared Function GetExchangeRateNdx(ByVal pKey As String,
                                             Optional ByRef pOutRate As Decimal = -4D,
                                             Optional pIPPRestCall As Boolean = False,
                                             Optional ByRef pOutReason As String = "") As Integer

        Dim ndx As Integer
        Dim Curr As String = ""
        Dim DateStr As String = ""
        On Error GoTo Err_Renamed
        pOutReason = ""
        pOutRate = CDec(-99)
        WhereAt = "GERndx, " & pKey

        ' The key must be exactly 13 characters: a three-letter code plus a 10-character
        ' yyyy-MM-dd date. Any other length exits before any lookup.
        If Len(pKey) <> 13 Then
            pOutReason = "Key (" & Len(pKey) & ") incorrect key=" & pKey
            GoTo Exit_Here
        End If

        ' The first three characters are the currency, and Mid from position 4 gives the date
        ' text, which must parse as a date.
        Curr = Left(pKey, 3)
        DateStr = Mid(pKey, 4)

        If Not IsDate(DateStr) Then
            pOutReason = "Key date invalid " & pKey
            GoTo Exit_Here
        End If

        ' The arrays are prepared only when neither the arrays nor the dictionary exist yet. A
        ' dictionary without arrays skips the array lookup.
        If ExchangeRateKeyAR Is Nothing AndAlso
        ExchangeRateDict Is Nothing Then
            CheckExchangeRateBounds(True, 50, 20, -33, False, False)
        End If
        ' Array.IndexOf returns -1 on a miss. A hit sets the rate and returns at once without any
        ' service call.
        If ExchangeRateKeyAR IsNot Nothing Then
            ndx = Array.IndexOf(ExchangeRateKeyAR, pKey)
            If ndx >= 0 Then
                pOutRate = ExchangeRateRateDecAR(ndx)
                GoTo Exit_Here
            End If
        End If

        ' The date part becomes a one-element array, so the query below uses the single AsOfDate
        ' equality filter.
        Dim asof As Date = CDate(DateStr)
        Dim AsOfAR() As Date = New Date(0) {}
        AsOfAR(0) = asof
        ' Split on a space gives a one-element code array. CDate(Nothing) is the default date, so
        ' no >= range is used. pDoArray and pDoDict are True, so a found rate is written to the
        ' arrays, the dictionary and ExchangeRateCollection.
        Dim RetObj As List(Of ExchangeRate) = QBAPIExchangeRateQuerySub(Split(Curr, " "), AsOfAR, True, ExchangeRateCollection, Nothing, "", True, CDate(Nothing), pIPPRestCall, pOutReason)
        If aIsNothingOrEmpty(RetObj, "") Then
            pOutReason = pOutReason & "Not found in " & AccntAp & " key " & pKey
        Else
            ' The second lookup depends on the query above having stored the key in
            ' ExchangeRateKeyAR. A rate found only through the dictionary is not read here.
            ndx = Array.IndexOf(ExchangeRateKeyAR, pKey)
            If ndx >= 0 Then
                pOutRate = ExchangeRateRateDecAR(ndx)
            End If
        End If

Exit_Here:
        fnDebug("Get Exchange Rate Ndx Exit " & ndx & " " & pOutReason & " key=" & pKey, 5, False, True, True, False, False)
        ' The returned index is whatever ndx holds at exit. It is 0 on the early validation exits
        ' and -1 when the key is not cached, so pOutRate and pOutReason tell the caller whether a
        ' rate was found.
        Return ndx
Err_Renamed:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "AB API ExchangeRate Add Sub err=" & Ern & " " & Erd & vbCrLf & WhereAt

        ' This handler follows the query routine's pattern. In testing mode it breaks with L at 0
        ' for a retry, and otherwise it puts the message in pOutReason and resumes at Exit_Here.
        If MyTesting = True Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Resume Next
            If L = 2 Then Return Nothing
            If L = 4 Then Resume
        End If
        pOutReason = Msg
        Resume Exit_Here
    End Function

End Class
