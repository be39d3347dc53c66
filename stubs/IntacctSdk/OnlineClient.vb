' Replacement for the Intacct SDK's client (not the vendor's code): builds an XML API request
' (control block, login, one function per IFunction), posts it to the gateway and reads the reply.
' The gateway address comes from the environment variable INTACCT_ENDPOINT_URL and defaults to
' Intacct's own gateway.
Imports System.Net.Http
Imports System.Text
Imports Intacct.SDK.Functions
Imports Intacct.SDK.Xml
Imports Intacct.SDK.Xml.Response

Public Class ClientConfig
    Public Const DefaultEndpointUrl As String = "https://api.intacct.com/ia/xml/xmlgw.phtml"
    Public Property SenderId As String
    Public Property SenderPassword As String
    Public Property CompanyId As String
    Public Property EntityId As String
    Public Property UserId As String
    Public Property UserPassword As String
    Public Property EndpointUrl As String = If(Environment.GetEnvironmentVariable("INTACCT_ENDPOINT_URL"), DefaultEndpointUrl)
End Class

Public Class OnlineClient
    Private Shared ReadOnly s_hcClient As New HttpClient()
    Private ReadOnly m_ccConfig As ClientConfig

    Public Sub New(config As ClientConfig)
        m_ccConfig = config
    End Sub

    ''' <summary>Sends one function; a failed result throws a ResultException.</summary>
    Public Async Function Execute(func As IFunction) As Task(Of OnlineResponse)
        Dim objResponse = Await Send(New List(Of IFunction) From {func})
        Dim objResult = objResponse.Results(0)
        If objResult.Status <> "success" Then Throw New Exceptions.ResultException("Result status: " & objResult.Status, objResult.Errors)
        Return objResponse
    End Function

    ''' <summary>Sends all functions in one request; each Result carries its own status.</summary>
    Public Function ExecuteBatch(funcs As List(Of IFunction)) As Task(Of OnlineResponse)
        Return Send(funcs)
    End Function

    Private Async Function Send(funcs As List(Of IFunction)) As Task(Of OnlineResponse)
        Dim xContent As New XElement("content")
        For Each f In funcs
            If String.IsNullOrEmpty(f.ControlId) Then f.ControlId = Guid.NewGuid().ToString()
            xContent.Add(New XElement("function", New XAttribute("controlid", f.ControlId), f.ToXml()))
        Next
        Dim xLogin As New XElement("login",
            New XElement("userid", m_ccConfig.UserId), New XElement("companyid", m_ccConfig.CompanyId),
            New XElement("password", m_ccConfig.UserPassword))
        If Not String.IsNullOrEmpty(m_ccConfig.EntityId) Then xLogin.Add(New XElement("locationid", m_ccConfig.EntityId))
        Dim xRequest As New XDocument(New XDeclaration("1.0", "UTF-8", Nothing),
            New XElement("request",
                New XElement("control",
                    New XElement("senderid", m_ccConfig.SenderId), New XElement("password", m_ccConfig.SenderPassword),
                    New XElement("controlid", Guid.NewGuid().ToString()), New XElement("uniqueid", "false"),
                    New XElement("dtdversion", "3.0"), New XElement("includewhitespace", "false")),
                New XElement("operation", New XAttribute("transaction", "false"),
                    New XElement("authentication", xLogin), xContent)))
        Dim strBody = xRequest.Declaration.ToString() & xRequest.ToString(SaveOptions.DisableFormatting)
        Using hrm = Await s_hcClient.PostAsync(m_ccConfig.EndpointUrl, New StringContent(strBody, Encoding.UTF8, "application/xml")).ConfigureAwait(False)
            Dim strReply = Await hrm.Content.ReadAsStringAsync().ConfigureAwait(False)
            hrm.EnsureSuccessStatusCode()
            Return OnlineResponse.Parse(strReply)
        End Using
    End Function
End Class
