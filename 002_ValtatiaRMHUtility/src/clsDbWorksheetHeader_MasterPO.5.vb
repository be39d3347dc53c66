Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbWorksheetHeader_MasterPO

#Region "Data Access - Select"
    ''' <summary>
    ''' Returns a DataSet filled with the records based on the passed-in ID. Note that the DataSet returned is typed
    ''' based on clsDsWorksheetHeader_MasterPO
    ''' </summary>
    ''' <param name="scConnection">A SQL Connection object to use to communicate with the database.</param>
    ''' <param name="intID">Value used to find the record.</param>
    ''' <remarks></remarks>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsWorksheetHeader_MasterPO
        ' This overload takes no transaction. If a transaction is pending on scConnection,
        ' SqlCommand refuses to run, so code inside a transaction must use the overloads that
        ' take stTransaction.
        Try
            ' An ID with no matching row still returns the DataSet, holding an empty table,
            ' not Nothing.
            Dim strSQL As String = _
                    "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
                    "FROM [WorksheetHeader_MasterPO] " & _
                    "WHERE [ID] = @ID"
            ' The table name given to Fill must match the typed DataSet's table name.
            ' Otherwise the rows land in a new untyped table instead of the typed one.
            Dim dsData As clsDsWorksheetHeader_MasterPO

            'Setup the command object
            Using scCommand As New SqlCommand(strSQL, scConnection)

                'Add the parameters
                scCommand.Parameters.AddWithValue("@ID", intID)

                'Create the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Create a new DataSet
                    dsData = New clsDsWorksheetHeader_MasterPO

                    'Fill the data in the DataSet
                    sdaAdapter.Fill(dsData, "WorksheetHeader_MasterPO")
                End Using
            End Using

            ' Fill opens scConnection if it is closed and closes it again afterwards. An
            ' already open connection is left open.
            Return dsData
        Catch exThread As System.Threading.ThreadAbortException
            ' The abort is rethrown unchanged so the ApplicationException wrapping below does
            ' not swallow it.
            Throw
        Catch ex As Exception
            ' Every other failure, including SQL errors, becomes an ApplicationException with
            ' the method and table in the message. The original exception is kept as
            ' InnerException.
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetRecord: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a DataSet filled with records that match the parameters. Note that the DataSet returned is typed
    ''' based on clsDsWorksheetHeader_MasterPO
    ''' </summary>
    ''' <param name="scConnection">A SQL Connection object to use to communicate with the database.</param>
    ''' <param name="aspParams">One or more SqlParameter objects used to find the records.</param>
    ''' <remarks>Select records based on the WHERE clause that compares equality as specified by aspParams</remarks>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheetHeader_MasterPO
        Try
            ' A parameter whose Value is DBNull still produces "[col] = @col". Under SQL
            ' Server's default ANSI_NULLS setting that matches no rows, so NULL columns cannot
            ' be found through these filters.
            Dim strSQL As String
            ' AddRange attaches the caller's own SqlParameter objects to this command. A
            ' SqlParameter can belong to only one parameter collection at a time, so pass new
            ' objects on each call rather than reusing ones from an earlier call.
            Dim dsData As clsDsWorksheetHeader_MasterPO
            ' Trim strips every leading and trailing '@', not only the first one, and whatever
            ' remains becomes the bracketed column name.
            Dim spParam As SqlParameter
            ' The column name comes from the parameter name. For example, @MasterPO and @ID
            ' give "WHERE [MasterPO] = @MasterPO AND [ID] = @ID", so every name must match a
            ' column of WorksheetHeader_MasterPO.
            Dim astrFilters As New List(Of String)

            'Setup the base SQL string
            strSQL = _
                    "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
                    "FROM [WorksheetHeader_MasterPO]"

            'Setup the filter
            For Each spParam In aspParams
                'Make sure the parameter name is in the proper format
                If spParam.ParameterName.StartsWith("@") = False Then
                    ' This throw sits inside the Try, so the caller does not get it as is. The
                    ' Catch below wraps it in a second ApplicationException with the
                    ' "GetRecord: Error retrieving data" prefix, and the original stays as
                    ' InnerException.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                'Add the filter to the list
                astrFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next spParam
            ' Filters are joined only with AND, so no OR condition can be expressed here. With
            ' an empty parameter list no WHERE is added and every row in the table comes back.
            If astrFilters.Count > 0 Then strSQL &= " WHERE " & Join(astrFilters.ToArray, " AND ")

            'Setup the command object
            Using scCommand As New SqlCommand(strSQL, scConnection)

                'Add the parameters
                scCommand.Parameters.AddRange(aspParams)

                'Create the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Create a new DataSet
                    dsData = New clsDsWorksheetHeader_MasterPO

                    'Fill the data in the DataSet
                    sdaAdapter.Fill(dsData, "WorksheetHeader_MasterPO")
                End Using
            End Using

            Return dsData
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetRecord: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a DataSet filled with records that match the parameters. Note that the DataSet returned is typed
    ''' based on clsDsWorksheetHeader_MasterPO
    ''' </summary>
    ''' <param name="scConnection">A SQL Connection object to use to communicate with the database.</param>
    ''' <param name="aspParams">One or more SqlParameter objects used to find the records.</param>
    ''' <remarks>Select records based on the WHERE clause that use the form "LIKE value" for string parameters
    ''' and "= value" for the rest as specified by aspParams</remarks>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheetHeader_MasterPO
        ' A filter uses LIKE only when the Value's runtime type is String. A SqlString, a Char
        ' or a Nothing value falls back to "=".
        Try
            Dim strSQL As String
            Dim dsData As clsDsWorksheetHeader_MasterPO
            Dim spParam As SqlParameter
            ' For example, @MasterPO = "A%" and @ID = 5 give "WHERE [MasterPO] LIKE @MasterPO
            ' AND [ID] = @ID".
            Dim astrFilters As New List(Of String)

            'Setup the base SQL string
            strSQL = _
                    "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
                    "FROM [WorksheetHeader_MasterPO]"

            'Setup the filter
            For Each spParam In aspParams
                'Make sure the parameter name is in the proper format
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                'Add the filter to the list
                If TypeOf (spParam.Value) Is String Then
                    ' The caller supplies any wildcards in the value. "PO1%" finds values
                    ' starting with PO1, while "PO1" with no wildcard finds only PO1 itself.
                    ' '_' and '[' in the value also act as pattern characters.
                    astrFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Numbers, dates and Guids compare by equality, exactly as in GetRecord.
                    astrFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next spParam
            If astrFilters.Count > 0 Then strSQL &= " WHERE " & Join(astrFilters.ToArray, " AND ")

            'Setup the command object
            Using scCommand As New SqlCommand(strSQL, scConnection)

                'Add the parameters
                scCommand.Parameters.AddRange(aspParams)

                'Create the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Create a new DataSet
                    dsData = New clsDsWorksheetHeader_MasterPO

                    'Fill the data in the DataSet
                    sdaAdapter.Fill(dsData, "WorksheetHeader_MasterPO")
                End Using
            End Using

            Return dsData
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetRecord: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a clsDrWorksheetHeader_MasterPO filled with the first record in the table
    ''' </summary>
    ''' <param name="scConnection">A SQL Connection object to use to communicate with the database.</param>
    ''' <remarks>This is a convenience method for working with a single record. When working with multiple 
    ''' records use the typed DataSet returned from GetRecord().</remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrWorksheetHeader_MasterPO
        ' There is no WHERE and no ORDER BY here. The whole table is read, and the "first" row
        ' is whatever SQL Server happens to return first, not a fixed one.
        Try
            Dim strSQL As String = _
                    "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
                    "FROM [WorksheetHeader_MasterPO]"
            ' drReturn stays Nothing when the table is empty, so callers must test for Nothing
            ' before reading the row.
            Dim drReturn As clsDrWorksheetHeader_MasterPO = Nothing

            'Setup the command object
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                'Create the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Tender the DataTable in a using so it gets disposed
                    Using dtData As New clsDtWorksheetHeader_MasterPO
                        'Fill the data in the DataTable
                        sdaAdapter.Fill(dtData)

                        'Fill the return data row
                        If dtData.Rows.Count > 0 Then drReturn = DirectCast(dtData.Rows(0), clsDrWorksheetHeader_MasterPO)
                    End Using
                End Using
            End Using

            ' DirectCast works only because the typed table creates its rows as
            ' clsDrWorksheetHeader_MasterPO. Filling an untyped DataTable here would make the
            ' cast fail.
            Return drReturn

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataRow: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a clsDrWorksheetHeader_MasterPO filled with the record that matches the parameters
    ''' </summary>
    ''' <param name="scConnection">A SQL Connection object to use to communicate with the database.</param>
    ''' <param name="aspParams">One or more SqlParameter objects used to find the records.</param>
    ''' <remarks>This is a convenience method. When working with multiple records use the clsDtWorksheetHeader_MasterPO
    ''' returned from GetDataTable methods.
    ''' Select records based on the WHERE clause that compares equality as specified by aspParams</remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrWorksheetHeader_MasterPO
        ' When several rows match, only the first one read is kept and the rest are dropped.
        ' Without an ORDER BY, which row that is is not fixed.
        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            ' With no parameters this returns the first row of the whole table, the same as
            ' the overload without parameters.
            Dim astrFilters As New List(Of String)
            Dim drReturn As clsDrWorksheetHeader_MasterPO = Nothing

            'Setup the base SQL string
            strSQL = _
                    "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
                    "FROM [WorksheetHeader_MasterPO]"

            'Setup the filter
            For Each spParam In aspParams
                'Make sure the parameter name is in the proper format
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                'Add the filter to the list
                astrFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next spParam
            If astrFilters.Count > 0 Then strSQL &= " WHERE " & Join(astrFilters.ToArray, " AND ")

            'Setup the command object
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                'Add the parameters
                scCommand.Parameters.AddRange(aspParams)

                'Create the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Tender the DataTable in a using so it gets disposed
                    Using dtData As New clsDtWorksheetHeader_MasterPO
                        'Fill the data in the DataTable
                        sdaAdapter.Fill(dtData)

                        'Fill the return data row
                        If dtData.Rows.Count > 0 Then drReturn = DirectCast(dtData.Rows(0), clsDrWorksheetHeader_MasterPO)
                    End Using
                End Using
            End Using

            ' Nothing means no row matched the filters.
            Return drReturn

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataRow: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a clsDrWorksheetHeader_MasterPO filled with the record that matches the parameters
    ''' </summary>
    ''' <param name="scConnection">A SQL Connection object to use to communicate with the database.</param>
    ''' <param name="aspParams">One or more SqlParameter objects used to find the records.</param>
    ''' <remarks>This is a convenience method. When working with multiple records use the clsDtWorksheetHeader_MasterPO
    ''' returned from GetDataTable methods.
    ''' Select records based on the WHERE clause that use the form "LIKE value" for string parameters
    ''' and "= value" for the rest as specified by aspParams</remarks>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrWorksheetHeader_MasterPO
        ' String values use LIKE here, so a pattern such as "%123" usually matches several
        ' rows, and only the first one read is returned.
        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim astrFilters As New List(Of String)
            ' This stays Nothing when no row matches the pattern.
            Dim drReturn As clsDrWorksheetHeader_MasterPO = Nothing

            'Setup the base SQL string
            strSQL = _
                    "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
                    "FROM [WorksheetHeader_MasterPO]"

            'Setup the filter
            For Each spParam In aspParams
                'Make sure the parameter name is in the proper format
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                'Add the filter to the list
                If TypeOf (spParam.Value) Is String Then
                    astrFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    astrFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next spParam
            If astrFilters.Count > 0 Then strSQL &= " WHERE " & Join(astrFilters.ToArray, " AND ")

            'Setup the command object
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                'Add the parameters
                scCommand.Parameters.AddRange(aspParams)

                'Create the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Tender the DataTable in a using so it gets disposed
                    Using dtData As New clsDtWorksheetHeader_MasterPO
                        'Fill the data in the DataTable
                        sdaAdapter.Fill(dtData)

                        'Fill the return data row
                        If dtData.Rows.Count > 0 Then drReturn = DirectCast(dtData.Rows(0), clsDrWorksheetHeader_MasterPO)
                    End Using
                End Using
            End Using

            Return drReturn

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataRow: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a clsDrWorksheetHeader_MasterPO filled with the record that matches the parameters
    ''' </summary>
    ''' <param name="scConnection">A SQL Connection object to use to communicate with the database.</param>
    ''' <param name="intID">Value used to find the record.</param>
    ''' <remarks>This is a convenience method. When working with multiple records use the clsDtWorksheetHeader_MasterPO
    ''' returned from GetDataTable methods.</remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrWorksheetHeader_MasterPO
        ' Returns the first row with this ID, or Nothing when no row has it.
        Try
            Dim strSQL As String = _
                    "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
                    "FROM [WorksheetHeader_MasterPO] " & _
                    "WHERE [ID] = @ID"
            Dim drReturn As clsDrWorksheetHeader_MasterPO = Nothing

            'Setup the command object
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                'Add the parameters
                scCommand.Parameters.AddWithValue("@ID", intID)

                'Create the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Tender the DataTable in a using so it gets disposed
                    Using dtData As New clsDtWorksheetHeader_MasterPO
                        'Fill the data in the DataTable
                        sdaAdapter.Fill(dtData)

                        'Fill the return data row
                        If dtData.Rows.Count > 0 Then drReturn = DirectCast(dtData.Rows(0), clsDrWorksheetHeader_MasterPO)
                    End Using
                End Using
            End Using

            Return drReturn
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataRow: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a DataTable filled with all records in the table. Note that the DataTable returned is typed
    ''' based on clsDtWorksheetHeader_MasterPO
    ''' </summary>
    ''' <param name="scConnection">A SQL Connection object to use to communicate with the database.</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtWorksheetHeader_MasterPO
        ' stTransaction may be Nothing only when no transaction is pending on scConnection.
        ' Otherwise it must be that connection's open transaction.
        Try
            Dim strSQL As String = _
                    "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
                    "FROM [WorksheetHeader_MasterPO]"
            ' Each call builds a new table that nothing else holds, so the caller owns the
            ' result.
            Dim dtData As clsDtWorksheetHeader_MasterPO

            'Setup the command object
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                'Create the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Create a new DataTable
                    dtData = New clsDtWorksheetHeader_MasterPO

                    'Fill the data in the DataSet
                    sdaAdapter.Fill(dtData)
                End Using
            End Using

            ' An empty database table gives an empty DataTable here, never Nothing.
            Return dtData
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataTable: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a DataTable filled with all records in the table. Note that the DataTable returned is typed
    ''' based on clsDtWorksheetHeader_MasterPO
    ''' </summary>
    ''' <param name="scConnection">A SQL Connection object to use to communicate with the database.</param>
    ''' <remarks>Uses the parameter strOrderBy for the ORDER BY clause. The caller should add the ASC or DESC after
    ''' each field as required.</remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtWorksheetHeader_MasterPO
        ' ORDER BY cannot be sent as a parameter, so strOrderBy goes straight into the SQL
        ' text and this pattern is the only gate. It allows only column names, each optionally
        ' followed by ASC or DESC. "[MasterPO] DESC, [ID]" passes, while "ID;" and "ID -- x"
        ' fail. An empty string fails because the pattern needs at least one column.
        Try
            'Make sure the sort holds only column names, directions and commas
            If Not Regex.IsMatch(strOrderBy, "^\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)

            ' Column names in strOrderBy are not checked against the table. An unknown name is
            ' rejected by SQL Server during Fill and reaches the caller as an
            ' ApplicationException. A Nothing strOrderBy makes Regex.IsMatch throw, and that
            ' is wrapped the same way.
            Dim strSQL As String = _
                    "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
                    "FROM [WorksheetHeader_MasterPO] " & _
                    "ORDER BY " & strOrderBy
            Dim dtData As clsDtWorksheetHeader_MasterPO

            'Setup the command object
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                'Create the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Create a new DataTable
                    dtData = New clsDtWorksheetHeader_MasterPO

                    'Fill the data in the DataSet
                    sdaAdapter.Fill(dtData)
                End Using
            End Using

            Return dtData
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataTable: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a DataTable filled with records that match the parameters. Note that the DataTable returned is typed
    ''' based on clsDtWorksheetHeader_MasterPO
    ''' </summary>
    ''' <param name="scConnection">A SQL Connection object to use to communicate with the database.</param>
    ''' <param name="aspParams">One or more SqlParameter objects used to find the records.</param>
    ''' <remarks>Select records based on the WHERE clause that compares equality as specified by aspParams</remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtWorksheetHeader_MasterPO
        ' An empty parameter list returns every row, the same as GetDataTable(scConnection,
        ' stTransaction).
        Try
            Dim strSQL As String
            Dim dtData As clsDtWorksheetHeader_MasterPO
            Dim spParam As SqlParameter
            Dim astrFilters As New List(Of String)

            'Setup the base SQL string
            strSQL = _
                    "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
                    "FROM [WorksheetHeader_MasterPO]"

            'Setup the filter
            For Each spParam In aspParams
                'Make sure the parameter name is in the proper format
                If spParam.ParameterName.StartsWith("@") = False Then
                    ' Like the other checks in this class, this throw is wrapped by the Catch
                    ' below.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                'Add the filter to the list
                astrFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next spParam
            ' For example, a single @ID parameter gives "... FROM [WorksheetHeader_MasterPO]
            ' WHERE [ID] = @ID".
            If astrFilters.Count > 0 Then strSQL &= " WHERE " & Join(astrFilters.ToArray, " AND ")

            'Setup the command object
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                'Add the parameters
                scCommand.Parameters.AddRange(aspParams)

                'Create the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Create a new DataTable
                    dtData = New clsDtWorksheetHeader_MasterPO

                    'Fill the data in the DataSet
                    sdaAdapter.Fill(dtData)
                End Using
            End Using

            Return dtData
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataTable: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a DataTable filled with records that match the parameters. Note that the DataTable returned is typed
    ''' based on clsDtWorksheetHeader_MasterPO
    ''' </summary>
    ''' <param name="scConnection">A SQL Connection object to use to communicate with the database.</param>
    ''' <param name="aspParams">One or more SqlParameter objects used to find the records.</param>
    ''' <remarks>Select records based on the WHERE clause that compares equality as specified by aspParams.
    ''' Uses the parameter strOrderBy for the ORDER BY clause. The caller should add the ASC or DESC after
    ''' each field as required.</remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtWorksheetHeader_MasterPO
        ' WHERE is built first and ORDER BY is appended after it, because SQL requires ORDER
        ' BY to come after the WHERE clause.
        Try
            Dim strSQL As String
            Dim dtData As clsDtWorksheetHeader_MasterPO
            Dim spParam As SqlParameter
            Dim astrFilters As New List(Of String)

            'Setup the base SQL string
            strSQL = _
                    "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
                    "FROM [WorksheetHeader_MasterPO]"

            'Setup the filter
            For Each spParam In aspParams
                'Make sure the parameter name is in the proper format
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                'Add the filter to the list
                astrFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next spParam
            If astrFilters.Count > 0 Then strSQL &= " WHERE " & Join(astrFilters.ToArray, " AND ")
            'Make sure the sort holds only column names, directions and commas
            If Not Regex.IsMatch(strOrderBy, "^\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' The leading space keeps ORDER BY apart from the last filter. For example: "...
            ' WHERE [ID] = @ID ORDER BY [MasterPO] DESC".
            strSQL &= " ORDER BY " & strOrderBy

            'Setup the command object
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                'Add the parameters
                scCommand.Parameters.AddRange(aspParams)

                'Create the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Create a new DataTable
                    dtData = New clsDtWorksheetHeader_MasterPO

                    'Fill the data in the DataSet
                    sdaAdapter.Fill(dtData)
                End Using
            End Using

            Return dtData
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataTable: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a DataTable filled with records that match the parameters. Note that the DataTable returned is typed
    ''' based on clsDtWorksheetHeader_MasterPO
    ''' </summary>
    ''' <param name="scConnection">A SQL Connection object to use to communicate with the database.</param>
    ''' <param name="aspParams">One or more SqlParameter objects used to find the records.</param>
    ''' <remarks>Select records based on the WHERE clause that use the form "LIKE value" for string parameters
    ''' and "= value" for the rest as specified by aspParams</remarks>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtWorksheetHeader_MasterPO
        ' This uses the same LIKE and "=" rules as GetRecordLike, but fills a standalone typed
        ' table and runs inside stTransaction.
        Try
            Dim strSQL As String
            Dim dtData As clsDtWorksheetHeader_MasterPO
            Dim spParam As SqlParameter
            Dim astrFilters As New List(Of String)

            'Setup the base SQL string
            strSQL = _
                    "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
                    "FROM [WorksheetHeader_MasterPO]"

            'Setup the filter
            For Each spParam In aspParams
                'Make sure the parameter name is in the proper format
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                'Add the filter to the list
                If TypeOf (spParam.Value) Is String Then
                    ' The caller must put any '%' or '_' wildcards in the string value itself.
                    astrFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    astrFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next spParam
            If astrFilters.Count > 0 Then strSQL &= " WHERE " & Join(astrFilters.ToArray, " AND ")

            'Setup the command object
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                'Add the parameters
                scCommand.Parameters.AddRange(aspParams)

                'Create the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Create a new DataTable
                    dtData = New clsDtWorksheetHeader_MasterPO

                    'Fill the data in the DataSet
                    sdaAdapter.Fill(dtData)
                End Using
            End Using

            Return dtData
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataTable: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a DataTable filled with records that match the parameters. Note that the DataTable returned is typed
    ''' based on clsDtWorksheetHeader_MasterPO
    ''' </summary>
    ''' <param name="scConnection">A SQL Connection object to use to communicate with the database.</param>
    ''' <param name="aspParams">One or more SqlParameter objects used to find the records.</param>
    ''' <remarks>Select records based on the WHERE clause that use the form "LIKE value" for string parameters
    ''' and "= value" for the rest as specified by aspParams.
    ''' Uses the parameter strOrderBy for the ORDER BY clause. The caller should add the ASC or DESC after
    ''' each field as required.</remarks>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtWorksheetHeader_MasterPO
        ' Filters are built first, then the sort check runs, then ORDER BY is appended, so the
        ' ORDER BY text always ends the statement.
        Try
            Dim strSQL As String
            Dim dtData As clsDtWorksheetHeader_MasterPO
            Dim spParam As SqlParameter
            Dim astrFilters As New List(Of String)

            'Setup the base SQL string
            strSQL = _
                    "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
                    "FROM [WorksheetHeader_MasterPO]"

            'Setup the filter
            For Each spParam In aspParams
                'Make sure the parameter name is in the proper format
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                'Add the filter to the list
                If TypeOf (spParam.Value) Is String Then
                    astrFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    astrFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next spParam
            If astrFilters.Count > 0 Then strSQL &= " WHERE " & Join(astrFilters.ToArray, " AND ")
            'Make sure the sort holds only column names, directions and commas
            If Not Regex.IsMatch(strOrderBy, "^\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' For example: "... WHERE [MasterPO] LIKE @MasterPO ORDER BY [ID] DESC".
            strSQL &= " ORDER BY " & strOrderBy

            'Setup the command object
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                'Add the parameters
                scCommand.Parameters.AddRange(aspParams)

                'Create the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Create a new DataTable
                    dtData = New clsDtWorksheetHeader_MasterPO

                    'Fill the data in the DataSet
                    sdaAdapter.Fill(dtData)
                End Using
            End Using

            Return dtData
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataTable: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a clsDtWorksheetHeader_MasterPO filled with the record based on the Primary Key
    ''' </summary>
    ''' <param name="scConnection">A SQL Connection object to use to communicate with the database.</param>
    ''' <param name="intID">Value used to find the record.</param>
    ''' <remarks>Used when the calling method needs a DataTable to fill a grid.</remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtWorksheetHeader_MasterPO
        ' A table is returned even when no row has this ID, so check Rows.Count for that case.
        Try
            Dim strSQL As String = _
                    "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
                    "FROM [WorksheetHeader_MasterPO] " & _
                    "WHERE [ID] = @ID"
            Dim dtData As clsDtWorksheetHeader_MasterPO

            'Setup the command object
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                'Add the parameters
                scCommand.Parameters.AddWithValue("@ID", intID)

                'Create the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Create a new DataTable
                    dtData = New clsDtWorksheetHeader_MasterPO

                    'Fill the data in the DataSet
                    sdaAdapter.Fill(dtData)
                End Using
            End Using

            Return dtData
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataTable: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a clsDtWorksheetHeader_MasterPO filled with the record based on the Primary Key
    ''' </summary>
    ''' <param name="scConnection">A SQL Connection object to use to communicate with the database.</param>
    ''' <param name="intID">Value used to find the record.</param>
    ''' <remarks>Used when the calling method needs a DataTable to fill a grid.
    ''' Uses the parameter strOrderBy for the ORDER BY clause. The caller should add the ASC or DESC after
    ''' each field as required.</remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtWorksheetHeader_MasterPO
        ' The sort only reorders rows that share this one ID, so it changes the result only
        ' when more than one row carries it.
        Try
            'Make sure the sort holds only column names, directions and commas
            If Not Regex.IsMatch(strOrderBy, "^\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)

            ' The space after @ID keeps "ORDER BY" from running into the parameter name as
            ' "@IDORDER BY".
            Dim strSQL As String = _
                    "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
                    "FROM [WorksheetHeader_MasterPO] " & _
                    "WHERE [ID] = @ID " & _
                    "ORDER BY " & strOrderBy

            Dim dtData As clsDtWorksheetHeader_MasterPO

            'Setup the command object
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                'Add the parameters
                scCommand.Parameters.AddWithValue("@ID", intID)

                'Create the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Create a new DataTable
                    dtData = New clsDtWorksheetHeader_MasterPO

                    'Fill the data in the DataSet
                    sdaAdapter.Fill(dtData)
                End Using
            End Using

            Return dtData
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataTable: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Function

#End Region

End Class
