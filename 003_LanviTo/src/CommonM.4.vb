' Shared helpers for the import code: they turn money text into numbers, split delimited records
' into a string array with support for quoted fields, split a file path into its parts, trim set
' text from a string, send keystrokes and shut the program down. FixVal and FixValOld build on
' FixAmt, and all of them clean the caller's string in place. Errors and results pass through
' module-level variables such as Ern, Erd, Msg, retB and iFlds. When MyTesting is set, the error
' handlers stop in the debugger instead of showing dialogs.
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.Math
Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports System.Data.OleDb


Partial Module CommonM
    Private w As Short



    ''' <summary>
    ''' Cleans pAmt in place, because it is ByRef, and returns the cleaned text. pbGood tells
    ''' whether that text is numeric; for example "(1,234.50)" becomes "-1234.50" with pbGood True.
    ''' </summary>
    Public Function FixAmt(ByRef pAmt As String, Optional ByRef pbGood As Boolean = False,
                Optional ByRef pBlankIsErr As Boolean = True) As String
        On Error GoTo fin
        ' The return value defaults to "0", so a blank input, a rejected input or an error exit
        ' all yield "0".
        FixAmt = 0
        If Len(pAmt) = 0 Then
            If Not IsNothing(pbGood) Then
                ' A blank input with pBlankIsErr set returns "0" and leaves pbGood as the caller
                ' passed it.
                If pBlankIsErr Then Exit Function
                pbGood = True
            End If
            Exit Function
        End If
        ' A leading parenthesis marks a negative amount in accounting style, and the closing one
        ' is dropped on the next line.
        If Left(pAmt, 1) = "(" Then pAmt = "-" & Mid(pAmt, 2)
        pAmt = Replace(pAmt, ")", "")
        pAmt = Replace(pAmt, ",", "")
        pAmt = Replace(pAmt, "$", "")
        pAmt = Replace(pAmt, "£", "")
        ' Strips bold and line-break tags, so amounts taken from HTML still pass IsNumeric.
        pAmt = Replace(pAmt, "</b>", "")
        pAmt = Replace(pAmt, "</B>", "")
        pAmt = Replace(pAmt, "</br>", "")
        pAmt = Replace(pAmt, "<br />", "")
        pAmt = Replace(pAmt, "</BR>", "")
        pAmt = Replace(pAmt, "<b>", "")
        pAmt = Replace(pAmt, "<B>", "")
        pAmt = Replace(pAmt, "<br>", "")
        pAmt = Replace(pAmt, "<BR>", "")
        If Not IsNumeric(pAmt) Then
            If (Not IsNothing(pbGood)) Then pbGood = False
            FixAmt = 0
        Else
            If (Not IsNothing(pbGood)) Then pbGood = True
            FixAmt = pAmt
        End If
        Exit Function
' Outside testing, the handler only records Msg and returns whatever value was assigned before the
' error.
fin:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Fix Amt err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
    End Function

    ''' <summary>
    ''' Splits pS on pDLM into pFlds, starting at index pStartNo, and lets a quoted field contain
    ''' the delimiter. It returns True and sets iFlds and pOutIFlds to one past the last filled
    ''' index; pOutIFlds stays -9 when parsing fails.
    ''' </summary>
    Public Function ParseCSV(ByRef pS As String, ByRef pFlds() As String,
        Optional ByRef pDLM As String = ",",
        Optional ByRef pOkToRedim As Boolean = True, Optional ByRef pRedimInit As Short = 90,
        Optional ByRef pTrim As Boolean = True, Optional ByRef pStartNo As Short = 0,
        Optional ByRef pOutIFlds As Integer = 0) As Boolean
        On Error GoTo fin
        Dim sE, s, sC As String
        Dim i, lPosIn, lNewPos, lPrevPos, n, iIn As Integer
        Dim ub, iDlm, iPen, lPen, iO As Integer
        Dim b2Qs As Boolean
        Dim iOut As Integer = pStartNo
        pOutIFlds = -9 : Dim bPen As Boolean : Dim sPen As String : bPen = False : sPen = ""
        iIn = Len(pS) + 1
        ' UBound raises error 9 on an array that was never dimensioned, so the error is captured
        ' here and then forces a fresh ReDim.
        On Error Resume Next
        ub = UBound(pFlds)
        Ern = Err.Number : Erd = Err.Description : On Error GoTo fin
        If pOkToRedim Or Not IsArray(pFlds) Or Ern = 9 Then
            ' A fresh array holds pRedimInit+1 empty slots; otherwise the existing size is kept
            ' but its contents are cleared.
            ReDim pFlds(pRedimInit)
        Else
            ReDim pFlds(UBound(pFlds))
        End If

        sC = pS

        For N = 1 To Len(sC)
            If bPen Then
                ' When the two characters match DDQ, one quote character is added to the field and
                ' both characters are skipped.
                If Mid(sC, N, 2) = DDQ Then sPen = sPen & """" : N = N + 1 : Continue For
                If Mid(sC, N, 1) = """" Then
                    iPen = iPen - 1
                    If iPen < 0 Then
                        If MyTesting Then Stop
                        Msg = "Parse CSV, Invalid formated msg, Apx Rec#=" & InCntWorkingOn
                        DoErrorsNoReturn(Msg, "ERROR" & t & InCntWorkingOn & Ts2 & Msg, MsgYesNoCancelStop, MsgBoxStyle.YesNoCancel, 7, True, False, True, False)
                        If retB = MsgBoxResult.Cancel Then frmMain.lblMsg.Text = "Import Stopped (121) " & frmMain.lblMsg.Text : Exit Function
                        Exit Function
                    End If
                    ' The closing quote ends the field. With pOkToRedim off, an index past the
                    ' bound raises an error and goes to fin.
                    If iPen = 0 Then
                        If pOkToRedim And iOut > UBound(pFlds) Then
                            ReDim Preserve pFlds(iOut + 10)
                        End If
                        If pTrim Then
                            sPen = Trim(sPen)
                        End If
                        If iOut > UBound(pFlds) And pOkToRedim Then ReDim Preserve pFlds(iOut + 1)
                        pFlds(iOut) = sPen : iOut = iOut + 1 : sPen = ""
                        ' After a closing quote the next character must be the delimiter, unless
                        ' the quote is the last character of the record.
                        If Mid(sC, N + 1, 1) <> pDLM And N < iIn - 1 Then
                            If MyTesting Then Stop : Exit Function
                            sE = "Parse CSV, Improperly formated field apx rec#" & InCntWorkingOn & NL & sC
                            fnDebug(sE, 5, False, True, True, False)
                            i = InStr(N, sC, pDLM)
                            If i > 0 Then
                                i = i - 1
                                If i > 0 Then
                                    ' For "ab"c",d the stray quote sits at position 4 and the next
                                    ' comma at 7, so i becomes 6 and Mid(6,2) is the quote plus
                                    ' comma. The field "ab" then becomes ab"c, and parsing resumes
                                    ' after that comma.
                                    If Mid(sC, i, 2) = """" & pDLM Then
                                        ' The quote before the delimiter ends the field, so the
                                        ' text from the inner quote up to it joins the field.
                                        pFlds(iOut - 1) = pFlds(iOut - 1) & Mid(sC, N, i - N)
                                        bPen = False
                                        N = i + 1
                                    Else ' resume to the 1 we questioned before was reall end of a field
                                        ' For "ab"c,d no quote precedes the comma. The stored
                                        ' field is dropped and the text from the opening quote up
                                        ' to the comma, "ab"c, is reread as a plain field with its
                                        ' quotes kept.
                                        iOut = iOut - 1 : N = lPen : lNewPos = InStr(i + 1, sC, pDLM) : bPen = False : GoTo NewCode
                                    End If
                                End If
                            Else
                                ' With no later delimiter the record cannot be repaired, so the
                                ' function returns False.
                                Msg = "Parse CSV, Invalid formated msg, Apx Rec#=" & InCntWorkingOn
                                DoErrorsNoReturn(Msg, "ERROR" & t & InCntWorkingOn & Ts2 & Msg, MsgYesNoCancelStop, MsgBoxStyle.YesNoCancel, 7, True, False, True, False)
                                If retB = MsgBoxResult.Cancel Then frmMain.lblMsg.Text = "Import Stopped (121) " & frmMain.lblMsg.Text : Exit Function
                                Exit Function
                            End If
                        Else
                            ' Moves N onto the delimiter so that Next steps past it.
                            bPen = False
                            N = N + 1
                        End If
                    End If
                Else
                    sPen = sPen & Mid(sC, N, 1)
                End If
                Continue For
            End If

            If Mid(sC, N, 1) = """" Then
                bPen = True : iPen = 1 : lPen = N
                Continue For
            End If
            ' For "a,b", N=1 finds the comma at 2 and stores "a". N is set to 2, Next makes it 3,
            ' no comma is found, and "b" runs to the end.
            lNewPos = InStr(N, sC, pDLM)
NewCode:
            If lNewPos = 0 Then
                lNewPos = iIn
            End If
            s = Mid(sC, N, lNewPos - N)
            If pOkToRedim And iOut > UBound(pFlds) Then
                ReDim Preserve pFlds(iOut + 10)
            End If
            If pTrim Then
                s = Trim(s)
            End If
            pFlds(iOut) = s : iOut = iOut + 1 : s = ""
            N = lNewPos
        Next N
        ' A record ending in the delimiter, such as "a,b,", never reaches its last empty field
        ' inside the loop, so that empty field is added here.
        If Not bPen And Len(sC) > 0 And Right(sC, Len(pDLM)) = pDLM Then
            If pOkToRedim And iOut > UBound(pFlds) Then ReDim Preserve pFlds(iOut + 10)
            pFlds(iOut) = "" : iOut = iOut + 1
        End If
        iFlds = iOut : pOutIFlds = iOut
        ParseCSV = True
finExit:
        Exit Function
fin:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Parse CSV err=" & Ern & " " & Erd
        ' A type mismatch while WhereAT is "TestFld" resets the array to 101 slots and carries on.
        If WhereAT = "TestFld" And Ern = 13 Then ReDim pFlds(100) : Resume Next
        If MyTesting Then Stop : Exit Function : Resume
        ' Any other error shows a critical dialog and leaves through finExit, which returns False.
        DoErrorsNoReturn(Msg, "CRITICAL" & t & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, False)
        Resume finExit
    End Function


    ''' <summary>
    ''' Logs and shows pMsg, then ends the process unless MyTesting is set.
    ''' </summary>
    Public Sub CloseWmsg(ByRef pMsg)
        fnDebug("Close w msg " & pMsg, 5, False, True, True, False)
        MsgBox(pMsg, MsgBoxStyle.Critical, "LanviTo")
        If MyTesting Then Stop : Exit Sub
        ' End stops the program at once, so nothing after this call runs.
        CloseEnd() : Application.Exit() : End
    End Sub
    Public Function FixValOld(ByRef pAmt As String) As Double
        ' The literal False is passed where the validity flag goes, so the numeric check is
        ' discarded while pAmt is still cleaned in place.
        Return Val(FixAmt(pAmt, False, True))
    End Function
    Public Function FixVal(ByRef pAmt As String, Optional ByRef pbGood As Boolean = False,
            Optional ByRef pBlankIsErr As Boolean = True) As Object
        On Error GoTo fin
        Dim b As Boolean
        ' For example "$1,000" gives 1000 with pbGood True, and "abc" gives 0 with pbGood False. A
        ' caller needs pbGood to tell a real zero from bad input.
        FixVal = Val(FixAmt(pAmt, b, pBlankIsErr))
        pbGood = b
        Exit Function
fin:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Fix Val err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
    End Function

    Public Function SetFileAttr(ByRef pFn, ByRef pAttr) As Boolean
        ' The result is kept in the shared retB as well as returned.
        retB = SetFileAttributes(pFn, pAttr)
        SetFileAttr = retB
    End Function

    ''' <summary>
    ''' Trims whitespace on the side given by pTrimSide, then removes one copy of pX from the side
    ''' or sides given by pMySide. For example "*" and " *abc* " give "abc".
    ''' </summary>
    Public Function MyTrim(ByRef pX, ByRef pS, Optional ByRef pMySide = "B",
            Optional ByRef pTrimSide = "B")
        If pTrimSide = "B" Then
            MyTrim = Trim(pS)
        ElseIf pTrimSide = "R" Then
            MyTrim = RTrim(pS)
        ElseIf pTrimSide = "L" Then
            MyTrim = LTrim(pS)
        End If
        If pMySide = "B" Or pMySide = "L" Then
            ' Left(pX, Len(pX)) is pX itself. An empty pX matches but removes nothing, and only
            ' one leading copy is stripped.
            If Left(pX, Len(pX)) = Left(MyTrim, Len(pX)) Then MyTrim = Mid(MyTrim, Len(pX) + 1)
        End If
        If pMySide = "B" Or pMySide = "R" Then
            If Right(pX, Len(pX)) = Right(MyTrim, Len(pX)) Then MyTrim = Left(MyTrim, Len(MyTrim) - Len(pX))
        End If
    End Function
    ''' <summary>
    ''' pTrueFalse is the SendKeys wait flag. Longer text is sent one character at a time with a
    ''' Sleep of pTime between keys, while a single character is sent with no pause.
    ''' </summary>
    Public Function MySendKeys(ByRef pMsg, Optional ByRef pTrueFalse = True, Optional ByRef pTime = 50)
        Dim i As Integer : Dim s As String
        If Len(pMsg) = 0 Then
            Exit Function
        End If
        If Len(pMsg) = 1 Then
            VB6.Support.SendKeys(pMsg, pTrueFalse) : Exit Function
        End If
        For i = 1 To Len(pMsg)
            VB6.Support.SendKeys(Mid(pMsg, i, 1), pTrueFalse)
            Sleep(pTime)
        Next i
    End Function


    ''' <summary>
    ''' Splits a full path into its parts. For example C:\dir\a.b.txt gives the name a.b.txt, the
    ''' path C:\dir\ with its trailing backslash, the type txt and the bare name a.b.
    ''' </summary>
    Public Function GetPathData(ByRef pFFn As String, Optional ByRef pOutFN As String = "",
            Optional ByRef pOutFNnoSuffix As String = "", Optional ByRef pOutFType As String = "",
            Optional ByRef pOutFilePath As String = "") As Boolean
        On Error GoTo fin
        pOutFN = "" : pOutFNnoSuffix = "" : pOutFilePath = ""
        pOutFType = ""
        GetPathData = False
        Dim a() As String, j As Short
        Dim b As String()
        Dim sNoSuf As String
        Dim inI As Short
        Dim sF As String
        Dim sFn As String
        Dim sPath As String
        If Len(pFFn) = 0 Then Exit Function
        a = Split(pFFn, "\")
        inI = UBound(a)
        If inI < 0 Then Exit Function
        ' With no backslash the input is a bare file name. If it also has no dot, the type output
        ' gets the whole name and the no-suffix output stays empty.
        If inI = 0 Then
            b = Split(pFFn, ".")
            j = UBound(b)
            pOutFType = b(j)
            pOutFN = pFFn
            If j > 0 Then
                b(j) = ""
                sNoSuf = Join(b, ".")
                If Right(sNoSuf, 1) = "." Then
                    sNoSuf = Left(sNoSuf, Len(sNoSuf) - 1)
                End If
                pOutFNnoSuffix = sNoSuf
            End If
            GetPathData = True
            Exit Function
        Else
            sF = a(inI)
            pOutFN = sF
            b = Split(sF, ".")
            j = UBound(b)
            If j < 0 Then Exit Function
            ' A path whose last part has no dot returns False with only pOutFN filled.
            If j = 0 Then Exit Function
            a(inI) = ""
            ' Blanking the last element before the Join keeps the trailing backslash on the path.
            sPath = Join(a, "\")
            pOutFilePath = sPath
            pOutFType = b(j)
            b(j) = ""
            sNoSuf = Join(b, ".")
            ' Joining after the last piece was emptied leaves a trailing dot, which is removed
            ' here.
            If Right(sNoSuf, 1) = "." Then
                sNoSuf = Left(sNoSuf, Len(sNoSuf) - 1)
            End If
            pOutFNnoSuffix = sNoSuf
            GetPathData = True
        End If
        Exit Function
fin:
        ' On error the result is still False unless it was already set to True, and a critical
        ' dialog is shown.
        Ern = Err.Number : Erd = Err.Description
        Msg = "Get Path Data err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "CRITICAL" & t & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

End Module
