' Writes single rows to the SupplierList table through parameterized INSERT statements. The
' methods come in three connection modes: some open their own connection from the shared
' connection string, some use a connection the caller has already opened, and some use that
' connection together with the caller's transaction. In the auto-key variants the database assigns
' ID, and the code reads it back with SELECT @@Identity on the same connection, then either
' returns it or writes it into the row's ID column. The manual-key variants send an explicit ID,
' and only the self-connecting ones wrap that insert in SET IDENTITY_INSERT ON/OFF. Any failure
' other than a thread abort is rethrown as an ApplicationException that names the method and table
' and keeps the original exception as InnerException.
Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbSupplierList


    '**
    ' * Insert a single row into the database table.
    ' **/
    Friend Shared Function Insert(ByVal dblMinimumOrder As Double, ByVal intItemID As Integer, ByVal intSupplierID As Integer, ByVal decCost As Decimal, ByVal strReorderNumber As String, ByVal intMasterPackQuantity As Integer, ByVal dblTaxRate As Double, ByVal guidSyncGuid As System.Guid) As Integer
        ' The function result starts as Nothing, which is 0 for Integer. A normal finish always
        ' overwrites it with the new ID and any failure throws, so a caller never receives this 0
        ' from a failed insert.
        Insert = Nothing

        Try
            ' The column list leaves out ID so SQL Server generates it. The eight parameters below
            ' must match these names one for one, so adding a column means editing this text and
            ' adding a parameter.
            Dim strInsert As String = "INSERT INTO [SupplierList] ([MinimumOrder], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [TaxRate], [SyncGuid]) VALUES (@MinimumOrder, @ItemID, @SupplierID, @Cost, @ReorderNumber, @MasterPackQuantity, @TaxRate, @SyncGuid)"

            ' Each call builds a fresh connection from the module-level connection string in
            ' mdlDeclaration. Using disposes it even when the insert or the identity read throws.
            Using scConnection As New SqlConnection(mdlDeclaration.g_strConnectionString)
                scConnection.Open()

                ' Every parameter has an explicit SqlDbType instead of an inferred one: Float for
                ' the Double fields, Int, Money for the Decimal, NVarChar and UniqueIdentifier.
                ' This way the server receives each value in its column's type.
                Using scCommand As New System.Data.SqlClient.SqlCommand(strInsert, scConnection)
                    scCommand.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = dblMinimumOrder
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                    ' SQL money keeps four decimal places, so any digits of decCost beyond the
                    ' fourth do not reach the table.
                    scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                    ' No size is given, so SqlClient sizes the NVarChar from the string. A Nothing
                    ' string leaves the parameter without a value rather than sending SQL NULL, so
                    ' the command then fails and the failure is wrapped below.
                    scCommand.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = strReorderNumber
                    scCommand.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = intMasterPackQuantity
                    scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                    ' The insert must complete before the identity query, because @@Identity only
                    ' reflects identity values already generated on this session.
                    scCommand.ExecuteNonQuery()
                End Using

                ' @@Identity returns the last identity value generated on this connection's
                ' session, in any scope. It must therefore run on this same open connection right
                ' after the insert; a separate connection would not see this row's value.
                Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                    ' The server returns @@Identity as a numeric value, which ExecuteScalar gives
                    ' back as a Decimal, and CInt converts it: a value of 1057 becomes the Integer
                    ' 1057. A NULL or a value beyond the Int32 range makes CInt throw, and that
                    ' error is wrapped below.
                    Insert = CInt(scCommand.ExecuteScalar)
                End Using

                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so it keeps its own type. Without this, the
            ' general handler below would turn it into an ApplicationException.
            Throw

        Catch ex As Exception
            ' Every other failure, whether opening the connection, a constraint, or a conversion,
            ' becomes an ApplicationException. Its message carries the method and table name plus
            ' the original message, and the original stays available as InnerException for callers
            ' that need the SqlException details.
            Throw New System.ApplicationException("clsDbSupplierList.Insert: Error inserting record to table ""SupplierList"": " & ex.Message, ex)

        End Try
    End Function


    '**
    ' * Insert a single row into the database table.
    ' **/
    Friend Shared Sub Insert(ByVal dblMinimumOrder As Double, ByVal intID As Integer, ByVal intItemID As Integer, ByVal intSupplierID As Integer, ByVal decCost As Decimal, ByVal strReorderNumber As String, ByVal intMasterPackQuantity As Integer, ByVal dblTaxRate As Double, ByVal guidSyncGuid As System.Guid)
        Try
            ' Here the column list includes ID, so the caller chooses the key. Nothing is read
            ' back afterwards because the key is already known.
            Dim strInsert As String = "INSERT INTO [SupplierList] ([MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [TaxRate], [SyncGuid]) VALUES (@MinimumOrder, @ID, @ItemID, @SupplierID, @Cost, @ReorderNumber, @MasterPackQuantity, @TaxRate, @SyncGuid)"

            Using scConnection As New SqlConnection(mdlDeclaration.g_strConnectionString)
                scConnection.Open()

                ' IDENTITY_INSERT ON, the insert and OFF are sent as one batch so all three run on
                ' the same session. Without ON, SQL Server rejects an explicit value for an
                ' identity column. Switching it OFF afterwards matters because only one table per
                ' session can have it ON at a time.
                Using scCommand As New System.Data.SqlClient.SqlCommand("SET IDENTITY_INSERT [SupplierList] ON; " & strInsert & "; SET IDENTITY_INSERT [SupplierList] OFF", scConnection)
                    scCommand.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = dblMinimumOrder
                    ' intID is written into the identity column exactly as given, in place of a
                    ' server-generated value.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                    scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                    scCommand.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = strReorderNumber
                    scCommand.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = intMasterPackQuantity
                    scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New System.ApplicationException("clsDbSupplierList.Insert: Error inserting record to table ""SupplierList"": " & ex.Message, ex)

        End Try
    End Sub


    '**
    ' * Insert a single row into the database table.
    ' * @param $row - the row object to insert with auto-generated primary key(s).
    ' **/
    Friend Shared Sub InsertAutoKeys(ByVal drRow As clsDrSupplierList)
        Try
            Dim strInsert As String = "INSERT INTO [SupplierList] ([MinimumOrder], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [TaxRate], [SyncGuid]) VALUES (@MinimumOrder, @ItemID, @SupplierID, @Cost, @ReorderNumber, @MasterPackQuantity, @TaxRate, @SyncGuid)"

            Using scConnection As New SqlConnection(mdlDeclaration.g_strConnectionString)
                scConnection.Open()

                Using scCommand As New System.Data.SqlClient.SqlCommand(strInsert, scConnection)
                    ' Values are read from drRow by column name and passed on as Objects, so a
                    ' DBNull held in the row reaches SQL as NULL. The caller's ID, if any, is
                    ' ignored because ID is not in the column list.
                    scCommand.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = drRow("MinimumOrder")
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                    scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = drRow("SupplierID")
                    scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
                    scCommand.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = drRow("ReorderNumber")
                    scCommand.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = drRow("MasterPackQuantity")
                    scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = drRow("TaxRate")
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                    ' The row's ID is only updated after this insert succeeds. If the insert
                    ' fails, drRow keeps whatever ID it had before.
                    scCommand.ExecuteNonQuery()
                End Using

                Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                    ' The raw scalar from @@Identity is stored into the row without CInt. The row,
                    ' not a return value, carries the generated key back to the caller.
                    drRow("ID") = scCommand.ExecuteScalar
                End Using

                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' The prefix names InsertAutoKeys so that wrapped failures from this method can be
            ' told apart from those of the plain Insert overloads.
            Throw New System.ApplicationException("clsDbSupplierList.InsertAutoKeys: Error inserting record to table ""SupplierList"": " & ex.Message, ex)

        End Try
    End Sub


    '**
    ' * Insert a single row into the database table.
    ' * @param $row - the row object to insert with user-supplied primary key(s).
    ' **/
    Friend Shared Sub InsertManualKeys(ByVal drRow As clsDrSupplierList)
        Try
            Dim strInsert As String = "INSERT INTO [SupplierList] ([MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [TaxRate], [SyncGuid]) VALUES (@MinimumOrder, @ID, @ItemID, @SupplierID, @Cost, @ReorderNumber, @MasterPackQuantity, @TaxRate, @SyncGuid)"

            Using scConnection As New SqlConnection(mdlDeclaration.g_strConnectionString)
                scConnection.Open()

                ' This uses the same single-batch IDENTITY_INSERT wrapping as the parameter-based
                ' manual-key overload, except that the key comes from the row.
                Using scCommand As New System.Data.SqlClient.SqlCommand("SET IDENTITY_INSERT [SupplierList] ON; " & strInsert & "; SET IDENTITY_INSERT [SupplierList] OFF", scConnection)
                    scCommand.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = drRow("MinimumOrder")
                    ' The row must already hold the ID to store. Its value is sent as is, and
                    ' nothing is read back.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                    scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = drRow("SupplierID")
                    scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
                    scCommand.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = drRow("ReorderNumber")
                    scCommand.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = drRow("MasterPackQuantity")
                    scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = drRow("TaxRate")
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New System.ApplicationException("clsDbSupplierList.Insert: Error inserting record to table ""SupplierList"": " & ex.Message, ex)

        End Try
    End Sub


    '**
    ' * Insert a single row into the database table on an open database connection.
    ' * @param $scConnection - the open SqlConnection object.
    ' **/
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal dblMinimumOrder As Double, ByVal intItemID As Integer, ByVal intSupplierID As Integer, ByVal decCost As Decimal, ByVal strReorderNumber As String, ByVal intMasterPackQuantity As Integer, ByVal dblTaxRate As Double, ByVal guidSyncGuid As System.Guid) As Integer
        ' As in the self-connecting overload, the result is 0 only until the identity read
        ' succeeds; any failure throws instead of returning it.
        Insert = Nothing

        Try
            Dim strInsert As String = "INSERT INTO [SupplierList] ([MinimumOrder], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [TaxRate], [SyncGuid]) VALUES (@MinimumOrder, @ItemID, @SupplierID, @Cost, @ReorderNumber, @MasterPackQuantity, @TaxRate, @SyncGuid)"

            ' The command borrows the caller's connection. The connection must already be open,
            ' and this method neither opens nor closes it, so the caller controls its lifetime and
            ' can run several inserts on one session.
            Using scCommand As New System.Data.SqlClient.SqlCommand(strInsert, scConnection)
                scCommand.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = dblMinimumOrder
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                scCommand.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = strReorderNumber
                scCommand.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = intMasterPackQuantity
                scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                scCommand.ExecuteNonQuery()
            End Using

            ' Reading @@Identity on the caller's connection works because it is the same session
            ' that ran the insert just above, with nothing executed in between by this method.
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                Insert = CInt(scCommand.ExecuteScalar)
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New System.ApplicationException("clsDbSupplierList.Insert: Error inserting record to table ""SupplierList"": " & ex.Message, ex)

        End Try
    End Function


    '**
    ' * Insert a single row into the database table on an open database connection.
    ' * @param $scConnection - the open SqlConnection object.
    ' **/
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal dblMinimumOrder As Double, ByVal intID As Integer, ByVal intItemID As Integer, ByVal intSupplierID As Integer, ByVal decCost As Decimal, ByVal strReorderNumber As String, ByVal intMasterPackQuantity As Integer, ByVal dblTaxRate As Double, ByVal guidSyncGuid As System.Guid)
        Try
            Dim strInsert As String = "INSERT INTO [SupplierList] ([MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [TaxRate], [SyncGuid]) VALUES (@MinimumOrder, @ID, @ItemID, @SupplierID, @Cost, @ReorderNumber, @MasterPackQuantity, @TaxRate, @SyncGuid)"

            ' No SET IDENTITY_INSERT is issued here. For the explicit ID to be accepted, the
            ' caller must already have switched it ON for SupplierList on this connection, and
            ' must switch it OFF afterwards.
            Using scCommand As New System.Data.SqlClient.SqlCommand(strInsert, scConnection)
                scCommand.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = dblMinimumOrder
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                scCommand.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = strReorderNumber
                scCommand.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = intMasterPackQuantity
                scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New System.ApplicationException("clsDbSupplierList.Insert: Error inserting record to table ""SupplierList"": " & ex.Message, ex)

        End Try
    End Sub


    '**
    ' * Insert a single row into the database table on an open database connection.
    ' * @param $scConnection - the open SqlConnection object.
    ' * @param $row - the row object to insert with auto-generated primary key(s).
    ' **/
    Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, ByVal drRow As clsDrSupplierList)
        Try
            Dim strInsert As String = "INSERT INTO [SupplierList] ([MinimumOrder], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [TaxRate], [SyncGuid]) VALUES (@MinimumOrder, @ItemID, @SupplierID, @Cost, @ReorderNumber, @MasterPackQuantity, @TaxRate, @SyncGuid)"

            ' This runs on the caller's already open connection, which is left open afterwards.
            Using scCommand As New System.Data.SqlClient.SqlCommand(strInsert, scConnection)
                scCommand.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = drRow("MinimumOrder")
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = drRow("SupplierID")
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
                scCommand.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = drRow("ReorderNumber")
                scCommand.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = drRow("MasterPackQuantity")
                scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = drRow("TaxRate")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                scCommand.ExecuteNonQuery()
            End Using

            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                ' The generated key is written into drRow only after both commands succeed on the
                ' caller's connection.
                drRow("ID") = scCommand.ExecuteScalar
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New System.ApplicationException("clsDbSupplierList.InsertAutoKeys: Error inserting record to table ""SupplierList"": " & ex.Message, ex)

        End Try
    End Sub

    '**
    ' * Insert a single row into the database table on an open database connection.
    ' * @param $scConnection - the open SqlConnection object.
    ' * @param $row - the row object to insert with user-supplied primary key(s).
    ' **/
    Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, ByVal drRow As clsDrSupplierList)
        Try
            Dim strInsert As String = "INSERT INTO [SupplierList] ([MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [TaxRate], [SyncGuid]) VALUES (@MinimumOrder, @ID, @ItemID, @SupplierID, @Cost, @ReorderNumber, @MasterPackQuantity, @TaxRate, @SyncGuid)"

            ' This takes the key from drRow("ID") and, like the parameter-based open-connection
            ' overload, relies on the caller to have enabled IDENTITY_INSERT for SupplierList on
            ' this session beforehand.
            Using scCommand As New System.Data.SqlClient.SqlCommand(strInsert, scConnection)
                scCommand.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = drRow("MinimumOrder")
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = drRow("SupplierID")
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
                scCommand.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = drRow("ReorderNumber")
                scCommand.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = drRow("MasterPackQuantity")
                scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = drRow("TaxRate")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New System.ApplicationException("clsDbSupplierList.Insert: Error inserting record to table ""SupplierList"": " & ex.Message, ex)

        End Try
    End Sub


    '**
    ' * Insert a single row into the database table within a database transaction.
    ' **/
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal dblMinimumOrder As Double, ByVal intItemID As Integer, ByVal intSupplierID As Integer, ByVal decCost As Decimal, ByVal strReorderNumber As String, ByVal intMasterPackQuantity As Integer, ByVal dblTaxRate As Double, ByVal guidSyncGuid As System.Guid) As Integer
        Insert = Nothing

        Try
            Dim strInsert As String = "INSERT INTO [SupplierList] ([MinimumOrder], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [TaxRate], [SyncGuid]) VALUES (@MinimumOrder, @ItemID, @SupplierID, @Cost, @ReorderNumber, @MasterPackQuantity, @TaxRate, @SyncGuid)"

            ' The transaction is passed to the command because SqlClient refuses to execute a
            ' command on a connection that has a pending local transaction unless the command is
            ' enlisted in it. The row then commits or rolls back with the caller's transaction.
            Using scCommand As New System.Data.SqlClient.SqlCommand(strInsert, scConnection, stTransaction)
                scCommand.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = dblMinimumOrder
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                scCommand.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = strReorderNumber
                scCommand.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = intMasterPackQuantity
                scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                scCommand.ExecuteNonQuery()
            End Using

            ' The identity query is enlisted for the same reason. If the caller later rolls back,
            ' the row is removed, but the returned ID is not handed back out by the identity
            ' counter.
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                Insert = CInt(scCommand.ExecuteScalar)
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New System.ApplicationException("clsDbSupplierList.Insert: Error inserting record to table ""SupplierList"": " & ex.Message, ex)

        End Try
    End Function


    '**
    ' * Insert a single row into the database table within a database transaction.
    ' **/
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal dblMinimumOrder As Double, ByVal intID As Integer, ByVal intItemID As Integer, ByVal intSupplierID As Integer, ByVal decCost As Decimal, ByVal strReorderNumber As String, ByVal intMasterPackQuantity As Integer, ByVal dblTaxRate As Double, ByVal guidSyncGuid As System.Guid)
        Try
            Dim strInsert As String = "INSERT INTO [SupplierList] ([MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [TaxRate], [SyncGuid]) VALUES (@MinimumOrder, @ID, @ItemID, @SupplierID, @Cost, @ReorderNumber, @MasterPackQuantity, @TaxRate, @SyncGuid)"

            ' The command is enlisted in the caller's transaction. As with the other
            ' open-connection manual-key overload, IDENTITY_INSERT must already be ON for
            ' SupplierList on this session, or the explicit ID is rejected.
            Using scCommand As New System.Data.SqlClient.SqlCommand(strInsert, scConnection, stTransaction)
                scCommand.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = dblMinimumOrder
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                scCommand.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = strReorderNumber
                scCommand.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = intMasterPackQuantity
                scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New System.ApplicationException("clsDbSupplierList.Insert: Error inserting record to table ""SupplierList"": " & ex.Message, ex)

        End Try
    End Sub


    '**
    ' * Insert a single row into the database table within a database transaction.
    ' * @param $scConnection - the SqlConnection object for the transaction.
    ' * @param $stTransaction - the SqlTransaction object for the transaction.
    ' * @param $row - the row object to insert with auto-generated primary key(s).
    ' **/
    Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal drRow As clsDrSupplierList)
        Try
            Dim strInsert As String = "INSERT INTO [SupplierList] ([MinimumOrder], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [TaxRate], [SyncGuid]) VALUES (@MinimumOrder, @ItemID, @SupplierID, @Cost, @ReorderNumber, @MasterPackQuantity, @TaxRate, @SyncGuid)"

            ' Both commands in this method share the caller's connection and transaction, so the
            ' insert and the identity read see the same uncommitted state.
            Using scCommand As New System.Data.SqlClient.SqlCommand(strInsert, scConnection, stTransaction)
                scCommand.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = drRow("MinimumOrder")
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = drRow("SupplierID")
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
                scCommand.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = drRow("ReorderNumber")
                scCommand.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = drRow("MasterPackQuantity")
                scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = drRow("TaxRate")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                scCommand.ExecuteNonQuery()
            End Using

            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' drRow receives the key before the caller commits. If the transaction is later
                ' rolled back, the row object still holds an ID that has no matching table row.
                drRow("ID") = scCommand.ExecuteScalar
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' This is wrapped like the other overloads. Any rollback of the transaction is left to
            ' the caller, which still owns both the connection and the transaction.
            Throw New System.ApplicationException("clsDbSupplierList.InsertAutoKeys: Error inserting record to table ""SupplierList"": " & ex.Message, ex)

        End Try
    End Sub


End Class
