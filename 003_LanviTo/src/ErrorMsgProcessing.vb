' Sends import progress and error messages to a tab-separated error log file. INFO messages about
' added or changed records also go to the matching tab of the import results form. WriteLog
' handles ordinary messages: it fills blank fields from the module-wide current-record values,
' logs the message, then sorts it by its text. DoErrors logs a message, updates the error and
' warning counts and the error level, and decides from frmMain's stop options whether to prompt;
' the answer is left in retB. The DoErrorsNoReturn wrappers repeat that prompt until the user
' declines to terminate. The log opens on demand whenever ErrLogOpened is False, and CloseErrLog
' clears that flag.
Imports System.IO
Imports Microsoft.Office.Interop


Module ErrorMsgProcessing
    ''' <summary>
    ''' Date-time suffix for the log file name. It is set only once per run, so a later reopen
    ''' builds the same file name.
    ''' </summary>
    Dim OpenErrLog_sDT As String

    ''' <summary>
    ''' Builds code, row, name and reference as tab-separated fields, then type and message joined
    ''' by a space; this is the INFO layout WriteLog parses. Always returns True.
    ''' </summary>
    Public Function WriteLogFormated(ByRef pName As String, ByRef pRefNo As String, ByRef pRow As Integer, ByRef pMsg As String, ByRef pType As String, Optional ByRef pErrCode As String = "INFO",
           Optional ByRef pListID As String = "", Optional ByRef pTxnID As String = "", Optional ByRef pEditSequence As String = "", Optional ByRef pDisplay As Boolean = False) As Boolean
        Dim i As Integer
        Dim StrListID As String = ""
        If pListID <> "" Then
            StrListID = "ListID=" & pListID
        ElseIf pTxnID <> "" Then
            StrListID = "TxnIDID=" & pListID
        End If
        ' Example: name "Acme", ref "R1", row 3, msg "added", type "Customer" gives
        ' "INFO<TAB>3<TAB>Acme<TAB>R1<TAB>Customer added". That is five fields, and its last one
        ' routes the entry to the customers tab.
        Dim wMsg As String = pErrCode & vbTab & pRow & vbTab & pName & vbTab & pRefNo & vbTab & pType & " " & pMsg
        WriteLog(wMsg, pDisplay)
        Return True
    End Function

    ''' <summary>
    ''' Same as WriteLog, except that the display flag defaults to True and pForce is always passed
    ''' as False.
    ''' </summary>
    Public Sub WriteNew2Log(pMsg As String, Optional pDisplay As Boolean = True, Optional pName As String = "", Optional pAmtStr As String = "", Optional pRefNo As String = "",
                            Optional pDoingTrns As String = "", Optional pDate As String = "", Optional pTrns As String = "")
        WriteLog(pMsg, pDisplay, False, pName, pAmtStr, pRefNo, pDoingTrns, pDate, pTrns)
    End Sub
    ''' <summary>
    ''' Each optional override replaces its module-level current value (TheName, TheAmt, TheRefNo,
    ''' CommonM.TheDate, DoingTrns) only when non-empty. Callers therefore pass only the fields that
    ''' differ from the record being worked on.
    ''' </summary>
    Public Sub WriteLog(ByRef pMsg As String, Optional ByRef pDisplay As Boolean = False, Optional ByRef pForce As Boolean = False,
            Optional ByRef pName As String = "", Optional ByRef pAmtStr As String = "", Optional ByRef pRefNo As String = "",
            Optional ByRef pDoingTrns As Object = "", Optional ByRef pDate As String = "", Optional pTrns As String = "")

        ' A runtime error anywhere below jumps to L0, which reports it as CRITICAL.
        On Error GoTo L0
        Dim i As Integer, s As String, sDoingTrns As String, sMethod As String
        Dim WName As String = TheName, iTrns As Integer, TheAmtStr = TheAmt, RefNo = TheRefNo, TheDate As String = CommonM.TheDate       ' can be a blank field
        sDoingTrns = DoingTrns
        If pTrns <> "" Then sDoingTrns = pTrns
        If pName <> "" Then WName = pName
        If pAmtStr <> "" Then TheAmtStr = pAmtStr
        If pRefNo <> "" Then RefNo = pRefNo
        If pDoingTrns <> "" Then sDoingTrns = pDoingTrns
        If pDate <> "" Then TheDate = pDate
        ' FixDate gets s as its output slot, and TheDate is then taken from s. The results view
        ' receives whatever date FixDate leaves there.
        FixDate(s, TheDate, False)
        TheDate = s
        ' When thisPV is below 5 the message goes only to fnDebug, not to the log file. Otherwise
        ' WriteErr logs it and shows it if pDisplay is set.
        If thisPV < 5 Then fnDebug(pMsg, 5, False, True, True, False) Else WriteErr(pMsg, pDisplay)
        With frmImportResults
            ' The results view is fed only while frmSpecial's disable box is unchecked.
            If (frmSpecial.chkResultsDisplayDisabled.CheckState <> CheckState.Checked) Then
                Dim Flds() As String = Split(pMsg, vbTab)
                Dim Hdrs As Short = UBound(Flds)
                ' The message needs at least two tab-separated fields and a first field of exactly
                ' "INFO". Other codes, such as ERROR, are only logged.
                If Hdrs > 0 Then
                    If Flds(0) = "INFO" Then
                        ' Scans the fields from last to first and stops at the first one holding "
                        ' ADDED" or " CHANGED"; the other words in that field pick the tab. The
                        ' tests run in order, so "TRANS ITEM ADDED" goes to transactions because
                        ' TRANS is checked before ITEM. A field containing VENDORCREDIT leaves
                        ' iTrns at its starting 0.
                        For i = Hdrs To 0 Step -1
                            s = UCase(Flds(i))        ' UB can be a diff field for different pStoc
                            If InStr(s, " ADDED") > 0 Or InStr(s, " CHANGED") > 0 Then
                                If InStr(s, "TRANS ") > 0 Or InStr(s, "TRNS ") > 0 Then        ' this field can either be TRANS X or TRANS ADDED.
                                    iTrns = ImpResTrnsEn
                                ElseIf InStr(s, "CUSTOMER") > 0 Then
                                    iTrns = ImpResCustEn
                                ElseIf InStr(s, "VENDOR") > 0 Then
                                    If InStr(s, "VENDORCREDIT") > 0 Then
                                        i = i
                                    Else
                                        iTrns = ImpResVendorEn
                                    End If
                                ElseIf InStr(s, "EMPLOYEE") > 0 Then
                                    iTrns = ImpResEmployeeEn
                                ElseIf InStr(s, "OTHERNAME") > 0 Then
                                    iTrns = ImpResOtherNameEn
                                ElseIf InStr(s, "ITEM") > 0 Then
                                    iTrns = ImpResItemEn
                                Else
                                    iTrns = ImpResOtherEn
                                End If
                                Exit For
                            End If
                        Next i
                        ' After Exit For, i is the index of the matching field. With no match the
                        ' loop ends with i = -1, and field 0 ("INFO") can never match, so i > 0
                        ' means a match was found.
                        If i > 0 Then
                            Select Case iTrns
                                Case ImpResTrnsEn
                                    ' Each DoViewAdd call gets the code, name, reference, amount
                                    ' and date, plus the whole message after five tabs.
                                    ' Transactions pass sDoingTrns; the other entity types pass
                                    ' the caption of tab page iTrns.
                                    If .DoViewAddTrans(Flds(0), WName, RefNo, TheAmtStr, TheDate, sDoingTrns, New String(vbTab, 5) & pMsg) = False Then
                                        i = i       ' already did error
                                    End If
                                Case ImpResCustEn
                                    If .DoViewAddCustomers(Flds(0), WName, RefNo, TheAmtStr, TheDate, .SSTab1.TabPages.Item(iTrns).Text, New String(vbTab, 5) & pMsg) = False Then
                                        i = i       ' already did error
                                    End If
                                Case ImpResItemEn
                                    If .DoViewAddItems(Flds(0), WName, RefNo, TheAmtStr, TheDate, .SSTab1.TabPages.Item(iTrns).Text, New String(vbTab, 5) & pMsg) = False Then
                                        i = i       ' already did error
                                    End If
                                Case ImpResOtherEn
                                    sMethod = .SSTab1.TabPages.Item(iTrns).Text
                                    ' A fifth field (index 4), when present, replaces the tab
                                    ' caption as the method text. In the WriteLogFormated example
                                    ' that text would be "Customer added".
                                    If UBound(Flds) > 3 Then sMethod = Flds(4)
                                    If .DoViewAddOther(Flds(0), WName, RefNo, TheAmtStr, TheDate, sMethod, New String(vbTab, 5) & pMsg) = False Then
                                        i = i       ' already did error
                                    End If
                                Case ImpResVendorEn
                                    If .DoViewAddVendors(Flds(0), WName, RefNo, TheAmtStr, TheDate, .SSTab1.TabPages.Item(iTrns).Text, New String(vbTab, 5) & pMsg) = False Then
                                        i = i       ' already did error
                                    End If
                                Case ImpResOtherNameEn
                                    If .DoViewAddOtherNames(Flds(0), WName, RefNo, TheAmtStr, TheDate, .SSTab1.TabPages.Item(iTrns).Text, New String(vbTab, 5) & pMsg) = False Then
                                        i = i       ' already did error
                                    End If
                                Case ImpResEmployeeEn
                                    If .DoViewAddEmployees(Flds(0), WName, RefNo, TheAmtStr, TheDate, .SSTab1.TabPages.Item(iTrns).Text, New String(vbTab, 5) & pMsg) = False Then
                                        i = i       ' already did error
                                    End If
                                Case Else
                                    sMethod = "MethodElse"
                                    If UBound(Flds) > 3 Then sMethod = Flds(4)
                                    ' This branch uses the message's own name field (index 2) and
                                    ' the module-level reference, amount and our-format date, not
                                    ' the override values.
                                    If .DoViewAddOther(Flds(0), Flds(2), TheRefNo, TheAmt, TheDateStrOurFormat, sMethod, New String(vbTab, 5) & pMsg) = False Then
                                        i = i       ' already did error
                                    End If
                            End Select
                        End If
                    End If
                End If
            End If

        End With
        Exit Sub


L0:
        Ern = Err.Number : Erd = Err.Description : Msg = ("Write Log Err=" & Ern & " " & Erd)
        ' In testing, Stop breaks into the debugger and Resume retries the failing statement.
        If MyTesting Then Stop : Resume
        ' pTermOn 7 matches vbNo, so answering No leads to the terminate confirmation in
        ' DoErrorsNoReturn.
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, , vbYesNo, 7, , False, True)
    End Sub

    ''' <summary>
    ''' Appends one "date time&lt;TAB&gt;message" line to the log, turning line breaks into tabs so
    ''' each entry stays on one line. Text showing a failed COM class registration first raises a
    ''' separate missing-component box.
    ''' </summary>
    Public Sub WriteErr(ByRef pMsg As String, Optional ByRef pDisplay As Boolean = False)
        If pMsg.Contains(".qbCommon' threw an exception") Or pMsg.Contains("REGDB_E_CLASSNOTREG") Then
            MsgBox("Missing required component - maybe QBFC - see ReadMe.pdf" & vbNewLine & pMsg)
        End If
        Dim MyMsg, FnameExeCont, FNameFull, TheDate, WrkMsg, TheUser, sQBU As String
        fnDebug("Write Err Entered " & pMsg, 5, False, True, True, False)

        With frmMain
            WrkMsg = Replace(pMsg, vbNewLine, vbTab)
            ' Opens the log in APPEND mode on first use.
            If ErrLogOpened = False Then OpenErrLog("APPEND", True, True, "")
            MyMsg = "" : MyMsg = Today & " " & TimeOfDay
            If ErrLogOpened = False Then OpenErrLog("APPEND", True, True, "")
            PrintLine(TheErrFileNumber, MyMsg & vbTab & WrkMsg)
        End With

        ' Shows the original multi-line text, not the tab-joined copy.
        If pDisplay Then MsgBox(pMsg)   ' in addition to msgreturn

    End Sub
    ''' <summary>
    ''' Severity is the first tab field of Msg2File. Returns False with no box when pForce is False
    ''' and no stop option on frmMain covers that severity. Otherwise it returns True and leaves the
    ''' user's answer in retB.
    ''' </summary>
    Public Function DoErrors(ByRef Msg2user As String, ByRef Vb As MsgBoxStyle, ByRef Msg2File As String, Optional ByRef pForce As Boolean = False,
                             Optional ByRef pUseMyBox As Boolean = False, Optional ByRef pDoDontAsk As Boolean = True, Optional ByRef pAddToErrCnt As Boolean = True, Optional ByRef pSetSkip As Boolean = False) As Boolean
        fnDebug("Do Errors Entered " & Msg2user, 5, False, True, True, False)

        Dim BoxAnswer As MsgBoxResult, bSrNotLkNm As Boolean, UB As Integer, WrkMsg As String
        With frmMain
            WrkMsg = ""
            Dim Flds() As String = Split(Msg2File, vbTab)
            UB = UBound(Flds) : If UB >= 0 Then WrkMsg = Flds(0)
            ' Counts rise only for codes beginning ERRO or WARN (any case), and only when
            ' pAddToErrCnt is set.
            If UCase(Left(Msg2File, 4)) = "ERRO" Then If pAddToErrCnt Then TheCountsAR(TCErrCntEn) += 1
            If UCase(Left(Msg2File, 4)) = "WARN" Then If pAddToErrCnt Then TheCountsAR(TCWarnCntEn) += 1     ' TheCountsAR() was dimmed in CommonM to have # of entries here. This is warn or error count
            Dim tMsg As String = Replace(Msg2File, vbNewLine, vbTab)
            ' In testing, a message whose first tab is followed by "=" is treated as a program
            ' error and the program closes.
            If MyTesting Then
                UB = InStr(Msg2File, vbTab)
                If UB > 0 And Mid(tMsg, UB + 1, 1) = "=" Then
                    Msg = "False" : fnDebug(Msg, 5, False, True, True, False) : MsgBox("Pgm Error " & Msg) : CloseEnd()
                End If
            End If
            ' If the log was closed it is reopened, and the user is told of the message that
            ' arrived while it was closed.
            If ErrLogOpened Then
                WriteErr(Replace(Msg2File, vbNewLine, vbTab), False)
            Else
                OpenErrLog("APPEND", True, True, "")
                WriteErr(Replace(Msg2File, vbNewLine, vbTab), False)
                fnDebug("Error log closed and msg =" & Msg2File, 5, False, True, True, False)
                MsgBox("Error log closed and msg =" & Msg2user, MsgBoxStyle.YesNoCancel)
            End If
            retB = 1
            ' ERROR also sets SkipSPLs from pSetSkip. An unrecognised code leaves iErrLvl
            ' unchanged.
            If WrkMsg = "ERROR" Then
                SkipSPLs = pSetSkip
                iErrLvl = ErrorLvlEn
            ElseIf WrkMsg = "WARNING" Then
                iErrLvl = WarningLvlEn
            ElseIf WrkMsg = "INFO" Then
                iErrLvl = InfoLvlEn
            End If
            retB = 1
            Dim Msg2UserAR() As String = {tMsg}
            If Not pForce Then
                ' Trace: with only optStopOnWarning checked, INFO passes every clause and returns
                ' False, while WARNING fails the warning clause and reaches the box. optStopOnAll
                ' stops for every message. optStopOnInfo stops for the three known codes but not
                ' for unknown ones.
                If (Not .optStopOnAll.Checked) AndAlso ((Not .optStopOnInfo.Checked) OrElse (WrkMsg <> "ERROR" AndAlso WrkMsg <> "WARNING" AndAlso WrkMsg <> "INFO")) AndAlso ((Not .optStopOnWarning.Checked) OrElse (WrkMsg <> "ERROR" AndAlso WrkMsg <> "WARNING")) _
                    AndAlso Not (.optStopOnError.Checked AndAlso WrkMsg = "ERROR") Then
                    Return False
                End If
            End If
            DoErrors = True
            If pUseMyBox Then
                ' MyBox receives the message array and the don't-ask flag. Otherwise a MsgBox
                ' appears only when MyCommand is empty; if MyCommand is set, module-level Msg is
                ' logged and retB stays 1.
                retB = MyBox(Msg2user, Vb, "LanviTo " & WrkMsg, 0, 0, Msg2UserAR, pDoDontAsk, 1, False)
            Else
                If MyCommand = "" Then retB = MsgBox(Msg2user, Vb, "LanviTo " & WrkMsg) Else WriteErr(Msg)
            End If
        End With

    End Function

    ''' <summary>
    ''' Appends the record number and name to module-level Msg, then forwards to DoErrorsNoReturnStd
    ''' with the Fix/Skip/STOP prompt, passing True, 1 and True for the last three arguments.
    ''' </summary>
    Public Function DoErrorsNoReturnStdFix(ByRef pMsg As String, ByRef pErrCode As String, Optional ByRef pMsgYesNo As String = "Hit YES to Fix, NO to Skip, Cancel to STOP Import", Optional ByRef pVbYesNo As MsgBoxStyle = MsgBoxStyle.YesNo, Optional ByRef pTermOn As Short = 7,
                                Optional ByRef pForce As Boolean = False, Optional ByRef pUseMyBox As Boolean = False, Optional ByRef pDoDontAsk As Boolean = True, Optional ByRef pRetBDefault As Short = 1, Optional ByRef pSetSkip As Boolean = True) As Boolean
        Msg = Msg & vbNewLine & "Rec#=" & InCntWorkingOn & ", Name=" & TheName & " "      ' needed to force linefeed here on third level msg. VBCrLf works from first level 
        Dim MsgFile As String = pErrCode & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & TheRefNo & vbTab & pMsg
        Return DoErrorsNoReturnStd(pMsg, pErrCode, pMsgYesNo, pVbYesNo, pTermOn, pForce, pUseMyBox, True, 1, True)
    End Function
    ''' <summary>
    ''' The log line becomes code, record number, name, reference and message, so each file entry
    ''' identifies the record being imported. pSetSkip is passed through, and the don't-ask flag is
    ''' fixed at True.
    ''' </summary>
    Public Function DoErrorsNoReturnStd(ByRef pMsg As String, ByRef pErrCode As String, Optional ByRef pMsgYesNo As String = "Click YES to continue, NO to terminate", Optional ByRef pVbYesNo As MsgBoxStyle = MsgBoxStyle.YesNo, Optional ByRef pTermOn As Short = 7,
                                Optional ByRef pForce As Boolean = False, Optional ByRef pUseMyBox As Boolean = False, Optional ByRef pDoDontAsk As Boolean = True, Optional ByRef pRetBDefault As Object = 1, Optional ByRef pSetSkip As Boolean = True) As Boolean
        Msg = Msg & vbNewLine & "Rec#=" & InCntWorkingOn & ", Name=" & TheName & " "      ' needed to force linefeed here on third level msg. VBCrLf works from first level 
        Dim MsgFile As String = pErrCode & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & TheRefNo & vbTab & pMsg
        Return DoErrorsNoReturn(pMsg, MsgFile, pMsgYesNo, pVbYesNo, pTermOn, pForce, pUseMyBox, True, pSetSkip)
    End Function
    ''' <summary>
    ''' Defaults to a Yes/No/Cancel box and always passes pSetSkip as False.
    ''' </summary>
    Public Function DoErrorsNoReturnStdCancel(ByRef pMsg As String, ByRef pErrCode As String, Optional ByRef pMsgYesNo As String = "Click YES to continue, NO to terminate, Cancel to STOP ", Optional ByRef pVbYesNo As MsgBoxStyle = MsgBoxStyle.YesNoCancel, Optional ByRef pTermOn As Short = 7,
                                Optional ByRef pForce As Boolean = False, Optional ByRef pUseMyBox As Boolean = False, Optional ByRef pDoDontAsk As Boolean = True, Optional ByRef pRetBDefault As Short = 1, Optional ByRef pSetSkip As Boolean = True) As Boolean
        Msg = Msg & vbNewLine & "Rec#=" & InCntWorkingOn & ", Name=" & TheName & " "            ' needed to force linefeed here on third level msg.
        Dim MsgFile As String = pErrCode & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & TheRefNo & vbTab & pMsg
        Return DoErrorsNoReturn(pMsg, MsgFile, pMsgYesNo, pVbYesNo, pTermOn, pForce, pUseMyBox, True, False)
    End Function

    ''' <summary>
    ''' Both Cancel wrappers always use YesNoCancel and a plain MsgBox whatever pVbYesNo and
    ''' pUseMyBox say, and pass pSetSkip as False.
    ''' </summary>
    Public Function DoErrorsNoReturnCancel(ByRef pMsg1 As String, ByRef pMsg2 As String, Optional ByRef pMsgYesNo As String = "Click YES to continue, NO to terminate, Cancel to cancel operation", Optional ByRef pVbYesNo As MsgBoxStyle = MsgBoxStyle.YesNo, Optional ByRef pTermOn As Short = 7,
                                Optional ByRef pForce As Boolean = False, Optional ByRef pUseMyBox As Boolean = False, Optional ByRef pDoDontAsk As Boolean = True) As Boolean
        Return DoErrorsNoReturn(pMsg1, pMsg2, pMsgYesNo, MsgBoxStyle.YesNoCancel, pTermOn, pForce, False, True, False)

    End Function
    Public Function DoErrorsNoReturnCancelStop(ByRef pMsg1 As String, ByRef pMsg2 As String, Optional ByRef pMsgYesNo As String = "Click YES to continue, NO to terminate, Cancel to STOP ", Optional ByRef pVbYesNo As MsgBoxStyle = MsgBoxStyle.YesNo, Optional ByRef pTermOn As Short = 7,
                                Optional ByRef pForce As Boolean = False, Optional ByRef pUseMyBox As Boolean = False, Optional ByRef pDoDontAsk As Boolean = True, Optional ByRef pSetSkip As Boolean = False) As Boolean
        Return DoErrorsNoReturn(pMsg1, pMsg2, pMsgYesNo, MsgBoxStyle.YesNoCancel, pTermOn, pForce, False, True, False)

    End Function
    ''' <summary>
    ''' Puts pMsg1 on frmMain's status label, with line breaks as spaces, then asks through DoErrors
    ''' with pMsgYesNo appended. If retB is not pTermOn (7, No, by default), DoErrors' result is
    ''' returned. Otherwise the user confirms: Yes ends the program, No shows the same prompt again.
    ''' If DoErrors showed no box, retB is still 1, so the call returns at once.
    ''' </summary>
    Public Function DoErrorsNoReturn(ByRef pMsg1 As String, ByRef pMsg2 As String, Optional ByRef pMsgYesNo As String = "Click YES to continue, NO to terminate", Optional ByRef pVbYesNo As MsgBoxStyle = MsgBoxStyle.YesNo, Optional ByRef pTermOn As Short = 7,
                                Optional ByRef pForce As Boolean = False, Optional ByRef pUseMyBox As Boolean = False, Optional ByRef pDoDontAsk As Boolean = True, Optional ByRef pSetSkip As Boolean = False) As Boolean
        fnDebug("Do Errors No Return Entered " & pMsg2, 5, False, True, True, False)
        Do While True
            Dim sDisp As String = Replace(pMsg1, vbNewLine, " ")

            With frmMain.lblMsg
                .Text = sDisp
            End With
            Dim sMgs As String = pMsg1 & vbNewLine & pMsgYesNo
            DoErrorsNoReturn = DoErrors(sMgs, pVbYesNo, Replace(pMsg2, vbNewLine, vbTab), pForce, pUseMyBox, pDoDontAsk, True, pSetSkip)
            If Not retB = pTermOn Then Exit Function
            retB = MsgBox("Are you sure you want to terminate?", vbYesNo)

            If retB = vbYes Then CloseEnd()
        Loop
    End Function

    ''' <summary>
    ''' Closes the log file and clears ErrLogOpened so the next write reopens it. Any failure is put
    ''' in pOutReason and shown in a box.
    ''' </summary>
    Public Sub CloseErrLog(Optional ByRef pOutReason As String = "")
        Try
            If ErrLogOpened Then FileClose(TheErrFileNumber) : ErrLogOpened = False
        Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Close Err Log Err=" & Err.Number & " " & ex.Message : If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim Taken = Right(ex.StackTrace, 20)
            If MyTesting Then Stop
            MsgBox(pOutReason)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the log under ProdPath and writes a header naming the columns, along with the mode,
    ''' AppVer and AppPath. Any other pHow besides OUTPUT or APPEND shows a program-error box and
    ''' leaves the log closed. Failures are reported through CloseWmsg.
    ''' </summary>
    Public Sub OpenErrLog(Optional ByRef pHow As String = "APPEND", Optional ByRef pOldLog As Boolean = True, Optional ByRef pAddDateTime As Boolean = True, Optional ByRef pOutReason As String = "")
        Try
            Dim X, FNameBuilder, sActTmt, TheMsg, WrkAddlErr, ActionOnErr As String
            WrkAddlErr = ""
            ' In testing no suffix is added, so every testing run uses "Err.Log".
            If Not MyTesting Then If pAddDateTime AndAlso OpenErrLog_sDT = "" Then OpenErrLog_sDT = "_" & GetDateTimeString(Nothing, Nothing, "", Nothing)
            ' The file name is rebuilt only when none is set yet, or when a non-APPEND open is
            ' requested while the log is closed.
            If TheErrFn = "" OrElse (UCase(pHow) <> "APPEND" AndAlso Not ErrLogOpened) Then TheErrFn = "Err" & OpenErrLog_sDT & ".Log" : TheErrFFN = ProdPath & TheErrFn
            fnDebug("OpenErrLog Entered " & TheErrFFN, 5, False, True, True, False)
            Dim WrkMsg = "" : WrkMsg = "DateTime" & vbTab
            If Not ErrLogOpened Then
                Dim Msg = WrkMsg & "Severity" & vbTab & "Rec#" & vbTab & "ID" & vbTab & "Msg" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & pHow & " Err Log BldLanviTo " & AppVer & " " & AppPath
                If UCase(pHow) = "OUTPUT" Then
                    ' Outside testing, OUTPUT also appends and keeps the existing log; only in
                    ' testing does it start the file empty.
                    If Not MyTesting Then FileOpen(TheErrFileNumber, TheErrFFN, OpenMode.Append) Else FileOpen(TheErrFileNumber, TheErrFFN, OpenMode.Output)
                    PrintLine(TheErrFileNumber, Msg)
                    ErrLogOpened = True
                ElseIf UCase(pHow) = "APPEND" Then
                    FileOpen(TheErrFileNumber, TheErrFFN, OpenMode.Append)
                    PrintLine(TheErrFileNumber, Msg)
                    ErrLogOpened = True
                Else
                    retB = MyMsgBox("Program err - invalid log open " & pHow, MsgBoxStyle.Critical, "LanviTo", Nothing, Nothing)
                End If
            End If
            ' This runs only once the log is open, so the WriteErr call cannot re-enter
            ' OpenErrLog. The flag is cleared so the note is written only once.
            If ErrLogOpened AndAlso ErrorB4LogOpen Then WriteErr("INFO" & vbTab & "Errors before log open check debug file", False) : ErrorB4LogOpen = False
        Catch Ex As Exception
            Ern = Err.Number : Erd = Ex.Message
            pOutReason = "Open Err Log Err=" & Err.Number & " " & Ex.Message
            ' Adds a hint when the working folder under Program Files cannot be written.
            If Ex.Message.Contains("Access to the path 'C:\Program") Then pOutReason &= vbNewLine & "Unable to write to our Working Folder maybe missing required components - see ReadMe.pdf"
            If Ex.InnerException IsNot Nothing Then pOutReason &= " " & Ex.InnerException.Message
            Dim Taken = Right(Ex.StackTrace, 20) : If MyTesting Then Stop
            CloseWmsg(pOutReason)
        End Try
    End Sub


End Module       ' end of Module ErrorMsgProcessing
