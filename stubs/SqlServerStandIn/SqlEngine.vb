' SQL Server stand-in: runs the statements of one session against its catalog's SQLite file - DDL
' (CREATE TABLE with IDENTITY/PRIMARY KEY/DEFAULT/rowversion, ALTER TABLE ADD/ALTER COLUMN) kept in the
' __columns catalog, SET IDENTITY_INSERT, SELECT @@IDENTITY, transactions, queries with SQL Server column
' types, and SQLite errors turned into SQL Server error numbers.
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Public Class SqlEngine
    Implements IDisposable

    Private ReadOnly m_conn As SqliteConnection
    Private m_tx As SqliteTransaction
    Private m_lastIdentity As Object = DBNull.Value
    Private ReadOnly m_identityInsert As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Public TransactionDescriptor As Long

    Private Class ColumnDef
        Public Name As String
        Public Type As String
        Public Size As Integer ' chars or bytes; -1 = MAX; 0 = none given
        Public Precision As Integer
        Public Scale As Integer
        Public HasPrecision As Boolean
        Public Nullable As Boolean = True
        Public Identity As Boolean
        Public PrimaryKey As Boolean
        Public DefaultSql As String
        Public DefaultText As String
    End Class

    Public Sub New(conn As SqliteConnection)
        m_conn = conn
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If m_tx IsNot Nothing Then m_tx.Rollback()
        Catch
        End Try
        m_conn.Dispose()
    End Sub

    Public Sub ResetConnection()
        If m_tx IsNot Nothing Then RollbackTran()
        m_identityInsert.Clear()
        m_lastIdentity = DBNull.Value
    End Sub

    Public Sub BeginTran(id As Long)
        ' SQL Server would instead raise @@TRANCOUNT and commit only at the outermost COMMIT.
        If m_tx IsNot Nothing Then Throw New SqlErrorException(50000, "The stand-in does not support nested transactions.")
        m_tx = m_conn.BeginTransaction()
        TransactionDescriptor = id
    End Sub

    Public Sub CommitTran()
        If m_tx Is Nothing Then Throw New SqlErrorException(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.")
        m_tx.Commit()
        m_tx = Nothing
        TransactionDescriptor = 0
    End Sub

    Public Sub RollbackTran()
        If m_tx Is Nothing Then Throw New SqlErrorException(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.")
        m_tx.Rollback()
        m_tx = Nothing
        TransactionDescriptor = 0
    End Sub

    ''' <summary>Runs a batch; results of the statements that ran go to results. Returns the error, if any.</summary>
    Public Function Execute(sql As String, params As Dictionary(Of String, Object), results As List(Of StatementResult)) As SqlError
        ' A failing statement ends the whole batch here and the statements before it stay applied;
        ' SQL Server ends only the statement for many run-time errors, such as a key violation,
        ' and runs the rest of the batch.
        Try
            For Each st In SplitStatements(Tokenize(sql))
                results.Add(ExecuteStatement(st, params))
            Next
            Return Nothing
        Catch ex As SqlErrorException
            Return ex.Err
        Catch ex As SqliteException
            Return MapError(ex)
        Catch ex As Exception
            Return New SqlError(50000, ex.Message)
        End Try
    End Function

    Private Function ExecuteStatement(st As List(Of Tok), params As Dictionary(Of String, Object)) As StatementResult
        Dim first = st(0)
        ' Every SET other than IDENTITY_INSERT returns an empty result and changes no state in
        ' this engine, where SQL Server applies the option to the session.
        If first.IsWord("SET") Then
            If st.Count >= 4 AndAlso st(1).IsWord("IDENTITY_INSERT") Then
                Dim table = TableName(st, 2)
                ' Several tables can have IDENTITY_INSERT on at once and any schema prefix is
                ' dropped; SQL Server allows it for one table per session and fails on a second.
                If st(st.Count - 1).IsWord("ON") Then m_identityInsert.Add(table) Else m_identityInsert.Remove(table)
            End If
            Return New StatementResult()
        End If
        If first.IsWord("CREATE") AndAlso st.Count > 2 AndAlso st(1).IsWord("TABLE") Then CreateTable(st) : Return New StatementResult()
        If first.IsWord("ALTER") AndAlso st.Count > 2 AndAlso st(1).IsWord("TABLE") Then AlterTable(st) : Return New StatementResult()
        If first.IsWord("SELECT") AndAlso st.Count = 2 AndAlso st(1).Kind = TokKind.Var AndAlso st(1).Text.Equals("@@IDENTITY", StringComparison.OrdinalIgnoreCase) Then
            Dim r As New StatementResult With {.HasCount = True, .Count = 1, .CurCmd = &HC1}
            r.Columns = New List(Of ColumnInfo) From {New ColumnInfo With {.Name = "", .Kind = "decimal", .Precision = 38, .Scale = 0}}
            r.Rows.Add(New Object() {m_lastIdentity})
            Return r
        End If
        Dim insertTable As String = Nothing
        Dim identityColumn As String = Nothing
        If first.IsWord("INSERT") Then
            Dim at = If(st(1).IsWord("INTO"), 2, 1)
            insertTable = TableName(st, at)
            identityColumn = IdentityColumnOf(insertTable)
            If identityColumn IsNot Nothing AndAlso Not m_identityInsert.Contains(insertTable) Then
                For Each t In st
                    If t.IsWord("VALUES", "SELECT") Then Exit For
                    If (t.Kind = TokKind.QId OrElse t.Kind = TokKind.Word) AndAlso t.Name.Equals(identityColumn, StringComparison.OrdinalIgnoreCase) Then
                        Throw New SqlErrorException(544, "Cannot insert explicit value for identity column in table '" & insertTable & "' when IDENTITY_INSERT is set to OFF.")
                    End If
                Next
            End If
        End If
        Dim result = Run(Translate(st), st, params)
        ' An INSERT into a table without an identity column leaves @@IDENTITY at its earlier
        ' value, where SQL Server makes it NULL.
        If identityColumn IsNot Nothing AndAlso result.Count > 0 Then
            Using cmd = NewCommand("SELECT last_insert_rowid()")
                m_lastIdentity = cmd.ExecuteScalar()
            End Using
        End If
        Return result
    End Function

    Private Function NewCommand(sql As String) As SqliteCommand
        Dim cmd = m_conn.CreateCommand()
        cmd.Transaction = m_tx
        cmd.CommandText = sql
        Return cmd
    End Function

    Private Function Run(sql As String, st As List(Of Tok), params As Dictionary(Of String, Object)) As StatementResult
        Using cmd = NewCommand(sql)
            Dim bound As New HashSet(Of String)(StringComparer.Ordinal)
            For Each t In st
                If t.Kind <> TokKind.Param OrElse Not bound.Add(t.Text) Then Continue For
                Dim v As Object = Nothing
                If params Is Nothing OrElse Not params.TryGetValue(t.Text, v) Then
                    Throw New SqlErrorException(137, "Must declare the scalar variable """ & t.Text & """.")
                End If
                cmd.Parameters.AddWithValue(t.Text, If(v, DBNull.Value))
            Next
            Dim result As New StatementResult()
            If st(0).IsWord("INSERT") Then result.CurCmd = &HC3
            If st(0).IsWord("UPDATE") Then result.CurCmd = &HC5
            If st(0).IsWord("DELETE") Then result.CurCmd = &HC4
            Using rdr = cmd.ExecuteReader()
                If rdr.FieldCount > 0 Then
                    Dim declared(rdr.FieldCount - 1) As String
                    For i = 0 To rdr.FieldCount - 1
                        Try
                            declared(i) = rdr.GetDataTypeName(i)
                        Catch
                            declared(i) = ""
                        End Try
                    Next
                    While rdr.Read()
                        Dim row(rdr.FieldCount - 1) As Object
                        rdr.GetValues(row)
                        result.Rows.Add(row)
                    End While
                    Dim items = SelectItems(st)
                    For i = 0 To rdr.FieldCount - 1
                        If Not KnownType(declared(i)) AndAlso items IsNot Nothing AndAlso items.Count = rdr.FieldCount Then declared(i) = ItemType(items(i), st)
                    Next
                    result.Columns = New List(Of ColumnInfo)
                    For i = 0 To rdr.FieldCount - 1
                        result.Columns.Add(ColumnFor(rdr.GetName(i), declared(i), result.Rows, i))
                    Next
                    result.Count = result.Rows.Count
                    result.HasCount = True
                    result.CurCmd = &HC1
                Else
                    result.Count = Math.Max(0, rdr.RecordsAffected)
                    result.HasCount = result.CurCmd <> 0
                End If
            End Using
            Return result
        End Using
    End Function

    Private Shared Function KnownType(declared As String) As Boolean
        Select Case If(declared, "").ToUpperInvariant()
            Case "", "INTEGER", "REAL", "TEXT", "BLOB", "NUMERIC" : Return False
        End Select
        Return True
    End Function

    ''' <summary>The items of the outer SELECT list, or Nothing (not a SELECT, or it has *).</summary>
    Private Shared Function SelectItems(st As List(Of Tok)) As List(Of List(Of Tok))
        If Not st(0).IsWord("SELECT") Then Return Nothing
        Dim i = 1
        If st(i).IsWord("DISTINCT") Then i += 1
        If st(i).IsWord("TOP") Then i += If(st(i + 1).IsOp("("), MatchParen(st, i + 1) - i + 1, 2)
        Dim depth = 0
        Dim e = i
        While e < st.Count
            If st(e).IsOp("(") Then depth += 1
            If st(e).IsOp(")") Then depth -= 1
            If depth = 0 AndAlso st(e).IsWord("FROM") Then Exit While
            e += 1
        End While
        Dim items = SplitCommas(st.GetRange(i, e - i))
        If items.Any(Function(x) x.Count = 0 OrElse x.Last().IsOp("*")) Then Return Nothing
        Return items
    End Function

    ''' <summary>Declared type of a select item that is SUM/MIN/MAX/ISNULL/COALESCE of one column (as SQL Server
    ''' types those), looked up by column name among the statement's tables.</summary>
    Private Function ItemType(item As List(Of Tok), st As List(Of Tok)) As String
        If item.Count >= 2 AndAlso item(item.Count - 2).IsWord("AS") Then item = item.GetRange(0, item.Count - 2)
        If item.Count < 4 OrElse Not item(0).IsWord("SUM", "MIN", "MAX", "ISNULL", "COALESCE", "IFNULL") OrElse Not item(1).IsOp("(") Then Return ""
        If MatchParen(item, 1) <> item.Count - 1 Then Return ""
        Dim arg = SplitCommas(item.GetRange(2, item.Count - 3))(0)
        If arg.Count = 0 OrElse Not (arg.Last().Kind = TokKind.QId OrElse arg.Last().Kind = TokKind.Word) Then Return ""
        If arg.Count <> 1 AndAlso Not (arg.Count = 3 AndAlso arg(1).IsOp(".")) Then Return ""
        Dim col = arg.Last().Name
        Dim tables = st.Where(Function(t) t.Kind = TokKind.QId OrElse t.Kind = TokKind.Word).Select(Function(t) t.Name).ToList()
        Using cmd = NewCommand("SELECT tbl, data_type FROM __columns WHERE col = @c")
            cmd.Parameters.AddWithValue("@c", col)
            Using rdr = cmd.ExecuteReader()
                While rdr.Read()
                    If tables.Contains(rdr.GetString(0), StringComparer.OrdinalIgnoreCase) Then
                        Dim t = rdr.GetString(1).ToUpperInvariant()
                        ' The column's own type is returned for every listed function; SQL Server
                        ' gives SUM of a tinyint or smallint column the type int.
                        Return If(t = "REAL", "SQLREAL", t)
                    End If
                End While
            End Using
        End Using
        Return ""
    End Function

    Private Shared ReadOnly s_dateText As New Regex("^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d(\.\d+)?$")

    ''' <summary>The SQL Server type of a result column: from its declared type, else from its values.</summary>
    Private Shared Function ColumnFor(name As String, declared As String, rows As List(Of Object()), i As Integer) As ColumnInfo
        ' The types reported differ from the declared ones: strings always as nvarchar of 4000 or
        ' MAX, date and datetime2 as datetime, smallmoney as money and any decimal as
        ' decimal(38,4); SQL Server reports each column's own type, length, precision and scale.
        Dim c As New ColumnInfo With {.Name = name, .Size = 4000}
        Select Case If(declared, "").ToUpperInvariant()
            Case "INT" : c.Kind = "int"
            Case "SMALLINT" : c.Kind = "smallint"
            Case "TINYINT" : c.Kind = "tinyint"
            Case "BIGINT" : c.Kind = "bigint"
            Case "BIT" : c.Kind = "bit"
            Case "MONEY", "SMALLMONEY" : c.Kind = "money"
            Case "FLOAT" : c.Kind = "float"
            Case "SQLREAL" : c.Kind = "real"
            Case "DATETIME", "SMALLDATETIME", "DATE", "DATETIME2" : c.Kind = "datetime"
            Case "NVARCHAR", "VARCHAR", "NCHAR", "CHAR", "NTEXT" : c.Kind = "nvarchar"
            Case "UNIQUEIDENTIFIER" : c.Kind = "uniqueidentifier"
            Case "TIMESTAMP", "ROWVERSION" : c.Kind = "timestamp"
            Case "VARBINARY", "BINARY", "IMAGE" : c.Kind = "varbinary"
            Case "DECIMAL", "NUMERIC" : c.Kind = "decimal" : c.Precision = 38 : c.Scale = 4
        End Select
        Dim sample As Object = Nothing
        Dim allDates = True, anyText = False, allInt = True
        For Each row In rows
            Dim v = row(i)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Continue For
            If sample Is Nothing Then sample = v
            If TypeOf v Is String Then
                anyText = True
                If CStr(v).Length > 4000 Then c.Size = -1
                If Not s_dateText.IsMatch(CStr(v)) Then allDates = False
            ElseIf TypeOf v Is Byte() Then
                If CType(v, Byte()).Length > 8000 Then c.Size = -1
            ElseIf TypeOf v Is Long Then
                If CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue Then allInt = False
            End If
        Next
        If c.Kind IsNot Nothing Then Return c
        If TypeOf sample Is Long Then
            c.Kind = If(allInt, "int", "bigint")
        ElseIf TypeOf sample Is Double Then
            c.Kind = "float"
        ElseIf TypeOf sample Is Byte() Then
            c.Kind = "varbinary"
        ElseIf anyText AndAlso allDates Then
            c.Kind = "datetime"
        Else
            c.Kind = "nvarchar"
        End If
        Return c
    End Function

    Private Shared Function TableName(st As List(Of Tok), at As Integer) As String
        If at + 2 < st.Count AndAlso st(at + 1).IsOp(".") Then at += 2
        If at >= st.Count Then Throw New SqlErrorException(102, "Incorrect syntax near the end of the statement.")
        Return st(at).Name
    End Function

    Private Function IdentityColumnOf(table As String) As String
        Using cmd = NewCommand("SELECT col FROM __columns WHERE tbl = @t AND is_identity = 1")
            cmd.Parameters.AddWithValue("@t", table)
            Dim v = cmd.ExecuteScalar()
            Return If(v Is Nothing OrElse TypeOf v Is DBNull, Nothing, CStr(v))
        End Using
    End Function

    Private Function TableExists(table As String) As Boolean
        Using cmd = NewCommand("SELECT COUNT(*) FROM sqlite_master WHERE type = 'table' AND name = @t COLLATE NOCASE")
            cmd.Parameters.AddWithValue("@t", table)
            Return CLng(cmd.ExecuteScalar()) > 0
        End Using
    End Function

    Private Function ColumnExists(table As String, col As String) As Boolean
        Using cmd = NewCommand("SELECT COUNT(*) FROM __columns WHERE tbl = @t AND col = @c")
            cmd.Parameters.AddWithValue("@t", table)
            cmd.Parameters.AddWithValue("@c", col)
            Return CLng(cmd.ExecuteScalar()) > 0
        End Using
    End Function

    Private Sub Exec(sql As String, ParamArray args As Object())
        Using cmd = NewCommand(sql)
            For i = 0 To args.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, If(args(i), DBNull.Value))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' ---- DDL ----

    Private Function ParseColumn(toks As List(Of Tok), isAlter As Boolean) As ColumnDef
        If toks.Count < 2 Then Throw New SqlErrorException(102, "Incorrect syntax near '" & Join(toks) & "'.")
        Dim c As New ColumnDef With {.Name = toks(0).Name, .Type = toks(1).Name.ToLowerInvariant()}
        Dim i = 2
        If i < toks.Count AndAlso toks(i).IsOp("(") Then
            Dim close = MatchParen(toks, i)
            Dim args = SplitCommas(toks.GetRange(i + 1, close - i - 1))
            Dim a0 = Join(args(0))
            If a0.Equals("MAX", StringComparison.OrdinalIgnoreCase) Then c.Size = -1 Else c.Size = CInt(a0)
            c.Precision = If(c.Size > 0, c.Size, 0)
            c.HasPrecision = True
            If args.Count > 1 Then c.Scale = CInt(Join(args(1)))
            i = close + 1
        End If
        While i < toks.Count
            Dim t = toks(i)
            If t.IsWord("NOT") AndAlso i + 1 < toks.Count AndAlso toks(i + 1).IsWord("NULL") Then
                c.Nullable = False : i += 2
            ElseIf t.IsWord("NULL") Then
                c.Nullable = True : i += 1
            ElseIf t.IsWord("IDENTITY") Then
                c.Identity = True : i += 1
                ' Seed and increment are skipped, so new rows are numbered by SQLite AUTOINCREMENT
                ' from 1 in steps of 1, unlike SQL Server, which follows IDENTITY(seed,
                ' increment).
                If i < toks.Count AndAlso toks(i).IsOp("(") Then i = MatchParen(toks, i) + 1
            ElseIf t.IsWord("PRIMARY") Then
                c.PrimaryKey = True : i += 2
                If i < toks.Count AndAlso toks(i).IsWord("CLUSTERED", "NONCLUSTERED") Then i += 1
            ElseIf t.IsWord("CONSTRAINT") Then
                i += 2
            ElseIf t.IsWord("DEFAULT") Then
                If isAlter Then Throw New SqlErrorException(156, "Incorrect syntax near the keyword 'DEFAULT'.")
                i += 1
                Dim e As New List(Of Tok)
                If toks(i).IsOp("(") Then
                    Dim close = MatchParen(toks, i)
                    e.AddRange(toks.GetRange(i, close - i + 1))
                    i = close + 1
                Else
                    e.Add(toks(i)) : i += 1
                    If e(0).IsOp("-") Then e.Add(toks(i)) : i += 1
                    If i < toks.Count AndAlso toks(i).IsOp("(") Then
                        Dim close = MatchParen(toks, i)
                        e.AddRange(toks.GetRange(i, close - i + 1))
                        i = close + 1
                    End If
                End If
                Dim text = Join(e).Replace(" ", "")
                While text.StartsWith("(") AndAlso text.EndsWith(")") : text = text.Substring(1, text.Length - 2) : End While
                Select Case text.ToLowerInvariant()
                    Case "newid()"
                        c.DefaultSql = "(NEWID())" : c.DefaultText = "(newid())"
                    Case Else
                        c.DefaultSql = "(" & text & ")"
                        c.DefaultText = If(text.StartsWith("'"), "(" & text & ")", "((" & text & "))")
                End Select
            ElseIf t.IsWord("COLLATE") Then
                ' The collation is ignored and text columns are always NOCASE, where SQL Server
                ' would use the collation named.
                i += 2
            ElseIf t.IsWord("WITH") AndAlso i + 1 < toks.Count AndAlso toks(i + 1).IsWord("VALUES") Then
                i += 2
            Else
                Throw New SqlErrorException(102, "Incorrect syntax near '" & t.Text & "'.")
            End If
        End While
        If c.Identity OrElse c.PrimaryKey Then c.Nullable = False
        Return c
    End Function

    Private Shared Function SqliteType(c As ColumnDef) As String
        Dim t = c.Type.ToUpperInvariant()
        If t = "REAL" Then t = "SQLREAL"
        If t = "TEXT" Then t = "NTEXT"
        If t = "ROWVERSION" Then t = "TIMESTAMP"
        ' SQLite keeps the length only as text in the type name and does not enforce it, so an
        ' over-long value is stored where SQL Server would raise a truncation error.
        If c.HasPrecision AndAlso c.Size >= 0 Then t &= "(" & c.Precision & If(c.Scale > 0, "," & c.Scale, "") & ")"
        If IsText(c.Type) Then t &= " COLLATE NOCASE"
        Return t
    End Function

    Private Shared Function IsText(type As String) As Boolean
        Return type = "nvarchar" OrElse type = "varchar" OrElse type = "nchar" OrElse type = "char" OrElse type = "ntext" OrElse type = "text"
    End Function

    Private Sub RecordColumn(table As String, ord As Integer, c As ColumnDef)
        Dim prec As Integer = 0, scale As Integer = 0
        Select Case c.Type
            Case "int" : prec = 10
            Case "smallint" : prec = 5
            Case "tinyint" : prec = 3
            Case "bigint" : prec = 19
            Case "bit" : prec = 1
            Case "money" : prec = 19 : scale = 4
            Case "float" : prec = 53
            Case "real" : prec = 24
            Case "datetime" : prec = 23 : scale = 3
            Case "decimal", "numeric" : prec = c.Precision : scale = c.Scale
        End Select
        Dim maxLen As Object = DBNull.Value
        If IsText(c.Type) OrElse c.Type.Contains("binary") Then maxLen = If(c.Size = 0, 1, c.Size)
        Exec("INSERT INTO __columns (tbl, col, ord, data_type, max_len, prec, scale, is_nullable, nullable_yn, is_identity, is_pk, dflt) " &
             "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11)",
             table, c.Name, ord, If(c.Type = "rowversion", "timestamp", c.Type), maxLen, prec, scale, If(c.Nullable, 1, 0), If(c.Nullable, "YES", "NO"),
             If(c.Identity, 1, 0), If(c.PrimaryKey, 1, 0), c.DefaultText)
    End Sub

    Private Sub CreateTable(st As List(Of Tok))
        Dim table = TableName(st, 2)
        Dim open = st.FindIndex(Function(t) t.IsOp("("))
        If open < 0 Then Throw New SqlErrorException(102, "Incorrect syntax near '" & table & "'.")
        If TableExists(table) Then Throw New SqlErrorException(2714, "There is already an object named '" & table & "' in the database.")
        Dim close = MatchParen(st, open)
        Dim cols As New List(Of ColumnDef)
        Dim tablePk As New List(Of String)
        For Each part In SplitCommas(st.GetRange(open + 1, close - open - 1))
            If part.Count = 0 Then Continue For
            If part(0).IsWord("CONSTRAINT", "PRIMARY") Then
                Dim p = part.FindIndex(Function(t) t.IsOp("("))
                For Each k In SplitCommas(part.GetRange(p + 1, MatchParen(part, p) - p - 1))
                    tablePk.Add(k(0).Name)
                Next
            Else
                cols.Add(ParseColumn(part, False))
            End If
        Next
        For Each c In cols
            If tablePk.Contains(c.Name, StringComparer.OrdinalIgnoreCase) Then c.PrimaryKey = True : c.Nullable = False
        Next
        Dim pkCount = cols.Where(Function(c) c.PrimaryKey).Count()
        Dim defs As New List(Of String)
        For Each c In cols
            Dim d = "[" & c.Name & "] "
            If c.Identity Then
                If pkCount > 0 AndAlso Not c.PrimaryKey Then Throw New SqlErrorException(50000, "The stand-in needs an IDENTITY column to be the primary key.")
                ' An IDENTITY column becomes the SQLite rowid alias and so the table's primary key
                ' even when no key was declared; in SQL Server IDENTITY implies no key.
                d &= "INTEGER PRIMARY KEY AUTOINCREMENT"
            Else
                d &= SqliteType(c)
                If Not c.Nullable Then d &= " NOT NULL"
                If c.DefaultSql IsNot Nothing Then d &= " DEFAULT " & c.DefaultSql
                If c.PrimaryKey AndAlso pkCount = 1 Then d &= " PRIMARY KEY"
            End If
            defs.Add(d)
        Next
        If pkCount > 1 Then defs.Add("PRIMARY KEY (" & String.Join(", ", cols.Where(Function(c) c.PrimaryKey).Select(Function(c) "[" & c.Name & "]")) & ")")
        Exec("CREATE TABLE [" & table & "] (" & String.Join(", ", defs) & ")")
        For i = 0 To cols.Count - 1
            RecordColumn(table, i + 1, cols(i))
            If cols(i).Type = "timestamp" OrElse cols(i).Type = "rowversion" Then AddRowVersionTriggers(table, cols(i).Name)
        Next
    End Sub

    Private Sub AddRowVersionTriggers(table As String, col As String)
        Exec("CREATE TRIGGER [__rvi_" & table & "] AFTER INSERT ON [" & table & "] BEGIN UPDATE [" & table & "] SET [" & col & "] = rv_next() WHERE rowid = NEW.rowid; END")
        ' Only updates that leave the column unchanged get a new value, so an UPDATE that sets it
        ' explicitly stores that value; SQL Server refuses any explicit update of a timestamp
        ' column.
        Exec("CREATE TRIGGER [__rvu_" & table & "] AFTER UPDATE ON [" & table & "] WHEN NEW.[" & col & "] IS OLD.[" & col & "] BEGIN UPDATE [" & table & "] SET [" & col & "] = rv_next() WHERE rowid = NEW.rowid; END")
    End Sub

    Private Sub AlterTable(st As List(Of Tok))
        Dim table = TableName(st, 2)
        Dim at = If(st(3).IsOp("."), 5, 3)
        Dim canonical As String
        Using cmd = NewCommand("SELECT name FROM sqlite_master WHERE type = 'table' AND name = @t COLLATE NOCASE")
            cmd.Parameters.AddWithValue("@t", table)
            canonical = CStr(cmd.ExecuteScalar())
        End Using
        If canonical Is Nothing Then Throw New SqlErrorException(4902, "Cannot find the object """ & table & """ because it does not exist or you do not have permissions.")
        If st(at).IsWord("ADD") Then
            For Each part In SplitCommas(st.GetRange(at + 1, st.Count - at - 1))
                Dim c = ParseColumn(part, False)
                If c.Identity OrElse c.PrimaryKey Then Throw New SqlErrorException(50000, "The stand-in cannot add IDENTITY or PRIMARY KEY columns to an existing table.")
                If ColumnExists(canonical, c.Name) Then Throw New SqlErrorException(2705, "Column names in each table must be unique. Column name '" & c.Name & "' in table '" & canonical & "' is specified more than once.")
                Dim d = "ALTER TABLE [" & canonical & "] ADD COLUMN [" & c.Name & "] " & SqliteType(c)
                If Not c.Nullable Then d &= " NOT NULL"
                If c.DefaultSql IsNot Nothing Then d &= " DEFAULT " & c.DefaultSql
                Try
                    Exec(d)
                Catch ex As SqliteException When ex.Message.Contains("NOT NULL")
                    Throw New SqlErrorException(4901, "ALTER TABLE only allows columns to be added that can contain nulls, or have a DEFAULT definition specified.")
                End Try
                ' SQL Server leaves existing rows NULL in a new nullable column unless WITH VALUES is given.
                If c.Nullable AndAlso c.DefaultSql IsNot Nothing AndAlso Not Join(part).ToUpperInvariant().Contains("WITH VALUES") Then
                    Exec("UPDATE [" & canonical & "] SET [" & c.Name & "] = NULL")
                End If
                Dim ord As Integer
                Using cmd = NewCommand("SELECT IFNULL(MAX(ord), 0) + 1 FROM __columns WHERE tbl = @t")
                    cmd.Parameters.AddWithValue("@t", canonical)
                    ord = CInt(cmd.ExecuteScalar())
                End Using
                ' A timestamp or rowversion column added here gets no triggers and stays NULL; SQL
                ' Server fills and maintains it for every row.
                RecordColumn(canonical, ord, c)
            Next
        ElseIf st(at).IsWord("ALTER") AndAlso st(at + 1).IsWord("COLUMN") Then
            Dim c = ParseColumn(st.GetRange(at + 2, st.Count - at - 2), True)
            If Not ColumnExists(canonical, c.Name) Then Throw New SqlErrorException(4924, "ALTER TABLE ALTER COLUMN failed because column '" & c.Name & "' does not exist in table '" & canonical & "'.")
            If Not c.Nullable Then
                Using cmd = NewCommand("SELECT COUNT(*) FROM [" & canonical & "] WHERE [" & c.Name & "] IS NULL")
                    If CLng(cmd.ExecuteScalar()) > 0 Then Throw New SqlErrorException(515, "Cannot insert the value NULL into column '" & c.Name & "', table '" & canonical & "'; column does not allow nulls. UPDATE fails.")
                End Using
            End If
            Dim maxLen As Object = DBNull.Value
            If IsText(c.Type) OrElse c.Type.Contains("binary") Then maxLen = If(c.Size = 0, 1, c.Size)
            ' Only the __columns record changes; the SQLite column keeps its type and nullability,
            ' so values are not converted and a NOT NULL set here is not enforced on later writes,
            ' unlike SQL Server.
            Exec("UPDATE __columns SET data_type = @p0, max_len = @p1, is_nullable = @p2, nullable_yn = @p3, prec = @p4, scale = @p5 WHERE tbl = @p6 AND col = @p7",
                 c.Type, maxLen, If(c.Nullable, 1, 0), If(c.Nullable, "YES", "NO"), c.Precision, c.Scale, canonical, c.Name)
        Else
            Throw New SqlErrorException(102, "Incorrect syntax near '" & st(at).Text & "'.")
        End If
    End Sub

    Private Shared Function MapError(ex As SqliteException) As SqlError
        Dim msg = ex.Message
        Dim m = Regex.Match(msg, "no such table: (?:main\.)?([^'\s]+)")
        If m.Success Then Return New SqlError(208, "Invalid object name '" & m.Groups(1).Value & "'.")
        m = Regex.Match(msg, "has no column named ([^'\s]+)")
        If m.Success Then Return New SqlError(207, "Invalid column name '" & m.Groups(1).Value & "'.")
        m = Regex.Match(msg, "ambiguous column name: ([^'\s]+)")
        If m.Success Then Return New SqlError(209, "Ambiguous column name '" & m.Groups(1).Value.Split("."c).Last() & "'.")
        m = Regex.Match(msg, "no such column: ([^'\s]+)")
        If m.Success Then Return New SqlError(207, "Invalid column name '" & m.Groups(1).Value.Split("."c).Last() & "'.")
        m = Regex.Match(msg, "UNIQUE constraint failed: ([^.'\s]+)")
        ' Every UNIQUE failure is reported as a PRIMARY KEY violation named PK_ and the table; SQL
        ' Server names the constraint as it was created.
        If m.Success Then Return New SqlError(2627, "Violation of PRIMARY KEY constraint 'PK_" & m.Groups(1).Value & "'. Cannot insert duplicate key in object 'dbo." & m.Groups(1).Value & "'.")
        m = Regex.Match(msg, "NOT NULL constraint failed: ([^.'\s]+)\.([^'\s]+)")
        If m.Success Then Return New SqlError(515, "Cannot insert the value NULL into column '" & m.Groups(2).Value & "', table '" & m.Groups(1).Value & "'; column does not allow nulls.")
        m = Regex.Match(msg, "near ""([^""]*)"": syntax error")
        If m.Success Then Return New SqlError(102, "Incorrect syntax near '" & m.Groups(1).Value & "'.")
        Return New SqlError(50000, msg)
    End Function
End Class
