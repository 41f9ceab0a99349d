Option Compare Text

#Region "Imports"
Imports System.Net.Mail

Imports DevDefined.OAuth
Imports DevDefined.OAuth.Utility
Imports DevDefined.OAuth.Framework

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.GlobalTaxService

#End Region

Partial Public Class QBAPIV3Cl

#Region "Global Variables"

    ''' <summary>
    ''' Recursion depth of the department add function. In this code its value only appears in the
    ''' exit debug line, and a failed parent add sets it to -93.
    ''' </summary>
    Private Shared DepartmentAddLevel As Integer

#End Region

#Region "Department Borrowed from Classes"
    ''' <summary>
    ''' Adds one department named by a possibly hierarchical path such as "East:Sales". It returns
    ''' True when the data service hands back the created object, whose Id and SyncToken are copied
    ''' to pOutID and pOutSyncToken.
    ''' </summary>
    Shared Function QBAPIDepartmentAddSub(ByVal pName As String, Optional ByVal pParent As String = "", Optional ByRef pOutID As String = "",
                    Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutRetObj As Intuit.Ipp.Data.Department = Nothing,
                    Optional ByRef pOutReason As String = "") As Boolean


        ' Any runtime error jumps to EndRoutine, which puts the error text in pOutReason and
        ' resumes at the common exit.
        On Error GoTo EndRoutine

        Dim htName As String
        Dim LGD As List(Of Intuit.Ipp.Data.Department)
        Dim held As String

        ' Outputs are cleared first, so callers never see values from an earlier call. pOutRetObj
        ' is also the object that gets filled and sent to the service.
        pOutReason = ""
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = New Intuit.Ipp.Data.Department

        ' Spaces next to colons are dropped so path parts split cleanly, e.g. "East : Sales"
        ' becomes "East:Sales".
        pName = Replace(pName, " :", ":")
        pName = Replace(pName, ": ", ":")

        QBAPIDepartmentAddSub = False

        ' The support flag is honoured only once preferences are loaded. With ThePreferences
        ' Nothing the add goes ahead.
        If IsNothing(ThePreferences) = False AndAlso DepartmentSupported = False Then
            pOutReason = "Department/locations not supported per preferences"
            GoTo NoDup
        End If

        htName = Trim(pName)

        If pName = "" Then
            pOutReason = "Department Name Missing "
            GoTo NoDup
        End If

        ' This runs after both validation exits above, but those exits still pass through NoDup,
        ' which decrements the counter.
        DepartmentAddLevel += 1
        Dim theParent As String = ""
        Dim parentSyncToken = ""
        ' For "East:Sales:North", sAR becomes {East, Sales, North} and htName becomes "North".
        ' After the ReDim drops the last element, held is "East:Sales", the parent path that is
        ' looked up next.
        If pName.Contains(":") Then
            sAR = Split(pName, ":")

            htName = sAR.Last
            'prepare for recursive 
            ReDim Preserve sAR(0 To sAR.Length - 1 - 1)
            held = Join(sAR, ":")
            '      see if the parent department exists because if not we need to add it
            LGD = QBAPIDepartmentQuerySub(held, Nothing, "", "", Nothing, pOutReason)
            ' An empty result together with a reason means the query itself failed. An empty
            ' result without a reason means the parent is missing and must be created.
            If CommonStubNew.aIsNothingOrEmpty(LGD, "") = True AndAlso pOutReason <> "" Then
                pOutReason = "Failed to add Department Parent Query failed Name=" & pName & "Parent=" & held & " " & pOutReason
                GoTo NoDup
            End If
            If CommonStubNew.aIsNothingOrEmpty(LGD, "") = True Then
                ' The recursive call splits held again, so every missing ancestor is created
                ' top-down. It returns the new parent's Id and SyncToken through theParent and
                ' parentSyncToken.
                If QBAPIDepartmentAddSub(held, "", theParent, parentSyncToken, Nothing, pOutReason) = False Then
                    DepartmentAddLevel = -93
                    pOutReason = "Failed to add Department Parent Query failed Name=" & pName & "Parent=" & held & " " & pOutReason
                    GoTo NoDup
                End If
                ' For a colon path the derived parent path replaces any pParent the caller passed.
                pParent = held
            Else
                theParent = LGD(0).Id
                parentSyncToken = LGD(0).SyncToken
                pParent = held
            End If
        End If
        pOutRetObj.Name = htName
        ' ParentRef carries the parent's name and Id. When the parent came from the caller rather
        ' than from a path, its Id is fetched by name via the query's pOutId output.
        If pParent <> "" Then
            pOutRetObj.ParentRef = New Intuit.Ipp.Data.ReferenceType
            With pOutRetObj.ParentRef
                QBSetVal(.name, pParent, False, False, False, True, False, -4, "")
            End With
            If theParent = "" Then
                QBAPIDepartmentQuerySub(pParent, Nothing, theParent, "", Nothing, pOutReason)
            End If
            pOutRetObj.ParentRef.Value = theParent
        End If
        ' Add returns the stored department with its server-assigned Id and SyncToken. A Nothing
        ' result leaves the function returning False.
        pOutRetObj = TheDataService.Add(Of Intuit.Ipp.Data.Department)(pOutRetObj)
        QBAPIDepartmentAddSub = IsNothing(pOutRetObj) = False

        If QBAPIDepartmentAddSub = True Then
            pOutID = pOutRetObj.Id
            pOutSyncToken = pOutRetObj.SyncToken
            ' Caches the new department in the shared department arrays. A caching failure leaves
            ' only its text in pOutReason and does not change the result.
            If AddToDepartmentArrayFromObj(pOutRetObj, True, pOutReason) = False Then
                L = L
            End If
        End If
NoDup:
        ' Common exit for success, validation failure and handled errors. It lowers the depth
        ' counter and logs the result with the level.
        DepartmentAddLevel -= 1
        fnDebug("AB API Department Add Sub Exit " & QBAPIDepartmentAddSub & " " & pOutReason & " Level=" & DepartmentAddLevel, 5, False, True, True, False, False)
        Exit Function

EndRoutine:
        ' Err.Number and Err.Description are kept in Ern and Erd before the reason text is built.
        Ern = Err.Number : Erd = Err.Description
        pOutReason = "Department Add Sub Err=" & Ern & " " & Erd

        ' In testing mode execution halts here and the function exits without reaching NoDup.
        If MyTesting Then
            L = 0
            Stop
            Exit Function
        End If
        pOutReason = "An internal error has prevented this Department add from working " & pOutReason

        DepartmentAddLevel = 0
        ' Resume NoDup clears the error state and runs the common exit, so the caller gets the
        ' current return value and the error text.
        Resume NoDup
    End Function
    ''' <summary>
    ''' Sets pObj.Active and sends pObj to the data service update as it is, with whatever Id and
    ''' SyncToken it carries. On success, the department's entry is removed from the cached arrays
    ''' by its fully qualified name.
    ''' </summary>
    Shared Function QBAPIDepartmentModSub(pObj As Intuit.Ipp.Data.Department, ByVal pID As String, Optional ByRef pSyncToken As String = "0", Optional ByVal pActive As Boolean = True,
                                Optional ByRef pOutRetObj As Intuit.Ipp.Data.Department = Nothing, Optional ByRef pOutID As String = "",
                                Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim indx As Integer = 0
        Dim TP As String = ""  'trunc parent level

        pOutReason = ""
        pOutRetObj = New Intuit.Ipp.Data.Department
        pOutID = ""
        pOutSyncToken = ""
        QBAPIDepartmentModSub = False
        fnDebug("QB API department Mod Sub Entered ", 5, False, True, True, False, False)
        WhereAt = "CMS, Enter "
        ' When preferences are loaded and departments are unsupported, no update is attempted and
        ' the function returns False.
        If IsNothing(ThePreferences) = False AndAlso DepartmentSupported = False Then
            pOutReason = "departmentes not supported via preferences "
        Else
            Try

                pObj.Active = pActive

                pOutRetObj = TheDataService.Update(Of Intuit.Ipp.Data.Department)(pObj)
                QBAPIDepartmentModSub = IsNothing(pOutRetObj) = False
                If QBAPIDepartmentModSub = True Then
                    pOutID = pOutRetObj.Id
                    pOutSyncToken = pOutRetObj.SyncToken
                    ' Array.IndexOf uses ordinal equality, so this lookup is case-sensitive
                    ' despite Option Compare Text. A name not in the cache removes nothing.
                    indx = Array.IndexOf(DepartmentNameAR, pObj.FullyQualifiedName)
                    If indx > -1 Then
                        ' The four arrays are parallel by index, so the same index is removed from
                        ' each to keep them aligned.
                        RemoveFromSTRArray(DepartmentNameAR, indx, TP)
                        RemoveFromSTRArray(DepartmentFNAR, indx, Nothing)
                        RemoveFromSTRArray(DepartmentIDAR, indx, Nothing)
                        RemoveFromSTRArray(DepartmentSyncTokenAR, indx, Nothing)
                        ' The +1 maps the 0-based array index onto the collection's position, e.g.
                        ' array index 2 removes collection item 3.
                        DepartmentCollection.Remove(indx + 1)
                    Else
                        indx = indx   ' place to break
                    End If
                End If
            Catch ex As Exception
                ' The reason collects messages from the exception and up to two nested inner
                ' exceptions.
                pOutReason = ex.Message
                If Not ex.InnerException Is Nothing Then
                    pOutReason = pOutReason & " " & ex.InnerException.Message
                    If Not ex.InnerException.InnerException Is Nothing Then
                        pOutReason = pOutReason & " " & ex.InnerException.InnerException.Message
                    End If
                End If
                ' For validation failures the inner exception is read as an IdsException. Its own
                ' inner message and the first entry of InnerExceptions are appended.
                If pOutReason.ToLower.Contains("validation") Then
                    Dim IE As Intuit.Ipp.Exception.IdsException
                    IE = ex.InnerException
                    If Not IE Is Nothing Then
                        pOutReason = pOutReason & " " & IE.Message
                        If Not IE.InnerException Is Nothing Then
                            pOutReason = pOutReason & " " & IE.InnerException.Message
                        End If
                        If Not IE.InnerExceptions Is Nothing Then
                            pOutReason = pOutReason & " " & IE.InnerExceptions(0).Message
                        End If
                    End If
                End If
                fnDebug("QB API department Mod Sub Err=" & pOutReason, 5, False, True, True, False, False)
            End Try
        End If

        fnDebug("AB API department Mod Sub Exit " & QBAPIDepartmentModSub & " " & pOutReason, 5, False, True, True, False, False)

    End Function
    ''' <summary>
    ''' Returns the departments matching pId, else pName, else all of them. Each hit is also cached,
    ''' and the first hit's Id and SyncToken go to the outputs. pOutRetObj is always left Nothing.
    ''' </summary>
    Shared Function QBAPIDepartmentQuerySub(ByVal pName As String, Optional ByVal pId As String = Nothing, Optional ByRef pOutId As String = "",
                                Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutRetObj As Intuit.Ipp.Data.Department = Nothing,
                                Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.Department)
        'returns nothing if no pName hits else LC
        Dim SQL As String = Nothing
        Dim Tsql As String = Nothing
        Dim LC As New List(Of Intuit.Ipp.Data.Department)
        pOutReason = ""
        pOutId = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        ' Without a context the function returns an empty list with a reason.
        If theContext Is Nothing Then
            pOutReason = "context is nothing"
        Else
            Dim DepartmentQueryService = New QueryService(Of Intuit.Ipp.Data.Department)(theContext)

            Dim Nrecord As Object = Nothing
            Dim filter As String = QBOGetLimit  ' gets ALL!
            Dim obj As Intuit.Ipp.Data.Department
            Try

                ' An omitted pId is Nothing, and in VB Nothing = "" is True, so it counts as
                ' empty. pId takes priority over pName when both are given.
                If pName = "" AndAlso pId = "" Then
                    SQL = "SELECT * FROM Department "
                ElseIf pId <> "" Then
                    SQL = "SELECT * FROM Department WHERE Id = '" & EscapeQBOFld(pId) & "' "
                    filter = "1"
                Else
                    ' A name lookup asks for at most one row. For pName "Sales" the text is
                    ' "SELECT * FROM Department WHERE Name = 'Sales'  MaxResults 1 ".
                    SQL = "SELECT * FROM Department WHERE Name = '" & EscapeQBOFld(pName) & "' "
                    filter = "1"
                End If
                ' For the unfiltered query, MaxResults comes from QBOGetLimit. If that is empty,
                ' no limit clause is added.
                If filter <> "" Then
                    SQL &= " MaxResults " & filter & " "
                End If
            Catch ex As Exception
                pOutReason = "abapi Department query Sub failed " & ex.Message
                ' Only a failure while building the SQL returns Nothing instead of a list.
                Return Nothing
            End Try
            Try
                Nrecord = DepartmentQueryService.ExecuteIdsQuery(SQL)

                ' A failure during execution keeps the records already added and sets a reason
                ' containing the SQL. The add function reads an empty list with a reason as a
                ' failed parent query.
                For Each obj In Nrecord
                    If IsNothing(obj) = False Then
                        LC.Add(obj)
                        If AddToDepartmentArrayFromObj(obj, True, pOutReason) = False Then
                            L = L
                        End If
                    End If
                Next
            Catch ex As Exception
                pOutReason = "abapi Department query failed " & ex.Message & " SQL=" & SQL
            End Try
            ' Only the first record feeds pOutId and pOutSyncToken, which the add function uses to
            ' resolve a parent's Id.
            If aIsNothingOrEmpty(LC, "") = False Then
                pOutId = LC.Item(0).Id
                pOutSyncToken = LC.Item(0).SyncToken
            End If
        End If
        Tsql = " cnt=none"
        If IsNothing(LC) = False Then
            Tsql = " Cnt=" & LC.Count
        End If
        fnDebug("AB API Department Query Sub Exit " & Tsql & pOutReason, 5, False, True, True, False, False)

        Return LC

    End Function


#End Region
#Region "CompanyCurrency"

    ''' <summary>
    ''' Lists company currencies through the SDK query service, or through a raw REST query when
    ''' pRestCall is True. Every record is also cached via AddCompanyCurrencyToARFromObj. The result
    ''' is Nothing when setup fails before the list is created.
    ''' </summary>
    Shared Function QBAPICompanyCurrencyQuerySub( _
                          Optional ByVal pName As String = "", Optional ByVal pId As String = Nothing,
                          Optional ByRef pOutId As String = "",
                          Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutRetObj As Intuit.Ipp.Data.CompanyCurrency = Nothing,
                          Optional ByVal pActiveStr As String = "", Optional ByVal pCode As String = "",
                          Optional ByVal pRestCall As Boolean = False, Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.CompanyCurrency)   '  returns LC null if no results
#Region "Initializing Core Variables"

        Dim lTmpStr As String = ""
        Dim TmpFlagStr As String = ""
        Dim ReturnXML As String = ""
        Dim LC As List(Of Intuit.Ipp.Data.CompanyCurrency) = Nothing  '  the customer object Collection return
        Dim pSQL As String = Nothing
        Dim pFilter As String = QBOGetLimit  ' gets ALL!
        Dim pCCO As Intuit.Ipp.Data.CompanyCurrency = Nothing    'IPP Company Currency object

        pOutReason = ""
        pOutId = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing

#End Region

        Try
            fnDebug("QB API Company Currency Query Sub Entered ", 5, False, True, True, False, False)

            '     were we even called correctly?
            If theContext Is Nothing Then
                ' A missing context is rebuilt from the stored realm and tokens. If that fails, LC
                ' is still Nothing and is returned as such.
                If QBAPIHouseKeeper(TheRealmID,
                     accessToken, accessTokenSecret, consumerKey, consumerSecret,
                                 theContext, TheDataService, False, Nothing, pOutReason) = False Then
                    Return LC

                End If
            End If

            Dim CompanyCurrencyQueryService = New QueryService(Of Intuit.Ipp.Data.CompanyCurrency)(theContext)

            Dim nRecord As Object = Nothing

#Region "New REST Code"

            Dim WL As String = " WHERE "

            ' for REST and SOAP

            Dim _RestCalls As New IPPRestCalls


            Dim sQuery As String = "Select * From CompanyCurrency "
            Dim LMR As Integer
            Dim LoopCnt As Integer = 1
            Dim StatVal As String = ""
            Dim idVal As String = ""
            Dim nameVal As String = ""
            Dim codeVal As String = ""
            Dim createVal As String = ""
            Dim lastUpVal As String = ""

            ' The REST call reads TheConsumerKey and TheConsumerSecret, so empty ones are filled
            ' from the general consumer values.
            If TheConsumerKey = "" AndAlso consumerKey <> "" Then TheConsumerKey = consumerKey
            If TheConsumerSecret = "" AndAlso consumerSecret <> "" Then TheConsumerSecret = consumerSecret


            ' The OAuth profile is checked before either path runs, so even the SDK path needs it.
            If _ippRealmOAuthProfile Is Nothing Then
                pOutReason = "_ippRealmOAuthProfile is not initialized "
                GoTo NoDup
            End If
            LC = New List(Of Intuit.Ipp.Data.CompanyCurrency)
            With _ippRealmOAuthProfile
                If pRestCall = True Then

                    ' The REST query text is fixed. pId, pName and pCode are not applied on this
                    ' path, and only pActiveStr filters records during parsing below.
                    ReturnXML = _RestCalls.ExecuteV3RestQuery(TheConsumerKey, TheConsumerSecret,
                                                                                      .accessToken, .accessSecret,
                                                                                      TheRealmID, sQuery,
                                                                                      "https://quickbooks.api.intuit.com/v3/company/{0}/",
                                                                                      "Query", "AgedPayables", "", "", False, pOutReason)

                    ' A non-empty response is parsed at RestProcess. A blank one returns an empty
                    ' list with the call's reason.
                    If ReturnXML <> "" Then
                        GoTo RestProcess
                    End If
                    pOutReason = "Response is blank " & pOutReason
                    GoTo NoDup

                Else

#End Region

#Region "Building SQL"

                    ' must query with something
                    pSQL = "SELECT * FROM CompanyCurrency "


                    ' Only one key filter is used, in the order Id, Name, Code. WL turns the first
                    ' clause into WHERE and the later ones into AND.
                    If pId <> "" Then
                        pSQL &= WL & "ID='" & EscapeQBOFld(pId) & "' "
                        WL = " AND "
                    ElseIf pName <> "" Then
                        pSQL &= WL & "NAME='" & EscapeQBOFld(pName) & "' "
                        WL = " AND "
                    ElseIf pCode <> "" Then
                        pSQL &= WL & "CODE='" & EscapeQBOFld(pCode) & "' "
                        WL = " AND "
                    Else
                        LMR = LMR
                    End If

                    If pActiveStr <> "" Then
                        ' Only the first letter of pActiveStr counts. "Yes", "true" and "1" mean
                        ' active, and any other text means inactive.
                        TmpFlagStr = UCase(Left(pActiveStr, 1))
                        If TmpFlagStr = "T" OrElse TmpFlagStr = "Y" OrElse TmpFlagStr = "1" Then
                            StatVal = "True"
                        Else
                            StatVal = "False"
                        End If
                        pSQL &= WL & " ACTIVE=" & StatVal & " "
                        WL = " AND "
                    End If

                    ' For pCode "EUR" and pActiveStr "Y", the SQL reads "SELECT * FROM
                    ' CompanyCurrency  WHERE CODE='EUR'  AND  ACTIVE=True  MAXRESULTS " followed
                    ' by the QBOGetLimit value.
                    If pFilter <> "" Then
                        pSQL &= " MAXRESULTS " & pFilter & " "
                    End If

#End Region

#Region "Processing IPP Object"

                    nRecord = CompanyCurrencyQueryService.ExecuteIdsQuery(pSQL)

                    ' Each returned object is added to LC and cached. The bounds check runs before
                    ' each cache add.
                    For Each pCCO In nRecord
                        LC.Add(pCCO)
                        CheckCompanyCurrencyBounds(False, 10, 10, -33, False, False, "")
                        ' get the current AR position, best I can tell, it is sorted id order
                        If Not AddCompanyCurrencyToARFromObj(pCCO, True, True, pOutReason) Then
                            LMR = LMR
                        End If
                    Next
                    ' Skips the REST parsing labels that follow.
                    GoTo NoDup
#End Region

                End If

#Region "Processing REST Response"

RestProcess:

                StatVal = ""

                ' The number of "<CompanyCurrency" occurrences sizes the bounds check. Zero means
                ' nothing to parse, and an empty list is returned.
                LMR = CommonStubNew.HowMany(ReturnXML, "<CompanyCurrency", "", True)
                If LMR = 0 Then
                    pOutReason = "No Company Currencies "
                    GoTo NoDup
                End If
                ' A successful bounds check enters the parse loop through OutOfHere, where LoopCnt
                ' starts at 1. A failed check returns the empty list.
                If CheckCompanyCurrencyBounds(True,
                                            LMR - 1, 10, -33, False, False, pOutReason) = True Then
                    GoTo OutOfHere
                Else
                    GoTo NoDup
                End If

NoResponses:

                ' Finds the next record's opening tag from LoopCnt. The closing
                ' "</CompanyCurrency" does not match because of its slash.
                LoopCnt = ReturnXML.IndexOf("<CompanyCurrency", LoopCnt)

                If LoopCnt < 0 Then GoTo OutOfHere


                ' get entire node
                Dim LMR1 As Integer = ReturnXML.IndexOf("</CompanyCurrency", LoopCnt)
                If LMR1 <= 0 Then GoTo OutOfHere
                ' Mid is 1-based, so starting at LoopCnt + 1 begins at the 0-based "<" of the
                ' opening tag. The record runs up to just before the closing tag.
                Dim Record As String = Mid(ReturnXML, LoopCnt + 1, LMR1 - LoopCnt)
                Dim FldStr As String = "<Code"
                Dim FldEnd As Integer


                ' get each of the important fields for screening 
                If Record <> "" Then
                    ' when checking for inclusion in LC,  ActiveStr is mandatory ONLY in conjunction with another parameter which is specific
                    pCCO = New Intuit.Ipp.Data.CompanyCurrency

                    LMR = Record.IndexOf(FldStr)
                    If LMR >= 0 Then
                        ' Moves LMR past the tag and its ">" as a 1-based start. For
                        ' "<CompanyCurrency><Code>EUR</Code>", "<Code" is at 17, so LMR = 17+1+5+1
                        ' = 24. FldEnd = 26 and Mid(Record, 24, 3) gives "EUR". This only works
                        ' when the element has no attributes.
                        LMR += "<".Length + FldStr.Length + 1
                        FldEnd = Record.IndexOf("<", LMR)

                        If FldEnd >= 0 Then
                            codeVal = Mid(Record, LMR, FldEnd - LMR + 1)
                        End If
                    End If
                    FldStr = "<Id"
                    LMR = Record.IndexOf(FldStr)
                    If LMR >= 0 Then
                        LMR += "<".Length + FldStr.Length + 1
                        FldEnd = Record.IndexOf("<", LMR)

                        If FldEnd >= 0 Then
                            idVal = Mid(Record, LMR, FldEnd - LMR + 1)
                        End If
                    End If

                    FldStr = "<Name"
                    LMR = Record.IndexOf(FldStr)
                    If LMR >= 0 Then
                        LMR += "<".Length + FldStr.Length + 1
                        FldEnd = Record.IndexOf("<", LMR)

                        If FldEnd >= 0 Then
                            nameVal = Mid(Record, LMR, FldEnd - LMR + 1)
                        End If
                    End If

                    FldStr = "<Active"
                    LMR = Record.IndexOf(FldStr)
                    If LMR >= 0 Then
                        LMR += "<".Length + FldStr.Length + 1
                        FldEnd = Record.IndexOf("<", LMR)

                        If FldEnd >= 0 Then
                            StatVal = Mid(Record, LMR, FldEnd - LMR + 1)
                        End If
                    End If

                    FldStr = "<CreateTime"
                    LMR = Record.IndexOf(FldStr)
                    If LMR >= 0 Then
                        LMR += "<".Length + FldStr.Length + 1
                        FldEnd = Record.IndexOf("<", LMR)

                        If FldEnd >= 0 Then
                            createVal = Mid(Record, LMR, FldEnd - LMR + 1)
                        End If
                    End If

                    FldStr = "<LastUpdatedTime"
                    LMR = Record.IndexOf(FldStr)
                    If LMR >= 0 Then
                        LMR += "<".Length + FldStr.Length + 1
                        FldEnd = Record.IndexOf("<", LMR)

                        If FldEnd >= 0 Then
                            lastUpVal = Mid(Record, LMR, FldEnd - LMR + 1)
                        End If
                    End If
                    ' continue after the end of this node
                    LoopCnt = LMR1
                    ' if not ActiveStr is null and if active or inActive then continue

                    If StatVal <> "" Then
                        ' The text from the Active element ("true" or "false") is converted to
                        ' Boolean implicitly. Without the element, Active keeps its default of
                        ' False.
                        pCCO.Active = StatVal
                        pCCO.ActiveSpecified = True
                    End If

                    ' As in the SQL path, only the first character of pActiveStr counts, in any
                    ' case: "T", "Y" or "1" selects active records, anything else inactive ones.
                    TmpFlagStr = UCase(Left(pActiveStr, 1))
                    ' With pActiveStr "No" the flag is False, so only records whose Active is
                    ' False are kept. An empty pActiveStr keeps every record.
                    If pActiveStr = "" OrElse ((TmpFlagStr = "T" OrElse TmpFlagStr = "Y" OrElse TmpFlagStr = "1") = pCCO.Active) Then
                        If codeVal <> "" Then
                            pCCO.Code = codeVal
                        End If

                        If nameVal <> "" Then
                            pCCO.Name = nameVal
                        End If

                        If idVal <> "" Then
                            pCCO.Id = idVal
                        End If

                        If IsDate(createVal) Then
                        End If
                        If IsDate(lastUpVal) Then
                        End If
                        ' add to LC
                        LC.Add(pCCO)
                        ' now add to the arrays
                        If Not AddCompanyCurrencyToARFromObj(pCCO, True, True, pOutReason) Then
                            LMR = LMR
                        End If

                    End If

                End If
OutOfHere:
                ' The loop continues while a position was found and more than 10 characters of the
                ' response remain after it. A missing opening tag sets LoopCnt to -1 and ends the
                ' loop.
                If LoopCnt > 0 AndAlso LoopCnt < ReturnXML.Length - 10 Then GoTo NoResponses

#End Region
            End With

        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            ' The reason includes the SQL text, which is still Nothing when the REST path failed.
            ' LC keeps any records added before the error.
            pOutReason = "AB API Company Crrrency Query Sub Err=" & Err.Number & " " & ex.Message & " SQL=" & pSQL
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim CurLine As String = Right(ex.StackTrace, 10)
            If MyTesting = True Then Stop

            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
' Common exit for all paths. It logs the reason and count and returns LC, which is Nothing only
' when the function left before the list was created.
NoDup:
        Dim LP As String = " none "
        If LC IsNot Nothing AndAlso LC.Count > 0 Then
            LP = " cnt=" & LC.Count
        End If

        fnDebug("AB API Company Crrrency Query Sub Exit " & pOutReason & LP, 5, False, True, True, False, False)

        Return LC

    End Function

#End Region


End Class
