' Shared data-access helpers for the [Transaction] table, each run on a caller-supplied open
' SqlConnection. The two Delete overloads remove rows inside the caller's SqlTransaction, either
' by transaction number or by a WHERE clause built from column-named parameters. The two lookups
' return the most recently sold active item for a customer, one standalone and one enlisted in a
' transaction. Failures come back as ApplicationException with the original error as
' InnerException.
Partial Friend NotInheritable Class clsDbTransaction

    ''' <summary>
    ''' Removes every row whose TransactionNumber matches; the caller commits or rolls back
    ''' stTransaction.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal intTransactionNumber As Integer)

        Try

            Dim strSQL As String

            strSQL = "DELETE FROM [Transaction] WHERE [TransactionNumber] = @TransactionNumber"

            Using objCommand As New SqlClient.SqlCommand _
                (strSQL, scConnection, stTransaction)

                objCommand.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)
                objCommand.ExecuteNonQuery()

            End Using

        Catch x As Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged so they are not wrapped like other errors.
            Throw
        Catch x As Exception
            ' Wrapping prefixes the method and table name while keeping the SQL error as
            ' InnerException.
            Throw New ApplicationException("clsDbTransaction.Delete: Error deleting data from table ""Transaction"": " & x.Message, x)
        End Try

    End Sub

    ''' <summary>
    ''' Each parameter name, minus its '@', must equal a column name, because it is turned into an
    ''' equality test on that column.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        Try

            Dim strSQL As String
            Dim aorg As New List(Of String)

            strSQL = "DELETE FROM [Transaction]"

            For Each sp As SqlClient.SqlParameter In aspParams

                ' Checked before any SQL runs, so a bad name fails without touching the table.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' For example, "@CustomerID" becomes "[CustomerID] = @CustomerID"; two parameters
                ' @A and @B give "WHERE [A] = @A AND [B] = @B".
                aorg.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

            Next

            ' With no parameters no WHERE is added, so the statement deletes every row in
            ' [Transaction].
            If aorg.Count > 0 Then strSQL &= " WHERE " & Join(aorg.ToArray, " AND ")

            Using objCommand As New SqlClient.SqlCommand _
                (strSQL, scConnection, stTransaction)

                ' The same parameter objects supply the values for the placeholders built above.
                objCommand.Parameters.AddRange(aspParams)
                objCommand.ExecuteNonQuery()

            End Using

        Catch x As Threading.ThreadAbortException
            Throw
        Catch x As Exception
            Throw New ApplicationException("clsDbTransaction.Delete: Error deleting data from table ""Transaction"": " & x.Message, x)
        End Try

    End Sub

    ''' <summary>
    ''' Returns a table named "Item" holding zero or one row: the active item from lstItemIDs that
    ''' appears in this customer's latest transaction.
    ''' </summary>
    Friend Shared Function GetLastestSoldItemByCustomer(ByVal scConnection As SqlClient.SqlConnection,
                                                        ByVal intCustomerID As Integer,
                                                        ByVal lstItemIDs As List(Of Integer)) As DataTable
        ' The IDs are integers joined as "3,7,12" and placed directly in the IN list. An empty
        ' list gives "IN ()", a SQL syntax error that is caught and rethrown as
        ' ApplicationException. A Nothing list fails here, outside the Try, so it is not wrapped.
        Dim strIDs As String = String.Join(",", lstItemIDs.ToArray())
        Try

            Dim strSQL As String
            strSQL = "SELECT TOP 1 Item.ID, Item.ItemLookupCode, item.[Description], Item.[Price], Item.[PriceA], Item.[PriceB], Item.[PriceC], Item.[TaxID], Item.[Taxable] "
            strSQL &= " FROM [TransactionEntry]"
            strSQL &= " INNER JOIN [Transaction] ON TransactionEntry.[TransactionNumber] = [Transaction].[TransactionNumber] "
            strSQL &= " INNER JOIN Item ON TransactionEntry.ItemID = Item.ID "
            strSQL &= " WHERE Item.Inactive=0 AND [Transaction].CustomerID=@CustomerID AND TransactionEntry.ItemID IN (" & strIDs & ")"
            ' TOP 1 with descending Time keeps only the newest matching sale.
            strSQL &= " ORDER BY [Transaction].[Time] DESC"

            Using cm As New SqlClient.SqlCommand(strSQL, scConnection)
                cm.Parameters.Add(New SqlClient.SqlParameter("@CustomerID", intCustomerID))
                cm.Parameters.Add(New SqlClient.SqlParameter("@IDs", strIDs))

                Using dadapter As New SqlClient.SqlDataAdapter(cm)
                    Dim dtReturn As New DataTable("Item")
                    ' Fill opens and closes the connection itself if it is closed; otherwise it
                    ' leaves the connection's state as it was.
                    dadapter.Fill(dtReturn)
                    Return dtReturn
                End Using
            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplierList.GetItemDataByReOrderNumber: Error retrieving data from table ""Item"": " & ex.Message, ex)
        End Try

    End Function
    ''' <summary>
    ''' Same query as the overload above, run inside stTransaction so it can be called on a
    ''' connection that has a pending transaction.
    ''' </summary>
    Friend Shared Function GetLastestSoldItemByCustomer(ByVal scConnection As SqlClient.SqlConnection,
                                                        ByVal stTransaction As SqlClient.SqlTransaction,
                                                        ByVal intCustomerID As Integer,
                                                        ByVal lstItemIDs As List(Of Integer)) As DataTable
        Dim strIDs As String = String.Join(",", lstItemIDs.ToArray())
        Try

            Dim strSQL As String
            strSQL = "SELECT TOP 1 Item.ID, Item.ItemLookupCode, item.[Description], Item.[Price], Item.[PriceA], Item.[PriceB], Item.[PriceC], Item.[TaxID], Item.[Taxable] "
            strSQL &= " FROM [TransactionEntry]"
            strSQL &= " INNER JOIN [Transaction] ON TransactionEntry.[TransactionNumber] = [Transaction].[TransactionNumber] "
            strSQL &= " INNER JOIN Item ON TransactionEntry.ItemID = Item.ID "
            strSQL &= " WHERE Item.Inactive=0 AND [Transaction].CustomerID=@CustomerID AND TransactionEntry.ItemID IN (" & strIDs & ")"
            strSQL &= " ORDER BY [Transaction].[Time] DESC"

            ' SqlClient requires a command on a connection with an open transaction to carry that
            ' transaction, so it is passed here.
            Using cm As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cm.Parameters.Add(New SqlClient.SqlParameter("@CustomerID", intCustomerID))
                cm.Parameters.Add(New SqlClient.SqlParameter("@IDs", strIDs))

                Using dadapter As New SqlClient.SqlDataAdapter(cm)
                    Dim dtReturn As New DataTable("Item")
                    dadapter.Fill(dtReturn)
                    Return dtReturn
                End Using
            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplierList.GetItemDataByReOrderNumber: Error retrieving data from table ""Item"": " & ex.Message, ex)
        End Try

    End Function

End Class
