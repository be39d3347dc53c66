' Reads rows of the TransactionEntry table into freshly created result objects, through a family
' of retrieval methods that differ only in how they filter, sort and return the rows. Each method
' builds the same SELECT column list and may add a WHERE clause, built either from one integer ID
' or from caller-supplied SqlParameters. It may then append ORDER BY text that has first passed
' through ValidateOrderBy. It then opens its own connection from g_strConnectionString and fills
' the result with a SqlDataAdapter. No state is shared between calls, and each call disposes its
' connection, command and adapter before it returns. Any failure other than a thread abort is
' rethrown as an ApplicationException with a retrieval prefix, and the original exception is kept
' as the inner exception.
Partial Friend NotInheritable Class clsDbTransactionEntry

#Region " Retrieve "

	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtTransactionEntry
		Try
			Dim strSQL As String
			Dim aspParam As SqlClient.SqlParameter
			Dim lstWhereFields As New List(Of String)

			' Every retrieval method in this class repeats this column list, so a column added or
			' removed here must change in each of them for the results to keep the same shape.
			strSQL = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID], " & _
				"[SyncGuid] " & _
				"FROM [TransactionEntry]"

			' One condition is built per parameter, in the order the parameters are passed. An
			' empty ParamArray leaves the list empty, so no WHERE is added and the whole table is
			' read.
			For Each aspParam In aspParams
				' This check throws inside the Try, so the caller receives it wrapped by the
				' generic catch below, with the retrieval prefix placed before this text. A
				' Nothing element fails here as well, on the ParameterName access.
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If

				' Only Value is tested. DBNull or Nothing takes the = branch, and under SQL
				' Server's default ANSI null handling a comparison such as [VoucherID] = NULL
				' matches no row.
				If TypeOf aspParam.Value Is String Then
					' Trim removes '@' from both ends of the name. "@Comment" becomes the column
					' text [Comment], while the placeholder keeps @Comment. The name goes into
					' brackets as given, so it must be a real TransactionEntry column or the
					' server rejects the statement.
					lstWhereFields.Add("[" & (aspParam.ParameterName.Trim("@"c) & "] LIKE " & aspParam.ParameterName))
				Else
					lstWhereFields.Add("[" & (aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName))
				End If
			Next

			' Conditions are joined with AND. Parameters @StoreID = 1 and @Comment = "A%" give
			' WHERE [StoreID] = @StoreID AND [Comment] LIKE @Comment, so a row must satisfy both.
			If lstWhereFields.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereFields.ToArray(), " AND ")
			' ORDER BY has to follow WHERE, so it is appended only after the filter is complete.
			' ValidateOrderBy may throw here, and the catch wraps that exception like any other
			' failure.
			strSQL = strSQL & " ORDER BY " & ValidateOrderBy(strOrderBy)

			' A new connection is made for each call. End Using disposes it even when Open or Fill
			' throws, so the explicit Close further down only runs on the success path.
			Using conExisting As New SqlClient.SqlConnection(g_strConnectionString)
				conExisting.Open()
				Using cmdSelect As New SqlClient.SqlCommand(strSQL, conExisting)
					' The caller's own parameter objects are attached to this command. ADO.NET
					' rejects a SqlParameter that already belongs to another command's collection,
					' so callers should build new parameter instances for each call.
					cmdSelect.Parameters.AddRange(aspParams)
					Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
						' The function name serves as the result variable. When no rows match, the
						' result is an empty object rather than Nothing.
						GetDataTableLikeSort = New clsDtTransactionEntry
						' The connection was opened above, so Fill leaves it open afterwards
						' instead of opening and closing it itself.
						adpSelect.Fill(GetDataTableLikeSort)
					End Using
				End Using
				conExisting.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Every other failure is wrapped here. The original message is appended to the text
			' and the original exception becomes the InnerException, so the full stack stays
			' available.
			Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Reads the rows whose ID equals intID. When nothing matches, an empty result is returned and
	''' no error is raised.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtTransactionEntry
		Try
			Dim strSQL As String	' SQL statement

			' Build SQL statement
			strSQL = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID], " & _
				"[SyncGuid] " & _
				"FROM [TransactionEntry] " & _
				"WHERE [ID] = @ID"

			' Execute statement
			Using conExisting As New SqlClient.SqlConnection(g_strConnectionString)
				conExisting.Open()
				Using cmdSelect As New SqlClient.SqlCommand(strSQL, conExisting)
					' AddWithValue infers an int parameter type from the Integer argument, so the
					' ID comparison stays numeric on the server.
					cmdSelect.Parameters.AddWithValue("@ID", intID)
					Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
						GetDataTable = New clsDtTransactionEntry
						' Fill loads every row the query returns into the new result object. The
						' table's contents are not checked here.
						adpSelect.Fill(GetDataTable)
					End Using
				End Using
				conExisting.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' The WHERE clause pins a single ID value, so the sort only arranges rows that share that ID.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtTransactionEntry
		Try
			Dim strSQL As String	' SQL statement

			' Build SQL statement
			strSQL = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID], " & _
				"[SyncGuid] " & _
				"FROM [TransactionEntry] " & _
				"WHERE [ID] = @ID " & _
				"ORDER BY " & ValidateOrderBy(strOrderBy)

			' Execute statement
			Using conExisting As New SqlClient.SqlConnection(g_strConnectionString)
				' The sort text was validated while strSQL was being built, so an invalid
				' expression fails before any connection is opened.
				conExisting.Open()
				Using cmdSelect As New SqlClient.SqlCommand(strSQL, conExisting)
					cmdSelect.Parameters.AddWithValue("@ID", intID)
					Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
						GetDataTableSort = New clsDtTransactionEntry
						adpSelect.Fill(GetDataTableSort)
					End Using
				End Using
				conExisting.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Reads the whole table with no filter and no ORDER BY, so row order is whatever the server
	''' returns.
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsTransactionEntry
		Try
			' Build SQL statement
			Dim strSQL As String = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID], " & _
				"[SyncGuid] " & _
				"FROM [TransactionEntry]"

			' Execute statement
			Using conExisting As New SqlClient.SqlConnection(g_strConnectionString)
				conExisting.Open()
				Using cmdSelect As New SqlClient.SqlCommand(strSQL, conExisting)
					Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
						GetDataSet = New clsDsTransactionEntry
						' Given a source table name, Fill loads the rows into the DataSet table
						' called TransactionEntry, and it creates that table if the DataSet has
						' none by that name.
						adpSelect.Fill(GetDataSet, "TransactionEntry")
					End Using
				End Using
				conExisting.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Reads the whole table sorted by strOrderBy. An empty or Nothing expression still produces
	''' valid SQL because ValidateOrderBy substitutes its placeholder.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsTransactionEntry
		Try
			' Build SQL statement
			Dim strSQL As String = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID], " & _
				"[SyncGuid] " & _
				"FROM [TransactionEntry] " & _
				"ORDER BY " & ValidateOrderBy(strOrderBy)

			' Execute statement
			Using conExisting As New SqlClient.SqlConnection(g_strConnectionString)
				conExisting.Open()
				Using cmdSelect As New SqlClient.SqlCommand(strSQL, conExisting)
					Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
						GetDataSetSort = New clsDsTransactionEntry
						' Rows land in the TransactionEntry table of the new DataSet in the order
						' the ORDER BY clause produced.
						adpSelect.Fill(GetDataSetSort, "TransactionEntry")
					End Using
				End Using
				conExisting.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Exact-match filter. Unlike the Like variants, every parameter uses =, string values
	''' included, so a value of "A%" is compared literally and its % is not treated as a wildcard.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionEntry
		Try
			Dim strSQL As String
			Dim aspParam As SqlClient.SqlParameter
			Dim lstWhereFields As New List(Of String)

			strSQL = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID], " & _
				"[SyncGuid] " & _
				"FROM [TransactionEntry]"

			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If

				' For example, a parameter named @TransactionNumber with value 42 adds
				' [TransactionNumber] = @TransactionNumber, and the value reaches the server
				' through the parameter rather than through the SQL text.
				lstWhereFields.Add("[" & (aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName))
			Next

			' With no parameters the WHERE is skipped and every row of the table is read.
			If lstWhereFields.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereFields.ToArray(), " AND ")

			Using conExisting As New SqlClient.SqlConnection(g_strConnectionString)
				conExisting.Open()
				Using cmdSelect As New SqlClient.SqlCommand(strSQL, conExisting)
					' The parameters are attached after the SQL text is final. Their names must
					' match the placeholders built above, which holds because both come from the
					' same ParameterName.
					cmdSelect.Parameters.AddRange(aspParams)
					Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
						GetDataSet = New clsDsTransactionEntry
						adpSelect.Fill(GetDataSet, "TransactionEntry")
					End Using
				End Using
				conExisting.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Applies the same exact-match filter as GetDataSet with a ParamArray, and then the validated
	''' sort.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionEntry
		Try
			Dim strSQL As String
			Dim aspParam As SqlClient.SqlParameter
			Dim lstWhereFields As New List(Of String)

			strSQL = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID], " & _
				"[SyncGuid] " & _
				"FROM [TransactionEntry]"

			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If

				lstWhereFields.Add("[" & (aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName))
			Next

			If lstWhereFields.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereFields.ToArray(), " AND ")
			' The sort is appended after the optional WHERE. With no parameters, the statement
			' reads FROM [TransactionEntry] ORDER BY followed directly by the sort text.
			strSQL = strSQL & " ORDER BY " & ValidateOrderBy(strOrderBy)

			Using conExisting As New SqlClient.SqlConnection(g_strConnectionString)
				conExisting.Open()
				Using cmdSelect As New SqlClient.SqlCommand(strSQL, conExisting)
					cmdSelect.Parameters.AddRange(aspParams)
					Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
						GetDataSetSort = New clsDsTransactionEntry
						adpSelect.Fill(GetDataSetSort, "TransactionEntry")
					End Using
				End Using
				conExisting.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Uses the same LIKE-or-= condition rule as GetDataTableLikeSort but adds no ORDER BY, and the
	''' rows go into a DataSet table named TransactionEntry.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionEntry
		Try
			Dim strSQL As String
			Dim aspParam As SqlClient.SqlParameter
			Dim lstWhereFields As New List(Of String)

			strSQL = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID], " & _
				"[SyncGuid] " & _
				"FROM [TransactionEntry]"

			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If

				' A string value selects LIKE whatever column it targets. Passing text for a
				' numeric column therefore relies on the server converting the types for LIKE.
				If TypeOf aspParam.Value Is String Then
					lstWhereFields.Add("[" & (aspParam.ParameterName.Trim("@"c) & "] LIKE " & aspParam.ParameterName))
				Else
					lstWhereFields.Add("[" & (aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName))
				End If
			Next

			If lstWhereFields.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereFields.ToArray(), " AND ")

			Using conExisting As New SqlClient.SqlConnection(g_strConnectionString)
				conExisting.Open()
				Using cmdSelect As New SqlClient.SqlCommand(strSQL, conExisting)
					cmdSelect.Parameters.AddRange(aspParams)
					Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
						GetDataSetLike = New clsDsTransactionEntry
						adpSelect.Fill(GetDataSetLike, "TransactionEntry")
					End Using
				End Using
				conExisting.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Applies the LIKE-or-= filter and then the validated sort, and returns the rows in a DataSet.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionEntry
		Try
			Dim strSQL As String
			Dim aspParam As SqlClient.SqlParameter
			Dim lstWhereFields As New List(Of String)

			strSQL = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID], " & _
				"[SyncGuid] " & _
				"FROM [TransactionEntry]"

			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If

				If TypeOf aspParam.Value Is String Then
					lstWhereFields.Add("[" & (aspParam.ParameterName.Trim("@"c) & "] LIKE " & aspParam.ParameterName))
				Else
					lstWhereFields.Add("[" & (aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName))
				End If
			Next

			If lstWhereFields.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereFields.ToArray(), " AND ")
			' ValidateOrderBy runs only after the parameter checks, so a missing '@' is reported
			' before a bad sort expression would be.
			strSQL = strSQL & " ORDER BY " & ValidateOrderBy(strOrderBy)

			Using conExisting As New SqlClient.SqlConnection(g_strConnectionString)
				conExisting.Open()
				Using cmdSelect As New SqlClient.SqlCommand(strSQL, conExisting)
					cmdSelect.Parameters.AddRange(aspParams)
					Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
						GetDataSetLikeSort = New clsDsTransactionEntry
						adpSelect.Fill(GetDataSetLikeSort, "TransactionEntry")
					End Using
				End Using
				conExisting.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Applies the same ID filter as GetDataTable with an ID, but the rows are loaded into the
	''' TransactionEntry table of a DataSet.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsTransactionEntry
		Try
			Dim strSQL As String	' SQL statement

			' Build SQL statement
			strSQL = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID], " & _
				"[SyncGuid] " & _
				"FROM [TransactionEntry] " & _
				"WHERE [ID] = @ID"

			' Execute statement
			Using conExisting As New SqlClient.SqlConnection(g_strConnectionString)
				conExisting.Open()
				Using cmdSelect As New SqlClient.SqlCommand(strSQL, conExisting)
					cmdSelect.Parameters.AddWithValue("@ID", intID)
					Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
						GetDataSet = New clsDsTransactionEntry
						adpSelect.Fill(GetDataSet, "TransactionEntry")
					End Using
				End Using
				conExisting.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Applies the ID filter with a validated sort and returns a DataSet. The sort affects only
	''' rows that share the given ID.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsTransactionEntry
		Try
			Dim strSQL As String	' SQL statement

			' Build SQL statement
			strSQL = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID], " & _
				"[SyncGuid] " & _
				"FROM [TransactionEntry] " & _
				"WHERE [ID] = @ID " & _
				"ORDER BY " & ValidateOrderBy(strOrderBy)

			' Execute statement
			Using conExisting As New SqlClient.SqlConnection(g_strConnectionString)
				conExisting.Open()
				Using cmdSelect As New SqlClient.SqlCommand(strSQL, conExisting)
					cmdSelect.Parameters.AddWithValue("@ID", intID)
					Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
						GetDataSetSort = New clsDsTransactionEntry
						adpSelect.Fill(GetDataSetSort, "TransactionEntry")
					End Using
				End Using
				conExisting.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Runs the same query as GetDataSet with an ID and returns the same shape; only its error
	''' prefix differs. Callers must check the row count, because no match gives an empty table and
	''' no error.
	''' </summary>
	Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsTransactionEntry
		Try
			Dim strSQL As String	' SQL statement

			' Build SQL statement
			strSQL = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID], " & _
				"[SyncGuid] " & _
				"FROM [TransactionEntry] " & _
				"WHERE [ID] = @ID"

			Using conExisting As New SqlClient.SqlConnection(g_strConnectionString)
				conExisting.Open()
				Using cmdSelect As New SqlClient.SqlCommand(strSQL, conExisting)
					cmdSelect.Parameters.AddWithValue("@ID", intID)
					Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
						GetRecord = New clsDsTransactionEntry
						adpSelect.Fill(GetRecord, "TransactionEntry")
					End Using
				End Using
				conExisting.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetRecord: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Uses the same exact-match filter as GetDataSet with a ParamArray. Nothing here limits the
	''' result to one row, so every matching row is returned.
	''' </summary>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionEntry
		Try
			Dim strSQL As String
			Dim aspParam As SqlClient.SqlParameter
			Dim lstWhereFields As New List(Of String)

			strSQL = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID], " & _
				"[SyncGuid] " & _
				"FROM [TransactionEntry]"

			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If

				' As in the other exact-match methods, a string value is compared with =, never
				' LIKE.
				lstWhereFields.Add("[" & (aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName))
			Next

			' An empty ParamArray adds no condition, so this call then returns the entire table.
			If lstWhereFields.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereFields.ToArray(), " AND ")

			Using conExisting As New SqlClient.SqlConnection(g_strConnectionString)
				conExisting.Open()
				Using cmdSelect As New SqlClient.SqlCommand(strSQL, conExisting)
					cmdSelect.Parameters.AddRange(aspParams)
					Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
						GetRecord = New clsDsTransactionEntry
						adpSelect.Fill(GetRecord, "TransactionEntry")
					End Using
				End Using
				conExisting.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetRecord: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function

#End Region

	' Only column names, brackets, commas, periods and spaces are allowed in a sort expression
	Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String
		' An empty or Nothing expression passes and gives "(SELECT NULL)", which leaves the order
		' unspecified. \w admits letters, digits and underscore, so "[StoreID] DESC, [ID]"
		' passes.
		If Not System.Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), cstrOrderByPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
			' The rejected text is included in the message. Every call to this function sits
			' inside a caller's Try, so the exception reaches outside code wrapped in that
			' method's retrieval ApplicationException.
			Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
		End If
		' Other text is returned unchanged so callers can append it directly after ORDER BY.
		If String.IsNullOrWhiteSpace(strOrderBy) Then Return "(SELECT NULL)"
		' Whitespace-only and Nothing values were handled just above, so reaching this line means
		' the expression has at least one non-space character and has passed the pattern.
		Return strOrderBy
	End Function

End Class
