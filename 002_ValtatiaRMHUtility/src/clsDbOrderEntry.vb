' Writes single rows into the OrderEntry SQL Server table through parameterized INSERT statements
' that all share one column list and one name-to-type parameter mapping. Three Insert overloads
' take each column as an argument, and InsertAutoKeys and InsertManualKeys take a clsDrOrderEntry
' row instead. Where ID is left out, the database generates the key and it is read back with
' SELECT @@Identity on the same connection; where ID is supplied, the INSERT is wrapped in a SET
' IDENTITY_INSERT ON/OFF batch and nothing is read back. Four methods open and dispose their own
' connection from g_strConnectionString, while the connection-taking Insert overload runs on an
' open connection owned by the caller. Every failure except a thread abort leaves as an
' ApplicationException whose InnerException holds the original.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbOrderEntry

#Region "Insert"

    ' Insert record to table "OrderEntry"
    Friend Shared Function Insert( _
      ByVal decCost As Decimal, _
      ByVal intStoreID As Int32, _
      ByVal intOrderID As Int32, _
      ByVal intItemID As Int32, _
      ByVal decFullPrice As Decimal, _
      ByVal shtPriceSource As Int16, _
      ByVal decPrice As Decimal, _
      ByVal dblQuantityOnOrder As Double, _
      ByVal intSalesRepID As Int32, _
      ByVal intTaxable As Int32, _
      ByVal intDetailID As Int32, _
      ByVal strDescription As String, _
      ByVal dblQuantityRTD As Double, _
      ByVal dtLastUpdated As DateTime, _
      ByVal strComment As String, _
      ByVal intDiscountReasonCodeID As Int32, _
      ByVal intReturnReasonCodeID As Int32, _
      ByVal intTaxChangeReasonCodeID As Int32, _
      ByVal dtTransactionTime As System.Nullable(Of DateTime), _
      ByVal blnIsAddMoney As Boolean, _
      ByVal intVoucherID As Int32, _
      ByVal guidSyncGuid As Guid _
  ) As Int32

        ' Holds the generated key between the read-back and the Return; any failure leaves the
        ' method by a throw, so a value is returned only when every step inside the Try has
        ' succeeded.
        Dim intID As Int32

        ' Building the command, connecting, inserting and reading the identity all sit in this one
        ' Try, so a failure at any of those steps reaches the same wrapping Catch below.
        Try

            ' ID is left out because the database assigns it; the 22 listed columns match
            ' @-parameters added below by name, so adding or renaming a column means changing the
            ' column list, the VALUES list and the parameter block together.
            Const strSql As String = _
                "INSERT INTO [OrderEntry] ([Cost], [StoreID], [OrderID], [ItemID], " & _
                    "[FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], " & _
                    "[DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], " & _
                    "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], " & _
                    "[IsAddMoney], [VoucherID], [SyncGuid]) " & _
                "VALUES (@Cost, @StoreID, @OrderID, @ItemID, " & _
                    "@FullPrice, @PriceSource, @Price, @QuantityOnOrder, @SalesRepID, @Taxable, " & _
                    "@DetailID, @Description, @QuantityRTD, @LastUpdated, @Comment, " & _
                    "@DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @TransactionTime, " & _
                    "@IsAddMoney, @VoucherID, @SyncGuid)"

            ' The connection is created here and disposed at End Using even when an exception is
            ' thrown, so its session belongs to this call alone.
            Using scConnection As SqlConnection = New SqlConnection(g_strConnectionString)

                ' One open connection serves both the INSERT and the identity query; they must
                ' share it because @@Identity reports only values generated in the current
                ' session.
                scConnection.Open()

                ' Parameters bind by name, so the order they are added in need not match the
                ' VALUES list. Each SqlDbType is given explicitly, so Decimal goes out as Money
                ' and Double as Float instead of being inferred. strDescription and strComment are
                ' assigned unchanged, so neither may be Nothing: SqlClient treats a parameter
                ' whose Value is Nothing as not supplied and rejects the command.
                Using scCommand As SqlCommand = New SqlCommand(strSql, scConnection)

                    ' Add column "Cost"
                    scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost

                    ' Add column "StoreID"
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

                    ' Add column "OrderID"
                    scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID

                    ' Add column "ItemID"
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID

                    ' Add column "FullPrice"
                    scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice

                    ' Add column "PriceSource"
                    scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource

                    ' Add column "Price"
                    scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice

                    ' Add column "QuantityOnOrder"
                    scCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder

                    ' Add column "SalesRepID"
                    scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID

                    ' Add column "Taxable"
                    scCommand.Parameters.Add("@Taxable", SqlDbType.Int).Value = intTaxable

                    ' Add column "DetailID"
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID

                    ' Add column "Description"
                    scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

                    ' Add column "QuantityRTD"
                    scCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD

                    ' Add column "LastUpdated"
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                    ' Add column "Comment"
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

                    ' Add column "DiscountReasonCodeID"
                    scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID

                    ' Add column "ReturnReasonCodeID"
                    scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID

                    ' Add column "TaxChangeReasonCodeID"
                    scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID

                    ' Add column "TransactionTime"
                    If Not dtTransactionTime.HasValue Then
                        ' An empty Nullable would box to Nothing, which SqlClient treats as a
                        ' missing parameter; DBNull.Value is what makes the column receive SQL
                        ' NULL.
                        scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        ' A Nullable that has a value boxes to a plain DateTime and can be
                        ' assigned directly. SqlDbType.DateTime only accepts dates from the year
                        ' 1753 on, so a value such as DateTime.MinValue, here or in dtLastUpdated,
                        ' fails with an overflow when the command runs.
                        scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                    End If

                    ' Add column "IsAddMoney"
                    scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney

                    ' Add column "VoucherID"
                    scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID

                    ' Add column "SyncGuid"
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                    ' The affected-row count is not used; a constraint violation or a value out of
                    ' range for its column type surfaces here as an exception and is wrapped by
                    ' the Catch below.
                    scCommand.ExecuteNonQuery()

                End Using

                ' Get the ID of the last inserted record
                Using scCommand As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection)
                    ' @@Identity comes back as numeric(38,0), which SqlClient returns as a
                    ' Decimal, so CInt narrows it to Int32; a new key of 1042 arrives as 1042D and
                    ' is returned as 1042. This query has to run before the connection is closed,
                    ' since closing ends the session that holds the value.
                    intID = CInt(scCommand.ExecuteScalar)
                End Using

                ' Closing releases the connection on the success path; when an exception skips
                ' this line, End Using still closes and disposes it.
                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as itself instead of being wrapped; this clause must stay
            ' above the general Exception clause, because VB tests Catch clauses in order and the
            ' general one would otherwise take it.
            Throw
        Catch ex As Exception

            ' The new message puts the method and table in front of the original text, and the
            ' original is kept as InnerException, so details such as a SqlException error number
            ' stay reachable.
            Throw New System.ApplicationException("clsDbOrderEntry.Insert: Error inserting record to table ""OrderEntry"": " & ex.Message, ex)

        End Try

        ' Reached only after the Try completed, so intID always holds the value read back from
        ' @@Identity.
        Return intID

    End Function

    ' Insert record to table "OrderEntry"
    Friend Shared Sub Insert( _
      ByVal decCost As Decimal, _
      ByVal intStoreID As Int32, _
      ByVal intID As Int32, _
      ByVal intOrderID As Int32, _
      ByVal intItemID As Int32, _
      ByVal decFullPrice As Decimal, _
      ByVal shtPriceSource As Int16, _
      ByVal decPrice As Decimal, _
      ByVal dblQuantityOnOrder As Double, _
      ByVal intSalesRepID As Int32, _
      ByVal intTaxable As Int32, _
      ByVal intDetailID As Int32, _
      ByVal strDescription As String, _
      ByVal dblQuantityRTD As Double, _
      ByVal dtLastUpdated As DateTime, _
      ByVal strComment As String, _
      ByVal intDiscountReasonCodeID As Int32, _
      ByVal intReturnReasonCodeID As Int32, _
      ByVal intTaxChangeReasonCodeID As Int32, _
      ByVal dtTransactionTime As System.Nullable(Of DateTime), _
      ByVal blnIsAddMoney As Boolean, _
      ByVal intVoucherID As Int32, _
      ByVal guidSyncGuid As Guid _
     )


        ' This overload writes the caller's ID instead of letting the database generate one, and
        ' returns nothing because the key is already known.
        Try

            ' ID is in both lists here, so 23 columns are written and the value in @ID is stored
            ' as the row's key.
            Const strSql As String = _
                "INSERT INTO [OrderEntry] ([Cost], [StoreID], [ID], [OrderID], [ItemID], " & _
                    "[FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], " & _
                    "[DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], " & _
                    "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], " & _
                    "[IsAddMoney], [VoucherID], [SyncGuid]) " & _
                "VALUES (@Cost, @StoreID, @ID, @OrderID, @ItemID, " & _
                    "@FullPrice, @PriceSource, @Price, @QuantityOnOrder, @SalesRepID, @Taxable, " & _
                    "@DetailID, @Description, @QuantityRTD, @LastUpdated, @Comment, " & _
                    "@DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @TransactionTime, " & _
                    "@IsAddMoney, @VoucherID, @SyncGuid)"

            ' Opens its own connection from the shared connection string, as the first overload
            ' does, and disposes it at End Using on every path.
            Using scConnection As SqlConnection = New SqlConnection(g_strConnectionString)

                ' A single command runs the whole ON/INSERT/OFF batch, so this connection is used
                ' only once.
                scConnection.Open()

                ' IDENTITY_INSERT is a per-session setting, so ON, the INSERT and OFF go as one
                ' batch on one session. While it is ON an explicit ID value is accepted and stored
                ' as given, and switching it OFF in the same batch restores the session's normal
                ' identity generation.
                Using scCommand As SqlCommand = New SqlCommand("SET IDENTITY_INSERT [OrderEntry] ON; " & strSql & "; SET IDENTITY_INSERT [OrderEntry] OFF", scConnection)

                    ' Add column "Cost"
                    scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost

                    ' Add column "StoreID"
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

                    ' Add column "ID"
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                    ' Add column "OrderID"
                    scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID

                    ' Add column "ItemID"
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID

                    ' Add column "FullPrice"
                    scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice

                    ' Add column "PriceSource"
                    scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource

                    ' Add column "Price"
                    scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice

                    ' Add column "QuantityOnOrder"
                    scCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder

                    ' Add column "SalesRepID"
                    scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID

                    ' Add column "Taxable"
                    scCommand.Parameters.Add("@Taxable", SqlDbType.Int).Value = intTaxable

                    ' Add column "DetailID"
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID

                    ' Add column "Description"
                    scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

                    ' Add column "QuantityRTD"
                    scCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD

                    ' Add column "LastUpdated"
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                    ' Add column "Comment"
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

                    ' Add column "DiscountReasonCodeID"
                    scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID

                    ' Add column "ReturnReasonCodeID"
                    scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID

                    ' Add column "TaxChangeReasonCodeID"
                    scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID

                    ' Add column "TransactionTime"
                    If Not dtTransactionTime.HasValue Then
                        ' As in the first overload, DBNull.Value rather than Nothing is what makes
                        ' an absent transaction time reach the table as NULL.
                        scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        ' The boxed value is a plain DateTime, with the same lower limit of 1753
                        ' that the DateTime parameter type imposes.
                        scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                    End If

                    ' Add column "IsAddMoney"
                    scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney

                    ' Add column "VoucherID"
                    scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID

                    ' Add column "SyncGuid"
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                    ' The whole batch runs in one round trip; there is no identity read-back
                    ' because the key written is the intID passed in.
                    scCommand.ExecuteNonQuery()

                End Using

                ' Releases the connection on the success path; End Using covers the failure path.
                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Let a thread abort pass unwrapped, ahead of the general clause.
            Throw
        Catch ex As Exception

            ' Wraps every other failure with the method and table name, keeping the original as
            ' InnerException.
            Throw New System.ApplicationException("clsDbOrderEntry.Insert: Error inserting record to table ""OrderEntry"": " & ex.Message, ex)

        End Try

    End Sub

    ' Insert a record to table "OrderEntry" using an instance of clsDrOrderEntry
    Friend Shared Sub InsertAutoKeys( _
      ByVal drRow As clsDbOrderEntry.clsDrOrderEntry _
     )


        ' Takes every value from drRow and writes the generated key back into it, so the row
        ' itself carries the result instead of a return value.
        Try

            ' Same 22-column statement as the first Insert overload; ID is left for the database
            ' to generate.
            Const strSql As String = _
                "INSERT INTO [OrderEntry] ([Cost], [StoreID], [OrderID], [ItemID], " & _
                    "[FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], " & _
                    "[DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], " & _
                    "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], " & _
                    "[IsAddMoney], [VoucherID], [SyncGuid]) " & _
                "VALUES (@Cost, @StoreID, @OrderID, @ItemID, " & _
                    "@FullPrice, @PriceSource, @Price, @QuantityOnOrder, @SalesRepID, @Taxable, " & _
                    "@DetailID, @Description, @QuantityRTD, @LastUpdated, @Comment, " & _
                    "@DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @TransactionTime, " & _
                    "@IsAddMoney, @VoucherID, @SyncGuid)"

            ' Uses its own connection, disposed at End Using on success or failure.
            Using scConnection As SqlConnection = New SqlConnection(g_strConnectionString)

                ' The INSERT and the @@Identity query that follows must share this session.
                scConnection.Open()

                ' Each value is fetched from the row by column name and sent as an Object without
                ' conversion, so a DBNull.Value held in the row writes NULL. That is why
                ' TransactionTime needs no HasValue branch here, unlike the argument-based
                ' overloads; the column names used must exist in the row.
                Using scCommand As SqlCommand = New SqlCommand(strSql, scConnection)

                    ' Add column "Cost"
                    scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")

                    ' Add column "StoreID"
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")

                    ' Add column "OrderID"
                    scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = drRow("OrderID")

                    ' Add column "ItemID"
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")

                    ' Add column "FullPrice"
                    scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")

                    ' Add column "PriceSource"
                    scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")

                    ' Add column "Price"
                    scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")

                    ' Add column "QuantityOnOrder"
                    scCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = drRow("QuantityOnOrder")

                    ' Add column "SalesRepID"
                    scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")

                    ' Add column "Taxable"
                    scCommand.Parameters.Add("@Taxable", SqlDbType.Int).Value = drRow("Taxable")

                    ' Add column "DetailID"
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")

                    ' Add column "Description"
                    scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")

                    ' Add column "QuantityRTD"
                    scCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = drRow("QuantityRTD")

                    ' Add column "LastUpdated"
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")

                    ' Add column "Comment"
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")

                    ' Add column "DiscountReasonCodeID"
                    scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")

                    ' Add column "ReturnReasonCodeID"
                    scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")

                    ' Add column "TaxChangeReasonCodeID"
                    scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")

                    ' Add column "TransactionTime"
                    scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")

                    ' Add column "IsAddMoney"
                    scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")

                    ' Add column "VoucherID"
                    scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")

                    ' Add column "SyncGuid"
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                    ' Failures from the row's values, such as a type that cannot convert to its
                    ' SqlDbType, surface here and are wrapped below.
                    scCommand.ExecuteNonQuery()

                End Using

                ' Get last ID
                Using scCommand As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection)
                    ' The new key is stored in the row's ID column, so the caller reads it from
                    ' the same row object. It is stored as the raw object ExecuteScalar returns, a
                    ' Decimal for @@Identity, without the CInt conversion the Insert function
                    ' applies.
                    drRow("ID") = scCommand.ExecuteScalar
                End Using

                ' Closes on success; when the INSERT or read-back fails, the row's ID is not
                ' updated and End Using closes the connection.
                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Rethrows a thread abort unchanged before the general clause can wrap it.
            Throw
        Catch ex As Exception

            ' The message names InsertAutoKeys, and the original exception stays available as
            ' InnerException.
            Throw New System.ApplicationException("clsDbOrderEntry.InsertAutoKeys: Error inserting record to table ""OrderEntry"": " & ex.Message, ex)

        End Try

    End Sub

    ' Insert a record to table "OrderEntry" using an instance of clsDrOrderEntry
    Friend Shared Sub InsertManualKeys( _
      ByVal drRow As clsDbOrderEntry.clsDrOrderEntry _
     )


        ' The row must already hold its ID, because that value is written as the key instead of a
        ' generated one.
        Try

            ' Includes ID, giving the same 23-column statement as the ID-taking Insert overload.
            Const strSql As String = _
                "INSERT INTO [OrderEntry] ([Cost], [StoreID], [ID], [OrderID], [ItemID], " & _
                    "[FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], " & _
                    "[DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], " & _
                    "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], " & _
                    "[IsAddMoney], [VoucherID], [SyncGuid]) " & _
                "VALUES (@Cost, @StoreID, @ID, @OrderID, @ItemID, " & _
                    "@FullPrice, @PriceSource, @Price, @QuantityOnOrder, @SalesRepID, @Taxable, " & _
                    "@DetailID, @Description, @QuantityRTD, @LastUpdated, @Comment, " & _
                    "@DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @TransactionTime, " & _
                    "@IsAddMoney, @VoucherID, @SyncGuid)"

            ' A connection of its own, created from the shared connection string and disposed at
            ' End Using.
            Using scConnection As SqlConnection = New SqlConnection(g_strConnectionString)

                ' Opened for the one batch below and nothing else.
                scConnection.Open()

                ' Same ON/INSERT/OFF batch as the ID-taking Insert overload, so the explicit ID
                ' from the row is accepted only within this session and only for this statement.
                Using scCommand As SqlCommand = New SqlCommand("SET IDENTITY_INSERT [OrderEntry] ON; " & strSql & "; SET IDENTITY_INSERT [OrderEntry] OFF", scConnection)

                    ' Add column "Cost"
                    scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")

                    ' Add column "StoreID"
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")

                    ' Add column "ID"
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")

                    ' Add column "OrderID"
                    scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = drRow("OrderID")

                    ' Add column "ItemID"
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")

                    ' Add column "FullPrice"
                    scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")

                    ' Add column "PriceSource"
                    scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")

                    ' Add column "Price"
                    scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")

                    ' Add column "QuantityOnOrder"
                    scCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = drRow("QuantityOnOrder")

                    ' Add column "SalesRepID"
                    scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")

                    ' Add column "Taxable"
                    scCommand.Parameters.Add("@Taxable", SqlDbType.Int).Value = drRow("Taxable")

                    ' Add column "DetailID"
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")

                    ' Add column "Description"
                    scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")

                    ' Add column "QuantityRTD"
                    scCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = drRow("QuantityRTD")

                    ' Add column "LastUpdated"
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")

                    ' Add column "Comment"
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")

                    ' Add column "DiscountReasonCodeID"
                    scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")

                    ' Add column "ReturnReasonCodeID"
                    scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")

                    ' Add column "TaxChangeReasonCodeID"
                    scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")

                    ' Add column "TransactionTime"
                    scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")

                    ' Add column "IsAddMoney"
                    scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")

                    ' Add column "VoucherID"
                    scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")

                    ' Add column "SyncGuid"
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                    ' The row is left unchanged: its ID already holds the key that was written, so
                    ' no read-back is needed.
                    scCommand.ExecuteNonQuery()

                End Using

                ' Releases the connection on the success path; End Using also handles the failure
                ' path.
                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Rethrows a thread abort unchanged, ahead of the general clause.
            Throw
        Catch ex As Exception

            ' Wraps any other failure in an ApplicationException, keeping the original as
            ' InnerException.
            Throw New System.ApplicationException("clsDbOrderEntry.Insert: Error inserting record to table ""OrderEntry"": " & ex.Message, ex)

        End Try

    End Sub

    ' Insert record to table "OrderEntry"
    Friend Shared Function Insert( _
      ByVal scConnection As SqlConnection, _
      ByVal decCost As Decimal, _
      ByVal intStoreID As Int32, _
      ByVal intOrderID As Int32, _
      ByVal intItemID As Int32, _
      ByVal decFullPrice As Decimal, _
      ByVal shtPriceSource As Int16, _
      ByVal decPrice As Decimal, _
      ByVal dblQuantityOnOrder As Double, _
      ByVal intSalesRepID As Int32, _
      ByVal intTaxable As Int32, _
      ByVal intDetailID As Int32, _
      ByVal strDescription As String, _
      ByVal dblQuantityRTD As Double, _
      ByVal dtLastUpdated As DateTime, _
      ByVal strComment As String, _
      ByVal intDiscountReasonCodeID As Int32, _
      ByVal intReturnReasonCodeID As Int32, _
      ByVal intTaxChangeReasonCodeID As Int32, _
      ByVal dtTransactionTime As System.Nullable(Of DateTime), _
      ByVal blnIsAddMoney As Boolean, _
      ByVal intVoucherID As Int32, _
      ByVal guidSyncGuid As Guid _
  ) As Int32

        ' Receives the key read back on the caller's connection and is returned after the Try.
        Dim intID As Int32

        ' Only the command objects are created and disposed inside this Try; the connection
        ' belongs to the caller and is never closed here, even on failure.
        Try

            ' Same 22-column statement as the first overload, with the key left for the database
            ' to generate.
            Const strSql As String = _
                "INSERT INTO [OrderEntry] ([Cost], [StoreID], [OrderID], [ItemID], " & _
                    "[FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], " & _
                    "[DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], " & _
                    "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], " & _
                    "[IsAddMoney], [VoucherID], [SyncGuid]) " & _
                "VALUES (@Cost, @StoreID, @OrderID, @ItemID, " & _
                    "@FullPrice, @PriceSource, @Price, @QuantityOnOrder, @SalesRepID, @Taxable, " & _
                    "@DetailID, @Description, @QuantityRTD, @LastUpdated, @Comment, " & _
                    "@DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @TransactionTime, " & _
                    "@IsAddMoney, @VoucherID, @SyncGuid)"

            ' Runs on the caller's connection, which must already be Open, because this method
            ' neither opens nor closes it; several calls can therefore share one session. No
            ' Transaction is set on the command, so SqlClient will not execute it while a local
            ' SqlTransaction is pending on that connection.
            Using scCommand As SqlCommand = New SqlCommand(strSql, scConnection)

                ' Add column "Cost"
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost

                ' Add column "StoreID"
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

                ' Add column "OrderID"
                scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID

                ' Add column "ItemID"
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID

                ' Add column "FullPrice"
                scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice

                ' Add column "PriceSource"
                scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource

                ' Add column "Price"
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice

                ' Add column "QuantityOnOrder"
                scCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder

                ' Add column "SalesRepID"
                scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID

                ' Add column "Taxable"
                scCommand.Parameters.Add("@Taxable", SqlDbType.Int).Value = intTaxable

                ' Add column "DetailID"
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID

                ' Add column "Description"
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

                ' Add column "QuantityRTD"
                scCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD

                ' Add column "LastUpdated"
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                ' Add column "Comment"
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

                ' Add column "DiscountReasonCodeID"
                scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID

                ' Add column "ReturnReasonCodeID"
                scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID

                ' Add column "TaxChangeReasonCodeID"
                scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID

                ' Add column "TransactionTime"
                If Not dtTransactionTime.HasValue Then
                    ' An absent value is sent as DBNull.Value so the column receives NULL instead
                    ' of the parameter counting as missing.
                    scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    ' A value present in the Nullable goes through as a plain DateTime.
                    scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                End If

                ' Add column "IsAddMoney"
                scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney

                ' Add column "VoucherID"
                scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID

                ' Add column "SyncGuid"
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' Executes on the shared session; the caller's earlier work on the connection does
                ' not affect the insert itself.
                scCommand.ExecuteNonQuery()

            End Using


            ' Get the ID of the last inserted record
            Using scCommand As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection)
                ' @@Identity is read on the caller's session right after the INSERT, with nothing
                ' run in between, so it returns the key that INSERT generated. For example, if the
                ' new key is 57, the Decimal 57 comes back and CInt turns it into the Int32 57.
                intID = CInt(scCommand.ExecuteScalar)
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Rethrows a thread abort unchanged before the general clause can wrap it.
            Throw
        Catch ex As Exception

            ' The wrapped exception leaves the caller's connection open, so the caller decides
            ' whether to keep using it or close it.
            Throw New System.ApplicationException("clsDbOrderEntry.Insert: Error inserting record to table ""OrderEntry"": " & ex.Message, ex)

        End Try

        ' Returned only when both commands succeeded; the connection stays open and owned by the
        ' caller.
        Return intID

    End Function

#End Region

End Class
