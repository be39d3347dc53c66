' Reads and writes rows of the SupplierList table through parameterized SQL commands, converting
' between the table's columns and either plain .NET values or a clsDrSupplierList row. Overloads
' that take no connection open their own connection from g_strConnectionString and close it when
' they finish. Overloads that take a connection, or a connection and a transaction, run on the
' caller's objects and leave opening, committing and closing to the caller. Every method rethrows
' ThreadAbortException as it is and wraps any other error in an ApplicationException that names
' the table and keeps the original as its inner exception. The select methods return only the
' first row their query yields, or Nothing.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSupplierList

#Region " Partial Class. Insert, Update, Delete command methods. "

    ''' <summary>
    ''' Inserts one row with its ID supplied by the caller rather than generated, so the caller must
    ''' choose an ID that is not already in the table. The command runs on the caller's open
    ''' connection inside the caller's transaction, so nothing is committed here and the caller
    ''' decides whether the insert is kept or rolled back.
    ''' </summary>
    Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal drRow As clsDrSupplierList)

        '   Manual insert for primary keys and (potentially) other columns where need to be handled.

        Try
            ' DBTimeStamp is left out of the column list, although GetDataRow selects it. The
            ' INSERT names nine columns, and each needs a matching parameter below, so a column
            ' added here must also be added to the VALUES list and the parameter list.
            Dim strCommand As String = "INSERT INTO [SupplierList] ([MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [TaxRate], [SyncGuid]) VALUES (@MinimumOrder, @ID, @ItemID, @SupplierID, @Cost, @ReorderNumber, @MasterPackQuantity, @TaxRate, @SyncGuid)"
            ' Passing stTransaction is required when the connection has an open transaction,
            ' because SqlClient will not run a command on such a connection unless the command is
            ' enlisted in that transaction.
            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                ' Each value is read from the row by column name and passed on as an object, so a
                ' DBNull in the row reaches the database as NULL and is not turned into zero or an
                ' empty string.
                scCommand.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = drRow("MinimumOrder")
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = drRow("SupplierID")
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
                ' NVarChar is given with no size, so SqlClient takes the parameter size from the
                ' length of the value sent.
                scCommand.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = drRow("ReorderNumber")
                scCommand.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = drRow("MasterPackQuantity")
                scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = drRow("TaxRate")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                ' The row count from ExecuteNonQuery is discarded. A duplicate key or any other
                ' rejected value surfaces only as an exception, which the handler below wraps.
                scCommand.ExecuteNonQuery()
            End Using  '   scCommand
        Catch ex As System.Threading.ThreadAbortException
            ' ThreadAbortException is rethrown before the general handler can see it, so a thread
            ' abort is not disguised as an ApplicationException.
            Throw
        Catch ex As Exception
            ' The message joins a fixed prefix with the inner message, and the original exception
            ' is kept as InnerException so the caller still has the SQL error details.
            Throw New ApplicationException("clsDbSupplierList.Insert: Error inserting record to table ""SupplierList"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sets every column except ID on the row whose ID equals intID, opening its own connection for
    ''' this one statement. Because the number of affected rows is never checked, an ID that matches
    ''' no row changes nothing and raises no error.
    ''' </summary>
    Friend Shared Sub Update(ByVal dblMinimumOrder As Double, ByVal intID As Integer, ByVal intItemID As Integer, ByVal intSupplierID As Integer, ByVal decCost As Decimal, ByVal strReorderNumber As String, ByVal intMasterPackQuantity As Integer, ByVal dblTaxRate As Double, ByVal guidSyncGuid As Guid)

        Try
            Dim strCommand As String = "UPDATE [SupplierList] SET [MinimumOrder] = @MinimumOrder, [ItemID] = @ItemID, [SupplierID] = @SupplierID, [Cost] = @Cost, [ReorderNumber] = @ReorderNumber, [MasterPackQuantity] = @MasterPackQuantity, [TaxRate] = @TaxRate, [SyncGuid] = @SyncGuid WHERE [ID] = @ID"
            ' This connection is created and disposed here, so the update commits as soon as it
            ' runs and cannot join any transaction the caller holds.
            Using scConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strCommand, scConnection)
                    ' @ID is added first even though it appears last in the SQL. SqlClient binds
                    ' parameters by name, so the order in which they are added does not matter.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = dblMinimumOrder
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                    ' SqlDbType.Money carries the Decimal value, so Cost is not passed through
                    ' floating point, unlike MinimumOrder and TaxRate, which go as Float.
                    scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                    scCommand.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = strReorderNumber
                    scCommand.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = intMasterPackQuantity
                    scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                    scCommand.ExecuteNonQuery()
                End Using  '   scCommand
                ' Close is explicit here, and leaving the Using block also disposes the
                ' connection, so it is released even when ExecuteNonQuery throws.
                scConnection.Close()
            End Using  '   scConnection
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplierList.Update: Error updating record in table ""SupplierList"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same UPDATE as the value-based overload but takes every value, including the key,
    ''' from drRow. The row's ID column picks the target row, so changing ID in the row targets a
    ''' different record and does not rename the key.
    ''' </summary>
    Friend Shared Sub Update(ByVal drRow As clsDrSupplierList)

        Try
            Dim strCommand As String = "UPDATE [SupplierList] SET [MinimumOrder] = @MinimumOrder, [ItemID] = @ItemID, [SupplierID] = @SupplierID, [Cost] = @Cost, [ReorderNumber] = @ReorderNumber, [MasterPackQuantity] = @MasterPackQuantity, [TaxRate] = @TaxRate, [SyncGuid] = @SyncGuid WHERE [ID] = @ID"
            Using scConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strCommand, scConnection)
                    ' Values read by column name fail when the row lacks that column. That failure
                    ' is caught and wrapped like any database error.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                    scCommand.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = drRow("MinimumOrder")
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                    scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = drRow("SupplierID")
                    scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
                    scCommand.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = drRow("ReorderNumber")
                    scCommand.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = drRow("MasterPackQuantity")
                    scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = drRow("TaxRate")
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                    scCommand.ExecuteNonQuery()
                End Using  '   scCommand
                scConnection.Close()
            End Using  '   scConnection
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplierList.Update: Error updating record in table ""SupplierList"": " & ex.Message, ex)
        End Try

    End Sub

    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        Dim strCommand As String
        Dim lstSet As New List(Of String)

        Try
            ' The SET clause comes from the parameter names alone, so the caller sets each
            ' parameter's type and value before passing it in.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' A name without @ is rejected before any SQL runs, because it would produce
                ' column text that cannot bind to a parameter.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Example: parameters "@Cost" and "@TaxRate" give the list "[Cost] = @Cost" and
                ' "[TaxRate] = @TaxRate", joined below as "[Cost] = @Cost, [TaxRate] = @TaxRate".
                lstSet.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With an empty parameter array the SET clause is empty and the statement is not valid
            ' SQL, so the server's error comes back wrapped as an ApplicationException.
            strCommand = "UPDATE [SupplierList] SET " & String.Join(", ", lstSet.ToArray()) & " WHERE [ID] = @ID"
            Using scConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strCommand, scConnection)
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's SqlParameter objects are added to this command as they are,
                    ' next to the @ID parameter created here.
                    scCommand.Parameters.AddRange(aspParams)
                    scCommand.ExecuteNonQuery()
                End Using  '   scCommand
                scConnection.Close()
            End Using  '   scConnection
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplierList.Update: Error updating record in table ""SupplierList"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Same full-column update as the value-based overload, but it runs on a connection the caller
    ''' has already opened and does not close it, so several calls can share one connection.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal dblMinimumOrder As Double, ByVal intID As Integer, ByVal intItemID As Integer, ByVal intSupplierID As Integer, ByVal decCost As Decimal, ByVal strReorderNumber As String, ByVal intMasterPackQuantity As Integer, ByVal dblTaxRate As Double, ByVal guidSyncGuid As Guid)

        Try
            Dim strCommand As String = "UPDATE [SupplierList] SET [MinimumOrder] = @MinimumOrder, [ItemID] = @ItemID, [SupplierID] = @SupplierID, [Cost] = @Cost, [ReorderNumber] = @ReorderNumber, [MasterPackQuantity] = @MasterPackQuantity, [TaxRate] = @TaxRate, [SyncGuid] = @SyncGuid WHERE [ID] = @ID"
            ' No transaction is passed, so this overload is only usable while the caller's
            ' connection has no open transaction, and the update takes effect on its own when it
            ' runs.
            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strCommand, scConnection)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = dblMinimumOrder
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                scCommand.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = strReorderNumber
                scCommand.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = intMasterPackQuantity
                scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                scCommand.ExecuteNonQuery()
            End Using  '   scCommand
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplierList.Update: Error updating record in table ""SupplierList"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Row-based update on the caller's open connection. As in the other row overloads, the row's
    ''' ID chooses the target and the other eight columns are overwritten from the row.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal drRow As clsDrSupplierList)

        Try
            Dim strCommand As String = "UPDATE [SupplierList] SET [MinimumOrder] = @MinimumOrder, [ItemID] = @ItemID, [SupplierID] = @SupplierID, [Cost] = @Cost, [ReorderNumber] = @ReorderNumber, [MasterPackQuantity] = @MasterPackQuantity, [TaxRate] = @TaxRate, [SyncGuid] = @SyncGuid WHERE [ID] = @ID"
            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strCommand, scConnection)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                scCommand.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = drRow("MinimumOrder")
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = drRow("SupplierID")
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
                scCommand.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = drRow("ReorderNumber")
                scCommand.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = drRow("MasterPackQuantity")
                scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = drRow("TaxRate")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                scCommand.ExecuteNonQuery()
            End Using  '   scCommand
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplierList.Update: Error updating record in table ""SupplierList"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Partial update on the caller's open connection, with no transaction. The SET clause is built
    ''' from parameter names exactly as in the self-connecting form.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        Dim strCommand As String
        Dim lstSet As New List(Of String)

        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstSet.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            ' As in the other partial updates, an empty parameter array leaves the SET clause
            ' empty, and the server's syntax error is wrapped by the handler below.
            strCommand = "UPDATE [SupplierList] SET " & String.Join(", ", lstSet.ToArray()) & " WHERE [ID] = @ID"
            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strCommand, scConnection)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using  '   scCommand
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplierList.Update: Error updating record in table ""SupplierList"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Full-column update that joins the caller's transaction, so the change stays uncommitted
    ''' until the caller commits it, and can be rolled back together with InsertManualKeys or other
    ''' work in the same transaction.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal dblMinimumOrder As Double, ByVal intID As Integer, ByVal intItemID As Integer, ByVal intSupplierID As Integer, ByVal decCost As Decimal, ByVal strReorderNumber As String, ByVal intMasterPackQuantity As Integer, ByVal dblTaxRate As Double, ByVal guidSyncGuid As Guid)

        Try
            Dim strCommand As String = "UPDATE [SupplierList] SET [MinimumOrder] = @MinimumOrder, [ItemID] = @ItemID, [SupplierID] = @SupplierID, [Cost] = @Cost, [ReorderNumber] = @ReorderNumber, [MasterPackQuantity] = @MasterPackQuantity, [TaxRate] = @TaxRate, [SyncGuid] = @SyncGuid WHERE [ID] = @ID"
            ' The connection and transaction must belong together. The connection must be open and
            ' stTransaction must have been started on it.
            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = dblMinimumOrder
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                scCommand.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = strReorderNumber
                scCommand.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = intMasterPackQuantity
                scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                scCommand.ExecuteNonQuery()
            End Using  '   scCommand
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplierList.Update: Error updating record in table ""SupplierList"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Row-based update inside the caller's transaction. Together with InsertManualKeys it lets a
    ''' batch of inserts and updates be committed or rolled back as one unit.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal drRow As clsDrSupplierList)

        Try
            Dim strCommand As String = "UPDATE [SupplierList] SET [MinimumOrder] = @MinimumOrder, [ItemID] = @ItemID, [SupplierID] = @SupplierID, [Cost] = @Cost, [ReorderNumber] = @ReorderNumber, [MasterPackQuantity] = @MasterPackQuantity, [TaxRate] = @TaxRate, [SyncGuid] = @SyncGuid WHERE [ID] = @ID"
            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                scCommand.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = drRow("MinimumOrder")
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = drRow("SupplierID")
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
                scCommand.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = drRow("ReorderNumber")
                scCommand.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = drRow("MasterPackQuantity")
                scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = drRow("TaxRate")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                scCommand.ExecuteNonQuery()
            End Using  '   scCommand
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplierList.Update: Error updating record in table ""SupplierList"": " & ex.Message, ex)
        End Try

    End Sub

    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        Dim strCommand As String
        Dim lstSet As New List(Of String)

        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstSet.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Example: a single parameter "@MinimumOrder" gives "UPDATE [SupplierList] SET
            ' [MinimumOrder] = @MinimumOrder WHERE [ID] = @ID".
            strCommand = "UPDATE [SupplierList] SET " & String.Join(", ", lstSet.ToArray()) & " WHERE [ID] = @ID"
            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using  '   scCommand
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplierList.Update: Error updating record in table ""SupplierList"": " & ex.Message, ex)
        End Try

    End Sub

#End Region  '   Insert, Update, Delete commands

#Region " Partial Class. Select command methods. "

    ''' <summary>
    ''' Returns a row from the unfiltered table, or Nothing when the table is empty. The whole
    ''' result set is loaded into a typed table before the first row is taken, so a large table is
    ''' read in full for one row.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrSupplierList

        Dim drRow As clsDrSupplierList = Nothing

        Try
            ' With no ORDER BY, SQL does not fix which row comes first, so the row returned is not
            ' guaranteed to be the same from one call to the next.
            Dim strCommand As String = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"
            Using scConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strCommand, scConnection)
                    Using sdaAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(scCommand)
                        Using dtTable As clsDtSupplierList = New clsDtSupplierList()
                            sdaAdapter.Fill(dtTable)
                            ' DirectCast succeeds because the table is filled into a
                            ' clsDtSupplierList, whose rows are clsDrSupplierList. Filling a plain
                            ' DataTable here would make the cast fail.
                            If dtTable.Rows.Count > 0 Then drRow = DirectCast(dtTable.Rows(0), clsDrSupplierList)
                        End Using  '   dtTable
                    End Using  '   sdaAdapter
                End Using  '   scCommand
                scConnection.Close()
            End Using  '   scConnection
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplierList.GetDataRow: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
        End Try

        ' drRow stays Nothing when the table is empty, so callers must check for Nothing before
        ' reading columns.
        Return drRow

    End Function

    ''' <summary>
    ''' Returns the first row whose columns equal every given parameter, combined with AND, or
    ''' Nothing when no row matches. With no parameters it behaves like the parameterless overload.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrSupplierList

        Dim drRow As clsDrSupplierList = Nothing

        Try
            Dim strCommand As String
            Dim spParam As SqlClient.SqlParameter
            Dim lstWhere As New List(Of String)

            strCommand = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim removes @ from both ends here, while the update methods use TrimStart. For
                ' example "@SupplierID" gives "[SupplierID] = @SupplierID".
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Example: parameters "@ItemID" and "@SupplierID" add " WHERE [ItemID] = @ItemID AND
            ' [SupplierID] = @SupplierID". A parameter whose value is DBNull compares with "="
            ' and, under SQL Server's default null handling, matches no row.
            If lstWhere.Count > 0 Then strCommand = strCommand & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using scConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strCommand, scConnection)
                    ' The parameters are attached before the adapter is built so that Fill runs
                    ' the command with every placeholder bound.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(scCommand)
                        Using dtTable As clsDtSupplierList = New clsDtSupplierList()
                            sdaAdapter.Fill(dtTable)
                            ' Only the first matching row is kept, so filters that match several
                            ' rows silently drop the rest, in an order the query does not fix.
                            If dtTable.Rows.Count > 0 Then drRow = DirectCast(dtTable.Rows(0), clsDrSupplierList)
                        End Using  '   dtTable
                    End Using  '   sdaAdapter
                End Using  '   scCommand
                scConnection.Close()
            End Using  '   scConnection
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplierList.GetDataRow: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
        End Try

        ' Returning after the Try block means the caller gets either a row, Nothing, or the
        ' exception raised inside the block. No partial result is returned.
        Return drRow

    End Function

#End Region  '   Select commands

End Class
