' Handles the main window's option, menu and button events: database and pricing choices, the
' desktop/online switch with restart, tab hiding, help and log viewing, and font and size changes.
' Handlers that set other controls in code share MainComplete as a guard. Each such handler
' returns at once while MainComplete is False, and clears it before changing another control, so
' the change it makes does not fire that control's prompts as well. Database choices flow through
' DoSetDBNames and DoSetDBConnString, which set the table names and rebuild txtBaseURL. Replies
' from message boxes go through the shared retB.
#Region "Imports"
Imports System
Imports System.Data
Imports System.Data.Odbc

Imports System.Windows
Imports System.Windows.Forms
Imports System.Math
Imports System.IO
Imports System.ComponentModel

Imports DataTable = System.Data.DataTable
Imports DataColumn = System.Data.DataColumn
Imports DataRow = System.Data.DataRow

Imports ADODB

Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Imports Scripting

#End Region
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Controls"

#End Region

#Region "Properties"

    ''' <summary>
    ''' One text box per index; txtExtraSpaceLines_Validating finds the box that raised the event
    ''' with GetCTLIndex(sender).
    ''' </summary>
    Public txtExtraSpaceLines As List(Of TextBox)
    ''' <summary>
    ''' Passed to DoFormScreenChanged on every resize of the form.
    ''' </summary>
    Public LastSize As Size
    ''' <summary>
    ''' The online-edition setting the restart check compares against; a restart is offered only
    ''' when the box differs from it.
    ''' </summary>
    Private OriginalchkOnlineEdition As Boolean

#End Region

#Region "Events"
    ''' <summary>
    ''' Keeps the no-database choice consistent with the pricing options on the billing tab.
    ''' </summary>
    Private Sub optDBNone_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optDBNone.CheckedChanged
        If (Not MainComplete) Then Return

        ' Cleared so that the changes below to optPriceMarkup, optPriceDB or optDBNone do not run
        ' their own guarded prompts.
        MainComplete = False
        If optDBNone.Checked Then
            If optPriceDB.Checked Then
                lblMsg.Text = "You have requested NOT to use a database and a Pricing database which is inconsistant on the Customer Billing Tab. Set to markup pricing. "
                ' Cancel leaves optDBNone checked and pricing unchanged. Yes and No both fall
                ' through to markup pricing.
                retB = MsgBox(lblMsg.Text, vbYesNoCancel)
                If retB = vbCancel Then
                    MainComplete = True
                    Exit Sub
                End If
                optPriceMarkup.Checked = True
            Else
                lblMsg.Text = "Requesting Not to use a database. Please Confirm "
                retB = MsgBox(lblMsg.Text, vbYesNo)
                ' A No unchecks the box again while the guard is off, so this handler's unchecked
                ' branch does not prompt.
                If retB = vbNo Then optDBNone.Checked = False
                lblMsg.Text = ""
            End If
        Else
            ' Leaving the no-database option always ends with database pricing selected, turning
            ' it on here if markup was in use.
            If optPriceDB.Checked Then
                lblMsg.Text = ""
            Else
                optPriceDB.Checked = True
                lblMsg.Text = "Customer pricing changed from Markup to Customer Separate pricing "
            End If
        End If
        MainComplete = True
    End Sub

    ' The pages cmdClearTabs_Click takes off, for cmdShowTabs_Click to put back.
    Private ClearedTabs As New ArrayList

    Private Sub cmdClearTabs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearTabs.Click

        Dim i As Integer = 0
        Dim S As String = ""

        ' A tab matches when its lower-cased caption starts with "tab ", "internal" or "tabpage",
        ' or contains "not used". Strings.Left returns a shorter string for short captions, so it
        ' does not throw. The pages are walked from a copy, so a removal does not skip the next page.
        For Each TabPage In New ArrayList(SSTab1.TabPages)
            S = TabPage.Text.ToLower
            If S.StartsWith("tab ") Or Strings.Left(S, 8) = "internal" Or S.StartsWith("tabpage") _
				Or S.Contains("not used") Then
                ' The copy keeps the loop's enumerator valid while the live collection shrinks.
                SSTab1.TabPages.Remove(TabPage)
                ' Kept in removal order, so cmdShowTabs_Click adds them back in that order, at the
                ' end of the strip.
                ClearedTabs.Add(TabPage)
            End If
        Next

    End Sub

    Private Sub cmdShowTabs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowTabs.Click
        Dim i As Integer = 0
        Dim S As String = ""

        ' Puts back the pages cmdClearTabs_Click took off (same caption rules).
        For Each TabPage In ClearedTabs
            S = TabPage.Text.ToLower
            If S.StartsWith("tab ") Or Strings.Left(S, 8) = "internal" Or S.StartsWith("tabpage") _
				Or S.Contains("not used") Then
                SSTab1.TabPages.Add(TabPage)
            End If
        Next
        ' Emptied so that a second click on Show adds nothing twice.
        ClearedTabs.Clear()


    End Sub

    Private Sub optDBSQLServer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optDBSQLServer.CheckedChanged
        If optDBSQLServer.Checked Then
            lblMsg.Text = "SQL Server not yet supported "
            ' Selecting SQL Server always falls back to optDBExcel, which raises that option's own
            ' confirmation when MainComplete is True.
            optDBExcel.Checked = True
        End If
    End Sub

    Private Sub mnuSettingsBase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettingsBase.Click

        ' A form that is already visible cannot be shown modally, so it is hidden first.
        If FormSettingsBase.Visible Then FormSettingsBase.Hide()
        ' Shown only when Logical_Form_Load returns True.
        If (FormSettingsBase.Logical_Form_Load) Then Microsoft.VisualBasic.Compatibility.VB6.ShowForm(FormSettingsBase, Microsoft.VisualBasic.Compatibility.VB6.FormShowConstants.Modal)

    End Sub
	Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click

		'*******************************************
		'here is your STOP input box
		'*******************************************
		retB = MsgBox("Confirm Stop", vbYesNo)
		If retB = vbNo Then Return

		' If the folder-monitoring timer is running, the click only stops it. Otherwise it sets
		' the shared bStop flag for other code to read.
		If Timer1.Enabled Then
			Timer1.Enabled = False
			lblMsg.Text = "Timer for Folder Monitoring Stopped "
			CommonM.fnDebug(lblMsg.Text, 5, False, True, True, False)
			MsgBox(lblMsg.Text)
		Else
			' Refresh paints the label at once rather than at the next idle paint.
			lblMsg.Text = "Stop Set " : lblMsg.Refresh()
			bStop = True
		End If

	End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        ' The name, version and copyright as the main window shows them.
        MsgBox(Me.Text & vbCrLf & lblCopyRight.Text, MsgBoxStyle.OkOnly, "About")
    End Sub

    Private Sub mnuRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegister.Click
        Microsoft.VisualBasic.Compatibility.VB6.ShowForm(frmRegister, Microsoft.VisualBasic.Compatibility.VB6.FormShowConstants.Modal)
	End Sub

#Region "Help"

    Public Sub mnuSeeDownloadPagePack_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSeeDownloadPagePack.Click
		Dim ffnhelp As String = "LanviToDownload.pdf"
		' ProdPath is joined with no separator added, so it must already end in one.
		Dim ffn As String = ProdPath & ffnhelp
		If My.Computer.FileSystem.FileExists(ffn) Then
			' The document opens in its default viewer. Show command 1 is the normal window state;
			' AaaTeXEXEPath is the working folder.
			retB = ShellExecute(0, vbNullString, ffn, vbNullString, AaaTeXEXEPath, 1)
		Else
			' The reply is not checked, so the web copy is opened whatever the user answers.
			retB = MsgBox(ffnhelp & " not available. Try downloading from our web site?")
			ffnhelp = "https://www.vendor.example/Doc/LanviTo/" & ffnhelp
			retB = ShellExecute(0, vbNullString, ffnhelp, vbNullString, AaaTeXEXEPath, 1)
		End If

	End Sub
	''' <summary>
	''' Same local-then-web lookup as mnuSeeDownloadPagePack_Click, for the read-me.
	''' </summary>
	Public Sub mnuSeeReadMe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSeeReadMe.Click
		Dim ffnhelp As String = "Readme.pdf"
		Dim ffn As String = ProdPath & ffnhelp
		If My.Computer.FileSystem.FileExists(ffn) Then
			retB = ShellExecute(0, vbNullString, ffn, vbNullString, AaaTeXEXEPath, 1)
		Else
			retB = MsgBox(ffnhelp & " not available. Try downloading from our web site?")
			ffnhelp = "https://www.vendor.example/Doc/LanviTo/" & ffnhelp
			retB = ShellExecute(0, vbNullString, ffnhelp, vbNullString, AaaTeXEXEPath, 1)
		End If
	End Sub
	''' <summary>
	''' Same local-then-web lookup, for the operations guide.
	''' </summary>
	Private Sub mnuSeeDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSeeDoc.Click
		Dim ffnhelp As String = "Operations.pdf"
		Dim ffn As String = ProdPath & ffnhelp
		If My.Computer.FileSystem.FileExists(ffn) Then
			retB = ShellExecute(0, vbNullString, ffn, vbNullString, AaaTeXEXEPath, 1)
		Else
			retB = MsgBox(ffnhelp & " not available. Try downloading from our web site?")
			ffnhelp = "https://www.vendor.example/Doc/LanviTo/" & ffnhelp
            retB = ShellExecute(0, vbNullString, ffnhelp, vbNullString, AaaTeXEXEPath, 1)
		End If

	End Sub

    ''' <summary>
    ''' Shows a copy of the error log in the viewer picked on FormSettings, closing the live log
    ''' first so that it can be copied.
    ''' </summary>
    Public Sub mnuHelpSeeLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpSeeLog.Click

		On Error GoTo derr

        Dim TextLine As String = ""
        ' ErrLogWasOpen records whether the log was open, so that it can be reopened afterwards.
        Dim ErrLogWasOpen As Boolean = ErrLogOpened 'close and open log file if necessary
        Dim TheErrFFNSave As String = TheErrFFN
        Dim sCRLF As String
        Dim sFFNdest As String
        If ErrLogOpened Then
            sCRLF = ""
            CloseErrLog(sCRLF)
        End If
        If TheErrFFN <> "" Then

            ' The copy sits beside the log with "~" before the file name; for example
            ' "C:\Logs\err.txt" gives "C:\Logs\~err.txt".
            sAR = Split(TheErrFFN, "\")
            sarCnt = UBound(sAR)
            ' A path with no backslash has no folder part to rebuild, so nothing is copied or
            ' shown.
            If sarCnt < 1 Then Return
            sAR(sarCnt) = "~" & sAR(sarCnt)
            sFFNdest = Join(sAR, "\")
            If Not SysFileObj.FileExists(TheErrFFN) Then
                MsgBox("Log file not found " & vbCrLf & TheErrFFN)
                Return
            End If

            ' The third argument overwrites an earlier copy.
            SysFileObj.CopyFile(TheErrFFN, sFFNdest, True)

            If FormSettings.optViewLogExcel.Checked Then
                ' use .copy over
                lblMsg.Text = "Attempting to open ffn=" & sFFNdest : lblMsg.Refresh()

                ' The log copy is opened through openSS into the shared WB and WS.
                openSS(sFFNdest, WB, WS, "1", True, "O", "", "")
                lblMsg.Text = "Opened ffn=" & sFFNdest : lblMsg.Refresh()
            Else
                If FormSettings.optViewLogNotePad.Checked Then
                    TextLine = "Notepad " & sFFNdest
                    Shell(TextLine, 1) '1 for normal
                    Application.DoEvents()
                    ' Gives the viewer a second to start before the log may be reopened for
                    ' writing.
                    Sleep(1000)
                Else

                    retB = ShellExecute(0, vbNullString, sFFNdest, vbNullString, AaaTeXEXEPath, 1)
                End If
            End If

            ' Logging resumes in append mode only if it was open on entry, so nothing written
            ' before is lost.
            If ErrLogWasOpen Then
                OpenErrLog("APPEND", True, True, "")
            End If


        End If

		Return

derr:
		Ern = Err.Number
		Erd = Err.Description
		Msg = "mnu Help See Log Err=" & Ern & " " & Erd

		' A locked file is retried: Resume runs the failing statement again after the user has
		' been told.
		If Ern = ErrFileLockedEn Then ' the file is already opened by another process
			Msg = "Another process is using the file(s). Hit OK when it is freed" & vbCrLf & TheErrFFN & vbCrLf & "or" & sFFNdest & vbCrLf & Msg & vbCrLf
			DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
			If retB = vbCancel Then
				lblMsg.Text = "Operation canceled (mnuVL(22)" : Return
			End If
			Resume  ' retry once the file is freed

		End If

		If MyTesting Then
			MyMsgBox(Msg, MsgBoxStyle.OkOnly, "", Nothing, Nothing)

			' In testing, execution halts in the debugger and then retries the failing statement.
			Stop : Resume
		Else
			DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
		End If

	End Sub

    ''' <summary>
    ''' Unlike the PDF help items, a missing local copy only gives a message; nothing is fetched.
    ''' </summary>
    Private Sub mnuSeeReleaseNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSeeReleaseNotes.Click

        Dim ffn As String = ProdPath & "ReleaseNotes.txt"
        If SysFileObj.FileExists(ffn) Then
            retB = ShellExecute(0, vbNullString, ffn, vbNullString, AaaTeXEXEPath, 1)
        Else
            MyMsgBox(ffn & " not available.", MsgBoxStyle.OkOnly, "", Nothing, Nothing)
        End If
    End Sub
	Private Sub mnuOtherOfferings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOtherOfferings.Click

	End Sub

#End Region


#End Region

#Region "Input"

    ''' <summary>
    ''' Only unchecking the interface box while optDBExcel is selected needs confirming; every other
    ''' change passes through.
    ''' </summary>
    Private Sub chkDBUseExcelInterface_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDBUseExcelInterface.CheckedChanged
        If Not MainComplete Then Return

        MainComplete = False
        If Not chkDBUseExcelInterface.Checked Then
            If optDBExcel.Checked Then
                lblMsg.Text = "You are requested NOT to use the Excel interface for Excel. Please confirm"
                retB = MsgBox(lblMsg.Text, vbYesNo)
                If retB = vbYes Then
                    MainComplete = True
                    Return
                Else
                    ' Rechecked while the guard is off, so this handler does not prompt again.
                    chkDBUseExcelInterface.Checked = True
                End If
            End If
        End If
        MainComplete = True
    End Sub

    ''' <summary>
    ''' Custom fields are offered only when thisPV is 7 or more.
    ''' </summary>
    Private Sub mnuCustomFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCustomFields.Click
        If thisPV < 7 Then
            MsgBox("Sorry, Custom fields are only supported in our Gold Edition or Higher ")
        Else
            Microsoft.VisualBasic.Compatibility.VB6.ShowForm(frmCustomFlds, Microsoft.VisualBasic.Compatibility.VB6.FormShowConstants.Modal)
        End If
    End Sub

	Private Sub optPriceMarkup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPriceMarkup.CheckedChanged
		' The markup group is visible exactly when markup pricing is chosen.
		grpMarkUps.Visible = optPriceMarkup.Checked
	End Sub
	Private Sub txtExtraSpaceLines_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
		' The box is found by its index in txtExtraSpaceLines, not by sender directly.
		Dim Index As Integer = GetCTLIndex(sender)
		txtExtraSpaceLines.Item(Index).Text = Trim(txtExtraSpaceLines.Item(Index).Text)
		' An empty box is accepted as it is, after trimming.
		If txtExtraSpaceLines.Item(Index).Text = "" Then Exit Sub
		If Not CheckNumerics(txtExtraSpaceLines.Item(Index).Text, 0, 9, True, False, True, -5, False, lblMsg.Text) Then
			lblMsg.Text = "Invalid " & lblMsg.Text
			' Cancelling validation keeps the focus in the box until the value passes
			' CheckNumerics.
			e.Cancel = True
			MsgBox(lblMsg.Text)
			Exit Sub
		End If

	End Sub


	''' <summary>
	''' On confirmation, sets the table names and then the connection string. DoSetDBConnString
	''' reads optDBExcel, so the order does not matter for the names.
	''' </summary>
	Private Sub optDBExcel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDBExcel.CheckedChanged
        If Not MainComplete Then Return

        If optDBExcel.Checked Then
            lblMsg.Text = "Request a change to using Excell as the database. Please confirm"
            retB = MsgBox(lblMsg.Text, vbYesNo)
            If retB = vbNo Then
                ' A No returns with optDBExcel still checked and the names and connection string
                ' unchanged.
                Exit Sub
            End If
            DoSetDBNames()
            DoSetDBConnString()
            lblDBMsg.Text = "For Excel please remove the page with macros (buttons) and save as a xls, xlsx, or xlsb file"
        End If

    End Sub

    ''' <summary>
    ''' Sets the shared table names. With optDBExcel checked they use the bracketed sheet form
    ''' "[Name$]" that ODBC and OLE DB spreadsheet drivers take for a worksheet; otherwise they are
    ''' plain table names.
    ''' </summary>
    Public Sub DoSetDBNames()
		If optDBExcel.Checked Then
			DBTabNameCustomers = "[Customers$]"
			DBTabNameCustomerItems = "[CustomerItems$]"
			DBTabNamePools = "[Pools$]"
			' Checking the box runs chkDBUseExcelInterface_CheckedChanged, which asks nothing on a
			' check.
			chkDBUseExcelInterface.Checked = True
		Else
			DBTabNameCustomers = "Customers"
			DBTabNameCustomerItems = "CustomerItems"
			DBTabNamePools = "Pools"
		End If
	End Sub
	''' <summary>
	''' Rebuilds txtBaseURL from a template by replacing ConnStringPathKW with DBPath. For example,
	''' with DBPath "C:\Data\", every ConnStringPathKW in the template becomes "C:\Data\". B records
	''' whether the rebuild goes ahead.
	''' </summary>
	Public Sub DoSetDBConnString()
		B = False

		If optDBExcel.Checked Then
			' Under optDBExcel, an existing string that already mentions EXCEL is rebuilt only
			' after a Yes, and never while MainComplete is False. Any other string is replaced
			' without asking.
			If InStr(UCase(txtBaseURL.Text), "EXCEL") > 0 Then
				If Not MainComplete Then Exit Sub
				retB = MsgBox("Rebuild Connection string ", vbYesNo)
				If retB = vbNo Then
					lblMsg.Text = "Connection string not changed"
					Exit Sub
				End If
				B = True
			Else
				B = True
			End If
			If B Then txtBaseURL.Text = Replace(DataBaseM.ExcelConnString, ConnStringPathKW, DBPath)
		Else
			If optDBAccess.Checked Then
				' Under optDBAccess the test is reversed: a string without EXCEL is treated as
				' existing Access settings and needs a Yes, while one with EXCEL is replaced
				' silently.
				If InStr(UCase(txtBaseURL.Text), "EXCEL") = 0 Then ' i.e not there
					If Not MainComplete Then Exit Sub
					retB = MsgBox("Rebuild Connection string ", vbYesNo)
					If retB = vbNo Then
						lblMsg.Text = "Connection string not changed"
						Exit Sub
					End If
					B = True
				Else
					B = True
				End If
				If B Then txtBaseURL.Text = Replace(DataBaseM.AccessConnStringACCDB, ConnStringPathKW, DBPath)
			Else
				' With neither option checked, the Access template is used with the same test.
				' This branch has no MainComplete check, so it can prompt during load.
				If InStr(UCase(txtBaseURL.Text), "EXCEL") = 0 Then ' i.e not there
					retB = MsgBox("Rebuild Connection string ", vbYesNo)
					If retB = vbNo Then
						lblMsg.Text = "Connection string not changed"
						Exit Sub
					End If
					B = True
				Else
					B = True
				End If
				If B Then
					txtBaseURL.Text = Replace(DataBaseM.AccessConnStringACCDB, ConnStringPathKW, DBPath)
				End If
			End If
		End If

	End Sub

    Private Sub optDBAccess_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDBAccess.CheckedChanged
        If Not MainComplete Then Return
        ' Set before the check, so the label also changes when the option is being unchecked.
        lblMsg.Text = "Request a change to using Access as the database. Please confirm"
        If optDBAccess.Checked Then
            retB = MsgBox(lblMsg.Text, vbYesNo)
            If retB <> vbYes Then
                ' A refusal unchecks optDBAccess and returns before the connection string is
                ' touched.
                optDBAccess.Checked = False
                lblMsg.Text = "Please check the appropriate database type"
                Exit Sub
            End If
            ' Only the connection string is rebuilt here; the table names from DoSetDBNames are
            ' not reset.
            DoSetDBConnString()

            lblDBMsg.Text = "For Access the database path must be put into the connection string"
        End If

    End Sub

    Private Sub mnuCheckForUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheckForUpdate.Click
        FormProductUpdate.DoCheckForUpdate("")
    End Sub
	Private Sub lblCopyRight_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblCopyRight.DoubleClick
		' The update check runs from the label only while its text announces an available update.
		If InStr(lblCopyRight.Text, "is an update available") > 0 Then
			FormProductUpdate.DoCheckForUpdate("")
		End If
	End Sub
	''' <summary>
	''' Confirms the switch between the desktop and online modes and sets AccntAP to match. A No
	''' puts the box back while the guard is off, so the reversal asks nothing.
	''' </summary>
	Private Sub chkOnlineEdition_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOnlineEdition.CheckedChanged
        Dim sNewMode As String = ""
        Dim sOldMode As String = ""
        Dim s As String = ""

        If Not MainComplete Then Exit Sub

        fnDebug("chkOnlineEdition Check Changed Entered " & chkOnlineEdition.Checked, 5, False, True, True, False)

        If chkOnlineEdition.Checked Then
            sOldMode = "QuickBooks Desktop"
            sNewMode = "QuickBooks Online"
        Else
            sNewMode = "QuickBooks Desktop"
            sOldMode = "QuickBooks Online"
        End If
        retB = MsgBox("Confirm changing to  " & sNewMode & " From " & sOldMode, vbYesNo)
        MainComplete = False
        If retB = vbNo Then
            chkOnlineEdition.Checked = Not chkOnlineEdition.Checked ' reset
        Else

            If chkOnlineEdition.Checked Then
                AccntAP = "QuickBooks Online "
            Else
                AccntAP = "QuickBooks Desktop"
            End If

        End If

        fnDebug("chkOnlineEdition Check Changed Exit " & AccntAP, 5, False, True, True, False)
        ' The throttle settings are shown only in online mode, whichever answer was given.
        grpThrottle.Visible = chkOnlineEdition.Checked

        MainComplete = True


    End Sub

	''' <summary>
	''' Offers the restart that a mode switch needs. Because the test is against
	''' OriginalchkOnlineEdition, a box that is back at its starting value asks nothing.
	''' </summary>
	Private Sub chkOnlineEdition_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkOnlineEdition.CheckStateChanged
		Dim s As String

		WhereAT = "CCSC Entered "

		If Me.chkOnlineEdition.Checked = OriginalchkOnlineEdition Then Exit Sub

		If Not MainComplete Then Exit Sub

		Msg = "Program must be restarted to switch modes. Restart now?"
		fnDebug(Msg, 5, False, True, True, False)
		retB = CommonM.MyMsgBox(Msg, MsgBoxStyle.YesNoCancel, "LanviTo", Nothing, Nothing)
		s = OSCommon.AppPath
		If Strings.Right(s, 1) <> "\" Then s &= "\"
		s &= My.Application.Info.AssemblyName
		' For example, AppPath "C:\App" and assembly name "X" give "C:\App\X.exe".
		s = s.Replace("\", IO.Path.DirectorySeparatorChar) & ".exe" ' Mono needs the whole name and this system's separator (to find the libraries beside it)

		If retB = vbCancel Then
			' Cancel leaves MainComplete True and the box in its new state, with no restart.
			MainComplete = False
			MainComplete = True
			WhereAT = "CCSC Entered Cancel " & chkOnlineEdition.Checked
			Exit Sub
		End If

		If retB = vbYes Then
			WhereAT = "CCSC YES restart"
			' iniChanged is set before SaveSettings so that the new mode is written.
			iniChanged = True
			CommonM.SaveSettings(Nothing, False, "")
			closeSS()
			qbCommon.QBClose()
			fnDebug("chk Online Edition Shelling " & s & " restarting", 5, False, True, True, False)
			' The new instance gets "restarting" as its argument. The spreadsheet and accounting
			' links are closed first, then CloseEnd ends this instance.
			Shell(s & " restarting", AppWinStyle.MinimizedFocus)
			CloseEnd()
		End If

		fnDebug("chk Online Edition Check State Changed " & chkOnlineEdition.Checked, 5, False, True, True, False)

	End Sub
#End Region 'INPUT

#Region "ToolStrip"
	''' <summary>
	''' Builds the purchase link from the product id, the level name for thisPV, and the
	''' online-edition flag.
	''' </summary>
	Private Sub BuyMeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BuyMeToolStripMenuItem.Click
        Dim sUrl As String
		Dim putter As String = ""
		' sUrl holds only the optional "&oe=yes" suffix here, appended after the option value
		' below.
		If DoingQBOE Then sUrl = "&oe=yes"
		' With thisPV at 0 the option value stays empty; otherwise it is pvLevelsAR(thisPV).
		If thisPV > 0 Then putter = pvLevelsAR(thisPV)
		sUrl = "https://www.vendor.example/ZenCart/index.php?main_page=product_info&cPath=2_19&products_id=" & 293 & "&opt=" & putter & sUrl
		retB = ShellExecute(0, vbNullString, sUrl, vbNullString, LorveTorPath, 1)
    End Sub

    Private Sub PayForRenewalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PayForRenewalToolStripMenuItem.Click
        CommonM.DoPayForRenewal("")
    End Sub

    Private Sub SeeReleaseNotesFromOurWebSiteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SeeReleaseNotesFromOurWebSiteToolStripMenuItem.Click
        Dim ffnhelp As String = "ReleaseNotes.txt"
        ffnhelp = "https://www.vendor.example/Doc/LanviTo/" & ffnhelp
        retB = ShellExecute(0, vbNullString, ffnhelp, vbNullString, AaaTeXEXEPath, 1)
    End Sub

    Private Sub IncreaseFontToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncreaseFontToolStripMenuItem.Click
        ' Steps the font of every control on the form by 2; the Decrease item steps it by -2.
        DoFontSize(Me, 2)

    End Sub

    Private Sub DecreaseFontToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DecreaseFontToolStripMenuItem.Click
        DoFontSize(Me, -2)

    End Sub
#End Region

#Region "debug exit no error"
	Private Sub Me_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged

		' LastSize lets DoFormScreenChanged compare the new size with the previous one.
		DoFormScreenChanged(Me, LastSize)
	End Sub

	''' <summary>
	''' Each file-type option hides grpItemsColorQube while it is checked and shows it when it is
	''' unchecked. When one option replaces another, the group ends as the last of the two handlers
	''' to run sets it.
	''' </summary>
	Private Sub OptFileTypeAccessment_CheckedChanged(sender As Object, e As EventArgs) Handles optFileTypeAccessment.CheckedChanged
		grpItemsColorQube.Visible = Not optFileTypeAccessment.Checked
	End Sub
	Private Sub optFileTypeAxess_CheckedChange(sender As Object, e As EventArgs) Handles optFileTypeAxess.CheckedChanged
		grpItemsColorQube.Visible = Not optFileTypeAxess.Checked
	End Sub
	Private Sub OptFileTypePrintAudit_CheckedChanged(sender As Object, e As EventArgs) Handles optFileTypePrintAudit.CheckedChanged
		grpItemsColorQube.Visible = Not optFileTypePrintAudit.Checked
	End Sub
	Private Sub OptFileTypeDistributionManagement_CheckedChanged(sender As Object, e As EventArgs) Handles optFileTypeDistributionManagement.CheckedChanged
		grpItemsColorQube.Visible = Not optFileTypeDistributionManagement.Checked
	End Sub
	Private Sub OptFileTypeSuppliesNetwork_CheckedChanged(sender As Object, e As EventArgs) Handles optFileTypeSuppliesNetwork.CheckedChanged
		grpItemsColorQube.Visible = Not optFileTypeSuppliesNetwork.Checked
	End Sub

	Private Sub cmdCreateCustomers_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCreateCustomers.Click
		DoCreateCustomers("")
	End Sub

	''' <summary>
	''' Returns True and logs its result through fnDebug. Any error is reported and then resumed at
	''' retry, so it always ends at the same exit.
	''' </summary>
	Private Function DoCreateCustomers(Optional ByRef pOutReason As String = "") As Boolean
		Dim RowOfCC As Short = 0
		Dim RowOfCILeft As Short = 0
		Dim RowOfCIRight As Short = 0
		Dim NumCompanyCodes As Short = 0
		Dim SCList As Short = 0

		On Error GoTo derr
		DoCreateCustomers = True

retry:

		fnDebug("Do Create Customers From PP File Exit " & DoCreateCustomers & " " & pOutReason, 5, False, True, True, False)
		Return DoCreateCustomers

derr:

		Ern = Err.Number
		Erd = Err.Description
		Msg = "Do Create Customers From PP File Err=" & Ern & " " & Erd
		If MyTesting Then
			' In testing, it halts in the debugger and then goes on to the normal exit.
			Stop : Resume retry
		End If
		DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
		Resume retry


	End Function

#End Region

End Class
