Option Compare Text

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Account type / value shorthands passed to GetAccountNdx and QBSetVal.
    ''' </summary>
    Public Enum ATVS
        ''' <summary>
        ''' The two negative members give a not-set marker and a text marker beside the account type
        ''' shorthands.
        ''' </summary>
        AstBank = AccountTypeEnum.Bank
        undefined = -3
        ATString = -4
    End Enum

    ' What the Add*ToAR routines return on failure.
    Public Const RetF As Boolean = False

    ''' <summary>
    ''' Makes sure the shared service context and data service exist. When the shared context is
    ''' set and no profile is passed, it is reused; otherwise a context is built from pProfile, or
    ''' from the shared _ippRealmOAuthProfile, or (desktop) from the profile file on disk. Both are
    ''' handed back through pOutContext/pOutDataService. The five leading arguments are the callers'
    ''' scratch values and are left as they are.
    ''' </summary>
    Public Shared Function QBAPIHouseKeeper(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object, ByVal p5 As Object,
                                            ByRef pOutContext As ServiceContext, ByRef pOutDataService As DataService,
                                            Optional ByVal pDesktop As Boolean = False,
                                            Optional ByVal pProfile As IppRealmOAuthProfile = Nothing,
                                            Optional ByRef pOutReason As String = "") As Boolean
        ' bOK stays False until every step has passed. Every path, including each GoTo and the
        ' Catch, falls through to JustLeave, where the log and the return both read it.
        Dim bOK As Boolean = False
        Dim sReason As String = ""
        ' A profile passed by the caller forces a new context to be built, even when a shared one
        ' already exists. The new context then replaces the shared one for every later caller.
        Dim aProfile As IppRealmOAuthProfile = pProfile
        pOutReason = ""
        Try
            ' On the reuse path only the data service is made, and only when it is missing, so
            ' repeated calls keep one DataService bound to the existing context.
            If theContext IsNot Nothing AndAlso aProfile Is Nothing Then
                If TheDataService Is Nothing Then TheDataService = New DataService(theContext)
            Else
                ' Profiles are tried in this order: the caller's, then the shared
                ' _ippRealmOAuthProfile, then, only with pDesktop, the one a throwaway instance
                ' reads from disk. sReason carries that read's failure into the reason below.
                If aProfile Is Nothing Then aProfile = _ippRealmOAuthProfile
                If aProfile Is Nothing AndAlso pDesktop Then
                    aProfile = (New QBAPIV3Cl).readProfileFromDisk("", sReason)
                End If
                If aProfile Is Nothing Then
                    pOutReason = "No OAuth profile " & sReason
                    GoTo JustLeave
                End If
                ' The context needs both the access token and the realm id. A profile missing
                ' either ends the call here and leaves the shared context untouched.
                If String.IsNullOrEmpty(aProfile.accessToken) OrElse String.IsNullOrEmpty(aProfile.realmId) Then
                    pOutReason = "OAuth profile access token or realm is blank"
                    GoTo JustLeave
                End If
                ' The OAuth2 validator attaches the profile's access token to every request made
                ' through this context.
                theContext = New ServiceContext(aProfile.realmId, IntuitServicesType.QBO, New Intuit.Ipp.Security.OAuth2RequestValidator(aProfile.accessToken))
                ' The base address is switched to the sandbox host before any data service is made
                ' from the context, so every query and update goes there.
                If IsSandbox Then theContext.IppConfiguration.BaseUrl.Qbo = "https://sandbox-quickbooks.api.intuit.com/"
                ' A blank MinorVersion leaves the library's own minor version in place.
                If MinorVersion <> "" Then theContext.IppConfiguration.MinorVersion.Qbo = MinorVersion
                ' A new data service is made for the new context, so a service bound to an older
                ' context is replaced, not reused.
                TheDataService = New DataService(theContext)
                ' The profile becomes the shared one only after the context is built. A later call
                ' with no profile then takes the reuse path above.
                _ippRealmOAuthProfile = aProfile
                TheRealmID = aProfile.realmId
            End If
            ' The REST profile is loaded once and kept for all later calls.
            If TheRestProfile Is Nothing Then TheRestProfile = RestProfile.GetRestProfile()
            ' The outputs are set only on success. On failure the caller's variables keep whatever
            ' they held.
            pOutContext = theContext
            pOutDataService = TheDataService
            bOK = True
        Catch ex As Exception
            pOutReason = "QB API House Keeper Err=" & ex.Message
            ' The inner exception's message, when there is one, is added to the reason as well.
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
        End Try
JustLeave:
        ' Every exit is logged at level 5 with the outcome, the reason and the realm in use.
        fnDebug("QB API House Keeper Exit " & bOK & " " & pOutReason & " RealmId=" & TheRealmID, 5, False, True, True, False, False)
        Return bOK
    End Function

    ''' <summary>
    ''' Copies pDat into pObj. Nothing, or an empty value unless pBlanksOK, leaves pObj as it is.
    ''' pMaxLen above 0 cuts the value to that length; amounts and prices can be formatted.
    ''' </summary>
    Public Shared Function QBSetVal(ByRef pObj As Object, ByVal pDat As Object, Optional ByVal pBlanksOK As Boolean = False,
                                    Optional ByVal pAsString As Boolean = False, Optional ByVal pFormatAmt As Boolean = False,
                                    Optional ByVal pCheckLen As Boolean = True, Optional ByVal pFormatPrice As Boolean = False,
                                    Optional ByVal pMaxLen As Integer = -4, Optional ByRef pOutReason As String = "") As Boolean
        Try
            ' Nothing counts as success and leaves pObj as it is, so callers can pass optional
            ' values without checking them first.
            If IsNothing(pDat) Then Return True
            ' Blank input is skipped the same way, unless pBlanksOK lets an empty value overwrite
            ' pObj.
            If Len(pDat) = 0 AndAlso pBlanksOK = False Then Return True
            ' The default pMaxLen of -4, like any value of 0 or less, turns the cut off. The cut
            ' happens before formatting, so a formatted result is not measured again.
            If pCheckLen AndAlso pMaxLen > 0 AndAlso Len(pDat) > pMaxLen Then
                fnDebug("Length Exceeded Maximum - truncating " & pDat, 5, False, True, True, False, False)
                pDat = Left$(pDat, pMaxLen)
            End If
            If pFormatAmt Then
                ' Val reads only the leading number, so "12.5abc" becomes 12.5 before the purchase
                ' currency format is applied. pFormatAmt wins when both format flags are set.
                pDat = Format$(Val(pDat), QBCommonCL.CurrencyPurchaseFormat)
            ElseIf pFormatPrice Then
                ' This pattern gives at least two and at most five decimals: 12.5 gives "12.50"
                ' and 1.234567 gives "1.23457".
                pDat = Format$(Val(pDat), "0.00###")
            End If
            If pAsString Then pDat = CStr(pDat)
            ' pObj is ByRef, so when a caller passes a property (as .DisplayName is passed), the
            ' value is written back to that property on return.
            pObj = pDat
            Return True
        Catch ex As Exception
            ' Convert.ToString builds the reason text even when pDat is not a string.
            pOutReason = "QB Set VAL Err=" & ex.Message & " data=" & Convert.ToString(pDat)
            fnDebug(pOutReason, 5, False, True, True, False, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Finds customers by id, by exact or prefix full name, or by e-mail, narrowed by optional
    ''' creation and update time bounds. With none of the three keys it pages through every
    ''' customer. The first row fills the single-customer outputs, and pOutCnt counts all rows.
    ''' </summary>
    Public Shared Function QBAPICustomerQuerySub(ByVal pName As String,
                                 Optional ByVal pId As String = Nothing,
                                 Optional ByRef pOutRet As Intuit.Ipp.Data.Customer = Nothing,
                                 Optional ByRef pOutId As String = "",
                                 Optional ByRef pOutSyncToken As String = "",
                                 Optional ByVal pEmail As String = "",
                                 Optional ByRef pOutCnt As Integer = 0,
                                 Optional ByVal pFromCreateDate As Date = Nothing,
                                 Optional ByVal pFromModDate As Date = Nothing,
                                 Optional ByVal pDoStartingWith As Boolean = False,
                                 Optional ByRef pOutIsProject As Boolean = False,
                                 Optional ByVal pToCreateDate As Date = Nothing,
                                 Optional ByRef pOutReason As String = "",
                                 Optional ByVal pToModDate As Date = Nothing) As List(Of Intuit.Ipp.Data.Customer)
        Dim SQL As String
        Dim ThisSQL As String = ""
        Dim Msg As String = ""
        ' RetCollection starts empty, so a search that finds nothing returns an empty list. It
        ' becomes Nothing only when a query throws.
        Dim RetCollection As New List(Of Intuit.Ipp.Data.Customer)
        ' QBOGetLimit is the page size. It is also the step between start positions when paging.
        Dim MaxLim As String = QBOGetLimit
        Dim ThisEnty As Object = Nothing
        Dim lContext As ServiceContext = Nothing
        Dim lDataService As DataService = Nothing
        ' STARTPOSITION paging is used only when neither a name, an id nor an e-mail is given.
        Dim GetAll As Boolean = (pName = "" AndAlso pId = "" AndAlso pEmail = "")
        ' Chr joins the next condition. It is " WHERE " until a first condition is written and "
        ' AND " after that, so each date bound attaches correctly whether or not a lookup key came
        ' first.
        Dim Chr As String = " WHERE "

        pOutReason = ""
        pOutId = ""
        pOutSyncToken = ""
        pOutRet = Nothing
        pOutCnt = 0
        pOutIsProject = False
        ' The house keeper's outputs land in locals, but the query below uses the shared
        ' theContext that the house keeper sets.
        If theContext Is Nothing Then
            If Not QBAPIHouseKeeper("", "", "", "", "", lContext, lDataService, False, Nothing, pOutReason) Then GoTo JustLeave
        End If
        Dim QyService As New QueryService(Of Intuit.Ipp.Data.Customer)(theContext)

        ' An id wins over a name, a name over an e-mail. The name is the full name, as cached in
        ' CustomerFNAR; with pDoStartingWith it is a prefix.
        If pId <> "" Then
            SQL = "SELECT * FROM Customer WHERE Id = '" & EscapeQBOFld(pId) & "' "
            ' An id names at most one customer, so only one row is asked for.
            MaxLim = "1"
            Chr = " AND "
        ElseIf pName <> "" AndAlso pDoStartingWith Then
            ' The prefix match keeps the full page size. Every customer whose full name starts
            ' with pName comes back, but only the first page, because GetAll is False here.
            SQL = "SELECT * FROM Customer WHERE FullyQualifiedName LIKE '" & EscapeQBOFld(pName) & "%' "
            Chr = " AND "
        ElseIf pName <> "" Then
            SQL = "SELECT * FROM Customer WHERE FullyQualifiedName = '" & EscapeQBOFld(pName) & "' "
            MaxLim = "1"
            Chr = " AND "
        ElseIf pEmail <> "" Then
            SQL = "SELECT * FROM Customer WHERE PrimaryEmailAddr = '" & EscapeQBOFld(pEmail) & "' "
            Chr = " AND "
        Else
            SQL = "SELECT * FROM Customer "
        End If
        ' An unset Date parameter equals Date.MinValue, so each of the four time bounds is added
        ' only when the caller gave one. Times are sent as yyyy-MM-ddTHH:mm:ss with no time zone.
        If pFromCreateDate > Date.MinValue Then
            SQL &= Chr & " MetaData.CreateTime >= '" & Format(pFromCreateDate, "yyyy-MM-ddTHH:mm:ss") & "' "
            Chr = " AND "
        End If
        If pToCreateDate > Date.MinValue Then
            SQL &= Chr & " MetaData.CreateTime <= '" & Format(pToCreateDate, "yyyy-MM-ddTHH:mm:ss") & "' "
            Chr = " AND "
        End If
        If pFromModDate > Date.MinValue Then
            SQL &= Chr & " MetaData.LastUpdatedTime >= '" & Format(pFromModDate, "yyyy-MM-ddTHH:mm:ss") & "' "
            Chr = " AND "
        End If
        If pToModDate > Date.MinValue Then
            SQL &= Chr & " MetaData.LastUpdatedTime <= '" & Format(pToModDate, "yyyy-MM-ddTHH:mm:ss") & "' "
            Chr = " AND "
        End If
        ' The %start% marker is replaced on each pass below. Without it the loop runs once.
        If GetAll Then SQL &= " STARTPOSITION %start% "
        SQL &= " MaxResults " & MaxLim & " "
        ' For example, with a limit of 1000 the pages start at 1, 1001, 2001 and so on.
        Dim GetLimVar As Integer = CInt(Val(MaxLim))
        For z As Integer = 0 To 99999
            ' QBO start positions count from 1.
            ThisSQL = SQL.Replace("%start%", Format((z * GetLimVar) + 1, "0"))
            Try
                ThisEnty = QyService.ExecuteIdsQuery(ThisSQL)
            Catch exp As Exception
                pOutReason = "AB API Customer Query Sub err=" & exp.Message & " sql=" & ThisSQL & " "
                If exp.InnerException IsNot Nothing Then pOutReason &= exp.InnerException.Message
                ' A failing page throws away the pages already read. The caller gets Nothing, not
                ' a partial list.
                RetCollection = Nothing
                GoTo JustLeave
            End Try
            ' An empty page ends the loop. The count is read late-bound because ThisEnty is
            ' declared As Object.
            If ThisEnty Is Nothing OrElse Not ThisEnty.count > 0 Then Exit For
            For Each QBR As Intuit.Ipp.Data.Customer In ThisEnty
                RetCollection.Add(QBR)
            Next
            ' A page shorter than the limit is taken as the last one, which saves a final empty
            ' query. A lookup without the marker stops after its first page.
            If Not SQL.Contains("%start%") OrElse ThisEnty.count < GetLimVar Then Exit For
        Next
        pOutCnt = RetCollection.Count
        If RetCollection.Count > 0 Then
            ' With several matches, only the first one fills the outputs; the rest are only in the
            ' returned list.
            pOutRet = RetCollection.Item(0)
            pOutId = pOutRet.Id
            pOutSyncToken = pOutRet.SyncToken
            pOutIsProject = pOutRet.IsProject
        End If
JustLeave:
        Msg = "Return Is Nothing"
        If RetCollection IsNot Nothing Then Msg = "Count=" & RetCollection.Count
        fnDebug("AB API Customer Query Sub Exit " & Msg & " " & pOutReason & " Name=" & pName & " id=" & pId & " Outid=" & pOutId, 5, False, True, True, False, False)
        Return RetCollection
    End Function

    ''' <summary>
    ''' Looks up payment methods by name (all when blank). pContext Nothing uses the shared context.
    ''' pOutId is the first match's id.
    ''' </summary>
    Public Shared Function QBAPIPaymentMethodQuerySub(ByVal pName As String,
                                 Optional ByVal pContext As ServiceContext = Nothing,
                                 Optional ByRef pOutId As String = "",
                                 Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.PaymentMethod)
        Dim SQL As String = "SELECT * FROM PaymentMethod "
        ' RetL stays Nothing when no context can be set up or the query throws, so callers must
        ' allow for Nothing as well as an empty list.
        Dim RetL As List(Of Intuit.Ipp.Data.PaymentMethod) = Nothing
        Dim lDataService As DataService = Nothing
        pOutReason = ""
        pOutId = ""
        Try
            ' A context from the caller is used as given. Otherwise the shared one is used, and it
            ' is set up first when it is missing.
            If pContext Is Nothing Then
                If theContext Is Nothing AndAlso Not QBAPIHouseKeeper("", "", "", "", "", pContext, lDataService, False, Nothing, pOutReason) Then GoTo JustLeave
                pContext = theContext
            End If
            ' A blank name returns every payment method up to the QBOGetLimit page size. This
            ' query does no paging.
            If pName <> "" Then SQL &= "WHERE Name = '" & EscapeQBOFld(pName) & "' "
            SQL &= "MaxResults " & QBOGetLimit
            RetL = New QueryService(Of Intuit.Ipp.Data.PaymentMethod)(pContext).ExecuteIdsQuery(SQL).ToList
            If RetL.Count > 0 Then pOutId = RetL(0).Id
        Catch ex As Exception
            pOutReason = "AB API Payment Method Query Sub err=" & ex.Message & " sql=" & SQL
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
        End Try
JustLeave:
        fnDebug("AB API Payment Method Query Sub Exit " & pOutReason & " Name=" & pName & " id=" & pOutId, 5, False, True, True, False, False)
        Return RetL
    End Function

    ''' <summary>
    ''' Looks up customer types by name or id (all when both are blank); pIncludeInactive also
    ''' returns inactive ones.
    ''' </summary>
    Public Shared Function QBAPICustomerTypeQuerySub(Optional ByVal pName As String = "", Optional ByVal pId As String = "",
                                 Optional ByVal pIncludeInactive As Boolean = True,
                                 Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.CustomerType)
        Dim SQL As String = "SELECT * FROM CustomerType "
        Dim Chr As String = "WHERE "
        Dim RetL As List(Of Intuit.Ipp.Data.CustomerType) = Nothing
        Dim lContext As ServiceContext = Nothing
        Dim lDataService As DataService = Nothing
        pOutReason = ""
        Try
            ' The context outputs go to locals; the query uses the shared theContext.
            If theContext Is Nothing AndAlso Not QBAPIHouseKeeper("", "", "", "", "", lContext, lDataService, False, Nothing, pOutReason) Then GoTo JustLeave
            ' An id wins over a name. With both blank, no key condition is written and all types
            ' are asked for.
            If pId <> "" Then
                SQL &= Chr & "Id = '" & EscapeQBOFld(pId) & "' " : Chr = "AND "
            ElseIf pName <> "" Then
                SQL &= Chr & "Name = '" & EscapeQBOFld(pName) & "' " : Chr = "AND "
            End If
            ' This clause adds inactive types to the result. Chr makes it the WHERE clause on its
            ' own, or an AND after an id or name condition.
            If pIncludeInactive Then SQL &= Chr & "Active IN (true, false) "
            SQL &= "MaxResults " & QBOGetLimit
            RetL = New QueryService(Of Intuit.Ipp.Data.CustomerType)(theContext).ExecuteIdsQuery(SQL).ToList
        Catch ex As Exception
            pOutReason = "AB API Customer Type Query Sub err=" & ex.Message & " sql=" & SQL
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
        End Try
JustLeave:
        fnDebug("AB API Customer Type Query Sub Exit " & pOutReason & " Name=" & pName & " id=" & pId, 5, False, True, True, False, False)
        Return RetL
    End Function

End Class
