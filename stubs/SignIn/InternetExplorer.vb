' Stand-in for SHDocVw.InternetExplorer (the Windows browser object); no browser window exists here.
Namespace SHDocVw

  Public Class InternetExplorer

    ' Nothing is loading, so there is nothing to stop.
    Public Sub [Stop]()
    End Sub

    ' There is no browser window to close.
    Public Sub Quit()
    End Sub

  End Class

End Namespace
