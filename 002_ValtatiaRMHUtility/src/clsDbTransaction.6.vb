' Builds and runs read-only SELECT queries against the Transaction table. Each method returns the
' same fixed column list, filled into a typed table (clsDtTransaction), a typed dataset
' (clsDsTransaction) or a single typed row (clsDrTransaction). Filters arrive in one of two forms:
' a single TransactionNumber key bound as @TransactionNumber, or a ParamArray of SqlParameters
' whose names, minus the '@', become column names in an AND-joined WHERE clause. Every
' caller-supplied sort clause passes through ValidateOrderByClause before any SQL text is built.
' All failures except ThreadAbortException are rethrown as ApplicationException with the original
' as the inner exception.
Partial Friend NotInheritable Class clsDbTransaction
#Region "Methods"
  ' Rejects sort clauses that could carry extra SQL statements or comments
  Private Shared Sub ValidateOrderByClause(ByVal strOrderBy As String)
    ' A Nothing clause skips the check, so callers can pass Nothing to mean no sort. Any other
    ' value, including an empty or blank string, is tested against cstrOrderByPattern with case
    ' ignored.
    If strOrderBy Is Nothing Then Return
    If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, cstrOrderByPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then
      ' Callers invoke this inside their own Try, so their Catch wraps this exception a second
      ' time and its text ends up in the outer message.
      Throw New ApplicationException("Invalid sort clause: " & strOrderBy)
    End If
  End Sub

  ' Retrieves data from table for records matching criteria, sorted by specified columns
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtTransaction

    Try

      ' Validation runs before any SQL is assembled, so a rejected clause never reaches a command.
      ValidateOrderByClause(strOrderBy)

      Dim strSql As String
      ' This column list is repeated word for word in every query here. The typed table and
      ' dataset are filled by column name, so a change to the list must be made in all of them.
      strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID]" & _
                     ", [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]"

      Dim aliWhere As New List(Of String)
      ' Each parameter becomes one predicate on the column of the same name. An empty ParamArray
      ' adds nothing, leaving the query with no WHERE and returning every row.
      For Each pParam As SqlClient.SqlParameter In aspParams
        ' Text fields use LIKE
        If Not pParam.ParameterName.StartsWith("@") Then
          ' The name must start with '@' because it serves both as the placeholder in the SQL text
          ' and as the source of the column name.
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
        ElseIf TypeOf pParam.Value Is String Then
          ' For a parameter named "@Comment" with the value "abc%", this produces "[Comment] LIKE
          ' @Comment". Wildcards come only from the caller's value, so a string with no % or _
          ' matches like equality. Trim removes '@' from both ends of the name.
          aliWhere.Add("[" & pParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & pParam.ParameterName)
        Else
          ' Other columns use equality
          aliWhere.Add("[" & pParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & pParam.ParameterName)
        End If
      Next
      If aliWhere.Count > 0 Then
        ' For @StoreID = 5 and @Comment = "a%", the clause is " WHERE [StoreID] = @StoreID AND
        ' [Comment] LIKE @Comment".
        strSql &= " WHERE " & Join(aliWhere.ToArray(), " AND ")
      End If

      ' A Nothing or blank clause leaves out ORDER BY entirely, so the server decides the row
      ' order.
      If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

      Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
        ' The caller's own parameter objects are attached to the command. They are what bind the
        ' values to the placeholders built above.
        cmdSelect.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
          Dim dt As New clsDtTransaction
          ' SqlDataAdapter.Fill opens the connection if it is closed and closes it again
          ' afterwards. An already open connection is left open.
          daAdapter.Fill(dt)
          Return dt
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      ' ThreadAbortException is rethrown unchanged so the catch-all below does not wrap it.
      Throw
    Catch ex As Exception
      ' The catch-all also catches this method's own ApplicationExceptions, such as a missing '@',
      ' and wraps them again. The original exception is kept as InnerException.
      Throw New ApplicationException("clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
    End Try

  End Function

  ' Retrieves data from table by PrimaryKey: TransactionNumber
  Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection _
      , ByVal intTransactionNumber As Integer _
      ) As clsDtTransaction

    Try

      Dim strSql As String
      ' The key is always bound as a parameter, never concatenated into the SQL text. The call
      ' returns every row whose TransactionNumber equals the argument, or an empty table if none
      ' does.
      strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID]" & _
                     ", [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]" & _
                                 " WHERE [TransactionNumber] = @TransactionNumber"

      Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
        ' AddWithValue infers the SQL type from the Integer argument.
        cmdSelect.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
          Dim dt As New clsDtTransaction
          daAdapter.Fill(dt)
          Return dt
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
    End Try

  End Function

  ' Retrieves data from table by PrimaryKey: TransactionNumber
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection _
      , ByVal intTransactionNumber As Integer _
      ) As clsDtTransaction

    Try

      ' The key variants validate the sort clause here and append it below. The ParamArray
      ' variants validate it the same way but append it only when it is not blank.
      ValidateOrderByClause(strOrderBy)

      Dim strSql As String
      ' In this variant ORDER BY is always present. A blank clause becomes "ORDER BY (SELECT
      ' NULL)", which keeps the SQL valid without imposing any order. A non-blank clause is
      ' spliced in verbatim after validation.
      strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID]" & _
                     ", [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]" & _
                                 " WHERE [TransactionNumber] = @TransactionNumber ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

      Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
        cmdSelect.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
          Dim dt As New clsDtTransaction
          daAdapter.Fill(dt)
          Return dt
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' The message reuses the GetDataTable label for every table-returning method, so the label
      ' alone does not identify which overload failed.
      Throw New ApplicationException("clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
    End Try

  End Function


  ' Retrieves all data from table
  Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsTransaction

    Try

      Dim strSql As String
      ' There is no WHERE and no parameters, so every row in the table is loaded into memory.
      strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID]" & _
                     ", [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]"

      Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
          Dim ds As New clsDsTransaction
          ' The rows land in the dataset table named "Transaction", which is the name the typed
          ' dataset exposes. A different name would add a separate, untyped table instead.
          daAdapter.Fill(ds, "Transaction")
          Return ds
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
    End Try

  End Function


  ' Retrieves all data from table, sorted by provided column list
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDsTransaction

    Try

      ValidateOrderByClause(strOrderBy)

      Dim strSql As String
      ' With a blank clause this query ends "ORDER BY (SELECT NULL)" and carries no WHERE.
      ' Otherwise the validated clause sorts the full table.
      strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID]" & _
                     ", [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]" & _
                                 " ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

      Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
          Dim ds As New clsDsTransaction
          daAdapter.Fill(ds, "Transaction")
          Return ds
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
    End Try

  End Function


  ' Retrieves data from table for records matching provided parameters
  Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransaction

    Try

      Dim strSql As String
      strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID]" & _
                     ", [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]"

      Dim aliWhere As New List(Of String)
      ' This overload compares every parameter with equality, whatever its value type. A string
      ' containing % is therefore matched literally, not as a pattern.
      For Each pParam As SqlClient.SqlParameter In aspParams
        If Not pParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
        End If
        ' For example, "@TransactionNumber" with the value 42 produces "[TransactionNumber] =
        ' @TransactionNumber".
        aliWhere.Add("[" & pParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & pParam.ParameterName)
      Next
      If aliWhere.Count > 0 Then
        strSql &= " WHERE " & Join(aliWhere.ToArray(), " AND ")
      End If

      Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
        ' The parameter objects go straight onto the command, so their names must match the
        ' placeholders built in the loop above.
        cmdSelect.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
          Dim ds As New clsDsTransaction
          daAdapter.Fill(ds, "Transaction")
          Return ds
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
    End Try

  End Function

  ' Retrieves data from table for records matching criteria, sorted by specified columns
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransaction

    Try

      ' The sort check comes first, so a bad sort clause is reported even when the filter
      ' parameters are also malformed.
      ValidateOrderByClause(strOrderBy)

      Dim strSql As String
      strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID]" & _
                     ", [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]"

      Dim aliWhere As New List(Of String)
      For Each pParam As SqlClient.SqlParameter In aspParams
        If Not pParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
        End If
        ' Equality only, as in the unsorted ParamArray overload. For LIKE matching with sorting,
        ' use GetDataSetLikeSort.
        aliWhere.Add("[" & pParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & pParam.ParameterName)
      Next
      If aliWhere.Count > 0 Then
        strSql &= " WHERE " & Join(aliWhere.ToArray(), " AND ")
      End If

      ' Sorting is appended after the WHERE clause. It is skipped when the clause is Nothing or
      ' blank, unlike the key overloads, which fall back to (SELECT NULL).
      If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

      Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
        cmdSelect.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
          Dim ds As New clsDsTransaction
          daAdapter.Fill(ds, "Transaction")
          Return ds
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
    End Try

  End Function


  ' Retrieves all data from table for matching records. String fields use LIKE instead of =.
  Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransaction

    Try

      Dim strSql As String
      strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID]" & _
                     ", [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]"

      Dim aliWhere As New List(Of String)
      ' A value's type decides the operator: strings use LIKE and everything else uses equality. A
      ' DBNull or Nothing value is not a String, so it gets "=" and therefore matches no rows.
      For Each pParam As SqlClient.SqlParameter In aspParams
        ' Text fields use LIKE
        If Not pParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
        ElseIf TypeOf pParam.Value Is String Then
          ' For a parameter named "@ReferenceNumber" with the value "R-%", this produces
          ' "[ReferenceNumber] LIKE @ReferenceNumber".
          aliWhere.Add("[" & pParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & pParam.ParameterName)
        Else
          ' Other columns use equality
          aliWhere.Add("[" & pParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & pParam.ParameterName)
        End If
      Next
      If aliWhere.Count > 0 Then
        strSql &= " WHERE " & Join(aliWhere.ToArray(), " AND ")
      End If

      Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
        cmdSelect.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
          Dim ds As New clsDsTransaction
          daAdapter.Fill(ds, "Transaction")
          Return ds
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
    End Try

  End Function

  ' Retrieves all data from table for matching records. String fields use LIKE instead of =. Sorted by specified columns.
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransaction

    Try

      ' The sort clause is validated before the LIKE/equality loop, so it is checked even when no
      ' filter parameters are passed.
      ValidateOrderByClause(strOrderBy)

      Dim strSql As String
      strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID]" & _
                     ", [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]"

      Dim aliWhere As New List(Of String)
      For Each pParam As SqlClient.SqlParameter In aspParams
        ' Text fields use LIKE
        If Not pParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
        ElseIf TypeOf pParam.Value Is String Then
          ' String values use LIKE here as well. Combined with the ORDER BY below, the final query
          ' reads SELECT ... WHERE ... LIKE ... ORDER BY clause.
          aliWhere.Add("[" & pParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & pParam.ParameterName)
        Else
          ' Other columns use equality
          aliWhere.Add("[" & pParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & pParam.ParameterName)
        End If
      Next
      If aliWhere.Count > 0 Then
        strSql &= " WHERE " & Join(aliWhere.ToArray(), " AND ")
      End If

      ' The sort clause goes last because ORDER BY must follow the WHERE clause in SQL.
      If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

      Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
        cmdSelect.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
          Dim ds As New clsDsTransaction
          daAdapter.Fill(ds, "Transaction")
          Return ds
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
    End Try

  End Function


  ' Retrieves data from table by PrimaryKey: TransactionNumber
  Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection _
      , ByVal intTransactionNumber As Integer _
      ) As clsDsTransaction

    Try

      Dim strSql As String
      ' This is the dataset counterpart of the keyed GetDataTable. Its rows go into the
      ' "Transaction" table of a new clsDsTransaction.
      strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID]" & _
                     ", [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]" & _
                                 " WHERE [TransactionNumber] = @TransactionNumber"

      Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
        ' The placeholder name must match "@TransactionNumber" in the SQL text above exactly.
        cmdSelect.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
          Dim ds As New clsDsTransaction
          daAdapter.Fill(ds, "Transaction")
          Return ds
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
    End Try

  End Function

  ' Retrieves data from table by PrimaryKey: TransactionNumber
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection _
      , ByVal intTransactionNumber As Integer _
      ) As clsDsTransaction

    Try

      ValidateOrderByClause(strOrderBy)

      Dim strSql As String
      strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID]" & _
                     ", [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]" & _
                                 " WHERE [TransactionNumber] = @TransactionNumber ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

      Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
        cmdSelect.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
          Dim ds As New clsDsTransaction
          daAdapter.Fill(ds, "Transaction")
          Return ds
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
    End Try

  End Function


  ' Retrieves all records from table for the specified PrimaryKey
  Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection _
      , ByVal intTransactionNumber As Integer _
      ) As clsDsTransaction

    Try

      Dim strSql As String
      ' The query is identical to the keyed GetDataSet. Only the method label in the error message
      ' differs.
      strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID]" & _
                     ", [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]" & _
                                 " WHERE [TransactionNumber] = @TransactionNumber"

      Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
        ' Because the key is an Integer parameter, an absent number returns an empty dataset
        ' rather than an error.
        cmdSelect.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
          Dim ds As New clsDsTransaction
          daAdapter.Fill(ds, "Transaction")
          Return ds
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTransaction.GetRecord: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
    End Try

  End Function

  ' Retrieves records from table for the specified parameters
  Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransaction

    Try

      Dim strSql As String
      strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID]" & _
                     ", [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]"

      Dim aliWhere As New List(Of String)
      For Each pParam As SqlClient.SqlParameter In aspParams
        If Not pParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
        End If
        ' Equality only. String values are compared exactly, and GetRecordLike is the overload
        ' that uses LIKE.
        aliWhere.Add("[" & pParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & pParam.ParameterName)
      Next
      If aliWhere.Count > 0 Then
        strSql &= " WHERE " & Join(aliWhere.ToArray(), " AND ")
      End If

      Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
        cmdSelect.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
          Dim ds As New clsDsTransaction
          daAdapter.Fill(ds, "Transaction")
          Return ds
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTransaction.GetRecord: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
    End Try

  End Function


  ' Retrieves matching records. String fields use LIKE instead of =.
  Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransaction

    Try

      Dim strSql As String
      strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID]" & _
                     ", [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]"

      Dim aliWhere As New List(Of String)
      For Each pParam As SqlClient.SqlParameter In aspParams
        ' Text fields use LIKE
        If Not pParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
        ElseIf TypeOf pParam.Value Is String Then
          ' For example, "@CustomerID" with the value 7 produces "[CustomerID] = @CustomerID",
          ' while "@Comment" with "x%" produces a LIKE predicate.
          aliWhere.Add("[" & pParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & pParam.ParameterName)
        Else
          ' Other columns use equality
          aliWhere.Add("[" & pParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & pParam.ParameterName)
        End If
      Next
      If aliWhere.Count > 0 Then
        strSql &= " WHERE " & Join(aliWhere.ToArray(), " AND ")
      End If

      Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
        cmdSelect.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
          Dim ds As New clsDsTransaction
          daAdapter.Fill(ds, "Transaction")
          Return ds
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTransaction.GetRecord: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
    End Try

  End Function


  ' Retrieves a single datarow
  Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDrTransaction

    ' The row starts as Nothing and is returned after the Try block, so an empty table yields
    ' Nothing rather than an exception.
    Dim row As clsDrTransaction = Nothing
    Try

      Dim strSql As String
      strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID]" & _
                     ", [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]"

      ' The command is enlisted in the caller's SqlTransaction. The caller must supply the
      ' transaction that belongs to this connection, or may pass Nothing when none is open.
      Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
          Using dt As New clsDtTransaction
            ' There is no WHERE clause, so the whole table is read before only the first row is
            ' kept.
            daAdapter.Fill(dt)
            If dt.Rows.Count > 0 Then
              ' The cast to clsDrTransaction relies on clsDtTransaction creating rows of that
              ' type. The row is copied to the outer variable before the table's Using block ends.
              row = CType(dt.Rows(0), clsDrTransaction)
            End If
          End Using
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTransaction.GetDataRow: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
    End Try
    ' The return statement sits outside the Try, so it runs only when no exception was thrown.
    Return row

  End Function

#End Region

End Class
