Imports Xero.NetStandard.OAuth2.Token

''' <summary>
''' Keeps the Xero tokens between runs; implemented by clsXeroOAuthKeyService.
''' </summary>
Public Interface clsXeroIOAuthKeyService
    Property OAuthResponse As XeroOAuth2Token
    ReadOnly Property IsExpired As Boolean
End Interface
