' Stand-in for Xero (not the real service): the sign-in (authorize, which signs in at once and redirects back with a
' code, and the app's redirect page /xero/callback, which puts the code into its path as /xero/code/{code}/), the token
' grants (authorization_code, refresh_token), /connections and the accounting endpoints under /api.xro/2.0 that
' 001/002 call. Everything is held in memory per organisation and answered from what was posted.
' Set-up calls a test makes first: POST /xero/setup/organisations {"Name"} creates an organisation (tenant);
' POST /xero/setup/ratelimit {"TenantId","Calls","WindowSeconds","Problem"} lets only Calls accounting calls through
' per window and answers 429 (Retry-After = seconds left) beyond them; Calls 0 lifts it.
' Contacts, Accounts, TrackingCategories, TaxRates and Items are created with PUT as on Xero.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class XeroStandIn
    Implements IRouteHandler

    Private Const ApiPrefix As String = "/api.xro/2.0/"
    Private Const TokenLifetimeSeconds As Integer = 1800
    Private Const PageSize As Integer = 100

    Private Class Grant
        Public ClientId As String
        Public RedirectUri As String
        Public ExpiresUtc As DateTime
    End Class

    Private Class Organisation
        Public Id As Guid
        Public Name As String
        Public ReadOnly Data As New Dictionary(Of String, List(Of JObject))(StringComparer.OrdinalIgnoreCase)
        Public ReadOnly Attachments As New Dictionary(Of Guid, List(Of JObject))
        Public LimitCalls As Integer
        Public LimitWindowSeconds As Integer
        Public LimitProblem As String
        Public WindowStart As DateTime
        Public WindowCount As Integer
        Public Function List(name As String) As List(Of JObject)
            If Not Data.ContainsKey(name) Then Data(name) = New List(Of JObject)
            Return Data(name)
        End Function
    End Class

    Private ReadOnly m_codes As New Dictionary(Of String, Grant)
    Private ReadOnly m_accessTokens As New Dictionary(Of String, Grant)
    Private ReadOnly m_refreshTokens As New Dictionary(Of String, Grant)
    Private ReadOnly m_clientSecrets As New Dictionary(Of String, String)
    Private ReadOnly m_orgs As New List(Of Organisation)

    ' The id field of each collection; a collection not named here has none.
    Private Shared ReadOnly IdFields As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"Contacts", "ContactID"}, {"Accounts", "AccountID"}, {"Invoices", "InvoiceID"}, {"CreditNotes", "CreditNoteID"},
        {"PurchaseOrders", "PurchaseOrderID"}, {"ManualJournals", "ManualJournalID"},
        {"TrackingCategories", "TrackingCategoryID"}, {"TaxRates", "TaxType"}, {"Items", "ItemID"}}

    Public Function TryHandle(req As StandInRequest, resp As HttpListenerResponse) As Boolean Implements IRouteHandler.TryHandle
        Select Case True
            Case req.Path = "/identity/connect/authorize" : Authorize(req, resp)
            Case req.Path = "/xero/callback" : Callback(req, resp)
            Case req.Path.StartsWith("/xero/code/") : Program.Reply(resp, 200, "<html><body>Signed in to Xero. This window can be closed.</body></html>", "text/html")
            Case req.Path = "/connect/token" AndAlso req.Method = "POST" : Token(req, resp)
            Case req.Path = "/connections" : Connections(req, resp)
            Case req.Path = "/xero/setup/organisations" AndAlso req.Method = "POST" : SetupOrganisation(req, resp)
            Case req.Path = "/xero/setup/ratelimit" AndAlso req.Method = "POST" : SetupRateLimit(req, resp)
            Case req.Path.StartsWith(ApiPrefix) : Accounting(req, resp)
            Case Else : Return False
        End Select
        Return True
    End Function

    ' ---- sign-in ----

    Private Sub Authorize(req As StandInRequest, resp As HttpListenerResponse)
        Dim clientId = req.Query("client_id"), redirectUri = req.Query("redirect_uri"), state = req.Query("state")
        If String.IsNullOrEmpty(clientId) OrElse String.IsNullOrEmpty(redirectUri) Then
            Program.Reply(resp, 400, "<html><body>Error: unauthorized_client (client_id and redirect_uri are required)</body></html>", "text/html")
            Return
        End If
        Dim target As String
        If req.Query("response_type") <> "code" Then
            target = redirectUri & "?error=unsupported_response_type&state=" & Uri.EscapeDataString(If(state, ""))
        Else
            Dim code = Guid.NewGuid().ToString("N")
            m_codes(code) = New Grant With {.ClientId = clientId, .RedirectUri = redirectUri, .ExpiresUtc = DateTime.UtcNow.AddMinutes(5)}
            target = redirectUri & "?code=" & code & "&scope=" & Uri.EscapeDataString(If(req.Query("scope"), "")) & "&state=" & Uri.EscapeDataString(If(state, ""))
        End If
        Redirect(resp, target)
    End Sub

    ' The app's redirect page: it moves the code from the query into the path.
    Private Sub Callback(req As StandInRequest, resp As HttpListenerResponse)
        If Not String.IsNullOrEmpty(req.Query("code")) Then
            Redirect(resp, "/xero/code/" & Uri.EscapeDataString(req.Query("code")) & "/")
        Else
            Program.Reply(resp, 200, "<html><body>Sign-in failed: " & WebUtility.HtmlEncode(req.Query("error")) & "</body></html>", "text/html")
        End If
    End Sub

    Private Sub Token(req As StandInRequest, resp As HttpListenerResponse)
        Dim form = Web.HttpUtility.ParseQueryString(req.Body)
        Dim clientId As String = Nothing, secret As String = Nothing
        Dim auth = req.Headers("Authorization")
        If auth IsNot Nothing AndAlso auth.StartsWith("Basic ") Then
            Dim pair = Encoding.UTF8.GetString(Convert.FromBase64String(auth.Substring(6))).Split(":"c, 2)
            clientId = pair(0) : secret = If(pair.Length > 1, pair(1), "")
        End If
        ' Only a Basic header with a secret is taken, so a client sending no secret is refused,
        ' while Xero also signs in clients without a secret through PKCE. Any client id is
        ' accepted here, and its secret is fixed at its first successful grant; Xero rejects apps
        ' it does not know.
        If String.IsNullOrEmpty(clientId) OrElse String.IsNullOrEmpty(secret) OrElse
           (m_clientSecrets.ContainsKey(clientId) AndAlso m_clientSecrets(clientId) <> secret) Then
            Program.Reply(resp, 400, "{""error"":""invalid_client""}") : Return
        End If
        Dim g As Grant = Nothing
        Select Case form("grant_type")
            Case "authorization_code"
                Dim code = If(form("code"), "")
                If m_codes.TryGetValue(code, g) Then m_codes.Remove(code)
                If g Is Nothing OrElse g.ClientId <> clientId OrElse g.RedirectUri <> form("redirect_uri") OrElse g.ExpiresUtc < DateTime.UtcNow Then g = Nothing
            Case "refresh_token"
                Dim rt = If(form("refresh_token"), "")
                ' Refresh tokens kept here never expire, while Xero's refresh tokens expire after
                ' a period unused.
                If m_refreshTokens.TryGetValue(rt, g) Then m_refreshTokens.Remove(rt)
                If g IsNot Nothing AndAlso g.ClientId <> clientId Then g = Nothing
            Case Else
                Program.Reply(resp, 400, "{""error"":""unsupported_grant_type""}") : Return
        End Select
        If g Is Nothing Then Program.Reply(resp, 400, "{""error"":""invalid_grant""}") : Return
        m_clientSecrets(clientId) = secret
        Dim access = Guid.NewGuid().ToString("N") & Guid.NewGuid().ToString("N"), refresh = Guid.NewGuid().ToString("N")
        m_accessTokens(access) = New Grant With {.ClientId = clientId, .ExpiresUtc = DateTime.UtcNow.AddSeconds(TokenLifetimeSeconds)}
        m_refreshTokens(refresh) = New Grant With {.ClientId = clientId}
        Program.Reply(resp, 200, New JObject From {{"access_token", access}, {"expires_in", TokenLifetimeSeconds}, {"token_type", "Bearer"},
                                                  {"refresh_token", refresh}, {"scope", If(form("scope"), "")}}.ToString(Formatting.None))
    End Sub

    Private Function Authorised(req As StandInRequest, resp As HttpListenerResponse) As Boolean
        Dim auth = If(req.Headers("Authorization"), "")
        Dim g As Grant = Nothing
        If auth.StartsWith("Bearer ") AndAlso m_accessTokens.TryGetValue(auth.Substring(7), g) AndAlso g.ExpiresUtc > DateTime.UtcNow Then Return True
        Program.Reply(resp, 401, "{""Title"":""Unauthorized"",""Status"":401,""Detail"":""" & If(g Is Nothing, "AuthenticationUnsuccessful", "TokenExpired") & """}")
        Return False
    End Function

    Private Sub Connections(req As StandInRequest, resp As HttpListenerResponse)
        If Not Authorised(req, resp) Then Return
        ' Any valid token sees every organisation made through setup, and each call gives every
        ' connection a fresh id, while Xero lists only the tenants the user connected and keeps
        ' each connection's id the same.
        Dim arr As New JArray(m_orgs.Select(Function(o) New JObject From {
            {"id", Guid.NewGuid()}, {"tenantId", o.Id}, {"tenantType", "ORGANISATION"}, {"tenantName", o.Name}}))
        Program.Reply(resp, 200, arr.ToString(Formatting.None))
    End Sub

    ' ---- set-up ----

    Private Sub SetupOrganisation(req As StandInRequest, resp As HttpListenerResponse)
        Dim name = CStr(ParseBody(req)("Name"))
        If String.IsNullOrWhiteSpace(name) Then Program.Reply(resp, 400, "{""Message"":""Name is required""}") : Return
        Dim o As New Organisation With {.Id = Guid.NewGuid(), .Name = name}
        m_orgs.Add(o)
        Program.Reply(resp, 200, New JObject From {{"OrganisationID", o.Id}, {"Name", o.Name}}.ToString(Formatting.None))
    End Sub

    Private Sub SetupRateLimit(req As StandInRequest, resp As HttpListenerResponse)
        Dim j = ParseBody(req)
        Dim o = FindOrg(CStr(j("TenantId")))
        If o Is Nothing Then Program.Reply(resp, 404, "{""Message"":""Unknown tenant""}") : Return
        o.LimitCalls = If(j.Value(Of Integer?)("Calls"), 0)
        o.LimitWindowSeconds = If(j.Value(Of Integer?)("WindowSeconds"), 60)
        o.LimitProblem = If(j.Value(Of String)("Problem"), "minute")
        o.WindowStart = DateTime.UtcNow : o.WindowCount = 0
        Program.Reply(resp, 200, "{}")
    End Sub

    Private Function FindOrg(id As String) As Organisation
        Dim g As Guid
        If Not Guid.TryParse(id, g) Then Return Nothing
        Return m_orgs.FirstOrDefault(Function(o) o.Id = g)
    End Function

    ' A 429 once more calls than allowed came in during the current window.
    Private Function RateLimited(o As Organisation, resp As HttpListenerResponse) As Boolean
        ' With no limit set up, calls are never held back, while Xero always applies its own
        ' per-minute and daily limits to each tenant.
        If o.LimitCalls <= 0 Then Return False
        Dim elapsed = (DateTime.UtcNow - o.WindowStart).TotalSeconds
        If elapsed >= o.LimitWindowSeconds Then o.WindowStart = DateTime.UtcNow : o.WindowCount = 0 : elapsed = 0
        o.WindowCount += 1
        If o.WindowCount <= o.LimitCalls Then Return False
        resp.Headers("Retry-After") = CInt(Math.Ceiling(o.LimitWindowSeconds - elapsed)).ToString()
        resp.Headers("X-Rate-Limit-Problem") = o.LimitProblem
        Program.Reply(resp, 429, "{""Title"":""Too Many Requests"",""Status"":429}")
        Return True
    End Function

    ' ---- accounting ----

    Private Sub Accounting(req As StandInRequest, resp As HttpListenerResponse)
        If Not Authorised(req, resp) Then Return
        Dim org = FindOrg(req.Headers("xero-tenant-id"))
        If org Is Nothing Then Program.Reply(resp, 403, "{""Title"":""Forbidden"",""Detail"":""AuthenticationUnsuccessful""}") : Return
        If RateLimited(org, resp) Then Return
        Dim seg = req.Path.Substring(ApiPrefix.Length).Split("/"c).Select(Function(s) Uri.UnescapeDataString(s)).ToArray()
        Dim coll = seg(0)
        If coll.Equals("Organisation", StringComparison.OrdinalIgnoreCase) Then
            Reply(resp, "Organisations", {New JObject From {{"OrganisationID", org.Id}, {"Name", org.Name}}})
        ElseIf Not IdFields.ContainsKey(coll) Then
            Program.Reply(resp, 404, "{""Message"":""The resource you're looking for cannot be found""}")
        ElseIf seg.Length = 1 AndAlso req.Method = "GET" Then
            ListItems(org, coll, req, resp)
        ElseIf seg.Length = 1 AndAlso (req.Method = "PUT" OrElse req.Method = "POST") Then
            Create(org, coll, req, resp)
        ElseIf seg.Length = 3 AndAlso seg(2) = "Options" AndAlso coll.Equals("TrackingCategories", StringComparison.OrdinalIgnoreCase) Then
            AddOptions(org, seg(1), req, resp)
        ElseIf seg.Length = 4 AndAlso seg(2) = "Attachments" AndAlso req.Method <> "GET" Then
            Attach(org, coll, seg(1), seg(3), req, resp)
        Else
            Program.Reply(resp, 404, "{""Message"":""The resource you're looking for cannot be found""}")
        End If
    End Sub

    Private Shared Sub Reply(resp As HttpListenerResponse, name As String, items As IEnumerable(Of JObject))
        Program.Reply(resp, 200, New JObject From {{"Status", "OK"}, {name, New JArray(items)}}.ToString(Formatting.None))
    End Sub

    Private Shared Function ParseBody(req As StandInRequest) As JObject
        If String.IsNullOrWhiteSpace(req.Body) Then Return New JObject()
        Using r As New JsonTextReader(New StringReader(req.Body)) With {.DateParseHandling = DateParseHandling.None}
            Return JObject.Load(r)
        End Using
    End Function

    ''' <summary>
    ''' The order parameter and the If-Modified-Since header are not read, so rows come back in the
    ''' order they were added; Xero sorts and filters by them.
    ''' </summary>
    Private Sub ListItems(org As Organisation, coll As String, req As StandInRequest, resp As HttpListenerResponse)
        Dim rows As IEnumerable(Of JObject) = org.List(coll)
        Dim where = req.Query("where")
        If Not String.IsNullOrWhiteSpace(where) Then
            Dim conds = ParseWhere(where)
            If conds Is Nothing Then Program.Reply(resp, 400, "{""Type"":""QueryParseException"",""Message"":""The where clause could not be parsed""}") : Return
            rows = rows.Where(Function(r) conds.All(Function(c) c(r)))
        End If
        Dim page As Integer
        If Integer.TryParse(req.Query("page"), page) AndAlso page > 0 Then rows = rows.Skip((page - 1) * PageSize).Take(PageSize)
        Reply(resp, coll, rows.ToList())
    End Sub

    ''' <summary>
    ''' Only quoted string values compared with == or != pass this pattern. Xero's where clause also
    ''' takes numbers, Guid(...) and DateTime(...) values, other comparison operators, OR and
    ''' methods such as Contains, all of which get a 400 QueryParseException here.
    ''' </summary>
    Private Shared ReadOnly CondPattern As New Regex("^\s*([A-Za-z][\w.]*?)(\.ToUpper\(\)|\.ToLower\(\))?\s*(==|!=)\s*""([^""]*)""\s*$")

    ' Conditions of the form Field=="v", Field.ToUpper()=="V" or Field!="v" (Field may be a dotted path), joined by AND or &&.
    Private Shared Function ParseWhere(where As String) As List(Of Func(Of JObject, Boolean))
        Dim conds As New List(Of Func(Of JObject, Boolean))
        For Each part In Regex.Split(where, "\s+AND\s+|&&", RegexOptions.IgnoreCase)
            Dim m = CondPattern.Match(part)
            If Not m.Success Then Return Nothing
            Dim path = m.Groups(1).Value, fn = m.Groups(2).Value, eq = m.Groups(3).Value = "==", v = m.Groups(4).Value
            conds.Add(Function(row)
                          Dim s = CStr(row.SelectToken(path))
                          If s IsNot Nothing AndAlso fn = ".ToUpper()" Then s = s.ToUpperInvariant()
                          If s IsNot Nothing AndAlso fn = ".ToLower()" Then s = s.ToLowerInvariant()
                          Return (s = v) = eq
                      End Function)
        Next
        Return conds
    End Function

    ' Creates each posted element. With summarizeErrors (the default) any error rejects the whole post with a 400
    ' ValidationException; with summarizeErrors=false the valid ones are kept and the others come back with ValidationErrors.
    Private Sub Create(org As Organisation, coll As String, req As StandInRequest, resp As HttpListenerResponse)
        Dim body = ParseBody(req)
        Dim posted = If(TryCast(body(coll), JArray)?.OfType(Of JObject)().ToList(), New List(Of JObject) From {body})
        Dim results As New List(Of JObject)
        Dim accepted As New List(Of JObject)
        For Each el In posted
            Dim errs = Validate(org, coll, el, accepted)
            If errs.Count = 0 Then
                ' The id field gets a new Guid even when the posted element already has one, so
                ' posting an existing record adds a second copy; Xero's POST updates the record
                ' with that id. TaxType does not end in "ID", so a tax rate keeps its TaxType.
                If IdFields(coll).EndsWith("ID") Then el(IdFields(coll)) = Guid.NewGuid()
                Fill(org, coll, el)
                accepted.Add(el)
            Else
                el("HasErrors") = True
                el("StatusAttributeString") = "ERROR"
                el("ValidationErrors") = New JArray(errs.Select(Function(e) New JObject From {{"Message", e}}))
            End If
            results.Add(el)
        Next
        Dim summarize = Not String.Equals(req.Query("summarizeErrors"), "false", StringComparison.OrdinalIgnoreCase)
        If summarize AndAlso accepted.Count < posted.Count Then
            Program.Reply(resp, 400, New JObject From {{"ErrorNumber", 10}, {"Type", "ValidationException"},
                                                      {"Message", "A validation exception occurred"}, {"Elements", New JArray(results)}}.ToString(Formatting.None))
            Return
        End If
        org.List(coll).AddRange(accepted)
        Reply(resp, coll, results)
    End Sub

    Private Shared Function Validate(org As Organisation, coll As String, el As JObject, accepted As List(Of JObject)) As List(Of String)
        Dim errs As New List(Of String)
        Dim existing = org.List(coll).Concat(accepted)
        Dim needAccount = Function(code As String)
                              If String.IsNullOrWhiteSpace(code) Then
                                  errs.Add("Account code must be specified.")
                              ElseIf Not org.List("Accounts").Any(Function(a) CStr(a("Code")) = code) Then
                                  errs.Add($"Account code '{code}' is not a valid code for this document.")
                              End If
                              Return errs.Count
                          End Function
        Select Case coll.ToLowerInvariant()
            Case "contacts", "trackingcategories", "taxrates"
                Dim name = CStr(el("Name"))
                If String.IsNullOrWhiteSpace(name) Then
                    errs.Add("Name is required.")
                ElseIf existing.Any(Function(x) String.Equals(CStr(x("Name")), name, StringComparison.OrdinalIgnoreCase)) Then
                    errs.Add($"The name {name} is already in use.")
                End If
            Case "accounts", "items"
                Dim code = CStr(el("Code"))
                If String.IsNullOrWhiteSpace(code) Then
                    errs.Add("Code is required.")
                ElseIf existing.Any(Function(x) CStr(x("Code")) = code) Then
                    errs.Add($"The code {code} is already in use.")
                End If
            ' Invoices and credit notes are not checked for a Type here, and no document number is
            ' made for them; Xero requires a Type and numbers sales invoices itself.
            Case "invoices", "creditnotes", "purchaseorders"
                Dim c = TryCast(el("Contact"), JObject)
                Dim found = If(c Is Nothing, Nothing, FindContact(org, c))
                If c Is Nothing Then
                    errs.Add("A Contact must be specified for this type of transaction.")
                ElseIf found Is Nothing Then
                    ' A contact name that is not found is rejected here, while Xero creates a new
                    ' contact from a name it does not know.
                    errs.Add($"The contact '{If(CStr(c("Name")), CStr(c("ContactID")))}' could not be found.")
                Else
                    el("Contact") = found.DeepClone()
                End If
                Dim lines = If(TryCast(el("LineItems"), JArray)?.OfType(Of JObject)(), Enumerable.Empty(Of JObject)())
                If Not lines.Any() Then errs.Add("At least one line item must be specified.")
                For Each li In lines
                    ' Purchase orders may leave the account out; the others need one.
                    If coll.ToLowerInvariant() <> "purchaseorders" OrElse li("AccountCode") IsNot Nothing Then needAccount(CStr(li("AccountCode")))
                Next
            Case "manualjournals"
                If String.IsNullOrWhiteSpace(CStr(el("Narration"))) Then errs.Add("Narration is required.")
                Dim lines = If(TryCast(el("JournalLines"), JArray)?.OfType(Of JObject)().ToList(), New List(Of JObject))
                If lines.Count < 2 Then errs.Add("A manual journal must have at least two lines.")
                For Each li In lines
                    needAccount(CStr(li("AccountCode")))
                Next
                If lines.Sum(Function(li) If(li.Value(Of Decimal?)("LineAmount"), 0D)) <> 0D Then errs.Add("The total debits must equal the total credits.")
        End Select
        Return errs
    End Function

    Private Shared Function FindContact(org As Organisation, c As JObject) As JObject
        Dim id = CStr(c("ContactID")), name = CStr(c("Name"))
        Return org.List("Contacts").FirstOrDefault(Function(x)
                                                       If Not String.IsNullOrEmpty(id) Then Return String.Equals(CStr(x("ContactID")), id, StringComparison.OrdinalIgnoreCase)
                                                       Return String.Equals(CStr(x("Name")), name, StringComparison.OrdinalIgnoreCase)
                                                   End Function)
    End Function

    ' Fields the service sets on what it keeps.
    Private Shared Sub Fill(org As Organisation, coll As String, el As JObject)
        Select Case coll.ToLowerInvariant()
            Case "invoices", "creditnotes", "purchaseorders"
                If el("Status") Is Nothing Then el("Status") = "DRAFT"
                el("StatusAttributeString") = "OK"
                Dim lines = el("LineItems").OfType(Of JObject)()
                For Each li In lines
                    If li("LineAmount") Is Nothing Then li("LineAmount") = If(li.Value(Of Decimal?)("Quantity"), 1D) * If(li.Value(Of Decimal?)("UnitAmount"), 0D)
                Next
                ' Total is only the sum of the line amounts, with no tax, discount, SubTotal or
                ' TotalTax worked out, while Xero adds tax by each line's tax type and returns all
                ' of these totals.
                el("Total") = lines.Sum(Function(li) li.Value(Of Decimal)("LineAmount"))
            Case "trackingcategories"
                If el("Options") Is Nothing Then el("Options") = New JArray()
            Case "taxrates"
                If el("TaxType") Is Nothing Then el("TaxType") = "TAX" & (org.List("TaxRates").Count + 1).ToString("000")
        End Select
    End Sub

    Private Sub AddOptions(org As Organisation, id As String, req As StandInRequest, resp As HttpListenerResponse)
        Dim tc = org.List("TrackingCategories").FirstOrDefault(Function(x) String.Equals(CStr(x("TrackingCategoryID")), id, StringComparison.OrdinalIgnoreCase))
        If tc Is Nothing Then Program.Reply(resp, 404, "{""Message"":""Tracking category not found""}") : Return
        Dim body = ParseBody(req)
        Dim posted = If(TryCast(body("Options"), JArray)?.OfType(Of JObject)().ToList(), New List(Of JObject) From {body})
        Dim opts = CType(tc("Options"), JArray)
        For Each o In posted
            If String.IsNullOrWhiteSpace(CStr(o("Name"))) OrElse opts.Any(Function(x) CStr(x("Name")) = CStr(o("Name"))) Then
                Program.Reply(resp, 400, "{""Type"":""ValidationException"",""Message"":""Option name is empty or already in use""}") : Return
            End If
        Next
        For Each o In posted
            o("TrackingOptionID") = Guid.NewGuid()
            opts.Add(o)
        Next
        Reply(resp, "Options", posted)
    End Sub

    Private Sub Attach(org As Organisation, coll As String, id As String, fileName As String, req As StandInRequest, resp As HttpListenerResponse)
        Dim doc = org.List(coll).FirstOrDefault(Function(x) String.Equals(CStr(x(IdFields(coll))), id, StringComparison.OrdinalIgnoreCase))
        If doc Is Nothing Then Program.Reply(resp, 404, "{""Message"":""The resource you're looking for cannot be found""}") : Return
        Dim key = Guid.Parse(id)
        If Not org.Attachments.ContainsKey(key) Then org.Attachments(key) = New List(Of JObject)
        Dim a As New JObject From {{"AttachmentID", Guid.NewGuid()}, {"FileName", fileName},
                                   {"MimeType", If(req.ContentType, "application/octet-stream")}, {"ContentLength", req.BodyBytes.Length}}
        org.Attachments(key).Add(a)
        doc("HasAttachments") = True
        Reply(resp, "Attachments", {a})
    End Sub
End Class
