Partial Friend NotInheritable Class clsDbTransactionEntry
    ''' <summary>
    ''' Update a record in the TransactionEntry table
    ''' </summary>
    ''' <param name="scConnection">Existing Sql Connection</param>
    ''' <param name="stTransaction">Existing Sql Transaction</param>
    ''' <param name="drRow">Row to update to table</param>
    Friend Shared Sub Update( _
        ByVal scConnection As System.Data.SqlClient.SqlConnection, _
        ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
        ByVal drRow As clsDbTransactionEntry.clsDrTransactionEntry)

        ' Update needs scConnection already open and neither opens nor closes it, so the caller
        ' owns the connection. stTransaction must be the transaction pending on that connection,
        ' or Nothing when there is none, since SqlClient rejects a command that lacks its
        ' connection's pending transaction. The affected-row count is discarded, so an ID that
        ' matches no row changes nothing and raises no error.
        Try

            ' Create UPDATE statement string
            Dim strSQL As String = "UPDATE [TransactionEntry] SET " & _
                "[Commission] = @Commission, " & _
                "[Cost] = @Cost, " & _
                "[FullPrice] = @FullPrice, " & _
                "[StoreID] = @StoreID, " & _
                "[TransactionNumber] = @TransactionNumber, " & _
                "[ItemID] = @ItemID, " & _
                "[Price] = @Price, " & _
                "[PriceSource] = @PriceSource, " & _
                "[Quantity] = @Quantity, " & _
                "[SalesRepID] = @SalesRepID, " & _
                "[Taxable] = @Taxable, " & _
                "[DetailID] = @DetailID, " & _
                "[Comment] = @Comment, " & _
                "[DiscountReasonCodeID] = @DiscountReasonCodeID, " & _
                "[ReturnReasonCodeID] = @ReturnReasonCodeID, " & _
                "[TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, " & _
                "[SalesTax] = @SalesTax, " & _
                "[QuantityDiscountID] = @QuantityDiscountID, " & _
                "[ItemType] = @ItemType, " & _
                "[ComputedQuantity] = @ComputedQuantity, " & _
                "[TransactionTime] = @TransactionTime, " & _
                "[IsAddMoney] = @IsAddMoney, " & _
                "[VoucherID] = @VoucherID, " & _
                "[SyncGuid] = @SyncGuid" & _
                " WHERE [ID] = @ID"

            ' Create Command object
            Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' Add Parameters
                ' For each parameter, need to set Value to DBNull or contents 
                ' of corresponding DataRow column

                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")

                ' ID is used only in the WHERE clause, so this method cannot change a row's key.
                ' DBTimeStamp, which the selects return, is not written. Each value is copied from
                ' the row as is, so a DBNull column is sent as SQL NULL.
                scCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = drRow("Commission")

                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")

                scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")

                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")

                scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = drRow("TransactionNumber")

                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")

                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")

                scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")

                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")

                scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")

                scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")

                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")

                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")

                scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")

                scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")

                scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")

                scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = drRow("SalesTax")

                scCommand.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = drRow("QuantityDiscountID")

                scCommand.Parameters.Add("@ItemType", SqlDbType.Int).Value = drRow("ItemType")

                scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = drRow("ComputedQuantity")

                scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")

                scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")

                scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")

                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' Execute UPDATE
                scCommand.ExecuteNonQuery()

            End Using

        Catch exThread As System.Threading.ThreadAbortException

            ' Rethrown as is, so the general handler below does not wrap the abort and hide its
            ' type from the caller's catch blocks.
            Throw

        Catch ex As Exception

            ' Any other failure, including SQL errors and a row lacking one of these columns, is
            ' wrapped with the method name. The original exception stays as InnerException.
            Throw New ApplicationException( _
                "clsDbTransactionEntry.Update: Error updating record in table ""TransactionEntry"": " _
                & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Update record in the TransactionEntry table
    ''' </summary>
    ''' <param name="scConnection">Existing Sql Connection</param>
    ''' <param name="stTransaction">Existing Sql Transaction</param>
    ''' <param name="intID">ID of the record to update</param>
    ''' <param name="aspParams">Sql Parameter array</param>
    Friend Shared Sub Update( _
        ByVal scConnection As System.Data.SqlClient.SqlConnection, _
        ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
        ByVal intID As Integer, _
        ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter)

        ' Holds one "[Column] = @Column" entry per parameter, in the order given.
        Dim alColumns As New List(Of String)   ' Array list of fields for UPDATE statement

        ' Each parameter name, less its '@', is used as the column name, so names must match
        ' TransactionEntry columns exactly. aspParams must not hold @ID: that would put ID in the
        ' SET list and add a second @ID to the command. An empty aspParams leaves the SET list
        ' empty, and the server rejects the statement.
        Try

            ' Create array list of fields for UPDATE statement
            ' Add parameters to array list
            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams

                ' Without the '@', "[Price] = Price" is still valid SQL and sets the column to
                ' itself, so the mistake would pass unnoticed. Hence the check.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Example: "@Price" gives "[Price] = @Price". TrimStart drops every leading '@',
                ' so "@@Price" names the same column.
                alColumns.Add( _
                    "[" & spParam.ParameterName.TrimStart(New Char() {"@"c}) & "]" _
                    & " = " & spParam.ParameterName)

            Next ' spParam

            ' Create UPDATE statement string
            Dim strSQL As String = "UPDATE [TransactionEntry] SET " _
                & String.Join(", ", alColumns.ToArray) _
                & " WHERE [ID] = @ID"

            ' Create Command object
            Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

                ' Add Parameters          
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                ' These SqlParameter objects are attached to this command. A SqlParameter can
                ' belong to only one collection, and disposing the command does not detach it, so
                ' callers must build new parameters for each call rather than reuse them.
                scCommand.Parameters.AddRange(aspParams)

                ' Execute UPDATE
                scCommand.ExecuteNonQuery()

            End Using

        Catch exThread As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw _
                New ApplicationException( _
                "clsDbTransactionEntry.Update: Error updating record in table ""TransactionEntry"": " _
                & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Select a single datarow from table "TransactionEntry"
    ''' </summary>
    ''' <returns>A single TransactionEntry DataRow or Nothing if none found</returns>
    Friend Shared Function GetDataRow() As clsDbTransactionEntry.clsDrTransactionEntry

        Dim drData As clsDbTransactionEntry.clsDrTransactionEntry = Nothing  ' DataRow

        ' With no WHERE or ORDER BY, this reads the whole table only to keep one row. Which row
        ' comes first is up to the server.
        Try

            ' Create sql string
            Dim strSQL As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], " & _
                "[TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], " & _
                "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], " & _
                "[ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]" & _
                " FROM [TransactionEntry]"

            ' Each read opens its own connection from g_strConnectionString and does not join any
            ' caller's transaction, so it runs apart from work pending in an Update transaction.
            Using scConn As New System.Data.SqlClient.SqlConnection(g_strConnectionString)
                ' Open connection
                scConn.Open()

                ' Create Command object
                Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConn)

                    ' Create DataAdapter object
                    Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

                        ' Create DataTable object
                        Using dtTable As New clsDbTransactionEntry.clsDtTransactionEntry

                            ' Fill DataTable
                            ' Returns the number of rows successfully added to or refreshed in the DataTable
                            Dim intRecordsSelected As Integer = sdaAdapter.Fill(dtTable)

                            ' Set DataRow if any returned
                            If dtTable.Rows.Count > 0 Then
                                ' Only the first row is kept; the other rows are dropped with the
                                ' table.
                                drData = dtTable.Rows(0)
                            End If

                        End Using   ' dtTable

                    End Using   ' sdaAdapter

                End Using   ' scCommand

                ' Close connection
                scConn.Close()

            End Using   ' scConn

        Catch exThread As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw _
                New ApplicationException( _
                "clsDbTransactionEntry.GetDataRow: Error retrieving data from table ""TransactionEntry"": " _
                & ex.Message, ex)

        End Try

        ' Nothing when the table is empty.
        Return drData

    End Function

    ''' <summary>
    ''' Select a datarow from table "TransactionEntry"
    ''' </summary>
    ''' <param name="aspParams">array of SqlParameter</param>
    ''' <returns>A single TransactionEntry DataRow or Nothing if none found</returns>
    Friend Shared Function GetDataRow( _
        ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDbTransactionEntry.clsDrTransactionEntry

        Dim drData As clsDbTransactionEntry.clsDrTransactionEntry = Nothing  ' DataRow

        Dim alColumns As New _
            System.Collections.Generic.List(Of String)  ' Array list of fields for WHERE clause

        ' Filters are joined with AND, each an exact '=' match. With no parameters there is no
        ' WHERE clause, and the first row of the whole table is returned. A DBNull value matches
        ' no rows, since '= NULL' is never true under the default ANSI_NULLS setting.
        Try

            ' Create array list of fields for WHERE clause
            ' Add parameters to array list
            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams

                ' As in Update, a name without '@' would give "[ItemID] = ItemID", which compares
                ' the column with itself and silently matches every non-null row.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Trim drops '@' from both ends of the name, so "@StoreID" gives "[StoreID] =
                ' @StoreID".
                alColumns.Add( _
                    "[" & spParam.ParameterName.Trim( _
                    New Char() {"@"c}) & "]" & " = " & _
                    spParam.ParameterName)

            Next ' spParam

            ' Create sql string
            Dim strSQL As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], " & _
                "[TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], " & _
                "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], " & _
                "[ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
                "FROM [TransactionEntry]"

            ' Add the WHERE clause
            If alColumns.Count > 0 Then
                ' Example: @StoreID and @TransactionNumber give "WHERE [StoreID] = @StoreID AND
                ' [TransactionNumber] = @TransactionNumber".
                strSQL += " WHERE " & Join(alColumns.ToArray, " AND ")
            End If

            Using scConn As New System.Data.SqlClient.SqlConnection(g_strConnectionString)
                ' Open connection
                scConn.Open()

                ' Create Command object
                Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConn)

                    ' Add parameters to SqlCommand
                    scCommand.Parameters.AddRange(aspParams)

                    ' Create DataAdapter object
                    Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

                        ' Create DataTable object
                        Using dtTable As New clsDbTransactionEntry.clsDtTransactionEntry

                            ' Fill DataTable
                            ' Returns the number of rows successfully added to or refreshed in the DataTable
                            Dim intRecordsSelected As Integer = sdaAdapter.Fill(dtTable)

                            ' Set DataRow if any returned
                            If dtTable.Rows.Count > 0 Then
                                ' When several rows match, which one comes first is up to the
                                ' server, as there is no ORDER BY.
                                drData = dtTable.Rows(0)
                            End If

                        End Using   ' dtTable

                    End Using   ' sdaAdapter

                End Using   ' scCommand

                ' Close connection
                scConn.Close()

            End Using   ' scConn

        Catch exThread As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw _
                New ApplicationException( _
                "clsDbTransactionEntry.GetDataRow: Error retrieving data from table ""TransactionEntry"": " _
                & ex.Message, ex)

        End Try

        Return drData

    End Function

    ''' <summary>
    ''' Select a datarow from table TransactionEntry
    ''' </summary>
    ''' <param name="aspParams">array of SqlParameter</param>
    ''' <returns>A single TransactionEntry DataRow or Nothing if none found</returns>
    Friend Shared Function GetDataRowLike( _
        ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDbTransactionEntry.clsDrTransactionEntry

        Dim drData As clsDbTransactionEntry.clsDrTransactionEntry = Nothing  ' DataRow

        Dim alColumns As New _
            System.Collections.Generic.List(Of String)  ' Array list of fields for WHERE clause

        ' Whether LIKE or = is used depends on the runtime type of each parameter's Value, not on
        ' its SqlDbType. A numeric value uses =, even for a text column.
        Try

            ' Create array list of fields for WHERE clause
            ' Add parameters to array list
            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' A String value becomes a LIKE pattern, so the caller supplies any % or _
                ' wildcards; a value with none behaves much like '='. Example: "ABC%" on @Comment
                ' matches comments starting with ABC.
                If TypeOf spParam.Value Is String Then

                    ' String parameters use LIKE
                    alColumns.Add( _
                        "[" & spParam.ParameterName.Trim( _
                        New Char() {"@"c}) & "]" & " LIKE " & _
                        spParam.ParameterName)
                Else
                    ' Others use =
                    alColumns.Add( _
                        "[" & spParam.ParameterName.Trim( _
                        New Char() {"@"c}) & "]" & " = " & _
                        spParam.ParameterName)
                End If

            Next ' spParam

            ' Create sql string
            Dim strSQL As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], " & _
                "[TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], " & _
                "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], " & _
                "[ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
                "FROM [TransactionEntry]"

            ' Add the WHERE clause
            If alColumns.Count > 0 Then
                strSQL += " WHERE " & Join(alColumns.ToArray, " AND ")
            End If

            Using scConn As New System.Data.SqlClient.SqlConnection(g_strConnectionString)
                ' Open connection
                scConn.Open()

                ' Create Command object
                Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConn)

                    ' Add parameters to SqlCommand
                    scCommand.Parameters.AddRange(aspParams)

                    ' Create DataAdapter object
                    Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

                        ' Create DataTable object
                        Using dtTable As New clsDbTransactionEntry.clsDtTransactionEntry

                            ' Fill DataTable
                            ' Returns the number of rows successfully added to or refreshed in the DataTable
                            Dim intRecordsSelected As Integer = sdaAdapter.Fill(dtTable)

                            ' Set DataRow if any returned
                            If dtTable.Rows.Count > 0 Then
                                ' As in GetDataRow, only the first match is kept, in no set order.
                                drData = dtTable.Rows(0)
                            End If

                        End Using   ' dtTable

                    End Using   ' sdaAdapter

                End Using   ' scCommand

                ' Close connection
                scConn.Close()

            End Using   ' scConn

        Catch exThread As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            ' The message names GetDataRow, the same text the exact-match overloads use.
            Throw _
                New ApplicationException( _
                "clsDbTransactionEntry.GetDataRow: Error retrieving data from table ""TransactionEntry"": " _
                & ex.Message, ex)

        End Try

        Return drData

    End Function

    ''' <summary>
    ''' Select a single data row from table "TransactionEntry"
    ''' </summary>
    ''' <param name="intID">ID of the record to select</param>
    ''' <returns>A single TransactionEntry DataRow or Nothing if none found</returns>
    Friend Shared Function GetDataRow( _
        ByVal intID As Integer) As clsDbTransactionEntry.clsDrTransactionEntry

        Dim drData As clsDbTransactionEntry.clsDrTransactionEntry = Nothing  ' DataRow

        Try

            ' Create sql string
            Dim strSQL As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], " & _
                "[TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], " & _
                "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], " & _
                "[ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]" & _
                " FROM [TransactionEntry]" & _
                " WHERE [ID] = @ID"

            Using scConn As New System.Data.SqlClient.SqlConnection(g_strConnectionString)
                ' Open connection
                scConn.Open()

                ' Create Command object
                Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConn)

                    ' Add Parameter to SqlCommand
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    ' Create DataAdapter object
                    Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

                        ' Create DataTable object
                        Using dtTable As New clsDbTransactionEntry.clsDtTransactionEntry

                            ' Fill DataTable
                            ' Returns the number of rows successfully added to or refreshed in the DataTable
                            Dim intRecordsSelected As Integer = sdaAdapter.Fill(dtTable)

                            ' Set DataRow if any returned
                            If dtTable.Rows.Count > 0 Then
                                drData = dtTable.Rows(0)
                            End If

                        End Using   ' dtTable

                    End Using   ' sdaAdapter

                End Using   ' scCommand

                ' Close connection
                scConn.Close()

            End Using   ' scConn

        Catch exThread As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw _
                New ApplicationException( _
                "clsDbTransactionEntry.GetDataRow: Error retrieving data from table ""TransactionEntry"": " _
                & ex.Message, ex)

        End Try

        Return drData

    End Function

    ''' <summary>
    ''' Select all rows from table "TransactionEntry"
    ''' </summary>
    ''' <returns>TransactionEntry datatable</returns>
    Friend Shared Function GetDataTable() As clsDbTransactionEntry.clsDtTransactionEntry

        Dim dtTable As clsDbTransactionEntry.clsDtTransactionEntry   ' DataTable

        ' Reads every row with no filter or order. The returned table is not disposed here, so the
        ' caller owns it.
        Try

            ' Create sql string
            Dim strSQL As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], " & _
                "[TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], " & _
                "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], " & _
                "[ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]" & _
                " FROM [TransactionEntry]"

            Using scConn As New System.Data.SqlClient.SqlConnection(g_strConnectionString)
                ' Open connection
                scConn.Open()

                ' Create Command object
                Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConn)

                    ' Create DataAdapter object
                    Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

                        ' Create DataTable object
                        dtTable = New clsDbTransactionEntry.clsDtTransactionEntry

                        ' Fill DataTable
                        ' Returns the number of rows successfully added to or refreshed in the DataTable
                        Dim intRecordsSelected As Integer = sdaAdapter.Fill(dtTable)

                    End Using   ' sdaAdapter

                End Using   ' scCommand

                ' Close connection
                scConn.Close()

            End Using   ' scConn

        Catch exThread As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception


            Throw _
                New ApplicationException( _
                "clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " _
                & ex.Message, ex)

        End Try

        ' Never Nothing: every failure path throws before this point.
        Return dtTable

    End Function

    ''' <summary>
    ''' Select all rows from table "TransactionEntry" and sort by strOrderBy
    ''' </summary>
    ''' <returns>TransactionEntry datatable</returns>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String) As clsDbTransactionEntry.clsDtTransactionEntry

        Dim dtTable As clsDbTransactionEntry.clsDtTransactionEntry   ' DataTable

        ' strOrderBy is pasted into the SQL text, so it is checked first. Only column names, each
        ' optionally followed by ASC or DESC, pass. Example: "[Price] DESC, ID" passes;
        ' "LEN(Comment)" fails on its parentheses.
        Try

            ' Allow only column names, brackets, commas and sort keywords in the ORDER BY clause
            If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, cstrOrderByPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                ' An empty string passes the check and Nothing skips it. Both leave the order
                ' unspecified.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            ' Create sql string
            Dim strSQL As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], " & _
                "[TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], " & _
                "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], " & _
                "[ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]" & _
                " FROM [TransactionEntry] ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            Using scConn As New System.Data.SqlClient.SqlConnection(g_strConnectionString)
                ' Open connection
                scConn.Open()

                ' Create Command object
                Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConn)

                    ' Create DataAdapter object
                    Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

                        ' Create DataTable object
                        dtTable = New clsDbTransactionEntry.clsDtTransactionEntry

                        ' Fill DataTable
                        ' Returns the number of rows successfully added to or refreshed in the DataTable
                        Dim intRecordsSelected As Integer = sdaAdapter.Fill(dtTable)

                    End Using   ' sdaAdapter

                End Using   ' scCommand

                ' Close connection
                scConn.Close()

            End Using   ' scConn

        Catch exThread As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception


            ' The message names GetDataTable, the same text the unsorted overloads use.
            Throw _
                New ApplicationException( _
                "clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " _
                & ex.Message, ex)

        End Try

        Return dtTable

    End Function

    ''' <summary>
    ''' Select rows from table TransactionEntry
    ''' </summary>
    ''' <param name="aspParams">array of SqlParameter</param>
    ''' <returns>TransactionEntry datatable</returns>
    Friend Shared Function GetDataTable( _
        ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDbTransactionEntry.clsDtTransactionEntry

        Dim dtTable As clsDbTransactionEntry.clsDtTransactionEntry   ' DataTable

        Dim alColumns As New _
            System.Collections.Generic.List(Of String)  ' Array list of fields for WHERE clause

        ' The same exact-match filters as GetDataRow with parameters, but every matching row is
        ' returned. With no parameters, the whole table is returned.
        Try

            ' Create array list of fields for WHERE clause
            ' Add parameters to array list
            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                alColumns.Add( _
                    "[" & spParam.ParameterName.Trim( _
                    New Char() {"@"c}) & "]" & " = " & _
                    spParam.ParameterName)

            Next ' spParam

            ' Create sql string
            Dim strSQL As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], " & _
                "[TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], " & _
                "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], " & _
                "[ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]" & _
                " FROM [TransactionEntry]"

            ' Add the WHERE clause
            If alColumns.Count > 0 Then
                strSQL += " WHERE " & Join(alColumns.ToArray, " AND ")
            End If

            Using scConn As New System.Data.SqlClient.SqlConnection(g_strConnectionString)
                ' Open connection
                scConn.Open()

                ' Create Command object
                Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConn)

                    ' Add parameters to SqlCommand
                    scCommand.Parameters.AddRange(aspParams)

                    ' Create DataAdapter object
                    Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

                        ' Create DataTable object
                        dtTable = New clsDbTransactionEntry.clsDtTransactionEntry

                        ' Fill DataTable
                        ' Returns the number of rows successfully added to or refreshed in the DataTable
                        Dim intRecordsSelected As Integer = sdaAdapter.Fill(dtTable)

                    End Using   ' sdaAdapter

                End Using   ' scCommand

                ' Close connection
                scConn.Close()

            End Using   ' scConn

        Catch exThread As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw _
                New ApplicationException( _
                "clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " _
                & ex.Message, ex)

        End Try

        ' The caller owns the returned table. Failures throw, so Nothing is never returned.
        Return dtTable

    End Function

    ''' <summary>
    ''' Select rows from table TransactionEntry with sorting
    ''' </summary>
    ''' <param name="aspParams">array of SqlParameter</param>
    ''' <returns>TransactionEntry datatable</returns>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDbTransactionEntry.clsDtTransactionEntry

        Dim dtTable As clsDbTransactionEntry.clsDtTransactionEntry   ' DataTable

        Dim alColumns As New _
            System.Collections.Generic.List(Of String)  ' Array list of fields for WHERE clause

        ' Parameters feed only the WHERE clause and strOrderBy only the ORDER BY, which follows it
        ' in the text.
        Try

            ' Create array list of fields for WHERE clause
            ' Add parameters to array list
            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                alColumns.Add( _
                    "[" & spParam.ParameterName.Trim( _
                    New Char() {"@"c}) & "]" & " = " & spParam.ParameterName)

            Next ' spParam

            ' Create sql string
            Dim strSQL As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], " & _
                "[TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], " & _
                "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], " & _
                "[ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]" & _
                " FROM [TransactionEntry]"

            ' Add the WHERE clause
            If alColumns.Count > 0 Then
                strSQL += " WHERE " & Join(alColumns.ToArray, " AND ")
            End If

            ' Allow only column names, brackets, commas and sort keywords in the ORDER BY clause
            If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, cstrOrderByPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                ' Same rule as the one-argument GetDataTableSort: an empty or Nothing strOrderBy
                ' leaves the rows unsorted.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            ' Add the ORDER BY clause
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL += " ORDER BY " & strOrderBy

            Using scConn As New System.Data.SqlClient.SqlConnection(g_strConnectionString)
                ' Open connection
                scConn.Open()

                ' Create Command object
                Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConn)

                    ' Add parameters to SqlCommand
                    scCommand.Parameters.AddRange(aspParams)

                    ' Create DataAdapter object
                    Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

                        ' Create DataTable object
                        dtTable = New clsDbTransactionEntry.clsDtTransactionEntry

                        ' Fill DataTable
                        ' Returns the number of rows successfully added to or refreshed in the DataTable
                        Dim intRecordsSelected As Integer = sdaAdapter.Fill(dtTable)

                    End Using   ' sdaAdapter

                End Using   ' scCommand

                ' Close connection
                scConn.Close()

            End Using   ' scConn

        Catch exThread As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw _
                New ApplicationException( _
                "clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " _
                & ex.Message, ex)

        End Try

        ' The caller owns the returned table. Failures throw, so Nothing is never returned.
        Return dtTable

    End Function

    ''' <summary>
    ''' Select rows from table TransactionEntry
    ''' </summary>
    ''' <param name="aspParams">array of SqlParameter</param>
    ''' <returns>TransactionEntry datatable</returns>
    Friend Shared Function GetDataTableLike( _
        ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDbTransactionEntry.clsDtTransactionEntry

        Dim dtTable As clsDbTransactionEntry.clsDtTransactionEntry   ' DataTable

        Dim alColumns As New _
            System.Collections.Generic.List(Of String)  ' Array list of fields for WHERE clause

        Try

            ' Create array list of fields for WHERE clause
            ' Add parameters to array list
            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' The same LIKE-or-= rule as GetDataRowLike, but all matching rows are returned.
                If TypeOf spParam.Value Is String Then
                    ' String parameters use LIKE
                    alColumns.Add( _
                        "[" & spParam.ParameterName.Trim( _
                        New Char() {"@"c}) & "]" & " LIKE " & _
                        spParam.ParameterName)
                Else
                    ' Others use =
                    alColumns.Add( _
                        "[" & spParam.ParameterName.Trim( _
                        New Char() {"@"c}) & "]" & " = " & _
                        spParam.ParameterName)
                End If

            Next ' spParam

            ' Create sql string
            Dim strSQL As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], " & _
                "[TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], " & _
                "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], " & _
                "[ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]" & _
                " FROM [TransactionEntry]"

            ' Add the WHERE clause
            If alColumns.Count > 0 Then
                strSQL += " WHERE " & Join(alColumns.ToArray, " AND ")
            End If

            Using scConn As New System.Data.SqlClient.SqlConnection(g_strConnectionString)
                ' Open connection
                scConn.Open()

                ' Create Command object
                Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConn)

                    ' Add parameters to SqlCommand
                    scCommand.Parameters.AddRange(aspParams)

                    ' Create DataAdapter object
                    Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

                        ' Create DataTable object
                        dtTable = New clsDbTransactionEntry.clsDtTransactionEntry

                        ' Fill DataTable
                        ' Returns the number of rows successfully added to or refreshed in the DataTable
                        Dim intRecordsSelected As Integer = sdaAdapter.Fill(dtTable)

                    End Using   ' sdaAdapter

                End Using   ' scCommand

                ' Close connection
                scConn.Close()

            End Using   ' scConn

        Catch exThread As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw _
                New ApplicationException( _
                "clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " _
                & ex.Message, ex)

        End Try

        ' The caller owns the returned table. Failures throw, so Nothing is never returned.
        Return dtTable

    End Function

End Class
