' Reads rows of the OrderEntry table into typed data tables and data sets through SqlDataAdapter.
' Every method selects the same fixed list of columns. Some methods add a WHERE clause on ID or on
' columns named after the caller's parameters, and some append the caller's ORDER BY text. Apart
' from Fill, each query runs on the caller's connection and transaction. Fill opens its own
' connection from g_strConnectionString. Failures come back as ApplicationException wrapping the
' original error, while ThreadAbortException passes through unwrapped.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbOrderEntry
#Region " Methods "

    ''' <summary>
    ''' Returns a typed table of OrderEntry rows that match every parameter, sorted by strOrderBy. A
    ''' string parameter matches with LIKE and any other parameter matches with equality. Each
    ''' parameter name, minus its '@', must be a column of OrderEntry, because the name becomes the
    ''' column in the WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtOrderEntry
        Dim dtDataTable As clsDtOrderEntry
        Dim strCommand As String

        Try
            ' Build the query command.
            Dim listFilters As New List(Of String)
            ' This column list is repeated in every query of the class, so a column added or
            ' removed here has to change in all of them and in the typed table and set they fill.
            strCommand = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], " & _
               "[QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], " & _
               "[Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], " & _
               "[SyncGuid] " & _
               "FROM [OrderEntry]"
            ' Builds one condition per parameter, in the order passed. For example, @StoreID = 3
            ' and @Description = "Tea%" give "WHERE [StoreID] = @StoreID AND [Description] LIKE
            ' @Description".
            For Each spParam As SqlParameter In aspParams
                ' Checks every name before any command exists, so a bad name stops the call before
                ' anything is sent to the server. The exception thrown here is caught below and
                ' wrapped again, so callers find it as the InnerException.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The choice depends on the runtime type of Value. A Nothing or DBNull value is
                ' not a String, so it takes the "=" branch.
                If TypeOf (spParam.Value) Is String Then
                    ' Trim removes '@' from both ends of the name, so "@ID" gives the column [ID].
                    ' The placeholder keeps the full parameter name so it binds to the same
                    ' SqlParameter.
                    listFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    listFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            ' With no parameters the query has no WHERE clause and returns every row of the table.
            If listFilters.Count > 0 Then
                strCommand = strCommand & " WHERE " & String.Join(" AND ", listFilters.ToArray())
            End If
            ' strOrderBy goes into the SQL text exactly as given, so it must be a valid ORDER BY
            ' list such as "[OrderID], [ID] DESC". An empty or Nothing value leaves a bare "ORDER
            ' BY ", which the server rejects, and that failure surfaces as the wrapped
            ' ApplicationException.
            strCommand = strCommand & " ORDER BY " & strOrderBy

            ' Create a command and add parameters.
            Using cmd As New SqlCommand(strCommand, scConnection, stTransaction)
                ' The parameter objects themselves are added to this command. A SqlParameter
                ' already held by another command's collection makes AddRange throw, so callers
                ' should pass new parameter objects on each call.
                cmd.Parameters.AddRange(aspParams)

                ' Initialize the adapter.
                Using adapter As New SqlDataAdapter(cmd)
                    ' Initialize the data table.
                    dtDataTable = New clsDtOrderEntry

                    ' Fill the data table.
                    adapter.Fill(dtDataTable)

                End Using

            End Using

        Catch exThread As System.Threading.ThreadAbortException
            ' Rethrown first so a thread abort keeps its own type instead of being wrapped by the
            ' general handler below.
            Throw
        Catch e As Exception
            ' Any failure, including the '@' name check, comes back as an ApplicationException.
            ' Its message carries the inner message, and the original error is kept as
            ' InnerException.
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & e.Message, e)
        End Try

        ' Only reached when the Try block finished, so dtDataTable is always assigned here. A
        ' query that matches nothing returns an empty table, not Nothing.
        Return dtDataTable

    End Function 'GetDataTableLikeSort

    ''' <summary>
    ''' Returns a typed table holding the row whose ID equals intID. It is empty when no row has
    ''' that ID.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtOrderEntry
        Dim dtDataTable As clsDtOrderEntry
        Dim strCommand As String

        Try
            ' Build the query command.
            strCommand = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], " & _
               "[QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], " & _
               "[Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], " & _
               "[SyncGuid] " & _
               "FROM [OrderEntry] " & _
               "WHERE [ID] = @ID"

            ' Create a command and add parameters.
            Using cmd As New SqlCommand(strCommand, scConnection, stTransaction)
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                cmd.Parameters.AddWithValue("@ID", intID)

                ' Initialize the adapter.
                Using adapter As New SqlDataAdapter(cmd)
                    ' Initialize the data table.
                    dtDataTable = New clsDtOrderEntry

                    ' Fill the data table.
                    adapter.Fill(dtDataTable)

                End Using

            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & e.Message, e)
        End Try

        Return dtDataTable

    End Function 'GetDataTable

    ''' <summary>
    ''' Same ID lookup as GetDataTable, but strOrderBy is appended to the SQL text as given. The
    ''' ordering only matters if more than one row shares the ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtOrderEntry
        Dim dtDataTable As clsDtOrderEntry
        Dim strCommand As String

        Try
            ' Build the query command.
            strCommand = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], " & _
               "[QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], " & _
               "[Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], " & _
               "[SyncGuid] " & _
               "FROM [OrderEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy

            ' Create a command and add parameters.
            Using cmd As New SqlCommand(strCommand, scConnection, stTransaction)
                cmd.Parameters.AddWithValue("@ID", intID)

                ' Initialize the adapter.
                Using adapter As New SqlDataAdapter(cmd)
                    ' Initialize the data table.
                    dtDataTable = New clsDtOrderEntry

                    ' Fill the data table.
                    adapter.Fill(dtDataTable)

                End Using

            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & e.Message, e)
        End Try

        Return dtDataTable

    End Function 'GetDataTableSort

    ''' <summary>
    ''' Loads the whole OrderEntry table into a new typed data set. The adapter puts the rows in the
    ''' set's table named "OrderEntry", or creates that table if the set has none by that name. The
    ''' adapter opens the connection if it is closed and closes it again afterwards. An open
    ''' connection is left open.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsOrderEntry
        Dim dsDataSet As clsDsOrderEntry
        Dim strCommand As String

        Try
            ' Build the query command.
            strCommand = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], " & _
               "[QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], " & _
               "[Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], " & _
               "[SyncGuid] " & _
               "FROM [OrderEntry]"

            ' Create a command.
            Using cmd As New SqlCommand(strCommand, scConnection, stTransaction)

                ' Initialize the adapter.
                Using adapter As New SqlDataAdapter(cmd)
                    ' Initialize the data set.
                    dsDataSet = New clsDsOrderEntry

                    ' Fill the data table within the data set.
                    adapter.Fill(dsDataSet, "OrderEntry")

                End Using

            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & e.Message, e)
        End Try

        Return dsDataSet

    End Function 'GetDataSet

    ''' <summary>
    ''' Same as the unfiltered GetDataSet, with strOrderBy appended verbatim after "ORDER BY".
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsOrderEntry
        Dim dsDataSet As clsDsOrderEntry
        Dim strCommand As String

        Try
            ' Build the query command.
            strCommand = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], " & _
               "[QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], " & _
               "[Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], " & _
               "[SyncGuid] " & _
               "FROM [OrderEntry] ORDER BY " & strOrderBy

            ' Create a command.
            Using cmd As New SqlCommand(strCommand, scConnection, stTransaction)

                ' Initialize the adapter.
                Using adapter As New SqlDataAdapter(cmd)
                    ' Initialize the data set.
                    dsDataSet = New clsDsOrderEntry

                    ' Fill the data table within the data set.
                    adapter.Fill(dsDataSet, "OrderEntry")

                End Using

            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & e.Message, e)
        End Try

        Return dsDataSet

    End Function 'GetDataSetSort

    ''' <summary>
    ''' Filtered data set load where every parameter matches by equality, strings included. Here
    ''' "Tea%" only matches a column holding those exact characters. Use GetDataSetLike for pattern
    ''' matching.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsOrderEntry
        Dim dsDataSet As clsDsOrderEntry
        Dim strCommand As String

        Try
            ' Build the query command.
            Dim listFilters As New List(Of String)
            strCommand = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], " & _
               "[QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], " & _
               "[Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], " & _
               "[SyncGuid] " & _
               "FROM [OrderEntry]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' For example, @OrderID = 12 gives "[OrderID] = @OrderID". Several parameters are
                ' joined with AND below, so a row must match all of them.
                listFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If listFilters.Count > 0 Then
                strCommand = strCommand & " WHERE " & String.Join(" AND ", listFilters.ToArray())
            End If

            ' Create a command and add parameters.
            Using cmd As New SqlCommand(strCommand, scConnection, stTransaction)
                ' With an empty parameter array nothing is added and the unfiltered query returns
                ' every row.
                cmd.Parameters.AddRange(aspParams)

                ' Initialize the adapter.
                Using adapter As New SqlDataAdapter(cmd)
                    ' Initialize the data set.
                    dsDataSet = New clsDsOrderEntry

                    ' Fill the data table within the data set.
                    adapter.Fill(dsDataSet, "OrderEntry")

                End Using

            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & e.Message, e)
        End Try

        Return dsDataSet

    End Function 'GetDataSet

    ''' <summary>
    ''' Equality-filtered load like the parameter overload of GetDataSet, then sorted by strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsOrderEntry
        Dim dsDataSet As clsDsOrderEntry
        Dim strCommand As String

        Try
            ' Build the query command.
            Dim listFilters As New List(Of String)
            strCommand = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], " & _
               "[QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], " & _
               "[Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], " & _
               "[SyncGuid] " & _
               "FROM [OrderEntry]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                listFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If listFilters.Count > 0 Then
                strCommand = strCommand & " WHERE " & String.Join(" AND ", listFilters.ToArray())
            End If
            ' ORDER BY is appended after the optional WHERE clause, which keeps the SQL clause
            ' order valid whether or not any filters were built.
            strCommand = strCommand & " ORDER BY " & strOrderBy

            ' Create a command and add parameters.
            Using cmd As New SqlCommand(strCommand, scConnection, stTransaction)
                cmd.Parameters.AddRange(aspParams)

                ' Initialize the adapter.
                Using adapter As New SqlDataAdapter(cmd)
                    ' Initialize the data set.
                    dsDataSet = New clsDsOrderEntry

                    ' Fill the data table within the data set.
                    adapter.Fill(dsDataSet, "OrderEntry")

                End Using

            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & e.Message, e)
        End Try

        Return dsDataSet

    End Function 'GetDataSetSort

    ''' <summary>
    ''' Filtered data set load where string parameters match with LIKE and all other parameters with
    ''' equality. No ORDER BY is added, so row order is whatever the server returns.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsOrderEntry
        Dim dsDataSet As clsDsOrderEntry
        Dim strCommand As String

        Try
            ' Build the query command.
            Dim listFilters As New List(Of String)
            strCommand = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], " & _
               "[QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], " & _
               "[Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], " & _
               "[SyncGuid] " & _
               "FROM [OrderEntry]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' No wildcards are added here. A pattern such as "%tea%" has to be in the
                ' parameter's value. A string without % or _ therefore matches only the whole
                ' column value.
                If TypeOf (spParam.Value) Is String Then
                    listFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    listFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If listFilters.Count > 0 Then
                strCommand = strCommand & " WHERE " & String.Join(" AND ", listFilters.ToArray())
            End If

            ' Create a command and add parameters.
            Using cmd As New SqlCommand(strCommand, scConnection, stTransaction)
                cmd.Parameters.AddRange(aspParams)

                ' Initialize the adapter.
                Using adapter As New SqlDataAdapter(cmd)
                    ' Initialize the data set.
                    dsDataSet = New clsDsOrderEntry

                    ' Fill the data table within the data set.
                    adapter.Fill(dsDataSet, "OrderEntry")

                End Using

            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & e.Message, e)
        End Try

        Return dsDataSet

    End Function 'GetDataSetLike

    ''' <summary>
    ''' Combines the LIKE filtering of GetDataSetLike with the caller's ORDER BY text. It fills a
    ''' typed data set where GetDataTableLikeSort fills a typed table.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsOrderEntry
        Dim dsDataSet As clsDsOrderEntry
        Dim strCommand As String

        Try
            ' Build the query command.
            Dim listFilters As New List(Of String)
            strCommand = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], " & _
               "[QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], " & _
               "[Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], " & _
               "[SyncGuid] " & _
               "FROM [OrderEntry]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf (spParam.Value) Is String Then
                    listFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    listFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If listFilters.Count > 0 Then
                strCommand = strCommand & " WHERE " & String.Join(" AND ", listFilters.ToArray())
            End If
            strCommand = strCommand & " ORDER BY " & strOrderBy

            ' Create a command and add parameters.
            Using cmd As New SqlCommand(strCommand, scConnection, stTransaction)
                cmd.Parameters.AddRange(aspParams)

                ' Initialize the adapter.
                Using adapter As New SqlDataAdapter(cmd)
                    ' Initialize the data set.
                    dsDataSet = New clsDsOrderEntry

                    ' Fill the data table within the data set.
                    adapter.Fill(dsDataSet, "OrderEntry")

                End Using

            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & e.Message, e)
        End Try

        Return dsDataSet

    End Function 'GetDataSetLikeSort

    ''' <summary>
    ''' Loads the row with the given ID into a new typed data set. The set's OrderEntry table is
    ''' empty when no row matches.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsOrderEntry
        Dim dsDataSet As clsDsOrderEntry
        Dim strCommand As String

        Try
            ' Build the query command.
            strCommand = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], " & _
               "[QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], " & _
               "[Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], " & _
               "[SyncGuid] " & _
               "FROM [OrderEntry] " & _
               "WHERE [ID] = @ID"

            ' Create a command and add parameters.
            Using cmd As New SqlCommand(strCommand, scConnection, stTransaction)
                cmd.Parameters.AddWithValue("@ID", intID)

                ' Initialize the adapter.
                Using adapter As New SqlDataAdapter(cmd)
                    ' Initialize the data set.
                    dsDataSet = New clsDsOrderEntry

                    ' Fill the data table within the data set.
                    adapter.Fill(dsDataSet, "OrderEntry")

                End Using

            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & e.Message, e)
        End Try

        Return dsDataSet

    End Function 'GetDataSet

    ''' <summary>
    ''' Runs the same ID query into the same kind of data set as the ID overload of GetDataSet. Only
    ''' the method name in the error message differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsOrderEntry
        Dim dsDataSet As clsDsOrderEntry
        Dim strCommand As String

        Try
            ' Build the query command.
            strCommand = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], " & _
               "[QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], " & _
               "[Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], " & _
               "[SyncGuid] " & _
               "FROM [OrderEntry] " & _
               "WHERE [ID] = @ID"

            ' Create a command and add parameters.
            Using cmd As New SqlCommand(strCommand, scConnection, stTransaction)
                cmd.Parameters.AddWithValue("@ID", intID)

                ' Initialize the adapter.
                Using adapter As New SqlDataAdapter(cmd)
                    ' Initialize the data set.
                    dsDataSet = New clsDsOrderEntry

                    ' Fill the data table within the data set.
                    adapter.Fill(dsDataSet, "OrderEntry")

                End Using

            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetRecord: Error retrieving data from table ""OrderEntry"": " & e.Message, e)
        End Try

        Return dsDataSet

    End Function 'GetRecord

    ''' <summary>
    ''' Runs the same equality-filtered query as the parameter overload of GetDataSet, with
    ''' GetRecord in the error message. Nothing limits the result to one row, so every match is
    ''' returned.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsOrderEntry
        Dim dsDataSet As clsDsOrderEntry
        Dim strCommand As String

        Try
            ' Build the query command.
            Dim listFilters As New List(Of String)
            strCommand = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], " & _
               "[QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], " & _
               "[Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], " & _
               "[SyncGuid] " & _
               "FROM [OrderEntry]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                listFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If listFilters.Count > 0 Then
                strCommand = strCommand & " WHERE " & String.Join(" AND ", listFilters.ToArray())
            End If

            ' Create a command and add parameters.
            Using cmd As New SqlCommand(strCommand, scConnection, stTransaction)
                cmd.Parameters.AddRange(aspParams)

                ' Initialize the adapter.
                Using adapter As New SqlDataAdapter(cmd)
                    ' Initialize the data set.
                    dsDataSet = New clsDsOrderEntry

                    ' Fill the data table within the data set.
                    adapter.Fill(dsDataSet, "OrderEntry")

                End Using

            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetRecord: Error retrieving data from table ""OrderEntry"": " & e.Message, e)
        End Try

        Return dsDataSet

    End Function 'GetRecord

    ''' <summary>
    ''' Runs the same mixed LIKE and equality filter as GetDataSetLike, reporting errors under the
    ''' GetRecord name.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsOrderEntry
        Dim dsDataSet As clsDsOrderEntry
        Dim strCommand As String

        Try
            ' Build the query command.
            Dim listFilters As New List(Of String)
            strCommand = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], " & _
               "[QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], " & _
               "[Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], " & _
               "[SyncGuid] " & _
               "FROM [OrderEntry]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Same rule as the other LIKE methods: only a value whose runtime type is String
                ' switches the condition to LIKE.
                If TypeOf (spParam.Value) Is String Then
                    listFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    listFilters.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If listFilters.Count > 0 Then
                strCommand = strCommand & " WHERE " & String.Join(" AND ", listFilters.ToArray())
            End If

            ' Create a command and add parameters.
            Using cmd As New SqlCommand(strCommand, scConnection, stTransaction)
                ' The parameter names must match the placeholders built above, which they do by
                ' construction because each placeholder is the parameter's own name.
                cmd.Parameters.AddRange(aspParams)

                ' Initialize the adapter.
                Using adapter As New SqlDataAdapter(cmd)
                    ' Initialize the data set.
                    dsDataSet = New clsDsOrderEntry

                    ' Fill the data table within the data set.
                    adapter.Fill(dsDataSet, "OrderEntry")

                End Using

            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetRecord: Error retrieving data from table ""OrderEntry"": " & e.Message, e)
        End Try

        Return dsDataSet

    End Function 'GetRecordLike

    ''' <summary>
    ''' Adds every OrderEntry row to a caller-supplied DataSet of any type, in the table named
    ''' "OrderEntry". It does not use the caller's connection or transaction. It opens its own
    ''' connection from g_strConnectionString, so it cannot see changes made by an uncommitted
    ''' transaction held elsewhere.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet)

        ' Holds the same fixed column list as the other queries. There is no filter or sort.
        Dim strCmd As String

        ' The connection and command are created inside the Try block, so a bad connection string
        ' or a failed Open is also reported through the wrapped ApplicationException below.
        Try
            ' Build the query command.
            strCmd = _
               "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], " & _
               "[QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], " & _
               "[Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], " & _
               "[SyncGuid] " & _
               "FROM [OrderEntry]"

            ' Create the POS Connection.
            Using cnPosConnection As New SqlConnection(g_strConnectionString)

                ' Open the POS connection.
                cnPosConnection.Open()

                ' Create the SQL command.
                Using cmSqlCommand As New SqlCommand(strCmd, cnPosConnection)

                    ' Create the SQL adapter.
                    Using daSqlAdapter As New SqlDataAdapter(cmSqlCommand)

                        ' Fill the data set.
                        daSqlAdapter.Fill(dsDataSet, "OrderEntry")

                    End Using

                End Using

                ' Close the SQL connection.
                cnPosConnection.Close()

            End Using

        Catch exThread As System.Threading.ThreadAbortException
            ' A thread abort passes through as itself rather than being wrapped.
            Throw
        Catch e As Exception
            ' Wraps every other failure, whether from opening the connection or filling the set,
            ' with the Fill prefix and keeps the original as InnerException.
            Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & e.Message, e)
        End Try

    End Sub 'Fill

#End Region 'Methods

End Class ' clsDbOrderEntry
