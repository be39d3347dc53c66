' Reads rows of the ItemDynamic table and returns them in typed containers: GetDataTableSort fills
' a clsDtItemDynamic, and every other method fills the ItemDynamic table of a new
' clsDsItemDynamic. Each method follows the same path. It builds a SELECT over the same column
' list and may add a WHERE clause, either a fixed ID match or clauses built from caller-supplied
' SqlParameter objects. It may also add an ORDER BY taken as text from the caller. It then opens
' its own connection from g_strConnectionString, runs the command through a SqlDataAdapter and
' disposes all three objects before returning. The only state shared between calls is that global
' connection string, so no call depends on another having run first; failures reach the caller as
' an ApplicationException wrapping the original error, except ThreadAbortException, which passes
' through unchanged.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbItemDynamic

#Region "Data-Handling Methods"

#Region "GetDataTable"
    ''' <summary>Returns the result of a SELECT statement in a data table.</summary>
    Friend Shared Function GetDataTableSort(strOrderBy As String, intID As Integer) As clsDtItemDynamic

        ' Filters to the rows whose ID equals intID and sorts them by strOrderBy. dt is assigned
        ' only inside the Using blocks, but every failure leaves through a Throw, so Return dt is
        ' reached only after Fill has run and never returns Nothing.
        Dim dt As clsDtItemDynamic

        ' WHERE must come before ORDER BY for SQL Server to accept the statement. strOrderBy is
        ' appended as SQL text, so it must be a complete sort list such as "[StoreID], [ItemID]
        ' DESC". An empty string leaves a bare "ORDER BY" that the server rejects, and that error
        ' arrives as the wrapped ApplicationException below.
        Try

            ' Build SQL statement
            Dim strSQL As String = _
                "SELECT " & _
                    "[ID], " & _
                    "[ItemID], " & _
                    "[StoreID], " & _
                    "[TaxID], " & _
                    "[Quantity], " & _
                    "[QuantityCommitted], " & _
                    "[ReorderPoint], " & _
                    "[RestockLevel], " & _
                    "[LastReceived], " & _
                    "[LastSold], " & _
                    "[SnapShotQuantity], " & _
                    "[SnapShotQuantityCommitted], " & _
                    "[DeltaQuantity], " & _
                    "[DeltaQuantityCommitted], " & _
                    "[SnapShotTime], " & _
                    "[DBTimeStamp], " & _
                    "[SnapShotPrice], " & _
                    "[SnapShotPriceA], " & _
                    "[SnapShotPriceB], " & _
                    "[SnapShotPriceC], " & _
                    "[SnapShotSalePrice], " & _
                    "[SnapShotSaleStartDate], " & _
                    "[SnapShotSaleEndDate], " & _
                    "[SnapShotCost], " & _
                    "[SnapShotLastCost], " & _
                    "[SnapShotReplacementCost], " & _
                    "[SnapShotPriceLowerBound], " & _
                    "[SnapShotPriceUpperBound], " & _
                    "[SnapShotReorderPoint], " & _
                    "[SnapShotRestockLevel], " & _
                    "[SnapShotTaxID], " & _
                    "[Price], " & _
                    "[Cost], " & _
                    "[PriceLevelA], " & _
                    "[PriceLevelB], " & _
                    "[PriceLevelC], " & _
                    "[MSRP], " & _
                    "[SalePrice], " & _
                    "[SaleStartDate], " & _
                    "[SaleEndDate], " & _
                    "[LowerBound], " & _
                    "[UpperBound], " & _
                    "[BuydownPrice], " & _
                    "[BuydownQuantity], " & _
                    "[SyncGuid] " & _
                 "FROM [ItemDynamic] " & _
                 "WHERE [ID] = @ID " & _
                 "ORDER BY " & strOrderBy

            ' Create connection and command
            Using cn As New SqlConnection(g_strConnectionString)
                ' The connection is opened before Fill. SqlDataAdapter.Fill leaves an already-open
                ' connection open, so the connection stays under this method's control until Close
                ' and the Using disposal.
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    ' AddWithValue infers an Int parameter from the Integer argument, so the ID is
                    ' sent as a value rather than spliced into the SQL. An ID that matches no row
                    ' gives an empty table, not Nothing.
                    cm.Parameters.AddWithValue("@ID", intID)

                    ' Fill data table
                    Using da As New SqlDataAdapter(cm)
                        ' A new table is created on each call, so results from separate calls
                        ' never share rows.
                        dt = New clsDtItemDynamic
                        ' Fill matches result columns to the table's columns by name and, under
                        ' the adapter's default schema action, adds any column the table does not
                        ' already define.
                        da.Fill(dt)
                    End Using
                End Using
                ' Close runs only when everything above succeeded. If anything throws, End Using
                ' still disposes the connection, which closes it, before control reaches the Catch
                ' blocks.
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            ' The bare Throw rethrows the ThreadAbortException with its stack trace intact and
            ' keeps it out of the ApplicationException wrapper. The runtime would re-raise a
            ' thread abort at the end of the catch block in any case.
            Throw

        Catch ex As Exception

            ' Any other failure is rethrown as an ApplicationException that names the table and
            ' repeats the original message, for example a failed connection, a bad sort text or an
            ' unknown column. The original exception is kept as InnerException so callers can
            ' still reach the SqlException details.
            Throw New ApplicationException( _
                "clsDbItemDynamic.GetDataTable: Error retrieving data from table """ & "ItemDynamic" & """: " & ex.Message, ex)

        End Try

        Return dt

    End Function
#End Region

#Region "GetDataSet"
    ''' <summary>
    ''' Returns every row of ItemDynamic with no filter. Without an ORDER BY the server may return
    ''' rows in any order, so callers must not rely on row positions being the same from one call to
    ''' the next.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsItemDynamic

        Dim ds As clsDsItemDynamic

        ' A call written GetDataSet() with no arguments binds to this overload rather than to the
        ' ParamArray one, because Visual Basic prefers the candidate that needs no ParamArray
        ' expansion. Both forms read the whole table.
        Try

            ' Build SQL statement
            Dim strSQL As String = _
                "SELECT " & _
                    "[ID], " & _
                    "[ItemID], " & _
                    "[StoreID], " & _
                    "[TaxID], " & _
                    "[Quantity], " & _
                    "[QuantityCommitted], " & _
                    "[ReorderPoint], " & _
                    "[RestockLevel], " & _
                    "[LastReceived], " & _
                    "[LastSold], " & _
                    "[SnapShotQuantity], " & _
                    "[SnapShotQuantityCommitted], " & _
                    "[DeltaQuantity], " & _
                    "[DeltaQuantityCommitted], " & _
                    "[SnapShotTime], " & _
                    "[DBTimeStamp], " & _
                    "[SnapShotPrice], " & _
                    "[SnapShotPriceA], " & _
                    "[SnapShotPriceB], " & _
                    "[SnapShotPriceC], " & _
                    "[SnapShotSalePrice], " & _
                    "[SnapShotSaleStartDate], " & _
                    "[SnapShotSaleEndDate], " & _
                    "[SnapShotCost], " & _
                    "[SnapShotLastCost], " & _
                    "[SnapShotReplacementCost], " & _
                    "[SnapShotPriceLowerBound], " & _
                    "[SnapShotPriceUpperBound], " & _
                    "[SnapShotReorderPoint], " & _
                    "[SnapShotRestockLevel], " & _
                    "[SnapShotTaxID], " & _
                    "[Price], " & _
                    "[Cost], " & _
                    "[PriceLevelA], " & _
                    "[PriceLevelB], " & _
                    "[PriceLevelC], " & _
                    "[MSRP], " & _
                    "[SalePrice], " & _
                    "[SaleStartDate], " & _
                    "[SaleEndDate], " & _
                    "[LowerBound], " & _
                    "[UpperBound], " & _
                    "[BuydownPrice], " & _
                    "[BuydownQuantity], " & _
                    "[SyncGuid] " & _
                 "FROM [ItemDynamic]"

            ' Create connection and command
            Using cn As New SqlConnection(g_strConnectionString)
                ' Each call opens a new connection from g_strConnectionString and nothing is
                ' cached between calls, so a change to that global takes effect on the next call.
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)

                    ' Fill data set
                    Using da As New SqlDataAdapter(cm)
                        ' The data set is created just before Fill. The caller therefore receives
                        ' either this filled instance or an exception, never Nothing and never an
                        ' instance shared with another call.
                        ds = New clsDsItemDynamic
                        ' Passing "ItemDynamic" as the source table name makes Fill load the rows
                        ' into the data set's table of that name, rather than into a default table
                        ' called "Table". If the data set has no such table, Fill adds one.
                        da.Fill(ds, "ItemDynamic")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbItemDynamic.GetDataSet: Error retrieving data from table """ & "ItemDynamic" & """: " & ex.Message, ex)

        End Try

        Return ds

    End Function
    ''' <summary>
    ''' Runs the same full-table read as GetDataSet() with a sort added. strOrderBy is concatenated
    ''' as SQL text, so it must name existing ItemDynamic columns, for example "[ItemID],
    ''' [StoreID]", and it must not be empty.
    ''' </summary>
    Friend Shared Function GetDataSetSort(strOrderBy As String) As clsDsItemDynamic

        Dim ds As clsDsItemDynamic

        Try

            ' Build SQL statement
            Dim strSQL As String = _
                "SELECT " & _
                    "[ID], " & _
                    "[ItemID], " & _
                    "[StoreID], " & _
                    "[TaxID], " & _
                    "[Quantity], " & _
                    "[QuantityCommitted], " & _
                    "[ReorderPoint], " & _
                    "[RestockLevel], " & _
                    "[LastReceived], " & _
                    "[LastSold], " & _
                    "[SnapShotQuantity], " & _
                    "[SnapShotQuantityCommitted], " & _
                    "[DeltaQuantity], " & _
                    "[DeltaQuantityCommitted], " & _
                    "[SnapShotTime], " & _
                    "[DBTimeStamp], " & _
                    "[SnapShotPrice], " & _
                    "[SnapShotPriceA], " & _
                    "[SnapShotPriceB], " & _
                    "[SnapShotPriceC], " & _
                    "[SnapShotSalePrice], " & _
                    "[SnapShotSaleStartDate], " & _
                    "[SnapShotSaleEndDate], " & _
                    "[SnapShotCost], " & _
                    "[SnapShotLastCost], " & _
                    "[SnapShotReplacementCost], " & _
                    "[SnapShotPriceLowerBound], " & _
                    "[SnapShotPriceUpperBound], " & _
                    "[SnapShotReorderPoint], " & _
                    "[SnapShotRestockLevel], " & _
                    "[SnapShotTaxID], " & _
                    "[Price], " & _
                    "[Cost], " & _
                    "[PriceLevelA], " & _
                    "[PriceLevelB], " & _
                    "[PriceLevelC], " & _
                    "[MSRP], " & _
                    "[SalePrice], " & _
                    "[SaleStartDate], " & _
                    "[SaleEndDate], " & _
                    "[LowerBound], " & _
                    "[UpperBound], " & _
                    "[BuydownPrice], " & _
                    "[BuydownQuantity], " & _
                    "[SyncGuid] " & _
                 "FROM [ItemDynamic] " & _
                 "ORDER BY " & strOrderBy

            ' Create connection and command
            Using cn As New SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)

                    ' Fill data set
                    Using da As New SqlDataAdapter(cm)
                        ds = New clsDsItemDynamic
                        ' The sort order from the query becomes the row order of the filled table,
                        ' because Fill adds rows in the order the reader returns them.
                        da.Fill(ds, "ItemDynamic")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbItemDynamic.GetDataSet: Error retrieving data from table """ & "ItemDynamic" & """: " & ex.Message, ex)

        End Try

        Return ds

    End Function
    Friend Shared Function GetDataSet(ParamArray aspParams() As SqlParameter) As clsDsItemDynamic

        Dim ds As clsDsItemDynamic

        Try
            ' Dynamically build SQL statement
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"
            ' ParamArray turns a call with no arguments into an empty array, so the loop adds no
            ' clauses. An explicit Nothing passed as the array makes the loop throw, and that
            ' error is wrapped like any other failure.
            For Each sp As SqlParameter In aspParams
                ' The leading '@' is required because the same name serves both as the SQL
                ' placeholder and, once stripped, as the column name. This check throws inside the
                ' Try, so the caller actually receives a second ApplicationException whose
                ' InnerException carries this message.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Trim removes '@' characters from both ends of the name before it is put in
                ' brackets. What is left must match an ItemDynamic column exactly, otherwise the
                ' server reports an invalid column and the call fails.
                lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            ' Join combines the clauses with AND, so a row must satisfy every parameter to be
            ' returned. The WHERE keyword is added only when at least one clause exists, which
            ' keeps the statement valid for an empty array.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Fill data set
            Using cn As New SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    ' The caller's SqlParameter objects go into this command's collection as they
                    ' are, so their names, types and values are exactly what the server receives.
                    ' AddRange rejects a parameter that still belongs to another command's
                    ' collection, so callers should build new parameters for each call.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)
                        ds = New clsDsItemDynamic
                        da.Fill(ds, "ItemDynamic")
                    End Using
                End Using
                ' Reached only when Fill succeeded. On any exception, disposing the connection at
                ' End Using closes it instead.
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbItemDynamic.GetDataSet: Error retrieving data from table """ & "ItemDynamic" & """: " & ex.Message, ex)

        End Try

        Return ds

    End Function
    ''' <summary>
    ''' Combines the equality filter of GetDataSet(ParamArray) with a sort. strOrderBy comes first
    ''' because a ParamArray must be the last parameter of a method.
    ''' </summary>
    Friend Shared Function GetDataSetSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDsItemDynamic

        Dim ds As clsDsItemDynamic

        Try
            ' Dynamically build SQL statement
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            ' Clauses appear in the order the parameters were passed. For example, a single
            ' "@TaxID" parameter with strOrderBy "[ItemID]" gives "... FROM [ItemDynamic] WHERE
            ' [TaxID] = @TaxID ORDER BY [ItemID]".
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' The ORDER BY is appended even when no parameters were given, so the sort text always
            ' follows either the FROM or the WHERE clause and must be a valid non-empty sort list.
            strSQL &= " ORDER BY " & strOrderBy

            ' Fill data set
            Using cn As New SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)
                        ds = New clsDsItemDynamic
                        da.Fill(ds, "ItemDynamic")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbItemDynamic.GetDataSet: Error retrieving data from table """ & "ItemDynamic" & """: " & ex.Message, ex)

        End Try

        Return ds

    End Function
    ''' <summary>
    ''' Works like the equality version, except that a parameter whose value is a String is compared
    ''' with LIKE. The caller therefore puts any wildcards in the value itself, for example "AB%"
    ''' for a prefix match.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ParamArray aspParams() As SqlParameter) As clsDsItemDynamic

        Dim ds As clsDsItemDynamic

        Try
            ' Dynamically build SQL statement
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' The operator is chosen from the runtime type of Value, not from the parameter's
                ' SqlDbType. A string made of digits still uses LIKE, while DBNull.Value and
                ' Nothing, neither of which is a String, fall through to "=".
                If TypeOf sp.Value Is String Then
                    ' Inside a LIKE pattern, % and _ in the value act as wildcards. A value meant
                    ' literally has to be escaped by the caller, for example "[%]", because no
                    ' escaping is done here.
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    ' Non-string values keep an exact comparison, so numeric and date filters
                    ' behave as they do in GetDataSet(ParamArray).
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Fill data set
            Using cn As New SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    ' The parameter values reach the server unchanged, so the LIKE patterns are
                    ' exactly the strings the caller put in them.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)
                        ds = New clsDsItemDynamic
                        da.Fill(ds, "ItemDynamic")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbItemDynamic.GetDataSet: Error retrieving data from table """ & "ItemDynamic" & """: " & ex.Message, ex)

        End Try

        Return ds

    End Function
    ''' <summary>
    ''' Sorted form of GetDataSetLike. Clauses are chosen per parameter by the same String test,
    ''' joined with AND in argument order, and followed by ORDER BY and strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDsItemDynamic

        Dim ds As clsDsItemDynamic

        Try
            ' Dynamically build SQL statement
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                If TypeOf sp.Value Is String Then
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' With no parameters this produces "... FROM [ItemDynamic] ORDER BY " followed by the
            ' sort text, so the whole table comes back sorted.
            strSQL &= " ORDER BY " & strOrderBy

            ' Fill data set
            Using cn As New SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)
                        ds = New clsDsItemDynamic
                        da.Fill(ds, "ItemDynamic")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbItemDynamic.GetDataSet: Error retrieving data from table """ & "ItemDynamic" & """: " & ex.Message, ex)

        End Try

        Return ds

    End Function
    ''' <summary>
    ''' Reads the rows with the given ID into the data set's ItemDynamic table. An unmatched ID
    ''' returns a data set whose table has no rows, not Nothing. Overload resolution picks this form
    ''' when an Integer is passed and the ParamArray form when SqlParameter objects are passed.
    ''' </summary>
    Friend Shared Function GetDataSet(intID As Integer) As clsDsItemDynamic

        Dim ds As clsDsItemDynamic

        Try

            ' Build SQL statement
            Dim strSQL As String = _
                "SELECT " & _
                     "[ID], " & _
                     "[ItemID], " & _
                     "[StoreID], " & _
                     "[TaxID], " & _
                     "[Quantity], " & _
                     "[QuantityCommitted], " & _
                     "[ReorderPoint], " & _
                     "[RestockLevel], " & _
                     "[LastReceived], " & _
                     "[LastSold], " & _
                     "[SnapShotQuantity], " & _
                     "[SnapShotQuantityCommitted], " & _
                     "[DeltaQuantity], " & _
                     "[DeltaQuantityCommitted], " & _
                     "[SnapShotTime], " & _
                     "[DBTimeStamp], " & _
                     "[SnapShotPrice], " & _
                     "[SnapShotPriceA], " & _
                     "[SnapShotPriceB], " & _
                     "[SnapShotPriceC], " & _
                     "[SnapShotSalePrice], " & _
                     "[SnapShotSaleStartDate], " & _
                     "[SnapShotSaleEndDate], " & _
                     "[SnapShotCost], " & _
                     "[SnapShotLastCost], " & _
                     "[SnapShotReplacementCost], " & _
                     "[SnapShotPriceLowerBound], " & _
                     "[SnapShotPriceUpperBound], " & _
                     "[SnapShotReorderPoint], " & _
                     "[SnapShotRestockLevel], " & _
                     "[SnapShotTaxID], " & _
                     "[Price], " & _
                     "[Cost], " & _
                     "[PriceLevelA], " & _
                     "[PriceLevelB], " & _
                     "[PriceLevelC], " & _
                     "[MSRP], " & _
                     "[SalePrice], " & _
                     "[SaleStartDate], " & _
                     "[SaleEndDate], " & _
                     "[LowerBound], " & _
                     "[UpperBound], " & _
                     "[BuydownPrice], " & _
                     "[BuydownQuantity], " & _
                     "[SyncGuid] " & _
                 "FROM [ItemDynamic] " & _
                 "WHERE [ID] = @ID"

            ' Create connection and command
            Using cn As New SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    ' The ID is bound as a typed parameter, so the statement text is identical for
                    ' every ID value.
                    cm.Parameters.AddWithValue("@ID", intID)

                    ' Fill data set
                    Using da As New SqlDataAdapter(cm)
                        ds = New clsDsItemDynamic
                        da.Fill(ds, "ItemDynamic")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbItemDynamic.GetDataSet: Error retrieving data from table """ & "ItemDynamic" & """: " & ex.Message, ex)

        End Try

        Return ds

    End Function
    ''' <summary>
    ''' Returns the same rows as GetDataSet(intID) in the order given by strOrderBy, which is
    ''' appended after the WHERE clause and must be a non-empty sort list. Passing an Integer
    ''' selects this overload, while passing SqlParameter objects selects the ParamArray
    ''' GetDataSetSort.
    ''' </summary>
    Friend Shared Function GetDataSetSort(strOrderBy As String, intID As Integer) As clsDsItemDynamic

        Dim ds As clsDsItemDynamic

        Try

            ' Build SQL statement
            Dim strSQL As String = _
                "SELECT " & _
                     "[ID], " & _
                     "[ItemID], " & _
                     "[StoreID], " & _
                     "[TaxID], " & _
                     "[Quantity], " & _
                     "[QuantityCommitted], " & _
                     "[ReorderPoint], " & _
                     "[RestockLevel], " & _
                     "[LastReceived], " & _
                     "[LastSold], " & _
                     "[SnapShotQuantity], " & _
                     "[SnapShotQuantityCommitted], " & _
                     "[DeltaQuantity], " & _
                     "[DeltaQuantityCommitted], " & _
                     "[SnapShotTime], " & _
                     "[DBTimeStamp], " & _
                     "[SnapShotPrice], " & _
                     "[SnapShotPriceA], " & _
                     "[SnapShotPriceB], " & _
                     "[SnapShotPriceC], " & _
                     "[SnapShotSalePrice], " & _
                     "[SnapShotSaleStartDate], " & _
                     "[SnapShotSaleEndDate], " & _
                     "[SnapShotCost], " & _
                     "[SnapShotLastCost], " & _
                     "[SnapShotReplacementCost], " & _
                     "[SnapShotPriceLowerBound], " & _
                     "[SnapShotPriceUpperBound], " & _
                     "[SnapShotReorderPoint], " & _
                     "[SnapShotRestockLevel], " & _
                     "[SnapShotTaxID], " & _
                     "[Price], " & _
                     "[Cost], " & _
                     "[PriceLevelA], " & _
                     "[PriceLevelB], " & _
                     "[PriceLevelC], " & _
                     "[MSRP], " & _
                     "[SalePrice], " & _
                     "[SaleStartDate], " & _
                     "[SaleEndDate], " & _
                     "[LowerBound], " & _
                     "[UpperBound], " & _
                     "[BuydownPrice], " & _
                     "[BuydownQuantity], " & _
                     "[SyncGuid] " & _
                 "FROM [ItemDynamic] " & _
                 "WHERE [ID] = @ID " & _
                 "ORDER BY " & strOrderBy

            ' Create connection and command
            Using cn As New SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    ' @ID is the only placeholder in this statement, so exactly one parameter is
                    ' added.
                    cm.Parameters.AddWithValue("@ID", intID)

                    ' Fill data set
                    Using da As New SqlDataAdapter(cm)
                        ds = New clsDsItemDynamic
                        da.Fill(ds, "ItemDynamic")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbItemDynamic.GetDataSet: Error retrieving data from table """ & "ItemDynamic" & """: " & ex.Message, ex)

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Runs the same ID query as GetDataSet(intID); only the method name in the error message
    ''' differs. When no row has the ID the table is empty, so callers should check Rows.Count
    ''' before reading the first row.
    ''' </summary>
    Friend Shared Function GetRecord(intID As Integer) As clsDsItemDynamic

        Dim ds As clsDsItemDynamic

        Try

            ' Build SQL statement
            Dim strSQL As String = _
                "SELECT " & _
                     "[ID], " & _
                     "[ItemID], " & _
                     "[StoreID], " & _
                     "[TaxID], " & _
                     "[Quantity], " & _
                     "[QuantityCommitted], " & _
                     "[ReorderPoint], " & _
                     "[RestockLevel], " & _
                     "[LastReceived], " & _
                     "[LastSold], " & _
                     "[SnapShotQuantity], " & _
                     "[SnapShotQuantityCommitted], " & _
                     "[DeltaQuantity], " & _
                     "[DeltaQuantityCommitted], " & _
                     "[SnapShotTime], " & _
                     "[DBTimeStamp], " & _
                     "[SnapShotPrice], " & _
                     "[SnapShotPriceA], " & _
                     "[SnapShotPriceB], " & _
                     "[SnapShotPriceC], " & _
                     "[SnapShotSalePrice], " & _
                     "[SnapShotSaleStartDate], " & _
                     "[SnapShotSaleEndDate], " & _
                     "[SnapShotCost], " & _
                     "[SnapShotLastCost], " & _
                     "[SnapShotReplacementCost], " & _
                     "[SnapShotPriceLowerBound], " & _
                     "[SnapShotPriceUpperBound], " & _
                     "[SnapShotReorderPoint], " & _
                     "[SnapShotRestockLevel], " & _
                     "[SnapShotTaxID], " & _
                     "[Price], " & _
                     "[Cost], " & _
                     "[PriceLevelA], " & _
                     "[PriceLevelB], " & _
                     "[PriceLevelC], " & _
                     "[MSRP], " & _
                     "[SalePrice], " & _
                     "[SaleStartDate], " & _
                     "[SaleEndDate], " & _
                     "[LowerBound], " & _
                     "[UpperBound], " & _
                     "[BuydownPrice], " & _
                     "[BuydownQuantity], " & _
                     "[SyncGuid] " & _
                 "FROM [ItemDynamic] " & _
                 "WHERE [ID] = @ID"

            ' Create connection and command
            Using cn As New SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    ' An Integer ID yields an Int parameter, so the comparison with [ID] happens
                    ' on the server without any string conversion.
                    cm.Parameters.AddWithValue("@ID", intID)

                    ' Fill data set
                    Using da As New SqlDataAdapter(cm)
                        ds = New clsDsItemDynamic
                        ' The rows land in the data set's ItemDynamic table, the same table name
                        ' the GetDataSet overloads fill, so callers can read results the same way
                        ' whichever method produced them.
                        da.Fill(ds, "ItemDynamic")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbItemDynamic.GetRecord: Error retrieving data from table """ & "ItemDynamic" & """: " & ex.Message, ex)

        End Try

        Return ds

    End Function
    ''' <summary>
    ''' Uses the same parameter-driven equality filter as GetDataSet(ParamArray). Nothing in the
    ''' query limits the result to one row, so a filter that matches several rows returns them all,
    ''' and an empty argument list returns the whole table.
    ''' </summary>
    Friend Shared Function GetRecord(ParamArray aspParams() As SqlParameter) As clsDsItemDynamic

        Dim ds As clsDsItemDynamic

        Try
            ' Dynamically build SQL statement
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' As in the other filter builders, each stripped parameter name must be an
                ' ItemDynamic column, and every clause uses "=" whatever the value's type.
                lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Fill data set
            Using cn As New SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    ' The same parameter objects that supplied the column names now supply the
                    ' values, which keeps each placeholder and its value paired by name.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)
                        ds = New clsDsItemDynamic
                        da.Fill(ds, "ItemDynamic")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbItemDynamic.GetRecord: Error retrieving data from table """ & "ItemDynamic" & """: " & ex.Message, ex)

        End Try

        Return ds

    End Function

#End Region

#End Region

End Class
