' Runs SELECT queries against the TransactionHoldEntry table, always returning the same fixed list
' of columns, and loads the rows into a DataSet. Every filtered method builds its WHERE clause the
' same way: each SqlParameter's name, minus its leading '@', is used as the column name, and the
' parameter itself is the placeholder. The clauses are joined with AND. The GetDataSet/GetRecord
' family runs on a connection and transaction the caller supplies and returns a new
' clsDsTransactionHoldEntry. The Fill family opens its own connection from g_strConnectionString
' and loads rows into a DataSet the caller passes in. The Sort variants append caller-supplied
' ORDER BY text, and the Like variants compare string values with LIKE instead of '='.
Imports Infragistics.Shared

Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Imports Valtatia.AI

Partial Friend NotInheritable Class clsDbTransactionHoldEntry

  ''' <summary>
  ''' Returns every row whose columns equal all the given parameter values, read on the caller's
  ''' connection inside the caller's transaction. Each parameter's name must be "@" followed by an
  ''' exact column name of TransactionHoldEntry.
  ''' </summary>
  Friend Shared Function GetDataSet( _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal stTransaction As SqlClient.SqlTransaction, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionHoldEntry

    ' This is assigned only inside the Try, and every failure path rethrows, so the Return below
    ' never hands back an unassigned value.
    Dim dsDataSet As clsDsTransactionHoldEntry
    Try
      Dim strSQLStatement As String
      Dim spParam As SqlClient.SqlParameter
      ' Holds one "[Column] = @Column" condition per parameter, to be joined into the WHERE clause
      ' below.
      Dim aList As New List(Of String)

      ' assemble the string of column names first
      strSQLStatement = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

      ' A call with no parameters passes an empty array, so this loop does nothing, no WHERE
      ' clause is added, and the whole table is returned.
      For Each spParam In aspParams
        ' The name does double duty as column name and SQL placeholder, so a name without '@'
        ' would produce neither a valid column nor a valid placeholder; rejecting it early gives a
        ' clear message.
        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        ' Trim strips '@' from both ends of the name, so for example "@StoreID" yields the
        ' condition "[StoreID] = @StoreID".
        aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
      Next

      If aList.Count > 0 Then
        ' With @StoreID and @TransactionHoldID, this gives "WHERE [StoreID] = @StoreID AND
        ' [TransactionHoldID] = @TransactionHoldID", so a row must match every parameter.
        strSQLStatement &= " WHERE " & Join(aList.ToArray, " AND ")
      End If

      ' The command runs inside stTransaction, which must belong to scConnection; SqlClient
      ' refuses to run a command without its transaction on a connection that has a pending one.
      Using scCommand As New SqlClient.SqlCommand(strSQLStatement, scConnection, stTransaction)
        ' The caller's SqlParameter objects are attached directly, so their names must match the
        ' placeholders written into the WHERE clause above.
        scCommand.Parameters.AddRange(aspParams)

        Using sdAdapter As New SqlClient.SqlDataAdapter(scCommand)
          dsDataSet = New clsDsTransactionHoldEntry

          ' SqlDataAdapter.Fill opens scConnection if it is closed and returns it to that state
          ' afterwards, so the caller may pass it either open or closed. The rows land in the
          ' table named TransactionHoldEntry.
          sdAdapter.Fill(dsDataSet, "TransactionHoldEntry")
        End Using
      End Using
    Catch exp As System.Threading.ThreadAbortException
      ' Rethrown unchanged, so a thread abort is not disguised as an ApplicationException by the
      ' general handler below.
      Throw
    Catch exp As Exception
      ' Any other failure, including the missing-'@' check, is wrapped with the table name, and
      ' the original exception is kept as InnerException for diagnosis.
      Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)
    End Try

    Return dsDataSet
  End Function

  ''' <summary>
  ''' Same filtering as the parameter-list GetDataSet, but the rows come back ordered by strOrderBy,
  ''' which is a column list such as "[TransactionTime] DESC".
  ''' </summary>
  Friend Shared Function GetDataSetSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal stTransaction As SqlClient.SqlTransaction, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionHoldEntry

    Dim dsDataSet As clsDsTransactionHoldEntry
    Try
      Dim strSQLStatement As String
      Dim spParam As SqlClient.SqlParameter
      Dim aList As New List(Of String)

      ' assemble the string of column names first
      strSQLStatement = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

      For Each spParam In aspParams
        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
      Next

      If aList.Count > 0 Then
        strSQLStatement &= " WHERE " & Join(aList.ToArray, " AND ")
      End If
      ' strOrderBy is appended verbatim after any WHERE clause, so it must be valid ORDER BY text.
      ' An empty string leaves a bare "ORDER BY ", which the server rejects, and that surfaces as
      ' the ApplicationException below.
      strSQLStatement &= " ORDER BY " & strOrderBy
      Using scCommand As New SqlClient.SqlCommand(strSQLStatement, scConnection, stTransaction)
        scCommand.Parameters.AddRange(aspParams)

        Using sdAdapter As New SqlClient.SqlDataAdapter(scCommand)
          dsDataSet = New clsDsTransactionHoldEntry

          sdAdapter.Fill(dsDataSet, "TransactionHoldEntry")
        End Using
      End Using
    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)
    End Try

    Return dsDataSet
  End Function

  ''' <summary>
  ''' Filters like the parameter-list GetDataSet, except that string-valued parameters match by
  ''' LIKE. The caller puts any '%' or '_' wildcards into the parameter value itself.
  ''' </summary>
  Friend Shared Function GetDataSetLike( _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal stTransaction As SqlClient.SqlTransaction, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionHoldEntry

    Dim dsDataSet As clsDsTransactionHoldEntry
    Try
      Dim strSQLStatement As String
      Dim spParam As SqlClient.SqlParameter
      Dim aList As New List(Of String)

      ' assemble the string of column names first
      strSQLStatement = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

      For Each spParam In aspParams
        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        ' The operator is chosen from the runtime type of Value. A value of Nothing or
        ' DBNull.Value is not a String, so it takes the '=' branch. Under the usual ANSI NULL
        ' setting, "[Col] = NULL" matches no rows.
        If TypeOf spParam.Value Is String Then
          ' include in list of fields to filter on, treating this
          '  field as a string field (to employ LIKE operator)
          aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
        Else
          ' include in list of fields to filter on, treating this
          '  field as a standard field (to employ equality operator)
          aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        End If
      Next

      If aList.Count > 0 Then
        ' For example, @Description = "Gift%" and @StoreID = 3 give "WHERE [Description] LIKE
        ' @Description AND [StoreID] = @StoreID".
        strSQLStatement &= " WHERE " & Join(aList.ToArray, " AND ")
      End If

      Using scCommand As New SqlClient.SqlCommand(strSQLStatement, scConnection, stTransaction)
        scCommand.Parameters.AddRange(aspParams)

        Using sdAdapter As New SqlClient.SqlDataAdapter(scCommand)
          dsDataSet = New clsDsTransactionHoldEntry

          sdAdapter.Fill(dsDataSet, "TransactionHoldEntry")
        End Using
      End Using
    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)
    End Try

    Return dsDataSet
  End Function

  ''' <summary>
  ''' Combines the LIKE filtering of GetDataSetLike with the verbatim ORDER BY of GetDataSetSort, on
  ''' the caller's connection and transaction.
  ''' </summary>
  Friend Shared Function GetDataSetLikeSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal stTransaction As SqlClient.SqlTransaction, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionHoldEntry

    Dim dsDataSet As clsDsTransactionHoldEntry
    Try
      Dim strSQLStatement As String
      Dim spParam As SqlClient.SqlParameter
      Dim aList As New List(Of String)

      ' assemble the string of column names first
      strSQLStatement = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

      For Each spParam In aspParams
        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        ' Only String values switch to LIKE; numbers, dates and nulls keep exact equality, as in
        ' GetDataSetLike.
        If TypeOf spParam.Value Is String Then
          ' include in list of fields to filter on, treating this
          '  field as a string field (to employ LIKE operator)
          aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
        Else
          ' include in list of fields to filter on, treating this
          '  field as a standard field (to employ equality operator)
          aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        End If
      Next

      If aList.Count > 0 Then
        strSQLStatement &= " WHERE " & Join(aList.ToArray, " AND ")
      End If
      ' Added after the WHERE clause because SQL requires ORDER BY to follow it; with no
      ' parameters, the order applies to the whole table.
      strSQLStatement &= " ORDER BY " & strOrderBy
      Using scCommand As New SqlClient.SqlCommand(strSQLStatement, scConnection, stTransaction)
        scCommand.Parameters.AddRange(aspParams)

        Using sdAdapter As New SqlClient.SqlDataAdapter(scCommand)
          dsDataSet = New clsDsTransactionHoldEntry

          sdAdapter.Fill(dsDataSet, "TransactionHoldEntry")
        End Using
      End Using
    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)
    End Try

    Return dsDataSet
  End Function


  ''' <summary>
  ''' Key lookup on [ID]. A call such as GetDataSet(conn, tran, 5) binds here rather than to the
  ''' ParamArray overload, because an Int32 argument fits this signature directly.
  ''' </summary>
  Friend Shared Function GetDataSet( _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal stTransaction As SqlClient.SqlTransaction, _
    ByVal intID As Int32) As clsDsTransactionHoldEntry

    Dim dsDataSet As clsDsTransactionHoldEntry
    Try
      Dim strSQLStatement As String
      strSQLStatement = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry] WHERE [ID] = @ID"

      Using scCommand As New SqlClient.SqlCommand(strSQLStatement, scConnection, stTransaction)
        ' AddWithValue infers the SQL type from the Int32 argument, so @ID is sent as an int.
        scCommand.Parameters.AddWithValue("@ID", intID)

        Using sdAdapter As New SqlClient.SqlDataAdapter(scCommand)
          dsDataSet = New clsDsTransactionHoldEntry

          ' An ID with no matching row yields a DataSet whose table is empty rather than Nothing
          ' or an exception, so callers must check the row count.
          sdAdapter.Fill(dsDataSet, "TransactionHoldEntry")
        End Using
      End Using
    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)
    End Try

    Return dsDataSet
  End Function


  ''' <summary>
  ''' Runs the same [ID] query as the Int32 GetDataSet overload; it differs only in the method name
  ''' inside its error message.
  ''' </summary>
  Friend Shared Function GetRecord( _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal stTransaction As SqlClient.SqlTransaction, _
    ByVal intID As Int32) As clsDsTransactionHoldEntry

    Dim dsDataSet As clsDsTransactionHoldEntry
    Try
      Dim strSQLStatement As String
      strSQLStatement = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry] WHERE [ID] = @ID"

      Using scCommand As New SqlClient.SqlCommand(strSQLStatement, scConnection, stTransaction)
        scCommand.Parameters.AddWithValue("@ID", intID)

        Using sdAdapter As New SqlClient.SqlDataAdapter(scCommand)
          dsDataSet = New clsDsTransactionHoldEntry

          sdAdapter.Fill(dsDataSet, "TransactionHoldEntry")
        End Using
      End Using
    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbTransactionHoldEntry.GetRecord: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)
    End Try

    Return dsDataSet
  End Function

  ''' <summary>
  ''' Same equality filtering as the parameter-list GetDataSet. Nothing here limits the result to
  ''' one row, so several rows come back if several match.
  ''' </summary>
  Friend Shared Function GetRecord( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal stTransaction As SqlClient.SqlTransaction, _
      ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionHoldEntry

    Dim dsDataSet As clsDsTransactionHoldEntry
    Try
      Dim strSQLStatement As String
      Dim spParam As SqlClient.SqlParameter
      Dim aList As New List(Of String)

      ' assemble the string of column names first
      strSQLStatement = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

      For Each spParam In aspParams
        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        ' For example, "@EntryKey" yields "[EntryKey] = @EntryKey"; duplicate parameter names
        ' would repeat the condition and then fail when added to the command.
        aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
      Next

      If aList.Count > 0 Then
        strSQLStatement &= " WHERE " & Join(aList.ToArray, " AND ")
      End If

      Using scCommand As New SqlClient.SqlCommand(strSQLStatement, scConnection, stTransaction)
        scCommand.Parameters.AddRange(aspParams)

        Using sdAdapter As New SqlClient.SqlDataAdapter(scCommand)
          dsDataSet = New clsDsTransactionHoldEntry

          sdAdapter.Fill(dsDataSet, "TransactionHoldEntry")
        End Using
      End Using
    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbTransactionHoldEntry.GetRecord: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)
    End Try

    Return dsDataSet
  End Function    'GetRecord

  ''' <summary>
  ''' LIKE-based counterpart of the parameter-list GetRecord: String values use LIKE and all other
  ''' values use '='.
  ''' </summary>
  Friend Shared Function GetRecordLike( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal stTransaction As SqlClient.SqlTransaction, _
      ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionHoldEntry

    Dim dsDataSet As clsDsTransactionHoldEntry
    Try
      Dim strSQLStatement As String
      Dim spParam As SqlClient.SqlParameter
      Dim aList As New List(Of String)

      ' assemble the string of column names first
      strSQLStatement = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

      For Each spParam In aspParams
        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        ' As in GetDataSetLike, a String value without wildcards still goes through LIKE, which
        ' then matches the literal text.
        If TypeOf spParam.Value Is String Then
          ' include in list of fields to filter on, treating this
          '  field as a string field (to employ LIKE operator)
          aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
        Else
          ' include in list of fields to filter on, treating this
          '  field as a standard field (to employ equality operator)
          aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        End If
      Next

      If aList.Count > 0 Then
        strSQLStatement &= " WHERE " & Join(aList.ToArray, " AND ")
      End If

      Using scCommand As New SqlClient.SqlCommand(strSQLStatement, scConnection, stTransaction)
        ' The parameters are attached after the SQL text is final, so each placeholder written
        ' above has a matching value.
        scCommand.Parameters.AddRange(aspParams)

        Using sdAdapter As New SqlClient.SqlDataAdapter(scCommand)
          dsDataSet = New clsDsTransactionHoldEntry

          sdAdapter.Fill(dsDataSet, "TransactionHoldEntry")
        End Using
      End Using
    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbTransactionHoldEntry.GetRecord: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)
    End Try

    Return dsDataSet
  End Function    'GetRecordLike

  ''' <summary>
  ''' Loads the whole table into a DataSet the caller already holds, using a fresh connection from
  ''' g_strConnectionString and no transaction, so it does not see uncommitted changes made in
  ''' another caller's transaction.
  ''' </summary>
  Friend Shared Sub Fill(ByVal dsDataSet As System.Data.DataSet)
    Try
      Dim strSQLStatement As String
      strSQLStatement = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

      ' The Using block disposes the connection even when Fill throws, so a failed load does not
      ' leave it open.
      Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
        scConnection.Open()

        Using scCommand As New SqlClient.SqlCommand(strSQLStatement, scConnection)
          Using sdAdapter As New SqlClient.SqlDataAdapter(scCommand)

            ' Rows go into the DataSet's TransactionHoldEntry table; the adapter creates it if
            ' missing. If that table has a primary key, rows with matching keys are refreshed
            ' rather than duplicated.
            sdAdapter.Fill(dsDataSet, "TransactionHoldEntry")
          End Using
        End Using

        scConnection.Close()
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)
    End Try
  End Sub

  ''' <summary>
  ''' Whole-table load like the parameterless Fill, ordered by strOrderBy, which is appended
  ''' verbatim and must be valid ORDER BY text.
  ''' </summary>
  Friend Shared Sub FillSort( _
    ByVal dsDataSet As DataSet, _
    ByVal strOrderBy As String)
    Try
      Dim strSQLStatement As String
      ' No WHERE clause is possible here, so ORDER BY follows the FROM clause directly.
      strSQLStatement = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry] ORDER BY " & strOrderBy

      Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
        scConnection.Open()

        Using scCommand As New SqlClient.SqlCommand(strSQLStatement, scConnection)
          Using sdAdapter As New SqlClient.SqlDataAdapter(scCommand)

            sdAdapter.Fill(dsDataSet, "TransactionHoldEntry")
          End Using
        End Using

        scConnection.Close()
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)
    End Try
  End Sub

  ''' <summary>
  ''' Equality-filtered load into the caller's DataSet on its own connection; a call with no
  ''' parameters loads every row, like the parameterless Fill.
  ''' </summary>
  Friend Shared Sub Fill( _
    ByVal dsDataSet As DataSet, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter)
    Try
      Dim strSQLStatement As String
      Dim spParam As SqlClient.SqlParameter
      Dim aList As New List(Of String)

      ' assemble the string of column names first
      strSQLStatement = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

      For Each spParam In aspParams
        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        ' Same naming rule as the GetDataSet family: "@StoreID" becomes "[StoreID] = @StoreID".
        aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
      Next

      If aList.Count > 0 Then
        strSQLStatement &= " WHERE " & Join(aList.ToArray, " AND ")
      End If

      Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
        scConnection.Open()

        Using scCommand As New SqlClient.SqlCommand(strSQLStatement, scConnection)
          ' The caller's parameters are bound to this short-lived command; their names must match
          ' the placeholders built above.
          scCommand.Parameters.AddRange(aspParams)
          Using sdAdapter As New SqlClient.SqlDataAdapter(scCommand)
            sdAdapter.Fill(dsDataSet, "TransactionHoldEntry")
          End Using
        End Using

        scConnection.Close()
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)
    End Try
  End Sub

  ''' <summary>
  ''' Equality-filtered and ordered load into the caller's DataSet; the WHERE clause is built before
  ''' ORDER BY is appended, so the clauses appear in the order SQL requires.
  ''' </summary>
  Friend Shared Sub FillSort( _
    ByVal dsDataSet As DataSet, _
    ByVal strOrderBy As String, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter)
    Try
      Dim strSQLStatement As String
      Dim spParam As SqlClient.SqlParameter
      Dim aList As New List(Of String)

      ' assemble the string of column names first
      strSQLStatement = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

      For Each spParam In aspParams
        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
      Next

      If aList.Count > 0 Then
        strSQLStatement &= " WHERE " & Join(aList.ToArray, " AND ")
      End If
      ' As in FillSort without parameters, strOrderBy is used verbatim; an empty value leaves a
      ' bare "ORDER BY ", which the server rejects.
      strSQLStatement &= " ORDER BY " & strOrderBy

      Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
        scConnection.Open()

        Using scCommand As New SqlClient.SqlCommand(strSQLStatement, scConnection)
          scCommand.Parameters.AddRange(aspParams)
          Using sdAdapter As New SqlClient.SqlDataAdapter(scCommand)
            sdAdapter.Fill(dsDataSet, "TransactionHoldEntry")
          End Using
        End Using

        scConnection.Close()
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      ' All four Fill methods use the same "Fill" prefix, so the inner exception is what tells the
      ' cases apart.
      Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)
    End Try
  End Sub

End Class
