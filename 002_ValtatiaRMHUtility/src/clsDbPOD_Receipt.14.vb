' Reads and deletes rows of the POD_Receipt table through ADO.NET, and builds the receipt list
' used for export. Some methods open their own connection from g_strConnectionString. Others run
' on a connection, and optionally a transaction, supplied by the caller, who then owns opening,
' committing and closing it. The parameter-array Delete overloads turn each SqlParameter name into
' a column filter, so those names must match column names. Each method rethrows failures as an
' ApplicationException carrying the method name, with the original exception in InnerException;
' all but GetPOReceipts first rethrow ThreadAbortException unchanged.
Partial Friend NotInheritable Class clsDbPOD_Receipt


#Region " Table adapter method "

    ' *************************************************************************************
    ' Populates the POD_Receipt DataTable with the record in table "POD_Receipt" that has the specified ID. 
    ' *************************************************************************************
    Friend Shared Sub Fill(dsDataSet As DataSet, scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, intID As Integer)

        ' The caller supplies the connection and transaction; when a transaction is passed, it
        ' must belong to scConnection and still be active, or the command fails. Rows are appended
        ' to the DataSet table named "POD_Receipt", which the adapter creates if it is absent. An
        ' ID with no match adds no rows and raises no error.
        Try

            ' Columns are named explicitly rather than with *, so the adapter maps each one onto a
            ' DataSet column of the same name, adding any column the table lacks.
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], " & _
                                   "[ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid]" & _
                                   " FROM [POD_Receipt]" & _
                                   " WHERE [ID] = @ID"

            Using cmdCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

                ' AddWithValue infers the SQL type from the Integer argument, giving an int
                ' parameter.
                cmdCommand.Parameters.AddWithValue("@ID", intID)

                Using adpAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
                    adpAdapter.Fill(dsDataSet, "POD_Receipt")
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            ' A thread abort is passed on as-is so that the wrapper below does not report it as a
            ' data error.
            Throw
        Catch ex As Exception
            ' Any other failure, such as a SQL error or a bad connection state, is wrapped with
            ' the method and table name; the original exception stays in InnerException.
            Throw New ApplicationException("clsDbPOD_Receipt.Fill: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

#Region "Table Adapter Delete Methods"

    ' *************************************************************************************
    ' Deletes a single record from table "POD_Receipt".
    ' *************************************************************************************
    Friend Shared Sub Delete(intID As Integer)

        ' Uses its own short-lived connection, so the delete commits on its own and cannot join a
        ' caller's transaction; the transaction overload is needed for that. An ID that does not
        ' exist affects zero rows and is not reported.
        Try

            Dim strSQL As String = "DELETE FROM [POD_Receipt]" & _
                                   " WHERE [ID] = @ID"

            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)

                scConnection.Open()

                Using cmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                    cmdCommand.Parameters.AddWithValue("@ID", intID)

                    cmdCommand.ExecuteNonQuery()
                End Using

                ' The explicit Close comes before disposal; the Using block would close the
                ' connection anyway, including when ExecuteNonQuery throws.
                scConnection.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_Receipt.Delete: Error deleting data from table ""POD_Receipt"": " & ex.Message, ex)
        End Try

    End Sub

    ' *************************************************************************************
    ' Deletes records from table "POD_Receipt".
    ' *************************************************************************************
    Friend Shared Sub Delete(ParamArray aspParams() As SqlClient.SqlParameter)

        ' Builds a WHERE clause with one equality test per parameter, joined by AND. For example,
        ' @StoreID = 5 and @Status = 2 give DELETE FROM [POD_Receipt] WHERE [StoreID] = @StoreID
        ' AND [Status] = @Status.
        Try

            Dim strSQL As String
            Dim lstParams As New List(Of String)

            strSQL = "DELETE FROM [POD_Receipt]"

            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)

                scConnection.Open()

                ' The connection is already open at this point, so a badly named parameter is
                ' rejected only after a connection has been opened.
                For Each spParam As SqlClient.SqlParameter In aspParams

                    ' The check throws inside the Try block, so the caller receives it wrapped in
                    ' the outer ApplicationException.
                    If (Not spParam.ParameterName.StartsWith("@")) Then
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                    End If

                    ' The column name is the parameter name with '@' trimmed from both ends and
                    ' put in brackets, so each parameter name must equal a column name. A DBNull
                    ' value matches no rows, because = NULL is not true under the default
                    ' ANSI_NULLS setting.
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                Next

                ' With no parameters, no WHERE clause is appended and the statement deletes every
                ' row in the table.
                If (lstParams.Count > 0) Then
                    strSQL &= " WHERE " & Join(lstParams.ToArray(), " AND ")
                End If

                Using cmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                    ' The caller's SqlParameter objects are attached to this command. A
                    ' SqlParameter can belong to only one parameter collection, so the same
                    ' objects cannot be passed to another command unless they are first removed.
                    cmdCommand.Parameters.AddRange(aspParams)
                    cmdCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_Receipt.Delete: Error deleting data from table ""POD_Receipt"": " & ex.Message, ex)
        End Try

    End Sub

    ' *************************************************************************************
    ' Deletes a single record from table "POD_Receipt".
    ' *************************************************************************************
    Friend Shared Sub Delete(scConnection As SqlClient.SqlConnection, intID As Integer)

        ' Runs on the caller's connection, which must already be open and is left open. The
        ' command has no transaction, so if a local transaction is pending on that connection,
        ' ExecuteNonQuery throws InvalidOperationException; the transaction overload must be used
        ' instead.
        Try

            Dim strSQL As String = "DELETE FROM [POD_Receipt]" & _
                                   " WHERE [ID] = @ID"

            Using cmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                cmdCommand.Parameters.AddWithValue("@ID", intID)

                cmdCommand.ExecuteNonQuery()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_Receipt.Delete: Error deleting data from table ""POD_Receipt"": " & ex.Message, ex)
        End Try

    End Sub

    ' *************************************************************************************
    ' Deletes records from table "POD_Receipt".
    ' *************************************************************************************
    Friend Shared Sub Delete(scConnection As SqlClient.SqlConnection, ParamArray aspParams() As SqlClient.SqlParameter)

        ' Builds the same WHERE clause as the parameter-array overload that opens its own
        ' connection, but runs on the caller's open connection and neither opens nor closes it. An
        ' empty parameter list again deletes all rows.
        Try

            Dim strSQL As String
            Dim lstParams As New List(Of String)

            strSQL = "DELETE FROM [POD_Receipt]"

            For Each spParam As SqlClient.SqlParameter In aspParams

                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If (lstParams.Count > 0) Then
                strSQL &= " WHERE " & Join(lstParams.ToArray(), " AND ")
            End If

            Using cmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                cmdCommand.Parameters.AddRange(aspParams)
                cmdCommand.ExecuteNonQuery()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_Receipt.Delete: Error deleting data from table ""POD_Receipt"": " & ex.Message, ex)
        End Try

    End Sub

    ' *************************************************************************************
    ' Deletes a single record from table "POD_Receipt".
    ' *************************************************************************************
    Friend Shared Sub Delete(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, intID As Integer)

        ' The delete runs inside the caller's transaction, so it is undone if the caller rolls
        ' back; stTransaction must belong to scConnection.
        Try

            Dim strSQL As String = "DELETE FROM [POD_Receipt]" & _
                                   " WHERE [ID] = @ID"

            Using cmdCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

                cmdCommand.Parameters.AddWithValue("@ID", intID)

                cmdCommand.ExecuteNonQuery()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_Receipt.Delete: Error deleting data from table ""POD_Receipt"": " & ex.Message, ex)
        End Try

    End Sub

    ' *************************************************************************************
    ' Deletes records from table "POD_Receipt".
    ' *************************************************************************************
    Friend Shared Sub Delete(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, ParamArray aspParams() As SqlClient.SqlParameter)

        ' Combines the filter building of the parameter-array overloads with the caller's
        ' connection and transaction; nothing is committed or closed here.
        Try

            Dim strSQL As String
            Dim lstParams As New List(Of String)

            strSQL = "DELETE FROM [POD_Receipt]"

            For Each spParam As SqlClient.SqlParameter In aspParams

                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If (lstParams.Count > 0) Then
                strSQL &= " WHERE " & Join(lstParams.ToArray(), " AND ")
            End If

            Using cmdCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

                cmdCommand.Parameters.AddRange(aspParams)
                cmdCommand.ExecuteNonQuery()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_Receipt.Delete: Error deleting data from table ""POD_Receipt"": " & ex.Message, ex)
        End Try

    End Sub


#End Region

#Region "Helper Methods"


    ''' <summary>
    ''' Retrieves a DataTable with POD_Receipt and POD_Order data for 
    ''' exporting to Xero 
    ''' </summary> 
    Friend Shared Function GetPOReceipts(blnIncludedExported As Boolean) As DataTable

        ' Receipts are joined to their purchase orders with an INNER JOIN, so a receipt whose
        ' OrderID matches no POD_Order row is left out. The supplier is LEFT JOINed through the
        ' order, so SupplierID and SupplierName come back as DBNull when no supplier row matches.
        Try

            ' The supplier comes from the order's SupplierID, not the receipt's own column. The
            ' exported flag is read through ISNULL, so a NULL arrives as 0.
            Dim strSQL As String = "SELECT [POD_Receipt].[ID] AS [POD_ReceiptID], [POD_Order].[Number] AS [PONo], [POD_Receipt].[Number] AS [ReceiptNo], [Supplier].[ID] AS [SupplierID], [Supplier].[SupplierName], [POD_Receipt].[DatePosted], [POD_Receipt].[OrderDate], POD_Receipt.SupplierDelDate, POD_Receipt.PostingComment, [POD_Receipt].[TotalAmount], isnull([POD_Receipt].[ValtatiaExported],0) AS [ValtatiaExported], [POD_Receipt].[Reference]"
            strSQL &= " FROM [POD_Receipt]"
            strSQL &= " INNER JOIN [POD_Order] ON [POD_Receipt].[OrderID] = [POD_Order].[ID]  "
            strSQL &= " LEFT JOIN [Supplier] ON [POD_Order].[SupplierID] = [Supplier].[ID]"

            ' The order DocType and DocSource filter applies whether or not exported receipts are
            ' included.
            strSQL &= " WHERE [POD_Order].[DocType]=0 AND [POD_Order].[DocSource]=0"

            ' When the argument is False, only receipts whose exported flag is NULL or 0 are kept,
            ' which agrees with the ISNULL default in the select list; when it is True, exported
            ' receipts are returned as well.
            If (blnIncludedExported = False) Then
                strSQL &= " AND ([POD_Receipt].[ValtatiaExported] IS NULL OR [POD_Receipt].[ValtatiaExported]=0)"
            End If

            strSQL &= " "

            strSQL &= " "

            ' Newest posting date comes first.
            strSQL &= " ORDER BY [POD_Receipt].[DatePosted] DESC"

            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)

                scConnection.Open()

                Using cmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                    Using adpAdapter As New SqlClient.SqlDataAdapter(cmdCommand)

                        ' The new table is assigned to the function name, which becomes the return
                        ' value. If Fill throws, the catch block wraps the error and no table is
                        ' returned.
                        GetPOReceipts = New DataTable("POD_Receipt")

                        adpAdapter.Fill(GetPOReceipts)

                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ex As Exception
            ' There is no separate ThreadAbortException catch here, so a thread abort is wrapped
            ' like any other error.
            Throw New ApplicationException("clsDbPOD_Receipt.GetPOReceipts: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
        End Try

    End Function


#End Region

End Class
