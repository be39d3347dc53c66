Namespace OAuth2
    ''' <summary>Keeps one set of OAuth tokens (clsOAuthKeyService stores them in isolated storage).</summary>
    Public Interface IOAuthKeyService
        Property OAuthResponse As OAuthTokens
    End Interface
End Namespace
