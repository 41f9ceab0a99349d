' Adds credit-card credit purchases through QBAPIV3Cl and handles the prompts that follow a failed
' email flag or a runtime error. Also probes an object for its maximum memo length and passes a
' status message back unchanged. State is shared through class-level members: Ern, Erd and Msg
' hold the last error, RetB holds the user's dialog answer, and af records whether the email retry
' has already been accepted once. Option Compare Text makes the string = and <> tests
' case-insensitive.
Option Compare Text
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Services
Imports Intuit.Ipp.DataService
Imports System.Environment
Imports System.Web
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.GlobalTaxService
Imports BRIRORO.CommonStubNew

Partial Public Class QBCommonCL

    Public Const CreditCardCredit As String = "CREDITCARDCREDIT"

    ''' <summary>
    ''' Instance flag used only by DoEmailFixRetry: it starts False and is set True on the first Yes
    ''' answer, and nothing here resets it.
    ''' </summary>
    Dim af As Boolean
     ''' <summary>
     ''' Checks and normalizes the inputs, then hands the work to QBAPIV3Cl.QBAPIPurchaseAddSub as a
     ''' credit-card purchase and returns its Boolean. Every early exit and every handled error goes
     ''' through ExitHere, so the exit is always logged with the result and pOutReason.
     ''' </summary>
     Public Function CreditCardCreditAddSub(ByRef pName As String, ByRef pDate As String, Optional pNameId As String = "", Optional pNameTypeStr As String = "V", Optional ByRef pRefNo As String = "",
                           Optional ByRef pAddrAR() As String = Nothing, Optional ByRef pMemo As String = "", Optional pClass As String = "", Optional ByRef pOutInClassID As String = "",
                           Optional ByRef pAccntFrom As String = "", Optional ByRef pOutInAccntId As String = "", Optional pDepartment As String = "", Optional ByRef pOutInDepartmentID As String = "", Optional ByRef pSetToPrint As Boolean = True, Optional pPrintStatus As String = "",
                           Optional ByRef pRequestMsgSet As Object = Nothing, Optional pAmt As String = "", Optional pCredit As Boolean = True, Optional ByRef pOutCreditCardCreditAdd As Intuit.Ipp.Data.Purchase = Nothing, Optional pAllowDupDocNum As Boolean = False,
                           Optional pIncludeQueryParam As List(Of String) = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        ' From here on, any runtime error jumps to errHand, which may resume at the next
        ' statement, retry the same one, or leave through ExitHere.
        On Error GoTo errHand
        pOutReason = ""
        Dim dAmt As Decimal
        Dim sMsg As String = "CreditCardCredit Add Sub Entered " & pName & " " & pAccntFrom
        fnDebug(sMsg, 5, False, True, True, False, False)

        ' Cleared first so that after an early exit the caller never sees a purchase object left
        ' over from an earlier call.
        pOutCreditCardCreditAdd = Nothing
        ' The source account is required; without it the function returns False before QBOpen is
        ' called.
        If pAccntFrom = "" Then
            pOutReason = "Bank from is missing "
            GoTo ExitHere
        End If

        If pPrintStatus = "" Then
            If pSetToPrint Then
            End If
        End If
        ' QBOpen is called before the amount is parsed and before the add.
        QBOpen("", True, False, "", False, True, "XML", "")


        dAmt = 0
        ' An empty amount skips parsing, and pAmt goes to the add as an empty string.
        If pAmt <> "" Then
            ' Non-numeric text such as "12a" fails TryParse and ends with False and a reason
            ' naming the bad value.
            If Not Decimal.TryParse(pAmt, dAmt) Then

                pOutReason = "Amount is not numeric " & pAmt
                GoTo ExitHere
            End If
            ' The sign is dropped because pCredit, not the amount, marks the direction: "-12.50"
            ' parses to -12.50, becomes 12.50, and pAmt is rewritten to "12.50".
            D = Math.Abs(dAmt)
            pAmt = CDec(D)
        End If

        ' The same memo is passed twice, and the print status is the raw value -1 cast to
        ' PrintStatusEnum. The ByRef outputs (purchase object, account, department and class IDs,
        ' reason) come back from this call.
        CreditCardCreditAddSub = QBAPIV3Cl.QBAPIPurchaseAddSub(pOutCreditCardCreditAdd, pAmt, pNameTypeStr, PaymentTypeEnum.CreditCard, pNameId, pName, pAccntFrom,
            pOutInAccntId, pDepartment, pOutInDepartmentID, pDate, pRefNo, False, pMemo, pMemo, pClass, pOutInClassID, CType(-1, PrintStatusEnum), Nothing, pCredit, False, pAllowDupDocNum,
                                   pIncludeQueryParam, pOutReason)

' Common exit point for success, validation failures and handled errors.
ExitHere:
        fnDebug("CreditCardCredit Add Sub Exit " & CreditCardCreditAddSub & " " & pOutReason, 5, False, True, True, False, False)

        Exit Function

ErrorHandler:
        If Err.Number = qbErrStringTooLong Then
            On Error Resume Next
            Ern = (Ern = Err.Number)
            Erd = Err.Description
            Exit Function
        End If
        RetB = "Program error in CreditCardCredit Add Sub MEMO, err=" & Err.Number & " " & Err.Description
        CloseEnd()
        Exit Function

' Saves the error number and text in the shared Ern and Erd before anything else can reset Err.
errHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "CreditCardCredit Add Sub Err=" & Ern & " " & Erd & " " & WhereAt
        ' An error number equal to qbErrNotInVer is ignored, and execution continues at the
        ' statement after the one that failed.
        If Ern = qbErrNotInVer Then Resume Next

        ' In testing mode the debugger stops, and Resume runs the failing statement again.
        If QBAPIV3Cl.MyTesting Then
            Debugger.Break()
            Resume
        End If

        ' pOutReason gets the full message, so the caller can report why the credit was not
        ' imported.
        Msg = "An internal errors has prevented this CreditCardCredit from being imported " & vbCrLf & vbCrLf & Msg
        pOutReason = Msg

        pOutReason = Msg

        DoErrorsNoReturnCancelStop(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        ' After the dialog, RetB is checked for Cancel, and the cancel text is also put in
        ' formMainlblMsgText.
        If RetB = vbCancel Then
            formMainlblMsgText = "Canceled (CAS008421) " & Msg

        End If

        ' Clears the error and leaves through ExitHere. If the add itself raised the error, no
        ' result was assigned and the function returns False.
        Resume ExitHere
    End Function

    Public Function InventorySiteQuerySub(Optional ByRef pName As String = "", Optional ByVal pListID As String = "", Optional ByRef pCol As Collection = Nothing,
                           Optional ByRef pFNAR() As String = Nothing, Optional ByVal pActive As String = "", Optional ByRef pOutNameAR() As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        ' pActive = All,Yes, No 
    End Function
    Public Function ItemSitesQuerySub(Optional pItem As String = "", Optional ByVal pListID As String = "", Optional ByRef pCol As Collection = Nothing,
                           Optional ByVal pFNAR() As String = Nothing, Optional pActive As ENActiveStatus = ENActiveStatus.asAll, Optional ByVal pNameAR() As String = Nothing,
                           Optional pSiteName As String = "", Optional pMaxCntInt As Integer = 0, Optional pUseIteration As Boolean = True, Optional pIterationMax As Short = 100, Optional ByRef pOutReason As String = "") As Boolean

    End Function
    Public Function TransferInventoryAddSub(pFrom As String, pTo As String, Optional pDate As String = "", Optional pRefNo As String = "",
                                            Optional pClass As String = "", Optional ByRef pOutReason As String = "") As Boolean
    End Function
    Public Function TransferInventoryLineAddSub(pItem As String, pQty As Double,
                                                ByVal pFrom As String, ByVal pTo As String, Optional pDate As String = "", Optional pRefNo As String = "", Optional pDoRequest As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean

    End Function

    ''' <summary>
    ''' Returns the maximum memo length reported by pObj, or 0 if neither length method works on it.
    ''' Ern tells the caller which case happened.
    ''' </summary>
    Function QBGetMaxLen(ByRef pObj As Object, Optional ByRef pOutReason As String = "") As Short
        pOutReason = ""
        ' get max memo length for items in this company 
        On Error Resume Next
        QBGetMaxLen = pObj.GetMaxLengthByEdition(QBOmaxMemo)
        Ern = Err.Number
        Erd = Err.Description
        ' Ern is tested as a Boolean, so any nonzero error number causes the fallback to
        ' GetMaxLength.
        If Ern Then
            QBGetMaxLen = pObj.GetMaxLength
            Ern = Err.Number
            Erd = Err.Description
            ' If both calls fail, neither assignment happened, so the result stays 0 and Ern is
            ' set to qbErrNotInVer.
            If Ern Then
                Ern = qbErrNotInVer
            End If
        End If
    End Function
    Public Function IsItemSupportsSites(ByRef pItem As String, Optional ByRef pOutReason As String = "") As Boolean
    End Function
    Public Function GetQBFC(Optional ByVal pTimeSecs As Integer = 5, Optional ByVal pEndIt As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
    End Function
    Public Function FillItemXfromQBReport(Optional ByRef pOutReason As String = "") As Boolean
    End Function
    ''' <summary>
    ''' Asks the user what to do when a transaction flagged for email has a missing or invalid
    ''' address. On Yes it writes pOutXML with the email status switched off, but it returns True
    ''' only after Yes has already been answered once in this instance. Cancel and skip both return
    ''' False.
    ''' </summary>
    Function DoEmailFixRetry(ByVal pXML As String, ByVal pMsg As String, Optional ByRef pOutXML As String = "", Optional ByRef pOutMsg As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim pIncludeMsg As String = ""


        pIncludeMsg = "TOSEND (email) or SetToEmail set but the email address in the QuickBooks record is missing or invalid" & vbCrLf & vbCrLf & "Do you want to turn off the Set To Email flag for this transaction?" & vbCrLf & vbCrLf & pMsg & vbCrLf
        ' Msg holds whatever the last error text in the class was, not this prompt.
        pOutReason = Msg
        DoErrorsNoReturnCancelStop(pIncludeMsg, "WARNING" & vbTab & vbTab & pIncludeMsg, "Hit Yes to retry the Transaction without the Set To Email flag, " & vbCrLf & vbCrLf & "No to not turn it the email flag off but you will fix in QuickBooks " & vbCrLf &
                                   "OR to skip transaction - will ask later, " & vbCrLf & vbCrLf & "Cancel to cancel import", 3, -3, False, False, True, 1, True, Nothing)

        If RetB = vbYes Then
            ' Only the exact text "<EmailStatus>1" is replaced, so "<EmailStatus>1</EmailStatus>"
            ' becomes "<EmailStatus>0</EmailStatus>".
            pOutXML = Replace(pXML, "<EmailStatus>1", "<EmailStatus>0")
            fnDebug("Do Email FixRetry Retry ", 5, False, True, True, False, False)
            ' On the first Yes the flag is set and the function returns False. On each later Yes
            ' it returns True and passes pMsg out.
            If Not af Then
                af = True

                pOutReason = Msg
            Else ' ask once every session
                DoEmailFixRetry = True
                pOutMsg = pMsg
            End If
        ElseIf RetB = vbCancel Then
            pOutReason = "User Cancelled (DEFR19449)"
        Else
            'Means SKIP due to email
            pOutMsg = pMsg
            pIncludeMsg = "Hit YES after you fix the email address in QuickBooks, No to SKIP this transaction, Cancel to Cancel Import" & vbCrLf
            pOutReason = Msg
            DoErrorsNoReturnCancelStop(pOutMsg, "ERROR" & vbTab & pOutMsg, pIncludeMsg, 3, -4, False, False, True, 1, True, Nothing)
            If RetB = vbNo Then
                ' Answering No to the second dialog sets the shared SKIPSPLs flag, and the
                ' function still returns False.
                SKIPSPLs = True
            End If
        End If

        Exit Function

    End Function
    Function ChargeAddSub(pName As String, Optional ByRef pItem As String = "", Optional ByRef pQty As String = "", Optional ByRef pPrice As String = "", Optional ByRef pAmt As String = "", Optional ByRef pDesc As String = "",
                              Optional ByRef pDate As String = "", Optional ByRef pBilledDate As String = "", Optional ByRef pMemo As String = "",
                              Optional ByRef pPending As String = "", Optional ByRef pListID As String = "", Optional ByRef pTemplate As String = "",
                              Optional ByRef pTemplateListid As String = "", Optional ByRef pClass As String = "", Optional ByRef pToPrint As String = "", Optional ByRef pToEmail As String = "", Optional ByRef pMsg As String = "",
                              Optional ByRef pBAddrAR() As String = Nothing, Optional ByRef pSAddrAR() As String = Nothing,
                              Optional ByRef pPO As String = "", Optional ByRef pRefNo As String = "", Optional ByRef pShipMethod As String = "", Optional ByRef pFOB As String = "", Optional ByRef pTerms As String = "", Optional ByRef pDueDate As String = "",
                              Optional ByRef pAccntAccntRec As String = "", Optional ByRef pAccnt As String = "", Optional ByRef pClear As Boolean = True, Optional ByRef pDoNow As Boolean = True,
                              Optional ByRef pUOM As String = "", Optional ByRef pUOMListID As String = "", Optional ByRef pOutReason As String = "") As Boolean
    End Function
    Function ChargeLineAddSub(pName As String,
                              ByRef pItem As String, ByRef pQty As String, Optional ByRef pPrice As String = "", Optional ByRef pAmt As String = "", Optional ByRef pDesc As String = "", Optional ByRef pDate As String = "",
                              Optional ByRef pBilledDate As String = "", Optional ByRef pMemo As String = "", Optional ByRef pPending As String = "", Optional ByRef pListID As String = "",
                              Optional ByRef pTemplate As String = "", Optional ByRef pTemplateListid As String = "", Optional ByRef pClass As String = "", Optional ByRef pToPrint As Object = "", Optional ByRef pToEmail As String = "",
                              Optional ByRef pMsg As String = "", Optional ByRef pBAddrAR() As String = Nothing, Optional ByRef pSAddrAR() As String = Nothing, Optional ByRef pPO As String = "", Optional ByRef pRefNo As String = "",
                              Optional ByRef pShipMethod As String = "", Optional ByRef pFOB As String = "", Optional ByRef pTerms As String = "", Optional ByRef pDueDate As String = "",
                              Optional ByRef pAccntAR As Object = "", Optional ByRef pAccnt As String = "", Optional ByRef pClear As Boolean = True, Optional ByRef pDoNow As Boolean = True, Optional ByRef pUOM As String = "",
                              Optional ByRef pUOMListID As String = "", Optional ByRef pOutReason As String = "") As Boolean


    End Function
    ''' <summary>
    ''' Returns pStatusMsg unchanged; the status code, severity, error and dialog parameters have no
    ''' effect on the result.
    ''' </summary>
    Public Function QBGetEnglishMsg(pStatusMsg As String, Optional pStatusCode As Integer = 0, Optional pStatusSeverity As String = "",
                                    Optional ByVal pErn As Integer = 0, Optional ByVal pErd As String = "", Optional pDoMsg As Boolean = False, Optional pMsgYesNo As String = "Hit YES to continue, NO to terminate, Cancel to STOP process",
                                    Optional pVBYesNo As MsgBoxStyle = vbYesNoCancel, Optional pTermOn As Short = -8, Optional ByRef pOutReason As String = "") As String
        Dim sMsg As String = Ern & " " & Erd

        Return pStatusMsg
    End Function
End Class
