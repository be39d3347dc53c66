' Writes one in-memory ItemDynamic row into the SQL Server "ItemDynamic" table through
' parameterised INSERT statements. Two variants share the same shape: InsertAutoKeys leaves [ID]
' to the server and then reads the generated value back into the row, while InsertManualKeys sends
' the row's own [ID]. Both run on the caller's connection and optional transaction, and never
' open, close, commit or roll back either of them. Any failure other than a thread abort comes
' back as an ApplicationException that wraps the original error and adds the method and table to
' the message.
Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbItemDynamic

#Region " ""ItemDynamic"" Table Method(s) "

    ''' <summary>
    ''' Inserts a record into the "ItemDynamic" table with auto-generated primary key(s).
    ''' </summary>
    ''' <param name="scConnection">The active "SqlConnection" object.</param>
    ''' <param name="stTransaction">The active "SqlTransaction" object (or Nothing).</param>
    ''' <param name="drRow">The "DataRow" to be inserted.</param>
    Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal drRow As clsDrItemDynamic)
        ' Everything below sits in one Try block, so a failure in building parameters, inserting
        ' or reading back the key is reported through the same wrapped exception.
        Try
            ' [ID] is left out of the column list so the server assigns it. The column list and
            ' the VALUES list are matched by position, so any column added or removed must change
            ' in both lists and also get a matching Parameters.Add line below.
            Dim strSqlInsert As String = "INSERT INTO" _
                                             & " [ItemDynamic]" _
                                             & " ([ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid])" _
                                             & " VALUES" _
                                             & " (@ItemID, @StoreID, @TaxID, @Quantity, @QuantityCommitted, @ReorderPoint, @RestockLevel, @LastReceived, @LastSold, @SnapShotQuantity, @SnapShotQuantityCommitted, @DeltaQuantity, @DeltaQuantityCommitted, @SnapShotTime, @SnapShotPrice, @SnapShotPriceA, @SnapShotPriceB, @SnapShotPriceC, @SnapShotSalePrice, @SnapShotSaleStartDate, @SnapShotSaleEndDate, @SnapShotCost, @SnapShotLastCost, @SnapShotReplacementCost, @SnapShotPriceLowerBound, @SnapShotPriceUpperBound, @SnapShotReorderPoint, @SnapShotRestockLevel, @SnapShotTaxID, @Price, @Cost, @PriceLevelA, @PriceLevelB, @PriceLevelC, @MSRP, @SalePrice, @SaleStartDate, @SaleEndDate, @LowerBound, @UpperBound, @BuydownPrice, @BuydownQuantity, @SyncGuid)"

            ' The command takes the caller's transaction, or Nothing to run without one. If the
            ' connection already has an open local transaction, ADO.NET refuses to execute a
            ' command whose Transaction is not that same object, so callers must pass it through.
            Using scCommand As New SqlCommand(strSqlInsert, scConnection, stTransaction)
                ' Each parameter's value is read from the row by column name, so the row must
                ' contain every named column or the indexer throws. A DBNull in the row is sent as
                ' SQL NULL, which fails only if the table column is NOT NULL.
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                scCommand.Parameters.Add("@TaxID", SqlDbType.Int).Value = drRow("TaxID")
                ' Quantities, reorder and restock levels use SqlDbType.Float, which maps to .NET
                ' Double and SQL float, so fractional quantities such as 2.5 survive unchanged.
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")
                scCommand.Parameters.Add("@QuantityCommitted", SqlDbType.Float).Value = drRow("QuantityCommitted")
                scCommand.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = drRow("ReorderPoint")
                scCommand.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = drRow("RestockLevel")
                ' DateTime parameters are bound to SQL datetime. A .NET value earlier than
                ' 1753-01-01, such as an uninitialised DateTime.MinValue, is outside that type's
                ' range and makes the insert fail.
                scCommand.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = drRow("LastReceived")
                scCommand.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = drRow("LastSold")
                scCommand.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = drRow("SnapShotQuantity")
                scCommand.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = drRow("SnapShotQuantityCommitted")
                scCommand.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = drRow("DeltaQuantity")
                scCommand.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = drRow("DeltaQuantityCommitted")
                scCommand.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = drRow("SnapShotTime")
                ' Money parameters hold four decimal places, so a Decimal of 1.23456 is stored as
                ' 1.2346. All price, cost and bound columns go through this same rounding.
                scCommand.Parameters.Add("@SnapShotPrice", SqlDbType.Money).Value = drRow("SnapShotPrice")
                scCommand.Parameters.Add("@SnapShotPriceA", SqlDbType.Money).Value = drRow("SnapShotPriceA")
                scCommand.Parameters.Add("@SnapShotPriceB", SqlDbType.Money).Value = drRow("SnapShotPriceB")
                scCommand.Parameters.Add("@SnapShotPriceC", SqlDbType.Money).Value = drRow("SnapShotPriceC")
                scCommand.Parameters.Add("@SnapShotSalePrice", SqlDbType.Money).Value = drRow("SnapShotSalePrice")
                scCommand.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = drRow("SnapShotSaleStartDate")
                scCommand.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = drRow("SnapShotSaleEndDate")
                scCommand.Parameters.Add("@SnapShotCost", SqlDbType.Money).Value = drRow("SnapShotCost")
                scCommand.Parameters.Add("@SnapShotLastCost", SqlDbType.Money).Value = drRow("SnapShotLastCost")
                scCommand.Parameters.Add("@SnapShotReplacementCost", SqlDbType.Money).Value = drRow("SnapShotReplacementCost")
                scCommand.Parameters.Add("@SnapShotPriceLowerBound", SqlDbType.Money).Value = drRow("SnapShotPriceLowerBound")
                scCommand.Parameters.Add("@SnapShotPriceUpperBound", SqlDbType.Money).Value = drRow("SnapShotPriceUpperBound")
                scCommand.Parameters.Add("@SnapShotReorderPoint", SqlDbType.Float).Value = drRow("SnapShotReorderPoint")
                scCommand.Parameters.Add("@SnapShotRestockLevel", SqlDbType.Float).Value = drRow("SnapShotRestockLevel")
                ' SnapShotTaxID is typed Int like TaxID, so both ids must fit in a 32-bit integer.
                scCommand.Parameters.Add("@SnapShotTaxID", SqlDbType.Int).Value = drRow("SnapShotTaxID")
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
                scCommand.Parameters.Add("@PriceLevelA", SqlDbType.Money).Value = drRow("PriceLevelA")
                scCommand.Parameters.Add("@PriceLevelB", SqlDbType.Money).Value = drRow("PriceLevelB")
                scCommand.Parameters.Add("@PriceLevelC", SqlDbType.Money).Value = drRow("PriceLevelC")
                scCommand.Parameters.Add("@MSRP", SqlDbType.Money).Value = drRow("MSRP")
                scCommand.Parameters.Add("@SalePrice", SqlDbType.Money).Value = drRow("SalePrice")
                scCommand.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = drRow("SaleStartDate")
                scCommand.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = drRow("SaleEndDate")
                scCommand.Parameters.Add("@LowerBound", SqlDbType.Money).Value = drRow("LowerBound")
                scCommand.Parameters.Add("@UpperBound", SqlDbType.Money).Value = drRow("UpperBound")
                scCommand.Parameters.Add("@BuydownPrice", SqlDbType.Money).Value = drRow("BuydownPrice")
                scCommand.Parameters.Add("@BuydownQuantity", SqlDbType.Float).Value = drRow("BuydownQuantity")
                ' SyncGuid must hold a System.Guid or DBNull. A string in that column would fail
                ' conversion when the command runs.
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' The insert has to finish before the identity query below, because that query
                ' reads the value produced by this statement on the same session.
                scCommand.ExecuteNonQuery()
            End Using

            ' This is a second command on the same connection and transaction, so @@Identity
            ' returns the last identity value generated in this session. That value is the new
            ' [ID] only if nothing else produced an identity after the insert.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' ExecuteScalar returns @@Identity as a numeric value, that is a Decimal, and the
                ' DataRow converts it to the ID column's type on assignment. For example, a
                ' server-assigned 1042 becomes the row's ID, so the row in memory now matches the
                ' stored record.
                drRow("ID") = scCommand.ExecuteScalar

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This Catch comes before the general one so that a thread abort is passed up as-is
            ' instead of being wrapped in an ApplicationException.
            Throw

        Catch ex As Exception
            ' Wrapping keeps the original exception as InnerException and prefixes its message
            ' with the method and table name. This method does not undo anything, so dealing with
            ' a partial write, including rolling back stTransaction, is up to the caller.
            Throw New ApplicationException("clsDbItemDynamic.InsertAutoKeys: Error inserting record to table ""ItemDynamic"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Inserts a record into the "ItemDynamic" table with manual primary key(s).
    ''' </summary>
    ''' <param name="scConnection">The active "SqlConnection" object.</param>
    ''' <param name="stTransaction">The active "SqlTransaction" object (or Nothing).</param>
    ''' <param name="drRow">The "DataRow" to be inserted.</param>
    Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal drRow As clsDrItemDynamic)
        ' Same error handling as the auto-key insert, but this path runs only one statement and
        ' reads nothing back.
        Try
            ' [ID] appears first in both lists and is filled from the row. If [ID] is an identity
            ' column on the server, SQL Server rejects an explicit value unless IDENTITY_INSERT is
            ' ON for this table in the current session.
            Dim strSqlInsert As String = "INSERT INTO" _
                                             & " [ItemDynamic]" _
                                             & " ([ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid])" _
                                             & " VALUES" _
                                             & " (@ID, @ItemID, @StoreID, @TaxID, @Quantity, @QuantityCommitted, @ReorderPoint, @RestockLevel, @LastReceived, @LastSold, @SnapShotQuantity, @SnapShotQuantityCommitted, @DeltaQuantity, @DeltaQuantityCommitted, @SnapShotTime, @SnapShotPrice, @SnapShotPriceA, @SnapShotPriceB, @SnapShotPriceC, @SnapShotSalePrice, @SnapShotSaleStartDate, @SnapShotSaleEndDate, @SnapShotCost, @SnapShotLastCost, @SnapShotReplacementCost, @SnapShotPriceLowerBound, @SnapShotPriceUpperBound, @SnapShotReorderPoint, @SnapShotRestockLevel, @SnapShotTaxID, @Price, @Cost, @PriceLevelA, @PriceLevelB, @PriceLevelC, @MSRP, @SalePrice, @SaleStartDate, @SaleEndDate, @LowerBound, @UpperBound, @BuydownPrice, @BuydownQuantity, @SyncGuid)"

            ' Transaction rules are the same as for the auto-key insert: pass the connection's
            ' active transaction or Nothing.
            Using scCommand As New SqlCommand(strSqlInsert, scConnection, stTransaction)
                ' The caller supplies the key in the row, and it must fit in a 32-bit integer. A
                ' key that already exists makes the insert fail if [ID] is a primary key or
                ' unique, and that error is then wrapped below.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                scCommand.Parameters.Add("@TaxID", SqlDbType.Int).Value = drRow("TaxID")
                ' From here down, the parameters match the auto-key insert one for one. Any change
                ' to a column's name or type has to be repeated in both methods.
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")
                scCommand.Parameters.Add("@QuantityCommitted", SqlDbType.Float).Value = drRow("QuantityCommitted")
                scCommand.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = drRow("ReorderPoint")
                scCommand.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = drRow("RestockLevel")
                scCommand.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = drRow("LastReceived")
                scCommand.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = drRow("LastSold")
                scCommand.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = drRow("SnapShotQuantity")
                scCommand.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = drRow("SnapShotQuantityCommitted")
                scCommand.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = drRow("DeltaQuantity")
                scCommand.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = drRow("DeltaQuantityCommitted")
                scCommand.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = drRow("SnapShotTime")
                scCommand.Parameters.Add("@SnapShotPrice", SqlDbType.Money).Value = drRow("SnapShotPrice")
                scCommand.Parameters.Add("@SnapShotPriceA", SqlDbType.Money).Value = drRow("SnapShotPriceA")
                scCommand.Parameters.Add("@SnapShotPriceB", SqlDbType.Money).Value = drRow("SnapShotPriceB")
                scCommand.Parameters.Add("@SnapShotPriceC", SqlDbType.Money).Value = drRow("SnapShotPriceC")
                scCommand.Parameters.Add("@SnapShotSalePrice", SqlDbType.Money).Value = drRow("SnapShotSalePrice")
                scCommand.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = drRow("SnapShotSaleStartDate")
                scCommand.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = drRow("SnapShotSaleEndDate")
                scCommand.Parameters.Add("@SnapShotCost", SqlDbType.Money).Value = drRow("SnapShotCost")
                scCommand.Parameters.Add("@SnapShotLastCost", SqlDbType.Money).Value = drRow("SnapShotLastCost")
                scCommand.Parameters.Add("@SnapShotReplacementCost", SqlDbType.Money).Value = drRow("SnapShotReplacementCost")
                scCommand.Parameters.Add("@SnapShotPriceLowerBound", SqlDbType.Money).Value = drRow("SnapShotPriceLowerBound")
                scCommand.Parameters.Add("@SnapShotPriceUpperBound", SqlDbType.Money).Value = drRow("SnapShotPriceUpperBound")
                scCommand.Parameters.Add("@SnapShotReorderPoint", SqlDbType.Float).Value = drRow("SnapShotReorderPoint")
                scCommand.Parameters.Add("@SnapShotRestockLevel", SqlDbType.Float).Value = drRow("SnapShotRestockLevel")
                scCommand.Parameters.Add("@SnapShotTaxID", SqlDbType.Int).Value = drRow("SnapShotTaxID")
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
                scCommand.Parameters.Add("@PriceLevelA", SqlDbType.Money).Value = drRow("PriceLevelA")
                scCommand.Parameters.Add("@PriceLevelB", SqlDbType.Money).Value = drRow("PriceLevelB")
                scCommand.Parameters.Add("@PriceLevelC", SqlDbType.Money).Value = drRow("PriceLevelC")
                scCommand.Parameters.Add("@MSRP", SqlDbType.Money).Value = drRow("MSRP")
                scCommand.Parameters.Add("@SalePrice", SqlDbType.Money).Value = drRow("SalePrice")
                scCommand.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = drRow("SaleStartDate")
                scCommand.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = drRow("SaleEndDate")
                scCommand.Parameters.Add("@LowerBound", SqlDbType.Money).Value = drRow("LowerBound")
                scCommand.Parameters.Add("@UpperBound", SqlDbType.Money).Value = drRow("UpperBound")
                scCommand.Parameters.Add("@BuydownPrice", SqlDbType.Money).Value = drRow("BuydownPrice")
                scCommand.Parameters.Add("@BuydownQuantity", SqlDbType.Float).Value = drRow("BuydownQuantity")
                ' SyncGuid is the last parameter, matching the last column in the INSERT list. New
                ' columns added at the end must keep the same position in both lists.
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' No identity read-back follows, because the row already holds the key that was
                ' written.
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped here too, so callers see the same exception
            ' types from both insert methods.
            Throw

        Catch ex As Exception
            ' The message prefix names "Insert" rather than this method, so callers and logs
            ' should rely on the wrapped InnerException for the underlying SQL error.
            Throw New ApplicationException("clsDbItemDynamic.Insert: Error inserting record to table ""ItemDynamic"": " & ex.Message, ex)

        End Try
    End Sub

#End Region

End Class
