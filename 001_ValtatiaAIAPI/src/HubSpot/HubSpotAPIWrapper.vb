Imports Valtatia.AI.API.OAuth2
Imports Valtatia.AI.API.HubSpot.OAuth2
Imports System.Net.Http
Imports System.Text
Imports Newtonsoft.Json

Namespace HubSpot
    ''' <summary>
    ''' Wraps one HttpClient per instance, so every request shares its base address and the
    ''' Authorization header set by ConnectToHubSpot.
    ''' </summary>
    Public Class HubSpotAPIWrapper
        ''' <summary>
        ''' File name handed to the OAuth key service; private-app mode never uses it.
        ''' </summary>
        Private Const m_strTokensFile As String = "HubSpotTokens.json"

        Public m_oAuthKeyService As IOAuthKeyService
        Private m_acConfig As clsApiConfiguration
        Private m_hcClient As HttpClient

        Public Property OAuthKeyService As IOAuthKeyService
            Get
                Return m_oAuthKeyService
            End Get
            Set(value As IOAuthKeyService)
                m_oAuthKeyService = value
            End Set
        End Property

        ''' <summary>
        ''' The constructor does not authenticate. ConnectToHubSpot must run before any request, or
        ''' calls go out without an Authorization header. APIURL must be an absolute URI, or the Uri
        ''' constructor throws.
        ''' </summary>
        Public Sub New(objAPIConfig As clsApiConfiguration)
            Me.m_acConfig = objAPIConfig

            Dim strURL = objAPIConfig.APIURL
            If Not strURL.EndsWith("/") Then strURL = strURL & "/"

            Me.m_hcClient = New HttpClient()
            Me.m_hcClient.BaseAddress = New Uri(strURL)
        End Sub

        ''' <summary>
        ''' Returns True once a bearer header is set. In private-app mode the configured token is
        ''' used as is, with no check against the service.
        ''' </summary>
        Public Function ConnectToHubSpot(blnReLogin As Boolean) As Boolean
            ConnectToHubSpot = False

            Try
                Dim objOAuth As New HubSpotOAuth2(Me.m_acConfig)

                If Me.m_acConfig.PrivateApp Then
                    Me.m_hcClient.DefaultRequestHeaders.Remove("Authorization")
                    Me.m_hcClient.DefaultRequestHeaders.Add("Authorization", "Bearer " & Me.m_acConfig.AccessToken)
                    ConnectToHubSpot = True
                Else
                    ' In OAuth mode the saved response is reused when present and unexpired. A
                    ' full login runs when nothing is saved or blnReLogin is True. An expired
                    ' response is refreshed instead.
                    Me.OAuthKeyService = New clsOAuthKeyService(m_strTokensFile)
                    If (Me.OAuthKeyService.OAuthResponse Is Nothing Or blnReLogin = True) Then
                        Me.OAuthKeyService.OAuthResponse = objOAuth.GetTokens(Nothing)
                    ElseIf (Me.OAuthKeyService.OAuthResponse.HasExpired) Then
                        ' The refreshed response replaces the stored one, so a refresh that
                        ' returns Nothing leads to False below.
                        Me.OAuthKeyService.OAuthResponse = objOAuth.RefreshTokens(Me.OAuthKeyService.OAuthResponse)
                    End If

                    ' When login or refresh yields Nothing, no header is added and the method
                    ' returns False rather than throwing.
                    If Not Me.OAuthKeyService.OAuthResponse Is Nothing Then
                        Me.m_hcClient.DefaultRequestHeaders.Remove("Authorization")
                        Me.m_hcClient.DefaultRequestHeaders.Add("Authorization", "Bearer " & Me.OAuthKeyService.OAuthResponse.AccessToken)
                        ConnectToHubSpot = True
                    Else
                        ConnectToHubSpot = False
                    End If
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Returns the body whatever the status code, so an error reply comes back as its error
        ''' text. Callers must tell results from errors themselves.
        ''' </summary>
        Private Async Function GetData(strRequestURL As String) As Task(Of String)
            Dim hrmResponse As HttpResponseMessage = Await Me.m_hcClient.GetAsync(strRequestURL)
            Return Await hrmResponse.Content.ReadAsStringAsync()
        End Function

        ''' <summary>
        ''' The raw response is returned unread. The caller owns the status check and the disposal.
        ''' </summary>
        Private Async Function PostData(strRequestURL As String, obj As Object, Optional intRetry As Integer = 3) As Task(Of HttpResponseMessage)
            Dim strPost As String = JsonConvert.SerializeObject(obj)
            Dim httpmContent = New StringContent(strPost, Encoding.UTF8, "application/json")
            Return Await Me.m_hcClient.PostAsync(strRequestURL, httpmContent)
        End Function

        Private Async Function PatchData(strUpdateURL As String, obj As Object, Optional intRetry As Integer = 3) As Task(Of HttpResponseMessage)
            Dim strPost As String = JsonConvert.SerializeObject(obj)
            Dim httpmContent = New StringContent(strPost, Encoding.UTF8, "application/json")

            ' PATCH is built by hand because HttpClient on .NET Framework 4.6.1 has no PatchAsync.
            Dim requestMessage As HttpRequestMessage = New HttpRequestMessage(New HttpMethod("PATCH"), strUpdateURL)
            requestMessage.Content = httpmContent

            Return Await Me.m_hcClient.SendAsync(requestMessage)
        End Function

#Region "CRM - Search"

        ''' <summary>
        ''' Search any objects
        ''' <a href="https://developers.hubspot.com/docs/reference/api/crm/search">Documentation</a>
        ''' </summary>
        ''' <param name="objHubSpotSearch">Object input</param>
        ''' <param name="strObjectName">Object Name (deals, companies, contacts, etc...)</param>
        ''' <returns></returns>
        Public Async Function SearchObject(objHubSpotSearch As Object, strObjectName As String) As Task(Of String)
            ' The object name goes into the path unescaped, so it must be a plain path segment
            ' such as "deals".
            Dim strURL = "/crm/v3/objects/" & strObjectName & "/search"
            Dim hrmResponse As HttpResponseMessage = Await Me.PostData(strURL, objHubSpotSearch)

            ' An empty string stands for any failure. The status code and error body are dropped
            ' here.
            If hrmResponse.IsSuccessStatusCode AndAlso hrmResponse.Content IsNot Nothing Then
                Return Await hrmResponse.Content.ReadAsStringAsync()
            Else
                Return ""
            End If
        End Function

        ''' <summary>
        ''' Get result from api 
        ''' </summary>
        ''' <param name="strObjectEndPoint">Object Endpoint</param>
        ''' <returns></returns>
        Public Async Function GetObjectAllValue(strObjectEndPoint As Object) As Task(Of String)
            ' The endpoint is converted to a String and used as a path relative to the base
            ' address, with no checks.
            Return Await GetData(strObjectEndPoint)
        End Function

#End Region

#Region "CRM - Exported from CRM API"
#Region "Companies"

        ''' <summary>
        ''' Get Company information from Hubspot
        ''' <a href="https://developers.hubspot.com/docs/reference/api/crm/objects/companies#retrieve-companies">Documentation</a>
        ''' </summary>
        ''' <param name="strCompanyID">Company ID</param>
        ''' <param name="lstProperties">HubSpot Company property list</param>
        ''' <returns></returns>
        Public Async Function GetCompany(strCompanyID As String, Optional lstProperties As List(Of String) = Nothing) As Task(Of String)
            Dim strURL = "/crm/v3/objects/companies/" & strCompanyID
            If Not lstProperties Is Nothing AndAlso lstProperties.Count > 0 Then
                ' Property names are joined unencoded. {"name","domain"} gives
                ' "?properties=name,domain", so names must be URL-safe.
                strURL = strURL & String.Format("?properties={0}", String.Join(",", lstProperties.ToArray))
            End If
            Return Await GetData(strURL)
        End Function

        ''' <summary>
        ''' Get Company list from Hubspot
        ''' <a href="https://developers.hubspot.com/docs/reference/api/crm/objects/companies#retrieve-companies">Documentation</a>
        ''' </summary>
        ''' <param name="lstProperties">HubSpot Company list</param>
        ''' <returns></returns>
        Public Async Function GetCompanies(Optional lstProperties As List(Of String) = Nothing) As Task(Of String)
            Dim strURL = "/crm/v3/objects/companies"
            If Not lstProperties Is Nothing AndAlso lstProperties.Count > 0 Then
                strURL = strURL & String.Format("?properties={0}", String.Join(",", lstProperties.ToArray))
            End If
            Return Await GetData(strURL)
        End Function

        ''' <summary>
        ''' Send create Companies request to Hubspot
        ''' <a href="https://developers.hubspot.com/docs/reference/api/crm/objects/companies#create-a-company">Documentation</a>
        ''' <a href="https://api-reference.hubspot.com/#post-/crm/v3/objects/companies">Schema</a>
        ''' </summary>
        ''' <param name="objModelCompany">Company Schema: HubSpotAPIWrapper.HubSpot.OAuth2.SchemaCompanyCreate </param>
        ''' <param name="intRetry">Retry</param>
        ''' <returns></returns>
        Public Async Function CreateCompany(objModelCompany As Object, Optional intRetry As Integer = 5) As Task(Of HttpResponseMessage)
            Dim strURL = "/crm/v3/objects/companies"
            Return Await Me.PostData(strURL, objModelCompany, intRetry)
        End Function

        ''' <summary>
        ''' Send batch create Companies request to Hubspot
        ''' <a href="https://api-reference.hubspot.com/#post-/crm/v3/objects/companies/batch/create">Documentation</a>
        ''' <a href="https://developers.hubspot.com/docs/reference/api/crm/objects/companies#schemas__batchinput_simplepublicobjectinputforcreate%C2%ABproperties%C2%BB%C2%AB%C2%BB_">Schema</a>
        ''' </summary>
        ''' <param name="objModelCompanies">Companies Schema: HubSpotAPIWrapper.HubSpot.OAuth2.SchemaCompaniesCreate </param>
        ''' <param name="intRetry">Retry</param>
        ''' <returns></returns>
        Public Async Function CreateCompanies(objModelCompanies As Object, Optional intRetry As Integer = 5) As Task(Of HttpResponseMessage)
            Dim strURL = "/crm/v3/objects/companies/batch/create"
            Return Await Me.PostData(strURL, objModelCompanies, intRetry)
        End Function

        ''' <summary>
        ''' Send update Companies request to Hubspot
        ''' <a href="https://developers.hubspot.com/docs/reference/api/crm/objects/companies#update-a-company">Documentation</a>
        ''' <a href="https://api-reference.hubspot.com/#patch-/crm/v3/objects/companies/-objectId-">Schema</a>
        ''' </summary>
        ''' <param name="objModelCompany">Company Schema: HubSpotAPIWrapper.HubSpot.OAuth2.SchemaCompanyCreate </param>
        ''' <param name="intRetry">Retry</param>
        ''' <returns></returns>
        Public Async Function UpdateCompany(objModelCompany As Object, Optional intRetry As Integer = 5) As Task(Of HttpResponseMessage)
            ' objModelCompany is typed Object, so id is resolved at run time. A model with no id
            ' member throws. The whole object, id included, is also sent as the body.
            Dim strURL As String = CStr("/crm/v3/objects/companies/" & objModelCompany.id)
            Return Await Me.PatchData(strURL, objModelCompany, intRetry)
        End Function

        ''' <summary>
        ''' Send batch update Companies request to Hubspot
        ''' <a href="https://api-reference.hubspot.com/#post-/crm/v3/objects/companies/batch/update">Documentation</a>
        ''' <a href="https://developers.hubspot.com/docs/reference/api/crm/objects/companies#schemas__batchinput_simplepublicobjectbatchinput%C2%ABproperties%C2%BB%C2%AB%C2%BB_">Schema</a>
        ''' </summary>
        ''' <param name="objModelCompanies">Companies Schema: HubSpotAPIWrapper.HubSpot.OAuth2.SchemaCompaniesUpdate </param>
        ''' <param name="intRetry">Retry</param>
        ''' <returns></returns>
        Public Async Function UpdateCompanies(objModelCompanies As Object, Optional intRetry As Integer = 5) As Task(Of HttpResponseMessage)
            Dim strURL = "/crm/v3/objects/companies/batch/update"
            Return Await Me.PostData(strURL, objModelCompanies, intRetry)
        End Function
#End Region

#Region "Deals"
        ''' <summary>
        ''' Send create Deals request to Hubspot
        ''' <a href="https://developers.hubspot.com/docs/reference/api/crm/objects/deals#create-deals">Documentation</a>
        ''' <a href="https://api-reference.hubspot.com/#post-/crm/v3/objects/deals">Schema</a>
        ''' </summary>
        ''' <param name="objModelDeal">Deal Schema: HubSpotAPIWrapper.HubSpot.OAuth2.SchemaDealCreate </param>
        ''' <param name="intRetry">Retry</param>
        ''' <returns></returns>
        Public Async Function CreateDeal(objModelDeal As Object, Optional intRetry As Integer = 5) As Task(Of HttpResponseMessage)
            Dim strURL = "/crm/v3/objects/deals"
            Return Await Me.PostData(strURL, objModelDeal, intRetry)
        End Function

        ''' <summary>
        ''' Returns the details of the requested deal 
        ''' </summary>
        ''' <param name="strDealID">Deal ID</param>
        ''' <param name="lstProperties">HubSpot Deal Property list</param>
        ''' <param name="lstAssociations">HubSpot Deal Associations list. Ex: companies, contacts</param>
        ''' <returns>Deal</returns>
        Public Async Function GetDeal(strDealID As String, Optional lstProperties As List(Of String) = Nothing, Optional lstAssociations As List(Of String) = Nothing) As Task(Of String)
            Dim strURL = "/crm/v3/objects/deals/" & strDealID

            Dim blnProperty = False
            If Not lstProperties Is Nothing AndAlso lstProperties.Count > 0 Then
                ' blnProperty records that a query string has already been started.
                strURL = strURL & String.Format("?properties={0}", String.Join(",", lstProperties.ToArray))
                blnProperty = True
            End If
            If Not lstAssociations Is Nothing AndAlso lstAssociations.Count > 0 Then
                ' The first parameter takes "?" and the second takes "&". With dealname and
                ' companies on deal 12, the path is
                ' "/crm/v3/objects/deals/12?properties=dealname&associations=companies".
                If blnProperty = True Then strURL = strURL & "&" Else strURL = strURL & "?"
                strURL = strURL & String.Format("associations={0}", String.Join(",", lstAssociations.ToArray))
            End If

            Return Await GetData(strURL)
        End Function
#End Region

#Region "Associations"

        ''' <summary>
        ''' Reads all association types used to represent the relationship between objects. 
        ''' If a label is present, it gives extra context on the associations. 
        ''' If there is a primary association, it marks the most specific relationship.
        ''' </summary>
        ''' <param name="strFromObjectType">From object</param>
        ''' <param name="strToObjectType">To object</param>
        ''' <returns></returns>
        Public Async Function GetAssociation(strFromObjectType As String, strToObjectType As String) As Task(Of String)
            ' Association labels are read from the v4 API, while all other calls here use v3.
            Dim strURL = "/crm/v4/associations/" & strFromObjectType & "/" & strToObjectType & "/labels"
            Return Await GetData(strURL)
        End Function

#End Region

#Region "Line item"

        ''' <summary>
        ''' Send create Deal Line item request to Hubspot
        ''' <a href="https://developers.hubspot.com/docs/reference/api/crm/objects/line-items#create-deals">Documentation</a>
        ''' <a href="https://api-reference.hubspot.com/#post-/crm/v3/objects/line_items">Schema</a>
        ''' </summary>
        ''' <param name="objModelLineItem">Line item Schema: HubSpotAPIWrapper.HubSpot.OAuth2.SchemaDealCreate </param>
        ''' <param name="intRetry">Retry</param>
        ''' <returns></returns>
        Public Async Function CreateLineItem(objModelLineItem As Object, Optional intRetry As Integer = 5) As Task(Of HttpResponseMessage)
            Dim strURL = "/crm/v3/objects/line_items"
            Return Await Me.PostData(strURL, objModelLineItem, intRetry)
        End Function


#End Region

#End Region

    End Class
End Namespace
