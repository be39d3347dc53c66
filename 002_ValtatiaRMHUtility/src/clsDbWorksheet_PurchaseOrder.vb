' Provides insert routines for the Worksheet_PurchaseOrder table over ADO.NET SqlClient, in two
' families that build the same INSERT with one parameter per column. One family takes the column
' values as separate arguments and maps Nothing or an empty Nullable to DBNull; the other reads
' them from a clsDrWorksheet_PurchaseOrder row. Each family has versions where the server assigns
' the ID and versions where the caller supplies it. Overloads without a connection argument open
' their own connection from g_strConnectionString, while the others run on a connection the caller
' already holds open. All failures except a thread abort are rethrown as ApplicationException with
' the original exception kept as the inner one.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbWorksheet_PurchaseOrder

    ''' <summary>
    ''' Inserts one row and lets the server generate the ID, then returns that new ID as an Integer;
    ''' the connection it opens lives only for this call.
    ''' </summary>
    Friend Shared Function Insert(intWorksheetID As Integer?, strItemDescription As String, dblQuantityOrdered As Double?, intItemID As Integer?, intDetailID As Integer?, strOrderNumber As String, decPrice As Decimal?, intStoreID As Integer?, dblTaxRate As Double?, guidSyncGuid As Guid) As Integer
        Try
            ' The ID column is left out of the column list so the table's identity column fills it
            ' in; the parameter names must stay in step with the parameters added below.
            Const strSql = "INSERT INTO [Worksheet_PurchaseOrder] ([WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [SyncGuid]) VALUES (@WorksheetID, @ItemDescription, @QuantityOrdered, @ItemID, @DetailID, @OrderNumber, @Price, @StoreID, @TaxRate, @SyncGuid)"
            ' The Using block disposes the connection even when a step throws, so no connection is
            ' left open on failure.
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    ' Each nullable argument follows the same rule: no value sends DBNull.Value,
                    ' which the database stores as NULL, and otherwise the held value is sent. For
                    ' example, intWorksheetID = Nothing gives NULL, while intWorksheetID = 42
                    ' sends 42.
                    If Not intWorksheetID.HasValue Then
                        scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = intWorksheetID
                    End If
                    If strItemDescription Is Nothing Then
                        scCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = strItemDescription
                    End If
                    If Not dblQuantityOrdered.HasValue Then
                        scCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = dblQuantityOrdered
                    End If
                    If Not intItemID.HasValue Then
                        scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    End If
                    If Not intDetailID.HasValue Then
                        scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                    End If
                    ' Like the other columns, a missing order number is sent as DBNull.Value.
                    If strOrderNumber Is Nothing Then
                        scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = strOrderNumber
                    End If
                    ' The Decimal price is typed as Money, and the quantity and tax rate Doubles
                    ' as Float, so each parameter matches its column's SQL type instead of being
                    ' inferred from the .NET value.
                    If Not decPrice.HasValue Then
                        scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                    End If
                    If Not intStoreID.HasValue Then
                        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    End If
                    If Not dblTaxRate.HasValue Then
                        scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                    End If
                    ' SyncGuid is a non-nullable Guid, so it is always sent as a value and never
                    ' as NULL.
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                    ' Must run before the identity query below, because that query reads the
                    ' identity value produced by this INSERT.
                    scCommand.ExecuteNonQuery()
                End Using
                ' @@Identity holds the last identity value produced on this connection, so this
                ' query has to use the same open connection as the INSERT; a new connection would
                ' not see it.
                Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                    ' @@Identity comes back as a numeric value, and CInt turns it into the Integer
                    ' result, so a new key of 1057 is returned as 1057. If no identity value had
                    ' been produced, ExecuteScalar would give DBNull, CInt would throw, and the
                    ' catch below would wrap that error.
                    Insert = CInt(scCommand.ExecuteScalar)
                End Using
                ' Closes the connection on the success path; the End Using still disposes it if an
                ' earlier step throws.
                scConnection.Close()
            End Using
        Catch eX As System.Threading.ThreadAbortException
            Throw
        Catch eX As Exception
            ' Any other error is rethrown as ApplicationException with the method and table name
            ' added in front of the original message, and the original exception is kept as
            ' InnerException.
            Throw New System.ApplicationException("clsDbWorksheet_PurchaseOrder.Insert: Error inserting record to table ""Worksheet_PurchaseOrder"": " & eX.Message, eX)
        End Try
    End Function

    ''' <summary>
    ''' This overload supplies the key itself, so nothing is read back. The caller must pick an ID
    ''' that is not taken. IDENTITY_INSERT is switched on for the table around the insert, so the
    ''' identity column takes the explicit value.
    ''' </summary>
    Friend Shared Sub Insert(intID As Integer, intWorksheetID As Integer?, strItemDescription As String, dblQuantityOrdered As Double?, intItemID As Integer?, intDetailID As Integer?, strOrderNumber As String, decPrice As Decimal?, intStoreID As Integer?, dblTaxRate As Double?, guidSyncGuid As Guid)
        Try
            ' Unlike the server-keyed version, this column list includes [ID], so the value in @ID
            ' is stored as the key.
            Const strSql = "INSERT INTO [Worksheet_PurchaseOrder] ([ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [SyncGuid]) VALUES (@ID, @WorksheetID, @ItemDescription, @QuantityOrdered, @ItemID, @DetailID, @OrderNumber, @Price, @StoreID, @TaxRate, @SyncGuid)"
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                ' Both SET statements travel in the same command text as the INSERT, so all three
                ' run as one batch on this connection and the setting is on only for this
                ' statement.
                Using scCommand As New SqlCommand("SET IDENTITY_INSERT [Worksheet_PurchaseOrder] ON; " & strSql & "; SET IDENTITY_INSERT [Worksheet_PurchaseOrder] OFF", scConnection)
                    ' The ID is a plain Integer, so it is always sent and never NULL.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    If Not intWorksheetID.HasValue Then
                        scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = intWorksheetID
                    End If
                    If strItemDescription Is Nothing Then
                        scCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = strItemDescription
                    End If
                    If Not dblQuantityOrdered.HasValue Then
                        scCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = dblQuantityOrdered
                    End If
                    If Not intItemID.HasValue Then
                        scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    End If
                    If Not intDetailID.HasValue Then
                        scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                    End If
                    If strOrderNumber Is Nothing Then
                        scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = strOrderNumber
                    End If
                    If Not decPrice.HasValue Then
                        scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                    End If
                    If Not intStoreID.HasValue Then
                        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    End If
                    If Not dblTaxRate.HasValue Then
                        scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                    End If
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch eX As System.Threading.ThreadAbortException
            Throw
        Catch eX As Exception
            Throw New System.ApplicationException("clsDbWorksheet_PurchaseOrder.Insert: Error inserting record to table ""Worksheet_PurchaseOrder"": " & eX.Message, eX)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the values held in a typed row and writes the server-generated ID back into that
    ''' row's ID column, so the caller's row matches the database afterwards.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(ByVal drRow As clsDrWorksheet_PurchaseOrder)
        Try
            Const strSql = "INSERT INTO [Worksheet_PurchaseOrder] ([WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [SyncGuid]) VALUES (@WorksheetID, @ItemDescription, @QuantityOrdered, @ItemID, @DetailID, @OrderNumber, @Price, @StoreID, @TaxRate, @SyncGuid)"
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    ' Inside the With block, .Item reads the row's column values by name, so these
                    ' names must match the row's column names.
                    With drRow
                        ' Row values are passed as stored and are not checked for Nothing, so a
                        ' column already holding DBNull goes to the database as NULL.
                        scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = .Item("WorksheetID")
                        scCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = .Item("ItemDescription")
                        scCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = .Item("QuantityOrdered")
                        scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = .Item("ItemID")
                        scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = .Item("DetailID")
                        scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = .Item("OrderNumber")
                        scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = .Item("Price")
                        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = .Item("StoreID")
                        scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = .Item("TaxRate")
                        scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = .Item("SyncGuid")
                        scCommand.ExecuteNonQuery()
                    End With
                End Using
                ' Runs on the same connection straight after the INSERT, for the same reason as in
                ' the Integer-returning Insert.
                Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                    ' The raw scalar is stored in the row's ID column with no CInt, unlike the
                    ' Integer-returning overloads.
                    drRow("ID") = scCommand.ExecuteScalar
                End Using
                scConnection.Close()
            End Using
        Catch eX As System.Threading.ThreadAbortException
            Throw
        Catch eX As Exception
            Throw New System.ApplicationException("clsDbWorksheet_PurchaseOrder.InsertAutoKeys: Error inserting record to table ""Worksheet_PurchaseOrder"": " & eX.Message, eX)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a typed row using the ID already stored in it, so nothing is read back and the row
    ''' is not changed; the caller must make sure that ID is not already taken.
    ''' </summary>
    Friend Shared Sub InsertManualKeys(ByVal drRow As clsDrWorksheet_PurchaseOrder)
        Try
            Const strSql = "INSERT INTO [Worksheet_PurchaseOrder] ([ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [SyncGuid]) VALUES (@ID, @WorksheetID, @ItemDescription, @QuantityOrdered, @ItemID, @DetailID, @OrderNumber, @Price, @StoreID, @TaxRate, @SyncGuid)"
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                ' IDENTITY_INSERT is switched on and off around the INSERT within one batch, as in
                ' the Integer-ID overload above.
                Using scCommand As New SqlCommand("SET IDENTITY_INSERT [Worksheet_PurchaseOrder] ON; " & strSql & "; SET IDENTITY_INSERT [Worksheet_PurchaseOrder] OFF", scConnection)
                    With drRow
                        ' The key is taken from the row's own ID column and not generated here.
                        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = .Item("ID")
                        scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = .Item("WorksheetID")
                        scCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = .Item("ItemDescription")
                        scCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = .Item("QuantityOrdered")
                        scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = .Item("ItemID")
                        scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = .Item("DetailID")
                        scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = .Item("OrderNumber")
                        scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = .Item("Price")
                        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = .Item("StoreID")
                        scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = .Item("TaxRate")
                        scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = .Item("SyncGuid")
                        scCommand.ExecuteNonQuery()
                    End With
                End Using
                scConnection.Close()
            End Using
        Catch eX As System.Threading.ThreadAbortException
            Throw
        Catch eX As Exception
            ' Reports the same method name as the Insert overloads, so the message alone does not
            ' tell this routine apart from them.
            Throw New System.ApplicationException("clsDbWorksheet_PurchaseOrder.Insert: Error inserting record to table ""Worksheet_PurchaseOrder"": " & eX.Message, eX)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same work as the first Insert, but on a connection the caller supplies. The caller
    ''' must open it first and is responsible for closing it, because this method neither opens nor
    ''' closes it. The caller can therefore run several inserts on one connection.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, intWorksheetID As Integer?, strItemDescription As String, dblQuantityOrdered As Double?, intItemID As Integer?, intDetailID As Integer?, strOrderNumber As String, decPrice As Decimal?, intStoreID As Integer?, dblTaxRate As Double?, guidSyncGuid As Guid) As Integer
        Try
            Const strSql = "INSERT INTO [Worksheet_PurchaseOrder] ([WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [SyncGuid]) VALUES (@WorksheetID, @ItemDescription, @QuantityOrdered, @ItemID, @DetailID, @OrderNumber, @Price, @StoreID, @TaxRate, @SyncGuid)"
            ' No Open or Close appears in this overload; the command runs on whatever state the
            ' supplied connection is in.
            Using scCommand As New SqlCommand(strSql, scConnection)
                If Not intWorksheetID.HasValue Then
                    scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = intWorksheetID
                End If
                If strItemDescription Is Nothing Then
                    scCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = strItemDescription
                End If
                If Not dblQuantityOrdered.HasValue Then
                    scCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = dblQuantityOrdered
                End If
                If Not intItemID.HasValue Then
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                End If
                If Not intDetailID.HasValue Then
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                End If
                If strOrderNumber Is Nothing Then
                    scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = strOrderNumber
                End If
                If Not decPrice.HasValue Then
                    scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                End If
                If Not intStoreID.HasValue Then
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                End If
                If Not dblTaxRate.HasValue Then
                    scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                End If
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                ' Must run before the identity query below, which reads the identity value this
                ' INSERT produced on the caller's connection.
                scCommand.ExecuteNonQuery()
            End Using
            ' Reads the new key from the caller's connection. Any other insert on that connection
            ' between these two commands would change the value @@Identity returns.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                ' The numeric identity value is converted with CInt and returned, as in the
                ' overload that opens its own connection.
                Insert = CInt(scCommand.ExecuteScalar)
            End Using
        Catch eX As System.Threading.ThreadAbortException
            Throw
        Catch eX As Exception
            ' The error handling matches the other overloads: a thread abort is rethrown as is,
            ' and anything else is wrapped with the table name and the inner exception.
            Throw New System.ApplicationException("clsDbWorksheet_PurchaseOrder.Insert: Error inserting record to table ""Worksheet_PurchaseOrder"": " & eX.Message, eX)
        End Try
    End Function

    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, intID As Integer, intWorksheetID As Integer?, strItemDescription As String, dblQuantityOrdered As Double?, intItemID As Integer?, intDetailID As Integer?, strOrderNumber As String, decPrice As Decimal?, intStoreID As Integer?, dblTaxRate As Double?, guidSyncGuid As Guid)
        Try
            ' The column list includes [ID], matching the other manual-key routines.
            Const strSql = "INSERT INTO [Worksheet_PurchaseOrder] ([ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [SyncGuid]) VALUES (@ID, @WorksheetID, @ItemDescription, @QuantityOrdered, @ItemID, @DetailID, @OrderNumber, @Price, @StoreID, @TaxRate, @SyncGuid)"
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' The ID is sent as a plain Integer and is never NULL, like the other manual-key
                ' routines.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                If Not intWorksheetID.HasValue Then
                    scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = intWorksheetID
                End If
                If strItemDescription Is Nothing Then
                    scCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = strItemDescription
                End If
                If Not dblQuantityOrdered.HasValue Then
                    scCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = dblQuantityOrdered
                End If
                If Not intItemID.HasValue Then
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                End If
                If Not intDetailID.HasValue Then
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                End If
                If strOrderNumber Is Nothing Then
                    scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = strOrderNumber
                End If
                If Not decPrice.HasValue Then
                    scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                End If
                If Not intStoreID.HasValue Then
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                End If
                If Not dblTaxRate.HasValue Then
                    scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                End If
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                ' This routine reads nothing back, because the caller already knows the key it
                ' supplied.
                scCommand.ExecuteNonQuery()
            End Using
        Catch eX As System.Threading.ThreadAbortException
            Throw
        Catch eX As Exception
            Throw New System.ApplicationException("clsDbWorksheet_PurchaseOrder.Insert: Error inserting record to table ""Worksheet_PurchaseOrder"": " & eX.Message, eX)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a typed row on the caller's open connection and writes the generated key back into
    ''' the row; the caller owns opening and closing the connection.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, ByVal drRow As clsDrWorksheet_PurchaseOrder)
        Try
            Const strSql = "INSERT INTO [Worksheet_PurchaseOrder] ([WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [SyncGuid]) VALUES (@WorksheetID, @ItemDescription, @QuantityOrdered, @ItemID, @DetailID, @OrderNumber, @Price, @StoreID, @TaxRate, @SyncGuid)"
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' Values come straight from the row by column name, and DBNull entries go through
                ' as NULL.
                With drRow
                    scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = .Item("WorksheetID")
                    scCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = .Item("ItemDescription")
                    scCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = .Item("QuantityOrdered")
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = .Item("ItemID")
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = .Item("DetailID")
                    scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = .Item("OrderNumber")
                    scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = .Item("Price")
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = .Item("StoreID")
                    scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = .Item("TaxRate")
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = .Item("SyncGuid")
                    ' Must run before the identity query below, on the same caller connection.
                    scCommand.ExecuteNonQuery()
                End With
            End Using
            ' The identity query shares the INSERT's connection, because @@Identity is tracked per
            ' connection.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                ' The scalar from @@Identity is assigned to the row's ID column unconverted, the
                ' same as in the self-connecting InsertAutoKeys.
                drRow("ID") = scCommand.ExecuteScalar
            End Using
        Catch eX As System.Threading.ThreadAbortException
            Throw
        Catch eX As Exception
            ' The message names InsertAutoKeys and the table, and the original exception is kept
            ' as InnerException.
            Throw New System.ApplicationException("clsDbWorksheet_PurchaseOrder.InsertAutoKeys: Error inserting record to table ""Worksheet_PurchaseOrder"": " & eX.Message, eX)
        End Try
    End Sub
End Class
