' Shared helpers for the CommonM module. They open a redo output file once per run, build
' timestamp strings, log the tags of controls, wrap MsgBox, check numeric text against range and
' decimal rules, and read a mapped column from a record array. Most of them report errors through
' the module-level Ern, Erd and Msg. When MyTesting is set, the handlers stop and retry. Otherwise
' they hand the message to DoErrorsNoReturn, fnDebug or CloseWmsg.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports Intuit.Ipp.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices.Marshal
Imports System.Web.Configuration

Partial Friend Module CommonM


    ''' <summary>
    ''' Opens the redo file only while iFnoRedo is 0, so every later call finds the handle already
    ''' set and writes nothing new. The file name joins DateTimeStrThisRun to "ReDo", and the file
    ''' sits in AaaTeXEXEPath.
    ''' </summary>
    Public Function OpenRedo() As Boolean
        On Error GoTo ERH
        ' An unticked box has CheckState Unchecked, which is 0. Under Option Strict Off that
        ' compares equal to False, so no file is opened.
        If frmMain.chks(chksCreateRedoFileEn).CheckState = False Then Exit Function
        If iFnoRedo = 0 Then
            RedoFN = "ReDo" & DateTimeStrThisRun & ".tdt"
            RedoFFN = AaaTeXEXEPath & RedoFN
            iFnoRedo = FreeFile()
            FileOpen(iFnoRedo, RedoFFN, OpenMode.Output)
        End If
        Exit Function

ERH:   '___________________________________________________
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Open Redo  Err=" & Ern & " " & Erd
        ' On a locked file the user is asked to release it, then Resume retries FileOpen. This
        ' repeats until the open succeeds.
        If Ern = ErrFileLockedEn Then
            Msg = "The following file is lock by another process. Please release the file then hit Yes" & vbCrLf & RedoFFN & vbCrLf & Msg
            DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, False)
            Resume
        End If
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, True, False, True, False)
    End Function

    ''' <summary>
    ''' Returns yyyyMMdd_HHmmss. It also fills pOutDate as yyyy-MM-dd and pOutTime as HH:mm:ss. For
    ''' a time of 9:05:07 the time part is "090507" and pOutTime is "09:05:07".
    ''' </summary>
    Public Function GetDateTimeString(Optional ByRef pDt As Object = Nothing, Optional ByRef pTm As Object = Nothing, Optional ByRef pOutDate As String = "", Optional ByRef pOutTime As Object = Nothing) As String
        On Error GoTo ERH0
        ' The outputs are cleared first, so an early exit leaves them empty.
        pOutDate = ""
        pOutTime = ""

        ' If a supplied date or time does not parse, the function exits with an empty result.
        If IsNothing(pDt) = False Then
            If IsDate(pDt) = False Then Exit Function
        End If
        If IsNothing(pTm) = False Then
            If IsDate(pTm) = False Then Exit Function
        End If

        ' A missing date or time falls back to today and the current time of day.
        Dim dt As Date = Today
        If IsNothing(pDt) = False Then dt = CDate(pDt)
        Dim tm As Date = TimeOfDay
        If IsNothing(pTm) = False Then tm = CDate(pTm)

        ' The time is turned into text, and Hour, Minute and Second read it back from that text.
        Dim itm As String = tm
        Dim d As String = Format(Val(Year(dt)), "0000") & Format(Val(Month(dt)), "00") & Format(Val(Microsoft.VisualBasic.DateAndTime.Day(dt)), "00")
        Dim timeParts() As String = Split(itm, ":")
        Dim sarCnt As Integer = UBound(timeParts)
        Dim t As String = 0
        Dim h As Int16 = Hour(itm)
        Dim m As Int16 = Minute(itm)
        Dim s As Int16 = Second(itm)
        t = Format(h, "00") & Format(m, "00") & Format(s, "00")
        GetDateTimeString = d & "_" & t
        pOutDate = Left(d, 4) & "-" & Mid(d, 5, 2) & "-" & Right(d, 2)
        pOutTime = Left(t, 2) & ":" & Mid(t, 3, 2) & ":" & Right(t, 2)
        Exit Function

ERH0:   '_______________________________________________
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Date time String Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Exit Function : Resume
        CloseWmsg(Msg)
    End Function

    Public Function LogAllCtls(Optional pCtlCollectionAR() As Collection = Nothing,
                               Optional pCtl As Control = Nothing,
                               Optional ByRef pOutReason As String = "") As Boolean
        Dim n As Integer = 0
        Dim z As Integer = 0
        Dim s As Integer = 0
        Dim v As Integer = 0
        Dim en As Integer = 0
        Dim r As String = ""
        Dim nm As String = ""
        Dim cr As String = ""
        ' sLevel is Static, so one value is shared by every call and every level of recursion. A
        ' negative value stops the walk at the check below.
        Static sLevel As Integer = 0
        Static bLogAllCTLSSet As Boolean
        Dim iErs As Integer
        Dim ctlCollectionsAR() As Collection = Nothing
        Dim ctlRT As Control = Nothing
        Dim ctlsRT As Control.ControlCollection = Nothing

        On Error GoTo ERH
        If MyTesting = True Then
            If bLogAllCTLSSet = False Then
                bLogAllCTLSSet = True
            End If
        End If

        ' n is still 0 here, so every call ends at this point. It sets sLevel to -999 and
        ' pOutReason to "Not Supported", and returns True.
        If n = 0 Then
            sLevel = -999
            pOutReason = "Not Supported"
            Return True
        End If

        fnDebug("Log All Ctls Entered " & sLevel, 5, False, True, False, False)
        ctlCollectionsAR = CtlCollectionAR
        If pCtlCollectionAR IsNot Nothing Then ctlCollectionsAR = pCtlCollectionAR
        If pCtl IsNot Nothing Then
            ctlRT = pCtl
            ctlsRT = ctlRT.Controls
        End If
        iErs = 0
        If sLevel < 0 Then GoTo EXITSUB
        sLevel += 1
        For Each pCollection As Collection In ctlCollectionsAR
            fnDebug("[" & FRM.Name & "]", 5, True, True, True, False)
            If ctlRT IsNot Nothing Then
                CollectionClear(pCollection)
                ' The collection is refilled with the children of ctlRT. Controls is indexed from
                ' 0, hence n - 1.
                For n = 1 To ctlRT.Controls.Count
                    pCollection.Add(ctlRT.Controls.Item(n - 1))
                Next
            End If
            For Each CTL In pCollection
                If ctlRT IsNot Nothing Then
                    CTL = ctlRT
                    nm = ctlRT.Name
                End If
                nm = CTL.Name
                r = CTL.Tag
                If CTL.Controls IsNot Nothing Then
                    ' Recurses into the children, passing the same collection array along.
                    If LogAllCtls(ctlCollectionsAR, CTL, cr) = False Then GoTo EXITSUB
                End If
                If r <> "" Then _
                    fnDebug(CTL.Tag.ToString & "=" & CTL.Text, 5, True, True, True, False)
                On Error GoTo ERH
                ' When a single control was passed in, only one item is handled.
                If pCtl IsNot Nothing Then Exit For
            Next
            fnDebug("[]", 5, True, True, True, False)
        Next
        LogAllCtls = True
EXITSUB:   '_____________________________________________________
        fnDebug("Log All Ctls Exit " & LogAllCtls & " " & sLevel & " " & pOutReason, 5, False, True, True, True)
        If sLevel > 0 Then sLevel -= 1
        Exit Function

ERH:        '__________________________________________
        iErs += 1
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Log All Ctls Err=" & Ern & " " & Erd & " " & pOutReason & " level=" & sLevel
        If MyTesting = True Then Stop : Resume
        fnDebug("++++++++++++++++++" & Msg & "+++++++++++++++++++++++++++++", 5, False, True, True, False)
        ' An error sets the level negative, so nested and later walks stop at the level check.
        sLevel = -33
        ' iErs is local. Errors one to nine resume at the next statement, and the tenth jumps to
        ' EXITSUB.
        If iErs < 10 Then Resume Next
        Resume EXITSUB
    End Function

    Public Function MyMsgBox(ByRef Prompt As String, Optional ByRef Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly,
                             Optional ByRef Title As String = "", Optional ByRef HelpFile As Object = Nothing,
                             Optional ByRef Context As Object = Nothing) As MsgBoxResult
        On Error GoTo ERH
        ' The title is passed only when it is not empty, so MsgBox otherwise uses its default
        ' caption.
        If Title = "" Then
            MyMsgBox = MsgBox(Prompt, Buttons)
        Else
            MyMsgBox = MsgBox(Prompt, Buttons, Title)
        End If
        Exit Function

ERH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "My Msg Box ErrX=" & Erd & " " & Ern
        If MyTesting = True Then Stop : Resume
        fnDebug(Msg, 5, False, True, True, False)
    End Function

    Public Function CheckNumerics(ByRef pS As String, Optional ByRef pLow As Double = 0, Optional ByRef pHi As Double = 99999,
                             Optional ByRef pBlankOK As Boolean = False, Optional ByRef pDecimalOk As Boolean = False,
                             Optional ByRef pFixVal As Boolean = True,
                             Optional ByRef pMaxDec As Int16 = -5, Optional ByRef pMaxDecIsErr As Boolean = False,
                             Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ERH
        WhereAT = "Check Numerics "
        pOutReason = ""
        ' Blank input returns pBlankOK directly and skips every other check.
        If pS = "" Then
            CheckNumerics = pBlankOK
            If pBlankOK = False Then pOutReason = "Is Blank"
            Exit Function
        End If
        ' Because pS is ByRef, the caller's text is changed too. For example, "$1,250" becomes
        ' "1250".
        If pFixVal = True Then
            pS = Trim(Replace(Replace(pS, ",", ""), "$", ""))
        End If
        If IsNumeric(pS) = False Then
            pOutReason = "Not numeric"
            Exit Function
        End If
        Dim lpS As Double
        If pDecimalOk = True Then
            lpS = Val(pS)
        Else
            ' With decimals disallowed, "12.5" fails here because 12.5 <> Int(12.5), which is 12.
            If Val(pS) <> Int(Val(pS)) Then
                pOutReason = "Decimals not allowed"
                Exit Function
            End If
            ' A value with a fraction is rejected above. A value
            ' beyond the Integer range raises an error and goes to ERH.
            Dim ltS As Integer = Val(pS)
            lpS = ltS
        End If
        ' AndAlso binds tighter than OrElse. The low bound is always checked, while the high bound
        ' applies only when pHi is not 0. With the defaults, 100000 fails and 0 passes.
        If lpS < pLow OrElse lpS > pHi AndAlso pHi <> 0 Then
            pOutReason = "Out of valid Range"
            Exit Function
        End If
        ' The default pMaxDec of -5 turns this check off.
        If pMaxDec > -1 Then
            sAR = Split(pS, ".")
            sarCnt = UBound(sAR)
            If sarCnt > 0 Then
                ' Scv is the value at five decimals with trailing zeros trimmed. The count
                ' compared, however, is the raw digit count after the dot. For "2.500000" with
                ' pMaxDec 2, the count is 6, so pS becomes "2.5".
                Dim Scv As String = Format(CDbl(pS), "0.00000")
                Dim sI As Integer = Len(Scv)
                For sI = sI To 1 Step -1
                    If Mid(Scv, sI, 1) <> "0" Then Exit For
                Next
                Scv = Left(Scv, sI)
                Dim sL As Integer = Len(sAR(1))
                If sL > pMaxDec Then
                    pOutReason = "Exceed Max Decimals"
                    pS = Scv
                    ' Going over the limit still returns True unless pMaxDecIsErr is set. The
                    ' shortened text is passed back in pS.
                    CheckNumerics = Not pMaxDecIsErr : Exit Function
                End If
            End If
        End If
        CheckNumerics = True
        Exit Function

ERH:        '__________________________________________
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Parse EDI Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, False)
        Exit Function
    End Function

    Public Function GetIfThereEither(ByRef pTo As String, ByRef pColEn As Short, Optional ByRef pUCase As Boolean = False,
            Optional ByRef pCBOCOL As Object = Nothing, Optional ByRef pFlds() As String = Nothing,
            Optional ByRef pDoPgmF As Boolean = False,
            Optional ByRef pOutItExists As Boolean = False, Optional ByRef pOutSource As String = "") As Boolean
        ' Reads column pColEn of the record pFlds (Flds when Nothing): with pDoPgmF, program field
        ' pColEn through TheNdxAR; otherwise the column named in a mapping combo, that is pCBOCOL
        ' itself, entry pColEn of the combo array pCBOCOL, or frmMain's _cboCol_<pColEn>. Column
        ' ColNames(n) is record element n. pOutSource names the mapping used.
        Dim tFlds() As String = If(pFlds Is Nothing, Flds, pFlds), CB As Object = pCBOCOL, Col As Integer
        pTo = "" : pOutItExists = False : pOutSource = ""
        ' Program fields go through GetIfThere with TheNdxAR. pOutExists is filled there, and
        ' pOutSource becomes "pgmF".
        If pDoPgmF Then pOutSource = "pgmF" : Return GetIfThere(pTo, TheNdxAR, CInt(pColEn), tFlds, pUCase, 0, pOutItExists)
        Try
            If CB Is Nothing Then CB = aLanviToM.FormMain.Controls.Find("_cboCol_" & pColEn, True).FirstOrDefault() Else If Not TypeOf CB Is Control Then CB = CB(pColEn)
            If CB Is Nothing OrElse tFlds Is Nothing Then Return False
            ' The combo text is trimmed, upper-cased and looked up in ColNames. For example, " sku
            ' " matching ColNames(3) reads tFlds(3).
            Col = Array.IndexOf(ColNames, UCase(Trim(CB.Text)))
            ' A Col of 0 or -1 (not found) is rejected, as is an index past the end of the record.
            ' So ColNames(0) never maps to data.
            If Col < 1 OrElse Col > UBound(tFlds) Then Return False
        Catch ex As Exception
            Return False
        End Try
        ' pOutItExists is set only after a valid column is found, and pOutSource then holds the
        ' combo's Name.
        pOutSource = CB.Name : pOutItExists = True
        pTo = Trim(tFlds(Col))
        If pUCase Then pTo = UCase(pTo)
        Return True
    End Function

End Module
