''' <summary>
''' Shared globals that other code reads and sets (last caught exception, base URL, error number and
''' text, a debugger choice), plus an fnDebug that only prints its value and ignores every option.
''' </summary>
Module CommonStubNew
    Public V As Exception

    Public QBOURL As String = ""

    Public Ern As Integer
    Public Erd As String
    Public L As Integer

    Public Function fnDebug(ByRef pValue As String, Optional pLevel As Integer = -1, Optional pTimeStamp As Boolean = True,
                 Optional pPreface As Boolean = True, Optional pLog As Boolean = True, Optional pConsole As Boolean = False,
                 Optional pUseLocking As Boolean = True) As Integer
        Debug.Print(pValue)
    End Function

End Module
