' Wraps QBAPIV3Cl calls that build bills, vendor credits and expense lines, and reports each
' failure through the ByRef pOutReason argument, a debug log and a shared error routine.
' BillAddSub and VendorCreditAddSub open the session with QBOpen, check that a vendor name or list
' ID was given, and hand every other argument to the matching QBAPIV3Cl add call. The line
' functions append one Line to a caller-owned List(Of Line), so they are called once per detail
' line. All of them share the class fields Ern, Erd and Msg for error details, and the Boolean
' result stays False unless the delegated call sets it.
Option Compare Text

Imports System.IO

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Core
Imports System.Runtime.InteropServices


Partial Public Class QBCommonCL 'VERSION32

#Region "Declarations"
#Region "QB Constant Declarations"

#End Region
#End Region

#Region "Functions & Subs"
#Region "Expense Entities Fns/Subs"
    ''' <summary>
    ''' Builds a bill in pBillAdd through QBAPIV3Cl.QBAPIBillAddSub. Either pName or pListID must be
    ''' non-empty. Failures are turned into text in pOutReason rather than thrown.
    ''' </summary>
    Public Function BillAddSub(ByRef pBillAdd As Bill, Optional ByVal pName As String = "", Optional ByVal pListID As String = "",
                                Optional ByVal pTxnDate As String = "", Optional ByVal pRefNo As String = "",
                                Optional ByVal pMemo As String = "", Optional ByVal pClass As String = "", Optional ByVal pClassListId As String = "",
                                Optional ByVal pTerms As String = "",
                                Optional ByVal pTermsListId As String = "", Optional ByVal pCust As String = "", Optional ByVal pCustListId As String = "",
                                Optional ByVal pToPrint As Object = Nothing,
                                Optional ByVal pAccntPayable As String = "", Optional ByVal pAccntPayableListId As String = "",
                                Optional ByRef pRequestMsgSet As Object = Nothing,
                                Optional ByVal pDueDate As String = "", Optional ByVal pDepartment As String = "", Optional ByVal pDepartmentListId As String = "",
                                Optional ByVal pAmt As String = "", Optional ByVal pAllowDupDocNum As Boolean = False,
                                Optional pIncludeQueryParam As List(Of String) = Nothing,
                                Optional ByRef pOutReason As String = "") As Boolean


        Doing = "L"

        Try
            ' Runs before the vendor check, so the session is opened even when the function then
            ' returns False for a missing vendor.
            QBOpen("", True, False, "", False, True, "XML",
                        "")

            ' Both strings must be empty to fail; a list ID alone or a name alone is enough. Exit
            ' Try leaves the result at its default False, and the exit log below still runs.
            If pName = "" And pListID = "" Then
                pOutReason = "Vendor name/id is missing "
                Exit Try
            End If

            ' The callee's Boolean becomes the result, and pOutReason is forwarded so its failure
            ' text reaches the caller. The literal Nothing, False, True and 0D arguments fix the
            ' options this wrapper does not expose.
            BillAddSub = QBAPIV3Cl.QBAPIBillAddSub(pBillAdd, pListID, pName, pTxnDate, pRefNo, Nothing, False, pMemo, Nothing, Nothing, Nothing,
                                                   pClass, pClassListId, pDueDate, Nothing, Nothing, Nothing, Nothing,
                                                   pAccntPayable, pAccntPayableListId, False, Nothing, True,
                                                   pDepartment, pDepartmentListId,
                                                   pTerms, pTermsListId, Nothing, Nothing, 0D, True, Nothing, Nothing, Nothing, pCust, pCustListId, False, pAmt, pAllowDupDocNum, pIncludeQueryParam, pOutReason)


        Catch ex As Exception
            ' An exception from the delegated call means the assignment above never happened, so
            ' the result stays False.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Bill Add Sub Err=" & Err.Number & " " & ex.Message
            ' The inner exception message is appended because the outer message alone may not show
            ' the underlying cause.
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Right(ex.StackTrace, 10)
            ' Reports a tab-separated record holding InCntWorkingOn, TheName and the reason, then
            ' lets execution continue to the exit log.
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                     "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try


        ' Reached on every path: success, missing vendor, and after the Catch block.
        fnDebug("Bill Add Sub Exit " & BillAddSub & " " & pOutReason, 5, False, True, True, False, False)


    End Function

    ''' <summary>
    ''' Builds a vendor credit in pOutVendorCreditAdd through QBAPIV3Cl.QBAPIVendorCreditAddSub. It
    ''' has the same vendor rule as BillAddSub, but handles errors with On Error labels instead of
    ''' Try.
    ''' </summary>
    Public Function VendorCreditAddSub(ByRef pOutVendorCreditAdd As VendorCredit, Optional ByVal pName As String = "", Optional ByVal pListID As String = "",
                                Optional ByVal pTxnDate As String = "", Optional ByVal pRefNo As String = "",
                                Optional ByVal pMemo As String = "", Optional ByVal pClass As String = "", Optional ByVal pClassListId As String = "",
                                Optional ByVal pTerms As String = "",
                                Optional ByVal pTermsListId As String = "", Optional ByVal pCust As String = "", Optional ByVal pCustListId As String = "",
                                Optional ByVal pToPrint As Object = Nothing,
                                Optional ByVal pAccntPayable As String = "", Optional ByVal pAccntPayableListId As String = "",
                                Optional ByRef pRequestMsgSet As Object = Nothing,
                                Optional ByVal pDueDate As String = "", Optional ByVal pDepartment As String = "", Optional ByVal pDepartmentListId As String = "",
                              Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo VendorCreditAddSubErr
        Dim lTmpRMS As Object
        lTmpRMS = RequestMsgSet

        If Not IsNothing(pRequestMsgSet) Then
            lTmpRMS = pRequestMsgSet
        End If

        Doing = "L"

        QBOpen("", True, False, "", False, True, "XML",
                    "")


        ' With no vendor name or ID, jumps to the exit label, which logs the reason and returns
        ' False.
        If pName = "" And pListID = "" Then
            pOutReason = "Vendor name/id is missing "
            GoTo VendorCreditAddSubExit
        End If

        VendorCreditAddSub = QBAPIV3Cl.QBAPIVendorCreditAddSub(pOutVendorCreditAdd, pListID, pName, pTxnDate, pRefNo, Nothing, False, Nothing, Nothing, Nothing, Nothing,
                                       pClass, pClassListId, pDueDate, Nothing, Nothing, Nothing, Nothing,
                                       Nothing, Nothing, False, Nothing, True,
                                       pDepartment, pDepartmentListId,
                                       pTerms, pTermsListId, Nothing, Nothing, 0D, True, Nothing, Nothing, Nothing, pCust, pCustListId, False, pOutReason)


' The normal exit, shared by the success path and the missing-vendor path.
VendorCreditAddSubExit:
        fnDebug("VendorCredit Add Sub Exit " & VendorCreditAddSub & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function

' Error handler. The result is whatever was assigned before the error, so False if the delegated
' call did not return.
VendorCreditAddSubErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "VendorCredit Add Sub Err=" & Ern & " " & Erd & " " & WhereAt
        ' In test mode the debugger stops, and Resume re-runs the statement that failed.
        If QBAPIV3Cl.MyTesting Then
            Stop
            Resume
        End If
        ' Error qbErrNotInVer, or run-time error 438 (object does not support the property or
        ' method), is skipped by continuing at the next statement.
        If Ern = qbErrNotInVer Or Ern = 438 Then Resume Next
        Msg = "An internal error has prevented this transactions from being imported" & vbCrLf & Msg
        pOutReason = Msg
        ' After reporting, Exit Function returns directly, so the exit debug line is not written
        ' for this path.
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Exit Function
    End Function


#Region "Line Fns - run from ...."
    ''' <summary>
    ''' Appends one account-based expense line to pLineAR through
    ''' QBAPIV3Cl.QBAPIAccountBasedExpenseLineAdd, using the amount, account, description, class,
    ''' customer and vendor values.
    ''' </summary>
    Public Function ExpenseLineAddSub(pAmt As String, ByRef pLineAR As List(Of Line), Optional ByVal pDesc As String = "",
                               Optional ByVal pAccnt As String = "", Optional ByRef pOutInAccountId As String = "",
                               Optional ByVal pClass As String = "", Optional ByRef pOutInClassID As String = "",
                               Optional ByVal pCust As String = "", Optional ByRef pOutInCustID As String = "",
                               Optional ByVal pVend As String = "", Optional ByRef pOutInVendID As String = "",
                               Optional ByRef pBillable As String = "", Optional pAddObj As Object = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo ExpenseLineAddSubErr

        fnDebug("Expense Line Add Sub Entry ", 5, False, True, True, False, False)

        ' CStr(Date.MinValue) is sent as the date argument, and an empty string as the tax code.
        ' The callee's result becomes this function's result.
        ExpenseLineAddSub = QBAPIV3Cl.QBAPIAccountBasedExpenseLineAdd(pLineAR, pAmt, pAccnt, pOutInAccountId, pDesc, "", CStr(Date.MinValue),
                                                                              pClass, pOutInClassID, pCust, pOutInCustID, pVend, pOutInVendID,
                                                                              Nothing, "", False, "", False, pOutReason)

ExpenseLineAddSubExit:
        fnDebug("Expense Line Add Sub Exit " & ExpenseLineAddSub & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function

' Error handler for the line add.
ExpenseLineAddSubErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Expense Line Add Sub Err=" & Ern & " " & Erd & " " & WhereAt
        ' In test mode the debugger stops and the function returns at once, without reporting the
        ' error.
        If QBAPIV3Cl.MyTesting Then
            Stop
            Exit Function
            Resume
        End If
        Msg = "An internal error has prevented this transactions from being imported" & vbCrLf & Msg
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        ' Outside test mode, execution resumes at the exit label, so the exit debug line is still
        ' written after the error report.
        Resume ExpenseLineAddSubExit

    End Function
    ''' <summary>
    ''' Appends one credit-card line to pLineAR. The class member Item picks whether it is
    ''' item-based or account-based.
    ''' </summary>
    Public Function CreditCardLineAddSub(ByRef pLineAR As List(Of Line), pName As String, Optional ByVal pDate As String = "", Optional ByVal pItem As String = "",
                                         Optional ByRef pListID As String = "", Optional ByVal pQty As String = "", Optional ByRef pCost As String = "",
                                         Optional ByVal pAmt As String = "", Optional ByVal pDesc As String = "", Optional ByRef pCust As String = "",
                                         Optional ByRef pOutInCustListId As String = "",
                                         Optional ByVal pClass As String = "", Optional ByRef pOutInClassListId As String = "", Optional ByVal pMemo As String = "",
                                         Optional ByVal pAccnt As String = "", Optional ByRef pOutInAccntId As String = "", Optional ByVal pTaxCode As String = "",
                                         Optional ByVal pTaxAmt As String = "",
                                         Optional ByRef pOutORLineAdd As Object = Nothing, Optional ByRef pOutLineAdd As Object = Nothing, Optional ByVal pIsGroup As Boolean = False,
                                         Optional ByVal pDescOnly As Boolean = False, Optional ByVal pClear As Boolean = False, Optional ByVal pObj As Object = Nothing,
                                         Optional ByVal pBillable As String = "", Optional ByRef pOutReason As String = "") As Boolean
        ' Cleared first, so a reason left over from an earlier call cannot appear after a
        ' successful add.
        pOutReason = ""
        On Error GoTo CreditCardLineAddSubErr
        ' Adds a detail (line) thru the passed data structure to the object's data structure
        ' for the next InAdd.
        Dim lItem As Boolean = (Item = "" And pAccnt = "" And Not pDescOnly)

        ' The test uses the class field Item, not pItem. When Item is empty, an item-based line is
        ' built from pItem, pListID, pCost, pQty and pAmt. Otherwise an account-based line is
        ' built from pAccnt and pAmt.
        If Item = "" Then
            CreditCardLineAddSub = QBAPIV3Cl.QBAPIAddItemBasedExpenseLine(pLineAR, pItem, pListID, pDesc, pCost, pQty, pAmt, Nothing, pTaxCode, Nothing,
                                                                           pClass, pOutInClassListId, Nothing, Nothing, Nothing, Nothing, pCust, pOutInCustListId, pClear, pBillable, False, pOutReason)
        Else
            ' The account-based branch uses pDesc as the line description and passes empty
            ' customer and vendor values.
            CreditCardLineAddSub = QBAPIV3Cl.QBAPIAccountBasedExpenseLineAdd(pLineAR, pAmt, pAccnt, pOutInAccntId, pDesc, pTaxCode, Nothing,
                                                                             pClass, pOutInClassListId, "", "", "",
                                                                             "", Nothing, "", pClear, pBillable, False, pOutReason)
        End If


' Logs the result and reason on both the success path and the error path.
CreditCardLineAddSubExit:
        fnDebug("Credit Card Line Add Sub Exit " & CreditCardLineAddSub & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function

' Same handling as the expense line handler: stop and return in test mode, otherwise report and
' resume at the exit label.
CreditCardLineAddSubErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Credit Card Line Add Sub Err=" & Ern & " " & Erd & " " & WhereAt
        If QBAPIV3Cl.MyTesting Then
            Stop
            Exit Function
            Resume
        End If
        Msg = "An internal error has prevented this transactions from being imported" & vbCrLf & Msg
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume CreditCardLineAddSubExit

    End Function
    ''' <summary>
    ''' Credit-card credit counterpart of CreditCardLineAddSub. It takes the same arguments, but its
    ''' branch test on Item is the reverse of CreditCardLineAddSub's.
    ''' </summary>
    Public Function CreditCardCreditLineAddSub(ByRef pLineAR As List(Of Line), pName As String, Optional ByVal pDate As String = "", Optional ByVal pItem As String = "",
                                               Optional ByRef pListID As String = "", Optional ByVal pQty As String = "", Optional ByRef pCost As String = "",
                                               Optional ByVal pAmt As String = "", Optional ByVal pDesc As String = "", Optional ByRef pCust As String = "",
                                               Optional ByRef pOutInCustListId As String = "", Optional ByVal pClass As String = "",
                                               Optional ByRef pOutInClassListId As String = "", Optional ByVal pMemo As String = "",
                                               Optional ByVal pAccnt As String = "", Optional ByRef pOutInAccntId As String = "", Optional ByVal pTaxCode As String = "",
                                               Optional ByVal pTaxAmt As String = "",
                                               Optional ByRef pOutORLineAdd As Object = Nothing, Optional ByRef pOutLineAdd As Object = Nothing, Optional ByVal pIsGroup As Boolean = False,
                                               Optional ByVal pDescOnly As Boolean = False, Optional ByVal pClear As Boolean = False, Optional ByVal pObj As Object = Nothing,
                                               Optional ByVal pBillable As String = "", Optional ByRef pOutReason As String = "") As Boolean
        ' Resets the reason, so a successful add reports an empty string.
        pOutReason = ""
        ' Adds a detail (line) thru the passed data structure to the object's data structure
        ' for the next InAdd.
        On Error GoTo CreditCardCreditLineAddSubErr
        Dim lItem As Boolean = (Item = "" And pAccnt = "" And Not pDescOnly)

        ' A non-empty class field Item selects the item-based line. An empty one falls through to
        ' the account-based line.
        If Item <> "" Then
            CreditCardCreditLineAddSub = QBAPIV3Cl.QBAPIAddItemBasedExpenseLine(pLineAR, pItem, pListID, pDesc, pCost, pQty, pAmt, Nothing, pTaxCode, Nothing,
                                                                   pClass, pOutInClassListId, Nothing, Nothing, Nothing, Nothing, pCust, pOutInCustListId, pClear, pBillable, False, pOutReason)


        Else
            ' In this account-based branch pMemo, not pDesc, becomes the line description.
            ' Customer and vendor are passed as empty strings.
            CreditCardCreditLineAddSub = QBAPIV3Cl.QBAPIAccountBasedExpenseLineAdd(pLineAR, pAmt, pAccnt, pOutInAccntId, pMemo, pTaxCode, Nothing,
                                                                             pClass, pOutInClassListId, "", "", "",
                                                                             "", Nothing, "", pClear, pBillable, False, pOutReason)
        End If


' Shared exit for success and for errors handled outside test mode, so the result and reason are
' always logged there.
CreditCardCreditLineAddSubExit:
        fnDebug("Credit Card Credit Line Add Sub Exit " & CreditCardCreditLineAddSub & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function

' Error handler. In test mode it stops and returns without a report. Otherwise it stores the
' message in pOutReason, reports it and resumes at the exit label.
CreditCardCreditLineAddSubErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Credit Card Credit Line Add Sub Err=" & Ern & " " & Erd & " " & WhereAt
        If QBAPIV3Cl.MyTesting Then
            Stop
            Exit Function
            Resume
        End If
        Msg = "An internal error has prevented this transactions from being imported" & vbCrLf & Msg
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume CreditCardCreditLineAddSubExit

    End Function
#End Region
#End Region
#End Region
End Class
