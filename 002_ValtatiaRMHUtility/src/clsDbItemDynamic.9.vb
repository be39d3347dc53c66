' Reads and writes rows of the ItemDynamic table through SqlClient. The three Update overloads
' each send one UPDATE keyed on [ID], using a connection and transaction the caller supplies. The
' first takes each column as a typed argument and turns empty nullable values into SQL NULL. The
' second copies column values from a typed data row, and the third builds its SET list from
' whatever parameters the caller passes. GetDataRow opens its own connection from
' g_strConnectionString and hands back one row, which can be changed and sent back through the
' row-based Update. Every method lets a ThreadAbortException through unchanged and wraps any other
' failure in an ApplicationException that names the method and table and keeps the original as
' InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbItemDynamic

#Region " Shared Methods "
  ''' <summary>
  ''' Update table in database with new data.
  ''' </summary>
  ''' <param name="scConnection">Connection for where clause.</param>
  ''' <param name="stTransaction">Transaction under which the Update occurs.</param>
  ''' <param name="intID">Data to update.</param>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
      ByVal intID As Integer, ByVal intItemID As Integer?, ByVal intStoreID As Integer?, ByVal intTaxID As Integer?, _
      ByVal dblQuantity As Double?, ByVal dblQuantityCommitted As Double, ByVal dblReorderPoint As Double?, _
      ByVal dblRestockLevel As Double?, ByVal dtLastReceived As Date?, ByVal dtLastSold As Date?, _
      ByVal dblSnapShotQuantity As Double?, ByVal dblSnapShotQuantityCommitted As Double?, _
      ByVal dblDeltaQuantity As Double?, ByVal dblDeltaQuantityCommitted As Double?, _
      ByVal dtSnapShotTime As Date?, ByVal decSnapShotPrice As Decimal, ByVal decSnapShotPriceA As Decimal, _
      ByVal decSnapShotPriceB As Decimal, ByVal decSnapShotPriceC As Decimal, _
      ByVal decSnapShotSalePrice As Decimal, ByVal dtSnapShotSaleStartDate As Date?, _
      ByVal dtSnapShotSaleEndDate As Date?, ByVal decSnapShotCost As Decimal, _
      ByVal decSnapShotLastCost As Decimal, ByVal decSnapShotReplacementCost As Decimal, _
      ByVal decSnapShotPriceLowerBound As Decimal, ByVal decSnapShotPriceUpperBound As Decimal, _
      ByVal dblSnapShotReorderPoint As Double, ByVal dblSnapShotRestockLevel As Double, _
      ByVal intSnapShotTaxID As Integer, ByVal decPrice As Decimal, ByVal decCost As Decimal, _
      ByVal decPriceLevelA As Decimal, ByVal decPriceLevelB As Decimal, _
      ByVal decPriceLevelC As Decimal, ByVal decMSRP As Decimal, ByVal decSalePrice As Decimal, _
      ByVal dtSaleStartDate As Date?, ByVal dtSaleEndDate As Date?, ByVal decLowerBound As Decimal, _
      ByVal decUpperBound As Decimal, ByVal decBuydownPrice As Decimal, ByVal dblBuydownQuantity As Double, _
      ByVal guidSyncGuid As Guid)

    ' The caller's connection must already be open, because ExecuteNonQuery needs an open
    ' connection. If stTransaction is not Nothing, it must belong to scConnection, or SqlClient
    ' refuses to run the command and the failure is wrapped below.
    Try
      ' The SET list covers every column that GetDataRow reads except [ID], which only selects the
      ' row, and [DBTimeStamp], which is never written by any overload here. A new column has to
      ' be added to this text and to a matching parameter below, or the command fails with an
      ' undeclared or missing parameter.
      Const cstrSQL As String = "UPDATE [ItemDynamic]" & _
          " SET [ItemID] = @ItemID, [StoreID] = @StoreID, [TaxID] = @TaxID, [Quantity] = @Quantity, " & _
          "[QuantityCommitted] = @QuantityCommitted, [ReorderPoint] = @ReorderPoint, " & _
          "[RestockLevel] = @RestockLevel, [LastReceived] = @LastReceived, [LastSold] = @LastSold, " & _
          "[SnapShotQuantity] = @SnapShotQuantity, " & _
          "[SnapShotQuantityCommitted] = @SnapShotQuantityCommitted, " & _
          "[DeltaQuantity] = @DeltaQuantity, " & _
          "[DeltaQuantityCommitted] = @DeltaQuantityCommitted, " & _
          "[SnapShotTime] = @SnapShotTime, [SnapShotPrice] = @SnapShotPrice, " & _
          "[SnapShotPriceA] = @SnapShotPriceA, [SnapShotPriceB] = @SnapShotPriceB, " & _
          "[SnapShotPriceC] = @SnapShotPriceC, [SnapShotSalePrice] = @SnapShotSalePrice, " & _
          "[SnapShotSaleStartDate] = @SnapShotSaleStartDate, " & _
          "[SnapShotSaleEndDate] = @SnapShotSaleEndDate, " & _
          "[SnapShotCost] = @SnapShotCost, [SnapShotLastCost] = @SnapShotLastCost, " & _
          "[SnapShotReplacementCost] = @SnapShotReplacementCost, " & _
          "[SnapShotPriceLowerBound] = @SnapShotPriceLowerBound, " & _
          "[SnapShotPriceUpperBound] = @SnapShotPriceUpperBound, " & _
          "[SnapShotReorderPoint] = @SnapShotReorderPoint, " & _
          "[SnapShotRestockLevel] = @SnapShotRestockLevel, " & _
          "[SnapShotTaxID] = @SnapShotTaxID, [Price] = @Price, [Cost] = @Cost, " & _
          "[PriceLevelA] = @PriceLevelA, [PriceLevelB] = @PriceLevelB, " & _
          "[PriceLevelC] = @PriceLevelC, [MSRP] = @MSRP, [SalePrice] = @SalePrice, " & _
          "[SaleStartDate] = @SaleStartDate, [SaleEndDate] = @SaleEndDate, [LowerBound] = @LowerBound, " & _
          "[UpperBound] = @UpperBound, [BuydownPrice] = @BuydownPrice, " & _
          "[BuydownQuantity] = @BuydownQuantity, [SyncGuid] = @SyncGuid " & _
          "WHERE [ID] = @ID"

      ' The Using disposes only the command. The caller's connection and transaction stay open,
      ' and committing or rolling back is left to whoever owns the transaction.
      Using cmdCommand As New SqlCommand(cstrSQL, scConnection, stTransaction)
        ' SqlClient binds text-command parameters by name, so the order of these Add calls does
        ' not matter; each name only has to match a placeholder in cstrSQL exactly.
        cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' A Nullable with no value boxes to Nothing, and a parameter whose Value is Nothing counts
        ' as not supplied, so the command would fail. DBNull.Value writes SQL NULL instead. For
        ' example, intItemID = Nothing sets [ItemID] to NULL, while intItemID = 42 sets it to 42.
        If Not intItemID.HasValue Then
          cmdCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        End If
        If Not intStoreID.HasValue Then
          cmdCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        End If
        If Not intTaxID.HasValue Then
          cmdCommand.Parameters.Add("@TaxID", SqlDbType.Int).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
        End If
        If Not dblQuantity.HasValue Then
          cmdCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
        End If
        ' dblQuantityCommitted is a plain Double, not a Nullable, so this overload always writes a
        ' number to [QuantityCommitted] and can never clear it to NULL.
        cmdCommand.Parameters.Add("@QuantityCommitted", SqlDbType.Float).Value = dblQuantityCommitted
        If Not dblReorderPoint.HasValue Then
          cmdCommand.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = dblReorderPoint
        End If
        If Not dblRestockLevel.HasValue Then
          cmdCommand.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = dblRestockLevel
        End If
        ' Dates go out as SqlDbType.DateTime, which starts at the year 1753, so an earlier Date
        ' value makes the statement fail and ends up in the wrapped ApplicationException.
        If Not dtLastReceived.HasValue Then
          cmdCommand.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = dtLastReceived
        End If
        If Not dtLastSold.HasValue Then
          cmdCommand.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = dtLastSold
        End If
        If Not dblSnapShotQuantity.HasValue Then
          cmdCommand.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = dblSnapShotQuantity
        End If
        ' The snapshot and delta quantities follow the same pattern as the live ones: an empty
        ' argument writes NULL, and any other value is stored as a float.
        If Not dblSnapShotQuantityCommitted.HasValue Then
          cmdCommand.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = _
          dblSnapShotQuantityCommitted
        End If
        If Not dblDeltaQuantity.HasValue Then
          cmdCommand.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = dblDeltaQuantity
        End If
        If Not dblDeltaQuantityCommitted.HasValue Then
          cmdCommand.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = _
          dblDeltaQuantityCommitted
        End If
        ' dtSnapShotTime is nullable, but the snapshot prices written right after it are not, so a
        ' row can have a NULL snapshot time together with concrete snapshot prices.
        If Not dtSnapShotTime.HasValue Then
          cmdCommand.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = dtSnapShotTime
        End If
        ' Money columns keep four decimal places. A Decimal such as 1.23456 is stored to four
        ' places, and a value outside the money range fails the whole UPDATE rather than being
        ' clipped.
        cmdCommand.Parameters.Add("@SnapShotPrice", SqlDbType.Money).Value = decSnapShotPrice
        cmdCommand.Parameters.Add("@SnapShotPriceA", SqlDbType.Money).Value = decSnapShotPriceA
        cmdCommand.Parameters.Add("@SnapShotPriceB", SqlDbType.Money).Value = decSnapShotPriceB
        cmdCommand.Parameters.Add("@SnapShotPriceC", SqlDbType.Money).Value = decSnapShotPriceC
        cmdCommand.Parameters.Add("@SnapShotSalePrice", SqlDbType.Money).Value = decSnapShotSalePrice
        ' The sale start and end dates are nullable even though the sale prices are not, so a sale
        ' price can be stored with no dates at all.
        If Not dtSnapShotSaleStartDate.HasValue Then
          cmdCommand.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = _
          dtSnapShotSaleStartDate
        End If
        If Not dtSnapShotSaleEndDate.HasValue Then
          cmdCommand.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = _
          dtSnapShotSaleEndDate
        End If
        cmdCommand.Parameters.Add("@SnapShotCost", SqlDbType.Money).Value = decSnapShotCost
        cmdCommand.Parameters.Add("@SnapShotLastCost", SqlDbType.Money).Value = decSnapShotLastCost
        cmdCommand.Parameters.Add("@SnapShotReplacementCost", SqlDbType.Money).Value = _
          decSnapShotReplacementCost
        cmdCommand.Parameters.Add("@SnapShotPriceLowerBound", SqlDbType.Money).Value = _
          decSnapShotPriceLowerBound
        cmdCommand.Parameters.Add("@SnapShotPriceUpperBound", SqlDbType.Money).Value = _
          decSnapShotPriceUpperBound
        ' The snapshot reorder point, restock level and tax ID are plain values here, while their
        ' live counterparts above are nullable. These three snapshot columns are always written
        ' with a number.
        cmdCommand.Parameters.Add("@SnapShotReorderPoint", SqlDbType.Float).Value = dblSnapShotReorderPoint
        cmdCommand.Parameters.Add("@SnapShotRestockLevel", SqlDbType.Float).Value = dblSnapShotRestockLevel
        cmdCommand.Parameters.Add("@SnapShotTaxID", SqlDbType.Int).Value = intSnapShotTaxID
        cmdCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
        cmdCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
        cmdCommand.Parameters.Add("@PriceLevelA", SqlDbType.Money).Value = decPriceLevelA
        cmdCommand.Parameters.Add("@PriceLevelB", SqlDbType.Money).Value = decPriceLevelB
        cmdCommand.Parameters.Add("@PriceLevelC", SqlDbType.Money).Value = decPriceLevelC
        cmdCommand.Parameters.Add("@MSRP", SqlDbType.Money).Value = decMSRP
        cmdCommand.Parameters.Add("@SalePrice", SqlDbType.Money).Value = decSalePrice
        If Not dtSaleStartDate.HasValue Then
          cmdCommand.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = dtSaleStartDate
        End If
        If Not dtSaleEndDate.HasValue Then
          cmdCommand.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = dtSaleEndDate
        End If
        cmdCommand.Parameters.Add("@LowerBound", SqlDbType.Money).Value = decLowerBound
        cmdCommand.Parameters.Add("@UpperBound", SqlDbType.Money).Value = decUpperBound
        cmdCommand.Parameters.Add("@BuydownPrice", SqlDbType.Money).Value = decBuydownPrice
        ' BuydownQuantity is sent as a float, even though BuydownPrice beside it is money.
        cmdCommand.Parameters.Add("@BuydownQuantity", SqlDbType.Float).Value = dblBuydownQuantity
        ' guidSyncGuid is a Guid structure, so some value is always written to [SyncGuid] and it
        ' is never set to NULL by this overload.
        cmdCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

        ' The affected-row count is discarded. An intID that matches no record updates nothing and
        ' raises no error.
        cmdCommand.ExecuteNonQuery()
      End Using
    Catch ex As Threading.ThreadAbortException
      ' Rethrowing here keeps a thread abort as its own exception type, so the general handler
      ' below does not turn it into an ApplicationException.
      Throw
    Catch ex As Exception
      ' Any other failure, such as a SqlException, conversion error or closed connection, is
      ' wrapped with a prefix naming the method and table. Callers can still reach the original
      ' exception through InnerException.
      Throw New ApplicationException("clsDbItemDynamic.Update: Error updating record in table ""ItemDynamic"": " & _
          ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Update table in database with new data.
  ''' </summary>
  ''' <param name="scConnection">Connection for where clause.</param>
  ''' <param name="stTransaction">Transaction under which the Update occurs.</param>
  ''' <param name="drRow">Data row containing data to save to the table.</param>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
      ByVal drRow As clsDrItemDynamic)

    ' The SQL text is the same as in the typed-argument overload. The two must be changed
    ' together, or the two ways of saving a row will write different column sets.
    Try
      Const cstrSQL As String = "UPDATE [ItemDynamic]" & _
          " SET [ItemID] = @ItemID, [StoreID] = @StoreID, [TaxID] = @TaxID, [Quantity] = @Quantity, " & _
          "[QuantityCommitted] = @QuantityCommitted, [ReorderPoint] = @ReorderPoint, " & _
          "[RestockLevel] = @RestockLevel, [LastReceived] = @LastReceived, [LastSold] = @LastSold, " & _
          "[SnapShotQuantity] = @SnapShotQuantity, " & _
          "[SnapShotQuantityCommitted] = @SnapShotQuantityCommitted, " & _
          "[DeltaQuantity] = @DeltaQuantity, " & _
          "[DeltaQuantityCommitted] = @DeltaQuantityCommitted, " & _
          "[SnapShotTime] = @SnapShotTime, [SnapShotPrice] = @SnapShotPrice, " & _
          "[SnapShotPriceA] = @SnapShotPriceA, [SnapShotPriceB] = @SnapShotPriceB, " & _
          "[SnapShotPriceC] = @SnapShotPriceC, [SnapShotSalePrice] = @SnapShotSalePrice, " & _
          "[SnapShotSaleStartDate] = @SnapShotSaleStartDate, " & _
          "[SnapShotSaleEndDate] = @SnapShotSaleEndDate, " & _
          "[SnapShotCost] = @SnapShotCost, [SnapShotLastCost] = @SnapShotLastCost, " & _
          "[SnapShotReplacementCost] = @SnapShotReplacementCost, " & _
          "[SnapShotPriceLowerBound] = @SnapShotPriceLowerBound, " & _
          "[SnapShotPriceUpperBound] = @SnapShotPriceUpperBound, " & _
          "[SnapShotReorderPoint] = @SnapShotReorderPoint, " & _
          "[SnapShotRestockLevel] = @SnapShotRestockLevel, " & _
          "[SnapShotTaxID] = @SnapShotTaxID, [Price] = @Price, [Cost] = @Cost, " & _
          "[PriceLevelA] = @PriceLevelA, [PriceLevelB] = @PriceLevelB, " & _
          "[PriceLevelC] = @PriceLevelC, [MSRP] = @MSRP, [SalePrice] = @SalePrice, " & _
          "[SaleStartDate] = @SaleStartDate, [SaleEndDate] = @SaleEndDate, [LowerBound] = @LowerBound, " & _
          "[UpperBound] = @UpperBound, [BuydownPrice] = @BuydownPrice, " & _
          "[BuydownQuantity] = @BuydownQuantity, [SyncGuid] = @SyncGuid " & _
          "WHERE [ID] = @ID"
      ' Values are read from the row by column name as Object. A DBNull in the row passes straight
      ' through as SQL NULL, which is why this overload needs no HasValue checks. A column name
      ' missing from the row's table makes the indexer throw, and that error is wrapped below.
      Using cmdCommand As New SqlCommand(cstrSQL, scConnection, stTransaction)
        ' The indexer returns the row's current version, so the record updated is the one whose ID
        ' is in the row now. If the row's ID was changed, a different record is updated.
        cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
        cmdCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
        cmdCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
        cmdCommand.Parameters.Add("@TaxID", SqlDbType.Int).Value = drRow("TaxID")
        ' Each value is converted to the declared SqlDbType when the command runs. A value that
        ' cannot convert, such as text in a float column, fails the whole statement.
        cmdCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")
        cmdCommand.Parameters.Add("@QuantityCommitted", SqlDbType.Float).Value = drRow("QuantityCommitted")
        cmdCommand.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = drRow("ReorderPoint")
        cmdCommand.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = drRow("RestockLevel")
        cmdCommand.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = drRow("LastReceived")
        cmdCommand.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = drRow("LastSold")
        cmdCommand.Parameters.Add("@SnapShotQuantity", SqlDbType.Float).Value = drRow("SnapShotQuantity")
        cmdCommand.Parameters.Add("@SnapShotQuantityCommitted", SqlDbType.Float).Value = drRow("SnapShotQuantityCommitted")
        cmdCommand.Parameters.Add("@DeltaQuantity", SqlDbType.Float).Value = drRow("DeltaQuantity")
        cmdCommand.Parameters.Add("@DeltaQuantityCommitted", SqlDbType.Float).Value = drRow("DeltaQuantityCommitted")
        cmdCommand.Parameters.Add("@SnapShotTime", SqlDbType.DateTime).Value = drRow("SnapShotTime")
        cmdCommand.Parameters.Add("@SnapShotPrice", SqlDbType.Money).Value = drRow("SnapShotPrice")
        cmdCommand.Parameters.Add("@SnapShotPriceA", SqlDbType.Money).Value = drRow("SnapShotPriceA")
        cmdCommand.Parameters.Add("@SnapShotPriceB", SqlDbType.Money).Value = drRow("SnapShotPriceB")
        cmdCommand.Parameters.Add("@SnapShotPriceC", SqlDbType.Money).Value = drRow("SnapShotPriceC")
        cmdCommand.Parameters.Add("@SnapShotSalePrice", SqlDbType.Money).Value = drRow("SnapShotSalePrice")
        cmdCommand.Parameters.Add("@SnapShotSaleStartDate", SqlDbType.DateTime).Value = drRow("SnapShotSaleStartDate")
        cmdCommand.Parameters.Add("@SnapShotSaleEndDate", SqlDbType.DateTime).Value = drRow("SnapShotSaleEndDate")
        cmdCommand.Parameters.Add("@SnapShotCost", SqlDbType.Money).Value = drRow("SnapShotCost")
        cmdCommand.Parameters.Add("@SnapShotLastCost", SqlDbType.Money).Value = drRow("SnapShotLastCost")
        cmdCommand.Parameters.Add("@SnapShotReplacementCost", SqlDbType.Money).Value = drRow("SnapShotReplacementCost")
        cmdCommand.Parameters.Add("@SnapShotPriceLowerBound", SqlDbType.Money).Value = drRow("SnapShotPriceLowerBound")
        cmdCommand.Parameters.Add("@SnapShotPriceUpperBound", SqlDbType.Money).Value = drRow("SnapShotPriceUpperBound")
        cmdCommand.Parameters.Add("@SnapShotReorderPoint", SqlDbType.Float).Value = drRow("SnapShotReorderPoint")
        cmdCommand.Parameters.Add("@SnapShotRestockLevel", SqlDbType.Float).Value = drRow("SnapShotRestockLevel")
        cmdCommand.Parameters.Add("@SnapShotTaxID", SqlDbType.Int).Value = drRow("SnapShotTaxID")
        cmdCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
        cmdCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
        cmdCommand.Parameters.Add("@PriceLevelA", SqlDbType.Money).Value = drRow("PriceLevelA")
        cmdCommand.Parameters.Add("@PriceLevelB", SqlDbType.Money).Value = drRow("PriceLevelB")
        cmdCommand.Parameters.Add("@PriceLevelC", SqlDbType.Money).Value = drRow("PriceLevelC")
        cmdCommand.Parameters.Add("@MSRP", SqlDbType.Money).Value = drRow("MSRP")
        cmdCommand.Parameters.Add("@SalePrice", SqlDbType.Money).Value = drRow("SalePrice")
        cmdCommand.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = drRow("SaleStartDate")
        cmdCommand.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = drRow("SaleEndDate")
        cmdCommand.Parameters.Add("@LowerBound", SqlDbType.Money).Value = drRow("LowerBound")
        cmdCommand.Parameters.Add("@UpperBound", SqlDbType.Money).Value = drRow("UpperBound")
        cmdCommand.Parameters.Add("@BuydownPrice", SqlDbType.Money).Value = drRow("BuydownPrice")
        cmdCommand.Parameters.Add("@BuydownQuantity", SqlDbType.Float).Value = drRow("BuydownQuantity")
        ' A row returned by GetDataRow fits this overload directly, because GetDataRow selects
        ' every column named here plus [DBTimeStamp], which is ignored.
        cmdCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

        ' As in the typed overload, the affected-row count is not checked, so a row whose ID no
        ' longer exists is silently skipped.
        cmdCommand.ExecuteNonQuery()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbItemDynamic.Update: Error updating record in table ""ItemDynamic"": " & _
          ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Update table in database with new data.
  ''' </summary>
  ''' <param name="scConnection">Connection for where clause.</param>
  ''' <param name="stTransaction">Transaction under which the Update occurs.</param>
  ''' <param name="intID">Data to update.</param>
  ''' <param name="aspParams">Parameters to generate the SET SQL statement. Paramaeter names must match column names and must start with @.</param>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
      ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

    ' strSQL is built at run time from the parameter names, so only the columns passed in are
    ' changed and all other columns keep their values.
    Dim strSQL As String
    Dim lstrSetValues As New List(Of String)

    Try
      ' Each parameter name becomes one assignment. For example, @Price and @Quantity produce
      ' "[Price] = @Price, [Quantity] = @Quantity".
      For Each spParameter As SqlParameter In aspParams
        ' This check is inside the Try, so the exception it throws is wrapped again below. A
        ' parameter named Price ends up with a message that starts with the Update prefix and ends
        ' with "Parameter name missing leading '@'. Parameter: Price".
        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If
        ' The column name is the parameter name with its leading @ characters removed and put in
        ' square brackets, so each parameter name must match a column name in ItemDynamic.
        lstrSetValues.Add("[" & spParameter.ParameterName.TrimStart("@"c) & "] = " & spParameter.ParameterName)
      Next

      ' With the example parameters the text becomes "UPDATE [ItemDynamic] SET [Price] = @Price,
      ' [Quantity] = @Quantity WHERE [ID] = @ID". An empty aspParams leaves the SET list blank,
      ' the server rejects the statement, and the caller receives the wrapped exception.
      strSQL = "UPDATE [ItemDynamic] SET " & String.Join(", ", lstrSetValues.ToArray) & " WHERE [ID] = @ID"

      Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        ' @ID is added here from intID, so callers should not include it in aspParams. It does not
        ' take part in the SET list.
        cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' The caller's SqlParameter objects are attached unchanged, with whatever type, size and
        ' value they already have. A parameter meant to write NULL needs DBNull.Value as its
        ' value, just like the typed overload.
        cmdCommand.Parameters.AddRange(aspParams)
        cmdCommand.ExecuteNonQuery()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbItemDynamic.Update: Error updating record in table ""ItemDynamic"": " & _
          ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Retrieve a row from the database table.
  ''' </summary>
  ''' <returns>Return the first row from the table. Nothing if the table has no records.</returns>
  Friend Shared Function GetDataRow() As clsDrItemDynamic

    ' This stays Nothing unless a row is found, and that is what the caller gets back for an empty
    ' table.
    Dim drReturn As clsDrItemDynamic = Nothing

    Try
      ' There is no WHERE or ORDER BY, so every row is loaded into memory and the "first" row is
      ' simply whichever one the server returns first. SQL gives no fixed order here.
      Const cstrSQL As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], " & _
          "[ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], " & _
          "[SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], " & _
          "[DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], " & _
          "[SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], " & _
          "[SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], " & _
          "[SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], " & _
          "[SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], " & _
          "[MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], " & _
          "[BuydownPrice], [BuydownQuantity], [SyncGuid] " & _
          "FROM [ItemDynamic]"

      ' This uses a new connection from g_strConnectionString, not a caller's connection, so the
      ' read runs outside any transaction the caller holds.
      Using cnDb As New SqlConnection(g_strConnectionString)
        cnDb.Open()

        Using cmdQuery As New SqlCommand(cstrSQL, cnDb)
          Using daQuery As New SqlDataAdapter(cmdQuery)
            ' The typed table clsDtItemDynamic is filled so that its rows can be cast to
            ' clsDrItemDynamic. The DirectCast below depends on this table creating rows of that
            ' type.
            Using dtQuery As New clsDtItemDynamic

              ' Fill is given a connection that is already open, so it leaves the connection open
              ' and the explicit Close below still applies.
              daQuery.Fill(dtQuery)

              ' An empty table leaves drReturn as Nothing, so callers must check for Nothing
              ' before reading columns.
              If dtQuery.Rows.Count > 0 Then
                ' The returned row stays in dtQuery's Rows collection, so its columns can still be
                ' read by name and it can be passed to the row-based Update.
                drReturn = DirectCast(dtQuery.Rows(0), clsDrItemDynamic)
              End If
            End Using
          End Using
        End Using

        cnDb.Close()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' Errors while opening, querying or filling are wrapped with the GetDataRow prefix, and the
      ' original exception is kept as InnerException.
      Throw New ApplicationException("clsDbItemDynamic.GetDataRow: Error retrieving data from table " & _
          """ItemDynamic"": " & ex.Message, ex)
    End Try

    ' The return comes after the Try, so an empty table returns Nothing, while any failure leaves
    ' through the wrapped exception instead of returning.
    Return drReturn

  End Function

#End Region

End Class
