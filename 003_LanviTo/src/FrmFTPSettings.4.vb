' Code-behind for an FTP settings form. It lists remote files through an FTPClass client built
' from the URL, user and password boxes, optionally keeping only names with a given ending, and
' saves or closes the settings. Listing routines put the wait cursor up with SetCtls(False) and
' restore it on their exit path. Each listing replaces the shared FTP field with a new client.
' Edits to the three connection boxes enable download buttons on frmMain.
Imports System.IO
Imports System.Data.Common
Imports AaaTeXFTPClass
Imports Microsoft.VisualBasic.Information
Partial Public Class frmFTPSettings
    Inherits System.Windows.Forms.Form

    Public WithEvents cmdSaveSettings As System.Windows.Forms.Button
    Public WithEvents cmdClose As System.Windows.Forms.Button

    ''' <summary>
    ''' Lists the root of the typed FTP URL into lstFTPFileIn. The list is not cleared first, so
    ''' repeated calls append. Returns True whenever the routine reaches the end, even if GetFiles
    ''' failed and only lblMsg reports it. Returns False only when the error handler runs.
    ''' </summary>
    Private Function DoCmdGetFilesInFolderListFTPClass(Optional ByRef pOutReason As String = Nothing) As Boolean
        '=========
        Dim i As Integer
        Dim FTPURLBase As String = Nothing
        Dim OutReason As String = Nothing
        Dim xFilename As String = Nothing
        Dim FilesInFolderList As New List(Of String)

        On Error GoTo DoCmd_Get_Files_In_Folder_List_Err

        SetCtls(False)

        FTP = New AaaTeXFTPClass.FTPClass
        FTPURLBase = CommonM.slashAddBack(txtFTPURL.Text, "/")
        FTP.URLBase = FTPURLBase
        FTP.UserName = txtFTPUser.Text
        ' The text box holds the password in the form DecodePSWD takes, and only the decoded value
        ' reaches the client.
        FTP.Password = CommonM.DecodePSWD(txtFTPPw.Text)

        ' turn on BinaryMode, so weird filenames work
        If (FTP.GetFiles(FilesInFolderList, Nothing, pOutReason, True, False, Nothing)) Then
            i = i
            For Each xFilename In FilesInFolderList
                lstFTPFileIn.Items.Add(xFilename)
            Next
        Else
            lblMsg.Text = "faild to get files " & pOutReason
        End If

        DoCmdGetFilesInFolderListFTPClass = True

daExit:
        SetCtls(True)
        Exit Function

DoCmd_Get_Files_In_Folder_List_Err:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "DoCmd Get Files In Folder List Err=" & Ern & " " & Erd
        ' While testing, Stop breaks into the debugger and Resume retries the failing statement.
        If MyTesting Then Stop : Resume
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        DoCmdGetFilesInFolderListFTPClass = False
        Resume daExit
    End Function

    Private Sub cmdGetFilesInFolderByPattern_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGetFilesInFolderByPattern.Click
        DoCmdGetFilesInFolderByPattern()
    End Sub

    ''' <summary>
    ''' Clears the list and shows a progress label, then fills the list from
    ''' GetFilesInFolderListWithEndExtension. A non-empty OutReason overwrites the count message
    ''' with a failure message.
    ''' </summary>
    Private Sub DoCmdGetFilesInFolderByPattern()
        '=======================================
        Dim i As Integer
        Dim FTPURLBase As String = Nothing
        Dim OutReason As String = Nothing
        Dim xFilename As String = Nothing
        Dim FilesInFolderList As New List(Of String)

        On Error GoTo DoCmd_Get_Files_In_Folder_By_Pattern_Err

        SetCtls(False)

        lblMsg.Text = "Getting Files with file extention "
        lblMsg.Refresh()
        lstFTPFileIn.Items.Clear()


        FilesInFolderList = GetFilesInFolderListWithEndExtension(txtInFileExt.Text, OutReason)

        For Each xFilename In FilesInFolderList
            lstFTPFileIn.Items.Add(xFilename)
        Next
        lblMsg.Text = "Getting Files with pattern complete count=" & lstFTPFileIn.Items.Count
        ' The helper fills OutReason only from its error handler, where it also returns an empty
        ' list, so a count of zero alone does not mean failure.
        If OutReason <> "" Then lblMsg.Text = "Getting Files with pattern failed " & OutReason

daExit:
        SetCtls(True)
        Exit Sub

DoCmd_Get_Files_In_Folder_By_Pattern_Err:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "DoCmd Get Files In Folder By Pattern_Click Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

        GoTo daExit
    End Sub

    ''' <summary>
    ''' Returns the names from one remote folder whose upper-cased text ends with the upper-cased
    ''' pFileExtNoDot. An empty extension keeps every name. If no folder is selected and no remote
    ''' path is typed, nothing is fetched and an empty list comes back. It restores the cursor that
    ''' its caller set to wait.
    ''' </summary>
    Private Function GetFilesInFolderListWithEndExtension(ByVal pFileExtNoDot As String, Optional ByRef pOutReason As String = Nothing) As List(Of String)
        'returns array of files
        '=======================================================
        Dim i As Integer
        Dim FTPURLBase As String = Nothing
        Dim OutReason As String = Nothing
        Dim xFilename As String = Nothing
        Dim FilesInFolderList As New List(Of String)
        Dim filename_and_path As String
        Dim filename_with_path_and_Pattern_List As New List(Of String)
        Dim File_Path_and_Pattern As String = Nothing


        On Error GoTo Get_Files_In_Folder_List_Err

        lstFTPFileIn.Items.Clear()
        i = lstCompanyFolders.SelectedIndex
        ' Example: with no typed path and folder "Acme" selected, the URL base becomes the URL
        ' text plus "Acme/".
        If i > -1 Or txtFTPRemotePath.Text <> Nothing Then
            ' A typed remote path takes precedence over the folder list selection. It is appended
            ' to the URL text after a trailing slash.
            If txtFTPRemotePath.Text <> Nothing Then
                FTPURLBase = CommonM.slashAddBack(txtFTPURL.Text, "/") + txtFTPRemotePath.Text
            Else
                xFilename = lstCompanyFolders.SelectedItem
                FTPURLBase = CommonM.slashAddBack(txtFTPURL.Text, "/") + xFilename + "/"
            End If
            ' Makes sure the folder URL ends in "/" before it becomes the client's base, whichever
            ' branch built it.
            FTPURLBase = CommonM.slashAddBack(FTPURLBase, "/")

            i = i


            FTP = New AaaTeXFTPClass.FTPClass
            FTP.URLBase = FTPURLBase
            FTP.UserName = txtFTPUser.Text
            FTP.Password = CommonM.DecodePSWD(txtFTPPw.Text)
            ' Unlike the root listing, this client also takes the Windows/non-Windows checkbox
            ' setting.
            FTP.DoingWindowsNot = chkFTPWindowsNot.Checked

            ' turn on BinaryMode, so weird filenames work
            If (FTP.GetFiles(FilesInFolderList, Nothing, pOutReason, True, False, Nothing)) Then
                i = i
                For Each xFilename In FilesInFolderList
                    ' The match is a plain suffix test with no dot added. Example: "csv" becomes
                    ' "CSV", which matches "DATA.CSV" and also "REPORTCSV".
                    File_Path_and_Pattern = pFileExtNoDot.ToUpper
                    filename_and_path = xFilename.ToUpper
                    If File_Path_and_Pattern = Nothing Or filename_and_path.EndsWith(File_Path_and_Pattern) Then
                        filename_with_path_and_Pattern_List.Add(xFilename)
                    End If
                Next
            Else
                i = i
            End If

        End If

daExit:
        SetCtls(True)
        Return filename_with_path_and_Pattern_List

Get_Files_In_Folder_List_Err:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Files In Folder List Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ' The message goes back through pOutReason so the caller can show it as the failure
        ' reason.
        pOutReason = Msg
        ErrorMsgProcessing.DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)
        ' This path returns without reaching daExit, so the cursor is not restored here.
        Return New List(Of String)
    End Function

    ''' <summary>
    ''' Only swaps the form cursor: True gives the default cursor and False the wait cursor. No
    ''' controls are enabled or disabled.
    ''' </summary>
    Public Sub SetCtls(ByVal pTF As Boolean)
        If pTF = True Then
            Me.Cursor = System.Windows.Forms.Cursors.Default
        Else
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        End If
    End Sub

    Private SavingSettings As Boolean
    Private Sub cmdSaveSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSaveSettings.Click
        ' SavingSettings and the disabled button keep a second click from starting another save
        ' before this one finishes.
        If SavingSettings = True Then Exit Sub
        SavingSettings = True
        cmdSaveSettings.Enabled = False
        ' The change flag is set before SaveSettings runs, as in cmdClose_Click.
        iniChanged = True
        SaveSettings(Nothing, False, "")
        lblMsg.Text = "Settings Saved"
        cmdSaveSettings.Enabled = True
        SavingSettings = False
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Dim FuncName As String = "cmdClose FrmFTP _Click Entered "
        fnDebug(FuncName, 5, False, True, True, False)
        FuncName = Nothing
        ' Any error from here on is skipped, so the form still hides even if saving fails.
        On Error Resume Next

        If pvTrial And Not MyTesting Then ' check run time
            MsgBox(iTrialDaysLeft & " days left in trial") ' Set msg
        End If
        iniChanged = True
        SaveSettings(Nothing, False, "")
        ' Hide keeps the form instance, so its field values are still there when it is shown
        ' again.
        Me.Hide()
    End Sub

    Private Sub cmdQuit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReturn.Click
        Me.Hide()
    End Sub

    Private Sub txtFTPURL_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFTPURL.TextChanged
        ' Enables the frmMain download buttons once URL, user and password are all non-empty.
        ' Clearing a field later leaves them enabled. The same test runs in all three TextChanged
        ' handlers.
        If txtFTPURL.Text <> Nothing And txtFTPUser.Text <> Nothing And txtFTPPw.Text <> Nothing Then
            frmMain.cmdFTPDownloadOnly.Enabled = True
            frmMain.cmdFTPDownloadAndImport.Enabled = True
        End If
    End Sub

    Private Sub txtFTPUser_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFTPUser.TextChanged
        If txtFTPURL.Text <> Nothing And txtFTPUser.Text <> Nothing And txtFTPPw.Text <> Nothing Then
            frmMain.cmdFTPDownloadOnly.Enabled = True
            frmMain.cmdFTPDownloadAndImport.Enabled = True
        End If
    End Sub

    Private Sub txtFTPPw_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFTPPw.TextChanged
        If txtFTPURL.Text <> Nothing And txtFTPUser.Text <> Nothing And txtFTPPw.Text <> Nothing Then
            frmMain.cmdFTPDownloadOnly.Enabled = True
            frmMain.cmdFTPDownloadAndImport.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Returns how many files the day rule expects for pLastFileDate's weekday, or 0 for any
    ''' weekday not listed. With pIsDayBefore, Sunday gives 3, and Tuesday and Thursday give 2.
    ''' Otherwise Monday gives 3, and Wednesday and Friday give 2. Example: a Monday date with
    ''' pIsDayBefore False returns 3, while the same date with True returns 0.
    ''' </summary>
    Private Function GetRuleMWFNoOfFiles(ByVal pLastFileDate As Date, Optional ByVal pIsDayBefore As Boolean = False) As Short
        'Me - determine how many files should be found based on rule M,W,F,SU
        Dim CountFilesFoundInFolderPath As Integer
        Dim CurrentFileNo As Integer
        Dim i As Integer
        Dim TotalNumberOfFilesFound As Integer
        Dim NoOfFilesFoundInFolderPathasDisplayed As String = Nothing
        Dim NoOfFilesFoundInFolderPathasStored As String = Nothing
        Dim CurrentFileName As String = Nothing
        Dim CurrentNoOfFilesRequired As String = Nothing
        Dim filename As String = Nothing
        Dim CurrentNoOfFilesFoundInFolder As Integer = Nothing

        Dim RuleNoOfFilesRequired As Short = 0
        ' DayOfWeek converts to its enum number, 0 for Sunday through 6 for Saturday, which the
        ' Case labels compare against.
        Dim CurrentDayOfWeek As Short = pLastFileDate.DayOfWeek 'day of filedate - 0=sunday


        CurrentFileNo = CurrentFileNo

        If pIsDayBefore Then
            Select Case CurrentDayOfWeek
                Case DayOfWeek.Sunday 'Su=Mon,Tue,We files Wed-1, Tue-2, Mon-3,  - 1ary,2ndary,3rd 
                    RuleNoOfFilesRequired = 3 '1st,2nd,3rd
                Case DayOfWeek.Tuesday ' M-Mon - 1ary,2ndary,, 
                    RuleNoOfFilesRequired = 2
                Case DayOfWeek.Thursday ' W-Wed 1ary,2ndary,... Tue+1day=Wed
                    RuleNoOfFilesRequired = 2
                Case Else
                    CurrentFileNo = CurrentFileNo
            End Select
        Else 'is day of
            Select Case CurrentDayOfWeek
                Case DayOfWeek.Monday ' M-Mon 1ary,2ndary, Mon, Sun after/above
                    RuleNoOfFilesRequired = 3 'Tue-3rd,Wed-2nd,Thur-1st
                Case DayOfWeek.Wednesday ' W-Wed 1ary,2ndary,... Wed, Fri+1day=Sat
                    RuleNoOfFilesRequired = 2
                Case DayOfWeek.Friday 'Su=Mon,Tue,Wed files Wed,Thur,Fri 
                    RuleNoOfFilesRequired = 2  ' but at this time Thursday if not weekend.
                Case Else
                    CurrentFileNo = CurrentFileNo
            End Select
        End If
        Return RuleNoOfFilesRequired

    End Function


End Class
