Namespace HubSpot.OAuth2
    ''' <summary>
    ''' HubSpot's OAuth login: the authorization code, token and refresh flow of OAuth2.clsOAuth2
    ''' under the name the HubSpot wrapper uses.
    ''' </summary>
    Public Class HubSpotOAuth2
        Inherits Global.Valtatia.AI.API.OAuth2.clsOAuth2

        Public Sub New(objAPIConfiguration As Global.Valtatia.AI.API.OAuth2.clsApiConfiguration)
            MyBase.New(objAPIConfiguration)
        End Sub
    End Class
End Namespace
