' Stand-in, not the real SalesForce: the password login (the first login of a user name sets its
' password + security token; a wrong one gives invalid_grant) and the Apex REST resources the
' SalesForce wrapper calls, kept per user: customers and products imported by PUT (upsert, with
' missing required fields reported), customers read back by the time they were last changed, and
' orders (posted here, lines must name imported products) read by their check-out date.
' Token: /services/oauth2/token; API base: /services/apexrest/.
Imports System.Globalization
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports Newtonsoft.Json.Linq

Public Class SalesForceStandIn
    Implements IRouteHandler

    Private Const Api As String = "/services/apexrest/"
    Private ReadOnly m_passwords As New Dictionary(Of String, String)
    Private ReadOnly m_tokens As New Dictionary(Of String, String) ' access token -> user
    Private ReadOnly m_orgs As New Dictionary(Of String, JObject) ' user -> {customers, products, orders}
    Private m_lngNextId As Long = 1

    Private Shared Function Problem(strCode As String, strMessage As String) As String
        Return New JArray(New JObject From {{"message", strMessage}, {"errorCode", strCode}}).ToString()
    End Function

    Private Function NewSfId(strPrefix As String) As String
        m_lngNextId += 1
        Return strPrefix & m_lngNextId.ToString("D15")
    End Function

    Public Function TryHandle(req As StandInRequest, resp As HttpListenerResponse) As Boolean Implements IRouteHandler.TryHandle
        If req.Method = "POST" AndAlso req.Path = "/services/oauth2/token" Then
            Dim form = Web.HttpUtility.ParseQueryString(req.Body)
            If String.IsNullOrEmpty(req.Query("client_id")) Then Reply(resp, 400, "{""error"":""invalid_client_id"",""error_description"":""client identifier invalid""}") : Return True
            If form("grant_type") <> "password" Then Reply(resp, 400, "{""error"":""unsupported_grant_type"",""error_description"":""grant type not supported""}") : Return True
            Dim strUser = form("username"), strPassword = form("password")
            If String.IsNullOrEmpty(strUser) OrElse String.IsNullOrEmpty(strPassword) Then Reply(resp, 400, "{""error"":""invalid_grant"",""error_description"":""authentication failure""}") : Return True
            If Not m_passwords.ContainsKey(strUser) Then m_passwords(strUser) = strPassword : m_orgs(strUser) = New JObject From {{"customers", New JArray()}, {"products", New JArray()}, {"orders", New JArray()}}
            If m_passwords(strUser) <> strPassword Then Reply(resp, 400, "{""error"":""invalid_grant"",""error_description"":""authentication failure""}") : Return True
            Dim strToken = "00D" & Guid.NewGuid().ToString("N")
            ' Access tokens kept here never expire, so the "Session expired" answer below comes
            ' only for unknown tokens, while real SalesForce sessions time out.
            m_tokens(strToken) = strUser
            Dim strIssued = DateTimeOffset.UtcNow.ToUnixTimeMilliseconds().ToString()
            Dim strId = req.BaseUrl & "/id/" & Uri.EscapeDataString(strUser)
            Dim strSignature As String
            Using hmac As New HMACSHA256(Encoding.UTF8.GetBytes(If(req.Query("client_secret"), "")))
                strSignature = Convert.ToBase64String(hmac.ComputeHash(Encoding.UTF8.GetBytes(strId & strIssued)))
            End Using
            Reply(resp, 200, New JObject From {{"access_token", strToken}, {"instance_url", req.BaseUrl}, {"id", strId},
                {"token_type", "Bearer"}, {"issued_at", strIssued}, {"signature", strSignature}}.ToString())
            Return True
        End If
        If Not req.Path.StartsWith(Api) Then Return False
        Dim strAuth = If(req.Headers("Authorization"), "")
        Dim strUserName As String = Nothing
        If Not strAuth.StartsWith("Bearer ") OrElse Not m_tokens.TryGetValue(strAuth.Substring(7), strUserName) Then
            Reply(resp, 401, Problem("INVALID_SESSION_ID", "Session expired or invalid")) : Return True
        End If
        Dim org = m_orgs(strUserName)
        Dim parts = req.Path.Substring(Api.Length).Split("/"c)
        Dim strResource = parts(0), strArg = If(parts.Length > 1, Uri.UnescapeDataString(parts(1)), "")

        If req.Method = "PUT" AndAlso strResource = "customers" Then
            Dim list = JObject.Parse(req.Body)("cstmrList")
            Dim missing = If(list, New JArray()).Where(Function(c) String.IsNullOrEmpty(CStr(c("lastName")))).ToList()
            If list Is Nothing OrElse missing.Count > 0 Then Reply(resp, 400, Problem("REQUIRED_FIELD_MISSING", "Required fields are missing: [LastName]")) : Return True
            Upsert(CType(org("customers"), JArray), list, "contactSFID", "003")
            Reply(resp, 200, "")
        ElseIf req.Method = "PUT" AndAlso strResource = "products" Then
            Dim list = JObject.Parse(req.Body)("prdList")
            If list Is Nothing OrElse list.Any(Function(p) String.IsNullOrEmpty(CStr(p("productName")))) Then Reply(resp, 400, Problem("REQUIRED_FIELD_MISSING", "Required fields are missing: [Name]")) : Return True
            Upsert(CType(org("products"), JArray), list, "productId", "01t")
            Reply(resp, 200, "")
        ElseIf req.Method = "POST" AndAlso strResource = "orders" Then
            Dim jOrder = JObject.Parse(req.Body)
            Dim known = org("products").Select(Function(p) CStr(p("productId"))).ToList()
            Dim unknown = If(jOrder("orderLineItems"), New JArray()).Select(Function(l) CStr(l("productPLUCode"))).Where(Function(c) Not known.Contains(c)).ToList()
            If unknown.Count > 0 Then Reply(resp, 400, Problem("INVALID_CROSS_REFERENCE_KEY", "Unknown products: " & String.Join(",", unknown))) : Return True
            jOrder("orderNumber") = org("orders").Count() + 1
            CType(org("orders"), JArray).Add(jOrder)
            Reply(resp, 201, jOrder.ToString())
        ElseIf req.Method = "GET" AndAlso (strResource = "customers" OrElse strResource = "orders") Then
            Dim dtSince As Date
            If Not Date.TryParse(strArg, CultureInfo.InvariantCulture, DateTimeStyles.AdjustToUniversal, dtSince) Then Reply(resp, 400, Problem("INVALID_DATE", "Date expected: " & strArg)) : Return True
            Dim strField = If(strResource = "customers", "lastModified", "orderCheckOutDate")
            Dim found = org(strResource).Where(Function(r) Date.Parse(CStr(r(strField)), CultureInfo.InvariantCulture, DateTimeStyles.AdjustToUniversal) >= dtSince)
            Reply(resp, 200, New JArray(found.Select(Function(r) r.DeepClone())).ToString())
        Else
            Return False
        End If
        Return True
    End Function

    ''' <summary>Replaces the records whose id matches, adds the others with a new id, stamps lastModified.</summary>
    Private Sub Upsert(stored As JArray, list As JToken, strIdField As String, strPrefix As String)
        For Each jNew As JObject In list
            Dim strId = CStr(jNew(strIdField))
            Dim jOld = stored.FirstOrDefault(Function(r) Not String.IsNullOrEmpty(strId) AndAlso CStr(r(strIdField)) = strId)
            If jOld IsNot Nothing Then stored.Remove(jOld)
            If String.IsNullOrEmpty(strId) Then jNew(strIdField) = NewSfId(strPrefix)
            jNew("lastModified") = Date.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss.fffZ")
            stored.Add(jNew)
        Next
    End Sub
End Class
