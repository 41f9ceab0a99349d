Imports System.Drawing.Printing
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.Win32

Partial Module CommonM
    Private r As Boolean
    Private ar As Boolean

    Public Function GetINIFFN(Optional ByRef pWhere As String = "", Optional ByRef pDoCopy As Boolean = False) As String
        '                                              = "CM" = common init which comes from Program Files, to check for a copy elsewhere

        Dim sCopy As String
        GetINIFFN = ""
        On Error GoTo L9

        ' The incoming iniFFn is kept as the Program Files name before any branch changes iniFFn,
        ' so "chk" and the V9 branch can fall back to it.
        iniFFnInPgmfiles = iniFFn

        If pWhere = "chk" Then
            'does not copy, does not read registry
            If thisPV < 9 Then
                bIniInUserAppData = False
                Dim mm As String = "This function is not available at the " & pvLevelsAR(thisPV) & " edition"
                MyMsgBox(mm, MsgBoxStyle.OkOnly, "", Nothing, Nothing)
            Else
                bIniInUserAppData = False
                iniFFn = iniFFnInPgmfiles
                ' Writes Config = "0" under the product key, so later runs read the settings from
                ' Program Files data.
                L2 = regCreate_Key_Value(&H80000002, "Software\LorveTor\MBMP01", "Config", "0", 1)
                L2 = L2
            End If

        ElseIf pWhere = "frmMain" Then

            If thisPV < 9 Then
                bIniInUserAppData = False
                iniFFn = ProdPath & iniFn
                iniFFnInPgmfiles = iniFFn
                'the above is different from DCM1
                '                                the iniFn path is included since ProdPath is withing program files
            Else
                'V9 VISTA
                If bIniInUserAppData Then
                    'prior run put it in app data
                    iniFFn = iniFFnInUserData
                Else
                    'prior run put it in programfilesdata
                    '==== V9 prod exe locked against change so the LorveTorProductProgramData is not within ProdPath
                    '     so Do Not set iniFFn to ProdPath & iniFn
                    iniFFn = iniFFnInPgmfiles
                End If
            End If

        Else

            iniFFn = LorveTorProdPath & iniFn
            If sCopy = "1" Then
                'migration: do we allow the Shared Docs location and create it and copy files?
                '           bIniInUserAppData was not checked/assigned at this point but here for the first time        
                '           call to registry not done since these programs exist already at this point

                iniFFn = iniFFnInUserData
                bProdPathInUserAppData = True
                bIniInUserAppData = True

            Else

                iniFFnInPgmfiles = iniFFn
                bProdPathInUserAppData = False
                bIniInUserAppData = False
            End If
        End If

        ' pWhere "CM" has already gone through the Else branch above, so iniFFn was set from
        ' LorveTorProdPath first; this block then always ends with iniFFn = ProdPath & iniFn,
        ' whether or not a copy was made.
        If pWhere = "CM" Then
            Dim FFnPgmFiles As String
            Dim FromPath As String
            Dim ProdFFn As String
            FFnPgmFiles = ProdPath & iniFn
            FromPath = LorveTorProductProgramFiles
            ProdFFn = ProdPath
            Call fnDebug("VistaMsg: checking " & vbCrLf & iniFFn & vbCrLf & "AllUsersPr=" & FFnPgmFiles, 5, False, True, True, False)

            If pDoCopy Then

                'If vista then we need to use AllUsers so copy the files over to the users program files data
                If OsIsVista Then

                    Dim s As String
                    s = LorveTorProductProgramData
                    ' Falls back to the Program Files product folder when the program data folder
                    ' is unset or does not exist.
                    If s = "" Or My.Computer.FileSystem.DirectoryExists(s) = False Then
                        s = SlashAdd(LorveTorProgramFiles & "LanviTo")
                    End If
                    FromPath = s
                    Call fnDebug("VistaMsg: copying source no " & FromPath, 5, False, True, True, False)
                End If

                Call fnDebug("VistaMsg: copying " & vbCrLf & FromPath & NL & ProdFFn, 5, False, True, True, False)
                ' Copy errors are only recorded in Ern/Erd, not sent to L9, so a failed copy does
                ' not reset ProdPath to Program Files.
                On Error Resume Next

                '... foldername must be without ending \ char
                If FromPath.EndsWith("\") Then
                   ' CopyDirectory takes folder names without a trailing backslash.
                   FromPath = Left(FromPath, Len(FromPath) - 1)
                End If
                If ProdFFn.EndsWith("\") Then
                   ProdFFn = Left(ProdFFn, Len(ProdFFn) - 1)
                End If
                My.Computer.FileSystem.CopyDirectory(FromPath, ProdFFn)
                Ern = Err.Number
                Erd = Err.Description
                On Error GoTo L9
                Call fnDebug("VistaMsg: copying done", 5, False, True, True, False)

                'delete all the prog files
                On Error Resume Next
                ProdFFn = ProdPath & "*.exe"
                Kill(ProdFFn)
                ProdFFn = ProdPath & "*.dll"
                Kill(ProdFFn)
                ProdFFn = ProdPath & "*.ocx"
                Kill(ProdFFn)
                ProdFFn = ProdPath & "*.olb"
                Kill(ProdFFn)
                ProdFFn = ProdPath & "*.tlb"
                Kill(ProdFFn)

                'delete ocx backups
                Kill(ProdPath & "*.bak")

            End If
            iniFFn = FFnPgmFiles
            Call fnDebug("VistaMsg: INIFFN=" & iniFFn, 5, False, True, True, False)

        End If
L8:
        Call fnDebug("Get INI FFN Exit " & iniFFn, 5, False, True, True, False)
        Exit Function
L9:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get INI FFn err=" & Ern & " " & Erd
        ' In testing, Stop breaks into the debugger and Resume retries the failing line.
        If MyTesting Then Stop : Resume
        'this app used to copy the user data to appdata because programfiles was restricted
        'with vista the shared user copy config of exe's are copied to the program file data location perfectly
        'so no reliance on program files and possible deny of access as app data is now being used for user data
        'env variable must be rolled back if program files data dir is denied
        Msg = "Could not create/copy program files data to Shared Docs. Using Program Files." & vbCrLf & Msg
        ' On any error ProdPath goes back to the Program Files product folder, then the dialog is
        ' shown and the exit log at L8 still runs.
        ProdPath = LorveTorProductProgramFiles

        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, False)
        Resume L8
    End Function


    Public Function GetDateTimeDBFormat(ByRef pDate As Object, _
            Optional ByRef pTime As Object = Nothing, _
            Optional ByRef pDtSep As Object = " ", _
            Optional ByRef pFormat As Object = "") As String

        'pDate may or may not contain time and formatted date or not and pDt is in a string (always midnight)
        '   pDtSep is desired date/time separator string  (must be a single space char)
        '   pFormat is desired date format (not used at this time)
        '   so if pDate is a date string then it is supplemented with pTime (can be null) 
        '   and formatted as yyyy-mm-dd hh:dd:ss using pDtSep
        On Error GoTo L0
        ' A value that is not a date comes back unchanged, with no error.
        GetDateTimeDBFormat = pDate
        If Not IsDate(pDate) Then GoTo L9

        Dim sVal As String
        Dim h As Short
        Dim Mi As Short
        Dim s As Short
        sVal = UCase(pFormat)
        h = 0
        Mi = 0
        s = 0

        ' Only the first 8 characters (yyyymmdd) are used; a time inside pDate is dropped, and the
        ' time part comes only from pTime.
        sVal = GetDateTimeString(pDate, Nothing, "", Nothing)    '.  = yyyymmddhhmmss
        GetDateTimeDBFormat = Left(sVal, 4) & "-" & Mid(sVal, 5, 2) & "-" & Mid(sVal, 7, 2)

        If Not IsNothing(pTime) Then
            '.  there is record date and time
            h = Hour(pTime)
            Mi = Minute(pTime)
            s = Second(pTime)
            ' For h = 7, Mi = 5, s = 3 this adds pDtSep & "07:05:03".
            GetDateTimeDBFormat = GetDateTimeDBFormat & pDtSep & Format(h, "00") & ":" & Format(Mi, "00") & ":" & Format(s, "00")
        End If
L9:
        Exit Function
        '---------------------------------------------------------------------------------------
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Date Time DB Format Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume

        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

    Public Function GetDocNum() As String
        ' Returns the shared TheRefNo, which is set elsewhere.
        GetDocNum = TheRefNo
    End Function

    Public Function QBAddToErrorAR(ByRef pMsg) As Object
        On Error Resume Next
        Err.Clear()
        Dim ub As Integer = UBound(QBErrorAR)
        Ern = Err.Number
        Erd = Err.Description

        On Error GoTo L0
        If Ern = 9 Then ReDim QBErrorAR(0)
        QBErrorAR(ub) = pMsg
        ' The array always ends with one empty slot, so UBound equals the number of stored
        ' messages; after two messages UBound is 2.
        ReDim Preserve QBErrorAR(ub + 1)
        ' Each message is also shown to the user right away, as well as being collected.
        MsgBox(pMsg)
        Exit Function
L0:
        Ern = Err.Number
        Erd = Err.Description
        QBMsg = "QB add to error ar Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        Call QBAddToErrorAR("ERROR" & vbTab & vbTab & vbTab & QBMsg)
    End Function

    Public Function GetBaseContainer(ByRef pContain As Object, Optional ByRef pStopAtName As Object = "frmMain") As Windows.Forms.Control
        '= returns the base container that this container is in
        '  some objects like frames and tables or anything derived from control may contain other objects
        ' tested in the vbAccelerator form and tcontain was a UserControl 
        On Error GoTo L0
        V = pContain
        ' A Form, TabControl or ToolStripMenuItem passed in has no base container to return, so
        ' Nothing is returned.
        If TypeOf (V) Is Windows.Forms.Form Or TypeOf (V) Is Windows.Forms.TabControl _
       Or TypeOf (V) Is Windows.Forms.ToolStripMenuItem Then

            GetBaseContainer = Nothing
            Exit Function
        End If

        ' Container is late bound; an object without it raises error 438, which the handler turns
        ' into Nothing with no dialog.
        V = pContain.Container
        Dim some As Object
        Dim SName As String
        some = pContain.Container
        SName = V.Name
        If TypeOf (V) Is Windows.Forms.Form Or TypeOf (V) Is Windows.Forms.TabControl _
            Or TypeOf (V) Is Windows.Forms.ToolStripMenuItem Then
            GetBaseContainer = Nothing
            Exit Function
        End If

        ' If the first container already has the stop name, the loop is skipped and that container
        ' is returned.
        Do Until V Is Nothing Or SName = pStopAtName
            '... Each pass, check the ultimate container of the 
            '... current object - until we reach either the
            '... HostForm, which has no container of its own,
            '... or  "frmMain"...this function avoids getting the main app form 
            '           as the base container if  frmmain is not the topmost form use as of v6
            '.      V.Container is nothing if reached Form which must be set as a string something below in shared functions 
            V = some.Container
            '... Exit the Do...Loop if we reach an object
            '... that has no Container property or we reach
            '... a control that has the HostForm as its Parent.
            '.  sometimes a msgbox called from form load returns a form below form load which provides the msgbox as its container

            If TypeOf (V) Is Windows.Forms.Form Or TypeOf (V) Is Windows.Forms.TabControl Then Exit Do
            If V IsNot Nothing Then
                SName = V.Name
                ' some always holds the last non-Nothing container, so a Nothing from Container
                ' ends the loop and returns that one.
                some = V
                If SName = pStopAtName Then
                    '... Return the name of the one container above
                    '... the HostForm.

                    Exit Do
                End If
            End If

        Loop
        GetBaseContainer = some
        Exit Function
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Base Container Err=" & Ern & " " & Erd
        ' 438 is the late-binding "property not supported" error and 91 means Container is Nothing;
        ' both mean no container chain, not a failure to report.
        If Ern = ErrFunctionNotSupported438 Or Ern = 91 Then
            GetBaseContainer = Nothing
        Else
            If MyTesting Then Stop : Resume
            Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, False)
        End If
    End Function

    Private ai As Short
    Private ak As Integer
    Private al As Short

    Public Function ParsePHPArray(ByRef pS As Object, ByRef pOutPHPComplexAR As Object, ByRef pOutSimpleAR As Object, Optional ByRef pHowManyPtr As Object = -1) As Boolean
        '_____________________________________ return all the values in the array
        'pS   = string "a:numelm:{it:key value;it:key value; a:numelm:{itkey value;it:key value;}it:key value; ...}"
        '       where i=integer, s=string, d=float - removed from Docusign as the boolean numbers fall into the i and strings were being converted back incorrectly

        'pOutPHPComplexAR   = multidim array with dimensions of the number of elements possible based on pHowMany

        '                   pOutPHPComplexAR  is a slot that identifies the containing array  from 1 to onward, 0 is not used
        '                   assume the PHP ordinal positions start at 0 up

        '                   out ar(1,1)  = top level array, key, e.g. first key = ar(1,1)  =key, 
        '                   where ar(1,1) is the slot reference and not the key of the key-value
        '                   keys are now strings but originally were incremental integers when the array was created

        '                   out ar(1,2)  = first top level key value
        '                   out ar(1,3) = first embedded array key, data(1,2), data(1,3)=values of this array
        '                   out ar(2,3) = second embedded array key, data(1,2),data(2,2)=values of this array

        '                   out ar(2,1) = next key of first embedded array,

        '                  i,s,d value. type set to string here and can set the EditType property based on var type
        '                  ar(1,4)           = first embedded array key is the next array element (value for ar(2,1) 
        '                  out ar(2,1)          but the value in the PHP becomes an embedded array that is yet to be encountered
        '                  out ar(2,1)          once the count of embedded array elements is reached both the key and value of the
        '                                           embedded array are written to next ar(2,1) and ar(2,2) or ar(3,1) and ar(3,2)
        '                                           depending on where the count is at

        '                  ar(1,5)  = second top level key = ar(1,4) key,

        ' pOutSimpleAR = single dimension array of the same data itmes - straight across array of key-value pairs
        '                   is updated as data is collected

        ' pHowManyPtr to indicate how many, data is the starting element of the dataAR(i,j,k) allows values 1 to pHowManyPtr, dataAR(,0,) = continuation indicator
        ' recursive code for doing arrays within arrays based on pointer method here to debug and only use as illustration and demonstration
        ' to prepare code for apps that need to parse extremely complex PHP arrays
        On Error GoTo L9
        Dim i As Integer  'parse locations within string     
        Dim j As Short 'element counter of this array
        Dim k As Integer 'current position within string
        Dim key As String
        Dim sNum As String
        Dim iLen As Integer
        Dim sVal As String
        Dim slot As Short = 1 ' slot 1 takes a key, slot 2 its value; slot 0 is not used
        Dim Cnt As Short 'number of elements in this array
        Dim sub1str As String 'one sub array string 
        Dim sEndingParenthesisPos As Integer
        Dim s As Short
        Dim sPS As String
        Dim starti As Integer 'starting position of an embedded array
        Dim p As Short 'starting slot pointer value of elements before embedded arrays
        ' ai is the nesting depth shared across recursive calls; the limit is checked before the
        ' increment, and the function returns False with ai = -30.
        If ai > 30 Then
            Msg = "Parse PHP Array, Max levels 30"
            ai = -30
            Call fnDebug(Msg, 5, False, True, True, False)
            Exit Function
        End If
        k = 1
        sPS = pS
        If pHowManyPtr > -1 Then
            'incoming value for the total number of values expected
            p = pHowManyPtr
        End If

        ' ai <= 0 means a top-level call or a previous failure (negative codes), so the shared
        ' counters and both output arrays are reset here.
        If ai <= 0 Then
            'first pass
            ai = 0
            'global recursion counter for how many embeded arrays and sub arrays
            al = 0
            'global simple array element count
            ReDim pOutPHPComplexAR(2, 60)
            ' Top-level call: the complex array rows 0 to 2 and 60 slots, and the simple array
            ' holds 31 values before it grows.
            ReDim pOutSimpleAR(30)
            ak = 0
        Else
            'allow for extra 5 values in sub checking level
            If al + 5 >= UBound(pOutSimpleAR) Then ReDim Preserve pOutSimpleAR(al + 20)
        End If
        ai = ai + 1
        'first char must be an "a" and start of the string

        '.  last I indicator may be # of elements in the second level or 0 when reached the top level of the array
        If Mid(sPS, k + 1, 1) <> ":" Then
            ai = -9
            Call fnDebug("Parse PHP Array failed - 9", 5, False, True, True, False)
            Exit Function
        End If
        'find count
        i = InStr(k + 2, sPS, ":")
        sNum = Mid(sPS, k + 2, i - k - 2)
        Cnt = Val(sNum)
        k = i + 2
        For j = 0 To Cnt - 1
            While k <> 0 And k < Len(sPS)
                ak = ak + 1
                ' ak counts loop passes over the whole parse, not per call, so deeply nested input
                ' shares one limit of 50000.
                If ak > 50000 Then
                    Msg = "Parse PHP Array max loop -500"
                    Call fnDebug(Msg, 5, False, True, True, False)
                    ai = -500
                    Exit Function
                End If
                '=========== $ar["1"] = array("Table Definition", Array( "1"=> "tad_id", "2" => "tdl_id",
                'first char 'key' points to type and probably indicates whether an array or not
                'it will be followed by a sub array or "s" or "it" encoding key value
                ' assume 0 based array
                If al >= UBound(pOutSimpleAR) Then ReDim Preserve pOutSimpleAR(al + 20)
                key = Mid(sPS, k, 1)
                Select Case key
                    Case "a"        '====== key is array
                        ' next char 'value' ... points to number of elements 
                        slot = 1
                        '. find the number of elements 
                        i = InStr(k + 2, sPS, ":")
                        starti = k
                        If Mid(sPS, i + 1, 1) = "{" Then
                            '.  next char 'value' ... includes array and values for that embedded array of elements and embedded elements
                            'it ends with } after a ; so Instr... will not work in all cases
                            '.  if n elements = 6 then K value = 8 indicates the count duration and the start of the array no matter what
                            '.  find the end parenthesis by counting parenthesis with the start parenthesis pair being counted
                            s = 1
                            '.  loop thru chars starting at first char after the count digit
                            For i = i + 2 To Len(sPS)
                                '.  Then skip over those embedded parenthesis-ed elements
                                If Mid(sPS, i, 1) = "{" Then
                                    '.  skip
                                    s = s + 1
                                ElseIf Mid(sPS, i, 1) = "}" Then
                                    s = s - 1
                                    If s = 0 Then Exit For
                                End If
                            Next i
                            '_______ check
                            sEndingParenthesisPos = i - 1
                            If s <> 0 Then
                                ai = -4   'unbalanced parenthesis
                                Call fnDebug("Parse PHP ARRAY Failed -4", 5, False, True, True, False)
                                Exit Function
                            End If
                        End If
                        '.  parse out the embedded array
                        sub1str = Mid(sPS, starti, sEndingParenthesisPos - starti + 2)
                        ' j is passed as pHowManyPtr, so the nested call's p = j and its rows
                        ' start at that element's row.
                        If Not ParsePHPArray(sub1str, pOutPHPComplexAR, pOutSimpleAR, j) Then
                            ai = -3 'embedded parsing did not succeed, but think successfully leaves the pointer at the ; after the previous value
                            Call fnDebug("Parse PHP ARRAY Failed -3", 5, False, True, True, False)
                            Exit Function
                        End If

                        ' The matching "}" is at sEndingParenthesisPos + 1, so k resumes on the
                        ' character after it.
                        k = sEndingParenthesisPos + 2 '    move the pointer past the  value's ending parenthlesis  + ; characters
                        i = i
                        Exit While ' an array is this element's value

                    Case "s"
                        ' For s:5:"hello"; k moves from "s" to the length digits; the value then
                        ' runs from after the next ":" for the declared length plus its quotes,
                        ' and the surrounding quotes are removed.
                        k = k + 2 ' set k pointer to begin the length of the element value 
                        i = InStr(k, sPS, ":")
                        If i = 0 Then
                            ai = -5
                            Call fnDebug("Parse PHP ARRAY Failed -5", 5, False, True, True, False)
                            Exit Function
                        End If
                        sNum = Mid(sPS, k, i - k)
                        iLen = Val(sNum)

                        k = i + 1 'set pointer at the first char of the key value
                        i = k + iLen + 2
                        sVal = Mid(sPS, k, i - k)
                        If Right(sVal, 1) = """" And Left(sVal, 1) = """" Then
                            sVal = Mid(sVal, 2, Len(sVal) - 2)
                        End If

                        k = i + 1 'set pointer at the first char of the next key - item name
                        '. write the key/value pairs to the proper array slot 

                        pOutPHPComplexAR(p + j, slot) = sVal
                        pOutSimpleAR(al) = sVal
                        al = al + 1
                        If slot = 1 Then slot = 2 Else slot = 1 : Exit While ' key in slot 1, its value in slot 2, then the next element

                    Case "i", "d"
                        '_____________ an integer or float use these values
                        k = k + 2
                        i = InStr(k, sPS, ";")
                        If i = 0 Then
                            ai = -7
                            Call fnDebug("Parse PHP ARRAY Failed -7", 5, False, True, True, False)
                            Exit Function
                        End If
                        sVal = Mid(sPS, k, i - k)

                        pOutPHPComplexAR(p + j, slot) = sVal
                        pOutSimpleAR(al) = sVal
                        al = al + 1
                        k = i + 1
                        If slot = 1 Then slot = 2 Else slot = 1 : Exit While

                    Case Else
                        i = InStr(k, sPS, ";")
                        If i = 0 Then Exit While
                        k = i + 1
                        If MyTesting Then GoTo L8
                End Select
            End While
        Next j

L8:
        ' Each return lowers the depth; it is clamped at 0 so the next top-level call starts
        ' fresh.
        ai = ai - 1
        If ai < 0 Then ai = 0
        'end of recursion
        If ai = 0 Then
        End If
        ParsePHPArray = True
        Exit Function
L9:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Parse Php Array err=" & Ern & " " & Erd
        If MyTesting Then Stop : ai = -2 : Exit Function : Resume
        ai = -4
        If MyTesting Then Stop : ai = -2 : Resume
        Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

End Module
