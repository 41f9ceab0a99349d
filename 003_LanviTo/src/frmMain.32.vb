' Supports the main import form: it reads the header values for one imported record, checks the
' price markup boxes, and backs out transactions that were just imported. GetHdrData fills
' form-level and shared fields (rep, classes, templates) and returns customer or vendor names
' through ByRef arguments. DoBackOut walks the tracking arrays TxnIDDoneAR, TxnTypeDoneAR and
' TxnDoneObjectListOf that the import filled. In DoingQBOE mode it deletes in batches through
' qbCommonQBOV3.aQB; otherwise it deletes one entry at a time through TxnDelSub. It then calls
' DoBackoutOfDatabase and marks each deleted entry with a "---" prefix so that a rerun skips it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' ClassPurchase and TemplatePurchase are filled again from the purchase combo boxes on each
    ''' GetHdrData call.
    ''' </summary>
    Private ClassPurchase As String
    Private TemplatePurchase As String
    Private sTrnsDate As String
    Private sRefNo As String
    Private TemplateSales As String
    Private PORef As String = ""
    Private ShipDateStr As String = ""

    ''' <summary>
    ''' Returns True once every header step has run. On an error it shows the problem through
    ''' DoErrorsNoReturn and normally returns False. pInOutName is filled only when the caller
    ''' passes it empty; pType starting with "S", or empty, takes the customer path, and "P" with a
    ''' pTrnsType starting with "P" takes the vendor path.
    ''' </summary>
    Private Function GetHdrData(Optional ByRef pInOutName As String = "", Optional ByRef pShipMethod As String = "", Optional ByRef pType As String = "Sales", Optional ByRef pTrnsType As String = "", Optional ByRef pOutNxtName As String = "", Optional ByRef pOutMsg As String = "") As Boolean
        On Error GoTo label

        Dim i As Short
        If Not (MakeAddrArray()) Then
            i = i
        End If
        ' Clears the shared header fields first so that values from the previous record cannot
        ' carry over into this one.
        Rep = ""
        Terms = ""
        UseClass = ""
        ClassSales = ""
        ClassPurchase = ""
        ' When the Rep value read from the input is longer than five characters and the rep
        ' collection is loaded (thisPV 5 or higher), it is treated as a full name. It is replaced
        ' by the Initial of the rep whose FullName matches it ignoring case. A value of five
        ' characters or fewer, or one that matches no rep, is kept unchanged.
        GetIfThereEither(Rep, 38)
        If VB.Len(Rep) > 5 AndAlso SalesRepCollection IsNot Nothing Then
            If thisPV >= 5 Then
                Dim pOutCust As String, pSalesRep As String
                pOutCust = VB.UCase(Rep)
                For Each SalesRepRet In SalesRepCollection
                    pSalesRep = VB.UCase(SalesRepRet.SalesRepEntityRef.FullName.GetValue)
                    If pOutCust = pSalesRep Then
                        Rep = SalesRepRet.Initial.GetValue
                        Exit For
                    End If
                Next SalesRepRet
            End If
        End If
        ' WhereAT records the last step reached, and the error handler adds it to the message.
        WhereAT = "ATH, Line Amt "
        PaymentMethod = ""
        ' The class typed in the combo box is the default; a non-empty DBClassCustomer takes
        ' precedence over it.
        ClassSales = cboClassSales.Text
        If DBClassCustomer <> "" Then
            ClassSales = DBClassCustomer
        End If

        ' Lookups run only when the caller supplied no name. Sales records take the customer field
        ' and the next name from the input.
        If pInOutName = "" Then
            If VB.Left(pType, 1) = "S" Or pType = "" Then
                If (GetFldIfThere(pInOutName, pgmFCustomer)) Then
                End If
                If GetIfThere(pOutNxtName, TheNdxAR, pgmFCustomer, nxtFlds) Then
                End If
            Else
                ' For a purchase record with no vendor, the vendor chosen in cboVendors becomes
                ' both pInOutName and pOutNxtName, and Msg records the row that used it. If
                ' cboVendors is empty, the name stays blank.
                If VB.Left(pType, 1) = "P" And VB.Left(pTrnsType, 1) = "P" Then
                    If cboVendors.Text = "" Then
                    Else
                        WhereAT = "ATH, No Vend 111 "
                        Msg = "No Vendor for record at row=" & Row & " use default Vendor (" & cboVendors.Text & ")"
                        If 1 = 1 Or retB = MsgBoxResult.Yes Then
                            pOutNxtName = pInOutName
                            pInOutName = cboVendors.Text
                            pOutNxtName = pInOutName
                            If pInOutName = "" Then
                                Msg = "Vendor name is missing"
                            End If
                        Else
                        End If
                    End If
                Else
                    If VB.Left(pType, 1) = "P" Then
                    End If
                End If
            End If
            WhereAT = "ATH, sTrnsDate "
        End If
        WhereAT = "ATH, sRefNo "
        sRefNo = "" ' Not used
        ' B4DLM is applied to each combo value before it is stored.
        UseTemplateSales = B4DLM(cboTemplateSales.Text) 'Form dependent
        ClassPurchase = B4DLM(cboClassPurchase.Text)
        TemplatePurchase = B4DLM(cboTemplatePurchase.Text)
        ' A purchase template already set is kept. Otherwise it is taken from the combo using the
        ' extra B4DLM argument, and then from GetIfThereEither if that still yields nothing.
        If UseTemplatePurchase = "" Then
            UseTemplatePurchase = B4DLM(cboTemplatePurchase.Text, "       ~")
            If UseTemplatePurchase = "" Then
                GetIfThereEither(UseTemplatePurchase, 45)
            End If
        Else
        End If
        ' This overwrites the combo value assigned a few steps earlier, so TemplatePurchase always
        ' ends equal to UseTemplatePurchase.
        TemplatePurchase = UseTemplatePurchase
        GetHdrData = True

        fnDebug("Get Hdr Data Exit " & GetHdrData, 5, , True, True)
        Exit Function
' In MyTesting mode the code stops and retries the failing statement. Otherwise the message names
' the row and the WhereAT step and is reported; GetHdrData keeps its default False.
label:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Hdr Data Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then Stop : Resume
        Msg = "A problem in processing is preventing this record from being imported row=" & Row & vbCrLf & Msg
        DoErrorsNoReturn(Msg, "ERROR" & Chr(9) & Chr(9) & Msg, "Click YES to continue, NO to terminate",
     MsgBoxStyle.YesNo, 7, True, False, True, False)
    End Function
    ''' <summary>
    ''' Each edit re-filters the file list. On Error Resume Next ignores errors from a pattern the
    ''' list rejects.
    ''' </summary>
    Private Sub txtPattern_TextChanged(sender As Object, e As EventArgs) Handles txtPattern.TextChanged
        On Error Resume Next
        filInput.Pattern = txtPattern.Text
        filInput.Refresh()
    End Sub

    ''' <summary>
    ''' The six markup boxes share one validator, so a rule changed in DoPriceMarkupValidate applies
    ''' to all of them.
    ''' </summary>
    Private Sub txtPriceMarkupBase_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtPriceMarkupBase.Validating
        DoPriceMarkupValidate(txtPriceMarkupBase, sender, e)
    End Sub
    Private Sub txtPriceMarkupMono_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtPriceMarkupMono.Validating
        DoPriceMarkupValidate(txtPriceMarkupMono, sender, e)
    End Sub
    Private Sub txtPriceMarkupColor_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtPriceMarkupColor.Validating
        DoPriceMarkupValidate(txtPriceMarkupColor, sender, e)
    End Sub
    Private Sub txtPriceMarkupColor1_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtPriceMarkupColor1.Validating
        DoPriceMarkupValidate(txtPriceMarkupColor1, sender, e)
    End Sub
    Private Sub txtPriceMarkupColor2_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtPriceMarkupColor2.Validating
        DoPriceMarkupValidate(txtPriceMarkupColor2, sender, e)
    End Sub
    Private Sub txtPriceMarkupColor3_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtPriceMarkupColor3.Validating
        DoPriceMarkupValidate(txtPriceMarkupColor3, sender, e)
    End Sub
    ''' <summary>
    ''' The trimmed text is written back into the box. The text is checked only while optPriceMarkup
    ''' is checked. Setting e.Cancel keeps focus in the box until the text is fixed. For example,
    ''' "12.5%" becomes "12.5" and passes; "%" becomes "" and fails as not numeric; "abc" fails.
    ''' </summary>
    Private Sub DoPriceMarkupValidate(ByVal pTextBox As TextBox, ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim iPos As Integer = 0 ' indicates where something was found
        Dim pFld As String = "" ' bug if if Set to T
        pTextBox.Text = VB.Trim(pTextBox.Text)
        pFld = pTextBox.Text

        If Me.optPriceMarkup.Checked Then
            If pFld = "" Then
                lblMsg.Text = "Price Markup cannot be blank"
                lblMsg.Refresh()
                MsgBox(lblMsg.Text)
                e.Cancel = True
                Exit Sub
            ElseIf pFld.EndsWith("%") Then
                pFld = VB.Left(pFld, VB.Len(pFld) - 1)
                If Not IsNumeric(pFld) Then
                    lblMsg.Text = "Price Markup % not numeric"
                    lblMsg.Refresh()
                    MsgBox(lblMsg.Text)
                    e.Cancel = True
                    Exit Sub
                End If
            Else
                If Not IsNumeric(pFld) Then
                    lblMsg.Text = "Price Markup not numeric"
                    lblMsg.Refresh()
                    MsgBox(lblMsg.Text)
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If
    End Sub
    Private Sub BackOutToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles BackOutToolStripMenuItem.Click
        Dim sOutReason As String = ""
        DoBackOut(sOutReason)
    End Sub
    ''' <summary>
    ''' Returns True only after the deletions and the database restore both succeed. With no filter
    ''' (Yes at the first prompt), every tracked type is deleted. No leads to a second prompt: Yes
    ''' picks invoices only, No picks bills and checks.
    ''' </summary>
    Function DoBackOut(Optional ByRef pOutReason As String = "") As Boolean
        Dim FilterTxnIDaType() As Object
        Dim pFilterNdx As Integer = 0
        Dim ndx As Integer = 0
        Dim EntityNdx As Integer = 0
        Dim pStatusReason As String = ""
        Dim pCurrID As String = ""
        Dim TheType As String = ""
        Dim pErrCnt As Integer = 0
        Dim pCntDone As Integer = 0
        Dim TypeOfTxn As Object
        Dim SearchTypeName As String = " All Imported Transactions "
        On Error GoTo label


        bStop = False
        ' TxnDoneNdx counts the entries recorded by the import; zero or less means there is
        ' nothing to undo.
        If TxnDoneNdx <= 0 Then
            MsgBox("There are no transactions to backout ")
            Exit Function
        End If
        retB = MsgBox("Confirm Backing out of ALL " & VB.Format(TxnDoneNdx, "#,###,##0") & " transactions just imported." & vbCrLf & vbCrLf &
       "Enter No for more options", MsgBoxStyle.YesNoCancel)
        If retB = MsgBoxResult.Cancel Then
            Exit Function
        ElseIf retB = MsgBoxResult.No Then
            retB = MsgBox("Backout only invoices? Enter Yes, No for Bills and/or Checks", MsgBoxStyle.YesNoCancel)
            If retB = MsgBoxResult.Cancel Then
                Exit Function
            ElseIf retB = MsgBoxResult.Yes Then
                SearchTypeName = " Invoices Only "
                ReDim FilterTxnIDaType(0)
                pFilterNdx = 0
                ' The filter values come from a different enum in each mode, to match what that
                ' mode's delete calls compare against.
                If Not (DoingQBOE) Then
                    FilterTxnIDaType(pFilterNdx) = qbCommonQBOV3.ENTxnDelType.tdtInvoice
                Else
                    FilterTxnIDaType(pFilterNdx) = Intuit.Ipp.Data.TxnTypeEnum.Invoice
                End If
                pFilterNdx = pFilterNdx + 1
            Else
                SearchTypeName = " Bills and/or Checks"
                ReDim FilterTxnIDaType(1)
                pFilterNdx = 0
                If Not (DoingQBOE) Then
                    FilterTxnIDaType(pFilterNdx) = qbCommonQBOV3.ENTxnDelType.tdtBill
                    pFilterNdx = pFilterNdx + 1
                    FilterTxnIDaType(pFilterNdx) = qbCommonQBOV3.ENTxnDelType.tdtCheck
                    pFilterNdx = pFilterNdx + 1
                Else
                    FilterTxnIDaType(pFilterNdx) = Intuit.Ipp.Data.TxnTypeEnum.Bill
                    pFilterNdx = pFilterNdx + 1
                    FilterTxnIDaType(pFilterNdx) = Intuit.Ipp.Data.TxnTypeEnum.Check
                    pFilterNdx = pFilterNdx + 1
                End If
            End If
        End If
        lblMsg.Text = "Backing out of" & SearchTypeName & "transactions "
        lblMsg.Refresh()

        Dim pDefErrorReportCollection As New Collection


        ' The QBOE path makes two batch calls and then jumps to nextTX, which skips the one-by-one
        ' loop below but still restores the database.
        If DoingQBOE Then

            Dim pDeletedAR() As Boolean = Nothing
            ' Only the entries not marked "---" by an earlier back out are sent; pLeftNdx holds their indexes.
            Dim pLeftNdx As List(Of Integer) = Enumerable.Range(0, TxnDoneObjectListOf.Count).Where(Function(i) VB.Left(TxnIDDoneAR(i), 3) <> "---").ToList()
            If Not (qbCommonQBOV3.aQB.QBAPIDeleteFromTxnSub(pLeftNdx.ConvertAll(Function(i) TxnDoneObjectListOf(i)), , , pDeletedAR, pCntDone, pErrCnt, FilterTxnIDaType, pOutReason)) Then
                If retB = MsgBoxResult.Cancel Then
                    GoTo nextLine
                End If
            Else
                ndx = 0
                For Each B In pDeletedAR
                    If B Then
                        ' pDeletedAR lines up by index with pLeftNdx. A "---" prefix marks an
                        ' entry as deleted so that later passes and reruns skip it.
                        TxnIDDoneAR(pLeftNdx(ndx)) = "---" & TxnIDDoneAR(pLeftNdx(ndx))
                    End If
                    ndx = ndx + 1
                Next
            End If

            ' In this second call pDeletedAR is matched by position to the whole
            ' TxnDoneObjectListOf, so ndx maps straight onto TxnIDDoneAR.
            If Not ((qbCommonQBOV3.aQB.QBAPIDeleteFromListSub(TxnDoneObjectListOf, , , pDeletedAR, pCntDone, pErrCnt, FilterTxnIDaType, pOutReason))) Then
                If retB = MsgBoxResult.Cancel Then
                    GoTo nextLine
                End If
            Else
                ndx = 0
                For Each B In pDeletedAR
                    If B Then
                        TxnIDDoneAR(ndx) = "---" & TxnIDDoneAR(ndx)
                    End If
                    ndx = ndx + 1
                Next

            End If
            GoTo nextTX


        End If

        ' The loop runs 0 to TxnDoneNdx inclusive but stops at the array's end. Blank IDs and IDs
        ' already marked "---" are skipped.
        For ndx = 0 To TxnDoneNdx
            If ndx >= TxnIDDoneAR.Length Then
                Exit For
            End If
            pCurrID = TxnIDDoneAR(ndx)
            If pCurrID = "" Then
            ElseIf pCurrID.StartsWith("---") Then
                'Do not delete again if error but was in fact deleted and succeeded on edit screen
            Else
                TypeOfTxn = TxnTypeDoneAR(ndx)
                If FilterTxnIDaType Is Nothing Then
                Else
                    ' A type not in the filter leaves EntityNdx one past UBound. For example, with
                    ' the filter {Bill, Check} (UBound 1), an invoice ends at EntityNdx=2 and is
                    ' skipped.
                    For EntityNdx = 0 To UBound(FilterTxnIDaType)
                        If TypeOfTxn = FilterTxnIDaType(EntityNdx) Then
                            Exit For
                        End If
                    Next EntityNdx
                    If EntityNdx > UBound(FilterTxnIDaType) Then
                        Continue For
                    End If
                End If
                ' DoEvents lets the stop control set bStop. A stop counts as Cancel and goes to
                ' nextLine, so the database restore and the array reset are both skipped.
                DoEvents()
                If bStop Then
                    bStopIgnore = False
                    retB = MsgBoxResult.Cancel
                    GoTo nextLine
                End If
                ' TheType is used only for the log and message text, and defaults to Invoice for
                ' any other type.
                TheType = "Invoice"
                If TypeOfTxn = qbCommonQBOV3.ENTxnDelType.tdtBill Then
                    TheType = "Bill"
                Else
                    If TypeOfTxn = qbCommonQBOV3.ENTxnDelType.tdtCheck Then
                        TheType = "Check"
                    End If
                End If
                ' A success is logged, counted and marked "---" right away, so a later cancel or
                ' rerun cannot delete it twice.
                If TxnDelSub(pCurrID, TypeOfTxn, TxnDoneObjectListOf, True, True, , , , pStatusReason) Then
                    WriteLog("INFO" & Chr(9) & Chr(9) & TxnRefNoDoneAR(ndx) & Chr(9) & "Back out of " & TheType & " successful ")
                    pCntDone = pCntDone + 1
                    TxnIDDoneAR(ndx) = "---" & TxnIDDoneAR(ndx)
                Else
                    ' Each failure asks the user. Cancel at this prompt ends the back out without
                    ' restoring the database, and the counts so far are shown.
                    pErrCnt = pErrCnt + 1
                    pOutReason = "Back out of " & TheType & " Failed " & pStatusReason
                    pOutReason = pOutReason & vbCrLf & "Please note that canceling may cause the database to be out of sync if database is being updated " & vbCrLf
                    DoErrorsNoReturnCancelStop(pOutReason, "WARNING" & Chr(9) & Chr(9) & TxnRefNoDoneAR(ndx) & Chr(9) & pOutReason, "Click YES to continue, NO to terminate, Cancel to STOP ",
                  MsgBoxStyle.YesNo, 7, False, False, True, False)
                    If retB = MsgBoxResult.Cancel Then
                        lblMsg.Text = "Backing out txn cnt=" & CStr(ndx - 1) & " of " & VB.Format(TxnDoneNdx, "#,###,##0") & " Complete Failed=" & VB.Format(pErrCnt, "#,###,##0") & "  Succeeded=" & VB.Format(pCntDone, "#,###,##0")
                        GoTo nextLine
                    End If
                End If
            End If
            lblMsg.Text = "Backing out txn cnt=" & CStr(ndx) & " of " & CStr(TxnDoneNdx) & SearchTypeName
            lblMsg.Refresh()
        Next ndx
nextTX:

        ' When the loop ends normally, ndx is one past its last index, so ndx - 1 shows the last
        ' index handled. For example, with TxnDoneNdx=10 the loop ends at 11 and the label shows
        ' 10.
        lblMsg.Text = "Backing out txn cnt=" & CStr(ndx - 1) & " of " & VB.Format(TxnDoneNdx, "#,###,##0") & " Complete Failed=" & VB.Format(pErrCnt, "#,###,##0") & "  Succeeded=" & VB.Format(pCntDone, "#,###,##0")
        lblMsg.Refresh()
        ' The database restore runs even when some deletions failed; if it fails, the failure is
        ' reported and DoBackOut stays False.
        If Not (DoBackoutOfDatabase(pOutReason)) Then
            pOutReason = "Restore of database failed " & pOutReason
            DoErrorsNoReturnCancel(pOutReason, "WARNING" & Chr(9) & Chr(9) & Chr(9) & pOutReason, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, True, False, True)
        Else
            WriteLog(lblMsg.Text)

            DoBackOut = True
            ' The tracking arrays and object list are reset only after the database restore
            ' succeeds and only when nothing was filtered. After a failure or a back out of some
            ' types they stay, so back out can be run again and the "---" entries are skipped.
            If FilterTxnIDaType Is Nothing Then
            TxnDoneNdx = 0
            ' The arrays are cleared to 201 empty entries so the next import starts recording from
            ' index 0.
            ReDim TxnIDDoneAR(TxnDoneNdx + 200)
            ReDim TxnIDDoneAR(TxnDoneNdx + 200)
            ReDim TxnTypeDoneAR(TxnDoneNdx + 200)
            TxnDoneObjectListOf = New List(Of Object)
            End If

        End If
nextLine:

        fnDebug("Do Back Out Exit " & DoBackOut & " " & pOutReason & " " & lblMsg.Text & " " & SearchTypeName, 5, , True, True)
        Exit Function
' The error is returned in pOutReason and reported. Resume nextLine makes sure the exit debug line
' is still written.
label:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Back Out Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & Chr(9) & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Resume nextLine
    End Function
End Class
