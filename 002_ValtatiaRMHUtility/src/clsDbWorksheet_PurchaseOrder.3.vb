Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbWorksheet_PurchaseOrder

#Region " Public Shared Methods "

#Region " Update Methods "

    ''' <summary>
    ''' Writes every column except ID and DBTimeStamp for the row whose ID is intID. scConnection
    ''' must already be open, and this method neither opens nor closes it. Use the overloads taking
    ''' a SqlTransaction whenever the connection has an open transaction.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intWorksheetID As Integer?, ByVal strItemDescription As String, ByVal dblQuantityOrdered As Double?, ByVal intItemID As Integer?, ByVal intDetailID As Integer?, ByVal strOrderNumber As String, ByVal decPrice As Decimal?, ByVal intStoreID As Integer?, ByVal dblTaxRate As Double?, ByVal guidSyncGuid As Guid)

        ' DBTimeStamp is read by the SELECT methods, but no Update sets it or tests it in its
        ' WHERE. An update overwrites the row by ID whatever changed since it was read.
        Const strUPDATE_COMMAND As String = "UPDATE [Worksheet_PurchaseOrder] " &
                                            "SET [WorksheetID] = @WorksheetID, " &
                                            "[ItemDescription] = @ItemDescription, " &
                                            "[QuantityOrdered] = @QuantityOrdered, " &
                                            "[ItemID] = @ItemID, " &
                                            "[DetailID] = @DetailID, " &
                                            "[OrderNumber] = @OrderNumber, " &
                                            "[Price] = @Price, " &
                                            "[StoreID] = @StoreID, " &
                                            "[TaxRate] = @TaxRate, " &
                                            "[SyncGuid] = @SyncGuid " &
                                            "WHERE [ID] = @ID"

        ' Parameter building and ExecuteNonQuery both sit inside this Try. A failure at any step,
        ' including a connection that is Nothing or not yet open, reaches the caller as the
        ' wrapped ApplicationException below rather than as a raw ADO.NET exception.
        Try

            ' Disposing the command at End Using releases only the command. scConnection stays
            ' open for whatever the caller runs next on it.
            Using scCommand As New SqlCommand(strUPDATE_COMMAND, scConnection)

                ' @ID has no null branch because intID is a plain Integer. It only picks the row
                ' in the WHERE and is never written to any column.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' A parameter whose Value is Nothing is reported as not supplied. Each empty
                ' nullable argument is therefore sent as DBNull.Value, which stores SQL NULL.
                If intWorksheetID Is Nothing Then
                    scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = DBNull.Value
                Else
                    ' Assigning a filled Integer? to Value boxes the underlying Integer, so for an
                    ' argument of 12 the parameter holds the integer 12, not a Nullable wrapper.
                    scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = intWorksheetID
                End If
                If strItemDescription Is Nothing Then
                    ' Only Nothing becomes NULL here. An empty string "" is not Nothing, so it
                    ' takes the Else branch and is stored as an empty string.
                    scCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    ' No Size is set on the NVarChar parameter, so SqlClient sizes it from the
                    ' string being sent on each call.
                    scCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = strItemDescription
                End If
                If dblQuantityOrdered Is Nothing Then
                    ' Float is the SQL Server type that holds a .NET Double, so a quantity such as
                    ' 2.5 goes through without conversion to another numeric type.
                    scCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = dblQuantityOrdered
                End If
                If intItemID Is Nothing Then
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                End If
                If intDetailID Is Nothing Then
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                End If
                If strOrderNumber Is Nothing Then
                    scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = strOrderNumber
                End If
                If decPrice Is Nothing Then
                    scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = DBNull.Value
                Else
                    ' Price is the only Decimal argument and is sent as Money, the SQL Server type
                    ' with four decimal places, so a value such as 12.3456 fits it as given.
                    scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                End If
                If intStoreID Is Nothing Then
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                End If
                If dblTaxRate Is Nothing Then
                    scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                End If
                ' guidSyncGuid is a non-nullable Guid, so this overload always writes SyncGuid
                ' from its argument and has no way to set it to NULL.
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' The affected-row count is discarded, so an ID that matches no row updates
                ' nothing and raises no error.
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            ' ThreadAbortException is rethrown unchanged so an abort is not hidden inside the
            ' ApplicationException wrapper below.
            Throw

        Catch ex As Exception

            ' Every other failure, including SqlException, is wrapped with the method and table
            ' name, and the original is kept as InnerException.
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Update: Error updating record in table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Copies all columns from drRow by column name, reading its current values. A DBNull in the
    ''' row goes through as SQL NULL with no conversion. The WHERE uses the row's own ID column.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal drRow As clsDrWorksheet_PurchaseOrder)

        ' Each Update overload and each SELECT below holds its own copy of the column list. A
        ' column added to Worksheet_PurchaseOrder has to be added to every copy, or it is left
        ' unwritten by that overload or unread by that query.
        Const strUPDATE_COMMAND As String = "UPDATE [Worksheet_PurchaseOrder] " &
                                            "SET [WorksheetID] = @WorksheetID, " &
                                            "[ItemDescription] = @ItemDescription, " &
                                            "[QuantityOrdered] = @QuantityOrdered, " &
                                            "[ItemID] = @ItemID, " &
                                            "[DetailID] = @DetailID, " &
                                            "[OrderNumber] = @OrderNumber, " &
                                            "[Price] = @Price, " &
                                            "[StoreID] = @StoreID, " &
                                            "[TaxRate] = @TaxRate, " &
                                            "[SyncGuid] = @SyncGuid " &
                                            "WHERE [ID] = @ID"

        ' Reading drRow happens inside this Try, so a drRow of Nothing, or any exception raised
        ' while reading a column from it, surfaces as the same wrapped ApplicationException as a
        ' database failure.
        Try

            Using scCommand As New SqlCommand(strUPDATE_COMMAND, scConnection)

                ' The key comes from the row itself, so a row obtained from GetDataRow(7) and then
                ' edited is written back to the record with ID 7.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = drRow("WorksheetID")
                scCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = drRow("ItemDescription")
                scCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = drRow("QuantityOrdered")
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
                scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = drRow("OrderNumber")
                ' The row's Price object is handed to a Money parameter as it is. Any conversion
                ' SqlClient needs happens when the command executes, so a value that cannot
                ' convert fails at ExecuteNonQuery and is wrapped below.
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = drRow("TaxRate")
                ' Unlike the Guid argument of the field overload, the row can hold DBNull for
                ' SyncGuid, so this overload can write NULL into that column.
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Update: Error updating record in table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)

        End Try

    End Sub

    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        ' The statement is assembled at run time from the parameter names, so here it is a local
        ' variable rather than a Const as in the fixed-column overloads.
        Dim strUPDATE_COMMAND As String
        ' Collects one "[Column] = @Column" fragment per parameter, kept in the order the caller
        ' passed the parameters.
        Dim alstSetParams As New List(Of String)

        Try

            ' An empty aspParams leaves the list empty, so the statement becomes SET followed
            ' directly by WHERE. SQL Server rejects that, and the caller receives the error
            ' wrapped in ApplicationException with nothing written.
            For Each spParam As SqlParameter In aspParams

                ' This check runs for every parameter before any SQL is sent, so one bad name
                ' stops the whole update with nothing written. The ApplicationException thrown
                ' here is caught by the general Catch below and wrapped a second time, so its
                ' message reaches the caller as the InnerException.
                If Not spParam.ParameterName.StartsWith("@") Then

                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                End If

                ' TrimStart drops only the leading '@', so "@TaxRate" maps to column TaxRate. The
                ' rest of the name must match a column of Worksheet_PurchaseOrder exactly, or SQL
                ' Server rejects the statement.
                alstSetParams.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)

            Next

            ' String.Join puts ", " only between fragments, so a single parameter gives SET
            ' [Price] = @Price WHERE [ID] = @ID with no trailing comma.
            strUPDATE_COMMAND = "UPDATE [Worksheet_PurchaseOrder] " &
                                "SET " & String.Join(", ", alstSetParams.ToArray) & " " &
                                "WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strUPDATE_COMMAND, scConnection)

                ' The key always arrives through intID and this parameter. If a caller also passed
                ' @ID in aspParams, the SET list would gain an [ID] = @ID assignment as well.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' AddRange attaches the caller's own SqlParameter objects. ADO.NET rejects a
                ' parameter already held by another command's collection, so pass new parameters
                ' on each call.
                scCommand.Parameters.AddRange(aspParams)

                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Update: Error updating record in table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Same as the overload without a transaction, except that the command joins stTransaction. The
    ''' change then commits or rolls back with it.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal intWorksheetID As Integer?, ByVal strItemDescription As String, ByVal dblQuantityOrdered As Double?, ByVal intItemID As Integer?, ByVal intDetailID As Integer?, ByVal strOrderNumber As String, ByVal decPrice As Decimal?, ByVal intStoreID As Integer?, ByVal dblTaxRate As Double?, ByVal guidSyncGuid As Guid)

        ' This overload matches the first field-by-field Update except for the transaction passed
        ' to SqlCommand. Changes to columns or to the Nothing-to-DBNull handling have to be made
        ' in both.
        Const strUPDATE_COMMAND As String = "UPDATE [Worksheet_PurchaseOrder] " &
                                            "SET [WorksheetID] = @WorksheetID, " &
                                            "[ItemDescription] = @ItemDescription, " &
                                            "[QuantityOrdered] = @QuantityOrdered, " &
                                            "[ItemID] = @ItemID, " &
                                            "[DetailID] = @DetailID, " &
                                            "[OrderNumber] = @OrderNumber, " &
                                            "[Price] = @Price, " &
                                            "[StoreID] = @StoreID, " &
                                            "[TaxRate] = @TaxRate, " &
                                            "[SyncGuid] = @SyncGuid " &
                                            "WHERE [ID] = @ID"

        Try

            ' A command on a connection with a pending local transaction must carry that
            ' transaction, or SqlCommand refuses to execute. stTransaction must belong to
            ' scConnection.
            Using scCommand As New SqlCommand(strUPDATE_COMMAND, scConnection, stTransaction)

                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                If intWorksheetID Is Nothing Then
                    scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = intWorksheetID
                End If
                If strItemDescription Is Nothing Then
                    scCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = strItemDescription
                End If
                If dblQuantityOrdered Is Nothing Then
                    scCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = dblQuantityOrdered
                End If
                If intItemID Is Nothing Then
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                End If
                If intDetailID Is Nothing Then
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                End If
                If strOrderNumber Is Nothing Then
                    scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = strOrderNumber
                End If
                If decPrice Is Nothing Then
                    scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                End If
                If intStoreID Is Nothing Then
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                End If
                If dblTaxRate Is Nothing Then
                    scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                End If
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' If the database rejects the update, the SqlException is wrapped below, but this
                ' method neither commits nor rolls back stTransaction. What happens to the
                ' transaction is left to the caller.
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Update: Error updating record in table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Same as the row overload without a transaction, except that the command joins stTransaction.
    ''' The row's values are sent as they stand.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal drRow As clsDrWorksheet_PurchaseOrder)

        Const strUPDATE_COMMAND As String = "UPDATE [Worksheet_PurchaseOrder] " &
                                            "SET [WorksheetID] = @WorksheetID, " &
                                            "[ItemDescription] = @ItemDescription, " &
                                            "[QuantityOrdered] = @QuantityOrdered, " &
                                            "[ItemID] = @ItemID, " &
                                            "[DetailID] = @DetailID, " &
                                            "[OrderNumber] = @OrderNumber, " &
                                            "[Price] = @Price, " &
                                            "[StoreID] = @StoreID, " &
                                            "[TaxRate] = @TaxRate, " &
                                            "[SyncGuid] = @SyncGuid " &
                                            "WHERE [ID] = @ID"

        Try

            Using scCommand As New SqlCommand(strUPDATE_COMMAND, scConnection, stTransaction)

                ' drRow is only read in this method. Nothing in the row is changed after a
                ' successful write.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = drRow("WorksheetID")
                scCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = drRow("ItemDescription")
                scCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = drRow("QuantityOrdered")
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
                scCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = drRow("OrderNumber")
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = drRow("TaxRate")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Update: Error updating record in table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Same column-from-name rules as the overload without a transaction. The command joins
    ''' stTransaction, so the partial update commits or rolls back with it.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Dim strUPDATE_COMMAND As String
        Dim alstSetParams As New List(Of String)

        Try

            ' Names are checked and SET fragments built the same way as in the non-transaction
            ' overload. No SQL reaches the transaction until every name has passed the '@' check.
            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then

                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                End If

                ' TrimStart removes only leading '@' characters, while the GetDataRow filters use
                ' Trim, which removes them at both ends. For a name such as "@Price" both give
                ' Price.
                alstSetParams.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)

            Next

            strUPDATE_COMMAND = "UPDATE [Worksheet_PurchaseOrder] " &
                                "SET " & String.Join(", ", alstSetParams.ToArray) & " " &
                                "WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strUPDATE_COMMAND, scConnection, stTransaction)

                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.AddRange(aspParams)

                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Update: Error updating record in table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)

        End Try

    End Sub

#End Region

#Region " GetDataRow Methods "

    ''' <summary>
    ''' Returns the first row of the whole table, or Nothing when the table is empty. The query has
    ''' no ORDER BY, so SQL Server does not guarantee which row comes first.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrWorksheet_PurchaseOrder

        ' Stays Nothing unless Fill returns at least one row. This is how an empty table yields
        ' Nothing.
        Dim drReturn As clsDrWorksheet_PurchaseOrder = Nothing

        ' The statement has no WHERE or TOP, so every record of the table is read into memory even
        ' though only the first is kept. The cost grows with the table size.
        Const strSELECT_COMMAND As String = "SELECT [ID], " &
                                            "[WorksheetID], " &
                                            "[ItemDescription], " &
                                            "[QuantityOrdered], " &
                                            "[ItemID], " &
                                            "[DetailID], " &
                                            "[OrderNumber], " &
                                            "[Price], " &
                                            "[StoreID], " &
                                            "[TaxRate], " &
                                            "[DBTimeStamp], " &
                                            "[SyncGuid] " &
                                            "FROM [Worksheet_PurchaseOrder]"

        Try

            ' Each read opens its own connection from mdlDeclaration.g_strConnectionString, so
            ' reads never take part in a caller's transaction.
            Using scConnection As New SqlConnection(mdlDeclaration.g_strConnectionString)

                ' SqlDataAdapter.Fill leaves a connection it finds open as it is. Only this Using
                ' block therefore decides when the connection closes.
                scConnection.Open()


                Using scCommand As New SqlCommand(strSELECT_COMMAND, scConnection)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        Using dtTable As New clsDtWorksheet_PurchaseOrder

                            ' Fill adds one row to dtTable per record returned, matching result
                            ' columns to the table's columns by name. The data is copied into
                            ' memory before the reader is closed.
                            sdaAdapter.Fill(dtTable)

                            If dtTable.Rows.Count > 0 Then

                                ' The row is handed out after dtTable is disposed at End Using.
                                ' The row keeps its reference to that table.
                                drReturn = dtTable.Rows(0)

                            End If

                        End Using

                    End Using

                End Using

                ' Close runs only on success. When Fill throws, End Using still disposes and
                ' closes the connection before the outer Catch runs.
                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataRow: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)

        End Try

        ' Exceptions never leave this method as Nothing; they are always thrown, wrapped or as
        ' ThreadAbortException. A returned Nothing therefore means only that the table had no
        ' rows.
        Return drReturn

    End Function

    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrWorksheet_PurchaseOrder

        Dim drReturn As clsDrWorksheet_PurchaseOrder = Nothing
        Dim strSELECT_COMMAND As String

        Try

            ' Holds one equality test per parameter. The tests are joined with AND below, so a row
            ' must satisfy all of them to match.
            Dim alstWhereParams As New List(Of String)

            strSELECT_COMMAND = "SELECT [ID], " &
                                "[WorksheetID], " &
                                "[ItemDescription], " &
                                "[QuantityOrdered], " &
                                "[ItemID], " &
                                "[DetailID], " &
                                "[OrderNumber], " &
                                "[Price], " &
                                "[StoreID], " &
                                "[TaxRate], " &
                                "[DBTimeStamp], " &
                                "[SyncGuid] " &
                                "FROM [Worksheet_PurchaseOrder]"

            ' Validation and WHERE building finish before any connection is opened, so a bad
            ' parameter name fails without contacting the database.
            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then

                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                End If

                ' Trim removes '@' at both ends of the name, so "@ItemID" maps to column ItemID. A
                ' parameter whose value is DBNull is compared with '=', and under SQL Server's
                ' default ANSI_NULLS ON it matches no row.
                alstWhereParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            ' With an empty array the WHERE is left off, and the result is the first row of the
            ' whole table, as from the parameterless overload.
            If alstWhereParams.Count > 0 Then

                ' Join here is the Visual Basic runtime's string join. " AND " makes the filter a
                ' conjunction, and no call can express OR between columns.
                strSELECT_COMMAND &= " WHERE " & Join(alstWhereParams.ToArray, " AND ")

            End If

            Using scConnection As New SqlConnection(mdlDeclaration.g_strConnectionString)

                scConnection.Open()

                Using scCommand As New SqlCommand(strSELECT_COMMAND, scConnection)

                    ' SqlClient binds parameters by name, so their order in aspParams does not
                    ' have to match the order of the WHERE tests. The same one-use rule for
                    ' parameter objects applies as in Update.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        Using dtTable As New clsDtWorksheet_PurchaseOrder

                            sdaAdapter.Fill(dtTable)

                            If dtTable.Rows.Count > 0 Then

                                ' When several rows match, only one is kept. Which row comes first
                                ' is not fixed because the statement has no ORDER BY.
                                drReturn = dtTable.Rows(0)

                            End If


                        End Using

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataRow: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)

        End Try

        Return drReturn

    End Function

    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrWorksheet_PurchaseOrder

        Dim drReturn As clsDrWorksheet_PurchaseOrder = Nothing
        Dim strSELECT_COMMAND As String

        Try

            Dim alstWhereParams As New List(Of String)

            strSELECT_COMMAND = "SELECT [ID], " &
                                "[WorksheetID], " &
                                "[ItemDescription], " &
                                "[QuantityOrdered], " &
                                "[ItemID], " &
                                "[DetailID], " &
                                "[OrderNumber], " &
                                "[Price], " &
                                "[StoreID], " &
                                "[TaxRate], " &
                                "[DBTimeStamp], " &
                                "[SyncGuid] " &
                                "FROM [Worksheet_PurchaseOrder]"

            ' Each parameter picks its operator independently of the others, so LIKE and '=' tests
            ' can be mixed in one call and are joined with AND.
            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then

                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                End If

                ' The test reads the parameter's Value, so DBNull and numeric values still use
                ' '='.
                If TypeOf spParam.Value Is String Then

                    ' Strings always go through LIKE, even without '%'. Any '_', '%' or '[' inside
                    ' the value acts as a pattern character, so a value "A_1" also matches "AB1".
                    alstWhereParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

                Else

                    alstWhereParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

                End If

            Next

            If alstWhereParams.Count > 0 Then

                strSELECT_COMMAND &= " WHERE " & Join(alstWhereParams.ToArray, " AND ")

            End If

            Using scConnection As New SqlConnection(mdlDeclaration.g_strConnectionString)

                scConnection.Open()

                Using scCommand As New SqlCommand(strSELECT_COMMAND, scConnection)

                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        Using dtTable As New clsDtWorksheet_PurchaseOrder

                            sdaAdapter.Fill(dtTable)

                            ' Count is zero when no row fits every pattern and equality test,
                            ' leaving drReturn as Nothing.
                            If dtTable.Rows.Count > 0 Then

                                drReturn = dtTable.Rows(0)

                            End If


                        End Using

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataRow: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)

        End Try

        Return drReturn

    End Function

    ''' <summary>
    ''' Reads the line with this ID, and returns Nothing when no row has it.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrWorksheet_PurchaseOrder

        Dim drReturn As clsDrWorksheet_PurchaseOrder = Nothing

        ' The ID travels as a parameter, so the statement text is the same on every call and only
        ' the bound value changes.
        Const strSELECT_COMMAND As String = "SELECT [ID], " &
                                            "[WorksheetID], " &
                                            "[ItemDescription], " &
                                            "[QuantityOrdered], " &
                                            "[ItemID], " &
                                            "[DetailID], " &
                                            "[OrderNumber], " &
                                            "[Price], " &
                                            "[StoreID], " &
                                            "[TaxRate], " &
                                            "[DBTimeStamp], " &
                                            "[SyncGuid] " &
                                            "FROM [Worksheet_PurchaseOrder] " &
                                            "WHERE [ID] = @ID"

        Try

            Using scConnection As New SqlConnection(mdlDeclaration.g_strConnectionString)

                scConnection.Open()


                Using scCommand As New SqlCommand(strSELECT_COMMAND, scConnection)

                    ' AddWithValue infers SqlDbType.Int from the Integer argument, which matches
                    ' the typed @ID used by the Update methods.
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        Using dtTable As New clsDtWorksheet_PurchaseOrder

                            sdaAdapter.Fill(dtTable)

                            If dtTable.Rows.Count > 0 Then

                                ' The first row Fill returned for this ID is handed back. The call
                                ' opens and closes its own connection, so a row changed inside a
                                ' caller's uncommitted transaction is read from outside that
                                ' transaction.
                                drReturn = dtTable.Rows(0)

                            End If

                        End Using

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataRow: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)

        End Try

        Return drReturn

    End Function

#End Region

#Region " GetDataTable Methods "

    ''' <summary>
    ''' Returns the whole table, which is empty when there are no rows. Unlike the GetDataRow
    ''' methods, this method does not dispose the table, so the caller owns it.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtWorksheet_PurchaseOrder

        ' Assigned only inside the adapter block, just before Fill. The Return below is reached
        ' only after Fill has completed.
        Dim dtReturn As clsDtWorksheet_PurchaseOrder

        Const strSELECT_COMMAND As String = "SELECT [ID], " &
                                            "[WorksheetID], " &
                                            "[ItemDescription], " &
                                            "[QuantityOrdered], " &
                                            "[ItemID], " &
                                            "[DetailID], " &
                                            "[OrderNumber], " &
                                            "[Price], " &
                                            "[StoreID], " &
                                            "[TaxRate], " &
                                            "[DBTimeStamp], " &
                                            "[SyncGuid] " &
                                            "FROM [Worksheet_PurchaseOrder]"

        Try

            Using scConnection As New SqlConnection(g_strConnectionString)

                scConnection.Open()

                Using scCommand As New SqlCommand(strSELECT_COMMAND, scConnection)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        ' The table is created only after the connection opens. An exception
                        ' before Fill completes leaves nothing returned, because it is wrapped and
                        ' rethrown.
                        dtReturn = New clsDtWorksheet_PurchaseOrder

                        ' Every record is loaded in one call, so memory and time grow with the
                        ' table size. The rows arrive in no guaranteed order because the statement
                        ' has no ORDER BY.
                        sdaAdapter.Fill(dtReturn)

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataTable: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)

        End Try

        ' The table is returned after its connection has closed. Its rows stay usable because Fill
        ' already copied the data into memory.
        Return dtReturn

    End Function

#End Region

#End Region

End Class
