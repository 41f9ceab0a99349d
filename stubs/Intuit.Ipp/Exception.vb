' Stand-in for the online accounting SDK's Intuit.Ipp.Exception (errors the online company answers with).
Namespace Intuit.Ipp.Exception

  Public Class IdsError
    Public Property ErrorCode As String
    Public Property Message As String
    Public Property Detail As String

    Public Sub New(errorCode As String, message As String, detail As String)
      Me.ErrorCode = errorCode
      Me.Message = message
      Me.Detail = detail
    End Sub

    Public Overrides Function ToString() As String
      Return "Error " & ErrorCode & ": " & Message & If(String.IsNullOrEmpty(Detail), "", " - " & Detail)
    End Function
  End Class

  Public Class IdsException
    Inherits System.Exception

    Public Property InnerExceptions As New List(Of IdsError)

    Public Sub New(message As String)
      MyBase.New(message)
    End Sub

    Public Sub New(message As String, innerError As IdsError)
      MyBase.New(message)
      InnerExceptions.Add(innerError)
    End Sub

    Public Sub New(message As String, innerException As System.Exception)
      MyBase.New(message, innerException)
    End Sub
  End Class

End Namespace
