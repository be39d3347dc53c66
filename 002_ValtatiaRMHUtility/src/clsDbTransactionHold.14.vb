Partial Friend NotInheritable Class clsDbTransactionHold
	Private Const mc_strTableName As String = "TransactionHold"
	#Region "Query methods"
		''' <summary>Fills a table with records that meet the specified criteria, sorted as specified.</summary>
		''' <param name="dsDataSet">The dataset to fill.</param>
		''' <param name="strOrderBy">The sort statement to append to the query to apply to the result set (i.e.: "SomeColumn DESC")</param>
		''' <param name="scConnection">The SQL connection to use when filling the table.</param>
		''' <param name="intID">The unique ID number of the record to load.</param>
		''' <remarks>This function is called in cases where the application needs to 
		''' modify and persist some or all of the records in a table.  DataSet.WriteXml 
		''' and DataSet.ReadXml may be used to persist a DataSet to disk, but persisting 
		''' changes to the data source requires this type of method.</remarks>
		Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, _
		 ByVal scConnection As SqlClient.SqlConnection, _
		 ByVal intID As Integer)

			Try
				' SQL Server cannot take a column list as a parameter, so strOrderBy is inserted
				' into the text as written. It must be a valid ORDER BY list such as
				' "TransactionTime DESC". An empty string leaves a bare ORDER BY and the query
				' fails.
				Dim strQuery As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold] WHERE [ID] = @ID ORDER BY " & strOrderBy
				' No transaction is given to this command, so scConnection must not have a pending
				' local transaction. SqlClient rejects a command that lacks the connection's open
				' transaction.
				Using sccCommand As New SqlClient.SqlCommand(strQuery, scConnection)
					sccCommand.Parameters.AddWithValue("@ID", intID)

					Using sdaAdapter As New SqlClient.SqlDataAdapter(sccCommand)
						' SqlDataAdapter.Fill opens scConnection if it is closed and closes it
						' again afterwards, and it leaves an already open connection open. Rows go
						' into the table named mc_strTableName. If that table has a primary key, a
						' row with a matching key is refreshed rather than added twice.
						sdaAdapter.Fill(dsDataSet, mc_strTableName)
					End Using ' sdaAdapter 
				End Using ' sccCommand
			Catch excError As Threading.ThreadAbortException
				' Rethrown unwrapped so that thread shutdown is not reported as a data error by
				' the general handler below.
				Throw
			Catch excError As Exception
				' Every other failure is wrapped with the table name. The original exception stays
				' in InnerException for callers that need the SQL error details.
				Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table """ & mc_strTableName & """: " & excError.Message, excError)
			End Try

		End Sub ' FillSort

		''' <summary>Fills a table with all records.  It is expected to persist
		''' modifications to the DataSet, so it does not limit the set of
		''' columns retrieved to only those that will be displayed.  This
		''' method includes the primary key column to simplify persisting modifications.</summary>
		''' <param name="dsDataSet">The dataset to fill.</param>
		''' <param name="scConnection">The SQL connection to use when filling the table.</param>
		''' <remarks>This function is called in cases where the application needs to 
		''' modify and persist some or all of the records in a table.  DataSet.WriteXml 
		''' and DataSet.ReadXml may be used to persist a DataSet to disk, but persisting 
		''' changes to the data source requires this type of method.</remarks>
		Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction)
			Try
				' Every column is selected, including ID, so the loaded rows can be edited and
				' matched back to the database by key.
				Dim strQuery As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"
				' stTransaction may be Nothing. When scConnection has an open local transaction,
				' that transaction must be passed here or the command is rejected.
				Using sccCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(sccCommand)
						sdaAdapter.Fill(dsDataSet, mc_strTableName)
					End Using ' sdaAdapter 
				End Using ' sccCommand
			Catch excError As Threading.ThreadAbortException
				Throw
			Catch excError As Exception
				Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table """ & mc_strTableName & """: " & excError.Message, excError)
			End Try

		End Sub ' Fill

		''' <summary>Fills a table with all records.  This Fill method allows
		''' the caller to specify sorting of the results.  Additionally, this method
		''' retrieves a minimal set of fields (the primary key and those that are displayed)
		''' since it is intented to populate a list from which the user will select a single
		''' record for full display.</summary>
		''' <param name="dsDataSet">The dataset to fill.</param>
		''' <param name="strOrderBy">The sort statement to append to the query to apply to the result set (i.e.: "SomeColumn DESC")</param>
		''' <param name="scConnection">The SQL connection to use when filling the table.</param>
		Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction)
			Try
				' The column list is the same in every load, so all overloads give the table the
				' same shape. Adding or removing a column means changing every query and the typed
				' table together.
				Dim strQuery As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold] ORDER BY " & strOrderBy
				Using sccCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(sccCommand)
						sdaAdapter.Fill(dsDataSet, mc_strTableName)
					End Using ' sdaAdapter 
				End Using ' sccCommand
			Catch excError As Threading.ThreadAbortException
				Throw
			Catch excError As Exception
				Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table """ & mc_strTableName & """: " & excError.Message, excError)
			End Try

		End Sub ' FillSort

		''' <summary>Fills a table with records that meet the specified criteria.</summary>
		''' <param name="dsDataSet">The dataset to fill.</param>
		''' <param name="scConnection">The SQL connection to use when filling the table.</param>
		''' <remarks>This function is called in cases where the application will only
		''' need to display data in a read-only grid.  If modifications to the data need to be persisted, then
		''' one of the other overloads of this function must be used.</remarks>
		Friend Shared Sub Fill(ByVal dsDataSet As DataSet, _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ByVal ParamArray aspParams() As SqlClient.SqlParameter)
			Try
				Dim strQuery As String
				Dim aconWhere As New List(Of String)
				strQuery = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"
				' Each parameter name doubles as the column name, so "@StoreID" becomes "[StoreID]
				' = @StoreID". A name without the leading '@' is rejected before any SQL is sent.
				For Each spParam As SqlClient.SqlParameter In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					Else
						' Trim removes '@' from both ends of the name, and the remaining text is
						' used as the bracketed column name.
						aconWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
					End If
				Next

				If aconWhere.Count > 0 Then
					' With parameters @StoreID and @CustomerID the query ends in " WHERE [StoreID]
					' = @StoreID AND [CustomerID] = @CustomerID". With no parameters no WHERE is
					' added and every row in the table is loaded.
					strQuery &= " WHERE " & Join(aconWhere.ToArray, " AND ")
				End If

				Using sccCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
					' A SqlParameter can belong to only one command's collection. Callers must
					' pass new parameter objects on each call rather than reuse ones already given
					' to another command.
					sccCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(sccCommand)
						sdaAdapter.Fill(dsDataSet, mc_strTableName)
					End Using ' sdaAdapter 
				End Using ' sccCommand

			Catch excError As Threading.ThreadAbortException
				Throw
			Catch excError As Exception
				Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table """ & mc_strTableName & """: " & excError.Message, excError)
			End Try

		End Sub ' Fill

		''' <summary>
		''' Fills the table with the rows whose columns equal every given parameter value, sorted by
		''' strOrderBy. Parameter names map to column names as in the unsorted overload.
		''' </summary>
		Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, _
			 ByVal scConnection As SqlClient.SqlConnection, _
			 ByVal stTransaction As SqlClient.SqlTransaction, _
			ByVal ParamArray aspParams() As SqlClient.SqlParameter)
			Try
				Dim strQuery As String
				Dim aconWhere As New List(Of String)
				strQuery = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"
				For Each spParam As SqlClient.SqlParameter In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					Else
						aconWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
					End If
				Next

				If aconWhere.Count > 0 Then
					strQuery &= " WHERE " & Join(aconWhere.ToArray, " AND ")
				End If
				' ORDER BY has to follow the WHERE clause, so the sort is appended only after all
				' conditions are in place. strOrderBy is inserted as written and must not be
				' empty.
				strQuery &= " ORDER BY " & strOrderBy

				Using sccCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
					sccCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(sccCommand)
						sdaAdapter.Fill(dsDataSet, mc_strTableName)
					End Using ' sdaAdapter 
				End Using ' sccCommand

			Catch excError As Threading.ThreadAbortException
				Throw
			Catch excError As Exception
				Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table """ & mc_strTableName & """: " & excError.Message, excError)
			End Try

		End Sub ' FillSort

		''' <summary>Fills a table with records that meet the specified criteria.</summary>
		''' <param name="dsDataSet">The dataset to fill.</param>
		''' <param name="scConnection">The SQL connection to use when filling the table.</param>
		''' <remarks>This function is called in cases where the application will only
		''' need to display data in a read-only grid.  If modifications to the data need to be persisted, then
		''' one of the other overloads of this function must be used.</remarks>
		Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ByVal ParamArray aspParams() As SqlClient.SqlParameter)
			' Builds the same conditions as Fill, except that string values are compared with
			' LIKE. Callers put the SQL wildcards into the value themselves.
			Try
				Dim strQuery As String
				Dim aconWhere As New List(Of String)
				strQuery = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"
				For Each spParam As SqlClient.SqlParameter In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					Else
						If TypeOf spParam.Value Is String Then
							' For example, @HoldComment with the value "Layaway%" becomes
							' "[HoldComment] LIKE @HoldComment" and matches every comment starting
							' with "Layaway". Any % or _ in the text is treated as a wildcard, and
							' a '[' starts a character class.
							aconWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
						Else
							' Values of any other type keep plain equality, so numeric and date
							' columns still match exactly.
							aconWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
						End If
					End If
				Next

				If aconWhere.Count > 0 Then
					strQuery &= " WHERE " & Join(aconWhere.ToArray, " AND ")
				End If

				' Passing an empty parameter list loads every row, the same as the unfiltered
				' Fill.
				Using sccCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
					sccCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(sccCommand)
						sdaAdapter.Fill(dsDataSet, mc_strTableName)
					End Using ' sdaAdapter 
				End Using ' sccCommand

			Catch excError As Threading.ThreadAbortException
				Throw
			Catch excError As Exception
				Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table """ & mc_strTableName & """: " & excError.Message, excError)
			End Try

		End Sub ' FillLike

		''' <summary>
		''' Same conditions as FillLike, with strOrderBy appended after the WHERE clause. strOrderBy
		''' must be a valid, non-empty ORDER BY list.
		''' </summary>
		Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, _
			 ByVal scConnection As SqlClient.SqlConnection, _
			 ByVal stTransaction As SqlClient.SqlTransaction, _
			 ByVal ParamArray aspParams() As SqlClient.SqlParameter)
			Try
				Dim strQuery As String
				Dim aconWhere As New List(Of String)
				strQuery = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"
				For Each spParam As SqlClient.SqlParameter In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					Else
						If TypeOf spParam.Value Is String Then
							aconWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
						Else
							aconWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
						End If
					End If
				Next

				If aconWhere.Count > 0 Then
					strQuery &= " WHERE " & Join(aconWhere.ToArray, " AND ")
				End If
				strQuery &= " ORDER BY " & strOrderBy

				Using sccCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
					sccCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(sccCommand)
						sdaAdapter.Fill(dsDataSet, mc_strTableName)
					End Using ' sdaAdapter 
				End Using ' sccCommand

			Catch excError As Threading.ThreadAbortException
				Throw
			Catch excError As Exception
				Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table """ & mc_strTableName & """: " & excError.Message, excError)
			End Try

		End Sub ' FillLikeSort

		''' <summary>Fills a table with one specific record.</summary>
		''' <param name="dsDataSet">The dataset to fill.</param>
		''' <param name="scConnection">The SQL connection to use when filling the table.</param>
		Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer)
			' Loads the single record with this primary key. If no record has it, no row is added
			' and no error is raised.
			Try
				Dim strQuery As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold] " & _
				 "WHERE [ID] = @ID"
				Using sccCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
					sccCommand.Parameters.AddWithValue("@ID", intID)

					Using sdaAdapter As New SqlClient.SqlDataAdapter(sccCommand)
						sdaAdapter.Fill(dsDataSet, mc_strTableName)
					End Using ' sdaAdapter 
				End Using ' sccCommand

			Catch excError As Threading.ThreadAbortException
				' Happens when the thread is signalled to close.
				' This is normally due to the application terminating before the 
				' thread has finished.

				Throw
			Catch excError As Exception
				Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table """ & mc_strTableName & """: " & excError.Message, excError)
			End Try
		End Sub ' Fill

#End Region

#Region "Delete methods"
		''' <summary>
		''' Deletes the record from the table with a specific primary key.
		''' </summary>
		''' <param name="intID">The unique ID number of the record to delete.</param>
		Friend Shared Sub Delete(ByVal intID As Integer)

			' This overload opens its own connection from g_strConnectionString. The delete
			' therefore commits on its own and is not rolled back by any transaction the caller
			' holds.
			Try
				Dim strQuery As String = "DELETE FROM [TransactionHold] " & _
				 "WHERE [ID] = @ID"

				'Store the connection string
				Dim sstrConnect As String = g_strConnectionString

				Using scConnection As New SqlClient.SqlConnection(sstrConnect)
					scConnection.Open()

					Using sccCommand As New SqlClient.SqlCommand(strQuery, scConnection)
						sccCommand.Parameters.AddWithValue("@ID", intID)

						' Deleting an ID that does not exist affects zero rows and raises no
						' error.
						sccCommand.ExecuteNonQuery()

					End Using ' sccCommand
					scConnection.Close()
				End Using ' scConnection
			Catch excError As Threading.ThreadAbortException
				Throw
			Catch excError As Exception
				Throw New ApplicationException("clsDbTransactionHold.Delete: Error deleting data from table """ & mc_strTableName & """: " & excError.Message, excError)
			End Try

		End Sub ' Delete

		''' <summary>Deletes zero or more records from the table with
		''' the specified values.  Since this particular parameter set does 
		''' not include the primary key field, the number of records affected 
		''' by this method may not be 0 or 1.</summary>
		''' <param name="aspParams">The parameters to append to the where clause.</param>
		''' <remarks>The number of parameters must match the number of columns in this
		''' particular parameter set.  Additionally, the parameter name must be spelled
		''' the same as the corresponding database column, except that the parameter
		''' name also begins with the '@' symbol.  When called, each parameter in the 
		''' array belongs to this parameter set, is not NULL (Nothing in VB.NET), and
		''' has a value appropriate for the column.
		''' This function is often called when an administrator wishes to delete a group
		''' of records with a particular value in a column.  For instance, this
		''' function could be called to delete all records with StatusID of 4.</remarks>
		Friend Shared Sub Delete(ByVal ParamArray aspParams() As SqlClient.SqlParameter)
			Try
				Dim strQuery As String
				Dim aconWhere As New List(Of String)
				strQuery = "DELETE FROM [TransactionHold]"

				' The connection is opened before the parameter names are checked. A bad name
				' throws inside the Using block, so the connection is still disposed.
				Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
					scConnection.Open()

					For Each spParam As SqlClient.SqlParameter In aspParams
						If Not spParam.ParameterName.StartsWith("@") Then
							Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
						Else
							aconWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
						End If
					Next

					If aconWhere.Count > 0 Then
						' With no parameters no WHERE clause is added, and the statement deletes
						' every row in TransactionHold.
						strQuery &= " WHERE " & Join(aconWhere.ToArray, " AND ")
					End If

					Using sccCommand As New SqlClient.SqlCommand(strQuery, scConnection)
						' These parameter objects become owned by this command, so callers must
						' not pass the same objects to another command afterwards.
						sccCommand.Parameters.AddRange(aspParams)

						sccCommand.ExecuteNonQuery()

					End Using ' sccCommand
					scConnection.Close()
				End Using ' scConnection
			Catch excError As Threading.ThreadAbortException
				Throw
			Catch excError As Exception
				Throw New ApplicationException("clsDbTransactionHold.Delete: Error deleting data from table """ & mc_strTableName & """: " & excError.Message, excError)
			End Try

		End Sub ' Delete


		''' <summary>
		''' Deletes the record from the table with a specific primary key.
		''' </summary>
		''' <param name="scConnection">The SQL connection to use when deleting from the table.</param>
		''' <param name="intID">The unique ID number of the record to delete.</param>
		''' <remarks>
		''' This function is typically used in the following scenarios:
		''' 1. Use this function to delete single records without having to return all records (i.e. Fill)
		''' 2. Use this function to delete groups of records passing only the scConnection
		'''		parameter in a transaction.
		''' </remarks>
		Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer)
			' scConnection must already be open, because ExecuteNonQuery does not open it. It must
			' also have no pending local transaction; the overload taking stTransaction covers
			' that case.
			Try
				Dim strQuery As String = "DELETE FROM [TransactionHold] " & _
				 "WHERE [ID] = @ID"

				Using sccCommand As New SqlClient.SqlCommand(strQuery, scConnection)
					sccCommand.Parameters.AddWithValue("@ID", intID)

					sccCommand.ExecuteNonQuery()

				End Using ' sccCommand
			Catch excError As Threading.ThreadAbortException
				Throw
			Catch excError As Exception
				Throw New ApplicationException("clsDbTransactionHold.Delete: Error deleting data from table """ & mc_strTableName & """: " & excError.Message, excError)
			End Try

		End Sub ' Delete


		''' <summary>Deletes zero or more records from the table with
		''' the specified values.  Since this particular parameter set does 
		''' not include the primary key field, the number of records affected 
		''' by this method may not be 0 or 1.</summary>
		''' <param name="scConnection">The SQL connection to use when deleting from the table.</param>
		''' <param name="aspParams">The parameters to append to the where clause.</param>
		''' <remarks>The number of parameters must match the number of columns in this
		''' particular parameter set.  Additionally, the parameter name must be spelled
		''' the same as the corresponding database column, except that the parameter
		''' name also begins with the '@' symbol.  When called, each parameter in the 
		''' array belongs to this parameter set, is not NULL (Nothing in VB.NET), and
		''' has a value appropriate for the column.
		''' This function is often called when an administrator wishes to delete a group
		''' of records with a particular value in a column.  For instance, this
		''' function could be called to delete all records with StatusID of 4.
		''' </remarks>
		Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
			' scConnection must already be open and must have no pending local transaction, as
			' with the single-record overload above.
			Try
				Dim strQuery As String
				Dim aconWhere As New List(Of String)
				strQuery = "DELETE FROM [TransactionHold]"

				For Each spParam As SqlClient.SqlParameter In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					Else
						aconWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
					End If
				Next

				' An empty parameter list leaves the statement without a WHERE clause, so every
				' row in the table is deleted.
				If aconWhere.Count > 0 Then
					strQuery &= " WHERE " & Join(aconWhere.ToArray, " AND ")
				End If

				Using sccCommand As New SqlClient.SqlCommand(strQuery, scConnection)
					sccCommand.Parameters.AddRange(aspParams)

					sccCommand.ExecuteNonQuery()

				End Using ' sccCommand
			Catch excError As Threading.ThreadAbortException
				Throw
			Catch excError As Exception
				Throw New ApplicationException("clsDbTransactionHold.Delete: Error deleting data from table """ & mc_strTableName & """: " & excError.Message, excError)
			End Try

		End Sub ' Delete


		''' <summary>
		''' Deletes the record from the table with a specific primary key.
		''' </summary>
		''' <param name="scConnection">The SQL connection to use when deleting from the table.</param>
		''' <param name="stTransaction">The transaction in the scope of which to delete the record.</param>
		''' <param name="intID">The unique ID number of the record to delete.</param>
		''' <remarks>
		''' This function is typically used in the following scenarios:
		''' 1. When deleting a single record, but the operation is part of a transaction.
		''' 2. To delete a group of records in a transaction, passing only the scConnection 
		'''		and stTransaction parameters.
		''' </remarks>
		Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer)
			' stTransaction must belong to scConnection. The delete takes effect only when the
			' caller commits it and is undone on rollback.
			Try
				Dim strQuery As String = "DELETE FROM [TransactionHold] " & _
				 "WHERE [ID] = @ID"

				Using sccCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
					sccCommand.Parameters.AddWithValue("@ID", intID)

					sccCommand.ExecuteNonQuery()

				End Using ' sccCommand
			Catch excError As Threading.ThreadAbortException
				Throw
			Catch excError As Exception
				Throw New ApplicationException("clsDbTransactionHold.Delete: Error deleting data from table """ & mc_strTableName & """: " & excError.Message, excError)
			End Try

		End Sub ' Delete

		''' <summary>Deletes zero or more records from the table with
		''' the specified values.  Since this particular parameter set does 
		''' not include the primary key field, the number of records affected 
		''' by this method may not be 0 or 1.</summary>
		''' <param name="scConnection">The SQL connection to use when deleting from the table.</param>
		''' <param name="stTransaction">The transaction in the scope of which to delete the record(s).</param>
		''' <param name="aspParams">The parameters to append to the where clause.</param>
		''' <remarks>The number of parameters must match the number of columns in this
		''' particular parameter set.  Additionally, the parameter name must be spelled
		''' the same as the corresponding database column, except that the parameter
		''' name also begins with the '@' symbol.  When called, each parameter in the 
		''' array belongs to this parameter set, is not NULL (Nothing in VB.NET), and
		''' has a value appropriate for the column.
		''' This function is often called when an administrator wishes to delete a single, 
		''' group of records with a particular value in a column.  For instance, this
		''' function could be called to delete all records with StoreID of 4, but only if
		''' all can be deleted in the context of a transaction.</remarks>
		Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
			' Runs inside the caller's transaction, so all matching rows are removed together on
			' commit or none on rollback.
			Try
				Dim strQuery As String
				Dim aconWhere As New List(Of String)
				strQuery = "DELETE FROM [TransactionHold]"

				For Each spParam As SqlClient.SqlParameter In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					Else
						aconWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
					End If
				Next

				' An empty parameter list still deletes every row. Inside the transaction, a
				' rollback restores them.
				If aconWhere.Count > 0 Then
					strQuery &= " WHERE " & Join(aconWhere.ToArray, " AND ")
				End If

				Using sccCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
					sccCommand.Parameters.AddRange(aspParams)

					sccCommand.ExecuteNonQuery()

				End Using ' sccCommand
			Catch excError As Threading.ThreadAbortException
				Throw
			Catch excError As Exception
				Throw New ApplicationException("clsDbTransactionHold.Delete: Error deleting data from table """ & mc_strTableName & """: " & excError.Message, excError)
			End Try

		End Sub ' Delete


#End Region


	Partial Friend Class clsDtTransactionHold
		Inherits TypedTableBase(Of clsDbTransactionHold.clsDrTransactionHold)

		''' <summary>
		''' One field for each column selected by the queries above, named and ordered as in the
		''' SELECT list.
		''' </summary>
		Private m_dcID As DataColumn
		Private m_dcStoreID As DataColumn
		Private m_dcTransactionType As DataColumn
		Private m_dcHoldComment As DataColumn
		Private m_dcRecallID As DataColumn
		Private m_dcComment As DataColumn
		Private m_dcPriceLevel As DataColumn
		Private m_dcDiscountMethod As DataColumn
		Private m_dcDiscountPercent As DataColumn
		Private m_dcTaxable As DataColumn
		Private m_dcCustomerID As DataColumn
		Private m_dcDeltaDeposit As DataColumn
		Private m_dcDepositOverride As DataColumn
		Private m_dcDepositPrevious As DataColumn
		Private m_dcPaymentsPrevious As DataColumn
		Private m_dcTaxPrevious As DataColumn
		Private m_dcSalesRepID As DataColumn
		Private m_dcShipToID As DataColumn
		Private m_dcTransactionTime As DataColumn
		Private m_dcExpirationOrDueDate As DataColumn
		Private m_dcReturnMode As DataColumn
		Private m_dcReferenceNumber As DataColumn
		Private m_dcShippingChargePurchased As DataColumn
		Private m_dcShippingChargeOverride As DataColumn
		Private m_dcShippingServiceID As DataColumn
		Private m_dcShippingTrackingNumber As DataColumn
		Private m_dcShippingNotes As DataColumn
		Private m_dcDBTimeStamp As DataColumn
		Private m_dcReasonCodeID As DataColumn
		Private m_dcExchangeID As DataColumn
		Private m_dcChannelType As DataColumn
		Private m_dcDefaultDiscountReasonCodeID As DataColumn
		Private m_dcDefaultReturnReasonCodeID As DataColumn
		Private m_dcDefaultTaxChangeReasonCodeID As DataColumn
		Private m_dcBatchNumber As DataColumn
		Private m_dcSyncGuid As DataColumn

		Public Event TransactionHoldRowChanging As TransactionHoldRowChangeEventHandler
		Public Event TransactionHoldRowChanged As TransactionHoldRowChangeEventHandler
		Public Event TransactionHoldRowDeleting As TransactionHoldRowChangeEventHandler
		Public Event TransactionHoldRowDeleted As TransactionHoldRowChangeEventHandler

		''' <summary>
		''' TableName is set to mc_strTableName, the same name the Fill methods pass to
		''' SqlDataAdapter.Fill. An instance added to a DataSet therefore receives those rows.
		''' </summary>
		Public Sub New()
			MyBase.New()
			Me.TableName = mc_strTableName
			' BeginInit and EndInit bracket InitClass so that the table's setup is applied as one
			' initialization rather than column by column.
			Me.BeginInit()
			Me.InitClass()
			Me.EndInit()
		End Sub

	End Class


End Class
