' Reads rows of the SQL Server table Batch into the typed data set clsDsBatch or, in GetDataRow,
' into a single clsDrBatch row. Every method selects the same fixed list of columns and differs
' only in what it adds after FROM [Batch]: nothing, a WHERE on one @BatchNumber parameter, or a
' chain of AND conditions built from the names of caller-supplied SqlParameter objects, with an
' optional ORDER BY tail. All methods but GetDataRow open their own connection from
' g_strConnectionString and dispose it before returning, while GetDataRow runs on a connection the
' caller passes in. Every error except ThreadAbortException comes back as an ApplicationException
' that keeps the original as InnerException.
Partial Friend NotInheritable Class clsDbBatch

    ''' <summary>
    ''' Get the whole table as a loaded data set
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsBatch
        Try
            ' The same column list is repeated in every query of this class, so a column added to
            ' or removed from one query must be changed in all of them to keep the filled tables
            ' alike.
            Const strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"
            ' Each call gets its own connection, so these methods share no state and can be called
            ' in any order.
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' The result variable is set only once the connection is open and the
                        ' command built; if Open or the command fails, the Catch throws instead,
                        ' so the caller never receives Nothing from here.
                        GetDataSet = New clsDsBatch
                        ' Fill loads the rows into the data set table named "Batch"; when the
                        ' table has no rows the data set comes back with that table empty rather
                        ' than as Nothing.
                        sdaAdapter.Fill(GetDataSet, "Batch")
                    End Using
                End Using
                ' Close returns the connection before the Using block ends; the Using still
                ' disposes it when an exception skips this line.
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so it is not wrapped in the
            ' ApplicationException below.
            Throw
        Catch ex As Exception
            ' Wraps any other failure with the method and table name in the message and keeps the
            ' original exception as InnerException for the caller to inspect.
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

    End Function
    ''' <summary>
    ''' Unfiltered read like GetDataSet, but strOrderBy is appended verbatim after ORDER BY, so it
    ''' must be valid ordering text such as "[OpeningTime] DESC"; an empty string leaves a bare
    ''' ORDER BY and the server rejects the query.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsBatch
        Try
            Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch] ORDER BY " & strOrderBy
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSetSort = New clsDsBatch
                        sdaAdapter.Fill(GetDataSetSort, "Batch")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Get a filtered data set with AND condition
    ''' </summary>
    ''' <param name="aspParams">array where Item.ParameterName is a column name and Item.value is the filter </param>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsBatch
        Try
            ' Collects one "[column] = @column" condition per parameter; they are joined with AND
            ' after the loop.
            Dim lstConditions As New System.Collections.Generic.List(Of String)
            Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"
            ' With an empty ParamArray the loop does nothing, no WHERE is added and the whole
            ' table is returned, as with the parameterless GetDataSet.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The parameter name doubles as the column name and as the placeholder in the SQL
                ' text, so it must start with '@' or the placeholder would not bind; the whole
                ' call fails before any connection is opened.
                If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim strips '@' from both ends to get the column name, so a parameter named
                ' "@StoreID" gives "[StoreID] = @StoreID"; the name after the '@' must be a real
                ' column of Batch.
                lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Example: parameters @StoreID and @Status give " WHERE [StoreID] = @StoreID AND
            ' [Status] = @Status", so a row must match every filter.
            If lstConditions.Count > 0 Then strSQL &= " WHERE " & Join(lstConditions.ToArray, " AND ")
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' The caller's SqlParameter objects are attached as they are, so their values
                    ' are sent as parameters and only their names go into the SQL text.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSet = New clsDsBatch
                        sdaAdapter.Fill(GetDataSet, "Batch")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

    End Function
    ''' <summary>
    ''' Filtered read with the same AND conditions as GetDataSet(ParamArray), followed by ORDER BY
    ''' strOrderBy, which is appended verbatim.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsBatch
        Try
            Dim lstConditions As New System.Collections.Generic.List(Of String)
            Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' An empty ParamArray adds no WHERE, leaving the whole table sorted by strOrderBy.
            If lstConditions.Count > 0 Then strSQL &= " WHERE " & Join(lstConditions.ToArray, " AND ")
            ' ORDER BY has to come after the WHERE clause, so it is appended only once the
            ' conditions are in place.
            strSQL &= " ORDER BY " & strOrderBy
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' Parameters are added after the SQL text is complete; each name used in the
                    ' text has its parameter here.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSetSort = New clsDsBatch
                        sdaAdapter.Fill(GetDataSetSort, "Batch")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Get a filtered data set with AND condition, 
    ''' </summary>
    ''' <param name="aspParams">array where Item.ParameterName is a column name and Item.value is the filter</param>
    ''' <remarks> Condition uses "like" operator with string filters. The value for string filter needs a wild card, for example "%" or "_"</remarks>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsBatch
        Try
            ' Like GetDataSet(ParamArray), except that a parameter whose value is a String is
            ' compared with LIKE instead of "=".
            Dim lstConditions As New System.Collections.Generic.List(Of String)
            Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The choice rests on the runtime type of Value: a String value "A%" for @X gives
                ' "[X] LIKE @X", while an Integer 5 gives "[X] = @X"; a value of Nothing or
                ' DBNull.Value is not a String, so it gets "=".
                If TypeOf spParam.Value Is String Then
                    ' A string value with no % or _ wildcard behaves under LIKE much like an
                    ' equality test, so the caller must add the wildcard to get a pattern match.
                    lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' As in the other filtered reads, every condition must hold and no parameters means no
            ' WHERE.
            If lstConditions.Count > 0 Then strSQL &= " WHERE " & Join(lstConditions.ToArray, " AND ")
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSetLike = New clsDsBatch
                        sdaAdapter.Fill(GetDataSetLike, "Batch")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

    End Function
    ''' <summary>
    ''' Combines the LIKE or "=" conditions of GetDataSetLike with an ORDER BY on strOrderBy, which
    ''' is appended verbatim.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsBatch
        Try
            Dim lstConditions As New System.Collections.Generic.List(Of String)
            Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' String values get LIKE and all other values, including Nothing and DBNull.Value,
                ' get "=".
                If TypeOf spParam.Value Is String Then
                    lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstConditions.Count > 0 Then strSQL &= " WHERE " & Join(lstConditions.ToArray, " AND ")
            ' Added after the WHERE clause, so for no parameters the query is the whole table
            ' sorted by strOrderBy.
            strSQL &= " ORDER BY " & strOrderBy
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSetLikeSort = New clsDsBatch
                        sdaAdapter.Fill(GetDataSetLikeSort, "Batch")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Get a dataset filtered by primary key columns BatchNumber
    ''' </summary>
    ''' <param name="intBatchNumber">value of primary key column BatchNumber </param>
    Friend Shared Function GetDataSet(ByVal intBatchNumber As Integer) As clsDsBatch
        Try
            ' The filter placeholder is fixed as @BatchNumber, matching the single parameter added
            ' below.
            Const strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch] WHERE [BatchNumber] = @BatchNumber"
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' AddWithValue takes the parameter type from the Integer argument, so the
                    ' number is sent as an int value rather than as text.
                    scCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSet = New clsDsBatch
                        sdaAdapter.Fill(GetDataSet, "Batch")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

    End Function
    ''' <summary>
    ''' Reads the rows with the given BatchNumber and sorts them by strOrderBy, which is appended
    ''' verbatim after the WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intBatchNumber As Integer) As clsDsBatch
        Try
            ' The string cannot be a Const here because it includes the caller's ORDER BY text at
            ' run time.
            Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch] WHERE [BatchNumber] = @BatchNumber ORDER BY " & strOrderBy
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSetSort = New clsDsBatch
                        sdaAdapter.Fill(GetDataSetSort, "Batch")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Get a data record (class clsDsBatch - it extends DataSet class) loaded with a data
    ''' </summary>
    ''' <param name="intBatchNumber">value of primary key column BatchNumber </param>
    Friend Shared Function GetRecord(ByVal intBatchNumber As Integer) As clsDsBatch
        Try
            ' Same query as GetDataSet(Integer); only the method name in the error message
            ' differs.
            Const strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch] WHERE [BatchNumber] = @BatchNumber"
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' The value is passed as a parameter, never concatenated into the SQL text.
                    scCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' The result is a whole data set, not a row; the caller reads the record
                        ' from its "Batch" table, which is empty when no row has that BatchNumber.
                        GetRecord = New clsDsBatch
                        sdaAdapter.Fill(GetRecord, "Batch")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetRecord: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

    End Function
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsBatch
        Try
            ' Builds the same "[column] = @column" AND chain as GetDataSet(ParamArray), so for
            ' example "@RegisterID" with 2 selects rows whose RegisterID is 2.
            Dim lstConditions As New System.Collections.Generic.List(Of String)
            Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters there is no WHERE, so every row of Batch is loaded, not just one
            ' record.
            If lstConditions.Count > 0 Then strSQL &= " WHERE " & Join(lstConditions.ToArray, " AND ")
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' The caller's parameters supply the values for the placeholders written into
                    ' the text above.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetRecord = New clsDsBatch
                        sdaAdapter.Fill(GetRecord, "Batch")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetRecord: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

    End Function
    ''' <summary>
    ''' Get a data record (class clsDsBatch - it extends DataSet class) loaded with a data. 
    ''' </summary>
    ''' <remarks>Condition uses "like" operator with string filters. The value for string filter needs a wild card, for example "%" or "_" </remarks>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsBatch
        ' Same as GetRecord(ParamArray) but, like GetDataSetLike, String values are compared with
        ' LIKE.
        Try
            Dim lstConditions As New System.Collections.Generic.List(Of String)
            Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Nothing and DBNull.Value are not Strings, so those parameters use "=" even here.
                If TypeOf spParam.Value Is String Then
                    lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' All conditions are joined with AND; an empty ParamArray leaves the whole table.
            If lstConditions.Count > 0 Then strSQL &= " WHERE " & Join(lstConditions.ToArray, " AND ")
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetRecordLike = New clsDsBatch
                        sdaAdapter.Fill(GetRecordLike, "Batch")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetRecord: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Get a data row (class clsDbBatch.clsDrBatch - it extends DataRow class) from the first row of the table
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDrBatch

        ' Uses the connection passed in and neither opens nor closes it itself; the caller owns it
        ' and must dispose it.
        Try
            ' The query has no WHERE and no ORDER BY, so which row comes first is left to the
            ' server.
            Const strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' The typed table is filled directly, with no data set around it.
                    Using dtTable As New clsDtBatch()
                        ' Fill opens the connection if it is closed and closes it again
                        ' afterwards, and leaves an already open connection open.
                        sdaAdapter.Fill(dtTable)
                        ' When the table is empty the function result is never set, so the caller
                        ' gets Nothing and must test for it.
                        If dtTable.Rows.Count > 0 Then
                            ' The cast needs the rows made by clsDtBatch to be of type clsDrBatch,
                            ' otherwise it throws and the Catch wraps the error.
                            GetDataRow = CType(dtTable.Rows(0), clsDrBatch)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wraps any failure, including a failed cast, with the method name and the original
            ' exception as InnerException.
            Throw New ApplicationException("clsDbBatch.GetDataRow: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

    End Function


End Class
