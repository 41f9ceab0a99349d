' Adds sales transactions to QuickBooks Online through the shared routine
' QBAPIV3Cl.QBAPICommonSalesAddSub. InvoiceAddSub finds the customer id from the name when none is
' given, refuses a reference number that is already in use, builds a new Invoice and passes its
' header fields to that routine. SalesCommonAddSub does the same for a type code the caller
' supplies, using an object from RequestMsgSet. Both work out print and email status flags, call
' QBOpen before any query, set Doing to "L" when the add succeeds, and send runtime errors to a
' handler that either resumes or reports through DoErrorsNoReturnStd. Option Compare Text makes
' the string = and <> tests in this file case-insensitive.
Option Compare Text

Imports System.Web
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports System.Xml

Partial Public Class QBCommonCL

    ''' <summary>
    ''' Holds the request object that SalesCommonAddSub creates. It is typed Object, so its members
    ''' are resolved late, at run time, and it is also copied into TrnsAddObj.
    ''' </summary>
    Public SalesCommonAdd As Object

    ''' <summary>
    ''' Returns True only when the common add routine reports success. pOutInListID is ByRef, so a
    ''' customer id found by name lookup goes back to the caller, and pOutAddObj receives the built
    ''' Invoice. When the result is False, pOutReason usually says why.
    ''' </summary>
    Public Function InvoiceAddSub(Optional ByRef pName As String = "", Optional ByVal pDate As String = "", Optional ByVal pMemo As String = "", Optional ByVal pCustomerMsg As String = "", Optional ByVal pPending As String = "", Optional ByRef pOutInListID As String = "", Optional ByVal pTemplate As String = "", Optional ByVal pTemplateListid As String = "", Optional ByVal pShipMethod As String = "",
                                  Optional ByVal pTrackingNum As String = "",
                                  Optional ByVal pRep As String = "", Optional ByVal pClass As String = "", Optional ByVal pClassListID As String = "", Optional ByVal pPONum As String = "", Optional ByVal pTerms As String = "", Optional ByVal pRefNo As String = "", Optional ByVal pAllowBlankRefNO As Boolean = False, Optional ByVal pSetToPrint As Boolean = False, Optional ByVal pSetToEmail As Boolean = False, Optional ByVal pPrintStatus As String = "", Optional ByVal pEmailStatus As String = "", Optional ByVal pBAddrAR() As String = Nothing,
                                  Optional ByVal pSAddrAR() As String = Nothing, Optional ByRef pOutAddObj As Intuit.Ipp.Data.Invoice = Nothing,
                                                            Optional ByVal pClearAddObj As Boolean = True,
                                           Optional ByVal pShipDate As String = "", Optional ByVal pDueDate As String = "", Optional pAccntRec As String = "", Optional ByVal pOutInAccntRecId As String = "", Optional ByVal pTaxCode As String = "", Optional ByVal pTaxCodeId As String = "", Optional ByVal pTaxItem As String = "",
                                  Optional ByVal pTaxAmt As Decimal = 0, Optional ByVal pDoTax As Boolean = True, Optional ByVal pTaxIncludedStr As String = "", Optional ByVal pTaxLetQBODo As Boolean = False,
                                  Optional ByRef pCFAR() As String = Nothing, Optional ByVal pAllowDupDocNum As Boolean = False, Optional ByVal pIncludeQueryParam As List(Of String) = Nothing, Optional ByVal pAllowIPNPayment As Boolean = True,
                                   Optional pEmailAddr As String = "", Optional pDepartment As String = "", Optional pDepartmentId As String = "", Optional ByVal pCurrencyCode As String = "", Optional ByVal pExchangeRate As String = "", Optional ByVal pAsOfDate As DateTime = Nothing, Optional pDepositStr As String = "", Optional ByVal pAllowCreditCardPayment As Boolean = True, Optional ByVal pAllowACHPayment As Boolean = True, Optional ByVal pAllowOnlinePayment As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean

        Dim pStat As String

        On Error GoTo Err_Renamed

        pStat = "Invoice Add Sub Enter " & pName & "/" & pOutInListID & " email=" & pEmailAddr & " TaxAmt=" & pTaxAmt & " Let QuickBooks Online Do=" & pTaxLetQBODo & " TaxCode=" & pTaxCode & "TaxCodeId=" & pTaxCodeId & " taxamt=" & pTaxAmt & " TaxItem=" & pTaxItem & " DoTax=" & pDoTax & " To Print=" & pSetToPrint & "/" & pPrintStatus & " To Email=" & pSetToEmail & "/" & pEmailStatus & " Curr=" & pCurrencyCode
        fnDebug(pStat, 5)

        pOutReason = ""

        Dim LPrintStatus As String
        Dim LEmailStatus As String
        Dim pRefType As String

        Dim CustomerRetList As List(Of Intuit.Ipp.Data.Customer)

        Dim pReturn As Boolean

        ' A stop already requested elsewhere ends the call at once with RetB set to vbCancel,
        ' before any connection is opened, and the function returns False.
        If bStop = True Then
            bStopIgnore = False
            RetB = vbCancel
            GoTo ExitIt
        End If

        ' When True, drops the earlier invoice and starts a new shared LineAR line list. Passing
        ' False keeps the lines already in LineAR.
        If pClearAddObj Then
            pOutAddObj = Nothing
            LineAR = New List(Of Intuit.Ipp.Data.Line)
        End If

        LPrintStatus = ""
        ' An explicit status wins over the flag. For example, pPrintStatus "" with pSetToPrint
        ' True gives "NeedToPrint", and "" with False leaves the status blank.
        If pPrintStatus <> "" Then LPrintStatus = pPrintStatus Else If pSetToPrint Then LPrintStatus = "NeedToPrint"

        LEmailStatus = ""
        If pEmailStatus <> "" Then LEmailStatus = pEmailStatus Else If pSetToEmail Then LEmailStatus = "NeedToSend"

        ' The connection must be open before the duplicate and customer queries below run.
        QBOpen("", True, False, "", False, True, "XML", "")

        ' Arms the same handler again after QBOpen returns, so later errors still reach
        ' Err_Renamed.
        On Error GoTo Err_Renamed

        pOutReason = ""

        ' At least one of name or id is needed to pick the customer. Without either, nothing is
        ' built and the function returns False.
        If pName = "" AndAlso pOutInListID = "" Then
            pOutReason = "Name and id are blank"
            GoTo ExitIt
        End If

        ' Unless duplicates are allowed, the function searches invoices with this reference number
        ' across all paid statuses. The first match is kept in InvoiceRet and the add stops with a
        ' count in pOutReason.
        If pRefNo <> "" AndAlso pAllowDupDocNum = False Then
            InvoiceRetList = QBAPIV3Cl.QBAPIInvoiceQuerySub(Nothing, "", "", "", pRefNo, "", "", "", "", "", "", "", "", Nothing, Nothing, Nothing, Nothing, Nothing, QBAPIV3Cl.enPaidStatus.psAll, "", "", Nothing, Nothing, "", False, False, "", False, pOutReason)
            If Not InvoiceRetList Is Nothing Then
                If InvoiceRetList.Count > 0 Then
                    InvoiceRet = InvoiceRetList(0)
                    pOutReason = "Duplicate Transaction Document(s) Found count=" & InvoiceRetList.Count
                    GoTo ExitIt
                End If
            End If

        End If
        ' Starts a new Invoice with an empty CustomerRef, which the branches below fill.
        pOutAddObj = New Intuit.Ipp.Data.Invoice()
        pOutAddObj.CustomerRef = New ReferenceType()

        ' With no id given, the first customer that matches the name gives the id. If none
        ' matches, the id stays "" and only the name goes on the reference through QBSetValRN.
        If pOutInListID = "" Then
            CustomerRetList = QBAPIV3Cl.QBAPICustomerQuerySub(pName, Nothing, Nothing, "", "", "", 0, DateTime.MinValue, DateTime.MinValue, False, False, DateTime.MinValue, "")
            If Not CustomerRetList Is Nothing AndAlso CustomerRetList.Count > 0 Then
                pOutInListID = CustomerRetList(0).Id
            End If
            pOutAddObj.CustomerRef.Value = pOutInListID

            QBAPIV3Cl.QBSetValRN(pOutAddObj.CustomerRef, pName, False, "")
        Else
            pOutAddObj.CustomerRef.Value = pOutInListID
        End If

        ' A blank tax-included setting defaults to QBCommonCL.AutoApplyFalse before it is passed
        ' on.
        If pTaxIncludedStr = "" Then pTaxIncludedStr = QBCommonCL.AutoApplyFalse

        ' The type code goes into the same argument slot where SalesCommonAddSub passes its pType.
        pRefType = "I"

        ' The shared routine fills the invoice header from these positional arguments. The blank
        ' and Nothing values stand for fields this wrapper does not supply.
        pReturn = QBAPIV3Cl.QBAPICommonSalesAddSub(pRefType, pOutAddObj, pOutInListID, pName, pDate, pRefNo, "", False, pMemo, pCustomerMsg, pBAddrAR, pSAddrAR, pClass, pClassListID, Nothing, Nothing, pDueDate, pShipDate, pShipMethod, Nothing, LPrintStatus, LEmailStatus, pAccntRec, pOutInAccntRecId, "", "", False, pEmailAddr, True, pDepartment, pDepartmentId, True, pTerms, Nothing, pTaxCode, pTaxCodeId, pTaxAmt, pTaxLetQBODo, pTaxIncludedStr, False, pDoTax, Nothing, Nothing, Nothing, pTemplate, pTemplateListid, pPending, pAllowBlankRefNO, pPONum, pRep, False, Nothing, "", "", "", "", "", pTrackingNum, pAllowDupDocNum, pIncludeQueryParam, pAllowIPNPayment, pAllowACHPayment, pAllowOnlinePayment, pAllowCreditCardPayment, pCFAR, "", pCurrencyCode, pExchangeRate, pAsOfDate, pDepositStr, "", "", Nothing, "", False, pOutReason)
        ' Doing is set only when the header add succeeds, so the next line retries a failed header.
        If pReturn Then Doing = "L"

' All early exits arrive here with pReturn still False. The result and reason are logged before
' returning.
ExitIt:
        fnDebug("Invoice Add sub Exit " & pReturn & " " & pOutReason, 5)
        Return pReturn

Err_Renamed:
        Ern = Err().Number
        Erd = Err().Description
        Msg = "Invoice Add Sub Err=" & Ern & " " & Erd
        ' For qbErrNotInVer, 438 (object doesn't support the member) and 1030, Resume Next skips
        ' the failing statement and carries on. Under MyTesting it first breaks into the debugger.
        If Ern = qbErrNotInVer Or Ern = 438 OrElse Ern = 1030 Then
            If QBAPIV3Cl.MyTesting Then Stop
            Resume Next
        Else
            ' Under MyTesting, L is reset to 0 and Stop breaks into the debugger. If L is still 0
            ' afterwards, Resume runs the failing statement again.
            If QBAPIV3Cl.MyTesting Then
                L = 0
                Stop
                If L = 0 Then Resume
            End If
        End If
        ' Other errors are reported. Control then falls through to End Function, so the function
        ' returns False.
        Msg = "Unable to complete Invoice add " & vbCrLf & Msg

        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        ' A Cancel answer from the error dialog leaves an aborted message for the main form.
        If RetB = vbCancel Then
            formMainlblMsgText = "Operation aborted (AAQ38)"
        End If

    End Function

    ''' <summary>
    ''' Returns True only when the common add routine succeeds. The object it builds stays in
    ''' SalesCommonAdd and TrnsAddObj afterwards. Unlike InvoiceAddSub, it runs no duplicate
    ''' reference check and no customer lookup by name.
    ''' </summary>
    Public Function SalesCommonAddSub(ByVal pType As String, Optional ByVal pName As String = "", Optional ByVal pDate As String = "", Optional ByRef pMemo As String = "", Optional ByVal pPending As String = "", Optional ByRef pOutInListId As String = "", Optional ByVal pTemplate As String = "", Optional ByRef pTemplateListid As String = "", Optional ByVal pShipMethod As String = "", Optional ByVal pRep As String = "", Optional ByVal pClass As String = "", Optional ByRef pClassListID As String = "", Optional ByVal pPONum As String = "", Optional ByRef pTerms As String = "", Optional ByVal pRefNo As String = "", Optional ByVal pAllowBlankRefNO As Boolean = False, Optional ByVal pSetToPrint As Boolean = False, Optional ByVal pSetToEmail As Boolean = False, Optional ByVal pPrintStatus As String = "", Optional ByVal pEmailStatus As String = "", Optional ByVal pCFAR() As String = Nothing, Optional pCurrencyCode As String = "", Optional ByVal pExchangeRate As String = "", Optional ByVal pAsOfDate As DateTime = Nothing, Optional ByVal pTaxCode As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim pWork As String = ""
        Dim LPrintStatus As String
        Dim LEmailStatus As String
        Dim pReturn As Boolean

        On Error GoTo Err_Renamed

        pWork = "SalesCommon Add Sub " & pName
        fnDebug(pWork, 5)

        ' Same order of precedence as in InvoiceAddSub: an explicit status first, then the boolean
        ' flag, then blank.
        If pPrintStatus <> "" Then
            LPrintStatus = pPrintStatus
        ElseIf pSetToPrint Then
            LPrintStatus = "NeedToPrint"
        Else
            LPrintStatus = ""
        End If

        If pEmailStatus <> "" Then
            LEmailStatus = pEmailStatus
        ElseIf pSetToEmail Then
            LEmailStatus = "NeedToSend"
        Else
            LEmailStatus = ""
        End If

        pWork = ""
        ' pWork is cleared and passed to QBOpen, which opens the connection before the request
        ' object is created.
        QBOpen(pWork, True, False, "", False, True, "XML", "")

        On Error GoTo Err_Renamed

        pOutReason = ""

        ' Because SalesCommonAdd is typed Object, CustomerRef and the other members below are
        ' resolved only at run time.
        SalesCommonAdd = RequestMsgSet.AppendSalesCommonAddRq()

        'then for name, put it in the Entity name/ref
        If pOutInListId = "" Then
            ' Without an id, a new reference carrying only the name replaces CustomerRef. If the
            ' name is blank too, CustomerRef stays as AppendSalesCommonAddRq produced it.
            If pName <> "" Then
                SalesCommonAdd.CustomerRef = New Intuit.Ipp.Data.ReferenceType With {.name = pName}
            End If
        Else
            ' With an id, the id is set as the Value of the reference object that already exists
            ' rather than a new one.
            SalesCommonAdd.CustomerRef.Value = pOutInListId
        End If

        If pPrintStatus <> "" Then LPrintStatus = pPrintStatus
        If pEmailStatus <> "" Then LEmailStatus = pEmailStatus

        pReturn = QBAPIV3Cl.QBAPICommonSalesAddSub(pType, SalesCommonAdd, pOutInListId, pName, pDate, pRefNo, "", False, pMemo, Nothing, Nothing, Nothing, pClass, pClassListID, Nothing, Nothing, Nothing, Nothing, pShipMethod, Nothing, LPrintStatus, LEmailStatus, Nothing, Nothing, "", "", False, Nothing, True, Nothing, Nothing, True, pTerms, Nothing, pTaxCode, Nothing, 0, False, "", False, True, Nothing, Nothing, Nothing, pTemplate, pTemplateListid, pPending, pAllowBlankRefNO, pPONum, pRep, True, Nothing, "", "", "", "", "", "", False, Nothing, True, True, True, True, pCFAR, "", pCurrencyCode, pExchangeRate, pAsOfDate, "", "", "", Nothing, "", False, pOutReason)

        ' TrnsAddObj is given the request object whether or not the add succeeded.
        If pReturn Then Doing = "L"
        TrnsAddObj = SalesCommonAdd
        Return pReturn
' Handler for SalesCommonAddSub. It matches the invoice handler, but under MyTesting it also
' offers two more choices set in the debugger: L = 1 returns the current pReturn and L = 2 resumes
' at the next statement.
Err_Renamed:

        Ern = Err().Number
        Erd = Err().Description
        Msg = "SalesCommon Add Sub Err=" & Ern & " " & Erd
        If Ern = qbErrNotInVer Or Ern = 438 Or Ern = 1030 Then
            If QBAPIV3Cl.MyTesting Then Stop
            Resume Next
        Else
            If QBAPIV3Cl.MyTesting Then
                L = 0
                Stop
                If L = 0 Then Resume
                If L = 1 Then Return pReturn
                If L = 2 Then Resume Next
            End If

        End If

        ' Errors that are not resumed are reported here, and the function then ends by falling
        ' through, returning False.
        Msg = "Unable to complete SalesCommon add " & vbCrLf & Msg
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then
            formMainlblMsgText = "Operation aborted (AAQ38)"
        End If


    End Function


End Class
