' Stand-in, not the real services: a small HTTP server on 127.0.0.1 that answers the Xero, HubSpot,
' Kounta, ProDoc, SalesForce and Intacct gateway calls of 001/002 from what was posted to it.
' Start: dotnet ApiStandIn.dll PORT. Each service lives in its own file as a class implementing IRouteHandler;
' every such class is found by reflection and asked in turn.
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Text

Public Interface IRouteHandler
    ''' <summary>Answers the request and returns True, or returns False when the path is not its own.</summary>
    Function TryHandle(req As StandInRequest, resp As HttpListenerResponse) As Boolean
End Interface

Public Class StandInRequest
    Public Property Method As String
    Public Property Path As String
    Public Property Query As Specialized.NameValueCollection
    Public Property Headers As Specialized.NameValueCollection
    Public Property Body As String
    Public Property BodyBytes As Byte()
    Public Property ContentType As String
    Public Property BaseUrl As String
End Class

Public Module Program
    Public ReadOnly Lock As New Object()

    Public Sub Reply(resp As HttpListenerResponse, status As Integer, body As String, Optional contentType As String = "application/json")
        resp.StatusCode = status
        resp.ContentType = contentType
        Dim b = Encoding.UTF8.GetBytes(If(body, ""))
        resp.ContentLength64 = b.Length
        resp.OutputStream.Write(b, 0, b.Length)
    End Sub

    Public Sub Redirect(resp As HttpListenerResponse, location As String)
        resp.Headers("Location") = location
        Reply(resp, 302, "", "text/html")
    End Sub

    Public Sub Main(args As String())
        Dim port = If(args.Length > 0, Integer.Parse(args(0)), 5080)
        Dim handlers = Assembly.GetExecutingAssembly().GetTypes().
            Where(Function(t) GetType(IRouteHandler).IsAssignableFrom(t) AndAlso Not t.IsInterface AndAlso Not t.IsAbstract).
            Select(Function(t) CType(Activator.CreateInstance(t), IRouteHandler)).ToList()
        Dim listener As New HttpListener()
        listener.Prefixes.Add($"http://127.0.0.1:{port}/")
        listener.Start()
        Console.WriteLine($"ApiStandIn listening on http://127.0.0.1:{port}/ with {handlers.Count} handlers")
        While True
            Dim ctx = listener.GetContext()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Serve(ctx, handlers, port))
        End While
    End Sub

    Private Sub Serve(ctx As HttpListenerContext, handlers As List(Of IRouteHandler), port As Integer)
        Dim resp = ctx.Response
        Try
            Dim ms As New MemoryStream()
            ctx.Request.InputStream.CopyTo(ms)
            Dim req As New StandInRequest With {
                .Method = ctx.Request.HttpMethod, .Path = ctx.Request.Url.AbsolutePath,
                .Query = ctx.Request.QueryString, .Headers = ctx.Request.Headers,
                .BodyBytes = ms.ToArray(), .Body = Encoding.UTF8.GetString(ms.ToArray()),
                .ContentType = ctx.Request.ContentType, .BaseUrl = $"http://127.0.0.1:{port}"}
            Console.WriteLine($"{req.Method} {ctx.Request.Url.PathAndQuery}")
            Dim handled = False
            SyncLock Lock
                For Each h In handlers
                    If h.TryHandle(req, resp) Then handled = True : Exit For
                Next
            End SyncLock
            If Not handled Then Reply(resp, 404, "{""Message"":""No route for " & req.Path & """}")
        Catch ex As Exception
            Console.WriteLine(ex)
            Try : Reply(resp, 500, "{""Message"":""" & ex.Message.Replace("""", "'") & """}") : Catch : End Try
        Finally
            resp.Close()
        End Try
    End Sub
End Module
