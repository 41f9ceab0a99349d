' Fills the form's account, customer and vendor drop-down lists from the QBFC data held in
' QBCommonBoth, and each list starts with a blank entry. FillCBOAccnts runs no query. It reads the
' already loaded AccountCollection, skips accounts marked inactive, and sorts the rest by account
' type into the general, default, expense, receivable, payable and bank lists. The customer and
' vendor methods first run a query through qbCommon and then copy the returned name arrays into
' their combos. They return True only when that query succeeds.
Option Strict Off
Option Explicit On

Imports LanviTo.aLanviToM
Imports Microsoft.VisualBasic.Compatibility
Imports Interop.QBFC16
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Makes several passes over AccountCollection. Only the first combo of each control array also
    ''' feeds the typed lists, so an account reaches those lists once per pass rather than once per
    ''' combo. Returns True on success, or False after the error prompt.
    ''' </summary>
    Private Function FillCBOAccnts() As Boolean
        Dim i As Integer
        Dim AcctFullName As String
        On Error GoTo ERH
        '
        '   next clear else dbl entrys if resetiing from a diff co
        '
        cboAccntARPayments.Items.Clear()
        ' The blank entry at index 0 stands for no account chosen. The bank check at the end of
        ' this function counts it.
        cboAccntARPayments.Items.Add("")
        cboAccntReceivables.Items.Clear()
        cboAccntReceivables.Items.Add("")
        cboAccntPayables.Items.Clear()
        cboAccntPayables.Items.Add("")
        cboAccnt1Default.Items.Clear()
        cboAccnt1Default.Items.Add("")
        cboAccnt2Default.Items.Clear()
        cboAccnt2Default.Items.Add("")
        cboAccnt3Default.Items.Clear()
        cboAccnt3Default.Items.Add("")
        cboAccntExpense.Items.Clear()
        cboAccntExpense.Items.Add("")
        cboAccntBank.Items.Clear()
        cboAccntBank.Items.Add("")
        Dim nameAR, typeAR As String
        Dim Cnt As Integer = 0
        Dim Ndx As Short
        ' Each combo in cboSpecAccnt1 is paired with the cboSpecAccnt2 combo at the same position,
        ' i, so both get the same list.
        For Each CBO In cboSpecAccnt1
            CBO.Items.Clear()
            CBO.Items.Add("")
            cboSpecAccnt2(i).Items.Clear()
            cboSpecAccnt2(i).Items.Add("")
            'CHECK ALL ACCNTs  - COLLECTION or QUERY
            For Each vAcct In QBCommonBoth.AccountCollection
                qbCommon.AccountRet = vAcct
                ' AcctFullName serves here only as a temporary holder for the IsActive flag as
                ' text. It gets the account name just below.
                qbCommon.QBGetVal(qbCommon.AccountRet.IsActive, AcctFullName, False, False, False)
                B = True
                ' An empty flag counts as active. A flag of "False" converts to False, and the
                ' account is skipped everywhere.
                If AcctFullName <> "" Then B = CBool(AcctFullName)
                If (B) Then
                    AcctFullName = qbCommon.AccountRet.FullName.GetValue()
                    nameAR = CInt(qbCommon.AccountRet.AccountType.GetValue())
                    typeAR = qbCommon.AccountRet.AccountType.GetAsString()
                    ' Each item is the full name, seven spaces, a tilde and the type text, so the
                    ' account type shows after the name.
                    CBO.Items.Add(AcctFullName & "       ~" & typeAR)
                    cboSpecAccnt2(i).Items.Add(AcctFullName & "       ~" & typeAR)
                    ' Only the first pair of special-account combos feeds the default and expense
                    ' lists, which keeps those lists from repeating per combo.
                    If i = 0 Then
                        If qbCommon.AccountRet.AccountType.GetValue() = ENAccountType.atAccountsReceivable Then
                        ElseIf qbCommon.AccountRet.AccountType.GetValue() = ENAccountType.atAccountsPayable Then
                        ElseIf qbCommon.AccountRet.AccountType.GetValue() = ENAccountType.atBank Then
                        ElseIf qbCommon.AccountRet.AccountType.GetValue() = ENAccountType.atExpense OrElse qbCommon.AccountRet.AccountType.GetValue() = ENAccountType.atCostOfGoodsSold Then
                            ' Cnt counts every account visited across all passes, so it is zero
                            ' only for the first account of the first pass. At most that one
                            ' account is added here, and the loop below adds the full expense
                            ' list.
                            If Cnt = 0 Then cboAccntExpense.Items.Add(AcctFullName & "       ~" & typeAR)
                        End If

                        ' The type chain above closes before these lines, so the three default
                        ' lists get every active account, whatever its type.
                        cboAccnt1Default.Items.Add(AcctFullName & "       ~" & typeAR)
                        cboAccnt2Default.Items.Add(AcctFullName & "       ~" & typeAR)
                        cboAccnt3Default.Items.Add(AcctFullName & "       ~" & typeAR)
                    End If
                End If
                Cnt += 1
            Next
            i += 1
        Next
        ' This pass adds every active expense and cost-of-goods-sold account to cboAccntExpense.
        For Each vAcct In QBCommonBoth.AccountCollection
            qbCommon.AccountRet = vAcct
            qbCommon.QBGetVal(qbCommon.AccountRet.IsActive, AcctFullName, False, False, False)
            B = True
            If AcctFullName <> "" Then B = CBool(AcctFullName)
            If B Then
                AcctFullName = qbCommon.AccountRet.FullName.GetValue()
                nameAR = CInt(qbCommon.AccountRet.AccountType.GetValue())
                typeAR = qbCommon.AccountRet.AccountType.GetAsString()
                If qbCommon.AccountRet.AccountType.GetValue() = ENAccountType.atAccountsReceivable Then
                ElseIf qbCommon.AccountRet.AccountType.GetValue() = ENAccountType.atAccountsPayable Then
                ElseIf qbCommon.AccountRet.AccountType.GetValue() = ENAccountType.atBank Then
                ElseIf qbCommon.AccountRet.AccountType.GetValue() = ENAccountType.atExpense OrElse qbCommon.AccountRet.AccountType.GetValue() = ENAccountType.atCostOfGoodsSold Then
                    cboAccntExpense.Items.Add(AcctFullName & "       ~" & typeAR)
                End If
            End If
            Cnt += 1
        Next
        Ndx = 0
        ' Every combo in cboAccnt gets all active accounts. When Ndx is 0 the pass also sorts
        ' receivable, payable and bank accounts into their own lists.
        For Each CBO In cboAccnt
            CBO.Items.Clear()
            CBO.Items.Add("")
            CBO.Items.Clear()
            CBO.Items.Add("")
            'CHECK ALL ACCNTs  - COLLECTION or QUERY
            For Each vAcct In QBCommonBoth.AccountCollection
                qbCommon.AccountRet = vAcct
                qbCommon.QBGetVal(qbCommon.AccountRet.IsActive, AcctFullName, False, False, False)
                B = True
                If AcctFullName <> "" Then B = CBool(AcctFullName)
                If (B) Then
                    AcctFullName = qbCommon.AccountRet.FullName.GetValue()
                    nameAR = CInt(qbCommon.AccountRet.AccountType.GetValue())
                    typeAR = qbCommon.AccountRet.AccountType.GetAsString()
                    CBO.Items.Add(AcctFullName & "       ~" & typeAR)
                    If Ndx = 0 Then
                        If qbCommon.AccountRet.AccountType.GetValue() = ENAccountType.atAccountsReceivable Then
                            cboAccntARPayments.Items.Add(AcctFullName)
                            cboAccntReceivables.Items.Add(AcctFullName)
                        ElseIf qbCommon.AccountRet.AccountType.GetValue() = ENAccountType.atAccountsPayable Then
                            cboAccntPayables.Items.Add(AcctFullName)
                        ElseIf qbCommon.AccountRet.AccountType.GetValue() = ENAccountType.atBank Then
                            cboAccntBank.Items.Add(AcctFullName)
                        End If
                    End If
                End If
            Next
            Ndx += 1
        Next
        ' The first combo's pass above also added the receivable, payable and bank accounts: those
        ' lists start again here, so that the loop below lists each account once.
        For Each CBO In New ComboBox() {cboAccntARPayments, cboAccntReceivables, cboAccntPayables, cboAccntBank}
            CBO.Items.Clear()
            CBO.Items.Add("")
        Next
        Ndx = 0
        For Each vAcct In QBCommonBoth.AccountCollection
            qbCommon.AccountRet = vAcct
            qbCommon.QBGetVal(qbCommon.AccountRet.IsActive, AcctFullName, False, False, False)
            B = True
            If AcctFullName <> "" Then B = CBool(AcctFullName)
            If (B) Then
                AcctFullName = qbCommon.AccountRet.FullName.GetValue()
                nameAR = CInt(qbCommon.AccountRet.AccountType.GetValue())
                typeAR = qbCommon.AccountRet.AccountType.GetAsString()
                If qbCommon.AccountRet.AccountType.GetValue() = ENAccountType.atAccountsReceivable Then
                    cboAccntARPayments.Items.Add(AcctFullName)
                    cboAccntReceivables.Items.Add(AcctFullName)
                ElseIf qbCommon.AccountRet.AccountType.GetValue() = ENAccountType.atAccountsPayable Then
                    cboAccntPayables.Items.Add(AcctFullName)
                ElseIf qbCommon.AccountRet.AccountType.GetValue() = ENAccountType.atBank Then
                    cboAccntBank.Items.Add(AcctFullName)
                End If
            End If
            Ndx += 1
        Next
        ' Two items means the blank entry plus exactly one bank account, so that account is
        ' preselected. With zero or several banks, nothing is chosen.
        If Me.cboAccntBank.Items.Count = 2 Then cboAccntBank.SelectedIndex = 1

        ' Returning here keeps the normal path from falling into the error handler.
        Return True

ERH:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Fill CBO Accnts Err=" & CStr(Ern) & " " & Erd
        ' In testing, Stop halts in the debugger, and Resume then retries the statement that
        ' failed.
        If MyTesting Then Stop : Resume
        Msg = "Functions requiring accounts may Not function propery due to this error" & vbCrLf & Msg
        ' After the prompt, control reaches End Function, so the function returns its default of
        ' False.
        Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

    ''' <summary>
    ''' Runs the customer query, then lists the returned names in the first customer combo and, when
    ''' allowed, the second. Controls are switched off at the start and back on at each exit.
    ''' </summary>
    Public Function GetCustomersPopulateCBOs(
                                Optional ByRef pOutReason As String = ""
                                ) As Boolean
        On Error GoTo ERH
        SetCtls(False)
        Dim Cnt As Integer
        Dim i As Integer
        fnDebug("Get Customers Populate CBOs ", 5, False, True, True, False)
        lblMsg.Text = "Gettings Customers from " & AccntAP
        lblMsg.Refresh()
        ' A positive iteration maximum in the settings form turns on iterated querying and passes
        ' that maximum as the batch size. Blank or zero text turns it off.
        Dim x = qbCommon.CustomerQuerySub(qbCommon.CustomerRet2, "", True, QBCommonBoth.CustomerCollection, False,
                                             Nothing,
                                             Nothing,
                                             Nothing,
                                             "",
                                             "",
                                             "",
                                             "",
                                             "",
                                             "",
                                             Val(FormSettingsBase.txtIterationMax.Text) > 0, Val(FormSettingsBase.txtIterationMax.Text), QBCommonBoth.CustNdx,
                                             False, False, pOutReason)
        If x Then
            Cnt = UBound(QBCommonBoth.CustomerNameAR)
            fnDebug("GL, CustAR Cnt=" & CStr(Cnt), 5, False, True, True, False)
            ' Names are copied only when the array has at least two slots and its first name is
            ' filled, so a single-slot result adds nothing.
            If (Cnt > 0) Then
                If QBCommonBoth.CustomerNameAR(0) <> "" Then
                    For i = 0 To UBound(QBCommonBoth.CustomerNameAR)
                        ' Names are read up to the first empty slot. Any later names are ignored.
                        If Len(QBCommonBoth.CustomerNameAR(i)) = 0 Then Exit For
                        cboCustomer.Item(0).Items.Add(QBCommonBoth.CustomerNameAR(i))
                        ' The second combo gets names only when thisPV is 5 or more, or pvTrial is
                        ' set.
                        If thisPV >= 5 Or pvTrial Then cboCustomer.Item(1).Items.Add(QBCommonBoth.CustomerNameAR(i))
                    Next
                End If
            End If
            If cboCustomer.Item(0).Items.Count > 0 Then
                cboCustomer.Item(0).SelectedIndex = 0
            End If
            If cboCustomer.Item(1).Items.Count > 0 Then
                cboCustomer.Item(1).SelectedIndex = 0
            End If
            GetCustomersPopulateCBOs = True
        Else
            ' The reason text from the query is kept, with this prefix added in front of it.
            pOutReason = "Customer Query Failed " & pOutReason
        End If
        SetCtls(True)
        Exit Function

ERH:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Unit Of Measure Query Sub Err=" & CStr(Ern) & " hex(" & Hex(Ern) & ") " & Erd
        If MyTesting Then
            Stop : Resume
        End If
        ' These two error numbers are only logged, with no prompt. The function still returns
        ' False.
        If Ern = 1030 Or Ern = &H8004030B Then
            Call fnDebug(Msg, 5, False, True, True, False)
        Else
            Call DoErrorsNoReturnCancel(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
            ' retB holds the button chosen in the prompt. Cancel is only noted in the label.
            If retB = vbCancel Then
                lblMsg.Text = "Canceled (UOMQ004693) " & Msg
            End If
        End If
        ' Controls are switched back on here too, so an error does not leave them switched off.
        SetCtls(True)
    End Function

    ''' <summary>
    ''' Clears the vendor array and collection, runs the vendor query, and lists the returned names
    ''' after a blank entry. The first name containing XEROX or PAGEPACK is preselected. On an
    ''' exception, the message goes into pOutReason and is shown in a prompt.
    ''' </summary>
    Public Function GetVendorsPopulateCBOs(
                                   Optional ByRef pOutReason As String = ""
                                   ) As Boolean
        '  used for any and all neccesary vendors for this prog
        '   v005  when JUST getting Vendors Other thanCards
        '   v006  idis a merge from D] tio DT to InvMgr2
        pOutReason = ""
        Try
            fnDebug("Get Vendors Populate CBOs QBO-" & QBCommonBoth.DoingQBOE, 5, False, True, True, False)
            lblMsg.Text = "Gettings vendors from " & AccntAP
            lblMsg.Refresh()
            ' The array and collection are reset before the query, so names from an earlier
            ' company are not carried over.
            ReDim QBCommonBoth.VendorNameAR(0)
            CollectionClear(QBCommonBoth.VendorCollection)
            Dim Ownerid As String = ""
            Dim Fullname As String = ""
            Dim RT As Boolean = qbCommon.VendorQuerySub("", Ownerid, Fullname, True, Nothing, QBCommonBoth.VendorNameAR, "", "", "", "", "")
            If RT Then
                cboVendors.Items.Clear()
                cboVendors.Items.Add("")
                ' -4 marks that no match has been found yet. For names "Acme" and "Xerox Corp",
                ' the items are blank, Acme at 1 and Xerox Corp at 2, so ndx becomes 2. Only the
                ' first match counts.
                Dim ndx As Integer = -4
                For i As Integer = 0 To UBound(QBCommonBoth.VendorNameAR)
                    If QBCommonBoth.VendorNameAR(i) <> "" Then
                        Dim valu = QBCommonBoth.VendorNameAR(i).ToUpper
                        cboVendors.Items.Add(QBCommonBoth.VendorNameAR(i))
                        If ndx < 0 And (valu.Contains("XEROX") OrElse valu.Contains("PAGEPACK")) Then
                            ndx = cboVendors.Items.Count - 1
                        End If
                    End If
                Next
                ' A match can never sit at index 0 because the blank entry is there, so any match
                ' passes this check.
                If ndx > 0 Then cboVendors.SelectedIndex = ndx
                ' The count comes from VendorCollection, not from the combo. For example, 1234
                ' shows as "1,234".
                lblMsg.Text = "Gettings vendors from " & AccntAP &
                            " complete count=" & Format(QBCommonBoth.VendorCollection.Count, "#,###,##0")
                GetVendorsPopulateCBOs = True
            End If
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Get Vendors And Populate2 CBO  Err=" & Err.Number & " " & ex.Message
            ' The inner exception message is added when present, since it often carries the
            ' underlying cause.
            If Not ex.InnerException Is Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            Dim Trce As String = Strings.Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            Call DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        End Try
        ' Runs after both success and failure. A failed query without an exception leaves
        ' pOutReason empty and returns False.
        SetCtls(True)
    End Function

End Class
