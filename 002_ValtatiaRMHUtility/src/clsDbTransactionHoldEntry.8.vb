' Reads the TransactionHoldEntry table through ADO.NET, either into the typed
' clsDsTransactionHoldEntry DataSet or as a single clsDrTransactionHoldEntry row. Every query
' selects the same fixed column list. The variants differ in how they add a WHERE clause (a
' primary-key value, equality filters built from SqlParameter names, or LIKE for string values)
' and in whether they append an ORDER BY that first passes through CheckOrderBy. Each DataSet
' method opens its own connection from the shared g_strConnectionString and releases it through
' nested Using blocks, while GetDataRow borrows a connection the caller owns. Failures other than
' ThreadAbortException reach the caller as an ApplicationException that carries the method name
' and keeps the original exception as InnerException.
Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHoldEntry

#Region " Member Functions "

#Region " GetDataSet "

		''' <summary>
		''' Get a DataSet containing the entire contents of the TransactionHoldEntry table.
		''' </summary>
		''' <returns>
		''' DataSet with the entire contents of the TransactionHoldEntry table
		''' </returns>
		''' <remarks></remarks>
		Friend Shared Function GetDataSet() As clsDsTransactionHoldEntry

			' The SELECT list below is repeated word for word in every method here and is mirrored
			' by the astrColumns array in CheckOrderBy. A column that is added or renamed must
			' change in all of them so the queries and the sort check agree.
			Try

				Dim strSql As String

				strSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
					"[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
					"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
					"[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], " & _
					"[SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
					"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
					"[TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
					"FROM [TransactionHoldEntry]"

				' The connection string comes from the shared g_strConnectionString. The nested
				' Using blocks dispose the adapter, command and connection in reverse order even
				' when Fill throws, and disposing the connection also closes it.
				Using scConnection As New SqlConnection(g_strConnectionString)

					' Open is called before Fill. Because the connection is then already open,
					' Fill leaves it open, and the enclosing Using is what closes it.
					scConnection.Open()

					Using scCommand As New SqlCommand(strSql, scConnection)

						Using sdaAdapter As New SqlDataAdapter(scCommand)

							Dim dsDataSet As New clsDsTransactionHoldEntry()

							' Fill is given the table name "TransactionHoldEntry", so the rows
							' land in the DataSet table of that name. When no rows exist, the
							' DataSet is still returned, just with an empty table.
							sdaAdapter.Fill(dsDataSet, "TransactionHoldEntry")

							' Returning from inside the Using blocks still disposes them. The
							' caller therefore receives a disconnected DataSet with the connection
							' already released.
							Return dsDataSet

						End Using

					End Using

					scConnection.Close()

				End Using

			Catch ex As System.Threading.ThreadAbortException
				' ThreadAbortException is rethrown as it is, so an aborting thread is not reported
				' as a data error.
				Throw
			Catch ex As Exception
				' Any other failure is wrapped, including a failed Open, a SQL error or an
				' exception raised while building the query. Callers see which method and table
				' failed, while InnerException keeps the original type and stack.
				Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
			End Try

		End Function


		''' <summary>
		''' Get a sorted DataSet containing the entire contents of the TransactionHoldEntry table.
		''' </summary>
		''' <returns>
		''' DataSet with the entire contents of the TransactionHoldEntry table
		''' </returns>
		''' <remarks></remarks>
		Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsTransactionHoldEntry

			' Runs the same query as GetDataSet() and appends the caller's sort expression after
			' ORDER BY.
			Try

				Dim strSql As String

				' The sort expression is concatenated as text, not parameterised, so CheckOrderBy
				' validates it while the string is built and before any connection opens. An
				' invalid expression throws here and is wrapped by the Catch like a database
				' error; "Price DESC, ID" passes through unchanged.
				strSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
					"[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
					"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
					"[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], " & _
					"[SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
					"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
					"[TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
					"FROM [TransactionHoldEntry] " & _
					"ORDER BY " & CheckOrderBy(strOrderBy)

				Using scConnection As New SqlConnection(g_strConnectionString)

					scConnection.Open()

					Using scCommand As New SqlCommand(strSql, scConnection)

						Using sdaAdapter As New SqlDataAdapter(scCommand)

							Dim dsDataSet As New clsDsTransactionHoldEntry()

							sdaAdapter.Fill(dsDataSet, "TransactionHoldEntry")

							Return dsDataSet

						End Using

					End Using

					scConnection.Close()

				End Using

			Catch ex As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
			End Try

		End Function


		''' <summary>
		''' Get a DataSet containing contents of the TransactionHoldEntry table specified by the filter parameters.
		''' </summary>
		''' <param name="aspParams">Filter parameters</param>
		''' <returns>
		''' DataSet with the specified contents of the TransactionHoldEntry table
		''' </returns>
		''' <remarks></remarks>
		Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHoldEntry

			' Builds one equality condition per parameter, takes the column name from the
			' parameter name, and ANDs the conditions together. For example, @StoreID=3 and
			' @TransactionHoldID=17 produce WHERE [StoreID] = @StoreID AND [TransactionHoldID] =
			' @TransactionHoldID. An empty parameter array adds no WHERE clause, so the whole
			' table is returned.
			Try

				Dim strSql As String
				Dim oParam As SqlParameter

				Dim lstFilter As New List(Of String)

				strSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
					"[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
					"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
					"[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], " & _
					"[SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
					"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
					"[TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
					"FROM [TransactionHoldEntry]"

				'Add the filter conditions
				For Each oParam In aspParams
					' The name must start with "@" because it serves both as the SQL placeholder
					' and, once trimmed, as the column name. This exception is raised inside the
					' Try, so it reaches the caller wrapped in the outer ApplicationException.
					If Not oParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
					' Trim("@"c) strips every leading and trailing "@". So "@ItemID" yields the
					' column "[ItemID]", while the placeholder keeps "@ItemID".
					lstFilter.Add(String.Format("[{0}] = {1}", oParam.ParameterName.Trim("@"c), oParam.ParameterName))
				Next
				' Joining with " AND " means a row is returned only when every parameter's column
				' matches its value.
				If lstFilter.Count > 0 Then strSql &= " WHERE " & Join(lstFilter.ToArray, " AND ")

				Using scConnection As New SqlConnection(g_strConnectionString)

					scConnection.Open()

					' The same SqlParameter objects are attached to this command after the SQL
					' text is built, so their names must match the placeholders written into the
					' WHERE clause. AddRange rejects a SqlParameter that another command's
					' collection already holds.
					Using scCommand As New SqlCommand(strSql, scConnection)

						'Add the filter parameters
						scCommand.Parameters.AddRange(aspParams)

						Using sdaAdapter As New SqlDataAdapter(scCommand)

							Dim dsDataSet As New clsDsTransactionHoldEntry()

							sdaAdapter.Fill(dsDataSet, "TransactionHoldEntry")

							Return dsDataSet

						End Using

					End Using

					scConnection.Close()

				End Using

			Catch ex As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
			End Try

		End Function


		''' <summary>
		''' Get a sorted DataSet containing contents of the TransactionHoldEntry table specified by the filter parameters.
		''' </summary>
		''' <param name="aspParams">Filter parameters</param>
		''' <returns>
		''' DataSet with the specified contents of the TransactionHoldEntry table
		''' </returns>
		''' <remarks></remarks>
		Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHoldEntry

			' Combines the equality filter of GetDataSet(ParamArray) with the validated sort of
			' GetDataSetSort(String). A call such as GetDataSetSort("ID", 5) binds to the Integer
			' overload rather than this one, because 5 is not a SqlParameter.
			Try

				Dim strSql As String
				Dim oParam As SqlParameter

				Dim lstFilter As New List(Of String)

				strSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
					"[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
					"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
					"[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], " & _
					"[SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
					"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
					"[TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
					"FROM [TransactionHoldEntry]"

				'Add the filter conditions
				For Each oParam In aspParams
					If Not oParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
					lstFilter.Add(String.Format("[{0}] = {1}", oParam.ParameterName.Trim("@"c), oParam.ParameterName))
				Next
				' With no parameters this adds nothing, and the query goes straight from FROM
				' [TransactionHoldEntry] to ORDER BY.
				If lstFilter.Count > 0 Then strSql &= " WHERE " & Join(lstFilter.ToArray, " AND ")

				' Appending after the optional WHERE keeps the clause order valid whether or not
				' filters were added, e.g. "... WHERE [StoreID] = @StoreID ORDER BY Price DESC".
				strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

				Using scConnection As New SqlConnection(g_strConnectionString)

					scConnection.Open()

					Using scCommand As New SqlCommand(strSql, scConnection)

						'Add the filter parameters
						scCommand.Parameters.AddRange(aspParams)

						Using sdaAdapter As New SqlDataAdapter(scCommand)

							Dim dsDataSet As New clsDsTransactionHoldEntry()

							sdaAdapter.Fill(dsDataSet, "TransactionHoldEntry")

							Return dsDataSet

						End Using

					End Using

					scConnection.Close()

				End Using

			Catch ex As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
			End Try

		End Function


		''' <summary>
		''' Get a DataSet containing contents of the TransactionHoldEntry table specified by the filter parameters and the LIKE operator for string parameters.
		''' </summary>
		''' <param name="aspParams">Filter parameters</param>
		''' <returns>
		''' DataSet with the specified contents of the TransactionHoldEntry table
		''' </returns>
		''' <remarks></remarks>
		Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHoldEntry

			' Works like GetDataSet(ParamArray) except that string-valued parameters are compared
			' with LIKE, so the caller puts any wildcards in the value. For example, @Description
			' = "Cable%" matches descriptions starting with Cable, while a value with no % or _
			' matches like equality.
			Try

				Dim strSql As String
				Dim oParam As SqlParameter

				Dim lstFilter As New List(Of String)

				strSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
					"[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
					"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
					"[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], " & _
					"[SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
					"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
					"[TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
					"FROM [TransactionHoldEntry]"

				'Add the filter conditions
				For Each oParam In aspParams
					If Not oParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
					' The operator is chosen from the runtime type of Value, not from SqlDbType. A
					' parameter whose Value is Nothing, DBNull or a number takes the "=" branch.
					If TypeOf oParam.Value Is String Then
						lstFilter.Add(String.Format("[{0}] LIKE {1}", oParam.ParameterName.Trim("@"c), oParam.ParameterName))
					Else
						lstFilter.Add(String.Format("[{0}] = {1}", oParam.ParameterName.Trim("@"c), oParam.ParameterName))
					End If
				Next
				' As in the equality version, an empty parameter list leaves no WHERE clause, so
				' the whole table is returned.
				If lstFilter.Count > 0 Then strSql &= " WHERE " & Join(lstFilter.ToArray, " AND ")

				Using scConnection As New SqlConnection(g_strConnectionString)

					scConnection.Open()

					Using scCommand As New SqlCommand(strSql, scConnection)

						'Add the filter parameters
						scCommand.Parameters.AddRange(aspParams)

						Using sdaAdapter As New SqlDataAdapter(scCommand)

							Dim dsDataSet As New clsDsTransactionHoldEntry()

							sdaAdapter.Fill(dsDataSet, "TransactionHoldEntry")

							Return dsDataSet

						End Using

					End Using

					scConnection.Close()

				End Using

			Catch ex As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
			End Try

		End Function


		''' <summary>
		''' Get a sorted DataSet containing contents of the TransactionHoldEntry table specified by the filter parameters and the LIKE operator for string parameters.
		''' </summary>
		''' <param name="aspParams">Filter parameters</param>
		''' <returns>
		''' DataSet with the specified contents of the TransactionHoldEntry table
		''' </returns>
		''' <remarks></remarks>
		Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHoldEntry

			' Applies the LIKE filtering of GetDataSetLike and then the validated ORDER BY,
			' appended after the WHERE clause.
			Try

				Dim strSql As String
				Dim oParam As SqlParameter

				Dim lstFilter As New List(Of String)

				strSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
					"[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
					"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
					"[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], " & _
					"[SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
					"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
					"[TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
					"FROM [TransactionHoldEntry]"

				'Add the filter conditions
				For Each oParam In aspParams
					If Not oParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
					If TypeOf oParam.Value Is String Then
						lstFilter.Add(String.Format("[{0}] LIKE {1}", oParam.ParameterName.Trim("@"c), oParam.ParameterName))
					Else
						lstFilter.Add(String.Format("[{0}] = {1}", oParam.ParameterName.Trim("@"c), oParam.ParameterName))
					End If
				Next
				If lstFilter.Count > 0 Then strSql &= " WHERE " & Join(lstFilter.ToArray, " AND ")

				strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

				Using scConnection As New SqlConnection(g_strConnectionString)

					scConnection.Open()

					Using scCommand As New SqlCommand(strSql, scConnection)

						'Add the filter parameters
						scCommand.Parameters.AddRange(aspParams)

						Using sdaAdapter As New SqlDataAdapter(scCommand)

							Dim dsDataSet As New clsDsTransactionHoldEntry()

							sdaAdapter.Fill(dsDataSet, "TransactionHoldEntry")

							Return dsDataSet

						End Using

					End Using

					scConnection.Close()

				End Using

			Catch ex As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
			End Try

		End Function


#End Region


#Region " GetRecord (by primary key) "

		''' <summary>
		''' Get a DataSet containing the specified record's contents from the TransactionHoldEntry table.
		''' </summary>
		''' <returns>
		''' DataSet with the specified record's contents from the TransactionHoldEntry table
		''' </returns>
		''' <remarks>
		''' </remarks>
		Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsTransactionHoldEntry

			' Selects the rows whose [ID] equals intID. The value travels as a parameter, and when
			' no row has that ID the result is an empty DataSet rather than an error.
			' GetRecord(Integer) runs the identical query and differs only in the method name in
			' its error message.
			Try

				Dim strSql As String

				strSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
					"[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
					"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
					"[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], " & _
					"[SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
					"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
					"[TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
					"FROM [TransactionHoldEntry] " & _
					"WHERE [ID] = @ID"

				Using scConnection As New SqlConnection(g_strConnectionString)

					scConnection.Open()

					Using scCommand As New SqlCommand(strSql, scConnection)

						' AddWithValue infers an integer SQL type from the Integer argument, and
						' the value is sent as parameter data, never spliced into the SQL text.
						scCommand.Parameters.AddWithValue("@ID", intID)

						Using sdaAdapter As New SqlDataAdapter(scCommand)

							Dim dsDataSet As New clsDsTransactionHoldEntry()

							sdaAdapter.Fill(dsDataSet, "TransactionHoldEntry")

							Return dsDataSet

						End Using

					End Using

					scConnection.Close()

				End Using

			Catch ex As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
			End Try

		End Function

		''' <summary>
		''' Get a sorted DataSet containing the specified record's contents from the TransactionHoldEntry table.
		''' </summary>
		''' <returns>
		''' DataSet with the specified record's contents from the TransactionHoldEntry table
		''' </returns>
		''' <remarks>
		''' </remarks>
		Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsTransactionHoldEntry

			' Adds a CheckOrderBy-validated ORDER BY to the ID lookup. The sort expression is
			' checked before the connection opens, exactly as in the other sorted variants.
			Try

				Dim strSql As String

				strSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
					"[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
					"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
					"[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], " & _
					"[SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
					"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
					"[TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
					"FROM [TransactionHoldEntry] " & _
					"WHERE [ID] = @ID " & _
					"ORDER BY " & CheckOrderBy(strOrderBy)

				Using scConnection As New SqlConnection(g_strConnectionString)

					scConnection.Open()

					Using scCommand As New SqlCommand(strSql, scConnection)

						scCommand.Parameters.AddWithValue("@ID", intID)

						Using sdaAdapter As New SqlDataAdapter(scCommand)

							Dim dsDataSet As New clsDsTransactionHoldEntry()

							sdaAdapter.Fill(dsDataSet, "TransactionHoldEntry")

							Return dsDataSet

						End Using

					End Using

					scConnection.Close()

				End Using

			Catch ex As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
			End Try

		End Function


		''' <summary>
		''' Get a DataSet containing the specified record's contents from the TransactionHoldEntry table.
		''' </summary>
		''' <returns>
		''' DataSet with the specified record's contents from the TransactionHoldEntry table
		''' </returns>
		''' <remarks></remarks>
		Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsTransactionHoldEntry

			' Performs the same ID lookup as GetDataSet(Integer) and returns the result as a
			' DataSet, so the caller reads the row from its TransactionHoldEntry table.
			Try

				Dim strSql As String

				strSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
					"[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
					"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
					"[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], " & _
					"[SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
					"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
					"[TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
					"FROM [TransactionHoldEntry] " & _
					"WHERE [ID] = @ID"

				Using scConnection As New SqlConnection(g_strConnectionString)

					scConnection.Open()

					Using scCommand As New SqlCommand(strSql, scConnection)

						scCommand.Parameters.AddWithValue("@ID", intID)

						Using sdaAdapter As New SqlDataAdapter(scCommand)

							Dim dsDataSet As New clsDsTransactionHoldEntry()

							sdaAdapter.Fill(dsDataSet, "TransactionHoldEntry")

							Return dsDataSet

						End Using

					End Using

					scConnection.Close()

				End Using

			Catch ex As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbTransactionHoldEntry.GetRecord: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
			End Try

		End Function


		''' <summary>
		''' Get a DataSet containing the specified record's contents from the TransactionHoldEntry table specified by the filter parameters.
		''' </summary>
		''' <returns>
		''' DataSet with the specified record's contents from the TransactionHoldEntry table.
		''' </returns>
		''' <remarks></remarks>
		Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHoldEntry

			' Builds its WHERE clause exactly like GetDataSet(ParamArray) and returns every
			' matching row, not just one. A caller that wants a single record must pass filters
			' that identify it.
			Try

				Dim strSql As String
				Dim oParam As SqlParameter

				Dim lstFilter As New List(Of String)

				strSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
					"[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
					"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
					"[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], " & _
					"[SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
					"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
					"[TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
					"FROM [TransactionHoldEntry]"

				'Add the filter conditions
				For Each oParam In aspParams
					If Not oParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
					lstFilter.Add(String.Format("[{0}] = {1}", oParam.ParameterName.Trim("@"c), oParam.ParameterName))
				Next
				If lstFilter.Count > 0 Then strSql &= " WHERE " & Join(lstFilter.ToArray, " AND ")

				Using scConnection As New SqlConnection(g_strConnectionString)

					scConnection.Open()

					Using scCommand As New SqlCommand(strSql, scConnection)

						'Add the filter parameters
						scCommand.Parameters.AddRange(aspParams)

						Using sdaAdapter As New SqlDataAdapter(scCommand)

							Dim dsDataSet As New clsDsTransactionHoldEntry()

							sdaAdapter.Fill(dsDataSet, "TransactionHoldEntry")

							Return dsDataSet

						End Using

					End Using

					scConnection.Close()

				End Using

			Catch ex As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbTransactionHoldEntry.GetRecord: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
			End Try

		End Function


		''' <summary>
		''' Get a DataSet containing the specified record's contents from the TransactionHoldEntry table specified by the filter parameters and the LIKE operator for string parameters.
		''' </summary>
		''' <returns>
		''' DataSet with the specified record's contents from the TransactionHoldEntry table.
		''' </returns>
		''' <remarks></remarks>
		Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHoldEntry

			' Mirrors GetDataSetLike, using LIKE for string values and = otherwise, and returns
			' all rows that match.
			Try

				Dim strSql As String
				Dim oParam As SqlParameter

				Dim lstFilter As New List(Of String)

				strSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
					"[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
					"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
					"[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], " & _
					"[SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
					"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
					"[TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
					"FROM [TransactionHoldEntry]"

				'Add the filter conditions
				For Each oParam In aspParams
					If Not oParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
					If TypeOf oParam.Value Is String Then
						lstFilter.Add(String.Format("[{0}] LIKE {1}", oParam.ParameterName.Trim("@"c), oParam.ParameterName))
					Else
						lstFilter.Add(String.Format("[{0}] = {1}", oParam.ParameterName.Trim("@"c), oParam.ParameterName))
					End If
				Next
				If lstFilter.Count > 0 Then strSql &= " WHERE " & Join(lstFilter.ToArray, " AND ")

				Using scConnection As New SqlConnection(g_strConnectionString)

					scConnection.Open()

					Using scCommand As New SqlCommand(strSql, scConnection)

						'Add the filter parameters
						scCommand.Parameters.AddRange(aspParams)

						Using sdaAdapter As New SqlDataAdapter(scCommand)

							Dim dsDataSet As New clsDsTransactionHoldEntry()

							sdaAdapter.Fill(dsDataSet, "TransactionHoldEntry")

							Return dsDataSet

						End Using

					End Using

					scConnection.Close()

				End Using

			Catch ex As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbTransactionHoldEntry.GetRecord: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
			End Try

		End Function


#End Region


#Region " GetDataRow "

		''' <summary>
		''' Get the first clsDrTransactionHoldEntry object in the clsDtTransactionHoldEntry from the specified table.
		''' </summary>
		''' <param name="scConnection">Connection</param>
		''' <returns>
		''' Typed data row for the specified table
		''' </returns>
		''' <remarks></remarks>
		Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrTransactionHoldEntry

			' Starts as Nothing so the function returns Nothing when the table has no rows.
			Dim drReturn As clsDrTransactionHoldEntry = Nothing

			' Unlike the other methods, this one neither opens nor closes scConnection.
			' SqlDataAdapter.Fill opens a closed connection and closes it again afterwards but
			' leaves an already open one open, so the caller keeps ownership of it.
			Try

				Dim strSql As String

				strSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], " & _
					"[RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
					"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], " & _
					"[PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], " & _
					"[SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
					"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
					"[TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
					"FROM [TransactionHoldEntry]"

				Using scCommand As New SqlCommand(strSql, scConnection)

					Using sdaAdapter As New SqlDataAdapter(scCommand)

						Using dtTable As New clsDtTransactionHoldEntry()

							' Fill is given the typed table directly, so its rows are created
							' through that table and can be cast to clsDrTransactionHoldEntry
							' below.
							sdaAdapter.Fill(dtTable)

							' The query has no WHERE or ORDER BY, so the row taken is whichever
							' the server returns first.
							If dtTable.Rows.Count > 0 Then drReturn = CType(dtTable.Rows(0), clsDrTransactionHoldEntry)

						End Using

					End Using

				End Using

			Catch ex As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataRow: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
			End Try

			' Reached only after a successful Fill; the value is the first row or Nothing.
			Return drReturn

		End Function


#End Region


#Region " CheckOrderBy "

		''' <summary>
		''' Check that a sort expression consists only of the table's column names, each optionally followed by ASC or DESC.
		''' </summary>
		''' <param name="strOrderBy">Sort expression</param>
		''' <returns>
		''' The unchanged sort expression
		''' </returns>
		''' <remarks></remarks>
		Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String

			' This whitelist of sortable columns repeats the SELECT list. A column missing here
			' cannot be sorted on, and a name listed here but absent from the table would only
			' fail at the server.
			Dim astrColumns() As String = {"ID", "EntryKey", "StoreID", "TransactionHoldID", _
				"RecallID", "Description", "QuantityPurchased", "QuantityOnOrder", _
				"QuantityRTD", "QuantityReserved", "Price", "FullPrice", _
				"PriceSource", "Comment", "DetailID", "Taxable", "ItemID", "SalesRepID", _
				"SerialNumber1", "SerialNumber2", "SerialNumber3", "VoucherNumber", "VoucherExpirationDate", _
				"DBTimeStamp", "DiscountReasonCodeID", "ReturnReasonCodeID", _
				"TaxChangeReasonCodeID", "ItemTaxID", "ComponentQuantityReserved", "TransactionTime", "IsAddMoney", "VoucherID", "SyncGuid"}

			' Each comma-separated term is checked on its own. Tracing "Price DESC, [ID]": the
			' first term splits into {"Price","DESC"}, and the second trims to "[ID]", then loses
			' its brackets to become "ID". Both terms pass, and the original string is returned.
			For Each strPart As String In Split(strOrderBy, ",")
				' Spaces and tabs both separate words, and RemoveEmptyEntries collapses runs of
				' them, so "Price   DESC" counts as two words. An empty expression or a trailing
				' comma such as "ID," leaves a term with zero words, which is rejected on the next
				' line.
				Dim astrWords() As String = Trim(strPart).Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
				' One word is a bare column, and two words allow a direction. Anything longer,
				' such as "ID ASC NULLS", is rejected.
				If astrWords.Length < 1 OrElse astrWords.Length > 2 Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
				Dim strColumn As String = astrWords(0)
				' Square brackets are stripped only when both are present and enclose at least one
				' character. So "[]" or "[Price" stays as typed and then fails the column lookup.
				If strColumn.StartsWith("[") AndAlso strColumn.EndsWith("]") AndAlso strColumn.Length > 2 Then strColumn = strColumn.Substring(1, strColumn.Length - 2)
				' The lookup ignores case, so "price" or "[PRICE]" is accepted as a known column.
				If Not astrColumns.Contains(strColumn, StringComparer.OrdinalIgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
				' A second word must be ASC or DESC in any letter case. The comparison is ordinal,
				' so culture rules cannot make some other word match.
				If astrWords.Length = 2 AndAlso Not String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) AndAlso Not String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			Next

			' The input is returned as given rather than rebuilt, so brackets, letter case and
			' spacing reach the SQL exactly as supplied. The checks above alone are what keep
			' other text out of the ORDER BY.
			Return strOrderBy

		End Function


#End Region


#End Region

End Class
