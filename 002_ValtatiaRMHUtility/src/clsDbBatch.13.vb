' Loads rows of the Batch table into a DataTable named "Batch" inside a caller-supplied DataSet,
' through overloads that differ only in how the query is filtered, ordered and connected. Every
' overload builds the same fixed 36-column SELECT. It then optionally appends a WHERE clause (a
' single batch number, or one condition per SqlParameter whose name matches a column) and
' optionally an ORDER BY taken verbatim from the caller, and hands the command to a
' SqlDataAdapter. Only the two overloads taking just a batch number open their own connection,
' from the shared g_strConnectionString; the rest run on a connection the caller owns, some inside
' the caller's transaction. Failures surface as an ApplicationException wrapping the original,
' except ThreadAbortException, which passes through unwrapped.
Partial Friend NotInheritable Class clsDbBatch


#Region "Fill Routines"

  ''' <summary>
  ''' Fetches the rows whose BatchNumber equals intBatchNumber, using a connection it creates and
  ''' disposes itself, so it can be called with no connection open. Rows are added to the "Batch"
  ''' table of dsDataSet, which the adapter creates on first use. Calling it twice appends the rows
  ''' again unless that table has a primary key, in which case matching rows are refreshed instead.
  ''' </summary>
  Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal intBatchNumber As Integer)

    Try
      ' Create command text
      Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated]" & _
             ", [StoreID], [BatchNumber], [Status]" & _
             ", [RegisterID], [OpeningTime], [ClosingTime]" & _
             ", [OpeningTotal], [ClosingTotal], [Sales]" & _
             ", [Returns], [Tax], [SalesPlusTax]" & _
             ", [Commission], [PaidOut], [Dropped]" & _
             ", [PaidOnAccount], [PaidToAccount], [CustomerCount]" & _
             ", [NoSalesCount], [AbortedTransCount], [TotalTendered]" & _
             ", [TotalChange], [Discounts], [CostOfGoods]" & _
             ", [LayawayPaid], [LayawayClosed], [Shipping]" & _
             ", [DBTimeStamp], [TenderRoundingError], [DebitSurcharge]" & _
             ", [CashBackSurcharge], [Vouchers], [SyncGuid] " & _
       "FROM [Batch] " & _
       "WHERE [BatchNumber] = @BatchNumber"

      ' Open connection and execute statement.
      Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
        ' Opened explicitly because this overload owns the connection; without it, the adapter
        ' would open and close the connection itself around the Fill.
        scConnection.Open()
        Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
          ' AddWithValue infers an Int parameter from the Integer argument, so the value travels
          ' as a parameter, never as SQL text. For example, 12 gives WHERE [BatchNumber] =
          ' @BatchNumber with @BatchNumber = 12.
          scCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
          Using sdaDA As New SqlClient.SqlDataAdapter(scCommand)
            ' When no batch matches, the "Batch" table is still created if missing but gains no
            ' rows; an empty result raises no error.
            sdaDA.Fill(dsDataSet, "Batch")
          End Using

        End Using
        ' The End Using disposal that follows also closes the connection, so it is released even
        ' when Fill throws and this line is skipped.
        scConnection.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      ' Rethrown as is, so a thread abort is not disguised as a data error by the wrapping below;
      ' Throw without an argument keeps the original stack trace.
      Throw
    Catch ex As Exception
      ' Wraps every other failure (connection, SQL syntax, bad column name, type conversion) in an
      ' ApplicationException. Its message carries the table name and the original message, and the
      ' original is kept as InnerException for callers that need the SqlException details.
      Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
    End Try

  End Sub

  ''' <summary>
  ''' Same query as the batch-number Fill with an ORDER BY appended. strOrderBy is inserted as SQL
  ''' text, so it must be a valid ordering list such as "[OpeningTime] DESC, [RegisterID]". An empty
  ''' or malformed value makes the statement fail at execution, and that error reaches the caller
  ''' wrapped as ApplicationException.
  ''' </summary>
  Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal intBatchNumber As Integer)

    Try
      ' Create command text
      Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated]" & _
             ", [StoreID], [BatchNumber], [Status]" & _
             ", [RegisterID], [OpeningTime], [ClosingTime]" & _
             ", [OpeningTotal], [ClosingTotal], [Sales]" & _
             ", [Returns], [Tax], [SalesPlusTax]" & _
             ", [Commission], [PaidOut], [Dropped]" & _
             ", [PaidOnAccount], [PaidToAccount], [CustomerCount]" & _
             ", [NoSalesCount], [AbortedTransCount], [TotalTendered]" & _
             ", [TotalChange], [Discounts], [CostOfGoods]" & _
             ", [LayawayPaid], [LayawayClosed], [Shipping]" & _
             ", [DBTimeStamp], [TenderRoundingError], [DebitSurcharge]" & _
             ", [CashBackSurcharge], [Vouchers], [SyncGuid] " & _
       "FROM [Batch] " & _
       "WHERE [BatchNumber] = @BatchNumber " & _
       "ORDER BY " & strOrderBy

      ' Open connection and execute statement.
      Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
        ' This overload also owns its connection, which is opened and disposed within the call.
        scConnection.Open()
        Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
          ' Only the batch number is a parameter; the ordering text has already been concatenated
          ' into strSQL.
          scCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
          Using sdaDA As New SqlClient.SqlDataAdapter(scCommand)
            ' New rows are appended to the DataTable in the order the query returns them, so later
            ' positional reads of the table see the requested ordering.
            sdaDA.Fill(dsDataSet, "Batch")
          End Using

        End Using
        scConnection.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
    End Try

  End Sub

  ''' <summary>
  ''' Loads every row of the table, unfiltered and in whatever order the server returns, on a
  ''' connection the caller supplies. The connection is neither opened nor closed here. If it is
  ''' closed, SqlDataAdapter.Fill opens it for the call and closes it afterwards; if it is already
  ''' open, it stays open. If the connection has a pending local transaction, this overload fails
  ''' because the command is not enlisted; use the transaction overloads in that case.
  ''' </summary>
  Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection)

    Try
      ' Create command text
      Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated]" & _
             ", [StoreID], [BatchNumber], [Status]" & _
             ", [RegisterID], [OpeningTime], [ClosingTime]" & _
             ", [OpeningTotal], [ClosingTotal], [Sales]" & _
             ", [Returns], [Tax], [SalesPlusTax]" & _
             ", [Commission], [PaidOut], [Dropped]" & _
             ", [PaidOnAccount], [PaidToAccount], [CustomerCount]" & _
             ", [NoSalesCount], [AbortedTransCount], [TotalTendered]" & _
             ", [TotalChange], [Discounts], [CostOfGoods]" & _
             ", [LayawayPaid], [LayawayClosed], [Shipping]" & _
             ", [DBTimeStamp], [TenderRoundingError], [DebitSurcharge]" & _
             ", [CashBackSurcharge], [Vouchers], [SyncGuid] " & _
       "FROM [Batch]"

      ' Execute SQL statement
      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
        ' The adapter borrows the command; disposing the command at End Using does not dispose the
        ' connection, which stays with the caller.
        Using sdaDA As New SqlClient.SqlDataAdapter(scCommand)
          ' With no WHERE clause this reads the whole table, so the DataSet grows with the number
          ' of batches stored.
          sdaDA.Fill(dsDataSet, "Batch")
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
    End Try

  End Sub

  ''' <summary>
  ''' Reads the whole table on the caller's connection, sorted by the caller's ORDER BY text; no
  ''' filter is applied, so strOrderBy is the only caller-supplied part of the statement.
  ''' </summary>
  Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection)

    Try
      ' Create command text
      Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated]" & _
             ", [StoreID], [BatchNumber], [Status]" & _
             ", [RegisterID], [OpeningTime], [ClosingTime]" & _
             ", [OpeningTotal], [ClosingTotal], [Sales]" & _
             ", [Returns], [Tax], [SalesPlusTax]" & _
             ", [Commission], [PaidOut], [Dropped]" & _
             ", [PaidOnAccount], [PaidToAccount], [CustomerCount]" & _
             ", [NoSalesCount], [AbortedTransCount], [TotalTendered]" & _
             ", [TotalChange], [Discounts], [CostOfGoods]" & _
             ", [LayawayPaid], [LayawayClosed], [Shipping]" & _
             ", [DBTimeStamp], [TenderRoundingError], [DebitSurcharge]" & _
             ", [CashBackSurcharge], [Vouchers], [SyncGuid] " & _
       "FROM [Batch] " & _
       "ORDER BY " & strOrderBy

      ' Execute SQL statement
      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
        Using sdaDA As New SqlClient.SqlDataAdapter(scCommand)
          sdaDA.Fill(dsDataSet, "Batch")
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
    End Try

  End Sub

  ''' <summary>
  ''' Builds the WHERE clause from the parameters themselves. Each parameter's name, minus its '@',
  ''' is taken as the column to compare, and all comparisons are equalities joined by AND. Passing
  ''' no parameters returns the whole table, as the two-argument Fill does.
  ''' </summary>
  Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

    Try
      ' Create command text
      Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated]" & _
             ", [StoreID], [BatchNumber], [Status]" & _
             ", [RegisterID], [OpeningTime], [ClosingTime]" & _
             ", [OpeningTotal], [ClosingTotal], [Sales]" & _
             ", [Returns], [Tax], [SalesPlusTax]" & _
             ", [Commission], [PaidOut], [Dropped]" & _
             ", [PaidOnAccount], [PaidToAccount], [CustomerCount]" & _
             ", [NoSalesCount], [AbortedTransCount], [TotalTendered]" & _
             ", [TotalChange], [Discounts], [CostOfGoods]" & _
             ", [LayawayPaid], [LayawayClosed], [Shipping]" & _
             ", [DBTimeStamp], [TenderRoundingError], [DebitSurcharge]" & _
             ", [CashBackSurcharge], [Vouchers], [SyncGuid] " & _
       "FROM [Batch]"
      ' Collects one condition string per parameter; they are joined only after every name has
      ' been checked.
      Dim lstConditions As New List(Of String)
      For Each spParam As SqlClient.SqlParameter In aspParams
        ' A name without a leading '@' is rejected before any SQL runs. Because this Throw is
        ' inside the Try, the general Catch below wraps it, so the caller sees an
        ' ApplicationException whose message starts with the table prefix and contains this text.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' Trim removes '@' from both ends, so "@StoreID" gives "[StoreID] = @StoreID". The name
        ' must be a column of Batch; otherwise the server rejects the statement as naming an
        ' invalid column.
        lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      ' With zero parameters the list is empty and no WHERE is added, which avoids a dangling
      ' "WHERE" that would be a syntax error.
      If lstConditions.Count > 0 Then
        ' Example: parameters @StoreID = 1 and @RegisterID = 2 produce " WHERE [StoreID] =
        ' @StoreID AND [RegisterID] = @RegisterID", so only rows matching both are returned.
        strSQL &= " WHERE " & Join(lstConditions.ToArray, " AND ")
      End If

      ' Execute SQL statement
      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
        ' The caller's SqlParameter objects are attached to this command, binding their values to
        ' the placeholders generated above. An SqlParameter can belong to only one parameter
        ' collection, and the disposed command does not release these, so callers need new
        ' SqlParameter instances for each call.
        scCommand.Parameters.AddRange(aspParams)
        Using sdaDA As New SqlClient.SqlDataAdapter(scCommand)
          sdaDA.Fill(dsDataSet, "Batch")
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
    End Try

  End Sub

  ''' <summary>
  ''' Applies the same equality filter as the parameter-array Fill, followed by the caller's ORDER
  ''' BY; the ORDER BY is appended whether or not any WHERE was produced.
  ''' </summary>
  Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

    Try
      ' Create command text
      Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated]" & _
             ", [StoreID], [BatchNumber], [Status]" & _
             ", [RegisterID], [OpeningTime], [ClosingTime]" & _
             ", [OpeningTotal], [ClosingTotal], [Sales]" & _
             ", [Returns], [Tax], [SalesPlusTax]" & _
             ", [Commission], [PaidOut], [Dropped]" & _
             ", [PaidOnAccount], [PaidToAccount], [CustomerCount]" & _
             ", [NoSalesCount], [AbortedTransCount], [TotalTendered]" & _
             ", [TotalChange], [Discounts], [CostOfGoods]" & _
             ", [LayawayPaid], [LayawayClosed], [Shipping]" & _
             ", [DBTimeStamp], [TenderRoundingError], [DebitSurcharge]" & _
             ", [CashBackSurcharge], [Vouchers], [SyncGuid] " & _
       "FROM [Batch]"
      Dim lstConditions As New List(Of String)
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If lstConditions.Count > 0 Then
        strSQL &= " WHERE " & Join(lstConditions.ToArray, " AND ")
      End If
      ' Appended after the optional WHERE, so the statement keeps the valid order SELECT, WHERE,
      ' ORDER BY; with no parameters it follows FROM [Batch] directly.
      strSQL &= " ORDER BY " & strOrderBy

      ' Execute SQL statement
      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
        scCommand.Parameters.AddRange(aspParams)
        Using sdaDA As New SqlClient.SqlDataAdapter(scCommand)
          sdaDA.Fill(dsDataSet, "Batch")
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
    End Try

  End Sub
  ''' <summary>
  ''' Works like the parameter-array Fill but picks the comparison per parameter from the runtime
  ''' type of its Value: String values are matched with LIKE, everything else with equality. No
  ''' wildcards are added, so the caller must put % or _ into the string itself.
  ''' </summary>
  Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

    Try
      ' Create command text
      Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated]" & _
             ", [StoreID], [BatchNumber], [Status]" & _
             ", [RegisterID], [OpeningTime], [ClosingTime]" & _
             ", [OpeningTotal], [ClosingTotal], [Sales]" & _
             ", [Returns], [Tax], [SalesPlusTax]" & _
             ", [Commission], [PaidOut], [Dropped]" & _
             ", [PaidOnAccount], [PaidToAccount], [CustomerCount]" & _
             ", [NoSalesCount], [AbortedTransCount], [TotalTendered]" & _
             ", [TotalChange], [Discounts], [CostOfGoods]" & _
             ", [LayawayPaid], [LayawayClosed], [Shipping]" & _
             ", [DBTimeStamp], [TenderRoundingError], [DebitSurcharge]" & _
             ", [CashBackSurcharge], [Vouchers], [SyncGuid] " & _
       "FROM [Batch]"
      Dim lstConditions As New List(Of String)
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' The test looks at Value, not at the parameter's SqlDbType, so a parameter declared for a
        ' text column but holding DBNull.Value or Nothing takes the = branch.
        If TypeOf spParam.Value Is String Then
          ' Example: @Status holding the String "1%" becomes "[Status] LIKE @Status", while the
          ' same parameter holding the Integer 1 becomes "[Status] = @Status".
          lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If lstConditions.Count > 0 Then
        ' All conditions are joined with AND, so a LIKE on one column and an equality on another
        ' must both hold for a row to be returned.
        strSQL &= " WHERE " & Join(lstConditions.ToArray(), " AND ")
      End If

      ' Execute SQL statement
      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
        ' The LIKE pattern is passed as a parameter value, so wildcard characters in it take
        ' effect as patterns, while quotes in it are read as data rather than SQL.
        scCommand.Parameters.AddRange(aspParams)
        Using sdaDA As New SqlClient.SqlDataAdapter(scCommand)
          sdaDA.Fill(dsDataSet, "Batch")
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
    End Try

  End Sub

  ''' <summary>
  ''' FillLike with the caller's ORDER BY appended after the mixed LIKE/equality WHERE clause; as
  ''' elsewhere, the sort text is spliced in unchanged.
  ''' </summary>
  Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

    Try
      ' Create command text
      Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated]" & _
             ", [StoreID], [BatchNumber], [Status]" & _
             ", [RegisterID], [OpeningTime], [ClosingTime]" & _
             ", [OpeningTotal], [ClosingTotal], [Sales]" & _
             ", [Returns], [Tax], [SalesPlusTax]" & _
             ", [Commission], [PaidOut], [Dropped]" & _
             ", [PaidOnAccount], [PaidToAccount], [CustomerCount]" & _
             ", [NoSalesCount], [AbortedTransCount], [TotalTendered]" & _
             ", [TotalChange], [Discounts], [CostOfGoods]" & _
             ", [LayawayPaid], [LayawayClosed], [Shipping]" & _
             ", [DBTimeStamp], [TenderRoundingError], [DebitSurcharge]" & _
             ", [CashBackSurcharge], [Vouchers], [SyncGuid] " & _
       "FROM [Batch]"
      Dim lstConditions As New List(Of String)
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        If TypeOf spParam.Value Is String Then
          lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If lstConditions.Count > 0 Then
        strSQL &= " WHERE " & Join(lstConditions.ToArray(), " AND ")
      End If
      ' Added even when no conditions were built, in which case the whole table is returned in the
      ' requested order.
      strSQL &= " ORDER BY " & strOrderBy

      ' Execute SQL statement
      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
        scCommand.Parameters.AddRange(aspParams)
        Using sdaDA As New SqlClient.SqlDataAdapter(scCommand)
          sdaDA.Fill(dsDataSet, "Batch")
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
    End Try

  End Sub
  ''' <summary>
  ''' Applies the batch-number filter on a caller-supplied connection. The statement matches the
  ''' first Fill, but the connection's lifetime and open state are left to the caller, and no
  ''' transaction is set on the command.
  ''' </summary>
  Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal intBatchNumber As Integer)

    Try
      ' Create command text
      Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated]" & _
             ", [StoreID], [BatchNumber], [Status]" & _
             ", [RegisterID], [OpeningTime], [ClosingTime]" & _
             ", [OpeningTotal], [ClosingTotal], [Sales]" & _
             ", [Returns], [Tax], [SalesPlusTax]" & _
             ", [Commission], [PaidOut], [Dropped]" & _
             ", [PaidOnAccount], [PaidToAccount], [CustomerCount]" & _
             ", [NoSalesCount], [AbortedTransCount], [TotalTendered]" & _
             ", [TotalChange], [Discounts], [CostOfGoods]" & _
             ", [LayawayPaid], [LayawayClosed], [Shipping]" & _
             ", [DBTimeStamp], [TenderRoundingError], [DebitSurcharge]" & _
             ", [CashBackSurcharge], [Vouchers], [SyncGuid] " & _
       "FROM [Batch] " & _
       "WHERE [BatchNumber] = @BatchNumber"
      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
        ' The connection may be closed here; the adapter then opens it just for this Fill and
        ' closes it again afterwards.
        scCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
        Using sdaDA As New SqlClient.SqlDataAdapter(scCommand)
          sdaDA.Fill(dsDataSet, "Batch")
        End Using

      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
    End Try

  End Sub
  ''' <summary>
  ''' Sorted variant of the previous overload; intBatchNumber is the only parameter, and strOrderBy
  ''' is spliced in as text after it.
  ''' </summary>
  Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intBatchNumber As Integer)

    Try
      ' Create command text
      Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated]" & _
             ", [StoreID], [BatchNumber], [Status]" & _
             ", [RegisterID], [OpeningTime], [ClosingTime]" & _
             ", [OpeningTotal], [ClosingTotal], [Sales]" & _
             ", [Returns], [Tax], [SalesPlusTax]" & _
             ", [Commission], [PaidOut], [Dropped]" & _
             ", [PaidOnAccount], [PaidToAccount], [CustomerCount]" & _
             ", [NoSalesCount], [AbortedTransCount], [TotalTendered]" & _
             ", [TotalChange], [Discounts], [CostOfGoods]" & _
             ", [LayawayPaid], [LayawayClosed], [Shipping]" & _
             ", [DBTimeStamp], [TenderRoundingError], [DebitSurcharge]" & _
             ", [CashBackSurcharge], [Vouchers], [SyncGuid] " & _
       "FROM [Batch] " & _
       "WHERE [BatchNumber] = @BatchNumber " & _
       "ORDER BY " & strOrderBy
      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
        scCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
        Using sdaDA As New SqlClient.SqlDataAdapter(scCommand)
          sdaDA.Fill(dsDataSet, "Batch")
        End Using

      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
    End Try

  End Sub

  ''' <summary>
  ''' Reads the whole table inside the caller's transaction. The command is created with
  ''' stTransaction, which SqlClient requires when the connection has a pending local transaction.
  ''' stTransaction must belong to scConnection and still be active, otherwise execution fails.
  ''' Reading inside the transaction also lets the caller see its own uncommitted changes to Batch.
  ''' </summary>
  Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction)

    Try
      ' Create command text
      Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated]" & _
             ", [StoreID], [BatchNumber], [Status]" & _
             ", [RegisterID], [OpeningTime], [ClosingTime]" & _
             ", [OpeningTotal], [ClosingTotal], [Sales]" & _
             ", [Returns], [Tax], [SalesPlusTax]" & _
             ", [Commission], [PaidOut], [Dropped]" & _
             ", [PaidOnAccount], [PaidToAccount], [CustomerCount]" & _
             ", [NoSalesCount], [AbortedTransCount], [TotalTendered]" & _
             ", [TotalChange], [Discounts], [CostOfGoods]" & _
             ", [LayawayPaid], [LayawayClosed], [Shipping]" & _
             ", [DBTimeStamp], [TenderRoundingError], [DebitSurcharge]" & _
             ", [CashBackSurcharge], [Vouchers], [SyncGuid] " & _
       "FROM [Batch]"

      ' Execute SQL statement
      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        Using sdaDA As New SqlClient.SqlDataAdapter(scCommand)
          sdaDA.Fill(dsDataSet, "Batch")
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
    End Try

  End Sub

  ''' <summary>
  ''' Transactional whole-table read, ordered by the caller's text; the same connection and
  ''' transaction rules apply as in the previous overload.
  ''' </summary>
  Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction)

    Try
      ' Create command text
      Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated]" & _
             ", [StoreID], [BatchNumber], [Status]" & _
             ", [RegisterID], [OpeningTime], [ClosingTime]" & _
             ", [OpeningTotal], [ClosingTotal], [Sales]" & _
             ", [Returns], [Tax], [SalesPlusTax]" & _
             ", [Commission], [PaidOut], [Dropped]" & _
             ", [PaidOnAccount], [PaidToAccount], [CustomerCount]" & _
             ", [NoSalesCount], [AbortedTransCount], [TotalTendered]" & _
             ", [TotalChange], [Discounts], [CostOfGoods]" & _
             ", [LayawayPaid], [LayawayClosed], [Shipping]" & _
             ", [DBTimeStamp], [TenderRoundingError], [DebitSurcharge]" & _
             ", [CashBackSurcharge], [Vouchers], [SyncGuid] " & _
       "FROM [Batch] " & _
       "ORDER BY " & strOrderBy

      ' Execute SQL statement
      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        Using sdaDA As New SqlClient.SqlDataAdapter(scCommand)
          sdaDA.Fill(dsDataSet, "Batch")
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
    End Try

  End Sub

  ''' <summary>
  ''' Builds the equality filter from the parameter names, as in the non-transactional
  ''' parameter-array Fill. The transaction is passed to the command constructor, so the read runs
  ''' inside it rather than on its own.
  ''' </summary>
  Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

    Try
      ' Create command text
      Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated]" & _
             ", [StoreID], [BatchNumber], [Status]" & _
             ", [RegisterID], [OpeningTime], [ClosingTime]" & _
             ", [OpeningTotal], [ClosingTotal], [Sales]" & _
             ", [Returns], [Tax], [SalesPlusTax]" & _
             ", [Commission], [PaidOut], [Dropped]" & _
             ", [PaidOnAccount], [PaidToAccount], [CustomerCount]" & _
             ", [NoSalesCount], [AbortedTransCount], [TotalTendered]" & _
             ", [TotalChange], [Discounts], [CostOfGoods]" & _
             ", [LayawayPaid], [LayawayClosed], [Shipping]" & _
             ", [DBTimeStamp], [TenderRoundingError], [DebitSurcharge]" & _
             ", [CashBackSurcharge], [Vouchers], [SyncGuid] " & _
       "FROM [Batch]"
      Dim lstConditions As New List(Of String)
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If lstConditions.Count > 0 Then
        strSQL &= " WHERE " & Join(lstConditions.ToArray, " AND ")
      End If

      ' Execute SQL statement
      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        ' Parameters are bound only after the WHERE text is complete; each must be a new
        ' SqlParameter, not one already attached to another command.
        scCommand.Parameters.AddRange(aspParams)
        Using sdaDA As New SqlClient.SqlDataAdapter(scCommand)
          sdaDA.Fill(dsDataSet, "Batch")
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
    End Try

  End Sub

  ''' <summary>
  ''' Combines a transaction, an equality filter from parameters and the caller's ordering in one
  ''' read. With an empty parameter array, it reduces to the transactional FillSort.
  ''' </summary>
  Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
    Try
      ' Create command text
      Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated]" & _
             ", [StoreID], [BatchNumber], [Status]" & _
             ", [RegisterID], [OpeningTime], [ClosingTime]" & _
             ", [OpeningTotal], [ClosingTotal], [Sales]" & _
             ", [Returns], [Tax], [SalesPlusTax]" & _
             ", [Commission], [PaidOut], [Dropped]" & _
             ", [PaidOnAccount], [PaidToAccount], [CustomerCount]" & _
             ", [NoSalesCount], [AbortedTransCount], [TotalTendered]" & _
             ", [TotalChange], [Discounts], [CostOfGoods]" & _
             ", [LayawayPaid], [LayawayClosed], [Shipping]" & _
             ", [DBTimeStamp], [TenderRoundingError], [DebitSurcharge]" & _
             ", [CashBackSurcharge], [Vouchers], [SyncGuid] " & _
       "FROM [Batch]"
      Dim lstConditions As New List(Of String)
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If lstConditions.Count > 0 Then
        strSQL &= " WHERE " & Join(lstConditions.ToArray, " AND ")
      End If
      ' The ORDER BY goes last, after the optional WHERE, however many conditions were produced.
      strSQL &= " ORDER BY " & strOrderBy

      ' Execute SQL statement
      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.Parameters.AddRange(aspParams)
        Using sdaDA As New SqlClient.SqlDataAdapter(scCommand)
          sdaDA.Fill(dsDataSet, "Batch")
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' Any error, including one from a completed or foreign transaction, reaches the caller as
      ' ApplicationException. Nothing is rolled back here, so committing or rolling back stays
      ' with the caller.
      Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
    End Try

  End Sub

#End Region
End Class
