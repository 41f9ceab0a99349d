' Keeps local caches of a company's currencies and employees as sets of parallel arrays, where one
' index addresses the same record in every array, and works through the Intuit IPP SDK types. The
' bounds routines create, grow, shrink or drop those arrays. AddEmployeeToAR fills the slot at
' EmployeeNdx and then advances it, so a bounds check must run before each write. GetEmployeeNdx
' searches the employee cache by id, account number or name, then falls back to a service query
' and caches the result. Option Compare Text makes every = and <> string test here ignore case,
' while Array.IndexOf still matches exactly.
Option Compare Text
Imports System.Web
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Utility
Imports Intuit.Ipp.DataService
Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Sizes the company-currency arrays: a fresh start resets them to 0..pInitVal, a later call
    ''' grows them once the working index reaches the top, and pMakeNothing drops them. Returns True
    ''' on success; after a reported error it returns the default False.
    ''' </summary>
    Public Shared Function CheckCompanyCurrencyBounds(Optional ByRef pNew As Boolean = False,
                                Optional ByRef pInitVal As Integer = 10,
                                Optional ByRef pIncrVal As Integer = 10,
                                Optional ByRef pVal As Integer = -33,
                                Optional ByRef pForceReDim As Object = False,
                                Optional ByVal pMakeNothing As Boolean = False,
                                Optional ByRef pOutReason As String = "") As Boolean
        Dim TestUB As Integer
        Dim i2 As Integer

        On Error GoTo L1

        ' WhereAt is a breadcrumb that the error handler appends to its message, showing how far
        ' the routine got.
        WhereAt = "CVD, i2=" & i2
        If (pVal > 0) Then
            i2 = pVal
        End If

        If (CompanyCurrencyCollection Is Nothing) Then
            CompanyCurrencyCollection = New Collection
        End If

        ' A fresh start also empties CompanyCurrencyCollection and rewinds CompanyCurrencyNdx, so
        ' the collection and the arrays begin in step.
        If (pNew = True) Or (CompanyCurrencyNameAR Is Nothing) Then
            If (CompanyCurrencyCollection IsNot Nothing) Then
                CompanyCurrencyCollection.Clear()
            Else
                CompanyCurrencyCollection = New Collection
            End If

            CompanyCurrencyNdx = 0
            TestUB = pInitVal
            WhereAt = "CVD, i2=" & i2 & "/" & Erd
            ' The upper bound is inclusive, so the default pInitVal of 10 gives 11 slots (0 to
            ' 10).
            ReDim CompanyCurrencyNameAR(0 To TestUB)
            ReDim CompanyCurrencyFNAR(0 To TestUB)
            ReDim CompanyCurrencyIDAR(0 To TestUB)
            ReDim CompanyCurrencyCodeAR(0 To TestUB)
            ReDim CompanyCurrencySyncTokenAR(0 To TestUB)
            ReDim CompanyCurrencyActiveBolAR(0 To TestUB)
            ReDim CompanyCurrencyActiveBolAR(0 To TestUB)
        Else
            i2 = CompanyCurrencyNdx
            If (pVal > 0) Then
                i2 = pVal
            End If
            ' Growth is measured from the cache count, not from pVal: with CompanyCurrencyNdx 10
            ' and pIncrVal 10, TestUB is 20.
            TestUB = CompanyCurrencyNdx + pIncrVal
            ' Example: CompanyCurrencyNdx 10 and UBound 10 give i2 10 >= 10, so the arrays grow to
            ' 0..20 with their contents kept. At i2 9 nothing changes.
            If (i2 >= UBound(CompanyCurrencyNameAR)) OrElse CBool(pForceReDim) Then
                If CBool(pForceReDim) OrElse (i2 > TestUB) Then
                    TestUB = i2
                End If

                ' A forced resize may shrink. With pVal 5 and CompanyCurrencyNdx 8, TestUB becomes
                ' 5, the count drops to 5 and slots above 5 are discarded.
                If CBool(pForceReDim) AndAlso (pVal > -1) AndAlso (pVal < CompanyCurrencyNdx) Then
                    CompanyCurrencyNdx = pVal
                End If

                WhereAt = "CVD, pForceReDim " & TestUB
                If (pMakeNothing = True) Then
                    ' An upper bound of -1 leaves zero-length arrays just before they are set to
                    ' Nothing below.
                    TestUB = -1
                End If

                ReDim Preserve CompanyCurrencyNameAR(0 To TestUB)
                ReDim Preserve CompanyCurrencyFNAR(0 To TestUB)
                ReDim Preserve CompanyCurrencyIDAR(0 To TestUB)
                ReDim Preserve CompanyCurrencyCodeAR(0 To TestUB)
                ReDim Preserve CompanyCurrencySyncTokenAR(0 To TestUB)
                ReDim Preserve CompanyCurrencyActiveBolAR(0 To TestUB)
                ReDim Preserve CompanyCurrencyActiveBolAR(0 To TestUB)
            End If
        End If

        ' Dropping the arrays also sets ThisCurrencyNdx to -999, so no record stays selected.
        If (pMakeNothing = True) Then
            CompanyCurrencyNameAR = Nothing
            CompanyCurrencyFNAR = Nothing
            CompanyCurrencyCodeAR = Nothing
            CompanyCurrencyIDAR = Nothing
            CompanyCurrencySyncTokenAR = Nothing
            CompanyCurrencyActiveBolAR = Nothing

            ThisCurrencyNdx = -999
        End If

        WhereAt = "CVD, Exit "

        CheckCompanyCurrencyBounds = True
L0:
        Exit Function

L1:
        ' Ern, Erd and Msg are shared fields, so the last error stays readable after the function
        ' returns.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Currency Bounds Err=" & Ern & " " & Erd & " " & WhereAt
        If (MyTesting = True) Then
            L = 0
            Stop

            ' L is set by hand in the debugger while stopped: 0 retries the failing line, 1
            ' returns False, 2 skips the line.
            If (L = 0) Then
                Resume
            ElseIf (L = 1) Then
                Return False
            ElseIf (L = 2) Then
                Resume Next
            Else
                Resume
            End If

        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        ' Resuming at L0 clears the error and exits, leaving the function's default value of
        ' False.
        Resume L0
    End Function

    ''' <summary>
    ''' Returns the employee's slot in the cached arrays, or a negative number: -20 when all keys
    ''' are blank, -500 when a forced query finds nothing, -1 when the fallback query finds nothing.
    ''' The Id, SyncToken and name come back through the ByRef outputs, and a queried Employee
    ''' through pOutRetObj.
    ''' </summary>
    Public Shared Function GetEmployeeNdx(ByVal pName As String,
                            Optional ByVal pDoQueryAlways As Boolean = False,
                            Optional ByVal pDoQueryIfNotInNdx As Boolean = True,
                            Optional ByRef pOutRetObj As Employee = Nothing,
                            Optional ByRef pOutId As String = "",
                            Optional ByRef pOutSyncToken As String = "",
                            Optional ByVal pId As String = "",
                            Optional ByRef pOutName As String = "",
                            Optional ByVal pAccntNo As String = "",
                            Optional ByVal pDoStartingWith As Boolean = False,
                            Optional ByVal pEndingWildCard As Boolean = False,
                            Optional ByRef pOutReason As String = "") As Integer
        Dim TstAccntNo As String = ""
        Dim CompareAccntNoUC As String = ""
        Dim i3 As Integer
        Dim RetCnt As Integer = -3
        Dim ListCnt As Integer
        Dim WorkStrUC As String

        Dim RetList As List(Of Employee) = Nothing

        ' -20 is kept when every key is blank or the search runs out of ways to match.
        RetCnt = -20
        pOutReason = ""
        pOutRetObj = Nothing
        pOutId = ""
        pOutSyncToken = ""
        pOutName = ""

        Try

            WorkStrUC = "Get Employee Ndx " & pName & " " & pDoQueryAlways & " " & pDoQueryIfNotInNdx
            fnDebug(WorkStrUC, 5, False, True, True, False, False)

            ' The search needs at least one of id, account number or name.
            If (pName = "" And pId = "" And pAccntNo = "") Then
                pOutReason = "Blank Name and id"
                Exit Try
            End If

            ' An empty cache is created with 21 slots, so the lookups below never run on a Nothing
            ' array.
            If (EmployeeNameAR Is Nothing) Then
                CheckEmployeeBounds(True, 10)
            End If

            ' The id wins over the other keys. A hit rewrites pName from the cache, so the
            ' name-based steps below use the stored spelling.
            If (pId <> "") Then
                RetCnt = Array.IndexOf(EmployeeIDAR, pId)
                If (RetCnt >= 0) Then
                    pName = EmployeeFNameAR(RetCnt)
                End If
            Else
                pAccntNo = Trim(pAccntNo)
                If (pAccntNo <> "") Then
                    ' Account numbers are tried three ways: an exact match, then the input in
                    ' upper case, then a full scan that ignores case.
                    RetCnt = Array.IndexOf(EmployeeAccntNoAR, pAccntNo)
                    If (RetCnt < 0) Then
                        RetCnt = Array.IndexOf(EmployeeAccntNoAR, pAccntNo.ToUpper())
                    End If
                    If (RetCnt < 0) Then
                        CompareAccntNoUC = UCase(pAccntNo)
                        i3 = -1
                        ' The scan has no Exit For, so the last matching slot wins and its name
                        ' goes to pOutName.
                        For Each TstAccntNo In EmployeeAccntNoAR
                            i3 = i3 + 1
                            If (UCase(TstAccntNo) = CompareAccntNoUC) Then
                                RetCnt = i3
                                pOutName = EmployeeFNameAR(RetCnt)
                            End If
                        Next
                    End If
                ElseIf (pName <> "") Then
                    RetCnt = Array.IndexOf(EmployeeNameAR, pName)
                ElseIf (pAccntNo = "") Then
                    RetCnt = Array.IndexOf(EmployeeAccntNoAR, pAccntNo)
                End If
            End If

            If (RetCnt < 0) Then
                If (pName = "") Then
                    Exit Try
                End If

                ' This case-blind scan runs to UBound, so it also visits unused slots beyond
                ' EmployeeNdx.
                pName = UCase(pName)
                ListCnt = UBound(EmployeeNameAR)
                For i3 = 0 To ListCnt
                    If (pName = UCase(EmployeeNameAR(i3))) Then
                        RetCnt = i3
                        If (pDoQueryAlways = True) Then
                            Exit For
                        End If

                        ' A cached match ends the search; pDoQueryAlways then asks for a fresh
                        ' copy from the service.
                        Exit For
                    End If

                Next
            End If

            If (RetCnt < 0) Then
                ' At this point pName is already upper-cased, so this finds only a slot stored in
                ' upper case.
                RetCnt = Array.IndexOf(EmployeeNameAR, pName)
            End If

            ' pDoQueryAlways asks the service even when the cache already knows the employee, and
            ' refreshes that slot's SyncToken for later updates.
            If (pDoQueryAlways = True) Then
                RetList = QBAPIEmployeeQuerySub(pName, "", "", Nothing, "", pOutReason)

                If (aIsNothingOrEmpty(RetList, "") = True) Then
                    RetCnt = -500
                    Exit Try
                End If

                pOutRetObj = RetList(0)
                If (RetCnt > -1) Then
                    EmployeeSyncTokenAR(RetCnt) = pOutRetObj.SyncToken
                End If

            End If
            TstAccntNo = Trim(UCase(pName))

            ' This scan covers only the filled slots 0..EmployeeNdx-1.
            If (TstAccntNo <> "") Then
                ListCnt = EmployeeNdx - 1
                For i3 = 0 To ListCnt

                    If (TstAccntNo = UCase(EmployeeNameAR(i3))) Then
                        RetCnt = i3
                        Exit For
                    End If

                Next
                If (RetCnt < 0) Then
                    If (pDoQueryIfNotInNdx = True) Then
                        RetList = QBAPIEmployeeQuerySub(pName, "", "", Nothing, "", pOutReason)
                        If (aIsNothingOrEmpty(RetList, "") = True) Then
                            RetCnt = -1
                            Exit Try
                        Else
                            If (AddEmployeeToAR(RetList(0), pOutReason:=pOutReason) = RetF) Then
                                Exit Try
                            End If

                            ' When the scan ends without a match, i3 equals the old EmployeeNdx,
                            ' the slot AddEmployeeToAR has just filled. Example: EmployeeNdx 4
                            ' ends the loop at i3 4, the employee goes into slot 4, RetCnt is 4
                            ' and EmployeeNdx is 5.
                            RetCnt = i3
                            EmployeeNdx = i3 + 1
                            pOutRetObj = RetList(0)
                            pOutId = pOutRetObj.Id
                            pOutSyncToken = pOutRetObj.SyncToken
                            pOutName = pOutRetObj.FullyQualifiedName
                            Exit Try
                        End If
                    End If
                End If
            End If

            If (RetCnt < 0) Then

                If (pDoQueryIfNotInNdx = True) _
                                AndAlso (pName <> "") Then

                    RetList = QBAPIEmployeeQuerySub(pName, "", "", Nothing, "", pOutReason)
                    If (aIsNothingOrEmpty(RetList, "") = True) Then
                        RetCnt = -1
                        Exit Try
                    End If

                    pOutRetObj = RetList(0)

                    If (AddEmployeeToAR(RetList(0), pOutReason:=pOutReason) = RetF) Then
                        Exit Try
                    End If

                    ' RetCnt here takes whatever value i3 kept from the last loop that ran.
                    RetCnt = i3
                    EmployeeNdx = i3 + 1
                End If
            End If

            ' Outputs come from the fresh service object when there is one, otherwise from the
            ' cached arrays at RetCnt.
            If (RetCnt > -1) Then
                If (pOutRetObj IsNot Nothing) Then
                    pOutId = pOutRetObj.Id
                    pOutSyncToken = pOutRetObj.SyncToken
                    pOutName = pOutRetObj.FullyQualifiedName
                Else
                    pOutId = EmployeeIDAR(RetCnt)
                    pOutSyncToken = EmployeeSyncTokenAR(RetCnt)
                    pOutName = EmployeeFNameAR(RetCnt)
                End If
            End If


        Catch ex As Exception
            ' The inner exception text is added to pOutReason, and RetCnt is returned as it stood
            ' when the error occurred.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Get Employee Ndx Err=" & Err.Number & " " & ex.Message
            If (ex.InnerException IsNot Nothing) Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            TstAccntNo = Right(ex.StackTrace, 10)

            If (MyTesting = True) Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try

        fnDebug("Get Employee Ndx exit " & RetCnt & " " & pOutReason, 5, False, True, True, False, False)

        Return RetCnt
    End Function

    ''' <summary>
    ''' Appends one employee to the cached arrays at EmployeeNdx and, if pAddToCol is set, to
    ''' EmployeeCollection keyed by name. It returns RetB on success; for a Nothing employee or an
    ''' error it keeps the default False. pConfirm is never read.
    ''' </summary>
    Public Shared Function AddEmployeeToAR(ByVal pEmployee As Employee,
                               Optional ByVal pConfirm As Boolean = True,
                               Optional ByVal pAddToCol As Boolean = True,
                               Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo L0

        If pEmployee Is Nothing Then
            pOutReason = "Employee object is nothing"
            GoTo ExitRoutine
        End If

        ' The default call grows the arrays by 20 once EmployeeNdx reaches the top bound, so the
        ' writes below have a slot.
        CheckEmployeeBounds()

        EmployeeNameAR(EmployeeNdx) = pEmployee.FullyQualifiedName

        ' BECAUSE QUERYING THE NAME USING A DISPLAY NAME INTERPRETS THE LEADING COLON AS A SEPARATOR
        ' FOR BUS UNIT FROM NAME THE QUERY WILL RETURN THE NAME TRUNCATED. SO WE ADD THE DISPLAY
        ' NAME ONLY IF THE FULLY QUALIFIED NAME DID NOT GET INTO THE ARRAY
        If (EmployeeNameAR(EmployeeNdx) = "") Then
            EmployeeNameAR(EmployeeNdx) = pEmployee.DisplayName
        End If
        ' The F name array gets the same text as the name array, and GetEmployeeNdx reads it back
        ' for pOutName and for id matches.
        EmployeeFNameAR(EmployeeNdx) = EmployeeNameAR(EmployeeNdx)

        EmployeeIDAR(EmployeeNdx) = pEmployee.Id
        EmployeeSyncTokenAR(EmployeeNdx) = pEmployee.SyncToken

        ' The account-number slot is passed ByRef to QBGetVal together with EmployeeNumber.
        QBGetVal(pEmployee.EmployeeNumber, EmployeeAccntNoAR(EmployeeNdx), False, False, False)
        If (pAddToCol = True) Then

            ' Collection keys are compared without regard to case. A duplicate name skips the
            ' collection and sets pOutReason, yet the arrays keep the new slot and the count still
            ' advances.
            If (EmployeeCollection.Contains(EmployeeNameAR(EmployeeNdx)) = False) Then
                EmployeeCollection.Add(pEmployee, EmployeeNameAR(EmployeeNdx))
            Else
                pOutReason = "Employee already in collection " & EmployeeNameAR(EmployeeNdx)
            End If
        End If

        ' The count moves only after every array holds the employee, so EmployeeNdx always names
        ' the next free slot.
        EmployeeNdx = EmployeeNdx + 1

        AddEmployeeToAR = RetB

ExitRoutine:
        ' Only failures and warnings are logged, to keep the debug output short.
        If (AddEmployeeToAR = RetF) Or (pOutReason <> "") Then
            fnDebug("Add Employee To AR exit " & AddEmployeeToAR & " " & pOutReason, 5, False, True, True, False, False)
        End If
        Exit Function

L0:
        ' After the report the function falls through to End Function, still holding its default
        ' False.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Employee To AR Err=" & Ern & " " & Erd
        If (MyTesting = True) Then
            L = 0
            Stop

            If (L = 0) Then
                Resume
            ElseIf (L = 1) Then
                Exit Function
            ElseIf (L = 2) Then
                Resume Next
            End If
        End If
        pOutReason = Msg
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

    End Function

    ''' <summary>
    ''' Same sizing scheme as CheckCompanyCurrencyBounds, for the employee arrays. Here growth
    ''' counts from i2 instead of from the cache count, and dropping the arrays also resets
    ''' EmployeeNdx to 0.
    ''' </summary>
    Public Shared Function CheckEmployeeBounds(Optional ByRef pNew As Boolean = False,
                                Optional ByRef pInitVal As Integer = 20,
                                Optional ByRef pIncrVal As Integer = 20,
                                Optional ByRef pVal As Integer = -33,
                                Optional ByRef pForceReDim As Boolean = False,
                                Optional ByVal pMakeNothing As Boolean = False) As Boolean
        Dim TestUB As Integer
        Dim i2 As Integer

        On Error GoTo L1

        ' i2 defaults to the current count; a positive pVal overrides it to ask for room up to
        ' that index.
        i2 = EmployeeNdx
        If (pVal > 0) Then
            i2 = pVal
        End If

        If (EmployeeCollection Is Nothing) Then
            EmployeeCollection = New Collection
        End If

        ' A fresh start leaves EmployeeCollection as it is, with the default pInitVal of 20 giving
        ' 21 slots.
        If (pNew = True) Or (EmployeeNameAR Is Nothing) Then
            EmployeeNdx = 0
            TestUB = pInitVal
            ReDim EmployeeNameAR(0 To TestUB)
            ReDim EmployeeFNameAR(0 To TestUB)
            ReDim EmployeeLNameAR(0 To TestUB)
            ReDim EmployeeMNameAR(0 To TestUB)
            ReDim EmployeeIDAR(0 To TestUB)
            ReDim EmployeeSyncTokenAR(0 To TestUB)
            ReDim EmployeeAccntNoAR(0 To TestUB)

        Else
            If (i2 >= UBound(EmployeeNameAR)) Or (pForceReDim = True) Then

                If (pForceReDim) Then
                    ' Forcing with a smaller pVal also lowers EmployeeNdx, but i2 was already
                    ' taken from pVal, so the arrays are cut to 0..pVal.
                    If (pVal > -1) AndAlso (pVal < EmployeeNdx) Then
                        EmployeeNdx = pVal
                    End If
                End If

                ' Example: EmployeeNdx 20 with UBound 20 and pIncrVal 20 gives TestUB 40, so 20
                ' more slots.
                TestUB = i2 + pIncrVal

                If (pForceReDim = True) Or (i2 > TestUB) Then
                    TestUB = i2
                End If

                ReDim Preserve EmployeeNameAR(0 To TestUB)
                ReDim Preserve EmployeeFNameAR(0 To TestUB)
                ReDim Preserve EmployeeLNameAR(0 To TestUB)
                ReDim Preserve EmployeeMNameAR(0 To TestUB)
                ReDim Preserve EmployeeIDAR(0 To TestUB)
                ReDim Preserve EmployeeSyncTokenAR(0 To TestUB)
                ReDim Preserve EmployeeAccntNoAR(0 To TestUB)


            End If
        End If

        ' With pMakeNothing and no resize, the arrays are dropped directly; ThisEmployeeNdx -999
        ' clears the current selection.
        If (pMakeNothing = True) Then
            EmployeeNameAR = Nothing
            EmployeeFNameAR = Nothing
            EmployeeLNameAR = Nothing
            EmployeeMNameAR = Nothing
            EmployeeIDAR = Nothing
            EmployeeSyncTokenAR = Nothing
            EmployeeAccntNoAR = Nothing

            EmployeeNdx = 0
            ThisEmployeeNdx = -999
        End If

ExitRoutine:

        CheckEmployeeBounds = RetB

        Exit Function
L1:
        ' No Resume follows the report, so the function ends with its default False.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Employee Bounds Err=" & Ern & " " & Erd

        If (MyTesting = True) Then
            L = 0
            Stop

            If (L = 0) Then
                Resume
            ElseIf (L = 1) Then
                Resume Next
            ElseIf (L = 2) Then
                Exit Function
            End If
        End If

        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
    End Function

    ''' <summary>
    ''' Rebuilds the employee cache from a full list. It returns True unless an add fails, and then
    ''' RetF with the reason.
    ''' </summary>
    Public Shared Function EmployeesCopyAllToARfromList(ByVal pEmpList As List(Of Employee),
                                    Optional ByRef pOutReason As String = "") As Boolean
        Dim TmpEmployee As Employee
        pOutReason = ""
        fnDebug("Employees Copy All to AR from List Entry ", 5, False, True, True, False, False)
        ' Passing the list count as the upper bound gives Count+1 slots, so the first bounds check
        ' inside the adds finds room.
        CheckEmployeeBounds(True, pEmpList.Count)
        EmployeesCopyAllToARfromList = True

        For Each TmpEmployee In pEmpList
            ' The first failed add stops the copy. The slots filled before it stay in the cache.
            If (EmployeeAdd2ArrayFromObj(TmpEmployee, pOutReason) = RetF) Then
                EmployeesCopyAllToARfromList = RetF
                Exit For
            End If
        Next

        fnDebug("Employees Copy All to AR from List Exit " & EmployeesCopyAllToARfromList & " " & pOutReason, 5, False, True, True, False, False)

    End Function

End Class
