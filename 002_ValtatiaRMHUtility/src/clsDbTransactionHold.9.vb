' Reads records of the TransactionHold table, either as a whole clsDtTransactionHold table or as a
' single clsDrTransactionHold row taken from one. Every method builds the same 36-column SELECT,
' optionally narrows it with a WHERE clause derived from SqlParameter names or a fixed [ID]
' filter, optionally appends a caller-supplied ORDER BY, and then fills a fresh typed table
' through a SqlDataAdapter. The row methods keep only the first filled row and return Nothing when
' nothing matched; the table methods return the filled table, which is empty when nothing matched.
' The caller owns the connection, and any failure other than a thread abort is rethrown as an
' ApplicationException that wraps the original.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHold
    '===================================================================================================================================
    'Methods - GetDataRow
    '===================================================================================================================================
    ''' <summary>
    ''' Populates a data row with the first row of the table.
    ''' </summary>
    ''' <param name="scConnection">Database connection</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrTransactionHold
        ' Stays Nothing unless the fill produces at least one row, so an empty table yields
        ' Nothing rather than an exception; callers must test for Nothing before reading fields.
        Dim drRow As clsDrTransactionHold = Nothing

        ' The Try covers SQL building, execution and filling, so every error on that path reaches
        ' the same wrapping Catch below.
        Try
            Dim strSql As String
            ' Without a WHERE or ORDER BY clause, the server may return rows in any order, so
            ' "first row" means whichever row SQL Server returns first, not a particular record.
            strSql = "" & _
                "SELECT [ID], [StoreID], [TransactionType], " & _
                        "[HoldComment], [RecallID], [Comment], " & _
                        "[PriceLevel], [DiscountMethod], [DiscountPercent], " & _
                        "[Taxable], [CustomerID], [DeltaDeposit], " & _
                        "[DepositOverride], [DepositPrevious], [PaymentsPrevious], " & _
                        "[TaxPrevious], [SalesRepID], [ShipToID], " & _
                        "[TransactionTime], [ExpirationOrDueDate], [ReturnMode], " & _
                        "[ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " & _
                        "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], " & _
                        "[DBTimeStamp], [ReasonCodeID], [ExchangeID], " & _
                        "[ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
                        "[DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] " & _
                "FROM [TransactionHold]"
            ' SqlDataAdapter.Fill opens the connection when it is closed and closes it again
            ' afterwards; an already open connection is left open, so the caller's connection
            ' state is unchanged either way.
            Using cmdSql As New SqlCommand(strSql, scConnection)
                Using dadSql As New SqlDataAdapter(cmdSql)
                    Using dtData As New clsDtTransactionHold
                        ' Fill loads every row of the table into memory even though only one is
                        ' kept, so the cost grows with the table size.
                        dadSql.Fill(dtData)
                        If dtData.Rows.Count > 0 Then
                            ' Only index 0 is taken; any further rows are dropped with the table
                            ' when the Using block ends. The returned object is the row that Fill
                            ' created inside dtData, not a separate copy.
                            drRow = dtData.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so that it is not buried inside the
            ' ApplicationException built by the general Catch below it.
            Throw
        Catch excError As Exception
            ' The original exception is kept as InnerException and its message is appended to a
            ' fixed prefix. For example, a missing column gives "clsDbTransactionHold.GetDataRow:
            ' Error retrieving data from table "TransactionHold": " followed by the server's text.
            Throw New ApplicationException("clsDbTransactionHold.GetDataRow: Error retrieving data from table ""TransactionHold"": " & excError.Message, excError)
        End Try

        ' Reached only when no exception escaped, so the caller gets either a row, Nothing, or an
        ' exception, never a partly built result.
        GetDataRow = drRow
    End Function

    ''' <summary>
    ''' Populates a data row based on the criteria passed through the WHERE clause arguments.
    ''' </summary>
    ''' <param name="scConnection">Database connection</param>
    ''' <param name="aspParams">List of SqlParameters to be used in creating the WHERE clause.  If no parameters are given, all rows will be returned</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                      ByVal ParamArray aspParams() As SqlParameter) _
                                      As clsDrTransactionHold
        ' Returns the first row matching every supplied parameter by equality, or Nothing. With an
        ' empty ParamArray no WHERE is added, and it behaves like the parameterless overload.
        Dim drRow As clsDrTransactionHold = Nothing

        Try
            Dim strSql As String
            Dim lstWhere As New List(Of String)
            Dim spParam As SqlParameter

            strSql = "" & _
                "SELECT [ID], [StoreID], [TransactionType], " & _
                        "[HoldComment], [RecallID], [Comment], " & _
                        "[PriceLevel], [DiscountMethod], [DiscountPercent], " & _
                        "[Taxable], [CustomerID], [DeltaDeposit], " & _
                        "[DepositOverride], [DepositPrevious], [PaymentsPrevious], " & _
                        "[TaxPrevious], [SalesRepID], [ShipToID], " & _
                        "[TransactionTime], [ExpirationOrDueDate], [ReturnMode], " & _
                        "[ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " & _
                        "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], " & _
                        "[DBTimeStamp], [ReasonCodeID], [ExchangeID], " & _
                        "[ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
                        "[DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] " & _
                "FROM [TransactionHold]"

            ' Each parameter's name doubles as the column name. @StoreID with value 3 becomes
            ' "[StoreID] = @StoreID", and the value itself travels only as a parameter, never in
            ' the SQL text.
            For Each spParam In aspParams
                ' The check is case-sensitive on the first character only. A name such as
                ' "StoreID" throws here, and because the throw is inside the Try, the general
                ' Catch wraps it in a second ApplicationException.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' Trim("@"c) strips '@' from both ends of the name. Because the column is
                    ' derived from the name, one call cannot test the same column twice with two
                    ' different values.
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' Conditions are joined with AND only. Two parameters @StoreID and @CustomerID produce
            ' "WHERE [StoreID] = @StoreID AND [CustomerID] = @CustomerID"; OR conditions cannot be
            ' expressed through this method.
            If lstWhere.Count > 0 Then
                strSql = strSql & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            Using cmdSql As New SqlCommand(strSql, scConnection)
                ' The caller's own SqlParameter objects are attached to this command. ADO.NET lets
                ' a parameter belong to only one parameter collection at a time, which matters if
                ' the caller reuses the same objects.
                cmdSql.Parameters.AddRange(aspParams)

                Using dadSql As New SqlDataAdapter(cmdSql)
                    Using dtData As New clsDtTransactionHold
                        dadSql.Fill(dtData)
                        If dtData.Rows.Count > 0 Then
                            ' As with the other row methods, only the first matching row is kept,
                            ' and the order of several matches is not defined because there is no
                            ' ORDER BY.
                            drRow = dtData.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            ' The thread-abort-first order matters, because Exception would also catch
            ' ThreadAbortException if that Catch came first.
            Throw New ApplicationException("clsDbTransactionHold.GetDataRow: Error retrieving data from table ""TransactionHold"": " & excError.Message, excError)
        End Try

        GetDataRow = drRow
    End Function

    ''' <summary>
    ''' Populates a data row based on the criteria passed through the WHERE clause arguments.  This overload is useful when using LIKE statements with strings
    ''' </summary>
    ''' <param name="scConnection">Database connection</param>
    ''' <param name="aspParams">List of SqlParameters to be used in creating the WHERE clause.  If no parameters are given, all rows will be returned</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
                                          ByVal ParamArray aspParams() As SqlParameter) _
                                          As clsDrTransactionHold
        ' Returns the first row matching all parameters, where string-valued parameters are
        ' compared with LIKE and all others with equality. Nothing means no match.
        Dim drRow As clsDrTransactionHold = Nothing

        Try
            Dim strSql As String
            Dim lstWhere As New List(Of String)
            Dim spParam As SqlParameter

            strSql = "" & _
                "SELECT [ID], [StoreID], [TransactionType], " & _
                        "[HoldComment], [RecallID], [Comment], " & _
                        "[PriceLevel], [DiscountMethod], [DiscountPercent], " & _
                        "[Taxable], [CustomerID], [DeltaDeposit], " & _
                        "[DepositOverride], [DepositPrevious], [PaymentsPrevious], " & _
                        "[TaxPrevious], [SalesRepID], [ShipToID], " & _
                        "[TransactionTime], [ExpirationOrDueDate], [ReturnMode], " & _
                        "[ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " & _
                        "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], " & _
                        "[DBTimeStamp], [ReasonCodeID], [ExchangeID], " & _
                        "[ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
                        "[DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] " & _
                "FROM [TransactionHold]"

            ' Same name rules as the equality overload: every name needs a leading '@', and the
            ' name without '@' is used as the column.
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' The choice depends on the runtime type of Value, not on SqlDbType. A Value
                    ' of Nothing or DBNull is not a String, so it falls through to "=".
                    If TypeOf (spParam.Value) Is String Then
                        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        ' Non-string values such as Integer, Decimal or Date keep exact matching.
                        ' For example, @Comment = "%rush%" together with @StoreID = 3 gives "WHERE
                        ' [Comment] LIKE @Comment AND [StoreID] = @StoreID".
                        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next
            If lstWhere.Count > 0 Then
                strSql = strSql & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            Using cmdSql As New SqlCommand(strSql, scConnection)
                ' Wildcards are not added here; the caller must put % or _ into the string value.
                ' A string without wildcards under LIKE matches like equality in most cases.
                cmdSql.Parameters.AddRange(aspParams)

                Using dadSql As New SqlDataAdapter(cmdSql)
                    Using dtData As New clsDtTransactionHold
                        dadSql.Fill(dtData)
                        If dtData.Rows.Count > 0 Then
                            ' If the LIKE pattern matches several rows, only one is returned and
                            ' which one is not defined, so broad patterns lose the other matches
                            ' silently.
                            drRow = dtData.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            ' The error prefix here reads GetDataRow as well, so log messages from this method
            ' carry the same text as those from the GetDataRow overloads.
            Throw New ApplicationException("clsDbTransactionHold.GetDataRow: Error retrieving data from table ""TransactionHold"": " & excError.Message, excError)
        End Try

        GetDataRowLike = drRow
    End Function

    ''' <summary>
    ''' Populates a data row with the key values given
    ''' </summary>
    ''' <param name="scConnection">Database connection</param>
    ''' <param name="intID">Integer value of the ""ID"" field</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                          ByVal intID As Integer) As clsDrTransactionHold
        ' Looks up a single row by its [ID] value and returns Nothing when no row has that ID.
        Dim drRow As clsDrTransactionHold = Nothing

        Try
            Dim strSql As String

            ' The filter is fixed in the SQL text, and only the value comes from the argument,
            ' through the @ID parameter.
            strSql = "" & _
                "SELECT [ID], [StoreID], [TransactionType], " & _
                        "[HoldComment], [RecallID], [Comment], " & _
                        "[PriceLevel], [DiscountMethod], [DiscountPercent], " & _
                        "[Taxable], [CustomerID], [DeltaDeposit], " & _
                        "[DepositOverride], [DepositPrevious], [PaymentsPrevious], " & _
                        "[TaxPrevious], [SalesRepID], [ShipToID], " & _
                        "[TransactionTime], [ExpirationOrDueDate], [ReturnMode], " & _
                        "[ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " & _
                        "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], " & _
                        "[DBTimeStamp], [ReasonCodeID], [ExchangeID], " & _
                        "[ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
                        "[DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] " & _
                "FROM [TransactionHold] " & _
                "WHERE [ID] = @ID"
            Using cmdSql As New SqlCommand(strSql, scConnection)
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                cmdSql.Parameters.AddWithValue("@ID", intID)
                Using dadSql As New SqlDataAdapter(cmdSql)
                    Using dtData As New clsDtTransactionHold
                        dadSql.Fill(dtData)
                        If dtData.Rows.Count > 0 Then
                            ' If several rows share the ID, only the first is returned; this
                            ' method does not detect or report duplicates.
                            drRow = dtData.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataRow: Error retrieving data from table ""TransactionHold"": " & excError.Message, excError)
        End Try

        ' Returns Nothing for an unknown ID, which is the same result as an empty table in the
        ' other row overloads.
        GetDataRow = drRow
    End Function


    '===================================================================================================================================
    'Methods - GetDataTable
    '===================================================================================================================================
    ''' <summary>
    ''' Populates a data table with all rows of the table.  Empty table is returned if the table has no records.
    ''' </summary>
    ''' <param name="scConnection">Database connection</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtTransactionHold
        ' No initial value: every normal path assigns a new table before the return, and every
        ' failure path leaves by Throw, so the return line never sees an unassigned variable.
        Dim dtTable As clsDtTransactionHold

        Try
            Dim strSql As String
            strSql = "" & _
                "SELECT [ID], [StoreID], [TransactionType], " & _
                        "[HoldComment], [RecallID], [Comment], " & _
                        "[PriceLevel], [DiscountMethod], [DiscountPercent], " & _
                        "[Taxable], [CustomerID], [DeltaDeposit], " & _
                        "[DepositOverride], [DepositPrevious], [PaymentsPrevious], " & _
                        "[TaxPrevious], [SalesRepID], [ShipToID], " & _
                        "[TransactionTime], [ExpirationOrDueDate], [ReturnMode], " & _
                        "[ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " & _
                        "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], " & _
                        "[DBTimeStamp], [ReasonCodeID], [ExchangeID], " & _
                        "[ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
                        "[DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] " & _
                "FROM [TransactionHold]"
            Using cmdSql As New SqlCommand(strSql, scConnection)
                Using dadSql As New SqlDataAdapter(cmdSql)
                    ' The table is created outside any Using block because it is handed back to
                    ' the caller, who then owns it and disposes of it.
                    dtTable = New clsDtTransactionHold
                    ' Fill adds every row of TransactionHold. With no rows, the table keeps its
                    ' schema and Rows.Count is 0.
                    dadSql.Fill(dtTable)
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & excError.Message, excError)
        End Try

        ' Always a non-null table on success, unlike the row methods, which can return Nothing.
        GetDataTable = dtTable
    End Function

    ''' <summary>
    ''' Populates a data table with all rows of the table, sorted by the given field.  Empty table is returned if the table has no records.
    ''' </summary>
    ''' <param name="strOrderBy">String value of field name to order by</param>
    ''' <param name="scConnection">Database connection</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtTransactionHold
        ' Returns every row sorted by the caller's ORDER BY text, with no filtering.
        Dim dtTable As clsDtTransactionHold

        Try
            Dim strSql As String
            ' strOrderBy is inserted into the SQL as raw text, not as a parameter, so it must be a
            ' valid ORDER BY expression such as "[TransactionTime] DESC, [ID]". An empty or
            ' malformed value makes the server reject the statement, and that error comes back
            ' wrapped in ApplicationException.
            strSql = "" & _
                "SELECT [ID], [StoreID], [TransactionType], " & _
                        "[HoldComment], [RecallID], [Comment], " & _
                        "[PriceLevel], [DiscountMethod], [DiscountPercent], " & _
                        "[Taxable], [CustomerID], [DeltaDeposit], " & _
                        "[DepositOverride], [DepositPrevious], [PaymentsPrevious], " & _
                        "[TaxPrevious], [SalesRepID], [ShipToID], " & _
                        "[TransactionTime], [ExpirationOrDueDate], [ReturnMode], " & _
                        "[ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " & _
                        "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], " & _
                        "[DBTimeStamp], [ReasonCodeID], [ExchangeID], " & _
                        "[ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
                        "[DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] " & _
                "FROM [TransactionHold] " & _
                "ORDER BY " & strOrderBy

            Using cmdSql As New SqlCommand(strSql, scConnection)
                Using dadSql As New SqlDataAdapter(cmdSql)
                    ' Rows enter the table in the server's sort order, so callers can read them by
                    ' index in that order.
                    dtTable = New clsDtTransactionHold
                    dadSql.Fill(dtTable)
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & excError.Message, excError)
        End Try

        GetDataTableSort = dtTable
    End Function

    ''' <summary>
    ''' Populates a data table based on the criteria passed through the WHERE clause arguments.  Empty table is returned if no records match the criteria.
    ''' </summary>
    ''' <param name="scConnection">Database connection</param>
    ''' <param name="aspParams">List of SqlParameters to be used in creating the WHERE clause.  If no parameters are given, all rows will be returned</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                            ByVal ParamArray aspParams() As SqlParameter) _
                                            As clsDtTransactionHold
        ' Returns all rows that equal every supplied parameter. An empty ParamArray returns the
        ' whole table, the same as the parameterless overload.
        Dim dtTable As clsDtTransactionHold

        Try
            Dim strSql As String
            Dim lstWhere As New List(Of String)
            Dim spParam As SqlParameter

            strSql = "" & _
                "SELECT [ID], [StoreID], [TransactionType], " & _
                        "[HoldComment], [RecallID], [Comment], " & _
                        "[PriceLevel], [DiscountMethod], [DiscountPercent], " & _
                        "[Taxable], [CustomerID], [DeltaDeposit], " & _
                        "[DepositOverride], [DepositPrevious], [PaymentsPrevious], " & _
                        "[TaxPrevious], [SalesRepID], [ShipToID], " & _
                        "[TransactionTime], [ExpirationOrDueDate], [ReturnMode], " & _
                        "[ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " & _
                        "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], " & _
                        "[DBTimeStamp], [ReasonCodeID], [ExchangeID], " & _
                        "[ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
                        "[DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] " & _
                "FROM [TransactionHold]"

            ' A bad name throws before any SQL runs, so no partial result is ever returned.
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                ' With no parameters this line is skipped, and the statement stays an unfiltered
                ' SELECT.
                strSql = strSql & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            Using cmdSql As New SqlCommand(strSql, scConnection)
                ' The parameters are bound after the text is built, so each name in the WHERE
                ' clause is backed by the same SqlParameter that produced it.
                cmdSql.Parameters.AddRange(aspParams)

                Using dadSql As New SqlDataAdapter(cmdSql)
                    dtTable = New clsDtTransactionHold
                    dadSql.Fill(dtTable)
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & excError.Message, excError)
        End Try

        ' Empty when nothing matched; the caller tells "no match" apart from failure by the
        ' absence of an exception.
        GetDataTable = dtTable
    End Function

    ''' <summary>
    ''' Populates a data table based on the criteria passed through the WHERE clause arguments.  Empty table is returned if no records match the criteria.
    ''' </summary>
    ''' <param name="strOrderBy">String value of field name to order by</param>
    ''' <param name="scConnection">Database connection</param>
    ''' <param name="aspParams">List of SqlParameters to be used in creating the WHERE clause.  If no parameters are given, all rows will be returned</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
                                            ByVal ParamArray aspParams() As SqlParameter) _
                                            As clsDtTransactionHold
        ' Combines the equality filter with a caller-supplied sort; the WHERE clause, if any, must
        ' come before ORDER BY, which is why the sort is appended last.
        Dim dtTable As clsDtTransactionHold

        Try
            Dim strSql As String
            Dim lstWhere As New List(Of String)
            Dim spParam As SqlParameter

            strSql = "" & _
                "SELECT [ID], [StoreID], [TransactionType], " & _
                        "[HoldComment], [RecallID], [Comment], " & _
                        "[PriceLevel], [DiscountMethod], [DiscountPercent], " & _
                        "[Taxable], [CustomerID], [DeltaDeposit], " & _
                        "[DepositOverride], [DepositPrevious], [PaymentsPrevious], " & _
                        "[TaxPrevious], [SalesRepID], [ShipToID], " & _
                        "[TransactionTime], [ExpirationOrDueDate], [ReturnMode], " & _
                        "[ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " & _
                        "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], " & _
                        "[DBTimeStamp], [ReasonCodeID], [ExchangeID], " & _
                        "[ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
                        "[DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] " & _
                "FROM [TransactionHold]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSql = strSql & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            ' Appended whether or not a WHERE was added. With no parameters the result is "FROM
            ' [TransactionHold] ORDER BY ..."; with @StoreID it is "FROM [TransactionHold] WHERE
            ' [StoreID] = @StoreID ORDER BY ...".
            strSql = strSql & _
                " ORDER BY " & strOrderBy

            Using cmdSql As New SqlCommand(strSql, scConnection)
                ' Only the WHERE values are parameters. The ORDER BY text carries no parameter and
                ' goes to the server exactly as given.
                cmdSql.Parameters.AddRange(aspParams)

                Using dadSql As New SqlDataAdapter(cmdSql)
                    dtTable = New clsDtTransactionHold
                    dadSql.Fill(dtTable)
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & excError.Message, excError)
        End Try

        GetDataTableSort = dtTable
    End Function

    ''' <summary>
    ''' Populates a data table based on the criteria passed through the WHERE clause arguments.  This overload is useful when using LIKE statements with strings.  Empty table is returned if no records match the criteria.
    ''' </summary>
    ''' <param name="scConnection">Database connection</param>
    ''' <param name="aspParams">List of SqlParameters to be used in creating the WHERE clause.  If no parameters are given, all rows will be returned</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
                                        ByVal ParamArray aspParams() As SqlParameter) _
                                        As clsDtTransactionHold
        ' Returns all matching rows, using LIKE for string-valued parameters and equality for the
        ' rest; the results are not sorted.
        Dim dtTable As clsDtTransactionHold

        Try
            Dim strSql As String
            Dim lstWhere As New List(Of String)
            Dim spParam As SqlParameter

            strSql = "" & _
                "SELECT [ID], [StoreID], [TransactionType], " & _
                        "[HoldComment], [RecallID], [Comment], " & _
                        "[PriceLevel], [DiscountMethod], [DiscountPercent], " & _
                        "[Taxable], [CustomerID], [DeltaDeposit], " & _
                        "[DepositOverride], [DepositPrevious], [PaymentsPrevious], " & _
                        "[TaxPrevious], [SalesRepID], [ShipToID], " & _
                        "[TransactionTime], [ExpirationOrDueDate], [ReturnMode], " & _
                        "[ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " & _
                        "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], " & _
                        "[DBTimeStamp], [ReasonCodeID], [ExchangeID], " & _
                        "[ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
                        "[DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] " & _
                "FROM [TransactionHold]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' A string Value such as "A%" selects every row whose column starts with A. A
                    ' DBNull Value goes to "=", and a comparison with NULL by "=" matches no rows
                    ' in SQL Server's default settings.
                    If TypeOf (spParam.Value) Is String Then
                        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next
            If lstWhere.Count > 0 Then
                strSql = strSql & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            Using cmdSql As New SqlCommand(strSql, scConnection)
                cmdSql.Parameters.AddRange(aspParams)

                Using dadSql As New SqlDataAdapter(cmdSql)
                    dtTable = New clsDtTransactionHold
                    ' Every row that satisfies all conditions is kept here, unlike GetDataRowLike,
                    ' which keeps only the first.
                    dadSql.Fill(dtTable)
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & excError.Message, excError)
        End Try

        GetDataTableLike = dtTable
    End Function

    ''' <summary>
    ''' Populates a data table based on the criteria passed through the WHERE clause arguments.  This overload is useful when using LIKE statements with strings.  Empty table is returned if no records match the criteria.
    ''' </summary>
    ''' <param name="strOrderBy">String value of field name to order by</param>
    ''' <param name="scConnection">Database connection</param>
    ''' <param name="aspParams">List of SqlParameters to be used in creating the WHERE clause.  If no parameters are given, all rows will be returned</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
                                        ByVal ParamArray aspParams() As SqlParameter) _
                                        As clsDtTransactionHold
        ' Same filter rules as GetDataTableLike, followed by the caller's ORDER BY text.
        Dim dtTable As clsDtTransactionHold

        Try
            Dim strSql As String
            Dim lstWhere As New List(Of String)
            Dim spParam As SqlParameter

            strSql = "" & _
                "SELECT [ID], [StoreID], [TransactionType], " & _
                        "[HoldComment], [RecallID], [Comment], " & _
                        "[PriceLevel], [DiscountMethod], [DiscountPercent], " & _
                        "[Taxable], [CustomerID], [DeltaDeposit], " & _
                        "[DepositOverride], [DepositPrevious], [PaymentsPrevious], " & _
                        "[TaxPrevious], [SalesRepID], [ShipToID], " & _
                        "[TransactionTime], [ExpirationOrDueDate], [ReturnMode], " & _
                        "[ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " & _
                        "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], " & _
                        "[DBTimeStamp], [ReasonCodeID], [ExchangeID], " & _
                        "[ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
                        "[DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] " & _
                "FROM [TransactionHold]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    If TypeOf (spParam.Value) Is String Then
                        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next
            If lstWhere.Count > 0 Then
                strSql = strSql & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            ' The sort is added after the optional WHERE. For example, @Comment = "%late%" with
            ' strOrderBy "[TransactionTime]" gives "WHERE [Comment] LIKE @Comment ORDER BY
            ' [TransactionTime]".
            strSql = strSql & _
                " ORDER BY " & strOrderBy

            Using cmdSql As New SqlCommand(strSql, scConnection)
                cmdSql.Parameters.AddRange(aspParams)

                Using dadSql As New SqlDataAdapter(cmdSql)
                    dtTable = New clsDtTransactionHold
                    ' A new table is filled on each call, so the results never mix with rows from
                    ' earlier calls.
                    dadSql.Fill(dtTable)
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & excError.Message, excError)
        End Try

        GetDataTableLikeSort = dtTable
    End Function

#Region "Part - GetDataTable by primary key"
    ''' <summary>
    ''' Populates a data table with the key values given
    ''' </summary>
    ''' <param name="scConnection">Database connection</param>
    ''' <param name="intID">Integer value of the ""ID"" field</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                            ByVal intID As Integer) As clsDtTransactionHold
        ' Returns the rows whose [ID] equals intID as a table rather than a single row, which
        ' gives an empty table instead of Nothing when the ID is unknown.
        Dim dtTable As clsDtTransactionHold

        Try
            Dim strSql As String

            strSql = "" & _
                "SELECT [ID], [StoreID], [TransactionType], " & _
                        "[HoldComment], [RecallID], [Comment], " & _
                        "[PriceLevel], [DiscountMethod], [DiscountPercent], " & _
                        "[Taxable], [CustomerID], [DeltaDeposit], " & _
                        "[DepositOverride], [DepositPrevious], [PaymentsPrevious], " & _
                        "[TaxPrevious], [SalesRepID], [ShipToID], " & _
                        "[TransactionTime], [ExpirationOrDueDate], [ReturnMode], " & _
                        "[ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " & _
                        "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], " & _
                        "[DBTimeStamp], [ReasonCodeID], [ExchangeID], " & _
                        "[ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
                        "[DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] " & _
                "FROM [TransactionHold] " & _
                "WHERE [ID] = @ID"
            Using cmdSql As New SqlCommand(strSql, scConnection)
                ' Same parameter binding as the row lookup by ID: the value is sent as an int,
                ' separately from the SQL text.
                cmdSql.Parameters.AddWithValue("@ID", intID)
                Using dadSql As New SqlDataAdapter(cmdSql)
                    dtTable = New clsDtTransactionHold
                    ' The table holds every row with that ID, so callers check Rows.Count rather
                    ' than testing for Nothing.
                    dadSql.Fill(dtTable)
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & excError.Message, excError)
        End Try

        GetDataTable = dtTable
    End Function

    ''' <summary>
    ''' Populates a data table with the key values given
    ''' </summary>
    ''' <param name="strOrderBy">String value of field name to order by</param>
    ''' <param name="scConnection">Database connection</param>
    ''' <param name="intID">Integer value of the ""ID"" field</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
                                            ByVal intID As Integer) As clsDtTransactionHold
        ' Filters on [ID] like the overload above and then applies the caller's ORDER BY text.
        Dim dtTable As clsDtTransactionHold

        Try
            Dim strSql As String

            ' The WHERE clause here is fixed, so strOrderBy is always placed after "WHERE [ID] =
            ' @ID"; the same raw-text rules as the other Sort methods apply to it.
            strSql = "" & _
                "SELECT [ID], [StoreID], [TransactionType], " & _
                        "[HoldComment], [RecallID], [Comment], " & _
                        "[PriceLevel], [DiscountMethod], [DiscountPercent], " & _
                        "[Taxable], [CustomerID], [DeltaDeposit], " & _
                        "[DepositOverride], [DepositPrevious], [PaymentsPrevious], " & _
                        "[TaxPrevious], [SalesRepID], [ShipToID], " & _
                        "[TransactionTime], [ExpirationOrDueDate], [ReturnMode], " & _
                        "[ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " & _
                        "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], " & _
                        "[DBTimeStamp], [ReasonCodeID], [ExchangeID], " & _
                        "[ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
                        "[DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] " & _
                "FROM [TransactionHold] " & _
                "WHERE [ID] = @ID " & _
                "ORDER BY " & strOrderBy
            Using cmdSql As New SqlCommand(strSql, scConnection)
                ' As in the other ID lookups, intID is bound as an int parameter, while strOrderBy
                ' is already part of the SQL text.
                cmdSql.Parameters.AddWithValue("@ID", intID)
                Using dadSql As New SqlDataAdapter(cmdSql)
                    dtTable = New clsDtTransactionHold
                    dadSql.Fill(dtTable)
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & excError.Message, excError)
        End Try

        ' Returns the filled table, or an empty one when no row has the given ID.
        GetDataTableSort = dtTable
    End Function
#End Region


End Class
