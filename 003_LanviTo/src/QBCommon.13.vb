' Adds one line to an invoice, either through the QuickBooks Online data service or by building a
' QBFC invoice line request on the desktop. In the online case, the item is looked up first to
' take its taxable flag and default tax code, and then the work is handed to the QBO helper's own
' InvoiceLineAddSub. In the desktop case, the invoice header request (InvoiceAdd) is created first
' unless Doing is "L". Quantity and price strings are then validated, and a regular or group line
' is appended and filled from the arguments. Every path ends at the fini label, which logs the
' Boolean result and pOutReason.
Imports AaaTeXFTPClass
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Util
Imports Intuit.Ipp.QueryFilter

Partial Module qbCommon

    ' declarations used in multiple Quickbook Saub routines
    '  Not yet considered payroll or other lists or transactions

    Public Function InvoiceLineAddSub(ByVal pName As String, _
                       Optional ByVal pDate As String = "", _
                       Optional ByVal pPO As String = "", _
                       Optional ByVal pClass As String = "", _
                       Optional ByVal pItem As String = "", _
                       Optional ByVal pQty As String = "", _
                       Optional ByVal pPrice As String = "", _
                       Optional ByVal pAmt As String = "", _
                       Optional ByVal pDesc As String = "", _
                       Optional ByVal pIsTaxableStr As String = "", _
                       Optional ByVal pServiceDate As String = "", _
                       Optional ByVal pLineClass As String = "", _
                       Optional ByVal pCFAR As String = Nothing, _
                       Optional ByVal pAccnt As String = "", _
                       Optional ByVal pDoTax As Boolean = True, _
                       Optional ByVal pPending As Boolean = False, _
                       Optional ByVal pShipMethod As String = "", _
                       Optional ByVal pGroup As Boolean = False, _
                       Optional ByVal pTaxCode As String = "", _
                       Optional ByVal pUOM As String = "", _
                       Optional ByVal pBlankLine As Boolean = False, _
                       Optional ByVal pToEmail As Boolean = False, _
                       Optional ByVal pToPrint As Boolean = False, _
                       Optional ByRef pOutInItemListId As String = "", _
                       Optional ByRef pOutReason As String = "") As Boolean

        ' Msg is reused as a debug text, as the QBO lookup's message buffer, and at the end as the
        ' upper-cased first letter of the taxable string.
        Dim Msg As String
        Dim MaxDec As Short
        Dim VariableName As String
        Dim IsTaxable As Boolean
        Dim BadString As String = Nothing

        Dim lcDefaultTaxCode As String
        Dim DefItemListId As String

        ' Starts at -1 unless the cached item type is known, so an unknown item is treated as a
        ' regular line rather than a group.
        Dim myItemRetType As Interop.QBFC16.ENORItemRet
        ' Holds either the regular or the group line request as a late-bound Object, so that the
        ' account override and quantity can be set once for both kinds.
        Dim ORI As Object

        Dim lcTestCL As String

        Try

            Msg = "Invoice Line Add Sub Entered" &
                " name=" & pName &
                " Email=" & pToEmail &
                " Print=" & pToPrint &
                " Item=" & pItem &
                " QBO=" & QBCommonBoth.DoingQBOE

            CommonM.fnDebug(Msg, 5, False, True, True, False)

            ' The line is taxable when the string starts with T, Y (any case) or 1, so "yes" and
            ' "1" give True, while "", "0" and "no" give False; on the online path a found item's
            ' own flag replaces this.
            IsTaxable = (pIsTaxableStr <> "") AndAlso (pIsTaxableStr.ToUpper.StartsWith("T") OrElse
                            pIsTaxableStr.ToUpper.StartsWith("Y") OrElse
                            pIsTaxableStr.StartsWith("1"))

            ' Normalizes a Nothing Pending value to an empty string before it is passed to
            ' InvoiceAddSub.
            If QBCommonBoth.Pending Is Nothing Then QBCommonBoth.Pending = ""

            ' Online path: everything below up to GoTo fini replaces the QBFC request building
            ' used on the desktop.
            If QBCommonBoth.DoingQBOE Then

                Msg = "Invoice Line Add Sub Doing QBOE " &
                    " QBO = " & QBCommonBoth.DoingQBOE

                CommonM.fnDebug(Msg, 5, False, True, True, False)

                lcDefaultTaxCode = ""
                DefItemListId = ""
                lcTestCL = ""
                Dim mxPgSize As Integer = -4
                Msg = ""
                Dim DoInDebugX As Boolean = True
                Dim XCInfo As Intuit.Ipp.Data.Item = Nothing
                Dim XItem As Intuit.Ipp.Data.Item = Nothing
                Dim XITypeEnum As Intuit.Ipp.Data.ItemTypeEnum
                Dim TestItem As Boolean
                Dim X1Col As Collection
                Dim Exact As Boolean
                Dim AddIfNotFoundFlag As Boolean
                Dim DoMaxVers As Boolean = True
                Dim NextIndex As String = ""
                Dim qXName As String = ""
                Dim qXClassName As String = ""
                Dim qXCustomerName As String = ""
                Dim MaxCnt1 As Integer = 0
                Dim IncludeShipped As Boolean = False
                Dim IncludeRcvd As Boolean = False
                Dim NoCheckForErr As Boolean = False
                Dim AccntNum As String = ""
                Dim DoJustVer As Boolean = True
                Dim ItemListCol As List(Of Intuit.Ipp.Data.Item) = Nothing

                ' Looks up pItem and stores its position in the shared ThisItemNdx; most arguments
                ' are locals filled or ignored by the lookup, and pOutReason may receive a lookup
                ' message.
                BRIRORO.QBAPIV3Cl.ThisItemNdx = BRIRORO.QBAPIV3Cl.GetThisItemNdx(pItem,
                                                    mxPgSize,
                                                    Msg,
                                                    DoInDebugX,
                                                    XCInfo,
                                                    XItem,
                                                    XITypeEnum,
                                                    TestItem,
                                                    X1Col,
                                                    Exact,
                                                    AddIfNotFoundFlag,
                                                    DoMaxVers,
                                                    NextIndex,
                                                    -9,
                                                    qXName,
                                                    qXClassName,
                                                    qXCustomerName,
                                                    MaxCnt1,
                                                    IncludeShipped,
                                                    IncludeRcvd,
                                                    NoCheckForErr,
                                                    AccntNum,
                                                    DoJustVer,
                                                    lcTestCL,
                                                    ItemListCol,
                                                    pOutReason)

                ' An index of -1 or lower means the item was not found, so the caller's taxable
                ' string and tax code stay in force.
                If BRIRORO.QBAPIV3Cl.ThisItemNdx > -1 Then
                    IsTaxable = BRIRORO.QBAPIV3Cl.ItemXTaxableAR(BRIRORO.QBAPIV3Cl.ThisItemNdx)
                    lcDefaultTaxCode = BRIRORO.QBAPIV3Cl.ItemXTaxCodeAR(BRIRORO.QBAPIV3Cl.ThisItemNdx)
                    ' An explicit pTaxCode from the caller wins; the item's default is used only
                    ' when none was given.
                    If pTaxCode = "" Then pTaxCode = lcDefaultTaxCode
                End If

                ' A description of exactly one space is sent as empty on this path only; the
                ' desktop path passes pDesc unchanged.
                Dim lcDesc As String = pDesc
                If lcDesc = " " Then lcDesc = ""

                ' The QBO helper's Boolean becomes this function's result, and lines are gathered
                ' in the shared IPPLineAR list rather than sent one by one here.
                InvoiceLineAddSub = qbCommonQBOV3.aQBCom.InvoiceLineAddSub(pName,
                                                            qbCommonQBOV3.IPPLineAR,
                                                            pDate,
                                                            pServiceDate,
                                                            pToPrint,
                                                            pToEmail,
                                                            pItem,
                                                            IsTaxable,
                                                            pQty, pPrice, pAmt, lcDesc, pUOM, True, "", pShipMethod,
                                                            "", "", pClass, "", pLineClass, "",
                                                            pGroup, "", "", "", False, "", Nothing,
                                                            pOutInItemListId, pTaxCode,
                                                            "", "", False, "", "", "", pBlankLine, False, Nothing,
                                                            "", "", pOutReason)

                ' On failure the reason is prefixed, shown on the main form's label and raised in
                ' the Yes/No/Cancel error dialog before exiting.
                If Not InvoiceLineAddSub Then
                    pOutReason = "Invoice Line Add failed " & pOutReason
                    aLanviToM.FormMain.lblMsg.Text = pOutReason

                    ErrorMsgProcessing.DoErrorsNoReturnCancelStop(pOutReason,
                                                  "ERROR" & vbTab & CommonM.InCntWorkingOn & vbTab & pItem & vbTab & pOutReason,
                                                   "Click YES to continue, NO to terminate, Cancel to STOP ",
                                                   MsgBoxStyle.YesNo, 7, False, False, True, False)
                End If

                ' Skips all QBFC code below; fini still writes the exit log.
                GoTo fini

            End If  ' If QBCommonBoth.DoingQBOE Then


            ' WhereAT is a breadcrumb of the current step, updated again before the line is built
            ' and at the end.
            CommonM.WhereAT = "ILAD, 111 "
            ' Unless Doing is "L", a new invoice header request is created here from the name,
            ' date, PO and print and email flags, so each call starts its own invoice; with "L"
            ' the line is added to the InvoiceAdd already in place.
            If QBCommonBoth.Doing <> "L" Then
                Msg = ""
                If Not InvoiceAddSub(pName, pDate, Msg, QBCommonBoth.Pending,
                                  "", "", "", "", pToPrint, pToEmail, "",
                              Nothing, Nothing, pPO, "", "", "", "", "", Nothing, "",
                              "", "", "", "",
                              True, True, True, True, pOutReason) Then GoTo fini

                If Not InvoiceAdd Is Nothing Then
                Else
                    pOutReason =
                    "Invoice add is nothing after doing Invoice Add Sub row=" & Row

                    ErrorMsgProcessing.DoErrorsNoReturnCancelStop(pOutReason,
                                                  "ERROR" & vbTab & Row & vbTab & TheName & vbTab & pOutReason,
                                                   "Click YES to continue, NO to terminate, Cancel to STOP ",
                                                   MsgBoxStyle.YesNo, 7, False, False, True, False)

                    GoTo fini
                End If
            End If

            ' Checked on both branches because the line must be appended to an existing header;
            ' without one the call reports the error and returns False.
            If Not InvoiceAdd Is Nothing Then
            Else
                pOutReason =
                    "Invoice add is nothing after doing Invoice Add Sub row=" & Row
                ErrorMsgProcessing.DoErrorsNoReturnCancelStop(pOutReason,
                                          "ERROR" & vbTab & Row & vbTab & TheName & vbTab & pOutReason,
                                       "Click YES to continue, NO to terminate, Cancel to STOP ",
                                       MsgBoxStyle.YesNo, 7, False, False, True, False)

                GoTo fini
            End If

            CommonM.WhereAT = "ILAD, 111X "

            ORI = Nothing
            myItemRetType = -1
            ' Only an index above zero reads the cached item type; the type decides below between
            ' a regular line and an item group line.
            If ThisItemNdx > 0 Then myItemRetType = CInt(ItemXITypeAR(ThisItemNdx))

            ' Quantity is checked before the line is appended, so a Cancel answer leaves no
            ' half-filled line in the request.
            VariableName = pQty
            If VariableName <> "" Then

                ' Allowed decimal places come from the settings form; Val of blank or non-numeric
                ' text is 0, which is raised to 1, so "" gives 1 and "3" gives 3.
                MaxDec = Val(aLanviToM.FormSettingsBase.txtMaxDecQty.Text)
                If MaxDec < 1 Then MaxDec = 1

                Dim min As Double = 0
                Dim max As Double = 99999
                Dim DoInDebugX As Boolean = False
                Dim DoRoundTo As Boolean = True
                Dim BlankOK As Boolean = True

                ' Accepts 0 through 99999 and allows blank, rounding to MaxDec places; a failure
                ' offers to go on with a blank quantity.
                If Not CheckNumerics(VariableName, min, max, DoInDebugX, DoRoundTo, BlankOK, MaxDec, False, BadString) Then

                    pOutReason = "Invalid Qty (" & VariableName & ") " & BadString & vbCrLf &
                "Continue Using blank Qty?" & vbCrLf
                    ErrorMsgProcessing.DoErrorsNoReturnCancelStop(pOutReason,
                                                                  "ERROR" & vbTab & Row & vbTab & TheName & vbTab & pOutReason,
                                                                  "Click YES to continue, NO to terminate, Cancel to STOP ",
                                                                  MsgBoxStyle.YesNo, 7, False, False, True, False)

                    ' Only a Cancel answer stops the function; any other answer falls through and
                    ' the line is still built.
                    If retB = MsgBoxResult.Cancel Then GoTo fini
                End If
            End If

            Dim min1 As Double = 0
            Dim max1 As Double = 99999


            ' Appends a new line slot to the header request's line list; the slot is filled below
            ' as either a regular line or a group line.
            orInvoiceLineAdd = InvoiceAdd.ORInvoiceLineAddList.Append()


            If myItemRetType <> Interop.QBFC16.ENORItemRet.orirItemGroupRet Then

                InvoiceLineAdd = orInvoiceLineAdd.InvoiceLineAdd

                ' A blank separator line gets only an empty description and returns True, skipping
                ' the item, amounts, class and tax.
                If pBlankLine Then
                    InvoiceLineAdd.Desc.SetValue("")
                    InvoiceLineAddSub = True
                    GoTo fini
                End If

                QBSetVal(InvoiceLineAdd.ItemRef.FullName,
                         pItem, False, False, False, "")

                QBSetVal(InvoiceLineAdd.ServiceDate,
                         pServiceDate, False, False, False, "")

                ORI = InvoiceLineAdd

                ' The price uses its own decimal setting but the same 0 to 99999 range as the
                ' quantity, and the same Cancel rule.
                VariableName = pPrice
                If VariableName <> "" Then

                    MaxDec = Val(aLanviToM.FormSettingsBase.txtMaxDecPrice.Text)
                    If MaxDec < 1 Then MaxDec = 1

                    min1 = 0
                    max1 = 99999
                    Dim DoInDebugX As Boolean = False
                    Dim DoRoundTo As Boolean = True
                    Dim BlankOK As Boolean = True

                    If Not CheckNumerics(VariableName, min1, max1, DoInDebugX, DoRoundTo, BlankOK, MaxDec, False, BadString) Then

                        pOutReason = "Invalid price (" & VariableName & ") " & BadString & vbCrLf &
                    "Continue Using blank price?" & vbCrLf
                        ErrorMsgProcessing.DoErrorsNoReturnCancelStop(pOutReason,
                                                                      "ERROR" & vbTab & Row & vbTab & TheName & vbTab & pOutReason,
                                                                      "Click YES to continue, NO to terminate, Cancel to STOP ",
                                                                      MsgBoxStyle.YesNo, 7, False, False, True, False)

                        If retB = MsgBoxResult.Cancel Then GoTo fini
                    End If
                End If

                ' The rate is written from VariableName, which holds the price string at this
                ' point, so a blank price leaves the rate empty.
                QBSetVal(InvoiceLineAdd.ORRatePriceLevel.Rate,
                         VariableName, False, False, False, "")

                QBSetVal(InvoiceLineAdd.Amount,
                         pAmt, True, False, False, "")

                QBSetVal(InvoiceLineAdd.Desc,
                         pDesc, False, False, False, "")

                QBSetVal(InvoiceLineAdd.ClassRef.FullName,
                         pLineClass, False, False, False, "")

                QBSetVal(InvoiceLineAdd.UnitOfMeasure,
                         pUOM, False, False, False, "")

                ' Tax is applied per line using the header request and the tax code only when
                ' pDoTax is set or the online flag is on.
                If pDoTax OrElse QBCommonBoth.DoingQBOE Then
                    TaxesM.TransLineSetTax(InvoiceLineAdd, False, InvoiceAdd, pTaxCode)
                End If
            Else
                ' Group items use the group line request, which takes only the group item
                ' reference and service date here; price, amount, description, class, unit and tax
                ' are not set for groups.
                InvoiceLineGroupAdd = orInvoiceLineAdd.InvoiceLineGroupAdd
                QBSetVal(InvoiceLineGroupAdd.ItemGroupRef.FullName,
                         pItem, False, False, False, "")

                QBSetVal(InvoiceLineGroupAdd.ServiceDate,
                         pServiceDate, False, False, False, "")

                ORI = InvoiceLineGroupAdd

            End If

            ' These members are reached through late binding on ORI, so both line request types
            ' must expose OverrideItemAccountRef and Quantity.
            QBSetValFN(ORI.OverrideItemAccountRef, pAccnt)
            QBSetVal(ORI.Quantity, pQty, False, False, False, "")
            VariableName = ""


            ' Maps the first letter of the taxable string to a tax code: T or Y picks the default
            ' taxable code, F or N the default non-taxable code, and anything else leaves it
            ' empty.
            If Len(pIsTaxableStr) > 0 Then
                Msg = UCase(Left(pIsTaxableStr, 1))

                If Msg = "T" OrElse Msg = "Y" Then
                    VariableName = DefaultTaxableSalesTaxCode

                ElseIf Msg = "F" OrElse Msg = "N" Then
                    VariableName = DefaultNonTaxableSalesTaxCodeRef

                End If
            End If

            CommonM.WhereAT = "ILAD, End "
            ' True is set only after every field has been written; each earlier exit except the
            ' blank line leaves the result False.
            InvoiceLineAddSub = True

        Catch ex As Exception
            ' Records the error number and message in the shared error fields, builds pOutReason
            ' including any inner exception text, breaks into the debugger when MyTesting is on,
            ' and then shows a Yes/No error dialog.
            CommonM.Ern = Err.Number
            CommonM.Erd = ex.Message
            pOutReason = "Invoice Line Add Sub  Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If

            Dim lastCallEr As String = Right(ex.StackTrace, 20)
            If MyTesting Then Stop
            ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                                                "Click YES to continue, NO to terminate",
                                                MsgBoxStyle.YesNo, 7, False, False, True, False)
        End Try

' Every path, including the online path and the error handler, reaches this label so that the exit
' is logged with the result and the reason.
fini:

        Msg = "Invoice Line Add Sub Exit " & InvoiceLineAddSub & " " & pOutReason
        CommonM.fnDebug(Msg, 5, False, True, True, False)

    End Function   ' InvoiceLineAddSub


End Module
