' Stand-in, not the real Kounta: the OAuth login of OAuthCodeFlow (a company is opened for a client
' the first time it gets tokens, named after it, time zone UTC), the "me" addresses answered with a
' 302 to the company's own address as Kounta does, sites and purchase orders kept as posted, and
' purchase orders listed by created_gte / created_lte and read one by one.
' API base: /kounta/v1; sign-in: /kounta/authorize, tokens: /kounta/v1/token.json.
Imports System.Globalization
Imports System.Net
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json.Linq

Public Class KountaStandIn
    Implements IRouteHandler

    Private Const Api As String = "/kounta/v1"
    Private ReadOnly m_oauth As New OAuthCodeFlow("/kounta/authorize", Api & "/token.json")
    Private ReadOnly m_companies As New Dictionary(Of String, JObject) ' client id -> company (with sites and orders)
    Private m_lngNextId As Long = 5000

    Public Sub New()
        m_oauth.OnTokensIssued = Sub(strClient)
                                     If m_companies.ContainsKey(strClient) Then Return
                                     m_lngNextId += 1
                                     m_companies(strClient) = New JObject From {{"id", m_lngNextId}, {"name", strClient}, {"staff_id", m_lngNextId + 1},
                                         {"timezone", New JObject From {{"offset", "+00:00"}, {"name", "UTC"}}}, {"sites", New JArray()}, {"orders", New JArray()}}
                                     m_lngNextId += 1
                                 End Sub
    End Sub

    Public Function TryHandle(req As StandInRequest, resp As HttpListenerResponse) As Boolean Implements IRouteHandler.TryHandle
        If m_oauth.TryHandle(req, resp) Then Return True
        If Not req.Path.StartsWith(Api & "/") Then Return False
        Dim strClient As String = Nothing
        Dim strProblem = m_oauth.CheckBearer(req, strClient)
        If strProblem IsNot Nothing Then Reply(resp, 401, New JObject From {{"error", "invalid_token"}, {"error_description", strProblem}}.ToString()) : Return True
        Dim jCompany = m_companies(strClient)
        Dim strCompany = CStr(jCompany("id"))
        Dim strBase = req.BaseUrl & Api & "/companies/" & strCompany
        Dim strPath = req.Path.Substring(Api.Length)
        Dim m As Match

        If strPath = "/companies/me.json" Then Redirect(resp, strBase & ".json") : Return True
        m = Regex.Match(strPath, "^/companies/(\d+)(\.json|/.*)$")
        If Not m.Success Then Return False
        If m.Groups(1).Value <> strCompany Then Reply(resp, 403, "{""error"":""forbidden"",""error_description"":""not your company""}") : Return True
        Dim strRest = m.Groups(2).Value
        Dim sites = CType(jCompany("sites"), JArray), orders = CType(jCompany("orders"), JArray)

        If req.Method = "GET" AndAlso strRest = ".json" Then
            Reply(resp, 200, New JObject From {{"id", jCompany("id")}, {"name", jCompany("name")}, {"timezone", jCompany("timezone")}}.ToString())
        ElseIf req.Method = "GET" AndAlso strRest = "/staff/me/sites.json" Then
            Redirect(resp, strBase & "/staff/" & CStr(jCompany("staff_id")) & "/sites.json")
        ElseIf req.Method = "GET" AndAlso strRest = "/staff/" & CStr(jCompany("staff_id")) & "/sites.json" Then
            Reply(resp, 200, sites.ToString())
        ElseIf req.Method = "POST" AndAlso strRest = "/sites.json" Then
            Dim jSite = JObject.Parse(req.Body)
            If String.IsNullOrEmpty(CStr(jSite("name"))) Then Reply(resp, 422, "{""error"":""name is required""}") : Return True
            m_lngNextId += 1
            jSite("id") = m_lngNextId
            sites.Add(jSite)
            Reply(resp, 201, jSite.ToString())
        Else
            m = Regex.Match(strRest, "^/sites/(\d+)/purchase_orders(?:/(\d+))?\.json$")
            If Not m.Success Then Return False
            Dim jSite = sites.FirstOrDefault(Function(s) CStr(s("id")) = m.Groups(1).Value)
            If jSite Is Nothing Then Reply(resp, 404, "{""error"":""site not found""}") : Return True
            Dim siteOrders = orders.Where(Function(o) CStr(o("site")("id")) = m.Groups(1).Value)
            If req.Method = "POST" AndAlso Not m.Groups(2).Success Then
                Reply(resp, 201, AddOrder(JObject.Parse(req.Body), jSite, orders).ToString())
            ElseIf req.Method = "GET" AndAlso m.Groups(2).Success Then
                Dim jOrder = siteOrders.FirstOrDefault(Function(o) CStr(o("id")) = m.Groups(2).Value)
                If jOrder Is Nothing Then Reply(resp, 404, "{""error"":""purchase order not found""}") : Return True
                Reply(resp, 200, jOrder.ToString())
            ElseIf req.Method = "GET" Then
                Dim dtFrom = ParseUtc(req.Query("created_gte"), Date.MinValue), dtTo = ParseUtc(req.Query("created_lte"), Date.MaxValue)
                Dim found = siteOrders.Where(Function(o) CDate(o("created_at")).ToUniversalTime() >= dtFrom AndAlso CDate(o("created_at")).ToUniversalTime() <= dtTo).
                    Select(Function(o) New JObject(CType(o, JObject).Properties().Where(Function(p) p.Name <> "lines")))
                Reply(resp, 200, New JArray(found).ToString())
            Else
                Return False
            End If
        End If
        Return True
    End Function

    Private Shared Function ParseUtc(strValue As String, dtDefault As Date) As Date
        If String.IsNullOrEmpty(strValue) Then Return dtDefault
        Return Date.Parse(strValue, CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal Or DateTimeStyles.AdjustToUniversal)
    End Function

    ''' <summary>Keeps a posted purchase order: numbers it, works out line and order totals, stamps created_at (UTC) unless given.</summary>
    Private Function AddOrder(jOrder As JObject, jSite As JToken, orders As JArray) As JObject
        m_lngNextId += 1
        jOrder("id") = m_lngNextId
        jOrder("site") = New JObject From {{"id", jSite("id")}, {"name", jSite("name")}}
        If jOrder("status") Is Nothing Then jOrder("status") = "DRAFT"
        If jOrder("created_at") Is Nothing Then jOrder("created_at") = Date.UtcNow.ToString("yyyy-MM-ddTHH:mm:ssZ")
        Dim decTotal As Decimal = 0, decTax As Decimal = 0
        Dim intLine = 0
        For Each jLine As JObject In If(jOrder("lines"), New JArray())
            intLine += 1
            jLine("number") = intLine
            Dim decQty = CDec(If(jLine("quantity"), 0)), decUnitTax = CDec(If(jLine("unit_tax"), 0))
            jLine("line_total_ex_tax") = decQty * CDec(If(jLine("unit_price_ex_tax"), 0))
            jLine("line_total_tax") = decQty * decUnitTax
            decTotal += CDec(jLine("line_total_ex_tax")) + CDec(jLine("line_total_tax"))
            decTax += CDec(jLine("line_total_tax"))
        Next
        jOrder("total") = decTotal
        jOrder("total_tax") = decTax
        jOrder("updated_at") = jOrder("created_at")
        orders.Add(jOrder)
        Return jOrder
    End Function
End Class
