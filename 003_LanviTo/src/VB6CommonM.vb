' Small string helpers that swap characters, flip personal names between first-last and
' last-comma-first order, and end folder paths with a backslash, plus a form-closing hook that
' always sets pCancel to 1.
Option Strict Off
Option Explicit On

Imports LanviTo.VB6ToNet
Imports LanviTo.GenCommon
Imports LanviTo.OSCommon
Imports LanviTo.EventLogC
Imports LanviTo.CommonM

Module VB6CommonM

    Public Const LorveTorDownloadHTTP As String = "https://www.LorveTor.example/downloads/"
    Public Const LorveTorSupportHTTP As String = "https://www.LorveTor.example/Support.htm"
    ''' <summary>
    ''' Replacements run in order on the changing result, so ReplaceEach("ab","ab","bc") gives "bb"
    ''' and then "cc"; characters of pFrom past the length of pTo are ignored.
    ''' </summary>
    Public Function ReplaceEach(ByVal pS As String, ByRef pFrom As String, ByRef pTo As String) As String
		Dim i As Short
        For i = 1 To Len(pFrom)
            If i > Len(pTo) Then Exit For
            pS = Replace(pS, Mid(pFrom, i, 1), Mid(pTo, i, 1))
        Next
		ReplaceEach = pS
	End Function
	
	Public Function NameReverse(ByRef pS As String, Optional ByRef pTo As String = "") As String
        Dim vc, ap, ld As Short
        Dim vf As String
        Dim cn, cd As String

        NameReverse = Trim(pS)
		If NameReverse = "" Then Exit Function
		
		cn = Trim(pS)
		' A comma marks last-first form, so "Smith, John" becomes "John Smith" unless pTo is "L";
		' otherwise the first space splits, so "Mary Ann Smith" becomes "Ann Smith, Mary" unless
		' pTo is "F".
		ld = InStr(cn, ",")
		If ld > 0 Then 
			If pTo = "L" Then GoTo GoHome
			cd = Trim(Left(cn, ld - 1))
			vf = Trim(Mid(cn, ld + 1))
			NameReverse = vf & " " & cd
		Else 
			If pTo = "F" Then GoTo GoHome
			ld = InStr(cn, " ")
			If ld = 0 Then GoTo GoHome
			cd = Trim(Left(cn, ld - 1))
			vf = Trim(Mid(cn, ld + 1))
			If vf <> "" Then
				NameReverse = vf & ", " & cd
			Else 
				NameReverse = cd
			End If
		End If
GoHome: 
    End Function

    Public Function SlashAdd(ByRef pS As String) As String
        Dim wc, wb As String

        wc = pS
        wb = pS
        ' Empty input stays empty rather than becoming a lone backslash.
        If wb <> "" Then
            If Right(wb, 1) <> "\" Then wb = wb & "\"
            wc = wb
        End If

        SlashAdd = wc
    End Function


    Function FormQueryUnload(ByRef pForm As Windows.Forms.Form, ByRef pUnloadMode As Short, ByRef pCancel As Short) As Short
        pCancel = 1
        FormQueryUnload = 1
    End Function




End Module
