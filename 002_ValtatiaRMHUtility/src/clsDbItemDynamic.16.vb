' Reads rows of the ItemDynamic table through SqlClient, either into a new clsDsItemDynamic or
' into a DataSet the caller passes in, always under the table name "ItemDynamic". Every query
' selects the same column list in the same order, so rows from any method line up in the same
' columns. The GetRecord methods run on the caller's connection and transaction. The Fill methods
' open their own connection from g_strConnectionString. Filters come from an ID or from
' SqlParameters whose names, minus the "@", become bracketed column names joined with AND. Errors
' other than a thread abort are rethrown wrapped in an ApplicationException that names the method
' and table.
Partial Friend NotInheritable Class clsDbItemDynamic

#Region " Public Methods "

	''' <summary>
	''' Returns a new typed dataset holding the rows whose [ID] equals intID. If no row matches, it
	''' returns an empty "ItemDynamic" table rather than Nothing. If the caller's connection has an
	''' open transaction, that transaction must be passed in, because SqlClient will not run a
	''' command on the connection without it.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsItemDynamic

		Try

			Dim strSQL As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic] WHERE [ID] = @ID"

			' Binding the command to stTransaction lets this read see rows the caller has written
			' but not yet committed in that transaction.
			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				' AddWithValue infers the SQL type from the Integer, so @ID is sent as an int
				' parameter.
				scCommand.Parameters.AddWithValue("@ID", intID)

				Using daDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

					Dim dsDataSet As New clsDsItemDynamic
					' If scConnection is closed, the adapter opens it for the read and closes it
					' again. A connection that is already open is left open for the caller.
					daDataAdapter.Fill(dsDataSet, "ItemDynamic")
					Return dsDataSet

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException

			' Rethrowing here keeps a thread abort out of the general handler below, so it leaves
			' the method unwrapped rather than as an ApplicationException.
			Throw

		Catch ex As Exception

			' The original exception travels as InnerException, and its message is appended, so
			' callers see both the table name and the SqlClient cause.
			Throw New ApplicationException("clsDbItemDynamic.GetRecord: Error retrieving data from table ""ItemDynamic"": " & _
			 ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Like the ID overload, this runs on the caller's connection and transaction, but it filters
	''' by any number of column equalities. Each parameter's name, without its "@", must be a column
	''' of ItemDynamic.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsItemDynamic

		Try

			Dim strSQL As String
			Dim colSqlParameterColl As New List(Of String)

			strSQL = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

			For Each ParamSqlParameter As SqlClient.SqlParameter In aspParams

				' Parameter names are pasted into the SQL text as column names, so a name without
				' the "@" prefix is refused. The ApplicationException thrown here is caught by the
				' handler below and rethrown wrapped in a second one.
				If Not ParamSqlParameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & ParamSqlParameter.ParameterName)
				End If

				' Trim removes "@" from both ends of the name. For example, "@StoreID" yields the
				' condition "[StoreID] = @StoreID", with the value travelling only as the
				' parameter.
				colSqlParameterColl.Add("[" & ParamSqlParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & ParamSqlParameter.ParameterName)

			Next

			' With no parameters the WHERE clause is left off entirely, so the call returns every
			' row of the table.
			If colSqlParameterColl.Count > 0 Then
				strSQL &= " WHERE " & Join(colSqlParameterColl.ToArray(), " AND ")
			End If

			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				' The same parameter objects the caller built are attached to the command, so
				' their Value, type and size settings are what reach the server.
				scCommand.Parameters.AddRange(aspParams)

				Using daDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

					Dim dsDataSet As New clsDsItemDynamic
					daDataAdapter.Fill(dsDataSet, "ItemDynamic")

					Return dsDataSet

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbItemDynamic.GetRecord: Error retrieving data from table ""ItemDynamic"": " & _
			 ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Behaves like the parameter overload of GetRecord, except that String values are matched with
	''' LIKE. Wildcards such as "%" or "_" must therefore be placed in the value by the caller.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsItemDynamic

		Try

			Dim strSQL As String
			Dim colSqlParameterColl As New List(Of String)

			strSQL = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

			For Each ParamSqlParameter As SqlClient.SqlParameter In aspParams

				If Not ParamSqlParameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & ParamSqlParameter.ParameterName)
				End If

				' The choice is made on the runtime type of Value. For example, @StoreID with the
				' Integer 3 gives "[StoreID] = @StoreID", while the same name with the String "3%"
				' gives "[StoreID] LIKE @StoreID". Nothing or DBNull.Value is not a String, so it
				' takes the equality branch.
				If TypeOf ParamSqlParameter.Value Is String Then

					colSqlParameterColl.Add("[" & ParamSqlParameter.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & ParamSqlParameter.ParameterName)

				Else

					colSqlParameterColl.Add("[" & ParamSqlParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & ParamSqlParameter.ParameterName)

				End If

			Next

			If colSqlParameterColl.Count > 0 Then
				strSQL &= " WHERE " & Join(colSqlParameterColl.ToArray(), " AND ")
			End If

			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				scCommand.Parameters.AddRange(aspParams)

				Using daDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

					Dim dsDataSet As New clsDsItemDynamic
					daDataAdapter.Fill(dsDataSet, "ItemDynamic")

					Return dsDataSet

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbItemDynamic.GetRecord: Error retrieving data from table ""ItemDynamic"": " & _
			 ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Loads the whole table into the caller's DataSet on a fresh connection, so it does not join
	''' any transaction the caller holds elsewhere.
	''' </summary>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet)

		Try

			Dim strSQL As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

			' Each Fill method opens and disposes its own connection, so callers need no open
			' connection of their own.
			Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

					Using daDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
						' Rows are added to the caller's existing "ItemDynamic" table rather than
						' replacing it. If that table has a primary key, incoming rows with a
						' matching key update the existing rows instead of adding duplicates.
						daDataAdapter.Fill(dsDataSet, "ItemDynamic")
					End Using

				End Using

				scConnection.Close()
			End Using

		Catch exThread As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & _
			 ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Loads the whole table in the order given by strOrderBy. The clause is checked against
	''' cstrOrderByPattern before any SQL is built, so a rejected clause throws before a connection
	''' is opened.
	''' </summary>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String)

		Try

			' Allows only a comma-separated list of column names, each optionally followed by ASC or
			' DESC, e.g. "[StoreID], [Quantity] DESC". Quotes, parentheses, semicolons and operators
			' are rejected. Appending "" turns Nothing into an empty string, which passes and leaves
			' the order unspecified.
			If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", cstrOrderByPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If

			' T-SQL needs an expression after ORDER BY. "(SELECT NULL)" supplies one without
			' imposing any order, so a blank strOrderBy still yields valid SQL.
			Dim strSQL As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic] ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

			Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

					Using daDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
						daDataAdapter.Fill(dsDataSet, "ItemDynamic")
					End Using

				End Using

				scConnection.Close()
			End Using

		Catch exThread As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & _
			 ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Loads only the rows matching every parameter as an equality, on the method's own connection.
	''' Passing no parameters loads the whole table, as the parameterless Fill does.
	''' </summary>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams As SqlClient.SqlParameter())

		Try

			Dim strSQL As String
			Dim colSqlParameterColl As New List(Of String)

			strSQL = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

			For Each ParamSqlParameter As SqlClient.SqlParameter In aspParams

				If Not ParamSqlParameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & ParamSqlParameter.ParameterName)
				End If

				' With @StoreID = 3 and @TaxID = 1, the loop and the Join below produce " WHERE
				' [StoreID] = @StoreID AND [TaxID] = @TaxID".
				colSqlParameterColl.Add("[" & ParamSqlParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & ParamSqlParameter.ParameterName)

			Next

			If colSqlParameterColl.Count > 0 Then
				strSQL &= " WHERE " & Join(colSqlParameterColl.ToArray(), " AND ")
			End If

			Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

					scCommand.Parameters.AddRange(aspParams)

					Using daDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
						daDataAdapter.Fill(dsDataSet, "ItemDynamic")
					End Using

				End Using

				scConnection.Close()
			End Using

		Catch exThread As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & _
			 ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Combines the equality filter of Fill with a checked ORDER BY. Here the clause is appended
	''' only when non-blank, instead of falling back to "(SELECT NULL)".
	''' </summary>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlClient.SqlParameter())

		Try

			Dim strSQL As String
			Dim colSqlParameterColl As New List(Of String)

			strSQL = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

			For Each ParamSqlParameter As SqlClient.SqlParameter In aspParams

				If Not ParamSqlParameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & ParamSqlParameter.ParameterName)
				End If

				colSqlParameterColl.Add("[" & ParamSqlParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & ParamSqlParameter.ParameterName)

			Next

			If colSqlParameterColl.Count > 0 Then
				strSQL &= " WHERE " & Join(colSqlParameterColl.ToArray(), " AND ")
			End If

			' The check runs after the WHERE clause is built but before the connection opens. A
			' rejected clause is rethrown by the general handler as a wrapped
			' "clsDbItemDynamic.Fill: Error retrieving data..." exception whose inner message is
			' "Invalid ORDER BY clause: ...".
			If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", cstrOrderByPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If

			' For strOrderBy "[Quantity] DESC" and parameter @StoreID, the query ends "WHERE
			' [StoreID] = @StoreID ORDER BY [Quantity] DESC". A blank or whitespace-only string
			' that gets past the check adds nothing.
			If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy

			Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

					scCommand.Parameters.AddRange(aspParams)

					Using daDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
						daDataAdapter.Fill(dsDataSet, "ItemDynamic")
					End Using

				End Using

				scConnection.Close()
			End Using

		Catch exThread As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & _
			 ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Loads rows into the caller's DataSet using the same LIKE-for-strings,
	''' equals-for-everything-else rule as GetRecordLike, but on its own connection rather than the
	''' caller's.
	''' </summary>
	Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams As SqlClient.SqlParameter())

		Try

			Dim strSQL As String
			Dim colSqlParameterColl As New List(Of String)

			strSQL = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

			For Each ParamSqlParameter As SqlClient.SqlParameter In aspParams

				If Not ParamSqlParameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & ParamSqlParameter.ParameterName)
				End If

				' Only the runtime type of Value decides the operator, not the parameter's
				' SqlDbType. A String value compared with LIKE and no wildcards matches the same
				' rows as an equality would.
				If TypeOf ParamSqlParameter.Value Is String Then

					colSqlParameterColl.Add("[" & ParamSqlParameter.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & ParamSqlParameter.ParameterName)

				Else

					colSqlParameterColl.Add("[" & ParamSqlParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & ParamSqlParameter.ParameterName)

				End If

			Next

			If colSqlParameterColl.Count > 0 Then
				strSQL &= " WHERE " & Join(colSqlParameterColl.ToArray(), " AND ")
			End If

			Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

					scCommand.Parameters.AddRange(aspParams)

					Using daDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
						daDataAdapter.Fill(dsDataSet, "ItemDynamic")
					End Using

				End Using

				scConnection.Close()
			End Using

		Catch exThread As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & _
			 ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Combines FillLike's filtering with FillSort's checked ordering. The WHERE clause comes
	''' first, then the optional ORDER BY.
	''' </summary>
	Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlClient.SqlParameter())

		Try

			Dim strSQL As String
			Dim colSqlParameterColl As New List(Of String)

			strSQL = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

			For Each ParamSqlParameter As SqlClient.SqlParameter In aspParams

				If Not ParamSqlParameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & ParamSqlParameter.ParameterName)
				End If

				If TypeOf ParamSqlParameter.Value Is String Then

					colSqlParameterColl.Add("[" & ParamSqlParameter.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & ParamSqlParameter.ParameterName)

				Else

					colSqlParameterColl.Add("[" & ParamSqlParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & ParamSqlParameter.ParameterName)

				End If

			Next

			If colSqlParameterColl.Count > 0 Then
				strSQL &= " WHERE " & Join(colSqlParameterColl.ToArray(), " AND ")
			End If

			If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", cstrOrderByPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If

			' For a String @StoreID of "1%" and strOrderBy "[LastSold] DESC", the query ends
			' "WHERE [StoreID] LIKE @StoreID ORDER BY [LastSold] DESC".
			If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy

			Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

					scCommand.Parameters.AddRange(aspParams)

					Using daDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
						daDataAdapter.Fill(dsDataSet, "ItemDynamic")
					End Using

				End Using

				scConnection.Close()
			End Using

		Catch exThread As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & _
			 ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Loads the rows whose [ID] equals intID into the caller's DataSet on a fresh connection. If
	''' nothing matches, the table is left as it was, or created empty when it did not yet exist.
	''' </summary>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal intID As Integer)

		Try

			Dim strSQL As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic] WHERE [ID] = @ID"

			Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

					' Only the ID value is sent as a parameter; the rest of the statement is fixed
					' text.
					scCommand.Parameters.AddWithValue("@ID", intID)

					Using daDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
						daDataAdapter.Fill(dsDataSet, "ItemDynamic")
					End Using

				End Using

				scConnection.Close()
			End Using

		Catch exThread As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & _
			 ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Same as the ID overload of Fill, but it validates and applies strOrderBy, falling back to
	''' "(SELECT NULL)" when the clause is blank.
	''' </summary>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal intID As Integer)

		Try

			If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", cstrOrderByPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If

			' The ORDER BY comes after the WHERE [ID] = @ID filter, so it only orders rows that
			' share that ID.
			Dim strSQL As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic] WHERE [ID] = @ID ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

			Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

					scCommand.Parameters.AddWithValue("@ID", intID)

					Using daDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
						daDataAdapter.Fill(dsDataSet, "ItemDynamic")
					End Using

				End Using

				scConnection.Close()
			End Using

		Catch exThread As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & _
			 ex.Message, ex)

		End Try

	End Sub

#End Region

End Class
