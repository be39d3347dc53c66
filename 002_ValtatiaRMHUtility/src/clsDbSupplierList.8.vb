' Reads and deletes rows of the SupplierList table through ADO.NET, and looks up active Item rows
' by supplier reorder number. The Fill methods build a SELECT over a fixed column list. They can
' add WHERE conditions taken from the names of the passed SqlParameters, and an ORDER BY text, and
' then a SqlDataAdapter loads the result into a DataSet table named "SupplierList". The Delete
' methods build a DELETE the same way and run it with ExecuteNonQuery, either on the caller's
' connection (optionally inside the caller's transaction) or on a new connection opened from
' g_strConnectionString. Failures other than thread aborts are rethrown as ApplicationException,
' with the original error kept as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSupplierList
    ' ADO.NET namespaces: http://msdn.microsoft.com/library/7h7ay7bd.aspx

    '--------------------------------------------------------------
    ' Functions that FILL a DataSet with records from the DB
    '==============================================================
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, _
            ByVal scConnection As SqlConnection, ParamArray aspParams() As SqlParameter)
        ' Fill "dsDataSet" with rows from the "SupplierList" table
        Dim strSQL As String
        ' Each parameter's name serves as both the SQL placeholder and the column name. "@Cost"
        ' becomes a condition on [Cost], so every name passed in must match a SupplierList column.
        Dim aspParam As SqlParameter
        ' Holds one condition string per parameter, in the order the parameters were passed; they
        ' are joined with AND below.
        Dim aslstParamList As New List(Of String)

        Try
            ' Build the SELECT statement, including optional WHERE conditions
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], " & _
                "[ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], " & _
                "[SyncGuid] FROM [SupplierList]"

            ' Add any query parameters
            For Each aspParam In aspParams
                ' The leading '@' is required because the name is used once as the placeholder and
                ' once, stripped, as the column. A name without it stops the method before any SQL
                ' is sent.
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                ' String values are compared with LIKE, so a caller can put wildcards such as '%'
                ' or '_' in the value. Values of every other type are compared with '='. Example:
                ' @ReorderNumber = "AB%" yields "[ReorderNumber] LIKE @ReorderNumber", which
                ' matches any reorder number starting with AB.
                If TypeOf aspParam.Value Is String Then
                    ' Trim removes '@' from both ends of the name, so "@SupplierID" becomes the
                    ' bracketed column [SupplierID].
                    aslstParamList.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                       "] LIKE " & aspParam.ParameterName)
                Else
                    aslstParamList.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                       "] = " & aspParam.ParameterName)
                End If
            Next aspParam

            ' With no parameters the WHERE clause is left out and every row of SupplierList is
            ' read.
            If aslstParamList.Count > 0 Then
                ' Example: @ItemID = 5 and @ReorderNumber = "X%" give " WHERE [ItemID] = @ItemID
                ' AND [ReorderNumber] LIKE @ReorderNumber".
                strSQL &= " WHERE " & Join(aslstParamList.ToArray, " AND ")
            End If

            ' The connection is used as passed. The data adapter opens it for the fill and closes
            ' it again if it was closed, and leaves it open if it was already open.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' Fill the parameters
                scCommand.Parameters.AddRange(aspParams)

                ' Fill adds the result rows to the DataSet table "SupplierList", creating that
                ' table if it does not exist. Rows already in it are not removed, so repeated
                ' calls add to it unless the caller clears it first.
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    ' Execute the SELECT command and fill the DataSet
                    sdaDataAdapter.Fill(dsDataSet, "SupplierList")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown as they are instead of being wrapped, so they are not
            ' reported as data errors.
            Throw
        Catch ex As Exception
            ' Any other failure is wrapped with the table name, including the missing-'@'
            ' exception thrown above. The original exception stays reachable through
            ' InnerException.
            Throw New ApplicationException( _
                "clsDbSupplierList.Fill: Error retrieving data from table " & _
                """SupplierList"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works like FillLike, but appends strOrderBy after the optional WHERE clause. The text is
    ''' inserted into the SQL as given, so it must be a non-empty, valid ORDER BY list such as
    ''' "[SupplierID], [Cost] DESC".
    ''' </summary>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, ParamArray aspParams() As SqlParameter)
        ' Fill "dsDataSet" with rows from the "SupplierList" table
        Dim strSQL As String
        Dim aspParam As SqlParameter
        Dim aslstParamList As New List(Of String)

        Try
            ' Build the SELECT statement, including optional WHERE conditions
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], " & _
                "[ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], " & _
                "[SyncGuid] FROM [SupplierList]"

            ' Add any query parameters
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                ' Same matching rule as FillLike: strings use LIKE, all other values use '='.
                If TypeOf aspParam.Value Is String Then
                    aslstParamList.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                       "] LIKE " & aspParam.ParameterName)
                Else
                    aslstParamList.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                       "] = " & aspParam.ParameterName)
                End If
            Next aspParam

            ' The WHERE clause is added before ORDER BY, so the clause order stays valid SQL
            ' whether or not any conditions were added.
            If aslstParamList.Count > 0 Then
                strSQL &= " WHERE " & Join(aslstParamList.ToArray, " AND ")
            End If

            ' Add the ORDER BY clause.
            strSQL &= " ORDER BY " & strOrderBy

            ' No transaction is set on this command. On a connection that has a pending local
            ' transaction, SqlCommand refuses to execute, so use the overloads that take
            ' stTransaction in that case.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' Fill the parameters
                scCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    ' Execute the SELECT command and fill the DataSet
                    sdaDataAdapter.Fill(dsDataSet, "SupplierList")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSupplierList.Fill: Error retrieving data from table " & _
                """SupplierList"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the rows whose [ID] equals intID. The condition is fixed, so none of the
    ''' parameter-name rules apply. When nothing matches, no rows are added.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, _
            ByVal scConnection As SqlConnection, ByVal intID As Integer)
        ' Fill "dsDataSet" with rows from the "SupplierList" table that
        ' match the primary key values passed.
        Dim strSQL As String

        Try
            ' Build the SELECT statement
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], " & _
                "[ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], " & _
                "[SyncGuid] FROM [SupplierList] WHERE [ID] = @ID"

            ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
            ' int.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' Fill the parameters
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    ' Execute the SELECT command and fill the DataSet
                    sdaDataAdapter.Fill(dsDataSet, "SupplierList")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSupplierList.Fill: Error retrieving data from table " & _
                """SupplierList"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The ORDER BY text goes directly after the fixed ID condition and is inserted unchanged, so
    ''' it must be a valid, non-empty sort list.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, _
            ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer)
        ' Fill "dsDataSet" with rows from the "SupplierList" table that
        ' match the primary key values passed.
        Dim strSQL As String

        Try
            ' Build the SELECT statement
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], " & _
                "[ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], " & _
                "[SyncGuid] FROM [SupplierList] WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' Fill the parameters
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    ' Execute the SELECT command and fill the DataSet
                    sdaDataAdapter.Fill(dsDataSet, "SupplierList")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSupplierList.Fill: Error retrieving data from table " & _
                """SupplierList"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads every row with the command enlisted in stTransaction. It therefore sees that
    ''' transaction's uncommitted changes and can run on a connection that has a pending
    ''' transaction. stTransaction must belong to scConnection; passing Nothing behaves like the
    ''' overloads without a transaction.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, _
            ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)
        ' Fill "dsDataSet" with all rows from the "SupplierList" table
        Dim strSQL As String

        Try
            ' Build the SELECT statement
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], " & _
                "[ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], " & _
                "[SyncGuid] FROM [SupplierList]"

            ' The three-argument constructor sets the command's Transaction as well as its
            ' Connection.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' As with the other fills, the adapter opens a closed connection only for the
                ' fill. A pending transaction implies the connection is already open.
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    ' Execute the SELECT command and fill the DataSet
                    sdaDataAdapter.Fill(dsDataSet, "SupplierList")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSupplierList.Fill: Error retrieving data from table " & _
                """SupplierList"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads every row inside stTransaction, sorted by strOrderBy. There is no WHERE clause, so the
    ''' ORDER BY follows the table name directly.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)
        ' Fill "dsDataSet" with all rows from the "SupplierList" table
        Dim strSQL As String

        Try
            ' Build the SELECT statement
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], " & _
                "[ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], " & _
                "[SyncGuid] FROM [SupplierList] ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    ' Execute the SELECT command and fill the DataSet
                    sdaDataAdapter.Fill(dsDataSet, "SupplierList")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSupplierList.Fill: Error retrieving data from table " & _
                """SupplierList"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the FillLike overloads, this overload turns every parameter into an equality test,
    ''' strings included. A '%' in a string value is therefore matched as a literal character, not
    ''' as a wildcard.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, _
            ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
            ParamArray aspParams() As SqlParameter)
        ' Fill "dsDataSet" with rows from the "SupplierList" table
        Dim strSQL As String
        Dim aspParam As SqlParameter
        Dim aslstParamList As New List(Of String)

        Try
            ' Build the SELECT statement, including optional WHERE conditions
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], " & _
                "[ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], " & _
                "[SyncGuid] FROM [SupplierList]"

            ' Add any query parameters
            For Each aspParam In aspParams
                ' Names are checked one by one while the loop runs. A bad name in a later position
                ' still aborts the call before the command is built.
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                ' Example: @SupplierID = 3 and @ItemID = 10 give "[SupplierID] = @SupplierID AND
                ' [ItemID] = @ItemID".
                aslstParamList.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                   "] = " & aspParam.ParameterName)
            Next aspParam

            If aslstParamList.Count > 0 Then
                strSQL &= " WHERE " & Join(aslstParamList.ToArray, " AND ")
            End If

            ' The parameter objects themselves are added to this command's collection, in the same
            ' order and with the same names that were written into the SQL text above.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Fill the parameters
                scCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    ' Execute the SELECT command and fill the DataSet
                    sdaDataAdapter.Fill(dsDataSet, "SupplierList")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSupplierList.Fill: Error retrieving data from table " & _
                """SupplierList"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Equality-only filter like the transactional Fill, followed by the caller's ORDER BY text.
    ''' The command runs inside stTransaction.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
            ParamArray aspParams() As SqlParameter)
        ' Fill "dsDataSet" with rows from the "SupplierList" table
        Dim strSQL As String
        Dim aspParam As SqlParameter
        Dim aslstParamList As New List(Of String)

        Try
            ' Build the SELECT statement, including optional WHERE conditions
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], " & _
                "[ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], " & _
                "[SyncGuid] FROM [SupplierList]"

            ' Add any query parameters
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                aslstParamList.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                   "] = " & aspParam.ParameterName)
            Next aspParam

            ' The WHERE clause must come before ORDER BY, so the sort text is appended only after
            ' the conditions.
            If aslstParamList.Count > 0 Then
                strSQL &= " WHERE " & Join(aslstParamList.ToArray, " AND ")
            End If

            ' Add the ORDER BY clause.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Fill the parameters
                scCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    ' Execute the SELECT command and fill the DataSet
                    sdaDataAdapter.Fill(dsDataSet, "SupplierList")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSupplierList.Fill: Error retrieving data from table " & _
                """SupplierList"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Transactional form of FillLike: string values are matched with LIKE and other values with
    ''' '=', and the command is enlisted in stTransaction.
    ''' </summary>
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, _
            ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
            ParamArray aspParams() As SqlParameter)
        ' Fill "dsDataSet" with rows from the "SupplierList" table
        Dim strSQL As String
        Dim aspParam As SqlParameter
        Dim aslstParamList As New List(Of String)

        Try
            ' Build the SELECT statement, including optional WHERE conditions
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], " & _
                "[ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], " & _
                "[SyncGuid] FROM [SupplierList]"

            ' Add any query parameters
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                ' The type of the value, not the column, decides the operator. A number passed as
                ' a String such as "5" is compared with LIKE.
                If TypeOf aspParam.Value Is String Then
                    aslstParamList.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                       "] LIKE " & aspParam.ParameterName)
                Else
                    aslstParamList.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                       "] = " & aspParam.ParameterName)
                End If
            Next aspParam

            If aslstParamList.Count > 0 Then
                strSQL &= " WHERE " & Join(aslstParamList.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Fill the parameters
                scCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    ' Execute the SELECT command and fill the DataSet
                    sdaDataAdapter.Fill(dsDataSet, "SupplierList")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSupplierList.Fill: Error retrieving data from table " & _
                """SupplierList"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Transactional form of FillLikeSort: LIKE for strings, '=' for other values, then the
    ''' caller's ORDER BY text.
    ''' </summary>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
            ParamArray aspParams() As SqlParameter)
        ' Fill "dsDataSet" with rows from the "SupplierList" table
        Dim strSQL As String
        Dim aspParam As SqlParameter
        Dim aslstParamList As New List(Of String)

        Try
            ' Build the SELECT statement, including optional WHERE conditions
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], " & _
                "[ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], " & _
                "[SyncGuid] FROM [SupplierList]"

            ' Add any query parameters
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                ' Example: @SupplierID = 7 and @ReorderNumber = "R1%" with strOrderBy "[Cost]"
                ' give "... WHERE [SupplierID] = @SupplierID AND [ReorderNumber] LIKE
                ' @ReorderNumber ORDER BY [Cost]".
                If TypeOf aspParam.Value Is String Then
                    aslstParamList.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                       "] LIKE " & aspParam.ParameterName)
                Else
                    aslstParamList.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                       "] = " & aspParam.ParameterName)
                End If
            Next aspParam

            If aslstParamList.Count > 0 Then
                strSQL &= " WHERE " & Join(aslstParamList.ToArray, " AND ")
            End If

            ' Add the ORDER BY clause.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Fill the parameters
                scCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    ' Execute the SELECT command and fill the DataSet
                    sdaDataAdapter.Fill(dsDataSet, "SupplierList")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSupplierList.Fill: Error retrieving data from table " & _
                """SupplierList"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the rows whose [ID] equals intID inside stTransaction, so a row inserted but not yet
    ''' committed by that transaction is found.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, _
            ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
            ByVal intID As Integer)
        ' Fill "dsDataSet" with rows from the "SupplierList" table that
        ' match the primary key values passed.
        Dim strSQL As String

        Try
            ' Build the SELECT statement
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], " & _
                "[ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], " & _
                "[SyncGuid] FROM [SupplierList] WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Fill the parameters
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    ' Execute the SELECT command and fill the DataSet
                    sdaDataAdapter.Fill(dsDataSet, "SupplierList")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSupplierList.Fill: Error retrieving data from table " & _
                """SupplierList"": " & ex.Message, ex)
        End Try
    End Sub

    '--------------------------------------------------------------
    ' Functions that DELETE one or more rows from the DB
    '==============================================================
    Friend Shared Sub Delete(ByVal intID As Integer)
        ' Delete the row(s) in the "SupplierList" table where
        ' the primary key(s) match the values passed.
        Dim strSQL As String

        ' Opens its own connection from g_strConnectionString. The delete therefore runs outside
        ' any transaction the caller holds and takes effect as soon as the statement completes.
        Try
            ' Build the DELETE statement
            strSQL = "DELETE FROM [SupplierList] WHERE [ID] = @ID"

            ' The Using block disposes the connection even when the command throws. The explicit
            ' Close below runs only on success.
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' Fill the parameters
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    ' The count of affected rows is discarded, so deleting an ID that does not
                    ' exist raises no error.
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSupplierList.Delete: Error deleting data from table " & _
                """SupplierList"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the rows matching every passed parameter by equality. With no parameters the
    ''' statement has no WHERE clause and removes every row of SupplierList.
    ''' </summary>
    Friend Shared Sub Delete(ParamArray aspParams() As SqlParameter)
        ' Delete the rows in the "SupplierList" table where the values
        ' match the parameter values passed.
        Dim strSQL As String
        Dim aspParam As SqlParameter
        Dim aslstParamList As New List(Of String)

        Try
            ' Build the DELETE statement, including optional WHERE conditions
            strSQL = "DELETE FROM [SupplierList]"
            ' The connection is opened before the parameter names are checked. If a name lacks
            ' '@', the exception leaves the Using block, which closes the connection.
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                For Each aspParam In aspParams
                    If Not aspParam.ParameterName.StartsWith("@") Then
                        Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                    End If

                    ' Deletes always use '=', never LIKE, whatever the value's type.
                    aslstParamList.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                       "] = " & aspParam.ParameterName)
                Next aspParam

                If aslstParamList.Count > 0 Then
                    strSQL &= " WHERE " & Join(aslstParamList.ToArray, " AND ")
                End If

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' Fill the parameters
                    scCommand.Parameters.AddRange(aspParams)
                    ' Runs on the new connection without a transaction, so the rows are gone once
                    ' this returns without error.
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSupplierList.Delete: Error deleting data from table " & _
                """SupplierList"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the caller's connection, which must already be open: ExecuteNonQuery, unlike the data
    ''' adapter in the fill methods, does not open it.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)
        ' Delete the row(s) in the "SupplierList" table where
        ' the primary key(s) match the values passed.
        Dim strSQL As String

        Try
            ' Build the DELETE statement
            strSQL = "DELETE FROM [SupplierList] WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' Fill the parameters
                scCommand.Parameters.AddWithValue("@ID", intID)
                ' Affected-row count is ignored; a missing ID is not an error.
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSupplierList.Delete: Error deleting data from table " & _
                """SupplierList"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Equality-only delete on the caller's open connection. With no parameters, every row of
    ''' SupplierList is removed.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ParamArray aspParams() As SqlParameter)
        ' Delete the rows in the "SupplierList" table where the values
        ' match the parameter values passed.
        Dim strSQL As String
        Dim aspParam As SqlParameter
        Dim aslstParamList As New List(Of String)

        Try
            ' Build the DELETE statement, including optional WHERE conditions
            strSQL = "DELETE FROM [SupplierList]"

            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                ' Example: @ItemID = 42 gives "DELETE FROM [SupplierList] WHERE [ItemID] =
                ' @ItemID", removing every supplier entry for that item.
                aslstParamList.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                   "] = " & aspParam.ParameterName)
            Next aspParam

            If aslstParamList.Count > 0 Then
                strSQL &= " WHERE " & Join(aslstParamList.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' Fill the parameters
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSupplierList.Delete: Error deleting data from table " & _
                """SupplierList"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes by ID inside the caller's transaction. The removal becomes permanent only when the
    ''' caller commits, and is undone on rollback.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, _
                             ByVal stTransaction As SqlTransaction, ByVal intID As Integer)
        ' Delete the row(s) in the "SupplierList" table where
        ' the primary key(s) match the values passed.
        Dim strSQL As String

        Try
            ' Build the DELETE statement
            strSQL = "DELETE FROM [SupplierList] WHERE [ID] = @ID"

            ' stTransaction must be the transaction active on scConnection, and the connection
            ' must be open.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Fill the parameters
                scCommand.Parameters.AddWithValue("@ID", intID)
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSupplierList.Delete: Error deleting data from table " & _
                """SupplierList"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Transactional form of the parameter-based delete. The same name rules apply, and an empty
    ''' parameter list deletes every row within the transaction.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, _
                             ByVal stTransaction As SqlTransaction, _
                             ParamArray aspParams() As SqlParameter)
        ' Delete the rows in the "SupplierList" table where the values
        ' match the parameter values passed.
        Dim strSQL As String
        Dim aspParam As SqlParameter
        Dim aslstParamList As New List(Of String)

        Try
            ' Build the DELETE statement, including optional WHERE conditions
            strSQL = "DELETE FROM [SupplierList]"

            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                End If

                aslstParamList.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & _
                                   "] = " & aspParam.ParameterName)
            Next aspParam

            If aslstParamList.Count > 0 Then
                strSQL &= " WHERE " & Join(aslstParamList.ToArray, " AND ")
            End If

            ' Enlisting in stTransaction keeps this delete in the same unit of work as the
            ' caller's other commands on scConnection.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Fill the parameters
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSupplierList.Delete: Error deleting data from table " & _
                """SupplierList"": " & ex.Message, ex)
        End Try
    End Sub

    ' Returns DataTable of active items with the specified reorder number
    Friend Shared Function GetItemsByReOrderNumber(ByVal scConnection As SqlConnection, _
                                      ByVal strReOrderNumber As String) As DataTable
        ' Holds the SELECT text, which is built in three appended pieces below.
        Dim strSQL As String
        Dim dtItems As DataTable

        ' Selects only Item columns, reached through SupplierList, so the reorder number is looked
        ' up on the supplier side.
        Try
            'Get item information
            strSQL = "SELECT Item.ID, Item.ItemLookupCode, item.[Description]," & _
                " Item.[Price], Item.[PriceA], Item.[PriceB], Item.[PriceC], Item.[TaxID], Item.[Taxable]"
            strSQL &= " FROM [SupplierList]"
            ' The INNER JOIN drops supplier rows whose ItemID has no Item. An item listed by
            ' several suppliers under the same reorder number appears once per matching
            ' SupplierList row.
            strSQL &= " INNER JOIN Item ON SupplierList.ItemID = Item.ID "
            ' Item.Inactive = 0 keeps only active items. The reorder number is compared exactly,
            ' never with LIKE, so wildcards in strReOrderNumber are treated as literal characters.
            strSQL &= " Where Item.Inactive=0 AND SupplierList.ReorderNumber=@ReorderNumber"

            ' Runs on the caller's connection without a transaction; the adapter opens and closes
            ' the connection if it was closed.
            Using cmdGetItemInfo As New SqlCommand(strSQL, scConnection)
                ' The SQL type of @ReorderNumber is inferred from the String value.
                cmdGetItemInfo.Parameters.Add( _
                    New SqlParameter("@ReorderNumber", strReOrderNumber))

                Using adpGetItemTable As New SqlDataAdapter(cmdGetItemInfo)
                    ' The returned table is named "Item" and holds only the selected Item columns,
                    ' none from SupplierList.
                    dtItems = New DataTable("Item")
                    adpGetItemTable.Fill(dtItems)
                End Using
            End Using

        Catch ex As Exception
            ' On any failure nothing is returned, and the wrapped exception carries the original
            ' as InnerException.
            Throw New ApplicationException( _
                "clsDbSupplierList.GetItemDataByReOrderNumber: Error retrieving data from table " & _
                """Item"": " & ex.Message, ex)
        End Try

        ' Reached only after a successful fill, so dtItems is always assigned here. An unmatched
        ' reorder number yields an empty table, not Nothing.
        Return dtItems

    End Function

    ' Returns DataTable of active items with the specified reorder number
    Friend Shared Function GetItemsByReOrderNumber(ByVal scConnection As SqlConnection, _
                                                   ByVal stTransaction As SqlTransaction, _
                                                   ByVal strReOrderNumber As String) As DataTable
        Dim strSQL As String
        Dim dtItems As DataTable

        ' Unlike the overload without a transaction, this query selects Price but not PriceA,
        ' PriceB or PriceC, so callers that need those columns must use the other overload.
        Try
            'Get item information
            strSQL = "SELECT Item.ID, Item.ItemLookupCode, item.[Description]," & _
                " Item.[Price], Item.[TaxID], Item.[Taxable]"
            strSQL &= " FROM [SupplierList]"
            strSQL &= " INNER JOIN Item ON SupplierList.ItemID = Item.ID "
            strSQL &= " Where Item.Inactive=0 AND SupplierList.ReorderNumber=@ReorderNumber"

            ' Enlisted in stTransaction, so the lookup sees SupplierList and Item changes the
            ' caller's transaction has not yet committed.
            Using cmdGetItemInfo As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdGetItemInfo.Parameters.Add( _
                    New SqlParameter("@ReorderNumber", strReOrderNumber))

                Using adpGetItemTable As New SqlDataAdapter(cmdGetItemInfo)
                    dtItems = New DataTable("Item")
                    ' Fill loads the rows into the new, empty table, so the result never contains
                    ' rows from an earlier call.
                    adpGetItemTable.Fill(dtItems)
                End Using
            End Using

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSupplierList.GetItemDataByReOrderNumber: Error retrieving data from table " & _
                """Item"": " & ex.Message, ex)
        End Try

        ' Returns a table independent of the connection; the caller can use it after the
        ' connection closes.
        Return dtItems

    End Function

End Class
