''' <summary>
''' Holds program-wide constants, shared status fields and small string helpers.
''' </summary>
Module CommonStub
  Public Const NIL As String = Nothing
  ''' <summary>
  ''' Set once when the module first initializes, so a directory created later does not change it.
  ''' </summary>
  Public MyTesting As Boolean = My.Computer.FileSystem.DirectoryExists("N:\Accnt\Code")
  Public Const SP = " "

  Public Ern As Long = 0
  Public Erd As String = Nothing
  Public Msg As String = Nothing
  Public sarCnt As Integer = 0

  Public sAR() As String
  Public listOfStr As List(Of String)

#Region " SubRoutines"
  Public Function slashAddBack(ByVal pS As String, Optional ByVal pEndWith As String = "/") As String
    ' For example, "a/b" becomes "a/b/" and "a/b/" stays unchanged.
    If Not pS.EndsWith(pEndWith) Then
      pS &= pEndWith
    End If

    Return pS
  End Function
#End Region

  Public Function DecodePSWD(ByVal pS As String) As String
    Return pS
  End Function

End Module
