Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbWorksheet_PurchaseOrder

#Region "Fill Methods"

    ''' <summary>
    '''		Retrieves all Worksheet_PurchaseOrder records and fills the specified DataSet object
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to fill</param>
    ''' <param name="strOrderBy">String to ORDER BY. Should correspond to columns in the SELECT clause. E.g. "Price DESC, ID ASC"</param>
    ''' <param name="scConnection">The connection to open the operation against.</param>
    Friend Shared Sub FillSort(ByVal dsDataSet As System.Data.DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection)

        ' strOrderBy is appended exactly as given, so it must be a valid ORDER BY list over the
        ' selected columns, e.g. "Price DESC, ID ASC". An empty or Nothing value leaves a bare
        ' "ORDER BY " at the end, and the resulting server error reaches the caller wrapped in an
        ' ApplicationException.
        Try

            'SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] 
            Dim strSQL As String = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder] ORDER BY " & strOrderBy

            Using cmd As SqlCommand = New SqlCommand(strSQL, scConnection)
                Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                    ' SqlDataAdapter.Fill opens the connection if it is closed and closes it again
                    ' afterwards. A connection that is already open is left open. Rows go into the
                    ' DataTable named Worksheet_PurchaseOrder, which is created if it is absent.
                    ' Repeated calls add rows to that table unless it has a primary key, in which
                    ' case matching rows are refreshed instead.
                    da.Fill(dsDataSet, "Worksheet_PurchaseOrder")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    '''		Retrieves Worksheet_PurchaseOrder records and fills the specified DataSet object.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to fill</param>
    ''' <param name="scConnection">The connection to open the operation against.</param>
    ''' <param name="aspParams">An array of SqlParameter objects to use as a WHERE clause</param>
    Friend Shared Sub Fill(ByVal dsDataSet As System.Data.DataSet, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

        ' Each parameter becomes an exact equality test, and the tests are joined with AND. With
        ' no parameters there is no WHERE clause and every row is returned. A ParamArray call with
        ' no arguments passes an empty array, not Nothing.
        Try

            Dim strSQL As String
            Dim arrWhere As New System.Collections.Generic.List(Of String)
            'SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] 
            strSQL = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"
            For Each spParam As SqlParameter In aspParams
                ' The parameter name does two jobs: it is the placeholder in the SQL text, and
                ' with the '@' removed it is the column name. Trim strips '@' from both ends of
                ' the name.
                If spParam.ParameterName.StartsWith("@") = False Then
                    ' This is thrown inside the Try, so the caller receives it wrapped a second
                    ' time by the catch below.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Use equals operator
                arrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' For example, "@WorksheetID" and "@StoreID" give " WHERE [WorksheetID] = @WorksheetID
            ' AND [StoreID] = @StoreID".
            If arrWhere.Count > 0 Then strSQL += " WHERE " & Join(arrWhere.ToArray, " AND ")

            Using cmd As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' The caller's own SqlParameter objects are attached here. ADO.NET lets a
                ' SqlParameter belong to only one parameter collection, so the same objects cannot
                ' be passed to a second call.
                cmd.Parameters.AddRange(aspParams)
                Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                    da.Fill(dsDataSet, "Worksheet_PurchaseOrder")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    '''		Retrieves Worksheet_PurchaseOrder records and fills the specified DataSet object.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to fill</param>
    ''' <param name="strOrderBy">String to ORDER BY. Should correspond to columns in the SELECT clause. E.g. "Price DESC, ID ASC"</param>
    ''' <param name="scConnection">The connection to open the operation against.</param>
    ''' <param name="aspParams">An array of SqlParameter objects to use as a WHERE clause</param>
    Friend Shared Sub FillSort(ByVal dsDataSet As System.Data.DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

        ' This works like the parameter Fill above, with a caller-supplied sort order added.
        Try

            Dim strSQL As String
            Dim arrWhere As New System.Collections.Generic.List(Of String)
            'SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] 
            strSQL = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Use equals operator
                arrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If arrWhere.Count > 0 Then strSQL += " WHERE " & Join(arrWhere.ToArray, " AND ")
            ' ORDER BY must come after WHERE, so the order string is appended last. It is inserted
            ' as written and must name selected columns.
            strSQL += " ORDER BY " & strOrderBy

            Using cmd As SqlCommand = New SqlCommand(strSQL, scConnection)
                cmd.Parameters.AddRange(aspParams)
                Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                    da.Fill(dsDataSet, "Worksheet_PurchaseOrder")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    '''		Retrieves Worksheet_PurchaseOrder records and fills the specified DataSet object.
    '''     Text values will be compared using LIKE
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to fill</param>
    ''' <param name="scConnection">The connection to open the operation against.</param>
    ''' <param name="aspParams">An array of SqlParameter objects to use as a WHERE clause</param>
    Friend Shared Sub FillLike(ByVal dsDataSet As System.Data.DataSet, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

        ' Only String values are compared with LIKE. The caller supplies any % or _ wildcards, and
        ' a string without them has to match the whole column value. Numbers, dates and other
        ' types use "=".
        Try

            Dim strSQL As String
            Dim arrWhere As New System.Collections.Generic.List(Of String)
            'SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] 
            strSQL = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' A DBNull value is not a String, so it takes the equals branch. Under SQL
                ' Server's default ANSI_NULLS setting, "[Column] = NULL" matches no rows.
                If TypeOf (spParam.Value) Is String Then
                    arrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If arrWhere.Count > 0 Then strSQL += " WHERE " & Join(arrWhere.ToArray, " AND ")
            Using cmd As SqlCommand = New SqlCommand(strSQL, scConnection)
                cmd.Parameters.AddRange(aspParams)
                Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                    da.Fill(dsDataSet, "Worksheet_PurchaseOrder")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    '''		Retrieves Worksheet_PurchaseOrder records and fills the specified DataSet object.
    '''     Text values will be compared using LIKE
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to fill</param>
    ''' <param name="strOrderBy">String to ORDER BY. Should correspond to columns in the SELECT clause. E.g. "Price DESC, ID ASC"</param>
    ''' <param name="scConnection">The connection to open the operation against.</param>
    ''' <param name="aspParams">An array of SqlParameter objects to use as a WHERE clause</param>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As System.Data.DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

        ' This uses the same LIKE-or-equals rule as FillLike, followed by the caller's ORDER BY
        ' text.
        Try

            Dim strSQL As String
            Dim arrWhere As New System.Collections.Generic.List(Of String)
            'SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] 
            strSQL = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf (spParam.Value) Is String Then
                    arrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If arrWhere.Count > 0 Then strSQL += " WHERE " & Join(arrWhere.ToArray, " AND ")
            ' The sort text is added after the WHERE clause. An empty value leaves "ORDER BY "
            ' with nothing after it, and the query fails.
            strSQL += " ORDER BY " & strOrderBy
            Using cmd As SqlCommand = New SqlCommand(strSQL, scConnection)
                cmd.Parameters.AddRange(aspParams)
                Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                    da.Fill(dsDataSet, "Worksheet_PurchaseOrder")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    '''		Retrieves the Worksheet_PurchaseOrder record that matches the specified primary key
    '''     and fills the specified DataSet object.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to fill</param>
    ''' <param name="scConnection">The connection to open the operation against.</param>
    ''' <param name="intID">The id for the requested records</param>
    Friend Shared Sub Fill(ByVal dsDataSet As System.Data.DataSet, ByVal scConnection As SqlConnection, ByVal intID As Integer)

        ' This selects rows whose ID equals intID. If nothing matches, no rows are added, and it
        ' is not treated as an error.
        Try

            'SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] 
            Dim strSQL As String = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder] WHERE [ID] = @ID"

            Using cmd As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' AddWithValue infers the SQL type from the Integer, so the value is sent as int.
                cmd.Parameters.AddWithValue("@ID", intID)
                Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                    da.Fill(dsDataSet, "Worksheet_PurchaseOrder")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    '''		Retrieves the Worksheet_PurchaseOrder record that matches the specified primary key
    '''     and fills the specified DataSet object.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to fill</param>
    ''' <param name="strOrderBy">String to ORDER BY. Should correspond to columns in the SELECT clause. E.g. "Price DESC, ID ASC"</param>
    ''' <param name="scConnection">The connection to open the operation against.</param>
    ''' <param name="intID">The id for the requested records</param>
    Friend Shared Sub FillSort(ByVal dsDataSet As System.Data.DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer)

        ' This filters on ID and then applies strOrderBy as written. The sort text is still
        ' required even though the filter is a single ID.
        Try

            'SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] 
            Dim strSQL As String = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder] WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using cmd As SqlCommand = New SqlCommand(strSQL, scConnection)
                cmd.Parameters.AddWithValue("@ID", intID)
                Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                    da.Fill(dsDataSet, "Worksheet_PurchaseOrder")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    '''		Retrieves all Worksheet_PurchaseOrder records additionally passing a SqlTransaction
    '''     object for executing the command.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to fill</param>
    ''' <param name="scConnection">The connection to open the operation against.</param>
    ''' <param name="stTransaction">The transaction to execute the command against</param>
    Friend Shared Sub Fill(ByVal dsDataSet As System.Data.DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)

        ' stTransaction must belong to scConnection. When a connection has a pending local
        ' transaction, SqlClient rejects any command on it that does not carry that transaction.
        ' Because the read runs inside the transaction, it sees changes made earlier in that same
        ' transaction that are not yet committed.
        Try

            'SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] 
            Dim strSQL As String = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"

            ' The transaction is passed to the command here. Opening and closing of the connection
            ' is still left to the adapter or the caller.
            Using cmd As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                    da.Fill(dsDataSet, "Worksheet_PurchaseOrder")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    '''		Retrieves all Worksheet_PurchaseOrder records additionally passing a SqlTransaction
    '''     object for executing the command.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to fill</param>
    ''' <param name="strOrderBy">String to ORDER BY. Should correspond to columns in the SELECT clause. E.g. "Price DESC, ID ASC"</param>
    ''' <param name="scConnection">The connection to open the operation against.</param>
    ''' <param name="stTransaction">The transaction to execute the command against</param>
    Friend Shared Sub FillSort(ByVal dsDataSet As System.Data.DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)

        ' This reads every row within stTransaction, sorted by strOrderBy. The same
        ' ordering-string rules apply as in the FillSort without a transaction.
        Try

            'SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] 
            Dim strSQL As String = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder] ORDER BY " & strOrderBy

            Using cmd As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                    da.Fill(dsDataSet, "Worksheet_PurchaseOrder")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    '''		Retrieves Worksheet_PurchaseOrder record(s) additionally passing a SqlTransaction
    '''     object for executing the command. Uses an array of SqlParameter objects as a WHERE
    '''     clause constraint.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to fill</param>
    ''' <param name="scConnection">The connection to open the operation against.</param>
    ''' <param name="stTransaction">The transaction to execute the command against</param>
    ''' <param name="aspParams">An array of SqlParameter objects to use as a WHERE clause</param>
    Friend Shared Sub Fill(ByVal dsDataSet As System.Data.DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)

        ' Equality filters are built from the parameter names as in Fill, and the command runs
        ' inside stTransaction. With no parameters every row is read within the transaction.
        Try

            Dim strSQL As String
            Dim arrWhere As New System.Collections.Generic.List(Of String)
            'SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] 
            strSQL = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Use equals operator
                arrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If arrWhere.Count > 0 Then strSQL += " WHERE " & Join(arrWhere.ToArray, " AND ")

            Using cmd As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                ' These parameter objects become owned by this command's collection, so they
                ' cannot be reused in another call.
                cmd.Parameters.AddRange(aspParams)
                Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                    da.Fill(dsDataSet, "Worksheet_PurchaseOrder")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    '''		Retrieves Worksheet_PurchaseOrder record(s) additionally passing a SqlTransaction
    '''     object for executing the command. Uses an array of SqlParameter objects as a WHERE
    '''     clause constraint.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to fill</param>
    ''' <param name="strOrderBy">String to ORDER BY. Should correspond to columns in the SELECT clause. E.g. "Price DESC, ID ASC"</param>
    ''' <param name="scConnection">The connection to open the operation against.</param>
    ''' <param name="stTransaction">The transaction to execute the command against</param>
    ''' <param name="aspParams">An array of SqlParameter objects to use as a WHERE clause</param>
    Friend Shared Sub FillSort(ByVal dsDataSet As System.Data.DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)

        ' This combines the parameter filter, the caller's ORDER BY text and stTransaction. The
        ' WHERE clause is built first because the sort text has to follow it.
        Try

            Dim strSQL As String
            Dim arrWhere As New System.Collections.Generic.List(Of String)
            'SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] 
            strSQL = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Use equals operator
                arrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If arrWhere.Count > 0 Then strSQL += " WHERE " & Join(arrWhere.ToArray, " AND ")
            strSQL += " ORDER BY " & strOrderBy

            Using cmd As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmd.Parameters.AddRange(aspParams)
                Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                    da.Fill(dsDataSet, "Worksheet_PurchaseOrder")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    '''		Retrieves Worksheet_PurchaseOrder record(s) additionally passing a SqlTransaction
    '''     object for executing the command. Uses an array of SqlParameter objects as a WHERE
    '''     clause constraint. Text values will be compared using LIKE
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to fill</param>
    ''' <param name="scConnection">The connection to open the operation against.</param>
    ''' <param name="stTransaction">The transaction to execute the command against</param>
    ''' <param name="aspParams">An array of SqlParameter objects to use as a WHERE clause</param>
    Friend Shared Sub FillLike(ByVal dsDataSet As System.Data.DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)

        ' Strings use LIKE and other values use "=", as in FillLike, with the command enlisted in
        ' stTransaction.
        Try

            Dim strSQL As String
            Dim arrWhere As New System.Collections.Generic.List(Of String)
            'SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] 
            strSQL = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' A DBNull value falls to the equals branch and matches no rows under the default
                ' ANSI_NULLS setting.
                If TypeOf (spParam.Value) Is String Then
                    arrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If arrWhere.Count > 0 Then strSQL += " WHERE " & Join(arrWhere.ToArray, " AND ")
            Using cmd As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmd.Parameters.AddRange(aspParams)
                Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                    da.Fill(dsDataSet, "Worksheet_PurchaseOrder")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    '''		Retrieves Worksheet_PurchaseOrder record(s) additionally passing a SqlTransaction
    '''     object for executing the command. Uses an array of SqlParameter objects as a WHERE
    '''     clause constraint. Text values will be compared using LIKE
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to fill</param>
    ''' <param name="strOrderBy">String to ORDER BY. Should correspond to columns in the SELECT clause. E.g. "Price DESC, ID ASC"</param>
    ''' <param name="scConnection">The connection to open the operation against.</param>
    ''' <param name="stTransaction">The transaction to execute the command against</param>
    ''' <param name="aspParams">An array of SqlParameter objects to use as a WHERE clause</param>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As System.Data.DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)

        ' This combines the LIKE-or-equals filter, the caller's ORDER BY text and stTransaction.
        Try

            Dim strSQL As String
            Dim arrWhere As New System.Collections.Generic.List(Of String)
            'SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] 
            strSQL = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf (spParam.Value) Is String Then
                    arrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If arrWhere.Count > 0 Then strSQL += " WHERE " & Join(arrWhere.ToArray, " AND ")
            strSQL += " ORDER BY " & strOrderBy
            Using cmd As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmd.Parameters.AddRange(aspParams)
                Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                    da.Fill(dsDataSet, "Worksheet_PurchaseOrder")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    '''		Retrieves Worksheet_PurchaseOrder record(s) additionally passing a SqlTransaction
    '''     object for executing the command. Retrieves record based on the supplied id
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to fill</param>
    ''' <param name="scConnection">The connection to open the operation against.</param>
    ''' <param name="stTransaction">The transaction to execute the command against</param>
    ''' <param name="intID">The id for the requested record</param>
    Friend Shared Sub Fill(ByVal dsDataSet As System.Data.DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)

        ' This reads by ID inside stTransaction, so it sees that transaction's own uncommitted
        ' inserts and updates for the row.
        Try

            'SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] 
            Dim strSQL As String = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder] WHERE [ID] = @ID"

            Using cmd As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmd.Parameters.AddWithValue("@ID", intID)
                Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                    da.Fill(dsDataSet, "Worksheet_PurchaseOrder")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region "Delete Methods"

    ''' <summary>
    '''		Deletes a record from the Worksheet_PurchaseOrder table by its primary key.
    ''' </summary>
    ''' <param name="intID">The id of the record to delete</param>
    Friend Shared Sub Delete(ByVal intID As Integer)

        ' This opens its own connection from g_strConnectionString, so the delete never joins a
        ' transaction the caller holds elsewhere. It commits on its own as soon as it runs.
        Try

            'DELETE FROM [Worksheet_PurchaseOrder] 
            Dim strSQL As String = "DELETE FROM [Worksheet_PurchaseOrder] WHERE [ID] = @ID"

            Using cn As SqlConnection = New SqlConnection(g_strConnectionString)
                cn.Open()

                Using cmd As SqlCommand = New SqlCommand(strSQL, cn)
                    cmd.Parameters.AddWithValue("@ID", intID)
                    ' The affected-row count is ignored. Deleting an ID that does not exist
                    ' completes without error.
                    cmd.ExecuteNonQuery()
                End Using

                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Delete: Error deleting data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    '''		Deletes records from the Worksheet_PurchaseOrder table by an array of SqlParameter.
    ''' </summary>
    ''' <param name="aspParams">An array of SqlParameter objects that make up the WHERE clause</param>
    Friend Shared Sub Delete(ByVal ParamArray aspParams() As SqlParameter)

        ' Each parameter becomes an equality test on the column of the same name, and the tests
        ' are joined with AND. With no parameters there is no WHERE clause, and the statement
        ' removes every row in the table.
        Try

            Dim strSQL As String
            Dim arrWhere As New System.Collections.Generic.List(Of String)
            'DELETE FROM [Worksheet_PurchaseOrder] 
            strSQL = "DELETE FROM [Worksheet_PurchaseOrder]"

            ' Like Delete by ID, this uses its own connection and autocommits, outside any caller
            ' transaction.
            Using cn As SqlConnection = New SqlConnection(g_strConnectionString)
                cn.Open()
                For Each spParam As SqlParameter In aspParams
                    ' The name check runs after the connection is open. A failure leaves the Using
                    ' block, which closes the connection, and the outer catch then wraps the
                    ' exception.
                    If spParam.ParameterName.StartsWith("@") = False Then
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                    End If
                    ' Use equals operator
                    arrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                Next
                ' For example, "@WorksheetID" set to 5 gives "DELETE FROM
                ' [Worksheet_PurchaseOrder] WHERE [WorksheetID] = @WorksheetID", which removes
                ' every line with that worksheet ID.
                If arrWhere.Count > 0 Then strSQL += " WHERE " & Join(arrWhere.ToArray, " AND ")

                Using cmd As SqlCommand = New SqlCommand(strSQL, cn)
                    ' The caller's SqlParameter objects join this command's collection and cannot
                    ' be added to another command afterwards.
                    cmd.Parameters.AddRange(aspParams)
                    ' The number of rows removed is discarded. A filter that matches nothing does
                    ' not raise an error.
                    cmd.ExecuteNonQuery()
                End Using

                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Delete: Error deleting data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    '''		Deletes a record from the Worksheet_PurchaseOrder table by its primary key.
    ''' </summary>
    ''' <param name="scConnection">The connection to open the operation against.</param>
    ''' <param name="intID">The id of the record to delete</param>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)

        ' ExecuteNonQuery does not open the connection, unlike the adapter fills, so scConnection
        ' must already be open. No transaction is set on the command, so SqlClient rejects the
        ' call if the connection has a pending local transaction.
        Try

            'DELETE FROM [Worksheet_PurchaseOrder] 
            Dim strSQL As String = "DELETE FROM [Worksheet_PurchaseOrder] WHERE [ID] = @ID"

            Using cmd As SqlCommand = New SqlCommand(strSQL, scConnection)
                cmd.Parameters.AddWithValue("@ID", intID)
                ' The row count is not returned. A missing ID completes silently.
                cmd.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Delete: Error deleting data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

End Class
