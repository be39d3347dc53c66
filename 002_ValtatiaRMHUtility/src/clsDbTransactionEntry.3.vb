' Writes rows to the TransactionEntry table through SqlClient, as part of the partial class
' clsDbTransactionEntry. Three insert routines share one column list and run on a connection and
' transaction that the caller supplies, so several rows can be committed or rolled back together.
' They differ in where the values come from (explicit arguments or a clsDrTransactionEntry row)
' and in whether the ID column is supplied or left to the database and read back afterwards.
' Update instead opens its own connection and matches the record by ID, so it never joins a
' caller's transaction. Each routine passes values as typed parameters and wraps any failure other
' than a thread abort in an ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionEntry


#Region "Public Methods"

    ''' <summary>
    ''' Writes one TransactionEntry row from explicit arguments, including the ID, on the caller's
    ''' connection and transaction. The connection must already be open and stTransaction must
    ''' belong to it. This method never opens, closes, commits or rolls back anything, so the row
    ''' becomes permanent only when the caller commits. Only ComputedQuantity and TransactionTime
    ''' can be written as NULL; every other argument except strComment is a non-nullable value type.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
                             ByVal decCommission As Decimal, _
                             ByVal decCost As Decimal, _
                             ByVal decFullPrice As Decimal, _
                             ByVal intStoreID As Int32, _
                             ByVal intID As Int32, _
                             ByVal intTransactionNumber As Int32, _
                             ByVal intItemID As Int32, _
                             ByVal decPrice As Decimal, _
                             ByVal shtPriceSource As Int16, _
                             ByVal dblQuantity As Double, _
                             ByVal intSalesRepID As Int32, _
                             ByVal blnTaxable As Boolean, _
                             ByVal intDetailID As Int32, _
                             ByVal strComment As String, _
                             ByVal intDiscountReasonCodeID As Int32, _
                             ByVal intReturnReasonCodeID As Int32, _
                             ByVal intTaxChangeReasonCodeID As Int32, _
                             ByVal decSalesTax As Decimal, _
                             ByVal intQuantityDiscountID As Int32, _
                             ByVal intItemType As Int32, _
                             ByVal dblComputedQuantity As Double?, _
                             ByVal dtTransactionTime As DateTime?, _
                             ByVal blnIsAddMoney As Boolean, _
                             ByVal intVoucherID As Int32, _
                             ByVal guidSyncGuid As Guid)

        ' Both Catch blocks cover everything from building the SQL text to ExecuteNonQuery, so a
        ' bad value, a constraint violation and a lost connection all leave through the same
        ' exception handling.
        Try
            Dim strSql As String
            ' The column list and the VALUES list pair up by position: the nth column receives the
            ' nth placeholder. Adding or removing a column means editing both lists at the same
            ' position and adding a parameter of the same name below. Because ID is in the list,
            ' the table must accept an explicit ID value for this statement to succeed.
            strSql = "INSERT INTO [TransactionEntry] (" & _
                        "[Commission], " & _
                        "[Cost], " & _
                        "[FullPrice], " & _
                        "[StoreID], " & _
                        "[ID], " & _
                        "[TransactionNumber], " & _
                        "[ItemID], " & _
                        "[Price], " & _
                        "[PriceSource], " & _
                        "[Quantity], " & _
                        "[SalesRepID], " & _
                        "[Taxable], " & _
                        "[DetailID], " & _
                        "[Comment], " & _
                        "[DiscountReasonCodeID], " & _
                        "[ReturnReasonCodeID], " & _
                        "[TaxChangeReasonCodeID], " & _
                        "[SalesTax], " & _
                        "[QuantityDiscountID], " & _
                        "[ItemType], " & _
                        "[ComputedQuantity], " & _
                        "[TransactionTime], " & _
                        "[IsAddMoney], " & _
                        "[VoucherID], " & _
                        "[SyncGuid]" & _
                    ") VALUES (" & _
                        "@Commission, " & _
                        "@Cost, " & _
                        "@FullPrice, " & _
                        "@StoreID, " & _
                        "@ID, " & _
                        "@TransactionNumber, " & _
                        "@ItemID, " & _
                        "@Price, " & _
                        "@PriceSource, " & _
                        "@Quantity, " & _
                        "@SalesRepID, " & _
                        "@Taxable, " & _
                        "@DetailID, " & _
                        "@Comment, " & _
                        "@DiscountReasonCodeID, " & _
                        "@ReturnReasonCodeID, " & _
                        "@TaxChangeReasonCodeID, " & _
                        "@SalesTax, " & _
                        "@QuantityDiscountID, " & _
                        "@ItemType, " & _
                        "@ComputedQuantity, " & _
                        "@TransactionTime, " & _
                        "@IsAddMoney, " & _
                        "@VoucherID, " & _
                        "@SyncGuid" & _
                    ")"
            ' Passing stTransaction enlists the command in the caller's transaction. SqlClient
            ' rejects a command whose transaction does not match the connection's pending
            ' transaction, so both arguments must come from the same session.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                ' Parameters are matched by name, not by position, so these Add calls do not have
                ' to follow the order of the SQL text. Money values outside the SQL money range
                ' fail when the command executes and surface as the wrapped ApplicationException.
                scCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                ' SQL float is an 8-byte floating type, the same size as a .NET Double, so the
                ' quantity is stored without narrowing; ComputedQuantity uses the same type.
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                ' NVarChar is added without a size, so SqlClient sizes the parameter from the
                ' string's length, and a comment longer than the column fails at execution.
                ' strComment must be a string: a Nothing value leaves the parameter without a
                ' value, which SqlClient reports as a missing parameter instead of writing NULL.
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
                scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
                scCommand.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = intQuantityDiscountID
                scCommand.Parameters.Add("@ItemType", SqlDbType.Int).Value = intItemType
                ' A nullable Double with no value is stored as NULL through DBNull; otherwise the
                ' boxed Double is stored. For example, Nothing writes NULL and 2.5 writes 2.5. The
                ' explicit DBNull branch is what turns a missing value into a database NULL.
                If Not dblComputedQuantity.HasValue Then
                    scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = System.DBNull.Value
                Else
                    scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = dblComputedQuantity
                End If
                ' Same pattern for the transaction time. A supplied value must fall inside the SQL
                ' datetime range, which starts in the year 1753, so New DateTime(1, 1, 1) fails at
                ' execution instead of being stored.
                If Not dtTransactionTime.HasValue Then
                    scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                End If
                scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                ' The Guid is written exactly as given; none is generated here, so a caller that
                ' needs a distinct sync value for each row has to create it.
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' The row count returned by ExecuteNonQuery is discarded. A failed insert shows up
                ' only as an exception, such as a constraint violation raised by the database.
                scCommand.ExecuteNonQuery()
            End Using

        Catch thrEx As Threading.ThreadAbortException
            ' A thread abort is rethrown with a bare Throw, so it keeps its type and stack trace
            ' instead of being wrapped. It has to be caught before the general Exception handler
            ' because the first matching Catch wins.
            Throw
        Catch ex As Exception
            ' Any other error becomes an ApplicationException whose message names the method and
            ' table and appends the original message. The original stays available as
            ' InnerException for callers that need SqlException details such as the error number.
            Throw New ApplicationException("clsDbTransactionEntry.Insert: Error inserting record to table ""TransactionEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ' Insert DataRow to table TransactionEntry, update the auto-generated key to the DataRow.
    Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
                                     ByVal drRow As clsDbTransactionEntry.clsDrTransactionEntry)
        ' The insert and the identity read run inside one Try. If the insert succeeds but the read
        ' fails, the inserted row stays pending in the caller's transaction while drRow keeps its
        ' old ID.
        Try
            Dim strSql As String
            ' The same column list as Insert but without ID, so the database assigns the key. The
            ' column and placeholder lists must stay aligned position by position.
            strSql = "INSERT INTO [TransactionEntry] (" & _
                        "[Commission], " & _
                        "[Cost], " & _
                        "[FullPrice], " & _
                        "[StoreID], " & _
                        "[TransactionNumber], " & _
                        "[ItemID], " & _
                        "[Price], " & _
                        "[PriceSource], " & _
                        "[Quantity], " & _
                        "[SalesRepID], " & _
                        "[Taxable], " & _
                        "[DetailID], " & _
                        "[Comment], " & _
                        "[DiscountReasonCodeID], " & _
                        "[ReturnReasonCodeID], " & _
                        "[TaxChangeReasonCodeID], " & _
                        "[SalesTax], " & _
                        "[QuantityDiscountID], " & _
                        "[ItemType], " & _
                        "[ComputedQuantity], " & _
                        "[TransactionTime], " & _
                        "[IsAddMoney], " & _
                        "[VoucherID], " & _
                        "[SyncGuid]" & _
                    ") VALUES (" & _
                        "@Commission, " & _
                        "@Cost, " & _
                        "@FullPrice, " & _
                        "@StoreID, " & _
                        "@TransactionNumber, " & _
                        "@ItemID, " & _
                        "@Price, " & _
                        "@PriceSource, " & _
                        "@Quantity, " & _
                        "@SalesRepID, " & _
                        "@Taxable, " & _
                        "@DetailID, " & _
                        "@Comment, " & _
                        "@DiscountReasonCodeID, " & _
                        "@ReturnReasonCodeID, " & _
                        "@TaxChangeReasonCodeID, " & _
                        "@SalesTax, " & _
                        "@QuantityDiscountID, " & _
                        "@ItemType, " & _
                        "@ComputedQuantity, " & _
                        "@TransactionTime, " & _
                        "@IsAddMoney, " & _
                        "@VoucherID, " & _
                        "@SyncGuid" & _
                    ")"
            ' Each value is read from drRow by column name, so the row must expose every column
            ' named here. A column holding DBNull is passed through unchanged and written as NULL,
            ' so this path needs no HasValue checks. Values are converted to the declared
            ' SqlDbType when the command executes.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = drRow("Commission")
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
                scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = drRow("TransactionNumber")
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
                scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")
                scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
                scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")
                scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")
                scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")
                scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = drRow("SalesTax")
                scCommand.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = drRow("QuantityDiscountID")
                scCommand.Parameters.Add("@ItemType", SqlDbType.Int).Value = drRow("ItemType")
                ' ComputedQuantity and TransactionTime may hold DBNull here, which matches the
                ' nullable arguments of Insert.
                scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = drRow("ComputedQuantity")
                scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
                scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")
                scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' Must run before the identity query. @@Identity reports the last identity value
                ' generated in this connection's session, so the SELECT has to follow this insert
                ' with no other identity-generating insert in between.
                scCommand.ExecuteNonQuery()
            End Using
            ' Initial SQL command to obtain @@Identity
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' The SELECT shares the connection and transaction, so it sees the uncommitted
                ' insert. ExecuteScalar returns the new identity as a boxed numeric value, which
                ' is stored into drRow under "ID". The caller can then read the new key from the
                ' row and use it while the same transaction is still open.
                drRow("ID") = scCommand.ExecuteScalar()
            End Using

        Catch thrEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The message names InsertAutoKeys, which tells this insert path apart from the
            ' others; the inner exception carries the database error.
            Throw New ApplicationException("clsDbTransactionEntry.InsertAutoKeys: Error inserting record to table ""TransactionEntry"": " & ex.Message, ex)
        End Try

    End Sub

    ' Insert DataRow to database table "TransactionEntry" within the given transaction.
    ' When an error happens, the error message will be thrown out.
    Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
                                       ByVal drRow As clsDbTransactionEntry.clsDrTransactionEntry)

        ' Unlike InsertAutoKeys, the key comes from the caller: drRow("ID") must already hold the
        ' value to write, and nothing is read back afterwards.
        Try
            Dim strSql As String
            ' The same column list as Insert, ID included, so here too the table must accept an
            ' explicit ID value.
            strSql = "INSERT INTO [TransactionEntry] (" & _
                        "[Commission], " & _
                        "[Cost], " & _
                        "[FullPrice], " & _
                        "[StoreID], " & _
                        "[ID], " & _
                        "[TransactionNumber], " & _
                        "[ItemID], " & _
                        "[Price], " & _
                        "[PriceSource], " & _
                        "[Quantity], " & _
                        "[SalesRepID], " & _
                        "[Taxable], " & _
                        "[DetailID], " & _
                        "[Comment], " & _
                        "[DiscountReasonCodeID], " & _
                        "[ReturnReasonCodeID], " & _
                        "[TaxChangeReasonCodeID], " & _
                        "[SalesTax], " & _
                        "[QuantityDiscountID], " & _
                        "[ItemType], " & _
                        "[ComputedQuantity], " & _
                        "[TransactionTime], " & _
                        "[IsAddMoney], " & _
                        "[VoucherID], " & _
                        "[SyncGuid]" & _
                    ") VALUES (" & _
                        "@Commission, " & _
                        "@Cost, " & _
                        "@FullPrice, " & _
                        "@StoreID, " & _
                        "@ID, " & _
                        "@TransactionNumber, " & _
                        "@ItemID, " & _
                        "@Price, " & _
                        "@PriceSource, " & _
                        "@Quantity, " & _
                        "@SalesRepID, " & _
                        "@Taxable, " & _
                        "@DetailID, " & _
                        "@Comment, " & _
                        "@DiscountReasonCodeID, " & _
                        "@ReturnReasonCodeID, " & _
                        "@TaxChangeReasonCodeID, " & _
                        "@SalesTax, " & _
                        "@QuantityDiscountID, " & _
                        "@ItemType, " & _
                        "@ComputedQuantity, " & _
                        "@TransactionTime, " & _
                        "@IsAddMoney, " & _
                        "@VoucherID, " & _
                        "@SyncGuid" & _
                    ")"
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = drRow("Commission")
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
                scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                ' The ID is taken from the row as it stands. A DBNull ID writes NULL, which
                ' succeeds only if the ID column allows it.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = drRow("TransactionNumber")
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
                scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")
                scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
                scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")
                scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")
                scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")
                scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = drRow("SalesTax")
                scCommand.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = drRow("QuantityDiscountID")
                scCommand.Parameters.Add("@ItemType", SqlDbType.Int).Value = drRow("ItemType")
                scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = drRow("ComputedQuantity")
                scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
                scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")
                scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' On success the row is pending in the caller's transaction, and a later rollback
                ' by the caller removes it.
                scCommand.ExecuteNonQuery()
            End Using
        Catch thrEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException, so the SqlException is still
            ' reachable from the wrapper.
            Throw New ApplicationException("clsDbTransactionEntry.Insert: Error inserting record to table ""TransactionEntry"": " & ex.Message, ex)
        End Try
    End Sub


    ' Update table record with the given parameters.
    ' This sub opens a new Database Connection and
    ' updates the record with the given ID in table "TransactionEntry".
    ' The Database Connection is closed afterwards.
    Friend Shared Sub Update(ByVal decCommission As Decimal, _
        ByVal decCost As Decimal, _
        ByVal decFullPrice As Decimal, _
        ByVal intStoreID As Int32, _
        ByVal intID As Int32, _
        ByVal intTransactionNumber As Int32, _
        ByVal intItemID As Int32, _
        ByVal decPrice As Decimal, _
        ByVal shtPriceSource As Int16, _
        ByVal dblQuantity As Double, _
        ByVal intSalesRepID As Int32, _
        ByVal blnTaxable As Boolean, _
        ByVal intDetailID As Int32, _
        ByVal strComment As String, _
        ByVal intDiscountReasonCodeID As Int32, _
        ByVal intReturnReasonCodeID As Int32, _
        ByVal intTaxChangeReasonCodeID As Int32, _
        ByVal decSalesTax As Decimal, _
        ByVal intQuantityDiscountID As Int32, _
        ByVal intItemType As Int32, _
        ByVal dblComputedQuantity As Double?, _
        ByVal dtTransactionTime As DateTime?, _
        ByVal blnIsAddMoney As Boolean, _
        ByVal intVoucherID As Int32, _
        ByVal guidSyncGuid As Guid)


        ' The Try covers opening the connection as well as running the command, so an unreachable
        ' server or a bad connection string is wrapped like any SQL error.
        Try
            Dim strSql As String
            ' Every column except ID is overwritten, so callers must pass the full current values
            ' of the record, not just the ones that changed. A value left at its default, such as
            ' 0 for SalesTax, replaces what was stored. ID appears only in the WHERE clause and is
            ' never changed.
            strSql = "UPDATE [TransactionEntry] SET " & _
                            "[Commission] = @Commission, " & _
                            "[Cost] = @Cost, " & _
                            "[FullPrice] = @FullPrice, " & _
                            "[StoreID] = @StoreID, " & _
                            "[TransactionNumber] = @TransactionNumber, " & _
                            "[ItemID] = @ItemID, " & _
                            "[Price] = @Price, " & _
                            "[PriceSource] = @PriceSource, " & _
                            "[Quantity] = @Quantity, " & _
                            "[SalesRepID] = @SalesRepID, " & _
                            "[Taxable] = @Taxable, " & _
                            "[DetailID] = @DetailID, " & _
                            "[Comment] = @Comment, " & _
                            "[DiscountReasonCodeID] = @DiscountReasonCodeID, " & _
                            "[ReturnReasonCodeID] = @ReturnReasonCodeID, " & _
                            "[TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, " & _
                            "[SalesTax] = @SalesTax, " & _
                            "[QuantityDiscountID] = @QuantityDiscountID, " & _
                            "[ItemType] = @ItemType, " & _
                            "[ComputedQuantity] = @ComputedQuantity, " & _
                            "[TransactionTime] = @TransactionTime, " & _
                            "[IsAddMoney] = @IsAddMoney, " & _
                            "[VoucherID] = @VoucherID, " & _
                            "[SyncGuid] = @SyncGuid " & _
                        "WHERE [ID] = @ID"

            ' A new connection from g_strConnectionString means this update is not part of any
            ' transaction passed to the insert methods. It commits on its own once ExecuteNonQuery
            ' returns, and a caller's later rollback does not undo it.
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                ' No transaction is attached, so the statement runs in autocommit mode.
                Using scCommand As New SqlCommand(strSql, scConnection)
                    ' @ID is added first although it appears last in the SQL; this works because
                    ' SqlClient binds parameters by name.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
                    scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                    scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                    scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                    scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                    scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                    scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                    scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                    scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
                    scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
                    scCommand.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = intQuantityDiscountID
                    scCommand.Parameters.Add("@ItemType", SqlDbType.Int).Value = intItemType
                    ' The two nullable arguments are handled as in Insert: Nothing becomes DBNull
                    ' and therefore NULL in the table.
                    If Not dblComputedQuantity.HasValue Then
                        scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = System.DBNull.Value
                    Else
                        scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = dblComputedQuantity
                    End If
                    If Not dtTransactionTime.HasValue Then
                        scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = System.DBNull.Value
                    Else
                        scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                    End If
                    scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                    scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                    ' The affected-row count is ignored. If no record has the given ID, for
                    ' example intID = 0 when no such row exists, the update changes nothing and no
                    ' error is raised.
                    scCommand.ExecuteNonQuery()

                End Using
                ' Runs only on success. On an exception the enclosing Using still disposes the
                ' connection, so it is not left open.
                scConnection.Close()
            End Using

        Catch thrEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Failures are wrapped with the method and table in the message, in the same form the
            ' insert methods use.
            Throw New ApplicationException("clsDbTransactionEntry.Update: Error updating record in table ""TransactionEntry"": " & ex.Message, ex)
        End Try
    End Sub


#End Region

End Class
