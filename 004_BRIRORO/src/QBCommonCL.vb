Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Web
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.GlobalTaxService
Imports Intuit.Ipp.QueryFilter

Partial Public Class QBCommonCL

    Public aQB As New QBAPIV3Cl

    '===== Change this to define QBO versus QBD API

    Public ThisIsAWebApp As Boolean = False ' true if this is a web API
    Public ProdPath As String = "" 'Current running path (App.Path) of dll etc

    Dim lblMsgText As String = ""

    ''' <summary>
    ''' Kept per instance and copied into the Shared QBAPIV3Cl fields by QBOpen. QBClose sets both
    ''' copies to Nothing.
    ''' </summary>
    Public theContext As ServiceContext = Nothing
    Public TheDataService As DataService = Nothing
    Public TheRestProfile As RestProfile = Nothing
    Public _IppRealmOAuthProfile As IppRealmOAuthProfile = Nothing

    Public bCanDoCC As Boolean  'pref Can a business accept credit cards
    Public IsInventorySitesSupported As Boolean ' Global used in Order Add to see if Inventory Sites is checked in Pref


    Public Const Bill As String = "BILL"

    'Using the messageset approach, we need to have a message set in we are passing back to the DLL

    Public RequestMsgSetTempXML As String = "" 'changed name Mar 2011 to resolve this collision in DLL

    Public iRepFName As Integer = 1 '1 is 'FName ' 0 = 'Name & ' 2 = 'Name    ' rep field Name w/o quotes

    'these vars are needed globally in the JE add
    Public TheItemTaxListID As String = ""
    Public TheItemTaxDesc As String = ""

    Public JournalEntryAdd As New JournalEntry
    Public ORJournalLine As New JournalEntryLineDetail

    Public CompanyRet As Company               ' Global Company Return used in Inventory Site Add and queries
    Public CompanyRetList As List(Of Company)
    Public ItemNameIfListID(1) As String    ' Global ListID 
    ''' <summary>
    ''' Declared (1), so each holds indices 0 and 1.
    ''' </summary>
    Public ItemNameIfItemXPtr(1) As Integer ' Global Array of obj pointers ItemAddRq, shared between inventory and transaction lines
    Public PreferencesRet As Preferences   ' Preferences object

    Public DoingQBOE As Boolean = True 'doing QBOE specific add stuff 
    Public DoingSDK As Boolean = True 'doing QB SDK (new api 2013 and on), needed for error msg 

    Public QBCompFile As String ' Current com file full path
    Public Country As String 'country

    ''' <summary>
    ''' Declared (20), giving 21 slots, 0 to 20.
    ''' </summary>
    Public DescAR(20) As String ' field lengths 
    Public QBOEOECon As String = "OE" 'QBOE=QBO edition vs Online Edition 

    Public Const cAppNameOldCon As String = "LorveTorShoppingCartIntegratorOE"
    ''' <summary>
    ''' Starts as the constant name and is added to the error message when DoingQBOE is set.
    ''' </summary>
    Public cAppName As String = cAppNameOldCon

    Public ENConnection As Object = Nothing

    Public UsePaymentMethod As String = ""

    Public DataExtMaxLen As Int16 = 30

    Public StatusCode As Integer
    Public Response As Object
    Public BillAdd As New Intuit.Ipp.Data.Bill

    Public QBCompanyName As String = ""

    Public ResponseMsgSet As Object

    '******************** QBOpen *********************
    ' To open or init the QB communications

    Public QBOpened As Boolean

    Public Function QBOpen(Optional ByRef pHowOpen As String = "", Optional ByRef pCloseIfNoQB As Boolean = True, Optional ByRef pUnAttended As Boolean = False, Optional ByRef pCompFile As String = "", Optional ByRef pQuick As Boolean = False, Optional ByVal pClear As Boolean = True, Optional ByVal pFormat As String = "XML", Optional ByRef pOutReason As String = "") As Boolean

        Dim icnt As Integer = 0
        Dim TheServiceContext As ServiceContext = Nothing

        Try
            ' NZ is treated as CA from here on. The change is written to the Shared country, so
            ' later calls see CA too.
            If QBAPIV3Cl.QBCountry = "NZ" Then
                QBAPIV3Cl.QBCountry = "CA"
            End If
            MyTestingGlobal = QBAPIV3Cl.MyTesting
            isSandBoxGbl = QBAPIV3Cl.IsSandbox
            ProdPathGlobal = ProdPath

            If QBOpened Then ' Already opened 
                fnDebug("QuickBooks Open Entered (Already marked Open) ", 5, False, True, True, False, False)
                If TheCountsAR Is Nothing Then ReDim TheCountsAR(TCCntMaxEn)
                If TheAmtsAR Is Nothing Then ReDim TheAmtsAR(33)

                ' These fields are Shared by QBAPIV3Cl, so another caller may have replaced them.
                ' Copying this instance's objects back keeps API calls on this connection.
                QBAPIV3Cl.theContext = theContext ' Global ensure we are corectly set  ' added Feb 2020
                QBAPIV3Cl.TheDataService = TheDataService ' Global ensure we are corectly set ' added Feb 2020
                QBAPIV3Cl.TheRestProfile = TheRestProfile ' Global ensure we are corectly set ' added Feb 2020

                ' ReDim (5) gives indices 0 to 5. This branch fills only 0 to 2, and the rest hold
                ' the enum's default value.
                If aQB.SupQtyTypesAR Is Nothing Then
                    ReDim aQB.SupQtyTypesAR(5)
                    aQB.SupQtyTypesAR(icnt) = ItemTypeEnum.Inventory
                    icnt += 1
                    aQB.SupQtyTypesAR(icnt) = ItemTypeEnum.NonInventory
                    icnt += 1
                    aQB.SupQtyTypesAR(icnt) = ItemTypeEnum.Service ' Added Mar 2016
                    icnt += 1
                End If

                ' String.StartsWith is case-sensitive whatever Option Compare says, so "json" or
                ' "xml" match neither branch and the context keeps its current format. theContext
                ' must be set here, or the exception ends in the Catch block.
                If pFormat.StartsWith("J") Then ' Assume Json
                    theContext.IppConfiguration.Message.Request.SerializationFormat = Intuit.Ipp.Core.Configuration.SerializationFormat.Json
                    theContext.IppConfiguration.Message.Response.SerializationFormat = Intuit.Ipp.Core.Configuration.SerializationFormat.Json
                ElseIf pFormat.StartsWith("X") Then
                    theContext.IppConfiguration.Message.Request.SerializationFormat = Intuit.Ipp.Core.Configuration.SerializationFormat.Xml
                    theContext.IppConfiguration.Message.Response.SerializationFormat = Intuit.Ipp.Core.Configuration.SerializationFormat.Xml
                End If

                QBOpen = True : Exit Function
            End If

            If Not ThisIsAWebApp Then '=false "Desk top app
                ' A desktop app loads its saved authorisation profile first. With no profile on
                ' disk it switches to the connect flow before housekeeping.
                _IppRealmOAuthProfile = readProfileFromDisk("", "")

                If _IppRealmOAuthProfile Is Nothing Then
                    setManageConnectionToConnect()
                End If
            End If

            '---------------- QB Start Session Code ----------------

            Dim pDataService As DataService = Nothing
            Dim pTheRka As String = "", pTheRcs As String = "", pConsumerKey As String = "", pConsumerKeySecret As String = "", pTheRealmId As String = ""

            QBAPIV3Cl.theContext = theContext ' pass in as global, if using global context set it here or the API one will be nothing and hits will fail
            QBAPIV3Cl.TheDataService = TheDataService
            QBAPIV3Cl._ippRealmOAuthProfile = _IppRealmOAuthProfile

            ' On failure pOutReason carries the housekeeper's reason and QBOpened is left as it
            ' was.
            If Not QBAPIV3Cl.QBAPIHouseKeeper(pTheRka, pTheRcs, pConsumerKey, pConsumerKeySecret, pTheRealmId,
                                    TheServiceContext, pDataService,
                                    Not ThisIsAWebApp, Nothing, pOutReason) Then
                QBOpen = False : Exit Function
            End If

            fnDebug("QuickBooks Open Entered Country=" & QBAPIV3Cl.QBCountry & ", opened=" & QBOpened & "//" & pQuick & "//" & pClear, 5, False, True, True, False, False)

            icnt = 0

            ' Rebuilt on every full open, with five types in slots 0 to 4 and slot 5 left at the
            ' default.
            ReDim aQB.SupQtyTypesAR(5)
            aQB.SupQtyTypesAR(icnt) = ItemTypeEnum.Inventory
            icnt += 1 : aQB.SupQtyTypesAR(icnt) = ItemTypeEnum.NonInventory
            icnt += 1 : aQB.SupQtyTypesAR(icnt) = ItemTypeEnum.Service
            icnt += 1 : aQB.SupQtyTypesAR(icnt) = ItemTypeEnum.Group
            icnt += 1 : aQB.SupQtyTypesAR(icnt) = ItemTypeEnum.Assembly  ' Unsupported so far
            icnt += 1

            If Not QBOpened Then

                CommonStubNew.WhereAt = "QuickBooks Online - Not"

            End If

            ' The housekeeper's context and data service are this connection's from now on.
            theContext = TheServiceContext
            TheDataService = pDataService
            QBOpened = True
            fnDebug("QuickBooks Open " & True & " Inventory Site=" & IsInventorySitesSupported, 5, False, True, True, False, False)
            Return True

        Catch E As System.Exception
            ' The reason gathers the message, inner message and stack trace so the critical log
            ' shows the full cause.
            pOutReason = "QBOpen Err=" & Err.Number & " " & E.Message
            If E.InnerException IsNot Nothing Then
                pOutReason &= " " & E.InnerException.Message
            End If
            If E.StackTrace IsNot Nothing Then pOutReason &= " " & E.StackTrace.ToString
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing) ' handle error http://support.microsoft.com/kb/186537
        End Try

        QBOpened = False

        fnDebug("QuickBooks Open " & False & " Inventory Site=" & IsInventorySitesSupported, 5, False, True, True, False, False)
        Return False
    End Function

    '******************** CompanyQuerySub *********************

    Public Function CompanyQuerySub(Optional ByRef pOutCompanyRetList As List(Of Intuit.Ipp.Data.Company) = Nothing,
                                    Optional ByRef pOutCompanyRet As Intuit.Ipp.Data.Company = Nothing,
                                    Optional ByRef pOutCompanyName As String = "",
                                    Optional ByRef pOutCompanyInfoRet As Intuit.Ipp.Data.CompanyInfo = Nothing,
                                    Optional ByRef pOutCompanyInfoRetList As List(Of Intuit.Ipp.Data.CompanyInfo) = Nothing,
                                    Optional ByRef pOutCompanyInfoNameValueDict As Dictionary(Of String, String) = Nothing,
                                    Optional ByRef pOutReason As String = "") As Boolean
        Dim iVals As Integer
        Dim bRes As Boolean

        ' Reset on every call so the log shows only this query's name/value pairs.
        QBAPIV3Cl.TheCompanyInfoValuesStr = " Company Info="

        On Error GoTo Err_

        QBCompanyName = "" 'reset as we are trying to get it
        pOutCompanyInfoRet = Nothing 'reset as we are trying to get it
        pOutCompanyInfoRetList = Nothing 'reset as we are trying to get it
        pOutCompanyInfoNameValueDict = Nothing

        ' Opens or reuses the connection with XML serialisation before querying.
        If QBOpen("", True, False, "", False, True, "XML", pOutReason) Then
            CompanyRetList = QBAPIV3Cl.QBAPICompanyQuerySub(Nothing, Nothing, True, Nothing, "", "", pOutReason)
            pOutCompanyRetList = CompanyRetList

            'Get the pOutCompanyRet from CompanyRetList returned (the returned list may contain more than one company)

            bRes = CompanyRetList IsNot Nothing AndAlso CompanyRetList.Count > 0
            If bRes Then
                ' QBGetCompanyRet picks one company from the list and returns its name through
                ' pOutCompanyName.
                pOutCompanyRet = QBGetCompanyRet(CompanyRetList, pOutCompanyName, pOutReason)
                QBCompanyName = pOutCompanyName 'save as is used in add inventory sites as memo field as of Feb 2019

                QBAPIV3Cl.QBCompanyName = QBCompanyName
                QBAPIV3Cl.QBCompanyID = pOutCompanyRet.Id
                pOutCompanyInfoRetList = QBAPIV3Cl.QBAPICompanyInfoQuerySub(Nothing, Nothing, "", "", pOutReason)
                If Not aIsNothingOrEmpty(pOutCompanyInfoRetList, "") Then
                    ' Only the first CompanyInfo is used even if several are returned.
                    pOutCompanyInfoRet = pOutCompanyInfoRetList.Item(0) ' take the first company 
                    If pOutCompanyInfoRet.NameValue IsNot Nothing AndAlso pOutCompanyInfoRet.NameValue.Length > 0 Then
                        pOutCompanyInfoNameValueDict = New Dictionary(Of String, String)

                        For Each pNameValue In pOutCompanyInfoRet.NameValue
                            ' Pairs with an empty name or value are counted in iVals and left out
                            ' of both the dictionary and the log string.
                            If pNameValue.Name <> "" AndAlso pNameValue.Value <> "" Then
                                ' Add throws on a repeated name, which also lands in Err_ with the
                                ' dictionary only partly filled.
                                pOutCompanyInfoNameValueDict.Add(pNameValue.Name, pNameValue.Value)
                                QBAPIV3Cl.TheCompanyInfoValuesStr &= pNameValue.Name & "=" & pNameValue.Value & "|"
                            Else
                                iVals += 1
                            End If
                        Next
                        If pOutCompanyInfoNameValueDict IsNot Nothing AndAlso pOutCompanyInfoNameValueDict.Count > 0 Then
                            ' Item throws if "ItemCategoriesFeature" or "SubscriptionStatus" is
                            ' absent. That jumps to Err_, which replaces pOutReason with the error
                            ' text but still returns the True already held in bRes, and the later
                            ' flags stay unset.
                            QBAPIV3Cl.ItemCategorySupported = pOutCompanyInfoNameValueDict.Item("ItemCategoriesFeature").ToString
                            QBAPIV3Cl.QBOSubscriptionStatus = pOutCompanyInfoNameValueDict.Item("SubscriptionStatus").ToString
                            ' Option Compare Text makes this comparison case-insensitive, so
                            ' "trial" also gives QBOIsTrial = "True". The flags are stored as the
                            ' strings "True" or "False".
                            Dim pBool As Boolean = (pOutCompanyInfoNameValueDict.Item("SubscriptionStatus") = "TRIAL")
                            QBAPIV3Cl.QBOIsTrial = pBool.ToString
                            pBool = (pOutCompanyInfoNameValueDict.Item("SubscriptionStatus") = "EXPIRED")
                            QBAPIV3Cl.QBOIsExpired = pBool.ToString
                        End If
                    End If

                End If

            End If
        Else
            bRes = False
        End If

Exit_:

        fnDebug("Company Query Sub Exit " & bRes & " " & pOutReason & " RealmId=" & QBAPIV3Cl.TheRealmID & " Country=" & QBAPIV3Cl.QBCountry & QBAPIV3Cl.TheCompanyInfoValuesStr & " Name/id=" & pOutCompanyName & "/" & QBAPIV3Cl.QBCompanyID, 5, False, True, True, False, False)
        Return bRes

Err_:
        Ern = Err.Number : Erd = Err.Description : Msg = "Company Query SubErr " & Ern & " hex(" & Hex(Ern) & ") " & Erd
        If DoingQBOE Then
            Msg &= " QuickBooks Online=" & cAppName & " AaaTeXSSI <APP_ID>"
        End If
        fnDebug(Msg & "--" & QBAPIV3Cl.QBCountry, 5, False, True, True, False, False)

        ' Under testing, Stop breaks into the debugger. Set Wait_Resume_NextSuggest there to retry
        ' the failing statement (0), leave (1) or skip it (2).
        If QBAPIV3Cl.MyTesting Then
            Dim Wait_Resume_NextSuggest As Integer = 0
            Stop
            Select Case Wait_Resume_NextSuggest
                Case 0 : Resume
                Case 1 : Resume Exit_
                Case 2 : Resume Next
            End Select
        End If
        ' Replaces any reason set earlier in the call.
        pOutReason = Msg
        Resume Exit_

    End Function

    '******************** GetQBPreferences *********************
    'When NEEDED, this should be extended to be generic and handle all parameters.

    Public Function GetQBPreferences(Optional ByRef pOutReason As String = "") As Boolean

        pOutReason = ""
        PreferencesRet = Nothing 'start with no preferences

        Dim bRet As Boolean, Retmsgs As List(Of Preferences)
        fnDebug("Get QB Preferences Entered ", 5, False, True, True, False, False)

        ' Falls back to this instance's path when the global has not been set, as when QBOpen has
        ' not run.
        If ProdPathGlobal = "" Then ProdPathGlobal = ProdPath

        Retmsgs = QBAPIV3Cl.QBAPIPreferencesQuerySub(Nothing, Nothing, pOutReason) 'Preferences always returns just one

        ' Both a non-empty result list and the Shared ThePreferences are required. PreferencesRet
        ' is still copied below even when this is False.
        bRet = (Retmsgs IsNot Nothing AndAlso Retmsgs.Count > 0 AndAlso QBAPIV3Cl.ThePreferences IsNot Nothing)
        PreferencesRet = QBAPIV3Cl.ThePreferences

        fnDebug("Get QuickBooks Preferences Exit " & bRet & " " & pOutReason & " Can do CC=" & bCanDoCC & " RealmId=" & QBAPIV3Cl.TheRealmID, 5, False, True, True, False, False)
        Return bRet
    End Function

    '******************** CloseQB *********************
    ' One Stop home for closing QB files. 
    ' Releases the connection and resets the saved profile and company values.

    Public Sub QBClose(Optional pDeleteProfileFile As Boolean = False, Optional ByRef pOutReason As String = "")
        On Error GoTo Err_ ' note any errors in this process breaks the reuse of the API.

        pOutReason = ""
        Dim bRes As Boolean
        fnDebug("QuickBooks Close Entered Profile FFn=" & QBAPIV3Cl.OAuthProfileFFn & " delete=" & pDeleteProfileFile, 5, False, True, True, False, False)

        ' The API connection is closed before the profile file is deleted.
        aQB.QBAPIQBClose(pDeleteProfileFile, pOutReason)
        If pDeleteProfileFile Then
            ' Kill throws when the file is missing, so an empty path or absent file is skipped.
            If QBAPIV3Cl.OAuthProfileFFn <> "" AndAlso IO.File.Exists(QBAPIV3Cl.OAuthProfileFFn) Then
                Kill(QBAPIV3Cl.OAuthProfileFFn)
                fnDebug("QuickBooks Close Profile deleted " & QBAPIV3Cl.OAuthProfileFFn, 5, False, True, True, False, False)
            End If
        End If

        ' From here errors are ignored so every reset below runs even if one fails. An error
        ' earlier jumps to Err_ and skips all of these resets, leaving QBOpened as it was.
        On Error Resume Next 'just blast things that dont need to be reset as per above comment
        theContext = Nothing ' OK to reset this one
        TheDataService = Nothing ' OK to reset this 
        QBAPIV3Cl.theContext = Nothing
        QBAPIV3Cl.TheDataService = Nothing

        QBAPIV3Cl.OAuthProfileFFn = ""
        QBAPIV3Cl.OAuthProfileFn = ""
        aQB.encryptedRealmProfile = ""
        ' Nothing is also pushed to the Shared field, so the next QBOpen has to load the profile
        ' again.
        _IppRealmOAuthProfile = Nothing
        QBAPIV3Cl._ippRealmOAuthProfile = _IppRealmOAuthProfile

        QBCompanyName = ""
        QBAPIV3Cl.QBCompanyName = "" ' reset

        aQB.ClearAll()

        bRes = True
        fnDebug("QuickBooks Close Exit " & bRes & " " & pOutReason & " Delete Profile=" & pDeleteProfileFile, 5, False, True, True, False, False)
        ' Cleared last so the next QBOpen does a full open instead of taking the reuse branch.
        QBOpened = False
        Exit Sub

Err_:
        Ern = Err.Number : Erd = Err.Description : pOutReason = "QuickBooks Close Err=" & Ern & " " & Erd
        If QBAPIV3Cl.MyTesting Then
            L = 0
            Stop
            Select Case L

                Case 0 : Resume
                ' Leaves without reaching the log line below.
                Case 1 : Exit Sub ' changed as of 2017 as was responsible for annoying starts of apps.
                Case 2 : Resume Next
            End Select

        End If

        fnDebug(pOutReason, 5, False, True, True, False, False)

    End Sub ' QBClose

    '******************** ParseCompanyQueryRs *********************

    Public Sub ParseCompanyQueryRs(ByRef ResponseMsgSet As Company, ByRef Country As String, Optional ByRef pOutReason As String = "")

        Dim pResponse As Object
        Dim pRes As List(Of Object)
        Dim i As Int16

        fnDebug("Parse Company QueryRs Entered ", 5, False, True, True, False, False)

        On Error GoTo Err_

        If ResponseMsgSet Is Nothing Then Exit Sub

        pRes = Nothing

        If pRes Is Nothing Then Exit Sub

        With ResponseMsgSet

            For i = 0 To pRes.Count - 1

                pResponse = pRes.Item(i) ' hard wired call 1 and only one.

                If pResponse.StatusCode = 0 Then

                    If pResponse.Detail IsNot Nothing Then
                        ' Expected Detail to be CompanyRet
                        CompanyRet = pResponse.Detail

                        Call ParseCompanyRet(CompanyRet, Country, "") ' now sets country global included in query

                    End If

                End If
            Next

        End With

Exit_:
        Exit Sub

Err_:
        Ern = Err.Number : Erd = Err.Description : Msg = "Parse Company Query Sub Err=" & Ern & " " & Erd
        ' In testing, Stop then Resume retries the failing statement.
        If QBAPIV3Cl.MyTesting Then Stop : Resume
        pOutReason = Msg ': DoErrors must come after this as DoErrors could change Err object.

        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing) ' handle error http://support.microsoft.com/kb/186537

    End Sub 'ParseCompanyQueryRs

End Class
