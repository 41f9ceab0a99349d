' Sets up and runs the settings form: it fills the column-letter and account combo boxes, reads
' the ini settings once, saves them on Save or Close, and hides the form instead of closing it so
' its controls keep their values. Folder monitoring is switched on and off here by driving
' frmMain's Timer1 and its Start/Stop menu items. DoCustomDescFld lets other code apply a
' per-column enhancement function to a value. Logical_Form_Load must run before the form is used,
' and it shares the iniRead flag with frmSettings_Load: whichever runs first reads the ini, and
' the other returns early.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports BRIRORO.QBAPIV3Cl
Partial Friend Class frmSettings
	Inherits System.Windows.Forms.Form

	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents chkCustomVCAddAmt2 As System.Windows.Forms.CheckBox

#Region "Property Fields PG4"

#End Region
    Private Sub cboAccntIncome_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAccntIncome.SelectedIndexChanged
        cboReset()
    End Sub

    Private Sub cboReset()

    End Sub
    ''' <summary>
    ''' iniChanged is raised before SaveSettings, as in cmdSaveSettings_Click, and the form is then
    ''' only hidden, so the same instance and its control values are shown next time.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        iniChanged = True
        SaveSettings(Nothing, False, "")
        Me.Hide()
    End Sub

    ''' <summary>
    ''' This form is hidden first, and frmCustomFlds is shown modally only when its own
    ''' Logical_Form_Load returns True. This form stays hidden after the modal form closes.
    ''' </summary>
    Private Sub cmdItemJunpToCustomFlds_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdItemJunpToCustomFlds.Click
        Me.Hide()
        If frmCustomFlds.Logical_Form_Load() Then
            Microsoft.VisualBasic.Compatibility.VB6.ShowForm(frmCustomFlds, Microsoft.VisualBasic.Compatibility.VB6.FormShowConstants.Modal)
        End If
    End Sub

    Private Sub frmSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Click
        cboReset()
    End Sub
    Private Sub chkFolderMonitoringActive_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFolderMonitoringActive.CheckStateChanged
        ' Check changes made before MainComplete is set, such as those made while loading, are
        ' ignored, so loading never starts or stops the timer.
        If MainComplete = False Then
            Exit Sub
        End If
        Dim mFm As frmMain
        mFm = frmMain
        ' Monitoring needs an input file disposition other than "don't rename". Unchecking the box
        ' raises this handler again, which now takes the disable branch and turns off Timer1 and
        ' re-enables the Start menu.
        If chkFolderMonitoringActive.Checked = True And optDispRenameFileDont.Checked Then
            MsgBox("Input file disposition must be set for Folder Monitoring")
            chkFolderMonitoringActive.CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            If (chkFolderMonitoringActive.Checked = True) Then
                ' When the move-to folder does not exist, the handler reports it and exits with
                ' the box still checked and the timer untouched.
                If My.Computer.FileSystem.DirectoryExists(txtDispMoveToFolder.Text) = False Then
                    lblMsg.Text = "Move to folder is invalid " & txtDispMoveToFolder.Text
                    DoErrorsNoReturn(lblMsg.Text, "INFO" & vbTab & lblMsg.Text, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, False)
                    Exit Sub
                End If
                lblMsg.Text = "Folder Monitoring activated but must be started. Timer set for " & txtFolderMonitoringSecs.Text & " secs. Start Now?"
                fnDebug(lblMsg.Text, 5, False, True, True, False)
                ' Only a Yes answer starts the timer. With No, the box stays checked, but the
                ' timer and menus are left as they were.
                retB = MsgBox(lblMsg.Text, vbYesNo)
                If retB = vbYes Then
                    ' The seconds are read with Val, as Timer1's tick reads them, so "30" gives
                    ' 30000 (milliseconds) and a blank box 0.
                    TimerRunningLng = Val(txtFolderMonitoringSecs.Text) * 1000
                    ' The Stop menu item is always set to the opposite of Start, so only one of
                    ' the two is usable at a time.
                    mFm.Timer1.Enabled = True
                    mFm.mnuFolderMonitorStart.Enabled = False
                    mFm.mnuFolderMonitorStop.Enabled = Not (mFm.mnuFolderMonitorStart.Enabled)
                End If
            Else
                ' Unchecking stops the main form's timer at once and makes Start usable again.
                mFm.Timer1.Enabled = False
                mFm.lblMsg.Text = "Folder Monitoring disabled"
                fnDebug(lblMsg.Text, 5, False, True, True, False)
                mFm.mnuFolderMonitorStart.Enabled = True
                mFm.mnuFolderMonitorStop.Enabled = Not (mFm.mnuFolderMonitorStart.Enabled)
            End If
            ' The main form's label ends up with this form's message text, and the local reference
            ' is then released.
            mFm.lblMsg.Text = Me.lblMsg.Text
            mFm = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The text is trimmed even before MainComplete is set. After that, CheckNumerics tests it
    ''' against the range 1 to 4. On failure only a message is shown, because Cancel is set to False
    ''' and focus is not held in the box.
    ''' </summary>
    Private Sub txtAltNameAsLine_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtAltNameAsLine.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        txtAltNameAsLine.Text = Trim(txtAltNameAsLine.Text)
        Dim s As String = ""
        If MainComplete = False Then
            Exit Sub
        End If
        If CheckNumerics(txtAltNameAsLine.Text,
                      1,
                    4,
                        False, False,
                        True, -5, False, s) = False Then
            Cancel = False
            MsgBox("Invalid - must be numeric between " & 1 & " " & 4 & " " & s, MsgBoxStyle.OkOnly)
        End If
		eventArgs.Cancel = Cancel
    End Sub
    ''' <summary>
    ''' Assigning the trimmed text raises TextChanged again only when the text differs, and that
    ''' second pass finds nothing to trim. So a space typed at either end is removed at once.
    ''' </summary>
    Private Sub txtCustNameTrancChars_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCustNameTrancChars.TextChanged
        txtCustNameTrancChars.Text = Trim(txtCustNameTrancChars.Text)
    End Sub
    Private Sub txtPartNoSep_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtPartNoSep.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        ' Only line feeds are stripped; carriage returns stay in the separator.
        txtPartNoSep.Text = VB.Replace(txtPartNoSep.Text, vbLf, "")
		eventArgs.Cancel = Cancel
	End Sub
    ''' <summary>
    ''' The function returns pS unchanged unless thisPV is at least 8 and some enhancement row has
    ''' its column combo equal to pColLetter, its checkbox checked and non-empty function text. The
    ''' first such row wins. For example, with pColLetter "C" and row 2 set to "C", checked, with a
    ''' function, the result is ParseInput of pS with row 2's function.
    ''' </summary>
    Public Function DoCustomDescFld(ByRef pS As String, ByRef pNo As Short, ByRef pColLetter As String) As String
        On Error GoTo L1

        Dim Fun As String
        Dim CNdx As Short

        DoCustomDescFld = pS
        If thisPV < 8 Then Exit Function

        For Each CBO In cboColFldEnhance
            CNdx = cboColFldEnhance.GetIndex(CBO)
            If pColLetter = CBO.Text And chkFldEnhance(CNdx).Checked And (TxtFldEnhanceFun(CNdx).Text <> "") Then
                Fun = TxtFldEnhanceFun(CNdx).Text
                DoCustomDescFld = ParseInput(pS, TxtFldEnhanceFun(CNdx).Text, -22, 0, False, -4, False)
                Exit For
            End If
        Next
L0:
        Exit Function
' On error the return value is still pS, because it was assigned first. In testing the code stops
' and retries the failing line; otherwise the error is reported with Yes/No/Cancel choices.
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Custom Desc Fld Err=" & Ern & Erd
        If MyTesting Then Stop : Resume
        ErrorMsgProcessing.DoErrorsNoReturnStdCancel(Msg, "CRITICAL", "Click YES to continue, NO to terminate, Cancel to STOP ",
               MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)


    End Function
    ''' <summary>
    ''' The function always returns True. Only the first call builds the control collection, fills
    ''' the combos, runs SettingsDoRestOfLoad and reads the ini. When no item type is chosen, the
    ''' second entry (index 1) is selected. Once iniRead is set, later calls return at once.
    ''' </summary>
    Public Function Logical_Form_Load() As Boolean
        Logical_Form_Load = True
        If iniRead Then
            Exit Function
        End If
        CreateCtlCollection(Me, -3)
        loadStuff()
        SettingsDoRestOfLoad()
        ReadIni(Me, True, True, Nothing, False)
        If cboInvItemType.SelectedIndex < 0 Then
            cboInvItemType.SelectedIndex = 1
        End If
        iniRead = True
        Return True
    End Function
Private Sub frmSettings_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Been is Static, so it survives repeated Load events and makes every Load after the first
        ' return immediately.
        Static Been As Boolean
        Dim I As Integer
        Dim J As Integer
        '==========================================================
        'Loads the form

        On Error GoTo L1


        If Been Then
            fnDebug("frmUp Form_Load Entered Been Here Before", 5, False, True, True, False)
            Exit Sub
        Else
            Been = True
        End If
        lblMsg.Text = ""
        lblCopyRight.Text = My.Application.Info.Copyright
        ' The income combo's starting width is kept in twips, converted from its pixel width.
        OrigcboAccntWidth = Compatibility.VB6.PixelsToTwipsX(cboAccntIncome.Width)
        lblMsg.Text = ""
        ' When Logical_Form_Load has already read the ini, iniRead skips the second read here.
        ' When this runs first, it sets iniRead, and Logical_Form_Load then returns without
        ' filling the combos.
        If iniRead Then
            Exit Sub
        End If
        ReadIni(Me, True, True, Nothing, False)
        iniRead = True

        Exit Sub
' Outside testing, the handler only records the error into Msg and leaves the sub.
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "frm Settings Load Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume

    End Sub
''' <summary>
''' The form is hidden without saving, so unsaved edits remain in the controls, neither written nor
''' undone.
''' </summary>
Private Sub cmdReturn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReturn.Click
        Me.Hide()
    End Sub
    ''' <summary>
    ''' The same save as Close, but the form stays open and shows a confirmation.
    ''' </summary>
    Private Sub cmdSaveSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveSettings.Click
        iniChanged = True
        SaveSettings(Nothing, False, "")
        lblMsg.Text = "Settings Saved"
    End Sub
    ''' <summary>
    ''' Fills every combo the form loads from the column list and the account list, then selects
    ''' defaults for the account combos.
    ''' </summary>
    Private Sub loadStuff()
        Dim i As Integer
        Dim j As Integer
        Dim crtint As Integer
        Dim monint As Integer
        Dim SaveCBO As Integer

        Dim revdlm As String = ""
        Dim dlmchr As String = ""
        Dim str1 As String = ""
        Dim str2 As String = ""
        Dim str3 As String = ""
        Dim AcctTypListStr As String = ""
        Dim chkStrtAcct As String = ""
        Dim L2 As String
        Dim Acct, AcctFN, Mactypstr As String
        Dim MacTyp As Object
        Dim yr As Integer

        On Error GoTo L0
        ' Each column combo gets a blank entry at index 0, then ColNames(1) to
        ' ColNames(ColsAZMax). Index i therefore maps to ColNames(i), and index 0 means no column.
        ' For example, ColsAZMax 26 gives 27 items with the blank selected.
        For Each CBO In cboCol
            With CBO
                .Items.Clear()
                .Items.Add("")
                For i = 1 To ColsAZMax
                    .Items.Add(ColNames(i))
                Next
                .SelectedIndex = 0
            End With
        Next

        For Each CBO In cboColFldEnhance
            With CBO
                .Items.Clear()
                .Items.Add("")
                For i = 1 To ColsAZMax
                    .Items.Add(ColNames(i))
                Next
                .SelectedIndex = 0
            End With
        Next

        For Each CBO In cboColAlt
            With CBO
                .Items.Clear()
                .Items.Add("")
                For i = 1 To ColsAZMax
                    .Items.Add(ColNames(i))
                Next
                .SelectedIndex = 0
            End With
        Next

        For Each CBO In cboColIgnore
            With CBO
                .Items.Clear()
                .Items.Add("")
                For i = 1 To ColsAZMax
                    .Items.Add(ColNames(i))
                Next
                .SelectedIndex = 0
            End With
        Next

        SSTab1.SelectedIndex = 0
        ' Outside testing, every tab page after the first whose caption starts with "Tab " is set
        ' invisible. The loop starts at 1, so page 0 is never hidden.
        If MyTesting = False Then
            For i = 1 To SSTab1.TabPages.Count - 1
                If VB.Left(SSTab1.TabPages(i).Text, 4) = "Tab " Then
                    SSTab1.TabPages(i).Visible = False
                End If
            Next
        End If
        cboAccntAsset.Items.Clear()
        cboAccntAsset.Items.Add("")
        SetPVEnables(Me, ToolTip1, "for testing", True, False, False, "internal use")
        For Each CBO In cboColSort
            With CBO
                .Items.Clear()
                .Items.Add("")
                For i = 1 To ColsAZMax
                    .Items.Add(ColNames(i))
                Next
                .SelectedIndex = 0
            End With
        Next

        ' The sales tax state and the three account combos are filled only when QBOpened is True.
        If QBOpened = True Then
            txtSalesTaxState(0).Text = CompanyState

            ' B is True when the account source in use is missing or empty: the QBAPIV3Cl
            ' collection when DoingQBOE is set, the local AccountCollection otherwise. In that
            ' case the accounts are queried once, and the three account combos are reset to a
            ' single blank entry.
            B = ((DoingQBOE AndAlso (QBAPIV3Cl.AccountCollection Is Nothing OrElse QBAPIV3Cl.AccountCollection.Count = 0)) OrElse (DoingQBOE = False AndAlso (AccountCollection Is Nothing OrElse AccountCollection.Count = 0)))
            If B Then
                Do
                    AccountQuerySub("", "", "FullName,Name,Desc,AccountType,IsActive,ParentRef", Not (IncludeRetElNOTSupported), Nothing, Nothing, "")
                Loop Until True = True

                cboAccntAsset.Items.Clear()
                cboAccntAsset.Items.Add("")

                cboAccntCOGS.Items.Clear()
                cboAccntCOGS.Items.Add("")

                cboAccntIncome.Items.Clear()
                cboAccntIncome.Items.Add("")

                lblMsg.Text = ""
            Else
                lblMsg.Text = "QB Not Opened "
            End If

            If DoingQBOE = False Then
                ' ReDim uses the count as the upper bound, so each array has one more slot than
                ' there are accounts. AccountNdx ends equal to the count and is the number of
                ' filled slots.
                i = AccountCollection.Count

                ReDim AccountNameAR(i)
                ReDim AccountFNAR(i)
                ReDim AccountNoAR(i)
                ReDim AccountTypeAR(i)
                ReDim AccountTypeStrAR(i)
                ReDim AccountListIDAR(i)
                ReDim AccountDescAR(i)

                AccountNdx = 0

                For Each AccountRet In AccountCollection
                    QBGetVal(AccountRet.Name, AccountNameAR(AccountNdx), False, False, False)
                    AccountFNAR(AccountNdx) = AccountRet.FullName.GetValue()
                    QBGetVal(AccountRet.AccountNumber, AccountNoAR(AccountNdx), False, False, False)
                    QBGetVal(AccountRet.Desc, AccountDescAR(AccountNdx), False, False, False)
                    AccountTypeStrAR(AccountNdx) = AccountRet.AccountType.GetAsString()
                    AccountTypeAR(AccountNdx) = AccountRet.AccountType.GetValue()
                    AccountNdx = AccountNdx + 1
                Next
            End If

            If DoingQBOE = True Then
                ' When DoingQBOE is set, the account arrays and their count are copied from
                ' QBAPIV3Cl instead of being built from the collection.
                AccountNameAR = VB6.CopyArray(QBAPIV3Cl.AccountNameAR)
                AccountFNAR = VB6.CopyArray(QBAPIV3Cl.AccountFNAR)
                AccountTypeAR = VB6.CopyArray(QBAPIV3Cl.AccountTypeAR)
                AccountTypeStrAR = VB6.CopyArray(QBAPIV3Cl.AccountTypeStrAR)
                AccountDescAR = VB6.CopyArray(QBAPIV3Cl.AccountDescAR)
                AccountListIDAR = VB6.CopyArray(QBAPIV3Cl.AccountIDAR)
                AccountEditSequenceAR = VB6.CopyArray(QBAPIV3Cl.AccountSyncTokenAR)
                AccountNdx = QBAPIV3Cl.AccountNdx
            End If
            For crtint = 0 To AccountNdx - 1 Step 1
                Acct = AccountNameAR(crtint)
                AcctFN = AccountFNAR(crtint)
                If AcctFN = "" Then AcctFN = Acct
                Dim ok As Boolean = True

                B = False
                If chkStrtAcct = "" Then B = True
                If B = False Then ok = False

                Dim NotProc As Boolean = True
                MacTyp = AccountTypeAR(crtint)
                Mactypstr = AccountTypeStrAR(crtint)
                AcctTypListStr = AccountTypeStrAR(crtint)
                str1 = AccountFNAR(crtint)
                ' Display text is the full name (or the plain name when the full name is empty),
                ' space-padded to 25 characters, then seven spaces, "~" and the type. For example,
                ' "Sales" (5 characters) gets 20 spaces, which puts the "~" at column 33; names
                ' longer than 25 characters get no padding.
                yr = 25 - Len(AcctFN)
                If (yr < 0) Then
                    yr = 0
                End If
                L2 = Space(yr) + "       ~"
                Mactypstr = L2 + Mactypstr

                ' Bank accounts are left out of every combo. Income accounts go to the income
                ' combo. CostOfGoodsSold, Expense and OtherExpense accounts go to the COGS combo.
                ' Every other non-Bank account goes to the asset combo as well.
                If AcctTypListStr <> "Bank" Then
                    If AcctTypListStr = "Income" Then
                        cboAccntIncome.Items.Add(AcctFN & Mactypstr)
                        ' Adding items does not select one, so SelectedIndex stays -1 until the
                        ' first matching account, which then becomes the default selection.
                        If cboAccntIncome.SelectedIndex < 0 Then
                            cboAccntIncome.SelectedIndex = cboAccntIncome.Items.Count - 1
                        End If
                    End If
                    If AcctTypListStr = "CostOfGoodsSold" OrElse AcctTypListStr = "Expense" OrElse AcctTypListStr = "OtherExpense" Then
                        cboAccntCOGS.Items.Add(AcctFN & Mactypstr)
                        If cboAccntCOGS.SelectedIndex < 0 Then
                            cboAccntCOGS.SelectedIndex = cboAccntCOGS.Items.Count - 1
                        End If
                    End If
                    cboAccntAsset.Items.Add(AcctFN & Mactypstr)
                    ' The asset combo lists all non-Bank accounts, but it selects by default only
                    ' the first account whose type is other current asset.
                    If MacTyp = Interop.QBFC16.ENAccountType.atOtherCurrentAsset Then
                        If cboAccntAsset.SelectedIndex < 0 Then
                            cboAccntAsset.SelectedIndex = cboAccntAsset.Items.Count - 1
                        End If
                    End If
                End If
            Next
        End If

        i = i

        Exit Sub
L0:
        ' In testing the code stops and retries. Error 438 and the other listed code resume at the
        ' next statement, so one failing account property does not end the load. Any other error
        ' is reported with Yes/No choices.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Settings Load Stuff Err=" & Ern & " hex(" & Hex(Ern) & ") " & Erd
        If MyTesting Then Stop : Resume
        If Ern = ErrFunctionNotSupported438 Or Ern = -2147220725 Then Resume Next
        DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        If MyTesting Then Stop : Resume

End Sub

End Class
