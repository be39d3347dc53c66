' Loads rows of the TransactionEntry table into the typed dataset clsDsTransactionEntry or the
' typed row clsDrTransactionEntry. Every method runs the same fixed column list and varies only
' the filter and the sort: no filter, an ID filter, equality filters built from SqlParameter
' names, LIKE filters for string values, and an ORDER BY text taken from the caller. The caller
' owns the connection, and SqlDataAdapter.Fill opens it if it is closed and restores its prior
' state afterwards, so an open or closed connection both work. The GetDataRow overloads run inside
' the caller's transaction and keep only the first row returned. Each failure other than a thread
' abort is rethrown as an ApplicationException that wraps the original.
Partial Friend NotInheritable Class clsDbTransactionEntry

#Region " GetDataSet "

	''' <summary>
	''' Returns every row with no filter and no ordering; an empty table gives a dataset whose
	''' TransactionEntry table has no rows.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsTransactionEntry
		Try
			' The same column list is repeated in every method below, so a column change must be
			' made in each copy to keep all overloads returning the same shape.
			Const strSql As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"

			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					GetDataSet = New clsDsTransactionEntry
					' The table name "TransactionEntry" makes Fill load into the dataset's typed
					' table of that name rather than a new generic table.
					sdaAdapter.Fill(GetDataSet, "TransactionEntry")
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			' Thread aborts are rethrown unchanged, and this handler must come before the general
			' Exception handler, which would otherwise catch them first and wrap them.
			Throw
		Catch exError As Exception
			' Any other failure, such as a bad connection or a SQL error, is wrapped with the
			' table name, and the original stays available as InnerException.
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & exError.Message, exError)
		End Try
	End Function

	''' <summary>
	''' Like the unfiltered GetDataSet, but the rows come back sorted by strOrderBy.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
		ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDsTransactionEntry

		Try
			Const strSql As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry] ORDER BY "

			' strOrderBy is added to the SQL text as-is after "ORDER BY ", so "[TransactionTime]
			' DESC" gives "... FROM [TransactionEntry] ORDER BY [TransactionTime] DESC"; an empty
			' string leaves the statement ending in ORDER BY, which the server rejects, and that
			' surfaces as ApplicationException.
			Using scCommand As New SqlClient.SqlCommand(strSql + strOrderBy, scConnection)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					GetDataSetSort = New clsDsTransactionEntry
					sdaAdapter.Fill(GetDataSetSort, "TransactionEntry")
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & exError.Message, exError)
		End Try
	End Function

	''' <summary>
	''' Equality filter whose column names come from the parameter names; passing no parameters
	''' returns all rows, the same as the one-argument overload.
	''' </summary>
	Friend Shared Function GetDataSet( _
		ByVal scConnection As SqlClient.SqlConnection, _
		ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionEntry

		Try
			Dim lstWheres As New List(Of String)
			Dim strSql As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				' Each name must start with "@" because it supplies both the SQL placeholder and,
				' once trimmed, the column name.
				If Not spParam.ParameterName.StartsWith("@") Then _
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Trim removes "@" from both ends, so a parameter named "@StoreID" with value 3
				' adds "[StoreID] = @StoreID" and binds 3 to it.
				lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam

			' Conditions are joined with AND, so "@StoreID" and "@ItemID" give "WHERE [StoreID] =
			' @StoreID AND [ItemID] = @ItemID"; with no conditions no WHERE is added.
			If lstWheres.Count > 0 Then strSql &= " WHERE " & String.Join(" AND ", lstWheres.ToArray())

			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				' The caller's own SqlParameter objects are attached, and a parameter that already
				' belongs to another command's Parameters collection makes AddRange throw, which
				' surfaces as ApplicationException.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					GetDataSet = New clsDsTransactionEntry
					sdaAdapter.Fill(GetDataSet, "TransactionEntry")
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & exError.Message, exError)
		End Try
	End Function

	''' <summary>
	''' Combines the equality filter of the ParamArray GetDataSet with the caller's ORDER BY text.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
		ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
		ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionEntry

		Try
			Dim lstWheres As New List(Of String)
			Dim strSql As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam

			If lstWheres.Count > 0 Then strSql &= " WHERE " & String.Join(" AND ", lstWheres.ToArray())
			' The ORDER BY is appended only after the optional WHERE, because SQL requires that
			' order; with no parameters the statement is the full table sorted.
			strSql &= " ORDER BY " + strOrderBy

			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					GetDataSetSort = New clsDsTransactionEntry
					sdaAdapter.Fill(GetDataSetSort, "TransactionEntry")
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & exError.Message, exError)
		End Try
	End Function

	Friend Shared Function GetDataSetLike( _
		ByVal scConnection As SqlClient.SqlConnection, _
		ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionEntry

		Try
			Dim lstWheres As New List(Of String)
			Dim strSql As String = _
				"SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The choice depends on the runtime type of Value, not on SqlDbType: a VarChar
				' parameter whose Value is an Integer still gets "=", and a Nothing or DBNull
				' value also gets "=", which matches no rows under the usual ANSI_NULLS setting.
				If TypeOf spParam.Value Is String Then
					' A string value without wildcards compares much like equality under LIKE, so
					' plain text still matches exact values.
					lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next spParam

			' Mixed parameters combine with AND, e.g. "@Comment" = "A%" and "@StoreID" = 2 give
			' "[Comment] LIKE @Comment AND [StoreID] = @StoreID".
			If lstWheres.Count > 0 Then strSql &= " WHERE " & String.Join(" AND ", lstWheres.ToArray())

			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					GetDataSetLike = New clsDsTransactionEntry
					sdaAdapter.Fill(GetDataSetLike, "TransactionEntry")
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & exError.Message, exError)
		End Try
	End Function

	''' <summary>
	''' The LIKE filter of GetDataSetLike with the caller's ORDER BY text appended.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort( _
		ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
		ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionEntry

		Try
			Dim lstWheres As New List(Of String)
			Dim strSql As String = _
				"SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The same runtime-type test as GetDataSetLike decides LIKE versus "=" for each
				' parameter.
				If TypeOf spParam.Value Is String Then
					lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next spParam

			If lstWheres.Count > 0 Then strSql &= " WHERE " & String.Join(" AND ", lstWheres.ToArray())
			' The sort follows the optional WHERE, so with no parameters this is the whole table
			' in strOrderBy order.
			strSql &= " ORDER BY " + strOrderBy

			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					GetDataSetLikeSort = New clsDsTransactionEntry
					sdaAdapter.Fill(GetDataSetLikeSort, "TransactionEntry")
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & exError.Message, exError)
		End Try
	End Function

	''' <summary>
	''' Rows whose ID equals intID; when nothing matches, the typed table is empty rather than an
	''' error being raised.
	''' </summary>
	Friend Shared Function GetDataSet( _
		ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsTransactionEntry

		Try
			Const strSql As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry] WHERE [ID] = @ID"

			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
				' int.
				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					GetDataSet = New clsDsTransactionEntry
					sdaAdapter.Fill(GetDataSet, "TransactionEntry")
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & exError.Message, exError)
		End Try
	End Function

	''' <summary>
	''' The ID filter of the overload above with a caller-chosen sort.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
		ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
		ByVal intID As Integer) As clsDsTransactionEntry

		Try
			' The constant already ends in "ORDER BY ", so strOrderBy is appended directly when
			' the command is built.
			Const strSql As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry] WHERE [ID] = @ID ORDER BY "

			Using scCommand As New SqlClient.SqlCommand(strSql + strOrderBy, scConnection)
				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					GetDataSetSort = New clsDsTransactionEntry
					sdaAdapter.Fill(GetDataSetSort, "TransactionEntry")
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & exError.Message, exError)
		End Try
	End Function

#End Region

#Region " GetRecord "

	''' <summary>
	''' Runs the same ID query as GetDataSet(connection, intID) and also returns a dataset, not a
	''' single row; only the error text differs.
	''' </summary>
	Friend Shared Function GetRecord( _
		ByVal scConnection As SqlClient.SqlConnection, _
		ByVal intID As Integer) As clsDsTransactionEntry

		Try
			Const strSql As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry] WHERE [ID] = @ID"

			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					GetRecord = New clsDsTransactionEntry
					sdaAdapter.Fill(GetRecord, "TransactionEntry")
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetRecord: Error retrieving data from table ""TransactionEntry"": " & exError.Message, exError)
		End Try
	End Function

	''' <summary>
	''' Builds the same equality filter as the ParamArray GetDataSet overload, and likewise returns
	''' every matching row in a dataset.
	''' </summary>
	Friend Shared Function GetRecord( _
		ByVal scConnection As SqlClient.SqlConnection, _
		ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionEntry

		Try
			Dim lstWheres As New List(Of String)
			Dim strSql As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Column and placeholder both come from the parameter name, e.g.
				' "@TransactionNumber" gives "[TransactionNumber] = @TransactionNumber".
				lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam

			If lstWheres.Count > 0 Then strSql &= " WHERE " & String.Join(" AND ", lstWheres.ToArray())

			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					GetRecord = New clsDsTransactionEntry
					sdaAdapter.Fill(GetRecord, "TransactionEntry")
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetRecord: Error retrieving data from table ""TransactionEntry"": " & exError.Message, exError)
		End Try
	End Function

	''' <summary>
	''' Same LIKE-for-strings rule as GetDataSetLike, returned through the GetRecord error text.
	''' </summary>
	Friend Shared Function GetRecordLike( _
		ByVal scConnection As SqlClient.SqlConnection, _
		ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionEntry

		Try
			Dim lstWheres As New List(Of String)
			Dim strSql As String = _
				"SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' String values get LIKE and all others get "="; see GetDataSetLike for how
				' Nothing and DBNull values behave.
				If TypeOf spParam.Value Is String Then
					lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next spParam

			If lstWheres.Count > 0 Then strSql &= " WHERE " & String.Join(" AND ", lstWheres.ToArray())

			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					GetRecordLike = New clsDsTransactionEntry
					sdaAdapter.Fill(GetRecordLike, "TransactionEntry")
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetRecord: Error retrieving data from table ""TransactionEntry"": " & exError.Message, exError)
		End Try
	End Function

#End Region

#Region " GetDataRow "

	''' <summary>
	''' Runs the unfiltered query inside stTransaction and returns one typed row, or Nothing when
	''' the table is empty.
	''' </summary>
	Friend Shared Function GetDataRow( _
		ByVal scConnection As System.Data.SqlClient.SqlConnection, _
		ByVal stTransaction As System.Data.SqlClient.SqlTransaction) As clsDrTransactionEntry

		' Starting at Nothing lets an empty result return Nothing instead of raising an error.
		Dim drRecord As clsDrTransactionEntry = Nothing

		Try
			Const strSql As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"

			' The transaction is attached to the command because SqlClient refuses to run a
			' command without it while the connection has a pending local transaction.
			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					' The rows are read into a standalone typed table, not a dataset, since only
					' one row is wanted.
					Using dtDataTable As New clsDtTransactionEntry
						sdaAdapter.Fill(dtDataTable)
						' With no ORDER BY, which row comes first is up to the server; the cast
						' relies on the typed table producing clsDrTransactionEntry rows, and any
						' rows after the first are dropped.
						If dtDataTable.Rows.Count > 0 Then drRecord = CType(dtDataTable.Rows(0), clsDrTransactionEntry)
					End Using
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataRow: Error retrieving data from table ""TransactionEntry"": " & exError.Message, exError)
		End Try

		' Reached only when no exception was raised; the value is either the first row or Nothing.
		Return drRecord
	End Function

	''' <summary>
	''' Equality-filtered form of GetDataRow, built the same way as the ParamArray GetDataSet and
	''' run inside the caller's transaction.
	''' </summary>
	Friend Shared Function GetDataRow( _
		ByVal scConnection As System.Data.SqlClient.SqlConnection, _
		ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
		ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTransactionEntry

		Dim drRecord As clsDrTransactionEntry = Nothing

		Try
			Dim lstWheres As New List(Of String)
			Dim strSql As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The same parameter-name-to-column mapping as the other equality filters, joined
				' with AND below.
				lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam

			If lstWheres.Count > 0 Then strSql &= " WHERE " & String.Join(" AND ", lstWheres.ToArray())

			' Passing Nothing for stTransaction works only while the connection has no pending
			' transaction; otherwise executing the command fails and surfaces as
			' ApplicationException.
			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Using dtDataTable As New clsDtTransactionEntry
						sdaAdapter.Fill(dtDataTable)
						' When several rows match, only the first is returned, and without an
						' ORDER BY which one that is can vary.
						If dtDataTable.Rows.Count > 0 Then drRecord = CType(dtDataTable.Rows(0), clsDrTransactionEntry)
					End Using
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataRow: Error retrieving data from table ""TransactionEntry"": " & exError.Message, exError)
		End Try

		' Returns Nothing when the filter matched no rows, so callers must test for Nothing before
		' reading fields.
		Return drRecord
	End Function

#End Region

End Class
