' Reads rows of the ItemDynamic table over a SqlConnection supplied by the caller and returns them
' either as a clsDtItemDynamic table or as a clsDsItemDynamic dataset. Each function builds one
' SELECT with the same fixed column list. It may add a WHERE clause, matching either a single ID
' or one condition per SqlParameter, and may add an ORDER BY taken from caller text. A
' SqlDataAdapter then fills a newly created result object. The functions share no state: each
' creates and disposes its own command and adapter, and the connection stays with the caller. Any
' failure other than a thread abort reaches the caller as an ApplicationException that wraps the
' original error.
Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbItemDynamic


    ''' <summary>
    ''' Gets data from the table.
    ''' </summary>
    ''' <returns>A clsDtItemDynamic containing records.</returns>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtItemDynamic

        ' Adds one condition per parameter, using LIKE for String values and = for all others,
        ' then sorts. For example, @StoreID holding Integer 3 and @ItemID holding String "12%"
        ' produce WHERE [StoreID] = @StoreID AND [ItemID] LIKE @ItemID, followed by the ORDER BY
        ' text.
        Try

            ' Gives the return variable a defined Nothing value before any work starts. Every
            ' failure below is rethrown, so a caller receives either a filled table or an
            ' exception, never this Nothing.
            GetDataTableLikeSort = Nothing

            ' The same column list appears in every function here, so adding or removing a column
            ' means editing each copy to keep the results alike.
            Dim strSql As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity]," _
                & " [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived]," _
                & " [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity]," _
                & " [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice]," _
                & " [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice]," _
                & " [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost]," _
                & " [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound]," _
                & " [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel]," _
                & " [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC]," _
                & " [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound]," _
                & " [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

            ' Collects one condition text per parameter; they are joined with AND further down.
            Dim lststrConditions As New List(Of String)

            ' If no parameters are passed, the ParamArray is empty and the loop does nothing, so
            ' no WHERE clause is added and every row is read. Passing Nothing explicitly instead
            ' makes For Each fail, and that error is wrapped below.
            For Each par As SqlParameter In aspParams
                ' The name serves twice: as the SQL placeholder, and, with the '@' removed, as the
                ' column name. A name such as "StoreID" without '@' is therefore rejected here
                ' instead of producing broken SQL.
                If par.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
                ' The test uses the value's runtime .NET type, not the column type. Nothing,
                ' DBNull, numbers, dates and Guids all take the = branch. No wildcards are added,
                ' so the caller must put % or _ into the string to get partial matches.
                If TypeOf par.Value Is String Then
                    ' Trim removes '@' from both ends, so "@ItemID" becomes the bracketed column
                    ' [ItemID] while the placeholder keeps its '@'.
                    lststrConditions.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & par.ParameterName)
                Else
                    lststrConditions.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] = " & par.ParameterName)
                End If
            Next

            ' Join with " AND " means every condition must hold. One condition gives "WHERE a";
            ' two give "WHERE a AND b".
            If lststrConditions.Count > 0 Then strSql &= " WHERE " & Join(lststrConditions.ToArray, " AND ")

            ' strOrderBy is appended as raw SQL text, so it must be a valid sort list such as
            ' "[StoreID], [ItemID] DESC". An empty string leaves a bare ORDER BY, which the server
            ' rejects, and that error is wrapped below.
            strSql &= " ORDER BY " & strOrderBy

            ' The Using blocks dispose the command and adapter even when Fill fails. The
            ' connection itself is not disposed and remains the caller's.
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' These are the same parameter objects whose names produced the conditions, so
                ' each placeholder is sure to have a value. A parameter object already held by
                ' another command's collection makes AddRange throw, so pass new objects for each
                ' call.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' The result object is created only after the SQL text is complete.
                    GetDataTableLikeSort = New clsDtItemDynamic
                    ' Fill opens the connection if it is closed and closes it again afterwards; an
                    ' already open connection is left open. When no row matches, the result is an
                    ' empty table, not Nothing.
                    sdaAdapter.Fill(GetDataTableLikeSort)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Rethrows a thread abort unchanged so it is not wrapped like other errors below.
            Throw
        Catch ex As Exception
            ' Wraps any other error, keeping the original as InnerException and its message after
            ' the prefix, so callers can still inspect the underlying SqlException.
            Throw New ApplicationException("clsDbItemDynamic.GetDataTable: Error retrieving data" _
                & " from table ""ItemDynamic"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Gets data from the table for a given ID.
    ''' </summary>
    ''' <param name="intID">The ID of the required entry.</param>
    ''' <returns>A clsDtItemDynamic containing records.</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtItemDynamic

        ' Reads the rows whose [ID] equals intID. If none match, an empty table is returned.
        Try

            ' Explicit Nothing result; reached by callers only through the exception paths below.
            GetDataTable = Nothing

            ' The ID filter is fixed in the text, and the only value is passed as the @ID
            ' parameter.
            Dim strSql As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity]," _
                & " [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived]," _
                & " [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity]," _
                & " [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice]," _
                & " [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice]," _
                & " [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost]," _
                & " [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound]," _
                & " [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel]," _
                & " [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC]," _
                & " [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound]," _
                & " [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]" _
                & " WHERE [ID] = @ID"

            ' Each call gets its own command, so concurrent calls share nothing but the connection
            ' passed in.
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' AddWithValue infers SqlDbType.Int from the Integer argument. The name must match
                ' the @ID placeholder in the text above.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    GetDataTable = New clsDtItemDynamic
                    ' Fill loads the matching rows into the new table, opening and closing the
                    ' connection only if it was closed on entry.
                    sdaAdapter.Fill(GetDataTable)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort passes through unwrapped.
            Throw
        Catch ex As Exception
            ' Other errors are wrapped with the original kept as InnerException.
            Throw New ApplicationException("clsDbItemDynamic.GetDataTable: Error retrieving data" _
                & " from table ""ItemDynamic"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Gets data from the table for a given ID.
    ''' </summary>
    ''' <param name="intID">The ID of the required entry.</param>
    ''' <returns>A clsDtItemDynamic containing records.</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtItemDynamic

        ' Same as the ID lookup above, but the rows are sorted by the caller's ORDER BY text
        ' placed after the ID filter.
        Try

            ' Explicit Nothing result, superseded by the filled table on success.
            GetDataTableSort = Nothing

            ' ORDER BY has to follow WHERE in the statement, so strOrderBy is appended last. It
            ' must be a valid sort list, because it is inserted as SQL text without change.
            Dim strSql As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity]," _
                & " [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived]," _
                & " [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity]," _
                & " [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice]," _
                & " [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice]," _
                & " [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost]," _
                & " [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound]," _
                & " [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel]," _
                & " [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC]," _
                & " [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound]," _
                & " [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]" _
                & " WHERE [ID] = @ID ORDER BY " & strOrderBy

            ' The command is disposed when the block ends; the connection is not.
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' @ID is typed Int from the Integer argument, matching the placeholder in the
                ' text.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    GetDataTableSort = New clsDtItemDynamic
                    ' Rows matching intID are loaded in the requested order; no match gives an
                    ' empty table.
                    sdaAdapter.Fill(GetDataTableSort)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as it is.
            Throw
        Catch ex As Exception
            ' Other failures surface as ApplicationException with the cause as InnerException.
            Throw New ApplicationException("clsDbItemDynamic.GetDataTable: Error retrieving data" _
                & " from table ""ItemDynamic"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Gets data from the table.
    ''' </summary>
    ''' <returns>A clsDsItemDynamic containing records.</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsItemDynamic

        ' Reads the whole table with no filter or sort and returns it inside a new dataset.
        Try

            ' Explicit Nothing result; on success it is replaced by the filled dataset.
            GetDataSet = Nothing

            ' Without a WHERE or ORDER BY clause, the rows come back in whatever order the server
            ' chooses.
            Dim strSql As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity]," _
                & " [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived]," _
                & " [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity]," _
                & " [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice]," _
                & " [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice]," _
                & " [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost]," _
                & " [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound]," _
                & " [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel]," _
                & " [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC]," _
                & " [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound]," _
                & " [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

            ' The command and adapter live only for this call.
            Using scCommand As New SqlCommand(strSql, scConnection)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    GetDataSet = New clsDsItemDynamic
                    ' The name "ItemDynamic" directs the rows into the dataset table of that name.
                    ' Fill creates such a table if the dataset has none, so other code can find
                    ' the rows under that name.
                    sdaAdapter.Fill(GetDataSet, "ItemDynamic")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is not wrapped.
            Throw
        Catch ex As Exception
            ' Any other error is wrapped with its message and inner exception kept.
            Throw New ApplicationException("clsDbItemDynamic.GetDataSet: Error retrieving data" _
                & " from table ""ItemDynamic"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Gets data from the table.
    ''' </summary>
    ''' <returns>A clsDsItemDynamic containing records.</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsItemDynamic

        ' Reads every row and sorts it by the caller's text.
        Try

            ' Explicit Nothing result before the query runs.
            GetDataSetSort = Nothing

            ' With no WHERE clause, the ORDER BY text follows FROM directly. An empty strOrderBy
            ' makes the statement invalid.
            Dim strSql As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity]," _
                & " [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived]," _
                & " [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity]," _
                & " [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice]," _
                & " [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice]," _
                & " [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost]," _
                & " [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound]," _
                & " [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel]," _
                & " [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC]," _
                & " [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound]," _
                & " [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]" _
                & " ORDER BY " & strOrderBy

            ' Only the command and adapter are disposed here.
            Using scCommand As New SqlCommand(strSql, scConnection)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    GetDataSetSort = New clsDsItemDynamic
                    ' Rows go into the dataset table named ItemDynamic, in the requested order.
                    sdaAdapter.Fill(GetDataSetSort, "ItemDynamic")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts pass through.
            Throw
        Catch ex As Exception
            ' The original error is kept as InnerException.
            Throw New ApplicationException("clsDbItemDynamic.GetDataSet: Error retrieving data" _
                & " from table ""ItemDynamic"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Gets data from the table.
    ''' </summary>
    ''' <returns>A clsDsItemDynamic containing records.</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsItemDynamic

        ' Filters by one equality test per parameter. Unlike the LIKE variants, a String value
        ' such as "12%" is compared literally here, with the % included.
        Try

            ' Explicit Nothing result; callers get the filled dataset or an exception.
            GetDataSet = Nothing

            ' Shared column list; it must stay in step with the other functions.
            Dim strSql As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity]," _
                & " [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived]," _
                & " [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity]," _
                & " [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice]," _
                & " [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice]," _
                & " [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost]," _
                & " [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound]," _
                & " [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel]," _
                & " [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC]," _
                & " [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound]," _
                & " [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

            ' Holds one "[Column] = @Column" text per parameter.
            Dim lststrConditions As New List(Of String)

            ' With no parameters the loop is skipped and the whole table is read.
            For Each par As SqlParameter In aspParams
                ' A missing '@' is rejected because the column name is derived by removing it.
                If par.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
                ' Every value type, strings included, gets =. For example, @StoreID with value 3
                ' becomes [StoreID] = @StoreID.
                lststrConditions.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] = " & par.ParameterName)
            Next

            ' Conditions are combined with AND, so each added parameter narrows the result.
            If lststrConditions.Count > 0 Then strSql &= " WHERE " & Join(lststrConditions.ToArray, " AND ")

            ' The command is disposed after Fill; the connection stays open or closed as the
            ' caller left it.
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' The placeholders built above must match these parameter names exactly. A
                ' parameter already attached to another command makes AddRange throw.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    GetDataSet = New clsDsItemDynamic
                    ' Rows that match all conditions are placed in the dataset table named
                    ' ItemDynamic.
                    sdaAdapter.Fill(GetDataSet, "ItemDynamic")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged.
            Throw
        Catch ex As Exception
            ' Other errors are wrapped, keeping the original as InnerException.
            Throw New ApplicationException("clsDbItemDynamic.GetDataSet: Error retrieving data" _
                & " from table ""ItemDynamic"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Gets data from the table.
    ''' </summary>
    ''' <returns>A clsDsItemDynamic containing records.</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsItemDynamic

        ' Applies one equality condition per parameter, then sorts by the caller's text.
        Try

            ' Explicit Nothing result before any work.
            GetDataSetSort = Nothing

            ' The same fixed column list as elsewhere in the class.
            Dim strSql As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity]," _
                & " [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived]," _
                & " [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity]," _
                & " [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice]," _
                & " [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice]," _
                & " [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost]," _
                & " [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound]," _
                & " [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel]," _
                & " [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC]," _
                & " [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound]," _
                & " [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

            ' One condition per parameter, joined later with AND.
            Dim lststrConditions As New List(Of String)

            ' An empty ParamArray produces no WHERE clause, only the ORDER BY.
            For Each par As SqlParameter In aspParams
                ' The '@' prefix is required because it is removed to form the column name.
                If par.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
                ' Strings are compared with = as well, so wildcard characters in a value have no
                ' special effect.
                lststrConditions.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] = " & par.ParameterName)
            Next

            ' WHERE is appended before ORDER BY, which SQL requires. Swapping these two steps
            ' would produce invalid SQL.
            If lststrConditions.Count > 0 Then strSql &= " WHERE " & Join(lststrConditions.ToArray, " AND ")

            ' strOrderBy is inserted as raw text and must be a valid sort list.
            strSql &= " ORDER BY " & strOrderBy

            ' The command and adapter exist only for this call.
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' Supplies the values for the placeholders written into the conditions.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    GetDataSetSort = New clsDsItemDynamic
                    ' Sorted, filtered rows land in the ItemDynamic table of the new dataset.
                    sdaAdapter.Fill(GetDataSetSort, "ItemDynamic")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts are not wrapped.
            Throw
        Catch ex As Exception
            ' Wraps the failure with the original kept as InnerException.
            Throw New ApplicationException("clsDbItemDynamic.GetDataSet: Error retrieving data" _
                & " from table ""ItemDynamic"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Gets data from the table.
    ''' </summary>
    ''' <returns> A clsDsItemDynamic containing records.</returns>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsItemDynamic

        ' Filters with LIKE for String values and = for everything else, without sorting. For
        ' example, @ItemID holding "12%" selects every ItemID beginning with 12.
        Try

            ' Explicit Nothing result; replaced by the filled dataset on success.
            GetDataSetLike = Nothing

            ' The column list is repeated here and must match the other copies.
            Dim strSql As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity]," _
                & " [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived]," _
                & " [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity]," _
                & " [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice]," _
                & " [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice]," _
                & " [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost]," _
                & " [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound]," _
                & " [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel]," _
                & " [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC]," _
                & " [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound]," _
                & " [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

            ' Collects the per-parameter conditions.
            Dim lststrConditions As New List(Of String)

            ' No parameters means no filter, so every row is returned.
            For Each par As SqlParameter In aspParams
                ' A name without '@' is rejected before any SQL is built.
                If par.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
                ' Only a runtime String value selects LIKE; a Nothing or DBNull value falls
                ' through to =.
                If TypeOf par.Value Is String Then
                    ' The caller's value is used as the pattern as given; no % is added.
                    lststrConditions.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & par.ParameterName)
                Else
                    ' Non-string values need an exact match.
                    lststrConditions.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] = " & par.ParameterName)
                End If
            Next

            ' All conditions must hold, because they are joined with AND.
            If lststrConditions.Count > 0 Then strSql &= " WHERE " & Join(lststrConditions.ToArray, " AND ")

            ' The command is disposed after use; the connection is not.
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' Attaches the parameter objects named in the conditions. Each must not already
                ' belong to another command.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    GetDataSetLike = New clsDsItemDynamic
                    ' Matching rows are stored in the dataset table named ItemDynamic.
                    sdaAdapter.Fill(GetDataSetLike, "ItemDynamic")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as it is.
            Throw
        Catch ex As Exception
            ' Other failures are wrapped with their cause preserved.
            Throw New ApplicationException("clsDbItemDynamic.GetDataSet: Error retrieving data" _
                & " from table ""ItemDynamic"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Gets data from the table.
    ''' </summary>
    ''' <returns> A clsDsItemDynamic containing records.</returns>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsItemDynamic

        ' Combines the LIKE/= filter of the function above with a caller-supplied sort.
        Try

            ' Explicit Nothing result before the query is built.
            GetDataSetLikeSort = Nothing

            ' Fixed column list shared with the other functions.
            Dim strSql As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity]," _
                & " [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived]," _
                & " [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity]," _
                & " [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice]," _
                & " [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice]," _
                & " [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost]," _
                & " [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound]," _
                & " [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel]," _
                & " [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC]," _
                & " [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound]," _
                & " [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

            ' One condition per parameter, joined with AND.
            Dim lststrConditions As New List(Of String)

            ' An empty ParamArray leaves only the ORDER BY.
            For Each par As SqlParameter In aspParams
                ' The '@' prefix is required to derive the column name.
                If par.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
                ' Strings use LIKE with the caller's own wildcards; all other values use =.
                If TypeOf par.Value Is String Then
                    ' Trim removes '@' from both ends of the name to form the bracketed column.
                    lststrConditions.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & par.ParameterName)
                Else
                    ' Equality test for non-string values such as numbers, dates or Guids.
                    lststrConditions.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] = " & par.ParameterName)
                End If
            Next

            ' WHERE must come before the ORDER BY appended next.
            If lststrConditions.Count > 0 Then strSql &= " WHERE " & Join(lststrConditions.ToArray, " AND ")

            ' The sort text is used without change and must be valid SQL.
            strSql &= " ORDER BY " & strOrderBy

            ' The command and adapter are disposed when the blocks end.
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' Supplies the values for the placeholders written above.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    GetDataSetLikeSort = New clsDsItemDynamic
                    ' Results go into the dataset's ItemDynamic table, which Fill creates if it is
                    ' missing.
                    sdaAdapter.Fill(GetDataSetLikeSort, "ItemDynamic")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts propagate unwrapped.
            Throw
        Catch ex As Exception
            ' Other errors are wrapped with InnerException set.
            Throw New ApplicationException("clsDbItemDynamic.GetDataSet: Error retrieving data" _
                & " from table ""ItemDynamic"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Gets data from the table.
    ''' </summary>
    ''' <returns>A clsDsItemDynamic containing records.</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsItemDynamic

        ' Reads the rows whose [ID] equals intID into a new dataset. An empty ItemDynamic table
        ' means no row matched.
        Try

            ' Explicit Nothing result; callers see it only through the exception paths.
            GetDataSet = Nothing

            ' The ID filter is fixed text, and the value is passed as a parameter.
            Dim strSql As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity]," _
                & " [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived]," _
                & " [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity]," _
                & " [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice]," _
                & " [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice]," _
                & " [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost]," _
                & " [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound]," _
                & " [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel]," _
                & " [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC]," _
                & " [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound]," _
                & " [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]" _
                & " WHERE [ID] = @ID"

            ' Each call creates its own command over the caller's connection.
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' @ID is sent as Int, inferred from the Integer argument.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    GetDataSet = New clsDsItemDynamic
                    ' Matching rows go into the dataset table named ItemDynamic.
                    sdaAdapter.Fill(GetDataSet, "ItemDynamic")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is not wrapped.
            Throw
        Catch ex As Exception
            ' Other failures are wrapped, keeping the original error.
            Throw New ApplicationException("clsDbItemDynamic.GetDataSet: Error retrieving data" _
                & " from table ""ItemDynamic"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Gets data from the table.
    ''' </summary>
    ''' <returns>A clsDsItemDynamic containing records.</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsItemDynamic

        ' Like the ID lookup above, but the rows are sorted by the caller's text, placed after the
        ' ID filter.
        Try

            ' Explicit Nothing result before the query runs.
            GetDataSetSort = Nothing

            ' ORDER BY follows the WHERE clause, and strOrderBy is appended verbatim.
            Dim strSql As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity]," _
                & " [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived]," _
                & " [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity]," _
                & " [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice]," _
                & " [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice]," _
                & " [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost]," _
                & " [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound]," _
                & " [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel]," _
                & " [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC]," _
                & " [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound]," _
                & " [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]" _
                & " WHERE [ID] = @ID ORDER BY " & strOrderBy

            ' The command is disposed when this block ends.
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' Integer intID becomes an Int parameter matching @ID.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    GetDataSetSort = New clsDsItemDynamic
                    ' Matching rows are loaded, in the requested order, into the ItemDynamic table
                    ' of the new dataset.
                    sdaAdapter.Fill(GetDataSetSort, "ItemDynamic")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged.
            Throw
        Catch ex As Exception
            ' Other errors are wrapped with the original kept as InnerException.
            Throw New ApplicationException("clsDbItemDynamic.GetDataSet: Error retrieving data" _
                & " from table ""ItemDynamic"": " & ex.Message, ex)
        End Try

    End Function

End Class
