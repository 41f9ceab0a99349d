' Builds QuickBooks Online JournalEntry and Purchase objects from loose string arguments. Names
' for customers, vendors, employees, departments and accounts are turned into ids through the
' query and index helpers. Neither function submits anything; each only fills in the object passed
' ByRef, returns True when every given value resolved, and otherwise returns False with the cause
' in pOutReason. Both functions use the shared theContext when it exists and call QBAPIHouseKeeper
' first when it does not. Option Compare Text makes every = and <> string test below
' case-insensitive, so "vendor" matches "Vendor"; the List Contains and IndexOf calls are not
' affected by it.
Option Compare Text

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports System.Web
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security



Imports BRIRORO.CommonStubNew

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Fills the header of a journal entry: entity reference, department, doc number, transaction
    ''' date and private note. A Nothing entry is created and handed back through the ByRef
    ''' argument. Lines are not added here. Each failed lookup or parse returns False at once and
    ''' leaves the fields already set in place.
    ''' </summary>
    Public Shared Function QBAPIJournalEntryAddSub(ByRef pJournalEntry As Intuit.Ipp.Data.JournalEntry,
                                          Optional pTxnDate As String = Nothing,
                                          Optional pDocNum As String = Nothing,
                                          Optional pName As String = Nothing,
                                          Optional pNameId As String = Nothing,
                                          Optional pNameTypeStr As String = Nothing,
                                          Optional pPrivateNote As String = Nothing,
                                          Optional pClass As String = Nothing,
                                          Optional pClassId As String = Nothing,
                                          Optional pDepartment As String = Nothing,
                                          Optional pDepartmentId As String = Nothing,
                                          Optional pDoLineTest As Boolean = False,
                                          Optional ByRef pOutReason As String = "") As Boolean


        ' Receives the department index from GetDepartmentNdx.
        Dim i As Integer

        Dim Dt As DateTime

        ' Stays False until every step has succeeded, so each early Return reports failure.
        Dim tot As Boolean = False
        Dim TheReferenceType As New Intuit.Ipp.Data.ReferenceType
        Dim ds As Intuit.Ipp.DataService.DataService = Nothing
        Dim sc As Intuit.Ipp.Core.ServiceContext = Nothing

        pOutReason = ""

        Dim xTheUserName As String = ""
        Dim xThePassword As String = ""
        Dim xConsumerKey As String = ""
        Dim xConsumerSecretKey As String = ""
        Dim xrealmId As String = ""

        Dim ThisStub As String = ""

        ' Without a shared context, QBAPIHouseKeeper fills only the local sc and ds, so the shared
        ' field stays Nothing for the next call; with one, the shared context and data service are
        ' used as they are.
        If theContext Is Nothing Then
            If Not QBAPIHouseKeeper(xTheUserName, xThePassword, xConsumerKey, xConsumerSecretKey, xrealmId, sc, ds, False, Nothing, pOutReason) Then
                Return False
            End If
        Else
            sc = theContext
            ds = TheDataService
        End If

        Dim MyQuery As New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.TaxCode)(sc)
        Dim MyEntity As New Intuit.Ipp.Data.EntityTypeRef()

        Try

            ' Creating the entry here means a caller may pass Nothing and still receive a filled
            ' object.
            If pJournalEntry Is Nothing Then
                pJournalEntry = New Intuit.Ipp.Data.JournalEntry
            End If

            Dim NameId As String = pNameId
            TheReferenceType.name = pName
            TheReferenceType.type = pNameTypeStr

            Dim xName As String

            ' A Nothing name compares equal to "" under VB string rules, so if neither a name nor
            ' an id is given, the whole entity step is skipped without error.
            If pName <> "" OrElse Not String.IsNullOrEmpty(pNameId) Then

                ' The type must be exactly Customer, Vendor or Employee, ignoring case; any other
                ' text, including Nothing, ends in the Unknown NameType failure.
                If pNameTypeStr = "Customer" Then

                    ' A caller-supplied id is trusted as given; the name is looked up only when
                    ' the id is empty.
                    If String.IsNullOrEmpty(NameId) Then
                        xName = pName
                        Dim FirstCustomerOnly As Intuit.Ipp.Data.Customer = Nothing
                        Dim ParentId As String = ""
                        Dim ParentName As String = ""
                        Dim PhoneStr As String = ""
                        Dim ANDn As Integer = 0
                        Dim MinCreateTime As DateTime = Nothing
                        Dim MaxCreateTime As DateTime = Nothing
                        Dim NoParent As Boolean = False
                        Dim TrueParse As Boolean = False
                        Dim FromModifyTime As DateTime = Nothing
                        Dim PrimeEMailAddr As String = ""
                        ' Searches customers by name and takes the Id of the first match; the
                        ' other ByRef arguments are only placeholders for the query's outputs.
                        Dim xCustL As List(Of Intuit.Ipp.Data.Customer) = QBAPICustomerQuerySub(xName, Nothing,
                                                         FirstCustomerOnly,
                                                         ParentId,
                                                         ParentName, PhoneStr, ANDn, MinCreateTime, MaxCreateTime, NoParent, TrueParse, FromModifyTime, PrimeEMailAddr)

                        If xCustL IsNot Nothing AndAlso xCustL.Count > 0 Then
                            NameId = xCustL.Item(0).Id
                        End If

                    End If

                ElseIf pNameTypeStr = "Vendor" Then

                    If String.IsNullOrEmpty(NameId) Then
                        xName = pName
                        Dim ExtensionData As String = ""
                        Dim zTermRef As String = ""
                        Dim vBalance As String = ""
                        Dim vBillAddrId As String = ""
                        Dim PrimeEMailAddr As String = ""
                        Dim xTaxId As String = ""
                        Dim TheOne As Intuit.Ipp.Data.Vendor = Nothing
                        Dim ClearNN As String = ""

                        ' Same pattern for vendors: the first vendor returned by the name query
                        ' supplies the id.
                        Dim xVendorL As List(Of Intuit.Ipp.Data.Vendor) = QBAPIVendorQuerySub(xName,
                                                                                   Nothing,
                                                                                   ExtensionData,
                                                                                   zTermRef,
                                                                                   vBalance,
                                                                                   vBillAddrId,
                                                                                   PrimeEMailAddr,
                                                                                   xTaxId,
                                                                                   TheOne, ClearNN)

                        If xVendorL IsNot Nothing AndAlso xVendorL.Count > 0 Then
                            NameId = xVendorL.Item(0).Id
                        End If
                    End If

                ElseIf pNameTypeStr = "Employee" Then

                    If String.IsNullOrEmpty(NameId) Then

                        xName = pName

                        Dim ExtensionData As String = ""
                        Dim vBalance As String = ""
                        Dim TheOne As Intuit.Ipp.Data.Employee = Nothing
                        Dim ClearNN As String = ""
                        Dim xReason As String = ""

                        ' Same pattern for employees; xReason from the query is not passed back to
                        ' the caller.
                        Dim xEmployeeL As List(Of Intuit.Ipp.Data.Employee) = QBAPIEmployeeQuerySub(xName, ExtensionData, vBalance, TheOne, ClearNN, xReason)

                        If xEmployeeL IsNot Nothing AndAlso xEmployeeL.Count > 0 Then
                            NameId = xEmployeeL.Item(0).Id
                        End If
                    End If

                Else
                    pOutReason = "Unknown NameType=" & pNameTypeStr
                    Return tot
                End If

                ' Reached when the name lookup found no match, for example pName "Smith" with no
                ' customer of that name.
                If String.IsNullOrEmpty(NameId) Then
                    pOutReason = pNameTypeStr & " not found=" & pName
                    Return tot
                End If

                TheReferenceType.Value = NameId

            End If

            ' A given department id is used as is; a name alone is looked up, and an unknown name
            ' fails the call.
            If pDepartment <> "" OrElse Not String.IsNullOrEmpty(pDepartmentId) Then
                If String.IsNullOrEmpty(pDepartmentId) Then
                    ' Returns an index into the parallel DepartmentIDAR array, or a negative
                    ' number when the name is unknown; the reason text it writes is replaced
                    ' below.
                    i = GetDepartmentNdx(pDepartment, "", False, True, pOutReason)
                    If i < 0 Then
                        pOutReason = "Department not found " & pDepartment
                        Return tot
                    End If
                    pDepartmentId = DepartmentIDAR(i)
                End If
                ' When only an id was given, the reference carries that id with a Nothing or empty
                ' name.
                pJournalEntry.DepartmentRef = New Intuit.Ipp.Data.ReferenceType With {.name = pDepartment, .Value = pDepartmentId}
            End If

            If pDocNum <> "" Then
                ' qbTrunc shortens the doc number to the QBOFldMaxLen.DocNo limit instead of
                ' rejecting longer text.
                pJournalEntry.DocNumber = qbTrunc(pDocNum, QBOFldMaxLen.DocNo, False)
            End If

            If aIsNotNil(pTxnDate) Then
                ' Date.TryParse uses the current culture, so the same text can give different
                ' dates, or fail, on machines with different regional settings.
                If Not Date.TryParse(pTxnDate, Dt) Then
                    pOutReason = "Invalid date " & pTxnDate
                    Return tot
                End If
                pJournalEntry.TxnDate = Dt
                ' The Specified flag must be set or the serializer leaves TxnDate out of the
                ' request.
                pJournalEntry.TxnDateSpecified = True
            End If

            If Not String.IsNullOrEmpty(pPrivateNote) Then
                pJournalEntry.PrivateNote = pPrivateNote
            End If

            ' Updates the shared progress marker WhereAt.
            WhereAt = "Do pJournalEntry addr"

            tot = True

        Catch Ex As Exception

            ' Any unexpected exception also ends with tot False; the inner exception's message is
            ' appended when there is one.
            pOutReason = "AB API Journal Entry Add Sub Err=" & Ex.Message

            If Ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & Ex.InnerException.Message
            End If

            ' In testing mode, execution breaks into the debugger here.
            If MyTesting Then
                Stop
            End If

        End Try

        ' Written on both success and failure, so the debug log shows every exit with its result
        ' and reason.
        ThisStub = "AB API Journal Entry Add Sub Exit " & tot & " " & pOutReason

        fnDebug(ThisStub)

        Return tot

    End Function


    ''' <summary>
    ''' Fills a Purchase with credit and sparse flags, print status, account, entity, payment type,
    ''' doc number, date, notes, total amount and remit-to address. As a side effect, it also edits
    ''' theContext.Include to turn the allowduplicatedocnum option on or off. The resolved account
    ''' name and id are written back through pAccnt and the ByRef pOutInAccntID. Failures leave
    ''' through Exit Try, so the exit log still runs.
    ''' </summary>
    Public Shared Function QBAPIPurchaseAddSub(ByRef pOutPurchase As Intuit.Ipp.Data.Purchase,
                                          ByVal pAmtStr As String,
                                          ByVal pNameTypeStr As String,
                                          ByVal pPaymentType As PaymentTypeEnum,
                                          Optional pNameId As String = Nothing,
                                          Optional pName As String = Nothing,
                                          Optional pAccnt As String = Nothing,
                                          Optional ByRef pOutInAccntID As String = Nothing,
                                          Optional pDepartment As String = Nothing,
                                          Optional pDepartmentId As String = Nothing,
                                          Optional pTxnDate As String = Nothing,
                                          Optional pDocNum As String = Nothing,
                                          Optional pDoLineTest As Boolean = False,
                                          Optional pPrivateNote As String = Nothing,
                                          Optional pMemo As String = Nothing,
                                          Optional pClass As String = Nothing,
                                          Optional ByRef pOutInClassID As String = Nothing,
                                          Optional pPrintStatus As Intuit.Ipp.Data.PrintStatusEnum = -1,
                                          Optional pAddrAR() As String = Nothing,
                                          Optional pCredit As Boolean = False,
                                          Optional pSparse As Boolean = False,
                                          Optional pAllowDupDocNum As Boolean = False,
                                          Optional pIncludeQueryParam As List(Of String) = Nothing,
                                          Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer

        Dim Dt As DateTime

        Dim ItemId As String = ""

        Dim tot As Boolean = False

        Dim TheReferenceType As New Intuit.Ipp.Data.ReferenceType

        Dim ds As Intuit.Ipp.DataService.DataService = Nothing

        Dim Class1 As String = vbNullString
        Dim NameId As String = pNameId

        Dim TaxCode As String = vbNullString

        pOutReason = ""

        Dim xTheUserName As String = ""
        Dim xThePassword As String = ""
        Dim xConsumerKey As String = ""
        Dim xConsumerSecretKey As String = ""
        Dim xrealmId As String = ""
        Dim ThisStub As String

        ' Every Exit Try below skips to the exit log with tot still False.
        Try
            ThisStub = "AB API Purchase Add Sub Entered nametype=" & pNameTypeStr & " name=" & pName & " id=" & pNameId
            fnDebug(ThisStub)

            If pOutPurchase Is Nothing Then
                pOutPurchase = New Intuit.Ipp.Data.Purchase
            End If

            If theContext Is Nothing Then
                ' Unlike the journal function, this passes theContext itself, so a successful
                ' setup stays in the shared field for later calls; on failure the helper's reason
                ' is replaced by a generic message.
                If Not QBAPIHouseKeeper(xTheUserName, xThePassword, xConsumerKey, xConsumerSecretKey, xrealmId, theContext, ds, False, Nothing, pOutReason) Then
                    pOutReason = " Initialization failed "
                    Exit Try
                End If
            End If

            ' A caller list replaces the context's Include list as it is, even if it drops
            ' allowduplicatedocnum. The flag alone creates a one-item list, which also discards
            ' any other entries. With neither, the flag is removed if present.
            If pAllowDupDocNum OrElse pIncludeQueryParam IsNot Nothing Then
                If pIncludeQueryParam Is Nothing Then
                    If pAllowDupDocNum AndAlso pIncludeQueryParam Is Nothing Then
                        ' Contains is a case-sensitive List method, so only the exact lowercase
                        ' spelling counts as present.
                        If theContext.Include Is Nothing OrElse Not theContext.Include.Contains("allowduplicatedocnum") Then
                            ''Add it
                            pIncludeQueryParam = New System.Collections.Generic.List(Of String)
                            pIncludeQueryParam.Add("allowduplicatedocnum")
                            theContext.Include = pIncludeQueryParam
                        End If
                    End If
                Else
                    theContext.Include = pIncludeQueryParam
                End If
            Else
                ''Want to make sure this is NOT set:
                If Not pAllowDupDocNum AndAlso theContext.Include IsNot Nothing AndAlso theContext.Include.Contains("allowduplicatedocnum") Then
                    ''Unset flag
                    If theContext.Include.Count = 1 Then
                        theContext.Include.Clear()
                    Else
                        If theContext.Include.Count > 1 Then
                            ' For example, with Include holding "a" and "allowduplicatedocnum",
                            ' IndexOf gives 1 and RemoveAt leaves only "a".
                            i = theContext.Include.IndexOf("allowduplicatedocnum")
                            If i < 0 Then
                                ThisStub = "AB API Purchase Add Sub - ******  Unable to clear allowduplicatedocnum " & i
                                fnDebug(ThisStub)
                            Else
                                theContext.Include.RemoveAt(i)
                            End If
                        End If
                    End If
                End If
            End If

            Dim MyQuery As New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.TaxCode)(theContext)

            getQBIds(NameId, NameId, NameId, ItemId, Class1, TaxCode, pName, pName, pName, Nothing, pClass, pDepartment, Nothing, Nothing, Nothing, "")

            ' Credit and sparse are marked Specified even when False, so both values are always
            ' sent.
            pOutPurchase.Credit = pCredit   ''*** true = this overrides!!!
            pOutPurchase.CreditSpecified = True
            pOutPurchase.sparse = pSparse
            pOutPurchase.sparseSpecified = True

            ' An account is required, either by name or by id.
            If aIsNil(pAccnt) AndAlso aIsNil(pOutInAccntID) Then
                pOutReason = "Account is missing"
                Exit Try
            End If

            ' The default of -1 means no print status; any enum value of zero or more is applied.
            If pPrintStatus > -1 Then
                pOutPurchase.PrintStatus = pPrintStatus
                pOutPurchase.PrintStatusSpecified = True
            Else
                pOutPurchase.PrintStatusSpecified = False
            End If

            If pAccnt <> "" OrElse pOutInAccntID <> "" Then

                ' Looks up the account by name or id. On success, the same index in AccountFNAR
                ' and AccountIDAR gives the account's name and id, and these replace the caller's
                ' values.
                Dim Idx As Integer = GetAccountNdx(pAccnt, False, pOutInAccntID, True, "", -3, False, 0, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                If Idx < 0 Then
                    pOutReason = Convert.ToString("Account not found ") & pAccnt & "/" & pOutInAccntID
                    Exit Try
                End If

                pAccnt = AccountFNAR(Idx)
                pOutInAccntID = AccountIDAR(Idx)

            End If

            pOutPurchase.AccountRef = New Intuit.Ipp.Data.ReferenceType With {.name = pAccnt, .Value = pOutInAccntID}

            ' The entity is optional; if neither a name nor an id is given, no EntityRef is set.
            If pName <> "" OrElse pNameId <> "" Then

                NameId = pNameId
                TheReferenceType.name = pName
                TheReferenceType.type = pNameTypeStr

                ' VB Trim turns Nothing into "", so a missing type fails here instead of throwing.
                pNameTypeStr = Trim(pNameTypeStr)
                If pNameTypeStr = "" Then
                    pOutReason = "Blank NameType= len=" & pNameTypeStr.Length
                    Exit Try
                End If

                ' Types are tried in the order Customer, Vendor, Employee, and any type starting
                ' with C, V or E in either case is accepted.
                If pNameTypeStr = "Customer" OrElse pNameTypeStr.ToUpper.StartsWith("C") Then

                    If String.IsNullOrEmpty(NameId) Then

                        Dim FirstCustomerOnly As Intuit.Ipp.Data.Customer = Nothing

                        Dim ExtensionData As String = ""
                        Dim zTermRef As String = ""
                        Dim ParentName As String = ""
                        Dim zParentId As Integer = 0
                        Dim MinCreateTime As DateTime = Nothing
                        Dim MaxCreateTime As DateTime = Nothing
                        Dim NoParentWanted As Boolean = False
                        Dim TrueParse As Boolean = False
                        Dim FromModifyTime As DateTime = Nothing
                        Dim PrimeEMailAddr As String = ""

                        ' The name query's first customer match supplies the id.
                        Dim xCustL As List(Of Intuit.Ipp.Data.Customer) = QBAPICustomerQuerySub(pName, Nothing, FirstCustomerOnly, ExtensionData,
                                                         zTermRef, ParentName, zParentId,
                                                         MinCreateTime, MaxCreateTime, NoParentWanted, TrueParse, FromModifyTime, PrimeEMailAddr)

                        If xCustL IsNot Nothing AndAlso xCustL.Count > 0 Then
                            NameId = xCustL.Item(0).Id
                        End If

                    End If

                ElseIf pNameTypeStr = "Vendor" OrElse pNameTypeStr.ToUpper.StartsWith("V") Then

                    If String.IsNullOrEmpty(NameId) Then

                        Dim ExtensionData As String = ""
                        Dim VBalance As String = ""
                        Dim VBillAddrId As String = ""
                        Dim xTaxId As String = ""
                        Dim TheOne As Intuit.Ipp.Data.Vendor = Nothing
                        Dim ClearNN As String = ""

                        ' The name query's first vendor match supplies the id.
                        Dim xVendorL As List(Of Intuit.Ipp.Data.Vendor) = QBAPIVendorQuerySub(pName, Nothing, ExtensionData, "", VBalance, VBillAddrId,
                                                                                   "", xTaxId, TheOne, ClearNN)

                        If xVendorL IsNot Nothing AndAlso xVendorL.Count > 0 Then
                            NameId = xVendorL.Item(0).Id
                        End If
                    End If

                ElseIf pNameTypeStr = "Employee" OrElse pNameTypeStr.ToUpper.StartsWith("E") Then

                    If String.IsNullOrEmpty(NameId) Then

                        Dim ExtensionData As String = ""
                        Dim VBalance As String = ""
                        Dim TheOne As Intuit.Ipp.Data.Employee = Nothing
                        Dim ClearNN As String = ""
                        Dim xReason As String = ""

                        ' The name query's first employee match supplies the id.
                        Dim xEmployeeL As List(Of Intuit.Ipp.Data.Employee) = QBAPIEmployeeQuerySub(pName, ExtensionData, VBalance, TheOne, ClearNN, xReason)

                        If xEmployeeL IsNot Nothing AndAlso xEmployeeL.Count > 0 Then
                            NameId = xEmployeeL.Item(0).Id
                        End If
                    End If

                Else
                    pOutReason = "Unknown NameType=" & pNameTypeStr
                    Exit Try
                End If

                If String.IsNullOrEmpty(NameId) Then
                    pOutReason = pNameTypeStr & " not found=" & pName
                    Exit Try
                End If

                ' Only the id goes into EntityRef; the name and type stay on the local
                ' TheReferenceType.
                pOutPurchase.EntityRef = New Intuit.Ipp.Data.ReferenceType With {.Value = NameId}

                TheReferenceType.Value = NameId

            End If

            ' Payment type is required and is always sent.
            pOutPurchase.PaymentType = pPaymentType
            pOutPurchase.PaymentTypeSpecified = True

            If pDocNum <> "" Then
                pOutPurchase.DocNumber = qbTrunc(pDocNum, QBOFldMaxLen.DocNo, False)
            End If

            If aIsNotNil(pTxnDate) Then
                If Not Date.TryParse(pTxnDate, Dt) Then
                    pOutReason = "Invalid TxnDate " & pTxnDate
                    Exit Try
                End If
                pOutPurchase.TxnDate = Dt
                pOutPurchase.TxnDateSpecified = True
            End If

            If Not String.IsNullOrEmpty(pPrivateNote) Then
                pOutPurchase.PrivateNote = pPrivateNote
            End If

            If Not String.IsNullOrEmpty(pMemo) Then
                pOutPurchase.Memo = pMemo
            End If

            ' The amount is optional; Decimal.TryParse uses the current culture. For example,
            ' "12.50" becomes 12.50 where the decimal separator is a period, and "abc" fails the
            ' call.
            If pAmtStr <> "" Then
                Dim aAmount As [Decimal] = 0D
                If [Decimal].TryParse(pAmtStr, aAmount) Then
                    pOutPurchase.TotalAmtSpecified = True
                    pOutPurchase.TotalAmt = aAmount
                Else
                    pOutReason = "Amount not numeric " & pAmtStr
                    Exit Try
                End If
            End If

            ' The address is applied only when the array has at least 16 entries; a shorter array
            ' is ignored and does not cause an error.
            If pAddrAR IsNot Nothing AndAlso pAddrAR.Length >= 16 Then
                pOutPurchase.RemitToAddr = DoCommonAddr(pAddrAR)
            End If

            tot = True

        Catch Ex As Exception

            ' Ern and Erd store the error number and message in shared fields.
            Ern = Err.Number
            Erd = Ex.Message

            pOutReason = "AB API Purchase Add Sub  Err=" & Err.Number & " " & Ex.Message
            If Ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & Ex.InnerException.Message
            End If

            Dim xStack As String = Right(Ex.StackTrace, 20)

            If MyTesting Then
                Stop
            End If

            ' Besides returning False, the error is reported through DoErrorsNoReturn together
            ' with the shared InCntWorkingOn and TheName values.
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

        End Try

        ' Logged on every exit, with the result and reason, for both success and failure.
        ThisStub = "AB API Purchase Add Sub Exit " & tot & " " & pOutReason

        fnDebug(ThisStub)

        Return tot

    End Function

End Class
