' Reads and deletes rows of the WorksheetHeader_PurchaseOrder table through ADO.NET, and runs one
' joined query that lists purchase-order worksheets waiting for approval. The Fill and FillSort
' methods load rows into a DataSet the caller supplies, under the table name
' WorksheetHeader_PurchaseOrder. They select by ID, select all rows, or build a WHERE clause from
' the names of SqlParameter objects. The Delete methods remove rows by ID or by the same kind of
' parameter-built filter. They either open their own connection from g_strConnectionString or use
' a connection (and optionally a transaction) from the caller. Failures are rethrown as
' ApplicationException with the original kept as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbWorksheetHeader_PurchaseOrder

    ''' <summary>
    ''' Loads the single header row whose ID equals intID into dsDataSet. It uses the caller's
    ''' connection with no transaction. If the ID does not exist, the table receives no rows and no
    ''' error is raised.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal intID As Integer)

        Try
            Dim strSQL As String
            strSQL = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder] WHERE [ID] = @ID"

            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int parameter rather than spliced into the SQL text.
                cmdCommand.Parameters.AddWithValue("@ID", intID)

                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    ' SqlDataAdapter.Fill opens the connection itself if it is closed and closes
                    ' it again afterwards; an already open connection is left open. Rows are
                    ' appended to any existing DataTable of this name, so calling twice without a
                    ' primary key on that table yields duplicate rows.
                    daAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")
                End Using
            End Using
        Catch exThreadAbortEx As Threading.ThreadAbortException
            ' ThreadAbortException is rethrown as-is so that thread aborts are not disguised as
            ' data-access errors by the wrapper below.
            Throw
        Catch exException As Exception
            ' The wrapper adds the table name and keeps the original exception as InnerException,
            ' so the SQL Server error details remain reachable for callers.
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & exException.Message, exException)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup by ID as Fill, but with strOrderBy appended verbatim after ORDER BY, so it must
    ''' be a valid column list such as "[DateCreated] DESC". Because at most one row matches an ID,
    ''' the ordering rarely changes the result.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer)

        Try
            Dim strSQL As String
            ' The sort text is concatenated into the statement, not parameterized, so callers
            ' control the exact SQL after ORDER BY.
            strSQL = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder] WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                cmdCommand.Parameters.AddWithValue("@ID", intID)

                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    daAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")
                End Using
            End Using
        Catch exThreadAbortEx As Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & exException.Message, exException)
        End Try

    End Sub

    ''' <summary>
    ''' Loads every row of the table, with no filter, inside the caller's transaction.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)

        Try
            Dim strSQL As String
            strSQL = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"

            ' Passing stTransaction lets this read run on a connection that already has a pending
            ' local transaction; SqlClient rejects commands on such a connection unless they are
            ' enlisted in that transaction.
            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    daAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")
                End Using
            End Using
        Catch exThreadAbortEx As Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & exException.Message, exException)
        End Try

    End Sub

    ''' <summary>
    ''' Loads all rows within the caller's transaction, sorted by the caller's ORDER BY text, for
    ''' example "[PONumber]" gives rows in PONumber order.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)

        Try
            Dim strSQL As String
            strSQL = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder] ORDER BY " & strOrderBy

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    daAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")
                End Using
            End Using
        Catch exThreadAbortEx As Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & exException.Message, exException)
        End Try

    End Sub

    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)

        Try
            Dim strSQL As String
            Dim aspParam As SqlParameter
            Dim strParams As New List(Of String)

            strSQL = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"

            For Each aspParam In aspParams
                ' Parameter names must start with '@' because the same text serves both as the SQL
                ' placeholder and, once stripped, as the column name.
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                ' Trim removes '@' from both ends of the name, so "@ID" becomes the column "[ID]".
                ' The column name must exist in the table, or SQL Server rejects the statement
                ' when the adapter runs it.
                strParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
            Next
            ' Conditions are combined with AND only, so every supplied parameter must match for a
            ' row to be returned.
            If strParams.Count > 0 Then strSQL = strSQL & " WHERE " & Join(strParams.ToArray, " AND ")

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The same SqlParameter objects supply both the placeholders and their values, so
                ' the names in the SQL text and in the collection always agree.
                cmdCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    daAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")
                End Using
            End Using
        Catch exThreadAbortEx As Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & exException.Message, exException)
        End Try

    End Sub

    ''' <summary>
    ''' Same parameter-built equality filter as the ParamArray Fill, with the caller's ORDER BY
    ''' appended after the WHERE clause.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)

        Try
            Dim strSQL As String
            Dim aspParam As SqlParameter
            Dim strParams As New List(Of String)

            strSQL = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"

            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                strParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
            Next
            If strParams.Count > 0 Then strSQL = strSQL & " WHERE " & Join(strParams.ToArray, " AND ")
            ' ORDER BY is appended after the optional WHERE so the statement stays valid both with
            ' and without filter parameters.
            strSQL = strSQL & " ORDER BY " & strOrderBy

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    daAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")
                End Using
            End Using
        Catch exThreadAbortEx As Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & exException.Message, exException)
        End Try

    End Sub

    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)

        Try
            Dim strSQL As String
            Dim aspParam As SqlParameter
            Dim strParams As New List(Of String)

            strSQL = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"

            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                ' The test is on the runtime type of Value. A DBNull or Nothing value is not a
                ' String, so it gets "=", which matches no row in SQL because NULL never equals
                ' anything.
                If TypeOf aspParam.Value Is String Then
                    ' The caller supplies any % or _ wildcards inside the value itself. Without
                    ' them, LIKE compares the whole text, and an _ in the value still acts as a
                    ' single-character wildcard.
                    strParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
                Else
                    strParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                End If
            Next
            If strParams.Count > 0 Then strSQL = strSQL & " WHERE " & Join(strParams.ToArray, " AND ")

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    daAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")
                End Using
            End Using
        Catch exThreadAbortEx As Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & exException.Message, exException)
        End Try

    End Sub

    ''' <summary>
    ''' Combines the LIKE/equality filter of FillLike with the caller's ORDER BY text, all within
    ''' the given transaction.
    ''' </summary>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)

        Try
            Dim strSQL As String
            Dim aspParam As SqlParameter
            Dim strParams As New List(Of String)

            strSQL = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"

            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                ' String values get LIKE and everything else gets =, exactly as in FillLike, so
                ' both methods return the same rows for the same parameters.
                If TypeOf aspParam.Value Is String Then
                    strParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
                Else
                    strParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                End If
            Next
            If strParams.Count > 0 Then strSQL = strSQL & " WHERE " & Join(strParams.ToArray, " AND ")
            ' The sort clause goes last; an empty strOrderBy would leave a bare ORDER BY and make
            ' the statement fail.
            strSQL = strSQL & " ORDER BY " & strOrderBy

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    daAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")
                End Using
            End Using
        Catch exThreadAbortEx As Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & exException.Message, exException)
        End Try

    End Sub

    ''' <summary>
    ''' Same single-row lookup by ID as the first Fill, but enlisted in the caller's transaction.
    ''' This lets it read rows that were written but not yet committed in that transaction.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)

        Try
            Dim strSQL As String
            strSQL = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder] WHERE [ID] = @ID"

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.Parameters.AddWithValue("@ID", intID)

                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    daAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")
                End Using
            End Using
        Catch exThreadAbortEx As Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & exException.Message, exException)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the row with the given ID on a short-lived connection of its own, so the delete
    ''' commits immediately and is independent of any caller transaction. A missing ID deletes
    ''' nothing and raises no error.
    ''' </summary>
    Friend Shared Sub Delete(ByVal intID As Integer)

        Try
            Dim strSQL As String
            strSQL = "DELETE FROM [WorksheetHeader_PurchaseOrder] WHERE [ID] = @ID"

            ' The Using block disposes the connection even if ExecuteNonQuery throws, so the
            ' explicit Close below is only reached on success.
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using cmdCommand As New SqlCommand(strSQL, scConnection)
                    cmdCommand.Parameters.AddWithValue("@ID", intID)
                    cmdCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using
        Catch exThreadAbortEx As Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Delete: Error deleting data from table ""WorksheetHeader_PurchaseOrder"": " & exException.Message, exException)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes rows that match all of the supplied name/value pairs, on its own connection. Called
    ''' with no parameters, no WHERE is added and every row in the table is deleted.
    ''' </summary>
    Friend Shared Sub Delete(ByVal ParamArray aspParams() As SqlParameter)

        Try
            Dim strSQL As String
            Dim aspParam As SqlParameter
            Dim strParams As New List(Of String)

            strSQL = "DELETE FROM [WorksheetHeader_PurchaseOrder]"

            Using scConnection As New SqlConnection(g_strConnectionString)
                ' The connection is opened before the names are validated; a bad name throws
                ' inside the Using block, so the connection is still disposed.
                scConnection.Open()

                For Each aspParam In aspParams
                    If Not aspParam.ParameterName.StartsWith("@") Then
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                    End If

                    strParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                Next
                ' With @WorksheetID=7 alone, the statement becomes "DELETE FROM
                ' [WorksheetHeader_PurchaseOrder] WHERE [WorksheetID] = @WorksheetID", removing
                ' every header of that worksheet.
                If strParams.Count > 0 Then strSQL = strSQL & " WHERE " & Join(strParams.ToArray, " AND ")

                Using cmdCommand As New SqlCommand(strSQL, scConnection)
                    cmdCommand.Parameters.AddRange(aspParams)
                    cmdCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using
        Catch exThreadAbortEx As Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Delete: Error deleting data from table ""WorksheetHeader_PurchaseOrder"": " & exException.Message, exException)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes by ID on the caller's connection, which must already be open, because
    ''' ExecuteNonQuery does not open it. The connection must not have a pending transaction, since
    ''' this command is not enlisted in one.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)

        Try
            Dim strSQL As String
            strSQL = "DELETE FROM [WorksheetHeader_PurchaseOrder] WHERE [ID] = @ID"

            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                cmdCommand.Parameters.AddWithValue("@ID", intID)
                ' The number of affected rows that ExecuteNonQuery returns is discarded, so
                ' callers cannot tell whether a row existed.
                cmdCommand.ExecuteNonQuery()
            End Using
        Catch exThreadAbortEx As Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Delete: Error deleting data from table ""WorksheetHeader_PurchaseOrder"": " & exException.Message, exException)
        End Try

    End Sub

    ''' <summary>
    ''' Parameter-built delete on the caller's open connection, without a transaction; an empty
    ''' parameter list deletes all rows.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

        Try
            Dim strSQL As String
            Dim aspParam As SqlParameter
            Dim strParams As New List(Of String)

            strSQL = "DELETE FROM [WorksheetHeader_PurchaseOrder]"

            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                strParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
            Next
            ' Equality is used for every parameter here, including strings; there is no LIKE
            ' variant of delete.
            If strParams.Count > 0 Then strSQL = strSQL & " WHERE " & Join(strParams.ToArray, " AND ")

            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                cmdCommand.Parameters.AddRange(aspParams)
                cmdCommand.ExecuteNonQuery()
            End Using
        Catch exThreadAbortEx As Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Delete: Error deleting data from table ""WorksheetHeader_PurchaseOrder"": " & exException.Message, exException)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes by ID inside the caller's transaction, so the row is only removed permanently when
    ''' that transaction commits and is restored if it rolls back.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)

        Try
            Dim strSQL As String
            strSQL = "DELETE FROM [WorksheetHeader_PurchaseOrder] WHERE [ID] = @ID"

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.Parameters.AddWithValue("@ID", intID)
                cmdCommand.ExecuteNonQuery()
            End Using
        Catch exThreadAbortEx As Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Delete: Error deleting data from table ""WorksheetHeader_PurchaseOrder"": " & exException.Message, exException)
        End Try

    End Sub

    ''' <summary>
    ''' Parameter-built delete inside the caller's transaction, for removing headers together with
    ''' related rows as one unit.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)

        Try
            Dim strSQL As String
            Dim aspParam As SqlParameter
            Dim strParams As New List(Of String)

            strSQL = "DELETE FROM [WorksheetHeader_PurchaseOrder]"

            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                strParams.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
            Next
            ' Conditions are joined with AND; an empty parameter list leaves the DELETE without a
            ' WHERE clause and removes every row within the transaction.
            If strParams.Count > 0 Then strSQL = strSQL & " WHERE " & Join(strParams.ToArray, " AND ")

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.Parameters.AddRange(aspParams)
                cmdCommand.ExecuteNonQuery()
            End Using
        Catch exThreadAbortEx As Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Delete: Error deleting data from table ""WorksheetHeader_PurchaseOrder"": " & exException.Message, exException)
        End Try

    End Sub

    ''' <summary>
    ''' Lấy ra các Worksheet có Style = 340 đang chờ duyệt ở tab Approve
    ''' </summary>
    ''' <returns></returns>
    Friend Shared Function GetPendingApprovePOPlanner() As DataTable

        Try
            Dim strSQL As String
            strSQL = "SELECT wsSt.[StoreID], st.[Name], wsPO.[WorksheetID], ws.[Style], wsPO.[PONumber], wsPO.[SupplierID], ws.[Title], ws.[EffectiveDate]"
            strSQL &= " FROM [WorksheetHeader_PurchaseOrder] AS wsPO"
            ' The inner joins drop any header whose worksheet is missing, and any worksheet with
            ' no WorksheetStore row.
            strSQL &= " INNER JOIN [Worksheet] AS ws ON wsPO.[WorksheetID] = ws.[ID]"
            ' A worksheet linked to several stores yields one result row per store, repeating the
            ' header columns.
            strSQL &= " INNER JOIN [WorksheetStore] AS wsSt ON ws.[ID] = wsSt.[WorksheetID]"
            strSQL &= " INNER JOIN [Store] AS st ON wsSt.[StoreID] = st.[ID]"
            ' The filter values are fixed literals, so callers cannot change which Status or Style
            ' is selected.
            strSQL &= " WHERE ws.[Status]=1 AND ws.[Style]=340"
            ' Results are returned with the highest WorksheetID first.
            strSQL &= " ORDER BY wsPO.[WorksheetID] DESC"

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using cmdCommand As New SqlCommand(strSQL, scConnection)
                    Using daAdapter As New SqlDataAdapter(cmdCommand)
                        ' Assigning the function name sets the return value; the table is created
                        ' just before Fill, so the caller always receives a fresh table, which is
                        ' empty when nothing matches.
                        GetPendingApprovePOPlanner = New DataTable("WorksheetHeader_PurchaseOrder")
                        daAdapter.Fill(GetPendingApprovePOPlanner)
                    End Using
                End Using

                scConnection.Close()
            End Using
        Catch exException As Exception
            ' Unlike the other methods, this one has no separate catch for ThreadAbortException,
            ' so every failure is wrapped in ApplicationException.
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataTable: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & exException.Message, exException)
        End Try

    End Function

End Class
