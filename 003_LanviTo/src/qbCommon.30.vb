' Adds one purchase line, either an expense line or an item line, to a QuickBooks transaction
' request built through QBFC. The online path hands the whole job to aQBCom and returns its
' result. The desktop path runs in order: validate the input, match the customer against
' CustomerFNAR, choose the target request LP from the option buttons on FormInternal, then either
' pass the line to ExpenseLineAddSub or append an item line to pObj and fill in item, description,
' billable status, amount or cost, and quantity, and finally set customer and class. Shared
' globals steer it: DoingQBOE, DOX, MyTesting, the dialog result retB, ThisItemNdx with
' ItemXITypeAR, and the CommonM.WhereAT stage marker. Option Strict Off is needed because pObj, LP
' and tLP are late-bound objects.
Option Strict Off
Option Explicit On

Imports Interop.QBFC16
Imports System.Math


Imports System.Text.RegularExpressions
Imports DateStuff
Imports BetterDateTimeStuff
Imports Microsoft.Win32


Partial Module qbCommon

    ''' <summary>
    ''' Returns True when the line is built or nothing needs building, and False on a cancel or a
    ''' missing target; pOutReason carries the failure text back. pCust and pBillableStatusStr are
    ''' passed ByVal, so clearing or changing them here never reaches the caller.
    ''' </summary>
    Function PurchaseLineAddSub(ByVal pObj As Object,
                                ByRef pName As String,
                                ByRef pDate As Object,
                                ByRef pItem As String,
                                ByRef pQty As String,
                                ByRef pCost As String,
                                Optional ByRef pAmt As String = "",
                                Optional ByRef pDesc As String = "",
                                Optional pCust As String = "",
                                Optional ByRef pClass As String = "",
                                Optional ByRef pMemo As String = "",
                                Optional ByRef pAccnt As String = "",
                                Optional pBillableStatusStr As String = "",
                                Optional pBlankOrDescItemLine As Boolean = False,
                                Optional pBlankOrDescExpLine As Boolean = False,
                                Optional ByRef pOutReason As String = "") As Boolean

        Dim parnt, prow, pcol As Double
        Dim theNewCust As Boolean
        Dim ndx, ndxx, ndxxx As Integer
        Dim SearchName As String
        Dim TmpStr As String = ""
        Dim CustFullName As String = ""
        Dim pItemListID, pTaxCodeListID, pCustListID, pCustFullName As String
        Dim pPrice, tAmt As String
        Dim pItemType As String
        Dim pItemNdx As Integer = -3

        Dim LP As Object
        Dim RetPurchaseLineAdd As Boolean = False

        Dim pLI As IItemLineAdd
        Dim pIG As IItemGroupAdd
        Dim pORLi As IORItemLineAdd
        Dim pLI2 As IORItemLineAdd

        Dim pAmount As String
        Dim pCostAmount As String
        Dim tLP As Object = Nothing

        Dim pBillableStatus As ENBillableStatus
        Dim qbBillableStatus As ENBillableStatus
        Dim ItIsGroup As Boolean
        Dim ItIsTaxCode As Boolean
        Dim pNextPNameFullName As String
        Dim ADDUPDATSTR As String
        Dim pEmptyCustomerObject As Intuit.Ipp.Data.Customer
        ' Static, so it survives between calls: it holds the last customer name that could not be
        ' matched and is cleared whenever a later customer is matched.
        Static lName As String = ""

        ' Reset first so the caller only ever sees a reason produced by this call.
        pOutReason = ""
        ' Default status used when no billable text is given or the text cannot be parsed.
        qbBillableStatus = ENBillableStatus.bsNotBillable
        ' Working copy of the amount: the cost fallback and the vendor-credit negation below
        ' change pAmount, never the caller's pAmt.
        pAmount = pAmt
        Try
            CommonM.fnDebug("Purchase Line add sub Entry " & pName & "/" & pItem & " Billable=" & pBillableStatusStr & " Cust=" & pCust & " Item=" & pItem, 5, False, True, True, False)
            ' The online path delegates the entire line to aQBCom with the billable text and jumps
            ' to the exit, so its result is the delegated one.
            If DoingQBOE Then
                TmpStr = ""
                PurchaseLineAddSub = aQBCom.PurchaseLineAddSub(IPPLinePurchaseAR, pName, pDate, pItem, "", pQty, pCost, pAmt, pDesc, pCust, TmpStr, pClass, "", pMemo, pAccnt, "", "", "", Nothing, Nothing,
                                                                False, False, False, Nothing, pBillableStatusStr, pOutReason)
                GoTo GetOut
            End If
            ' These checks are skipped for blank or description-only item lines, which
            ' legitimately carry no item, account or amount.
            If Not pBlankOrDescItemLine Then
                If pItem = "" And pAccnt = "" Then
                    Msg = "Account and item are missing on the Pay Xerox tab "
                    ErrorMsgProcessing.DoErrorsNoReturnStdCancel(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
                    ' Only a Cancel answer, read from retB after the dialog, aborts the line and
                    ' returns False; Yes or No lets processing continue with the incomplete row.
                    If retB = MsgBoxResult.Cancel Then
                        aLanviToM.FormMain.lblMsg.Text = "Canceled (PLA008641) " & Msg
                        GoTo GetOut
                    End If
                End If
                ' Cost stands in for a missing amount, e.g. pAmt="" and pCost="12.50" gives
                ' pAmount="12.50" for the expense line.
                If pAmount = "" And pCost <> "" Then pAmount = pCost
                If pAmount = "" And pCost = "" Then
                    Msg = "Amount and Cost missing for the Expense account=" & pAccnt & " row=" & ExcelStuffM.Row
                    ErrorMsgProcessing.DoErrorsNoReturnStdCancel(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ",
                                                                 MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
                    If retB = MsgBoxResult.Cancel Then
                        aLanviToM.FormMain.lblMsg.Text = "Canceled (PLA008641A) " & Msg
                        GoTo GetOut
                    End If
                End If
            End If

            If DoingQBOE Then
                If Not pCust = "" Then
                    pEmptyCustomerObject = Nothing
                    ndxx = BRIRORO.QBAPIV3Cl.GetCustomerNdx(pCust, True, False, "", True, TmpStr, "", pEmptyCustomerObject, "", "", False, "", False, pOutReason)
                    If ndxx < 0 Then
                        pOutReason = "Customer (" & pCust & ") Not Found in array - using no customer for the purchase transaction "
                        lName = pCust
                        ErrorMsgProcessing.DoErrorsNoReturn(pOutReason,
                                                            "WARNING" & vbTab & vbTab & pOutReason, 1, MsgBoxStyle.YesNo, -4, False, False, True, False)
                        pCust = ""
                        pBillableStatusStr = ""
                    Else
                        lName = ""
                    End If
                End If
                If pBillableStatusStr = "" Then
                    pCust = ""
                    TmpStr = ""
                End If
                Dim cntLoop As Integer = 0
                Dim maxTries As Integer = 3
                While Not RetPurchaseLineAdd
                    PurchaseLineAddSub = aQBCom.PurchaseLineAddSub(IPPLinePurchaseAR, pName, pDate, pItem, "", pQty, pCost, pAmt, pDesc, pCust, TmpStr, pClass, "", pMemo, pAccnt, "", "", "", Nothing, Nothing,
                                                                        False, False, False, Nothing, "", pOutReason)
                    RetPurchaseLineAdd = PurchaseLineAddSub OrElse pCust = ""
                    If Not PurchaseLineAddSub Then
                        ADDUPDATSTR = ""
                        If Not pCust = "" Then
                            If pOutReason.Contains("Customer not found") Then
                                ADDUPDATSTR = "Customer not found. Continue without a customer for serial#=" & TheSerialNo & "?"
                                If aLanviToM.FormMain.optStopOnNone.Checked Then
                                    cntLoop += 1
                                    theNewCust = True
                                    pDesc &= " unknown customer name=" & pCust
                                    ErrorMsgProcessing.WriteLog("WARNING" & vbTab & vbTab & CommonM.InCntWorkingOn & vbTab & vbTab &
                                                  "Unknown customer name continuing without customer On purchase transaction for serial#=" & TheSerialNo, False, False, "", "", "", "", "", "")
                                    pCust = ""
                                    Continue While
                                End If

                                ADDUPDATSTR = "Customer name Not found. Enter Customer name (" & pCust & ")For the purchase transaction For serial#=" & TheSerialNo

                                pCust = InputBox(ADDUPDATSTR, , pCust)
                                ErrorMsgProcessing.WriteLog("INFO" & vbTab & vbTab & pCust & vbTab & ADDUPDATSTR & " Entered=" & pCust, False, False, "", "", "", "", "", "")
                                Continue While

                            End If
                            RetPurchaseLineAdd = True
                        End If

                        pOutReason = ADDUPDATSTR & " Failed To add purchase line " & pItem & " " & pOutReason
                        ErrorMsgProcessing.DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & vbTab & pItem & vbTab & pOutReason, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
                        If RetPurchaseLineAdd Then GoTo GetOut
                    End If
                End While

            End If
            ' Customer match: an exact IndexOf first, then a loop comparing uppercase forms, so
            ' "acme co" finds "ACME Co" at its index. Here a miss only records pOutReason; the
            ' lookup at the second customer check decides what happens to the name.
            If pCust <> "" Then
                CustFullName = pCust.ToUpper
                ndxx = -4
                ndx = Array.IndexOf(CustomerFNAR, pCust)
                If ndx < 0 Then Array.IndexOf(CustomerFNAR, CustFullName)
                ndxx = ndx
                If ndx < 0 Then
                    For ndx = 0 To CustomerFNAR.Length - 1
                        If CustFullName = UCase(CustomerFNAR(ndx)) Then ndxx = ndx : Exit For


                    Next
                End If
                If ndxx < 0 Then
                    pOutReason = "Customer (" & pCust & ") Not Found In array "
                Else
                    lName = ""
                End If

            End If


            pItemNdx = 99992

            ' BillAdd is the starting choice; the option buttons below replace it, and the order
            ' of the checks decides which one wins if several are set.
            LP = BillAdd
            CommonM.WhereAT = "PLA, Entry "
            If aLanviToM.FormInternal.optTempCheck.Checked Then
                If DoingQBOE Then
                    LP = qbCommonQBOV3.CheckAddV3
                Else
                    LP = CheckAdd
                End If
            ElseIf aLanviToM.FormInternal.optTempBill.Checked Then
                If DoingQBOE Then
                    LP = qbCommonQBOV3.BillAddV3
                Else
                    LP = BillAdd
                End If
            ElseIf aLanviToM.FormInternal.optTempVendorCredit.Checked Then
                ' For vendor credits built from a QuickBooks report, the expense amount is
                ' negated, e.g. "25" becomes "-25". Item lines use pAmt directly and are not
                ' affected.
                LP = VendorCreditAdd
                If aLanviToM.FormMain.chks(chksFromQBReportEn).Checked Then
                    If Not pAmount = "" Then
                        pAmount = CStr(-Val(pAmount))
                    End If

                End If

            ElseIf aLanviToM.FormInternal.optTempBillPaymentCheck.Checked Then
                LP = BillPaymentCheckAdd
            ElseIf aLanviToM.FormInternal.optTempPurchaseNeither.Checked Then
                ' The "neither" option counts as success without adding any line.
                PurchaseLineAddSub = True
                GoTo GetOut
            Else
                ' With no transaction type selected there is nowhere to add the line, so this is
                ' reported as critical and the function returns False.
                Msg = "No type checked in Purchase Line Add row=" & CommonM.InCntWorkingOn
                ErrorMsgProcessing.DoErrorsNoReturnCancel(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
                GoTo GetOut
            End If

            ' Guards the later calls that go through LP, since a selected request object may not
            ' have been created.
            If LP Is Nothing Then
                Msg = "Purchase line add object is nothing, row=" & CommonM.InCntWorkingOn
                ErrorMsgProcessing.DoErrorsNoReturnCancel(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
                GoTo GetOut
            End If
            CommonM.WhereAT = "PLA, check item / accnt "

            ' Repeats the customer match, this time acting on a miss.
            If pCust <> "" Then
                CustFullName = pCust.ToUpper
                ndxx = -4
                ndx = Array.IndexOf(CustomerFNAR, pCust)
                If ndx < 0 Then Array.IndexOf(CustomerFNAR, CustFullName)

                ndxx = ndx
                If ndx < 0 Then
                    For ndx = 0 To CustomerFNAR.Length - 1
                        If CustFullName = UCase(CustomerFNAR(ndx)) Then ndxx = ndx : Exit For


                    Next
                End If
                If ndxx < 0 Then
                    pOutReason = "Customer (" & pCust & ") Not Found "
                    lName = pCust
                    If DoingQBOE Then
                        pOutReason = "Customer (" & pCust & ") Not Found - using no customer for the purchase "
                        ErrorMsgProcessing.DoErrorsNoReturn(pOutReason,
                                                                                        "WARNING" & vbTab & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
                        pCust = ""
                    Else
                        ' On the desktop path an unmatched customer is only logged; pCust is kept,
                        ' so the name is still written to CustomerRef at the end, and lName
                        ' remembers it.
                        ErrorMsgProcessing.WriteLog("INFO" & vbTab & CommonM.InCntWorkingOn & vbTab & pCust & vbTab & pOutReason, False, False, "", "", "", "", "", "")
                    End If
                Else
                    lName = ""
                End If
            ElseIf pBillableStatusStr <> "" Then
                pOutReason = "PLAS, Billable options requires a customer but customer is blank "
                If MyTesting Then
                    Stop
                    retB = MsgBoxResult.Cancel
                    GoTo GetOut
                End If
            End If
            Dim addOrUpdate As String

            ' Expense branch: taken when there is no item and this is not a blank item line. Every
            ' other case, including a blank item line, goes to the item branch below.
            If Len(pItem) = 0 And Not pBlankOrDescItemLine Then

                If pAccnt = "" And Not pBlankOrDescItemLine Then
                    Msg = "Account and item are blank on the Pay Xerox tab "
                    ErrorMsgProcessing.DoErrorsNoReturnStdCancel(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
                    If retB = MsgBoxResult.Cancel Then
                        aLanviToM.FormMain.lblMsg.Text = "Canceled (PLA008641) " & Msg
                        GoTo GetOut
                    End If
                End If


                CommonM.WhereAT = "PLA, Accnt "

                ' Expense line text prefers pMemo, then pDesc. A single space is used for a
                ' deliberately blank expense line, so the text is not empty.
                addOrUpdate = pMemo
                If addOrUpdate = "" And pDesc <> "" Then
                    addOrUpdate = pDesc
                End If
                If addOrUpdate = "" And pBlankOrDescExpLine Then
                    addOrUpdate = " "
                End If

                ' The expense line is added to LP by ExpenseLineAddSub; if that fails the function
                ' returns False at once.
                If Not ExpenseLineAddSub(pAmount, LP, addOrUpdate, pAccnt, pClass, pCust, pBillableStatusStr, pOutReason) Then GoTo GetOut

                ' tLP points at ExpenseLineAdd so that the customer and class step at the end
                ' applies to the expense line too.
                tLP = ExpenseLineAdd
            Else
                CommonM.WhereAT = "PLA, Item "
                ' Appends a new OR item line to the request passed in as pObj; the item or group
                ' line is then taken from it.
                pORLi = pObj.ORItemLineAddList.Append

                ' ThisItemNdx is a global index into ItemXITypeAR; a negative value means the item
                ' type is unknown, so a plain item line is used.
                If Not ThisItemNdx <= -1 Then
                    ' An item whose type equals 11 gets a group line, unless this is a blank or
                    ' description-only line. ItIsGroup later skips the customer and class step.
                    If ItemXITypeAR(ThisItemNdx) = CType(11, ENORItemRet) AndAlso Not pBlankOrDescItemLine Then
                        pIG = pORLi.ItemGroupLineAdd
                        tLP = pIG
                        ItIsGroup = True
                        CommonM.fnDebug("Purchase Line Add Group item " & pItem & " " & ThisItemNdx & " type=" & ItemXITypeAR(ThisItemNdx), 5, False, True, True, False)


                    Else
                        pLI = pORLi.ItemLineAdd
                        tLP = pLI
                    End If
                Else


                    pLI = pORLi.ItemLineAdd
                    tLP = pLI
                End If
                tLP = pLI

                CommonM.WhereAT = "PLA, item 222 "
                ' Sets the item reference by full name on the line held in tLP.
                QBSetVal(tLP.ItemRef.FullName, pItem, False, False, False, "")

                addOrUpdate = pDesc
                If addOrUpdate = "" And pBlankOrDescItemLine Then
                    addOrUpdate = " "
                End If

                QBSetVal(tLP.Desc, pDesc, False, False, False, "")
                ' Billable text accepts a number 0 or 1, stored directly as the status, or words
                ' beginning with T/Y (billable) or F/N (not billable). For example "Yes" gives
                ' bsBillable, while "maybe" keeps bsNotBillable.
                If Not pBillableStatusStr = "" Then
                    If IsNumeric(pBillableStatusStr) AndAlso Val(pBillableStatusStr) <= 1 AndAlso Val(pBillableStatusStr) >= 0 Then
                        qbBillableStatus = Val(pBillableStatusStr)
                    Else
                        B = pBillableStatusStr.ToUpper.StartsWith("T") Or pBillableStatusStr.ToUpper.StartsWith("Y")
                        B2 = pBillableStatusStr.ToUpper.StartsWith("F") Or pBillableStatusStr.ToUpper.StartsWith("N")
                        If B Or B2 Then
                            If B Then
                                qbBillableStatus = ENBillableStatus.bsBillable
                            Else
                                qbBillableStatus = ENBillableStatus.bsNotBillable
                            End If
                        End If
                        ' In the text branch, the parsed status, or the bsNotBillable default when
                        ' the text matched neither form, is written to the item line.
                        pLI.BillableStatus.SetValue(qbBillableStatus)
                    End If
                End If

                ' An explicit amount takes precedence over cost for the line value. The cost is
                ' still written at the end of this branch.
                If Not pAmt = "" Then
                    QBSetVal(tLP.Amount, pAmt, False, False, False, "")
                Else
                    QBSetVal(tLP.Cost, pCost, False, False, False, "")
                End If

                CommonM.WhereAT = "PLA, item 444 "

                pItemNdx = CheckRegItem(pItem)
                ' With DOX set, negative quantities are made positive, e.g. "-3" becomes 3,
                ' because Option Strict Off lets the unary minus convert the string. pItem can
                ' only be empty here on a blank item line, and then the quantity is fixed at 1.
                If CommonM.DOX Then
                    If Len(pItem) > 0 Then
                        TmpStr = pQty
                        If Len(TmpStr) > 0 And IsNumeric(TmpStr) Then
                            If Val(TmpStr) < 0 Then TmpStr = -TmpStr
                        End If
                        If Not TmpStr = "" Then
                            If Not CheckNumerics(TmpStr, 0, 99999, False, True, True, 5, False, CustFullName) Then
                            End If
                        End If
                        QBSetVal(tLP.Quantity, TmpStr, False, False, False, "")
                    Else
                        tLP.Quantity.setValue(1)
                    End If
                End If
                ' The cost is taken from pCost as given and written to the item line after the
                ' amount, whether or not an amount was supplied.
                TmpStr = pCost
                CommonM.WhereAT = "PLA, item 8888 "
                If Not TmpStr = "" Then
                    If Not CheckNumerics(TmpStr, 0, 99999, False, True, True, 5, False, CustFullName) Then
                    End If
                End If
                QBSetVal(pLI.Cost, TmpStr, False, False, False, "")
            End If

            CommonM.WhereAT = "PLA, it group???  "
            ' Group lines get no customer or class. For every other line tLP is either the expense
            ' line or the item line built above.
            If Not ItIsGroup Then
                CommonM.WhereAT = "PLA, it is NOT group  "
                If tLP Is Nothing Then
                    CommonM.fnDebug("Purchase Line Add - p Line Obj is nothing  ", 5, False, True, True, False)
                Else
                    CommonM.WhereAT = "PLA, Set Customer  "
                    ' QBSetValFN sets the customer and class by full name; on the desktop path an
                    ' unmatched customer name is still passed through here.
                    QBSetValFN(tLP.CustomerRef, pCust)
                    QBSetValFN(tLP.ClassRef, pClass)
                End If


            End If

        Catch ex As Exception


            ' Builds the reason from the VB error number, the exception message and any inner
            ' exception message. The error is reported as critical and the code then falls through
            ' to the end of the Try.
            pOutReason = "Purchase Line add Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message

            If MyTesting Then Stop
            ErrorMsgProcessing.DoErrorsNoReturn(pOutReason,
                                                "CRITICAL" & vbTab & CommonM.InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

        End Try
        ' Reached only by finishing the Try block or its Catch. Every GoTo GetOut skips this line,
        ' so those exits return whatever the function name already holds: False unless it was set,
        ' the delegated result on the online path, or True for the "neither" option.
        PurchaseLineAddSub = True
GetOut:
        ' The exit trace reports both the billable text received and the status that was resolved
        ' from it.
        CommonM.fnDebug("Purchase Line add Exit " & PurchaseLineAddSub & " " & pOutReason & " Billable=" & pBillableStatusStr & " QB Billable=" & qbBillableStatus, 5, False, True, True, False)
        Exit Function




    End Function


End Module
