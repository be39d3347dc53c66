Partial Friend NotInheritable Class clsDbTransactionEntry
#Region " Public Shared Methods "

#Region "   GetDataSetSort"

    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsTransactionEntry
        ' The column list below is repeated word for word in all thirteen methods of this class,
        ' so adding, renaming or removing a column means editing every copy, or different methods
        ' will return different column sets for the same table.
        Try

            'Modified 06/14/2006 to include Voucher fields as per Work Order 949
            'Modified 07/19/2006 to include SyncGuid as per Work Order 944
            'Modified 11/30/2006 to include IsAddMoney field as per Work Order 979
            Dim strSQL As String = "" _
                & "SELECT" _
                & " [Commission]" _
                & ", [Cost]" _
                & ", [FullPrice]" _
                & ", [StoreID]" _
                & ", [ID]" _
                & ", [TransactionNumber]" _
                & ", [ItemID]" _
                & ", [Price]" _
                & ", [PriceSource]" _
                & ", [Quantity]" _
                & ", [SalesRepID]" _
                & ", [Taxable]" _
                & ", [DetailID]" _
                & ", [Comment]" _
                & ", [DBTimeStamp]" _
                & ", [DiscountReasonCodeID]" _
                & ", [ReturnReasonCodeID]" _
                & ", [TaxChangeReasonCodeID]" _
                & ", [SalesTax]" _
                & ", [QuantityDiscountID]" _
                & ", [ItemType]" _
                & ", [ComputedQuantity]" _
                & ", [TransactionTime]" _
                & ", [IsAddMoney]" _
                & ", [VoucherID]" _
                & ", [SyncGuid]" _
                & " FROM [TransactionEntry]"

            ' Each parameter adds one condition. The loop reads only the names; the values reach
            ' the server separately, as real SQL parameters, once AddRange attaches them to the
            ' command further down.
            Dim objParameter As SqlClient.SqlParameter
            Dim lstWhere As New List(Of String)
            For Each objParameter In aspParams
                ' The leading '@' is required because the same name is used both as the
                ' placeholder in the SQL text and as the parameter's name on the command. This
                ' exception is raised inside the Try, so the caller gets it wrapped by the general
                ' Catch below, with the text "clsDbTransactionEntry.GetDataSet: Error retrieving
                ' data ..." ahead of this message.
                If Not objParameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParameter.ParameterName)
                ' Trim("@"c) strips '@' from both ends of the name to get the column, so "@ItemID"
                ' becomes "[ItemID] = @ItemID". Apart from the '@', the name must match a
                ' TransactionEntry column exactly, or the server reports an invalid column.
                lstWhere.Add("[" & objParameter.ParameterName.Trim("@"c) & "] = " & objParameter.ParameterName)
            Next
            ' Join puts " AND " only between conditions: "@StoreID" and "@ItemID" give " WHERE
            ' [StoreID] = @StoreID AND [ItemID] = @ItemID". When aspParams is empty the count is
            ' zero and no WHERE is added, so every row is read.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' strOrderBy goes in as raw SQL after the WHERE, so it must be a complete sort list
            ' such as "[TransactionTime] DESC, [ID]". An empty or Nothing value leaves a bare
            ' ORDER BY that the server rejects, and that error reaches the caller as the wrapped
            ' ApplicationException.
            strSQL &= " ORDER BY " & strOrderBy

            ' Passing stTransaction enlists the command in the caller's transaction. The caller
            ' keeps ownership of both connection and transaction; this method neither commits,
            ' rolls back nor closes them.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' AddRange attaches the caller's own parameter objects to this command. A
                ' SqlParameter can belong to only one parameter collection, so callers should
                ' build new parameter objects for each call rather than reuse them.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' The function name serves as the result variable. A new dataset is created on
                    ' every call, so the results of separate calls never share rows.
                    GetDataSetSort = New clsDsTransactionEntry
                    ' Rows go into the "TransactionEntry" table of the new dataset. If nothing
                    ' matches, that table is empty, but the function still returns a dataset
                    ' rather than Nothing.
                    sdaDataAdapter.Fill(GetDataSetSort, "TransactionEntry")
                End Using
            End Using

        Catch eEx As Threading.ThreadAbortException
            ' Rethrowing ThreadAbortException unchanged keeps a thread abort from being reported
            ' as a data error by the wrapping Catch below.
            Throw

        Catch eEx As Exception
            ' The original exception is kept as InnerException and its message is appended after a
            ' fixed prefix. Several GetDataSet* methods use this same prefix, so the inner
            ' exception and stack trace are what tell them apart.
            Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & eEx.Message, eEx)
        End Try
    End Function

#End Region

#Region "   GetDataSetLike"

    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsTransactionEntry
        ' Uses the same 26-column SELECT as the other methods; keep it in step with them.
        Try

            'Modified 06/14/2006 to include Voucher fields as per Work Order 949
            'Modified 07/19/2006 to include SyncGuid as per Work Order 944
            'Modified 11/30/2006 to include IsAddMoney field as per Work Order 979
            Dim strSQL As String = "" _
                & "SELECT" _
                & " [Commission]" _
                & ", [Cost]" _
                & ", [FullPrice]" _
                & ", [StoreID]" _
                & ", [ID]" _
                & ", [TransactionNumber]" _
                & ", [ItemID]" _
                & ", [Price]" _
                & ", [PriceSource]" _
                & ", [Quantity]" _
                & ", [SalesRepID]" _
                & ", [Taxable]" _
                & ", [DetailID]" _
                & ", [Comment]" _
                & ", [DBTimeStamp]" _
                & ", [DiscountReasonCodeID]" _
                & ", [ReturnReasonCodeID]" _
                & ", [TaxChangeReasonCodeID]" _
                & ", [SalesTax]" _
                & ", [QuantityDiscountID]" _
                & ", [ItemType]" _
                & ", [ComputedQuantity]" _
                & ", [TransactionTime]" _
                & ", [IsAddMoney]" _
                & ", [VoucherID]" _
                & ", [SyncGuid]" _
                & " FROM [TransactionEntry]"

            Dim objParameter As SqlClient.SqlParameter
            Dim lstWhere As New List(Of String)
            For Each objParameter In aspParams
                If Not objParameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParameter.ParameterName)
                ' The choice depends on the runtime type of Value, not on SqlDbType. A parameter
                ' created with a string value uses LIKE whatever the column type, and a DBNull or
                ' Nothing value falls through to "=".
                If TypeOf objParameter.Value Is String Then
                    lstWhere.Add("[" & objParameter.ParameterName.Trim("@"c) & "] LIKE " & objParameter.ParameterName)
                Else
                    lstWhere.Add("[" & objParameter.ParameterName.Trim("@"c) & "] = " & objParameter.ParameterName)
                End If
            Next
            ' Example: {"@Comment" = "%void%", "@StoreID" = 3} gives " WHERE [Comment] LIKE
            ' @Comment AND [StoreID] = @StoreID"; with no parameters no filter is added.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Runs on the caller's connection and inside the caller's transaction, which stay open
            ' and uncommitted afterwards, as in GetDataSetSort.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' These parameter objects now belong to this command's collection, so create new
                ' ones for any later call.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' A new dataset per call, as in the other GetDataSet* methods.
                    GetDataSetLike = New clsDsTransactionEntry
                    sdaDataAdapter.Fill(GetDataSetLike, "TransactionEntry")
                End Using
            End Using

        Catch eEx As Threading.ThreadAbortException
            Throw

        Catch eEx As Exception
            ' Uses the same message prefix as GetDataSet, with the original exception kept as
            ' InnerException.
            Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & eEx.Message, eEx)
        End Try
    End Function

#End Region

#Region "   GetLikeDataSetSort"

    ''' <summary>
    ''' Combines GetDataSetLike's filtering, LIKE for string values and "=" otherwise, with
    ''' GetDataSetSort's raw ORDER BY, on the caller's connection and transaction.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsTransactionEntry
        Try

            'Modified 06/14/2006 to include Voucher fields as per Work Order 949
            'Modified 07/19/2006 to include SyncGuid as per Work Order 944
            'Modified 11/30/2006 to include IsAddMoney field as per Work Order 979
            Dim strSQL As String = "" _
                & "SELECT" _
                & " [Commission]" _
                & ", [Cost]" _
                & ", [FullPrice]" _
                & ", [StoreID]" _
                & ", [ID]" _
                & ", [TransactionNumber]" _
                & ", [ItemID]" _
                & ", [Price]" _
                & ", [PriceSource]" _
                & ", [Quantity]" _
                & ", [SalesRepID]" _
                & ", [Taxable]" _
                & ", [DetailID]" _
                & ", [Comment]" _
                & ", [DBTimeStamp]" _
                & ", [DiscountReasonCodeID]" _
                & ", [ReturnReasonCodeID]" _
                & ", [TaxChangeReasonCodeID]" _
                & ", [SalesTax]" _
                & ", [QuantityDiscountID]" _
                & ", [ItemType]" _
                & ", [ComputedQuantity]" _
                & ", [TransactionTime]" _
                & ", [IsAddMoney]" _
                & ", [VoucherID]" _
                & ", [SyncGuid]" _
                & " FROM [TransactionEntry]"

            Dim objParameter As SqlClient.SqlParameter
            Dim lstWhere As New List(Of String)
            For Each objParameter In aspParams
                If Not objParameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParameter.ParameterName)
                ' The runtime type of the value decides between LIKE and "=", as in
                ' GetDataSetLike.
                If TypeOf objParameter.Value Is String Then
                    lstWhere.Add("[" & objParameter.ParameterName.Trim("@"c) & "] LIKE " & objParameter.ParameterName)
                Else
                    lstWhere.Add("[" & objParameter.ParameterName.Trim("@"c) & "] = " & objParameter.ParameterName)
                End If
            Next
            ' The WHERE has to be appended before the ORDER BY because SQL requires WHERE to come
            ' first; swapping these two concatenations would produce SQL the server rejects.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Raw sort text, as in GetDataSetSort; it must be a valid, non-empty ORDER BY list.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' The caller's parameter objects are attached here and carry the values and
                ' patterns named in the WHERE text.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    GetDataSetLikeSort = New clsDsTransactionEntry
                    sdaDataAdapter.Fill(GetDataSetLikeSort, "TransactionEntry")
                End Using
            End Using

        Catch eEx As Threading.ThreadAbortException
            Throw

        Catch eEx As Exception
            ' The failure is wrapped with the GetDataSet prefix, and the original error is kept as
            ' InnerException.
            Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & eEx.Message, eEx)
        End Try
    End Function

#End Region

#Region "   Get Dataset by record ID"

    ''' <summary>
    ''' Reads the rows whose [ID] equals intID into a new dataset, using a fixed WHERE instead of a
    ''' parameter list. An unknown ID gives an empty "TransactionEntry" table, not an error, so
    ''' callers should check the row count before reading row 0.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsTransactionEntry
        Try

            'Modified 06/14/2006 to include Voucher fields as per Work Order 949
            'Modified 07/19/2006 to include SyncGuid as per Work Order 944
            'Modified 11/30/2006 to include IsAddMoney field as per Work Order 979
            Dim strSQL As String = "" _
                & "SELECT" _
                & " [Commission]" _
                & ", [Cost]" _
                & ", [FullPrice]" _
                & ", [StoreID]" _
                & ", [ID]" _
                & ", [TransactionNumber]" _
                & ", [ItemID]" _
                & ", [Price]" _
                & ", [PriceSource]" _
                & ", [Quantity]" _
                & ", [SalesRepID]" _
                & ", [Taxable]" _
                & ", [DetailID]" _
                & ", [Comment]" _
                & ", [DBTimeStamp]" _
                & ", [DiscountReasonCodeID]" _
                & ", [ReturnReasonCodeID]" _
                & ", [TaxChangeReasonCodeID]" _
                & ", [SalesTax]" _
                & ", [QuantityDiscountID]" _
                & ", [ItemType]" _
                & ", [ComputedQuantity]" _
                & ", [TransactionTime]" _
                & ", [IsAddMoney]" _
                & ", [VoucherID]" _
                & ", [SyncGuid]" _
                & " FROM [TransactionEntry]" _
                & " WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' AddWithValue infers SqlDbType.Int from the Integer argument. The name "@ID" must
                ' stay identical to the placeholder in the fixed WHERE text above.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    GetDataSet = New clsDsTransactionEntry
                    ' Loads the matching rows into the new dataset's "TransactionEntry" table; if
                    ' nothing matches, that table is empty.
                    sdaDataAdapter.Fill(GetDataSet, "TransactionEntry")
                End Using
            End Using

        Catch eEx As Threading.ThreadAbortException
            Throw

        Catch eEx As Exception
            ' Failures are reported with the GetDataSet prefix, and the original error is kept as
            ' InnerException.
            Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & eEx.Message, eEx)
        End Try
    End Function

#End Region

#Region "   GetRecord"

    ''' <summary>
    ''' Runs exactly the same query as GetDataSet(scConnection, stTransaction, intID); only the
    ''' error-message prefix differs, naming GetRecord.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsTransactionEntry
        Try

            'Modified 06/14/2006 to include Voucher fields as per Work Order 949
            'Modified 07/19/2006 to include SyncGuid as per Work Order 944
            'Modified 11/30/2006 to include IsAddMoney field as per Work Order 979
            Dim strSQL As String = "" _
                & "SELECT" _
                & " [Commission]" _
                & ", [Cost]" _
                & ", [FullPrice]" _
                & ", [StoreID]" _
                & ", [ID]" _
                & ", [TransactionNumber]" _
                & ", [ItemID]" _
                & ", [Price]" _
                & ", [PriceSource]" _
                & ", [Quantity]" _
                & ", [SalesRepID]" _
                & ", [Taxable]" _
                & ", [DetailID]" _
                & ", [Comment]" _
                & ", [DBTimeStamp]" _
                & ", [DiscountReasonCodeID]" _
                & ", [ReturnReasonCodeID]" _
                & ", [TaxChangeReasonCodeID]" _
                & ", [SalesTax]" _
                & ", [QuantityDiscountID]" _
                & ", [ItemType]" _
                & ", [ComputedQuantity]" _
                & ", [TransactionTime]" _
                & ", [IsAddMoney]" _
                & ", [VoucherID]" _
                & ", [SyncGuid]" _
                & " FROM [TransactionEntry]" _
                & " WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' As in GetDataSet, this name must match the @ID placeholder in the SQL text.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    GetRecord = New clsDsTransactionEntry
                    sdaDataAdapter.Fill(GetRecord, "TransactionEntry")
                End Using
            End Using

        Catch eEx As Threading.ThreadAbortException
            Throw

        Catch eEx As Exception
            Throw New ApplicationException("clsDbTransactionEntry.GetRecord: Error retrieving data from table ""TransactionEntry"": " & eEx.Message, eEx)
        End Try
    End Function

    ''' <summary>
    ''' GetRecord overload that filters on any set of columns by exact equality, with the WHERE
    ''' built from parameter names as in GetDataSetSort, and no sort. It returns every matching row,
    ''' not just one; with no parameters that is the whole table.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsTransactionEntry
        Try

            'Modified 06/14/2006 to include Voucher fields as per Work Order 949
            'Modified 07/19/2006 to include SyncGuid as per Work Order 944
            'Modified 11/30/2006 to include IsAddMoney field as per Work Order 979
            Dim strSQL As String = "" _
                & "SELECT" _
                & " [Commission]" _
                & ", [Cost]" _
                & ", [FullPrice]" _
                & ", [StoreID]" _
                & ", [ID]" _
                & ", [TransactionNumber]" _
                & ", [ItemID]" _
                & ", [Price]" _
                & ", [PriceSource]" _
                & ", [Quantity]" _
                & ", [SalesRepID]" _
                & ", [Taxable]" _
                & ", [DetailID]" _
                & ", [Comment]" _
                & ", [DBTimeStamp]" _
                & ", [DiscountReasonCodeID]" _
                & ", [ReturnReasonCodeID]" _
                & ", [TaxChangeReasonCodeID]" _
                & ", [SalesTax]" _
                & ", [QuantityDiscountID]" _
                & ", [ItemType]" _
                & ", [ComputedQuantity]" _
                & ", [TransactionTime]" _
                & ", [IsAddMoney]" _
                & ", [VoucherID]" _
                & ", [SyncGuid]" _
                & " FROM [TransactionEntry]"

            Dim objParameter As SqlClient.SqlParameter
            Dim lstWhere As New List(Of String)
            For Each objParameter In aspParams
                If Not objParameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParameter.ParameterName)
                lstWhere.Add("[" & objParameter.ParameterName.Trim("@"c) & "] = " & objParameter.ParameterName)
            Next
            ' No ORDER BY follows, so the order in which rows arrive is up to the server.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' Attaches the parameter objects, so each must be new to this call.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    GetRecord = New clsDsTransactionEntry
                    sdaDataAdapter.Fill(GetRecord, "TransactionEntry")
                End Using
            End Using

        Catch eEx As Threading.ThreadAbortException
            Throw

        Catch eEx As Exception
            ' Wraps the failure under the GetRecord prefix, with the original exception kept as
            ' InnerException.
            Throw New ApplicationException("clsDbTransactionEntry.GetRecord: Error retrieving data from table ""TransactionEntry"": " & eEx.Message, eEx)
        End Try
    End Function

    ''' <summary>
    ''' LIKE variant of the GetRecord overload: it behaves like GetDataSetLike, with string values
    ''' treated as patterns and others compared with "=", and differs only in its error prefix.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsTransactionEntry
        Try

            'Modified 06/14/2006 to include Voucher fields as per Work Order 949
            'Modified 07/19/2006 to include SyncGuid as per Work Order 944
            'Modified 11/30/2006 to include IsAddMoney field as per Work Order 979
            Dim strSQL As String = "" _
                & "SELECT" _
                & " [Commission]" _
                & ", [Cost]" _
                & ", [FullPrice]" _
                & ", [StoreID]" _
                & ", [ID]" _
                & ", [TransactionNumber]" _
                & ", [ItemID]" _
                & ", [Price]" _
                & ", [PriceSource]" _
                & ", [Quantity]" _
                & ", [SalesRepID]" _
                & ", [Taxable]" _
                & ", [DetailID]" _
                & ", [Comment]" _
                & ", [DBTimeStamp]" _
                & ", [DiscountReasonCodeID]" _
                & ", [ReturnReasonCodeID]" _
                & ", [TaxChangeReasonCodeID]" _
                & ", [SalesTax]" _
                & ", [QuantityDiscountID]" _
                & ", [ItemType]" _
                & ", [ComputedQuantity]" _
                & ", [TransactionTime]" _
                & ", [IsAddMoney]" _
                & ", [VoucherID]" _
                & ", [SyncGuid]" _
                & " FROM [TransactionEntry]"

            Dim objParameter As SqlClient.SqlParameter
            Dim lstWhere As New List(Of String)
            For Each objParameter In aspParams
                If Not objParameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParameter.ParameterName)
                ' The runtime type of Value picks LIKE for strings; DBNull, Nothing and every
                ' other type fall through to "=".
                If TypeOf objParameter.Value Is String Then
                    lstWhere.Add("[" & objParameter.ParameterName.Trim("@"c) & "] LIKE " & objParameter.ParameterName)
                Else
                    lstWhere.Add("[" & objParameter.ParameterName.Trim("@"c) & "] = " & objParameter.ParameterName)
                End If
            Next
            ' With no parameters no WHERE is added, and every row of the table is returned.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    GetRecordLike = New clsDsTransactionEntry
                    sdaDataAdapter.Fill(GetRecordLike, "TransactionEntry")
                End Using
            End Using

        Catch eEx As Threading.ThreadAbortException
            Throw

        Catch eEx As Exception
            ' Shares the GetRecord prefix with the ID-based overload; the inner exception shows
            ' which query failed.
            Throw New ApplicationException("clsDbTransactionEntry.GetRecord: Error retrieving data from table ""TransactionEntry"": " & eEx.Message, eEx)
        End Try
    End Function

#End Region

#Region "   Fill Datasets"

    ''' <summary>
    ''' Loads the entire TransactionEntry table into the caller's dataset through a connection of
    ''' its own built from g_strConnectionString, so it takes no part in any caller transaction. The
    ''' adapter adds rows to the existing "TransactionEntry" table of dsDataSet, creating that table
    ''' if needed. Calling it twice on the same dataset adds the rows again unless the table has a
    ''' primary key, in which case matching rows are refreshed instead.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet)
        ' The SELECT below must stay in step with the copies in the other twelve methods.
        Try

            'Modified 06/14/2006 to include Voucher fields as per Work Order 949
            'Modified 07/19/2006 to include SyncGuid as per Work Order 944
            'Modified 11/30/2006 to include IsAddMoney field as per Work Order 979
            Dim strSQL As String = "" _
                & "SELECT" _
                & " [Commission]" _
                & ", [Cost]" _
                & ", [FullPrice]" _
                & ", [StoreID]" _
                & ", [ID]" _
                & ", [TransactionNumber]" _
                & ", [ItemID]" _
                & ", [Price]" _
                & ", [PriceSource]" _
                & ", [Quantity]" _
                & ", [SalesRepID]" _
                & ", [Taxable]" _
                & ", [DetailID]" _
                & ", [Comment]" _
                & ", [DBTimeStamp]" _
                & ", [DiscountReasonCodeID]" _
                & ", [ReturnReasonCodeID]" _
                & ", [TaxChangeReasonCodeID]" _
                & ", [SalesTax]" _
                & ", [QuantityDiscountID]" _
                & ", [ItemType]" _
                & ", [ComputedQuantity]" _
                & ", [TransactionTime]" _
                & ", [IsAddMoney]" _
                & ", [VoucherID]" _
                & ", [SyncGuid]" _
                & " FROM [TransactionEntry]"

            ' The connection is opened explicitly, so the adapter leaves it open. The Using block
            ' still disposes it when Fill throws.
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        sdaDataAdapter.Fill(dsDataSet, "TransactionEntry")
                    End Using
                End Using
                ' Reached only on success; after a failure, the Using block's Dispose closes the
                ' connection instead.
                scConnection.Close()
            End Using

        Catch eEx As Threading.ThreadAbortException
            Throw

        Catch eEx As Exception
            ' Every Fill* method uses this same prefix, so the inner exception is what identifies
            ' the query that failed.
            Throw New ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & eEx.Message, eEx)
        End Try
    End Sub

    ''' <summary>
    ''' Like Fill(dsDataSet), but with strOrderBy appended as a raw sort list. Because the adapter
    ''' adds rows in the order it reads them, the table's row order follows the sort only when it
    ''' starts empty or has no primary key to merge on.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String)
        Try
            'Modified 06/14/2006 to include Voucher fields as per Work Order 949
            'Modified 07/19/2006 to include SyncGuid as per Work Order 944
            'Modified 11/30/2006 to include IsAddMoney field as per Work Order 979
            Dim strSQL As String = "" _
                & "SELECT" _
                & " [Commission]" _
                & ", [Cost]" _
                & ", [FullPrice]" _
                & ", [StoreID]" _
                & ", [ID]" _
                & ", [TransactionNumber]" _
                & ", [ItemID]" _
                & ", [Price]" _
                & ", [PriceSource]" _
                & ", [Quantity]" _
                & ", [SalesRepID]" _
                & ", [Taxable]" _
                & ", [DetailID]" _
                & ", [Comment]" _
                & ", [DBTimeStamp]" _
                & ", [DiscountReasonCodeID]" _
                & ", [ReturnReasonCodeID]" _
                & ", [TaxChangeReasonCodeID]" _
                & ", [SalesTax]" _
                & ", [QuantityDiscountID]" _
                & ", [ItemType]" _
                & ", [ComputedQuantity]" _
                & ", [TransactionTime]" _
                & ", [IsAddMoney]" _
                & ", [VoucherID]" _
                & ", [SyncGuid]" _
                & " FROM [TransactionEntry]"

            ' There is no WHERE in this method, so the ORDER BY follows FROM directly; an empty
            ' strOrderBy makes the statement invalid.
            strSQL &= " ORDER BY " & strOrderBy

            ' Uses its own connection, independent of any transaction the caller may hold
            ' elsewhere.
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        sdaDataAdapter.Fill(dsDataSet, "TransactionEntry")
                    End Using
                End Using
                ' Explicit close on the success path; Dispose covers the failure path.
                scConnection.Close()
            End Using

        Catch eEx As Threading.ThreadAbortException
            Throw

        Catch eEx As Exception
            ' The failure is wrapped with the shared Fill prefix, and the original error is kept
            ' as InnerException.
            Throw New ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & eEx.Message, eEx)
        End Try
    End Sub

    ''' <summary>
    ''' Fill overload that keeps only rows matching every parameter by exact equality, with column
    ''' names taken from the parameter names as in GetDataSetSort. It runs on its own connection and
    ''' loads the rows into the caller's dataset.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams As SqlClient.SqlParameter())
        Try
            'Modified 06/14/2006 to include Voucher fields as per Work Order 949
            'Modified 07/19/2006 to include SyncGuid as per Work Order 944
            'Modified 11/30/2006 to include IsAddMoney field as per Work Order 979
            Dim strSQL As String = "" _
                & "SELECT" _
                & " [Commission]" _
                & ", [Cost]" _
                & ", [FullPrice]" _
                & ", [StoreID]" _
                & ", [ID]" _
                & ", [TransactionNumber]" _
                & ", [ItemID]" _
                & ", [Price]" _
                & ", [PriceSource]" _
                & ", [Quantity]" _
                & ", [SalesRepID]" _
                & ", [Taxable]" _
                & ", [DetailID]" _
                & ", [Comment]" _
                & ", [DBTimeStamp]" _
                & ", [DiscountReasonCodeID]" _
                & ", [ReturnReasonCodeID]" _
                & ", [TaxChangeReasonCodeID]" _
                & ", [SalesTax]" _
                & ", [QuantityDiscountID]" _
                & ", [ItemType]" _
                & ", [ComputedQuantity]" _
                & ", [TransactionTime]" _
                & ", [IsAddMoney]" _
                & ", [VoucherID]" _
                & ", [SyncGuid]" _
                & " FROM [TransactionEntry]"

            Dim objParameter As SqlClient.SqlParameter
            Dim lstWhere As New List(Of String)
            For Each objParameter In aspParams
                ' This exception is thrown inside the Try, so the caller receives it wrapped under
                ' the "clsDbTransactionEntry.Fill" prefix.
                If Not objParameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParameter.ParameterName)
                lstWhere.Add("[" & objParameter.ParameterName.Trim("@"c) & "] = " & objParameter.ParameterName)
            Next
            ' With zero parameters this reduces to Fill(dsDataSet): the whole table is loaded.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' The parameter objects become owned by this command's collection, so they
                    ' cannot be reused in another command.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        sdaDataAdapter.Fill(dsDataSet, "TransactionEntry")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch eEx As Threading.ThreadAbortException
            Throw

        Catch eEx As Exception
            ' The failure is wrapped with the shared Fill prefix, and the original error is kept
            ' as InnerException.
            Throw New ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & eEx.Message, eEx)
        End Try
    End Sub

    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlClient.SqlParameter())
        Try
            'Modified 06/14/2006 to include Voucher fields as per Work Order 949
            'Modified 07/19/2006 to include SyncGuid as per Work Order 944
            'Modified 11/30/2006 to include IsAddMoney field as per Work Order 979
            Dim strSQL As String = "" _
                & "SELECT" _
                & " [Commission]" _
                & ", [Cost]" _
                & ", [FullPrice]" _
                & ", [StoreID]" _
                & ", [ID]" _
                & ", [TransactionNumber]" _
                & ", [ItemID]" _
                & ", [Price]" _
                & ", [PriceSource]" _
                & ", [Quantity]" _
                & ", [SalesRepID]" _
                & ", [Taxable]" _
                & ", [DetailID]" _
                & ", [Comment]" _
                & ", [DBTimeStamp]" _
                & ", [DiscountReasonCodeID]" _
                & ", [ReturnReasonCodeID]" _
                & ", [TaxChangeReasonCodeID]" _
                & ", [SalesTax]" _
                & ", [QuantityDiscountID]" _
                & ", [ItemType]" _
                & ", [ComputedQuantity]" _
                & ", [TransactionTime]" _
                & ", [IsAddMoney]" _
                & ", [VoucherID]" _
                & ", [SyncGuid]" _
                & " FROM [TransactionEntry]"

            Dim objParameter As SqlClient.SqlParameter
            Dim lstWhere As New List(Of String)
            For Each objParameter In aspParams
                If Not objParameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParameter.ParameterName)
                lstWhere.Add("[" & objParameter.ParameterName.Trim("@"c) & "] = " & objParameter.ParameterName)
            Next
            ' WHERE first, then ORDER BY on the next line; SQL requires this order.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' strOrderBy must be a valid, non-empty sort list, or the server rejects the
            ' statement.
            strSQL &= " ORDER BY " & strOrderBy

            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' These parameter objects supply the values named in the WHERE text built
                    ' above.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        sdaDataAdapter.Fill(dsDataSet, "TransactionEntry")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch eEx As Threading.ThreadAbortException
            Throw

        Catch eEx As Exception
            ' The failure is wrapped with the shared Fill prefix, and the original error is kept
            ' as InnerException.
            Throw New ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & eEx.Message, eEx)
        End Try
    End Sub

    ''' <summary>
    ''' Fill overload that matches string-valued parameters with LIKE and all others with "=",
    ''' loading the rows into the caller's dataset over a private connection. Wildcards such as '%'
    ''' must already be in the caller's string values.
    ''' </summary>
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams As SqlClient.SqlParameter())
        Try
            'Modified 06/14/2006 to include Voucher fields as per Work Order 949
            'Modified 07/19/2006 to include SyncGuid as per Work Order 944
            'Modified 11/30/2006 to include IsAddMoney field as per Work Order 979
            Dim strSQL As String = "" _
                & "SELECT" _
                & " [Commission]" _
                & ", [Cost]" _
                & ", [FullPrice]" _
                & ", [StoreID]" _
                & ", [ID]" _
                & ", [TransactionNumber]" _
                & ", [ItemID]" _
                & ", [Price]" _
                & ", [PriceSource]" _
                & ", [Quantity]" _
                & ", [SalesRepID]" _
                & ", [Taxable]" _
                & ", [DetailID]" _
                & ", [Comment]" _
                & ", [DBTimeStamp]" _
                & ", [DiscountReasonCodeID]" _
                & ", [ReturnReasonCodeID]" _
                & ", [TaxChangeReasonCodeID]" _
                & ", [SalesTax]" _
                & ", [QuantityDiscountID]" _
                & ", [ItemType]" _
                & ", [ComputedQuantity]" _
                & ", [TransactionTime]" _
                & ", [IsAddMoney]" _
                & ", [VoucherID]" _
                & ", [SyncGuid]" _
                & " FROM [TransactionEntry]"

            Dim objParameter As SqlClient.SqlParameter
            Dim lstWhere As New List(Of String)
            For Each objParameter In aspParams
                If Not objParameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParameter.ParameterName)
                ' The runtime type of Value decides: "@Comment" = "%void%" gives [Comment] LIKE
                ' @Comment, while "@StoreID" = 4 gives [StoreID] = @StoreID.
                If TypeOf objParameter.Value Is String Then
                    lstWhere.Add("[" & objParameter.ParameterName.Trim("@"c) & "] LIKE " & objParameter.ParameterName)
                Else
                    lstWhere.Add("[" & objParameter.ParameterName.Trim("@"c) & "] = " & objParameter.ParameterName)
                End If
            Next
            ' All conditions are joined with AND, so a row must satisfy every pattern and
            ' equality.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' The values and patterns travel as parameters; only the names appear in the
                    ' SQL text.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        sdaDataAdapter.Fill(dsDataSet, "TransactionEntry")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch eEx As Threading.ThreadAbortException
            Throw

        Catch eEx As Exception
            ' The failure is wrapped with the shared Fill prefix, and the original error is kept
            ' as InnerException.
            Throw New ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & eEx.Message, eEx)
        End Try
    End Sub

    ''' <summary>
    ''' The most general Fill: LIKE for strings, "=" otherwise, plus a raw ORDER BY, on its own
    ''' connection. Rows are loaded into the caller's dataset, and merged if the table has a primary
    ''' key.
    ''' </summary>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlClient.SqlParameter())
        Try
            'Modified 06/14/2006 to include Voucher fields as per Work Order 949
            'Modified 07/19/2006 to include SyncGuid as per Work Order 944
            'Modified 11/30/2006 to include IsAddMoney field as per Work Order 979
            Dim strSQL As String = "" _
                & "SELECT" _
                & " [Commission]" _
                & ", [Cost]" _
                & ", [FullPrice]" _
                & ", [StoreID]" _
                & ", [ID]" _
                & ", [TransactionNumber]" _
                & ", [ItemID]" _
                & ", [Price]" _
                & ", [PriceSource]" _
                & ", [Quantity]" _
                & ", [SalesRepID]" _
                & ", [Taxable]" _
                & ", [DetailID]" _
                & ", [Comment]" _
                & ", [DBTimeStamp]" _
                & ", [DiscountReasonCodeID]" _
                & ", [ReturnReasonCodeID]" _
                & ", [TaxChangeReasonCodeID]" _
                & ", [SalesTax]" _
                & ", [QuantityDiscountID]" _
                & ", [ItemType]" _
                & ", [ComputedQuantity]" _
                & ", [TransactionTime]" _
                & ", [IsAddMoney]" _
                & ", [VoucherID]" _
                & ", [SyncGuid]" _
                & " FROM [TransactionEntry]"

            Dim objParameter As SqlClient.SqlParameter
            Dim lstWhere As New List(Of String)
            For Each objParameter In aspParams
                If Not objParameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParameter.ParameterName)
                ' As in FillLike, a string value turns its condition into a LIKE pattern match.
                If TypeOf objParameter.Value Is String Then
                    lstWhere.Add("[" & objParameter.ParameterName.Trim("@"c) & "] LIKE " & objParameter.ParameterName)
                Else
                    lstWhere.Add("[" & objParameter.ParameterName.Trim("@"c) & "] = " & objParameter.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' The sort is appended after the optional WHERE; with no parameters the statement is
            ' just the SELECT followed by ORDER BY.
            strSQL &= " ORDER BY " & strOrderBy

            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' These parameter objects belong to this command from here on; create new ones
                    ' for any later call.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        sdaDataAdapter.Fill(dsDataSet, "TransactionEntry")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch eEx As Threading.ThreadAbortException
            Throw

        Catch eEx As Exception
            ' The failure is wrapped with the shared Fill prefix, and the original error is kept
            ' as InnerException.
            Throw New ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & eEx.Message, eEx)
        End Try
    End Sub

#End Region

#End Region

End Class
