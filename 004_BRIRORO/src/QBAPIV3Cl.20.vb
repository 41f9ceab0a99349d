' Queries, creates and updates QuickBooks Online Class records, and queries Term records, through
' the Intuit query and data services. Each returned entity is mirrored into shared lookup arrays
' through AddToClassArrayFromObj or AddToTermArrayFromObj. Adding a class with a colon-separated
' full name first resolves its parent: it looks in the local arrays, then queries the service, and
' finally adds the parent recursively before posting the child with a ParentRef. Results come back
' through ByRef out parameters plus a reason string, and failures are logged rather than rethrown.
' Option Compare Text makes VB string comparisons such as = case-insensitive.
Option Compare Text

Imports System.Runtime.InteropServices
Imports DevDefined
Imports System.Web
Imports Intuit.Ipp
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports BRIRORO.CommonStubNew
Imports System.Web.HttpUtility
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Web.HttpServerUtility

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Nesting counter for QBAPIClassAddSub. It is incremented after the name check, decremented at
    ''' ErrorExit, reported as the level in WhereAt and the exit log, set to -93 when a parent add
    ''' fails and reset to 1 in the add's exception handler.
    ''' </summary>
    Private Shared s As Integer

    ''' <summary>
    ''' Filters are checked in order: no name and no Id lists every class in pages; otherwise an Id
    ''' wins, then a colon name by FullyQualifiedName, then pUseSubName by Name, then a plain name
    ''' by FullyQualifiedName. Every match is appended to RetCol and pCol and cached through
    ''' AddToClassArrayFromObj.
    ''' </summary>
    Public Shared Function QBAPIClassQuerySub(ByVal pName As String, Optional ByVal pId As String = Nothing,
                                          Optional ByRef pOutSyncToken As String = Nothing,
                                          Optional pActive As String = "",
                                          Optional ByRef pCol As Collection = Nothing, Optional ByRef pOutRetObj As Intuit.Ipp.Data.Class = Nothing, Optional ByRef pOutID As String = Nothing,
                                          Optional pUseSubName As Boolean = False, Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.Class)
        Dim Limit As String
        Dim CurSQL As String
        Dim RetCol As New List(Of Intuit.Ipp.Data.Class)
        Dim RetObj As Intuit.Ipp.Data.Class
        Dim QService As QueryFilter.QueryService(Of Intuit.Ipp.Data.Class)
        Dim vobjs As Object = Nothing
        pOutReason = ""
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        Limit = QBOGetLimit
        QService = New QueryFilter.QueryService(Of Intuit.Ipp.Data.Class)(theContext)
        ' Only the full-list query is paged, so this flag decides whether STARTPOSITION is added
        ' below.
        Dim EntireListTest = (pId = "" And pName = "")
        ' Val gives 0 for an empty limit, but an empty limit also means no %start% is added, so
        ' the loop then runs once.
        Dim PageSize As Integer = Val(Limit)
        Dim sMsg As String

        Try

            sMsg = "QB API Class Query Sub Entered " + pName + "/" + pId + " Active=" + pActive
            fnDebug(sMsg, 5, False, True, True, False, False)

            If pName = "" And pId = "" Then
                CurSQL = "Select * FROM Class "

                ' The full-list case calls CheckClassBounds with True before loading. Each page
                ' and the final pass after the loop call it with False.
                CheckClassBounds(True, 50, 20, -33, False, False)
            ElseIf pId <> "" Then
                ' The Id branch keeps the QBOGetLimit value as MaxResults, unlike the name
                ' branches, which force 1.
                CurSQL = "Select * FROM Class WHERE Id = '" + EscapeQBOFld(pId) + "' "

            ElseIf pName.Contains(":") Then
                CurSQL = "SELECT * FROM Class WHERE FullyQualifiedName = '" & EscapeQBOFld(pName) & "' "
                Limit = "1"
            ElseIf pUseSubName Then
                CurSQL = "SELECT * FROM Class WHERE Name = '" & EscapeQBOFld(pName) & "' "
                Limit = "1"
            ElseIf pName <> "" Then
                CurSQL = "SELECT * FROM Class WHERE FullyQualifiedName = '" & EscapeQBOFld(pName) & "' "
                Limit = "1"
            Else
                pOutReason = "Unspecified filters "
                Exit Try
            End If

            If Limit <> "" Then
                If EntireListTest Then
                    ' %start% is a placeholder that each page iteration replaces with its 1-based
                    ' start row.
                    CurSQL += " STARTPOSITION %start% "
                End If
                CurSQL += " MaxResults " & Limit & " "
            End If
            ' The loop stops at the first empty or Nothing page, after a single pass for unpaged
            ' queries, or after 10000 pages.
            For PageNum = 0 To 9999
                ' Only the full-list query contains %start%. With PageSize 1000, page 3
                ' substitutes 3001; other queries run unchanged.
                dim tempsetting = CurSQL.Replace("%start%", format( pagenum * pagesize + 1 ,"0") )
                vobjs = QService.ExecuteIdsQuery(tempsetting)
                If vobjs Is Nothing Then Exit For
                If vobjs.count = 0 Then Exit For

                CheckClassBounds(False, 50, vobjs.count, -33, False, False)

                For Each RetObj In vobjs
                    RetCol.Add(RetObj)
                    ' Reassigned on every item but always to RetCol.Item(0), so the out object, Id
                    ' and SyncToken describe the first class returned across all pages.
                    pOutRetObj = RetCol.Item(0)
                    pOutID = pOutRetObj.Id
                    pOutSyncToken = pOutRetObj.SyncToken
                    ' pCol is created on first use when the caller passed none, and receives every
                    ' returned object.
                    If pCol Is Nothing Then pCol = New Collection
                    pCol.Add(RetObj)

                    If AddToClassArrayFromObj(RetObj, True, pOutReason) = False Then
                        ' A cache failure answered with Cancel abandons the whole query through
                        ' Exit Try. Items already collected stay in RetCol, and the final
                        ' parent-linking CheckClassBounds call is skipped.
                        If RetB = vbCancel Then Exit Try
                    End If
                Next

                ' Queries without the placeholder return everything in one page, so one pass is
                ' enough.
                If Not CurSQL.Contains("%start%") Then Exit For

            Next

            ' We have all the Classes; some may not be connected to their Parents 
            ' yet so now connect them.

            CheckClassBounds(False, 50, 0, -33, True, False)
        Catch ex As System.Exception
            ' The error number and message are also copied to the shared Ern and Erd fields.
            Ern = Err.Number
            Erd = ex.Message

            pOutReason = "QB API Class Query Sub Err=" & Err.Number & " " & ex.Message
            If (ex.InnerException IsNot Nothing) Then pOutReason += " " & ex.InnerException.Message

            If MyTesting Then
                pOutReason += " " & ex.StackTrace.ToString()
                ' In testing mode the stack trace is added to the reason and execution breaks into
                ' the debugger.
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try

        sMsg = "QB API Class Query Sub Exit Reason=" & pOutReason & " sql=" & CurSQL
        fnDebug(sMsg, 5, False, True, True, False, False)

        Return RetCol

    End Function

    ''' <summary>
    ''' Returns True only when the service returns the created class. pOutInParentId is ByVal, so a
    ''' parent Id resolved here is not passed back to the caller, although pOutParentSyncToken is.
    ''' </summary>
    Public Shared Function QBAPIClassAddSub(ByVal pName As String, Optional ByVal pParent As String = "",
        Optional ByVal pOutInParentId As String = "", Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutRetObj As Intuit.Ipp.Data.Class = Nothing, Optional ByRef pOutParentSyncToken As String = "",
        Optional ByRef pOutReason As String = "") As Boolean

        Dim Level As Integer = 0
        Dim Name As String
        Dim Parent As String
        Dim RetVal As Boolean
        Dim ParentCol As List(Of Intuit.Ipp.Data.Class)
        Dim custNdx As Integer
        Dim sMsg As String

        pOutReason = ""
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = New Intuit.Ipp.Data.Class
        pOutParentSyncToken = ""

        sMsg = "QB API Class Add Sub Entered Name=" + pName + " parent=" + pParent + "/" + pOutInParentId
        fnDebug(sMsg, 5, False, True, True, False, False)
        WhereAt = "CAS, Enter " & s
        'Check for prefs 

        If ThePreferences IsNot Nothing Then
            If Not ClassSupported Then
                pOutReason = "Classes not supported via preferences "
                GoTo ErrorExit
            End If

        End If

        ' Removes one space on each side of a colon, so "Dept : Sales" becomes "Dept:Sales" and
        ' matches stored full names.
        pName = Replace(Replace(pName, " :", ":"), ": ", ":")

        Name = Trim(pName)

        If Name = "" Then
            pOutReason = "Class Name Missing "
            GoTo ErrorExit
        End If

        s = s + 1

        If pName.Contains(":") Then

            WhereAt = "CAS, name colon " & s

            ' Splits "A:B:C" into the leaf Name "C" and, after the last element is dropped below,
            ' the Parent path "A:B".
            sAR = Split(pName, ":")

            Name = sAR.Last()

            ReDim Preserve sAR(sAR.Length - 2)

            Parent = Join(sAR, ":")

            ' Looks for the parent in the local arrays first. On a miss it queries the service by
            ' full name, which also fills ClassCollection and the parent Id and token. When
            ' caching succeeds, the new entry is taken as the last slot, ClassNdx - 1.
            custNdx = GetClassNdx(Parent, "", False, pOutReason)
            If custNdx < 0 Then
                ParentCol = QBAPIClassQuerySub(Parent, , pOutParentSyncToken, , ClassCollection, , pOutInParentId, , pOutReason)
                If aIsNothingOrEmpty(ParentCol, "") = False Then
                    If AddToClassArrayFromObj(ParentCol.Item(0), True, pOutReason) Then
                        custNdx = ClassNdx - 1
                    End If
                End If
            End If

            pParent = Parent
            'Need to update the current Classlist
            If custNdx < 0 Then
                WhereAt = "CAS, add colon " & s & " parent=" & Parent & " id=" & pOutInParentId

                ' The recursive call handles a parent path that has colons of its own, so
                ' grandparents are created first. Its pOutID slot receives pOutInParentId, so the
                ' child gets the new parent's Id.
                If Not QBAPIClassAddSub(Parent, , , pOutInParentId, pOutParentSyncToken, , , pOutReason) Then
                    s = -93
                    pOutReason = "Failed to add Class Parent Query failed Name=" + pName + "Parent=" + Parent + " " + pOutReason
                    GoTo ErrorExit
                End If
            Else
                ' A cached parent supplies its Id and SyncToken from the parallel arrays at the
                ' same index.
                pOutInParentId = ClassIDAR(custNdx)
                pOutParentSyncToken = ClassSyncTokenAR(custNdx)
            End If
        End If

        pOutRetObj.Name = Name

        If pOutInParentId <> "" Or pParent <> "" Then
            ' A parent named without an Id, for example passed in pParent with no colon in pName,
            ' is resolved through the local arrays, and its stored full name and Id are used.
            If pOutInParentId = "" Then
                Level = GetClassNdx(pParent, pOutInParentId, True, pOutReason)
                If Level < 0 Then
                    pOutReason = "Parent (" & pParent & "/" & pOutInParentId & ") not found for " & pName
                    GoTo ErrorExit
                End If

                pParent = ClassFNAR(Level)
                pOutInParentId = ClassIDAR(Level)
            End If


            WhereAt = "CAS, parent=" + pParent + " level=" + CStr(s)

            ' The reference carries the parent's full name and service Id.
            pOutRetObj.ParentRef = New Intuit.Ipp.Data.ReferenceType() With {.name = pParent, .Value = pOutInParentId}
        End If

        Try
            ' The service returns the created entity with its server Id and SyncToken, which are
            ' then cached locally.
            pOutRetObj = TheDataService.Add(pOutRetObj)
            WhereAt = "CAS, Trying name=" + Name + " parent" + pParent + " level=" + CStr(s)

            RetVal = Not pOutRetObj Is Nothing
            If RetVal Then
                pOutID = pOutRetObj.Id
                pOutSyncToken = pOutRetObj.SyncToken
                AddToClassArrayFromObj(pOutRetObj, True, pOutReason)
            End If
        Catch ex As System.Exception
            ' After an exception s becomes 1, so the decrement at ErrorExit leaves it at 0.
            s = 1
            pOutReason = ex.Message

            If (ex.InnerException IsNot Nothing) Then pOutReason += " " & ex.InnerException.Message
            If ex.InnerException IsNot Nothing AndAlso ex.InnerException.InnerException IsNot Nothing Then pOutReason += " " + ex.InnerException.InnerException.Message

            ' For validation errors the inner exception is read as an IdsException so that its own
            ' message, its inner message and the first of its InnerExceptions are appended.
            If pOutReason.ToLower.Contains("validation") Then
                Dim V3Exception As IdsException = ex.InnerException
                If (V3Exception IsNot Nothing) Then
                    pOutReason += " " + V3Exception.Message
                    If (V3Exception.InnerException IsNot Nothing) Then pOutReason += " " + V3Exception.InnerException.Message
                    If (V3Exception.InnerExceptions IsNot Nothing) Then pOutReason += " " + V3Exception.InnerExceptions(0).Message
                End If
            End If

            pOutReason += " name=" + pName + " parent=" + pParent
            sMsg = "QB API Class Add Sub Err=" & pOutReason
            fnDebug(sMsg, 5, False, True, True, False, False)

        End Try

ErrorExit:

        ' Every exit path, including early ones for missing preferences or an empty name, passes
        ' here and lowers s.
        s = s - 1
        sMsg = "AB API Class Add Sub Exit " & RetVal & " " & pOutReason & " Level=" & s
        fnDebug(sMsg, 5, False, True, True, False, False)

        Return RetVal

    End Function


    ''' <summary>
    ''' Sets Active on the given object and sends it as an update, so the object must already carry
    ''' the Id and SyncToken the service expects. On success the class is removed from the local
    ''' arrays.
    ''' </summary>
    Public Shared Function QBAPIClassModSub(ByVal pObj As Intuit.Ipp.Data.Class, ByVal pID As String, Optional ByRef pSyncToken As String = "0",
        Optional ByVal pActive As Boolean = True,
        Optional ByRef pOutRetObj As Intuit.Ipp.Data.Class = Nothing, Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "",
        Optional ByRef pOutReason As String = "") As Boolean

        Dim ndx As Integer = 0
        Dim X As String = ""
        Dim RetVal As Boolean
        Dim sMsg As String

        pOutReason = ""
        pOutRetObj = New Intuit.Ipp.Data.Class
        pOutID = ""
        pOutSyncToken = ""

        sMsg = "QB API Class Mod Sub Entered "
        fnDebug(sMsg, 5, False, True, True, False, False)
        WhereAt = "CMS, Enter "

        'Check for prefs 
        If ThePreferences IsNot Nothing Then
            If Not ClassSupported Then
                pOutReason = "Classes not supported via preferences "
                GoTo ErrorExit
            End If
        End If

        Try
            pObj.Active = pActive
            pOutRetObj = TheDataService.Update(pObj)

            RetVal = Not pOutRetObj Is Nothing
            If RetVal Then
                pOutID = pOutRetObj.Id
                pOutSyncToken = pOutRetObj.SyncToken

                ' Array.IndexOf matches the full name exactly. Removing the entry from all five
                ' parallel arrays at the same index keeps them aligned, and a later lookup for
                ' this class has to query the service again.
                ndx = Array.IndexOf(ClassFNAR, pObj.FullyQualifiedName)
                If ndx > -1 Then

                    RemoveFromSTRArray(ClassFNAR, ndx, X)
                    RemoveFromSTRArray(ClassNameAR, ndx, Nothing)
                    RemoveFromSTRArray(ClassIDAR, ndx, Nothing)
                    RemoveFromSTRArray(ClassSyncTokenAR, ndx, Nothing)
                    RemoveFromBolArray(ClassConfirmedAR, ndx, pOutReason)

                End If
            End If
        Catch ex As System.Exception
            pOutReason = ex.Message
            If (ex.InnerException IsNot Nothing) Then pOutReason += " " + ex.InnerException.Message
            If ex.InnerException IsNot Nothing AndAlso ex.InnerException.InnerException IsNot Nothing Then pOutReason += " " + ex.InnerException.InnerException.Message

            If pOutReason.ToLower.Contains("validation") Then
                Dim V3Exception As IdsException = ex.InnerException
                If (V3Exception IsNot Nothing) Then
                    pOutReason += " " + V3Exception.Message
                    If (V3Exception.InnerException IsNot Nothing) Then pOutReason += " " + V3Exception.InnerException.Message
                    If (V3Exception.InnerExceptions IsNot Nothing) Then pOutReason += " " + V3Exception.InnerExceptions(0).Message
                End If
            End If

            sMsg = "QB API Class Mod Sub Err=" & pOutReason
            fnDebug(sMsg, 5, False, True, True, False, False)

        End Try

ErrorExit:
        sMsg = "AB API Class Mod Sub Exit " & RetVal & " " & pOutReason
        fnDebug(sMsg, 5, False, True, True, False, False)

        Return RetVal

    End Function

    ''' <summary>
    ''' Builds one query: all terms, by Id, by FullyQualifiedName when the name has a colon, or
    ''' otherwise by Name. Filtered queries use MaxResults 1, while the full list uses QBOGetLimit
    ''' and is not paged.
    ''' </summary>
    Public Shared Function QBAPITermQuerySub(Optional ByVal pName As String = "",
        Optional ByVal pId As String = Nothing, Optional ByRef pOutTerm As Intuit.Ipp.Data.Term = Nothing, Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "",
        Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.Term)

        Dim Limit As String = ""
        Dim CurSQL As String
        Dim RetCol As New List(Of Intuit.Ipp.Data.Term)
        Dim RetObj As Intuit.Ipp.Data.Term
        Dim QService As Global.Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.Term)
        Dim vobjs As Object = Nothing
        Dim ObjCount As Integer

        ' The shared term list is created on first use.
        If TermListOf Is Nothing Then TermListOf = New List(Of Intuit.Ipp.Data.Term)

        QService = New QueryService(Of Intuit.Ipp.Data.Term)(theContext)

        pOutTerm = Nothing

        pOutID = ""
        pOutSyncToken = ""

        Limit = QBOGetLimit

        Try
            If pName = "" And pId = "" Then
                CurSQL = "SELECT * FROM Term "

            ElseIf pId <> "" Then
                CurSQL = "SELECT * FROM Term WHERE Id = '" + EscapeQBOFld(pId) + "' "
                Limit = "1"

            ElseIf pName.Contains(":") Then
                CurSQL = "SELECT * FROM Term WHERE FullyQualifiedName = '" & EscapeQBOFld(pName) & "' "
                Limit = "1"
            Else
                CurSQL = "SELECT * FROM Term WHERE Name = '" & EscapeQBOFld(pName) & "' "
                Limit = "1"
            End If

            If Limit <> "" Then CurSQL += " MaxResults " & Limit & " "

        Catch ex As System.Exception
            lblMsg_Text += "abapi Term query failed " & ex.Message
            ' A failure while building the query returns Nothing rather than an empty list.
            Return Nothing
        End Try

        Try
            vobjs = QService.ExecuteIdsQuery(CurSQL)
            If Not vobjs Is Nothing Then
                ObjCount = vobjs.count
                If pName = "" And pId = "" Then
                    ' Only the full-list query calls CheckTermBounds, passing the number of terms
                    ' actually returned.
                    CheckTermBounds(True, ObjCount, 1000, -33, False, False, pOutReason)

                End If

                For Each RetObj In vobjs
                    ' Overwritten on each item, so the Id and SyncToken end up as those of the
                    ' last term, while pOutTerm below is the first.
                    pOutID = RetObj.Id
                    pOutSyncToken = RetObj.SyncToken

                    If Not RetObj Is Nothing Then RetCol.Add(RetObj)

                    If AddToTermArrayFromObj(RetObj, True, True, pOutReason) = False Then
                        ' A cache failure answered with Cancel skips the remaining items but still
                        ' sets pOutTerm from the terms already collected.
                        If RetB = vbCancel Then GoTo ErrorExit
                    End If

                Next
            End If
        Catch ex As System.Exception
            pOutReason = "abapi Term query failed " & ex.Message & " SQL=" & CurSQL
        End Try

ErrorExit:
        Dim cntdis As String = " none "
        If Not RetCol Is Nothing AndAlso RetCol.Count > 0 Then
            ' With results, the first term goes to pOutTerm and the count is logged; with none,
            ' the log shows " none ".
            pOutTerm = RetCol.Item(0)
            cntdis = CStr(RetCol.Count)
        End If

        fnDebug("AB API Term Query Sub Exit cnt=" & cntdis & " " & pOutReason, 5, False, True, True, False, False)
        Return RetCol

    End Function

End Class
