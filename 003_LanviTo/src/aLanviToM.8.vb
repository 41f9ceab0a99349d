' Loads a tab-separated replacement table for one file type into parallel arrays that callers use
' as find-and-replace lookups. GetReplFile first looks under ProdPath for a .rep file named from
' QBCompanyName (dots removed) plus pFtype, then for one named from pFtype alone, and can create
' an empty company-specific file when neither exists. Each data line fills the same index pNdx in
' pFndAR (column 0), pRepAR (column 1), pTab3AR (column 2) and pOutListIDAR (the column whose
' header holds LISTID), and each raw line also goes to pOutRecsAR. It shares module state (Msg,
' TheFN, TheFFN, WhereAT, Flds, iFlds, retB), reads retB after each DoErrorsNoReturn call as the
' user's answer, and reads through file number 1.
Imports LanviTo.CommonM
Imports LanviTo.modCode
Imports LanviTo.fnchash
Imports MiscSupport.OSCommon
Imports MiscSupport.OsGoodies
Imports Intuit.Ipp.QueryFilter
Imports BRIRORO
Imports DevDefined.OAuth
Imports LanviTo.fnConfigFile
Imports System.CodeDom.Compiler

Partial Module aLanviToM
    ''' <summary>
    ''' Returns True when the table loaded, or when no file exists and the user chose Yes or No; it
    ''' returns False on Cancel, on an error, or when the payment-method prompt is cancelled. On
    ''' return pNdx is the count of loaded entries, and the arrays keep spare slots beyond it.
    ''' </summary>
    Public Function GetReplFile(ByRef pFtype As String, ByRef pFndAR() As String, ByRef pRepAR() As String, ByRef pNdx As Integer, Optional ByRef pMaxLen As Short = Nothing, Optional ByRef pTab3AR As Object = Nothing, Optional ByRef pTempAR As Object = Nothing, Optional ByRef pOutRepTabName As Object = Nothing, Optional ByRef pOutRecsAR As Object = Nothing, Optional ByRef pOutRec1 As Object = Nothing, Optional ByRef pOutListIDAR As Object = Nothing) As Boolean
        Dim S, T, y, x, Val1 As String
        Dim cnt As Short, FF As Short, fnd As Short, Ln As Short
        With frmMain
        On Error GoTo Err8
        fnDebug("Get Repl Files 22 " & pFtype)

        Ln = 0
        ' Reset every output so that an early exit leaves empty, single-slot arrays rather than
        ' the caller's old data.
        ReDim pTab3AR(0)
        ReDim pTempAR(0)
        ReDim pOutRecsAR(0)
        pOutRepTabName = ""
        ReDim pOutListIDAR(0)
        pNdx = 0
        ReDim pFndAR(pNdx + 0)
        ReDim pRepAR(pNdx + 0)
        Msg = ""
        x = ""
        Val1 = ""
        FF = FF
        ' The company-specific name is tried first, so it overrides the shared pFtype.rep when
        ' both exist.
        TheFN = Replace(QBCompanyName, ".", "") & pFtype & ".rep"
        TheFFN = ProdPath & TheFN
        If Not My.Computer.FileSystem.FileExists(TheFFN) Then
            fnDebug("Get Repl File didn't find " & TheFFN)
            Msg = Msg & TheFFN & vbCrLf
            TheFN = pFtype & ".rep"
            TheFFN = ProdPath & TheFN
            If Not My.Computer.FileSystem.FileExists(TheFFN) Then 'Does rep file exist?
                fnDebug("Get Repl File didn't find " & TheFFN)
                Msg = Msg & TheFFN & vbCrLf 'Attach name to messages
                Msg = pFtype & " replacement checkbox was checked but no none of the file names below were" & vbCrLf & vbCrLf & Msg
                ' Msg now lists both paths that were tried, so the user sees each file name that
                ' was looked for.
                DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "Create it and continue, Yes to CREATE IT and Continue, NO to NOT create it and continue, or Cancel to return", vbYesNoCancel + vbDefaultButton1, -93)
                If retB = vbYes Then
                    ' Yes always creates the company-specific name, not the shared one, and writes
                    ' only a comment header, so the table is empty.
                    TheFN = Replace(QBCompanyName, ".", "") & pFtype & ".rep"
                    TheFFN = ProdPath & TheFN
                    FF = FreeFile()
                    FileOpen(FF, TheFFN, OpenMode.Output)
                    PrintLine(FF, ";Store" & vbTab & "QB" & vbTab & "Opts")
                    FileClose(FF)
                    frmMain.lblMsg.Text = "Created " & TheFFN
                    ReDim pFndAR(pNdx + 10)
                    ReDim pRepAR(pNdx + 10)
                    ReDim pTempAR(pNdx + 10)
                    ReDim pTab3AR(pNdx + 10)
                    ReDim pOutRecsAR(pNdx + 10)
                    ReDim pOutListIDAR(pNdx + 10)
                    retB = 0
                ElseIf retB = vbCancel Then
                ElseIf retB = vbNo Then
                    frmMain.lblMsg.Text = "Continue without Item Lookup Replacements"
                    retB = 0
                End If
                ' Yes and No both leave retB at 0, giving True, while Cancel leaves vbCancel,
                ' giving False.
                GetReplFile = retB = vbYes Or retB = 1 Or retB = 0
                Exit Function
            End If
        End If
        ' -3 marks that no LISTID column was found, so the check at the ListID copy below skips
        ' it.
        fnd = -3
        If Not IsNothing(pOutRepTabName) Then pOutRepTabName = TheFFN
        fnDebug("Get Repl File File=" & TheFFN)
        WhereAT = "GRF, Open Rep"
        If Not My.Computer.FileSystem.FileExists(TheFFN) Then
            Msg = Msg & "File " & TheFFN & " not found(2) but was the corresponding check box was checked"
            DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo + vbDefaultButton1, vbNo)
            Exit Function
        End If

        WhereAT = "GRF, Open"
        ' Eleven slots to start with; the growth checks below keep at least one free slot ahead of
        ' pNdx.
        ReDim pFndAR(pNdx + 10)
        ReDim pRepAR(pNdx + 10)
        ReDim pTab3AR(pNdx + 10)
        ReDim pTempAR(pNdx + 10)
        ReDim pOutRecsAR(pNdx + 10)
        ReDim pOutListIDAR(pNdx + 10)
        ' Closes file number 1 in case an earlier caller left it open, because FileOpen fails on a
        ' number already in use.
        FileClose(1)

        FileOpen(1, TheFFN, OpenMode.Input)
        While Not EOF(1)
            y = LineInput(1)
            Ln = Ln + 1
            If Not IsNothing(pOutRecsAR) Then
                ' Grows before Ln reaches the upper bound, so the slot Ln-1 written next always
                ' exists.
                If Not Ln < UBound(pOutRecsAR) Then ReDim Preserve pOutRecsAR(Ln + 10)
                pOutRecsAR(Ln - 1) = y
            End If
            ' Only a first line starting with ";" is a header. With
            ' ";Store<tab>QB<tab>Opts<tab>ListID", iFlds is 3 and fnd becomes 3. The default
            ' header written above has no LISTID, so fnd stays -3.
            If Ln = 1 And Left(y, 1) = ";" Then
                Flds = Split(y, vbTab)
                iFlds = UBound(Flds)
                If iFlds > 1 Then
                    For FF = 1 To iFlds
                        If InStr(UCase(Flds(FF)), "LISTID") > 0 Then
                            fnd = FF
                            Exit For
                        End If
                    Next FF
                End If

            End If
            ' pOutRec1 receives the header text so a caller can keep it when rewriting the file.
            If Left(y, 1) = ";" And Ln = 1 And Not IsNothing(pOutRec1) Then pOutRec1 = y
            WhereAT = "GRF, Input " & y
            ' Comment lines and blank lines are skipped; only data lines reach the arrays.
            If Left(y, 1) <> ";" And y <> "" Then
                fnDebug(Replace(y, vbTab, "|"), 5, True)
                Flds = Split(y, vbTab)
                iFlds = UBound(Flds)
                For FF = 0 To iFlds
                    ' A quoted field loses its outer characters and has doubled quotes collapsed,
                    ' then any quotes still left are stripped.
                    If Left(Flds(FF), 1) = Chr(34) Then
                        Flds(FF) = Replace(Trim(Mid(Flds(FF), 2, Len(Flds(FF)) - 2)), Chr(34) & Chr(34), Chr(34))
                        Flds(FF) = Trim(Replace(Flds(FF), Chr(34), ""))
                    End If
                Next FF
                If iFlds < 0 Then
                    Flds = Split(y, "|")
                    iFlds = UBound(Flds)
                End If
                If iFlds > -1 Then
                    For cnt = 0 To iFlds
                        Flds(cnt) = Trim(Flds(cnt))
                        ' A field is trimmed, then loses one pair of enclosing quotes and one
                        ' trailing apostrophe.
                        If Right(Flds(cnt), 1) = Chr(34) And Left(Flds(cnt), 1) = Chr(34) Then Flds(cnt) = Mid(Flds(cnt), 2, Len(Flds(cnt)) - 2)
                        If Right(Flds(cnt), 1) = "'" Then Flds(cnt) = Left(Flds(cnt), Len(Flds(cnt)) - 1)

                    Next cnt
                End If

                ' The four per-entry arrays grow together so that index pNdx stays valid in all of
                ' them.
                If pNdx >= UBound(pFndAR) Then
                    ReDim Preserve pFndAR(pNdx + 10)
                    ReDim Preserve pRepAR(pNdx + 10)
                    ReDim Preserve pTab3AR(pNdx + 10)
                    ReDim Preserve pTempAR(pNdx + 10)
                    ReDim Preserve pOutListIDAR(pNdx + 10)
                End If

                ' Lines beginning with REM in any case are treated as comments too.
                If Left(y, 1) <> ";" And Left(UCase(y), 3) <> "REM" Then
                    pFndAR(pNdx) = Flds(0)
                    ' Only the length of an over-long value is gathered, for the message after the
                    ' loop; the value itself is stored in full.
                    If pMaxLen > 0 And Len(Flds(1)) > pMaxLen Then x = x & Len(Flds(1)) & vbCrLf
                    If iFlds > 1 Then If Not IsNothing(pTab3AR) Then pTab3AR(pNdx) = Flds(2)
                    pRepAR(pNdx) = Trim(Flds(1))
                    T = UCase(Flds(1))
                    ' A line shorter than the LISTID column leaves that entry empty.
                    If fnd > 0 Then
                        If iFlds >= fnd Then pOutListIDAR(pNdx) = Flds(fnd)
                    End If
                    If Not PaymentMethodCollection Is Nothing Then
                        cnt = PaymentMethodCollection.Count
                        If cnt > 0 Then
                            ' If no payment method name matches T case-insensitively, the loop
                            ' ends with cnt at Count+1, and that value is what the check below
                            ' tests.
                            For cnt = 1 To PaymentMethodCollection.Count
                                PaymentMethodRet = PaymentMethodCollection(cnt)
                                If Not PaymentMethodRet Is Nothing Then
                                    QBGetVal(PaymentMethodRet.Name, S)
                                    If UCase(S) = T Then Exit For
                                End If
                            Next cnt
                            ' Unmatched replacement values are joined with spaces for a single
                            ' warning after the file is read.
                            If cnt > PaymentMethodCollection.Count Then Val1 = Val1 & pRepAR(pNdx) & " "
                        End If
                    End If
                    pNdx = pNdx + 1
                End If

            End If
        End While
        FileClose(1)

        ' This is informational only; loading continues whatever the answer.
        If x <> "" Then
            Msg = "The following replacement values exceeded the max and will be truncated when used" & vbCrLf & x
            DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo + vbDefaultButton1, vbNo)
        End If

        If Trim(Val1) <> "" Then
            Msg = "The following Payment Method replacement values were not found in " & AccntAP & " and may cause an import error if not corrected" & vbCrLf & Val1
            DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to STOP ", vbYesNoCancel + vbDefaultButton1, vbNo)
            ' Cancel here returns False even though the arrays are already filled.
            If retB = vbCancel Then
                frmMain.lblMsg.Text = "Import canceled (GRFpm1063)"
                Exit Function
            End If
        End If

        GetReplFile = True
        fnDebug("Get Repl File Exit " & GetReplFile & " " & TheFFN)
        Exit Function
' Any runtime error inside the With, including the file opens and reads, lands here and returns
' False.
Err8:   'THIS HANDLES IF FILE NOT FOUND
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Repl File err=" & Ern & " " & Erd
        ' In testing mode it breaks into the debugger and retries the failing statement.
        If MyTesting Then Stop : Resume
        FileClose(1)
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, vbNo)
        End With
        Exit Function
    End Function

End Module
