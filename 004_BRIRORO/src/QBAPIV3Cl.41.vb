' Finds a customer's slot in the class's parallel customer arrays. It searches the cached arrays
' by list Id, full name or name prefix, and when the flags or settings ask for it, it queries
' QuickBooks Online through QBAPICustomerQuerySub. Each queried customer goes to
' AddCustomerToARFromRet. That function either overwrites the slot already holding the customer's
' Id or fills slot CustomerNdx and advances CustomerNdx, so the caller reads the new index as
' CustomerNdx - 1. Both methods share the customer arrays, CustomerCollection, CustomerRet and the
' ThisCustomer fields. Option Compare Text makes = and <> case-insensitive, but Array.IndexOf,
' StartsWith and EndsWith still compare case-sensitively.
Option Compare Text

Imports System.Data.OleDb
Imports System.Web
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.GlobalTaxService

Partial Public Class QBAPIV3Cl


    ''' <summary>
    ''' Returns the array index of the matched customer. It returns -2929 when the inputs are blank
    ''' or nothing is found or added. In Cust1 mode (pLstOptCust1Name) it returns 0 and leaves the
    ''' real index in Cust1Ndx. pOutCustomersLO and pOutCnt carry the last service query's result.
    ''' </summary>
    Public Function GetThisCustomerNdx(ByVal pName As String, Optional ByVal pDoQueryAlways As Boolean = False, Optional pThisCust As Boolean = False, Optional pListID As String = "", Optional pIgnoreSettings As Boolean = False, Optional pLstOptCust1Name As Boolean = False, Optional pLstOptsNameLookup As Boolean = False, Optional pDoQueryIfNotInList As Boolean = False, Optional pEmail As String = "", Optional pExpectedNo As Integer = -9, Optional ByRef pOutCnt As Integer = 0, Optional pEndingWildCard As String = "", Optional pDoStartingWith As Boolean = False, Optional ByRef pOutCustomersLO As List(Of Intuit.Ipp.Data.Customer) = Nothing, Optional ByRef pOutReason As String = "") As Integer
        Dim iLocal As Integer, iResult As Integer
        Dim SubBusName As String = "", LookForName As String = ""
        Dim LookforStr As String = Trim(UCase(pName))
        Dim ThisMsg As String
        Dim DidQueryBol As Boolean, DontUseBol1 As Boolean, DontUseBol2 As Boolean, Index As Integer
        Dim NotInListDontUseBol As Boolean, NotInListNdx As Integer
        Dim ThisCustDontUseBol As Boolean, ThisCustNdx As Integer

        Try
            ThisMsg = "Get This Customer Ndx entered " & pName & " ListId=" & pListID & " email=" & pEmail & " Always=" & pDoQueryAlways & " Not in=" & pDoQueryIfNotInList
            fnDebug(ThisMsg, 5, False, True, True, False, False)
            WhereAt = "GTCN, Enter "

            ' Any negative value here means no match yet, and later steps test iResult < 0 to
            ' decide whether to query or add.
            iResult = -2929
            pOutCnt = 0
            pOutCustomersLO = Nothing
            pName = Trim(pName)
            pListID = Trim(pListID)
            ' Blank input jumps straight to the exit past the Try block, so no query runs and
            ' -2929 is returned.
            If pName = "" AndAlso pListID = "" AndAlso pEmail = "" Then
                pOutReason = "Name, Email, Id is blank nothing to saarch on "
                GoTo GetAccountEndFast
            End If
            ' A trailing wildcard switches on prefix matching and is stripped from the name. For
            ' example, pName "SMITH*" with pEndingWildCard "*" becomes "SMITH" with
            ' pDoStartingWith True.
            If pName <> "" AndAlso pEndingWildCard <> "" AndAlso pName.EndsWith(pEndingWildCard) = True Then
                pDoStartingWith = True
                If pName.EndsWith(pEndingWildCard) = True Then
                    pName = Left(pName, pName.Length - pEndingWildCard.Length)
                End If
            End If

            LookForName = UCase(pName)
            LookforStr = UCase(pName)
            Index = 0

            ' The customer arrays are loaded on first use before any of them is indexed.
            If CustomerFNAR Is Nothing Then
                Call CheckCustomerBounds(True, 5, 100, -33, False, False, pOutReason)
            End If
            ' An exact, case-sensitive hit from Array.IndexOf sets where the scan starts. With a
            ' list Id, matching is done against CustomerIDAR instead of the names.
            If pListID <> "" Then
                Index = Array.IndexOf(CustomerIDAR, pListID)
                LookForName = pListID
            Else
                Index = Array.IndexOf(CustomerFNAR, pName)
            End If
            ' With no exact hit the scan starts at 0. With a hit, entries before it are never
            ' examined, even for prefix matches.
            If Index < 0 Then Index = 0
            For iLocal = Index To CustomerNdx - 1
                SubBusName = UCase(CustomerFNAR(iLocal))
                If pListID <> "" Then
                    SubBusName = CustomerIDAR(iLocal)
                End If
                ' A candidate is an exact match, which is case-insensitive under Option Compare
                ' Text. When pDoStartingWith is on, an entry whose text begins with the
                ' upper-cased search string is also a candidate.
                If LookForName = SubBusName OrElse (pDoStartingWith = True AndAlso LookforStr <> "" AndAlso SubBusName.StartsWith(LookforStr) = True) Then
                    ' ThisCustomerNdx is set for every candidate, including those rejected below,
                    ' so it can point at the last entry examined rather than the result.
                    ThisCustomerNdx = iLocal
                    WhereAt = "GTCN, opt Name " & iLocal
                    If pLstOptCust1Name = False Then
                        DontUseBol1 = pListID = CustomerIDAR(iLocal) AndAlso pListID <> ""
                        DontUseBol2 = LookforStr = UCase(CustomerFNAR(iLocal)) AndAlso LookforStr <> ""
                        Dim DontUseBol3 As Boolean = LookforStr = UCase(CustomerNameAR(iLocal)) AndAlso LookforStr <> ""
                        ' In normal mode a candidate is accepted only on an exact Id or full-name
                        ' match, or an exact CustomerNameAR match when pLstOptsNameLookup is on.
                        ' For example, a search for "ACME" with prefix matching reaches "ACME LTD"
                        ' but fails all three tests, so the scan moves on.
                        If DontUseBol1 = False AndAlso DontUseBol2 = False AndAlso (DontUseBol3 = False OrElse pLstOptsNameLookup = False) Then
                            Continue For
                        Else
                            iResult = iLocal
                            ' An accepted cached match skips both not-found query paths but still
                            ' reaches the pDoQueryAlways step.
                            GoTo GetCustEndFast
                        End If
                    Else
                        WhereAt = "GTCN, opt 1 Name " & iLocal
                        ' In Cust1 mode the first candidate with a non-blank Id wins and its Id
                        ' becomes the current customer Id. The jump goes past the pDoQueryAlways
                        ' step, so no query is made.
                        If CustomerIDAR(iLocal) <> "" Then
                            Cust1ListID = CustomerIDAR(iLocal)
                            ThisCustomerListID = Cust1ListID
                            Cust1Ndx = iLocal
                            iResult = 0
                            GoTo GetAccountEndFast
                        End If
                    End If
                End If
            Next iLocal

            If iResult < 0 Then
                ' When nothing cached matched, this optional query fetches the customer into
                ' CustomerRet and appends it, or refreshes its slot if the Id is already cached.
                If pDoQueryIfNotInList = True Then
                    WhereAt = "GTCN,  NotInList Qed "
                    ThisCustomerQueriedBol = pThisCust
                    DidQueryBol = True
                    pOutCustomersLO = QBAPICustomerQuerySub(pName, pListID, CustomerRet, "", "", pEmail, pOutCnt, Date.MinValue, Date.MinValue, pDoStartingWith, False, Date.MinValue, pOutReason)
                    If aIsNothingOrEmpty(pOutCustomersLO, "") = False Then
                        ThisCustomerListID = CustomerRet.Id
                        ThisCustomerEditSequence = CustomerRet.SyncToken

                        If AddCustomerToARFromRet(CustomerRet, CustomerNdx, True, Nothing, True, "", NotInListDontUseBol, NotInListNdx, pOutReason) = False Then
                            iLocal = iLocal
                            pOutReason = "Add Customer To AR From Ret failed "
                        Else
                            ' A new entry was written at the old CustomerNdx, which the add then
                            ' advanced, so its index is CustomerNdx - 1. For an existing Id, the
                            ' slot index comes back in NotInListNdx.
                            If NotInListDontUseBol = False Then
                                iResult = CustomerNdx - 1
                            Else
                                iResult = NotInListNdx
                            End If
                        End If
                    End If
                End If
            End If
            WhereAt = "GTCN, Not found " & iLocal


            ' This block is reached only when no cached entry was accepted.
            ' ThisCustomerQueriedBol, set from pThisCust, lets only the first this-customer lookup
            ' query the service, unless pIgnoreSettings forces another query.
            If pLstOptCust1Name = False OrElse pIgnoreSettings = True Then

                If pThisCust = False AndAlso pIgnoreSettings = False Then
                    iLocal = iLocal
                    WhereAt = "GTCN, This Cust "
                Else
                    If ThisCustomerQueriedBol = False OrElse pIgnoreSettings = True Then
                        WhereAt = "GTCN, This Cust not Qed "
                        ThisCustomerQueriedBol = pThisCust
                        DidQueryBol = True
                        pOutCustomersLO = QBAPICustomerQuerySub(pName, pListID, CustomerRet, "", "", pEmail, pOutCnt, Date.MinValue, Date.MinValue, pDoStartingWith, False, Date.MinValue, pOutReason)
                        If aIsNothingOrEmpty(pOutCustomersLO, "") = False Then
                            ThisCustomerListID = CustomerRet.Id
                            ThisCustomerEditSequence = CustomerRet.SyncToken

                            If AddCustomerToARFromRet(CustomerRet, CustomerNdx, True, Nothing, True, "", ThisCustDontUseBol, ThisCustNdx, pOutReason) = False Then
                                iLocal = iLocal
                                pOutReason = "Add Customer To AR From Ret failed "
                            Else
                                If ThisCustDontUseBol = False Then
                                    iResult = CustomerNdx - 1
                                Else
                                    iResult = ThisCustNdx
                                End If
                            End If
                        End If
                    End If
                End If
            End If
GetCustEndFast:
            ' pDoQueryAlways refreshes the customer from the service whenever neither earlier path
            ' has queried, including after a cached hit.
            If pDoQueryAlways = True AndAlso DidQueryBol = False Then
                WhereAt = "GTCN, 18028"
                pOutCustomersLO = QBAPICustomerQuerySub(pName, pListID, CustomerRet, "", "", pEmail, pOutCnt, Date.MinValue, Date.MinValue, pDoStartingWith, False, Date.MinValue, pOutReason)

                If aIsNothingOrEmpty(pOutCustomersLO, "") = False Then
                    ThisCustomerEditSequence = CustomerRet.SyncToken

                    ' For a customer that was already cached, only ThisCustomerEditSequence is
                    ' refreshed. The array slot is written only when the customer is added here.
                    If iResult < 0 Then
                        ' iResult is passed as the out index, so the add sets it to -9 first and
                        ' then to the slot it wrote.
                        If AddCustomerToARFromRet(CustomerRet, CustomerNdx, True, Nothing, True, "", B5, iResult, pOutReason) = False Then
                            iLocal = iLocal
                            pOutReason = "Add Customer To AR (18039) From Ret failed "
                        ElseIf B5 = False Then
                            iResult = CustomerNdx - 1
                        End If
                        If iResult > -1 Then
                            CustomerSyncTokenAR(iResult) = ThisCustomerEditSequence
                        End If
                    End If
                Else
                    pOutReason = pOutReason & " not found 18038"
                End If
            End If

            WhereAt = "GTCN, Exit "
        Catch ex As Exception
            pOutReason = "Get This Customer Ndx Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If

            If MyTesting = True Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
' This is the shared exit for blank input and Cust1 hits. It logs the final result and reason.
GetAccountEndFast:
        ThisMsg = "Get This Customer Ndx exit " & iResult & " " & pOutReason & " Name=" & pName & " do Q=" & pDoQueryAlways & " this cust=" & pThisCust
        fnDebug(ThisMsg, 5, False, True, True, False, False)
        Return iResult
    End Function
    ''' <summary>
    ''' Copies one service Customer into the parallel arrays. It returns True once all fields are
    ''' written, and False when pRet is Nothing or an exception occurs. pOutNdx gives the slot
    ''' written, and pOutDontUseCustomerNdxBol is True when an existing slot was reused rather than
    ''' CustomerNdx.
    ''' </summary>
    Public Shared Function AddCustomerToARFromRet(ByRef pRet As Intuit.Ipp.Data.Customer, ByRef pNdx As Integer, Optional ByRef pMarkConfirmed As Boolean = True, Optional ByRef pCustomerDeltaRet As Intuit.Ipp.Data.Customer = Nothing, Optional ByRef pAddToCOl As Boolean = True, Optional ByVal pFrmSettings_cboExternalLinkCustomer_Text As String = "", Optional ByRef pOutDontUseCustomerNdxBol As Boolean = False, Optional ByRef pOutNdx As Integer = -5, Optional ByRef pOutReason As String = "") As Boolean
        Dim iResult As Boolean
        Dim ListID As String, DontUseBol As Boolean, FoundNdx As Int16
        Dim ThisMsg As String

        pOutReason = ""
        Try
            ThisMsg = "Add Customer To AR From Ret Entered "
            fnDebug(ThisMsg, 5, False, True, True, False, False)

            ' The bounds check runs with the target index before any array is written.
            CheckCustomerBounds(False, 500, 100, pNdx, False, False, "")

            pOutDontUseCustomerNdxBol = False
            pOutNdx = -9

            ' The delta record's name is written at pNdx before pRet is checked, so it lands even
            ' when the main copy is abandoned.
            If pCustomerDeltaRet Is Nothing = False Then
                QBGetVal(pCustomerDeltaRet.FullyQualifiedName, CustomerNameAR(pNdx), False, False, False)
            End If
            If pRet Is Nothing Then
                pOutReason = "Ret is nothing "
                GoTo AddCust2ArEnd
            End If

            ListID = pRet.Id

            ' The lookup is by Id, so a customer already cached is updated in place. An index
            ' above 32767 makes CShort throw, and that is handled in the Catch.
            FoundNdx = CShort(Array.IndexOf(CustomerIDAR, ListID))
            pOutNdx = pNdx
            If FoundNdx > -1 Then
                DontUseBol = True
                pOutNdx = FoundNdx
            End If
            ' The slot receives names, type, account number, Id, sync token, tax, currency and
            ' delivery values from pRet.
            QBGetValFN(pRet, CustomerFNAR(pOutNdx), False, False)
            QBGetVal(pRet.FullyQualifiedName, CustomerNameAR(pOutNdx), False, False, False)

            QBGetValRN(pRet.CustomerTypeRef, CustomerTypeAR(pOutNdx), False, False)
            ' Phone, email and Taxable are written only when present on pRet, so a reused slot
            ' keeps its earlier values for any that are missing.
            If Not pRet.AlternatePhone Is Nothing Then
                QBGetVal(pRet.AlternatePhone.FreeFormNumber, CustomerOtherPhAR(pOutNdx), False, False, False)
            End If
            QBGetVal(pRet.AcctNum, CustomerAccntNoAR(pOutNdx), False, False, False)
            If pRet.PrimaryEmailAddr Is Nothing = False Then
                QBGetVal(pRet.PrimaryEmailAddr.Address, CustomerEmailAR(pOutNdx), False, False, False)
            End If
            CustomerIDAR(pOutNdx) = pRet.Id
            CustomerSyncTokenAR(pOutNdx) = pRet.SyncToken
            QBGetValRN(pRet.DefaultTaxCodeRef, CustomerTaxCodeAR(pOutNdx), False, False)
            QBGetValRV(pRet.DefaultTaxCodeRef, CustomerTaxCodeIdAR(pOutNdx), False, False)

            ' When the tax code reference has an Id but no name, the name is filled from TaxCodeAR
            ' by looking up that Id.
            If CustomerTaxCodeAR(pOutNdx) = "" AndAlso CustomerTaxCodeIdAR(pOutNdx) <> "" Then
                Dim LookforNdx As Int16 = GetTaxCodeNdx("", False, CustomerTaxCodeIdAR(pOutNdx), pOutReason)
                If LookforNdx > -1 Then
                    CustomerTaxCodeAR(pOutNdx) = TaxCodeAR(LookforNdx)
                End If
            End If

            CustomerTaxNameAR(pOutNdx) = CustomerTaxCodeAR(pOutNdx)
            QBGetValRN(pRet.CurrencyRef, CustomerCurrencyNameAR(pOutNdx), False, False)
            QBGetValRV(pRet.CurrencyRef, CustomerCurrencyCodeAR(pOutNdx), False, False)
            If pRet.TaxableSpecified Then
                QBGetVal(pRet.Taxable, CustomerTaxableAR(pOutNdx), False, False, False)
            End If

            QBGetVal(pRet.PreferredDeliveryMethod, CustomerDeliveryMethodAR(pOutNdx), False, False, False)
            If pMarkConfirmed = True Then
                CustomerConfirmedAR(pOutNdx) = True
            End If
            If pAddToCOl = True AndAlso pRet Is Nothing = False Then
                If CustomerCollection Is Nothing Then
                    CustomerCollection = New Collection()
                End If
                ' Only new entries go into CustomerCollection. Its Count after Add is the 1-based
                ' position stored in CustomerColPtrRel1AR.
                If DontUseBol = False Then
                    CustomerCollection.Add(pRet)
                    CustomerColPtrRel1AR(pOutNdx) = CustomerCollection.Count
                End If
            End If
            ' CustomerNdx grows only for a new entry, which is what lets callers take CustomerNdx
            ' - 1 as the added index.
            If DontUseBol = False Then
                CustomerNdx = CustomerNdx + 1
            End If
            pOutDontUseCustomerNdxBol = DontUseBol
            iResult = True

AddCust2ArEnd:
        Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Add Customer To AR from Ret Err=" & Err.Number & " " & ex.Message

            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Right(ex.StackTrace, 20)


            If MyTesting = True Then
                pOutReason = pOutReason & " " & ex.StackTrace.ToString
                Stop
            End If

            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
        ThisMsg = "Add Customer To AR from Ret Exit " & iResult & " " & pOutReason & " ndx=" & pNdx & " outNdx=" & pOutNdx
        fnDebug(ThisMsg, 5, False, True, True, False, False)

        Return iResult
    End Function
End Class
