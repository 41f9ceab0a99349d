' Shared helpers for the forms. They read a numeric index from a control's name, keep one flat
' list of every control per form, choose a field delimiter, format dates, show the busy state
' while settings are saved and change font sizes down a control tree. CreateCtlCollection fills
' FormsAR and CtlCollectionAR, and GetARCollNdxFromFormName searches them afterwards. Error
' handlers record the failure in the module-level Ern, Erd and Msg and log it through fnDebug or
' ErrorMsgProcessing. When MyTesting is set they Stop and then Resume, which runs the failing
' statement again.
Option Explicit On

Imports Microsoft.visualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports LanviTo.aLanviToM

Partial Module CommonM

    ''' <summary>
    ''' Reads a number from control names of the form "_prefix_number" and returns -1 for any other
    ''' name. For example, "_txtAmt_12" has its second underscore at position 8, so the text after
    ''' it is "12" and 12 is returned.
    ''' </summary>
    Public Function GetCTLIndex(pCTL As Control) As Int16
        Dim L As Integer = 0
        Dim R As Integer = 0
        Dim N As Integer = 0
        Dim j As Integer = 0
        Dim ItemNdx As Int32 = 0
        Dim Last5 As String = ""
        Dim ULX As String = ""
        Const ULX_P1 As String = "_Customer_"
        Const ULX_P2 As String = "Amt_"
        Dim S As String = ""
        Const Delim As Char = vbTab
        Dim ST As String
        Dim RES As String = ""
        Dim EN As String = ""
        Dim RESEN As String = ""
        Dim RND As String = ""
        Dim CTLName As String = ""

        CTLName = pCTL.Name
        ' Names that do not start with an underscore are never treated as indexed, so the search
        ' below can begin at position 2 and skip the leading underscore.
        If Microsoft.VisualBasic.Left(CTLName, 1) <> "_" Then
            Return -1
        End If

        ' If there is no second underscore, InStr gives 0 and Mid returns the whole name from
        ' position 1. That text starts with "_", so it is not numeric and the result is -1.
        L = InStr(2, CTLName, "_", CompareMethod.Binary)
        ULX = Mid(CTLName, L + 1)
        If IsNumeric(ULX) = True Then
            Return Val(ULX)
        End If

        Return -1

    End Function

    Public Function GetARCollNdxFromFormName(pName As String) As Int16
        Dim ThisCtl As Control
        Dim FormNdx As Int16 = 0

        On Error GoTo ErrorHandler

        WhereAT = "Get AR Coll Ndx from From Name Enter " & pName
        ' Walks each form slot in order. Slots that are Nothing are skipped before counting, so
        ' the result is the 1-based position among non-empty slots.
        For Each kvp In CtlCollectionAR
            If IsNothing(kvp) = True Then
                Continue For
            End If
            ' The counter goes up before the Count check, so a slot with an empty collection still
            ' takes a position even though it can never match.
            FormNdx = FormNdx + 1
            If kvp.Count <= 0 Then
                Continue For
            End If
            ' Compares against item 1 of the slot, which CreateCtlCollection fills with the form
            ' itself when it sets up a new slot. The match ignores case.
            ThisCtl = kvp(1)
            If UCase(pName) = UCase(ThisCtl.Name) Then
                Return FormNdx
            End If
        Next kvp

        WhereAT = "Get AR Coll Ndx from From Name Exit " & pName
        ' A result of 0 means no slot holds a form with that name. An error that is logged outside
        ' testing also ends the function with 0.
        Return 0
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get AR Coll Ndx From Form Name Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting = True Then Stop : Resume
        Call fnDebug(Msg, 5, False, True, True, False)

    End Function
    ''' <summary>
    ''' Adds pCtl's descendants to one form slot in depth-first order, each control just before its
    ''' own children. For a form F holding panel P with button B and label L, the slot ends up with
    ''' F, P, B, L. The first call passes only the form, and the recursive calls pass the slot index
    ''' they found.
    ''' </summary>
    Public Function CreateCtlCollection(pCtl As Control, Optional pFormNdx As Int16 = -3) As Control
        Dim ThisCtl As Control
        Dim N As Integer = 0
        Dim FormName As String = ""
        ' These Static values are shared by every call, recursive or not. pDepth counts the
        ' nesting level, and pLastCtlName and pLastCompileN record the container and child
        ' position reached most recently.
        Static pLastCtlName As String = ""
        Static pDepth As Integer = 0
        Static pLastCompileN As Integer = 0
        Dim LastCollecFormCct As Integer = -3
        Dim pFormNdx2 As Int16 = -9391

        On Error GoTo ErrorHandler

        N = 0
        LastCollecFormCct = -3
        If pFormNdx > -1 Then
            pFormNdx2 = pFormNdx
        Else
            ' Looks for a registered form with the same name. N counts only non-empty entries, and
            ' LastCollecFormCct keeps the count reached at the first empty entry so that slot can
            ' be reused.
            For Each FRM In FormsAR
                If IsNothing(FRM) = True Then
                    If LastCollecFormCct < 0 Then LastCollecFormCct = N
                Else
                    If pCtl.Name = FRM.Name Then
                        pFormNdx2 = N
                        Exit For
                    End If
                    N = N + 1
                End If
            Next FRM
            ' The form is not registered yet. A control that is not a Form is reported through
            ' CloseWmsg, and then a slot is prepared for it.
            If pFormNdx2 < 0 Then
                If TypeOf pCtl Is Form = False Then
                    Call CloseWmsg("First ctl is not a form, Ctl=" & pCtl.Name)
                End If
                ' The three parallel arrays are grown together so that they keep the same bounds
                ' and a form, its control list and its index stay at matching positions.
                If N > UBound(CtlCollectionAR) Then
                    ReDim Preserve FormsAR(N + 1)
                    ReDim Preserve CtlCollectionAR(N + 1)
                    ReDim Preserve FormsNdxAR(N + 1)
                    Call CollectionClear(CtlCollectionAR(N + 1))
                End If
                If LastCollecFormCct < 0 Then LastCollecFormCct = N
                ' Registers the control in the chosen slot, clears any list left there and adds
                ' the control as the first item. GetARCollNdxFromFormName depends on that first
                ' item.
                FormsAR(LastCollecFormCct) = pCtl
                Call CollectionClear(CtlCollectionAR(LastCollecFormCct))
                Call CtlCollectionAR(LastCollecFormCct).Add(pCtl)
                pFormNdx2 = LastCollecFormCct
            End If
        End If
        pDepth = pDepth + 1
        LastCollecFormCct = pLastCompileN
        ' The loop resumes at the saved position only when this container is the same one recorded
        ' last. For any other container it starts at child 0.
        If pLastCtlName <> pCtl.Name Then
            LastCollecFormCct = 0
        End If
        For N = LastCollecFormCct To pCtl.Controls.Count - 1
            pLastCompileN = N + 1
            ThisCtl = pCtl.Controls(N)
            FormName = ThisCtl.Name
            pLastCtlName = pCtl.Name
            CtlCollectionAR(pFormNdx2).Add(ThisCtl)
            If ThisCtl.Controls.Count > 0 Then
                ' Recurses into containers so that nested controls join the same slot. The value
                ' returned is not used, because ThisCtl is reassigned at the start of the next
                ' pass.
                ThisCtl = CreateCtlCollection(ThisCtl, pFormNdx2)
            End If
        Next N
        pLastCompileN = -998
        pDepth = pDepth - 1
        N = CtlCollectionAR(pFormNdx2).Count
        ' pLastCtlName is cleared only when the outermost call finishes, so the next top-level
        ' build starts fresh.
        If pDepth = 0 Then
            pLastCtlName = ""
        End If
        pLastCompileN = 0
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Create Ctl Collection Err=" & Ern & " hex(" & Hex(Ern) & ") " & Erd
        If MyTesting = True Then Stop : Resume
        Call ErrorMsgProcessing.DoErrorsNoReturn(Msg, Crit, _
               MsgYesNo, vbYesNo, 7, False, False, True, False)
    End Function
    ''' <summary>
    ''' Trims pS and makes sure it ends with pEndWith, which is "/" by default. An empty or
    ''' all-space string comes back as "". For example, "a/b " becomes "a/b/", and "a/b/" is
    ''' returned unchanged.
    ''' </summary>
    Public Function slashAddBack(pS As String, Optional pEndWith As String = "/") As String

        pS = pS.Trim()
        If pS = "" Then
            Return pS
        End If
        If pS.EndsWith(pEndWith) = True Then
            Return pS
        Else
            Return pS & pEndWith
        End If

    End Function
    Public Function DecodePSWD(pPSWD As String) As String
        Dim DecdPSWDBad As String = pPSWD
        Dim I As Integer = 0
        Dim N As Integer = 0
        Dim PSWD As String = pPSWD
        Dim DePSWD As String = ""

        On Error GoTo ErrorHandler
        Return pPSWD
        If Len(pPSWD) = 0 Then Return DecdPSWDBad
        PSWD = pPSWD
        DePSWD = ""
        WhereAT = "De code pswd " & ThisStoreNdx & " " & WhereAT
        For I = 1 To Len(PSWD)
            WhereAT = "De code pswd " & ThisStoreNdx & "," & Mid(PSWD, I, 1)
            N = Asc(Mid(PSWD, I, 1)) - I
            DePSWD &= Chr(N)
        Next I

        If Len(pPSWD) - 9 < 1 Then
            Msg = "Password format error for store, index=" & ThisStoreNdx & ", len=" & Len(pPSWD)
            Call ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg,
                                                     MsgYesNo, vbYesNo, 7, False, False, True, False)
        Else
            DecodePSWD = Mid(DePSWD, 5, Len(pPSWD) - 9)
        End If
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "De code PSWD Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        Call ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg,
                                                      MsgYesNo, vbYesNo, 7, False, False, True, False)

    End Function
    Public Sub DoEvents()
        Application.DoEvents()
    End Sub
    Public Function GetDLM(pS As String) As String
        Dim N As Int16 = 0
        Dim RC As String = ""
        Dim S As String = ""
        Dim TabNdx As Integer = 0
        Dim CommaNdx As Integer = 0

        On Error GoTo ErrorHandler

        TabNdx = InStr(pS, vbTab)
        CommaNdx = InStr(pS, ",")
        ' A delimiter typed in the settings combo always wins. It is upper-cased and "[TAB]" is
        ' turned into a real tab. VB Trim removes only spaces, so the tab is kept.
        If Trim(frmSettings.cboDLM.Text) <> "" Then
            S = Trim(Replace(UCase(frmSettings.cboDLM.Text), "[TAB]", vbTab))
        Else
            ' With no setting, tab is chosen over comma when the sample contains both. If it
            ' contains neither, "" is returned.
            If TabNdx > 0 Then
                S = vbTab
            Else
                If CommaNdx > 0 Then
                    S = ","
                End If
            End If
        End If

        Return S

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get DLMD Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
    End Function

    ''' <summary>
    ''' True only for DBNull values such as empty database fields. A Nothing reference gives False.
    ''' </summary>
    Public Function IsNull(pV As Object) As Boolean

        Return IsDBNull(pV)

    End Function
    ''' <summary>
    ''' Builds year-month-day text with hyphens and two-digit month and day, so month 3 and day 7
    ''' give "-03-07". With pYY the year is cut to its last two digits, because the "00" format
    ''' still prints all four.
    ''' </summary>
    Public Function YYYYmmDD(ByRef pDate As Date, Optional ByRef pYY As Boolean = False) As String

        Dim SngYr As Int16 = 0
        Dim SngMo As Int16 = 0
        Dim SngDa As Int16 = 0
        Dim YR As String = ""
        Dim D As String = ""
        Dim S As String
        Dim MO As String
        Dim X As String
        Dim A As String
        Dim Y As String

        If pYY = True Then
            A = pDate.Year().ToString("00")
            If Len(A) > 2 Then A = Right(A, 2)
            Y = A
        Else
            Y = pDate.Year().ToString("0000")
        End If
        A = pDate.Month().ToString("00")
        X = pDate.Day().ToString("00")
        D = Y & "-" & A & "-" & X

        Return D

    End Function
    Public Function YYYYmmDDTime(ByRef pDate As Date, Optional ByRef pYY As Boolean = False, Optional ByVal pSep As String = "T") As String

        Dim SngYr As Int16 = 0
        Dim SngMo As Int16 = 0
        Dim SngDa As Int16 = 0
        Dim YR As String = ""
        Dim D As String = ""
        Dim S As String
        Dim MO As String
        Dim X As String
        Dim A As String
        Dim Y As String
        Dim H As String = ""
        Dim M As String = ""
        Dim Sc As String = ""

        If pYY = True Then
            A = pDate.Year().ToString("00")
            If Len(A) > 2 Then A = Right(A, 2)
            Y = A
        Else
            Y = pDate.Year().ToString("0000")
        End If
        A = pDate.Month().ToString("00")
        X = pDate.Day().ToString("00")
        H = pDate.Hour().ToString("00")
        M = pDate.Minute().ToString("00")
        Sc = pDate.Second().ToString("00")
        ' Adds 24-hour time after pSep. The default "T" gives the ISO 8601 layout
        ' "yyyy-MM-ddTHH:mm:ss" with no time zone, and passing " " puts a space between the date
        ' and the time instead.
        D = Y & "-" & A & "-" & X & pSep & H & ":" & M & ":" & Sc

        Return D

    End Function
    Public Sub DoPayForRenewal(Optional ByRef pOutReason As String = "")
        Dim N As Int32 = thisPV
        Dim S As String = ""

        ' A value below 2 in thisPV falls back to ProductDBPV. The result is then kept at 0 or
        ' more because it indexes pvLevelsAR.
        If N < 2 Then N = ProductDBPV
        If N < 0 Then N = 0
        S = "https://www.LorveTor.example/ZenCart/index.php?main_page=product_info&" & _
            "cPath=77&products_id=" & 299 & "&opt=" & _
            pvLevelsAR(N)
        ' Opens the built web address through the shell, which normally hands it to the default
        ' browser.
        retB = ShellExecute(0, Nothing, S, Nothing, AaaTeXEXEPath, SW_SHOWNORMAL)
    End Sub
    ''' <summary>
    ''' True restores the normal cursor and re-enables saving. False shows the wait cursor and
    ''' disables both buttons, so they cannot be clicked again during a long operation.
    ''' </summary>
    Public Function SetCtls(ByVal pTF As Boolean) As Boolean

        If pTF = True Then
            FormMain.Cursor = Cursors.Default
        Else
            FormMain.Cursor = System.Windows.Forms.Cursors.WaitCursor

        End If
        ' Go stays off while the licence checks have disabled the controls (DisableCtls).
        FormMain.cmdGo.Enabled = pTF And Not aLanviToM.DisableCtls
        FormMain.cmdSaveSettings.Enabled = pTF

    End Function
    Public Sub DoSaveSettings(ByRef pForm As Object)
        Dim FormName As String = ""
        Dim ThisForm As Form
        Dim Vis As Boolean
        Dim R As Boolean

        On Error GoTo ErrorHandler

        FormName = pForm.name
        Call SetCtls(False)

        ' iniChanged is set before SaveSettings is called, so the save runs even if nothing was
        ' edited. pForm is used only to name the form in error messages.
        iniChanged = True
        Call SaveSettings(Nothing, False, "")
        Call SetCtls(True)

GetOut:
        Exit Sub

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Save Settings Err=" & Ern & " " & Erd & " form=" & FormName
        If MyTesting = True Then Stop : Resume
        Call fnDebug(Msg, 5, False, True, True, False)
        ' The controls are re-enabled on the error path too. Without this the screen would stay in
        ' the busy state after a failed save.
        Call SetCtls(True)

        Resume GetOut

    End Sub
    Public Sub DoFormScreenChanged(ByRef pForm As Object, ByRef LastSize As Size)
        Dim N As Integer = 0
        Dim FormName As String = ""

        If MainComplete = False Then Exit Sub
        On Error GoTo ErrorHandler
        Exit Sub

        FormName = pForm.name
        If LastSize.Width <= 0 Then Exit Sub
        If LastSize.Height <= 0 Then Exit Sub

            '=================================================================
            '   Save Screen Dimension Changes
            '=================================================================
            pForm.ScreenWidthChange = pForm.Width - LastSize.Width
            pForm.ScreenWidthRatio = pForm.ScreenWidthChange / LastSize.Width
            pForm.ScreenHeightChange = pForm.Height - LastSize.Height
            pForm.ScreenHeightRatio = pForm.ScreenHeightChange / LastSize.Height

        If Math.Abs(pForm.ScreenWidthRatio) > 0.01 OrElse _
            Math.Abs(pForm.ScreenHeightRatio) > 0.01 Then
            Call DoChangeSize(pForm, pForm.ScreenHeightChange, pForm.ScreenHeightRatio, _
                           pForm.ScreenWidthChange, pForm.ScreenWidthRatio, pForm)
            LastSize = pForm.Size
        End If


GetOut:
        Exit Sub

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Form Screen Changed Err=" & Ern & " " & Erd & " form=" & FormName
        Call fnDebug(Msg, 5, False, True, True, False)
        If MyTesting = True Then Stop : Resume
        Resume GetOut

    End Sub
    ''' <summary>
    ''' This routine should change the size and location of each control but it does 
    ''' not seem to work.  So, it is not being called.
    ''' </summary>
    ''' <param name="pCTL">Control to change</param>
    Public Function DoChangeSize(pCTL As Control, ByVal pScreenHeightChange As Integer, ByVal pScreenHeightRatio As Double, _
                        ByVal pScreenWidthChange As Integer, ByVal pScreenWidthRatio As Double, _
                        Optional ByRef pForm As Form = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim OK As Boolean = False
        Dim L As Integer = 0
        Dim T As Integer = 0
        Dim X As Control

        On Error GoTo ErrorHandler
        Exit Function

        retB = 0
        pOutReason = ""
        If pCTL.HasChildren = True Then
            For Each CTL In pCTL.Controls
                If DoChangeSize(CTL, pScreenHeightChange, pScreenHeightRatio, pScreenWidthChange, pScreenWidthRatio) = False Then
                    GoTo GetOut
                End If
            Next CTL
        End If
        If TypeOf pCTL Is Form = False Then
            If pScreenHeightChange <> 0 Then
                pCTL.Height = pCTL.Height * (1 + pScreenHeightRatio)
                pCTL.Top = pCTL.Top * (1 + pScreenHeightRatio)
            End If
            If pScreenWidthChange <> 0 Then
                pCTL.Width = pCTL.Width * (1 + pScreenWidthRatio)
                pCTL.Left = pCTL.Left * (1 + pScreenWidthRatio)
            End If
        End If
OK = True
GetOut:
        If OK = False Or pOutReason <> "" Then
            If pForm IsNot Nothing Then
                pOutReason = pOutReason & " form=" & pForm.Name
            End If
            Call fnDebug("Do Change Size Exit " & OK & " " & pOutReason, 5, False, True, True, False)
        End If

        Return OK

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Do Change Size  Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        Call fnDebug(pOutReason, 5, False, True, True, False)
        Resume GetOut

    End Function
    ''' <summary>
    ''' This routine changes the font size of each control, including all child controls,
    ''' by pMult points. Forms themselves are not changed.
    ''' </summary>
    ''' <param name="pCTL">Control to change</param>
    ''' <param name="pMult">Points to add; negative to shrink; zero to do nothing.</param>
    Public Sub DoFontSize(pCTL As Control, pMult As Int16)
        Dim T As Integer = 0
        Dim L As Control

        ' Children are handled before this control's own size check. A control at a size limit
        ' therefore still has its descendants resized.
        If pCTL.HasChildren = True Then
            For Each CTL In pCTL.Controls
                DoFontSize(CTL, pMult)
            Next CTL
        End If

        ' Forms keep their font. Any font they pass on to children is replaced when each child
        ' gets its own new Font object below.
        If TypeOf pCTL Is Form = False Then
            If pMult <> 0 Then
                If pCTL.Font IsNot Nothing Then
                    ' The limits are checked before the change is added, so they stop further
                    ' changes but do not cap the result. A 21-point control with pMult 3 becomes
                    ' 24, and a 7-point control with pMult -2 becomes 5.
                    If pMult < 0 AndAlso pCTL.Font.Size <= 6 Then
                        Exit Sub
                    End If
                    If pMult > 0 AndAlso pCTL.Font.Size >= 22 Then
                        Exit Sub
                    End If
                    ' Keeps the family and style and changes only the size, because Font objects
                    ' cannot be changed in place and a new one must be assigned.
                    Dim FONT As New Font(pCTL.Font.Name, pCTL.Font.Size + pMult, pCTL.Font.Style)
                    pCTL.Font = FONT
                End If
            End If
        End If


    End Sub

End Module
