Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTransactionHold

#Region "Methods - GetDataRow"

#Region "GetDataRow with Parameters"

  ''' <summary>
  ''' Get the first record that meets the Condition parameters provided.
  ''' </summary>
  ''' <param name="scConnection">The SqlConnection.</param>
  ''' <param name="stTransaction">The SqlTransaction.</param>
  ''' <param name="aspParams">The parameters as SqlParameters.</param>
  ''' <returns>The <see cref="clsDbTransactionHold.clsDrTransactionHold">clsDrTransactionHold</see>.
  ''' </returns>
  ''' <remarks>
  ''' </remarks>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection,
                                    ByVal stTransaction As SqlTransaction,
                                    ByVal ParamArray aspParams() As SqlParameter) As clsDrTransactionHold

    ' Stays Nothing when no row matches, so callers must test for Nothing rather than expect an
    ' empty row.
    Dim oDr As clsDrTransactionHold = Nothing
    Dim strSqlText As String
    Dim sprmParameter As SqlParameter
    Dim lstWhereClause As List(Of String)

    Try

      lstWhereClause = New List(Of String)

#Region "Build SELECT Statement"

      strSqlText = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

#End Region

      ' Build Where clause from method arguments
      For Each sprmParameter In aspParams
        ' Each parameter name doubles as the column name. For example, "@StoreID" becomes
        ' "[StoreID] = @StoreID", so the name must match a TransactionHold column exactly.
        If sprmParameter.ParameterName.StartsWith("@") Then
          ' Trim removes '@' from both ends of the name. All conditions are joined with AND, and
          ' a column given twice yields two conditions that must both hold.
          lstWhereClause.Add("[" & sprmParameter.ParameterName.Trim("@"c) & "] = " & sprmParameter.ParameterName)
        Else
          ' This is raised inside the Try, so the caller receives it wrapped in the outer
          ' ApplicationException with this text as the inner message.
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprmParameter.ParameterName)
        End If
      Next

      ' Add Where clause to SQL statement if required
      If lstWhereClause.Count > 0 Then strSqlText &= " WHERE " & Join(lstWhereClause.ToArray(), " AND ")

      ' Retrieve data into table
      Using sqmCommand As New SqlCommand(strSqlText, scConnection, stTransaction)
        ' Build parameter array from method arguments
        sqmCommand.Parameters.AddRange(aspParams)
        ' Fill opens the connection if it is closed and restores its state afterwards. When
        ' stTransaction is given, the connection must be the one that owns it. When the
        ' connection has a pending local transaction, stTransaction must not be Nothing or the
        ' command fails.
        Using sdaAdapter As New SqlDataAdapter(sqmCommand)
          Using dt As New clsDtTransactionHold
            ' With no parameters there is no WHERE clause, and the whole table is read only to
            ' take one row. The query has no ORDER BY, so with several matches which row comes
            ' first is up to the server.
            sdaAdapter.Fill(dt)

            ' Set return value
            If dt.Rows.Count > 0 Then oDr = dt.Rows(0)
          End Using
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      ' Rethrown unwrapped so an aborting thread is not reported as a data error and keeps its
      ' own exception type.
      Throw

    Catch eException As Exception
      ' Wraps every other failure with the table name and keeps the original as InnerException.
      ' This includes bad parameter names and SQL errors.
      Throw New ApplicationException("clsDbTransactionHold.GetDataRow: Error retrieving data from table ""TransactionHold"": " & eException.Message, eException)

    End Try

    ' Only reached when no exception occurred. A failed read never returns a partial result.
    Return oDr

  End Function

  ''' <summary>
  ''' Get the first record that meets the Condition parameters formatted as LIKE Strings provided.
  ''' </summary>
  ''' <param name="scConnection">The SqlConnection.</param>
  ''' <param name="stTransaction">The SqlTransaction.</param>
  ''' <param name="aspParams">The parameters as SqlParameters.</param>
  ''' <returns>The <see cref="clsDbTransactionHold.clsDrTransactionHold">clsDrTransactionHold</see>.
  ''' </returns>
  ''' <remarks>
  ''' </remarks>
  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection,
                                        ByVal stTransaction As SqlTransaction,
                                        ByVal ParamArray aspParams() As SqlParameter) As clsDrTransactionHold

    ' Stays Nothing when no row matches. Same contract as GetDataRow.
    Dim oDr As clsDrTransactionHold = Nothing
    Dim strSqlText As String
    Dim sprmParameter As SqlParameter
    Dim lstWhereClause As List(Of String)

    Try

      lstWhereClause = New List(Of String)

#Region "Build SELECT Statement"

      strSqlText = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

#End Region

      ' Build Where clause from method arguments. String parameters can include SQL wildcards (%,_)
      For Each sprmParameter In aspParams
        If sprmParameter.ParameterName.StartsWith("@") Then
          ' The choice depends on the runtime type of Value, not on SqlDbType. A Nothing or
          ' DBNull value fails this test and falls to "=", which never matches NULL in SQL.
          If TypeOf sprmParameter.Value Is String Then
            ' For example, "@HoldComment" with value "Lay%" becomes "[HoldComment] LIKE
            ' @HoldComment" and matches any comment starting with "Lay". A string with no % or _
            ' matches much like equality.
            lstWhereClause.Add("[" & sprmParameter.ParameterName.Trim("@"c) & "] LIKE " & sprmParameter.ParameterName)
          Else
            ' Numbers, dates and other non-string values always use exact equality, even in the
            ' LIKE variants.
            lstWhereClause.Add("[" & sprmParameter.ParameterName.Trim("@"c) & "] = " & sprmParameter.ParameterName)
          End If
        Else
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprmParameter.ParameterName)
        End If
      Next

      ' Add Where clause to SQL statement if required
      If lstWhereClause.Count > 0 Then strSqlText &= " WHERE " & Join(lstWhereClause.ToArray(), " AND ")

      ' Retrieve data into table
      Using sqmCommand As New SqlCommand(strSqlText, scConnection, stTransaction)
        ' Build parameter array from method arguments
        sqmCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(sqmCommand)
          Using dt As New clsDtTransactionHold
            sdaAdapter.Fill(dt)

            ' Set return value
            If dt.Rows.Count > 0 Then oDr = dt.Rows(0)
          End Using
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch eException As Exception
      ' Same wrapping as GetDataRow, and the message text is the same, so the method cannot be
      ' told apart by the message alone.
      Throw New ApplicationException("clsDbTransactionHold.GetDataRow: Error retrieving data from table ""TransactionHold"": " & eException.Message, eException)

    End Try

    Return oDr

  End Function

#End Region


#Region "GetDataRow with ID"

  ''' <summary>
  ''' Get the row that meets the ID requirements.
  ''' </summary>
  ''' <param name="intID"></param>
  ''' <returns>The <see cref="clsDbTransactionHold.clsDrTransactionHold">clsDrTransactionHold</see>.
  ''' </returns>
  ''' <remarks>
  ''' </remarks>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection,
                                    ByVal stTransaction As SqlTransaction,
                                    ByVal intID As Integer) As clsDrTransactionHold

    ' Stays Nothing when no record has this ID.
    Dim oDr As clsDrTransactionHold = Nothing
    Dim strSqlText As String

    Try

#Region "Build SELECT Statement"

      strSqlText = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold] WHERE [ID] = @ID"

#End Region

      ' Retrieve data into table
      Using sqmCommand As New SqlCommand(strSqlText, scConnection, stTransaction)
        ' Build parameter array from method arguments
        sqmCommand.Parameters.AddWithValue("@ID", intID)
        ' AddWithValue infers SqlDbType.Int from the Integer argument, so @ID is sent typed, not
        ' as text.
        Using sdaAdapter As New SqlDataAdapter(sqmCommand)
          Using dt As New clsDtTransactionHold
            sdaAdapter.Fill(dt)

            ' Set return value
            If dt.Rows.Count > 0 Then oDr = dt.Rows(0)
          End Using
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch eException As Exception
      Throw New ApplicationException("clsDbTransactionHold.GetDataRow: Error retrieving data from table ""TransactionHold"": " & eException.Message, eException)

    End Try

    Return oDr

  End Function

#End Region

#End Region


#Region "Methods - GetDataTable"

#Region "GetDataTable"

  ''' <summary>
  ''' Get all the records of table.
  ''' </summary>
  ''' <returns>The <see cref="clsDbTransactionHold.clsDrTransactionHold">clsDrTransactionHold</see> Collection.
  ''' </returns>
  ''' <remarks>
  ''' </remarks>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection,
                                      ByVal stTransaction As SqlTransaction) As clsDtTransactionHold

    Dim strSqlText As String
    Dim oDt As clsDtTransactionHold

    Try

#Region "Build SELECT Statement"

      ' This column list is repeated in every method of this class. Any added or renamed column
      ' must be changed in each copy.
      strSqlText = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

#End Region

      ' Retrieve data into table
      Using sqmCommand As New SqlCommand(strSqlText, scConnection, stTransaction)
        Using sdaAdapter As New SqlDataAdapter(sqmCommand)
          ' The table is created only inside the Try. On failure the method throws instead of
          ' returning it, and with no matching rows it returns an empty table, never Nothing.
          oDt = New clsDtTransactionHold
          sdaAdapter.Fill(oDt)
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch eException As Exception
      Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & eException.Message, eException)

    End Try

    ' The caller owns the returned table and is responsible for disposing it.
    Return oDt

  End Function

  ''' <summary>
  ''' Get all the records of table sorted by the ordering statement provided.
  ''' </summary>
  ''' <param name="strOrderBy">The order by column and direction (ASC | DESC) statement e.g. TransactionTime DESC.</param>
  ''' <returns>The <see cref="clsDbTransactionHold.clsDrTransactionHold">clsDrTransactionHold</see> Collection.
  ''' </returns>
  ''' <remarks>
  ''' </remarks>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String,
                                          ByVal scConnection As SqlConnection,
                                          ByVal stTransaction As SqlTransaction) As clsDtTransactionHold

    Dim strSqlText As String
    Dim oDt As clsDtTransactionHold

    Try

      ' Checked before any SQL is built because strOrderBy is joined into the text as-is and
      ' cannot be passed as a parameter. The exception is raised inside the Try, so it reaches
      ' the caller wrapped.
      If Not IsSafeOrderByClause(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)

#Region "Build SELECT Statement"

      ' For example, strOrderBy "TransactionTime DESC" gives "... FROM [TransactionHold] ORDER
      ' BY TransactionTime DESC".
      strSqlText = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold] ORDER BY " & strOrderBy

#End Region

      ' Retrieve data into table
      Using sqmCommand As New SqlCommand(strSqlText, scConnection, stTransaction)
        Using sdaAdapter As New SqlDataAdapter(sqmCommand)
          oDt = New clsDtTransactionHold
          sdaAdapter.Fill(oDt)
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch eException As Exception
      Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & eException.Message, eException)

    End Try

    Return oDt

  End Function

#End Region


#Region "GetDataTable with Parameters"

  ''' <summary>
  ''' Get records that meet the Condition parameters provided.
  ''' </summary>
  ''' <param name="scConnection">The SqlConnection.</param>
  ''' <param name="stTransaction">The SqlTransaction.</param>
  ''' <param name="aspParams">The parameters as SqlParameters.</param>
  ''' <returns>The <see cref="clsDbTransactionHold.clsDrTransactionHold">clsDrTransactionHold</see> Collection.
  ''' </returns>
  ''' <remarks>
  ''' </remarks>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection,
                                      ByVal stTransaction As SqlTransaction,
                                      ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionHold

    Dim strSqlText As String
    Dim oDt As clsDtTransactionHold
    Dim sprmParameter As SqlParameter
    Dim lstWhereClause As List(Of String)

    Try

      lstWhereClause = New List(Of String)

#Region "Build SELECT Statement"

      strSqlText = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

#End Region

      ' Build Where clause from method arguments
      For Each sprmParameter In aspParams
        ' Same rule as GetDataRow: the parameter name without '@' is used as the column name,
        ' and conditions are joined with AND.
        If sprmParameter.ParameterName.StartsWith("@") Then
          lstWhereClause.Add("[" & sprmParameter.ParameterName.Trim("@"c) & "] = " & sprmParameter.ParameterName)
        Else
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprmParameter.ParameterName)
        End If
      Next

      ' Add Where clause to SQL statement if required
      If lstWhereClause.Count > 0 Then strSqlText &= " WHERE " & Join(lstWhereClause.ToArray(), " AND ")

      ' Retrieve data into table
      Using sqmCommand As New SqlCommand(strSqlText, scConnection, stTransaction)
        ' Build parameter array from method arguments
        sqmCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(sqmCommand)
          oDt = New clsDtTransactionHold
          sdaAdapter.Fill(oDt)
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch eException As Exception
      Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & eException.Message, eException)

    End Try

    ' An empty parameter list returns every row of the table, the same as the overload without
    ' parameters.
    Return oDt

  End Function

  ''' <summary>
  ''' Get records that meet the Condition parameters provided sorted by the ordering statement provided.
  ''' </summary>
  ''' <param name="strOrderBy">The order by column and direction (ASC | DESC) statement e.g. TransactionTime DESC.</param>
  ''' <param name="scConnection">The SqlConnection.</param>
  ''' <param name="stTransaction">The SqlTransaction.</param>
  ''' <param name="aspParams">The parameters as SqlParameters.</param>
  ''' <returns>The <see cref="clsDbTransactionHold.clsDrTransactionHold">clsDrTransactionHold</see> Collection.
  ''' </returns>
  ''' <remarks>
  ''' </remarks>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String,
                                          ByVal scConnection As SqlConnection,
                                          ByVal stTransaction As SqlTransaction,
                                          ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionHold

    Dim strSqlText As String
    Dim oDt As clsDtTransactionHold
    Dim sprmParameter As SqlParameter
    Dim lstWhereClause As List(Of String)

    Try

      lstWhereClause = New List(Of String)

#Region "Build SELECT Statement"

      strSqlText = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

#End Region

      ' Build Where clause from method arguments
      For Each sprmParameter In aspParams
        ' The WHERE clause is built before the ORDER BY check, so a missing '@' is reported even
        ' when strOrderBy is also invalid.
        If sprmParameter.ParameterName.StartsWith("@") Then
          lstWhereClause.Add("[" & sprmParameter.ParameterName.Trim("@"c) & "] = " & sprmParameter.ParameterName)
        Else
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprmParameter.ParameterName)
        End If
      Next

      ' Add Where clause to SQL statement if required
      If lstWhereClause.Count > 0 Then strSqlText &= " WHERE " & Join(lstWhereClause.ToArray(), " AND ")

      ' Add Order by clause
      If Not IsSafeOrderByClause(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      ' ORDER BY must follow WHERE in SQL, so this append has to stay after the WHERE clause is
      ' added.
      strSqlText &= " ORDER BY " & strOrderBy

      ' Retrieve data into table
      Using sqmCommand As New SqlCommand(strSqlText, scConnection, stTransaction)
        ' Build parameter array from method arguments
        sqmCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(sqmCommand)
          oDt = New clsDtTransactionHold
          sdaAdapter.Fill(oDt)
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch eException As Exception
      Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & eException.Message, eException)

    End Try

    Return oDt

  End Function

  ''' <summary>
  ''' Get records that meet the Condition parameters provided. String parameters are treated as LIKE Strings and can include SQL wildcards (%,_).
  ''' </summary>
  ''' <param name="scConnection">The SqlConnection.</param>
  ''' <param name="stTransaction">The SqlTransaction.</param>
  ''' <param name="aspParams">The parameters as SqlParameters.</param>
  ''' <returns>The <see cref="clsDbTransactionHold.clsDrTransactionHold">clsDrTransactionHold</see> Collection.
  ''' </returns>
  ''' <remarks>
  ''' </remarks>
  Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection,
                                          ByVal stTransaction As SqlTransaction,
                                          ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionHold

    Dim strSqlText As String
    Dim oDt As clsDtTransactionHold
    Dim sprmParameter As SqlParameter
    Dim lstWhereClause As List(Of String)

    Try

      lstWhereClause = New List(Of String)

#Region "Build SELECT Statement"

      strSqlText = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

#End Region

      ' Build Where clause from method arguments. String parameters can include SQL wildcards (%,_)
      For Each sprmParameter In aspParams
        If sprmParameter.ParameterName.StartsWith("@") Then
          ' Same LIKE-or-equals choice as GetDataRowLike: only String values get LIKE, and all
          ' conditions are joined with AND.
          If TypeOf sprmParameter.Value Is String Then
            lstWhereClause.Add("[" & sprmParameter.ParameterName.Trim("@"c) & "] LIKE " & sprmParameter.ParameterName)
          Else
            lstWhereClause.Add("[" & sprmParameter.ParameterName.Trim("@"c) & "] = " & sprmParameter.ParameterName)
          End If
        Else
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprmParameter.ParameterName)
        End If
      Next

      ' Add Where clause to SQL statement if required
      If lstWhereClause.Count > 0 Then strSqlText &= " WHERE " & Join(lstWhereClause.ToArray(), " AND ")

      ' Retrieve data into table
      Using sqmCommand As New SqlCommand(strSqlText, scConnection, stTransaction)
        ' Build parameter array from method arguments
        sqmCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(sqmCommand)
          oDt = New clsDtTransactionHold
          sdaAdapter.Fill(oDt)
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch eException As Exception
      Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & eException.Message, eException)

    End Try

    Return oDt

  End Function

  ''' <summary>
  ''' Get records that meet the Condition parameters provided sorted by the ordering statement provided. String parameters are treated as LIKE Strings and can include SQL wildcards (%,_).
  ''' </summary>
  ''' <param name="strOrderBy">The order by column and direction (ASC | DESC) statement e.g. TransactionTime DESC.</param>
  ''' <param name="scConnection">The SqlConnection.</param>
  ''' <param name="stTransaction">The SqlTransaction.</param>
  ''' <param name="aspParams">The parameters as SqlParameters.</param>
  ''' <returns>The <see cref="clsDbTransactionHold.clsDrTransactionHold">clsDrTransactionHold</see> Collection.
  ''' </returns>
  ''' <remarks>
  ''' </remarks>
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String,
                                              ByVal scConnection As SqlConnection,
                                              ByVal stTransaction As SqlTransaction,
                                              ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionHold

    Dim strSqlText As String
    Dim oDt As clsDtTransactionHold
    Dim sprmParameter As SqlParameter
    Dim lstWhereClause As List(Of String)

    Try

      lstWhereClause = New List(Of String)

#Region "Build SELECT Statement"

      strSqlText = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

#End Region

      ' Build Where clause from method arguments. String parameters can include SQL wildcards (%,_)
      For Each sprmParameter In aspParams
        If sprmParameter.ParameterName.StartsWith("@") Then
          If TypeOf sprmParameter.Value Is String Then
            lstWhereClause.Add("[" & sprmParameter.ParameterName.Trim("@"c) & "] LIKE " & sprmParameter.ParameterName)
          Else
            lstWhereClause.Add("[" & sprmParameter.ParameterName.Trim("@"c) & "] = " & sprmParameter.ParameterName)
          End If
        Else
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprmParameter.ParameterName)
        End If
      Next

      ' Add Where clause to SQL statement if required
      If lstWhereClause.Count > 0 Then strSqlText &= " WHERE " & Join(lstWhereClause.ToArray(), " AND ")

      ' Add Order by clause
      If Not IsSafeOrderByClause(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      ' Appended last so ORDER BY follows the WHERE clause.
      strSqlText &= " ORDER BY " & strOrderBy

      ' Retrieve data into table
      Using sqmCommand As New SqlCommand(strSqlText, scConnection, stTransaction)
        ' Build parameter array from method arguments
        sqmCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(sqmCommand)
          oDt = New clsDtTransactionHold
          sdaAdapter.Fill(oDt)
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch eException As Exception
      Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & eException.Message, eException)

    End Try

    Return oDt

  End Function

#End Region


#Region "GetDataTable with ID"

  ''' <summary>
  ''' Get all the records of table that meet the ID requirement.
  ''' </summary>
  ''' <param name="intID"></param>
  ''' <returns>The <see cref="clsDbTransactionHold.clsDrTransactionHold">clsDrTransactionHold</see> Collection.
  ''' </returns>
  ''' <remarks>
  ''' </remarks>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection,
                                      ByVal stTransaction As SqlTransaction,
                                      ByVal intID As Integer) As clsDtTransactionHold

    Dim strSqlText As String
    Dim oDt As clsDtTransactionHold

    Try

#Region "Build SELECT Statement"

      ' An ID match gives at most one row when ID is unique, but the result is still a table,
      ' empty when nothing matches.
      strSqlText = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold] WHERE [ID] = @ID"

#End Region

      ' Retrieve data into table
      Using sqmCommand As New SqlCommand(strSqlText, scConnection, stTransaction)
        ' Build parameter array from method arguments
        sqmCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaAdapter As New SqlDataAdapter(sqmCommand)
          oDt = New clsDtTransactionHold
          sdaAdapter.Fill(oDt)
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch eException As Exception
      Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & eException.Message, eException)

    End Try

    Return oDt

  End Function

  ''' <summary>
  ''' Get all the records of table that meet the ID requirement sorted by the ordering statement provided.
  ''' </summary>
  ''' <param name="strOrderBy">The order by column and direction (ASC | DESC) statement e.g. TransactionTime DESC.</param>
  ''' <param name="intID"></param>
  ''' <returns>The <see cref="clsDbTransactionHold.clsDrTransactionHold">clsDrTransactionHold</see> Collection.
  ''' </returns>
  ''' <remarks>
  ''' </remarks>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String,
                                          ByVal scConnection As SqlConnection,
                                          ByVal stTransaction As SqlTransaction,
                                          ByVal intID As Integer) As clsDtTransactionHold

    Dim strSqlText As String
    Dim oDt As clsDtTransactionHold

    Try

      ' Validated before the text is built because the clause is joined directly after the fixed
      ' WHERE [ID] = @ID.
      If Not IsSafeOrderByClause(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)

#Region "Build SELECT Statement"

      ' For example, intID 42 with "StoreID ASC" runs "... WHERE [ID] = @ID ORDER BY StoreID
      ' ASC" with @ID = 42.
      strSqlText = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold] WHERE [ID] = @ID ORDER BY " & strOrderBy

#End Region

      ' Retrieve data into table
      Using sqmCommand As New SqlCommand(strSqlText, scConnection, stTransaction)
        ' Build parameter array from method arguments
        sqmCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaAdapter As New SqlDataAdapter(sqmCommand)
          oDt = New clsDtTransactionHold
          sdaAdapter.Fill(oDt)
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch eException As Exception
      Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & eException.Message, eException)

    End Try

    Return oDt

  End Function

#End Region

#End Region


#Region "Methods - GetDataSet"

  ''' <summary>
  ''' Get all records of table in a dataset.
  ''' </summary>
  ''' <returns>The <see cref="clsDsTransactionHold">clsDsTransactionHold</see>.
  ''' </returns>
  ''' <remarks>
  ''' </remarks>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection,
                                    ByVal stTransaction As SqlTransaction) As clsDsTransactionHold

    Dim strSqlText As String
    Dim oDs As clsDsTransactionHold

    Try

#Region "Build SELECT Statement"

      ' No WHERE clause is used, so the data set always receives every row of the table.
      strSqlText = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid] FROM [TransactionHold]"

#End Region

      ' Retrieve data into table
      Using sqmCommand As New SqlCommand(strSqlText, scConnection, stTransaction)
        Using sdaAdapter As New SqlDataAdapter(sqmCommand)
          oDs = New clsDsTransactionHold
          ' The source table is named "TransactionHold", so rows go into the data set's table of
          ' that name, which is created if it does not exist.
          sdaAdapter.Fill(oDs, "TransactionHold")
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch eException As Exception
      Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & eException.Message, eException)

    End Try

    Return oDs

  End Function

#End Region

#Region "Methods - Helpers"

  ''' <summary>
  ''' Check that an ordering statement only holds column names, commas and ASC | DESC.
  ''' </summary>
  ''' <param name="strOrderBy">The order by statement.</param>
  ''' <returns>True if the statement is safe to append to a query.</returns>
  Private Shared Function IsSafeOrderByClause(ByVal strOrderBy As String) As Boolean

    ' A Nothing clause is rejected here, so every sorting method throws rather than building
    ' "ORDER BY " with nothing after it.
    If strOrderBy Is Nothing Then Return False

    ' Accepts a comma-separated list of columns. Each column is a word or a [bracketed] name,
    ' optionally dot-qualified, and optionally followed by ASC or DESC in any case.
    ' "TransactionTime DESC, [StoreID]" passes, while an empty string, a ';', a quote or a
    ' bracket name containing ']' fails. \w also matches non-ASCII letters and digits.
    Return Regex.IsMatch(strOrderBy,
                         "^\s*(\[[^\]]+\]|\w+)(\.(\[[^\]]+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[[^\]]+\]|\w+)(\.(\[[^\]]+\]|\w+))*(\s+(ASC|DESC))?)*\s*$",
                         RegexOptions.IgnoreCase)

  End Function

#End Region

End Class
