' Reads rows of the TransactionEntry table into typed dataset, table and row objects, always
' selecting the same fixed list of columns. The filtered methods turn each SqlParameter into one
' WHERE condition on the column named by the parameter without its '@', join the conditions with
' AND, and bind the same parameter objects to the command. The Like methods compare string values
' with LIKE and all other values with =. Row methods return the first filled row or Nothing, table
' methods return the whole filled table, and Sort methods append the caller's ORDER BY text. Any
' failure except a thread abort comes back as an ApplicationException wrapping the original.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionEntry

#Region "FUNCTIONS: SELECT"
	''' <summary>
	''' Fills a new typed dataset on a connection this method opens itself from the shared
	''' connection string, so the caller needs no connection of its own; string-valued parameters
	''' are matched with LIKE, so the caller puts any % or _ wildcards in the value.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionEntry
		Try
			' The column list is repeated in every method of this file; a column added here must
			' be added to all of them so that every typed table is filled with the same shape.
			Dim strSQL As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"
			' Collects one condition per parameter; left empty when no parameters are passed,
			' which makes the query return every row of the table.
			Dim aslstWhere As New List(Of String)

			'BUILD SQL WHERE STATEMENTS
			For Each spParam As SqlParameter In aspParams
				' A parameter name must start with '@' and, once the '@' is removed, must equal a
				' column name. This throw happens inside the Try, so the caller receives it
				' wrapped again by the general Catch below.
				If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Only a value whose runtime type is String gets LIKE. A DBNull, number or date
				' value gets =, and a value "%" passed as String matches any non-null column
				' value.
				If TypeOf spParam.Value Is String Then
					' Trim strips '@' from both ends of the name, so "@Comment" with value
					' "%refund%" becomes "[Comment] LIKE @Comment".
					aslstWhere.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
				Else
					aslstWhere.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
				End If
			Next

			'COMPLETE SQL STATEMENT
			If aslstWhere.Count > 0 Then
				' Example: @StoreID = 1 and @Comment = "A%" give " WHERE [StoreID] = @StoreID AND
				' [Comment] LIKE @Comment".
				strSQL = (strSQL & " WHERE " & Join(aslstWhere.ToArray, " AND "))
			End If

			' The Using blocks close and dispose the connection, command and adapter when the
			' Return leaves them, so nothing stays open after the dataset is handed back.
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					' The parameter objects whose names built the WHERE text are the ones bound
					' here, so names and placeholders always agree. A SqlParameter can belong to
					' only one command's collection at a time, so callers pass new parameter
					' objects on each call.
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Dim dsDataSet As New clsDsTransactionEntry
						' Results go into the dataset's table named "TransactionEntry", which the
						' typed dataset is expected to define with the selected columns.
						sdaAdapter.Fill(dsDataSet, "TransactionEntry")
						Return dsDataSet
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' A thread abort is rethrown as is, so it is not turned into an ApplicationException
			' by the general handler below.
			Throw
		Catch ex As Exception
			' Every other failure, including a missing '@' or a SQL error, is wrapped with the
			' table name and the original message, and the original exception is kept as
			' InnerException.
			Throw New ApplicationException("clsDbTransactionEntry.GetRecord: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Runs the unfiltered query on the caller's connection and returns the first row or Nothing
	''' for an empty table. With no ORDER BY, which row comes first is up to the server.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrTransactionEntry
		Dim drTmp As clsDrTransactionEntry = Nothing
		Try
			Dim strSQL As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"
			' SqlDataAdapter.Fill opens a closed connection and closes it again afterwards, but
			' leaves an already open connection open, so the caller controls the connection's
			' lifetime.
			Using scCommand As New SqlCommand(strSQL, scConnection)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtDataTable As New clsDtTransactionEntry
						sdaAdapter.Fill(dtDataTable)
						' An empty result leaves drTmp as Nothing, so callers must check for
						' Nothing instead of catching an exception.
						If dtDataTable.Rows.Count > 0 Then
							' The untyped DataRow is converted to the typed row class; this works
							' because the table being filled is the typed TransactionEntry table.
							drTmp = dtDataTable.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataRow: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
		' Reached after a normal fill; a failure never gets here because the Catch blocks always
		' throw.
		Return drTmp
	End Function

	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrTransactionEntry
		Dim drTmp As clsDrTransactionEntry = Nothing
		Try
			Dim strSQL As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"
			Dim aslstWhere As New List(Of String)

			'BUILD SQL WHERE STATEMENTS
			For Each spParam As SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Unlike the Like variants, a string value here is compared with =, so a '%' in it
				' is matched literally and is not treated as a wildcard.
				aslstWhere.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
			Next

			'COMPLETE SQL STATEMENT
			If aslstWhere.Count > 0 Then
				strSQL = (strSQL & " WHERE " & Join(aslstWhere.ToArray, " AND "))
			End If

			Using scCommand As New SqlCommand(strSQL, scConnection)
				' The parameters are bound to this command only after the WHERE text is complete,
				' so a bad name is rejected before any query reaches the server.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtDataTable As New clsDtTransactionEntry
						sdaAdapter.Fill(dtDataTable)
						If dtDataTable.Rows.Count > 0 Then
							drTmp = dtDataTable.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataRow: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
		' Nothing means that no row satisfied all conditions together, because the conditions are
		' joined with AND.
		Return drTmp
	End Function

	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrTransactionEntry
		Dim drTmp As clsDrTransactionEntry = Nothing
		Try
			Dim strSQL As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"
			Dim aslstWhere As New List(Of String)

			'BUILD SQL WHERE STATEMENTS
			For Each spParam As SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The choice between LIKE and = is made for each parameter, so one call can mix
				' wildcard string conditions with exact numeric ones.
				If TypeOf spParam.Value Is String Then
					aslstWhere.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
				Else
					aslstWhere.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
				End If
			Next

			'COMPLETE SQL STATEMENT
			If aslstWhere.Count > 0 Then
				strSQL = (strSQL & " WHERE " & Join(aslstWhere.ToArray, " AND "))
			End If

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtDataTable As New clsDtTransactionEntry
						sdaAdapter.Fill(dtDataTable)
						If dtDataTable.Rows.Count > 0 Then
							drTmp = dtDataTable.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The error text names GetDataRow, the same as the exact-match overloads, so the
			' message alone does not show which of these row methods failed.
			Throw New ApplicationException("clsDbTransactionEntry.GetDataRow: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
		Return drTmp
	End Function

	''' <summary>
	''' Looks up a single entry by its ID column and returns it as a typed row, or Nothing if no row
	''' has that ID.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrTransactionEntry
		Dim drTmp As clsDrTransactionEntry = Nothing
		Try
			Dim strSQL As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry] WHERE [ID] = @ID"
			Using scCommand As New SqlCommand(strSQL, scConnection)
				' AddWithValue infers the SQL type from the Integer argument, so the ID is sent as
				' an int parameter and is never written into the SQL text.
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtDataTable As New clsDtTransactionEntry
						sdaAdapter.Fill(dtDataTable)
						If dtDataTable.Rows.Count > 0 Then
							drTmp = dtDataTable.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataRow: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
		Return drTmp
	End Function

	''' <summary>
	''' Returns every row of the table on the caller's connection. Unlike the row methods, the
	''' filled table is not disposed here, because it is handed back to the caller.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtTransactionEntry
		Try
			Dim strSQL As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"
			Using scCommand As New SqlCommand(strSQL, scConnection)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtDataTable As New clsDtTransactionEntry
					sdaAdapter.Fill(dtDataTable)
					' An empty table is returned, not Nothing, when the table has no rows.
					Return dtDataTable
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' strOrderBy is appended as raw SQL after ORDER BY, so it must be valid column text such as
	''' "[TransactionTime] DESC". An empty string leaves a bare ORDER BY, which fails and comes back
	''' wrapped as an ApplicationException.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtTransactionEntry
		Try
			Dim strSQL As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry] ORDER BY " & strOrderBy
			Using scCommand As New SqlCommand(strSQL, scConnection)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtDataTable As New clsDtTransactionEntry
					sdaAdapter.Fill(dtDataTable)
					Return dtDataTable
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns all rows that equal every parameter value, using the same name-to-column rule as the
	''' row lookups; an empty parameter list returns the whole table.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionEntry
		Try
			Dim strSQL As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"
			Dim aslstWhere As New List(Of String)

			'BUILD SQL WHERE STATEMENTS
			For Each spParam As SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				aslstWhere.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
			Next

			'COMPLETE SQL STATEMENT
			If aslstWhere.Count > 0 Then
				strSQL = (strSQL & " WHERE " & Join(aslstWhere.ToArray, " AND "))
			End If

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtDataTable As New clsDtTransactionEntry
					sdaAdapter.Fill(dtDataTable)
					Return dtDataTable
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Builds the same equality filter as the GetDataTable overload with parameters and then sorts.
	''' Parameters come last because a ParamArray must be the final argument.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionEntry
		Try
			Dim strSQL As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"
			Dim aslstWhere As New List(Of String)

			'BUILD SQL WHERE STATEMENTS
			For Each spParam As SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				aslstWhere.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
			Next

			'COMPLETE SQL STATEMENT
			If aslstWhere.Count > 0 Then
				strSQL = (strSQL & " WHERE " & Join(aslstWhere.ToArray, " AND "))
			End If
			' ORDER BY is appended only after the WHERE clause is complete, because SQL requires
			' it to follow WHERE; with no parameters the query is just the select plus the sort.
			strSQL &= " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtDataTable As New clsDtTransactionEntry
					sdaAdapter.Fill(dtDataTable)
					Return dtDataTable
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Table version of GetDataRowLike: every row matching all conditions is returned, with LIKE
	''' used for string values and = for all other values.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionEntry
		Try
			Dim strSQL As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"
			Dim aslstWhere As New List(Of String)

			'BUILD SQL WHERE STATEMENTS
			For Each spParam As SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Example: @SalesRepID = 3 and @Comment = "%gift%" produce "[SalesRepID] =
				' @SalesRepID AND [Comment] LIKE @Comment", so only that rep's rows whose comment
				' contains "gift" are kept.
				If TypeOf spParam.Value Is String Then
					aslstWhere.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
				Else
					aslstWhere.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
				End If
			Next

			'COMPLETE SQL STATEMENT
			If aslstWhere.Count > 0 Then
				strSQL = (strSQL & " WHERE " & Join(aslstWhere.ToArray, " AND "))
			End If

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtDataTable As New clsDtTransactionEntry
					sdaAdapter.Fill(dtDataTable)
					Return dtDataTable
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Combines the Like filter with the caller's ORDER BY text. The order text goes into the SQL
	''' unchanged, while the filter values travel as parameters.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionEntry
		Try
			Dim strSQL As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"
			Dim aslstWhere As New List(Of String)

			'BUILD SQL WHERE STATEMENTS
			For Each spParam As SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					aslstWhere.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
				Else
					aslstWhere.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
				End If
			Next

			'COMPLETE SQL STATEMENT
			If aslstWhere.Count > 0 Then
				strSQL = (strSQL & " WHERE " & Join(aslstWhere.ToArray, " AND "))
			End If
			' The sort is added after the optional WHERE clause, so the statement is valid both
			' with and without filter parameters.
			strSQL &= " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtDataTable As New clsDtTransactionEntry
					sdaAdapter.Fill(dtDataTable)
					Return dtDataTable
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Same ID lookup as the integer GetDataRow overload, but returns the full typed table, which
	''' holds zero rows when no entry has that ID.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtTransactionEntry
		Try
			Dim strSQL As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry] WHERE [ID] = @ID"
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtDataTable As New clsDtTransactionEntry
					sdaAdapter.Fill(dtDataTable)
					Return dtDataTable
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Filters on ID and then sorts; since the ID filter normally leaves at most one row, the ORDER
	''' BY text mostly matters for its syntax, and an invalid value still makes the query fail.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtTransactionEntry
		Try
			' The ID is bound as a parameter, while strOrderBy is joined directly into the
			' statement text.
			Dim strSQL As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtDataTable As New clsDtTransactionEntry
					sdaAdapter.Fill(dtDataTable)
					Return dtDataTable
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function
#End Region


End Class
