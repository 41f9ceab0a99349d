''' <summary>
''' Version of this library, written in the debug log header.
''' </summary>
Module _000ChangeControl
    Public ReadOnly QBAPIV3AppVer As String = GetType(QBAPIV3Cl).Assembly.GetName().Version.ToString()
End Module
