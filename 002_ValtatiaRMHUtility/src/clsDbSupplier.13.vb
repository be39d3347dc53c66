Partial Friend NotInheritable Class clsDbSupplier

#Region "Data Filling Methods"

    ''' <summary>
    '''     Fills the Supplier DataSet with the records from Supplier table using the supplied SQL Connection.
    ''' </summary>
    ''' <param name="dsDataSet">DataSet object</param>
    ''' <param name="scConnection">Database connection to be used to execute fill command</param>
    Friend Overloads Shared Sub Fill(ByVal dsDataSet As DataSet, _
                                     ByVal scConnection As SqlClient.SqlConnection)
        Try
            ' The column list is repeated in every overload; changing it here without the others
            ' makes overloads fill the Supplier table with different schemas.
            Dim strSql As String

            'Build the SQL SELECT statement.
            strSql = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " _
                     & "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], " _
                     & "[DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], " _
                     & "[FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " _
                     & "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " _
                     & "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " _
                     & "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            ' The connection belongs to the caller; only the command and adapter are disposed
            ' here, and scConnection is never closed or disposed by this method.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' SqlDataAdapter.Fill opens scConnection if it is closed and closes it again
                    ' afterwards, while an already open connection is left open. Rows go into the
                    ' DataTable named "Supplier", which is created from the result columns if
                    ' absent. Without a primary key on that table, a second call appends the same
                    ' rows again rather than replacing them.
                    sdaAdapter.Fill(dsDataSet, "Supplier")
                End Using
            End Using

        Catch xUnused As Threading.ThreadAbortException
            ' ThreadAbortException is caught first so it leaves with its own type instead of being
            ' wrapped by the general handler below.
            Throw

        Catch xExcept As Exception
            ' Every other failure, including server errors such as an unknown column name or a
            ' broken ORDER BY list, reaches the caller as ApplicationException, and the original
            ' error is kept as InnerException.
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " & xExcept.Message, xExcept)

        End Try
    End Sub

    ''' <summary>
    '''     Fills the Supplier DataSet with the records from Supplier table, sorted by strOrderBy where strOrderBy is a comma delimited 
    '''     list of one or more column names (and optional sort modifiers ASC/DESC) using the the supplied SQL Connection.
    ''' </summary>
    ''' <param name="dsDataSet">DataSet object</param>
    ''' <param name="strOrderBy">One or more comma delimited column names (optionally followed by ASC/DESC) by which to sort the returned rows.</param>
    ''' <param name="scConnection">Database connection to be used to execute fill command</param>
    Friend Overloads Shared Sub FillSort(ByVal dsDataSet As DataSet, _
                                         ByVal strOrderBy As String, _
                                         ByVal scConnection As SqlClient.SqlConnection)
        Try
            ' strOrderBy is appended to the SQL text verbatim, not passed as a parameter, so it
            ' must be a valid ORDER BY list of Supplier columns, e.g. "SupplierName ASC, City
            ' DESC". An empty string or Nothing leaves a bare ORDER BY, which the server rejects,
            ' and the failure reaches the caller as ApplicationException.
            Dim strSql As String

            'Build the SQL SELECT statement.
            strSql = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " _
                & "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], " _
                & "[DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], " _
                & "[FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " _
                & "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " _
                & "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " _
                & "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "Supplier")
                End Using
            End Using

        Catch xUnused As Threading.ThreadAbortException
            Throw

        Catch xExcept As Exception
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " & xExcept.Message, xExcept)

        End Try
    End Sub

    ''' <summary>
    '''     Fills the Supplier DataSet with the records from Supplier table meeting the specified parameter criteria.
    ''' </summary>
    ''' <param name="dsDataSet">DataSet object</param>
    ''' <param name="scConnection">Database connection to be used to execute fill command</param>
    ''' <param name="aspParams">One or more names/value pair to use as search criteria: e.g., @Country = 42</param>
    Friend Overloads Shared Sub Fill(ByVal dsDataSet As DataSet, _
                                     ByVal scConnection As SqlClient.SqlConnection, _
                                     ParamArray ByVal aspParams() As SqlClient.SqlParameter)
        Try
            Dim strSql As String
            Dim polConditions As New List(Of String)()

            'Build the SQL SELECT statement.
            strSql = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " _
                     & "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], " _
                     & "[DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], " _
                     & "[FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " _
                     & "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " _
                     & "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " _
                     & "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            ' Each parameter becomes one condition. Its name minus the leading '@' must be a
            ' Supplier column, so "@Country" yields "[Country] = @Country". With no parameters the
            ' loop adds nothing and every row is loaded.
            For Each xParam As SqlClient.SqlParameter In aspParams
                If Not xParam.ParameterName.StartsWith("@") Then
                    ' This throw is inside the Try, so callers receive it wrapped again by the
                    ' general handler below, with this text appended to the "Error retrieving
                    ' data" message.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & xParam.ParameterName)
                End If
                ' Trim strips '@' from both ends of the name to form the column, while the full
                ' name, with its '@', stays as the placeholder that the parameter added below must
                ' match.
                polConditions.Add("[" & xParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & xParam.ParameterName)
            Next xParam

            ' Conditions are joined with AND: parameters @Country = 42 and @City = 'Paris' give
            ' "WHERE [Country] = @Country AND [City] = @City". The WHERE keyword is added only
            ' when there is at least one condition, so an empty list still yields valid SQL.
            If polConditions.Count > 0 Then
                strSql &= " WHERE " & String.Join(" AND ", polConditions.ToArray())
            End If

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                ' The same SqlParameter objects built the WHERE text above, so each placeholder
                ' has exactly one matching value. SqlClient infers the database type from each
                ' Value unless the caller set it.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "Supplier")
                End Using
            End Using

        Catch xUnused As Threading.ThreadAbortException
            Throw

        Catch xExcept As Exception
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " & xExcept.Message, xExcept)

        End Try
    End Sub

    ''' <summary>
    '''     Fills the Supplier DataSet with the records from Supplier table meeting the specified parameter criteria sorted by strOrderBy.
    ''' </summary>
    ''' <param name="dsDataSet">DataSet object</param>
    ''' <param name="strOrderBy">One or more comma delimited column names (optionally followed by "ASC" for ascending (default), or "DESC" for descending) by which to sort the returned rows.</param>
    ''' <param name="scConnection">Database connection to be used to execute fill command</param>
    ''' <param name="aspParams">One or more names/value pair to use as search criteria: e.g., @Country = 42</param>
    Friend Overloads Shared Sub FillSort(ByVal dsDataSet As DataSet, _
                                         ByVal strOrderBy As String, _
                                         ByVal scConnection As SqlClient.SqlConnection, _
                                         ParamArray ByVal aspParams() As SqlClient.SqlParameter)
        Try
            Dim strSql As String
            Dim polConditions As New List(Of String)()

            'Build the SQL SELECT statement.
            strSql = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " _
                     & "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], " _
                     & "[DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], " _
                     & "[FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " _
                     & "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " _
                     & "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " _
                     & "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            ' Same rules as the parameter Fill overload: each name minus '@' must be a Supplier
            ' column, and no parameters means no WHERE clause.
            For Each xParam As SqlClient.SqlParameter In aspParams
                If Not xParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & xParam.ParameterName)
                End If
                polConditions.Add("[" & xParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & xParam.ParameterName)
            Next xParam

            If polConditions.Count > 0 Then
                strSql &= " WHERE " & String.Join(" AND ", polConditions.ToArray())
            End If

            ' ORDER BY has to follow the WHERE clause in SQL, so it is appended only after the
            ' conditions. strOrderBy is copied verbatim and must be a non-empty list of Supplier
            ' columns, or the server rejects the statement.
            strSql &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "Supplier")
                End Using
            End Using

        Catch xUnused As Threading.ThreadAbortException
            Throw

        Catch xExcept As Exception
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " & xExcept.Message, xExcept)

        End Try
    End Sub

    ''' <summary>
    '''     Fills the Supplier DataSet with the records from Supplier table meeting the specified parameter criteria.  Uses a LIKE
    '''     comparison when argument is a String.
    ''' </summary>
    ''' <param name="dsDataSet">DataSet object</param>
    ''' <param name="scConnection">Database connection to be used to execute fill command</param>
    ''' <param name="aspParams">One or more names/value pair to use as search criteria: e.g., @Country = 42</param>
    Friend Overloads Shared Sub FillLike(ByVal dsDataSet As DataSet, _
                                         ByVal scConnection As SqlClient.SqlConnection, _
                                         ParamArray ByVal aspParams() As SqlClient.SqlParameter)
        Try
            Dim strSql As String
            Dim polConditions As New List(Of String)()

            'Build the SQL SELECT statement.
            strSql = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " _
                     & "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], " _
                     & "[DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], " _
                     & "[FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " _
                     & "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " _
                     & "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " _
                     & "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            ' Unlike Fill, the comparison for each parameter is chosen by the runtime type of its
            ' Value, not by the type of the column it names.
            For Each xParam As SqlClient.SqlParameter In aspParams
                If Not xParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & xParam.ParameterName)
                End If
                'if parameter is a string, use a LIKE comparison
                If TypeOf xParam.Value Is String Then
                    ' LIKE treats the value as a pattern, so callers supply wildcards themselves:
                    ' "Acme%" matches names starting with Acme, and a value without % or _ behaves
                    ' like an equality test. The characters %, _ and [ inside the value are
                    ' pattern characters, not literals.
                    polConditions.Add("[" & xParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & xParam.ParameterName)
                ElseIf TypeOf xParam.Value Is DBNull Then
                    polConditions.Add("[" & xParam.ParameterName.Trim(New Char() {"@"c}) & "] IS NULL")
                Else
                    ' Other non-string values use "=".
                    polConditions.Add("[" & xParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & xParam.ParameterName)
                End If
            Next xParam

            If polConditions.Count > 0 Then
                strSql &= " WHERE " & String.Join(" AND ", polConditions.ToArray())
            End If

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "Supplier")
                End Using
            End Using

        Catch xUnused As Threading.ThreadAbortException
            Throw

        Catch xExcept As Exception
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " & xExcept.Message, xExcept)

        End Try
    End Sub

    ''' <summary>
    '''     Fills the Supplier DataSet with the records from Supplier table meeting the specified parameter criteria, sorted by strOrderBy.  Uses a LIKE
    '''     comparison when argument is a String.
    ''' </summary>
    ''' <param name="dsDataSet">DataSet object</param>
    ''' <param name="strOrderBy">One or more comma delimited column names (optionally followed by "ASC" for ascending (default), or "DESC" for descending) by which to sort the returned rows.</param>
    ''' <param name="scConnection">Database connection to be used to execute fill command</param>
    ''' <param name="aspParams">One or more names/value pair to use as search criteria: e.g., @Country = 42</param>
    Friend Overloads Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, _
                                             ByVal strOrderBy As String, _
                                             ByVal scConnection As SqlClient.SqlConnection, _
                                             ParamArray ByVal aspParams() As SqlClient.SqlParameter)
        Try
            Dim strSql As String
            Dim polConditions As New List(Of String)()

            'Build the SQL SELECT statement.
            strSql = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " _
                     & "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], " _
                     & "[DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], " _
                     & "[FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " _
                     & "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " _
                     & "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " _
                     & "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            ' Same rules as FillLike: a String Value gives LIKE, any other Value gives "=".
            For Each xParam As SqlClient.SqlParameter In aspParams
                If Not xParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & xParam.ParameterName)
                End If
                'if parameter is a string, use a LIKE comparison
                If TypeOf xParam.Value Is String Then
                    polConditions.Add("[" & xParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & xParam.ParameterName)
                ElseIf TypeOf xParam.Value Is DBNull Then
                    polConditions.Add("[" & xParam.ParameterName.Trim(New Char() {"@"c}) & "] IS NULL")
                Else
                    polConditions.Add("[" & xParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & xParam.ParameterName)
                End If
            Next xParam

            If polConditions.Count > 0 Then
                strSql &= " WHERE " & String.Join(" AND ", polConditions.ToArray())
            End If

            ' Appended after the WHERE clause as SQL requires; strOrderBy is copied verbatim, as
            ' in FillSort, and must not be empty.
            strSql &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "Supplier")
                End Using
            End Using

        Catch xUnused As Threading.ThreadAbortException
            Throw

        Catch xExcept As Exception
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " & xExcept.Message, xExcept)

        End Try
    End Sub

    ''' <summary>
    '''     Fills the Supplier DataSet with the record from Supplier table having the specified ID using the supplied SQL Connection.
    ''' </summary>
    ''' <param name="dsDataSet">DataSet object</param>
    ''' <param name="scConnection">Database connection to be used to execute fill command</param>
    ''' <param name="intID">ID of the record to retrieve</param>
    Friend Overloads Shared Sub Fill(ByVal dsDataSet As DataSet, _
                                     ByVal scConnection As SqlClient.SqlConnection, _
                                     ByVal intID As Integer)
        Try
            Dim strSql As String

            'Build the SQL SELECT statement.
            strSql = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " _
                     & "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], " _
                     & "[DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], " _
                     & "[FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " _
                     & "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " _
                     & "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " _
                     & "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                ' AddWithValue infers SqlDbType.Int from the Integer argument. An ID with no
                ' matching row adds no row to the table and raises no error.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "Supplier")
                End Using
            End Using

        Catch xUnused As Threading.ThreadAbortException
            Throw

        Catch xExcept As Exception
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " & xExcept.Message, xExcept)

        End Try
    End Sub

    ''' <summary>
    '''     Fills the Supplier DataSet with the record from Supplier table having the specified ID, sorted by strOrderBy using the supplied SQL Connection.
    ''' </summary>
    ''' <param name="dsDataSet">DataSet object</param>
    ''' <param name="strOrderBy">One or more comma delimited column names (optionally followed by "ASC" for ascending (default), or "DESC" for descending) by which to sort the returned rows.</param>
    ''' <param name="scConnection">Database connection to be used to execute fill command</param>
    ''' <param name="intID">ID of the record to retrieve</param>
    Friend Overloads Shared Sub FillSort(ByVal dsDataSet As DataSet, _
                                         ByVal strOrderBy As String, _
                                         ByVal scConnection As SqlClient.SqlConnection, _
                                         ByVal intID As Integer)
        Try
            ' strOrderBy follows WHERE [ID] = @ID verbatim and, as in the other sorting overloads,
            ' must be a non-empty list of Supplier columns.
            Dim strSql As String

            'Build the SQL SELECT statement.
            strSql = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " _
                     & "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], " _
                     & "[DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], " _
                     & "[FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " _
                     & "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " _
                     & "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " _
                     & "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                ' The ID is bound as a parameter, while strOrderBy above is part of the SQL text.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "Supplier")
                End Using
            End Using

        Catch xUnused As Threading.ThreadAbortException
            Throw

        Catch xExcept As Exception
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " & xExcept.Message, xExcept)

        End Try
    End Sub

    ''' <summary>
    '''     Fills the Supplier DataSet with the records from Supplier table using the supplied SQL Connection and SQL Transaction.
    ''' </summary>
    ''' <param name="dsDataSet">DataSet object</param>
    ''' <param name="scConnection">Database connection to be used to execute fill command</param>
    ''' <param name="stTransaction">An existing SQL Transaction</param>
    Friend Overloads Shared Sub Fill(ByVal dsDataSet As DataSet, _
                                     ByVal scConnection As SqlClient.SqlConnection, _
                                     ByVal stTransaction As SqlClient.SqlTransaction)
        Try
            Dim strSql As String

            'Build the SQL SELECT statement.
            strSql = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " _
                     & "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], " _
                     & "[DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], " _
                     & "[FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " _
                     & "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " _
                     & "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " _
                     & "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            ' The command must carry stTransaction because SqlClient refuses to run a command on a
            ' connection that has a pending local transaction unless the command is enlisted in
            ' that same transaction. stTransaction must belong to scConnection. A transaction only
            ' exists on an open connection, so the adapter finds it open and leaves it open after
            ' the fill; committing or rolling back stays with the caller.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "Supplier")
                End Using
            End Using

        Catch xUnused As Threading.ThreadAbortException
            Throw

        Catch xExcept As Exception
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " & xExcept.Message, xExcept)

        End Try
    End Sub

    ''' <summary>
    '''     Fills the Supplier DataSet with the records from Supplier table, sorted by strOrderBy using the supplied SQL Connection and SQL Transaction.
    ''' </summary>
    ''' <param name="dsDataSet">DataSet object</param>
    ''' <param name="strOrderBy">One or more comma delimited column names (optionally followed by "ASC" for ascending (default) or "DESC" for descending) by which to sort the returned rows.</param>
    ''' <param name="scConnection">Database connection to be used to execute fill command</param>
    ''' <param name="stTransaction">An existing SQL Transaction</param>
    Friend Overloads Shared Sub FillSort(ByVal dsDataSet As DataSet, _
                                         ByVal strOrderBy As String, _
                                         ByVal scConnection As SqlClient.SqlConnection, _
                                         ByVal stTransaction As SqlClient.SqlTransaction)
        Try
            ' strOrderBy is appended verbatim, as in the connection-only FillSort; an empty value
            ' leaves a bare ORDER BY that the server rejects.
            Dim strSql As String

            'Build the SQL SELECT statement.
            strSql = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " _
                & "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], " _
                & "[DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], " _
                & "[FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " _
                & "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " _
                & "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " _
                & "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] ORDER BY " & strOrderBy

            ' Enlisting in stTransaction is required here for the same reason as in the
            ' transaction Fill overload above, and the rows read see that transaction's own
            ' uncommitted changes.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "Supplier")
                End Using
            End Using

        Catch xUnused As Threading.ThreadAbortException
            Throw

        Catch xExcept As Exception
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " & xExcept.Message, xExcept)

        End Try
    End Sub

    ''' <summary>
    '''     Fills the Supplier table with the records meeting the parameters using the supplied SQL Connection and SQL Transaction.
    ''' </summary>
    ''' <param name="dsDataSet">DataSet object</param>
    ''' <param name="scConnection">Database connection to be used to execute fill command</param>
    ''' <param name="stTransaction">An existing SQL Transaction</param>
    ''' <param name="aspParams">One or more names/value pair to use as search criteria: e.g., @Country = 42</param>
    Friend Overloads Shared Sub Fill(ByVal dsDataSet As DataSet, _
                                     ByVal scConnection As SqlClient.SqlConnection, _
                                     ByVal stTransaction As SqlClient.SqlTransaction, _
                                     ParamArray ByVal aspParams() As SqlClient.SqlParameter)
        Try
            Dim strSql As String
            Dim polConditions As New List(Of String)()

            'Build the SQL SELECT statement.
            strSql = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " _
                     & "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], " _
                     & "[DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], " _
                     & "[FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " _
                     & "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " _
                     & "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " _
                     & "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            ' Same rules as the connection-only parameter Fill: each name minus '@' must be a
            ' Supplier column, and no parameters means every row.
            For Each xParam As SqlClient.SqlParameter In aspParams
                If Not xParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & xParam.ParameterName)
                End If
                polConditions.Add("[" & xParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & xParam.ParameterName)
            Next xParam

            If polConditions.Count > 0 Then
                strSql &= " WHERE " & String.Join(" AND ", polConditions.ToArray())
            End If

            ' The command is enlisted in stTransaction for the same reason as in the transaction
            ' Fill overload without parameters; stTransaction must belong to scConnection.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "Supplier")
                End Using
            End Using

        Catch xUnused As Threading.ThreadAbortException
            Throw

        Catch xExcept As Exception
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " & xExcept.Message, xExcept)

        End Try
    End Sub

    ''' <summary>
    '''     Fills the Supplier table with the records, sorted by strOrderBy, meeting the parameters using the supplied SQL Connection and SQL Transaction.
    ''' </summary>
    ''' <param name="dsDataSet">DataSet object</param>
    ''' <param name="strOrderBy">One or more comma delimited column names (optionally followed by "ASC" for ascending (default), or "DESC" descending) by which to sort the returned rows.</param>
    ''' <param name="scConnection">Database connection to be used to execute fill command</param>
    ''' <param name="stTransaction">An existing SQL Transaction</param>
    ''' <param name="aspParams">One or more names/value pair to use as search criteria: e.g., @Country = 42</param>
    Friend Overloads Shared Sub FillSort(ByVal dsDataSet As DataSet, _
                                         ByVal strOrderBy As String, _
                                         ByVal scConnection As SqlClient.SqlConnection, _
                                         ByVal stTransaction As SqlClient.SqlTransaction, _
                                         ParamArray ByVal aspParams() As SqlClient.SqlParameter)
        Try
            Dim strSql As String
            Dim polConditions As New List(Of String)()

            'Build the SQL SELECT statement.
            strSql = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " _
                     & "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], " _
                     & "[DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], " _
                     & "[FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " _
                     & "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " _
                     & "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " _
                     & "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            ' Same rules as the parameter Fill overloads; the conditions are built before ORDER BY
            ' is appended.
            For Each xParam As SqlClient.SqlParameter In aspParams
                If Not xParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & xParam.ParameterName)
                End If
                polConditions.Add("[" & xParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & xParam.ParameterName)
            Next xParam

            If polConditions.Count > 0 Then
                strSql &= " WHERE " & String.Join(" AND ", polConditions.ToArray())
            End If

            ' ORDER BY comes after the WHERE clause; with no parameters the statement is just the
            ' column list, FROM and ORDER BY.
            strSql &= " ORDER BY " & strOrderBy

            ' Enlisted in stTransaction as in the other transaction overloads; without it
            ' SqlClient refuses to run the command while the transaction is pending.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "Supplier")
                End Using
            End Using

        Catch xUnused As Threading.ThreadAbortException
            Throw

        Catch xExcept As Exception
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " & xExcept.Message, xExcept)

        End Try
    End Sub

    ''' <summary>
    '''     Fills the Supplier table with the records meeting the parameters using the supplied SQL Connection and SQL Transaction.  Uses a LIKE
    '''     comparison when argument is a String.
    ''' </summary>
    ''' <param name="dsDataSet">DataSet object</param>
    ''' <param name="scConnection">Database connection to be used to execute fill command</param>
    ''' <param name="stTransaction">An existing SQL Transaction</param>
    ''' <param name="aspParams">One or more names/value pair to use as search criteria: e.g., @Country = 42</param>
    Friend Overloads Shared Sub FillLike(ByVal dsDataSet As DataSet, _
                                         ByVal scConnection As SqlClient.SqlConnection, _
                                         ByVal stTransaction As SqlClient.SqlTransaction, _
                                         ParamArray ByVal aspParams() As SqlClient.SqlParameter)
        Try
            Dim strSql As String
            Dim polConditions As New List(Of String)()

            'Build the SQL SELECT statement.
            strSql = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " _
                     & "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], " _
                     & "[DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], " _
                     & "[FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " _
                     & "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " _
                     & "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " _
                     & "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            ' Same rules as the connection-only FillLike: a String Value gives LIKE, any other
            ' Value gives "=".
            For Each xParam As SqlClient.SqlParameter In aspParams
                If Not xParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & xParam.ParameterName)
                End If
                'if parameter is a string, use a LIKE comparison
                If TypeOf xParam.Value Is String Then
                    polConditions.Add("[" & xParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & xParam.ParameterName)
                ElseIf TypeOf xParam.Value Is DBNull Then
                    polConditions.Add("[" & xParam.ParameterName.Trim(New Char() {"@"c}) & "] IS NULL")
                Else
                    polConditions.Add("[" & xParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & xParam.ParameterName)
                End If
            Next xParam

            If polConditions.Count > 0 Then
                strSql &= " WHERE " & String.Join(" AND ", polConditions.ToArray())
            End If

            ' Enlisted in stTransaction as in the other transaction overloads, so the LIKE
            ' conditions are evaluated inside the caller's transaction.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "Supplier")
                End Using
            End Using

        Catch xUnused As Threading.ThreadAbortException
            Throw

        Catch xExcept As Exception
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " & xExcept.Message, xExcept)

        End Try
    End Sub

    ''' <summary>
    '''     Fills the Supplier table with the records meeting the parameters (and sorts by strOrderBy) using the supplied SQL Connection and SQL Transaction.  Uses a LIKE
    '''     comparison when argument is a String.
    ''' </summary>
    ''' <param name="dsDataSet">DataSet object</param>
    ''' <param name="strOrderBy">One or more comma delimited column names (optionally followed by "ASC" for ascending (default), or "DESC" for descending) by which to sort the returned rows.</param>
    ''' <param name="scConnection">Database connection to be used to execute fill command</param>
    ''' <param name="stTransaction">An existing SQL Transaction</param>
    ''' <param name="aspParams">One or more names/value pair to use as search criteria: e.g., @Country = 42</param>
    Friend Overloads Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, _
                                             ByVal strOrderBy As String, _
                                             ByVal scConnection As SqlClient.SqlConnection, _
                                             ByVal stTransaction As SqlClient.SqlTransaction, _
                                             ParamArray ByVal aspParams() As SqlClient.SqlParameter)
        Try
            Dim strSql As String
            Dim polConditions As New List(Of String)()

            'Build the SQL SELECT statement.
            strSql = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " _
                     & "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], " _
                     & "[DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], " _
                     & "[FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " _
                     & "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " _
                     & "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " _
                     & "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            ' Same rules as FillLike: a String Value gives LIKE, any other Value gives "=", and
            ' with no parameters every row is loaded in strOrderBy order.
            For Each xParam As SqlClient.SqlParameter In aspParams
                If Not xParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & xParam.ParameterName)
                End If
                'if parameter is a string, use a LIKE comparison
                If TypeOf xParam.Value Is String Then
                    polConditions.Add("[" & xParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & xParam.ParameterName)
                ElseIf TypeOf xParam.Value Is DBNull Then
                    polConditions.Add("[" & xParam.ParameterName.Trim(New Char() {"@"c}) & "] IS NULL")
                Else
                    polConditions.Add("[" & xParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & xParam.ParameterName)
                End If
            Next xParam

            If polConditions.Count > 0 Then
                strSql &= " WHERE " & String.Join(" AND ", polConditions.ToArray())
            End If

            ' Appended after the conditions as SQL requires; strOrderBy is copied verbatim and
            ' must not be empty.
            strSql &= " ORDER BY " & strOrderBy

            ' Enlisted in stTransaction as in the other transaction overloads; the connection
            ' stays open afterwards because the transaction holds it open.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "Supplier")
                End Using
            End Using

        Catch xUnused As Threading.ThreadAbortException
            Throw

        Catch xExcept As Exception
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " & xExcept.Message, xExcept)

        End Try
    End Sub

#End Region

End Class
