Imports System.Net
Imports System.Net.Http
Imports System.Xml.Linq
Imports Newtonsoft.Json.Linq
Imports Valtatia.AI.API
Imports Valtatia.AI.API.SageIntacct
Imports Intacct.SDK.Functions.OrderEntry
Imports Intacct.SDK.Functions.Purchasing

''' <summary>
''' The HubSpot, Kounta, ProDoc, SalesForce and Sage Intacct wrappers against the API stand-in on
''' VALTATIA_API_PORT (default 5080). Each test uses its own account, so the stand-in may hold older data.
''' </summary>
Public Class WrapperTests
    ''' <summary>
    ''' Uses the same port rule as the example program, but without a command-line argument.
    ''' </summary>
    Private Shared ReadOnly Base As String = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("VALTATIA_API_PORT"), "5080")
    Private Shared ReadOnly Http As New HttpClient()
    ''' <summary>
    ''' An instance field, so each test (xUnit builds a new instance per test) gets its own 10 hex
    ''' characters. These go into client ids, usernames, company ids and import ids.
    ''' </summary>
    Private ReadOnly Id As String = Guid.NewGuid().ToString("N").Substring(0, 10)

    ''' <summary>
    ''' Runs before the first test touches the class and overwrites any existing value, so the
    ''' wrapper's gateway address always points at Base.
    ''' </summary>
    Shared Sub New()
        Environment.SetEnvironmentVariable("INTACCT_ENDPOINT_URL", Base & "/ia/xml/xmlgw.phtml")
    End Sub

    ''' <summary>
    ''' Sends with an optional bearer token and throws with the URL and reply text on any
    ''' non-success status. A failed seed step therefore fails the test where it happens.
    ''' </summary>
    Private Shared Function Send(method As HttpMethod, strUrl As String, strBody As String, Optional strToken As String = Nothing) As String
        Dim req As New HttpRequestMessage(method, strUrl) With {.Content = New StringContent(strBody, Text.Encoding.UTF8, "application/json")}
        If strToken IsNot Nothing Then req.Headers.Add("Authorization", "Bearer " & strToken)
        Dim resp = Http.SendAsync(req).Result
        Dim strReply = resp.Content.ReadAsStringAsync().Result
        If Not resp.IsSuccessStatusCode Then Throw New Exception(strUrl & ": " & strReply)
        Return strReply
    End Function

    ''' <summary>
    ''' Reads the response body synchronously and parses it as a JSON object, for replies whose id
    ''' or results are needed.
    ''' </summary>
    Private Shared Function Body(hrm As HttpResponseMessage) As JObject
        Return JObject.Parse(hrm.Content.ReadAsStringAsync().Result)
    End Function

#Region "HubSpot"
    ''' <summary>
    ''' Configures only an access token and requires ConnectToHubSpot(False) to succeed before the
    ''' wrapper is handed to a test.
    ''' </summary>
    Private Function HubSpotPrivate() As HubSpot.HubSpotAPIWrapper
        Dim hs As New HubSpot.HubSpotAPIWrapper(New OAuth2.clsApiConfiguration With {.APIURL = Base, .AccessToken = "pat-test-" & Id})
        Assert.True(hs.ConnectToHubSpot(False))
        Return hs
    End Function

    <Fact>
    Public Async Function HubSpot_Companies_CreatedUpdatedAndRead() As Task
        Dim hs = HubSpotPrivate()
        Dim strId = CStr(Body(Await hs.CreateCompany(New With {.properties = New With {.name = "Harbour"}}))("id"))
        Dim batch = Body(Await hs.CreateCompanies(New With {.inputs = {New With {.properties = New With {.name = "Bay"}}}}))
        Dim strBatchId = CStr(batch("results")(0)("id"))
        Assert.Equal(HttpStatusCode.OK, (Await hs.UpdateCompany(New With {.id = strId, .properties = New With {.city = "Hobart"}})).StatusCode)
        Assert.Equal(HttpStatusCode.OK, (Await hs.UpdateCompanies(New With {.inputs = {New With {.id = strBatchId, .properties = New With {.city = "Perth"}}}})).StatusCode)
        Dim company = JObject.Parse(Await hs.GetCompany(strId, New List(Of String) From {"name", "city"}))
        Assert.Equal("Harbour", CStr(company("properties")("name")))
        Assert.Equal("Hobart", CStr(company("properties")("city")))
        Dim all = JObject.Parse(Await hs.GetCompanies(New List(Of String) From {"city"}))
        ' Only the two companies made under this test's token are expected, in creation order:
        ' Harbour with Hobart, then Bay with Perth.
        Assert.Equal({"Hobart", "Perth"}, all("results").Select(Function(c) CStr(c("properties")("city"))).ToArray())
    End Function

    <Fact>
    Public Async Function HubSpot_Search_FindsByProperty() As Task
        Dim hs = HubSpotPrivate()
        Await hs.CreateCompanies(New With {.inputs = {New With {.properties = New With {.name = "Reef Foods"}}, New With {.properties = New With {.name = "Mill Co"}}}})
        ' An EQ filter on name must match exactly one of the two companies just created.
        Dim found = JObject.Parse(Await hs.SearchObject(New With {.filterGroups = {New With {.filters = {New With {.propertyName = "name", .[operator] = "EQ", .value = "Mill Co"}}}}}, "companies"))
        Assert.Equal(1, CInt(found("total")))
        Assert.Equal("Mill Co", CStr(found("results")(0)("properties")("name")))
    End Function

    <Fact>
    Public Async Function HubSpot_Deal_LinkedToCompany_WithLabelsAndLineItem() As Task
        Dim hs = HubSpotPrivate()
        Dim strCompany = CStr(Body(Await hs.CreateCompany(New With {.properties = New With {.name = "Harbour"}}))("id"))
        Dim strDeal = CStr(Body(Await hs.CreateDeal(New With {.properties = New With {.dealname = "Winter"},
            .associations = {New With {.to = New With {.id = strCompany}, .types = {New With {.associationCategory = "HUBSPOT_DEFINED", .associationTypeId = 5}}}}}))("id"))
        ' Asking for the "companies" association returns the company the deal was linked to when
        ' it was created.
        Dim deal = JObject.Parse(Await hs.GetDeal(strDeal, New List(Of String) From {"dealname"}, New List(Of String) From {"companies"}))
        Assert.Equal(strCompany, CStr(deal("associations")("companies")("results")(0)("id")))
        ' The association type read back must be the 5 sent with the deal.
        Assert.Equal(5, CInt(JObject.Parse(Await hs.GetAssociation("deals", "companies"))("results")(0)("typeId")))
        ' The line item is created without an association and read back through the generic object
        ' path.
        Await hs.CreateLineItem(New With {.properties = New With {.name = "Flour", .quantity = "4"}})
        Assert.Equal("Flour", CStr(JObject.Parse(Await hs.GetObjectAllValue("/crm/v3/objects/line_items"))("results")(0)("properties")("name")))
    End Function

    <Fact>
    Public Async Function HubSpot_ConnectsThroughOAuthLogin() As Task
        Dim hs As New HubSpot.HubSpotAPIWrapper(New OAuth2.clsApiConfiguration With {.APIURL = Base, .PrivateApp = False, .ClientId = "hs-" & Id, .ClientSecret = "s",
            .OAuthServer = Base & "/hubspot/oauth/authorize", .TokenURL = Base & "/hubspot/oauth/v1/token", .RedirectUrl = Base & "/apps/oauth-callback"})
        Assert.True(hs.ConnectToHubSpot(True))
        Assert.True(hs.ConnectToHubSpot(True)) ' logging in again replaces the token
        ' A Created status shows that the token from the second login is the one in use.
        Assert.Equal(HttpStatusCode.Created, (Await hs.CreateCompany(New With {.properties = New With {.name = "Harbour"}})).StatusCode)
    End Function
#End Region

#Region "Kounta"
    ''' <summary>
    ''' The client id carries the per-test Id, and the assertion below expects the company's name to
    ''' equal it.
    ''' </summary>
    Private Function KountaConfig() As OAuth2.clsApiConfiguration
        Return New OAuth2.clsApiConfiguration With {.APIURL = Base & "/kounta/v1", .OAuthServer = Base & "/kounta/authorize", .TokenURL = Base & "/kounta/v1/token.json",
            .ClientId = "k-" & Id, .ClientSecret = "s", .RedirectUrl = Base & "/apps/oauth-callback"}
    End Function

    <Fact>
    Public Sub Kounta_CompanySiteAndPurchaseOrders()
        Dim cfg = KountaConfig()
        Dim k As New Kounta.clsKountaAPIWrapper(cfg)
        k.ConnectToKounta(True)
        Dim strToken = k.OAuthKeyService.OAuthResponse.AccessToken
        Dim company = k.GetAuthenticatedCompany() ' companies/me.json answers with a 302
        Assert.Equal(cfg.ClientId, company.Name)
        Dim lngSite = CLng(JObject.Parse(Send(HttpMethod.Post, cfg.APIURL & "/companies/" & company.ID & "/sites.json", "{""name"":""Main St""}", strToken))("id"))
        Dim strOrders = cfg.APIURL & "/companies/" & company.ID & "/sites/" & lngSite & "/purchase_orders.json"
        ' The OLD order is backdated ten days through created_at, so it falls outside the window
        ' read below.
        Send(HttpMethod.Post, strOrders, "{""purchase_number"":""OLD"",""created_at"":""" & Date.UtcNow.AddDays(-10).ToString("s") & "Z""}", strToken)
        Send(HttpMethod.Post, strOrders, "{""purchase_number"":""NEW"",""supplier"":{""supplier_id"":7},""lines"":[{""product"":{""id"":11},""quantity"":4,""unit_price_ex_tax"":2.5}]}", strToken)
        Assert.Equal(lngSite, k.GetAuthenticatedSite(company.ID).Single().ID) ' staff/me/sites.json answers with a 302
        k.OpenSiteFile(lngSite)
        Dim orders = k.GetPurchaseOrders(Date.Now.AddDays(-1), Date.Now.AddDays(1))
        ' Single shows that only NEW, posted without created_at, falls within one day either side
        ' of now.
        Assert.Equal("NEW", orders.Single().PurchaseNumber)
        Dim order = k.GetPurchaseOrderDetails(orders(0).ID)
        Assert.Equal(7, order.SupplierID)
        ' One line of 4 at 2.5 ex tax gives a line total of 10.
        Assert.Equal(10D, order.PurchaseOrderLines.Single().LineTotalExTax)
    End Sub

    <Fact>
    Public Sub Kounta_ExpiredTokens_AreRefreshed()
        Dim cfg = KountaConfig()
        Dim k As New Kounta.clsKountaAPIWrapper(cfg)
        k.ConnectToKounta(True)
        ' Opens the same token file the wrapper writes, so changes made here are what the wrapper
        ' reads next.
        Dim store As New OAuth2.clsOAuthKeyService("KountaTokens.json")
        Dim old = store.OAuthResponse
        Assert.False(old.HasExpired)
        ' Moves ReceivedTime back by ExpiresIn + 1 seconds, so HasExpired becomes true; with
        ' ExpiresIn 3600, the time moves back 3601 s.
        old.ReceivedTime = old.ReceivedTime.AddSeconds(-old.ExpiresIn - 1)
        store.OAuthResponse = old
        k.ConnectToKounta(False)
        Dim fresh = k.OAuthKeyService.OAuthResponse
        Assert.NotEqual(old.AccessToken, fresh.AccessToken)
        Assert.False(fresh.HasExpired)
        Assert.Equal(cfg.ClientId, k.GetAuthenticatedCompany().Name)
        ' The server must reject the old access token, which GetRequest surfaces as a
        ' WebException.
        Assert.Throws(Of WebException)(Function() New OAuth2.clsOAuth2(cfg).GetRequest(cfg.APIURL & "/companies/me.json", old.AccessToken))
    End Sub
#End Region

#Region "ProDoc"
    ''' <summary>
    ''' The password parameter lets one test log in with a wrong one; all ProDoc tests share the
    ''' token file ProDocTests.json.
    ''' </summary>
    Private Function ProDocWrapper(Optional strPassword As String = "pw") As ProDoc.ProDocWrapper
        Return New ProDoc.ProDocWrapper(New ProDoc.ProDocAPIConfiguration With {.APIURL = Base & "/prodoc/api/", .UserID = "u-" & Id, .Password = strPassword}, "ProDocTests.json")
    End Function

    ''' <summary>
    ''' import_id is built from the per-test Id, so the first push in each test is a new shipment.
    ''' </summary>
    Private Function Shipment(ParamArray products As ProDoc.Model.Product()) As ProDoc.Model.Shipment
        Return New ProDoc.Model.Shipment With {.import_id = "IMP-" & Id, .common = New ProDoc.Model.Common With {.shipment_number = "SH-1"}, .product = products}
    End Function

    <Fact>
    Public Async Function ProDoc_Connect_Ping_PushShipment() As Task
        Dim pd = ProDocWrapper()
        Assert.True(Await pd.ConnectToProDoc(True))
        Assert.Contains("u-" & Id, Await pd.PingTest())
        Assert.Equal("OK", Await pd.PushShipment(Shipment(New ProDoc.Model.Product With {.product_code = "BEEF", .quantity = 2})))
    End Function

    <Fact>
    Public Async Function ProDoc_ErrorReplies() As Task
        Dim pd = ProDocWrapper()
        Await pd.ConnectToProDoc(True)
        Await pd.PushShipment(Shipment(New ProDoc.Model.Product With {.product_code = "BEEF", .quantity = 2}))
        Dim strErrors = Await pd.PushShipment(Shipment(New ProDoc.Model.Product With {.quantity = 1}))
        ' The reply joins its messages with vbNewLine; splitting it back gives the repeated
        ' import_id error, then the line missing product_code.
        Assert.Equal({"Shipment IMP-" & Id & " was already imported", "Line 1: product_code is required"}, strErrors.Split({vbNewLine}, StringSplitOptions.None))
        ' A rejected login must throw an Exception carrying the service's message text.
        Dim ex = Await Assert.ThrowsAsync(Of Exception)(Function() ProDocWrapper("wrong").ConnectToProDoc(True))
        Assert.Equal("Invalid user id or password", ex.Message)
    End Function

    <Fact>
    Public Async Function ProDoc_TokenUnknownToTheService_GivesErrorText() As Task
        Dim pd = ProDocWrapper()
        ' Writes a token unknown to the service into the shared file, with ExpiresIn 3600. The
        ' assertion expects the push to return error text containing Unauthorized rather than
        ' throw.
        Dim store As New ProDoc.OAuth2.ProDocOAuthKeyService("ProDocTests.json")
        store.OAuthResponse = New ProDoc.OAuth2.ProDocOAuthTokens With {.AccessToken = "revoked", .ExpiresIn = 3600}
        Await pd.ConnectToProDoc(False)
        Assert.Contains("Unauthorized", Await pd.PushShipment(Shipment(New ProDoc.Model.Product With {.product_code = "BEEF", .quantity = 2})))
    End Function
#End Region

#Region "SalesForce"
    ''' <summary>
    ''' The username carries the per-test Id; all other settings are the same for every SalesForce
    ''' test.
    ''' </summary>
    Private Function SalesForceConfig() As SalesForce.SalesForceAPIConfiguration
        Return New SalesForce.SalesForceAPIConfiguration With {.APIURL = Base & "/services/apexrest/", .TokenURL = Base & "/services/oauth2/token",
            .ClientId = "c", .ClientSecret = "s", .RedirectUrl = Base & "/apps/oauth-callback", .Username = Id & "@example.com", .Password = "pw", .PasswordToken = "T"}
    End Function

    <Fact>
    Public Async Function SalesForce_ImportCustomers_ReadBackSince() As Task
        Dim sf As New SalesForce.SalesForceWrapper(SalesForceConfig(), "SalesForceTests.json")
        Assert.True(Await sf.ConnectToSalesForce(True))
        ' Taken after login but before the import, so the customer imported next is later than
        ' this time.
        Dim dtSince = Date.UtcNow.AddMinutes(-1)
        Dim customers As New SalesForce.Model.Customers With {.cstmrList = New List(Of SalesForce.Model.Customer) From {New SalesForce.Model.Customer With {.firstName = "Ann", .lastName = "Lee"}}}
        Assert.Equal("OK", Await sf.ImportCustomers(customers))
        Dim back = Await sf.GetCustomers(dtSince)
        Assert.Equal("Lee", back.Single().lastName)
        ' A time one minute in the future must match no customers.
        Assert.Empty(Await sf.GetCustomers(Date.UtcNow.AddMinutes(1)))
    End Function

    <Fact>
    Public Async Function SalesForce_GetCustomers_InFinnishCulture() As Task
        Dim sf As New SalesForce.SalesForceWrapper(SalesForceConfig(), "SalesForceTests.json")
        Await sf.ConnectToSalesForce(True)
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fi-FI") ' time separator "."
        Dim found = sf.GetCustomers(Date.UtcNow.AddMinutes(-1)) ' the address is made before the first await
        Threading.Thread.CurrentThread.CurrentCulture = culture
        Assert.Empty(Await found)
    End Function

    <Fact>
    Public Async Function SalesForce_ImportProducts_OrdersReadSince() As Task
        Dim cfg = SalesForceConfig()
        Dim sf As New SalesForce.SalesForceWrapper(cfg, "SalesForceTests.json")
        Await sf.ConnectToSalesForce(True)
        Dim products As New SalesForce.Model.Products With {.prdList = New List(Of SalesForce.Model.Product) From {New SalesForce.Model.Product With {.productId = "FL-1", .productName = "Flour"}}}
        Assert.Equal("OK", Await sf.ImportProducts(products))
        Dim strToken = New SalesForce.OAuth2.SalesForceOAuthKeyService("SalesForceTests.json").OAuthResponse.AccessToken
        ' Posts one order checked out three days ago and one now; "s" plus "Z" gives an invariant
        ' sortable UTC time.
        For Each dt In {Date.UtcNow.AddDays(-3), Date.UtcNow}
            Send(HttpMethod.Post, cfg.APIURL & "orders/", "{""orderCheckOutDate"":""" & dt.ToString("s") & "Z"",""orderLineItems"":[{""productPLUCode"":""FL-1"",""itemQuantity"":2}]}", strToken)
        Next
        ' Since one day ago, only the order posted now must come back.
        Dim orders = Await sf.GetOrders(Date.UtcNow.AddDays(-1))
        Assert.Equal("FL-1", orders.Single().orderLineItems.Single().productPLUCode)
    End Function

    <Fact>
    Public Async Function SalesForce_CustomerWithoutLastName_GetsErrorReply() As Task
        Dim sf As New SalesForce.SalesForceWrapper(SalesForceConfig(), "SalesForceTests.json")
        Await sf.ConnectToSalesForce(True)
        Dim customers As New SalesForce.Model.Customers With {.cstmrList = New List(Of SalesForce.Model.Customer) From {New SalesForce.Model.Customer With {.firstName = "Ann"}}}
        ' A missing lastName comes back as reply text containing REQUIRED_FIELD_MISSING, not as an
        ' exception.
        Assert.Contains("REQUIRED_FIELD_MISSING", Await sf.ImportCustomers(customers))
    End Function

    <Fact>
    Public Async Function SalesForce_WrongPassword_Throws() As Task
        Await New SalesForce.SalesForceWrapper(SalesForceConfig(), "SalesForceTests.json").ConnectToSalesForce(True)
        Dim cfg = SalesForceConfig()
        cfg.Password = "wrong"
        Await Assert.ThrowsAsync(Of HttpRequestException)(Function() New SalesForce.SalesForceWrapper(cfg, "SalesForceTests.json").ConnectToSalesForce(True))
    End Function
#End Region

#Region "Sage Intacct"
    ''' <summary>
    ''' The company id carries the per-test Id, so each test's gateway records are kept apart.
    ''' </summary>
    Private Function IntacctCredential() As clsSageIntacctCredential
        Return New clsSageIntacctCredential With {.SenderID = "sender", .SenderPassword = "spw", .CompanyID = "co-" & Id, .UserID = "admin", .UserPassword = "pw"}
    End Function

    ''' <summary>Creates records through the gateway's create function (the wrapper only reads them).</summary>
    Private Function IntacctWrapper(strRecords As String) As clsSageIntacctAPIWrapper
        ' Seeds the records through the gateway's create function, asserts a single success
        ' result, and only then returns a wrapper for the same credential.
        Dim c = IntacctCredential()
        Dim strXml = $"<request><control><senderid>{c.SenderID}</senderid><password>{c.SenderPassword}</password></control><operation><authentication><login><userid>{c.UserID}</userid>" &
            $"<companyid>{c.CompanyID}</companyid><password>{c.UserPassword}</password></login></authentication><content><function controlid=""x""><create>{strRecords}</create></function></content></operation></request>"
        Assert.Equal("success", XDocument.Parse(Send(HttpMethod.Post, Base & "/ia/xml/xmlgw.phtml", strXml)).Descendants("result").Single().Element("status").Value)
        Return New clsSageIntacctAPIWrapper(c)
    End Function

    ''' <summary>
    ''' One customer C1, one vendor V1 and one item I1, which the invoice tests refer to.
    ''' </summary>
    Private Const Parties As String = "<CUSTOMER><CUSTOMERID>C1</CUSTOMERID><NAME>Lee</NAME></CUSTOMER><VENDOR><VENDORID>V1</VENDORID><NAME>Mill</NAME></VENDOR><ITEM><ITEMID>I1</ITEMID><NAME>Flour</NAME></ITEM>"

    ''' <summary>
    ''' Each sale has one line of 3 at 2.5, so its line total is 7.5, as checked for INV-2.
    ''' </summary>
    Private Shared Function Sale(strDoc As String, strCustomer As String) As OrderEntryTransactionCreate
        Return New OrderEntryTransactionCreate With {.TransactionDefinition = "Sales Invoice", .TransactionDate = Date.Today, .CustomerId = strCustomer, .DocumentNumber = strDoc,
            .Lines = New List(Of OrderEntryTransactionLineCreate) From {New OrderEntryTransactionLineCreate With {.ItemId = "I1", .Quantity = 3, .Price = 2.5D}}}
    End Function

    <Fact>
    Public Async Function Intacct_GetContacts_ReadsEveryPage() As Task
        ' Seeds 150 customers, C1 to C150; reading all of them, ending with C150, is what this
        ' test checks.
        Dim si = IntacctWrapper(String.Concat(Enumerable.Range(1, 150).Select(Function(i) $"<CUSTOMER><CUSTOMERID>C{i}</CUSTOMERID><NAME>N{i}</NAME></CUSTOMER>")))
        Dim contacts = Await si.GetContacts(clsSageIntacctAPIWrapper.ContactType.Customer)
        Assert.Equal(150, contacts.Results(0).Data.Count)
        Assert.Equal("C150", contacts.Results(0).Data.Last().Element("CustomerId").Value)
    End Function

    <Fact>
    Public Async Function Intacct_CustomerVendorItem_ById() As Task
        Dim si = IntacctWrapper(Parties)
        Assert.Equal("Lee", (Await si.GetCustomerByID("C1")).Name)
        Assert.Equal("Mill", (Await si.GetVendorByID("V1")).Name)
        Assert.Equal("Flour", (Await si.GetItemByID("I1")).Name)
        ' An unknown id returns Nothing, not an exception.
        Assert.Null(Await si.GetCustomerByID("C404"))
    End Function

    <Fact>
    Public Async Function Intacct_SaleInvoices_ImportedAndRead() As Task
        Dim si = IntacctWrapper(Parties)
        Assert.Equal("success", (Await si.ImportSaleInvoice(Sale("INV-1", "C1"))).Results(0).Status)
        Dim batch = Await si.ImportSaleInvoice(New List(Of OrderEntryTransactionCreate) From {Sale("INV-2", "C1"), Sale("INV-3", "C1")})
        Assert.Equal({"success", "success"}, batch.Results.Select(Function(r) r.Status).ToArray())
        Assert.Equal("C1", (Await si.GetSalesInvoice("INV-2")).Data.Single().Element("CUSTVENDID").Value)
        Assert.Equal("7.5", (Await si.GetSalesInvoiceLines("INV-2")).Data.Single().Element("TOTAL").Value)
    End Function

    <Fact>
    Public Async Function Intacct_POInvoices_Imported() As Task
        Dim si = IntacctWrapper(Parties)
        Dim po As New PurchasingTransactionCreate With {.TransactionDefinition = "Vendor Invoice", .TransactionDate = Date.Today, .VendorId = "V1", .DocumentNumber = "B-1",
            .Lines = New List(Of PurchasingTransactionLineCreate) From {New PurchasingTransactionLineCreate With {.ItemId = "I1", .Quantity = 1, .Price = 9D}}}
        ' The result key is the transaction definition and the document number joined by "-".
        Assert.Equal("Vendor Invoice-B-1", (Await si.ImportPOInvoice(po)).Results(0).Key)
        po.DocumentNumber = "B-2"
        Assert.Equal("Vendor Invoice-B-2", (Await si.ImportPOInvoice(New List(Of PurchasingTransactionCreate) From {po})).Results(0).Key)
    End Function
#End Region
End Class
