Namespace ProDoc.OAuth2
    ''' <summary>Keeps the ProDoc token and tells whether it has expired (ProDocOAuthKeyService).</summary>
    Public Interface IProDocOAuthKeyService
        Property OAuthResponse As ProDocOAuthTokens
        ReadOnly Property IsExpired As Boolean
    End Interface
End Namespace
