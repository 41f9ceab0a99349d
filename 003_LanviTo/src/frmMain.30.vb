' Handles the main form's profile selection, the mirroring of transaction-type options, on-demand
' filling of item and payroll combo boxes, and choosing and importing input files. State passes
' through shared CommonM fields such as ProfileName, iniFn, iniFFn, retB, DoingTrns, Fn, sAR and
' WhereAT, so a value set in one handler is read by another. Most handlers do nothing until
' CommonM.MainComplete is set, and they wrap long work in SetCtls(False) and SetCtls(True).
' Failures are caught by On Error handlers that store the error number and description in CommonM.
' They then report it through ErrorMsgProcessing, or break into the debugger and retry when
' CommonM.MyTesting is set.
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.Office.Interop

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picks the running profile and reads the first line of its .Apf file to find which ini file
    ''' to load. It returns True on the normal path. After an error it returns the default False,
    ''' once ErrorMsgProcessing has shown the message.
    ''' </summary>
    Private Function DoProfiles(ByRef pINIInitialValsAR() As String) As Boolean

        On Error GoTo ERH
        Dim i As Integer
        Dim thisFN As String
        Dim thisPath As String
        Dim thisINI As String
        Dim ary() As String
        Dim u As Short 'ubound
        Dim thisPName As String
        Dim addpath As Short
        ' With no profile files listed, nothing is selected or read, and the function still
        ' returns True.
        If filProfiles.Items.Count > 0 Then 'GLOBALPrf
            System.Windows.Forms.Cursor.Current = Cursors.Default
            ' The combo box is refilled before matching, because the loop below reads its entries
            ' by position.
            LoadCBOProfiles()
            'this is the profile list box at this time contais all the profiles ''GLOBALPrf
            If CommonM.ProfileName = "" Then 'GLOBALG
                CommonM.fnDebug("Load no profile name ", 5, False, True, True, False) 'GLOBALG
                'call up frmProfiles form for user to select profile from listbox, name(s) should already be populated
                frmProfiles.ShowDialog()
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Else 'GLOBALG
                CommonM.fnDebug("Load still profile name=" & CommonM.ProfileName, 5, False, True, True, False) 'GLOBALG
            End If 'GLOBALG
            If CommonM.ProfileName = "" Then 'GLOBALG
                CommonM.fnDebug("Load still no profile name ", 5, False, True, True, False) 'GLOBALG
                ' Entry 0 stands for running without a profile.
                cboProfiles.SelectedIndex = 0 'GLOBALG
            Else 'GLOBALG
                CommonM.fnDebug("Load still profile name now=" & CommonM.ProfileName, 5, False, True, True, False) 'GLOBALG
                ' Combo entries are compared from index 1, so a name found at combo entry 3 leaves
                ' i = 2 for the file lookup below.
                For i = 0 To filProfiles.Items.Count - 1 'GLOBALPrf
                    thisPName = VB6.Support.GetItemString(cboProfiles, i + 1) 'GLOBALG
                    If thisPName = CommonM.ProfileName Then 'GLOBALG
                        cboProfiles.SelectedIndex = i + 1 'GLOBALG
                        Exit For 'GLOBALG
                    End If 'GLOBALG
                Next i
                thisPath = filProfiles.Path 'GLOBALPrf
                ' Adds the trailing backslash so the file name can be appended directly.
                If VB.Right(thisPath, 1) <> "\" Then thisPath = thisPath & "\" 'GLOBALG
                ' After Exit For, i still indexes the matching profile, so this relies on
                ' cboProfiles entry i+1 lining up with filProfiles entry i. Entry 0 of cboProfiles
                ' has no matching file.
                ' With no match, i is past the list: the profile's own .Apf is named, so the check below asks.
                thisFN = thisPath & If(i < filProfiles.Items.Count, filProfiles.Items(i), CommonM.ProfileName & ".Apf") 'GLOBALPrf
                ' A missing .Apf file does not stop the function. The user is asked whether to
                ' continue, and no ini file is read.
                If Not My.Computer.FileSystem.FileExists(thisFN) Then 'GLOBALG
                    CommonM.Msg = "Profile file " & thisFN & " Not found. Continue?" 'GLOBALG
                    ErrorMsgProcessing.DoErrorsNoReturn(CommonM.Msg, "CRITICAL" & vbTab & CommonM.Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, False)
                Else
                    CommonM.fnDebug("Load processing profile name=" & CommonM.ProfileName & " " & thisFN, 5, False, True, True, False) 'GLOBALG
                    ' File number 1 is opened and closed here, and only the first line is read.
                    FileOpen(1, thisFN, OpenMode.Input)
                    thisPath = LineInput(1) 'thispath is lineinput of ini filePrf
                    FileClose(1)
                    ' The line must hold exactly one "=". For example "INI=Client1" splits into
                    ' two parts, so u = 1. A line with no "=" or with two of them gives another u,
                    ' and the profile is silently not applied.
                    ary = Split(thisPath, "=")
                    u = UBound(ary) 'GLOBALG
                    If u = 1 Then
                        CommonM.Msg = "Profile Name Running = " & CommonM.ProfileName 'GLOBALG
                        ErrorMsgProcessing.DoErrorsNoReturnCancel(CommonM.Msg, "INFO", "Click YES to continue, NO to terminate, Cancel To Not use the profile", MsgBoxStyle.YesNo, 7, False, False, True)
                        ' Cancel clears the profile name, so no ini is read and the combo text is
                        ' left unchanged.
                        If CommonM.retB = vbCancel Then
                            CommonM.ProfileName = "" 'GLOBALG
                        Else
                            ' An empty value after "=" keeps whatever iniFn already held.
                            If ary(1) <> "" Then 'GLOBALG
                                CommonM.iniFn = ary(1) 'iniFn=ThisIni is file name only
                                ' The extension test ignores case. "Client1" becomes
                                ' "Client1.ini", while "Client1.INI" is left as it is.
                                If UCase(VB.Right(CommonM.iniFn, 4)) <> ".INI" Then  'GLOBALG
                                    CommonM.iniFn = CommonM.iniFn & ".ini"
                                End If
                            End If
                            ' The ini file is always looked up in the production folder, whatever
                            ' folder the .Apf came from.
                            CommonM.iniFFn = OSCommon.ProdPath & CommonM.iniFn 'iniFFN is fully qualified file name processing from prod path

                            ' When DoNewProfile is set, ReadIni is skipped and the initial-values
                            ' array passed in by reference stays untouched.
                            If Not DoNewProfile Then 'this is set in the new profile screen and if user cancela returned true
                                CommonM.ReadIni(Me, False, True, pINIInitialValsAR, True)
                            End If
                            ' Shows the running profile's name in the combo box.
                            cboProfiles.Text = CommonM.ProfileName 'GLOBALG
                        End If
                    End If
                End If
            End If
        End If 'filProfiles.Items.Count > 0
        Return True 'GLOBALG

ERH:
        CommonM.Ern = Err.Number
        CommonM.Erd = Err.Description
        CommonM.Msg = "Do Profiles Err=" & CommonM.Ern & " " & CommonM.Erd & " " & CommonM.WhereAT & " stack trace=" & Err.GetException.StackTrace    'GLOBALG
        If CommonM.MyTesting Then
            System.Diagnostics.Debugger.Break()
            ' Resume retries the failing statement while debugging.
            Resume
        End If
        ErrorMsgProcessing.DoErrorsNoReturn(CommonM.Msg, "ERROR" & vbTab & CommonM.Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

    ''' <summary>
    ''' Copies the checked transaction option onto frmInternal and records its kind in
    ''' CommonM.DoingTrns. With no option checked, DoingTrns stays empty. It returns True, or False
    ''' after an error has been reported.
    ''' </summary>
    Public Function SetupOptTempFromOpts(Optional ByRef pReportErr As Boolean = True) As Boolean
        On Error GoTo ERH
        'Sets up the common form options from the local ones
        CommonM.DoingTrns = ""
        If optInvoice.Checked Then
            frmInternal.optTempInvoice.Checked = True
            CommonM.DoingTrns = "INVOICE"
        End If
        ' This test is separate from the invoice test. If Invoice and Bill were both checked,
        ' DoingTrns would end as "BILL", with both temp options set.
        If OptBill.Checked Then
            frmInternal.optTempBill.Checked = True
            CommonM.DoingTrns = "BILL"
        ElseIf optCheck.Checked Then
            frmInternal.optTempCheck.Checked = True
            CommonM.DoingTrns = "CHECK"
        End If
        Return True

ERH:
        CommonM.Ern = Err.Number
        CommonM.Erd = Err.Description
        CommonM.Msg = "Set Up Opt Tmpe From Opts Err=" & CommonM.Ern & " " & CommonM.Erd       'GLOBALG
        If CommonM.MyTesting Then
            System.Diagnostics.Debugger.Break()
            Resume
        End If
        ErrorMsgProcessing.DoErrorsNoReturn(CommonM.Msg, "CRITICAL" & vbTab & CommonM.Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

    Private Sub ClearCBOCols()

    End Sub

    ''' <summary>
    ''' Fills the given combo box with items and always returns True. CommonM.retB is reset first so
    ''' that an earlier answer cannot trigger the load below.
    ''' </summary>
    Private Function LoadItemsAsk(ByVal pCBO As System.Windows.Forms.ComboBox) As Boolean

        Const SlsPrice As Short = 1
        Const SlsDesc As Short = 2
        Const PurPrice As Short = 3
        Const PurDesc As Short = 4

        Dim i As Integer
        Dim u As Integer
        Dim ndx As Integer
        Dim thisStr As String
        Dim thisID As String
        Dim thisDesc As String

        CommonM.retB = 0
        'QB.ItemCollection Interop.QBFC16.IItemsRet debug
        If False And QBCommonBoth.ItemCollection Is Nothing Then
            CommonM.retB = CommonM.MyMsgBox("It appears that the items were Not yet loaded. Load Then now?",
                    MsgBoxStyle.YesNo, "", Nothing, Nothing)
        ElseIf False AndAlso QBCommonBoth.ItemCollection.Count = 0 Then
            CommonM.retB = CommonM.MyMsgBox("It appears that the items were Not yet loaded Or there where no items. Load Then now?",
                    MsgBoxStyle.YesNo, "", Nothing, Nothing)
        ElseIf True OrElse QBCommonBoth.ItemCollection.Count > 0 Then
            PopulateItemsCBO(pCBO)
        End If
        ' This branch runs only after the user answered Yes to a prompt. For example, 1234 loaded
        ' items show as "Items loaded count=1,234".
        If CommonM.retB = Windows.Forms.DialogResult.Yes Then
            If Not GetItemsAndPopulateCBO(pCBO) Then
                lblMsg.Text = "Items failed To load "
            Else
                lblMsg.Text = "Items loaded count=" & Format(QBCommonBoth.ItemCollection.Count, "#,###,##0")
            End If
        End If
        Return True

    End Function
    ''' <summary>
    ''' Fills the given combo box with payroll wage items and always returns True. If the cached
    ''' collection is missing or empty, it asks whether to fetch it.
    ''' </summary>
    Private Function LoadPayrollItemsAsk(ByVal pCBO As System.Windows.Forms.ComboBox) As Boolean

        Const SlsPrice As Short = 1
        Const SlsDesc As Short = 2
        Const PurPrice As Short = 3
        Const PurDesc As Short = 4

        Dim i As Integer
        Dim u As Integer
        Dim ndx As Integer
        Dim thisStr As String
        Dim thisID As String
        Dim thisDesc As String

        CommonM.retB = 0
        If qbCommon.PayrollItemWageCol Is Nothing = True Then
            CommonM.retB = CommonM.MyMsgBox("It appears that the items were Not yet loaded. Load Then now?",
                    MsgBoxStyle.YesNo, "", Nothing, Nothing)
        ElseIf qbCommon.PayrollItemWageCol.Count = 0 Then
            CommonM.retB = CommonM.MyMsgBox("It appears that the items were Not yet loaded Or there where no items. Load Then now?",
                    MsgBoxStyle.YesNo, "", Nothing, Nothing)
        ElseIf qbCommon.PayrollItemWageCol.Count > 0 Then
            ' A non-empty cache is used as it is, with no fetch and no prompt. retB stays 0, so
            ' the block below is skipped.
            PopulatePayrollItemsCBO(pCBO)
        End If
        ' Only a Yes to one of the prompts fetches the items. The label then shows the outcome and
        ' the count.
        If CommonM.retB = Windows.Forms.DialogResult.Yes Then
            If Not GetPayrollItemsAndPopulateCBO(pCBO) Then
                lblMsg.Text = "Items failed To load "
            Else
                lblMsg.Text = "Items loaded count=" & Format(qbCommon.PayrollItemWageCol.Count, "#,###,##0")
            End If
        End If
        Return True

    End Function

    ''' <summary>
    ''' Each of the four payroll item combo boxes fills itself when opened. Events that fire before
    ''' the main form finishes loading are ignored. Controls are disabled while the load or prompt
    ''' runs and re-enabled afterwards.
    ''' </summary>
    Private Sub cboItemPayrollReg_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboItemPayrollReg.DropDown
        Const SlsPrice As Short = 1
        Const SlsDesc As Short = 2
        Const PurPrice As Short = 3
        Const PurDesc As Short = 4
        Dim i As Integer
        Dim u As Integer
        Dim ndx As Integer
        Dim thisVal As Object
        Dim thisStr As String
        Dim thisID As String
        Dim thisDesc As String

        If Not CommonM.MainComplete Then Exit Sub
        CommonM.retB = 0
        CommonM.SetCtls(False)
        LoadPayrollItemsAsk(cboItemPayrollReg)
        CommonM.SetCtls(True)

    End Sub

    ''' <summary>
    ''' Same on-open fill as the regular-pay combo box, for the overtime item.
    ''' </summary>
    Private Sub cboItemPayrollOT_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboItemPayrollOT.DropDown
        Const SlsPrice As Short = 1
        Const SlsDesc As Short = 2
        Const PurPrice As Short = 3
        Const PurDesc As Short = 4
        Dim i As Integer
        Dim u As Integer
        Dim ndx As Integer
        Dim thisVal As Object
        Dim thisStr As String
        Dim thisID As String
        Dim thisDesc As String

        If Not CommonM.MainComplete Then Exit Sub
        CommonM.retB = 0
        CommonM.SetCtls(False)
        LoadPayrollItemsAsk(cboItemPayrollOT)
        CommonM.SetCtls(True)

    End Sub
    ''' <summary>
    ''' Same on-open fill, for the double-time item.
    ''' </summary>
    Private Sub cboItemPayrollDblT_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboItemPayrollDblT.DropDown
        Const SlsPrice As Short = 1
        Const SlsDesc As Short = 2
        Const PurPrice As Short = 3
        Const PurDesc As Short = 4
        Dim i As Integer
        Dim u As Integer
        Dim ndx As Integer
        Dim thisVal As Object
        Dim thisStr As String
        Dim thisID As String
        Dim thisDesc As String

        If Not CommonM.MainComplete Then Exit Sub
        CommonM.retB = 0
        CommonM.SetCtls(False)
        LoadPayrollItemsAsk(cboItemPayrollDblT)
        CommonM.SetCtls(True)
    End Sub

    ''' <summary>
    ''' Same on-open fill, for the adjustment item.
    ''' </summary>
    Private Sub cboItemPayrollAdj_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboItemPayrollAdj.DropDown
        Const SlsPrice As Short = 1
        Const SlsDesc As Short = 2
        Const PurPrice As Short = 3
        Const PurDesc As Short = 4
        Dim i As Integer
        Dim u As Integer
        Dim ndx As Integer
        Dim thisVal As Object
        Dim thisStr As String
        Dim thisID As String
        Dim thisDesc As String

        If Not CommonM.MainComplete Then Exit Sub
        CommonM.retB = 0
        CommonM.SetCtls(False)
        LoadPayrollItemsAsk(cboItemPayrollAdj)
        CommonM.SetCtls(True)
    End Sub
    ''' <summary>
    ''' Disables the button while execution stops in the debugger, then enables it again.
    ''' </summary>
    Private Sub cmdTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTest.Click
        Dim i As Integer
        Dim u As Integer
        Dim Pad As String = ""
        Dim CustName As String = ""
        Dim Nam As String = ""
        Dim ID As String = ""
        Dim desc As String = ""
        Dim thisCMD As String = ""
        Dim thisVal As Object = Nothing
        Dim theVal As Decimal
        Dim HoldID As String = ""
        cmdTest.Enabled = False

        System.Diagnostics.Debugger.Break()

        cmdTest.Enabled = True

    End Sub

    ''' <summary>
    ''' Opens Explorer on the folder shown in the label. The path is quoted so spaces survive.
    ''' Window style 1 shows Explorer normally with focus. Because of On Error Resume Next, a failed
    ''' launch is ignored.
    ''' </summary>
    Private Sub lblPath_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPath.DoubleClick
        On Error Resume Next
        Dim Cmd As String
        Cmd = OSCommon.WinDir & "\Explorer.exe /e, """ & lblPath.Text & """"
        CommonM.retB = Shell(Cmd, 1)

    End Sub

    ''' <summary>
    ''' Opens Explorer on the production folder in the same way.
    ''' </summary>
    Private Sub lblWorkingFolder_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblWorkingFolder.DoubleClick
        On Error Resume Next
        Dim Cmd As String
        Cmd = OSCommon.WinDir & "\Explorer.exe /e, """ & OSCommon.ProdPath & """"
        CommonM.retB = Shell(Cmd, 1)
    End Sub

    ''' <summary>
    ''' Applies the typed pattern, for example "*.csv", before re-reading the file list.
    ''' </summary>
    Private Sub cmdRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        Me.filInput.Pattern = txtPattern.Text
        Me.filInput.Refresh()
    End Sub

    ''' <summary>
    ''' Describes the current selection in lblMsg. The input file fields are cleared even before the
    ''' main-form check, so any change of selection forgets the earlier input file.
    ''' </summary>
    Private Sub filInput_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles filInput.SelectedIndexChanged
        On Error GoTo ERH
        Dim i As Short
        Dim u As Short
        Dim ThisFileModified As String
        Dim thisSiz As String

        Dim thisCount As Short
        Dim thisFile As Scripting.File
        InputFFn = ""
        InputFN = ""

        If Not CommonM.MainComplete Then Exit Sub

        lblMsg.Text = ""
        ' lblMsg ends up holding the last selected file name. The single-file branch below relies
        ' on that to build the path.
        For i = 0 To filInput.Items.Count - 1 'GLOBALPrf
            If filInput.GetSelected(i) Then
                ' This only enables the Go button, and only when controls are not globally
                ' disabled. Nothing here disables it again.
                cmdGo.Enabled = Not DisableCtls
                thisCount = thisCount + 1
                lblMsg.Text = filInput.Items(i) 'GLOBALPrf
            End If
        Next i

        If thisCount > 1 Then
            ' Editions at level 5 or below reject a multiple selection. The edition name comes
            ' from pvLevelsAR at index thisPV. For example, level 3 shows pvLevelsAR(3).
            If Not CommonM.thisPV > 5 Then
                lblMsg.Text = "Only 1 file can be imported at a time in the " & CommonM.pvLevelsAR(CommonM.thisPV) & " Edition "            'GLOBALG
                MsgBox(lblMsg.Text)
                Exit Sub
            End If
            lblMsg.Text = lblMsg.Text & " (" & thisCount & ") Selected"
        ElseIf thisCount = 1 Then
            ' Outside testing, a failure to read the file's details does not raise an error. The
            ' label just keeps whatever text was built so far.
            If Not CommonM.MyTesting Then On Error Resume Next
            thisFile = CommonM.SysFileObj.GetFile(VB6CommonM.SlashAdd((filInput.Path)) & lblMsg.Text)
            ThisFileModified = thisFile.DateLastModified
            thisSiz = Format(thisFile.Size, "#,###,##0")
            lblMsg.Text = lblMsg.Text & " Selected Last Modifield=" & ThisFileModified & " Size=" & thisSiz
        End If
        Exit Sub

ERH:
        CommonM.Ern = Err.Number
        CommonM.Erd = Err.Description
        CommonM.Msg = "File Input Selected Index Changed Err=" & CommonM.Ern & " " & CommonM.Erd 'GLOBALG
        If CommonM.MyTesting Then
            System.Diagnostics.Debugger.Break()
            Exit Sub
            Resume 'GLOBALG
        End If
        ErrorMsgProcessing.DoErrorsNoReturn(CommonM.Msg, "WARNING" & vbTab & CommonM.Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)	 'GLOBALG

    End Sub

    ''' <summary>
    ''' Shows the clicked file's last-write time and size. The size is divided by 1,024,000, so a
    ''' 5,120,000-byte file shows as 5.
    ''' </summary>
    Private Sub filInput_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles filInput.Click
        Dim SelIdx As Short
        Dim FFN As String = ""
        Dim FSiz As String = ""
        Dim FDat As String = ""

        SelIdx = filInput.SelectedIndex
        ' SelectedIndex is -1 when nothing is selected.
        If SelIdx < 0 Then Exit Sub
        FFN = VB6CommonM.SlashAdd(filInput.Path) & filInput.SelectedItem.ToString
        FDat = My.Computer.FileSystem.GetFileInfo(FFN).CreationTime.ToString
        FDat = My.Computer.FileSystem.GetFileInfo(FFN).LastWriteTime.ToString
        FSiz = Format(My.Computer.FileSystem.GetFileInfo(FFN).Length / 1024000, "#,###,###.##MB")
        lblMsg.Text = "File Last Modified " & FDat & ", size " & FSiz & " Name=" & filInput.SelectedItem.ToString
    End Sub

    ''' <summary>
    ''' A double-click imports the file at once, except in mode "M". There the user must start with
    ''' the Go button. Controls are re-enabled either way.
    ''' </summary>
    Private Sub filInput_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles filInput.DoubleClick

        If Not CommonM.MainComplete Then Exit Sub
        If cboOptFiles.Text = "M" Then 'GLOBALG
            lblMsg.Text = "You must click on " & cmdGo.Text & " when using " & cboOptFiles.Text & " to begin"             'GLOBALG
        Else 'GLOBALG
            Call DoTheFile("")
        End If
        CommonM.SetCtls(True)

    End Sub
    ''' <summary>
    ''' Lets the user pick a file in the open dialog. It then points the file list at that file's
    ''' folder, narrows the pattern to its extension and selects it.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowse.Click
        Dim i As Integer
        Dim SelExt As String = ""
        Dim ThisFn As String = ""
        Dim ThisPath As String = ""
        Dim OutReason As String = ""
        Dim s As String			'GLOBALG 
        CommonM.fnDebug("cmdBrowse _Click Entered ", 5, False, True, True, False) 'GLOBALG
        If DoBrowse(lblPath.Text, CommonM.Fn, ThisPath, "All xls* (*.xls*)|*.xls*|All csv (*.csv)|*.csv|All txt (*.txt)|*.txt|All Excel (*.xls*;*.csv)|*.xls*;*.csv|All files (*.*)|*.*", 4, OutReason) Then 'GLOBALG
            lblMsg.Text = ""
            ' After "/" becomes "\", splitting and blanking the last part leaves the folder. For
            ' example "C:\Data\in.csv" gives Fn "in.csv" and a path of "C:\Data\", with the
            ' trailing backslash coming from the empty last part.
            CommonM.sAR = Split(Replace(ThisPath, "/", "\"), "\")
            If CommonM.sAR.Length > 0 Then 'GLOBALG
                CommonM.Fn = CommonM.sAR(CommonM.sAR.Length - 1) 'GLOBALG
                CommonM.sAR(CommonM.sAR.Length - 1) = "" 'GLOBALG
                Me.filInput.Path = Join(CommonM.sAR, "\") 'GLOBALG
                lblPath.Text = VB6CommonM.SlashAdd(Me.filInput.Path)
            End If
            CommonM.WhereAT = "cmd browse refresh "          'GLOBALG
            Me.filInput.Refresh()
            ' The pattern comes from the last four characters of the name. "in.csv" gives "*.csv",
            ' "in.xls" gives "*.xls", and "in.xlsx" gives "*.xlsx".
            SelExt = VB.Right(CommonM.Fn, 4)
            Me.txtPattern.Text = "*." & Replace(SelExt, ".", "")
            Me.filInput.Pattern = Me.txtPattern.Text
            ' Only an exact name match is selected. If the pattern hides the file, nothing is
            ' selected.
            For i = 0 To Me.filInput.Items.Count - 1 'GLOBALPrf
                If Me.filInput.Items(i) = CommonM.Fn Then 'GLOBALPrf GLOBALG
                    Me.filInput.SetSelected(i, True) 'GLOBALPrf
                    Exit For
                End If
            Next
            CommonM.WhereAT = "cmd browse lbl path " 'GLOBALG
            lblPath.Text = Me.filInput.Path
            If VB.Right(lblPath.Text, 1) <> "\" Then lblPath.Text = lblPath.Text & "\"
            Me.Refresh()
            s = "cmd Browse exit " 'GLOBALG
            CommonM.fnDebug(s, 5, False, True, True, False) 'GLOBALG
            Return
        End If

    End Sub
    ''' <summary>
    ''' Shows the open dialog. It returns True only when a new file was chosen. In that case pOutFFn
    ''' holds the full path and pFn only the file name. Cancel, choosing the same name as pFn, or an
    ''' error return False, and pOutReason explains the last two.
    ''' </summary>
    Public Function DoBrowse(Optional ByVal pInitialDir As String = "", Optional ByRef pFn As String = "", Optional ByRef pOutFFn As String = "", Optional ByVal pFilter As String = "All xls* (*.xls*)|*.xls*|All csv (*.csv)|*.csv|All txt (*.txt)|*.txt|All Excel (*.xls*;*.csv)|*.xls*;*.csv|All files (*.*)|*.*", Optional ByVal pFilterIndex As Integer = 4, Optional ByRef pOutReason As String = "") As Boolean
        Dim Cnt As Integer
        Dim OutDir As String = ""
        Dim OutPath As String = ""
        On Error GoTo ERH

        'Use this to return the found file name in pFN
        With CDOpen
            Cnt = pFilterIndex
            ' The name is cleared before the dialog opens, so a cancelled dialog leaves FileName
            ' empty and is caught below.
            .FileName = ""
            OutDir = filInput.Path
            pOutFFn = ""
            If VB.Right(CommonM.Pth, 1) <> "\" Then CommonM.Pth = CommonM.Pth & "\"
            If VB.Right(OutDir, 1) <> "\" Then OutDir = OutDir & "\"
            ' An empty pFn gets a default built from the input folder and pattern. That default is
            ' only used for the same-name comparison after the dialog.
            If Len(pFn) = 0 Then pFn = OutDir & "\" & txtPattern.Text
            If .InitialDirectory = "" Then .InitialDirectory = CommonM.Pth
            Cnt = InStr(pFn, ".")
            ' The starting folder is used only if it exists. Otherwise it is left empty for the
            ' dialog to choose.
            If pInitialDir = "" Then
                .InitialDirectory = ""
            Else
                If My.Computer.FileSystem.DirectoryExists(pInitialDir) Then
                    .InitialDirectory = pInitialDir
                Else
                    .InitialDirectory = ""
                End If
            End If
            .Filter = pFilter
            ' FilterIndex counts from 1, so the default of 4 picks the "All Excel (*.xls*;*.csv)"
            ' entry. A negative index becomes 0.
            If pFilterIndex >= 0 Then
                .FilterIndex = pFilterIndex
            Else
                .FilterIndex = 0
            End If
            CommonM.WhereAT = "Do Browse Show Open"     'GLOBALG
            OutPath = .FileName
            .ShowDialog()
            CommonM.fnDebug("Do Browse showopen returned " & pFn, 5, False, True, True, False)
            ' Picking the same full name as pFn counts as no change, so DoBrowse stays False.
            If pFn = .FileName Then
                pOutReason = "Same as pFN"
            Else
                CommonM.WhereAT = "Do Browse Show cont "     'GLOBALG
                If .FileName = "" Then GoTo EXITH
                pFn = .FileName
                pOutFFn = .FileName
                CommonM.fnDebug("Do Browse showopen returned OK " & pFn, 5, False, True, True, False)
                ' The last part of the path becomes pFn, so callers get the bare file name there
                ' while pOutFFn keeps the full path.
                CommonM.sAR = Split(.FileName, "\")
                If CommonM.sAR.Length > 0 Then 'LENGTH
                    pFn = CommonM.sAR(CommonM.sAR.Length - 1)
                    CommonM.sAR(CommonM.sAR.Length - 1) = ""
                    OutPath = Join(CommonM.sAR, "\")
                End If
                Me.Refresh()
                DoBrowse = True
            End If
        End With
EXITH:
        CommonM.fnDebug("Do Browse Exit Dir=" & pInitialDir & " Fn=" & pFn & " OutFFn=" & pOutFFn & " Ndx=" & pFilterIndex & " filter=" & pFilter, 5, False, True, True, False)     'GLOBALG

        Exit Function
ERH:
        CommonM.Ern = Err.Number
        CommonM.Erd = Err.Description
        pOutReason = "Do Browse Err=" & CommonM.Ern & " " & CommonM.Erd     'GLOBALG
        If CommonM.MyTesting Then
            System.Diagnostics.Debugger.Break()
            Resume 'GLOBALG
        End If
        lblMsg.Text = pOutReason
        ' The error text is already in pOutReason and on the label. Resuming at EXITH logs the
        ' call and returns False.
        Resume EXITH

    End Function

    ''' <summary>
    ''' Starts the import of the selected file. Whether DoTheFile succeeds, fails or is cancelled,
    ''' the spreadsheet is closed and controls are re-enabled.
    ''' </summary>
    Private Sub cmdGo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGo.Click
        Dim i As Integer
        Dim s As Integer
        Dim u As Integer
        Dim Ndx As Integer
        Dim XLInFN As String = "" 'input name
        Dim XLName As String = "" 'current name
        Dim PathSpecTxt As String = ""
        Dim OurPath As String = ""
        Dim OutReason As String = ""

        CommonM.fnDebug("cmdGo_click Entered ", 5, False, True, True, False)     'GLOBALG
        ' Clipboard use is turned off when either the settings form's checkbox or the stop-on-none
        ' option is checked.
        CommonM.bClipBoardDisabled = aLanviToM.FormSettingsBase.chkClipboardDisabled.Checked Or optStopOnNone.Checked      'GLOBALG GOOFY these are in different forms
        CommonM.SetCtls(False)
        ' An empty start row defaults to row 1 before the file is processed.
        If txtRowStart.Text = "" Then txtRowStart.Text = "1"
        If Not DoTheFile("") Then
            If CommonM.retB = vbCancel Then
                'not OK is that this is to terminate
                GoTo EXITH
            End If
        End If
EXITH:
        closeSS()
        CommonM.SetCtls(True)

    End Sub

    ''' <summary>
    ''' Opens the import results form only if its load step returns True. An already visible form is
    ''' brought to the front rather than shown again.
    ''' </summary>
    Private Sub cmdDetails_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDetails.Click
        If frmImportResults.Logical_Form_Load() Then
            If frmImportResults.Visible Then
                frmImportResults.BringToFront()
            Else
                frmImportResults.Show()
            End If
        End If
    End Sub
End Class
