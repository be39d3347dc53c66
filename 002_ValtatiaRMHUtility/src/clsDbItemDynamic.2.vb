' Writes one ItemDynamic row to SQL Server from a clsDrItemDynamic row, in one of two ways.
' InsertAutoKeys leaves out ID, lets the database generate it, and copies the new value back into
' the row. InsertManualKeys sends the row's own ID, with IDENTITY_INSERT switched on around the
' statement. Each method opens its own connection from g_strConnectionString, binds each column as
' a typed parameter read from the row by column name, runs the command and closes the connection.
' The two methods share no state besides that connection string, and neither depends on the other
' being called first.
Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbItemDynamic

	''' <summary>
	''' Inserts every column except ID, then reads back the identity value generated for it and
	''' stores it in drRow("ID"). The caller's row object is therefore changed as a side effect and
	''' carries its database key once this returns.
	''' </summary>
	Friend Shared Sub InsertAutoKeys(drRow As clsDrItemDynamic)
		Dim strSQL As String

		Try
			' The column list and the VALUES list hold 43 entries each, in the same order, and
			' every placeholder needs a matching Parameters.Add below. Adding or removing a column
			' means editing all three places, and the same lists in InsertManualKeys.
			strSQL = "INSERT INTO [ItemDynamic] " &
					"([ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid]) " &
					"VALUES (@ItemID, @StoreID, @TaxID, @Quantity, @QuantityCommitted, @ReorderPoint, @RestockLevel, @LastReceived, @LastSold, @SnapShotQuantity, @SnapShotQuantityCommitted, @DeltaQuantity, @DeltaQuantityCommitted, @SnapShotTime, @SnapShotPrice, @SnapShotPriceA, @SnapShotPriceB, @SnapShotPriceC, @SnapShotSalePrice, @SnapShotSaleStartDate, @SnapShotSaleEndDate, @SnapShotCost, @SnapShotLastCost, @SnapShotReplacementCost, @SnapShotPriceLowerBound, @SnapShotPriceUpperBound, @SnapShotReorderPoint, @SnapShotRestockLevel, @SnapShotTaxID, @Price, @Cost, @PriceLevelA, @PriceLevelB, @PriceLevelC, @MSRP, @SalePrice, @SaleStartDate, @SaleEndDate, @LowerBound, @UpperBound, @BuydownPrice, @BuydownQuantity, @SyncGuid)"

			' The INSERT and the identity query must run on this one open connection. @@Identity
			' is tracked per session, so asking for it on a fresh connection would not return the
			' value generated by this insert.
			Using cn As New SqlConnection(g_strConnectionString)
				cn.Open()
				Using cm As New SqlCommand(strSQL, cn)
					' Each value is looked up in the row by column name. The declared SqlDbType
					' fixes the type sent to the server, whatever .NET type the row holds. A value
					' that cannot be converted to that type fails at ExecuteNonQuery and is
					' wrapped by the general handler at the end.
					cm.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
					cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
					cm.Parameters.Add("@TaxID", SqlDbType.Int).Value = drRow("TaxID")
					' Quantity-like columns (quantities, deltas, reorder and restock levels,
					' buydown quantity) are sent as Float. Prices, costs and bounds are sent as
					' Money, and the dates as DateTime.
					cm.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")
					cm.Parameters.Add("@QuantityCommitted", SqlDbType.Float).Value = drRow("QuantityCommitted")
					cm.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = drRow("ReorderPoint")
					cm.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = drRow("RestockLevel")
					cm.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = drRow("LastReceived")
					cm.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = drRow("LastSold")
					cm.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = drRow("SnapShotQuantity")
					cm.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = drRow("SnapShotQuantityCommitted")
					cm.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = drRow("DeltaQuantity")
					cm.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = drRow("DeltaQuantityCommitted")
					cm.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = drRow("SnapShotTime")
					cm.Parameters.Add("@SnapShotPrice", SqlDbType.Money).Value = drRow("SnapShotPrice")
					cm.Parameters.Add("@SnapShotPriceA", SqlDbType.Money).Value = drRow("SnapShotPriceA")
					cm.Parameters.Add("@SnapShotPriceB", SqlDbType.Money).Value = drRow("SnapShotPriceB")
					cm.Parameters.Add("@SnapShotPriceC", SqlDbType.Money).Value = drRow("SnapShotPriceC")
					cm.Parameters.Add("@SnapShotSalePrice", SqlDbType.Money).Value = drRow("SnapShotSalePrice")
					cm.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = drRow("SnapShotSaleStartDate")
					cm.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = drRow("SnapShotSaleEndDate")
					cm.Parameters.Add("@SnapShotCost", SqlDbType.Money).Value = drRow("SnapShotCost")
					cm.Parameters.Add("@SnapShotLastCost", SqlDbType.Money).Value = drRow("SnapShotLastCost")
					cm.Parameters.Add("@SnapShotReplacementCost", SqlDbType.Money).Value = drRow("SnapShotReplacementCost")
					cm.Parameters.Add("@SnapShotPriceLowerBound", SqlDbType.Money).Value = drRow("SnapShotPriceLowerBound")
					cm.Parameters.Add("@SnapShotPriceUpperBound", SqlDbType.Money).Value = drRow("SnapShotPriceUpperBound")
					cm.Parameters.Add("@SnapShotReorderPoint", SqlDbType.Float).Value = drRow("SnapShotReorderPoint")
					cm.Parameters.Add("@SnapShotRestockLevel", SqlDbType.Float).Value = drRow("SnapShotRestockLevel")
					' SnapShotTaxID is an Int like TaxID. It is placed among the snapshot columns
					' here to match its position in the column list, not next to TaxID.
					cm.Parameters.Add("@SnapShotTaxID", SqlDbType.Int).Value = drRow("SnapShotTaxID")
					cm.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
					cm.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
					cm.Parameters.Add("@PriceLevelA", SqlDbType.Money).Value = drRow("PriceLevelA")
					cm.Parameters.Add("@PriceLevelB", SqlDbType.Money).Value = drRow("PriceLevelB")
					cm.Parameters.Add("@PriceLevelC", SqlDbType.Money).Value = drRow("PriceLevelC")
					cm.Parameters.Add("@MSRP", SqlDbType.Money).Value = drRow("MSRP")
					cm.Parameters.Add("@SalePrice", SqlDbType.Money).Value = drRow("SalePrice")
					cm.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = drRow("SaleStartDate")
					cm.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = drRow("SaleEndDate")
					cm.Parameters.Add("@LowerBound", SqlDbType.Money).Value = drRow("LowerBound")
					cm.Parameters.Add("@UpperBound", SqlDbType.Money).Value = drRow("UpperBound")
					cm.Parameters.Add("@BuydownPrice", SqlDbType.Money).Value = drRow("BuydownPrice")
					cm.Parameters.Add("@BuydownQuantity", SqlDbType.Float).Value = drRow("BuydownQuantity")
					' SyncGuid is sent as UniqueIdentifier, so the row must hold a Guid, or a
					' value the provider can convert to one.
					cm.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
					' The affected-row count that ExecuteNonQuery returns is not checked. Success
					' here means only that no exception was raised.
					cm.ExecuteNonQuery()
				End Using

				' @@Identity returns the last identity value generated in this session in any
				' scope, including identity values generated by triggers fired by the insert. It
				' is queried right after the INSERT, so nothing else on this connection runs in
				' between.
				Using cmIdent As New SqlCommand("SELECT @@Identity", cn)
					' SQL Server types @@Identity as numeric, so ExecuteScalar returns a Decimal.
					' That boxed value is what the row's ID indexer receives.
					drRow("ID") = cmIdent.ExecuteScalar
				End Using

				' The Using block also disposes the connection when an exception escapes. This
				' Close covers the normal path before disposal.
				cn.Close()
			End Using

		Catch ex As ThreadAbortException
			' A thread abort is rethrown unchanged so it is not buried inside an
			' ApplicationException. The runtime would raise it again at the end of the handler
			' anyway.
			Throw

		Catch ex As Exception
			' Every other failure becomes an ApplicationException whose message names the method
			' and table, with the original exception kept as InnerException. No transaction spans
			' the two commands. If the identity query fails after a successful insert, the row
			' stays in the table and drRow("ID") is not set.
			Throw New ApplicationException("clsDbItemDynamic.InsertAutoKeys: Error inserting record to table ""ItemDynamic"": " & ex.Message, ex)

		End Try
	End Sub

	''' <summary>
	''' Inserts the row with the ID it already holds instead of letting the database generate one.
	''' drRow is only read, never written back, so the caller must have filled in ID before calling.
	''' </summary>
	Friend Shared Sub InsertManualKeys(drRow As clsDrItemDynamic)
		Dim strSQL As String

		Try
			' Same column and VALUES lists as InsertAutoKeys, with ID added at the front. Both
			' statements must be kept in step whenever a column changes.
			strSQL = "INSERT INTO [ItemDynamic] " &
					"([ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid]) " &
					"VALUES (@ID, @ItemID, @StoreID, @TaxID, @Quantity, @QuantityCommitted, @ReorderPoint, @RestockLevel, @LastReceived, @LastSold, @SnapShotQuantity, @SnapShotQuantityCommitted, @DeltaQuantity, @DeltaQuantityCommitted, @SnapShotTime, @SnapShotPrice, @SnapShotPriceA, @SnapShotPriceB, @SnapShotPriceC, @SnapShotSalePrice, @SnapShotSaleStartDate, @SnapShotSaleEndDate, @SnapShotCost, @SnapShotLastCost, @SnapShotReplacementCost, @SnapShotPriceLowerBound, @SnapShotPriceUpperBound, @SnapShotReorderPoint, @SnapShotRestockLevel, @SnapShotTaxID, @Price, @Cost, @PriceLevelA, @PriceLevelB, @PriceLevelC, @MSRP, @SalePrice, @SaleStartDate, @SaleEndDate, @LowerBound, @UpperBound, @BuydownPrice, @BuydownQuantity, @SyncGuid)"

			Using cn As New SqlConnection(g_strConnectionString)
				cn.Open()
				' SQL Server rejects an explicit value for an identity column unless
				' IDENTITY_INSERT is ON for that table in the same session. Prefixing and
				' suffixing the INSERT in one batch turns it on just for this statement. Turning
				' it off afterwards returns the session to generating IDs. SQL Server allows only
				' one table per session to have it ON at a time.
				Using cm As New SqlCommand("SET IDENTITY_INSERT [ItemDynamic] ON; " & strSQL & "; SET IDENTITY_INSERT [ItemDynamic] OFF", cn)
					' @ID is the only parameter not bound in InsertAutoKeys. It is sent as Int
					' from the row's own value.
					cm.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
					cm.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
					cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
					cm.Parameters.Add("@TaxID", SqlDbType.Int).Value = drRow("TaxID")
					cm.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")
					cm.Parameters.Add("@QuantityCommitted", SqlDbType.Float).Value = drRow("QuantityCommitted")
					cm.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = drRow("ReorderPoint")
					cm.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = drRow("RestockLevel")
					cm.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = drRow("LastReceived")
					cm.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = drRow("LastSold")
					cm.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = drRow("SnapShotQuantity")
					cm.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = drRow("SnapShotQuantityCommitted")
					cm.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = drRow("DeltaQuantity")
					cm.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = drRow("DeltaQuantityCommitted")
					cm.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = drRow("SnapShotTime")
					cm.Parameters.Add("@SnapShotPrice", SqlDbType.Money).Value = drRow("SnapShotPrice")
					cm.Parameters.Add("@SnapShotPriceA", SqlDbType.Money).Value = drRow("SnapShotPriceA")
					cm.Parameters.Add("@SnapShotPriceB", SqlDbType.Money).Value = drRow("SnapShotPriceB")
					cm.Parameters.Add("@SnapShotPriceC", SqlDbType.Money).Value = drRow("SnapShotPriceC")
					cm.Parameters.Add("@SnapShotSalePrice", SqlDbType.Money).Value = drRow("SnapShotSalePrice")
					cm.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = drRow("SnapShotSaleStartDate")
					cm.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = drRow("SnapShotSaleEndDate")
					cm.Parameters.Add("@SnapShotCost", SqlDbType.Money).Value = drRow("SnapShotCost")
					cm.Parameters.Add("@SnapShotLastCost", SqlDbType.Money).Value = drRow("SnapShotLastCost")
					cm.Parameters.Add("@SnapShotReplacementCost", SqlDbType.Money).Value = drRow("SnapShotReplacementCost")
					cm.Parameters.Add("@SnapShotPriceLowerBound", SqlDbType.Money).Value = drRow("SnapShotPriceLowerBound")
					cm.Parameters.Add("@SnapShotPriceUpperBound", SqlDbType.Money).Value = drRow("SnapShotPriceUpperBound")
					cm.Parameters.Add("@SnapShotReorderPoint", SqlDbType.Float).Value = drRow("SnapShotReorderPoint")
					cm.Parameters.Add("@SnapShotRestockLevel", SqlDbType.Float).Value = drRow("SnapShotRestockLevel")
					cm.Parameters.Add("@SnapShotTaxID", SqlDbType.Int).Value = drRow("SnapShotTaxID")
					cm.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
					cm.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
					cm.Parameters.Add("@PriceLevelA", SqlDbType.Money).Value = drRow("PriceLevelA")
					cm.Parameters.Add("@PriceLevelB", SqlDbType.Money).Value = drRow("PriceLevelB")
					cm.Parameters.Add("@PriceLevelC", SqlDbType.Money).Value = drRow("PriceLevelC")
					cm.Parameters.Add("@MSRP", SqlDbType.Money).Value = drRow("MSRP")
					cm.Parameters.Add("@SalePrice", SqlDbType.Money).Value = drRow("SalePrice")
					cm.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = drRow("SaleStartDate")
					cm.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = drRow("SaleEndDate")
					cm.Parameters.Add("@LowerBound", SqlDbType.Money).Value = drRow("LowerBound")
					cm.Parameters.Add("@UpperBound", SqlDbType.Money).Value = drRow("UpperBound")
					cm.Parameters.Add("@BuydownPrice", SqlDbType.Money).Value = drRow("BuydownPrice")
					cm.Parameters.Add("@BuydownQuantity", SqlDbType.Float).Value = drRow("BuydownQuantity")
					' Every placeholder in the batch, including @ID, must be bound before
					' execution. A missing one makes SQL Server reject the whole batch.
					cm.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
					' All three statements (ON, INSERT and OFF) go to the server in this single
					' call. There is no separate identity query here, because the key is already
					' known.
					cm.ExecuteNonQuery()
				End Using
				' Closes the connection on success. The enclosing Using also disposes it when an
				' exception is thrown.
				cn.Close()
			End Using

		Catch ex As ThreadAbortException
			' A thread abort passes through unchanged, as in InsertAutoKeys.
			Throw

		Catch ex As Exception
			' Any other failure, including an identity value already present in the table, is
			' wrapped with the original exception kept as InnerException. This message names the
			' method as "clsDbItemDynamic.Insert", so log searches should use that text.
			Throw New ApplicationException("clsDbItemDynamic.Insert: Error inserting record to table ""ItemDynamic"": " & ex.Message, ex)

		End Try
	End Sub

End Class
