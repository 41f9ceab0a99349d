' Deletes files older than a given number of days from a folder, and also keeps a Collection and a
' set of parallel customer arrays up to date. Both deletion routines follow the same path: they
' turn a folder plus a wildcard pattern, or a full path, into a path and a pattern, and load these
' into the filFind list control on the main form. Each listed name is then aged from its timestamp
' and removed with Kill once it is past the limit. The customer routine copies fields from a
' record into module-level arrays at one slot and then appends the record to a collection. All
' routines write WhereAT, Ern, Erd and Msg as shared progress and error context.
Imports VB = Microsoft.VisualBasic

Partial Module CommonM

    ''' <summary>
    ''' Returns True when the day limit is out of range or the scan runs to the end. It returns
    ''' False, with pOutReason set, on a path that has no folder, on an error under Program Files,
    ''' when an error limit is reached, or on an unexpected exception.
    ''' </summary>
    Public Function DeleteOldFiles(
                            Optional ByVal pPath As String = "", Optional ByVal pFn As String = "",
                              Optional ByVal pDays As Short = 7, Optional ByVal pSep As String = "_",
                              Optional ByVal pFFN As String = "",
                             Optional ByVal pUseCreateDate As Boolean = False,
                             Optional ByVal pUnhide As Boolean = False,
                             Optional ByRef pOutFiles2BDeleted As Integer = 0,
                             Optional ByRef pOutFilesDeleted As Integer = 0,
                                Optional ByVal pMaxErrs As Integer = 50,
                                Optional ByVal pMaxConsecutiveErrs As Integer = 10,
                                Optional ByRef pOutErrs As Integer = 0,
                                Optional ByRef pOutConsecutiveErrs As Integer = 0,
                                Optional ByRef pOutFilesInFolder As Integer = 0,
                                Optional ByRef pOutReason As String = ""
                          ) As Boolean

        Dim Path As String
        Dim Fn As String
        Dim cQ As String
        Dim lastbs As Integer
        Dim lastbsok As Integer
        Dim Index As Integer
        Dim fAge As Integer = 0
        Dim i As Integer = 0

        Dim Ffn As String

        ' The ByRef counters are cleared first, so an early exit still reports fresh values.
        pOutReason = ""
        pOutFilesDeleted = 0
        pOutFiles2BDeleted = 0
        pOutErrs = 0
        pOutConsecutiveErrs = 0
        Try
            fnDebug("Delete Old Files Entered " & pDays & ", " & pPath & ", " & pFn &
                    " MaxErrs=" & pMaxErrs & " MaxConErrs=" & pMaxConsecutiveErrs, 5, False, True, True, False)
            ' A limit outside 1 to 998 means there is nothing to do, and the routine returns True
            ' without touching any file.
            If pDays > 998 OrElse pDays <= 0 Then
                DeleteOldFiles = True
                Exit Try
            End If

            ' Path and Fn only take values that are not empty. A backslash is ensured so that Ffn
            ' becomes folder plus pattern, and a given pFFN replaces that combination entirely.
            If Len(pPath) > 0 Then Path = pPath
            If Len(pFn) > 0 Then Fn = pFn
            If Right(Path, 1) <> "\" Then Path = Path & "\"
            Ffn = Path & Fn
            If Len(pFFN) > 0 Then Ffn = pFFN

            ' The last segment after a backslash becomes the pattern and the rest is joined back
            ' as the folder. For example, "C:\Logs\app_*.txt" gives Fn "app_*.txt" and Path
            ' "C:\Logs\".
            If Len(Ffn) > 0 Then
                sAR2 = Split(Ffn, "\")
                lastbs = UBound(sAR2)
                ' With no backslash there is no folder part, so the name is rejected.
                If lastbs < 1 Then
                    pOutReason = "Mffn invalid (871)"
                    Exit Try
                End If
                sAR3 = Split(sAR2(lastbs), ".")
                lastbsok = UBound(sAR3)
                If lastbsok < 0 Then
                    pOutReason = "Mffn invalid (873)"
                    Exit Try
                End If
                Fn = sAR2(lastbs)
                cQ = sAR3(lastbsok)
                sAR2(lastbs) = ""
                Path = Join(sAR2, "\")
                ' A doubled backslash at the end of the rebuilt folder is cut down to one.
                If Right(Path, 2) = "\\" Then Path = Left(Path, Len(Path) - 1)
            End If

            ' WhereAT records the current step so that error reports show where it failed.
            WhereAT = "DOF, FilFind " & Path & " " & Fn
            ' Dir with vbHidden also returns hidden matches, and each of these is reset to Normal
            ' attributes before the list is built. Dir() with no arguments continues the same
            ' search.
            If pUnhide Then
                cQ = Dir(SlashAdd(Path) & Fn, vbHidden)
                Do While cQ <> ""
                    SetAttr(SlashAdd(Path) & cQ, vbNormal)
                    cQ = Dir()
                Loop
            End If
            ' Setting Path and Pattern and then calling Refresh fills Items with the bare names
            ' that match. pOutFilesInFolder therefore counts the matches, not everything in the
            ' folder.
            FormMain.filFind.Path = Path
            FormMain.filFind.Pattern = Fn
            FormMain.filFind.Refresh()
            pOutFilesInFolder = FormMain.filFind.Items.Count
            For Index = 0 To FormMain.filFind.Items.Count - 1
                cQ = FormMain.filFind.Items(Index)
                ' The file object supplies the creation and last-modified times used for the age.
                Dim finfo As Scripting.File = SysFileObj.GetFile(Path & cQ)
                Dim CreateDate As String
                If pUseCreateDate Then
                    CreateDate = finfo.DateCreated
                Else
                    CreateDate = finfo.DateLastModified
                End If
                ' Age is whole days from midnight today back to the last-modified (or, with
                ' pUseCreateDate, creation) time, rounded to
                ' an Integer. With pDays 7, a file modified 8 days ago at 06:00 gives 7.75, rounds
                ' to 8 and is deleted; at 18:00 it gives 7.25, rounds to 7 and is kept.
                fAge = Today.ToOADate - CDate(CreateDate).ToOADate

                ' The comparison is strict: with pDays 7, the rounded age must be at least 8.
                If fAge > pDays Then
                    Dim fn2Del As String = FormMain.filFind.Path & "\" & cQ
                    fnDebug("Delete Old file " & fn2Del, 5, False, True, True, False)
                    pOutFiles2BDeleted = pOutFiles2BDeleted + 1
                    ' Ern is cleared for each file, so a non-zero value afterwards belongs to this
                    ' Kill.
                    Ern = 0

                    Try
                        VB.Kill(fn2Del)
                    Catch ex As Exception
                        Ern = Err.Number
                        Erd = ex.Message
                    End Try

                    ' A failure under Program Files stops the scan at once. Other failures count
                    ' toward both limits, and a success resets the consecutive count. With the
                    ' defaults, ten failures in a row stop the scan even though the total is below
                    ' 50.
                    If Ern <> 0 Then
                        fnDebug("Delete Old Files Err=" & Ern & " Message=" & Erd, 5, False, True, True, False)
                        If fn2Del.ToUpper.Contains("PROGRAM FILES") Then
                            pOutReason = "Error on program files ignoring rest " & Ern & " Message=" & Erd
                            Exit Try
                        End If
                        pOutConsecutiveErrs += 1
                        pOutErrs += 1
                        If pOutErrs >= pMaxErrs OrElse pOutConsecutiveErrs >= pMaxConsecutiveErrs Then
                            pOutReason = "Max number of errors reached"
                            Exit Try
                        End If
                    Else
                        pOutFilesDeleted += 1
                        pOutConsecutiveErrs = 0
                    End If
                End If
            Next
            ' Reached only when the loop finishes without an Exit Try.
            DeleteOldFiles = True
        Catch ex As Exception
            ' The reason adds the inner exception message. Under MyTesting it also adds the stack
            ' trace and breaks into the debugger before the CRITICAL report.
            pOutReason = "Delete Old Files Err=" & Err.Number & " Message=" & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting AndAlso ex.StackTrace IsNot Nothing Then pOutReason &= " " & ex.StackTrace.ToString
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, MsgYesNo, vbYesNo, 7, False, False, True, False)
        End Try
        ' The exit log runs on every path, early exits included.
        fnDebug("Delete Old Files Exit " & DeleteOldFiles & " " & pDays & " Files to be deleted=" & pOutFiles2BDeleted &
                " Files Deleted=" & pOutFilesDeleted & " MaxErrs=" & pOutErrs & " MaxConErrs=" & pOutConsecutiveErrs &
                " Files In Folder=" & pOutFilesInFolder, 5, False, True, True, False)
        Return DeleteOldFiles
    End Function

    ''' <summary>
    ''' Uses frmMain's filFind and always ages files by creation time. It returns True on a day
    ''' limit above 998 or equal to 0, or after the loop. It exits with False when the path has no
    ''' backslash, or through ErrorHandler on an error.
    ''' </summary>
    Public Function DeleteOldFiles_2022_01_11(Optional ByRef pPath As String = "", Optional ByRef pFn As String = "",
                                      Optional ByRef pDays As Short = 7, Optional ByRef pSep As String = "_",
                                      Optional ByRef pFFn As String = "",
                                     Optional ByRef pUseCreateDate As Object = False
                                     ) As Boolean

        Dim Path As String
        Dim Fn As String
        Dim cQ As String

        With frmMain

            On Error GoTo ErrorHandler 'Turn on Error trapping
            fnDebug("Delete Old Files Entered " & pDays & ", " & pPath & ", " & pFn, 5, False, True, True, False)
            If pDays > 998 Or pDays = 0 Then
                Return True
            End If
            If Len(pPath) > 0 Then Path = pPath
            If Len(pFn) > 0 Then Fn = pFn
            If Right(Path, 1) <> "\" Then Path = Path & "\"
            Dim Ffn = Path & Fn
            If Len(pFFn) > 0 Then Ffn = pFFn
            Dim lastbs As Integer
            Dim lastbsok As Integer
            If Len(Ffn) > 0 Then
                Dim spl1() As String
                Dim spl2() As String
                spl1 = Split(Ffn, "\")
                lastbs = UBound(spl1)
                If lastbs < 1 Then Exit Function
                spl2 = Split(spl1(lastbs), ".")
                lastbsok = UBound(spl2)
                If lastbsok < 0 Then Exit Function
                Fn = spl1(lastbs)
                cQ = spl2(lastbsok)
                spl1(lastbs) = ""
                Path = Join(spl1, "\")
                If Right(Path, 2) = "\\" Then Path = Left(Path, Len(Path) - 1)
            End If
            WhereAT = "DOF, FilFind " & Path & " " & Fn
            .filFind.Path = Path
            .filFind.Pattern = Fn
            .filFind.Refresh()

            Dim Index As Integer
            Dim fAge As Integer
            For Index = 0 To .filFind.Items.Count - 1
                cQ = .filFind.Items(Index)

                Dim CreateDate As Date
                CreateDate = My.Computer.FileSystem.GetFileInfo(Path & cQ).CreationTime

                Dim qVal As String
                qVal = My.Computer.FileSystem.GetFileInfo(Path & cQ).CreationTime

                ' DateDiff by day counts the calendar days crossed, so a file created yesterday at
                ' 23:59 already has age 1, whatever its time of day.
                fAge = DateDiff(DateInterval.Day, CreateDate, VB.Today)

                If fAge > Val(pDays) Then
                    Dim Files2Del As String
                    Files2Del = .filFind.Path & "\" & cQ
                    fnDebug("Delete Old file " & Files2Del, 5, False, True, True, False)
                    ' Resume Next around Kill lets a locked or vanished file be skipped quietly,
                    ' and error trapping is turned back on right after.
                    If My.Computer.FileSystem.FileExists(Files2Del) Then
                        On Error Resume Next
                        Kill(Files2Del)
                    End If
                    On Error GoTo ErrorHandler 'Turn on Error trapping
                End If
            Next
            fnDebug("Delete Old Files Exit " & pDays, 5, False, True, True, False)
            Return True
' Only errors reach this label, because the normal path returns first.
ErrorHandler:
            WhereAT = WhereAT & " ErrX"
            ' Error trap.
            Ern = Err.Number
            Erd = Err.Description
            Msg = "Delete old files err=" & Ern & " " & Erd
            ' Under MyTesting the code breaks, and Resume retries the statement that failed.
            If MyTesting Then
                Stop
                Resume
            End If
            ' Errors 71 to 79 are the runtime's disk, file and path errors, so the folder, pattern
            ' and full name are added to the message.
            If (Ern > 70) And (Ern < 80) Then
                cQ = Path & " " & Fn & NL & Ffn
                Msg = Msg & " " & cQ
            End If
            fnDebug(Msg, 5, False, True, True, False)
            DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & Msg & " " & WhereAT, MsgYesNo, vbYesNo, 7, False, False, True, False)
            Return False
        End With
    End Function

''' <summary>
''' Replaces the item at the 1-based pIndex in place by removing it and adding pObj at the same
''' position, without a key. It returns True on success, and False after reporting an index above
''' the count or after an error.
''' </summary>
Public Function CollectionReplace(ByRef pCol As Collection, ByRef pIndex As Object, ByRef pObj As Object, Optional ByRef pID As Object = "") As Boolean
        On Error GoTo ErrorHandler 'Turn on Error trapping
    Dim LastNo As Integer

    LastNo = pCol.Count
    L = -988
    If pIndex > LastNo Then 'crash
        If MyTesting Then Stop
        Msg = "Collection item # > count - cache cannot be loaded " & pID
        DoErrorsNoReturn(Msg, ErrorToString() & Ts3 & Msg, MsgYesNo, vbYesNo, 7, False, False, True, False)
        Exit Function
    End If

    pCol.Remove(pIndex)

    ' After the removal, the old next item sits at pIndex, so inserting before it puts pObj back
    ' at pIndex. For example, with a count of 5 and pIndex 3, the old fourth item becomes third
    ' and pObj goes in before it. When pIndex was the last item, Add simply appends.
    If pIndex = LastNo Then
        L = pCol.Count
    Else
        L = pIndex
    End If
    If pIndex = LastNo Then
        pCol.Add(pObj)
    Else
        pCol.Add(pObj, , L)
    End If

    CollectionReplace = True
    Exit Function

' Errors are logged and the function returns False. Under MyTesting the code breaks and retries.
ErrorHandler:
    Ern = Err.Number
    Erd = Err.Description
    Msg = "Collection Replace Err=" & Err.Number & " " & Erd
    If MyTesting Then
        Stop
        Resume
    End If
    fnDebug(Msg, 5, False, True, True, False)
End Function

''' <summary>
''' Copies the record's fields into the parallel Customer arrays at slot PxNdx, which is pNdx, or
''' CustNdx when pNdx is negative. It then advances pNdx and appends the record to pCollection.
''' </summary>
Public Function AddCustomerToARFromRet(ByRef pRet As Interop.QBFC16.ICustomerRet, ByRef pNdx As Integer,
                                       Optional ByRef pMarkConfirmed As Boolean = True,
                                           Optional ByRef pCustomerDeltaRet As Interop.QBFC16.ICustomerRet = Nothing,
                                       Optional ByRef pCollection As Collection = Nothing) As Boolean
    Dim Ck As String = ""
    Dim PxNdx As Integer
    PxNdx = pNdx

    On Error GoTo ErrorHandler 'Turn on Error trapping

    If PxNdx < 0 Then PxNdx = CustNdx

    ' The delta record's name is written only when one is given and pNdx lies inside
    ' CustomerNameAR.
    If pCustomerDeltaRet IsNot Nothing AndAlso pNdx > -1 AndAlso pNdx < CustomerNameAR.Length Then
        qbCommon.QBGetVal(pCustomerDeltaRet.Name, CustomerNameAR(pNdx), False, False, False)
    End If

    WhereAT = "AD2ARFR, Entry " & pNdx
    Dim ShowBounds As Boolean = False
    Dim MaxLines As Integer = 500, NoMsgsOfThisType As Integer = 100, LogErrNo As Integer = -4, LogErrStr As String = ""
    qbCommon.CheckCustomerBounds(ShowBounds, MaxLines, NoMsgsOfThisType, LogErrNo, LogErrStr)

    qbCommon.QBGetValFN(pRet, CustomerFNAR(PxNdx), False, False)

    qbCommon.QBGetVal(pRet.Name, CustomerNameAR(PxNdx), False, False, False)                             ' customer name
    qbCommon.QBGetValFN(pRet.CustomerTypeRef, CustomerTypeAR(PxNdx), False, False)                ' customertype
    qbCommon.QBGetVal(pRet.AccountNumber, CustomerAccntNoAR(PxNdx), False, False, False)                 ' AccountNo
    CustomerEditSequenceAR(PxNdx) = pRet.EditSequence.GetValue()
    CustomerListIDAR(PxNdx) = pRet.ListID.GetValue()
    If pMarkConfirmed Then CustomerConfirmedAR(PxNdx) = True

    If pRet.DataExtRetList IsNot Nothing Then
        Dim ctDexts As Short = pRet.DataExtRetList.Count()
        WhereAT = "AD2ARFR, DataExt " & PxNdx & "/" & ctDexts & "/" & CustNdx
        Dim j As Short
        ' Custom fields fill column PxNdx, one row per data extension, in list order.
        For j = 0 To pRet.DataExtRetList.Count() - 1
            qbCommon.DataExtRet = pRet.DataExtRetList.GetAt(j)
            ' Custom fields use column PxNdx, with one row per data extension in list order.
            CustomerCustomFldNamesAR(j, PxNdx) = qbCommon.DataExtRet.DataExtName.GetValue()
            CustomerCustomFldValuesAR(j, PxNdx) = qbCommon.DataExtRet.DataExtValue.GetValue()
        Next j
    End If

    WhereAT = "AD2ARFR, Get Tax " & PxNdx & "/" & CustNdx
    ' Tax and terms lookups run under Resume Next, so a missing reference leaves that entry
    ' unchanged and the copy goes on.
    On Error Resume Next

    qbCommon.QBGetValFN(pRet.SalesTaxCodeRef, CustomerTaxCodeAR(PxNdx), False, False)              ' tax code taxable or non-taxable
    qbCommon.QBGetValFN(pRet.ItemSalesTaxRef, CustomerTaxItemAR(PxNdx), False, False)
    qbCommon.QBGetValFN(pRet.TermsRef, CustomerTermsAR(PxNdx), False, False)

    WhereAT = "AD2ARFR, Get Tax 222" & PxNdx & "/" & CustNdx
    ' When no sales tax code was found, TaxCodeRef is tried late-bound. If the record has no such
    ' member, the error is swallowed.
    If CustomerTaxCodeAR(PxNdx) = "" Then
        qbCommon.QBGetValFN(CObj(pRet).TaxCodeRef, CustomerTaxCodeAR(PxNdx), False, False)                   ' tax code taxable or non-taxable
    End If

    On Error GoTo ErrorHandler 'Turn on Error trapping
    ' pNdx grows by one on either branch, and because it is ByRef the caller sees the new value.
    If PxNdx < 0 Then
        pNdx += 1
    Else
        pNdx += 1
    End If

    ' Because pCollection is ByRef, a collection created here is handed back to the caller.
    If pCollection Is Nothing Then pCollection = New Collection
    pCollection.Add(pRet)

    Return True

ErrorHandler:
    Ern = Err.Number
    Erd = Err.Description
    Msg = "Add Customer To AR FromRet Err=" & Err.Number & " " & Erd
    ' Error 438 and the other listed code resume at the next statement, so an unsupported member
    ' skips only that one field.
    If Ern = ErrFunctionNotSupported438 Or Ern = -2147220725 Then
        Resume Next
    End If
    ' Any other error breaks and retries under MyTesting; otherwise it is logged and the function
    ' returns False.
    If MyTesting Then
        Stop
        Resume
    End If
    fnDebug(Msg, 5, False, True, True, False)
End Function

End Module
