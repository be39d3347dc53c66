' Gets and refreshes OAuth 2 tokens for the API described by clsApiConfiguration. GetTokens opens
' a WebView2 login window on a dedicated STA thread and waits for the browser to reach a URL
' holding "/code/" or "?error=". It then takes the authorization code from that URL's path and
' posts it as JSON to the token URL. RefreshTokens posts the stored refresh token to the same URL
' instead, and both stamp ReceivedTime, which the key service uses to work out expiry. GetRequest
' sends authorized GETs and follows 302 redirects itself.
Imports System.Text
Imports System.Net
Imports System.IO
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports Microsoft.Web.WebView2.Core
Imports System.Drawing

Namespace OAuth2


Public Class clsOAuth2

    ''' <summary>
    ''' Length of the state string; each random byte yields one character.
    ''' </summary>
    Private Const STATE_CODE_SIZE = 16
    ''' <summary>
    ''' Holds exactly 64 characters (26 + 26 + 9 digits + 3 symbols), so a byte masked with &amp;H3F
    ''' always indexes inside it.
    ''' </summary>
    Private Const STATE_CODE_CHARS = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ123456789-~`"

    ''' <summary>
    ''' UTF-8 without a byte-order mark, so posted JSON bodies don't start with BOM bytes.
    ''' </summary>
    Private m_eEncoding As New UTF8Encoding(False)
    Private m_acConfig As clsApiConfiguration

    Public Sub New(objAPIConfiguration As clsApiConfiguration)
        m_acConfig = objAPIConfiguration
    End Sub

    ''' <summary>
    ''' Builds the authorize URL from the configuration with a fresh random state. Returns whatever
    ''' code the login window yields, or Nothing when the server redirects with an error.
    ''' </summary>
    Public Function GetAuthorizationCode(Optional wwParent As IWin32Window = Nothing) As String
        Dim strState As String
        Dim strAuthorizationUrl As String
        strState = GenerateStateCode()
        strAuthorizationUrl = String.Format("{0}?client_id={1}&redirect_uri={2}&state={3}&response_type=code", m_acConfig.OAuthServer, m_acConfig.ClientId, m_acConfig.RedirectUrl, strState)
        Return ShowLoginForm(strAuthorizationUrl, wwParent)
    End Function
    Public Function RefreshTokens(objOAuthTokens As OAuthTokens) As OAuthTokens
        Dim objNew As OAuthTokens
        Try
            objNew = JsonConvert.DeserializeObject(Of OAuthTokens)(DoPost(m_acConfig.TokenURL, JsonConvert.SerializeObject(
                New RefreshTokenRequest With {.refresh_token = objOAuthTokens.RefreshToken,
                             .client_id = m_acConfig.ClientId,
                             .client_secret = m_acConfig.ClientSecret})))
            ' The refresh token sent is written back over whatever the reply held, so the result
            ' always carries the caller's refresh token; ReceivedTime restarts the expiry window
            ' measured by clsOAuthKeyService.
            objNew.ReceivedTime = DateTime.Now
            objNew.RefreshToken = objOAuthTokens.RefreshToken
            objNew.HasExpired = False
        Catch ex As Exception
            ' Failures from the network call or the JSON parsing reach the caller; no tokens are
            ' returned in that case.
            Throw ex
        End Try
        Return objNew
    End Function
    ''' <summary>
    ''' Interactive flow: blocks the calling thread until the login window closes, then exchanges
    ''' the code for tokens in a second request.
    ''' </summary>
    Public Function GetTokens(Optional wwParent As IWin32Window = Nothing) As OAuthTokens
        Try
            Dim strCode As String = GetAuthorizationCode(wwParent)
            Dim objTokens As OAuthTokens = JsonConvert.DeserializeObject(Of OAuthTokens)(DoPost(m_acConfig.TokenURL, JsonConvert.SerializeObject(
                New CreateTokenRequest With {.code = strCode,
                             .client_id = m_acConfig.ClientId,
                             .client_secret = m_acConfig.ClientSecret,
                             .redirect_uri = m_acConfig.RedirectUrl})))
            ' The reply gives only expires_in, a duration; without this stamp ReceivedTime stays
            ' at DateTime's minimum value, and the key service would see the tokens as long
            ' expired.
            objTokens.ReceivedTime = DateTime.Now
            Return objTokens
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends strBody as a UTF-8 JSON POST and returns the reply body, or Nothing when the status is
    ''' not 200 but GetResponse did not throw.
    ''' </summary>
    Public Function DoPost(strUrl As String, strBody As String) As String
        Dim strJSON As String = Nothing
        ' Adds TLS 1.2 to the process-wide protocol set without dropping protocols already
        ' enabled, so every later request in the process is affected.
        ServicePointManager.SecurityProtocol = ServicePointManager.SecurityProtocol Or SecurityProtocolType.Tls12
        Dim aBody As Byte() = m_eEncoding.GetBytes(strBody)
        Dim wrWebRequest As HttpWebRequest = HttpWebRequest.CreateHttp(strUrl)
        wrWebRequest.Method = "POST"
        wrWebRequest.ContentType = "application/json"
        ' Sends the body together with the headers instead of first waiting for a 100-Continue
        ' reply.
        wrWebRequest.ServicePoint.Expect100Continue = False
        Dim sRequestStream As Stream = wrWebRequest.GetRequestStream()
        sRequestStream.Write(aBody, 0, aBody.Length)
        ' Closing the request stream completes the body before GetResponse is called.
        sRequestStream.Close()
        Dim wrResponse As HttpWebResponse = CType(wrWebRequest.GetResponse(), HttpWebResponse)
        If wrResponse.StatusCode = HttpStatusCode.OK Then
            Dim sStream As Stream = wrResponse.GetResponseStream()
            Using srReader As New StreamReader(sStream, m_eEncoding)
                strJSON = srReader.ReadToEnd()
            End Using
            sStream.Close()
        End If
        wrResponse.Close()
        Return strJSON
    End Function
    ''' <summary>
    ''' Sends an authorized GET and returns the body of the first 200 reply.
    ''' </summary>
    Public Function GetRequest(strUrl As String, strAuthToken As String) As String
        Dim strResponse As String = Nothing
        ServicePointManager.SecurityProtocol = ServicePointManager.SecurityProtocol Or SecurityProtocolType.Tls12
        ' At most 11 requests (0 To 10); if none of them yields 200, Nothing is returned.
        For i As Integer = 0 To 10
            Dim wrWebRequest As HttpWebRequest = HttpWebRequest.CreateHttp(strUrl)
            ' Redirects are followed by hand, so the Bearer header is added again to each new
            ' request built in the loop.
            wrWebRequest.AllowAutoRedirect = False
            wrWebRequest.Headers.Add("Authorization", "Bearer " + strAuthToken)
            wrWebRequest.Method = "GET"
            wrWebRequest.ContentType = "application/json"
            wrWebRequest.ServicePoint.Expect100Continue = False
            Dim wrResponse As HttpWebResponse = CType(wrWebRequest.GetResponse(), HttpWebResponse)
            ' Only 302 counts as a redirect; its Location header becomes the URL of the next pass.
            If wrResponse.StatusCode = HttpStatusCode.Found Then
                strUrl = wrResponse.Headers(HttpResponseHeader.Location)
                ' Frees the connection of the redirect reply; two unclosed replies hold the host's two connections.
                wrResponse.Close()
            Else
                If wrResponse.StatusCode = HttpStatusCode.OK Then
                    Dim sStream As Stream = wrResponse.GetResponseStream()
                    Using srReader As New StreamReader(sStream, Encoding.UTF8)
                        strResponse = srReader.ReadToEnd()
                    End Using
                    sStream.Close()
                    Return strResponse
                End If
                ' Any other status that GetResponse doesn't throw on closes the reply, and the
                ' next pass requests the same URL again.
                wrResponse.Close()
            End If
        Next
        Return strResponse
    End Function
    ''' <summary>
    ''' Serialized as the body of the code-for-token request; the lower-case property names are the
    ''' JSON field names sent.
    ''' </summary>
    Private Class CreateTokenRequest
        Public Property code As String
        Public Property client_id As String
        Public Property client_secret As String
        Public Property redirect_uri As String
        ''' <summary>
        ''' Fixed grant type marks this body as an authorization-code exchange.
        ''' </summary>
        Public Property grant_type As String = "authorization_code"
    End Class
    Private Class RefreshTokenRequest
        Public Property refresh_token As String
        Public Property client_id As String
        Public Property client_secret As String
        ''' <summary>
        ''' Fixed grant type marks this body as a refresh request.
        ''' </summary>
        Public Property grant_type As String = "refresh_token"
    End Class
    ''' <summary>
    ''' Returns STATE_CODE_SIZE characters drawn from cryptographically random bytes.
    ''' </summary>
    Private Function GenerateStateCode() As String
        Dim aState() As Byte
        ReDim aState(STATE_CODE_SIZE - 1)
        Dim intLoop As Integer
        Dim sbValue As New StringBuilder
        Using rngGenerator As New RNGCryptoServiceProvider()
            rngGenerator.GetBytes(aState)
        End Using
        For intLoop = 0 To aState.Length - 1
            ' Keeps the low six bits: byte 200 (&HC8) becomes 8, which gives 'i', and byte 255
            ' becomes 63, which gives '`'.
            sbValue.Append(STATE_CODE_CHARS(aState(intLoop) And &H3F))
        Next intLoop
        Return sbValue.ToString
    End Function
    ''' <summary>
    ''' Takes the fourth path segment as the code. For the path /a/code/XYZ/ the segments are "/",
    ''' "a/", "code/" and "XYZ/", so index 3 yields "XYZ/" and the trailing slash is dropped. Paths
    ''' with three or fewer segments return Nothing.
    ''' </summary>
    Private Function ExtractAuthenticationCode(uUri As Uri) As String
        Dim strCode As String = Nothing
        If uUri.Segments.Length > 3 Then
            ' Segments keep their trailing slash and stay percent-encoded, hence the unescape and
            ' the trim.
            strCode = Uri.UnescapeDataString(uUri.Segments(3))
            If strCode.EndsWith("/") Then
                strCode = strCode.Substring(0, strCode.Length - 1)
            End If
        End If
        Return strCode
    End Function
    ''' <summary>
    ''' WinForms and WebView2 need an STA thread, so the window is built on clsStaThread. Run blocks
    ''' until the lambda ends, so strCode is set before it is returned, and exceptions inside the
    ''' lambda are rethrown here.
    ''' </summary>
    Private Function ShowLoginForm(strUrl As String, Optional wwParent As IWin32Window = Nothing) As String
        Dim strCode As String = Nothing
        Using staThread As New clsStaThread()
            staThread.Run(
                    Sub()
                        Using ofWindow As New Form
                            Dim webview2Control As Microsoft.Web.WebView2.WinForms.WebView2 = New Microsoft.Web.WebView2.WinForms.WebView2()
                            webview2Control.Source = New Uri(strUrl)
                            webview2Control.Dock = DockStyle.Fill
                            ' The handler closes the dialog once the browser reaches the redirect
                            ' page, which lets ShowDialog return.
                            AddHandler webview2Control.SourceChanged, AddressOf webview2Control_SourceChanged
                            ofWindow.Controls.Add(webview2Control)
                            ofWindow.Size = New Size(800, 600)
                            ofWindow.StartPosition = FormStartPosition.CenterParent
                            ' Modal loop; it returns when the handler or the user closes the
                            ' window.
                            ofWindow.ShowDialog(wwParent)
                            ' An error redirect leaves strCode as Nothing; otherwise the code is
                            ' read from whatever page was showing when the dialog closed.
                            If webview2Control.Source.AbsoluteUri.Contains("?error=") = False Then
                                strCode = ExtractAuthenticationCode(webview2Control.Source)
                            End If
                        End Using
                    End Sub)
        End Using

        Return strCode

    End Function

    Private Sub webview2Control_SourceChanged(sender As Object, e As CoreWebView2SourceChangedEventArgs)
        Dim owSender As Microsoft.Web.WebView2.WinForms.WebView2 = TryCast(sender, Microsoft.Web.WebView2.WinForms.WebView2)
        Dim fmWindow As Form = TryCast(owSender.Parent, Form)
        ' Checked on every navigation: the redirect page is recognised by "/code/" in the URL and
        ' an error by "?error=".
        If owSender.Source.AbsoluteUri.Contains("/code/") Or owSender.Source.AbsoluteUri.Contains("?error=") Then
            ' SourceChanged may arrive off the form's thread, and in that case Close is marshalled
            ' with BeginInvoke.
            If fmWindow.InvokeRequired Then
                fmWindow.BeginInvoke(New MethodInvoker(Sub() fmWindow.Close()))
            Else
                fmWindow.Close()
            End If
        End If
    End Sub

End Class

End Namespace
