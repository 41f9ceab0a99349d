' Resolves departments, company currencies and terms to positions in shared parallel arrays that
' cache each record's name, fully qualified name, ID and sync token, and appends new records to
' those arrays. Each Get...Ndx function tries exact and case-insensitive matches on the cache
' first. Depending on its two query flags, it then calls the matching query routine and either
' refreshes the cached sync token or takes the queried record into the arrays, so a later lookup
' finds it without a query. Negative results are status codes: -20 for blank input, -1 for not
' found, -500 for a query that returned nothing, and -32 from the test-mode error path. Option
' Compare Text makes every = and <> string test here case-insensitive, but Array.IndexOf still
' matches case exactly, which is why each lookup runs both. Each function traps runtime errors
' with On Error and logs them.
Option Compare Text

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data


Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.DataService
Imports System.Security.Cryptography
Imports Intuit.Ipp.Utility
Imports System.IO.Path
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Web.HttpServerUtility
Imports Intuit.Ipp.QueryFilter
Imports System.Web

Partial Public Class QBAPIV3Cl
    ' ReSharper disable once InconsistentNaming


    Public Shared Function GetDepartmentNdx(pName As String, Optional pId As String = "", Optional pDoQueryAlways As Boolean = False, Optional pDoQueryIfNotInNdx As Boolean = True, Optional ByRef pOutReason As String = "") As Integer

        'this returns the AR index given the FULLY QUALIFIED name

        On Error GoTo Err_Renamed

        ' Receives the list from QBAPIDepartmentQuerySub; only its first item is ever read.
        Dim DepartmentReadTemp As List(Of Intuit.Ipp.Data.Department) = Nothing

        Dim lNdx As Integer
        Dim TmpStr As String

        ' -20 stays as the result for blank input and for an array that could not be set up; every
        ' other path overwrites it.
        GetDepartmentNdx = -20
        pOutReason = ""
        TmpStr = "Get Department Ndx " & pName & " " & pDoQueryAlways & " " & pDoQueryIfNotInNdx
        fnDebug(TmpStr, 5, False, True, True, False, False)

        'screen for blank
        If pName = "" And pId = "" Then
            ' A lookup needs either a name or an ID; with both blank the function returns -20
            ' without touching the arrays.
            pOutReason = "Blank Name"
            GoTo Cleanup

        End If

        Dim lDepartmentBool As Boolean
        Dim lDepartmentInt0 As Integer
        Dim lDepartmentInt As Integer
        Dim lDepartmentint2 As Integer
        Dim lDepartmentObj As Object

        'check if array has been set up, if not set up the 
        If DepartmentFNAR Is Nothing Then
            lDepartmentBool = True
            lDepartmentInt0 = 10
            lDepartmentInt = 10
            lDepartmentint2 = -33  'NOT USED
            lDepartmentObj = False
            CheckDepartmentBounds(lDepartmentBool, lDepartmentInt0, lDepartmentInt, lDepartmentint2, lDepartmentObj, False, "")
        End If

        ' Second test catches the case where CheckDepartmentBounds still left DepartmentFNAR
        ' unset; the result stays -20 with this reason.
        If DepartmentFNAR Is Nothing Then
            pOutReason = "Array is nothing "
        ElseIf (pId <> "") Then
            ' ID matching is exact and case-sensitive, and a hit returns at once with no query,
            ' even when pDoQueryAlways is set, because that flag is only read on the name path.
            GetDepartmentNdx = Array.IndexOf(DepartmentIDAR, pId)
            'If <> -1 then exit, otherwise query below, need to pass in Fully Qualifed name
            If GetDepartmentNdx < 0 Then

                If pDoQueryIfNotInNdx Then
                    DepartmentReadTemp = QBAPIDepartmentQuerySub(pName, Nothing, "", "", Nothing, pOutReason)
                    If aIsNothingOrEmpty(DepartmentReadTemp, "") Then
                        ' -1 means neither the cache nor the service had the department.
                        GetDepartmentNdx = -1
                    Else
                        Dim lyRet As Boolean
                        ' ReSharper disable once RedundantAssignment
                        lyRet = False
                        ' AddDepartmentToARFromObj writes the record into slot DepartmentNdx and
                        ' then increments DepartmentNdx, so DepartmentNdx - 1 is the slot just
                        ' filled: with DepartmentNdx = 4 the record lands in slot 4, the counter
                        ' becomes 5 and 4 is returned.
                        lyRet = Not (AddDepartmentToARFromObj(DepartmentReadTemp.Item(0), True, pOutReason))
                        GetDepartmentNdx = DepartmentNdx - 1
                    End If
                End If
            End If
        Else
            ' The stored spelling is tried first, then the upper-case form, both as exact IndexOf
            ' matches.
            GetDepartmentNdx = Array.IndexOf(DepartmentFNAR, pName)
            If GetDepartmentNdx < 0 Then GetDepartmentNdx = Array.IndexOf(DepartmentFNAR, pName.ToUpper)

            If GetDepartmentNdx < 0 Then
                pName = UCase(pName)
                ' The scan runs over the whole array length, including slots past DepartmentNdx
                ' that are still Nothing; those compare equal only to an empty string, which pName
                ' cannot be on this path.
                lDepartmentint2 = DepartmentFNAR.Length - 1
                For lNdx = 0 To lDepartmentint2
                    If pName = UCase(DepartmentFNAR(lNdx)) Then
                        GetDepartmentNdx = lNdx
                        ' A scan hit jumps straight to Cleanup, so pDoQueryAlways is not applied
                        ' to it and no sync token is refreshed.
                        GoTo Cleanup
                    End If
                Next
            End If
            '
            If GetDepartmentNdx < 0 Then GetDepartmentNdx = Array.IndexOf(DepartmentNameAR, pName)
            ' Same scan against the short-name array; pName is already upper-cased, since reaching
            ' here means the first scan ran.
            If GetDepartmentNdx < 0 Then
                lDepartmentInt = DepartmentNameAR.Length - 1
                For lNdx = 0 To lDepartmentInt
                    If pName = UCase(DepartmentNameAR(lNdx)) Then
                        GetDepartmentNdx = lNdx
                        GoTo Cleanup
                    End If
                Next
            End If
            '
            If pDoQueryAlways Then
                ' Reached only after an exact IndexOf hit or no hit at all; with pDoQueryAlways
                ' set, an empty query result gives -500 even when the department was found in the
                ' arrays.
                DepartmentReadTemp = QBAPIDepartmentQuerySub(pName, Nothing, "", "", Nothing, pOutReason)
                If aIsNothingOrEmpty(DepartmentReadTemp, "") Then
                    GetDepartmentNdx = -500
                    GoTo Cleanup
                Else
                    'reset the syncToken in case another app changed something
                    If GetDepartmentNdx > -1 Then
                        ' Only the sync token is refreshed; the cached names and ID keep their old
                        ' values.
                        DepartmentSyncTokenAR(GetDepartmentNdx) = DepartmentReadTemp.Item(0).SyncToken
                    End If
                End If
            End If
            TmpStr = UCase(pName)
            If GetDepartmentNdx < 0 Then
                'we do not need to look in the AR if the above had to have looked
                'we only want to query when it is not in the list
                If pDoQueryIfNotInNdx Then
                    ' Runs only when every cached lookup failed and pDoQueryIfNotInNdx is True;
                    ' without that flag a miss returns the -1 left by IndexOf.
                    DepartmentReadTemp = QBAPIDepartmentQuerySub(pName, Nothing, "", "", Nothing, pOutReason)
                    If aIsNothingOrEmpty(DepartmentReadTemp, "") Then
                        GetDepartmentNdx = -1
                    Else
                        ' QBAPIDepartmentQuerySub has already appended the queried department.
                        GetDepartmentNdx = DepartmentNdx - 1
                    End If

                End If
            End If
        End If
Cleanup:

Do_Exit:
        ' Common exit for every non-error path, including the early GoTo Cleanup jumps: the final
        ' index and reason are logged once.
        TmpStr = "Get Department Ndx exit " & GetDepartmentNdx & " " & pOutReason
        fnDebug(TmpStr, 5, False, True, True, False, False)


        ' ReSharper disable once UnusedLabel
        Exit Function


Err_Renamed:
        ' Reached only through On Error. With MyTesting set, Stop breaks into the debugger and the
        ' lines below choose Resume, Resume Next or a -32 result; otherwise the error goes to
        ' DoErrorsNoReturn and the function returns whatever index was last assigned.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Department Ndx Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Resume Next
            If L = 2 Then Return -32
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

    End Function

    ''' <summary>
    ''' Finds a company currency's slot by ID, by code or by name, in that order of precedence: a
    ''' non-blank pId wins, then pCode, and only with both blank is pName used. Apart from the
    ''' initial load, the ID and code paths never query; the name path may query and append, as
    ''' pDoQueryAlways and pDoQueryIfNotInNdx allow.
    ''' </summary>
    Public Shared Function GetCurrencyNdx(pName As String,
                                          Optional pCode As String = "",
                                          Optional pId As String = "",
                                          Optional pDoQueryAlways As Boolean = False,
                                          Optional pDoQueryIfNotInNdx As Boolean = True,
                                          Optional ByRef pOutReason As String = "") As Integer

        'this returns the AR index given the FULLY QUALIFIED name
        Dim CurrencyTemp As String = ""
        On Error GoTo Err_Renamed

        Dim CompanyCurrencyReadTemp As List(Of Intuit.Ipp.Data.CompanyCurrency) = Nothing

        Dim lNdx As Integer
        Dim TmpStr As String

        GetCurrencyNdx = -20
        pOutReason = ""
        TmpStr = "Get Currency Ndx " & pName & " " & pDoQueryAlways & " " & pDoQueryIfNotInNdx
        fnDebug(TmpStr, 5, False, True, True, False, False)

        'screen for blank
        If pName = "" And pCode = "" And pId = "" Then
            ' Any one of name, code or ID is enough; all three blank leave -20.
            pOutReason = "Blank Name/code/id"
            GoTo Cleanup

        End If

        If pCode <> "" Then
            If pCode = QBHomeCurrencyCode Then
                ' -111 and this reason mark a code equal to the company's home currency.
                GetCurrencyNdx = -111
                pOutReason = "Home currency not in list " & pCode
            End If
        End If

        'check if array has been set up, if not set up the 
        If CompanyCurrencyFNAR Is Nothing Then
            TmpStr = "Get Currency Ndx - Currency array is nothing "
            fnDebug(TmpStr, 5, False, True, True, False, False)

            ' With no cached name array, a query by pName is made first; a Nothing or empty result
            ' ends the lookup with -20 and a reason.
            CompanyCurrencyReadTemp = QBAPICompanyCurrencyQuerySub(pName, Nothing, "", "", Nothing, "", "", False, pOutReason)
            If CompanyCurrencyReadTemp Is Nothing Then
                pOutReason = "Array is nothing "
                GoTo Cleanup
            ElseIf CompanyCurrencyReadTemp.Count = 0 Then
                pOutReason = "No Currencies "
                GoTo Cleanup
            End If
        End If

        If (pId <> "") Then
            ' Exact ID match only; a miss returns -1 with no query.
            GetCurrencyNdx = Array.IndexOf(CompanyCurrencyIDAR, pId)
            'If <> -1 then exit, otherwise query below, need to pass in Fully Qualifed name
        ElseIf pCode <> "" Then
            ' The code is tried upper-cased first, then exactly as given; no query follows a miss.
            GetCurrencyNdx = Array.IndexOf(CompanyCurrencyCodeAR, pCode.ToUpper)
            If GetCurrencyNdx < 0 Then GetCurrencyNdx = Array.IndexOf(CompanyCurrencyCodeAR, pCode)
        Else
            GetCurrencyNdx = Array.IndexOf(CompanyCurrencyFNAR, pName)

            If GetCurrencyNdx < 0 Then
                pName = UCase(pName)
                ' Scans the whole array length case-insensitively; a hit returns at once and skips
                ' every query below.
                For lNdx = 0 To CompanyCurrencyFNAR.Length - 1
                    If pName = UCase(CompanyCurrencyFNAR(lNdx)) Then
                        GetCurrencyNdx = lNdx
                        GoTo Cleanup
                    End If
                Next
            End If
            '
            If GetCurrencyNdx < 0 Then GetCurrencyNdx = Array.IndexOf(CompanyCurrencyNameAR, pName)
            If GetCurrencyNdx < 0 Then
                ' Same scan against the short names; pName was upper-cased in the branch above.
                For lNdx = 0 To CompanyCurrencyNameAR.Length - 1
                    If pName = UCase(CompanyCurrencyNameAR(lNdx)) Then
                        GetCurrencyNdx = lNdx
                        GoTo Cleanup
                    End If
                Next
            End If
            '

            '
            If pDoQueryAlways Then

                ' As with departments, an empty result gives -500 even after an exact IndexOf hit.
                CompanyCurrencyReadTemp = QBAPICompanyCurrencyQuerySub(pName, Nothing, "", "", Nothing, "", "", False, pOutReason)
                If aIsNothingOrEmpty(CompanyCurrencyReadTemp, "") Then
                    GetCurrencyNdx = -500
                    GoTo Cleanup
                Else
                    'reset the syncToken in case another app changed something
                    If GetCurrencyNdx > -1 Then
                        CompanyCurrencySyncTokenAR(GetCurrencyNdx) = CompanyCurrencyReadTemp.Item(0).SyncToken
                    End If
                End If
            End If
            CurrencyTemp = UCase(pName)
            ' Final pass over only the filled slots 0 to CompanyCurrencyNdx - 1 against the short
            ' names; a match here replaces any earlier index.
            For lNdx = 0 To CompanyCurrencyNdx - 1
                If CurrencyTemp = UCase(CompanyCurrencyNameAR(lNdx)) Then
                    GetCurrencyNdx = lNdx
                    Exit For
                ElseIf GetCurrencyNdx < 0 AndAlso lNdx = CompanyCurrencyNdx - 1 Then
                    If pDoQueryIfNotInNdx Then


                        CompanyCurrencyReadTemp = QBAPICompanyCurrencyQuerySub(pName, Nothing, "", "", Nothing, "", "", False, pOutReason)
                        If aIsNothingOrEmpty(CompanyCurrencyReadTemp, "") Then
                            GetCurrencyNdx = -1
                            Exit For
                        Else
                            If AddCompanyCurrencyToARFromObj(CompanyCurrencyReadTemp.Item(0), True, True, pOutReason) Then
                                ' The result assumes the new record sits just past the last
                                ' scanned slot: with CompanyCurrencyNdx = 3 the loop ends at lNdx
                                ' = 2, the result becomes 3 and CompanyCurrencyNdx is set to 4. A
                                ' failed add leaves the result at -1.
                                GetCurrencyNdx = lNdx + 1
                                CompanyCurrencyNdx = lNdx + 2
                            End If
                        End If
                    End If
                End If
            Next
        End If
Cleanup:

Do_Exit:
        TmpStr = "Get Currency Ndx exit " & GetCurrencyNdx & " " & pOutReason
        fnDebug(TmpStr, 5, False, True, True, False, False)


        ' ReSharper disable once UnusedLabel
        Exit Function


Err_Renamed:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Currency Ndx Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Resume Next
            If L = 2 Then Return -32
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

    End Function
    ''' <summary>
    ''' Finds a term's slot by ID or name and also hands back the term's ID through pOutInTermsId
    ''' and, when a query returns data, the queried Term through pOutTermRet. pOutInTermsId is both
    ''' input and output: a non-blank value drives an ID lookup, and a blank one can be filled in
    ''' from the cache or the service once the name is resolved.
    ''' </summary>
    Public Shared Function GetTermNdx(pName As String,
                                      Optional ByRef pOutInTermsId As String = "",
                                      Optional pDoQueryAlways As Boolean = False,
                                      Optional pDoQueryIfNotInNdx As Boolean = True,
                                      Optional ByRef pOutTermRet As Intuit.Ipp.Data.Term = Nothing,
                                      Optional ByRef pOutReason As String = "") As Integer

        'this returns the AR index given the FULLY QUALIFIED name
        Dim TempNm As String = ""
        On Error GoTo Err_Renamed

        Dim TermReadTemp As List(Of Intuit.Ipp.Data.Term) = Nothing

        Dim lNdx As Integer
        Dim TmpStr As String

        GetTermNdx = -20
        pOutReason = ""
        ' Cleared first so the caller never sees a Term left from an earlier call; it is set only
        ' when a query returns data.
        pOutTermRet = Nothing
        TmpStr = "Get Term Ndx " & pName & "/" & pOutInTermsId & " " & pDoQueryAlways & " " & pDoQueryIfNotInNdx
        fnDebug(TmpStr, 5, False, True, True, False, False)

        'screen for blank
        If pName = "" And pOutInTermsId = "" Then
            ' -20 with this reason when neither name nor ID is given.
            pOutReason = "Blank Name and id"
            GoTo Cleanup

        End If

        Dim lTermBool As Boolean
        Dim lTermInt0 As Integer
        Dim lTermInt As Integer
        Dim lTermint2 As Integer
        Dim lTermObj As Object

        'check if array has been set up, if not set up the 
        If TermNameAR Is Nothing Then
            ' Without a cached array and with both query flags off there is nothing to search, so
            ' the lookup stops at -20.
            If Not (pDoQueryIfNotInNdx) And Not (pDoQueryAlways) Then
                pOutReason = "Array is nothing and not 2b queried"
                GoTo Cleanup
            End If
            lTermBool = True
            lTermInt0 = 10
            lTermInt = 1000
            lTermint2 = -33  'NOT USED
            lTermObj = False
            CheckTermBounds(lTermBool, lTermInt0, lTermInt, lTermint2, lTermObj, False, pOutReason)
        End If

        If pOutInTermsId <> "" Then
            ' An ID hit skips the name scans and goes to the query step, which then runs only if
            ' pDoQueryAlways is set.
            GetTermNdx = Array.IndexOf(TermIDAR, pOutInTermsId)
            If GetTermNdx > -1 Then
                GoTo FoundInArray
            Else
                ' An ID miss with querying allowed falls through to the name scans, so a name
                ' given alongside the ID can still find the term.
                If Not (pDoQueryIfNotInNdx) Then
                    pOutReason = "Term ID (" & pOutInTermsId & ") not found"
                    GoTo Cleanup
                End If
            End If
        Else
            ' This IndexOf uses only the upper-case form, so it hits only entries stored
            ' upper-case; the scans below cover other casings.
            GetTermNdx = Array.IndexOf(TermNameAR, pName.ToUpper)
        End If
        'check if pName = "" then do not ndx on name
        If pName <> "" Then
            If GetTermNdx < 0 Then
                pName = UCase(pName)
                ' Whole-array scan; a hit fills a blank pOutInTermsId from the matching ID slot
                ' and returns at once, bypassing any query.
                For lNdx = 0 To TermNameAR.Length - 1
                    If pName = UCase(TermNameAR(lNdx)) Then
                        GetTermNdx = lNdx
                        If pOutInTermsId = "" Then pOutInTermsId = TermIDAR(lNdx)
                        GoTo Cleanup
                    End If
                Next
            End If
            '
            If GetTermNdx < 0 Then GetTermNdx = Array.IndexOf(TermNameAR, pName)
            If GetTermNdx < 0 Then
                For lNdx = 0 To TermNameAR.Length - 1
                    If pName = UCase(TermNameAR(lNdx)) Then
                        GetTermNdx = lNdx
                        GoTo Cleanup
                    End If
                Next
            End If
        End If
FoundInArray:
        ' pDoQueryIfNotInNdx <> 0 is True for a True Boolean, which VB holds as -1. The query
        ' passes both name and ID, and its first item goes back through pOutTermRet.
        If pDoQueryAlways OrElse (GetTermNdx < 0 AndAlso pDoQueryIfNotInNdx <> 0) Then
            TermReadTemp = QBAPITermQuerySub(pName, pOutInTermsId, Nothing, "", "", pOutReason)
            If aIsNothingOrEmpty(TermReadTemp, "") Then
                GetTermNdx = -500
                GoTo Cleanup
            Else
                pOutTermRet = TermReadTemp.Item(0)
                'reset the syncToken in case another app changed something
                If GetTermNdx > -1 Then
                    ' Only the cached sync token is refreshed from the queried term.
                    TermSyncTokenAR(GetTermNdx) = TermReadTemp.Item(0).SyncToken
                End If
            End If
        End If
        TempNm = UCase(pName)
        ' With no ID known, the name is matched again over only the filled slots 0 to TermNdx - 1,
        ' which also settles exact IndexOf hits whose scans were skipped.
        If pOutInTermsId = "" Then
            For lNdx = 0 To TermNdx - 1
                If pOutInTermsId <> "" Then
                    GetTermNdx = Array.IndexOf(TermIDAR, pOutInTermsId)
                Else
                    If TempNm = UCase(TermNameAR(lNdx)) Then
                        GetTermNdx = lNdx
                        Exit For
                    End If
                End If
            Next
            If GetTermNdx < 0 AndAlso pDoQueryIfNotInNdx <> 0 Then

                ' Still unmatched and allowed to query: the service is asked by name alone, and
                ' the returned term and its ID go back to the caller.
                TermReadTemp = QBAPITermQuerySub(pName, Nothing, Nothing, "", "", pOutReason)
                If aIsNothingOrEmpty(TermReadTemp, "") Then
                    GetTermNdx = -1
                Else
                    pOutTermRet = TermReadTemp.Item(0)
                    pOutInTermsId = TermReadTemp.Item(0).Id
                    ' RetB is not declared in this function; when it equals vbCancel after a
                    ' failed add, the lookup ends with -3.
                    If Not (AddToTermArrayFromObj(TermReadTemp.Item(0), True, True, pOutReason)) Then
                        GetTermNdx = -3
                        If RetB = vbCancel Then
                            GoTo Cleanup
                        End If
                    End If
                    ' A loop that finished without Exit For leaves lNdx at TermNdx, one past the
                    ' last filled slot: with TermNdx = 5, lNdx is 5, the result is 5 and TermNdx
                    ' becomes 6.
                    GetTermNdx = lNdx
                    TermNdx = lNdx + 1
                End If
            ElseIf GetTermNdx > -1 Then
                ' A cached hit fills the blank ID output from the same slot.
                pOutInTermsId = TermIDAR(GetTermNdx)
            End If
        ElseIf TermReadTemp IsNot Nothing AndAlso GetTermNdx < 0 Then
            ' QBAPITermQuerySub has already appended the queried term to the arrays.
            GetTermNdx = Array.IndexOf(TermIDAR, TermReadTemp.Item(0).Id)
            ' -3 marks a term the service returned but that is not found in TermIDAR afterwards.
            If GetTermNdx < 0 Then GetTermNdx = -3
        End If
Cleanup:

Do_Exit:
        ' Name and ID are logged too, since both may have been changed by the lookup.
        TmpStr = "Get Term Ndx exit " & GetTermNdx & " " & pOutReason & " Name=" & pName & " Out In Terms Id=" & pOutInTermsId
        fnDebug(TmpStr, 5, False, True, True, False, False)


        ' ReSharper disable once UnusedLabel
        Exit Function


Err_Renamed:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Term Ndx Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Resume Next
            If L = 2 Then Return -32
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

    End Function

    ''' <summary>
    ''' Appends one Department at slot DepartmentNdx of the parallel department arrays and advances
    ''' DepartmentNdx, returning a boxed Boolean. A Nothing department returns False with nothing
    ''' written.
    ''' </summary>
    Public Shared Function AddDepartmentToARFromObj(pDepartment As Intuit.Ipp.Data.Department _
                                                    , Optional pConfirm As Boolean = True _
                                                    , Optional ByRef pOutReason As String = "") As Object
        ' Stays False on the Nothing path and on the error path.
        Dim RetB As Boolean = False

        On Error GoTo Err_Renamed


        Dim TmpStr As String

        'if the AR is not set up then set it up
        If pDepartment Is Nothing Then GoTo Do_NoInput

        'check AR bounds, if needed dim it (or expand it)
        Dim lDepartmentBool As Boolean
        Dim lDepartmentInt0 As Integer
        Dim lDepartmentInt As Integer
        Dim lDepartmentint2 As Integer
        Dim lDepartmentObj As Object

        lDepartmentBool = False
        lDepartmentInt0 = 10
        lDepartmentInt = 10
        lDepartmentint2 = -33  'NOT USED
        lDepartmentObj = False
        ' The writes below index slot DepartmentNdx directly, so the arrays must reach that slot
        ' when this call returns; an out-of-range write lands in the error handler.
        CheckDepartmentBounds(lDepartmentBool, lDepartmentInt0, lDepartmentInt, lDepartmentint2, lDepartmentObj, False, "")
        '
        DepartmentNameAR(DepartmentNdx) = pDepartment.FullyQualifiedName
        ' Both name arrays hold the FullyQualifiedName, so either lookup in GetDepartmentNdx can
        ' match it.
        DepartmentFNAR(DepartmentNdx) = DepartmentNameAR(DepartmentNdx)
        DepartmentIDAR(DepartmentNdx) = pDepartment.Id
        DepartmentSyncTokenAR(DepartmentNdx) = pDepartment.SyncToken
        ' Collection keys compare case-insensitively. A duplicate key only records a reason: the
        ' arrays are still written, DepartmentNdx still advances and the result is True.
        If Not (DepartmentCollection.Contains(DepartmentFNAR(DepartmentNdx))) Then
            DepartmentCollection.Add(DepartmentCollection, DepartmentFNAR(DepartmentNdx))
        Else
            pOutReason = "Department already in collection " & DepartmentFNAR(DepartmentNdx)
        End If
        ' GetDepartmentNdx relies on this increment to compute the new slot as DepartmentNdx - 1.
        DepartmentNdx = DepartmentNdx + 1

        RetB = True
Do_NoInput:
Do_Exit:
        ' Logs only on failure or when a reason was set, so successful adds produce no debug line.
        If Not RetB OrElse pOutReason <> "" Then
            TmpStr = "Add Department To AR exit " & RetB & " " & pOutReason
            fnDebug(TmpStr, 5, False, True, True, False, False)
        End If
        Return CObj(RetB)

Err_Renamed:
        ' With MyTesting set, the debugger path may return a boxed -32; otherwise the error is
        ' reported and the current RetB is returned.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Department To ARErr=" & Ern & " " & Erd
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Resume Next
            If L = 2 Then Return CObj(-32)
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Return CObj(RetB)

    End Function


    ''' <summary>
    ''' Appends a Currency at slot CompanyCurrencyNdx and advances that counter, storing the name
    ''' upper-cased in both name arrays so exact upper-case IndexOf lookups match it.
    ''' </summary>
    Public Shared Function AddCurrencyToArrayFromObjDoneUse(pCurrency As Intuit.Ipp.Data.Currency _
                                                       , Optional pConfirm As Boolean = True _
                                                       , Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo Err_Renamed

        Dim TmpStr As String

        'if the AR is not set up then set it up

        'check AR bounds, if needed dim it (or expand it)
        CheckCompanyCurrencyBounds(False, 10, 10, -33, False, False, "")
        '

        If CompanyCurrencyCollection Is Nothing Then
            ' Created on first use, so the duplicate check below never meets Nothing.
            CompanyCurrencyCollection = New Microsoft.VisualBasic.Collection
        End If

        ' A Nothing pCurrency fails here on the first member access and ends in the error handler
        ' with a False result.
        CompanyCurrencyNameAR(CompanyCurrencyNdx) = pCurrency.Name.ToUpper
        CompanyCurrencyFNAR(CompanyCurrencyNdx) = pCurrency.Name.ToUpper
        CompanyCurrencyIDAR(CompanyCurrencyNdx) = pCurrency.Id
        CompanyCurrencySyncTokenAR(CompanyCurrencyNdx) = pCurrency.SyncToken
        ' ActiveSpecified tells whether Active was actually supplied; an unspecified value is
        ' stored as active.
        If pCurrency.ActiveSpecified Then
            CompanyCurrencyActiveBolAR(CompanyCurrencyNdx) = pCurrency.Active
        Else
            CompanyCurrencyActiveBolAR(CompanyCurrencyNdx) = True
        End If
        ' Same duplicate rule as for departments: only a reason is recorded, and the slot is still
        ' filled and counted.
        If Not (CompanyCurrencyCollection.Contains(CompanyCurrencyFNAR(CompanyCurrencyNdx))) Then
            CompanyCurrencyCollection.Add(CompanyCurrencyCollection, CompanyCurrencyFNAR(CompanyCurrencyNdx))
        Else
            pOutReason = "Currency already in collection " & CompanyCurrencyFNAR(CompanyCurrencyNdx)
        End If
        CompanyCurrencyNdx = CompanyCurrencyNdx + 1

        AddCurrencyToArrayFromObjDoneUse = True

Do_Exit:
        If Not AddCurrencyToArrayFromObjDoneUse OrElse pOutReason <> "" Then
            TmpStr = "Add Currency 2 Array From Obj exit " & AddCurrencyToArrayFromObjDoneUse & " " & pOutReason
            fnDebug(TmpStr, 5, False, True, True, False, False)
        End If
        Exit Function

Err_Renamed:
        ' Unlike the other handlers, this one does not call DoErrorsNoReturn. It records the
        ' message and resumes at Do_Exit, which logs it and returns the unassigned False, or True
        ' when a MyTesting debugger session takes the Return True line.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Currency 2 Array From Obj Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Resume Next
            If L = 2 Then Return True
        End If
        pOutReason = Msg
        Resume Do_Exit

    End Function

End Class
