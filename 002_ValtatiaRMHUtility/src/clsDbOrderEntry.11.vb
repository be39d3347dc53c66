Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbOrderEntry

    ''' <summary>
    ''' Reads the rows whose [ID] equals intID, ordered by strOrderBy. The command has no
    ''' transaction, so SqlClient refuses to run it if scConnection has a pending local transaction.
    ''' In that case use the overload that takes stTransaction.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer)
        'Fill a data set with data retrievethough the primary key
        Try
            ' strOrderBy is appended as raw SQL text after ORDER BY, so it must be a valid sort
            ' list such as "[OrderID], [ID] DESC". An empty string leaves a bare ORDER BY and the
            ' query fails.
            Dim strSQL As String
            'define the sql statement
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy
            'define sql command object
            Using sqlCommand As New SqlCommand(strSQL, scConnection)
                'define the parameter for query
                sqlCommand.Parameters.AddWithValue("@ID", intID)
                Using sqlAdapter As New SqlDataAdapter(sqlCommand)
                    ' Fill opens scConnection if it is closed and closes it again afterwards; an
                    ' open connection is left open. Rows are added to any existing "OrderEntry"
                    ' table in the data set, which is not cleared first.
                    sqlAdapter.Fill(dsDataSet, "OrderEntry")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'rethrow the ThreadAbortException
            Throw
        Catch ex As Exception
            ' Every other failure is wrapped with the table name, and the original is kept as
            ' InnerException. ThreadAbortException is caught first so it reaches the caller as
            ' itself and is not wrapped.
            Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads every row of OrderEntry with no filter or sort. stTransaction may be Nothing when the
    ''' connection has no open transaction; if it has one, that transaction must be passed.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)
        'Fill a data set with all rows in the OrderEntry table
        Try
            Dim strSQL As String
            'define the sql select statement
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"
            'define sql command object
            Using sqlCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                'execute the select command object as a dataadapter
                Using sqlAdapter As New SqlDataAdapter(sqlCommand)
                    'define the fill method of dataadapter that fills the dataset
                    sqlAdapter.Fill(dsDataSet, "OrderEntry")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'rethrow the ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
    End Sub

    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)
        'Fill a data set with all rows in the OrderEntry table in the sort order passed in
        Try
            ' As in the other sort overloads, strOrderBy is raw SQL text and must not be empty.
            Dim strSQL As String
            'define the sql select statement
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry] ORDER BY " & strOrderBy
            'define sql command object
            Using sqlCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                'execute the select command object as a dataadapter
                Using sqlAdapter As New SqlDataAdapter(sqlCommand)
                    'define the fill method of dataadapter that fills the dataset
                    sqlAdapter.Fill(dsDataSet, "OrderEntry")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'rethrow the ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
    End Sub

    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        'Fill a data set with all rows that satisfy the passed in query parameters
        Try
            Dim strSQL As String
            Dim p As SqlParameter
            Dim colStatements As New List(Of String)
            'define the sql select statement
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"
            'if params were passed in
            For Each p In aspParams
                ' The parameter name does double duty. With '@' it is the placeholder in the text,
                ' and with '@' removed it is the column name, so it must start with '@' and the
                ' rest must match a column of OrderEntry.
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                ' Example: "@OrderID" gives "[OrderID] = @OrderID". Trim strips '@' from both ends
                ' of the name, not only the first character.
                colStatements.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
            Next
            ' WHERE is added only when there is at least one condition; a WHERE with nothing after
            ' it would be invalid SQL.
            If colStatements.Count > 0 Then
                ' Two parameters "@OrderID" and "@StoreID" give " WHERE [OrderID] = @OrderID AND
                ' [StoreID] = @StoreID".
                strSQL &= " WHERE " & Join(colStatements.ToArray(), " AND ")
            End If
            'define sql command object
            Using sqlCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                'add parameters
                sqlCommand.Parameters.AddRange(aspParams)
                'execute the select command object as a dataadapter
                Using sqlAdapter As New SqlDataAdapter(sqlCommand)
                    'define the fill method of dataadapter that fills the dataset
                    sqlAdapter.Fill(dsDataSet, "OrderEntry")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'rethrow the ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same filter as the exact-match Fill, followed by ORDER BY strOrderBy. The sort text comes
    ''' after the WHERE clause, so it must be a valid, non-empty sort list.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        'Fill a data set with all rows that satisfy the passed in query parameters
        Try
            Dim strSQL As String
            Dim p As SqlParameter
            Dim colStatements As New List(Of String)
            'define the sql select statement
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"
            'if params were passed in
            For Each p In aspParams
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                colStatements.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
            Next
            If colStatements.Count > 0 Then
                strSQL &= " WHERE " & Join(colStatements.ToArray(), " AND ")
            End If
            'sort by
            strSQL &= " ORDER BY " & strOrderBy
            'define sql command object
            Using sqlCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                'add parameters
                sqlCommand.Parameters.AddRange(aspParams)
                'execute the select command object as a dataadapter
                Using sqlAdapter As New SqlDataAdapter(sqlCommand)
                    'define the fill method of dataadapter that fills the dataset
                    sqlAdapter.Fill(dsDataSet, "OrderEntry")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'rethrow the ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Pattern-match filter: a parameter whose value is a String is compared with LIKE, and any
    ''' other value with =. The caller puts the wildcards (% or _) in the value; a string without
    ''' them matches like an equality test.
    ''' </summary>
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        'Fill a data set with all rows that satisfy the passed in query parameters
        Try
            Dim strSQL As String
            Dim p As SqlParameter
            Dim colStatements As New List(Of String)
            'define the sql select statement
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"
            'if params were passed in
            For Each p In aspParams
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                ' A Nothing or DBNull value is not a String, so it falls to the "=" branch.
                If TypeOf p.Value Is String Then
                    colStatements.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & p.ParameterName)
                Else
                    colStatements.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
                End If
            Next
            If colStatements.Count > 0 Then
                strSQL &= " WHERE " & Join(colStatements.ToArray(), " AND ")
            End If
            'define sql command object
            Using sqlCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                'add parameters
                sqlCommand.Parameters.AddRange(aspParams)
                'execute the select command object as a dataadapter
                Using sqlAdapter As New SqlDataAdapter(sqlCommand)
                    'define the fill method of dataadapter that fills the dataset
                    sqlAdapter.Fill(dsDataSet, "OrderEntry")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'rethrow the ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The pattern-match filter of FillLike followed by ORDER BY strOrderBy. The same rules on
    ''' parameter names, parameter reuse and sort text apply.
    ''' </summary>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        'Fill a data set with all rows that satisfy the passed in query parameters
        Try
            Dim strSQL As String
            Dim p As SqlParameter
            Dim colStatements As New List(Of String)
            'define the sql select statement
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"
            'if params were passed in
            For Each p In aspParams
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                If TypeOf p.Value Is String Then
                    colStatements.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & p.ParameterName)
                Else
                    colStatements.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
                End If
            Next
            If colStatements.Count > 0 Then
                strSQL &= " WHERE " & Join(colStatements.ToArray(), " AND ")
            End If
            'sort by
            strSQL &= " ORDER BY " & strOrderBy
            'define sql command object
            Using sqlCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                'add parameters
                sqlCommand.Parameters.AddRange(aspParams)
                'execute the select command object as a dataadapter
                Using sqlAdapter As New SqlDataAdapter(sqlCommand)
                    'define the fill method of dataadapter that fills the dataset
                    sqlAdapter.Fill(dsDataSet, "OrderEntry")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'rethrow the ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the first FillSort overload, but unsorted and run inside stTransaction.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)
        'Fill a data set with data retrievethough the primary key
        Try
            Dim strSQL As String
            'define the sql statement
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry] WHERE [ID] = @ID"
            'define sql command object
            Using sqlCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                'define the parameter for query
                sqlCommand.Parameters.AddWithValue("@ID", intID)
                Using sqlAdapter As New SqlDataAdapter(sqlCommand)
                    sqlAdapter.Fill(dsDataSet, "OrderEntry")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'rethrow the ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens its own connection from g_strConnectionString, so this delete commits on its own and
    ''' is not part of any transaction the caller holds. An ID with no row deletes nothing and
    ''' raises no error.
    ''' </summary>
    Friend Shared Sub Delete(ByVal intID As Integer)
        'deletes a record in the Table OrderEntry
        Try
            Dim strSQL As String
            'define the sql statement
            strSQL = "DELETE FROM [OrderEntry] WHERE [ID] = @ID"
            'define sql connection
            Using scConnection As New SqlConnection(g_strConnectionString)
                'open sql connection
                scConnection.Open()
                'define sql command object
                Using sqlCommand As New SqlCommand(strSQL, scConnection)
                    'define the parameter for query
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    'execute query
                    sqlCommand.ExecuteNonQuery()
                End Using
                'close database connection
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'rethrow the ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.Delete: Error deleting data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' With no parameters no WHERE clause is built, so every row of OrderEntry is deleted. Like
    ''' Delete(intID), this opens its own connection and runs outside any caller transaction.
    ''' </summary>
    Friend Shared Sub Delete(ByVal ParamArray aspParams() As SqlParameter)
        'Deletes all Order entries where the passed in query parameters match
        Try
            Dim strSQL As String
            Dim p As SqlParameter
            Dim colStatements As New List(Of String)
            'define the sql statement
            strSQL = "DELETE FROM [OrderEntry]"
            'define a sql connection
            Using scConnection As New SqlConnection(g_strConnectionString)
                'open sql connection
                scConnection.Open()
                'if params were passed in
                For Each p In aspParams
                    ' Same name rule as the fill filters: an '@' prefix for the placeholder, and
                    ' the remainder equal to a column name.
                    If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                    colStatements.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
                Next
                If colStatements.Count > 0 Then
                    strSQL &= " WHERE " & Join(colStatements.ToArray(), " AND ")
                End If
                'define sql command
                Using sqlCommand As New SqlCommand(strSQL, scConnection)
                    'add params to query
                    sqlCommand.Parameters.AddRange(aspParams)
                    'execute query
                    sqlCommand.ExecuteNonQuery()
                End Using
                'close sql connection
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'rethrow the ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.Delete: Error deleting data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' scConnection must already be open, since ExecuteNonQuery does not open it. The command has
    ''' no transaction, so a connection with a pending local transaction is refused.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)
        'deletes a record in the Table OrderEntry
        Try
            Dim strSQL As String
            'define the sql statement
            strSQL = "DELETE FROM [OrderEntry] WHERE [ID] = @ID"
            'define sql command object
            Using sqlCommand As New SqlCommand(strSQL, scConnection)
                'define the parameter for query
                sqlCommand.Parameters.AddWithValue("@ID", intID)
                'execute query
                sqlCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'rethrow the ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.Delete: Error deleting data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the caller's open connection. With no parameters it deletes every row of OrderEntry.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)
        'Deletes all Order entries where the passed in query parameters match
        Try
            Dim strSQL As String
            Dim p As SqlParameter
            Dim colStatements As New List(Of String)
            'define the sql statement
            strSQL = "DELETE FROM [OrderEntry]"
            'if params were passed in
            For Each p In aspParams
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                colStatements.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
            Next
            If colStatements.Count > 0 Then
                strSQL &= " WHERE " & Join(colStatements.ToArray(), " AND ")
            End If
            'define sql command
            Using sqlCommand As New SqlCommand(strSQL, scConnection)
                'add params to query
                sqlCommand.Parameters.AddRange(aspParams)
                'execute query
                sqlCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'rethrow the ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.Delete: Error deleting data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs inside stTransaction, so the delete is undone if the caller rolls that transaction
    ''' back.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)
        'deletes a record in the Table OrderEntry
        Try
            Dim strSQL As String
            'define the sql statement
            strSQL = "DELETE FROM [OrderEntry] WHERE [ID] = @ID"
            'define sql command object
            Using sqlCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                'define the parameter for query
                sqlCommand.Parameters.AddWithValue("@ID", intID)
                'execute query
                sqlCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'rethrow the ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.Delete: Error deleting data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Criteria delete inside stTransaction. An empty parameter list removes every row within that
    ''' transaction.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        'Deletes all Order entries where the passed in query parameters match
        Try
            Dim strSQL As String
            Dim p As SqlParameter
            Dim colStatements As New List(Of String)
            'define the sql statement
            strSQL = "DELETE FROM [OrderEntry]"
            'if params were passed in
            For Each p In aspParams
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                colStatements.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
            Next
            If colStatements.Count > 0 Then
                strSQL &= " WHERE " & Join(colStatements.ToArray(), " AND ")
            End If
            'define sql command
            Using sqlCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                'add params to query
                sqlCommand.Parameters.AddRange(aspParams)
                'execute query
                sqlCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'rethrow the ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.Delete: Error deleting data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts one order line on its own connection and returns the [ID] the server assigned to it.
    ''' [ID] is left out of the column list because the server generates it.
    ''' </summary>
    Friend Shared Function InsertOrderEntry(ByVal decCost As Decimal, ByVal intStoreID As Integer, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal decFullPrice As Decimal, ByVal shtPriceSource As Short, ByVal decPrice As Decimal, ByVal dblQuantityOnOrder As Double, ByVal intSalesRepID As Integer, ByVal intTaxable As Integer, ByVal intDetailID As Integer, ByVal strDescription As String, ByVal dblQuantityRTD As Double, ByVal dtLastUpdated As DateTime, ByVal strComment As String, ByVal intDiscountReasonCodeID As Integer, ByVal intReturnReasonCodeID As Integer, ByVal intTaxChangeReasonCodeID As Integer, ByVal dtTransactionTime As Nullable(Of DateTime), ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer, ByVal guidSyncGuid As Guid) As Integer
        'add a new record to the table OrderEntry
        Try
            Dim strSQL As String
            'define the sql insert statement
            strSQL = "INSERT INTO [OrderEntry] ([Cost], [StoreID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) VALUES (@Cost, @StoreID, @OrderID, @ItemID, @FullPrice, @PriceSource, @Price, @QuantityOnOrder, @SalesRepID, @Taxable, @DetailID, @Description, @QuantityRTD, @LastUpdated, @Comment, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"
            'define the sql connection
            Using scConnection As New SqlConnection(g_strConnectionString)
                'open the connection
                scConnection.Open()
                'define the sql command object
                Using sqlInsertCommand As New SqlCommand(strSQL, scConnection)
                    'define params to the insert query
                    sqlInsertCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                    sqlInsertCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    sqlInsertCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                    sqlInsertCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    sqlInsertCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                    sqlInsertCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                    sqlInsertCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                    sqlInsertCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                    sqlInsertCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                    sqlInsertCommand.Parameters.Add("@Taxable", SqlDbType.Int).Value = intTaxable
                    sqlInsertCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                    ' A Nothing string leaves the parameter value null, which SqlClient treats as
                    ' not supplied, so the insert fails. This applies to strDescription and
                    ' strComment; pass an empty string for no text.
                    sqlInsertCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    sqlInsertCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                    ' dtLastUpdated must lie within the SQL datetime range. DateTime.MinValue, the
                    ' default for a DateTime, lies outside it and the insert fails.
                    sqlInsertCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    sqlInsertCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    sqlInsertCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                    sqlInsertCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                    sqlInsertCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
                    ' A null parameter value would count as not supplied, so a TransactionTime
                    ' with no value is sent as DBNull to store NULL.
                    If Not dtTransactionTime.HasValue Then
                        sqlInsertCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = Global.System.DBNull.Value
                    Else
                        sqlInsertCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                    End If
                    sqlInsertCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                    sqlInsertCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                    sqlInsertCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                    'execute the insert query
                    sqlInsertCommand.ExecuteNonQuery()
                    'end the sql command
                End Using
                ' @@Identity is kept per connection, so this must run on the same connection as
                ' the insert. On a new connection it would not return this row's key.
                Using sqlIdentCommand As New SqlCommand("SELECT @@Identity", scConnection)
                    ' @@Identity comes back as a numeric value and CInt converts it, so a key
                    ' beyond the Integer range would overflow here. Assigning to the function name
                    ' sets the return value.
                    InsertOrderEntry = CInt(sqlIdentCommand.ExecuteScalar)
                End Using
                'close the sql connection
                scConnection.Close()
            End Using
        Catch ex As Exception
            ' Every failure, including the identity read, is wrapped with the table name, and the
            ' original is kept as InnerException.
            Throw New ApplicationException("clsDbOrderEntry.InsertOrderEntry: Error inserting record to table ""OrderEntry"": " & ex.Message, ex)
        End Try
    End Function

End Class
