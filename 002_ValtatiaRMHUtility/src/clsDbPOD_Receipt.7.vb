Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbPOD_Receipt
    ''' <summary>
    ''' Retrieve the data from table "POD_Receipt" where the specified condition(s) are met.
    ''' </summary>
    '''
    ''' <param name="aspParams">
    ''' An array of ADO.NET SqlParameters to be used in the WHERE clause used to specify the
    ''' records to be retrieved. NOTE: The Name of each parameter should be the SAME as the
    ''' corresponding Column, and Name should be prefixed with "@".
    ''' </param>
    '''
    ''' <returns>
    ''' The retrieved data row, or Nothing if the data row was not found.
    ''' </returns>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDrPOD_Receipt
        ' Stays Nothing when no row matches the criteria, and that value is returned.
        Dim drRow As clsDrPOD_Receipt = Nothing

        ' Any failure in this block, including the '@' check, reaches the caller as an
        ' ApplicationException. That exception holds the original as InnerException and prefixes
        ' its message with the method name text.
        Try
            Dim strSQL As String
            Dim spCriteria As SqlParameter
            Dim lstCriteria As New List(Of String)

            ' Create the SQL and specify the columns and the parameters.
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

            ' Create the WHERE clause that matches parameter names with column names and the passed parameters.
            For Each spCriteria In aspParams
                ' The '@' check runs before any SQL is built or any connection is opened, so a bad
                ' name fails without touching the database.
                If Not spCriteria.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spCriteria.ParameterName)
                End If
                ' The column name is taken from the parameter name, so it must match a column of
                ' POD_Receipt exactly. Trim removes every leading and trailing '@'. For example,
                ' "@StoreID" becomes "[StoreID] = @StoreID".
                lstCriteria.Add("[" & spCriteria.ParameterName.Trim("@"c) & "] = " & spCriteria.ParameterName)
            Next

            ' Append the WHERE criteria to the select statement.
            If lstCriteria.Count > 0 Then
                ' Criteria are joined with AND, so a row must match all of them. Two parameters
                ' give " WHERE [StoreID] = @StoreID AND [Status] = @Status". With no parameters no
                ' WHERE is added, every row qualifies, and the first row of the whole table is
                ' returned.
                strSQL = strSQL & " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            ' Open the connection and execute the SQL statement.
            Using sqlConnection As New SqlConnection(g_strConnectionString)
                ' The connection is opened before Fill. Fill leaves a connection open if it was
                ' already open, and the Using blocks dispose everything even when Fill throws.
                sqlConnection.Open()

                Using sqlCommand As New SqlCommand(strSQL, sqlConnection)
                    ' Each SqlParameter in aspParams is attached to this command's parameter
                    ' collection. A SqlParameter that already belongs to another
                    ' SqlParameterCollection cannot be added again. Callers must therefore pass
                    ' new parameter objects on every call instead of reusing them.
                    sqlCommand.Parameters.AddRange(aspParams)

                    Using sqlAdapter As New SqlDataAdapter(sqlCommand)
                        Using dtRetrieved As New clsDtPOD_Receipt
                            sqlAdapter.Fill(dtRetrieved)
                            ' The query has no ORDER BY, so when several rows match, which one
                            ' comes back first is not fixed. The cast below goes through Object
                            ' and needs the rows of clsDtPOD_Receipt to be clsDrPOD_Receipt.
                            ' Otherwise it throws InvalidCastException, which is wrapped by the
                            ' Catch below.
                            If dtRetrieved.Rows.Count > 0 Then
                                ' Retrieve the data row now.
                                drRow = CType(CObj(dtRetrieved.Rows(0)), clsDrPOD_Receipt)
                            End If
                        End Using
                    End Using
                End Using

                ' Close runs only on success. When an exception is thrown, End Using disposes the
                ' connection instead.
                sqlConnection.Close()
            End Using

        Catch objException As Threading.ThreadAbortException
            ' ThreadAbortException is rethrown unchanged so that it is not wrapped as an
            ' ApplicationException like other errors.
            Throw

        Catch objException As Exception
            ' Note: Change the method name in the exception message below if the name is ever changed.
            Throw New System.ApplicationException("clsDbPOD_Receipt.GetDataRow: Error retrieving data from table ""POD_Receipt"": " & objException.Message, objException)

        End Try

        Return drRow
    End Function

    ''' <summary>
    ''' Retrieve the data from table "POD_Receipt" where the specified condition(s) are met using a
    ''' LIKE operator for String type parameters.
    ''' </summary>
    '''
    ''' <param name="aspParams">
    ''' An array of ADO.NET SqlParameters to be used in the WHERE clause used to specify the
    ''' records to be retrieved. NOTE: The Name of each parameter should be the SAME as the
    ''' corresponding Column, and Name should be prefixed with "@".
    ''' </param>
    '''
    ''' <returns>
    ''' The retrieved data row, or Nothing if the data row was not found.
    ''' </returns>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDrPOD_Receipt
        ' Only the first matching row is returned. A wildcard value can match many rows, and the
        ' query has no ORDER BY to decide which one comes first.
        Dim drRow As clsDrPOD_Receipt = Nothing

        Try
            Dim strSQL As String
            Dim spCriteria As SqlParameter
            Dim lstCriteria As New List(Of String)

            ' Create the SQL and specify the columns and the parameters.
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

            ' Create the WHERE clause that matches parameter names with column names and the passed parameters.
            For Each spCriteria In aspParams
                If Not spCriteria.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spCriteria.ParameterName)
                End If
                ' The test is on the parameter's Value, not its SqlDbType. Only a String value
                ' gets LIKE, so % and _ in it act as wildcards; for example, "PO%" matches every
                ' value starting with PO. DBNull, Nothing and non-string values fall back to =.
                If TypeOf spCriteria.Value Is String Then
                    lstCriteria.Add("[" & spCriteria.ParameterName.Trim("@"c) & "] LIKE " & spCriteria.ParameterName)
                Else
                    lstCriteria.Add("[" & spCriteria.ParameterName.Trim("@"c) & "] = " & spCriteria.ParameterName)
                End If
            Next

            ' Append the WHERE criteria to the select statement.
            If lstCriteria.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            ' Open the connection and execute the SQL statement.
            Using sqlConnection As New SqlConnection(g_strConnectionString)
                ' Same flow as GetDataRow. The connection is opened here and disposed by the Using
                ' block on every path.
                sqlConnection.Open()

                Using sqlCommand As New SqlCommand(strSQL, sqlConnection)
                    sqlCommand.Parameters.AddRange(aspParams)

                    Using sqlAdapter As New SqlDataAdapter(sqlCommand)
                        Using dtRetrieved As New clsDtPOD_Receipt
                            sqlAdapter.Fill(dtRetrieved)
                            If dtRetrieved.Rows.Count > 0 Then
                                ' Retrieve the data row now.
                                drRow = CType(CObj(dtRetrieved.Rows(0)), clsDrPOD_Receipt)
                            End If
                        End Using
                    End Using
                End Using

                sqlConnection.Close()
            End Using

        Catch objException As Threading.ThreadAbortException
            Throw

        Catch objException As Exception
            ' Note: Change the method name in the exception message below if the name is ever changed.
            Throw New System.ApplicationException("clsDbPOD_Receipt.GetDataRow: Error retrieving data from table ""POD_Receipt"": " & objException.Message, objException)

        End Try

        Return drRow
    End Function

    ''' <summary>
    ''' Retrieve a row from the table "POD_Receipt" where [ID] = the specified value.
    ''' </summary>
    '''
    ''' <param name="intID">
    ''' The existing database key to be used to retrieve the data row.
    ''' </param>
    '''
    ''' <returns>
    ''' The retrieved data row, or Nothing if the data row was not found.
    ''' </returns>
    Friend Shared Function GetDataRow(ByVal intID As System.Int32) As clsDrPOD_Receipt
        ' Stays Nothing when no row has this ID, and that is what the caller receives.
        Dim drRow As clsDrPOD_Receipt = Nothing

        Try
            Dim strSQL As String

            ' Create the SQL and specify the columns to be retrieved. A WHERE clause is used to choose
            ' the row to be retrieved.
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt] WHERE [ID] = @ID"

            ' Open the connection and execute the SQL statement.
            Using sqlConnection As New SqlConnection(g_strConnectionString)
                sqlConnection.Open()

                Using sqlCommand As New SqlCommand(strSQL, sqlConnection)
                    ' AddWithValue infers an Int parameter from the Int32 value. The name must
                    ' stay "@ID" to match the WHERE clause above.
                    sqlCommand.Parameters.AddWithValue("@ID", intID)

                    Using sqlAdapter As New SqlDataAdapter(sqlCommand)
                        Using dtRetrieved As New clsDtPOD_Receipt
                            sqlAdapter.Fill(dtRetrieved)
                            If dtRetrieved.Rows.Count > 0 Then
                                ' Retrieve the data row now.
                                drRow = CType(CObj(dtRetrieved.Rows(0)), clsDrPOD_Receipt)
                            End If
                        End Using
                    End Using
                End Using

                sqlConnection.Close()
            End Using

        Catch objException As Threading.ThreadAbortException
            Throw

        Catch objException As Exception
            ' Note: Change the method name in the exception message below if the name is ever changed.
            Throw New System.ApplicationException("clsDbPOD_Receipt.GetDataRow: Error retrieving data from table ""POD_Receipt"": " & objException.Message, objException)

        End Try

        Return drRow
    End Function

    ''' <summary>
    ''' Retrieve all rows from the table "POD_Receipt".
    ''' </summary>
    '''
    ''' <returns>
    ''' A data table containing the retrieved data rows.
    ''' </returns>
    Friend Shared Function GetDataTable() As clsDtPOD_Receipt
        ' dt is assigned only inside the Using blocks. Every failure path throws, so Return dt is
        ' reached only after dt has been created and filled.
        Dim dt As clsDtPOD_Receipt

        Try
            Dim strSQL As String

            ' Create the SQL and specify the columns to be retrieved.
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

            ' Open the connection and execute the SQL statement.
            Using sqlConnection As New SqlConnection(g_strConnectionString)
                sqlConnection.Open()

                Using sqlCommand As New SqlCommand(strSQL, sqlConnection)
                    Using sqlAdapter As New SqlDataAdapter(sqlCommand)
                        ' Create the DataTable instance.
                        dt = New clsDtPOD_Receipt

                        ' Execute the query, and load the result set into a DataTable.
                        sqlAdapter.Fill(dt)
                    End Using
                End Using

                sqlConnection.Close()
            End Using

        Catch objException As Threading.ThreadAbortException
            Throw

        Catch objException As Exception
            ' Note: Change the method name in the exception message below if the name is ever changed.
            Throw New System.ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & objException.Message, objException)

        End Try

        ' When the table holds no rows the result is an empty clsDtPOD_Receipt, never Nothing,
        ' unlike GetDataRow.
        Return dt
    End Function

    ''' <summary>
    ''' Retrieve all rows from the table "POD_Receipt" using the specified ORDER BY clause.
    ''' </summary>
    '''
    ''' <param name="strOrderBy">
    ''' An SQL ORDER BY clause to be applied to the data, such as "[ID] DESC" etc.
    ''' </param>
    '''
    ''' <returns>
    ''' A data table containing the retrieved data rows.
    ''' </returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As System.String) As clsDtPOD_Receipt
        ' strOrderBy is appended as raw SQL text after "ORDER BY", so it must be a sort list such
        ' as "[DatePosted] DESC, [ID]" without the keywords. An empty or Nothing value leaves
        ' "ORDER BY" with nothing after it, and the query fails with a wrapped error.
        Dim dt As clsDtPOD_Receipt

        Try
            Dim strSQL As String

            ' Create the SQL using the specified ORDER BY clause.
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt] ORDER BY " & strOrderBy

            ' Open the connection and execute the SQL statement.
            Using sqlConnection As New SqlConnection(g_strConnectionString)
                sqlConnection.Open()

                Using sqlCommand As New SqlCommand(strSQL, sqlConnection)
                    Using sqlAdapter As New SqlDataAdapter(sqlCommand)
                        ' Create the DataTable instance.
                        dt = New clsDtPOD_Receipt

                        ' Execute the query, and load the result set into a DataTable.
                        sqlAdapter.Fill(dt)
                    End Using
                End Using

                sqlConnection.Close()
            End Using

        Catch objException As Threading.ThreadAbortException
            Throw

        Catch objException As Exception
            ' Note: Change the method name in the exception message below if the name is ever changed.
            Throw New System.ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & objException.Message, objException)

        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Retrieve data from table "POD_Receipt" where the specified conditions are met.
    ''' </summary>
    '''
    ''' <param name="aspParams">
    ''' An array of ADO.NET SqlParameters to be used in the WHERE clause used to specify the
    ''' records to be retrieved. NOTE: The Name of each parameter should be the SAME as the
    ''' corresponding Column, and Name should be prefixed with "@".
    ''' </param>
    '''
    ''' <returns>
    ''' A data table containing the retrieved data rows.
    ''' </returns>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtPOD_Receipt
        ' Every criterion uses =, even for String values, so a value such as "PO%" matches only
        ' that literal text. GetDataTableLike is the variant that applies wildcards.
        Dim dt As clsDtPOD_Receipt

        Try
            Dim strSQL As String
            Dim spParameter As SqlParameter
            Dim lstCriteria As New List(Of String)

            ' Create the SQL and specify the columns and the parameters.
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

            ' Create the WHERE clause that matches parameter names with column names and the passed parameters.
            For Each spParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                lstCriteria.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
            Next

            ' Append the WHERE criteria to the Select statement.
            If lstCriteria.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            ' Open the connection and execute the SQL statement.
            Using sqlConnection As New SqlConnection(g_strConnectionString)
                ' Opened before Fill, so the adapter does not open or close the connection itself.
                ' The Using block still disposes it if Fill throws.
                sqlConnection.Open()

                Using sqlCommand As New SqlCommand(strSQL, sqlConnection)
                    sqlCommand.Parameters.AddRange(aspParams)

                    Using sqlAdapter As New SqlDataAdapter(sqlCommand)
                        ' Create the DataTable instance.
                        dt = New clsDtPOD_Receipt

                        ' Execute the query, and load the result set into a DataTable.
                        sqlAdapter.Fill(dt)
                    End Using
                End Using

                sqlConnection.Close()
            End Using

        Catch objException As Threading.ThreadAbortException
            Throw

        Catch objException As Exception
            ' Note: Change the method name in the exception message below if the name is ever changed.
            Throw New System.ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & objException.Message, objException)

        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Retrieve data from table "POD_Receipt" where the specified conditions are met, using the
    ''' specified ORDER BY clause.
    ''' </summary>
    '''
    ''' <param name="strOrderBy">
    ''' An SQL ORDER BY clause to be applied to the data, such as "[ID] DESC" etc.
    ''' </param>
    '''
    ''' <param name="aspParams">
    ''' An array of ADO.NET SqlParameters to be used in the WHERE clause used to specify the
    ''' records to be retrieved. NOTE: The Name of each parameter should be the SAME as the
    ''' corresponding Column, and Name should be prefixed with "@".
    ''' </param>
    '''
    ''' <returns>
    ''' A data table containing the retrieved data rows.
    ''' </returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As System.String, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtPOD_Receipt
        ' The WHERE clause is built first and ORDER BY is appended after it, because SQL requires
        ' that order. Criteria here always use =, even for String values.
        Dim dt As clsDtPOD_Receipt

        Try
            Dim strSQL As String
            Dim spParameter As SqlParameter
            Dim lstCriteria As New List(Of String)

            ' Create the SQL statement using the specified ORDER BY clause.
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

            ' Create the WHERE clause that matches parameter names with column names and the passed parameters.
            For Each spParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                lstCriteria.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
            Next

            ' Append the WHERE criteria to the Select statement.
            If lstCriteria.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            ' Append the ORDER BY clause.
            strSQL = strSQL & " ORDER BY " & strOrderBy

            ' Open the connection and execute the SQL statement.
            Using sqlConnection As New SqlConnection(g_strConnectionString)
                sqlConnection.Open()

                Using sqlCommand As New SqlCommand(strSQL, sqlConnection)
                    sqlCommand.Parameters.AddRange(aspParams)

                    Using sqlAdapter As New SqlDataAdapter(sqlCommand)
                        ' Create the DataTable instance.
                        dt = New clsDtPOD_Receipt

                        ' Execute the query, and load the result set into a DataTable.
                        sqlAdapter.Fill(dt)
                    End Using
                End Using

                sqlConnection.Close()
            End Using

        Catch objException As Threading.ThreadAbortException
            Throw

        Catch objException As Exception
            ' Note: Change the method name in the exception message below if the name is ever changed.
            Throw New System.ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & objException.Message, objException)

        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Retrieve data from table "POD_Receipt" where the specified conditions are met using a
    ''' LIKE operator for String type parameters.
    ''' </summary>
    '''
    ''' <param name="aspParams">
    ''' An array of ADO.NET SqlParameters to be used in the WHERE clause used to specify the
    ''' records to be retrieved. NOTE: The Name of each parameter should be the SAME as the
    ''' corresponding Column, and Name should be prefixed with "@".
    ''' </param>
    '''
    ''' <returns>
    ''' A data table containing the retrieved data rows.
    ''' </returns>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtPOD_Receipt
        ' With no parameters no WHERE is added and every row is returned. Each parameter still
        ' needs the leading '@' and a name matching a column.
        Dim dt As clsDtPOD_Receipt

        Try
            Dim strSQL As String
            Dim spParameter As SqlParameter
            Dim lstCriteria As New List(Of String)

            ' Create the SQL and specify the columns and the parameters.
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

            ' Create the WHERE clause that matches parameter names with column names and the passed parameters.
            For Each spParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                ' A String value gets LIKE, so its % and _ act as wildcards. DBNull, Nothing and
                ' non-string values use =.
                If TypeOf spParameter.Value Is String Then
                    lstCriteria.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
                Else
                    lstCriteria.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
                End If
            Next

            ' Append the WHERE criteria to the Select statement.
            If lstCriteria.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            ' Open the connection and execute the SQL statement.
            Using sqlConnection As New SqlConnection(g_strConnectionString)
                sqlConnection.Open()

                Using sqlCommand As New SqlCommand(strSQL, sqlConnection)
                    sqlCommand.Parameters.AddRange(aspParams)

                    Using sqlAdapter As New SqlDataAdapter(sqlCommand)
                        ' Create the DataTable instance.
                        dt = New clsDtPOD_Receipt

                        ' Execute the query, and load the result set into a DataTable.
                        sqlAdapter.Fill(dt)
                    End Using
                End Using

                sqlConnection.Close()
            End Using

        Catch objException As Threading.ThreadAbortException
            Throw

        Catch objException As Exception
            ' Note: Change the method name in the exception message below if the name is ever changed.
            Throw New System.ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & objException.Message, objException)

        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Retrieve data from table "POD_Receipt" where the specified conditions are met using a
    ''' LIKE operator for String type parameters, using the specified ORDER BY clause.
    ''' </summary>
    '''
    ''' <param name="strOrderBy">
    ''' An SQL ORDER BY clause to be applied to the data, such as "[ID] DESC" etc.
    ''' </param>
    '''
    ''' <param name="aspParams">
    ''' An array of ADO.NET SqlParameters to be used in the WHERE clause used to specify the
    ''' records to be retrieved. NOTE: The Name of each parameter should be the SAME as the
    ''' corresponding Column, and Name should be prefixed with "@".
    ''' </param>
    '''
    ''' <returns>
    ''' A data table containing the retrieved data rows.
    ''' </returns>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As System.String, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtPOD_Receipt
        ' The sort is applied to the rows left after the LIKE/= filter. An empty parameter list
        ' sorts the whole table.
        Dim dt As clsDtPOD_Receipt

        Try
            Dim strSQL As String
            Dim spParameter As SqlParameter
            Dim lstCriteria As New List(Of String)

            ' Create the SQL statement using the specified ORDER BY clause.
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

            ' Create the WHERE clause that matches parameter names with column names and the passed parameters.
            For Each spParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                ' A String value gets LIKE and any other value uses =. The ORDER BY text is
                ' appended only after the WHERE clause.
                If TypeOf spParameter.Value Is String Then
                    lstCriteria.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
                Else
                    lstCriteria.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
                End If
            Next

            ' Append the WHERE criteria to the Select statement.
            If lstCriteria.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            ' Append the ORDER BY clause.
            strSQL = strSQL & " ORDER BY " & strOrderBy

            ' Open the connection and execute the SQL statement.
            Using sqlConnection As New SqlConnection(g_strConnectionString)
                sqlConnection.Open()

                Using sqlCommand As New SqlCommand(strSQL, sqlConnection)
                    sqlCommand.Parameters.AddRange(aspParams)

                    Using sqlAdapter As New SqlDataAdapter(sqlCommand)
                        ' Create the DataTable instance.
                        dt = New clsDtPOD_Receipt

                        ' Execute the query, and load the result set into a DataTable.
                        sqlAdapter.Fill(dt)
                    End Using
                End Using

                sqlConnection.Close()
            End Using

        Catch objException As Threading.ThreadAbortException
            Throw

        Catch objException As Exception
            ' Note: Change the method name in the exception message below if the name is ever changed.
            Throw New System.ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & objException.Message, objException)

        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Retrieve a row from the table "POD_Receipt" where [ID] = the specified value.
    ''' </summary>
    '''
    ''' <param name="intID">
    ''' The existing database key to be used to retrieve the data row.
    ''' </param>
    '''
    ''' <returns>
    ''' A data table containing the retrieved data rows.
    ''' </returns>
    Friend Shared Function GetDataTable(ByVal intID As System.Int32) As clsDtPOD_Receipt
        ' No receipt with this ID yields a table with zero rows rather than Nothing.
        Dim dt As clsDtPOD_Receipt

        Try
            Dim strSQL As String

            ' Create the SQL and specify the columns to be retrieved. A WHERE clause is used to choose
            ' the row to be retrieved.
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt] WHERE [ID] = @ID"

            ' Open the connection and execute the SQL statement.
            Using sqlConnection As New SqlConnection(g_strConnectionString)
                sqlConnection.Open()

                Using sqlCommand As New SqlCommand(strSQL, sqlConnection)
                    sqlCommand.Parameters.AddWithValue("@ID", intID)

                    Using sqlAdapter As New SqlDataAdapter(sqlCommand)
                        ' Create the DataTable instance.
                        dt = New clsDtPOD_Receipt

                        ' Execute the query, and load the result set into a DataTable.
                        sqlAdapter.Fill(dt)
                    End Using
                End Using

                sqlConnection.Close()
            End Using

        Catch objException As Threading.ThreadAbortException
            Throw

        Catch objException As Exception
            ' Note: Change the method name in the exception message below if the name is ever changed.
            Throw New System.ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & objException.Message, objException)

        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Retrieve a row from the table "POD_Receipt" where [ID] = the specified value, using the specified ORDER BY clause.
    ''' </summary>
    '''
    ''' <param name="strOrderBy">
    ''' An SQL ORDER BY clause to be applied to the data, such as "[ID] DESC" etc.
    ''' </param>
    '''
    ''' <param name="intID">
    ''' The existing database key to be used to retrieve the data row.
    ''' </param>
    '''
    ''' <returns>
    ''' A data table containing the retrieved data rows.
    ''' </returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As System.String, ByVal intID As System.Int32) As clsDtPOD_Receipt
        ' The sort applies only to the rows whose ID equals intID.
        Dim dt As clsDtPOD_Receipt

        Try
            Dim strSQL As String

            ' Create the SQL and specify the columns to be retrieved. A WHERE clause is used to choose
            ' the row to be retrieved.
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt] WHERE [ID] = @ID ORDER BY " & strOrderBy

            ' Open the connection and execute the SQL statement.
            Using sqlConnection As New SqlConnection(g_strConnectionString)
                sqlConnection.Open()

                Using sqlCommand As New SqlCommand(strSQL, sqlConnection)
                    sqlCommand.Parameters.AddWithValue("@ID", intID)

                    Using sqlAdapter As New SqlDataAdapter(sqlCommand)
                        ' Create the DataTable instance.
                        dt = New clsDtPOD_Receipt

                        ' Execute the query, and load the result set into a DataTable.
                        sqlAdapter.Fill(dt)
                    End Using
                End Using

                sqlConnection.Close()
            End Using

        Catch objException As Threading.ThreadAbortException
            Throw

        Catch objException As Exception
            ' Note: Change the method name in the exception message below if the name is ever changed.
            Throw New System.ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & objException.Message, objException)

        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Retrieve all rows from the table "POD_Receipt".
    ''' </summary>
    '''
    ''' <returns>
    ''' A data set containing the retrieved data rows.
    ''' </returns>
    Friend Shared Function GetDataSet() As clsDsPOD_Receipt
        ' Fill(ds, "POD_Receipt") loads the rows into the data set's table named POD_Receipt, and
        ' adds a table by that name if the data set has none.
        Dim ds As clsDsPOD_Receipt

        Try
            Dim strSQL As String

            ' Create the SQL and specify the columns to be retrieved.
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

            ' Open the connection.
            Using sqlConnection As New SqlConnection(g_strConnectionString)
                sqlConnection.Open()

                ' Create the SqlCommand.
                Using sqlCommand As New SqlCommand(strSQL, sqlConnection)

                    ' Create the SqlAdapter.
                    Using sqlAdapter As New SqlDataAdapter(sqlCommand)

                        ' Create the DataSet instance.
                        ds = New clsDsPOD_Receipt

                        ' Execute the query, and load the result set into the DataSet.
                        sqlAdapter.Fill(ds, "POD_Receipt")
                    End Using
                End Using

                sqlConnection.Close()
            End Using

        Catch objException As Threading.ThreadAbortException
            Throw

        Catch objException As Exception
            ' Note: Change the method name in the exception message below if the name is ever changed.
            Throw New System.ApplicationException("clsDbPOD_Receipt.GetDataSet: Error retrieving data from table ""POD_Receipt"": " & objException.Message, objException)

        End Try

        Return ds
    End Function


End Class
