' Builds the Intuit IPP pieces a sales transaction needs: a discount line, a transaction tax
' detail chosen by company country, and a physical address from a string array. The code relies on
' shared state loaded elsewhere in the class: theContext and TheDataService, QBCountry,
' ThePreferences and the lookup arrays that GetAccountNdx and GetTaxCodeNdx index into.
' QBAPITaxLineAdd sets up the service context when it is missing and then hands off to the US or
' non-US builder, and both builders read theContext directly. Failures are reported through the
' ByRef pOutReason and fnDebug, and most of them return Nothing. Option Compare Text makes every
' string comparison here case-insensitive, so "us" matches "US".
Option Compare Text

Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter

Imports System.Xml.Serialization


Imports Microsoft
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Class QBAPIV3Cl

    ''Extra testing code

    Public Shared Function QBAPIDiscountLineAddSub(ByVal pDiscountAmt As String, _
        Optional ByVal pTaxCodeId As String = Nothing, Optional ByVal pClassId As String = Nothing, Optional ByVal pDiscountId As String = Nothing, _
        Optional ByVal pDiscountAccnt As String = "Discounts Given", Optional ByRef pOutInDiscountAccntId As String = "", _
        Optional ByRef pOutReason As String = "") As Intuit.Ipp.Data.Line
        ' Starts at 0 so a line is returned when no account lookup is needed; only a failed lookup
        ' below sets it negative, and that blocks the return.
        Dim myndx As Integer = 0
        Dim fctmps As String
        fctmps = ""
        Dim ourl As Intuit.Ipp.Data.Line = Nothing
        ' When pDiscountAmt is empty, the function returns Nothing and this text is the reason the
        ' caller receives.
        pOutReason = "Transaction Doing Discount "
        Dim myl As New Intuit.Ipp.Data.Line
        Dim DiscAmt As Decimal
        DiscAmt = 0D
        Dim TmpAmt As String = pDiscountAmt
        Dim mydl As Intuit.Ipp.Data.DiscountLineDetail
        mydl = New Intuit.Ipp.Data.DiscountLineDetail

        Dim DtlStr As String
        Try

            ' When the company preferences disallow discounts, no detail is built and Nothing is
            ' returned.
            If ThePreferences.SalesFormsPrefs.AllowDiscount = False Then
                pOutReason = "Discounts not supported in " + AccntAp
            ElseIf Not String.IsNullOrEmpty(TmpAmt) Then
                ' Percent form, e.g. "10%" is trimmed to "10" and stored as DiscountPercent 10
                ' with PercentBased set; if the number does not parse, no reference fields are
                ' set.
                If (TmpAmt.EndsWith("%")) Then
                    TmpAmt = TmpAmt.Substring(0, TmpAmt.Length - 1)
                    If Decimal.TryParse(TmpAmt, DiscAmt) Then
                        mydl.DiscountPercent = DiscAmt
                        mydl.DiscountPercentSpecified = True
                        mydl.PercentBased = True
                        If Not String.IsNullOrEmpty(pClassId) Then
                            mydl.ClassRef = New ReferenceType With {.Value = pClassId}
                        End If
                        If Not String.IsNullOrEmpty(pTaxCodeId) Then
                            mydl.TaxCodeRef = New ReferenceType With {.Value = pTaxCodeId}
                        End If
                        If Not String.IsNullOrEmpty(pDiscountId) Then
                            mydl.DiscountRef = New ReferenceType With {.Value = pDiscountId}
                        End If
                    End If
                ElseIf Decimal.TryParse(TmpAmt, DiscAmt) Then
                    DiscAmt = Math.Abs(DiscAmt)
                    If Not String.IsNullOrEmpty(pClassId) Then
                        mydl.ClassRef = New ReferenceType With {.Value = pClassId}
                    End If
                    If Not String.IsNullOrEmpty(pTaxCodeId) Then
                        mydl.TaxCodeRef = New ReferenceType With {.Value = pTaxCodeId}
                    End If
                    If Not String.IsNullOrEmpty(pDiscountId) Then
                        mydl.DiscountRef = New ReferenceType With {.Value = pDiscountId}
                    End If
                End If

                ' An account id passed in is used as is; without one, the account is looked up by
                ' name and its id is written back through the ByRef argument, so a caller can
                ' reuse it on later lines and skip the lookup.
                If pDiscountAccnt <> "" OrElse pOutInDiscountAccntId <> "" Then
                    If pOutInDiscountAccntId = "" Then
                        myndx = GetAccountNdx(pDiscountAccnt, False, "", True, "", CType(-3, AccountTypeEnum), False, AccountTypeEnum.Bank, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                        ' A negative index means the account name was not found.
                        If myndx > -1 Then
                            pOutInDiscountAccntId = AccountIDAR(myndx)
                        Else
                            pOutReason = "Discounts Account not found " + pDiscountAccnt

                        End If
                    End If
                    ' This runs even after a failed lookup, but the line is then not returned.
                    mydl.DiscountAccountRef = New ReferenceType With {.Value = pOutInDiscountAccntId}
                End If

                ' In both the percent and the flat branch, Amount receives the parsed number.
                myl.AnyIntuitObject = mydl
                myl.Amount = DiscAmt
                myl.AmountSpecified = True
                myl.DetailType = LineDetailTypeEnum.DiscountLineDetail
                myl.DetailTypeSpecified = True
                ' The built line is returned only when myndx is not negative, i.e. the account was
                ' given or was found.
                If myndx > -1 Then ourl = myl
            End If

            ' The amount appears in the exit log only when a line is being returned.
            DtlStr = "Nothing "
            If ourl IsNot Nothing Then DtlStr = " Disc Amt=" & DiscAmt & ""
            If mydl IsNot Nothing Then
                If mydl.DiscountAccountRef IsNot Nothing Then
                    DtlStr = DtlStr & " DiscAccntId=" & mydl.DiscountAccountRef.Value
                Else
                    DtlStr = DtlStr & " Disc Accnt is nothing "

                End If
            Else
                DtlStr = DtlStr & " Disc Line Detail is nothing "
            End If

            fctmps = "AB API Discount Line Add Sub Exit " & DtlStr & " " & pOutReason
            fnDebug(fctmps, 5, False, True, True, False, False)

            QBAPIDiscountLineAddSub = ourl

        Catch ex As Exception
            fctmps = "AB API Discount Line Add Sub Err=" & ex.Message & fctmps
            ' Extra detail is appended only when the inner exception is an IdsException that
            ' carries its own inner exceptions.
            Dim oExc As IdsException = TryCast(ex.InnerException, IdsException)
            If oExc IsNot Nothing AndAlso oExc.InnerExceptions IsNot Nothing AndAlso oExc.InnerExceptions.Count > 0 Then
                fctmps = fctmps & vbCrLf & oExc.Message
            End If
            pOutReason = fctmps
            fnDebug(fctmps, 5, False, True, True, False, False)
            ' ourl holds the built line only if the failure came after it was assigned; otherwise
            ' the caller gets Nothing with the error text in pOutReason.
            QBAPIDiscountLineAddSub = ourl

        End Try
    End Function

    'https://ng.developer.intuit.com/docs/0100_accounting/0300_developer_guides/000_php_developer_kit_for_indirect_tax/005_tax_reporting_for_AST_users

    Public Shared Function QBAPITaxLineAdd(ByVal pTaxCode As String, ByVal pTaxCodeID As String, _
      Optional ByVal pTaxIncludedStr As String = "", _
      Optional ByVal pAmtStr As String = "", Optional ByVal pTaxLetQBODo As Boolean = False, Optional ByRef pOutReason As String = "") As Intuit.Ipp.Data.TxnTaxDetail

        Dim fctmps As String = ""
        Dim TheTaxDetl As Intuit.Ipp.Data.TxnTaxDetail = Nothing

        Dim TmpDataService As Intuit.Ipp.DataService.DataService = Nothing
        Dim TmpContext As Intuit.Ipp.Core.ServiceContext = Nothing
        Dim FldTaxCode As String = ""
        Dim FldAmt As String = ""
        Dim FldTaxIncluded As String = ""
        Dim FldLetQBODo As String = ""
        Dim FldLocation As String = ""

        ' Unstructured handling: any run-time error jumps to QBAPITaxLineAddError below.
        On Error GoTo QBAPITaxLineAddError

        pOutReason = ""

        fctmps = "AB API Tax Line Add Entered TaxCode " & pTaxCode & " TaxCodeId=" & pTaxCodeID & " Amt=" & pAmtStr & " Incl=" & pTaxIncludedStr & " LetQBODo=" & pTaxLetQBODo & " " & QBCountry
        fnDebug(fctmps, 5, False, True, True, False, False)

        ' Sets up the service context only when it is missing and discards the housekeeper's other
        ' outputs; this has to happen first because the US and non-US builders read theContext
        ' directly.
        If theContext Is Nothing Then
            If Not QBAPIHouseKeeper(FldTaxCode, FldAmt, FldTaxIncluded, FldLetQBODo, FldLocation, TmpContext, TmpDataService, False, Nothing, pOutReason) Then
                Return Nothing
            End If
        End If

        ' An empty country is treated as US. When automated sales tax is both supported and
        ' required, no detail is built, and the caller gets Nothing with "OnlyUseAST".
        If QBCountry = "US" OrElse QBCountry = "" Then
            If AutomatedSalesTaxSupported AndAlso OnlyUseAST Then
                pOutReason = "OnlyUseAST"
            Else
                ' No item line detail is passed and pSetDefaultTaxCode is True, so the US builder
                ' sets a transaction-level default tax code.
                TheTaxDetl = QBAPITaxLineAddUS(pTaxCode, pTaxCodeID, pTaxIncludedStr, pAmtStr, pTaxLetQBODo, Nothing, True, "", False, pOutReason)
            End If
        Else
            TheTaxDetl = QBAPITaxLineAddNonUS(pTaxCode, pTaxCodeID, pTaxIncludedStr, pAmtStr, pOutReason)
        End If

' Reached both after normal completion and from the error handler's Resume, so the exit log is
' always written.
DoneProc:

        Dim DtlStr As String = ""
        fctmps = "AB API Tax Line Add Exit " & DtlStr & " " & pOutReason
        fnDebug(fctmps, 5, False, True, True, False, False)

        QBAPITaxLineAdd = TheTaxDetl

        Exit Function

QBAPITaxLineAddError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "AB API Tax Line Add Err=" & Ern & " " & Erd & ""

        ' In testing mode, errors numbered qbErrNotInVer are skipped; for any other error, Stop
        ' breaks into the debugger, and L, reset to 0, chooses what follows: 0 retries the failing
        ' statement, 1 returns, 2 skips it.
        If MyTesting Then
            If Ern = qbErrNotInVer Then
                Resume Next
            End If
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Return TheTaxDetl
            If L = 2 Then Resume Next
        End If

        pOutReason = Msg

        ' Outside testing mode, the error is reported and control resumes at DoneProc, which
        ' returns whatever detail had been built.
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume DoneProc

    End Function

    Public Shared Function QBAPITaxLineAddUS(ByVal pTaxCode As String, ByVal pTaxCodeID As String, _
     Optional ByVal pTaxIncludedStr As String = "", _
     Optional ByVal pAmtStr As String = "", Optional ByVal pTaxLetQBODo As Boolean = False, Optional ByRef pSalesItemLineDetail As Intuit.Ipp.Data.SalesItemLineDetail = Nothing, Optional ByVal pUpdateItemLine As Boolean = True, Optional ByVal pDefaultTaxCode As String = "", Optional ByVal pSetDefaultTaxCode As Boolean = False, Optional ByRef pOutReason As String = "") As Intuit.Ipp.Data.TxnTaxDetail

        Dim fctmps As String
        Dim retval As Integer

        Dim mytmps = ""
        Dim TheTaxDetl As Intuit.Ipp.Data.TxnTaxDetail = Nothing

        ' Holds the id placed in TxnTaxCodeRef; it starts as the passed id and is replaced when a
        ' code name is resolved below.
        Dim TmpTaxCodeId As String = pTaxCodeID

        Dim TmpContext As Intuit.Ipp.Core.ServiceContext = Nothing
        Dim TmpDataService As Intuit.Ipp.DataService.DataService = Nothing

        Dim TheTaxCode As Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.TaxCode)

        Dim TheTaxDetail As Intuit.Ipp.Data.TxnTaxDetail
        Dim TheTaxLineDetail As Intuit.Ipp.Data.TaxLineDetail
        Dim XxTotalTax As Decimal

        On Error GoTo QBAPIValueRef1Error

        fctmps = "AB API Tax Line Add US entry country " & QBCountry & " Code=" & pTaxCode & " Id=" & pTaxCodeID & " Amt=" & pAmtStr & " " & pTaxLetQBODo & " Incl=" & pTaxIncludedStr & " DefaultTaxCode=" & pDefaultTaxCode & mytmps
        fnDebug(fctmps, 5, False, True, True, False, False)

        If QBCountry = "" OrElse pTaxIncludedStr = "" Then
        End If

        L = 0
        If MyTesting AndAlso L = 1 Then Return Nothing

        ' Uses the shared context as it stands; QBAPITaxLineAdd is the caller that makes sure it
        ' exists.
        TmpContext = QBAPIV3Cl.theContext
        TmpDataService = QBAPIV3Cl.TheDataService

        TheTaxCode = New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.TaxCode)(TmpContext)

        Dim TheTaxCodeitem As Intuit.Ipp.Data.TaxCode = New Intuit.Ipp.Data.TaxCode

        TheTaxDetail = New Intuit.Ipp.Data.TxnTaxDetail
        TheTaxLineDetail = New Intuit.Ipp.Data.TaxLineDetail

        ' No code name given: the code is taken from the current item, else chosen from the amount
        ' and id.
        If pTaxCode = "" Then
            ' With item line detail and a current item index, the item's stored tax code serves as
            ' both name and id.
            If pSalesItemLineDetail IsNot Nothing AndAlso ThisItemNdx > -1 Then
                pTaxCode = ItemXTaxCodeAR(ThisItemNdx)
                TmpTaxCodeId = pTaxCode
            ElseIf Val(pAmtStr) <> 0 Then
                pTaxCode = "Tax"
            Else

                ' Only an id was given: it becomes the name and the table lookup is skipped,
                ' either when there is no amount or when the amount is zero and tax calculation is
                ' left to the service.
                If pTaxCodeID <> "" Then
                    If pAmtStr = "" Then
                        pTaxCode = pTaxCodeID
                        GoTo SkipTaxCodeIDRtn
                    ElseIf Val(pAmtStr) = 0 AndAlso pTaxLetQBODo <> False Then
                        pTaxCode = pTaxCodeID
                        GoTo SkipTaxCodeIDRtn
                    End If
                End If
                ' With no usable name, id or amount, the code name falls back to "Non".
                pTaxCode = "Non"

            End If
        Else
            ' A supplied name must exist in the tax code table; if it does not, Nothing is
            ' returned with a reason.
            retval = GetTaxCodeNdx(pTaxCode, False, "", pOutReason)
            If retval < 0 Then
                pOutReason = "Tax Code/Rate not found " & pTaxCode & ""
                GoTo QBAPITaxLineAddUSExit
            End If

            ' The table's id replaces any id the caller passed.
            pTaxCodeID = TaxCodeIDAR(retval)
            TmpTaxCodeId = pTaxCodeID
        End If
SkipTaxCodeIDRtn:
        ' A default tax code is set only for transaction-level calls; item-level calls leave it
        ' alone. An empty default falls back to the current code name.
        If pSetDefaultTaxCode Then
            If pSalesItemLineDetail Is Nothing Then
                If pDefaultTaxCode = "" Then
                    pDefaultTaxCode = pTaxCode
                End If
                TheTaxDetail.DefaultTaxCodeRef = New Intuit.Ipp.Data.ReferenceType() With {.Value = pDefaultTaxCode}
            End If
        End If

        ' The amount is parsed only when the caller computes tax itself; text that does not parse
        ' ends the call with Nothing.
        If pAmtStr <> "" AndAlso pTaxLetQBODo = False Then
            If Decimal.TryParse(pAmtStr, XxTotalTax) = False Then
                pOutReason = "Tax Amount (" & pAmtStr & ") is invalid "
                GoTo QBAPITaxLineAddUSExit
            End If
        End If

        ' TotalTax is always marked specified and stays 0 when there is no amount or the service
        ' is left to compute it.
        TheTaxDetail.TotalTax = XxTotalTax
        TheTaxDetail.TotalTaxSpecified = True
        If pTaxCode = "" Then
            pTaxCode = TmpTaxCodeId
        End If
        ' E.g. pTaxCode "" with pTaxCodeID "7" and no amount gives a reference with Value "7" and
        ' name "7".
        TheTaxDetail.TxnTaxCodeRef = New Intuit.Ipp.Data.ReferenceType() With {.Value = TmpTaxCodeId, .name = pTaxCode}

        Dim TheTaxLine As New Intuit.Ipp.Data.Line
        ' The item line's TaxCodeRef is updated in place through the ByRef argument, and it
        ' receives the code name, not the id.
        If pUpdateItemLine AndAlso pSalesItemLineDetail IsNot Nothing Then
            pSalesItemLineDetail.TaxCodeRef = New Intuit.Ipp.Data.ReferenceType() With {.Value = pTaxCode}
        End If
        TheTaxDetl = TheTaxDetail
' Reached on success and on validation failures; TheTaxDetl is still Nothing in the failure cases,
' and the exit log shows that.
QBAPITaxLineAddUSExit:
        mytmps = " >>>>>>> nothing"
        If TheTaxDetl IsNot Nothing Then
            mytmps = TheTaxDetl.TotalTax
        End If
        fctmps = "AB API Tax Line Add US Exit " & pOutReason & " Code=" & pTaxCode & " Id=" & pTaxCodeID & " Amt=" & pAmtStr & " Incl=" & pTaxIncludedStr & " DefaultTaxCode" & pDefaultTaxCode & mytmps
        fnDebug(fctmps, 5, False, True, True, False, False)

        QBAPITaxLineAddUS = TheTaxDetl

        Exit Function

QBAPIValueRef1Error:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Account Query Subt Err=" & Ern & " " & Erd & ""

        If MyTesting Then
            If Ern = qbErrNotInVer Then
                Resume Next
            End If
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Return TheTaxDetl
            If L = 2 Then Resume Next
        End If

        ' Outside testing mode, the error is reported and the exit path runs, returning whatever
        ' detail was assigned.
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume QBAPITaxLineAddUSExit

    End Function

    Public Shared Function QBAPITaxLineAddNonUS(ByVal pTaxCode As String, ByVal pTaxCodeID As String, _
    Optional ByVal pTaxIncludedStr As String = "", _
    Optional ByVal pAmtStr As String = "", Optional ByRef pOutReason As String = "") As Intuit.Ipp.Data.TxnTaxDetail

        Dim fctmps As String
        Dim fctmps2 As String = ""
        Dim TheTaxDetl As Intuit.Ipp.Data.TxnTaxDetail = Nothing

        ''https://help.developer.intuit.com/customers/s/question/0D50EWvQSu4UCXMSA1/api-taxdetail-setup-for-canadian-sales-tax

        ''https://developer.intuit.com/v3/docs?redirectid=TaxCode
        Dim TmpTaxCodeId As String = pTaxCodeID

        Dim TmpContext As Intuit.Ipp.Core.ServiceContext = Nothing
        Dim TmpDataService As Intuit.Ipp.DataService.DataService = Nothing

        Dim TheTaxCode As Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.TaxCode)

        Dim TheTaxDetail As Intuit.Ipp.Data.TxnTaxDetail

        On Error GoTo QBAPITaxLineAddNonUSError

        ' pTaxIncludedStr is converted to Boolean here, so text such as "True" short-circuits the
        ' call and returns Nothing; text that cannot convert raises an error, which goes to the
        ' handler.
        If QBCountry <> "" AndAlso pTaxIncludedStr <> "" AndAlso pTaxIncludedStr Then
            pOutReason = "Tax Included handled with Global Tax Settings"
            GoTo QBAPITaxLineAddNonUSExit
        End If

        ' Uses the shared context and does not initialize it.
        TmpContext = QBAPIV3Cl.theContext
        TmpDataService = QBAPIV3Cl.TheDataService

        TheTaxCode = New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.TaxCode)(TmpContext)

        Dim TheTaxCodeitem As Intuit.Ipp.Data.TaxCode = Nothing

        TheTaxDetail = New Intuit.Ipp.Data.TxnTaxDetail

        ' Either a code name or an id is required; the service is queried by id when one is given,
        ' otherwise by name.
        If pTaxCode <> "" OrElse TmpTaxCodeId <> "" Then

            If String.IsNullOrEmpty(TmpTaxCodeId) Then
                ' The name is escaped by EscapeQBOFld before being placed in the quoted literal;
                ' FirstOrDefault yields Nothing when nothing matches.
                fctmps2 = "Select * From TaxCode Where Name='" + EscapeQBOFld(pTaxCode) + "' MaxResults 1"
                TheTaxCodeitem = TheTaxCode.ExecuteIdsQuery(fctmps2, QueryOperationType.query).FirstOrDefault()
            Else
                fctmps2 = "Select * From TaxCode Where Id ='" + EscapeQBOFld(TmpTaxCodeId) + "' MaxResults 1"
                TheTaxCodeitem = TheTaxCode.ExecuteIdsQuery(fctmps2, QueryOperationType.query).FirstOrDefault()
            End If

            ' A match replaces both the id and the name with the stored values.
            If TheTaxCodeitem IsNot Nothing Then
                TmpTaxCodeId = TheTaxCodeitem.Id
                pTaxCode = TheTaxCodeitem.Name
            Else
                ' An id that matched nothing does not stop the flow here, but the check below
                ' still returns Nothing with a reason.
                If TmpTaxCodeId = "" Then
                    pOutReason = "Tax code not found " & pTaxCode
                    GoTo QBAPITaxLineAddNonUSExit
                End If
            End If
        Else
            pOutReason = "Tax Code missing "
            GoTo QBAPITaxLineAddNonUSExit
        End If

        Dim TheTaxLine As New Intuit.Ipp.Data.Line

        If TheTaxCodeitem Is Nothing Then
            If pTaxCode <> "" OrElse TmpTaxCodeId <> "" Then
                pOutReason = "Tax Code not found " & pTaxCode
            Else
                pOutReason = "Tax Code is missing " & pTaxCode
            End If
        ElseIf TmpTaxCodeId <> "" Then
            Dim TheTaxLineDetail As New Intuit.Ipp.Data.TaxLineDetail

            ' Without a sales rate list, the tax line is attached with no detail and TxnTaxCodeRef
            ' is left unset.
            If TheTaxCodeitem.SalesTaxRateList IsNot Nothing Then
                TheTaxDetail.TxnTaxCodeRef = New Intuit.Ipp.Data.ReferenceType() With {.name = pTaxCode, .Value = TmpTaxCodeId}
                TheTaxLine.DetailType = Intuit.Ipp.Data.LineDetailTypeEnum.TaxLineDetail
                TheTaxLine.DetailTypeSpecified = True

                TheTaxLineDetail.TaxRateRef = New Intuit.Ipp.Data.ReferenceType()

                If TheTaxCodeitem.SalesTaxRateList.TaxRateDetail IsNot Nothing Then
                    ' Only the first rate of the code is referenced, even when the code lists
                    ' several.
                    TheTaxLineDetail.TaxRateRef = TheTaxCodeitem.SalesTaxRateList.TaxRateDetail(0).TaxRateRef
                Else
                    pOutReason = "Tax code not supported "
                    GoTo QBAPITaxLineAddNonUSExit
                End If

                ' "5%" sets TaxPercent 5 on the line, and "12.34" sets TotalTax 12.34 on the
                ' detail; text that does not parse returns Nothing with a reason.
                If pAmtStr <> "" Then
                    If pAmtStr.Contains("%") Then
                        If Decimal.TryParse(Replace(pAmtStr, "%", "", , , vbTextCompare), TheTaxLineDetail.TaxPercent) = False Then
                            pOutReason = "Invalid Tax Amount % " & pAmtStr
                            GoTo QBAPITaxLineAddNonUSExit
                        End If
                        TheTaxLineDetail.TaxPercentSpecified = True
                    Else
                        If Decimal.TryParse(pAmtStr, TheTaxDetail.TotalTax) = False Then
                            pOutReason = "Invalid Tax Amount " & pAmtStr
                            GoTo QBAPITaxLineAddNonUSExit
                        End If
                        TheTaxDetail.TotalTaxSpecified = True
                    End If
                End If

                TheTaxLine.AnyIntuitObject = TheTaxLineDetail
                TheTaxLine.DetailType = LineDetailTypeEnum.TaxLineDetail
                TheTaxLine.DetailTypeSpecified = True
            End If

            ' The detail always carries exactly one tax line.
            TheTaxDetail.TaxLine = New Intuit.Ipp.Data.Line() {TheTaxLine}

            TheTaxDetl = TheTaxDetail

        Else
            L = L
            pOutReason = "Tax code (id) not found " & pTaxCode
        End If

' Reached on success, on validation failures and from the error handler; the result is Nothing
' unless the detail was fully assigned.
QBAPITaxLineAddNonUSExit:

        fctmps = "AB API Tax Line Add Non US Exit " & pOutReason & " Code=" & pTaxCode & " Id=" & pTaxCodeID & " Amt=" & pAmtStr & " Incl=" & pTaxIncludedStr
        fnDebug(fctmps, 5, False, True, True, False, False)

        QBAPITaxLineAddNonUS = TheTaxDetl

        Exit Function

QBAPITaxLineAddNonUSError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "AB API Tax Line Add Non US Err=" & Ern & " " & Erd & ""

        If MyTesting Then
            If Ern = qbErrNotInVer Then
                Resume Next
            End If
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Return TheTaxDetl
            If L = 2 Then Resume Next
        End If

        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        ' Outside testing mode, the error is reported and the exit path runs, returning whatever
        ' detail was assigned.
        Resume QBAPITaxLineAddNonUSExit

    End Function

    ''' <summary>
    ''' pAddrAR must have at least six entries and reach every Addr...En index it uses; a shorter
    ''' array raises an index error.
    ''' </summary>
    Public Shared Function DoCommonAddr(ByVal pAddrAR() As String) As Intuit.Ipp.Data.PhysicalAddress
        Dim tmpdim As Int32 = 0

        Dim TAddrAR(14) As String
        Dim TempField As String = Nothing

        Dim XxAddr As New Intuit.Ipp.Data.PhysicalAddress

        tmpdim = 0

        ' Only the first six entries are copied, and empty ones leave their slot Nothing.
        For tmpdim = 0 To 5
            If Not String.IsNullOrEmpty(pAddrAR(tmpdim)) Then
                TAddrAR(tmpdim) = pAddrAR(tmpdim)
            End If
        Next

        ' Slots 0 to 4 fill Line1 to Line5 in order, and an empty slot leaves that line unset.
        tmpdim = 0
        TempField = (TAddrAR(tmpdim))
        tmpdim = tmpdim + 1
        If TempField <> "" Then
            XxAddr.Line1 = TempField
        End If
        TempField = (TAddrAR(tmpdim))
        tmpdim = tmpdim + 1
        If TempField <> "" Then
            XxAddr.Line2 = TempField
        End If
        TempField = (TAddrAR(tmpdim))
        tmpdim = tmpdim + 1
        If TempField <> "" Then
            XxAddr.Line3 = TempField
        End If
        TempField = (TAddrAR(tmpdim))
        tmpdim = tmpdim + 1
        If TempField <> "" Then
            XxAddr.Line4 = TempField
        End If
        TempField = (TAddrAR(tmpdim))
        tmpdim = tmpdim + 1
        If TempField <> "" Then
            XxAddr.Line5 = TempField
        End If

        ' City, country, subdivision, postal code and note are copied as they are, empty or not.
        XxAddr.City = pAddrAR(AddrCityEn)
        XxAddr.Country = pAddrAR(AddrCountryEn)

        XxAddr.CountrySubDivisionCode = pAddrAR(AddrCountrySubDivisionEn)
        XxAddr.PostalCode = pAddrAR(AddrZipEn)
        XxAddr.Note = pAddrAR(AddrNoteEn)

        Return XxAddr

    End Function


End Class
