Imports AuthorIT.API.Services

Public Class AuthoritAuthentication

    ''' <summary>
    ''' The session is renewed when fewer minutes than this are left of it.
    ''' </summary>
    Private Const RENEW_MINUTES = 5

    Public Sub ReAuthenticateIfNecessary(ByRef AuthenticationService As Authentication)
        If AuthenticationService.SessionExpires < Now.AddMinutes(RENEW_MINUTES) Then
            Logs.WriteLogDebug(3, "Renewing session...")
            AuthenticationService.RenewSession()
        End If
    End Sub

End Class
