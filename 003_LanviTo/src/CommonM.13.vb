' Shared helpers for a Windows Forms program: walking nested controls, hiding a form to return to
' the main form, picking and reading files from a folder, gathering numbered controls into lists,
' cleaning file names and pulling values out of tag-formatted text. Most routines use one error
' pattern through the shared Ern, Erd and Msg variables: record the error, stop and retry the
' failing line when MyTesting is True, otherwise log it and continue or exit. The MakeCtlArray
' overloads depend on controls named _name_index. GetTagData works on 1-based positions as InStr
' and Mid do, and returns where it found things through ByRef pointers so a caller can keep
' scanning.
Imports System.IO
Imports DevDefined.OAuth.Framework
Imports MiscSupport

Partial Module CommonM


    ' This is a way to thread through a windows screen with many containers
    ' to extract the controls from a window.
    Sub DoSetResize(ByVal pCTL As Control)

        ' Each control with children has its Controls collection walked recursively, so containers
        ' nested at any depth are reached depth first; leaf controls end the recursion.
        If pCTL.HasChildren = True Then
            For Each CTL In pCTL.Controls
                DoSetResize(CTL)
            Next
        End If

    End Sub

    Sub DoReturn(ByRef pForm As Object)

        Dim myFormName As String = ""

        On Error GoTo ErrorHandler

        ' The name is captured before hiding so the error message below can say which form failed.
        myFormName = pForm.name
        pForm.Hide()
        ' Hiding the form and raising frmMain hands control back to the main window without
        ' closing the form, so it can be shown again later.
        My.Forms.frmMain.BringToFront()

Finished:

        Exit Sub

ErrorHandler:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Return Err=" & Ern & " " & Erd & " form=" & myFormName
        fnDebug(Msg, 5, False, True, True, False)
        If MyTesting = True Then
            Stop
            ' While testing, Resume re-runs the failing line after the debugger stop; otherwise
            ' Resume Finished leaves the sub after logging.
            Resume
        End If
        Resume Finished
    End Sub

    Function GetNewestFileDataByName(ByVal pFolder As String, ByRef pOutFilesAR() As String, Optional ByVal pPattern As String = "*.*", Optional ByRef pOutReason As String = "") As String

        Dim myFS As System.IO.FileInfo
        Dim i As Integer = 0
        Dim mySrch As String = ""
        Dim myData As String = ""

        On Error GoTo ErrorHandler

        Dim myDir As New System.IO.DirectoryInfo(pFolder)

        Dim mySrchOpts As SearchOption = SearchOption.TopDirectoryOnly

        Dim myFiles As System.IO.FileInfo() = myDir.GetFiles(pPattern)

        Dim myFile As System.IO.FileInfo

        Dim myDesiredFN As String = ""

        ' The newest file is chosen by the greatest file name in string comparison, not by file
        ' date, so names need sortable stamps: "data_3" beats "data_20" because "3" sorts after
        ' "2".
        For Each myFile In myFiles
            If myFile.Name > myDesiredFN Then
                myFS = myFile
                myDesiredFN = myFile.Name
            End If
        Next

        If myFS IsNot Nothing Then
            ' The file is read only when the caller passes a non-empty pOutFilesAR; with no
            ' matching file or an empty array the result is "".
            If pOutFilesAR IsNot Nothing AndAlso pOutFilesAR.Length > 0 Then
                myData = File.ReadAllText(myFS.FullName)
            End If
        End If

        Return myData

ErrorHandler:

        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Get Newest File Data Err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If
        ' After logging, control reaches End Function without a Return, so the caller gets the
        ' function's default value, Nothing, and the reason in pOutReason.
        fnDebug(pOutReason, 5, False, True, True, False)
    End Function

    Public Sub MakeCtlArray(ByRef pCtl As ToolStripMenuItem,
                            ByRef pListOf As List(Of ToolStripMenuItem),
                            ByVal pNo As Integer, ByVal pMainControl As Control)

        Dim i As Integer = 0
        Dim myBaseName As String = ""
        Dim myFriendly As String = ""


        Dim myT As Object = Nothing

        On Error GoTo ErrorHandler

        ' For a name like "_mnuViews_0" the split gives "", "mnuViews", "0", so index 1 is the
        ' base name; a name without "_" raises an error that the handler logs before Resume Next
        ' continues.
        Dim myAR() As String = Split(pCtl.Name, "_")

        myFriendly = myAR(1)

        ' A fresh list is built each call and holds these nine FormMain items in order, so list
        ' index k is _mnuViews_k.
        pListOf = New List(Of ToolStripMenuItem)

        pListOf.Add(FormMain._mnuViews_0)
        pListOf.Add(FormMain._mnuViews_1)
        pListOf.Add(FormMain._mnuViews_2)
        pListOf.Add(FormMain._mnuViews_3)
        pListOf.Add(FormMain._mnuViews_4)
        pListOf.Add(FormMain._mnuViews_5)
        pListOf.Add(FormMain._mnuViews_6)
        pListOf.Add(FormMain._mnuViews_7)
        pListOf.Add(FormMain._mnuViews_8)

Finished:

        Exit Sub

ErrorHandler:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Make Ctl Arry (2) Err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If
        fnDebug(Msg, 5, False, True, True, False)
        Resume Next
    End Sub

    Public Sub MakeCtlArray(ByRef pCtl As Control,
                            ByRef pListOf As Object,
                            ByVal pNo As Integer, ByVal pMainControl As Control)

        Dim i As Integer = 0
        Dim myBaseName As String = ""
        Dim myFriendly As String = ""

        Dim myControls() As Control
        Dim myT As Object = Nothing

        On Error GoTo ErrorHandler

        Dim myAR() As String = Split(pCtl.Name, "_")

        myFriendly = myAR(1)

        ' CheckedListBox is tested before ListBox because it derives from ListBox; swapping them
        ' would give a CheckedListBox a List(Of ListBox). An unmatched type shows a message and
        ' exits with pListOf left as it was.
        If TypeOf pCtl Is ComboBox Then
            pListOf = New List(Of ComboBox)
        ElseIf TypeOf pCtl Is TextBox Then
            pListOf = New List(Of TextBox)
        ElseIf TypeOf pCtl Is CheckBox Then
            pListOf = New List(Of CheckBox)
        ElseIf TypeOf pCtl Is RadioButton Then
            pListOf = New List(Of RadioButton)
        ElseIf TypeOf pCtl Is Label Then
            pListOf = New List(Of Label)
        ElseIf TypeOf pCtl Is CheckedListBox Then
            pListOf = New List(Of CheckedListBox)
        ElseIf TypeOf pCtl Is Button Then
            pListOf = New List(Of Button)
        ElseIf TypeOf pCtl Is GroupBox Then
            pListOf = New List(Of GroupBox)
        ElseIf TypeOf pCtl Is ListBox Then
            pListOf = New List(Of ListBox)
        ElseIf TypeOf pCtl Is DateTimePicker Then
            pListOf = New List(Of DateTimePicker)
        Else
            MsgBox("Unknown control type for " & pCtl.Name)
            Exit Sub
        End If

        ' The loop runs from 0 to pNo inclusive and searches all nested children; missing indices
        ' are skipped, so with "_txtQty_2" absent and pNo = 3 the list has three entries and index
        ' 2 holds "_txtQty_3".
        For i = 0 To pNo
            myBaseName = "_" & myFriendly & "_" & i
            myControls = pMainControl.Controls.Find(myBaseName, True)
            If myControls Is Nothing OrElse myControls.Length = 0 Then
            Else
                CTL = myControls(0)
                pListOf.Add(CTL)
            End If
        Next

Finished:

        Exit Sub

ErrorHandler:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Make Ctl Arry (2) Err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If
        fnDebug(Msg, 5, False, True, True, False)
        Resume Next
    End Sub

    Public Sub MakeCtlArray(ByVal pName As String,
                            ByRef pListOf As Object,
                            ByVal pNo As Integer, ByVal pControl As Control)

        Dim i As Integer = 0
        Dim myBaseName As String = ""
        Dim myFriendly As String = ""

        Dim myControls() As Control
        Dim myT As Object = Nothing

        On Error GoTo ErrorHandler

        ' Unlike the other overloads, the base name is given directly and pListOf is not created
        ' here; the caller must pass a list, or each Add fails, is logged, and the loop goes on
        ' through Resume Next.
        myFriendly = pName

        For i = 0 To pNo
            myBaseName = "_" & myFriendly & "_" & i
            myControls = pControl.Controls.Find(myBaseName, True)
            If myControls Is Nothing OrElse myControls.Length = 0 Then
            Else
                CTL = myControls(0)
                pListOf.Add(CTL)
            End If
        Next

Finished:

        Exit Sub

ErrorHandler:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Make Ctl Arry Err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If
        fnDebug(Msg, 5, False, True, True, False)
        Resume Next
    End Sub

    Function GetFilesFromDirectory(ByVal pPath As String,
            Optional ByVal pPattern As String = "*.*",
            Optional ByVal pSearchOpts As System.IO.SearchOption = System.IO.SearchOption.TopDirectoryOnly,
            Optional ByRef pOutFNAR() As String = Nothing,
            Optional ByRef pOutReason As String = "") As String()

        ' Calls System.IO.FileInfo returns Array of Full File names

        Dim f As Integer = 0
        Dim n As Integer = 0
        Dim i As Integer = 0
        Dim myLastFN As String = ""
        Dim myTestFor As String = ""

        Dim myFolderName As String = ""
        Dim myStr() As String
        Dim myFilesAR() As String = Nothing

        On Error GoTo ErrorHandler

        pOutFNAR = Nothing

        pPath = Trim(pPath)
        ' An empty or missing path sets pOutReason and returns Nothing, not an empty array.
        If pPath = "" Then
            pOutReason = "No Path"
        Else
            If Not My.Computer.FileSystem.DirectoryExists(pPath) Then
                pOutReason = "Path does not exist " & pPath
            Else

                ' Load the array with FNs
                With New DirectoryInfo(pPath)
                    Dim myFiles() As FileInfo = .GetFiles(pPattern, pSearchOpts)
                    ' With zero matching files ReDim to -1 yields empty arrays for both outputs.
                    ReDim myFilesAR(Myfiles.Count - 1)
                    ReDim pOutFNAR(Myfiles.Count - 1)
                    n = 0
                    myTestFor = "_" & qbCommonQBOV3.OAuthProfileFn
                    For Each mySingleFile In myFiles
                        myFilesAR(n) = mySingleFile.FullName
                        n = n + 1
                        ' pOutFNAR entries are filled only when OAuthProfileFn is set; otherwise
                        ' they stay Nothing.
                        If qbCommonQBOV3.OAuthProfileFn = "" Then
                        Else

                            ' See if the test is valid for part of the file name
                            myStr = Split(myFilesAR(n - 1), "\")
                            If myFilesAR(n - 1) = "" Then
                            Else
                                myLastFN = Split(myFilesAR(n - 1), "\").Last
                                ' The suffix "_" & OAuthProfileFn is cut by length alone: with
                                ' OAuthProfileFn "p.xml" (suffix 6 chars) the file "Shop_p.xml"
                                ' (10 chars) gives i = 4 and "Shop". A name shorter than the
                                ' suffix makes i negative, Left raises an error, and the handler
                                ' returns the entries filled so far.
                                i = myLastFN.Length - myTestFor.Length
                                pOutFNAR(n - 1) = Trim(Left(myLastFN, i))
                            End If
                        End If
                    Next
                End With
            End If
        End If

Finished:

        Return myFilesAR

ErrorHandler:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Files From Directory err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITIC" &
                             "AL" & t & t & t & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, False)
        Resume Finished
    End Function

    ''' <summary>
    ''' Each character of pSpecChar is replaced in turn, so "a/b:c" becomes "a_b_c"; an empty
    ''' pReplaceChr removes them instead, and an empty pSpecChar leaves the name unchanged.
    ''' </summary>
    Function MakeCleanFileName(ByVal pFn As String, Optional pSpecChar As String = "\/:*?""<>|", Optional pReplaceChr As String = "_") As String
        Dim i As Integer = 0
        Dim BadChr = ""
        Dim Out As String = pFn

        For i = 1 To Len(pSpecChar)
            Out = Replace(Out, Mid(pSpecChar, i, 1), pReplaceChr)
        Next


        Return Out
    End Function

    Function GetTagData(ByVal pS As String, ByVal pFnd As String, Optional ByVal pStartLng As Integer = 1, Optional pEndDlm As String = "<", Optional pEndTagDLM As String = ">", Optional ByRef pOutTagPtrLng As Integer = 0, Optional ByRef pOutEndPtrLng As Integer = 0, Optional ByRef pOutEndTagPtrLng As Integer = 0, Optional pFndAttribNotUsed As String = "", Optional pOrderIDAttrKW As String = "", Optional ByVal pSkipAttrbs As Boolean = False, Optional pDQ As String = """", Optional ByRef pOutFndPtr As Integer = 0) As String
        Dim i As Integer = 0
        Dim rsp As Integer = 0
        Dim myStartCut As Integer = 0
        Dim myEndPtr As Integer
        Dim myFirstPart As String = ""
        Dim mySecondPart As String = ""
        Dim mySrch As String = ""
        Dim mySrchAttrib As String = ""
        Dim myAttribWD As String = ""
        Dim myS As String = ""
        Dim myE As String = ""
        Dim myOut As String = ""
        Dim myEndDLMOutside As String = pEndTagDLM

        ' pStartLng is 1-based; if pFnd is absent the result is "" and every ByRef pointer keeps
        ' its incoming value.
        i = InStr(pStartLng, pS, pFnd)
        If i > 0 Then
            pOutFndPtr = i

            ' Get to start of value
            i += Len(pFnd)

            ' Set both EndDLM and EndTagDLM
            If Right(pS, Len(myEndDLMOutside)) = myEndDLMOutside Then
            Else
                rsp = InStr(i, pS, myEndDLMOutside)
            End If
            myS = pEndDlm
            If pSkipAttrbs = True Then
                ' With pSkipAttrbs the value starts after the next ">", so pFnd can be an open tag
                ' such as "<Item" that carries attributes.
                i = InStr(i, pS, ">") + 1
            End If

            myAttribWD = pS

            If pOrderIDAttrKW = "" Then
            Else
                ' See if the attribute is there
                ' <Name OrderID="1"/> or <Name OrderID="1">...</Name>
                rsp = InStr(i, pS, ">")
                myStartCut = 1
                i -= 1
                mySrchAttrib = " " & pOrderIDAttrKW & "=" & pDQ
                ' For pS = <Name OrderID="1"/>, pFnd "<Name" and keyword OrderID, the match is at
                ' 6, the quote at 15 sets i = 16, the closing quote at 17 ends the value, and "1"
                ' is returned.
                rsp = InStr(i, pS, mySrchAttrib)
                Dim L As Integer = rsp - 1
                ' Found the attribute
                ' Now look for the closing double quote
                If rsp > 0 Then
                    ' Found the closing double quote
                    myStartCut = InStr(rsp, pS, pDQ) + 1
                    myEndDLMOutside = pDQ
                    i = myStartCut
                    myS = pDQ
                Else
                    ' Without the attribute, the step back is undone and the value starts right
                    ' after pFnd.
                    i += 1
                End If
            End If
            rsp = InStr(i, pS, pEndTagDLM)
            ' Testing if this fixes a problem with "<" in a tagvalue you are searching for. Like a lineitemref with a quote.
            myEndPtr = InStr(i, pS, myS)
            ' When no pEndDlm follows, the next pEndTagDLM ends the value instead; if neither is
            ' found the result is "" and only pOutFndPtr is set.
            If myEndPtr = 0 Then
                myEndPtr = rsp
            End If
            If myEndPtr > 0 Then
                ' For "<Qty>5</Qty>" with pFnd "<Qty>", i = 6 and the "<" at 7 gives "5", with
                ' pOutTagPtrLng 6, pOutEndPtrLng 7 and pOutEndTagPtrLng 8.
                myOut = Mid(pS, i, myEndPtr - i)
                pOutTagPtrLng = i
                pOutEndPtrLng = myEndPtr
                pOutEndTagPtrLng = myEndPtr + Len(myEndDLMOutside)
            End If
        End If
        Return myOut
    End Function


End Module
