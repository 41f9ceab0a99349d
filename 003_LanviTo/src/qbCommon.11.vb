' Builds QuickBooks invoice headers and customer charges, sending them either to QuickBooks Online
' or to the desktop QBFC request set. InvoiceAddSub opens the connection through QBOpen and then
' follows one of two paths. For Online, it looks the customer up in QBAPIV3Cl's parallel arrays
' and hands everything to aQBCom.InvoiceAddSub. For desktop, it clears RequestMsgSet and appends
' an InvoiceAdd request filled through QBSetVal and QBSetValFN, without sending it. ChargeAddSub
' works only under QBFC and either sends at once through qbDoRequest or leaves the charge queued,
' so several calls can share one request set. Both functions share module state, including
' RequestMsgSet, InvoiceAdd, ChargeAdd, Doing, WhereAT, Email and the Ern/Erd error fields.
Option Strict Off
Option Explicit On

Imports Interop.QBFC16
Imports Intuit.Ipp.Data
Imports BRIRORO

Partial Module qbCommon
#Region "Constants"
#End Region
#Region "Shared Variables"

    'v1.6.1.10 Global so we can expand Add invoice without breaking everything

#End Region

    ''V2.1.1.0 Oct05, 2018 Moved here for ease of other converions

    Public Function InvoiceAddSub(Optional ByRef pName As String = "", Optional ByRef pDate As String = "", Optional ByRef pMemo As String = "", Optional ByRef pPending As String = "", Optional ByRef pListID As String = "",
                                   Optional ByRef pTemplate As String = "",
                                   Optional ByRef pTemplateListid As String = "",
                                   Optional ByRef pClass As String = "",
                                   Optional ByRef pToPrint As String = "",
                                   Optional ByRef pToEmail As String = "",
                                   Optional ByRef pMsg As String = "",
                                   Optional ByRef pBAddrAR() As String = Nothing,
                                   Optional ByRef pSAddrAR() As String = Nothing,
                                   Optional ByRef pPO As String = "",
                                   Optional ByRef pRefNo As String = "",
                                   Optional ByRef pShipMethod As String = "",
                                   Optional ByRef pFOB As String = "",
                                   Optional ByRef pTerms As String = "",
                                   Optional ByRef pDueDate As String = "",
                                   Optional ByRef pAccntAR As String = Nothing,
                                   Optional ByRef pShipDate As String = "",
                                   Optional ByRef pRep As String = "",
                                   Optional ByRef pTaxCode As String = "",
                                   Optional ByRef pTaxItem As String = "",
                                   Optional ByVal pEmailAddr As String = "",
           Optional pAllowIPNPayment As Boolean = True,
           Optional pAllowACHPayment As Boolean = True,
           Optional pAllowOnlinePayment As Boolean = True,
           Optional pAllowCreditCardPayment As Boolean = True,
                                   Optional ByRef pOutReason As String = "") As Boolean
        'Quickbooks Invoice Add Sub
        'Writes the invoice header either to QuickBooks Online or to the QBFC request set
        Dim Pending As String
        Dim iBrk As Integer

        'So we can redo pending later for original format
        Pending = pPending

        'V2.1.1.1
        retB = 0
        ' pOutReason is ByRef, so it is cleared here to keep a reason from an earlier call from
        ' being mistaken for a failure of this one.
        pOutReason = ""

        'v1.6.1.10 - Original Writting the Invoice TOP section to QuickBooks
        Dim tEmp As String
        Dim tStr As String
        Dim MemberID As String
        Dim TaxName As String
        Dim bTaxable As Boolean
        Dim TaxID As String
        Dim CustFullName As String

        Try

            ' Logs the inputs that decide the path taken (print and email flags, the QBO switch,
            ' the current Doing state) before anything can fail.
            tStr = "Invoice Add Sub Entered name=" & pName & " Email=" & pToEmail & " Addr=" & pEmailAddr & " Print=" & pToPrint & " QBOE=" & DoingQBOE & " Doing=" & Doing
            fnDebug(tStr)
            tEmp = ""

            ' If the connection cannot be opened, the jump skips both paths and the function
            ' returns its default False, with pOutReason filled by QBOpen.
            If Not QBOpen(tEmp, ENOpenMode.omDontCare, "", pOutReason) Then GoTo ExitIt
            ' These start blank so that a blank name or an unmatched customer still lets the
            ' Online call go ahead, with empty id and tax values and bTaxable left False.
            MemberID = ""
            TaxName = ""
            TaxID = ""
            If DoingQBOE Then
                'MemberID will be full name of customer - for others may be id
                tStr = "Invoice Add Sub Doing QBO  QBO=" & DoingQBOE
                fnDebug(tStr)

                ' Flags arrive as text and count as true when they start with T, Y or 1, letters
                ' in either case. So "yes", "True" and "1" give True, while "No", "0" and "" give
                ' False.
                Dim cToPrint As Boolean = pToPrint <> "" AndAlso (pToPrint.ToUpper.StartsWith("T") OrElse pToPrint.ToUpper.StartsWith("Y") OrElse pToPrint.StartsWith("1"))
                Dim cToEmail As Boolean = pToEmail <> "" AndAlso (pToEmail.ToUpper.StartsWith("T") OrElse pToEmail.ToUpper.StartsWith("Y") OrElse pToEmail.StartsWith("1"))
                If pName <> "" Then
                    CustFullName = pName
                    'v1.6.2.1 Try get customer
                    tStr = ""
                    tEmp = ""
                    Dim ThisCustomer As Customer
                    ThisCustomer = Nothing
                    Dim cMsg As String = ""
                    Dim bAutoAdd As Boolean = False
                    Dim tAutoAddInfo As String = ""
                    ' GetCustomerNdx returns a position in QBAPIV3Cl's parallel customer arrays,
                    ' and any value below zero means no match. pOutReason is passed so the lookup
                    ' can explain a miss, which is logged below.
                    QBAPIV3Cl.ThisCustomerNdx = QBAPIV3Cl.GetCustomerNdx(CustFullName, True, False, "", True, tStr, tEmp, ThisCustomer, cMsg, "", bAutoAdd, tAutoAddInfo, False, pOutReason)
                    If QBAPIV3Cl.ThisCustomerNdx > -1 Then
                        ' The id, tax code id, tax name, taxable flag and email are all read at
                        ' the same index, so the arrays must stay aligned entry for entry.
                        MemberID = QBAPIV3Cl.CustomerIDAR(QBAPIV3Cl.ThisCustomerNdx)
                        TaxID = QBAPIV3Cl.CustomerTaxCodeIdAR(QBAPIV3Cl.ThisCustomerNdx)
                        'V2.4.0.0 Also need the Name or it fails
                        TaxName = QBAPIV3Cl.CustomerTaxNameAR(QBAPIV3Cl.ThisCustomerNdx)
                        bTaxable = QBAPIV3Cl.CustomerTaxableAR(QBAPIV3Cl.ThisCustomerNdx)
                        'v2.3.0.33 we want to get the revised email if possible - may overwrite pEmailAddr
                        Email = QBAPIV3Cl.CustomerEmailAR(QBAPIV3Cl.ThisCustomerNdx)
                    Else
                        tStr = "Invoice add Sub Custom Ndx Is < 0 " & pOutReason
                        fnDebug(tStr)
                    End If
                Else
                    tStr = "Invoice add Sub name Is blank "
                    fnDebug(tStr)
                End If
                ' An explicit address always wins over the customer's stored email. Email is
                ' shared state and is not reset here, so if there is no match and no address it
                ' keeps whatever value it held before.
                If pEmailAddr <> "" Then Email = pEmailAddr
                iBrk = iBrk
                With qbCommonQBOV3.aQBCom

                    ' The arguments are positional, so the blank and Nothing placeholders hold
                    ' each real value in its slot; adding or removing one shifts every later
                    ' argument. The Online result becomes this function's return value, and
                    ' pOutReason comes back ByRef.
                    InvoiceAddSub = .InvoiceAddSub(pName, pDate, pMemo, pMsg, "", MemberID, "", "", pShipMethod, "",
                                         "", pClass, "", "", pTerms, "", False, cToPrint, cToEmail,
                                         "", "", Nothing, Nothing, qbCommonQBOV3.InvoiceAddV3, True, pShipDate, "",
                                         "", "", TaxName, TaxID, "", 0, bTaxable, "", True, Nothing, False, Nothing, pAllowIPNPayment, Email, "",
                                         "", "", "", Nothing, "", pAllowCreditCardPayment, pAllowACHPayment, pAllowOnlinePayment, pOutReason)
                    If InvoiceAddSub Then
                        ' Doing is set to "L" only after a successful Online add. The QBFC path
                        ' and ChargeAddSub set the same value.
                        Doing = "L"
                    Else
                        pOutReason = "Invoice add failed " & pOutReason
                        aLanviToM.FormMain.lblMsg.Text = pOutReason
                        ' On failure the reason is shown on the main form's label and raised
                        ' through the cancel/stop prompt. The function still returns False to its
                        ' caller.
                        DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & pName & vbTab & pOutReason, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)

                    End If
                    'V2.4.0.27
                    GoTo ExitIt
                End With
            Else
                ' WhereAT holds a position marker for error reports, so a failure after this point
                ' can be placed within the QBFC branch.
                WhereAT = "IAS, 111"
                Doing = "L"
                'v1.6.1.6 Finally add the lines which Pending no longer makes a difference too
                Pending = pPending

                WhereAT = "IAS, 1222"
                ' Clearing first makes the invoice header the first request in the set and drops
                ' anything queued before. roeStop tells QBFC to stop processing the set at its
                ' first failing request.
                RequestMsgSet.ClearRequests()
                'No Longer Pass Back on Errors
                RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
                ' The appended request is kept in the shared InvoiceAdd rather than a local, so it
                ' outlives this call inside RequestMsgSet.
                InvoiceAdd = RequestMsgSet.AppendInvoiceAddRq
                QBSetVal(InvoiceAdd.RefNumber, pRefNo)
                QBSetVal(InvoiceAdd.TxnDate, pDate)
                QBSetVal(InvoiceAdd.Memo, pMemo)
                ' The customer is set both by full name and by ListID, so a caller can supply
                ' either one.
                QBSetVal(InvoiceAdd.CustomerRef.FullName, pName)
                QBSetVal(InvoiceAdd.CustomerRef.ListID, pListID)
                QBSetVal(InvoiceAdd.PONumber, pPO)
                'V2.3.0.29 Adding Email option
                QBSetVal(InvoiceAdd.IsToBeEmailed, pToEmail)

                If Not DoingQBOE Then
                    QBSetVal(InvoiceAdd.IsPending, Pending) 'Earlier is it Pending
                    QBSetVal(InvoiceAdd.TemplateRef.FullName, pTemplate)
                    QBSetVal(InvoiceAdd.TemplateRef.ListID, pTemplateListid)
                    QBSetValFN(InvoiceAdd.CustomerMsgRef, pMsg)
                End If

                ''''======== These should be on every Invoice doing
                QBSetVal(InvoiceAdd.IsToBePrinted, pToPrint)

                QBSetValFN(InvoiceAdd.ClassRef, pClass)
                'v1.6.2.2 So we can more easily add additional fields
                QBSetValFN(InvoiceAdd.ShipMethodRef, pShipMethod)

                QBSetVal(InvoiceAdd.FOB, pFOB)
                ''===== End every Invoice
                'Terms will also have to be by Name not ListID
                QBSetVal(InvoiceAdd.TermsRef.FullName, pTerms)
                QBSetVal(InvoiceAdd.DueDate, pDueDate)
                QBSetVal(InvoiceAdd.ARAccountRef.FullName, pAccntAR)
                ' DoSalesAddr copies the billing and shipping address arrays onto the request.
                DoSalesAddr(InvoiceAdd, pBAddrAR, pSAddrAR)
                QBSetVal(InvoiceAdd.ShipDate, pShipDate)
                'v1.5.0.6 Also nee to toggle some Invoicing options
                QBSetValFN(InvoiceAdd.SalesRepRef, pRep)
                'Was Null Had to change to  pTaxItem 12/23/2008
                QBSetVal(InvoiceAdd.ItemSalesTaxRef.FullName, pTaxItem)
                QBSetVal(InvoiceAdd.CustomerSalesTaxCodeRef.FullName, pTaxCode)
                ' True here means only that the header was appended to RequestMsgSet. Nothing in
                ' this function sends it.
                InvoiceAddSub = True
            End If

        Catch ex As Exception
            ' The error number and message are copied into the shared Ern/Erd fields. An inner
            ' exception's message is appended to pOutReason, since it often carries the underlying
            ' cause.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Invoice Add Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim ErrPosition As String = Right(ex.StackTrace, 20)
            If MyTesting Then Stop
            ' The error is reported to the user and the function returns False, because the return
            ' value is never set on this path.
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        End Try

' Reached from a failed open, from the end of the Online branch, or by falling through after the
' QBFC branch or the error handler.
ExitIt:

        If Not DoingQBOE AndAlso InvoiceAdd Is Nothing Then iBrk = iBrk

        ' Logs the final result together with any reason, covering the success and failure exits
        ' alike.
        tStr = "Invoice Add Sub Exit " & InvoiceAddSub & " " & pOutReason
        fnDebug(tStr)
    End Function

    '=========================================================================================================================================================================================================================================================
    '=========================================================================================================================================================================================================================================================
    '=========================================================================================================================================================================================================================================================
    ''v1.6.1.9 Start Consolodating more .xls code

    Public Function ChargeAddSub(ByVal pName As String, Optional ByRef pItem As String = "", Optional ByRef pQty As String = "", Optional ByRef pPrice As String = "",
                                 Optional ByRef pAmt As String = "", Optional ByRef pDesc As String = "", Optional ByRef pDate As Object = "", Optional ByRef pBilledDate As String = "", Optional ByRef pMemo As Object = "", Optional ByRef pPending As Object = "",
                                 Optional ByRef pListID As Object = "", Optional ByRef pTemplate As Object = "", Optional ByRef pTemplateListid As Object = "", Optional ByRef pClass As Object = "",
                                 Optional ByRef pToPrint As Object = "", Optional ByRef pToEmail As Object = "", Optional ByRef pMsg As Object = "", Optional ByRef pBAddrAR As Object = Nothing,
                                 Optional ByRef pSAddrAR As Object = Nothing,
                                 Optional ByRef pPO As Object = "",
                                 Optional ByRef pRefNo As Object = "",
                                 Optional ByRef pShipMethod As Object = "",
                                 Optional ByRef pFOB As Object = "",
                                 Optional ByRef pTerms As Object = "", Optional ByRef pDueDate As Object = "",
                                 Optional ByRef pAccntAR As Object = "",
                                 Optional ByRef pAccnt As String = "",
                                 Optional ByRef pClear As Boolean = True,
                                 Optional ByRef pDoNow As Boolean = True,
                                 Optional ByRef pUOM As String = "",
                                 Optional ByRef pUOMListID As String = "") As Boolean

        ' Errors go to L0, which can skip fields this QuickBooks version does not support, so one
        ' missing field does not abort the whole charge.
        On Error GoTo L0

        'v1.6.1.10
        fnDebug("Charge Add Sub Entered ")

        WhereAT = "IAS, 111"
        Doing = "L"

        'v2.3.1.2 Only time need to do from here is XML basedd, not QBFC
        If Not bUseQBFC Then
            fnDebug("FINDME FINDME - DOING XML")
            ' Without QBFC nothing is built or queued, and the caller gets False.
            Return False
        End If

        Dim ldPending As Object
        Dim eStr As String

        ldPending = pPending

        WhereAT = "IAS, 1222"

        'V2.1.3.7 So we can add these to a container and punt
        If pClear Then
            ' Only when pClear is True is the connection opened and the request set emptied. For a
            ' batch, the first call passes pClear True and pDoNow False, middle calls pass both
            ' False, and the last call passes pDoNow True so one qbDoRequest sends every charge.
            eStr = ""
            ' QBOpen's result is not checked here. A failure surfaces later, when the request is
            ' appended or sent.
            QBOpen(eStr, ENOpenMode.omDontCare, "", "")
            RequestMsgSet.ClearRequests()
            RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        End If

        ' Each call appends a new ChargeAdd request, and the shared ChargeAdd is repointed to the
        ' newest one.
        ChargeAdd = RequestMsgSet.AppendChargeAddRq
        'v2.2.1.5 No length limit on RefNumber here - only field is CheckNumber which has only 7 chars
        QBSetVal(ChargeAdd.RefNumber, pRefNo)
        QBSetVal(ChargeAdd.TxnDate, pDate)
        QBSetVal(ChargeAdd.CustomerRef.FullName, pName)
        QBSetVal(ChargeAdd.CustomerRef.ListID, pListID)
        QBSetValFN(ChargeAdd.ClassRef, pClass)
        QBSetVal(ChargeAdd.DueDate, pDueDate)
        QBSetVal(ChargeAdd.Desc, pDesc)
        QBSetVal(ChargeAdd.DueDate, pDueDate)

        'v2.2.2.9 Need the ARAccount
        QBSetVal(ChargeAdd.ARAccountRef.FullName, pAccntAR)
        'v2.3.2.26
        Dim cBilledDate As String = ""
        If pBilledDate <> "" Then
            ' A non-blank billed date goes through QBFixDate before it is set, so the request gets
            ' the reformatted value and not the raw input.
            cBilledDate = QBFixDate(pBilledDate)
            QBSetVal(ChargeAdd.BilledDate, cBilledDate)

        End If

        'Use instead of Quantity Items
        QBSetVal(ChargeAdd.Quantity, pQty)

        'v2.6.1.4 Always add Amount so we can double check
        QBSetVal(ChargeAdd.Amount, pAmt, True)
        ' Quantity, amount and rate are all set on the same charge.
        QBSetVal(ChargeAdd.Rate, pPrice)
        'v2.2.2.16
        QBSetVal(ChargeAdd.UnitOfMeasure, pUOM)
        QBSetValFN(ChargeAdd.ItemRef, pItem)
        'V2.4.0.21 Also need the item account override
        QBSetValFN(ChargeAdd.OverrideItemAccountRef, pAccnt)

        ' The billed date is assigned a second time from cBilledDate, which is still "" when
        ' pBilledDate was blank.
        QBSetVal(ChargeAdd.BilledDate, cBilledDate)

        If Not pDoNow Then
            ' With pDoNow False the charge stays queued unsent and True is returned. Sending falls
            ' to a later call that passes pDoNow True.
            Return True
        End If
        ' qbDoRequest sends everything accumulated in RequestMsgSet since the last clear, and its
        ' outcome becomes the return value.
        ChargeAddSub = qbDoRequest("Charge Add", False, Nothing, Nothing, True, True, Nothing, False, Nothing, Nothing, Nothing, False, Nothing, "")


        ' Leaving here keeps a successful run from falling into the handler below.
        Exit Function
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Charge Add Sub Err=" & Ern & " " & Erd
        ' For an unsupported field or a field missing from this version, the error is only logged,
        ' and Resume Next carries on with the next field assignment.
        If Ern = qbErrFldNotSupported Or Ern = qbErrNotInVer Then
            fnDebug(Msg)
            Resume Next
        End If
        ' In testing mode, execution halts and then Resume retries the line that failed.
        If MyTesting Then Stop : Resume
        ' Any other error is reported. The function then returns False unless ChargeAddSub was
        ' already set before the error.
        DoErrorsNoReturn(Msg, ErrorToString, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function


End Module
