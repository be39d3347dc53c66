' Reads rows of the POD_Receipt table from SQL Server into ADO.NET DataSets. Every method issues a
' SELECT of the same column list and differs only in how it filters and sorts: by a single ID, by
' equality on caller-supplied parameters, or by LIKE on the string-valued ones, with optional
' ORDER BY text from the caller. The Get methods borrow the caller's connection and transaction
' and return a new clsDsPOD_Receipt. The Fill methods open their own connection from
' g_strConnectionString and load rows into a DataSet the caller passes in. Failures are rethrown
' as ApplicationException with a method-name prefix, except thread aborts, which pass through
' unchanged.
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic

Partial Friend NotInheritable Class clsDbPOD_Receipt

  '  ''' <summary>Gets the data for POD_Receipt, filtering on columns by like</summary>
  Friend Shared Function GetDataSetLikeSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_Receipt
    ' Returns a new clsDsPOD_Receipt read over the caller's connection, inside the caller's
    ' transaction when one is given. The connection and transaction are only borrowed; they are
    ' neither closed nor disposed here. Each parameter becomes one WHERE condition, and strOrderBy
    ' is appended verbatim, so it must be a valid ORDER BY list such as "[DatePosted] DESC, [ID]".
    Try
      'Set up the initial SQL
      Dim strSQL = _
         "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], " & _
          "[Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], " & _
          "[OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], " & _
          "[AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], " & _
          "[Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], " & _
          "[SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], " & _
          "[SyncGuid] FROM [POD_Receipt]"

      'add parameters for each column specified
      Dim asColumns As New List(Of String)
      ' For example, parameters @Reference = "PO-1%" and @StoreID = 3 produce "[Reference] LIKE
      ' @Reference" and "[StoreID] = @StoreID".
      For Each sp As SqlParameter In aspParams
        ' The column name is derived from the parameter name, so each parameter must be named
        ' exactly after a POD_Receipt column and carry the "@" prefix. The prefix also ties the
        ' placeholder in the SQL text to the value sent to the server.
        If Not sp.ParameterName.StartsWith("@") Then
          ' Raised inside the Try, so the caller receives it as the inner exception of the
          ' ApplicationException built by the general Catch. The outer message then reads
          ' "clsDbPOD_Receipt.GetDataSet: Error retrieving data ... Parameter name missing leading
          ' '@'. Parameter: StoreID".
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                         "Parameter: " & sp.ParameterName)
        End If
        ' Only a value whose runtime type is String gets LIKE; numbers, dates, Guids and DBNull
        ' take the equality branch. No wildcards are added here, so "PO-1" without "%" matches
        ' only that exact value.
        If TypeOf sp.Value Is String Then
          ' Trim strips "@" from both ends of the name, so "@Reference" yields "[Reference]" while
          ' the placeholder keeps its "@".
          asColumns.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          asColumns.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next

      ' With no parameters no WHERE is added, and the query returns every row of the table.
      If asColumns.Count > 0 Then
        ' Result for the example: "... FROM [POD_Receipt] WHERE [Reference] LIKE @Reference AND
        ' [StoreID] = @StoreID".
        strSQL &= " WHERE " & VB.Join(asColumns.ToArray, " AND ")
      End If

      ' Appended after the WHERE clause because SQL requires ORDER BY to follow it. An empty
      ' strOrderBy leaves a bare ORDER BY, which the server rejects; that error reaches the caller
      ' wrapped by the Catch below.
      strSQL &= " ORDER BY " & strOrderBy

      ' Passing stTransaction lets the read run inside the caller's pending transaction. It can be
      ' Nothing when no transaction is open on the connection.
      Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        ' A SqlParameter can belong to only one parameter collection. The caller must therefore
        ' pass fresh parameter objects on each call rather than ones already attached to another
        ' command.
        scmCommand.Parameters.AddRange(aspParams)
        ' Fill opens the connection itself if it is closed and closes it again afterwards; an
        ' already open connection is left open for the caller.
        Using sdaAdapter As New SqlDataAdapter(scmCommand)

          ' Set up data set and adapter.
          GetDataSetLikeSort = New clsDsPOD_Receipt

          ' Open connection and fill data.
          sdaAdapter.Fill(GetDataSetLikeSort, "POD_Receipt")

        End Using
      End Using

    Catch excError As System.Threading.ThreadAbortException
      ' Rethrows the abort with its original type and stack. Without this clause the general Catch
      ' would turn it into an ApplicationException.
      Throw

    Catch excError As Exception
      ' reraise the exception in a useful manner
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataSet: " & _
                                       "Error retrieving data from table ""POD_Receipt"": " & _
                                  excError.Message, excError)
    End Try
  End Function

  '''' <summary>Gets the data for POD_Receipt</summary>
  Friend Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction, _
                                                   intID As Integer) As clsDsPOD_Receipt
    ' Reads the rows whose ID equals intID into a new clsDsPOD_Receipt over the caller's
    ' connection and transaction. If nothing matches, the table comes back empty and no error is
    ' raised. The query is the same one GetRecord(intID) runs.
    Try
      ' Get data.
      Dim strSQL = _
        "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], " & _
          "[Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], " & _
          "[OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], " & _
          "[AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], " & _
          "[Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], " & _
          "[SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], " & _
          "[SyncGuid] " & _
        "FROM [POD_Receipt] " & _
        "WHERE [ID] = @ID"
      ' The command borrows scConnection and stTransaction without taking ownership, so disposing
      ' it here does not close the caller's connection.
      Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an int.
        ' The name must match the @ID placeholder in the WHERE text, or the server reports an
        ' undeclared variable.
        scmCommand.Parameters.AddWithValue("@ID", intID)
        ' Only a SELECT command is configured on the adapter, so it reads rows and never writes
        ' changes back.
        Using sdaAdapter As New SqlDataAdapter(scmCommand)

          ' Set up data set and adapter.
          GetDataSet = New clsDsPOD_Receipt

          ' Open connection and fill data.
          sdaAdapter.Fill(GetDataSet, "POD_Receipt")


        End Using
      End Using

    Catch excError As System.Threading.ThreadAbortException
      ' Passes thread aborts through unwrapped, as in the other methods.
      Throw

    Catch excError As Exception
      ' reraise the exception in a useful manner
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataSet: " & _
                                       "Error retrieving data from table ""POD_Receipt"": " & _
                                  excError.Message, excError)
    End Try
  End Function

  '  ''' <summary>Gets the record for POD_Receipt</summary>
  Friend Shared Function GetRecord(scConnection As SqlConnection, stTransaction As SqlTransaction, _
                                                     intID As Integer) As clsDsPOD_Receipt
    ' Runs the same ID query as GetDataSet and returns an equivalent data set. It differs only in
    ' the prefix "clsDbPOD_Receipt.GetRecord:" on the wrapped error message.
    Try
      ' Get data.
      Dim strSQL = _
        "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], " & _
          "[Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], " & _
          "[OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], " & _
          "[AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], " & _
          "[Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], " & _
          "[SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], " & _
          "[SyncGuid] " & _
        "FROM [POD_Receipt] " & _
        "WHERE [ID] = @ID"
      Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        ' The int parameter is bound to the @ID placeholder; renaming one without the other leaves
        ' the query unbound.
        scmCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaAdapter As New SqlDataAdapter(scmCommand)

          ' Set up data set and adapter.
          GetRecord = New clsDsPOD_Receipt

          ' Open connection and fill data.
          sdaAdapter.Fill(GetRecord, "POD_Receipt")

        End Using
      End Using

    Catch excError As System.Threading.ThreadAbortException
      Throw

    Catch excError As Exception
      ' reraise the exception in a useful manner
      Throw New ApplicationException("clsDbPOD_Receipt.GetRecord: " & _
                                       "Error retrieving data from table ""POD_Receipt"": " & _
                                  excError.Message, excError)
    End Try
  End Function

  '''' <summary>Gets the data for POD_Receipt, filtering on columns with equality</summary>
  Friend Shared Function GetRecord(scConnection As SqlConnection, stTransaction As SqlTransaction, _
                                                     ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_Receipt
    ' Equality-only filter over the caller's connection: every parameter, string ones included,
    ' becomes "[Column] = @Column". Text must therefore match exactly, and "%" is treated as an
    ' ordinary character. No ORDER BY is added, so row order is whatever the server returns.
    Try
      ' Set up the initial SQL
      Dim strSQL = _
        "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], " & _
          "[Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], " & _
          "[OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], " & _
          "[AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], " & _
          "[Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], " & _
          "[SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], " & _
          "[SyncGuid] FROM [POD_Receipt]"

      'add parameters for each column specified
      Dim asColumns As New List(Of String)
      ' For example, @SupplierID = 12 and @Status = 2 produce WHERE [SupplierID] = @SupplierID AND
      ' [Status] = @Status.
      For Each sp As SqlParameter In aspParams
        ' The same name check as the LIKE variants. Its exception is wrapped by the Catch below
        ' under the GetRecord prefix.
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                         "Parameter: " & sp.ParameterName)
        End If
        ' There is no type test here, unlike GetRecordLike, so the operator is always "=".
        asColumns.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next
      ' Zero parameters return the whole table in the new data set.
      If asColumns.Count > 0 Then
        strSQL &= " WHERE " & VB.Join(asColumns.ToArray, " AND ")
      End If

      Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        ' Each parameter object becomes owned by this command's collection, so it cannot be added
        ' to another command afterwards.
        scmCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scmCommand)

          ' Set up data set and adapter.
          GetRecord = New clsDsPOD_Receipt

          ' Open connection and fill data.
          sdaAdapter.Fill(GetRecord, "POD_Receipt")

        End Using
      End Using

    Catch excError As System.Threading.ThreadAbortException
      Throw

    Catch excError As Exception
      ' reraise the exception in a useful manner
      Throw New ApplicationException("clsDbPOD_Receipt.GetRecord: " & _
                                       "Error retrieving data from table ""POD_Receipt"": " & _
                                  excError.Message, excError)
    End Try
  End Function

  '  ''' <summary>Gets the data for POD_Receipt, filtering on columns by like</summary>
  Friend Shared Function GetRecordLike(scConnection As SqlConnection, stTransaction As SqlTransaction, _
                                                     ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_Receipt
    ' Applies the same filter rules as GetDataSetLikeSort (LIKE for String values, "=" otherwise)
    ' over the caller's connection and transaction, but adds no ORDER BY. Its wrapped error
    ' message carries the GetRecord prefix rather than GetRecordLike.
    Try
      ' Set up the initial SQL
      Dim strSQL = _
        "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], " & _
          "[Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], " & _
          "[OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], " & _
          "[AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], " & _
          "[Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], " & _
          "[SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], " & _
          "[SyncGuid] FROM [POD_Receipt]"

      'add parameters for each column specified
      Dim asColumns As New List(Of String)
      ' Conditions are emitted in the order the parameters were passed, joined by AND, so the
      ' order affects only the SQL text and not which rows match.
      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                         "Parameter: " & sp.ParameterName)
        End If
        ' For example, @SupplierDocNo = "INV%" becomes "[SupplierDocNo] LIKE @SupplierDocNo" and
        ' matches every value starting with INV. @OrderID = 40 becomes an equality test.
        If TypeOf sp.Value Is String Then
          asColumns.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          asColumns.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next

      ' Without parameters this behaves like an unfiltered read of the whole table.
      If asColumns.Count > 0 Then
        strSQL &= " WHERE " & VB.Join(asColumns.ToArray, " AND ")
      End If

      Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        ' The parameter values travel separately from the SQL text, so a string value is compared
        ' as data and never spliced into the statement.
        scmCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scmCommand)

          ' Set up data set and adapter.
          GetRecordLike = New clsDsPOD_Receipt

          ' Open connection and fill data.
          sdaAdapter.Fill(GetRecordLike, "POD_Receipt")

        End Using
      End Using

    Catch excError As System.Threading.ThreadAbortException
      Throw

    Catch excError As Exception
      ' reraise the exception in a useful manner
      Throw New ApplicationException("clsDbPOD_Receipt.GetRecord: " & _
                                       "Error retrieving data from table ""POD_Receipt"": " & _
                                  excError.Message, excError)
    End Try
  End Function

  '  ''' <summary>Fills data into POD_Receipt</summary>
  Friend Shared Sub Fill(ByVal dsDataSet As DataSet)
    ' Loads the whole table into the caller's DataSet under the table name "POD_Receipt". It uses
    ' a connection it opens and disposes itself from g_strConnectionString, so it runs outside any
    ' transaction the caller holds. If the DataSet lacks that table, Fill creates it. If the table
    ' has a primary key, incoming rows with matching keys refresh existing ones; otherwise rows
    ' are appended.
    Try
      ' Get data.
      Dim strSQL = _
        "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], " & _
          "[Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], " & _
          "[OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], " & _
          "[AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], " & _
          "[Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], " & _
          "[SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], " & _
          "[SyncGuid] " & _
        "FROM [POD_Receipt]"
      Using scnConnection As New SqlConnection(g_strConnectionString)
        ' Opening explicitly means Fill finds the connection already open and leaves closing to
        ' this method.
        scnConnection.Open()
        Using scmCommand As New SqlCommand(strSQL, scnConnection)
          Using sdaAdapter As New SqlDataAdapter(scmCommand)

            ' Open connection and fill data.
            sdaAdapter.Fill(dsDataSet, "POD_Receipt")

          End Using
        End Using
        ' The Using below still disposes the connection if an exception skips this Close.
        scnConnection.Close()
      End Using

    Catch excError As System.Threading.ThreadAbortException
      ' Thread aborts pass through unwrapped, as in the Get methods.
      Throw

    Catch excError As Exception
      ' reraise error in a more useful format
      Throw New ApplicationException("clsDbPOD_Receipt.Fill: " & _
                                     "Error retrieving data from table ""POD_Receipt"": " & _
                                      excError.Message, excError)

    End Try
  End Sub

  '  ''' <summary>Fills data into POD_Receipt</summary>
  Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, strOrderBy As String)
    ' Whole-table load into the caller's DataSet, sorted by strOrderBy inserted verbatim after
    ' ORDER BY, for example "[OrderDate] DESC". Its wrapped error message uses the Fill prefix,
    ' not FillSort.
    Try
      ' Get data.
      Dim strSQL = _
        "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], " & _
          "[Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], " & _
          "[OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], " & _
          "[AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], " & _
          "[Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], " & _
          "[SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], " & _
          "[SyncGuid] " & _
        "FROM [POD_Receipt] " & _
        "ORDER BY " & strOrderBy
      Using scnConnection As New SqlConnection(g_strConnectionString)
        ' The connection is opened before the adapter runs and closed by this method, not by Fill.
        scnConnection.Open()
        Using scmCommand As New SqlCommand(strSQL, scnConnection)
          Using sdaAdapter As New SqlDataAdapter(scmCommand)

            ' Open connection and fill data.
            sdaAdapter.Fill(dsDataSet, "POD_Receipt")

          End Using
        End Using
        ' Both the explicit Close and the Using end release the connection before the method
        ' returns.
        scnConnection.Close()
      End Using

    Catch excError As System.Threading.ThreadAbortException
      Throw

    Catch excError As Exception
      ' reraise error in a more useful format
      Throw New ApplicationException("clsDbPOD_Receipt.Fill: " & _
                                     "Error retrieving data from table ""POD_Receipt"": " & _
                                      excError.Message, excError)

    End Try
  End Sub

  '''' <summary>Fills data into POD_Receipt, filtering on columns with equality</summary>
  Friend Shared Sub Fill(dsDataSet As DataSet, ByVal ParamArray aspParams() As SqlParameter)
    ' Equality filter like GetRecord(params), but it loads into the caller's DataSet over its own
    ' connection with no transaction. Calling it twice with different filters adds both result
    ' sets to the same "POD_Receipt" table.
    Try
      ' Get data.
      Dim strSQL = _
        "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], " & _
          "[Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], " & _
          "[OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], " & _
          "[AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], " & _
          "[Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], " & _
          "[SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], " & _
          "[SyncGuid] " & _
        "FROM [POD_Receipt]"

      'add parameters for each column specified
      Dim asColumns As New List(Of String)
      ' Every parameter is turned into an equality condition; an empty array leaves the query
      ' unfiltered.
      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                         "Parameter: " & sp.ParameterName)
        End If
        ' For example, @LocationID = 7 becomes "[LocationID] = @LocationID".
        asColumns.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next
      If asColumns.Count > 0 Then
        ' VB.Join concatenates the conditions with " AND ", so every condition must hold for a row
        ' to be returned.
        strSQL &= " WHERE " & VB.Join(asColumns.ToArray, " AND ")
      End If

      Using scnConnection As New SqlConnection(g_strConnectionString)
        scnConnection.Open()
        Using scmCommand As New SqlCommand(strSQL, scnConnection)
          ' The parameters are attached only after the final SQL text is fixed; each placeholder
          ' in the WHERE clause has a matching entry here.
          scmCommand.Parameters.AddRange(aspParams)
          Using sdaAdapter As New SqlDataAdapter(scmCommand)

            ' Open connection and fill data.
            sdaAdapter.Fill(dsDataSet, "POD_Receipt")

          End Using
        End Using
        ' The connection is released before the method returns, so nothing stays open between
        ' calls.
        scnConnection.Close()
      End Using

    Catch excError As System.Threading.ThreadAbortException
      Throw

    Catch excError As Exception
      ' reraise error in a more useful format
      Throw New ApplicationException("clsDbPOD_Receipt.Fill: " & _
                                     "Error retrieving data from table ""POD_Receipt"": " & _
                                      excError.Message, excError)

    End Try
  End Sub

  '''' <summary>Fills data into POD_Receipt, filtering on columns with equality</summary>
  Friend Shared Sub FillSort(dsDataSet As DataSet, strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter)
    ' Equality filter plus caller-supplied ORDER BY, loaded into the caller's DataSet over its own
    ' connection. For example, @SupplierID = 12 with strOrderBy "[DatePosted]" returns that
    ' supplier's receipts in posting order.
    Try
      ' Get data.
      Dim strSQL = _
        "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], " & _
          "[Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], " & _
          "[OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], " & _
          "[AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], " & _
          "[Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], " & _
          "[SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], " & _
          "[SyncGuid] " & _
        "FROM [POD_Receipt]"

      'add parameters for each column specified
      Dim asColumns As New List(Of String)
      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                         "Parameter: " & sp.ParameterName)
        End If
        ' Always "=", so a string value containing "%" matches only a stored value containing that
        ' literal "%".
        asColumns.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next
      If asColumns.Count > 0 Then
        ' WHERE is added only when at least one condition exists, so the ORDER BY below still
        ' forms valid SQL with no parameters.
        strSQL &= " WHERE " & VB.Join(asColumns.ToArray, " AND ")
      End If

      ' Placed after the WHERE clause; strOrderBy is not checked here, so an invalid column name
      ' surfaces as a server error wrapped by the Catch.
      strSQL &= " ORDER BY " & strOrderBy

      Using scnConnection As New SqlConnection(g_strConnectionString)
        scnConnection.Open()
        Using scmCommand As New SqlCommand(strSQL, scnConnection)
          ' A parameter already attached to another command makes AddRange throw, which arrives
          ' here as a wrapped ApplicationException.
          scmCommand.Parameters.AddRange(aspParams)
          Using sdaAdapter As New SqlDataAdapter(scmCommand)

            ' Open connection and fill data.
            sdaAdapter.Fill(dsDataSet, "POD_Receipt")

          End Using
        End Using
        scnConnection.Close()
      End Using

    Catch excError As System.Threading.ThreadAbortException
      Throw

    Catch excError As Exception
      ' reraise error in a more useful format
      Throw New ApplicationException("clsDbPOD_Receipt.Fill: " & _
                                     "Error retrieving data from table ""POD_Receipt"": " & _
                                      excError.Message, excError)

    End Try
  End Sub

  '  ''' <summary>Fills data into POD_Receipt, filtering on columns by like</summary>
  Friend Shared Sub FillLike(dsDataSet As DataSet, ByVal ParamArray aspParams() As SqlParameter)
    ' LIKE filter for String values and "=" for all others, loaded into the caller's DataSet over
    ' its own connection, with no ORDER BY.
    Try
      ' Get data.
      Dim strSQL = _
        "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], " & _
          "[Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], " & _
          "[OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], " & _
          "[AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], " & _
          "[Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], " & _
          "[SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], " & _
          "[SyncGuid] " & _
        "FROM [POD_Receipt]"

      'add parameters for each column specified
      Dim asColumns As New List(Of String)
      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                         "Parameter: " & sp.ParameterName)
        End If
        ' The operator is chosen from the runtime type of sp.Value, not from SqlDbType, so a
        ' parameter typed NVarChar but holding DBNull gets "=".
        If TypeOf sp.Value Is String Then
          ' For example, @PostingComment = "%damaged%" matches any comment containing "damaged".
          asColumns.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          asColumns.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next
      If asColumns.Count > 0 Then
        ' Conditions are joined with AND, so a LIKE condition and an equality condition must both
        ' hold for a row.
        strSQL &= " WHERE " & VB.Join(asColumns.ToArray, " AND ")
      End If

      Using scnConnection As New SqlConnection(g_strConnectionString)
        scnConnection.Open()
        Using scmCommand As New SqlCommand(strSQL, scnConnection)
          ' The values are sent as parameters, so the LIKE pattern's wildcards are interpreted by
          ' the server and not by this code.
          scmCommand.Parameters.AddRange(aspParams)
          Using sdaAdapter As New SqlDataAdapter(scmCommand)

            ' Open connection and fill data.
            sdaAdapter.Fill(dsDataSet, "POD_Receipt")

          End Using
        End Using
        ' The connection opened above is closed here; the Using disposes it even on error.
        scnConnection.Close()
      End Using

    Catch excError As System.Threading.ThreadAbortException
      Throw

    Catch excError As Exception
      ' reraise error in a more useful format
      Throw New ApplicationException("clsDbPOD_Receipt.Fill: " & _
                                     "Error retrieving data from table ""POD_Receipt"": " & _
                                      excError.Message, excError)

    End Try
  End Sub

  '''' <summary>Fills data into POD_Receipt, filtering on columns by like</summary>
  Friend Shared Sub FillLikeSort(dsDataSet As DataSet, strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter)
    ' Combines the LIKE filter with caller-supplied ORDER BY and loads the result into the
    ' caller's DataSet over its own connection. The wrapped error message uses the Fill prefix.
    Try
      ' Get data.
      Dim strSQL = _
        "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], " & _
          "[Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], " & _
          "[OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], " & _
          "[AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], " & _
          "[Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], " & _
          "[SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], " & _
          "[SyncGuid] " & _
        "FROM [POD_Receipt]"

      'add parameters for each column specified
      Dim asColumns As New List(Of String)
      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                         "Parameter: " & sp.ParameterName)
        End If
        ' String values get LIKE and everything else "=", the same rule FillLike and
        ' GetDataSetLikeSort use.
        If TypeOf sp.Value Is String Then
          asColumns.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          asColumns.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next
      If asColumns.Count > 0 Then
        ' For example, "WHERE [Reference] LIKE @Reference AND [StoreID] = @StoreID" followed by "
        ' ORDER BY [ID]".
        strSQL &= " WHERE " & VB.Join(asColumns.ToArray, " AND ")
      End If

      ' Must come after the WHERE text. An empty or malformed strOrderBy fails at the server, not
      ' here.
      strSQL &= " ORDER BY " & strOrderBy

      Using scnConnection As New SqlConnection(g_strConnectionString)
        scnConnection.Open()
        Using scmCommand As New SqlCommand(strSQL, scnConnection)
          ' The parameter objects become owned by this command, so the caller must create new ones
          ' for each call.
          scmCommand.Parameters.AddRange(aspParams)
          Using sdaAdapter As New SqlDataAdapter(scmCommand)

            ' Open connection and fill data.
            sdaAdapter.Fill(dsDataSet, "POD_Receipt")

          End Using
        End Using
        scnConnection.Close()
      End Using

    Catch excError As System.Threading.ThreadAbortException
      Throw

    Catch excError As Exception
      ' reraise error in a more useful format
      Throw New ApplicationException("clsDbPOD_Receipt.Fill: " & _
                                     "Error retrieving data from table ""POD_Receipt"": " & _
                                      excError.Message, excError)

    End Try
  End Sub

  '  ''' <summary>Fills data into POD_Receipt for specific rows</summary>
  Friend Shared Sub Fill(dsDataSet As DataSet, intID As Integer)
    ' Loads the rows with the given ID into the caller's DataSet over its own connection. Repeated
    ' calls accumulate rows: Fill(ds, 5) followed by Fill(ds, 9) leaves both receipts in the
    ' "POD_Receipt" table. If no row matches, nothing is added and no error is raised.
    Try
      ' Get data.
      Dim strSQL = _
        "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], " & _
          "[Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], " & _
          "[OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], " & _
          "[AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], " & _
          "[Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], " & _
          "[SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], " & _
          "[SyncGuid] " & _
        "FROM [POD_Receipt] " &
        "WHERE [ID] = @ID"

      Using scnConnection As New SqlConnection(g_strConnectionString)
        scnConnection.Open()
        Using scmCommand As New SqlCommand(strSQL, scnConnection)
          ' @ID is sent as an int inferred from the Integer argument and matches the WHERE
          ' placeholder.
          scmCommand.Parameters.AddWithValue("@ID", intID)
          Using sdaAdapter As New SqlDataAdapter(scmCommand)

            ' Open connection and fill data.
            sdaAdapter.Fill(dsDataSet, "POD_Receipt")

          End Using
        End Using
        ' Released here so the DataSet holds only disconnected rows after the call.
        scnConnection.Close()
      End Using

    Catch excError As System.Threading.ThreadAbortException
      Throw

    Catch excError As Exception
      ' reraise error in a more useful format
      Throw New ApplicationException("clsDbPOD_Receipt.Fill: " & _
                                     "Error retrieving data from table ""POD_Receipt"": " & _
                                      excError.Message, excError)

    End Try
  End Sub

  '  ''' <summary>Fills data into POD_Receipt for specific rows</summary>
  Friend Shared Sub FillSort(dsDataSet As DataSet, strOrderBy As String, intID As Integer)
    ' Filters by ID and then applies the caller's ORDER BY. When only one row matches, the sort
    ' has no visible effect, but strOrderBy must still be valid SQL or the query fails. The
    ' wrapped error message uses the Fill prefix.
    Try
      ' Get data.
      Dim strSQL = _
        "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], " & _
          "[Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], " & _
          "[OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], " & _
          "[AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], " & _
          "[Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], " & _
          "[SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], " & _
          "[SyncGuid] " & _
        "FROM [POD_Receipt] " &
        "WHERE [ID] = @ID " & _
        "ORDER BY " & strOrderBy

      ' The connection comes from g_strConnectionString, so this read does not take part in any
      ' transaction the caller has open.
      Using scnConnection As New SqlConnection(g_strConnectionString)
        scnConnection.Open()
        Using scmCommand As New SqlCommand(strSQL, scnConnection)
          ' The WHERE placeholder @ID comes before the ORDER BY text in the statement, and this
          ' parameter supplies its value.
          scmCommand.Parameters.AddWithValue("@ID", intID)
          Using sdaAdapter As New SqlDataAdapter(scmCommand)

            ' Open connection and fill data.
            sdaAdapter.Fill(dsDataSet, "POD_Receipt")

          End Using
        End Using
        ' The connection is closed explicitly, and the Using also disposes it if Fill throws.
        scnConnection.Close()
      End Using

    Catch excError As System.Threading.ThreadAbortException
      ' Aborts are rethrown unchanged; every other failure is wrapped in the Catch below with the
      ' Fill prefix.
      Throw

    Catch excError As Exception
      ' reraise error in a more useful format
      Throw New ApplicationException("clsDbPOD_Receipt.Fill: " & _
                                     "Error retrieving data from table ""POD_Receipt"": " & _
                                      excError.Message, excError)

    End Try
  End Sub

End Class
