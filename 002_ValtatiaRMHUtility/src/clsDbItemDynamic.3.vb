Imports Infragistics.Documents.Excel
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.SqlClient

Imports System.Data.SqlTypes
Imports System.Windows.Forms
Imports System.Threading

Partial Friend Class clsDbItemDynamic

#Region "INSERT Functions"

    ''' <summary>
    ''' Insert a record into the DB table. Use this version when inserting records into an 
    ''' IDENTITY (auto-increment) field.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection object to use for the INSERT command</param>
    ''' <param name="intItemID">New record's "ItemID" field value.</param>
    ''' <param name="intStoreID">New record's "StoreID" field value.</param>
    ''' <param name="intTaxID">New record's "TaxID" field value.</param>
    ''' <param name="dblQuantity">New record's "Quantity" field value.</param>
    ''' <param name="dblQuantityCommitted">New record's "QuantityCommitted" field value.</param>
    ''' <param name="dblReorderPoint">New record's "ReorderPoint" field value.</param>
    ''' <param name="dblRestockLevel">New record's "RestockLevel" field value.</param>
    ''' <param name="dtLastReceived">New record's "LastReceived" field value.</param>
    ''' <param name="dtLastSold">New record's "LastSold" field value.</param>
    ''' <param name="dblSnapShotQuantity">New record's "SnapShotQuantity" field value.</param>
    ''' <param name="dblSnapShotQuantityCommitted">New record's "SnapShotQuantityCommitted" field value.</param>
    ''' <param name="dblDeltaQuantity">New record's "DeltaQuantity" field value.</param>
    ''' <param name="dblDeltaQuantityCommitted">New record's "DeltaQuantityCommitted" field value.</param>
    ''' <param name="dtSnapShotTime">New record's "SnapShotTime" field value.</param>
    ''' <param name="decSnapShotPrice">New record's "SnapShotPrice" field value.</param>
    ''' <param name="decSnapShotPriceA">New record's "SnapShotPriceA" field value.</param>
    ''' <param name="decSnapShotPriceB">New record's "SnapShotPriceB" field value.</param>
    ''' <param name="decSnapShotPriceC">New record's "SnapShotPriceC" field value.</param>
    ''' <param name="decSnapShotSalePrice">New record's "SnapShotSalePrice" field value.</param>
    ''' <param name="dtSnapShotSaleStartDate">New record's "SnapShotSaleStartDate" field value.</param>
    ''' <param name="dtSnapShotSaleEndDate">New record's "SnapShotSaleEndDate" field value.</param>
    ''' <param name="decSnapShotCost">New record's "SnapShotCost" field value.</param>
    ''' <param name="decSnapShotLastCost">New record's "SnapShotLastCost" field value.</param>
    ''' <param name="decSnapShotReplacementCost">New record's "SnapShotReplacementCost" field value.</param>
    ''' <param name="decSnapShotPriceLowerBound">New record's "SnapShotPriceLowerBound" field value.</param>
    ''' <param name="decSnapShotPriceUpperBound">New record's "SnapShotPriceUpperBound" field value.</param>
    ''' <param name="dblSnapShotReorderPoint">New record's "SnapShotReorderPoint" field value.</param>
    ''' <param name="dblSnapShotRestockLevel">New record's "SnapShotRestockLevel" field value.</param>
    ''' <param name="intSnapShotTaxID">New record's "SnapShotTaxID" field value.</param>
    ''' <param name="decPrice">New record's "Price" field value.</param>
    ''' <param name="decCost">New record's "Cost" field value.</param>
    ''' <param name="decPriceLevelA">New record's "PriceLevelA" field value.</param>
    ''' <param name="decPriceLevelB">New record's "PriceLevelB" field value.</param>
    ''' <param name="decPriceLevelC">New record's "PriceLevelC" field value.</param>
    ''' <param name="decMSRP">New record's "MSRP" field value.</param>
    ''' <param name="decSalePrice">New record's "SalePrice" field value.</param>
    ''' <param name="dtSaleStartDate">New record's "SaleStartDate" field value.</param>
    ''' <param name="dtSaleEndDate">New record's "SaleEndDate" field value.</param>
    ''' <param name="decLowerBound">New record's "LowerBound" field value.</param>
    ''' <param name="decUpperBound">New record's "UpperBound" field value.</param>
    ''' <param name="decBuydownPrice">New record's "BuydownPrice" field value.</param>
    ''' <param name="dblBuydownQuantity">New record's "BuydownQuantity" field value.</param>
    ''' <param name="guidSyncGuid">New record's "SyncGuid" field value.</param>
    ''' <returns>New record's Identity ID value.</returns>
    Friend Shared Function Insert( _
            ByVal scConnection As SqlConnection, _
            ByVal intItemID As System.Nullable(Of Integer), _
            ByVal intStoreID As System.Nullable(Of Integer), _
            ByVal intTaxID As System.Nullable(Of Integer), _
            ByVal dblQuantity As System.Nullable(Of Double), _
            ByVal dblQuantityCommitted As Double, _
            ByVal dblReorderPoint As System.Nullable(Of Double), _
            ByVal dblRestockLevel As System.Nullable(Of Double), _
            ByVal dtLastReceived As System.Nullable(Of Date), _
            ByVal dtLastSold As System.Nullable(Of Date), _
            ByVal dblSnapShotQuantity As System.Nullable(Of Double), _
            ByVal dblSnapShotQuantityCommitted As System.Nullable(Of Double), _
            ByVal dblDeltaQuantity As System.Nullable(Of Double), _
            ByVal dblDeltaQuantityCommitted As System.Nullable(Of Double), _
            ByVal dtSnapShotTime As System.Nullable(Of Date), _
            ByVal decSnapShotPrice As Decimal, _
            ByVal decSnapShotPriceA As Decimal, _
            ByVal decSnapShotPriceB As Decimal, _
            ByVal decSnapShotPriceC As Decimal, _
            ByVal decSnapShotSalePrice As Decimal, _
            ByVal dtSnapShotSaleStartDate As System.Nullable(Of Date), _
            ByVal dtSnapShotSaleEndDate As System.Nullable(Of Date), _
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
            ByVal dtSaleStartDate As System.Nullable(Of Date), _
            ByVal dtSaleEndDate As System.Nullable(Of Date), _
            ByVal decLowerBound As Decimal, _
            ByVal decUpperBound As Decimal, _
            ByVal decBuydownPrice As Decimal, _
            ByVal dblBuydownQuantity As Double, _
            ByVal guidSyncGuid As Guid _
        ) As Integer

        ' This stays 0 until the identity read succeeds. Every failure path throws before the
        ' Return, so a failed insert never hands this 0 back to the caller.
        Dim intID As Integer        ' new Identity ID (return value)

        ' Both the insert and the identity read sit inside this Try, so a failure in either
        ' reaches the caller in the same wrapped form. If only the identity read fails, the row
        ' may already be stored even though the caller sees an exception.
        Try
            ' The column list and the VALUES list must stay in the same order, with one
            ' placeholder per column. [ID] is left out so the server assigns it. Parameters are
            ' bound by name, so the Add calls below may come in any order, but every @name in the
            ' text needs exactly one matching Add or the command fails.
            Dim strSQL As String

            ' build SQL command string
            strSQL = "INSERT INTO [ItemDynamic] ([ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], "
            strSQL += "[RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], "
            strSQL += "[DeltaQuantityCommitted], [SnapShotTime], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], "
            strSQL += "[SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], "
            strSQL += "[SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], "
            strSQL += "[SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], "
            strSQL += "[SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], "
            strSQL += "[SyncGuid]) VALUES (@ItemID, @StoreID, @TaxID, @Quantity, @QuantityCommitted, @ReorderPoint, @RestockLevel, "
            strSQL += "@LastReceived, @LastSold, @SnapShotQuantity, @SnapShotQuantityCommitted, @DeltaQuantity, @DeltaQuantityCommitted, "
            strSQL += "@SnapShotTime, @SnapShotPrice, @SnapShotPriceA, @SnapShotPriceB, @SnapShotPriceC, @SnapShotSalePrice, "
            strSQL += "@SnapShotSaleStartDate, @SnapShotSaleEndDate, @SnapShotCost, @SnapShotLastCost, @SnapShotReplacementCost, "
            strSQL += "@SnapShotPriceLowerBound, @SnapShotPriceUpperBound, @SnapShotReorderPoint, @SnapShotRestockLevel, @SnapShotTaxID, "
            strSQL += "@Price, @Cost, @PriceLevelA, @PriceLevelB, @PriceLevelC, @MSRP, @SalePrice, @SaleStartDate, @SaleEndDate, "
            strSQL += "@LowerBound, @UpperBound, @BuydownPrice, @BuydownQuantity, @SyncGuid)"

            ' The command is disposed here, but the connection is not. The caller owns it and must
            ' pass it in already open. No transaction is assigned to the command, so SqlClient
            ' refuses to execute it while the connection has a pending local transaction.
            Using cSQL As New SqlClient.SqlCommand(strSQL, scConnection)
                ' set up parameters
                If Not intItemID.HasValue Then
                    ' An empty Nullable is sent as DBNull, so the column is stored as NULL. Every
                    ' HasValue check below follows this same rule for its own column.
                    cSQL.Parameters.Add("@ItemID", SqlDbType.Int).Value = DBNull.Value
                Else
                    ' Boxing a Nullable that has a value yields the plain Integer, so the
                    ' parameter receives the number itself.
                    cSQL.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                End If
                If Not intStoreID.HasValue Then
                    cSQL.Parameters.Add("@StoreID", SqlDbType.Int).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                End If
                If Not intTaxID.HasValue Then
                    cSQL.Parameters.Add("@TaxID", SqlDbType.Int).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                End If
                If Not dblQuantity.HasValue Then
                    cSQL.Parameters.Add("@Quantity", SqlDbType.Float).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                End If
                ' QuantityCommitted is a plain Double, so this method can never store NULL in it.
                ' A caller with nothing to send passes 0, which is stored as 0. The same holds for
                ' every Money, plain Double, SnapShotTaxID and SyncGuid parameter below.
                cSQL.Parameters.Add("@QuantityCommitted", SqlDbType.Float).Value = dblQuantityCommitted
                If Not dblReorderPoint.HasValue Then
                    cSQL.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = dblReorderPoint
                End If
                If Not dblRestockLevel.HasValue Then
                    cSQL.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = dblRestockLevel
                End If
                If Not dtLastReceived.HasValue Then
                    cSQL.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    ' DateTime maps to SQL datetime. A value below its minimum, such as
                    ' Date.MinValue, makes the insert fail. The time part is kept only to about
                    ' 1/300 of a second, so milliseconds read back may differ by a few from what
                    ' was sent.
                    cSQL.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = dtLastReceived
                End If
                If Not dtLastSold.HasValue Then
                    cSQL.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = dtLastSold
                End If
                If Not dblSnapShotQuantity.HasValue Then
                    cSQL.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = dblSnapShotQuantity
                End If
                If Not dblSnapShotQuantityCommitted.HasValue Then
                    cSQL.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = dblSnapShotQuantityCommitted
                End If
                If Not dblDeltaQuantity.HasValue Then
                    cSQL.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = dblDeltaQuantity
                End If
                If Not dblDeltaQuantityCommitted.HasValue Then
                    cSQL.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = dblDeltaQuantityCommitted
                End If
                If Not dtSnapShotTime.HasValue Then
                    cSQL.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = dtSnapShotTime
                End If
                ' Money keeps four decimal places and has a smaller range than Decimal. A price of
                ' 19.99 is stored as 19.9900. A value outside the money range makes the insert
                ' fail, and the caller gets the wrapped ApplicationException.
                cSQL.Parameters.Add("@SnapShotPrice", SqlDbType.Money).Value = decSnapShotPrice
                cSQL.Parameters.Add("@SnapShotPriceA", SqlDbType.Money).Value = decSnapShotPriceA
                cSQL.Parameters.Add("@SnapShotPriceB", SqlDbType.Money).Value = decSnapShotPriceB
                cSQL.Parameters.Add("@SnapShotPriceC", SqlDbType.Money).Value = decSnapShotPriceC
                cSQL.Parameters.Add("@SnapShotSalePrice", SqlDbType.Money).Value = decSnapShotSalePrice
                If Not dtSnapShotSaleStartDate.HasValue Then
                    cSQL.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = dtSnapShotSaleStartDate
                End If
                If Not dtSnapShotSaleEndDate.HasValue Then
                    cSQL.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = dtSnapShotSaleEndDate
                End If
                cSQL.Parameters.Add("@SnapShotCost", SqlDbType.Money).Value = decSnapShotCost
                cSQL.Parameters.Add("@SnapShotLastCost", SqlDbType.Money).Value = decSnapShotLastCost
                cSQL.Parameters.Add("@SnapShotReplacementCost", SqlDbType.Money).Value = decSnapShotReplacementCost
                cSQL.Parameters.Add("@SnapShotPriceLowerBound", SqlDbType.Money).Value = decSnapShotPriceLowerBound
                cSQL.Parameters.Add("@SnapShotPriceUpperBound", SqlDbType.Money).Value = decSnapShotPriceUpperBound
                cSQL.Parameters.Add("@SnapShotReorderPoint", SqlDbType.Float).Value = dblSnapShotReorderPoint
                cSQL.Parameters.Add("@SnapShotRestockLevel", SqlDbType.Float).Value = dblSnapShotRestockLevel
                ' SnapShotTaxID is a plain Integer, while TaxID above may be NULL. This one is
                ' always written, 0 included.
                cSQL.Parameters.Add("@SnapShotTaxID", SqlDbType.Int).Value = intSnapShotTaxID
                cSQL.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                cSQL.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                cSQL.Parameters.Add("@PriceLevelA", SqlDbType.Money).Value = decPriceLevelA
                cSQL.Parameters.Add("@PriceLevelB", SqlDbType.Money).Value = decPriceLevelB
                cSQL.Parameters.Add("@PriceLevelC", SqlDbType.Money).Value = decPriceLevelC
                cSQL.Parameters.Add("@MSRP", SqlDbType.Money).Value = decMSRP
                cSQL.Parameters.Add("@SalePrice", SqlDbType.Money).Value = decSalePrice
                ' Sale dates are sent independently; nothing here checks that the end date follows
                ' the start date.
                If Not dtSaleStartDate.HasValue Then
                    cSQL.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = dtSaleStartDate
                End If
                If Not dtSaleEndDate.HasValue Then
                    cSQL.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = dtSaleEndDate
                End If
                cSQL.Parameters.Add("@LowerBound", SqlDbType.Money).Value = decLowerBound
                cSQL.Parameters.Add("@UpperBound", SqlDbType.Money).Value = decUpperBound
                ' BuydownPrice and BuydownQuantity are both always written, so a row without a
                ' buydown stores whatever the caller passes, typically 0.
                cSQL.Parameters.Add("@BuydownPrice", SqlDbType.Money).Value = decBuydownPrice
                cSQL.Parameters.Add("@BuydownQuantity", SqlDbType.Float).Value = dblBuydownQuantity
                ' SyncGuid is written exactly as passed. Nothing here generates one, so two calls
                ' given the same Guid store the same value.
                cSQL.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' execute INSERT command
                cSQL.ExecuteNonQuery()
            End Using

            ' get Identity value
            Using cSQL As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                ' @@Identity is read in a second round trip, so it must run on the same
                ' connection, still open, straight after the insert. It returns the last identity
                ' value issued in this session on any table, not only ItemDynamic. If none has
                ' been issued, it comes back as DBNull, CInt throws, and the caller gets the
                ' wrapped ApplicationException instead of an ID.
                intID = CInt(cSQL.ExecuteScalar)
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Every other failure, whether from adding parameters, the insert or the identity
            ' read, is wrapped with the method and table name in the message. The original
            ' exception stays as InnerException, so a caller that needs the SqlException number or
            ' details must look there.
            Throw New ApplicationException("clsDbItemDynamic." _
                & "Insert: Error inserting record to table ""ItemDynamic"": " & ex.Message, ex)

        End Try

        ' Reached only after both the insert and the identity read have completed without an
        ' exception.
        Return intID
    End Function

    ''' <summary>
    ''' Insert a record into the DB table. Use this version when inserting records into fields
    ''' that have NO built-in default values; otherwise, the other version is preferred.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection object to use for the INSERT command</param>
    ''' <param name="intID">New record's "ID" field value.</param>
    ''' <param name="intItemID">New record's "ItemID" field value.</param>
    ''' <param name="intStoreID">New record's "StoreID" field value.</param>
    ''' <param name="intTaxID">New record's "TaxID" field value.</param>
    ''' <param name="dblQuantity">New record's "Quantity" field value.</param>
    ''' <param name="dblQuantityCommitted">New record's "QuantityCommitted" field value.</param>
    ''' <param name="dblReorderPoint">New record's "ReorderPoint" field value.</param>
    ''' <param name="dblRestockLevel">New record's "RestockLevel" field value.</param>
    ''' <param name="dtLastReceived">New record's "LastReceived" field value.</param>
    ''' <param name="dtLastSold">New record's "LastSold" field value.</param>
    ''' <param name="dblSnapShotQuantity">New record's "SnapShotQuantity" field value.</param>
    ''' <param name="dblSnapShotQuantityCommitted">New record's "SnapShotQuantityCommitted" field value.</param>
    ''' <param name="dblDeltaQuantity">New record's "DeltaQuantity" field value.</param>
    ''' <param name="dblDeltaQuantityCommitted">New record's "DeltaQuantityCommitted" field value.</param>
    ''' <param name="dtSnapShotTime">New record's "SnapShotTime" field value.</param>
    ''' <param name="decSnapShotPrice">New record's "SnapShotPrice" field value.</param>
    ''' <param name="decSnapShotPriceA">New record's "SnapShotPriceA" field value.</param>
    ''' <param name="decSnapShotPriceB">New record's "SnapShotPriceB" field value.</param>
    ''' <param name="decSnapShotPriceC">New record's "SnapShotPriceC" field value.</param>
    ''' <param name="decSnapShotSalePrice">New record's "SnapShotSalePrice" field value.</param>
    ''' <param name="dtSnapShotSaleStartDate">New record's "SnapShotSaleStartDate" field value.</param>
    ''' <param name="dtSnapShotSaleEndDate">New record's "SnapShotSaleEndDate" field value.</param>
    ''' <param name="decSnapShotCost">New record's "SnapShotCost" field value.</param>
    ''' <param name="decSnapShotLastCost">New record's "SnapShotLastCost" field value.</param>
    ''' <param name="decSnapShotReplacementCost">New record's "SnapShotReplacementCost" field value.</param>
    ''' <param name="decSnapShotPriceLowerBound">New record's "SnapShotPriceLowerBound" field value.</param>
    ''' <param name="decSnapShotPriceUpperBound">New record's "SnapShotPriceUpperBound" field value.</param>
    ''' <param name="dblSnapShotReorderPoint">New record's "SnapShotReorderPoint" field value.</param>
    ''' <param name="dblSnapShotRestockLevel">New record's "SnapShotRestockLevel" field value.</param>
    ''' <param name="intSnapShotTaxID">New record's "SnapShotTaxID" field value.</param>
    ''' <param name="decPrice">New record's "Price" field value.</param>
    ''' <param name="decCost">New record's "Cost" field value.</param>
    ''' <param name="decPriceLevelA">New record's "PriceLevelA" field value.</param>
    ''' <param name="decPriceLevelB">New record's "PriceLevelB" field value.</param>
    ''' <param name="decPriceLevelC">New record's "PriceLevelC" field value.</param>
    ''' <param name="decMSRP">New record's "MSRP" field value.</param>
    ''' <param name="decSalePrice">New record's "SalePrice" field value.</param>
    ''' <param name="dtSaleStartDate">New record's "SaleStartDate" field value.</param>
    ''' <param name="dtSaleEndDate">New record's "SaleEndDate" field value.</param>
    ''' <param name="decLowerBound">New record's "LowerBound" field value.</param>
    ''' <param name="decUpperBound">New record's "UpperBound" field value.</param>
    ''' <param name="decBuydownPrice">New record's "BuydownPrice" field value.</param>
    ''' <param name="dblBuydownQuantity">New record's "BuydownQuantity" field value.</param>
    ''' <param name="guidSyncGuid">New record's "SyncGuid" field value.</param>
    Friend Shared Sub Insert( _
            ByVal scConnection As SqlConnection, _
            ByVal intID As Integer, _
            ByVal intItemID As System.Nullable(Of Integer), _
            ByVal intStoreID As System.Nullable(Of Integer), _
            ByVal intTaxID As System.Nullable(Of Integer), _
            ByVal dblQuantity As System.Nullable(Of Double), _
            ByVal dblQuantityCommitted As Double, _
            ByVal dblReorderPoint As System.Nullable(Of Double), _
            ByVal dblRestockLevel As System.Nullable(Of Double), _
            ByVal dtLastReceived As System.Nullable(Of Date), _
            ByVal dtLastSold As System.Nullable(Of Date), _
            ByVal dblSnapShotQuantity As System.Nullable(Of Double), _
            ByVal dblSnapShotQuantityCommitted As System.Nullable(Of Double), _
            ByVal dblDeltaQuantity As System.Nullable(Of Double), _
            ByVal dblDeltaQuantityCommitted As System.Nullable(Of Double), _
            ByVal dtSnapShotTime As System.Nullable(Of Date), _
            ByVal decSnapShotPrice As Decimal, _
            ByVal decSnapShotPriceA As Decimal, _
            ByVal decSnapShotPriceB As Decimal, _
            ByVal decSnapShotPriceC As Decimal, _
            ByVal decSnapShotSalePrice As Decimal, _
            ByVal dtSnapShotSaleStartDate As System.Nullable(Of Date), _
            ByVal dtSnapShotSaleEndDate As System.Nullable(Of Date), _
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
            ByVal dtSaleStartDate As System.Nullable(Of Date), _
            ByVal dtSaleEndDate As System.Nullable(Of Date), _
            ByVal decLowerBound As Decimal, _
            ByVal decUpperBound As Decimal, _
            ByVal decBuydownPrice As Decimal, _
            ByVal dblBuydownQuantity As Double, _
            ByVal guidSyncGuid As Guid _
        )

        ' This overload returns nothing, because the caller already holds the ID it supplied. The
        ' insert is a single statement, so a failure here means no identity read was attempted.
        Try
            ' SQL statement for INSERTing record
            Dim strSQL As String = "INSERT INTO [ItemDynamic] ([ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], "
            strSQL += "[ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], "
            strSQL += "[DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], "
            strSQL += "[SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], "
            strSQL += "[SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], "
            strSQL += "[SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], "
            strSQL += "[PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], "
            ' The column list and VALUES list must stay in matching order. They are the same as in
            ' the identity version plus [ID] and @ID at the front, so a column added or removed in
            ' one statement has to be changed in the other as well.
            strSQL += "[BuydownQuantity], [SyncGuid]) VALUES (@ID, @ItemID, @StoreID, @TaxID, @Quantity, @QuantityCommitted, "
            strSQL += "@ReorderPoint, @RestockLevel, @LastReceived, @LastSold, @SnapShotQuantity, @SnapShotQuantityCommitted, "
            strSQL += "@DeltaQuantity, @DeltaQuantityCommitted, @SnapShotTime, @SnapShotPrice, @SnapShotPriceA, @SnapShotPriceB, "
            strSQL += "@SnapShotPriceC, @SnapShotSalePrice, @SnapShotSaleStartDate, @SnapShotSaleEndDate, @SnapShotCost, "
            strSQL += "@SnapShotLastCost, @SnapShotReplacementCost, @SnapShotPriceLowerBound, @SnapShotPriceUpperBound, "
            strSQL += "@SnapShotReorderPoint, @SnapShotRestockLevel, @SnapShotTaxID, @Price, @Cost, @PriceLevelA, @PriceLevelB, "
            strSQL += "@PriceLevelC, @MSRP, @SalePrice, @SaleStartDate, @SaleEndDate, @LowerBound, @UpperBound, @BuydownPrice, "
            strSQL += "@BuydownQuantity, @SyncGuid)"

            ' As in the identity version, the caller owns the connection and must pass it open.
            ' With no transaction assigned, the command cannot run on a connection that has a
            ' pending local transaction.
            Using cSQL As New SqlClient.SqlCommand(strSQL, scConnection)
                ' set up parameters
                cSQL.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                If Not intItemID.HasValue Then
                    cSQL.Parameters.Add("@ItemID", SqlDbType.Int).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                End If
                If Not intStoreID.HasValue Then
                    cSQL.Parameters.Add("@StoreID", SqlDbType.Int).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                End If
                If Not intTaxID.HasValue Then
                    cSQL.Parameters.Add("@TaxID", SqlDbType.Int).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                End If
                ' Nullable columns below are sent as DBNull when empty, exactly as in the identity
                ' version.
                If Not dblQuantity.HasValue Then
                    cSQL.Parameters.Add("@Quantity", SqlDbType.Float).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                End If
                ' QuantityCommitted is a plain Double and always written; NULL cannot be stored
                ' through this overload either.
                cSQL.Parameters.Add("@QuantityCommitted", SqlDbType.Float).Value = dblQuantityCommitted
                If Not dblReorderPoint.HasValue Then
                    cSQL.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = dblReorderPoint
                End If
                If Not dblRestockLevel.HasValue Then
                    cSQL.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = dblRestockLevel
                End If
                If Not dtLastReceived.HasValue Then
                    cSQL.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    ' Same datetime rules as the identity version: values below the SQL datetime
                    ' minimum fail, and milliseconds are kept only to about 1/300 of a second.
                    cSQL.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = dtLastReceived
                End If
                If Not dtLastSold.HasValue Then
                    cSQL.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = dtLastSold
                End If
                If Not dblSnapShotQuantity.HasValue Then
                    cSQL.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = dblSnapShotQuantity
                End If
                If Not dblSnapShotQuantityCommitted.HasValue Then
                    cSQL.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = dblSnapShotQuantityCommitted
                End If
                If Not dblDeltaQuantity.HasValue Then
                    cSQL.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = dblDeltaQuantity
                End If
                If Not dblDeltaQuantityCommitted.HasValue Then
                    cSQL.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = dblDeltaQuantityCommitted
                End If
                If Not dtSnapShotTime.HasValue Then
                    cSQL.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = dtSnapShotTime
                End If
                ' Money columns keep four decimal places and a narrower range than Decimal;
                ' out-of-range values fail the insert.
                cSQL.Parameters.Add("@SnapShotPrice", SqlDbType.Money).Value = decSnapShotPrice
                cSQL.Parameters.Add("@SnapShotPriceA", SqlDbType.Money).Value = decSnapShotPriceA
                cSQL.Parameters.Add("@SnapShotPriceB", SqlDbType.Money).Value = decSnapShotPriceB
                cSQL.Parameters.Add("@SnapShotPriceC", SqlDbType.Money).Value = decSnapShotPriceC
                cSQL.Parameters.Add("@SnapShotSalePrice", SqlDbType.Money).Value = decSnapShotSalePrice
                If Not dtSnapShotSaleStartDate.HasValue Then
                    cSQL.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = dtSnapShotSaleStartDate
                End If
                If Not dtSnapShotSaleEndDate.HasValue Then
                    cSQL.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = dtSnapShotSaleEndDate
                End If
                cSQL.Parameters.Add("@SnapShotCost", SqlDbType.Money).Value = decSnapShotCost
                cSQL.Parameters.Add("@SnapShotLastCost", SqlDbType.Money).Value = decSnapShotLastCost
                cSQL.Parameters.Add("@SnapShotReplacementCost", SqlDbType.Money).Value = decSnapShotReplacementCost
                cSQL.Parameters.Add("@SnapShotPriceLowerBound", SqlDbType.Money).Value = decSnapShotPriceLowerBound
                cSQL.Parameters.Add("@SnapShotPriceUpperBound", SqlDbType.Money).Value = decSnapShotPriceUpperBound
                cSQL.Parameters.Add("@SnapShotReorderPoint", SqlDbType.Float).Value = dblSnapShotReorderPoint
                cSQL.Parameters.Add("@SnapShotRestockLevel", SqlDbType.Float).Value = dblSnapShotRestockLevel
                ' SnapShotTaxID is always written, unlike TaxID, which may be NULL.
                cSQL.Parameters.Add("@SnapShotTaxID", SqlDbType.Int).Value = intSnapShotTaxID
                cSQL.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                cSQL.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                cSQL.Parameters.Add("@PriceLevelA", SqlDbType.Money).Value = decPriceLevelA
                cSQL.Parameters.Add("@PriceLevelB", SqlDbType.Money).Value = decPriceLevelB
                cSQL.Parameters.Add("@PriceLevelC", SqlDbType.Money).Value = decPriceLevelC
                cSQL.Parameters.Add("@MSRP", SqlDbType.Money).Value = decMSRP
                cSQL.Parameters.Add("@SalePrice", SqlDbType.Money).Value = decSalePrice
                ' As in the identity version, the sale start and end dates are written as given,
                ' with no check between them.
                If Not dtSaleStartDate.HasValue Then
                    cSQL.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = dtSaleStartDate
                End If
                If Not dtSaleEndDate.HasValue Then
                    cSQL.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cSQL.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = dtSaleEndDate
                End If
                cSQL.Parameters.Add("@LowerBound", SqlDbType.Money).Value = decLowerBound
                cSQL.Parameters.Add("@UpperBound", SqlDbType.Money).Value = decUpperBound
                cSQL.Parameters.Add("@BuydownPrice", SqlDbType.Money).Value = decBuydownPrice
                cSQL.Parameters.Add("@BuydownQuantity", SqlDbType.Float).Value = dblBuydownQuantity
                ' SyncGuid is taken as given and never generated here.
                cSQL.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' execute INSERT command
                cSQL.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Any other failure is wrapped with the method and table name in the message and kept
            ' as InnerException. The message is the same as in the identity version, so the two
            ' overloads cannot be told apart by message alone.
            Throw New ApplicationException("clsDbItemDynamic." _
                & "Insert: Error inserting record to table ""ItemDynamic"": " & ex.Message, ex)

        End Try
    End Sub

#End Region

End Class
