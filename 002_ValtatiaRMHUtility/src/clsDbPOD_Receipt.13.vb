' Reads rows of the POD_Receipt table into a caller's DataSet through a family of shared Fill
' methods that differ only in how the SELECT statement is finished. Each method starts from the
' same fixed 35-column list. It then optionally appends a WHERE clause built from parameter names
' or an ID match, and optionally a caller-supplied ORDER BY. A SqlDataAdapter then loads the
' result into the DataSet table named "POD_Receipt". The second half of the region repeats the
' first half with a SqlTransaction attached to each command, and every method rethrows a thread
' abort unchanged but turns any other failure into an ApplicationException that keeps the original
' error as its inner exception.
Imports System.Data
Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbPOD_Receipt

#Region "Fill"

  ' **********************************************************************************************
  ' Procedure:        Fill
  ' Description:      Retrieves data from database, inserting it into
  '                   the supplied DataSet (dsDataSet).  Don't use this
  '                   version of Fill if you have anything from the database
  '                   in the DataSet other than what you get from this procedure
  '                   (i.e., related records in other tables), otherwise other data
  '                   will be overwritten, or other data may delete records.
  '                   Do a separate DataSet for this data.  Also, don't include
  '                   relations in the DataSet as it will cause this procedure to fail.
  ' **********************************************************************************************
  Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection)

    ' Everything, including the SQL build and the adapter work, sits inside the Try, so any
    ' failure reaches one of the two handlers below.
    Try
      Dim strSQL As String

      ' The explicit column list fixes the names and order of the DataTable columns. Every method
      ' in this region repeats it verbatim, so a column change must be made in each of them, or
      ' different overloads will fill differently shaped tables.
      strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

      ' The Using blocks dispose the command and adapter even when Fill throws. The connection is
      ' not disposed here and stays the caller's to manage.
      Using scmDataCommand As New SqlCommand(strSQL, scConnection)
        Using sdaDataAdapter As New SqlDataAdapter(scmDataCommand)
          ' SqlDataAdapter.Fill opens the connection if it is closed and closes it again
          ' afterwards, and it leaves an already open connection open. Rows go into the table
          ' named "POD_Receipt", which is created if the DataSet lacks it. When that table already
          ' has a primary key, incoming rows with a matching key update the existing rows instead
          ' of being added twice.
          sdaDataAdapter.Fill(dsDataSet, "POD_Receipt")
        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      ' This clause must stay ahead of the general Exception handler. Catch clauses are tried in
      ' order, so placing it later would let a thread abort be wrapped as an ApplicationException.
      Throw      'Ignore
    Catch ex As Exception
      ' Any other failure, such as a connection or SQL error, becomes an ApplicationException. Its
      ' message starts with the class, method and table and ends with the original message, and
      ' the original exception is passed along as InnerException.
      Throw New ApplicationException("clsDbPOD_Receipt.Fill: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    Finally
    End Try

  End Sub      'Fill

  ''' <summary>
  ''' Behaves like the unfiltered Fill, but appends strOrderBy after ORDER BY exactly as given, so
  ''' it must be a complete SQL ordering expression such as "[DatePosted] DESC, [Number]". An empty
  ''' string or Nothing leaves "ORDER BY " with nothing after it, so the server rejects the
  ''' statement and the caller receives the wrapped ApplicationException.
  ''' </summary>
  Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection)

    Try
      Dim strSQL As String

      ' For strOrderBy "[Number] DESC" the statement ends with "FROM [POD_Receipt] ORDER BY
      ' [Number] DESC".
      strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt] ORDER BY " & strOrderBy

      Using scmDataCommand As New SqlCommand(strSQL, scConnection)
        Using sdaDataAdapter As New SqlDataAdapter(scmDataCommand)
          ' The adapter adds rows in the order the server returns them, so the DataTable's row
          ' order follows strOrderBy.
          sdaDataAdapter.Fill(dsDataSet, "POD_Receipt")
        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw      'Ignore
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.Fill: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    Finally
    End Try

  End Sub      'FillSort

  ' ***********************************************************************************************
  ' The following version of Fill takes params and is used to filter the query
  ' by the specified column/value pairs.
  ' ***********************************************************************************************
  Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

    ' Each parameter supplies both a column and a value: its name without the '@' becomes the
    ' column in the WHERE clause. Parameter names must therefore match POD_Receipt column names
    ' apart from the prefix. With no parameters the query has no WHERE clause and the whole table
    ' is loaded.
    Try
      Dim strSQL As String
      Dim spParam As SqlClient.SqlParameter
      ' Holds one "column = @name" clause per parameter, in the order the parameters were passed.
      Dim arlWhereItems As New List(Of String)

      strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

      For Each spParam In aspParams
        ' This check runs before anything is sent to the server. Because the throw is inside the
        ' Try, the generic handler below wraps it again, so the caller sees the table error
        ' message with this message appended to it.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' For a parameter named "@StoreID", Trim strips the '@' and the clause becomes "[StoreID]
        ' = @StoreID". Trim removes '@' from both ends of the name, leaving only the bare column
        ' name inside the brackets.
        arlWhereItems.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
      Next
      If arlWhereItems.Count > 0 Then
        ' The clauses are joined with AND, so every condition must hold. For example, "@StoreID"
        ' and "@Status" give "WHERE [StoreID] = @StoreID AND [Status] = @Status". The Count test
        ' keeps an empty parameter list from producing a bare " WHERE ".
        strSQL = strSQL & " WHERE " & Join(arlWhereItems.ToArray, " AND ")
      End If

      Using scmDataCommand As New SqlCommand(strSQL, scConnection)
        ' The values travel as typed parameters, separate from the SQL text. Adding the objects
        ' attaches them to this command's collection, and a SqlParameter already held by another
        ' command's collection raises an ArgumentException when added. Callers should therefore
        ' build fresh parameter objects for each call.
        scmDataCommand.Parameters.AddRange(aspParams)
        Using sdaDataAdapter As New SqlDataAdapter(scmDataCommand)
          sdaDataAdapter.Fill(dsDataSet, "POD_Receipt")
        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw      'Ignore
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.Fill: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    Finally
    End Try

  End Sub      'Fill

  Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

    ' Combines the name-based equality filter with caller-supplied ordering, building the WHERE
    ' clause first and the ORDER BY second.
    Try
      Dim strSQL As String
      Dim spParam As SqlClient.SqlParameter
      Dim arlWhereItems As New List(Of String)

      strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Uses the same name-to-column mapping as Fill, so "@Status" becomes "[Status] = @Status".
        arlWhereItems.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
      Next
      If arlWhereItems.Count > 0 Then
        strSQL = strSQL & " WHERE " & Join(arlWhereItems.ToArray, " AND ")
      End If

      ' ORDER BY has to follow the WHERE clause in SQL, so this step must come after the filter is
      ' built. For example, "@Status" with strOrderBy "[Number]" gives "... WHERE [Status] =
      ' @Status ORDER BY [Number]".
      strSQL = strSQL & " ORDER BY " & strOrderBy

      Using scmDataCommand As New SqlCommand(strSQL, scConnection)
        ' Parameters are attached only after the text is complete, and their names must match the
        ' placeholders written into the WHERE clause above.
        scmDataCommand.Parameters.AddRange(aspParams)
        Using sdaDataAdapter As New SqlDataAdapter(scmDataCommand)
          sdaDataAdapter.Fill(dsDataSet, "POD_Receipt")
        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw      'Ignore
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.Fill: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    Finally
    End Try

  End Sub      'FillSort

  ' ***********************************************************************************************
  ' The following version of Fill takes params and is used to filter the query
  ' by the specified column/value pairs.  If the value is a string, a "Like" comparison is performed.
  ' ***********************************************************************************************
  Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

    ' Picks the comparison for each parameter from the runtime type of its Value. String values
    ' are compared with LIKE, and any other value, such as a number, a date or DBNull, is compared
    ' with '='.
    Try
      Dim strSQL As String
      Dim spParam As SqlClient.SqlParameter
      Dim arlWhereItems As New List(Of String)

      strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' LIKE treats the value as a pattern exactly as supplied, and no wildcards are added here.
        ' For example, name "@Number" with Value "PO%" produces "[Number] LIKE @Number" and
        ' matches every Number starting with "PO". Characters such as '%', '_' and '[' inside the
        ' value act as pattern syntax rather than literal text.
        If TypeOf spParam.Value Is String Then
          arlWhereItems.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
        Else
          ' An Integer value, say 3 for "@Status", still produces "[Status] = @Status", so exact
          ' and pattern conditions can be mixed in one call and are joined with AND.
          arlWhereItems.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        End If
      Next
      If arlWhereItems.Count > 0 Then
        ' With no parameters at all, no WHERE clause is added and the whole table is read, just as
        ' in the plain Fill.
        strSQL = strSQL & " WHERE " & Join(arlWhereItems.ToArray, " AND ")
      End If

      Using scmDataCommand As New SqlCommand(strSQL, scConnection)
        scmDataCommand.Parameters.AddRange(aspParams)
        Using sdaDataAdapter As New SqlDataAdapter(scmDataCommand)
          sdaDataAdapter.Fill(dsDataSet, "POD_Receipt")
        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw      'Ignore
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.Fill: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    Finally
    End Try

  End Sub      'FillLike

  Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

    ' Combines the LIKE-or-equals filter of FillLike with caller-supplied ordering.
    Try
      Dim strSQL As String
      Dim spParam As SqlClient.SqlParameter
      Dim arlWhereItems As New List(Of String)

      strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' The choice is made per parameter. For example, "@Reference" with a String value gets
        ' LIKE, while "@StoreID" with an Integer value gets '=', all in one statement.
        If TypeOf spParam.Value Is String Then
          arlWhereItems.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
        Else
          arlWhereItems.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        End If
      Next
      If arlWhereItems.Count > 0 Then
        strSQL = strSQL & " WHERE " & Join(arlWhereItems.ToArray, " AND ")
      End If

      ' Appended after the WHERE clause, so a call with "@Reference" = "A%" and strOrderBy
      ' "[DatePosted]" ends with "WHERE [Reference] LIKE @Reference ORDER BY [DatePosted]".
      strSQL = strSQL & " ORDER BY " & strOrderBy

      Using scmDataCommand As New SqlCommand(strSQL, scConnection)
        scmDataCommand.Parameters.AddRange(aspParams)
        Using sdaDataAdapter As New SqlDataAdapter(scmDataCommand)
          sdaDataAdapter.Fill(dsDataSet, "POD_Receipt")
        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw      'Ignore
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.Fill: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    Finally
    End Try

  End Sub      'FillLikeSort

  ' ***********************************************************************************************
  ' The following methods are for filtering based on Primary Keys, which require using
  ' a different select (with one result) rather than filtering as above with params.
  ' ***********************************************************************************************
  Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer)

    ' Looks up rows by the integer ID, using a fixed "[ID] = @ID" condition instead of building
    ' one from parameter names. If no row has that ID, nothing is added to the table and no error
    ' is raised.
    Try
      Dim strSQL As String

      strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt] WHERE [ID] = @ID"
      Using scmDataCommand As New SqlCommand(strSQL, scConnection)
        ' AddWithValue takes the parameter type from the Integer argument, so the value is sent as
        ' an int parameter.
        scmDataCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaDataAdapter As New SqlDataAdapter(scmDataCommand)
          sdaDataAdapter.Fill(dsDataSet, "POD_Receipt")
        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw      'Ignore
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.Fill: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    Finally
    End Try

  End Sub      'Fill

  Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer)

    ' The ORDER BY follows the fixed ID filter and only changes the result when more than one row
    ' shares the requested ID.
    Try
      Dim strSQL As String

      ' strOrderBy follows the same rules as in the other sort overloads: it is inserted verbatim
      ' and must be a non-empty ordering expression.
      strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt] WHERE [ID] = @ID ORDER BY " & strOrderBy

      Using scmDataCommand As New SqlCommand(strSQL, scConnection)
        scmDataCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaDataAdapter As New SqlDataAdapter(scmDataCommand)
          sdaDataAdapter.Fill(dsDataSet, "POD_Receipt")
        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw      'Ignore
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.Fill: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    Finally
    End Try

  End Sub      'FillSort

  ' **********************************************************************************************
  ' Procedure:        Fill
  ' Description:      Retrieves data from database, inserting it into
  '                   the supplied DataSet (dsDataSet).  Don't use this
  '                   version of Fill if you have anything from the database
  '                   in the DataSet other than what you get from this procedure
  '                   (i.e., related records in other tables), otherwise other data
  '                   will be overwritten, or other data may delete records.
  '                   Do a separate DataSet for this data.  Also, don't include
  '                   relations in the DataSet as it will cause this procedure to fail.
  '                   In the following, the Fill is part of the transaction maintained
  '                   in the application.
  ' **********************************************************************************************
  Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction)

    ' Runs the same query as the first Fill, but with the command enlisted in stTransaction so the
    ' read takes part in the caller's transaction. stTransaction must belong to scConnection, and
    ' that connection is open because a transaction cannot exist on a closed one.
    Try
      Dim strSQL As String

      strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

      ' SqlClient requires every command run on a connection with a pending local transaction to
      ' carry that transaction. Without the third constructor argument, the adapter's Fill would
      ' throw an InvalidOperationException, which the handler below would then wrap.
      Using scmDataCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        Using sdaDataAdapter As New SqlDataAdapter(scmDataCommand)
          ' The connection is already open inside a transaction, so the adapter leaves it open
          ' afterwards and the caller still controls commit or rollback.
          sdaDataAdapter.Fill(dsDataSet, "POD_Receipt")
        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw      'Ignore
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.Fill: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    Finally
    End Try

  End Sub      'Fill

  Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction)

    ' Matches the unfiltered FillSort except that the read runs inside stTransaction, with the
    ' same rules for strOrderBy.
    Try
      Dim strSQL As String

      strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt] ORDER BY " & strOrderBy

      ' The transaction is passed to the command constructor, so no separate Transaction
      ' assignment is needed before the adapter executes it.
      Using scmDataCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        Using sdaDataAdapter As New SqlDataAdapter(scmDataCommand)
          sdaDataAdapter.Fill(dsDataSet, "POD_Receipt")
        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw      'Ignore
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.Fill: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    Finally
    End Try

  End Sub      'FillSort

  ' ***********************************************************************************************
  ' The following version of Fill takes params and is used to filter the query
  ' by the specified column/value pairs.
  ' ***********************************************************************************************
  Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

    ' Applies the name-based equality filter inside the caller's transaction. It validates the
    ' parameters and builds the SQL the same way as the non-transactional version.
    Try
      Dim strSQL As String
      Dim spParam As SqlClient.SqlParameter
      Dim arlWhereItems As New List(Of String)

      strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' For example, "@OrderID" produces "[OrderID] = @OrderID", and several parameters are
        ' joined with AND.
        arlWhereItems.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
      Next
      If arlWhereItems.Count > 0 Then
        strSQL = strSQL & " WHERE " & Join(arlWhereItems.ToArray, " AND ")
      End If

      Using scmDataCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        ' The parameters are attached to a command that already carries the transaction, so both
        ' the filter values and the enlistment reach the server in one execution.
        scmDataCommand.Parameters.AddRange(aspParams)
        Using sdaDataAdapter As New SqlDataAdapter(scmDataCommand)
          sdaDataAdapter.Fill(dsDataSet, "POD_Receipt")
        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw      'Ignore
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.Fill: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    Finally
    End Try

  End Sub      'Fill

  Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

    ' Applies the equality filter and the ordering inside the caller's transaction. The WHERE
    ' clause is built first and the ORDER BY is appended after it.
    Try
      Dim strSQL As String
      Dim spParam As SqlClient.SqlParameter
      Dim arlWhereItems As New List(Of String)

      strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        arlWhereItems.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
      Next
      If arlWhereItems.Count > 0 Then
        strSQL = strSQL & " WHERE " & Join(arlWhereItems.ToArray, " AND ")
      End If

      ' Placed after the WHERE clause because SQL requires that order; an empty strOrderBy makes
      ' the statement invalid and surfaces as the wrapped ApplicationException.
      strSQL = strSQL & " ORDER BY " & strOrderBy

      Using scmDataCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scmDataCommand.Parameters.AddRange(aspParams)
        Using sdaDataAdapter As New SqlDataAdapter(scmDataCommand)
          ' A failure here does not roll back stTransaction; the exception is wrapped and
          ' rethrown, and the caller decides what happens to the transaction.
          sdaDataAdapter.Fill(dsDataSet, "POD_Receipt")
        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw      'Ignore
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.Fill: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    Finally
    End Try

  End Sub      'FillSort

  ' ***********************************************************************************************
  ' The following version of Fill takes params and is used to filter the query
  ' by the specified column/value pairs.  If the value is a string, a "Like" comparison is performed.
  ' ***********************************************************************************************
  Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

    ' Applies the LIKE-or-equals filter inside the caller's transaction, choosing the operator per
    ' parameter from the type of its Value.
    Try
      Dim strSQL As String
      Dim spParam As SqlClient.SqlParameter
      Dim arlWhereItems As New List(Of String)

      strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' String values become LIKE patterns used exactly as given, so wildcards such as '%' must
        ' already be in the value; non-string values use '='.
        If TypeOf spParam.Value Is String Then
          arlWhereItems.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
        Else
          arlWhereItems.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        End If
      Next
      If arlWhereItems.Count > 0 Then
        strSQL = strSQL & " WHERE " & Join(arlWhereItems.ToArray, " AND ")
      End If

      Using scmDataCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        ' The parameter values are sent with the command, and only their names appear in the SQL
        ' text.
        scmDataCommand.Parameters.AddRange(aspParams)
        Using sdaDataAdapter As New SqlDataAdapter(scmDataCommand)
          sdaDataAdapter.Fill(dsDataSet, "POD_Receipt")
        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw      'Ignore
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.Fill: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    Finally
    End Try

  End Sub      'FillLike

  Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

    ' Applies the LIKE-or-equals filter and the ordering inside the caller's transaction. It is
    ' the transactional counterpart of FillLikeSort above.
    Try
      Dim strSQL As String
      Dim spParam As SqlClient.SqlParameter
      Dim arlWhereItems As New List(Of String)

      strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' For example, "@SupplierDocNo" with Value "%77" gives "[SupplierDocNo] LIKE
        ' @SupplierDocNo", matching values that end in "77", while a numeric parameter keeps '='.
        If TypeOf spParam.Value Is String Then
          arlWhereItems.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
        Else
          arlWhereItems.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        End If
      Next
      If arlWhereItems.Count > 0 Then
        strSQL = strSQL & " WHERE " & Join(arlWhereItems.ToArray, " AND ")
      End If

      ' Appended last, after the optional WHERE clause, so the statement reads SELECT, then WHERE,
      ' then ORDER BY.
      strSQL = strSQL & " ORDER BY " & strOrderBy

      Using scmDataCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scmDataCommand.Parameters.AddRange(aspParams)
        Using sdaDataAdapter As New SqlDataAdapter(scmDataCommand)
          ' As in every overload, the rows are loaded into the DataSet table "POD_Receipt", so
          ' calling several of these methods on one DataSet adds to that same table.
          sdaDataAdapter.Fill(dsDataSet, "POD_Receipt")
        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw      'Ignore
    Catch ex As Exception
      ' Wrapped like every other failure in this region, so callers can catch ApplicationException
      ' from any Fill method and read the original error from InnerException.
      Throw New ApplicationException("clsDbPOD_Receipt.Fill: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    Finally
    End Try

  End Sub      'FillLikeSort

#End Region      'Fill

End Class       'clsDbPOD_Receipt
