' Reads rows of the Batch table into a batch dataset, a batch table or a single batch row, for a
' caller-supplied SqlConnection. Every method selects the same fixed list of 36 columns and
' differs only in how it builds the WHERE clause, whether it appends an ORDER BY, and what it
' returns. The param-array methods turn each SqlParameter name into a column test, so "@StoreID"
' filters on [StoreID]. The Like variants use LIKE for string values and = for other values. Any
' failure, including a badly named parameter, reaches the caller as an ApplicationException that
' wraps the original error, except a thread abort, which passes through unchanged.
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Linq

Partial Friend NotInheritable Class clsDbBatch

#Region " Methods "

    ''' <summary>
    ''' Returns a filled dataset.
    ''' </summary>
    Friend Shared Function GetDataSet( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter()) As clsDsBatch

        ' Left unassigned until the adapter fills it; the Return below is reached only when the
        ' Try completes, so a failed query never returns a half-filled dataset.
        Dim dsTables As clsDsBatch
        Try

            Dim strSQL As String
            ' Collects one "[Column] = @Column" predicate per parameter; they are ANDed together
            ' below.
            Dim aswhere As New List(Of String)
            Dim sppParam As SqlParameter

            ' This column list is repeated in every method of the class, so adding or removing a
            ' column means changing each copy.
            strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], " _
                    & "[LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], " _
                    & "[OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], " _
                    & "[Sales], [Returns], [Tax], [SalesPlusTax], " _
                    & "[Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], " _
                    & "[CustomerCount], [NoSalesCount], [AbortedTransCount], " _
                    & "[TotalTendered], [TotalChange], [Discounts], [CostOfGoods], " _
                    & "[LayawayPaid], [LayawayClosed], " _
                    & "[Shipping], [DBTimeStamp], [TenderRoundingError], " _
                    & "[DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] " _
                    & "FROM [Batch]"

            ' An empty parameter array adds no predicates, so the query has no WHERE clause and
            ' returns every row of Batch.
            For Each sppParam In aspParams

                ' The column name is derived from the parameter name, so the "@" prefix is
                ' mandatory. The throw sits inside the Try, so the caller receives it wrapped by
                ' the general Catch below, with this text in the inner exception.
                If Not sppParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " _
                            & sppParam.ParameterName)

                ' Trim("@"c) removes the "@" from both ends of the name, so "@StoreID" yields
                ' "[StoreID] = @StoreID". The parameter name must therefore match a Batch column
                ' exactly.
                aswhere.Add( _
                        "[" & sppParam.ParameterName.Trim("@"c) & "] = " _
                        & sppParam.ParameterName)
            Next

            If aswhere.Count > 0 Then
                ' With parameters @StoreID and @Status this appends " WHERE [StoreID] = @StoreID
                ' AND [Status] = @Status"; only AND combinations are possible.
                strSQL &= " WHERE " & Join(aswhere.ToArray(), " AND ")
            End If

            Using cmdCommand As New SqlCommand( _
                    strSQL, scConnection)

                ' The caller's own SqlParameter objects are attached here, not copies. ADO.NET
                ' allows a SqlParameter to belong to only one parameter collection, so callers
                ' should pass fresh parameter objects to each call.
                cmdCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlDataAdapter(cmdCommand)

                    dsTables = New clsDsBatch
                    ' Fill opens the connection if it is closed and closes it again afterwards; an
                    ' already open connection is left open. Rows go into the dataset's table named
                    ' "Batch".
                    sdaDataAdapter.Fill(dsTables, "Batch")

                End Using

            End Using

        Catch tae As Threading.ThreadAbortException

            ' Rethrown as-is, so a thread abort is not wrapped into an ApplicationException by the
            ' handler below.
            Throw

        Catch ex As Exception
            ' Wraps every other failure, keeping the original exception as InnerException and
            ' prefixing its message with the method and table name for logs.
            Throw New ApplicationException( _
                    "clsDbBatch.GetDataSet: Error retrieving data from table " _
                    & """Batch"": " & ex.Message, ex)
        End Try

        ' Reached only on success, so the dataset is always assigned here; it may hold zero rows.
        Return dsTables

    End Function

    ''' <summary>
    ''' Returns a filled dataset.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter()) As clsDsBatch

        ' Same filtering as GetDataSet with equality predicates, plus the caller's sort clause.
        Dim dsTables As clsDsBatch
        Try

            Dim strSQL As String
            Dim aswhere As New List(Of String)
            Dim sppParam As SqlParameter

            strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], " _
                    & "[LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], " _
                    & "[OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], " _
                    & "[Sales], [Returns], [Tax], [SalesPlusTax], " _
                    & "[Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], " _
                    & "[CustomerCount], [NoSalesCount], [AbortedTransCount], " _
                    & "[TotalTendered], [TotalChange], [Discounts], [CostOfGoods], " _
                    & "[LayawayPaid], [LayawayClosed], " _
                    & "[Shipping], [DBTimeStamp], [TenderRoundingError], " _
                    & "[DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] " _
                    & "FROM [Batch]"

            For Each sppParam In aspParams

                If Not sppParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " _
                            & sppParam.ParameterName)

                aswhere.Add( _
                        "[" & sppParam.ParameterName.Trim("@"c) & "] = " _
                        & sppParam.ParameterName)
            Next

            If aswhere.Count > 0 Then
                strSQL &= " WHERE " & Join(aswhere.ToArray(), " AND ")
            End If

            ' strOrderBy is appended verbatim after the WHERE clause, so it must be a valid ORDER
            ' BY list of Batch columns, such as "[OpeningTime] DESC". An empty string produces a
            ' syntax error that reaches the caller wrapped below.
            strSQL &= " ORDER BY " & strOrderBy

            Using cmdCommand As New SqlCommand( _
                    strSQL, scConnection)

                cmdCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlDataAdapter(cmdCommand)

                    dsTables = New clsDsBatch
                    sdaDataAdapter.Fill(dsTables, "Batch")

                End Using

            End Using

        Catch tae As Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            ' The message names GetDataSet even though this is GetDataSetSort, so log text alone
            ' does not show which overload failed.
            Throw New ApplicationException( _
                    "clsDbBatch.GetDataSet: Error retrieving data from table " _
                    & """Batch"": " & ex.Message, ex)
        End Try

        Return dsTables

    End Function

    ''' <summary>
    ''' Returns a filled dataset, performing like queries when possible.
    ''' </summary>
    Friend Shared Function GetDataSetLike( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter()) As clsDsBatch

        ' Like GetDataSet, but a string-valued parameter is matched with LIKE, so wildcards in the
        ' value take effect.
        Dim dsTables As clsDsBatch
        Try

            Dim strSQL As String
            Dim aswhere As New List(Of String)
            Dim sppParam As SqlParameter

            strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], " _
                    & "[LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], " _
                    & "[OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], " _
                    & "[Sales], [Returns], [Tax], [SalesPlusTax], " _
                    & "[Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], " _
                    & "[CustomerCount], [NoSalesCount], [AbortedTransCount], " _
                    & "[TotalTendered], [TotalChange], [Discounts], [CostOfGoods], " _
                    & "[LayawayPaid], [LayawayClosed], " _
                    & "[Shipping], [DBTimeStamp], [TenderRoundingError], " _
                    & "[DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] " _
                    & "FROM [Batch]"

            For Each sppParam In aspParams

                If Not sppParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " _
                            & sppParam.ParameterName)

                ' The choice is made on the runtime type of Value. For example, @RegisterID = "1%"
                ' gives "[RegisterID] LIKE @RegisterID", which matches any value starting with 1.
                ' The value is passed unchanged, so a string without wildcards behaves like an
                ' exact match.
                If TypeOf (sppParam.Value) Is String Then
                    aswhere.Add( _
                            "[" & sppParam.ParameterName.Trim("@"c) & "] LIKE " _
                            & sppParam.ParameterName)
                Else
                    ' Non-string values, including numbers, dates and DBNull, keep an exact =
                    ' comparison, because LIKE applies to text.
                    aswhere.Add( _
                            "[" & sppParam.ParameterName.Trim("@"c) & "] = " _
                            & sppParam.ParameterName)
                End If

            Next

            If aswhere.Count > 0 Then
                ' LIKE and = predicates can be mixed freely; all are joined with AND.
                strSQL &= " WHERE " & Join(aswhere.ToArray(), " AND ")
            End If

            Using cmdCommand As New SqlCommand( _
                    strSQL, scConnection)

                cmdCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlDataAdapter(cmdCommand)

                    dsTables = New clsDsBatch
                    sdaDataAdapter.Fill(dsTables, "Batch")

                End Using

            End Using

        Catch tae As Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            ' Reports itself as GetDataSet in the message, as the other dataset overloads do.
            Throw New ApplicationException( _
                    "clsDbBatch.GetDataSet: Error retrieving data from table " _
                    & """Batch"": " & ex.Message, ex)
        End Try

        Return dsTables

    End Function

    ''' <summary>
    ''' Returns a filled dataset, performing like queries when possible.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter()) As clsDsBatch

        ' Combines the LIKE-for-strings filtering of GetDataSetLike with the verbatim ORDER BY of
        ' GetDataSetSort.
        Dim dsTables As clsDsBatch
        Try

            Dim strSQL As String
            Dim aswhere As New List(Of String)
            Dim sppParam As SqlParameter

            strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], " _
                    & "[LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], " _
                    & "[OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], " _
                    & "[Sales], [Returns], [Tax], [SalesPlusTax], " _
                    & "[Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], " _
                    & "[CustomerCount], [NoSalesCount], [AbortedTransCount], " _
                    & "[TotalTendered], [TotalChange], [Discounts], [CostOfGoods], " _
                    & "[LayawayPaid], [LayawayClosed], " _
                    & "[Shipping], [DBTimeStamp], [TenderRoundingError], " _
                    & "[DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] " _
                    & "FROM [Batch]"

            For Each sppParam In aspParams

                If Not sppParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " _
                            & sppParam.ParameterName)

                ' The same type test as GetDataSetLike: string values use LIKE, everything else
                ' uses =.
                If TypeOf (sppParam.Value) Is String Then
                    aswhere.Add( _
                            "[" & sppParam.ParameterName.Trim("@"c) & "] LIKE " _
                            & sppParam.ParameterName)
                Else
                    aswhere.Add( _
                            "[" & sppParam.ParameterName.Trim("@"c) & "] = " _
                            & sppParam.ParameterName)
                End If

            Next

            If aswhere.Count > 0 Then
                strSQL &= " WHERE " & Join(aswhere.ToArray(), " AND ")
            End If

            ' The sort is appended after the WHERE clause, which SQL requires. With no parameters
            ' it directly follows "FROM [Batch]".
            strSQL &= " ORDER BY " & strOrderBy

            Using cmdCommand As New SqlCommand( _
                    strSQL, scConnection)

                cmdCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlDataAdapter(cmdCommand)

                    dsTables = New clsDsBatch
                    sdaDataAdapter.Fill(dsTables, "Batch")

                End Using

            End Using

        Catch tae As Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            ' Failures are reported under the GetDataSet name here as well.
            Throw New ApplicationException( _
                    "clsDbBatch.GetDataSet: Error retrieving data from table " _
                    & """Batch"": " & ex.Message, ex)
        End Try

        Return dsTables

    End Function

    ''' <summary>
    ''' A fixed single-key lookup by batch number. Calling GetDataSet(connection, 5) binds to this
    ''' overload rather than the param-array one, because an Integer argument is not a SqlParameter.
    ''' </summary>
    Friend Shared Function GetDataSet( _
            ByVal scConnection As SqlConnection, _
            ByVal intBatchNumber As Integer) As clsDsBatch

        Dim dsTables As clsDsBatch

        Try

            Dim strSQL As String

            ' The WHERE clause is fixed, so no parameter name checks are needed in this overload.
            strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], " _
                    & "[LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], " _
                    & "[OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], " _
                    & "[Sales], [Returns], [Tax], [SalesPlusTax], " _
                    & "[Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], " _
                    & "[CustomerCount], [NoSalesCount], [AbortedTransCount], " _
                    & "[TotalTendered], [TotalChange], [Discounts], [CostOfGoods], " _
                    & "[LayawayPaid], [LayawayClosed], " _
                    & "[Shipping], [DBTimeStamp], [TenderRoundingError], " _
                    & "[DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] " _
                    & "FROM [Batch] " _
                    & "WHERE [BatchNumber] = @BatchNumber"

            Using cmdCommand As New SqlCommand( _
                    strSQL, scConnection)

                ' AddWithValue infers the SQL type from the Integer argument, so @BatchNumber is
                ' sent as an int.
                cmdCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)

                Using sdaDataAdapter As New SqlDataAdapter(cmdCommand)

                    dsTables = New clsDsBatch
                    ' The result may contain zero rows, or more than one if BatchNumber is not
                    ' unique in the table; nothing here enforces a single row.
                    sdaDataAdapter.Fill(dsTables, "Batch")

                End Using

            End Using

        Catch tae As Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbBatch.GetDataSet: Error retrieving data from table " _
                    & """Batch"": " & ex.Message, ex)
        End Try

        Return dsTables

    End Function

    ''' <summary>
    ''' A batch-number lookup with a caller-supplied sort. The argument order puts strOrderBy first,
    ''' matching the param-array GetDataSetSort.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal intBatchNumber As Integer) As clsDsBatch

        Dim dsTables As clsDsBatch

        Try

            Dim strSQL As String

            ' The ORDER BY text is concatenated after the fixed WHERE clause, under the same rule
            ' as the param-array overload: it must be a valid column list.
            strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], " _
                    & "[LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], " _
                    & "[OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], " _
                    & "[Sales], [Returns], [Tax], [SalesPlusTax], " _
                    & "[Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], " _
                    & "[CustomerCount], [NoSalesCount], [AbortedTransCount], " _
                    & "[TotalTendered], [TotalChange], [Discounts], [CostOfGoods], " _
                    & "[LayawayPaid], [LayawayClosed], " _
                    & "[Shipping], [DBTimeStamp], [TenderRoundingError], " _
                    & "[DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] " _
                    & "FROM [Batch] " _
                    & "WHERE [BatchNumber] = @BatchNumber" _
                    & " ORDER BY " & strOrderBy

            Using cmdCommand As New SqlCommand( _
                    strSQL, scConnection)

                cmdCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)

                Using sdaDataAdapter As New SqlDataAdapter(cmdCommand)

                    dsTables = New clsDsBatch
                    sdaDataAdapter.Fill(dsTables, "Batch")

                End Using

            End Using

        Catch tae As Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            ' Reported as GetDataSet, the same as the other dataset-returning methods.
            Throw New ApplicationException( _
                    "clsDbBatch.GetDataSet: Error retrieving data from table " _
                    & """Batch"": " & ex.Message, ex)
        End Try

        Return dsTables

    End Function

    ''' <summary>
    ''' Runs the same query as GetDataSet(connection, intBatchNumber) and returns a dataset rather
    ''' than a row. Only the error message differs, which names GetRecord.
    ''' </summary>
    Friend Shared Function GetRecord( _
            ByVal scConnection As SqlConnection, _
            ByVal intBatchNumber As Integer) As clsDsBatch

        Dim dsTables As clsDsBatch

        Try

            Dim strSQL As String

            strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], " _
                    & "[LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], " _
                    & "[OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], " _
                    & "[Sales], [Returns], [Tax], [SalesPlusTax], " _
                    & "[Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], " _
                    & "[CustomerCount], [NoSalesCount], [AbortedTransCount], " _
                    & "[TotalTendered], [TotalChange], [Discounts], [CostOfGoods], " _
                    & "[LayawayPaid], [LayawayClosed], " _
                    & "[Shipping], [DBTimeStamp], [TenderRoundingError], " _
                    & "[DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] " _
                    & "FROM [Batch] " _
                    & "WHERE [BatchNumber] = @BatchNumber"

            Using cmdCommand As New SqlCommand( _
                    strSQL, scConnection)

                ' The same int-typed batch-number parameter as in the GetDataSet overload.
                cmdCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)

                Using sdaDataAdapter As New SqlDataAdapter(cmdCommand)

                    dsTables = New clsDsBatch
                    sdaDataAdapter.Fill(dsTables, "Batch")

                End Using

            End Using

        Catch tae As Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            ' This is the first method whose message names GetRecord, so failures here can be told
            ' apart in logs from the GetDataSet overloads.
            Throw New ApplicationException( _
                    "clsDbBatch.GetRecord: Error retrieving data from table " _
                    & """Batch"": " & ex.Message, ex)
        End Try

        Return dsTables

    End Function

    ''' <summary>
    ''' Param-array form of GetRecord. It builds the same equality-only WHERE clause as GetDataSet
    ''' and returns a dataset, not a single row.
    ''' </summary>
    Friend Shared Function GetRecord( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter()) As clsDsBatch

        Dim dsTables As clsDsBatch
        Try

            Dim strSQL As String
            Dim aswhere As New List(Of String)
            Dim sppParam As SqlParameter

            strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], " _
                    & "[LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], " _
                    & "[OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], " _
                    & "[Sales], [Returns], [Tax], [SalesPlusTax], " _
                    & "[Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], " _
                    & "[CustomerCount], [NoSalesCount], [AbortedTransCount], " _
                    & "[TotalTendered], [TotalChange], [Discounts], [CostOfGoods], " _
                    & "[LayawayPaid], [LayawayClosed], " _
                    & "[Shipping], [DBTimeStamp], [TenderRoundingError], " _
                    & "[DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] " _
                    & "FROM [Batch]"

            For Each sppParam In aspParams

                If Not sppParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " _
                            & sppParam.ParameterName)

                ' Every parameter becomes an exact match here; use GetRecordLike for LIKE on
                ' strings.
                aswhere.Add( _
                        "[" & sppParam.ParameterName.Trim("@"c) & "] = " _
                        & sppParam.ParameterName)

            Next

            If aswhere.Count > 0 Then
                strSQL &= " WHERE " & Join(aswhere.ToArray(), " AND ")
            End If

            Using cmdCommand As New SqlCommand( _
                    strSQL, scConnection)

                ' The caller's parameters are attached to this command, so each call needs its own
                ' SqlParameter instances.
                cmdCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlDataAdapter(cmdCommand)

                    dsTables = New clsDsBatch
                    sdaDataAdapter.Fill(dsTables, "Batch")

                End Using

            End Using

        Catch tae As Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbBatch.GetRecord: Error retrieving data from table " _
                    & """Batch"": " & ex.Message, ex)
        End Try

        Return dsTables

    End Function

    ''' <summary>
    ''' Dataset-returning counterpart of GetDataSetLike that reports failures under the GetRecord
    ''' name.
    ''' </summary>
    Friend Shared Function GetRecordLike( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter()) As clsDsBatch

        Dim dsTables As clsDsBatch
        Try

            Dim strSQL As String
            Dim aswhere As New List(Of String)
            Dim sppParam As SqlParameter

            strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], " _
                    & "[LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], " _
                    & "[OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], " _
                    & "[Sales], [Returns], [Tax], [SalesPlusTax], " _
                    & "[Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], " _
                    & "[CustomerCount], [NoSalesCount], [AbortedTransCount], " _
                    & "[TotalTendered], [TotalChange], [Discounts], [CostOfGoods], " _
                    & "[LayawayPaid], [LayawayClosed], " _
                    & "[Shipping], [DBTimeStamp], [TenderRoundingError], " _
                    & "[DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] " _
                    & "FROM [Batch]"

            For Each sppParam In aspParams

                If Not sppParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " _
                            & sppParam.ParameterName)

                ' String values become LIKE predicates and other values exact matches, as in
                ' GetDataSetLike.
                If TypeOf (sppParam.Value) Is String Then
                    aswhere.Add( _
                            "[" & sppParam.ParameterName.Trim("@"c) & "] LIKE " _
                            & sppParam.ParameterName)
                Else
                    aswhere.Add( _
                            "[" & sppParam.ParameterName.Trim("@"c) & "] = " _
                            & sppParam.ParameterName)
                End If

            Next

            If aswhere.Count > 0 Then
                strSQL &= " WHERE " & Join(aswhere.ToArray(), " AND ")
            End If

            Using cmdCommand As New SqlCommand( _
                    strSQL, scConnection)

                cmdCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlDataAdapter(cmdCommand)

                    dsTables = New clsDsBatch
                    ' All matching rows are loaded, not just one, despite the Record naming.
                    sdaDataAdapter.Fill(dsTables, "Batch")

                End Using

            End Using

        Catch tae As Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbBatch.GetRecord: Error retrieving data from table " _
                    & """Batch"": " & ex.Message, ex)
        End Try

        Return dsTables

    End Function

    ''' <summary>
    ''' Returns only the first row of the whole Batch table, or Nothing if the table is empty. No
    ''' WHERE or ORDER BY is applied, so which row comes first depends on the server.
    ''' </summary>
    Friend Shared Function GetDataRow( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction) As clsDrBatch

        ' Starts as Nothing, so an empty result returns Nothing rather than throwing.
        Dim drRow As clsDrBatch = Nothing
        Try

            Dim strSQL As String

            strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], " _
                    & "[LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], " _
                    & "[OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], " _
                    & "[Sales], [Returns], [Tax], [SalesPlusTax], " _
                    & "[Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], " _
                    & "[CustomerCount], [NoSalesCount], [AbortedTransCount], " _
                    & "[TotalTendered], [TotalChange], [Discounts], [CostOfGoods], " _
                    & "[LayawayPaid], [LayawayClosed], " _
                    & "[Shipping], [DBTimeStamp], [TenderRoundingError], " _
                    & "[DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] " _
                    & "FROM [Batch]"

            ' The transaction is attached to the command because SqlClient requires a command on a
            ' connection with a pending local transaction to be enlisted in it. Nothing is
            ' acceptable when no transaction is open.
            Using cmdCommand As New SqlCommand( _
                    strSQL, scConnection, stTransaction)

                Using sdaDataAdapter As New SqlDataAdapter(cmdCommand)
                    ' Fills a standalone batch table rather than a dataset, because only one row
                    ' is taken from it.
                    Using dtTable As New clsDtBatch

                        sdaDataAdapter.Fill(dtTable)

                        ' Zero rows leaves drRow as Nothing. Otherwise only the first row is kept
                        ' and any others are ignored.
                        If dtTable.Rows.Count > 0 Then
                            drRow = dtTable.Rows(0)
                        End If

                    End Using

                End Using

            End Using

        Catch tae As Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            ' Wrapped with the GetDataRow name, like the overloads that follow.
            Throw New ApplicationException( _
                    "clsDbBatch.GetDataRow: Error retrieving data from table " _
                    & """Batch"": " & ex.Message, ex)
        End Try

        Return drRow

    End Function

    ''' <summary>
    ''' Row-returning form of the param-array lookup with equality predicates only. Called with no
    ''' extra arguments, VB picks the two-argument overload above, which gives the same result.
    ''' </summary>
    Friend Shared Function GetDataRow( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams As SqlParameter()) As clsDrBatch

        Dim drRow As clsDrBatch = Nothing
        Try

            Dim strSQL As String
            Dim aswhere As New List(Of String)
            Dim sppParam As SqlParameter

            strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], " _
                    & "[LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], " _
                    & "[OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], " _
                    & "[Sales], [Returns], [Tax], [SalesPlusTax], " _
                    & "[Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], " _
                    & "[CustomerCount], [NoSalesCount], [AbortedTransCount], " _
                    & "[TotalTendered], [TotalChange], [Discounts], [CostOfGoods], " _
                    & "[LayawayPaid], [LayawayClosed], " _
                    & "[Shipping], [DBTimeStamp], [TenderRoundingError], " _
                    & "[DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] " _
                    & "FROM [Batch]"

            For Each sppParam In aspParams

                If Not sppParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " _
                            & sppParam.ParameterName)

                aswhere.Add( _
                        "[" & sppParam.ParameterName.Trim("@"c) & "] = " _
                        & sppParam.ParameterName)

            Next

            If aswhere.Count > 0 Then
                strSQL &= " WHERE " & Join(aswhere.ToArray(), " AND ")
            End If

            ' The command runs inside the caller's transaction, so it can see uncommitted changes
            ' made in that transaction.
            Using cmdCommand As New SqlCommand( _
                    strSQL, scConnection, stTransaction)

                ' As with the dataset methods, the caller's SqlParameter objects are attached
                ' directly to this command.
                cmdCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlDataAdapter(cmdCommand)
                    Using dtTable As New clsDtBatch

                        sdaDataAdapter.Fill(dtTable)

                        ' When several rows satisfy the filter, only the first is returned and the
                        ' rest are discarded. Callers wanting a specific row must filter on a
                        ' unique column.
                        If dtTable.Rows.Count > 0 Then
                            drRow = dtTable.Rows(0)
                        End If

                    End Using

                End Using

            End Using

        Catch tae As Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbBatch.GetDataRow: Error retrieving data from table " _
                    & """Batch"": " & ex.Message, ex)
        End Try

        ' Nothing when no row matched; callers must check before reading fields.
        Return drRow

    End Function

    ''' <summary>
    ''' Row-returning form of the LIKE lookup: string values use LIKE and other values use =, inside
    ''' the caller's transaction.
    ''' </summary>
    Friend Shared Function GetDataRowLike( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams As SqlParameter()) As clsDrBatch

        Dim drRow As clsDrBatch = Nothing
        Try

            Dim strSQL As String
            Dim aswhere As New List(Of String)
            Dim sppParam As SqlParameter

            strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], " _
                    & "[LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], " _
                    & "[OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], " _
                    & "[Sales], [Returns], [Tax], [SalesPlusTax], " _
                    & "[Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], " _
                    & "[CustomerCount], [NoSalesCount], [AbortedTransCount], " _
                    & "[TotalTendered], [TotalChange], [Discounts], [CostOfGoods], " _
                    & "[LayawayPaid], [LayawayClosed], " _
                    & "[Shipping], [DBTimeStamp], [TenderRoundingError], " _
                    & "[DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] " _
                    & "FROM [Batch]"

            For Each sppParam In aspParams

                If Not sppParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " _
                            & sppParam.ParameterName)

                ' The same runtime type test as the dataset Like methods. A pattern such as "A%"
                ' can match many rows, of which only the first is kept below.
                If TypeOf (sppParam.Value) Is String Then
                    aswhere.Add( _
                            "[" & sppParam.ParameterName.Trim("@"c) & "] LIKE " _
                            & sppParam.ParameterName)
                Else
                    aswhere.Add( _
                            "[" & sppParam.ParameterName.Trim("@"c) & "] = " _
                            & sppParam.ParameterName)
                End If

            Next

            If aswhere.Count > 0 Then
                strSQL &= " WHERE " & Join(aswhere.ToArray(), " AND ")
            End If

            Using cmdCommand As New SqlCommand( _
                    strSQL, scConnection, stTransaction)

                cmdCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlDataAdapter(cmdCommand)
                    Using dtTable As New clsDtBatch

                        sdaDataAdapter.Fill(dtTable)

                        ' With a LIKE filter, several matches are more likely. Order is
                        ' unspecified because no ORDER BY can be given here, so the row chosen
                        ' among them is not predictable.
                        If dtTable.Rows.Count > 0 Then
                            drRow = dtTable.Rows(0)
                        End If

                    End Using

                End Using

            End Using

        Catch tae As Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbBatch.GetDataRow: Error retrieving data from table " _
                    & """Batch"": " & ex.Message, ex)
        End Try

        ' Either the first matching row or Nothing; failures never reach this line because they
        ' are rethrown above.
        Return drRow

    End Function

#End Region

End Class
