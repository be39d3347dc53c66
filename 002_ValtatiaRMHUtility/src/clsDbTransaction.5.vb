Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbTransaction


#Region "Select methods"

  ''' <summary>Overload 1 of 4: Returns a DataSet for table "Transaction" sorted by LIKE-compatible filters. For string parameters, the database column will be matched with SQL LIKE instead of =</summary>
  ''' <param name="strOrderBy">The ORDER BY clause, without the words "ORDER BY" (e.g "FieldName DESC")</param>
  ''' <param name="aspParams">Array of SqlParameter objects containing the values to check against the fields in the WHERE clause</param>
  ''' <returns>Returns a DataSet containing the matching records from table "Transaction"</returns>
  ''' <exception cref="ApplicationException">An invalid parameter name (not starting with "@") was supplied, or an exception was thrown while accessing the database</exception>
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransaction
    ' lds is created just before Fill, and every failure leaves by an exception. A normal return
    ' therefore always carries a dataset.
    Dim lds As clsDsTransaction = Nothing
    Try
      Dim lstrWhereClause As List(Of String) = New List(Of String)

      Dim lstrSql As String = _
        "SELECT " & _
            "[ShipToID], " & _
            "[StoreID], " & _
            "[TransactionNumber], " & _
            "[BatchNumber], " & _
            "[Time], " & _
            "[CustomerID], " & _
            "[CashierID], " & _
            "[Total], " & _
            "[SalesTax], " & _
            "[Comment], " & _
            "[ReferenceNumber], " & _
            "[DBTimeStamp], " & _
            "[Status], " & _
            "[ExchangeID], " & _
            "[ChannelType], " & _
            "[RecallID], " & _
            "[RecallType], " & _
            "[SyncGuid] " & _
        "FROM [Transaction]"

      ' An empty ParamArray leaves the list empty, and the query then returns every row of the
      ' table. Passing Nothing as the array makes For Each throw, and that exception is wrapped
      ' below.
      For Each lspParam As SqlParameter In aspParams
        ' Every name is checked before the connection opens, so a single bad name ends the call
        ' without touching the database.
        If Not lspParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & lspParam.ParameterName)
        End If

        ' Only a String Value selects LIKE. Integer, DateTime, Decimal and DBNull values take the
        ' "=" branch. A DBNull value then yields "[Col] = @Col", which under SQL Server's default
        ' ANSI_NULLS setting matches no rows.
        If TypeOf lspParam.Value Is String Then
          ' The column name is the parameter name with every leading and trailing '@' removed, so
          ' it must name a column of [Transaction]. For example, "@Comment" gives "[Comment] LIKE
          ' @Comment". Any %, _ or [ in the value acts as a wildcard, and a value with none of
          ' them matches only equal text.
          lstrWhereClause.Add("[" & lspParam.ParameterName.Trim("@") & "] LIKE " & lspParam.ParameterName)
        Else
          lstrWhereClause.Add("[" & lspParam.ParameterName.Trim("@") & "] = " & lspParam.ParameterName)
        End If
      Next

      ' Without this check an empty list would leave a bare " WHERE " and a syntax error. For
      ' example, two parameters give " WHERE [StoreID] = @StoreID AND [Comment] LIKE @Comment".
      If lstrWhereClause.Count > 0 Then
        lstrSql &= " WHERE " & Join(lstrWhereClause.ToArray, " AND ")
      End If

      ' strOrderBy is appended as given, after any WHERE clause, and must be a complete sort list.
      ' An empty or Nothing value leaves a bare "ORDER BY", which SQL Server rejects, and that
      ' error comes back wrapped.
      lstrSql &= " ORDER BY " & strOrderBy

      ' This method opens and disposes its own connection from g_strConnectionString. The methods
      ' that take a SqlConnection use the caller's connection instead.
      Using scConnection As New SqlConnection(g_strConnectionString)
        scConnection.Open()


        Using scCommand As New SqlCommand(lstrSql, scConnection)

          ' The caller's own SqlParameter objects are added, in the same order as the conditions
          ' built from them. ADO.NET lets a SqlParameter belong to only one SqlParameterCollection
          ' at a time.
          scCommand.Parameters.AddRange(aspParams)

          Using sdaDataAdapter As New SqlDataAdapter(scCommand)
            lds = New clsDsTransaction
            ' The source table name "Transaction" makes Fill load the typed dataset's Transaction
            ' table instead of adding a new untyped one. No matching rows leaves that table empty,
            ' and the dataset is still returned, not Nothing.
            sdaDataAdapter.Fill(lds, "Transaction")
          End Using
        End Using

        scConnection.Close()
      End Using


    Catch lexException As ThreadAbortException
      ' ThreadAbortException is rethrown as it is, so the general handler below never turns an
      ' abort into an ApplicationException.
      Throw
    Catch lexException As Exception
      ' The '@' check above throws inside this Try, so its ApplicationException is caught here and
      ' wrapped a second time. Callers find the parameter-name message in InnerException, not in
      ' the outer Message. The same holds for every method below that checks names.
      Throw New ApplicationException("clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & lexException.Message, lexException)
    End Try
    Return lds
  End Function


  ''' <summary>Overload 1 of 4: Returns a DataSet for table "Transaction" for a specific primary key</summary>
  ''' <returns>Returns a DataSet containing the matching records from table "Transaction"</returns>
  ''' <exception cref="ApplicationException">Any exception thrown while accessing the database will be wrapped in an ApplicationException and the original exception will be assigned to its InnerException property</exception>
  Friend Shared Function GetDataSet(ByVal intTransactionNumber As Integer) As clsDsTransaction
    Dim lds As clsDsTransaction = Nothing
    Try
      Dim lstrSql As String = _
        "SELECT " & _
            "[ShipToID], " & _
            "[StoreID], " & _
            "[TransactionNumber], " & _
            "[BatchNumber], " & _
            "[Time], " & _
            "[CustomerID], " & _
            "[CashierID], " & _
            "[Total], " & _
            "[SalesTax], " & _
            "[Comment], " & _
            "[ReferenceNumber], " & _
            "[DBTimeStamp], " & _
            "[Status], " & _
            "[ExchangeID], " & _
            "[ChannelType], " & _
            "[RecallID], " & _
            "[RecallType], " & _
            "[SyncGuid] " & _
        "FROM [Transaction] " & _
        "WHERE [TransactionNumber] = @TransactionNumber"

      Using scConnection As New SqlConnection(g_strConnectionString)
        scConnection.Open()


        Using scCommand As New SqlCommand(lstrSql, scConnection)

          ' AddWithValue infers SqlDbType.Int from the Integer argument.
          scCommand.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)

          Using sdaDataAdapter As New SqlDataAdapter(scCommand)
            lds = New clsDsTransaction
            sdaDataAdapter.Fill(lds, "Transaction")
          End Using
        End Using

        scConnection.Close()
      End Using


    Catch lexException As ThreadAbortException
      Throw
    Catch lexException As Exception
      Throw New ApplicationException("clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & lexException.Message, lexException)
    End Try
    Return lds
  End Function


  ''' <summary>Overload 2 of 4: Returns a DataSet for table "Transaction" sorted for a specific primary key</summary>
  ''' <param name="strOrderBy">The ORDER BY clause, without the words "ORDER BY" (e.g "FieldName DESC")</param>
  ''' <returns>Returns a DataSet containing the matching records from table "Transaction"</returns>
  ''' <exception cref="ApplicationException">Any exception thrown while accessing the database will be wrapped in an ApplicationException and the original exception will be assigned to its InnerException property</exception>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intTransactionNumber As Integer) As clsDsTransaction
    Dim lds As clsDsTransaction = Nothing
    Try
      ' ORDER BY only orders the rows that share this one TransactionNumber. strOrderBy is
      ' appended as given, so an empty value leaves a bare "ORDER BY" and fails.
      Dim lstrSql As String = _
        "SELECT " & _
            "[ShipToID], " & _
            "[StoreID], " & _
            "[TransactionNumber], " & _
            "[BatchNumber], " & _
            "[Time], " & _
            "[CustomerID], " & _
            "[CashierID], " & _
            "[Total], " & _
            "[SalesTax], " & _
            "[Comment], " & _
            "[ReferenceNumber], " & _
            "[DBTimeStamp], " & _
            "[Status], " & _
            "[ExchangeID], " & _
            "[ChannelType], " & _
            "[RecallID], " & _
            "[RecallType], " & _
            "[SyncGuid] " & _
        "FROM [Transaction] " & _
        "WHERE [TransactionNumber] = @TransactionNumber " & _
        "ORDER BY " & strOrderBy

      Using scConnection As New SqlConnection(g_strConnectionString)
        scConnection.Open()


        Using scCommand As New SqlCommand(lstrSql, scConnection)

          scCommand.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)

          Using sdaDataAdapter As New SqlDataAdapter(scCommand)
            lds = New clsDsTransaction
            sdaDataAdapter.Fill(lds, "Transaction")
          End Using
        End Using

        scConnection.Close()
      End Using


    Catch lexException As ThreadAbortException
      Throw
    Catch lexException As Exception
      Throw New ApplicationException("clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & lexException.Message, lexException)
    End Try
    Return lds
  End Function


  ''' <summary>Overload 3 of 4: Returns a DataSet with a record from table "Transaction" for a specific primary key</summary>
  ''' <returns>Returns a DataSet containing the matching records from table "Transaction"</returns>
  ''' <exception cref="ApplicationException">Any exception thrown while accessing the database will be wrapped in an ApplicationException and the original exception will be assigned to its InnerException property</exception>
  Friend Shared Function GetRecord(ByVal intTransactionNumber As Integer) As clsDsTransaction
    Dim lds As clsDsTransaction = Nothing
    Try
      ' The text and the result are the same as GetDataSet(Integer). This returns the whole
      ' dataset, not a single row.
      Dim lstrSql As String = _
        "SELECT " & _
            "[ShipToID], " & _
            "[StoreID], " & _
            "[TransactionNumber], " & _
            "[BatchNumber], " & _
            "[Time], " & _
            "[CustomerID], " & _
            "[CashierID], " & _
            "[Total], " & _
            "[SalesTax], " & _
            "[Comment], " & _
            "[ReferenceNumber], " & _
            "[DBTimeStamp], " & _
            "[Status], " & _
            "[ExchangeID], " & _
            "[ChannelType], " & _
            "[RecallID], " & _
            "[RecallType], " & _
            "[SyncGuid] " & _
        "FROM [Transaction] " & _
        "WHERE [TransactionNumber] = @TransactionNumber"

      Using scConnection As New SqlConnection(g_strConnectionString)
        scConnection.Open()


        Using scCommand As New SqlCommand(lstrSql, scConnection)

          scCommand.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)

          Using sdaDataAdapter As New SqlDataAdapter(scCommand)
            lds = New clsDsTransaction
            sdaDataAdapter.Fill(lds, "Transaction")
          End Using
        End Using

        scConnection.Close()
      End Using


    Catch lexException As ThreadAbortException
      Throw
    Catch lexException As Exception
      Throw New ApplicationException("clsDbTransaction.GetRecord: Error retrieving data from table ""Transaction"": " & lexException.Message, lexException)
    End Try
    Return lds
  End Function

  ''' <summary>Overload 4 of 4: Returns a DataSet for table "Transaction" with records queried by ANDed WHERE clause</summary>
  ''' <param name="aspParams">Array of SqlParameter objects containing the values to check against the fields in the WHERE clause</param>
  ''' <returns>Returns a DataSet containing the matching records from table "Transaction"</returns>
  ''' <exception cref="ApplicationException">An invalid parameter name (not starting with "@") was supplied, or an exception was thrown while accessing the database</exception>
  Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsTransaction
    Dim lds As clsDsTransaction = Nothing
    Try
      Dim lstrWhereClause As List(Of String) = New List(Of String)

      Dim lstrSql As String = _
        "SELECT " & _
            "[ShipToID], " & _
            "[StoreID], " & _
            "[TransactionNumber], " & _
            "[BatchNumber], " & _
            "[Time], " & _
            "[CustomerID], " & _
            "[CashierID], " & _
            "[Total], " & _
            "[SalesTax], " & _
            "[Comment], " & _
            "[ReferenceNumber], " & _
            "[DBTimeStamp], " & _
            "[Status], " & _
            "[ExchangeID], " & _
            "[ChannelType], " & _
            "[RecallID], " & _
            "[RecallType], " & _
            "[SyncGuid] " & _
        "FROM [Transaction]"

      For Each lspParam As SqlParameter In aspParams
        If Not lspParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & lspParam.ParameterName)
        End If

        ' Every parameter is compared with "=", strings included, unlike GetRecordLike. "@StoreID"
        ' becomes "[StoreID] = @StoreID".
        lstrWhereClause.Add("[" & lspParam.ParameterName.Trim("@") & "] = " & lspParam.ParameterName)
      Next

      ' With no parameters the query has no WHERE clause and fills the dataset with every row.
      If lstrWhereClause.Count > 0 Then
        lstrSql &= " WHERE " & Join(lstrWhereClause.ToArray, " AND ")
      End If

      Using scConnection As New SqlConnection(g_strConnectionString)
        scConnection.Open()


        Using scCommand As New SqlCommand(lstrSql, scConnection)

          scCommand.Parameters.AddRange(aspParams)

          Using sdaDataAdapter As New SqlDataAdapter(scCommand)
            lds = New clsDsTransaction
            sdaDataAdapter.Fill(lds, "Transaction")
          End Using
        End Using

        scConnection.Close()
      End Using


    Catch lexException As ThreadAbortException
      Throw
    Catch lexException As Exception
      Throw New ApplicationException("clsDbTransaction.GetRecord: Error retrieving data from table ""Transaction"": " & lexException.Message, lexException)
    End Try
    Return lds
  End Function

  ''' <summary>Returns a DataSet for table "Transaction" with records queried by ANDed WHERE clause. For string parameters, the database column will be matched with SQL LIKE instead of =</summary>
  ''' <param name="aspParams">Array of SqlParameter objects containing the values to check against the fields in the WHERE clause</param>
  ''' <returns>Returns a DataSet containing the matching records from table "Transaction"</returns>
  ''' <exception cref="ApplicationException">An invalid parameter name (not starting with "@") was supplied, or an exception was thrown while accessing the database</exception>
  Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsTransaction
    Dim lds As clsDsTransaction = Nothing
    Try
      Dim lstrWhereClause As List(Of String) = New List(Of String)

      Dim lstrSql As String = _
        "SELECT " & _
            "[ShipToID], " & _
            "[StoreID], " & _
            "[TransactionNumber], " & _
            "[BatchNumber], " & _
            "[Time], " & _
            "[CustomerID], " & _
            "[CashierID], " & _
            "[Total], " & _
            "[SalesTax], " & _
            "[Comment], " & _
            "[ReferenceNumber], " & _
            "[DBTimeStamp], " & _
            "[Status], " & _
            "[ExchangeID], " & _
            "[ChannelType], " & _
            "[RecallID], " & _
            "[RecallType], " & _
            "[SyncGuid] " & _
        "FROM [Transaction]"

      For Each lspParam As SqlParameter In aspParams
        If Not lspParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & lspParam.ParameterName)
        End If

        ' A String Value turns the condition into a LIKE pattern, and any other value type keeps
        ' "=".
        If TypeOf lspParam.Value Is String Then
          lstrWhereClause.Add("[" & lspParam.ParameterName.Trim("@") & "] LIKE " & lspParam.ParameterName)
        Else
          lstrWhereClause.Add("[" & lspParam.ParameterName.Trim("@") & "] = " & lspParam.ParameterName)
        End If
      Next

      If lstrWhereClause.Count > 0 Then
        lstrSql &= " WHERE " & Join(lstrWhereClause.ToArray, " AND ")
      End If

      Using scConnection As New SqlConnection(g_strConnectionString)
        scConnection.Open()


        Using scCommand As New SqlCommand(lstrSql, scConnection)

          scCommand.Parameters.AddRange(aspParams)

          Using sdaDataAdapter As New SqlDataAdapter(scCommand)
            lds = New clsDsTransaction
            sdaDataAdapter.Fill(lds, "Transaction")
          End Using
        End Using

        scConnection.Close()
      End Using


    Catch lexException As ThreadAbortException
      Throw
    Catch lexException As Exception
      Throw New ApplicationException("clsDbTransaction.GetRecord: Error retrieving data from table ""Transaction"": " & lexException.Message, lexException)
    End Try
    Return lds
  End Function

#End Region


#Region "DataRow-returning Select methods"


#End Region


#Region "Return a single DataRow method"

  ''' <summary>Overload 1 of 5: Returns the first strongly-typed data-bound DataRow of table "Transaction" using the supplied SqlConnection object</summary>
  ''' <returns>Returns a DataRow containing the first record from table "Transaction"</returns>
  ''' <exception cref="ApplicationException">Any exception thrown while accessing the database will be wrapped in an ApplicationException and the original exception will be assigned to its InnerException property</exception>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDbTransaction.clsDrTransaction
    ' A return of Nothing means the table had no rows, and callers must test for it before reading
    ' fields.
    Dim ldrReturnRow As clsDbTransaction.clsDrTransaction = Nothing
    Try
      Dim lstrSql As String = _
        "SELECT " & _
            "[ShipToID], " & _
            "[StoreID], " & _
            "[TransactionNumber], " & _
            "[BatchNumber], " & _
            "[Time], " & _
            "[CustomerID], " & _
            "[CashierID], " & _
            "[Total], " & _
            "[SalesTax], " & _
            "[Comment], " & _
            "[ReferenceNumber], " & _
            "[DBTimeStamp], " & _
            "[Status], " & _
            "[ExchangeID], " & _
            "[ChannelType], " & _
            "[RecallID], " & _
            "[RecallType], " & _
            "[SyncGuid] " & _
        "FROM [Transaction]"

      ' The caller owns scConnection and it is not disposed here. Fill opens a closed connection
      ' and closes it again, but leaves an already open one open.
      Using scCommand As New SqlCommand(lstrSql, scConnection)
        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
          Using ldt As New clsDbTransaction.clsDtTransaction
            sdaDataAdapter.Fill(ldt)
            If ldt.Rows.Count > 0 Then
              ' Only the first row is kept. The query has no ORDER BY, so SQL Server does not
              ' guarantee which row comes first. An empty table returns Nothing.
              ldrReturnRow = CType(ldt.Rows(0), clsDbTransaction.clsDrTransaction)
            End If
          End Using
        End Using
      End Using


    Catch lexException As ThreadAbortException
      Throw
    Catch lexException As Exception
      Throw New ApplicationException("clsDbTransaction.GetDataRow: Error retrieving data from table ""Transaction"": " & lexException.Message, lexException)
    End Try
    Return ldrReturnRow
  End Function



  ''' <summary>Overload 2 of 5: Returns a strongly-typed data-bound DataRow for table "Transaction" queried by ANDed WHERE clause using the supplied SqlConnection object</summary>
  ''' <param name="aspParams">Optional array of SqlParameter objects containing the values to check against the fields in the WHERE clause</param>
  ''' <returns>Returns a DataRow containing the matching record from table "Transaction"</returns>
  ''' <exception cref="ApplicationException">An invalid parameter name (not starting with "@") was supplied, or an exception was thrown while accessing the database</exception>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbTransaction.clsDrTransaction
    ' With no parameters this builds no WHERE clause and returns the first row of the whole table,
    ' the same as GetDataRow(scConnection).
    Dim ldrReturnRow As clsDbTransaction.clsDrTransaction = Nothing
    Try
      Dim lstrWhereClause As List(Of String) = New List(Of String)

      Dim lstrSql As String = _
        "SELECT " & _
            "[ShipToID], " & _
            "[StoreID], " & _
            "[TransactionNumber], " & _
            "[BatchNumber], " & _
            "[Time], " & _
            "[CustomerID], " & _
            "[CashierID], " & _
            "[Total], " & _
            "[SalesTax], " & _
            "[Comment], " & _
            "[ReferenceNumber], " & _
            "[DBTimeStamp], " & _
            "[Status], " & _
            "[ExchangeID], " & _
            "[ChannelType], " & _
            "[RecallID], " & _
            "[RecallType], " & _
            "[SyncGuid] " & _
        "FROM [Transaction]"

      For Each lspParam As SqlParameter In aspParams
        If Not lspParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & lspParam.ParameterName)
        End If

        ' Every type, strings included, is matched with "=" here. GetDataRowLike is the variant
        ' that uses LIKE for strings.
        lstrWhereClause.Add("[" & lspParam.ParameterName.Trim("@") & "] = " & lspParam.ParameterName)
      Next

      If lstrWhereClause.Count > 0 Then
        lstrSql &= " WHERE " & Join(lstrWhereClause.ToArray, " AND ")
      End If

      Using scCommand As New SqlCommand(lstrSql, scConnection)
        scCommand.Parameters.AddRange(aspParams)
        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
          Using ldt As New clsDbTransaction.clsDtTransaction
            sdaDataAdapter.Fill(ldt)
            If ldt.Rows.Count > 0 Then
              ' The first row only is returned, even when several rows match. Without ORDER BY,
              ' which row comes first is not fixed.
              ldrReturnRow = CType(ldt.Rows(0), clsDbTransaction.clsDrTransaction)
            End If
          End Using
        End Using
      End Using


    Catch lexException As ThreadAbortException
      Throw
    Catch lexException As Exception
      Throw New ApplicationException("clsDbTransaction.GetDataRow: Error retrieving data from table ""Transaction"": " & lexException.Message, lexException)
    End Try
    Return ldrReturnRow
  End Function


  ''' <summary>Returns a strongly-typed data-bound DataRow for table "Transaction" queried by ANDed WHERE clause using the supplied SqlConnection object. For string parameters, the database column will be matched with SQL LIKE instead of =</summary>
  ''' <param name="aspParams">Optional array of SqlParameter objects containing the values to check against the fields in the WHERE clause</param>
  ''' <returns>Returns a DataRow containing the matching record from table "Transaction"</returns>
  ''' <exception cref="ApplicationException">An invalid parameter name (not starting with "@") was supplied, or an exception was thrown while accessing the database</exception>
  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbTransaction.clsDrTransaction
    Dim ldrReturnRow As clsDbTransaction.clsDrTransaction = Nothing
    Try
      Dim lstrWhereClause As List(Of String) = New List(Of String)

      Dim lstrSql As String = _
        "SELECT " & _
            "[ShipToID], " & _
            "[StoreID], " & _
            "[TransactionNumber], " & _
            "[BatchNumber], " & _
            "[Time], " & _
            "[CustomerID], " & _
            "[CashierID], " & _
            "[Total], " & _
            "[SalesTax], " & _
            "[Comment], " & _
            "[ReferenceNumber], " & _
            "[DBTimeStamp], " & _
            "[Status], " & _
            "[ExchangeID], " & _
            "[ChannelType], " & _
            "[RecallID], " & _
            "[RecallType], " & _
            "[SyncGuid] " & _
        "FROM [Transaction]"

      For Each lspParam As SqlParameter In aspParams
        If Not lspParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & lspParam.ParameterName)
        End If

        If TypeOf lspParam.Value Is String Then
          ' String values become LIKE patterns, so a value such as "A%" can match many rows, and
          ' only the first one is returned.
          lstrWhereClause.Add("[" & lspParam.ParameterName.Trim("@") & "] LIKE " & lspParam.ParameterName)
        Else
          lstrWhereClause.Add("[" & lspParam.ParameterName.Trim("@") & "] = " & lspParam.ParameterName)
        End If
      Next

      If lstrWhereClause.Count > 0 Then
        lstrSql &= " WHERE " & Join(lstrWhereClause.ToArray, " AND ")
      End If

      Using scCommand As New SqlCommand(lstrSql, scConnection)
        scCommand.Parameters.AddRange(aspParams)
        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
          Using ldt As New clsDbTransaction.clsDtTransaction
            sdaDataAdapter.Fill(ldt)
            If ldt.Rows.Count > 0 Then
              ' The result is Nothing when no row matches the pattern.
              ldrReturnRow = CType(ldt.Rows(0), clsDbTransaction.clsDrTransaction)
            End If
          End Using
        End Using
      End Using


    Catch lexException As ThreadAbortException
      Throw
    Catch lexException As Exception
      Throw New ApplicationException("clsDbTransaction.GetDataRow: Error retrieving data from table ""Transaction"": " & lexException.Message, lexException)
    End Try
    Return ldrReturnRow
  End Function


  ''' <summary>Overload 3 of 5: Returns a strongly-typed data-bound DataRow for table "Transaction" for a specific primary key using the supplied SqlConnection object</summary>
  ''' <returns>Returns a DataRow containing the matching record from table "Transaction"</returns>
  ''' <exception cref="ApplicationException">Any exception thrown while accessing the database will be wrapped in an ApplicationException and the original exception will be assigned to its InnerException property</exception>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intTransactionNumber As Integer) As clsDbTransaction.clsDrTransaction
    Dim ldrReturnRow As clsDbTransaction.clsDrTransaction = Nothing
    Try
      Dim lstrSql As String = _
        "SELECT " & _
            "[ShipToID], " & _
            "[StoreID], " & _
            "[TransactionNumber], " & _
            "[BatchNumber], " & _
            "[Time], " & _
            "[CustomerID], " & _
            "[CashierID], " & _
            "[Total], " & _
            "[SalesTax], " & _
            "[Comment], " & _
            "[ReferenceNumber], " & _
            "[DBTimeStamp], " & _
            "[Status], " & _
            "[ExchangeID], " & _
            "[ChannelType], " & _
            "[RecallID], " & _
            "[RecallType], " & _
            "[SyncGuid] " & _
        "FROM [Transaction] " & _
        "WHERE [TransactionNumber] = @TransactionNumber"

      ' The caller's connection is used as it stands and left open or closed as it was found.
      Using scCommand As New SqlCommand(lstrSql, scConnection)
        scCommand.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)
        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
          Using ldt As New clsDbTransaction.clsDtTransaction
            sdaDataAdapter.Fill(ldt)
            If ldt.Rows.Count > 0 Then
              ' The result is Nothing when no row has this TransactionNumber.
              ldrReturnRow = CType(ldt.Rows(0), clsDbTransaction.clsDrTransaction)
            End If
          End Using
        End Using
      End Using
    Catch lexException As ThreadAbortException
      Throw
    Catch lexException As Exception
      Throw New ApplicationException("clsDbTransaction.GetDataRow: Error retrieving data from table ""Transaction"": " & lexException.Message, lexException)
    End Try
    Return ldrReturnRow
  End Function

#End Region


#Region "Return a DataTable method"

  ''' <summary>Overload 1 of 5: Returns a strongly-typed data-bound DataTable for table "Transaction"</summary>
  ''' <returns>Returns a DataTable containing the selected records</returns>
  ''' <exception cref="ApplicationException">Any exception thrown while accessing the database will be wrapped in an ApplicationException and the original exception will be assigned to its InnerException property</exception>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDbTransaction.clsDtTransaction
    Try
      Dim lstrSql As String = _
        "SELECT " & _
            "[ShipToID], " & _
            "[StoreID], " & _
            "[TransactionNumber], " & _
            "[BatchNumber], " & _
            "[Time], " & _
            "[CustomerID], " & _
            "[CashierID], " & _
            "[Total], " & _
            "[SalesTax], " & _
            "[Comment], " & _
            "[ReferenceNumber], " & _
            "[DBTimeStamp], " & _
            "[Status], " & _
            "[ExchangeID], " & _
            "[ChannelType], " & _
            "[RecallID], " & _
            "[RecallType], " & _
            "[SyncGuid] " & _
        "FROM [Transaction]"


      ' The caller owns scConnection. Fill opens it if it is closed and returns it to the state it
      ' was in.
      Using scCommand As New SqlCommand(lstrSql, scConnection)
        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
          Dim ldt As New clsDbTransaction.clsDtTransaction
          sdaDataAdapter.Fill(ldt)
          ' Returning inside the Using blocks still disposes the adapter and the command. The
          ' table goes to the caller, and an empty result gives an empty table, not Nothing.
          Return ldt
        End Using
      End Using
    Catch lexException As ThreadAbortException
      Throw
    Catch lexException As Exception
      Throw New ApplicationException("clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & lexException.Message, lexException)
    End Try
  End Function


  ''' <summary>Overload 2 of 5: Returns a strongly-typed data-bound DataTable for table "Transaction" sorted by the clause "ORDER BY" clause parameter</summary>
  ''' <param name="strOrderBy">The ORDER BY clause, without the words "ORDER BY" (e.g "FieldName DESC")</param>
  ''' <returns>Returns a DataTable containing the selected records</returns>
  ''' <exception cref="ApplicationException">Any exception thrown while accessing the database will be wrapped in an ApplicationException and the original exception will be assigned to its InnerException property</exception>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDbTransaction.clsDtTransaction
    Try
      ' There is no WHERE clause here, so every row is returned in the order strOrderBy gives.
      Dim lstrSql As String = _
        "SELECT " & _
            "[ShipToID], " & _
            "[StoreID], " & _
            "[TransactionNumber], " & _
            "[BatchNumber], " & _
            "[Time], " & _
            "[CustomerID], " & _
            "[CashierID], " & _
            "[Total], " & _
            "[SalesTax], " & _
            "[Comment], " & _
            "[ReferenceNumber], " & _
            "[DBTimeStamp], " & _
            "[Status], " & _
            "[ExchangeID], " & _
            "[ChannelType], " & _
            "[RecallID], " & _
            "[RecallType], " & _
            "[SyncGuid] " & _
        "FROM [Transaction] " & _
        "ORDER BY " & strOrderBy


      ' strOrderBy is appended as given. An empty value leaves a bare "ORDER BY", which fails and
      ' is wrapped.
      Using scCommand As New SqlCommand(lstrSql, scConnection)
        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
          Dim ldt As New clsDbTransaction.clsDtTransaction
          sdaDataAdapter.Fill(ldt)
          Return ldt
        End Using
      End Using
    Catch lexException As ThreadAbortException
      Throw
    Catch lexException As Exception
      Throw New ApplicationException("clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & lexException.Message, lexException)
    End Try
  End Function

  ''' <summary>Overload 3 of 5: Returns a strongly-typed data-bound DataTable for table "Transaction" with records queried by ANDed WHERE clause using the supplied SqlConnection object</summary>
  ''' <param name="aspParams">Array of SqlParameter objects containing the values to check against the fields in the WHERE clause</param>
  ''' <returns>Returns a DataTable containing the selected records</returns>
  ''' <exception cref="ApplicationException">An invalid parameter name (not starting with "@") was supplied, or an exception was thrown while accessing the database (the original exception will be assigned to its InnerException property)</exception>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbTransaction.clsDtTransaction
    Try
      Dim lstrWhereClause As List(Of String) = New List(Of String)

      Dim lstrSql As String = _
        "SELECT " & _
            "[ShipToID], " & _
            "[StoreID], " & _
            "[TransactionNumber], " & _
            "[BatchNumber], " & _
            "[Time], " & _
            "[CustomerID], " & _
            "[CashierID], " & _
            "[Total], " & _
            "[SalesTax], " & _
            "[Comment], " & _
            "[ReferenceNumber], " & _
            "[DBTimeStamp], " & _
            "[Status], " & _
            "[ExchangeID], " & _
            "[ChannelType], " & _
            "[RecallID], " & _
            "[RecallType], " & _
            "[SyncGuid] " & _
        "FROM [Transaction]"

      For Each lspParam As SqlParameter In aspParams
        If Not lspParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & lspParam.ParameterName)
        End If

        ' "=" is used for every type. GetDataTableLike is the variant that matches strings with
        ' LIKE.
        lstrWhereClause.Add("[" & lspParam.ParameterName.Trim("@") & "] = " & lspParam.ParameterName)
      Next

      ' With no parameters this returns the whole table, as GetDataTable(scConnection) does.
      If lstrWhereClause.Count > 0 Then
        lstrSql &= " WHERE " & Join(lstrWhereClause.ToArray, " AND ")
      End If

      Using scCommand As New SqlCommand(lstrSql, scConnection)
        scCommand.Parameters.AddRange(aspParams)
        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
          Dim ldt As New clsDbTransaction.clsDtTransaction
          sdaDataAdapter.Fill(ldt)
          Return ldt
        End Using
      End Using
    Catch lexException As ThreadAbortException
      Throw
    Catch lexException As Exception
      Throw New ApplicationException("clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & lexException.Message, lexException)
    End Try
  End Function


  ''' <summary>Overload 4 of 5: Returns a strongly-typed data-bound DataTable for table "Transaction" with records queried by ANDed WHERE clause sorted by the clause "ORDER BY" clause parameter using the supplied SqlConnection object</summary>
  ''' <param name="strOrderBy">The ORDER BY clause, without the words "ORDER BY" (e.g "FieldName DESC")</param>
  ''' <param name="aspParams">Array of SqlParameter objects containing the values to check against the fields in the WHERE clause</param>
  ''' <returns>Returns a DataTable containing the selected records</returns>
  ''' <exception cref="ApplicationException">An invalid parameter name (not starting with "@") was supplied, or an exception was thrown while accessing the database (the original exception will be assigned to its InnerException property)</exception>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbTransaction.clsDtTransaction
    Try
      Dim lstrWhereClause As List(Of String) = New List(Of String)

      Dim lstrSql As String = _
        "SELECT " & _
            "[ShipToID], " & _
            "[StoreID], " & _
            "[TransactionNumber], " & _
            "[BatchNumber], " & _
            "[Time], " & _
            "[CustomerID], " & _
            "[CashierID], " & _
            "[Total], " & _
            "[SalesTax], " & _
            "[Comment], " & _
            "[ReferenceNumber], " & _
            "[DBTimeStamp], " & _
            "[Status], " & _
            "[ExchangeID], " & _
            "[ChannelType], " & _
            "[RecallID], " & _
            "[RecallType], " & _
            "[SyncGuid] " & _
        "FROM [Transaction]"

      For Each lspParam As SqlParameter In aspParams
        If Not lspParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & lspParam.ParameterName)
        End If

        lstrWhereClause.Add("[" & lspParam.ParameterName.Trim("@") & "] = " & lspParam.ParameterName)
      Next

      If lstrWhereClause.Count > 0 Then
        lstrSql &= " WHERE " & Join(lstrWhereClause.ToArray, " AND ")
      End If

      ' ORDER BY must come after the WHERE clause, so this append follows the WHERE step.
      lstrSql &= " ORDER BY " & strOrderBy


      Using scCommand As New SqlCommand(lstrSql, scConnection)
        ' The parameters are added after the SQL text is complete. Their names must match the
        ' @-names placed in the conditions above.
        scCommand.Parameters.AddRange(aspParams)
        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
          Dim ldt As New clsDbTransaction.clsDtTransaction
          sdaDataAdapter.Fill(ldt)
          Return ldt
        End Using
      End Using

    Catch lexException As ThreadAbortException
      Throw
    Catch lexException As Exception
      Throw New ApplicationException("clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & lexException.Message, lexException)
    End Try
  End Function


  ''' <summary>Overload 5 of 5: Returns a strongly-typed data-bound DataTable for table "Transaction" with records queried by ANDed WHERE clause using the supplied SqlConnection object. For string parameters, the database column will be matched with SQL LIKE instead of =</summary>
  ''' <param name="aspParams">Array of SqlParameter objects containing the values to check against the fields in the WHERE clause</param>
  ''' <returns>Returns a DataTable containing the selected records</returns>
  ''' <exception cref="ApplicationException">An invalid parameter name (not starting with "@") was supplied, or an exception was thrown while accessing the database (the original exception will be assigned to its InnerException property)</exception>
  Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbTransaction.clsDtTransaction
    Try
      Dim lstrWhereClause As List(Of String) = New List(Of String)

      Dim lstrSql As String = _
        "SELECT " & _
            "[ShipToID], " & _
            "[StoreID], " & _
            "[TransactionNumber], " & _
            "[BatchNumber], " & _
            "[Time], " & _
            "[CustomerID], " & _
            "[CashierID], " & _
            "[Total], " & _
            "[SalesTax], " & _
            "[Comment], " & _
            "[ReferenceNumber], " & _
            "[DBTimeStamp], " & _
            "[Status], " & _
            "[ExchangeID], " & _
            "[ChannelType], " & _
            "[RecallID], " & _
            "[RecallType], " & _
            "[SyncGuid] " & _
        "FROM [Transaction]"

      For Each lspParam As SqlParameter In aspParams
        If Not lspParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & lspParam.ParameterName)
        End If

        ' Only a String Value becomes a LIKE pattern, and other types keep "=". A DBNull value
        ' produces "= @Name", which matches no rows under the default ANSI_NULLS setting.
        If TypeOf lspParam.Value Is String Then
          lstrWhereClause.Add("[" & lspParam.ParameterName.Trim("@") & "] LIKE " & lspParam.ParameterName)
        Else
          lstrWhereClause.Add("[" & lspParam.ParameterName.Trim("@") & "] = " & lspParam.ParameterName)
        End If
      Next

      If lstrWhereClause.Count > 0 Then
        lstrSql &= " WHERE " & Join(lstrWhereClause.ToArray, " AND ")
      End If

      Using scCommand As New SqlCommand(lstrSql, scConnection)
        scCommand.Parameters.AddRange(aspParams)
        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
          Dim ldt As New clsDbTransaction.clsDtTransaction
          sdaDataAdapter.Fill(ldt)
          ' The table is handed to the caller, who owns it. No match gives an empty table, not
          ' Nothing.
          Return ldt
        End Using
      End Using
    Catch lexException As ThreadAbortException
      Throw
    Catch lexException As Exception
      Throw New ApplicationException("clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & lexException.Message, lexException)
    End Try
  End Function

#End Region

End Class
