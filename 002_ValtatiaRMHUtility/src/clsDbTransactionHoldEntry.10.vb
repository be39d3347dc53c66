' Builds and runs SELECT statements over the TransactionHoldEntry table and returns the rows
' either as a typed data set (clsDsTransactionHoldEntry) or as a single typed row
' (clsDrTransactionHoldEntry). Every method selects the same 33 columns. Depending on the
' overload, it then adds a WHERE clause built from SqlParameter names, a fixed ID filter and
' caller-supplied ORDER BY text, and lets a SqlDataAdapter fill the result. No state is kept
' between calls: each method creates and disposes its own command and adapter on the caller's
' connection, and the GetDataRow overloads also enlist the command in the caller's transaction.
' Failures other than a thread abort reach the caller as ApplicationException, with the original
' exception kept as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHoldEntry


    '''---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves all rows from the TransactionHoldEntry table, sorted by the passed order.
    ''' </summary>
    ''' <param name="strOrderBy">The ORDER BY expression.</param>
    ''' <param name="scConnection">A SQL connection object.</param>
    ''' <returns>A <see cref="clsDsTransactionHoldEntry">clsDsTransactionHoldEntry</see> containing 
    ''' all rows.</returns>
    '''---------------------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection) As clsDsTransactionHoldEntry

        ' The caller's sort text is spliced in as is, so it must be a complete SQL Server sort
        ' list, for example "[TransactionHoldID], [EntryKey] DESC"; an invalid expression makes
        ' the whole query fail.
        Try

            'Get the records using the passed parameters
            Const SQL_SELECT As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry] ORDER BY "
            ' Name of the table inside the data set that Fill loads: the adapter maps the result
            ' set to the table of this name, and creates one if the data set has none by that
            ' name.
            Const TABLE_NAME As String = "TransactionHoldEntry"

            ' With strOrderBy set to "[ID]", the statement ends in "FROM [TransactionHoldEntry]
            ' ORDER BY [ID]" and returns every row of the table in ID order.
            Dim strSelect As String = SQL_SELECT & strOrderBy

            Using scCommand As New SqlCommand(strSelect, scConnection)
                Using daAdapter As New SqlDataAdapter(scCommand)
                    Dim ds As New clsDsTransactionHoldEntry
                    ' SqlDataAdapter.Fill opens the connection if it is closed and closes it again
                    ' afterwards, and leaves an already open connection open, so callers may pass
                    ' either state.
                    daAdapter.Fill(ds, TABLE_NAME)

                    ' Returning from inside the Using blocks still disposes the adapter and the
                    ' command; the filled data set does not depend on them and stays usable.
                    Return ds
                End Using
            End Using

        Catch tExcept As System.Threading.ThreadAbortException

            ' Rethrowing a thread abort unchanged keeps it out of the general handler below, so it
            ' is never wrapped as an ApplicationException.
            Throw

        Catch exc As Exception

            ' Any other failure, such as bad sort text or a lost connection, is rethrown with the
            ' table name and the original message, and the original exception is kept as
            ' InnerException.
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving" _
                & " data from table ""TransactionHoldEntry"": " & exc.Message, exc)

        End Try

    End Function


    '''---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Returns the row(s) for the passed parameters.
    ''' </summary>
    ''' <param name="scConnection">A SQL connection object.</param>
    ''' <param name="aspParams">The parameters to match exactly.</param>
    ''' <returns>A <see cref="clsDsTransactionHoldEntry">clsDsTransactionHoldEntry</see> containing the 
    ''' selected row(s) for the passed parameters.</returns>
    '''---------------------------------------------------------------------------------------
    Friend Shared Function GetDataSet(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsTransactionHoldEntry

        ' The WHERE clause takes each column name from a parameter name, so every parameter must
        ' be named "@" plus the exact name of a TransactionHoldEntry column.
        Try

            'Get the records using the passed parameters
            Const SQL_SELECT As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"
            Const TABLE_NAME As String = "TransactionHoldEntry"

            ' The statement starts as the bare SELECT; with an empty parameter array no WHERE
            ' clause is added and the whole table is returned.
            Dim strSelect As String = SQL_SELECT
            Dim parm As SqlParameter
            Dim lstParams As New List(Of String)

            For Each parm In aspParams
                ' The "@" prefix is checked before the name is used as a column, so a name such as
                ' "StoreID" is refused instead of producing "[StoreID] = StoreID".
                If parm.ParameterName.StartsWith("@") Then
                    ' Trim("@"c) strips @ characters from both ends of the name, so "@StoreID"
                    ' yields "[StoreID] = @StoreID", which ties the column to the parameter of the
                    ' same name.
                    lstParams.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
                Else
                    ' This throw is inside the Try block, so the general handler below catches it;
                    ' the caller receives a second ApplicationException whose message contains
                    ' this text.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
                End If
            Next
            If lstParams.Count > 0 Then
                ' Conditions are joined with AND, so every one must hold. For example, @StoreID =
                ' 1 and @ItemID = 42 give " WHERE [StoreID] = @StoreID AND [ItemID] = @ItemID",
                ' and only rows matching both are returned.
                strSelect &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSelect, scConnection)
                ' The same SqlParameter objects that named the columns are bound here, so the
                ' names in the SQL text and in the collection always agree. A SqlParameter can
                ' belong to only one parameter collection at a time, so pass instances that no
                ' other command still holds.
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCommand)

                    Dim ds As New clsDsTransactionHoldEntry
                    ' A parameter whose value is DBNull is compared with "=", which matches no
                    ' rows under SQL Server's default null handling, so this overload does not
                    ' select rows where a column is null.
                    daAdapter.Fill(ds, TABLE_NAME)
                    Return ds

                End Using
            End Using

        Catch tExcept As System.Threading.ThreadAbortException

            Throw

        Catch exc As Exception

            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving" _
                & " data from table ""TransactionHoldEntry"": " & exc.Message, exc)

        End Try

    End Function


    '''---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Returns the row(s) for the passed parameters, sorted by the passed order.
    ''' </summary>
    ''' <param name="strOrderBy">The ORDER BY expression.</param>
    ''' <param name="scConnection">A SQL connection object.</param>
    ''' <param name="aspParams">The parameters to match exactly.</param>
    ''' <returns>A <see cref="clsDsTransactionHoldEntry">clsDsTransactionHoldEntry</see> containing the 
    ''' selected row(s) for the passed parameters.</returns>
    '''---------------------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsTransactionHoldEntry

        ' Uses the same exact-match WHERE construction as the unsorted GetDataSet overload and
        ' then appends an ORDER BY clause built from strOrderBy.
        Try

            'Get the records using the passed parameters
            Const SQL_SELECT As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"
            Const TABLE_NAME As String = "TransactionHoldEntry"

            Dim strSelect As String = SQL_SELECT
            Dim parm As SqlParameter
            Dim lstParams As New List(Of String)

            For Each parm In aspParams
                If parm.ParameterName.StartsWith("@") Then
                    lstParams.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
                Else
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
                End If
            Next
            If lstParams.Count > 0 Then
                strSelect &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If
            ' The sort clause is appended only after any WHERE clause, because SQL requires ORDER
            ' BY to follow the filter; with no parameters the statement is simply the SELECT
            ' followed by ORDER BY and strOrderBy.
            strSelect &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSelect, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCommand)

                    Dim ds As New clsDsTransactionHoldEntry
                    daAdapter.Fill(ds, TABLE_NAME)
                    Return ds

                End Using
            End Using

        Catch tExcept As System.Threading.ThreadAbortException

            Throw

        Catch exc As Exception

            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving" _
                & " data from table ""TransactionHoldEntry"": " & exc.Message, exc)

        End Try

    End Function


    '''---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Returns the row(s) for the passed parameters. String values are matched with LIKE.
    ''' </summary>
    ''' <param name="scConnection">A SQL connection object.</param>
    ''' <param name="aspParams">The parameters to match.</param>
    ''' <returns>A <see cref="clsDsTransactionHoldEntry">clsDsTransactionHoldEntry</see> containing the 
    ''' selected row(s) for the passed parameters.</returns>
    '''---------------------------------------------------------------------------------------
    Friend Shared Function GetDataSetLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsTransactionHoldEntry

        ' Works like the parameter overload of GetDataSet, except that each parameter whose Value
        ' is a .NET String is compared with LIKE, and every other value keeps "=".
        Try

            Const SQL_SELECT As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"
            Const TABLE_NAME As String = "TransactionHoldEntry"

            Dim strSelect As String = SQL_SELECT
            Dim parm As SqlParameter
            Dim lstParams As New List(Of String)

            For Each parm In aspParams
                If parm.ParameterName.StartsWith("@") Then
                    ' The choice depends on the runtime type of Value, not on the parameter's
                    ' SqlDbType. A String value gets LIKE, while a SqlString, a DBNull or an unset
                    ' value falls through to "=".
                    If TypeOf parm.Value Is String Then
                        ' LIKE widens the match only when the value contains SQL wildcards. For
                        ' example, "@Description" set to "Chair%" gives "[Description] LIKE
                        ' @Description" and matches every description that starts with Chair,
                        ' while a value without % or _ behaves close to equality.
                        lstParams.Add("[" & parm.ParameterName.Trim("@"c) & "] LIKE " & parm.ParameterName)
                    Else
                        ' Numbers, dates, booleans and GUIDs are still matched exactly, so one
                        ' call can combine a text pattern with exact keys such as @StoreID or
                        ' @TransactionHoldID.
                        lstParams.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
                    End If
                Else
                    ' Like the other overloads, a missing "@" is reported through the general
                    ' handler, wrapped in a second ApplicationException.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
                End If
            Next
            If lstParams.Count > 0 Then
                strSelect &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSelect, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCommand)

                    Dim ds As New clsDsTransactionHoldEntry
                    daAdapter.Fill(ds, TABLE_NAME)
                    Return ds

                End Using
            End Using

        Catch tExcept As System.Threading.ThreadAbortException

            Throw

        Catch exc As Exception

            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving" _
                & " data from table ""TransactionHoldEntry"": " & exc.Message, exc)

        End Try

    End Function


    '''---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Returns the row(s) for the passed parameters, sorted by the passed order. String values 
    ''' are matched with LIKE.
    ''' </summary>
    ''' <param name="strOrderBy">The ORDER BY expression.</param>
    ''' <param name="scConnection">A SQL connection object.</param>
    ''' <param name="aspParams">The parameters to match.</param>
    ''' <returns>A <see cref="clsDsTransactionHoldEntry">clsDsTransactionHoldEntry</see> containing the 
    ''' selected row(s) for the passed parameters.</returns>
    '''---------------------------------------------------------------------------------------
    Friend Shared Function GetDataSetLikeSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsTransactionHoldEntry

        ' Combines the LIKE rule of GetDataSetLike with the trailing ORDER BY of the sorted
        ' overloads: the parameters are turned into conditions first, and the sort text is added
        ' last.
        Try

            Const SQL_SELECT As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"
            Const TABLE_NAME As String = "TransactionHoldEntry"

            Dim strSelect As String = SQL_SELECT
            Dim parm As SqlParameter
            Dim lstParams As New List(Of String)

            For Each parm In aspParams
                If parm.ParameterName.StartsWith("@") Then
                    If TypeOf parm.Value Is String Then
                        lstParams.Add("[" & parm.ParameterName.Trim("@"c) & "] LIKE " & parm.ParameterName)
                    Else
                        lstParams.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
                    End If
                Else
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
                End If
            Next
            If lstParams.Count > 0 Then
                strSelect &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If
            ' For example, @StoreID = 2 and @Comment = "%gift%" with strOrderBy
            ' "[TransactionTime]" yield "... WHERE [StoreID] = @StoreID AND [Comment] LIKE
            ' @Comment ORDER BY [TransactionTime]".
            strSelect &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSelect, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCommand)

                    Dim ds As New clsDsTransactionHoldEntry
                    daAdapter.Fill(ds, TABLE_NAME)
                    Return ds

                End Using
            End Using

        Catch tExcept As System.Threading.ThreadAbortException

            Throw

        Catch exc As Exception

            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving" _
                & " data from table ""TransactionHoldEntry"": " & exc.Message, exc)

        End Try

    End Function


    '''---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Returns the row for the passed Id.
    ''' </summary>
    ''' <param name="scConnection">A SQL connection object.</param>
    ''' <param name="intID">The Id for which to retrieve data.</param>
    ''' <returns>A <see cref="clsDsTransactionHoldEntry">clsDsTransactionHoldEntry</see> containing the 
    ''' selected row for the passed Id.</returns>
    ''' <remarks>The <see cref="clsDsTransactionHoldEntry">clsDsTransactionHoldEntry</see> contains a 
    ''' DataTable with a maximum of a single row.  An 
    ''' empty DataTable indicates that the row was not found.</remarks>
    '''---------------------------------------------------------------------------------------
    Friend Shared Function GetDataSet(scConnection As SqlConnection, intID As Integer) As clsDsTransactionHoldEntry

        ' The ID condition is fixed in the SQL text, so only this one parameter is bound and no
        ' parameter names need checking.
        Try

            'Get the record with the specified PK
            Const SQL_SELECT As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry] WHERE [ID] = @ID"
            Const TABLE_NAME As String = "TransactionHoldEntry"

            Using scCommand As New SqlCommand(SQL_SELECT, scConnection)
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int. An ID with no matching row leaves the filled table empty instead of raising
                ' an error.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(scCommand)

                    Dim ds As New clsDsTransactionHoldEntry
                    daAdapter.Fill(ds, TABLE_NAME)
                    Return ds

                End Using
            End Using

        Catch tExcept As System.Threading.ThreadAbortException

            Throw

        Catch exc As Exception

            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving" _
                & " data from table ""TransactionHoldEntry"": " & exc.Message, exc)

        End Try

    End Function


    '''---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Returns the row for the passed Id, sorted by the passed order.
    ''' </summary>
    ''' <param name="strOrderBy">The ORDER BY expression.</param>
    ''' <param name="scConnection">A SQL connection object.</param>
    ''' <param name="intID">The Id for which to retrieve data.</param>
    ''' <returns>A <see cref="clsDsTransactionHoldEntry">clsDsTransactionHoldEntry</see> containing the 
    ''' selected row for the passed Id.</returns>
    ''' <remarks>The <see cref="clsDsTransactionHoldEntry">clsDsTransactionHoldEntry</see> contains a 
    ''' DataTable with a maximum of a single row.  An 
    ''' empty DataTable indicates that the row was not found.</remarks>
    '''---------------------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, intID As Integer) As clsDsTransactionHoldEntry

        ' Identical to the ID overload of GetDataSet apart from the sort text appended after the
        ' WHERE [ID] = @ID condition.
        Try

            'Get the record with the specified PK
            Const SQL_SELECT As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry] WHERE [ID] = @ID"
            Const TABLE_NAME As String = "TransactionHoldEntry"

            ' The sort text follows the ID condition, so it only orders rows that share the passed
            ' ID. It must still be valid SQL, because an invalid expression makes the query fail
            ' and the error is wrapped below.
            Dim strSelect As String = SQL_SELECT & " ORDER BY " & strOrderBy
            Using scCommand As New SqlCommand(strSelect, scConnection)
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(scCommand)

                    Dim ds As New clsDsTransactionHoldEntry
                    daAdapter.Fill(ds, TABLE_NAME)
                    Return ds

                End Using
            End Using

        Catch tExcept As System.Threading.ThreadAbortException

            Throw

        Catch exc As Exception

            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving" _
                & " data from table ""TransactionHoldEntry"": " & exc.Message, exc)

        End Try

    End Function


    '''---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Returns the row for the passed Id.
    ''' </summary>
    ''' <param name="scConnection">A SQL connection object.</param>
    ''' <param name="intID">The Id for which to retrieve data.</param>
    ''' <returns>A <see cref="clsDsTransactionHoldEntry">clsDsTransactionHoldEntry</see> containing the 
    ''' selected row for the passed Id.</returns>
    ''' <remarks>The <see cref="clsDsTransactionHoldEntry">clsDsTransactionHoldEntry</see> contains a 
    ''' DataTable with a maximum of a single row.  An 
    ''' empty DataTable indicates that the row was not found.</remarks>
    '''---------------------------------------------------------------------------------------
    Friend Shared Function GetRecord(scConnection As SqlConnection, intID As Integer) As clsDsTransactionHoldEntry

        ' Runs the same statement and fill as the ID overload of GetDataSet; only the method name
        ' quoted in the wrapped error message differs.
        Try


            Const SQL_SELECT As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry] WHERE [ID] = @ID"
            Const TABLE_NAME As String = "TransactionHoldEntry"

            Using scCommand As New SqlCommand(SQL_SELECT, scConnection)
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(scCommand)

                    Dim ds As New clsDsTransactionHoldEntry
                    daAdapter.Fill(ds, TABLE_NAME)
                    Return ds

                End Using
            End Using

        Catch tExcept As System.Threading.ThreadAbortException

            Throw

        Catch exc As Exception

            Throw New ApplicationException("clsDbTransactionHoldEntry.GetRecord: Error retrieving" _
                & " data from table ""TransactionHoldEntry"": " & exc.Message, exc)

        End Try

    End Function


    '''---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Returns the row(s) for the passed parameters.
    ''' </summary>
    ''' <param name="scConnection">A SQL connection object.</param>
    ''' <param name="aspParams">The parameters to match exactly.</param>
    ''' <returns>A <see cref="clsDsTransactionHoldEntry">clsDsTransactionHoldEntry</see> containing the 
    ''' selected row(s) for the passed parameters.</returns>
    '''---------------------------------------------------------------------------------------
    Friend Shared Function GetRecord(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsTransactionHoldEntry

        ' Uses the same exact-match WHERE construction and returns the same result as the
        ' parameter overload of GetDataSet; the wrapped error names GetRecord.
        Try

            'Get the records using the passed parameters
            Const SQL_SELECT As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"
            Const TABLE_NAME As String = "TransactionHoldEntry"

            Dim strSelect As String = SQL_SELECT
            Dim parm As SqlParameter
            Dim lstParams As New List(Of String)

            For Each parm In aspParams
                If parm.ParameterName.StartsWith("@") Then
                    lstParams.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
                Else
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
                End If
            Next
            If lstParams.Count > 0 Then
                strSelect &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSelect, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCommand)

                    Dim ds As New clsDsTransactionHoldEntry
                    daAdapter.Fill(ds, TABLE_NAME)
                    Return ds

                End Using
            End Using

        Catch tExcept As System.Threading.ThreadAbortException

            Throw

        Catch exc As Exception

            Throw New ApplicationException("clsDbTransactionHoldEntry.GetRecord: Error retrieving" _
                & " data from table ""TransactionHoldEntry"": " & exc.Message, exc)

        End Try

    End Function


    '''---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Returns the row(s) for the passed parameters. String values are matched with LIKE.
    ''' </summary>
    ''' <param name="scConnection">A SQL connection object.</param>
    ''' <param name="aspParams">The parameters to match.</param>
    ''' <returns>A <see cref="clsDsTransactionHoldEntry">clsDsTransactionHoldEntry</see> containing the 
    ''' selected row(s) for the passed parameters.</returns>
    '''---------------------------------------------------------------------------------------
    Friend Shared Function GetRecordLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsTransactionHoldEntry

        ' Applies the same LIKE-or-equals rule as GetDataSetLike, string values by pattern and all
        ' others exactly, and reports errors under the GetRecord name.
        Try

            Const SQL_SELECT As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"
            Const TABLE_NAME As String = "TransactionHoldEntry"

            Dim strSelect As String = SQL_SELECT
            Dim parm As SqlParameter
            Dim lstParams As New List(Of String)

            For Each parm In aspParams
                If parm.ParameterName.StartsWith("@") Then
                    If TypeOf parm.Value Is String Then
                        lstParams.Add("[" & parm.ParameterName.Trim("@"c) & "] LIKE " & parm.ParameterName)
                    Else
                        lstParams.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
                    End If
                Else
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
                End If
            Next
            If lstParams.Count > 0 Then
                strSelect &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSelect, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCommand)

                    Dim ds As New clsDsTransactionHoldEntry
                    daAdapter.Fill(ds, TABLE_NAME)
                    Return ds

                End Using
            End Using

        Catch tExcept As System.Threading.ThreadAbortException

            Throw

        Catch exc As Exception

            Throw New ApplicationException("clsDbTransactionHoldEntry.GetRecord: Error retrieving" _
                & " data from table ""TransactionHoldEntry"": " & exc.Message, exc)

        End Try

    End Function


    '''---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves the first row of the TransactionHoldEntry table.
    ''' </summary>
    ''' <param name="scConnection">A SQL connection object.</param>
    ''' <param name="stTransaction">A SQL transaction object in which this query 
    ''' runs.</param>
    ''' <returns>The first row, or Nothing if the table is empty.</returns>
    '''---------------------------------------------------------------------------------------
    Friend Shared Function GetDataRow(scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDrTransactionHoldEntry

        ' Returns one typed row instead of a data set, filling a standalone
        ' clsDtTransactionHoldEntry rather than a named table inside a clsDsTransactionHoldEntry.
        Try

            'Get the DataRow
            Const SQL_SELECT As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

            ' The transaction is attached to the command because SqlClient will not run a command
            ' on a connection that has a pending local transaction unless the command's
            ' Transaction refers to it. Nothing is accepted when the connection has no open
            ' transaction.
            Using scCommand As New SqlCommand(SQL_SELECT, scConnection, stTransaction)
                Using daAdapter As New SqlDataAdapter(scCommand)
                    Using dt As New clsDtTransactionHoldEntry
                        ' The statement has no WHERE or ORDER BY clause, so Fill reads the whole
                        ' table into memory, and the first row is whichever row the server happens
                        ' to return first rather than a defined one.
                        daAdapter.Fill(dt)
                        'Returns the first row
                        If dt.Rows.Count > 0 Then
                            ' The row is cast to the typed row class so callers get typed column
                            ' access.
                            Return CType(dt.Rows(0), clsDrTransactionHoldEntry)
                        End If
                    End Using
                End Using
            End Using

            ' Reached only when the table is empty, so callers must check for Nothing before using
            ' the result.
            Return Nothing

        Catch tExcept As System.Threading.ThreadAbortException

            Throw

        Catch exc As Exception

            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataRow: Error retrieving" _
                & " data from table ""TransactionHoldEntry"": " & exc.Message, exc)

        End Try

    End Function


    '''---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves the first row for the passed parameters.
    ''' </summary>
    ''' <param name="scConnection">A SQL connection object.</param>
    ''' <param name="stTransaction">A SQL transaction object in which this query 
    ''' runs.</param>
    ''' <param name="aspParams">The parameters to match exactly.</param>
    ''' <returns>The first matching row, or Nothing if no row matches.</returns>
    '''---------------------------------------------------------------------------------------
    Friend Shared Function GetDataRow(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDrTransactionHoldEntry

        ' Combines the exact-match WHERE construction of GetDataSet with the single-row return of
        ' the parameterless GetDataRow, running inside the caller's transaction.
        Try

            'Get the DataRow
            Const SQL_SELECT As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

            Dim strSelect As String = SQL_SELECT
            Dim parm As SqlParameter
            Dim lstParams As New List(Of String)

            For Each parm In aspParams
                If parm.ParameterName.StartsWith("@") Then
                    lstParams.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
                Else
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
                End If
            Next
            ' With no parameters no WHERE clause is added, which makes this call equivalent to the
            ' parameterless overload.
            If lstParams.Count > 0 Then
                strSelect &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If

            ' As in the parameterless overload, the command must carry the connection's pending
            ' transaction, if there is one, or SqlClient refuses to run it.
            Using scCommand As New SqlCommand(strSelect, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCommand)
                    Using dt As New clsDtTransactionHoldEntry

                        ' There is no ORDER BY, so when several rows match the filter, which one
                        ' comes back is not defined; filtering on [ID] or on values that are
                        ' unique together gives a predictable row.
                        daAdapter.Fill(dt)
                        'Returns the first row
                        If dt.Rows.Count > 0 Then
                            Return CType(dt.Rows(0), clsDrTransactionHoldEntry)
                        End If

                    End Using
                End Using
            End Using

            ' Nothing means that no row met every condition, which is not an error; real failures
            ' are raised as ApplicationException by the handler below.
            Return Nothing

        Catch tExcept As System.Threading.ThreadAbortException

            Throw

        Catch exc As Exception

            ' Missing "@" prefixes, unknown column names and connection or transaction mismatches
            ' all arrive here and are wrapped with the GetDataRow name, keeping the original as
            ' InnerException.
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataRow: Error retrieving" _
                & " data from table ""TransactionHoldEntry"": " & exc.Message, exc)

        End Try

    End Function
End Class
