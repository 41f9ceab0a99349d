' Lists, downloads, deletes and renames files on an FTP server using the connection details typed
' into this settings form. DoCmdGetFilesInFolderList fills lstFTPFileIn with the remote file
' names, and the download methods then read their names back out of that list, so listing always
' comes first. CyleTra.FTPClient does the listing, the batch download and the post-download delete
' or rename. The form-level FTP field, an AaaTeXFTPClass.FTPClass rebuilt on most calls, serves
' directory listing and the single-file delete, rename and test buttons. Most handlers bracket
' their work with SetCtls(False) and SetCtls(True) and report errors through
' ErrorMsgProcessing.DoErrorsNoReturn.
Imports System.IO
Imports System.Convert
Imports Microsoft.VisualBasic.FileSystem
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.MsgBoxStyle
Imports Microsoft.VisualBasic.Constants
Imports Microsoft.Office.Interop
Imports ADODB
Partial Public Class frmFTPSettings
    Inherits System.Windows.Forms.Form

#Region "FTP ctls"

    ''' <summary>
    ''' Returns True only when DownloadFiles succeeds; on any other path pOutReason carries the
    ''' reason and the result stays False.
    ''' </summary>
    Public Function DoCmdDownloadAll(Optional ByRef pOutReason As String = Nothing) As Boolean
        Dim filCnt As Integer = 0
        Dim rfil As String = Nothing
        Dim ofil As String = Nothing
        Dim fnx As String = Nothing
        Dim fdt As Date
        Dim QtyFiles As Integer = 0
        Dim fnRast() As String

        On Error GoTo Err_cmd

        lblMsg.Text = "Starting FTP Download "
        lblMsg.Refresh()

        ' Refills lstFTPFileIn from the server; its items are the only source of the names
        ' downloaded below.
        If DoCmdGetFilesInFolderList(Nothing, pOutReason) Then

            Dim arCnt As Integer = 0
            'Create array
            ReDim fnRast(lstFTPFileIn.Items.Count - 1)
            lblMsg.Text = "Starting FTP Downloading of files count=" & Microsoft.VisualBasic.Strings.Format(lstFTPFileIn.Items.Count, "#,###,##0")
            lblMsg.Refresh()
            frmMain.lblMsg.Text = lblMsg.Text
            frmMain.lblMsg.Refresh()


            'Final selection with in the directory is for the most recent file after a date
            If Trim(cboFTPSelectRule.Text) <> vbNullString Then
                ' fdt starts as the picker value; when cboFTPSelectRule is blank this whole block
                ' is skipped, QtyFiles stays 0 and every listed file is taken.
                fdt = dtpFTPLastFile.Value

                If optFTPSourceSelectionFromNameIsDate.Checked = True Then   'the date that the file names are to agree with
                    ' The last-file name is split on "." and the part before the first dot must
                    ' parse as a date; a name with no dot gives sarCnt 0 and is rejected below.
                    sAR = Split(txtFTPLastFn.Text, ".")
                    sarCnt = UBound(sAR)
                    If sarCnt > 0 Then
                        rfil = sAR(0)
                        If IsDate(rfil) Then
                            fdt = CDate(rfil)
                        Else
                            pOutReason = "FTP Do cmd Command All file name is not a date " &
                                        txtFTPLastFn.Text
                            Msg = pOutReason
                            ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & Msg,
                                                                "Click YES to continue, NO to terminate",
                                                                YesNo, 7, False, False, True, False)
                            GoTo End_Cmd
                        End If
                    Else
                        pOutReason = "FTP Do cmd Command All file name is not of type date.nnn " &
                                    txtFTPLastFn.Text
                        Msg = pOutReason
                        ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & Msg,
                                                            "Click YES to continue, NO to terminate",
                                                            YesNo, 7, False, False, True, False)
                        GoTo End_Cmd
                    End If
                End If

                ' A positive number typed in txtFilesToDownload wins; otherwise
                ' GetRuleMWFNoOfFiles picks the count from fdt.
                If Val(txtFilesToDownload.Text) > 0 Then
                    QtyFiles = Val(txtFilesToDownload.Text)
                Else
                    'QtyFiles defaults to the rule for day of week
                    QtyFiles = GetRuleMWFNoOfFiles(fdt, False)
                End If

                ' Zero or a negative count stops here without downloading, and skips the ReturnNow
                ' step.
                If QtyFiles <= 0 Then
                    pOutReason = "FTP Downloaded no of files to downloaded is not positive (" &
                                CStr(QtyFiles) & ") "
                    GoTo End_Cmd
                End If
            End If
            ' Takes the first QtyFiles names in list order. With 10 items and QtyFiles 3 the loop
            ' exits at arCnt 2, and Min(2, 9) keeps 3 entries. With QtyFiles 0 the loop runs out,
            ' leaving arCnt at 10, and Min(10, 9) keeps all 10.
            For arCnt = 0 To lstFTPFileIn.Items.Count - 1
                fnRast(arCnt) = lstFTPFileIn.Items(arCnt).ToString
                If arCnt >= (QtyFiles - 1) And QtyFiles > 0 Then Exit For
            Next
            ReDim Preserve fnRast(Math.Min(arCnt, lstFTPFileIn.Items.Count - 1))

            ' The password box holds an encoded value that DecodePSWD turns back into the login
            ' password.
            Dim dlFTPClient As New CyleTra.FTPClient(Trim(txtFTPURL.Text),
                                                              Trim(txtFTPUser.Text),
                                                              DecodePSWD(Trim(txtFTPPw.Text)), True)
            FTPClient = dlFTPClient
            ' Files land in OSCommon.DataPath; chkFTPOverwrite decides whether local files of the
            ' same name are replaced.
            If dlFTPClient.DownloadFiles(fnRast, Nothing, OSCommon.DataPath,
                                         chkFTPOverwrite.Checked, Nothing, pOutReason) Then
                ' The count shown is the number of names requested, taken from the array size.
                lblMsg.Text = "FTP Downloading completed file count=" & Microsoft.VisualBasic.Strings.Format(UBound(fnRast) + 1, "#,###,##0")
                lblMsg.Refresh()
                frmMain.lblMsg.Text = lblMsg.Text
                frmMain.lblMsg.Refresh()
                SSTab1.SelectTab(0)
                frmMain.filInput.Refresh()

                ' Stamps the modified-after picker, so the next listing with
                ' optFTPSourceSelectionFromDateLast checked only returns files changed after this
                ' run.
                dtpFTPSourceSelectionFromDateLast.Value = Now()
                'Rename done files
                If optFTPDispRenameFileDont.Checked = False Then
                    For arCnt = 0 To UBound(fnRast)
                        rfil = Trim(fnRast(arCnt))
                        ' The date-time suffix is rebuilt for each file and is used only by the
                        ' prefix-with-date option.
                        ofil = "_" & GetDateTimeString(Nothing, Nothing, "", Nothing)
                        If rfil <> vbNullString Then
                            ' The options are tried in a fixed order: delete, append .DONE, append
                            ' the extension text, add the prefix, then add the prefix plus the
                            ' date-time suffix. The first one checked wins, and if none applies
                            ' the remote file is left as it is.
                            If optFTPDispDeleteFile.Checked Then
                                ' Delete and rename use the form-level FTPClient field, set to
                                ' dlFTPClient above. A failed delete or rename neither stops the
                                ' loop nor changes the return value.
                                If Not FTPClient.FtpDelete(rfil, Nothing) Then filCnt = filCnt
                            Else
                                If optFTPDispRenameFileDone.Checked Then
                                    If Not FTPClient.FtpRename(rfil, rfil & ".DONE", "") Then filCnt = filCnt
                                Else
                                    If optFTPDispRenameFileTo.Checked And Trim(txtDispRenameFileWithExtension.Text <> vbNullString) Then
                                        ' The extension text is appended exactly as typed, so any
                                        ' dot must be part of it.
                                        If Not FTPClient.FtpRename(rfil, rfil & txtDispRenameFileWithExtension.Text, "") Then filCnt = filCnt
                                    Else
                                        If optFTPDispRenameFileWithPrefix.Checked And Trim(txtFTPDispRenameFileWithPrefix.Text <> vbNullString) Then
                                            If Not FTPClient.FtpRename(rfil, txtFTPDispRenameFileWithPrefix.Text & rfil, "") Then filCnt = filCnt
                                        Else
                                            If optFTPDispRenameFileWithPrefixDT.Checked And Trim(txtFTPDispRenameFileWithPrefix.Text <> vbNullString) Then
                                                ' The new name is the prefix, then the original
                                                ' name, then "_" and the date-time string.
                                                If Not FTPClient.FtpRename(rfil, txtFTPDispRenameFileWithPrefix.Text & rfil & ofil, "") Then filCnt = filCnt
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
                ' Reached only after a successful download; the results of the delete and rename
                ' calls do not affect it.
                DoCmdDownloadAll = True
            End If
        Else
            ' Listing failed, and the reason from DoCmdGetFilesInFolderList is appended to the
            ' status.
            lblMsg.Text = "No Files to download " & pOutReason
        End If

        ' When ReturnNow is set, the control values are saved and the form hides, whether or not
        ' the download worked. A failed save is only logged through fnDebug.
        If ReturnNow Then
            If Not WriteCtlCollectionSub(fnx) Then
                Call CommonM.fnDebug("Do Cmd Download All Write Ctls failed" & fnx, 5, False, True, True, False)
            End If
            Me.Hide()
        End If
' The early exits for a bad last-file name or a non-positive count jump here and pass over the
' ReturnNow step.
End_Cmd:
        SetCtls(True)

        Exit Function

' Under MyTesting the debugger stops and Resume retries the failing statement; otherwise the error
' is reported and control resumes at End_Cmd, returning False.
Err_cmd:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "do cmd Download New Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", YesNo, 7, True, False, True, False)
        Resume End_Cmd
    End Function

    ''' <summary>
    ''' Only refreshes lstFTPFileIn and sets the status text; no files are fetched, and it returns
    ''' True unless an error is caught.
    ''' </summary>
    Private Function DoCmdDownloadAllOld(Optional ByRef pOutReason As String = Nothing) As Boolean
        Dim filCnt As Integer = 0
        Dim rfil As String = Nothing
        Dim ofil As String = Nothing
        Dim fnx As String = Nothing
        On Error GoTo Err_cmd
        If Not DoCmdGetFilesInFolderList(Nothing, pOutReason) Then
        Else
        End If
        DoCmdDownloadAllOld = True
        lblMsg.Text = "No Files to download "
L0:
        SetCtls(True)

        Exit Function

Err_cmd:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "cmd Download New Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", YesNo, 7, True, False, True, False)
        Resume L0


    End Function
    ''' <summary>
    ''' Downloads every listed file with FTPClass, passing parallel arrays of remote names and local
    ''' paths under OSCommon.DataPath.
    ''' </summary>
    Private Function DoCmdDownloadAllFTPCLass(Optional ByRef pOutReason As String = Nothing) As Boolean
        Dim filCnt As Integer = 0
        Dim rfil As String = Nothing
        Dim ofil As String = Nothing

        On Error GoTo Err_cmd

        SetCtls(False)
        FTP = New AaaTeXFTPClass.FTPClass

        ' DoCmdGetFilesInFolderList clears and refills the list again just below.
        lstFTPFileIn.Items.Clear()

        Dim fnx As String = Nothing

        If Not DoCmdGetFilesInFolderList(Nothing, pOutReason) Then
        Else
            'Check all files

            For filCnt = 0 To lstFTPFileIn.Items.Count - 1
                ' Every item is checked, so the checked-item loop below takes the whole list.
                lstFTPFileIn.SetItemChecked(filCnt, True)
            Next

            If lstFTPFileIn.CheckedItems.Count = 0 Then
                lblMsg.Text = "Nothing Selected "
            Else
                ' fnx is still Nothing here, so URLBase is just the slash-ended server URL.
                FTP.URLBase = CommonM.slashAddBack(txtFTPURL.Text, "/") & fnx
                FTP.UserName = txtFTPUser.Text
                FTP.Password = DecodePSWD(txtFTPPw.Text)

                Dim rfn() As String = Nothing
                Dim ofn() As String = Nothing
                If lstFTPFileIn.Items.Count > 0 Then
                    ' Both arrays are sized to the full list, and slot i pairs remote name i with
                    ' its local path.
                    ReDim rfn(lstFTPFileIn.Items.Count - 1)
                    ReDim ofn(lstFTPFileIn.Items.Count - 1)
                    For filCnt = 0 To lstFTPFileIn.Items.Count - 1
                        If lstFTPFileIn.GetItemChecked(filCnt) Then
                            fnx = lstFTPFileIn.Items.Item(filCnt).ToString
                            rfil = OSCommon.DataPath & fnx
                            rfn(filCnt) = fnx
                            ofn(filCnt) = rfil
                        End If
                    Next
                    ' The two leading Nothing arguments leave single-file mode unused, so FTPClass
                    ' works from the arrays.
                    Dim stat As Boolean = FTP.Download(Nothing, Nothing, rfn, ofn, pOutReason)
                    If stat Then
                        lblMsg.Text = "Download complete count=" & CStr(lstFTPFileIn.Items.Count)
                    Else
                        lblMsg.Text = "Download complete failed " & pOutReason
                    End If
                    ' The return value means a download was attempted; success or failure shows
                    ' only in lblMsg and pOutReason.
                    DoCmdDownloadAllFTPCLass = True
                Else
                    lblMsg.Text = "No Files to download "
                End If
            End If
        End If
L0:
        SetCtls(True)

        Exit Function

Err_cmd:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "cmd Download New Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", YesNo, 7, True, False, True, False)
        Resume L0


    End Function

    ''' <summary>
    ''' Fetches one named file to a fixed local path using the form's settings, as a connection
    ''' check. The outcome is not shown.
    ''' </summary>
    Private Sub CmdDownloadTest_Click(sender As Object, e As System.EventArgs) Handles CmdDownloadTest.Click
        Dim filCnt As Integer = 0
        Dim rfil As String = Nothing
        Dim ofil As String = Nothing

        SetCtls(False)

        FTP = New AaaTeXFTPClass.FTPClass

        FTP.URLBase = txtFTPURL.Text
        FTP.UserName = txtFTPUser.Text
        FTP.Password = DecodePSWD(txtFTPPw.Text)

        If FTP.Download("00TestGoingUp.txt", "z:\Temp\Text.Dat", Nothing, Nothing, Nothing) Then
            filCnt = filCnt
        Else
            filCnt = filCnt
        End If

        SetCtls(True)

    End Sub

    ''' <summary>
    ''' Uses whatever FTPClass instance the FTP field still holds from the last operation, since it
    ''' is not rebuilt here.
    ''' </summary>
    Private Sub cmdUpload_Click(sender As Object, e As System.EventArgs) Handles cmdUpload.Click
        Dim filCnt As Integer = 0
        Dim rfil As String = Nothing
        Dim ofil As String = Nothing

        SetCtls(False)

        If Not FTP.Upload(rfil, ofil) Then
            filCnt = filCnt
        End If

        SetCtls(True)

    End Sub
    Private Sub cmdDeleteFTPFile_Click(sender As Object, e As System.EventArgs) Handles cmdDeleteFTPFile.Click
        DocmdDeleteFTPFile()
    End Sub
    ''' <summary>
    ''' Deletes the single remote file named in txtFTPRemoteFFn; ofil receives the failure text
    ''' shown in lblMsg.
    ''' </summary>
    Private Sub DocmdDeleteFTPFile()
        Dim filCnt As Integer = 0
        Dim rfil As String = Nothing
        Dim fn As String = Nothing
        Dim ofil As String = Nothing

        SetCtls(False)

        ' The trimmed name is written back to the box so the name shown is the one sent.
        txtFTPRemoteFFn.Text = txtFTPRemoteFFn.Text.Trim
        fn = txtFTPRemoteFFn.Text
        FTP = New AaaTeXFTPClass.FTPClass
        FTP.URLBase = txtFTPURL.Text
        FTP.UserName = txtFTPUser.Text
        FTP.Password = DecodePSWD(txtFTPPw.Text)

        If FTP.Delete(fn, False, ofil) Then
            lblMsg.Text = "Deleted " & fn
        Else
            lblMsg.Text = ofil & " trying to delete " & fn
        End If

        SetCtls(True)

    End Sub

    Private Sub cmdRenameFile_Click(sender As Object, e As System.EventArgs) Handles cmdRenameFile.Click
        Dim filCnt As Integer = 0
        Dim rfil As String = Nothing
        Dim ofil As String = Nothing
        Dim fnx As String = Nothing
        Dim fnDone As String = Nothing

        SetCtls(False)

        txtFTPRemoteFFn.Text = txtFTPRemoteFFn.Text.Trim
        ' Uses lower-case ".done", whereas the batch disposal in DoCmdDownloadAll appends
        ' upper-case ".DONE".
        fnDone = txtFTPRemoteFFn.Text & ".done"

        FTP = New AaaTeXFTPClass.FTPClass
        FTP.URLBase = txtFTPURL.Text
        FTP.UserName = txtFTPUser.Text
        FTP.Password = DecodePSWD(txtFTPPw.Text)

        ' fnx receives the failure text that is shown when the rename does not succeed.
        If FTP.Rename(txtFTPRemoteFFn.Text, fnDone, fnx, False, True) Then
            lblMsg.Text = "Renamed successed"
        Else
            lblMsg.Text = fnx
        End If

        SetCtls(True)

    End Sub

    ''' <summary>
    ''' For each checked entry in lstFolderToUse, lists the subdirectories beneath it and merges
    ''' them into lstCompanyFolders without duplicates.
    ''' </summary>
    Private Sub cmdGetDirectoriesInFolder_Click(sender As Object, e As System.EventArgs) Handles cmdGetDirectoriesInFolder.Click

        On Error GoTo Err_cmd

        Dim iCnt As Integer = 0
        Dim fal As String = Nothing
        Dim fnx As String = Nothing
        Dim rfn As String = Nothing
        Dim rfil As String = Nothing
        Dim Fnd As Boolean = Nothing
        Dim curDirPath As String = Nothing

        SetCtls(False)

        lblMsg.Text = "Getting Directories "
        lblMsg.Refresh()

        lstCompanyFolders.Items.Clear()

        For iCnt = 0 To lstFolderToUse.Items.Count - 1
            If lstFolderToUse.GetItemChecked(iCnt) Then
                curDirPath = lstFolderToUse.Items(iCnt)
                rfn = curDirPath
                ' rfn is the server URL passed through slashAddBack, followed by the folder name
                ' and a trailing slash.
                rfn = slashAddBack(txtFTPURL.Text, "/") & curDirPath & "/"

                Dim DirList As List(Of String) = DoGetDirectories(rfn, fal)
                If DirList.Count < 1 Then
                    lblMsg.Text = "Getting Directories Failed list count < 1"
                Else
                    ' An empty first entry is how DoGetDirectories signals failure, with fal
                    ' holding the reason.
                    If DirList.Item(0) = vbNullString Then
                        lblMsg.Text = "Getting Directories Failed " & fal
                    Else
                        lblMsg.Text = "Getting Directories worked "
                        For Each dirpath As String In DirList
                            ' A linear search through lstCompanyFolders, so each new name costs
                            ' one pass over the names already added.
                            For i = 0 To lstCompanyFolders.Items.Count - 1
                                Fnd = (dirpath = lstCompanyFolders.Items(i))
                                If Fnd Then Exit For
                            Next
                            If Not Fnd Then
                                lstCompanyFolders.Items.Add(dirpath)
                            End If
                        Next
                    End If
                End If
                rfil = OSCommon.DataPath & curDirPath
                iCnt = iCnt
            End If
        Next
L0:
        SetCtls(True)

        Exit Sub

' Unlike the download methods, this path does not resume to L0; after reporting, it closes through
' CloseWmsg and CloseEnd.
Err_cmd:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "cmd Get Directories in folder_Click Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        CloseWmsg(Msg)
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", YesNo, 7, True, False, True, False)
        Call CloseEnd()

    End Sub
    Private Sub cmdGetDirectories_Click(sender As Object, e As System.EventArgs) Handles cmdGetDirectories.Click

        DoCMDGetDirectories()

        Exit Sub

Err_cmd:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "cmd Get Directories_Click Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", YesNo, 7, True, False, True, False)

    End Sub
    ''' <summary>
    ''' Lists the directories at the server URL itself into lstFTPFolders.
    ''' </summary>
    Private Sub DoCMDGetDirectories()
        Dim filCnt As Integer = 0
        Dim rfil As String = Nothing
        Dim ofil As String = Nothing
        Dim rfn As String = Nothing
        Dim fal As String = Nothing
        On Error GoTo Err_cmd

        SetCtls(False)

        lblMsg.Text = "Getting Directories "
        lblMsg.Refresh()

        rfn = Trim(txtFTPURL.Text)

        filCnt = filCnt

        ' DoGetDirectories clears lstFTPFolders first, so the new names replace the old ones.
        Dim DirList As List(Of String) = DoGetDirectories(rfn, fal)
        If DirList.Count = 0 Then
            lblMsg.Text = "Getting Directories did not found any directories " & fal
        ElseIf DirList.Count < 0 Then
            lblMsg.Text = "Getting Directories Failed list count < 0 " & fal
        Else
            ' An empty first entry marks a failed listing, the same signal checked in
            ' cmdGetDirectoriesInFolder.
            If DirList.Item(0) = vbNullString Then
                lblMsg.Text = "Getting Directories Failed " & fal
            Else
                lblMsg.Text = "Getting Directories worked "
                For Each dirpath As String In DirList
                    lstFTPFolders.Items.Add(dirpath)
                Next
            End If
        End If

        SetCtls(True)

        Exit Sub

Err_cmd:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "do cmd Get Directories Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        CloseWmsg(Msg)
        ErrorMsgProcessing.DoErrorsNoReturn(Msg,
                                            "CRITICAL" & vbTab & Msg,
                                            "Click YES to continue, NO to terminate",
                                            YesNo, 7, True, False, True, False)
        Call CloseEnd()

    End Sub

    ''' <summary>
    ''' Builds a fresh FTPClass in the form-level FTP field for each call, so later button handlers
    ''' see this instance. lstFTPFolders is cleared as a side effect even when the caller fills a
    ''' different list.
    ''' </summary>
    Private Function DoGetDirectories(pURL As String,
                                      Optional ByRef pOutReason As String = Nothing) As List(Of String)
        'Returns the Complete Directory (with name of the directory) as a List
        Dim filCnt As Integer = 0
        Dim rfil As String = Nothing
        Dim ofil As String = Nothing
        Dim rfn As String = Nothing

        lstFTPFolders.Items.Clear()

        FTP = New AaaTeXFTPClass.FTPClass
        FTP.URLBase = pURL
        FTP.UserName = txtFTPUser.Text
        FTP.Password = DecodePSWD(txtFTPPw.Text)
        ' chkFTPWindowsNot is copied to DoingWindowsNot before the listing request is made.
        FTP.DoingWindowsNot = chkFTPWindowsNot.Checked

        Return FTP.GetDirectories(ofil, pOutReason, True)

    End Function
    ''' <summary>
    ''' Lists the files in txtFTPRemotePath that match the extension pattern and, when
    ''' optFTPSourceSelectionFromDateLast is checked, were modified after the cutoff date. The names
    ''' go into lstFTPFileIn. It returns True once the list is filled, even with zero files.
    ''' </summary>
    Private Function DoCmdGetFilesInFolderList(Optional pDate As String = Nothing,
                                               Optional ByRef pOutReason As String = Nothing) As Boolean
        Dim filCnt As Integer = 0
        Dim rfil As String = Nothing
        Dim ofil As String = Nothing
        Dim rfn As String = Nothing

        Dim ffns As New List(Of String)

        Dim ftpPattern As String = txtFTPSourceSelectionExtension.Text
        Dim ModifiedafterDate As String = dtpFTPSourceSelectionFromDateLast.Text
        ' The picker's Text stays empty until the form has been shown; its value as it shows it then.
        If ModifiedafterDate = vbNullString Then ModifiedafterDate = dtpFTPSourceSelectionFromDateLast.Value.ToString(dtpFTPSourceSelectionFromDateLast.CustomFormat)
        ' A non-empty pDate replaces the picker date, but it is still dropped below if the date
        ' option is unchecked.
        If pDate <> vbNullString Then ModifiedafterDate = pDate

        On Error GoTo Err_cmd

        SetCtls(False)

        lstFTPFileIn.Items.Clear()

        ' With the date option off, Nothing is passed to GetFiles in place of a cutoff date.
        If optFTPSourceSelectionFromDateLast.Checked = False Then ModifiedafterDate = Nothing
        rfn = CommonM.slashAddBack(txtFTPURL.Text, "/")
        Dim wFolder As String = Trim(txtFTPRemotePath.Text)

        ' This local FTPClient has the same name as the form-level field, so the listing client is
        ' not kept after the method ends.
        Dim FTPClient As New CyleTra.FTPClient(Trim(txtFTPURL.Text),
                                                        Trim(txtFTPUser.Text),
                                                        DecodePSWD(Trim(txtFTPPw.Text)), True)
        Dim Folder As CyleTra.FTPdirectory = FTPClient.ListDirectoryDetail(wFolder, pOutReason)
        ' A missing directory ends the call with pOutReason prefixed and a False result.
        If Folder Is Nothing Then
            pOutReason = "No directory " & pOutReason
            GoTo End_Cmd
        End If
        Dim Files As List(Of CyleTra.FTPfileInfo) = Folder.GetFiles(ftpPattern, ModifiedafterDate, "")

        If Files Is Nothing Then
            pOutReason = "No files " & pOutReason
            GoTo End_Cmd
        End If
        Dim outReason As String = Nothing
        For filCnt = 0 To Files.Count - 1
            filCnt = filCnt
            rfn = Files(filCnt).Filename
            filCnt = filCnt
            ' The list keeps the order GetFiles returns, and DoCmdDownloadAll takes its first
            ' QtyFiles names from that order.
            lstFTPFileIn.Items.Add(rfn)
        Next
        DoCmdGetFilesInFolderList = True
End_Cmd:
        SetCtls(True)

        Exit Function

' Reports the error at ERROR level, sets the result to False and resumes at End_Cmd so the
' controls are re-enabled.
Err_cmd:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "DoCmd Get Files In Folder List Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate",
                                            YesNo, 7, False, False, True, False)
        DoCmdGetFilesInFolderList = False
        Resume End_Cmd

    End Function
    ''' <summary>
    ''' The result is discarded here; the status shown comes from DoCmdGetFilesInFolderList and its
    ''' error handler.
    ''' </summary>
    Private Sub cmdGetFilesInFolderList_Click(sender As Object, e As System.EventArgs) Handles cmdGetFilesInFolderList.Click
        Dim sOut As String = Nothing
        DoCmdGetFilesInFolderList(Nothing, sOut)

    End Sub

#End Region

End Class
