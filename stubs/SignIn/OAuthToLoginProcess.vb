' Stand-in for OAuthAppLib (the online edition's sign-in process); the sign-in service is not rebuilt, so every sign-in ends unsuccessful.
Namespace OAuthAppLib

  Public Class OAuthEventArgs
    Inherits EventArgs

    Private ReadOnly mStatus As Integer
    Private ReadOnly mURL As String
    Private ReadOnly mOutReason As String

    Public Sub New(ByVal Status As Integer, ByVal URL As String, ByVal OutReason As String)
      mStatus = Status
      mURL = URL
      mOutReason = OutReason
    End Sub

    ' 0 when the sign-in completed, anything else when it did not.
    Public ReadOnly Property Status() As Integer
      Get
        Return mStatus
      End Get
    End Property

    ' The completion page the sign-in ended on, with its query string.
    Public ReadOnly Property URL() As String
      Get
        Return mURL
      End Get
    End Property

    Public ReadOnly Property OutReason() As String
      Get
        Return mOutReason
      End Get
    End Property

  End Class

  Public Class OAuthToLoginProcess

    Public Event Complete As EventHandler(Of OAuthEventArgs)

    Private ReadOnly mAppNo As Integer

    ' AppNo picks the sign-in page (OAuthApp<AppNo>); the time-out, work folder and browser
    ' choice would steer the browser, which is not there.
    Public Sub New(ByVal AppNo As Integer, ByVal TimeOutMs As Integer, ByVal WorkPath As String, ByVal Browser As String)
      mAppNo = AppNo
    End Sub

    ' The sign-in page OAuthApp<AppNo> belongs to the sign-in service, which is not available
    ' here: the process ends at once and Complete reports it with a failure status and reason.
    Public Function Start(Optional ByRef pOutReason As String = "") As Boolean
      pOutReason = ""
      RaiseEvent Complete(Me, New OAuthEventArgs(1, "", "Sign-in service not available (OAuthApp" & mAppNo & ")"))
      Return True
    End Function

  End Class

End Namespace
