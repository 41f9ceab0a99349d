Option Compare Text
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.DataService
Imports System.Web

Imports OAuth = DevDefined.OAuth
Imports Microsoft.VisualBasic.Logging

Imports Intuit.Ipp.GlobalTaxService

Partial Public Class QBAPIV3Cl

    ' Return the index of the account name or ID sent in
    ' This will query for it if not found and add it to the account array
    ' 4/5/19 This no longer sees if it can find the account name if a simple number is put in
    ' Anybody calling this that needs that behavior should check for it before calling this
    ''' <summary>
    ''' QB checks Number first then name
    ''' </summary>
    ''' <param name="pName"></param>
    ''' <param name="pDoQueryAlways">Should we always query for this, update the data and change the index and retiurn the index</param>
    ''' <param name="pId"></param>
    ''' <param name="pDoQueryIfNotInNdx"></param>
    ''' <param name="pAccntNum"></param>
    ''' <param name="pType"></param>
    ''' <param name="pAddIfNot"></param>
    ''' <param name="pTypeAdd"></param>
    ''' <param name="pSubNameLookup">If just have "x" try to find a higher level "y:x"</param>
    ''' <param name="pOutId"></param>
    ''' <param name="pOutSyncToken"></param>
    ''' <param name="pOutAccount"></param>
    ''' <param name="pActiveStr"></param>
    ''' <param name="pUseFirstNumericWordIfNotFound"></param>
    ''' <param name="pUseFirstWordIfNotFound"></param>
    ''' <returns></returns>
    Public Shared Function GetAccountNdx(
                 ByVal pName As String,
                 Optional ByVal pDoQueryAlways As Boolean = False,
                 Optional ByVal pId As String = "",
                 Optional ByVal pDoQueryIfNotInNdx As Boolean = True,
                 Optional pAccntNum As String = "",
                 Optional pType As AccountTypeEnum = -3,
                 Optional ByVal pAddIfNot As Boolean = False,
                 Optional ByVal pTypeAdd As AccountTypeEnum = 0,
                 Optional pSubNameLookup As Boolean = True,
                 Optional ByRef pOutId As String = "",
                 Optional ByRef pOutSyncToken As String = "",
                 Optional ByRef pOutAccount As Account = Nothing,
                 Optional pActiveStr As String = "true",
                 Optional ByVal pUseFirstNumericWordIfNotFound As Boolean = False,
                 Optional ByVal pUseFirstWordIfNotFound As Boolean = False,
                   Optional ByRef pOutFoundInNumBol As Boolean = False,
                  Optional ByRef pOutFoundInNameBol As Boolean = False,
                 Optional ByRef pOutFoundInArrayBol As Boolean = False,
     Optional ByRef pOutReason As String = "") As Integer
        ' This Static counter is shared by every call, nested ones included, because the function
        ' is Shared. It allows only one level of first-word retry: it goes up before the recursive
        ' call and down after it.
        Static sCtr As Integer = 0
        Dim tCtr As Integer
        Dim tErr1 As Boolean

        Dim i As Integer
        Dim tMsg As String = ""
        Dim tBreakTheSeparator As Integer
        Dim tID As Integer
        Dim tNameID As Integer
        Dim tNumID As Integer
        Dim tAccountsList As List(Of Account) = Nothing
        Dim tNAR() As String = Nothing
        Dim tNumAR() As String = Nothing
        Dim tFN As String = ""
        Dim tFoundNum As Integer = -4
        Dim tFoundName As Integer = -4
        Dim tUCaseName As String

        ' Try to find the account ndx in the AR
        On Error GoTo lErrorHandler
        pOutFoundInNumBol = False
        pOutFoundInNameBol = False
        pOutFoundInArrayBol = False
        pName = Trim(pName)
        ' This is taken before the colon spaces are collapsed and is used only by the last number
        ' comparison.
        tUCaseName = UCase(pName)
        ' This is the return value when no lookup runs. Other results are -500 when the service
        ' finds nothing and -99 or L from the testing handler; otherwise it is the cache position.
        tID = -20
        ' Clear return reason
        pOutReason = ""
        pOutId = ""
        pOutSyncToken = ""
        pOutAccount = Nothing
        fnDebug("Get Account Ndx " & pName & " " & pDoQueryAlways & " " & pDoQueryIfNotInNdx, 5, False, True, True, False, False)
        If pName = "" And pAccntNum = "" And pId = "" Then     ' want to see if these are empty
            pOutReason = "Blank Name, ID and number "
            GoTo Exitlbl
        End If

        ' "Expenses : Rent" becomes "Expenses:Rent" so it matches the stored full names.
        pName = Replace(Replace(pName, " :", ":"), ": ", ":") ' make the full name data convenient
        Dim MyArray() As String
        ' With nothing cached and no query allowed, the function returns -20 with an empty reason.
        If AccountFNAR Is Nothing _
            And pDoQueryAlways = False _
            And pDoQueryIfNotInNdx = False Then
            fnDebug("Get Account Ndx ARs are nothing ", 5, False, True, True, False, False)
            GoTo Exitlbl
        End If
        If pId <> "" Then ' find by ID
            ' A lookup by ID is exact and never queries the service.
            tID = Array.IndexOf(AccountIDAR, pId)
            If tID > -1 Then
                GoTo Exitlbl
            End If
            pOutReason = "Id not found " & pId
        Else
            Dim XName As String = pName
            Dim NumName As String = pName
            Dim OrigAccntNum As String = Trim(pAccntNum)
            Dim OrigGotName As String = ""
            Dim OrigGotNum As String = ""
            If pName <> "" Then
                If pName.EndsWith(":") Then
                    pName = Left(pName, pName.Length - 1)
                    If pName = "" Then
                        GoTo Jump2
                    End If
                End If

                ' and account may be a:b and then the account number is in there
                tNAR = pName.Split("·"c)
                ' With exactly one middle dot, the first part is searched as a name and the second
                ' as a number.
                If tNAR.Length = 2 Then
                    XName = tNAR(0)
                    NumName = tNAR(1)
                ElseIf tNAR.Length > 1 Then
                    fnDebug("Get Account Ndx more than 1 Account Sep Chr in name " & pName, 5, False, True, True, False, False)
                End If

                OrigGotName = FindAccountByName(XName, tFoundName, tNameID, pOutReason)
                If OrigGotName <> "" Then
                    pOutFoundInNameBol = True
                End If
                OrigGotNum = FindAccountByNum(NumName, tFoundNum, tNumID, pOutReason)
                If OrigGotNum <> "" Then
                    pOutFoundInNumBol = True
                End If
                pOutFoundInArrayBol = ((OrigGotName <> "") OrElse (OrigGotNum <> ""))

                ' A mismatch is only logged. The number result is still used below.
                If tFoundName <> tFoundNum _
            AndAlso tFoundNum > -1 _
            AndAlso tFoundName > -1 Then
                    ' Found both but different indexes !?!?!?!?!
                    fnDebug("Name and number found but with different indexes " & tFoundName & "<>" & tFoundNum, 5, False, True, True, False, False)
                End If
                ' A number hit wins over a name hit. A name hit only sets its flag.
                If pOutFoundInNumBol Then
                    tID = tFoundNum
                    pOutId = tNumID
                    GoTo Exitlbl ' found it return it
                End If
            End If
Jump2:
            If pName <> "" _
            AndAlso pName.Contains("·") = True Then
                MyArray = Split(pName, ":")
                tNumAR = Split(MyArray(MyArray.Length - 1), "·")
                ' CInt rounds halves to even. Two parts give (2-1)/2 = 0.5, which rounds to 0, so
                ' the number is part 0 and the name is part 1. Three parts give 1, so the number
                ' is part 1 and the name is part 2.
                tBreakTheSeparator = CInt((tNumAR.Length - 1) / 2)
                OrigAccntNum = tNumAR(tBreakTheSeparator).Trim
                pName = tNumAR(tBreakTheSeparator + 1).Trim
            End If
            If MyArray IsNot Nothing AndAlso MyArray.Length > 0 Then
                If MyArray(MyArray.Length - 1).Contains("·") Then
                    tNumAR = Split(MyArray(MyArray.Length - 1), "·")
                    OrigAccntNum = Trim(tNumAR(0))
                End If
            End If
            If OrigAccntNum <> "" Then
                ' A number search needs at least one filled slot; otherwise it falls through to
                ' the leaf-name search.
                If AccountNumAR IsNot Nothing _
                        AndAlso AccountNdx > 0 Then
                    tID = Array.IndexOf(AccountNumAR, OrigAccntNum)
                    If tID > -1 Then
                        tNumID = AccountIDAR(tID)
                        GoTo Exitlbl
                    End If
                    tMsg = OrigAccntNum
                    For tCtr = 0 To AccountNdx - 1
                        If tMsg = UCase(AccountNumAR(tCtr)) Then ' found it
                            tID = tCtr
                            tNumID = AccountIDAR(tID)
                            GoTo Jump1
                        End If
                    Next tCtr
                    pOutReason = "Account Number not found " & OrigAccntNum
                    ' When a number was given and the cache exists, a miss returns here. This
                    ' skips the service query even when pDoQueryAlways is set.
                    GoTo Exitlbl   ' We know what it is don't look any further
                Else
                    ' Without a cache, the full-name search is skipped.
                    GoTo Jump3
                End If
            End If
            ' check by account name / full name
            If AccountFNAR Is Nothing Then
                pOutReason = "Account FN AR is nothing "
                CheckAccountBounds(True, 50, 20, -33, False, False, "")
                If pDoQueryAlways = True _
                            OrElse pDoQueryIfNotInNdx = True Then
                    GoTo Jump1
                End If
                GoTo Exitlbl
            End If
            ' Array.IndexOf compares with String.Equals, which is case-sensitive. The loops that
            ' follow use "=", which ignores case under Option Compare Text.
            tID = Array.IndexOf(AccountFNAR, pName)
            If tID < 0 Then
                pName = UCase(pName)
                For tCtr = 0 To AccountNdx - 1
                    If pName = UCase(AccountFNAR(tCtr)) Then
                        tID = tCtr
                        tNameID = AccountIDAR(tID)
                        pOutFoundInNameBol = True
                        pOutFoundInArrayBol = True
                        GoTo Jump1
                    End If
                Next tCtr
                tCtr = -122
            Else
                tNumID = AccountIDAR(tID)
                pOutFoundInNameBol = True
                pOutFoundInArrayBol = True
            End If
Jump3:
            ' Only names without a colon are matched against leaf names. When several parents
            ' share a leaf, such as "Office:Rent" and "Shop:Rent", the lowest position wins.
            If pSubNameLookup = True _
                AndAlso pName.Contains(":") = False Then
                ' check only the last name part
                If tID < 0 Then
                    tID = Array.IndexOf(AccountNameAR, pName)
                End If
                If tID < 0 Then
                    For tCtr = 0 To AccountNdx - 1  ' what if name had uppercase chrs
                        If pName = UCase(AccountNameAR(tCtr)) Then
                            tID = tCtr
                            tNameID = AccountIDAR(tID)
                            pOutFoundInNameBol = True
                            GoTo Jump1
                        End If
                    Next tCtr
                    tCtr = -123
                Else
                    pOutFoundInNameBol = True
                    pOutFoundInArrayBol = True
                End If
            End If
            If tID < 0 Then
                ' try full name
                tBreakTheSeparator = 0
                ' The counter starts at 0 while the Collection starts at 1. This holds only while
                ' AccountCollection keeps the same order as AccountIDAR.
                For Each currAccount As Account In AccountCollection
                    If UCase(pName) = currAccount.FullyQualifiedName.ToUpper Then
                        tID = tBreakTheSeparator
                        tNameID = AccountIDAR(tID)
                        GoTo Jump1
                    End If
                    tBreakTheSeparator += 1
                Next
            End If
            If tID < 0 Then

                ' As a last resort, the name itself is tried as an account number.
                tID = Array.IndexOf(AccountNumAR, pName)
                If tID < 0 Then
                    For tCtr = 0 To AccountNdx - 1
                        If tUCaseName = AccountNumAR(tCtr) Then ' found it
                            tID = tCtr
                            tNumID = AccountIDAR(tID)
                            Exit For
                        End If
                    Next tCtr
                Else
                    pOutFoundInNumBol = True
                    pOutFoundInArrayBol = True
                End If
            End If
Jump1:
            If tID >= 0 Then
                tNumID = AccountIDAR(tID)

            End If
            ' Couldnt find the account, call QB and see what the account is (may be new or an Id)
            If pDoQueryAlways = True OrElse
                (pDoQueryIfNotInNdx = True _
                    AndAlso tID < 0) Then
                ' Note IF the index is <0  but it was added to the array by a previous call, 
                '   then it won't do the following lookup, just find the first on it comes to (X in A:B:C)
                tAccountsList = QBAPIAccountQuerySub("", pName, Nothing, Nothing, Nothing, Nothing, Nothing, "", "", False, True, Nothing, pActiveStr, pOutReason)
                If aIsNothingOrEmpty(tAccountsList, "") Then
                    tID = -500
                    If pUseFirstNumericWordIfNotFound = True OrElse pUseFirstWordIfNotFound Then
                        ' do it the other way on the next if

                    Else
                        GoTo Exitlbl
                    End If
                ElseIf tID > -1 Then
                    ' should it be the first one onle? This will take it to the top item in the array
                    ' that matches chr by chr, 
                    AccountRetAR(tID) = tAccountsList(0)
                    AccountSyncTokenAR(tID) = tAccountsList(0).SyncToken
                    AccountIDAR(tID) = tAccountsList(0).Id
                    AccountsListOf(tID) = tAccountsList(0)

                    'set local object as well                   
                    For i = 1 To AccountCollection.Count
                        If AccountIDAR(tID) = AccountCollection(i).id Then
                            AccountCollection.Remove(i)
                            ' The item goes back before the one that took its place, or at the
                            ' end when it was the last one.
                            If i <= AccountCollection.Count Then
                                AccountCollection.Add(tAccountsList(0), tAccountsList(0).FullyQualifiedName, i)
                            Else
                                AccountCollection.Add(tAccountsList(0), tAccountsList(0).FullyQualifiedName)
                            End If
                            Exit For
                        End If
                    Next i
                    pOutFoundInNameBol = True
                    pOutFoundInNumBol = True

                ElseIf AddToAccountArrayFromObj(tAccountsList(0), True, True, pOutReason) = False Then ' want to query if there, cause sometimes have matching acct numbers so must compare the name
                Else
                    ' A successful add is taken to land in the last filled slot.
                    tID = AccountNdx - 1
                    tNumID = AccountIDAR(tID)
                    tNameID = AccountIDAR(tID)
                End If
            End If
            If tID < 0 Then
                If pUseFirstNumericWordIfNotFound = True OrElse pUseFirstWordIfNotFound Then
                    ' first word of name
                    If pName <> "" AndAlso pAccntNum = "" Then
                        ' Retry only applies to a name with no separate number, and only outside a
                        ' nested retry.
                        If sCtr < 1 Then
                            tBreakTheSeparator = pName.IndexOf(" ")
                            If tBreakTheSeparator > 0 Then
                                sCtr += 1
                                ' Left takes the space too, and Trim then drops it. For "4000
                                ' Sales" the space is at index 4, so Left gives "4000 " and tMsg
                                ' becomes "4000".
                                tMsg = Trim(Left(pName, tBreakTheSeparator + 1))
                                If tMsg <> "" _
                               AndAlso (IsNumeric(tMsg) OrElse pUseFirstWordIfNotFound) Then
                                    ' All three found flags of the inner call write into tErr1, so
                                    ' the inner lookup cannot reset this call's flags. The flags
                                    ' are set only when the inner call returns an index.
                                    tID = GetAccountNdx(tMsg, pDoQueryAlways:=pDoQueryAlways, pId:=pId, pDoQueryIfNotInNdx:=pDoQueryIfNotInNdx, pAccntNum:=pAccntNum, pType:=pType, pAddIfNot:=False, pSubNameLookup:=pSubNameLookup, pOutId:=pOutId, pOutSyncToken:=pOutSyncToken, pOutAccount:=pOutAccount, pActiveStr:=pActiveStr, pUseFirstNumericWordIfNotFound:=False, pOutFoundInNumBol:=tErr1, pOutFoundInNameBol:=tErr1, pOutFoundInArrayBol:=tErr1, pOutReason:=pOutReason)
                                    If tID > -1 Then
                                        pOutFoundInNameBol = True
                                        pOutFoundInNumBol = True
                                    End If
                                End If
                                sCtr -= 1
                            End If
                        End If
                    End If
                End If
            End If
        End If
Exitlbl:
        ' pOutAccount is filled only when this call queried the service. Cached hits leave it
        ' Nothing.
        If tID > -1 Then
            pOutId = AccountIDAR(tID)
            pOutSyncToken = AccountSyncTokenAR(tID)
            If Not aIsNothingOrEmpty(tAccountsList, "") Then
                pOutAccount = tAccountsList(0)
            End If
        End If

        ' Both IDs start at 0, so nothing is logged when neither lookup found anything.
        If (tNameID <> tNumID) Then
            fnDebug("Found Accnt No. ID=" & tNumID & "<> found name id=" & tNameID & " name=" & pName & " Number=" & pAccntNum, 5, False, True, True, False, False)
        End If

        tFN = " FNAR=None"
        If AccountFNAR IsNot Nothing Then
            tFN = " FNAR cnt=" & AccountFNAR.Length
        End If
        fnDebug("Get Account Ndx exit " & tID & " " & pOutReason & " ndx=" & AccountNdx & tFN, 5, False, True, True, False, False)
        Return tID

lErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Account Ndx Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0
            Stop
            ' L is set to 0 just before Stop. Changing it in the debugger picks Resume (0) or
            ' Resume Next (1) instead.
            If L = 0 Then Resume
            If L = 1 Then Resume Next
            If L = 0 Then Return -99
            Return L
        End If
        pOutReason = Msg
        pOutReason = Msg
        ' Outside testing, the error is reported and the current tID is returned, which may
        ' already be a valid position.
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate",
                        vbYesNo, 7, False, False, True, 1, True, Nothing)
        Return tID
    End Function
    ''' <summary>
    ''' return the first account num found that belongs to the account name sent in
    ''' If passed an index or an ID return that account?
    ''' </summary>
    ''' <param name="pName"></param>
    ''' <param name="pOutFndNdx"></param>
    ''' <param name="pOutFndId"></param>
    ''' <param name="pOutReason"></param>
    ''' <returns></returns>
    Private Shared Function FindAccountByName(ByVal pName As String _
    , Optional ByRef pOutFndNdx As Integer = -4 _
    , Optional ByRef pOutFndId As Integer = -4 _
     , Optional ByRef pOutReason As String = "") As String
        ' This returns the full name at the first matching position, even when the match was on
        ' the leaf name. It returns an empty string when nothing matches. Full names are searched
        ' before leaf names, and an exact match before a case-insensitive one.
        Dim i As Integer
        Dim tFoundLocal As String = ""
        ' Try to find the account number in the AR
        On Error GoTo lErrorHandler
        pOutReason = ""
        ' -9 stays in place when the name is blank or nothing is cached.
        pOutFndNdx = -9
        pName = Trim(pName)
        If pName = "" Then
            pOutReason = "No name"
        ElseIf AccountFNAR Is Nothing OrElse AccountNdx < 1 Then
            pOutReason = "No accounts "
        Else
            Dim NameAllUC As String = pName.ToUpper
            'Try the exact match first
            pOutFndNdx = Array.IndexOf(AccountFNAR, pName)
            If pOutFndNdx > -1 Then
                GoTo Exitlbl
            End If
            If pOutFndNdx < 0 Then
                'Try ALL UCASE
                i = Array.IndexOf(AccountFNAR, NameAllUC)
            End If
            If pOutFndNdx > -1 Then
                GoTo Exitlbl
            End If

            For i = 0 To AccountFNAR.Length - 1
                If AccountFNAR(i) <> "" AndAlso AccountFNAR(i).ToUpper = NameAllUC Then
                    pOutFndNdx = i
                    Exit For
                End If
            Next
            If pOutFndNdx > -1 Then
                GoTo Exitlbl
            End If
            For i = 0 To AccountFNAR.Length - 1
                If AccountFNAR(i) <> "" AndAlso AccountFNAR(i).ToUpper = NameAllUC Then
                    pOutFndNdx = i
                    Exit For
                End If
            Next
            If pOutFndNdx > -1 Then
                GoTo Exitlbl
            End If
            pOutFndNdx = Array.IndexOf(AccountNameAR, pName)
            If pOutFndNdx > -1 Then
                GoTo Exitlbl
            End If
            If pOutFndNdx < 0 Then
                'Try ALL UCASE
                i = Array.IndexOf(AccountNameAR, NameAllUC)
            End If
            If pOutFndNdx > -1 Then
                GoTo Exitlbl
            End If

            For i = 0 To AccountNameAR.Length - 1
                If AccountNameAR(i) <> "" AndAlso AccountNameAR(i).ToUpper = NameAllUC Then
                    pOutFndNdx = i
                    Exit For
                End If
            Next
            If pOutFndNdx > -1 Then
                GoTo Exitlbl
            End If
            For i = 0 To AccountNameAR.Length - 1
                If AccountNameAR(i) <> "" AndAlso AccountNameAR(i).ToUpper = NameAllUC Then
                    pOutFndNdx = i
                    Exit For
                End If
            Next
            If pOutFndNdx > -1 Then
                GoTo Exitlbl
            End If
            GoTo Jump1
Exitlbl:
            If pOutFndNdx > -1 Then
                ' pOutFndId is set only on a match, so the caller's value is kept otherwise.
                tFoundLocal = AccountFNAR(pOutFndNdx)
                pOutFndId = AccountIDAR(pOutFndNdx)
            Else
                pOutReason = pOutReason & " Fnd ndx < 0 "
            End If
        End If
Jump1:
        fnDebug("Find Account By Name exit " & tFoundLocal & " reason=" & pOutReason & " fnd ndx=" & pOutFndNdx, 5, False, True, True, False, False)
        Return tFoundLocal
lErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Find Account By Name Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Resume Next
            If L = 0 Then Return -99
            Return L
        End If
        pOutReason = Msg
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo,
                        7, False, False, True, 1, True, Nothing)
        Return tFoundLocal
    End Function
End Class
