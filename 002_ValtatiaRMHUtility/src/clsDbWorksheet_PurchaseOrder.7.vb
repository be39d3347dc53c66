' Read-only access to the Worksheet_PurchaseOrder table. Every Get method builds a SELECT over the
' same twelve columns, runs it through a SqlDataAdapter on the caller's connection and
' transaction, and returns a typed row, table or dataset. Overloads that take SqlParameters turn
' each parameter into a WHERE term, using the parameter name without its '@' as the column, and
' join the terms with AND. The "Like" overloads use LIKE for string values. The "Sort" overloads
' pass the ORDER BY text through CheckOrderByColumns before appending it. Any failure except
' ThreadAbortException is rethrown as an ApplicationException that keeps the original as its inner
' exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbWorksheet_PurchaseOrder

    ''' <summary>
    ''' Validates caller-supplied ORDER BY text before it is concatenated into SQL, because ORDER BY
    ''' cannot be passed as a parameter. Each comma-separated part must be one of the twelve
    ''' selected column names, optionally bracketed, optionally prefixed with the table name, and
    ''' optionally followed by ASC or DESC, with case ignored. For example, "Price DESC, [ItemID]"
    ''' passes, while "Price + 1" or "LEN(ItemDescription)" throws.
    ''' </summary>
    Private Shared Sub CheckOrderByColumns(ByVal strOrderBy As String)
        Dim strPart As String
        ' Nothing is treated as an empty string. Splitting "" yields one empty part, which fails
        ' the pattern, so a Nothing or empty clause throws. A trailing comma, as in "Price,",
        ' leaves an empty last part and also throws.
        For Each strPart In If(strOrderBy, "").Split(","c)
            ' The part is trimmed first, so spaces around commas are allowed. Between the column
            ' and the direction, \s+ requires at least one whitespace character, so "PriceDESC"
            ' fails.
            If Not Regex.IsMatch(strPart.Trim, "^(\[?Worksheet_PurchaseOrder\]?\.)?\[?(ID|WorksheetID|ItemDescription|QuantityOrdered|ItemID|DetailID|OrderNumber|Price|StoreID|TaxRate|DBTimeStamp|SyncGuid)\]?(\s+(ASC|DESC))?$", RegexOptions.IgnoreCase) Then
                ' The message shows the whole clause, not only the part that failed.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
        Next
    End Sub

    Friend Shared Function GetDataRowLike( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDrWorksheet_PurchaseOrder

        ' Stays Nothing when the query returns no rows, and that Nothing is what the caller
        ' receives.
        Dim drReturn As clsDrWorksheet_PurchaseOrder = Nothing

        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim aWhere As New List(Of String)

            strSQL = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"

            For Each spParam In aspParams
                ' The parameter name is used both as the SQL placeholder and, without the '@', as
                ' the column name. A name without '@' would produce a placeholder SQL Server
                ' cannot bind, so it is rejected here before any SQL runs.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The choice depends on the runtime type of Value. A Value of Nothing or DBNull is
                ' not a String, so it takes the "=" branch.
                If TypeOf spParam.Value Is String Then
                    ' Trim strips '@' from both ends of the name. For example, "@ItemDescription"
                    ' becomes the term "[ItemDescription] LIKE @ItemDescription".
                    aWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"}) & "] LIKE " & spParam.ParameterName)
                Else
                    aWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"}) & "] = " & spParam.ParameterName)
                End If
            Next
            If aWhere.Count > 0 Then
                ' With two parameters the clause reads, for example, " WHERE [StoreID] = @StoreID
                ' AND [ItemDescription] LIKE @ItemDescription".
                strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If

            ' The command is tied to the caller's connection and transaction. When a transaction
            ' is passed, it must belong to that same connection. Fill opens a closed connection
            ' itself and closes it again afterwards.
            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The caller's own SqlParameter objects are attached, so their names match the
                ' placeholders written into the WHERE text above.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
                    ' A fresh typed table receives the result, so the column schema comes from
                    ' clsDtWorksheet_PurchaseOrder.
                    Using dtReturn As New clsDtWorksheet_PurchaseOrder
                        sdaDataAdapter.Fill(dtReturn)
                        If dtReturn.Rows.Count > 0 Then
                            ' Only the first row is kept, and any further matching rows are
                            ' dropped.
                            drReturn = dtReturn.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            ' Rethrown unchanged so a thread abort keeps its own type instead of being wrapped as
            ' a data error.
            Throw
        Catch exError As Exception
            ' Every other failure, including the missing-'@' check above, is wrapped with the
            ' table name and the original message, and the original exception is kept as
            ' InnerException.
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataRow: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & exError.Message, exError)
        End Try

        Return drReturn

    End Function

    ''' <summary>
    ''' Looks up one row by its [ID] value and returns Nothing when no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intID As Integer _
    ) As clsDrWorksheet_PurchaseOrder

        Dim drReturn As clsDrWorksheet_PurchaseOrder = Nothing

        Try
            Dim strSQL As String

            strSQL = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder] WHERE [ID] = @ID"

            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' AddWithValue infers the parameter's SQL type from the Integer argument.
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
                    Using dtReturn As New clsDtWorksheet_PurchaseOrder
                        sdaDataAdapter.Fill(dtReturn)
                        If dtReturn.Rows.Count > 0 Then
                            drReturn = dtReturn.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataRow: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & exError.Message, exError)
        End Try

        Return drReturn

    End Function

    ''' <summary>
    ''' Reads every row of the table with no filter. No ORDER BY is sent, so SQL Server does not
    ''' guarantee the row order.
    ''' </summary>
    Friend Shared Function GetDataTable( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction _
    ) As clsDtWorksheet_PurchaseOrder

        Dim dtReturn As clsDtWorksheet_PurchaseOrder

        Try
            Dim strSQL As String

            strSQL = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"

            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
                    ' The table is created only inside the Try. If Fill fails, the Catch throws,
                    ' so the unassigned variable is never returned.
                    dtReturn = New clsDtWorksheet_PurchaseOrder
                    sdaDataAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataTable: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & exError.Message, exError)
        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Reads every row, sorted by a validated ORDER BY clause.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction _
    ) As clsDtWorksheet_PurchaseOrder

        Dim dtReturn As clsDtWorksheet_PurchaseOrder

        Try
            Dim strSQL As String

            ' Validation runs before the SQL is built, so a bad clause never reaches the server.
            ' The ApplicationException it throws is caught by the Catch below and wrapped a second
            ' time.
            CheckOrderByColumns(strOrderBy)
            strSQL = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder] ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
                    dtReturn = New clsDtWorksheet_PurchaseOrder
                    sdaDataAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataTable: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & exError.Message, exError)
        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Filters by exact equality on every parameter, even for string values. The Like overloads are
    ''' the ones that switch strings to LIKE.
    ''' </summary>
    Friend Shared Function GetDataTable( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtWorksheet_PurchaseOrder

        Dim dtReturn As clsDtWorksheet_PurchaseOrder

        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim aWhere As New List(Of String)

            strSQL = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' For example, "@WorksheetID" with value 7 becomes "[WorksheetID] = @WorksheetID".
                aWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"}) & "] = " & spParam.ParameterName)
            Next
            If aWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If

            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
                    dtReturn = New clsDtWorksheet_PurchaseOrder
                    sdaDataAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataTable: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & exError.Message, exError)
        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Combines the equality filter from the parameter overload with a validated sort. ORDER BY is
    ''' appended after WHERE because SQL requires that order.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtWorksheet_PurchaseOrder

        Dim dtReturn As clsDtWorksheet_PurchaseOrder

        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim aWhere As New List(Of String)

            strSQL = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                aWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"}) & "] = " & spParam.ParameterName)
            Next
            If aWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If
            ' The check runs after the WHERE text is built but before any command is created, so
            ' an invalid clause throws without touching the database.
            CheckOrderByColumns(strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
                    dtReturn = New clsDtWorksheet_PurchaseOrder
                    sdaDataAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataTable: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & exError.Message, exError)
        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Returns all matching rows in a table. String values are matched with LIKE and all other
    ''' values with "=". With no parameters, the whole table is returned.
    ''' </summary>
    Friend Shared Function GetDataTableLike( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtWorksheet_PurchaseOrder

        Dim dtReturn As clsDtWorksheet_PurchaseOrder

        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim aWhere As New List(Of String)

            strSQL = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' As in GetDataRowLike, the operator depends only on the runtime type of Value, so
                ' a numeric value sent as a String is matched with LIKE.
                If TypeOf spParam.Value Is String Then
                    aWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"}) & "] LIKE " & spParam.ParameterName)
                Else
                    aWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"}) & "] = " & spParam.ParameterName)
                End If
            Next
            If aWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If

            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
                    dtReturn = New clsDtWorksheet_PurchaseOrder
                    sdaDataAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataTable: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & exError.Message, exError)
        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Same filter as GetDataTableLike, followed by a validated ORDER BY, for example "OrderNumber,
    ''' Price DESC".
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtWorksheet_PurchaseOrder

        Dim dtReturn As clsDtWorksheet_PurchaseOrder

        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim aWhere As New List(Of String)

            strSQL = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    aWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"}) & "] LIKE " & spParam.ParameterName)
                Else
                    aWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"}) & "] = " & spParam.ParameterName)
                End If
            Next
            If aWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If
            ' A Nothing or empty clause throws here, so this overload always sorts.
            CheckOrderByColumns(strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
                    dtReturn = New clsDtWorksheet_PurchaseOrder
                    sdaDataAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataTable: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & exError.Message, exError)
        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Runs the same [ID] query as GetDataRow but returns the filled table. The table is empty when
    ''' no row has the ID.
    ''' </summary>
    Friend Shared Function GetDataTable( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intID As Integer _
    ) As clsDtWorksheet_PurchaseOrder

        Dim dtReturn As clsDtWorksheet_PurchaseOrder

        Try
            Dim strSQL As String

            strSQL = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder] WHERE [ID] = @ID"

            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
                    dtReturn = New clsDtWorksheet_PurchaseOrder
                    sdaDataAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataTable: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & exError.Message, exError)
        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Filters by [ID] and appends a validated ORDER BY. The sort only decides the order among rows
    ''' that share the ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intID As Integer _
    ) As clsDtWorksheet_PurchaseOrder

        Dim dtReturn As clsDtWorksheet_PurchaseOrder

        Try
            Dim strSQL As String

            CheckOrderByColumns(strOrderBy)
            ' The clause was checked on the previous line, so the concatenation contains only
            ' allowed column names and directions.
            strSQL = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder] WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
                    dtReturn = New clsDtWorksheet_PurchaseOrder
                    sdaDataAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataTable: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & exError.Message, exError)
        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Reads every row into a typed dataset. Fill with the source-table name
    ''' "Worksheet_PurchaseOrder" maps the results to the table of that name within the dataset.
    ''' </summary>
    Friend Shared Function GetDataSet( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction _
    ) As clsDsWorksheet_PurchaseOrder

        Dim dsReturn As clsDsWorksheet_PurchaseOrder

        Try
            Dim strSQL As String

            strSQL = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"

            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
                    dsReturn = New clsDsWorksheet_PurchaseOrder
                    ' The name passed here decides which table in the dataset receives the rows.
                    sdaDataAdapter.Fill(dsReturn, "Worksheet_PurchaseOrder")
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataSet: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & exError.Message, exError)
        End Try

        Return dsReturn

    End Function

    ''' <summary>
    ''' Dataset counterpart of GetDataTableSort. It validates the ORDER BY, then fills the
    ''' "Worksheet_PurchaseOrder" table in sorted order.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction _
    ) As clsDsWorksheet_PurchaseOrder

        Dim dsReturn As clsDsWorksheet_PurchaseOrder

        Try
            Dim strSQL As String

            CheckOrderByColumns(strOrderBy)
            strSQL = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder] ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
                    dsReturn = New clsDsWorksheet_PurchaseOrder
                    sdaDataAdapter.Fill(dsReturn, "Worksheet_PurchaseOrder")
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataSet: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & exError.Message, exError)
        End Try

        Return dsReturn

    End Function

    Friend Shared Function GetDataSet( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsWorksheet_PurchaseOrder

        Dim dsReturn As clsDsWorksheet_PurchaseOrder

        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim aWhere As New List(Of String)

            strSQL = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' String values are matched with "=" here too, so a value with wildcards is
                ' compared literally.
                aWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"}) & "] = " & spParam.ParameterName)
            Next
            If aWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If

            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
                    dsReturn = New clsDsWorksheet_PurchaseOrder
                    sdaDataAdapter.Fill(dsReturn, "Worksheet_PurchaseOrder")
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataSet: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & exError.Message, exError)
        End Try

        Return dsReturn

    End Function

    ''' <summary>
    ''' Dataset counterpart of the filtered, sorted GetDataTableSort. The WHERE text is built first,
    ''' then the ORDER BY is validated and appended.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsWorksheet_PurchaseOrder

        Dim dsReturn As clsDsWorksheet_PurchaseOrder

        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim aWhere As New List(Of String)

            strSQL = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                aWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"}) & "] = " & spParam.ParameterName)
            Next
            If aWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If
            ' An invalid or empty ORDER BY throws here, before the command is created, and reaches
            ' the caller wrapped by the Catch below.
            CheckOrderByColumns(strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
                    dsReturn = New clsDsWorksheet_PurchaseOrder
                    ' Rows are added to the dataset's "Worksheet_PurchaseOrder" table in the order
                    ' the ORDER BY sets.
                    sdaDataAdapter.Fill(dsReturn, "Worksheet_PurchaseOrder")
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataSet: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & exError.Message, exError)
        End Try

        Return dsReturn

    End Function

End Class
