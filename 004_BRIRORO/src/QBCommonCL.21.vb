' Builds QuickBooks Online payment records through the Intuit IPP SDK in two steps: a payment
' header, then its lines. Each line-adding function first makes sure a header exists by calling
' ReceivePaymentAddSub, which forwards to QBAPIV3Cl.QBAPIPaymentAddSub. It then appends a line to
' the caller's pLineAR list through a QBAPIV3Cl helper. The shared Doing flag is set to "L" once a
' header exists, so later line calls reuse that header instead of creating another; header
' creation must therefore come first. Failures return False with the text in pOutReason, and
' Option Compare Text makes string tests such as Doing <> "L" case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On


Imports System.Web
Imports BRIRORO.QBCustomerFields
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.GlobalTaxService

Partial Public Class QBCommonCL

    '==QUICKBOOKS ERROR CODES==!!!
    '==QUICKBOOKS ERROR CODES==!!!

    Public ReceivePaymentLineAdd As Intuit.Ipp.Data.PaymentLineDetail

    ''' <summary>
    ''' Passed as the auto-apply mode whenever a line function has to create the payment header, and
    ''' used as the default pAutoApply of ReceivePaymentAddSub.
    ''' </summary>
    Public Const AutoApplyByTxnId As String = "BYTXNID"

    ''' <summary>
    ''' Adds one item-style line to pLineAR, creating the payment header first when Doing is not yet
    ''' "L". The header gets only the name, date and reference number. Returns True only when the
    ''' line was added.
    ''' </summary>
    Public Function ReceivePaymentLineAddSub_Wrong(ByRef pName As String, ByRef pLineAR As List(Of Intuit.Ipp.Data.Line), Optional ByRef pOutReceivePaymentAdd As Intuit.Ipp.Data.Payment = Nothing, Optional ByRef pOutRetObj As Intuit.Ipp.Data.Payment = Nothing, Optional pDate As String = "", Optional pServiceDate As String = "", Optional pSetToPrint As String = "", Optional pSetToEmail As String = "", Optional pItem As String = "", Optional pIsTaxable As Boolean = True, Optional pQty As String = "", Optional pPrice As String = "", Optional pAmt As String = "", Optional pDesc As String = "", Optional pUOM As String = "", Optional pDoTax As Boolean = True, Optional pPending As String = "", Optional pShipMethod As String = "", Optional pTemplate As String = "", Optional pRep As String = "", Optional pClass As String = "", Optional pClassListID As String = "", Optional pLineClass As String = "", Optional pLineClassListID As String = "", Optional pGroup As Boolean = False, Optional pPONum As String = "", Optional pMemo As String = "", Optional ByRef pOutInListID As String = "", Optional ByVal pBlanksOK As Boolean = False, Optional ByVal pRefNo As String = "", Optional pCFAR As Object = Nothing, Optional ByRef pOutInItemListID As String = "", Optional pTaxCode As String = "", Optional pInventorySite As String = "", Optional pAllowBlankRefNO As Boolean = False, Optional ByVal pAllowDups As Boolean = False, Optional pTaxableStr As String = "", Optional ByRef pOutReason As String = "") As Boolean
        ' Runtime errors jump to L2, which either resumes in place or reports the error and
        ' resumes at L1.
        On Error GoTo L2

        pOutReason = ""

        Dim cABPmt As String = "ReceivePayment Line Add Sub entered " & pName & "," & pServiceDate & "," & pItem
        fnDebug(cABPmt, 5, False, True, True, False, False)

        ' An explicit pTaxCode always wins; pTaxableStr is consulted only when no code was given.
        If (pTaxCode = "") Then
            If (pTaxableStr <> "") Then
                ' For example, "yes", "True" or "1" select the default tax code, while "No" or "0"
                ' leave pTaxCode empty.
                If (pTaxableStr.ToUpper.StartsWith("Y") OrElse pTaxableStr.ToUpper.StartsWith("T") OrElse pTaxableStr.ToUpper.StartsWith("1")) Then
                    pTaxCode = QBAPIV3Cl.TaxCodeTaxDefault

                End If
            End If
        End If

        ' A header is created once per run of lines; after the first call, Doing stays "L" and
        ' this block is skipped.
        If (Doing <> "L") Then '12/10/18
            If (Not ReceivePaymentAddSub(pOutReceivePaymentAdd, pName, "", pDate, pRefNo, "", "", "", "", "", "", AutoApplyByTxnId, "", "", "", "", pOutRetObj, "", "", False, "", False, True, pAllowDups, pAllowBlankRefNO, False, False, "", "", #12:00:00 AM#, False, "", False, pOutReason)) Then
                pOutReason = "ReceivePayment Add sub Failed " & pOutReason
                ' Skips the line entirely and goes to the exit trace, so the function returns its
                ' default False.
                GoTo L1
            End If
        End If

        ' Marks the header as present so the next line call on the same payment does not create a
        ' second one.
        Doing = "L" '12/10/18

        cABPmt = "ReceivePayment Line Add Sub  2 entered " & pName & "," & pDate & "," & pItem
        fnDebug(cABPmt, 5, False, True, True, False, False)

        ' Cleared before the call so a value from an earlier line cannot be mistaken for this
        ' line's result.
        ORItemRet = Nothing
        If (Not QBAPIV3Cl.QBAPIAddSalesLine(ORItemRet, pLineAR, pItem, pOutInItemListID, pDesc, pPrice, pQty, pAmt, Nothing, pTaxCode, "", "", pServiceDate, pClass, Nothing, Nothing, Nothing, Nothing, Nothing, False, "", False, False, pOutReason)) Then
            ' Returns False with the helper's pOutReason, leaving without the exit trace at L1.
            Exit Function

        End If

        WhereAt = "ILAS, no qty DEs "

        ' Custom fields are written only when line-level fields are supported and the caller
        ' supplied pCFAR; they go onto the class-level ReceivePaymentLineAdd object, not onto
        ' pLineAR.
        If (Not bQBLineDEsNotSupported) Then
            If (Not IsNothing(pCFAR)) Then

                Call DEAddSub(ReceivePaymentLineAdd, pCFAR, "")


            End If
        End If

        ReceivePaymentLineAddSub_Wrong = True

' Reached on success, after a header failure, and from the error handler via Resume L1.
L1:
        cABPmt = "ReceivePayment Line Add Sub Exit " & ReceivePaymentLineAddSub_Wrong & " " & pOutReason & " MIC=" & pQty
        fnDebug(cABPmt, 5, False, True, True, False, False)

        Exit Function
L2:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "ReceivePayment Add Line Sub Err=" & Ern & " " & Erd

        Select Case Ern
            ' Error 438 means an object lacked the called property or method; that statement is
            ' skipped and execution continues with the next one.
            Case qbErrNotInVer, 438
                If (QBAPIV3Cl.MyTesting) Then Stop


                Resume Next
            Case Else
                If (QBAPIV3Cl.MyTesting) Then
                    ' While testing, the debugger stops here with L = 0. Leaving L at 0 retries
                    ' the failing statement, 1 exits the function and 2 skips the statement.
                    L = 0
                    Stop
                    If L = 0 Then Resume
                    If L = 1 Then
                        Exit Function
                    End If
                    If L = 2 Then Resume Next
                End If

        End Select

        Msg = "Unable to complete ReceivePayment Line Add " & vbNewLine & Msg
        pOutReason = Msg

        pOutReason = Msg

        ' The report asks whether to continue; afterwards a shared RetB of vbCancel only changes
        ' the main status text.
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If (RetB = vbCancel) Then
            formMainlblMsgText = "Operation aborted (ILA38)"
        End If


        ' Clears the error and goes to the exit trace; the result stays False unless the error
        ' happened after it was set to True.
        Resume L1 '2/27/12


    End Function


    ''' <summary>
    ''' Creates the payment header through QBAPIV3Cl.QBAPIPaymentAddSub and returns that call's
    ''' result. Outputs are reset on entry, so a failed call never leaves stale IDs behind.
    ''' Exceptions are caught and turned into pOutReason text, and the function returns False.
    ''' </summary>
    Public Function ReceivePaymentAddSub(ByRef pOutReceivePaymentAdd As Intuit.Ipp.Data.Payment, Optional ByVal pName As String = "", Optional ByVal pListID As String = "", Optional ByVal pDate As String = "", Optional pRefNo As String = "", Optional pTotalAmt As String = "", Optional pTotalAmtStr As String = "", Optional pPaymentMethod As String = "", Optional pMemo As String = "", Optional ByVal pDepositTo As String = "", Optional ByRef pDepositToId As String = "", Optional ByVal pAutoApply As String = AutoApplyByTxnId, Optional pTxnID As String = "", Optional pPayingRefNo As String = "", Optional ByVal pAccntRec As String = "", Optional ByVal pARAccntListID As String = "", Optional ByRef pOutRetObj As Intuit.Ipp.Data.Payment = Nothing, Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByVal pDoApplied As Boolean = False, Optional ByVal pTxnAmtStr As String = "", Optional ByVal pDoQBReq As Boolean = False, Optional ByVal pAddLine As Boolean = True, Optional ByVal pAllowDups As Boolean = True, Optional ByVal pAllowBlankRefNo As Boolean = True, Optional ByVal pContinue As Boolean = False, Optional ByVal pContinueSameReq As Boolean = False, Optional ByVal pCurrencyCode As String = "", Optional pExchangeRate As String = "", Optional pAsOfDate As Date = Nothing, Optional ByVal pAddLineOnly As Boolean = False, Optional pLineAmt As String = "", Optional pDoNotAddLine As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean

        pOutReason = ""
        pOutRetObj = Nothing
        pOutTxnID = ""
        pOutEditSequence = ""



        Dim cABPmt As String
        Try

            cABPmt = "Receive Payment Add Sub Entered " & pName & ", " & pListID & " //" & pTxnID & " " & pAutoApply & " memo=" & pMemo & " LineAmt=" & pLineAmt
            fnDebug(cABPmt, 5, False, True, True, False, False)

            ' The two total-amount parameters are alternatives: pTotalAmtStr is used only when
            ' pTotalAmt is empty.
            If (pTotalAmt = "") Then pTotalAmt = pTotalAmtStr


            ' The continue path reports success without calling the API and goes straight to the
            ' exit trace.
            If (pContinue) Then
                ReceivePaymentAddSub = True
                pOutReason = "Continue"
                GoTo L0
            End If

            ' Callers pass #12:00:00 AM#, which equals the default Date value and so counts as no
            ' date. With a currency code and a pDate that IsDate accepts, the as-of date is taken
            ' from pDate.
            If (pCurrencyCode <> "" AndAlso pAsOfDate = Nothing AndAlso IsDate(pDate)) Then


                pAsOfDate = CDate(pDate)


            End If


            ReceivePaymentAddSub = QBAPIV3Cl.QBAPIPaymentAddSub(pOutRetObj, pOutReceivePaymentAdd, pListID, pName, pDate, pRefNo, False, pMemo, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, pAccntRec, Nothing, False, Nothing, True, Nothing, "", pTotalAmt, pPaymentMethod, "", pDepositTo, pDepositToId, pTxnID, Nothing, False, pDoQBReq, pOutTxnID, pOutEditSequence, pAddLine, pAddLineOnly, 0, pCurrencyCode, pExchangeRate, pAsOfDate, "Invoice", False, pLineAmt, pDoNotAddLine, "", False, pOutReason)

            ' Set only when the API call returns True. It is skipped when the call returns False
            ' or throws.
            If (ReceivePaymentAddSub) Then Doing = "L"

        Catch pEx As Exception

            pOutReason = "AB API Payment Add Sub " & pEx.Message
            ' Adds the message of an IdsException found as the inner exception, but only when it
            ' carries inner exceptions of its own.
            Dim ivalidEx As IdsException = TryCast(pEx.InnerException, IdsException)
            If ivalidEx IsNot Nothing AndAlso ivalidEx.InnerExceptions IsNot Nothing AndAlso ivalidEx.InnerExceptions.Count > 0 Then
                pOutReason &= vbNewLine & ivalidEx.Message
            End If
            ' The stack trace is appended to pOutReason, so callers that display the reason will
            ' show it too.
            If pEx.StackTrace IsNot Nothing Then

                pOutReason = pOutReason & " " & pEx.StackTrace.ToString
            End If


        End Try

' Every path through this function reaches here, so the exit trace always records the result and
' the shared RetB.
L0:
        cABPmt = "Receive Payment Add Sub Exit " & ReceivePaymentAddSub & " " & pOutReason & " ret b=" & RetB
        fnDebug(cABPmt, 5, False, True, True, False, False)

    End Function


    ''' <summary>
    ''' Adds one payment line to pLineAR that points at a paying invoice. It creates the header
    ''' first when needed and can grow the header's total by pAdd2TotalAmt. Returns True only when
    ''' the line was added.
    ''' </summary>
    Public Function ReceivePaymentLineAddSub(ByRef pLineAR As List(Of Intuit.Ipp.Data.Line), ByRef pOutReceivePaymentAdd As Intuit.Ipp.Data.Payment, Optional ByRef pName As String = "", Optional ByVal pOutInCustListID As String = "", Optional pDate As String = "", Optional ByVal pAccntRec As String = "", Optional ByVal pAccntRecId As String = "", Optional ByVal pTotalAmt As String = "", Optional pAdd2TotalAmt As String = "", Optional pDesc As String = "", Optional pDoTax As Object = True, Optional pPending As String = "", Optional pMemo As String = "", Optional ByRef pOutInListID As String = "", Optional ByVal pBlanksOK As Boolean = False, Optional ByVal pRefNo As String = "", Optional pCFAR As Object = Nothing, Optional ByVal pAllowBlankRefNO As Boolean = False,
                                                Optional pLineAmt As String = "", Optional pPayingNo As String = "", Optional pPayingId As String = "", Optional ByVal pAllowDups As Boolean = False, Optional pPaymentMethod As String = "", Optional pDepositTo As String = "", Optional ByRef pDepositToId As String = "", Optional pTxnId As String = "", Optional ByRef pOutInAddObj As Intuit.Ipp.Data.Payment = Nothing, Optional ByVal pAutoApply As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L2


        ' Captured before the header call, because that call may fill pOutReceivePaymentAdd. It
        ' later tells whether the header was passed in or just created.
        Dim aNewCust As Boolean = (pOutReceivePaymentAdd Is Nothing)
        pOutReason = ""

        Dim cABPmt As String = "ReceivePayment Line Add Sub entered " & pName & "," & pOutInCustListID & "," & pLineAmt & "," & pDate
        fnDebug(cABPmt, 5, False, True, True, False, False)


        ' pTxnId serves as a fallback for the paying transaction id when pPayingId is empty.
        If (pPayingId = "" AndAlso pTxnId <> "") Then
            pPayingId = pTxnId
        End If


        ' A header is also created when Doing is "L" but the caller passed no payment object, so a
        ' line never lacks a header to belong to.
        If (Doing <> "L" OrElse pOutReceivePaymentAdd Is Nothing) Then '12/10/18
            If (Not ReceivePaymentAddSub(pOutReceivePaymentAdd, pName, "", pDate, pRefNo, pTotalAmt, "", pPaymentMethod, pMemo, pDepositTo, pDepositToId, AutoApplyByTxnId, "", "", pAccntRec, pAccntRecId, pOutInAddObj, "", "", False, "", False, True, pAllowDups, pAllowBlankRefNO, False, False, "", "", #12:00:00 AM#, False, "", False, pOutReason)) Then
                pOutReason = "ReceivePayment Add sub Failed " & pOutReason
                GoTo L1
            End If
        End If

        Doing = "L" '12/10/18


        ' The line is linked with the type "Invoice", using pPayingNo and pPayingId; on failure
        ' the function returns False without the exit trace.
        If (Not QBAPIV3Cl.QBAPIPaymentLineAddSub(pLineAR, "", pDesc, pLineAmt, "", False, False, True, pPayingNo, pPayingId, "Invoice", pOutReason)) Then
            Exit Function
        End If

        Dim tTot As Decimal = 0
        ' Only a header passed in by the caller is grown; a header created in this call already
        ' got pTotalAmt. For example, a total of 100 and pAdd2TotalAmt "25.50" give 125.50.
        If (pAdd2TotalAmt <> "") AndAlso Not aNewCust Then
            D = FixVal(pAdd2TotalAmt, False, True)
            QBGetVal(pOutReceivePaymentAdd.TotalAmt, tTot, False, False, False)

            tTot = D + tTot
            pOutReceivePaymentAdd.TotalAmt = tTot
            ' Without this flag set, the SDK object would not send the updated total.
            pOutReceivePaymentAdd.TotalAmtSpecified = True

        End If


        WhereAt = "ILAS, no qty DEs "

        If (Not bQBLineDEsNotSupported) Then
            If (Not IsNothing(pCFAR)) Then

                Call DEAddSub(ReceivePaymentLineAdd, pCFAR, "")


            End If
        End If


        ReceivePaymentLineAddSub = True

L1:
        cABPmt = "ReceivePayment Line Add Sub Exit " & ReceivePaymentLineAddSub & " " & pOutReason & " amt=" & pLineAmt
        fnDebug(cABPmt, 5, False, True, True, False, False)

        Exit Function
L2:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "ReceivePayment Add Line Sub Err=" & Ern & " " & Erd
        Select Case Ern
            ' Unlike the item-line function, this handler skips statements only for error 438.
            Case 438
                If (QBAPIV3Cl.MyTesting) Then Stop
                Resume Next
            Case Else
                If (QBAPIV3Cl.MyTesting) Then
                    L = 0
                    Stop
                    If L = 0 Then Resume
                    If L = 1 Then
                        Exit Function
                    End If
                    If L = 2 Then Resume Next
                End If

        End Select

        Msg = "Unable to complete ReceivePayment Line Add " & vbNewLine & Msg
        pOutReason = Msg

        pOutReason = Msg

        ' Reports the error and offers continue, terminate or cancel; a cancel only sets the
        ' status text before the exit trace.
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If (RetB = vbCancel) Then
            formMainlblMsgText = "Operation aborted (ILA38)"
        End If


        Resume L1 '2/27/12


    End Function

End Class
