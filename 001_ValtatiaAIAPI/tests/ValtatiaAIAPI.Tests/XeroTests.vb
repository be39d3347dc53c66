Imports System.IO
Imports System.Net.Http
Imports System.Text
Imports Microsoft.Win32
Imports Valtatia.AI.API
Imports Xero.NetStandard.OAuth2.Client
Imports Xero.NetStandard.OAuth2.Config
Imports Xero.NetStandard.OAuth2.Model.Accounting
Imports Xero.NetStandard.OAuth2.Token

''' <summary>
''' Signs in once through clsXeroAPI (the WebView2 replacement follows the stand-in's redirects) against the API
''' stand-in on VALTATIA_API_PORT (default 5080), then fills a new organisation with the data the tests look up.
''' </summary>
Public Class XeroFixture
    Implements IAsyncLifetime

    ''' <summary>
    ''' The same base address serves the sign-in redirects, the setup endpoints and the API calls.
    ''' The port falls back to 5080 only when VALTATIA_API_PORT is not set at all.
    ''' </summary>
    Public ReadOnly BaseUrl As String = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("VALTATIA_API_PORT"), "5080")
    ''' <summary>
    ''' A random eight-character suffix gives each fixture run its own organisation name, which
    ''' GetOrganisations_GivesTheNameOfEachTenant matches exactly.
    ''' </summary>
    Public ReadOnly OrgName As String = "Test Co " & Guid.NewGuid().ToString("N").Substring(0, 8)
    ''' <summary>
    ''' A token file unique to this run, so the tokens written by the sign-in don't mix with other
    ''' runs. Connected and the GetTenants test read them back from here.
    ''' </summary>
    Public ReadOnly TokenFile As String = "XeroTests-" & Guid.NewGuid().ToString("N") & ".json"
    ''' <summary>
    ''' TenantId is filled from the organisation-setup response. Token stays Nothing until the
    ''' sign-in finishes, and Send only attaches auth headers once it is set.
    ''' </summary>
    Public TenantId As String
    Public Config As XeroConfiguration
    Public Token As XeroOAuth2Token

    ''' <summary>
    ''' The order matters here. The environment URLs are set before any clsXeroAPI exists, the
    ''' organisation is created before the sign-in, and the sign-in comes before seeding, because
    ''' Seed needs Token for its auth headers.
    ''' </summary>
    Public Async Function InitializeAsync() As Task Implements IAsyncLifetime.InitializeAsync
        ' Points the login, identity and API addresses at BaseUrl, but only where they are not
        ' already set, so values supplied from outside win.
        For Each name In {"XERO_LOGIN_URL", "XERO_IDENTITY_URL", "XERO_API_URL"}
            If String.IsNullOrEmpty(Environment.GetEnvironmentVariable(name)) Then Environment.SetEnvironmentVariable(name, BaseUrl)
        Next
        ' The WebView2 replacement counts as installed runtime: clsMethods.IsWebView2Installed reads this key.
        Using key = Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\EdgeUpdate\Clients\{F3017226-FE2A-4295-8BDF-00C3A9A7E4C5}")
            ' The value written is the WebView2 assembly's own version string.
            key.SetValue("pv", GetType(Microsoft.Web.WebView2.WinForms.WebView2).Assembly.GetName().Version.ToString())
        End Using
        ' Token is still Nothing at this point, so this POST goes without auth headers. The
        ' OrganisationID in the JSON reply becomes TenantId, which NewApi stamps on every
        ' clsXeroAPI.
        TenantId = CStr(Newtonsoft.Json.Linq.JObject.Parse(Await Send(HttpMethod.Post, "/xero/setup/organisations", "{""Name"":""" & OrgName & """}"))("OrganisationID"))
        ' A fresh ClientId is used each run. The callback address lives on BaseUrl, so the
        ' redirect comes back to the same server.
        Config = New XeroConfiguration With {.ClientId = "client-" & Guid.NewGuid().ToString("N"), .ClientSecret = "secret", .CallbackUri = New Uri(BaseUrl & "/xero/callback")}
        Dim api = NewApi(TokenFile)
        ' Passing True runs the full sign-in. Later calls pass False and rely on the tokens this
        ' leaves in TokenFile.
        Await api.ConnectToXero(True)
        ' The signed-in token is kept so Send can authorise the seed calls, and so the refresh
        ' test can copy its access and refresh tokens.
        Token = api.OAuthKeyService.OAuthResponse
        ' Seeds accounts 200, 310 and 400, which the tests post lines against. Account 999 is
        ' deliberately never seeded, which makes the validation-error test fail as intended.
        For Each acc In {"200", "310", "400"}
            Await Seed("Accounts", "{""Code"":""" & acc & """,""Name"":""Account " & acc & """}")
        Next
        ' Retail Manager with account number RM-1 backs the lookup tests. Supplier A is the
        ' contact for the bills and the purchase order.
        Await Seed("Contacts", "{""Contacts"":[{""Name"":""Retail Manager"",""AccountNumber"":""RM-1""},{""Name"":""Supplier A""}]}")
        ' The category, tax rate and item are seeded in mixed case, and the tests look them up in
        ' lower case.
        Await Seed("TrackingCategories", "{""Name"":""Department""}")
        Await Seed("TaxRates", "{""Name"":""BAS Excluded"",""TaxType"":""BASEXCLUDED""}")
        Await Seed("Items", "{""Code"":""AB-1"",""Name"":""Widget""}")
    End Function

    ''' <summary>
    ''' NewApi builds the object without connecting. Setting TenantID sends its calls to the
    ''' fixture's organisation, and a test can pass its own token file to keep its tokens separate.
    ''' </summary>
    Public Function NewApi(tokenFile As String) As clsXeroAPI
        Return New clsXeroAPI(Config, tokenFile) With {.TenantID = TenantId}
    End Function

    ''' <summary>An API object on the signed-in tokens (ConnectToXero loads them from the fixture's token file).</summary>
    Public Function Connected() As clsXeroAPI
        Dim api = NewApi(TokenFile)
        ' Wait blocks the caller, so a failure arrives wrapped in an AggregateException.
        api.ConnectToXero(False).Wait()
        Return api
    End Function

    ''' <summary>
    ''' Seed PUTs the JSON to the named collection through Send, so it carries the signed-in
    ''' headers, and returns the reply body.
    ''' </summary>
    Public Function Seed(collection As String, json As String) As Task(Of String)
        Return Send(HttpMethod.Put, "/api.xro/2.0/" & collection, json)
    End Function

    ''' <summary>
    ''' Send creates a new HttpClient for each call. Any non-success status throws with the path and
    ''' the reply body, so a failed setup step stops the fixture with the server's message.
    ''' </summary>
    Public Async Function Send(method As HttpMethod, path As String, json As String) As Task(Of String)
        Using client As New HttpClient()
            Dim req As New HttpRequestMessage(method, BaseUrl & path) With {.Content = New StringContent(json, Encoding.UTF8, "application/json")}
            ' After the sign-in, every request carries the bearer token and the fixture's tenant
            ' ID, including the /xero/setup calls.
            If Token IsNot Nothing Then
                req.Headers.Authorization = New Headers.AuthenticationHeaderValue("Bearer", Token.AccessToken)
                req.Headers.Add("xero-tenant-id", TenantId)
            End If
            Dim resp = Await client.SendAsync(req)
            Dim body = Await resp.Content.ReadAsStringAsync()
            If Not resp.IsSuccessStatusCode Then Throw New Exception(path & ": " & body)
            Return body
        End Using
    End Function

    ''' <summary>
    ''' Nothing is torn down: the organisation, the registry value and the token file are all left
    ''' in place.
    ''' </summary>
    Public Function DisposeAsync() As Task Implements IAsyncLifetime.DisposeAsync
        Return Task.CompletedTask
    End Function
End Class

''' <summary>
''' xUnit builds one XeroFixture for the whole class. Sign-in and seeding therefore run once, and
''' every test shares the same organisation and rate-limit settings.
''' </summary>
Public Class XeroTests
    Implements IClassFixture(Of XeroFixture)

    Private ReadOnly F As XeroFixture

    Public Sub New(fixture As XeroFixture)
        F = fixture
    End Sub

    ''' <summary>
    ''' Looks the contact up on a freshly connected API and blocks on .Result. An unknown name gives
    ''' Nothing, as GetContactByName_Unknown_ReturnsNothing shows.
    ''' </summary>
    Private Function Contact(name As String) As Contact
        Return F.Connected().GetContactByName(name).Result
    End Function

    ''' <summary>
    ''' Builds a submitted bill with one line of 1 × 10 against accountCode. The validation test
    ''' passes an unseeded code, or a Nothing contact, through this helper.
    ''' </summary>
    Private Function Bill(contact As Contact, accountCode As String) As Invoice
        Return New Invoice With {.Type = Invoice.TypeEnum.ACCPAY, .Contact = contact, .Reference = "R1", .Status = Invoice.StatusEnum.SUBMITTED,
                                 .LineItems = New List(Of LineItem) From {New LineItem With {.Description = "RMH PO#1", .Quantity = 1, .UnitAmount = 10D, .AccountCode = accountCode}}}
    End Function

    ''' <summary>
    ''' Each file gets its own GUID-named folder. That keeps the file name exactly as given, so the
    ''' attachment's FileName can be checked, and lets two tests use the same name.
    ''' </summary>
    Private Shared Function TempFile(name As String, text As String) As String
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"), name)
        Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        File.WriteAllText(path, text)
        Return path
    End Function

    <Fact>
    Public Sub GetTenants_AfterBrowserSignIn_ListsTheOrganisation()
        ' Calls GetTenants without calling ConnectToXero first, relying only on the tokens stored
        ' in the fixture's file.
        Dim tenants = F.NewApi(F.TokenFile).GetTenants(False).Result
        Assert.Contains(tenants, Function(t) t.TenantId.ToString() = F.TenantId)
    End Sub

    <Fact>
    Public Sub ConnectToXero_ExpiredToken_RefreshesAndStoresNewToken()
        ' Gives this test its own token file holding the fixture's tokens, marked as expired a
        ' minute ago. ConnectToXero must then refresh them, and the fixture's own file stays
        ' untouched.
        Dim file = "XeroTests-" & Guid.NewGuid().ToString("N") & ".json"
        Dim store As New clsXeroOAuthKeyService(file)
        store.OAuthResponse = New XeroOAuth2Token With {.AccessToken = F.Token.AccessToken, .RefreshToken = F.Token.RefreshToken, .ExpiresAtUtc = DateTime.UtcNow.AddMinutes(-1)}
        Dim api = F.NewApi(file)
        api.ConnectToXero(False).Wait()
        ' A new key service reads the file back, which shows the refreshed token was written to
        ' disk and not only held in memory.
        Assert.False(New clsXeroOAuthKeyService(file).IsExpired)
        Assert.NotEqual(F.Token.AccessToken, api.OAuthKeyService.OAuthResponse.AccessToken)
        Assert.NotEmpty(api.GetTenants(False).Result)
    End Sub

    <Fact>
    Public Sub GetOrganisations_GivesTheNameOfEachTenant()
        Dim api = F.Connected()
        ' The tenant list from GetTenants is what GetOrganisations takes in.
        Dim orgs = api.GetOrganisations(api.GetTenants(False).Result).Result
        Assert.Equal(F.OrgName, orgs.Single(Function(o) o.OrganisationID.ToString() = F.TenantId).Name)
    End Sub

    <Fact>
    Public Sub GetOrganisations_RateLimitOnSecondTenant_ListsEachOnce()
        Dim api = F.Connected()
        ' A second organisation is created, so the rate limit can be put on one tenant only.
        Dim other = CStr(Newtonsoft.Json.Linq.JObject.Parse(F.Send(HttpMethod.Post, "/xero/setup/organisations", "{""Name"":""Other Co""}").Result)("OrganisationID"))
        Dim tenants = {F.TenantId, other}.Select(Function(id) New Xero.NetStandard.OAuth2.Models.Tenant With {.TenantId = Guid.Parse(id)}).ToList()
        Try
            ' Allows the second tenant one call per one-second window.
            F.Send(HttpMethod.Post, "/xero/setup/ratelimit", "{""TenantId"":""" & other & """,""Calls"":1,""WindowSeconds"":1}").Wait()
            api.GetOrganisations(tenants.Skip(1).ToList()).Wait() ' uses up the second tenant's call, so the next one gets a 429
            ' Both organisations are expected, each exactly once and in the input order, even
            ' though the second tenant answered 429.
            Assert.Equal({F.TenantId, other}, api.GetOrganisations(tenants).Result.Select(Function(o) o.OrganisationID.ToString()).ToArray())
        Finally
            ' Setting Calls to 0 in Finally lifts the limit even when an assertion fails, so other
            ' tests in the shared fixture are not throttled.
            F.Send(HttpMethod.Post, "/xero/setup/ratelimit", "{""TenantId"":""" & other & """,""Calls"":0}").Wait()
        End Try
    End Sub

    <Fact>
    Public Sub ContactLookups_ByNameAccountNumberAndWhere()
        Dim api = F.Connected()
        ' The lowercase queries still find the mixed-case seeded name and account number, and both
        ' lookups must give the same contact.
        Dim byName = api.GetContactByName("retail manager").Result
        Assert.Equal("Retail Manager", byName.Name)
        Assert.Equal(byName.ContactID, api.GetContactByAccountNumber("rm-1").Result.ContactID)
        ' GetContacts takes a where filter. With a second argument of 2, the same filter gives no
        ' contacts.
        Assert.Equal("Supplier A", api.GetContacts("Name==""Supplier A""").Result._Contacts.Single().Name)
        Assert.Empty(api.GetContacts("Name==""Supplier A""", 2).Result._Contacts)
    End Sub

    <Fact>
    Public Sub GetContactByName_Unknown_ReturnsNothing()
        Assert.Null(Contact("Nobody Pty Ltd"))
    End Sub

    <Fact>
    Public Sub ImportInvoicesWithAttachments_CreatesInvoiceAndAttachesFiles()
        Dim api = F.Connected()
        Dim sent As New Invoices With {._Invoices = New List(Of Invoice) From {Bill(Contact("Supplier A"), "310")}}
        Dim back = api.ImportInvoicesWithAttachments(sent, New List(Of String) From {TempFile("po.txt", "receipt")}).Result
        Assert.True(back._Invoices.Single().InvoiceID.HasValue)
    End Sub

    <Fact>
    Public Sub AddAttachmentToInvoice_SendsTheFileByName()
        Dim api = F.Connected()
        ' The file text "12345" is written as five UTF-8 bytes with no byte-order mark, which is
        ' why ContentLength is expected to be 5.
        Dim inv = api.ImportInvoices(New Invoices With {._Invoices = New List(Of Invoice) From {Bill(Contact("Supplier A"), "310")}}).Result._Invoices.Single()
        Dim att = api.AddAttachmentToInvoice(inv.InvoiceID.Value, TempFile("scan.txt", "12345")).Result._Attachments.Single()
        Assert.Equal("scan.txt", att.FileName)
        Assert.Equal(5L, att.ContentLength)
    End Sub

    <Fact>
    Public Sub ImportInvoices_BadAccountOrMissingContact_GivesValidationErrors()
        Dim api = F.Connected()
        ' The first bill uses the unseeded account 999 and the second has no contact. The replies
        ' come back in the same order.
        Dim sent As New Invoices With {._Invoices = New List(Of Invoice) From {Bill(Contact("Supplier A"), "999"), Bill(Nothing, "310")}}
        ' With False, each invoice comes back carrying its own validation errors. With True, the
        ' whole post is refused with a 400, as the next check shows.
        Dim back = api.ImportInvoices(sent, False).Result._Invoices
        Assert.Contains("999", back(0).ValidationErrors.Single().Message)
        Assert.Contains("Contact", back(1).ValidationErrors.Single().Message)
        ' Summarised, the whole post is refused as an ApiException.
        Dim ex = Assert.Throws(Of AggregateException)(Sub() api.ImportInvoices(sent, True).Wait())
        Assert.Equal(400, CType(ex.InnerException, ApiException).ErrorCode)
    End Sub

    <Fact>
    Public Sub RateLimit_MinuteLimitIsRetried_DailyLimitIsThrown()
        Dim api = F.Connected()
        Try
            ' One call per one-second window, of the "minute" kind. The second lookup gets a 429
            ' and must be retried after a wait, so both succeed and at least one second passes.
            F.Send(HttpMethod.Post, "/xero/setup/ratelimit", "{""TenantId"":""" & F.TenantId & """,""Calls"":1,""WindowSeconds"":1,""Problem"":""minute""}").Wait()
            Dim watch = Stopwatch.StartNew()
            Assert.NotNull(api.GetItemsByCode("AB-1").Result)
            Assert.NotNull(api.GetItemsByCode("AB-1").Result)
            Assert.True(watch.Elapsed.TotalSeconds >= 1, "the second call was not answered with 429")
            ' The "daily" kind over 60 seconds. The first call uses up the allowance, and the next
            ' 429 is thrown rather than retried, arriving as an ApiException inside the
            ' AggregateException.
            F.Send(HttpMethod.Post, "/xero/setup/ratelimit", "{""TenantId"":""" & F.TenantId & """,""Calls"":1,""WindowSeconds"":60,""Problem"":""daily""}").Wait()
            api.GetItemsByCode("AB-1").Wait()
            Dim ex = Assert.Throws(Of AggregateException)(Sub() api.GetItemsByCode("AB-1").Wait())
            Assert.Equal(429, CType(ex.InnerException, ApiException).ErrorCode)
        Finally
            F.Send(HttpMethod.Post, "/xero/setup/ratelimit", "{""TenantId"":""" & F.TenantId & """,""Calls"":0}").Wait()
        End Try
    End Sub

    <Fact>
    Public Sub ImportCreditNotes_GivesCreditNoteID()
        ' A credit note of 1 × 5 against account 200 for the Retail Manager contact.
        Dim note As New CreditNote With {.Type = CreditNote.TypeEnum.ACCRECCREDIT, .Contact = Contact("Retail Manager"),
                                         .LineItems = New List(Of LineItem) From {New LineItem With {.Description = "Refund", .Quantity = 1, .UnitAmount = 5D, .AccountCode = "200"}}}
        Dim back = F.Connected().ImportCreditNotes(New CreditNotes With {._CreditNotes = New List(Of CreditNote) From {note}}).Result
        Assert.True(back._CreditNotes.Single().CreditNoteID.HasValue)
    End Sub

    <Fact>
    Public Sub ImportPurchaseOrdersWithAttachments_CreatesOrderAndAttachesFiles()
        ' These purchase-order lines carry no account code.
        Dim po As New PurchaseOrder With {.Contact = Contact("Supplier A"), .Date = DateTime.Today,
                                          .LineItems = New List(Of LineItem) From {New LineItem With {.Description = "Stock", .Quantity = 2, .UnitAmount = 3D}}}
        Dim back = F.Connected().ImportPurchaseOrdersWithAttachments(New PurchaseOrders With {._PurchaseOrders = New List(Of PurchaseOrder) From {po}},
                                                                     New List(Of String) From {TempFile("order.txt", "po")}).Result
        Assert.True(back._PurchaseOrders.Single().PurchaseOrderID.HasValue)
    End Sub

    <Fact>
    Public Sub ImportManualJournals_GivesJournalID()
        ' The two lines, 12 and -12, net to zero across accounts 200 and 400.
        Dim mj As New ManualJournal With {.Narration = "EOD", .JournalLines = New List(Of ManualJournalLine) From {
            New ManualJournalLine With {.LineAmount = 12D, .AccountCode = "200"}, New ManualJournalLine With {.LineAmount = -12D, .AccountCode = "400"}}}
        Dim back = F.Connected().ImportManualJournals(New ManualJournals With {._ManualJournals = New List(Of ManualJournal) From {mj}}).Result
        Assert.True(back._ManualJournals.Single().ManualJournalID.HasValue)
    End Sub

    <Fact>
    Public Sub TrackingOption_ImportedUnderCategory_IsFoundByName()
        Dim api = F.Connected()
        ' A random suffix makes sure the option cannot already exist under Department.
        Dim name = "Bakery " & Guid.NewGuid().ToString("N").Substring(0, 6)
        api.ImportTrackingOption(api.GetTrackingCategoryByName("department").Result, name).Wait()
        ' The category is read again after the import so it includes the new option.
        ' GetTrackingOptionByCategory is then matched with a lowercase name and needs no .Result.
        Dim category = api.GetTrackingCategoryByName("Department").Result
        Assert.Equal(name, api.GetTrackingOptionByCategory(category, name.ToLower()).Name)
    End Sub

    <Fact>
    Public Sub GetItemsByCode_FindsItemCaseInsensitively()
        ' The item was seeded as "AB-1" and is looked up as "ab-1".
        Assert.Equal("Widget", F.Connected().GetItemsByCode("ab-1").Result.Name)
    End Sub

    <Fact>
    Public Sub GetTaxRateByName_GivesTaxType()
        Assert.Equal("BASEXCLUDED", F.Connected().GetTaxRateByName("bas excluded").Result.TaxType)
    End Sub
End Class
