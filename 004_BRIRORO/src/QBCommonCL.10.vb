' Builds a new QuickBooks Online estimate for one customer and submits it through the Intuit IPP
' data service. EstimateAddSub checks that a customer name or id was given and that any status is
' valid. It rejects a reference number already used by an existing estimate unless duplicates are
' allowed, and looks up the customer id by name when only a name is supplied. It then passes all
' header fields to QBAPICommonSalesAddSub. The class-level LineAR list and the ByRef pOutAddObj
' hold the transaction between calls, and any runtime error goes to one handler that reports it
' and fills pOutReason.
Option Compare Text


Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Utility
Imports Intuit.Ipp.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.Diagnostics
Imports System.Xml.XPath
Imports System.Web
Imports Intuit.Ipp.GlobalTaxService

Partial Public Class QBCommonCL
    ''' <summary>
    ''' Used as the tax-included setting when the caller passes none.
    ''' </summary>
    Public Const AutoApplyFalse As String = "False"
    Public Const Estimate As String = "ESTIMATE"
    Public TaxCode As String
    Public LineAR As List(Of Line)
    ''' <summary>
    ''' EstimateRetList and EstimateRet keep the result of the duplicate-number query, so callers
    ''' can inspect the existing estimate after a duplicate rejection.
    ''' </summary>
    Public EstimateRetList As List(Of Estimate)
    Public EstimateRet As Estimate

    ''' <summary>
    ''' Returns True only when QBAPICommonSalesAddSub succeeds. Every early exit leaves the result
    ''' False, with pOutReason saying why. pOutInListID is ByRef and returns the customer id that
    ''' was found by name.
    ''' </summary>
    Public Function EstimateAddSub(Optional ByRef pName As String = "", Optional ByVal pDate As String = "", Optional ByVal pMemo As String = "", Optional pCustomerMsg As String = "", Optional ByVal pPending As String = "", Optional ByRef pOutInListID As String = "", Optional ByVal pTemplate As String = "", Optional pTemplateListid As String = "", Optional pShipMethod As String = "", Optional pTrackingNum As String = "", Optional pRep As String = "", Optional pClass As String = "", Optional pClassListID As String = "", Optional pPONum As String = "", Optional pTerms As String = "", Optional ByVal pRefNo As String = "", Optional ByVal pAllowBlankRefNO As Boolean = False, Optional pSetToPrint As Boolean = False, Optional pSetToEmail As Boolean = False, Optional pPrintStatus As String = "", Optional pEmailStatus As String = "", Optional pBAddrAR As String() = Nothing, Optional pSAddrAR As String() = Nothing, Optional ByRef pOutAddObj As Estimate = Nothing, Optional pClearAddObj As Boolean = True, Optional pShipDate As String = "", Optional pDueDate As String = "", Optional ByVal pTaxCode As String = "", Optional ByVal pTaxCodeId As String = "", Optional pTaxItem As String = "", Optional pTaxAmt As Decimal = 0.0, Optional pDoTax As Boolean = True, Optional pTaxIncludedStr As String = "", Optional pTaxLetQBODo As Boolean = False, Optional ByRef pCFAR As String() = Nothing, Optional pAllowDupDocNum As Boolean = False, Optional pIncludeQueryParam As List(Of String) = Nothing, Optional pAllowIPNPayment As Boolean = True, Optional pEmailAddr As String = "", Optional pDepartment As String = "", Optional pDepartmentId As String = "", Optional pCurrencyCode As String = "", Optional ByVal pExchangeRate As String = "", Optional pAsOfDate As Date = Nothing, Optional pStatusStr As String = "", Optional ByRef pOutReason As String = "") As Boolean

        Dim Mstr As String
        Dim CustomerRetList As List(Of Customer)

        On Error GoTo EndPgm

        Mstr = "Estimate Add Sub Enter " & pName & "/" & pOutInListID & " email=" & pEmailAddr & " TaxAmt=" & pTaxAmt & " Let QuickBooks Online Do=" & pTaxLetQBODo & " TaxCode=" & pTaxCode & " TaxCodeId=" & pTaxCodeId & " taxamt=" & pTaxAmt & " TaxItem=" & pTaxItem & " DoTax=" & pDoTax
        fnDebug(Mstr, 5, False, True, True, False, False)
        pOutReason = ""
        ' With pClearAddObj False, the previous estimate object and its line list are kept, so
        ' more content can be added to the same transaction.
        If pClearAddObj Then
            pOutAddObj = Nothing
            LineAR = New List(Of Line)
        End If

        'Add to object support: pClearAddObj=True, pOutAddObj=nothing to new transaction
        'Checks for duplicate transaction. If found then stops
        'then fills obj

        QBOpen("", True)
        ' Re-arms the handler after QBOpen, so errors from here on go to EndPgm.
        On Error GoTo EndPgm

        pOutReason = "" 'preset no error

        ' Without either a name or an id, no customer reference can be built.
        If pName = "" And pOutInListID = "" Then
            pOutReason = "Name and id are blank"
            GoTo EndIt
        End If

        ' For example, pRefNo "1001" with one stored estimate gives Count 1. EstimateRet is then
        ' set, the reason becomes "...count=1", and the function returns False without creating
        ' anything.
        If pRefNo <> "" And Not pAllowDupDocNum Then
            'check for possible duplicate
            'Transactions with DocNumber set to “A” or ‘null’ cannot be stored with same Txn Date, Customer Ref. and Amount more than once.
            EstimateRetList = QBAPIEstimateQuerySub(Nothing, "", "", "", pRefNo, "", "", "", "", "", "", Nothing, Nothing, Nothing, Nothing, Nothing, QBAPIV3Cl.enPaidStatus.All, "", "", Nothing, Nothing, False, pOutReason)
            If EstimateRetList IsNot Nothing AndAlso EstimateRetList.Count > 0 Then '
                EstimateRet = EstimateRetList.Item(0)
                pOutReason = "Duplicate Transaction Document(s) Found count=" & EstimateRetList.Count

                GoTo EndIt
            End If
        End If

        pOutAddObj = New Estimate

        pOutAddObj.CustomerRef = New ReferenceType
        ' When the name lookup finds nothing, pOutInListID stays blank and only the name is set on
        ' the reference.
        If pOutInListID = "" Then
            CustomerRetList = QBAPICustomerQuerySub(pName, Nothing, Nothing, "", "", "", 0, Date.MinValue, Date.MinValue, False, False, Date.MinValue, "")
            If CustomerRetList IsNot Nothing AndAlso CustomerRetList.Count > 0 Then '
                pOutInListID = CustomerRetList.Item(0).Id ' get new id
            End If
            pOutAddObj.CustomerRef.Value = pOutInListID
            QBSetValRN(pOutAddObj.CustomerRef, pName, False, "")
        Else
            pOutAddObj.CustomerRef.Value = pOutInListID
        End If

        If pTaxIncludedStr = "" Then pTaxIncludedStr = AutoApplyFalse

        'CURRENT TAX NEEDS TO BE SENT IN DOTAX must follow val sent in
        If pStatusStr <> "" Then
            ' Option Compare Text already makes the Select match case-insensitively. Uppercasing
            ' changes the value passed on, so "accepted" is sent as "ACCEPTED".
            pStatusStr = pStatusStr.ToUpper()

            Select Case pStatusStr
                Case "PENDING", "CLOSED", "ACCEPTED", "REJECTED"
                Case Else
                    pOutReason = "Invalid status " & pStatusStr
                    ' An unrecognised status is cleared and the add is abandoned before anything
                    ' is submitted.
                    pStatusStr = ""
                    GoTo EndIt
            End Select
        End If
        ' An explicit print or email status takes priority. The Boolean flags only supply a
        ' default when the status is blank.
        If pPrintStatus = "" AndAlso pSetToPrint Then pPrintStatus = "NeedToPrint"
        If pEmailStatus = "" AndAlso pSetToEmail Then pEmailStatus = "NeedToSend"

        EstimateAddSub = QBAPICommonSalesAddSub("I", pOutAddObj, pOutInListID, pName, pDate, pRefNo, "", False, pMemo, pCustomerMsg, pBAddrAR, pSAddrAR, pClass, pClassListID, Nothing, Nothing, pDueDate, pShipDate, pShipMethod, Nothing, pPrintStatus, pEmailStatus, Nothing, Nothing, "", "", False, pEmailAddr, True, pDepartment, pDepartmentId, True, pTerms, Nothing, pTaxCode, pTaxCodeId, pTaxAmt, pTaxLetQBODo, pTaxIncludedStr, False, pDoTax, Nothing, Nothing, Nothing, pTemplate, pTemplateListid, pPending, pAllowBlankRefNO, pPONum, pRep, False, Nothing, "", "", "", "", "", "", pAllowDupDocNum, pIncludeQueryParam, pAllowIPNPayment, True, True, True, pCFAR, "", pCurrencyCode, pExchangeRate, pAsOfDate, "", pStatusStr, "", Nothing, "", False, pOutReason)
        ' Doing is set only when the header add succeeds, so the next line retries a failed header.
        If EstimateAddSub Then Doing = "L"

EndIt:

        ' Logs the result and reason on every path except the error handler.
        Mstr = "Estimate Add sub Exit " & EstimateAddSub & " " & pOutReason
        fnDebug(Mstr, 5, False, True, True, False, False)

        Exit Function

EndPgm:
        ' The error number and text are saved before any other call can reset Err.
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Estimate Add Sub Err=" & Ern & " " & Erd
        ' These error numbers are treated as unsupported features. Resume Next skips the failing
        ' statement and continues with the one after it. Error 438 is VB's "object doesn't support
        ' this property or method".
        If Ern = qbErrNotInVer Or Ern = 438 Or Ern = 1030 Then 'not an installed version 
            If MyTesting Then Stop
            Resume Next 'if must use in verison then allow this to be ignored and go to next
            'object doesn't support this property or method (-2147220725)
        End If
        If MyTesting Then
            ' In testing, execution stops here. Unless L is changed to a non-zero value in the
            ' debugger, Resume retries the statement that failed.
            L = 0
            Stop
            If L = 0 Then Resume
        End If

        Msg = "Unable to complete Estimate add " & vbCrLf & Msg
        ' The function result is still False at this point, so callers see the failure through the
        ' return value and this reason text.
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        ' A Cancel answer leaves a status message naming the aborted operation.
        If RetB = vbCancel Then
            formMainlblMsgText = "Operation aborted (AAQ38)"
        End If
    End Function


End Class
