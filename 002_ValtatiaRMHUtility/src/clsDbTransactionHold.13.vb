Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbTransactionHold
   '''' <summary>
   ''' Fill the TransactionHold DataTable
   ''' </summary>
   ''' <param name="dsDataSet"></param>
   ''' <remarks>
   ''' </remarks>
   Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, _
      ByVal ParamArray aspParams() As SqlParameter)
      ' Loads TransactionHold rows matching every parameter by equality, sorted by strOrderBy, on
      ' a new connection built from g_strConnectionString. With no parameters there is no WHERE
      ' clause and every row is loaded. The caller's SqlParameter objects are added to the command
      ' as they are, so a SqlParameter can belong to only one command's collection at a time. Pass
      ' new ones for each call.
      Dim strSQLStatement As String
      Dim spParam As SqlParameter
      Dim lstWherePredicates As New List(Of String)

      Try
         'Define the select statement. Used when you do not send data params
         strSQLStatement = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

         'Caller has send optional params. Must add the WHERE predicates
         For Each spParam In aspParams
            ' This check sits inside the Try, so a missing '@' reaches the caller wrapped in the
            ' ApplicationException below, with this one as InnerException.
            If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            ' The column name is the parameter name with '@' trimmed from both ends, so "@StoreID"
            ' gives "[StoreID] = @StoreID". The parameter name must therefore match a
            ' TransactionHold column exactly, or the query fails when it runs. Several parameters
            ' are joined with AND.
            lstWherePredicates.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
         Next
         'Add WHERE predicates
         If lstWherePredicates.Count > 0 Then strSQLStatement = strSQLStatement & " WHERE " & Join(lstWherePredicates.ToArray, " AND ")
         ' strOrderBy goes into the statement exactly as given, so it must be a valid ORDER BY
         ' list of TransactionHold columns, for example "[TransactionTime] DESC". An empty string
         ' leaves a bare "ORDER BY", which fails when it runs.
         strSQLStatement = strSQLStatement & " ORDER BY " & strOrderBy
         'Get connection
         Using cnDBCnxn As New System.Data.SqlClient.SqlConnection(g_strConnectionString)
            ' The connection is opened before the command runs and is disposed by End Using, even
            ' when Fill throws.
            cnDBCnxn.Open()
            'Get command
            Using cmdCmd As New SqlCommand(strSQLStatement, cnDBCnxn)
               'Add params
               cmdCmd.Parameters.AddRange(aspParams)
               'Get DataAdapter
               Using adCommand As New SqlDataAdapter(cmdCmd)
                  'Fill the DataSet
                  adCommand.Fill(dsDataSet, "TransactionHold")
               End Using   'adCommand
            End Using   'cmdCmd
            ' Returns the connection to the pool before End Using disposes it.
            cnDBCnxn.Close()
         End Using   'cnDBCnxn
      Catch tae As ThreadAbortException
         ' Rethrown unwrapped so callers see the abort itself rather than an ApplicationException.
         ' The runtime would raise the abort again at the end of any catch block anyway.
         Throw
      Catch exp As Exception	'An error occurred
         ' Every failure reaches the caller as one exception type: connection, SQL syntax, unknown
         ' column or the '@' check. The original error is kept as InnerException. All overloads
         ' use this same message text.
         Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table ""TransactionHold"": " & exp.Message, exp)
      End Try
   End Sub

   ''' <summary>
   ''' Fill the TransactionHold DataTable
   ''' </summary>
   ''' <param name="dsDataSet"></param>
   ''' <remarks>
   ''' </remarks>
   Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams() As SqlParameter)
      ' Like FillSort with parameters, but with no ORDER BY. String values are matched with LIKE
      ' and all other values with "=". With no parameters every row is loaded.
      Dim strSQLStatement As String
      Dim spParam As SqlParameter
      Dim lstWherePredicates As New List(Of String)

      Try
         'Define the select statement. Used when you do not send data params
         strSQLStatement = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

         'Caller has send optional params. Must add the WHERE predicates
         For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            ' The choice depends on the runtime type of Value, not on SqlDbType. For a String
            ' value the caller supplies any '%' or '_' wildcards, as in "ABC%"; without them LIKE
            ' matches like equality. A Nothing or DBNull value is not a String, so it gets "=",
            ' which matches no rows under the default ANSI_NULLS setting.
            If TypeOf spParam.Value Is String Then
               'Use wildcards
               lstWherePredicates.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               'Do not use wildcards
               lstWherePredicates.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
         Next
         'Add WHERE predicates
         If lstWherePredicates.Count > 0 Then strSQLStatement = strSQLStatement & " WHERE " & Join(lstWherePredicates.ToArray, " AND ")
         'Get connection
         Using cnDBCnxn As New System.Data.SqlClient.SqlConnection(g_strConnectionString)
            ' This is a new connection for each call. Nothing here is shared with the caller.
            cnDBCnxn.Open()
            'Get command
            Using cmdCmd As New SqlCommand(strSQLStatement, cnDBCnxn)
               'Add params
               cmdCmd.Parameters.AddRange(aspParams)
               'Get DataAdapter
               Using adCommand As New SqlDataAdapter(cmdCmd)
                  'Fill the DataSet
                  adCommand.Fill(dsDataSet, "TransactionHold")
               End Using   'adCommand
            End Using   'cmdCmd
            cnDBCnxn.Close()
         End Using   'cnDBCnxn
      Catch tae As ThreadAbortException
         Throw
      Catch exp As Exception	'An error occurred
         Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table ""TransactionHold"": " & exp.Message, exp)
      End Try
   End Sub

   ''' <summary>
   ''' Fill the TransactionHold DataTable
   ''' </summary>
   ''' <param name="dsDataSet"></param>
   ''' <remarks>
   ''' </remarks>
   Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter)
      ' Combines FillLike's LIKE/= choice with FillSort's ORDER BY. The same rules apply to the
      ' parameter names and to strOrderBy.
      Dim strSQLStatement As String
      Dim spParam As SqlParameter
      Dim lstWherePredicates As New List(Of String)

      Try
         'Define the select statement. Used when you do not send data params
         strSQLStatement = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

         'Caller has send optional params. Must add the WHERE predicates
         For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            ' Same rule as in FillLike: only a String Value gets LIKE, and the wildcards must be
            ' in the value itself.
            If TypeOf spParam.Value Is String Then
               'Use wildcards
               lstWherePredicates.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               'Do not use wildcards
               lstWherePredicates.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
         Next
         'Add WHERE predicates
         If lstWherePredicates.Count > 0 Then strSQLStatement = strSQLStatement & " WHERE " & Join(lstWherePredicates.ToArray, " AND ")
         ' As in FillSort, strOrderBy must be a non-empty, valid ORDER BY list. It is appended
         ' after any WHERE clause.
         strSQLStatement = strSQLStatement & " ORDER BY " & strOrderBy
         'Get connection
         Using cnDBCnxn As New System.Data.SqlClient.SqlConnection(g_strConnectionString)
            cnDBCnxn.Open()
            'Get command
            Using cmdCmd As New SqlCommand(strSQLStatement, cnDBCnxn)
               'Add params
               cmdCmd.Parameters.AddRange(aspParams)
               'Get DataAdapter
               Using adCommand As New SqlDataAdapter(cmdCmd)
                  'Fill the DataSet
                  adCommand.Fill(dsDataSet, "TransactionHold")
               End Using   'adCommand
            End Using   'cmdCmd
            cnDBCnxn.Close()
         End Using   'cnDBCnxn
      Catch tae As ThreadAbortException
         Throw
      Catch exp As Exception	'An error occurred
         Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table ""TransactionHold"": " & exp.Message, exp)
      End Try
   End Sub


#Region "Generated code used by MapCall.Net Data Access Generator"
   '''' <summary>
   ''' Fill the TransactionHold DataTable
   ''' </summary>
   ''' <param name="dsDataSet"></param>
   ''' <param name="intID"></param>
   Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal intID As Integer)
      ' Loads the row whose ID equals intID, on a new connection. AddWithValue infers an int
      ' parameter from intID. An ID with no row, including zero, adds nothing and raises no error.
      ' DataAdapter.Fill adds the rows to any existing "TransactionHold" table. If that table has
      ' no primary key, repeated calls add duplicate rows.
      Dim strSQLStatement As String

      Try
         'Define the select statement
         strSQLStatement = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold] WHERE [ID] = @ID"
         'Get connection
         Using cnDBCnxn As New System.Data.SqlClient.SqlConnection(g_strConnectionString)
            cnDBCnxn.Open()
            'Get command
            Using cmdCmd As New SqlCommand(strSQLStatement, cnDBCnxn)
               'Add params
               cmdCmd.Parameters.AddWithValue("@ID", intID)
               'Get DataAdapter
               Using adCommand As New SqlDataAdapter(cmdCmd)
                  'Fill the DataSet
                  adCommand.Fill(dsDataSet, "TransactionHold")
               End Using   'adCommand
            End Using   'cmdCmd
            cnDBCnxn.Close()
         End Using   'cnDBCnxn
      Catch tae As ThreadAbortException
         Throw
      Catch exp As Exception	'An error occurred
         Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table ""TransactionHold"": " & exp.Message, exp)
      End Try
   End Sub

   '''' <summary>
   ''' Fill the TransactionHold DataTable
   ''' </summary>
   ''' <param name="dsDataSet"></param>
   ''' <param name="intID"></param>
   Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal intID As Integer)
      ' Same as Fill by ID, but sorted by strOrderBy. With ID as the only filter there is at most
      ' one row per ID value if ID is unique, so the sort matters only when it is not.
      Dim strSQLStatement As String

      Try
         'Define the select statement
         strSQLStatement = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold] WHERE [ID] = @ID ORDER BY " & strOrderBy
         'Get connection
         Using cnDBCnxn As New System.Data.SqlClient.SqlConnection(g_strConnectionString)
            cnDBCnxn.Open()
            'Get command
            Using cmdCmd As New SqlCommand(strSQLStatement, cnDBCnxn)
               'Add params
               cmdCmd.Parameters.AddWithValue("@ID", intID)
               'Get DataAdapter
               Using adCommand As New SqlDataAdapter(cmdCmd)
                  'Fill the DataSet
                  adCommand.Fill(dsDataSet, "TransactionHold")
               End Using   'adCommand
            End Using   'cmdCmd
            cnDBCnxn.Close()
         End Using   'cnDBCnxn
      Catch tae As ThreadAbortException
         Throw
      Catch exp As Exception	'An error occurred
         Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table ""TransactionHold"": " & exp.Message, exp)
      End Try
   End Sub

   '''' <summary>
   ''' Fill the TransactionHold DataTable
   ''' </summary>
   ''' <param name="dsDataSet"></param>
   ''' <param name="scConnection"></param>
   Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection)
      ' The caller owns scConnection, and it is not disposed here. If it is closed,
      ' SqlDataAdapter.Fill opens it and closes it again afterwards. If it is already open, it is
      ' left open, so it can share a caller's open connection or transaction scope.
      Dim strSQLStatement As String

      Try
         'Define the select statement
         strSQLStatement = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"
         'Get command
         Using cmdCmd As New SqlCommand(strSQLStatement, scConnection)
            'Get DataAdapter
            Using adCommand As New SqlDataAdapter(cmdCmd)
               'Fill the DataSet
               adCommand.Fill(dsDataSet, "TransactionHold")
            End Using   'adCommand
         End Using   'cmdCmd
      Catch tae As ThreadAbortException
         Throw
      Catch exp As Exception	'An error occurred
         Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table ""TransactionHold"": " & exp.Message, exp)
      End Try
   End Sub

   '''' <summary>
   ''' Fill the TransactionHold DataTable
   ''' </summary>
   ''' <param name="dsDataSet"></param>
   ''' <param name="scConnection"></param>
   Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection)
      ' Loads every TransactionHold row, sorted by strOrderBy, on the caller's connection. The
      ' opening and closing of the connection follow the rules of Fill with a connection.
      ' strOrderBy must be non-empty and valid.
      Dim strSQLStatement As String

      Try
         'Define the select statement
         strSQLStatement = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold] ORDER BY " & strOrderBy
         'Get command
         Using cmdCmd As New SqlCommand(strSQLStatement, scConnection)
            'Get DataAdapter
            Using adCommand As New SqlDataAdapter(cmdCmd)
               'Fill the DataSet
               adCommand.Fill(dsDataSet, "TransactionHold")
            End Using   'adCommand
         End Using   'cmdCmd
      Catch tae As ThreadAbortException
         Throw
      Catch exp As Exception	'An error occurred
         Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table ""TransactionHold"": " & exp.Message, exp)
      End Try
   End Sub

   '''' <summary>
   ''' Fill the TransactionHold DataTable
   ''' </summary>
   ''' <param name="dsDataSet"></param>
   ''' <param name="scConnection"></param>
   Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)
      ' Equality filter on the caller's connection. The rules for parameter names and for reusing
      ' SqlParameter objects are the same as in FillSort with parameters. With no parameters every
      ' row is loaded.
      Dim strSQLStatement As String
      Dim spParam As SqlParameter
      Dim lstWherePredicates As New List(Of String)

      Try
         'Define the select statement. Used when you do not send data params
         strSQLStatement = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

         'Caller has send optional params. Must add the WHERE predicates
         For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            ' The parameter "@CustomerID" becomes "[CustomerID] = @CustomerID". The name after the
            ' '@' must be a real column.
            lstWherePredicates.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
         Next
         'Add WHERE predicates
         If lstWherePredicates.Count > 0 Then strSQLStatement = strSQLStatement & " WHERE " & Join(lstWherePredicates.ToArray, " AND ")
         'Get command
         Using cmdCmd As New SqlCommand(strSQLStatement, scConnection)
            'Add params
            cmdCmd.Parameters.AddRange(aspParams)
            'Get DataAdapter
            Using adCommand As New SqlDataAdapter(cmdCmd)
               'Fill the DataSet
               adCommand.Fill(dsDataSet, "TransactionHold")
            End Using   'adCommand
         End Using   'cmdCmd
      Catch tae As ThreadAbortException
         Throw
      Catch exp As Exception	'An error occurred
         Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table ""TransactionHold"": " & exp.Message, exp)
      End Try
   End Sub

   '''' <summary>
   ''' Fill the TransactionHold DataTable
   ''' </summary>
   ''' <param name="dsDataSet"></param>
   ''' <param name="scConnection"></param>
   Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)
      ' Equality filter plus sort on the caller's connection. The WHERE clause, if any, always
      ' comes before ORDER BY.
      Dim strSQLStatement As String
      Dim spParam As SqlParameter
      Dim lstWherePredicates As New List(Of String)

      Try
         'Define the select statement. Used when you do not send data params
         strSQLStatement = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

         'Caller has send optional params. Must add the WHERE predicates
         For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            lstWherePredicates.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
         Next
         'Add WHERE predicates
         If lstWherePredicates.Count > 0 Then strSQLStatement = strSQLStatement & " WHERE " & Join(lstWherePredicates.ToArray, " AND ")
         ' Appended after the WHERE clause. An empty or invalid strOrderBy makes the statement
         ' fail, and the failure surfaces as an ApplicationException.
         strSQLStatement = strSQLStatement & " ORDER BY " & strOrderBy
         'Get command
         Using cmdCmd As New SqlCommand(strSQLStatement, scConnection)
            'Add params
            cmdCmd.Parameters.AddRange(aspParams)
            'Get DataAdapter
            Using adCommand As New SqlDataAdapter(cmdCmd)
               'Fill the DataSet
               adCommand.Fill(dsDataSet, "TransactionHold")
            End Using   'adCommand
         End Using   'cmdCmd
      Catch tae As ThreadAbortException
         Throw
      Catch exp As Exception	'An error occurred
         Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table ""TransactionHold"": " & exp.Message, exp)
      End Try
   End Sub

   '''' <summary>
   ''' Fill the TransactionHold DataTable
   ''' </summary>
   ''' <param name="dsDataSet"></param>
   ''' <param name="scConnection"></param>
   Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)
      ' LIKE/= filter on the caller's connection. The connection is left in the open or closed
      ' state it arrived in.
      Dim strSQLStatement As String
      Dim spParam As SqlParameter
      Dim lstWherePredicates As New List(Of String)

      Try
         'Define the select statement. Used when you do not send data params
         strSQLStatement = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

         'Caller has send optional params. Must add the WHERE predicates
         For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            ' Only a String Value gets LIKE. For example, an Integer StoreID of 5 gives "[StoreID]
            ' = @StoreID".
            If TypeOf spParam.Value Is String Then
               'Use wildcards
               lstWherePredicates.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               'Do not use wildcards
               lstWherePredicates.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
         Next
         'Add WHERE predicates
         If lstWherePredicates.Count > 0 Then strSQLStatement = strSQLStatement & " WHERE " & Join(lstWherePredicates.ToArray, " AND ")
         'Get command
         Using cmdCmd As New SqlCommand(strSQLStatement, scConnection)
            'Add params
            cmdCmd.Parameters.AddRange(aspParams)
            'Get DataAdapter
            Using adCommand As New SqlDataAdapter(cmdCmd)
               'Fill the DataSet
               adCommand.Fill(dsDataSet, "TransactionHold")
            End Using   'adCommand
         End Using   'cmdCmd
      Catch tae As ThreadAbortException
         Throw
      Catch exp As Exception	'An error occurred
         Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table ""TransactionHold"": " & exp.Message, exp)
      End Try
   End Sub

   '''' <summary>
   ''' Fill the TransactionHold DataTable
   ''' </summary>
   ''' <param name="dsDataSet"></param>
   ''' <param name="scConnection"></param>
   Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)
      ' LIKE/= filter plus sort on the caller's connection. The same rules for parameter names and
      ' strOrderBy apply.
      Dim strSQLStatement As String
      Dim spParam As SqlParameter
      Dim lstWherePredicates As New List(Of String)

      Try
         'Define the select statement. Used when you do not send data params
         strSQLStatement = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

         'Caller has send optional params. Must add the WHERE predicates
         For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            If TypeOf spParam.Value Is String Then
               'Use wildcards
               lstWherePredicates.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               'Do not use wildcards
               lstWherePredicates.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
         Next
         'Add WHERE predicates
         If lstWherePredicates.Count > 0 Then strSQLStatement = strSQLStatement & " WHERE " & Join(lstWherePredicates.ToArray, " AND ")
         ' strOrderBy must name TransactionHold columns and must not be empty.
         strSQLStatement = strSQLStatement & " ORDER BY " & strOrderBy
         'Get command
         Using cmdCmd As New SqlCommand(strSQLStatement, scConnection)
            'Add params
            cmdCmd.Parameters.AddRange(aspParams)
            'Get DataAdapter
            Using adCommand As New SqlDataAdapter(cmdCmd)
               'Fill the DataSet
               adCommand.Fill(dsDataSet, "TransactionHold")
            End Using   'adCommand
         End Using   'cmdCmd
      Catch tae As ThreadAbortException
         Throw
      Catch exp As Exception	'An error occurred
         Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table ""TransactionHold"": " & exp.Message, exp)
      End Try
   End Sub

   '''' <summary>
   ''' Fill the TransactionHold DataTable
   ''' </summary>
   ''' <param name="dsDataSet"></param>
   ''' <param name="scConnection"></param>
   ''' <param name="intID"></param>
   Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal intID As Integer)
      ' Loads by ID on the caller's connection. An unknown ID adds no rows and raises no error.
      Dim strSQLStatement As String

      Try
         'Define the select statement
         strSQLStatement = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold] WHERE [ID] = @ID"
         'Get command
         Using cmdCmd As New SqlCommand(strSQLStatement, scConnection)
            'Add params
            cmdCmd.Parameters.AddWithValue("@ID", intID)
            'Get DataAdapter
            Using adCommand As New SqlDataAdapter(cmdCmd)
               'Fill the DataSet
               adCommand.Fill(dsDataSet, "TransactionHold")
            End Using   'adCommand
         End Using   'cmdCmd
      Catch tae As ThreadAbortException
         Throw
      Catch exp As Exception	'An error occurred
         Throw New ApplicationException("clsDbTransactionHold.Fill: Error retrieving data from table ""TransactionHold"": " & exp.Message, exp)
      End Try
   End Sub


#End Region

End Class
