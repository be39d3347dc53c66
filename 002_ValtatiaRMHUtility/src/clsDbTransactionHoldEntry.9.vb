' Reads records of the TransactionHoldEntry table into typed ADO.NET containers: one
' clsDrTransactionHoldEntry row, a clsDtTransactionHoldEntry table, or a clsDsTransactionHoldEntry
' data set. Every query selects the same fixed column list and filters in one of three ways: by a
' single ID, by SqlParameters whose names double as column names and are joined with AND, or not
' at all. The Like variants compare string-valued parameters with LIKE instead of =, and the Sort
' variants append an ORDER BY clause built from whatever CheckOrderBy returns for the caller's
' text. The caller owns the connection, while each call creates and disposes its own command and
' adapter. Failures other than a thread abort reach the caller as an ApplicationException that
' carries the original exception as its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHoldEntry

#Region " Get Data Methods "

    ''' <summary>Return an encapsulated DataRow for the first row found matching the passed parameters.</summary>
    ''' <param name="scConnection">Open SQLConnection to use.</param>
    ''' <param name="aspParams">ParamArray of param names and values.</param>
    ''' <returns>clsDrTransactionHoldEntry</returns>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDrTransactionHoldEntry
        ' Stays Nothing when the query returns no rows, so callers must test for Nothing rather
        ' than expect an exception on a miss.
        Dim drFirstRow As clsDrTransactionHoldEntry = Nothing
        Try
            Dim strSQL As String
            Dim aspParam As SqlParameter
            ' Collects one condition per parameter; the conditions are joined with AND afterwards,
            ' so every parameter narrows the match.
            Dim astrWhereClause As New Generic.List(Of String)
            ' The selected column names must match the columns of clsDtTransactionHoldEntry,
            ' because Fill maps result columns onto table columns by name.
            strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
                "[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
                "[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
                "[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], " & _
                "[SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], " & _
                "[VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], " & _
                "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
                "[ItemTaxID], [ComponentQuantityReserved], [TransactionTime], " & _
                "[IsAddMoney], [VoucherID], [SyncGuid] " & _
                "FROM [TransactionHoldEntry]"
            For Each aspParam In aspParams
                ' The parameter name is reused as the column name, so it must start with '@'. This
                ' throw is inside the Try, so the caller receives it wrapped in a second
                ' ApplicationException.
                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                ' Removes '@' from both ends of the name to get the column, e.g. "@StoreID" gives
                ' "[StoreID] = @StoreID". The value is never put into the SQL text; it travels
                ' only as the bound parameter.
                astrWhereClause.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
            Next
            ' With no parameters the WHERE clause is omitted and the whole table is read, so the
            ' result is simply the first row the server returns.
            If astrWhereClause.Count > 0 Then strSQL &= " WHERE " & Join(astrWhereClause.ToArray, " AND ")
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' The same SqlParameter objects are bound to this command, so their names must
                ' match the placeholders written into the WHERE clause. A parameter object that
                ' still belongs to another command's parameter collection is rejected here, so
                ' pass fresh objects per call.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtTransactionHoldEntry
                        ' SqlDataAdapter.Fill opens the connection itself if it is closed and
                        ' closes it again afterwards; an already open connection is left open.
                        sdaDataAdapter.Fill(dtTable)
                        ' Only the first row is kept; any further matches are discarded, and with
                        ' no ORDER BY, which row counts as first is up to the server.
                        If dtTable.Rows.Count > 0 Then drFirstRow = CType(dtTable.Rows(0), clsDrTransactionHoldEntry)
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Rethrows a thread abort unchanged so it is not hidden inside an
            ' ApplicationException.
            Throw
        Catch ex As Exception
            ' Wraps every other failure (bad parameter name, SQL error, connection problem) with
            ' the table name and keeps the original as the inner exception.
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataRow: " & _
                "Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
        ' Assigning to the function name sets the return value; reaching this line means the Try
        ' finished without an exception.
        GetDataRow = drFirstRow
    End Function

    ''' <summary>Return an encapsulated DataRow for the first row found matching the passed parameters.</summary>
    ''' <param name="scConnection">Open SQLConnection to use.</param>
    ''' <param name="aspParams">ParamArray of param names and values.</param>
    ''' <returns>clsDrTransactionHoldEntry</returns>
    ''' <remarks> Strings will be searched for using 'LIKE' and will need a '%' wildcard operator </remarks>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDrTransactionHoldEntry
        ' Same flow as the equality-based GetDataRow; only the way string values are compared
        ' differs.
        Dim drFirstRow As clsDrTransactionHoldEntry = Nothing
        Try
            Dim strSQL As String
            Dim aspParam As SqlParameter
            Dim astrWhereClause As New Generic.List(Of String)
            strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
                "[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
                "[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
                "[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], " & _
                "[SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], " & _
                "[VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], " & _
                "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
                "[ItemTaxID], [ComponentQuantityReserved], [TransactionTime], " & _
                "[IsAddMoney], [VoucherID], [SyncGuid] " & _
                "FROM [TransactionHoldEntry]"
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                ' The choice depends on the runtime type of Value, not on SqlDbType, so a
                ' parameter typed as text but holding a non-String value still uses =.
                If TypeOf aspParam.Value Is String Then
                    ' Example: @Description = "Gift%" gives "[Description] LIKE @Description" and
                    ' matches any description starting with "Gift". Without a wildcard, LIKE
                    ' behaves as an equality test, apart from the pattern characters _ and [ ].
                    astrWhereClause.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
                Else
                    ' Numbers, dates, Booleans, Nothing and DBNull values all take the = branch.
                    astrWhereClause.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                End If
            Next
            If astrWhereClause.Count > 0 Then strSQL &= " WHERE " & Join(astrWhereClause.ToArray, " AND ")
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtTransactionHoldEntry
                        sdaDataAdapter.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then drFirstRow = CType(dtTable.Rows(0), clsDrTransactionHoldEntry)
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataRow: " & _
                "Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
        GetDataRowLike = drFirstRow
    End Function

    ''' <summary>Returns a typed TransactionHoldEntry DataRow for the indicated record using the specified Open SqlConnection.</summary>
    ''' <param name="scConnection">Open SQLConnection to use.</param>
    ''' <param name="intID">TransactionHoldEntry ID</param>
    ''' <returns>clsDrTransactionHoldEntry containing the specified TransactionHoldEntry record.</returns>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDrTransactionHoldEntry
        ' Lookup by primary key value; returns Nothing when no row has that ID.
        Dim drRow As clsDrTransactionHoldEntry = Nothing
        Dim strSQL As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
            "[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
            "[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
            "[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], " & _
            "[SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], " & _
            "[VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], " & _
            "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
            "[ItemTaxID], [ComponentQuantityReserved], [TransactionTime], " & _
            "[IsAddMoney], [VoucherID], [SyncGuid] " & _
            "FROM [TransactionHoldEntry] WHERE [ID] = @ID"
        Try
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' AddWithValue infers the SQL type from the Int32 argument, giving an int
                ' parameter for @ID.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtTransactionHoldEntry
                        sdaDataAdapter.Fill(dtTable)
                        ' At most one row is expected for an ID, so taking row 0 loses nothing.
                        If dtTable.Rows.Count > 0 Then drRow = CType(dtTable.Rows(0), clsDrTransactionHoldEntry)
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataRow: " & _
                "Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
        Return drRow
    End Function

    ''' <summary>Returns a typed TransactionHoldEntry DataTable using the specified Open SqlConnection.</summary>
    ''' <param name="scConnection">Open SQLConnection to use.</param>
    ''' <returns>clsDtTransactionHoldEntry containing all TransactionHoldEntry records.</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtTransactionHoldEntry
        ' Assigned only inside the Try; if Fill fails, the exception leaves the method before
        ' Return, so an unassigned table is never returned.
        Dim dtTable As clsDtTransactionHoldEntry
        Dim strSQL As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
            "[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
            "[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
            "[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], " & _
            "[SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], " & _
            "[VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], " & _
            "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
            "[ItemTaxID], [ComponentQuantityReserved], [TransactionTime], " & _
            "[IsAddMoney], [VoucherID], [SyncGuid] " & _
            "FROM [TransactionHoldEntry]"
        Try
            Using scCommand As New SqlCommand(strSQL, scConnection)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    ' The table is created inside the adapter's Using but not disposed here,
                    ' because it is handed back to the caller.
                    dtTable = New clsDtTransactionHoldEntry
                    sdaDataAdapter.Fill(dtTable)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: " & _
                "Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
        Return dtTable
    End Function
    ''' <summary>
    ''' Reads the whole table ordered by the text CheckOrderBy returns for strOrderBy. The SQL
    ''' string, and so the CheckOrderBy call, is built outside the Try, so anything CheckOrderBy
    ''' throws reaches the caller without being wrapped.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtTransactionHoldEntry
        Dim dtTable As clsDtTransactionHoldEntry
        ' CheckOrderBy's result is concatenated straight into the SQL text after ORDER BY, so it
        ' has to be valid ORDER BY syntax for this table's columns.
        Dim strSQL As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
            "[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
            "[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
            "[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], " & _
            "[SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], " & _
            "[VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], " & _
            "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
            "[ItemTaxID], [ComponentQuantityReserved], [TransactionTime], " & _
            "[IsAddMoney], [VoucherID], [SyncGuid] " & _
            "FROM [TransactionHoldEntry] " & _
            "ORDER BY " & CheckOrderBy(strOrderBy)

        Try
            Using scCommand As New SqlCommand(strSQL, scConnection)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    dtTable = New clsDtTransactionHoldEntry
                    sdaDataAdapter.Fill(dtTable)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: " & _
                "Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
        Return dtTable
    End Function

    ''' <summary>Returns a typed TransactionHoldEntry DataTable based upon the passed query parameters using the specified Open SqlConnection.</summary>
    ''' <param name="scConnection">Open SQLConnection to use.</param>
    ''' <param name="aspParams">Array of Name/Value pairs to query By</param>
    ''' <returns>clsDtTransactionHoldEntry containing the matching TransactionHoldEntry records.</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) _
        As clsDtTransactionHoldEntry

        ' Returns every row matching all parameters, combined with AND; an empty ParamArray
        ' returns the whole table.
        Dim dtTable As clsDtTransactionHoldEntry
        Dim strSQL As String
        Dim aspParam As SqlParameter
        Dim astrWhereClause As New Generic.List(Of String)
        strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
            "[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
            "[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
            "[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], " & _
            "[SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], " & _
            "[VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], " & _
            "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
            "[ItemTaxID], [ComponentQuantityReserved], [TransactionTime], " & _
            "[IsAddMoney], [VoucherID], [SyncGuid] " & _
            "FROM [TransactionHoldEntry]"
        ' Unlike the single-row methods, the WHERE clause is built inside the Try, so a bad
        ' parameter name is reported through the wrapping catch below.
        Try
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                astrWhereClause.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
            Next
            ' Example: @StoreID = 1 and @TransactionHoldID = 7 produce "WHERE [StoreID] = @StoreID
            ' AND [TransactionHoldID] = @TransactionHoldID".
            If astrWhereClause.Count > 0 Then strSQL &= " WHERE " & Join(astrWhereClause.ToArray, " AND ")
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    dtTable = New clsDtTransactionHoldEntry
                    ' An empty result still yields an empty typed table, not Nothing.
                    sdaDataAdapter.Fill(dtTable)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: " & _
                "Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
        Return dtTable
    End Function
    ''' <summary>
    ''' Same filtering as the parameter-based GetDataTable, followed by the ordering text from
    ''' CheckOrderBy.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) _
        As clsDtTransactionHoldEntry

        Dim dtTable As clsDtTransactionHoldEntry
        Dim strSQL As String
        Dim aspParam As SqlParameter
        Dim astrWhereClause As New Generic.List(Of String)
        strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
            "[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
            "[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
            "[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], " & _
            "[SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], " & _
            "[VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], " & _
            "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
            "[ItemTaxID], [ComponentQuantityReserved], [TransactionTime], " & _
            "[IsAddMoney], [VoucherID], [SyncGuid] " & _
            "FROM [TransactionHoldEntry]"
        Try
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                astrWhereClause.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
            Next
            If astrWhereClause.Count > 0 Then strSQL &= " WHERE " & Join(astrWhereClause.ToArray, " AND ")
            ' ORDER BY has to follow WHERE in the statement, so it is appended only after the
            ' conditions. Here CheckOrderBy runs inside the Try, so its exceptions are wrapped.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    dtTable = New clsDtTransactionHoldEntry
                    sdaDataAdapter.Fill(dtTable)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: " & _
                "Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
        Return dtTable
    End Function

    ''' <summary>Returns a typed TransactionHoldEntry DataTable based upon the passed query parameters using Open SqlConnection.</summary>
    ''' <param name="scConnection">Open SQLConnection to use.</param>
    ''' <param name="aspParams">Array of Name/Value pairs to query By</param>
    ''' <returns>clsDtTransactionHoldEntry containing the specified TransactionHoldEntry records.</returns>
    ''' <remarks>Strings will be searched for using 'LIKE' and will need a '%' wildcard operator </remarks>
    Friend Shared Function _
        GetDataTableLike(ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionHoldEntry
        ' Returns all rows matching the parameters, with String values compared by LIKE and all
        ' other values by =.
        Dim dtTable As clsDtTransactionHoldEntry
        Dim strSQL As String
        Dim aspParam As SqlParameter
        Dim astrWhereClause As New Generic.List(Of String)
        strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
            "[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
            "[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
            "[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], " & _
            "[SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], " & _
            "[VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], " & _
            "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
            "[ItemTaxID], [ComponentQuantityReserved], [TransactionTime], " & _
            "[IsAddMoney], [VoucherID], [SyncGuid] " & _
            "FROM [TransactionHoldEntry]"
        Try
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                ' The test runs per parameter, so one call can mix LIKE and equality conditions,
                ' e.g. "[Description] LIKE @Description AND [StoreID] = @StoreID".
                If TypeOf aspParam.Value Is String Then
                    astrWhereClause.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
                Else
                    astrWhereClause.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                End If
            Next
            If astrWhereClause.Count > 0 Then strSQL &= " WHERE " & Join(astrWhereClause.ToArray, " AND ")
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    dtTable = New clsDtTransactionHoldEntry
                    ' An empty result still yields an empty typed table, not Nothing.
                    sdaDataAdapter.Fill(dtTable)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: " & _
                "Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
        Return dtTable
    End Function
    ''' <summary>
    ''' Combines the LIKE filtering of GetDataTableLike with the ordering text from CheckOrderBy.
    ''' </summary>
    Friend Shared Function _
        GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionHoldEntry
        Dim dtTable As clsDtTransactionHoldEntry
        Dim strSQL As String
        Dim aspParam As SqlParameter
        Dim astrWhereClause As New Generic.List(Of String)
        strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
            "[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
            "[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
            "[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], " & _
            "[SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], " & _
            "[VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], " & _
            "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
            "[ItemTaxID], [ComponentQuantityReserved], [TransactionTime], " & _
            "[IsAddMoney], [VoucherID], [SyncGuid] " & _
            "FROM [TransactionHoldEntry]"
        Try
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                If TypeOf aspParam.Value Is String Then
                    astrWhereClause.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
                Else
                    astrWhereClause.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                End If
            Next
            If astrWhereClause.Count > 0 Then strSQL &= " WHERE " & Join(astrWhereClause.ToArray, " AND ")
            ' Appended after the WHERE conditions, as SQL requires, and inside the Try, so
            ' CheckOrderBy failures are wrapped.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    dtTable = New clsDtTransactionHoldEntry
                    sdaDataAdapter.Fill(dtTable)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: " & _
                "Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
        Return dtTable
    End Function

    ''' <summary>Returns a typed TransactionHoldEntry DataTable for the indicated record using the specified Open SqlConnection.</summary>
    ''' <param name="scConnection">Open SQLConnection to use.</param>
    ''' <param name="intID">TransactionHoldEntry ID</param>
    ''' <returns>clsDtTransactionHoldEntry containing the specified TransactionHoldEntry record.</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDtTransactionHoldEntry
        ' Returns a table holding the row with the given ID, or an empty table when none matches,
        ' unlike GetDataRow(intID), which returns Nothing.
        Dim dtTable As clsDtTransactionHoldEntry
        Dim strSQL As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
            "[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
            "[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
            "[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], " & _
            "[SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], " & _
            "[VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], " & _
            "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
            "[ItemTaxID], [ComponentQuantityReserved], [TransactionTime], " & _
            "[IsAddMoney], [VoucherID], [SyncGuid] " & _
            "FROM [TransactionHoldEntry] WHERE [ID] = @ID"
        Try
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' The only bound parameter; the ID value never appears in the SQL text.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    dtTable = New clsDtTransactionHoldEntry
                    sdaDataAdapter.Fill(dtTable)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: " & _
                "Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
        Return dtTable
    End Function
    ''' <summary>
    ''' Applies ORDER BY to a result filtered by a single ID; the SQL is built outside the Try, so
    ''' CheckOrderBy exceptions are not wrapped.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDtTransactionHoldEntry
        Dim dtTable As clsDtTransactionHoldEntry
        ' The trailing space after @ID separates the WHERE clause from the ORDER BY text.
        Dim strSQL As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
            "[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
            "[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
            "[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], " & _
            "[SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], " & _
            "[VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], " & _
            "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
            "[ItemTaxID], [ComponentQuantityReserved], [TransactionTime], " & _
            "[IsAddMoney], [VoucherID], [SyncGuid] " & _
            "FROM [TransactionHoldEntry] WHERE [ID] = @ID " & _
            "ORDER BY " & CheckOrderBy(strOrderBy)
        Try
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    dtTable = New clsDtTransactionHoldEntry
                    sdaDataAdapter.Fill(dtTable)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: " & _
                "Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
        Return dtTable
    End Function

    ''' <summary>Returns a typed TransactionHoldEntry DataSet using the specified Open SqlConnection.</summary>
    ''' <param name="scConnection">Open SQLConnection to use.</param>
    ''' <returns>clsDsTransactionHoldEntry containing all TransactionHoldEntry records.</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsTransactionHoldEntry
        ' Returns all rows inside a typed data set instead of a standalone table.
        Dim dsDataSet As clsDsTransactionHoldEntry
        Dim strSQL As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
            "[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
            "[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
            "[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], " & _
            "[SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], " & _
            "[VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], " & _
            "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
            "[ItemTaxID], [ComponentQuantityReserved], [TransactionTime], " & _
            "[IsAddMoney], [VoucherID], [SyncGuid] " & _
            "FROM [TransactionHoldEntry]"
        Try
            Using scCommand As New SqlCommand(strSQL, scConnection)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    dsDataSet = New clsDsTransactionHoldEntry
                    ' Fill writes into the data set table named "TransactionHoldEntry"; that name
                    ' has to match the table defined in clsDsTransactionHoldEntry, or the adapter
                    ' creates a separate untyped table with that name.
                    sdaDataAdapter.Fill(dsDataSet, "TransactionHoldEntry")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wraps failures the same way as the other methods, naming GetDataSet in the message.
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: " & _
                "Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
        Return dsDataSet
    End Function
#End Region

End Class
