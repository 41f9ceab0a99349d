Module CommonCharReplace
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

   ''' <summary>
   ''' Turns HTML codes back into plain characters. Each helper gets the output of the one before
   ''' it, so a later step sees text the earlier steps have already converted.
   ''' </summary>
   Public Function ReplaceHTMLChars2Norm(ByRef pValueAS As String, _
         ByRef pDbgFlag As Boolean, _
         ByRef pDelim As String) As String
      Const F1 As String = "ReplaceHTMLChars2Norm" '                       'ignore this line
      Const VbSrcFile As String = "FieldsCommon.vb"


      On Error GoTo ReplaceHTMLChars2Norm_Err

      'ReplaceHTMLCharsWEscapedWC
      Dim RetStr As String = CC2NLS(pValueAS)
      RetStr = CC2NRS(RetStr) '        &rsquo '
      RetStr = CC2NLDQ(RetStr) '       &ldquo '
      RetStr = CC2NRDQ(RetStr) '       &rdquo '
      RetStr = CC2NnbSP(RetStr)
      Return RetStr

ReplaceHTMLChars2Norm_Err: '<vbFile ="FieldsCommon.vb"             '
      Ern = Err.Number '                   'ignore this line
      Erd = Err.Description
      Msg = "Replace HTML Chars 2 Norm Err=" & Ern & " " & Erd
      If MyTesting Then Stop Else Resume Next
      fnDebug(Msg, 5) '                     'ignore this line

   End Function
   ''' <summary>
   ''' CommFldsReplaceFun runs this after ReplaceHTMLChars2Norm, and its flags can switch each of
   ''' the two off on its own.
   ''' </summary>
   Public Function ReplacePgmCharsHTM2Norm(ByRef pValueAS As String, _
         ByRef pDbgFlag As Boolean, ByRef pDelim As String) As String '<div id="Online2010.Apr.19.ReplacePgmCharsHTM2Norm">
      Const F1 As String = "ReplacePgmCharsHTM2Norm" '                       'ignore this line
      Const VbSrcFile As String = "FieldsCommon.vb"

      On Error GoTo ReplacePgmCharsHTM2Norm_Err


      Dim RetStr As String = CHTMNSingQuot2PgmNSingQuot(pValueAS)

      Return RetStr

ReplacePgmCharsHTM2Norm_Err: '<vbFile ="FieldsCommon.vb"             '
      Ern = Err.Number    '                 'ignore this line
      Erd = Err.Description
      Msg = "Replace Pgm Chars 2 HTM Norm Err=" & Ern & " " & Erd
      If MyTesting Then Stop Else Resume Next
      fnDebug(Msg, 5) '                    'ignore this line

   End Function '</div id="Online2010.Apr.19.ReplacePgmCharsHTM2Norm">

End Module
