Imports System.Security.Cryptography

Public Class QBOAPIV3

    ''' <summary>
    ''' This parameterless constructor sets no fields when an instance is created.
    ''' </summary>
    Public Sub New()

    End Sub

End Class
