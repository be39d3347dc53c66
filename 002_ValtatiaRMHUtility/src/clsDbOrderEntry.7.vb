' Reads rows of the OrderEntry table through a connection owned by the caller and returns them
' either in a clsDtOrderEntry table or in the "OrderEntry" table of a clsDsOrderEntry dataset.
' Each method builds one SELECT over the same 24 columns. It may add a WHERE clause made from the
' caller's SqlParameter names, and an ORDER BY list that CheckOrderBy must accept before it is
' appended. A SqlDataAdapter then fills a new container. Every failure except a thread abort
' leaves as an ApplicationException that carries the original exception as its inner exception.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Partial Friend NotInheritable Class clsDbOrderEntry

    ' Retrieve the data from the database into a data table, and return that.
    ' The connection is passed in so the caller can manage the status of the connection.
    ' An empty table is returned if there is no data in the table.

#Region "Untyped DataSet"
    ''' <summary>
    ''' Returns every row unfiltered and unsorted. SqlDataAdapter.Fill opens a closed connection and
    ''' closes it again afterwards, but it leaves an already open connection open, so the caller
    ''' keeps control of the connection's state.
    ''' </summary>
    Friend Shared Function GetDataTable( _
      ByVal scConnection As SqlConnection) As clsDtOrderEntry

        ' All of the work sits inside one Try, so a failure in building the command or in the
        ' query surfaces with the same wrapped message.
        Try
            ' The column list and its order are repeated in every method of this file, so adding
            ' or renaming a column means changing every copy. The brackets quote each name as an
            ' identifier.
            Dim strSelect As String = "SELECT " & _
              "[Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], " & _
              "[Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], " & _
              "[Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
              "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
              "[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
              "FROM [OrderEntry]"
            ' The Using blocks dispose the command and the adapter but not the connection, which
            ' stays the caller's to close or reuse.
            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtOrderEntry()
                    ' Fill adds one row for each result record into the typed table, matching
                    ' result columns to table columns by name. A query that finds nothing leaves
                    ' the table empty rather than returning Nothing.
                    daTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so it keeps its type and is not turned into an
            ' ApplicationException by the handler below.
            Throw
        Catch ex As Exception
            ' Any other exception, including those thrown earlier inside this Try, is wrapped here
            ' with the method name and the original message, and ex is kept as InnerException for
            ' diagnosis.
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: " & _
              "Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Same query as the unfiltered overload, followed by a caller-supplied ORDER BY list such as
    ''' "[StoreID], Price DESC".
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection) As clsDtOrderEntry

        Try
            ' The sort text is validated before the SQL is built. A rejected list throws inside
            ' the Try and is caught below, so the caller sees "clsDbOrderEntry.GetDataTable: Error
            ' retrieving data from table "OrderEntry": Invalid sort order: ..." with the check's
            ' exception as its inner exception.
            CheckOrderBy(strOrderBy)
            ' The space after [OrderEntry] separates the table name from ORDER BY in the
            ' concatenated string.
            Dim strSelect As String = "SELECT " & _
              "[Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], " & _
              "[Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], " & _
              "[Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
              "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
              "[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
              "FROM [OrderEntry] " & _
              "ORDER BY " & strOrderBy
            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtOrderEntry()
                    daTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: " & _
              "Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Filters by equality on columns named after the parameters. A call that passes no parameters
    ''' at all binds to the overload without the ParamArray, because Visual Basic prefers an
    ''' overload that needs no ParamArray expansion, so both give the same unfiltered result.
    ''' </summary>
    Friend Shared Function GetDataTable( _
      ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDtOrderEntry

        Try
            Dim strSelect As String = "SELECT " & _
              "[Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], " & _
              "[Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], " & _
              "[Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
              "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
              "[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
              "FROM [OrderEntry]"
            Dim lstWhere As New List(Of String)()
            ' Each parameter becomes one condition, in the order given, so the parameter name
            ' doubles as the column name.
            For Each spParam As SqlParameter In aspParams
                ' The leading "@" is required because the name is used twice: stripped, as the
                ' column, and whole, as the placeholder. A name of "StoreID" throws here, and the
                ' error is then wrapped by the Catch below.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                      "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim removes "@" from both ends of the name, so "@StoreID" yields the condition
                ' "[StoreID] = @StoreID".
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                  spParam.ParameterName)
            Next
            ' A WHERE clause is only added when at least one condition exists, so an empty
            ' ParamArray produces a plain SELECT of all rows.
            If 0 < lstWhere.Count Then
                ' Conditions are combined only with AND, so every parameter must match. For
                ' example, @StoreID and @OrderID give "WHERE [StoreID] = @StoreID AND [OrderID] =
                ' @OrderID".
                strSelect &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                ' The caller's own SqlParameter objects are added to this command. ADO.NET lets a
                ' parameter belong to only one collection at a time, so callers should pass new
                ' parameter instances on each call.
                cmdSelect.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtOrderEntry()
                    daTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: " & _
              "Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Combines the equality filter with a validated sort list, producing SELECT ... WHERE ...
    ''' ORDER BY ....
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDtOrderEntry

        Try
            Dim strSelect As String = "SELECT " & _
              "[Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], " & _
              "[Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], " & _
              "[Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
              "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
              "[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
              "FROM [OrderEntry]"
            ' Parameter names are checked before the sort text, so when both are invalid the
            ' missing "@" is the error that gets reported.
            Dim lstWhere As New List(Of String)()
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                      "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                  spParam.ParameterName)
            Next
            If 0 < lstWhere.Count Then
                strSelect &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            ' ORDER BY must follow WHERE in the SQL, which is why the sort list is checked and
            ' appended only after the filter has been added.
            CheckOrderBy(strOrderBy)
            strSelect &= " ORDER BY " & strOrderBy
            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                cmdSelect.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtOrderEntry()
                    daTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: " & _
              "Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Like the equality filter, but the comparison is chosen per parameter from the runtime type
    ''' of its Value. No wildcards are added, so a string without "%" or "_" behaves like an exact
    ''' match, apart from LIKE's own pattern rules.
    ''' </summary>
    Friend Shared Function GetDataTableLike( _
      ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDtOrderEntry

        Try
            Dim strSelect As String = "SELECT " & _
              "[Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], " & _
              "[Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], " & _
              "[Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
              "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
              "[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
              "FROM [OrderEntry]"
            Dim lstWhere As New List(Of String)()
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                      "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Only a Value that is a String takes the LIKE branch; SqlDbType is not consulted.
                ' For example, @Description = "%mug%" gives "[Description] LIKE @Description",
                ' while @StoreID = 2, a Char, DBNull or Nothing value gives "=".
                If TypeOf (spParam.Value) Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                      spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                      spParam.ParameterName)
                End If
            Next
            ' As in the other filtered methods, a WHERE clause appears only if at least one
            ' parameter was passed.
            If 0 < lstWhere.Count Then
                strSelect &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                ' The parameters are attached unchanged, so any wildcards inside their string
                ' values reach the server as part of the pattern.
                cmdSelect.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtOrderEntry()
                    daTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: " & _
              "Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Pattern-matching filter plus sorting. The per-parameter LIKE or "=" choice is the same as in
    ''' GetDataTableLike, and the sort list is validated after the filter is built.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDtOrderEntry

        Try
            Dim strSelect As String = "SELECT " & _
              "[Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], " & _
              "[Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], " & _
              "[Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
              "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
              "[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
              "FROM [OrderEntry]"
            Dim lstWhere As New List(Of String)()
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                      "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The type test repeats the rule from GetDataTableLike, so the two methods must be
                ' changed together if the rule for choosing LIKE changes.
                If TypeOf (spParam.Value) Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                      spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                      spParam.ParameterName)
                End If
            Next
            If 0 < lstWhere.Count Then
                strSelect &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            ' A rejected sort list throws here, after the WHERE text has already been assembled,
            ' and no command is created.
            CheckOrderBy(strOrderBy)
            strSelect &= " ORDER BY " & strOrderBy
            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                cmdSelect.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtOrderEntry()
                    daTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: " & _
              "Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Looks up rows by [ID]. An ID that matches nothing gives an empty table, not an error, so
    ''' callers must check Rows.Count.
    ''' </summary>
    Friend Shared Function GetDataTable( _
      ByVal scConnection As SqlConnection, _
      ByVal intID As Integer) As clsDtOrderEntry

        Try
            Dim strSelect As String = "SELECT " & _
              "[Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], " & _
              "[Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], " & _
              "[Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
              "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
              "[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
              "FROM [OrderEntry] " & _
              "WHERE [ID] = @ID"
            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int parameter rather than as text in the SQL.
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtOrderEntry()
                    daTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: " & _
              "Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' ID lookup with a validated sort list appended after the fixed WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, _
      ByVal intID As Integer) As clsDtOrderEntry

        Try
            ' As in the other sorted methods, the sort text is checked before any SQL is
            ' assembled, so a bad list fails without touching the connection.
            CheckOrderBy(strOrderBy)
            Dim strSelect As String = "SELECT " & _
              "[Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], " & _
              "[Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], " & _
              "[Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
              "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
              "[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
              "FROM [OrderEntry] " & _
              "WHERE [ID] = @ID " & _
              "ORDER BY " & strOrderBy
            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtOrderEntry()
                    daTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: " & _
              "Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Function
#End Region

#Region "Typed DataSet - clsDsOrderEntry"
    ' Retrieve the data from the database into a typed dataset, and return that.
    ' The connection is passed in so the caller can manage the status of the connection.
    ' An empty dataset is returned if there is no data in the table.

    Friend Shared Function GetDataSet( _
      ByVal scConnection As SqlConnection) As clsDsOrderEntry

        ' The typed-DataSet methods mirror the table methods above; the only difference is the
        ' container they fill.
        Try
            Dim strSelect As String = "SELECT " & _
              "[Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], " & _
              "[Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], " & _
              "[Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
              "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
              "[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
              "FROM [OrderEntry]"
            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsOrderEntry
                    ' The table name "OrderEntry" tells Fill which table of the dataset receives
                    ' the rows. If the dataset has no table of that name, Fill creates one.
                    daTemp.Fill(ds, "OrderEntry")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The wrapped message names GetDataSet, which tells dataset failures apart from table
            ' failures in logs.
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: " & _
              "Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Dataset counterpart of GetDataTableSort; the sort list is validated first, and its rejection
    ''' is reported through the GetDataSet message.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection) As clsDsOrderEntry

        Try
            CheckOrderBy(strOrderBy)
            Dim strSelect As String = "SELECT " & _
              "[Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], " & _
              "[Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], " & _
              "[Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
              "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
              "[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
              "FROM [OrderEntry] " & _
              "ORDER BY " & strOrderBy
            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsOrderEntry
                    daTemp.Fill(ds, "OrderEntry")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: " & _
              "Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Dataset counterpart of the equality-filtered GetDataTable. Each parameter name minus "@"
    ''' selects a column, and all conditions are joined with AND.
    ''' </summary>
    Friend Shared Function GetDataSet( _
      ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsOrderEntry

        Try
            Dim strSelect As String = "SELECT " & _
              "[Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], " & _
              "[Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], " & _
              "[Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
              "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
              "[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
              "FROM [OrderEntry]"
            Dim lstWhere As New List(Of String)()
            For Each spParam As SqlParameter In aspParams
                ' The same "@" rule as the table methods applies, because the placeholder and the
                ' column name come from one string.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                      "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                  spParam.ParameterName)
            Next
            If 0 < lstWhere.Count Then
                strSelect &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                ' The parameter objects end up owned by this command's collection, so the same
                ' instances should not be passed to a second call.
                cmdSelect.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsOrderEntry
                    daTemp.Fill(ds, "OrderEntry")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: " & _
              "Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Dataset counterpart of the filtered, sorted table method: filter first, then the validated
    ''' ORDER BY.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsOrderEntry

        Try
            Dim strSelect As String = "SELECT " & _
              "[Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], " & _
              "[Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], " & _
              "[Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
              "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
              "[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
              "FROM [OrderEntry]"
            Dim lstWhere As New List(Of String)()
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                      "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                  spParam.ParameterName)
            Next
            If 0 < lstWhere.Count Then
                strSelect &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            ' The sort list is checked only after the parameter names, so a name error takes
            ' precedence over a sort error.
            CheckOrderBy(strOrderBy)
            strSelect &= " ORDER BY " & strOrderBy
            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                cmdSelect.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsOrderEntry
                    daTemp.Fill(ds, "OrderEntry")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: " & _
              "Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Dataset counterpart of GetDataTableLike: String values are compared with LIKE, and all other
    ''' values with "=".
    ''' </summary>
    Friend Shared Function GetDataSetLike( _
      ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsOrderEntry

        Try
            Dim strSelect As String = "SELECT " & _
              "[Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], " & _
              "[Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], " & _
              "[Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
              "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
              "[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
              "FROM [OrderEntry]"
            Dim lstWhere As New List(Of String)()
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                      "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' For example, @Comment = "refund%" matches comments that begin with "refund",
                ' while @ItemID = 15 needs an exact match.
                If TypeOf (spParam.Value) Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                      spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                      spParam.ParameterName)
                End If
            Next
            If 0 < lstWhere.Count Then
                strSelect &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                cmdSelect.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsOrderEntry
                    daTemp.Fill(ds, "OrderEntry")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: " & _
              "Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Dataset counterpart of GetDataTableLikeSort, combining the per-parameter LIKE or "=" filter
    ''' with a validated sort list.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsOrderEntry

        Try
            Dim strSelect As String = "SELECT " & _
              "[Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], " & _
              "[Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], " & _
              "[Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
              "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
              "[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] " & _
              "FROM [OrderEntry]"
            Dim lstWhere As New List(Of String)()
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                      "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf (spParam.Value) Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                      spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                      spParam.ParameterName)
                End If
            Next
            If 0 < lstWhere.Count Then
                strSelect &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            ' Appending ORDER BY after the WHERE text keeps the SQL clauses in the order SQL
            ' Server requires.
            CheckOrderBy(strOrderBy)
            strSelect &= " ORDER BY " & strOrderBy
            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                cmdSelect.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsOrderEntry
                    daTemp.Fill(ds, "OrderEntry")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: " & _
              "Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Function
#End Region

    ' Allows only column names (optionally bracketed or qualified) with ASC/DESC in a sort list.
    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
        ' One sort item is a name in brackets containing no brackets, or a run of word characters.
        ' It may have one ".name" part, then optional whitespace and ASC or DESC. "dbo.[Price]
        ' desc" is one valid item, but "a.b.c" has two dots and fails.
        Dim strColumn As String = "(\[[^\[\]]+\]|\w+)(\.(\[[^\[\]]+\]|\w+))?(\s+(ASC|DESC))?"
        ' The pattern is anchored at both ends and allows items separated by commas with optional
        ' spaces. Nothing becomes "", which fails because at least one item is required.
        ' IgnoreCase accepts "asc". Text such as "LEN(Description)" or "Price + 1" is rejected
        ' because parentheses and operators match no item.
        If Not Regex.IsMatch(If(strOrderBy, ""), "^\s*" & strColumn & "(\s*,\s*" & strColumn & ")*\s*$", _
          RegexOptions.IgnoreCase) Then
            ' The raw sort text is put into the message, and the calling method's Catch wraps this
            ' exception again.
            Throw New ApplicationException("Invalid sort order: " & strOrderBy)
        End If
    End Sub

End Class
