' Stand-in, not the real HubSpot: CRM objects (companies, deals, line items, ...) kept per account,
' created, updated, read, listed and searched as the HubSpot wrapper of 001 calls them, association
' labels taken from the associations posted, and the OAuth login of OAuthCodeFlow.
' An account is a private-app token (Bearer pat-...) or an OAuth client id.
Imports System.Net
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json.Linq

Public Class HubSpotStandIn
    Implements IRouteHandler

    Private ReadOnly m_oauth As New OAuthCodeFlow("/hubspot/oauth/authorize", "/hubspot/oauth/v1/token")
    ' account -> object type -> id -> object
    Private ReadOnly m_accounts As New Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, JObject)))
    Private m_lngNextId As Long = 1000

    Private Shared Function Err(strCategory As String, strMessage As String) As String
        Return New JObject From {{"status", "error"}, {"message", strMessage}, {"category", strCategory}}.ToString()
    End Function

    Public Function TryHandle(req As StandInRequest, resp As HttpListenerResponse) As Boolean Implements IRouteHandler.TryHandle
        If m_oauth.TryHandle(req, resp) Then Return True
        If Not req.Path.StartsWith("/crm/") Then Return False
        Dim strAccount As String = Nothing
        Dim strAuth = If(req.Headers("Authorization"), "")
        ' Any bearer token that begins with pat- is accepted without a check and becomes its own
        ' account, so an unknown token just opens an empty store. HubSpot itself answers a token
        ' it does not know with 401.
        If strAuth.StartsWith("Bearer pat-") Then
            strAccount = strAuth.Substring(7)
        Else
            Dim strProblem = m_oauth.CheckBearer(req, strAccount)
            If strProblem IsNot Nothing Then
                Reply(resp, 401, Err(If(strProblem = "token expired", "EXPIRED_AUTHENTICATION", "INVALID_AUTHENTICATION"), "Authentication failed: " & strProblem))
                Return True
            End If
        End If
        If Not m_accounts.ContainsKey(strAccount) Then m_accounts(strAccount) = New Dictionary(Of String, Dictionary(Of String, JObject))
        Dim objects = m_accounts(strAccount)
        Dim store As Func(Of String, Dictionary(Of String, JObject)) =
            Function(t)
                If Not objects.ContainsKey(t) Then objects(t) = New Dictionary(Of String, JObject)
                Return objects(t)
            End Function
        Dim body As JObject = Nothing
        If req.Body.Length > 0 Then body = JObject.Parse(req.Body)
        Dim m As Match

        m = Regex.Match(req.Path, "^/crm/v4/associations/([^/]+)/([^/]+)/labels$")
        If m.Success AndAlso req.Method = "GET" Then
            Dim labels = store(m.Groups(1).Value).Values.SelectMany(Function(o) o("associationTypes").Children(Of JObject)()).
                Where(Function(a) CStr(a("toObjectType")) = m.Groups(2).Value).
                GroupBy(Function(a) CStr(a("category")) & "/" & CStr(a("typeId"))).
                Select(Function(g) New JObject From {{"category", g.First()("category")}, {"typeId", g.First()("typeId")}, {"label", g.First()("label")}})
            Reply(resp, 200, New JObject From {{"results", New JArray(labels)}}.ToString())
            Return True
        End If

        m = Regex.Match(req.Path, "^/crm/v3/objects/([^/]+)(?:/([^/]+))?(?:/([^/]+))?$")
        If Not m.Success Then Return False
        Dim strType = m.Groups(1).Value, strId = m.Groups(2).Value, strSub = m.Groups(3).Value
        Dim objs = store(strType)
        Dim props = If(req.Query("properties"), "").Split(","c, StringSplitOptions.RemoveEmptyEntries)

        Select Case True
            Case req.Method = "POST" AndAlso strId = "search"
                Dim found = objs.Values.Where(Function(o) Matches(o, body("filterGroups"))).ToList()
                Dim intAfter = CInt(If(CStr(body("after")), "0")), intLimit = CInt(If(CStr(body("limit")), "10"))
                Dim searchProps = If(body("properties")?.Values(Of String)().ToArray(), {})
                Dim page = New JObject From {{"total", found.Count}, {"results", New JArray(found.Skip(intAfter).Take(intLimit).Select(Function(o) View(o, searchProps)))}}
                If intAfter + intLimit < found.Count Then page("paging") = New JObject From {{"next", New JObject From {{"after", (intAfter + intLimit).ToString()}}}}
                Reply(resp, 200, page.ToString())
            Case req.Method = "POST" AndAlso strId = "batch" AndAlso strSub = "create"
                Dim made As New JArray
                For Each jInput As JObject In body("inputs")
                    Dim strProblem = Check(jInput, objects, strType)
                    If strProblem IsNot Nothing Then Reply(resp, 400, Err("VALIDATION_ERROR", strProblem)) : Return True
                Next
                For Each jInput As JObject In body("inputs")
                    made.Add(View(Create(jInput, objects, strType), Nothing))
                Next
                Reply(resp, 201, New JObject From {{"status", "COMPLETE"}, {"results", made}}.ToString())
            Case req.Method = "POST" AndAlso strId = "batch" AndAlso strSub = "update"
                Dim missing = body("inputs").Select(Function(i) CStr(i("id"))).Where(Function(i) Not objs.ContainsKey(i)).ToList()
                If missing.Count > 0 Then Reply(resp, 404, Err("OBJECT_NOT_FOUND", "Could not find " & strType & " with ids " & String.Join(",", missing))) : Return True
                Dim changed As New JArray
                For Each jInput As JObject In body("inputs")
                    changed.Add(View(Update(objs(CStr(jInput("id"))), jInput), Nothing))
                Next
                Reply(resp, 200, New JObject From {{"status", "COMPLETE"}, {"results", changed}}.ToString())
            Case req.Method = "POST" AndAlso strId = ""
                Dim strProblem = Check(body, objects, strType)
                If strProblem IsNot Nothing Then Reply(resp, 400, Err("VALIDATION_ERROR", strProblem)) : Return True
                Reply(resp, 201, View(Create(body, objects, strType), Nothing).ToString())
            Case req.Method = "PATCH" AndAlso strId <> ""
                If Not objs.ContainsKey(strId) Then Reply(resp, 404, Err("OBJECT_NOT_FOUND", "resource not found")) : Return True
                Reply(resp, 200, View(Update(objs(strId), body), Nothing).ToString())
            Case req.Method = "GET" AndAlso strId = ""
                ' Every object of the type comes back in one response, with no limit and no paging
                ' block. HubSpot pages this list (10 per page by default) and gives
                ' paging.next.after for the rest.
                Reply(resp, 200, New JObject From {{"results", New JArray(objs.Values.Select(Function(o) View(o, props)))}}.ToString())
            Case req.Method = "GET"
                If Not objs.ContainsKey(strId) Then Reply(resp, 404, Err("OBJECT_NOT_FOUND", "resource not found")) : Return True
                Dim jView = View(objs(strId), props)
                Dim assocs = If(req.Query("associations"), "").Split(","c, StringSplitOptions.RemoveEmptyEntries)
                If assocs.Length > 0 Then
                    Dim jAssoc As New JObject
                    For Each strTo In assocs
                        jAssoc(strTo) = New JObject From {{"results", New JArray(objs(strId)("associations").Where(Function(a) CStr(a("toObjectType")) = strTo).
                            Select(Function(a) New JObject From {{"id", a("id")}, {"type", Singular(strType) & "_to_" & Singular(strTo)}}))}}
                    Next
                    jView("associations") = jAssoc
                End If
                Reply(resp, 200, jView.ToString())
            Case Else
                Return False
        End Select
        Return True
    End Function

    Private Shared Function Singular(strType As String) As String
        Return If(strType.EndsWith("ies"), strType.Substring(0, strType.Length - 3) & "y", strType.TrimEnd("s"c))
    End Function

    ''' <summary>Deals need a name, and associations must point at objects that exist.</summary>
    Private Shared Function Check(jInput As JObject, objects As Dictionary(Of String, Dictionary(Of String, JObject)), strType As String) As String
        If strType = "deals" AndAlso String.IsNullOrEmpty(CStr(jInput("properties")?("dealname"))) Then Return "Property ""dealname"" is required"
        For Each jAssoc In If(jInput("associations"), New JArray())
            Dim strTo = CStr(jAssoc("to")?("id"))
            If Not objects.Values.Any(Function(d) d.ContainsKey(strTo)) Then Return "Association target " & strTo & " does not exist"
        Next
        Return Nothing
    End Function

    Private Function Create(jInput As JObject, objects As Dictionary(Of String, Dictionary(Of String, JObject)), strType As String) As JObject
        m_lngNextId += 1
        Dim strNow = Date.UtcNow.ToString("o")
        Dim jObj As New JObject From {{"id", m_lngNextId.ToString()}, {"properties", If(jInput("properties"), New JObject()).DeepClone()},
            {"createdAt", strNow}, {"updatedAt", strNow}, {"archived", False}, {"associations", New JArray()}, {"associationTypes", New JArray()}}
        For Each jAssoc In If(jInput("associations"), New JArray())
            Dim strTo = CStr(jAssoc("to")("id"))
            Dim strToType = objects.First(Function(d) d.Value.ContainsKey(strTo)).Key
            CType(jObj("associations"), JArray).Add(New JObject From {{"id", strTo}, {"toObjectType", strToType}})
            For Each jType In If(jAssoc("types"), New JArray())
                CType(jObj("associationTypes"), JArray).Add(New JObject From {{"toObjectType", strToType},
                    {"category", jType("associationCategory")}, {"typeId", jType("associationTypeId")}, {"label", jType("label")}})
            Next
        Next
        objects(strType)(m_lngNextId.ToString()) = jObj
        Return jObj
    End Function

    Private Shared Function Update(jObj As JObject, jInput As JObject) As JObject
        For Each p As JProperty In If(jInput("properties"), New JObject())
            jObj("properties")(p.Name) = p.Value.DeepClone()
        Next
        jObj("updatedAt") = Date.UtcNow.ToString("o")
        Return jObj
    End Function

    ''' <summary>The object as HubSpot shows it; with a property list, only those properties.</summary>
    Private Shared Function View(jObj As JObject, props As String()) As JObject
        Dim jProps As New JObject
        For Each p As JProperty In jObj("properties")
            ' With no property list, the stub shows every stored property. HubSpot then returns
            ' only its default properties for the object type.
            If props Is Nothing OrElse props.Length = 0 OrElse props.Contains(p.Name) Then jProps(p.Name) = p.Value
        Next
        ' archived is always false here, because nothing in this stub ever archives an object.
        Return New JObject From {{"id", jObj("id")}, {"properties", jProps}, {"createdAt", jObj("createdAt")}, {"updatedAt", jObj("updatedAt")}, {"archived", False}}
    End Function

    ''' <summary>Any filter group may match; within a group every filter must (EQ, NEQ, CONTAINS_TOKEN, HAS_PROPERTY).</summary>
    Private Shared Function Matches(jObj As JObject, jGroups As JToken) As Boolean
        If jGroups Is Nothing OrElse Not jGroups.HasValues Then Return True
        Return jGroups.Any(Function(g) g("filters").All(
            Function(f)
                Dim strValue = CStr(jObj("properties")(CStr(f("propertyName"))))
                Dim strWanted = If(CStr(f("value")), "")
                Select Case CStr(f("operator"))
                    Case "EQ" : Return String.Equals(strValue, strWanted, StringComparison.OrdinalIgnoreCase)
                    Case "NEQ" : Return Not String.Equals(strValue, strWanted, StringComparison.OrdinalIgnoreCase)
                    Case "CONTAINS_TOKEN" : Return strValue IsNot Nothing AndAlso strValue.IndexOf(strWanted.Trim("*"c), StringComparison.OrdinalIgnoreCase) >= 0
                    Case "HAS_PROPERTY" : Return Not String.IsNullOrEmpty(strValue)
                    Case Else : Return False
                End Select
            End Function))
    End Function
End Class
