' Writes and reads rows of the [OrderEntry] table through ADO.NET, using a SqlConnection that the
' caller supplies for updates and one it opens itself for reads. The Update overloads come in
' pairs: one set takes every column as a typed argument, one reads the columns from a
' clsDrOrderEntry row, and one takes any chosen columns as SqlParameter objects. Each form exists
' with and without a SqlTransaction. Every overload builds a parameterized UPDATE keyed on [ID]
' and runs it once. Failures are wrapped in an ApplicationException that names the method and
' table, except thread aborts, which pass through unchanged.
Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbOrderEntry

#Region "Public Methods"

  ' The Update method updates the values of an existing row in the [OrderEntry] database table for each column.
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal decCost As Decimal, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal decFullPrice As Decimal, ByVal shtPriceSource As Short, ByVal decPrice As Decimal, ByVal dblQuantityOnOrder As Double, ByVal intSalesRepID As Integer, ByVal intTaxable As Integer, ByVal intDetailID As Integer, ByVal strDescription As String, ByVal dblQuantityRTD As Double, ByVal dtLastUpdated As Date, ByVal strComment As String, ByVal intDiscountReasonCodeID As Integer, ByVal intReturnReasonCodeID As Integer, ByVal intTaxChangeReasonCodeID As Integer, ByVal dtTransactionTime As Date?, ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer, ByVal guidSyncGuid As Guid)

    ' The caller must pass a connection that is already open, because ExecuteNonQuery fails on a
    ' closed one and nothing here opens it. Any failure, including a closed connection, ends in
    ' the wrapping catch below.
    Try

      ' Every column except [ID] is overwritten, so a caller changing one field must still pass
      ' the current values of all the others. [ID] appears only in the WHERE clause and is never
      ' changed.
      Dim strSQLUpdate As String = "UPDATE [OrderEntry] SET " &
                                     "[Cost] = @Cost, " &
                                     "[StoreID] = @StoreID, " &
                                     "[OrderID] = @OrderID, " &
                                     "[ItemID] = @ItemID, " &
                                     "[FullPrice] = @FullPrice, " &
                                     "[PriceSource] = @PriceSource, " &
                                     "[Price] = @Price, " &
                                     "[QuantityOnOrder] = @QuantityOnOrder, " &
                                     "[SalesRepID] = @SalesRepID, " &
                                     "[Taxable] = @Taxable, " &
                                     "[DetailID] = @DetailID, " &
                                     "[Description] = @Description, " &
                                     "[QuantityRTD] = @QuantityRTD, " &
                                     "[LastUpdated] = @LastUpdated, " &
                                     "[Comment] = @Comment, " &
                                     "[DiscountReasonCodeID] = @DiscountReasonCodeID, " &
                                     "[ReturnReasonCodeID] = @ReturnReasonCodeID, " &
                                     "[TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, " &
                                     "[TransactionTime] = @TransactionTime, " &
                                     "[IsAddMoney] = @IsAddMoney, " &
                                     "[VoucherID] = @VoucherID, " &
                                     "[SyncGuid] = @SyncGuid " &
                                   "WHERE [ID] = @ID"
      ' Parameters bind by name, so the order of the Add calls need not match the order of the SET
      ' list. The command is disposed when the Using block ends.
      Using cmdUpdate As New SqlCommand(strSQLUpdate, scConnection)
        ' @ID is the only parameter used in the WHERE clause. If no row has this ID, the UPDATE
        ' affects zero rows and the method returns normally without raising an error.
        cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdUpdate.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
        cmdUpdate.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        cmdUpdate.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
        cmdUpdate.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        cmdUpdate.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
        cmdUpdate.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
        cmdUpdate.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
        cmdUpdate.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
        cmdUpdate.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
        cmdUpdate.Parameters.Add("@Taxable", SqlDbType.Int).Value = intTaxable
        cmdUpdate.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
        cmdUpdate.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
        cmdUpdate.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
        cmdUpdate.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        cmdUpdate.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
        cmdUpdate.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
        cmdUpdate.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
        cmdUpdate.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
        ' A Nothing Date? would box to Nothing, and SqlClient treats a parameter whose Value is
        ' Nothing as not supplied and rejects the command. Mapping it to DBNull.Value writes a SQL
        ' NULL instead.
        If Not dtTransactionTime.HasValue Then
          cmdUpdate.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
        Else
          ' Here the nullable has a value, so the boxed Date is sent as a DateTime.
          cmdUpdate.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
        End If
        cmdUpdate.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
        cmdUpdate.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
        cmdUpdate.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
        ' The affected-row count returned by ExecuteNonQuery is discarded, so callers cannot tell
        ' whether a row matched the ID.
        cmdUpdate.ExecuteNonQuery()
      End Using

    Catch ex As ThreadAbortException
      ' Rethrowing keeps a thread abort as a ThreadAbortException, so the general handler below
      ' cannot wrap it into an ApplicationException.
      Throw ' mod-v.3.1.0.011
    Catch ex As Exception
      ' The original exception stays as InnerException, and its message is appended, so the SQL
      ' Server error text reaches the caller.
      Throw New ApplicationException("clsDbOrderEntry.Update: Error updating record in table ""OrderEntry"": " & ex.Message, ex)

    End Try

  End Sub

  ' The Update method updates the values of an existing row in the [OrderEntry] database table for each column.
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal drRow As clsDrOrderEntry)

    ' This overload takes each value from the typed row by column name, so the row must contain
    ' every column named below. A missing column raises an error from the row indexer, which is
    ' wrapped by the catch.
    Try

      Dim strSQLUpdate As String = "UPDATE [OrderEntry] SET " &
                                     "[Cost] = @Cost, " &
                                     "[StoreID] = @StoreID, " &
                                     "[OrderID] = @OrderID, " &
                                     "[ItemID] = @ItemID, " &
                                     "[FullPrice] = @FullPrice, " &
                                     "[PriceSource] = @PriceSource, " &
                                     "[Price] = @Price, " &
                                     "[QuantityOnOrder] = @QuantityOnOrder, " &
                                     "[SalesRepID] = @SalesRepID, " &
                                     "[Taxable] = @Taxable, " &
                                     "[DetailID] = @DetailID, " &
                                     "[Description] = @Description, " &
                                     "[QuantityRTD] = @QuantityRTD, " &
                                     "[LastUpdated] = @LastUpdated, " &
                                     "[Comment] = @Comment, " &
                                     "[DiscountReasonCodeID] = @DiscountReasonCodeID, " &
                                     "[ReturnReasonCodeID] = @ReturnReasonCodeID, " &
                                     "[TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, " &
                                     "[TransactionTime] = @TransactionTime, " &
                                     "[IsAddMoney] = @IsAddMoney, " &
                                     "[VoucherID] = @VoucherID, " &
                                     "[SyncGuid] = @SyncGuid " &
                                   "WHERE [ID] = @ID"
      Using cmdUpdate As New SqlCommand(strSQLUpdate, scConnection)
        ' Values come straight from the row as objects. A null column already holds DBNull.Value,
        ' so none of these assignments needs the HasValue branch used in the typed overload.
        cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
        cmdUpdate.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
        cmdUpdate.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
        cmdUpdate.Parameters.Add("@OrderID", SqlDbType.Int).Value = drRow("OrderID")
        cmdUpdate.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
        cmdUpdate.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")
        cmdUpdate.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")
        cmdUpdate.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
        cmdUpdate.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = drRow("QuantityOnOrder")
        cmdUpdate.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
        cmdUpdate.Parameters.Add("@Taxable", SqlDbType.Int).Value = drRow("Taxable")
        cmdUpdate.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
        cmdUpdate.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")
        cmdUpdate.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = drRow("QuantityRTD")
        cmdUpdate.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
        cmdUpdate.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
        cmdUpdate.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")
        cmdUpdate.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")
        cmdUpdate.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")
        ' A NULL TransactionTime in the row arrives here as DBNull.Value and is written as SQL
        ' NULL with no special handling.
        cmdUpdate.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
        cmdUpdate.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")
        cmdUpdate.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")
        cmdUpdate.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
        cmdUpdate.ExecuteNonQuery()
      End Using

    Catch ex As ThreadAbortException
      ' A thread abort is passed on unwrapped, as in the other overloads.
      Throw ' mod-v.3.1.0.011
    Catch ex As Exception
      ' Errors are wrapped with the same message prefix as the typed overload, so callers cannot
      ' tell from the message which overload failed.
      Throw New ApplicationException("clsDbOrderEntry.Update: Error updating record in table ""OrderEntry"": " & ex.Message, ex)

    End Try

  End Sub

  Friend Shared Sub Update(ByVal scConnection As SqlConnection,
                           ByVal intID As Integer,
                           ByVal ParamArray aspParams As SqlParameter())

    Try
      ' This list collects one "[Column] = @Name" assignment per parameter. They are joined into
      ' the SET clause in the order the parameters were passed.
      Dim sColumnUpdateList As New List(Of String)
      For Each spParam In aspParams
        ' The check runs before any SQL is built. One badly named parameter aborts the whole
        ' update, and that exception is itself re-wrapped by the general catch below.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' For example, parameters "@Price" and "@Comment" produce the entries "[Price] = @Price"
        ' and "[Comment] = @Comment". TrimStart removes every leading '@', not just one.
        sColumnUpdateList.Add("[" & spParam.ParameterName.TrimStart({"@"c}) & "] = " & spParam.ParameterName)
      Next

      ' Continuing the example, the result is "UPDATE [OrderEntry] SET [Price] = @Price, [Comment]
      ' = @Comment WHERE [ID] = @ID". With no parameters the SET list is empty, so the server
      ' rejects the statement and the error comes back wrapped.
      Dim strSQLUpdate As String = "UPDATE [OrderEntry] SET " & String.Join(", ", sColumnUpdateList.ToArray) & " WHERE [ID] = @ID"

      Using cmdUpdate As New SqlCommand(strSQLUpdate, scConnection)
        ' @ID is added separately from the caller's parameters because it only selects the row.
        ' The caller's set should not also contain an "@ID" entry, or [ID] would appear in the SET
        ' list.
        cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' The caller's SqlParameter objects are added to this command's collection as they are, so
        ' their types, sizes and values are whatever the caller set.
        cmdUpdate.Parameters.AddRange(aspParams)
        cmdUpdate.ExecuteNonQuery()
      End Using

    Catch ex As ThreadAbortException
      ' The abort is rethrown unchanged, matching the other overloads.
      Throw ' mod-v.3.1.0.011
    Catch ex As Exception
      Throw New ApplicationException("clsDbOrderEntry.Update: Error updating record in table ""OrderEntry"": " & ex.Message, ex)

    End Try

  End Sub

  ' The Update method updates the values of an existing row in the [OrderEntry] database table for each column.
  Friend Shared Sub Update(ByVal scConnection As SqlConnection,
                           ByVal stTransaction As SqlTransaction,
                           ByVal decCost As Decimal,
                           ByVal intStoreID As Integer,
                           ByVal intID As Integer,
                           ByVal intOrderID As Integer,
                           ByVal intItemID As Integer,
                           ByVal decFullPrice As Decimal,
                           ByVal shtPriceSource As Short,
                           ByVal decPrice As Decimal,
                           ByVal dblQuantityOnOrder As Double,
                           ByVal intSalesRepID As Integer,
                           ByVal intTaxable As Integer,
                           ByVal intDetailID As Integer,
                           ByVal strDescription As String,
                           ByVal dblQuantityRTD As Double,
                           ByVal dtLastUpdated As Date,
                           ByVal strComment As String,
                           ByVal intDiscountReasonCodeID As Integer,
                           ByVal intReturnReasonCodeID As Integer,
                           ByVal intTaxChangeReasonCodeID As Integer,
                           ByVal dtTransactionTime As Date?,
                           ByVal blnIsAddMoney As Boolean,
                           ByVal intVoucherID As Integer,
                           ByVal guidSyncGuid As Guid)

    ' The same full-column update as the first overload, but the command is enlisted in the
    ' caller's transaction. Its change is therefore committed or rolled back with the rest of that
    ' transaction.
    Try

      Dim strSQLUpdate As String = "UPDATE [OrderEntry] SET " &
                                     "[Cost] = @Cost, " &
                                     "[StoreID] = @StoreID, " &
                                     "[OrderID] = @OrderID, " &
                                     "[ItemID] = @ItemID, " &
                                     "[FullPrice] = @FullPrice, " &
                                     "[PriceSource] = @PriceSource, " &
                                     "[Price] = @Price, " &
                                     "[QuantityOnOrder] = @QuantityOnOrder, " &
                                     "[SalesRepID] = @SalesRepID, " &
                                     "[Taxable] = @Taxable, " &
                                     "[DetailID] = @DetailID, " &
                                     "[Description] = @Description, " &
                                     "[QuantityRTD] = @QuantityRTD, " &
                                     "[LastUpdated] = @LastUpdated, " &
                                     "[Comment] = @Comment, " &
                                     "[DiscountReasonCodeID] = @DiscountReasonCodeID, " &
                                     "[ReturnReasonCodeID] = @ReturnReasonCodeID, " &
                                     "[TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, " &
                                     "[TransactionTime] = @TransactionTime, " &
                                     "[IsAddMoney] = @IsAddMoney, " &
                                     "[VoucherID] = @VoucherID, " &
                                     "[SyncGuid] = @SyncGuid " &
                                   "WHERE [ID] = @ID"
      ' SqlCommand requires the transaction to belong to scConnection. When the connection has a
      ' pending transaction, it also rejects a command that has none, which is why these separate
      ' overloads exist.
      Using cmdUpdate As New SqlCommand(strSQLUpdate, scConnection, stTransaction)
        cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdUpdate.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
        cmdUpdate.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        cmdUpdate.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
        cmdUpdate.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        cmdUpdate.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
        cmdUpdate.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
        cmdUpdate.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
        cmdUpdate.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
        cmdUpdate.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
        cmdUpdate.Parameters.Add("@Taxable", SqlDbType.Int).Value = intTaxable
        cmdUpdate.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
        cmdUpdate.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
        cmdUpdate.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
        cmdUpdate.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        cmdUpdate.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
        cmdUpdate.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
        cmdUpdate.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
        cmdUpdate.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
        ' NULL handling is the same as in the non-transactional overload. An empty Date? becomes
        ' DBNull.Value so that the parameter still counts as supplied.
        If Not dtTransactionTime.HasValue Then
          cmdUpdate.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdUpdate.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
        End If
        cmdUpdate.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
        cmdUpdate.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
        cmdUpdate.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
        cmdUpdate.ExecuteNonQuery()
      End Using

    Catch ex As ThreadAbortException
      Throw ' mod-v.3.1.0.011
    Catch ex As Exception
      Throw New ApplicationException("clsDbOrderEntry.Update: Error updating record in table ""OrderEntry"": " & ex.Message, ex)

    End Try

  End Sub

  ' The Update method updates the values of an existing row in the [OrderEntry] database table for each column.
  Friend Shared Sub Update(ByVal scConnection As SqlConnection,
                           ByVal stTransaction As SqlTransaction,
                           ByVal drRow As clsDrOrderEntry)

    ' The row-based update is enlisted in the caller's transaction, so a later rollback also
    ' undoes this change.
    Try

      Dim strSQLUpdate As String = "UPDATE [OrderEntry] SET " &
                                     "[Cost] = @Cost, " &
                                     "[StoreID] = @StoreID, " &
                                     "[OrderID] = @OrderID, " &
                                     "[ItemID] = @ItemID, " &
                                     "[FullPrice] = @FullPrice, " &
                                     "[PriceSource] = @PriceSource, " &
                                     "[Price] = @Price, " &
                                     "[QuantityOnOrder] = @QuantityOnOrder, " &
                                     "[SalesRepID] = @SalesRepID, " &
                                     "[Taxable] = @Taxable, " &
                                     "[DetailID] = @DetailID, " &
                                     "[Description] = @Description, " &
                                     "[QuantityRTD] = @QuantityRTD, " &
                                     "[LastUpdated] = @LastUpdated, " &
                                     "[Comment] = @Comment, " &
                                     "[DiscountReasonCodeID] = @DiscountReasonCodeID, " &
                                     "[ReturnReasonCodeID] = @ReturnReasonCodeID, " &
                                     "[TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, " &
                                     "[TransactionTime] = @TransactionTime, " &
                                     "[IsAddMoney] = @IsAddMoney, " &
                                     "[VoucherID] = @VoucherID, " &
                                     "[SyncGuid] = @SyncGuid " &
                                   "WHERE [ID] = @ID"
      ' The connection and transaction are used as given. Neither is opened, committed nor closed
      ' here, so their lifetime stays with the caller.
      Using cmdUpdate As New SqlCommand(strSQLUpdate, scConnection, stTransaction)
        cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
        cmdUpdate.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
        cmdUpdate.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
        cmdUpdate.Parameters.Add("@OrderID", SqlDbType.Int).Value = drRow("OrderID")
        cmdUpdate.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
        cmdUpdate.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")
        cmdUpdate.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")
        cmdUpdate.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
        cmdUpdate.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = drRow("QuantityOnOrder")
        cmdUpdate.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
        cmdUpdate.Parameters.Add("@Taxable", SqlDbType.Int).Value = drRow("Taxable")
        cmdUpdate.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
        cmdUpdate.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")
        cmdUpdate.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = drRow("QuantityRTD")
        cmdUpdate.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
        cmdUpdate.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
        cmdUpdate.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")
        cmdUpdate.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")
        cmdUpdate.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")
        ' A DBNull in the row is passed through as SQL NULL, the same as in the non-transactional
        ' row overload.
        cmdUpdate.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
        cmdUpdate.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")
        cmdUpdate.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")
        cmdUpdate.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
        cmdUpdate.ExecuteNonQuery()
      End Using

    Catch ex As ThreadAbortException
      Throw ' mod-v.3.1.0.011
    Catch ex As Exception
      Throw New ApplicationException("clsDbOrderEntry.Update: Error updating record in table ""OrderEntry"": " & ex.Message, ex)

    End Try

  End Sub

  Friend Shared Sub Update(ByVal scConnection As SqlConnection,
                           ByVal stTransaction As SqlTransaction,
                           ByVal intID As Integer,
                           ByVal ParamArray aspParams As SqlParameter())

    ' The partial-column update built the same way as the overload above, but run inside the
    ' caller's transaction.
    Try
      Dim sColumnUpdateList As New List(Of String)
      For Each spParam In aspParams
        ' Names are validated before the command is created, so a bad name stops the update before
        ' anything is sent inside the transaction.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        sColumnUpdateList.Add("[" & spParam.ParameterName.TrimStart({"@"c}) & "] = " & spParam.ParameterName)
      Next

      ' The statement has the same shape as in the non-transactional version. Only the columns
      ' named by the parameters appear in SET, and [ID] selects the row.
      Dim strSQLUpdate As String = "UPDATE [OrderEntry] SET " & String.Join(", ", sColumnUpdateList.ToArray) & " WHERE [ID] = @ID"

      ' The command joins stTransaction, so the transaction must be open on scConnection when this
      ' runs.
      Using cmdUpdate As New SqlCommand(strSQLUpdate, scConnection, stTransaction)
        cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdUpdate.Parameters.AddRange(aspParams)
        cmdUpdate.ExecuteNonQuery()
      End Using

    Catch ex As ThreadAbortException
      Throw ' mod-v.3.1.0.011
    Catch ex As Exception
      Throw New ApplicationException("clsDbOrderEntry.Update: Error updating record in table ""OrderEntry"": " & ex.Message, ex)

    End Try

  End Sub

  ''' <summary>
  ''' Returns one row from [OrderEntry], or Nothing when the table is empty. The SELECT has no WHERE
  ''' or ORDER BY, so the row is whichever one the server returns first.
  ''' </summary>
  Friend Shared Function GetDataRow() As clsDrOrderEntry

    ' Nothing is the default result. It is kept when no rows come back and never replaced if an
    ' exception is thrown.
    GetDataRow = Nothing

    Try

      ' The column list adds [DBTimeStamp], which none of the Update overloads write. [ID] is read
      ' here but only ever used as the key when updating.
      Dim strSQLSelect As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"

      ' Unlike the Update overloads, this method opens its own connection from the global
      ' connection string. It therefore never takes part in a caller's transaction.
      Using scConnection As New SqlConnection(g_strConnectionString)
        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSQLSelect, scConnection)

          Using daAdapter As New SqlDataAdapter(cmdSelect)
            Using dtResult As New clsDtOrderEntry

              ' Fill loads every row of the table into the typed DataTable, even though only the
              ' first row is used.
              daAdapter.Fill(dtResult)

              ' The cast relies on clsDtOrderEntry producing clsDrOrderEntry rows. Only index 0 is
              ' taken, and any further rows are dropped.
              If dtResult.Rows.Count > 0 Then GetDataRow = CType(dtResult.Rows(0), clsDrOrderEntry)

            End Using

          End Using

        End Using

        ' The explicit Close runs only on success. If an exception is thrown, disposing the
        ' connection at the end of the Using block closes it instead.
        scConnection.Close()

      End Using

    Catch ex As ThreadAbortException
      ' A thread abort during the read passes through unwrapped.
      Throw ' mod-v.3.1.0.011
    Catch ex As Exception
      ' Read errors carry the GetDataRow name and keep the original exception as InnerException,
      ' so they can be told apart from update failures.
      Throw New ApplicationException("clsDbOrderEntry.GetDataRow: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)

    End Try

  End Function

#End Region

End Class
