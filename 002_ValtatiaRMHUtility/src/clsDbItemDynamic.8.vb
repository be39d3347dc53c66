' Three Update overloads overwrite columns of one row in the ItemDynamic table, picked by its
' integer ID, using a connection the caller supplies and owns. One overload takes every column as
' a typed argument and turns Nothing on the nullable ones into SQL NULL. Another reads the same
' columns by name from a row object. The third builds its SET list from whatever SqlParameters the
' caller passes. Each overload binds @ID for the WHERE clause, runs ExecuteNonQuery without
' checking the affected-row count, and rethrows ThreadAbortException unchanged. Any other
' exception is wrapped in an ApplicationException that keeps the original as its inner exception.
' Nothing here opens the connection or starts a transaction, so the caller must pass a connection
' that is already open.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbItemDynamic

#Region "Public Methods"

	''' <summary>
	''' Every listed column is overwritten, so the caller must pass the current values of any fields
	''' that should stay as they are. The Integer?, Double? and Date? arguments can null their
	''' columns by passing Nothing. The plain Double, Decimal, Integer and Guid arguments always
	''' write a value, so this overload cannot set those columns to NULL. An ID that matches no row
	''' updates nothing and raises no error.
	''' </summary>
	Friend Shared Sub Update(
		ByVal scConnection As SqlClient.SqlConnection,
		ByVal intID As Integer,
		ByVal intItemID As Integer?,
		ByVal intStoreID As Integer?,
		ByVal intTaxID As Integer?,
		ByVal dblQuantity As Double?,
		ByVal dblQuantityCommitted As Double,
		ByVal dblReorderPoint As Double?,
		ByVal dblRestockLevel As Double?,
		ByVal dtLastReceived As Date?,
		ByVal dtLastSold As Date?,
		ByVal dblSnapShotQuantity As Double?,
		ByVal dblSnapShotQuantityCommitted As Double?,
		ByVal dblDeltaQuantity As Double?,
		ByVal dblDeltaQuantityCommitted As Double?,
		ByVal dtSnapShotTime As Date?,
		ByVal decSnapShotPrice As Decimal,
		ByVal decSnapShotPriceA As Decimal,
		ByVal decSnapShotPriceB As Decimal,
		ByVal decSnapShotPriceC As Decimal,
		ByVal decSnapShotSalePrice As Decimal,
		ByVal dtSnapShotSaleStartDate As Date?,
		ByVal dtSnapShotSaleEndDate As Date?,
		ByVal decSnapShotCost As Decimal,
		ByVal decSnapShotLastCost As Decimal,
		ByVal decSnapShotReplacementCost As Decimal,
		ByVal decSnapShotPriceLowerBound As Decimal,
		ByVal decSnapShotPriceUpperBound As Decimal,
		ByVal dblSnapShotReorderPoint As Double,
		ByVal dblSnapShotRestockLevel As Double,
		ByVal intSnapShotTaxID As Integer,
		ByVal decPrice As Decimal,
		ByVal decCost As Decimal,
		ByVal decPriceLevelA As Decimal,
		ByVal decPriceLevelB As Decimal,
		ByVal decPriceLevelC As Decimal,
		ByVal decMSRP As Decimal,
		ByVal decSalePrice As Decimal,
		ByVal dtSaleStartDate As Date?,
		ByVal dtSaleEndDate As Date?,
		ByVal decLowerBound As Decimal,
		ByVal decUpperBound As Decimal,
		ByVal decBuydownPrice As Decimal,
		ByVal dblBuydownQuantity As Double,
		ByVal guidSyncGuid As Guid
	)

		' The Try covers both the parameter binding and the execution, so failures from either
		' surface as the ApplicationException below.
		Try

			' Each placeholder has the same name as its column and must match a parameter added
			' below. A placeholder with no matching parameter makes the server reject the
			' statement at execution. Column changes must also be made in the row-based overload,
			' which repeats this text.
			Const strSQL As String = "UPDATE [ItemDynamic] SET " &
				"[ItemID] = @ItemID, " &
				"[StoreID] = @StoreID, " &
				"[TaxID] = @TaxID, " &
				"[Quantity] = @Quantity, " &
				"[QuantityCommitted] = @QuantityCommitted, " &
				"[ReorderPoint] = @ReorderPoint, " &
				"[RestockLevel] = @RestockLevel, " &
				"[LastReceived] = @LastReceived, " &
				"[LastSold] = @LastSold, " &
				"[SnapShotQuantity] = @SnapShotQuantity, " &
				"[SnapShotQuantityCommitted] = @SnapShotQuantityCommitted, " &
				"[DeltaQuantity] = @DeltaQuantity, " &
				"[DeltaQuantityCommitted] = @DeltaQuantityCommitted, " &
				"[SnapShotTime] = @SnapShotTime, " &
				"[SnapShotPrice] = @SnapShotPrice, " &
				"[SnapShotPriceA] = @SnapShotPriceA, " &
				"[SnapShotPriceB] = @SnapShotPriceB, " &
				"[SnapShotPriceC] = @SnapShotPriceC, " &
				"[SnapShotSalePrice] = @SnapShotSalePrice, " &
				"[SnapShotSaleStartDate] = @SnapShotSaleStartDate, " &
				"[SnapShotSaleEndDate] = @SnapShotSaleEndDate, " &
				"[SnapShotCost] = @SnapShotCost, " &
				"[SnapShotLastCost] = @SnapShotLastCost, " &
				"[SnapShotReplacementCost] = @SnapShotReplacementCost, " &
				"[SnapShotPriceLowerBound] = @SnapShotPriceLowerBound, " &
				"[SnapShotPriceUpperBound] = @SnapShotPriceUpperBound, " &
				"[SnapShotReorderPoint] = @SnapShotReorderPoint, " &
				"[SnapShotRestockLevel] = @SnapShotRestockLevel, " &
				"[SnapShotTaxID] = @SnapShotTaxID, " &
				"[Price] = @Price, " &
				"[Cost] = @Cost, " &
				"[PriceLevelA] = @PriceLevelA, " &
				"[PriceLevelB] = @PriceLevelB, " &
				"[PriceLevelC] = @PriceLevelC, " &
				"[MSRP] = @MSRP, " &
				"[SalePrice] = @SalePrice, " &
				"[SaleStartDate] = @SaleStartDate, " &
				"[SaleEndDate] = @SaleEndDate, " &
				"[LowerBound] = @LowerBound, " &
				"[UpperBound] = @UpperBound, " &
				"[BuydownPrice] = @BuydownPrice, " &
				"[BuydownQuantity] = @BuydownQuantity, " &
				"[SyncGuid] = @SyncGuid " &
				"WHERE [ID] = @ID"

			' Using disposes the command even when ExecuteNonQuery throws. The connection itself
			' is left open and belongs to the caller.
			Using sqlComm As New SqlCommand(strSQL, scConnection)

				'	add parameters

				sqlComm.Parameters.Add("@ID", SqlDbType.Int).Value = intID

				' A parameter whose Value is Nothing is treated as not supplied and the command
				' fails, so DBNull.Value is assigned to send SQL NULL. The same pattern repeats
				' for each nullable argument below.
				If intItemID Is Nothing Then
					sqlComm.Parameters.Add("@ItemID", SqlDbType.Int).Value = DBNull.Value
				Else
					' A non-empty Integer? boxes to its Integer, for example 42, which is sent as
					' an int.
					sqlComm.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				End If

				If intStoreID Is Nothing Then
					sqlComm.Parameters.Add("@StoreID", SqlDbType.Int).Value = DBNull.Value
				Else
					sqlComm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				End If

				If intTaxID Is Nothing Then
					sqlComm.Parameters.Add("@TaxID", SqlDbType.Int).Value = DBNull.Value
				Else
					sqlComm.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
				End If

				If dblQuantity Is Nothing Then
					sqlComm.Parameters.Add("@Quantity", SqlDbType.Float).Value = DBNull.Value
				Else
					sqlComm.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
				End If

				' QuantityCommitted is a plain Double, so a caller with no figure still writes a
				' number. For example, 0 stores 0, not NULL.
				sqlComm.Parameters.Add("@QuantityCommitted", SqlDbType.Float).Value = dblQuantityCommitted

				' ReorderPoint and RestockLevel accept Nothing here, but their SnapShot
				' counterparts further down do not.
				If dblReorderPoint Is Nothing Then
					sqlComm.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = DBNull.Value
				Else
					sqlComm.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = dblReorderPoint
				End If

				If dblRestockLevel Is Nothing Then
					sqlComm.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = DBNull.Value
				Else
					sqlComm.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = dblRestockLevel
				End If

				' Dates are sent as SqlDbType.DateTime. A Date outside that SQL type's range, such
				' as Date.MinValue, fails on execution and comes back as the wrapped
				' ApplicationException.
				If dtLastReceived Is Nothing Then
					sqlComm.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = DBNull.Value
				Else
					sqlComm.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = dtLastReceived
				End If

				If dtLastSold Is Nothing Then
					sqlComm.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = DBNull.Value
				Else
					sqlComm.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = dtLastSold
				End If

				If dblSnapShotQuantity Is Nothing Then
					sqlComm.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = DBNull.Value
				Else
					sqlComm.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = dblSnapShotQuantity
				End If

				If dblSnapShotQuantityCommitted Is Nothing Then
					sqlComm.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = DBNull.Value
				Else
					sqlComm.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = dblSnapShotQuantityCommitted
				End If

				If dblDeltaQuantity Is Nothing Then
					sqlComm.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = DBNull.Value
				Else
					sqlComm.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = dblDeltaQuantity
				End If

				If dblDeltaQuantityCommitted Is Nothing Then
					sqlComm.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = DBNull.Value
				Else
					sqlComm.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = dblDeltaQuantityCommitted
				End If

				' SnapShotTime is nullable, while the snapshot price and cost fields bound next
				' are not, so a row can have snapshot prices but no snapshot time.
				If dtSnapShotTime Is Nothing Then
					sqlComm.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = DBNull.Value
				Else
					sqlComm.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = dtSnapShotTime
				End If

				' The Money parameters here are non-nullable Decimals, so a price of 0 is written
				' as 0 rather than left empty.
				sqlComm.Parameters.Add("@SnapShotPrice", SqlDbType.Money).Value = decSnapShotPrice

				sqlComm.Parameters.Add("@SnapShotPriceA", SqlDbType.Money).Value = decSnapShotPriceA

				sqlComm.Parameters.Add("@SnapShotPriceB", SqlDbType.Money).Value = decSnapShotPriceB

				sqlComm.Parameters.Add("@SnapShotPriceC", SqlDbType.Money).Value = decSnapShotPriceC

				sqlComm.Parameters.Add("@SnapShotSalePrice", SqlDbType.Money).Value = decSnapShotSalePrice

				' The snapshot sale dates accept Nothing even though SnapShotSalePrice above
				' always carries a value.
				If dtSnapShotSaleStartDate Is Nothing Then
					sqlComm.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					sqlComm.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = dtSnapShotSaleStartDate
				End If

				If dtSnapShotSaleEndDate Is Nothing Then
					sqlComm.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					sqlComm.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = dtSnapShotSaleEndDate
				End If

				sqlComm.Parameters.Add("@SnapShotCost", SqlDbType.Money).Value = decSnapShotCost

				sqlComm.Parameters.Add("@SnapShotLastCost", SqlDbType.Money).Value = decSnapShotLastCost

				sqlComm.Parameters.Add("@SnapShotReplacementCost", SqlDbType.Money).Value = decSnapShotReplacementCost

				sqlComm.Parameters.Add("@SnapShotPriceLowerBound", SqlDbType.Money).Value = decSnapShotPriceLowerBound

				sqlComm.Parameters.Add("@SnapShotPriceUpperBound", SqlDbType.Money).Value = decSnapShotPriceUpperBound

				' Unlike dblReorderPoint and dblRestockLevel, these snapshot levels are plain
				' Doubles and are always written.
				sqlComm.Parameters.Add("@SnapShotReorderPoint", SqlDbType.Float).Value = dblSnapShotReorderPoint

				sqlComm.Parameters.Add("@SnapShotRestockLevel", SqlDbType.Float).Value = dblSnapShotRestockLevel

				' SnapShotTaxID is a plain Integer, while TaxID above may be NULL.
				sqlComm.Parameters.Add("@SnapShotTaxID", SqlDbType.Int).Value = intSnapShotTaxID

				sqlComm.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice

				sqlComm.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost

				sqlComm.Parameters.Add("@PriceLevelA", SqlDbType.Money).Value = decPriceLevelA

				sqlComm.Parameters.Add("@PriceLevelB", SqlDbType.Money).Value = decPriceLevelB

				sqlComm.Parameters.Add("@PriceLevelC", SqlDbType.Money).Value = decPriceLevelC

				sqlComm.Parameters.Add("@MSRP", SqlDbType.Money).Value = decMSRP

				sqlComm.Parameters.Add("@SalePrice", SqlDbType.Money).Value = decSalePrice

				' The sale dates may be Nothing while decSalePrice still has to be given a number,
				' so a row with no sale can carry a SalePrice of 0 and NULL dates.
				If dtSaleStartDate Is Nothing Then
					sqlComm.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					sqlComm.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = dtSaleStartDate
				End If

				If dtSaleEndDate Is Nothing Then
					sqlComm.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					sqlComm.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = dtSaleEndDate
				End If

				sqlComm.Parameters.Add("@LowerBound", SqlDbType.Money).Value = decLowerBound

				sqlComm.Parameters.Add("@UpperBound", SqlDbType.Money).Value = decUpperBound

				sqlComm.Parameters.Add("@BuydownPrice", SqlDbType.Money).Value = decBuydownPrice

				' BuydownQuantity is bound as Float like the other quantities, while BuydownPrice
				' uses Money.
				sqlComm.Parameters.Add("@BuydownQuantity", SqlDbType.Float).Value = dblBuydownQuantity

				' The Guid is non-nullable, so SyncGuid always receives the value passed in.
				sqlComm.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

				'	execute statement

				sqlComm.ExecuteNonQuery()

			End Using

		Catch exThread As Threading.ThreadAbortException

			' do nothing

			Throw

		Catch ex As Exception

			' The message names the method and table, and ex stays as the inner exception, so the
			' original SqlException and its stack trace are kept.
			Throw New ApplicationException("clsDbItemDynamic.Update: Error updating record in table ""ItemDynamic"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' The same column set is bound from drRow, read through its default indexer by column name.
	''' Values are sent as the indexer returns them, with no Nothing-to-DBNull step like the typed
	''' overload has. Any conversion to the declared SqlDbType happens when the command executes.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, drRow As clsDbItemDynamic.clsDrItemDynamic)

		' As in the typed overload, both binding and execution sit inside the Try.
		Try

			' This statement text must stay identical to the typed overload's. A column added or
			' renamed in one needs the same change here.
			Const strSQL As String = "UPDATE [ItemDynamic] SET " &
				"[ItemID] = @ItemID, " &
				"[StoreID] = @StoreID, " &
				"[TaxID] = @TaxID, " &
				"[Quantity] = @Quantity, " &
				"[QuantityCommitted] = @QuantityCommitted, " &
				"[ReorderPoint] = @ReorderPoint, " &
				"[RestockLevel] = @RestockLevel, " &
				"[LastReceived] = @LastReceived, " &
				"[LastSold] = @LastSold, " &
				"[SnapShotQuantity] = @SnapShotQuantity, " &
				"[SnapShotQuantityCommitted] = @SnapShotQuantityCommitted, " &
				"[DeltaQuantity] = @DeltaQuantity, " &
				"[DeltaQuantityCommitted] = @DeltaQuantityCommitted, " &
				"[SnapShotTime] = @SnapShotTime, " &
				"[SnapShotPrice] = @SnapShotPrice, " &
				"[SnapShotPriceA] = @SnapShotPriceA, " &
				"[SnapShotPriceB] = @SnapShotPriceB, " &
				"[SnapShotPriceC] = @SnapShotPriceC, " &
				"[SnapShotSalePrice] = @SnapShotSalePrice, " &
				"[SnapShotSaleStartDate] = @SnapShotSaleStartDate, " &
				"[SnapShotSaleEndDate] = @SnapShotSaleEndDate, " &
				"[SnapShotCost] = @SnapShotCost, " &
				"[SnapShotLastCost] = @SnapShotLastCost, " &
				"[SnapShotReplacementCost] = @SnapShotReplacementCost, " &
				"[SnapShotPriceLowerBound] = @SnapShotPriceLowerBound, " &
				"[SnapShotPriceUpperBound] = @SnapShotPriceUpperBound, " &
				"[SnapShotReorderPoint] = @SnapShotReorderPoint, " &
				"[SnapShotRestockLevel] = @SnapShotRestockLevel, " &
				"[SnapShotTaxID] = @SnapShotTaxID, " &
				"[Price] = @Price, " &
				"[Cost] = @Cost, " &
				"[PriceLevelA] = @PriceLevelA, " &
				"[PriceLevelB] = @PriceLevelB, " &
				"[PriceLevelC] = @PriceLevelC, " &
				"[MSRP] = @MSRP, " &
				"[SalePrice] = @SalePrice, " &
				"[SaleStartDate] = @SaleStartDate, " &
				"[SaleEndDate] = @SaleEndDate, " &
				"[LowerBound] = @LowerBound, " &
				"[UpperBound] = @UpperBound, " &
				"[BuydownPrice] = @BuydownPrice, " &
				"[BuydownQuantity] = @BuydownQuantity, " &
				"[SyncGuid] = @SyncGuid " &
				"WHERE [ID] = @ID"

			' The command is disposed when the Using block ends, and the connection stays open for
			' the caller.
			Using sqlComm As New SqlCommand(strSQL, scConnection)

				'	add parameters

				sqlComm.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")

				sqlComm.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")

				sqlComm.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")

				sqlComm.Parameters.Add("@TaxID", SqlDbType.Int).Value = drRow("TaxID")

				sqlComm.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")

				sqlComm.Parameters.Add("@QuantityCommitted", SqlDbType.Float).Value = drRow("QuantityCommitted")

				sqlComm.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = drRow("ReorderPoint")

				sqlComm.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = drRow("RestockLevel")

				' A row value that cannot convert to DateTime fails only at ExecuteNonQuery,
				' inside the Try, and is wrapped there.
				sqlComm.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = drRow("LastReceived")

				sqlComm.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = drRow("LastSold")

				sqlComm.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = drRow("SnapShotQuantity")

				sqlComm.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = drRow("SnapShotQuantityCommitted")

				sqlComm.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = drRow("DeltaQuantity")

				sqlComm.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = drRow("DeltaQuantityCommitted")

				sqlComm.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = drRow("SnapShotTime")

				' The Money parameters here may receive a NULL marker from the row, which the
				' typed overload cannot send for these columns.
				sqlComm.Parameters.Add("@SnapShotPrice", SqlDbType.Money).Value = drRow("SnapShotPrice")

				sqlComm.Parameters.Add("@SnapShotPriceA", SqlDbType.Money).Value = drRow("SnapShotPriceA")

				sqlComm.Parameters.Add("@SnapShotPriceB", SqlDbType.Money).Value = drRow("SnapShotPriceB")

				sqlComm.Parameters.Add("@SnapShotPriceC", SqlDbType.Money).Value = drRow("SnapShotPriceC")

				sqlComm.Parameters.Add("@SnapShotSalePrice", SqlDbType.Money).Value = drRow("SnapShotSalePrice")

				sqlComm.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = drRow("SnapShotSaleStartDate")

				sqlComm.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = drRow("SnapShotSaleEndDate")

				sqlComm.Parameters.Add("@SnapShotCost", SqlDbType.Money).Value = drRow("SnapShotCost")

				sqlComm.Parameters.Add("@SnapShotLastCost", SqlDbType.Money).Value = drRow("SnapShotLastCost")

				sqlComm.Parameters.Add("@SnapShotReplacementCost", SqlDbType.Money).Value = drRow("SnapShotReplacementCost")

				sqlComm.Parameters.Add("@SnapShotPriceLowerBound", SqlDbType.Money).Value = drRow("SnapShotPriceLowerBound")

				sqlComm.Parameters.Add("@SnapShotPriceUpperBound", SqlDbType.Money).Value = drRow("SnapShotPriceUpperBound")

				sqlComm.Parameters.Add("@SnapShotReorderPoint", SqlDbType.Float).Value = drRow("SnapShotReorderPoint")

				sqlComm.Parameters.Add("@SnapShotRestockLevel", SqlDbType.Float).Value = drRow("SnapShotRestockLevel")

				sqlComm.Parameters.Add("@SnapShotTaxID", SqlDbType.Int).Value = drRow("SnapShotTaxID")

				sqlComm.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")

				sqlComm.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")

				sqlComm.Parameters.Add("@PriceLevelA", SqlDbType.Money).Value = drRow("PriceLevelA")

				sqlComm.Parameters.Add("@PriceLevelB", SqlDbType.Money).Value = drRow("PriceLevelB")

				sqlComm.Parameters.Add("@PriceLevelC", SqlDbType.Money).Value = drRow("PriceLevelC")

				sqlComm.Parameters.Add("@MSRP", SqlDbType.Money).Value = drRow("MSRP")

				sqlComm.Parameters.Add("@SalePrice", SqlDbType.Money).Value = drRow("SalePrice")

				sqlComm.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = drRow("SaleStartDate")

				sqlComm.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = drRow("SaleEndDate")

				sqlComm.Parameters.Add("@LowerBound", SqlDbType.Money).Value = drRow("LowerBound")

				sqlComm.Parameters.Add("@UpperBound", SqlDbType.Money).Value = drRow("UpperBound")

				sqlComm.Parameters.Add("@BuydownPrice", SqlDbType.Money).Value = drRow("BuydownPrice")

				sqlComm.Parameters.Add("@BuydownQuantity", SqlDbType.Float).Value = drRow("BuydownQuantity")

				' SyncGuid is taken from the row as is, so its value can be NULL here, unlike in
				' the typed overload.
				sqlComm.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

				'	execute statement

				sqlComm.ExecuteNonQuery()

			End Using

		Catch exThread As Threading.ThreadAbortException

			' do nothing

			Throw

		Catch ex As Exception

			' This message matches the other two overloads, so only the inner exception's stack
			' trace shows which overload failed.
			Throw New ApplicationException("clsDbItemDynamic.Update: Error updating record in table ""ItemDynamic"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Update a record in database table 'ItemDynamic'.
	''' </summary>
	''' <param name="scConnection">Valid <see cref="SqlConnection"/> object</param>
	''' <param name="intID">Parameter</param>
	''' <param name="aspParams">SQL parameters. Use builtin <see cref="SqlDbType"/> enum for parameter types and lengths.</param>
	''' <remarks>This generic Update method allows the caller to define the exact parameters to update.
	''' It is a more flexible approach, but more complex to use. Another version of this function accepts
	''' the table data as function parameters a strongly typed. This version has the advantage of being
	''' explicit about the data being set up.</remarks>
	Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ParamArray aspParams() As SqlParameter)

		' create dynamic SQL statement

		Dim strSQL As String

		' Holds one "[Column] = @Column" fragment per parameter, kept in the order the caller
		' passed them.
		Dim aList As New List(Of String)

		' The Try also covers the name check below, so its ApplicationException reaches the caller
		' wrapped inside a second ApplicationException with the table prefix.
		Try

			' create SQL UPDATE statement (from a dynamic field list)

			For Each spParam As SqlParameter In aspParams
				' The column name comes from the parameter name, so every name must start with
				' '@'. A name like "Price" is rejected before any SQL is built.
				If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' For example, "@Price" becomes "[Price] = @Price". TrimStart removes every
				' leading '@', so "@@Price" gives "[Price] = @@Price". The names go into the SQL
				' text as written and must be real ItemDynamic column names.
				aList.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next

			' For example, the parameters @Price and @Cost give "UPDATE [ItemDynamic] SET [Price]
			' = @Price, [Cost] = @Cost WHERE [ID] = @ID". With no parameters the SET list is
			' empty, so the statement fails at execution and is wrapped below.
			strSQL = "UPDATE [ItemDynamic] SET " & String.Join(", ", aList.ToArray) & " WHERE [ID] = @ID"

			' The key parameter is added before the caller's parameters. A SqlParameter already
			' held by another command's collection is rejected with an ArgumentException, so
			' callers need fresh parameter objects for each call.
			Using cmDelete As New SqlClient.SqlCommand(strSQL, scConnection)

				' add Primary Key parameter

				cmDelete.Parameters.Add("@ID", SqlDbType.Int).Value = intID

				' add remaining parameters

				cmDelete.Parameters.AddRange(aspParams)

				' execute statement

				cmDelete.ExecuteNonQuery()

			End Using

		Catch exThread As Threading.ThreadAbortException

			' do nothing

			Throw

		Catch ex As Exception

			' This wraps SQL errors and the missing-'@' error alike, keeping the original as the
			' inner exception.
			Throw New ApplicationException("clsDbItemDynamic.Update: Error updating record in table ""ItemDynamic"": " & ex.Message, ex)

		End Try

	End Sub

#End Region

End Class
