''' <summary>
''' The realm the REST calls address, taken from the OAuth profile in use (or TheRealmID when
''' there is none yet).
''' </summary>
Public Class RestProfile
    Public Property RealmId As String = ""

    Public Shared Function GetRestProfile() As RestProfile
        Dim aProfile As New RestProfile
        If QBAPIV3Cl._ippRealmOAuthProfile IsNot Nothing AndAlso Not String.IsNullOrEmpty(QBAPIV3Cl._ippRealmOAuthProfile.realmId) Then
            aProfile.RealmId = QBAPIV3Cl._ippRealmOAuthProfile.realmId
        Else
            aProfile.RealmId = QBAPIV3Cl.TheRealmID
        End If
        Return aProfile
    End Function
End Class
