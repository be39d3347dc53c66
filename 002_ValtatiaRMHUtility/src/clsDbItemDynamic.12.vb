' Reads rows of the ItemDynamic table from SQL Server through ADO.NET and returns them as the
' typed DataSet, DataTable or DataRow classes of clsDbItemDynamic. Each method builds one SELECT
' over the same column list. It may add a WHERE clause made from the names of the caller's
' SqlParameter objects, or an ORDER BY string checked against cstrOrderByPattern, and then fills
' the result with a SqlDataAdapter. GetRecordLike opens its own connection from
' g_strConnectionString. The other methods use the connection the caller passes and let the
' adapter open and close it. The row methods return only the first row filled, or Nothing when
' none match, and every failure except a thread abort reaches the caller as an
' ApplicationException whose InnerException holds the original error.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Partial Friend NotInheritable Class clsDbItemDynamic
#Region "Get Data"
#Region "Retrieve Typed Dataset"
    ''' <summary>
    ''' Returns a typed DataSet 
    ''' </summary>
    Friend Shared Function GetRecordLike(ParamArray aspParams() As SqlParameter) As clsDsItemDynamic

        ' Assigned only inside the Using block. The Return after the Try is reached only when the
        ' fill succeeded, because every failure leaves through a Catch as an exception.
        Dim dsRecord As clsDsItemDynamic
        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            ' Holds one condition per parameter. The conditions are later joined with AND, so a
            ' row must satisfy every supplied parameter to be returned.
            Dim aliWheres As New List(Of String)

            ' Every query in this class part lists these same columns. A column added, removed or
            ' renamed in ItemDynamic has to be changed in each copy.
            strSQL = "SELECT " & _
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

            ' Each parameter's name doubles as the column name. For example, @StoreID holding the
            ' Integer 3 yields [StoreID] = @StoreID, and @ItemID holding the String "12%" yields
            ' [ItemID] LIKE @ItemID.
            For Each spParam In aspParams
                ' A name without the leading '@' is refused before any SQL runs. This check sits
                ' inside the Try, so the general Catch below wraps its ApplicationException in a
                ' second ApplicationException.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Only values whose runtime type is String get LIKE, so the caller puts any
                ' wildcards in the value itself. "AB%" finds values that start with AB, while "AB"
                ' with no wildcard finds only AB. Integers, dates, Guids and DBNull get plain
                ' equality.
                If TypeOf spParam.Value Is String Then
                    ' Trim removes every leading and trailing '@', so "@ItemID" becomes the
                    ' bracketed column [ItemID], while the placeholder on the right keeps its '@'
                    ' and binds to the parameter.
                    aliWheres.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
                Else
                    aliWheres.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
                End If
            Next spParam
            ' With an empty ParamArray no WHERE is added, and every row of the table is returned.
            If aliWheres.Count > 0 Then
                ' For two parameters Join produces, for example, WHERE [StoreID] = @StoreID AND
                ' [ItemID] = @ItemID.
                strSQL &= " WHERE " & Join(aliWheres.ToArray, " AND ")
            End If

            ' Unlike the other methods here, this one creates and owns its connection, using
            ' g_strConnectionString. The Using blocks close and release it even when Fill throws.
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' The caller's SqlParameter objects are added as they are, so their values
                    ' reach the server as parameters rather than as SQL text. ADO.NET lets a
                    ' SqlParameter belong to only one parameter collection, so objects passed to
                    ' one call should not be passed to another.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ' A new typed DataSet is created on each call, so rows from earlier calls
                        ' are not merged into it.
                        dsRecord = (New clsDsItemDynamic)
                        ' Rows go into the DataSet table named ItemDynamic. The adapter adds a
                        ' table of that name if the DataSet has none.
                        sdaAdapter.Fill(dsRecord, "ItemDynamic")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exp As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so that the general Catch below does not wrap
            ' it as a data error.
            Throw
        Catch exp As Exception
            ' Every other failure reaches the caller as an ApplicationException with the original
            ' as InnerException. That covers the missing-'@' check above, an unknown column name
            ' and a connection or query error.
            Throw New ApplicationException( _
               "clsDbItemDynamic.GetRecord: " & _
               "Error retrieving data from table ""ItemDynamic"": " & exp.Message, exp)
        End Try

        Return dsRecord

    End Function
#End Region

#Region "Get Table"
    ''' <summary>
    ''' Return the first DataRow from the ItemDynamic table.
    ''' </summary>
    ''' <param name="scConnection">An SQL Connection object</param>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDbItemDynamic.clsDrItemDynamic

        ' Starts as Nothing, so an empty table makes the method return Nothing rather than throw.
        ' Callers must test for it.
        Dim drRecord As clsDbItemDynamic.clsDrItemDynamic = Nothing
        Try
            Dim strSQL As String
            ' This query has no WHERE and no ORDER BY. The row returned is whichever one the
            ' server sends first, since SQL fixes no row order without ORDER BY.
            strSQL = "SELECT " & _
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



            ' Retrieve the record
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' The connection belongs to the caller. Fill opens it if it is closed and closes
                ' it again afterwards, and it leaves an already open connection open, so either
                ' state works here.
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' The table is disposed at End Using. The row picked below is still referenced
                    ' by drRecord and is returned with its values.
                    Using dtTable As New clsDbItemDynamic.clsDtItemDynamic
                        ' Fill reads every row of the table into memory even though only the first
                        ' is kept, so the cost of this call grows with the size of the table.
                        sdaAdapter.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then
                            ' Rows(0) is a DataRow, and this assignment narrows it to the typed
                            ' row class. If the table ever produced rows of another class, the
                            ' conversion would throw InvalidCastException, and the Catch would
                            ' wrap it.
                            drRecord = dtTable.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException( _
            "clsDbItemDynamic.GetDataRow: " & _
            "Error retrieving data from table ""ItemDynamic"": " & exp.Message, exp)
        End Try

        ' Nothing when the table was empty, otherwise the first row filled.
        Return drRecord

    End Function
    ''' <summary>
    ''' Return a DataRow from the database matching the a SQL Where string.
    ''' </summary>
    ''' <param name="scConnection">An SQL Connection object</param>
    ''' <param name="aspParams">SQLParamter objects containing the parameters for the Where clause</param>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbItemDynamic.clsDrItemDynamic

        ' Follows the same Nothing-on-no-match rule as the overload without parameters.
        Dim drRecord As clsDbItemDynamic.clsDrItemDynamic = Nothing
        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim aliWheres As New List(Of String)

            strSQL = "SELECT " & _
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

            ' Unlike the Like variants, every parameter becomes an equality test whatever its
            ' value type, so a String value containing '%' is matched literally. For example,
            ' @ItemID = 42 and @StoreID = 1 give WHERE [ItemID] = @ItemID AND [StoreID] =
            ' @StoreID.
            For Each spParam In aspParams
                ' The '@' check runs inside the Try, so the caller sees its ApplicationException
                ' wrapped a second time by the general Catch.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                aliWheres.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
            Next spParam
            ' With no parameters the query is unfiltered, and the method returns the first row of
            ' the whole table, as the single-argument overload does.
            If aliWheres.Count > 0 Then
                strSQL &= " WHERE " & Join(aliWheres.ToArray, " AND ")
            End If

            ' Retrieve the record
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' The parameters are added as they are. Because a SqlParameter can sit in only one
                ' command's collection, callers need new parameter objects for each call.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDbItemDynamic.clsDtItemDynamic
                        sdaAdapter.Fill(dtTable)
                        ' When several rows match, only the first is kept and the rest are
                        ' dropped. With no ORDER BY, the server decides which row comes first.
                        If dtTable.Rows.Count > 0 Then
                            drRecord = dtTable.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException( _
            "clsDbItemDynamic.GetDataRow: " & _
            "Error retrieving data from table ""ItemDynamic"": " & exp.Message, exp)
        End Try

        Return drRecord

    End Function

    ''' <summary>
    ''' Return a DataRow from the database matching the a SQL Where string.
    ''' </summary>
    ''' <param name="scConnection">An SQL Connection object</param>
    ''' <param name="aspParams">SQLParamter objects containing the parameters for the Where clause</param>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbItemDynamic.clsDrItemDynamic

        ' Works like GetDataRow with parameters, except that String values are compared with LIKE,
        ' so the row returned is the first of what may be many pattern matches.
        Dim drRecord As clsDbItemDynamic.clsDrItemDynamic = Nothing
        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim aliWheres As New List(Of String)

            strSQL = "SELECT " & _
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

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The value's runtime type decides the operator. A String such as "%Blue%" gives
                ' LIKE and matches any value containing Blue, while an Integer such as 7 gives =.
                If TypeOf spParam.Value Is String Then
                    aliWheres.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
                Else
                    aliWheres.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
                End If
            Next spParam
            If aliWheres.Count > 0 Then
                strSQL &= " WHERE " & Join(aliWheres.ToArray, " AND ")
            End If

            ' Retrieve the record
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' The caller's parameter objects supply the values for the placeholders built
                ' above. Their names must match those placeholders exactly, and they do, because
                ' each placeholder was taken from the parameter's own name.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDbItemDynamic.clsDtItemDynamic
                        sdaAdapter.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then
                            ' Only the first matching row is returned, so a broad pattern such as
                            ' "%" on a String parameter reduces the result to a single row in
                            ' server order.
                            drRecord = dtTable.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            ' The message prefix reads GetDataRow, so in logs, errors from this method look the
            ' same as those from the GetDataRow overloads. InnerException holds the original
            ' error.
            Throw New ApplicationException( _
            "clsDbItemDynamic.GetDataRow: " & _
            "Error retrieving data from table ""ItemDynamic"": " & exp.Message, exp)
        End Try

        Return drRecord

    End Function

    ''' <summary>
    ''' Return a DataRow from the database matching the key field.
    ''' </summary>
    ''' <param name="intID">An Integer containing the ID value of the 
    ''' record to be retrieved.</param>
    ''' <param name="scConnection">An SQL Connection object</param>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDbItemDynamic.clsDrItemDynamic

        ' Starts as Nothing, which is what the caller gets when no row has the given ID.
        Dim drRecord As clsDbItemDynamic.clsDrItemDynamic = Nothing
        Try
            Dim strSQL As String
            ' The ID filter is fixed in the SQL text, and the value is bound through @ID, so no
            ' caller text enters the query.
            strSQL = "SELECT " & _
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

            ' Retrieve the record
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' AddWithValue infers the SQL type from the Integer argument, so the server
                ' receives an int parameter. For example, intID = 15 returns the row whose ID is
                ' 15, or Nothing if there is none.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDbItemDynamic.clsDtItemDynamic
                        sdaAdapter.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then
                            ' When ID values are unique, at most one row matches, and the first
                            ' row is that record.
                            drRecord = dtTable.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException( _
            "clsDbItemDynamic.GetDataRow: " & _
            "Error retrieving data from table ""ItemDynamic"": " & exp.Message, exp)
        End Try

        Return drRecord

    End Function

    ''' <summary>
    ''' Return a Data Table containing all records in the ItemDynamic table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDbItemDynamic.clsDtItemDynamic

        ' Assigned just before Fill, so it always holds a table when the Return is reached.
        Dim dtTable As clsDbItemDynamic.clsDtItemDynamic

        Try
            Dim strSQL As String

            ' Unfiltered and unsorted: every row of ItemDynamic comes back, in whatever order the
            ' server sends them.
            strSQL = "SELECT " & _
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

            ' Retrieve the record
            Using scCommand As New SqlCommand(strSQL, scConnection)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' Created inside the adapter's Using but not disposed here, because the table
                    ' passes to the caller with the return value.
                    dtTable = New clsDbItemDynamic.clsDtItemDynamic
                    ' Fill opens a closed connection for the length of the call and closes it
                    ' afterwards. An already open connection stays open, which lets a caller run
                    ' several reads on one open connection.
                    sdaAdapter.Fill(dtTable)
                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException( _
            "clsDbItemDynamic.GetDataTable: " & _
            "Error retrieving data from table ""ItemDynamic"": " & exp.Message, exp)
        End Try

        Return dtTable

    End Function

    ''' <summary>
    ''' Return a Data Table containing all records in the ItemDynamic table
    ''' </summary>
    ''' <param name="strOrderBy">A string containing the Column names 
    ''' to sort by</param>
    ''' <param name="scConnection">An SQL Connection object</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDbItemDynamic.clsDtItemDynamic

        ' Set only after the sort order passes validation, so an invalid order never leaves a
        ' partly built table.
        Dim dtTable As clsDbItemDynamic.clsDtItemDynamic

        Try
            Dim strSQL As String

            ' The pattern admits only column names, each optionally followed by ASC or DESC,
            ' separated by commas. For example, "[StoreID], ItemID DESC" passes,
            ' while quotes, semicolons, parentheses and dashes are rejected before any SQL is
            ' built. Column names are not checked against the table, so an unknown one fails at
            ' the server instead.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
                ' Thrown inside the Try, so the caller receives this ArgumentException as the
                ' InnerException of an ApplicationException, not directly.
                Throw New ArgumentException("Invalid sort order: " & strOrderBy)
            End If

            ' ORDER BY cannot take column names as parameters, so the checked strOrderBy is placed
            ' directly in the SQL text. When it is Nothing, empty or whitespace at this point,
            ' ORDER BY (SELECT NULL) keeps the statement valid while imposing no order.
            strSQL = "SELECT " & _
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
             "ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            ' Retrieve the record
            Using scCommand As New SqlCommand(strSQL, scConnection)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtTable = New clsDbItemDynamic.clsDtItemDynamic
                    ' Fill adds rows in the order the server returns them, so the DataTable keeps
                    ' the ORDER BY sequence. For example, "[StoreID], [ItemID] DESC" groups rows
                    ' by store, with the highest ItemID first in each group.
                    sdaAdapter.Fill(dtTable)
                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException( _
            "clsDbItemDynamic.GetDataTable: " & _
            "Error retrieving data from table ""ItemDynamic"": " & exp.Message, exp)
        End Try

        Return dtTable

    End Function

    ''' <summary>
    ''' Return a Data Table containing all records in 
    ''' the table that match the WHERE parameters.
    ''' </summary>
    ''' <param name="scConnection">An SQL Connection object</param>
    ''' <param name="aspParams">SQLParamter objects containing the 
    ''' parameters for the Where clause</param>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbItemDynamic.clsDtItemDynamic

        ' Assigned only after the WHERE clause is built and the command prepared. An invalid
        ' parameter name throws before this is set.
        Dim dtTable As clsDbItemDynamic.clsDtItemDynamic

        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim aliWheres As New List(Of String)

            strSQL = "SELECT " & _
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

            ' Equality only: a String value is compared exactly, so patterns need
            ' GetDataTableLike. For example, parameters named @StoreID and @TaxID give WHERE
            ' [StoreID] = @StoreID AND [TaxID] = @TaxID.
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                aliWheres.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
            Next spParam

            ' With an empty ParamArray no WHERE is added, and the result is every row, the same as
            ' the one-argument GetDataTable.
            If aliWheres.Count > 0 Then
                strSQL &= " WHERE " & Join(aliWheres.ToArray, " AND ")
            End If

            ' Retrieve the record
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' The values reach the server as parameters, not as SQL text. Each SqlParameter
                ' can belong to only one collection, so parameter objects should not be reused
                ' across calls.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' A new table per call. The caller owns it and is responsible for it after the
                    ' return.
                    dtTable = New clsDbItemDynamic.clsDtItemDynamic
                    sdaAdapter.Fill(dtTable)
                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException( _
            "clsDbItemDynamic.GetDataTable: " & _
            "Error retrieving data from table ""ItemDynamic"": " & exp.Message, exp)
        End Try

        Return dtTable

    End Function

    ''' <summary>
    ''' Return a Data Table containing all records in 
    ''' the table that match the WHERE clause, sorted 
    ''' according to the specified order.
    ''' </summary>
    ''' <param name="strOrderBy">A string containing 
    ''' Column names to sort by, separated by commas</param>
    ''' <param name="scConnection">An SQL Connection object</param>
    ''' <param name="aspParams">SQLParamter objects containing the parameters for the Where clause</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbItemDynamic.clsDtItemDynamic

        ' Assigned only after the WHERE and ORDER BY parts are built and checked, so any
        ' validation failure leaves it unset and throws instead.
        Dim dtTable As clsDbItemDynamic.clsDtItemDynamic

        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim aliWheres As New List(Of String)

            strSQL = "SELECT " & _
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

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' As in GetDataTable, every parameter becomes an equality test whatever its value
                ' type, and the conditions are joined with AND.
                aliWheres.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
            Next spParam

            If aliWheres.Count > 0 Then
                strSQL &= " WHERE " & Join(aliWheres.ToArray, " AND ")
            End If

            ' Validation happens after the WHERE clause is built but before any command is
            ' created, so a rejected sort order never reaches the server. As in the other
            ' overload, the ArgumentException reaches the caller wrapped in an
            ' ApplicationException.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
                Throw New ArgumentException("Invalid sort order: " & strOrderBy)
            End If

            ' Unlike the overload without parameters, an empty or whitespace order adds no ORDER
            ' BY at all, so rows come back in server order. ORDER BY must follow WHERE in SQL,
            ' which is why it is appended last.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy

            ' Retrieve the record
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' The WHERE placeholders bind to these parameters by name. ORDER BY takes no
                ' parameters, so only the WHERE values travel this way.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtTable = New clsDbItemDynamic.clsDtItemDynamic
                    ' Rows are added in ORDER BY order when a sort was given, otherwise in
                    ' whatever order the server returns them.
                    sdaAdapter.Fill(dtTable)
                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException( _
            "clsDbItemDynamic.GetDataTable: " & _
            "Error retrieving data from table ""ItemDynamic"": " & exp.Message, exp)
        End Try

        Return dtTable

    End Function

    ''' <summary>
    ''' Return a Data Table containing all records in 
    ''' the table that match the WHERE clause.
    ''' </summary>
    ''' <param name="scConnection">An SQL Connection object</param>
    ''' <param name="aspParams">SQLParamter objects containing the 
    ''' parameters for the Where clause</param>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbItemDynamic.clsDtItemDynamic

        ' Assigned just before Fill, so it is set whenever the Return after the Try is reached.
        Dim dtTable As clsDbItemDynamic.clsDtItemDynamic

        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim aliWheres As New List(Of String)

            strSQL = "SELECT " & _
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

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' String values get LIKE and all others get =. For example, an Integer 2 in
                ' @StoreID and the String "10%" in @ItemID give WHERE [StoreID] = @StoreID AND
                ' [ItemID] LIKE @ItemID.
                If TypeOf spParam.Value Is String Then
                    aliWheres.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
                Else
                    aliWheres.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
                End If
            Next spParam

            ' No parameters means no WHERE, so every row is returned, as with the one-argument
            ' GetDataTable.
            If aliWheres.Count > 0 Then
                strSQL &= " WHERE " & Join(aliWheres.ToArray, " AND ")
            End If

            ' Retrieve the record
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' Parameter values, including any wildcards in String values, go to the server as
                ' bound parameters, not as SQL text.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtTable = New clsDbItemDynamic.clsDtItemDynamic
                    ' Every matching row is kept, unlike GetDataRowLike, which keeps only the
                    ' first.
                    sdaAdapter.Fill(dtTable)
                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException( _
            "clsDbItemDynamic.GetDataTable: " & _
            "Error retrieving data from table ""ItemDynamic"": " & exp.Message, exp)
        End Try

        ' Returns a table that may be empty but is never Nothing, since a failed fill throws
        ' instead of reaching this line.
        Return dtTable

    End Function

#End Region

#End Region


End Class
