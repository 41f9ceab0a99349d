''' <summary>
''' Tracks which files have been processed in parallel in-memory arrays (name, uppercase name, date,
''' status, message, company) that share one index, with FileNameDoneNdx as the next free slot.
''' GetDoneArray loads them from the control file under CTLPath, and FileNameIsItDone looks a name
''' up without regard to case. FileNameMarkDone either overwrites the matching slot through
''' FileNameUpdate or appends a new slot after CheckDoneBounds has grown the arrays. WriteDoneArray
''' renames the previous file and then saves the entries younger than a day limit. While
''' MarkDoneInActiveBol is set, every routine returns early with reason "Inactive", and retB is
''' shared with the error handlers.
''' </summary>
Module DoneControl
    ''' <summary>
    ''' Field order within one tab-separated record of the control file; Max is one past Company, so
    ''' an array with upper bound Max has six slots and the last one stays empty.
    ''' </summary>
    Enum DCFsEn
        FileName
        DateImported
        Status
        Msg
        Company
        Max
    End Enum

    ''' <summary>
    ''' Original-case file names; a Nothing or empty slot is treated as unused when writing.
    ''' </summary>
    Public FileNameDoneFFnAR() As String
    ''' <summary>
    ''' Uppercase copy of each name, searched with Array.IndexOf so that lookups ignore case; it
    ''' must be kept in step with the other arrays at the same index.
    ''' </summary>
    Public FileNameDoneFFnucAR() As String
    Public FileNameDoneCompanyAR() As String
    Public FileNameDoneStatusAR() As String
    Public FileNameDoneMsgAR() As String
    ''' <summary>
    ''' Time each entry was marked; an unset slot holds Date.MinValue and is skipped by
    ''' WriteDoneArray.
    ''' </summary>
    Public FileNameDoneDateAR() As Date
    ''' <summary>
    ''' Next free slot, which is also the count of entries loaded or appended; GetDoneArray and a
    ''' fresh allocation in CheckDoneBounds reset it to zero.
    ''' </summary>
    Public FileNameDoneNdx As Integer

    Private Const DoneCtlFnCon As String = "FileDone.ctl"
    ''' <summary>
    ''' Rebuilt from CTLPath in GetDoneArray and WriteDoneArray, so a later change to CTLPath is
    ''' picked up there.
    ''' </summary>
    Private FileNameDoneFFn As String = CTLPath & DoneCtlFnCon
    ''' <summary>
    ''' While True, each routine returns at once with reason "Inactive"; all of them report success
    ''' except FileNameIsItDone, which reports not done.
    ''' </summary>
    Public MarkDoneInActiveBol As Boolean

    Public Function FileNameMarkDone(pFFn As String, pStatus As String, pMsg As String, pCompany As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim FnIsDoneDt As Date
        Dim FnIsDoneX As Integer
        Dim Desc As String, msg As String, ln As String
        pOutReason = ""
        retB = 0
        Try
            fnDebug("File Name Done entry " & pFFn & " Status=" & pStatus, 5, False, True, True, False)
            If MarkDoneInActiveBol Then
                pOutReason = "Inactive"
                FileNameMarkDone = True
                GoTo TheEnd
            End If
            ' A blank or whitespace-only name returns False with an empty reason, and nothing is
            ' stored.
            If pFFn.Trim = "" Then GoTo TheEnd
            Desc = ""
            msg = ""
            ln = ""
            ' An existing name is overwritten in place rather than appended, so marks made through
            ' this function keep one slot per name regardless of case.
            If FileNameIsItDone(pFFn, FnIsDoneDt, msg, ln, Desc, FnIsDoneX, pOutReason) Then
                ' The index is searched again here because FileNameIsItDone takes its index
                ' argument by value, so that call does not fill in FnIsDoneX.
                FnIsDoneX = Array.IndexOf(FileNameDoneFFnucAR, pFFn.ToUpper)
                FileNameMarkDone = FileNameUpdate(pFFn, pStatus, pMsg, pCompany, FnIsDoneX, pOutReason)
            Else
                ' Grows the arrays when the next slot reaches the current upper bound, and
                ' allocates them if they were never loaded, so the writes below stay in range.
                CheckDoneBounds()
                FileNameDoneFFnAR(FileNameDoneNdx) = pFFn
                FileNameDoneFFnucAR(FileNameDoneNdx) = pFFn.ToUpper
                ' Now() records the time of marking; WriteDoneArray later measures the entry's age
                ' from this value.
                FileNameDoneDateAR(FileNameDoneNdx) = Now()
                FileNameDoneStatusAR(FileNameDoneNdx) = pStatus
                FileNameDoneMsgAR(FileNameDoneNdx) = pMsg
                FileNameDoneCompanyAR(FileNameDoneNdx) = pCompany
                FileNameDoneNdx += 1
                FileNameMarkDone = True
            End If
        Catch ex As Exception
            ' The reason carries the message, any inner message and the stack trace; the function
            ' then returns False.
            pOutReason = "File Name Done Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then pOutReason &= " " & ex.InnerException.Message
            If Not ex.StackTrace Is Nothing Then pOutReason &= " " & ex.StackTrace.ToString
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        End Try
TheEnd:
        fnDebug("File Name Done Exit " & CStr(FileNameMarkDone) & ", Reason=" & pOutReason & " FFn=" & pFFn & " ndx=" & CStr(FileNameDoneNdx), 5, False, True, True, False)
    End Function
    Public Function FileNameUpdate(pFfn As String, pStatus As String, pMsg As String, pCompany As String, pFileNameDoneNdx As Integer, Optional ByRef pOutReason As String = "") As Boolean

        If MarkDoneInActiveBol Then
            pOutReason = "Inactive"
            FileNameUpdate = True
            GoTo TheEnd
        End If

        ' Any allocated slot is accepted, including slots at or past FileNameDoneNdx; an index
        ' outside the arrays, such as -1 from a failed search, gives False and the reason "invalid
        ' ndx=-1".
        If pFileNameDoneNdx >= 0 AndAlso pFileNameDoneNdx < FileNameDoneFFnAR.Length Then
            FileNameDoneFFnAR(pFileNameDoneNdx) = pFfn
            FileNameDoneFFnucAR(pFileNameDoneNdx) = pFfn.ToUpper
            FileNameDoneDateAR(pFileNameDoneNdx) = Now()
            FileNameDoneStatusAR(pFileNameDoneNdx) = pStatus
            FileNameDoneMsgAR(pFileNameDoneNdx) = pMsg
            FileNameDoneCompanyAR(pFileNameDoneNdx) = pCompany
            FileNameUpdate = True
            GoTo TheEnd
        End If

        pOutReason = "invalid ndx=" & CStr(pFileNameDoneNdx)

TheEnd:
        fnDebug("File Name Update Exit " & CStr(FileNameUpdate) & ", Reason=" & pOutReason & " FFn=" & pFfn & " ndx=" & CStr(FileNameDoneNdx), 5, False, True, True, False)
    End Function
    Public Function FileNameIsItDone(pFn As String, ByRef pOutDateDone As Date, ByRef pOutStatus As String, ByRef pOutMsg As String, ByRef pOutCompany As String, Optional pOutNdx As Integer = -3, Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        retB = 0
        pOutDateDone = Date.MinValue
        pOutStatus = ""
        pOutMsg = ""
        pOutCompany = ""
        ' Not-found default: status is "-20" unless a match replaces it. The result stays False
        ' when inactive or when nothing has been loaded (arrays Nothing), and in the latter case
        ' the reason is empty.
        pOutStatus = CStr(-20)
        If MarkDoneInActiveBol Then
            pOutReason = "Inactive"
        ElseIf FileNameDoneFFnAR Is Nothing Then
        Else
            ' Array.IndexOf returns the first match, so if the loaded file held the same name
            ' twice, only the earlier entry is seen.
            pOutNdx = Array.IndexOf(FileNameDoneFFnucAR, pFn.ToUpper)
            FileNameIsItDone = pOutNdx >= 0
            If FileNameIsItDone Then
                pOutDateDone = FileNameDoneDateAR(pOutNdx)
                pOutStatus = FileNameDoneStatusAR(pOutNdx)
                pOutMsg = FileNameDoneMsgAR(pOutNdx)
                pOutCompany = FileNameDoneCompanyAR(pOutNdx)
            End If
        End If
TheEnd:
        fnDebug("File Name Is It done exit " & CStr(FileNameIsItDone) & ", Reason=" & pOutReason & " date=" & CStr(pOutDateDone) & " status" & pOutStatus & " msg=" & pOutMsg & " ndx=" & CStr(pOutNdx), 5, False, True, True, False)
    End Function
    ''' <summary>
    ''' Always returns True, even after an error. With pNew, or when the arrays were never
    ''' allocated, it discards all entries and allocates upper bound pInitVal. Otherwise it grows
    ''' the arrays by pIncrVal, keeping their contents, once the index (or pVal when positive)
    ''' reaches the upper bound.
    ''' </summary>
    Public Function CheckDoneBounds(Optional pNew As Boolean = False, Optional pInitVal As Integer = 10, Optional pIncrVal As Integer = 10, Optional pVal As Integer = -99, Optional pForceReDim As Integer = 0, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L1
        pOutReason = ""
        retB = 0
        Dim OldValue As Integer, aux As Integer, NewValue As Integer, [ReDim] As Boolean
        If MarkDoneInActiveBol Then
            pOutReason = "Inactive"
            Return True
        ElseIf FileNameDoneFFnAR Is Nothing Then
            pNew = True
        End If
        OldValue = FileNameDoneNdx
        If pVal > 0 Then OldValue = pVal
        aux = FileNameDoneNdx
        If pVal > 0 Then aux = pVal
        If pNew Then
            FileNameDoneNdx = 0
            NewValue = pInitVal
            ReDim FileNameDoneFFnAR(NewValue)
            ReDim FileNameDoneFFnucAR(NewValue)
            ReDim FileNameDoneStatusAR(NewValue)
            ReDim FileNameDoneMsgAR(NewValue)
            ReDim FileNameDoneDateAR(NewValue)
            ReDim FileNameDoneCompanyAR(NewValue)
        Else
            ' pForceReDim is an Integer combined with a Boolean, so any nonzero value forces the
            ' resize. Example: FileNameDoneNdx 10 and upper bound 10 give NewValue 20, which means
            ' 21 slots with slots 0 to 10 preserved.
            [ReDim] = (OldValue >= UBound(FileNameDoneFFnAR)) Or pForceReDim
            If [ReDim] Then
                NewValue = OldValue + pIncrVal
                ' With a forced resize or a negative increment, the upper bound becomes OldValue
                ' itself, which can shrink the arrays when pVal is below the current bound.
                If pForceReDim Or OldValue > NewValue Then NewValue = OldValue
                ReDim Preserve FileNameDoneFFnAR(NewValue)
                ReDim Preserve FileNameDoneFFnucAR(NewValue)
                ReDim Preserve FileNameDoneStatusAR(NewValue)
                ReDim Preserve FileNameDoneMsgAR(NewValue)
                ReDim Preserve FileNameDoneDateAR(NewValue)
                ReDim Preserve FileNameDoneCompanyAR(NewValue)
            End If
        End If
TheEnd:
        Return True
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check FileName Done Bounds Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            ' In testing mode, Resume retries the failing statement after the break.
            Resume
        End If
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        ' Outside testing mode, the error is reported and the function still returns True.
        Resume TheEnd
    End Function
    Public Function GetDoneArray(Optional ByRef pIncr As Int16 = 100, Optional ByRef pOutReason As String = "") As Boolean
        Dim OldM As Integer = 0, Old As Integer = 0
        Dim i As Integer = 0, n As Integer
        Dim k As Integer, m As Integer, e As Integer = 0
        Dim a As Integer
        Dim Tmp As String = ""
        Dim Dcx As String = ""
        Dim Lne As String = ""
        Dim Desc As String = ""
        Dim msg As String = ""
        Dim ln As String = ""
        Dim DoneRecsAR() As String
        Dim ds As String
        Dim FldsAR() As String
        Dim ndx As Integer, Flds() As String
        Dim FldsNdx As Integer, StoreNdx As Int16
        StoreNdx = aLanviToM.ThisStoreNdx
        FileNameDoneFFn = CTLPath & DoneCtlFnCon
        retB = 0
        pOutReason = ""
        Try
            fnDebug("Get Done Array Entry ", 5, False, True, True, False)
            If MarkDoneInActiveBol Then
                GetDoneArray = True
                pOutReason = "Inactive"
                GoTo TheEnd
            End If
            fnDebug("Get Done Array Entry Continue " & CStr(StoreNdx), 5, False, True, True, False)

            ds = vbTab
            ' The count is reset before the file check, so when the file is missing the function
            ' returns True and later marks overwrite any existing slots starting from slot 0.
            FileNameDoneNdx = 0
            e = 0
            If Not My.Computer.FileSystem.FileExists(FileNameDoneFFn) Then
                fnDebug("Get Done Array Entry For store index=" & CStr(StoreNdx) & " not found " & FileNameDoneFFn, 5, False, True, True, False)
                GetDoneArray = True
                GoTo TheEnd
            End If
            ' Records are separated by CRLF, matching how WriteDoneArray joins them.
            DoneRecsAR = Split(My.Computer.FileSystem.ReadAllText(FileNameDoneFFn), vbCrLf)
            e = DoneRecsAR.Length - 1
            ' Allocates an upper bound equal to the line count, which is one slot per line plus
            ' one spare; a 3-line file gets 4 slots. This also resets FileNameDoneNdx to zero.
            CheckDoneBounds(True, DoneRecsAR.Length)
            fnDebug("Get Done Array Read Ctl RecsCnt=" & CStr(e), 5, False, True, True, False)
            For k = 0 To e
                Tmp = Trim(DoneRecsAR(k))
                ' Lines starting with ";" are comments, and blank lines are ignored.
                If Left(Tmp, 1) = ";" Then Continue For
                If Tmp = "" Then Continue For
                ' A line may hold several records separated by "|"; empty segments and segments
                ' starting with ";" are skipped.
                FldsAR = Split(Tmp, "|")
                a = UBound(FldsAR)
                For m = 0 To a
                    Dcx = FldsAR(m)
                    If Dcx = "" Then Continue For
                    If Left(Dcx, 1) = ";" Then Continue For
                    ' Fields are tab-separated in DCFsEn order, and the date text in field 1 is
                    ' converted to Date on assignment. A record with fewer than five fields raises
                    ' an index error, and control goes to the Catch with the entries read so far
                    ' kept.
                    Flds = Split(FldsAR(m), ds)
                    ndx = UBound(Flds)
                    FileNameDoneFFnAR(FileNameDoneNdx) = Flds(0)
                    FileNameDoneFFnucAR(FileNameDoneNdx) = Flds(0).ToUpper
                    FileNameDoneDateAR(FileNameDoneNdx) = Flds(1)
                    FileNameDoneStatusAR(FileNameDoneNdx) = Flds(2)
                    FileNameDoneMsgAR(FileNameDoneNdx) = Flds(3)
                    FileNameDoneCompanyAR(FileNameDoneNdx) = Flds(4)
                    FileNameDoneNdx += 1
                Next m
            Next k
            fnDebug("Get Done Array Read Ctl Done Data complete " & CStr(e), 5, False, True, True, False)
            GetDoneArray = True
        Catch ex As Exception
            ' The function returns False; entries loaded before the failure remain, and
            ' FileNameDoneNdx counts them.
            pOutReason = "Get Done Array Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        End Try
TheEnd:
        fnDebug("Get Done Array Exit " & CStr(GetDoneArray) & " " & pOutReason & " RecsCnt=" & CStr(e), 5, False, True, True, False)
    End Function
    Public Function WriteDoneArray(Optional pIgnoreDateOver As Date = #12:00:00 AM#, Optional pFileExtOld As String = "OLD", Optional pDays As Integer = 90, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L2
        ' retB is cleared so that, in testing mode, the handler at L2 defaults to Resume.
        retB = 0
        Dim i As Integer = 0, n As Integer = 0, k As Integer = 0, o As Integer = 0, old As Integer = 0, OldNo As Integer = 0
        Dim Desc As String = ""
        Dim ds As String = ""
        Dim msg As String = ""
        Dim ln As String = ""
        Dim st As String = ""
        Dim FileNameFull As String = ""
        Dim Lst As New List(Of String)
        pOutReason = ""
        FileNameDoneFFn = CTLPath & DoneCtlFnCon
        Dim BadLockCnt As Int16
        fnDebug("Write Done Array Entered " & FileNameDoneFFn & "/" & CStr(MarkDoneInActiveBol) & " Days=" & CStr(pDays), 5, False, True, True, False)
        If MarkDoneInActiveBol Then
            pOutReason = "Inactive"
            WriteDoneArray = True
            GoTo TheEnd
        End If
        fnDebug("Write Done Array Continue ", 5, False, True, True, False)
        ' In testing mode nothing is written, and True is returned after the break.
        If MyTesting Then
            Stop
            WriteDoneArray = True
            GoTo TheEnd
        End If

        Dim FileNameBak As String
        ' If nothing was loaded, fresh empty arrays are allocated and the function returns False
        ' with the reason "nothing to write".
        If FileNameDoneFFnAR Is Nothing Then
            CheckDoneBounds(True)
            pOutReason = "nothing to write"
            GoTo TheEnd
        ElseIf FileNameDoneFFn = "" Then
            GoTo TheEnd
        End If
        FileNameFull = FileNameDoneFFn
        ' The existence test uses the fixed ".OLD" extension while the deletion uses pFileExtOld;
        ' with the default "OLD" they name the same file.
        If My.Computer.FileSystem.FileExists(FileNameFull & ".OLD") Then
            fnDebug("Write Done Array Killing " & FileNameFull & "." & pFileExtOld, 5, False, True, True, False)
            Kill(FileNameFull & "." & pFileExtOld)
        End If
        If My.Computer.FileSystem.FileExists(FileNameFull) Then
            ' RenameFile takes only the new name, so the backup FileDone.ctl with the pFileExtOld
            ' extension stays in the same folder.
            My.Computer.FileSystem.RenameFile(FileNameFull, DoneCtlFnCon & "." & pFileExtOld)
        End If
        ' After the rename, the control file no longer exists under its own name, so this block
        ' runs only if it is still present here; any delete error is kept in Ern and Erd and
        ' otherwise ignored.
        If My.Computer.FileSystem.FileExists(FileNameDoneFFn) Then
            On Error Resume Next
            fnDebug("Write Done Array Killing " & FileNameDoneFFn & "." & pFileExtOld, 5, False, True, True, False)
            Kill(FileNameDoneFFn & "." & pFileExtOld)
            Ern = Err.Number
            Erd = Err.Description
            On Error GoTo L2
            fnDebug("Write Done Array Copying " & FileNameDoneFFn & " to " & FileNameDoneFFn & "." & pFileExtOld, 5, False, True, True, False)
            My.Computer.FileSystem.CopyFile(FileNameDoneFFn, FileNameDoneFFn & "." & pFileExtOld)
        End If

        n = 0
        st = ""
        ' Every allocated slot up to the upper bound is scanned, not only those below
        ' FileNameDoneNdx; the two checks below skip unused slots.
        OldNo = UBound(FileNameDoneFFnAR)
        For i = 0 To OldNo
            If FileNameDoneFFnAR(i) = "" Then Continue For
            If FileNameDoneDateAR(i) <= Date.MinValue Then Continue For
            L = DateDiff(DateInterval.Day, FileNameDoneDateAR(i), Today)
            ' Only entries younger than pDays days are kept. Example with pDays 90: an entry
            ' marked 89 days ago is written, and one marked 90 or more days ago is dropped.
            If L < pDays Then
                ' The array has Max+1 = 6 elements and the last stays Nothing, so each line ends
                ' with an extra tab, which GetDoneArray ignores because it reads only fields 0 to
                ' 4. CStr writes the date in the current culture's format.
                Flds = New String(DCFsEn.Max) {}
                Flds(DCFsEn.FileName) = FileNameDoneFFnAR(i)
                Flds(DCFsEn.DateImported) = CStr(FileNameDoneDateAR(i))
                Flds(DCFsEn.Status) = FileNameDoneStatusAR(i)
                Flds(DCFsEn.Msg) = FileNameDoneMsgAR(i)
                Flds(DCFsEn.Company) = FileNameDoneCompanyAR(i)
                Lst.Add(Join(Flds, vbTab))
                n += 1
            End If
        Next i
        ' When every entry is too old or empty, the file is not rewritten and its previous
        ' contents stay in the renamed copy.
        If Lst.Count > 0 Then My.Computer.FileSystem.WriteAllText(FileNameDoneFFn, Join(Lst.ToArray, vbCrLf), False)

        WriteDoneArray = True
TheEnd:
        fnDebug("Write Done Array Exit " & CStr(WriteDoneArray) & ", Reason=" & pOutReason & " OutCntr=" & CStr(n), 5, False, True, True, False)
        On Error Resume Next
        Exit Function

L2:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Write Done Array Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            ' In testing mode, retB selects how to continue after the break: 0 retries the
            ' statement, 1 skips it, 2 goes to the exit, and 3 to 5 return directly.
            Select Case retB
                Case 0 : Resume
                Case 1 : Resume Next
                Case 2 : Resume TheEnd
                Case 3 : Return WriteDoneArray
                Case 4 : Return True
                Case 5 : Return False
            End Select
        End If

        ' File-lock errors are retried: the first two wait 2 seconds and rerun the failing
        ' statement, so a third consecutive lock reaches the prompt after about 4 seconds.
        ' BadLockCnt is not reset, so every later lock error in the same call prompts again.
        If Ern = ErrFileLockedEn Then
            BadLockCnt += 1
            If BadLockCnt > 2 Then
                pOutReason = "The Done Ctl for is locked by another process " & vbCrLf & FileNameDoneFFn & vbCrLf & vbCrLf & pOutReason
                pOutReason &= vbCrLf & "Hit Yes to return, No to Terminate or Cancel to not write the file "
                frmMain.lblMsg.Text = pOutReason
                DoErrorsNoReturn(pOutReason, "WARNING" & vbTab & pOutReason, "Hit Yes to retry, No to TERMINATE, Cancel to contiue without writing done ctl ", MsgBoxStyle.YesNoCancel, 7, False, False, True, False)
                ' The code treats retB equal to vbYes after the prompt as a request to retry; any
                ' other answer skips writing, and the function returns False.
                If retB = vbYes Then
                    Resume
                End If
                fnDebug("Write Done Array - Not writting done " & Replace(pOutReason, vbCrLf, " "), 5, False, True, True, False)
                Resume TheEnd
            End If
            frmMain.lblMsg.Text = pOutReason & " Retrying in 2 seconds "
            fnDebug(frmMain.lblMsg.Text, 5, False, True, True, False)
            Sleep(2000)
            Resume
        End If
        ' Any other error is logged, and the function returns False with the reason set.
        fnDebug(pOutReason, 5, False, True, True, False)
        Resume TheEnd
    End Function
End Module
