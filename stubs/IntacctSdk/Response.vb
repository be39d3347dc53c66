' Replacement for the Intacct SDK's response classes (not the vendor's code): reads the XML API
' reply into an OnlineResponse with one Result per function; a failed control block or login throws.
Namespace Xml
    Public Class OnlineResponse
        Public Property Results As New List(Of Response.Result)

        Public Shared Function Parse(strXml As String) As OnlineResponse
            Dim xRoot = XDocument.Parse(strXml).Root
            Dim xControl = xRoot.Element("control")
            Dim xAuth = xRoot.Element("operation")?.Element("authentication")
            If xControl?.Element("status")?.Value <> "success" Then
                Throw New Exceptions.ResponseException("Response control status failure", Response.Result.ReadErrors(xRoot))
            End If
            If xAuth?.Element("status")?.Value <> "success" Then
                Throw New Exceptions.ResponseException("Response authentication status failure", Response.Result.ReadErrors(xRoot.Element("operation")))
            End If
            Dim objResponse As New OnlineResponse
            For Each xResult In xRoot.Element("operation").Elements("result")
                objResponse.Results.Add(Response.Result.Parse(xResult))
            Next
            Return objResponse
        End Function
    End Class
End Namespace

Namespace Xml.Response
    Public Class Result
        Public Property Status As String
        Public Property FunctionName As String
        Public Property ControlId As String
        Public Property Data As New List(Of XElement)
        Public Property Count As Integer
        Public Property TotalCount As Integer
        Public Property NumRemaining As Integer
        Public Property ResultId As String
        Public Property Key As String
        Public Property Errors As New List(Of String)

        Friend Shared Function Parse(xResult As XElement) As Result
            Dim objResult As New Result With {
                .Status = xResult.Element("status")?.Value, .FunctionName = xResult.Element("function")?.Value,
                .ControlId = xResult.Element("controlid")?.Value, .Key = xResult.Element("key")?.Value,
                .Errors = ReadErrors(xResult)}
            Dim xData = xResult.Element("data")
            If xData IsNot Nothing Then
                objResult.Data = xData.Elements().ToList()
                objResult.Count = CInt(If(xData.Attribute("count")?.Value, objResult.Data.Count.ToString()))
                objResult.TotalCount = CInt(If(xData.Attribute("totalcount")?.Value, objResult.Count.ToString()))
                objResult.NumRemaining = CInt(If(xData.Attribute("numremaining")?.Value, "0"))
                objResult.ResultId = xData.Attribute("resultId")?.Value
            End If
            Return objResult
        End Function

        Friend Shared Function ReadErrors(xParent As XElement) As List(Of String)
            Return xParent.Descendants("error").Select(Function(e) String.Join(" ", {e.Element("errorno")?.Value, e.Element("description")?.Value, e.Element("description2")?.Value}.Where(Function(s) Not String.IsNullOrEmpty(s)))).ToList()
        End Function
    End Class
End Namespace

Namespace Exceptions
    Public Class ResponseException
        Inherits Exception
        Public ReadOnly Property Errors As List(Of String)
        Public Sub New(strMessage As String, lstErrors As List(Of String))
            MyBase.New(strMessage & If(lstErrors.Count > 0, ": " & String.Join("; ", lstErrors), ""))
            Errors = lstErrors
        End Sub
    End Class

    Public Class ResultException
        Inherits ResponseException
        Public Sub New(strMessage As String, lstErrors As List(Of String))
            MyBase.New(strMessage, lstErrors)
        End Sub
    End Class
End Namespace
