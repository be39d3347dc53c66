' Holds the settings clsOAuthLogin reads to build its authorization URL: server, client id,
' redirect URL, scope (default CompanyFile) and state.
Namespace OAuth2
Public Class clsApiConfiguration

    Public Property APIURL As String

    Public Property PrivateApp As Boolean = True

    Public Property AccessToken As String

    Public Property ClientId As String

    Public Property ClientSecret As String

    Public Property RedirectUrl As String

    Public Property OAuthServer As String

    Public Property TokenURL As String

    Public Property Scope As String = "CompanyFile"

    Public Property State As String

End Class
End Namespace
