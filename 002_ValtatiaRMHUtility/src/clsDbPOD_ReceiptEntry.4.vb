' Writes and reads rows of the POD_ReceiptEntry table through SqlClient. The Update overloads come
' in two groups of three, one group running without a transaction and one inside a caller's
' SqlTransaction. In each group, one overload takes every column as a typed argument, one reads
' the columns from a clsDrPOD_ReceiptEntry row by name, and one sets only the columns named by
' caller-built SqlParameter objects. The Update overloads use a connection the caller supplies,
' which must already be open, and none of them opens or closes it, whereas GetDataRow opens its
' own connection from g_strConnectionString. Every method rethrows ThreadAbortException unchanged
' and wraps any other failure in an ApplicationException that names the method and table and keeps
' the original as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPOD_ReceiptEntry

#Region " Table Update Method "

	''' <summary>
	''' Updates the record in the POD_ReceiptEntry table specified by the given ID with the provided data.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intLinkID As Integer, ByVal intReceiptID As Integer, ByVal intLineNumber As Integer, ByVal intEntryType As Integer, ByVal intEntryID As Integer, ByVal intItemTaxID As Integer, ByVal strOrderNumber As String, ByVal strDescription As String, ByVal intUOMID As Integer, ByVal dblQuantity As Double, ByVal dblQtyInvoiced As Double, ByVal dblQtyPerUOM As Double, ByVal decUnitCost As Decimal, ByVal dblLineDiscRate As Double, ByVal decUnitCostRMS As Decimal, ByVal decUnitCostInv As Decimal, ByVal intOrderEntryID As Integer, ByVal intInventoryOfflineID As Integer, ByVal strComment As String, ByVal blnCorrection As Boolean, ByVal blnBIDPrice As Boolean, ByVal guidSyncGuid As Guid)

		' Everything that can fail, from building the command to executing it, sits inside this
		' Try, so callers only ever see the wrapped ApplicationException below or a thread abort.
		Try

			' Every column except ID and DBTimeStamp is overwritten, so a caller must pass the
			' current value of any field it does not mean to change; ID only selects the row.
			Const strSQL As String = "UPDATE [POD_ReceiptEntry] " &
			 "SET [StoreID] = @StoreID, [LinkID] = @LinkID, [ReceiptID] = @ReceiptID, [LineNumber] = @LineNumber, [EntryType] = @EntryType, [EntryID] = @EntryID, [ItemTaxID] = @ItemTaxID, [OrderNumber] = @OrderNumber, [Description] = @Description, [UOMID] = @UOMID, [Quantity] = @Quantity, [QtyInvoiced] = @QtyInvoiced, [QtyPerUOM] = @QtyPerUOM, [UnitCost] = @UnitCost, [LineDiscRate] = @LineDiscRate, [UnitCostRMS] = @UnitCostRMS, [UnitCostInv] = @UnitCostInv, [OrderEntryID] = @OrderEntryID, [InventoryOfflineID] = @InventoryOfflineID, [Comment] = @Comment, [Correction] = @Correction, [BIDPrice] = @BIDPrice, [SyncGuid] = @SyncGuid " &
			 "WHERE [ID] = @ID"

			' No transaction is attached, so this overload suits a connection with no pending
			' local transaction; for work inside a transaction use the overload that takes
			' stTransaction, since SqlClient rejects a command whose transaction does not match
			' the connection's.
			Using sqlCmd As New SqlCommand(strSQL, scConnection)
				' SqlClient binds parameters by name, so @ID being added first while appearing
				' last in the SQL text makes no difference.
				sqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				sqlCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				sqlCmd.Parameters.Add("@LinkID", SqlDbType.Int).Value = intLinkID
				sqlCmd.Parameters.Add("@ReceiptID", SqlDbType.Int).Value = intReceiptID
				sqlCmd.Parameters.Add("@LineNumber", SqlDbType.Int).Value = intLineNumber
				sqlCmd.Parameters.Add("@EntryType", SqlDbType.Int).Value = intEntryType
				sqlCmd.Parameters.Add("@EntryID", SqlDbType.Int).Value = intEntryID
				sqlCmd.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
				sqlCmd.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = strOrderNumber
				sqlCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
				sqlCmd.Parameters.Add("@UOMID", SqlDbType.Int).Value = intUOMID
				' Float maps to a SQL float, the same 8-byte type as a .NET Double, so quantities
				' and rates pass without conversion.
				sqlCmd.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
				sqlCmd.Parameters.Add("@QtyInvoiced", SqlDbType.Float).Value = dblQtyInvoiced
				sqlCmd.Parameters.Add("@QtyPerUOM", SqlDbType.Float).Value = dblQtyPerUOM
				' Money columns hold four decimal places, so a Decimal with more places is rounded
				' by the server, e.g. 1.23456 is stored as 1.2346.
				sqlCmd.Parameters.Add("@UnitCost", SqlDbType.Money).Value = decUnitCost
				sqlCmd.Parameters.Add("@LineDiscRate", SqlDbType.Float).Value = dblLineDiscRate
				sqlCmd.Parameters.Add("@UnitCostRMS", SqlDbType.Money).Value = decUnitCostRMS
				sqlCmd.Parameters.Add("@UnitCostInv", SqlDbType.Money).Value = decUnitCostInv
				sqlCmd.Parameters.Add("@OrderEntryID", SqlDbType.Int).Value = intOrderEntryID
				sqlCmd.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = intInventoryOfflineID
				sqlCmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
				sqlCmd.Parameters.Add("@Correction", SqlDbType.Bit).Value = blnCorrection
				sqlCmd.Parameters.Add("@BIDPrice", SqlDbType.Bit).Value = blnBIDPrice
				sqlCmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
				' The affected row count is discarded, so an ID that matches no row changes
				' nothing and raises no error.
				sqlCmd.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Rethrown as-is so a thread abort stays visible to the runtime as an abort rather
			' than being turned into an ApplicationException.
			Throw
		Catch ex As Exception
			' The original exception is kept as InnerException, so the SqlException number and
			' stack survive for callers that inspect it.
			Throw New ApplicationException("clsDbPOD_ReceiptEntry.Update: Error updating record in table ""POD_ReceiptEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Updates the record in the POD_ReceiptEntry table specified by the given ID with the data provided through the parameters of the given class instance.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal drRow As clsDrPOD_ReceiptEntry)

		' Same statement and error handling as the typed overload; only the source of the values
		' differs.
		Try

			Const strSQL As String = "UPDATE [POD_ReceiptEntry] " &
			 "SET [StoreID] = @StoreID, [LinkID] = @LinkID, [ReceiptID] = @ReceiptID, [LineNumber] = @LineNumber, [EntryType] = @EntryType, [EntryID] = @EntryID, [ItemTaxID] = @ItemTaxID, [OrderNumber] = @OrderNumber, [Description] = @Description, [UOMID] = @UOMID, [Quantity] = @Quantity, [QtyInvoiced] = @QtyInvoiced, [QtyPerUOM] = @QtyPerUOM, [UnitCost] = @UnitCost, [LineDiscRate] = @LineDiscRate, [UnitCostRMS] = @UnitCostRMS, [UnitCostInv] = @UnitCostInv, [OrderEntryID] = @OrderEntryID, [InventoryOfflineID] = @InventoryOfflineID, [Comment] = @Comment, [Correction] = @Correction, [BIDPrice] = @BIDPrice, [SyncGuid] = @SyncGuid " &
			 "WHERE [ID] = @ID"

			' Runs on the caller's open connection with no transaction attached, like the first
			' overload.
			Using sqlCmd As New SqlCommand(strSQL, scConnection)
				' The row is indexed by column name, so each value arrives as an Object; a column
				' holding DBNull.Value is sent as SQL NULL rather than failing, unlike the typed
				' overload, which cannot pass NULL.
				sqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
				sqlCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
				sqlCmd.Parameters.Add("@LinkID", SqlDbType.Int).Value = drRow("LinkID")
				sqlCmd.Parameters.Add("@ReceiptID", SqlDbType.Int).Value = drRow("ReceiptID")
				sqlCmd.Parameters.Add("@LineNumber", SqlDbType.Int).Value = drRow("LineNumber")
				sqlCmd.Parameters.Add("@EntryType", SqlDbType.Int).Value = drRow("EntryType")
				sqlCmd.Parameters.Add("@EntryID", SqlDbType.Int).Value = drRow("EntryID")
				sqlCmd.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = drRow("ItemTaxID")
				' Column names in these lookups must match the clsDrPOD_ReceiptEntry schema
				' exactly; a misspelt name makes the row indexer throw, which is then wrapped
				' below.
				sqlCmd.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = drRow("OrderNumber")
				sqlCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")
				sqlCmd.Parameters.Add("@UOMID", SqlDbType.Int).Value = drRow("UOMID")
				sqlCmd.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")
				sqlCmd.Parameters.Add("@QtyInvoiced", SqlDbType.Float).Value = drRow("QtyInvoiced")
				sqlCmd.Parameters.Add("@QtyPerUOM", SqlDbType.Float).Value = drRow("QtyPerUOM")
				sqlCmd.Parameters.Add("@UnitCost", SqlDbType.Money).Value = drRow("UnitCost")
				sqlCmd.Parameters.Add("@LineDiscRate", SqlDbType.Float).Value = drRow("LineDiscRate")
				sqlCmd.Parameters.Add("@UnitCostRMS", SqlDbType.Money).Value = drRow("UnitCostRMS")
				sqlCmd.Parameters.Add("@UnitCostInv", SqlDbType.Money).Value = drRow("UnitCostInv")
				sqlCmd.Parameters.Add("@OrderEntryID", SqlDbType.Int).Value = drRow("OrderEntryID")
				sqlCmd.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = drRow("InventoryOfflineID")
				sqlCmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
				sqlCmd.Parameters.Add("@Correction", SqlDbType.Bit).Value = drRow("Correction")
				sqlCmd.Parameters.Add("@BIDPrice", SqlDbType.Bit).Value = drRow("BIDPrice")
				sqlCmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
				' As in the typed overload, a row whose ID is no longer in the table updates
				' nothing without error.
				sqlCmd.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOD_ReceiptEntry.Update: Error updating record in table ""POD_ReceiptEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Updates the record in the POD_ReceiptEntry table specified by the given ID with the provided data.
	''' </summary>
	''' <param name="scConnection">A connection to the database containing the POD_ReceiptEntry Table.</param>
	''' <param name="intID">The ID of the record to be updated.</param>
	''' <param name="aspParams">The list of parameters to use in the "UPDATE [POD_ReceiptEntry] SET [p1] = @p1, ..., [Pn] = @Pn WHERE [ID] = @ID" SQL string. Names must begin with "@", and must be identical to the column name, prefixed with "@".</param>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		' Only the columns named by aspParams are written, so unlike the full-row overloads this
		' one leaves every other column untouched.
		Const strSQLBase As String = "UPDATE [POD_ReceiptEntry] SET "
		Dim strSQL As String

		' Collects one "[Column] = @Column" clause per parameter, in the order the caller passed
		' them.
		Dim lstSqlParams As New List(Of String)

		Try

			' Prepare sql string.
			For Each sqlParam As SqlParameter In aspParams
				' The '@' check matters because the column name is derived from the parameter
				' name; a parameter without it could not be mapped to a bracketed column.
				If Not sqlParam.ParameterName.StartsWith("@") Then
					' This throw is inside the Try, so it is caught by the general handler and
					' reaches the caller wrapped a second time with the "Error updating record"
					' prefix.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				Else
					' TrimStart removes every leading '@', so a parameter named "@Quantity" yields
					' the clause "[Quantity] = @Quantity"; the parameter name must equal the
					' column name apart from the prefix.
					lstSqlParams.Add("[" & sqlParam.ParameterName.TrimStart("@"c) & "] = " & sqlParam.ParameterName)
				End If
			Next

			' For parameters @Quantity and @Comment this builds "UPDATE [POD_ReceiptEntry] SET
			' [Quantity] = @Quantity, [Comment] = @Comment WHERE [ID] = @ID". With no parameters
			' the SET list is empty, the server rejects the statement, and that error is wrapped
			' below.
			strSQL = strSQLBase & String.Join(", ", lstSqlParams.ToArray) & " WHERE [ID] = @ID"

			' Update record.
			Using sqlCmd As New SqlCommand(strSQL, scConnection)

				' Add parameters.
				sqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' The caller's own SqlParameter objects are attached, so their declared types and
				' values are sent as given; a parameter already belonging to another command's
				' collection makes AddRange throw.
				sqlCmd.Parameters.AddRange(aspParams)

				' Execute query.
				sqlCmd.ExecuteNonQuery()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOD_ReceiptEntry.Update: Error updating record in table ""POD_ReceiptEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Updates the record in the POD_ReceiptEntry table specified by the given ID with the provided data.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intLinkID As Integer, ByVal intReceiptID As Integer, ByVal intLineNumber As Integer, ByVal intEntryType As Integer, ByVal intEntryID As Integer, ByVal intItemTaxID As Integer, ByVal strOrderNumber As String, ByVal strDescription As String, ByVal intUOMID As Integer, ByVal dblQuantity As Double, ByVal dblQtyInvoiced As Double, ByVal dblQtyPerUOM As Double, ByVal decUnitCost As Decimal, ByVal dblLineDiscRate As Double, ByVal decUnitCostRMS As Decimal, ByVal decUnitCostInv As Decimal, ByVal intOrderEntryID As Integer, ByVal intInventoryOfflineID As Integer, ByVal strComment As String, ByVal blnCorrection As Boolean, ByVal blnBIDPrice As Boolean, ByVal guidSyncGuid As Guid)

		' Transactional twin of the first overload: same statement, parameters and error handling,
		' but the command is enlisted in stTransaction.
		Try

			Const strSQL As String = "UPDATE [POD_ReceiptEntry] " &
			 "SET [StoreID] = @StoreID, [LinkID] = @LinkID, [ReceiptID] = @ReceiptID, [LineNumber] = @LineNumber, [EntryType] = @EntryType, [EntryID] = @EntryID, [ItemTaxID] = @ItemTaxID, [OrderNumber] = @OrderNumber, [Description] = @Description, [UOMID] = @UOMID, [Quantity] = @Quantity, [QtyInvoiced] = @QtyInvoiced, [QtyPerUOM] = @QtyPerUOM, [UnitCost] = @UnitCost, [LineDiscRate] = @LineDiscRate, [UnitCostRMS] = @UnitCostRMS, [UnitCostInv] = @UnitCostInv, [OrderEntryID] = @OrderEntryID, [InventoryOfflineID] = @InventoryOfflineID, [Comment] = @Comment, [Correction] = @Correction, [BIDPrice] = @BIDPrice, [SyncGuid] = @SyncGuid " &
			 "WHERE [ID] = @ID"

			' Passing the transaction binds the update to it, so the change commits or rolls back
			' with the caller's other work; the caller owns the commit, and this method never
			' commits or rolls back.
			Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)
				sqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				sqlCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				sqlCmd.Parameters.Add("@LinkID", SqlDbType.Int).Value = intLinkID
				sqlCmd.Parameters.Add("@ReceiptID", SqlDbType.Int).Value = intReceiptID
				sqlCmd.Parameters.Add("@LineNumber", SqlDbType.Int).Value = intLineNumber
				sqlCmd.Parameters.Add("@EntryType", SqlDbType.Int).Value = intEntryType
				sqlCmd.Parameters.Add("@EntryID", SqlDbType.Int).Value = intEntryID
				sqlCmd.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
				sqlCmd.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = strOrderNumber
				sqlCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
				sqlCmd.Parameters.Add("@UOMID", SqlDbType.Int).Value = intUOMID
				sqlCmd.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
				sqlCmd.Parameters.Add("@QtyInvoiced", SqlDbType.Float).Value = dblQtyInvoiced
				sqlCmd.Parameters.Add("@QtyPerUOM", SqlDbType.Float).Value = dblQtyPerUOM
				sqlCmd.Parameters.Add("@UnitCost", SqlDbType.Money).Value = decUnitCost
				sqlCmd.Parameters.Add("@LineDiscRate", SqlDbType.Float).Value = dblLineDiscRate
				sqlCmd.Parameters.Add("@UnitCostRMS", SqlDbType.Money).Value = decUnitCostRMS
				sqlCmd.Parameters.Add("@UnitCostInv", SqlDbType.Money).Value = decUnitCostInv
				sqlCmd.Parameters.Add("@OrderEntryID", SqlDbType.Int).Value = intOrderEntryID
				sqlCmd.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = intInventoryOfflineID
				sqlCmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
				sqlCmd.Parameters.Add("@Correction", SqlDbType.Bit).Value = blnCorrection
				sqlCmd.Parameters.Add("@BIDPrice", SqlDbType.Bit).Value = blnBIDPrice
				sqlCmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
				sqlCmd.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOD_ReceiptEntry.Update: Error updating record in table ""POD_ReceiptEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Updates the record in the POD_ReceiptEntry table specified by the given ID with the data provided through the parameters of the given class instance.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal drRow As clsDrPOD_ReceiptEntry)

		Try

			Const strSQL As String = "UPDATE [POD_ReceiptEntry] " &
			 "SET [StoreID] = @StoreID, [LinkID] = @LinkID, [ReceiptID] = @ReceiptID, [LineNumber] = @LineNumber, [EntryType] = @EntryType, [EntryID] = @EntryID, [ItemTaxID] = @ItemTaxID, [OrderNumber] = @OrderNumber, [Description] = @Description, [UOMID] = @UOMID, [Quantity] = @Quantity, [QtyInvoiced] = @QtyInvoiced, [QtyPerUOM] = @QtyPerUOM, [UnitCost] = @UnitCost, [LineDiscRate] = @LineDiscRate, [UnitCostRMS] = @UnitCostRMS, [UnitCostInv] = @UnitCostInv, [OrderEntryID] = @OrderEntryID, [InventoryOfflineID] = @InventoryOfflineID, [Comment] = @Comment, [Correction] = @Correction, [BIDPrice] = @BIDPrice, [SyncGuid] = @SyncGuid " &
			 "WHERE [ID] = @ID"

			' Enlists in the caller's transaction; the column values come from the row exactly as
			' in the non-transactional row overload.
			Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)
				' A DBNull column is passed through as SQL NULL here too, and a column name not
				' present in the row throws and is wrapped below.
				sqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
				sqlCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
				sqlCmd.Parameters.Add("@LinkID", SqlDbType.Int).Value = drRow("LinkID")
				sqlCmd.Parameters.Add("@ReceiptID", SqlDbType.Int).Value = drRow("ReceiptID")
				sqlCmd.Parameters.Add("@LineNumber", SqlDbType.Int).Value = drRow("LineNumber")
				sqlCmd.Parameters.Add("@EntryType", SqlDbType.Int).Value = drRow("EntryType")
				sqlCmd.Parameters.Add("@EntryID", SqlDbType.Int).Value = drRow("EntryID")
				sqlCmd.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = drRow("ItemTaxID")
				sqlCmd.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = drRow("OrderNumber")
				sqlCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")
				sqlCmd.Parameters.Add("@UOMID", SqlDbType.Int).Value = drRow("UOMID")
				sqlCmd.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")
				sqlCmd.Parameters.Add("@QtyInvoiced", SqlDbType.Float).Value = drRow("QtyInvoiced")
				sqlCmd.Parameters.Add("@QtyPerUOM", SqlDbType.Float).Value = drRow("QtyPerUOM")
				sqlCmd.Parameters.Add("@UnitCost", SqlDbType.Money).Value = drRow("UnitCost")
				sqlCmd.Parameters.Add("@LineDiscRate", SqlDbType.Float).Value = drRow("LineDiscRate")
				sqlCmd.Parameters.Add("@UnitCostRMS", SqlDbType.Money).Value = drRow("UnitCostRMS")
				sqlCmd.Parameters.Add("@UnitCostInv", SqlDbType.Money).Value = drRow("UnitCostInv")
				sqlCmd.Parameters.Add("@OrderEntryID", SqlDbType.Int).Value = drRow("OrderEntryID")
				sqlCmd.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = drRow("InventoryOfflineID")
				sqlCmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
				sqlCmd.Parameters.Add("@Correction", SqlDbType.Bit).Value = drRow("Correction")
				sqlCmd.Parameters.Add("@BIDPrice", SqlDbType.Bit).Value = drRow("BIDPrice")
				sqlCmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
				sqlCmd.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOD_ReceiptEntry.Update: Error updating record in table ""POD_ReceiptEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Updates the record in the POD_ReceiptEntry table specified by the given ID with the provided data.
	''' </summary>
	''' <param name="scConnection">A connection to the database containing the POD_ReceiptEntry Table.</param>
	''' <param name="intID">The ID of the record to be updated.</param>
	''' <param name="aspParams">The list of parameters to use in the "UPDATE [POD_ReceiptEntry] SET [p1] = @p1, ..., [Pn] = @Pn WHERE [ID] = @ID" SQL string. Names must begin with "@", and must be identical to the column name, prefixed with "@".</param>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		' Transactional form of the partial update; the SET list is built the same way from the
		' parameter names.
		Const strSQLBase As String = "UPDATE [POD_ReceiptEntry] SET "
		Dim strSQL As String

		Dim lstSqlParams As New List(Of String)

		Try

			' Prepare sql string.
			For Each sqlParam As SqlParameter In aspParams
				' A name lacking '@' aborts before any SQL runs, so the transaction is left
				' untouched by this call.
				If Not sqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				Else
					lstSqlParams.Add("[" & sqlParam.ParameterName.TrimStart("@"c) & "] = " & sqlParam.ParameterName)
				End If
			Next

			' An empty aspParams again yields "SET  WHERE" and fails at execution, and that
			' failure occurs inside the caller's transaction.
			strSQL = strSQLBase & String.Join(", ", lstSqlParams.ToArray) & " WHERE [ID] = @ID"

			' Update record.
			Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)

				' Add parameters.
				sqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' The caller's parameter objects become part of this command and carry their own
				' types and values into the transactional update.
				sqlCmd.Parameters.AddRange(aspParams)

				' Execute query.
				sqlCmd.ExecuteNonQuery()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOD_ReceiptEntry.Update: Error updating record in table ""POD_ReceiptEntry"": " & ex.Message, ex)
		End Try

	End Sub

#End Region

#Region " GetDataRow Function "

	''' <summary>
	''' Returns a single row from the POD_ReceiptEntry table.
	''' </summary>
	Friend Shared Function GetDataRow() As clsDrPOD_ReceiptEntry

		' Stays Nothing when the table is empty, so callers must check for Nothing before using
		' the result.
		Dim drRow As clsDrPOD_ReceiptEntry = Nothing

		Try

			' There is no WHERE or ORDER BY, so every row is loaded and whichever one the server
			' returns first becomes the result; DBTimeStamp is read here even though no Update
			' overload writes it.
			Const strSQL As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] " &
			 "FROM [POD_ReceiptEntry]"

			' Unlike the Update overloads, this opens and owns its own connection, so it cannot
			' see uncommitted changes made in a caller's transaction on another connection.
			Using cn As New SqlClient.SqlConnection(g_strConnectionString)
				cn.Open()
				Using sqlCmd As New SqlClient.SqlCommand(strSQL, cn)
					Using da As New SqlClient.SqlDataAdapter(sqlCmd)
						Using dt As New clsDtPOD_ReceiptEntry
							' Filling the typed clsDtPOD_ReceiptEntry makes its rows
							' clsDrPOD_ReceiptEntry instances, which is what lets the DirectCast
							' below succeed.
							da.Fill(dt)
							' On an empty table this check is skipped and the method returns
							' Nothing instead of throwing.
							If dt.Rows.Count > 0 Then
								' Only the first row is kept; the remaining rows that were filled
								' are discarded with the table.
								drRow = DirectCast(dt.Rows(0), clsDrPOD_ReceiptEntry)
							End If
						End Using
					End Using
				End Using
				' The explicit Close only runs on success; if anything above throws, the enclosing
				' Using still disposes and closes the connection.
				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataRow: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
		End Try

		' The return happens after the Try, so it is reached only on success; a failure leaves
		' through the wrapped ApplicationException instead.
		Return drRow

	End Function

#End Region

End Class
