' Creates credit memos and other sales transactions by turning caller parameters into one
' positional call to QBAPIV3Cl.QBAPICommonSalesAddSub, which does the actual add. Each wrapper
' first works out a print status and an email status, then makes the call. It returns the callee's
' Boolean and passes pOutReason through so the callee can fill in failure text. Success sets the
' shared Doing field to "L". Errors go to an On Error label that resumes past some error numbers,
' breaks into the debugger when QBAPIV3Cl.MyTesting is True, and otherwise reports through
' DoErrorsNoReturnStd. Option Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text

Imports System.Web.UI.WebControls.WebControl
Imports DevDefined.OAuth
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter

Partial Public Class QBCommonCL

    ''' <summary>
    ''' Both add functions set this to "L" only after a successful add and never reset it on
    ''' failure, so a failed call leaves the earlier value in place.
    ''' </summary>
    Public Doing As String
    ''' <summary>
    ''' CreditMemoAddSubX assigns CreditMemoAdd to this at its end, whether or not the add
    ''' succeeded.
    ''' </summary>
    Public TrnsAddObj As Object

    '******************************************************
    ' Credit Memo only
    '******************************************************
    Public Const CreditMemo As String = "CREDIT MEMO"
    Public CreditMemoAdd As Intuit.Ipp.Data.CreditMemo
    ''' <summary>
    ''' CreditMemoAddSubX replaces this with a new empty list on every call; the lines actually sent
    ''' come from pLineAR.
    ''' </summary>
    Public CreditMemoLinesAR As List(Of Intuit.Ipp.Data.Line)
    ''' <summary>
    ''' Adds a credit memo and returns True on success. Before the call, pOutAddObj is replaced with
    ''' a new CreditMemo, and pOutTxnId and pOutEditSequence are cleared; this method does not fill
    ''' them afterwards.
    ''' </summary>
    Function CreditMemoAddSubX(
    Optional pName As String = "",
    Optional pDate As String = "",
    Optional pMemo As String = "",
    Optional pPending As String = "",
    Optional ByRef pOutInListID As String = "",
    Optional pTemplate As String = "",
    Optional pTemplateListid As String = "",
    Optional pShipMethod As String = "",
    Optional pShipDate As String = "",
    Optional pRep As String = "",
    Optional pClass As String = "",
    Optional pClassListID As String = "",
    Optional pPONum As String = "",
    Optional pTerms As String = "",
    Optional pRefNo As String = "",
    Optional pAllowBlankRefNO As Boolean = False,
    Optional pSetToPrint As Boolean = False,
    Optional pSetToEmail As Boolean = True,
    Optional pPrintStatus As String = "",
    Optional pEmailStatus As String = "",
    Optional pTaxCode As String = "",
    Optional pTaxCodeId As String = "",
    Optional pTaxAmt As String = "",
    Optional ByRef pLineAR As Generic.List(Of Intuit.Ipp.Data.Line) = Nothing,
    Optional pCustomerMsg As String = "",
    Optional ByRef pOutAddObj As Intuit.Ipp.Data.CreditMemo = Nothing,
    Optional ByRef pOutTxnId As String = "",
    Optional ByRef pOutEditSequence As String = "",
    Optional pCFAR() As String = Nothing,
    Optional pCurrencyCode As String = "",
    Optional pExchangeRate As String = "",
    Optional pAsOfDate As Date = Nothing,
    Optional ByRef pOutReason As String = ""
    ) As Boolean
        ' The handler is set before the out parameters are reset, so a failure during setup still
        ' reaches L0 and fills pOutReason.
        On Error GoTo L0
        pOutReason = ""
        pOutAddObj = New Intuit.Ipp.Data.CreditMemo
        pOutTxnId = ""
        pOutEditSequence = ""

        Call fnDebug("CreditMemo Add Sub " & pName, 5, False, True, True, False, False)

        Dim LocItemID As String
        CreditMemoLinesAR = New List(Of Intuit.Ipp.Data.Line)

        ' An explicit pPrintStatus wins. Otherwise pSetToPrint=True gives "NeedToPrint", and
        ' anything else leaves the status empty. Example: pPrintStatus="" with pSetToPrint=True
        ' gives "NeedToPrint".
        Dim LPrintStatus As String = ""
        If pPrintStatus <> "" Then
            LPrintStatus = pPrintStatus
        Else
            If pSetToPrint = True Then
                LPrintStatus = "NeedToPrint"
            End If
        End If


        ' pSetToEmail defaults to True here, so a call with no email arguments gets "NeedToSend".
        ' In OrderAddSub the same flag defaults to False, which leaves the status empty.
        Dim LEmailStatus As String = ""
        If pEmailStatus <> "" Then
            LEmailStatus = pEmailStatus
        Else
            If pSetToEmail = True Then
                LEmailStatus = "NeedToSend"
            End If
        End If

        ' QBOpen runs after the statuses are computed and before the tax amount is parsed and the
        ' add is sent.
        Call QBOpen("", True, False, "", False, True, "XML", "")

        ' The handler is re-armed and pOutReason cleared again after QBOpen, so the add starts
        ' with an empty reason.
        On Error GoTo L0
        pOutReason = ""
        Dim pTaxAmtDRes As Decimal = 0.0

        ' Here the tax amount arrives as text and FixVal converts it to a Decimal; OrderAddSub
        ' takes it as a Decimal directly.
        pTaxAmtDRes = FixVal(pTaxAmt, False, True)

        ' The object type is fixed as "CreditMemo", and pOutReason is passed last so the callee
        ' can report why an add failed.
        Dim RetCMAdd As Boolean = QBAPIV3Cl.QBAPICommonSalesAddSub(
        "CreditMemo",
        pOutAddObj,
        pOutInListID,
        pName,
        pDate,
        pRefNo,
        "",
        False,
        pMemo,
        pCustomerMsg,
        Nothing,
        Nothing,
        pClass,
        pClassListID,
        Nothing,
        Nothing,
        Nothing,
        pShipDate,
        pShipMethod,
        Nothing,
        LPrintStatus,
        LEmailStatus,
        Nothing,
        LocItemID,
        "",
        "",
        False,
        Nothing,
        True,
        Nothing,
        Nothing,
        True,
        pTerms,
        Nothing,
        pTaxCode,
        pTaxCodeId,
        pTaxAmtDRes,
        False,
        "",
        False,
        True,
        Nothing,
        Nothing,
        Nothing,
        pTemplate,
        pTemplateListid,
        pPending,
        pAllowBlankRefNO,
        pPONum,
        pRep,
        True,
        pLineAR,
        "",
        "",
        "",
        "",
        "",
        "",
        False,
        Nothing,
        True,
        True,
        True,
        True,
        pCFAR,
        "",
        pCurrencyCode,
        pExchangeRate,
        pAsOfDate,
        "",
        "",
        "",
        Nothing,
        "",
        False,
        pOutReason
        )

        ' The result is assigned before Doing and TrnsAddObj are touched, so an ignored error
        ' after this point still returns the callee's answer.
        CreditMemoAddSubX = RetCMAdd
        If RetCMAdd Then Doing = "L"
        TrnsAddObj = CreditMemoAdd

        Exit Function
' Error 438 is the runtime's "object doesn't support this property or method". For that error,
' Resume Next skips the failing statement and carries on.
L0:     Ern = Err().Number
        Erd = Err().Description
        Msg = "CreditMemo Add Sub Err=" & Ern & " " & Erd
        If Ern = 438 Then       'ignore
            If QBAPIV3Cl.MyTesting = True Then Stop
            Resume Next
        End If
        ' In testing, Stop breaks into the debugger. L starts at 0, so Resume retries the failing
        ' line; setting L to 1 in the debugger skips it with Resume Next.
        If QBAPIV3Cl.MyTesting = True Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Resume Next
        End If

        ' Any other error is prefixed and stored in pOutReason. The function then returns whatever
        ' was assigned before the error, or False if nothing was.
        Msg = "Unable to complete CreditMemo add " & vbCrLf & Msg
        pOutReason = Msg
        Call DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        ' RetB is read after the prompt; Cancel only sets the main message text, and the function
        ' ends normally.
        If RetB = vbCancel Then formMainlblMsgText = "Operation aborted (AAQ38)"
    End Function

    ''' <summary>
    ''' Adds whatever sales object the caller supplies, choosing the type name at run time with
    ''' GetIppObjType so one routine serves several transaction kinds. The object must not be
    ''' Nothing; if it is, the function returns False with "Add object is nothing " and makes no
    ''' call.
    ''' </summary>
    Public Function OrderAddSub(
    ByRef pOutInCommonSalesAddObj As Object,
    Optional pName As String = "",
    Optional pDate As String = "",
    Optional pTxnDate As Date = Nothing,
    Optional pMemo As String = "",
    Optional pBAddrAR() As String = Nothing,
    Optional pSAddrAR() As String = Nothing,
    Optional pPending As String = "",
    Optional ByRef pOutInListID As String = "",
    Optional ByRef pTemplate As String = "",
    Optional pTemplateListid As String = "",
    Optional ByRef pShipMethod As String = "",
    Optional pShipDate As String = "",
    Optional pRep As String = "",
    Optional pClass As String = "",
    Optional ByRef pClassListID As String = "",
    Optional pPONum As String = "",
    Optional ByRef pTerms As String = "",
    Optional pRefNo As String = "",
    Optional pAllowBlankRefNO As Boolean = False,
    Optional pAutoDoc As Boolean = False,
    Optional pOther As String = "",
    Optional pIsTaxIncluded As Boolean = False,
    Optional pTaxCode As String = "",
    Optional pTaxCodeId As String = "",
    Optional pTaxAmt As Decimal = 0,
    Optional pSetToPrint As Boolean = False,
    Optional pSetToEmail As Boolean = False,
    Optional pPrintStatus As String = "",
    Optional pEmailStatus As String = "",
    Optional pEmailAddr As String = "",
    Optional pCustomerIsTaxable As Boolean = True,
    Optional pPaymentMethod As String = "",
    Optional ByRef pOutInPaymentMethodId As String = "",
    Optional pAccntRec As String = "",
    Optional ByRef pOutInAccntRecId As String = "",
    Optional pDepositTo As String = "",
    Optional ByRef pOutInDepositToId As String = "",
    Optional pCustomerMsg As String = "",
    Optional pDepartment As String = "",
    Optional pDepartmentId As String = "",
    Optional pTrackingNum As String = "",
    Optional pAllowDupDocNum As Boolean = False,
    Optional pIncludeQueryParam As Generic.List(Of String) = Nothing,
    Optional pAllowIPNPayment As Boolean = True,
    Optional pDueDate As String = "",
    Optional pCFAR() As String = Nothing,
    Optional pCurrencyCode As String = "",
    Optional pExchangeRate As String = "",
    Optional pAsOfDate As Date = Nothing,
    Optional ByRef pOutReason As String = ""
    ) As Boolean
        On Error GoTo L1
        pOutReason = ""

        Call fnDebug("Order Add Sub " & pName, 5, False, True, True, False, False)

        If pOutInCommonSalesAddObj Is Nothing Then
            pOutReason = "Add object is nothing "
        Else
            ' The type name sent to the common routine comes from the object's runtime type, not
            ' from a parameter.
            Dim LObjType As String = QBAPIV3Cl.GetIppObjType(pOutInCommonSalesAddObj)

            Dim LPrintStatus As String = ""
            Dim LEmailStatus As String = ""
            If pPrintStatus <> "" Then
                LPrintStatus = pPrintStatus
            Else
                If pSetToPrint = True Then
                    LPrintStatus = "NeedToPrint"
                End If
            End If

            ' With the default pSetToEmail=False and no pEmailStatus, LEmailStatus stays empty.
            If pEmailStatus <> "" Then
                LEmailStatus = pEmailStatus
            Else
                If pSetToEmail = True Then
                    LEmailStatus = "NeedToSend"
                End If
            End If

            ' Unlike the credit memo path, this call passes addresses, payment and deposit.
            ' pIsTaxIncluded is sent as the text "True" or
            ' "False".
            OrderAddSub = QBAPIV3Cl.QBAPICommonSalesAddSub(
            LObjType,
            pOutInCommonSalesAddObj,
            pOutInListID,
            pName,
            pDate,
            pRefNo,
            "",
            False,
            pMemo,
            pCustomerMsg,
            pBAddrAR,
            pSAddrAR,
            pClass,
            pClassListID,
            pPaymentMethod,
            pOutInPaymentMethodId,
            pDueDate,
            pShipDate,
            pShipMethod,
            Nothing,
            LPrintStatus,
            LEmailStatus,
            pAccntRec,
            pOutInAccntRecId,
            pDepositTo,
            pOutInDepositToId,
            False,
            pEmailAddr,
            True,
            pDepartment,
            pDepartmentId,
            True,
            pTerms,
            Nothing,
            pTaxCode,
            pTaxCodeId,
            pTaxAmt,
            False,
            CStr(pIsTaxIncluded),
            False,
            True,
            Nothing,
            Nothing,
            Nothing,
            "",
            "",
            Nothing,
            False,
            pPONum,
            "",
            True,
            Nothing,
            "",
            "",
            "",
            "",
            "",
            pTrackingNum,
            pAllowDupDocNum,
            pIncludeQueryParam,
            pAllowIPNPayment,
            True,
            True,
            True,
            pCFAR,
            "",
            pCurrencyCode,
            pExchangeRate,
            pAsOfDate,
            "",
            "",
            "",
            Nothing,
            "",
            False,
            pOutReason
            )

            ' Doing is set only on success. On failure or the Nothing-object path it keeps its
            ' earlier value.
            If OrderAddSub Then
                Doing = "L"
            End If
        End If

' L0 is the common exit, and the handler's Resume L0 lands here. Going through Resume clears the
' error state before the function leaves.
L0:
        Exit Function
L1:     Ern = Err().Number
        Erd = Err().Description
        Msg = "Order Add Sub Err=" & Ern & " " & Erd
        ' qbErrNotInVer, 438 and 1030 are treated as ignorable. Resume Next continues with the
        ' statement after the one that failed.
        If Ern = qbErrNotInVer Or Ern = 438 OrElse Ern = 1030 Then
            Resume Next
        End If
        ' In testing, Resume retries the failing line every time, with no option to skip as in
        ' CreditMemoAddSubX.
        If QBAPIV3Cl.MyTesting = True Then
            Stop
            Resume
        End If

        Msg = "Unable to complete Order add " & vbCrLf & Msg
        pOutReason = Msg
        Call DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then formMainlblMsgText = "Operation aborted (AAQ38)"
        ' Resume L0 ends error handling and exits. OrderAddSub stays False unless the callee's
        ' result was assigned before the error.
        Resume L0
    End Function

End Class
