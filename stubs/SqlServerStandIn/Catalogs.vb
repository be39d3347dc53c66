' SQL Server stand-in: one SQLite file per catalog (DATADIR/<catalog>.db). A new catalog gets the stand-in's
' catalog table and views (__columns, INFORMATION_SCHEMA / sys look-alikes) and then schema.sql.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Microsoft.Data.Sqlite

Public Module Catalogs
    Public DataDir As String
    Private ReadOnly s_lock As New Object
    Private ReadOnly s_ready As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' One counter for the whole process, shared by every catalog and restarted from the clock's
    ''' ticks at each start rather than stored; SQL Server keeps a lasting rowversion counter per
    ''' database.
    ''' </summary>
    Private s_rowVersion As Long = DateTime.UtcNow.Ticks

    Private Const CatalogDdl As String =
        "PRAGMA journal_mode=WAL;" &
        "CREATE TABLE __columns (tbl NVARCHAR COLLATE NOCASE, col NVARCHAR COLLATE NOCASE, ord INT, data_type NVARCHAR, max_len INT, " &
        "prec TINYINT, scale TINYINT, is_nullable BIT, nullable_yn VARCHAR, is_identity BIT, is_pk BIT, dflt NVARCHAR);" &
        "CREATE VIEW __is_tables AS SELECT name AS TABLE_NAME, 'dbo' AS TABLE_SCHEMA, 'BASE TABLE' AS TABLE_TYPE FROM sqlite_master " &
        "WHERE type = 'table' AND name NOT LIKE '\_\_%' ESCAPE '\' AND name NOT LIKE 'sqlite\_%' ESCAPE '\';" &
        "CREATE VIEW __is_columns AS SELECT 'dbo' AS TABLE_SCHEMA, tbl AS TABLE_NAME, col AS COLUMN_NAME, ord AS ORDINAL_POSITION, " &
        "dflt AS COLUMN_DEFAULT, nullable_yn AS IS_NULLABLE, data_type AS DATA_TYPE, max_len AS CHARACTER_MAXIMUM_LENGTH FROM __columns;" &
        "CREATE VIEW __sys_columns AS SELECT lower(tbl) AS object_id, col AS name, ord AS column_id, prec AS precision, scale AS scale, " &
        "is_nullable AS is_nullable, is_identity AS is_identity FROM __columns;" &
        "CREATE VIEW __sys_indexes AS SELECT lower(tbl) AS object_id, 1 AS index_id, 1 AS is_primary_key FROM __columns WHERE is_pk = 1 GROUP BY lower(tbl);" &
        "CREATE VIEW __sys_index_columns AS SELECT lower(tbl) AS object_id, 1 AS index_id, ord AS column_id FROM __columns WHERE is_pk = 1;"

    Public Function Open(name As String) As SqliteConnection
        Dim safe = Regex.Replace(name, "[^A-Za-z0-9_.-]", "_")
        Dim path = IO.Path.Combine(DataDir, safe & ".db")
        SyncLock s_lock
            If Not s_ready.Contains(safe) Then
                If Not File.Exists(path) Then Create(path)
                s_ready.Add(safe)
            End If
        End SyncLock
        Return Connect(path)
    End Function

    Private Sub Create(path As String)
        Try
            Using conn = Connect(path)
                Using cmd = conn.CreateCommand()
                    cmd.CommandText = CatalogDdl
                    cmd.ExecuteNonQuery()
                End Using
                Dim script = File.ReadAllText(IO.Path.Combine(AppContext.BaseDirectory, "schema.sql"))
                Using engine As New SqlEngine(conn)
                    Dim err = engine.Execute(script, Nothing, New List(Of StatementResult))
                    If err IsNot Nothing Then Throw New InvalidOperationException("schema.sql: " & err.Message)
                End Using
            End Using
        Catch
            For Each f In {path, path & "-wal", path & "-shm"}
                If File.Exists(f) Then File.Delete(f)
            Next
            Throw
        End Try
    End Sub

    Private Function Connect(path As String) As SqliteConnection
        Dim conn As New SqliteConnection("Data Source=" & path & ";Default Timeout=30;Pooling=False")
        conn.Open()
        ' NEWID returns upper-case text here, where SQL Server returns a uniqueidentifier value.
        conn.CreateFunction("NEWID", Function() Guid.NewGuid().ToString("D").ToUpperInvariant(), False)
        conn.CreateFunction("rv_next", Function() RowVersion(), False)
        ' OBJECT_ID returns the trimmed, lower-cased name without a dbo prefix whether or not the
        ' object exists, matching the object_id text in the __sys views; SQL Server returns an
        ' int, or NULL for an unknown object.
        conn.CreateFunction("OBJECT_ID", Function(n As String) If(n Is Nothing, Nothing, ObjectId(n)), True)
        conn.CreateFunction("LEN", Function(s As Object) If(s Is Nothing OrElse TypeOf s Is DBNull, CType(Nothing, Long?), CLng(Convert.ToString(s, Inv).TrimEnd(" "c).Length)), True)
        conn.CreateFunction("like", Function(pattern As String, value As String) SqlLike(pattern, value, Nothing), True)
        conn.CreateFunction("like", Function(pattern As String, value As String, escape As String) SqlLike(pattern, value, escape), True)
        Using cmd = conn.CreateCommand()
            cmd.CommandText = "PRAGMA busy_timeout=30000;"
            cmd.ExecuteNonQuery()
        End Using
        Return conn
    End Function

    ''' <summary>LIKE as SQL Server's case-insensitive collation does it (%, _, [set], ESCAPE).</summary>
    Private Function SqlLike(pattern As String, value As String, escape As String) As Boolean?
        If pattern Is Nothing OrElse value Is Nothing Then Return Nothing
        Dim sb As New Text.StringBuilder("^")
        Dim i = 0
        While i < pattern.Length
            Dim ch = pattern(i)
            If escape IsNot Nothing AndAlso escape.Length = 1 AndAlso ch = escape(0) AndAlso i + 1 < pattern.Length Then
                sb.Append(Regex.Escape(pattern(i + 1).ToString())) : i += 2 : Continue While
            End If
            Select Case ch
                Case "%"c : sb.Append(".*")
                Case "_"c : sb.Append(".")
                Case "["c
                    Dim e = pattern.IndexOf("]"c, i + 1)
                    If e < 0 Then sb.Append("\[") Else sb.Append("[" & pattern.Substring(i + 1, e - i - 1).Replace("\", "\\")) : sb.Append("]") : i = e
                Case Else : sb.Append(Regex.Escape(ch.ToString()))
            End Select
            i += 1
        End While
        sb.Append("$")
        Return Regex.IsMatch(value, sb.ToString(), RegexOptions.IgnoreCase Or RegexOptions.Singleline Or RegexOptions.CultureInvariant)
    End Function

    Public Function ObjectId(name As String) As String
        Dim n = name.Trim()
        If n.StartsWith("dbo.", StringComparison.OrdinalIgnoreCase) Then n = n.Substring(4)
        If n.StartsWith("[dbo].", StringComparison.OrdinalIgnoreCase) Then n = n.Substring(6)
        Return n.Trim("["c, "]"c).ToLowerInvariant()
    End Function

    ''' <summary>Next rowversion value: 8 bytes, big-endian, rising on every write.</summary>
    Private Function RowVersion() As Byte()
        Dim b = BitConverter.GetBytes(Interlocked.Increment(s_rowVersion))
        Array.Reverse(b)
        Return b
    End Function
End Module
