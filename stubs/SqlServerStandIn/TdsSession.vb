' SQL Server stand-in: one client connection speaking TDS 7.4 - PRELOGIN (no encryption), LOGIN7, SQL batch,
' RPC sp_executesql with typed parameters, transaction-manager requests and attention - answered with
' LOGINACK/ENVCHANGE/COLMETADATA/ROW/DONE/ERROR tokens. The statements themselves run in SqlEngine.
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

Public Class TdsSession
    Private ReadOnly m_client As TcpClient
    Private ReadOnly m_stream As NetworkStream
    Private m_engine As SqlEngine
    Private m_packetSize As Integer = 4096
    Private m_tdsVersion As UInteger = &H74000004UI
    Private m_packetId As Byte
    Private Shared ReadOnly s_trace As Boolean = Environment.GetEnvironmentVariable("STANDIN_TRACE") = "1"
    Private Shared s_txCounter As Long

    Public Sub New(client As TcpClient)
        m_client = client
        m_client.NoDelay = True
        m_stream = client.GetStream()
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Byte, status As Byte
                Dim msg = ReadMessage(type, status)
                If s_trace Then Console.WriteLine("<- type 0x" & type.ToString("X2") & " status " & status & " len " & msg.Length & ": " & BitConverter.ToString(msg, 0, Math.Min(msg.Length, 96)))
                If (status And &H8) <> 0 AndAlso m_engine IsNot Nothing Then m_engine.ResetConnection()
                Select Case type
                    Case &H12 : HandlePrelogin(msg)
                    Case &H10 : HandleLogin(msg)
                    Case &H1 : HandleBatch(msg)
                    Case &H3 : HandleRpc(msg)
                    Case &HE : HandleTransactionManager(msg)
                    Case &H6
                        Dim w As New TokenWriter()
                        w.Done(&HFD, &H20, 0)
                        Send(w)
                    Case Else
                        Dim w As New TokenWriter()
                        w.ErrorToken(50000, 16, "The stand-in does not support TDS packet type " & type & ".")
                        w.Done(&HFD, &H2, 0)
                        Send(w)
                End Select
            Loop
        Catch ex As IOException
        Catch ex As SocketException
        Catch ex As Exception
            Console.Error.WriteLine("session error: " & ex.ToString())
        Finally
            If m_engine IsNot Nothing Then m_engine.Dispose()
            m_client.Close()
        End Try
    End Sub

    Private Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim ms As New MemoryStream()
        Dim header(7) As Byte
        Do
            m_stream.ReadExactly(header, 0, 8)
            type = header(0)
            status = header(1)
            Dim length = (CInt(header(2)) << 8) Or header(3)
            Dim body(length - 9) As Byte
            m_stream.ReadExactly(body, 0, length - 8)
            ms.Write(body, 0, length - 8)
        Loop Until (status And 1) <> 0
        Return ms.ToArray()
    End Function

    Private Sub Send(w As TokenWriter, Optional type As Byte = 4)
        Dim data = w.ToArray()
        Dim chunk = m_packetSize - 8
        Dim offset = 0
        Do
            Dim n = Math.Min(chunk, data.Length - offset)
            Dim last = offset + n >= data.Length
            Dim packet(n + 7) As Byte
            packet(0) = type
            packet(1) = If(last, CByte(1), CByte(0))
            packet(2) = CByte((n + 8) >> 8)
            packet(3) = CByte((n + 8) And &HFF)
            packet(6) = m_packetId
            m_packetId = CByte((m_packetId + 1) And &HFF)
            Buffer.BlockCopy(data, offset, packet, 8, n)
            m_stream.Write(packet, 0, packet.Length)
            offset += n
            If last Then Exit Do
        Loop
        If s_trace Then Console.WriteLine("-> " & data.Length & " bytes: " & BitConverter.ToString(data, 0, Math.Min(data.Length, 96)))
    End Sub

    Private Sub HandlePrelogin(msg As Byte())
        ' VERSION, ENCRYPTION (2 = not supported), INSTOPT, THREADID, MARS
        Dim options As New List(Of (Token As Byte, Data As Byte()))
        options.Add((0, New Byte() {15, 0, 7, 208, 0, 0}))
        ' SQL Server can answer with encryption on or required and then switch to TLS; this stub
        ' never does, so a client that demands encryption cannot connect.
        options.Add((1, New Byte() {2}))
        options.Add((2, New Byte() {0}))
        options.Add((3, New Byte() {0, 0, 0, 0}))
        options.Add((4, New Byte() {0}))
        Dim w As New TokenWriter()
        Dim offset = options.Count * 5 + 1
        For Each o In options
            w.Byte1(o.Token)
            w.UShortBE(offset)
            w.UShortBE(o.Data.Length)
            offset += o.Data.Length
        Next
        w.Byte1(&HFF)
        For Each o In options
            w.Bytes(o.Data)
        Next
        Send(w)
    End Sub

    Private Shared Function LoginString(msg As Byte(), at As Integer) As String
        Dim off = BitConverter.ToUInt16(msg, at)
        Dim len = BitConverter.ToUInt16(msg, at + 2)
        If len = 0 OrElse off + len * 2 > msg.Length Then Return ""
        Return Encoding.Unicode.GetString(msg, off, len * 2)
    End Function

    Private Sub HandleLogin(msg As Byte())
        Dim clientVersion = BitConverter.ToUInt32(msg, 4)
        Select Case clientVersion
            Case &H72090002UI, &H730A0003UI, &H730B0003UI, &H74000004UI
                m_tdsVersion = clientVersion
        End Select
        Dim requested = CInt(BitConverter.ToUInt32(msg, 8))
        ' The login's user name and password are never checked here; SQL Server itself
        ' authenticates them and rejects a failed login with error 18456.
        Dim database = LoginString(msg, 68)
        ' SQL Server falls back to the login's default database, which need not be master; this
        ' stub always uses master.
        If database = "" Then database = "master"
        Dim w As New TokenWriter()
        Try
            m_engine = New SqlEngine(Catalogs.Open(database))
        Catch ex As Exception
            Console.Error.WriteLine("login to " & database & " failed: " & ex.Message)
            w.ErrorToken(4060, 11, "Cannot open database """ & database & """ requested by the login. The login failed.")
            w.Done(&HFD, &H2, 0)
            Send(w)
            Return
        End Try
        If s_trace Then Console.WriteLine("login user=" & LoginString(msg, 40) & " database=" & database & " tds=" & clientVersion.ToString("X8"))
        w.EnvChangeString(1, database, "master")
        w.EnvChangeBytes(7, New Byte() {&H9, &H4, &HD0, &H0, &H34}, New Byte() {})
        w.EnvChangeString(2, "us_english", "")
        ' LOGINACK
        Dim progName = "Microsoft SQL Server"
        w.Byte1(&HAD)
        w.UShortLE(1 + 4 + 1 + progName.Length * 2 + 4)
        w.Byte1(1)
        w.UIntBE(m_tdsVersion)
        w.BVarChar(progName)
        w.Bytes(New Byte() {15, 0, 7, 208})
        If requested >= 512 AndAlso requested <= 32767 Then
            w.EnvChangeString(4, requested.ToString(), m_packetSize.ToString())
        End If
        w.Done(&HFD, 0, 0)
        Send(w)
        If requested >= 512 AndAlso requested <= 32767 Then m_packetSize = requested
    End Sub

    Private Shared Function SkipAllHeaders(msg As Byte()) As Integer
        If msg.Length < 4 Then Return 0
        Dim total = BitConverter.ToInt32(msg, 0)
        If total >= 4 AndAlso total <= msg.Length Then Return total
        Return 0
    End Function

    Private Sub HandleBatch(msg As Byte())
        Dim start = SkipAllHeaders(msg)
        Dim text = Encoding.Unicode.GetString(msg, start, msg.Length - start)
        If s_trace Then Console.WriteLine("batch: " & text)
        Dim w As New TokenWriter()
        Dim results As New List(Of StatementResult)
        Dim err = m_engine.Execute(text, Nothing, results)
        For i = 0 To results.Count - 1
            WriteResult(w, results(i), &HFD, i < results.Count - 1 OrElse err IsNot Nothing)
        Next
        If err IsNot Nothing Then
            w.ErrorToken(err.Number, err.Severity, err.Message)
            w.Done(&HFD, &H2, 0)
        ElseIf results.Count = 0 Then
            w.Done(&HFD, 0, 0)
        End If
        Send(w)
    End Sub

    Private Sub WriteResult(w As TokenWriter, r As StatementResult, doneToken As Byte, more As Boolean)
        If r.Columns IsNot Nothing Then
            w.ColMetadata(r.Columns)
            For Each row In r.Rows
                w.Row(r.Columns, row)
            Next
        End If
        Dim status = If(more, 1, 0) Or If(r.HasCount, &H10, 0)
        w.Done(doneToken, status, r.Count, r.CurCmd)
    End Sub

    Private Sub HandleRpc(msg As Byte())
        Dim r As New TdsReader(msg, SkipAllHeaders(msg))
        Dim w As New TokenWriter()
        Do
            Dim nameLen = r.U16()
            Dim procName As String
            If nameLen = &HFFFF Then
                Dim procId = r.U16()
                procName = If(procId = 10, "sp_executesql", "#" & procId)
            Else
                procName = r.UnicodeString(nameLen)
            End If
            r.U16() ' option flags
            Dim values As New List(Of (Name As String, Value As Object))
            While Not r.AtEnd AndAlso r.Peek() <> &HFF AndAlso r.Peek() <> &H80
                Dim pname = r.UnicodeString(r.Byte1())
                ' The status flags are dropped, so an output parameter never comes back as a
                ' RETURNVALUE token, as it would from SQL Server.
                r.Byte1() ' status flags
                Dim ti = TdsReader.TypeInfo.Read(r)
                values.Add((pname, r.Value(ti)))
            End While
            If s_trace Then Console.WriteLine("rpc " & procName & ": " & String.Join(" | ", values.Select(Function(v) v.Name & "=" & If(v.Value Is Nothing, "", v.Value.ToString()))))
            Dim err As SqlError = Nothing
            Dim results As New List(Of StatementResult)
            ' Only sp_executesql runs; SQL Server also accepts the other well-known procedure IDs,
            ' such as sp_prepare, sp_execute and sp_prepexec, and named stored procedures, which
            ' here all end in error 2812.
            If Not procName.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) AndAlso Not procName.Equals("sys.sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                err = New SqlError(2812, "Could not find stored procedure '" & procName & "'.")
            ElseIf values.Count = 0 OrElse TypeOf values(0).Value IsNot String Then
                err = New SqlError(214, "Procedure expects parameter '@statement' of type 'ntext/nchar/nvarchar'.")
            Else
                Dim params As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                ' The second value, the @params declaration, is skipped, so the parameters are not
                ' checked against their declared types as SQL Server checks them.
                For i = 2 To values.Count - 1
                    params(values(i).Name) = values(i).Value
                Next
                err = m_engine.Execute(CStr(values(0).Value), params, results)
            End If
            For Each res In results
                WriteResult(w, res, &HFF, True)
            Next
            Dim last = r.AtEnd
            If err IsNot Nothing Then
                w.ErrorToken(err.Number, err.Severity, err.Message)
                w.Done(&HFE, &H2 Or If(last, 0, 1), 0)
            Else
                w.Byte1(&H79)
                w.IntLE(0)
                w.Done(&HFE, If(last, 0, 1), 0)
            End If
            If last Then Exit Do
            r.Byte1() ' batch separator
        Loop
        Send(w)
    End Sub

    Private Sub HandleTransactionManager(msg As Byte())
        Dim r As New TdsReader(msg, SkipAllHeaders(msg))
        Dim request = r.U16()
        Dim w As New TokenWriter()
        Try
            Select Case request
                Case 5 ' begin
                    Dim id = Threading.Interlocked.Increment(s_txCounter)
                    m_engine.BeginTran(id)
                    w.EnvChangeBytes(8, BitConverter.GetBytes(id), New Byte() {})
                Case 7, 8 ' commit, rollback
                    Dim old = m_engine.TransactionDescriptor
                    If request = 7 Then m_engine.CommitTran() Else m_engine.RollbackTran()
                    w.EnvChangeBytes(If(request = 7, CByte(9), CByte(10)), New Byte() {}, BitConverter.GetBytes(old))
                ' For save point and DTC requests SQL Server does create the savepoint or take
                ' part in the distributed transaction; here they only get a DONE.
                Case Else ' save point, DTC requests: nothing to do
            End Select
            w.Done(&HFD, 0, 0)
        Catch ex As SqlErrorException
            w.ErrorToken(ex.Err.Number, ex.Err.Severity, ex.Err.Message)
            w.Done(&HFD, &H2, 0)
        End Try
        Send(w)
    End Sub
End Class
