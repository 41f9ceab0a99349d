' Shows a custom message box and switches forms between topmost and normal z-order. MyBox copies
' its arguments into module globals and sets the label text on frmBox. It then calls
' frmBox.Logical_Form_Load and falls back to MyMsgBox when that returns False. Otherwise it shows
' the form and returns retB. SetWindowAlwaysOnTop and SetWindowNormal save a form's size and
' position, change only TopMost through the WinForms SetWindowPos, and then write the saved bounds
' back.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module BoxM

    ''' <summary>
    ''' These globals are overwritten by every MyBox call before frmBox loads, so they always hold
    ''' the most recent call's arguments.
    ''' </summary>
    Public gTtle As String
    Public gLbl As String
    Public gBtn As MsgBoxStyle
    Public gLft As Integer
    Public gTp As Integer
    Public gBoxAR() As String
    ''' <summary>
    ''' The gBoxAR parameter shadows the module field of the same name, so this method never assigns
    ''' the module-level array.
    ''' </summary>
    Public Function MyBox(ByRef pLab As String, ByRef pBtns As MsgBoxStyle, ByRef pTtle As String,
                          ByRef pTop As Integer, ByRef pLeft As Integer, ByRef gBoxAR() As String,
                          Optional ByRef pDontAskAgain As Boolean = False,
                          Optional ByRef pModal As Object = 1,
                          Optional ByRef pAdvanced As Boolean = False) As MsgBoxResult

        gLbl = pLab
        gBtn = pBtns
        gTtle = pTtle
        gLft = pLeft
        gTp = pTop

        ' This is set before Logical_Form_Load runs, so the flag is already in place while the
        ' form loads.
        bolDoDontAskAgain = pDontAskAgain

        frmBox.lbl(0).Text = pLab  'Text is at Index 0
        ' On a failed load the fallback box is shown and Exit Function returns the default
        ' MsgBoxResult value 0.
        If Not frmBox.Logical_Form_Load() Then
            MyMsgBox(pLab, pBtns, pTtle, Nothing, Nothing)
            Exit Function
        End If


        ' Nothing shows the form modelessly, and 1 (Modal, the default) shows it modally. Any
        ' other value, such as 0, also shows it modelessly.
        If IsNothing(pModal) Then
            frmBox.Show()
        Else
            If pModal = VB6.FormShowConstants.Modal Then
                VB6.ShowForm(frmBox, pModal, Nothing)
            Else
                frmBox.Show()
            End If
        End If

        ' After a modal show the form has closed before retB is read. After a modeless show retB
        ' is read immediately.
        MyBox = retB
    End Function

#Region "WIN32"
    ''' <summary>
    ''' The user32 call on the framework: hWndInsertAfter -1 puts the form above all windows, -2
    ''' takes that away; position and size change unless the SWP flags say not to. Returns 0 when
    ''' hwnd is not a form.
    ''' </summary>
    Function SetWindowPos(ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags_ As Integer) As Integer
        ' TryCast gives Nothing for a handle that maps to no control or to a control that is not a
        ' Form.
        Dim F As Form = TryCast(Control.FromHandle(New IntPtr(hwnd)), Form)
        If F Is Nothing Then Return 0
        ' Only -1 and -2 change TopMost; 0 and 1 leave z-order untouched.
        If hWndInsertAfter = conHwndTopmost Then F.TopMost = True
        If hWndInsertAfter = conHwndNoTopmost Then F.TopMost = False
        ' With wFlags_ = 3 (NoSize Or NoMove) both tests fail, so x, y, cx and cy are ignored.
        If (wFlags_ And conSwpNoMove) = 0 Then F.Location = New Point(x, y)
        If (wFlags_ And conSwpNoSize) = 0 Then F.Size = New Size(cx, cy)
        Return 1
    End Function

    Public Const conHwndTop As Short = 0
    Public Const conHwndBottom As Short = 1
    Public Const conHwndTopmost As Short = -1
    Public Const conHwndNoTopmost As Short = -2

    Public Const conSwpNoSize As Short = &H1S
    Public Const conSwpNoMove As Short = &H2S
    Public Const conSwpNoActivate As Short = &H10S
    Public Const conSwpShowWindow As Short = &H40S
    ''' <summary>
    ''' These repeat the values of conHwndTopmost and conHwndNoTopmost under other names.
    ''' </summary>
    Public Const HWND_TOPMOST As Short = -1
    Public Const HWND_NORMAL As Short = -2

    Public bolDoDontAskAgain As Boolean
    Public OnTopNow As Boolean

    Public bolDontAskAgain As Boolean

    Public Sub SetWindowAlwaysOnTop(ByRef pForm As Form)
        Dim L_height As Integer
        Dim L_Width As Integer
        Dim L_Top As Integer
        Dim L_Left As Integer

        With pForm

            ' The bounds round-trip through twips. At 15 twips per pixel, a width of 100 becomes
            ' 1500 and then 100 again.
            L_Width = VB6.PixelsToTwipsX(.Width)
            L_height = VB6.PixelsToTwipsY(.Height)
            L_Top = VB6.PixelsToTwipsY(.Top)
            L_Left = VB6.PixelsToTwipsX(.Left)

            ' The flags are 3, so the swapped twip values passed as x and y never reach Location.
            SetWindowPos(.Handle.ToInt32, conHwndTopmost, VB6.PixelsToTwipsY(.Top), VB6.PixelsToTwipsX(.Left), 0, 0, conSwpNoMove Or conSwpNoSize)

            .Height = VB6.TwipsToPixelsY(L_height)
            .Width = VB6.TwipsToPixelsX(L_Width)
            .Top = VB6.TwipsToPixelsY(L_Top)
            .Left = VB6.TwipsToPixelsX(L_Left)

        End With
    End Sub
    ''' <summary>
    ''' This mirrors SetWindowAlwaysOnTop but passes -2 so that TopMost is cleared.
    ''' </summary>
    Public Sub SetWindowNormal(ByRef pForm As Form)
        Dim L_height As Integer
        Dim L_Width As Integer
        Dim L_Top As Integer
        Dim L_Left As Integer

        With pForm

            L_Width = VB6.PixelsToTwipsX(.Width)
            L_height = VB6.PixelsToTwipsY(.Height)
            L_Top = VB6.PixelsToTwipsY(.Top)
            L_Left = VB6.PixelsToTwipsX(.Left)

            SetWindowPos(.Handle.ToInt32, conHwndNoTopmost, VB6.PixelsToTwipsY(.Top), VB6.PixelsToTwipsX(.Left), 0, 0, conSwpNoMove Or conSwpNoSize)

            .Height = VB6.TwipsToPixelsY(L_height)
            .Width = VB6.TwipsToPixelsX(L_Width)
            .Top = VB6.TwipsToPixelsY(L_Top)
            .Left = VB6.TwipsToPixelsX(L_Left)


        End With
    End Sub
#End Region

End Module
