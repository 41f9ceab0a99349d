' Builds Intuit IPP transaction data: one routine searches a late-bound request list for a sales
' line whose item name matches, and two routines check and normalise purchase inputs before
' handing them to QBAPIV3Cl.QBAPIPurchaseAddSub as a check or a credit card charge. Each routine
' uses On Error GoTo with the shared Ern, Erd and Msg variables. Each logs through fnDebug at its
' vbExit label and reports through ByRef out parameters such as pOutReason. Option Compare Text
' makes string = and Select Case comparisons here case-insensitive, and Option Strict Off allows
' late binding on the Object parameters.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Collections.Generic
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports System.Xml
Imports System.Web
Imports Intuit.Ipp.Core
Partial Public Class QBCommonCL

    Public Const CreditCard As String = "CREDIT CARD"
    Public Const qbErrStringTooLong As Int32 = -2147220732


    ''' <summary>
    ''' Returns the first line-add object, searched across every request in pReq.RequestList, whose
    ''' Itemref.name matches pItemFN. It returns Nothing when the name is blank, the type is
    ''' unsupported or nothing matches, and it sets pOutReason in the last two cases. The request at
    ''' pNdx only decides which kind of line property is read from each request.
    ''' </summary>
    Public Function FindLineObjectInRequestMsgSet(ByRef pReq As Object,
                                                ByRef pItemFN As String,
                                                Optional ByRef pNdx As Int32 = 0,
                                                Optional ByRef pOutReason As String = "") As Object
        Dim CurrentObject As Object
        Dim CurrentRequest As Object
        Dim ItemFNLine As String = ""

        On Error GoTo vbErrHandler
        FindLineObjectInRequestMsgSet = Nothing

        ' Both sides are upper-cased before comparing, so "widget " and "WIDGET" match. A blank
        ' name exits at once with Nothing and leaves pOutReason untouched.
        Dim ItemF As String = UCase(Trim(pItemFN))
        If ItemF = "" Then
            GoTo vbExit
        End If

        Dim XXso As Object
        Dim XXin As Object
        Dim i As Int32
        Dim ItemObjFromReqMsgSet As String
        Dim ItemObjTypeFSub As String

        XXso = pReq.RequestList
        XXin = pReq.RequestList(pNdx)
        ' The type name of the request at pNdx picks the branch. A first letter "I" means invoice
        ' lines and "E" means estimate lines. Sales orders and sales receipts both begin with "S",
        ' so six-letter prefixes are needed to tell them apart.
        ItemObjFromReqMsgSet = XXin.Type.ToString
        ItemObjTypeFSub = Left(ItemObjFromReqMsgSet, 1)

        If ItemObjTypeFSub = "I" Then ' Invoice
        ElseIf ItemObjTypeFSub = "E" Then ' Estimate
        ElseIf Left(ItemObjFromReqMsgSet, 6) = "SalesO" Then ' salesorder
        ElseIf Left(ItemObjFromReqMsgSet, 6) = "SalesR" Then ' salesreceipt
        Else
            pOutReason = "Invalid type " & ItemObjFromReqMsgSet
            GoTo vbExit
        End If

        ' The loop runs from 0 to Count - 1, so an empty list falls straight through to "Item Not
        ' Found".
        Dim RLCnt As Int32 = XXso.Count
        Dim RLUpBnd As Int32 = XXso.Count - 1
        i = 0
        While i <= RLUpBnd
            CurrentRequest = XXso(i)
            If ItemObjTypeFSub = "I" Then
                ' The same line property is read from every request, chosen by the pNdx request's
                ' type rather than by each request's own type.
                CurrentObject = CurrentRequest.InvoiceLineAdd
            ElseIf ItemObjTypeFSub = "E" Then ' Estimate
                CurrentObject = CurrentRequest.EstimateLineAdd
            ElseIf Left(ItemObjFromReqMsgSet, 6) = "SalesO" Then ' salesorder
                CurrentObject = CurrentRequest.SalesOrderLineAdd
            ElseIf Left(ItemObjFromReqMsgSet, 6) = "SalesR" Then ' salesreceipt
                CurrentObject = CurrentRequest.SalesReceiptLineAdd
            Else
                pOutReason = "Invalid type " & ItemObjFromReqMsgSet
                GoTo vbExit
            End If

            ' Requests with no line object are skipped, and the first match wins, so a duplicate
            ' item name later in the list is never returned.
            If CurrentObject Is Nothing = False Then
                ItemFNLine = CurrentObject.Itemref.name ' This is whats in the object created
                ItemFNLine = UCase(ItemFNLine)
                If ItemFNLine = ItemF Then ' Found an Item
                    FindLineObjectInRequestMsgSet = CurrentObject
                    GoTo vbExit ' found Item
                End If
            End If
            i += 1
        End While

        ' Reached only when the loop ends without a match.
        pOutReason = "Item Not Found " & pItemFN

vbExit:
        fnDebug("Fine Line Object In Request msg Set exit " & Convert.ToString(FindLineObjectInRequestMsgSet) & " " & pOutReason,
                5, False, True, True, False, False)
        Exit Function

vbErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Vendor Ndx Err=" & Ern & " " & Erd
        ' When QBAPIV3Cl.MyTesting is True, execution stops in the debugger and then retries the
        ' failing statement instead of reporting it.
        If QBAPIV3Cl.MyTesting = True Then Stop : Resume ' turn off in shipped Code
        ' Error 438 is the late-binding "object doesn't support this property or method" error. It
        ' and qbErrNotInVer resume at the next statement, so a request lacking the expected member
        ' does not end the search.
        If Ern = 438 Or Ern = qbErrNotInVer Then Resume Next
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg,
                         "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        ' Resume clears the error state and continues at vbExit, so the function still logs and
        ' returns Nothing.
        Resume vbExit

    End Function

    Public Function GetQtyOnHandFrom(ByRef pLineItemObj As Line,
                                        Optional ByRef pOffset As Int16 = 0,
                                        Optional ByRef pOutReason As String = "") As Double

    End Function

    Public Function AdjustQtyForExistingItem() As Boolean

    End Function

    ''' <summary>
    ''' Creates a purchase in three steps: it checks the source account, turns pPrintStatus or
    ''' pSetToPrint into a print status, and makes pAmt positive. It then returns the Boolean from
    ''' QBAPIV3Cl.QBAPIPurchaseAddSub. pOutCheckAdd is cleared first and then passed on to that
    ''' call. Any early exit returns False.
    ''' </summary>
    Public Function CheckAddSub(ByRef pName As String,
                            ByRef pDate As String,
                            Optional ByVal pNameId As String = "",
                            Optional ByVal pNameTypeStr As String = "Vendor",
                            Optional ByRef pRefNo As String = "",
                            Optional ByRef pAddrAR() As String = Nothing,
                            Optional ByRef pMemo As String = "",
                            Optional ByVal pClass As String = "",
                            Optional ByRef pOutInClassID As String = "",
                            Optional ByRef pAccntFrom As String = "", ' account id from
                            Optional ByRef pOutInAccntId As String = "",
                            Optional ByVal pDepartment As String = "",
                            Optional ByRef pOutInDepartmentID As String = "",
                            Optional ByRef pSetToPrint As Boolean = True,
                            Optional pPrintStatus As String = "",
                            Optional ByRef pRequestMsgSet As Object = Nothing,
                            Optional ByVal pAmt As String = "",
                            Optional ByRef pOutCheckAdd As Intuit.Ipp.Data.Purchase = Nothing,
                            Optional ByVal pAllowDupDocNum As Boolean = False,
                            Optional ByVal pIncludeQueryParam As List(Of String) = Nothing,
                            Optional pPaymentType As PaymentTypeEnum = PaymentTypeEnum.Check,
                            Optional ByRef pOutReason As String = "") As Boolean
        Dim J As Int32 = 0
        On Error GoTo vbErrHandler
        pOutReason = ""
        fnDebug("Check Add Sub Entered " & pName & " " & pAccntFrom & " type=" & pNameTypeStr,
                5, False, True, True, False, False)
        pOutCheckAdd = Nothing
        ' Either the account name or an already known account id is enough. Only when both are
        ' empty does the routine show an error and return False.
        If pAccntFrom = "" And pOutInAccntId = "" Then
            pOutReason = "Bank from is missing "
            DoErrorsNoReturnCancelStop(pOutReason, "ERROR",
                             "Hit YES to continue, NO to terminate, Cancel to STOP process",
                            3, 7, False, False, True, 1, True, Nothing)
            GoTo vbExit
        End If

        ' -1 marks that no print status was chosen. It stays -1 when pSetToPrint is False and
        ' pPrintStatus is empty, or when pPrintStatus is "--NONE--".
        Dim XiPrintStatus As Intuit.Ipp.Data.PrintStatusEnum = -1
        If pPrintStatus = "" Then
            If pSetToPrint = True Then XiPrintStatus = PrintStatusEnum.NeedToPrint
        Else
            If pPrintStatus = "--NONE--" Then
            Else
                ' Names are matched upper-cased, so "printcompleted" gives PrintComplete. Any
                ' other text goes through the implicit conversion that Option Strict Off allows: a
                ' numeric string such as "2" becomes that enum value, while non-numeric text
                ' raises an error handled below.
                Select Case pPrintStatus.ToUpper
                    Case "PrintCompleted".ToUpper
                        XiPrintStatus = PrintStatusEnum.PrintComplete
                    Case "NeedToPrint".ToUpper
                        XiPrintStatus = PrintStatusEnum.NeedToPrint
                    Case "NotSet".ToUpper
                        XiPrintStatus = PrintStatusEnum.NotSet
                    Case Else
                        XiPrintStatus = pPrintStatus
                End Select
            End If
        End If
        ' Called before the amount is checked, so it runs even when the amount is then rejected.
        QBOpen("", True, False, "", False, True, "XML", "")
        Dim valD As Decimal
        ' An empty amount skips parsing and is passed on unchanged.
        If pAmt <> "" Then ' get rid of minus sign, negative amts not allowed
            If Decimal.TryParse(pAmt, valD) = False Then
                pOutReason = "Amount is not numeric " & pAmt
                GoTo vbExit
            End If
            ' The value kept comes from TryParse, and Abs drops the
            ' sign, e.g. "-12.50" becomes 12.5 and is written back into pAmt as "12.5".
            D = Math.Abs(valD)
            pAmt = CType(D, Decimal)
        End If

        ' pMemo is passed twice in a row. pPaymentType decides the purchase kind and defaults to
        ' Check.
        CheckAddSub = QBAPIV3Cl.QBAPIPurchaseAddSub(pOutCheckAdd, pAmt, pNameTypeStr, pPaymentType,
               pNameId, pName, pAccntFrom, pOutInAccntId,
               pDepartment, pOutInDepartmentID, pDate, pRefNo, False,
               pMemo, pMemo, pClass, pOutInClassID, XiPrintStatus,
               pAddrAR, False, False, pAllowDupDocNum, pIncludeQueryParam, pOutReason)

vbExit:
        fnDebug("Check Add Sub Exit " & CheckAddSub & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function

vbErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Add Sub Err=" & Ern & " " & Erd & " " & WhereAt
        ' Unlike FindLineObjectInRequestMsgSet, this handler tests qbErrNotInVer before the
        ' testing stop, so that error resumes at the next statement even while testing.
        If Ern = qbErrNotInVer Then Resume Next
        If QBAPIV3Cl.MyTesting = True Then Stop : Resume ' turn off in shipped Code
        Msg = "An internal errors has prevented this check from being imported " & vbCrLf & vbCrLf & Msg
        pOutReason = Msg
        pOutReason = Msg
        DoErrorsNoReturnCancelStop(Msg, "ERROR",
                                   "Hit YES to continue, NO to terminate, Cancel to STOP process",
                                   3, 7, False, False, True, 1, True, Nothing)
        ' RetB is compared with vbCancel after the dialog. On Cancel, the main form message text
        ' records the cancellation along with the error text.
        If RetB = vbCancel Then formMainlblMsgText = "Canceled (CAS008421) " & Msg
        ' The function returns the value CheckAddSub held when the error occurred, so a failure
        ' before the purchase call returns False.
        Resume vbExit

    End Function

    ''' <summary>
    ''' Follows the same flow as CheckAddSub but is fixed to PaymentTypeEnum.CreditCard, passes
    ''' print status -1 and no address, and passes pCredit where CheckAddSub passes False.
    ''' </summary>
    Public Function CreditCardChargeAddSub(ByRef pName As String,
                            ByRef pDate As String,
                            Optional ByVal pNameId As String = "",
                            Optional ByVal pNameTypeStr As String = "Vendor",
                            Optional ByRef pRefNo As String = "",
                            Optional ByRef pAddrAR() As String = Nothing,
                            Optional ByRef pMemo As String = "",
                            Optional ByVal pClass As String = "",
                            Optional ByRef pOutInClassID As String = "",
                            Optional ByRef pAccntFrom As String = "", ' account id from At Bank
                            Optional ByRef pOutInAccntId As String = "",
                            Optional ByVal pDepartment As String = "",
                            Optional ByRef pOutInDepartmentID As String = "",
                            Optional ByRef pSetToPrint As Boolean = True,
                            Optional pPrintStatus As String = "",
                            Optional ByRef pRequestMsgSet As Object = Nothing,
                            Optional ByVal pAmt As String = "",
                            Optional ByVal pCredit As Boolean = False,
                            Optional ByRef pOutCreditCardAdd As Intuit.Ipp.Data.Purchase = Nothing,
                            Optional ByVal pAllowDupDocNum As Boolean = False,
                            Optional ByVal pIncludeQueryParam As List(Of String) = Nothing,
                            Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo vbErrHandler
        pOutReason = ""
        fnDebug("CreditCard Add Sub Entered " & pName & " " & pAccntFrom, 5, False, True, True, False, False)

        pOutCreditCardAdd = Nothing
        ' Only pAccntFrom is checked here, so, unlike in CheckAddSub, an id in pOutInAccntId alone
        ' does not pass.
        If pAccntFrom = "" Then
            pOutReason = "Bank from is missing "
            DoErrorsNoReturnCancelStop(pOutReason, "ERROR",
                             "Hit YES to continue, NO to terminate, Cancel to STOP process",
                            3, 7, False, False, True, 1, True, Nothing)
            GoTo vbExit
        End If

        QBOpen("", True, False, "", False, True, "XML", "")
        Dim valD As Decimal
        If pAmt <> "" Then ' get rid of minus sign, negative amts not allowed
            If Decimal.TryParse(pAmt, valD) = False Then
                pOutReason = "Amount is not numeric " & pAmt
                GoTo vbExit
            End If
            ' As in CheckAddSub, the sign is dropped and pAmt is rewritten from D, so "-40" is
            ' sent as "40".
            D = Math.Abs(valD)
            pAmt = CType(D, Decimal)
        End If
        CreditCardChargeAddSub = QBAPIV3Cl.QBAPIPurchaseAddSub(pOutCreditCardAdd, pAmt, pNameTypeStr, PaymentTypeEnum.CreditCard,
               pNameId, pName, pAccntFrom, pOutInAccntId, pDepartment,
               pOutInDepartmentID, pDate, pRefNo, False, pMemo, pMemo, pClass,
               pOutInClassID, -1, Nothing, pCredit, False, pAllowDupDocNum, pIncludeQueryParam, pOutReason)

vbExit:
        fnDebug("CreditCard Add Sub Exit " & CreditCardChargeAddSub & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function

vbErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "CreditCard Add Sub Err=" & Ern & " " & Erd & " " & WhereAt
        ' qbErrNotInVer resumes at the next statement before the testing stop. Other errors are
        ' reported with Yes, No and Cancel choices and end at vbExit.
        If Ern = qbErrNotInVer Then Resume Next
        If QBAPIV3Cl.MyTesting = True Then Stop : Resume ' turn off in shipped Code
        Msg = "An internal errors has prevented this CreditCard from being imported " & vbCrLf & vbCrLf & Msg
        pOutReason = Msg
        pOutReason = Msg
        DoErrorsNoReturnCancelStop(Msg, "ERROR",
                                   "Hit YES to continue, NO to terminate, Cancel to STOP process",
                                   3, 7, False, False, True, 1, True, Nothing)
        ' On Cancel, the main form message text records the cancellation with the same code text
        ' that CheckAddSub uses.
        If RetB = vbCancel Then formMainlblMsgText = "Canceled (CAS008421) " & Msg
        Resume vbExit

    End Function

End Class
