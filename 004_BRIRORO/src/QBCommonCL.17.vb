' Wraps three operations against the Intuit.Ipp data service through the shared QBAPIV3Cl helper:
' updating an existing customer, adding a line to a sales receipt, and a sales-tax line entry
' point that only logs. CustomerModSub opens the connection, builds a Customer carrying only Id
' and SyncToken, and passes the field values to QBAPIV3Cl.QBAPICustomerModSub.
' SalesReceiptLineAddSub first settles which tax code applies, then creates the receipt header
' unless the shared Doing flag is "L", and then appends the line. The methods share class-level
' state: Ern, Erd, Msg, RetB, ORItemRet, Doing and QBAPIV3Cl's CustomerMod and CustomerRet.
' Failures come back through pOutReason and are also shown through DoErrorsNoReturnStd. Option
' Compare Text makes the = and <> string tests below case-insensitive.
Option Compare Text
Imports System.ComponentModel
Imports System.Web
Imports System.Web.ApplicationServices
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports System.Xml
Imports System.Xml.Serialization
Imports OManage
Imports Intuit.Ipp.GlobalTaxService

Partial Public Class QBCommonCL
    Public LineClass As String
    ''' <summary>
    ''' Replaced with a new Line on each SalesReceiptLineAddSub call, but the line actually sent is
    ''' added to the caller's pLineAR list by QBAPIAddSalesLine.
    ''' </summary>
    Public orSalesReceiptLineAdd As Intuit.Ipp.Data.Line


    ''' <summary>
    ''' Returns True only when QBAPICustomerModSub reports success; pListID is the customer Id and
    ''' pEditSequence its SyncToken, and both are required.
    ''' </summary>
    Public Function CustomerModSub(ByRef pListID As String, pEditSequence As String, Optional pName As String = "", Optional pNotes As String = "", Optional pAccntNo As String = "", Optional pParent As String = "", Optional pParentId As String = Nothing, Optional pLName As String = Nothing, Optional pFName As String = Nothing, Optional pMName As String = Nothing, Optional pSalutation As String = "", Optional pSuffix As String = "", Optional pCompany As String = Nothing, Optional pPhone As String = Nothing, Optional pPhoneAlt As String = Nothing, Optional pPhoneMobile As String = Nothing, Optional pFax As String = Nothing, Optional pBAddrAR() As String = Nothing, Optional pSAddrAR() As String = Nothing, Optional pEmail As String = Nothing, Optional pWeb As String = Nothing, Optional pActive As String = Nothing, Optional pContact As String = Nothing, Optional pContactAlt As String = Nothing, Optional pTaxCode As String = Nothing, Optional pTaxCodeId As String = Nothing, Optional pIsTaxableStr As String = "", Optional pIsJob As Boolean = False, Optional pBillWithParent As Boolean = False, Optional pPaymentMethod As String = Nothing, Optional pPaymentMethodId As String = Nothing, Optional pTerms As String = Nothing, Optional pTermsId As String = Nothing, Optional pDeliveryMethod As String = Nothing, Optional pResaleNum As String = Nothing, Optional pSparse As Boolean = True, Optional pRep As String = "", Optional pType As String = "", Optional pPager As String = "", Optional pLimit As String = "", Optional pTaxItem As String = "", Optional pCreditCardName As String = "", Optional pCreditCardAddr As String = "", Optional pCreditCardPostal As String = "", Optional pCreditCard As String = "", Optional pCreditCardDate As String = "", Optional pCreditCardMM As String = "", Optional pCreditCardYYYY As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutRetObj As Intuit.Ipp.Data.Customer = Nothing, Optional pDisplayName As String = "", Optional ByRef pOutReason As String = "") As Boolean
        ' The outputs are reset first, so a caller never reads values left over from an earlier
        ' call, even when the function exits early.
        pOutReason = ""
        pOutEditSequence = ""
        pOutRetObj = Nothing
        CustomerModSub = False

        Try
            fnDebug("Customer Mod Sub " & pListID, 5, False, True, True, False, False)

            ' VB treats a Nothing string as equal to "", so a missing argument also takes this
            ' path; Exit Try skips to the exit log with the result still False.
            If pListID = "" OrElse pEditSequence = "" Then
                pOutReason = "ListID and/or EditSequence is missing "
                Exit Try
            End If

            ' The connection is opened before the customer object is built, so the update runs on
            ' a live session.
            QBOpen("", True, False, "", False, True, "XML", "")
            QBAPIV3Cl.CustomerMod = New Intuit.Ipp.Data.Customer
            ' Id picks the record to change, and SyncToken carries the edit sequence the service
            ' uses to detect a change made since it was read.
            QBAPIV3Cl.CustomerMod.Id = pListID
            QBAPIV3Cl.CustomerMod.SyncToken = pEditSequence

            ' pOutRetObj receives the customer as returned after the update, and pOutReason
            ' receives any failure text from the helper.
            CustomerModSub = QBAPIV3Cl.QBAPICustomerModSub(pOutRetObj, QBAPIV3Cl.CustomerMod, pName, pLName, pFName, pMName, pSalutation, pSuffix, pCompany, pParent, pParentId, pPhone, pPhoneAlt, pPhoneMobile, pFax, pBAddrAR, pSAddrAR, pEmail, pWeb, pActive, pContact, pContactAlt, pTaxCode, pTaxCodeId, pIsTaxableStr, pNotes, pIsJob, pBillWithParent, pPaymentMethod, pPaymentMethodId, pTerms, pTermsId, pDeliveryMethod, pResaleNum, pAccntNo, True, pRep, "", "", "", pDisplayName, False, pOutReason)
            ' The returned customer is also kept in the shared CustomerRet, so later code can read
            ' the latest version without another query.
            QBAPIV3Cl.CustomerRet = pOutRetObj

        Catch exA As Exception
            ' Ern and Erd are shared error fields, so they hold the most recent failure after this
            ' method returns.
            Ern = Err.Number
            Erd = exA.Message
            pOutReason = "Customer Mod Sub Err=" & Err.Number & " " & exA.Message
            If exA.InnerException IsNot Nothing Then
                pOutReason &= " " & exA.InnerException.Message
            End If
            Dim Erm8 As String = Microsoft.VisualBasic.Right(exA.StackTrace, 10)
            ' In testing mode, execution breaks into the debugger before the user sees the error.
            If QBAPIV3Cl.MyTesting Then
                Stop
            End If
            Msg = "Unable to complete Customer Mod " & vbCrLf & pOutReason
            ' The final reason always starts with "Unable to complete Customer Mod" followed by
            ' the detail built above, including any inner exception message.
            pOutReason = Msg
            pOutReason = Msg

            ' RetB holds the user's choice from this dialog; Cancel only sets the status text, and
            ' the function still returns False.
            DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
            If RetB = vbCancel Then
                formMainlblMsgText = "Operation aborted (CMD38)"
            End If

        End Try

Jmd2:
        ' Both the success path and the error path end here, so every call logs its result and
        ' reason.
        fnDebug("Customer Mod Sub Exit " & CustomerModSub & " " & pOutReason, 5, False, True, True, False, False)

        Exit Function

    End Function
    ''' <summary>
    ''' Uses unstructured error handling: Jmd5 is the common exit and Jmd6 the error handler, and XX
    ''' is the return value, False unless QBAPIAddSalesLine ran.
    ''' </summary>
    Public Function SalesReceiptLineAddSub(ByRef pName As String, ByRef pLineAR As List(Of Intuit.Ipp.Data.Line), Optional pDate As String = "", Optional pRefno As String = "", Optional pMemo As String = "", Optional pItem As String = "", Optional pQty As String = "", Optional pPrice As String = "", Optional pAmt As String = "", Optional pDesc As String = "", Optional pDoTax As Boolean = True, Optional pPending As String = "", Optional ByRef pShipMethod As String = "", Optional pTemplate As String = "", Optional ByRef pTemplateListId As String = "", Optional pRep As String = "", Optional pClass As String = "", Optional ByRef pClassListID As String = "", Optional pLineClass As String = "", Optional ByRef pLineClassListID As String = "", Optional pServiceDate As String = "", Optional pGroup As Object = False, Optional ByRef pOutInListID As String = "", Optional pCFAR As Object = Nothing, Optional ByRef pOutInItemListID As String = "", Optional pTaxCode As String = "", Optional ByRef pOutInTaxCodeId As String = "", Optional pTaxableStr As String = "", Optional pSetToPrint As Boolean = False, Optional pPrintStatus As String = "", Optional pSetToEmail As Boolean = False, Optional pEmailStatus As String = "", Optional pInventorySite As String = "", Optional pTerms As String = "", Optional pAllowBlankRefNO As Boolean = False, Optional pPoNum As String = "", Optional pAccntRec As String = "", Optional ByRef pOutInAccntRecId As String = "", Optional pDepartment As String = "", Optional pDepartmentId As String = "", Optional pPaymentMethod As String = "", Optional ByRef pOutInPaymentMethodId As String = "", Optional pUOM As String = "", Optional pAllowDupDocNum As Boolean = False, Optional pIncludeQueryParam As List(Of String) = Nothing, Optional pAmtIncludesTax As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean

        '------------------------------------------------------------------------------
        ' Procedure:    SalesReceiptLineAddSub
        ' DateTime:     05/19/2015 14:38:30
        ' Purpose:   Add line to sales receipt on remote server 
        '------------------------------------------------------------------------------
        Dim XX As Boolean
        Dim TaxNdx As Integer = 0
        Dim Erm As String
        Dim res As Integer
        Dim RetI As Integer


        On Error GoTo Jmd6
        fnDebug("Sales Recipt Line Add Sub entered," & pName & "," & pDate & " TaxIncl=" & pAmtIncludesTax, 5, False, True, True, False, False)
        ' With no tax code name or Id given, a taxable flag starting with Y, T or 1 (for example
        ' "yes", "True" or "1") selects the default tax code; ToUpper makes "y" and "t" match.
        If pTaxCode = "" AndAlso pOutInTaxCodeId = "" AndAlso pTaxableStr <> "" Then
            If pTaxableStr.ToUpper.StartsWith("Y") OrElse
                pTaxableStr.ToUpper.StartsWith("T") OrElse
                pTaxableStr.ToUpper.StartsWith("1") Then
                pTaxCode = QBAPIV3Cl.TaxCodeTaxDefault
            End If
        End If
        ' Only one of these two blocks can apply, because the first needs an empty Id; here the Id
        ' is turned into a code name by index, and a negative index ends the call with False.
        If pOutInTaxCodeId <> "" AndAlso pTaxableStr <> "" Then
            If pTaxableStr.ToUpper.StartsWith("Y") OrElse
                pTaxableStr.ToUpper.StartsWith("T") OrElse
                pTaxableStr.ToUpper.StartsWith("1") Then
                TaxNdx = QBAPIV3Cl.GetTaxCodeNdx("", False, pOutInTaxCodeId, "")
                If TaxNdx < 0 Then
                    pOutReason = "Tax Code Id not found " & pOutInTaxCodeId & " " & pName
                    GoTo Jmd5
                End If
                pTaxCode = QBAPIV3Cl.TaxCodeAR(TaxNdx)
            End If
        End If
        ' Unless Doing is "L" (or "l", under text comparison), the receipt header is created
        ' first; if that fails, the call jumps to the exit with SalesReceiptAddSub's reason in
        ' pOutReason.
        If Doing <> "L" Then
            If Not SalesReceiptAddSub(pName, pDate, "", Nothing, Nothing, pPending, pOutInListID, pTemplate, "", pPaymentMethod, pOutInPaymentMethodId, pRep, pClass, pClassListID, "", "", "", "", "", "", "", "", Nothing, False, True, "", "", pDepartment, pDepartmentId, "", "", pShipMethod, "", "", "", "", "", 0, "", True, Nothing, "", "", pAccntRec, pOutInAccntRecId, pAllowDupDocNum, pIncludeQueryParam, "", "", "", "", Date.MinValue, pOutReason) Then GoTo Jmd5
        End If

        fnDebug("Sales Recipt Line Add Sub  2 entered," & pName & "," & pDate & " LineClass=" & pLineClass & "///" & pLineClassListID, 5, False, True, True, False, False)

        orSalesReceiptLineAdd = New Intuit.Ipp.Data.Line
        ' ORItemRet is cleared so that an item from an earlier call can't be mistaken for this
        ' line's item.
        ORItemRet = Nothing
        ' The line is appended to pLineAR, and the helper's result becomes this function's return
        ' value.
        XX = QBAPIV3Cl.QBAPIAddSalesLine(ORItemRet, pLineAR, pItem, pOutInItemListID, pDesc, pPrice, pQty, pAmt, Nothing, pTaxCode, pOutInTaxCodeId, "", pServiceDate, pLineClass, pLineClassListID, Nothing, Nothing, Nothing, Nothing, False, "", False, pAmtIncludesTax, pOutReason)
' Reached on success and on the early failures above, so the log always shows the final result.
Jmd5:
        fnDebug("Sales Receipt Line Add Sub Exit " & XX & " " & pOutReason, 5, False, True, True, False, False)
        Return XX
' Only an error reaches this point, because the normal path leaves at the Return above.
Jmd6:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Sales Receipt Line Add Sub err=" & Ern & " " & Erd & " " & WhereAt
        ' For the not-in-version error code, Resume Next skips the failing statement and carries
        ' on.
        If Ern = qbErrNotInVer Then
            fnDebug(Msg & " resume next", 5, False, True, True, False, False)
            Resume Next
        End If
        ' In testing mode, Resume after Stop retries the statement that failed.
        If QBAPIV3Cl.MyTesting Then
            Stop
            Resume
        End If

        Msg = "Unable to complete Customer Add  " & vbCrLf & Msg
        ' pOutReason gets the full message, including WhereAt.
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then
            formMainlblMsgText = "Operation aborted (CAAA38)"
        End If

        ' The function name was never assigned, so this exit returns False.
        Exit Function
    End Function

    ''' <summary>
    ''' Clears pOutReason, logs the call and returns True; none of the line arguments are used.
    ''' </summary>
    Public Function TrnsSalesTaxLineAddSub(ByRef pObj As Object, ByRef pCust As String, Optional ByRef pDate As String = "", Optional ByRef pItem As String = "", Optional ByRef pQty As String = "", Optional ByRef pPrice As String = "", Optional ByRef pAmt As String = "", Optional ByRef pDesc As String = "", Optional ByRef pDoTax As Object = True, Optional ByRef pPending As String = "", Optional ByRef pShipMethod As String = "", Optional ByRef pTemplate As String = "", Optional ByRef pRep As String = "", Optional ByRef pClass As String = "", Optional ByRef pClassListID As String = "", Optional ByRef pLineClass As String = "", Optional ByRef pLineClassListID As String = "", Optional ByRef pServiceDate As String = "", Optional ByRef pGroup As Object = False, Optional ByRef pAccnt As String = "", Optional pAllowBlankRefNO As Boolean = False, Optional pPoNum As String = "", Optional ByRef pOutReason As String = "") As Boolean
        'Worklog - matches:  SalesTaxAdd
        'Worklog - matches:  QBAPISalesTaxLineAdd
        'Worklog - matches QBAPISalesTxLineAdd
        '------------------------------------------------------------------------------
        ' Procedure:    TrnsSalesTaxLineAdd
        ' DateTime:     05/20/2015 10:34:01
        '------------------------------------------------------------------------------
        On Error GoTo Jmd5
        pOutReason = ""
        fnDebug("Trns Sales Tax Line Add Sub entered," & pCust & "," & pDate, 5, False, True, True, False, False)
        Return True
Jmd5:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Trans Sales Tax Line Add Sub Err=" & Ern & " " & Erd
        ' In testing mode, L chooses how to continue after Stop: 0 retries, 1 exits and 2 skips
        ' the failing statement. Because L is set to 0 first, it retries unless L is changed in
        ' the debugger.
        If QBAPIV3Cl.MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Exit Function
            If L = 2 Then Resume Next
        End If

        Msg = "Unable to complete TrnsSales Line Add " & vbCrLf & Msg
        ' The caller receives the same text that the dialog shows.
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then
            formMainlblMsgText = "Operation aborted (TST38)"
        End If
        ' Returns False, since only the normal path sets True.
        Exit Function
    End Function
End Class
