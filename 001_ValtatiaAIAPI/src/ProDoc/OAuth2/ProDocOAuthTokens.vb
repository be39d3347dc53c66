' Holds one ProDoc token response; ExpiresAtUtc has no JSON name attribute and is stamped from
' ExpiresIn by ProDocOAuthKeyService.
Imports Newtonsoft.Json

Namespace ProDoc.OAuth2
Public Class ProDocOAuthTokens

    Public Sub New()
    End Sub

    <JsonProperty("access_token")>
    Public Property AccessToken As String
    <JsonProperty("expires_in")>
    Public Property ExpiresIn As Long

    Public Property ExpiresAtUtc As Date


End Class
End Namespace
