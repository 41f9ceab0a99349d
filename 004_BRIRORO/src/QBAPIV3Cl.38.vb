' Copies Intuit SDK currency, account and term objects into sets of parallel shared arrays that
' share one running index per kind, and also into keyed Collections and, for accounts and terms, a
' List. Each add routine calls a bounds routine so the arrays exist and can hold the current
' index, writes every field at that index, then advances the index by one. CheckAccountBounds
' creates, grows, resizes or clears all account arrays together, so they keep one common upper
' bound. Exceptions are reported through DoErrorsNoReturn, and exit messages go to fnDebug.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Web
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.GlobalTaxService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Stores one currency in the currency arrays at CompanyCurrencyNdx and in
    ''' CompanyCurrencyCollection, keyed by its name, which is upper-cased when pToUpper is True.
    ''' The result is typed Object but holds the Boolean False, or True on success.
    ''' </summary>
    Public Shared Function AddCompanyCurrencyToARFromObj(ByVal pCurrency As CompanyCurrency,
                                   Optional ByVal pConfirm As Boolean = True,
                                   Optional ByVal pToUpper As Boolean = True,
                                   Optional ByRef pOutReason As String = "") As Object

        ' Starts as False, so the early exit on Nothing and the Catch path both report failure.
        AddCompanyCurrencyToARFromObj = False
        Dim CurrName As String
        Dim LogIt As String
        ' A Nothing input goes straight to the exit log with CurrName still unset, so the log
        ' shows an empty name.
        If IsNothing(pCurrency) Then GoTo exitfunction

        Try

            ' Runs before the writes below, all of which index the arrays at CompanyCurrencyNdx.
            Call CheckCompanyCurrencyBounds(False, 10, 10, -33, False, False, "")

            CurrName = pCurrency.Name
            CompanyCurrencyNameAR(CompanyCurrencyNdx) = pCurrency.Name
            If pToUpper Then CompanyCurrencyNameAR(CompanyCurrencyNdx) = CompanyCurrencyNameAR(CompanyCurrencyNdx).ToUpper

            ' For currencies the FN slot is a copy of the stored name and is used as the
            ' collection key.
            CompanyCurrencyFNAR(CompanyCurrencyNdx) = CompanyCurrencyNameAR(CompanyCurrencyNdx)
            CompanyCurrencyIDAR(CompanyCurrencyNdx) = pCurrency.Id
            CompanyCurrencyCodeAR(CompanyCurrencyNdx) = pCurrency.Code
            CompanyCurrencySyncTokenAR(CompanyCurrencyNdx) = pCurrency.SyncToken
            ' A currency object whose Active field was not specified is recorded as active.
            If pCurrency.ActiveSpecified Then
                CompanyCurrencyActiveBolAR(CompanyCurrencyNdx) = pCurrency.Active
            Else
                CompanyCurrencyActiveBolAR(CompanyCurrencyNdx) = True
            End If
            ' A duplicate key only sets pOutReason. The array slot is still filled, the index
            ' still advances and the function still returns True, so the arrays can hold two
            ' entries with the same name while the collection holds one.
            If Not CompanyCurrencyCollection.Contains(CompanyCurrencyFNAR(CompanyCurrencyNdx)) Then
                CompanyCurrencyCollection.Add(pCurrency, CompanyCurrencyFNAR(CompanyCurrencyNdx))
            Else
                pOutReason = "Currency already in collection " & CompanyCurrencyFNAR(CompanyCurrencyNdx)
            End If
            CompanyCurrencyNdx = CompanyCurrencyNdx + 1 'increment the index

            AddCompanyCurrencyToARFromObj = True

        Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Add Currency To AR Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim StackedErrs As String
            Dim LastErr As String
            StackedErrs = ex.StackTrace : LastErr = Right(StackedErrs, 10)
            Dim LdMsg As String
            LdMsg = "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason
            Dim LMsg As String
            LMsg = "Hit YES to continue, NO to terminate"
            ' An exception raised before the increment leaves CompanyCurrencyNdx unchanged and the
            ' result False, so the next call writes over the partly filled slot.
            Call DoErrorsNoReturn(pOutReason, LdMsg, LMsg, 4, 7, False, False, True, 1, True, Nothing)

        End Try

exitfunction:
        ' Logged on every path, success included, with the index as it stands after any increment.
        LogIt = "Add Currency To AR exit " & AddCompanyCurrencyToARFromObj & " " & pOutReason & " CurrName=" & CurrName & " Ndx=" & CompanyCurrencyNdx
        fnDebug(LogIt, 5, False, True, True, False, False)

    End Function

    ''' <summary>
    ''' Writes one account into about fifteen parallel arrays at AccountNdx, appends it to
    ''' AccountsListOf, and optionally adds it to AccountCollection keyed by the upper-cased fully
    ''' qualified name. Bank, payable, receivable and credit card accounts are also listed by name
    ''' in their own typed arrays.
    ''' </summary>
    Public Shared Function AddToAccountArrayFromObj(ByVal pAccount As Account,
                                   Optional ByVal pConfirm As Boolean = True,
                                   Optional ByVal pAddToCol As Boolean = True,
                                   Optional ByRef pOutReason As String = "") As Boolean

        Dim ThisNdx As Integer
        Dim LogIt As String

        AddToAccountArrayFromObj = False
        Try

            If IsNothing(pAccount) Then
                pOutReason = "Account is nothing "
                GoTo ExitFunction
            End If

            WhereAt = "AAtoAR Entry 1"
            ' A negative index is only logged here. It is repaired after the bounds check.
            If AccountNdx < 0 Then
                LogIt = "Add To Account Array From Obj Account Ndx < 0 " & AccountNdx
                fnDebug(LogIt, 5, False, True, True, False, False)
            End If
            ' Passing -33 makes CheckAccountBounds use AccountNdx itself. If AccountNameAR is
            ' Nothing, every array is created and every account index is set to 0.
            Call CheckAccountBounds(pNew:=False, pInitVal:=50, pIncrVal:=20, pVal:=-33)

            ' Recovery for a negative index looks for the first slot whose ID is Nothing, then for
            ' one holding "". The index is set one past that slot: if slot 5 is the first empty
            ' one, AccountNdx becomes 6.
            If AccountNdx < 0 Then
                ThisNdx = Array.IndexOf(AccountIDAR, vbNullString)
                If ThisNdx < 0 Then
                    ThisNdx = Array.IndexOf(AccountIDAR, "")
                End If
                If ThisNdx > -1 Then
                    LogIt = "Add To Account Array From Obj resetting Account Ndx < 0 was=" & AccountNdx & " now=" & ThisNdx + 1
                    fnDebug(LogIt, 5, False, True, True, False, False)
                    AccountNdx = ThisNdx + 1
                Else
                    ' If no empty ID slot is found, AccountNdx stays negative, and the array write
                    ' below raises an exception that the Catch reports, returning False.
                    Call CheckAccountBounds(pNew:=False, pInitVal:=50, pIncrVal:=20, pVal:=-33)
                End If
            End If

            If AccountsListOf.Contains(pAccount) = False Then AccountsListOf.Add(pAccount)

            ' Checked again after any index reset, so the arrays are grown for the index that is
            ' actually written.
            Call CheckAccountBounds(pNew:=False, pInitVal:=50, pIncrVal:=20, pVal:=-33)
            AccountRetAR(AccountNdx) = pAccount
            AccountIDAR(AccountNdx) = pAccount.Id
            ' A Nothing Name or FullyQualifiedName makes ToUpper throw, so the account is rejected
            ' through the Catch.
            AccountNameAR(AccountNdx) = pAccount.Name.ToUpper
            AccountFNAR(AccountNdx) = pAccount.FullyQualifiedName.ToUpper
            QBGetVal(pAccount.AcctNum, AccountNumAR(AccountNdx), False, False, True)
            If AccountNameAR(AccountNdx).Contains(":") OrElse AccountFNAR(AccountNdx).Contains(":") OrElse
                (Not pAccount.AcctNum Is Nothing AndAlso pAccount.AcctNum.Contains(":")) Then
                ThisNdx = ThisNdx
            End If
            AccountSyncTokenAR(AccountNdx) = pAccount.SyncToken
            AccountTypeAR(AccountNdx) = pAccount.AccountType
            AccountTypeStrAR(AccountNdx) = pAccount.AccountType.ToString
            AccountBankNumAR(AccountNdx) = pAccount.BankNum
            ' With no subtype the slot keeps its earlier content, which is Nothing for a new slot
            ' but may be old data if a slot is reused.
            If Not pAccount.AccountSubType Is Nothing Then
                AccountSubTypeStrAR(AccountNdx) = pAccount.AccountSubType.ToString
            End If
            QBGetVal(pAccount.Description, AccountDescAR(AccountNdx), False, False, False)
            WhereAt = "AAtoAR 2"
            If pAddToCol Then
                WhereAt = "AAtoAR Col "
                If Not AccountCollection.Contains(AccountFNAR(AccountNdx)) Then
                    AccountCollection.Add(pAccount, AccountFNAR(AccountNdx))
                Else
                    pOutReason = "Account already in collection " & AccountFNAR(AccountNdx)
                End If
            End If
            ' Each typed index advances at most once per added account, together with AccountNdx,
            ' and is zeroed with it in CheckAccountBounds. It therefore stays within the arrays,
            ' which are all sized to the same bound.
            If AccountTypeAR(AccountNdx) = AccountTypeEnum.Bank Then
                WhereAt = "AAtoAR Bank"
                AccountBanksAR(AccountBanksNdx) = AccountFNAR(AccountNdx)
                AccountBanksNdx = AccountBanksNdx + 1 'increment the index
            ElseIf AccountTypeAR(AccountNdx) = AccountTypeEnum.AccountsPayable Then
                WhereAt = "AAtoAR AP"
                AccountAPsAR(AccountAPsNdx) = AccountFNAR(AccountNdx)
                AccountAPsNdx = AccountAPsNdx + 1 'increment the index
            ElseIf AccountTypeAR(AccountNdx) = AccountTypeEnum.AccountsReceivable Then
                WhereAt = "AAtoAR AR"
                AccountARsAR(AccountARsNdx) = AccountFNAR(AccountNdx)
                AccountARsNdx = AccountARsNdx + 1 'increment the index
            ElseIf AccountTypeAR(AccountNdx) = AccountTypeEnum.CreditCard Then
                AccountCreditCardsAR(AccountCreditCardsNdx) = AccountFNAR(AccountNdx)
                AccountCreditCardsNdx = AccountCreditCardsNdx + 1 'increment the index
            End If
            If AccountNameAR(AccountNdx).Contains(":") OrElse AccountFNAR(AccountNdx).Contains(":") OrElse
                (Not pAccount.AcctNum Is Nothing AndAlso pAccount.AcctNum.Contains(":")) Then
                ThisNdx = ThisNdx
            End If
            ' The increment comes only after every write, so CheckAccountBounds sees the next free
            ' slot on the following call.
            AccountNdx = AccountNdx + 1 'increment the index

            AddToAccountArrayFromObj = True

        Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Add Account 2 Array From Obj Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim StackedErrs As String
            Dim LastErr As String
            StackedErrs = ex.StackTrace : LastErr = Right(StackedErrs, 20)
            ' When MyTesting is set, execution halts in the debugger before the error is reported.
            If MyTesting Then Stop
            Dim LdMsg As String
            LdMsg = "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason
            Dim LMsg As String
            LMsg = "Hit YES to continue, NO to terminate"
            Call DoErrorsNoReturn(pOutReason, LdMsg, LMsg, 4, 7, False, False, True, 1, True, Nothing)

        End Try

ExitFunction:
        ' Logged only on failure or when a reason was set, such as a duplicate collection key,
        ' which still returns True.
        If (AddToAccountArrayFromObj = False) OrElse (pOutReason <> "") Then
            LogIt = "Add Account 2 Array From Obj exit " & AddToAccountArrayFromObj & " " & pOutReason
            fnDebug(LogIt, 5, False, True, True, False, False)
        End If

    End Function

    ''' <summary>
    ''' Stores one term in the term arrays at TermNdx, appends it to TermListOf, and optionally adds
    ''' it to TermCollection keyed by the upper-cased name. It also records the due-days value when
    ''' the term carries one.
    ''' </summary>
    Public Shared Function AddToTermArrayFromObj(ByVal pTerm As Term,
                                Optional ByVal pConfirm As Boolean = True,
                                Optional ByVal pAddToCol As Boolean = True,
                                Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer
        Dim LdMsg As String
        Dim LMsg As String
        Dim LogIt As String

        Try

            AddToTermArrayFromObj = False
            If IsNothing(pTerm) Then
                pOutReason = "Term is nothing "
                GoTo ExitFunction
            End If

            WhereAt = "TermtoAR Entry 1"
            If TermNdx < 0 Then
                LogIt = "Add To Term Array From Obj Term Ndx < 0 " & TermNdx
                fnDebug(LogIt, 5, False, True, True, False, False)
            End If
            ' The collection is created here on demand, so the Contains check below never runs
            ' against Nothing.
            If TermCollection Is Nothing Then
                TermCollection = New Collection
            End If
            Call CheckTermBounds(False, 2000, 1000, -33, False, False, "")

            ' Uses the same empty-slot recovery as the account routine: TermNdx becomes one past
            ' the first empty ID slot.
            If TermNdx < 0 Then
                i = Array.IndexOf(TermIDAR, vbNullString)
                If i < 0 Then
                    i = Array.IndexOf(TermIDAR, "")
                End If
                If i > -1 Then
                    LogIt = "Add To Term Array From Obj resetting Term Ndx < 0 was=" & TermNdx & " now=" & i + 1
                    fnDebug(LogIt, 5, False, True, True, False, False)
                    TermNdx = i + 1
                Else
                    Call CheckTermBounds(False, 2000, 1000, -33, False, False, "")
                End If
            End If

            ' Unlike the account list, no Contains test is made, so adding the same term twice
            ' lists it twice.
            TermListOf.Add(pTerm)
            TermNameAR(TermNdx) = pTerm.Name.ToUpper
            TermIDAR(TermNdx) = pTerm.Id
            TermSyncTokenAR(TermNdx) = pTerm.SyncToken
            TermTypeStrAR(TermNdx) = pTerm.Type
            ' Term values come as two parallel arrays: ItemsElementName names each choice and
            ' AnyIntuitObjects holds its value at the same position. For names [DiscountPercent,
            ' DueDays] and values [2, 30], the loop stops at position 1 and stores "30". Only the
            ' first DueDays entry is used, and a term without one leaves the days slot untouched.
            If IsArray(pTerm.ItemsElementName) Then
                i = 0
                For i = 0 To pTerm.ItemsElementName.Count - 1
                    If pTerm.ItemsElementName(i).ToString = "DueDays" Then
                        Call CheckTermBounds(False, 2000, 1000, -33, False, False, "")
                        TermDaysAR(TermNdx) = CObj(pTerm.AnyIntuitObjects(i)).ToString
                        Exit For
                    End If
                Next
            Else
                LogIt = "Add To Terms Array From Obj - Term Items Element Name not an array " & VarType(pTerm.ItemsElementName)
                fnDebug(LogIt, 5, False, True, True, False, False)
            End If

            WhereAt = "TermtoAR 2"

            ' With pAddToCol False, only the arrays and the list are filled.
            If pAddToCol Then
                WhereAt = "AAtoAR Col "
                If Not TermCollection.Contains(TermNameAR(TermNdx)) Then
                    TermCollection.Add(pTerm, TermNameAR(TermNdx))
                Else
                    pOutReason = "Term already in collection " & TermNameAR(TermNdx)
                End If
            End If

            ' As with accounts, the index advances only after every write has succeeded.
            TermNdx = TermNdx + 1 'increment the index

            AddToTermArrayFromObj = True

        Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Add To Term Array From Obj Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim StackedErrs As String
            Dim LastErr As String
            StackedErrs = ex.StackTrace : LastErr = Right(StackedErrs, 20)
            If MyTesting Then Stop
            LdMsg = "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason
            LMsg = "Hit YES to continue, NO to terminate"
            Call DoErrorsNoReturn(pOutReason, LdMsg, LMsg, 4, 7, False, False, True, 1, True, Nothing)

        End Try

ExitFunction:
        If (AddToTermArrayFromObj = False) OrElse (pOutReason <> "") Then
            LogIt = "Add Term 2 Array From Obj exit " & AddToTermArrayFromObj & " " & pOutReason
            fnDebug(LogIt, 5, False, True, True, False, False)
        End If

    End Function

    ''' <summary>
    ''' Sizes all account arrays together and decides between four cases. A new set (pNew, or
    ''' AccountNameAR is Nothing) discards the contents. A forced resize sets the bound to exactly
    ''' pVal. Otherwise the arrays grow once the index reaches the upper bound. A final clear sets
    ''' every array to Nothing. The Collection and the List are created on first use.
    ''' </summary>
    Public Shared Function CheckAccountBounds(Optional ByRef pNew As Boolean = False,
                            Optional ByRef pInitVal As Integer = 50,
                            Optional ByRef pIncrVal As Integer = 20,
                            Optional ByRef pVal As Integer = -33,
                            Optional ByRef pForceReDim As Boolean = False,
                            Optional ByVal pMakeNothing As Boolean = False,
                            Optional ByRef pOutReason As String = "") As Boolean
        ' A negative pVal, as callers pass with -33, means the current AccountNdx.
        Dim ThisVal As Integer = pVal
        On Error GoTo ErrorHandler
        If ThisVal < 0 Then
            ThisVal = AccountNdx
        End If
        If AccountCollection Is Nothing Then
            AccountCollection = New Collection
        End If
        If AccountsListOf Is Nothing Then AccountsListOf = New Generic.List(Of Account)
        ' ReDim without Preserve drops all entries. With the default pInitVal of 50 each array
        ' gets indexes 0 to 50, and every account index is set to 0.
        If pNew Or AccountNameAR Is Nothing = True Then
            AccountNdx = 0
            AccountBanksNdx = 0
            AccountAPsNdx = 0
            AccountARsNdx = 0
            AccountCreditCardsNdx = 0
            Dim tVal As Integer = pInitVal
            ReDim AccountFNAR(tVal)
            ReDim AccountNameAR(tVal)
            ReDim AccountNumAR(tVal)
            ReDim AccountIDAR(tVal)
            ReDim AccountSyncTokenAR(tVal)
            ReDim AccountARsAR(tVal)
            ReDim AccountAPsAR(tVal)
            ReDim AccountBanksAR(tVal)
            ReDim AccountCreditCardsAR(tVal)
            ReDim AccountTypeAR(tVal)
            ReDim AccountTypeStrAR(tVal)
            ReDim AccountSubTypeStrAR(tVal)
            ReDim AccountDescAR(tVal)
            ReDim AccountBankNumAR(tVal)
            ReDim AccountRetAR(tVal)

        ElseIf pForceReDim Then
            Dim tVal As Integer = ThisVal
            ' A non-positive value resizes nothing. A positive one can shrink the arrays as well
            ' as grow them, because the bound is set exactly to tVal.
            If tVal <= 0 Then
                tVal = AccountIDAR.Length - 1 'get the current highest index
            Else
                ReDim Preserve AccountFNAR(tVal)
                ReDim Preserve AccountNameAR(tVal)
                ReDim Preserve AccountNumAR(tVal)
                ReDim Preserve AccountIDAR(tVal)
                ReDim Preserve AccountSyncTokenAR(tVal)
                ReDim Preserve AccountARsAR(tVal)
                ReDim Preserve AccountAPsAR(tVal)
                ReDim Preserve AccountBanksAR(tVal)
                ReDim Preserve AccountCreditCardsAR(tVal)
                ReDim Preserve AccountTypeAR(tVal)
                ReDim Preserve AccountTypeStrAR(tVal)
                ReDim Preserve AccountSubTypeStrAR(tVal)
                ReDim Preserve AccountDescAR(tVal)
                ReDim Preserve AccountBankNumAR(tVal)
                ReDim Preserve AccountRetAR(tVal)
            End If

        ElseIf ThisVal >= UBound(AccountNameAR) Then
            Dim tVal As Integer = ThisVal + pIncrVal
            If (ThisVal > tVal) Then
                tVal = ThisVal
            End If
            If tVal <= 0 Then
                tVal = 100
            End If

            ReDim Preserve AccountFNAR(tVal)
            ReDim Preserve AccountNameAR(tVal)
            ReDim Preserve AccountNumAR(tVal)
            ReDim Preserve AccountIDAR(tVal)
            ReDim Preserve AccountSyncTokenAR(tVal)
            ReDim Preserve AccountARsAR(tVal)
            ReDim Preserve AccountAPsAR(tVal)
            ReDim Preserve AccountBanksAR(tVal)
            ReDim Preserve AccountCreditCardsAR(tVal)
            ReDim Preserve AccountTypeAR(tVal)
            ReDim Preserve AccountTypeStrAR(tVal)
            ReDim Preserve AccountSubTypeStrAR(tVal)
            ReDim Preserve AccountDescAR(tVal)
            ReDim Preserve AccountBankNumAR(tVal)
            ReDim Preserve AccountRetAR(tVal)

        End If
        ' Runs after any resizing above and undoes it. The next call then finds AccountNameAR
        ' Nothing and rebuilds the arrays from scratch.
        If pMakeNothing Then
            AccountFNAR = Nothing
            AccountNameAR = Nothing
            AccountNumAR = Nothing
            AccountDescAR = Nothing
            AccountBankNumAR = Nothing
            AccountIDAR = Nothing
            AccountSyncTokenAR = Nothing
            AccountARsAR = Nothing
            AccountAPsAR = Nothing
            AccountBanksAR = Nothing
            AccountCreditCardsAR = Nothing
            AccountTypeAR = Nothing
            AccountTypeStrAR = Nothing
            AccountSubTypeStrAR = Nothing
            AccountRetAR = Nothing
            ThisAccntNdx = -999
        End If

        ' Returns before the label, so the handler runs only after an error.
        Return True
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        pOutReason = "Check Account Bounds Err=" & Ern & " " & Erd
        ' L is set to 0 before Stop, so unless it is changed while stopped, Resume retries the
        ' failing statement. A value of 1 skips that statement, and 2 returns False.
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Resume Next
            If L = 2 Then Return False
        End If

        ' Outside testing the error is reported as CRITICAL and False is returned, which leaves
        ' the arrays in whatever state the failed step left them.
        Call DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & vbTab & vbTab & pOutReason,
                              "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Return False
    End Function

 End Class
