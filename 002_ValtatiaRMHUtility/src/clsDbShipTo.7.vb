' Reads rows of the ShipTo table into either a typed table (clsDtShipTo) or a typed data set
' (clsDsShipTo), and every query selects the same eighteen columns. Each method runs on the
' connection and transaction that the caller passes in, so a read inside a transaction sees that
' transaction's uncommitted changes, and the caller keeps ownership of both objects. There are
' three kinds of filter: none, a single ID, or a ParamArray of SqlParameter objects whose names
' also serve as column names, joined with AND. The Like variants turn string values into LIKE
' tests, and the Sort variants add the caller's ORDER BY text after any WHERE clause.
Option Strict On
Option Explicit On
Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbShipTo

    ''' <summary>
    ''' Returns every ShipTo row with no filter. Without an ORDER BY, SQL Server gives no promise
    ''' about row order, so callers that need a stable order should use GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtShipTo
        Try
            Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"
            ' The command joins the caller's transaction. If that transaction is open on the same
            ' connection, SQL Server requires every command on the connection to be enlisted in
            ' it, so the transaction must be passed through here.
            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    Dim dtTable = New clsDtShipTo
                    ' Fill matches the result columns to the typed table's columns by name. If the
                    ' connection is closed, Fill opens it and closes it again afterwards. A query
                    ' with no matching rows returns an empty table rather than Nothing.
                    sdaAdapter.Fill(dtTable)
                    ' The table is returned from inside both Using blocks. It does not depend on
                    ' the command or the adapter, so it stays usable after they are disposed.
                    Return dtTable
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so it is not hidden inside the
            ' ApplicationException below, which would make the abort look like an ordinary data
            ' error.
            Throw
        Catch ex As Exception
            ' Any other failure, such as a bad column or a lost connection, is wrapped. The
            ' original exception is kept as InnerException for diagnosis.
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same as the unfiltered GetDataTable, but adds an ORDER BY built from the caller's text.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtShipTo
        Try
            ' strOrderBy goes into the SQL exactly as given, so it must be valid T-SQL that names
            ' the columns selected here. For example, "[Name], [City] DESC" produces "... FROM
            ' [ShipTo] ORDER BY [Name], [City] DESC". An empty string leaves a bare ORDER BY,
            ' which fails with a syntax error.
            Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo] ORDER BY " & strOrderBy
            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    Dim dtTable = New clsDtShipTo
                    sdaAdapter.Fill(dtTable)
                    Return dtTable
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Exact-match filter. Each SqlParameter names a column through its ParameterName and supplies
    ''' the value to compare against. Calling it with only a connection and a transaction binds to
    ''' the two-argument overload above, not to this one.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtShipTo
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"
            ' With an empty ParamArray the loop does nothing and lstWhere stays empty, so no WHERE
            ' clause is added and every row is returned.
            For Each sqlParam As SqlParameter In aspParams
                ' The name has to start with "@" because it is used twice: as the SQL placeholder,
                ' and, once the "@" is trimmed off, as the column name.
                If Not sqlParam.ParameterName.StartsWith("@") Then
                    ' This exception is raised inside the Try, so the general Catch below catches
                    ' it and wraps it again. The caller therefore sees an ApplicationException
                    ' whose InnerException holds this message.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                End If
                ' Trim removes "@" from both ends of the name. For example, "@City" with value
                ' "Oslo" gives "[City] = @City". The column name comes from the parameter name, so
                ' it must match a real ShipTo column or SQL Server rejects the query.
                lstWhere.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sqlParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                ' Conditions are combined with AND only. For example, "@City" and "@Zip" give "
                ' WHERE [City] = @City AND [Zip] = @Zip", so a row must match every parameter.
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The caller's own SqlParameter objects are attached to this command. A
                ' SqlParameter already held by one command's collection is rejected by another, so
                ' callers should build new parameter objects for each call.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dtTable = New clsDtShipTo
                    sdaAdapter.Fill(dtTable)
                    Return dtTable
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the exact-match filter of GetDataTable with the caller's sort text.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtShipTo
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"
            For Each sqlParam As SqlParameter In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                End If
                lstWhere.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sqlParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' ORDER BY is appended only after the WHERE clause is complete, because T-SQL requires
            ' WHERE before ORDER BY. Moving this line earlier would produce invalid SQL whenever
            ' filters are present.
            strSQL &= " ORDER BY " & strOrderBy
            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dtTable = New clsDtShipTo
                    sdaAdapter.Fill(dtTable)
                    Return dtTable
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Like the parameter-filtered GetDataTable, except that string values are compared with LIKE,
    ''' so callers can pass patterns.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtShipTo
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"
            For Each sqlParam As SqlParameter In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                End If
                ' The choice depends on the runtime type of Value, not on the parameter's
                ' SqlDbType. A string value such as "Sm%" on "@Name" gives "[Name] LIKE @Name",
                ' and the caller must supply any wildcards itself. Numbers, dates, and
                ' DBNull.Value take the "=" branch.
                If TypeOf sqlParam.Value Is String Then
                    ' A string with no wildcard still goes through LIKE, which then behaves much
                    ' like equality. Characters such as "_" or "[" in the value are still read as
                    ' pattern characters.
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sqlParam.ParameterName)
                Else
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sqlParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dtTable = New clsDtShipTo
                    sdaAdapter.Fill(dtTable)
                    Return dtTable
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Pattern filter followed by the caller's ORDER BY text, in the same way as GetDataTableLike.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtShipTo
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"
            For Each sqlParam As SqlParameter In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                End If
                If TypeOf sqlParam.Value Is String Then
                    ' For example, "@City" = "O%" together with "@StoreID" = 3 gives "[City] LIKE
                    ' @City AND [StoreID] = @StoreID" before the sort text is added.
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sqlParam.ParameterName)
                Else
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sqlParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' The sort text is added after the WHERE clause, or directly after FROM [ShipTo] when
            ' no parameters are given.
            strSQL &= " ORDER BY " & strOrderBy
            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dtTable = New clsDtShipTo
                    sdaAdapter.Fill(dtTable)
                    Return dtTable
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Filters on the ID column alone. An Integer third argument selects this overload rather than
    ''' the ParamArray one.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDtShipTo
        Try
            Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo] WHERE [ID] = @ID"
            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' AddWithValue infers the SQL type from the Integer argument. The placeholder name
                ' has to match the "@ID" written in the query text.
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    Dim dtTable = New clsDtShipTo
                    sdaAdapter.Fill(dtTable)
                    ' If no row has the given ID, the table is empty. No error is raised, so
                    ' callers should check Rows.Count.
                    Return dtTable
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' ID lookup with sorting. The ORDER BY only changes the result if more than one row shares the
    ''' ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDtShipTo
        Try
            ' The WHERE clause is fixed here, so strOrderBy follows it directly.
            Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo] WHERE [ID] = @ID ORDER BY " & strOrderBy
            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    Dim dtTable = New clsDtShipTo
                    sdaAdapter.Fill(dtTable)
                    Return dtTable
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same query as the unfiltered GetDataTable, but the rows go into a clsDsShipTo data set
    ''' instead of a standalone table.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsShipTo
        Try
            Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"
            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    Dim dsDataSet = New clsDsShipTo
                    ' Rows are loaded into the data set's table named "ShipTo". If the typed data
                    ' set defines that table, its schema is used. Otherwise Fill creates a table
                    ' with that name.
                    sdaAdapter.Fill(dsDataSet, "ShipTo")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The wrapped message says GetDataSet, so failures in any data-set method can be told
            ' apart from failures in the table methods.
            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Data-set version of GetDataTableSort. The caller's sort text is appended after FROM
    ''' [ShipTo].
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsShipTo
        Try
            Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo] ORDER BY " & strOrderBy
            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    Dim dsDataSet = New clsDsShipTo
                    sdaAdapter.Fill(dsDataSet, "ShipTo")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Data-set version of the exact-match parameter filter. Its rules are the same: names must
    ''' start with "@", the trimmed name is the column, and conditions are joined with AND.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsShipTo
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"
            For Each sqlParam As SqlParameter In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                End If
                ' For example, "@CustomerID" = 42 becomes "[CustomerID] = @CustomerID".
                lstWhere.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sqlParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' The parameters are attached after the SQL text is built, so each "@" name in the
                ' WHERE clause has a value bound to it when Fill runs.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    Dim dsDataSet = New clsDsShipTo
                    sdaAdapter.Fill(dsDataSet, "ShipTo")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Exact-match filter with sorting, loading the result into a clsDsShipTo.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsShipTo
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"
            For Each sqlParam As SqlParameter In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                End If
                lstWhere.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sqlParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' If no parameters are given, this gives "... FROM [ShipTo] ORDER BY " followed by the
            ' caller's text.
            strSQL &= " ORDER BY " & strOrderBy
            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    Dim dsDataSet = New clsDsShipTo
                    sdaAdapter.Fill(dsDataSet, "ShipTo")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Data-set version of GetDataTableLike. String values use LIKE and all other values use "=".
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsShipTo
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"
            For Each sqlParam As SqlParameter In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                End If
                ' As in the table variant, only values whose runtime type is String are turned
                ' into LIKE comparisons.
                If TypeOf sqlParam.Value Is String Then
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sqlParam.ParameterName)
                Else
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sqlParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    Dim dsDataSet = New clsDsShipTo
                    sdaAdapter.Fill(dsDataSet, "ShipTo")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Pattern filter with sorting, loading the result into a clsDsShipTo.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsShipTo
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"
            For Each sqlParam As SqlParameter In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                End If
                ' For example, "@EmailAddress" = "%@example.org" gives "[EmailAddress] LIKE
                ' @EmailAddress". The trailing "@" inside the value does not matter, because only
                ' the parameter name is trimmed.
                If TypeOf sqlParam.Value Is String Then
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sqlParam.ParameterName)
                Else
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sqlParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' The sort text comes after the LIKE and "=" conditions.
            strSQL &= " ORDER BY " & strOrderBy
            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    Dim dsDataSet = New clsDsShipTo
                    sdaAdapter.Fill(dsDataSet, "ShipTo")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Data-set version of the ID lookup. If no row matches, the "ShipTo" table in the data set is
    ''' left empty.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsShipTo
        Try
            Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo] WHERE [ID] = @ID"
            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' The ID is sent as a typed parameter rather than joined into the SQL text, unlike
                ' the sort text in the Sort methods.
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    Dim dsDataSet = New clsDsShipTo
                    sdaAdapter.Fill(dsDataSet, "ShipTo")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function


End Class
