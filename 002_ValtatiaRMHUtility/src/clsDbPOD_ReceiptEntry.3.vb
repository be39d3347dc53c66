' Writes rows of the POD_ReceiptEntry table in SQL Server through parameterized INSERT and UPDATE
' statements. The two insert routines run on a connection and optional transaction that the caller
' owns, so the caller must open the connection and commit or roll back. The three Update overloads
' each open their own connection from g_strConnectionString and run outside any caller
' transaction. InsertAutoKeys lets the database produce ID and copies it back into the row, while
' InsertManualKeys sends the row's ID. Every method rethrows ThreadAbortException unchanged and
' wraps any other exception in an ApplicationException that keeps the original as its inner
' exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPOD_ReceiptEntry

    ''' <summary>
    ''' Inserts a record to the table.
    ''' </summary>
    ''' <param name="scConnection">SQL connection to use for the insert.</param>
    ''' <param name="stTransaction">Optional: SQL transaction to use.</param>
    ''' <param name="drRow">Data row which holds the values to insert.</param>
    ''' <remarks>
    ''' This method is similar to the "Insert" method with addition of the "scConnection",
    ''' "stTransaction" arguments, and assigns Auto Key(s) to the input record.
    ''' </remarks>
    Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, _
                                     ByVal stTransaction As SqlTransaction, _
                                     ByVal drRow As clsDrPOD_ReceiptEntry)

        ' ID is left out of the column list and is read back with SELECT @@Identity after the
        ' insert, so the table is expected to generate it; whatever ID the row holds beforehand is
        ' ignored and then overwritten.
        Try

            ' Build the SQL statement.
            Dim strSQL As String = _
                "INSERT INTO [POD_ReceiptEntry] (" & _
                    "[StoreID], " & _
                    "[LinkID], " & _
                    "[ReceiptID], " & _
                    "[LineNumber], " & _
                    "[EntryType], " & _
                    "[EntryID], " & _
                    "[ItemTaxID], " & _
                    "[OrderNumber], " & _
                    "[Description], " & _
                    "[UOMID], " & _
                    "[Quantity], " & _
                    "[QtyInvoiced], " & _
                    "[QtyPerUOM], " & _
                    "[UnitCost], " & _
                    "[LineDiscRate], " & _
                    "[UnitCostRMS], " & _
                    "[UnitCostInv], " & _
                    "[OrderEntryID], " & _
                    "[InventoryOfflineID], " & _
                    "[Comment], " & _
                    "[Correction], " & _
                    "[BIDPrice], " & _
                    "[SyncGuid]" & _
                ") VALUES (" & _
                    "@StoreID, " & _
                    "@LinkID, " & _
                    "@ReceiptID, " & _
                    "@LineNumber, " & _
                    "@EntryType, " & _
                    "@EntryID, " & _
                    "@ItemTaxID, " & _
                    "@OrderNumber, " & _
                    "@Description, " & _
                    "@UOMID, " & _
                    "@Quantity, " & _
                    "@QtyInvoiced, " & _
                    "@QtyPerUOM, " & _
                    "@UnitCost, " & _
                    "@LineDiscRate, " & _
                    "@UnitCostRMS, " & _
                    "@UnitCostInv, " & _
                    "@OrderEntryID, " & _
                    "@InventoryOfflineID, " & _
                    "@Comment, " & _
                    "@Correction, " & _
                    "@BIDPrice, " & _
                    "@SyncGuid" & _
                ")"

            ' Execute the SQL statement to insert the record.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Each value comes from the row's indexer by column name, so a DBNull in the row
                ' is sent as SQL NULL. A column name the row lacks makes the indexer throw, and
                ' the general handler below wraps that exception.
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                scCommand.Parameters.Add("@LinkID", SqlDbType.Int).Value = drRow("LinkID")
                scCommand.Parameters.Add("@ReceiptID", SqlDbType.Int).Value = drRow("ReceiptID")
                scCommand.Parameters.Add("@LineNumber", SqlDbType.Int).Value = drRow("LineNumber")
                scCommand.Parameters.Add("@EntryType", SqlDbType.Int).Value = drRow("EntryType")
                scCommand.Parameters.Add("@EntryID", SqlDbType.Int).Value = drRow("EntryID")
                scCommand.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = drRow("ItemTaxID")
                ' NVarChar parameters are given no size, so SqlClient sizes them from each value;
                ' the only length limit is the one the table column enforces.
                scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = drRow("OrderNumber")
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")
                scCommand.Parameters.Add("@UOMID", SqlDbType.Int).Value = drRow("UOMID")
                ' Float columns take .NET Double values. Money holds four fractional digits, so a
                ' UnitCost of 1.23456 is stored as 1.2346.
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")
                scCommand.Parameters.Add("@QtyInvoiced", SqlDbType.Float).Value = drRow("QtyInvoiced")
                scCommand.Parameters.Add("@QtyPerUOM", SqlDbType.Float).Value = drRow("QtyPerUOM")
                scCommand.Parameters.Add("@UnitCost", SqlDbType.Money).Value = drRow("UnitCost")
                scCommand.Parameters.Add("@LineDiscRate", SqlDbType.Float).Value = drRow("LineDiscRate")
                scCommand.Parameters.Add("@UnitCostRMS", SqlDbType.Money).Value = drRow("UnitCostRMS")
                scCommand.Parameters.Add("@UnitCostInv", SqlDbType.Money).Value = drRow("UnitCostInv")
                scCommand.Parameters.Add("@OrderEntryID", SqlDbType.Int).Value = drRow("OrderEntryID")
                scCommand.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = drRow("InventoryOfflineID")
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                ' Bit columns receive the row's Boolean values, and a DBNull here stores NULL, not
                ' False.
                scCommand.Parameters.Add("@Correction", SqlDbType.Bit).Value = drRow("Correction")
                scCommand.Parameters.Add("@BIDPrice", SqlDbType.Bit).Value = drRow("BIDPrice")
                ' UniqueIdentifier expects the row to hold a Guid or DBNull in SyncGuid.
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' The caller's connection must already be open. If stTransaction is given, it must
                ' belong to that connection, and if the connection has a pending transaction, it
                ' must be passed here, or SqlCommand raises InvalidOperationException.
                scCommand.ExecuteNonQuery()

            End Using

            ' Retrieve the auto key(s) and assign to the DataRow.
            Using scIdentity As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' @@Identity returns the last identity value produced on this connection in any
                ' scope, so this query runs on the same connection and transaction right after the
                ' insert. The result is written into the row so the caller holds the new key.
                drRow("ID") = scIdentity.ExecuteScalar()
            End Using

        Catch e1 As System.Threading.ThreadAbortException

            ' Placed before the general handler because the first matching Catch wins; without it
            ' a thread abort would be wrapped as an ApplicationException.
            Throw

        Catch Ex As Exception

            ' The inner exception keeps the SqlException and its details, while the message
            ' repeats its text after a prefix naming the class, the method and the table.
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.InsertAutoKeys: Error inserting record to table ""POD_ReceiptEntry"": " & Ex.Message, Ex)

        End Try

    End Sub

    ''' <summary>
    ''' Inserts a record to the table.
    ''' </summary>
    ''' <param name="scConnection">SQL connection to use for the insert.</param>
    ''' <param name="stTransaction">Optional: SQL transaction to use.</param>
    ''' <param name="drRow">Data row which holds the values to insert.</param>
    ''' <remarks>
    ''' This method is similar to the "Insert" method with addition of the "scConnection",
    ''' "stTransaction" arguments, and uses Manual Key(s) value(s) in the input record.
    ''' </remarks>
    Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, _
                                       ByVal stTransaction As SqlTransaction, _
                                       ByVal drRow As clsDrPOD_ReceiptEntry)

        ' ID is part of the column list, so the caller must set a usable key in the row first. If
        ' ID is an identity column, the server rejects an explicit value unless IDENTITY_INSERT is
        ' on for this table in the session, and this method does not turn it on.
        Try

            ' Build the SQL statement.
            Dim strSQL As String = _
                "INSERT INTO [POD_ReceiptEntry] (" & _
                    "[ID], " & _
                    "[StoreID], " & _
                    "[LinkID], " & _
                    "[ReceiptID], " & _
                    "[LineNumber], " & _
                    "[EntryType], " & _
                    "[EntryID], " & _
                    "[ItemTaxID], " & _
                    "[OrderNumber], " & _
                    "[Description], " & _
                    "[UOMID], " & _
                    "[Quantity], " & _
                    "[QtyInvoiced], " & _
                    "[QtyPerUOM], " & _
                    "[UnitCost], " & _
                    "[LineDiscRate], " & _
                    "[UnitCostRMS], " & _
                    "[UnitCostInv], " & _
                    "[OrderEntryID], " & _
                    "[InventoryOfflineID], " & _
                    "[Comment], " & _
                    "[Correction], " & _
                    "[BIDPrice], " & _
                    "[SyncGuid]" & _
                ") VALUES (" & _
                    "@ID, " & _
                    "@StoreID, " & _
                    "@LinkID, " & _
                    "@ReceiptID, " & _
                    "@LineNumber, " & _
                    "@EntryType, " & _
                    "@EntryID, " & _
                    "@ItemTaxID, " & _
                    "@OrderNumber, " & _
                    "@Description, " & _
                    "@UOMID, " & _
                    "@Quantity, " & _
                    "@QtyInvoiced, " & _
                    "@QtyPerUOM, " & _
                    "@UnitCost, " & _
                    "@LineDiscRate, " & _
                    "@UnitCostRMS, " & _
                    "@UnitCostInv, " & _
                    "@OrderEntryID, " & _
                    "@InventoryOfflineID, " & _
                    "@Comment, " & _
                    "@Correction, " & _
                    "@BIDPrice, " & _
                    "@SyncGuid" & _
                ")"

            ' Execute the SQL statement to insert the record.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' ID is sent like every other column, and nothing is read back afterwards because
                ' the key is already in the row.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                scCommand.Parameters.Add("@LinkID", SqlDbType.Int).Value = drRow("LinkID")
                scCommand.Parameters.Add("@ReceiptID", SqlDbType.Int).Value = drRow("ReceiptID")
                scCommand.Parameters.Add("@LineNumber", SqlDbType.Int).Value = drRow("LineNumber")
                scCommand.Parameters.Add("@EntryType", SqlDbType.Int).Value = drRow("EntryType")
                scCommand.Parameters.Add("@EntryID", SqlDbType.Int).Value = drRow("EntryID")
                scCommand.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = drRow("ItemTaxID")
                scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = drRow("OrderNumber")
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")
                scCommand.Parameters.Add("@UOMID", SqlDbType.Int).Value = drRow("UOMID")
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")
                scCommand.Parameters.Add("@QtyInvoiced", SqlDbType.Float).Value = drRow("QtyInvoiced")
                scCommand.Parameters.Add("@QtyPerUOM", SqlDbType.Float).Value = drRow("QtyPerUOM")
                scCommand.Parameters.Add("@UnitCost", SqlDbType.Money).Value = drRow("UnitCost")
                scCommand.Parameters.Add("@LineDiscRate", SqlDbType.Float).Value = drRow("LineDiscRate")
                scCommand.Parameters.Add("@UnitCostRMS", SqlDbType.Money).Value = drRow("UnitCostRMS")
                scCommand.Parameters.Add("@UnitCostInv", SqlDbType.Money).Value = drRow("UnitCostInv")
                scCommand.Parameters.Add("@OrderEntryID", SqlDbType.Int).Value = drRow("OrderEntryID")
                scCommand.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = drRow("InventoryOfflineID")
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                scCommand.Parameters.Add("@Correction", SqlDbType.Bit).Value = drRow("Correction")
                scCommand.Parameters.Add("@BIDPrice", SqlDbType.Bit).Value = drRow("BIDPrice")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' Runs on the caller's open connection and transaction, as in InsertAutoKeys, and
                ' the row is not changed.
                scCommand.ExecuteNonQuery()

            End Using

        Catch e1 As System.Threading.ThreadAbortException

            ' Rethrown as is so the general handler below does not wrap a thread abort.
            Throw

        Catch Ex As Exception

            ' The message prefix reads Insert, not InsertManualKeys, so failures of this method
            ' appear in logs under that name.
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.Insert: Error inserting record to table ""POD_ReceiptEntry"": " & Ex.Message, Ex)

        End Try

    End Sub

    ''' <summary>
    ''' Updates a record in the table.
    ''' </summary>
    ''' <param name="intID">Value for the primary key to select the record to update.</param>
    ''' <param name="intStoreID">New column value.</param>
    ''' <param name="intLinkID">New column value.</param>
    ''' <param name="intReceiptID">New column value.</param>
    ''' <param name="intLineNumber">New column value.</param>
    ''' <param name="intEntryType">New column value.</param>
    ''' <param name="intEntryID">New column value.</param>
    ''' <param name="intItemTaxID">New column value.</param>
    ''' <param name="strOrderNumber">New column value.</param>
    ''' <param name="strDescription">New column value.</param>
    ''' <param name="intUOMID">New column value.</param>
    ''' <param name="dblQuantity">New column value.</param>
    ''' <param name="dblQtyInvoiced">New column value.</param>
    ''' <param name="dblQtyPerUOM">New column value.</param>
    ''' <param name="decUnitCost">New column value.</param>
    ''' <param name="dblLineDiscRate">New column value.</param>
    ''' <param name="decUnitCostRMS">New column value.</param>
    ''' <param name="decUnitCostInv">New column value.</param>
    ''' <param name="intOrderEntryID">New column value.</param>
    ''' <param name="intInventoryOfflineID">New column value.</param>
    ''' <param name="strComment">New column value.</param>
    ''' <param name="blnCorrection">New column value.</param>
    ''' <param name="blnBIDPrice">New column value.</param>
    ''' <param name="guidSyncGuid">New column value.</param>
    Friend Shared Sub Update(ByVal intID As Integer, _
                             ByVal intStoreID As Integer, _
                             ByVal intLinkID As Integer, _
                             ByVal intReceiptID As Integer, _
                             ByVal intLineNumber As Integer, _
                             ByVal intEntryType As Integer, _
                             ByVal intEntryID As Integer, _
                             ByVal intItemTaxID As Integer, _
                             ByVal strOrderNumber As String, _
                             ByVal strDescription As String, _
                             ByVal intUOMID As Integer, _
                             ByVal dblQuantity As Double, _
                             ByVal dblQtyInvoiced As Double, _
                             ByVal dblQtyPerUOM As Double, _
                             ByVal decUnitCost As Decimal, _
                             ByVal dblLineDiscRate As Double, _
                             ByVal decUnitCostRMS As Decimal, _
                             ByVal decUnitCostInv As Decimal, _
                             ByVal intOrderEntryID As Integer, _
                             ByVal intInventoryOfflineID As Integer, _
                             ByVal strComment As String, _
                             ByVal blnCorrection As Boolean, _
                             ByVal blnBIDPrice As Boolean, _
                             ByVal guidSyncGuid As Guid)

        ' Overwrites every column except ID for the record whose ID equals intID. If no record has
        ' that ID, the update affects zero rows, and the method returns normally because the
        ' affected-row count is not checked.
        Try

            ' Build the SQL statement.
            Dim strSQL As String = _
                "UPDATE [POD_ReceiptEntry] SET " & _
                    "[StoreID] = @StoreID, " & _
                    "[LinkID] = @LinkID, " & _
                    "[ReceiptID] = @ReceiptID, " & _
                    "[LineNumber] = @LineNumber, " & _
                    "[EntryType] = @EntryType, " & _
                    "[EntryID] = @EntryID, " & _
                    "[ItemTaxID] = @ItemTaxID, " & _
                    "[OrderNumber] = @OrderNumber, " & _
                    "[Description] = @Description, " & _
                    "[UOMID] = @UOMID, " & _
                    "[Quantity] = @Quantity, " & _
                    "[QtyInvoiced] = @QtyInvoiced, " & _
                    "[QtyPerUOM] = @QtyPerUOM, " & _
                    "[UnitCost] = @UnitCost, " & _
                    "[LineDiscRate] = @LineDiscRate, " & _
                    "[UnitCostRMS] = @UnitCostRMS, " & _
                    "[UnitCostInv] = @UnitCostInv, " & _
                    "[OrderEntryID] = @OrderEntryID, " & _
                    "[InventoryOfflineID] = @InventoryOfflineID, " & _
                    "[Comment] = @Comment, " & _
                    "[Correction] = @Correction, " & _
                    "[BIDPrice] = @BIDPrice, " & _
                    "[SyncGuid] = @SyncGuid" & _
                " WHERE [ID] = @ID"

            ' Execute the SQL statement to update the existing record.
            Using scConnection As New SqlConnection(g_strConnectionString)

                ' A new connection from g_strConnectionString means this update commits on its
                ' own. It is separate from any transaction a caller passed to the insert methods,
                ' so the two cannot be rolled back together.
                scConnection.Open()

                ' No transaction is attached, so the statement runs under the server's autocommit.
                Using scCommand As New SqlCommand(strSQL, scConnection)

                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@LinkID", SqlDbType.Int).Value = intLinkID
                    scCommand.Parameters.Add("@ReceiptID", SqlDbType.Int).Value = intReceiptID
                    scCommand.Parameters.Add("@LineNumber", SqlDbType.Int).Value = intLineNumber
                    scCommand.Parameters.Add("@EntryType", SqlDbType.Int).Value = intEntryType
                    scCommand.Parameters.Add("@EntryID", SqlDbType.Int).Value = intEntryID
                    scCommand.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                    ' These string arguments must not be Nothing, because SqlClient treats a
                    ' parameter whose Value is null as not supplied and the statement fails. This
                    ' overload has no way to send NULL for them.
                    scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = strOrderNumber
                    scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    scCommand.Parameters.Add("@UOMID", SqlDbType.Int).Value = intUOMID
                    ' Doubles, Decimals, Booleans and the Guid are value types, so this overload
                    ' always writes a non-null value to those columns. For example, an omitted
                    ' quantity has to be passed as 0, which is then stored.
                    scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                    scCommand.Parameters.Add("@QtyInvoiced", SqlDbType.Float).Value = dblQtyInvoiced
                    scCommand.Parameters.Add("@QtyPerUOM", SqlDbType.Float).Value = dblQtyPerUOM
                    scCommand.Parameters.Add("@UnitCost", SqlDbType.Money).Value = decUnitCost
                    scCommand.Parameters.Add("@LineDiscRate", SqlDbType.Float).Value = dblLineDiscRate
                    scCommand.Parameters.Add("@UnitCostRMS", SqlDbType.Money).Value = decUnitCostRMS
                    scCommand.Parameters.Add("@UnitCostInv", SqlDbType.Money).Value = decUnitCostInv
                    scCommand.Parameters.Add("@OrderEntryID", SqlDbType.Int).Value = intOrderEntryID
                    scCommand.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = intInventoryOfflineID
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    scCommand.Parameters.Add("@Correction", SqlDbType.Bit).Value = blnCorrection
                    scCommand.Parameters.Add("@BIDPrice", SqlDbType.Bit).Value = blnBIDPrice
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                    ' The count of affected rows is discarded, so an ID that matches nothing is
                    ' not reported.
                    scCommand.ExecuteNonQuery()

                End Using

                ' End Using also disposes and therefore closes the connection, which covers the
                ' path where an exception skips this line.
                scConnection.Close()

            End Using

        Catch e1 As System.Threading.ThreadAbortException

            Throw

        Catch Ex As Exception

            Throw New ApplicationException("clsDbPOD_ReceiptEntry.Update: Error updating record in table ""POD_ReceiptEntry"": " & Ex.Message, Ex)

        End Try

    End Sub

    ''' <summary>
    ''' Updates a record in the table.
    ''' </summary>
    ''' <param name="drRow">Data row which holds the new values with the table's primary 
    ''' key value(s) to select the record to update.</param>
    Friend Shared Sub Update(ByVal drRow As clsDrPOD_ReceiptEntry)

        ' Runs the same statement as the argument overload but takes the values, including ID,
        ' from the row. A DBNull in the row is sent as NULL here, which the argument overload
        ' cannot do.
        Try

            ' Build the SQL statement.
            Dim strSQL As String = _
                "UPDATE [POD_ReceiptEntry] SET " & _
                    "[StoreID] = @StoreID, " & _
                    "[LinkID] = @LinkID, " & _
                    "[ReceiptID] = @ReceiptID, " & _
                    "[LineNumber] = @LineNumber, " & _
                    "[EntryType] = @EntryType, " & _
                    "[EntryID] = @EntryID, " & _
                    "[ItemTaxID] = @ItemTaxID, " & _
                    "[OrderNumber] = @OrderNumber, " & _
                    "[Description] = @Description, " & _
                    "[UOMID] = @UOMID, " & _
                    "[Quantity] = @Quantity, " & _
                    "[QtyInvoiced] = @QtyInvoiced, " & _
                    "[QtyPerUOM] = @QtyPerUOM, " & _
                    "[UnitCost] = @UnitCost, " & _
                    "[LineDiscRate] = @LineDiscRate, " & _
                    "[UnitCostRMS] = @UnitCostRMS, " & _
                    "[UnitCostInv] = @UnitCostInv, " & _
                    "[OrderEntryID] = @OrderEntryID, " & _
                    "[InventoryOfflineID] = @InventoryOfflineID, " & _
                    "[Comment] = @Comment, " & _
                    "[Correction] = @Correction, " & _
                    "[BIDPrice] = @BIDPrice, " & _
                    "[SyncGuid] = @SyncGuid" & _
                " WHERE [ID] = @ID"

            ' Execute the SQL statement to update the existing record.
            Using scConnection As New SqlConnection(g_strConnectionString)

                ' Opens its own connection, so this update is independent of any connection or
                ' transaction the caller holds.
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)

                    ' ID is read from the row's present value, so changing ID in the row makes
                    ' this update target a different record instead of renaming the key.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                    scCommand.Parameters.Add("@LinkID", SqlDbType.Int).Value = drRow("LinkID")
                    scCommand.Parameters.Add("@ReceiptID", SqlDbType.Int).Value = drRow("ReceiptID")
                    scCommand.Parameters.Add("@LineNumber", SqlDbType.Int).Value = drRow("LineNumber")
                    scCommand.Parameters.Add("@EntryType", SqlDbType.Int).Value = drRow("EntryType")
                    scCommand.Parameters.Add("@EntryID", SqlDbType.Int).Value = drRow("EntryID")
                    scCommand.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = drRow("ItemTaxID")
                    scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = drRow("OrderNumber")
                    scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")
                    scCommand.Parameters.Add("@UOMID", SqlDbType.Int).Value = drRow("UOMID")
                    scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")
                    scCommand.Parameters.Add("@QtyInvoiced", SqlDbType.Float).Value = drRow("QtyInvoiced")
                    scCommand.Parameters.Add("@QtyPerUOM", SqlDbType.Float).Value = drRow("QtyPerUOM")
                    scCommand.Parameters.Add("@UnitCost", SqlDbType.Money).Value = drRow("UnitCost")
                    scCommand.Parameters.Add("@LineDiscRate", SqlDbType.Float).Value = drRow("LineDiscRate")
                    scCommand.Parameters.Add("@UnitCostRMS", SqlDbType.Money).Value = drRow("UnitCostRMS")
                    scCommand.Parameters.Add("@UnitCostInv", SqlDbType.Money).Value = drRow("UnitCostInv")
                    scCommand.Parameters.Add("@OrderEntryID", SqlDbType.Int).Value = drRow("OrderEntryID")
                    scCommand.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = drRow("InventoryOfflineID")
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                    scCommand.Parameters.Add("@Correction", SqlDbType.Bit).Value = drRow("Correction")
                    scCommand.Parameters.Add("@BIDPrice", SqlDbType.Bit).Value = drRow("BIDPrice")
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                    ' The row's state is not changed here, so it still appears modified to any
                    ' DataTable logic that checks it.
                    scCommand.ExecuteNonQuery()

                End Using

                ' As in the other overloads, End Using would close the connection anyway if an
                ' exception bypasses this line.
                scConnection.Close()

            End Using

        Catch e1 As System.Threading.ThreadAbortException

            Throw

        Catch Ex As Exception

            Throw New ApplicationException("clsDbPOD_ReceiptEntry.Update: Error updating record in table ""POD_ReceiptEntry"": " & Ex.Message, Ex)

        End Try

    End Sub

    ''' <summary>
    ''' Update table record(s).
    ''' </summary>
    ''' <param name="intID">Value for the primary key to select the record to update.</param>
    ''' <param name="aspParams">Array of params for the column(s) and value(s) to update.</param>
    ''' <remarks>
    ''' Parameter names must match column names for this to work (columns are not case 
    ''' sensitive, so parameter name must be the same as the column, but may differ in case 
    ''' from column). E.g.: 
    ''' <code>Update(intID, New SqlParameter("@FirstName", "Joe"))</code>
    ''' </remarks>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        ' Receives the finished statement once every parameter has passed the name check below.
        Dim strSQL As String
        ' Holds one "[column] = @column" fragment per caller parameter, in the order the
        ' parameters were passed.
        Dim listSQL As New List(Of String)

        ' The name check below throws inside this Try, so a bad name reaches the caller wrapped in
        ' the same ApplicationException as a database error.
        Try

            ' Validate that the leading '@' was placed for each parameter and assume that 
            ' parameter name = column name. Use this information to build the SQL statement.
            For Each sp As SqlParameter In aspParams
                ' A name without the leading @ cannot double as both column name and placeholder,
                ' so the method stops before building any SQL.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                Else
                    ' The column name comes from the parameter name minus leading @ characters, so
                    ' "@Comment" becomes "[Comment] = @Comment". A name matching no column fails
                    ' only when the server runs the statement.
                    listSQL.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            ' For parameters @Comment and @Correction this yields "UPDATE [POD_ReceiptEntry] SET
            ' [Comment] = @Comment, [Correction] = @Correction WHERE [ID] = @ID". With no
            ' parameters, the SET list is empty and the server rejects the statement as a syntax
            ' error.
            strSQL = "UPDATE [POD_ReceiptEntry] SET " & String.Join(", ", listSQL.ToArray) & " WHERE [ID] = @ID"

            ' Execute the SQL statement to update the existing record.
            Using scConnection As New SqlConnection(g_strConnectionString)

                ' A separate connection per call, as in the other Update overloads, so this change
                ' is committed immediately and on its own.
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)

                    ' The key parameter is added by the method itself, and the caller's parameters
                    ' supply only the SET values and their types.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' AddRange attaches the caller's own SqlParameter instances. A SqlParameter
                    ' can belong to only one parameter collection, so the same instances cannot be
                    ' added to another command while this one holds them.
                    scCommand.Parameters.AddRange(aspParams)

                    ' The affected-row count is discarded, as in the other overloads, so a missing
                    ' ID is silent.
                    scCommand.ExecuteNonQuery()

                End Using

                ' End Using would also close the connection if an exception skips this line.
                scConnection.Close()

            End Using

        Catch e1 As System.Threading.ThreadAbortException

            ' Rethrown unchanged so a thread abort is not wrapped by the general handler that
            ' follows.
            Throw

        Catch Ex As Exception

            ' Covers both the missing-@ check and any SQL failure, with the original exception
            ' kept as the inner exception.
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.Update: Error updating record in table ""POD_ReceiptEntry"": " & Ex.Message, Ex)

        End Try

    End Sub

End Class
