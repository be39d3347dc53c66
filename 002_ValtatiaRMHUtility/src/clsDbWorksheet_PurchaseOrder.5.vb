' Reads rows of the Worksheet_PurchaseOrder table into typed ADO.NET containers: a whole data set,
' a data table, or a single data row. The data set methods open and close their own connection
' from g_strConnectionString. The table and row methods run on a connection the caller supplies
' and leave its lifetime to the caller. Filters come from caller SqlParameters, whose names double
' as column names and placeholders; the Like variants match string values with LIKE instead of
' equality. Caller ORDER BY text is checked against cstrOrderByPattern before it is joined into
' the SQL. Every failure except a thread abort is rethrown as an ApplicationException naming the
' method and table, with the original as inner exception.
Imports Valtatia.RMHUtility.clsDbWorksheet_PurchaseOrder

Partial Friend NotInheritable Class clsDbWorksheet_PurchaseOrder

#Region "Methods"

#Region "GetDataSet methods"

    ''' <summary>
    ''' Returns a new data set holding the rows whose ID equals intID, sorted by the caller's ORDER
    ''' BY text. A null strOrderBy is tested as an empty string so Regex.IsMatch gets no null
    ''' argument.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsWorksheet_PurchaseOrder

        ' All work sits in one Try, so even the method's own validation errors below leave through
        ' the wrapping Catch at the end.
        Try

            '*** Reject ORDER BY text that could end or extend the statement. ***
            If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), cstrOrderByPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                ' This throw is inside the Try, so the general Catch wraps it. The caller sees the
                ' "Error retrieving data" message with this text appended and this exception as
                ' the inner one.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            ' ORDER BY is always written here. When strOrderBy is blank, "(SELECT NULL)" fills the
            ' clause with a constant expression, which SQL Server accepts and which imposes no
            ' particular order. When strOrderBy is "[Price]", the statement ends "WHERE [ID] = @ID
            ' ORDER BY [Price]".
            Dim strSQL As String = "SELECT " & _
                        "[ID], " & _
                        "[WorksheetID], " & _
                        "[ItemDescription], " & _
                        "[QuantityOrdered], " & _
                        "[ItemID], " & _
                        "[DetailID], " & _
                        "[OrderNumber], " & _
                        "[Price], " & _
                        "[StoreID], " & _
                        "[TaxRate], " & _
                        "[DBTimeStamp], " & _
                        "[SyncGuid] " & _
                    "FROM [Worksheet_PurchaseOrder] " & _
                    "WHERE [ID] = @ID " & _
                    "ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            ' A fresh connection is made per call and released by End Using, so no connection is
            ' kept between calls.
            Using sqlConnection As New SqlClient.SqlConnection(g_strConnectionString)

                sqlConnection.Open()

                Using sqlCommand As New SqlClient.SqlCommand(strSQL, sqlConnection)

                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int and intID is never spliced into the SQL text.
                    sqlCommand.Parameters.AddWithValue("@ID", intID)

                    Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                        ' The data set is only created once the connection and command are ready.
                        ' If Fill throws, the function never returns it and the caller gets the
                        ' wrapped exception instead.
                        GetDataSetSort = New clsDsWorksheet_PurchaseOrder
                        ' Passing the table name makes Fill load the result into the data set's
                        ' table of that name, creating one if the data set has none.
                        sqlDataAdapter.Fill(GetDataSetSort, "Worksheet_PurchaseOrder")

                    End Using

                End Using

                ' End Using disposes the connection, which also closes it, so the connection is
                ' released even when an exception skips this line.
                sqlConnection.Close()

            End Using

        Catch exThread As Threading.ThreadAbortException

            ' This narrower Catch must stay ahead of the general one. Otherwise a thread abort
            ' would be wrapped in an ApplicationException like any other error.
            Throw
            '*** Don't trap thread abort errors. ***

        Catch ex As Exception

            ' The message starts with the method label and table name, followed by the inner
            ' message. For example, a timeout gives "clsDbWorksheet_PurchaseOrder.GetDataSet:
            ' Error retrieving data from table "Worksheet_PurchaseOrder": " plus the timeout text.
            Throw New ApplicationException( _
                    "clsDbWorksheet_PurchaseOrder.GetDataSet: " & _
                        "Error retrieving data from table " & _
                        """Worksheet_PurchaseOrder"": " & ex.Message, _
                    ex)

        End Try

    End Function

    ''' <summary>
    ''' The result is always a new data set. When no row has that ID, the data set is still
    ''' returned, just without rows, rather than Nothing.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsWorksheet_PurchaseOrder

        '********************************************************************
        'Retrieve single record from table Worksheet_PurchaseOrder
        'whose field ID matches the unique id parameter supplied,
        'and return a dataset containing the record found.
        '********************************************************************

        Try

            ' This column list is repeated verbatim in every query of the file. A column added to
            ' or removed from the typed row must be changed in each copy to stay consistent.
            Dim strSQL As String = "SELECT " & _
                        "[ID], " & _
                        "[WorksheetID], " & _
                        "[ItemDescription], " & _
                        "[QuantityOrdered], " & _
                        "[ItemID], " & _
                        "[DetailID], " & _
                        "[OrderNumber], " & _
                        "[Price], " & _
                        "[StoreID], " & _
                        "[TaxRate], " & _
                        "[DBTimeStamp], " & _
                        "[SyncGuid] " & _
                "FROM [Worksheet_PurchaseOrder] " & _
                "WHERE [ID] = @ID"


            ' This overload owns its connection, so callers need not supply or open one.
            Using sqlConnection As New SqlClient.SqlConnection(g_strConnectionString)

                '*** Open connection. ***
                sqlConnection.Open()

                Using sqlCommand As New SqlClient.SqlCommand(strSQL, sqlConnection)

                    ' The ID is bound as a parameter, so any integer, including zero or a negative
                    ' one, simply yields no match rather than an error.
                    sqlCommand.Parameters.AddWithValue("@ID", intID)

                    Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                        ' A new data set per call means results of earlier calls are never mixed
                        ' into this one.
                        GetRecord = New clsDsWorksheet_PurchaseOrder
                        sqlDataAdapter.Fill(GetRecord, "Worksheet_PurchaseOrder")

                    End Using

                End Using

                '*** Close connection. ***
                sqlConnection.Close()

            End Using


        Catch exThread As Threading.ThreadAbortException

            ' The thread abort is rethrown unchanged and without the wrapping message.
            Throw
            '*** Don't trap thread abort errors. ***

        Catch ex As Exception

            ' The label is the same one used by the overload below, so the message alone does not
            ' tell which GetRecord overload failed.
            Throw New ApplicationException( _
                    "clsDbWorksheet_PurchaseOrder.GetRecord: " & _
                        "Error retrieving data from table " & _
                        """Worksheet_PurchaseOrder"": " & ex.Message, _
                    ex)

        End Try

    End Function

    ''' <summary>
    ''' Filters by any number of columns at once, all combined with AND, each compared with equality
    ''' regardless of the value's type.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsWorksheet_PurchaseOrder

        '********************************************************************
        'Retrieve records from table Worksheet_PurchaseOrder
        'whose fields match all parameters supplied.  All fields in the 
        'record must match the parameters supplied to be retrieved.
        'Return dataset containing the records found.
        '********************************************************************

        Try

            '*** Declare a working variable for SQL statement. ***
            Dim strSQL As String
            ' Each parameter name is both column and placeholder: "@StoreID" becomes "[StoreID] =
            ' @StoreID". With "@StoreID" and "@ItemID" the clause reads "WHERE [StoreID] =
            ' @StoreID AND [ItemID] = @ItemID". A name without a leading @ stops the method before
            ' any SQL runs. A Nothing entry fails on ParameterName and is wrapped like any other
            ' error.
            Dim sqlParameter As SqlClient.SqlParameter
            '*** Declare variable for building WHERE clause. ***
            Dim strWhere As New List(Of String)

            '*** Initialize SQL statement. ***
            strSQL = "SELECT " & _
                        "[ID], " & _
                        "[WorksheetID], " & _
                        "[ItemDescription], " & _
                        "[QuantityOrdered], " & _
                        "[ItemID], " & _
                        "[DetailID], " & _
                        "[OrderNumber], " & _
                        "[Price], " & _
                        "[StoreID], " & _
                        "[TaxRate], " & _
                        "[DBTimeStamp], " & _
                        "[SyncGuid] " & _
                        "FROM [Worksheet_PurchaseOrder]"

            '*** Check for parameters. ***
            For Each sqlParameter In aspParams

                '*** Validate parameter name. ***
                If sqlParameter.ParameterName.StartsWith("@") Then

                    '*** Add WHERE condition for parameters supplied. ***
                    strWhere.Add("[" & sqlParameter.ParameterName.Trim(New Char() {"@"c}) & "]" & " = " & sqlParameter.ParameterName)

                Else

                    '*** Bad parameter. ***
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParameter.ParameterName)

                End If

            Next

            '*** Check for any WHERE conditions. ***
            If strWhere.Count > 0 Then

                '*** Add WHERE clause to SQL statement. ***
                strSQL &= " WHERE " & String.Join(" AND ", strWhere.ToArray())

            End If


            ' With no parameters the WHERE clause is omitted and every row of the table is loaded.
            Using sqlConnection As New SqlClient.SqlConnection(g_strConnectionString)

                '*** Open connection. ***
                sqlConnection.Open()

                ' AddRange attaches the caller's own SqlParameter objects to this command, so the
                ' names validated above are exactly the ones the server binds.
                Using sqlCommand As New SqlClient.SqlCommand(strSQL, sqlConnection)

                    '*** Add parameters. ***
                    sqlCommand.Parameters.AddRange(aspParams)

                    Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                        ' Created only after the SQL and parameters are in place, so a bad
                        ' parameter name leaves nothing half-filled for the caller.
                        GetRecord = New clsDsWorksheet_PurchaseOrder
                        ' Rows land in the data set's Worksheet_PurchaseOrder table, matching the
                        ' name used by the other data set methods.
                        sqlDataAdapter.Fill(GetRecord, "Worksheet_PurchaseOrder")

                    End Using

                End Using

                '*** Close connection. ***
                sqlConnection.Close()

            End Using

        Catch exThread As Threading.ThreadAbortException

            ' The thread abort is passed on as is.
            Throw
            '*** Don't trap thread abort errors. ***

        Catch ex As Exception

            ' Any failure above, including the missing-@ error, reaches the caller under this
            ' GetRecord label.
            Throw New ApplicationException( _
                    "clsDbWorksheet_PurchaseOrder.GetRecord: " & _
                        "Error retrieving data from table " & _
                        """Worksheet_PurchaseOrder"": " & ex.Message, _
                    ex)

        End Try

    End Function

    ''' <summary>
    ''' Same as the ParamArray GetRecord, except that a parameter whose Value is a String is
    ''' compared with LIKE. The caller chooses the wildcards in the value itself.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsWorksheet_PurchaseOrder

        '********************************************************************
        'Retrieve records from table Worksheet_PurchaseOrder
        'whose fields match all parameters supplied.  Text parameters
        'are matched with LIKE, all others with equality.
        'Return dataset containing the records found.
        '********************************************************************

        Try

            '*** Declare a working variable for SQL statement. ***
            Dim strSQL As String
            ' The test is on the Value's runtime type, not on DbType. A String Value "%bolt%" on
            ' "@ItemDescription" yields "[ItemDescription] LIKE @ItemDescription" and matches any
            ' description containing bolt. Without % or _ in it, LIKE behaves much like equality.
            ' A Value of Nothing, DBNull or any number falls to the "=" branch.
            Dim sqlParameter As SqlClient.SqlParameter
            '*** Declare variable for building WHERE clause. ***
            Dim strWhere As New List(Of String)

            '*** Initialize SQL statement. ***
            strSQL = "SELECT " & _
                        "[ID], " & _
                        "[WorksheetID], " & _
                        "[ItemDescription], " & _
                        "[QuantityOrdered], " & _
                        "[ItemID], " & _
                        "[DetailID], " & _
                        "[OrderNumber], " & _
                        "[Price], " & _
                        "[StoreID], " & _
                        "[TaxRate], " & _
                        "[DBTimeStamp], " & _
                        "[SyncGuid] " & _
                        "FROM [Worksheet_PurchaseOrder]"

            '*** Check for parameters. ***
            For Each sqlParameter In aspParams

                '*** Validate parameter name. ***
                If sqlParameter.ParameterName.StartsWith("@") Then

                    '*** Check if the parameter is a string. If so, use LIKE rather
                    'than = for WHERE condition. ***
                    If TypeOf sqlParameter.Value Is String Then

                        '*** Add WHERE condition for text parameters supplied using LIKEs. ***
                        strWhere.Add("[" & sqlParameter.ParameterName.Trim(New Char() {"@"c}) & "]" & _
                            " LIKE " & sqlParameter.ParameterName)

                    Else

                        '*** Not a text parameter; use equality. ***
                        strWhere.Add("[" & sqlParameter.ParameterName.Trim(New Char() {"@"c}) & "]" & _
                            " = " & sqlParameter.ParameterName)

                    End If

                Else

                    '*** Bad parameter. ***
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParameter.ParameterName)

                End If

            Next

            '*** Check for any WHERE conditions. ***
            If strWhere.Count > 0 Then

                '*** Add WHERE clause to SQL statement. ***
                strSQL &= " WHERE " & String.Join(" AND ", strWhere.ToArray())

            End If


            ' Opens its own connection like the other data set methods; the built SQL and
            ' parameters are final by this point.
            Using sqlConnection As New SqlClient.SqlConnection(g_strConnectionString)

                '*** Open connection. ***
                sqlConnection.Open()

                ' The parameter values, wildcards included, travel as bound parameters rather than
                ' as SQL text.
                Using sqlCommand As New SqlClient.SqlCommand(strSQL, sqlConnection)

                    '*** Add parameters. ***
                    sqlCommand.Parameters.AddRange(aspParams)

                    ' The adapter uses the command only for this one Fill.
                    Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                        ' A new data set per call, returned even when no row matches.
                        GetRecordLike = New clsDsWorksheet_PurchaseOrder
                        sqlDataAdapter.Fill(GetRecordLike, "Worksheet_PurchaseOrder")

                    End Using

                End Using

                '*** Close connection. ***
                sqlConnection.Close()

            End Using

        Catch exThread As Threading.ThreadAbortException

            ' The thread abort is not wrapped.
            Throw
            '*** Don't trap thread abort errors. ***

        Catch ex As Exception

            ' Failures here carry the GetRecord label, not GetRecordLike, so callers searching
            ' messages should expect that label.
            Throw New ApplicationException( _
                    "clsDbWorksheet_PurchaseOrder.GetRecord: " & _
                        "Error retrieving data from table " & _
                        """Worksheet_PurchaseOrder"": " & ex.Message, _
                    ex)

        End Try

    End Function

#End Region

#Region "GetDataRow methods"

    ''' <summary>
    ''' Returns the first row the server sends for an unfiltered SELECT. With no ORDER BY, which row
    ''' that is is up to the server. On an empty table the function ends without assignment and
    ''' returns Nothing.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDbWorksheet_PurchaseOrder.clsDrWorksheet_PurchaseOrder

        ' The caller owns scConnection. This method never opens, closes or disposes it.
        Try

            ' Same column list as every other query here, so the result fits the typed table used
            ' below.
            Dim strSQL As String = "SELECT " & _
                        "[ID], " & _
                        "[WorksheetID], " & _
                        "[ItemDescription], " & _
                        "[QuantityOrdered], " & _
                        "[ItemID], " & _
                        "[DetailID], " & _
                        "[OrderNumber], " & _
                        "[Price], " & _
                        "[StoreID], " & _
                        "[TaxRate], " & _
                        "[DBTimeStamp], " & _
                        "[SyncGuid] " & _
                    "FROM [Worksheet_PurchaseOrder]"

            ' The command is bound to the caller's connection. If it is closed, Fill opens it and
            ' closes it again afterwards; if it is open, it stays open.
            Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                ' The adapter is disposed at End Using; the loaded rows remain in the table.
                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    ' A typed table is used so that its rows can be cast to the typed row class
                    ' below.
                    Using dt As New clsDtWorksheet_PurchaseOrder

                        ' Fill loads every row of the table even though only the first is kept, so
                        ' cost grows with table size.
                        sqlDataAdapter.Fill(dt)

                        ' Guards the empty case: Rows(0) on an empty table would throw. Skipping
                        ' it leaves the return value at Nothing.
                        If dt.Rows.Count > 0 Then

                            ' The cast relies on the typed table creating rows of the typed row
                            ' class. If it did not, an InvalidCastException would be raised and
                            ' wrapped below.
                            GetDataRow = CType(dt.Rows(0), clsDrWorksheet_PurchaseOrder)

                        End If

                    End Using

                End Using

            End Using

        Catch exThread As Threading.ThreadAbortException

            ' Thread aborts bypass the wrapping.
            Throw
            '*** Don't trap thread abort errors. ***

        Catch ex As Exception

            ' Errors from the caller's connection, for example a broken connection string, are
            ' reported under this GetDataRow label.
            Throw New ApplicationException( _
                    "clsDbWorksheet_PurchaseOrder.GetDataRow: " & _
                        "Error retrieving data from table " & _
                        """Worksheet_PurchaseOrder"": " & ex.Message, _
                    ex)

        End Try

    End Function

    ''' <summary>
    ''' Applies the equality filter built from the parameters and returns only the first matching
    ''' row, or Nothing when none match. No ORDER BY is sent, so among several matches which one is
    ''' first is up to the server.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbWorksheet_PurchaseOrder.clsDrWorksheet_PurchaseOrder

        Try

            '*** Declare working variables. ***
            Dim strSQL As String
            ' Filter clauses follow the same rule as the data set methods: "@WorksheetID" adds
            ' "[WorksheetID] = @WorksheetID", and several parameters are joined with AND. An empty
            ' call returns the table's first row, the same as the connection-only overload.
            Dim sqlParameter As SqlClient.SqlParameter
            '*** Declare variable for building WHERE clause. ***
            Dim strWhere As New List(Of String)

            '*** Initialize SQL statement. ***
            strSQL = "SELECT " & _
                        "[ID], " & _
                        "[WorksheetID], " & _
                        "[ItemDescription], " & _
                        "[QuantityOrdered], " & _
                        "[ItemID], " & _
                        "[DetailID], " & _
                        "[OrderNumber], " & _
                        "[Price], " & _
                        "[StoreID], " & _
                        "[TaxRate], " & _
                        "[DBTimeStamp], " & _
                        "[SyncGuid] " & _
                    "FROM [Worksheet_PurchaseOrder]"

            '*** Check for parameters. ***
            For Each sqlParameter In aspParams

                '*** Validate parameter name. ***
                If sqlParameter.ParameterName.StartsWith("@") Then

                    '*** Add WHERE condition for parameters supplied. ***
                    strWhere.Add("[" & sqlParameter.ParameterName.Trim(New Char() {"@"c}) & "]" & " = " & sqlParameter.ParameterName)

                Else

                    '*** Bad parameter. ***
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParameter.ParameterName)

                End If

            Next

            '*** Check for any WHERE conditions. ***
            If strWhere.Count > 0 Then

                '*** Add WHERE clause to SQL statement. ***
                strSQL &= " WHERE " & String.Join(" AND ", strWhere.ToArray())

            End If

            ' Runs on the caller's connection, with the same open and close behaviour of Fill as
            ' the unfiltered overload.
            Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                '*** Add parameters. ***
                sqlCommand.Parameters.AddRange(aspParams)

                ' Disposed with its Using block; nothing is kept between calls.
                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    ' A fresh typed table per call, so earlier results never leak into this one.
                    Using dt As New clsDtWorksheet_PurchaseOrder

                        ' All matching rows are loaded even though only one is returned.
                        sqlDataAdapter.Fill(dt)

                        ' Without this check, a filter that matches nothing would fail on Rows(0)
                        ' instead of returning Nothing.
                        If dt.Rows.Count > 0 Then

                            ' Only the first row is handed back; any further matches are dropped.
                            GetDataRow = CType(dt.Rows(0), clsDrWorksheet_PurchaseOrder)

                        End If

                    End Using

                End Using

            End Using

        Catch exThread As Threading.ThreadAbortException

            ' Passed on unchanged.
            Throw
            '*** Don't trap thread abort errors. ***

        Catch ex As Exception

            ' A missing-@ name or a bad column name both surface here, under the GetDataRow label.
            Throw New ApplicationException( _
                    "clsDbWorksheet_PurchaseOrder.GetDataRow: " & _
                        "Error retrieving data from table " & _
                        """Worksheet_PurchaseOrder"": " & ex.Message, _
                    ex)

        End Try

    End Function

    ''' <summary>
    ''' Same as the filtered GetDataRow, but String values are matched with LIKE, so the caller can
    ''' pass patterns such as "A%". The first row matching all conditions is returned, or Nothing.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbWorksheet_PurchaseOrder.clsDrWorksheet_PurchaseOrder

        Try

            '*** Declare working variables. ***
            Dim strSQL As String
            ' For "@OrderNumber" with Value "PO%" the clause is "[OrderNumber] LIKE @OrderNumber".
            ' For "@StoreID" with Value 3 it is "[StoreID] = @StoreID". Both are joined with AND
            ' when supplied together.
            Dim sqlParameter As SqlClient.SqlParameter
            '*** Declare variable for building WHERE clause. ***
            Dim strWhere As New List(Of String)

            '*** Initialize SQL statement. ***
            strSQL = "SELECT " & _
                        "[ID], " & _
                        "[WorksheetID], " & _
                        "[ItemDescription], " & _
                        "[QuantityOrdered], " & _
                        "[ItemID], " & _
                        "[DetailID], " & _
                        "[OrderNumber], " & _
                        "[Price], " & _
                        "[StoreID], " & _
                        "[TaxRate], " & _
                        "[DBTimeStamp], " & _
                        "[SyncGuid] " & _
                    "FROM [Worksheet_PurchaseOrder]"

            '*** Check for parameters. ***
            For Each sqlParameter In aspParams

                '*** Validate parameter name. ***
                If sqlParameter.ParameterName.StartsWith("@") Then

                    '*** Check if the parameter is a string. If so, use LIKE rather
                    'than = for WHERE condition. ***
                    If TypeOf sqlParameter.Value Is String Then

                        '*** Add WHERE condition for text parameters supplied using LIKEs. ***
                        strWhere.Add("[" & sqlParameter.ParameterName.Trim(New Char() {"@"c}) & "]" & _
                            " LIKE " & sqlParameter.ParameterName)

                    Else

                        '*** Not a text parameter; use equality. ***
                        strWhere.Add("[" & sqlParameter.ParameterName.Trim(New Char() {"@"c}) & "]" & _
                            " = " & sqlParameter.ParameterName)

                    End If

                Else

                    '*** Bad parameter. ***
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParameter.ParameterName)

                End If

            Next

            '*** Check for any WHERE conditions. ***
            If strWhere.Count > 0 Then

                '*** Add WHERE clause to SQL statement. ***
                strSQL &= " WHERE " & String.Join(" AND ", strWhere.ToArray())

            End If

            ' The caller's connection carries the query; this method does not manage its state.
            Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                '*** Add parameters. ***
                sqlCommand.Parameters.AddRange(aspParams)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    ' A new typed table whose rows can be cast to the typed row class.
                    Using dt As New clsDtWorksheet_PurchaseOrder

                        ' Every row matching the LIKE and equality conditions is loaded.
                        sqlDataAdapter.Fill(dt)

                        If dt.Rows.Count > 0 Then

                            ' A pattern matching many rows still yields a single row.
                            GetDataRowLike = CType(dt.Rows(0), clsDrWorksheet_PurchaseOrder)

                        End If

                    End Using

                End Using

            End Using

        Catch exThread As Threading.ThreadAbortException

            Throw
            '*** Don't trap thread abort errors. ***

        Catch ex As Exception

            ' Reported under the GetDataRow label, like the other row lookups.
            Throw New ApplicationException( _
                    "clsDbWorksheet_PurchaseOrder.GetDataRow: " & _
                        "Error retrieving data from table " & _
                        """Worksheet_PurchaseOrder"": " & ex.Message, _
                    ex)

        End Try

    End Function

    ''' <summary>
    ''' Looks up the row with the given ID on the caller's connection and returns it, or Nothing
    ''' when the ID is absent.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDbWorksheet_PurchaseOrder.clsDrWorksheet_PurchaseOrder

        Try

            ' The ID is the only filter; the result has at most the rows with that ID, of which
            ' the first is kept.
            Dim strSQL As String = "SELECT " & _
                        "[ID], " & _
                        "[WorksheetID], " & _
                        "[ItemDescription], " & _
                        "[QuantityOrdered], " & _
                        "[ItemID], " & _
                        "[DetailID], " & _
                        "[OrderNumber], " & _
                        "[Price], " & _
                        "[StoreID], " & _
                        "[TaxRate], " & _
                        "[DBTimeStamp], " & _
                        "[SyncGuid] " & _
                    "FROM [Worksheet_PurchaseOrder] " & _
                    "WHERE [ID] = @ID"

            Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                ' Bound as an int parameter from the Integer argument, so intID is never
                ' concatenated into the SQL text.
                sqlCommand.Parameters.AddWithValue("@ID", intID)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    Using dt As New clsDtWorksheet_PurchaseOrder

                        sqlDataAdapter.Fill(dt)

                        ' An ID with no row falls through and the function returns Nothing.
                        If dt.Rows.Count > 0 Then

                            ' The cast succeeds only because the table is the typed one created
                            ' above.
                            GetDataRow = CType(dt.Rows(0), clsDrWorksheet_PurchaseOrder)

                        End If

                    End Using

                End Using

            End Using

        Catch exThread As Threading.ThreadAbortException

            Throw
            '*** Don't trap thread abort errors. ***

        Catch ex As Exception

            ' Failures carry the GetDataRow label shared by all row lookups.
            Throw New ApplicationException( _
                    "clsDbWorksheet_PurchaseOrder.GetDataRow: " & _
                        "Error retrieving data from table " & _
                        """Worksheet_PurchaseOrder"": " & ex.Message, _
                    ex)

        End Try

    End Function

#End Region

#Region "GetDataTable methods"

    ''' <summary>
    ''' Loads the whole table into a new typed table on the caller's connection, in whatever order
    ''' the server returns it.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDbWorksheet_PurchaseOrder.clsDtWorksheet_PurchaseOrder

        Try

            ' No WHERE and no ORDER BY: every row is returned.
            Dim strSQL As String = "SELECT " & _
                        "[ID], " & _
                        "[WorksheetID], " & _
                        "[ItemDescription], " & _
                        "[QuantityOrdered], " & _
                        "[ItemID], " & _
                        "[DetailID], " & _
                        "[OrderNumber], " & _
                        "[Price], " & _
                        "[StoreID], " & _
                        "[TaxRate], " & _
                        "[DBTimeStamp], " & _
                        "[SyncGuid] " & _
                    "FROM [Worksheet_PurchaseOrder]"

            ' The caller owns scConnection, and Fill restores its open or closed state.
            Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    ' Created before Fill, so an empty table yields an empty typed table, not
                    ' Nothing.
                    GetDataTable = New clsDtWorksheet_PurchaseOrder
                    ' No table name is given here: the rows go straight into the typed table
                    ' instance.
                    sqlDataAdapter.Fill(GetDataTable)

                End Using

            End Using

        Catch exThread As Threading.ThreadAbortException

            Throw
            '*** Don't trap thread abort errors. ***

        Catch ex As Exception

            ' All GetDataTable variants share this label.
            Throw New ApplicationException( _
                    "clsDbWorksheet_PurchaseOrder.GetDataTable: " & _
                        "Error retrieving data from table " & _
                        """Worksheet_PurchaseOrder"": " & ex.Message, _
                    ex)

        End Try

    End Function

    ''' <summary>
    ''' Loads the whole table sorted by the caller's ORDER BY text. ORDER BY is always emitted, with
    ''' "(SELECT NULL)" when the text is blank. Unlike the filtered sort overloads, the keyword is
    ''' never dropped.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDbWorksheet_PurchaseOrder.clsDtWorksheet_PurchaseOrder

        Try

            '*** Reject ORDER BY text that could end or extend the statement. ***
            If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), cstrOrderByPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                ' Thrown inside the Try, so the caller sees it wrapped under the GetDataTable
                ' label.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            ' strOrderBy is joined in as raw SQL after the check above. A value like "[StoreID],
            ' [Price] DESC" sorts by store, then by price descending, provided the pattern accepts
            ' it.
            Dim strSQL As String = "SELECT " & _
                        "[ID], " & _
                        "[WorksheetID], " & _
                        "[ItemDescription], " & _
                        "[QuantityOrdered], " & _
                        "[ItemID], " & _
                        "[DetailID], " & _
                        "[OrderNumber], " & _
                        "[Price], " & _
                        "[StoreID], " & _
                        "[TaxRate], " & _
                        "[DBTimeStamp], " & _
                        "[SyncGuid] " & _
                    "FROM [Worksheet_PurchaseOrder] " & _
                    "ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    GetDataTableSort = New clsDtWorksheet_PurchaseOrder
                    ' The returned typed table keeps the server's row order as loaded.
                    sqlDataAdapter.Fill(GetDataTableSort)

                End Using

            End Using

        Catch exThread As Threading.ThreadAbortException

            Throw
            '*** Don't trap thread abort errors. ***

        Catch ex As Exception

            Throw New ApplicationException( _
                    "clsDbWorksheet_PurchaseOrder.GetDataTable: " & _
                        "Error retrieving data from table " & _
                        """Worksheet_PurchaseOrder"": " & ex.Message, _
                    ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns every row matching all parameters with equality, in a new typed table on the
    ''' caller's connection. No parameters means the whole table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbWorksheet_PurchaseOrder.clsDtWorksheet_PurchaseOrder

        Try

            '*** Declare working variables. ***
            Dim strSQL As String
            ' "@ItemID" becomes "[ItemID] = @ItemID". Each further parameter adds an AND
            ' condition, so every one must match for a row to be included.
            Dim sqlParameter As SqlClient.SqlParameter
            '*** Declare variable for building WHERE clause. ***
            Dim strWhere As New List(Of String)

            '*** Initialize SQL statement. ***
            strSQL = "SELECT " & _
                        "[ID], " & _
                        "[WorksheetID], " & _
                        "[ItemDescription], " & _
                        "[QuantityOrdered], " & _
                        "[ItemID], " & _
                        "[DetailID], " & _
                        "[OrderNumber], " & _
                        "[Price], " & _
                        "[StoreID], " & _
                        "[TaxRate], " & _
                        "[DBTimeStamp], " & _
                        "[SyncGuid] " & _
                    "FROM [Worksheet_PurchaseOrder]"

            '*** Check for parameters. ***
            For Each sqlParameter In aspParams

                '*** Validate parameter name. ***
                If sqlParameter.ParameterName.StartsWith("@") Then

                    '*** Add WHERE condition for parameters supplied. ***
                    strWhere.Add("[" & sqlParameter.ParameterName.Trim(New Char() {"@"c}) & "]" & " = " & sqlParameter.ParameterName)

                Else

                    '*** Bad parameter. ***
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParameter.ParameterName)

                End If

            Next

            '*** Check for any WHERE conditions. ***
            If strWhere.Count > 0 Then

                '*** Add WHERE clause to SQL statement. ***
                strSQL &= " WHERE " & String.Join(" AND ", strWhere.ToArray())

            End If

            ' The caller's SqlParameter objects are attached to this command as they are.
            Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                '*** Add parameters. ***
                sqlCommand.Parameters.AddRange(aspParams)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    GetDataTable = New clsDtWorksheet_PurchaseOrder
                    ' An unmatched filter gives an empty typed table rather than Nothing.
                    sqlDataAdapter.Fill(GetDataTable)

                End Using

            End Using

        Catch exThread As Threading.ThreadAbortException

            Throw
            '*** Don't trap thread abort errors. ***

        Catch ex As Exception

            ' Bad parameter names and server errors alike arrive under the GetDataTable label.
            Throw New ApplicationException( _
                    "clsDbWorksheet_PurchaseOrder.GetDataTable: " & _
                        "Error retrieving data from table " & _
                        """Worksheet_PurchaseOrder"": " & ex.Message, _
                    ex)

        End Try

    End Function

    ''' <summary>
    ''' Equality filter plus optional sort. The WHERE clause is built first and the ORDER BY
    ''' appended after it, matching SQL clause order. Here a blank strOrderBy omits ORDER BY
    ''' entirely instead of writing "(SELECT NULL)".
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbWorksheet_PurchaseOrder.clsDtWorksheet_PurchaseOrder

        Try

            '*** Declare working variables. ***
            Dim strSQL As String
            ' Names map to columns exactly as in the other filtered methods. A missing @ is
            ' rejected before the ORDER BY text is even examined.
            Dim sqlParameter As SqlClient.SqlParameter
            '*** Declare variable for building WHERE clause. ***
            Dim strWhere As New List(Of String)

            '*** Initialize SQL statement. ***
            strSQL = "SELECT " & _
                        "[ID], " & _
                        "[WorksheetID], " & _
                        "[ItemDescription], " & _
                        "[QuantityOrdered], " & _
                        "[ItemID], " & _
                        "[DetailID], " & _
                        "[OrderNumber], " & _
                        "[Price], " & _
                        "[StoreID], " & _
                        "[TaxRate], " & _
                        "[DBTimeStamp], " & _
                        "[SyncGuid] " & _
                    "FROM [Worksheet_PurchaseOrder]"

            '*** Check for parameters. ***
            For Each sqlParameter In aspParams

                '*** Validate parameter name. ***
                If sqlParameter.ParameterName.StartsWith("@") Then

                    '*** Add WHERE condition for parameters supplied. ***
                    strWhere.Add("[" & sqlParameter.ParameterName.Trim(New Char() {"@"c}) & "]" & " = " & sqlParameter.ParameterName)

                Else

                    '*** Bad parameter. ***
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParameter.ParameterName)

                End If

            Next

            '*** Check for any WHERE conditions. ***
            If strWhere.Count > 0 Then

                '*** Add WHERE clause to SQL statement. ***
                strSQL &= " WHERE " & String.Join(" AND ", strWhere.ToArray())

            End If
            '*** Reject ORDER BY text that could end or extend the statement. ***
            If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), cstrOrderByPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                ' Reached only after every parameter name has passed. The throw is inside the Try,
                ' so it is wrapped like the other errors.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            '*** Add ORDER BY clause to SQL statement. ***
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy

            ' The finished text reads, for example, "... FROM [Worksheet_PurchaseOrder] WHERE
            ' [StoreID] = @StoreID ORDER BY [Price]" for "@StoreID" and "[Price]", when the
            ' pattern accepts that sort text.
            Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                '*** Add parameters. ***
                sqlCommand.Parameters.AddRange(aspParams)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    GetDataTableSort = New clsDtWorksheet_PurchaseOrder
                    ' Rows arrive in the requested order, or in server order when no ORDER BY was
                    ' added.
                    sqlDataAdapter.Fill(GetDataTableSort)

                End Using

            End Using

        Catch exThread As Threading.ThreadAbortException

            Throw
            '*** Don't trap thread abort errors. ***

        Catch ex As Exception

            Throw New ApplicationException( _
                    "clsDbWorksheet_PurchaseOrder.GetDataTable: " & _
                        "Error retrieving data from table " & _
                        """Worksheet_PurchaseOrder"": " & ex.Message, _
                    ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns all rows matching every parameter, with LIKE for String values and equality for the
    ''' rest, as a new typed table on the caller's connection.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbWorksheet_PurchaseOrder.clsDtWorksheet_PurchaseOrder

        Try

            '*** Declare working variables. ***
            Dim strSQL As String
            ' A String Value "%widget%" on "@ItemDescription" yields "[ItemDescription] LIKE
            ' @ItemDescription". A Decimal Value on "@Price" yields "[Price] = @Price". The type
            ' test is on Value, so a string holding digits still uses LIKE.
            Dim sqlParameter As SqlClient.SqlParameter
            '*** Declare variable for building WHERE clause. ***
            Dim strWhere As New List(Of String)

            '*** Initialize SQL statement. ***
            strSQL = "SELECT " & _
                        "[ID], " & _
                        "[WorksheetID], " & _
                        "[ItemDescription], " & _
                        "[QuantityOrdered], " & _
                        "[ItemID], " & _
                        "[DetailID], " & _
                        "[OrderNumber], " & _
                        "[Price], " & _
                        "[StoreID], " & _
                        "[TaxRate], " & _
                        "[DBTimeStamp], " & _
                        "[SyncGuid] " & _
                    "FROM [Worksheet_PurchaseOrder]"

            '*** Check for parameters. ***
            For Each sqlParameter In aspParams

                '*** Validate parameter name. ***
                If sqlParameter.ParameterName.StartsWith("@") Then

                    '*** Check if the parameter is a string. If so, use LIKE rather
                    'than = for WHERE condition. ***
                    If TypeOf sqlParameter.Value Is String Then

                        '*** Add WHERE condition for text parameters supplied using LIKEs. ***
                        strWhere.Add("[" & sqlParameter.ParameterName.Trim(New Char() {"@"c}) & "]" & _
                            " LIKE " & sqlParameter.ParameterName)

                    Else

                        '*** Not a text parameter; use equality. ***
                        strWhere.Add("[" & sqlParameter.ParameterName.Trim(New Char() {"@"c}) & "]" & _
                            " = " & sqlParameter.ParameterName)

                    End If

                Else

                    '*** Bad parameter. ***
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParameter.ParameterName)

                End If

            Next

            '*** Check for any WHERE conditions. ***
            If strWhere.Count > 0 Then

                '*** Add WHERE clause to SQL statement. ***
                strSQL &= " WHERE " & String.Join(" AND ", strWhere.ToArray())

            End If

            ' Patterns are sent as parameter values; only the column names and placeholders appear
            ' in the SQL text.
            Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                '*** Add parameters. ***
                sqlCommand.Parameters.AddRange(aspParams)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    GetDataTableLike = New clsDtWorksheet_PurchaseOrder
                    ' A pattern that matches nothing gives an empty typed table.
                    sqlDataAdapter.Fill(GetDataTableLike)

                End Using

            End Using

        Catch exThread As Threading.ThreadAbortException

            Throw
            '*** Don't trap thread abort errors. ***

        Catch ex As Exception

            Throw New ApplicationException( _
                    "clsDbWorksheet_PurchaseOrder.GetDataTable: " & _
                        "Error retrieving data from table " & _
                        """Worksheet_PurchaseOrder"": " & ex.Message, _
                    ex)

        End Try

    End Function

    ''' <summary>
    ''' Combines the LIKE filter with the optional validated sort. WHERE is built first, then the
    ''' ORDER BY text is checked and appended only when it is not blank.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbWorksheet_PurchaseOrder.clsDtWorksheet_PurchaseOrder

        Try

            '*** Declare working variables. ***
            Dim strSQL As String
            ' Conditions are built as in GetDataTableLike. For example, "@OrderNumber" = "PO1%"
            ' with "@StoreID" = 2 gives "[OrderNumber] LIKE @OrderNumber AND [StoreID] =
            ' @StoreID".
            Dim sqlParameter As SqlClient.SqlParameter
            '*** Declare variable for building WHERE clause. ***
            Dim strWhere As New List(Of String)

            '*** Initialize SQL statement. ***
            strSQL = "SELECT " & _
                        "[ID], " & _
                        "[WorksheetID], " & _
                        "[ItemDescription], " & _
                        "[QuantityOrdered], " & _
                        "[ItemID], " & _
                        "[DetailID], " & _
                        "[OrderNumber], " & _
                        "[Price], " & _
                        "[StoreID], " & _
                        "[TaxRate], " & _
                        "[DBTimeStamp], " & _
                        "[SyncGuid] " & _
                    "FROM [Worksheet_PurchaseOrder]"

            '*** Check for parameters. ***
            For Each sqlParameter In aspParams

                '*** Validate parameter name. ***
                If sqlParameter.ParameterName.StartsWith("@") Then

                    '*** Check if the parameter is a string. If so, use LIKE rather
                    'than = for WHERE condition. ***
                    If TypeOf sqlParameter.Value Is String Then

                        '*** Add WHERE condition for text parameters supplied using LIKEs. ***
                        strWhere.Add("[" & sqlParameter.ParameterName.Trim(New Char() {"@"c}) & "]" & _
                            " LIKE " & sqlParameter.ParameterName)

                    Else

                        '*** Not a text parameter; use equality. ***
                        strWhere.Add("[" & sqlParameter.ParameterName.Trim(New Char() {"@"c}) & "]" & _
                            " = " & sqlParameter.ParameterName)

                    End If

                Else

                    '*** Bad parameter. ***
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParameter.ParameterName)

                End If

            Next

            '*** Check for any WHERE conditions. ***
            If strWhere.Count > 0 Then

                '*** Add WHERE clause to SQL statement. ***
                strSQL &= " WHERE " & String.Join(" AND ", strWhere.ToArray())

            End If
            '*** Reject ORDER BY text that could end or extend the statement. ***
            If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), cstrOrderByPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                ' As in the other sort methods, the throw is wrapped by the general Catch below.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            '*** Add ORDER BY clause to SQL statement. ***
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy

            ' The final SQL has the WHERE conditions, if any, followed by ORDER BY, if the text
            ' was not blank.
            Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                '*** Add parameters. ***
                sqlCommand.Parameters.AddRange(aspParams)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    GetDataTableLikeSort = New clsDtWorksheet_PurchaseOrder
                    ' The typed table holds the matching rows in the requested order.
                    sqlDataAdapter.Fill(GetDataTableLikeSort)

                End Using

            End Using

        Catch exThread As Threading.ThreadAbortException

            Throw
            '*** Don't trap thread abort errors. ***

        Catch ex As Exception

            ' Errors here also carry the GetDataTable label, so the message does not single out
            ' the Like or Sort variant.
            Throw New ApplicationException( _
                    "clsDbWorksheet_PurchaseOrder.GetDataTable: " & _
                        "Error retrieving data from table " & _
                        """Worksheet_PurchaseOrder"": " & ex.Message, _
                    ex)

        End Try

    End Function

#End Region

#End Region

End Class
