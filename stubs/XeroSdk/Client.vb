' Replacement of the Xero SDK's Config, Token, Models and Client parts (not the vendor's code): the sign-in address,
' the code and refresh grants and the connections call, over HTTP and JSON. The base addresses come from the
' environment variables XERO_LOGIN_URL, XERO_IDENTITY_URL and XERO_API_URL, and default to Xero's own hosts.
Imports System.Net.Http
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace Config
    Public Class XeroConfiguration
        Public Property ClientId As String
        Public Property ClientSecret As String
        Public Property CallbackUri As Uri
        Public Property Scope As String
        Public Property State As String
    End Class
End Namespace

Namespace Token
    ''' <summary>
    ''' The SDK's IXeroToken also carries IdToken and Tenants; this stub keeps only these three
    ''' members, so tenant IDs come from GetConnectionsAsync alone.
    ''' </summary>
    Public Interface IXeroToken
        Property AccessToken As String
        Property RefreshToken As String
        Property ExpiresAtUtc As DateTime
    End Interface

    Public Class XeroOAuth2Token
        Implements IXeroToken
        Public Property AccessToken As String Implements IXeroToken.AccessToken
        Public Property RefreshToken As String Implements IXeroToken.RefreshToken
        Public Property ExpiresAtUtc As DateTime Implements IXeroToken.ExpiresAtUtc
    End Class
End Namespace

Namespace Models
    ''' <summary>
    ''' The SDK's Tenant also has the tenant's name, type and timestamps; here only TenantId is read
    ''' from the connections reply and every other field is dropped.
    ''' </summary>
    Public Class Tenant
        Public Property TenantId As Guid
    End Class
End Namespace

Namespace Client
    Public Class ApiException
        Inherits Exception
        Public Property ErrorCode As Integer
        ''' <summary>The X-Rate-Limit-Problem header of a 429 ("minute", "day", ...), else "".</summary>
        Public Property LimitType As String = ""
        ''' <summary>Seconds from the Retry-After header of a 429.</summary>
        Public Property RetryAfter As Integer
        Public Sub New(errorCode As Integer, message As String)
            MyBase.New(message)
            Me.ErrorCode = errorCode
        End Sub
    End Class

    Friend Module XeroHosts
        Friend Function Base(envName As String, defaultUrl As String) As String
            Dim v = Environment.GetEnvironmentVariable(envName)
            Return If(String.IsNullOrWhiteSpace(v), defaultUrl, v).TrimEnd("/"c)
        End Function
        Friend ReadOnly Property LoginUrl As String
            Get
                Return Base("XERO_LOGIN_URL", "https://login.xero.com")
            End Get
        End Property
        Friend ReadOnly Property IdentityUrl As String
            Get
                Return Base("XERO_IDENTITY_URL", "https://identity.xero.com")
            End Get
        End Property
        Friend ReadOnly Property ApiUrl As String
            Get
                Return Base("XERO_API_URL", "https://api.xero.com")
            End Get
        End Property

        ''' <summary>Sends the request; a reply outside 2xx becomes an ApiException carrying the rate-limit headers.</summary>
        Friend Async Function SendAsync(req As HttpRequestMessage, what As String) As Task(Of String)
            Using client As New HttpClient()
                Using resp = Await client.SendAsync(req).ConfigureAwait(False)
                    Dim body = Await resp.Content.ReadAsStringAsync().ConfigureAwait(False)
                    If resp.IsSuccessStatusCode Then Return body
                    Dim ex As New ApiException(CInt(resp.StatusCode), $"Error calling {what}: {body}")
                    Dim vals As IEnumerable(Of String) = Nothing
                    If resp.Headers.TryGetValues("X-Rate-Limit-Problem", vals) Then ex.LimitType = vals.First()
                    If resp.Headers.RetryAfter IsNot Nothing AndAlso resp.Headers.RetryAfter.Delta.HasValue Then ex.RetryAfter = CInt(resp.Headers.RetryAfter.Delta.Value.TotalSeconds)
                    Throw ex
                End Using
            End Using
        End Function
    End Module

    Public Class XeroClient
        Private ReadOnly m_config As Config.XeroConfiguration

        Public Sub New(config As Config.XeroConfiguration)
            m_config = config
        End Sub

        Public Function BuildLoginUri() As String
            Dim q = String.Join("&", {
                "response_type=code",
                "client_id=" & Uri.EscapeDataString(If(m_config.ClientId, "")),
                "redirect_uri=" & Uri.EscapeDataString(m_config.CallbackUri.AbsoluteUri),
                "scope=" & Uri.EscapeDataString(If(m_config.Scope, "")),
                "state=" & Uri.EscapeDataString(If(m_config.State, ""))})
            Return LoginUrl & "/identity/connect/authorize?" & q
        End Function

        Public Function RequestAccessTokenAsync(code As String) As Task(Of Token.IXeroToken)
            Return TokenRequestAsync(New Dictionary(Of String, String) From {
                {"grant_type", "authorization_code"}, {"code", code}, {"redirect_uri", m_config.CallbackUri.AbsoluteUri}})
        End Function

        Public Function RefreshAccessTokenAsync(xeroToken As Token.IXeroToken) As Task(Of Token.IXeroToken)
            Return TokenRequestAsync(New Dictionary(Of String, String) From {
                {"grant_type", "refresh_token"}, {"refresh_token", xeroToken.RefreshToken}})
        End Function

        Private Async Function TokenRequestAsync(form As Dictionary(Of String, String)) As Task(Of Token.IXeroToken)
            Dim req As New HttpRequestMessage(HttpMethod.Post, IdentityUrl & "/connect/token") With {.Content = New FormUrlEncodedContent(form)}
            Dim basic = Convert.ToBase64String(Encoding.UTF8.GetBytes(m_config.ClientId & ":" & m_config.ClientSecret))
            req.Headers.Authorization = New Headers.AuthenticationHeaderValue("Basic", basic)
            Dim j = JObject.Parse(Await SendAsync(req, "token").ConfigureAwait(False))
            Return New Token.XeroOAuth2Token With {
                .AccessToken = CStr(j("access_token")),
                .RefreshToken = CStr(j("refresh_token")),
                .ExpiresAtUtc = DateTime.UtcNow.AddSeconds(CInt(j("expires_in")))}
        End Function

        Public Async Function GetConnectionsAsync(xeroToken As Token.IXeroToken) As Task(Of List(Of Models.Tenant))
            Dim req As New HttpRequestMessage(HttpMethod.Get, ApiUrl & "/connections")
            req.Headers.Authorization = New Headers.AuthenticationHeaderValue("Bearer", xeroToken.AccessToken)
            Return JsonConvert.DeserializeObject(Of List(Of Models.Tenant))(Await SendAsync(req, "connections").ConfigureAwait(False))
        End Function
    End Class
End Namespace
