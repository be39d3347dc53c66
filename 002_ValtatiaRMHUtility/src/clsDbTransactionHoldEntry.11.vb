' Reads rows of the TransactionHoldEntry table into the typed row, table and data set classes
' nested in clsDbTransactionHoldEntry, always selecting the same fixed column list. Each reader
' builds its SQL text in the same order: the column list, then an optional WHERE clause made from
' the caller's SqlParameter names, then an optional ORDER BY that must first pass CheckedOrderBy.
' A SqlDataAdapter then fills a new result object. Every method runs on the connection and
' transaction the caller passes in and never commits or rolls back. Failures other than a thread
' abort reach the caller as an ApplicationException that wraps the original error.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTransactionHoldEntry

    ''' Accepts only column names with optional ASC/DESC, separated by commas
    Private Shared Function CheckedOrderBy(ByVal strOrderBy As String) As String
        ' Each item is one name, optionally in brackets, with at most one dot-qualified part such
        ' as [t].[ID], and optionally whitespace then ASC or DESC. \w allows only letters, digits
        ' and underscore, so spaces inside brackets, function calls, expressions and semicolons
        ' are refused.
        Const strItem As String = "\[?\w+\]?(\.\[?\w+\]?)?(\s+(ASC|DESC))?"
        ' The whole string must be items joined by commas with optional whitespace, matched
        ' case-insensitively. For example "StoreID desc, [ID]" passes, while "StoreID DESC;" or an
        ' empty string fails because every item needs at least one word character. Nothing is
        ' tested first so Regex.IsMatch never receives a null input.
        If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*" & strItem & "\s*(,\s*" & strItem & "\s*)*$", RegexOptions.IgnoreCase) Then
            ' Callers build their SQL text inside their own Try blocks, so this ArgumentException
            ' reaches them wrapped in an ApplicationException rather than as is.
            Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
        End If
        ' The text is returned unchanged, so the caller's casing and spacing reach the ORDER BY
        ' exactly as written.
        Return strOrderBy
    End Function

    '''Returns a data row object by passing a record
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbTransactionHoldEntry.clsDrTransactionHoldEntry

        ' Stays Nothing when no row matches, so callers must test for Nothing before using the
        ' result.
        GetDataRowLike = Nothing

        Try
            Dim strCommand As String

            ' Holds one condition per parameter. The conditions are joined with AND, so a row must
            ' satisfy every one of them.
            Dim asWhereColumn As New List(Of String)
            strCommand = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

            ' A parameter's name doubles as its column name, so every name must match a real
            ' column of TransactionHoldEntry or the server rejects the query.
            For Each spParam As SqlParameter In aspParams
                ' A name without the leading '@' throws here, before any SQL is sent. The handler
                ' below rewraps it as an ApplicationException.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' String values use LIKE so callers can put % or _ wildcards in the value. For
                    ' example @Description = "Gift%" becomes [Description] LIKE @Description.
                    ' Values of any other type, including DBNull, use =.
                    If TypeOf spParam.Value Is String Then
                        ' Trim("@") strips '@' from both ends, so "@ItemID" gives the bracketed
                        ' column [ItemID].
                        asWhereColumn.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
                    Else
                        asWhereColumn.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
                    End If
                End If
            Next


            ' With no parameters no WHERE is added, and the query covers the whole table.
            If asWhereColumn.Count > 0 Then
                strCommand &= " WHERE " & Join(asWhereColumn.ToArray, " AND ")
            End If

            ' The command joins the caller's transaction. When a transaction is given it must
            ' belong to scConnection.
            Using iFindDataRow As New SqlCommand(strCommand, scConnection, stTransaction)
                ' The same parameter objects whose names built the WHERE text are bound here, so
                ' every placeholder in the text has a matching value.
                iFindDataRow.Parameters.AddRange(aspParams)

                Using adDataAdapter As New SqlDataAdapter(iFindDataRow)
                    ' Filling the typed table lets its columns receive the selected values by
                    ' name.
                    Using dt As New clsDtTransactionHoldEntry
                        adDataAdapter.Fill(dt)
                        ' Only the first row is kept. With several matches, which row comes first
                        ' is not fixed, because this query has no ORDER BY.
                        If dt.Rows.Count > 0 Then GetDataRowLike = dt.Rows(0)
                    End Using
                End Using
            End Using
        Catch err As System.Threading.ThreadAbortException
            ' Rethrown unchanged so the general handler below does not wrap a thread abort in an
            ' ApplicationException.
            Throw
        Catch err As Exception
            ' Every other failure, including the '@' check above and SQL errors from the server,
            ' is wrapped with the table name, and the original exception is kept as
            ' InnerException.
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataRow: Error retrieving data from table ""TransactionHoldEntry"": " & err.Message, err)
        End Try

    End Function

    '''Returns a data row object by passing ID
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDbTransactionHoldEntry.clsDrTransactionHoldEntry

        ' Nothing means no row has this ID.
        GetDataRow = Nothing

        Try
            ' The ID travels as the @ID parameter rather than as text joined into the statement.
            Dim strCommand As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry] WHERE [ID] = @ID"

            Using iFindDataRow As New SqlCommand(strCommand, scConnection, stTransaction)
                ' AddWithValue infers an int parameter from the Integer argument.
                iFindDataRow.Parameters.AddWithValue("@ID", intID)

                Using adDataAdapter As New SqlDataAdapter(iFindDataRow)
                    Using dt As New clsDtTransactionHoldEntry
                        adDataAdapter.Fill(dt)
                        ' Returns the first row read. If ID is unique in the table, at most one
                        ' row can match.
                        If dt.Rows.Count > 0 Then GetDataRow = dt.Rows(0)
                    End Using
                End Using
            End Using
        Catch err As System.Threading.ThreadAbortException
            Throw
        Catch err As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataRow: Error retrieving data from table ""TransactionHoldEntry"": " & err.Message, err)
        End Try

    End Function

    '''Returns a data table object  Without qualifiers
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbTransactionHoldEntry.clsDtTransactionHoldEntry

        Try
            ' There is no WHERE or ORDER BY, so every row of the table is read in whatever order
            ' the server returns them.
            Dim strCommand As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

            Using iFindDataTable As New SqlCommand(strCommand, scConnection, stTransaction)
                Using adDataAdapter As New SqlDataAdapter(iFindDataTable)
                    ' The result is assigned before Fill, so on success an empty table, not
                    ' Nothing, signals that no rows exist.
                    GetDataTable = New clsDtTransactionHoldEntry
                    ' If scConnection is closed, Fill opens it for the read and closes it again.
                    ' An already open connection is left open.
                    adDataAdapter.Fill(GetDataTable)
                End Using
            End Using
        Catch err As System.Threading.ThreadAbortException
            Throw
        Catch err As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & err.Message, err)
        End Try

    End Function
    ''' <summary>
    ''' Reads the whole table sorted by strOrderBy, which CheckedOrderBy must accept before any SQL
    ''' runs.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbTransactionHoldEntry.clsDtTransactionHoldEntry

        Try
            ' CheckedOrderBy runs while the string is built, so a rejected clause or Nothing
            ' throws before the command exists and is reported through the handler below.
            Dim strCommand As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry] ORDER BY " & CheckedOrderBy(strOrderBy)

            Using iFindDataTable As New SqlCommand(strCommand, scConnection, stTransaction)
                Using adDataAdapter As New SqlDataAdapter(iFindDataTable)
                    ' The result is created only after the command and adapter exist, so a failure
                    ' before Fill leaves the caller with the exception and no table.
                    GetDataTableSort = New clsDtTransactionHoldEntry
                    adDataAdapter.Fill(GetDataTableSort)
                End Using
            End Using
        Catch err As System.Threading.ThreadAbortException
            Throw
        Catch err As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & err.Message, err)
        End Try

    End Function


    '''Returns a data table object With qualifiers
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbTransactionHoldEntry.clsDtTransactionHoldEntry

        Try
            Dim strCommand As String

            Dim asWhereColumn As New List(Of String)
            strCommand = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

            ' Unlike the Like variants, each parameter here becomes an equality test whatever its
            ' value type. A String value is matched exactly, and % has no wildcard meaning.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' The throw ends the loop at the first bad name, so the conditions below are
                    ' only ever built from names that start with '@'.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                asWhereColumn.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
            Next


            ' With no parameters this returns the same rows as the overload without them.
            If asWhereColumn.Count > 0 Then
                strCommand &= " WHERE " & Join(asWhereColumn.ToArray, " AND ")
            End If

            Using iFindDataTable As New SqlCommand(strCommand, scConnection, stTransaction)
                ' Binding the caller's parameter objects supplies the values for the placeholders
                ' written into the WHERE text above.
                iFindDataTable.Parameters.AddRange(aspParams)

                Using adDataAdapter As New SqlDataAdapter(iFindDataTable)
                    GetDataTable = New clsDtTransactionHoldEntry
                    ' An empty table is returned when nothing matches.
                    adDataAdapter.Fill(GetDataTable)
                End Using
            End Using
        Catch err As System.Threading.ThreadAbortException
            Throw
        Catch err As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & err.Message, err)
        End Try

    End Function
    ''' <summary>
    ''' Performs the same equality-filtered query as GetDataTable with parameters, then adds a
    ''' checked ORDER BY.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbTransactionHoldEntry.clsDtTransactionHoldEntry

        Try
            Dim strCommand As String

            Dim asWhereColumn As New List(Of String)
            strCommand = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                asWhereColumn.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
            Next


            If asWhereColumn.Count > 0 Then
                ' For example, @StoreID = 3 and @TransactionHoldID = 7 produce WHERE [StoreID] =
                ' @StoreID AND [TransactionHoldID] = @TransactionHoldID.
                strCommand &= " WHERE " & Join(asWhereColumn.ToArray, " AND ")
            End If

            ' ORDER BY must follow WHERE in SQL, so it is appended only after the conditions.
            ' Checking it here means a bad clause fails before the database is queried.
            strCommand &= " ORDER BY " & CheckedOrderBy(strOrderBy)


            Using iFindDataTable As New SqlCommand(strCommand, scConnection, stTransaction)
                ' Parameters are added after the full text is complete. The server matches them to
                ' placeholders by name, not by position.
                iFindDataTable.Parameters.AddRange(aspParams)

                Using adDataAdapter As New SqlDataAdapter(iFindDataTable)
                    GetDataTableSort = New clsDtTransactionHoldEntry
                    adDataAdapter.Fill(GetDataTableSort)
                End Using
            End Using
        Catch err As System.Threading.ThreadAbortException
            Throw
        Catch err As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & err.Message, err)
        End Try

    End Function
    ''' <summary>
    ''' Returns every matching row rather than only the first, as GetDataRowLike does, using the
    ''' same LIKE-for-strings rule.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbTransactionHoldEntry.clsDtTransactionHoldEntry

        Try
            Dim strCommand As String

            Dim asWhereColumn As New List(Of String)
            strCommand = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' For example @SerialNumber1 = "AB%" and @StoreID = 3 give WHERE
                    ' [SerialNumber1] LIKE @SerialNumber1 AND [StoreID] = @StoreID.
                    If TypeOf spParam.Value Is String Then
                        asWhereColumn.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
                    Else
                        asWhereColumn.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
                    End If
                End If
            Next


            If asWhereColumn.Count > 0 Then
                strCommand &= " WHERE " & Join(asWhereColumn.ToArray, " AND ")
            End If

            Using iFindDataTable As New SqlCommand(strCommand, scConnection, stTransaction)
                iFindDataTable.Parameters.AddRange(aspParams)

                Using adDataAdapter As New SqlDataAdapter(iFindDataTable)
                    ' An empty table is returned when nothing matches.
                    GetDataTableLike = New clsDtTransactionHoldEntry
                    adDataAdapter.Fill(GetDataTableLike)
                End Using
            End Using
        Catch err As System.Threading.ThreadAbortException
            Throw
        Catch err As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & err.Message, err)
        End Try

    End Function
    ''' <summary>
    ''' Combines the LIKE filtering of GetDataTableLike with a checked ORDER BY.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbTransactionHoldEntry.clsDtTransactionHoldEntry

        Try
            Dim strCommand As String

            Dim asWhereColumn As New List(Of String)
            strCommand = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' Only a String value switches the condition to LIKE. A numeric or date value
                    ' still gets =, even though the method name suggests pattern matching.
                    If TypeOf spParam.Value Is String Then
                        asWhereColumn.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
                    Else
                        asWhereColumn.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
                    End If
                End If
            Next


            If asWhereColumn.Count > 0 Then
                strCommand &= " WHERE " & Join(asWhereColumn.ToArray, " AND ")
            End If
            ' Appended after WHERE. With no parameters, the statement is the full select followed
            ' directly by ORDER BY.
            strCommand &= " ORDER BY " & CheckedOrderBy(strOrderBy)

            Using iFindDataTable As New SqlCommand(strCommand, scConnection, stTransaction)
                iFindDataTable.Parameters.AddRange(aspParams)

                Using adDataAdapter As New SqlDataAdapter(iFindDataTable)
                    GetDataTableLikeSort = New clsDtTransactionHoldEntry
                    adDataAdapter.Fill(GetDataTableLikeSort)
                End Using
            End Using
        Catch err As System.Threading.ThreadAbortException
            Throw
        Catch err As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & err.Message, err)
        End Try

    End Function
    ''' <summary>
    ''' Returns the rows with this ID as a table instead of a single row, so a missing ID yields an
    ''' empty table rather than Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDbTransactionHoldEntry.clsDtTransactionHoldEntry

        Try
            Dim strCommand As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry] WHERE [ID] = @ID"

            Using iFindDataTable As New SqlCommand(strCommand, scConnection, stTransaction)
                iFindDataTable.Parameters.AddWithValue("@ID", intID)

                Using adDataAdapter As New SqlDataAdapter(iFindDataTable)
                    GetDataTable = New clsDtTransactionHoldEntry
                    adDataAdapter.Fill(GetDataTable)
                End Using
            End Using
        Catch err As System.Threading.ThreadAbortException
            Throw
        Catch err As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & err.Message, err)
        End Try

    End Function
    ''' <summary>
    ''' Filters to one ID before sorting, so the ORDER BY only decides the order among rows that
    ''' share that ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDbTransactionHoldEntry.clsDtTransactionHoldEntry

        Try
            ' The fixed WHERE comes before the appended ORDER BY, keeping the clause order SQL
            ' requires.
            Dim strCommand As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry] WHERE [ID] = @ID ORDER BY " & CheckedOrderBy(strOrderBy)

            Using iFindDataTable As New SqlCommand(strCommand, scConnection, stTransaction)
                iFindDataTable.Parameters.AddWithValue("@ID", intID)

                Using adDataAdapter As New SqlDataAdapter(iFindDataTable)
                    GetDataTableSort = New clsDtTransactionHoldEntry
                    adDataAdapter.Fill(GetDataTableSort)
                End Using
            End Using
        Catch err As System.Threading.ThreadAbortException
            Throw
        Catch err As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & err.Message, err)
        End Try

    End Function

    ''' <summary>
    ''' Fills a typed data set instead of a bare table, with the whole table read unsorted.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsTransactionHoldEntry

        Try
            Dim strCommand As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

            Using iFindDataTable As New SqlCommand(strCommand, scConnection, stTransaction)
                Using adDataAdapter As New SqlDataAdapter(iFindDataTable)
                    GetDataSet = New clsDsTransactionHoldEntry
                    ' Fill with a source table name puts the rows into the data set's table of
                    ' that name, and creates that table if the data set has none by that name.
                    adDataAdapter.Fill(GetDataSet, "TransactionHoldEntry")
                End Using
            End Using
        Catch err As System.Threading.ThreadAbortException
            Throw
        Catch err As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & err.Message, err)
        End Try

    End Function

    ''' <summary>
    ''' Sorted form of GetDataSet, in which strOrderBy must pass CheckedOrderBy before the command
    ''' is created.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsTransactionHoldEntry

        Try
            Dim strCommand As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry] ORDER BY " & CheckedOrderBy(strOrderBy)

            Using iFindDataTable As New SqlCommand(strCommand, scConnection, stTransaction)
                Using adDataAdapter As New SqlDataAdapter(iFindDataTable)
                    GetDataSetSort = New clsDsTransactionHoldEntry
                    ' The rows go into the same "TransactionHoldEntry" table as in GetDataSet, so
                    ' code reading either result can find them under one name.
                    adDataAdapter.Fill(GetDataSetSort, "TransactionHoldEntry")
                End Using
            End Using
        Catch err As System.Threading.ThreadAbortException
            Throw
        Catch err As Exception
            ' Validation failures from CheckedOrderBy also arrive here and are wrapped like any
            ' database error.
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & err.Message, err)
        End Try

    End Function

End Class
