' Shows a configurable message box. On load, DoIt reads the text, title, position and button
' settings held in BoxM, sizes the form from the label's line breaks, and lays out either the
' captions in BoxM.gBoxAR or standard OK/Yes/No/Cancel buttons in a row. A click passes the
' button's Tag to CommonM.retB, restores the saved cursor and hides or closes the form.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Friend Class frmBox
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Longest CRLF-terminated segment of the label text in characters, never below 80.
    ''' </summary>
    Dim Imax As Object
    Dim UboundBoxAR As Object
    Dim i As Object
    ''' <summary>
    ''' Index of the last button placed; DoVBNo and DoVBCancel position from it and the form width
    ''' multiplies by caNdx + 1.
    ''' </summary>
    Dim caNdx As Object
    ''' <summary>
    ''' Cursor in effect when DoIt ran, put back in cmds_Click.
    ''' </summary>
    Dim Mousey As Object

    ''' <summary>
    ''' Two 200-twip paddings added to the form width.
    ''' </summary>
    Private Const CapLenC As Short = CShort(200)
    Private Const LblLenC As Short = CShort(200)

    Private Sub cmds_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmds.Click
        Dim Index As Short = cmds.GetIndex(eventSender)
        ' Tag holds either a custom caption's index or a vbOK/vbYes/vbNo/vbCancel value.
        CommonM.retB = cmds(Index).Tag
        System.Windows.Forms.Cursor.Current = Mousey
        If BoxM.bolDoDontAskAgain = True Then
            ' Recorded only when the option was offered; CheckState 1 is Checked.
            BoxM.bolDontAskAgain = chkDontAskAgain.CheckState = 1
        End If
        If chkHide.CheckState = 1 Then
            Me.Hide()
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' 100 twips per character, e.g. "Cancel" gives 600.
    ''' </summary>
    Function CapLen(ByRef pCaption As Object) As Object
        Dim ln As Object
        ln = Len(pCaption)
        CapLen = ln * 100
    End Function

    Function Logical_Form_Load() As Boolean
        DoIt()
        Logical_Form_Load = True
    End Function

    Private Sub frmBox_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        DoIt()
    End Sub

    Private Function DoIt() As Boolean
        Dim Key1 As Object
        Dim key2 As Object
        Dim key3 As Object

        Key1 = 1
        Imax = 80
        Mousey = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        key2 = 0
        ' Each pass finds the next CRLF from Key1, counts it in key2 and measures the segment
        ' including the break, e.g. "abc"+CRLF+"de" gives key2 = 1 and length 5; text after the
        ' last break gives a negative difference, so it never raises Imax.
        Do While Key1 <> 0
            key3 = Key1
            Key1 = InStr(Key1, BoxM.gLbl, ("" & Chr(13) & Chr(10) & ""), 0)
            If Key1 > 0 Then
                Key1 = Key1 + Len(("" & Chr(13) & Chr(10) & ""))
                key2 = key2 + 1
            End If
            key3 = Key1 - key3
            If key3 > Imax Then Imax = key3
        Loop

        ' Only a form under 1400 twips is resized, to 340 twips per break plus three, e.g. 2
        ' breaks give 1700; the 1000-twip floor then applies.
        If VB6.PixelsToTwipsY(Me.Height) < 1400 Then
            Me.Height = VB6.TwipsToPixelsY((key2 + 3) * 340)
        End If
        If VB6.PixelsToTwipsY(Me.Height) < 1000 Then
            Me.Height = VB6.TwipsToPixelsY(1000)
        End If
        lbl(0).Height = VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(Me.Height) - 340))

        Me.Left = VB6.TwipsToPixelsX(BoxM.gLft)
        Me.Top = VB6.TwipsToPixelsY(BoxM.gTp)
        Me.UboundBoxAR = 0
        ' The label is Imax*100 twips wide, so the floor of 80 gives 8000.
        lbl(0).Width = VB6.TwipsToPixelsX(Imax * 100)

        Me.UboundBoxAR = 0
        caNdx = 0
        ' If gBoxAR is not an array the UBound error is ignored, leaving 0, so standard buttons
        ' are used; a one-element array takes that path too.
        On Error Resume Next
        UboundBoxAR = UBound(BoxM.gBoxAR)
        On Error GoTo 0

        If UboundBoxAR = 0 Then
            'nop
        Else
            cmds(caNdx).Visible = True
            cmds(caNdx).Text = BoxM.gBoxAR(caNdx)
            cmds(caNdx).Tag = caNdx
            cmds(caNdx).Width = VB6.TwipsToPixelsX(CapLen(cmds(caNdx).Text))
            cmds(caNdx).Left = lbl(0).Width
            For caNdx = 1 To UBound(BoxM.gBoxAR)
                If Len(BoxM.gBoxAR(caNdx)) = 0 Then
                    Exit For
                End If
                cmds.Load(caNdx)
                cmds(caNdx).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmds(caNdx - 1).Left) + VB6.PixelsToTwipsX(cmds(caNdx - 1).Width))
                cmds(caNdx).Visible = True
                cmds(caNdx).Text = BoxM.gBoxAR(caNdx)
                cmds(caNdx).Tag = caNdx
                cmds(caNdx).Width = VB6.TwipsToPixelsX(CapLen(cmds(caNdx).Text))
            Next caNdx
            ' A full loop leaves caNdx at UBound + 1 and Exit For leaves the empty entry's index,
            ' so subtracting 1 gives the last visible button either way.
            caNdx = caNdx - 1

            GoTo ErrorOutT
        End If
        cmds(caNdx).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(lbl(0).Width) + 200)
        ' Critical shows only OK; Yes sets caNdx to 0, so No and Cancel follow at 1 and 2.
        Select Case BoxM.gBtn
            Case MsgBoxStyle.Critical
                DoVBOK()
            Case MsgBoxStyle.YesNo
                DoVBYes()
                DoVBNo()
            Case MsgBoxStyle.YesNoCancel
                DoVBYes()
                DoVBNo()
                DoVBCancel()
            Case Else 'msgBtnOK
                DoVBOK()
        End Select

ErrorOutT:

        If BoxM.bolDoDontAskAgain = True Then
            BoxM.bolDontAskAgain = False
            chkDontAskAgain.Visible = True
            ' The check box sits at the current bottom edge and the form grows by its height plus
            ' 700 twips.
            chkDontAskAgain.Top = Me.Height
            chkDontAskAgain.CheckState = System.Windows.Forms.CheckState.Unchecked
            Me.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.Height) + VB6.PixelsToTwipsY(chkDontAskAgain.Height) + 700)
        End If

        BoxM.SetWindowAlwaysOnTop(Me)

        ' All buttons count at button 0's width, e.g. label 8000, button 400 and three buttons
        ' give 1200 + 8000 + 400 = 9600 twips.
        Me.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmds(0).Width) * (caNdx + 1) + VB6.PixelsToTwipsX(lbl(0).Width) + CapLenC + LblLenC)

        ' An empty title keeps the designed caption; the version suffix is appended either way.
        If Len(BoxM.gTtle) > 0 Then
            Me.Text = BoxM.gTtle
        End If
        lbl(0).Text = BoxM.gLbl
        Me.Text = Me.Text & " V" & CommonM.AppVer
        DoIt = True
    End Function 'DoIt

    Sub DoVBOK()
        cmds(caNdx).Visible = True
        cmds(caNdx).Text = "OK"
        cmds(caNdx).Tag = vbOK
    End Sub

    Sub DoVBYes()
        caNdx = 0
        cmds(caNdx).Visible = True
        cmds(caNdx).Text = "Yes"
        cmds(caNdx).Tag = vbYes
    End Sub

    Sub DoVBNo()

        ' Unlike the custom path, no control is loaded here before it is placed.
        caNdx = caNdx + 1
        cmds(caNdx).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmds(caNdx - 1).Left) + VB6.PixelsToTwipsX(cmds(caNdx - 1).Width))
        cmds(caNdx).Visible = True
        cmds(caNdx).Tag = vbNo
        cmds(caNdx).Text = "No"
    End Sub

    Sub DoVBCancel()
        caNdx = caNdx + 1
        cmds(caNdx).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmds(caNdx - 1).Left) + VB6.PixelsToTwipsX(cmds(caNdx - 1).Width))
        cmds(caNdx).Visible = True
        cmds(caNdx).Tag = vbCancel
        cmds(caNdx).Text = "Cancel"
    End Sub
End Class
