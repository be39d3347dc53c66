' Stand-in, not the real ProDoc service: Auth (the first sign-in of a user id sets its password;
' the token comes back as a quoted JSON string, errors as quoted text), the authenticated ping,
' and shipment imports kept per user and checked (import_id given and new, shipment number,
' product codes and quantities), with the error list the ProDoc wrapper reads.
' API base: /prodoc/api/.
Imports System.Net
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class ProDocStandIn
    Implements IRouteHandler

    Private Const Api As String = "/prodoc/api/"
    Public Const ExpiresInSeconds As Integer = 3600
    Private ReadOnly m_passwords As New Dictionary(Of String, String)
    Private ReadOnly m_tokens As New Dictionary(Of String, Tuple(Of String, Date)) ' token -> user, expiry
    Private ReadOnly m_shipments As New Dictionary(Of String, Dictionary(Of String, JObject)) ' user -> import_id -> shipment

    Private Shared Function Quoted(strText As String) As String
        Return JsonConvert.ToString(strText)
    End Function

    Public Function TryHandle(req As StandInRequest, resp As HttpListenerResponse) As Boolean Implements IRouteHandler.TryHandle
        If Not req.Path.StartsWith(Api, StringComparison.OrdinalIgnoreCase) Then Return False
        Dim strRoute = req.Path.Substring(Api.Length).ToLowerInvariant()
        If req.Method = "POST" AndAlso strRoute = "auth" Then
            Dim jCred = JObject.Parse(req.Body)
            Dim strUser = CStr(jCred("user_id")), strPassword = CStr(jCred("password"))
            If String.IsNullOrEmpty(strUser) OrElse String.IsNullOrEmpty(strPassword) Then Reply(resp, 400, Quoted("User id and password are required")) : Return True
            If Not m_passwords.ContainsKey(strUser) Then m_passwords(strUser) = strPassword
            If m_passwords(strUser) <> strPassword Then Reply(resp, 401, Quoted("Invalid user id or password")) : Return True
            Dim strToken = Guid.NewGuid().ToString("N")
            m_tokens(strToken) = Tuple.Create(strUser, Date.UtcNow.AddSeconds(ExpiresInSeconds))
            Reply(resp, 200, Quoted(New JObject From {{"access_token", strToken}, {"expires_in", ExpiresInSeconds}}.ToString(Formatting.None)))
            Return True
        End If
        Dim strAuth = If(req.Headers("Authorization"), "")
        Dim objToken As Tuple(Of String, Date) = Nothing
        If Not strAuth.StartsWith("Bearer ") OrElse Not m_tokens.TryGetValue(strAuth.Substring(7), objToken) OrElse objToken.Item2 < Date.UtcNow Then
            Reply(resp, 401, New JObject From {{"title", "Unauthorized"}, {"status", 401}, {"detail", "Missing, unknown or expired token"}}.ToString())
            Return True
        End If
        Dim strUserId = objToken.Item1
        If req.Method = "GET" AndAlso strRoute = "helloworld/authenticated" Then
            Reply(resp, 200, Quoted("Hello " & strUserId & ", you are authenticated"))
        ElseIf req.Method = "POST" AndAlso strRoute = "import/shipment" Then
            If Not m_shipments.ContainsKey(strUserId) Then m_shipments(strUserId) = New Dictionary(Of String, JObject)
            Dim jShipment = JObject.Parse(req.Body)
            Dim errors As New JArray
            Dim strImport = CStr(jShipment("import_id"))
            If String.IsNullOrEmpty(strImport) Then
                errors.Add(ErrorItem("import_id", "import_id is required"))
            ElseIf m_shipments(strUserId).ContainsKey(strImport) Then
                errors.Add(ErrorItem("import_id", "Shipment " & strImport & " was already imported"))
            End If
            If String.IsNullOrEmpty(CStr(jShipment("common")?("shipment_number"))) Then errors.Add(ErrorItem("common.shipment_number", "shipment_number is required"))
            Dim intLine = 0
            For Each jProduct In If(jShipment("product"), New JArray())
                intLine += 1
                If String.IsNullOrEmpty(CStr(jProduct("product_code"))) Then errors.Add(ErrorItem("product[" & intLine & "].product_code", "Line " & intLine & ": product_code is required"))
                If CInt(If(jProduct("quantity"), 0)) <= 0 Then errors.Add(ErrorItem("product[" & intLine & "].quantity", "Line " & intLine & ": quantity must be more than 0"))
            Next
            If errors.Count > 0 Then
                Reply(resp, 400, New JObject From {{"errors", errors}, {"title", "Validation failed"}, {"status", 400}}.ToString())
            Else
                m_shipments(strUserId)(strImport) = jShipment
                Reply(resp, 200, New JObject From {{"import_id", strImport}, {"products", intLine}}.ToString())
            End If
        Else
            Return False
        End If
        Return True
    End Function

    Private Shared Function ErrorItem(strName As String, strDescription As String) As JObject
        Return New JObject From {{"name", strName}, {"description", strDescription}}
    End Function
End Class
