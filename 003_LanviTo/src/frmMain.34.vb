' Event handlers and helpers on the main form. They pick the external output folder and the
' external program, and keep the invoice and payable option checklists consistent. They also point
' the connection string in txtBaseURL at a chosen Access or Excel file, create the pool table, and
' close or disconnect the accounting connection. Several handlers share the MainComplete flag:
' they return at once when it is False, and clear it while they change controls so that handlers
' testing it ignore those changes, then set it back. Both close menu items go through doCloseQB,
' which either asks about disconnecting or takes the answer from pDisconnect.
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub lblTxnFFn_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblExternFileFolder.DoubleClick
        Dim i As Integer = 0
        Dim ts As String = ""
        With Me.FolderBrowserDialog1
            ' Starts the dialog at the folder already shown when it exists, otherwise at ProdPath.
            If My.Computer.FileSystem.DirectoryExists(Me.lblExternFileFolder.Text) Then
                .SelectedPath = Me.lblExternFileFolder.Text
            Else
                .SelectedPath = ProdPath
            End If
            ' The dialog result is not checked, so a cancelled dialog leaves SelectedPath at the
            ' starting folder, and that folder is written back to the label.
            .ShowDialog()
            i = i
            ' SlashAdd is applied before storing, so the label keeps the same trailing-separator
            ' form that doFolderDiaglog writes.
            If .SelectedPath <> "" Then Me.lblExternFileFolder.Text = SlashAdd(.SelectedPath)
        End With
    End Sub

    ''' <summary>
    ''' Hides the purchase and sales template pickers and makes the customer-message combo a simple
    ''' box. Clearing chkExternalFileWrite raises its CheckedChanged handler, which shows its folder
    ''' warnings only while MainComplete is True.
    ''' </summary>
    Private Sub QBOHouseKeeping()
        cboTemplatePurchase.Visible = False : lblTemplatePurchase.Visible = False
        cboTemplateSales.Visible = False : lblTemplateSales.Visible = False

        cboCustMsg.DropDownStyle = ComboBoxStyle.Simple
        chkExternalFileWrite.Checked = False
        chkExternalPgmInvoke.Checked = False
    End Sub

    Private Sub lblExternalPgmInvokeFFn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblExternalPgmInvokeFFn.Click

        Dim sExtPgmPath As String = ""
        Dim sExtPgm As String = ""
        Dim fvi As FileVersionInfo
        Dim sExtPgmVer As String = ""

        ' Ignores clicks while another guarded handler is running or the form is still loading.
        If MainComplete = False Then
            Exit Sub
        End If

        Dim fiEnPgm As IO.FileInfo = Nothing

        MainComplete = False
        lblExternalPgmInvokeFFn.Text = Trim(lblExternalPgmInvokeFFn.Text)
        ' Splits the full path at each backslash. For example, "C:\Tools\x.exe" gives sExtPgm =
        ' "x.exe", and blanking the last part before joining gives sExtPgmPath = "C:\Tools\".
        sAR = Split(lblExternalPgmInvokeFFn.Text, "\")
        If sAR.Length > 0 Then
            sExtPgm = sAR(sAR.Length - 1)
            sAR(sAR.Length - 1) = ""
            sExtPgmPath = Join(sAR, "\")
        End If
        If My.Computer.FileSystem.FileExists(lblExternalPgmInvokeFFn.Text) Then
            ' The version comes from the file's version resource; for a file without one,
            ' FileVersion can be Nothing and the message shows no number.
            fvi = FileVersionInfo.GetVersionInfo(lblExternalPgmInvokeFFn.Text)
            sExtPgmVer = fvi.FileVersion
            lblMsg.Text = sExtPgm & " Ver=" & sExtPgmVer
        Else
            lblMsg.Text = "External Program not found " & lblExternalPgmInvokeFFn.Text
        End If
        ' Restoring the flag here lets the other guarded handlers run again.
        MainComplete = True
    End Sub

    Private Sub lblCustomStatementsPgmFFn_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblExternalPgmInvokeFFn.DoubleClick
        Dim sExtPgmPath As String = ""
        Dim fvi As FileVersionInfo
        Dim sExtPgmVer As String = ""

        Dim sFnName As String = ""
        Dim sExt As String = ""
        Dim sFPath As String = ""
        Dim retBool As Boolean

        If MainComplete = False Then
            Exit Sub
        End If

        ' Any runtime error jumps to L1, which reports it and resumes at L0 so MainComplete is
        ' still set back to True.
        On Error GoTo L1
        MainComplete = False
        lblExternalPgmInvokeFFn.Text = Trim(lblExternalPgmInvokeFFn.Text)
        sAR = Split(lblExternalPgmInvokeFFn.Text, "\")
        If sAR.Length > 0 Then
            sAR(sAR.Length - 1) = ""
            sExtPgmPath = Join(sAR, "\")
        End If

        If My.Computer.FileSystem.FileExists(lblExternalPgmInvokeFFn.Text) Then
            fvi = FileVersionInfo.GetVersionInfo(lblExternalPgmInvokeFFn.Text)
            sExtPgmVer = fvi.FileVersion
            lblMsg.Text = lblExternalPgmInvokeFFn.Text & " Version=" & sExtPgmVer & " was found"
            ' Refresh repaints the message at once, before the modal file browser opens.
            lblMsg.Refresh()
        Else
            lblMsg.Text = "External Program not found " & lblExternalPgmInvokeFFn.Text
            lblMsg.Refresh()
        End If

        ' Browses from AaaTeXEXEPath with an exe filter; the picked full path is then read from
        ' sFPath, and an empty path counts as no change.
        If DoBrowse(AaaTeXEXEPath, sExt, sFPath, "All exe (*.exe)|*.exe|All files (*.*)|*.*", 4, "") = False Then
            lblMsg.Text = "No change "
        Else
            If sFPath = "" Then
                lblMsg.Text = "No change "
            Else
                ' lblExternalPgmInvokeFFn gets the program picked: its folder, with a trailing
                ' backslash, then sExt, the file name.
                sAR = Split(sFPath, "\")
                If sAR.Length > 0 Then
                    sExt = sAR(sAR.Length - 1)
                    sAR(sAR.Length - 1) = ""
                    ' For example, picking "D:\Bin\prog.exe" splits into "D:", "Bin", "prog.exe"
                    ' and joins back to "D:\Bin\" & "prog.exe", the same full path.
                    lblExternalPgmInvokeFFn.Text = Join(sAR, "\") & sExt
                End If
            End If
            retBool = True
        End If
L0:

        MainComplete = True

        ' Logs whether a new program was taken; sFnName is empty here unless the error path filled
        ' it.
        fnDebug("lblCustomStatementsPgmFFn_DoubleClick Exit " & retBool & " " & sFnName, 5, False, True, True, False)

        Exit Sub
L1:
        Ern = Err.Number : Erd = Err.Description
        sFnName = "lblCustomStatementsPgmFFn_DoubleClick Err=" & Ern & " " & Erd
        ' While MyTesting is True the debugger stops, and Resume retries the line that failed.
        If MyTesting = True Then Stop : Resume
        lblMsg.Text = sFnName
        fnDebug(sFnName, 5, False, True, True, False)
        ' Returns to L0 so the flag is restored and the exit is logged on the error path too.
        Resume L0
    End Sub

    ''' <summary>
    ''' Only warns when the folder is blank or missing; the checkbox stays checked either way.
    ''' </summary>
    Private Sub chkExternalFileWrite_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExternalFileWrite.CheckedChanged
        If MainComplete = False Then Exit Sub
        lblExternFileFolder.Text = Trim(lblExternFileFolder.Text)
        If Trim(lblExternFileFolder.Text) = "" Then
            MsgBox("External File Folder must be specified. Currently is blank.")
        ElseIf System.IO.Directory.Exists(lblExternFileFolder.Text) = False Then
            MsgBox("Output Folder Does not exists. Double click on it to change " & lblExternFileFolder.Text)
        End If

        MainComplete = True
    End Sub

    Private Sub lblExternFileFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblExternFileFolder.Click
        doFolderDiaglog("", "")
    End Sub

    ''' <summary>
    ''' Opens the folder dialog at pRootFolder, or at DataPath when none is given. Returns True only
    ''' when a non-empty folder different from the label, compared case-insensitively, was chosen.
    ''' Otherwise the function keeps its default False and reports "No Change".
    ''' </summary>
    Public Function doFolderDiaglog(Optional ByVal pRootFolder As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer = 0
        Dim s As String
        If pRootFolder = "" Then pRootFolder = DataPath
        With Me.FolderBrowserDialog1
            .SelectedPath = pRootFolder
            .ShowDialog()
            i = i
            s = .SelectedPath
            ' UCase on both sides makes "c:\out" and "C:\OUT" count as the same folder.
            If s = "" OrElse UCase(lblExternFileFolder.Text) = UCase(s) Then
                lblMsg.Text = "No Change"
            Else
                lblExternFileFolder.Text = SlashAdd(s)
                doFolderDiaglog = True
            End If
        End With
    End Function

    Private Sub txtExternalOutputEarlyNoOfTrans_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtExternalOutputEarlyNoOfTrans.Validating
        Dim sStr As String = ""
        Dim sStr2 As String = ""
        Dim ts As String = ""
        If MainComplete = False Then
            Exit Sub
        End If
        MainComplete = False
        txtExternalOutputEarlyNoOfTrans.Text = Trim(txtExternalOutputEarlyNoOfTrans.Text)
        sStr = txtExternalOutputEarlyNoOfTrans.Text
        ' CheckNumerics accepts 0 through 10000; on failure its detail text comes back in sStr2
        ' and is appended to the message.
        If CheckNumerics(sStr, 0, 10000, True, False, True, -5, False, sStr2) = False Then
            MsgBox("Invalid value - must be between 0-" & 10000 & " " & sStr2)
            ' Cancelling the Validating event keeps focus in the text box until a valid number is
            ' entered.
            e.Cancel = True
        End If
        MainComplete = True
    End Sub

    Private Sub lstOptSettingsInvoice_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstOptSettingsInvoice.SelectedIndexChanged
        Dim i As Integer
        Dim ts As String = ""

        If MainComplete = False Then
            Exit Sub
        End If

        i = lstOptSettingsInvoice.SelectedIndex
        ' The flag is saved and restored rather than forced to True, so the handler leaves it as
        ' it found it.
        Dim savMC As Boolean = MainComplete

        ' Below edition level 7, item 2 cannot stay checked; it is unchecked with the flag cleared
        ' so guarded handlers ignore the change.
        If thisPV < 7 AndAlso lstOptSettingsInvoice.GetItemChecked(2) = True Then
            ' not gold or higher
            MainComplete = False : lstOptSettingsInvoice.SetItemChecked(2, False)
            lblMsg.Text = "Preferred Delivery method not supported in this Edition of this program (LanviTo). Gold or better Edition required "
            MsgBox(lblMsg.Text)
        ElseIf i = lstOptSettingsInvoiceSetPreferenceEn Then
            If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceSetPreferenceEn) = True Then
                MainComplete = False
                If qbCommon.IsDeliveryMethodNOTSupported = True Then
                    lblMsg.Text = "Delivery method not supported in your version of " & AccntAP
                    lstOptSettingsInvoice.SetItemChecked(lstOptSettingsInvoiceSetPreferenceEn, False)
                    MsgBox(lblMsg.Text)
                Else
                    lstOptSettingsInvoice.SetItemChecked(lstOptSettingsInvoiceSetToEmailEn, False) : lstOptSettingsInvoice.SetItemChecked(lstOptSettingsInvoiceSetToPrintEn, False)
                End If
            End If
        ElseIf i = lstOptSettingsInvoiceSetToPrintEn Then
            If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceSetToPrintEn) = True Then
                MainComplete = False
                lstOptSettingsInvoice.SetItemChecked(lstOptSettingsInvoiceSetPreferenceEn, False)
            End If
        ElseIf i = lstOptSettingsInvoiceSetToEmailEn Then
            If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceSetToEmailEn) = True Then
                MainComplete = False
                lstOptSettingsInvoice.SetItemChecked(lstOptSettingsInvoiceSetPreferenceEn, False)
            End If
        ElseIf i = lstOptSettingsInvoicesDontBreakOnQBNmEn Then
            If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoicesDontBreakOnQBNmEn) = True Then
                MainComplete = False
                lstOptSettingsInvoice.SetItemChecked(lstOptSettingsInvoicesDontBreakOnInNmEn, False)
            End If
        ElseIf i = lstOptSettingsInvoicesDontBreakOnInNmEn Then
            If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoicesDontBreakOnInNmEn) = True Then
                MainComplete = False
                lstOptSettingsInvoice.SetItemChecked(lstOptSettingsInvoicesDontBreakOnQBNmEn, False)
            End If
        End If
        MainComplete = savMC
    End Sub

    ''' <summary>
    ''' Adds a PoolName column to the customer items table and then creates the pools table with an
    ''' auto-numbered PoolId and a unique PoolName. On either failure the user is asked whether to
    ''' continue.
    ''' </summary>
    Private Sub cmdCreatePooling_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreatePooling.Click
        Dim sMsg As String = ""
        Dim sSqlCustD As String = ""

        On Error GoTo L2
        sMsg = ""


        sSqlCustD = "ALTER Table " & DBTabNameCustomerItems & " ADD COLUMN PoolName CHAR "
        ' Both statements run through ODBCSQLExec on ODBCCon; on failure sMsg carries the driver
        ' detail into the prompt.
        If ODBCSQLExec(ODBCCon, sSqlCustD, -1, ODBCRSCustomerItems, 2, -1, True, sMsg) = False Then
            sMsg = "Failed to create PoolName in " & DBTabNameCustomerItems & ". Continue with Creating table?" & vbCrLf & sMsg
            ErrorMsgProcessing.DoErrorsNoReturn(sMsg, "ERROR" & vbTab & vbTab & vbTab & sMsg, "", MsgBoxStyle.YesNo, -4, True, False, True, False)
            ' The YesNo answer is read from retB just after the prompt; any answer other than Yes
            ' stops before the next statement.
            If retB <> MsgBoxResult.Yes Then Exit Sub
        End If

        ' All data columns are declared CHAR, including the quantity and price columns.
        sSqlCustD = "CREATE TABLE " & DBTabNamePools & " (PoolId COUNTER, " & "PoolName CHAR CONSTRAINT PoolName UNIQUE, CustomerName CHAR, Active CHAR, " & "MonoInclQty CHAR, ColorInclyQty CHAR, Color1InclQty CHAR, Color2InclQty CHAR, Color3InclQty CHAR, " & "MonoOverPrice CHAR, ColorOverPriceyQty CHAR, Color1OverPriceQty CHAR, Color2OverPriceQty CHAR, Color3OverPriceQty CHAR) "
        If ODBCSQLExec(ODBCCon, sSqlCustD, -1, ODBCRSCustomerItems, 2, -1, True, sMsg) = False Then
            sMsg = "Failed to create PoolName in " & DBTabNameCustomerItems & ". Continue with Creating table?" & vbCrLf & sMsg
            ErrorMsgProcessing.DoErrorsNoReturn(sMsg, "ERROR" & vbTab & vbTab & vbTab & sMsg, "", MsgBoxStyle.YesNo, -4, True, False, True, False)
            If retB <> MsgBoxResult.Yes Then Exit Sub
        End If
L0:
        Exit Sub
L2:
        Ern = Err.Number : Erd = Err.Description : sMsg = " cmd Create Pooling Click " & Ern & " " & Erd & " " & WhereAT
        ' While MyTesting is True the debugger stops, and Resume retries the failing statement.
        If MyTesting = True Then Stop : Resume
        ' retB is cleared before the error prompt so no earlier answer is left in it.
        retB = 0
        ErrorMsgProcessing.DoErrorsNoReturn(sMsg, "ERROR" & vbTab & vbTab & vbTab & sMsg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Resume L0
    End Sub
    ''' <summary>
    ''' Lets the user pick the database file and rewrites the DATA SOURCE part of the connection
    ''' string in txtBaseURL to point at it. The file filter follows the Access or Excel option.
    ''' </summary>
    Private Sub cmdBrowse4DB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse4DB.Click
        Dim i As Integer = 0
        Dim ie, ie2 As Integer
        Dim sFpath As String = ""
        Dim s As String = ""
        Dim sPath As String
        Dim sInitPath As String
        Dim sFName As String = ""
        Dim sFilter As String
        Dim sConnStr As String = ""
        Dim sMsg As String = ""

        Dim sFnName As String = "cmdBrowse 4 Datbase click Entered "
        fnDebug(sFnName, 5, False, True, True, False)

        sInitPath = ""
        If Me.optDBAccess.Checked = True Then
            sFilter = "All Access (*.*db*)|*.*db*|All files (*.*)|*.*"
        ElseIf Me.optDBExcel.Checked = True Then
            sFilter = "All Excel (*.xls*)|*.xls*|All files (*.*)|*.*"
        End If

        sPath = Me.txtBaseURL.Text


        ' Browses from lblPath.Text; the picked full path is then read from sFName.
        If DoBrowse(lblPath.Text, , sFName, sFilter, 0, sMsg) = True Then
            lblMsg.Text = ""
            sAR = Split(sFName, "\")
            If sAR.Length > 0 Then
                sFpath = sAR.Last
                i = i
                s = txtBaseURL.Text
                Dim AccessDataMark As String = "DATA SOURCE="

                If Me.optDBExcel.Checked = True Then
                    i = s.ToUpper.IndexOf("DATA SOURCE=")
                    ' Without a DATA SOURCE keyword, the connection string is left unchanged and
                    ' only a message is shown.
                    If i < 0 Then sMsg = "Cound not find data source keywords" : lblMsg.Text = sMsg : Exit Sub
                    ie = s.ToUpper.IndexOf("'", i)
                    ie2 = s.ToUpper.IndexOf(";", i)
                    If ie2 < 0 Then ie2 = Len(s)
                    If ie <= 0 AndAlso ie2 > 0 Then ie = ie2
                    ' Joining the split parts again without blanking any rebuilds the full picked
                    ' path for the caption and the new string.
                    grpGeneralMain.Text = "Database=" & Join(sAR, "\")
                    ' Keeps the text before the keyword and everything from the next ";" onward
                    ' (nothing when no ";" follows), and writes the keyword in upper case. Example:
                    ' "Provider=P;Data Source='C:\a.mdb';X=1" with D:\b.mdb picked becomes "Provider=P;DATA
                    ' SOURCE='D:\b.mdb';X=1".
                    sConnStr = Microsoft.VisualBasic.Left(s, i) & "DATA SOURCE=" & "'" & Join(sAR, "\") & "'" & Mid(s, ie2 + 1)
                    i = i
                    Me.txtBaseURL.Text = sConnStr
                ElseIf Me.optDBAccess.Checked = True Then
                    ' The Access branch repeats the Excel rewrite, with the keyword held in
                    ' AccessDataMark.
                    i = s.ToUpper.IndexOf(AccessDataMark)
                    If i < 0 Then sMsg = "Cound not find data source keywords" : lblMsg.Text = sMsg : Exit Sub
                    ie = s.ToUpper.IndexOf("'", i)
                    ie2 = s.ToUpper.IndexOf(";", i)
                    If ie2 < 0 Then ie2 = Len(s)
                    If ie <= 0 AndAlso ie2 > 0 Then ie = ie2
                    grpGeneralMain.Text = "Database=" & Join(sAR, "\")
                    sConnStr = Microsoft.VisualBasic.Left(s, i) & "DATA SOURCE=" & "'" & Join(sAR, "\") & "'" & Mid(s, ie2 + 1)
                    i = i
                    Me.txtBaseURL.Text = sConnStr
                End If
            End If
            fnDebug("cmd Browse 4 DB exit ", 5, False, True, True, False)
        Else
            i = i
        End If
    End Sub

    ''' <summary>
    ''' Reads the database file path back out of the DATA SOURCE part of txtBaseURL. It returns an
    ''' empty string with pOutReason set when the keyword is missing, or when neither option is
    ''' checked.
    ''' </summary>
    Private Function GetDBNameFromConnStr(Optional ByRef pOutReason As String = "") As String
        Dim ib, ie, ie2 As Integer
        Dim s, t As String
        Dim sDBFilePath As String = ""

        pOutReason = ""

        ' retB is cleared before the work starts so the Catch branch's error prompt does not find
        ' an earlier answer in it.
        retB = 0

        Dim AccessDataMark As String = "DATA SOURCE="
        Try
            s = txtBaseURL.Text
            If Me.optDBExcel.Checked = True Then
                ib = s.ToUpper.IndexOf("DATA SOURCE=")
                If ib < 0 Then
                    pOutReason = "Cound not find Excel data source keywords" : Exit Try

                End If
                ' Adding the keyword length plus 2 skips past the opening quote and also turns the
                ' 0-based index into Mid's 1-based start. For "Data Source='C:\a.mdb';X=1", ib
                ' becomes 14, the closing quote is at 21, and Mid(s, 14, 8) gives "C:\a.mdb".
                ib = ib + ("DATA SOURCE=".Length + 2)
                ie = s.IndexOf("'", ib)
                ie2 = s.IndexOf(";", ib)
                ' Without a closing quote the path ends at the next ";". When neither follows, the
                ' length becomes negative, Mid raises an exception, and the Catch reports it.
                If ie <= 0 AndAlso ie2 > 0 Then ie = ie2
                sDBFilePath = Mid(s, ib, ie - ib + 1)
            ElseIf Me.optDBAccess.Checked = True Then
                ib = s.ToUpper.IndexOf(AccessDataMark)
                If ib < 0 Then
                    pOutReason = "Cound not find Access data source keywords" : Exit Try

                End If
                ib = ib + (AccessDataMark.Length + 2)
                ie = s.IndexOf("'", ib)
                ie2 = s.IndexOf(";", ib)
                If ie <= 0 AndAlso ie2 > 0 Then ie = ie2
                sDBFilePath = Mid(s, ib, ie - ib + 1)
            End If


        Catch ex As Exception
            ' The reason combines the error number, the message and any inner exception message,
            ' and is also shown to the user below.
            pOutReason = "Get DB Name From Conn Str Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If

            If MyTesting = True Then Stop
            ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        End Try
L0:
        ' Logs the extracted path and the reason on every exit, successful or not.
        fnDebug("Get DB Name From Conn Str Exit " & sDBFilePath & ", Reason=" & pOutReason, 5, False, True, True, False)
        Return sDBFilePath

    End Function

    ''' <summary>
    ''' Keeps the Billable and not-Billable items exclusive: when both are checked, the one that was
    ''' not just selected is unchecked. The flag is cleared around the change so guarded handlers
    ''' ignore it.
    ''' </summary>
    Private Sub lstOptSettingsPayable_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstOptSettingsPayable.SelectedIndexChanged
        Dim i As Integer

        If MainComplete = False Then
            Exit Sub
        End If

        i = lstOptSettingsPayable.SelectedIndex

        MainComplete = False
        If i = lstOptSettingsPayableBillableEn Then
            If lstOptSettingsPayable.GetItemChecked(lstOptSettingsPayableBillableEn) = True AndAlso lstOptSettingsPayable.GetItemChecked(lstOptSettingsPayableBillableNOTEn) = True Then
                lstOptSettingsPayable.SetItemChecked(lstOptSettingsPayableBillableNOTEn, False)
            End If
        ElseIf i = lstOptSettingsPayableBillableNOTEn Then
            If lstOptSettingsPayable.GetItemChecked(lstOptSettingsPayableBillableEn) = True AndAlso lstOptSettingsPayable.GetItemChecked(lstOptSettingsPayableBillableNOTEn) = True Then
                lstOptSettingsPayable.SetItemChecked(lstOptSettingsPayableBillableEn, False)
            End If
        End If

        MainComplete = True
    End Sub

    Private Sub cboOptFiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOptFiles.SelectedIndexChanged
        ' Text starting with "S", or empty text, allows picking one input file and hides the merge
        ' prefix. Text starting with "M" allows multiple files and shows the prefix. Any other
        ' text leaves both unchanged.
        If cboOptFiles.Text = "" OrElse cboOptFiles.Text.StartsWith("S") Then
            Me.filInput.SelectionMode = SelectionMode.One
            Me.txtMergePrefix.Visible = False
            Me.lblMergePrefix.Visible = Me.txtMergePrefix.Visible
        ElseIf cboOptFiles.Text.StartsWith("M") Then
            Me.filInput.SelectionMode = SelectionMode.MultiExtended
            Me.txtMergePrefix.Visible = True
            Me.lblMergePrefix.Visible = Me.txtMergePrefix.Visible
        End If
    End Sub

    Private Sub mnuSendTroubleShooting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSendTroubleShooting.Click
        Dim LorveTorTroubleShootingURL As String = "https://downloads.example/TroubleShooting.exe"
        Dim sDist As String = ""
        ' retB holds the Yes or No answer first, then the ShellExecute return value.
        retB = MsgBox("Download LorveTor's TroubleShooting program to gather troubleshooting files?" & vbCrLf & vbCrLf & LorveTorTroubleShootingURL, MsgBoxStyle.YesNo)
        If retB = MsgBoxResult.Yes Then

            ' Closes the error log before the download starts.
            ErrorMsgProcessing.CloseErrLog(sDist)
            MsgBox("Please Download, run and follow the directions by the numbers." & vbCrLf & "Please make sure the date/time range covers the date/times in question")
            ' ShellExecute with a web address opens it in the default handler, with LorveTorPath
            ' as the working folder.
            retB = ShellExecute(0, vbNullString, LorveTorTroubleShootingURL, vbNullString, LorveTorPath, SW_NORMAL)
        End If


    End Sub

    ''' <summary>
    ''' Acts only when DoingQBOE is True and a realm is connected. After a Yes, it disconnects
    ''' through FormQBConnectDist, reports whether the realm is now gone, and closes the connection.
    ''' Controls are disabled while closing and re-enabled on every exit.
    ''' </summary>
    Public Sub mnuCloseOpenQB_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCloseOpenQB.Click
        Dim pOutReason As String = ""

        If DoingQBOE = True Then
            If QBOpened = False Then
                lblMsg.Text = "QuickBooks Already Closed"
            End If
            Text = OrigCaption & " " & pvLevelsAR(thisPV) & " Edition "

            ' A missing profile, a missing realmId or a realmId of 0 all mean no realm is
            ' connected, so nothing is asked.
            If _ippRealmOAuthProfile Is Nothing OrElse _ippRealmOAuthProfile.realmId Is Nothing OrElse _ippRealmOAuthProfile.realmId = 0 Then
                L = L
            Else
                retB = MsgBox("Disconnect from " & AccntAP & " also?" & vbCrLf & "Requires re-connection/re-authorization either from the File, Open/Connect QuickBooks menu," & vbCrLf & "or the QuickBooks Connect screen when the program is started. ", MsgBoxStyle.YesNo)
                If retB = MsgBoxResult.Yes Then
                    FormQBConnectDist.Logical_Form_Load(False, False, True, False, "", pOutReason)
                    ' The realm is checked again after the disconnect call so the message reflects
                    ' the actual result.
                    If _ippRealmOAuthProfile Is Nothing OrElse _ippRealmOAuthProfile.realmId Is Nothing OrElse _ippRealmOAuthProfile.realmId = 0 Then
                        lblMsg.Text = "Disconnected "
                    Else
                        lblMsg.Text = " Still Connected "
                    End If
                    SetCtls(False)

                    fnDebug("mnu Close QB - Disconneted / closing ", 5, False, True, True, False)
                    qbCommonQBOV3.QBClose()
                    lblMsg.Text = lblMsg.Text & " QuickBooks Closed "
                    Text = OrigCaption & " " & pvLevelsAR(thisPV) & " Edition "
                End If
            End If
        End If

        SetCtls(True)
    End Sub

    Private Sub mnuDisconnectFromQB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDisconnectFromQB.Click
        Dim sFnName As String = ""
        Dim sDist As String = ""

        doCloseQB(Nothing, sFnName, sDist)
    End Sub

    Public Sub mnuQBClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuQBClose.Click
        Dim sFnName As String = ""
        Dim sDist As String = ""
        doCloseQB(Nothing, sFnName, sDist)
    End Sub

    ''' <summary>
    ''' Empty; the menu handlers call doCloseQB instead.
    ''' </summary>
    Private Sub doCloseQBNG(Optional ByVal pDisconnect As Object = Nothing, Optional ByVal pDoAsChkBoxDiscStr As String = "")
    End Sub
    ''' <summary>
    ''' Closes the accounting connection. The desktop path closes directly through qbCommon. The
    ''' online path, when a realm is connected, closes through qbCommonQBOV3, and disconnects first
    ''' if the answer is Yes. When pDisconnect is Nothing the user is asked; otherwise
    ''' CBool(pDisconnect) gives the answer without a prompt.
    ''' </summary>
    Private Sub doCloseQB(Optional ByVal pDisconnect As Object = Nothing, Optional ByVal pDoAsChkBoxDiscStr As String = "", Optional ByRef pOutReason As String = "")
        pOutReason = ""
        If QBOpened = False Then
            lblMsg.Text = "QuickBooks Already Closed"
        End If
        Text = OrigCaption & " " & pvLevelsAR(thisPV) & " Edition "

        If DoingQBOE = False Then
            qbCommon.QBClose()
        Else
            ' With no connected realm, this path closes nothing and only refreshes the menus and
            ' controls below.
            If _ippRealmOAuthProfile Is Nothing OrElse _ippRealmOAuthProfile.realmId Is Nothing OrElse _ippRealmOAuthProfile.realmId = 0 Then
                L = L
            Else
                If pDisconnect Is Nothing Then
                    retB = MsgBox("Disconnect from " & AccntAP & " also?" & vbCrLf & "Requires re-connection/re-authorization either from the File, Open/Connect QuickBooks menu," & vbCrLf & "or the QuickBooks Connect screen when the program is started. ", MsgBoxStyle.YesNo)
                Else
                    If CBool(pDisconnect) = True Then
                        retB = MsgBoxResult.Yes
                    Else
                        retB = MsgBoxResult.No
                    End If
                End If
                If retB = MsgBoxResult.Yes Then
                    ' Uses the same disconnect call and re-check as mnuCloseOpenQB_Click.
                    FormQBConnectDist.Logical_Form_Load(False, False, True, False, "", pOutReason)
                    If _ippRealmOAuthProfile Is Nothing OrElse _ippRealmOAuthProfile.realmId Is Nothing OrElse _ippRealmOAuthProfile.realmId = 0 Then
                        lblMsg.Text = "Disconnected "
                    Else
                        lblMsg.Text = " Still Connected "
                    End If
                    SetCtls(False)

                    fnDebug("mnu Close QB - Disconneted / closing ", 5, False, True, True, False)
                    qbCommonQBOV3.QBClose()
                    lblMsg.Text = lblMsg.Text & " QuickBooks Closed "
                    Text = OrigCaption & " " & pvLevelsAR(thisPV) & " Edition "
                Else
                    qbCommonQBOV3.QBClose()
                End If
            End If
        End If

        ' Both close menu items follow QBOpened, so they are disabled once the connection is
        ' closed.
        mnuQBClose.Enabled = QBOpened : mnuDisconnectFromQB.Enabled = QBOpened
        SetCtls(True)
    End Sub


End Class
