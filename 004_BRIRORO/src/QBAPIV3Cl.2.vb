' Creates and updates QuickBooks Online sales-term records, builds a shipping sales line for
' transactions, and holds a test routine that assembles and posts a credit memo. All of them work
' through the class-level TheDataService or context. With Option Compare Text, string comparisons
' such as pType = "STANDARD" ignore case, so "standard" matches as well. The term routines hand
' the service's Id and SyncToken back through ByRef parameters, so a term made by QBAPITermsAddSub
' can be passed straight to QBAPITermsModSub. Errors are reported through pOutReason and the
' Boolean or Nothing result, not thrown to the caller.
Option Compare Text

Imports System.Web
Imports System.Resources

Imports BRIRORO.CompDFNew

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception
Imports DevDefined.OAuth
Imports DevDefined.OAuth.Consumer
Imports Intuit.Ipp.DataService




Partial Public Class QBAPIV3Cl ' used as a class that represents the QBX class that calls into the Quickbooks()  - it has the same name (if it had a different name than you would have to use Invoice.QBx otherwise you can refer to the methods simply  QBAPIINVOICEAdd  )

    ''' <summary>
    ''' Builds a Term from string inputs and adds it through TheDataService. It returns True only
    ''' when the service returns an object, and on success it fills pOutListID and pOutSyncToken. A
    ''' later call to QBAPITermsModSub needs both. All outputs are cleared first, so on any failure
    ''' the caller sees empty values and False.
    ''' </summary>
    Public Shared Function QBAPITermsAddSub(ByVal pName As String, Optional ByVal pType As String = "STANDARD", Optional ByVal pTypeEn As Intuit.Ipp.Data.SalesTermTypeEnum = Intuit.Ipp.Data.SalesTermTypeEnum.STANDARD, Optional ByVal pDueDays As String = "", Optional ByVal pDiscDays As String = "", Optional ByVal pDiscPct As String = "", Optional ByRef pOutRetObj As Intuit.Ipp.Data.Term = Nothing, Optional ByRef pOutListID As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByVal pDayOfMonthDue As String = "", Optional ByVal pDiscDayOfMonth As String = "", Optional ByVal pDateMinDays As String = "", Optional ByVal pApplyDiscountIfPaidEarly As Boolean = False, Optional ByVal pDueNextMonthdays As String = "", Optional ByVal pTermType As String = "", Optional ByVal pStatus As String = "", Optional ByVal pAddtoARandCollection As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        ' documentation on this at https://developer.intuit.com/docs/0025_quickbooksapi/0050_data_services/0060_entities/term
        ' May also have to account for additional fields such as Status and TermType - unclear
        Dim vOk As Boolean
        Dim vHasOption As Integer
        Dim vNumDaysDue As Integer = 0
        On Error GoTo ErrorHandler

        pOutReason = ""
        pOutListID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing

        CommonStubNew.fnDebug("QB API Terms Add Sub Entered Name=" & pName)
        If pName = "" Then
            pOutReason = "No name"
            GoTo TheExit
        End If

        Dim TheTermRet As Intuit.Ipp.Data.Term

        TheTermRet = New Intuit.Ipp.Data.Term()

        ' Name is required and must be unique
        TheTermRet.Name = pName
        TheTermRet.Type = pType ' Standard is explicit type

        If pDiscPct <> "" Then
            ' Val reads the leading number after "%" is removed, so "2%" gives 2 and "1.5 %" gives
            ' 1.5. Text that starts with no digits gives 0.
            Dim TheDisc As Decimal = Val(pDiscPct.Replace("%", ""))
            TheTermRet.DiscountPercent = TheDisc
            TheTermRet.DiscountPercentSpecified = True
        End If

        ' if you don't set active and activeSpecified you will get a record that is inactive so we are told
        TheTermRet.Active = True
        TheTermRet.ActiveSpecified = True

        ' if there is a due Days indicated use it otherwise if they want the complex terms terms type calls for it 
        If pDueDays <> "" AndAlso pType = "STANDARD" Then
            vNumDaysDue = Val(pDueDays)
            TheTermRet.AnyIntuitObjects = New Object() {vNumDaysDue}
            TheTermRet.ItemsElementName = New ItemsChoiceType() {ItemsChoiceType.DueDays}
        ElseIf pTypeEn = Intuit.Ipp.Data.SalesTermTypeEnum.DATE_DRIVEN Then ' date driven

            ' AnyIntuitObjects and ItemsElementName are parallel arrays: entry i of one names
            ' entry i of the other. Every If below adds to both lists together to keep them
            ' aligned. For example, pDayOfMonthDue "15" and pDiscDays "5" give {"15","5"} and
            ' {DayOfMonthDue, DiscountDays}.
            Dim anyintuitObj As New List(Of Object)
            Dim itemselementname As New List(Of ItemsChoiceType)
            If pDayOfMonthDue <> "" Then
                anyintuitObj.Add(pDayOfMonthDue)
                vHasOption += 1
                itemselementname.Add(ItemsChoiceType.DayOfMonthDue)
            End If
            If pDiscDayOfMonth <> "" Then
                anyintuitObj.Add(pDiscDayOfMonth)
                vHasOption += 1
                itemselementname.Add(ItemsChoiceType.DiscountDayOfMonth)
            End If
            If pDiscDays <> "" Then
                anyintuitObj.Add(pDiscDays)
                vHasOption += 1
                itemselementname.Add(ItemsChoiceType.DiscountDays)
            End If
            If pDateMinDays <> "" Then
                anyintuitObj.Add(pDateMinDays)
                vHasOption += 1
                itemselementname.Add(ItemsChoiceType.DueDays)
            End If
            If pDueNextMonthdays <> "" Then
                anyintuitObj.Add(pDueNextMonthdays)
                vHasOption += 1
                itemselementname.Add(ItemsChoiceType.DueNextMonthDays)
            End If

            ' When no date field is given, both arrays are left unset and the term is sent without
            ' day rules.
            If anyintuitObj IsNot Nothing AndAlso anyintuitObj.Count > 0 Then
                TheTermRet.AnyIntuitObjects = anyintuitObj.ToArray
                TheTermRet.ItemsElementName = itemselementname.ToArray

            End If
        Else
            ' Reached when pTypeEn is not DATE_DRIVEN and either pType is not STANDARD or pDueDays
            ' is empty. So a STANDARD call with no due days is rejected here before any service
            ' call, and vOk stays False.
            pOutReason = "Unknown Term Type " & pType & " " & pTypeEn
            GoTo TheExit

        End If
        If pStatus <> "" Then
        End If

        ' The returned Term carries the Id and SyncToken assigned by the service. The local
        ' TheTermRet does not have them.
        pOutRetObj = TheDataService.Add(Of Intuit.Ipp.Data.Term)(TheTermRet) ' probably will add more to the parameters late

        vOk = pOutRetObj IsNot Nothing ' At a minimum there should be an ID
        If vOk = True Then
            pOutListID = pOutRetObj.Id
            pOutSyncToken = pOutRetObj.SyncToken
        End If
        If vOk AndAlso pAddtoARandCollection AndAlso pOutRetObj IsNot Nothing Then
            ' A failure to record the new term in the local arrays is only logged. vOk stays True,
            ' but pOutReason may still carry that message.
            Dim vTmp As Boolean = AddToTermArrayFromObj(pOutRetObj, True, True, pOutReason)
            If vTmp = False Then
                CommonStubNew.fnDebug("QB API Terms Add Sub Unable to add to Array and Collect " & pOutReason)
                ' but keep going no problem
            End If
        End If

TheExit:

        CommonStubNew.fnDebug("AB API Terms Add Sub Exit " & CStr(vOk) & " " & pOutReason)
        Return vOk

ErrorHandler:


        ' Ern and Erd are class-level, so they keep the last error after this function returns.
        Ern = Err.Number
        Erd = Err.Description

        pOutReason = "Stand Terms Add Sub err=" & Ern & " " & Erd & vbCrLf & " Name=" & pName
        Dim ex As Exception = Err.GetException

        If ex IsNot Nothing Then
            pOutReason &= ex.Message
        End If
        If ex.InnerException IsNot Nothing Then
            pOutReason &= " " & ex.InnerException.Message
        End If
        pOutReason &= " where=" & WhereAt

        ' Stop breaks into the debugger while testing. L starts at 0, which retries the failing
        ' statement. Setting L to 1 returns False, and setting it to 2 skips past the statement.
        If MyTesting Then
            L = 0
            Stop
            ' Just in case developing and we get an error 
            If L = 0 Then
                Resume
            End If
            If L = 1 Then
                Return False
            End If
            If L = 2 Then
                Resume Next
            End If
        End If
        DoErrorsNoReturnStd(pOutReason, "ERROR")

        ' Outside testing, execution returns to TheExit, which logs and returns vOk, so the caller
        ' gets False with the error text in pOutReason.
        Resume TheExit

    End Function

    ''' <summary>
    ''' Sends a sparse update of an existing Term, identified by pId, using the SyncToken the caller
    ''' last received. Only fields with non-empty inputs are set, so the rest keep their stored
    ''' values. On success the new SyncToken is written back into pOutInSyncToken, ready for the
    ''' next update.
    ''' </summary>
    Public Shared Function QBAPITermsModSub(ByVal pId As String, ByRef pOutInSyncToken As String, Optional ByVal pName As String = "", Optional ByVal pType As String = "STANDARD", Optional ByVal pTypeEn As Intuit.Ipp.Data.SalesTermTypeEnum = Intuit.Ipp.Data.SalesTermTypeEnum.STANDARD, Optional ByVal pDueDays As String = "", Optional ByVal pDiscDays As String = "", Optional ByVal pDiscPct As String = "", Optional ByRef pOutRetObj As Intuit.Ipp.Data.Term = Nothing, Optional ByRef pOutListID As String = "", Optional ByVal pActiveStr As String = "", Optional ByVal pDayOfMonthDue As String = "", Optional ByVal pDiscDayOfMonth As String = "", Optional ByVal pDateMinDays As String = "", Optional ByVal pTermType As String = "", Optional ByVal pStatus As String = "", Optional ByVal pSparse As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        ' documentation on this at https://developer.intuit.com/docs/0025_quickbooksapi/0050_data_services/0060_entities/term
        ' May also have to account for additional fields such as Status and TermType - unclear
        Dim vOk As Boolean
        Dim vHasOption As Integer
        Dim vStandTermDays As Integer = 0
        Dim vTmp3 As String = ""
        On Error GoTo ErrorHandler

        pOutReason = ""
        pOutListID = ""
        pOutRetObj = Nothing

        ' Both values are needed to say which record is changed and at which version, so the call
        ' stops before touching the service.
        If pId = "" OrElse pOutInSyncToken = "" Then
            pOutReason = "Id and SyncToken Required"
            GoTo TheExit
        End If

        Dim TheTermRet As Intuit.Ipp.Data.Term

        TheTermRet = New Intuit.Ipp.Data.Term()

        ' Name is required and must be unique
        TheTermRet.sparse = True
        TheTermRet.Id = pId
        TheTermRet.SyncToken = pOutInSyncToken
        ' Name is sent only when pName is given.
        If pName <> "" Then TheTermRet.Name = pName
        TheTermRet.Type = pType ' Standard is explicit type

        If pDiscPct <> "" Then
            Dim TheDisc As Decimal = Val(pDiscPct.Replace("%", ""))
            TheTermRet.DiscountPercent = TheDisc
            TheTermRet.DiscountPercentSpecified = True
        End If
        If pActiveStr <> "" Then
            ' Only the first letter counts: "True", "yes" and "1" set Active True, while "No", "F"
            ' or "0" set it False. An empty string leaves Active unspecified, so it is not
            ' changed.
            vTmp3 = Left(pActiveStr, 1).ToUpper
            TheTermRet.Active = vTmp3 = "T" OrElse vTmp3 = "Y" OrElse vTmp3 = "1"
            TheTermRet.ActiveSpecified = True
        End If

        ' if there is a due Days indicated use it otherwise if they want the complex terms terms type calls for it 
        If pDueDays <> "" Then
            vStandTermDays = Val(pDueDays)

            TheTermRet.AnyIntuitObjects = New Object() {vStandTermDays}
            TheTermRet.ItemsElementName = New ItemsChoiceType() {ItemsChoiceType.DueDays}
        End If

        ' For STANDARD this rebuilds the same single DueDays arrays. For DATE_DRIVEN with any date
        ' field given, the parallel arrays below replace those set above.
        If pDueDays <> "" AndAlso pType = "STANDARD" Then
            vStandTermDays = Val(pDueDays)
            TheTermRet.AnyIntuitObjects = New Object() {vStandTermDays}
            TheTermRet.ItemsElementName = New ItemsChoiceType() {ItemsChoiceType.DueDays}
        ElseIf pTypeEn = Intuit.Ipp.Data.SalesTermTypeEnum.DATE_DRIVEN Then ' date driven

            Dim anyintuitObj As New List(Of Object)
            Dim itemselementname As New List(Of ItemsChoiceType)
            If pDayOfMonthDue <> "" Then
                anyintuitObj.Add(pDayOfMonthDue)
                vHasOption += 1
                itemselementname.Add(ItemsChoiceType.DayOfMonthDue)
            End If
            If pDiscDayOfMonth <> "" Then
                anyintuitObj.Add(pDiscDayOfMonth)
                vHasOption += 1
                itemselementname.Add(ItemsChoiceType.DiscountDayOfMonth)
            End If
            If pDiscDays <> "" Then
                anyintuitObj.Add(pDiscDays)
                vHasOption += 1
                itemselementname.Add(ItemsChoiceType.DiscountDays)
            End If
            If pDateMinDays <> "" Then
                anyintuitObj.Add(pDateMinDays)
                vHasOption += 1
                itemselementname.Add(ItemsChoiceType.DueDays) ' same element as the Add method
            End If

            If anyintuitObj IsNot Nothing AndAlso anyintuitObj.Count > 0 Then
                TheTermRet.AnyIntuitObjects = anyintuitObj.ToArray
                TheTermRet.ItemsElementName = itemselementname.ToArray
            End If
        End If
        ' pSparse decides the final sparse flag, overriding the True set earlier. With sparse on,
        ' fields left unspecified keep their stored values.
        TheTermRet.sparse = pSparse
        TheTermRet.sparseSpecified = True

        ' Update returns the stored Term. Its SyncToken differs from the one sent, which is why
        ' the ByRef token is refreshed below.
        pOutRetObj = TheDataService.Update(Of Intuit.Ipp.Data.Term)(TheTermRet)


        vOk = pOutRetObj IsNot Nothing ' At a minimum there should be an ID

        If vOk = True Then
            pOutListID = pOutRetObj.Id
            pOutInSyncToken = pOutRetObj.SyncToken
        End If

TheExit:

        CommonStubNew.fnDebug("AB API TErms Mod Sub Exit " & CStr(vOk) & " " & pOutReason)

        Return vOk

ErrorHandler:

        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Stand Terms Mod Sub err=" & Ern & " " & Erd & vbCrLf
        Dim ex As Exception = Err.GetException

        If ex IsNot Nothing Then
            pOutReason &= ex.Message
        End If
        If ex.InnerException IsNot Nothing Then
            pOutReason &= " " & ex.InnerException.Message
        End If
        Dim TheErr As IdsException = TryCast(ex, IdsException)
        ' InnerExceptions is read only when the inner exception is an IdsException. Only the
        ' first entry is appended.
        Dim ex1 As IdsException = TryCast(ex.InnerException, IdsException)

        ' Only the first inner error is added, as its full ToString text.
        If ex1 IsNot Nothing AndAlso ex1.InnerExceptions IsNot Nothing AndAlso ex1.InnerExceptions.Count > 0 Then
            pOutReason &= " " & ex1.InnerExceptions(0).ToString
        End If

        pOutReason &= " where=" & WhereAt

        ' Same debugger choices as in the Add routine: 0 retries, 1 returns False, 2 skips the
        ' statement.
        If MyTesting Then
            L = 0
            Stop
            ' Just in case developing and we get an error 
            If L = 0 Then
                Resume
            End If
            If L = 1 Then
                Return False
            End If
            If L = 2 Then
                Resume Next
            End If
        End If
        DoErrorsNoReturnStd(pOutReason, "ERROR")

        Resume TheExit


    End Function


#Region "Test Code"

    ''' <summary>
    ''' Test routine that posts a credit memo with fixed sample values. It uses the shared context
    ''' and data service when theContext is set. Otherwise it gets local ones from QBAPIHouseKeeper
    ''' and returns False if that fails.
    ''' </summary>
    Private Function DoAddCreditMemo(Optional ByRef pOutReason As String = "") As Boolean

        Dim vOk As Boolean
        Dim vTestForCreditMemo As Boolean
        Dim query1 As String = "2"
        Dim skip As Boolean = False
        Dim vAuthEncUrl As String = ""
        Dim vOauthConsumerKey As String = ""
        Dim vOauthConsumerSecret As String = ""
        Dim vQBTokenKey As String = ""
        Dim vTokenSecret As String = ""
        Dim vDataService As Intuit.Ipp.DataService.DataService = Nothing
        Dim vcontext As Intuit.Ipp.Core.ServiceContext = Nothing

        If theContext Is Nothing Then
            If QBAPIHouseKeeper(vAuthEncUrl, vOauthConsumerKey, vOauthConsumerSecret, vQBTokenKey, vTokenSecret, vcontext, vDataService, skip, Nothing, pOutReason) = False Then Return False
        Else
            vcontext = theContext
            vDataService = TheDataService
        End If

        ' Need to have a customer, terms (must be foreign and forieg must have exchange rate). 
        ' We will need a tax code choose tax apriori
        Dim vInObject As New Intuit.Ipp.Data.CreditMemo
        Dim vItemSvc As New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.Item)(vcontext)

        Dim vNameRef As String = "Pat Sample"

        Dim vTDate As String = "12/22/2013" ' Using 12/22/2013 for all test transactions to create consistency

        Dim vRefNum As String = "12345" ' some reference number
        Dim arTests() As String = {"Test"}

        ' These arrays are indexed by the arTests loop. arTests has one entry, so only the first
        ' values are used: quantity 40 at unit price 4, taxed with "TAX".
        Dim areltdfQty() As String = {"40", "20", "30"}
        Dim areltdunitprice() As String = {"4", "3", "2"}
        Dim areltdamount() As String = {"160", "60", "50"}
        Dim areltdTaxref() As String = {"TAX", "", "TAX"}
        Dim vBillToCustomerName As String = "Tax6"
        Dim vDtTestName As String = arTests(0)
        Dim vItem As Intuit.Ipp.Data.Item = Nothing
        Dim vBillToCustomerID As String = Nothing
        Dim vQBOClassName As String = "newClass" 'A RR class cana be sub class and must be unique
        Dim vNewDocNum As String = "0"

        Dim aQBO_Lines As New List(Of Intuit.Ipp.Data.Line)
        Dim vSpecifiedDiscount As String = "myDesc"

        pOutReason = ""
        query1 = "2"
        ' vTestForCreditMemo is False here, so the item query below is skipped and query1 stays
        ' "2" when passed on.
        vTestForCreditMemo = False

        If vTestForCreditMemo Then
            query1 = "Select * From Item StartPosition 1 MaxResults 1"
            query1 = "Select * From Item WHERE Name = '" & vDtTestName & "' MaxResults 1"
            ' but that did not work 
            vItem = vItemSvc.ExecuteIdsQuery(query1).FirstOrDefault
        End If

        ' QBAPICreditMemoAddSub fills vInObject from these header values. A False result jumps to
        ' Exit1, which returns the function's default value of False.
        vOk = QBAPICreditMemoAddSub(vInObject, query1, vNameRef, vTDate, vRefNum, vTestForCreditMemo,
                                              Nothing, Nothing, Nothing, Nothing, vQBOClassName, vBillToCustomerID,
                                              Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                              False, Nothing, True, "Loc1", "", "Net 30",
                                              Nothing, vBillToCustomerName, Nothing,
                                              0D, True, Nothing, Nothing, Nothing, False,
                                              "")

        If vOk Then

            ' ToUpper together with Option Compare Text makes this match in any case. When the
            ' header call already reports a created memo, the routine returns without adding
            ' lines.
            If lblMsgText.ToUpper.Contains("CREATED OK") Then
                Return True
            End If

            Dim vNextLineNum As Integer = 0

            For vNextLineNum = 0 To arTests.Length - 1

                vItem = Nothing
                ' vItem is reset before each call, so each line looks up its item from the arTests
                ' name and not from the previous line's item.
                vOk = QBAPIAddSalesLine(vItem, aQBO_Lines, arTests(vNextLineNum), "", vSpecifiedDiscount, areltdfQty(vNextLineNum), areltdunitprice(vNextLineNum), Nothing, Nothing, areltdTaxref(vNextLineNum), "", "", "12/25/2013", "Test", Nothing, Nothing, Nothing, Nothing, Nothing, False, "", False, False, "")
                If vOk = False Then
                    Return vOk
                End If
            Next vNextLineNum

            Dim vDblNewDiscountAmt As Decimal = 0

            ' vNewDocNum is "0", so TryParse yields 0 and no discount line is added. A non-zero
            ' numeric value would append a discount line built from that amount.
            If Not System.String.IsNullOrEmpty(vNewDocNum) AndAlso Decimal.TryParse(vNewDocNum, vDblNewDiscountAmt) AndAlso vDblNewDiscountAmt <> 0 Then
                ' does not take a percentage but dov=es have a criteria
                Dim vLocalLine6 As Intuit.Ipp.Data.Line = QBAPIDiscountLineAddSub(vNewDocNum, Nothing, Nothing, Nothing, "Discounts Given", "", pOutReason)

                If vLocalLine6 Is Nothing Then
                    pOutReason = "failed doing discount " & pOutReason
                Else
                    aQBO_Lines.Add(vLocalLine6)
                End If
            End If
            Try


                ' Lines are attached only after the header call, so the Add below posts the header
                ' and all collected lines in one request.
                vInObject.Line = aQBO_Lines.ToArray

                Dim vInvRet As Intuit.Ipp.Data.CreditMemo = vDataService.Add(Of Intuit.Ipp.Data.CreditMemo)(vInObject) ' will add 

                DoAddCreditMemo = vInvRet IsNot Nothing

                If DoAddCreditMemo Then
                    pOutReason = "CreditMemo Created ok "
                Else
                    pOutReason = "CreditMemo failed to be created "
                End If

                Return DoAddCreditMemo
            Catch ex As Exception
                pOutReason = "Do Add Credit Memo Err=" & ex.Message & " " & pOutReason

                ' When the inner exception is an IdsException with inner errors, its message is
                ' appended after the outer one.
                Dim vErr1 As IdsException = TryCast(ex.InnerException, IdsException)
                If vErr1 IsNot Nothing AndAlso vErr1.InnerExceptions IsNot Nothing AndAlso vErr1.InnerExceptions.Count > 0 Then
                    pOutReason &= vbCrLf & vErr1.Message
                End If
                GoTo Exit2
            End Try

        Else
            GoTo Exit1

        End If


Exit1:

Exit2:
        Return DoAddCreditMemo

    End Function



#End Region
    ''' <summary>
    ''' Returns a SalesItemLineDetail line for a shipping charge, referring to the item in pItemId,
    ''' or Nothing when the tax code cannot be resolved. The amount is stored as a positive value,
    ''' whatever its sign on input.
    ''' </summary>
    Public Shared Function QBAPIShippingLineAddSub(ByVal pAmt As Decimal, Optional ByVal pTaxCodeId As String = "", Optional ByVal pTaxCode As String = "", Optional ByVal pClassId As String = "", Optional ByVal pShippingId As String = Nothing, Optional ByVal pItem As String = SHIPPING_ITEM_ID, Optional ByRef pItemId As String = SHIPPING_ITEM_ID, Optional ByRef pOutReason As String = "") As Intuit.Ipp.Data.Line
        ' Shipping Usually EXEMPT
        ' Shipping Usually no class
        Dim vIndexOfFound As Integer = 0
        Dim rtnLine As Intuit.Ipp.Data.Line = Nothing

        Dim vSalesLine As New Intuit.Ipp.Data.Line
        Dim vAmt2 As Decimal = 0
        ' The Decimal is converted to text here and parsed back below. A converted Decimal is
        ' never empty, so the main branch runs for every amount.
        Dim vTmp As String = pAmt

        Try
            If Not String.IsNullOrEmpty(vTmp) Then
                Dim vSalesDetail As New Intuit.Ipp.Data.SalesItemLineDetail
                vSalesDetail.ItemRef = New Intuit.Ipp.Data.ReferenceType() With {
                    .Value = pItemId
                }

                If Decimal.TryParse(vTmp, vAmt2) Then
                    ' A negative amount such as -12.50 becomes 12.50, so credits and sales both
                    ' carry a positive shipping amount.
                    vAmt2 = Math.Abs(vAmt2)

                    If Not String.IsNullOrEmpty(pClassId) Then
                        vSalesDetail.ClassRef = New Intuit.Ipp.Data.ReferenceType() With {
                        .Value = pClassId
                    }

                    End If
                    ' this could be a big sales are not + credits are not - 
                    'The vDesc could be wrong  combo string of the invoice or reference 
                    If pTaxCode <> "" OrElse pTaxCodeId <> "" Then

                        ' Tax codes are attached only when QBCountry is not "US". For "US" the
                        ' line has no TaxCodeRef even when a code is given.
                        If QBCountry <> "US" Then ' only for now
                            If pTaxCodeId = "" Then
                                ' With only a name given, its position from GetTaxCodeNdx is used
                                ' to read the id from TaxCodeIDAR. This relies on that array
                                ' following the same order as the name lookup.
                                vIndexOfFound = GetTaxCodeNdx(pTaxCode, False, "", "")
                                If vIndexOfFound < 0 Then
                                    pOutReason = "Tax Code not found " & pTaxCode
                                    ' Leaving here skips building the line, so rtnLine is still
                                    ' Nothing when it is returned.
                                    GoTo TheExit
                                End If
                                pTaxCodeId = TaxCodeIDAR(vIndexOfFound)
                            End If

                            If pTaxCodeId <> "" Then
                                If pTaxCode <> "" Then
                                    ' The name is sent next to the id only when the caller gave
                                    ' one. Otherwise a reference with only the id is sent.
                                    vSalesDetail.TaxCodeRef = New Intuit.Ipp.Data.ReferenceType() With {
                                        .name = pTaxCode,
                                         .Value = pTaxCodeId
                                     }
                                Else

                                    vSalesDetail.TaxCodeRef = New Intuit.Ipp.Data.ReferenceType() With {
                                         .Value = pTaxCodeId
                                     }

                                End If
                            End If
                        End If
                    End If

                End If
                ' If the amount text failed to parse, the class and tax steps above were skipped
                ' and the line is still built, with an Amount of 0.
                vSalesLine.AnyIntuitObject = vSalesDetail    ' Add either the regular or the class detail to the Invoice Line
                vSalesLine.Amount = vAmt2
                vSalesLine.AmountSpecified = True
                vSalesLine.DetailType = Intuit.Ipp.Data.LineDetailTypeEnum.SalesItemLineDetail
                vSalesLine.DetailTypeSpecified = True
                rtnLine = vSalesLine

TheExit:

                CommonStubNew.fnDebug("AB API Shipping Line Add Sub Exit TaxCode=" & pTaxCode & " taxId=" & pTaxCodeId & " " & pOutReason, 5, False, True, True, False, False)
                Return rtnLine
            End If
        Catch ex As Exception

            pOutReason = "AB API Shipping Line Add Sub Err=" & ex.Message & vbCrLf

            If MyTesting Then
                Stop
            End If
            Dim theErr As Intuit.Ipp.Exception.IdsException = TryCast(ex.InnerException, Intuit.Ipp.Exception.IdsException)

            If theErr IsNot Nothing AndAlso theErr.InnerExceptions IsNot Nothing AndAlso theErr.InnerExceptions.Count > 0 Then
                pOutReason &= vbCrLf & theErr.Message
            End If
            ' rtnLine is normally still Nothing here, so callers must treat Nothing as failure and
            ' read pOutReason.
            Return rtnLine

        End Try
        Return Nothing

    End Function


End Class
