' Builds QuickBooks Online expense lines from string inputs and appends them to a list of lines
' that the caller owns. Two kinds of line are built: item-based and account-based. Each builder
' first calls QBAPIHouseKeeper when the shared theContext is unset. It then turns names into IDs
' through lookup helpers: item and class queries, plus customer and account index lookups into
' parallel ID and name arrays. Finally it fills a detail object, attaches it to a Line through
' AnyIntuitObject and adds that Line to the list. Callers either pass pClear to start a fresh list
' or let lines build up over several calls, and they read any failure from pOutReason. Option
' Compare Text makes string = and <> comparisons case-insensitive.
Option Compare Text

Imports System
Imports System.Collections.Generic
Imports System.Web.Script.Serialization

Imports Microsoft.VisualBasic

Imports Intuit.Ipp.OAuth2PlatformClient
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Services
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Utility
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService



Imports DevDefined.OAuth
Imports DevDefined.OAuth.Framework
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Provider
Imports DevDefined.OAuth.Storage

Partial Public Class QBAPIV3Cl


    ''' <summary>
    ''' Uses none of its line, list or value arguments and always returns False, because assigning
    ''' Nothing to a Boolean result gives False. The only other thing it does is log that result
    ''' together with the pOutReason passed in.
    ''' </summary>
    Public Shared Function QBAPIAddExpenseLineCommon(ByRef pLine As Line, ByRef pSLine As ItemBasedExpenseLineDetail, ByRef pLineAR As List(Of Intuit.Ipp.Data.Line), pItemName As String,
                                                Optional pItemId As String = Nothing, Optional pDesc As String = Nothing, Optional pUnitPrice As String = Nothing, Optional pQty As String = Nothing, Optional pAmt As String = Nothing,
                                                Optional pRatePercentNotUsed As String = Nothing, Optional pTaxCode As String = Nothing, Optional pServiceDate As String = Nothing,
                                                Optional pClass As String = Nothing, Optional pClassID As String = Nothing,
                                                Optional pMarkUpPercentBase As String = Nothing, Optional pMarkUpValue As String = Nothing, Optional pMarkUpPC As String = Nothing, Optional pMarkUpPriceLevel As String = Nothing,
                                                Optional pCust As String = "", Optional ByRef pOutInCustId As String = "", Optional pClear As Boolean = False, Optional pAddTo As Boolean = True,
                                                Optional ByRef pOutReason As String = "") As Boolean

        QBAPIAddExpenseLineCommon = Nothing
        CommonStubNew.fnDebug("AB API Add Expense Line Common Exit " & QBAPIAddExpenseLineCommon & " " & pOutReason, 5, False, True, True, False, False)

    End Function

    'acct, itm, amt, etc ALWAYS are present to the right of anything left out, e.g. to provide acct, ID must be present
    Public Shared Function QBAPIAddItemBasedExpenseLine(ByRef pLineAR As List(Of Line), pItemName As String,
                                                        Optional pItemId As String = Nothing, Optional pDesc As String = Nothing, Optional pUnitPrice As String = Nothing, Optional pQty As String = Nothing, Optional pAmt As String = Nothing,
                                                        Optional pRatePercentNotUsed As String = Nothing, Optional pTaxCode As String = Nothing, Optional pServiceDate As String = Nothing,
                                                        Optional pClass As String = Nothing, Optional ByRef pOutInClassID As String = Nothing,
                                                        Optional pMarkUpPercentBase As String = Nothing, Optional pMarkUpValue As String = Nothing, Optional pMarkUpPC As String = Nothing, Optional pMarkUpPriceLevel As String = Nothing,
                                                        Optional pCust As String = "", Optional pOutInCustId As String = "", Optional pClear As Boolean = False, Optional pBillable As String = "",
                                                        Optional ByRef pOutIsProject As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean

        Dim NdxCustomer As Integer = 0
        Dim LBillable As String = ""
        ' Nothing converts to False for a Boolean, so every early Return or GoTo reports failure
        ' until the line is actually added near the end.
        Dim pSuccess As Boolean = Nothing

        Dim pErrorCode As String = ""
        Dim pGotQBInfo As String = ""
        Dim pInQBRealm As String = ""
        Dim pInOAuthToken As String = ""
        Dim pInOauthTokenSecret As String = ""

        ' Starts from the shared data service and context. These locals are only handed to
        ' QBAPIHouseKeeper below and are not read again in this method.
        Dim pDataService As Intuit.Ipp.DataService.DataService = TheDataService
        Dim pvContext As Intuit.Ipp.Core.ServiceContext = theContext

        pOutReason = ""
        pOutIsProject = False

        Dim pLine As Intuit.Ipp.Data.Line
        Dim pSLine As Intuit.Ipp.Data.ItemBasedExpenseLineDetail
        Dim TheItem As Intuit.Ipp.Data.Item
        Dim sqty As Decimal, samt As Decimal, sunitprice As Decimal

        Try
            Dim tWhere As String = "QB API Add Item Based Expense Line Entered "
            CommonStubNew.fnDebug(tWhere, 5, False, True, True, False, False)

            ' Derives a missing amount before any parsing. With no quantity, the unit price
            ' becomes the amount. Otherwise Val(qty)*Val(price) is formatted with FormatAmt: qty
            ' "3" and price "2.50" give 7.5. Val returns 0 for an empty price, so a quantity with
            ' no price yields a formatted zero rather than an empty amount. In VB a Nothing string
            ' equals "", so an omitted amount takes this branch as well.
            If pAmt = "" Then
                If pQty = "" Then
                    pAmt = pUnitPrice
                Else
                    CommonStubNew.D = Val(pQty) * Val(pUnitPrice)
                    pAmt = Format(CommonStubNew.D, CommonStubNew.FormatAmt)
                End If
            End If
            pLine = New Intuit.Ipp.Data.Line()
            pSLine = New Intuit.Ipp.Data.ItemBasedExpenseLineDetail()

            ' Sets up the connection only when no shared context exists yet. If that fails, the
            ' method returns at once, before the exit log is written.
            If theContext Is Nothing Then
                If Not QBAPIHouseKeeper(pErrorCode, pGotQBInfo, pInQBRealm, pInOAuthToken, pInOauthTokenSecret, pvContext, pDataService, False, Nothing, pOutReason) Then
                    pOutReason = "abapi House Keeper Failed " + pOutReason
                    Return False
                End If
            End If

            TheItem = New Intuit.Ipp.Data.Item

            'AB Also see Line comment
            If pClear OrElse pLineAR Is Nothing Then
                pLineAR = New List(Of Intuit.Ipp.Data.Line)
            End If

            sqty = 0
            samt = 0
            sunitprice = 0
            pOutReason = "Adding Item Based Exp for item=" & pItemName
            ' A name triggers an item query and takes the first match's name and ID. A bare
            ' pItemId is used as given with no lookup. If neither is supplied, the line gets no
            ' ItemRef.
            If aIsNotNil(pItemName) Then
                Dim tTheItemName As String = pItemName
                Dim tId = QBAPIItemQuerySub(tTheItemName, Nothing, "", False, -1, "", Nothing, True, True, False, ENMatchCriterion.enDefault, "", "", False, "", False, Nothing, 0, -33, -3, Nothing, Nothing, False, "", "", "", "", "", "", "", "", "", "", False, "", "")
                ' Returning pSuccess here gives False and skips the exit log at Returning.
                If tId Is Nothing OrElse tId.Count < 1 Then
                    pOutReason = "item not found " & pItemName
                    Return pSuccess
                End If
                Dim tItemId As String = tId(0).Id
                TheItem = tId(0) 'returns an array of items
                pSLine.ItemRef = New Intuit.Ipp.Data.ReferenceType With {.name = TheItem.Name, .Value = TheItem.Id}
            Else
                If Not String.IsNullOrEmpty(pItemId) Then
                    pSLine.ItemRef = New Intuit.Ipp.Data.ReferenceType With {.name = pItemName, .Value = pItemId}
                End If
            End If
            CommonStubNew.WhereAt = "item=" & pItemName & " Have item "

            If Not String.IsNullOrEmpty(pDesc) Then pLine.Description = pDesc

            pLine.DetailType = LineDetailTypeEnum.ItemBasedExpenseLineDetail
            pLine.DetailTypeSpecified = True

            ' A quantity that fails to parse is silently ignored: Qty stays unspecified and sqty
            ' is left at 0.
            If Not String.IsNullOrEmpty(pQty) Then
                If Decimal.TryParse(pQty, sqty) Then
                    pSLine.Qty = sqty
                    pSLine.QtySpecified = True
                End If
            End If
            If Not String.IsNullOrEmpty(pUnitPrice) Then
                If Decimal.TryParse(pUnitPrice, sunitprice) Then
                    ' In this detail type the unit price is stored in the choice field
                    ' AnyIntuitObject. ItemElementName tells the serializer which element that
                    ' object stands for.
                    pSLine.AnyIntuitObject = sunitprice
                    pSLine.ItemElementName = ItemChoiceType.UnitPrice
                End If
            End If

            ' Because of the defaulting at the top, pAmt can only be empty here when quantity and
            ' unit price are both empty. That case is rejected.
            If String.IsNullOrEmpty(pAmt) Then
                If String.IsNullOrEmpty(pQty) AndAlso String.IsNullOrEmpty(pUnitPrice) Then
                    pOutReason = "No Amount, Price or Qty "
                    Return False
                Else
                    samt = sqty * sunitprice
                    pLine.Amount = samt
                    pLine.AmountSpecified = True
                End If
            Else
                ' An amount given as text must parse as Decimal. Otherwise the method jumps to
                ' Returning with False and the bad value in pOutReason.
                If Decimal.TryParse(pAmt, samt) Then
                    pLine.Amount = samt
                    pLine.AmountSpecified = True
                Else
                    NdxCustomer = 2
                    pOutReason = "Invalid Amt " & pAmt
                    GoTo Returning
                End If
            End If
            If String.IsNullOrEmpty(pQty) Then pQty = "1"

            pOutReason = " Do Taxes"
            ' Because Nothing <> "" is False in VB, an omitted tax code adds no TaxCodeRef. The
            ' code is passed through as a raw ID with no lookup.
            If pTaxCode <> "" Then
                pSLine.TaxCodeRef = New Intuit.Ipp.Data.ReferenceType With {.Value = pTaxCode}
            End If

            CommonStubNew.WhereAt = "Do Class"
            ' A class ID the caller supplies is used directly. Otherwise the class is found by
            ' name and its first match's ID is written back through ByRef pOutInClassID, so a
            ' caller that reuses the variable skips the query on later lines.
            If Not String.IsNullOrEmpty(pClass) OrElse Not String.IsNullOrEmpty(pOutInClassID) Then
                If String.IsNullOrEmpty(pOutInClassID) Then
                    Dim TRet As List(Of Intuit.Ipp.Data.Class) = QBAPIClassQuerySub(pClass, Nothing, Nothing, "", Nothing, Nothing, Nothing, False, "")
                    If TRet Is Nothing OrElse TRet.Count < 1 Then
                        pOutReason = "Class not found " & pClass
                        Return pSuccess
                    End If
                    pOutInClassID = TRet(0).Id
                End If
                If Not String.IsNullOrEmpty(pOutInClassID) Then
                    pSLine.ClassRef = New Intuit.Ipp.Data.ReferenceType
                    pSLine.ClassRef.Value = pOutInClassID
                End If
            End If


            ' GetCustomerNdx returns an index into the parallel CustomerFNAR and CustomerIDAR
            ' arrays, with a negative value meaning not found. It also sets pOutIsProject. pCust
            ' and pOutInCustId are passed by value here, so the resolved name and ID do not reach
            ' the caller.
            If pOutInCustId <> "" OrElse pCust <> "" Then
                NdxCustomer = GetCustomerNdx(pCust, True, False, "", True, pOutInCustId, "", Nothing, "", "", False, "", pOutIsProject, pOutReason)

                If NdxCustomer < 0 Then
                    pOutReason = "Customer not found in QuickBooks " & pCust
                    GoTo Returning
                Else
                    pCust = CustomerFNAR(NdxCustomer)
                    pOutInCustId = CustomerIDAR(NdxCustomer)
                    pSLine.CustomerRef = New Intuit.Ipp.Data.ReferenceType With {.Value = pOutInCustId}
                    ' When a customer is attached and no billable flag was given, the flag
                    ' defaults to billable.
                    If pBillable = "" Then pBillable = "B"
                End If
            End If

            ' Only the first character counts, upper-cased: "yes", "B" and "1" mark the line
            ' Billable, and any other non-empty value, such as "N", marks it NotBillable. Billable
            ' needs a CustomerRef, so a line with a billable flag but no customer fails.
            If pBillable <> "" Then
                LBillable = Microsoft.VisualBasic.Left(pBillable, 1).ToUpper
                If LBillable = "B" OrElse LBillable = "Y" OrElse LBillable = "Y" OrElse LBillable = "1" Then
                    If pSLine.CustomerRef Is Nothing Then
                        pOutReason = "Billable requires a customer "
                        GoTo Returning
                    End If
                    pSLine.BillableStatus = BillableStatusEnum.Billable
                    pSLine.BillableStatusSpecified = True
                Else
                    pSLine.BillableStatus = BillableStatusEnum.NotBillable
                    pSLine.BillableStatusSpecified = True
                End If
            End If

            ' The Line carries its detail through AnyIntuitObject. DetailType was set earlier to
            ' match it, and the line is only appended once every check has passed.
            pLine.AnyIntuitObject = pSLine
            pLineAR.Add(pLine)
            pSuccess = True

        Catch ex As Exception
            ' Saves the error number and message in shared CommonStubNew fields and folds in the
            ' inner exception's message. It breaks into the debugger only when MyTesting is set,
            ' then reports through DoErrorsNoReturn. pSuccess stays False and control falls
            ' through to Returning.
            CommonStubNew.Ern = Err.Number
            CommonStubNew.Erd = ex.Message
            pOutReason = "AB API Add Item Based Expense Line Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then
                Debugger.Break()
            End If
            CommonStubNew.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CommonStubNew.InCntWorkingOn & vbTab & CommonStubNew.TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try

' Shared exit for the GoTo paths and the normal path. The earlier Return statements bypass this
' log.
Returning:

        CommonStubNew.fnDebug("AB API Add Item Based Expense Line exit " & pSuccess & " " & pOutReason, 5, False, True, True, False, False)

        Return pSuccess

    End Function

    ''' <summary>
    ''' Builds an account-based expense line. Unlike the item-based version, the amount is mandatory
    ''' and is never derived. A vendor alone adds nothing, and no default billable status is applied
    ''' when a customer is present.
    ''' </summary>
    Public Shared Function QBAPIAccountBasedExpenseLineAdd(ByRef pLineAR As List(Of Line), pAmt As String, Optional pAccountName As String = "",
                                                            Optional ByRef pOutInAccountId As String = "", Optional pDesc As String = Nothing,
                                                            Optional pTaxCode As String = Nothing, Optional pServiceDate As String = Nothing,
                                                            Optional pClass As String = Nothing, Optional ByRef pOutInClassID As String = Nothing,
                                                            Optional pCust As String = "", Optional ByRef pOutInCustID As String = "",
                                                            Optional pVend As String = "", Optional ByRef pOutInVendID As String = "",
                                                             Optional ByRef pAccountObj As Account = Nothing,
                                                            Optional pBillableStatus As String = "", Optional pClear As Boolean = False, Optional pBillable As String = "",
                                                            Optional ByRef pOutIsProject As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean

        Dim NdxCustomer As Integer = 0
        Dim LBillable As String = ""
        Dim LCustInfo As String = ""
        Dim pSuccess As Boolean = Nothing

        Dim pErrorCode As String = ""
        Dim pGotQBInfo As String = ""
        Dim pInQBRealm As String = ""
        Dim pInOAuthToken As String = ""
        Dim pInOauthTokenSecret As String = ""

        ' Unlike the item-based builder, these start empty. They are only filled by
        ' QBAPIHouseKeeper and are not read afterwards.
        Dim pDataService As Intuit.Ipp.DataService.DataService = Nothing
        Dim pvContext As Intuit.Ipp.Core.ServiceContext = Nothing

        pOutIsProject = False

        Dim TheAmt As Decimal

        Dim tWhere As String = "QB API Account Based Expense Line Add Entered "
        CommonStubNew.fnDebug(tWhere, 5, False, True, True, False, False)

        If theContext Is Nothing Then
            ' A failed setup jumps to LExit, so this path is logged before False is returned.
            If Not QBAPIHouseKeeper(pErrorCode, pGotQBInfo, pInQBRealm, pInOAuthToken, pInOauthTokenSecret, pvContext, pDataService, False, Nothing, pOutReason) Then
                pOutReason = "abapi House Keeper Failed " + pOutReason
                GoTo LExit
            End If
        End If

        If pClear OrElse pLineAR Is Nothing Then
            pLineAR = New List(Of Intuit.Ipp.Data.Line)
        End If
        TheAmt = 0
        pOutReason = "Adding Account Based Exp for Account=" & pAccountName
        Try
            Dim pL As New Intuit.Ipp.Data.Line
            Dim pABE As New AccountBasedExpenseLineDetail
            ' GetAccountNdx returns an index into the parallel AccountIDAR and AccountFNAR arrays,
            ' with a negative value meaning not found. The resolved ID and full name replace the
            ' inputs, and the ByRef pOutInAccountId hands the ID back to the caller. If neither a
            ' name nor an ID is given, the line gets no AccountRef.
            If (pAccountName <> "" OrElse pOutInAccountId <> "") = True Then
                NdxCustomer = GetAccountNdx(pAccountName, False, pOutInAccountId, True, "", -3, False, 0, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                ' This early Return gives False without the LExit log.
                If NdxCustomer < 0 Then
                    pOutReason = "Account not found " & pAccountName & "/" & pOutInAccountId
                    Return pSuccess
                End If
                pOutInAccountId = AccountIDAR(NdxCustomer)
                pAccountName = AccountFNAR(NdxCustomer)
                pABE.AccountRef = New Intuit.Ipp.Data.ReferenceType With {.name = pAccountName, .Value = pOutInAccountId}
            Else
                If pOutInAccountId <> "" Then pABE.AccountRef = New Intuit.Ipp.Data.ReferenceType With {.name = pAccountName, .Value = pOutInAccountId}
            End If
            pOutReason = " Account=" & pAccountName & " Have Account "

            ' Descriptions are cut to their first 100 characters, and shorter text is kept whole.
            If Not String.IsNullOrEmpty(pDesc) Then pL.Description = Microsoft.VisualBasic.Left(pDesc, 100)

            pL.DetailType = LineDetailTypeEnum.AccountBasedExpenseLineDetail
            pL.DetailTypeSpecified = True

            If String.IsNullOrEmpty(pAmt) Then
                pOutReason = "Amount Missing"
                GoTo LExit
            Else
                ' The amount must parse as Decimal. A missing or unparsable value exits through
                ' LExit with the reason set.
                If Decimal.TryParse(pAmt, TheAmt) Then
                    pL.Amount = TheAmt
                    pL.AmountSpecified = True
                Else
                    pOutReason = "Invalid Amt " & pAmt
                    GoTo LExit
                End If
            End If
            pOutReason = " Do Taxes"
            If Not String.IsNullOrEmpty(pTaxCode) Then
                pABE.TaxCodeRef = New Intuit.Ipp.Data.ReferenceType With {.Value = pTaxCode}
            End If

            CommonStubNew.WhereAt = "Do Class"
            ' Works like the item-based class handling, except that a failed lookup goes through
            ' LExit and so is logged.
            If Not String.IsNullOrEmpty(pClass) OrElse Not String.IsNullOrEmpty(pOutInClassID) Then
                If String.IsNullOrEmpty(pOutInClassID) Then
                    Dim TRet As List(Of Intuit.Ipp.Data.Class) = QBAPIClassQuerySub(pClass, Nothing, Nothing, "", Nothing, Nothing, Nothing, False, "")
                    If TRet Is Nothing OrElse TRet.Count < 1 Then
                        pOutReason = "Class not found " & pClass
                        GoTo LExit
                    End If
                    pOutInClassID = TRet(0).Id
                End If
                If Not String.IsNullOrEmpty(pOutInClassID) Then
                    pABE.ClassRef = New Intuit.Ipp.Data.ReferenceType
                    pABE.ClassRef.Value = pOutInClassID
                End If
            End If

            CommonStubNew.WhereAt = "Do Cust"
            ' The customer lookup runs only when no ID was supplied. A supplied ID is used as-is,
            ' with pCust as the reference name.
            If pCust <> "" OrElse pOutInCustID <> "" Then
                If pOutInCustID = "" Then
                    NdxCustomer = GetCustomerNdx(pCust, True, False, "", True, pOutInCustID, LCustInfo, CustomerRet, "", "", False, "", pOutIsProject, pOutReason)

                    If NdxCustomer < 0 Then
                        pOutReason = " Customer not found " & pCust
                        GoTo LExit
                    Else
                        pOutInCustID = pOutInCustID
                    End If
                End If
                If pOutInCustID <> "" Then
                    pABE.CustomerRef = New Intuit.Ipp.Data.ReferenceType With {.name = pCust, .Value = pOutInCustID}
                End If
            Else
                ' Vendor arguments only produce a debug message. The line carries no vendor
                ' reference.
                If pVend <> "" OrElse pOutInVendID <> "" Then
                    tWhere = "QB API Account Based Expense Line Add - Vendor not supported by Intuit"
                    CommonStubNew.fnDebug(tWhere, 5, False, True, True, False, False)
                End If
            End If

            ' Same first-character rule as the item-based line: B, Y or 1 means Billable and needs
            ' a CustomerRef. Here the Specified flag is set once after either branch, and there is
            ' no default to billable.
            If pBillable <> "" Then
                LBillable = Microsoft.VisualBasic.Left(pBillable, 1).ToUpper
                If LBillable = "B" OrElse LBillable = "Y" OrElse LBillable = "Y" OrElse LBillable = "1" Then
                    If pABE.CustomerRef Is Nothing Then
                        pOutReason = "Billable requires a customer "
                        GoTo LExit
                    End If
                    pABE.BillableStatus = BillableStatusEnum.Billable
                Else
                    pABE.BillableStatus = BillableStatusEnum.NotBillable
                End If
                pABE.BillableStatusSpecified = True
            End If

            pL.AnyIntuitObject = pABE
            pLineAR.Add(pL)
            pSuccess = True

        Catch ex As Exception
            ' On an exception the method returns False straight away and skips the LExit log. The
            ' reason holds only the exception message.
            pOutReason = " Failed to create Account Expense line " & ex.Message
            pOutReason = " Failed to create Account Expense line " & ex.Message
            QBAPIAccountBasedExpenseLineAdd = pSuccess
            Exit Function
        End Try

' Common exit. The log adds the account name and ID to the result and reason, so failures can be
' traced to the account involved.
LExit:

        tWhere = "AB API Add Account Based Expense Line Exit " & pSuccess & " " & pOutReason &
            " accnt=" & pAccountName & "/" & pOutInAccountId
        CommonStubNew.fnDebug(tWhere, 5, False, True, True, False, False)

        Return pSuccess

    End Function

End Class
