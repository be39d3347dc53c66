' Reads rows of the TransactionHold table into the typed clsDtTransactionHold table and its
' clsDrTransactionHold rows, always selecting the same fixed column list. Each method opens its
' own connection from mdlDeclaration.g_strConnectionString, builds one SELECT, fills a typed table
' through a SqlDataAdapter and closes the connection before returning, so calls share no state and
' can be made in any order. The GetDataRow variants return only the first row or Nothing, while
' the GetDataTable variants return the whole filled table, which is empty when nothing matches.
' Filters are built from the names of caller-supplied SqlParameter objects as exact-match or LIKE
' conditions, and sort text is checked against cstrOrderByPattern before it is appended. Every
' failure other than a thread abort surfaces as an ApplicationException wrapping the original.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTransactionHold

#Region " SELECT "
#Region " GetDataRow "

    ''' <summary>
    ''' Reads the table without a filter and keeps only the first row returned. With no ORDER BY,
    ''' the query does not fix which row that is when there are several. Returns Nothing when the
    ''' table is empty.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrTransactionHold
        Dim drResult As clsDrTransactionHold = Nothing
        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"
            ' A new connection is opened on every call; ADO.NET pooling, which is on by default
            ' for a repeated connection string, lets the physical connection be reused.
            Using cn As New SqlConnection(mdlDeclaration.g_strConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    Using da As New SqlDataAdapter(cmd)
                        Using dt As New clsDtTransactionHold()
                            ' Fill loads every row the query returns into the typed table, and the
                            ' first row is cast to the typed row class that table produces.
                            da.Fill(dt)
                            If dt.Rows.Count > 0 Then drResult = DirectCast(dt.Rows(0), clsDrTransactionHold)
                        End Using
                    End Using
                End Using
                ' Close runs only on success; if Fill throws, this line is skipped and End Using
                ' still closes and disposes the connection.
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown untouched so they propagate as aborts rather than being
            ' wrapped as ApplicationException by the next Catch.
            Throw
        Catch ex As Exception
            ' Any other error is rethrown with the method and table name prefixed to the original
            ' message, keeping the original exception as InnerException for callers that need its
            ' details.
            Throw New ApplicationException("clsDbTransactionHold.GetDataRow: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
        ' Nothing here means the query ran and returned no rows; errors never reach this line
        ' because both Catch blocks throw.
        Return drResult
    End Function

#End Region
#Region " GetDataRow with Parameters implementation "

    Friend Shared Function GetDataRow(ByVal ParamArray aspParams As SqlParameter()) As clsDrTransactionHold
        Dim drResult As clsDrTransactionHold = Nothing
        Try
            Dim strSQL As String
            Dim sqlParam As SqlParameter
            Dim lstWhere As New List(Of String)
            strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"
            For Each sqlParam In aspParams
                ' The leading @ is required because the name is used twice, once stripped as the
                ' column and once unchanged as the placeholder. A name like "StoreID" is refused
                ' before any SQL runs.
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                ' Trim removes @ from both ends of the name, so "@CustomerID" yields the column
                ' [CustomerID]. The name goes into the SQL text, so it must match a column of
                ' TransactionHold or the server rejects the statement.
                lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
            Next
            ' Join is the Visual Basic Strings.Join. With @StoreID and @CustomerID, the text ends
            ' WHERE [StoreID] = @StoreID AND [CustomerID] = @CustomerID.
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using cn As New SqlConnection(mdlDeclaration.g_strConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    ' The caller's own SqlParameter objects are attached, so their values fill the
                    ' placeholders built above. ADO.NET rejects a SqlParameter still held by
                    ' another command's collection, so each call needs parameter objects of its
                    ' own.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        Using dt As New clsDtTransactionHold()
                            da.Fill(dt)
                            ' As in the parameterless overload, only the first matching row is
                            ' kept and Nothing is returned when none match. The choice among
                            ' several matches is left to the server.
                            If dt.Rows.Count > 0 Then drResult = DirectCast(dt.Rows(0), clsDrTransactionHold)
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataRow: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
        Return drResult
    End Function

#End Region
#Region " GetDataRowLike with Parameters implementation "

    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams As SqlParameter()) As clsDrTransactionHold
        Dim drResult As clsDrTransactionHold = Nothing
        Try
            Dim strSQL As String
            Dim sqlParam As SqlParameter
            Dim lstWhere As New List(Of String)
            strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"
            For Each sqlParam In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                ' The test is on the runtime type of Value, not on DbType. A parameter typed
                ' NVarChar but holding DBNull.Value or a non-string value falls to the = branch.
                If TypeOf sqlParam.Value Is String Then
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
                Else
                    ' Non-string values keep exact matching, so an Integer 5 for @StoreID gives
                    ' [StoreID] = @StoreID.
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using cn As New SqlConnection(mdlDeclaration.g_strConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        Using dt As New clsDtTransactionHold()
                            da.Fill(dt)
                            ' Returns the first row selected by the combined LIKE and =
                            ' conditions, or Nothing.
                            If dt.Rows.Count > 0 Then drResult = DirectCast(dt.Rows(0), clsDrTransactionHold)
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataRow: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
        Return drResult
    End Function

#End Region
#Region " GetDataRow overloads "

    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrTransactionHold
        Dim drResult As clsDrTransactionHold = Nothing
        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold] WHERE [ID] = @ID"
            Using cn As New SqlConnection(mdlDeclaration.g_strConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    ' AddWithValue infers an int parameter from the Integer argument, so
                    ' GetDataRow(42) runs with @ID = 42 and returns that row or Nothing.
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        Using dt As New clsDtTransactionHold()
                            da.Fill(dt)
                            ' If [ID] is unique, at most one row comes back and Rows(0) is that
                            ' row.
                            If dt.Rows.Count > 0 Then drResult = DirectCast(dt.Rows(0), clsDrTransactionHold)
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataRow: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
        Return drResult
    End Function

#End Region
#Region " GetDataTable "

    ''' <summary>
    ''' Returns every row of TransactionHold in one typed table, in whatever order the server
    ''' returns them. When the table has no rows, the result is an empty table rather than Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtTransactionHold
        Dim dtResult As clsDtTransactionHold
        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"
            Using cn As New SqlConnection(mdlDeclaration.g_strConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    Using da As New SqlDataAdapter(cmd)
                        ' The table is created outside any Using, so unlike in the GetDataRow
                        ' methods it is not disposed here; the caller owns the returned table.
                        dtResult = New clsDtTransactionHold()
                        da.Fill(dtResult)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
        ' Both Catch blocks throw, so this return is reached only after Fill succeeded and
        ' dtResult is always assigned.
        Return dtResult
    End Function

#End Region
#Region " GetDataTableSort "

    ''' <summary>
    ''' Unfiltered read followed by caller-supplied ORDER BY text. That text is appended to the
    ''' statement as written, once it passes the check below.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtTransactionHold
        Dim dtResult As clsDtTransactionHold
        Try
            ' The pattern admits only column names, each optionally followed by ASC or DESC. So
            ' "[StoreID] DESC, [TransactionTime]" passes, while quotes, semicolons, parentheses
            ' and dashes are refused. Nothing skips the check and an empty string passes it. Both
            ' leave the order unspecified.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            ' ORDER BY is always part of this statement, so a blank or missing sort needs a
            ' placeholder. SQL Server rejects a bare constant such as NULL in ORDER BY but accepts
            ' the subquery (SELECT NULL), which imposes no order. With "[TransactionTime] DESC"
            ' the statement ends ORDER BY [TransactionTime] DESC.
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold] ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)
            Using cn As New SqlConnection(mdlDeclaration.g_strConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    Using da As New SqlDataAdapter(cmd)
                        ' As in GetDataTable, the filled table goes back to the caller undisposed.
                        dtResult = New clsDtTransactionHold()
                        da.Fill(dtResult)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Errors are wrapped the same way as in the other methods, so callers catching
            ' ApplicationException receive every database failure from this class.
            Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
        Return dtResult
    End Function

#End Region
#Region " GetDataTable with Parameters implementation "

    ''' <summary>
    ''' Exact-match counterpart of GetDataTable. The WHERE is built from parameter names exactly as
    ''' in the parameter GetDataRow, but every matching row is returned, and passing no parameters
    ''' returns all rows.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams As SqlParameter()) As clsDtTransactionHold
        Dim dtResult As clsDtTransactionHold
        Try
            Dim strSQL As String
            Dim sqlParam As SqlParameter
            Dim lstWhere As New List(Of String)
            strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"
            For Each sqlParam In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                ' A parameter whose Value is DBNull.Value produces a = NULL comparison. Under SQL
                ' Server's default ANSI null setting that matches no rows, so this filter cannot
                ' select rows where a column is null.
                lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using cn As New SqlConnection(mdlDeclaration.g_strConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dtResult = New clsDtTransactionHold()
                        ' When no row matches, the result is an empty table rather than Nothing.
                        da.Fill(dtResult)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
        Return dtResult
    End Function

#End Region
#Region " GetDataTableSort with Parameters implementation "

    ''' <summary>
    ''' Same exact-match filter as GetDataTable with parameters, followed by ORDER BY. strOrderBy
    ''' follows the same pattern as GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDtTransactionHold
        Dim dtResult As clsDtTransactionHold
        Try
            Dim strSQL As String
            Dim sqlParam As SqlParameter
            Dim lstWhere As New List(Of String)
            strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"
            For Each sqlParam In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
            Next
            ' The WHERE text must be complete before ORDER BY is appended, because SQL requires
            ' WHERE to come first; these two appends cannot swap.
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            ' The check runs after the WHERE text is built but before any connection opens. A
            ' rejected sort expression and a parameter name without @ both fail without touching
            ' the database.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            ' Unlike GetDataTableSort, a blank sort here omits ORDER BY entirely instead of using
            ' the (SELECT NULL) placeholder. With "[CustomerID]" and one @StoreID parameter, the
            ' text ends WHERE [StoreID] = @StoreID ORDER BY [CustomerID].
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL = strSQL & " ORDER BY " & strOrderBy
            Using cn As New SqlConnection(mdlDeclaration.g_strConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dtResult = New clsDtTransactionHold()
                        da.Fill(dtResult)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
        Return dtResult
    End Function

#End Region
#Region " GetDataTableLike with Parameters implementation "

    ''' <summary>
    ''' Table counterpart of GetDataRowLike: strings compare with LIKE, other values with =, and all
    ''' matching rows are returned.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams As SqlParameter()) As clsDtTransactionHold
        Dim dtResult As clsDtTransactionHold
        Try
            Dim strSQL As String
            Dim sqlParam As SqlParameter
            Dim lstWhere As New List(Of String)
            strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"
            For Each sqlParam In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                ' For example, @Comment = "%void%" with @StoreID = 2 gives WHERE [Comment] LIKE
                ' @Comment AND [StoreID] = @StoreID, returning each row at store 2 whose Comment
                ' contains "void". Case sensitivity follows the column's collation.
                If TypeOf sqlParam.Value Is String Then
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
                Else
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using cn As New SqlConnection(mdlDeclaration.g_strConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dtResult = New clsDtTransactionHold()
                        ' The result is an empty typed table when no row satisfies every
                        ' condition.
                        da.Fill(dtResult)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
        Return dtResult
    End Function

#End Region
#Region " GetDataTableLikeSort with Parameters implementation "

    ''' <summary>
    ''' Combines the LIKE filter of GetDataTableLike with the sort handling of the parameter
    ''' GetDataTableSort. The WHERE is built first, then the checked sort text is appended when it
    ''' is not blank.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDtTransactionHold
        Dim dtResult As clsDtTransactionHold
        Try
            Dim strSQL As String
            Dim sqlParam As SqlParameter
            Dim lstWhere As New List(Of String)
            strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"
            For Each sqlParam In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                ' A string with no % or _, such as "ABC", still goes through LIKE and so behaves
                ' close to an equality test.
                If TypeOf sqlParam.Value Is String Then
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
                Else
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            ' The sort check follows the WHERE build, and an invalid expression throws before any
            ' connection opens.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            ' Appended last so ORDER BY follows WHERE. A blank sort leaves the statement without
            ' ORDER BY and the row order unspecified.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL = strSQL & " ORDER BY " & strOrderBy
            Using cn As New SqlConnection(mdlDeclaration.g_strConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dtResult = New clsDtTransactionHold()
                        da.Fill(dtResult)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
        Return dtResult
    End Function

#End Region
#Region " GetDataTable overloads "

    ''' <summary>
    ''' Same lookup as the Integer GetDataRow, but the result is the typed table holding the row
    ''' with that ID or no rows at all. Callers test Rows.Count instead of checking for Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtTransactionHold
        Dim dtResult As clsDtTransactionHold
        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold] WHERE [ID] = @ID"
            Using cn As New SqlConnection(mdlDeclaration.g_strConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    ' Uses the same Integer-typed @ID parameter as the single-row lookup, so
                    ' GetDataTable(42) and GetDataRow(42) run the same statement.
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        dtResult = New clsDtTransactionHold()
                        da.Fill(dtResult)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
        ' Reached only after Fill succeeded, since both Catch blocks rethrow.
        Return dtResult
    End Function

#End Region
#End Region

End Class
