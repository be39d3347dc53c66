Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTransactionEntry

    'Allowed form of an ORDER BY clause: column names with optional ASC/DESC, separated by commas
    Private Const cstrTransactionEntryOrderByPattern As String = "^\s*(\[[^\]]+\]|\w+)(\.(\[[^\]]+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[[^\]]+\]|\w+)(\.(\[[^\]]+\]|\w+))*(\s+(ASC|DESC))?)*\s*$"

#Region " Fill Methods "

    ''' <summary>
    ''' Fills a DataSet with values from a data source using the supplied DataSet and the
    ''' SELECT SQL command.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to be filled.</param>
    ''' <param name="intID">The value of the ID field to return.</param>
    ''' <remarks>Fills a table named "TransactionEntry".</remarks>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal intID As Integer)

        ' ThreadAbortException is caught first so it propagates as itself. Every other failure is
        ' rethrown as ApplicationException with the cause in InnerException. This overload owns
        ' its connection: the Using block disposes it even when the fill fails. The fill merges
        ' rows into any existing "TransactionEntry" table. Without a primary key on that table,
        ' calling twice duplicates the rows. No matching row leaves the table present but empty.
        Try

            'Define SELECT query
            Const cstrSQL As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry] WHERE [ID] = @ID"

            'Create connection
            Using scConnection As New SqlConnection(g_strConnectionString)

                'Open connection
                scConnection.Open()

                'Create SqlCommand
                Using scCommand As New SqlCommand(cstrSQL, scConnection)

                    'Add parameters
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    'Create data adpater
                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        'Fill DataSet
                        sdaAdapter.Fill(dsDataSet, "TransactionEntry")

                    End Using

                End Using

                'Close connection
                scConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException

            'Pass thread abort up
            Throw

        Catch ex As Exception

            'Throw error
            Throw New ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Fills a DataSet with values from a data source using the supplied DataSet and the
    ''' SELECT SQL command.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to be filled.</param>
    ''' <remarks>Fills a table named "TransactionEntry".</remarks>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal intID As Integer)

        ' The clause is checked inside the Try, so the "Invalid ORDER BY clause" exception is
        ' caught and wrapped again. Callers see the "clsDbTransactionEntry.Fill: Error retrieving
        ' data" message, and the original text is in InnerException. The check runs before the
        ' connection is opened, so a rejected clause never touches the database.
        Try

            'Define SELECT query
            Const cstrSQL As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry] WHERE [ID] = @ID ORDER BY "

            'Check ORDER BY clause
            If Not Regex.IsMatch(strOrderBy, cstrTransactionEntryOrderByPattern, RegexOptions.IgnoreCase) Then
                ' The pattern accepts only column names, plain or in brackets and optionally
                ' dotted, each with an optional ASC or DESC, separated by commas and matched
                ' case-insensitively. "TransactionTime desc, [ID]" passes. "LEN(Comment)",
                ' anything with quotes or semicolons, and an empty or blank string all fail. A
                ' null clause makes Regex.IsMatch throw, which the Catch below wraps.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            'Create connection
            Using scConnection As New SqlConnection(g_strConnectionString)

                'Open connection
                scConnection.Open()

                'Create SqlCommand
                Using scCommand As New SqlCommand(cstrSQL & strOrderBy, scConnection)

                    'Add parameters
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    'Create data adpater
                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        'Fill DataSet
                        sdaAdapter.Fill(dsDataSet, "TransactionEntry")

                    End Using

                End Using

                'Close connection
                scConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException

            'Pass thread abort up
            Throw

        Catch ex As Exception

            'Throw error
            Throw New ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Fills a DataSet with values from a data source using the supplied DataSet and the
    ''' SELECT SQL command.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to be filled.</param>
    ''' <param name="scConnection">The already open SqlConnection object to use for the fill.</param>
    ''' <remarks>Fills a table named "TransactionEntry".</remarks>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection)

        ' The connection belongs to the caller and is neither closed nor disposed here.
        ' SqlDataAdapter.Fill opens a closed connection itself and closes it again afterwards, so
        ' an open connection is left open. If the connection has a pending transaction, SqlClient
        ' rejects a command without its Transaction set, so use the overloads that take a
        ' SqlTransaction instead.
        Try

            'Define SELECT query
            Const cstrSQL As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"

            'Create SqlCommand
            Using scCommand As New SqlCommand(cstrSQL, scConnection)

                'Create data adpater
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Fill DataSet
                    sdaAdapter.Fill(dsDataSet, "TransactionEntry")

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException

            'Pass thread abort up
            Throw

        Catch ex As Exception

            'Throw error
            Throw New ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Fills a DataSet with values from a data source using the supplied DataSet and the
    ''' SELECT SQL command.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to be filled.</param>
    ''' <param name="scConnection">The already open SqlConnection object to use for the fill.</param>
    ''' <remarks>Fills a table named "TransactionEntry".</remarks>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection)

        ' The constant already ends in "ORDER BY " with a trailing space, so the validated clause
        ' is appended directly. An empty clause would leave a dangling ORDER BY, but the pattern
        ' rejects empty input before that can happen.
        Try

            'Define SELECT query
            Const cstrSQL As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry] ORDER BY "

            'Check ORDER BY clause
            If Not Regex.IsMatch(strOrderBy, cstrTransactionEntryOrderByPattern, RegexOptions.IgnoreCase) Then
                ' The check comes before the command is created, so nothing runs on the caller's
                ' connection when the clause is rejected.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            'Create SqlCommand
            Using scCommand As New SqlCommand(cstrSQL & strOrderBy, scConnection)

                'Create data adpater
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Fill DataSet
                    sdaAdapter.Fill(dsDataSet, "TransactionEntry")

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException

            'Pass thread abort up
            Throw

        Catch ex As Exception

            'Throw error
            Throw New ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Fills a DataSet with values from a data source using the supplied DataSet and the
    ''' SELECT SQL command.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to be filled.</param>
    ''' <param name="scConnection">The already open SqlConnection object to use for the fill.</param>
    ''' <remarks>Fills a table named "TransactionEntry".</remarks>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

        ' Builds one equality test per parameter and joins them with AND. The parameter name
        ' without its @ is used as the column name. For example, @StoreID = 1 and
        ' @TransactionNumber = 500 give "WHERE [StoreID] = @StoreID AND [TransactionNumber] =
        ' @TransactionNumber". With no parameters, no WHERE is added and every row is returned.
        Try

            'Declare variables
            Dim strWhere As New List(Of String)
            ' The SQL text is built in a fixed order: the SELECT, then the WHERE only when at
            ' least one parameter was given.
            Dim strSQL As String
            ' The caller's SqlParameter objects are added to this command as they are. A parameter
            ' can sit in only one parameter collection at a time, so the same objects cannot be
            ' added to another command while they are still attached to this one.
            Dim spParam As SqlParameter

            'Define SELECT query
            strSQL = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"

            'Build WHERE statement
            For Each spParam In aspParams

                'Make sure parameter begins with a "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Without the leading @, the name would be pasted in as a bare identifier, so
                    ' the right side would read as a column and compare the column with itself.
                    ' That would match every row where the column is not null instead of filtering
                    ' by the parameter value.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'Add WHERE comparison
                strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            'Add WHERE statement
            If strWhere.Count > 0 Then strSQL &= " WHERE " & Join(strWhere.ToArray(), " AND ")

            'Create SqlCommand
            Using scCommand As New SqlCommand(strSQL, scConnection)

                'Add parameter
                scCommand.Parameters.AddRange(aspParams)

                'Create data adpater
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Fill DataSet
                    sdaAdapter.Fill(dsDataSet, "TransactionEntry")

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException

            'Pass thread abort up
            Throw

        Catch ex As Exception

            'Throw error
            Throw New ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Fills a DataSet with values from a data source using the supplied DataSet and the
    ''' SELECT SQL command.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to be filled.</param>
    ''' <param name="scConnection">The already open SqlConnection object to use for the fill.</param>
    ''' <remarks>Fills a table named "TransactionEntry".</remarks>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

        Try

            'Declare variables
            Dim strWhere As New List(Of String)
            ' The WHERE has to be appended before the ORDER BY. The clause is therefore validated
            ' and added only after the parameter loop has finished.
            Dim strSQL As String
            Dim spParam As SqlParameter

            'Define SELECT query
            strSQL = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"

            'Build WHERE statement
            For Each spParam In aspParams

                'Make sure parameter begins with a "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Trim removes @ from both ends of the name. "@ItemID" therefore yields the
                    ' column [ItemID] while the parameter stays @ItemID.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'Add WHERE comparison
                strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            'Add WHERE statement
            If strWhere.Count > 0 Then strSQL &= " WHERE " & Join(strWhere.ToArray(), " AND ")

            'Check ORDER BY clause
            If Not Regex.IsMatch(strOrderBy, cstrTransactionEntryOrderByPattern, RegexOptions.IgnoreCase) Then
                ' The clause is checked after the WHERE is built but before the command is
                ' created, so a rejected clause sends nothing to the server.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            'Add ORDER BY
            strSQL &= " ORDER BY " & strOrderBy

            'Create SqlCommand
            Using scCommand As New SqlCommand(strSQL, scConnection)

                'Add parameter
                scCommand.Parameters.AddRange(aspParams)

                'Create data adpater
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Fill DataSet
                    sdaAdapter.Fill(dsDataSet, "TransactionEntry")

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException

            'Pass thread abort up
            Throw

        Catch ex As Exception

            'Throw error
            Throw New ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Fills a DataSet with values from a data source using the supplied DataSet and the
    ''' SELECT SQL command.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to be filled.</param>
    ''' <param name="scConnection">The already open SqlConnection object to use for the fill.</param>
    ''' <remarks>Fills a table named "TransactionEntry".</remarks>
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

        ' Pattern variant of the parameter fill. With @Comment = "%void%" and @StoreID = 2, the
        ' query ends in "WHERE [Comment] LIKE @Comment AND [StoreID] = @StoreID". Only the value's
        ' type decides between LIKE and =, not the column's type.
        Try

            'Declare variables
            Dim strWhere As New List(Of String)
            Dim strSQL As String
            Dim spParam As SqlParameter

            'Define SELECT query
            strSQL = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"

            'Build WHERE statement
            For Each spParam In aspParams

                'Make sure parameter begins with a "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' String values are compared with LIKE, so any % or _ in the caller's value
                    ' acts as a wildcard. A string with neither matches only the whole value, and
                    ' a literal % or _ must be escaped by the caller, for example as [%]. Numbers,
                    ' dates and DBNull values still use =.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'Check for LIKE comparison
                If TypeOf spParam.Value Is String Then
                    'If the value is a string, use the LIKE comparison
                    strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    'If value is not a string, use regular comparison
                    strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            'Add WHERE statement
            If strWhere.Count > 0 Then strSQL &= " WHERE " & Join(strWhere.ToArray(), " AND ")

            'Create SqlCommand
            Using scCommand As New SqlCommand(strSQL, scConnection)

                'Add parameter
                scCommand.Parameters.AddRange(aspParams)

                'Create data adpater
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Fill DataSet
                    sdaAdapter.Fill(dsDataSet, "TransactionEntry")

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException

            'Pass thread abort up
            Throw

        Catch ex As Exception

            'Throw error
            Throw New ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Fills a DataSet with values from a data source using the supplied DataSet and the
    ''' SELECT SQL command.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to be filled.</param>
    ''' <param name="scConnection">The already open SqlConnection object to use for the fill.</param>
    ''' <remarks>Fills a table named "TransactionEntry".</remarks>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

        ' Combines the LIKE-or-equals filter with the ORDER BY check. The WHERE is built first and
        ' the sort is appended last.
        Try

            'Declare variables
            Dim strWhere As New List(Of String)
            Dim strSQL As String
            Dim spParam As SqlParameter

            'Define SELECT query
            strSQL = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"

            'Build WHERE statement
            For Each spParam In aspParams

                'Make sure parameter begins with a "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' As in the other parameter fills, the @ is required so the right side of each
                    ' comparison stays a parameter reference and not a column name.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'Check for LIKE comparison
                If TypeOf spParam.Value Is String Then
                    'If the value is a string, use the LIKE comparison
                    strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    'If value is not a string, use regular comparison
                    strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            'Add WHERE statement
            If strWhere.Count > 0 Then strSQL &= " WHERE " & Join(strWhere.ToArray(), " AND ")

            'Check ORDER BY clause
            If Not Regex.IsMatch(strOrderBy, cstrTransactionEntryOrderByPattern, RegexOptions.IgnoreCase) Then
                ' The check happens after the WHERE is built, so a bad clause still fails before
                ' anything is sent.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            'Add ORDER BY
            strSQL &= " ORDER BY " & strOrderBy

            'Create SqlCommand
            Using scCommand As New SqlCommand(strSQL, scConnection)

                'Add parameter
                scCommand.Parameters.AddRange(aspParams)

                'Create data adpater
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Fill DataSet
                    sdaAdapter.Fill(dsDataSet, "TransactionEntry")

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException

            'Pass thread abort up
            Throw

        Catch ex As Exception

            'Throw error
            Throw New ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Fills a DataSet with values from a data source using the supplied DataSet and the
    ''' SELECT SQL command.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to be filled.</param>
    ''' <param name="scConnection">The already open SqlConnection object to use for the fill.</param>
    ''' <param name="intID">The value of the ID field to return.</param>
    ''' <remarks>Fills a table named "TransactionEntry".</remarks>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal intID As Integer)

        ' This is the ID lookup run on the caller's connection, which is left open. AddWithValue
        ' infers the SQL type from the Integer, so the ID is sent as int and compared exactly.
        Try

            'Define SELECT query
            Const cstrSQL As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry] WHERE [ID] = @ID"

            'Create SqlCommand
            Using scCommand As New SqlCommand(cstrSQL, scConnection)

                'Add parameter
                scCommand.Parameters.AddWithValue("@ID", intID)

                'Create data adpater
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Fill DataSet
                    sdaAdapter.Fill(dsDataSet, "TransactionEntry")

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException

            'Pass thread abort up
            Throw

        Catch ex As Exception

            'Throw error
            Throw New ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Fills a DataSet with values from a data source using the supplied DataSet and the
    ''' SELECT SQL command.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to be filled.</param>
    ''' <param name="scConnection">The already open SqlConnection object to use for the fill.</param>
    ''' <param name="intID">The value of the ID field to return.</param>
    ''' <remarks>Fills a table named "TransactionEntry".</remarks>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer)

        ' The ORDER BY is appended after "WHERE [ID] = @ID" in the constant, so only the rows
        ' matching the ID are sorted.
        Try

            'Define SELECT query
            Const cstrSQL As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry] WHERE [ID] = @ID ORDER BY "

            'Check ORDER BY clause
            If Not Regex.IsMatch(strOrderBy, cstrTransactionEntryOrderByPattern, RegexOptions.IgnoreCase) Then
                ' A rejected clause is wrapped by the Catch below like any other failure, with its
                ' message kept in InnerException.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            'Create SqlCommand
            Using scCommand As New SqlCommand(cstrSQL & strOrderBy, scConnection)

                'Add parameter
                scCommand.Parameters.AddWithValue("@ID", intID)

                'Create data adpater
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Fill DataSet
                    sdaAdapter.Fill(dsDataSet, "TransactionEntry")

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException

            'Pass thread abort up
            Throw

        Catch ex As Exception

            'Throw error
            Throw New ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Fills a DataSet with values from a data source using the supplied DataSet and the
    ''' SELECT SQL command.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to be filled.</param>
    ''' <param name="scConnection">The already open connection to use when filling.</param>
    ''' <param name="stTransaction">The SqlTransaction object to be used for the fill.</param>
    ''' <remarks>Fills a table named "TransactionEntry".</remarks>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)

        ' The transaction must belong to scConnection, or SqlClient refuses to run the command.
        ' Reading inside the transaction lets the fill see rows the same transaction has already
        ' changed but not committed.
        Try

            'Define SELECT query
            Const cstrSQL As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"

            'Create SqlCommand
            Using scCommand As New SqlCommand(cstrSQL, scConnection, stTransaction)

                'Create data adpater
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Fill DataSet
                    sdaAdapter.Fill(dsDataSet, "TransactionEntry")

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException

            'Pass thread abort up
            Throw

        Catch ex As Exception

            'Throw error
            Throw New ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Fills a DataSet with values from a data source using the supplied DataSet and the
    ''' SELECT SQL command.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to be filled.</param>
    ''' <param name="scConnection">The already open connection to use when filling.</param>
    ''' <param name="stTransaction">The SqlTransaction object to be used for the fill.</param>
    ''' <remarks>Fills a table named "TransactionEntry".</remarks>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)

        ' Same validation and append as the other sorted fills, with the command enlisted in the
        ' caller's transaction.
        Try

            'Define SELECT query
            Const cstrSQL As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry] ORDER BY "

            'Check ORDER BY clause
            If Not Regex.IsMatch(strOrderBy, cstrTransactionEntryOrderByPattern, RegexOptions.IgnoreCase) Then
                ' The transaction is not touched when the clause is rejected, because the command
                ' is never created.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            'Create SqlCommand
            Using scCommand As New SqlCommand(cstrSQL & strOrderBy, scConnection, stTransaction)

                'Create data adpater
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Fill DataSet
                    sdaAdapter.Fill(dsDataSet, "TransactionEntry")

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException

            'Pass thread abort up
            Throw

        Catch ex As Exception

            'Throw error
            Throw New ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Fills a DataSet with values from a data source using the supplied DataSet and the
    ''' SELECT SQL command.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to be filled.</param>
    ''' <param name="scConnection">The already open connection to use when filling.</param>
    ''' <param name="stTransaction">The SqlTransaction object to be used for the fill.</param>
    ''' <remarks>Fills a table named "TransactionEntry".</remarks>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)

        ' Same equality filter as the parameter fill without a transaction. The command is
        ' enlisted in stTransaction, which must belong to scConnection.
        Try

            'Declare variables
            Dim strWhere As New List(Of String)
            Dim strSQL As String
            Dim spParam As SqlParameter

            'Define SELECT query
            strSQL = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"

            'Build WHERE statement
            For Each spParam In aspParams

                'Make sure parameter begins with a "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' The parameter name doubles as the column name, so it must match a column of
                    ' TransactionEntry for the query to run.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'Add WHERE comparison
                strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            'Add WHERE statement
            If strWhere.Count > 0 Then strSQL &= " WHERE " & Join(strWhere.ToArray(), " AND ")

            'Create SqlCommand
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                'Add parameter
                scCommand.Parameters.AddRange(aspParams)

                'Create data adpater
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Fill DataSet
                    sdaAdapter.Fill(dsDataSet, "TransactionEntry")

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException

            'Pass thread abort up
            Throw

        Catch ex As Exception

            'Throw error
            Throw New ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Fills a DataSet with values from a data source using the supplied DataSet and the
    ''' SELECT SQL command.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to be filled.</param>
    ''' <param name="scConnection">The already open connection to use when filling.</param>
    ''' <param name="stTransaction">The SqlTransaction object to be used for the fill.</param>
    ''' <remarks>Fills a table named "TransactionEntry".</remarks>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)

        ' Same equality filter and ORDER BY rules as the non-transaction version, run inside
        ' stTransaction.
        Try

            'Declare variables
            Dim strWhere As New List(Of String)
            Dim strSQL As String
            Dim spParam As SqlParameter

            'Define SELECT query
            strSQL = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"

            'Build WHERE statement
            For Each spParam In aspParams

                'Make sure parameter begins with a "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' A failure here happens before the command exists, so stTransaction sees no
                    ' statement from this call.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'Add WHERE comparison
                strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            'Add WHERE statement
            If strWhere.Count > 0 Then strSQL &= " WHERE " & Join(strWhere.ToArray(), " AND ")

            'Check ORDER BY clause
            If Not Regex.IsMatch(strOrderBy, cstrTransactionEntryOrderByPattern, RegexOptions.IgnoreCase) Then
                ' The sort is appended after the WHERE, so the parameter filter always applies
                ' before the ordering.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            'Add ORDER BY
            strSQL &= " ORDER BY " & strOrderBy

            'Create SqlCommand
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                'Add parameter
                scCommand.Parameters.AddRange(aspParams)

                'Create data adpater
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Fill DataSet
                    sdaAdapter.Fill(dsDataSet, "TransactionEntry")

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException

            'Pass thread abort up
            Throw

        Catch ex As Exception

            'Throw error
            Throw New ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Fills a DataSet with values from a data source using the supplied DataSet and the
    ''' SELECT SQL command.
    ''' </summary>
    ''' <param name="dsDataSet">The DataSet object to be filled.</param>
    ''' <param name="scConnection">The already open connection to use when filling.</param>
    ''' <param name="stTransaction">The SqlTransaction object to be used for the fill.</param>
    ''' <remarks>Fills a table named "TransactionEntry".</remarks>
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)

        ' Same LIKE-or-equals rule as FillLike, run inside stTransaction on the caller's open
        ' connection.
        Try

            'Declare variables
            Dim strWhere As New List(Of String)
            Dim strSQL As String
            Dim spParam As SqlParameter

            'Define SELECT query
            strSQL = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"

            'Build WHERE statement
            For Each spParam In aspParams

                'Make sure parameter begins with a "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' The name check runs before the value's type is inspected, so a missing @
                    ' fails even for string values.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'Check for LIKE comparison
                If TypeOf spParam.Value Is String Then
                    'If the value is a string, use the LIKE comparison
                    strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    'If value is not a string, use regular comparison
                    strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            'Add WHERE statement
            If strWhere.Count > 0 Then strSQL &= " WHERE " & Join(strWhere.ToArray(), " AND ")

            'Create SqlCommand
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                'Add parameter
                scCommand.Parameters.AddRange(aspParams)

                'Create data adpater
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'Fill DataSet
                    sdaAdapter.Fill(dsDataSet, "TransactionEntry")

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException

            'Pass thread abort up
            Throw

        Catch ex As Exception

            'Throw error
            Throw New ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)

        End Try

    End Sub

#End Region

End Class
