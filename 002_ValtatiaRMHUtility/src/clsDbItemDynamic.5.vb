' Writes one row to the ItemDynamic table through parameterized SQL, in two overloads that share
' the same column list and the same value mapping. The function overload lets the database assign
' the row id and then reads it back with a second query on the same connection and transaction.
' The Sub overload writes a caller-supplied id and returns nothing. Both map each nullable
' argument with no value to DBNull, send non-nullable arguments as they are, and wrap any failure
' except a thread abort in an ApplicationException that keeps the original as its inner exception.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbItemDynamic

    ' ************************************************************************************************
    ' Method:		Insert(19)
    ' 
    ' Description:	Insert a row into the ItemDynamic table.
    ' 
    ' Inputs:		scConnection		-	connection to be used to insert the record
    '               stTransaction       -   Sql transaction object or Nothing.
    ' 
    ' Return:		The record id of the inserted row
    ' ************************************************************************************************
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intItemID As Integer?, ByVal intStoreID As Integer?, ByVal intTaxID As Integer?, ByVal dblQuantity As Double?, ByVal dblQuantityCommitted As Double, ByVal dblReorderPoint As Double?, ByVal dblRestockLevel As Double?, ByVal dtLastReceived As Date?, ByVal dtLastSold As Date?, ByVal dblSnapShotQuantity As Double?, ByVal dblSnapShotQuantityCommitted As Double?, ByVal dblDeltaQuantity As Double?, ByVal dblDeltaQuantityCommitted As Double?, ByVal dtSnapShotTime As Date?, ByVal decSnapShotPrice As Decimal, ByVal decSnapShotPriceA As Decimal, ByVal decSnapShotPriceB As Decimal, ByVal decSnapShotPriceC As Decimal, ByVal decSnapShotSalePrice As Decimal, ByVal dtSnapShotSaleStartDate As Date?, ByVal dtSnapShotSaleEndDate As Date?, ByVal decSnapShotCost As Decimal, ByVal decSnapShotLastCost As Decimal, ByVal decSnapShotReplacementCost As Decimal, ByVal decSnapShotPriceLowerBound As Decimal, ByVal decSnapShotPriceUpperBound As Decimal, ByVal dblSnapShotReorderPoint As Double, ByVal dblSnapShotRestockLevel As Double, ByVal intSnapShotTaxID As Integer, ByVal decPrice As Decimal, ByVal decCost As Decimal, ByVal decPriceLevelA As Decimal, ByVal decPriceLevelB As Decimal, ByVal decPriceLevelC As Decimal, ByVal decMSRP As Decimal, ByVal decSalePrice As Decimal, ByVal dtSaleStartDate As Date?, ByVal dtSaleEndDate As Date?, ByVal decLowerBound As Decimal, ByVal decUpperBound As Decimal, ByVal decBuydownPrice As Decimal, ByVal dblBuydownQuantity As Double, ByVal guidSyncGuid As Guid) As Integer

        ' One Try covers both the insert and the identity read, so a failure in either step
        ' reaches the same handlers. When an exception is thrown, no id is returned.
        Try
            ' The column list and the VALUES list must stay in the same order and hold the same
            ' count. Every @name in VALUES needs a parameter of the same name added below, or
            ' execution fails because a parameter was not supplied. A new column therefore needs
            ' three changes: the column list, the VALUES list and a Parameters.Add call.
            Const cst_stInsertSql As String = "INSERT INTO [ItemDynamic] ([ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid]) VALUES (@ItemID, @StoreID, @TaxID, @Quantity, @QuantityCommitted, @ReorderPoint, @RestockLevel, @LastReceived, @LastSold, @SnapShotQuantity, @SnapShotQuantityCommitted, @DeltaQuantity, @DeltaQuantityCommitted, @SnapShotTime, @SnapShotPrice, @SnapShotPriceA, @SnapShotPriceB, @SnapShotPriceC, @SnapShotSalePrice, @SnapShotSaleStartDate, @SnapShotSaleEndDate, @SnapShotCost, @SnapShotLastCost, @SnapShotReplacementCost, @SnapShotPriceLowerBound, @SnapShotPriceUpperBound, @SnapShotReorderPoint, @SnapShotRestockLevel, @SnapShotTaxID, @Price, @Cost, @PriceLevelA, @PriceLevelB, @PriceLevelC, @MSRP, @SalePrice, @SaleStartDate, @SaleEndDate, @LowerBound, @UpperBound, @BuydownPrice, @BuydownQuantity, @SyncGuid)"
            ' Passing stTransaction enlists the command in the caller's transaction, so a rollback
            ' by the caller also removes this row. SqlClient rejects the command if the connection
            ' has a pending transaction and stTransaction is Nothing, or if the transaction
            ' belongs to another connection. The connection must already be open.
            Using scCmd As New SqlCommand(cst_stInsertSql, scConnection, stTransaction)

                ' The Is Nothing test is needed because a nullable with no value boxes to Nothing.
                ' SqlClient treats a parameter whose Value is Nothing as not supplied and raises
                ' an error, so the code sends DBNull.Value to store SQL NULL. The same pattern
                ' repeats for every Integer?, Double? and Date? argument below.
                If intItemID Is Nothing Then
                    scCmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = DBNull.Value
                Else
                    ' A nullable that has a value boxes to its underlying Integer, so for example
                    ' intItemID = 17 is sent as the Int value 17.
                    scCmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                End If

                If intStoreID Is Nothing Then
                    scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                End If

                If intTaxID Is Nothing Then
                    scCmd.Parameters.Add("@TaxID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                End If

                If dblQuantity Is Nothing Then
                    scCmd.Parameters.Add("@Quantity", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                End If

                ' QuantityCommitted is a plain Double, so it is always sent as a number and this
                ' method can never write NULL to that column. A caller with no quantity must
                ' choose a value such as 0.
                scCmd.Parameters.Add("@QuantityCommitted", SqlDbType.Float).Value = dblQuantityCommitted

                If dblReorderPoint Is Nothing Then
                    scCmd.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = dblReorderPoint
                End If

                If dblRestockLevel Is Nothing Then
                    scCmd.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = dblRestockLevel
                End If

                ' SqlDbType.DateTime only accepts dates from 1753-01-01 to 9999-12-31. A Date such
                ' as Date.MinValue (0001-01-01) passes the Nothing test but fails at execution,
                ' and the failure comes out as the wrapped ApplicationException below.
                If dtLastReceived Is Nothing Then
                    scCmd.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = dtLastReceived
                End If

                If dtLastSold Is Nothing Then
                    scCmd.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = dtLastSold
                End If

                If dblSnapShotQuantity Is Nothing Then
                    scCmd.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = dblSnapShotQuantity
                End If

                If dblSnapShotQuantityCommitted Is Nothing Then
                    scCmd.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = dblSnapShotQuantityCommitted
                End If

                If dblDeltaQuantity Is Nothing Then
                    scCmd.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = dblDeltaQuantity
                End If

                If dblDeltaQuantityCommitted Is Nothing Then
                    scCmd.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = dblDeltaQuantityCommitted
                End If

                If dtSnapShotTime Is Nothing Then
                    scCmd.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = dtSnapShotTime
                End If

                ' Money parameters hold four decimal places within about ±922 trillion. A Decimal
                ' with more places, such as 1.23456, is rounded to 1.2346 by SQL Server. A value
                ' outside that range fails at execution. These price and cost arguments are
                ' non-nullable Decimals, so they never produce NULL.
                scCmd.Parameters.Add("@SnapShotPrice", SqlDbType.Money).Value = decSnapShotPrice

                scCmd.Parameters.Add("@SnapShotPriceA", SqlDbType.Money).Value = decSnapShotPriceA

                scCmd.Parameters.Add("@SnapShotPriceB", SqlDbType.Money).Value = decSnapShotPriceB

                scCmd.Parameters.Add("@SnapShotPriceC", SqlDbType.Money).Value = decSnapShotPriceC

                scCmd.Parameters.Add("@SnapShotSalePrice", SqlDbType.Money).Value = decSnapShotSalePrice

                If dtSnapShotSaleStartDate Is Nothing Then
                    scCmd.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = dtSnapShotSaleStartDate
                End If

                If dtSnapShotSaleEndDate Is Nothing Then
                    scCmd.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = dtSnapShotSaleEndDate
                End If

                scCmd.Parameters.Add("@SnapShotCost", SqlDbType.Money).Value = decSnapShotCost

                scCmd.Parameters.Add("@SnapShotLastCost", SqlDbType.Money).Value = decSnapShotLastCost

                scCmd.Parameters.Add("@SnapShotReplacementCost", SqlDbType.Money).Value = decSnapShotReplacementCost

                scCmd.Parameters.Add("@SnapShotPriceLowerBound", SqlDbType.Money).Value = decSnapShotPriceLowerBound

                scCmd.Parameters.Add("@SnapShotPriceUpperBound", SqlDbType.Money).Value = decSnapShotPriceUpperBound

                ' Unlike the nullable ReorderPoint and RestockLevel above, these snapshot copies
                ' are plain Doubles and are always written as numbers.
                scCmd.Parameters.Add("@SnapShotReorderPoint", SqlDbType.Float).Value = dblSnapShotReorderPoint

                scCmd.Parameters.Add("@SnapShotRestockLevel", SqlDbType.Float).Value = dblSnapShotRestockLevel

                ' SnapShotTaxID is a non-nullable Integer, while TaxID above can be NULL. A
                ' missing snapshot tax id must therefore be passed as a concrete number.
                scCmd.Parameters.Add("@SnapShotTaxID", SqlDbType.Int).Value = intSnapShotTaxID

                scCmd.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice

                scCmd.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost

                scCmd.Parameters.Add("@PriceLevelA", SqlDbType.Money).Value = decPriceLevelA

                scCmd.Parameters.Add("@PriceLevelB", SqlDbType.Money).Value = decPriceLevelB

                scCmd.Parameters.Add("@PriceLevelC", SqlDbType.Money).Value = decPriceLevelC

                scCmd.Parameters.Add("@MSRP", SqlDbType.Money).Value = decMSRP

                scCmd.Parameters.Add("@SalePrice", SqlDbType.Money).Value = decSalePrice

                ' The sale dates are nullable even though SalePrice is not, so a row can carry a
                ' sale price with NULL start and end dates.
                If dtSaleStartDate Is Nothing Then
                    scCmd.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = dtSaleStartDate
                End If

                If dtSaleEndDate Is Nothing Then
                    scCmd.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = dtSaleEndDate
                End If

                scCmd.Parameters.Add("@LowerBound", SqlDbType.Money).Value = decLowerBound

                scCmd.Parameters.Add("@UpperBound", SqlDbType.Money).Value = decUpperBound

                scCmd.Parameters.Add("@BuydownPrice", SqlDbType.Money).Value = decBuydownPrice

                scCmd.Parameters.Add("@BuydownQuantity", SqlDbType.Float).Value = dblBuydownQuantity

                ' The Guid is sent as-is. Guid.Empty is written as the all-zero uniqueidentifier
                ' rather than NULL, because the argument cannot be Nothing.
                scCmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' The affected-row count is discarded. Success is judged only by the absence of an
                ' exception, which can come from constraint, type or range errors.
                scCmd.ExecuteNonQuery()

            End Using

            ' This second command must run on the same connection and the same transaction as the
            ' insert. @@Identity is tracked per session, and a command without the pending
            ' transaction would be refused. No other insert may happen on this connection between
            ' the two commands, because @@Identity reports the most recent identity value produced
            ' in the session.
            Using scCmd As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)

                ' Assigning to the function name sets the return value. @@Identity arrives as a
                ' numeric (Decimal), so CInt converts it: an identity of 1542 comes back as 1542D
                ' and returns 1542. If the session has produced no identity value, ExecuteScalar
                ' yields DBNull and CInt throws. A value beyond Integer range throws
                ' OverflowException. Both cases are wrapped by the general Catch.
                Insert = CInt(scCmd.ExecuteScalar())

            End Using

        Catch taex As ThreadAbortException

            ' A thread abort is rethrown unchanged, with its type and stack trace intact, instead
            ' of falling through to the general Catch below. Without this handler it would be
            ' turned into an ApplicationException.
            Throw

        Catch e As Exception

            ' Every other exception, including SqlException, is replaced by an
            ' ApplicationException. Its message names the method and table and appends the
            ' original message, and the original is kept as InnerException. Callers that need SQL
            ' error numbers must read that InnerException.
            Throw New ApplicationException("clsDbItemDynamic.Insert: Error inserting record to table ""ItemDynamic"": " & e.Message, e)

        End Try

    End Function

    ' ************************************************************************************************
    ' Method:		Insert(20)
    ' 
    ' Description:	Insert a row with the given record id into the ItemDynamic table.
    ' 
    ' Inputs:		scConnection		-	connection to be used to insert the record
    '               stTransaction       -   Sql transaction object or Nothing.
    ' ************************************************************************************************
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal intItemID As Integer?, ByVal intStoreID As Integer?, ByVal intTaxID As Integer?, ByVal dblQuantity As Double?, ByVal dblQuantityCommitted As Double, ByVal dblReorderPoint As Double?, ByVal dblRestockLevel As Double?, ByVal dtLastReceived As Date?, ByVal dtLastSold As Date?, ByVal dblSnapShotQuantity As Double?, ByVal dblSnapShotQuantityCommitted As Double?, ByVal dblDeltaQuantity As Double?, ByVal dblDeltaQuantityCommitted As Double?, ByVal dtSnapShotTime As Date?, ByVal decSnapShotPrice As Decimal, ByVal decSnapShotPriceA As Decimal, ByVal decSnapShotPriceB As Decimal, ByVal decSnapShotPriceC As Decimal, ByVal decSnapShotSalePrice As Decimal, ByVal dtSnapShotSaleStartDate As Date?, ByVal dtSnapShotSaleEndDate As Date?, ByVal decSnapShotCost As Decimal, ByVal decSnapShotLastCost As Decimal, ByVal decSnapShotReplacementCost As Decimal, ByVal decSnapShotPriceLowerBound As Decimal, ByVal decSnapShotPriceUpperBound As Decimal, ByVal dblSnapShotReorderPoint As Double, ByVal dblSnapShotRestockLevel As Double, ByVal intSnapShotTaxID As Integer, ByVal decPrice As Decimal, ByVal decCost As Decimal, ByVal decPriceLevelA As Decimal, ByVal decPriceLevelB As Decimal, ByVal decPriceLevelC As Decimal, ByVal decMSRP As Decimal, ByVal decSalePrice As Decimal, ByVal dtSaleStartDate As Date?, ByVal dtSaleEndDate As Date?, ByVal decLowerBound As Decimal, ByVal decUpperBound As Decimal, ByVal decBuydownPrice As Decimal, ByVal dblBuydownQuantity As Double, ByVal guidSyncGuid As Guid)

        ' Same error handling as the function overload. There is no identity read here, because
        ' the caller already knows the id.
        Try
            ' The only difference from the function overload's SQL is the leading [ID] column and
            ' the @ID value. If [ID] is an identity column, as the other overload's @@Identity
            ' read suggests, SQL Server accepts an explicit value only while IDENTITY_INSERT is ON
            ' for ItemDynamic in this session. An id that already exists fails if the column is a
            ' key, and the failure is wrapped below.
            Const cst_stInsertSql As String = "INSERT INTO [ItemDynamic] ([ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid]) VALUES (@ID, @ItemID, @StoreID, @TaxID, @Quantity, @QuantityCommitted, @ReorderPoint, @RestockLevel, @LastReceived, @LastSold, @SnapShotQuantity, @SnapShotQuantityCommitted, @DeltaQuantity, @DeltaQuantityCommitted, @SnapShotTime, @SnapShotPrice, @SnapShotPriceA, @SnapShotPriceB, @SnapShotPriceC, @SnapShotSalePrice, @SnapShotSaleStartDate, @SnapShotSaleEndDate, @SnapShotCost, @SnapShotLastCost, @SnapShotReplacementCost, @SnapShotPriceLowerBound, @SnapShotPriceUpperBound, @SnapShotReorderPoint, @SnapShotRestockLevel, @SnapShotTaxID, @Price, @Cost, @PriceLevelA, @PriceLevelB, @PriceLevelC, @MSRP, @SalePrice, @SaleStartDate, @SaleEndDate, @LowerBound, @UpperBound, @BuydownPrice, @BuydownQuantity, @SyncGuid)"
            ' Enlists in the caller's transaction under the same rules as the function overload,
            ' and the connection must be open.
            Using scCmd As New SqlCommand(cst_stInsertSql, scConnection, stTransaction)

                ' intID is a plain Integer, so an id is always sent. A default of 0 would be
                ' written as 0, not left for the database to assign.
                scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                ' From here on, each parameter and its NULL mapping is the same as in the function
                ' overload. A change to one overload's columns or types needs the same change in
                ' the other, or the two will write rows differently.
                If intItemID Is Nothing Then
                    scCmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                End If

                If intStoreID Is Nothing Then
                    scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                End If

                If intTaxID Is Nothing Then
                    scCmd.Parameters.Add("@TaxID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                End If

                If dblQuantity Is Nothing Then
                    scCmd.Parameters.Add("@Quantity", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                End If

                ' As in the function overload, QuantityCommitted cannot be NULL through this path.
                scCmd.Parameters.Add("@QuantityCommitted", SqlDbType.Float).Value = dblQuantityCommitted

                If dblReorderPoint Is Nothing Then
                    scCmd.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = dblReorderPoint
                End If

                If dblRestockLevel Is Nothing Then
                    scCmd.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = dblRestockLevel
                End If

                ' The 1753 lower limit of SqlDbType.DateTime applies here too. Any non-Nothing
                ' Date outside that range fails at execution.
                If dtLastReceived Is Nothing Then
                    scCmd.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = dtLastReceived
                End If

                If dtLastSold Is Nothing Then
                    scCmd.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = dtLastSold
                End If

                If dblSnapShotQuantity Is Nothing Then
                    scCmd.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = dblSnapShotQuantity
                End If

                If dblSnapShotQuantityCommitted Is Nothing Then
                    scCmd.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = dblSnapShotQuantityCommitted
                End If

                If dblDeltaQuantity Is Nothing Then
                    scCmd.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = dblDeltaQuantity
                End If

                If dblDeltaQuantityCommitted Is Nothing Then
                    scCmd.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = dblDeltaQuantityCommitted
                End If

                If dtSnapShotTime Is Nothing Then
                    scCmd.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = dtSnapShotTime
                End If

                ' Same Money precision and range as the function overload. Values are rounded to
                ' four decimal places by SQL Server.
                scCmd.Parameters.Add("@SnapShotPrice", SqlDbType.Money).Value = decSnapShotPrice

                scCmd.Parameters.Add("@SnapShotPriceA", SqlDbType.Money).Value = decSnapShotPriceA

                scCmd.Parameters.Add("@SnapShotPriceB", SqlDbType.Money).Value = decSnapShotPriceB

                scCmd.Parameters.Add("@SnapShotPriceC", SqlDbType.Money).Value = decSnapShotPriceC

                scCmd.Parameters.Add("@SnapShotSalePrice", SqlDbType.Money).Value = decSnapShotSalePrice

                If dtSnapShotSaleStartDate Is Nothing Then
                    scCmd.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = dtSnapShotSaleStartDate
                End If

                If dtSnapShotSaleEndDate Is Nothing Then
                    scCmd.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = dtSnapShotSaleEndDate
                End If

                scCmd.Parameters.Add("@SnapShotCost", SqlDbType.Money).Value = decSnapShotCost

                scCmd.Parameters.Add("@SnapShotLastCost", SqlDbType.Money).Value = decSnapShotLastCost

                scCmd.Parameters.Add("@SnapShotReplacementCost", SqlDbType.Money).Value = decSnapShotReplacementCost

                scCmd.Parameters.Add("@SnapShotPriceLowerBound", SqlDbType.Money).Value = decSnapShotPriceLowerBound

                scCmd.Parameters.Add("@SnapShotPriceUpperBound", SqlDbType.Money).Value = decSnapShotPriceUpperBound

                ' Snapshot reorder and restock values are plain Doubles here as well, so they are
                ' never NULL.
                scCmd.Parameters.Add("@SnapShotReorderPoint", SqlDbType.Float).Value = dblSnapShotReorderPoint

                scCmd.Parameters.Add("@SnapShotRestockLevel", SqlDbType.Float).Value = dblSnapShotRestockLevel

                scCmd.Parameters.Add("@SnapShotTaxID", SqlDbType.Int).Value = intSnapShotTaxID

                scCmd.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice

                scCmd.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost

                scCmd.Parameters.Add("@PriceLevelA", SqlDbType.Money).Value = decPriceLevelA

                scCmd.Parameters.Add("@PriceLevelB", SqlDbType.Money).Value = decPriceLevelB

                scCmd.Parameters.Add("@PriceLevelC", SqlDbType.Money).Value = decPriceLevelC

                scCmd.Parameters.Add("@MSRP", SqlDbType.Money).Value = decMSRP

                scCmd.Parameters.Add("@SalePrice", SqlDbType.Money).Value = decSalePrice

                If dtSaleStartDate Is Nothing Then
                    scCmd.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = dtSaleStartDate
                End If

                If dtSaleEndDate Is Nothing Then
                    scCmd.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = dtSaleEndDate
                End If

                scCmd.Parameters.Add("@LowerBound", SqlDbType.Money).Value = decLowerBound

                scCmd.Parameters.Add("@UpperBound", SqlDbType.Money).Value = decUpperBound

                scCmd.Parameters.Add("@BuydownPrice", SqlDbType.Money).Value = decBuydownPrice

                scCmd.Parameters.Add("@BuydownQuantity", SqlDbType.Float).Value = dblBuydownQuantity

                ' Guid.Empty is written as the all-zero uniqueidentifier, not as NULL.
                scCmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' The affected-row count is ignored. Nothing is returned, and the id the caller
                ' passed in is the row's key.
                scCmd.ExecuteNonQuery()

            End Using

        Catch taex As ThreadAbortException

            ' Rethrown unchanged for the same reason as in the function overload: the thread abort
            ' keeps its own type.
            Throw

        Catch e As Exception

            ' The message text matches the function overload's, so a log entry alone does not show
            ' which overload failed. The InnerException stack trace does.
            Throw New ApplicationException("clsDbItemDynamic.Insert: Error inserting record to table ""ItemDynamic"": " & e.Message, e)

        End Try

    End Sub

End Class
