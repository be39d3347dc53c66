Namespace SalesForce.OAuth2
    ''' <summary>Keeps the SalesForce tokens (SalesForceOAuthKeyService).</summary>
    Public Interface ISalesForceOAuthKeyService
        Property OAuthResponse As SalesForceOAuthTokens
    End Interface
End Namespace
