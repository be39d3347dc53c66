' Reads rows of the SQL Server Batch table into the typed table clsDtBatch. Each method opens its
' own connection from g_strConnectionString, fills a new table through a SqlDataAdapter, and
' disposes the connection before it returns. The GetDataRow methods hand back only the first
' filled row, or Nothing when no row matches, while the GetDataTable methods return the whole
' filled table, which is empty when nothing matches. Filters arrive either as a BatchNumber bound
' to @BatchNumber or as SqlParameter objects whose names, minus the leading '@', double as column
' names in a WHERE clause joined with AND. The Like variants compare string values with LIKE, and
' the Sort variants check the caller's ORDER BY text against cstrOrderByPattern before appending
' it.
Imports Valtatia.RMHUtility.mdlDeclaration
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbBatch


#Region " Interface "

    ''' <summary>
    ''' Returns one row from the Batch table
    ''' </summary>
    ''' <returns>clsDrBatch</returns>
    Friend Shared Function GetDataRow() As clsDrBatch

        ' Stays Nothing when no row comes back, so callers must test for Nothing before reading
        ' any column.
        Dim drBatch As clsDrBatch = Nothing

        Try

            ' The columns are listed by name, so the adapter fills the clsDtBatch columns of the
            ' same names. There is no WHERE or ORDER BY, so with several rows the one returned is
            ' whichever the server sends first.
            Dim strQuery As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

            Using sqlConn As New SqlConnection(g_strConnectionString)

                ' The connection is opened before Fill, so Fill leaves it open rather than opening
                ' and closing it itself.
                sqlConn.Open()

                Using sqlComm As New SqlClient.SqlCommand(strQuery, sqlConn)

                    Using sqlDadp As New SqlDataAdapter(sqlComm)

                        ' The table is needed only long enough to pick out its first row.
                        Using dt As New clsDtBatch()

                            sqlDadp.Fill(dt)
                            ' Only row 0 is kept; any further rows are dropped together with the
                            ' table.
                            If dt.Rows.Count > 0 Then drBatch = dt.Rows(0)

                        End Using

                    End Using

                End Using

                ' Runs only on the success path; if anything above throws, leaving the Using block
                ' still disposes the connection.
                sqlConn.Close()

            End Using

        Catch threadEx As Threading.ThreadAbortException

            ' A thread abort is rethrown unchanged. This clause must stay ahead of the general
            ' Exception clause, which would otherwise wrap it.
            Throw

        Catch ex As Exception

            ' Every other error is wrapped, keeping the original as InnerException and appending
            ' its message, so callers deal with one exception type carrying a method prefix.
            Throw New ApplicationException("clsDbBatch.GetDataRow: Error retrieving data from table ""Batch"": " & ex.Message, ex)

        End Try

        ' Reached only when no exception occurred; the value is the first row or Nothing.
        Return drBatch

    End Function

    ''' <summary>
    ''' Returns one row from the Batch table based on parameters
    ''' </summary>
    ''' <returns>clsDrBatch</returns>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams As SqlParameter()) As clsDrBatch

        ' A call with no arguments binds to the parameterless overload rather than to this one
        ' with an empty array; both produce the same unfiltered query.
        Dim drBatch As clsDrBatch = Nothing

        Try

            Dim strQuery As String
            ' Holds one condition text per parameter; the conditions are joined with AND after the
            ' loop.
            Dim lstWhere As New List(Of String)

            strQuery = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

            ' aspParams is walked in argument order, so the conditions appear in the order the
            ' caller passed the parameters.
            For Each aspParam As SqlParameter In aspParams

                ' This exception is raised inside the Try, so the general catch wraps it. The
                ' caller receives an ApplicationException whose message starts with the method
                ' prefix and ends with this text.
                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)

                ' The parameter name doubles as the column name, so '@StoreID' becomes '[StoreID]
                ' = @StoreID'. Trim strips '@' from both ends of the name. The value never enters
                ' the SQL text; it is bound by name further down.
                lstWhere.Add(("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName))

            Next

            ' With '@StoreID' and '@Status', the query ends in ' WHERE [StoreID] = @StoreID AND
            ' [Status] = @Status'. An empty array adds no WHERE, so the first row of the whole
            ' table is returned.
            If lstWhere.Count > 0 Then strQuery += " WHERE " & Join(lstWhere.ToArray(), " AND ")

            Using sqlConn As New SqlConnection(g_strConnectionString)

                sqlConn.Open()

                Using sqlComm As New SqlClient.SqlCommand(strQuery, sqlConn)

                    ' Binds the caller's own SqlParameter objects, so each placeholder written
                    ' into the WHERE text resolves to that object's value and type.
                    sqlComm.Parameters.AddRange(aspParams)

                    Using sqlDadp As New SqlDataAdapter(sqlComm)

                        Using dt As New clsDtBatch()

                            sqlDadp.Fill(dt)
                            ' When several rows match, no ORDER BY decides which of them lands at
                            ' index 0.
                            If dt.Rows.Count > 0 Then drBatch = dt.Rows(0)

                        End Using

                    End Using

                End Using

                sqlConn.Close()

            End Using

        Catch threadEx As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            ' Wraps both the parameter-name error raised in the loop and any database error, each
            ' with the original as inner exception.
            Throw New ApplicationException("clsDbBatch.GetDataRow: Error retrieving data from table ""Batch"": " & ex.Message, ex)

        End Try

        Return drBatch

    End Function

    ''' <summary>
    ''' Returns one row from the Batch table based on parameters, uses "like" for strings.
    ''' </summary>
    ''' <returns>clsDrBatch</returns>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams As SqlParameter()) As clsDrBatch

        ' Follows the same steps as the parameter overload of GetDataRow; only the comparison used
        ' for string values differs.
        Dim drBatch As clsDrBatch = Nothing

        Try

            Dim strQuery As String
            Dim lstWhere As New List(Of String)

            strQuery = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

            For Each aspParam As SqlParameter In aspParams

                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)

                ' The choice rests on the runtime type of Value. A String gets LIKE, and anything
                ' else, such as an Int32 or DBNull.Value, gets =.
                If TypeOf aspParam.Value Is String Then

                    ' The caller supplies any wildcards. For a parameter named '@Col' with Value
                    ' 'AB%', this builds '[Col] LIKE @Col' and matches values that begin with
                    ' 'AB'. Without '%' or '_', the pattern has to match the whole value.
                    lstWhere.Add(("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName))

                Else

                    ' Non-string values keep exact equality because LIKE works on character data.
                    lstWhere.Add(("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName))

                End If

            Next

            If lstWhere.Count > 0 Then strQuery += " WHERE " & Join(lstWhere.ToArray(), " AND ")

            Using sqlConn As New SqlConnection(g_strConnectionString)

                sqlConn.Open()

                Using sqlComm As New SqlClient.SqlCommand(strQuery, sqlConn)

                    ' The values are bound here; a string such as 'AB%' is sent as a value, so the
                    ' server reads its wildcards as part of the LIKE pattern.
                    sqlComm.Parameters.AddRange(aspParams)

                    Using sqlDadp As New SqlDataAdapter(sqlComm)

                        Using dt As New clsDtBatch()

                            sqlDadp.Fill(dt)
                            ' Returns a single row even when the pattern matches many.
                            If dt.Rows.Count > 0 Then drBatch = dt.Rows(0)

                        End Using

                    End Using

                End Using

                sqlConn.Close()

            End Using

        Catch threadEx As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbBatch.GetDataRow: Error retrieving data from table ""Batch"": " & ex.Message, ex)

        End Try

        Return drBatch

    End Function

    ''' <summary>
    ''' Returns one row from the Batch table based on primary key
    ''' </summary>
    ''' <returns>clsDrBatch</returns>
    Friend Shared Function GetDataRow(ByVal intBatchNumber As Int32) As clsDrBatch

        ' Nothing here means no row carries this BatchNumber.
        Dim drBatch As clsDrBatch = Nothing

        Try

            ' The filter text is fixed, so only the bound @BatchNumber value changes between
            ' calls.
            Dim strQuery As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch] WHERE [BatchNumber] = @BatchNumber"

            Using sqlConn As New SqlConnection(g_strConnectionString)

                sqlConn.Open()

                Using sqlComm As New SqlClient.SqlCommand(strQuery, sqlConn)

                    ' AddWithValue infers the SQL type from the Int32 argument, so the parameter
                    ' is sent as int.
                    sqlComm.Parameters.AddWithValue("@BatchNumber", intBatchNumber)

                    Using sqlDadp As New SqlDataAdapter(sqlComm)

                        Using dt As New clsDtBatch()

                            sqlDadp.Fill(dt)
                            ' Only the first matching row is kept.
                            If dt.Rows.Count > 0 Then drBatch = dt.Rows(0)

                        End Using

                    End Using

                End Using

                sqlConn.Close()

            End Using

        Catch threadEx As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbBatch.GetDataRow: Error retrieving data from table ""Batch"": " & ex.Message, ex)

        End Try

        Return drBatch

    End Function

    ''' <summary>
    ''' Returns the Batch table
    ''' </summary>
    ''' <returns>clsDtBatch</returns>
    Friend Shared Function GetDataTable() As clsDtBatch

        ' Assigned only inside the Using blocks. Every path that skips the assignment throws, so
        ' the Return below never sees an unset variable.
        Dim dt As clsDtBatch

        Try

            Dim strQuery As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

            Using sqlConn As New SqlConnection(g_strConnectionString)

                sqlConn.Open()

                Using sqlComm As New SqlClient.SqlCommand(strQuery, sqlConn)

                    Using sqlDadp As New SqlDataAdapter(sqlComm)

                        ' Created inside the adapter's Using block but never disposed here,
                        ' because the table is the return value and passes to the caller.
                        dt = New clsDtBatch()

                        ' An empty Batch table yields an empty clsDtBatch, not Nothing.
                        sqlDadp.Fill(dt)

                    End Using

                End Using

                sqlConn.Close()

            End Using

        Catch threadEx As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Returns the Batch table ordered by strOrderBy
    ''' </summary>
    ''' <returns>clsDtBatch</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtBatch

        Dim dt As clsDtBatch

        Try

            ' Only column names, each optionally followed by ASC or DESC, pass. For
            ' example, "[ClosingTime] DESC, [RegisterID]" is accepted, while anything with quotes,
            ' parentheses or ';' is refused before the connection opens.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

            ' A null or blank strOrderBy falls back to '(SELECT NULL)', which keeps the ORDER BY
            ' clause valid without imposing any order. Nothing skips the pattern check above, but
            ' an empty or blank string is still tested against the pattern first.
            Dim strQuery As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch] ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            Using sqlConn As New SqlConnection(g_strConnectionString)

                sqlConn.Open()

                Using sqlComm As New SqlClient.SqlCommand(strQuery, sqlConn)

                    Using sqlDadp As New SqlDataAdapter(sqlComm)

                        dt = New clsDtBatch()

                        ' A DataTable keeps rows in the order Fill adds them, so the requested
                        ' sort survives into the returned table.
                        sqlDadp.Fill(dt)

                    End Using

                End Using

                sqlConn.Close()

            End Using

        Catch threadEx As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Returns the Batch table based on parameters
    ''' </summary>
    ''' <returns>clsDtBatch</returns>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams As SqlParameter()) As clsDtBatch

        ' Builds the WHERE clause the same way as the parameter overload of GetDataRow, but keeps
        ' every matching row.
        Dim dt As clsDtBatch

        Try

            Dim strQuery As String
            Dim lstWhere As New List(Of String)

            strQuery = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

            For Each aspParam As SqlParameter In aspParams

                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)

                lstWhere.Add(("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName))

            Next

            ' With no parameters, the whole table is returned, unfiltered and in server order.
            If lstWhere.Count > 0 Then strQuery += " WHERE " & Join(lstWhere.ToArray(), " AND ")

            Using sqlConn As New SqlConnection(g_strConnectionString)

                sqlConn.Open()

                Using sqlComm As New SqlClient.SqlCommand(strQuery, sqlConn)

                    sqlComm.Parameters.AddRange(aspParams)

                    Using sqlDadp As New SqlDataAdapter(sqlComm)

                        dt = New clsDtBatch()

                        ' Returns an empty table when nothing matches.
                        sqlDadp.Fill(dt)

                    End Using

                End Using

                sqlConn.Close()

            End Using

        Catch threadEx As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Returns the Batch table based on parameters ordered by strOrderBy
    ''' </summary>
    ''' <returns>clsDtBatch</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDtBatch

        Dim dt As clsDtBatch

        Try

            Dim strQuery As String
            Dim lstWhere As New List(Of String)

            strQuery = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

            For Each aspParam As SqlParameter In aspParams

                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)

                lstWhere.Add(("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName))

            Next

            ' The WHERE clause is finished before the sort is checked, so a bad parameter name is
            ' reported ahead of a bad sort expression.
            If lstWhere.Count > 0 Then strQuery += " WHERE " & Join(lstWhere.ToArray(), " AND ")

            ' The sort text is spliced into the SQL rather than bound as a parameter, so it has to
            ' match the pattern before it is appended.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

            ' Unlike the one-argument GetDataTableSort, a blank sort adds no ORDER BY here instead
            ' of '(SELECT NULL)'. With '@StoreID' and '[OpeningTime] DESC', the query ends in
            ' 'WHERE [StoreID] = @StoreID ORDER BY [OpeningTime] DESC'.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strQuery += " ORDER BY " & strOrderBy

            Using sqlConn As New SqlConnection(g_strConnectionString)

                sqlConn.Open()

                Using sqlComm As New SqlClient.SqlCommand(strQuery, sqlConn)

                    ' The parameters are bound after the text is final; their names must match the
                    ' placeholders written into the WHERE clause.
                    sqlComm.Parameters.AddRange(aspParams)

                    Using sqlDadp As New SqlDataAdapter(sqlComm)

                        dt = New clsDtBatch()

                        sqlDadp.Fill(dt)

                    End Using

                End Using

                sqlConn.Close()

            End Using

        Catch threadEx As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Returns the Batch table based on parameters, uses "like" for strings.
    ''' </summary>
    ''' <returns>clsDtBatch</returns>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams As SqlParameter()) As clsDtBatch

        ' Combines the LIKE rule of GetDataRowLike with the full-table result of GetDataTable.
        Dim dt As clsDtBatch

        Try

            Dim strQuery As String
            Dim lstWhere As New List(Of String)

            strQuery = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

            For Each aspParam As SqlParameter In aspParams

                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)

                ' String values switch to LIKE, while numeric values and DBNull.Value still use =,
                ' so a mix of both kinds produces mixed conditions joined by AND.
                If TypeOf aspParam.Value Is String Then

                    lstWhere.Add(("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName))

                Else

                    lstWhere.Add(("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName))

                End If

            Next

            ' Given '@Col' set to 'AB%' and '@StoreID' set to an Int32, the query ends in ' WHERE
            ' [Col] LIKE @Col AND [StoreID] = @StoreID'.
            If lstWhere.Count > 0 Then strQuery += " WHERE " & Join(lstWhere.ToArray(), " AND ")

            Using sqlConn As New SqlConnection(g_strConnectionString)

                sqlConn.Open()

                Using sqlComm As New SqlClient.SqlCommand(strQuery, sqlConn)

                    sqlComm.Parameters.AddRange(aspParams)

                    Using sqlDadp As New SqlDataAdapter(sqlComm)

                        dt = New clsDtBatch()

                        ' Returns every row that satisfies all conditions, in whatever order the
                        ' server produces them.
                        sqlDadp.Fill(dt)

                    End Using

                End Using

                sqlConn.Close()

            End Using

        Catch threadEx As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Returns the Batch table based on parameters ordered by strOrderBy, uses "like" for strings.
    ''' </summary>
    ''' <returns>clsDtBatch</returns>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDtBatch

        Dim dt As clsDtBatch

        Try

            Dim strQuery As String
            Dim lstWhere As New List(Of String)

            strQuery = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

            For Each aspParam As SqlParameter In aspParams

                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)

                ' The same runtime type test as in GetDataTableLike decides between LIKE and = for
                ' each parameter.
                If TypeOf aspParam.Value Is String Then

                    lstWhere.Add(("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName))

                Else

                    lstWhere.Add(("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName))

                End If

            Next

            If lstWhere.Count > 0 Then strQuery += " WHERE " & Join(lstWhere.ToArray(), " AND ")

            ' Checked after the conditions are built, as in the other parameter sort overload, so
            ' a bad parameter name is reported first.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

            ' A blank sort again adds no ORDER BY, which leaves the row order to the server.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strQuery += " ORDER BY " & strOrderBy

            Using sqlConn As New SqlConnection(g_strConnectionString)

                sqlConn.Open()

                Using sqlComm As New SqlClient.SqlCommand(strQuery, sqlConn)

                    sqlComm.Parameters.AddRange(aspParams)

                    Using sqlDadp As New SqlDataAdapter(sqlComm)

                        dt = New clsDtBatch()

                        sqlDadp.Fill(dt)

                    End Using

                End Using

                sqlConn.Close()

            End Using

        Catch threadEx As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Returns the Batch table based on primary key
    ''' </summary>
    ''' <returns>clsDtBatch</returns>
    Friend Shared Function GetDataTable(ByVal intBatchNumber As Int32) As clsDtBatch

        ' Filters on BatchNumber alone, so the table holds every row with that number.
        Dim dt As clsDtBatch

        Try

            Dim strQuery As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch] WHERE [BatchNumber] = @BatchNumber"

            Using sqlConn As New SqlConnection(g_strConnectionString)

                sqlConn.Open()

                Using sqlComm As New SqlClient.SqlCommand(strQuery, sqlConn)

                    ' The only parameter is @BatchNumber, typed as int from the Int32 argument.
                    sqlComm.Parameters.AddWithValue("@BatchNumber", intBatchNumber)

                    Using sqlDadp As New SqlDataAdapter(sqlComm)

                        dt = New clsDtBatch()

                        ' An unknown BatchNumber gives an empty table rather than Nothing.
                        sqlDadp.Fill(dt)

                    End Using

                End Using

                sqlConn.Close()

            End Using

        Catch threadEx As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Returns the Batch table based on primary key ordered by strOrderBy
    ''' </summary>
    ''' <returns>clsDtBatch</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intBatchNumber As Int32) As clsDtBatch

        Dim dt As clsDtBatch

        Try

            ' An Int32 second argument cannot convert to SqlParameter, so calls passing a batch
            ' number bind to this overload rather than to the ParamArray one.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

            ' Here the '(SELECT NULL)' fallback is kept, as in the one-argument sort, so the ORDER
            ' BY clause is present even for a blank sort.
            Dim strQuery As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch] WHERE [BatchNumber] = @BatchNumber ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            Using sqlConn As New SqlConnection(g_strConnectionString)

                sqlConn.Open()

                Using sqlComm As New SqlClient.SqlCommand(strQuery, sqlConn)

                    sqlComm.Parameters.AddWithValue("@BatchNumber", intBatchNumber)

                    Using sqlDadp As New SqlDataAdapter(sqlComm)

                        dt = New clsDtBatch()

                        ' The rows arrive already sorted by the validated expression.
                        sqlDadp.Fill(dt)

                    End Using

                End Using

                sqlConn.Close()

            End Using

        Catch threadEx As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

#End Region

End Class
