' Builds an unsaved QuickBooks Online sales transaction (Invoice, SalesReceipt or Estimate) from a
' long list of plain string and flag arguments and hands it back through pOutInCommonSalesAddObj.
' The one method resolves names to ids through shared lookup helpers and cached arrays (customers,
' accounts, classes, departments, currencies, exchange rates) or direct queries (terms, payment
' methods). It fills each reference and value on the object in a fixed order. Any failed lookup or
' parse jumps to the shared exit, which returns False with the cause in pOutReason. Option Compare
' Text makes every = and <> string test here case-insensitive, and an optional string left as
' Nothing compares equal to "".
Option Compare Text

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.GlobalTaxService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Returns True only when every step succeeds. No add call is made here, so the caller must
    ''' still send the filled object. The object is late bound, so a property the actual type lacks
    ''' raises an exception, which the outer Catch turns into a False result. Several ByRef outputs
    ''' (customer id, AR account id, ship method id, id, sync token, notes, project flag, reason)
    ''' return resolved values. The parameters named pOutInPaymentMethodId and
    ''' pOutInAccntDepositToId are ByVal, so ids found for them never reach the caller.
    ''' </summary>
    Public Shared Function QBAPICommonSalesAddSub(
                        ByVal pType As String,
                        ByRef pOutInCommonSalesAddObj As Object,
                        ByRef pOutInCustId As String,
                        Optional ByVal pName As String = Nothing,
                        Optional pTxnDate As String = Nothing,
                        Optional pDocNum As String = Nothing,
                        Optional ByVal pRefNoNotUsed As String = "",
                        Optional ByVal pDoLineTest As Boolean = False,
                        Optional ByVal pPrivateNote As String = Nothing,
                        Optional ByVal pCustomerMemo As String = Nothing,
                        Optional ByVal pBillAddrAR As String() = Nothing,
                        Optional ByVal pShipAddrAR As String() = Nothing,
                        Optional ByVal pClass As String = Nothing,
                        Optional ByVal pClassId As String = Nothing,
                        Optional ByVal pPaymentMethod As String = Nothing,
                        Optional ByVal pOutInPaymentMethodId As String = Nothing,
                        Optional ByVal pDueDate As String = Nothing,
                        Optional ByVal pShipDate As String = Nothing,
                        Optional ByVal pShipMethod As String = Nothing,
                        Optional ByRef pOutInShipMethodId As String = Nothing,
                        Optional ByVal pPrintStatus As String = "",
                        Optional ByVal pEmailStatus As String = "",
                        Optional ByVal pAccntRec As String = Nothing,
                        Optional ByRef pOutInAccntRecId As String = Nothing,
                        Optional ByVal pAccntDepositTo As String = "",
                        Optional ByVal pOutInAccntDepositToId As String = "",
                        Optional ByVal pAutoDoc As Boolean = False,
                        Optional ByVal pEmailAddr As String = Nothing,
                        Optional ByVal pUseEmailByDefault As Boolean = True, '3.3.5
                        Optional ByVal pDepartment As String = Nothing,
                        Optional ByVal pDepartmentID As String = Nothing,
                        Optional ByVal pDepartmentErrCausesErr As Boolean = True,
                        Optional ByVal pTerms As String = Nothing,
                        Optional ByVal pTermsID As String = Nothing,
                        Optional pTaxCode As String = Nothing,
                        Optional pTaxCodeID As String = Nothing,
                        Optional ByVal pTaxAmt As Decimal = 0,
                        Optional ByVal pTaxLetQBODo As Boolean = False,
                        Optional ByVal pTaxIncludedStr As String = "",
                        Optional ByVal pApplyTaxAfterDiscount As Boolean = False,
                        Optional ByVal pDoTax As Boolean = True,
                        Optional ByVal pDiscountCode As String = Nothing,
                        Optional ByVal pDiscountCodeID As String = Nothing,
                        Optional ByVal pDiscountAmt As String = Nothing,
                        Optional ByVal pTemplate As String = "",
                        Optional ByVal pTemplateListId As String = "",
                        Optional ByVal pPending As Object = Nothing,
                        Optional ByVal pAllowBlankRefNO As Boolean = False,
                        Optional pPONum As String = "",
                        Optional pRep As String = "",
                        Optional pClearAddObj As Boolean = True,
                        Optional ByRef pLineAR As List(Of Intuit.Ipp.Data.Line) = Nothing,
                        Optional ByVal pLinkedId As String = "",
                        Optional ByVal pLinkedAmt As String = "",
                        Optional ByVal pLinkedType As String = "",
                        Optional ByRef pOutId As String = "",
                        Optional ByRef pOutSyncToken As String = "",
                        Optional ByVal pTrackingNum As String = "",
                        Optional ByVal pAllowDupDocNum As Boolean = False,
                        Optional pIncludeQueryParam As List(Of String) = Nothing,
                        Optional ByVal pAllowIPNPayment As Boolean = True,
                        Optional ByVal pAllowACHPayment As Boolean = True,
                        Optional ByVal pAllowOnlinePayment As Boolean = True,
                        Optional ByVal pAllowCreditCardPayment As Boolean = True,
                        Optional ByVal pCFAR As String() = Nothing,
                        Optional ByVal pPaymentRefNo As String = "",
                        Optional ByVal pCurrencyCode As String = "",
                        Optional ByVal pExchangeRate As String = "",
                        Optional ByVal pAsOfDate As Date = Nothing,
                        Optional ByVal pDepositStr As String = "",
                        Optional ByVal pStatusStr As String = "",
                        Optional ByVal pProjectID As String = "",
                        Optional ByRef pOutInCustomerRet As Customer = Nothing,
                        Optional ByRef pOutFunctionNotes As String = "",
                        Optional ByRef pOutIsProject As Boolean = False,
                        Optional ByRef pOutReason As String = ""
                        ) As Boolean
        'Hit YES to continue, NO to terminate
        Dim QBAPICommonSalesAddSubRet As Boolean
        ' Print and email status start at each enum's zero value and keep it when the supplied
        ' text matches no rule below.
        Dim e_PrintStatus As Intuit.Ipp.Data.PrintStatusEnum
        Dim e_EmailStatus As Intuit.Ipp.Data.EmailStatusEnum
        Dim ExchangeRateVal As Decimal
        Dim Ndx As Integer = 0
        Dim sDateTemp As Date
        Dim ExchangeRateDate As Date
        Dim sARStr As String = ""
        ' Clears the ByRef outputs at entry so that a caller reusing its variables never sees
        ' results left over from a previous call.
        pOutReason = "" ' 3.3.4
        Dim LocalsvrContext As Intuit.Ipp.DataService.DataService = Nothing
        Dim pOutInCommonSalesAddObjType As String = ""
        pOutFunctionNotes = ""
        pOutIsProject = False  '3.3.6
        ' Set only when the customer has to be looked up by name; it stays Nothing when the caller
        ' supplies the id.
        Dim Customer1 As Intuit.Ipp.Data.Customer

        Try

            Const DebugStrEnter As String = "AB API Common Sales Add Sub Entered DoTax="
            ' Logs the tax, status, project and currency inputs on entry; a matching exit line is
            ' logged at ExitFunction.
            fnDebug(DebugStrEnter & pDoTax & " TaxAmt=" & pTaxAmt & " TaxCode=" & pTaxCode & " TaxCodeId=" & pTaxCodeID & " TaxIncl=" & pTaxIncludedStr & " pTaxLetQBODo" & pTaxLetQBODo & " Print=" & pPrintStatus & " Email=" & pEmailStatus & " ProjectId=" & pProjectID & " Curr=" & pCurrencyCode)   '3.3.2 3.5.6 3.8.2j

            Dim sErrNum As String = "" '3.3.5
            Dim sErr As String = "" '3.4.0
            Dim sErrSearch As String = "" '3.4.1
            Dim sQBRefIDTypeLit As String = "" '3.4.2
            Dim sHKType As String = "" '3.4.3
            ' Blanks the reason again, and also resets the id and sync token outputs, so these
            ' reflect only this call.
            pOutReason = "" '3.3.5
            pOutId = ""
            pOutSyncToken = ""
            ' The caller's line list always comes back empty: a new list is made when none was
            ' passed, otherwise the passed list is cleared.
            If pLineAR Is Nothing Then pLineAR = New List(Of Intuit.Ipp.Data.Line) Else pLineAR.Clear() '3.9.0
            If pOutInCommonSalesAddObj IsNot Nothing Then
                ' For an existing object the type is taken from its type name, and a blank pType
                ' is filled from it.
                pOutInCommonSalesAddObjType = GetIppObjType(pOutInCommonSalesAddObj.ToString) '3.4.8.6ii 2/3
                If pType = "" Then
                    pType = pOutInCommonSalesAddObjType  '3.4.8.6ii 3/3
                End If
            Else
                ' A new object is made only for the three listed type texts; any other pType
                ' leaves it Nothing and the check below fails the call.
                Select Case pType
                    Case "I"
                        pOutInCommonSalesAddObj = New Intuit.Ipp.Data.Invoice '3.4.8.6ii
                    Case "SalesReceipt"
                        pOutInCommonSalesAddObj = New Intuit.Ipp.Data.SalesReceipt '3.4.8.6ii
                    Case "Estimate"
                        pOutInCommonSalesAddObj = New Intuit.Ipp.Data.Estimate '3.4.8.6ii
                        ' The Estimate status is applied only when the Estimate is created here,
                        ' not when the caller passes one in.
                        QBSetVal(pOutInCommonSalesAddObj.TxnStatus, pStatusStr)
                End Select
            End If
            If pOutInCommonSalesAddObj Is Nothing Then
                pOutReason = "Command Sales Add obj is nothing type=" & pType '3.3.2 '3.6.8
                GoTo ErrExit '3.0.9
            End If

            ' pType is recomputed from the object itself, so every later type test follows the
            ' object's real type rather than the text passed in.
            pType = GetIppObjType(pOutInCommonSalesAddObj) '3.4.8.6ii

            ' With pClearAddObj set, a customer name or id is required for every type except
            ' SalesReceipt. The same rule is checked again further down without the pClearAddObj
            ' condition.
            If pClearAddObj AndAlso pName = "" AndAlso pOutInCustId = "" AndAlso pType <> "SalesReceipt" Then '3.5.8b
                pOutReason = "Name and ID are blank" '3.3.4
                GoTo ErrExit
            End If

            '3.6.1 Start
            If ProjectsEnabled AndAlso pProjectID = "" AndAlso pOutInCustomerRet Is Nothing AndAlso pName <> "" Then '3.6.6c
                Dim wkFullName As String = pName '3.5.5
                ' sAR is not declared in this method, so splitting here overwrites a shared array
                ' used elsewhere in the class.
                sAR = pName.Split(CChar(":")) '3.5.4b
                Dim projName As String '3.5.4b
                If sAR.Length > 1 Then '3.5.4b
                    projName = sAR.Last '3.5.4 
                    sARStr = sAR.Last '3.5.5
                    sAR(sAR.Length - 1) = ""
                    Dim workFullName As String = Join(sAR, ":")
                    workFullName = Left(workFullName, workFullName.Length - 1)
                    Dim chkPref As Boolean = If(ProjectNamesNot2BUsed = False, projName.StartsWith(ProjectsPrefixQB), False)
                    ' The lookup uses the full colon-joined name. It can also fill
                    ' pOutInCustomerRet, pOutIsProject and pOutReason directly through its ByRef
                    ' arguments.
                    Ndx = GetCustomerNdx(pName, True, False, "", True, "", "", pOutInCustomerRet, "", "", False, "", pOutIsProject, pOutReason)
                    ' Ndx is zero-based while the collection is read at Ndx + 1, so the Count >
                    ' Ndx test keeps Ndx + 1 inside the collection.
                    If Ndx > -1 AndAlso CustomerCollection IsNot Nothing AndAlso CustomerCollection.Count > Ndx Then '3.5.9
                        pOutInCustomerRet = CustomerCollection.Item(Ndx + 1)
                        ' A project match supplies the project id, and the customer id becomes the
                        ' project's parent customer. This lets the CustomerRef below point at the
                        ' parent.
                        If pOutInCustomerRet.IsProject Then
                            pProjectID = pOutInCustomerRet.Id
                            pOutInCustId = pOutInCustomerRet.ParentRef.Value
                        Else
                            ' The note survives to the caller. The reason text set here is cleared
                            ' a few lines below unless housekeeping fails first.
                            pOutFunctionNotes &= "Customer not a project " & pName & " "
                            pOutReason = "Project name not found " & projName & " in " & wkFullName & " "
                            pName = wkFullName  '3.5.5
                        End If
                    Else
                        ' No match leaves pName as the original full name, so the customer lookup
                        ' below searches for that full text.
                        pOutFunctionNotes &= "Project not found " & projName & " in " & wkFullName & " "
                        pName = wkFullName  '3.5.5
                    End If
                End If
            End If

            '3.6.1 End

            Select Case pType
                Case "SalesReceipt" '3.4.8.6ii
                    ' Only SalesReceipt gets the payment reference and an early DocNumber.
                    ' DocNumber is set again below for every type when pDocNum is given.
                    QBSetVal(pOutInCommonSalesAddObj.PaymentRefNum, pPaymentRefNo) '3.3.0b
                    QBSetVal(pOutInCommonSalesAddObj.DocNumber, QBTrunc(pDocNum, QBOFldMaxLen.DocNo), False) '3.4.0.9vi
                Case "I"
                    Ndx = Ndx
            End Select
            '3.4.1 Moved up 3.5.5
            If theContext Is Nothing Then
                If Not QBAPIHouseKeeper(sErrNum, sErr, sErrSearch, sQBRefIDTypeLit, sHKType, theContext, LocalsvrContext, False, Nothing, pOutReason) Then
                    QBAPICommonSalesAddSub = False
                    Exit Function
                End If
            End If
            Dim Serviceq As Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.TaxCode) = New Intuit.Ipp.QueryFilter.QueryService(Of TaxCode)(theContext) '3.9.7b
            ' Drops any reason left by the project step or by housekeeping, so pOutReason only
            ' holds messages from here on.
            pOutReason = ""

            ' Repeats the customer check regardless of pClearAddObj, so a non-SalesReceipt with
            ' neither name nor id always fails here.
            If pOutInCustId = "" AndAlso pName = "" AndAlso pType <> "SalesReceipt" Then '3.5.8
                pOutReason = "pOutInCommonSalesAddObj Customer is missing " '3.3.0e
                GoTo ErrExit
            End If

            If pProjectID <> "" Then '3.6.4d
                pOutInCommonSalesAddObj.ProjectRef = New Intuit.Ipp.Data.ReferenceType '3.6.7c
                pOutInCommonSalesAddObj.ProjectRef.Value = pProjectID '3.6.6b
            End If

            ' Setting pAllowDupDocNum with no list makes a one-entry list holding
            ' "allowduplicatedocnum". A supplied list is used as is and gets no entry added. The
            ' shared context keeps this Include setting, because nothing here resets it.
            If pAllowDupDocNum OrElse pIncludeQueryParam IsNot Nothing Then   '3.0.4
                If pIncludeQueryParam Is Nothing Then
                    pIncludeQueryParam = New List(Of String)
                    pIncludeQueryParam.Add("allowduplicatedocnum")
                    theContext.Include = pIncludeQueryParam '3.0.4
                Else
                    theContext.Include = pIncludeQueryParam '3.0.4
                End If
            End If
            Customer1 = Nothing
            If pName <> "" OrElse pOutInCustId <> "" Then
                ' A name without an id is resolved by query, and the first customer returned is
                ' used when several share the name.
                If pOutInCustId = "" Then '3.0.8
                    Dim CustomerQueryRetAR As List(Of Intuit.Ipp.Data.Customer) = QBAPICustomerQuerySub(pName, Nothing, Nothing, "", "", "", 0, Nothing, Nothing, False, False, Nothing, pOutReason)  '3.0.8 '3.4.5b
                    If CommonStubNew.aIsNothingOrEmpty(CustomerQueryRetAR) Then
                        ' An authorization failure is reported as "could not be obtained" rather
                        ' than "not found", and the lookup's own reason is appended either way.
                        If pOutReason.Contains(Unauthorized401Con) = True Then '3.4.5
                            pOutReason = ("Customer Name could not be obtained in QuickBooks " & pName) & " " & pOutReason
                        Else
                            pOutReason = ("Customer Name was not found in QuickBooks " & pName) & " " & pOutReason
                        End If
                        frmMain_lblMsg_Text = pOutReason
                        GoTo ErrExit
                    Else
                        Customer1 = CustomerQueryRetAR.Item(0)
                        pOutInCustId = Customer1.Id
                    End If
                End If
                pOutInCommonSalesAddObj.CustomerRef = New Intuit.Ipp.Data.ReferenceType
                ' The reference carries both the name as passed and the resolved or supplied id.
                pOutInCommonSalesAddObj.CustomerRef.name = pName
                pOutInCommonSalesAddObj.CustomerRef.Value = pOutInCustId '3.0.6j
            End If
            If pDocNum IsNot Nothing Then
                pOutInCommonSalesAddObj.DocNumber = QBTrunc(pDocNum, QBOFldMaxLen.DocNo) '3.4.0.9vi
            End If

            ' IsDate and Date.Parse both follow the current culture, so the same text is accepted
            ' and read the same way by both. A blank or Nothing date is skipped.
            If pTxnDate <> "" Then
                If Not IsDate(pTxnDate) Then
                    pOutReason = "Invalid TxnDate " & pTxnDate
                    frmMain_lblMsg_Text = pOutReason
                    GoTo ErrExit
                End If
                pOutInCommonSalesAddObj.TxnDate = Date.Parse(pTxnDate)
                pOutInCommonSalesAddObj.TxnDateSpecified = True
            End If

            If pDueDate <> "" Then
                If Not IsDate(pDueDate) Then
                    pOutReason = "Invalid DueDate " & pDueDate
                    frmMain_lblMsg_Text = pOutReason
                    GoTo ErrExit
                End If
                pOutInCommonSalesAddObj.DueDate = Date.Parse(pDueDate)
                pOutInCommonSalesAddObj.DueDateSpecified = True
            End If

            '3.3.5 Start
            pOutInCommonSalesAddObj.BillEmail = New Intuit.Ipp.Data.EmailAddress
            If pEmailAddr = "" Then
                pEmailAddr = GetEmailFromCustomerId(pOutInCustId, pOutReason)
            End If
            If pEmailAddr <> "" Then
                pOutInCommonSalesAddObj.BillEmail.Address = pEmailAddr ' 3.3.5
            End If
            '3.3.5 End
            Dim ThisTxnTaxDetail As New Intuit.Ipp.Data.TxnTaxDetail
            Const TheNdx As Integer = 0
            ' Tax-inclusive pricing is set only outside the US. CBool accepts text such as "True",
            ' "False" or a number; any other text throws, and the outer Catch fails the call.
            If QBCountry <> "US" AndAlso pTaxIncludedStr <> "" AndAlso CBool(pTaxIncludedStr) Then  '3.4.6c
                pOutInCommonSalesAddObj.GlobalTaxCalculation = Intuit.Ipp.Data.GlobalTaxCalculationEnum.TaxInclusive '3.4.6
                pOutInCommonSalesAddObj.GlobalTaxCalculationSpecified = True '3.4.6
            Else
                Ndx = Ndx
            End If

            Dim QBTaxLineDetailObj As New Intuit.Ipp.Data.TaxLineDetail
            ' Tax detail is built when a tax amount is given, when pDoTax is set, or for any
            ' non-US company. Both branches below make the same call.
            If pTaxAmt <> 0 OrElse pDoTax OrElse QBCountry <> "US" Then '3.6.4
                If pTaxCodeID <> "" Then '3.4.1
                    ThisTxnTaxDetail = QBAPITaxLineAdd(pTaxCode, pTaxCodeID, "", pTaxAmt, pTaxLetQBODo, pOutReason) '3.4.2c 3.4.4c
                Else
                    ThisTxnTaxDetail = QBAPITaxLineAdd(pTaxCode, pTaxCodeID, "", pTaxAmt, pTaxLetQBODo, pOutReason) '3.0.6a
                End If

                ' L is set from the constant 0, so a returned detail is always attached to the
                ' transaction.
                If ThisTxnTaxDetail IsNot Nothing Then
                    L = TheNdx
                    If L = 0 Then pOutInCommonSalesAddObj.TxnTaxDetail = ThisTxnTaxDetail
                Else
                    ' A missing tax detail fails the call only when the reason mentions "not
                    ' found" in any letter case. Otherwise the transaction continues with no tax
                    ' detail.
                    If pOutReason <> "" AndAlso pOutReason.ToLower.Contains("not found") Then
                        GoTo ErrExit
                    End If
                End If
            Else
                fnDebug("AB API Common Sales Add Sub not  pTaxAmt <> 0 OrElse pDoTax OrElse QBCountry <> US Then " & pTaxAmt & "/" & pDoTax & "/" & QBCountry)
            End If

            ' When both the AR account name and id are given they are used without a lookup. When
            ' only one is given, the account index fills the other from the parallel name and id
            ' arrays. pOutInAccntRecId is ByRef, so the resolved id goes back to the caller.
            If pAccntRec <> "" OrElse pOutInAccntRecId <> "" Then
                If pAccntRec = "" OrElse pOutInAccntRecId = "" Then
                    Ndx = GetAccountNdx(pAccntRec, False, pOutInAccntRecId, True, "", CType(-3, Intuit.Ipp.Data.AccountTypeEnum), False,
                                        Intuit.Ipp.Data.AccountTypeEnum.Bank, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                    If Ndx < 0 Then
                        pOutReason = "Rec Accnt not found " & pAccntRec & "/" & pOutInAccntRecId

                        GoTo ErrExit
                    Else
                        pAccntRec = AccountFNAR(Ndx)
                        pOutInAccntRecId = AccountIDAR(Ndx)
                    End If
                End If
                If pOutInAccntRecId <> "" Then
                    pOutInCommonSalesAddObj.ARAccountRef = New Intuit.Ipp.Data.ReferenceType With {.name = pAccntRec, .Value = pOutInAccntRecId} '3.4.5b '3.0.4
                End If
            End If '1.2.1

            ' Follows the same one-of-two resolution as the AR account, but both values are ByVal,
            ' so the resolved deposit account stays local.
            If pAccntDepositTo <> "" OrElse pOutInAccntDepositToId <> "" Then  '1.2.6
                If pAccntDepositTo = "" OrElse pOutInAccntDepositToId = "" Then
                    Ndx = GetAccountNdx(pAccntDepositTo, False, pOutInAccntDepositToId, True, "", CType(-3, Intuit.Ipp.Data.AccountTypeEnum), False,
                                        Intuit.Ipp.Data.AccountTypeEnum.Bank, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason) '1.1.1b
                    If Ndx < 0 Then
                        pOutReason = "DepositTo Accnt not found " & pAccntDepositTo & "/" & pOutInAccntDepositToId
                        GoTo ErrExit
                    Else
                        pAccntDepositTo = AccountFNAR(Ndx)
                        pOutInAccntDepositToId = AccountIDAR(Ndx)
                    End If
                End If
                If pOutInAccntDepositToId <> "" Then
                    pOutInCommonSalesAddObj.DepositToAccountRef = New Intuit.Ipp.Data.ReferenceType With {.name = pAccntDepositTo, .Value = pOutInAccntDepositToId} '1.1.3
                End If
            End If

            If pPrivateNote <> "" Then  '3.3.0
                pOutInCommonSalesAddObj.PrivateNote = pPrivateNote ' 3.3.0 '3.4.1
            End If

            If pCustomerMemo <> "" Then '1.1.6
                pOutInCommonSalesAddObj.CustomerMemo = New Intuit.Ipp.Data.MemoRef
                pOutInCommonSalesAddObj.CustomerMemo.Value = pCustomerMemo
            End If

            ' Each entry is either "Name<tab>Value" or a bare value, and DefinitionId is the
            ' entry's position plus one. For example, {"Crew"<tab>"B", "", "7"} gives field "1"
            ' named Crew with value B, nothing for the blank entry, and field "3" with value 7 and
            ' no name.
            If pCFAR IsNot Nothing AndAlso pCFAR.Length > 0 Then '3.0.0
                Dim tmpCustomFieldList As New List(Of CustomField)
                Dim temparCustomField() As CustomField = Nothing
                Dim tempCustomField As CustomField
                ReDim temparCustomField(pCFAR.Length - 1)
                Dim xtArAddr() As String
                ' Ndx doubles as the loop counter here, so any earlier index it held is lost.
                For Ndx = 0 To pCFAR.Length - 1
                    tempCustomField = New CustomField()  ' Create the customField
                    If Trim(Replace(pCFAR(Ndx), vbTab, "")) <> "" Then
                        xtArAddr = pCFAR(Ndx).Split(CChar(vbTab)) '3.0.3 
                        ' Tab-separated parts past the second are ignored.
                        If xtArAddr.Length >= 2 Then
                            tempCustomField.DefinitionId = CStr(Ndx + 1)
                            tempCustomField.Name = xtArAddr(0)
                            tempCustomField.AnyIntuitObject = xtArAddr(1)
                            tempCustomField.Type = CustomFieldTypeEnum.BooleanType
                            tmpCustomFieldList.Add(tempCustomField)
                            temparCustomField(Ndx) = tempCustomField

                        ElseIf xtArAddr.Length = 1 Then
                            tempCustomField.DefinitionId = CStr(Ndx + 1)
                            tempCustomField.AnyIntuitObject = xtArAddr(0)
                            tempCustomField.Type = CustomFieldTypeEnum.BooleanType
                            tmpCustomFieldList.Add(tempCustomField)
                            temparCustomField(Ndx) = tempCustomField

                        End If
                    End If
                Next Ndx
                ' The array keeps one slot per input entry, so blank entries remain Nothing slots
                ' and the length test passes for any non-empty input.
                If temparCustomField IsNot Nothing AndAlso temparCustomField.Count > 0 Then pOutInCommonSalesAddObj.CustomField = temparCustomField '3.4.0.5vi
            End If  '3.0.0

            ' A class given by both name and id is trusted without a lookup. Only a half-given
            ' class is resolved, and both values are replaced from the cached arrays.
            If pClass <> "" AndAlso pClassId <> "" Then
                Ndx = Ndx
            ElseIf pClass <> "" OrElse pClassId <> "" Then
                Ndx = GetClassNdx(pClass, pClassId, True, pOutReason)   '3.0.0
                If Ndx < 0 Then
                    pOutReason = "Class not found " & pClass & "/" & pClassId
                    GoTo ErrExit
                Else
                    pClass = ClassFNAR(Ndx) '3.5.0 3.5.2 3.5.3
                    pClassId = ClassIDAR(Ndx) '3.0.0
                End If
            End If
            ' A ClassRef is made only when a class id is known.
            If Not String.IsNullOrEmpty(pClassId) Then
                pOutInCommonSalesAddObj.ClassRef = New Intuit.Ipp.Data.ReferenceType With {.Value = pClassId, .name = pClass} ' '3.0.0 '3.3.1d 3.3.4 '3.5.8 '3.6.3i
            End If

            ' The ship method text is used as both the reference name and value, and no lookup is
            ' made.
            If pShipMethod <> "" Then '3.0.8
                pOutInCommonSalesAddObj.ShipMethodRef = New Intuit.Ipp.Data.ReferenceType
                pOutInCommonSalesAddObj.ShipMethodRef.name = pShipMethod '3.5.4d
                pOutInCommonSalesAddObj.ShipMethodRef.value = pShipMethod '3.5.4d
            End If

            ' The parsed ship date is written only after TryParse succeeds, so an unparsable date
            ' stops the call with no ShipDate set.
            If aIsNotNil(pShipDate) Then '3.3.7
                If Not Date.TryParse(pShipDate, sDateTemp) Then '3.3.7 '3.4.4c
                    pOutReason = "Invalid Ship Date " & pShipDate
                    pOutReason = "Invalid ShipDate " & pShipDate
                    GoTo ErrExit
                End If
                pOutInCommonSalesAddObj.ShipDate = sDateTemp '3.3.7
                pOutInCommonSalesAddObj.ShipDateSpecified = True '3.3.7
            End If

            ' WhereAt records the step in progress, so an error raised while building an address
            ' can be traced to the bill or ship address.
            WhereAt = "Do pOutInCommonSalesAddObj Bill addr"
            If pBillAddrAR IsNot Nothing Then pOutInCommonSalesAddObj.BillAddr = DoCommonAddr(pBillAddrAR) '3.0.0 '3.3.0
            WhereAt = "Do pOutInCommonSalesAddObj Ship addr"
            If pShipAddrAR IsNot Nothing Then pOutInCommonSalesAddObj.ShipAddr = DoCommonAddr(pShipAddrAR) '3.0.0 '3.3.0
            ' The department is always looked up, even when both name and id are given, and both
            ' values are replaced from the cached arrays.
            If pDepartment <> "" OrElse pDepartmentID <> "" Then '3.6.4d
                Ndx = GetDepartmentNdx(pDepartment, pDepartmentID, False, True, pOutReason)
                If Ndx < 0 Then
                    pOutReason = "Department/Location not found " & pDepartment
                    ' When pDepartmentErrCausesErr is False, a missing department is skipped. The
                    ' call can still return True while pOutReason carries the "not found" text.
                    If pDepartmentErrCausesErr Then
                        GoTo ErrExit
                    End If
                Else
                    pDepartmentID = DepartmentIDAR(Ndx)
                    pDepartment = DepartmentFNAR(Ndx) '3.5.2
                    If pDepartmentID <> "" Then '3.4.3b
                        pOutInCommonSalesAddObj.DepartmentRef = New Intuit.Ipp.Data.ReferenceType With {.name = pDepartment, .Value = pDepartmentID}  '3.4.3 '3.5.5 
                    End If
                End If
            End If

            Dim LTermRefVal As String = Nothing '3.4.8.8o
            ' A terms id is used directly. A terms name alone is queried by exact name, limited to
            ' one result; for example "Net 30" becomes a WHERE Name = clause with that escaped
            ' text in quotes.
            If pTerms <> "" OrElse pTermsID <> "" Then          '3.0.0 '3.4.8
                LTermRefVal = pTermsID '3.4.8.8n
                If LTermRefVal = "" Then '3.4.8.8n
                    sARStr = Convert.ToString("SELECT * FROM Term WHERE Name = '") & EscapeQBOFld(pTerms) & "' MaxResults 1"  '3.5.0e
                    Dim QueryServiceT As Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.Term) = New Intuit.Ipp.QueryFilter.QueryService(Of Term)(theContext) '3.4.8.8n
                    WhereAt = "Terms Not Found " & pTerms
                    Dim termRet As Term
                    ' FirstOrDefault yields Nothing when the query returns no rows, which is the
                    ' not-found case tested next.
                    termRet = QueryServiceT.ExecuteIdsQuery(sARStr).FirstOrDefault '3.4.8.8n
                    If termRet Is Nothing Then
                        pOutReason = "Term not found " & pTerms  '3.0.8
                        GoTo ErrExit
                    End If
                    WhereAt = "Terms Found"
                    LTermRefVal = termRet.Id
                End If
                If Not String.IsNullOrEmpty(LTermRefVal) Then '3.4.8.8o
                    pOutInCommonSalesAddObj.SalesTermRef = New Intuit.Ipp.Data.ReferenceType '3.4.8.8n
                    pOutInCommonSalesAddObj.SalesTermRef.Value = LTermRefVal '3.4.8.8n
                    ' The reference name is filled only when the caller gave a terms name; an
                    ' id-only reference carries just the value.
                    If pTerms <> "" Then '3.4.7f
                        pOutInCommonSalesAddObj.SalesTermRef.name = pTerms '3.5.5
                    End If
                End If
            End If

            If pPaymentMethod <> "" OrElse pOutInPaymentMethodId <> "" Then '3.4.8.8p
                ' A name alone is looked up. When the caller supplies an id, it is used without a
                ' lookup.
                If pOutInPaymentMethodId = "" Then             '1.2.6 3.4.8.8p  '3.4.8.9s
                    Dim PaymentMethodQueryRetAR As List(Of Intuit.Ipp.Data.PaymentMethod) = QBAPIPaymentMethodQuerySub(pPaymentMethod, Nothing, pOutInPaymentMethodId, pOutReason) '3.4.9
                    If CommonStubNew.aIsNothingOrEmpty(PaymentMethodQueryRetAR) Then
                        pOutReason = "Payment method not found " & pPaymentMethod
                        GoTo ErrExit
                    Else
                        ' The first payment method returned supplies both the id and the name
                        ' written to the reference.
                        pOutInPaymentMethodId = PaymentMethodQueryRetAR.Item(0).Id  '3.4.8.8p 3.4.9
                        pOutInCommonSalesAddObj.PaymentMethodRef = New Intuit.Ipp.Data.ReferenceType With {.Value = pOutInPaymentMethodId, .name = PaymentMethodQueryRetAR.Item(0).Name} '3.4.8.3n
                    End If
                Else
                    pOutInCommonSalesAddObj.PaymentMethodRef = New Intuit.Ipp.Data.ReferenceType With {.Value = pOutInPaymentMethodId, .name = pPaymentMethod}
                End If
            End If

            QBSetVal(pOutInCommonSalesAddObj.TrackingNum, QBTrunc(pTrackingNum, QBOFldMaxLen.TrackingNum)) '3.6.2f
            QBSetVal(pOutInCommonSalesAddObj.PONumber, pPONum) '3.9.1 '

            ' The text is parsed straight into the Deposit property; DepositSpecified is set only
            ' after a successful parse.
            If pDepositStr <> "" Then
                If Not Decimal.TryParse(pDepositStr, pOutInCommonSalesAddObj.Deposit) Then '3.6.8
                    pOutReason = "Deposit amount is invalid " & pDepositStr '3.6.8
                    GoTo ErrExit
                End If
                pOutInCommonSalesAddObj.DepositSpecified = True '3.4.6f
            End If

            ' Currency is set only for a code other than the home currency, so passing the home
            ' code leaves CurrencyRef unset.
            If pCurrencyCode <> "" AndAlso pCurrencyCode <> QBHomeCurrencyCode Then   '3.8.0
                pOutInCommonSalesAddObj.CurrencyRef = New Intuit.Ipp.Data.ReferenceType With {.Value = pCurrencyCode}
                ' Without an explicit rate the currency code must exist in the cached currency
                ' list before any rate lookup.
                If pExchangeRate = "" Then
                    Ndx = GetCurrencyNdx("", pCurrencyCode, "", False, True, pOutReason) '3.8.2
                    If Ndx < 0 Then
                        pOutReason = "Currency code not found " & pCurrencyCode
                        GoTo ErrExit
                    End If
                End If
                If pExchangeRate <> "" Then
                    If Not Decimal.TryParse(pExchangeRate, pOutInCommonSalesAddObj.ExchangeRate) Then
                        pOutReason = "Exchange rate is invalid " & pExchangeRate
                        GoTo ErrExit
                    End If
                Else
                    ' The rate key is the currency code followed by the date in yyyy-MM-dd form.
                    ' The date is the transaction date unless pAsOfDate is given. A blank pTxnDate
                    ' makes CDate throw, and the outer Catch fails the call.
                    If pAsOfDate = Nothing Then '3.9.7a
                        ExchangeRateDate = CDate(pTxnDate)
                        sARStr = pCurrencyCode & Format(ExchangeRateDate, "yyyy-MM-dd") '3.9.6
                    Else
                        sARStr = pCurrencyCode & Format(pAsOfDate, "yyyy-MM-dd") '3.9.6
                    End If
                    Ndx = GetExchangeRateNdx(sARStr, ExchangeRateVal, False, pOutReason)
                    If Ndx < 0 Then
                        pOutReason = "Exchange Rate for Currency/date not found " & sARStr
                        GoTo ErrExit
                    Else
                        ' A negative cached rate fails the call; zero is not rejected here.
                        If ExchangeRateVal < 0 Then  '3.8.7b
                            pOutReason = "Exchange Rate for Currency/date not invalid key=" & sARStr & " rate=" & ExchangeRateVal
                            GoTo ErrExit
                        End If
                        pOutInCommonSalesAddObj.ExchangeRate = ExchangeRateVal
                    End If
                End If

                ' ExchangeRateSpecified is set on both the explicit and the looked-up path, so the
                ' rate is serialized with the object.
                pOutInCommonSalesAddObj.ExchangeRateSpecified = True
            End If '3.8.0

            ' These payment flags are set on any Invoice, whether supplied or created here.
            If TypeOf pOutInCommonSalesAddObj Is Intuit.Ipp.Data.Invoice Then '3.8.9a
                ' Each value is paired with its Specified flag. The serializer omits a value whose
                ' flag is left False, so setting only the value would have no effect.
                pOutInCommonSalesAddObj.AllowIPNPayment = pAllowIPNPayment '3.4.2
                pOutInCommonSalesAddObj.AllowIPNPaymentSpecified = True '3.4.2
                pOutInCommonSalesAddObj.AllowOnlineACHPayment = pAllowACHPayment '3.8.9
                pOutInCommonSalesAddObj.AllowOnlineACHPaymentSpecified = True '3.8.9
                pOutInCommonSalesAddObj.AllowOnlinePayment = pAllowOnlinePayment '3.8.9
                pOutInCommonSalesAddObj.AllowOnlinePaymentSpecified = True '3.8.9
                pOutInCommonSalesAddObj.AllowOnlineCreditCardPayment = pAllowCreditCardPayment '3.8.9
                pOutInCommonSalesAddObj.AllowOnlineCreditCardPaymentSpecified = True '3.8.9
            End If '3.8.9a qb errcode=6000 message="QuickBooks error 6000: Entity: Invoice with Id 555 not updated, error is -11142: The text value you have entered is too long. Your entry: 'com.intuit.xml.sdk.connector.rpcclient.RpcException: ERROR: -11142, COM error: hr = 0X80040428' in TxnID recordset: {555}. (6000)" type="Application" code="6000" element="Fault" ts="2019-07-08T13:27:36.29-07:00"

            ' A numeric status is cast straight to the enum. Text starting with "Need" (a
            ' case-sensitive StartsWith) or with T or Y maps to NeedToPrint; for example "Yes"
            ' gives Y. Other text leaves the enum's zero value. Text "1" is numeric, so it takes
            ' the cast branch.
            If pPrintStatus <> "" Then '3.5.6
                Ern = 0
                Erd = ""
                sARStr = UCase(Left(pPrintStatus, 1)) '3.8.5a
                If IsNumeric(pPrintStatus) Then  '3.8.5a 3.8.5y
                    e_PrintStatus = CInt(pPrintStatus) '3.8.5a
                ElseIf pPrintStatus.StartsWith("Need") OrElse sARStr = "T" OrElse sARStr = "Y" OrElse sARStr = "1" Then '3.8.5 '3.8.5a
                    e_PrintStatus = PrintStatusEnum.NeedToPrint
                End If
                ' A failed assignment, such as a number outside the enum, is caught here and
                ' appended to pOutReason. The call still succeeds.
                Try '3.8.5a
                    pOutInCommonSalesAddObj.PrintStatus = e_PrintStatus
                    pOutInCommonSalesAddObj.PrintStatusSpecified = True
                Catch ex As Exception '3.8.5x
                    Ern = Err.Number
                    Erd = ex.Message
                    pOutReason &= " Print status failed " & Ern & " " & Erd '3.8.9y
                End Try
            End If

            ' Email status follows the same mapping as print status, using NeedToSend, and
            ' failures are likewise appended to the reason.
            If pEmailStatus <> "" Then '150.0 
                Ern = 0
                Erd = ""
                sARStr = UCase(Left(pEmailStatus, 1)) '3.8.5a
                If IsNumeric(pEmailStatus) Then  '3.8.5a 3.8.5y
                    e_EmailStatus = CInt(pEmailStatus) '3.8.5a
                ElseIf pEmailStatus.StartsWith("Need") OrElse sARStr = "T" OrElse sARStr = "Y" OrElse sARStr = "1" Then '3.8.5
                    e_EmailStatus = EmailStatusEnum.NeedToSend
                End If
                Try '3.8.5x
                    pOutInCommonSalesAddObj.EmailStatus = e_EmailStatus
                    pOutInCommonSalesAddObj.EmailStatusSpecified = True
                Catch ex As Exception '3.8.5x
                    Ern = Err.Number
                    Erd = ex.Message
                    pOutReason &= " Email status failed " & Ern & " " & Erd
                End Try
            End If

            ' This is the only place the result becomes True. Id and sync token are copied back
            ' from the object, and are empty unless the object already carried them.
            QBAPICommonSalesAddSubRet = True '3.0.5  3.4.1
            pOutId = pOutInCommonSalesAddObj.id '3.5.9iv
            pOutSyncToken = pOutInCommonSalesAddObj.synctoken '3.6.8d
            GoTo ExitFunction
        Catch ex As Exception
            Ern = Err.Number '3.2.4
            Erd = ex.Message
            ' The reason combines the error number, the message and, when present, the inner
            ' exception's message, which often holds the service's detail.
            pOutReason = ("AB API Common Sales Add Sub Err=" & Err.Number) & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message '3.9.2
            Right(ex.StackTrace, 20)
            ' When MyTesting is set, execution halts here in the debugger before the error is
            ' reported.
            If MyTesting Then Stop ' Force debug
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)  '3.0.0 3.3.4  '3.9.6
        End Try

' Both labels mark the same point. Error jumps leave the result at its False default, and the
' success path arrives with it True.
ErrExit:
ExitFunction:
        Const DebugStrExit As String = "AB API Common Sales Add Sub Exit "
        ' Logs the outcome, the reason, the notes, the resolved type and the id for every path
        ' except the early housekeeping exit.
        fnDebug(DebugStrExit & QBAPICommonSalesAddSubRet & " " & pOutReason & " FunctionNotes=" & pOutFunctionNotes & " type=" & pType & " Id=" & pOutId) '3.3.2 3.3.4 '3.4.1
        Return QBAPICommonSalesAddSubRet
    End Function

End Class
