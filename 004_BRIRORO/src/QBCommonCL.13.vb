' Adds one sales line to an invoice or estimate through the Intuit IPP data types, creating the
' document header first when needed. Each function normalises the tax, print and email flags,
' calls InvoiceAddSub or EstimateAddSub only while the shared Doing state is not "L", then sets
' Doing to "L" and hands the line to QBAPIAddSalesLine. Because of that shared state, the first
' call for a document builds its header and later calls only append lines, until Doing holds
' another value. Custom fields in pCFAR then go to DEAddSub unless bQBLineDEsNotSupported is set.
' Errors jump to a handler that logs, reports through DoErrorsNoReturnStd and returns False.
Option Compare Text
Imports System.Web.Caching
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter

Partial Public Class QBCommonCL

    'Invoice
    ''' <summary>
    ''' When True, custom fields are never applied to invoice or estimate lines.
    ''' </summary>
    Public bQBLineDEsNotSupported As Boolean
    ''' <summary>
    ''' Line detail handed to DEAddSub when custom fields are applied to an invoice line.
    ''' </summary>
    Public InvoiceLineAdd As SalesItemLineDetail

    ''' <summary>
    ''' Line detail handed to DEAddSub when custom fields are applied to an estimate line.
    ''' </summary>
    Public EstimateLineAdd As SalesItemLineDetail

    ''' <summary>
    ''' Item slot passed to QBAPIAddSalesLine; both functions set it to Nothing just before that
    ''' call, so an item from the previous line is never passed in with the next one.
    ''' </summary>
    Public ORItemRet As Intuit.Ipp.Data.Item
    ''' <summary>
    ''' Returns True only when the header step, if it runs, and QBAPIAddSalesLine both succeed;
    ''' otherwise pOutReason carries the failure text. The ByRef id parameters are not used here but
    ''' passed straight through to the header and line helpers.
    ''' </summary>
    Function InvoiceLineAddSub(ByRef pName As String, ByRef pLineAR As List(Of Line), Optional pDate As String = "",
                             Optional pServiceDate As String = "",
                             Optional pSetToPrint As String = "",
                             Optional pSetToEmail As String = "",
                             Optional pItem As String = "",
                             Optional pIsTaxable As Boolean = True,
                             Optional pQty As String = "",
                             Optional pPrice As String = "",
                             Optional pAmt As String = "",
                             Optional pDesc As String = "",
                             Optional pUOM As String = "",
                             Optional pDoTax As Boolean = True,
                             Optional pPending As String = "",
                             Optional pShipMethod As String = "",
                             Optional pTemplate As String = "",
                             Optional pRep As String = "",
                             Optional pClass As String = "",
                             Optional pClassListID As String = "",
                             Optional pLineClass As String = "",
                             Optional pLineClassListID As String = "",
                             Optional pGroup As Boolean = False,
                             Optional pPONum As String = "",
                             Optional pMemo As String = "",
                             Optional ByRef pOutInListID As String = "",
                             Optional pBlanksOK As Boolean = False,
                             Optional pRefNo As String = "",
                             Optional pCFAR As Object = Nothing,
                             Optional ByRef pOutInItemListID As Object = "",
                             Optional pTaxCode As String = "",
                             Optional ByRef pOutInTaxCodeId As String = "",
                             Optional pInventorySite As String = "",
                             Optional pAllowBlankRefNO As Boolean = False,
                             Optional pTaxableStr As String = "",
                             Optional pAccntRec As String = "",
                             Optional ByRef pOutInAccntRecId As String = "",
                             Optional ByRef pBlankLine As Boolean = False,
                             Optional pAllowDupDocNum As Boolean = False,
                             Optional pIncludeQueryParam As List(Of String) = Nothing,
                             Optional pSKU As String = "",
                             Optional pDepositStr As String = "",
                             Optional ByRef pOutReason As String = "") As Boolean


        Dim t As String = ""
        ' Any run-time error from here on jumps to BailTight; the function value stays False
        ' unless the last step of the normal path sets it.
        On Error GoTo BailTight

        ' Cleared first so reason text from an earlier call does not linger after a successful
        ' one.
        pOutReason = ""


        Call fnDebug("Invoice Line Add Sub entered " & pName & "," & pServiceDate & "," & pItem, 5, False, True, True, False, False)

        ' A blank tax code is derived from pTaxableStr. StartsWith is case-sensitive and not
        ' covered by Option Compare Text, so the text is upper-cased first: "yes", "True" or "1"
        ' give TaxCodeTaxDefault, while "No" or "0" leave the code blank.
        If pTaxCode = ("") Then
            If Not pTaxableStr = "" Then
                If pTaxableStr.ToUpper.StartsWith("Y") OrElse
                    pTaxableStr.ToUpper.StartsWith("T") OrElse
                    pTaxableStr.ToUpper.StartsWith("1") Then
                    pTaxCode = TaxCodeTaxDefault
                End If
            End If



        End If

        Dim IsToPrint As Boolean = False
        Dim IsToEmail As Boolean = False

        ' Only the first character counts: "Yes", "true" or "1" set the flag, "N" or "0" leave it
        ' False, and a blank string keeps the default False.
        If Not pSetToPrint = "" Then
            t = Left(pSetToPrint, 1).ToUpper
            IsToPrint = (t = "Y" OrElse t = "1" OrElse t = "T")
        End If
        If Not pSetToEmail = "" Then
            t = Left(pSetToEmail, 1).ToUpper
            IsToEmail = (t = "Y" OrElse t = "1" OrElse t = "T")
        End If

        ' The header is created only when Doing is not "L"; under Option Compare Text a lower-case
        ' "l" also counts as already done.
        If Not Doing = "L" Then

            If Not InvoiceAddSub(pName, pDate, "", "", pPending, pOutInListID, pTemplate, "", pShipMethod, "",
                             pRep, pClass, pClassListID, pPONum, "", pRefNo, pAllowBlankRefNO, IsToPrint, IsToEmail,
                             "", "", Nothing, Nothing, Nothing, True, "", "", pAccntRec, pOutInAccntRecId, "", "", "", 0, True, "", False, Nothing, pAllowDupDocNum, pIncludeQueryParam, True, "", "", "", "", "", Date.MinValue, pDepositStr, True, True, True, pOutReason) Then
                ' The helper's reason gets a prefix so the caller can tell a header failure from a
                ' line failure; BailNow logs the exit and returns False.
                pOutReason = "Invoice Add sub Failed " & pOutReason
                GoTo BailNow
            End If

        End If
        ' Set even on the first call so that later calls for the same document go straight to
        ' adding lines.
        Doing = "L"
        Call fnDebug("Invoice Line Add Sub  2 entered " & pName & "," & pDate & "," & pItem, 5, False, True, True, False, False)
        ORItemRet = Nothing
        ' A line failure returns False at once, skipping the exit log at BailNow; pOutReason keeps
        ' whatever text the line helper left in it.
        If Not QBAPIAddSalesLine(ORItemRet, pLineAR, pItem, pOutInItemListID, pDesc, pPrice, pQty, pAmt, Nothing,
                           pTaxCode, pOutInTaxCodeId, "", pServiceDate, pLineClass, pLineClassListID, Nothing, Nothing, Nothing, Nothing, False, pSKU, False, False, pOutReason) Then

            Return False
        End If

        WhereAt = "ILAS, no qty DEs "
        If Not bQBLineDEsNotSupported Then


            ' Custom fields are applied only when pCFAR is supplied; with Nothing the line is
            ' added without them.
            If Not IsNothing(pCFAR) Then
                Call DEAddSub(InvoiceLineAdd, pCFAR, "")
            End If
        End If
        InvoiceLineAddSub = True


BailNow:
        Call fnDebug("Invoice Line Add Sub Exit " & InvoiceLineAddSub & " " & pOutReason & " MIC=" & pQty, 5, False, True, True, False, False)

        Exit Function
BailTight:
        ' Ern and Erd capture the error before any further call can reset the Err object.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Invoice Add Line Sub Err=" & Ern & " " & Erd

        ' Error 438 (object does not support the property or method) and qbErrNotInVer are treated
        ' as non-fatal: Resume Next skips the failing statement and carries on, so the function
        ' can still return True.
        If (Ern = qbErrNotInVer) Or (Ern = 438) Then
            If MyTesting Then Stop
            Resume Next

        End If
        ' When MyTesting is set, execution stops in the debugger and L is set by hand: 0 retries
        ' the failing statement, 1 exits with False, and 2 skips it.
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Exit Function
            If L = 2 Then Resume Next
        End If
        Msg = "Unable to complete Invoice Line Add " & vbCrLf & Msg
        pOutReason = Msg

        pOutReason = Msg

        ' The user is told through DoErrorsNoReturnStd; RetB is then checked, and Cancel here only
        ' puts an abort message in the main status text.
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then
            formMainlblMsgText = "Operation aborted (ILA38)"

        End If

        ' Resume BailNow clears the error state and goes through the exit log; the result stays
        ' False because it is set True only at the end of the normal path.
        Resume BailNow
    End Function

    ''' <summary>
    ''' Same flow as InvoiceLineAddSub, but the header is built by EstimateAddSub and custom fields
    ''' go to EstimateLineAdd.
    ''' </summary>
    Function EstimateLineAddSub(ByRef pName As String, ByRef pLineAR As List(Of Line), Optional pDate As String = "",
                                 Optional pServiceDate As String = "",
                                 Optional pSetToPrint As String = "",
                                 Optional pSetToEmail As String = "",
                                 Optional pItem As String = "",
                                 Optional pIsTaxable As Boolean = True,
                                 Optional pQty As String = "",
                                 Optional pPrice As String = "",
                                 Optional pAmt As String = "",
                                 Optional pDesc As String = "",
                                 Optional pUOM As String = "",
                                 Optional pDoTax As Boolean = True,
                                 Optional pPending As String = "",
                                 Optional pShipMethod As String = "",
                                 Optional pTemplate As String = "",
                                 Optional pRep As String = "",
                                 Optional pClass As String = "",
                                 Optional pClassListID As String = "",
                                 Optional pLineClass As String = "",
                                 Optional pLineClassListID As String = "",
                                 Optional pGroup As Boolean = False,
                                 Optional pPONum As String = "",
                                 Optional pMemo As String = "",
                                 Optional ByRef pOutInListID As String = "",
                                 Optional pBlanksOK As Boolean = False,
                                 Optional pRefNo As String = "",
                                 Optional pCFAR As Object = Nothing,
                                 Optional ByRef pOutInItemListID As Object = "",
                                 Optional pTaxCode As String = "",
                                 Optional ByRef pOutInTaxCodeId As String = "",
                                 Optional pInventorySite As String = "",
                                 Optional pAllowBlankRefNO As Boolean = False,
                                 Optional pTaxableStr As String = "",
                                 Optional pAccntRec As String = "",
                                 Optional ByRef pOutInAccntRecId As String = "",
                                 Optional ByRef pBlankLine As Boolean = False,
                                 Optional pAllowDupDocNum As Boolean = False,
                                 Optional pIncludeQueryParam As List(Of String) = Nothing,
                                 Optional pSKU As String = "",
                                 Optional pDepositStr As String = "",
                                 Optional ByRef pOutReason As String = "") As Boolean

        Dim t As String = ""
        On Error GoTo BailTight

        pOutReason = ""


        Call fnDebug("Estimate Line Add Sub entered " & pName & "," & pServiceDate & "," & pItem, 5, False, True, True, False, False)

        ' Same tax-code derivation as the invoice path: a blank code becomes TaxCodeTaxDefault
        ' when pTaxableStr starts with Y, T or 1 in any case.
        If pTaxCode = ("") Then
            If Not pTaxableStr = "" Then
                If pTaxableStr.ToUpper.StartsWith("Y") OrElse
                    pTaxableStr.ToUpper.StartsWith("T") OrElse
                    pTaxableStr.ToUpper.StartsWith("1") Then
                    pTaxCode = TaxCodeTaxDefault
                End If
            End If



        End If

        Dim IsToPrint As Boolean = False
        Dim IsToEmail As Boolean = False

        If Not pSetToPrint = "" Then
            t = Left(pSetToPrint, 1).ToUpper
            IsToPrint = (t = "Y" OrElse t = "1" OrElse t = "T")
        End If
        If Not pSetToEmail = "" Then
            t = Left(pSetToEmail, 1).ToUpper
            IsToEmail = (t = "Y" OrElse t = "1" OrElse t = "T")
        End If

        ' The estimate header is created only on the first line, while Doing is not "L".
        If Not Doing = "L" Then

            ' EstimateAddSub gets blanks where the invoice path passes pAccntRec, pOutInAccntRecId
            ' and pDepositStr, so those arguments have no effect on an estimate.
            If Not EstimateAddSub(pName, pDate, "", "", pPending, pOutInListID, pTemplate, "", pShipMethod, "",
                             pRep, pClass, pClassListID, pPONum, "", pRefNo, pAllowBlankRefNO, IsToPrint, IsToEmail,
                             "", "", Nothing, Nothing, Nothing, True, "", "", "", "", "", 0, True, "", False, Nothing, pAllowDupDocNum, pIncludeQueryParam, True, "", "", "", "", "", Date.MinValue, "", pOutReason) Then
                pOutReason = "Estimate Add sub Failed " & pOutReason
                GoTo BailNow
            End If

        End If
        Doing = "L"
        Call fnDebug("Estimate Line Add Sub  2 entered " & pName & "," & pDate & "," & pItem, 5, False, True, True, False, False)
        ORItemRet = Nothing
        ' As on the invoice path, a failed line returns False at once without the exit log.
        If Not QBAPIAddSalesLine(ORItemRet, pLineAR, pItem, pOutInItemListID, pDesc, pPrice, pQty, pAmt, Nothing,
                           pTaxCode, pOutInTaxCodeId, "", pServiceDate, pLineClass, pLineClassListID, Nothing, Nothing, Nothing, Nothing, False, pSKU, False, False, pOutReason) Then

            Return False
        End If

        WhereAt = "ILAS, no qty DEs "
        If Not bQBLineDEsNotSupported Then


            ' Custom fields are attached only when pCFAR is supplied and line custom fields are
            ' supported.
            If Not IsNothing(pCFAR) Then
                Call DEAddSub(EstimateLineAdd, pCFAR, "")
            End If
        End If
        EstimateLineAddSub = True


BailNow:
        Call fnDebug("Estimate Line Add Sub Exit " & EstimateLineAddSub & " " & pOutReason & " MIC=" & pQty, 5, False, True, True, False, False)

        Exit Function
BailTight:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Estimate Add Line Sub Err=" & Ern & " " & Erd

        ' Here OrElse is used where the invoice handler uses Or; both operands are plain
        ' comparisons, so the result is the same.
        If (Ern = qbErrNotInVer) OrElse (Ern = 438) Then
            If MyTesting Then Stop
            Resume Next

        End If
        ' Same debugger choices as the invoice handler: 0 retries, 1 exits with False, and 2 skips
        ' the failing statement.
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Exit Function
            If L = 2 Then Resume Next
        End If
        Msg = "Unable to complete Estimate Line Add " & vbCrLf & Msg
        pOutReason = Msg

        pOutReason = Msg

        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then
            formMainlblMsgText = "Operation aborted (ILA38)"

        End If

        ' The error exit returns False through BailNow after the user has been notified.
        Resume BailNow
    End Function

End Class
