' Four parsers pull one piece out of a text value, driven by an option string of the form
' prefix(values). ParseInput takes the option from GetOptIfThere(pNdx) or from pOpts and sends the
' text to ParseMulti, ParseWd or ParseSimple by the option's prefix. ParseMulti cuts out one piece
' and hands it to ParseSimple. ParseWd looks up a key=value pair. ParseSimple splits on a
' delimiter and returns one field. WhereAT marks progress for error reports, and sAR and sarCnt
' are not declared locally, so ParseWd and ParseSimple overwrite the same pair.
#Region "Imports"


Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic.Interaction
Imports Microsoft.VisualBasic.Strings
Imports System.Environment
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Windows.Forms

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception


#End Region

Partial Module CommonM
#Region "Declares"

    '=========================================================================================================================================
    '   M O D U L E    V A R I A B L E S 
    '=========================================================================================================================================
    '   

    '=========================================================================================================================================
#End Region

#Region "GeneralSupportRoutines"

    '7/6/20223 based on mailmerge version of ProcessScreen
    Public Function ParseInput(ByRef pS As String,
    Optional ByRef pOpts As String = vbNullString,
    Optional ByRef pNdx As Short = -22,
    Optional ByRef pOffSet As Short = 0,
    Optional ByRef pBlankIfNotThere As Boolean = False,
Optional ByRef pLen As Short = -4,
Optional ByRef pJustRight As Boolean = False
) As String

        Dim TheOpt As String

        Dim b As Short, C As Short, d As Short
        Dim e As Short, X As Short, r As String, r1 As String
        ' The trimmed input is the result whenever there is nothing to parse, no option is found,
        ' or no prefix matches.
        ParseInput = Trim(pS)
        If Trim(pS) = vbNullString Then
            'normal response
            Exit Function
        End If

        ' An index lookup wins over pOpts, and the default pNdx of -22 skips the lookup.
        If pNdx > -1 Then
            TheOpt = GetOptIfThere(pNdx)
        ElseIf pOpts <> vbNullString Then
            TheOpt = pOpts
        End If
        If TheOpt = vbNullString Then GoTo MySkip


        ' Prefixes are compared without regard to case, and the first match wins. ParseMulti gets
        ' pOpts and pNdx rather than TheOpt and resolves the option again the same way, always
        ' with trimming on and the blank-if-missing flag off.
        If UCase(Left(TheOpt, Len(ParseMultiCon))) = UCase(ParseMultiCon) Then
            ParseInput = ParseMulti(pS, pOpts, pNdx, True, pOffSet, False)
        ElseIf UCase(Left(TheOpt, Len(ParseWdCon))) = UCase(ParseWdCon) Then
            ParseInput = ParseWd(pS, TheOpt, ",", pOffSet)
        ElseIf UCase(Left(TheOpt, Len(ParseSimpleCon))) = UCase(ParseSimpleCon) _
        Then
            ' Only ParseSimple receives pBlankIfNotThere, pLen and pJustRight from here.
            ParseInput = ParseSimple(pS, TheOpt, ",", pOffSet, pBlankIfNotThere, "",
        False, pLen, pJustRight)
        End If

MySkip:

    End Function


    '7/6/20223 based on mailmerge version of ProcessScreen
    Public Function ParseMulti(ByRef pS As String,
    Optional ByRef pOpts As String = vbNullString,
    Optional ByRef pNdx As Short = -22,
    Optional ByRef pTrim As Boolean = True,
Optional ByRef pOffSet As Short = 0, Optional ByRef pBlankIfNotThere As Boolean = False) As String
        'pTrim - by default trims result  false = NO triming
        On Error GoTo MyError

        Dim TheOpt As String
        Dim pOnePiece As String

        Dim b As Short, C As Short, Cnt As Short, d As Short, E As Short, z As String
        Dim F As String
        Dim G() As String, G1 As String


        WhereAT = "Parse Multi Enter "
        ' Until an option is found, the untrimmed input is returned, or an empty string when
        ' pBlankIfNotThere asks for it.
        ParseMulti = pS
        If Trim(pS) = vbNullString Then
            'normal response
            Exit Function
        End If

        If pNdx > -1 Then
            TheOpt = GetOptIfThere(pNdx)
        ElseIf pOpts <> vbNullString Then
            TheOpt = pOpts
        End If
        If TheOpt = vbNullString Then
            If pBlankIfNotThere Then
                'mailmerge
                ParseMulti = ""
            End If
            Exit Function
        End If

        ' From here on, every early exit returns an empty string.
        ParseMulti = vbNullString
        ' C points just past the prefix and its "(", and the next two lines drop the closing ")".
        C = Len(ParseMultiCon) + 2 'skip ()
        z = Mid(TheOpt, C)
        z = Left(z, Len(z) - 1)

        WhereAT = "Parse Multi MIDDLE "
        ' Spaces are removed and values are split on commas, so neither a space nor a comma can
        ' serve as a delimiter.
        z = Replace(z, " ", vbNullString)
        G = Split(z, ",")
        E = UBound(G)
        ' Four values are needed: the outer delimiter, the 1-based piece number, and the delimiter
        ' and field number passed on to ParseSimple.
        If E < 3 Then
            Exit Function 'normal response
        End If
        F = G(0)
        Cnt = Val(G(1))
        ' With values |,2,-,1 and input "a-b|c-d", the split gives 2 pieces, piece 2 is "c-d", and
        ' Parse(-,1) turns it into "c".
        If Cnt > UBound(Split(pS, F)) + 1 Then Exit Function       'normal response
        Cnt -= 1 'zero indexing 
        G1 = G(2) & "," & G(3)
        Dim TheParseOnePiece As String
        TheParseOnePiece = pS

        Dim TheParseMultiSplit() As String

        TheParseMultiSplit = Split(pS, F)
        Cnt = UBound(TheParseMultiSplit)

        ' The built Parse(...) option must pass ParseSimple's own prefix and parenthesis checks.
        TheParseOnePiece = "Parse(" & G1 & ")"
        d = Val(G(1)) - 1
        If d > UBound(TheParseMultiSplit) Then Exit Function       'normal response
        pOnePiece = TheParseMultiSplit(d)

        WhereAT = "Parse Multi Do Parse Simple "
        z = ParseSimple(pOnePiece, TheParseOnePiece, ",", pOffSet)

        WhereAT = "Parse Multi Do Parse Simple Return " & z

        If pTrim Then z = Trim(z)

        ParseMulti = z
        C = C


        Exit Function
MyError:
        ' On any runtime error the number and description are logged with the current record
        ' counter InCntWorkingOn. When MyTesting is on, execution stops and retries the failing
        ' line.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Parse Simple Multi Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        Msg = "An Internal program has occurred " & vbCrLf & vbCrLf & Msg _
& vbCrLf & "Rec#=" & InCntWorkingOn
        Call WriteLog(Msg, False, False, TheName, "", "", "", "", "")

    End Function


    '7/14/20223 based on mailmerge version of ProcessScreen
    Public Function ParseWd(ByRef pS As String,
    ByRef pOpt As String,
    Optional ByRef pOptDlm As String = ",",
    Optional ByRef pOffSet As Short = 0) As String
        On Error GoTo MyError

        Dim B As Short
        Dim C As Short, e As Short
        Dim ZFld As Short
        Dim r As String, r1 As String, SearchFor As String
        Dim SaveLS As String, R0 As String, TheRest() As String, LcFld As Short
        Dim R1Rtn As String, TmpRtn As String, LookFor As String
        Dim ZTrim As Boolean


        WhereAT = "Parse Wd Enter "
        ParseWd = vbNullString

        r1 = UCase(Trim(pS))
        If r1 = vbNullString Then
            'normal response
            Exit Function
        End If
        ' A wrong prefix or missing parentheses is reported through fnDebug and gives an empty
        ' result.
        If UCase(Left(pOpt, Len(ParseWdCon))) <> UCase(ParseWdCon) Then
            Call fnDebug("Parse Simple error - not parsesimple " & pOpt, 5, False, True, True, False)
            Return vbNullString
        End If
        SearchFor = Mid(pOpt, Len(ParseWdCon) + 1)
        If Left(SearchFor, 1) <> "(" Or
        Right(SearchFor, 1) <> ")" Then
            Call fnDebug("Parse Wd error - missing parens " & pOpt, 5, False, True, True, False)
            Return ""
        End If

        r1 = Mid(SearchFor, 2, Len(SearchFor) - 2)

        SaveLS = " "
        R0 = ""
        ' Each value is trimmed, which is why the values that carry spaces write them as ~.
        TheRest = Split(r1, ",")
        B = UBound(TheRest)
        For C = 0 To B
            TheRest(C) = Trim$(TheRest(C))
        Next
        If UBound(TheRest) >= 2 Then
            ' Value 2 turns on output of the label when it starts with T or Y or equals 1.
            ZTrim = (UCase(Left(TheRest(2), 1)) = "T" Or UCase(Left(TheRest(2), 1)) = "Y" Or UCase(TheRest(2)) = "1")
        End If
        ' Value 6 is the separator placed before a companion value and defaults to one space.
        If UBound(TheRest) >= 6 Then SaveLS = Replace(TheRest(6), "~", " ")

        SearchFor = TheRest(0)
        ' Value 0 separates the key=value pairs, and an empty value 0 falls back to a comma.
        If SearchFor = vbNullString Then
            'use comma as default - intentional overided from rexreplacemulti+
            SearchFor = ","
        End If

        'OK we are parsing
        sAR = Split(pS, SearchFor)
        ' pS is split as given, not upper-cased, so returned values keep their case.
        sarCnt = UBound(sAR)
        r = ""
        LcFld = 0
        If UBound(TheRest) >= 5 Then LcFld = Val(TheRest(5))

        LookFor = UCase(TheRest(1))
        For B = 0 To sarCnt
            ' Pieces without "=" are skipped. Key and value are split at the first "=" and
            ' trimmed.
            C = InStr(sAR(B), "=")
            If C > 0 Then
                TmpRtn = Trim(Left(sAR(B), C - 1))
                R1Rtn = Trim(Mid(sAR(B), C + 1))
                ' Both the key and the pattern in value 1 are upper-cased, so Like wildcards match
                ' without regard to case.
                If UCase(TmpRtn) Like LookFor Then
                    'found one
                    If LcFld <> 0 Then 'get the lc fld
                        ' Value 5 is an offset from the matched piece. Its value is read only when
                        ' that piece exists and holds "=".
                        If (B + LcFld) <= sarCnt Then
                            e = InStr(sAR(B + LcFld), "=")
                            If e > 0 Then
                                R0 = Trim(Mid(sAR(B + LcFld), e + 1))
                            End If
                        End If
                    End If

                    ' With label on, values ,NAME,Y,Who,~:~ and input "name=Bob,age=30" give "Who
                    ' : Bob". Without value 3 the original key is used, and without value 4 the
                    ' joiner is "=".
                    If ZTrim Then
                        If UBound(TheRest) >= 3 AndAlso TheRest(3) <> vbNullString Then
                            If UBound(TheRest) >= 4 Then
                                r &= TheRest(3) & Replace(TheRest(4), "~", " ") & R1Rtn
                            Else
                                r &= TheRest(3) & "=" & R1Rtn
                            End If
                        Else
                            If UBound(TheRest) >= 4 Then
                                r &= TmpRtn & Replace(TheRest(4), "~", " ") & R1Rtn
                            Else
                                r &= TmpRtn & "=" & R1Rtn
                            End If
                        End If
                    Else
                        r &= R1Rtn
                    End If
                    ' Only the first match is used. The SaveLS separator is always appended, so
                    ' with no companion value the result ends in one space by default.
                    ParseWd = r & SaveLS & R0

                    Exit Function
                End If
            End If
        Next

        ' When no key matches, the result is an empty string.
        Exit Function
MyError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Parse Wd Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        Msg = "An Internal program has occurred " & vbCrLf & vbCrLf & Msg
        Call DoErrorsNoReturnStdCancel(Msg, Crit, MsgYesNoCancelStop, vbYesNoCancel, 7, False,
        False, True, 1, True)


    End Function


    ''' <summary>
    ''' it's space delimited.  5 pieces.  lookfor=parsekey,Parsekey,findopt {find=replace},ReplaceWith Value {find=replace}
    ''' parsekey 1st instance of and can be Parse(0,parsekey)
    ''' ParseSimple("NA Service Delivery", "Parse(0,or)")
    ''' ParseSimple("LS-H('""NA"",""Service"",'')", "Parse(',',"",@,1)")
    ''' </summary>
    ''' <remarks>
    ''' Parse(0, ", @ ")there is one space between |and| ... code deletes leading & trailing blanks
    ''' </remarks>
    Public Function ParseSimple(ByRef pS As String, ByRef pOpt As String,
    Optional ByRef pOptDlm As String = ",",
    Optional ByRef pOffSet As Short = 0,
    Optional ByRef pBlankIfNotThere As Boolean = False,
Optional ByRef pOutReason As String = "",
Optional ByRef pNoDlmIsErr As Boolean = False,
Optional ByRef pLen As Short = -4,
Optional ByRef pJustRight As Boolean = False
) As String
        'always explains why it returns vbNullString
        pOutReason = ""

        ' Each early exit for a bad option fills pOutReason and also sends it to fnDebug.
        On Error GoTo MyError
        Dim e As Short


        Dim B As Short, C As Integer, z As String, zSaveUC As String, SearchFor As String, SaveLS As String, r0 As String
        Dim X As Short, TheRest() As String, ZFld As Short

        WhereAT = "Parse simple Enter "


        ' 99999 stands for no length limit, so Left returns the whole field unless a third value
        ' is given.
        C = 99999

        ' A field that can't be found returns the input unchanged, or an empty string when
        ' pBlankIfNotThere is set.
        ParseSimple = pS
        If pBlankIfNotThere Then
            ParseSimple = ""
        End If

        z = UCase(Trim$(pS))
        If z = vbNullString Then
            'normal response
            Exit Function
        End If

        If UCase(Left(pOpt, Len(ParseSimpleCon))) <> UCase(ParseSimpleCon) Then
            pOutReason = "Parse Simple error - not parsesimple " & pOpt
            Call fnDebug(pOutReason, 5, False, True, True, False)
            Exit Function
        End If
        zSaveUC = Mid(pOpt, Len(ParseSimpleCon) + 1)
        If Left(zSaveUC, 1) <> "(" Or Right(zSaveUC, 1) <> ")" Then
            pOutReason = "Parse Simple error - missing parens " & pOpt
            Call fnDebug(pOutReason, 5, False, True, True, False)
            Exit Function
        End If

        ' The inner values must be two or three: the delimiter, the 1-based field number and an
        ' optional maximum length.
        z = Mid(zSaveUC, 2, Len(zSaveUC) - 2)

        WhereAT = "Parse simple Middle "
        sAR = Split(z, ",")
        sarCnt = UBound(sAR)
        If sarCnt < 1 Or sarCnt > 2 Then
            pOutReason = "Parse Simple error - invalid opts " & pOpt
            Call fnDebug(pOutReason, 5, False, True, True, False)
            Exit Function
        End If

        If Not IsNumeric(sAR(1)) Then
            pOutReason = "Parse Simple error - invalid numeric offset " & pOpt
            Call fnDebug(pOutReason, 5, False, True, True, False)
            Exit Function
        End If
        ' The field number is converted to zero-based here, so a 0 is rejected on the next check.
        ZFld = Val(sAR(1)) - 1     'zero indexing
        If ZFld < 0 Then
            pOutReason = "Parse Simple error - invalid numeric offset < 0 " & pOpt
            Call fnDebug(pOutReason, 5, False, True, True, False)
            Exit Function
        End If
        ' The delimiter is used as written, untrimmed, so a single space works as a delimiter.
        r0 = sAR(0)
        TheRest = Split(pS, r0)
        X = UBound(TheRest)
        ' When the delimiter is absent, field 1 is the whole input, unless pNoDlmIsErr makes that
        ' case an error.
        If X < 1 And pNoDlmIsErr Then
            pOutReason = "Parse Simple error - data invalid no dlm " & pS
            Call fnDebug(pOutReason, 5, False, True, True, False)
            Exit Function
        End If
        ' A field number past the last piece is reported, and the default result set above is
        ' returned.
        If ZFld > X Then
            'just exit like normal
            pOutReason = "Parse Simple error - fld > size " & pS & " / " & pOpt & " == " & ZFld
            Call fnDebug(pOutReason, 5, False, True, True, False)
            Exit Function
        End If
        If sarCnt > 1 Then
            'grab the length to parse of the screen new ubound give 3, 4 can be the trim option
            If Not IsNumeric(sAR(2)) Then
                z = "Parse Simple error - Len not numeric " & pS & " / " & pOpt & " == " & ZFld
                Call fnDebug(z, 5, False, True, True, False)
            Else
                ' A non-numeric length is only reported, and parsing then goes on without a limit.
                ' A length of 32200 or more is ignored.
                L = Val(sAR(2))
                If L < 32200 Then C = Val(sAR(2))
            End If
        End If

        WhereAT = "Parse simple Exit "
        ' With delimiter " ", field 2 and length 3, "NA Service Delivery" splits into 3 pieces,
        ' piece index 1 is "Service", and Left cuts it to "Ser".
        ParseSimple = Left(TheRest(ZFld), C)

        Exit Function
' Errors are reported through DoErrorsNoReturnStdCancel, with the same stop-and-retry behaviour
' while MyTesting is on.
MyError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Parse Simple Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        Msg = "An Internal program has occurred " & vbCrLf & vbCrLf & Msg
        Call DoErrorsNoReturnStdCancel(Msg, Crit, MsgYesNoCancelStop, vbYesNoCancel, 7, False,
        False, True, 1, True)

    End Function

#End Region


End Module
