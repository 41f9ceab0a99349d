' Builds a QuickBooks Online query against Item entities from whichever filters the caller sets,
' runs it through the IPP QueryService bound to the shared theContext, and returns the matching
' items as a list. The last match, its Id and SyncToken, a count and a reason come back through
' ByRef parameters. Control runs from resetting the outputs, through optional clearing of the
' shared item collections and building the statement, to either a first-or-default fetch or a full
' loop that filters rows and can register each one through AddItemToARandCollection. Option
' Compare Text makes every = and <> string test here case-insensitive, the excluded-type check
' included. Failures end in pOutReason and the shared error fields rather than reaching the
' caller, and the list filled so far is still returned.
Option Compare Text
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Utility
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' A non-empty pSQL is sent as written, and every filter parameter is then ignored. Otherwise
    ''' one key filter is chosen in the order Id, colon path, name, FullyQualifiedName,
    ''' FullyQualifiedName pattern, SKU, and the date and type filters are joined after it with AND.
    ''' </summary>
    Public Shared Function QBAPIItemQuerySub(pName As String,
                                             Optional pId As String = Nothing,
                                             Optional pSQL As String = "",
                                             Optional pFirstOrDefault As Boolean = False,
                                             Optional pType As ItemTypeEnum = CType(-1, ItemTypeEnum),
                                             Optional pTypeStr As String = "",
                                             Optional ByRef pCol As Collection = Nothing,
                                             Optional pDoAddColBol As Boolean = True,
                                             Optional pDoCol As Boolean = True,
                                             Optional pClearBaseCols As Boolean = False,
                                             Optional pMatchCriteria As ENMatchCriterion = ENMatchCriterion.enDefault,
                                             Optional pNameStartsWith As String = "",
                                             Optional pNameEndsWith As String = "",
                                             Optional pSubnameMatch As Boolean = False,
                                             Optional pSKU As String = "",
                                             Optional pForceClearColBase As Boolean = False,
                                             Optional pOrTypeAR As ItemTypeEnum() = Nothing,
                                             Optional ByRef pOutCnt As Integer = 0,
                                             Optional ByRef pOutItemNdx As Integer = -33,
                                             Optional ByRef pOutOrType As ItemTypeEnum = CType(-3, ItemTypeEnum),
                                             Optional ByRef pOutObj As Intuit.Ipp.Data.Item = Nothing,
                                             Optional ByRef pOutOrObj As Intuit.Ipp.Data.Item = Nothing,
                                             Optional pAddToARAndCollection As Boolean = False,
                                             Optional ByRef pOutId As String = "",
                                             Optional ByRef pOutSyncToken As String = "",
                                             Optional ByRef pFromModDate As String = "",
                                             Optional ByRef pFromModTime As String = "",
                                             Optional ByRef pToModDate As String = "",
                                             Optional ByRef pToModTime As String = "",
                                             Optional ByRef pFromCreatedDate As String = "",
                                             Optional ByRef pToCreatedDate As String = "",
                                             Optional pFn As String = "",
                                             Optional pFnStartsWith As String = "",
                                             Optional pTypeNot As Boolean = False,
                                             Optional pMaxResults As String = "",
                                             Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.Item)
        Dim sCntMsg As String = Nothing
        Dim resultList As New List(Of Intuit.Ipp.Data.Item)
        Dim sSQL As String = pSQL
        Dim queryService As New QueryService(Of Intuit.Ipp.Data.Item)(theContext)
        Dim queryResult As Object = Nothing
        Dim maxResults As String = QBOGetLimit
        ' A numeric pMaxResults only replaces the default limit. The Id, name and date branches
        ' below set their own limit and override it.
        If pMaxResults <> "" AndAlso IsNumeric(pMaxResults) Then
            maxResults = pMaxResults
        End If
        ' Every output is reset first, so an early Exit Try leaves empty values rather than ones
        ' from an earlier call. pOutItemNdx becomes 0, not its -33 default.
        pOutReason = ""
        pOutItemNdx = 0
        pOutOrType = CType(-3, ItemTypeEnum)
        pOutCnt = 0
        pOutObj = Nothing
        pOutOrObj = Nothing
        pOutId = ""
        pOutSyncToken = ""
        Dim whereJoin As String
        Dim doCollections As Boolean
        Dim theItem As Intuit.Ipp.Data.Item
        Dim createdDate As DateTime
        Dim upperName As String
        Dim itemIndex As Integer
        Dim notTypeStr As String = ""
        Try
            CommonStubNew.fnDebug("QB API Item Query Sub Entered Name=" & pName & " Fn=" & pFn & " Type=" & pTypeStr, 5, False, True, True, False, False)
            whereJoin = " WHERE "
            ' A Nothing pId compares equal to "" under VB string rules, so a call with no name and
            ' no Id counts as a full listing, and then doCollections is always True.
            doCollections = pDoCol OrElse pDoAddColBol OrElse (pName = "" AndAlso pId = "") OrElse pCol IsNot Nothing
            If pClearBaseCols OrElse (pName = "" AndAlso pId = "") Then
                If doCollections Then
                    ' ItemCollection is pointed at a new Collection before the clear, so any other
                    ' reference to the old collection keeps its contents.
                    ItemCollection = New Collection()
                    CommonStubNew.CollectionClear(ItemCollection)
                    CommonStubNew.CollectionClear(ItemInventoryAssemblyCollection)
                    CommonStubNew.CollectionClear(ItemInventoryCollection)
                    CommonStubNew.CollectionClear(ItemNonInventoryCollection)
                    CommonStubNew.CollectionClear(ItemServiceCollection)
                    CommonStubNew.CollectionClear(ItemOtherChargeCollection)
                    CommonStubNew.CollectionClear(ItemGroupCollection)
                    CommonStubNew.CollectionClear(ItemDiscountCollection)
                    CommonStubNew.CollectionClear(ItemPaymentCollection)
                    CommonStubNew.CollectionClear(ItemSalesTaxCollection)
                    CommonStubNew.CollectionClear(ItemSalesTaxGroupCollection)
                End If
            End If
            If sSQL = "" Then
                sSQL = "SELECT * FROM ITEM "
                ' With criterion value 0 and no name, the starts-with text becomes the name, so
                ' pNameStartsWith "Wid" reaches the LIKE branch as Name LIKE 'Wid%'.
                If pMatchCriteria = 0 AndAlso pName = "" Then
                    pName = pNameStartsWith
                End If
                ' With no key filter at all, the query lists every item and first-or-default is
                ' switched off, because one arbitrary row would mean nothing.
                If pName = "" AndAlso pId = "" AndAlso pSKU = "" AndAlso pFnStartsWith = "" AndAlso pFn = "" Then
                    sSQL = "SELECT * FROM Item "
                    pFirstOrDefault = False
                ElseIf pId <> "" Then
                    ' Id is unique, so the limit is forced to 1, and whereJoin switches to AND so
                    ' the date and type filters chain onto the WHERE.
                    sSQL = "SELECT * FROM Item WHERE Id = '" & CommonStubNew.EscapeQBOFld(pId) & "'  "
                    whereJoin = " AND "
                    maxResults = "1"
                ElseIf pName.Contains(":") Then
                    ' A path such as "Parent:Child" is queried by its last segment only, Name =
                    ' 'Child'. The loop below then keeps only rows whose FullyQualifiedName
                    ' matches the whole path, so first-or-default is turned off.
                    CommonStubNew.sAR = pName.Split(":"c)
                    sSQL = "SELECT * FROM Item WHERE Name = '" & CommonStubNew.EscapeQBOFld(CommonStubNew.sAR(CommonStubNew.sAR.Length - 1)) & "'  "
                    whereJoin = " AND "
                    pFirstOrDefault = False
                ElseIf pName <> "" Then
                    If pMatchCriteria = 0 Then
                        ' Criterion 0 means a prefix match: '%' is appended after escaping, and
                        ' the limit is reset to QBOGetLimit even when pMaxResults was given.
                        sSQL = "SELECT * FROM Item WHERE Name LIKE '" & CommonStubNew.EscapeQBOFld(pName) & "%' "
                        maxResults = QBOGetLimit
                        whereJoin = " AND "
                    Else
                        ' Any other criterion gives an exact name match capped at one row.
                        sSQL = "SELECT * FROM Item WHERE Name = '" & CommonStubNew.EscapeQBOFld(pName) & "' "
                        maxResults = "1"
                        whereJoin = " AND "
                    End If
                ElseIf pFn <> "" AndAlso pFnStartsWith = "" Then
                    sSQL = "SELECT * from Item where FullyQualifiedName = '" & CommonStubNew.EscapeQBOFld(pFn) & "' "
                    whereJoin = " AND "
                ElseIf pFnStartsWith <> "" Then
                    ' No wildcard is added here, so the caller's text is the whole LIKE pattern
                    ' and must carry its own %.
                    sSQL = "SELECT * from Item where FullyQualifiedName Like '" & CommonStubNew.EscapeQBOFld(pFnStartsWith) & "' "
                    whereJoin = " AND "
                ElseIf pSKU <> "" Then
                    sSQL = "SELECT * FROM Item WHERE SKU = '" & CommonStubNew.EscapeQBOFld(pSKU) & "' "
                    whereJoin = " AND "
                Else
                    sSQL = "SELECT * FROM Item  "
                    pFirstOrDefault = False
                End If
                If pFromCreatedDate <> "" Then
                    ' An unparseable date stops the call before any query runs. pOutReason names
                    ' the bad value and an empty list is returned.
                    If Not DateTime.TryParse(pFromCreatedDate, createdDate) Then
                        pOutReason = "Invalid created date " & pFromCreatedDate
                        Exit Try
                    End If
                    ' The parsed value is re-emitted as yyyy-MM-ddTHH:mm:ss, so any format
                    ' DateTime.TryParse accepts becomes the same query form.
                    sSQL = sSQL & whereJoin & "MetaData.CreateTime >= '" & createdDate.ToString("yyyy-MM-ddTHH:mm:ss") & "' "
                    whereJoin = " AND "
                    maxResults = QBOGetLimit
                End If
                If pFromModDate <> "" Then
                    If pFromModTime <> "" Then
                        ' Modified dates are not parsed. The escaped date and time strings are
                        ' joined with one space and passed through as given.
                        sSQL = sSQL & whereJoin & "MetaData.LastUpdatedTime >= '" & CommonStubNew.EscapeQBOFld(pFromModDate) & " " & CommonStubNew.EscapeQBOFld(pFromModTime) & "' "
                    Else
                        sSQL = sSQL & whereJoin & "MetaData.LastUpdatedTime >= '" & CommonStubNew.EscapeQBOFld(pFromModDate) & "' "
                    End If
                    whereJoin = " AND "
                    maxResults = QBOGetLimit
                End If
                If pToCreatedDate <> "" Then
                    If Not DateTime.TryParse(pToCreatedDate, createdDate) Then
                        pOutReason = "Invalid created date " & pToCreatedDate
                        Exit Try
                    End If
                    sSQL = sSQL & whereJoin & "MetaData.CreateTime <= '" & createdDate.ToString("yyyy-MM-ddTHH:mm:ss") & "' "
                    whereJoin = " AND "
                    maxResults = QBOGetLimit
                End If
                If pToModDate <> "" Then
                    If pToModTime <> "" Then
                        sSQL = sSQL & whereJoin & "MetaData.LastUpdatedTime <= '" & CommonStubNew.EscapeQBOFld(pToModDate) & " " & CommonStubNew.EscapeQBOFld(pToModTime) & "' "
                    Else
                        sSQL = sSQL & whereJoin & "MetaData.LastUpdatedTime <= '" & CommonStubNew.EscapeQBOFld(pToModDate) & "' "
                    End If
                    whereJoin = " AND "
                    maxResults = QBOGetLimit
                End If
                ' This branch handles a single type name or a non-negative enum. The default pType
                ' of -1 with an empty or comma-separated pTypeStr skips it.
                If (pTypeStr <> "" AndAlso Not pTypeStr.Contains(",")) OrElse pType > -1 Then
                    If pTypeStr = "" Then
                        If pType = ItemTypeEnum.Service Then
                            pTypeStr = "Service"
                        ElseIf pType = ItemTypeEnum.NonInventory Then
                            pTypeStr = "NonInventory"
                        ElseIf pType = ItemTypeEnum.Inventory Then
                            pTypeStr = "Inventory"
                        ElseIf pType = ItemTypeEnum.Category Then
                            pTypeStr = "Category"
                        Else
                            ' Only Service, NonInventory, Inventory and Category have a query name
                            ' here. Any other enum value ends the call with this reason and no
                            ' query.
                            pOutReason = "Invalid Type enum=" & CStr(CInt(pType)) & " " & pTypeStr
                            Exit Try
                        End If
                    End If
                    ' With pTypeNot set, the type is left out of the SQL and stored in notTypeStr,
                    ' and rows of that type are then dropped after the query returns.
                    If pTypeStr <> "" AndAlso pTypeNot Then
                        notTypeStr = pTypeStr
                    ElseIf pTypeStr <> "" Then
                        sSQL = sSQL & whereJoin & " Type='" & CommonStubNew.EscapeQBOFld(pTypeStr) & "' "
                        whereJoin = " AND "
                    End If
                ElseIf pTypeStr <> "" Then
                    If pTypeStr.Contains(",") Then
                        CommonStubNew.sAR = Split(pTypeStr, ",")
                        ' The loop reuses pTypeStr as its variable, so the caller's comma list is
                        ' overwritten. The types go to one IN list, joined with AND to the other filters.
                        sSQL = sSQL & whereJoin & "Type IN ("
                        whereJoin = ""
                        For Each pTypeStr In CommonStubNew.sAR
                            sSQL = sSQL & whereJoin & "'" & CommonStubNew.EscapeQBOFld(Trim(pTypeStr)) & "'"
                            whereJoin = ","
                        Next
                        sSQL = sSQL & ") "
                    ElseIf Not pTypeNot Then
                        sSQL = sSQL & whereJoin & "Type = '" & CommonStubNew.EscapeQBOFld(pTypeStr) & "' "
                    End If
                    whereJoin = " AND "
                End If
            End If
            ' MaxResults is appended even to caller-supplied pSQL, so that SQL should not hold its
            ' own MaxResults clause.
            If maxResults <> "" Then
                sSQL = sSQL & " MaxResults " & maxResults & " "
            End If
            CheckItemXBounds(False, 200, 100, -33, False, False, "")
            theItem = Nothing
            ' First-or-default takes the first returned row whose type is not excluded. When no
            ' row qualifies, the reason is set and the list stays empty.
            If pFirstOrDefault Then
                theItem = queryService.ExecuteIdsQuery(sSQL).FirstOrDefault(Function(i) notTypeStr = "" OrElse i.Type.ToString() <> notTypeStr)
                If theItem IsNot Nothing Then
                    resultList.Add(theItem)
                    pOutCnt = 1
                    pOutObj = theItem
                    pOutOrObj = theItem
                    If pAddToARAndCollection Then
                        ' A failed registration ends the call only when the shared RetB reports
                        ' vbCancel. Otherwise the item stays in the result.
                        If Not AddItemToARandCollection(theItem.Name, theItem, theItem.Type, Nothing, ItemXndx, True, ItemCollection, False, pOutReason) AndAlso CommonStubNew.RetB = vbCancel Then
                            Exit Try
                        End If
                    End If
                Else
                    pOutReason = "Item not found " & pName
                    Exit Try
                End If
            Else
                ' A Nothing result is treated as not found, and the SQL goes into pOutReason.
                queryResult = queryService.ExecuteIdsQuery(sSQL)
                If queryResult Is Nothing Then
                    pOutReason = "Not found " & pName & " with SQL=" & sSQL
                    Exit Try
                End If
                upperName = UCase(pName)
                For Each theItem In queryResult
                    If theItem IsNot Nothing AndAlso (notTypeStr = "" OrElse theItem.Type.ToString() <> notTypeStr) Then
                        ' The path test compares case-insensitively through ToUpper. For
                        ' "Parent:Child", a row "Other:Child" is skipped, while names without a
                        ' colon keep every row.
                        If pName = "" OrElse Not pName.Contains(":") OrElse upperName = theItem.FullyQualifiedName.ToUpper() Then
                            resultList.Add(theItem)
                            pOutObj = theItem
                            pOutOrObj = theItem
                            pOutOrType = theItem.Type
                        End If
                        If pAddToARAndCollection Then
                            ' The shared ItemXndx is used as the slot. When it is 0 after earlier
                            ' rows, the running count takes its place, so the third kept row with
                            ' ItemXndx 0 gets index 2.
                            itemIndex = ItemXndx
                            If itemIndex = 0 AndAlso pOutCnt > 0 Then
                                itemIndex = pOutCnt
                            End If
                            ' Registration runs for each non-excluded row, including rows the path
                            ' test did not add to resultList.
                            If Not AddItemToARandCollection(theItem.Name, theItem, theItem.Type, Nothing, itemIndex, True, ItemCollection, False, pOutReason) AndAlso CommonStubNew.RetB = vbCancel Then
                                Exit Try
                            End If
                        End If
                        ' The count also includes rows rejected by the path test, so pOutCnt can
                        ' exceed resultList.Count.
                        pOutCnt += 1
                    End If
                Next
            End If
            ' pOutObj holds the last kept row, so pOutId and pOutSyncToken describe that item, not
            ' the first.
            pOutOrObj = pOutObj
            If pOutObj IsNot Nothing Then
                pOutId = pOutObj.Id
                pOutSyncToken = pOutObj.SyncToken
            Else
                pOutReason = pOutReason & " Out Obj is nothing "
            End If
        Catch ex As Exception
            ' The error number and message are kept in the shared CommonStubNew fields, and the
            ' inner exception's message is added to pOutReason for the report.
            CommonStubNew.Ern = Err.Number
            CommonStubNew.Erd = ex.Message
            pOutReason = "aQB API Item Query Sub Exit Err=" & CStr(Err.Number) & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then
                ' The debugger break happens only while MyTesting is set, before the error is
                ' reported through DoErrorsNoReturn.
                Debugger.Break()
            End If
            CommonStubNew.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CStr(CommonStubNew.InCntWorkingOn) & vbTab & CommonStubNew.TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
        ' The exit trace runs on every path, Exit Try and caught errors included, and logs the
        ' reason with the number of items returned.
        sCntMsg = " cnt=none"
        If resultList IsNot Nothing Then
            sCntMsg = " cnt=" & CStr(resultList.Count)
        End If
        CommonStubNew.fnDebug("aQ PAI Item Query Sub Exit Reason=" & pOutReason & sCntMsg, 5, False, True, True, False, False)
        Return resultList
    End Function

End Class
