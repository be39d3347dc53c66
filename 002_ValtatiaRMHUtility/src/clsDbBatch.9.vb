Option Explicit On
Option Infer Off
Option Strict On

Imports System.Data.SqlClient
Imports System.Math

Partial Friend NotInheritable Class clsDbBatch

#Region "Public Function GetDataRow methods"

    ''' <summary>
    ''' Retrieve the Batch table record matching the specified criteria.
    ''' </summary>
    ''' <param name="scConnection">An active SqlConnection object.</param>
    ''' <param name="aspParams">WHERE condition parameters.</param>
    ''' <returns>A populated Batch DataRowby field values specified in the WHERE condition. Nothing if no matching records found.</returns>
    ''' <exception cref="Exception">An error occurred retrieving the DataTable.</exception>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrBatch

        ' This stays Nothing when no row matches, so callers test for Nothing instead of catching
        ' an error.
        Dim drRecord As clsDrBatch = Nothing

        ' Every failure in this block leaves as an ApplicationException with the original as
        ' InnerException. That includes the '@' check below.
        Try
            Dim strSql As String
            Dim aspParam As SqlClient.SqlParameter

            Dim liWhere As New List(Of String)

            ' Every query in this class selects this same column list. A column added or dropped
            ' in one query must be changed in all of them, or the typed rows will differ between
            ' methods.
            strSql = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

            'Add Where Condition if specified
            For Each aspParam In aspParams
                ' The column name is taken from the parameter name, so "@StoreID" both names the
                ' column and binds the value.
                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                ' Trim removes '@' from both ends of the name. For example, "@StoreID" gives
                ' "[StoreID] = @StoreID".
                liWhere.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
            Next
            ' Calling with no parameters gives an empty array, so no WHERE clause is added and the
            ' whole table is read.
            If liWhere.Count > 0 Then
                ' Conditions are joined with AND. For example, "@StoreID" and "@Status" give "
                ' WHERE [StoreID] = @StoreID AND [Status] = @Status". The same name twice would
                ' declare one parameter twice, which the server rejects.
                strSql &= " WHERE " & Join(liWhere.ToArray(), " AND ")
            End If

            ' The parameter objects are added to this command's collection below. A SqlParameter
            ' already held by another collection is rejected, so each call needs its own parameter
            ' objects.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                'Add related parameters
                scCommand.Parameters.AddRange(aspParams)

                ' Fill opens a closed connection and closes it again afterwards. A connection that
                ' was already open is left open.
                Using sdaCommand As New SqlClient.SqlDataAdapter(scCommand)

                    ' The table is disposed on leaving this block, and only one row is handed
                    ' back. With several matches only the first is kept, and without ORDER BY the
                    ' server does not fix which row comes first. DirectCast relies on clsDtBatch
                    ' creating clsDrBatch rows.
                    Using dtNew As New clsDtBatch

                        'Fill dataset
                        sdaCommand.Fill(dtNew)

                        'Return first row from table ***
                        If dtNew.Rows.Count > 0 Then drRecord = DirectCast(dtNew.Rows(0), clsDrBatch)

                    End Using

                End Using

            End Using

        Catch taex As Threading.ThreadAbortException
            ' This is rethrown unchanged so that a thread abort is not reported as a data error by
            ' the wrapper below.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataRow: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

        Return drRecord

    End Function

    ''' <summary>
    ''' Retrieve the Batch table record like the specified criteria.
    ''' </summary>
    ''' <param name="scConnection">An active SqlConnection object.</param>
    ''' <param name="aspParams">WHERE condition parameters.</param>
    ''' <returns>A populated Batch DataRow like field values specified in the WHERE condition. Nothing if no matching records found.</returns>
    ''' <exception cref="Exception">An error occurred retrieving the DataTable.</exception>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrBatch

        ' This stays Nothing when no row matches the conditions.
        Dim drRecord As clsDrBatch = Nothing

        Try
            Dim strSql As String
            Dim aspParam As SqlClient.SqlParameter

            Dim liWhere As New List(Of String)

            strSql = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

            'Add Where Condition if specified
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                ' Only String values use LIKE, so any wildcards must come from the caller. "%"
                ' matches any run of characters and "_" matches one character. A string with
                ' neither compares much like equality.
                If TypeOf aspParam.Value Is String Then
                    liWhere.Add("[" & aspParam.ParameterName.Trim("@"c) & "] LIKE " & aspParam.ParameterName)
                Else
                    ' Numbers, dates and other non-string values use exact equality. A DBNull
                    ' value gives "= NULL", which matches no row under the server's default null
                    ' handling.
                    liWhere.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
                End If
            Next
            If liWhere.Count > 0 Then
                strSql &= " WHERE " & Join(liWhere.ToArray(), " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                'Add related parameters
                scCommand.Parameters.AddRange(aspParams)

                Using sdaCommand As New SqlClient.SqlDataAdapter(scCommand)

                    ' Only the first row is kept. A broad pattern may match many rows, and without
                    ' ORDER BY which one comes first is not fixed.
                    Using dtNew As New clsDtBatch

                        'Fill dataset
                        sdaCommand.Fill(dtNew)

                        'Return first row from table ***
                        If dtNew.Rows.Count > 0 Then drRecord = DirectCast(dtNew.Rows(0), clsDrBatch)

                    End Using

                End Using

            End Using

        Catch taex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataRow: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

        Return drRecord

    End Function

    ''' <summary>
    ''' Retrieve the Batch table record matching the specified primary key.
    ''' </summary>
    ''' <param name="scConnection">An active SqlConnection object.</param>
    ''' <param name="intBatchNumber">Primary key of the record to retrieve.</param>
    ''' <returns>Populated Batch DataRow if a matching record is found; Nothing otherwise</returns>
    ''' <exception cref="Exception">An error occurred retrieving the DataTable.</exception>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal intBatchNumber As System.Int32) As clsDrBatch

        ' This stays Nothing when no row has this batch number.
        Dim drRecord As clsDrBatch = Nothing

        Try
            Dim strSql As String
            strSql = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch] WHERE [BatchNumber] = @BatchNumber"

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                ' AddWithValue infers the parameter type from the Int32 argument, so the value is
                ' sent as an int.
                scCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)

                Using sdaCommand As New SqlClient.SqlDataAdapter(scCommand)

                    Using dtNew As New clsDtBatch

                        'Fill dataset
                        sdaCommand.Fill(dtNew)

                        'Return first row from table ***
                        If dtNew.Rows.Count > 0 Then drRecord = DirectCast(dtNew.Rows(0), clsDrBatch)

                    End Using

                End Using

            End Using

        Catch taex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataRow: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

        Return drRecord

    End Function

#End Region

#Region "Public Function GetDataTable methods"

    ''' <summary>
    ''' Retrieve all Batch records.
    ''' </summary>
    ''' <param name="scConnection">An active SqlConnection object.</param>
    ''' <returns>A populated Batch DataTable</returns>
    ''' <exception cref="Exception">An error occurred retrieving the DataTable.</exception>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDtBatch

        ' This is assigned inside the Using blocks. Any failure throws from the catch, so it is
        ' always set when Return is reached.
        Dim dtRecords As clsDtBatch

        Try
            Dim strSql As String
            strSql = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                Using sdaCommand As New SqlClient.SqlDataAdapter(scCommand)

                    ' The table is created here and returned undisposed, so the caller owns it. An
                    ' empty Batch table gives an empty result, not Nothing.
                    dtRecords = New clsDtBatch

                    'Fill dataset
                    sdaCommand.Fill(dtRecords)

                End Using

            End Using

        Catch taex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

        Return dtRecords

    End Function

    ''' <summary>
    ''' Retrieve all Batch records.
    ''' </summary>
    ''' <param name="strOrderBy">Field name(s) to sort by, and direction of sort.</param>
    ''' <param name="scConnection">An active SqlConnection object.</param>
    ''' <returns>A populated Batch DataTable</returns>
    ''' <exception cref="Exception">An error occurred retrieving the DataTable.</exception>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDtBatch

        Dim dtRecords As clsDtBatch

        Try
            Dim strSql As String
            ' strOrderBy is appended as SQL text, not as a parameter. It must be a valid ORDER BY
            ' list such as "[OpeningTime] DESC, [BatchNumber]". An empty string leaves a bare
            ' ORDER BY, which fails and is wrapped below.
            strSql = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch] ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                Using sdaCommand As New SqlClient.SqlDataAdapter(scCommand)

                    dtRecords = New clsDtBatch

                    'Fill dataset
                    sdaCommand.Fill(dtRecords)

                End Using

            End Using

        Catch taex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

        Return dtRecords

    End Function

    ''' <summary>
    ''' Retrieve Batch records matching the specified criteria.
    ''' </summary>
    ''' <param name="scConnection">An active SqlConnection object.</param>
    ''' <param name="aspParams">WHERE condition parameters.</param>
    ''' <returns>A populated Batch DataTable filtered by the WHERE condition</returns>
    ''' <exception cref="Exception">An error occurred retrieving the DataTable.</exception>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtBatch

        Dim dtRecords As clsDtBatch

        Try
            Dim strSql As String
            Dim aspParam As SqlClient.SqlParameter

            Dim liWhere As New List(Of String)

            strSql = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

            'Add Where Condition if specified
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                liWhere.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
            Next
            ' With no parameters this returns every row, the same as the overload that takes none.
            If liWhere.Count > 0 Then
                strSql &= " WHERE " & Join(liWhere.ToArray(), " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                'Add related parameters
                scCommand.Parameters.AddRange(aspParams)

                Using sdaCommand As New SqlClient.SqlDataAdapter(scCommand)

                    ' The table is returned undisposed for the caller to own. When nothing
                    ' matches, the table is empty rather than Nothing.
                    dtRecords = New clsDtBatch

                    'Fill dataset
                    sdaCommand.Fill(dtRecords)

                End Using

            End Using

        Catch taex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

        Return dtRecords

    End Function

    ''' <summary>
    ''' Retrieve Batch records matching the specified criteria.
    ''' </summary>
    ''' <param name="strOrderBy">Field name(s) to sort by, and direction of sort.</param>
    ''' <param name="scConnection">An active SqlConnection object.</param>
    ''' <param name="aspParams">WHERE condition parameters.</param>
    ''' <returns>A populated Batch DataTable filtered by the WHERE condition</returns>
    ''' <exception cref="Exception">An error occurred retrieving the DataTable.</exception>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtBatch

        Dim dtRecords As clsDtBatch

        Try
            Dim strSql As String
            Dim aspParam As SqlClient.SqlParameter

            Dim liWhere As New List(Of String)

            strSql = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

            'Add Where Condition if specified
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                liWhere.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
            Next
            If liWhere.Count > 0 Then
                strSql &= " WHERE " & Join(liWhere.ToArray(), " AND ")
            End If

            ' ORDER BY is appended only after the WHERE clause is complete. Adding it before the
            ' conditions would produce invalid SQL.
            strSql &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                'Add related parameters
                scCommand.Parameters.AddRange(aspParams)

                ' The sort is done by the server, so the returned rows keep that order in the
                ' table.
                Using sdaCommand As New SqlClient.SqlDataAdapter(scCommand)

                    dtRecords = New clsDtBatch

                    'Fill dataset
                    sdaCommand.Fill(dtRecords)

                End Using

            End Using

        Catch taex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

        Return dtRecords

    End Function

    ''' <summary>
    ''' Retrieve Batch records like the specified criteria.
    ''' </summary>
    ''' <param name="scConnection">An active SqlConnection object.</param>
    ''' <param name="aspParams">WHERE condition parameters.</param>
    ''' <returns>A populated Batch DataTable filtered by the WHERE condition</returns>
    ''' <exception cref="Exception">An error occurred retrieving the DataTable.</exception>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtBatch

        Dim dtRecords As clsDtBatch

        Try
            Dim strSql As String
            Dim aspParam As SqlClient.SqlParameter

            Dim liWhere As New List(Of String)

            strSql = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

            'Add Where Condition if specified
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                ' String values become LIKE patterns and all other values exact matches, as in
                ' GetDataRowLike.
                If TypeOf aspParam.Value Is String Then
                    liWhere.Add("[" & aspParam.ParameterName.Trim("@"c) & "] LIKE " & aspParam.ParameterName)
                Else
                    liWhere.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
                End If
            Next
            ' With no parameters there is no filter, and every row is returned.
            If liWhere.Count > 0 Then
                strSql &= " WHERE " & Join(liWhere.ToArray(), " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                'Add related parameters
                scCommand.Parameters.AddRange(aspParams)

                Using sdaCommand As New SqlClient.SqlDataAdapter(scCommand)

                    ' The table is returned undisposed, and a pattern that matches nothing gives
                    ' an empty table.
                    dtRecords = New clsDtBatch

                    'Fill dataset
                    sdaCommand.Fill(dtRecords)

                End Using

            End Using

        Catch taex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

        Return dtRecords

    End Function

    ''' <summary>
    ''' Retrieve Batch records like the specified criteria.
    ''' </summary>
    ''' <param name="strOrderBy">Field name(s) to sort by, and direction of sort.</param>
    ''' <param name="scConnection">An active SqlConnection object.</param>
    ''' <param name="aspParams">WHERE condition parameters.</param>
    ''' <returns>A populated Batch DataTable filtered by the WHERE condition</returns>
    ''' <exception cref="Exception">An error occurred retrieving the DataTable.</exception>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtBatch

        Dim dtRecords As clsDtBatch

        Try
            Dim strSql As String
            Dim aspParam As SqlClient.SqlParameter

            Dim liWhere As New List(Of String)

            strSql = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

            'Add Where Condition if specified
            For Each aspParam In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                If TypeOf aspParam.Value Is String Then
                    liWhere.Add("[" & aspParam.ParameterName.Trim("@"c) & "] LIKE " & aspParam.ParameterName)
                Else
                    liWhere.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
                End If
            Next
            If liWhere.Count > 0 Then
                strSql &= " WHERE " & Join(liWhere.ToArray(), " AND ")
            End If

            ' This is appended after the WHERE clause, and strOrderBy is used verbatim as SQL
            ' text. It must name columns of Batch with an optional ASC or DESC.
            strSql &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                'Add related parameters
                scCommand.Parameters.AddRange(aspParams)

                Using sdaCommand As New SqlClient.SqlDataAdapter(scCommand)

                    dtRecords = New clsDtBatch

                    'Fill dataset
                    sdaCommand.Fill(dtRecords)

                End Using

            End Using

        Catch taex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

        Return dtRecords

    End Function

    ''' <summary>
    ''' Retrieve the Batch table record matching the specified primary key.
    ''' </summary>
    ''' <param name="scConnection">An active SqlConnection object.</param>
    ''' <param name="intBatchNumber">Primary key of the record to retrieve.</param>
    ''' <returns>A populated Batch DataTable containing a maximum of one matching record</returns>
    ''' <exception cref="Exception">An error occurred retrieving the DataTable.</exception>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal intBatchNumber As System.Int32) As clsDtBatch

        Dim dtRecords As clsDtBatch

        Try
            Dim strSql As String
            strSql = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch] WHERE [BatchNumber] = @BatchNumber"

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                scCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)

                Using sdaCommand As New SqlClient.SqlDataAdapter(scCommand)

                    ' The table holds only rows with this batch number. None gives an empty table,
                    ' not Nothing.
                    dtRecords = New clsDtBatch

                    'Fill dataset
                    sdaCommand.Fill(dtRecords)

                End Using

            End Using

        Catch taex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

        Return dtRecords

    End Function

    ''' <summary>
    ''' Retrieve the Batch table record matching the specified primary key.
    ''' </summary>
    ''' <param name="strOrderBy">Field name(s) to sort by, and direction of sort.</param>
    ''' <param name="scConnection">An active SqlConnection object.</param>
    ''' <param name="intBatchNumber">Primary key of the record to retrieve.</param>
    ''' <returns>A populated Batch DataTable containing a maximum of one matching record</returns>
    ''' <exception cref="Exception">An error occurred retrieving the DataTable.</exception>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intBatchNumber As System.Int32) As clsDtBatch

        Dim dtRecords As clsDtBatch

        Try
            Dim strSql As String
            ' The sort applies only among rows sharing this one batch number.
            strSql = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch] WHERE [BatchNumber] = @BatchNumber ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                ' The batch number goes in as a parameter; only strOrderBy is joined into the SQL
                ' text.
                scCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)

                Using sdaCommand As New SqlClient.SqlDataAdapter(scCommand)

                    dtRecords = New clsDtBatch

                    'Fill dataset
                    sdaCommand.Fill(dtRecords)

                End Using

            End Using

        Catch taex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

        Return dtRecords

    End Function

#End Region

#Region "Public Function GetDataSet methods"

    ''' <summary>
    ''' Retrieve all Batch records.
    ''' </summary>
    ''' <param name="scConnection">An active SqlConnection object.</param>
    ''' <returns>A Batch DataSet containing one populated "Batch" DataTable</returns>
    ''' <exception cref="Exception">An error occurred retrieving the DataSet.</exception>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsBatch

        Dim dsRecords As clsDsBatch

        Try
            Dim strSql As String
            strSql = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                Using sdaCommand As New SqlClient.SqlDataAdapter(scCommand)

                    ' Rows go into the table named "Batch". Fill creates a new table under that
                    ' name only if the data set has none, so the name must match the typed table's
                    ' name to fill it.
                    dsRecords = New clsDsBatch

                    'Fill dataset
                    sdaCommand.Fill(dsRecords, "Batch")

                End Using

            End Using

        Catch taex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

        Return dsRecords

    End Function

    ''' <summary>
    ''' Retrieve all Batch records.
    ''' </summary>
    ''' <param name="strOrderBy">Field name(s) to sort by, and direction of sort.</param>
    ''' <param name="scConnection">An active SqlConnection object.</param>
    ''' <returns>A Batch DataSet containing one populated "Batch" DataTable</returns>
    ''' <exception cref="Exception">An error occurred retrieving the DataSet.</exception>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDsBatch

        Dim dsRecords As clsDsBatch

        Try
            Dim strSql As String
            ' strOrderBy is taken verbatim as SQL text, as in GetDataTableSort, and an empty value
            ' fails at the server.
            strSql = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch] ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                Using sdaCommand As New SqlClient.SqlDataAdapter(scCommand)

                    ' The data set is returned undisposed and the caller owns it. An empty Batch
                    ' table still leaves the "Batch" table present, with no rows.
                    dsRecords = New clsDsBatch

                    'Fill dataset
                    sdaCommand.Fill(dsRecords, "Batch")

                End Using

            End Using

        Catch taex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

        Return dsRecords

    End Function

#End Region

End Class
