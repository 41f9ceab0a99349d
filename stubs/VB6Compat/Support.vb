' Stand-in for the support functions of the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.VB6.Support).
Imports System.Drawing
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.Compatibility.VB6

  Public Enum FormShowConstants
    Modeless = 0
    Modal = 1
  End Enum

  Public Module Support

    Private mTwipsPerPixelX As Double = 0
    Private mTwipsPerPixelY As Double = 0

    ' 1440 twips to the inch; pixels per inch from the screen, 96 where no screen answers.
    Private Sub GetTwipsPerPixel()
      If mTwipsPerPixelX <> 0 Then Exit Sub
      Dim dpiX As Double = 96, dpiY As Double = 96
      Try
        Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
          If g.DpiX > 0 Then dpiX = g.DpiX
          If g.DpiY > 0 Then dpiY = g.DpiY
        End Using
      Catch
      End Try
      mTwipsPerPixelX = 1440 / dpiX
      mTwipsPerPixelY = 1440 / dpiY
    End Sub

    Private Function TwipsPerPixelX() As Double
      GetTwipsPerPixel()
      Return mTwipsPerPixelX
    End Function

    Private Function TwipsPerPixelY() As Double
      GetTwipsPerPixel()
      Return mTwipsPerPixelY
    End Function

    Public Function TwipsToPixelsX(ByVal X As Double) As Double
      Return X / TwipsPerPixelX()
    End Function

    Public Function TwipsToPixelsY(ByVal Y As Double) As Double
      Return Y / TwipsPerPixelY()
    End Function

    Public Function PixelsToTwipsX(ByVal X As Double) As Double
      Return X * TwipsPerPixelX()
    End Function

    Public Function PixelsToTwipsY(ByVal Y As Double) As Double
      Return Y * TwipsPerPixelY()
    End Function

    ' VB6 Format: the .NET Format does the numeric and date patterns the callers use.
    Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
      If Expression Is Nothing OrElse TypeOf Expression Is DBNull Then Return ""
      If TypeOf Expression Is String AndAlso Style <> "" AndAlso IsNumeric(Expression) Then
        Expression = CDbl(Expression)
      End If
      Return Strings.Format(Expression, Style)
    End Function

    ' A copy of the array (elements copied one level deep), or Nothing for Nothing.
    Public Function CopyArray(ByVal SourceArray As Array) As Array
      If SourceArray Is Nothing Then Return Nothing
      Return DirectCast(SourceArray.Clone(), Array)
    End Function

    Public Function FontChangeBold(ByVal CurrentFont As Font, ByVal Bold As Boolean) As Font
      Dim st As FontStyle = CurrentFont.Style
      If Bold Then st = st Or FontStyle.Bold Else st = st And Not FontStyle.Bold
      Return New Font(CurrentFont, st)
    End Function

    Public Sub ShowForm(ByVal Form As Form, Optional ByVal Modal As Integer = FormShowConstants.Modeless, Optional ByVal OwnerForm As Form = Nothing)
      If Modal = FormShowConstants.Modal Then
        ' Under Mono a dialog ended by Hide leaves the other forms disabled: enable them again.
        Dim enabledForms As New List(Of Form)
        For Each f As Form In Application.OpenForms
          If f IsNot Form AndAlso f.Enabled Then enabledForms.Add(f)
        Next
        Form.ShowDialog(OwnerForm)
        For Each f As Form In enabledForms
          f.Enabled = True
        Next
      ElseIf OwnerForm Is Nothing Then
        Form.Show()
      Else
        Form.Show(OwnerForm)
      End If
    End Sub

    Public Sub SendKeys(ByVal Keys As String, Optional ByVal Wait As Boolean = False)
      If Wait Then
        System.Windows.Forms.SendKeys.SendWait(Keys)
      Else
        System.Windows.Forms.SendKeys.Send(Keys)
      End If
    End Sub

    ' Text of the item at Index (from 0) of a ListBox or ComboBox.
    Public Function GetItemString(ByVal LB As Control, ByVal Index As Integer) As String
      If TypeOf LB Is ComboBox Then
        Dim cb As ComboBox = DirectCast(LB, ComboBox)
        Return cb.GetItemText(cb.Items(Index))
      End If
      Dim lst As ListBox = DirectCast(LB, ListBox)
      Return lst.GetItemText(lst.Items(Index))
    End Function

  End Module

End Namespace
