' Reads rows of the Batch table into the typed containers clsDrBatch, clsDtBatch and clsDsBatch.
' Each method builds a SELECT over the same fixed column list and runs it through a SqlDataAdapter
' on the caller's connection and transaction. Rows are filtered either by a batch number bound as
' @BatchNumber, or by caller-supplied SqlParameters whose names, minus the '@', become column
' names in an AND-joined WHERE clause; the Like variants compare string values with LIKE. Sort
' variants append an ORDER BY whose text first passes CheckOrderBy. Any failure comes back as an
' ApplicationException wrapping the original, except a thread abort, which passes through
' unchanged.
Partial Friend NotInheritable Class clsDbBatch

	''' <summary>
	''' Vets the caller's sort text before it is concatenated into an ORDER BY clause. Nothing or
	''' blank text gives "(SELECT NULL)", which leaves the order unspecified.
	''' </summary>
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
		If String.IsNullOrWhiteSpace(strOrderBy) Then
			Return "(SELECT NULL)"
		End If
		' Only a comma-separated list of column names, each optionally followed by ASC or DESC,
		' may appear. For example, "[Sales] DESC, [BatchNumber]" passes, while text containing a
		' quote, semicolon, hyphen or parenthesis throws.
		If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, cstrOrderByPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then
			' The exception is not caught here, but every caller in this class builds its SQL
			' inside its own Try, so a rejected sort is rewrapped as an "Error retrieving data"
			' ApplicationException before any command is created.
			Throw New ApplicationException("Invalid sort order: " & strOrderBy)
		End If
		' The accepted text is returned exactly as given, so the caller's casing, brackets and
		' spacing reach the SQL unchanged.
		Return strOrderBy
	End Function

	''' <summary>
	''' Fetches the single Batch row whose BatchNumber equals intBatchNumber and returns it as a
	''' clsDrBatch, or Nothing when no row matches.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
					ByVal stTransaction As SqlClient.SqlTransaction, _
					ByVal intBatchNumber As Integer) As clsDrBatch
		Dim drReturn As clsDrBatch
		' Nothing is kept as the result when the query returns no rows, so callers must test for
		' Nothing rather than expect an exception.
		drReturn = Nothing
		Try
			Dim strSQL As String
			strSQL = _
					"SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch] WHERE [BatchNumber] = @BatchNumber"
			Using cmSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				' The batch number is bound as a parameter rather than concatenated, and
				' AddWithValue takes the parameter's type from the Integer argument.
				cmSelect.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
				Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
					Using dtReturn As New clsDtBatch()
						daSelect.Fill(dtReturn)
						' Only the first row is taken; if several rows share the batch number, the
						' rest are dropped.
						If 0 < dtReturn.Rows.Count Then
							drReturn = dtReturn.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch Exception As Threading.ThreadAbortException
			' A thread abort is rethrown as it is, so the general handler below does not turn it
			' into an ApplicationException.
			Throw
		Catch Exception As Exception
			' The database message is copied into the new text, and the original is kept as
			' InnerException for its stack trace.
			Throw New ApplicationException("clsDbBatch.GetDataRow: Error retrieving data from table ""Batch"": " & Exception.Message, Exception)
		End Try
		Return drReturn
	End Function

	''' <summary>
	''' Returns every Batch row, unfiltered and in no defined order, as a clsDtBatch.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
					ByVal stTransaction As SqlClient.SqlTransaction) As clsDtBatch
		Dim dtReturn As clsDtBatch
		Try
			Dim strSQL As String
			strSQL = _
					"SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"
			Using cmSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
					' The table is created inside the Try. If Fill fails, the method throws
					' instead of returning, so dtReturn is never returned unassigned.
					dtReturn = New clsDtBatch()
					daSelect.Fill(dtReturn)
				End Using
			End Using
		Catch Exception As Threading.ThreadAbortException
			Throw
		Catch Exception As Exception
			Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & Exception.Message, Exception)
		End Try
		Return dtReturn
	End Function

	''' <summary>
	''' Returns every Batch row ordered by strOrderBy. Blank sort text leaves the order unspecified,
	''' and sort text that fails CheckOrderBy throws.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
					ByVal scConnection As SqlClient.SqlConnection, _
					ByVal stTransaction As SqlClient.SqlTransaction) As clsDtBatch
		Dim dtReturn As clsDtBatch
		Try
			Dim strSQL As String
			strSQL = _
					"SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch] ORDER BY " & CheckOrderBy(strOrderBy)
			Using cmSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
					dtReturn = New clsDtBatch()
					daSelect.Fill(dtReturn)
				End Using
			End Using
		Catch Exception As Threading.ThreadAbortException
			Throw
		Catch Exception As Exception
			Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & Exception.Message, Exception)
		End Try
		Return dtReturn
	End Function

	''' <summary>
	''' Returns the Batch rows whose columns equal the values of the given parameters. Each
	''' parameter name, without its '@', must be a Batch column, and the conditions are joined with
	''' AND.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
					ByVal stTransaction As SqlClient.SqlTransaction, _
					ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtBatch
		Dim dtReturn As clsDtBatch
		Try
			Dim strSQL As String
			Dim aspParam As SqlClient.SqlParameter
			Dim lstParams As New Generic.List(Of String)()
			strSQL = _
					"SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"
			' A Nothing element in aspParams fails on ParameterName and reaches the caller as a
			' wrapped ApplicationException.
			For Each aspParam In aspParams
				' The '@' prefix is required because the same name is used both as the placeholder
				' and, once stripped, as the column name.
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If
				lstParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
			Next
			' With no parameters passed, the WHERE clause is left off entirely and every row is
			' returned.
			If 0 < lstParams.Count Then
				strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")
			End If
			Using cmSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				' The caller's own SqlParameter objects supply the values, so the names checked
				' above are the ones the SQL text refers to.
				cmSelect.Parameters.AddRange(aspParams)
				Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
					dtReturn = New clsDtBatch()
					daSelect.Fill(dtReturn)
				End Using
			End Using
		Catch Exception As Threading.ThreadAbortException
			Throw
		Catch Exception As Exception
			Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & Exception.Message, Exception)
		End Try
		Return dtReturn
	End Function

	''' <summary>
	''' Same filtering as the parameter overload of GetDataTable, with an ORDER BY added from
	''' strOrderBy.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
					ByVal scConnection As SqlClient.SqlConnection, _
					ByVal stTransaction As SqlClient.SqlTransaction, _
					ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtBatch
		Dim dtReturn As clsDtBatch
		Try
			Dim strSQL As String
			Dim aspParam As SqlClient.SqlParameter
			Dim lstParams As New Generic.List(Of String)()
			strSQL = _
					"SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"
			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If
				lstParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
			Next
			If 0 < lstParams.Count Then
				strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")
			End If
			' ORDER BY is appended only after the WHERE clause, because SQL requires WHERE to come
			' before ORDER BY; reversing these steps would produce invalid SQL.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
			Using cmSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmSelect.Parameters.AddRange(aspParams)
				Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
					dtReturn = New clsDtBatch()
					daSelect.Fill(dtReturn)
				End Using
			End Using
		Catch Exception As Threading.ThreadAbortException
			Throw
		Catch Exception As Exception
			Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & Exception.Message, Exception)
		End Try
		Return dtReturn
	End Function

	''' <summary>
	''' Like the parameter overload of GetDataTable, except that string-valued parameters are
	''' matched with LIKE, so wildcards in the value take effect.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, _
					ByVal stTransaction As SqlClient.SqlTransaction, _
					ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtBatch
		Dim dtReturn As clsDtBatch
		Try
			Dim strSQL As String
			Dim aspParam As SqlClient.SqlParameter
			Dim lstParams As New Generic.List(Of String)()
			strSQL = _
					"SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"
			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If
				' The choice depends on the runtime type of Value. A String such as "12%" gives
				' "[RegisterID] LIKE @RegisterID", which matches any value starting with 12. An
				' Integer, DBNull or Nothing value gives an equality test instead.
				If TypeOf aspParam.Value Is String Then
					lstParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
				Else
					lstParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
				End If
			Next
			If 0 < lstParams.Count Then
				strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")
			End If
			Using cmSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmSelect.Parameters.AddRange(aspParams)
				Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
					dtReturn = New clsDtBatch()
					daSelect.Fill(dtReturn)
				End Using
			End Using
		Catch Exception As Threading.ThreadAbortException
			Throw
		Catch Exception As Exception
			Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & Exception.Message, Exception)
		End Try
		Return dtReturn
	End Function

	''' <summary>
	''' Combines the LIKE filtering of GetDataTableLike with a sort from strOrderBy.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
					ByVal scConnection As SqlClient.SqlConnection, _
					ByVal stTransaction As SqlClient.SqlTransaction, _
					ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtBatch
		Dim dtReturn As clsDtBatch
		Try
			Dim strSQL As String
			Dim aspParam As SqlClient.SqlParameter
			Dim lstParams As New Generic.List(Of String)()
			strSQL = _
					"SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"
			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If
				' A string value without wildcard characters still uses LIKE, which then behaves
				' as a plain equality test on that text.
				If TypeOf aspParam.Value Is String Then
					lstParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
				Else
					lstParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
				End If
			Next
			If 0 < lstParams.Count Then
				strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")
			End If
			' The sort is appended after the WHERE clause, as in the other Sort methods, and is
			' vetted by CheckOrderBy first.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
			Using cmSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmSelect.Parameters.AddRange(aspParams)
				Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
					dtReturn = New clsDtBatch()
					daSelect.Fill(dtReturn)
				End Using
			End Using
		Catch Exception As Threading.ThreadAbortException
			Throw
		Catch Exception As Exception
			Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & Exception.Message, Exception)
		End Try
		Return dtReturn
	End Function


	'Overload function for passing in a batch number
	'===============================================
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
					ByVal stTransaction As SqlClient.SqlTransaction, _
					ByVal intBatchNumber As Integer) As clsDtBatch
		' Uses the same filtered query as GetDataRow but returns the whole table. When no batch
		' matches, the result is an empty table rather than Nothing.
		Dim dtReturn As clsDtBatch
		Try
			Dim strSQL As String
			strSQL = _
					"SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch] WHERE [BatchNumber] = @BatchNumber"
			Using cmSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				' The parameter name must match the @BatchNumber placeholder in the fixed SQL text
				' above.
				cmSelect.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
				Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
					dtReturn = New clsDtBatch()
					daSelect.Fill(dtReturn)
				End Using
			End Using
		Catch Exception As Threading.ThreadAbortException
			Throw
		Catch Exception As Exception
			Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & Exception.Message, Exception)
		End Try
		Return dtReturn
	End Function

	'Overload function for passing in a batch number
	'===============================================
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
					ByVal scConnection As SqlClient.SqlConnection, _
					ByVal stTransaction As SqlClient.SqlTransaction, _
					ByVal intBatchNumber As Integer) As clsDtBatch
		' Filters by batch number like the overload above, then orders any matching rows by
		' strOrderBy.
		Dim dtReturn As clsDtBatch
		Try
			Dim strSQL As String
			strSQL = _
					"SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch] WHERE [BatchNumber] = @BatchNumber ORDER BY " & CheckOrderBy(strOrderBy)
			Using cmSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmSelect.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
				Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
					dtReturn = New clsDtBatch()
					daSelect.Fill(dtReturn)
				End Using
			End Using
		Catch Exception As Threading.ThreadAbortException
			Throw
		Catch Exception As Exception
			Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & Exception.Message, Exception)
		End Try
		Return dtReturn
	End Function

	''' <summary>
	''' Returns every Batch row inside a clsDsBatch instead of a bare table.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
					ByVal stTransaction As SqlClient.SqlTransaction) As clsDsBatch
		Dim dsReturn As clsDsBatch
		Try
			Dim strSQL As String
			strSQL = _
					"SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"
			Using cmSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
					dsReturn = New clsDsBatch()
					' Fill is given the table name "Batch", so the rows land in the data set's
					' table of that name rather than a default-named one.
					daSelect.Fill(dsReturn, "Batch")
				End Using
			End Using
		Catch Exception As Threading.ThreadAbortException
			Throw
		Catch Exception As Exception
			Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & Exception.Message, Exception)
		End Try
		Return dsReturn
	End Function

	''' <summary>
	''' Same as GetDataSet, with the rows ordered by strOrderBy after it passes CheckOrderBy.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
					ByVal scConnection As SqlClient.SqlConnection, _
					ByVal stTransaction As SqlClient.SqlTransaction) As clsDsBatch
		Dim dsReturn As clsDsBatch
		Try
			Dim strSQL As String
			strSQL = _
					"SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch] ORDER BY " & CheckOrderBy(strOrderBy)
			Using cmSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
					dsReturn = New clsDsBatch()
					daSelect.Fill(dsReturn, "Batch")
				End Using
			End Using
		Catch Exception As Threading.ThreadAbortException
			Throw
		Catch Exception As Exception
			Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & Exception.Message, Exception)
		End Try
		Return dsReturn
	End Function

	''' <summary>
	''' Data-set form of the parameter-filtered GetDataTable. The WHERE clause is built the same way
	''' from parameter names, and equality is used for every value type.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
					ByVal stTransaction As SqlClient.SqlTransaction, _
					ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsBatch
		Dim dsReturn As clsDsBatch
		Try
			Dim strSQL As String
			Dim aspParam As SqlClient.SqlParameter
			Dim lstParams As New Generic.List(Of String)()
			strSQL = _
					"SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"
			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If
				' For example, @BatchNumber gives "[BatchNumber] = @BatchNumber", the same
				' condition the batch-number overloads write by hand.
				lstParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
			Next
			' Leaving out WHERE when no parameters are passed makes this overload return the same
			' rows as the parameterless GetDataSet.
			If 0 < lstParams.Count Then
				strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")
			End If
			Using cmSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmSelect.Parameters.AddRange(aspParams)
				Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
					dsReturn = New clsDsBatch()
					' The filtered rows go into the "Batch" table of the new data set.
					daSelect.Fill(dsReturn, "Batch")
				End Using
			End Using
		Catch Exception As Threading.ThreadAbortException
			Throw
		Catch Exception As Exception
			Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & Exception.Message, Exception)
		End Try
		Return dsReturn
	End Function

	''' <summary>
	''' Data-set form of the filtered and sorted query, combining the WHERE building of the
	''' parameter overloads with CheckOrderBy.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
					ByVal scConnection As SqlClient.SqlConnection, _
					ByVal stTransaction As SqlClient.SqlTransaction, _
					ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsBatch
		Dim dsReturn As clsDsBatch
		Try
			Dim strSQL As String
			Dim aspParam As SqlClient.SqlParameter
			Dim lstParams As New Generic.List(Of String)()
			strSQL = _
					"SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"
			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If
				lstParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
			Next
			If 0 < lstParams.Count Then
				strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")
			End If
			' Appended only after the optional WHERE clause, so the statement reads SELECT … FROM
			' [Batch] WHERE … ORDER BY …, or drops WHERE when there are no parameters.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
			Using cmSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmSelect.Parameters.AddRange(aspParams)
				Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
					dsReturn = New clsDsBatch()
					daSelect.Fill(dsReturn, "Batch")
				End Using
			End Using
		Catch Exception As Threading.ThreadAbortException
			Throw
		Catch Exception As Exception
			' As in the other data-set methods, the message names GetDataSet and keeps the
			' original exception as InnerException.
			Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & Exception.Message, Exception)
		End Try
		Return dsReturn
	End Function


End Class
