' Cleans text by applying ordered find-and-replace tables, escapes XML text and drops empty XML
' elements. Four public string arrays hold the tables as flat pairs. The Load functions fill them
' from .dat files under ProdPath, or from built-in defaults when a file is absent, and must run
' before the matching Replace function has anything to apply. Each Replace…2Norm function copies
' its input, applies the pairs of its table in index order, then decodes &amp; and ®.
' XMLReplaceToXML runs ReplaceSpecChars2Norm first and then escapes the text between tags, while
' RemoveBlankTags removes empty elements from a flattened XML string.
Option Explicit On
Option Strict On
Imports System.Console
Imports System.IO
Imports Scripting
Module CommonCharReplace
    ''' <summary>
    ''' Each table is a flat list of pairs: an even index holds the text to find and the next index
    ''' its replacement, so {"a","b","c","d"} turns a into b, then c into d. A table reset to one
    ''' empty element, or never loaded, is skipped by the guarded Replace functions.
    ''' </summary>
    Public ReplaceCharsAR(), PgmReplaceCharsAR(), HTMLReplaceCharsAR(), GenOutCharsAR() As String ' repcharsar() 03/29/13

    ''' <summary>
    ''' Applies the pairs of pReplaceCharAR to a copy of pS in index order, so a later pair sees the
    ''' output of earlier ones: with {"a","b","b","c"}, an "a" ends up as "c".
    ''' </summary>
    Public Function ReplaceGenChars(ByRef pS As String, ByVal pReplaceCharAR() As String, Optional ByRef pAll As Boolean = False, Optional ByRef pRepChar As String = "!") As String
        Dim i As Int16 = 0, n As Int16 = 0, o As Int16 = 0, s As Int16 = 0, t As Int16 = 0
        Dim x As String = ""
        Dim l As String = ""
        Dim w As String = ""

        x = pS
        On Error Resume Next
        ' i is preset to -9 so that, if UBound fails under Resume Next (an array that is Nothing,
        ' or an upper bound too large for Int16), it keeps a value that also fails the i > 0 test.
        i = -9

        i = CShort(UBound(pReplaceCharAR, 1))
        Ern = Err.Number
        Erd = Err.Description
        On Error GoTo L0
        ' Ern catches a failed UBound, and i > 0 needs at least two elements, so a one-element
        ' reset table is passed over untouched.
        If Ern = 0 And i > 0 Then
            For i = 0 To CShort(UBound(pReplaceCharAR, 1)) Step 2
                ' With an odd element count the trailing key has no replacement and is ignored.
                If (i + 1) > UBound(pReplaceCharAR, 1) Then Exit For
                x = Replace(x, pReplaceCharAR(i), pReplaceCharAR(i + 1))
            Next i
        End If
        Return x
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Replace Gen Chars Err=" & CStr(Ern) & " " & Erd
        ' In testing, Stop breaks into the debugger and Resume re-runs the failing statement;
        ' otherwise the error is reported and CStr(False) returns the text "False" in place of the
        ' cleaned string.
        If MyTesting = True Then
            Stop
            Resume
        End If

        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Return CStr(False)
    End Function

    ''' <summary>
    ''' Runs three passes in fixed order: a built-in map of single code-page characters (Chr uses
    ''' the system ANSI code page), an optional blanket pass when pAll is set, then the
    ''' ReplaceCharsAR table.
    ''' </summary>
    Public Function ReplaceSpecChars2Norm(ByRef pS As String, Optional ByRef pAll As Boolean = False, Optional ByRef pRepChar As String = "!", Optional pTo As String = "") As String
        Dim i As Int16 = 0, n As Int16 = 0, o As Int16 = 0, s As Int16 = 0, t As Int16 = 0
        Dim x As String = ""
        Dim l As String = ""
        Dim w As String = ""

        x = pS
        x = Replace(x, Chr(186), " ")

        x = Replace(x, Chr(160), " ") '159' 02/15/18 65486 160 in front of "S<30>O'Ks in STATE record'
        x = Replace(x, Chr(188), " 1/4 ")
        x = Replace(x, Chr(189), " 1/2 ")
        x = Replace(x, Chr(190), " 3/4 ")
        x = Replace(x, Chr(193), "A") '02/09/17 
        x = Replace(x, Chr(209), "N") '02/09/17     
        x = Replace(x, Chr(211), "o") '02/09/17 
        x = Replace(x, Chr(223), " ") '7/27/16
        x = Replace(x, Chr(228), "a")
        x = Replace(x, Chr(229), "a")
        x = Replace(x, Chr(232), "e")
        x = Replace(x, Chr(233), "e")
        x = Replace(x, Chr(237), "i")
        x = Replace(x, Chr(241), "n")
        x = Replace(x, Chr(252), "u")
        ' With pAll, every character from Chr(129) to Chr(255) that survives the fixed map becomes
        ' pRepChar, so ReplaceCharsAR entries keyed on those characters then find nothing to
        ' replace.
        If pAll = True Then
            For i = 129 To 255
                x = Replace(x, Chr(i), pRepChar)
            Next i
        End If

        On Error Resume Next
        i = -9

        ' Same guarded table pass as ReplaceGenChars, over ReplaceCharsAR as filled by
        ' LoadReplaceCharsDat.
        i = CShort(UBound(ReplaceCharsAR, 1))
        Ern = Err.Number
        Erd = Err.Description
        On Error GoTo L0
        If Ern = 0 And i > 0 Then
            For i = 0 To CShort(UBound(ReplaceCharsAR, 1)) Step 2
                If (i + 1) > UBound(ReplaceCharsAR, 1) Then Exit For
                x = Replace(x, ReplaceCharsAR(i), ReplaceCharsAR(i + 1))
            Next i
        End If
        ' Decoding &amp; here lets XMLReplaceToXML escape afterwards without producing &amp;amp;.
        ' With pTo = "XML", both &amp; and ® are kept.
        If pTo <> "XML" Then x = Replace(Replace(x, "&amp;", "&"), "®", "TM ")

        'there is a TM at end that needs removing

        If InStr(x, "®") > 0 Then i = i ' <TM> at end 02/28/15
        Return x
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Replace Spec Chars Err=" & CStr(Ern) & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If

        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Return CStr(False)
    End Function
    ''' <summary>
    ''' Only the ReplaceCharsAR pass and the unconditional &amp;amp; and ® decoding, without the
    ''' fixed map or the pAll sweep of ReplaceSpecChars2Norm.
    ''' </summary>
    Public Function ReplaceChars2Norm(ByRef pS As String, Optional ByRef pAll As Boolean = False, Optional ByRef pRepChar As String = "!") As String
        Dim i As Int16 = 0, n As Int16 = 0, o As Int16 = 0, s As Int16 = 0, t As Int16 = 0
        Dim x As String = ""
        Dim l As String = ""
        Dim w As String = ""

        x = pS
        On Error Resume Next
        i = -9

        i = CShort(UBound(ReplaceCharsAR, 1))
        Ern = Err.Number
        Erd = Err.Description
        On Error GoTo L0
        If Ern = 0 And i > 0 Then
            For i = 0 To CShort(UBound(ReplaceCharsAR, 1)) Step 2
                If (i + 1) > UBound(ReplaceCharsAR, 1) Then Exit For
                x = Replace(x, ReplaceCharsAR(i), ReplaceCharsAR(i + 1))
            Next i
        End If
        ' Runs after the table, so text that the table produces is decoded too; "A&amp;B®" becomes
        ' "A&B®" and then "A&BTM ".
        x = Replace(Replace(x, "&amp;", "&"), "®", "TM ")
        'there is a TM at end that needs removing
        If InStr(x, "®") > 0 Then i = i ' <TM> at end 02/28/15
        Return x
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Replace Chars Err=" & CStr(Ern) & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If

        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Return CStr(False)
    End Function

    ''' <summary>
    ''' Module-level flag that persists across calls, so the testing Stop in ReplacePgmCharsHTM2Norm
    ''' fires only on its first call.
    ''' </summary>
    Dim pt1 As Boolean
    Public Function ReplacePgmCharsHTM2Norm(ByRef pS As String, Optional ByRef pAll As Boolean = False, Optional ByRef pRepChar As String = "!") As String
        ' Int32 indexes without CShort mean this version has no 32767 limit on the table's upper
        ' bound, unlike the Int16 versions.
        Dim i As Int32 = 0, n As Int32 = 0, o As Int32 = 0, s As Int32 = 0, t As Int32 = 0
        Dim x As String = ""
        Dim l As String = ""
        Dim w As String = ""

        x = pS
        On Error Resume Next
        i = -9

        i = UBound(PgmReplaceCharsAR, 1)
        Ern = Err.Number
        Erd = Err.Description
        On Error GoTo L0
        If Ern = 0 And i > 0 Then
            For i = 0 To UBound(PgmReplaceCharsAR, 1) Step 2
                If (i + 1) > UBound(PgmReplaceCharsAR, 1) Then Exit For
                x = Replace(x, PgmReplaceCharsAR(i), PgmReplaceCharsAR(i + 1))
            Next i
        End If
        x = Replace(Replace(x, "&amp;", "&"), "®", "TM ")
        'there is a TM at end that needs removing
        If InStr(x, "®") > 0 Then i = i ' <TM> at end 02/28/15
        ' The single-line If covers both statements, so pt1 is set only when the Stop is reached.
        If MyTesting = True Then
            If pt1 = False Then Stop : pt1 = True
            Return x
        End If
        Return x
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Replace Pgm Chars Err=" & CStr(Ern) & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If

        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Return CStr(False)
    End Function
    ''' <summary>
    ''' Same guarded pass over HTMLReplaceCharsAR; with the LoadHtmlReplaceChars defaults,
    ''' paragraph, break and list tags become spaces.
    ''' </summary>
    Public Function ReplaceHTMLChars2Norm(ByRef pS As String, Optional ByRef pAll As Boolean = False, Optional ByRef pRepChar As String = "!") As String
        Dim i As Int16 = 0, n As Int16 = 0, o As Int16 = 0, s As Int16 = 0, t As Int16 = 0
        Dim x As String = ""
        Dim l As String = ""
        Dim w As String = ""

        x = pS
        On Error Resume Next
        i = -9

        i = CShort(UBound(HTMLReplaceCharsAR, 1))
        Ern = Err.Number
        Erd = Err.Description
        On Error GoTo L0
        If Ern = 0 And i > 0 Then
            For i = 0 To CShort(UBound(HTMLReplaceCharsAR, 1)) Step 2
                If (i + 1) > UBound(HTMLReplaceCharsAR, 1) Then Exit For
                x = Replace(x, HTMLReplaceCharsAR(i), HTMLReplaceCharsAR(i + 1))
            Next i

        End If
        x = Replace(Replace(x, "&amp;", "&"), "®", "TM ")
        'there is a TM at end that needs removing
        If InStr(x, "®") > 0 Then i = i ' <TM> at end 02/28/15
        Return x
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Replace HTML Chars Err=" & CStr(Ern) & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If

        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Return CStr(False)
    End Function
    ''' <summary>
    ''' Flattens the XML to one line, then scans tags after pStartHere and cuts out each element
    ''' whose opening tag is directly followed by its closing tag. Returns the edited copy.
    ''' </summary>
    Public Function RemoveBlankTags(ByVal pXML As String, Optional pStartHere As String = "<web:InventoryItemSubmit>") As String
        Dim i As Int32 = 0, n As Int32 = 0, o As Int32 = 0, s As Int32 = 0, t As Int32 = 0
        Dim x As String = ""
        Dim l As String = ""
        Dim w As String = ""
        Dim sXMLTag As String = ""
        Dim TextStartsHere As String = ""
        x = pXML
        x = Replace(Replace(Replace(x, vbCrLf, ""), Chr(13), ""), Chr(10), "")
        ' One pass of each Replace: five spaces become one plus two (three), then one plus one, so
        ' runs of five leave two spaces.
        x = Replace(Replace(x, "   ", " "), "  ", " ") '02/04/15
        ' If pStartHere is absent, i is 0 and the loop never runs, so only the whitespace changes
        ' apply; when found, scanning starts just after it.
        i = InStr(x, pStartHere) ' 02/09/17
        If i > 0 Then i = i + Len(pStartHere)
        Do Until i = 0 Or i >= Len(x)
            i = InStr(i, x, "<")
            If i > 0 Then
                n = InStr(i + 1, x, ">")
                If n > 0 Then
                    o = n + 1
                    ' sXMLTag is everything between < and >, attributes included, so a tag with
                    ' attributes finds no matching closing text and is kept.
                    sXMLTag = Mid(x, i + 1, n - i - 1)
                    s = InStr(o, x, "</" & sXMLTag)
                    i = i
                    If s > 0 Then
                        TextStartsHere = Mid(x, o, s - o)
                        If TextStartsHere = "" Then i = i
                        ' s = o means nothing lies between the tags. The cut runs from "<" through
                        ' "</" + name + ">", hence the +3. For "<a><b></b></a>" with b at i = 4, s
                        ' = 7, giving Left(x, 3) & Mid(x, 11) = "<a></a>".
                        If s - o = 0 Then
                            x = Left(x, i - 1) & Mid(x, s + sXMLTag.Length + 3)
                            ' Steps back so the search restarts where the removed element began. A
                            ' parent that has just become empty is not rechecked in this pass
                            ' because its opening tag lies behind i, so "<a></a>" above stays.
                            i = i - 1
                        Else
                            i = i + 1
                        End If
                    Else
                        i = i + 1
                    End If
                Else
                    Exit Do
                End If
            End If
        Loop '11/04/15
        Return x
    End Function
    ''' <summary>
    ''' Fills ReplaceCharsAR from ReplaceChars2Norm.dat or the built-in accented-letter list,
    ''' converts numbered keys, warns on keys that are ordinary characters, then appends two fixed
    ''' pairs.
    ''' </summary>
    Public Function LoadReplaceCharsDat() As Boolean ' 02/15/18 new replace meaningful chars with native ASCII
        Dim x As Int32 = 0, n As Int32 = 0
        Dim l As String = ""
        Dim w As String = ""
        Dim oFT As TextStream
        On Error GoTo L0

        TheFFN = ProdPath & "ReplaceChars2Norm.dat"

        If My.Computer.FileSystem.FileExists(TheFFN) Then
            fnDebug("Pre Do It - have Replace Char Table", 5, False, True, True, False)
            ' TristateFalse opens the file as ANSI text.
            oFT = SysFileObj.GetFile(TheFFN).OpenAsTextStream(Scripting.IOMode.ForReading, Scripting.Tristate.TristateFalse)
            ' Each file line becomes one entry, so the file may hold one value per line, comma
            ' lists, or both, and no entry can contain a comma. A final line break leaves an empty
            ' last entry that counts toward the parity check below.
            l = Replace(oFT.ReadAll, vbCrLf, ",")
            oFT.Close() : oFT = Nothing

        Else
            l = "†,+,‡,+,‰,%,™,tm,~,s,–,-,—,-,¡,i,¢,c,£,e,¤,c,¥,y,¦,l,§,s,¨,.,©,c,ª,a,«,',¬,]," & ChrW(173) & ",-,®,c,¯,-,°,o,±,+,²,2,³,3,´,',µ,u,¶,p,·,.,¸,.,¹,1,º,0,»,),¼,4,½,2,¾,3,¿,?,À,A,Á,A,Â,A,Ã,A,Ä,A,Å,A,Æ,E,Ç,C,È,E,É,E,Ê,E,Ë,E,Ì,I,Í,I,Î,I,Ï,I,Ð,D,Ñ,N,Ò,O,Ó,O,Ô,O,Õ,0,Ö,0,×,x,Ø,O,Ù,U,Ú,u,Û,u,Ü,u,Ý,y,Þ,t,ß,b,à,a,á,a,â,a,ã,a,ä,a,å,a,æ,e,ç,c,è,e,é,e,ê,e,ë,e,ì,i,í,i,î,i,ï,i,ð,o,ñ,n,ò,o,ó,o,ô,o,õ,o,ö,o,÷,/,ø,o,ù,u,ú,u,û,u,ü,u,ý,y,þ,p,ÿ,y,ž,z"
        End If
        ReplaceCharsAR = Split(l, ",")
        x = UBound(ReplaceCharsAR, 1)
        ' An even UBound means an odd element count: 5 entries give UBound 4, 4 Mod 2 = 0, and the
        ' table is reset to one empty element; 4 entries give UBound 3 and are kept.
        n = x Mod 2
        If n = 0 Then
            fnDebug("Main - Odd number of replacements entries.  Should be even " & x, 5, False, True, True, False)
            ReDim ReplaceCharsAR(0)
        End If
        For x = 0 To UBound(ReplaceCharsAR, 1) Step 2 ' fix letters 02/09/17
            l = UCase(ReplaceCharsAR(x))
            If (x + 1) > UBound(ReplaceCharsAR, 1) Then Exit For
            ' A key longer than one character that starts with A (either case, since l is
            ' uppercased) names a character by number: "A150" becomes Chr(150) through Val of the
            ' text after the A.
            If Len(l) > 1 Then
                If Left(l, 1) = "A" Then
                    w = Mid(l, 2)
                    n = CInt(Val(w))
                    l = Chr(n)
                    ReplaceCharsAR(x) = l ''redefine the One Char to replace wit the ASCII # elkse use A78 as the One Char -  preferred is to leave DAT file with A78 '' - a numeric char rep A78 may have other meaning or purpose
                    ''also consider issuing a maybe here to redfine a meanig char (A69<71>B in new ASA) to one character
                End If
            ElseIf Len(l) = 1 Then
                ' A one-character key that is a letter, digit or listed punctuation (compared
                ' after uppercasing, so lowercase letters match too) raises a prompt: No ends the
                ' program through CloseEnd, Cancel empties the table and returns, Yes keeps the
                ' pair.
                For n = 1 To Len("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789.+-()%,$=_'" & Chr(34))
                    If Mid(l, 1, 1) = Mid("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789.+-()%,$=_'" & Chr(34), n, 1) Then 'Es01 02/17/14
                        x = x
                        Msg = "Valid character " & Mid(l, 1, 1) & " beging replaced by " & ReplaceCharsAR(x + 1) & vbCrLf & "Yes to Continue, No to Terminate, Cancel to Ignore Replacement Characters"
                        retB = MyMsgBox(Msg, MsgBoxStyle.YesNoCancel, "WARNING", Nothing, Nothing)
                        If retB = MsgBoxResult.No Then
                            CloseEnd()
                        End If
                        If retB = MsgBoxResult.Cancel Then
                            ReDim ReplaceCharsAR(0)
                            Return CBool(False)
                        End If
                        x = x

                    End If
                Next n
            End If
        Next x 'fix letters 02/09/17 letter lists

        '02/15/18 Only replace meaningful chars Add Constructs to Replace Table 
        l = Chr(148)

        w = Chr(147)


        ' Two pairs map Chr(148) and Chr(147) to a plain double quote. n = 0 means the single
        ' empty reset element, so n = -1 makes the new pairs start at index 0 and overwrite it,
        ' giving UBound 3; with UBound 9 they fill 10 to 13.
        n = UBound(ReplaceCharsAR)
        If n = 0 Then n = -1
        ReDim Preserve ReplaceCharsAR(n + 4)
        ReplaceCharsAR(n + 1) = l
        ReplaceCharsAR(n + 2) = """"
        ReplaceCharsAR(n + 3) = w
        ReplaceCharsAR(n + 4) = """"
        fnDebug("Load Replacment chars Exit Sets=" & (UBound(ReplaceCharsAR) + 1) / 2, 5, False, True, True, False)
        ' Success returns False, as do the Cancel and error paths, since the function's own result
        ' variable is never set; callers see the outcome only in ReplaceCharsAR.
        Return CBool(False)

L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Load Replace Chars Dat err=" & CStr(Ern) & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If

        ' Closes a stream left open by a failed read before reporting, so the file handle is
        ' released.
        If oFT IsNot Nothing Then oFT.Close() : oFT = Nothing
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "WARNING" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Return LoadReplaceCharsDat

    End Function
    ''' <summary>
    ''' Same load and parity check for PgmReplaceCharsAR. The default pairs turn the literal
    ''' two-character sequences \l, \r and \t into spaces, and no escape conversion runs here, so a
    ''' \t in the file stays literal.
    ''' </summary>
    Public Function LoadPgmReplaceChars() As Boolean ' 03/29/13 5999  is pgm statements ie \l to \l
        Dim x As Int32 = 0, n As Int32 = 0
        Dim l As String = ""
        Dim w As String = ""
        Dim oFT As TextStream
        On Error GoTo L0

        TheFFN = ProdPath & "PgmReplaceChars.dat"

        If My.Computer.FileSystem.FileExists(TheFFN) Then
            fnDebug("Pre Do It - have C Replace Char Table", 5, False, True, True, False)
            oFT = SysFileObj.GetFile(TheFFN).OpenAsTextStream(Scripting.IOMode.ForReading, Scripting.Tristate.TristateFalse)
            l = Replace(oFT.ReadAll, vbCrLf, ",")
            oFT.Close() : oFT = Nothing

        Else
            l = "\l," & " ," & "\r," & " ," & "\t," & " "
        End If
        PgmReplaceCharsAR = Split(l, ",")
        x = UBound(PgmReplaceCharsAR, 1)
        n = x Mod 2
        If n = 0 Then
            fnDebug("Main - Odd number of C replacements entries.  Should be even " & x, 5, False, True, True, False)
            ReDim PgmReplaceCharsAR(0)
        End If
        fnDebug("Load C Replacment chars Exit Sets=" & (UBound(PgmReplaceCharsAR) + 1) / 2, 5, False, True, True, False)
        Return CBool(False)
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Load C Replace Chars Dat err=" & CStr(Ern) & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If

        If oFT IsNot Nothing Then oFT.Close() : oFT = Nothing
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "WARNING" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Return LoadPgmReplaceChars
    End Function
    Public Function LoadHtmlReplaceChars() As Boolean
        Dim x As Int32 = 0, n As Int32 = 0
        Dim l As String = ""
        Dim w As String = ""
        Dim oFT As TextStream
        On Error GoTo L0

        TheFFN = ProdPath & "HtmlReplaceChars.dat"

        If My.Computer.FileSystem.FileExists(TheFFN) Then
            fnDebug("Pre Do It - have HTML Replace Char Table", 5, False, True, True, False)
            oFT = SysFileObj.GetFile(TheFFN).OpenAsTextStream(Scripting.IOMode.ForReading, Scripting.Tristate.TristateFalse)
            l = Replace(oFT.ReadAll, vbCrLf, ",")
            oFT.Close() : oFT = Nothing

        Else
            ' The default list has 14 elements (UBound 13), which passes the parity check.
            l = "<p>," & " ," & "</p>," & " ," & "<br>," & " ," & "<br />," & " ," + "<li>," & " ," + "</li>," & " ," + "<ul>," & " "
        End If
        ' Escapes are converted after file line breaks became commas, so a \r\l in the file yields
        ' a real line break inside one entry instead of splitting it.
        l = Replace(Replace(Replace(Replace(l, "\r\l", vbCrLf), "\l", vbLf), "\r", vbCr), "\t", vbTab) '"\r\l""\l""\r""\t"
        HTMLReplaceCharsAR = Split(l, ",")
        x = UBound(HTMLReplaceCharsAR, 1)
        n = x Mod 2
        If n = 0 Then
            fnDebug("Main - Odd number of C replacements entries.  Should be even " & x, 5, False, True, True, False)
            ReDim HTMLReplaceCharsAR(0)
        End If
        fnDebug("Load C Replacment chars Exit Sets=" & (UBound(HTMLReplaceCharsAR) + 1) / 2, 5, False, True, True, False)
        Return CBool(False)
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Load C Replace Chars Dat err=" & CStr(Ern) & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If

        If oFT IsNot Nothing Then oFT.Close() : oFT = Nothing
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "WARNING" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Return LoadHtmlReplaceChars
    End Function
    ''' <summary>
    ''' Loads any table: reads pFFn if it exists, else uses pCon as the comma list, converts escapes
    ''' and writes the result into the caller's array through pAR. TheFFN, which the other loaders
    ''' also set, ends up holding pFFn.
    ''' </summary>
    Public Function LoadGenReplaceChars(pCon As String, ByRef pAR As String(), pFFn As String) As Boolean
        Dim x As Int32 = 0, n As Int32 = 0
        Dim l As String = ""
        Dim w As String = ""
        Dim oFT As TextStream
        On Error GoTo L0

        TheFFN = pFFn

        If My.Computer.FileSystem.FileExists(TheFFN) Then
            fnDebug("Pre Do It - have Gen Replace Char Table", 5, False, True, True, False)
            oFT = SysFileObj.GetFile(TheFFN).OpenAsTextStream(Scripting.IOMode.ForReading, Scripting.Tristate.TristateFalse)
            l = Replace(oFT.ReadAll, vbCrLf, ",")
            oFT.Close() : oFT = Nothing

        Else
            l = pCon
        End If
        l = Replace(Replace(Replace(Replace(l, "\r\l", vbCrLf), "\l", vbLf), "\r", vbCr), "\t", vbTab) '"\r\l""\l""\r""\t"
        pAR = Split(l, ",")
        x = UBound(pAR, 1)
        n = x Mod 2
        If n = 0 Then
            fnDebug("Main - Odd number of Gen replacements entries.  Should be even " & x, 5, False, True, True, False)
            ' An odd count leaves pAR as one empty element, which the guarded Replace functions
            ' skip.
            ReDim pAR(0)
        End If
        fnDebug("Load C Replacment chars Exit Sets=" & (UBound(pAR) + 1) / 2, 5, False, True, True, False)
        Return CBool(False)
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Load Gen Replace Chars Dat err=" & CStr(Ern) & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If

        If oFT IsNot Nothing Then oFT.Close() : oFT = Nothing
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "WARNING" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Return LoadGenReplaceChars
    End Function
    ''' <summary>
    ''' Applies HTMLReplaceCharsAR like ReplaceHTMLChars2Norm but without its error trap or
    ''' &amp;amp; and ® decoding, so LoadHtmlReplaceChars must have filled the table first.
    ''' </summary>
    Public Function RemoveHtmlTagsNotUsed(ByVal pS As String) As String
        Dim x As Int32 = 0
        Dim l As String = ""

        l = pS
        x = x
        l = pS
        For x = 0 To UBound(HTMLReplaceCharsAR, 1) Step 2
            If (x + 1) > UBound(HTMLReplaceCharsAR, 1) Then Exit For
            ' The 1 is Replace's start position, not a count, so every occurrence in the string is
            ' replaced.
            l = Replace(l, HTMLReplaceCharsAR(x), HTMLReplaceCharsAR(x + 1), 1)

        Next x

        x = x

        Return l
    End Function
    ''' <summary>
    ''' Escapes only the text between a "&gt;" and the next "&lt;", leaving tag markup alone; text
    ''' before the first "&gt;" or after the last "&lt;" is left as is.
    ''' </summary>
    Public Function XMLReplaceToXML(ByVal pS As String) As String
        '03/02/10 To create XML StackFile
        Dim j As Int32 = 0, c As Int32 = 0, i As Int32 = 0, n As Int32 = 0, o As Int32 = 0
        Dim l As String = ""
        Dim x As String = ""
        Dim y As String = ""
        Dim ff As String = ""
        Dim sRpl As String = ""

        l = Trim(pS)
        ' Normalizing first, with pTo empty, also maps ® to "TM " before escaping.
        l = ReplaceSpecChars2Norm(l)


        c = 1 ' Start here
        Dim s As String = "!" '02/12/16

        Do Until c = 0
            ' The loop ends when no ">" remains at or after c; after an insertion c has already
            ' moved past the new text.
            c = InStr(c, l, ">")
            If c > 0 Then
                c = c + 1
                j = InStr(c, l, "<")
                If j > 0 Then '   08/07/11
                    x = Mid(l, c, j - c)
                    ' & is escaped first so the & added by &quot; and &#39; is not escaped again:
                    ' a double quote becomes &quot;, not &amp;quot;. < and > become the %lt; and
                    ' %gt forms written here, and the curly apostrophe becomes &#39; like the
                    ' straight one.
                    y = Replace(Replace(Replace(Replace(Replace(Replace(x, "&", "&amp;"), Chr(34), "&quot;"), "'", "&#39;"), "<", "%lt;"), ">", "%gt"), "’", "&#39;")

                    i = Len(y) - Len(x)
                    If i <> 0 Then
                        l = Left(l, c - 1) & y & Mid(l, j)
                        ' Moving c by the growth in length keeps the scan past the text just
                        ' inserted. For example, "a&b" becomes "a&amp;b", so i = 4.
                        c = c + i
                    End If
                End If
            End If
        Loop

L1:
        Return l
    End Function
    ''' <summary>
    ''' Applies the same escapes as XMLReplaceToXML to the whole string with no tag scan, so any
    ''' &lt; or &gt; anywhere in it becomes %lt; or %gt.
    ''' </summary>
    Public Function XMLReplaceFldToXML(ByVal pS As String) As String ' extract <  and > from fld name only >
        '03/02/10 To create XML StackFile
        Dim j As Int32 = 0, c As Int32 = 0, i As Int32 = 0, n As Int32 = 0, o As Int32 = 0
        Dim l As String = ""
        Dim x As String = ""
        Dim y As String = ""
        Dim ff As String = ""
        Dim sRpl As String = ""

        l = Trim(pS)
        l = ReplaceSpecChars2Norm(l)


        c = 1 ' Start here
        Dim s As String = "!" '02/12/16


        l = Replace(Replace(Replace(Replace(Replace(Replace(l, "&", "&amp;"), Chr(34), "&quot;"), "'", "&#39;"), "<", "%lt;"), ">", "%gt"), "’", "&#39;")

L1:
        Return l
    End Function
End Module
