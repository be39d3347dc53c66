' Reads rows of the TransactionHold table into typed data sets, or into a single typed data row.
' Each SELECT uses one fixed 36-column list, plus an optional WHERE clause and an optional ORDER
' BY. Filters come in three forms: a single Integer ID bound as @ID, a ParamArray of SqlParameters
' whose names become bracketed column names, and a LIKE variant that switches String values to
' pattern matching. Every sort variant runs its ORDER BY text through ValidateOrderBy before
' concatenating it, because sort columns cannot be bound as parameters. Each data-access method
' wraps failures in an ApplicationException that keeps the original as InnerException, while
' ThreadAbortException passes through unwrapped.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTransactionHold

#Region "Select Method"

    ''' <summary>
    ''' Returns every row of the table in a new clsDsTransactionHold; with no WHERE clause the
    ''' result grows with the table, and an empty table yields a data set with no rows rather than
    ''' Nothing.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsTransactionHold
        Try
            'Specify the SELECT Query and SqlCommand
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"
            ' The command is bound to the caller's connection; SqlDataAdapter.Fill opens that
            ' connection if it is closed and closes it again afterwards, but leaves an already
            ' open connection open.
            Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                'Create the DataAdapter & DataSet
                Using daData As SqlDataAdapter = New SqlDataAdapter(scCommand)
                    'Fill the DataSet.
                    GetDataSet = New clsDsTransactionHold
                    ' The source table name "TransactionHold" makes Fill load the typed data set's
                    ' table of that name; a different name would make Fill create a separate,
                    ' untyped table instead.
                    daData.Fill(GetDataSet, "TransactionHold")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' ThreadAbortException is rethrown by itself ahead of the general handler, so an
            ' aborting thread is not reported as a data error wrapped in ApplicationException.
            Throw
        Catch exError As Exception
            ' The wrapper adds the method and table to the message while keeping the provider
            ' error as InnerException, so callers needing SQL error details must look there.
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & exError.Message, exError)
        End Try
    End Function

    ''' <summary>
    ''' Same full-table read as GetDataSet, ordered by caller-supplied text such as
    ''' "[TransactionTime] DESC". The text is validated but then inserted into the SQL verbatim, so
    ''' it must name real columns or the server rejects the query.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsTransactionHold
        Try
            'Specify the SELECT Query and SqlCommand
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold] ORDER BY " & ValidateOrderBy(strOrderBy)
            Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                'Create the DataAdapter & DataSet
                Using daData As SqlDataAdapter = New SqlDataAdapter(scCommand)
                    'Fill the DataSet.
                    GetDataSetSort = New clsDsTransactionHold
                    ' The sorted rows keep their server order in the filled table, so iterating
                    ' Rows gives the requested sequence.
                    daData.Fill(GetDataSetSort, "TransactionHold")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & exError.Message, exError)
        End Try
    End Function

    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHold
        Try
            Dim strParamList As New List(Of String)
            'Specify the SELECT Query and SqlCommand
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"
            'Add the parameters
            For Each myParam As SqlParameter In aspParams
                ' The @ check runs before any SQL is sent; a name like "StoreID" without @ would
                ' otherwise produce a clause comparing the column with a bare identifier. The
                ' exception thrown here is caught below and wrapped again.
                If Not myParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & myParam.ParameterName)
                ' Trim removes @ from both ends, so "@StoreID" becomes "StoreID". Because that
                ' name is concatenated into the statement, it must exactly match a TransactionHold
                ' column. Passing the same parameter name twice makes the server reject the
                ' repeated variable.
                strParamList.Add("[" & myParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & myParam.ParameterName)
            Next
            'Add the WHERE statement
            If strParamList.Count > 0 Then strSQL &= " WHERE " & Join(strParamList.ToArray, " AND ")
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' AddRange attaches the caller's own SqlParameter objects to this command. A
                ' SqlParameter can belong to only one collection at a time, so passing the same
                ' instances to a second call raises an ArgumentException.
                scCommand.Parameters.AddRange(aspParams)
                'Create the DataAdapter & DataSet
                Using daData As New SqlDataAdapter(scCommand)
                    'Fill the DataSet.
                    GetDataSet = New clsDsTransactionHold
                    daData.Fill(GetDataSet, "TransactionHold")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & exError.Message, exError)
        End Try
    End Function

    ''' <summary>
    ''' Combines the equality filter of the ParamArray overload with validated sort text; WHERE is
    ''' appended before ORDER BY because T-SQL requires that clause order.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHold
        Try
            Dim strParamList As New List(Of String)
            'Specify the SELECT Query and SqlCommand
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"
            'Add the parameters
            For Each myParam As SqlParameter In aspParams
                If Not myParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & myParam.ParameterName)
                ' Every condition is joined with AND, so each added parameter can only narrow the
                ' result, never widen it.
                strParamList.Add("[" & myParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & myParam.ParameterName)
            Next
            'Add the WHERE statement
            If strParamList.Count > 0 Then strSQL &= " WHERE " & Join(strParamList.ToArray, " AND ")
            'Add the ORDER BY statement
            strSQL &= " ORDER BY " & ValidateOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                'Create the DataAdapter & DataSet
                Using daData As New SqlDataAdapter(scCommand)
                    'Fill the DataSet.
                    GetDataSetSort = New clsDsTransactionHold
                    daData.Fill(GetDataSetSort, "TransactionHold")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & exError.Message, exError)
        End Try
    End Function

    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHold
        Try
            Dim strParamList As New List(Of String)
            'Specify the SELECT Query and SqlCommand
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"
            'Add the parameters
            For Each myParam As SqlParameter In aspParams
                If Not myParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & myParam.ParameterName)
                ' The branch depends on the runtime type of Value, not on SqlDbType, so a String
                ' value always gets LIKE. DBNull.Value or Nothing falls to the = branch, where =
                ' NULL matches no row under SQL Server's default ANSI_NULLS setting.
                If TypeOf myParam.Value Is String Then
                    strParamList.Add("[" & myParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & myParam.ParameterName)
                Else
                    strParamList.Add("[" & myParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & myParam.ParameterName)
                End If
            Next
            'Add the WHERE statement
            If strParamList.Count > 0 Then strSQL &= " WHERE " & Join(strParamList.ToArray, " AND ")
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                'Create the DataAdapter & DataSet
                Using daData As New SqlDataAdapter(scCommand)
                    'Fill the DataSet.
                    GetDataSetLike = New clsDsTransactionHold
                    daData.Fill(GetDataSetLike, "TransactionHold")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & exError.Message, exError)
        End Try
    End Function

    ''' <summary>
    ''' Applies the pattern filter of GetDataSetLike and then the validated ORDER BY; an empty or
    ''' Nothing sort argument still yields valid SQL through ValidateOrderBy's fallback.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHold
        Try
            Dim strParamList As New List(Of String)
            'Specify the SELECT Query and SqlCommand
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"
            'Add the parameters
            For Each myParam As SqlParameter In aspParams
                If Not myParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & myParam.ParameterName)
                If TypeOf myParam.Value Is String Then
                    strParamList.Add("[" & myParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & myParam.ParameterName)
                Else
                    strParamList.Add("[" & myParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & myParam.ParameterName)
                End If
            Next
            'Add the WHERE statement
            If strParamList.Count > 0 Then strSQL &= " WHERE " & Join(strParamList.ToArray, " AND ")
            'Add the ORDER BY statement
            strSQL &= " ORDER BY " & ValidateOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' As in the other ParamArray methods, the caller's SqlParameter instances now
                ' belong to this command's collection and cannot be handed to another call.
                scCommand.Parameters.AddRange(aspParams)
                'Create the DataAdapter & DataSet
                Using daData As New SqlDataAdapter(scCommand)
                    'Fill the DataSet.
                    GetDataSetLikeSort = New clsDsTransactionHold
                    daData.Fill(GetDataSetLikeSort, "TransactionHold")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & exError.Message, exError)
        End Try
    End Function

    ''' <summary>
    ''' Selects rows whose ID equals intID. Because the result is a data set, a missing ID gives
    ''' zero rows rather than an error, so the caller must check the row count.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsTransactionHold
        Try
            'Specify the SELECT Query and SqlCommand
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold] WHERE [ID] = @ID"
            ' AddWithValue on the next line infers SqlDbType.Int from the Integer argument, so the
            ' comparison with [ID] involves no string conversion.
            Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                'Specify the parameters.
                scCommand.Parameters.AddWithValue("@ID", intID)
                'Create the DataAdapter & DataSet
                Using daData As SqlDataAdapter = New SqlDataAdapter(scCommand)
                    'Fill the DataSet.
                    GetDataSet = New clsDsTransactionHold
                    daData.Fill(GetDataSet, "TransactionHold")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & exError.Message, exError)
        End Try
    End Function

    ''' <summary>
    ''' When filtering on a single ID, sorting only changes the order if several rows share that ID;
    ''' the sort text still goes through ValidateOrderBy and can still fail validation.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsTransactionHold
        Try
            'Specify the SELECT Query and SqlCommand
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold] WHERE [ID] = @ID ORDER BY " & ValidateOrderBy(strOrderBy)
            Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                'Specify the parameters.
                scCommand.Parameters.AddWithValue("@ID", intID)
                'Create the DataAdapter & DataSet
                Using daData As SqlDataAdapter = New SqlDataAdapter(scCommand)
                    'Fill the DataSet.
                    GetDataSetSort = New clsDsTransactionHold
                    daData.Fill(GetDataSetSort, "TransactionHold")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & exError.Message, exError)
        End Try
    End Function

    'Only column names, brackets, commas, dots and sort directions may appear in an ORDER BY clause
    Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String
        ' The pattern allows only column names, each optionally followed by ASC or DESC,
        ' separated by commas. "[StoreID] DESC, TransactionTime" passes, while anything with a
        ' semicolon, quote, parenthesis or hyphen is rejected. An empty string passes, and Nothing
        ' skips the check entirely; both give "(SELECT NULL)", which leaves the order unspecified.
        If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
            ' The exception raised here is caught by the calling method's general handler and
            ' wrapped again, so callers find the rejected text inside InnerException.
            Throw New ApplicationException("Invalid ORDER BY expression: " & strOrderBy)
        End If
        ' IsNullOrWhiteSpace covers Nothing, empty and whitespace-only input. Callers have already
        ' written " ORDER BY ", so returning an empty string would leave a dangling keyword and
        ' cause a syntax error.
        If String.IsNullOrWhiteSpace(strOrderBy) Then Return "(SELECT NULL)"
        ' Accepted text is returned unchanged and reaches the server exactly as given. Column
        ' names cannot be sent as parameters, so the pattern check above is the only screening for
        ' this part of the statement.
        Return strOrderBy
    End Function

#End Region

#Region "Select Record Method"
    ''' <summary>
    ''' Runs the same query and returns the same type as GetDataSet(connection, ID): it still
    ''' returns a whole data set, and neither zero nor several matching rows is treated as an error,
    ''' so callers pick the row themselves.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsTransactionHold
        Try
            'Specify the SELECT Query and SqlCommand
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold] WHERE [ID] = @ID"
            Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                'Specify the parameters.
                scCommand.Parameters.AddWithValue("@ID", intID)
                'Create the DataAdapter & DataSet
                Using daData As SqlDataAdapter = New SqlDataAdapter(scCommand)
                    'Fill the DataSet.
                    GetRecord = New clsDsTransactionHold
                    daData.Fill(GetRecord, "TransactionHold")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            ' The message prefix names GetRecord, which separates these failures from the data-set
            ' methods in logged text.
            Throw New ApplicationException("clsDbTransactionHold.GetRecord: Error retrieving data from table ""TransactionHold"": " & exError.Message, exError)
        End Try
    End Function

    ''' <summary>
    ''' Equality-filtered read like the ParamArray GetDataSet; with no parameters it returns the
    ''' entire table despite returning through a record method.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHold
        Try
            Dim strParamList As New List(Of String)
            'Specify the SELECT Query and SqlCommand
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"
            'Add the parameters
            For Each myParam As SqlParameter In aspParams
                If Not myParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & myParam.ParameterName)
                strParamList.Add("[" & myParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & myParam.ParameterName)
            Next
            'Add the WHERE statement
            If strParamList.Count > 0 Then strSQL &= " WHERE " & Join(strParamList.ToArray, " AND ")
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' The same single-owner rule for SqlParameter applies here as in the other
                ' ParamArray methods.
                scCommand.Parameters.AddRange(aspParams)
                'Create the DataAdapter & DataSet
                Using daData As New SqlDataAdapter(scCommand)
                    'Fill the DataSet.
                    GetRecord = New clsDsTransactionHold
                    daData.Fill(GetRecord, "TransactionHold")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetRecord: Error retrieving data from table ""TransactionHold"": " & exError.Message, exError)
        End Try
    End Function

    ''' <summary>
    ''' Uses LIKE for String values and = for everything else, as GetDataSetLike does. A pattern
    ''' such as "%" on a String column matches every non-NULL value, so one call can return many
    ''' rows.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHold
        Try
            Dim strParamList As New List(Of String)
            'Specify the SELECT Query and SqlCommand
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"
            'Add the parameters
            For Each myParam As SqlParameter In aspParams
                If Not myParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & myParam.ParameterName)
                If TypeOf myParam.Value Is String Then
                    strParamList.Add("[" & myParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & myParam.ParameterName)
                Else
                    strParamList.Add("[" & myParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & myParam.ParameterName)
                End If
            Next
            'Add the WHERE statement
            If strParamList.Count > 0 Then strSQL &= " WHERE " & Join(strParamList.ToArray, " AND ")
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' Parameter values are sent separately from the SQL text, so wildcard characters
                ' inside a String value act as LIKE patterns, not as SQL syntax.
                scCommand.Parameters.AddRange(aspParams)
                'Create the DataAdapter & DataSet
                Using daData As New SqlDataAdapter(scCommand)
                    'Fill the DataSet.
                    GetRecordLike = New clsDsTransactionHold
                    daData.Fill(GetRecordLike, "TransactionHold")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetRecord: Error retrieving data from table ""TransactionHold"": " & exError.Message, exError)
        End Try
    End Function
#End Region

#Region "Select Data Row Method"
    ''' <summary>
    ''' Reads the table inside the caller's transaction and returns only its first row as a typed
    ''' clsDrTransactionHold, or Nothing when the table is empty. No WHERE or ORDER BY is applied,
    ''' so the server decides which row comes first, and every row is still transferred to fill the
    ''' table.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrTransactionHold
        Try
            'Specify the SELECT Query and SqlCommand
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"
            ' When the connection has a pending local transaction, ADO.NET throws
            ' InvalidOperationException for any command whose Transaction is not set. Passing
            ' stTransaction here lets the read run inside it, and Nothing is accepted when no
            ' transaction is open.
            Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                'Create the DataAdapter & DataTable
                Using daData As New SqlDataAdapter(scCommand)
                    ' Using the typed clsDtTransactionHold makes Fill create rows of the typed row
                    ' class, which is what lets the CType that follows succeed under Option
                    ' Strict.
                    Using dtData = New clsDtTransactionHold()
                        ' If Fill returns no rows, the If that follows is skipped and the
                        ' function's implicit return value stays Nothing, so callers must test for
                        ' Nothing before using the row.
                        daData.Fill(dtData)
                        'Set the reference to the first record and return it.
                        If dtData.Rows.Count > 0 Then GetDataRow = CType(dtData.Rows(0), clsDrTransactionHold)
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            ' Errors raised while filling or casting are reported with the GetDataRow prefix, with
            ' the original kept as InnerException.
            Throw New ApplicationException("clsDbTransactionHold.GetDataRow: Error retrieving data from table ""TransactionHold"": " & exError.Message, exError)
        End Try
    End Function
#End Region

End Class
