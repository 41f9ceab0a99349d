Option Strict Off
Option Explicit On

Imports ADODB
Imports SAAPIVB6
Imports EDIJobMgrNameSpace
Imports Excel = Microsoft.Office.Interop.Excel ' add .net (Microsoft Excel 14.0 Object Library) reference under Projects
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO

Partial Module aLanviToM



    Function DoCommandArgs(Optional ByRef pDoActionNow As Boolean = True) As Boolean ' These are CTRL_1_1 Line args process

        On Error GoTo ErrorHandler

        Dim j As Integer, IDL As Short, ParmCnt%

        Dim UCKeyVal$, UCKeyWord$

        Dim msKW$ = "XX" ' a dummy to use if don't want to use Keywords

        ' With no "/", the whole command line is taken as the file path.
        If InStr(MyCommand, "/") = 0 Then
            ' no keywords are used
            If UCase(Left(MyCommand, Len("Import="))) <> UCase("Import=") Then FileToImport = MyCommand

        Else
            ' process with keywords
            ParmCnt = ArgCnt
            For j = 0 To ParmCnt
                ' Splits at the first "=" only, so "FILE=C:\a=b.xls" gives keyword FILE and value
                ' "C:\a=b.xls".
                IDL = InStr(ArgAR(j), "=")
                If IDL > 0 Then
                    KeyWord = Trim(Left(ArgAR(j), IDL - 1))
                    KeyVal = Trim(Mid(ArgAR(j), IDL + 1))
                    UCKeyWord = UCase(KeyWord)
                    UCKeyVal = UCase(KeyVal)
                    ' Keywords match in any case; the value keeps its case.
                    Select Case UCKeyWord
                        Case "FILE"
                            FileToImport = KeyVal

                        Case "PROFILE"
                            ProfileName = KeyVal

                        ' Unattended mode is turned on only when the QBF file exists, but the path
                        ' is stored in the text box either way.
                        Case "QBFFN"
                            ' keyval is the QBF fn
                            If Not My.Computer.FileSystem.FileExists(KeyVal) Then
                                MsgBox("Command line parameter QBFFN - File does not exist " + ArgAR(j))
                                frmSettingsBase.chkUnattendedModeEnable.Checked = False
                            Else
                                frmSettingsBase.chkUnattendedModeEnable.Checked = True
                            End If
                            frmSettingsBase.txtQBFFn.Text = KeyVal

                        Case msKW ' a dummy

                        Case Else
                    End Select
                Else
                    ' no = so assume is keyword

                    If UCase(ArgAR(j)) = "CLOSE" Then
                        CloseDownWhenDoneBol = True

                    ElseIf UCase(ArgAR(j)) = UCase("CloseIfNoErrors") Then
                        CloseDownWhenDoneIfNoErrorsBol = True

                    ElseIf UCase(ArgAR(j)) = UCase("CloseIfNoWarnings") Then
                        CloseDownWhenDoneIfNoErrWarnsBol = True

                    ElseIf UCase(ArgAR(j)) = "PROFILE" Then ' must be be a keyword if not an Assign
                        ' With no "=", this takes whatever KeyVal holds, usually from an earlier
                        ' keyword=value argument.
                        ProfileName = KeyVal

                    ElseIf UCase(ArgAR(j)) = "DOWNLOAD" Then
                        ' Once the load has finished (the pass after MainComplete), what the main window's FTP
                        ' buttons run: here download and import, into a multi-file list from Gold up as Import= has it.
                        If MainComplete And thisPV >= 7 Then frmMain.filInput.SelectionMode = SelectionMode.MultiExtended
                        If MainComplete And frmMain.cmdFTPDownloadAndImport.Enabled Then frmMain.cmdFTPDownloadAndImport_Click(frmMain.cmdFTPDownloadAndImport, EventArgs.Empty)
                    ElseIf UCase(ArgAR(j)) = "DOWNLOAD_ALL" Then
                        If MainComplete And frmMain.cmdFTPDownloadOnly.Enabled Then frmMain.cmdFTPDownloadOnly_Click(frmMain.cmdFTPDownloadOnly, EventArgs.Empty)
                    ElseIf UCase(ArgAR(j)) = "SERVER" Then ' taken in Main (SystemIsServerBol)

                    ElseIf (UCase(ArgAR(j)) = "TIMER" Or UCase(ArgAR(j)) = "MONITOR") And pDoActionNow Then

                        frmSettings.chkFolderMonitoringActive.Checked = True
                        frmMain.mnuFolderMonitorStart.Enabled = False
                        frmMain.mnuFolderMonitorStop.Enabled = Not frmMain.mnuFolderMonitorStart.Enabled
                        ' Blank monitoring seconds default to 60.
                        If frmSettings.txtFolderMonitoringSecs.Text = "" Then
                            frmSettings.txtFolderMonitoringSecs.Text = 60
                        End If
                        TimerRunningLng = Val(frmSettings.txtFolderMonitoringSecs.Text) * 1000
                        ' The first tick comes after 500 ms instead of waiting a full monitoring
                        ' period.
                        frmMain.Timer1.Interval = 500 ' do first one right away
                        TimerRunningLng = -1
                        frmMain.Timer1.Enabled = True

                    ElseIf UCase(ArgAR(j)) = "TIMER" Or UCase(ArgAR(j)) = "MONITOR" Then ' acted on only with pDoActionNow
                    ElseIf UCase(ArgAR(j)) = "" Then ' dummy
                    Else
                        CloseWmsg("Unknown line command " + ArgAR(j))
                    End If
                End If

                fnDebug("frmMain Ixvonex form Go Args" & j & "=" & ArgAR(j), 5, False, True, True, False)
            Next

        End If

        ' A named file that does not exist makes the function return False once the user has been
        ' told.
        If FileToImport <> "" Then ' Then open the files
            If Not My.Computer.FileSystem.FileExists(FileToImport) Then
                Msg = "File Not Found " & FileToImport
                DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
                Return False
            End If

        End If
        ParmCnt = ArgCnt
        For j = 0 To ParmCnt
            IDL = InStr(ArgAR(j), "=")
            If IDL > 0 Then
            Else
                Select Case UCase(ArgAR(j))
                    Case "TIMER", "MONITOR"
                        Exit Select
                End Select
            End If
            fnDebug("frmMain Ixvonex form Go Args" & j & "=" & ArgAR(j), 5, False, True, True, False)
        Next

        Return True
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Item Parse EDI Err=" + Ern.ToString + " " + Erd
        ' In testing mode it stops in the debugger, then retries the failing line.
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
    End Function

    Public Sub FillNdxARFromCBOs()

    End Sub

    Function ItemLookupByMPN(ByRef pMPN As String, Optional ByRef pOutNdx As Integer = 0) As String
        ' returns fullname, does not return the ItemID because it complicates, will adjust back on workbook output
        On Error GoTo ErrorHandler

        Dim Ndx As Integer : Dim TryMPN As String

        ' -3 means not found. A blank MPN or no match returns Nothing.
        pOutNdx = -3 ' init to nothing

        TryMPN = UCase(Trim(pMPN))
        If TryMPN = "" Then Exit Function
        For Ndx = 0 To ItemXndx - 1
            ' Only the input is trimmed. Stored MPNs are upper-cased but not trimmed, and the
            ' first match wins.
            If TryMPN = UCase(ItemXMPNAR(Ndx)) Then
                pOutNdx = Ndx : ItemLookupByMPN = ItemXFNAR(Ndx) : Exit For
            End If
        Next Ndx
        Exit Function

ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Item Lookup By MPN Err=" + Ern.ToString + " " + Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
    End Function

    Function MakeCustNm(ByRef pFlds() As String, Optional ByRef pAddr1 As String = "", Optional ByRef pOutRawName As String = "", Optional ByRef pDoJobLookup As Boolean = False) As String

    End Function

    Function CustNmAdjust(ByRef pName As String) As String
        ' pName is ByRef, so the caller's variable is trimmed too.
        pName = Trim(pName) ' now will not give any error on output when no name
        Dim sNm As String : Dim L As Short
        Dim AdjNm As String = pName
        If pName = "" Then Exit Function
        Dim TrStr As String
        If frmSettings.txtCustNameTrancChars.Text <> "" Then
            ' "~" in the setting stands for a space. Example: setting "~c/o" cuts "Smith Co c/o
            ' Jones" to "Smith Co".
            TrStr = Replace(frmSettings.txtCustNameTrancChars.Text, "~", " ")
            L = InStr(pName, TrStr)
            If L > 0 Then
                sNm = Trim(Left(pName, L - 1))
                fnDebug("Make CustNm Truncated from " & pName & " to " & sNm, 5, False, True, True, False)
                AdjNm = sNm
            End If
        End If
        Return AdjNm
    End Function

    Function IsInAR(pFnd As String, pAR() As String, Optional pCase As Boolean = True, Optional pNdx As Short = -3, Optional ByRef pOutNdx As Short = -3, Optional ByRef pOutReason As String = "") As Boolean

        Dim L As Short
        Dim Test As String = ""
        Dim UpAR As String = ""

        Dim HoldNdx As Short = pNdx
        On Error GoTo ErrorHandler
        pOutReason = ""
        If pAR Is Nothing Then
            pOutReason = "P AR is nothing"
            Exit Function
        End If

        If pNdx < 0 Then
            HoldNdx = UBound(pAR) + 1 ' short; the element count, as a given pNdx is
        End If
        UpAR = Trim(pFnd)
        If UpAR = "" Then
            pOutReason = "Find string is nil "
            Exit Function
        End If

        ' When pCase is True both sides are upper-cased, so the match ignores case.
        If pCase Then
            UpAR = UCase(UpAR)
        End If

        ' go fast try exact first
        L = Array.IndexOf(pAR, Trim(pFnd))
        If L >= 0 Then pOutNdx = L : IsInAR = True : Exit Function
        If pCase Then L = Array.IndexOf(pAR, UpAR)
        If L > -1 Then
            pOutNdx = L : IsInAR = True : Exit Function
        End If

        For pOutNdx = 0 To HoldNdx - 1
            Test = pAR(pOutNdx)
            If pCase Then
                Test = UCase(Test)
            End If
            If Test = UpAR Then
                IsInAR = True : Exit Function
            End If
        Next
        ' -33 and "Not Found" mean no match. Errors come back as False with the message in
        ' pOutReason.
        pOutNdx = -33 : pOutReason = "Not Found"
ExitIsInAR:
        Exit Function
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Is In AR Err=" + Ern.ToString + " " + Erd
        If MyTesting Then Stop : Resume ExitIsInAR
        pOutReason = Msg
        Resume ExitIsInAR
    End Function

    Public Function GetInvItemNotNeeded(pItem As String, TheDeviceModel As String, TheSerialNo As String, Optional ByRef pOutReason As String = "") As String
        Item = pItem
        If FormMain.optItemsAreSpecified.Checked Then
            Item = Item
        ElseIf FormMain.optItemsAreDevice.Checked Then
            Item = TheDeviceModel
        ElseIf FormMain.optItemsAreSerialNo.Checked Then
            Item = TheSerialNo
        ElseIf FormMain.optItemsAreDevicePrefixed.Checked Then
            Item = FormMain.txtItemPreSuffix.Text & pItem
        ElseIf FormMain.optItemsAreDeviceSuffix.Checked Then
            Item = Item & FormMain.txtItemPreSuffix.Text
        End If

        ' Placeholders are replaced after the mode is chosen, so "%dev%" and "%ser%" also expand
        ' inside the prefix/suffix text or a specified item.
        Item = Replace(Replace(Item, DevKw, TheDeviceModel), SerialKw, TheSerialNo)
        Return Item
    End Function

    Public Function UpdateLastServices(pReadingsAR() As String, pSer As String, Optional pWhich As String = "LastBilledReading", Optional ByRef pOutReason As String = "") As Boolean ' passes the ar with size of 5, already padded and filterd the serials so that the array is correct, all with same serial
        ' This is normally called by the other version which passes in rows of array of latest readings by serials and dates so that row <5 are by definition testers/fixers
        ' and it will have matched serails in a contiguous section so already grouped, that replaces prior code that updated each row that read TIFF
        ' however if invoked directly will accept the request/
        ' pWhich can be analysis (last doen during download tiff) or anything else put into lastbilledreading fieldsw

        Dim ReadNdx As Integer

        Dim DateFld As String, DateVal As String
        Dim ReadFld As String

        DateFld = "" : DateVal = "" : ReadFld = ""
        UpdateLastServices = False
        On Error GoTo ErrorHandlerS
        Dim Fnds = Split("Mono,Color,Color1,Color2,Color3", ",") ' These on out in tables
        pSer = Trim(pSer)
        If pSer = "" Then pOutReason = "Serial blank " : GoTo ExitUpdate
        If pReadingsAR Is Nothing Then pOutReason = "ReadingsAR Is Nothing  " : GoTo ExitUpdate
        ' All-blank input returns before any SQL is built, so the SET list is never empty.
        If Join(pReadingsAR, "") = "" Then pOutReason = "Data all blank " : GoTo ExitUpdate

        Dim sFldsStr As String = " %fld% = '%val%', "
        Dim sSql As String = "UPDATE " & DBTabNameCustomerItems & " SET " & sFldsStr
        Dim SqlWork As String = sSql
        ' Index maps to Fnds: 0 Mono, 1 Color, 2 Color1, 3 Color2, 4 Color3. pReadingsAR needs at
        ' least 5 elements, and a blank reading leaves its column unchanged.
        For ReadNdx = 0 To 4
            If pReadingsAR(ReadNdx) = "" Then Continue For
            ' Each non-blank reading doubles the one open template and fills the first copy, so
            ' one open template is always left at the end.
            SqlWork = Replace(SqlWork, sFldsStr, sFldsStr & sFldsStr)
            SqlWork = Replace(SqlWork, "%fld%", Fnds(ReadNdx) & pWhich, 1, 1)
            ' Single quotes are doubled because the value is placed inside a quoted SQL literal.
            SqlWork = Replace(SqlWork, "%val%", Replace(Trim(pReadingsAR(ReadNdx)), "'", "''"), 1, 1)
        Next
        ' Removes the last open template with the comma before it. Example: readings
        ' ("100","","50","","") with pWhich "LastBilledReading" give "SET MonoLastBilledReading =
        ' '100', Color1LastBilledReading = '50'".
        SqlWork = Replace(SqlWork, ", " & sFldsStr, "")

        SqlWork &= "  WHERE SerialNo = '" & Replace(pSer, "'", "''") & "' "

        Dim REAffected As Integer

        Dim rs As Adodb.Recordset = Nothing
        ' Only a failed execute returns False. REAffected is not checked, so a serial with no
        ' matching row still returns True.
        If ODBCSQLExec(ODBCCon, SqlWork, REAffected, rs, 2, -1, True, pOutReason) = False Then
            GoTo ExitUpdate
        End If

        UpdateLastServices = True
ExitUpdate:
        fnDebug("Update Last Services Exit " & UpdateLastServices & " " & pOutReason & " sql=" & SqlWork, 5, False, True, True, False)
        Exit Function
ErrorHandlerS:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Update Last Services Err=" + Ern.ToString + " " + Erd
        If MyTesting Then Stop : Resume ExitUpdate
        pOutReason = Msg
        Resume ExitUpdate
    End Function


    Function DoMergeTest(Optional ByRef pWS As Excel.Worksheet = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        ' get file title of xerox to see if match; else might be suppplies fiels etc
        Dim InScn As Integer
        DoMergeTest = False
        ' True when the caller passed a sheet. Only when it is False does this function open and
        ' close the file itself.
        Dim WasPWSPassed As Boolean = (pWS IsNot Nothing)
        pOutReason = ""
        FirstFileIsXerox = False

        ' A single file in the list returns False without opening anything.
        If FormMain.filInput.Items.Count = 1 Then
            pOutReason = "Only 1 file" : Exit Function
        End If

        Dim Fn As String = FormMain.filInput.SelectedItems(0).ToString

        Dim FnPath As String = SlashAdd(FormMain.filInput.Path)
        Fn = FnPath & Fn
        If Not WasPWSPassed Then
            openSS(Fn, WB, pWS, "1", False, "O", "", pOutReason) ' done here do not need, group all
        End If

        If pWS Is Nothing Then
            pOutReason = "Could not open file "
            Exit Function
        End If
        Dim InTitl As String = pWS.Range("A1").Value & "" ' an empty A1 reads as no title

        If Not WasPWSPassed Then
            closeSS()
        End If

        ' Any first file whose A1 does not start with "Monthly" still returns True, with
        ' FirstFileIsXerox left False.
        If Not InTitl.StartsWith("Monthly") Then
        Else
            FirstFileIsXerox = True
        End If

        Return True
    End Function

    Function GetInFileType(Optional ByRef pWS As Excel.Worksheet = Nothing, Optional ByRef pFlds() As String = Nothing, Optional ByRef pOutReason As String = "") As InFileType ' merge sorts etc
        ' gets the file type from the first file, uses tempchk sheet
        Dim RetRows As Integer
        Dim InScn As Integer
        Dim InTitl As String

        GetInFileType = InFileType.NA
        Dim WasPWSPassed As Boolean = (pWS IsNot Nothing)
        pOutReason = ""


        If FormMain.filInput.Items.Count = 1 Then
            pOutReason = "Only 1 file" : GoTo ExitGetInFileType
        End If

        Dim Fn As String = FormMain.filInput.SelectedItems(0).ToString

        Dim FnPath As String = SlashAdd(FormMain.filInput.Path)
        Fn = FnPath & Fn
        ' The file is opened here only when neither a sheet nor a field row was passed.
        If Not WasPWSPassed AndAlso pFlds Is Nothing Then
            openSS(Fn, WB, pWS, "1", False, "O", "", pOutReason) ' done here do not need, group all
        End If

        If pWS Is Nothing AndAlso pFlds Is Nothing Then
            pOutReason = "Could not open file "
            GoTo ExitGetInFileType
        End If
        ' With no sheet, the passed field row is examined once.
        For InScn = 1 To If(pWS Is Nothing, 1, pWS.UsedRange.Rows.Count - 1)
            ' AndAlso binds tighter than OrElse. A sheet, when there is one, is read when no fields
            ' were passed, or when the second field is empty.
            If pWS IsNot Nothing AndAlso (pFlds Is Nothing OrElse pFlds.Length > 1 AndAlso pFlds(1) = "") Then
                InTitl = pWS.Range("A" & InScn).Value

            Else
                InTitl = pFlds(1)
            End If

            ' can pass a row of flds, in aax grab the second fld and carry on, not otehr file types... secondfld empty
            If InTitl = "Monthly Invoice Details" Then
                ' Exact, case-sensitive matches are tried in this order: Xerox title,
                ' SuppliesNetwork header, Axess header, then "Customer" or "Name" for PrintAudit.
                GetInFileType = InFileType.Xerox : GoTo ExitGetInFileType
            ElseIf InTitl = SuppliersNetworkHeaderAR(0) Then
                GetInFileType = InFileType.SuppliesNetwork : GoTo ExitGetInFileType
            ElseIf InTitl = AxessHeaderAR(0) Then
                GetInFileType = InFileType.Axess : GoTo ExitGetInFileType
            ElseIf InTitl = "Customer" OrElse InTitl = "Name" Then
                GetInFileType = InFileType.PrintAudit : GoTo ExitGetInFileType
            End If
        Next
        ' Reached only when no scanned row matched, and the result stays NA.
        pOutReason = "Unknown type first field =" & InTitl
ExitGetInFileType:
        ' A file opened here is closed once its rows have been scanned.
        If Not WasPWSPassed AndAlso pFlds Is Nothing AndAlso pWS IsNot Nothing Then closeSS()
        fnDebug("Get In File Type Exit " & GetInFileType.ToString() & ", Reason=" & pOutReason, 5, False, True, True, False)
    End Function


End Module
