''' <summary>
''' Holds one Beta string constant and one Beta variable shared program-wide.
''' </summary>
Module ChangeControl

    Public Const BetaSpecialCon As String = ""
    Public Beta As String = ""

End Module
