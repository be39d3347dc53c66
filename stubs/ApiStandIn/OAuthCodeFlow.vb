' Stand-in part, not a real service: the OAuth 2 authorization-code flow that the HubSpot and Kounta
' stand-ins share (authorize, JSON token and refresh posts as OAuth2.clsOAuth2 sends them, bearer
' checks with expiry), and the app's redirect page that moves the code into the path
' (/apps/oauth-callback?code=X -> /apps/code/X) where clsOAuth2 reads it.
Imports System.Net
Imports Newtonsoft.Json.Linq

''' <summary>
''' The authorize step issues a code at once, with no sign-in or consent page as a real OAuth 2
''' server shows, and an unexchanged code never expires here, while real services give codes a short
''' life.
''' </summary>
Public Class OAuthCodeFlow
    Public Const ExpiresInSeconds As Integer = 1800

    Private Class Grant
        Public ClientId As String
        Public RedirectUri As String
    End Class

    Private Class Token
        Public ClientId As String
        Public ExpiresAt As Date
    End Class

    Private ReadOnly m_codes As New Dictionary(Of String, Grant)
    Private ReadOnly m_access As New Dictionary(Of String, Token)
    Private ReadOnly m_refresh As New Dictionary(Of String, String) ' refresh token -> client id
    Private ReadOnly m_secrets As New Dictionary(Of String, String) ' client id -> secret given first

    Public ReadOnly Property AuthorizePath As String
    Public ReadOnly Property TokenPath As String
    ''' <summary>Called with the client id whenever tokens are issued for it.</summary>
    Public Property OnTokensIssued As Action(Of String)

    Public Sub New(strAuthorizePath As String, strTokenPath As String)
        AuthorizePath = strAuthorizePath
        TokenPath = strTokenPath
    End Sub

    Private Shared Function NewId() As String
        Return Guid.NewGuid().ToString("N")
    End Function

    ''' <summary>Handles the authorize redirect and the token posts; False for other paths.</summary>
    Public Function TryHandle(req As StandInRequest, resp As HttpListenerResponse) As Boolean
        If req.Method = "GET" AndAlso req.Path = AuthorizePath Then
            Dim strRedirect = req.Query("redirect_uri")
            If String.IsNullOrEmpty(strRedirect) Then Reply(resp, 400, "{""error"":""invalid_request"",""error_description"":""redirect_uri missing""}") : Return True
            Dim strSep = If(strRedirect.Contains("?"), "&", "?")
            If String.IsNullOrEmpty(req.Query("client_id")) OrElse req.Query("response_type") <> "code" Then
                Redirect(resp, strRedirect & strSep & "error=invalid_request&state=" & Uri.EscapeDataString(If(req.Query("state"), "")))
            Else
                Dim strCode = NewId()
                m_codes(strCode) = New Grant With {.ClientId = req.Query("client_id"), .RedirectUri = strRedirect}
                Redirect(resp, strRedirect & strSep & "code=" & strCode & "&state=" & Uri.EscapeDataString(If(req.Query("state"), "")))
            End If
            Return True
        End If
        If req.Method = "POST" AndAlso req.Path = TokenPath Then
            Dim jBody As JObject
            Try
                ' The token post is read as a JSON body, while the OAuth 2 standard has token
                ' endpoints take a form-encoded body.
                jBody = JObject.Parse(req.Body)
            Catch ex As Exception
                Reply(resp, 400, "{""error"":""invalid_request"",""error_description"":""JSON body expected""}") : Return True
            End Try
            Dim strClient = CStr(jBody("client_id")), strSecret = CStr(jBody("client_secret"))
            If String.IsNullOrEmpty(strClient) OrElse String.IsNullOrEmpty(strSecret) Then Reply(resp, 401, "{""error"":""invalid_client""}") : Return True
            ' Any client id is accepted, and the first secret sent for it becomes its secret; a
            ' real service rejects client ids it has not registered.
            If Not m_secrets.ContainsKey(strClient) Then m_secrets(strClient) = strSecret
            If m_secrets(strClient) <> strSecret Then Reply(resp, 401, "{""error"":""invalid_client""}") : Return True
            Dim strRefresh As String
            Select Case CStr(jBody("grant_type"))
                Case "authorization_code"
                    Dim objGrant As Grant = Nothing
                    Dim strCode = If(CStr(jBody("code")), "")
                    If Not m_codes.TryGetValue(strCode, objGrant) OrElse objGrant.ClientId <> strClient OrElse objGrant.RedirectUri <> CStr(jBody("redirect_uri")) Then
                        Reply(resp, 400, "{""error"":""invalid_grant"",""error_description"":""unknown or used code""}") : Return True
                    End If
                    m_codes.Remove(strCode) ' a code is good for one exchange
                    strRefresh = NewId()
                    m_refresh(strRefresh) = strClient
                Case "refresh_token"
                    strRefresh = If(CStr(jBody("refresh_token")), "")
                    Dim strOwner As String = Nothing
                    If Not m_refresh.TryGetValue(strRefresh, strOwner) OrElse strOwner <> strClient Then
                        Reply(resp, 400, "{""error"":""invalid_grant"",""error_description"":""unknown refresh token""}") : Return True
                    End If
                    ' A refresh replaces the client's access tokens.
                    For Each k In m_access.Where(Function(p) p.Value.ClientId = strClient).Select(Function(p) p.Key).ToList()
                        m_access.Remove(k)
                    Next
                Case Else
                    Reply(resp, 400, "{""error"":""unsupported_grant_type""}") : Return True
            End Select
            Dim strAccess = NewId()
            m_access(strAccess) = New Token With {.ClientId = strClient, .ExpiresAt = Date.UtcNow.AddSeconds(ExpiresInSeconds)}
            OnTokensIssued?.Invoke(strClient)
            Reply(resp, 200, New JObject From {{"access_token", strAccess}, {"refresh_token", strRefresh},
                {"expires_in", ExpiresInSeconds}, {"token_type", "bearer"}}.ToString())
            Return True
        End If
        Return False
    End Function

    ''' <summary>The client id that owns the request's bearer token, or an error text when it has none.</summary>
    Public Function CheckBearer(req As StandInRequest, ByRef strClientId As String) As String
        Dim strAuth = If(req.Headers("Authorization"), "")
        If Not strAuth.StartsWith("Bearer ", StringComparison.OrdinalIgnoreCase) Then Return "no bearer token"
        Dim objToken As Token = Nothing
        If Not m_access.TryGetValue(strAuth.Substring(7).Trim(), objToken) Then Return "unknown or replaced token"
        If objToken.ExpiresAt < Date.UtcNow Then Return "token expired"
        strClientId = objToken.ClientId
        Return Nothing
    End Function
End Class

''' <summary>The app's own redirect page: puts the code into the path, or shows the error.</summary>
Public Class AppRedirectPage
    Implements IRouteHandler

    Public Function TryHandle(req As StandInRequest, resp As HttpListenerResponse) As Boolean Implements IRouteHandler.TryHandle
        If req.Method <> "GET" OrElse Not req.Path.StartsWith("/apps/") Then Return False
        If req.Path = "/apps/oauth-callback" Then
            If Not String.IsNullOrEmpty(req.Query("code")) Then
                Redirect(resp, req.BaseUrl & "/apps/code/" & Uri.EscapeDataString(req.Query("code")))
            Else
                Redirect(resp, req.BaseUrl & "/apps/error?error=" & Uri.EscapeDataString(If(req.Query("error"), "no_code")))
            End If
        ElseIf req.Path.StartsWith("/apps/code/") Then
            Reply(resp, 200, "<html><head><title>Signed in</title></head><body>" & vbLf & "code=" & WebUtility.HtmlEncode(Uri.UnescapeDataString(req.Path.Substring(11))) & "<br>" & vbLf & "</body></html>", "text/html")
        ElseIf req.Path = "/apps/error" Then
            Reply(resp, 200, "<html><head><title>Sign-in failed</title></head><body>" & WebUtility.HtmlEncode(req.Query("error")) & "</body></html>", "text/html")
        Else
            Return False
        End If
        Return True
    End Function
End Class
