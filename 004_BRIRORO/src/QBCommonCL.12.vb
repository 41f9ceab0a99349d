' Adds refund receipt and credit memo headers through the Intuit IPP classes, and both functions
' take the same path. Each resets its ByRef outputs, can clear the header object and the
' class-level LineAR list, and calls QBOpen. It refuses a blank customer name and id, refuses a
' reference number that already exists unless duplicates are allowed, looks up the customer id by
' name, and passes the built object to QBAPICommonSalesAddSub. The credit memo path can also link
' one existing invoice. Option Compare Text makes every string comparison here case-insensitive,
' so a reference "abc" equals "ABC".
Option Compare Text

#Region "Imports"
Imports System.Xml
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports System.Web
Imports DevDefined.OAuth.Framework
Imports DevDefined.OAuth.Consumer
Imports Intuit.Ipp.Exception
Imports System.Xml.Serialization
Imports System.Security.Cryptography
Imports Intuit.Ipp.GlobalTaxService
#End Region

Partial Public Class QBCommonCL

#Region "Class Public Data"
   Public Memo As String   'memo 10/19/20

   'Default/Place Holders

   'Credit Memo 
   Public CreditMemoRet As Intuit.Ipp.Data.CreditMemo

   'Refund Receipt number 12/2/2018
   Public RefundReceiptRetList As List(Of RefundReceipt)
   ''' <summary>
   ''' Holds the first receipt found by the duplicate check in RefundReceiptAddSub, so a caller can
   ''' look at the existing document after the add is refused.
   ''' </summary>
   Public RefundReceiptRet As RefundReceipt

#End Region

   ''' <summary>
   ''' Builds a new RefundReceipt header and returns True only when QBAPICommonSalesAddSub reports
   ''' success. Every early exit uses Return Nothing, which in a Boolean function yields False, and
   ''' each one leaves its cause in pOutReason. pName and pOutInListID are ByRef, so a caller that
   ''' passed only a name gets the looked-up customer id back. A payment method name and id pair is
   ''' passed where the credit memo path passes Nothing.
   ''' </summary>
   Public Function RefundReceiptAddSub(Optional ByRef pName As String = "", Optional pDate As String = "", Optional pMemo As String = "",
                                    Optional pCustomerMsg As String = "",
                                    Optional pPending As String = "", Optional ByRef pOutInListID As String = "",
                                    Optional pTemplate As String = "", Optional pTemplateListid As String = "",
                                    Optional pRep As String = "",
                                    Optional pClass As String = "", Optional pClassListID As String = "",
                                    Optional pPONum As String = "",
                                    Optional pTerms As String = "", Optional pRefNo As String = "",
                                    Optional pAllowBlankRefNO As Boolean = False,
                                    Optional pSetToPrint As Boolean = False, Optional pSetToEmail As Boolean = False,
                                    Optional pPrintStatus As String = "",
                                    Optional pEmailStatus As String = "",
                                    Optional ByVal pBAddrAR() As String = Nothing,
                                    Optional ByVal pSAddrAR() As String = Nothing,
                                    Optional pAccntRec As String = "", Optional ByRef pOutInAccntRecId As String = "",
                                    Optional ByRef pOutAddObj As RefundReceipt = Nothing, Optional pClearAddObj As Boolean = True,
                                    Optional pAllowDups As Boolean = False,
                                    Optional pShipDate As String = "",
                                    Optional pLinkedId As String = "", Optional pLinkedAmt As String = "", Optional pLinkedType As String = "",
                                    Optional ByRef pOutTxnId As String = "", Optional ByRef pOutEditSequence As String = "",
                                    Optional ByRef pCFAR() As String = Nothing,
                                    Optional pCurrencyCode As String = "",
                                    Optional pExchangeRate As String = "",
                                    Optional pAsOfDate As Date = Nothing,
                                    Optional pPaymentMethod As String = "", Optional ByRef pOutInPaymentMethodId As String = "",
                                    Optional pTaxCode As String = "",
                                    Optional ByRef pOutReason As String = "") As Boolean

      ' Any runtime error from here jumps to L1, which logs it, may retry or skip the failing
      ' statement, and otherwise ends the function with its default False.
      On Error GoTo L1
      fnDebug("RefundReceipt Add Sub " & pName, 5, False, True, True, False, False)
      ' The outputs are cleared first so that a refused or failed call never returns a transaction
      ' id or edit sequence left over from an earlier document.
      pOutReason = ""
      pOutTxnId = ""
      pOutEditSequence = ""

      ' With pClearAddObj False, LineAR keeps its earlier lines. pOutAddObj is kept only on an
      ' early exit, because it is replaced by a new RefundReceipt once the checks pass.
      If pClearAddObj Then
         pOutAddObj = Nothing
         LineAR = New List(Of Line) 'SO Line Array
      End If

      If pPrintStatus <> "" Then
      Else
         If pSetToPrint Then
         End If
      End If
      If pEmailStatus <> "" Then
      Else
         If pSetToEmail Then
         End If
      End If

      QBOpen("", True, False, "", False, True, "XML", "")
      On Error GoTo L1
      pOutReason = ""

      ' A customer is needed by either name or id. With both blank the function stops before any
      ' query is made.
      If pName = "" AndAlso
         pOutInListID = "" Then
         pOutReason = "Name and id are blank"
         Return Nothing
      End If

      ' The duplicate check runs only for a nonblank reference number when pAllowDups is False.
      ' For example, two existing receipts numbered "1001" give the reason "Duplicate Transaction
      ' Document(s) Found count=2" and a result of False.
      If pRefNo <> "" AndAlso Not pAllowDups Then
         RefundReceiptRetList =
            QBAPIV3Cl.QBAPIRefundReceiptQuerySub(Nothing, Nothing, pRefNo, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, pOutReason)
         If RefundReceiptRetList IsNot Nothing Then
            If RefundReceiptRetList.Count > 0 Then
               RefundReceiptRet = RefundReceiptRetList.Item(0)
               pOutReason = "Duplicate Transaction Document(s) Found count=" & RefundReceiptRetList.Count
               Return Nothing
            End If
         End If
      End If

      pOutAddObj = New RefundReceipt

      pOutAddObj.CustomerRef = New ReferenceType

      ' When no id is given, the first customer returned for the name is used. If none matches,
      ' the id stays blank and the reference carries only the name set by QBSetValRN.
      If pOutInListID = "" Then
         Dim OutCustomerAR = QBAPIV3Cl.QBAPICustomerQuerySub(pName, Nothing, Nothing, "", "", "", 0, Date.MinValue, Date.MinValue, False, False, Date.MinValue, "")
         If OutCustomerAR IsNot Nothing Then
            If OutCustomerAR.Count > 0 Then
               pOutInListID = OutCustomerAR.Item(0).Id
            End If
         End If
         pOutAddObj.CustomerRef.Value = pOutInListID
         QBAPIV3Cl.QBSetValRN(pOutAddObj.CustomerRef, pName, False, "")
      Else
         pOutAddObj.CustomerRef.Value = pOutInListID
      End If

      Dim rValue As Boolean
      ' The first argument "I" and the positional flags are copied unchanged from the credit memo
      ' call. The tax code is passed, but the tax id, the amount 0D and the flag after it take
      ' fixed values here instead of caller input.
      rValue = QBAPIV3Cl.QBAPICommonSalesAddSub("I", pOutAddObj, pOutInListID, pName, pDate, pRefNo, "", False,
                                       pMemo, pCustomerMsg, pBAddrAR, pSAddrAR,
                                       pClass, pClassListID, pPaymentMethod, pOutInPaymentMethodId,
                                       Nothing, pShipDate, Nothing, Nothing,
                                       pPrintStatus, pEmailStatus,
                                       pAccntRec, pOutInAccntRecId,
                                       "", "", False, Nothing, True, Nothing, Nothing, True,
                                       pTerms, Nothing,
                                       pTaxCode, Nothing, 0D, False, "", False, True,
                                       Nothing, Nothing, Nothing,
                                       pTemplate, pTemplateListid,
                                       pPending,
                                       pAllowBlankRefNO,
                                       pPONum, pRep,
                                       False, Nothing,
                                       pLinkedId, pLinkedAmt, pLinkedType,
                                       pOutTxnId, pOutEditSequence,
                                       "", pAllowDups, Nothing,
                                       True, True, True, True,
                                       pCFAR, "",
                                       pCurrencyCode, pExchangeRate, pAsOfDate,
                                       "", "", "",
                                       Nothing, "", False,
                                       pOutReason)

      ' Doing is set only when the header add succeeds, so the next line retries a failed header.
      If rValue Then Doing = "L"
      Return rValue

' Error 438 and error 1030 are treated as skippable: Resume Next continues with the statement
' after the one that failed.
L1:
      Ern = Err.Number
      Erd = Err.Description
      Msg = "RefundReceipt Add Sub Err=" & Ern & " " & Erd
      If Ern = 438 Or Ern = 1030 Then
         If QBAPIV3Cl.MyTesting Then
            Debugger.Break()
         End If
         Resume Next
      End If
      ' In testing mode the debugger stops with L at 0, and Resume then runs the failing statement
      ' again. Setting L to a nonzero value in the debugger lets the code fall through to the
      ' error report instead.
      If QBAPIV3Cl.MyTesting Then
         L = 0
         Debugger.Break()
         If L = 0 Then
            Resume
         End If
      End If
      ' The reason gets a readable prefix, and the same text goes both to pOutReason and to the
      ' error dialog.
      Msg = "Unable to complete RefundReceipt add " & vbCrLf & Msg
      pOutReason = Msg
      Call DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
      ' When RetB holds vbCancel after the dialog, the main form's message text records the abort.
      ' The function still returns False because no return value was set on this path.
      If RetB = vbCancel Then
         formMainlblMsgText = "Operation aborted (AAQ38)"
      End If

   End Function

   ''' <summary>
   ''' Builds a new CreditMemo header and returns the result of QBAPICommonSalesAddSub, or False on
   ''' any refusal or exception. Unlike the refund path, it uses Try/Catch, and every exit funnels
   ''' through D0 so the exit is always logged. It forwards ship method, department and the full set
   ''' of tax inputs (code, id, amount, included text, the pTaxLetQBODo flag and pDoTax), and can
   ''' link one invoice.
   ''' </summary>
   Public Function CreditMemoAddSub(Optional ByRef pName As String = "", Optional pDate As String = "", Optional pMemo As String = "",
                                    Optional pCustomerMsg As String = "",
                                    Optional pPending As String = "", Optional ByRef pOutInListID As String = "",
                                    Optional pTemplate As String = "", Optional pTemplateListid As String = "",
                                    Optional pShipMethod As String = "",
                                    Optional pRep As String = "",
                                    Optional pClass As String = "", Optional pClassListID As String = "",
                                    Optional pPONum As String = "",
                                    Optional pTerms As String = "", Optional pRefNo As String = "",
                                    Optional pAllowBlankRefNO As Boolean = False,
                                    Optional pSetToPrint As Boolean = False, Optional pSetToEmail As Boolean = False,
                                    Optional pPrintStatus As String = "",
                                    Optional pEmailStatus As String = "",
                                    Optional ByVal pBAddrAR() As String = Nothing,
                                    Optional ByVal pSAddrAR() As String = Nothing,
                                    Optional pAccntRec As String = "", Optional ByRef pOutInAccntRecId As String = "",
                                    Optional ByRef pOutAddObj As Intuit.Ipp.Data.CreditMemo = Nothing, Optional pClearAddObj As Boolean = True,
                                    Optional pAllowDups As Boolean = False,
                                    Optional pShipDate As String = "",
                                    Optional pLinkedId As String = "", Optional pLinkedAmt As String = "", Optional pLinkedType As String = "",
                                    Optional ByRef pOutTxnId As String = "", Optional ByRef pOutEditSequence As String = "",
                                    Optional ByRef pCFAR() As String = Nothing,
                                    Optional pCurrencyCode As String = "", Optional pExchangeRate As String = "",
                                    Optional pAsOfDate As Date = Nothing,
                                    Optional pTaxCode As String = "",
                                    Optional pTaxCodeId As String = "",
                                    Optional pDoTax As Boolean = True,
                                    Optional pTaxAmt As Decimal = 0,
                                    Optional pTaxIncludedStr As String = "",
                                    Optional pTaxLetQBODo As Boolean = False,
                                    Optional pTaxItem As String = "",
                                    Optional pInvoiceRefNo As String = "", Optional ByRef pOutInpInvoiceId As String = "",
                                    Optional pDepartment As String = "", Optional pDepartmentId As String = "",
                                    Optional ByRef pOutReason As String = "") As Boolean

      Dim rValue As Boolean
      ' This local L shadows the member of the same name that the refund path uses.
      Dim L As Integer = 0
      Dim TmpStr As String = ""

      'New Invoice ref. 11/24/2021
      Dim invoiceAR As List(Of Intuit.Ipp.Data.Invoice)

      Dim OutCustomerAR As List(Of Customer)

      Try

         fnDebug("CreditMemo Add Sub " & pName, 5, False, True, True, False, False)

         pOutReason = ""
         pOutTxnId = ""
         pOutEditSequence = ""
         If pClearAddObj Then
            pOutAddObj = Nothing
            LineAR = New List(Of Line) 'SO Line Array
         End If

         If pPrintStatus = "" Then
         End If
         If pEmailStatus = "" Then
         End If

         QBOpen("", True, False, "", False, True, "XML", "")
         pOutReason = ""

         ' A GoTo out of the Try block to D0 skips the rest and leaves rValue False.
         If pName = "" AndAlso
            pOutInListID = "" Then
            pOutReason = "Name and id are blank"
            GoTo D0
         End If

         ' This duplicate check matches the one in the refund path, but it fills CreditMemoRetList
         ' and CreditMemoRet instead.
         If pRefNo <> "" AndAlso Not pAllowDups Then
            CreditMemoRetList =
            QBAPIV3Cl.QBAPICreditMemoQuerySub(Nothing, Nothing, pRefNo, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", "", Nothing, "", pOutReason)
            If CreditMemoRetList IsNot Nothing Then
               If CreditMemoRetList.Count > 0 Then
                  CreditMemoRet = CreditMemoRetList.Item(0)
                  pOutReason = "Duplicate Transaction Document(s) Found count=" & CreditMemoRetList.Count
                  GoTo D0
               End If
            End If
         End If

         pOutAddObj = New Intuit.Ipp.Data.CreditMemo

         ' An invoice is linked when either its reference number or its id is given. A supplied id
         ' is used without a lookup, so its reference number is never checked.
         If pInvoiceRefNo <> "" OrElse pOutInpInvoiceId <> "" Then
            ' pPaidStatus is never assigned, so the query gets the enum's default value.
            Dim pPaidStatus As QBAPIV3Cl.enPaidStatus
            invoiceAR = Nothing
            If pOutInpInvoiceId = "" Then
               ' Lookup by customer name and reference number. Exactly one invoice must match:
               ' zero and more than one both end the add with a reason.
               invoiceAR = QBAPIV3Cl.QBAPIInvoiceQuerySub(pName, "", "", "", pInvoiceRefNo, "", "", "", "", "", "", "", "",
                                                Nothing, Nothing, Nothing, Nothing, Nothing, pPaidStatus,
                                                pOutInpInvoiceId, "", Nothing, Nothing, "", False, False, "", False, pOutReason)

               If invoiceAR Is Nothing OrElse invoiceAR.Count = 0 Then
                  pOutReason = "No invoices found for Credit Memo Invoice Reference " & pInvoiceRefNo
                  GoTo D0
               End If
               If invoiceAR.Count > 1 Then
                  pOutReason = "Duplicate invoices found for Credit Memo Invoice Refernce "
                  GoTo D0
               End If
            End If
            ' invoiceAR is set only when the query above ran. In that case the reference number
            ' read back from the invoice replaces the caller's value, whether or not the two
            ' matched.
            If invoiceAR IsNot Nothing Then
               'invoice num
               QBAPIV3Cl.QBGetValRN(invoiceAR(0), TmpStr, False, False)
               If pInvoiceRefNo = TmpStr Then
               Else
                  L = L
               End If
               pInvoiceRefNo = TmpStr
            End If
            ' Value holds whatever pOutInpInvoiceId contains at this point, and name holds the
            ' reference number, which may be blank when only an id was given.
            pOutAddObj.InvoiceRef = New ReferenceType With {.Value = pOutInpInvoiceId, .name = pInvoiceRefNo}
         End If

         pOutAddObj.CustomerRef = New ReferenceType

         ' Customer lookup works as in the refund path: the first name match supplies the id, and
         ' with no match the reference keeps only the name.
         If pOutInListID = "" Then
            'Need to find customer id for Invoice header cust ID
            OutCustomerAR = QBAPIV3Cl.QBAPICustomerQuerySub(pName, Nothing, Nothing, "", "", "", 0, Date.MinValue, Date.MinValue, False, False, Date.MinValue, "")
            If OutCustomerAR IsNot Nothing Then
               If OutCustomerAR.Count > 0 Then
                  pOutInListID = OutCustomerAR.Item(0).Id
               End If
            End If
            pOutAddObj.CustomerRef.Value = pOutInListID
            QBAPIV3Cl.QBSetValRN(pOutAddObj.CustomerRef, pName, False, "")
         Else
            pOutAddObj.CustomerRef.Value = pOutInListID
         End If

         'CreditRmemo
         rValue = QBAPIV3Cl.QBAPICommonSalesAddSub("I", pOutAddObj, pOutInListID, pName, pDate, pRefNo, "", False,
                                          pMemo, pCustomerMsg, pBAddrAR, pSAddrAR,
                                          pClass, pClassListID, Nothing, Nothing, Nothing,
                                          pShipDate, pShipMethod, Nothing,
                                          pPrintStatus, pEmailStatus,
                                          pAccntRec, pOutInAccntRecId,
                                          "", "", False, Nothing, True,
                                          pDepartment, pDepartmentId, True,
                                          pTerms, Nothing,
                                          pTaxCode, pTaxCodeId, pTaxAmt, pTaxLetQBODo, pTaxIncludedStr, False, pDoTax,
                                          Nothing, Nothing, Nothing,
                                          pTemplate, pTemplateListid,
                                          pPending,
                                          pAllowBlankRefNO,
                                          pPONum, pRep,
                                          False, Nothing,
                                          pLinkedId, pLinkedAmt, pLinkedType,
                                          pOutTxnId, pOutEditSequence,
                                          "", pAllowDups, Nothing,
                                          True, True, True, True,
                                          pCFAR, "",
                                          pCurrencyCode, pExchangeRate, pAsOfDate,
                                          "", "", "",
                                          Nothing, "", False,
                                          pOutReason)

      Catch ex As Exception
         ' The reason joins the error number, the message, any inner exception message and the
         ' stack trace. rValue stays False because it is assigned only when the final call
         ' returns.
         Ern = Err.Number
         Erd = ex.Message
         pOutReason = "CreditMemo Add Sub Err=" & Err.Number & " " & ex.Message
         If ex.InnerException IsNot Nothing Then
            pOutReason += " " & ex.InnerException.Message
         End If
         pOutReason += " " & ex.StackTrace.ToString
         If QBAPIV3Cl.MyTesting Then
            Debugger.Break()
         End If
         Msg = pOutReason
         Call DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
      End Try
' Normal completion, early exits and caught exceptions all reach this point, so each call logs its
' result and reason exactly once.
D0:
      fnDebug("Credit Memo Add Sub Exit " & rValue & " " & pOutReason, 5, False, True, True, False, False)
      ' Doing is set only when the header add succeeds, so the next line retries a failed header.
      If rValue Then Doing = "L"
      Return rValue
   End Function

End Class
