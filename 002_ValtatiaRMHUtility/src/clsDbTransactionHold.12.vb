' Reads rows of the TransactionHold table into datasets through ADO.NET, with every method
' selecting the same fixed column list. The GetDataSet, GetDataSetSort, GetDataSetLike,
' GetDataSetLikeSort, GetRecord and GetRecordLike functions run on the caller's connection and
' transaction and return a new clsDsTransactionHold. The Fill subs open their own connection from
' g_strConnectionString and load into a DataSet the caller passes in. Parameterised filters are
' built from SqlParameter names: "@Name" becomes "[Name] = @Name", or LIKE for string values in
' the Like variants, and the pieces are joined with AND. Any failure except a thread abort is
' rethrown as an ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHold

    ''' <summary>
    ''' Constructs a new dataset that contains a transaction hold table with any records found, in the sort order specified.
    ''' </summary>
    ''' <param name="strOrderBy">Order by clause for data</param>
    ''' <param name="scConnection">Database connection to use</param>
    ''' <param name="stTransaction">Database transaction context to participate in</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsTransactionHold

        Try

            ' The order-by text is appended verbatim, so it must be a valid SQL ordering over
            ' these columns, such as "[TransactionTime] DESC". An empty string leaves nothing
            ' after ORDER BY, and the query then fails with the wrapped exception below.
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold] ORDER BY " & strOrderBy

            ' The command joins the caller's transaction. When scConnection has a pending local
            ' transaction, SqlClient rejects a command whose Transaction is Nothing or belongs to
            ' another connection, so both arguments must come from the same context.
            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' SqlDataAdapter.Fill opens scConnection if it is closed and returns it to the
                ' closed state afterwards. A connection that was already open is left open, and it
                ' stays owned by the caller.
                Using sadAdapter As New SqlDataAdapter(scmCommand)

                    Dim dsTransactionHold As New clsDsTransactionHold
                    ' Rows go into the table named "TransactionHold". The adapter creates that
                    ' table from the result schema if the new dataset does not already define it,
                    ' and an empty result still yields the table with no rows.
                    sadAdapter.Fill(dsTransactionHold, "TransactionHold")
                    ' Returning from inside both Using blocks still disposes the adapter and the
                    ' command before control leaves the method.
                    Return dsTransactionHold

                End Using

            End Using

        Catch excException As System.Threading.ThreadAbortException

            ' A thread abort is rethrown unchanged, so it is not reported as a data-access error
            ' by the general handler below.
            Throw

        Catch excException As Exception

            ' Any other failure becomes an ApplicationException, for example a bad order-by
            ' clause, a closed or broken connection, or a mismatched transaction. Its message
            ' carries the original text, and InnerException keeps the original exception and
            ' stack.
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & excException.Message, excException)

        End Try

    End Function

    ''' <summary>
    ''' Constructs a new dataset that contains a transaction hold table with any records found.
    ''' </summary>
    ''' <param name="scConnection">Database connection to use</param>
    ''' <param name="stTransaction">Database transaction context to participate in</param>
    ''' <param name="aspParams">An array of search parameters</param>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHold

        Try

            ' Holds one predicate per search parameter. The predicates are joined with AND later,
            ' so every condition must hold for a row to be returned.
            Dim alstrWhere As New List(Of String)
            Dim strSQL As String
            Dim spPar As SqlParameter

            strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

            ' Each parameter name doubles as the column name, so it must match a TransactionHold
            ' column exactly, apart from the leading @. An unknown name only fails when the server
            ' runs the query.
            For Each spPar In aspParams

                ' Rejects a malformed name before any SQL is sent. This throw sits inside the Try,
                ' so the general handler below catches it and wraps it in a second
                ' ApplicationException.
                If Not spPar.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spPar.ParameterName)
                End If
                ' Trim("@"c) removes @ from both ends of the name. For example, "@CustomerID"
                ' yields the predicate "[CustomerID] = @CustomerID".
                alstrWhere.Add("[" & spPar.ParameterName.Trim("@"c) & "] = " & spPar.ParameterName)

            Next spPar

            ' An empty ParamArray leaves no predicates, so the WHERE clause is omitted and every
            ' row is returned. Passing @StoreID and @CustomerID gives " WHERE [StoreID] = @StoreID
            ' AND [CustomerID] = @CustomerID".
            If alstrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
            End If

            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' The caller's own SqlParameter objects are attached here, not copies. SqlClient
                ' refuses a parameter that already belongs to another command's collection, so
                ' callers need fresh parameter instances for each call.
                scmCommand.Parameters.AddRange(aspParams)

                Using sadAdapter As New SqlDataAdapter(scmCommand)

                    Dim dsTransactionHold As New clsDsTransactionHold
                    ' Equality is used for every parameter. A DBNull.Value parameter therefore
                    ' compares with "=", which matches no rows under SQL Server's default
                    ' ANSI_NULLS behaviour.
                    sadAdapter.Fill(dsTransactionHold, "TransactionHold")
                    Return dsTransactionHold

                End Using

            End Using

        Catch excException As System.Threading.ThreadAbortException

            Throw

        Catch excException As Exception

            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & excException.Message, excException)

        End Try

    End Function
    ''' <summary>
    ''' Constructs a new dataset that contains a transaction hold table with any records found, in the sort order specified.
    ''' </summary>
    ''' <param name="strOrderBy">Order by clause for data</param>
    ''' <param name="scConnection">Database connection to use</param>
    ''' <param name="stTransaction">Database transaction context to participate in</param>
    ''' <param name="aspParams">An array of search parameters</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHold

        Try

            ' Builds its filter exactly as GetDataSet does with parameters. The only difference is
            ' the ordering clause appended after the filter.
            Dim alstrWhere As New List(Of String)
            Dim strSQL As String
            Dim spPar As SqlParameter

            strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

            For Each spPar In aspParams

                ' The name check runs for every parameter before the command is created, so one
                ' bad name aborts the whole call.
                If Not spPar.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spPar.ParameterName)
                End If
                ' For example, "@SalesRepID" becomes "[SalesRepID] = @SalesRepID".
                alstrWhere.Add("[" & spPar.ParameterName.Trim("@"c) & "] = " & spPar.ParameterName)

            Next spPar

            ' Without parameters the query is unfiltered but still ordered.
            If alstrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
            End If

            ' SQL requires ORDER BY to follow WHERE, so this append must stay after the filter
            ' step. With @StoreID and "[ID]" the query ends with " WHERE [StoreID] = @StoreID
            ' ORDER BY [ID]".
            strSQL &= " ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' The parameters bind by name to the placeholders written into the WHERE clause
                ' above, so names and placeholders always match.
                scmCommand.Parameters.AddRange(aspParams)

                Using sadAdapter As New SqlDataAdapter(scmCommand)

                    Dim dsTransactionHold As New clsDsTransactionHold
                    sadAdapter.Fill(dsTransactionHold, "TransactionHold")
                    Return dsTransactionHold

                End Using

            End Using

        Catch excException As System.Threading.ThreadAbortException

            ' A thread abort passes through unwrapped, as in the other methods.
            Throw

        Catch excException As Exception

            ' Failures from the ordering text and from the filter both arrive here, wrapped with
            ' the original exception kept as InnerException.
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & excException.Message, excException)

        End Try

    End Function

    ''' <summary>
    ''' Constructs a new dataset that contains a transaction hold table with any records found for the specified search parameters. Uses "Like" operator for string comparison.
    ''' </summary>
    ''' <param name="scConnection">Database connection to use</param>
    ''' <param name="stTransaction">Database transaction context to participate in</param>
    ''' <param name="aspParams">An array of search parameters</param>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHold

        Try

            ' The predicate list works as in GetDataSet, except that the comparison operator is
            ' chosen per parameter.
            Dim alstrWhere As New List(Of String)
            Dim strSQL As String
            Dim spPar As SqlParameter

            strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

            For Each spPar In aspParams

                ' A name without @ is rejected before the operator choice below is made.
                If Not spPar.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spPar.ParameterName)
                End If
                ' The operator is chosen from the runtime type of Value, not from SqlDbType. Any
                ' string value gets LIKE, while every other type, including Nothing and
                ' DBNull.Value, gets "=".
                If TypeOf spPar.Value Is String Then
                    ' No wildcards are added here, so the caller puts them in the value: "Sm%"
                    ' matches entries beginning with "Sm". A string with no % or _ behaves much
                    ' like equality.
                    alstrWhere.Add("[" & spPar.ParameterName.Trim("@"c) & "] LIKE " & spPar.ParameterName)
                Else
                    ' Numeric, date and other non-string values keep exact equality, because LIKE
                    ' applies only to string values.
                    alstrWhere.Add("[" & spPar.ParameterName.Trim("@"c) & "] = " & spPar.ParameterName)
                End If

            Next spPar

            ' Mixed operators are joined with AND. For example, @HoldComment set to "%deposit%"
            ' and @StoreID set to 2 give " WHERE [HoldComment] LIKE @HoldComment AND [StoreID] =
            ' @StoreID".
            If alstrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
            End If

            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' The wildcard pattern travels as a parameter value, so it is never spliced into
                ' the SQL text.
                scmCommand.Parameters.AddRange(aspParams)

                Using sadAdapter As New SqlDataAdapter(scmCommand)

                    Dim dsTransactionHold As New clsDsTransactionHold
                    ' An empty match still produces the TransactionHold table with no rows.
                    sadAdapter.Fill(dsTransactionHold, "TransactionHold")
                    Return dsTransactionHold

                End Using

            End Using

        Catch excException As System.Threading.ThreadAbortException

            Throw

        Catch excException As Exception

            ' Errors from the LIKE comparison on a non-string column are wrapped here like any
            ' other failure.
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & excException.Message, excException)

        End Try

    End Function

    ''' <summary>
    ''' Constructs a new dataset that contains a transaction hold table with any records found for the specified search parameters. Uses "Like" operator for string comparison.
    ''' </summary>
    ''' <param name="strOrderBy">Order by clause for data</param>
    ''' <param name="scConnection">Database connection to use</param>
    ''' <param name="stTransaction">Database transaction context to participate in</param>
    ''' <param name="aspParams">An array of search parameters</param>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHold

        Try

            ' Combines GetDataSetLike's operator choice with GetDataSetSort's trailing ordering
            ' clause.
            Dim alstrWhere As New List(Of String)
            Dim strSQL As String
            Dim spPar As SqlParameter

            strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

            For Each spPar In aspParams

                If Not spPar.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spPar.ParameterName)
                End If
                ' As in GetDataSetLike, only a Value of type String switches the predicate to
                ' LIKE.
                If TypeOf spPar.Value Is String Then
                    alstrWhere.Add("[" & spPar.ParameterName.Trim("@"c) & "] LIKE " & spPar.ParameterName)
                Else
                    ' Any value that is not a string compares with "=".
                    alstrWhere.Add("[" & spPar.ParameterName.Trim("@"c) & "] = " & spPar.ParameterName)
                End If

            Next spPar

            ' Predicates are joined only when at least one parameter was given.
            If alstrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
            End If

            ' The ordering comes last. For example, @Comment set to "A%" with "[TransactionTime]
            ' DESC" gives " WHERE [Comment] LIKE @Comment ORDER BY [TransactionTime] DESC".
            strSQL &= " ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' The caller's parameter objects are attached here. Reusing them with another
                ' command therefore fails in SqlClient.
                scmCommand.Parameters.AddRange(aspParams)

                Using sadAdapter As New SqlDataAdapter(scmCommand)

                    Dim dsTransactionHold As New clsDsTransactionHold
                    ' Rows are loaded in the order the server returned them, so the DataTable
                    ' keeps the requested ordering.
                    sadAdapter.Fill(dsTransactionHold, "TransactionHold")
                    Return dsTransactionHold

                End Using

            End Using

        Catch excException As System.Threading.ThreadAbortException

            Throw

        Catch excException As Exception

            ' The original exception is kept as InnerException.
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & excException.Message, excException)

        End Try

    End Function

    ''' <summary>
    ''' Constructs a new dataset that contains a transaction hold table with any records found for the specified primary key value(s).
    ''' </summary>
    ''' <param name="scConnection">Database connection to use</param>
    ''' <param name="stTransaction">Database transaction context to participate in</param>
    ''' <param name="intID"> Parameter corresponding to Primary Key field of same name.</param>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsTransactionHold

        Try

            ' Filters on [ID] alone. When no row has the given value, the result is an empty table
            ' rather than an error.
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold] WHERE [ID] = @ID"

            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' AddWithValue infers SqlDbType.Int from the Integer argument, so @ID is sent as
                ' an int parameter.
                scmCommand.Parameters.AddWithValue("@ID", intID)

                Using sadAdapter As New SqlDataAdapter(scmCommand)

                    Dim dsTransactionHold As New clsDsTransactionHold
                    ' Runs the same query as GetRecord with an Integer ID, so both return the same
                    ' rows for the same ID.
                    sadAdapter.Fill(dsTransactionHold, "TransactionHold")
                    Return dsTransactionHold

                End Using

            End Using

        Catch excException As System.Threading.ThreadAbortException

            ' A thread abort passes through unwrapped.
            Throw

        Catch excException As Exception

            ' Any other error is wrapped with the original exception kept as InnerException.
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & excException.Message, excException)

        End Try

    End Function

    ''' <summary>
    '''  Gets a dataset with the record specified by the table's primary key value(s).
    ''' </summary>
    ''' <param name="scConnection">Database connection to use</param>
    ''' <param name="stTransaction">Database transaction context to participate in</param>
    ''' <param name="intID">Parameter corresponding to Primary Key for Transaction Hold table.</param>
    ''' <returns>DataSet containing dataTable “TransactionHold”. The table contains at most one row.</returns>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsTransactionHold

        Try

            ' Filters on [ID] alone, with the value bound as the @ID parameter below.
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold] WHERE [ID] = @ID"

            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' A new parameter is created on every call, so this overload never hits the
                ' shared-parameter restriction of the ParamArray overloads.
                scmCommand.Parameters.AddWithValue("@ID", intID)

                Using sadAdapter As New SqlDataAdapter(scmCommand)

                    Dim dsTransactionHold As New clsDsTransactionHold
                    ' A missing ID gives an empty TransactionHold table. Callers must check the
                    ' row count before reading the first row.
                    sadAdapter.Fill(dsTransactionHold, "TransactionHold")
                    Return dsTransactionHold

                End Using

            End Using

        Catch excException As System.Threading.ThreadAbortException

            Throw

        Catch excException As Exception

            ' This message names GetRecord, which separates these failures from the GetDataSet
            ' ones in logs.
            Throw New ApplicationException("clsDbTransactionHold.GetRecord: Error retrieving data from table ""TransactionHold"": " & excException.Message, excException)

        End Try

    End Function

    ''' <summary>
    ''' Gets a dataset with the record(s) matching the given search parameters.
    ''' </summary>
    ''' <param name="scConnection">Database connection to use</param>
    ''' <param name="stTransaction">Database transaction context to participate in</param>
    ''' <param name="aspParams">An array of search parameters</param>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHold

        Try

            ' Builds the same equality filter as GetDataSet with parameters.
            Dim alstrWhere As New List(Of String)
            Dim strSQL As String
            Dim spPar As SqlParameter

            strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

            For Each spPar In aspParams

                ' A missing @ on any parameter aborts the call before the query runs.
                If Not spPar.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spPar.ParameterName)
                End If
                ' Each parameter adds an equality test on the column of the same name.
                alstrWhere.Add("[" & spPar.ParameterName.Trim("@"c) & "] = " & spPar.ParameterName)

            Next spPar

            ' With no parameters the whole table is returned.
            If alstrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
            End If

            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' The same parameter objects are bound to the placeholders written above.
                scmCommand.Parameters.AddRange(aspParams)

                Using sadAdapter As New SqlDataAdapter(scmCommand)

                    Dim dsTransactionHold As New clsDsTransactionHold
                    ' No TOP or key check is applied here, so the filter may return any number of
                    ' rows.
                    sadAdapter.Fill(dsTransactionHold, "TransactionHold")
                    Return dsTransactionHold

                End Using

            End Using

        Catch excException As System.Threading.ThreadAbortException

            Throw

        Catch excException As Exception

            ' Failures are wrapped with InnerException kept.
            Throw New ApplicationException("clsDbTransactionHold.GetRecord: Error retrieving data from table ""TransactionHold"": " & excException.Message, excException)

        End Try

    End Function

    ''' <summary>
    ''' Gets a dataset with the record(s) matching the given search parameters. Uses "Like" operator for string comparison.
    ''' </summary>
    ''' <param name="scConnection">Database connection to use</param>
    ''' <param name="stTransaction">Database transaction context to participate in</param>
    ''' <param name="aspParams">An array of search parameters</param>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHold

        Try

            ' Predicates are collected per parameter, using LIKE or "=" as chosen below.
            Dim alstrWhere As New List(Of String)
            Dim strSQL As String
            Dim spPar As SqlParameter

            strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

            For Each spPar In aspParams

                ' The name check runs before the operator is chosen.
                If Not spPar.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spPar.ParameterName)
                End If
                ' Only string values become LIKE patterns, and the caller must supply any
                ' wildcards.
                If TypeOf spPar.Value Is String Then
                    alstrWhere.Add("[" & spPar.ParameterName.Trim("@"c) & "] LIKE " & spPar.ParameterName)
                Else
                    ' Non-string values fall back to exact equality.
                    alstrWhere.Add("[" & spPar.ParameterName.Trim("@"c) & "] = " & spPar.ParameterName)
                End If

            Next spPar

            If alstrWhere.Count > 0 Then
                ' For example, @ShippingNotes set to "%fragile%" gives " WHERE [ShippingNotes]
                ' LIKE @ShippingNotes".
                strSQL &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
            End If

            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Pattern values are bound as parameters, never concatenated into the SQL text.
                scmCommand.Parameters.AddRange(aspParams)

                Using sadAdapter As New SqlDataAdapter(scmCommand)

                    Dim dsTransactionHold As New clsDsTransactionHold
                    ' A pattern such as "%" can match many rows, so the result is not limited to a
                    ' single record.
                    sadAdapter.Fill(dsTransactionHold, "TransactionHold")
                    Return dsTransactionHold

                End Using

            End Using

        Catch excException As System.Threading.ThreadAbortException

            Throw

        Catch excException As Exception

            ' Errors are wrapped with the original exception kept as InnerException.
            Throw New ApplicationException("clsDbTransactionHold.GetRecord: Error retrieving data from table ""TransactionHold"": " & excException.Message, excException)

        End Try

    End Function

    ''' <summary>
    ''' Loads a Transaction Hold table into a dataset. The schema is created, if it's not already there.
    ''' </summary>
    ''' <param name="dsDataSet">DataSet containing table to fill</param>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet)

        Try

            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

            ' Opens a private connection from g_strConnectionString instead of taking one from the
            ' caller, so this sub cannot take part in a caller's transaction.
            Using scmConnection As New SqlConnection(g_strConnectionString)

                ' The connection is opened explicitly, and the Using block still disposes it if
                ' Open or Fill throws.
                scmConnection.Open()
                Using scmCommand As New SqlCommand(strSQL, scmConnection)
                    Using sdaAdapter As New SqlDataAdapter(scmCommand)
                        ' Loads into the caller's dataset, creating the "TransactionHold" table if
                        ' it is absent. If the table already has a primary key, incoming rows with
                        ' matching keys update existing rows. Without a key, every call appends
                        ' more rows, so repeated fills duplicate data.
                        sdaAdapter.Fill(dsDataSet, "TransactionHold")
                    End Using
                End Using
                ' Closes the connection on success. On failure, the End Using disposal closes it
                ' instead.
                scmConnection.Close()

            End Using

        Catch excException As System.Threading.ThreadAbortException

            ' A thread abort passes through unwrapped.
            Throw

        Catch excException As Exception

            ' Connection-string, open and query failures all arrive here wrapped, with the
            ' original exception kept as InnerException.
            Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table ""TransactionHold"": " & excException.Message, excException)

        End Try

    End Sub
    ''' <summary>
    ''' Loads a Transaction Hold table into a dataset. The schema is created, if it's not already there.
    ''' </summary>
    ''' <param name="dsDataSet">DataSet containing table to fill</param>
    ''' <param name="strOrderBy">Order by clause for data</param>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String)

        Try

            ' The order-by text is appended verbatim after the fixed column list. It must be valid
            ' SQL over these columns, for example "[StoreID], [ID]".
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold] ORDER BY " & strOrderBy

            ' Like Fill, this sub uses its own connection, never the caller's transaction.
            Using scmConnection As New SqlConnection(g_strConnectionString)

                scmConnection.Open()
                Using scmCommand As New SqlCommand(strSQL, scmConnection)
                    Using sdaAdapter As New SqlDataAdapter(scmCommand)
                        ' The ordering holds for rows added by this call. Rows already in the
                        ' caller's table are not re-sorted.
                        sdaAdapter.Fill(dsDataSet, "TransactionHold")
                    End Using
                End Using
                ' Dispose at End Using would also close the connection if an exception skipped
                ' this line.
                scmConnection.Close()

            End Using

        Catch excException As System.Threading.ThreadAbortException

            ' A thread abort passes through unwrapped.
            Throw

        Catch excException As Exception

            ' This message names Fill, the same as the plain Fill, so logs do not tell the two
            ' subs apart.
            Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table ""TransactionHold"": " & excException.Message, excException)

        End Try

    End Sub

    ''' <summary>
    ''' Loads records from a Transaction Hold table into a dataset. The schema is created, if it's not already there.
    ''' </summary>
    ''' <param name="dsDataSet">DataSet containing table to fill</param>
    ''' <param name="aspParams">An array of search parameters</param>
    ''' <remarks>Uses equality operator for all comparisons.</remarks>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams() As SqlParameter)

        Try

            ' Builds the same equality filter as the parameterised GetDataSet, but runs it on a
            ' private connection.
            Dim alstrWhere As New List(Of String)
            Dim strSQL As String
            Dim spPar As SqlParameter

            strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

            For Each spPar In aspParams

                ' Each name must start with @; otherwise an ApplicationException is thrown and
                ' then wrapped by the handler below.
                If Not spPar.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spPar.ParameterName)
                End If

                ' For example, "@ExchangeID" becomes "[ExchangeID] = @ExchangeID", and all
                ' predicates are joined with AND.
                alstrWhere.Add("[" & spPar.ParameterName.Trim("@"c) & "] = " & spPar.ParameterName)

            Next spPar

            ' An empty ParamArray returns every row into the caller's dataset.
            If alstrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
            End If

            ' The connection is not tied to any transaction, so this sub works only with data
            ' visible outside one.
            Using scmConnection As New SqlConnection(g_strConnectionString)

                scmConnection.Open()
                Using scmCommand As New SqlCommand(strSQL, scmConnection)
                    ' The parameters are attached before the adapter is built, so the placeholders
                    ' in the WHERE clause are bound when Fill runs.
                    scmCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scmCommand)
                        ' As in Fill, rows merge by primary key when the existing table defines
                        ' one and are appended otherwise.
                        sdaAdapter.Fill(dsDataSet, "TransactionHold")
                    End Using
                End Using
                scmConnection.Close()

            End Using

        Catch excException As System.Threading.ThreadAbortException

            ' A thread abort passes through unwrapped.
            Throw

        Catch excException As Exception

            ' Errors from a bad parameter name, the connection or the query are wrapped with the
            ' original exception kept as InnerException.
            Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table ""TransactionHold"": " & excException.Message, excException)

        End Try

    End Sub

End Class
