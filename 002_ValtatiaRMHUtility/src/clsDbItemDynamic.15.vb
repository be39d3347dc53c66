' Reads rows from the ItemDynamic table and returns them either in a clsDtItemDynamic (the
' GetDataTable methods) or in a clsDsItemDynamic DataSet, where the rows go into a table named
' "ItemDynamic" (the GetDataSet methods). Every method builds one SELECT over the same fixed
' column list. It then adds an optional WHERE clause and an optional ORDER BY text, runs the query
' through a SqlDataAdapter on the caller's connection and transaction, and returns a newly created
' container. The filter is either a single integer bound as @ID or a set of caller-built
' SqlParameters whose names, without the leading '@', are used as column names. The Like methods
' turn string-valued parameters into LIKE tests; every other value becomes an equality test. No
' state is kept between calls, so the methods can be called in any order.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbItemDynamic

#Region "GetDataTables"

#Region "GetDataTable - Like"

        Friend Shared Function GetDataTableLike(scConnection As SqlConnection, stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtItemDynamic
            ' The '@' name check below also runs inside this Try, so its exception reaches the
            ' caller wrapped by the generic Catch at the end.
            Try

                Dim strQuery As String
                Dim spParam As SqlParameter
                ' Holds one condition text per parameter, in the order the parameters were passed;
                ' the conditions are joined with AND after the loop.
                Dim astrWhere As New List(Of String)

                ' The columns are listed explicitly, so the result always has this order and this
                ' set of 45 columns. The same list is repeated in each query method of this file,
                ' so adding or renaming a column means editing each copy. The space after
                ' [SyncGuid] keeps FROM separate from the last column name.
                strQuery = "SELECT " & _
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
                ' An empty ParamArray skips this loop entirely, which leaves astrWhere empty and
                ' produces the unfiltered query.
                For Each spParam In aspParams
                    ' The '@' is needed because each name is used twice: stripped, as the
                    ' bracketed column name, and unchanged, as the placeholder bound to the
                    ' parameter. A name such as "StoreID" would give a placeholder that SQL Server
                    ' cannot bind.
                    If Not spParam.ParameterName.StartsWith("@") Then
                        ' This exception is thrown inside the Try, so the generic Catch wraps it.
                        ' Callers therefore see it as the InnerException of an "Error retrieving
                        ' data" ApplicationException.
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                    End If
                    ' The branch depends on the runtime type of Value, not on the parameter's
                    ' DbType or SqlDbType. A parameter declared as text but holding Nothing or
                    ' DBNull.Value takes the = branch, and a String value takes LIKE whatever type
                    ' was declared.
                    If TypeOf spParam.Value Is String Then
                        ' Trim('@'c) removes '@' from both ends of the name, so "@ItemID" becomes
                        ' "[ItemID] LIKE @ItemID". The % and _ characters inside the value keep
                        ' their LIKE meaning.
                        astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        ' Numbers, dates, GUIDs and any other non-string values are compared with
                        ' =. For example, @StoreID holding 5 gives "[StoreID] = @StoreID".
                        astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                Next
                ' Leaving out WHERE when no condition was built keeps the statement valid, because
                ' " WHERE " followed by nothing is a syntax error.
                If astrWhere.Count > 0 Then
                    ' The leading space is needed because the base text ends in "[ItemDynamic]"
                    ' with no trailing space. For example, @StoreID = 2 plus @LastSold holding a
                    ' date give " WHERE [StoreID] = @StoreID AND [LastSold] = @LastSold".
                    strQuery &= " WHERE " & Join(astrWhere.ToArray, " AND ")
                End If

                ' The command runs on the caller's connection and transaction. When the connection
                ' has a pending local transaction, SqlClient requires the command to carry that
                ' same transaction, so callers pass it, or Nothing when there is none.
                ' SqlDataAdapter.Fill opens a closed connection only for the fill and leaves an
                ' already open one open.
                Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
                    ' AddRange attaches the caller's own SqlParameter objects.
                    ' SqlParameterCollection rejects a parameter that another collection already
                    ' holds, so each call needs parameter instances that are not attached to a
                    ' different command.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ' A new container is created on every call, so the result never holds rows
                        ' from an earlier call.
                        Dim dsData As New clsDtItemDynamic
                        ' Fill runs the SELECT and loads every returned row. A query that matches
                        ' nothing gives an empty container, not Nothing.
                        sdaAdapter.Fill(dsData)
                        ' Returning from inside the Using blocks still disposes the adapter and
                        ' the command before control reaches the caller.
                        Return dsData
                    End Using
                End Using
            Catch ex As System.Threading.ThreadAbortException
                ' ThreadAbortException is caught before the generic handler and rethrown
                ' unchanged, so an abort keeps its own type and is not wrapped in
                ' ApplicationException.
                Throw
            Catch ex As Exception
                ' Wraps every other failure, such as a parameter name that is not a column, a SQL
                ' error, a connection problem or the '@' check above, and keeps the original as
                ' InnerException. All four GetDataTable methods use the same "GetDataTable"
                ' prefix, so the inner exception and stack trace identify which one failed.
                Throw New ApplicationException("clsDbItemDynamic.GetDataTable: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' Builds the same LIKE/= filter as GetDataTableLike, then appends strOrderBy after the
        ''' WHERE clause. strOrderBy comes before the connection because a ParamArray must be the
        ''' last parameter. It is inserted into the statement exactly as given, so it must be a
        ''' complete sort list such as "[StoreID], [ItemID] DESC"; an empty string leaves a bare
        ''' ORDER BY and the query fails.
        ''' </summary>
        Friend Shared Function GetDataTableLikeSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtItemDynamic
            Try

                Dim strQuery As String
                Dim spParam As SqlParameter
                Dim astrWhere As New List(Of String)

                ' This is the same fixed column list as the other methods; the ORDER BY text may
                ' name any of these columns.
                strQuery = "SELECT " & _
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
                ' This is the same per-parameter loop as in GetDataTableLike: String values become
                ' LIKE tests and all other values become = tests.
                For Each spParam In aspParams
                    ' A name without '@' stops the call before any SQL is sent.
                    If Not spParam.ParameterName.StartsWith("@") Then
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                    End If
                    If TypeOf spParam.Value Is String Then
                        astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                Next
                ' With no parameters, the statement goes straight from FROM to ORDER BY, which
                ' sorts the whole table.
                If astrWhere.Count > 0 Then
                    strQuery &= " WHERE " & Join(astrWhere.ToArray, " AND ")
                End If
                ' ORDER BY is appended after the optional WHERE, as SQL requires, and its leading
                ' space separates it from either [ItemDynamic] or the last condition. For example,
                ' @StoreID = 1 with strOrderBy "[ItemID]" gives "... WHERE [StoreID] = @StoreID
                ' ORDER BY [ItemID]".
                strQuery &= " ORDER BY " & strOrderBy

                Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
                    ' The parameters are bound only after the text is final, and the placeholders
                    ' in the text are exactly their names.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsData As New clsDtItemDynamic
                        ' Rows arrive in the order set by strOrderBy.
                        sdaAdapter.Fill(dsData)
                        Return dsData
                    End Using
                End Using
            Catch ex As System.Threading.ThreadAbortException
                Throw
            Catch ex As Exception
                ' The message prefix is the same as the other GetDataTable methods; the original
                ' error is kept as InnerException.
                Throw New ApplicationException("clsDbItemDynamic.GetDataTable: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
            End Try
        End Function

#End Region

#Region "GetDataTable - Single ID"

        ''' <summary>
        ''' Returns the rows whose [ID] equals intID; if none match, the container is empty. The ID
        ''' is always bound as a parameter and never written into the SQL text.
        ''' </summary>
        Friend Shared Function GetDataTable(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDtItemDynamic
            Try

                Dim strQuery As String

                ' The filter WHERE [ID] = @ID is part of the fixed text, and @ID is supplied just
                ' below.
                strQuery = "SELECT " & _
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
                    "FROM [ItemDynamic] WHERE [ID] = @ID"

                ' The caller's connection and transaction are used as in the methods above, so any
                ' pending transaction on the connection must be passed here.
                Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
                    ' AddWithValue infers SqlDbType.Int from the Integer argument. The name must
                    ' match the @ID placeholder in the text, or SQL Server reports an undeclared
                    ' variable.
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsData As New clsDtItemDynamic
                        ' If no row has this ID, Fill loads nothing and the empty container is
                        ' returned.
                        sdaAdapter.Fill(dsData)
                        Return dsData
                    End Using
                End Using
            Catch ex As System.Threading.ThreadAbortException
                Throw
            Catch ex As Exception
                ' Any failure is reported with the shared GetDataTable prefix and the original
                ' exception kept inside.
                Throw New ApplicationException("clsDbItemDynamic.GetDataTable: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
            End Try
        End Function

        Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDtItemDynamic
            Try

                Dim strQuery As String

                strQuery = "SELECT " & _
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
                    "FROM [ItemDynamic] WHERE [ID] = @ID " & _
                    "ORDER BY " & strOrderBy

                ' The command is built from the finished text, which already contains both the ID
                ' placeholder and the sort text.
                Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
                    ' This binds intID to @ID, as in GetDataTable.
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsData As New clsDtItemDynamic
                        sdaAdapter.Fill(dsData)
                        Return dsData
                    End Using
                End Using
            Catch ex As System.Threading.ThreadAbortException
                Throw
            Catch ex As Exception
                ' Errors are wrapped with the shared GetDataTable prefix.
                Throw New ApplicationException("clsDbItemDynamic.GetDataTable: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
            End Try
        End Function

#End Region

#End Region

#Region "GetDataSets"

        ''' <summary>
        ''' Loads the entire ItemDynamic table into a new clsDsItemDynamic, with no filter and no
        ''' sort, so the row order is whatever SQL Server returns. A call such as GetDataSet(conn,
        ''' tx) with no further arguments selects this overload rather than the ParamArray one, and
        ''' both give the whole table.
        ''' </summary>
        Friend Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDsItemDynamic
            Try

                Dim strQuery As String

                strQuery = "SELECT " & _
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

                ' No parameters are added, because the text has no placeholders.
                Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsData As New clsDsItemDynamic
                        ' Fill with a DataSet and a table name puts the rows into the DataTable
                        ' called "ItemDynamic". If the DataSet already defines a table with that
                        ' name, the rows go there; otherwise Fill creates one. Callers must read
                        ' the result from that table name.
                        sdaAdapter.Fill(dsData, "ItemDynamic")
                        Return dsData
                    End Using
                End Using
            Catch ex As System.Threading.ThreadAbortException
                Throw
            Catch ex As Exception
                ' Every GetDataSet method in this file shares this "GetDataSet" prefix; the inner
                ' exception tells which query failed.
                Throw New ApplicationException("clsDbItemDynamic.GetDataSet: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' Loads the whole table sorted by strOrderBy. With only strOrderBy, the connection and the
        ''' transaction, this overload is chosen over the ParamArray one, and both give the same
        ''' result.
        ''' </summary>
        Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDsItemDynamic
            Try

                Dim strQuery As String

                ' The space after [ItemDynamic] keeps the table name apart from ORDER BY, because
                ' strOrderBy follows directly.
                strQuery = "SELECT " & _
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

                Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsData As New clsDsItemDynamic
                        ' The rows go into the "ItemDynamic" table of the new DataSet, in the
                        ' requested order.
                        sdaAdapter.Fill(dsData, "ItemDynamic")
                        Return dsData
                    End Using
                End Using
            Catch ex As System.Threading.ThreadAbortException
                Throw
            Catch ex As Exception
                ' Errors are wrapped with the shared GetDataSet prefix.
                Throw New ApplicationException("clsDbItemDynamic.GetDataSet: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
            End Try
        End Function

        Friend Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsItemDynamic
            Try

                Dim strQuery As String
                Dim spParam As SqlParameter
                Dim astrWhere As New List(Of String)

                strQuery = "SELECT " & _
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
                ' Each parameter adds exactly one condition; the type of Value plays no part here.
                For Each spParam In aspParams
                    ' The '@' check works as in the Like methods, and its exception is wrapped by
                    ' the Catch below.
                    If Not spParam.ParameterName.StartsWith("@") Then
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                    End If
                    ' Trim('@'c) gives the column name, and the untrimmed name is the placeholder:
                    ' "@ItemID" becomes "[ItemID] = @ItemID".
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                Next
                ' With an empty ParamArray, no WHERE is added and the whole table is returned.
                If astrWhere.Count > 0 Then
                    strQuery &= " WHERE " & Join(astrWhere.ToArray, " AND ")
                End If

                Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
                    ' These are the caller's own parameter objects, so they must not already
                    ' belong to another command's collection.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsData As New clsDsItemDynamic
                        ' The rows go into the "ItemDynamic" table of the new DataSet.
                        sdaAdapter.Fill(dsData, "ItemDynamic")
                        Return dsData
                    End Using
                End Using
            Catch ex As System.Threading.ThreadAbortException
                Throw
            Catch ex As Exception
                ' Errors are wrapped with the shared GetDataSet prefix.
                Throw New ApplicationException("clsDbItemDynamic.GetDataSet: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' Combines the exact-match filter of the ParamArray GetDataSet with an ORDER BY built from
        ''' strOrderBy. strOrderBy is the first argument because the ParamArray must come last.
        ''' </summary>
        Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsItemDynamic
            Try

                Dim strQuery As String
                Dim spParam As SqlParameter
                Dim astrWhere As New List(Of String)

                strQuery = "SELECT " & _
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
                ' Builds the same = conditions as the exact-match GetDataSet.
                For Each spParam In aspParams
                    If Not spParam.ParameterName.StartsWith("@") Then
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                    End If
                    ' For example, "@StoreID" becomes "[StoreID] = @StoreID" whether its value is
                    ' a number or a string.
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                Next
                If astrWhere.Count > 0 Then
                    strQuery &= " WHERE " & Join(astrWhere.ToArray, " AND ")
                End If
                ' The sort is appended after the optional WHERE. For example, @StoreID = 3 with
                ' "[ItemID]" gives "... WHERE [StoreID] = @StoreID ORDER BY [ItemID]".
                strQuery &= " ORDER BY " & strOrderBy

                Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsData As New clsDsItemDynamic
                        ' The rows fill the "ItemDynamic" table in the sorted order.
                        sdaAdapter.Fill(dsData, "ItemDynamic")
                        Return dsData
                    End Using
                End Using
            Catch ex As System.Threading.ThreadAbortException
                Throw
            Catch ex As Exception
                ' Errors are wrapped with the shared GetDataSet prefix.
                Throw New ApplicationException("clsDbItemDynamic.GetDataSet: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' Uses the same LIKE/= filter as GetDataTableLike but returns a clsDsItemDynamic, with the
        ''' rows in its "ItemDynamic" table. The caller supplies any wildcards inside the string
        ''' values.
        ''' </summary>
        Friend Shared Function GetDataSetLike(scConnection As SqlConnection, stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsItemDynamic
            Try

                Dim strQuery As String
                Dim spParam As SqlParameter
                Dim astrWhere As New List(Of String)

                strQuery = "SELECT " & _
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
                ' An empty ParamArray means no conditions and therefore the whole table.
                For Each spParam In aspParams
                    If Not spParam.ParameterName.StartsWith("@") Then
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                    End If
                    ' Only a String Value takes LIKE; Nothing, DBNull.Value and non-string values
                    ' take =.
                    If TypeOf spParam.Value Is String Then
                        ' For example, "@SyncGuid" holding a string gives "[SyncGuid] LIKE
                        ' @SyncGuid".
                        astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                Next
                If astrWhere.Count > 0 Then
                    ' The conditions are joined with AND, so a row must satisfy all of them.
                    strQuery &= " WHERE " & Join(astrWhere.ToArray, " AND ")
                End If

                Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsData As New clsDsItemDynamic
                        ' The rows go into the DataSet's "ItemDynamic" table.
                        sdaAdapter.Fill(dsData, "ItemDynamic")
                        Return dsData
                    End Using
                End Using
            Catch ex As System.Threading.ThreadAbortException
                Throw
            Catch ex As Exception
                ' Errors are wrapped with the shared GetDataSet prefix.
                Throw New ApplicationException("clsDbItemDynamic.GetDataSet: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' Uses the LIKE/= filter of GetDataSetLike followed by the caller's ORDER BY text.
        ''' strOrderBy is inserted as given and must be a valid sort list.
        ''' </summary>
        Friend Shared Function GetDataSetLikeSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsItemDynamic
            Try

                Dim strQuery As String
                Dim spParam As SqlParameter
                Dim astrWhere As New List(Of String)

                strQuery = "SELECT " & _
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
                ' This is the same loop as GetDataSetLike.
                For Each spParam In aspParams
                    If Not spParam.ParameterName.StartsWith("@") Then
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                    End If
                    ' The runtime type of Value chooses LIKE or =, as in the other Like methods.
                    If TypeOf spParam.Value Is String Then
                        astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                Next
                If astrWhere.Count > 0 Then
                    strQuery &= " WHERE " & Join(astrWhere.ToArray, " AND ")
                End If
                ' ORDER BY comes after the WHERE clause, or directly after [ItemDynamic] when
                ' there are no parameters.
                strQuery &= " ORDER BY " & strOrderBy

                Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsData As New clsDsItemDynamic
                        ' The sorted rows fill the "ItemDynamic" table of the new DataSet.
                        sdaAdapter.Fill(dsData, "ItemDynamic")
                        Return dsData
                    End Using
                End Using
            Catch ex As System.Threading.ThreadAbortException
                Throw
            Catch ex As Exception
                ' Errors are wrapped with the shared GetDataSet prefix.
                Throw New ApplicationException("clsDbItemDynamic.GetDataSet: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
            End Try
        End Function


#Region "GetDataSet - Single ID"

        ''' <summary>
        ''' Loads the rows whose [ID] equals intID into the DataSet's "ItemDynamic" table; if none
        ''' match, that table is empty. An Integer third argument to GetDataSet resolves here rather
        ''' than to the ParamArray overload.
        ''' </summary>
        Friend Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDsItemDynamic
            Try

                Dim strQuery As String

                ' The filter on [ID] is fixed in the text, and only its value varies.
                strQuery = "SELECT " & _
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
                    "FROM [ItemDynamic] WHERE [ID] = @ID"

                Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
                    ' The ID is bound as an Int parameter, inferred from the Integer argument, to
                    ' match the @ID placeholder.
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsData As New clsDsItemDynamic
                        ' The table name must be "ItemDynamic", the same as in the other
                        ' GetDataSet methods, so callers find the rows in the same place.
                        sdaAdapter.Fill(dsData, "ItemDynamic")
                        Return dsData
                    End Using
                End Using
            Catch ex As System.Threading.ThreadAbortException
                Throw
            Catch ex As Exception
                ' Errors are wrapped with the shared GetDataSet prefix, with the original
                ' exception kept as InnerException.
                Throw New ApplicationException("clsDbItemDynamic.GetDataSet: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
            End Try
        End Function

#End Region


#End Region

End Class
