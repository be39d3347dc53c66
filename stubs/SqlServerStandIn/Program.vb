' SQL Server stand-in: entry point. Listens on 127.0.0.1:PORT for TDS clients (System.Data.SqlClient) and
' keeps every catalog as a SQLite file DATADIR/<catalog>.db. Usage: dotnet SqlServerStandIn.dll PORT DATADIR
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program
    Sub Main(args As String())
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: SqlServerStandIn PORT DATADIR")
            Environment.Exit(2)
        End If
        Dim port = Integer.Parse(args(0))
        Dim dataDir = Path.GetFullPath(args(1))
        Directory.CreateDirectory(dataDir)
        Catalogs.DataDir = dataDir
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & port & ", data in " & dataDir)
        Do
            Dim client = listener.AcceptTcpClient()
            Dim session As New TdsSession(client)
            Dim t As New Thread(AddressOf session.Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub
End Module
