' Downloads a URL to a local file through WebClient and reports progress in FormMain.lblMsg.
' GetWebFile first moves any existing target aside to a .BAK copy. It then either downloads
' synchronously, checking that the file exists and optionally returning its text, or starts an
' asynchronous download and returns at once. The asynchronous path shares the module-level
' FileBeingDownloaded with its handlers: the progress handler updates the label, and the
' completion handler passes that path to GoodFileDownload, which rejects empty or HTML content.
' Errors go to DoErrorsNoReturn when pReportErr is set and to fnDebug otherwise.
Option Strict Off
Option Explicit On

Imports LanviTo.EventLogC
Imports System.IO
Imports System.Net
Imports LanviTo.OSCommon
Imports LanviTo.CommonM
Imports LanviTo.GenCommon

Module WebCommon
    Public FileBeingDownloaded As String
    Public HTTPURLRinUse As String
	
    ''' <summary>
    ''' Returns False only when it jumps early to GoExit, after a bad URL or a caught download
    ''' exception, and pOutReason then holds the message.
    ''' </summary>
    Public Function GetWebFile(ByVal pURL As String,
                               ByVal pFFn As String,
                               Optional ByVal pUser As String = "",
                               Optional ByVal pPW As String = "",
                               Optional ByVal pAsync As Boolean = False,
                               Optional ByVal pReportErr As Boolean = True,
                               Optional ByRef pGetDownloadedData As Boolean = False,
                               Optional ByRef pOutDownloadedData As String = "",
                               Optional ByRef pOutReason As String = "") As Boolean

        Dim wReturn As Boolean
        Dim el As Integer
        Dim cm, cm2 As String

        el = 0
        cm = ""
        cm2 = ""
        pOutDownloadedData = ""

        Try

            pOutReason = ""
            retB = 0
            Dim myUri As Uri
            Dim myWebClient As System.Net.WebClient
            FormMain.lblMsg.Text = "Downloading " & pURL
            FormMain.lblMsg.Refresh()

            ' Only absolute URLs pass, so a relative one such as "files/a.csv" is rejected before
            ' any file is touched.
            If Not Uri.TryCreate(pURL, UriKind.Absolute, myUri) Then
                pOutReason = "Bad URL " & pURL
                If pReportErr Then
                    DoErrorsNoReturn(pOutReason, "INFO" & vbTab & vbTab & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
                Else
                    fnDebug(pOutReason, 5, False, True, True, False)
                End If
                GoTo GoExit
            End If

            myWebClient = New System.Net.WebClient()

            ' Credentials are built even from empty user and password values.
            myWebClient.Credentials = New System.Net.NetworkCredential(pUser, pPW)

            ' An existing target is kept rather than overwritten: "C:\d\x.csv" is copied to
            ' "C:\d\x.csv.BAK" after any older backup is deleted, and then it is removed, so after
            ' a failed download only the .BAK remains.
            If My.Computer.FileSystem.FileExists(pFFn) Then
                sAR = Split(pFFn, ".")
                If sAR.Length > 0 Then
                    cm = sAR(sAR.Length - 1)
                    cm = Join(sAR, ".")
                End If
                cm2 = pFFn & ".BAK"
                If My.Computer.FileSystem.FileExists(cm2) Then
                    Kill(cm2)
                End If
                My.Computer.FileSystem.CopyFile(pFFn, cm2)
                Kill(pFFn)
            End If

            ' The completion handler checks FileBeingDownloaded, not pFFn, so that global must
            ' name the target before this call.
            If pAsync Then
                FileBeingDownloaded = pFFn
                ' Add async handler
                AddHandler myWebClient.DownloadProgressChanged, AddressOf client_DownloadProgressChanged
                AddHandler myWebClient.DownloadFileCompleted, AddressOf client_DownloadFileCompleted

                Try
                    ' DownloadFileAsync returns before the file arrives, so a True result on this
                    ' path means only that the download started.
                    myWebClient.DownloadFileAsync(New Uri(pURL), pFFn)    ' Async read to local file
                Catch er1 As Exception
                    pOutReason = er1.Message
                    If pReportErr Then
                        DoErrorsNoReturn(pOutReason, "INFO" & vbTab & vbTab & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
                    Else
                        fnDebug(pOutReason, 5, False, True, True, False)
                    End If
                    GoTo GoExit
                End Try

            Else

                Try
                    ' Blocks until the file is written or an exception is raised.
                    myWebClient.DownloadFile(New Uri(pURL), pFFn)

                Catch er4 As WebException
                    cm2 = er4.Status
                    pOutReason = er4.Message
                    If pReportErr Then
                        DoErrorsNoReturn(pOutReason, "INFO" & vbTab & vbTab & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
                    Else
                        fnDebug(pOutReason, 5, False, True, True, False)
                    End If
                    GoTo GoExit
                Catch er5 As Exception
                    el = el
                    pOutReason = "Unknown Error "
                    If pReportErr Then
                        DoErrorsNoReturn(pOutReason, "INFO" & vbTab & vbTab & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
                    Else
                        fnDebug(pOutReason, 5, False, True, True, False)
                    End If
                    GoTo GoExit
                End Try

                ' Existence alone decides the label here, and this path does not call
                ' GoodFileDownload, so an HTML page saved as the file still shows as complete.
                If My.Computer.FileSystem.FileExists(pFFn) Then
                    FormMain.lblMsg.Text = "Downloading " & pURL & " complete"
                    FormMain.lblMsg.Refresh()
                    ' Reads the entire file into memory, and only when the caller asked for it.
                    If pGetDownloadedData Then pOutDownloadedData = My.Computer.FileSystem.ReadAllText(pFFn)
                Else
                    FormMain.lblMsg.Text = "Downloading " & pURL & " failed "
                    FormMain.lblMsg.Refresh()
                End If
                With FormMain.lblMsg
                    fnDebug(.Text, 5, False, True, True, False)
                End With

            End If

        Catch er9 As Exception
            pOutReason = "Get Web File Err=" & Err.Number & " " & er9.Message
            If er9.InnerException IsNot Nothing Then pOutReason &= " " & er9.InnerException.Message
            If er9.StackTrace IsNot Nothing Then pOutReason &= " " & er9.StackTrace.ToString
            If MyTesting Then Stop
            If pReportErr Then
                DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
            Else
                fnDebug(pOutReason, 5, False, True, True, False)
            End If

        End Try

        ' Reached whenever the Try block finishes, including after the outer handler has reported
        ' an error.
        wReturn = True

GoExit:
        fnDebug("Get Web File Exit " & wReturn & " " & pOutReason & " Report Err=" & pReportErr, 5, False, True, True, False)
        GetWebFile = wReturn

    End Function

    ''' <summary>
    ''' Judges a finished download: True only if the file exists, is non-empty and has no
    ''' "&lt;!DOCTYPE" in any letter case, which is taken to mean a web page was received instead of
    ''' data.
    ''' </summary>
    Private Function GoodFileDownload(ByVal pFFn As String,
                                      Optional ByVal pURL As String = "",
                                      Optional ByVal pRenameBadFile As Boolean = True,
                                      Optional ByRef pOutReason As String = "") As Boolean

        Dim el, el2 As Integer
        Dim cm, cm2, egl As String

        Dim wReturn As Boolean, wFn2, wPFn2 As String

        On Error GoTo ErrorHandler

        el = 0 : el2 = 0 : cm = "" : cm2 = "" : egl = ""
        wFn2 = "" : wPFn2 = ""

        If My.Computer.FileSystem.FileExists(pFFn) Then
            egl = My.Computer.FileSystem.ReadAllText(pFFn)
            If egl = "" OrElse egl.ToUpper.Contains("<!DOCTYPE") Then
                pOutReason = " failed - incorrect data received - web page "
                If pRenameBadFile Then
                    If egl <> "" Then
                        wFn2 = "DownloadResults.htm"
                        ' The last path part is blanked so the join keeps a trailing backslash,
                        ' e.g. "C:\Data\x.csv" gives "C:\Data\" and then
                        ' "C:\Data\DownloadResults.htm"; a bare file name falls back to DataPath.
                        sAR2 = Split(pFFn, "\")
                        sar2Cnt = UBound(sAR2)
                        If sar2Cnt > 0 Then
                            sAR2(sar2Cnt) = ""
                            wPFn2 = Join(sAR2, "\")
                            el = el
                        Else
                            wPFn2 = DataPath
                        End If
                        wPFn2 &= wFn2
                        If My.Computer.FileSystem.FileExists(wPFn2) Then
                            Kill(wPFn2)
                        End If
                        ' The bad file is copied, not moved, so pFFn still holds the rejected
                        ' content.
                        My.Computer.FileSystem.CopyFile(pFFn, wPFn2)
                        pOutReason = pOutReason & " see " & wPFn2

                    End If
                End If

            Else
                wReturn = True
            End If
        Else
            pOutReason = "Failed target file not found " & pFFn
        End If

GoExit:
        fnDebug("Good FIle Download Exit " & wReturn & " " & pOutReason, 5, False, True, True, False)
        GoodFileDownload = wReturn
        Exit Function
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Good FIle Download Err=" & Ern & " " & Erd
        ' Under MyTesting the debugger stops and Resume retries the failing statement; otherwise
        ' the error is reported and the function leaves through GoExit with the result set so far.
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Resume GoExit
    End Function

    Private Sub client_DownloadProgressChanged(ByVal eventSender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        L = L
        D = e.BytesReceived / e.TotalBytesToReceive
        D2 = e.ProgressPercentage
        ' The "%" format multiplies by 100, so a ProgressPercentage of 45 becomes 0.45 and shows
        ' as "45.00%".
        FormMain.lblMsg.Text = "Downloading Progress " & Format(e.ProgressPercentage / 100, "00.00%")
        FormMain.lblMsg.Refresh()

    End Sub

    ''' <summary>
    ''' e is typed Object, so e.Error and eventSender.baseaddress bind late at run time under Option
    ''' Strict Off.
    ''' </summary>
    Private Sub client_DownloadFileCompleted(ByVal eventSender As Object, ByVal e As Object)

        Dim egl As String, el As Integer
        egl = ""
        el = el

        On Error GoTo ErrorHandler

        If Not e Is Nothing Then
            el = el
            If e.error IsNot Nothing Then
                FormMain.lblMsg.Text = e.Error.Message
                el = el
            Else
                ' MsgBox blocks this handler until it is dismissed, which delays the file check
                ' below.
                MsgBox("Downloaded Complete " & eventSender.baseaddress)
            End If
        End If

        el = el

        ' Runs on every completion, even after an error, and its return value is ignored; only its
        ' logging and any DownloadResults.htm copy take effect.
        If GoodFileDownload(FileBeingDownloaded) Then
        End If


GoExit:
        Exit Sub

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "client_DownloadFileCompleted Err=" & Ern & " " & Erd
        ' As in GoodFileDownload, MyTesting stops in the debugger and retries; otherwise the error
        ' is reported and the handler exits.
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Resume GoExit

    End Sub

End Module
