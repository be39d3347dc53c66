Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransaction

    ''' <summary>
    ''' Fill dsDataSet from table "Transaction" WHERE params
    ''' </summary>
    ''' <param name="dsDataSet"></param>
    ''' <param name="scConnection"></param>
    ''' <param name="aspParams"></param>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, _
                           ByVal scConnection As SqlConnection, _
                           ByVal ParamArray aspParams() As SqlParameter)
        ' Loads matching rows into the "Transaction" table of dsDataSet, adding them to any rows
        ' already there. If that table has a primary key, rows with the same key are updated
        ' instead of added. The adapter opens scConnection if it is closed and closes it
        ' afterwards; an open connection is left open. With no parameters every row is loaded.
        Try

            ' Command
            Dim strSQL = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], " & _
                "[CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], " & _
                "[DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], " & _
                "[SyncGuid] " & _
                "FROM [Transaction]"

            ' Build WHERE clause
            Dim aWhereClause As New List(Of String)
            ' Each parameter is later added to this command's collection with AddRange. A
            ' SqlParameter can belong to only one collection, so the same objects cannot be passed
            ' to another call.
            For Each sp As SqlParameter In aspParams
                ' This check runs before any SQL is sent. The ApplicationException it throws is
                ' caught by the general handler below and wrapped in a second
                ' ApplicationException, so the caller finds this message in InnerException.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' The column name is the parameter name with its '@' removed, so each parameter
                ' must be named after a real column: "@StoreID" gives "[StoreID] = @StoreID".
                ' Several parameters are joined with AND, e.g. "WHERE [StoreID] = @StoreID AND
                ' [CashierID] = @CashierID". Trim also strips any trailing '@'.
                aWhereClause.Add("[" & sp.ParameterName.Trim("@") & "] = " & sp.ParameterName)
            Next

            ' Append WHERE clause
            If aWhereClause.Count > 0 Then strSQL &= " WHERE " & Join(aWhereClause.ToArray, " AND ")

            ' Create command and connection objects
            Using scmSqlCommand As New SqlCommand(strSQL, scConnection)
                ' Add params' values to Command object
                scmSqlCommand.Parameters.AddRange(aspParams)

                ' Create data adapter
                Using sdaDataAdapter As New SqlDataAdapter(scmSqlCommand)
                    ' Fill the dataset
                    sdaDataAdapter.Fill(dsDataSet, "Transaction")
                End Using
            End Using

        Catch eExcept As Threading.ThreadAbortException
            ' ThreadAbortException is passed on unchanged rather than wrapped, so code that
            ' handles an abort still sees it by its own type. The runtime raises it again at the
            ' end of the catch block in any case.
            Throw
        Catch eExcept As Exception
            ' Every other failure becomes an ApplicationException that keeps the original as
            ' InnerException and appends its message to this text.
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & eExcept.Message, eExcept)
        End Try
    End Sub


    ''' <summary>
    ''' Fill dsDataSet from table "Transaction", sort the data, WHERE params
    ''' </summary>
    ''' <param name="dsDataSet"></param>
    ''' <param name="scConnection"></param>
    ''' <param name="aspParams"></param>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, _
                               ByVal strOrderBy As String, _
                               ByVal scConnection As SqlConnection, _
                               ByVal ParamArray aspParams() As SqlParameter)
        ' Same as Fill with parameters, plus an ORDER BY. strOrderBy goes into the SQL text as it
        ' stands, so it must be a complete sort list such as "[Time] DESC". An empty string leaves
        ' " ORDER BY " with nothing after it and the statement fails.
        Try

            ' Command
            Dim strSQL = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], " & _
                "[CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], " & _
                        "[DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], " & _
                        "[SyncGuid] " & _
                "FROM [Transaction]"

            ' Build WHERE clause
            Dim aWhereClause As New List(Of String)
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                aWhereClause.Add("[" & sp.ParameterName.Trim("@") & "] = " & sp.ParameterName)
            Next

            ' Append WHERE clause
            If aWhereClause.Count > 0 Then strSQL &= " WHERE " & Join(aWhereClause.ToArray, " AND ")

            ' ORDER BY
            strSQL &= _
                " ORDER BY " & strOrderBy

            ' Create command and connection objects
            Using scmSqlCommand As New SqlCommand(strSQL, scConnection)
                ' Add params' values to Command object
                scmSqlCommand.Parameters.AddRange(aspParams)

                ' Create data adapter
                Using sdaDataAdapter As New SqlDataAdapter(scmSqlCommand)
                    ' Fill the dataset
                    sdaDataAdapter.Fill(dsDataSet, "Transaction")
                End Using
            End Using

        Catch eExcept As Threading.ThreadAbortException
            Throw
        Catch eExcept As Exception
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & eExcept.Message, eExcept)
        End Try
    End Sub


    ''' <summary>
    ''' Fill dsDataSet from table "Transaction", LIKE params WHERE params
    ''' </summary>
    ''' <param name="dsDataSet"></param>
    ''' <param name="scConnection"></param>
    ''' <param name="aspParams"></param>
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, _
                               ByVal scConnection As SqlConnection, _
                               ByVal ParamArray aspParams() As SqlParameter)
        ' Same as Fill with parameters, except that String values are matched with LIKE. Rows are
        ' added to the "Transaction" table of dsDataSet, and the adapter opens and closes
        ' scConnection if it was closed.
        Try

            ' Command
            Dim strSQL = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], " & _
                "[CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], " & _
                "[DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], " & _
                "[SyncGuid] " & _
                "FROM [Transaction]"

            ' Build WHERE clause
            Dim aWhereClause As New List(Of String)
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' The test is on the value's type, not on SqlDbType, so a parameter typed NVarChar
                ' whose Value is DBNull.Value gets '='.
                If TypeOf sp.Value Is String Then
                    ' Only values whose runtime type is String get LIKE; numbers, dates, Nothing
                    ' and DBNull.Value still get '='. The caller puts any wildcards in the value:
                    ' "%Smith%" matches anywhere in the column, while a value with no wildcard
                    ' matches much as '=' would.
                    aWhereClause.Add("[" & sp.ParameterName.Trim("@") & "] LIKE " & sp.ParameterName)
                Else
                    aWhereClause.Add("[" & sp.ParameterName.Trim("@") & "] = " & sp.ParameterName)
                End If
            Next

            ' Append WHERE clause
            If aWhereClause.Count > 0 Then strSQL &= " WHERE " & Join(aWhereClause.ToArray, " AND ")

            ' Create command and connection objects
            Using scmSqlCommand As New SqlCommand(strSQL, scConnection)
                ' Add params' values to Command object
                scmSqlCommand.Parameters.AddRange(aspParams)

                ' Create data adapter
                Using sdaDataAdapter As New SqlDataAdapter(scmSqlCommand)
                    ' Fill the dataset
                    sdaDataAdapter.Fill(dsDataSet, "Transaction")
                End Using
            End Using

        Catch eExcept As Threading.ThreadAbortException
            Throw
        Catch eExcept As Exception
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & eExcept.Message, eExcept)
        End Try
    End Sub


    ''' <summary>
    ''' Fill dsDataSet from table "Transaction", LIKE params WHERE params, sort the data
    ''' </summary>
    ''' <param name="dsDataSet"></param>
    ''' <param name="scConnection"></param>
    ''' <param name="aspParams"></param>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, _
                                   ByVal strOrderBy As String, _
                                   ByVal scConnection As SqlConnection, _
                                   ByVal ParamArray aspParams() As SqlParameter)
        ' Combines FillLike and FillSort: String values use LIKE, other values use '=', and
        ' strOrderBy is appended after the WHERE clause exactly as given.
        Try

            ' Command
            Dim strSQL = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], " & _
                "[CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], " & _
                        "[DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], " & _
                        "[SyncGuid] " & _
                "FROM [Transaction]"

            ' Build WHERE clause
            Dim aWhereClause As New List(Of String)
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    aWhereClause.Add("[" & sp.ParameterName.Trim("@") & "] LIKE " & sp.ParameterName)
                Else
                    aWhereClause.Add("[" & sp.ParameterName.Trim("@") & "] = " & sp.ParameterName)
                End If
            Next

            ' Append WHERE clause
            If aWhereClause.Count > 0 Then strSQL &= " WHERE " & Join(aWhereClause.ToArray, " AND ")

            ' ORDER BY
            strSQL &= _
                " ORDER BY " & strOrderBy

            ' Create command and connection objects
            Using scmSqlCommand As New SqlCommand(strSQL, scConnection)
                ' Add params' values to Command object
                scmSqlCommand.Parameters.AddRange(aspParams)

                ' Create data adapter
                Using sdaDataAdapter As New SqlDataAdapter(scmSqlCommand)
                    ' Fill the dataset
                    sdaDataAdapter.Fill(dsDataSet, "Transaction")
                End Using
            End Using

        Catch eExcept As Threading.ThreadAbortException
            Throw
        Catch eExcept As Exception
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & eExcept.Message, eExcept)
        End Try
    End Sub


    ''' <summary>
    ''' Fill dsDataSet from table "Transaction"
    ''' </summary>
    ''' <param name="dsDataSet"></param>
    ''' <param name="scConnection"></param>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, _
                           ByVal scConnection As SqlConnection, _
                           ByVal intTransactionNumber As Integer)

        ' Loads the rows whose [TransactionNumber] equals intTransactionNumber. AddWithValue with
        ' an Integer sends the value as SQL int. A single Integer argument after the connection
        ' selects this overload rather than the ParamArray one.
        Try
            ' Command
            Dim strSQL = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], " & _
                        "[CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], " & _
                        "[DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], " & _
                        "[SyncGuid] " & _
                "FROM [Transaction] " & _
                "WHERE [TransactionNumber] = @TransactionNumber"

            ' Create command and connection objects
            Using scmSqlCommand As New SqlCommand(strSQL, scConnection)
                ' Add params' values to Command object
                scmSqlCommand.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)

                ' Create data adapter
                Using sdaDataAdapter As New SqlDataAdapter(scmSqlCommand)
                    ' Fill the dataset
                    sdaDataAdapter.Fill(dsDataSet, "Transaction")
                End Using
            End Using
        Catch eExcept As Threading.ThreadAbortException
            Throw
        Catch eExcept As Exception
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & eExcept.Message, eExcept)
        End Try

    End Sub


    ''' <summary>
    ''' Fill dsDataSet from table "Transaction", sort the data
    ''' </summary>
    ''' <param name="dsDataSet"></param>
    ''' <param name="scConnection"></param>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, _
                               ByVal strOrderBy As String, _
                               ByVal scConnection As SqlConnection, _
                               ByVal intTransactionNumber As Integer)
        ' As the overload above, with strOrderBy appended after the WHERE clause as raw SQL text.
        ' It must be a non-empty sort list.
        Try
            ' Command
            Dim strSQL = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], " & _
                "[CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], " & _
                        "[DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], " & _
                        "[SyncGuid] " & _
                "FROM [Transaction] " & _
                "WHERE [TransactionNumber] = @TransactionNumber" & _
                " ORDER BY " & strOrderBy

            ' Create command and connection objects
            Using scmSqlCommand As New SqlCommand(strSQL, scConnection)
                ' Add params' values to Command object
                scmSqlCommand.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)

                ' Create data adapter
                Using sdaDataAdapter As New SqlDataAdapter(scmSqlCommand)
                    ' Fill the dataset
                    sdaDataAdapter.Fill(dsDataSet, "Transaction")
                End Using
            End Using

        Catch eExcept As Threading.ThreadAbortException
            Throw
        Catch eExcept As Exception
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & eExcept.Message, eExcept)
        End Try

    End Sub

    ''' <summary>
    ''' Same as above. This version takes a transaction object as a parameter
    ''' </summary>
    ''' <param name="dsDataSet"></param>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, _
                           ByVal scConnection As SqlConnection, _
                           ByVal stTransaction As SqlTransaction)
        ' Loads every row of [Transaction] with the command enlisted in stTransaction. While
        ' scConnection has a pending transaction, a command without it is refused with
        ' InvalidOperationException, so loads inside a transaction must go through these
        ' overloads. stTransaction must belong to scConnection.
        Try
            ' Command
            Dim strSQL = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], " & _
                        "[CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], " & _
                        "[DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], " & _
                        "[SyncGuid] " & _
                "FROM [Transaction]"

            ' Create command and connection objects
            Using scmSqlCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Create data adapter
                Using sdaDataAdapter As New SqlDataAdapter(scmSqlCommand)
                    ' Fill the dataset
                    sdaDataAdapter.Fill(dsDataSet, "Transaction")
                End Using
            End Using

        Catch eExcept As Threading.ThreadAbortException
            Throw
        Catch eExcept As Exception
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & eExcept.Message, eExcept)
        End Try
    End Sub

    ''' <summary>
    ''' Same as above. This version takes a transaction object as a parameter
    ''' </summary>
    ''' <param name="dsDataSet"></param>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, _
                               ByVal strOrderBy As String, _
                               ByVal scConnection As SqlConnection, _
                               ByVal stTransaction As SqlTransaction)
        ' Loads every row of [Transaction] inside stTransaction, sorted by strOrderBy, which is
        ' appended after FROM as raw SQL text.
        Try
            ' Command
            Dim strSQL = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], " & _
                "[CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], " & _
                        "[DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], " & _
                        "[SyncGuid] " & _
                "FROM [Transaction]" & _
                " ORDER BY " & strOrderBy

            ' Create command and connection objects
            Using scmSqlCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Create data adapter
                Using sdaDataAdapter As New SqlDataAdapter(scmSqlCommand)
                    ' Fill the dataset
                    sdaDataAdapter.Fill(dsDataSet, "Transaction")
                End Using
            End Using

        Catch eExcept As Threading.ThreadAbortException
            Throw
        Catch eExcept As Exception
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & eExcept.Message, eExcept)
        End Try
    End Sub

    ''' <summary>
    ''' Fill dsDataSet from table "Transaction" WHERE params. This version takes a transaction object as a parameter. 
    ''' </summary>
    ''' <param name="dsDataSet"></param>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    ''' <param name="aspParams"></param>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, _
                           ByVal scConnection As SqlConnection, _
                           ByVal stTransaction As SqlTransaction, _
                           ByVal ParamArray aspParams() As SqlParameter)
        ' Same WHERE building as Fill without a transaction, but the command runs inside
        ' stTransaction, so it sees rows that the same transaction has changed but not yet
        ' committed.
        Try

            ' Command
            Dim strSQL = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], " & _
                        "[CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], " & _
                        "[DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], " & _
                        "[SyncGuid] " & _
                "FROM [Transaction]"

            ' Build WHERE clause
            Dim aWhereClause As New List(Of String)
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                aWhereClause.Add("[" & sp.ParameterName.Trim("@") & "] = " & sp.ParameterName)
            Next

            ' Append WHERE clause
            If aWhereClause.Count > 0 Then strSQL &= " WHERE " & Join(aWhereClause.ToArray, " AND ")

            ' Create command and connection objects
            Using scmSqlCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Add params' values to Command object
                scmSqlCommand.Parameters.AddRange(aspParams)

                ' Create data adapter
                Using sdaDataAdapter As New SqlDataAdapter(scmSqlCommand)
                    ' Fill the dataset
                    sdaDataAdapter.Fill(dsDataSet, "Transaction")
                End Using
            End Using

        Catch eExcept As Threading.ThreadAbortException
            Throw
        Catch eExcept As Exception
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & eExcept.Message, eExcept)
        End Try
    End Sub


    ''' <summary>
    ''' Fill dsDataSet from table "Transaction, sort the data" WHERE params. This version takes a transaction object as a parameter. 
    ''' </summary>
    ''' <param name="dsDataSet"></param>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    ''' <param name="aspParams"></param>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, _
                               ByVal strOrderBy As String, _
                               ByVal scConnection As SqlConnection, _
                               ByVal stTransaction As SqlTransaction, _
                               ByVal ParamArray aspParams() As SqlParameter)
        ' Parameters build the WHERE clause as in Fill, strOrderBy is appended after it, and the
        ' command runs inside stTransaction.
        Try

            ' Command
            Dim strSQL = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], " & _
                        "[CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], " & _
                        "[DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], " & _
                        "[SyncGuid] " & _
                "FROM [Transaction]"

            ' Build WHERE clause
            Dim aWhereClause As New List(Of String)
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                aWhereClause.Add("[" & sp.ParameterName.Trim("@") & "] = " & sp.ParameterName)
            Next

            ' Append WHERE clause
            If aWhereClause.Count > 0 Then strSQL &= " WHERE " & Join(aWhereClause.ToArray, " AND ")

            ' The WHERE clause must come before ORDER BY, so this append stays after the parameter
            ' loop.
            strSQL &= _
             " ORDER BY " & strOrderBy

            ' Create command and connection objects
            Using scmSqlCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Add params' values to Command object
                scmSqlCommand.Parameters.AddRange(aspParams)

                ' Create data adapter
                Using sdaDataAdapter As New SqlDataAdapter(scmSqlCommand)
                    ' Fill the dataset
                    sdaDataAdapter.Fill(dsDataSet, "Transaction")
                End Using
            End Using

        Catch eExcept As Threading.ThreadAbortException
            Throw
        Catch eExcept As Exception
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & eExcept.Message, eExcept)
        End Try
    End Sub

    ''' <summary>
    ''' Fill dsDataSet from table "Transaction" LIKE params WHERE params. This version takes a transaction object as a parameter. 
    ''' </summary>
    ''' <param name="dsDataSet"></param>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    ''' <param name="aspParams"></param>
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, _
                               ByVal scConnection As SqlConnection, _
                               ByVal stTransaction As SqlTransaction, _
                               ByVal ParamArray aspParams() As SqlParameter)
        ' FillLike inside stTransaction: String values use LIKE, all others use '='.
        Try

            ' Command
            Dim strSQL = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], " & _
                        "[CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], " & _
                        "[DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], " & _
                        "[SyncGuid] " & _
                "FROM [Transaction]"

            ' Build WHERE clause
            Dim aWhereClause As New List(Of String)
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Same LIKE-or-equals choice as FillLike without a transaction, made separately
                ' for each parameter.
                If TypeOf sp.Value Is String Then
                    aWhereClause.Add("[" & sp.ParameterName.Trim("@") & "] LIKE " & sp.ParameterName)
                Else
                    aWhereClause.Add("[" & sp.ParameterName.Trim("@") & "] = " & sp.ParameterName)
                End If
            Next

            ' Append WHERE clause
            If aWhereClause.Count > 0 Then strSQL &= " WHERE " & Join(aWhereClause.ToArray, " AND ")

            ' Create command and connection objects
            Using scmSqlCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Add params' values to Command object
                scmSqlCommand.Parameters.AddRange(aspParams)

                ' Create data adapter
                Using sdaDataAdapter As New SqlDataAdapter(scmSqlCommand)
                    ' Fill the dataset
                    sdaDataAdapter.Fill(dsDataSet, "Transaction")
                End Using
            End Using

        Catch eExcept As Threading.ThreadAbortException
            Throw
        Catch eExcept As Exception
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & eExcept.Message, eExcept)
        End Try
    End Sub


    ''' <summary>
    ''' Fill dsDataSet from table "Transaction", sort the data LIKE params WHERE params. This version takes a transaction object as a parameter. 
    ''' </summary>
    ''' <param name="dsDataSet"></param>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    ''' <param name="aspParams"></param>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, _
                                   ByVal strOrderBy As String, _
                                   ByVal scConnection As SqlConnection, _
                                   ByVal stTransaction As SqlTransaction, _
                                   ByVal ParamArray aspParams() As SqlParameter)
        ' FillLikeSort inside stTransaction. The parameter names, the LIKE rule and strOrderBy
        ' follow the same rules as the overloads without a transaction.
        Try

            ' Command
            Dim strSQL = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], " & _
                        "[CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], " & _
                        "[DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], " & _
                        "[SyncGuid] " & _
                "FROM [Transaction]"

            ' Build WHERE clause
            Dim aWhereClause As New List(Of String)
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Same LIKE-or-equals choice as FillLikeSort without a transaction, made
                ' separately for each parameter.
                If TypeOf sp.Value Is String Then
                    aWhereClause.Add("[" & sp.ParameterName.Trim("@") & "] LIKE " & sp.ParameterName)
                Else
                    aWhereClause.Add("[" & sp.ParameterName.Trim("@") & "] = " & sp.ParameterName)
                End If
            Next

            ' Append WHERE clause
            If aWhereClause.Count > 0 Then strSQL &= " WHERE " & Join(aWhereClause.ToArray, " AND ")

            strSQL &= _
                " ORDER BY " & strOrderBy

            ' Create command and connection objects
            Using scmSqlCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Add params' values to Command object
                scmSqlCommand.Parameters.AddRange(aspParams)

                ' Create data adapter
                Using sdaDataAdapter As New SqlDataAdapter(scmSqlCommand)
                    ' Fill the dataset
                    sdaDataAdapter.Fill(dsDataSet, "Transaction")
                End Using
            End Using

        Catch eExcept As Threading.ThreadAbortException
            Throw
        Catch eExcept As Exception
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & eExcept.Message, eExcept)
        End Try
    End Sub


    ''' <summary>
    ''' Fill dsDataSet from table "Transaction" WHERE params. This version takes a transaction object as a parameter. 
    ''' </summary>
    ''' <param name="dsDataSet"></param>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, _
                           ByVal scConnection As SqlConnection, _
                           ByVal stTransaction As SqlTransaction, _
                           ByVal intTransactionNumber As Integer)

        ' Loads the rows whose [TransactionNumber] equals intTransactionNumber inside
        ' stTransaction. The single Integer argument selects this overload over the ParamArray
        ' one.
        Try
            ' Command
            Dim strSQL = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], " & _
                        "[CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], " & _
                        "[DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], " & _
                        "[SyncGuid] " & _
                "FROM [Transaction] " & _
                "WHERE [TransactionNumber] = @TransactionNumber"

            ' Create command and connection objects
            Using scmSqlCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Add params' values to Command object
                scmSqlCommand.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)

                ' Create data adapter
                Using sdaDataAdapter As New SqlDataAdapter(scmSqlCommand)
                    ' Fill the dataset
                    sdaDataAdapter.Fill(dsDataSet, "Transaction")
                End Using


            End Using

        Catch eExcept As Threading.ThreadAbortException
            Throw
        Catch eExcept As Exception
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & eExcept.Message, eExcept)
        End Try

    End Sub


    ''' <summary>
    ''' Delete from table "Transaction" using WHERE the Primary Key
    ''' </summary>
    Friend Shared Sub Delete(ByVal intTransactionNumber As Integer)
        ' Opens and closes its own connection from g_strConnectionString, so the delete runs
        ' outside any transaction the caller has open on another connection.
        Try
            ' Command
            Dim strSQL =
            "DELETE FROM [Transaction] " &
            "WHERE [TransactionNumber] = @TransactionNumber"

            ' Create command and connection objects
            Using scmSqlConnection As New SqlConnection(g_strConnectionString)
                scmSqlConnection.Open()
                Using scmSqlCommand As New SqlCommand(strSQL, scmSqlConnection)
                    scmSqlCommand.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)

                    scmSqlCommand.ExecuteNonQuery()
                End Using
                scmSqlConnection.Close()
            End Using

        Catch eExcept As Threading.ThreadAbortException
            Throw
        Catch eExcept As System.Exception
            Throw New ApplicationException("clsDbTransaction.Delete: Error deleting data from table ""Transaction"": " & eExcept.Message, eExcept)
        End Try
    End Sub


    ''' <summary>
    ''' Delete from table "Transaction" WHERE params
    ''' </summary>
    ''' <param name="aspParams">Array of SqlParameter objects</param>
    ''' <remarks>Array of SqlParameter objects must have ParameterName, SqlDbType, and Value set</remarks>
    Friend Shared Sub Delete(ByVal ParamArray aspParams() As SqlParameter)
        ' Opens its own connection from g_strConnectionString and deletes the rows where every
        ' parameter matches its column with '='.
        Try
            ' Command
            Dim strSQL = "DELETE FROM [Transaction]"

            Dim aWhereClause As New List(Of String)

            ' Create command and connection objects
            Using scmSqlConnection As New SqlConnection(g_strConnectionString)
                scmSqlConnection.Open()

                ' Build WHERE clause
                For Each sp As SqlParameter In aspParams
                    ' This check runs after the connection is opened. A bad name throws here, and
                    ' the Using block still closes the connection before the wrapped exception
                    ' reaches the caller.
                    If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                    aWhereClause.Add("[" & sp.ParameterName.Trim("@") & "] = " & sp.ParameterName)
                Next

                ' Append WHERE clause
                If aWhereClause.Count > 0 Then strSQL &= " WHERE " & Join(aWhereClause.ToArray, " AND ")

                ' The WHERE text is complete at this point, so the command is created with the
                ' final SQL.
                Using scmSqlCommand As New SqlCommand(strSQL, scmSqlConnection)
                    ' Add params' values to command object
                    scmSqlCommand.Parameters.AddRange(aspParams)

                    ' With no parameters the statement gets no WHERE clause, so this removes every
                    ' row in [Transaction].
                    scmSqlCommand.ExecuteNonQuery()
                End Using
                scmSqlConnection.Close()
            End Using

        Catch eExcept As Threading.ThreadAbortException
            Throw
        Catch eExcept As Exception
            Throw New ApplicationException("clsDbTransaction.Delete: Error deleting data from table ""Transaction"": " & eExcept.Message, eExcept)
        End Try
    End Sub


    ''' <summary>
    ''' Delete from table "Transaction" WHERE the Primary Key
    ''' </summary>
    ''' <param name="scConnection">Connection</param>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, _
                             ByVal intTransactionNumber As Integer)
        ' Deletes by [TransactionNumber] on the caller's connection without opening or closing it.
        ' The connection stays with the caller.
        Try

            ' Command
            Dim strSQL =
                "DELETE FROM [Transaction] " & _
                "WHERE [TransactionNumber] = @TransactionNumber"

            ' Create command and connection objects
            Using scmSqlCommand As New SqlCommand(strSQL, scConnection)
                scmSqlCommand.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)

                ' ExecuteNonQuery does not open the connection itself, so scConnection must
                ' already be open. The command is given no transaction, so if scConnection has a
                ' pending SqlTransaction this call throws InvalidOperationException.
                scmSqlCommand.ExecuteNonQuery()
            End Using

        Catch eExcept As Threading.ThreadAbortException
            Throw
        Catch eExcept As Exception
            Throw New ApplicationException("clsDbTransaction.Delete: Error deleting data from table ""Transaction"": " & eExcept.Message, eExcept)
        End Try
    End Sub


    ''' <summary>
    ''' Delete from table "Transaction" WHERE params
    ''' </summary>
    ''' <param name="scConnection">Connection</param>
    ''' <param name="aspParams">Array of SqlParameter objects</param>
    ''' <remarks>Array of SqlParameter objects must have ParameterName, SqlDbType, and Value set</remarks>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, _
                             ByVal ParamArray aspParams() As SqlParameter)
        ' Deletes the rows where every parameter matches its column with '=' on the caller's open
        ' connection. No transaction is attached, so this cannot be used while scConnection has a
        ' pending SqlTransaction.
        Try

            ' Command
            Dim strSQL = "DELETE FROM [Transaction]"

            ' Build WHERE clause
            Dim aWhereClause As New List(Of String)
            For Each sp As SqlParameter In aspParams
                ' As in the other overloads, a name without '@' stops the delete before any SQL is
                ' sent.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                aWhereClause.Add("[" & sp.ParameterName.Trim("@") & "] = " & sp.ParameterName)
            Next

            ' Append WHERE clause
            If aWhereClause.Count > 0 Then strSQL &= " WHERE " & Join(aWhereClause.ToArray, " AND ")

            ' Create command and connection objects
            Using scmSqlCommand As New SqlCommand(strSQL, scConnection)
                ' Add params' values to command object
                scmSqlCommand.Parameters.AddRange(aspParams)

                ' With no parameters the statement gets no WHERE clause, so this removes every row
                ' in [Transaction]. ExecuteNonQuery does not open the connection itself, so
                ' scConnection must already be open.
                scmSqlCommand.ExecuteNonQuery()
            End Using

        Catch eExcept As Threading.ThreadAbortException
            Throw
        Catch eExcept As Exception
            Throw New ApplicationException("clsDbTransaction.Delete: Error deleting data from table ""Transaction"": " & eExcept.Message, eExcept)
        End Try
    End Sub


End Class
