' Reads, deletes and updates rows of the ItemDynamic table through ADO.NET SqlClient, and defines
' a typed DataTable to hold the loaded rows. The Fill methods run a SELECT over a fixed list of 45
' columns and load the result into a table named ItemDynamic in the caller's DataSet. That SELECT
' can be narrowed by a WHERE clause built from the names of caller-supplied parameters. The Delete
' overloads differ only in whether they open their own connection or use the caller's connection
' and transaction. Every database method wraps a failure in an ApplicationException that keeps the
' original as InnerException, and all but UpdateRestockLevel rethrow a thread abort unwrapped.
Partial Friend NotInheritable Class clsDbItemDynamic
	
	Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlClient.SqlParameter())
		Try
			Dim strSQL As String
			Dim spParam As SqlClient.SqlParameter
			Dim lstParams As New List(Of String)

			strSQL = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

			' Example: @StoreID = 3 (an Integer) and @ItemID = "4%" (a String) give WHERE
			' [StoreID] = @StoreID AND [ItemID] LIKE @ItemID. A String value therefore acts as a
			' LIKE pattern, and any other type is compared for equality.
			For Each spParam In aspParams
				' The same text serves as both the column name and the SQL placeholder, so it must
				' start with '@'. This ApplicationException is caught by the outer handler and
				' wrapped again with the table message.
				If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					' Trim strips '@' from both ends of the name to form the bracketed column
					' name. The value never enters the SQL text; it is only bound by name.
					lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' With no parameters the WHERE clause is left off and every row in the table is
			' loaded. Conditions are joined with AND, so each added parameter narrows the result.
			If lstParams.Count > 0 Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")
			' Create and fill dataset
			Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				' The caller's parameter objects are attached to this command as they are.
				' SqlClient rejects a parameter that already belongs to another command's
				' collection, so objects passed here cannot be passed to a later call.
				cmCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
					' Fill opens the connection if it is closed and returns it to its previous
					' state afterwards. Rows are appended to the DataSet table named ItemDynamic,
					' which is created from the result columns if it does not exist yet.
					daAdapter.Fill(dsDataSet, "ItemDynamic")
				End Using
			End Using
		Catch eException As Threading.ThreadAbortException
			'Ignore thread abort errors
			Throw
		Catch eException As Exception
			' Any failure, including the '@' check above, is rethrown with the table name in the
			' message and the original exception as InnerException.
			Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & eException.Message, eException)
		End Try
	End Sub

	''' <summary>
	''' Uses the same parameter-driven filtering as FillLike and then appends strOrderBy as the sort
	''' clause.
	''' </summary>
	Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlClient.SqlParameter())
		Try
			Dim strSQL As String
			Dim spParam As SqlClient.SqlParameter
			Dim lstParams As New List(Of String)

			strSQL = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

			For Each spParam In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstParams.Count > 0 Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")
			' strOrderBy is inserted into the SQL exactly as given and is appended every time, so
			' it must hold a column list such as "[StoreID], [ItemID] DESC". An empty string
			' leaves a bare ORDER BY, and the query then fails and is wrapped below.
			strSQL &= " ORDER BY " & strOrderBy
			' Create and fill dataset
			Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
					daAdapter.Fill(dsDataSet, "ItemDynamic")
				End Using
			End Using
		Catch eException As Threading.ThreadAbortException
			'Ignore thread abort errors
			Throw
		Catch eException As Exception
			Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & eException.Message, eException)
		End Try
	End Sub

	''' <summary>
	''' Loads the rows whose [ID] equals intID into the ItemDynamic table of dsDataSet, using the
	''' caller's connection and transaction.
	''' </summary>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer)
		Try
			Dim strSQL As String

			' The column list is the same as in FillLike, so rows from either method land in a
			' table with the same shape.
			strSQL = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic] WHERE [ID] = @ID"
			' Create and fill dataset
			Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				' AddWithValue infers the SQL type from the Integer argument and binds an int
				' parameter.
				cmCommand.Parameters.AddWithValue("@ID", intID)
				Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
					daAdapter.Fill(dsDataSet, "ItemDynamic")
				End Using
			End Using
		Catch eException As Threading.ThreadAbortException
			'Ignore thread abort errors
			Throw
		Catch eException As Exception
			Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & eException.Message, eException)
		End Try
	End Sub

	''' <summary>
	''' Deletes by ID on a connection of its own opened from g_strConnectionString. The delete
	''' therefore commits at once and takes no part in any transaction the caller holds.
	''' </summary>
	Friend Shared Sub Delete(ByVal intID As Integer)
		Try
			' Create and execute command
			Dim strSQL = "DELETE FROM [ItemDynamic] WHERE [ID] = @ID"
			Using cn As New SqlClient.SqlConnection(g_strConnectionString)
				cn.Open()
				Using cmCommand As New SqlClient.SqlCommand(strSQL, cn)
					cmCommand.Parameters.AddWithValue("@ID", intID)
					cmCommand.ExecuteNonQuery()
				End Using
				' Disposing the connection at End Using would also close it; the explicit Close
				' only makes the step visible.
				cn.Close()
			End Using
		Catch eException As Threading.ThreadAbortException
			'Ignore thread abort errors
			Throw
		Catch eException As Exception
			Throw New ApplicationException("clsDbItemDynamic.Delete: Error deleting data from table ""ItemDynamic"": " & eException.Message, eException)
		End Try
	End Sub

	''' <summary>
	''' Deletes the rows matching all supplied parameters on its own connection. Unlike FillLike,
	''' every condition is an equality test, even for String values.
	''' </summary>
	Friend Shared Sub Delete(ByVal ParamArray aspParams As SqlClient.SqlParameter())
		Try
			Dim strSQL As String
			Dim spParam As SqlClient.SqlParameter
			Dim lstParams As New List(Of String)

			strSQL = "DELETE FROM [ItemDynamic]"

			Using cn As New SqlClient.SqlConnection(g_strConnectionString)
				' The connection is opened before the parameter names are checked. If a name fails
				' the check, the Using block still closes the connection as the exception leaves.
				cn.Open()
				For Each spParam In aspParams
					If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				Next
				' With no parameters the statement stays DELETE FROM [ItemDynamic] with no WHERE
				' clause, which removes every row in the table.
				If lstParams.Count > 0 Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")
				' Create and execute command
				Using cmCommand As New SqlClient.SqlCommand(strSQL, cn)
					cmCommand.Parameters.AddRange(aspParams)
					cmCommand.ExecuteNonQuery()
				End Using

				cn.Close()
			End Using
		Catch eException As Threading.ThreadAbortException
			'Ignore thread abort errors
			Throw
		Catch eException As Exception
			Throw New ApplicationException("clsDbItemDynamic.Delete: Error deleting data from table ""ItemDynamic"": " & eException.Message, eException)
		End Try
	End Sub
	
	''' <summary>
	''' Runs on the caller's connection, which must already be open. No transaction is set, so
	''' SqlClient refuses to run the command if that connection has a pending local transaction.
	''' </summary>
	Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer)
		Try
			' Create and execute command
			Dim strSQL = "DELETE FROM [ItemDynamic] WHERE [ID] = @ID"
			Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				cmCommand.Parameters.AddWithValue("@ID", intID)
				cmCommand.ExecuteNonQuery()
			End Using
		Catch eException As Threading.ThreadAbortException
			'Ignore thread abort errors
			Throw
		Catch eException As Exception
			Throw New ApplicationException("clsDbItemDynamic.Delete: Error deleting data from table ""ItemDynamic"": " & eException.Message, eException)
		End Try
	End Sub

	''' <summary>
	''' Deletes rows by equality on each parameter's column, on the caller's open connection and
	''' without a transaction. An empty parameter list removes every row.
	''' </summary>
	Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams As SqlClient.SqlParameter())
		Try
			Dim strSQL As String
			Dim spParam As SqlClient.SqlParameter
			Dim lstParams As New List(Of String)

			strSQL = "DELETE FROM [ItemDynamic]"

			For Each spParam In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstParams.Count > 0 Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")
			' Create and execute command
			Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				cmCommand.Parameters.AddRange(aspParams)
				cmCommand.ExecuteNonQuery()
			End Using
		Catch eException As Threading.ThreadAbortException
			'Ignore thread abort errors
			Throw
		Catch eException As Exception
			Throw New ApplicationException("clsDbItemDynamic.Delete: Error deleting data from table ""ItemDynamic"": " & eException.Message, eException)
		End Try
	End Sub

	''' <summary>
	''' Deletes by ID inside stTransaction, so a rollback by the caller undoes it. scConnection must
	''' be the connection that the transaction belongs to.
	''' </summary>
	Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer)
		Try
			' Create and execute command
			Dim strSQL = "DELETE FROM [ItemDynamic] WHERE [ID] = @ID"
			Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmCommand.Parameters.AddWithValue("@ID", intID)
				cmCommand.ExecuteNonQuery()
			End Using
		Catch eException As Threading.ThreadAbortException
			'Ignore thread abort errors
			Throw
		Catch eException As Exception
			Throw New ApplicationException("clsDbItemDynamic.Delete: Error deleting data from table ""ItemDynamic"": " & eException.Message, eException)
		End Try
	End Sub

	''' <summary>
	''' Deletes rows by parameters inside the caller's transaction. Conditions are equality tests
	''' joined with AND, and an empty list removes every row.
	''' </summary>
	Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlClient.SqlParameter())
		Try
			Dim strSQL As String
			Dim spParam As SqlClient.SqlParameter
			Dim lstParams As New List(Of String)

			strSQL = "DELETE FROM [ItemDynamic]"

			For Each spParam In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Example: @StoreID = 2 and @ItemID = 17 give DELETE FROM [ItemDynamic] WHERE
			' [StoreID] = @StoreID AND [ItemID] = @ItemID.
			If lstParams.Count > 0 Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")
			' Create and execute command
			Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmCommand.Parameters.AddRange(aspParams)
				cmCommand.ExecuteNonQuery()
			End Using
		Catch eException As Threading.ThreadAbortException
			'Ignore thread abort errors
			Throw
		Catch eException As Exception
			Throw New ApplicationException("clsDbItemDynamic.Delete: Error deleting data from table ""ItemDynamic"": " & eException.Message, eException)
		End Try
	End Sub

	''' <summary>
	''' Sets ReorderPoint and RestockLevel for one item, either in a single store or, when
	''' intStoreID is negative, in every store row of that item.
	''' </summary>
	Friend Shared Sub UpdateRestockLevel(scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intStoreID As Integer, ByVal intItemID As Integer, ByVal intReorderPoint As Integer, ByVal intRestockLevel As Integer)
		Dim strSQL As String
		Dim lstParams As New List(Of String)

		Try
			'define SQL
			strSQL = "UPDATE [ItemDynamic] SET " &
				"[ReorderPoint]=@ReorderPoint, [RestockLevel]=@RestockLevel"
			strSQL &= " WHERE [ItemID] = @ItemID"
			' Example: intStoreID = -1 keeps only [ItemID] = @ItemID, so every store's row for the
			' item is updated. Any value of 0 or more adds the store condition, so 0 is treated as
			' a real store ID.
			If intStoreID >= 0 Then
				strSQL &= "  AND [StoreID]=@StoreID"
			End If
			'define command
			Using cmCmd As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				' The @StoreID parameter is added under the same test as its SQL text, so the
				' placeholders and the bound parameters always match.
				If intStoreID >= 0 Then
					cmCmd.Parameters.Add(New SqlClient.SqlParameter("@StoreID", intStoreID))
				End If
				cmCmd.Parameters.Add(New SqlClient.SqlParameter("@ItemID", intItemID))
				cmCmd.Parameters.Add(New SqlClient.SqlParameter("@ReorderPoint", intReorderPoint))
				cmCmd.Parameters.Add(New SqlClient.SqlParameter("@RestockLevel", intRestockLevel))
				' Parameters bind by name, so their order here need not follow the SQL. If no row
				' matches, the update changes nothing and no error is raised.
				cmCmd.ExecuteNonQuery()
			End Using
		Catch ex As Exception
			' This method has no separate thread-abort handler, so every exception passes through
			' this wrapping.
			Throw New ApplicationException("clsDbItemDynamic.UpdateRestockLevel: Error updating record in table ""ItemDynamic"": " & ex.Message, ex)
		End Try
	End Sub

	'define sub-classes
	Partial Friend Class clsDtItemDynamic
		Inherits TypedTableBase(Of clsDrItemDynamic)

		'PROTOTYPE COLUMNS
		Private m_dcID, m_dcItemID, m_dcStoreID, m_dcTaxID, m_dcQuantity, m_dcQuantityCommitted, m_dcReorderPoint, m_dcRestockLevel, m_dcLastReceived, m_dcLastSold, m_dcSnapShotQuantity, m_dcSnapShotQuantityCommitted, m_dcDeltaQuantity, m_dcDeltaQuantityCommitted, m_dcSnapShotTime, m_dcDBTimeStamp, m_dcSnapShotPrice, m_dcSnapShotPriceA, m_dcSnapShotPriceB, m_dcSnapShotPriceC, m_dcSnapShotSalePrice, m_dcSnapShotSaleStartDate, m_dcSnapShotSaleEndDate, m_dcSnapShotCost, m_dcSnapShotLastCost, m_dcSnapShotReplacementCost, m_dcSnapShotPriceLowerBound, m_dcSnapShotPriceUpperBound, m_dcSnapShotReorderPoint, m_dcSnapShotRestockLevel, m_dcSnapShotTaxID, m_dcPrice, m_dcCost, m_dcPriceLevelA, m_dcPriceLevelB, m_dcPriceLevelC, m_dcMSRP, m_dcSalePrice, m_dcSaleStartDate, m_dcSaleEndDate, m_dcLowerBound, m_dcUpperBound, m_dcBuydownPrice, m_dcBuydownQuantity, m_dcSyncGuid As DataColumn

		''' <summary>
		''' Creates an empty ItemDynamic table. BeginInit and EndInit bracket InitClass, so the
		''' table finishes initializing only after InitClass has run.
		''' </summary>
		Public Sub New()
			MyBase.New()
			TableName = "ItemDynamic"
			BeginInit()
			InitClass()
			EndInit()
		End Sub

		''' <summary>
		''' Copies table-level settings from an existing table but adds no columns or rows. The
		''' source table must belong to a DataSet, because its settings are compared with
		''' table.DataSet.
		''' </summary>
		Friend Sub New(ByVal table As DataTable)
			TableName = table.TableName
			' CaseSensitive, Locale and Namespace are set only where the source table differs from
			' its DataSet. Otherwise they stay unset and follow whichever DataSet this table
			' joins.
			If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then CaseSensitive = table.CaseSensitive
			' Locales are compared by their ToString names, for example "en-US" against "en-US",
			' rather than by object reference.
			If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then Locale = table.Locale
			If (table.Namespace <> table.DataSet.Namespace) Then [Namespace] = table.Namespace
			Prefix = table.Prefix
			MinimumCapacity = table.MinimumCapacity
		End Sub

		''' <summary>
		''' Serialization constructor. The base constructor restores the schema and rows from info,
		''' and then InitVars runs; InitClass is not called because the columns already exist.
		''' </summary>
		Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
			InitVars()
		End Sub

		''' <summary>
		''' Each ...Column property returns the DataColumn held in its matching m_dc field. These
		''' give typed code direct column handles for lookups, comparisons and expressions.
		''' </summary>
		Public ReadOnly Property IDColumn() As DataColumn
			Get
				Return m_dcID
			End Get
		End Property

		Public ReadOnly Property ItemIDColumn() As DataColumn
			Get
				Return m_dcItemID
			End Get
		End Property

		Public ReadOnly Property StoreIDColumn() As DataColumn
			Get
				Return m_dcStoreID
			End Get
		End Property

		Public ReadOnly Property TaxIDColumn() As DataColumn
			Get
				Return m_dcTaxID
			End Get
		End Property

		Public ReadOnly Property QuantityColumn() As DataColumn
			Get
				Return m_dcQuantity
			End Get
		End Property

		Public ReadOnly Property QuantityCommittedColumn() As DataColumn
			Get
				Return m_dcQuantityCommitted
			End Get
		End Property

		Public ReadOnly Property ReorderPointColumn() As DataColumn
			Get
				Return m_dcReorderPoint
			End Get
		End Property

		Public ReadOnly Property RestockLevelColumn() As DataColumn
			Get
				Return m_dcRestockLevel
			End Get
		End Property

		Public ReadOnly Property LastReceivedColumn() As DataColumn
			Get
				Return m_dcLastReceived
			End Get
		End Property

		Public ReadOnly Property LastSoldColumn() As DataColumn
			Get
				Return m_dcLastSold
			End Get
		End Property

		Public ReadOnly Property SnapShotQuantityColumn() As DataColumn
			Get
				Return m_dcSnapShotQuantity
			End Get
		End Property

		Public ReadOnly Property SnapShotQuantityCommittedColumn() As DataColumn
			Get
				Return m_dcSnapShotQuantityCommitted
			End Get
		End Property

		Public ReadOnly Property DeltaQuantityColumn() As DataColumn
			Get
				Return m_dcDeltaQuantity
			End Get
		End Property

		Public ReadOnly Property DeltaQuantityCommittedColumn() As DataColumn
			Get
				Return m_dcDeltaQuantityCommitted
			End Get
		End Property

		Public ReadOnly Property SnapShotTimeColumn() As DataColumn
			Get
				Return m_dcSnapShotTime
			End Get
		End Property

		Public ReadOnly Property DBTimeStampColumn() As DataColumn
			Get
				Return m_dcDBTimeStamp
			End Get
		End Property

		Public ReadOnly Property SnapShotPriceColumn() As DataColumn
			Get
				Return m_dcSnapShotPrice
			End Get
		End Property

		Public ReadOnly Property SnapShotPriceAColumn() As DataColumn
			Get
				Return m_dcSnapShotPriceA
			End Get
		End Property

		Public ReadOnly Property SnapShotPriceBColumn() As DataColumn
			Get
				Return m_dcSnapShotPriceB
			End Get
		End Property

		Public ReadOnly Property SnapShotPriceCColumn() As DataColumn
			Get
				Return m_dcSnapShotPriceC
			End Get
		End Property

		Public ReadOnly Property SnapShotSalePriceColumn() As DataColumn
			Get
				Return m_dcSnapShotSalePrice
			End Get
		End Property

		Public ReadOnly Property SnapShotSaleStartDateColumn() As DataColumn
			Get
				Return m_dcSnapShotSaleStartDate
			End Get
		End Property

		Public ReadOnly Property SnapShotSaleEndDateColumn() As DataColumn
			Get
				Return m_dcSnapShotSaleEndDate
			End Get
		End Property

		Public ReadOnly Property SnapShotCostColumn() As DataColumn
			Get
				Return m_dcSnapShotCost
			End Get
		End Property

		Public ReadOnly Property SnapShotLastCostColumn() As DataColumn
			Get
				Return m_dcSnapShotLastCost
			End Get
		End Property

		Public ReadOnly Property SnapShotReplacementCostColumn() As DataColumn
			Get
				Return m_dcSnapShotReplacementCost
			End Get
		End Property

		Public ReadOnly Property SnapShotPriceLowerBoundColumn() As DataColumn
			Get
				Return m_dcSnapShotPriceLowerBound
			End Get
		End Property

		Public ReadOnly Property SnapShotPriceUpperBoundColumn() As DataColumn
			Get
				Return m_dcSnapShotPriceUpperBound
			End Get
		End Property

		Public ReadOnly Property SnapShotReorderPointColumn() As DataColumn
			Get
				Return m_dcSnapShotReorderPoint
			End Get
		End Property

		Public ReadOnly Property SnapShotRestockLevelColumn() As DataColumn
			Get
				Return m_dcSnapShotRestockLevel
			End Get
		End Property

		Public ReadOnly Property SnapShotTaxIDColumn() As DataColumn
			Get
				Return m_dcSnapShotTaxID
			End Get
		End Property

		Public ReadOnly Property PriceColumn() As DataColumn
			Get
				Return m_dcPrice
			End Get
		End Property

		Public ReadOnly Property CostColumn() As DataColumn
			Get
				Return m_dcCost
			End Get
		End Property

		Public ReadOnly Property PriceLevelAColumn() As DataColumn
			Get
				Return m_dcPriceLevelA
			End Get
		End Property

		Public ReadOnly Property PriceLevelBColumn() As DataColumn
			Get
				Return m_dcPriceLevelB
			End Get
		End Property

		Public ReadOnly Property PriceLevelCColumn() As DataColumn
			Get
				Return m_dcPriceLevelC
			End Get
		End Property

		Public ReadOnly Property MSRPColumn() As DataColumn
			Get
				Return m_dcMSRP
			End Get
		End Property

		Public ReadOnly Property SalePriceColumn() As DataColumn
			Get
				Return m_dcSalePrice
			End Get
		End Property

		Public ReadOnly Property SaleStartDateColumn() As DataColumn
			Get
				Return m_dcSaleStartDate
			End Get
		End Property

		Public ReadOnly Property SaleEndDateColumn() As DataColumn
			Get
				Return m_dcSaleEndDate
			End Get
		End Property

		Public ReadOnly Property LowerBoundColumn() As DataColumn
			Get
				Return m_dcLowerBound
			End Get
		End Property

		Public ReadOnly Property UpperBoundColumn() As DataColumn
			Get
				Return m_dcUpperBound
			End Get
		End Property

		Public ReadOnly Property BuydownPriceColumn() As DataColumn
			Get
				Return m_dcBuydownPrice
			End Get
		End Property

		Public ReadOnly Property BuydownQuantityColumn() As DataColumn
			Get
				Return m_dcBuydownQuantity
			End Get
		End Property

		Public ReadOnly Property SyncGuidColumn() As DataColumn
			Get
				Return m_dcSyncGuid
			End Get
		End Property

		''' <summary>
		''' Counts every entry in Rows, including rows marked deleted until AcceptChanges removes
		''' them.
		''' </summary>
		Public ReadOnly Property Count() As Integer
			Get
				Return Rows.Count
			End Get
		End Property

		''' <summary>
		''' Returns the row at index cast to clsDrItemDynamic. An index outside 0 to Count - 1
		''' throws, and so does a row of any other type.
		''' </summary>
		Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrItemDynamic
			Get
				Return CType(Rows(index), clsDrItemDynamic)
			End Get
		End Property

		Public Event ItemDynamicRowChanging As ItemDynamicRowChangeEventHandler

	End Class


End Class
