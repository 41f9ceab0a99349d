' Stand-in for the VB6 compatibility library's FixedLengthString (String * n of VB6).
Namespace Microsoft.VisualBasic.Compatibility.VB6

  Public Class FixedLengthString

    Private mLength As Integer
    Private mValue As String

    Public Sub New(ByVal MaxLength As Integer)
      mLength = MaxLength
      mValue = New String(" "c, MaxLength)
    End Sub

    ' Always MaxLength characters: shorter values are padded with spaces, longer ones cut.
    Public Property Value() As String
      Get
        Return mValue
      End Get
      Set(ByVal v As String)
        If v Is Nothing Then v = ""
        If v.Length >= mLength Then
          mValue = v.Substring(0, mLength)
        Else
          mValue = v.PadRight(mLength)
        End If
      End Set
    End Property

    Public Overrides Function ToString() As String
      Return mValue
    End Function

  End Class

End Namespace
