Partial Module CommonCharReplace
   ' The typographic quote marks ReplaceSplChars2HTMUniCode turns into HTML entities (ChrW codes).
   Public Const SpecialCharSingleQuote As Integer = &H2018 ' left single quote  &lsquo
   Public Const SpecialCharApostrophe As Integer = &H2019 '  right single quote &rsquo
   Public Const SpecialCharDQ As Integer = &H201C '          left double quote  &ldquo

   ''' <summary>
   ''' Turns typographic quote marks into HTML entity text. Both single-quote characters become
   ''' &amp;#39; and the double-quote character becomes &amp;quot;. Each Replace works on the result
   ''' of the one before, so all three run in turn.
   ''' </summary>
   Public Function ReplaceSplChars2HTMUniCode(ByRef pStr As String, ByVal pDbgFlag As Boolean, _
                                              ByVal pDelim As String) As String '<div id="Online2010.Apr.19.ReplaceSplChars2HTMUniCode">
      Const F1 As String = "ReplaceSplChars2HTMUniCode" '                       'ignore this line
      Const VbSrcFile As String = "FieldsCommon.vb"

      On Error GoTo ReplaceSplChars2HTMUniCode_Err

      Dim LS As String = pStr.Replace(ChrW(SpecialCharSingleQuote), "&#39;") '        &lsquo ''
      Dim RS As String = LS.Replace(ChrW(SpecialCharApostrophe), "&#39;") '       &rsquo '
      Dim DS As String = RS.Replace(ChrW(SpecialCharDQ), "&quot;") '              &ldquo &rdquo "
      Return DS

ReplaceSplChars2HTMUniCode_Err: '<vbFile ="FieldsCommon.vb"             '
      Ern = Err.Number              '                'ignore this line
      Erd = Err.Description
      Msg = "Replace Spl Chars 2 HTM UniCode Err=" & Ern & " " & Erd
      ' When MyTesting is off, Resume Next carries on with the statement after the one that raised
      ' the error.
      If MyTesting Then Stop Else Resume Next
      fnDebug(Msg, 5) '                    'ignore this line

   End Function '</div id="Online2010.Apr.19.ReplaceSplChars2HTMUniCode">

End Module
