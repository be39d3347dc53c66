' Writes rows of the OrderEntry table to SQL Server through SqlClient commands with named
' parameters. The two insert routines run on a connection and transaction the caller supplies and
' opens. InsertAutoKeys lets the database assign ID and copies the new value back into the row,
' while InsertManualKeys sends ID itself. The three Update overloads each open their own
' connection from g_strConnectionString, outside any caller transaction, and rewrite the row whose
' ID matches. Every routine rethrows ThreadAbortException unchanged and wraps any other failure in
' an ApplicationException that keeps the original as its inner exception.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbOrderEntry

	''' <summary>
	''' Leaves ID out of the column list so the table generates it, then reads that value back into
	''' drRow("ID") with a second command on the same connection and transaction. The caller must
	''' open scConnection, begin stTransaction on it, and later commit or roll back. Row values are
	''' passed exactly as stored, so a DBNull in any column is written as NULL.
	''' </summary>
	Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection,
                                     ByVal stTransaction As SqlTransaction,
                                     ByVal drRow As clsDrOrderEntry)
		Try
			' Columns and VALUES placeholders pair up by position, so any column added or removed
			' here must be added or removed at the same place in both lists and given a matching
			' parameter below.
			Dim strSql As String = "INSERT INTO [OrderEntry] " &
			    "(" &
                "[Cost]" &
                ", [StoreID]" &
                ", [OrderID]" &
                ", [ItemID]" &
                ", [FullPrice]" &
                ", [PriceSource]" &
                ", [Price]" &
                ", [QuantityOnOrder]" &
                ", [SalesRepID]" &
                ", [Taxable]" &
                ", [DetailID]" &
                ", [Description]" &
                ", [QuantityRTD]" &
                ", [LastUpdated]" &
                ", [Comment]" &
                ", [DiscountReasonCodeID]" &
                ", [ReturnReasonCodeID]" &
                ", [TaxChangeReasonCodeID]" &
                ", [TransactionTime]" &
                ", [IsAddMoney]" &
                ", [VoucherID]" &
                ", [SyncGuid]" &
                ")" &
			    " VALUES " &
			    "(" &
                "@Cost" &
                ", @StoreID" &
                ", @OrderID" &
                ", @ItemID" &
                ", @FullPrice" &
                ", @PriceSource" &
                ", @Price" &
                ", @QuantityOnOrder" &
                ", @SalesRepID" &
                ", @Taxable" &
                ", @DetailID" &
                ", @Description" &
                ", @QuantityRTD" &
                ", @LastUpdated" &
                ", @Comment" &
                ", @DiscountReasonCodeID" &
                ", @ReturnReasonCodeID" &
                ", @TaxChangeReasonCodeID" &
                ", @TransactionTime" &
                ", @IsAddMoney" &
                ", @VoucherID" &
                ", @SyncGuid" &
                ")"

			Using scmInsert As New SqlCommand(strSql, scConnection, stTransaction)
                ' Parameters bind by name, so the order of these Add calls does not matter, but
                ' every placeholder in strSql needs exactly one. Each row value is converted to
                ' the declared SqlDbType when the command runs, so a value that cannot be
                ' converted fails at ExecuteNonQuery and ends up in the catch below.
                scmInsert.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
                scmInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                scmInsert.Parameters.Add("@OrderID", SqlDbType.Int).Value = drRow("OrderID")
                scmInsert.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                scmInsert.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")
                scmInsert.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")
                scmInsert.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
                scmInsert.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = drRow("QuantityOnOrder")
                scmInsert.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
                scmInsert.Parameters.Add("@Taxable", SqlDbType.Int).Value = drRow("Taxable")
                scmInsert.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
                scmInsert.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")
                scmInsert.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = drRow("QuantityRTD")
                scmInsert.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                scmInsert.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                scmInsert.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")
                scmInsert.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")
                scmInsert.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")
                scmInsert.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
                scmInsert.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")
                scmInsert.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")
                scmInsert.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
				' The insert joins stTransaction, so the new row stays uncommitted until the
				' caller commits, but the identity query below can already see it in the same
				' session.
				scmInsert.ExecuteNonQuery()
			End Using

			' Retrieve the last automatically generated key into the ID column.
			Using scmKey As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				' @@Identity gives the last identity value produced in this session, so the query
				' must run on the same connection and transaction right after the insert.
				' ExecuteScalar returns an Object, which is stored into the ID column as it comes
				' back.
				drRow("ID") = scmKey.ExecuteScalar
			End Using
		Catch ex As ThreadAbortException
			' Rethrown bare so that outer handlers still see a thread abort and not an
			' ApplicationException.
			Throw
		Catch ex As Exception
			' If the insert succeeded but the key query failed, the inserted row is still pending
			' in stTransaction and drRow("ID") is not set. Rolling back is left to the caller, who
			' owns the transaction.
			Throw New ApplicationException("clsDbOrderEntry.InsertAutoKeys: Error inserting record to table ""OrderEntry"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Same as InsertAutoKeys, except ID is taken from drRow("ID") and sent with the other columns,
	''' and nothing is read back. If ID were an identity column, SQL Server would reject the
	''' explicit value unless IDENTITY_INSERT is on for the table. A duplicate key fails at
	''' execution and is wrapped like any other error.
	''' </summary>
	Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection,
                                       ByVal stTransaction As SqlTransaction,
                                       ByVal drRow As clsDrOrderEntry)
		Try
			' ID sits third here, after StoreID, in both the column list and the VALUES list, so
			' the two lists stay aligned.
			Dim strSql As String = "INSERT INTO [OrderEntry] " &
			    "(" &
                "[Cost]" &
                ", [StoreID]" &
                ", [ID]" &
                ", [OrderID]" &
                ", [ItemID]" &
                ", [FullPrice]" &
                ", [PriceSource]" &
                ", [Price]" &
                ", [QuantityOnOrder]" &
                ", [SalesRepID]" &
                ", [Taxable]" &
                ", [DetailID]" &
                ", [Description]" &
                ", [QuantityRTD]" &
                ", [LastUpdated]" &
                ", [Comment]" &
                ", [DiscountReasonCodeID]" &
                ", [ReturnReasonCodeID]" &
                ", [TaxChangeReasonCodeID]" &
                ", [TransactionTime]" &
                ", [IsAddMoney]" &
                ", [VoucherID]" &
                ", [SyncGuid]" &
                ")" &
			    " VALUES " &
			    "(" &
                "@Cost" &
                ", @StoreID" &
                ", @ID" &
                ", @OrderID" &
                ", @ItemID" &
                ", @FullPrice" &
                ", @PriceSource" &
                ", @Price" &
                ", @QuantityOnOrder" &
                ", @SalesRepID" &
                ", @Taxable" &
                ", @DetailID" &
                ", @Description" &
                ", @QuantityRTD" &
                ", @LastUpdated" &
                ", @Comment" &
                ", @DiscountReasonCodeID" &
                ", @ReturnReasonCodeID" &
                ", @TaxChangeReasonCodeID" &
                ", @TransactionTime" &
                ", @IsAddMoney" &
                ", @VoucherID" &
                ", @SyncGuid" &
                ")"

			Using scmInsert As New SqlCommand(strSql, scConnection, stTransaction)
                scmInsert.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
                scmInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                ' The key comes straight from the row, and a DBNull there is sent as NULL.
                scmInsert.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                scmInsert.Parameters.Add("@OrderID", SqlDbType.Int).Value = drRow("OrderID")
                scmInsert.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                scmInsert.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")
                scmInsert.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")
                scmInsert.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
                scmInsert.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = drRow("QuantityOnOrder")
                scmInsert.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
                scmInsert.Parameters.Add("@Taxable", SqlDbType.Int).Value = drRow("Taxable")
                scmInsert.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
                scmInsert.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")
                scmInsert.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = drRow("QuantityRTD")
                scmInsert.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                scmInsert.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                scmInsert.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")
                scmInsert.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")
                scmInsert.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")
                scmInsert.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
                scmInsert.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")
                scmInsert.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")
                scmInsert.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
				' No key query follows, because the row already holds the ID that was written.
				scmInsert.ExecuteNonQuery()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			' The caller's transaction stays open and uncommitted after this throws, and the
			' caller decides whether to roll back.
			Throw New ApplicationException("clsDbOrderEntry.Insert: Error inserting record to table ""OrderEntry"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Rewrites every column of the row whose ID equals intID, using separate typed arguments.
	''' Value-type arguments can never be NULL, so TransactionTime is the only column this overload
	''' can clear. strDescription and strComment must not be Nothing, because SqlClient treats a
	''' parameter whose Value is Nothing as not supplied and the command fails.
	''' </summary>
	Friend Shared Sub Update(ByVal decCost As Decimal,
                             ByVal intStoreID As Int32,
                             ByVal intID As Int32,
                             ByVal intOrderID As Int32,
                             ByVal intItemID As Int32,
                             ByVal decFullPrice As Decimal,
                             ByVal shtPriceSource As Int16,
                             ByVal decPrice As Decimal,
                             ByVal dblQuantityOnOrder As Double,
                             ByVal intSalesRepID As Int32,
                             ByVal intTaxable As Int32,
                             ByVal intDetailID As Int32,
                             ByVal strDescription As String,
                             ByVal dblQuantityRTD As Double,
                             ByVal dtLastUpdated As DateTime,
                             ByVal strComment As String,
                             ByVal intDiscountReasonCodeID As Int32,
                             ByVal intReturnReasonCodeID As Int32,
                             ByVal intTaxChangeReasonCodeID As Int32,
                             ByVal dtTransactionTime As Date?,
                             ByVal blnIsAddMoney As Boolean,
                             ByVal intVoucherID As Int32,
                             ByVal guidSyncGuid As Guid)
		Try
            ' ID appears only in the WHERE clause, so it selects the row and is never changed. If
            ' no row has that ID, the statement affects zero rows and, since the ExecuteNonQuery
            ' result is ignored, no error is raised.
            Const c_strSQL As String = "UPDATE [OrderEntry] SET" &
                " [Cost] = @Cost" &
                ", [StoreID] = @StoreID" &
                ", [OrderID] = @OrderID" &
                ", [ItemID] = @ItemID" &
                ", [FullPrice] = @FullPrice" &
                ", [PriceSource] = @PriceSource" &
                ", [Price] = @Price" &
                ", [QuantityOnOrder] = @QuantityOnOrder" &
                ", [SalesRepID] = @SalesRepID" &
                ", [Taxable] = @Taxable" &
                ", [DetailID] = @DetailID" &
                ", [Description] = @Description" &
                ", [QuantityRTD] = @QuantityRTD" &
                ", [LastUpdated] = @LastUpdated" &
                ", [Comment] = @Comment" &
                ", [DiscountReasonCodeID] = @DiscountReasonCodeID" &
                ", [ReturnReasonCodeID] = @ReturnReasonCodeID" &
                ", [TaxChangeReasonCodeID] = @TaxChangeReasonCodeID" &
                ", [TransactionTime] = @TransactionTime" &
                ", [IsAddMoney] = @IsAddMoney" &
                ", [VoucherID] = @VoucherID" &
                ", [SyncGuid] = @SyncGuid" &
                " WHERE [ID] = @ID"

			' Runs on its own connection with no transaction, so the update commits as soon as
			' ExecuteNonQuery returns, independent of any transaction the insert routines are
			' using.
			Using scn As New SqlConnection(g_strConnectionString)

				scn.Open()

                Using scm As New SqlCommand(c_strSQL, scn)
                    scm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scm.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                    scm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scm.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                    scm.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    scm.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                    scm.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                    scm.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                    scm.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                    scm.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                    scm.Parameters.Add("@Taxable", SqlDbType.Int).Value = intTaxable
                    scm.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                    scm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    scm.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                    scm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					scm.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
					scm.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
					scm.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
					scm.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
                    ' The Nullable Date is checked so that a missing value is written as SQL NULL.
                    ' For example, Nothing gives DBNull.Value, while a date gives that date boxed
                    ' as the parameter value.
                    If dtTransactionTime Is Nothing Then
                        scm.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        scm.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                    End If
                    scm.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                    scm.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                    scm.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
					scm.ExecuteNonQuery()
				End Using

				' Close returns the connection to the pool on success. If an exception is thrown,
				' the Using block's disposal closes it instead.
				scn.Close()

			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderEntry.Update: Error updating record in table ""OrderEntry"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Same UPDATE as the overload above, with values read from drRow by column name. drRow("ID")
	''' selects the target row, and any DBNull in the row writes NULL to that column,
	''' TransactionTime included.
	''' </summary>
	Friend Shared Sub Update(ByVal drRow As clsDrOrderEntry)
		Try
            Const c_strSQL As String = "UPDATE [OrderEntry] SET" &
                " [Cost] = @Cost" &
                ", [StoreID] = @StoreID" &
                ", [OrderID] = @OrderID" &
                ", [ItemID] = @ItemID" &
                ", [FullPrice] = @FullPrice" &
                ", [PriceSource] = @PriceSource" &
                ", [Price] = @Price" &
                ", [QuantityOnOrder] = @QuantityOnOrder" &
                ", [SalesRepID] = @SalesRepID" &
                ", [Taxable] = @Taxable" &
                ", [DetailID] = @DetailID" &
                ", [Description] = @Description" &
                ", [QuantityRTD] = @QuantityRTD" &
                ", [LastUpdated] = @LastUpdated" &
                ", [Comment] = @Comment" &
                ", [DiscountReasonCodeID] = @DiscountReasonCodeID" &
                ", [ReturnReasonCodeID] = @ReturnReasonCodeID" &
                ", [TaxChangeReasonCodeID] = @TaxChangeReasonCodeID" &
                ", [TransactionTime] = @TransactionTime" &
                ", [IsAddMoney] = @IsAddMoney" &
                ", [VoucherID] = @VoucherID" &
                ", [SyncGuid] = @SyncGuid" &
                " WHERE [ID] = @ID"

			Using scn As New SqlConnection(g_strConnectionString)

				scn.Open()

                ' Like the other overloads, this runs outside any transaction and reports no error
                ' when no row matches the ID.
                Using scm As New SqlCommand(c_strSQL, scn)
                    scm.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                    scm.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
                    scm.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                    scm.Parameters.Add("@OrderID", SqlDbType.Int).Value = drRow("OrderID")
                    scm.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                    scm.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")
                    scm.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")
                    scm.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
                    scm.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = drRow("QuantityOnOrder")
                    scm.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
                    scm.Parameters.Add("@Taxable", SqlDbType.Int).Value = drRow("Taxable")
                    scm.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
                    scm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")
                    scm.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = drRow("QuantityRTD")
                    scm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                    scm.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                    scm.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")
                    scm.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")
                    scm.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")
                    scm.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
                    scm.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")
                    scm.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")
                    scm.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
					scm.ExecuteNonQuery()
				End Using

				scn.Close()

			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderEntry.Update: Error updating record in table ""OrderEntry"": " & ex.Message, ex)
		End Try
	End Sub

    Friend Shared Sub Update(ByVal intID As Int32,
                             ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim strSets As New List(Of String)
            For Each param As SqlParameter In aspParams
                ' Without the leading '@', the name could not serve as both column and
                ' placeholder. This exception is raised inside the Try, so the catch below wraps
                ' it again under the clsDbOrderEntry.Update prefix.
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                ' TrimStart strips every leading '@' to form the column name. For example,
                ' "@Price" becomes "[Price] = @Price", and "@@Price" also gives "[Price]" but
                ' keeps "@@Price" as the placeholder. The name goes into the SQL text as it
                ' stands, so it must match a real OrderEntry column.
                strSets.Add("[" & param.ParameterName.TrimStart(CChar("@")) & "] = " & param.ParameterName)
            Next
            ' String.Join puts ", " between the pieces, so a single parameter gives "SET [X] = @X"
            ' with no separator.
            Dim strSQL As String = "UPDATE [OrderEntry] SET " & String.Join(", ", strSets.ToArray) & " WHERE [ID] = @ID"
            Using scn As New SqlConnection(g_strConnectionString)
                scn.Open()
                Using scm As New SqlCommand(strSQL, scn)
                    ' intID is bound to @ID separately from the caller's parameters, so the WHERE
                    ' key never depends on aspParams.
                    scm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' AddRange adds the caller's own SqlParameter objects, with the SqlDbType,
                    ' size and value the caller already set, and none of them are recreated here.
                    scm.Parameters.AddRange(aspParams)
                    ' The number of rows affected is discarded, so an ID with no matching row
                    ' updates nothing and still returns normally.
                    scm.ExecuteNonQuery()
                End Using
                scn.Close()
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            ' Errors from building the statement and from running it both get the same message
            ' prefix, with the original exception kept as the inner one.
            Throw New ApplicationException("clsDbOrderEntry.Update: Error updating record in table ""OrderEntry"": " & ex.Message, ex)
        End Try
    End Sub

End Class
