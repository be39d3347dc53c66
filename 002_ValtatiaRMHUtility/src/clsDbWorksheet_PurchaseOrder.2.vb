' Writes rows of the Worksheet_PurchaseOrder table to SQL Server. The insert methods run on a
' connection the caller supplies, and most of them also take the caller's transaction; the update
' methods open and close their own connection from g_strConnectionString. Each operation comes in
' two shapes: one takes every column as a separate nullable argument and maps Nothing to
' DBNull.Value itself, and the other reads the same columns by name from a
' clsDrWorksheet_PurchaseOrder row and passes them through unchanged. Auto-key inserts leave ID
' out and then read @@Identity on the same connection and transaction, while manual-key inserts
' send ID explicitly. Every method lets ThreadAbortException through and wraps any other failure
' in an ApplicationException that names the class and table and keeps the original as
' InnerException.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbWorksheet_PurchaseOrder

#Region " Insert Table "

    ''' <summary>
    ''' Inserts one row using the ID already held in drRow, on an open connection and without any
    ''' transaction. ADO.NET refuses a command that has no Transaction set while its connection
    ''' holds a pending local transaction, so use the transactional overload in that case. Column
    ''' values are passed exactly as the row returns them, so a null column must already be
    ''' DBNull.Value; a parameter whose Value is Nothing counts as not supplied, and the server
    ''' would report it missing.
    ''' </summary>
    Friend Shared Sub InsertManualKeys( _
            ByVal scConnection As SqlConnection, _
            ByVal drRow As clsDrWorksheet_PurchaseOrder _
            )

        Try
            ' The column list and the VALUES list pair up by position, so a new column must go
            ' into both lists at the same place and must get a matching parameter below.
            Dim strInsertSQL As String = "INSERT INTO [Worksheet_PurchaseOrder] " & _
                    "([ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], " & _
                    "[OrderNumber], [Price], [StoreID], [TaxRate], [SyncGuid]) " & _
                "VALUES (@ID, @WorksheetID, @ItemDescription, @QuantityOrdered, @ItemID, @DetailID, " & _
                    "@OrderNumber, @Price, @StoreID, @TaxRate, @SyncGuid)"

            ' Parameters are matched to the SQL by name, so the order in which they are added does
            ' not matter. Each Add fixes the SqlDbType explicitly instead of letting ADO.NET infer
            ' it from the boxed value.
            Using scCommand As New SqlCommand(strInsertSQL, scConnection)

                ' Primary key
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")

                ' Foreign keys
                scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = drRow("WorksheetID")

                ' Nullable item description field
                scCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = drRow("ItemDescription")

                ' Nullable quantity ordered field
                scCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = drRow("QuantityOrdered")

                ' Foreign keys
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                ' ItemID and DetailID are declared as Int. A value in the row that cannot convert
                ' makes ExecuteNonQuery throw, and that exception ends up in the wrapper below.
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")

                ' Nullable order number field
                scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = drRow("OrderNumber")

                ' Nullable price field
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")

                ' Foreign keys
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")

                ' Nullable tax rate field
                scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = drRow("TaxRate")

                ' Other fields
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' The affected-row count is ignored. Success means only that no exception was
                ' raised, and any constraint or conversion error thrown here is caught by the
                ' handlers that follow.
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Rethrowing ThreadAbortException before the general handler keeps an aborting thread
            ' from being reported as a database error.
            Throw
        Catch ex As Exception
            ' The original exception stays as InnerException, so callers that need SqlException
            ' details such as Number must look there rather than at this outer message.
            Throw New ApplicationException( _
                    "clsDbWorksheet_PurchaseOrder.Insert: Error inserting record to table ""Worksheet_PurchaseOrder"": " & _
                    ex.Message, _
                    ex _
                    )
        End Try

    End Sub


    ''' <summary>
    ''' Inserts a row, lets the table generate ID, and returns the new ID. Any argument that is
    ''' Nothing, or a nullable with no value, becomes SQL NULL. guidSyncGuid is a plain Guid, so it
    ''' is always sent as a value. Both commands use scConnection and stTransaction, so the
    ''' connection must already be open and the transaction must belong to it. Commit and rollback
    ''' are left to the caller.
    ''' </summary>
    Friend Shared Function Insert( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal intWorksheetID As Integer?, _
            ByVal strItemDescription As String, _
            ByVal dblQuantityOrdered As Double?, _
            ByVal intItemID As Integer?, _
            ByVal intDetailID As Integer?, _
            ByVal strOrderNumber As String, _
            ByVal decPrice As Decimal?, _
            ByVal intStoreID As Integer?, _
            ByVal dblTaxRate As Double?, _
            ByVal guidSyncGuid As Guid _
            ) As Integer

        Try
            ' ID appears in neither list, which is what leaves the key to the table; the identity
            ' query below then reads it back.
            Dim strInsertSQL As String = "INSERT INTO [Worksheet_PurchaseOrder] " & _
                    "([WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], " & _
                    "[OrderNumber], [Price], [StoreID], [TaxRate], [SyncGuid]) " & _
                "VALUES (@WorksheetID, @ItemDescription, @QuantityOrdered, @ItemID, @DetailID, " & _
                    "@OrderNumber, @Price, @StoreID, @TaxRate, @SyncGuid)"

            ' Passing stTransaction enlists the insert in the caller's transaction, and the
            ' identity read below uses the same pair.
            Using scCommand As New SqlCommand(strInsertSQL, scConnection, stTransaction)

                ' Nullable foreign key

                If (intWorksheetID.HasValue) Then
                    ' Assigning an Integer? that has a value boxes the underlying Integer, so the
                    ' parameter receives a plain Int such as 42 and not a Nullable wrapper.
                    scCommand.Parameters.Add( _
                            "@WorksheetID", SqlDbType.Int _
                            ).Value = intWorksheetID
                Else
                    ' DBNull.Value is needed here instead of Nothing, because a parameter whose
                    ' Value is Nothing is treated as not supplied and the INSERT would fail with a
                    ' missing-parameter error.
                    scCommand.Parameters.Add( _
                            "@WorksheetID", SqlDbType.Int _
                            ).Value = DBNull.Value
                End If

                ' Nullable item description field

                If (strItemDescription IsNot Nothing) Then
                    ' Only Nothing maps to NULL here. Any other string, whatever its content, is
                    ' stored as given.
                    scCommand.Parameters.Add( _
                            "@ItemDescription", SqlDbType.NVarChar _
                            ).Value = strItemDescription
                Else
                    scCommand.Parameters.Add( _
                            "@ItemDescription", SqlDbType.NVarChar _
                            ).Value = DBNull.Value
                End If

                ' Nullable quantity ordered field

                If (dblQuantityOrdered.HasValue) Then
                    scCommand.Parameters.Add( _
                            "@QuantityOrdered", SqlDbType.Float _
                            ).Value = dblQuantityOrdered
                Else
                    scCommand.Parameters.Add( _
                            "@QuantityOrdered", SqlDbType.Float _
                            ).Value = DBNull.Value
                End If

                ' Nullable foreign keys

                If (intItemID.HasValue) Then
                    scCommand.Parameters.Add( _
                            "@ItemID", SqlDbType.Int _
                            ).Value = intItemID
                Else
                    scCommand.Parameters.Add( _
                            "@ItemID", SqlDbType.Int _
                            ).Value = DBNull.Value
                End If

                ' The ItemID and DetailID checks are independent, so one key can be NULL while the
                ' other holds a value.
                If (intDetailID.HasValue) Then
                    scCommand.Parameters.Add( _
                            "@DetailID", SqlDbType.Int _
                            ).Value = intDetailID
                Else
                    ' The HasValue branches in this method all follow one pattern, so a new
                    ' nullable column should copy it to keep the Nothing-to-DBNull mapping.
                    scCommand.Parameters.Add( _
                            "@DetailID", SqlDbType.Int _
                            ).Value = DBNull.Value
                End If

                ' Nullable order number field
                scCommand.Parameters.Add( _
                        "@OrderNumber", SqlDbType.NVarChar _
                        ).Value = If(strOrderNumber, CObj(DBNull.Value))

                ' Nullable price field

                If (decPrice.HasValue) Then
                    ' Decimal is sent as Money, a fixed-point SQL type with four decimal places.
                    scCommand.Parameters.Add( _
                            "@Price", SqlDbType.Money _
                            ).Value = decPrice
                Else
                    scCommand.Parameters.Add( _
                            "@Price", SqlDbType.Money _
                            ).Value = DBNull.Value
                End If

                ' Nullable foreign key

                If (intStoreID.HasValue) Then
                    scCommand.Parameters.Add( _
                            "@StoreID", SqlDbType.Int _
                            ).Value = intStoreID
                Else
                    scCommand.Parameters.Add( _
                            "@StoreID", SqlDbType.Int _
                            ).Value = DBNull.Value
                End If

                ' Nullable tax rate field

                If (dblTaxRate.HasValue) Then
                    scCommand.Parameters.Add( _
                            "@TaxRate", SqlDbType.Float _
                            ).Value = dblTaxRate
                Else
                    scCommand.Parameters.Add( _
                            "@TaxRate", SqlDbType.Float _
                            ).Value = DBNull.Value
                End If

                ' Other fields
                scCommand.Parameters.Add( _
                        "@SyncGuid", SqlDbType.UniqueIdentifier _
                        ).Value = guidSyncGuid

                ' Once this succeeds the row exists inside the caller's transaction. If the
                ' identity read below then throws, nothing here undoes the insert, so the caller's
                ' rollback decides whether it stays.
                scCommand.ExecuteNonQuery()

            End Using

            ' @@Identity is scoped to the session, so it has to run on this same connection; it is
            ' also given the transaction because the connection may hold a pending one.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' ExecuteScalar returns @@Identity as a numeric value, boxed as Decimal, and CInt
                ' narrows it; for example, Decimal 1057 becomes Integer 1057. If the session has
                ' no identity value the result is DBNull, CInt throws, and the handler below wraps
                ' that error.
                Return CInt(scCommand.ExecuteScalar())
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped, as they do in every method of this class.
            Throw
        Catch ex As Exception
            ' Failures of the INSERT and of the identity read both arrive here with the same
            ' message prefix; only the inner exception shows which command failed.
            Throw New ApplicationException( _
                    "clsDbWorksheet_PurchaseOrder.Insert: Error inserting record to table ""Worksheet_PurchaseOrder"": " & _
                    ex.Message, _
                    ex _
                    )
        End Try

    End Function


    ''' <summary>
    ''' Does the same as the Function overload, except that the caller chooses ID and passes it as a
    ''' required Integer. No identity is read and nothing is returned. If the table rejects the
    ''' given ID, the server error reaches the caller wrapped in ApplicationException.
    ''' </summary>
    Friend Shared Sub Insert( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal intID As Integer, _
            ByVal intWorksheetID As Integer?, _
            ByVal strItemDescription As String, _
            ByVal dblQuantityOrdered As Double?, _
            ByVal intItemID As Integer?, _
            ByVal intDetailID As Integer?, _
            ByVal strOrderNumber As String, _
            ByVal decPrice As Decimal?, _
            ByVal intStoreID As Integer?, _
            ByVal dblTaxRate As Double?, _
            ByVal guidSyncGuid As Guid _
            )

        Try
            ' ID is the first column here, which the Function overload's SQL omits. When the
            ' table's columns change, both strings need the same edit apart from ID.
            Dim strInsertSQL As String = "INSERT INTO [Worksheet_PurchaseOrder] " & _
                    "([ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], " & _
                    "[OrderNumber], [Price], [StoreID], [TaxRate], [SyncGuid]) " & _
                "VALUES (@ID, @WorksheetID, @ItemDescription, @QuantityOrdered, @ItemID, @DetailID, " & _
                    "@OrderNumber, @Price, @StoreID, @TaxRate, @SyncGuid)"

            ' As in the other transactional methods, the connection must already be open and the
            ' transaction, if one is given, must belong to it.
            Using scCommand As New SqlCommand(strInsertSQL, scConnection, stTransaction)

                ' Primary key
                scCommand.Parameters.Add( _
                        "@ID", SqlDbType.Int _
                        ).Value = intID

                ' Nullable foreign key

                If (intWorksheetID.HasValue) Then
                    scCommand.Parameters.Add( _
                            "@WorksheetID", SqlDbType.Int _
                            ).Value = intWorksheetID
                Else
                    scCommand.Parameters.Add( _
                            "@WorksheetID", SqlDbType.Int _
                            ).Value = DBNull.Value
                End If

                ' Nullable item description field

                If (strItemDescription IsNot Nothing) Then
                    scCommand.Parameters.Add( _
                            "@ItemDescription", SqlDbType.NVarChar _
                            ).Value = strItemDescription
                Else
                    scCommand.Parameters.Add( _
                            "@ItemDescription", SqlDbType.NVarChar _
                            ).Value = DBNull.Value
                End If

                ' Nullable quantity ordered field

                If (dblQuantityOrdered.HasValue) Then
                    scCommand.Parameters.Add( _
                            "@QuantityOrdered", SqlDbType.Float _
                            ).Value = dblQuantityOrdered
                Else
                    scCommand.Parameters.Add( _
                            "@QuantityOrdered", SqlDbType.Float _
                            ).Value = DBNull.Value
                End If

                ' Nullable foreign keys

                If (intItemID.HasValue) Then
                    scCommand.Parameters.Add( _
                            "@ItemID", SqlDbType.Int _
                            ).Value = intItemID
                Else
                    scCommand.Parameters.Add( _
                            "@ItemID", SqlDbType.Int _
                            ).Value = DBNull.Value
                End If

                ' DetailID is checked separately from ItemID, so each can be NULL on its own.
                If (intDetailID.HasValue) Then
                    scCommand.Parameters.Add( _
                            "@DetailID", SqlDbType.Int _
                            ).Value = intDetailID
                Else
                    scCommand.Parameters.Add( _
                            "@DetailID", SqlDbType.Int _
                            ).Value = DBNull.Value
                End If

                ' Nullable order number field
                scCommand.Parameters.Add( _
                        "@OrderNumber", SqlDbType.NVarChar _
                        ).Value = If(strOrderNumber, CObj(DBNull.Value))

                ' Nullable price field

                If (decPrice.HasValue) Then
                    scCommand.Parameters.Add( _
                            "@Price", SqlDbType.Money _
                            ).Value = decPrice
                Else
                    scCommand.Parameters.Add( _
                            "@Price", SqlDbType.Money _
                            ).Value = DBNull.Value
                End If

                ' Nullable foreign key

                If (intStoreID.HasValue) Then
                    scCommand.Parameters.Add( _
                            "@StoreID", SqlDbType.Int _
                            ).Value = intStoreID
                Else
                    scCommand.Parameters.Add( _
                            "@StoreID", SqlDbType.Int _
                            ).Value = DBNull.Value
                End If

                ' Nullable tax rate field

                If (dblTaxRate.HasValue) Then
                    scCommand.Parameters.Add( _
                            "@TaxRate", SqlDbType.Float _
                            ).Value = dblTaxRate
                Else
                    scCommand.Parameters.Add( _
                            "@TaxRate", SqlDbType.Float _
                            ).Value = DBNull.Value
                End If

                ' Other fields
                scCommand.Parameters.Add( _
                        "@SyncGuid", SqlDbType.UniqueIdentifier _
                        ).Value = guidSyncGuid

                ' Nothing is returned. The caller already knows the ID it passed in, so no
                ' identity query follows.
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbWorksheet_PurchaseOrder.Insert: Error inserting record to table ""Worksheet_PurchaseOrder"": " & _
                    ex.Message, _
                    ex _
                    )
        End Try

    End Sub


    ''' <summary>
    ''' Inserts the row's column values and lets the table assign ID, then writes that ID back into
    ''' drRow("ID"). Any earlier ID in the row is replaced. This write-back is what lets a later
    ''' Update(drRow) reach the newly created record.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal drRow As clsDrWorksheet_PurchaseOrder _
            )

        Try
            ' ID is left out of both lists so the table generates it, and the identity query below
            ' fetches it.
            Dim strInsertSQL As String = "INSERT INTO [Worksheet_PurchaseOrder] " & _
                    "([WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], " & _
                    "[OrderNumber], [Price], [StoreID], [TaxRate], [SyncGuid]) " & _
                "VALUES (@WorksheetID, @ItemDescription, @QuantityOrdered, @ItemID, @DetailID, " & _
                    "@OrderNumber, @Price, @StoreID, @TaxRate, @SyncGuid)"

            ' The insert and the identity read share the caller's connection and transaction, so
            ' @@Identity sees this insert's value.
            Using scCommand As New SqlCommand(strInsertSQL, scConnection, stTransaction)

                ' Foreign keys
                scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = drRow("WorksheetID")

                ' Nullable item description field
                scCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = drRow("ItemDescription")

                ' Nullable quantity ordered field
                scCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = drRow("QuantityOrdered")

                ' Foreign keys
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                ' Values go in exactly as the row returns them, with no Nothing-to-DBNull mapping,
                ' so null columns must already hold DBNull.Value.
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")

                ' Nullable order number field
                scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = drRow("OrderNumber")

                ' Nullable price field
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")

                ' Foreign keys
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")

                ' Nullable tax rate field
                scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = drRow("TaxRate")

                ' Other fields
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' The row count is ignored. An exception here skips the identity read, so
                ' drRow("ID") keeps whatever it held before.
                scCommand.ExecuteNonQuery()

            End Using

            ' Runs in the same session as the INSERT; a command on any other connection would not
            ' see this identity value.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' Unlike the Function overload, the scalar is stored without CInt, so the row
                ' receives the value exactly as ExecuteScalar returns it, DBNull included.
                drRow("ID") = scCommand.ExecuteScalar()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged, so a failure partway through can leave the
            ' row's ID unassigned.
            Throw
        Catch ex As Exception
            ' This message prefix names InsertAutoKeys, so log entries separate this path from the
            ' other insert methods.
            Throw New ApplicationException( _
                    "clsDbWorksheet_PurchaseOrder.InsertAutoKeys: Error inserting record to table ""Worksheet_PurchaseOrder"": " & _
                    ex.Message, _
                    ex _
                    )
        End Try

    End Sub


    Friend Shared Sub InsertManualKeys( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal drRow As clsDrWorksheet_PurchaseOrder _
            )

        Try
            ' This SQL text matches the non-transactional overload word for word, so a change to
            ' one must be copied to the other.
            Dim strInsertSQL As String = "INSERT INTO [Worksheet_PurchaseOrder] " & _
                    "([ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], " & _
                    "[OrderNumber], [Price], [StoreID], [TaxRate], [SyncGuid]) " & _
                "VALUES (@ID, @WorksheetID, @ItemDescription, @QuantityOrdered, @ItemID, @DetailID, " & _
                    "@OrderNumber, @Price, @StoreID, @TaxRate, @SyncGuid)"

            ' Passing stTransaction lets this command run on a connection that holds a pending
            ' transaction, which the overload without a transaction cannot do.
            Using scCommand As New SqlCommand(strInsertSQL, scConnection, stTransaction)

                ' Primary key
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")

                ' Foreign keys
                scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = drRow("WorksheetID")

                ' Nullable item description field
                scCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = drRow("ItemDescription")

                ' Nullable quantity ordered field
                scCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = drRow("QuantityOrdered")

                ' Foreign keys
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                ' Both keys are passed exactly as the row returns them, NULL included, with no
                ' check against other tables.
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")

                ' Nullable order number field
                scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = drRow("OrderNumber")

                ' Nullable price field
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")

                ' Foreign keys
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")

                ' Nullable tax rate field
                scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = drRow("TaxRate")

                ' Other fields
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' A rejected ID or a failed conversion throws here and is wrapped below. The row
                ' itself is not changed.
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Same wrapping as the other inserts; the original exception is kept as
            ' InnerException.
            Throw New ApplicationException( _
                    "clsDbWorksheet_PurchaseOrder.Insert: Error inserting record to table ""Worksheet_PurchaseOrder"": " & _
                    ex.Message, _
                    ex _
                    )
        End Try

    End Sub

#End Region

#Region " Update Table "

    ''' <summary>
    ''' Updates one record by ID from separate arguments on a new connection of its own. It
    ''' therefore belongs to no caller transaction and commits by itself. Every column apart from ID
    ''' is overwritten, so a Nothing argument sets that column to NULL instead of leaving it as it
    ''' was. The ParamArray overload changes only chosen columns.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal intID As Integer, _
            ByVal intWorksheetID As Integer?, _
            ByVal strItemDescription As String, _
            ByVal dblQuantityOrdered As Double?, _
            ByVal intItemID As Integer?, _
            ByVal intDetailID As Integer?, _
            ByVal strOrderNumber As String, _
            ByVal decPrice As Decimal?, _
            ByVal intStoreID As Integer?, _
            ByVal dblTaxRate As Double?, _
            ByVal guidSyncGuid As Guid _
            )

        Try
            ' The WHERE clause matches on ID alone. If no row has that ID, zero rows change and no
            ' error is raised.
            Dim strUpdateSQL As String = "UPDATE [Worksheet_PurchaseOrder] " & _
                "SET [WorksheetID] = @WorksheetID, " & _
                    "[ItemDescription] = @ItemDescription, " & _
                    "[QuantityOrdered] = @QuantityOrdered, " & _
                    "[ItemID] = @ItemID, " & _
                    "[DetailID] = @DetailID, " & _
                    "[OrderNumber] = @OrderNumber, " & _
                    "[Price] = @Price, " & _
                    "[StoreID] = @StoreID, " & _
                    "[TaxRate] = @TaxRate, " & _
                    "[SyncGuid] = @SyncGuid " & _
                "WHERE [ID] = @ID"

            ' A new connection is built for each call, and Using disposes it even when an
            ' exception is thrown partway through.
            Using scConnection As New SqlConnection(g_strConnectionString)

                ' Errors from opening the connection, such as an unreachable server, are wrapped
                ' the same way as errors from the statement.
                scConnection.Open()

                ' No transaction is attached, so the UPDATE commits on its own as soon as it runs.
                Using scCommand As New SqlCommand(strUpdateSQL, scConnection)

                    ' Primary key
                    scCommand.Parameters.Add( _
                            "@ID", SqlDbType.Int _
                            ).Value = intID

                    ' Nullable foreign key

                    If (intWorksheetID.HasValue) Then
                        scCommand.Parameters.Add( _
                                "@WorksheetID", SqlDbType.Int _
                                ).Value = intWorksheetID
                    Else
                        scCommand.Parameters.Add( _
                                "@WorksheetID", SqlDbType.Int _
                                ).Value = DBNull.Value
                    End If

                    ' Nullable item description field

                    If (strItemDescription IsNot Nothing) Then
                        ' An argument that is Nothing clears ItemDescription to NULL; this method
                        ' has no way to say "leave unchanged".
                        scCommand.Parameters.Add( _
                                "@ItemDescription", SqlDbType.NVarChar _
                                ).Value = strItemDescription
                    Else
                        scCommand.Parameters.Add( _
                                "@ItemDescription", SqlDbType.NVarChar _
                                ).Value = DBNull.Value
                    End If

                    ' Nullable quantity ordered field

                    If (dblQuantityOrdered.HasValue) Then
                        scCommand.Parameters.Add( _
                                "@QuantityOrdered", SqlDbType.Float _
                                ).Value = dblQuantityOrdered
                    Else
                        scCommand.Parameters.Add( _
                                "@QuantityOrdered", SqlDbType.Float _
                                ).Value = DBNull.Value
                    End If

                    ' Nullable foreign keys

                    If (intItemID.HasValue) Then
                        scCommand.Parameters.Add( _
                                "@ItemID", SqlDbType.Int _
                                ).Value = intItemID
                    Else
                        scCommand.Parameters.Add( _
                                "@ItemID", SqlDbType.Int _
                                ).Value = DBNull.Value
                    End If

                    If (intDetailID.HasValue) Then
                        scCommand.Parameters.Add( _
                                "@DetailID", SqlDbType.Int _
                                ).Value = intDetailID
                    Else
                        scCommand.Parameters.Add( _
                                "@DetailID", SqlDbType.Int _
                                ).Value = DBNull.Value
                    End If

                    ' Nullable order number field
                    scCommand.Parameters.Add( _
                            "@OrderNumber", SqlDbType.NVarChar _
                            ).Value = If(strOrderNumber, CObj(DBNull.Value))

                    ' Nullable price field

                    If (decPrice.HasValue) Then
                        scCommand.Parameters.Add( _
                                "@Price", SqlDbType.Money _
                                ).Value = decPrice
                    Else
                        scCommand.Parameters.Add( _
                                "@Price", SqlDbType.Money _
                                ).Value = DBNull.Value
                    End If

                    ' Nullable foreign key

                    If (intStoreID.HasValue) Then
                        scCommand.Parameters.Add( _
                                "@StoreID", SqlDbType.Int _
                                ).Value = intStoreID
                    Else
                        scCommand.Parameters.Add( _
                                "@StoreID", SqlDbType.Int _
                                ).Value = DBNull.Value
                    End If

                    ' Nullable tax rate field

                    If (dblTaxRate.HasValue) Then
                        scCommand.Parameters.Add( _
                                "@TaxRate", SqlDbType.Float _
                                ).Value = dblTaxRate
                    Else
                        scCommand.Parameters.Add( _
                                "@TaxRate", SqlDbType.Float _
                                ).Value = DBNull.Value
                    End If

                    ' Other fields
                    scCommand.Parameters.Add( _
                            "@SyncGuid", SqlDbType.UniqueIdentifier _
                            ).Value = guidSyncGuid

                    ' The count of affected rows is discarded, so the caller cannot tell an update
                    ' from a miss on ID.
                    scCommand.ExecuteNonQuery()

                End Using

                scConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped.
            Throw
        Catch ex As Exception
            ' The message prefix says Update, and the original exception, including any
            ' SqlException, is kept as InnerException.
            Throw New ApplicationException( _
                    "clsDbWorksheet_PurchaseOrder.Update: Error updating record in table ""Worksheet_PurchaseOrder"": " & _
                    ex.Message, _
                    ex _
                    )
        End Try

    End Sub


    ''' <summary>
    ''' Writes every column of the row back to the record whose ID is drRow("ID"), on a connection
    ''' of its own. The row must carry the key of an existing record, for example one that
    ''' InsertAutoKeys has written back. All values go through unchanged, so null columns must
    ''' already be DBNull.Value.
    ''' </summary>
    Friend Shared Sub Update(ByVal drRow As clsDrWorksheet_PurchaseOrder)

        Try
            ' Same SQL as the argument-based overload; keep the two in step when columns change.
            Dim strUpdateSQL As String = "UPDATE [Worksheet_PurchaseOrder] " & _
                "SET [WorksheetID] = @WorksheetID, " & _
                    "[ItemDescription] = @ItemDescription, " & _
                    "[QuantityOrdered] = @QuantityOrdered, " & _
                    "[ItemID] = @ItemID, " & _
                    "[DetailID] = @DetailID, " & _
                    "[OrderNumber] = @OrderNumber, " & _
                    "[Price] = @Price, " & _
                    "[StoreID] = @StoreID, " & _
                    "[TaxRate] = @TaxRate, " & _
                    "[SyncGuid] = @SyncGuid " & _
                "WHERE [ID] = @ID"

            ' Opens a connection of its own, so this update is not part of any transaction the
            ' caller has open elsewhere.
            Using scConnection As New SqlConnection(g_strConnectionString)

                scConnection.Open()

                Using scCommand As New SqlCommand(strUpdateSQL, scConnection)

                    ' Primary key
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")

                    ' Foreign keys
                    scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = drRow("WorksheetID")

                    ' Nullable item description field
                    scCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = drRow("ItemDescription")

                    ' Nullable quantity ordered field
                    scCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = drRow("QuantityOrdered")

                    ' Foreign keys
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")

                    ' Nullable order number field
                    scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = drRow("OrderNumber")

                    ' Nullable price field
                    scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")

                    ' Foreign keys
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")

                    ' Nullable tax rate field
                    scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = drRow("TaxRate")

                    ' Other fields
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                    ' A mismatched ID leaves zero rows affected, and this is not reported.
                    scCommand.ExecuteNonQuery()

                End Using

                scConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped.
            Throw
        Catch ex As Exception
            ' Wrapping the error keeps the inner SqlException reachable through InnerException.
            Throw New ApplicationException( _
                    "clsDbWorksheet_PurchaseOrder.Update: Error updating record in table ""Worksheet_PurchaseOrder"": " & _
                    ex.Message, _
                    ex _
                    )
        End Try

    End Sub


    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Dim strUpdateSQL As String

        ' Gathers one "[Column] = @Column" fragment per parameter, in the order the caller
        ' supplied them.
        Dim strSetStatement As New List(Of String)

        Try
            For Each spParam As SqlParameter In aspParams

                ' This check runs before any connection is opened, so a malformed name costs no
                ' round trip to the server.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This exception is caught by the general handler below and wrapped again, so
                    ' callers see it as the InnerException of an Update error.
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' For example, "@Price" gives "[Price] = @Price". TrimStart removes the leading
                ' "@" to form the column name, and the name with its "@" stays as the placeholder.
                strSetStatement.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & _
                                    spParam.ParameterName)
            Next

            ' With @Price and @TaxRate this builds "UPDATE [Worksheet_PurchaseOrder] SET [Price] =
            ' @Price, [TaxRate] = @TaxRate WHERE [ID] = @ID". With no parameters the SET list is
            ' empty, the server rejects the statement, and that error is wrapped below.
            strUpdateSQL = "UPDATE [Worksheet_PurchaseOrder] SET " & _
                    String.Join(", ", strSetStatement.ToArray()) & _
                    " WHERE [ID] = @ID"

            Using scConnection As New SqlConnection(g_strConnectionString)

                scConnection.Open()

                Using scCommand As New SqlCommand(strUpdateSQL, scConnection)

                    ' @ID comes from intID, so callers supply only the columns they want to
                    ' change.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' AddRange attaches the caller's own SqlParameter objects. ADO.NET lets a
                    ' parameter belong to only one collection, so each call needs new parameter
                    ' objects instead of ones already used on another command.
                    scCommand.Parameters.AddRange(aspParams)

                    ' The affected-row count is not checked; an ID that does not exist changes
                    ' nothing and raises no error.
                    scCommand.ExecuteNonQuery()

                End Using

                scConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped.
            Throw
        Catch ex As Exception
            ' Both the name-check failure above and any database error end up here, each kept as
            ' the InnerException of this Update error.
            Throw New ApplicationException( _
                "clsDbWorksheet_PurchaseOrder.Update: Error updating record in table ""Worksheet_PurchaseOrder"": " & _
                ex.Message, _
                ex _
                )
        End Try

    End Sub

#End Region

End Class
