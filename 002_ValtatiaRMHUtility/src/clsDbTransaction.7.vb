' Reads rows of the SQL Server [Transaction] table into ADO.NET DataSets, always selecting the
' same eighteen columns and always loading them into a DataTable named "Transaction". The Get
' functions run on a connection and transaction the caller supplies and return a new
' clsDsTransaction. The Fill subs load a DataSet the caller supplies, either over their own
' connection built from g_strConnectionString or over a connection passed in. Rows are chosen by a
' TransactionNumber value or by SqlParameters whose names double as column names; the Like
' variants compare string values with LIKE, and the Sort variants append an ORDER BY that must
' first match cstrOrderByPattern. Every failure except a thread abort is rethrown as an
' ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTransaction

#Region "Public Methods"
    ''' <summary>
    ''' Returns a clsDsTransaction filled with the Transaction records that match the specified filter.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransaction
        'Transaction" table
        Dim strCommand As String
        ' The column list is fixed and the WHERE clause is appended to this string afterwards, so
        ' a column change here must be repeated in every other query in the class to keep the
        ' filled tables shaped alike.
        Dim strSource As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]"
        Dim asWhere As New List(Of String)

        Try
            ' Build WHERE
            For Each x As SqlParameter In aspParams
                ' The parameter name is used twice, once as the SQL placeholder and once, with the
                ' "@" stripped, as the column name. A name without "@" would produce a placeholder
                ' the server cannot bind. The throw happens inside the Try, so the caller receives
                ' it wrapped by the catch below.
                If Not x.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & x.ParameterName)
                ' String values are compared with LIKE, so the caller puts any wildcards into the
                ' value itself; all other types use equality. For example, "@StoreID" = 3 and
                ' "@Comment" = "%void%" give "[StoreID] = @StoreID" and "[Comment] LIKE @Comment".
                ' Trim removes every leading and trailing "@", so "@@Total" also maps to [Total].
                If TypeOf x.Value Is String Then asWhere.Add("[" & x.ParameterName.Trim("@"c) & "] LIKE " + x.ParameterName) Else asWhere.Add("[" & x.ParameterName.Trim("@"c) & "] = " + x.ParameterName)
            Next
            ' Conditions are joined with AND, so a row must satisfy every parameter. With no
            ' parameters the list stays empty, no WHERE is added, and the whole table is returned.
            If asWhere.Count > 0 Then strSource += " WHERE " & Join(asWhere.ToArray, " AND ")
            strCommand = strSource

            ' Passing the caller's transaction lets the query run inside it. SqlCommand refuses to
            ' execute on a connection with a pending local transaction unless that transaction is
            ' attached. If the connection is closed, SqlDataAdapter.Fill opens it and closes it
            ' again afterwards; if it is already open, it is left open.
            Using cmd As SqlCommand = New SqlCommand(strCommand, scConnection, stTransaction)
                ' The same SqlParameter objects that shaped the WHERE text are bound here, so
                ' names and placeholders always agree. A SqlParameter can belong to only one
                ' parameter collection at a time, so each call needs parameter objects that have
                ' not been added to another command.
                cmd.Parameters.AddRange(aspParams)
                Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                    ' Assigning to the function name sets the return value, so each call returns a
                    ' fresh clsDsTransaction rather than adding to an earlier one.
                    GetDataSetLike = New clsDsTransaction()
                    ' Rows go into the table named "Transaction", which the adapter creates if the
                    ' dataset does not already contain it.
                    da.Fill(GetDataSetLike, "Transaction")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A ThreadAbortException is rethrown unchanged so that an aborting thread is not
            ' disguised as a data error. The runtime would raise it again at the end of the catch
            ' in any case.
            Throw
        Catch ex As Exception
            ' Any other failure, including the missing-"@" check above, is wrapped with the table
            ' name so that callers see one exception type while keeping the cause as
            ' InnerException.
            Throw New ApplicationException("clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a clsDsTransaction filled with the sorted Transaction records that match the specified filter.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransaction
        'Transaction" table
        Dim strCommand As String
        Dim strSource As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]"
        Dim asWhere As New List(Of String)

        Try
            ' Build WHERE
            For Each x As SqlParameter In aspParams
                If Not x.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & x.ParameterName)
                ' The filter is built the same way as in GetDataSetLike: LIKE for string values
                ' and equality for everything else.
                If TypeOf x.Value Is String Then asWhere.Add("[" & x.ParameterName.Trim("@"c) & "] LIKE " + x.ParameterName) Else asWhere.Add("[" & x.ParameterName.Trim("@"c) & "] = " + x.ParameterName)
            Next
            ' The WHERE text is added before the ORDER BY, because SQL requires that order of
            ' clauses in the string built below.
            If asWhere.Count > 0 Then strSource += " WHERE " & Join(asWhere.ToArray, " AND ")
            ' The ORDER BY text is concatenated into the SQL rather than passed as a parameter, so
            ' it is limited to column names, each optionally followed by ASC or DESC. "[Time]
            ' DESC, [TransactionNumber]" passes, while quotes, semicolons, parentheses and dashes
            ' are rejected. This throw is inside the Try, so callers receive it wrapped by the
            ' catch below.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' A null, empty or whitespace-only sort adds no ORDER BY at all. In that case the
            ' server returns rows in no guaranteed order. A whitespace-only value still has to
            ' pass the pattern check above, since that check only skips Nothing.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSource += " ORDER BY " & strOrderBy
            strCommand = strSource

            Using cmd As SqlCommand = New SqlCommand(strCommand, scConnection, stTransaction)
                cmd.Parameters.AddRange(aspParams)
                Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                    GetDataSetLikeSort = New clsDsTransaction()
                    da.Fill(GetDataSetLikeSort, "Transaction")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a clsDsTransaction filled with the Transaction record that matches the specified primary key.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intTransactionNumber As Integer) As clsDsTransaction
        'Transaction" table
        Dim strCommand As String

        Try
            ' The key is passed as a parameter, so the text of the query never varies. Every row
            ' whose TransactionNumber equals the argument is loaded, and none if no row matches.
            strCommand = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction] WHERE [TransactionNumber] = @TransactionNumber"

            Using cmd As SqlCommand = New SqlCommand(strCommand, scConnection, stTransaction)
                ' AddWithValue infers the SQL type from the Integer argument, so the comparison
                ' runs as an int match against [TransactionNumber].
                cmd.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)
                Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                    GetDataSet = New clsDsTransaction()
                    da.Fill(GetDataSet, "Transaction")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a clsDsTransaction filled with the Transaction record that matches the specified primary key.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intTransactionNumber As Integer) As clsDsTransaction
        'Transaction" table
        Dim strCommand As String

        Try
            ' This is the same query and binding as GetDataSet. Only the method name in the error
            ' message differs.
            strCommand = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction] WHERE [TransactionNumber] = @TransactionNumber"

            Using cmd As SqlCommand = New SqlCommand(strCommand, scConnection, stTransaction)
                cmd.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)
                Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                    GetRecord = New clsDsTransaction()
                    da.Fill(GetRecord, "Transaction")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.GetRecord: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a clsDsTransaction filled with the Transaction records that match the specified filter.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransaction
        'Transaction" table
        Dim strCommand As String
        Dim strSource As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]"
        Dim asWhere As New List(Of String)

        Try
            ' Build WHERE
            For Each x As SqlParameter In aspParams
                If Not x.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & x.ParameterName)
                ' Unlike the Like variants, every value is matched with equality, strings
                ' included, so "%" in a string value is compared literally rather than used as a
                ' wildcard.
                asWhere.Add("[" & x.ParameterName.Trim("@"c) & "] = " + x.ParameterName)
            Next
            ' An empty parameter list leaves out the WHERE clause, so this overload then returns
            ' every row in the table.
            If asWhere.Count > 0 Then strSource += " WHERE " & Join(asWhere.ToArray, " AND ")
            strCommand = strSource

            Using cmd As SqlCommand = New SqlCommand(strCommand, scConnection, stTransaction)
                cmd.Parameters.AddRange(aspParams)
                Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                    GetRecord = New clsDsTransaction()
                    da.Fill(GetRecord, "Transaction")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.GetRecord: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a clsDsTransaction filled with the Transaction records that match the specified filter.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransaction
        'Transaction" table
        Dim strCommand As String
        Dim strSource As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]"
        Dim asWhere As New List(Of String)

        Try
            ' Build WHERE
            For Each x As SqlParameter In aspParams
                If Not x.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & x.ParameterName)
                ' String values become LIKE comparisons and other values equality, as in
                ' GetDataSetLike; the conditions are ANDed together below.
                If TypeOf x.Value Is String Then asWhere.Add("[" & x.ParameterName.Trim("@"c) & "] LIKE " + x.ParameterName) Else asWhere.Add("[" & x.ParameterName.Trim("@"c) & "] = " + x.ParameterName)
            Next
            If asWhere.Count > 0 Then strSource += " WHERE " & Join(asWhere.ToArray, " AND ")
            strCommand = strSource

            Using cmd As SqlCommand = New SqlCommand(strCommand, scConnection, stTransaction)
                cmd.Parameters.AddRange(aspParams)
                Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                    GetRecordLike = New clsDsTransaction()
                    da.Fill(GetRecordLike, "Transaction")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.GetRecord: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Fills a clsDsTransaction dataset with all Transaction records.
    ''' </summary>
    ''' <param name="dsDataSet">The dataset to fill.</param>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet)
        'Transaction" table
        Dim strCommand As String

        Try
            ' With no filter, every row of the table is read into the caller's dataset.
            strCommand = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]"

            ' This overload takes no connection, so it builds its own from g_strConnectionString.
            ' Nothing here attaches it to any transaction the caller may hold on another
            ' connection.
            Using cn As SqlConnection = New SqlConnection(g_strConnectionString)
                cn.Open()
                Using cmd As SqlCommand = New SqlCommand(strCommand, cn)
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                        ' Fill adds rows to whatever the "Transaction" table already holds and
                        ' does not clear it first. Calling it twice therefore accumulates rows,
                        ' unless the table has a primary key, in which case rows with matching
                        ' keys are refreshed instead of duplicated.
                        da.Fill(dsDataSet, "Transaction")
                    End Using
                End Using
                ' Closing returns the connection to the pool as soon as the read finishes. If an
                ' exception skips this line, the Using block's disposal still closes it.
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills a clsDsTransaction dataset with sorted Transaction records.
    ''' </summary>
    ''' <param name="dsDataSet">The dataset to fill.</param>
    ''' <param name="strOrderBy">The ORDER BY clause without the "ORDER BY".</param>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String)
        'Transaction" table
        Dim strCommand As String

        Try
            ' The sort text is checked before any SQL is built, so a rejected value never reaches
            ' the server. Nothing skips the check; whitespace goes through it.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' SQL Server requires an expression after ORDER BY, so "(SELECT NULL)" fills the
            ' clause when no sort is given. It imposes no real order, which makes the result the
            ' same as an unsorted read.
            strCommand = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction] ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            Using cn As SqlConnection = New SqlConnection(g_strConnectionString)
                cn.Open()
                Using cmd As SqlCommand = New SqlCommand(strCommand, cn)
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                        da.Fill(dsDataSet, "Transaction")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills a clsDsTransaction with Transaction records that match the record filter.
    ''' </summary>
    ''' <param name="dsDataSet">The dataset to fill.</param>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams() As SqlParameter)
        'Transaction" table
        Dim strCommand As String
        ' The column list is the same one used throughout, so this fills the same table shape as
        ' the unfiltered Fill.
        Dim strSource As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]"
        Dim asWhere As New List(Of String)

        Try
            ' Build WHERE
            For Each x As SqlParameter In aspParams
                If Not x.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & x.ParameterName)
                ' Every parameter becomes an equality test on the column named by its parameter
                ' name. For example, "@CashierID" = 7 yields "[CashierID] = @CashierID".
                asWhere.Add("[" & x.ParameterName.Trim("@"c) & "] = " + x.ParameterName)
            Next
            If asWhere.Count > 0 Then strSource += " WHERE " & Join(asWhere.ToArray, " AND ")
            strCommand = strSource

            Using cn As SqlConnection = New SqlConnection(g_strConnectionString)
                cn.Open()
                Using cmd As SqlCommand = New SqlCommand(strCommand, cn)
                    ' The same parameter objects are bound here, so the placeholders in the WHERE
                    ' text always find a value. Each object can belong to only one command's
                    ' collection.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                        da.Fill(dsDataSet, "Transaction")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills a clsDsTransaction with sorted Transaction records that match the record filter.
    ''' </summary>
    ''' <param name="dsDataSet">The dataset to fill.</param>
    ''' <param name="strOrderBy">The ORDER BY clause without the "ORDER BY".</param>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter)
        'Transaction" table
        Dim strCommand As String
        Dim strSource As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]"
        Dim asWhere As New List(Of String)

        Try
            ' Build WHERE
            For Each x As SqlParameter In aspParams
                If Not x.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & x.ParameterName)
                ' This builds the equality-only filter, so string values are matched exactly and
                ' not as patterns.
                asWhere.Add("[" & x.ParameterName.Trim("@"c) & "] = " + x.ParameterName)
            Next
            If asWhere.Count > 0 Then strSource += " WHERE " & Join(asWhere.ToArray, " AND ")
            ' This check runs after the WHERE is built but before the ORDER BY is appended. A
            ' rejected sort throws here, is wrapped by the catch below, and no query is sent.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' With no usable sort text, the clause is left out entirely rather than filled with
            ' "(SELECT NULL)" as in the unfiltered FillSort; both give unordered rows.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSource += " ORDER BY " & strOrderBy
            strCommand = strSource

            Using cn As SqlConnection = New SqlConnection(g_strConnectionString)
                cn.Open()
                Using cmd As SqlCommand = New SqlCommand(strCommand, cn)
                    cmd.Parameters.AddRange(aspParams)
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                        da.Fill(dsDataSet, "Transaction")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills a clsDsTransaction with Transaction records that match the record filter.
    ''' </summary>
    ''' <param name="dsDataSet">The dataset to fill.</param>
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams() As SqlParameter)
        'Transaction" table
        Dim strCommand As String
        Dim strSource As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]"
        Dim asWhere As New List(Of String)

        Try
            ' Build WHERE
            For Each x As SqlParameter In aspParams
                If Not x.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & x.ParameterName)
                ' String values become LIKE comparisons and other types equality, matching the
                ' GetRecordLike and GetDataSetLike rules.
                If TypeOf x.Value Is String Then asWhere.Add("[" & x.ParameterName.Trim("@"c) & "] LIKE " + x.ParameterName) Else asWhere.Add("[" & x.ParameterName.Trim("@"c) & "] = " + x.ParameterName)
            Next
            If asWhere.Count > 0 Then strSource += " WHERE " & Join(asWhere.ToArray, " AND ")
            strCommand = strSource

            Using cn As SqlConnection = New SqlConnection(g_strConnectionString)
                cn.Open()
                Using cmd As SqlCommand = New SqlCommand(strCommand, cn)
                    ' Because the names were already checked for the leading "@", each placeholder
                    ' in the WHERE text has a bound parameter of the same name.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                        da.Fill(dsDataSet, "Transaction")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills a clsDsTransaction with sorted Transaction records that match the record filter.
    ''' </summary>
    ''' <param name="dsDataSet">The dataset to fill.</param>
    ''' <param name="strOrderBy">The ORDER BY clause without the "ORDER BY".</param>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter)
        'Transaction" table
        Dim strCommand As String
        Dim strSource As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]"
        Dim asWhere As New List(Of String)

        Try
            ' Build WHERE
            For Each x As SqlParameter In aspParams
                If Not x.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & x.ParameterName)
                ' The filter is built the same way as in FillLike, with each condition ANDed to
                ' the others.
                If TypeOf x.Value Is String Then asWhere.Add("[" & x.ParameterName.Trim("@"c) & "] LIKE " + x.ParameterName) Else asWhere.Add("[" & x.ParameterName.Trim("@"c) & "] = " + x.ParameterName)
            Next
            If asWhere.Count > 0 Then strSource += " WHERE " & Join(asWhere.ToArray, " AND ")
            ' The sort text must match cstrOrderByPattern, ignoring case, before it is joined into
            ' the SQL. Nothing skips the check.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' ORDER BY follows the WHERE clause, so the order of these two appends cannot be
            ' swapped.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSource += " ORDER BY " & strOrderBy
            strCommand = strSource

            Using cn As SqlConnection = New SqlConnection(g_strConnectionString)
                cn.Open()
                Using cmd As SqlCommand = New SqlCommand(strCommand, cn)
                    cmd.Parameters.AddRange(aspParams)
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                        da.Fill(dsDataSet, "Transaction")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills a clsDsTransaction dataset with a Transaction record that matches the specified primary key.
    ''' </summary>
    ''' <param name="dsDataSet">The dataset to fill.</param>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal intTransactionNumber As Integer)
        'Transaction" table
        Dim strCommand As String

        Try
            ' The key lookup runs on a connection this method opens itself, so it sees only
            ' committed data or whatever the connection's default isolation allows, not
            ' uncommitted work on the caller's connections.
            strCommand = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction] WHERE [TransactionNumber] = @TransactionNumber"

            Using cn As SqlConnection = New SqlConnection(g_strConnectionString)
                cn.Open()
                Using cmd As SqlCommand = New SqlCommand(strCommand, cn)
                    ' Binding the key as an int parameter keeps the query text constant, whatever
                    ' value is passed.
                    cmd.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                        da.Fill(dsDataSet, "Transaction")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills a clsDsTransaction dataset with a Transaction record that matches the specified primary key.
    ''' </summary>
    ''' <param name="dsDataSet">The dataset to fill.</param>
    ''' <param name="strOrderBy">The ORDER BY clause without the "ORDER BY".</param>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal intTransactionNumber As Integer)
        'Transaction" table
        Dim strCommand As String

        Try
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' The sort applies only to the rows matching the one TransactionNumber. When no sort
            ' text is given, "(SELECT NULL)" keeps the ORDER BY clause valid.
            strCommand = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction] WHERE [TransactionNumber] = @TransactionNumber ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            Using cn As SqlConnection = New SqlConnection(g_strConnectionString)
                cn.Open()
                Using cmd As SqlCommand = New SqlCommand(strCommand, cn)
                    ' The placeholder in the WHERE text is bound here, after the sort has been
                    ' appended, so the parameter name stays the same in both places.
                    cmd.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                        da.Fill(dsDataSet, "Transaction")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills a clsDsTransaction dataset with all Transaction records.
    ''' </summary>
    ''' <param name="dsDataSet">The dataset to fill.</param>
    ''' <param name="scConnection">The SqlConnection to use to fill the dataset.</param>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection)
        'Transaction" table
        Dim strCommand As String

        Try
            ' This uses the caller's connection without a transaction. If a local transaction is
            ' pending on that connection, SqlCommand refuses to run, so this overload suits
            ' connections with none open.
            strCommand = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]"

            ' If the passed connection is closed, the adapter opens it for the read and closes it
            ' again. If it is open, it stays open, and the caller keeps ownership of it.
            Using cmd As SqlCommand = New SqlCommand(strCommand, scConnection)
                Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                    ' Rows are added to any already in the caller's "Transaction" table. Nothing
                    ' is cleared beforehand.
                    da.Fill(dsDataSet, "Transaction")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills a clsDsTransaction dataset with sorted Transaction records.
    ''' </summary>
    ''' <param name="dsDataSet">The dataset to fill.</param>
    ''' <param name="strOrderBy">The ORDER BY clause without the "ORDER BY".</param>
    ''' <param name="scConnection">The SqlConnection to use to fill the dataset.</param>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection)
        'Transaction" table
        Dim strCommand As String

        Try
            ' The validation is identical to the other Sort methods, so the same sort text is
            ' accepted or rejected here as there.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' A null or blank sort falls back to "(SELECT NULL)", so the statement always ends in
            ' a valid ORDER BY.
            strCommand = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction] ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            ' As in the Fill overload above, no transaction is attached to the command, so a
            ' connection with a pending local transaction cannot be used here.
            Using cmd As SqlCommand = New SqlCommand(strCommand, scConnection)
                Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                    da.Fill(dsDataSet, "Transaction")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' An ORDER BY that fails the pattern check reaches the caller through this wrapper.
            ' Its message names the table, and InnerException holds the original error text.
            Throw New ApplicationException("clsDbTransaction.Fill: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

End Class
