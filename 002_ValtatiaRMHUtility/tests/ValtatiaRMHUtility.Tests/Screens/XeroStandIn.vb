Imports System.Net.Http
Imports Newtonsoft.Json.Linq

''' <summary>
''' Test helper: a new organisation in the Xero routes of the API stand-in (VALTATIA_API_PORT), signed in with the
''' code grant, tokens stored where the program keeps them, the contacts, accounts and tax rate that the seed
''' data needs, and the program's Xero settings pointed at it.
''' </summary>
Public Module XeroStandIn
    ''' <summary>
    ''' The customer that batch invoices are raised to. Prepare both creates it as a Xero contact
    ''' and writes it into settings, and the tests compare the invoice contact with it.
    ''' </summary>
    Public Const EndOfDayCustomer As String = "Retail Manager"

    ''' <summary>
    ''' Creates a fresh organisation, signs in and stores the tokens, then seeds contacts, accounts
    ''' and a tax rate. It then writes the Xero settings into the program's global g_AppSettings.
    ''' Each call makes a new organisation, so tests do not share one.
    ''' </summary>
    Public Sub Prepare()
        Dim base = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("VALTATIA_API_PORT"), "5080")
        ' This is done before the XeroClient is built below, so sign-in, token and API calls all
        ' go to the same base.
        For Each name In {"XERO_LOGIN_URL", "XERO_IDENTITY_URL", "XERO_API_URL"}
            Environment.SetEnvironmentVariable(name, base)
        Next
        Dim cfg As New Xero.NetStandard.OAuth2.Config.XeroConfiguration With {
            .ClientId = "screens", .ClientSecret = "screens-secret", .CallbackUri = New Uri(base & "/xero/callback"), .Scope = "accounting.transactions"}
        ' Redirects are not followed, so the sign-in response keeps its Location header and the
        ' code can be read from that header's query.
        Using http As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False})
            ' The organisation is created without a token, and its OrganisationID becomes the
            ' tenant sent with every later call.
            Dim org = JObject.Parse(Send(http, HttpMethod.Post, base & "/xero/setup/organisations", New JObject From {{"Name", "Main Street Store"}}, Nothing, Nothing))
            Dim client As New Xero.NetStandard.OAuth2.Client.XeroClient(cfg)
            Dim signIn = http.GetAsync(client.BuildLoginUri()).Result
            Dim code = Web.HttpUtility.ParseQueryString(signIn.Headers.Location.Query)("code")
            Dim token = client.RequestAccessTokenAsync(code).Result
            ' This is the same token file name the form tests read, so the program finds these
            ' tokens; only the access token, refresh token and expiry are copied into it.
            Dim store As New Valtatia.AI.API.clsXeroOAuthKeyService("XeroOAuth20Tokens.json")
            store.OAuthResponse = New Xero.NetStandard.OAuth2.Token.XeroOAuth2Token With {
                .AccessToken = token.AccessToken, .RefreshToken = token.RefreshToken, .ExpiresAtUtc = token.ExpiresAtUtc}
            Dim tenant = CStr(org("OrganisationID"))
            ' "Ignored Co" is created too, so a receipt from that supplier is never held back for
            ' lack of a contact.
            Dim contacts = {EndOfDayCustomer, "Hardware Supplies Pty", "Garden Wholesale", "Ignored Co"}
            Send(http, HttpMethod.Put, base & "/api.xro/2.0/Contacts", New JObject From {{"Contacts", New JArray(contacts.Select(Function(c) New JObject From {{"Name", c}}))}}, token.AccessToken, tenant)
            ' Every account code used by the batch invoice lines and by the bills (300), plus a
            ' few more.
            Dim codes = {"090", "091", "200", "201", "300", "500", "501", "611", "620", "630", "631", "640", "641", "860", "861", "870", "871"}
            Send(http, HttpMethod.Put, base & "/api.xro/2.0/Accounts", New JObject From {{"Accounts", New JArray(codes.Select(Function(c) New JObject From {{"Code", c}, {"Name", "Account " & c}}))}}, token.AccessToken, tenant)
            Send(http, HttpMethod.Put, base & "/api.xro/2.0/TaxRates", New JObject From {{"TaxRates", New JArray(New JObject From {{"Name", "BAS Excluded"}, {"TaxType", "BASEXCLUDED"}})}}, token.AccessToken, tenant)
            ' Set inside the Using because the tenant comes from the organisation response.
            g_AppSettings.XeroOAuth20TenantID = tenant
        End Using
        g_AppSettings.XeroOAuth20ClientID = cfg.ClientId
        g_AppSettings.XeroOAuth20ClientSecret = cfg.ClientSecret
        g_AppSettings.XeroOAuth20RedirectURL = cfg.CallbackUri.ToString()
        g_AppSettings.XeroEndOfDayCustomerName = EndOfDayCustomer
        ' Makes batch references end in "MS"; a test that wants the bare batch number clears this
        ' after Prepare.
        g_AppSettings.XeroStoreInitialName = "MS"
        ' Two supplier names joined by a pipe.
        g_AppSettings.XeroPOIgnoreSuplierName = "Ignored Co|Other Co"
    End Sub

    ''' <summary>
    ''' Sends a JSON body and returns the response text. Any non-success status throws with the URL
    ''' and the server's reply, so a setup failure shows its cause.
    ''' </summary>
    Private Function Send(http As HttpClient, method As HttpMethod, url As String, body As JObject, token As String, tenant As String) As String
        Using req As New HttpRequestMessage(method, url) With {.Content = New StringContent(body.ToString(), Text.Encoding.UTF8, "application/json")}
            ' In a single-line If the statement after the colon belongs to the If too, so the
            ' bearer token and the tenant header are both added only when a token is given.
            If token IsNot Nothing Then req.Headers.Authorization = New Headers.AuthenticationHeaderValue("Bearer", token) : req.Headers.Add("xero-tenant-id", tenant)
            Dim resp = http.SendAsync(req).Result
            Dim text = resp.Content.ReadAsStringAsync().Result
            If Not resp.IsSuccessStatusCode Then Throw New InvalidOperationException(url & ": " & text)
            Return text
        End Using
    End Function
End Module
