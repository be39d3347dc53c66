Option Strict On

Imports System.Data
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbItemDynamic

#Region " Select Procedures "

    ''' <summary>
    ''' Loads every ItemDynamic row into the data set table named "ItemDynamic", creating that table
    ''' on first use. The caller owns the connection. SqlDataAdapter.Fill opens a closed connection
    ''' and closes it afterwards, but leaves an already open one open. Repeated calls add rows to
    ''' the same table. Without a primary key on that table, the same record can appear more than
    ''' once; with a key, matching rows are refreshed.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection)
        ' Everything that builds, opens, runs or reads is inside this Try, so the caller gets one
        ' wrapped ApplicationException rather than a raw SqlException or
        ' InvalidOperationException.
        Try
            ' Every overload uses this column list in this order. When Fill creates the table, the
            ' columns appear in this order. An existing table is matched by column name, and
            ' columns missing from it are added.
            Const _SelectCommand As String = "SELECT [ID]," _
                                                & " [ItemID]," _
                                                & " [StoreID]," _
                                                & " [TaxID]," _
                                                & " [Quantity]," _
                                                & " [QuantityCommitted]," _
                                                & " [ReorderPoint]," _
                                                & " [RestockLevel]," _
                                                & " [LastReceived]," _
                                                & " [LastSold]," _
                                                & " [SnapShotQuantity]," _
                                                & " [SnapShotQuantityCommitted]," _
                                                & " [DeltaQuantity]," _
                                                & " [DeltaQuantityCommitted]," _
                                                & " [SnapShotTime]," _
                                                & " [DBTimeStamp]," _
                                                & " [SnapShotPrice]," _
                                                & " [SnapShotPriceA]," _
                                                & " [SnapShotPriceB]," _
                                                & " [SnapShotPriceC]," _
                                                & " [SnapShotSalePrice]," _
                                                & " [SnapShotSaleStartDate]," _
                                                & " [SnapShotSaleEndDate]," _
                                                & " [SnapShotCost]," _
                                                & " [SnapShotLastCost]," _
                                                & " [SnapShotReplacementCost]," _
                                                & " [SnapShotPriceLowerBound]," _
                                                & " [SnapShotPriceUpperBound]," _
                                                & " [SnapShotReorderPoint]," _
                                                & " [SnapShotRestockLevel]," _
                                                & " [SnapShotTaxID]," _
                                                & " [Price]," _
                                                & " [Cost]," _
                                                & " [PriceLevelA]," _
                                                & " [PriceLevelB]," _
                                                & " [PriceLevelC]," _
                                                & " [MSRP]," _
                                                & " [SalePrice]," _
                                                & " [SaleStartDate]," _
                                                & " [SaleEndDate]," _
                                                & " [LowerBound]," _
                                                & " [UpperBound]," _
                                                & " [BuydownPrice]," _
                                                & " [BuydownQuantity]," _
                                                & " [SyncGuid]" _
                                                & " FROM [ItemDynamic]"
            ' Using disposes the command and the adapter only; the connection stays with the
            ' caller.
            Using cmdCommand As New SqlCommand(_SelectCommand, scConnection)
                ' The adapter runs cmdCommand as its SelectCommand and has no insert, update or
                ' delete commands, so this block can only read. The count of rows added that
                ' da.Fill returns is not kept; read Tables("ItemDynamic").Rows afterwards to see
                ' what arrived.
                Using da As New SqlDataAdapter(cmdCommand)
                    ' All overloads fill the same table name, so callers read the results from
                    ' Tables("ItemDynamic") whichever overload ran.
                    da.Fill(dsDataSet, "ItemDynamic")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so the catch below does not turn it into an
            ' ApplicationException.
            Throw
        Catch ex As Exception
            ' Every other failure becomes an ApplicationException whose message starts with this
            ' prefix and the table name, with the original kept in InnerException. This includes
            ' the ApplicationExceptions thrown by the checks inside this Try.
            Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same as Fill, but sorted. strOrderBy is pasted into the SQL text because ORDER BY cannot
    ''' take a parameter, so it is screened first.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection)
        ' The sort screen sits inside this Try, so a rejected sort reaches the caller as
        ' "clsDbItemDynamic.Fill: Error retrieving data from table "ItemDynamic": Invalid sort
        ' expression: ...", with the screen's own exception as InnerException.
        Try
            ' Only column names, each optionally followed by ASC or DESC, separated by commas,
            ' pass. For example, "[Quantity] DESC, [ItemID]" is accepted, while
            ' "Price-1" or any text with quotes, parentheses or semicolons is rejected before the
            ' query is built. A Nothing value is not tested.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
                ' This is thrown inside the Try, so the caller gets it wrapped by the catch below,
                ' with this message after the table prefix.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            ' Dim rather than Const, because the sort text is only known at run time.
            Dim _SelectCommand As String = "SELECT [ID]," _
                                                & " [ItemID]," _
                                                & " [StoreID]," _
                                                & " [TaxID]," _
                                                & " [Quantity]," _
                                                & " [QuantityCommitted]," _
                                                & " [ReorderPoint]," _
                                                & " [RestockLevel]," _
                                                & " [LastReceived]," _
                                                & " [LastSold]," _
                                                & " [SnapShotQuantity]," _
                                                & " [SnapShotQuantityCommitted]," _
                                                & " [DeltaQuantity]," _
                                                & " [DeltaQuantityCommitted]," _
                                                & " [SnapShotTime]," _
                                                & " [DBTimeStamp]," _
                                                & " [SnapShotPrice]," _
                                                & " [SnapShotPriceA]," _
                                                & " [SnapShotPriceB]," _
                                                & " [SnapShotPriceC]," _
                                                & " [SnapShotSalePrice]," _
                                                & " [SnapShotSaleStartDate]," _
                                                & " [SnapShotSaleEndDate]," _
                                                & " [SnapShotCost]," _
                                                & " [SnapShotLastCost]," _
                                                & " [SnapShotReplacementCost]," _
                                                & " [SnapShotPriceLowerBound]," _
                                                & " [SnapShotPriceUpperBound]," _
                                                & " [SnapShotReorderPoint]," _
                                                & " [SnapShotRestockLevel]," _
                                                & " [SnapShotTaxID]," _
                                                & " [Price]," _
                                                & " [Cost]," _
                                                & " [PriceLevelA]," _
                                                & " [PriceLevelB]," _
                                                & " [PriceLevelC]," _
                                                & " [MSRP]," _
                                                & " [SalePrice]," _
                                                & " [SaleStartDate]," _
                                                & " [SaleEndDate]," _
                                                & " [LowerBound]," _
                                                & " [UpperBound]," _
                                                & " [BuydownPrice]," _
                                                & " [BuydownQuantity]," _
                                                & " [SyncGuid]" _
                                                & " FROM [ItemDynamic]" _
                                                & " ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)
            ' When strOrderBy is Nothing the screen is skipped and the text ends in ORDER BY
            ' (SELECT NULL). SQL Server accepts that as a sort that imposes no order, so the rows
            ' come back in whatever order the server picks, just as with Fill.
            Using cmdCommand As New SqlCommand(_SelectCommand, scConnection)
                ' As in Fill, only the select command is given to the adapter, and both are
                ' disposed at End Using while the caller's connection is left as it was.
                Using da As New SqlDataAdapter(cmdCommand)
                    ' If the table already holds rows, new rows are added after them, or merged
                    ' into them when a primary key matches. The ORDER BY therefore orders only the
                    ' rows this call adds.
                    da.Fill(dsDataSet, "ItemDynamic")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A bare Throw passes the abort on with its original stack trace instead of wrapping
            ' it like every other failure.
            Throw
        Catch ex As Exception
            ' The message names Fill even though FillSort ran. Every select method in this region
            ' uses this same prefix, so the InnerException and its stack trace are what show which
            ' method failed.
            Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Filters by equality on each parameter. The column is taken from the parameter name, so each
    ''' name must be "@" followed by an ItemDynamic column. Several parameters are joined with AND,
    ''' and an empty list adds no WHERE and loads every row.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)
        ' Here the SQL text depends on the arguments, so it is built in stages: the fixed column
        ' list, then one clause per parameter, then the WHERE joining them.
        Try
            ' Holds the column list at first, and gains a WHERE only when at least one parameter
            ' is given.
            Dim strSelect As String
            Dim aspParam As SqlParameter
            ' Gets one clause per parameter, in argument order. Order changes only the SQL text,
            ' because the clauses are ANDed and the rows matched are the same either way.
            Dim lstWhereClauses As New List(Of String)
            ' The column list is the same as in the fixed-query overloads, so rows loaded by
            ' different overloads land in the same DataTable columns.
            strSelect = "SELECT [ID]," _
                            & " [ItemID]," _
                            & " [StoreID]," _
                            & " [TaxID]," _
                            & " [Quantity]," _
                            & " [QuantityCommitted]," _
                            & " [ReorderPoint]," _
                            & " [RestockLevel]," _
                            & " [LastReceived]," _
                            & " [LastSold]," _
                            & " [SnapShotQuantity]," _
                            & " [SnapShotQuantityCommitted]," _
                            & " [DeltaQuantity]," _
                            & " [DeltaQuantityCommitted]," _
                            & " [SnapShotTime]," _
                            & " [DBTimeStamp]," _
                            & " [SnapShotPrice]," _
                            & " [SnapShotPriceA]," _
                            & " [SnapShotPriceB]," _
                            & " [SnapShotPriceC]," _
                            & " [SnapShotSalePrice]," _
                            & " [SnapShotSaleStartDate]," _
                            & " [SnapShotSaleEndDate]," _
                            & " [SnapShotCost]," _
                            & " [SnapShotLastCost]," _
                            & " [SnapShotReplacementCost]," _
                            & " [SnapShotPriceLowerBound]," _
                            & " [SnapShotPriceUpperBound]," _
                            & " [SnapShotReorderPoint]," _
                            & " [SnapShotRestockLevel]," _
                            & " [SnapShotTaxID]," _
                            & " [Price]," _
                            & " [Cost]," _
                            & " [PriceLevelA]," _
                            & " [PriceLevelB]," _
                            & " [PriceLevelC]," _
                            & " [MSRP]," _
                            & " [SalePrice]," _
                            & " [SaleStartDate]," _
                            & " [SaleEndDate]," _
                            & " [LowerBound]," _
                            & " [UpperBound]," _
                            & " [BuydownPrice]," _
                            & " [BuydownQuantity]," _
                            & " [SyncGuid]" _
                            & " FROM [ItemDynamic]"
            ' Passing Nothing as the whole array, rather than no arguments, fails here. A Nothing
            ' element fails on its name. Both reach the caller wrapped as ApplicationException.
            For Each aspParam In aspParams
                ' The "@" is required because one name serves as both the column source and the
                ' placeholder in the SQL.
                If Not aspParam.ParameterName.StartsWith("@") Then
                    ' A name such as "StoreID" without the sign stops the whole call here, before
                    ' a command exists, so a partly built WHERE clause is never run.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                Else
                    ' Trim removes "@" from both ends of the name, so "@StoreID" gives "[StoreID]
                    ' = @StoreID". Only the name is put into the SQL text; the value is sent as a
                    ' parameter. A DBNull value gives "= NULL", which matches no row under SQL
                    ' Server's default ANSI_NULLS setting.
                    lstWhereClauses.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                End If
            Next
            ' Fill(ds, conn) with no filter arguments binds to the parameterless overload, because
            ' Visual Basic prefers a method that needs no ParamArray expansion. This method
            ' therefore sees an empty list only when an empty array is passed explicitly.
            If lstWhereClauses.Count > 0 Then
                ' Every parameter narrows the result. For example, "@StoreID" and "@ItemID" give
                ' "[StoreID] = @StoreID AND [ItemID] = @ItemID".
                strSelect &= " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If
            ' No transaction is set on this command. If scConnection has a pending local
            ' transaction, SqlClient refuses to run it; use the overloads that take a
            ' SqlTransaction.
            Using cmdCommand As New SqlCommand(strSelect, scConnection)
                ' The caller's SqlParameter objects are attached to this command as they are, so
                ' their names must match the placeholders built above.
                cmdCommand.Parameters.AddRange(aspParams)
                ' A SqlParameter can belong to only one SqlParameterCollection. If the caller's
                ' objects are already held by another command, the AddRange above throws
                ' ArgumentException, which reaches the caller wrapped.
                Using da As New SqlDataAdapter(cmdCommand)
                    ' A parameter whose Value is Nothing is sent with no value, so SQL Server
                    ' reports it as not supplied and the fill fails. Sending NULL needs
                    ' DBNull.Value, which then meets the "= NULL" behaviour described above.
                    da.Fill(dsDataSet, "ItemDynamic")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' The abort is passed on untouched, as in every overload.
            Throw
        Catch ex As Exception
            ' Server errors end here too. For example, "@Colour" yields "[Colour] = @Colour",
            ' which fails with an invalid column name because ItemDynamic has no such column, and
            ' the caller sees that text after the prefix.
            Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' FillSort with equality filters. The sort text is checked after the WHERE clause is built but
    ''' before any command exists, so a rejected sort never reaches the server.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)
        ' The filtered SQL is built exactly as in the filtered Fill, then the sort is screened and
        ' appended. The loop runs first, so when both a name and the sort are bad, the name error
        ' is the one reported.
        Try
            ' Grows from the column list, to an optional WHERE, to an optional ORDER BY, in that
            ' fixed order.
            Dim strSelect As String
            Dim aspParam As SqlParameter
            Dim lstWhereClauses As New List(Of String)
            ' The columns are identical to every other overload, so sorted and unsorted loads fill
            ' the same columns.
            strSelect = "SELECT [ID]," _
                            & " [ItemID]," _
                            & " [StoreID]," _
                            & " [TaxID]," _
                            & " [Quantity]," _
                            & " [QuantityCommitted]," _
                            & " [ReorderPoint]," _
                            & " [RestockLevel]," _
                            & " [LastReceived]," _
                            & " [LastSold]," _
                            & " [SnapShotQuantity]," _
                            & " [SnapShotQuantityCommitted]," _
                            & " [DeltaQuantity]," _
                            & " [DeltaQuantityCommitted]," _
                            & " [SnapShotTime]," _
                            & " [DBTimeStamp]," _
                            & " [SnapShotPrice]," _
                            & " [SnapShotPriceA]," _
                            & " [SnapShotPriceB]," _
                            & " [SnapShotPriceC]," _
                            & " [SnapShotSalePrice]," _
                            & " [SnapShotSaleStartDate]," _
                            & " [SnapShotSaleEndDate]," _
                            & " [SnapShotCost]," _
                            & " [SnapShotLastCost]," _
                            & " [SnapShotReplacementCost]," _
                            & " [SnapShotPriceLowerBound]," _
                            & " [SnapShotPriceUpperBound]," _
                            & " [SnapShotReorderPoint]," _
                            & " [SnapShotRestockLevel]," _
                            & " [SnapShotTaxID]," _
                            & " [Price]," _
                            & " [Cost]," _
                            & " [PriceLevelA]," _
                            & " [PriceLevelB]," _
                            & " [PriceLevelC]," _
                            & " [MSRP]," _
                            & " [SalePrice]," _
                            & " [SaleStartDate]," _
                            & " [SaleEndDate]," _
                            & " [LowerBound]," _
                            & " [UpperBound]," _
                            & " [BuydownPrice]," _
                            & " [BuydownQuantity]," _
                            & " [SyncGuid]" _
                            & " FROM [ItemDynamic]"
            ' As in the filtered Fill, a Nothing array or element fails here. That is still before
            ' the sort is looked at.
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    ' Nothing has been sent to the server when this is thrown. The caller sees it
                    ' after the Fill prefix.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                Else
                    ' With "@StoreID" and "@ItemID" and the sort "[Quantity] DESC", the finished
                    ' text ends "WHERE [StoreID] = @StoreID AND [ItemID] = @ItemID ORDER BY
                    ' [Quantity] DESC".
                    lstWhereClauses.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                End If
            Next
            ' With no parameters there is no WHERE, so ORDER BY follows FROM directly and the
            ' whole table comes back sorted.
            If lstWhereClauses.Count > 0 Then
                ' Uses Strings.Join from the Visual Basic runtime. A single clause comes out
                ' unchanged, with no " AND ".
                strSelect &= " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If
            ' This is the same sort screen as in the unfiltered FillSort. Its exception is wrapped
            ' by the catch below.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
                ' The WHERE text already exists, but no command has been created yet, so the
                ' caller's connection is never touched when the sort is rejected.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            ' ORDER BY must follow the WHERE clause, so it is appended last.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSelect &= " ORDER BY " & strOrderBy
            ' A Nothing sort skips the screen and adds no ORDER BY here, whereas the unfiltered
            ' FillSort appends ORDER BY (SELECT NULL). Either way the server chooses the row
            ' order.
            Using cmdCommand As New SqlCommand(strSelect, scConnection)
                ' The same objects that produced the WHERE text are attached, so every placeholder
                ' has a matching parameter. The sort text is plain SQL and binds to none of them.
                cmdCommand.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(cmdCommand)
                    ' Rows go to Tables("ItemDynamic"), as with every overload, so mixing this
                    ' call with others on one DataSet gathers all results in one table.
                    da.Fill(dsDataSet, "ItemDynamic")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' The abort keeps its own type and stack.
            Throw
        Catch ex As Exception
            ' Both the name check and the sort screen produce ApplicationExceptions that arrive
            ' here and are wrapped once more. The text the caller reads is therefore the prefix
            ' followed by the inner message.
            Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Like the filtered Fill, except that String values are matched with LIKE and all other values
    ''' with "=". An empty parameter list loads every row.
    ''' </summary>
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)
        ' FillLike has only this overload, so FillLike(ds, conn) with no filters reaches it with
        ' an empty array and loads every row. With Fill, the same call would bind to the
        ' parameterless overload instead.
        Try
            ' Built in the same stages as the filtered Fill. Only the operator chosen per
            ' parameter differs.
            Dim strSelect As String
            Dim aspParam As SqlParameter
            Dim lstWhereClauses As New List(Of String)
            ' Same column list and order as the other overloads.
            strSelect = "SELECT [ID]," _
                            & " [ItemID]," _
                            & " [StoreID]," _
                            & " [TaxID]," _
                            & " [Quantity]," _
                            & " [QuantityCommitted]," _
                            & " [ReorderPoint]," _
                            & " [RestockLevel]," _
                            & " [LastReceived]," _
                            & " [LastSold]," _
                            & " [SnapShotQuantity]," _
                            & " [SnapShotQuantityCommitted]," _
                            & " [DeltaQuantity]," _
                            & " [DeltaQuantityCommitted]," _
                            & " [SnapShotTime]," _
                            & " [DBTimeStamp]," _
                            & " [SnapShotPrice]," _
                            & " [SnapShotPriceA]," _
                            & " [SnapShotPriceB]," _
                            & " [SnapShotPriceC]," _
                            & " [SnapShotSalePrice]," _
                            & " [SnapShotSaleStartDate]," _
                            & " [SnapShotSaleEndDate]," _
                            & " [SnapShotCost]," _
                            & " [SnapShotLastCost]," _
                            & " [SnapShotReplacementCost]," _
                            & " [SnapShotPriceLowerBound]," _
                            & " [SnapShotPriceUpperBound]," _
                            & " [SnapShotReorderPoint]," _
                            & " [SnapShotRestockLevel]," _
                            & " [SnapShotTaxID]," _
                            & " [Price]," _
                            & " [Cost]," _
                            & " [PriceLevelA]," _
                            & " [PriceLevelB]," _
                            & " [PriceLevelC]," _
                            & " [MSRP]," _
                            & " [SalePrice]," _
                            & " [SaleStartDate]," _
                            & " [SaleEndDate]," _
                            & " [LowerBound]," _
                            & " [UpperBound]," _
                            & " [BuydownPrice]," _
                            & " [BuydownQuantity]," _
                            & " [SyncGuid]" _
                            & " FROM [ItemDynamic]"
            ' Each parameter's operator is chosen from the runtime type of its Value, not from the
            ' column's type or the parameter's SqlDbType.
            For Each aspParam In aspParams
                ' The name is checked before the type test, so a bad name fails even when its
                ' value is a String.
                If Not aspParam.ParameterName.StartsWith("@") Then
                    ' Thrown before any clause for a later parameter is built. One bad name aborts
                    ' the whole call.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                ElseIf TypeOf (aspParam.Value) Is String Then
                    ' LIKE adds no wildcards; the caller writes them into the value. "ABC%"
                    ' matches anything starting with ABC. "%" and "_" in the value always act as
                    ' wildcards, so a literal underscore must be written as "[_]".
                    lstWhereClauses.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
                Else
                    ' A non-string value is compared exactly, just as in the filtered Fill.
                    lstWhereClauses.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                End If
            Next
            ' LIKE and "=" clauses are mixed freely. A String "12%" for "@ItemID" and an Integer 3
            ' for "@StoreID" give "[ItemID] LIKE @ItemID AND [StoreID] = @StoreID".
            If lstWhereClauses.Count > 0 Then
                ' Every filter must hold. This method offers no OR between parameters.
                strSelect &= " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If
            ' No transaction is set, so this cannot run on a connection with a pending local
            ' transaction; FillLike has no transaction overload.
            Using cmdCommand As New SqlCommand(strSelect, scConnection)
                ' The values travel as parameters, so wildcard characters in a String value reach
                ' LIKE as pattern text, not as SQL.
                cmdCommand.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(cmdCommand)
                    ' Rows found by LIKE are added to the same table as rows from every other
                    ' overload.
                    da.Fill(dsDataSet, "ItemDynamic")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' The abort is rethrown as is.
            Throw
        Catch ex As Exception
            ' The prefix still reads Fill for this method, so the InnerException tells which
            ' search failed.
            Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' FillLike with a sort. The filters are built as in FillLike and the sort is screened as in
    ''' FillSort.
    ''' </summary>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)
        ' The work goes filters, then sort screen, then ORDER BY, then command, so the first
        ' problem found in that sequence is the one reported.
        Try
            ' Becomes column list, optional WHERE, optional ORDER BY.
            Dim strSelect As String
            Dim aspParam As SqlParameter
            Dim lstWhereClauses As New List(Of String)
            ' Same columns as every overload, so results mix cleanly with other loads into the
            ' same table.
            strSelect = "SELECT [ID]," _
                            & " [ItemID]," _
                            & " [StoreID]," _
                            & " [TaxID]," _
                            & " [Quantity]," _
                            & " [QuantityCommitted]," _
                            & " [ReorderPoint]," _
                            & " [RestockLevel]," _
                            & " [LastReceived]," _
                            & " [LastSold]," _
                            & " [SnapShotQuantity]," _
                            & " [SnapShotQuantityCommitted]," _
                            & " [DeltaQuantity]," _
                            & " [DeltaQuantityCommitted]," _
                            & " [SnapShotTime]," _
                            & " [DBTimeStamp]," _
                            & " [SnapShotPrice]," _
                            & " [SnapShotPriceA]," _
                            & " [SnapShotPriceB]," _
                            & " [SnapShotPriceC]," _
                            & " [SnapShotSalePrice]," _
                            & " [SnapShotSaleStartDate]," _
                            & " [SnapShotSaleEndDate]," _
                            & " [SnapShotCost]," _
                            & " [SnapShotLastCost]," _
                            & " [SnapShotReplacementCost]," _
                            & " [SnapShotPriceLowerBound]," _
                            & " [SnapShotPriceUpperBound]," _
                            & " [SnapShotReorderPoint]," _
                            & " [SnapShotRestockLevel]," _
                            & " [SnapShotTaxID]," _
                            & " [Price]," _
                            & " [Cost]," _
                            & " [PriceLevelA]," _
                            & " [PriceLevelB]," _
                            & " [PriceLevelC]," _
                            & " [MSRP]," _
                            & " [SalePrice]," _
                            & " [SaleStartDate]," _
                            & " [SaleEndDate]," _
                            & " [LowerBound]," _
                            & " [UpperBound]," _
                            & " [BuydownPrice]," _
                            & " [BuydownQuantity]," _
                            & " [SyncGuid]" _
                            & " FROM [ItemDynamic]"
            ' Both the name and the value type of each parameter decide its clause, as in
            ' FillLike.
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    ' A bad name is reported before the sort is ever checked.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                ElseIf TypeOf (aspParam.Value) Is String Then
                    ' Only a real String switches to LIKE. A Value of Nothing or DBNull is not a
                    ' String, so it falls to "=".
                    lstWhereClauses.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
                Else
                    ' Numbers, dates, Guids and Chars land here and are matched exactly, even
                    ' against text columns.
                    lstWhereClauses.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                End If
            Next
            ' With no parameters the WHERE is left out, and any sort applies to the whole table.
            If lstWhereClauses.Count > 0 Then
                ' A String filter with the sort "[Quantity] DESC" gives text ending "WHERE
                ' [ItemID] LIKE @ItemID ORDER BY [Quantity] DESC".
                strSelect &= " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If
            ' This is the same sort screen as in FillSort. It runs before the command is created.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
                ' No connection work has started when this throws. A closed connection stays
                ' closed and an open one stays open.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            ' Appended after the WHERE clause, as SQL requires.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSelect &= " ORDER BY " & strOrderBy
            ' As in the filtered FillSort, a Nothing sort appends no ORDER BY.
            Using cmdCommand As New SqlCommand(strSelect, scConnection)
                ' The parameters bound here are the ones whose names and types shaped the WHERE
                ' text just above.
                cmdCommand.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(cmdCommand)
                    ' Sorted rows are added after or merged into any rows already in the table.
                    da.Fill(dsDataSet, "ItemDynamic")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' The abort passes through unwrapped.
            Throw
        Catch ex As Exception
            ' Sort and name errors alike arrive here and are wrapped once more under the Fill
            ' prefix.
            Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the records whose [ID] equals intID. An ID with no record adds no rows and raises no
    ''' error.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal intID As Integer)
        ' The query here is fixed with a single placeholder, so the text is a Const and only the
        ' @ID value changes between calls.
        Try
            ' The WHERE on [ID] is part of the constant, so no caller text ever becomes SQL in
            ' this overload.
            Const _SelectCommand As String = "SELECT [ID]," _
                                                & " [ItemID]," _
                                                & " [StoreID]," _
                                                & " [TaxID]," _
                                                & " [Quantity]," _
                                                & " [QuantityCommitted]," _
                                                & " [ReorderPoint]," _
                                                & " [RestockLevel]," _
                                                & " [LastReceived]," _
                                                & " [LastSold]," _
                                                & " [SnapShotQuantity]," _
                                                & " [SnapShotQuantityCommitted]," _
                                                & " [DeltaQuantity]," _
                                                & " [DeltaQuantityCommitted]," _
                                                & " [SnapShotTime]," _
                                                & " [DBTimeStamp]," _
                                                & " [SnapShotPrice]," _
                                                & " [SnapShotPriceA]," _
                                                & " [SnapShotPriceB]," _
                                                & " [SnapShotPriceC]," _
                                                & " [SnapShotSalePrice]," _
                                                & " [SnapShotSaleStartDate]," _
                                                & " [SnapShotSaleEndDate]," _
                                                & " [SnapShotCost]," _
                                                & " [SnapShotLastCost]," _
                                                & " [SnapShotReplacementCost]," _
                                                & " [SnapShotPriceLowerBound]," _
                                                & " [SnapShotPriceUpperBound]," _
                                                & " [SnapShotReorderPoint]," _
                                                & " [SnapShotRestockLevel]," _
                                                & " [SnapShotTaxID]," _
                                                & " [Price]," _
                                                & " [Cost]," _
                                                & " [PriceLevelA]," _
                                                & " [PriceLevelB]," _
                                                & " [PriceLevelC]," _
                                                & " [MSRP]," _
                                                & " [SalePrice]," _
                                                & " [SaleStartDate]," _
                                                & " [SaleEndDate]," _
                                                & " [LowerBound]," _
                                                & " [UpperBound]," _
                                                & " [BuydownPrice]," _
                                                & " [BuydownQuantity]," _
                                                & " [SyncGuid]" _
                                                & " FROM [ItemDynamic]" _
                                                & " WHERE [ID] = @ID"
            ' Any Integer, including 0 or a negative value, is sent as it is; nothing is rejected
            ' before the query runs.
            Using cmdCommand As New SqlCommand(_SelectCommand, scConnection)
                ' AddWithValue infers SqlDbType.Int from the Integer argument.
                cmdCommand.Parameters.AddWithValue("@ID", intID)
                ' Every row whose [ID] equals intID is added; the code does not stop after one.
                Using da As New SqlDataAdapter(cmdCommand)
                    ' Calling this repeatedly with different IDs gathers the matching rows of all
                    ' calls in the same table.
                    da.Fill(dsDataSet, "ItemDynamic")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' The abort keeps its type and stack.
            Throw
        Catch ex As Exception
            ' Connection failures, timeouts and server errors all surface here with this prefix.
            Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the records with [ID] = intID in the given order. The sort text is screened before the
    ''' SQL is built, as in the other FillSort overloads.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer)
        ' The ID lookup is the same as in the Integer Fill, but the sort screen runs first.
        Try
            ' The sort is checked before any SQL is built, because it is pasted straight into the
            ' text.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
                ' Wrapped by the catch below, so the caller reads it after the Fill prefix.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            ' With strOrderBy Nothing the text ends "WHERE [ID] = @ID ORDER BY (SELECT NULL)";
            ' with "[ItemID]" it ends "WHERE [ID] = @ID ORDER BY [ItemID]". The sort only matters
            ' when several rows share the ID.
            Dim _SelectCommand As String = "SELECT [ID]," _
                                                & " [ItemID]," _
                                                & " [StoreID]," _
                                                & " [TaxID]," _
                                                & " [Quantity]," _
                                                & " [QuantityCommitted]," _
                                                & " [ReorderPoint]," _
                                                & " [RestockLevel]," _
                                                & " [LastReceived]," _
                                                & " [LastSold]," _
                                                & " [SnapShotQuantity]," _
                                                & " [SnapShotQuantityCommitted]," _
                                                & " [DeltaQuantity]," _
                                                & " [DeltaQuantityCommitted]," _
                                                & " [SnapShotTime]," _
                                                & " [DBTimeStamp]," _
                                                & " [SnapShotPrice]," _
                                                & " [SnapShotPriceA]," _
                                                & " [SnapShotPriceB]," _
                                                & " [SnapShotPriceC]," _
                                                & " [SnapShotSalePrice]," _
                                                & " [SnapShotSaleStartDate]," _
                                                & " [SnapShotSaleEndDate]," _
                                                & " [SnapShotCost]," _
                                                & " [SnapShotLastCost]," _
                                                & " [SnapShotReplacementCost]," _
                                                & " [SnapShotPriceLowerBound]," _
                                                & " [SnapShotPriceUpperBound]," _
                                                & " [SnapShotReorderPoint]," _
                                                & " [SnapShotRestockLevel]," _
                                                & " [SnapShotTaxID]," _
                                                & " [Price]," _
                                                & " [Cost]," _
                                                & " [PriceLevelA]," _
                                                & " [PriceLevelB]," _
                                                & " [PriceLevelC]," _
                                                & " [MSRP]," _
                                                & " [SalePrice]," _
                                                & " [SaleStartDate]," _
                                                & " [SaleEndDate]," _
                                                & " [LowerBound]," _
                                                & " [UpperBound]," _
                                                & " [BuydownPrice]," _
                                                & " [BuydownQuantity]," _
                                                & " [SyncGuid]" _
                                                & " FROM [ItemDynamic]" _
                                                & " WHERE [ID] = @ID" _
                                                & " ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)
            ' The ID is bound as a parameter, while the sort is already fixed in the text.
            Using cmdCommand As New SqlCommand(_SelectCommand, scConnection)
                ' AddWithValue gives @ID the Int type, as in the unsorted ID overload.
                cmdCommand.Parameters.AddWithValue("@ID", intID)
                Using da As New SqlDataAdapter(cmdCommand)
                    ' Results join any existing rows in Tables("ItemDynamic").
                    da.Fill(dsDataSet, "ItemDynamic")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' The abort is not wrapped.
            Throw
        Catch ex As Exception
            ' This ID overload reports failures under the same Fill prefix as all the others.
            Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads every ItemDynamic row inside stTransaction. The read runs in the same session, so it
    ''' sees changes that transaction has made but not yet committed. Because a transaction requires
    ''' an open connection, Fill leaves the connection open here.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)
        ' The query is the same as in the first Fill; only the command's transaction differs.
        Try
            ' The column list and order match the overloads without a transaction.
            Const _SelectCommand As String = "SELECT [ID]," _
                                                & " [ItemID]," _
                                                & " [StoreID]," _
                                                & " [TaxID]," _
                                                & " [Quantity]," _
                                                & " [QuantityCommitted]," _
                                                & " [ReorderPoint]," _
                                                & " [RestockLevel]," _
                                                & " [LastReceived]," _
                                                & " [LastSold]," _
                                                & " [SnapShotQuantity]," _
                                                & " [SnapShotQuantityCommitted]," _
                                                & " [DeltaQuantity]," _
                                                & " [DeltaQuantityCommitted]," _
                                                & " [SnapShotTime]," _
                                                & " [DBTimeStamp]," _
                                                & " [SnapShotPrice]," _
                                                & " [SnapShotPriceA]," _
                                                & " [SnapShotPriceB]," _
                                                & " [SnapShotPriceC]," _
                                                & " [SnapShotSalePrice]," _
                                                & " [SnapShotSaleStartDate]," _
                                                & " [SnapShotSaleEndDate]," _
                                                & " [SnapShotCost]," _
                                                & " [SnapShotLastCost]," _
                                                & " [SnapShotReplacementCost]," _
                                                & " [SnapShotPriceLowerBound]," _
                                                & " [SnapShotPriceUpperBound]," _
                                                & " [SnapShotReorderPoint]," _
                                                & " [SnapShotRestockLevel]," _
                                                & " [SnapShotTaxID]," _
                                                & " [Price]," _
                                                & " [Cost]," _
                                                & " [PriceLevelA]," _
                                                & " [PriceLevelB]," _
                                                & " [PriceLevelC]," _
                                                & " [MSRP]," _
                                                & " [SalePrice]," _
                                                & " [SaleStartDate]," _
                                                & " [SaleEndDate]," _
                                                & " [LowerBound]," _
                                                & " [UpperBound]," _
                                                & " [BuydownPrice]," _
                                                & " [BuydownQuantity]," _
                                                & " [SyncGuid]" _
                                                & " FROM [ItemDynamic]"
            ' The command must carry the transaction. If a connection has a pending local
            ' transaction, SqlClient throws InvalidOperationException for a command without it. A
            ' transaction from a different connection is rejected as well.
            Using cmdCommand As New SqlCommand(_SelectCommand, scConnection, stTransaction)
                ' If stTransaction is Nothing, the command above carries no transaction and this
                ' behaves like the plain Fill. It then fails only if the connection has a pending
                ' local transaction.
                Using da As New SqlDataAdapter(cmdCommand)
                    ' The rows may include changes stTransaction has not committed. If it is later
                    ' rolled back, the DataSet still holds those values until it is reloaded.
                    da.Fill(dsDataSet, "ItemDynamic")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' The abort is rethrown unchanged.
            Throw
        Catch ex As Exception
            ' A transaction that is already committed or rolled back, or that belongs to another
            ' connection, fails here and is wrapped.
            Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sorted load of every row inside stTransaction. The sort text is screened the same way as in
    ''' FillSort without a transaction.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)
        ' The sort is screened, then the fixed SQL plus sort is built, then it runs inside
        ' stTransaction.
        Try
            ' The screen is checked before any SQL is built, as in the other fixed-query FillSort
            ' overloads.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
                ' Thrown before the transaction is used, so a bad sort leaves stTransaction as it
                ' was.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            ' A Nothing sort becomes ORDER BY (SELECT NULL), matching the FillSort without a
            ' transaction.
            Dim _SelectCommand As String = "SELECT [ID]," _
                                                & " [ItemID]," _
                                                & " [StoreID]," _
                                                & " [TaxID]," _
                                                & " [Quantity]," _
                                                & " [QuantityCommitted]," _
                                                & " [ReorderPoint]," _
                                                & " [RestockLevel]," _
                                                & " [LastReceived]," _
                                                & " [LastSold]," _
                                                & " [SnapShotQuantity]," _
                                                & " [SnapShotQuantityCommitted]," _
                                                & " [DeltaQuantity]," _
                                                & " [DeltaQuantityCommitted]," _
                                                & " [SnapShotTime]," _
                                                & " [DBTimeStamp]," _
                                                & " [SnapShotPrice]," _
                                                & " [SnapShotPriceA]," _
                                                & " [SnapShotPriceB]," _
                                                & " [SnapShotPriceC]," _
                                                & " [SnapShotSalePrice]," _
                                                & " [SnapShotSaleStartDate]," _
                                                & " [SnapShotSaleEndDate]," _
                                                & " [SnapShotCost]," _
                                                & " [SnapShotLastCost]," _
                                                & " [SnapShotReplacementCost]," _
                                                & " [SnapShotPriceLowerBound]," _
                                                & " [SnapShotPriceUpperBound]," _
                                                & " [SnapShotReorderPoint]," _
                                                & " [SnapShotRestockLevel]," _
                                                & " [SnapShotTaxID]," _
                                                & " [Price]," _
                                                & " [Cost]," _
                                                & " [PriceLevelA]," _
                                                & " [PriceLevelB]," _
                                                & " [PriceLevelC]," _
                                                & " [MSRP]," _
                                                & " [SalePrice]," _
                                                & " [SaleStartDate]," _
                                                & " [SaleEndDate]," _
                                                & " [LowerBound]," _
                                                & " [UpperBound]," _
                                                & " [BuydownPrice]," _
                                                & " [BuydownQuantity]," _
                                                & " [SyncGuid]" _
                                                & " FROM [ItemDynamic]" _
                                                & " ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)
            ' The transaction is needed here for the same reason as in the unsorted transaction
            ' overload.
            Using cmdCommand As New SqlCommand(_SelectCommand, scConnection, stTransaction)
                ' Only the select command is set on this adapter, and the transaction goes with
                ' it.
                Using da As New SqlDataAdapter(cmdCommand)
                    ' Uncommitted changes of stTransaction appear in the sorted results too.
                    da.Fill(dsDataSet, "ItemDynamic")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' The abort passes through.
            Throw
        Catch ex As Exception
            ' Failures from the transaction or the server arrive here under the Fill prefix.
            Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Equality-filtered load inside stTransaction. Filter names follow the same "@" plus column
    ''' rule as the filtered Fill.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        ' The SQL is built exactly as in the filtered Fill; only the transaction handed to the
        ' command is new.
        Try
            ' Built from the column list plus an optional WHERE.
            Dim strSelect As String
            Dim aspParam As SqlParameter
            Dim lstWhereClauses As New List(Of String)
            ' Same columns and order as every overload.
            strSelect = "SELECT [ID]," _
                            & " [ItemID]," _
                            & " [StoreID]," _
                            & " [TaxID]," _
                            & " [Quantity]," _
                            & " [QuantityCommitted]," _
                            & " [ReorderPoint]," _
                            & " [RestockLevel]," _
                            & " [LastReceived]," _
                            & " [LastSold]," _
                            & " [SnapShotQuantity]," _
                            & " [SnapShotQuantityCommitted]," _
                            & " [DeltaQuantity]," _
                            & " [DeltaQuantityCommitted]," _
                            & " [SnapShotTime]," _
                            & " [DBTimeStamp]," _
                            & " [SnapShotPrice]," _
                            & " [SnapShotPriceA]," _
                            & " [SnapShotPriceB]," _
                            & " [SnapShotPriceC]," _
                            & " [SnapShotSalePrice]," _
                            & " [SnapShotSaleStartDate]," _
                            & " [SnapShotSaleEndDate]," _
                            & " [SnapShotCost]," _
                            & " [SnapShotLastCost]," _
                            & " [SnapShotReplacementCost]," _
                            & " [SnapShotPriceLowerBound]," _
                            & " [SnapShotPriceUpperBound]," _
                            & " [SnapShotReorderPoint]," _
                            & " [SnapShotRestockLevel]," _
                            & " [SnapShotTaxID]," _
                            & " [Price]," _
                            & " [Cost]," _
                            & " [PriceLevelA]," _
                            & " [PriceLevelB]," _
                            & " [PriceLevelC]," _
                            & " [MSRP]," _
                            & " [SalePrice]," _
                            & " [SaleStartDate]," _
                            & " [SaleEndDate]," _
                            & " [LowerBound]," _
                            & " [UpperBound]," _
                            & " [BuydownPrice]," _
                            & " [BuydownQuantity]," _
                            & " [SyncGuid]" _
                            & " FROM [ItemDynamic]"
            ' A Nothing array or element fails here and is wrapped, as in the filtered Fill.
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    ' Nothing is sent inside the transaction when a name is rejected.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                Else
                    ' "@ID" gives "[ID] = @ID", so this overload can also look up a single record
                    ' by ID inside a transaction.
                    lstWhereClauses.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                End If
            Next
            ' With no parameters every row is read within the transaction.
            If lstWhereClauses.Count > 0 Then
                ' Filters are ANDed exactly as in the other equality overloads.
                strSelect &= " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If
            ' The command carries stTransaction, so this also works on a connection with a pending
            ' local transaction.
            Using cmdCommand As New SqlCommand(strSelect, scConnection, stTransaction)
                ' The parameters are bound to a command that runs inside stTransaction, so the
                ' filter also sees that transaction's uncommitted rows.
                cmdCommand.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(cmdCommand)
                    ' Matching rows join whatever rows the table already holds.
                    da.Fill(dsDataSet, "ItemDynamic")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' The abort stays unwrapped.
            Throw
        Catch ex As Exception
            ' Errors from the command, the transaction or the server are wrapped here under the
            ' Fill prefix.
            Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Equality-filtered, sorted load inside stTransaction. Filters are built first, then the sort
    ''' is screened, then ORDER BY is appended after the WHERE clause.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        ' The most complete overload: equality filters, a screened sort and a transaction, applied
        ' in that order.
        Try
            ' Goes from column list, to optional WHERE, to optional ORDER BY.
            Dim strSelect As String
            Dim aspParam As SqlParameter
            Dim lstWhereClauses As New List(Of String)
            ' The column list is the same here, so every overload fills the same DataTable
            ' columns.
            strSelect = "SELECT [ID]," _
                            & " [ItemID]," _
                            & " [StoreID]," _
                            & " [TaxID]," _
                            & " [Quantity]," _
                            & " [QuantityCommitted]," _
                            & " [ReorderPoint]," _
                            & " [RestockLevel]," _
                            & " [LastReceived]," _
                            & " [LastSold]," _
                            & " [SnapShotQuantity]," _
                            & " [SnapShotQuantityCommitted]," _
                            & " [DeltaQuantity]," _
                            & " [DeltaQuantityCommitted]," _
                            & " [SnapShotTime]," _
                            & " [DBTimeStamp]," _
                            & " [SnapShotPrice]," _
                            & " [SnapShotPriceA]," _
                            & " [SnapShotPriceB]," _
                            & " [SnapShotPriceC]," _
                            & " [SnapShotSalePrice]," _
                            & " [SnapShotSaleStartDate]," _
                            & " [SnapShotSaleEndDate]," _
                            & " [SnapShotCost]," _
                            & " [SnapShotLastCost]," _
                            & " [SnapShotReplacementCost]," _
                            & " [SnapShotPriceLowerBound]," _
                            & " [SnapShotPriceUpperBound]," _
                            & " [SnapShotReorderPoint]," _
                            & " [SnapShotRestockLevel]," _
                            & " [SnapShotTaxID]," _
                            & " [Price]," _
                            & " [Cost]," _
                            & " [PriceLevelA]," _
                            & " [PriceLevelB]," _
                            & " [PriceLevelC]," _
                            & " [MSRP]," _
                            & " [SalePrice]," _
                            & " [SaleStartDate]," _
                            & " [SaleEndDate]," _
                            & " [LowerBound]," _
                            & " [UpperBound]," _
                            & " [BuydownPrice]," _
                            & " [BuydownQuantity]," _
                            & " [SyncGuid]" _
                            & " FROM [ItemDynamic]"
            ' Each parameter becomes one equality clause, or the whole call is stopped by a bad
            ' name.
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    ' A name error is raised before the sort is examined.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                Else
                    ' For example, "@StoreID" gives "[StoreID] = @StoreID".
                    lstWhereClauses.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                End If
            Next
            ' With no parameters the ORDER BY follows FROM directly.
            If lstWhereClauses.Count > 0 Then
                ' The clauses are joined with " AND ", so every filter must match.
                strSelect &= " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If
            ' This is the same sort screen as elsewhere. A rejected sort throws before the command
            ' is created inside the transaction.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
                ' This rejection happens before stTransaction is used at all.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            ' A Nothing sort adds no ORDER BY here, unlike the fixed-SQL FillSort overloads, which
            ' use (SELECT NULL).
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSelect &= " ORDER BY " & strOrderBy
            ' The transaction must belong to scConnection, or SqlClient rejects the command.
            Using cmdCommand As New SqlCommand(strSelect, scConnection, stTransaction)
                ' The parameters are bound to the transaction's command, so their values are read
                ' in the same session.
                cmdCommand.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(cmdCommand)
                    ' The sorted, filtered rows join any already present in Tables("ItemDynamic").
                    da.Fill(dsDataSet, "ItemDynamic")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' The abort is rethrown as it is.
            Throw
        Catch ex As Exception
            ' Name, sort, transaction and server errors are all wrapped here under the shared Fill
            ' prefix.
            Throw New ApplicationException("clsDbItemDynamic.Fill: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
        End Try
    End Sub

#End Region ' Select Procedures

End Class
