' Wraps one HttpClient for a REST API: it gets an OAuth2 token through the password grant, sets it
' as a bearer header, then reads customers and orders changed since a date and sends customer and
' product batches with PUT. ConnectToSalesForce must run before any data call, because it puts the
' Authorization header on the shared client that every request uses. Tokens are held by a key
' service built from the tokens file path.
Imports System.Security.Cryptography
Imports Newtonsoft.Json

Namespace SalesForce
Public Class SalesForceWrapper

    Dim m_strTokensFile As String = ""
    Dim m_hcClient As Net.Http.HttpClient
    Dim m_acConfig As SalesForceAPIConfiguration

    Dim m_oAuthKeyService As OAuth2.SalesForceOAuthKeyService

    Public Sub New(ByVal objAPIConfig As SalesForceAPIConfiguration, Optional ByVal strTokenFile As String = "SalesForceOAuth20Tokens.json")

        Dim strAPIURL As String = objAPIConfig.APIURL

        m_strTokensFile = strTokenFile
        m_acConfig = objAPIConfig

        m_hcClient = New Net.Http.HttpClient

        If Not strAPIURL.EndsWith("/") Then
            strAPIURL = strAPIURL & "/"
        End If

        m_hcClient.BaseAddress = New Uri(strAPIURL)

    End Sub

    ''' <summary>
    ''' Posts the form to the configured token URL, which is used as given if it is absolute, and
    ''' deserializes the JSON reply into the token object. A non-success status throws instead of
    ''' returning.
    ''' </summary>
    Private Async Function GetAccessToken() As Task(Of OAuth2.SalesForceOAuthTokens)

        Dim strTokenURL As String = String.Format("{0}?client_id={1}&client_secret={2}&redirect_uri={3}", m_acConfig.TokenURL, m_acConfig.ClientId, m_acConfig.ClientSecret, m_acConfig.RedirectUrl)

        Dim objValues As New List(Of KeyValuePair(Of String, String))

        objValues.Add(New KeyValuePair(Of String, String)("grant_type", "password"))

        objValues.Add(New KeyValuePair(Of String, String)("username", m_acConfig.Username))
        ' The account password and the password token are joined with no separator into a single
        ' password field.
        objValues.Add(New KeyValuePair(Of String, String)("password", m_acConfig.Password & m_acConfig.PasswordToken))

        Dim objFormContent As New Net.Http.FormUrlEncodedContent(objValues)

        Dim objResponse As Net.Http.HttpResponseMessage = Await m_hcClient.PostAsync(strTokenURL, objFormContent)
        objResponse.EnsureSuccessStatusCode()

        Dim strReponse As String = Await objResponse.Content.ReadAsStringAsync()

        Dim objTokens As OAuth2.SalesForceOAuthTokens = JsonConvert.DeserializeObject(Of OAuth2.SalesForceOAuthTokens)(strReponse)

        Return objTokens

    End Function

    ''' <summary>
    ''' Resolves the path against the base address and returns the raw body, throwing on any
    ''' non-success status.
    ''' </summary>
    Private Async Function GetData(ByVal strRequestURL As String) As Task(Of String)

        Dim objResponse As Net.Http.HttpResponseMessage = Await m_hcClient.GetAsync(strRequestURL)
        objResponse.EnsureSuccessStatusCode()

        Dim strReponse As String = Await objResponse.Content.ReadAsStringAsync()

        Return strReponse

    End Function

    ''' <summary>
    ''' Never throws on an HTTP error status. It returns "OK" on success, the error body on failure,
    ''' or an empty string when a failed response has no content.
    ''' </summary>
    Private Async Function PutData(ByVal strRequestURL As String, ByVal obj As Object, Optional ByVal intRetry As Integer = 3) As Task(Of String)

        Dim strOutput As String = ""

        Dim strJSON = JsonConvert.SerializeObject(obj)

        Dim objPostData As New Net.Http.StringContent(strJSON, Text.Encoding.UTF8, "application/json")

        Dim objResponse As Net.Http.HttpResponseMessage = Await m_hcClient.PutAsync(strRequestURL, objPostData)

        If (objResponse.IsSuccessStatusCode() = False) Then
            If Not objResponse.Content Is Nothing Then
                Dim strReponseError As String = Await objResponse.Content.ReadAsStringAsync()
                strOutput = strReponseError
            End If
        Else
            strOutput = "OK"
        End If

        Return strOutput

    End Function

    ''' <summary>
    ''' Makes a new key service on every call and requests a token only when the service holds none
    ''' or a new login is forced.
    ''' </summary>
    Public Async Function ConnectToSalesForce(ByVal blnReLogin As Boolean) As Task(Of Boolean)

        Try

            m_oAuthKeyService = New OAuth2.SalesForceOAuthKeyService(m_strTokensFile)

            If m_oAuthKeyService.OAuthResponse Is Nothing Or blnReLogin = True Then
                With m_oAuthKeyService
                    .OAuthResponse = Await GetAccessToken()
                End With
            End If

            ' Authorization holds only one value, so the old header is removed first; adding a
            ' second value on a reconnect would fail.
            m_hcClient.DefaultRequestHeaders.Remove("Authorization")
            m_hcClient.DefaultRequestHeaders.Add("Authorization", "Bearer " & m_oAuthKeyService.OAuthResponse.AccessToken)

            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Async Function GetCustomers(ByVal dtFrom As DateTime) As Task(Of List(Of SalesForce.Model.Customer))

        ' The invariant culture keeps the digits and separators fixed. Milliseconds are always
        ' written as 000, and Z is appended without converting the value's Kind.
        Dim strRequestURL As String = "customers/" & dtFrom.ToString("yyyy-MM-ddTHH:mm:ss.000Z", Globalization.CultureInfo.InvariantCulture)

        Dim strResponse As String = Await GetData(strRequestURL)

        Return JsonConvert.DeserializeObject(Of List(Of SalesForce.Model.Customer))(strResponse)

    End Function

    ''' <summary>
    ''' Sends the whole collection in one PUT and passes PutData's status string back to the caller.
    ''' </summary>
    Public Async Function ImportCustomers(ByVal objCustomers As SalesForce.Model.Customers, Optional ByVal intRetry As Integer = 5) As Task(Of String)

        Dim strRequestURL As String = "customers/"

        Return Await PutData(strRequestURL, objCustomers, intRetry)

    End Function

    ''' <summary>
    ''' Works like ImportCustomers but targets the products path.
    ''' </summary>
    Public Async Function ImportProducts(ByVal objProducts As SalesForce.Model.Products, Optional ByVal intRetry As Integer = 5) As Task(Of String)

        Dim strRequestURL As String = "products/"

        Return Await PutData(strRequestURL, objProducts, intRetry)

    End Function

    Public Async Function GetOrders(ByVal dtFrom As DateTime) As Task(Of List(Of Model.Order))

        ' Uses the same date format as GetCustomers, so both endpoints get the same
        ' seconds-precision timestamp.
        Dim strRequestURL As String = "orders/" & dtFrom.ToString("yyyy-MM-ddTHH:mm:ss.000Z", Globalization.CultureInfo.InvariantCulture)
        Dim strResponse As String = Await GetData(strRequestURL)

        Dim objOrders As List(Of Model.Order) = JsonConvert.DeserializeObject(Of List(Of Model.Order))(strResponse)

        Return objOrders

    End Function

End Class
End Namespace
