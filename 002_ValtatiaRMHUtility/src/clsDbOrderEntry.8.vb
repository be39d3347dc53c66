Option Explicit On

Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbOrderEntry

#Region " Methods to retrieve data from table [OrderEntry] "

#Region " GetDataSet(SqlConnection) "

    ' **********************************************************************************************
    ' GetDataSet: Retrieves records from table [OrderEntry]
    ' **********************************************************************************************
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
                                      ByVal intID As Integer _
                                     ) As clsDsOrderEntry
        ' Returns a dataset whose OrderEntry table holds the rows where [ID] equals intID. When
        ' nothing matches, the table is empty and the dataset is still returned, never Nothing.
        Dim dsData As clsDsOrderEntry   ' Dataset to contain database records
        Dim strSQL As String            ' SQL statement

        ' Fill opens scConnection if it is closed and closes it again afterwards. An open
        ' connection is left open. No transaction is set on the command, so this fails, wrapped
        ' below, if scConnection has a pending local transaction.
        Try
            ' Assemble the SELECT command parameters
            strSQL = _
                "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], " & _
                    "[PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], " & _
                    "[DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], " & _
                    "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                    "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
                    "[VoucherID], [SyncGuid] " & _
                "FROM [OrderEntry] " & _
                "WHERE [ID] = @ID"

            ' Define the SqlCommand object
            Using cmdData As New SqlCommand(strSQL, scConnection)
                ' Add parameters
                cmdData.Parameters.AddWithValue("@ID", intID)

                ' Initialize a data adapter for executing the query
                Using adpData As New SqlDataAdapter(cmdData)
                    ' Create a new dataset
                    dsData = New clsDsOrderEntry

                    ' Execute the query and fill the new dataset
                    adpData.Fill(dsData, "OrderEntry")
                End Using  ' adp
            End Using  ' cmd
        Catch ex As ThreadAbortException
            ' Rethrown unchanged so that a thread abort reaches the caller as itself and is not
            ' wrapped into an ApplicationException by the general handler below.
            Throw
        Catch ex As Exception
            ' Raise an error to the parent procedure
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data " & _
                                           "from table ""OrderEntry"": " & ex.Message, ex)
        Finally
        End Try

        ' Return the dataset
        Return dsData
    End Function
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                          ByVal scConnection As SqlConnection, _
                                          ByVal intID As Integer _
                                         ) As clsDsOrderEntry
        Dim dsData As clsDsOrderEntry   ' Dataset to contain database records
        Dim strSQL As String            ' SQL statement

        ' The rejection thrown inside this Try is caught by the general handler. Callers therefore
        ' receive it wrapped, with the method prefix in front of "Invalid ORDER BY clause".
        Try
            ' Accept only column names, each optionally followed by ASC or DESC
            If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), cstrOrderByPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            ' Assemble the SELECT command parameters
            strSQL = _
                "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], " & _
                    "[PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], " & _
                    "[DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], " & _
                    "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                    "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
                    "[VoucherID], [SyncGuid] " & _
                "FROM [OrderEntry] " & _
                "WHERE [ID] = @ID " & _
                "ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            ' Define the SqlCommand object
            Using cmdData As New SqlCommand(strSQL, scConnection)
                ' Add parameters
                cmdData.Parameters.AddWithValue("@ID", intID)

                ' Initialize a data adapter for executing the query
                Using adpData As New SqlDataAdapter(cmdData)
                    ' Create a new dataset
                    dsData = New clsDsOrderEntry

                    ' Execute the query and fill the new dataset
                    adpData.Fill(dsData, "OrderEntry")
                End Using  ' adp
            End Using  ' cmd
        Catch ex As ThreadAbortException
            ' Rethrown unwrapped for the same reason as in GetDataSet.
            Throw
        Catch ex As Exception
            ' Raise an error to the parent procedure
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data " & _
                                           "from table ""OrderEntry"": " & ex.Message, ex)
        Finally
        End Try

        ' Return the dataset
        Return dsData
    End Function
#End Region   ' GetDataSet(SqlConnection)

#Region " GetRecord(SqlConnection) "


    ' **********************************************************************************************
    ' GetRecord: Retrieves records from table [OrderEntry]
    ' **********************************************************************************************
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
                                     ByVal intID As Integer _
                                    ) As clsDsOrderEntry
        ' Builds the same query as GetDataSet. An ID with no matching row gives an empty
        ' OrderEntry table, not Nothing.
        Dim dsData As clsDsOrderEntry   ' Dataset to contain database records
        Dim strSQL As String            ' SQL statement

        ' With no transaction on the command, a pending local transaction on scConnection makes
        ' the execute fail. That failure arrives wrapped.
        Try
            ' Assemble the SELECT command parameters
            strSQL = _
                "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], " & _
                    "[PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], " & _
                    "[DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], " & _
                    "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                    "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
                    "[VoucherID], [SyncGuid] " & _
                "FROM [OrderEntry] " & _
                "WHERE [ID] = @ID"

            ' Define the SqlCommand object
            Using cmdData As New SqlCommand(strSQL, scConnection)
                ' Add parameters
                cmdData.Parameters.AddWithValue("@ID", intID)

                ' Initialize a data adapter for executing the query
                Using adpData As New SqlDataAdapter(cmdData)
                    ' Create a new dataset
                    dsData = New clsDsOrderEntry

                    ' Execute the query and fill the new dataset
                    adpData.Fill(dsData, "OrderEntry")
                End Using  ' adp
            End Using  ' cmd
        Catch ex As ThreadAbortException
            ' Thread aborts pass through unwrapped.
            Throw
        Catch ex As Exception
            ' Raise an error to the parent procedure
            Throw New ApplicationException("clsDbOrderEntry.GetRecord: Error retrieving data " & _
                                           "from table ""OrderEntry"": " & ex.Message, ex)
        Finally
        End Try

        ' Return the dataset
        Return dsData
    End Function

    ' **********************************************************************************************
    ' GetRecord: Retrieves records from table [OrderEntry]
    ' **********************************************************************************************
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
                                     ByVal ParamArray aspParams() As SqlParameter _
                                    ) As clsDsOrderEntry
        ' Each parameter name, minus its '@', is taken as a column of OrderEntry, and the tests
        ' are ANDed. For example, @StoreID = 3 and @OrderID = 17 give "WHERE [StoreID] = @StoreID
        ' AND [OrderID] = @OrderID". Called with no parameters, every row of the table is
        ' returned.
        Dim dsData As clsDsOrderEntry                   ' Dataset to contain database records
        Dim strSQL As String                            ' SQL statement
        Dim lstrWhere As New List(Of String)            ' Parameterized WHERE clause

        ' A parameter whose Value is DBNull produces "[Col] = @Col". Under the default ANSI_NULLS
        ' setting that never matches, so NULL columns cannot be selected here. A parameter without
        ' a name fails the '@' check and is reported through the general handler.
        Try
            ' Assemble the SQL command
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], " & _
                         "[PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], " & _
                         "[DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], " & _
                         "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                         "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
                         "[VoucherID], [SyncGuid] " & _
                     "FROM [OrderEntry]"

            ' Iterate through each SQL parameter and assemble the WHERE clause
            For Each spParam As SqlParameter In aspParams
                ' Confirm that the parameter name begins with a leading '@'
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Parameter name is wrong; raise an error
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                   "Parameter: " & spParam.ParameterName)
                End If

                ' Add the parameter name to the WHERE clause list
                lstrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                              "] = " & spParam.ParameterName)
            Next

            ' Add the WHERE clause to the command text (if any parameters were defined)
            If lstrWhere.Count > 0 Then
                ' Trim strips every '@' from both ends, so "@@ID" still maps to [ID]. The rest of
                ' the name goes between brackets as written and must name an existing column, or
                ' the server rejects the statement. The parameter objects are then attached to
                ' this command's collection, and the same instances cannot be added to a second
                ' command while they still belong to this one.
                strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            ' Define the SqlCommand object
            Using cmdData As New SqlCommand(strSQL, scConnection)
                ' Add parameters
                cmdData.Parameters.AddRange(aspParams)

                ' Initialize a data adapter for executing the query
                Using adpData As New SqlDataAdapter(cmdData)
                    ' Create a new dataset
                    dsData = New clsDsOrderEntry()

                    ' Execute the query and fill the new dataset
                    adpData.Fill(dsData, "OrderEntry")
                End Using
            End Using
        Catch ex As ThreadAbortException
            ' Thread aborts pass through unwrapped.
            Throw
        Catch ex As Exception
            ' Some error occurred. Raise an error to the parent procedure.
            Throw New ApplicationException("clsDbOrderEntry.GetRecord: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        Finally
        End Try

        ' Return the dataset
        Return dsData
    End Function

    ' **********************************************************************************************
    ' GetRecordLike: Retrieves records from table [OrderEntry]
    ' **********************************************************************************************
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
                                         ByVal ParamArray aspParams() As SqlParameter _
                                        ) As clsDsOrderEntry
        ' Works like GetRecord(params), but any parameter whose Value is a String is tested with
        ' LIKE, so % and _ in the value act as wildcards. For example, @Description = "%cable%"
        ' matches any description containing "cable". A string with no wildcard matches like an
        ' equality test.
        Dim dsData As clsDsOrderEntry                   ' Dataset to contain database records
        Dim strSQL As String                            ' SQL statement
        Dim lstrWhere As New List(Of String)            ' Parameterized WHERE clause

        ' The choice of operator follows the runtime type of Value, not SqlDbType. A parameter
        ' declared as NVarChar whose Value is Nothing or DBNull gets "=" and therefore matches no
        ' NULL column.
        Try
            ' Assemble the SQL command
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], " & _
                         "[PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], " & _
                         "[DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], " & _
                         "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                         "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
                         "[VoucherID], [SyncGuid] " & _
                     "FROM [OrderEntry]"

            ' Iterate through each SQL parameter and assemble the WHERE clause
            For Each spParam As SqlParameter In aspParams
                ' Confirm that the parameter name begins with a leading '@'
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Parameter name is wrong; raise an error
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                   "Parameter: " & spParam.ParameterName)
                End If

                ' Select the operator based on whether it is a String
                If TypeOf (spParam.Value) Is String Then
                    ' String value; use LIKE
                    lstrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                                  "] LIKE " & spParam.ParameterName)
                Else
                    ' Not a string value; use =
                    lstrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                                  "] = " & spParam.ParameterName)
                End If
            Next

            ' Add the WHERE clause to the command text (if any parameters were defined)
            If lstrWhere.Count > 0 Then
                ' Mixed filters are ANDed. For example, @Description = "A%" and @OrderID = 5 give
                ' "[Description] LIKE @Description AND [OrderID] = @OrderID".
                strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            ' Define the SqlCommand object
            Using cmdData As New SqlCommand(strSQL, scConnection)
                ' Add parameters
                cmdData.Parameters.AddRange(aspParams)

                ' Initialize a data adapter for executing the query
                Using adpData As New SqlDataAdapter(cmdData)
                    ' Create a new dataset
                    dsData = New clsDsOrderEntry()

                    ' Execute the query and fill the new dataset
                    adpData.Fill(dsData, "OrderEntry")
                End Using
            End Using
        Catch ex As ThreadAbortException
            ' Thread aborts pass through unwrapped. The message in the general handler says
            ' GetRecord for this method as well.
            Throw
        Catch ex As Exception
            ' Some error occurred. Raise an error to the parent procedure.
            Throw New ApplicationException("clsDbOrderEntry.GetRecord: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        Finally
        End Try

        ' Return the dataset
        Return dsData
    End Function

#End Region   ' GetRecord(SqlConnection)

#Region "GetDataRow(SqlConnection, SqlTransaction)"

    ' **********************************************************************************************
    ' GetDataRow: Retrieves records from table [OrderEntry]
    ' **********************************************************************************************
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                      ByVal stTransaction As SqlTransaction _
                                     ) As clsDrOrderEntry
        ' Reads every row of OrderEntry and returns only the first. With no ORDER BY, which row
        ' comes first is whatever the server returns. An empty table returns Nothing.
        Dim drData As clsDrOrderEntry   ' Data row to contain database record
        Dim strSQL As String            ' SQL statement

        ' Initialize return value
        drData = Nothing

        ' stTransaction must belong to scConnection. Nothing is accepted only while the connection
        ' has no pending transaction. Option Strict is not set, so assigning Rows(0) to
        ' clsDrOrderEntry is a runtime conversion, and a failure there is wrapped like any other
        ' error.
        Try
            ' Assemble the SELECT command parameters
            strSQL = _
                "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], " & _
                    "[PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], " & _
                    "[DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], " & _
                    "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                    "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
                    "[VoucherID], [SyncGuid] " & _
                "FROM [OrderEntry]"

            ' Define the SqlCommand object
            Using cmdData As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Initialize a data adapter for executing the query
                Using adpData As New SqlDataAdapter(cmdData)
                    ' Create a new data table
                    Using dtData As New clsDtOrderEntry()
                        ' Execute the query and fill the new data table
                        adpData.Fill(dtData)

                        ' Check whether the table contains at least one row
                        If dtData.Rows.Count > 0 Then
                            ' The table does contain the record; return the first row
                            drData = dtData.Rows(0)
                        Else
                            ' The table does not contain the record; return nothing
                            drData = Nothing
                        End If
                    End Using  ' dtData
                End Using  ' adpData
            End Using  ' cmdData
        Catch ex As ThreadAbortException
            ' Thread aborts pass through unwrapped.
            Throw
        Catch ex As Exception
            ' Some error occurred. Raise an error to the parent procedure.
            Throw New ApplicationException("clsDbOrderEntry.GetDataRow: Error retrieving data " & _
                                           "from table ""OrderEntry"": " & ex.Message, ex)
        Finally
        End Try

        ' Return the data row
        Return drData
    End Function

    ' **********************************************************************************************
    ' GetDataRow: Retrieves records from table [OrderEntry]
    ' **********************************************************************************************
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                      ByVal stTransaction As SqlTransaction, _
                                      ByVal ParamArray aspParams() As SqlParameter _
                                     ) As clsDrOrderEntry
        ' Uses the same equality WHERE as GetRecord(params) and returns only the first matching
        ' row, or Nothing. With several matches and no ORDER BY, the row chosen is unspecified.
        ' With no parameters, the first row of the whole table is returned.
        Dim drData As clsDrOrderEntry                   ' Data row to contain database record
        Dim strSQL As String                            ' SQL statement
        Dim lstrWhere As New List(Of String)            ' Parameterized WHERE clause

        ' Initialize return value
        drData = Nothing

        ' A DBNull parameter value yields "=", which matches no NULL column. Unnamed parameters or
        ' parameters without '@' are rejected before anything is executed.
        Try
            ' Assemble the SQL command
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], " & _
                         "[PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], " & _
                         "[DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], " & _
                         "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                         "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
                         "[VoucherID], [SyncGuid] " & _
                     "FROM [OrderEntry]"

            ' Iterate through each SQL parameter and assemble the WHERE clause
            For Each spParam As SqlParameter In aspParams
                ' Confirm that the parameter name begins with a leading '@'
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Parameter name is wrong; raise an error
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                   "Parameter: " & spParam.ParameterName)
                End If

                ' Add the parameter name to the WHERE clause list
                lstrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                              "] = " & spParam.ParameterName)
            Next

            ' Add the WHERE clause to the command text (if any parameters were defined)
            If lstrWhere.Count > 0 Then
                ' Each column name comes from its parameter name, with '@' trimmed from both ends.
                ' The parameters themselves are attached to this command below, so the same
                ' instances cannot be reused on another command while they still belong to it.
                strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            ' Define the SqlCommand object
            Using cmdData As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Add parameters
                cmdData.Parameters.AddRange(aspParams)

                ' Initialize a data adapter for executing the query
                Using adpData As New SqlDataAdapter(cmdData)
                    ' Create a new data table
                    Using dtData As New clsDtOrderEntry()
                        ' Execute the query and fill the new data table
                        adpData.Fill(dtData)

                        ' Check whether the table contains at least one row
                        If dtData.Rows.Count > 0 Then
                            ' The table does contain the record; return the first row
                            drData = dtData.Rows(0)
                        Else
                            ' The table does not contain the record; return nothing
                            drData = Nothing
                        End If
                    End Using  ' dtData
                End Using  ' adpData
            End Using  ' cmdData
        Catch ex As ThreadAbortException
            ' Thread aborts pass through unwrapped.
            Throw
        Catch ex As Exception
            ' Some error occurred. Raise an error to the parent procedure.
            Throw New ApplicationException("clsDbOrderEntry.GetDataRow: Error retrieving data " & _
                                           "from table ""OrderEntry"": " & ex.Message, ex)
        Finally
        End Try

        ' Return the data row
        Return drData
    End Function

    ' **********************************************************************************************
    ' GetDataRowLike: Retrieves records from table [OrderEntry]
    ' **********************************************************************************************
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
                                          ByVal stTransaction As SqlTransaction, _
                                          ByVal ParamArray aspParams() As SqlParameter _
                                         ) As clsDrOrderEntry
        ' The LIKE form of GetDataRow(params). String values are patterns, with % and _ as
        ' wildcards. Other values, including Nothing and DBNull, use "=". Only the first matching
        ' row is returned, chosen in unspecified order, or Nothing if none match.
        Dim drData As clsDrOrderEntry                   ' Data row to contain database record
        Dim strSQL As String                            ' SQL statement
        Dim lstrWhere As New List(Of String)            ' Parameterized WHERE clause

        ' Initialize return value
        drData = Nothing

        ' The operator depends on the runtime type of each Value, so a numeric column passed a
        ' String value is compared with LIKE rather than "=".
        Try
            ' Assemble the SQL command
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], " & _
                         "[PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], " & _
                         "[DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], " & _
                         "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                         "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
                         "[VoucherID], [SyncGuid] " & _
                     "FROM [OrderEntry]"

            ' Iterate through each SQL parameter and assemble the WHERE clause
            For Each spParam As SqlParameter In aspParams
                ' Confirm that the parameter name begins with a leading '@'
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Parameter name is wrong; raise an error
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                   "Parameter: " & spParam.ParameterName)
                End If

                ' Select the operator based on whether it is a String
                If TypeOf (spParam.Value) Is String Then
                    ' String value; use LIKE
                    lstrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                                  "] LIKE " & spParam.ParameterName)
                Else
                    ' Not a string value; use =
                    lstrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                                  "] = " & spParam.ParameterName)
                End If
            Next

            ' Add the WHERE clause to the command text (if any parameters were defined)
            If lstrWhere.Count > 0 Then
                ' With no parameters there is no WHERE, and the first row of the whole table is
                ' returned.
                strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            ' Define the SqlCommand object
            Using cmdData As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Add parameters
                cmdData.Parameters.AddRange(aspParams)

                ' Initialize a data adapter for executing the query
                Using adpData As New SqlDataAdapter(cmdData)
                    ' Create a new data table
                    Using dtData As New clsDtOrderEntry()
                        ' Execute the query and fill the new data table
                        adpData.Fill(dtData)

                        ' Check whether the table contains at least one row
                        If dtData.Rows.Count > 0 Then
                            ' The table does contain the record; return the first row
                            drData = dtData.Rows(0)
                        Else
                            ' The table does not contain the record; return nothing
                            drData = Nothing
                        End If
                    End Using  ' dtData
                End Using  ' adpData
            End Using  ' cmdData
        Catch ex As ThreadAbortException
            ' Thread aborts pass through unwrapped. The message in the general handler names
            ' GetDataRow for this method too.
            Throw
        Catch ex As Exception
            ' Some error occurred. Raise an error to the parent procedure.
            Throw New ApplicationException("clsDbOrderEntry.GetDataRow: Error retrieving data " & _
                                           "from table ""OrderEntry"": " & ex.Message, ex)
        Finally
        End Try

        ' Return the data row
        Return drData
    End Function

    ' **********************************************************************************************
    ' GetDataRow: Retrieves records from table [OrderEntry]
    ' **********************************************************************************************
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                      ByVal stTransaction As SqlTransaction, _
                                      ByVal intID As Integer _
                                     ) As clsDrOrderEntry
        ' Returns the row whose [ID] equals intID, or Nothing when there is none. If several rows
        ' share the ID, only the first one read is returned.
        Dim drData As clsDrOrderEntry   ' Data row to contain database record
        Dim strSQL As String            ' SQL statement

        ' Initialize return value
        drData = Nothing

        ' The transaction must belong to scConnection. A Nothing transaction fails if the
        ' connection has a pending local transaction.
        Try
            ' Assemble the SELECT command parameters
            strSQL = _
                "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], " & _
                    "[PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], " & _
                    "[DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], " & _
                    "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                    "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
                    "[VoucherID], [SyncGuid] " & _
                "FROM [OrderEntry] " & _
                "WHERE [ID] = @ID"

            ' Define the SqlCommand object
            Using cmdData As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Add parameters
                cmdData.Parameters.AddWithValue("@ID", intID)

                ' Initialize a data adapter for executing the query
                Using adpData As New SqlDataAdapter(cmdData)
                    ' Create a new data table
                    Using dtData As New clsDtOrderEntry()
                        ' Execute the query and fill the new data table
                        adpData.Fill(dtData)

                        ' Check whether the table contains at least one row
                        If dtData.Rows.Count > 0 Then
                            ' The table does contain the record; return the first row
                            drData = dtData.Rows(0)
                        Else
                            ' The table does not contain the record; return nothing
                            drData = Nothing
                        End If
                    End Using  ' dtData
                End Using  ' adpData
            End Using  ' cmdData
        Catch ex As ThreadAbortException
            ' Thread aborts pass through unwrapped.
            Throw
        Catch ex As Exception
            ' Raise an error to the parent procedure
            Throw New ApplicationException("clsDbOrderEntry.GetDataRow: Error retrieving data " & _
                                           "from table ""OrderEntry"": " & ex.Message, ex)
        Finally
        End Try

        ' Return the data row
        Return drData
    End Function

#End Region   ' GetDataRow()

#Region "GetDataTable(SqlConnection, SqlTransaction)"

    ' **********************************************************************************************
    ' GetDataTable: Retrieves records from table [OrderEntry]
    ' **********************************************************************************************
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                        ByVal stTransaction As SqlTransaction _
                                       ) As clsDtOrderEntry
        ' Returns every row of OrderEntry with no filter and no ordering. An empty table gives an
        ' empty clsDtOrderEntry, not Nothing.
        Dim dtData As clsDtOrderEntry   ' Data table to contain retrieved records
        Dim strSQL As String            ' SQL statement

        ' The transaction rules are the same as for GetDataRow: stTransaction must belong to
        ' scConnection, or be Nothing when no transaction is pending.
        Try
            ' Assemble the SQL command
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], " & _
                         "[PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], " & _
                         "[DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], " & _
                         "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                         "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
                         "[VoucherID], [SyncGuid] " & _
                     "FROM [OrderEntry]"
            ' Define the SqlCommand object
            Using cmdData As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Initialize a data adapter for executing the query
                Using adpData As New SqlDataAdapter(cmdData)
                    ' Create a new data table
                    dtData = New clsDtOrderEntry()

                    ' Execute the query and fill the new data table
                    adpData.Fill(dtData)
                End Using  ' adp
            End Using  ' cmd
        Catch ex As ThreadAbortException
            ' Thread aborts pass through unwrapped.
            Throw
        Catch ex As Exception
            ' Some error occurred. Raise an error to the parent procedure.
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving " & _
                                           "data from table ""OrderEntry"": " & ex.Message, ex)
        Finally
        End Try

        ' Return the data table
        Return dtData
    End Function

    ' **********************************************************************************************
    ' GetDataTableSort: Retrieves records from table [OrderEntry]
    ' **********************************************************************************************
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                            ByVal scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction _
                                           ) As clsDtOrderEntry
        ' The whole table, sorted by strOrderBy, which is appended unparameterized. For example,
        ' "[OrderID], [ID]" gives "... FROM [OrderEntry] ORDER BY [OrderID], [ID]". An empty or
        ' Nothing strOrderBy leaves the order unspecified.
        Dim dtData As clsDtOrderEntry   ' Data table to contain retrieved records
        Dim strSQL As String            ' SQL statement

        ' The screen runs inside the Try, so its exception reaches callers wrapped by the general
        ' handler.
        Try
            ' Accept only column names, each optionally followed by ASC or DESC
            If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), cstrOrderByPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            ' Assemble the SQL command
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], " & _
                         "[PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], " & _
                         "[DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], " & _
                         "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                         "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
                         "[VoucherID], [SyncGuid] " & _
                     "FROM [OrderEntry] " & _
                     "ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)
            ' Define the SqlCommand object
            Using cmdData As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Initialize a data adapter for executing the query
                Using adpData As New SqlDataAdapter(cmdData)
                    ' Create a new data table
                    dtData = New clsDtOrderEntry()

                    ' Execute the query and fill the new data table
                    adpData.Fill(dtData)
                End Using  ' adp
            End Using  ' cmd
        Catch ex As ThreadAbortException
            ' Thread aborts pass through unwrapped. The message in the general handler says
            ' GetDataTable for this method as well.
            Throw
        Catch ex As Exception
            ' Some error occurred. Raise an error to the parent procedure.
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving " & _
                                           "data from table ""OrderEntry"": " & ex.Message, ex)
        Finally
        End Try

        ' Return the data table
        Return dtData
    End Function

    ' **********************************************************************************************
    ' GetDataTable: Retrieves records from table [OrderEntry]
    ' **********************************************************************************************
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                        ByVal stTransaction As SqlTransaction, _
                                        ByVal ParamArray aspParams() As SqlParameter _
                                       ) As clsDtOrderEntry
        ' Uses the same equality WHERE as GetRecord(params), but returns a data table and runs in
        ' stTransaction. No parameters returns the whole table. No match returns an empty table.
        Dim dtData As clsDtOrderEntry                   ' Data table to contain retrieved records
        Dim strSQL As String                            ' SQL statement
        Dim lstrWhere As New List(Of String)            ' Parameterized WHERE clause

        ' A DBNull value yields "=", which matches no NULL column. Parameter names without a
        ' leading '@', or with no name at all, are rejected before execution.
        Try
            ' Assemble the SQL command
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], " & _
                         "[PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], " & _
                         "[DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], " & _
                        "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                        "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
                        "[VoucherID], [SyncGuid] " & _
                     "FROM [OrderEntry]"

            ' Iterate through each SQL parameter and assemble the WHERE clause
            For Each spParam As SqlParameter In aspParams
                ' Confirm that the parameter name begins with a leading '@'
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Parameter name is wrong; raise an error
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                   "Parameter: " & spParam.ParameterName)
                End If

                ' Add the parameter name to the WHERE clause list
                lstrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                              "] = " & spParam.ParameterName)
            Next

            ' Add the WHERE clause to the command text (if any parameters were defined)
            If lstrWhere.Count > 0 Then
                ' Column names come from the parameter names with every '@' trimmed from both
                ' ends. The parameter objects become part of this command's collection when
                ' AddRange runs below.
                strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            ' Define the SqlCommand object
            Using cmdData As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Add parameters
                cmdData.Parameters.AddRange(aspParams)

                ' Initialize a data adapter for executing the query
                Using adpData As New SqlDataAdapter(cmdData)
                    ' Create a new data table
                    dtData = New clsDtOrderEntry()

                    ' Execute the query and fill the new data table
                    adpData.Fill(dtData)
                End Using  ' adp
            End Using  ' cmd
        Catch ex As ThreadAbortException
            ' Thread aborts pass through unwrapped.
            Throw
        Catch ex As Exception
            ' Some error occurred. Raise an error to the parent procedure.
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving " & _
                                           "data from table ""OrderEntry"": " & ex.Message, ex)
        Finally
        End Try

        ' Return the data table
        Return dtData
    End Function

    ' **********************************************************************************************
    ' GetDataTableSort: Retrieves records from table [OrderEntry]
    ' **********************************************************************************************
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                            ByVal scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction, _
                                            ByVal ParamArray aspParams() As SqlParameter _
                                           ) As clsDtOrderEntry
        ' Equality filter plus sort. The WHERE clause must be appended before ORDER BY, or the
        ' statement is invalid. For example, @OrderID = 17 with "[ID]" gives "... WHERE [OrderID]
        ' = @OrderID ORDER BY [ID]".
        Dim dtData As clsDtOrderEntry                   ' Data table to contain retrieved records
        Dim strSQL As String                            ' SQL statement
        Dim lstrWhere As New List(Of String)            ' Parameterized WHERE clause

        ' Here the ORDER BY screen runs only after the WHERE clause is built, so a bad parameter
        ' name is reported in preference to a bad strOrderBy.
        Try
            ' Assemble the SQL command
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], " & _
                         "[PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], " & _
                         "[DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], " & _
                         "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                         "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
                         "[VoucherID], [SyncGuid] " & _
                     "FROM [OrderEntry]"

            ' Iterate through each SQL parameter and assemble the WHERE clause
            For Each spParam As SqlParameter In aspParams
                ' Confirm that the parameter name begins with a leading '@'
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Parameter name is wrong; raise an error
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                   "Parameter: " & spParam.ParameterName)
                End If

                ' Add the parameter name to the WHERE clause list
                lstrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                              "] = " & spParam.ParameterName)
            Next

            ' Add the WHERE clause to the command text (if any parameters were defined)
            If lstrWhere.Count > 0 Then
                ' With no parameters, the statement goes straight from FROM to ORDER BY, and the
                ' whole table is returned sorted.
                strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            ' Accept only column names, each optionally followed by ASC or DESC
            If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), cstrOrderByPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                ' Thrown inside the Try, so it reaches callers wrapped with the GetDataTable
                ' prefix.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            ' Append the ORDER BY clause parameters
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy

            ' Define the SqlCommand object
            Using cmdData As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Add parameters
                cmdData.Parameters.AddRange(aspParams)

                ' Initialize a data adapter for executing the query
                Using adpData As New SqlDataAdapter(cmdData)
                    ' Create a new data table
                    dtData = New clsDtOrderEntry()

                    ' Execute the query and fill the new data table
                    adpData.Fill(dtData)
                End Using  ' adp
            End Using  ' cmd
        Catch ex As ThreadAbortException
            ' Thread aborts pass through unwrapped.
            Throw
        Catch ex As Exception
            ' Some error occurred. Raise an error to the parent procedure.
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving " & _
                                           "data from table ""OrderEntry"": " & ex.Message, ex)
        Finally
        End Try

        ' Return the data table
        Return dtData
    End Function

    ' **********************************************************************************************
    ' GetDataTableLike: Retrieves records from table [OrderEntry]
    ' **********************************************************************************************
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction, _
                                            ByVal ParamArray aspParams() As SqlParameter _
                                           ) As clsDtOrderEntry
        ' The LIKE form of GetDataTable(params). String values are tested with LIKE, with % and _
        ' as wildcards. Other values use "=". Conditions are ANDed. No match returns an empty
        ' table. No parameters returns every row.
        Dim dtData As clsDtOrderEntry                   ' Data table to contain retrieved records
        Dim strSQL As String                            ' SQL statement
        Dim lstrWhere As New List(Of String)            ' Parameterized WHERE clause

        ' The operator is chosen from the runtime type of Value, not SqlDbType. A Nothing or
        ' DBNull value therefore uses "=" and matches no NULL column.
        Try
            ' Assemble the SQL command
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], " & _
                         "[PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], " & _
                         "[DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], " & _
                         "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
                         "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
                         "[VoucherID], [SyncGuid] " & _
                     "FROM [OrderEntry]"

            ' Iterate through each SQL parameter and assemble the WHERE clause
            For Each spParam As SqlParameter In aspParams
                ' Confirm that the parameter name begins with a leading '@'
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Parameter name is wrong; raise an error
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                   "Parameter: " & spParam.ParameterName)
                End If

                ' Select the operator based on whether it is a String
                If TypeOf (spParam.Value) Is String Then
                    ' String value; use LIKE
                    lstrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                                  "] LIKE " & spParam.ParameterName)
                Else
                    ' Not a string value; use =
                    lstrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                                  "] = " & spParam.ParameterName)
                End If
            Next

            ' Add the WHERE clause to the command text (if any parameters were defined)
            If lstrWhere.Count > 0 Then
                ' For example, @Comment = "%rush%" and @StoreID = 2 give "WHERE [Comment] LIKE
                ' @Comment AND [StoreID] = @StoreID".
                strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            ' Define the SqlCommand object
            Using cmdData As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Add parameters
                cmdData.Parameters.AddRange(aspParams)

                ' Initialize a data adapter for executing the query
                Using adpData As New SqlDataAdapter(cmdData)
                    ' Create a new data table
                    dtData = New clsDtOrderEntry()

                    ' Execute the query and fill the new data table
                    adpData.Fill(dtData)
                End Using  ' adp
            End Using  ' cmd
        Catch ex As ThreadAbortException
            ' Thread aborts pass through unwrapped.
            Throw
        Catch ex As Exception
            ' Some error occurred. Raise an error to the parent procedure.
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving " & _
                                           "data from table ""OrderEntry"": " & ex.Message, ex)
        Finally
        End Try

        ' Return the data table
        Return dtData
    End Function

#End Region   ' GetDataTable(SqlConnection, SqlTransaction)

#End Region   ' Methods to retrieve data from table [OrderEntry]

End Class
