' Builds a QuickBooks estimate-add request through QBFC, one header and then one line per call.
' EstimateAddSub clears the shared RequestMsgSet, appends a single EstimateAddRq into the module
' field EstimateAdd, fills its header fields and sets QBCommonBoth.Doing to "L".
' EstimateLineAddSub appends a line or group line to that same EstimateAdd. If Doing is not "L",
' it first calls EstimateAddSub itself with the subset of header values it carries. Nothing in
' these two functions clears Doing, so later line calls keep adding to the current estimate.
Imports Interop.QBFC16
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module qbCommon
#Disable Warning IDE0079 ' Unnecessary suppression
#Disable Warning CA2211 ' Non-constant fields should not be visible
#Enable Warning CA2211 ' Non-constant fields should not be visible
#Enable Warning IDE0079 ' Unnecessary suppression
    ''' <summary>
    ''' Both of these error numbers are treated as skippable by the error handlers below.
    ''' </summary>
    '
    'For Most stuff
#Disable Warning IDE0079 ' Unnecessary suppression
#Disable Warning CA2211 ' Non-constant fields should not be visible
#Enable Warning CA2211 ' Non-constant fields should not be visible
#Enable Warning IDE0079 ' Unnecessary suppression
    '
#Disable Warning IDE0079 ' Unnecessary suppression
#Disable Warning CA2211 ' Non-constant fields should not be visible
#Enable Warning CA2211 ' Non-constant fields should not be visible
#Enable Warning IDE0079 ' Unnecessary suppression

#Disable Warning IDE0079 ' Unnecessary suppression
#Disable Warning CA1061 ' Do not hide base class methods
    ''' <summary>
    ''' Adds one line to the estimate held in EstimateAdd and returns True once the quantity is set.
    ''' It returns False if the user cancels at a bad markup or if an unskippable error occurs.
    ''' </summary>
    Function EstimateLineAddSub( Optional ByRef pName As Object = "",
                          Optional ByRef pListID As Object = "",
                          Optional ByRef pDate As Object = "",
                          Optional ByRef pItem As Object = "",
                          Optional ByRef pQty As Object = "",
                          Optional ByRef pCost As Object = "",
                          Optional ByRef pMarkUp As Object = "",
                          Optional ByRef pAmt As Object = "",
                          Optional ByRef pDesc As Object = "",
                          Optional ByRef pTemplate As Object = "",
                          Optional ByRef pTemplateListid As Object = "",
                          Optional ByRef pClass As Object = "",
                          Optional ByRef pRefNo As Object = "",
                          Optional ByRef pMemo As Object = "",
                          Optional ByRef pPending As Object = "",
                          Optional ByRef pIsTaxable As Object = "",
                          Optional ByRef pPO As Object = "",
                          Optional ByRef pLineClass As Object = "",
                          Optional ByRef pPrice As Object = "",
                          Optional ByRef pDoTax As Object = False,
                          Optional ByRef pGroup As Boolean = False,
                          Optional ByRef pTaxCode As String = "") As Boolean
#Enable Warning CA1061 ' Do not hide base class methods
#Enable Warning IDE0079 ' Unnecessary suppression
        'If error occurs, return False
        Const Mod_Name As String = "mEstimateM/EstimateLineAddSub: "
        On Error GoTo ErrorHandler
        Dim ErrStr As String
        Dim ItemCost As String
        Dim ItemMarkup As String
        Dim D As Double
        Dim D2 As Double
        ' Left untyped so it can hold either the plain line or the group line, letting Quantity be
        ' set late-bound on whichever was created.
        Dim ItemRetType
        Dim taxRef As String
        Dim QtyStr As String
        Dim QtyIn As String
        Dim QtyVal As Double
        Dim ent As Interop.QBFC16.ENORItemRet
        Dim Price As String
        Dim ORate As Double
        Dim ThisAmount As String
        ' The first line of an estimate creates the header, which also sets Doing to "L" so the
        ' following lines skip this call. Terms, addresses, rep and tax item are not passed from
        ' here.
        If QBCommonBoth.Doing <> "L" Then
            EstimateAddSub(pName, pListID, pDate, pMemo, pPending, pTemplate, pTemplateListid, pClass, pRefNo, , , pPO)
        End If
        QtyStr = pQty
        ' Range check on the quantity text, 0 to 99999.
        If QtyStr <> "" Then CommonM.CheckNumerics(QtyStr, 0.0#, 99999.0#, False, True, True, LogLevels.DebugLog,
                                       False, ErrStr)
        ItemMarkup = pMarkUp
        ItemCost = pCost
        QtyIn = pQty
        QtyVal = Val(QtyIn)
        ItemRetType = Nothing
        ' Stays -1 unless ThisItemNdx is above zero, so without a looked-up item the plain-line
        ' branch is taken.
        ent = -1
        If ThisItemNdx > 0 Then
            ent = ItemXITypeAR(ThisItemNdx)
        End If
        QtyStr = pQty
        If QtyStr <> "" Then CommonM.CheckNumerics(QtyStr, 0.0#, 99999.0#, False, True, True, LogLevels.DebugLog,
                               False, ErrStr)
        ' Only the first letter matters: "yes" gives "Y" and the taxable code, "No" gives the
        ' non-taxable code. Any other letter leaves taxRef unset.
        If Len(pIsTaxable) > 0 Then
            ErrStr = UCase(Left(pIsTaxable, 1))
            If ErrStr = "T" Or ErrStr = "Y" Then
                taxRef = DefaultTaxableSalesTaxCode
            ElseIf ErrStr = "F" Or ErrStr = "N" Then
                taxRef = DefaultNonTaxableSalesTaxCodeRef
            End If
        End If
        ' Each call appends a new OR entry to the estimate's line list, so lines appear in call
        ' order.
        orEstimateLineAdd = EstimateAdd.OREstimateLineAddList.Append
        ' An item type value of 11 creates a group line referencing ItemGroupRef. Every other
        ' value creates an ordinary line with rate, markup, class and tax.
        If ent <> 11 Then
            EstimateLineAdd = orEstimateLineAdd.EstimateLineAdd
            QBSetVal(EstimateLineAdd.ItemRef.FullName, pItem, False, False, False, "")
            ItemRetType = EstimateLineAdd
            QBSetVal(EstimateLineAdd.ItemRef.FullName, pItem, False, False, False, "")
            ' Outside the US the tax code is reached through late binding on TaxCodeRef; US files
            ' use SalesTaxCodeRef.
            If QBCountry <> "US" Then
                QBSetValFN(CObj(EstimateLineAdd).TaxCodeRef, taxRef)
            Else
                QBSetValFN(EstimateLineAdd.SalesTaxCodeRef, taxRef)
            End If
            ThisAmount = ItemMarkup
            QtyStr = ItemCost
            If QtyStr <> "" Then CommonM.CheckNumerics(QtyStr, 0.0#, 99999.0#, False, True, True, LogLevels.DebugLog,
                                   False, ErrStr)
            CommonM.B = True
            ' CommonM.B is forced True just above, so markup is derived whenever both cost and
            ' markup were left empty.
            If CommonM.B And ItemCost = "" And ItemMarkup = "" Then
                D2 = QtyVal
                '.21.23 add price 
                If pPrice = "" Then
                    CommonM.GetIfThereEither(Price, 2, False, Nothing, Nothing, False, False, "")
                Else
                    Price = pPrice
                End If
                If Price <> "" Then
                    ' With thisPV at 5 or more and a valid item index, the cost comes from
                    ' ItemXCostAR. The multiplier is 1 when no quantity was given, or when the
                    ' markup-times-quantity setting is checked and a cost exists.
                    If thisPV >= 5 And ThisItemNdx > -1 Then
                        ItemCost = ItemXCostAR(ThisItemNdx)
                        If QtyIn = "" Then
                            D2 = 1
                        End If
                        If ItemCost <> "" Then
                            If FormMain.lstOptSettings.GetItemChecked(lstOptSettingsUseEstimatMarkupXQtyEn) Then
                                D2 = 1
                            End If
                            ORate = Val(ItemCost) * D2
                        End If
                    Else
                        ' Without an item cost the price is used as the cost, so the markup below
                        ' works out to (Price - Price) * D2 = 0.00.
                        ItemMarkup = ""
                        ItemCost = Price
                    End If
                    ' For example, price 12, cost 8, quantity 3 and the setting unchecked give (12
                    ' - 8) * 3 = 12, formatted "12.00". With the setting checked it is (12 - 8) *
                    ' 1 = "4.00".
                    D = (Val(Price) - Val(ItemCost)) * D2
                    ItemMarkup = VB6.Format(D, "0.00")
                End If
            End If
            ' Writes the cost text as the rate. The pPrice assignment further down comes after it,
            ' so a price given there is written last.
            QBSetVal(EstimateLineAdd.ORRate.Rate, QtyStr, False, False, False, "")
            QBSetVal(EstimateLineAdd.Amount, pAmt, True, False, False, "")
            QBSetVal(EstimateLineAdd.Desc, pDesc, False, False, False, "")
            ' A line-level class overrides the header class; otherwise the header class is reused
            ' for the line.
            If pLineClass <> "" Then
                QBSetVal(EstimateLineAdd.ClassRef.FullName, pLineClass, False, False, False, "")
            Else
                QBSetValFN(EstimateLineAdd.ClassRef, pClass)
            End If
            ' A trailing "%" switches to RatePercent, so "10%" is sent as "10".
            If Right(pPrice, 1) <> "%" Then
                QBSetVal(EstimateLineAdd.ORRate.Rate, pPrice, False, False, False, "")
            Else
                QBSetVal(EstimateLineAdd.ORRate.RatePercent, Replace(pPrice, "%", ""), False, False, False, "")
            End If
            If Len(ItemMarkup) > 0 Then
                ' Percent markups go to MarkupRatePercent with the sign removed, "15%" becoming
                ' "15". Plain numbers go to MarkupRate.
                If Right(ItemMarkup, 1) = "%" Then
                    QBSetVal(EstimateLineAdd.ORMarkupRatePriceLevel.MarkupRatePercent, Left(ItemMarkup, Len(ItemMarkup) - 1), False, False, False, "")
                Else
                    QtyStr = ItemMarkup
                    If QtyStr <> "" Then
                        ' A non-numeric markup raises a dialog. Only a Cancel result ends the
                        ' function, returning False with no quantity set on the line.
                        If Not CommonM.CheckNumerics(QtyStr, 0.0#, 99999.0#, False, True, True, LogLevels.DebugLog,
                                           False, ErrStr) Then
                            Msg = "Markup (" & ItemMarkup & ")is not numeric " & ErrStr & " Row#=" & Row
                            ErrorMsgProcessing.DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, CommonM.LogLevels.ForceLog, False, False, True, False)
                            If CommonM.retB = MsgBoxResult.Cancel Then
                                FormMain.lblMsg.Text = "Canceled (ELAS05776)"
                                Exit Function  'different exit test!
                            End If
                        End If
                    End If
                    CommonM.D2 = 1
                    ErrStr = ItemMarkup
                    CommonM.D = CommonM.FixVal(ItemMarkup, False, True)
                    ' When the markup-times-quantity setting is checked, the markup sent is
                    ' FixVal's value formatted to five decimals. Otherwise the markup text is sent
                    ' unchanged.
                    If FormMain.lstOptSettings.GetItemChecked(lstOptSettingsUseEstimatMarkupXQtyEn) Then
                        If QtyIn <> "" Then CommonM.D2 = Val(QtyIn)
                        ErrStr = VB6.Format(CommonM.D, "0.00000")
                    End If
                    ' Leaves markup times quantity (or times 1) in the shared CommonM.D;
                    ' MarkupRate itself is set from ErrStr.
                    CommonM.D = Val(ItemMarkup) * CommonM.D2
                    QBSetVal(EstimateLineAdd.ORMarkupRatePriceLevel.MarkupRate, ErrStr, False, False, False, "")
                End If
            End If
            ' Line tax is applied when requested by the caller, and always when DoingQBOE is set.
            If pDoTax Or DoingQBOE Then TaxesM.TransLineSetTax(EstimateLineAdd, False, EstimateAdd, pTaxCode)
        Else
            EstimateLineGroupAdd = orEstimateLineAdd.EstimateLineGroupAdd
            QBSetVal(EstimateLineGroupAdd.ItemGroupRef.FullName, pItem, False, False, False, "")
            ItemRetType = EstimateLineGroupAdd
        End If
        ' Quantity uses the raw pQty text for both plain and group lines.
        QBSetVal(ItemRetType.Quantity, QtyIn, False, False, False, "")
        EstimateLineAddSub = True
ExitRoutine:
        Exit Function
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Estimate Line Add Sub Err= " & Ern & " " & Erd
        ' In testing, both skippable codes resume at the next statement; any other error retries
        ' the failing statement after the break.
        If MyTesting Then
            Debugger.Break()
            If Ern = qbErrNotInVer Or Ern = qbErrFldNotSupported Then Resume Next 'added 5/2/09
            Resume
        End If
        ' Outside testing these two codes are logged together with the current request XML, and
        ' execution continues at the next statement, so an unsupported field is simply left out.
        If Ern = qbErrNotInVer Or Ern = qbErrFldNotSupported Then
            fnDebug(Msg, LogLevels.DebugLog, False, True, True, False)
            ErrStr = RequestMsgSet.ToXMLString
            fnDebug(ErrStr, LogLevels.DebugLog, False, True, True, False)
            Resume Next  ' only when debugging , else remove
        End If
        ' Any other error reports to the user and exits, leaving the return value False.
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, LogLevels.ForceLog, False, False, True, False)
        Resume ExitRoutine
    End Function
    ''' <summary>
    ''' Starts a new estimate header in EstimateAdd. It returns True when all fields are set, and
    ''' False if QBFC is off or a non-skippable error occurs.
    ''' </summary>
    Function EstimateAddSub( Optional ByRef pName As String = "",
                            Optional ByRef pListID As String = "",
                            Optional ByRef pDate As String = "",
                            Optional ByRef pMemo As String = "",
                            Optional ByRef pPending As String = "",
                            Optional ByRef pTemplate As String = "",
                            Optional ByRef pTemplateListid As String = "",
                            Optional ByRef pClass As String = "",
                            Optional ByRef pRefNo As String = "",
                            Optional ByRef pTerms As String = "",
                            Optional ByRef pMsg As String = "",
                            Optional ByRef pPO As String = "",
                            Optional ByRef pBAddrAR() As String = Nothing,
                            Optional ByRef pSAddrAR() As String = Nothing,
                            Optional ByRef pShipMethod As String = "",
                            Optional ByRef pFOB As String = "",
                            Optional ByRef pDueDate As String = "",
                            Optional ByRef pRep As String = "",
                            Optional ByRef pTaxCode As String = "",
                            Optional ByRef pTaxItem As String = "") As Boolean
        'If error, return false
        Const Mod_Name As String = "mEstimateM/EstimateAddSub: "
        Dim rRep As String
        Dim oForm As frmMain = FormMain
        On Error GoTo ErrorHandler
        ' Only the QBFC path is handled; without it the user is told and the function returns
        ' False.
        If Not bUseQBFC Then
            CloseWmsg("Not supported")
            Exit Function
        End If
        ' Marks the header as started so EstimateLineAddSub appends lines instead of starting
        ' another estimate.
        QBCommonBoth.Doing = "L"
        Dim tempObj As Object = pPending '2021 chnags all to object
        ' An empty pPending falls back to the invoice-settings checkbox for marking pending.
        If Len(tempObj) = 0 Then tempObj = oForm.lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceMarkPendingEn)
        Dim tempstr As String = ""
        QBOpen(tempstr, ENOpenMode.omDontCare, "", "")
        ' Clearing the request set discards any earlier requests, so the set then holds just this
        ' estimate.
        RequestMsgSet.ClearRequests()
        EstimateAdd = RequestMsgSet.AppendEstimateAddRq
        'Set Default values
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
        ' A ListID, when given, identifies the customer in preference to the name.
        If Len(pListID) > 0 Then
            QBSetVal(EstimateAdd.CustomerRef.ListID, pListID, False, False, False, "")
        Else
            QBSetVal(EstimateAdd.CustomerRef.FullName, pName, False, False, False, "")
        End If
        QBSetVal(EstimateAdd.TxnDate, pDate, False, False, False, "")
        QBSetVal(EstimateAdd.Memo, pMemo, False, False, False, "")
        QBSetValFN(EstimateAdd.ClassRef, pClass)
        QBSetVal(EstimateAdd.RefNumber, pRefNo, False, False, False, "")
        QBSetVal(EstimateAdd.FOB, pFOB, False, False, False, "")
        QBSetVal(EstimateAdd.TermsRef.FullName, pTerms, False, False, False, "")
        QBSetVal(EstimateAdd.TemplateRef.FullName, pTemplate, False, False, False, "")
        QBSetValFN(EstimateAdd.CustomerMsgRef, pMsg)
        ' Pending is the inverse of active: a pending value of True sets IsActive to False.
        EstimateAdd.IsActive.SetValue(Not tempObj)
        DoSalesAddr(EstimateAdd, pBAddrAR, pSAddrAR) 'Setup BillAddress as SalesBilladdress
        QBSetVal(EstimateAdd.PONumber, pPO, False, False, False, "")
        QBSetVal(EstimateAdd.DueDate, pDueDate, False, False, False, "")
        ' The sales rep is skipped when DoingQBOE is set.
        If Not DoingQBOE Then
            rRep = pRep
            QBSetVal(EstimateAdd.SalesRepRef.FullName, rRep, False, False, False, "")
        End If
        QBSetVal(EstimateAdd.ItemSalesTaxRef.FullName, pTaxItem, False, False, False, "")
        QBSetVal(EstimateAdd.CustomerSalesTaxCodeRef.FullName, pTaxCode, False, False, False, "")
        EstimateAddSub = True
        Exit Function
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Estimate Add Sub Err=" & Ern & " " & Erd
        If MyTesting Then
            Debugger.Break()
            If Ern = qbErrNotInVer Or Ern = qbErrFldNotSupported Then Resume Next
            Resume
        End If
        If Ern = qbErrNotInVer Or Ern = qbErrFldNotSupported Then
            fnDebug(Msg, LogLevels.DebugLog, False, True, True, False)
            Dim tStr As String = RequestMsgSet.ToXMLString
            fnDebug(tStr, LogLevels.DebugLog, False, True, True, False)
            Resume Next
        End If
        ' Non-skippable errors close with the message and return False. Doing has already been set
        ' to "L" by this point.
        CloseWmsg(Msg)
        oForm = Nothing
        Exit Function
    End Function
End Module
