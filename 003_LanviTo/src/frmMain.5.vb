' Runs one billing import from the main form: DoTheFile checks requirements, resolves the input
' file from FileToImport or the selected list items, asks the user to confirm, and then hands off
' to PreDoIt. PreDoIt opens the error log, runs DoIt, and restores the file-type option the user
' had chosen. When the import succeeds, an external program is launched. When the account
' connection is used, it is tested before and after the work. Form-level flags such as bStop and
' retB, and the input name fields, are shared across these steps. MakeTransDate turns date text
' from a file into a date, optionally moved one day ahead.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Function DoTheFile(Optional ByRef pOutReason As String = "") As Boolean
        ' Stays False unless PreDoIt returns True, so every early Exit Try reports failure to the
        ' caller.
        Dim FunctionReturnValue As Boolean = Nothing
        Dim SelCnt As Integer = Nothing
        Dim pdDateProcess As Date = Nothing
        Dim F As Integer = 0
        Dim i As Integer = 0
        Dim n As Integer = 0
        Dim o As Integer = 0
        Dim s As Integer = 0
        Dim S1 As String = ""
        Dim sCustId As String = ""
        Dim userData As String = ""
        Dim DueDate As String = ""
        Dim TransactionDate As String = ""
        Dim InvoiceNumber As String = ""
        Dim desc As String = ""
        Dim ItemDescription As String = ""
        Dim sR As String = ""

        ' These are reset at the start so that a stop request or dialog answer from an earlier run
        ' cannot end or confirm this one.
        bStop = False
        retB = 0
        Doing = ""

        'Activities:   Do the file.
        Dim fCnt As Integer
        Dim sPrompt As String
        Dim pdCompany As String
        Dim pdMsg As String
        Dim pdStatus As String

        Try

            S1 = ""
            If CheckRequirements(S1) = False Then
                S1 = "Requirements failed "
                ErrorMsgProcessing.WriteLog(S1, False, False, "", "", "", "", "", "")
                WhereAT = "PI, Failure after check req "
                Exit Try
            End If
            SetCtls(False)
            If DoingQBOE Then
                If TestIfRefreshRequired(False, "Do The File", 5, pOutReason) = False Then
                    pOutReason = ("Unable to refresh (do the file entry) to " & AccntAP & " reason=" & pOutReason)
                    ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & vbTab & vbTab & pOutReason, "Click YES to continue, " &
                                                                              "NO to terminate",
                                                                              vbYesNo,
                                          7, False, False, True, False) 'Error invalid host file must restart program
                    Exit Try
                End If
            End If
            ' The flag follows the chosen type: cleared first, so an earlier file's type does not carry
            ' into this one.
            FileIsNotXPPSLike = False
            ' Any one of these five file types marks the file as not XPPS-like. All other types
            ' leave the flag False.
            If optFileTypePrintAudit.Checked Or optFileTypeAccessment.Checked Or optFileTypeSuppliesNetwork.Checked _
                Or optFileTypeAxess.Checked Or optFileTypeDistributionManagement.Checked Then FileIsNotXPPSLike = True
            ExternalOutputFileCnt = 0
            B = False
            fCnt = filInput.SelectedIndices.Count
            ' Selecting more than one file is refused when thisPV is below 7.
            If (fCnt > 1) And thisPV < 7 Then
                lblMsg.Text = "Multple files are supported in the Gold Edition or better"
                Exit Try
            End If
            If (cboOptFiles.Text = "Merge") Then
                DoMergeTest(Nothing, "")
            End If
            If FileToImport <> "" Then
                B = True
                ' The last piece after splitting on backslashes is the file name. For example,
                ' C:\In\bill.csv splits into three parts, so sarCnt is 2 and InputFN becomes
                ' bill.csv.
                sAR = Split(FileToImport, "\")
                sarCnt = UBound(sAR)
                InputFFn = FileToImport
                InputFN = sAR(sarCnt)
            Else
                For F = 0 To filInput.Items.Count - 1

                    If filInput.GetSelected(F) Then
                        ' Only the first selected item sets InputFN and InputFFn, and only while
                        ' InputFFn is still empty. Later selections are only counted in SelCnt.
                        If InputFFn = "" Then
                            InputFN = filInput.Items(F)
                            InputFFn = filInput.Path
                            ' Adds a separator only when the path lacks one. C:\In becomes C:\In\
                            ' before the name is joined, while C:\In\ is left as is.
                            If Strings.Right(InputFFn, 1) <> "\" Then InputFFn = InputFFn & "\"
                            InputFFn = InputFFn & InputFN
                        End If
                        B = True
                        SelCnt += 1
                    End If
                Next
            End If
            If B = False Then
                lblMsg.Text = "Please select a file"
                MsgBox(lblMsg.Text)
                WhereAT = "PI, Failure after  Not B, Please select a file "
                Exit Try
            End If
            ' Confirmation is asked only for interactive runs. Monitor runs and a preset
            ' FileToImport skip it.
            If (DoingMonitorRun = False) And (FileToImport = "") Then
                lblMsg.Text = "Do Billing import for file" & vbCrLf & InputFFn & "?"
                ' The earlier-import lookup runs only when thisPV is 7 or more, testing is off and
                ' no command is set. A hit only adds a note to the prompt and does not block the
                ' import.
                If ((((thisPV >= 7))) And (MyTesting = False)) And (MyCommand = "") Then
                    pdStatus = ""
                    pdMsg = ""
                    pdCompany = ""
                    If DoneControl.FileNameIsItDone(InputFFn, pdDateProcess, pdStatus, pdMsg, pdCompany, -3, "") Then
                        lblMsg.Text &= vbCrLf & vbCrLf & "File name was previously imported on " & pdDateProcess.ToString("yyyy-MM-dd HH:mm:ss") & vbCrLf & " Status=" & pdStatus & pdMsg & vbCrLf & "Company=" & pdCompany
                    End If
                End If
                ' SelCnt is at least 1 here, because B is True and FileToImport is empty. One file
                ' gets a Yes/No warning box, and several files get a list of their names.
                If SelCnt = 1 Then
                    If optSalesNone.Checked And optPurchaseNeither.Checked Then _
                        lblMsg.Text &= vbCrLf & vbCrLf & "Neither Invoices, bills or checks were selected. Doing for Edit purposes?"
                    sPrompt = lblMsg.Text
                    ' The label shows the prompt on one line, while the dialog keeps its line
                    ' breaks from sPrompt.
                    lblMsg.Text = Replace(lblMsg.Text, vbCrLf, " ")
                    lblMsg.Refresh()
                    Call fnDebug(lblMsg.Text, 5, False, True, True, False)
                    retB = MessageBox.Show(sPrompt, "LanviTo", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                ElseIf SelCnt > 1 Then
                    sPrompt = ""
                    For Each si As String In filInput.SelectedItems
                        sPrompt &= si & vbCrLf
                    Next
                    lblMsg.Text = "Import multiple selected files" & vbCrLf & sPrompt
                    lblMsg.Refresh()
                    Call fnDebug(lblMsg.Text, 5, False, True, True, False)
                    retB = MsgBox(lblMsg.Text, MsgBoxStyle.YesNo)
                End If
                ' Any answer other than Yes ends the run with a False result.
                If retB <> MsgBoxResult.Yes Then
                    WhereAT = "PI, Failure after Monitor Importer file "
                    Exit Try
                End If
            End If

            sR = CStr(GetPathData(InputFFn, "", "", FExt, "")).ToLower()
            ' FExt is lowercased so that later extension checks do not depend on the case of the
            ' file name.
            FExt = LCase(FExt)

            F = F
            ' DoEvents processes pending window messages, so a stop raised in the meantime is seen
            ' by the bStop test before the import starts.
            DoEvents()
            If bStop Then
                bStopIgnore = False
                retB = vbCancel
                FunctionReturnValue = False
                lblMsg.Text = "User Canceled (DTF000584)"
                Exit Try
            End If
            SetCtls(False)
            ' The import result becomes the return value. The external program runs only after
            ' success; otherwise it is offered only when thisPV is 8 or more and the external
            ' folder and program are both set.
            FunctionReturnValue = PreDoIt(pOutReason)
            If FunctionReturnValue Then
                If Not DoLaunchExternPgm(pOutReason) Then
                    F = F
                End If
            ElseIf thisPV >= 8 Then
                If chkExternalPgmInvoke.Checked And chkExternalPgmInvoke.Checked And lblExternFileFolder.Text <> "" And lblExternalPgmInvokeFFn.Text <> "" Then
                    pOutReason = ("Previous errors encountered. Launch anyway?" & vbCrLf & vbCrLf & pOutReason)
                    ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "",
                                                              vbYesNo, -4, False, False, True, False) 'Error invalid host file must restart program
                    ' Launch goes ahead only when retB holds Yes after the prompt.
                    If retB = vbYes Then
                        If Not DoLaunchExternPgm(pOutReason) Then
                            F = F
                        End If
                    End If
                End If
            End If
            ' The same connection test is repeated on the way out, after the import has done its
            ' work.
            If DoingQBOE Then
                If TestIfRefreshRequired(False, "Do The File 2", 5, pOutReason) = False Then
                    pOutReason = ("Unable to refresh the connection (do the file exit) to " & AccntAP & " the reason=" & pOutReason)
                    ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & vbTab & vbTab & pOutReason, "Click YES to continue, " &
                                                                              "NO to terminate",
                                                                              vbYesNo,
                                          7, False, False, True, False) 'Error invalid host file must restart program
                    Exit Try
                End If
            End If
        Catch ex As Exception

            ' The reason joins the error number, the message and any inner message, and goes back
            ' to the caller through pOutReason.
            pOutReason = ("Do The File Err=" & Err.Number.ToString & " " & ex.Message)
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If

            ' Breaks into the debugger only in testing mode.
            If MyTesting Then
                Stop
            End If

            ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, " &
                                          "NO to terminate",
                                          vbYesNo,
                                          7, False, False, True, False) 'Error invalid host file must restart program
        End Try

        ' Runs after the Try on every path, including each early Exit Try and caught errors. The
        ' log is opened in PreDoIt.
        ErrorMsgProcessing.CloseErrLog("")

        fnDebug("Do The File Exit " & FunctionReturnValue & " " & pOutReason, 5, False, True, True, False)
        Return FunctionReturnValue
    End Function

    ''' <summary>
    ''' Returns False without calling DoIt when a stop is pending, because the function value is
    ''' never assigned on that path.
    ''' </summary>
    Private Function PreDoIt(Optional ByRef pOutReason As String = "") As Boolean

        Dim fld As Integer = Nothing
        Dim f As Integer = 0
        Dim i As Integer = 0
        Dim n As Integer = 0
        Dim o As Integer = 0
        Dim S As String = ""
        Dim S1 As String = ""
        Dim sCustId As String = ""
        Dim userData As String = ""
        Dim DueDate As String = ""
        Dim TransactionDate As String = ""
        Dim InvoiceNumber As String = ""
        Dim desc As String = ""

        Application.DoEvents()
        'Activities:   Do the file.
        ErrorMsgProcessing.OpenErrLog("APPEND", True, True, "")
        If bStop Then
            bStopIgnore = False
            retB = vbCancel
            lblMsg.Text = "User Stopped"
        Else

            ' A type found in the file checks its option for this import, as the passes read it;
            ' the option chosen before is given back after it, so the next file is read as its own.
            Dim ChosenType As RadioButton = grpFileType.Controls.OfType(Of RadioButton).FirstOrDefault(Function(x) x.Checked)
            ' The import result is kept before the type options are restored, so restoring them
            ' cannot change what is returned.
            PreDoIt = DoIt(pOutReason)

            For Each TypeOpt As RadioButton In grpFileType.Controls.OfType(Of RadioButton)
                ' When no option was chosen before, ChosenType is Nothing, and every option ends
                ' up unchecked.
                TypeOpt.Checked = TypeOpt Is ChosenType
            Next
        End If

    End Function

    Private Function MakeTransDate(ByVal pDateStr As String, Optional pNextDate As Boolean = True,
                                   Optional pNext1st As Boolean = True) As DateTime 'If pNextDate = True then the date from file = first day of the next billing period

        'Activities: convert the date text to a date, then move it one day ahead if requested
        Dim TransDate As DateTime

        ' When the text is not a date, TransDate keeps its default DateTime value, and that value
        ' is returned unchanged.
        If IsDate(pDateStr) Then
            TransDate = CDate(pDateStr)
            If pNextDate Then
                ' DateAdd rolls across month and year ends, so the last day of a month becomes the
                ' first day of the next month.
                TransDate = DateAdd(DateInterval.Day, 1, TransDate)
            End If
        End If

        MakeTransDate = TransDate

    End Function


End Class
