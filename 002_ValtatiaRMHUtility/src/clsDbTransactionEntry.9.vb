Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTransactionEntry
#Region " Table Fill Methods " 'TransactionEntry
    'Purpose: Fills a DataRow.
    'Outputs: A filled DataRow
    Friend Shared Function GetDataRowLike( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams As SqlParameter()) _
        As clsDrTransactionEntry

        Dim drRecord As clsDrTransactionEntry = Nothing

        ' Everything thrown inside this Try, including the parameter-name check below, reaches the
        ' caller as an ApplicationException wrapping the original, with its message appended. The
        ' only exception is ThreadAbortException, and that Catch must stay ahead of the general
        ' one because VB tests Catch clauses in order.
        Try
            Dim sSql As String
            Dim spParam As SqlParameter
            Dim asWhere As New List(Of String)

            'Build the SQL statement from number, filtered by any parameters
            sSql = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], " & _
                "[TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment]," & _
                " [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]," & _
                " [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID]," & _
                " [ItemType], [ComputedQuantity], [TransactionTime], " & _
                "[IsAddMoney], [VoucherID], [SyncGuid] " & _
                "FROM [TransactionEntry]"

            For Each spParam In aspParams
                ' The parameter name, minus its '@', becomes the column name, so each name must be
                ' "@" plus an existing TransactionEntry column or the query fails.
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException(String.Format( _
                        "Parameter name missing leading '@'. Parameter: {0}", _
                        spParam.ParameterName))
                End If

                ' A string value is compared with LIKE, so the caller supplies any wildcards; none
                ' are added here. For example, @Comment = "Void%" gives "[Comment] LIKE @Comment"
                ' and matches comments starting with Void, while "Void" alone matches much like
                ' equality.
                If TypeOf spParam.Value Is String Then
                    asWhere.Add(String.Format("[{0}] LIKE {1}", _
                        spParam.ParameterName.Trim("@"c), spParam.ParameterName))
                Else
                    ' Non-string values are compared with "=", and a DBNull value then matches no
                    ' rows because "= NULL" is never true under default SQL Server settings.
                    asWhere.Add(String.Format("[{0}] = {1}", _
                        spParam.ParameterName.Trim("@"c), spParam.ParameterName))
                End If
            Next

            ' For example, @StoreID and @ItemID give " WHERE [StoreID] = @StoreID AND [ItemID] =
            ' @ItemID". With no parameters there is no WHERE, and the whole table is read.
            If asWhere.Count > 0 Then sSql += " WHERE " & Join(asWhere.ToArray, " AND ")

            'Get a DataTable with only a single row using the passed paramters
            Using scCommand As New SqlCommand(sSql, scConnection, stTransaction)
                ' A SqlParameter can belong to only one command's collection, so callers must pass
                ' new parameter objects on every call rather than reuse ones already sent.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter( _
                    scCommand)
                    'Make a temp DataTable
                    Using dtRecords As New clsDtTransactionEntry
                        sdaAdapter.Fill(dtRecords)
                        ' Only the first matching row is kept, and any further matches are
                        ' dropped. Without an ORDER BY, which row comes first is up to the server.
                        If dtRecords.Rows.Count > 0 Then _
                            drRecord = dtRecords.Rows(0)
                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Not actually an error
            'Do not log this, just let continue
            Throw
        Catch ex As Exception
            'If there is an error, then throw an exeception to the calling sub
            Throw New ApplicationException("clsDbTransactionEntry.GetDataRow: " & _
                "Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try

        ' Returns Nothing when no row matches.
        Return drRecord

    End Function

    ''' <summary>
    ''' Reads the single entry whose ID equals intID. It returns Nothing when there is none.
    ''' </summary>
    Friend Shared Function GetDataRow( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intID As Int32) _
        As clsDrTransactionEntry

        Dim drRecord As clsDrTransactionEntry = Nothing

        Try
            'Build the SQL statement from number, filtered by any parameters
            Dim sSql As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], " & _
                "[TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment]," & _
                " [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]," & _
                " [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID]," & _
                " [ItemType], [ComputedQuantity], [TransactionTime], " & _
                "[IsAddMoney], [VoucherID], [SyncGuid] " & _
                "FROM [TransactionEntry] " & _
                "WHERE [ID] = @ID"
            'Get a DataTable with only a single row using the passed paramters
            Using scCommand As New SqlCommand(sSql, scConnection, stTransaction)
                ' AddWithValue infers an int parameter from intID, which matches the Int32
                ' argument.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter( _
                    scCommand)
                    'Make a temp DataTable
                    Using dtRecords As New clsDtTransactionEntry
                        sdaAdapter.Fill(dtRecords)
                        If dtRecords.Rows.Count > 0 Then _
                            drRecord = dtRecords.Rows(0)
                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Not actually an error
            'Do not log this, just let continue
            Throw
        Catch ex As Exception
            'If there is an error, then throw an exeception to the calling sub
            Throw New ApplicationException("clsDbTransactionEntry.GetDataRow: " & _
                "Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try

        ' Returns Nothing when no entry has this ID.
        Return drRecord

    End Function

    'Fills a DataTable by using a SQL command without parameters.
    'Purpose: Fills a DataTable with all the records in the table structure.
    'Inputs: An open database connection and and open database transaction.
    'Outputs: A filled DataTable
    Friend Shared Function GetDataTable( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction) _
        As clsDtTransactionEntry

        Dim dtRecord As clsDtTransactionEntry

        Try
            'Build the SQL statement from number, filtered by any parameters
            Dim sSql As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], " & _
                "[TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment]," & _
                " [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]," & _
                " [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID]," & _
                " [ItemType], [ComputedQuantity], [TransactionTime], " & _
                "[IsAddMoney], [VoucherID], [SyncGuid] " & _
                "FROM [TransactionEntry]"
            ' stTransaction must be the transaction open on scConnection, if any, because
            ' SqlClient refuses to run a command on a connection with a pending transaction the
            ' command is not part of.
            Using scCommand As New SqlCommand(sSql, scConnection, stTransaction)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtRecord = New clsDtTransactionEntry
                    ' An empty table yields an empty clsDtTransactionEntry, not Nothing.
                    sdaAdapter.Fill(dtRecord)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'Not actually an error
            'Do not log this, just let continue
            Throw
        Catch ex As Exception
            'If there is an error, then throw an exeception to the calling sub
            Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: " & _
                "Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
        Return dtRecord

    End Function

    ''' <summary>
    ''' Reads every entry, sorted by strOrderBy, which is placed into the SQL text as written after
    ''' a character check.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction) _
        As clsDtTransactionEntry

        Dim dtRecord As clsDtTransactionEntry

        Try
            ' Only column names, each optionally followed by ASC or DESC, pass, so
            ' "[TransactionTime] DESC, [ID]" is accepted while anything containing quotes, dashes
            ' or parentheses is rejected. An empty string passes and leaves the order unspecified.
            ' A Nothing value makes Regex.IsMatch throw, and the caller gets the wrapped
            ' ApplicationException.
            If Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then _
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)

            'Build the SQL statement from number, filtered by any parameters
            Dim sSql As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], " & _
                "[TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment]," & _
                " [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]," & _
                " [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID]," & _
                " [ItemType], [ComputedQuantity], [TransactionTime], " & _
                "[IsAddMoney], [VoucherID], [SyncGuid] " & _
                "FROM [TransactionEntry]" & _
                " ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)
            Using scCommand As New SqlCommand(sSql, scConnection, _
                stTransaction)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtRecord = New clsDtTransactionEntry
                    sdaAdapter.Fill(dtRecord)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'Not actually an error
            'Do not log this, just let continue
            Throw
        Catch ex As Exception
            'If there is an error, then throw an exeception to the calling sub
            Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: " & _
                "Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
        Return dtRecord

    End Function

    'Fills a DataTable by using a SQL command and any number of parameters.
    'Purpose: Fills a DataTable with records that match the parameters passed in.
    'Inputs: An open database connection, an open database transaction and any number of SQL Parameters.
    'Outputs: A filled DataTable
    Friend Shared Function GetDataTable( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
        As clsDtTransactionEntry

        Dim dtRecord As clsDtTransactionEntry

        Try
            Dim sSql As String
            Dim spParam As SqlParameter
            Dim asWhere As New List(Of String)

            'Build the SQL statement from number, filtered by any parameters
            sSql = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], " & _
                "[TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment]," & _
                " [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]," & _
                " [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID]," & _
                " [ItemType], [ComputedQuantity], [TransactionTime], " & _
                "[IsAddMoney], [VoucherID], [SyncGuid] " & _
                "FROM [TransactionEntry]"

            For Each spParam In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then _
                    Throw New ApplicationException(String.Format( _
                        "Parameter name missing leading '@'. Parameter: {0}", _
                        spParam.ParameterName))
                ' Unlike the Like variants, string values here are matched with "=" as well, so
                ' wildcards in them are compared literally.
                asWhere.Add(String.Format("[{0}] = {1}", _
                    spParam.ParameterName.Trim("@"c), spParam.ParameterName))
            Next
            If asWhere.Count > 0 Then sSql += " WHERE " & Join(asWhere.ToArray, " AND ")

            Using scCommand As New SqlCommand(sSql, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtRecord = New clsDtTransactionEntry
                    sdaAdapter.Fill(dtRecord)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Not actually an error
            'Do not log this, just let continue
            Throw
        Catch ex As Exception
            'If there is an error, then throw an exeception to the calling sub
            Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: " & _
                "Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
        Return dtRecord

    End Function

    ''' <summary>
    ''' Reads entries whose columns equal every parameter, sorted by strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
        As clsDtTransactionEntry

        Dim dtRecord As clsDtTransactionEntry

        Try
            Dim sSql As String
            Dim spParam As SqlParameter
            Dim asWhere As New List(Of String)

            'Build the SQL statement from number, filtered by any parameters
            sSql = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], " & _
                "[TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment]," & _
                " [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]," & _
                " [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID]," & _
                " [ItemType], [ComputedQuantity], [TransactionTime], " & _
                "[IsAddMoney], [VoucherID], [SyncGuid] " & _
                "FROM [TransactionEntry]"

            For Each spParam In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then _
                    Throw New ApplicationException(String.Format( _
                        "Parameter name missing leading '@'. Parameter: {0}", _
                        spParam.ParameterName))
                asWhere.Add(String.Format("[{0}] = {1}", _
                    spParam.ParameterName.Trim("@"c), spParam.ParameterName))
            Next
            If asWhere.Count > 0 Then sSql += " WHERE " & Join(asWhere.ToArray, " AND ")
            ' The check must run before strOrderBy is appended, because the text is concatenated
            ' into the SQL rather than passed as a parameter.
            If Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then _
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then sSql += " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(sSql, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtRecord = New clsDtTransactionEntry
                    sdaAdapter.Fill(dtRecord)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Not actually an error
            'Do not log this, just let continue
            Throw
        Catch ex As Exception
            'If there is an error, then throw an exeception to the calling sub
            Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: " & _
                "Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
        Return dtRecord

    End Function

    ''' <summary>
    ''' Same filter as GetDataRowLike: string values use LIKE and others use "=", all joined with
    ''' AND. It returns every match rather than only the first.
    ''' </summary>
    Friend Shared Function GetDataTableLike( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
        As clsDtTransactionEntry

        Dim dtRecord As clsDtTransactionEntry

        Try
            Dim sSql As String
            Dim spParam As SqlParameter
            Dim asWhere As New List(Of String)

            'Build the SQL statement from number, filtered by any parameters
            sSql = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], " & _
                "[TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment]," & _
                " [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]," & _
                " [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID]," & _
                " [ItemType], [ComputedQuantity], [TransactionTime], " & _
                "[IsAddMoney], [VoucherID], [SyncGuid] " & _
                "FROM [TransactionEntry]"

            For Each spParam In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then _
                    Throw New ApplicationException(String.Format( _
                        "Parameter name missing leading '@'. Parameter: {0}", _
                        spParam.ParameterName))
                If TypeOf spParam.Value Is String Then
                    asWhere.Add(String.Format("[{0}] LIKE {1}", _
                        spParam.ParameterName.Trim("@"c), spParam.ParameterName))
                Else
                    asWhere.Add(String.Format("[{0}] = {1}", _
                        spParam.ParameterName.Trim("@"c), spParam.ParameterName))
                End If
            Next
            If asWhere.Count > 0 Then sSql += " WHERE " & Join(asWhere.ToArray, " AND ")

            Using scCommand As New SqlCommand(sSql, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtRecord = New clsDtTransactionEntry
                    sdaAdapter.Fill(dtRecord)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Not actually an error
            'Do not log this, just let continue
            Throw
        Catch ex As Exception
            'If there is an error, then throw an exeception to the calling sub
            Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: " & _
                "Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
        Return dtRecord

    End Function

    ''' <summary>
    ''' Like-filtered entries sorted by strOrderBy. The order text is checked after the WHERE clause
    ''' is built but before it is appended.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
        As clsDtTransactionEntry

        Dim dtRecord As clsDtTransactionEntry

        Try
            Dim sSql As String
            Dim spParam As SqlParameter
            Dim asWhere As New List(Of String)

            'Build the SQL statement from number, filtered by any parameters
            sSql = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], " & _
                "[TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment]," & _
                " [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]," & _
                " [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID]," & _
                " [ItemType], [ComputedQuantity], [TransactionTime], " & _
                "[IsAddMoney], [VoucherID], [SyncGuid] " & _
                "FROM [TransactionEntry]"

            For Each spParam In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then _
                    Throw New ApplicationException(String.Format( _
                        "Parameter name missing leading '@'. Parameter: {0}", _
                        spParam.ParameterName))
                If TypeOf spParam.Value Is String Then
                    asWhere.Add(String.Format("[{0}] LIKE {1}", _
                        spParam.ParameterName.Trim("@"c), spParam.ParameterName))
                Else
                    asWhere.Add(String.Format("[{0}] = {1}", _
                        spParam.ParameterName.Trim("@"c), spParam.ParameterName))
                End If
            Next
            If asWhere.Count > 0 Then sSql += " WHERE " & Join(asWhere.ToArray, " AND ")
            ' The same rule as the other sort methods applies. An empty string passes this check
            ' and leaves the rows unsorted.
            If Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then _
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then sSql += " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(sSql, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtRecord = New clsDtTransactionEntry
                    sdaAdapter.Fill(dtRecord)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Not actually an error
            'Do not log this, just let continue
            Throw
        Catch ex As Exception
            'If there is an error, then throw an exeception to the calling sub
            Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: " & _
                "Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
        Return dtRecord

    End Function

    'Inputs: An open database connection and and open database transaction.
    'Outputs: A filled DataTable
    Friend Shared Function GetDataTable( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intID As Int32) _
        As clsDtTransactionEntry

        Dim dtRecord As clsDtTransactionEntry

        Try
            'Build the SQL statement from number, filtered by any parameters
            Dim sSql As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], " & _
                    "[ID], [TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                    "[Quantity], [SalesRepID], [Taxable], [DetailID]," & _
                    " [Comment], [DBTimeStamp], [DiscountReasonCodeID], " & _
                    "[ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax]," & _
                    " [QuantityDiscountID], [ItemType], [ComputedQuantity]," & _
                    " [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
                "FROM [TransactionEntry] " & _
                "WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(sSql, scConnection, stTransaction)
                ' At most one row is expected per ID, so the table holds zero or one row.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtRecord = New clsDtTransactionEntry
                    sdaAdapter.Fill(dtRecord)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Not actually an error
            'Do not log this, just let continue
            Throw
        Catch ex As Exception
            'If there is an error, then throw an exeception to the calling sub
            Throw New ApplicationException( _
                "clsDbTransactionEntry.GetDataTable: " & _
                "Error retrieving data from table " & _
                """TransactionEntry"": " & ex.Message, ex)
        End Try
        Return dtRecord

    End Function

    ''' <summary>
    ''' Sorting a result filtered to one ID changes little, but strOrderBy is still required and
    ''' checked.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intID As Int32) _
        As clsDtTransactionEntry

        Dim dtRecord As clsDtTransactionEntry

        Try
            ' The check precedes building sSql so rejected order text never reaches the command.
            If Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then _
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)

            'Build the SQL statement from number, filtered by any parameters
            Dim sSql As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], " & _
                    "[ID], [TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                    "[Quantity], [SalesRepID], [Taxable], [DetailID]," & _
                    " [Comment], [DBTimeStamp], [DiscountReasonCodeID], " & _
                    "[ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax]," & _
                    " [QuantityDiscountID], [ItemType], [ComputedQuantity]," & _
                    " [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
                "FROM [TransactionEntry] " & _
                "WHERE [ID] = @ID" & _
                " ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)
            Using scCommand As New SqlCommand(sSql, scConnection, stTransaction)
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtRecord = New clsDtTransactionEntry
                    sdaAdapter.Fill(dtRecord)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Not actually an error
            'Do not log this, just let continue
            Throw
        Catch ex As Exception
            'If there is an error, then throw an exeception to the calling sub
            Throw New ApplicationException( _
                "clsDbTransactionEntry.GetDataTable: " & _
                "Error retrieving data from table " & _
                """TransactionEntry"": " & ex.Message, ex)
        End Try
        Return dtRecord

    End Function

    'Fills a DataSet by using a SQL command without parameters.
    'Purpose: Fills a DataSet with all the records in the table structure.
    'Inputs: An open database connection and and open database transaction.
    'Outputs: A filled DataSet
    Friend Shared Function GetDataSet( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction) _
        As clsDsTransactionEntry

        Dim dsRecord As clsDsTransactionEntry

        Try
            'Build the SQL statement from number, filtered by any parameters
            Dim sSql As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], " & _
                "[ID], [TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], " & _
                "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID]," & _
                " [ItemType], [ComputedQuantity], [TransactionTime], " & _
                "[IsAddMoney], [VoucherID], [SyncGuid] " & _
                "FROM [TransactionEntry]"
            Using scCommand As New SqlCommand(sSql, scConnection, stTransaction)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dsRecord = New clsDsTransactionEntry
                    ' The table name must match the table in clsDsTransactionEntry so the rows
                    ' land in it. Under any other name, Fill creates a separate, untyped table in
                    ' the DataSet.
                    sdaAdapter.Fill(dsRecord, "TransactionEntry")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Not actually an error
            'Do not log this, just let continue
            Throw
        Catch ex As Exception
            'If there is an error, then throw an exeception to the calling sub
            Throw New ApplicationException( _
                "clsDbTransactionEntry.GetDataSet: " & _
                "Error retrieving data from table " & _
                """TransactionEntry"": " & ex.Message, ex)
        End Try
        Return dsRecord

    End Function

    ''' <summary>
    ''' DataSet form of the sorted read of all entries, using the same order-text rule.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction) _
        As clsDsTransactionEntry

        Dim dsRecord As clsDsTransactionEntry

        Try
            If Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then _
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)

            'Build the SQL statement from number, filtered by any parameters
            Dim sSql As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], " & _
                "[ID], [TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], " & _
                "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID]," & _
                " [ItemType], [ComputedQuantity], [TransactionTime], " & _
                "[IsAddMoney], [VoucherID], [SyncGuid] " & _
                "FROM [TransactionEntry]" & _
                " ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)
            Using scCommand As New SqlCommand(sSql, scConnection, stTransaction)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dsRecord = New clsDsTransactionEntry
                    ' The same table-name mapping as GetDataSet applies, so the sorted rows go
                    ' into the "TransactionEntry" table.
                    sdaAdapter.Fill(dsRecord, "TransactionEntry")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Not actually an error
            'Do not log this, just let continue
            Throw
        Catch ex As Exception
            'If there is an error, then throw an exeception to the calling sub
            Throw New ApplicationException( _
                "clsDbTransactionEntry.GetDataSet: " & _
                "Error retrieving data from table " & _
                """TransactionEntry"": " & ex.Message, ex)
        End Try
        Return dsRecord

    End Function

    'Fills a DataSet by using a SQL command and any number of parameters.
    'Purpose: Fills a DataSet with records that match the parameters passed in.
    'Inputs: An open database connection, an open database transaction and any number of SQL Parameters.
    'Outputs: A filled DataSet
    Friend Shared Function GetDataSet( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams As SqlParameter()) _
        As clsDsTransactionEntry

        ' DataSet form of the equality filter. String values are matched with "=" and not LIKE.
        Dim dsRecord As clsDsTransactionEntry

        Try
            Dim sSql As String
            Dim spParam As SqlParameter
            Dim asWhere As New List(Of String)

            'Build the SQL statement from number, filtered by any parameters
            sSql = "SELECT [Commission], [Cost], [FullPrice], [StoreID], " & _
                "[ID], [TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], " & _
                "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID]," & _
                " [ItemType], [ComputedQuantity], [TransactionTime], " & _
                "[IsAddMoney], [VoucherID], [SyncGuid] " & _
                "FROM [TransactionEntry]"

            For Each spParam In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then _
                    Throw New ApplicationException(String.Format( _
                        "Parameter name missing leading '@'. Parameter: {0}", _
                        spParam.ParameterName))
                ' The name after '@' must be a TransactionEntry column, for example
                ' @TransactionNumber becoming "[TransactionNumber] = @TransactionNumber".
                asWhere.Add(String.Format("[{0}] = {1}", _
                    spParam.ParameterName.Trim("@"c), spParam.ParameterName))
            Next
            ' With no parameters this reads every entry, as the parameterless GetDataSet does.
            If asWhere.Count > 0 Then sSql += " WHERE " & Join(asWhere.ToArray, " AND ")

            Using scCommand As New SqlCommand(sSql, scConnection, stTransaction)
                ' The same rule applies here: parameters passed in cannot already belong to
                ' another command.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dsRecord = New clsDsTransactionEntry
                    sdaAdapter.Fill(dsRecord, "TransactionEntry")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Not actually an error
            'Do not log this, just let continue
            Throw
        Catch ex As Exception
            'If there is an error, then throw an exeception to the calling sub
            Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: " & _
                "Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
        Return dsRecord

    End Function

#End Region 'Table Fill Methods

End Class
