' Wraps Intuit IPP data-service calls for employees and accounts: one call reads employees, one
' creates an account and any missing parent accounts, and one changes an account's active flag.
' The employee lookup builds a query string from a name, id or employee number, runs it through a
' QueryService on the shared theContext, and returns the matches. The account add and modify calls
' send requests through the shared TheDataService, then write the server's reply into the cached
' account arrays held elsewhere in the class. Every call reports problems as text in the ByRef
' pOutReason parameter instead of throwing, and under Option Compare Text string equality tests
' ignore case.
Option Compare Text

Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Xml.Serialization
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Diagnostics
Imports Intuit.Ipp.LinqExtender
Imports Intuit.Ipp.Exception
Imports System.ComponentModel
Imports System.Web
Imports Intuit.Ipp.Utility

Partial Public Class QBAPIV3Cl

    '***** main QBO API objects

    Public Shared Function QBAPIEmployeeQuerySub(ByVal pName As String, Optional ByVal pId As String = "", Optional ByVal pAccntNo As String = "", Optional ByRef pOutRetObj As Employee = Nothing, Optional ByRef pOutName As String = "", Optional ByRef pOutReason As String = "") As List(Of Employee)

        Dim Querystr As String = Nothing
        Dim retObjAR As New List(Of Employee)
        Dim retObj As Employee
        pOutReason = ""
        pOutName = ""
        pOutRetObj = Nothing
        ' The query service is bound to the shared context, so the context must be set up before
        ' any call to this function.
        Dim QueryService = New QueryService(Of Employee)(theContext)
        Dim ent As Object = Nothing
        Try
            ' No name, id or employee number lists all employees. Otherwise id wins, then employee
            ' number, then a name with a colon is matched against FullyQualifiedName, else against
            ' DisplayName.
            If (pName = "" AndAlso pId = "" AndAlso pAccntNo = "") Then
                Querystr = "SELECT * FROM employee "
            ElseIf pId <> "" Then
                ' Each filter value passes through EscapeQBOFld before it is placed inside quotes
                ' in the query text.
                Querystr = "SELECT * FROM employee WHERE Id = '" & EscapeQBOFld(pId) & "' MaxResults 1"
            ElseIf pAccntNo <> "" Then
                Querystr = "SELECT * FROM employee WHERE EmployeeIDNumber = '" & EscapeQBOFld(pAccntNo) & "' MaxResults 1"
            ElseIf pName.Contains(":") Then
                Querystr = "SELECT * FROM employee WHERE FullyQualifiedName = '" & EscapeQBOFld(pName) & "' MaxResults 1"
            Else
                Querystr = "SELECT * FROM employee WHERE DisplayName = '" & EscapeQBOFld(pName) & "' MaxResults 1"
            End If
        Catch excpt As Exception
            ' Only a failure while building the query string returns Nothing; a failure while
            ' running the query still returns the list, which may be empty.
            pOutReason = "abapi Employee query failed " & excpt.Message
            Return Nothing
        End Try

        Try
            ' The branch tests only pName, so a call with an empty name but a pId or pAccntNo
            ' takes the loop path; MaxResults 1 still limits that result to one record.
            If pName = "" Then
                ent = QueryService.ExecuteIdsQuery(Querystr)
                For Each item As Object In ent
                    retObjAR.Add(DirectCast(item, Employee))
                Next
            Else
                ' FirstOrDefault yields Nothing when no record matches, which leaves the list
                ' empty.
                retObj = QueryService.ExecuteIdsQuery(Querystr).FirstOrDefault()
                If retObj IsNot Nothing Then
                    retObjAR.Add(retObj)
                End If
            End If

            ' pOutRetObj is filled only when exactly one record came back, so listing all
            ' employees also sets it when the company has a single employee.
            If Not (retObjAR Is Nothing) AndAlso retObjAR.Count = 1 Then
                pOutRetObj = retObjAR.Item(0)
            End If
        Catch excpt As Exception
            ' The query text is appended to the reason so the failing request can be seen in the
            ' log.
            pOutReason = "abapi employee query failed " & excpt.Message & " SQL=" & Querystr
        End Try

        Return retObjAR

    End Function

    Public Shared Function QBAPIAccountAddSub(ByVal pName As String, ByVal pAccountType As Intuit.Ipp.Data.AccountTypeEnum, Optional ByVal pAccountSubType As String = "", Optional ByVal pAccntNum As String = "", Optional ByVal pBankNum As String = "", Optional ByVal pDesc As String = "", Optional ByVal pParent As String = "", Optional ByVal pOpenBalAmtStr As String = "", Optional ByVal pOpenBalDate As String = "", Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutRetObj As Account = Nothing, Optional ByVal pAddParents As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        ' Static and shared by every call of this Shared method, this counter tracks recursion
        ' depth through the parent-adding calls and appears in the exit log as Level.
        Static QBAPIL As Integer
        Dim IsOK As Boolean
        Dim sMsg As String
        Dim st As String = Nothing
        Dim SaveParentsForFailure As String
        Dim subName As String = Nothing
        Dim pOutTmpId12 As String
        Dim pOutTmpSyncToken12 As String
        Dim arNdx As Integer
        Dim retSubNameAR As List(Of Intuit.Ipp.Data.Account)
        Dim x2 As Account
        Dim newObj As New Account

        pOutReason = ""
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        ' Trims one space on each side of a colon, so "Assets : Bank" becomes "Assets: Bank" after
        ' the first Replace and "Assets:Bank" after the second.
        pName = Replace(Replace(pName, " :", ":", , , CompareMethod.Text), ": ", ":", , , CompareMethod.Text)
        SaveParentsForFailure = pParent
        ' The counter rises before the first early exit, and every path out decrements it again,
        ' either at xit or in the Catch block.
        QBAPIL += 1
        subName = Trim(pName)
        If pName = "" Then
            pOutReason = "Account Name Missing "
            GoTo xit
        End If
        If pAccountType < 0 Then
            pOutReason = "Account Type (" & CInt(pAccountType) & ") Invalid Name=" & pName
            GoTo xit
        End If
        pOutTmpId12 = ""
        pOutTmpSyncToken12 = ""
        If pName.Contains(":") Then

            pName = Replace(Replace(pName, " :", ":", , , CompareMethod.Text), ": ", ":", , , CompareMethod.Text)
            ' For "Assets:Bank:Checking", subName becomes "Checking" and the ReDim keeps the first
            ' two parts, so pParent becomes "Assets:Bank" and replaces any pParent the caller
            ' passed.
            sAR = Split(pName, ":")
            subName = sAR.Last
            ReDim Preserve sAR(sAR.Length - 2)
            pParent = Join(sAR, ":")

            ' The parent path is looked up through QBAPIAccountQuerySub, and any failure text it
            ' produces is written into pOutReason.
            retSubNameAR = QBAPIAccountQuerySub("", pParent, Nothing, Nothing, Nothing, pAccountType, Nothing, "", "", False, True,, "true", pOutReason)
            If aIsNothingOrEmpty(retSubNameAR, "") = True Then

                If pAddParents = True Then
                    ' The recursive call gets the parent path and may split it again. For "A:B:C"
                    ' when neither "A" nor "A:B" exists, adding "A:B" first adds "A". The new
                    ' parent's Id comes back in pOutTmpId12 for the ParentRef below.
                    If QBAPIAccountAddSub(pParent, pAccountType, pAccountSubType,,,,,,, pOutTmpId12, pOutTmpSyncToken12, x2,, pOutReason) = False Then
                        ' The counter is forced to -93 here, so after the decrement at xit the
                        ' exit log shows Level=-94 for a failed parent add.
                        QBAPIL = -93
                        pOutReason = "Failed to add Account Parent Query failed Name=" & pName & "Parent=" & pParent & " " & pOutReason
                        GoTo xit
                    End If
                Else
                    pOutReason = "Parent not found and set not to add parents " & pParent
                    GoTo xit
                End If
            Else
                ' When the parent already exists, its account type replaces pAccountType. When the
                ' parent was just added, the caller's type is kept.
                If retSubNameAR(0).AccountTypeSpecified Then pAccountType = retSubNameAR(0).AccountType

                pOutTmpId12 = retSubNameAR(0).Id
                pOutTmpSyncToken12 = retSubNameAR(0).SyncToken
                pParent = pParent
            End If
        End If
        ' A middle dot divides number from name, so "1000 · Checking" gives AcctNum "1000" and
        ' Name "Checking"; the part before the dot always becomes the account number, replacing
        ' any pAccntNum passed in.
        If subName.Contains("·") Then
            sAR3 = Split(subName, "·")
            If sAR3.Length > 2 Then : arNdx = arNdx : End If
            If pAccntNum = "" Then
                pAccntNum = sAR3(0).Trim
            End If
            subName = sAR3(1).Trim
            pAccntNum = sAR3(0).Trim

        End If

        ' If the Add call below throws, the caller receives this blank Account rather than
        ' Nothing.
        pOutRetObj = New Account

        newObj.AccountType = pAccountType
        newObj.AccountTypeSpecified = True
        If pAccountSubType <> "" Then newObj.AccountSubType = pAccountSubType
        newObj.Name = subName
        QBSetVal(newObj.AcctNum, pAccntNum, False, False, False, True, False, -4, "")
        QBSetVal(newObj.Description, pDesc, False, False, False, True, False, QBOFldMaxLen.AccountDesc, "")
        QBSetVal(newObj.BankNum, pBankNum, False, False, False, True, False, -4, "")
        ' ParentRef carries both the parent's name and its Id. When pParent is passed directly and
        ' pName has no colon, no lookup runs, and the Id stays empty.
        If pParent <> "" Then
            newObj.ParentRef = New ReferenceType()
            QBSetVal(newObj.ParentRef.name, pParent, False, False, False, True, False, -4, "")
            newObj.ParentRef.Value = pOutTmpId12
        End If

        ' A date that IsDate rejects is dropped without any message, and the account is still
        ' added without an opening balance date.
        If IsDate(pOpenBalDate) = True Then
            newObj.OpeningBalanceDate = CDate(pOpenBalDate)
            newObj.OpeningBalanceDateSpecified = True
        End If

        ' A non-numeric balance only adds text to pOutReason; the add still goes ahead, so the
        ' function can return True with a reason set.
        If pOpenBalAmtStr <> "" Then
            If Decimal.TryParse(pOpenBalAmtStr, newObj.OpeningBalance) = True Then
                newObj.OpeningBalanceSpecified = True
            Else
                pOutReason &= " Account Open Balance is not numeric Account=" & pName
            End If
        End If
        Try
            ' The server's reply supplies the new Id and SyncToken, and later updates must use
            ' that SyncToken.
            pOutRetObj = TheDataService.Add(newObj)
            IsOK = pOutRetObj IsNot Nothing
            If IsOK = True Then
                pOutID = pOutRetObj.Id
                pOutSyncToken = pOutRetObj.SyncToken

                ' The new account is pushed into the local account cache; a cache failure leaves
                ' IsOK unchanged.
                If AddToAccountArrayFromObj(pOutRetObj, True, True, pOutReason) = False Then
                    L = L
                End If
            End If
        Catch excpt As Exception
            pOutReason = "AB API Account Add Sub Err=" & excpt.Message & " name=" & pName

            If Not MyTesting = True Then
            Else
                L = 0
            End If

            ' When the inner exception is an IdsException with inner errors, its message is added
            ' to the reason.
            Dim x As IdsException = TryCast(excpt.InnerException, IdsException)

            If Not x Is Nothing Then
                If Not x.InnerExceptions Is Nothing Then
                    If x.InnerExceptions.Count > 0 Then
                        pOutReason &= vbNewLine & x.Message
                    End If
                End If
            End If
            If Not newObj Is Nothing Then
                ' The request is serialized to XML and logged at debug level 5 so the rejected
                ' payload can be inspected.
                st = XmlSerializeObj2String(newObj, "", "")
                sMsg = "Account Request=" & vbNewLine & st
                fnDebug(sMsg, 5, False, True, True, False, False)
            End If
            If Not MyTesting = True Then
            Else
                L = 0
                ' Stop breaks into the debugger, and only when MyTesting is set.
                Stop
            End If

            ' The Catch path decrements the counter and returns directly, so the exit log at xit
            ' is not written for exceptions.
            QBAPIL -= 1
            Return IsOK
        End Try
xit:
        QBAPIL -= 1

        sMsg = "AB API Account Add Sub Exit " & IsOK & " " & pOutReason & " Level=" & QBAPIL
        fnDebug(sMsg, 5, False, True, True, False, False)

        Return IsOK
    End Function

    '************************************************************************************************
    ' purpose:   Update account
    ' input:     new object
    ' returns:   true (yes)/ false (No/failure)
    '************************************************************************************************
    Public Shared Function QBAPIAccountModSub(Optional ByVal pName As String = "", Optional ByVal pAccountType As Intuit.Ipp.Data.AccountTypeEnum = -1, Optional ByRef pAccount As Account = Nothing, Optional ByVal pID As String = "", Optional ByVal pOutInNdx As Integer = -3, Optional ByVal pAccntNum As String = "", Optional ByVal pBankNum As String = "", Optional ByVal pDesc As String = "", Optional ByVal pOpenBalAmtStr As String = "", Optional ByVal pOpenBalDate As String = "", Optional ByRef pOutID As String = "", Optional ByRef pOutInSyncToken As String = "", Optional ByRef pOutAccount As Account = Nothing, Optional ByVal pSubType As String = "", Optional ByVal pActiveStr As String = "", Optional ByVal pSyncToken As String = "", Optional ByRef pOutReason As String = "") As Boolean

        Dim IsOK As Boolean
        Dim sMsg As String
        Dim st As String
        Dim pOutTmpID12 As String
        Dim pOutTmpSyncToken12 As String
        Dim sAR4() As String
        Dim pInActiveBool As Boolean
        Dim pInActiveStr As String = ""
        Dim arNdx As Integer
        pOutTmpID12 = ""
        pOutTmpSyncToken12 = ""
        pOutReason = ""
        pOutID = ""
        pOutAccount = Nothing
        Try
            If pActiveStr = "" Then : Return True : End If ' caller did not request active valus changed
            ' When MyTesting is off, the function returns True at once and sends no update.
            If MyTesting = False Then : Return True : End If
            ' Only the first character is kept after upper-casing, so "yes" becomes "Y" and
            ' "false" becomes "F".
            pInActiveStr = Left(Trim(pActiveStr).ToUpper, 1)
            pName = Trim(Replace(Replace(pName, " :", ":", , , CompareMethod.Text), ": ", ":", , , CompareMethod.Text))
            sAR4 = Split(pName, ":")
            ' Without an Account object, the Id and SyncToken come either from GetAccountNdx or
            ' from the cache slot at a caller-supplied index. A pID or sync token the caller
            ' passes always takes priority over cached values.
            If pAccount Is Nothing Then
                If pID = "" AndAlso pName = "" Then
                    pOutReason = "Account obj, name and id are missing "
                    GoTo xit
                End If
                If pOutInNdx < 0 Then
                    pOutInNdx = GetAccountNdx(pName, False, pID, True, "", -3, False, 0, True, pOutTmpID12, pOutTmpSyncToken12, pAccount, "", False, False, False, False, False, pOutReason)
                    If pOutInNdx > -1 Then
                        If pID = "" Then
                            pID = pOutTmpID12
                        End If
                        If pOutInSyncToken = "" Then
                            pOutInSyncToken = pOutTmpSyncToken12
                        End If

                    End If
                Else
                    If pID = "" Then
                        pID = AccountIDAR(pOutInNdx)
                    End If
                    If pOutInSyncToken = "" Then
                        pOutInSyncToken = AccountSyncTokenAR(pOutInNdx)
                    End If
                End If
                ' Index 0 is refused when no name was given, as well as any negative index.
                If pOutInNdx < 0 OrElse (pName = "" AndAlso pOutInNdx <= 0) Then
                    pOutReason = "Account Ndx missing for update " & pName
                    GoTo xit
                End If

                ' The request object holds only Id and SyncToken. Because the update is sparse,
                ' fields left unset keep their server values.
                pAccount = New Account
                pAccount.Id = pID
                pAccount.SyncToken = pOutInSyncToken
                If pName = "" Then pName = pAccount.Name
            Else
                sAR4 = Split(pAccount.FullyQualifiedName, ".")
            End If

            ' Sparse mode makes the server change only the properties set on this object, here
            ' just Active.
            pAccount.sparse = True
            pAccount.sparseSpecified = True
            ' A pActiveStr made only of spaces trims to an empty string here, so the update is
            ' sent with no Active change.
            If pInActiveStr <> "" Then
                ' F, 0 and N mean inactive, T, 1 and Y mean active, and any other first letter,
                ' such as "X", fails with a reason.
                If pInActiveStr = "F" OrElse pInActiveStr = "0" OrElse pInActiveStr = "N" Then
                    pInActiveBool = False
                ElseIf pInActiveStr = "T" OrElse pInActiveStr = "1" OrElse pInActiveStr = "Y" Then
                    pInActiveBool = True
                Else
                    pOutReason = "Invalid Active str " & pActiveStr
                    GoTo xit
                End If
                pAccount.Active = pInActiveBool
            End If
            ' The returned SyncToken goes back through the ByRef pOutInSyncToken, so the caller's
            ' next update can use the current token.
            pOutAccount = TheDataService.Update(pAccount)
            ' IsOK is set before the cache refresh, so an exception during the refresh still
            ' returns True.
            IsOK = pOutAccount IsNot Nothing
            If IsOK = True Then
                pOutID = pOutAccount.Id
                pOutInSyncToken = pOutAccount.SyncToken
                ' The cache slot at pOutInNdx is refreshed from the server's reply when the index
                ' is a valid slot.
                If pOutInNdx < 0 Then GoTo xit
                ' The old fully qualified name is saved before it is overwritten, so its entry in
                ' the per-type list can still be found.
                Dim oldFN As String = AccountFNAR(pOutInNdx)
                AccountRetAR(pOutInNdx) = pOutAccount
                AccountSyncTokenAR(pOutInNdx) = pOutInSyncToken
                AccountNameAR(pOutInNdx) = pOutAccount.Name
                AccountFNAR(pOutInNdx) = pOutAccount.FullyQualifiedName
                AccountDescAR(pOutInNdx) = pOutAccount.Description
                AccountNumAR(pOutInNdx) = pOutAccount.AcctNum
                AccountBankNumAR(pOutInNdx) = pOutAccount.BankNum
                ' When the type changed, the old entry in the previous type's list is blanked
                ' rather than removed, so the list counters never shrink, and the new name is
                ' appended to the new type's list.
                If AccountTypeAR(pOutInNdx) <> pOutAccount.AccountType Then
                    ' kill old typ entry
                    If AccountTypeAR(pOutInNdx) = AccountTypeEnum.Bank Then
                        arNdx = Array.IndexOf(AccountBanksAR, oldFN)
                        If arNdx > -1 Then AccountBanksAR(arNdx) = ""
                    ElseIf AccountTypeAR(pOutInNdx) = AccountTypeEnum.CreditCard Then
                        arNdx = Array.IndexOf(AccountCreditCardsAR, oldFN)
                        If arNdx > -1 Then AccountCreditCardsAR(arNdx) = ""
                    ElseIf AccountTypeAR(pOutInNdx) = AccountTypeEnum.AccountsPayable Then
                        arNdx = Array.IndexOf(AccountAPsAR, oldFN)
                        If arNdx > -1 Then AccountAPsAR(arNdx) = ""
                    ElseIf AccountTypeAR(pOutInNdx) = AccountTypeEnum.AccountsReceivable Then
                        arNdx = Array.IndexOf(AccountARsAR, oldFN)
                        If arNdx > -1 Then AccountARsAR(arNdx) = ""
                    End If

                    AccountTypeAR(pOutInNdx) = pOutAccount.AccountType
                    If AccountTypeAR(pOutInNdx) = AccountTypeEnum.Bank Then
                        ' The array grows when the counter reaches the last slot. With length 5
                        ' and counter 4, ReDim sets the upper bound to 6, giving length 7.
                        If AccountBanksNdx >= AccountBanksAR.Length - 1 Then
                            ReDim Preserve AccountBanksAR(AccountBanksNdx + 2)
                        End If
                        AccountBanksAR(AccountBanksNdx) = pOutAccount.FullyQualifiedName
                        AccountBanksNdx += 1
                    ElseIf AccountTypeAR(pOutInNdx) = AccountTypeEnum.CreditCard Then
                        If AccountCreditCardsNdx >= AccountCreditCardsAR.Length - 1 Then
                            ReDim Preserve AccountCreditCardsAR(AccountCreditCardsNdx + 2)
                        End If
                        AccountCreditCardsAR(AccountCreditCardsNdx) = pOutAccount.FullyQualifiedName
                        AccountCreditCardsNdx += 1
                    ElseIf AccountTypeAR(pOutInNdx) = AccountTypeEnum.AccountsPayable Then
                        If AccountAPsNdx >= AccountAPsAR.Length - 1 Then
                            ReDim Preserve AccountAPsAR(AccountAPsNdx + 2)
                        End If
                        AccountAPsAR(AccountAPsNdx) = pOutAccount.FullyQualifiedName
                        AccountAPsNdx += 1
                    ElseIf AccountTypeAR(pOutInNdx) = AccountTypeEnum.AccountsReceivable Then
                        If AccountARsNdx >= AccountARsAR.Length - 1 Then
                            ReDim Preserve AccountARsAR(AccountARsNdx + 2)
                        End If
                        AccountARsAR(AccountARsNdx) = pOutAccount.FullyQualifiedName
                        AccountARsNdx += 1
                    End If
                End If
            End If
        Catch excpt As Exception
            pOutReason = "AB API Account Mod Sub Err=" & excpt.Message & " name=" & pName


            If Not MyTesting = True Then
            Else
                Stop
            End If

            ' When the inner exception is an IdsException with inner errors, its message is added
            ' to the reason, as in the add function.
            Dim x As IdsException = TryCast(excpt.InnerException, IdsException)

            If Not x Is Nothing Then
                If Not x.InnerExceptions Is Nothing Then
                    If x.InnerExceptions.Count > 0 Then
                        pOutReason &= vbNewLine & x.Message
                    End If
                End If
            End If
            If Not (pAccount Is Nothing) Then
                ' The sparse request is serialized to XML and logged at debug level 5 before
                ' returning.
                st = XmlSerializeObj2String(pAccount, "", "")
                sMsg = "Account Request=" & vbNewLine & st
                fnDebug(sMsg, 5, False, True, True, False, False)
            End If

            Return IsOK
        End Try
' The exit log includes the requested active string, so a refused or skipped change can be traced.
xit:
        sMsg = "AB API Account Mod Sub Exit " & IsOK & " " & pOutReason & " ActiveStr=" & pActiveStr
        fnDebug(sMsg, 5, False, True, True, False, False)

        Return IsOK
    End Function
End Class
