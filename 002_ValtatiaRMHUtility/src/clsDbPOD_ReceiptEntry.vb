' Inserts receipt entry rows into the POD_ReceiptEntry table through SqlClient. The database
' either assigns the identity ID itself or stores an ID the caller supplies, using
' IDENTITY_INSERT. Every method binds the same 23 data columns in the same order, taking them from
' separate arguments or, by column name, from a clsDrPOD_ReceiptEntry. Methods that let the
' database choose the key read it back with SELECT @@Identity on the same connection right after
' the insert, so those two commands must run in that order on one session. All but one method open
' and dispose their own connection from g_strConnectionString; the other uses a connection the
' caller has already opened, and every failure except a thread abort is rethrown as an
' ApplicationException naming the method and table.
Partial Friend NotInheritable Class clsDbPOD_ReceiptEntry
    ''' <summary>
    ''' Adds one row from individual values, leaving ID to the identity column, and returns the ID
    ''' the database generated. It opens a private connection, so the insert and the identity read
    ''' share one session, and inserts from other sessions cannot change the value read between
    ''' them.
    ''' </summary>
    Friend Shared Function Insert(ByVal intStoreID As Integer, _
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
                                  ByVal guidSyncGuid As Guid) As Integer

        Dim strSQL As String

        ' The column list and the VALUES list must stay in the same order, because SQL pairs them
        ' by position. Each @name here also needs a matching Parameters.Add below, or execution
        ' fails on an undeclared variable. ID is left out so the identity column fills it.
        strSQL = "INSERT INTO [POD_ReceiptEntry] (" & _
                 "[StoreID]" & _
                 ", [LinkID]" & _
                 ", [ReceiptID]" & _
                 ", [LineNumber]" & _
                 ", [EntryType]" & _
                 ", [EntryID]" & _
                 ", [ItemTaxID]" & _
                 ", [OrderNumber]" & _
                 ", [Description]" & _
                 ", [UOMID]" & _
                 ", [Quantity]" & _
                 ", [QtyInvoiced]" & _
                 ", [QtyPerUOM]" & _
                 ", [UnitCost]" & _
                 ", [LineDiscRate]" & _
                 ", [UnitCostRMS]" & _
                 ", [UnitCostInv]" & _
                 ", [OrderEntryID]" & _
                 ", [InventoryOfflineID]" & _
                 ", [Comment]" & _
                 ", [Correction]" & _
                 ", [BIDPrice]" & _
                 ", [SyncGuid]" & _
                 ") VALUES (" & _
                 "@StoreID" & _
                 ", @LinkID" & _
                 ", @ReceiptID" & _
                 ", @LineNumber" & _
                 ", @EntryType" & _
                 ", @EntryID" & _
                 ", @ItemTaxID" & _
                 ", @OrderNumber" & _
                 ", @Description" & _
                 ", @UOMID" & _
                 ", @Quantity" & _
                 ", @QtyInvoiced" & _
                 ", @QtyPerUOM" & _
                 ", @UnitCost" & _
                 ", @LineDiscRate" & _
                 ", @UnitCostRMS" & _
                 ", @UnitCostInv" & _
                 ", @OrderEntryID" & _
                 ", @InventoryOfflineID" & _
                 ", @Comment" & _
                 ", @Correction" & _
                 ", @BIDPrice" & _
                 ", @SyncGuid" & _
                 ")"

        ' The Try covers opening the connection, the insert and the identity read, so a failure at
        ' any of these steps reaches the caller as the same wrapped exception.
        Try
            ' The Using block disposes the connection even when an exception is thrown; the
            ' explicit Close further down runs only on the success path.
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                ' The connection is opened once here rather than per command, so the insert and
                ' the identity read below run in the same open session.
                scConnection.Open()
                ' Parameters bind by name, not position, so the Add calls need not follow the
                ' column order; each name only has to match a placeholder in strSQL.
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' None of these Add calls gives a size, so each parameter is sized by
                    ' SqlClient from the value it is handed.
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@LinkID", SqlDbType.Int).Value = intLinkID
                    scCommand.Parameters.Add("@ReceiptID", SqlDbType.Int).Value = intReceiptID
                    scCommand.Parameters.Add("@LineNumber", SqlDbType.Int).Value = intLineNumber
                    scCommand.Parameters.Add("@EntryType", SqlDbType.Int).Value = intEntryType
                    scCommand.Parameters.Add("@EntryID", SqlDbType.Int).Value = intEntryID
                    scCommand.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                    ' Order number, description and comment go as Unicode NVarChar, so non-ASCII
                    ' text is kept as entered.
                    scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = strOrderNumber
                    scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    scCommand.Parameters.Add("@UOMID", SqlDbType.Int).Value = intUOMID
                    ' SQL Float matches a .NET Double, so quantities and the line discount rate
                    ' pass through without losing precision.
                    scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                    scCommand.Parameters.Add("@QtyInvoiced", SqlDbType.Float).Value = dblQtyInvoiced
                    scCommand.Parameters.Add("@QtyPerUOM", SqlDbType.Float).Value = dblQtyPerUOM
                    ' The Money type holds four decimal places, so a Decimal cost such as 12.34567
                    ' does not keep its fifth decimal once stored. The same applies to the RMS and
                    ' Inv unit costs below.
                    scCommand.Parameters.Add("@UnitCost", SqlDbType.Money).Value = decUnitCost
                    scCommand.Parameters.Add("@LineDiscRate", SqlDbType.Float).Value = dblLineDiscRate
                    scCommand.Parameters.Add("@UnitCostRMS", SqlDbType.Money).Value = decUnitCostRMS
                    scCommand.Parameters.Add("@UnitCostInv", SqlDbType.Money).Value = decUnitCostInv
                    scCommand.Parameters.Add("@OrderEntryID", SqlDbType.Int).Value = intOrderEntryID
                    scCommand.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = intInventoryOfflineID
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    ' Booleans reach the Bit columns as 1 for True and 0 for False.
                    scCommand.Parameters.Add("@Correction", SqlDbType.Bit).Value = blnCorrection
                    scCommand.Parameters.Add("@BIDPrice", SqlDbType.Bit).Value = blnBIDPrice
                    ' Guid is a value type, so this argument always carries a value to the
                    ' UniqueIdentifier column.
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                    ' The affected-row count is ignored. A constraint or conversion error raises
                    ' an exception instead, which the Catch below wraps.
                    scCommand.ExecuteNonQuery()
                End Using

                ' @@Identity returns the last identity value generated in this connection's
                ' session, in any scope. That is why it must follow the insert on the same open
                ' connection. An identity insert made by a trigger on the table would change what
                ' it returns.
                Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                    ' ExecuteScalar hands back the identity as a numeric Object, which is
                    ' implicitly converted to the Integer result here.
                    Insert = scCommand.ExecuteScalar()
                End Using

                ' Closing here is explicit; End Using would close the connection as well.
                scConnection.Close()
            End Using
        Catch exError As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged, so callers and the runtime see the abort
            ' itself rather than an ApplicationException.
            Throw
        Catch exError As Exception
            ' Every other error is wrapped with the method and table name, keeping the original as
            ' the inner exception so the SqlException details stay reachable.
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.Insert: Error inserting record to table ""POD_ReceiptEntry"": " & exError.Message, exError)
        End Try

    End Function

    ''' <summary>
    ''' Overload taking intID, which is written into the ID identity column instead of letting the
    ''' database generate it. It returns nothing, because the key is already known to the caller.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As Integer, _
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

        Dim strSQL As String

        ' Same column order as the first overload, with ID added at the front; @ID is bound
        ' together with the data parameters below.
        strSQL = "INSERT INTO [POD_ReceiptEntry] (" & _
                 "[ID]" & _
                 ", [StoreID]" & _
                 ", [LinkID]" & _
                 ", [ReceiptID]" & _
                 ", [LineNumber]" & _
                 ", [EntryType]" & _
                 ", [EntryID]" & _
                 ", [ItemTaxID]" & _
                 ", [OrderNumber]" & _
                 ", [Description]" & _
                 ", [UOMID]" & _
                 ", [Quantity]" & _
                 ", [QtyInvoiced]" & _
                 ", [QtyPerUOM]" & _
                 ", [UnitCost]" & _
                 ", [LineDiscRate]" & _
                 ", [UnitCostRMS]" & _
                 ", [UnitCostInv]" & _
                 ", [OrderEntryID]" & _
                 ", [InventoryOfflineID]" & _
                 ", [Comment]" & _
                 ", [Correction]" & _
                 ", [BIDPrice]" & _
                 ", [SyncGuid]" & _
                 ") VALUES (" & _
                 "@ID" & _
                 ", @StoreID" & _
                 ", @LinkID" & _
                 ", @ReceiptID" & _
                 ", @LineNumber" & _
                 ", @EntryType" & _
                 ", @EntryID" & _
                 ", @ItemTaxID" & _
                 ", @OrderNumber" & _
                 ", @Description" & _
                 ", @UOMID" & _
                 ", @Quantity" & _
                 ", @QtyInvoiced" & _
                 ", @QtyPerUOM" & _
                 ", @UnitCost" & _
                 ", @LineDiscRate" & _
                 ", @UnitCostRMS" & _
                 ", @UnitCostInv" & _
                 ", @OrderEntryID" & _
                 ", @InventoryOfflineID" & _
                 ", @Comment" & _
                 ", @Correction" & _
                 ", @BIDPrice" & _
                 ", @SyncGuid" & _
                 ")"

        ' Same error structure as the first overload, but with no identity read inside it.
        Try
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                ' Switching IDENTITY_INSERT on, inserting and switching it off run as one batch on
                ' one command. The setting belongs to the session, and only one table per session
                ' can have it on at a time. Without ON, SQL Server rejects an explicit value for
                ' an identity column.
                Using scCommand As New SqlClient.SqlCommand("SET IDENTITY_INSERT [POD_ReceiptEntry] ON; " & strSQL & "; SET IDENTITY_INSERT [POD_ReceiptEntry] OFF", scConnection)
                    ' If intID is higher than the table's current identity value, later generated
                    ' IDs continue above it. For example, with an increment of 1, inserting 500
                    ' when the last generated ID was 120 makes the next automatic ID 501.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@LinkID", SqlDbType.Int).Value = intLinkID
                    scCommand.Parameters.Add("@ReceiptID", SqlDbType.Int).Value = intReceiptID
                    scCommand.Parameters.Add("@LineNumber", SqlDbType.Int).Value = intLineNumber
                    scCommand.Parameters.Add("@EntryType", SqlDbType.Int).Value = intEntryType
                    scCommand.Parameters.Add("@EntryID", SqlDbType.Int).Value = intEntryID
                    scCommand.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                    scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = strOrderNumber
                    scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    scCommand.Parameters.Add("@UOMID", SqlDbType.Int).Value = intUOMID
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
                    ' No @@Identity read follows, since the stored ID is the one passed in.
                    scCommand.ExecuteNonQuery()
                End Using

                ' The connection is closed before End Using disposes it; no state from the
                ' identity switch is needed afterwards.
                scConnection.Close()
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            ' The inner exception holds the SQL error, for example a duplicate key when intID is
            ' already in use under a unique constraint.
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.Insert: Error inserting record to table ""POD_ReceiptEntry"": " & exError.Message, exError)
        End Try

    End Sub

    ''' <summary>
    ''' Inserts the values held in drRow and lets the identity column assign ID. The generated value
    ''' is then written back into drRow("ID"), so the caller's row object holds the database key
    ''' after the call.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(ByVal drRow As clsDrPOD_ReceiptEntry)

        Dim strSQL As String

        ' Same column list as the value-based Insert, with ID left out so the database generates
        ' it.
        strSQL = "INSERT INTO [POD_ReceiptEntry] (" & _
                 "[StoreID]" & _
                 ", [LinkID]" & _
                 ", [ReceiptID]" & _
                 ", [LineNumber]" & _
                 ", [EntryType]" & _
                 ", [EntryID]" & _
                 ", [ItemTaxID]" & _
                 ", [OrderNumber]" & _
                 ", [Description]" & _
                 ", [UOMID]" & _
                 ", [Quantity]" & _
                 ", [QtyInvoiced]" & _
                 ", [QtyPerUOM]" & _
                 ", [UnitCost]" & _
                 ", [LineDiscRate]" & _
                 ", [UnitCostRMS]" & _
                 ", [UnitCostInv]" & _
                 ", [OrderEntryID]" & _
                 ", [InventoryOfflineID]" & _
                 ", [Comment]" & _
                 ", [Correction]" & _
                 ", [BIDPrice]" & _
                 ", [SyncGuid]" & _
                 ") VALUES (" & _
                 "@StoreID" & _
                 ", @LinkID" & _
                 ", @ReceiptID" & _
                 ", @LineNumber" & _
                 ", @EntryType" & _
                 ", @EntryID" & _
                 ", @ItemTaxID" & _
                 ", @OrderNumber" & _
                 ", @Description" & _
                 ", @UOMID" & _
                 ", @Quantity" & _
                 ", @QtyInvoiced" & _
                 ", @QtyPerUOM" & _
                 ", @UnitCost" & _
                 ", @LineDiscRate" & _
                 ", @UnitCostRMS" & _
                 ", @UnitCostInv" & _
                 ", @OrderEntryID" & _
                 ", @InventoryOfflineID" & _
                 ", @Comment" & _
                 ", @Correction" & _
                 ", @BIDPrice" & _
                 ", @SyncGuid" & _
                 ")"

        Try
            ' The connection is private to this call, so the identity read further down sees only
            ' this insert's session.
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' Each value is read from drRow by column name and passed as it is. It must
                    ' convert to the declared SqlDbType when the command runs; a value that does
                    ' not fails at ExecuteNonQuery and is wrapped below.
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
                    ' The column names used to index drRow must match the row's own column names
                    ' exactly, or the lookup fails before anything is sent.
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                    scCommand.ExecuteNonQuery()
                End Using

                ' The identity is read before the connection closes, because @@Identity belongs to
                ' this session and would be lost with it.
                Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                    ' The ExecuteScalar result is stored straight into the row's ID column, with
                    ' no conversion step here.
                    drRow("ID") = scCommand.ExecuteScalar()
                End Using

                scConnection.Close()
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            ' The wrapped message names InsertAutoKeys, so the caller can tell this path apart
            ' from the value-based overloads.
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.InsertAutoKeys: Error inserting record to table ""POD_ReceiptEntry"": " & exError.Message, exError)
        End Try

    End Sub

    ''' <summary>
    ''' Inserts drRow keeping its own ID, using the same IDENTITY_INSERT batch as the ID overload of
    ''' Insert. Nothing is written back to drRow.
    ''' </summary>
    Friend Shared Sub InsertManualKeys(ByVal drRow As clsDrPOD_ReceiptEntry)

        Dim strSQL As String

        ' Same column order as the ID overload, with ID first; the values come from drRow instead
        ' of arguments.
        strSQL = "INSERT INTO [POD_ReceiptEntry] (" & _
                 "[ID]" & _
                 ", [StoreID]" & _
                 ", [LinkID]" & _
                 ", [ReceiptID]" & _
                 ", [LineNumber]" & _
                 ", [EntryType]" & _
                 ", [EntryID]" & _
                 ", [ItemTaxID]" & _
                 ", [OrderNumber]" & _
                 ", [Description]" & _
                 ", [UOMID]" & _
                 ", [Quantity]" & _
                 ", [QtyInvoiced]" & _
                 ", [QtyPerUOM]" & _
                 ", [UnitCost]" & _
                 ", [LineDiscRate]" & _
                 ", [UnitCostRMS]" & _
                 ", [UnitCostInv]" & _
                 ", [OrderEntryID]" & _
                 ", [InventoryOfflineID]" & _
                 ", [Comment]" & _
                 ", [Correction]" & _
                 ", [BIDPrice]" & _
                 ", [SyncGuid]" & _
                 ") VALUES (" & _
                 "@ID" & _
                 ", @StoreID" & _
                 ", @LinkID" & _
                 ", @ReceiptID" & _
                 ", @LineNumber" & _
                 ", @EntryType" & _
                 ", @EntryID" & _
                 ", @ItemTaxID" & _
                 ", @OrderNumber" & _
                 ", @Description" & _
                 ", @UOMID" & _
                 ", @Quantity" & _
                 ", @QtyInvoiced" & _
                 ", @QtyPerUOM" & _
                 ", @UnitCost" & _
                 ", @LineDiscRate" & _
                 ", @UnitCostRMS" & _
                 ", @UnitCostInv" & _
                 ", @OrderEntryID" & _
                 ", @InventoryOfflineID" & _
                 ", @Comment" & _
                 ", @Correction" & _
                 ", @BIDPrice" & _
                 ", @SyncGuid" & _
                 ")"

        Try
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                ' The three-statement batch must stay on one command, so the identity switch is
                ' still on when the insert runs in this session.
                Using scCommand As New SqlClient.SqlCommand("SET IDENTITY_INSERT [POD_ReceiptEntry] ON; " & strSQL & "; SET IDENTITY_INSERT [POD_ReceiptEntry] OFF", scConnection)
                    ' drRow("ID") must already hold the key to store, because the database
                    ' generates nothing in this path.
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
                    ' All 24 parameters, including @ID, are bound before the single
                    ' ExecuteNonQuery runs the whole batch.
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            ' Wrapped like the other methods; the inner exception carries the underlying SQL
            ' error.
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.Insert: Error inserting record to table ""POD_ReceiptEntry"": " & exError.Message, exError)
        End Try

    End Sub

    ''' <summary>
    ''' Overload that runs on a connection the caller supplies and returns the generated ID, like
    ''' the first overload. It neither opens nor closes scConnection, so the caller must pass it
    ''' already open and stays responsible for disposing it.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, _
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
                                  ByVal guidSyncGuid As Guid) As Integer

        Dim strSQL As String

        ' Same column list as the other identity-generating inserts, with ID left out.
        strSQL = "INSERT INTO [POD_ReceiptEntry] (" & _
                 "[StoreID]" & _
                 ", [LinkID]" & _
                 ", [ReceiptID]" & _
                 ", [LineNumber]" & _
                 ", [EntryType]" & _
                 ", [EntryID]" & _
                 ", [ItemTaxID]" & _
                 ", [OrderNumber]" & _
                 ", [Description]" & _
                 ", [UOMID]" & _
                 ", [Quantity]" & _
                 ", [QtyInvoiced]" & _
                 ", [QtyPerUOM]" & _
                 ", [UnitCost]" & _
                 ", [LineDiscRate]" & _
                 ", [UnitCostRMS]" & _
                 ", [UnitCostInv]" & _
                 ", [OrderEntryID]" & _
                 ", [InventoryOfflineID]" & _
                 ", [Comment]" & _
                 ", [Correction]" & _
                 ", [BIDPrice]" & _
                 ", [SyncGuid]" & _
                 ") VALUES (" & _
                 "@StoreID" & _
                 ", @LinkID" & _
                 ", @ReceiptID" & _
                 ", @LineNumber" & _
                 ", @EntryType" & _
                 ", @EntryID" & _
                 ", @ItemTaxID" & _
                 ", @OrderNumber" & _
                 ", @Description" & _
                 ", @UOMID" & _
                 ", @Quantity" & _
                 ", @QtyInvoiced" & _
                 ", @QtyPerUOM" & _
                 ", @UnitCost" & _
                 ", @LineDiscRate" & _
                 ", @UnitCostRMS" & _
                 ", @UnitCostInv" & _
                 ", @OrderEntryID" & _
                 ", @InventoryOfflineID" & _
                 ", @Comment" & _
                 ", @Correction" & _
                 ", @BIDPrice" & _
                 ", @SyncGuid" & _
                 ")"

        ' No Using wraps the connection here, so after a success or an error it stays open and
        ' stays the caller's to manage.
        Try
            ' A closed scConnection makes ExecuteNonQuery throw, and that error is wrapped below
            ' like any other.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@LinkID", SqlDbType.Int).Value = intLinkID
                scCommand.Parameters.Add("@ReceiptID", SqlDbType.Int).Value = intReceiptID
                scCommand.Parameters.Add("@LineNumber", SqlDbType.Int).Value = intLineNumber
                scCommand.Parameters.Add("@EntryType", SqlDbType.Int).Value = intEntryType
                scCommand.Parameters.Add("@EntryID", SqlDbType.Int).Value = intEntryID
                scCommand.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = strOrderNumber
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@UOMID", SqlDbType.Int).Value = intUOMID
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
                scCommand.ExecuteNonQuery()
            End Using

            ' The connection is shared, so @@Identity reflects this insert only if nothing else
            ' inserts into an identity table on scConnection between the two commands.
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                ' The same implicit conversion of the returned Object to the Integer result as in
                ' the first overload.
                Insert = scCommand.ExecuteScalar()
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            ' The error is wrapped without closing scConnection, leaving its state for the caller
            ' to handle.
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.Insert: Error inserting record to table ""POD_ReceiptEntry"": " & exError.Message, exError)
        End Try

    End Function

End Class
