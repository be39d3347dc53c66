' Loads rows of the WorksheetHeader_MasterPO table into a DataTable of that name inside a caller's
' DataSet, and every query selects the columns ID, MasterPO, DBTimeStamp and SyncGuid. The
' overloads differ in four ways. They either open their own connection from g_strConnectionString
' or use a caller's connection, with or without a transaction. They read one ID, filter by
' caller-supplied SqlParameters, or read the whole table. The Like variants compare string values
' with LIKE instead of =, and the Sort variants add an ORDER BY after checking it against a column
' whitelist. Each method builds its SQL text, binds values, fills through a SqlDataAdapter and
' wraps any failure other than ThreadAbortException in an ApplicationException that keeps the
' original as InnerException.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbWorksheetHeader_MasterPO

    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim aspParam As SqlParameter
            Dim strFields As String
            Dim strSQL As String
            Dim asFilter As New List(Of String)()

            strFields = "[ID], [MasterPO], [DBTimeStamp], [SyncGuid]"
            strSQL = "SELECT " & strFields & " FROM [WorksheetHeader_MasterPO]"
            For Each aspParam In aspParams
                ' The name check runs before any SQL is sent. Its ApplicationException is raised
                ' inside the Try, so the caller receives it wrapped by the catch below, with this
                ' message as the InnerException.
                If (Not aspParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                ' Only the value's runtime type picks the operator. A value of Nothing or DBNull
                ' is not a String and falls to =, which matches no rows under SQL Server's default
                ' ANSI_NULLS setting.
                If (TypeOf (aspParam.Value) Is String) Then
                    ' Trim removes '@' from both ends. So "@MasterPO" with value "PO1%" yields
                    ' "[MasterPO] LIKE @MasterPO", which matches every MasterPO starting with PO1.
                    asFilter.Add("[" & aspParam.ParameterName.Trim("@"c) & "] LIKE " & aspParam.ParameterName)
                Else
                    ' Example: "@ID" with Integer value 7 yields "[ID] = @ID".
                    asFilter.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
                End If
            Next
            ' Two filters give "... WHERE [MasterPO] LIKE @MasterPO AND [ID] = @ID". The
            ' placeholders stay in the text and get their values from the same SqlParameter
            ' objects bound below.
            If asFilter.Count > 0 Then strSQL &= " WHERE " & Join(asFilter.ToArray, " AND ")
            ' strOrderBy is pasted into the SQL text, so it must first match a pattern that allows
            ' only a comma-separated list of ID, MasterPO, DBTimeStamp and SyncGuid, ignoring
            ' case. Each name may be bracketed and may be followed by ASC or DESC. "MasterPO DESC,
            ' [ID]" passes, an empty string fails because at least one column is required, and
            ' Nothing makes IsMatch throw, which the catch then wraps.
            If Not Regex.IsMatch(strOrderBy, "^\s*\[?(ID|MasterPO|DBTimeStamp|SyncGuid)\]?(\s+(ASC|DESC))?(\s*,\s*\[?(ID|MasterPO|DBTimeStamp|SyncGuid)\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            ' ORDER BY is appended after any WHERE clause, as SQL requires.
            strSQL &= " ORDER BY " & strOrderBy

            ' This overload owns its connection, and the Using block disposes it even when Fill
            ' throws. All validation above runs first, so rejected input never opens a connection.
            Using scConnection As SqlConnection = New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scSelectCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                    ' The caller's own SqlParameter objects are attached. ADO.NET refuses a
                    ' parameter already held by another command's collection, so each call needs
                    ' parameter objects no other command is using.
                    scSelectCommand.Parameters.AddRange(aspParams)

                    Using sdaSQLDataAdapter As New SqlDataAdapter(scSelectCommand)
                        ' The adapter creates the DataTable if it is absent. Filling the same
                        ' DataSet again adds rows to that table instead of replacing them, unless
                        ' a primary key lets the adapter update matching rows.
                        sdaSQLDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
                    End Using
                End Using

                ' Close runs only on the success path; on an exception, the Using block's disposal
                ' closes the connection.
                scConnection.Close()
            End Using
        Catch eThreadAbortException As System.Threading.ThreadAbortException
            ' The abort is rethrown unchanged so that callers and the runtime see the
            ' ThreadAbortException itself, not a wrapped ApplicationException.
            Throw
        Catch e As Exception
            ' Every other failure, including the validation errors thrown above, becomes an
            ' ApplicationException whose message names the table and whose InnerException keeps
            ' the original error.
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & e.Message, e)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the row whose ID equals intID on its own connection. An ID with no matching row adds
    ''' no rows to the table.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal intID As Integer)
        Try
            Dim strFields As String
            Dim strSQL As String

            strFields = "[ID], [MasterPO], [DBTimeStamp], [SyncGuid]"
            strSQL = "SELECT " & strFields & " FROM [WorksheetHeader_MasterPO] WHERE [ID] = @ID"

            Using scConnection As SqlConnection = New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scSelectCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                    ' AddWithValue infers SqlDbType.Int from the Integer argument, so the ID is
                    ' sent as a typed value, not as text.
                    scSelectCommand.Parameters.AddWithValue("@ID", intID)

                    Using sdaSQLDataAdapter As New SqlDataAdapter(scSelectCommand)
                        sdaSQLDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
                    End Using
                End Using

                scConnection.Close()
            End Using
        Catch eThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & e.Message, e)
        End Try
    End Sub

    ''' <summary>
    ''' Same single-ID read as Fill(DataSet, Integer) plus an ORDER BY. The sort string is checked
    ''' before any SQL text is built.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal intID As Integer)
        Try
            Dim strFields As String
            Dim strSQL As String

            If Not Regex.IsMatch(strOrderBy, "^\s*\[?(ID|MasterPO|DBTimeStamp|SyncGuid)\]?(\s+(ASC|DESC))?(\s*,\s*\[?(ID|MasterPO|DBTimeStamp|SyncGuid)\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            strFields = "[ID], [MasterPO], [DBTimeStamp], [SyncGuid]"
            ' With strOrderBy "DBTimeStamp DESC" the text becomes "... WHERE [ID] = @ID ORDER BY
            ' DBTimeStamp DESC".
            strSQL = "SELECT " & strFields & " FROM [WorksheetHeader_MasterPO] WHERE [ID] = @ID" & " ORDER BY " & strOrderBy

            Using scConnection As SqlConnection = New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scSelectCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                    scSelectCommand.Parameters.AddWithValue("@ID", intID)

                    Using sdaSQLDataAdapter As New SqlDataAdapter(scSelectCommand)
                        sdaSQLDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
                    End Using
                End Using

                scConnection.Close()
            End Using
        Catch eThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & e.Message, e)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the whole table through the caller's connection and never opens or closes it here.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection)
        Try
            Dim strFields As String
            Dim strSQL As String

            strFields = "[ID], [MasterPO], [DBTimeStamp], [SyncGuid]"
            strSQL = "SELECT " & strFields & " FROM [WorksheetHeader_MasterPO]"

            ' SqlDataAdapter.Fill opens a closed connection and closes it again afterwards, but
            ' leaves an open one open, so the caller controls the connection's lifetime.
            Using scSelectCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                Using sdaSQLDataAdapter As New SqlDataAdapter(scSelectCommand)
                    sdaSQLDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
                End Using
            End Using
        Catch eThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & e.Message, e)
        End Try
    End Sub

    ''' <summary>
    ''' Whole-table read on the caller's connection, sorted by a strOrderBy that must pass the
    ''' column whitelist.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection)
        Try
            Dim strFields As String
            Dim strSQL As String

            If Not Regex.IsMatch(strOrderBy, "^\s*\[?(ID|MasterPO|DBTimeStamp|SyncGuid)\]?(\s+(ASC|DESC))?(\s*,\s*\[?(ID|MasterPO|DBTimeStamp|SyncGuid)\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            strFields = "[ID], [MasterPO], [DBTimeStamp], [SyncGuid]"
            ' Example: "SyncGuid, ID ASC" produces "SELECT ... FROM [WorksheetHeader_MasterPO]
            ' ORDER BY SyncGuid, ID ASC".
            strSQL = "SELECT " & strFields & " FROM [WorksheetHeader_MasterPO] ORDER BY " & strOrderBy

            Using scSelectCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                Using sdaSQLDataAdapter As New SqlDataAdapter(scSelectCommand)
                    sdaSQLDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
                End Using
            End Using
        Catch eThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & e.Message, e)
        End Try
    End Sub

    ''' <summary>
    ''' Filters on the caller's connection using = for every value type, so a '%' inside a string
    ''' value is compared literally.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim aspParam As SqlParameter
            Dim strFields As String
            Dim strSQL As String
            Dim asFilter As New List(Of String)()

            strFields = "[ID], [MasterPO], [DBTimeStamp], [SyncGuid]"
            strSQL = "SELECT " & strFields & " FROM [WorksheetHeader_MasterPO]"
            For Each aspParam In aspParams
                If (Not aspParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                ' Example: "@MasterPO" with value "PO1%" gives "[MasterPO] = @MasterPO", which
                ' matches only that exact text.
                asFilter.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
            Next
            ' With an empty ParamArray no WHERE is added and every row is returned.
            If asFilter.Count > 0 Then strSQL &= " WHERE " & Join(asFilter.ToArray, " AND ")

            Using scSelectCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' Placeholder names match the bound parameters because the text was built from
                ' these same names.
                scSelectCommand.Parameters.AddRange(aspParams)

                Using sdaSQLDataAdapter As New SqlDataAdapter(scSelectCommand)
                    sdaSQLDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
                End Using
            End Using
        Catch eThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & e.Message, e)
        End Try
    End Sub

    ''' <summary>
    ''' Equality filters plus a validated sort on the caller's connection. The filter text is built
    ''' before the sort is checked, but both finish before the command runs.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim aspParam As SqlParameter
            Dim strFields As String
            Dim strSQL As String
            Dim asFilter As New List(Of String)()

            strFields = "[ID], [MasterPO], [DBTimeStamp], [SyncGuid]"
            strSQL = "SELECT " & strFields & " FROM [WorksheetHeader_MasterPO]"
            For Each aspParam In aspParams
                If (Not aspParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                asFilter.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
            Next
            If asFilter.Count > 0 Then strSQL &= " WHERE " & Join(asFilter.ToArray, " AND ")
            ' An invalid sort throws here, before AddRange, so the caller's parameters are not yet
            ' attached to any command.
            If Not Regex.IsMatch(strOrderBy, "^\s*\[?(ID|MasterPO|DBTimeStamp|SyncGuid)\]?(\s+(ASC|DESC))?(\s*,\s*\[?(ID|MasterPO|DBTimeStamp|SyncGuid)\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            strSQL &= " ORDER BY " & strOrderBy

            Using scSelectCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                scSelectCommand.Parameters.AddRange(aspParams)

                Using sdaSQLDataAdapter As New SqlDataAdapter(scSelectCommand)
                    sdaSQLDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
                End Using
            End Using
        Catch eThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & e.Message, e)
        End Try
    End Sub

    ''' <summary>
    ''' String parameters match with LIKE and all others with =, on the caller's connection and
    ''' without an ORDER BY.
    ''' </summary>
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim aspParam As SqlParameter
            Dim strFields As String
            Dim strSQL As String
            Dim asFilter As New List(Of String)()

            strFields = "[ID], [MasterPO], [DBTimeStamp], [SyncGuid]"
            strSQL = "SELECT " & strFields & " FROM [WorksheetHeader_MasterPO]"
            For Each aspParam In aspParams
                If (Not aspParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                ' An Integer or Guid value keeps =. For example, "@SyncGuid" holding a Guid gives
                ' "[SyncGuid] = @SyncGuid".
                If (TypeOf (aspParam.Value) Is String) Then
                    asFilter.Add("[" & aspParam.ParameterName.Trim("@"c) & "] LIKE " & aspParam.ParameterName)
                Else
                    asFilter.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
                End If
            Next
            If asFilter.Count > 0 Then strSQL &= " WHERE " & Join(asFilter.ToArray, " AND ")

            Using scSelectCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                scSelectCommand.Parameters.AddRange(aspParams)

                Using sdaSQLDataAdapter As New SqlDataAdapter(scSelectCommand)
                    sdaSQLDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
                End Using
            End Using
        Catch eThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & e.Message, e)
        End Try
    End Sub

    ''' <summary>
    ''' Caller-connection form of the first FillLikeSort: string values match with LIKE, others with
    ''' =, then the whitelisted sort is appended.
    ''' </summary>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim aspParam As SqlParameter
            Dim strFields As String
            Dim strSQL As String
            Dim asFilter As New List(Of String)()

            strFields = "[ID], [MasterPO], [DBTimeStamp], [SyncGuid]"
            strSQL = "SELECT " & strFields & " FROM [WorksheetHeader_MasterPO]"
            For Each aspParam In aspParams
                If (Not aspParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                If (TypeOf (aspParam.Value) Is String) Then
                    asFilter.Add("[" & aspParam.ParameterName.Trim("@"c) & "] LIKE " & aspParam.ParameterName)
                Else
                    asFilter.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
                End If
            Next
            If asFilter.Count > 0 Then strSQL &= " WHERE " & Join(asFilter.ToArray, " AND ")
            ' A sort such as "MasterPO, Name" fails because every comma-separated item must be one
            ' of the four listed columns.
            If Not Regex.IsMatch(strOrderBy, "^\s*\[?(ID|MasterPO|DBTimeStamp|SyncGuid)\]?(\s+(ASC|DESC))?(\s*,\s*\[?(ID|MasterPO|DBTimeStamp|SyncGuid)\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            strSQL &= " ORDER BY " & strOrderBy

            Using scSelectCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                scSelectCommand.Parameters.AddRange(aspParams)

                Using sdaSQLDataAdapter As New SqlDataAdapter(scSelectCommand)
                    sdaSQLDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
                End Using
            End Using
        Catch eThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & e.Message, e)
        End Try
    End Sub

    ''' <summary>
    ''' Single-ID read on the caller's connection; Fill opens the connection only if the caller left
    ''' it closed.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal intID As Integer)
        Try
            Dim strFields As String
            Dim strSQL As String

            strFields = "[ID], [MasterPO], [DBTimeStamp], [SyncGuid]"
            strSQL = "SELECT " & strFields & " FROM [WorksheetHeader_MasterPO] WHERE [ID] = @ID"

            Using scSelectCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                scSelectCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaSQLDataAdapter As New SqlDataAdapter(scSelectCommand)
                    sdaSQLDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
                End Using
            End Using
        Catch eThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & e.Message, e)
        End Try
    End Sub

    ''' <summary>
    ''' Single-ID read with a validated sort on the caller's connection.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer)
        Try
            Dim strFields As String
            Dim strSQL As String

            If Not Regex.IsMatch(strOrderBy, "^\s*\[?(ID|MasterPO|DBTimeStamp|SyncGuid)\]?(\s+(ASC|DESC))?(\s*,\s*\[?(ID|MasterPO|DBTimeStamp|SyncGuid)\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            strFields = "[ID], [MasterPO], [DBTimeStamp], [SyncGuid]"
            strSQL = "SELECT " & strFields & " FROM [WorksheetHeader_MasterPO] WHERE [ID] = @ID" & " ORDER BY " & strOrderBy

            Using scSelectCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                scSelectCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaSQLDataAdapter As New SqlDataAdapter(scSelectCommand)
                    sdaSQLDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
                End Using
            End Using
        Catch eThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & e.Message, e)
        End Try
    End Sub

    ''' <summary>
    ''' Whole-table read that runs inside the caller's transaction.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)
        Try
            Dim strFields As String
            Dim strSQL As String

            strFields = "[ID], [MasterPO], [DBTimeStamp], [SyncGuid]"
            strSQL = "SELECT " & strFields & " FROM [WorksheetHeader_MasterPO]"

            ' SqlClient rejects a command on a connection with a pending local transaction unless
            ' the command's Transaction is set. Passing stTransaction lets this read run there and
            ' see that transaction's uncommitted changes.
            Using scSelectCommand As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                Using sdaSQLDataAdapter As New SqlDataAdapter(scSelectCommand)
                    sdaSQLDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
                End Using
            End Using
        Catch eThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & e.Message, e)
        End Try
    End Sub

    ''' <summary>
    ''' Transactional whole-table read with a whitelisted sort.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)
        Try
            Dim strFields As String
            Dim strSQL As String

            If Not Regex.IsMatch(strOrderBy, "^\s*\[?(ID|MasterPO|DBTimeStamp|SyncGuid)\]?(\s+(ASC|DESC))?(\s*,\s*\[?(ID|MasterPO|DBTimeStamp|SyncGuid)\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            strFields = "[ID], [MasterPO], [DBTimeStamp], [SyncGuid]"
            strSQL = "SELECT " & strFields & " FROM [WorksheetHeader_MasterPO] ORDER BY " & strOrderBy

            Using scSelectCommand As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                Using sdaSQLDataAdapter As New SqlDataAdapter(scSelectCommand)
                    sdaSQLDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
                End Using
            End Using
        Catch eThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & e.Message, e)
        End Try
    End Sub

    ''' <summary>
    ''' Transactional read with equality filters joined by AND.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim aspParam As SqlParameter
            Dim strFields As String
            Dim strSQL As String
            Dim asFilter As New List(Of String)()

            strFields = "[ID], [MasterPO], [DBTimeStamp], [SyncGuid]"
            strSQL = "SELECT " & strFields & " FROM [WorksheetHeader_MasterPO]"
            For Each aspParam In aspParams
                If (Not aspParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                asFilter.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
            Next
            If asFilter.Count > 0 Then strSQL &= " WHERE " & Join(asFilter.ToArray, " AND ")

            ' stTransaction must belong to scConnection and still be active, otherwise SqlCommand
            ' throws when Fill executes it.
            Using scSelectCommand As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                scSelectCommand.Parameters.AddRange(aspParams)

                Using sdaSQLDataAdapter As New SqlDataAdapter(scSelectCommand)
                    sdaSQLDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
                End Using
            End Using
        Catch eThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & e.Message, e)
        End Try
    End Sub

    ''' <summary>
    ''' Transactional equality-filtered read with a whitelisted sort.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim aspParam As SqlParameter
            Dim strFields As String
            Dim strSQL As String
            Dim asFilter As New List(Of String)()

            strFields = "[ID], [MasterPO], [DBTimeStamp], [SyncGuid]"
            strSQL = "SELECT " & strFields & " FROM [WorksheetHeader_MasterPO]"
            For Each aspParam In aspParams
                If (Not aspParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                asFilter.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
            Next
            If asFilter.Count > 0 Then strSQL &= " WHERE " & Join(asFilter.ToArray, " AND ")
            ' A rejected sort throws here, inside the Try, so the caller sees it wrapped with the
            ' table name.
            If Not Regex.IsMatch(strOrderBy, "^\s*\[?(ID|MasterPO|DBTimeStamp|SyncGuid)\]?(\s+(ASC|DESC))?(\s*,\s*\[?(ID|MasterPO|DBTimeStamp|SyncGuid)\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            strSQL &= " ORDER BY " & strOrderBy

            Using scSelectCommand As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                scSelectCommand.Parameters.AddRange(aspParams)

                Using sdaSQLDataAdapter As New SqlDataAdapter(scSelectCommand)
                    sdaSQLDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
                End Using
            End Using
        Catch eThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & e.Message, e)
        End Try
    End Sub

    ''' <summary>
    ''' Transactional read where string parameters match with LIKE and all others with =.
    ''' </summary>
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim aspParam As SqlParameter
            Dim strFields As String
            Dim strSQL As String
            Dim asFilter As New List(Of String)()

            strFields = "[ID], [MasterPO], [DBTimeStamp], [SyncGuid]"
            strSQL = "SELECT " & strFields & " FROM [WorksheetHeader_MasterPO]"
            For Each aspParam In aspParams
                If (Not aspParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                ' LIKE also treats '_' as a one-character wildcard, so a value "PO_1" matches
                ' "POX1" as well as "PO_1".
                If (TypeOf (aspParam.Value) Is String) Then
                    asFilter.Add("[" & aspParam.ParameterName.Trim("@"c) & "] LIKE " & aspParam.ParameterName)
                Else
                    asFilter.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
                End If
            Next
            If asFilter.Count > 0 Then strSQL &= " WHERE " & Join(asFilter.ToArray, " AND ")

            Using scSelectCommand As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                scSelectCommand.Parameters.AddRange(aspParams)

                Using sdaSQLDataAdapter As New SqlDataAdapter(scSelectCommand)
                    sdaSQLDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
                End Using
            End Using
        Catch eThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & e.Message, e)
        End Try
    End Sub

    ''' <summary>
    ''' Transactional form combining LIKE-for-strings filtering with a whitelisted sort.
    ''' </summary>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim aspParam As SqlParameter
            Dim strFields As String
            Dim strSQL As String
            Dim asFilter As New List(Of String)()

            strFields = "[ID], [MasterPO], [DBTimeStamp], [SyncGuid]"
            strSQL = "SELECT " & strFields & " FROM [WorksheetHeader_MasterPO]"
            For Each aspParam In aspParams
                If (Not aspParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                If (TypeOf (aspParam.Value) Is String) Then
                    asFilter.Add("[" & aspParam.ParameterName.Trim("@"c) & "] LIKE " & aspParam.ParameterName)
                Else
                    asFilter.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
                End If
            Next
            If asFilter.Count > 0 Then strSQL &= " WHERE " & Join(asFilter.ToArray, " AND ")
            ' Same whitelist as every other sort overload; it runs after the WHERE text is built
            ' but before the command exists.
            If Not Regex.IsMatch(strOrderBy, "^\s*\[?(ID|MasterPO|DBTimeStamp|SyncGuid)\]?(\s+(ASC|DESC))?(\s*,\s*\[?(ID|MasterPO|DBTimeStamp|SyncGuid)\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            strSQL &= " ORDER BY " & strOrderBy

            Using scSelectCommand As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                scSelectCommand.Parameters.AddRange(aspParams)

                Using sdaSQLDataAdapter As New SqlDataAdapter(scSelectCommand)
                    sdaSQLDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
                End Using
            End Using
        Catch eThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & e.Message, e)
        End Try
    End Sub

    ''' <summary>
    ''' Transactional single-ID read without a sort.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)
        Try
            Dim strFields As String
            Dim strSQL As String

            strFields = "[ID], [MasterPO], [DBTimeStamp], [SyncGuid]"
            strSQL = "SELECT " & strFields & " FROM [WorksheetHeader_MasterPO] WHERE [ID] = @ID"

            Using scSelectCommand As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                ' The ID is bound as a typed Int parameter, and the command runs within
                ' stTransaction on scConnection.
                scSelectCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaSQLDataAdapter As New SqlDataAdapter(scSelectCommand)
                    sdaSQLDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
                End Using
            End Using
        Catch eThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & e.Message, e)
        End Try
    End Sub

End Class
