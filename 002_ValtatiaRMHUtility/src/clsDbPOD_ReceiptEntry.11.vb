Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbPOD_ReceiptEntry

#Region " SELECT "

#Region " Using an open connection "

	''' <summary>
	''' Populate a dataset with records with optional conditions. Matching fields with parameters are used as condition.
	''' </summary>
	''' <param name="dsDataSet">The dataset to be populated. Will contain all records if no parameters are passed.</param>
	''' <param name="scConnection">Connection to the database</param>
	''' <param name="aspParams">params Array of SqlParameters used as conditions</param>
	''' <remarks></remarks>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams As SqlClient.SqlParameter())

		' Every select overload reads the same 25 columns into the same dataset table, so the
		' column lists must stay identical across all of them; an extra column in one list would
		' be added to the shared table and left empty for rows read by the others.
		Try
			Dim strSQL As String

			' We assemble the SQL over multiple lines with many concatenations to avoid having a continuous 
			' line in the code which would require a lot of horizontal scrolling to read the code.
			Dim psParamStrings As New List(Of String)

			' Build the SELECT string
			strSQL = "SELECT " & _
				"[ID], " & _
				"[DBTimeStamp], " & _
				"[StoreID], " & _
				"[LinkID], " & _
				"[ReceiptID], " & _
				"[LineNumber], " & _
				"[EntryType], " & _
				"[EntryID], " & _
				"[ItemTaxID], " & _
				"[OrderNumber], " & _
				"[Description], " & _
				"[UOMID], " & _
				"[Quantity], " & _
				"[QtyInvoiced], " & _
				"[QtyPerUOM], " & _
				"[UnitCost], " & _
				"[LineDiscRate], " & _
				"[UnitCostRMS], " & _
				"[UnitCostInv], " & _
				"[OrderEntryID], " & _
				"[InventoryOfflineID], " & _
				"[Comment], " & _
				"[Correction], " & _
				"[BIDPrice], " & _
				"[SyncGuid] " & _
				"FROM [POD_ReceiptEntry]"

			' Add the WHERE clause
			For Each spParam As SqlParameter In aspParams
				' The parameter name does double duty: with the '@' trimmed it becomes the column
				' name, and as given it is the placeholder. For example "@ReceiptID" yields
				' "[ReceiptID] = @ReceiptID". Without the leading '@' the right-hand side would be
				' read as a column, not a parameter, so such names are rejected. Trim removes '@'
				' from both ends, so "@ID@" also gives "[ID]".
				If spParam.ParameterName.StartsWith("@") = False Then
					' This is thrown inside the Try, so the general Catch below wraps it; callers
					' find this message in InnerException.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Add condition to list
				psParamStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' Add the WHERE condition if any
			If psParamStrings.Count > 0 Then
				' Conditions are combined with AND only. Parameters @StoreID and @ReceiptID give "
				' WHERE [StoreID] = @StoreID AND [ReceiptID] = @ReceiptID". With no parameters the
				' clause is omitted and every row is read. A parameter whose value is DBNull.Value
				' produces "= NULL", which matches no rows under SQL Server's default ANSI_NULLS
				' setting.
				strSQL &= " WHERE " & Join(psParamStrings.ToArray, " AND ")
			End If

			' This command carries no transaction. If scConnection has a pending local
			' transaction, SqlClient throws when the command runs, so callers holding a
			' transaction need the overloads that take stTransaction.
			Using sqCommand As New SqlCommand(strSQL, scConnection)

				' Add parameters for the Where condition
				sqCommand.Parameters.AddRange(aspParams)

				' The SqlParameter objects passed in are attached to this command's collection and
				' are not removed from it here. SqlClient refuses a parameter that already belongs
				' to another collection, so each call needs its own parameter instances; passing
				' the same objects into a second call raises an error that reaches the caller
				' wrapped in ApplicationException.
				Using sdaDataAdapter As New SqlDataAdapter(sqCommand)
					' Fill adds rows to the dataset table "POD_ReceiptEntry", creating it when
					' absent. Rows already there are kept, so repeated calls accumulate rows
					' unless that table has a primary key, in which case rows with matching keys
					' are updated instead. A closed scConnection is opened and closed again by
					' Fill; an open one is left open.
					sdaDataAdapter.Fill(dsDataSet, "POD_ReceiptEntry")
				End Using
			End Using

		Catch ex As ThreadAbortException
			' Listed before the general Catch so a thread abort propagates as itself instead of
			' being wrapped in ApplicationException.
			Throw
		Catch ex As Exception
			' Every other failure, including the '@' check above, is wrapped here with the
			' original kept as InnerException.
			Throw New ApplicationException("clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Populate a dataset with records sorted by the order by specified.
	''' Matching fields with parameters are used as condition.
	''' </summary>
	''' <param name="dsDataSet">The dataset to be populated.</param>
	''' <param name="strOrderBy">A valid expression to put after the ORDER BY clause.</param>
	''' <param name="scConnection">Connection to the database</param>
	''' <param name="aspParams">params Array of SqlParameters used as conditions</param>
	''' <remarks></remarks>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams As SqlClient.SqlParameter())

		Try
			Dim strSQL As String

			' We assemble the SQL over multiple lines with many concatenations to avoid having a continuous 
			' line in the code which would require a lot of horizontal scrolling to read the code.
			Dim psParamStrings As New List(Of String)

			' Build the SELECT string
			strSQL = "SELECT " & _
				"[ID], " & _
				"[DBTimeStamp], " & _
				"[StoreID], " & _
				"[LinkID], " & _
				"[ReceiptID], " & _
				"[LineNumber], " & _
				"[EntryType], " & _
				"[EntryID], " & _
				"[ItemTaxID], " & _
				"[OrderNumber], " & _
				"[Description], " & _
				"[UOMID], " & _
				"[Quantity], " & _
				"[QtyInvoiced], " & _
				"[QtyPerUOM], " & _
				"[UnitCost], " & _
				"[LineDiscRate], " & _
				"[UnitCostRMS], " & _
				"[UnitCostInv], " & _
				"[OrderEntryID], " & _
				"[InventoryOfflineID], " & _
				"[Comment], " & _
				"[Correction], " & _
				"[BIDPrice], " & _
				"[SyncGuid] " & _
				"FROM [POD_ReceiptEntry]"

			' Add the WHERE clause
			For Each spParam As SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Add condition to list
				psParamStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' Add the WHERE condition if any
			If psParamStrings.Count > 0 Then
				strSQL &= " WHERE " & Join(psParamStrings.ToArray, " AND ")
			End If

			' Add the ORDER BY clause
			strSQL &= " ORDER BY " & strOrderBy

			' strOrderBy is appended verbatim as SQL text, not as a parameter, so it must be a
			' complete expression such as "[LineNumber] ASC". An empty or Nothing value leaves
			' "ORDER BY" with nothing after it and the query fails.
			Using sqCommand As New SqlCommand(strSQL, scConnection)

				' Add parameters for the Where condition
				sqCommand.Parameters.AddRange(aspParams)

				Using sdaDataAdapter As New SqlDataAdapter(sqCommand)
					sdaDataAdapter.Fill(dsDataSet, "POD_ReceiptEntry")
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Populate a dataset with records with optional conditions. Matching fields with parameters are used as condition.
	''' Parameters using strings with use the LIKE clause, otherwise the equals condition is used.
	''' </summary>
	''' <param name="dsDataSet">The dataset to be populated. Will contain all records if no parameters are passed.</param>
	''' <param name="scConnection">Connection to the database</param>
	''' <param name="aspParams">params Array of SqlParameters used as conditions</param>
	''' <remarks></remarks>
	Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

		Try
			Dim strSQL As String

			' We assemble the SQL over multiple lines with many concatenations to avoid having a continuous 
			' line in the code which would require a lot of horizontal scrolling to read the code.
			Dim psParamStrings As New List(Of String)

			' Build the SELECT string
			strSQL = "SELECT " & _
				"[ID], " & _
				"[DBTimeStamp], " & _
				"[StoreID], " & _
				"[LinkID], " & _
				"[ReceiptID], " & _
				"[LineNumber], " & _
				"[EntryType], " & _
				"[EntryID], " & _
				"[ItemTaxID], " & _
				"[OrderNumber], " & _
				"[Description], " & _
				"[UOMID], " & _
				"[Quantity], " & _
				"[QtyInvoiced], " & _
				"[QtyPerUOM], " & _
				"[UnitCost], " & _
				"[LineDiscRate], " & _
				"[UnitCostRMS], " & _
				"[UnitCostInv], " & _
				"[OrderEntryID], " & _
				"[InventoryOfflineID], " & _
				"[Comment], " & _
				"[Correction], " & _
				"[BIDPrice], " & _
				"[SyncGuid] " & _
				"FROM [POD_ReceiptEntry]"

			' Add the WHERE clause
			For Each spParam As SqlParameter In aspParams
				' In this overload a String value switches the condition to LIKE, so the caller
				' supplies any wildcards. "@Description" set to "Bolt%" gives "[Description] LIKE
				' @Description" and matches descriptions starting with "Bolt"; a string with no %
				' or _ matches only that text. Non-string values, including DBNull.Value, still
				' use "=".
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' For string type, use LIKE
				If TypeOf spParam.Value Is String Then
					' Add condition to list
					psParamStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Add condition to list
					psParamStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' Add the WHERE condition if any
			If psParamStrings.Count > 0 Then
				strSQL &= " WHERE " & Join(psParamStrings.ToArray, " AND ")
			End If

			Using sqCommand As New SqlCommand(strSQL, scConnection)

				' Add parameters for the Where condition
				sqCommand.Parameters.AddRange(aspParams)

				Using sdaDataAdapter As New SqlDataAdapter(sqCommand)
					sdaDataAdapter.Fill(dsDataSet, "POD_ReceiptEntry")
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Populate a dataset with records sorted by the order by specified.
	''' Parameters using strings with use the LIKE clause, otherwise the equals condition is used.
	''' </summary>
	''' <param name="dsDataSet">The dataset to be populated. Will contain all records if no parameters are passed.</param>
	''' <param name="strOrderBy">A valid expression to put after the ORDER BY clause.</param>
	''' <param name="scConnection">Connection to the database</param>
	''' <param name="aspParams">params Array of SqlParameters used as conditions</param>
	''' <remarks></remarks>
	Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

		Try
			Dim strSQL As String

			' We assemble the SQL over multiple lines with many concatenations to avoid having a continuous 
			' line in the code which would require a lot of horizontal scrolling to read the code.
			Dim psParamStrings As New List(Of String)

			' Build the SELECT string
			strSQL = "SELECT " & _
				"[ID], " & _
				"[DBTimeStamp], " & _
				"[StoreID], " & _
				"[LinkID], " & _
				"[ReceiptID], " & _
				"[LineNumber], " & _
				"[EntryType], " & _
				"[EntryID], " & _
				"[ItemTaxID], " & _
				"[OrderNumber], " & _
				"[Description], " & _
				"[UOMID], " & _
				"[Quantity], " & _
				"[QtyInvoiced], " & _
				"[QtyPerUOM], " & _
				"[UnitCost], " & _
				"[LineDiscRate], " & _
				"[UnitCostRMS], " & _
				"[UnitCostInv], " & _
				"[OrderEntryID], " & _
				"[InventoryOfflineID], " & _
				"[Comment], " & _
				"[Correction], " & _
				"[BIDPrice], " & _
				"[SyncGuid] " & _
				"FROM [POD_ReceiptEntry]"

			' Add the WHERE clause
			For Each spParam As SqlParameter In aspParams
				' Same LIKE rule as FillLike: String values need caller-supplied wildcards, all
				' other values use "=".
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' For string type, use LIKE
				If TypeOf spParam.Value Is String Then
					' Add condition to list
					psParamStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Add condition to list
					psParamStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' Add the WHERE condition if any
			If psParamStrings.Count > 0 Then
				strSQL &= " WHERE " & Join(psParamStrings.ToArray, " AND ")
			End If

			' Add the ORDER BY clause
			strSQL &= " ORDER BY " & strOrderBy

			' strOrderBy is appended verbatim after the WHERE clause, so it must be a complete
			' valid expression.
			Using sqCommand As New SqlCommand(strSQL, scConnection)

				' Add parameters for the Where condition
				sqCommand.Parameters.AddRange(aspParams)

				' Parameters attached to this command stay attached; each call needs fresh
				' SqlParameter instances.
				Using sdaDataAdapter As New SqlDataAdapter(sqCommand)
					sdaDataAdapter.Fill(dsDataSet, "POD_ReceiptEntry")
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
		End Try

	End Sub

	' By Primary Key

	''' <summary>
	''' Populate a dataset with a record by primary key, showing all the fields
	''' </summary>
	''' <param name="dsDataSet">The dataset to be populated.</param>
	''' <param name="scConnection">Connection to the database</param>
	''' <param name="intID">Primary Key for the data</param>
	''' <remarks></remarks>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer)

		Try
			Dim strSQL As String

			' We assemble the SQL over multiple lines with many concatenations to avoid having a continuous 
			' line in the code which would require a lot of horizontal scrolling to read the code.
			strSQL = "SELECT " & _
				"[ID], " & _
				"[DBTimeStamp], " & _
				"[StoreID], " & _
				"[LinkID], " & _
				"[ReceiptID], " & _
				"[LineNumber], " & _
				"[EntryType], " & _
				"[EntryID], " & _
				"[ItemTaxID], " & _
				"[OrderNumber], " & _
				"[Description], " & _
				"[UOMID], " & _
				"[Quantity], " & _
				"[QtyInvoiced], " & _
				"[QtyPerUOM], " & _
				"[UnitCost], " & _
				"[LineDiscRate], " & _
				"[UnitCostRMS], " & _
				"[UnitCostInv], " & _
				"[OrderEntryID], " & _
				"[InventoryOfflineID], " & _
				"[Comment], " & _
				"[Correction], " & _
				"[BIDPrice], " & _
				"[SyncGuid] " & _
				"FROM [POD_ReceiptEntry] WHERE [ID] = @ID"

			Using sqCommand As New SqlCommand(strSQL, scConnection)

				' AddWithValue infers SqlDbType.Int from the Integer argument, so the key is sent
				' as int.
				sqCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaDataAdapter As New SqlDataAdapter(sqCommand)
					' An ID with no matching row adds no rows and raises no error.
					sdaDataAdapter.Fill(dsDataSet, "POD_ReceiptEntry")
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Populate a dataset with a record by primary key, sorted by the order by specified.
	''' </summary>
	''' <param name="dsDataSet">The dataset to be populated.</param>
	''' <param name="strOrderBy">A valid expression to put after the ORDER BY clause.</param>
	''' <param name="scConnection">Connection to the database</param>
	''' <param name="intID">Primary Key for the data</param>
	''' <remarks></remarks>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer)

		Try
			Dim strSQL As String

			' We assemble the SQL over multiple lines with many concatenations to avoid having a continuous 
			' line in the code which would require a lot of horizontal scrolling to read the code.
			strSQL = "SELECT " & _
				"[ID], " & _
				"[DBTimeStamp], " & _
				"[StoreID], " & _
				"[LinkID], " & _
				"[ReceiptID], " & _
				"[LineNumber], " & _
				"[EntryType], " & _
				"[EntryID], " & _
				"[ItemTaxID], " & _
				"[OrderNumber], " & _
				"[Description], " & _
				"[UOMID], " & _
				"[Quantity], " & _
				"[QtyInvoiced], " & _
				"[QtyPerUOM], " & _
				"[UnitCost], " & _
				"[LineDiscRate], " & _
				"[UnitCostRMS], " & _
				"[UnitCostInv], " & _
				"[OrderEntryID], " & _
				"[InventoryOfflineID], " & _
				"[Comment], " & _
				"[Correction], " & _
				"[BIDPrice], " & _
				"[SyncGuid] " & _
				"FROM [POD_ReceiptEntry] WHERE [ID] = @ID" & _
				" ORDER BY " & strOrderBy

			' The ORDER BY text is still appended verbatim, so strOrderBy must parse even though
			' it only orders the rows matching this one ID.
			Using sqCommand As New SqlCommand(strSQL, scConnection)
				sqCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaDataAdapter As New SqlDataAdapter(sqCommand)
					sdaDataAdapter.Fill(dsDataSet, "POD_ReceiptEntry")
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
		End Try

	End Sub

#End Region

#Region " Using a supplied transaction "

	''' <summary>
	''' Populate a dataset with records.
	''' </summary>
	''' <param name="dsDataSet">The dataset to be populated with all records.</param>
	''' <param name="scConnection">Connection to the database</param>
	''' <param name="stTransaction">A valid transaction to the database</param>
	''' <remarks></remarks>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction)

		' No condition is applied here, so every row of the table is read within the transaction.
		Try
			Dim strSQL As String

			' We assemble the SQL over multiple lines with many concatenations to avoid having a continuous 
			' line in the code which would require a lot of horizontal scrolling to read the code.

			' Build the SELECT string
			strSQL = "SELECT " & _
				"[ID], " & _
				"[DBTimeStamp], " & _
				"[StoreID], " & _
				"[LinkID], " & _
				"[ReceiptID], " & _
				"[LineNumber], " & _
				"[EntryType], " & _
				"[EntryID], " & _
				"[ItemTaxID], " & _
				"[OrderNumber], " & _
				"[Description], " & _
				"[UOMID], " & _
				"[Quantity], " & _
				"[QtyInvoiced], " & _
				"[QtyPerUOM], " & _
				"[UnitCost], " & _
				"[LineDiscRate], " & _
				"[UnitCostRMS], " & _
				"[UnitCostInv], " & _
				"[OrderEntryID], " & _
				"[InventoryOfflineID], " & _
				"[Comment], " & _
				"[Correction], " & _
				"[BIDPrice], " & _
				"[SyncGuid] " & _
				"FROM [POD_ReceiptEntry]"

			' stTransaction must have been started on scConnection and still be active; otherwise
			' SqlClient throws when the command runs. Reads inside it see rows the transaction has
			' changed but not yet committed.
			Using sqCommand As New SqlCommand(strSQL, scConnection, stTransaction)

				Using sdaDataAdapter As New SqlDataAdapter(sqCommand)
					sdaDataAdapter.Fill(dsDataSet, "POD_ReceiptEntry")
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Populate a dataset with records sorted by the order by specified.
	''' </summary>
	''' <param name="dsDataSet">The dataset to be populated.</param>
	''' <param name="strOrderBy">A valid expression to put after the ORDER BY clause.</param>
	''' <param name="scConnection">Connection to the database</param>
	''' <param name="stTransaction">A valid transaction to the database</param>
	''' <remarks></remarks>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction)

		Try
			Dim strSQL As String

			' We assemble the SQL over multiple lines with many concatenations to avoid having a continuous 
			' line in the code which would require a lot of horizontal scrolling to read the code.

			' Build the SELECT string
			strSQL = "SELECT " & _
				"[ID], " & _
				"[DBTimeStamp], " & _
				"[StoreID], " & _
				"[LinkID], " & _
				"[ReceiptID], " & _
				"[LineNumber], " & _
				"[EntryType], " & _
				"[EntryID], " & _
				"[ItemTaxID], " & _
				"[OrderNumber], " & _
				"[Description], " & _
				"[UOMID], " & _
				"[Quantity], " & _
				"[QtyInvoiced], " & _
				"[QtyPerUOM], " & _
				"[UnitCost], " & _
				"[LineDiscRate], " & _
				"[UnitCostRMS], " & _
				"[UnitCostInv], " & _
				"[OrderEntryID], " & _
				"[InventoryOfflineID], " & _
				"[Comment], " & _
				"[Correction], " & _
				"[BIDPrice], " & _
				"[SyncGuid] " & _
				"FROM [POD_ReceiptEntry]" & _
				" ORDER BY " & strOrderBy

			Using sqCommand As New SqlCommand(strSQL, scConnection, stTransaction)

				Using sdaDataAdapter As New SqlDataAdapter(sqCommand)
					sdaDataAdapter.Fill(dsDataSet, "POD_ReceiptEntry")
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Populate a dataset with records with optional conditions. Matching fields with parameters are used as condition.
	''' </summary>
	''' <param name="dsDataSet">The dataset to be populated. Will contain all records if no parameters are passed.</param>
	''' <param name="scConnection">Connection to the database</param>
	''' <param name="stTransaction">A valid transaction to the database</param>
	''' <param name="aspParams">params Array of SqlParameters used as conditions</param>
	''' <remarks></remarks>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlClient.SqlParameter())

		Try
			Dim strSQL As String

			' We assemble the SQL over multiple lines with many concatenations to avoid having a continuous 
			' line in the code which would require a lot of horizontal scrolling to read the code.
			Dim psParamStrings As New List(Of String)

			' Build the SELECT string
			strSQL = "SELECT " & _
				"[ID], " & _
				"[DBTimeStamp], " & _
				"[StoreID], " & _
				"[LinkID], " & _
				"[ReceiptID], " & _
				"[LineNumber], " & _
				"[EntryType], " & _
				"[EntryID], " & _
				"[ItemTaxID], " & _
				"[OrderNumber], " & _
				"[Description], " & _
				"[UOMID], " & _
				"[Quantity], " & _
				"[QtyInvoiced], " & _
				"[QtyPerUOM], " & _
				"[UnitCost], " & _
				"[LineDiscRate], " & _
				"[UnitCostRMS], " & _
				"[UnitCostInv], " & _
				"[OrderEntryID], " & _
				"[InventoryOfflineID], " & _
				"[Comment], " & _
				"[Correction], " & _
				"[BIDPrice], " & _
				"[SyncGuid] " & _
				"FROM [POD_ReceiptEntry]"

			' Add the WHERE clause
			For Each spParam As SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Add condition to list
				psParamStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' Add the WHERE condition if any
			If psParamStrings.Count > 0 Then
				strSQL &= " WHERE " & Join(psParamStrings.ToArray, " AND ")
			End If

			' stTransaction must belong to scConnection and still be active, or SqlClient throws
			' when the command runs.
			Using sqCommand As New SqlCommand(strSQL, scConnection, stTransaction)

				' Add parameters for the Where condition
				sqCommand.Parameters.AddRange(aspParams)

				Using sdaDataAdapter As New SqlDataAdapter(sqCommand)
					sdaDataAdapter.Fill(dsDataSet, "POD_ReceiptEntry")
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Populate a dataset with records sorted by the order by specified.
	''' </summary>
	''' <param name="dsDataSet">The dataset to be populated.</param>
	''' <param name="strOrderBy">A valid expression to put after the ORDER BY clause.</param>
	''' <param name="scConnection">Connection to the database</param>
	''' <param name="stTransaction">A valid transaction to the database</param>
	''' <param name="aspParams">params Array of SqlParameters used as conditions</param>
	''' <remarks></remarks>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlClient.SqlParameter())

		Try
			Dim strSQL As String

			' We assemble the SQL over multiple lines with many concatenations to avoid having a continuous 
			' line in the code which would require a lot of horizontal scrolling to read the code.
			Dim psParamStrings As New List(Of String)

			' Build the SELECT string
			strSQL = "SELECT " & _
				"[ID], " & _
				"[DBTimeStamp], " & _
				"[StoreID], " & _
				"[LinkID], " & _
				"[ReceiptID], " & _
				"[LineNumber], " & _
				"[EntryType], " & _
				"[EntryID], " & _
				"[ItemTaxID], " & _
				"[OrderNumber], " & _
				"[Description], " & _
				"[UOMID], " & _
				"[Quantity], " & _
				"[QtyInvoiced], " & _
				"[QtyPerUOM], " & _
				"[UnitCost], " & _
				"[LineDiscRate], " & _
				"[UnitCostRMS], " & _
				"[UnitCostInv], " & _
				"[OrderEntryID], " & _
				"[InventoryOfflineID], " & _
				"[Comment], " & _
				"[Correction], " & _
				"[BIDPrice], " & _
				"[SyncGuid] " & _
				"FROM [POD_ReceiptEntry]"

			' Add the WHERE clause
			For Each spParam As SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Add condition to list
				psParamStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' Add the WHERE condition if any
			If psParamStrings.Count > 0 Then
				strSQL &= " WHERE " & Join(psParamStrings.ToArray, " AND ")
			End If

			' Add the ORDER BY clause
			strSQL &= " ORDER BY " & strOrderBy

			' strOrderBy is appended verbatim after the WHERE clause and must be a complete valid
			' expression.
			Using sqCommand As New SqlCommand(strSQL, scConnection, stTransaction)

				' Add parameters for the Where condition
				sqCommand.Parameters.AddRange(aspParams)

				Using sdaDataAdapter As New SqlDataAdapter(sqCommand)
					sdaDataAdapter.Fill(dsDataSet, "POD_ReceiptEntry")
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Populate a dataset with records with optional conditions. Matching fields with parameters are used as condition.
	''' Parameters using strings with use the LIKE clause, otherwise the equals condition is used.
	''' </summary>
	''' <param name="dsDataSet">The dataset to be populated. Will contain all records if no parameters are passed.</param>
	''' <param name="scConnection">Connection to the database</param>
	''' <param name="stTransaction">A valid transaction to the database</param>
	''' <param name="aspParams">params Array of SqlParameters used as conditions</param>
	''' <remarks></remarks>
	Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

		Try
			Dim strSQL As String

			' We assemble the SQL over multiple lines with many concatenations to avoid having a continuous 
			' line in the code which would require a lot of horizontal scrolling to read the code.
			Dim psParamStrings As New List(Of String)

			' Build the SELECT string
			strSQL = "SELECT " & _
				"[ID], " & _
				"[DBTimeStamp], " & _
				"[StoreID], " & _
				"[LinkID], " & _
				"[ReceiptID], " & _
				"[LineNumber], " & _
				"[EntryType], " & _
				"[EntryID], " & _
				"[ItemTaxID], " & _
				"[OrderNumber], " & _
				"[Description], " & _
				"[UOMID], " & _
				"[Quantity], " & _
				"[QtyInvoiced], " & _
				"[QtyPerUOM], " & _
				"[UnitCost], " & _
				"[LineDiscRate], " & _
				"[UnitCostRMS], " & _
				"[UnitCostInv], " & _
				"[OrderEntryID], " & _
				"[InventoryOfflineID], " & _
				"[Comment], " & _
				"[Correction], " & _
				"[BIDPrice], " & _
				"[SyncGuid] " & _
				"FROM [POD_ReceiptEntry]"

			' Add the WHERE clause
			For Each spParam As SqlParameter In aspParams
				' Same LIKE rule as FillLike: String values need caller-supplied wildcards, all
				' other values use "=".
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' For string type, use LIKE
				If TypeOf spParam.Value Is String Then
					' Add condition to list
					psParamStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Add condition to list
					psParamStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' Add the WHERE condition if any
			If psParamStrings.Count > 0 Then
				strSQL &= " WHERE " & Join(psParamStrings.ToArray, " AND ")
			End If

			Using sqCommand As New SqlCommand(strSQL, scConnection, stTransaction)

				' Add parameters for the Where condition
				sqCommand.Parameters.AddRange(aspParams)

				Using sdaDataAdapter As New SqlDataAdapter(sqCommand)
					sdaDataAdapter.Fill(dsDataSet, "POD_ReceiptEntry")
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Populate a dataset with records sorted by the order by specified.
	''' Parameters using strings with use the LIKE clause, otherwise the equals condition is used.
	''' </summary>
	''' <param name="dsDataSet">The dataset to be populated. Will contain all records if no parameters are passed.</param>
	''' <param name="strOrderBy">A valid expression to put after the ORDER BY clause.</param>
	''' <param name="scConnection">Connection to the database</param>
	''' <param name="stTransaction">A valid transaction to the database</param>
	''' <param name="aspParams">params Array of SqlParameters used as conditions</param>
	''' <remarks></remarks>
	Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

		Try
			Dim strSQL As String

			' We assemble the SQL over multiple lines with many concatenations to avoid having a continuous 
			' line in the code which would require a lot of horizontal scrolling to read the code.
			Dim psParamStrings As New List(Of String)

			' Build the SELECT string
			strSQL = "SELECT " & _
				"[ID], " & _
				"[DBTimeStamp], " & _
				"[StoreID], " & _
				"[LinkID], " & _
				"[ReceiptID], " & _
				"[LineNumber], " & _
				"[EntryType], " & _
				"[EntryID], " & _
				"[ItemTaxID], " & _
				"[OrderNumber], " & _
				"[Description], " & _
				"[UOMID], " & _
				"[Quantity], " & _
				"[QtyInvoiced], " & _
				"[QtyPerUOM], " & _
				"[UnitCost], " & _
				"[LineDiscRate], " & _
				"[UnitCostRMS], " & _
				"[UnitCostInv], " & _
				"[OrderEntryID], " & _
				"[InventoryOfflineID], " & _
				"[Comment], " & _
				"[Correction], " & _
				"[BIDPrice], " & _
				"[SyncGuid] " & _
				"FROM [POD_ReceiptEntry]"

			' Add the WHERE clause
			For Each spParam As SqlParameter In aspParams
				' Same LIKE rule as FillLike: String values need caller-supplied wildcards, all
				' other values use "=".
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' For string type, use LIKE
				If TypeOf spParam.Value Is String Then
					' Add condition to list
					psParamStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Add condition to list
					psParamStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' Add the WHERE condition if any
			If psParamStrings.Count > 0 Then
				strSQL &= " WHERE " & Join(psParamStrings.ToArray, " AND ")
			End If

			' Add the ORDER BY clause
			strSQL &= " ORDER BY " & strOrderBy

			' strOrderBy is appended verbatim after the WHERE clause and must be a complete valid
			' expression.
			Using sqCommand As New SqlCommand(strSQL, scConnection, stTransaction)

				' Add parameters for the Where condition
				sqCommand.Parameters.AddRange(aspParams)

				Using sdaDataAdapter As New SqlDataAdapter(sqCommand)
					sdaDataAdapter.Fill(dsDataSet, "POD_ReceiptEntry")
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
		End Try

	End Sub

	' By Primary Key

	''' <summary>
	''' Populate a dataset with a record by primary key, showing all the fields.
	''' </summary>
	''' <param name="dsDataSet">The dataset to be populated.</param>
	''' <param name="scConnection">Connection to the database</param>
	''' <param name="stTransaction">A valid transaction to the database</param>
	''' <param name="intID">Primary Key for the data</param>
	''' <remarks></remarks>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer)

		Try
			Dim strSQL As String

			' We assemble the SQL over multiple lines with many concatenations to avoid having a continuous 
			' line in the code which would require a lot of horizontal scrolling to read the code.
			strSQL = "SELECT " & _
				"[ID], " & _
				"[DBTimeStamp], " & _
				"[StoreID], " & _
				"[LinkID], " & _
				"[ReceiptID], " & _
				"[LineNumber], " & _
				"[EntryType], " & _
				"[EntryID], " & _
				"[ItemTaxID], " & _
				"[OrderNumber], " & _
				"[Description], " & _
				"[UOMID], " & _
				"[Quantity], " & _
				"[QtyInvoiced], " & _
				"[QtyPerUOM], " & _
				"[UnitCost], " & _
				"[LineDiscRate], " & _
				"[UnitCostRMS], " & _
				"[UnitCostInv], " & _
				"[OrderEntryID], " & _
				"[InventoryOfflineID], " & _
				"[Comment], " & _
				"[Correction], " & _
				"[BIDPrice], " & _
				"[SyncGuid] " & _
				"FROM [POD_ReceiptEntry] WHERE [ID] = @ID"

			' stTransaction must belong to scConnection and still be active; the row is read
			' inside that transaction.
			Using sqCommand As New SqlCommand(strSQL, scConnection, stTransaction)

				sqCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaDataAdapter As New SqlDataAdapter(sqCommand)
					sdaDataAdapter.Fill(dsDataSet, "POD_ReceiptEntry")
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
		End Try

	End Sub

#End Region

#End Region

#Region " DELETE "

#Region " Using an open connection "

	''' <summary>
	''' Deletes records that matches the primary key.
	''' </summary>
	''' <param name="intID">Primary Key of the record</param>
	''' <remarks></remarks>
	Friend Shared Sub Delete(ByVal intID As Integer)

		' Delete uses its own connection from g_strConnectionString, so it never joins a caller's
		' transaction: the delete commits on its own, is not undone if the caller rolls back, and
		' may wait on locks an open caller transaction holds on the same rows.
		Try
			Dim strSQL As String

			' We assemble the SQL over multiple lines with many concatenations to avoid having a continuous 
			' line in the code which would require a lot of horizontal scrolling to read the code.
			strSQL = "DELETE FROM [POD_ReceiptEntry] WHERE [ID] = @ID"

			' Did not use the connection merely because, you'll be opening 1 record, you might as well 
			' just open and close 1 connection. No point in having more arguments on this procedure.
			Using sqConnection As New SqlClient.SqlConnection(g_strConnectionString)

				' Important! You have to open the connection yourself
				sqConnection.Open()

				Using sqCommand As New SqlCommand(strSQL, sqConnection)

					sqCommand.Parameters.AddWithValue("@ID", intID)
					' An ID with no matching row deletes nothing and raises no error; the affected
					' row count returned here is discarded.
					sqCommand.ExecuteNonQuery()

				End Using

				' This closure is what you have to make sure happens once, you've used the connection. 
				sqConnection.Close()
			End Using

		Catch ex As ThreadAbortException
			' Listed before the general Catch so a thread abort propagates unwrapped.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOD_ReceiptEntry.Delete: Error deleting data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Deletes records that matches the parameters.
	''' </summary>
	''' <param name="aspParams">params Array of SqlParameters used as condition</param>
	''' <remarks></remarks>
	Friend Shared Sub Delete(ByVal ParamArray aspParams() As SqlClient.SqlParameter)

		Try
			Dim strSQL As String

			' We assemble the SQL over multiple lines with many concatenations to avoid having a continuous 
			' line in the code which would require a lot of horizontal scrolling to read the code.
			Dim psParamStrings As New List(Of String)

			' Build the DELETE string
			strSQL = "DELETE FROM [POD_ReceiptEntry]"

			' With no parameters the statement keeps no WHERE clause and deletes every row in
			' POD_ReceiptEntry.
			Using sqConnection As New SqlClient.SqlConnection(g_strConnectionString)

				' Important! You have to open the connection yourself
				sqConnection.Open()

				' Add the WHERE clause
				For Each spParam As SqlParameter In aspParams
					' The name check runs after the connection is opened; a rejected name still
					' lets End Using close the connection, and the message reaches the caller
					' wrapped by the Catch below.
					If spParam.ParameterName.StartsWith("@") = False Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					End If

					' Add condition to list
					psParamStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				Next

				' Add the WHERE condition if any
				If psParamStrings.Count > 0 Then
					strSQL &= " WHERE " & Join(psParamStrings.ToArray, " AND ")
				End If

				Using sqCommand As New SqlCommand(strSQL, sqConnection)

					' Add parameters for the Where condition
					sqCommand.Parameters.AddRange(aspParams)
					' The same ownership rule as in Fill applies: these parameter objects stay
					' attached to this command and cannot be passed into another call.
					sqCommand.ExecuteNonQuery()

				End Using

				' This closure is what you have to make sure happens once, you've used the connection. 
				sqConnection.Close()
			End Using

		Catch ex As ThreadAbortException
			' Listed before the general Catch so a thread abort propagates unwrapped.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOD_ReceiptEntry.Delete: Error deleting data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
		End Try

	End Sub

#End Region

#End Region

End Class
