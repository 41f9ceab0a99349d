' Builds credit memo and refund receipt lines for the QuickBooks Online data API. Each line-add
' function works in four steps. First it resolves a tax code from a taxable flag or a tax code id.
' Next, unless Doing is "L", it makes sure the header transaction exists through CreditMemoAddSub
' or RefundReceiptAddSub. It then appends a sales line to the caller's pLineAR list through
' QBAPIV3Cl.QBAPIAddSalesLine, and finally attaches custom fields when pCFAR is given. Option
' Compare Text makes string = and <> comparisons in this file case-insensitive. Failures return
' False with the reason left in pOutReason.
Option Compare Text
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.DataService
Imports BRIRORO.DesktopDataAPINoUI
Partial Public Class QBCommonCL
    Public CreditMemoLineAdd As Line
    Public CreditMemoLineGroupAdd As Object
    ''' <summary>
    ''' Returns True only after the header step (when run) and the sales line both succeed. The
    ''' credit memo is built from the ByRef pLineAR list, which this function appends to.
    ''' </summary>
    Public Function CreditMemoLineAddSub(ByRef pLineAR As System.Collections.Generic.List(Of Intuit.Ipp.Data.Line), ByVal pName As String, Optional ByVal pDate As String = "", Optional ByVal pServiceDate As String = "", Optional ByVal pItem As String = "", Optional ByVal pQty As String = "", Optional ByVal pPrice As String = "", Optional ByVal pAmt As String = "", Optional ByVal pDesc As String = "", Optional ByVal pDoTax As Boolean = True, Optional ByVal pTaxableStr As String = "", Optional ByVal pPending As String = "", Optional ByVal pShipMethod As String = "", Optional ByVal pTemplate As String = "", Optional ByVal pRep As String = "",
Optional ByVal pClass As String = "", Optional ByVal pClassListID As String = "", Optional ByVal pLineClass As String = "", Optional ByVal pLineClassListID As String = "", Optional ByVal pGroup As Boolean = False, Optional ByVal pPONum As String = "", Optional ByVal pMemo As String = "", Optional ByRef pOutInListID As String = "", Optional ByVal pBlanksOK As Boolean = False, Optional ByVal pRefNo As String = "", Optional ByRef pCFAR As Object = Nothing, Optional ByRef pOutInItemListID As String = "",
Optional ByVal pTaxCode As String = "", Optional ByRef pOutInTaxCodeId As String = "", Optional ByVal pApplyToRefNo As String = "", Optional ByVal pApplyToTxnID As String = "", Optional ByVal pAllowBlankRefNO As Boolean = False, Optional ByVal pUOM As String = "", Optional ByVal pOutLineObj As Intuit.Ipp.Data.Line = Nothing, Optional pInventorySite As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim ndx As Integer = 0
        Dim InvLineDetail As Intuit.Ipp.Data.SalesItemLineDetail
        On Error GoTo L6
        pOutLineObj = Nothing
        InvLineDetail = New Intuit.Ipp.Data.SalesItemLineDetail
        fnDebug("CreditMemo Line Add Sub entered " & pName & "," & pServiceDate & "," & pItem, 5, False, True, True, False, False)
        ' With no tax code name or id given, a taxable string starting with Y, T or 1 picks the
        ' default tax code. For example, "yes" or "True" gives TaxCodeTaxDefault, while "No"
        ' leaves pTaxCode empty.
        If pTaxCode = "" AndAlso pOutInTaxCodeId = "" AndAlso pTaxableStr <> "" Then
            If pTaxableStr.ToUpper.StartsWith("Y") OrElse pTaxableStr.ToUpper.StartsWith("T") OrElse pTaxableStr.ToUpper.StartsWith("1") Then
                pTaxCode = QBAPIV3Cl.TaxCodeTaxDefault
            End If
        End If
        ' A supplied tax code id with a taxable flag is turned into its tax code name by index
        ' lookup. A negative index means the id is unknown, and the function returns False with a
        ' reason.
        If pOutInTaxCodeId <> "" AndAlso pTaxableStr <> "" Then
            If pTaxableStr.ToUpper.StartsWith("Y") OrElse pTaxableStr.ToUpper.StartsWith("T") OrElse pTaxableStr.ToUpper.StartsWith("1") Then
                ndx = QBAPIV3Cl.GetTaxCodeNdx("", False, pOutInTaxCodeId, "")
                If ndx < 0 Then
                    pOutReason = "Tax Code Id not found " & pOutInTaxCodeId & " " & pName
                    GoTo L5
                End If
                pTaxCode = QBAPIV3Cl.TaxCodeAR(ndx)
            End If
        End If
        ' Because of Option Compare Text, both "L" and "l" skip header creation. pOutInListID is
        ' passed by reference into the header call, so the header step can fill it in for the
        ' caller.
        If Doing <> "L" Then
            If Not CreditMemoAddSub(pName, pDate, "", "", pPending, pOutInListID, pTemplate, "", pShipMethod, pRep, pClass, pClassListID, pPONum, "", pRefNo, pAllowBlankRefNO, False, False, "", "", Nothing, Nothing, "", "", Nothing, True, False, "", "", "", "", "", "", Nothing, "", "", Date.MinValue, "", "", True, 0D, "", False, "", "", "", "", "", pOutReason) Then
                GoTo L5
            End If
        End If
        fnDebug("CreditMemo Line Add Sub  2 entered " & pName & "," & pDate & "," & pItem, 5, False, True, True, False, False)
        ' Cleared so a value left from an earlier line is not carried into this one.
        ORItemRet = Nothing
        ' Exit Function here returns False, because the result was never set. pOutReason then
        ' holds whatever QBAPIAddSalesLine reported.
        If Not QBAPIV3Cl.QBAPIAddSalesLine(ORItemRet, pLineAR, pItem, "", pDesc, pPrice, pQty, pAmt, Nothing, pTaxCode, pOutInTaxCodeId, "", pServiceDate, pClass, Nothing, Nothing, Nothing, Nothing, Nothing, False, "", False, False, pOutReason) Then
            ndx = 2
            Exit Function
        End If
        WhereAt = "ILAS, no qty DEs "
        ' Custom fields are added only when line-level fields are supported and pCFAR was
        ' supplied. The target passed is the shared InvoiceLineAdd field.
        If Not bQBLineDEsNotSupported AndAlso Not IsNothing(pCFAR) Then
            QBCustomerFields.DEAddSub(InvoiceLineAdd, pCFAR, "")
        End If
        CreditMemoLineAddSub = True
        GoTo L5
L5:
        Return CreditMemoLineAddSub
' Error 438 resumes at the next statement, so that one kind of error does not stop the line. In
' testing mode the debugger breaks with L set to 0; left at 0, Resume retries the failing
' statement, and changed to 1 in the debugger, it skips that statement.
L6:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "CreditMemo Add Line Sub Err=" & Ern & " " & Erd
        If Ern = 438 Then
            If QBAPIV3Cl.MyTesting Then
                Debugger.Break()
            End If
            Resume Next
        End If
        If QBAPIV3Cl.MyTesting Then
            L = 0
            Debugger.Break()
            If L = 0 Then
                Resume
            End If
            If L = 1 Then
                Resume Next
            End If
        End If
        Msg = "Unable to complete CreditMemo Line Add " & vbCrLf & Msg
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        ' RetB is read after the dialog; Cancel only sets the status text, and the function still
        ' returns through L5.
        If RetB = vbCancel Then
            formMainlblMsgText = "Operation aborted (ILA38)"
        End If
        Resume L5
    End Function
    ''' <summary>
    ''' Mirrors CreditMemoLineAddSub but uses Try/Catch and passes payment method details to the
    ''' refund receipt header. Every path, including errors, ends at L1 for exit logging.
    ''' </summary>
    Public Function RefundReceiptLineAddSub(ByRef pLineAR As System.Collections.Generic.List(Of Intuit.Ipp.Data.Line), ByVal pName As String, Optional ByVal pDate As String = "", Optional ByVal pServiceDate As String = "", Optional ByVal pItem As String = "", Optional ByVal pQty As String = "", Optional ByVal pPrice As String = "", Optional ByVal pAmt As String = "", Optional ByVal pDesc As String = "", Optional ByVal pDoTax As Boolean = True, Optional ByVal pTaxableStr As String = "", Optional ByVal pPending As String = "", Optional ByVal pPaymentMethod As String = "", Optional ByVal pOutInPaymentMethodId As String = "", Optional ByVal pRep As String = "",
Optional ByVal pClass As String = "", Optional ByVal pClassListID As String = "", Optional ByVal pLineClass As String = "", Optional ByVal pLineClassListID As String = "", Optional ByVal pGroup As Boolean = False, Optional ByVal pPONum As String = "", Optional ByVal pMemo As String = "", Optional ByRef pOutInListID As String = "", Optional ByVal pBlanksOK As Boolean = False, Optional ByVal pRefNo As String = "", Optional ByRef pCFAR As Object = Nothing, Optional ByRef pOutInItemListID As String = "",
Optional ByVal pTaxCode As String = "", Optional ByRef pOutInTaxCodeId As String = "", Optional ByVal pApplyToRefNo As String = "", Optional ByVal pApplyToTxnID As String = "", Optional ByVal pAllowBlankRefNO As Boolean = False, Optional ByVal pUOM As String = "", Optional ByVal pOutLineObj As Intuit.Ipp.Data.Line = Nothing, Optional pInventorySite As String = "", Optional ByRef pOutReason As String = "") As Boolean
        ' Set explicitly so that each early GoTo L1 and the Catch path return False.
        RefundReceiptLineAddSub = False
        Dim ndx As Integer = 0
        Dim tStr As String
        Dim InvLineDetail As Intuit.Ipp.Data.SalesItemLineDetail
        pOutLineObj = Nothing
        InvLineDetail = New Intuit.Ipp.Data.SalesItemLineDetail
        Try
            tStr = "Refund Receipt Line Add Sub entered " & pName & "," & pServiceDate & "," & pItem
            fnDebug(tStr, 5, False, True, True, False, False)
            ' Same taxable-flag rule as the credit memo version: a value starting with Y, T or 1,
            ' in any case, selects TaxCodeTaxDefault.
            If pTaxCode = "" AndAlso pOutInTaxCodeId = "" AndAlso pTaxableStr <> "" Then
                If pTaxableStr.ToUpper.StartsWith("Y") OrElse pTaxableStr.ToUpper.StartsWith("T") OrElse pTaxableStr.ToUpper.StartsWith("1") Then
                    pTaxCode = QBAPIV3Cl.TaxCodeTaxDefault
                Else
                End If
            End If
            ' An unknown tax code id jumps to L1 with the reason set, so the exit log records the
            ' failure.
            If pOutInTaxCodeId <> "" AndAlso pTaxableStr <> "" Then
                If pTaxableStr.ToUpper.StartsWith("Y") OrElse pTaxableStr.ToUpper.StartsWith("T") OrElse pTaxableStr.ToUpper.StartsWith("1") Then
                    ndx = QBAPIV3Cl.GetTaxCodeNdx("", False, pOutInTaxCodeId, "")
                    If ndx < 0 Then
                        pOutReason = "Tax Code Id not found " & pOutInTaxCodeId & " " & pName
                        GoTo L1
                    End If
                    pTaxCode = QBAPIV3Cl.TaxCodeAR(ndx)

                End If
            End If


            ' The header call carries pPaymentMethod and pOutInPaymentMethodId, which the credit
            ' memo header does not take. Skipped when Doing is "L" or "l".
            If Doing <> "L" Then
                If Not RefundReceiptAddSub(pName, pDate, "", "", pPending, pOutInListID, "", "", pRep, pClass, pClassListID, pPONum, "", pRefNo, pAllowBlankRefNO, False, False, "", "", Nothing, Nothing, "", "", Nothing, True, False, "", "", "", "", "", "", Nothing, "", "", Date.MinValue, pPaymentMethod, pOutInPaymentMethodId, "", pOutReason) Then
                    GoTo L1
                End If
            End If
            tStr = "RefundReceipt Line Add Sub  2 entered " & pName & "," & pDate & "," & pItem
            fnDebug(tStr, 5, False, True, True, False, False)


            ORItemRet = Nothing
            ' Jumping to L1 rather than exiting keeps the exit log for failed lines. ndx is set to
            ' 2 but is not read afterward.
            If Not QBAPIV3Cl.QBAPIAddSalesLine(ORItemRet, pLineAR, pItem, "", pDesc, pPrice, pQty, pAmt, Nothing, pTaxCode, pOutInTaxCodeId, "", pServiceDate, pClass, Nothing, Nothing, Nothing, Nothing, Nothing, False, "", False, False, pOutReason) Then
                ndx = 2
                GoTo L1
            End If
            WhereAt = "ILAS, no qty DEs "
            If Not bQBLineDEsNotSupported Then
                If Not IsNothing(pCFAR) Then
                    QBCustomerFields.DEAddSub(InvoiceLineAdd, pCFAR, "")

                End If
            End If

            RefundReceiptLineAddSub = True
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Refund Receipt Add Line Sub  Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            ' This stack trace tail is overwritten at L1 before it is used.
            tStr = Right(ex.StackTrace, 10)
            If QBAPIV3Cl.MyTesting Then
                Debugger.Break()
            End If

            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
' Reached on success, on early failure and after the Catch. It logs the final result together with
' pOutReason.
L1:
        tStr = "Refund Rceipt Line Add Sub Exit " & RefundReceiptLineAddSub & " " & pOutReason
        fnDebug(tStr, 5, False, True, True, False, False)
    End Function


End Class
