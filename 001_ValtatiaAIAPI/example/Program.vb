' Calls each API wrapper of the library once against the local API stand-in (stubs/ApiStandIn) and
' prints what it sent and what came back. Run: mono ValtatiaAIAPI.Example.exe [PORT] (under
' xvfb-run: the OAuth logins open a form). PORT defaults to env VALTATIA_API_PORT, else 5080.
Imports Valtatia.AI.API
Imports Intacct.SDK.Functions.OrderEntry
Imports Intacct.SDK.Functions.Purchasing

''' <summary>
''' Calls each wrapper in turn against a local HTTP server at Base and prints, through Show, what
''' was sent and what came back. Main must set Base and INTACCT_ENDPOINT_URL before any section
''' runs, because every URL, GatewayCall and the Intacct heading are built from them. Async sections
''' are blocked on with Wait, so their output never interleaves. Where a wrapper only reads, Post
''' and GatewayCall first seed the records over the shared HttpClient, using the token or
''' credentials that wrapper logged in with. Run is added to client ids, usernames, company ids and
''' import ids, so runs started in different seconds use different values.
''' </summary>
Module Program
    ''' <summary>
    ''' Stays Nothing until Main sets it, so no section may run before that assignment.
    ''' </summary>
    Private Base As String
    ''' <summary>
    ''' One client serves Post, GatewayCall and the by-hand request in OAuthLogin. Its default
    ''' handler follows redirects, and OAuthLogin relies on that.
    ''' </summary>
    Private ReadOnly Http As New HttpClient()
    ''' <summary>
    ''' UTC time as 14 digits, read once when the module is first used, so every section in a run
    ''' shares the same suffix.
    ''' </summary>
    Private ReadOnly Run As String = DateTime.UtcNow.ToString("yyyyMMddHHmmss")

    ''' <summary>
    ''' Always prints the label. A "sent" line is printed only for a non-Nothing objSent, and a
    ''' "back" line only for a non-Nothing objBack, so Show(label, Nothing, x) prints just the
    ''' reply.
    ''' </summary>
    Private Sub Show(strWhat As String, Optional objSent As Object = Nothing, Optional objBack As Object = Nothing)
        Console.WriteLine("  " & strWhat)
        ' Strings such as URLs or XML are printed as they are. Objects become JSON with null
        ' members dropped, so model fields left unset do not appear.
        If objSent IsNot Nothing Then Console.WriteLine("    sent: " & If(TypeOf objSent Is String, objSent, JsonConvert.SerializeObject(objSent, New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore})))
        If objBack IsNot Nothing Then Console.WriteLine("    back: " & Describe(objBack))
    End Sub

    ''' <summary>
    ''' Turns a reply into one line. A response becomes its numeric status followed by its body,
    ''' passed back through Describe. Any other non-string is serialized to JSON. A string is
    ''' compacted if it parses as JSON and printed raw otherwise. For example, a 201 with an
    ''' indented JSON body prints as "201 " plus that JSON on one line.
    ''' </summary>
    Private Function Describe(objBack As Object) As String
        If TypeOf objBack Is HttpResponseMessage Then
            Dim hrm = CType(objBack, HttpResponseMessage)
            ' Reads the body synchronously with .Result; the recursion then handles the body as a
            ' string.
            Return CInt(hrm.StatusCode) & " " & Describe(hrm.Content.ReadAsStringAsync().Result)
        End If
        ' Booleans, lists and model objects land here; for example, True from ConnectToHubSpot
        ' prints as "true".
        If Not TypeOf objBack Is String Then Return JsonConvert.SerializeObject(objBack)
        Try
            Return Linq.JToken.Parse(objBack).ToString(Formatting.None) ' JSON replies on one line
        Catch ex As JsonReaderException
            Return objBack
        End Try
    End Function

    Sub Main(args As String())
        Dim strPort = If(args.Length > 0, args(0), If(Environment.GetEnvironmentVariable("VALTATIA_API_PORT"), "5080"))
        Base = "http://127.0.0.1:" & strPort
        ' Set only when absent, so an outside value is kept; it must be set before Intacct and
        ' GatewayCall read it.
        If Environment.GetEnvironmentVariable("INTACCT_ENDPOINT_URL") Is Nothing Then Environment.SetEnvironmentVariable("INTACCT_ENDPOINT_URL", Base & "/ia/xml/xmlgw.phtml")
        Console.WriteLine("API stand-in: " & Base)
        ' Each async section is completed before the next starts. Kounta and OAuthLogin are
        ' synchronous, and OAuthLogin runs last because it may leave forms to be closed.
        HubSpot().Wait()
        Kounta()
        ProDoc().Wait()
        SalesForce().Wait()
        Intacct().Wait()
        OAuthLogin()
    End Sub

    ''' <summary>
    ''' Uses a private-app access token, so ConnectToHubSpot(False) needs no login form. The company
    ''' id from CreateCompany is reused by the updates, the reads and the deal association, and the
    ''' deal id is reused by the line item.
    ''' </summary>
    Private Async Function HubSpot() As Task
        Console.WriteLine("HubSpot (private-app token)")
        Dim hs As New HubSpot.HubSpotAPIWrapper(New OAuth2.clsApiConfiguration With {.APIURL = Base, .PrivateApp = True, .AccessToken = "pat-example-" & Run})
        Show("ConnectToHubSpot", Nothing, hs.ConnectToHubSpot(False))
        Dim company = New With {.properties = New With {.name = "Harbour Traders", .domain = "harbour.example"}}
        Dim hrm = Await hs.CreateCompany(company)
        ' The body is read here to pull out the id, so Show is given the id text rather than the
        ' response.
        Dim strCompanyId = CStr(Linq.JObject.Parse(Await hrm.Content.ReadAsStringAsync())("id"))
        Show("CreateCompany", company, "id " & strCompanyId)
        Dim batch = New With {.inputs = {New With {.properties = New With {.name = "Bay Supplies"}}, New With {.properties = New With {.name = "Reef Foods"}}}}
        Show("CreateCompanies", batch, Await hs.CreateCompanies(batch))
        Dim change = New With {.id = strCompanyId, .properties = New With {.city = "Hobart"}}
        Show("UpdateCompany", change, Await hs.UpdateCompany(change))
        Dim batchChange = New With {.inputs = {New With {.id = strCompanyId, .properties = New With {.phone = "03 6200 0000"}}}}
        Show("UpdateCompanies", batchChange, Await hs.UpdateCompanies(batchChange))
        Show("GetCompany " & strCompanyId & " (name, city, phone)", Nothing, Await hs.GetCompany(strCompanyId, New List(Of String) From {"name", "city", "phone"}))
        Show("GetCompanies (name)", Nothing, Await hs.GetCompanies(New List(Of String) From {"name"}))
        ' The brackets around operator are needed because Operator is a VB keyword; the filter
        ' matches companies whose name contains the token "Reef".
        Dim search = New With {.filterGroups = {New With {.filters = {New With {.propertyName = "name", .[operator] = "CONTAINS_TOKEN", .value = "Reef"}}}}, .properties = {"name"}}
        Show("SearchObject companies", search, Await hs.SearchObject(search, "companies"))
        ' The association points the deal at the company created above under HubSpot-defined type
        ' 5, which GetAssociation("deals", "companies") is then asked to list.
        Dim deal = New With {.properties = New With {.dealname = "Winter order", .amount = "1200", .dealstage = "appointmentscheduled"},
            .associations = {New With {.to = New With {.id = strCompanyId}, .types = {New With {.associationCategory = "HUBSPOT_DEFINED", .associationTypeId = 5}}}}}
        hrm = Await hs.CreateDeal(deal)
        Dim strDealId = CStr(Linq.JObject.Parse(Await hrm.Content.ReadAsStringAsync())("id"))
        Show("CreateDeal", deal, "id " & strDealId)
        Show("GetDeal " & strDealId & " (dealname, amount; companies)", Nothing, Await hs.GetDeal(strDealId, New List(Of String) From {"dealname", "amount"}, New List(Of String) From {"companies"}))
        Show("GetAssociation deals -> companies", Nothing, Await hs.GetAssociation("deals", "companies"))
        ' Associates the line item with the deal just created, by the deal id read from its reply.
        Dim line = New With {.properties = New With {.name = "Pallet of flour", .quantity = "4", .price = "300"},
            .associations = {New With {.to = New With {.id = strDealId}, .types = {New With {.associationCategory = "HUBSPOT_DEFINED", .associationTypeId = 20}}}}}
        Show("CreateLineItem", line, Await hs.CreateLineItem(line))
        Show("GetObjectAllValue /crm/v3/objects/line_items", Nothing, Await hs.GetObjectAllValue("/crm/v3/objects/line_items"))
        ' Leaves out dealname on purpose; the HttpResponseMessage goes to Show, so the error
        ' status and body are printed.
        Dim badDeal = New With {.properties = New With {.amount = "5"}}
        Show("CreateDeal without dealname", badDeal, Await hs.CreateDeal(badDeal))
    End Function

    ''' <summary>
    ''' ConnectToKounta(True) runs the login form and stores tokens, which are then read back from
    ''' OAuthKeyService. The site and purchase order are posted with that access token before the
    ''' wrapper reads them. The company id and the site id from those replies carry through every
    ''' later path.
    ''' </summary>
    Private Sub Kounta()
        Console.WriteLine("Kounta (OAuth2.clsOAuth2 login through the WebView2 replacement; tokens in isolated storage)")
        Dim cfg As New OAuth2.clsApiConfiguration With {.APIURL = Base & "/kounta/v1", .OAuthServer = Base & "/kounta/authorize", .TokenURL = Base & "/kounta/v1/token.json",
            .ClientId = "example-" & Run, .ClientSecret = "example-secret", .RedirectUrl = Base & "/apps/oauth-callback"}
        Dim k As New Kounta.clsKountaAPIWrapper(cfg)
        k.ConnectToKounta(True)
        Dim tokens = k.OAuthKeyService.OAuthResponse
        ' The "sent" text is only a shortened authorize address for display, not the exact
        ' request.
        Show("ConnectToKounta(True)", cfg.OAuthServer & "?client_id=" & cfg.ClientId & "...", "access token " & tokens.AccessToken & ", expires in " & tokens.ExpiresIn & " s")
        Dim company = k.GetAuthenticatedCompany()
        Show("GetAuthenticatedCompany (companies/me.json, 302 followed)", Nothing, company)
        ' The wrapper only reads; the site and purchase orders it reads are posted to the stand-in here.
        Dim strSite = Post(cfg.APIURL & "/companies/" & company.ID & "/sites.json", "{""name"":""Main St"",""code"":""MS""}", tokens.AccessToken)
        ' The site id comes from the JSON reply to the post and is reused in the order path and in
        ' OpenSiteFile.
        Dim lngSite = CLng(Linq.JObject.Parse(strSite)("id"))
        Dim strOrder = Post(cfg.APIURL & "/companies/" & company.ID & "/sites/" & lngSite & "/purchase_orders.json",
            "{""purchase_number"":""PO-1"",""supplier"":{""supplier_id"":7,""name"":""Mill Co""},""lines"":[{""product"":{""id"":11,""name"":""Flour""},""quantity"":4,""unit_price_ex_tax"":12.5,""unit_tax"":1.25}]}", tokens.AccessToken)
        Show("(posted to the stand-in) site", Nothing, strSite)
        Show("(posted to the stand-in) purchase order", Nothing, strOrder)
        Show("GetAuthenticatedSite", Nothing, k.GetAuthenticatedSite(company.ID))
        ' Called with the site just posted, before the purchase-order reads, in the same order the
        ' tests use.
        k.OpenSiteFile(lngSite)
        ' The window runs from one day before to one day after local now, so the order posted
        ' moments ago falls inside it.
        Dim orders = k.GetPurchaseOrders(Date.Now.AddDays(-1), Date.Now.AddDays(1))
        Show("GetPurchaseOrders (yesterday to tomorrow)", Nothing, orders)
        ' orders(0) throws if the read returned no orders.
        Show("GetPurchaseOrderDetails " & orders(0).ID, Nothing, k.GetPurchaseOrderDetails(orders(0).ID))
    End Sub

    ''' <summary>
    ''' Posts a JSON body, adding a bearer header only when a token is given. It blocks on .Result
    ''' and returns the body whatever the status, so an error reply is printed rather than thrown.
    ''' </summary>
    Private Function Post(strUrl As String, strJson As String, strToken As String) As String
        Dim req As New HttpRequestMessage(HttpMethod.Post, strUrl) With {.Content = New StringContent(strJson, Text.Encoding.UTF8, "application/json")}
        If strToken IsNot Nothing Then req.Headers.Add("Authorization", "Bearer " & strToken)
        Return Http.SendAsync(req).Result.Content.ReadAsStringAsync().Result
    End Function

    ''' <summary>
    ''' The second argument names the file the tokens are kept in. Both pushes reuse one shipment
    ''' object, so they share the same import_id.
    ''' </summary>
    Private Async Function ProDoc() As Task
        Console.WriteLine("ProDoc")
        Dim pd As New ProDoc.ProDocWrapper(New ProDoc.ProDocAPIConfiguration With {.APIURL = Base & "/prodoc/api/", .UserID = "example", .Password = "example-password"}, "ExampleProDocTokens.json")
        ' The "sent" text is a label, not the request body.
        Show("ConnectToProDoc(True)", "POST Auth user example", Await pd.ConnectToProDoc(True))
        Show("PingTest", Nothing, Await pd.PingTest())
        Dim shipment As New ProDoc.Model.Shipment With {.import_id = "IMP-" & Run, .common = New ProDoc.Model.Common With {.shipment_number = "SH-1", .customer_code = "C01"},
            .product = {New ProDoc.Model.Product With {.product_code = "BEEF-10", .quantity = 20, .cartons = 2, .net_kg = 200}}}
        Show("PushShipment", shipment, Await pd.PushShipment(shipment))
        ' Replaces the lines with one that has no product_code and a quantity of 0, keeping the
        ' import_id. The test ProDoc_ErrorReplies expects an already-imported error and a missing
        ' product_code error for this case.
        shipment.product = {New ProDoc.Model.Product With {.quantity = 0}}
        Show("PushShipment again, line without code or quantity", shipment, Await pd.PushShipment(shipment))
    End Function

    ''' <summary>
    ''' dtSince is taken one minute before the login and imports, so customers and orders created
    ''' later in this section fall after it.
    ''' </summary>
    Private Async Function SalesForce() As Task
        Console.WriteLine("SalesForce")
        Dim cfg As New SalesForce.SalesForceAPIConfiguration With {.APIURL = Base & "/services/apexrest/", .TokenURL = Base & "/services/oauth2/token",
            .ClientId = "example-client", .ClientSecret = "example-secret", .RedirectUrl = Base & "/apps/oauth-callback",
            .Username = "example-" & Run & "@example.com", .Password = "pw", .PasswordToken = "TOKEN"}
        Dim sf As New SalesForce.SalesForceWrapper(cfg, "ExampleSalesForceTokens.json")
        Dim dtSince = Date.UtcNow.AddMinutes(-1)
        Show("ConnectToSalesForce(True)", "password grant for " & cfg.Username, Await sf.ConnectToSalesForce(True))
        Dim products As New SalesForce.Model.Products With {.prdList = New List(Of SalesForce.Model.Product) From {
            New SalesForce.Model.Product With {.productId = "FL-1", .productName = "Flour 10kg", .isActive = True, .amount = 12.5D}}}
        Show("ImportProducts", products, Await sf.ImportProducts(products))
        Dim customers As New SalesForce.Model.Customers With {.cstmrList = New List(Of SalesForce.Model.Customer) From {
            New SalesForce.Model.Customer With {.firstName = "Ann", .lastName = "Lee", .companyName = "Lee Bakery", .email = "ann@example.com"}}}
        Show("ImportCustomers", customers, Await sf.ImportCustomers(customers))
        Dim bad As New SalesForce.Model.Customers With {.cstmrList = New List(Of SalesForce.Model.Customer) From {New SalesForce.Model.Customer With {.firstName = "NoSurname"}}}
        Show("ImportCustomers without lastName", bad, Await sf.ImportCustomers(bad))
        Show("GetCustomers since " & dtSince.ToString("s"), Nothing, Await sf.GetCustomers(dtSince))
        ' Orders come from the shop, not from the wrapper: one is posted to the stand-in here.
        Dim strToken = New SalesForce.OAuth2.SalesForceOAuthKeyService("ExampleSalesForceTokens.json").OAuthResponse.AccessToken
        ' The checkout date uses the invariant culture, so the time separators are ":" whatever
        ' the current culture is.
        Show("(posted to the stand-in) order", Nothing, Post(cfg.APIURL & "orders/", "{""orderNote"":""Leave at back door"",""companyID"":""C1"",""orderCheckOutDate"":""" & Date.UtcNow.ToString("yyyy-MM-ddTHH:mm:ssZ", Globalization.CultureInfo.InvariantCulture) & """,""orderLineItems"":[{""productPLUCode"":""FL-1"",""orderItemType"":""Product"",""itemQuantity"":2}]}", strToken))
        Show("GetOrders since " & dtSince.ToString("s"), Nothing, Await sf.GetOrders(dtSince))
    End Function

    ''' <summary>
    ''' CompanyID carries Run, so the gateway records belong to a company id unique to this run.
    ''' </summary>
    Private Async Function Intacct() As Task
        Console.WriteLine("Sage Intacct (Intacct SDK replacement -> " & Environment.GetEnvironmentVariable("INTACCT_ENDPOINT_URL") & ")")
        Dim cred As New SageIntacct.clsSageIntacctCredential With {.SenderID = "example-sender", .SenderPassword = "sender-pw", .CompanyID = "example-" & Run, .UserID = "admin", .UserPassword = "user-pw"}
        ' The wrapper reads customers, vendors and items; they are created through the gateway here.
        Dim strCreate = "<create><CUSTOMER><CUSTOMERID>C100</CUSTOMERID><NAME>Lee Bakery</NAME></CUSTOMER><CUSTOMER><CUSTOMERID>C101</CUSTOMERID><NAME>Bay Cafe</NAME></CUSTOMER>" &
            "<VENDOR><VENDORID>V200</VENDORID><NAME>Mill Co</NAME></VENDOR><ITEM><ITEMID>FL-1</ITEMID><NAME>Flour 10kg</NAME></ITEM></create>"
        ' The records must exist before the wrapper's reads below, so this call comes first.
        Show("(created through the gateway)", strCreate, GatewayCall(cred, strCreate))
        Dim si As New SageIntacct.clsSageIntacctAPIWrapper(cred)
        Dim contacts = Await si.GetContacts(SageIntacct.clsSageIntacctAPIWrapper.ContactType.Customer)
        ' Results(0).Data holds XElements; each is written without indentation and joined with " |
        ' ".
        Show("GetContacts(Customer)", Nothing, String.Join(" | ", contacts.Results(0).Data.Select(Function(x) x.ToString(SaveOptions.DisableFormatting))))
        Show("GetCustomerByID C100", Nothing, Await si.GetCustomerByID("C100"))
        Show("GetVendorByID V200", Nothing, Await si.GetVendorByID("V200"))
        Show("GetItemByID FL-1", Nothing, Await si.GetItemByID("FL-1"))
        Dim sale As New OrderEntryTransactionCreate With {.TransactionDefinition = "Sales Invoice", .TransactionDate = Date.Today, .CustomerId = "C100", .DocumentNumber = "INV-1",
            .Lines = New List(Of OrderEntryTransactionLineCreate) From {New OrderEntryTransactionLineCreate With {.ItemId = "FL-1", .Quantity = 3, .Price = 12.5D}}}
        Show("ImportSaleInvoice", sale.ToXml().ToString(SaveOptions.DisableFormatting), (Await si.ImportSaleInvoice(sale)).Results(0))
        Dim sale2 As New OrderEntryTransactionCreate With {.TransactionDefinition = "Sales Invoice", .TransactionDate = Date.Today, .CustomerId = "C999", .DocumentNumber = "INV-2",
            .Lines = New List(Of OrderEntryTransactionLineCreate) From {New OrderEntryTransactionLineCreate With {.ItemId = "FL-1", .Quantity = 1, .Price = 12.5D}}}
        ' The batch repeats INV-1 and adds an invoice for customer C999, which was never created;
        ' each result prints its status and its errors joined with ";".
        Show("ImportSaleInvoice batch (INV-1 again, INV-2 for unknown customer C999)", Nothing,
             (Await si.ImportSaleInvoice(New List(Of OrderEntryTransactionCreate) From {sale, sale2})).Results.Select(Function(r) r.Status & " " & String.Join(";", r.Errors)))
        Show("GetSalesInvoice INV-1", Nothing, (Await si.GetSalesInvoice("INV-1")).Data.Select(Function(x) x.ToString(SaveOptions.DisableFormatting)))
        Show("GetSalesInvoiceLines INV-1", Nothing, (Await si.GetSalesInvoiceLines("INV-1")).Data.Select(Function(x) x.ToString(SaveOptions.DisableFormatting)))
        Dim po As New PurchasingTransactionCreate With {.TransactionDefinition = "Vendor Invoice", .TransactionDate = Date.Today, .VendorId = "V200", .DocumentNumber = "BILL-1",
            .Lines = New List(Of PurchasingTransactionLineCreate) From {New PurchasingTransactionLineCreate With {.ItemId = "FL-1", .Quantity = 10, .Price = 9D}}}
        Show("ImportPOInvoice", po.ToXml().ToString(SaveOptions.DisableFormatting), (Await si.ImportPOInvoice(po)).Results(0))
        ' Reuses the same purchase object with a new document number, so the batch import sends
        ' BILL-2.
        po.DocumentNumber = "BILL-2"
        Show("ImportPOInvoice batch (BILL-2)", Nothing, (Await si.ImportPOInvoice(New List(Of PurchasingTransactionCreate) From {po})).Results.Select(Function(r) r.Status & " " & r.Key))
    End Function

    ''' <summary>
    ''' Wraps one function body in the gateway envelope: sender credentials in control, the user
    ''' login in authentication, and the body inside a function with controlid "seed". It returns
    ''' the first result element of the reply as one line.
    ''' </summary>
    Private Function GatewayCall(cred As SageIntacct.clsSageIntacctCredential, strFunction As String) As String
        Dim strXml = "<request><control><senderid>" & cred.SenderID & "</senderid><password>" & cred.SenderPassword & "</password></control><operation><authentication><login><userid>" &
            cred.UserID & "</userid><companyid>" & cred.CompanyID & "</companyid><password>" & cred.UserPassword & "</password></login></authentication><content><function controlid=""seed"">" &
            strFunction & "</function></content></operation></request>"
        ' Posts to the address in INTACCT_ENDPOINT_URL and blocks on the reply text.
        Dim strReply = Http.PostAsync(Environment.GetEnvironmentVariable("INTACCT_ENDPOINT_URL"), New StringContent(strXml)).Result.Content.ReadAsStringAsync().Result
        ' First throws if the reply has no result element.
        Return XDocument.Parse(strReply).Descendants("result").First().ToString(SaveOptions.DisableFormatting)
    End Function

    ''' <summary>
    ''' Runs GetAuthorizationCode on a separate thread so Main can give up on the form after a
    ''' timeout. If no code arrives, it repeats the authorize request over HttpClient and reads the
    ''' code from the final page.
    ''' </summary>
    Private Sub OAuthLogin()
        Console.WriteLine("OAuth2.clsOAuthLogin (WinForms WebBrowser)")
        Dim cfg As New OAuth2.clsApiConfiguration With {.OAuthServer = Base & "/kounta/authorize", .ClientId = "example-login-" & Run,
            .RedirectUrl = Base & "/apps/oauth-callback", .State = "s1"}
        Dim strCode As String = Nothing
        Dim t As New Threading.Thread(Sub() strCode = New OAuth2.clsOAuthLogin().GetAuthorizationCode(cfg))
        t.Start()
        ' Waits 5 s for the login thread. If it is still running, every open form is closed and
        ' the thread gets 5 s more.
        If Not t.Join(5000) Then
            ' The login form waits for a page holding "code="; close it when the browser shows none.
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                ' BeginInvoke posts Close to the thread that owns each form, because the forms
                ' belong to the login thread, not to Main's thread.
                f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
            Next
            t.Join(5000)
        End If
        ' strCode stays Nothing when the form was closed without a code, and prints as ''.
        Show("GetAuthorizationCode", cfg.OAuthServer & "?client_id=" & cfg.ClientId & "&redirect_uri=...", "code '" & strCode & "'")
        If String.IsNullOrEmpty(strCode) Then
            ' Mono's WebBrowser has no engine to load the page, so the same steps are followed by hand:
            ' the authorize address redirects to the page that holds "code=", read as clsOAuthLogin reads it.
            Dim strUrl = $"{cfg.OAuthServer}?client_id={cfg.ClientId}&redirect_uri={Web.HttpUtility.UrlEncode(cfg.RedirectUrl)}&scope={cfg.Scope}&state={cfg.State}&response_type=code"
            ' The client follows the redirect, so RequestMessage.RequestUri below is the final
            ' page's address, not the authorize URL.
            Dim hrm = Http.GetAsync(strUrl).Result
            Dim strPage = hrm.Content.ReadAsStringAsync().Result
            ' The lazy pattern takes the text between "code=" and the next "<"; for a page
            ' containing "code=abc<", it yields "abc".
            Show("by hand: GET " & strUrl, Nothing, hrm.RequestMessage.RequestUri.AbsoluteUri & " holds code '" & Text.RegularExpressions.Regex.Match(strPage, "code=(.*?)<").Groups(1).Value & "'")
        End If
    End Sub
End Module
