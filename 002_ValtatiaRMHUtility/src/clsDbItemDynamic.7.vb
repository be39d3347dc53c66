' Overwrites rows of the ItemDynamic table by ID through three Update overloads. Each overload
' opens its own SqlConnection from the shared connection string, runs one parameterized UPDATE and
' closes the connection. The first overload takes every column as a typed argument and turns each
' empty Nullable into DBNull. The second copies every column from a row object read by column
' name, and the third writes only the columns named by the SqlParameter objects the caller passes.
' All three match the row with WHERE [ID] = @ID and ignore the affected-row count, so an ID with
' no row changes nothing and raises no error.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbItemDynamic


#Region "Update records"

	''' <summary>
	''' Update an existing record in the ItemDynamic table
	''' </summary>
	''' <param name="intID">Unique identifier</param>
	''' <param name="intItemID">ItemID</param>
	''' <param name="intStoreID">StoreID</param>
	''' <param name="intTaxID">TaxID</param>
	''' <param name="dblQuantity">Quantity</param>
	''' <param name="dblQuantityCommitted">QuantityCommitted</param>
	''' <param name="dblReorderPoint">ReorderPoint</param>
	''' <param name="dblRestockLevel">RestockLevel</param>
	''' <param name="dtLastReceived">LastReceived</param>
	''' <param name="dtLastSold">LastSold</param>
	''' <param name="dblSnapShotQuantity">SnapShotQuantity</param>
	''' <param name="dblSnapShotQuantityCommitted">SnapShotQuantityCommitted</param>
	''' <param name="dblDeltaQuantity">DeltaQuantity</param>
	''' <param name="dblDeltaQuantityCommitted">DeltaQuantityCommitted</param>
	''' <param name="dtSnapShotTime">SnapShotTime</param>
	''' <param name="decSnapShotPrice">SnapShotPrice</param>
	''' <param name="decSnapShotPriceA">SnapShotPriceA</param>
	''' <param name="decSnapShotPriceB">SnapShotPriceB</param>
	''' <param name="decSnapShotPriceC">SnapShotPriceC</param>
	''' <param name="decSnapShotSalePrice">SnapShotSalePrice</param>
	''' <param name="dtSnapShotSaleStartDate">SnapShotSaleStartDate</param>
	''' <param name="dtSnapShotSaleEndDate">SnapShotSaleEndDate</param>
	''' <param name="decSnapShotCost">SnapShotCost</param>
	''' <param name="decSnapShotLastCost">SnapShotLastCost</param>
	''' <param name="decSnapShotReplacementCost">SnapShotReplacementCost</param>
	''' <param name="decSnapShotPriceLowerBound">SnapShotPriceLowerBound</param>
	''' <param name="decSnapShotPriceUpperBound">SnapShotPriceUpperBound</param>
	''' <param name="dblSnapShotReorderPoint">SnapShotReorderPoint</param>
	''' <param name="dblSnapShotRestockLevel">SnapShotRestockLevel</param>
	''' <param name="intSnapShotTaxID">SnapShotTaxID</param>
	''' <param name="decPrice">Price</param>
	''' <param name="decCost">Cost</param>
	''' <param name="decPriceLevelA">PriceLevelA</param>
	''' <param name="decPriceLevelB">PriceLevelB</param>
	''' <param name="decPriceLevelC">PriceLevelC</param>
	''' <param name="decMSRP">MSRP</param>
	''' <param name="decSalePrice">SalePrice</param>
	''' <param name="dtSaleStartDate">SaleStartDate</param>
	''' <param name="dtSaleEndDate">SaleEndDate</param>
	''' <param name="decLowerBound">LowerBound</param>
	''' <param name="decUpperBound">UpperBound</param>
	''' <param name="decBuydownPrice">BuydownPrice</param>
	''' <param name="dblBuydownQuantity">BuydownQuantity</param>
	''' <param name="guidSyncGuid">SyncGuid</param>
	Friend Shared Sub Update(
		intID As Integer,
		intItemID As System.Nullable(Of Integer),
		intStoreID As System.Nullable(Of Integer),
		intTaxID As System.Nullable(Of Integer),
		dblQuantity As System.Nullable(Of Double),
		dblQuantityCommitted As Double,
		dblReorderPoint As System.Nullable(Of Double),
		dblRestockLevel As System.Nullable(Of Double),
		dtLastReceived As System.Nullable(Of Date),
		dtLastSold As System.Nullable(Of Date),
		dblSnapShotQuantity As System.Nullable(Of Double),
		dblSnapShotQuantityCommitted As System.Nullable(Of Double),
		dblDeltaQuantity As System.Nullable(Of Double),
		dblDeltaQuantityCommitted As System.Nullable(Of Double),
		dtSnapShotTime As System.Nullable(Of Date),
		decSnapShotPrice As Decimal,
		decSnapShotPriceA As Decimal,
		decSnapShotPriceB As Decimal,
		decSnapShotPriceC As Decimal,
		decSnapShotSalePrice As Decimal,
		dtSnapShotSaleStartDate As System.Nullable(Of Date),
		dtSnapShotSaleEndDate As System.Nullable(Of Date),
		decSnapShotCost As Decimal,
		decSnapShotLastCost As Decimal,
		decSnapShotReplacementCost As Decimal,
		decSnapShotPriceLowerBound As Decimal,
		decSnapShotPriceUpperBound As Decimal,
		dblSnapShotReorderPoint As Double,
		dblSnapShotRestockLevel As Double,
		intSnapShotTaxID As Integer,
		decPrice As Decimal,
		decCost As Decimal,
		decPriceLevelA As Decimal,
		decPriceLevelB As Decimal,
		decPriceLevelC As Decimal,
		decMSRP As Decimal,
		decSalePrice As Decimal,
		dtSaleStartDate As System.Nullable(Of Date),
		dtSaleEndDate As System.Nullable(Of Date),
		decLowerBound As Decimal,
		decUpperBound As Decimal,
		decBuydownPrice As Decimal,
		dblBuydownQuantity As Double,
		guidSyncGuid As Guid)

		' Every column except ID is rewritten, so a caller changing one field must still pass the
		' current values of all the others, or use the ParamArray overload. Arguments declared
		' Nullable can set their column to NULL. The plain Decimal, Double, Integer and Guid
		' arguments, such as QuantityCommitted, the snapshot prices and costs, Price and SyncGuid,
		' always write a value and can never produce NULL.
		Try

			' The placeholder names here must match the names given to Parameters.Add below
			' exactly, including the @. SqlClient binds by name, so the order in which parameters
			' are added does not matter, but a placeholder with no matching parameter makes the
			' server reject the statement.
			Dim strSQL As String =
				"UPDATE [ItemDynamic] SET " &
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

			' The connection and the command are both disposed at End Using, even when Open or
			' ExecuteNonQuery throws, so the connection is released on the error path as well.
			Using cnDb As New SqlConnection(g_strConnectionString), cmDb As New SqlCommand(strSQL, cnDb)

				cnDb.Open()

				'Add Parameters
				cmDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID

				' A Nullable with no value compares equal to Nothing and is sent as DBNull.Value,
				' which SqlClient passes as SQL NULL. For example, intItemID = Nothing sets ItemID
				' to NULL, while intItemID = 42 puts the Integer 42 into the parameter.
				If intItemID Is Nothing Then
					cmDb.Parameters.Add("@ItemID", SqlDbType.Int).Value = DBNull.Value
				Else
					cmDb.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				End If

				If intStoreID Is Nothing Then
					cmDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = DBNull.Value
				Else
					cmDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				End If

				If intTaxID Is Nothing Then
					cmDb.Parameters.Add("@TaxID", SqlDbType.Int).Value = DBNull.Value
				Else
					cmDb.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
				End If

				' The same Nothing-to-DBNull choice repeats for every Nullable argument below;
				' Float carries the Double at full precision.
				If dblQuantity Is Nothing Then
					cmDb.Parameters.Add("@Quantity", SqlDbType.Float).Value = DBNull.Value
				Else
					cmDb.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
				End If

				' dblQuantityCommitted is a plain Double, so this column always receives a number;
				' passing 0 writes 0, not NULL.
				cmDb.Parameters.Add("@QuantityCommitted", SqlDbType.Float).Value = dblQuantityCommitted

				If dblReorderPoint Is Nothing Then
					cmDb.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = DBNull.Value
				Else
					cmDb.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = dblReorderPoint
				End If

				If dblRestockLevel Is Nothing Then
					cmDb.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = DBNull.Value
				Else
					cmDb.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = dblRestockLevel
				End If

				' A Date sent as SqlDbType.DateTime must lie within that SQL type's range. A value
				' outside it, such as a default-initialised Date, fails when the command executes
				' and reaches the caller as the wrapped ApplicationException.
				If dtLastReceived Is Nothing Then
					cmDb.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmDb.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = dtLastReceived
				End If

				If dtLastSold Is Nothing Then
					cmDb.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmDb.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = dtLastSold
				End If

				If dblSnapShotQuantity Is Nothing Then
					cmDb.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = DBNull.Value
				Else
					cmDb.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = dblSnapShotQuantity
				End If

				If dblSnapShotQuantityCommitted Is Nothing Then
					cmDb.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = DBNull.Value
				Else
					cmDb.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = dblSnapShotQuantityCommitted
				End If

				If dblDeltaQuantity Is Nothing Then
					cmDb.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = DBNull.Value
				Else
					cmDb.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = dblDeltaQuantity
				End If

				If dblDeltaQuantityCommitted Is Nothing Then
					cmDb.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = DBNull.Value
				Else
					cmDb.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = dblDeltaQuantityCommitted
				End If

				If dtSnapShotTime Is Nothing Then
					cmDb.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmDb.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = dtSnapShotTime
				End If

				' Money keeps four decimal places, so digits beyond the fourth in the Decimal do
				' not survive into the column.
				cmDb.Parameters.Add("@SnapShotPrice", SqlDbType.Money).Value = decSnapShotPrice

				cmDb.Parameters.Add("@SnapShotPriceA", SqlDbType.Money).Value = decSnapShotPriceA

				cmDb.Parameters.Add("@SnapShotPriceB", SqlDbType.Money).Value = decSnapShotPriceB

				cmDb.Parameters.Add("@SnapShotPriceC", SqlDbType.Money).Value = decSnapShotPriceC

				cmDb.Parameters.Add("@SnapShotSalePrice", SqlDbType.Money).Value = decSnapShotSalePrice

				' The snapshot sale window dates may be written as NULL even though the snapshot
				' prices around them cannot.
				If dtSnapShotSaleStartDate Is Nothing Then
					cmDb.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmDb.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = dtSnapShotSaleStartDate
				End If

				If dtSnapShotSaleEndDate Is Nothing Then
					cmDb.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmDb.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = dtSnapShotSaleEndDate
				End If

				cmDb.Parameters.Add("@SnapShotCost", SqlDbType.Money).Value = decSnapShotCost

				cmDb.Parameters.Add("@SnapShotLastCost", SqlDbType.Money).Value = decSnapShotLastCost

				cmDb.Parameters.Add("@SnapShotReplacementCost", SqlDbType.Money).Value = decSnapShotReplacementCost

				cmDb.Parameters.Add("@SnapShotPriceLowerBound", SqlDbType.Money).Value = decSnapShotPriceLowerBound

				cmDb.Parameters.Add("@SnapShotPriceUpperBound", SqlDbType.Money).Value = decSnapShotPriceUpperBound

				cmDb.Parameters.Add("@SnapShotReorderPoint", SqlDbType.Float).Value = dblSnapShotReorderPoint

				cmDb.Parameters.Add("@SnapShotRestockLevel", SqlDbType.Float).Value = dblSnapShotRestockLevel

				' intSnapShotTaxID is a plain Integer, unlike intTaxID above, so this overload
				' cannot clear the snapshot tax column to NULL.
				cmDb.Parameters.Add("@SnapShotTaxID", SqlDbType.Int).Value = intSnapShotTaxID

				cmDb.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice

				cmDb.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost

				cmDb.Parameters.Add("@PriceLevelA", SqlDbType.Money).Value = decPriceLevelA

				cmDb.Parameters.Add("@PriceLevelB", SqlDbType.Money).Value = decPriceLevelB

				cmDb.Parameters.Add("@PriceLevelC", SqlDbType.Money).Value = decPriceLevelC

				cmDb.Parameters.Add("@MSRP", SqlDbType.Money).Value = decMSRP

				cmDb.Parameters.Add("@SalePrice", SqlDbType.Money).Value = decSalePrice

				' Each sale date is written on its own. No ordering between start and end is
				' checked here, so either date can be NULL independently of the other.
				If dtSaleStartDate Is Nothing Then
					cmDb.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmDb.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = dtSaleStartDate
				End If

				If dtSaleEndDate Is Nothing Then
					cmDb.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmDb.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = dtSaleEndDate
				End If

				cmDb.Parameters.Add("@LowerBound", SqlDbType.Money).Value = decLowerBound

				cmDb.Parameters.Add("@UpperBound", SqlDbType.Money).Value = decUpperBound

				cmDb.Parameters.Add("@BuydownPrice", SqlDbType.Money).Value = decBuydownPrice

				cmDb.Parameters.Add("@BuydownQuantity", SqlDbType.Float).Value = dblBuydownQuantity

				' A Guid cannot be Nothing, so SyncGuid is overwritten with the passed value on
				' every call.
				cmDb.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

				'Library execute for UPDATE, INSERT and DELETE statements
				cmDb.ExecuteNonQuery()

				' This Close runs only when execution succeeded; on failure, Dispose at End Using
				' closes the connection instead.
				cnDb.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Catching ThreadAbortException first and rethrowing it with a bare Throw keeps the
			' abort from being wrapped by the general handler below. The caller therefore sees the
			' original exception and its stack trace.
			Throw
		Catch ex As Exception
			' Every other failure, including connection, conversion and SQL errors, becomes an
			' ApplicationException whose message names this method and table. Its InnerException
			' holds the original, so callers that need the SqlException must look there.
			Throw New ApplicationException("clsDbItemDynamic.Update: Error updating record in table ""ItemDynamic"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Update an existing record in the ItemDynamic table
	''' </summary>
	''' <param name="drRow">Data row that contains new data and the key to locate the row for update</param>
	Friend Shared Sub Update(drRow As clsDbItemDynamic.clsDrItemDynamic)

		' drRow is indexed by column name, and each value it returns goes into its parameter with
		' no Nothing check. A DBNull.Value in the row therefore reaches the database as NULL. The
		' row's "ID" value selects the record to update. Any exception from the indexer, or from
		' converting a value to the declared SqlDbType, is raised inside this Try and is wrapped
		' by the handler below.
		Try

			' This statement text is the same as in the typed overload. A column added or renamed
			' in one must be changed in both, together with its parameter line.
			Dim strSQL As String =
				"UPDATE [ItemDynamic] SET " &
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

			Using cnDb As New SqlConnection(g_strConnectionString), cmDb As New SqlCommand(strSQL, cnDb)

				' Parameters are added after Open, but nothing is sent to the server until
				' ExecuteNonQuery, so this order carries no requirement.
				cnDb.Open()

				'Add Parameters
				cmDb.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")

				' Nothing here chooses between a value and DBNull; the row decides. ItemID,
				' StoreID and the other nullable columns become NULL whenever the row holds DBNull
				' for them.
				cmDb.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")

				cmDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")

				cmDb.Parameters.Add("@TaxID", SqlDbType.Int).Value = drRow("TaxID")

				cmDb.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")

				' Unlike the typed overload, where dblQuantityCommitted cannot be NULL, this value
				' comes straight from the row. QuantityCommitted, the Money columns and
				' SnapShotTaxID can all be sent as NULL if the row holds DBNull for them.
				cmDb.Parameters.Add("@QuantityCommitted", SqlDbType.Float).Value = drRow("QuantityCommitted")

				cmDb.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = drRow("ReorderPoint")

				cmDb.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = drRow("RestockLevel")

				cmDb.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = drRow("LastReceived")

				cmDb.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = drRow("LastSold")

				cmDb.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = drRow("SnapShotQuantity")

				cmDb.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = drRow("SnapShotQuantityCommitted")

				cmDb.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = drRow("DeltaQuantity")

				cmDb.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = drRow("DeltaQuantityCommitted")

				cmDb.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = drRow("SnapShotTime")

				cmDb.Parameters.Add("@SnapShotPrice", SqlDbType.Money).Value = drRow("SnapShotPrice")

				cmDb.Parameters.Add("@SnapShotPriceA", SqlDbType.Money).Value = drRow("SnapShotPriceA")

				cmDb.Parameters.Add("@SnapShotPriceB", SqlDbType.Money).Value = drRow("SnapShotPriceB")

				cmDb.Parameters.Add("@SnapShotPriceC", SqlDbType.Money).Value = drRow("SnapShotPriceC")

				cmDb.Parameters.Add("@SnapShotSalePrice", SqlDbType.Money).Value = drRow("SnapShotSalePrice")

				cmDb.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = drRow("SnapShotSaleStartDate")

				cmDb.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = drRow("SnapShotSaleEndDate")

				cmDb.Parameters.Add("@SnapShotCost", SqlDbType.Money).Value = drRow("SnapShotCost")

				cmDb.Parameters.Add("@SnapShotLastCost", SqlDbType.Money).Value = drRow("SnapShotLastCost")

				cmDb.Parameters.Add("@SnapShotReplacementCost", SqlDbType.Money).Value = drRow("SnapShotReplacementCost")

				cmDb.Parameters.Add("@SnapShotPriceLowerBound", SqlDbType.Money).Value = drRow("SnapShotPriceLowerBound")

				cmDb.Parameters.Add("@SnapShotPriceUpperBound", SqlDbType.Money).Value = drRow("SnapShotPriceUpperBound")

				cmDb.Parameters.Add("@SnapShotReorderPoint", SqlDbType.Float).Value = drRow("SnapShotReorderPoint")

				cmDb.Parameters.Add("@SnapShotRestockLevel", SqlDbType.Float).Value = drRow("SnapShotRestockLevel")

				cmDb.Parameters.Add("@SnapShotTaxID", SqlDbType.Int).Value = drRow("SnapShotTaxID")

				cmDb.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")

				cmDb.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")

				cmDb.Parameters.Add("@PriceLevelA", SqlDbType.Money).Value = drRow("PriceLevelA")

				cmDb.Parameters.Add("@PriceLevelB", SqlDbType.Money).Value = drRow("PriceLevelB")

				cmDb.Parameters.Add("@PriceLevelC", SqlDbType.Money).Value = drRow("PriceLevelC")

				cmDb.Parameters.Add("@MSRP", SqlDbType.Money).Value = drRow("MSRP")

				cmDb.Parameters.Add("@SalePrice", SqlDbType.Money).Value = drRow("SalePrice")

				cmDb.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = drRow("SaleStartDate")

				cmDb.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = drRow("SaleEndDate")

				cmDb.Parameters.Add("@LowerBound", SqlDbType.Money).Value = drRow("LowerBound")

				cmDb.Parameters.Add("@UpperBound", SqlDbType.Money).Value = drRow("UpperBound")

				cmDb.Parameters.Add("@BuydownPrice", SqlDbType.Money).Value = drRow("BuydownPrice")

				cmDb.Parameters.Add("@BuydownQuantity", SqlDbType.Float).Value = drRow("BuydownQuantity")

				' SyncGuid is taken from the row like every other column. It is not generated
				' here, so the row must already hold the Guid the record should end up with.
				cmDb.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

				'Library execute for UPDATE, INSERT and DELETE statements
				cmDb.ExecuteNonQuery()

				' As in the typed overload, this Close runs only on success; End Using still
				' releases the connection after a failure.
				cnDb.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' The abort passes through unwrapped, exactly as in the typed overload.
			Throw
		Catch ex As Exception
			' The original exception stays available as InnerException, and the message carries
			' the same prefix as the typed overload, so callers cannot tell from the text which
			' overload failed.
			Throw New ApplicationException("clsDbItemDynamic.Update: Error updating record in table ""ItemDynamic"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Update one or more fields in an existing record in the ItemDynamic table
	''' </summary>
	''' <param name="intID">Unique identifier</param>
	''' <param name="aspParams">Array of parameters that specifies fields to update and their types</param>
	Friend Shared Sub Update(intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		' For example, passing intID = 7 with parameters "@Price" (Money) and "@Cost" (Money)
		' builds UPDATE [ItemDynamic] SET [Price] = @Price, [Cost] = @Cost WHERE [ID] = @ID. Every
		' other column of row 7 is left untouched.
		Dim strSQL As String
		' lstUpdates collects one "[Column] = @Column" fragment per parameter, in the order the
		' caller passed them.
		Dim lstUpdates As New List(Of String)

		Try

			'Construct UPDATE SQL
			For Each spParam As SqlParameter In aspParams
				' The column name is taken from the parameter name, so a name without the leading
				' @ is refused before any SQL is built. This exception is raised inside the Try,
				' so it reaches the caller wrapped in a second ApplicationException by the general
				' handler below.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' TrimStart removes the @ to form the bracketed column name, so each parameter
				' name must match a real ItemDynamic column exactly. For example, "@Quantity"
				' yields "[Quantity] = @Quantity".
				lstUpdates.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next
			' With an empty ParamArray, String.Join returns an empty string and the statement
			' reads "SET  WHERE", which the server rejects. That error arrives as the wrapped
			' ApplicationException, so at least one parameter is required.
			strSQL =
				"UPDATE [ItemDynamic] " &
				"SET " & String.Join(", ", lstUpdates.ToArray) & " " &
				"WHERE [ID] = @ID"

			' Only the caller's parameters decide which columns change. The SQL text depends on
			' their names, so two calls with different parameter sets send different statements.
			Using cnDb As New SqlConnection(g_strConnectionString), cmDb As New SqlCommand(strSQL, cnDb)
				cnDb.Open()

				'Add Parameters
				cmDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' A SqlParameter can belong to only one parameter collection at a time, so
				' instances already attached to another command cannot be passed here. The caller
				' sets each parameter's SqlDbType and Value, including DBNull.Value where a column
				' should become NULL.
				cmDb.Parameters.AddRange(aspParams)

				'Library execute for UPDATE, INSERT and DELETE statements
				cmDb.ExecuteNonQuery()

				' This Close runs only after a successful execution; End Using releases the
				' connection on every path.
				cnDb.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' The abort is rethrown as is, keeping it out of the general handler below.
			Throw
		Catch ex As Exception
			' Failures here include the missing-@ check above, SQL errors from an unknown column
			' name, and value conversion errors. All of them reach the caller as
			' ApplicationException with the original as InnerException.
			Throw New ApplicationException("clsDbItemDynamic.Update: Error updating record in table ""ItemDynamic"": " & ex.Message, ex)
		End Try

	End Sub

#End Region

End Class
