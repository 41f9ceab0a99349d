''' <summary>
''' Column (heading) positions used by the online code; 0 until a heading layout sets them.
''' </summary>
Module ProductCommonHdr
    Public pgmFCCRAVSStreet As Integer
    Public pgmFAddToEachPrice10 As Integer
End Module
