Partial Friend NotInheritable Class clsDbItemDynamic
    ''' <summary>
    ''' Retrieves data from table "ItemDynamic" and returns result in a clsDsItemDynamic object.
    ''' </summary>
    ''' <param name="scConnection">A connection to the database</param>
    ''' <param name="intID">ID number</param>
    ''' <returns>A clsDsItemDynamic object containing the resulting data</returns>
    Friend Shared Function GetRecord( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intID As Integer _
    ) As clsDsItemDynamic
        ' This overload takes no transaction. SqlClient refuses a command without its transaction
        ' while the connection has one pending, so use the GetDataRow or GetDataTable overloads
        ' inside a transaction.
        Try
            ' SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic] WHERE [ID] = @ID
            Const strSQL As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic] WHERE [ID] = @ID"
            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection)
                ' AddWithValue infers the SQL Int type from the Integer argument, matching the ID
                ' comparison.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(scCommand)
                    GetRecord = New clsDsItemDynamic
                    ' Fill opens a closed connection and closes it again afterwards, but it leaves
                    ' an already-open connection open. The rows go into the dataset table named
                    ' "ItemDynamic". If the typed dataset named its table differently, Fill would
                    ' add a separate untyped table instead.
                    sdaAdapter.Fill(GetRecord, "ItemDynamic")
                End Using
            End Using
        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            ' Every other failure, including the validation exceptions thrown inside this Try,
            ' reaches the caller as an ApplicationException. Its message carries the method name
            ' and the original message, and the original exception is kept as InnerException.
            Throw New System.ApplicationException("clsDbItemDynamic.GetRecord: Error retrieving data from table ""ItemDynamic"": " & exSQL.Message, exSQL)
        End Try
    End Function
    ''' <summary>
    ''' Retrieves data from table "ItemDynamic" and returns result in a clsDsItemDynamic object.
    ''' </summary>
    ''' <param name="scConnection">A connection to the database</param>
    ''' <param name="aspParams">SQL parameters used to sort and filter the data</param>
    ''' <returns>A clsDsItemDynamic object containing the resulting data</returns>
    Friend Shared Function GetRecord( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDsItemDynamic
        ' Returns a clsDsItemDynamic filtered by equality on each parameter. With no parameters it
        ' returns the whole table. It cannot be used while a transaction is pending on the
        ' connection.
        Try
            ' SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

            ' Calling with no parameters gives an empty array and no WHERE clause. Passing Nothing
            ' explicitly for the array fails in this loop, and that failure is also wrapped as an
            ' ApplicationException.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Names must start with "@" because the same name is used both as the placeholder
                ' and, after trimming, as the column. This exception is thrown inside the Try, so
                ' the caller receives it as the InnerException of the method's own
                ' ApplicationException.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The parameter name, minus its "@", is written into the SQL as the column name.
                ' For example, "@StoreID" becomes "[StoreID] = @StoreID". The name must therefore
                ' be exactly a column of ItemDynamic, since only the leading "@" is checked. All
                ' conditions are joined with AND. With the default ANSI_NULLS setting, a DBNull
                ' value never matches, so such a filter returns no rows.
                astrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            ' With no filters the query returns every row of ItemDynamic.
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")

            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection)
                ' AddRange attaches the caller's SqlParameter objects to this command's
                ' collection. A SqlParameter can belong to only one collection, and disposing the
                ' command does not detach them, so pass new parameter objects on every call.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(scCommand)
                    GetRecord = New clsDsItemDynamic
                    sdaAdapter.Fill(GetRecord, "ItemDynamic")
                End Using
            End Using
        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New System.ApplicationException("clsDbItemDynamic.GetRecord: Error retrieving data from table ""ItemDynamic"": " & exSQL.Message, exSQL)
        End Try
    End Function
    ''' <summary>
    ''' Retrieves data from table "ItemDynamic" and returns result in a clsDsItemDynamic object.
    ''' </summary>
    ''' <param name="scConnection">A connection to the database</param>
    ''' <param name="aspParams">SQL parameters used to sort and filter the data</param>
    ''' <returns>A clsDsItemDynamic object containing the resulting data</returns>
    Friend Shared Function GetRecordLike( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDsItemDynamic
        ' Like GetRecord, except that String values are matched with LIKE. It cannot be used while
        ' a transaction is pending on the connection.
        Try
            ' SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The choice between LIKE and = depends only on the runtime type of Value, not on
                ' SqlDbType. For example, "@ItemID" with the string "12%" gives "[ItemID] LIKE
                ' @ItemID", and the % and _ characters act as wildcards. The same parameter with
                ' the Integer 12 gives "[ItemID] = @ItemID". A string with no wildcards behaves as
                ' an exact match.
                If TypeOf spParam.Value Is String Then
                    astrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")

            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(scCommand)
                    GetRecordLike = New clsDsItemDynamic
                    sdaAdapter.Fill(GetRecordLike, "ItemDynamic")
                End Using
            End Using
        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New System.ApplicationException("clsDbItemDynamic.GetRecord: Error retrieving data from table ""ItemDynamic"": " & exSQL.Message, exSQL)
        End Try
    End Function
    ''' <summary>
    ''' Retrieves data from table "ItemDynamic" and returns the first row in a clsDrItemDynamic object.
    ''' </summary>
    ''' <param name="scConnection">A connection to the database</param>
    ''' <param name="stTransaction">A SQL Transaction within the database</param>
    ''' <returns>A clsDrItemDynamic object containing the resulting data</returns>
    Friend Shared Function GetDataRow( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction _
    ) As clsDbItemDynamic.clsDrItemDynamic
        ' Nothing is the result when no row is found, so callers must test for Nothing rather than
        ' expect an empty row.
        GetDataRow = Nothing

        Try
            ' SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]
            Const strSQL As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"
            ' stTransaction must be the connection's pending transaction when one is open, because
            ' SqlClient refuses to run the command otherwise. It may be Nothing when no
            ' transaction is open. The connection must already be open for a transaction to exist.
            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                Using sdaAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(scCommand)
                    Using dtItemDynamic As clsDtItemDynamic = New clsDtItemDynamic
                        ' Fill puts the rows into the typed table. By default it adds any selected
                        ' column the typed table lacks as an extra untyped column, so keep the
                        ' SELECT list and clsDtItemDynamic in step.
                        sdaAdapter.Fill(dtItemDynamic)
                        ' Without ORDER BY, the server does not guarantee which row comes first,
                        ' so with no filter the returned row is arbitrary. The whole table is
                        ' still read into memory just to return that one row.
                        If dtItemDynamic.Rows.Count > 0 Then GetDataRow = dtItemDynamic.Rows(0)
                    End Using
                End Using
            End Using
        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New System.ApplicationException("clsDbItemDynamic.GetDataRow: Error retrieving data from table ""ItemDynamic"": " & exSQL.Message, exSQL)
        End Try
    End Function
    ''' <summary>
    ''' Retrieves data from table "ItemDynamic" and returns the first row in a clsDrItemDynamic object.
    ''' </summary>
    ''' <param name="scConnection">A connection to the database</param>
    ''' <param name="stTransaction">A SQL Transaction within the database</param>
    ''' <param name="aspParams">SQL parameters to filter data</param>
    ''' <returns>A clsDrItemDynamic object containing the resulting data</returns>
    Friend Shared Function GetDataRow( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDbItemDynamic.clsDrItemDynamic
        ' Nothing is returned when the filters match no row.
        GetDataRow = Nothing

        Try
            ' SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Each parameter becomes "[name] = @name", joined with AND. The names must be real
                ' ItemDynamic columns.
                astrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")

            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' These parameter objects become owned by this command, so supply new ones on each
                ' call.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(scCommand)
                    Using dtItemDynamic As clsDtItemDynamic = New clsDtItemDynamic
                        sdaAdapter.Fill(dtItemDynamic)
                        ' When several rows match, only the first one read is returned, and
                        ' without ORDER BY that choice is not fixed.
                        If dtItemDynamic.Rows.Count > 0 Then GetDataRow = dtItemDynamic.Rows(0)
                    End Using
                End Using
            End Using
        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New System.ApplicationException("clsDbItemDynamic.GetDataRow: Error retrieving data from table ""ItemDynamic"": " & exSQL.Message, exSQL)
        End Try
    End Function
    ''' <summary>
    ''' Retrieves data from table "ItemDynamic" and returns the first row in a clsDrItemDynamic object.
    ''' </summary>
    ''' <param name="scConnection">A connection to the database</param>
    ''' <param name="stTransaction">A SQL Transaction within the database</param>
    ''' <param name="aspParams">SQL parameters to filter data</param>
    ''' <returns>A clsDrItemDynamic object containing the resulting data</returns>
    Friend Shared Function GetDataRowLike( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDbItemDynamic.clsDrItemDynamic
        ' Nothing is returned when no row matches the filters or patterns.
        GetDataRowLike = Nothing

        Try
            ' SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Same rule as GetRecordLike: String values become LIKE patterns where % and _ are
                ' wildcards, and every other value type, including DBNull, becomes an equality
                ' test.
                If TypeOf spParam.Value Is String Then
                    astrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")

            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(scCommand)
                    Using dtItemDynamic As clsDtItemDynamic = New clsDtItemDynamic
                        sdaAdapter.Fill(dtItemDynamic)
                        ' Only the first matching row is returned. With LIKE patterns several rows
                        ' often match, and which one comes first is unspecified.
                        If dtItemDynamic.Rows.Count > 0 Then GetDataRowLike = dtItemDynamic.Rows(0)
                    End Using
                End Using
            End Using
        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New System.ApplicationException("clsDbItemDynamic.GetDataRow: Error retrieving data from table ""ItemDynamic"": " & exSQL.Message, exSQL)
        End Try
    End Function
    ''' <summary>
    ''' Retrieves data from table "ItemDynamic" and returns the first row in a clsDrItemDynamic object.
    ''' </summary>
    ''' <param name="scConnection">A connection to the database</param>
    ''' <param name="stTransaction">A SQL Transaction within the database</param>
    ''' <param name="intID">ID number</param>
    ''' <returns>A clsDrItemDynamic object containing the resulting data</returns>
    Friend Shared Function GetDataRow( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal intID As Integer _
    ) As clsDbItemDynamic.clsDrItemDynamic
        ' Nothing is returned when no row has this ID.
        GetDataRow = Nothing

        Try
            ' SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic] WHERE [ID] = @ID
            Const strSQL As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic] WHERE [ID] = @ID"
            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(scCommand)
                    Using dtItemDynamic As clsDtItemDynamic = New clsDtItemDynamic
                        sdaAdapter.Fill(dtItemDynamic)
                        ' IDs are used as the lookup key here, so at most the first row with this
                        ' ID is returned.
                        If dtItemDynamic.Rows.Count > 0 Then GetDataRow = dtItemDynamic.Rows(0)
                    End Using
                End Using
            End Using
        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New System.ApplicationException("clsDbItemDynamic.GetDataRow: Error retrieving data from table ""ItemDynamic"": " & exSQL.Message, exSQL)
        End Try
    End Function
    ''' <summary>
    ''' Retrieves data from table "ItemDynamic" and returns result in a clsDtItemDynamic object.
    ''' </summary>
    ''' <param name="scConnection">A connection to the database</param>
    ''' <param name="stTransaction">A SQL Transaction within the database</param>
    ''' <returns>A clsDtItemDynamic object containing the resulting data</returns>
    Friend Shared Function GetDataTable( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction _
    ) As clsDbItemDynamic.clsDtItemDynamic
        ' Returns every row of ItemDynamic, in no guaranteed order. The table is empty, not
        ' Nothing, when no rows exist.
        Try
            ' SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]
            Const strSQL As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"
            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                Using sdaAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(scCommand)
                    GetDataTable = New clsDtItemDynamic
                    sdaAdapter.Fill(GetDataTable)
                End Using
            End Using
        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New System.ApplicationException("clsDbItemDynamic.GetDataTable: Error retrieving data from table ""ItemDynamic"": " & exSQL.Message, exSQL)
        End Try
    End Function
    ''' <summary>
    ''' Retrieves data from table "ItemDynamic" and returns result in a clsDtItemDynamic object.
    ''' </summary>
    ''' <param name="scConnection">A connection to the database</param>
    ''' <param name="stTransaction">A SQL Transaction within the database</param>
    ''' <param name="strOrderBy">The fields on which the data is to be sorted — in a field_name [ASC|DESC] “,” comma-delimited list</param>
    ''' <returns>A clsDtItemDynamic object containing the resulting data</returns>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction _
    ) As clsDbItemDynamic.clsDtItemDynamic
        ' The sort string is validated before any SQL is built, so an invalid sort throws without
        ' touching the database.
        Try
            ' ORDER BY column names cannot be sent as parameters, so strOrderBy is pasted into the
            ' SQL text as-is. This pattern limits it to a comma-separated list of word-character
            ' names, each optionally in brackets and optionally followed by ASC or DESC in any
            ' case. For example, "Quantity DESC, [LastSold]" passes, while "Quantity; x" or "Price
            ' + 1" throws here. An empty or all-blank string also throws, because at least one
            ' name is required.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\s+(ASC|DESC))?\s*(,\s*\[?\w+\]?(\s+(ASC|DESC))?\s*)*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            ' SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic] ORDER BY 
            Dim strSQL As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic] ORDER BY " & strOrderBy
            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                Using sdaAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(scCommand)
                    GetDataTableSort = New clsDtItemDynamic
                    sdaAdapter.Fill(GetDataTableSort)
                End Using
            End Using
        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New System.ApplicationException("clsDbItemDynamic.GetDataTable: Error retrieving data from table ""ItemDynamic"": " & exSQL.Message, exSQL)
        End Try
    End Function
    ''' <summary>
    ''' Retrieves data from table "ItemDynamic" and returns result in a clsDtItemDynamic object.
    ''' </summary>
    ''' <param name="scConnection">A connection to the database</param>
    ''' <param name="stTransaction">A SQL Transaction within the database</param>
    ''' <param name="aspParams">SQL parameters to filter data</param>
    ''' <returns>A clsDtItemDynamic object containing the resulting data</returns>
    Friend Shared Function GetDataTable( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDbItemDynamic.clsDtItemDynamic
        ' Equality filter on each parameter, joined with AND. With no parameters this returns the
        ' whole table, the same result as the unfiltered overload.
        Try
            ' SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Same mapping as in GetRecord: the trimmed parameter name is used as the column
                ' name.
                astrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")

            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' These parameter objects become owned by this command, so supply new ones on each
                ' call.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(scCommand)
                    GetDataTable = New clsDtItemDynamic
                    sdaAdapter.Fill(GetDataTable)
                End Using
            End Using
        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New System.ApplicationException("clsDbItemDynamic.GetDataTable: Error retrieving data from table ""ItemDynamic"": " & exSQL.Message, exSQL)
        End Try
    End Function
    ''' <summary>
    ''' Retrieves data from table "ItemDynamic" and returns result in a clsDtItemDynamic object.
    ''' </summary>
    ''' <param name="scConnection">A connection to the database</param>
    ''' <param name="stTransaction">A SQL Transaction within the database</param>
    ''' <param name="aspParams">SQL parameters to filter data</param>
    ''' <param name="strOrderBy">The fields on which the data is to be sorted — in a field_name [ASC|DESC] “,” comma-delimited list</param>
    ''' <returns>A clsDtItemDynamic object containing the resulting data</returns>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDbItemDynamic.clsDtItemDynamic
        ' The filters are built first and the sort is validated and appended afterwards, giving
        ' "... WHERE ... ORDER BY ...".
        Try
            ' SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The trimmed parameter name is used as the column name, and conditions are joined
                ' with AND.
                astrWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")

            ' The check runs before strOrderBy is appended on the next line and uses the same
            ' pattern as the sort-only overload. Keep the two patterns identical. Names are not
            ' checked against the table here, so an unknown column passes and then fails at the
            ' server, reaching the caller as the wrapped ApplicationException.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\s+(ASC|DESC))?\s*(,\s*\[?\w+\]?(\s+(ASC|DESC))?\s*)*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            ' The ORDER BY must come after the WHERE clause built above. Appending the sort before
            ' the parameter loop would produce invalid SQL whenever filters are given.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' The parameters are added after the full SQL text is built. Their names must
                ' match the placeholders written into the WHERE clause.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(scCommand)
                    GetDataTableSort = New clsDtItemDynamic
                    sdaAdapter.Fill(GetDataTableSort)
                End Using
            End Using
        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New System.ApplicationException("clsDbItemDynamic.GetDataTable: Error retrieving data from table ""ItemDynamic"": " & exSQL.Message, exSQL)
        End Try
    End Function
End Class
