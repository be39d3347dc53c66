' Writes one row into the SQL Server table ItemDynamic through two Insert overloads that use the
' same columns and the same way of binding parameters. The Function lets the database assign the
' identity ID, reads it back with SELECT @@Identity on the same connection, and returns it to the
' caller. The Sub takes the ID from the caller and turns IDENTITY_INSERT on around its insert so
' that the explicit value is accepted. Each call opens and disposes its own SqlConnection from the
' shared g_strConnectionString, so no connection or transaction spans calls. Nullable arguments
' become SQL NULL, and every failure other than a thread abort is rethrown as an
' ApplicationException that keeps the original as its inner exception.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbItemDynamic

    ' Inserts a record into the table "ItemDynamic".
    Friend Shared Function Insert( _
        ByVal intItemID As Integer?, _
        ByVal intStoreID As Integer?, _
        ByVal intTaxID As Integer?, _
        ByVal dblQuantity As Double?, _
        ByVal dblQuantityCommitted As Double, _
        ByVal dblReorderPoint As Double?, _
        ByVal dblRestockLevel As Double?, _
        ByVal dtLastReceived As Date?, _
        ByVal dtLastSold As Date?, _
        ByVal dblSnapShotQuantity As Double?, _
        ByVal dblSnapShotQuantityCommitted As Double?, _
        ByVal dblDeltaQuantity As Double?, _
        ByVal dblDeltaQuantityCommitted As Double?, _
        ByVal dtSnapShotTime As Date?, _
        ByVal decSnapShotPrice As Decimal, _
        ByVal decSnapShotPriceA As Decimal, _
        ByVal decSnapShotPriceB As Decimal, _
        ByVal decSnapShotPriceC As Decimal, _
        ByVal decSnapShotSalePrice As Decimal, _
        ByVal dtSnapShotSaleStartDate As Date?, _
        ByVal dtSnapShotSaleEndDate As Date?, _
        ByVal decSnapShotCost As Decimal, _
        ByVal decSnapShotLastCost As Decimal, _
        ByVal decSnapShotReplacementCost As Decimal, _
        ByVal decSnapShotPriceLowerBound As Decimal, _
        ByVal decSnapShotPriceUpperBound As Decimal, _
        ByVal dblSnapShotReorderPoint As Double, _
        ByVal dblSnapShotRestockLevel As Double, _
        ByVal intSnapShotTaxID As Integer, _
        ByVal decPrice As Decimal, _
        ByVal decCost As Decimal, _
        ByVal decPriceLevelA As Decimal, _
        ByVal decPriceLevelB As Decimal, _
        ByVal decPriceLevelC As Decimal, _
        ByVal decMSRP As Decimal, _
        ByVal decSalePrice As Decimal, _
        ByVal dtSaleStartDate As Date?, _
        ByVal dtSaleEndDate As Date?, _
        ByVal decLowerBound As Decimal, _
        ByVal decUpperBound As Decimal, _
        ByVal decBuydownPrice As Decimal, _
        ByVal dblBuydownQuantity As Double, _
        ByVal guidSyncGuid As System.Guid _
        ) As Integer
        ' Everything from building the SQL to reading the identity sits in one Try. A failure at
        ' any stage reaches the same two handlers below: opening the connection, a rejected value,
        ' a constraint violation or converting the identity. The Using blocks dispose the command
        ' and connection as the exception leaves them.
        Try
            ' Declare a string to hold the SQL statement to perform the insert.
            Dim strInsert As String
            ' The column list and the VALUES list must stay in the same order, because SQL Server
            ' pairs them by position. The @names must match the parameter names added below,
            ' because SqlClient binds those by name, so adding a column means editing all three
            ' places. The ID column is left out so the database generates it. Argument values
            ' never become part of this text; they travel only as parameters, so quotes or other
            ' SQL characters in them are received as data.
            strInsert = "INSERT INTO [ItemDynamic] " _
                & "([ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid]) " _
                & "VALUES (@ItemID, @StoreID, @TaxID, @Quantity, @QuantityCommitted, @ReorderPoint, @RestockLevel, @LastReceived, @LastSold, @SnapShotQuantity, @SnapShotQuantityCommitted, @DeltaQuantity, @DeltaQuantityCommitted, @SnapShotTime, @SnapShotPrice, @SnapShotPriceA, @SnapShotPriceB, @SnapShotPriceC, @SnapShotSalePrice, @SnapShotSaleStartDate, @SnapShotSaleEndDate, @SnapShotCost, @SnapShotLastCost, @SnapShotReplacementCost, @SnapShotPriceLowerBound, @SnapShotPriceUpperBound, @SnapShotReorderPoint, @SnapShotRestockLevel, @SnapShotTaxID, @Price, @Cost, @PriceLevelA, @PriceLevelB, @PriceLevelC, @MSRP, @SalePrice, @SaleStartDate, @SaleEndDate, @LowerBound, @UpperBound, @BuydownPrice, @BuydownQuantity, @SyncGuid)"

            ' Create a new connection to the database, using the global connection string.
            Using sqlcn As New SqlConnection(g_strConnectionString)
                ' The connection is opened before either command is built and stays open across
                ' both. The identity query below reports the value generated in this connection's
                ' session, so it has to run on this same open connection after the insert.
                sqlcn.Open()

                ' Create a command on the connection to perform the insert.
                Using sqlcmd As New SqlCommand(strInsert, sqlcn)

                    ' Add parameters with the values to be inserted.
                    If Not intItemID.HasValue Then
                        ' A Nothing nullable cannot simply be assigned, because SqlClient treats a
                        ' parameter whose Value is Nothing as not supplied and the command fails.
                        ' An absent value is therefore replaced by DBNull.Value, which SQL Server
                        ' stores as NULL. For example, intItemID = Nothing stores NULL in ItemID,
                        ' while intItemID = 42 stores 42. The same check is repeated for every
                        ' nullable argument below.
                        sqlcmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    End If
                    If Not intStoreID.HasValue Then
                        sqlcmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    End If
                    If Not intTaxID.HasValue Then
                        sqlcmd.Parameters.Add("@TaxID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                    End If
                    If Not dblQuantity.HasValue Then
                        sqlcmd.Parameters.Add("@Quantity", SqlDbType.Float).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                    End If
                    ' QuantityCommitted is a plain Double, not a nullable one, so it has no DBNull
                    ' branch and this method cannot write NULL to that column. A caller with no
                    ' figure must pass a number, for example 0. The same holds for every
                    ' non-nullable argument further down, such as the snapshot prices and
                    ' SnapShotTaxID.
                    sqlcmd.Parameters.Add("@QuantityCommitted", SqlDbType.Float).Value = dblQuantityCommitted
                    If Not dblReorderPoint.HasValue Then
                        sqlcmd.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = dblReorderPoint
                    End If
                    If Not dblRestockLevel.HasValue Then
                        sqlcmd.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = dblRestockLevel
                    End If
                    ' Date values are bound as SqlDbType.DateTime, whose range is narrower than
                    ' that of the .NET Date type. A value such as Date.MinValue has HasValue True,
                    ' so it is sent rather than turned into NULL. SqlClient then rejects it, and
                    ' the rejection surfaces as the ApplicationException below.
                    If Not dtLastReceived.HasValue Then
                        sqlcmd.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = dtLastReceived
                    End If
                    If Not dtLastSold.HasValue Then
                        sqlcmd.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = dtLastSold
                    End If
                    If Not dblSnapShotQuantity.HasValue Then
                        sqlcmd.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = dblSnapShotQuantity
                    End If
                    If Not dblSnapShotQuantityCommitted.HasValue Then
                        sqlcmd.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = dblSnapShotQuantityCommitted
                    End If
                    If Not dblDeltaQuantity.HasValue Then
                        sqlcmd.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = dblDeltaQuantity
                    End If
                    If Not dblDeltaQuantityCommitted.HasValue Then
                        sqlcmd.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = dblDeltaQuantityCommitted
                    End If
                    If Not dtSnapShotTime.HasValue Then
                        sqlcmd.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = dtSnapShotTime
                    End If
                    ' Money parameters take the Decimal arguments directly. SQL money keeps four
                    ' decimal places and covers roughly plus or minus 922 trillion, so a Decimal
                    ' outside that range makes the insert fail.
                    sqlcmd.Parameters.Add("@SnapShotPrice", SqlDbType.Money).Value = decSnapShotPrice
                    sqlcmd.Parameters.Add("@SnapShotPriceA", SqlDbType.Money).Value = decSnapShotPriceA
                    sqlcmd.Parameters.Add("@SnapShotPriceB", SqlDbType.Money).Value = decSnapShotPriceB
                    sqlcmd.Parameters.Add("@SnapShotPriceC", SqlDbType.Money).Value = decSnapShotPriceC
                    sqlcmd.Parameters.Add("@SnapShotSalePrice", SqlDbType.Money).Value = decSnapShotSalePrice
                    ' The snapshot sale dates are nullable while the snapshot prices around them
                    ' are not. A snapshot can therefore record prices alongside NULL sale dates.
                    If Not dtSnapShotSaleStartDate.HasValue Then
                        sqlcmd.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = dtSnapShotSaleStartDate
                    End If
                    If Not dtSnapShotSaleEndDate.HasValue Then
                        sqlcmd.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = dtSnapShotSaleEndDate
                    End If
                    sqlcmd.Parameters.Add("@SnapShotCost", SqlDbType.Money).Value = decSnapShotCost
                    sqlcmd.Parameters.Add("@SnapShotLastCost", SqlDbType.Money).Value = decSnapShotLastCost
                    sqlcmd.Parameters.Add("@SnapShotReplacementCost", SqlDbType.Money).Value = decSnapShotReplacementCost
                    sqlcmd.Parameters.Add("@SnapShotPriceLowerBound", SqlDbType.Money).Value = decSnapShotPriceLowerBound
                    sqlcmd.Parameters.Add("@SnapShotPriceUpperBound", SqlDbType.Money).Value = decSnapShotPriceUpperBound
                    ' The snapshot reorder point and restock level are non-nullable Doubles sent
                    ' as Float. Unlike ReorderPoint and RestockLevel above, which accept Nothing
                    ' and become NULL, these always write a number.
                    sqlcmd.Parameters.Add("@SnapShotReorderPoint", SqlDbType.Float).Value = dblSnapShotReorderPoint
                    sqlcmd.Parameters.Add("@SnapShotRestockLevel", SqlDbType.Float).Value = dblSnapShotRestockLevel
                    ' SnapShotTaxID is a required Integer while TaxID above is Integer?. The
                    ' snapshot tax column therefore always receives a number, even when the
                    ' current TaxID is stored as NULL.
                    sqlcmd.Parameters.Add("@SnapShotTaxID", SqlDbType.Int).Value = intSnapShotTaxID
                    sqlcmd.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                    sqlcmd.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                    sqlcmd.Parameters.Add("@PriceLevelA", SqlDbType.Money).Value = decPriceLevelA
                    sqlcmd.Parameters.Add("@PriceLevelB", SqlDbType.Money).Value = decPriceLevelB
                    sqlcmd.Parameters.Add("@PriceLevelC", SqlDbType.Money).Value = decPriceLevelC
                    sqlcmd.Parameters.Add("@MSRP", SqlDbType.Money).Value = decMSRP
                    sqlcmd.Parameters.Add("@SalePrice", SqlDbType.Money).Value = decSalePrice
                    ' The current sale window follows the same rule as the snapshot one: either
                    ' date may be NULL on its own. Nothing here checks that the start comes before
                    ' the end.
                    If Not dtSaleStartDate.HasValue Then
                        sqlcmd.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = dtSaleStartDate
                    End If
                    If Not dtSaleEndDate.HasValue Then
                        sqlcmd.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = dtSaleEndDate
                    End If
                    sqlcmd.Parameters.Add("@LowerBound", SqlDbType.Money).Value = decLowerBound
                    sqlcmd.Parameters.Add("@UpperBound", SqlDbType.Money).Value = decUpperBound
                    sqlcmd.Parameters.Add("@BuydownPrice", SqlDbType.Money).Value = decBuydownPrice
                    sqlcmd.Parameters.Add("@BuydownQuantity", SqlDbType.Float).Value = dblBuydownQuantity
                    ' The Guid is sent as uniqueidentifier exactly as passed; this method never
                    ' creates one, so its value is the caller's choice. Parameters are added in
                    ' column order, but SqlClient matches them to the @names in the SQL by name. A
                    ' missing or misspelled name therefore fails with an undeclared-variable error
                    ' rather than shifting values into other columns.
                    sqlcmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                    ' Execute the insert.
                    sqlcmd.ExecuteNonQuery()
                End Using

                ' Create a command on the connection to get the identity value of the newly added row.
                Dim iID As Integer
                ' @@Identity returns the last identity value generated in this session. That is
                ' why it runs as a separate command on the still-open connection right after
                ' ExecuteNonQuery; a new connection would not see this insert.
                Using sqlcmd_ID As New SqlCommand("SELECT @@Identity", sqlcn)
                    ' ExecuteScalar returns the identity as a SQL numeric, boxed as a Decimal, and
                    ' CInt converts it to Integer; a new row given ID 1057, for example, returns
                    ' 1057. If the session has generated no identity, the scalar is DBNull and
                    ' CInt throws. An identity above Integer.MaxValue overflows. Both cases end in
                    ' the ApplicationException below.
                    iID = CInt(sqlcmd_ID.ExecuteScalar())
                End Using

                ' Close the connection.
                sqlcn.Close()
                ' Returning from inside the Using still runs Dispose. The connection is therefore
                ' released on this path and on every exception path, whether or not the explicit
                ' Close above was reached.
                Return iID
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' ThreadAbortException is caught first and rethrown unchanged, so the general handler
            ' below does not wrap it in an ApplicationException.
            Throw

        Catch ex As Exception
            ' Every other failure is rethrown as an ApplicationException whose message names this
            ' method and table and appends the original message. The original is kept as
            ' InnerException, so its type, stack trace and SQL error details stay available. For
            ' example, a failure with the message "Timeout expired." becomes
            ' clsDbItemDynamic.Insert: Error inserting record to table "ItemDynamic": Timeout
            ' expired. Callers that handle specific types such as SqlException must look at
            ' InnerException.
            Throw New ApplicationException("clsDbItemDynamic.Insert: Error inserting record to table ""ItemDynamic"": " & ex.Message, ex)
        End Try
    End Function

    ' Inserts a record into the table "ItemDynamic", explicitly providing a value for the ID column, rather than having the database automatically generate a value.
    Friend Shared Sub Insert( _
        ByVal intID As Integer, _
        ByVal intItemID As Integer?, _
        ByVal intStoreID As Integer?, _
        ByVal intTaxID As Integer?, _
        ByVal dblQuantity As Double?, _
        ByVal dblQuantityCommitted As Double, _
        ByVal dblReorderPoint As Double?, _
        ByVal dblRestockLevel As Double?, _
        ByVal dtLastReceived As Date?, _
        ByVal dtLastSold As Date?, _
        ByVal dblSnapShotQuantity As Double?, _
        ByVal dblSnapShotQuantityCommitted As Double?, _
        ByVal dblDeltaQuantity As Double?, _
        ByVal dblDeltaQuantityCommitted As Double?, _
        ByVal dtSnapShotTime As Date?, _
        ByVal decSnapShotPrice As Decimal, _
        ByVal decSnapShotPriceA As Decimal, _
        ByVal decSnapShotPriceB As Decimal, _
        ByVal decSnapShotPriceC As Decimal, _
        ByVal decSnapShotSalePrice As Decimal, _
        ByVal dtSnapShotSaleStartDate As Date?, _
        ByVal dtSnapShotSaleEndDate As Date?, _
        ByVal decSnapShotCost As Decimal, _
        ByVal decSnapShotLastCost As Decimal, _
        ByVal decSnapShotReplacementCost As Decimal, _
        ByVal decSnapShotPriceLowerBound As Decimal, _
        ByVal decSnapShotPriceUpperBound As Decimal, _
        ByVal dblSnapShotReorderPoint As Double, _
        ByVal dblSnapShotRestockLevel As Double, _
        ByVal intSnapShotTaxID As Integer, _
        ByVal decPrice As Decimal, _
        ByVal decCost As Decimal, _
        ByVal decPriceLevelA As Decimal, _
        ByVal decPriceLevelB As Decimal, _
        ByVal decPriceLevelC As Decimal, _
        ByVal decMSRP As Decimal, _
        ByVal decSalePrice As Decimal, _
        ByVal dtSaleStartDate As Date?, _
        ByVal dtSaleEndDate As Date?, _
        ByVal decLowerBound As Decimal, _
        ByVal decUpperBound As Decimal, _
        ByVal decBuydownPrice As Decimal, _
        ByVal dblBuydownQuantity As Double, _
        ByVal guidSyncGuid As System.Guid _
        )
        ' This overload has the same structure as the Function above, except that the caller
        ' supplies the ID and nothing is returned, since the key is already known.
        Try
            ' Declare a string to hold the SQL statement to perform the insert.
            Dim strInsert As String
            ' IDENTITY_INSERT is switched on, used and switched off in one batch on one command,
            ' because the setting applies per session and SQL Server allows it on only one table
            ' per session at a time. While it is on, an explicit identity value is accepted only
            ' when [ID] appears in the column list, as it does here. If the inserted ID is higher
            ' than the table's current identity value, SQL Server advances the identity, so later
            ' inserts through the Function continue after it. The login needs permission to change
            ' this setting on the table, otherwise the batch fails.
            strInsert = "SET IDENTITY_INSERT [ItemDynamic] ON; INSERT INTO [ItemDynamic] " _
                & "([ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid]) " _
                & "VALUES (@ID, @ItemID, @StoreID, @TaxID, @Quantity, @QuantityCommitted, @ReorderPoint, @RestockLevel, @LastReceived, @LastSold, @SnapShotQuantity, @SnapShotQuantityCommitted, @DeltaQuantity, @DeltaQuantityCommitted, @SnapShotTime, @SnapShotPrice, @SnapShotPriceA, @SnapShotPriceB, @SnapShotPriceC, @SnapShotSalePrice, @SnapShotSaleStartDate, @SnapShotSaleEndDate, @SnapShotCost, @SnapShotLastCost, @SnapShotReplacementCost, @SnapShotPriceLowerBound, @SnapShotPriceUpperBound, @SnapShotReorderPoint, @SnapShotRestockLevel, @SnapShotTaxID, @Price, @Cost, @PriceLevelA, @PriceLevelB, @PriceLevelC, @MSRP, @SalePrice, @SaleStartDate, @SaleEndDate, @LowerBound, @UpperBound, @BuydownPrice, @BuydownQuantity, @SyncGuid); SET IDENTITY_INSERT [ItemDynamic] OFF"

            ' Create a new connection to the database, using the global connection string.
            Using sqlcn As New SqlConnection(g_strConnectionString)
                ' As in the Function, this method owns the connection and disposes it. Nothing
                ' runs on it after the insert, since no identity has to be read back.
                sqlcn.Open()

                ' Create a command on the connection to perform the insert.
                Using sqlcmd As New SqlCommand(strInsert, sqlcn)

                    ' Add parameters with the values to be inserted.
                    sqlcmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' @ID, bound just above, is added unconditionally because intID is a plain
                    ' Integer; the rest repeats the Function's binding, with Nothing becoming
                    ' DBNull.Value. This method does not check whether intID is already taken. A
                    ' clash is reported only if the table's own constraints reject it, and it then
                    ' surfaces as the ApplicationException below.
                    If Not intItemID.HasValue Then
                        sqlcmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    End If
                    If Not intStoreID.HasValue Then
                        sqlcmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    End If
                    If Not intTaxID.HasValue Then
                        sqlcmd.Parameters.Add("@TaxID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                    End If
                    If Not dblQuantity.HasValue Then
                        sqlcmd.Parameters.Add("@Quantity", SqlDbType.Float).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                    End If
                    ' As in the Function, QuantityCommitted and the other non-nullable arguments
                    ' are written directly, so these columns always receive a value from this
                    ' call.
                    sqlcmd.Parameters.Add("@QuantityCommitted", SqlDbType.Float).Value = dblQuantityCommitted
                    If Not dblReorderPoint.HasValue Then
                        sqlcmd.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = dblReorderPoint
                    End If
                    If Not dblRestockLevel.HasValue Then
                        sqlcmd.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = dblRestockLevel
                    End If
                    If Not dtLastReceived.HasValue Then
                        sqlcmd.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = dtLastReceived
                    End If
                    If Not dtLastSold.HasValue Then
                        sqlcmd.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = dtLastSold
                    End If
                    If Not dblSnapShotQuantity.HasValue Then
                        sqlcmd.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = dblSnapShotQuantity
                    End If
                    If Not dblSnapShotQuantityCommitted.HasValue Then
                        sqlcmd.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = dblSnapShotQuantityCommitted
                    End If
                    If Not dblDeltaQuantity.HasValue Then
                        sqlcmd.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = dblDeltaQuantity
                    End If
                    If Not dblDeltaQuantityCommitted.HasValue Then
                        sqlcmd.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = dblDeltaQuantityCommitted
                    End If
                    If Not dtSnapShotTime.HasValue Then
                        sqlcmd.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = dtSnapShotTime
                    End If
                    ' Both overloads must bind the same parameters with the same SqlDbType values.
                    ' A change to a column's type or nullability needs matching edits to both
                    ' parameter lists, both SQL strings and both binding blocks.
                    sqlcmd.Parameters.Add("@SnapShotPrice", SqlDbType.Money).Value = decSnapShotPrice
                    sqlcmd.Parameters.Add("@SnapShotPriceA", SqlDbType.Money).Value = decSnapShotPriceA
                    sqlcmd.Parameters.Add("@SnapShotPriceB", SqlDbType.Money).Value = decSnapShotPriceB
                    sqlcmd.Parameters.Add("@SnapShotPriceC", SqlDbType.Money).Value = decSnapShotPriceC
                    sqlcmd.Parameters.Add("@SnapShotSalePrice", SqlDbType.Money).Value = decSnapShotSalePrice
                    If Not dtSnapShotSaleStartDate.HasValue Then
                        sqlcmd.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = dtSnapShotSaleStartDate
                    End If
                    If Not dtSnapShotSaleEndDate.HasValue Then
                        sqlcmd.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = dtSnapShotSaleEndDate
                    End If
                    sqlcmd.Parameters.Add("@SnapShotCost", SqlDbType.Money).Value = decSnapShotCost
                    sqlcmd.Parameters.Add("@SnapShotLastCost", SqlDbType.Money).Value = decSnapShotLastCost
                    sqlcmd.Parameters.Add("@SnapShotReplacementCost", SqlDbType.Money).Value = decSnapShotReplacementCost
                    sqlcmd.Parameters.Add("@SnapShotPriceLowerBound", SqlDbType.Money).Value = decSnapShotPriceLowerBound
                    sqlcmd.Parameters.Add("@SnapShotPriceUpperBound", SqlDbType.Money).Value = decSnapShotPriceUpperBound
                    sqlcmd.Parameters.Add("@SnapShotReorderPoint", SqlDbType.Float).Value = dblSnapShotReorderPoint
                    sqlcmd.Parameters.Add("@SnapShotRestockLevel", SqlDbType.Float).Value = dblSnapShotRestockLevel
                    ' The snapshot tax ID is a required Integer here too, so this overload
                    ' likewise cannot store NULL in SnapShotTaxID.
                    sqlcmd.Parameters.Add("@SnapShotTaxID", SqlDbType.Int).Value = intSnapShotTaxID
                    sqlcmd.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                    sqlcmd.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                    sqlcmd.Parameters.Add("@PriceLevelA", SqlDbType.Money).Value = decPriceLevelA
                    sqlcmd.Parameters.Add("@PriceLevelB", SqlDbType.Money).Value = decPriceLevelB
                    sqlcmd.Parameters.Add("@PriceLevelC", SqlDbType.Money).Value = decPriceLevelC
                    sqlcmd.Parameters.Add("@MSRP", SqlDbType.Money).Value = decMSRP
                    sqlcmd.Parameters.Add("@SalePrice", SqlDbType.Money).Value = decSalePrice
                    If Not dtSaleStartDate.HasValue Then
                        sqlcmd.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = dtSaleStartDate
                    End If
                    If Not dtSaleEndDate.HasValue Then
                        sqlcmd.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        sqlcmd.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = dtSaleEndDate
                    End If
                    sqlcmd.Parameters.Add("@LowerBound", SqlDbType.Money).Value = decLowerBound
                    sqlcmd.Parameters.Add("@UpperBound", SqlDbType.Money).Value = decUpperBound
                    sqlcmd.Parameters.Add("@BuydownPrice", SqlDbType.Money).Value = decBuydownPrice
                    sqlcmd.Parameters.Add("@BuydownQuantity", SqlDbType.Float).Value = dblBuydownQuantity
                    ' This batch has one more parameter than the Function's, for @ID. Every @name
                    ' in the batch text still needs a matching parameter, or the whole batch fails
                    ' before any row is written.
                    sqlcmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                    ' Execute the insert.
                    sqlcmd.ExecuteNonQuery()
                End Using

                ' Close the connection.
                sqlcn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' As in the Function, a thread abort passes through without being wrapped.
            Throw

        Catch ex As Exception
            ' The message text is the same as the Function's, so the message alone does not show
            ' which overload failed. Here the failure can also come from the IDENTITY_INSERT
            ' statements, for example a lack of permission, in addition to the causes the Function
            ' shares.
            Throw New ApplicationException("clsDbItemDynamic.Insert: Error inserting record to table ""ItemDynamic"": " & ex.Message, ex)
        End Try
    End Sub

End Class
