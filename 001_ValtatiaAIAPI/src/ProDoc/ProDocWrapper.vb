' Wraps an HttpClient that calls a ProDoc JSON API. The constructor fixes the base address.
' ConnectToProDoc then obtains or reuses OAuth tokens through ProDocOAuthKeyService and puts a
' Bearer header on the shared client. After that, PingTest and PushShipment send their requests
' through GetData and PostData. The client's default headers are shared state, so ConnectToProDoc
' must run first for later requests to carry the token.
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text
Imports Newtonsoft.Json
Imports System.Text.RegularExpressions

Imports Valtatia.AI.API.ProDoc.OAuth2

Namespace ProDoc

	Public Class ProDocWrapper
		Private m_strTokensFile As String = ""
		Private m_hcClient As HttpClient
		Private m_acConfig As ProDocAPIConfiguration
		Private m_oAuthKeyService As ProDocOAuthKeyService

		Public Sub New(ByVal objAPIConfig As ProDocAPIConfiguration, Optional ByVal strTokenFile As String = "ProDocOAuth20Tokens.json")
			Dim strBaseURL As String = objAPIConfig.APIURL
			m_strTokensFile = strTokenFile
			m_acConfig = objAPIConfig
			m_hcClient = New HttpClient
			' A trailing slash is added so that relative paths such as "Auth" are appended to the
			' base path; without it, Uri resolution would replace the base's last path segment.
			If strBaseURL.EndsWith("/") = False Then
				strBaseURL = strBaseURL & "/"
			End If
			m_hcClient.BaseAddress = New Uri(strBaseURL)
		End Sub

		Private Async Function GetAccessToken() As Task(Of ProDocOAuthTokens)
			' These headers belong to the shared client, so the JSON Accept header also stays on
			' every later request.
			m_hcClient.DefaultRequestHeaders.Accept.Clear()
			m_hcClient.DefaultRequestHeaders.Accept.Add(New MediaTypeWithQualityHeaderValue("application/json"))
			Dim hrm As HttpResponseMessage
			Dim strResponse As String
			Dim objOAuthToken As ProDocOAuthTokens

			hrm = Await m_hcClient.PostAsync("Auth", New StringContent(JsonConvert.SerializeObject(New Model.APICredential With {.user_id = m_acConfig.UserID, .password = m_acConfig.Password}), Encoding.UTF8, "application/json"))

			strResponse = Await hrm.Content.ReadAsStringAsync

			' Unescaping and trimming the outer quotes turns a body returned as a quoted JSON
			' string, like "{\"a\":1}", into {"a":1} before it is deserialized.
			strResponse = Regex.Unescape(strResponse)
			strResponse = strResponse.Trim(""""c)

			' Anything that is not an object or array after that cleanup, such as a plain error
			' message, becomes the exception message.
			If (strResponse.StartsWith("{") And strResponse.EndsWith("}")) Or (strResponse.StartsWith("[") And strResponse.EndsWith("]")) Then
				objOAuthToken = JsonConvert.DeserializeObject(Of ProDocOAuthTokens)(strResponse)
			Else
				Throw New Exception(strResponse)
			End If

			Return objOAuthToken
		End Function

		Private Async Function GetData(ByVal strRequestURL As String) As Task(Of String)
			Dim hrm As HttpResponseMessage = Await m_hcClient.GetAsync(strRequestURL)
			Return Await hrm.Content.ReadAsStringAsync
		End Function

		''' <summary>
		''' Returns "OK" on any success status; otherwise it returns the raw error body, or an empty
		''' string when there is no content.
		''' </summary>
		Private Async Function PutData(ByVal strRequestURL As String, ByVal obj As Object, Optional ByVal intRetry As Integer = 3) As Task(Of String)
			Dim strResponse As String = ""
			Dim hrm As HttpResponseMessage = Await m_hcClient.PutAsync(strRequestURL, New StringContent(JsonConvert.SerializeObject(obj), Encoding.UTF8, "application/json"))

			If hrm.IsSuccessStatusCode = True Then
				strResponse = "OK"
			Else
				If hrm.Content IsNot Nothing Then
					strResponse = Await hrm.Content.ReadAsStringAsync
				End If
			End If

			Return strResponse
		End Function

		Private Async Function PostData(ByVal strRequestURL As String, ByVal obj As Object, Optional ByVal intRetry As Integer = 3) As Task(Of String)
			Dim strResponse As String = ""
			Dim hrm As HttpResponseMessage = Await m_hcClient.PostAsync(strRequestURL, New StringContent(JsonConvert.SerializeObject(obj), Encoding.UTF8, "application/json"))

			' On failure, each description in the APIError list goes on its own line and the final
			' line break is trimmed, so errors "A" and "B" give "A", a new line, "B". If the body
			' parses but has no errors list, the raw body is returned. If deserialization yields
			' Nothing, the result stays empty.
			If hrm.IsSuccessStatusCode = True Then
				strResponse = "OK"
			Else
				If hrm.Content IsNot Nothing Then
					Dim strErrorResponse As String = Await hrm.Content.ReadAsStringAsync
					Dim objError As Model.APIError = JsonConvert.DeserializeObject(Of Model.APIError)(strErrorResponse)
					If objError IsNot Nothing AndAlso objError.errors IsNot Nothing Then
						For Each m_Error As Model._Error In objError.errors
							strResponse &= m_Error.description & vbNewLine
						Next
						strResponse = strResponse.TrimEnd(ControlChars.Cr, ControlChars.Lf)
					ElseIf objError IsNot Nothing Then
						strResponse = strErrorResponse
					End If
				End If
			End If

			Return strResponse
		End Function

		Public Async Function ConnectToProDoc(ByVal blnReLogin As Boolean) As Task(Of Boolean)
			Try
				' A new key service is built from the token file path on each call; new tokens are
				' requested when none are held, when a relogin is forced, or when the held ones
				' have expired.
				m_oAuthKeyService = New ProDocOAuthKeyService(m_strTokensFile)
				If m_oAuthKeyService.OAuthResponse Is Nothing Or blnReLogin = True Then
					'Not connected
					m_oAuthKeyService.OAuthResponse = Await GetAccessToken()
				Else
					If (m_oAuthKeyService.IsExpired) Then
						m_oAuthKeyService.OAuthResponse = Await GetAccessToken()
					End If
				End If

				' Removing the header first means reconnecting replaces the token instead of
				' adding a second Authorization value.
				m_hcClient.DefaultRequestHeaders.Remove("Authorization")
				m_hcClient.DefaultRequestHeaders.Add("Authorization", "Bearer " & m_oAuthKeyService.OAuthResponse.AccessToken)

				Return True
			Catch ex As Exception
				Throw ex
			End Try
		End Function

		Public Async Function PingTest() As Task(Of String)
			' Returns the raw response body whatever the status code, because GetData does not
			' check it.
			Dim strEndpoint As String = "HelloWorld/Authenticated"
			Return Await GetData(strEndpoint)
		End Function

		''' <summary>
		''' Yields PostData's result: "OK", or the joined error text from the API.
		''' </summary>
		Public Async Function PushShipment(ByVal objShipment As Model.Shipment, Optional ByVal intRetry As Integer = 3) As Task(Of String)
			Dim strEndpoint As String = "Import/Shipment"
			Return Await PostData(strEndpoint, objShipment, intRetry)
		End Function
	End Class
End Namespace
