Imports LanviTo.CommonM

Module phpSecure

    ''' <summary>
    ''' The result is "__", 5 random characters, the shuffled key and 7 random characters, so its
    ''' length is 14 + 3 × key length, which is 20 for a 2-character key.
    ''' </summary>
    Function makeSecurePhp(pKey As String, Optional pAlpha As String = "abcdefghijklmopqurstuvwxyz0123456780ABCDEFGHIJLMNOPQRSTUVWXYZ|-_") As String

        Dim lKey As Integer
        Dim s9 As String = ""

        lKey = Len(pKey)
        On Error GoTo ErrorHandler
        Dim s1 As String = myShuffle(pKey, 3)

        s9 = "__" & randstr(5, pAlpha) & s1 & randstr(7, pAlpha)
        echo("ran funrc=" & s9)
        Return s9
' Here and in makeInSecurePhp and myShuffle, the error is recorded in Ern, Erd and Msg. Under
' MyTesting, Stop halts and Resume retries the line; otherwise the function returns Nothing.
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = Ern & " " & Erd

        If MyTesting Then
            Stop
            Resume
        End If

    End Function

    ''' <summary>
    ''' Strips the 7-character head and tail that makeSecurePhp adds and unshuffles the rest with
    ''' factor 3. Input under 14 characters makes Mid fail.
    ''' </summary>
    Function makeInSecurePhp(pKey As String) As String

        Dim lKey As Integer
        Dim s9 As String = ""
        Dim s As String = ""


        lKey = Len(pKey)
        On Error GoTo ErrorHandler

        echo("MIS key=pKey<br>")
        s = Mid(pKey, 8, Len(pKey) - 14)

        s9 = myUnShuffle(s, 3)
        echo("MIS funrc=$funRC key=$pKey use=$s<br>")
        Return s9
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = Ern & " " & Erd

        If MyTesting Then
            Stop
            Resume
        End If

    End Function

    ''' <summary>
    ''' The output has pX × Len(pKey) characters. They are random except at 0-based indexes pX-1,
    ''' 2pX-1 and so on, which hold the key reversed: "ab" with pX 3 gives "??b??a".
    ''' </summary>
    Private Function myShuffle(pKey As String, pX As Integer) As String

        On Error GoTo ErrorHandler

        Dim i As Integer
        Dim lX As Integer
        Dim s9 As String
        Dim m As Integer
        Dim outARPtr As Integer
        Dim inPtr As Integer
        Dim j As Integer

        lX = Len(pKey) * pX
        s9 = randstr(lX)
        Dim ar(lX - 1) As String
        For i = 1 To lX - 1
            ar(i - 1) = Mid(s9, i, 1)
        Next
        j = pX - 1
        ' m counts down from Len(pKey)-1 to 0 while j moves forward, and the last pass fills the
        ' slot that the first loop left empty.
        For inPtr = Len(s9) To 1 Step -pX
            m = ((inPtr) / pX) - 1
            ar(j) = pKey.Substring(m, 1)
            j += pX
        Next

        s9 = Join(ar, "")

        Return s9
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = Ern & " " & Erd

        If MyTesting Then
            Stop
            Resume
        End If

    End Function


    ''' <summary>
    ''' Takes 1-based positions Len, Len-pX and so on down to pX, which reverses myShuffle: "??b??a"
    ''' gives "ab". The length should be a multiple of pX.
    ''' </summary>
    Function myUnShuffle(pKey As String, pX As Integer) As String

        Dim i As Integer
        Dim s9 As String = ""
        Dim t9 As String = ""
        Dim myFunRC As String = ""
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim outLen As Integer
        outLen = Len(pKey) / pX

        On Error GoTo ErrorHandler
        Dim ar(Len(pKey) - 1) As String

        For i = 0 To pKey.Length - 1
            ar(i) = pKey.Substring(i, 1)
        Next
        echo("my Un shuff key=" & pKey & " Len=" & Len(pKey) & " outLen=" & outLen & " pX=" & pX & "<br>")
        For j = Len(pKey) To 1 Step -pX
            t9 = pKey.Substring(j - 1, 1)
            ar(m) = pKey.Substring(j - 1, 1)
            myFunRC &= ar(m)
            echo("my Un shuff loop s1=s1 funRC=funRC inPtr=inPtr outPtr=outPtr outARPtr=outARPtr inPtr=inPtr, ar=ar[outARPtr] <br>")
            m += 1
        Next
        echo("my Un shuff ret=funRC lenfun=" & Len(myFunRC) & "<br>")

ReturnResult:
        Return myFunRC

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "CustCSP Find Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        ' Outside testing, the error is reported and the characters gathered so far are returned.
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Resume ReturnResult
    End Function


    Function randstr(pLen As Integer, Optional pAlfa As String = "abcdefghijklmopqurstuvwxyz0123456780ABCDEFGHIJLMNOPQRSTUVWXYZ|-_") As String

        Dim i As Integer
        Dim ptr As Integer
        Dim lC As String = ""
        Dim s9 As String = ""


        For i = 1 To pLen
            Randomize()
            ' Rnd is in [0,1), so ptr runs from 1 to Len(pAlfa)-1 and the alphabet's last
            ' character is never picked.
            ptr = CInt(Int((Len(pAlfa) - 1) * Rnd() + 1))
            lC = Mid(pAlfa, ptr, 1)
            s9 &= lC
        Next

        Return s9

    End Function

    ''' <summary>
    ''' Has no body, so every echo call discards its text.
    ''' </summary>
    Private Sub echo(pS As String)
    End Sub

End Module
