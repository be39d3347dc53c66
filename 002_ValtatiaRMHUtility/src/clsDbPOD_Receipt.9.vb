' Reads rows of the POD_Receipt table over a caller-supplied SqlConnection and returns them as the
' typed classes clsDrPOD_Receipt, clsDtPOD_Receipt or clsDsPOD_Receipt. Every query method builds
' the same 35-column SELECT and can then narrow it. It narrows either by the ID value or by
' SqlParameter objects whose names, minus the '@', name the columns. It can also sort by
' caller-supplied ORDER BY text, which CheckOrderBy must accept first. The "Like" methods test
' string-valued parameters with LIKE, the other filters use equality, and all conditions are
' joined with AND. A SqlDataAdapter fills a new typed object on each call, and any failure except
' a thread abort reaches the caller as an ApplicationException that holds the original exception
' as its inner exception.
Partial Friend NotInheritable Class clsDbPOD_Receipt
#Region " GetDataRowLike "

  ''' <summary>
  '''   Get single line of type <see cref="clsDrPOD_Receipt"/> from table <see cref="POD_Receipt"/>
  '''   using the TransactionScope <paramref name="scConnection"/>
  ''' </summary>
  ''' <param name="scConnection">The SQL Server transaction scope to get the connection from</param>
  ''' <param name="aspParams">The parameter names and values to criteria by</param>
  ''' <remarks>if no line in <see cref="clsDtPOD_Receipt"/> exists that matches all criteria, Nothing is returned</remarks>
  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrPOD_Receipt

    ' Stays Nothing unless the query returns at least one row, so a failed match gives Nothing
    ' rather than an exception.
    Dim drPOD_Receipt As clsDrPOD_Receipt = Nothing

    ' Everything below, including the checks on the parameter names, runs inside this Try, so
    ' those checks' own exceptions are also wrapped by the catch at the end.
    Try

      Dim strSQL As String
      Dim aspParam As SqlClient.SqlParameter
      ' Holds one SQL condition per parameter; they are joined with AND later, so a row must meet
      ' every condition to be returned.
      Dim aColumnNames As New List(Of String)

      ' The column list is the same in every query of this class; keep them in step so that all
      ' methods return rows of the same shape.
      strSQL = "SELECT [ID], " & _
                      "[DBTimeStamp], " & _
                      "[StoreID], " & _
                      "[LinkID], " & _
                      "[DocType], " & _
                      "[DocOption], " & _
                      "[Number], " & _
                      "[Status], " & _
                      "[OrderID], " & _
                      "[OrderNo], " & _
                      "[SupplierID], " & _
                      "[UserID], " & _
                      "[DatePosted], " & _
                      "[OrderDate], " & _
                      "[RequiredDate], " & _
                      "[LocationType], " & _
                      "[LocationID], " & _
                      "[Reference], " & _
                      "[AddrTo], " & _
                      "[ShipTo], " & _
                      "[PurchaserID], " & _
                      "[Requisitioner], " & _
                      "[ShipViaID], " & _
                      "[FOBPoint], " & _
                      "[Freight], " & _
                      "[CurrencyID], " & _
                      "[ExchangeRate], " & _
                      "[InvDiscValue], " & _
                      "[ExternalDocNo], " & _
                      "[SupplierDocNo], " & _
                      "[SupplierDelNo], " & _
                      "[SupplierDelDate], " & _
                      "[PostingComment], " & _
                      "[TotalAmount], " & _
                      "[SyncGuid] " & _
                "FROM [POD_Receipt]"

      ' Each parameter name also serves as the column name: "@Reference" filters the column
      ' [Reference]. A name that is not a POD_Receipt column makes the query fail at the server,
      ' and that failure comes back through the catch below.
      For Each aspParam In aspParams
        ' The exception thrown here is inside the Try, so the caller sees it as the InnerException
        ' of the wrapping ApplicationException.
        If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
        ' Only a String value gets LIKE; Nothing, DBNull.Value and values such as Int32 or
        ' DateTime get '='. The caller supplies any wildcards: "PO%" for @Reference matches every
        ' reference starting with PO. The characters '%', '_' and '[' inside a string act as
        ' pattern characters.
        If TypeOf (aspParam.Value) Is String Then
          ' Trim removes '@' from both ends of the name, so "@StoreID" gives "[StoreID] LIKE
          ' @StoreID". Only the parameter name is written into the SQL text; the value travels as
          ' a parameter.
          aColumnNames.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
        Else
          ' For example, @StoreID with the Int32 value 3 gives "[StoreID] = @StoreID".
          aColumnNames.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
        End If
      Next

      ' With no parameters the WHERE clause is left out and the whole table is read. For example,
      ' @StoreID = 3 and @Reference = "PO%" give "WHERE [StoreID] = @StoreID AND [Reference] LIKE
      ' @Reference".
      If aColumnNames.Count > 0 Then strSQL &= " WHERE " & Join(aColumnNames.ToArray(), " AND ")

      Using scmdPOD_Receipt As New SqlClient.SqlCommand(strSQL, scConnection)

        ' The caller's SqlParameter objects are added as they are. Their names must match the
        ' placeholders built above, and none may already belong to another command's parameter
        ' collection.
        scmdPOD_Receipt.Parameters.AddRange(aspParams)
        ' Fill opens the connection if it is closed and closes it again afterwards; a connection
        ' that is already open is left open.
        Using sdaPOD_Receipt As New SqlClient.SqlDataAdapter(scmdPOD_Receipt)
          Using dtPOD_Receipt As New clsDtPOD_Receipt
            sdaPOD_Receipt.Fill(dtPOD_Receipt)
            ' Only the first row is returned even when several match. The query has no ORDER BY,
            ' so the server decides which row comes first. The DirectCast relies on
            ' clsDtPOD_Receipt creating rows of type clsDrPOD_Receipt.
            If dtPOD_Receipt.Rows.Count > 0 Then drPOD_Receipt = DirectCast(dtPOD_Receipt.Rows(0), clsDrPOD_Receipt)
          End Using
        End Using
      End Using

    Catch tae As Threading.ThreadAbortException
      ' Rethrowing passes a thread abort on as it is, instead of wrapping it in the
      ' ApplicationException below.
      Throw
    Catch ex As Exception
      ' Every other failure is wrapped: the original exception is kept as InnerException and its
      ' message is appended to this text.
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataRow: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try

    Return drPOD_Receipt

  End Function

#End Region

#Region " GetDataRow "

  ''' <summary>
  '''   Get single row of type <see cref="clsDrPOD_Receipt"/> from table <see cref="POD_Receipt"/>
  '''   using the TransactionScope <paramref name="scConnection"/> and matching Primary Key
  ''' </summary>
  ''' <param name="scConnection">The SQL Server transaction scope to get the connection from</param>
  ''' <param name="intID">Primary Key part 1/1 of type Int32</param>
  ''' <remarks>If no line exists that matches Primary Key, Nothing is returned</remarks>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Int32) As clsDrPOD_Receipt

    ' Remains Nothing when no row has the given ID.
    Dim drPOD_Receipt As clsDrPOD_Receipt = Nothing

    Try

      Dim strSQL As String
      ' Filters on ID only; intID goes in through the @ID parameter, not the SQL text.
      strSQL = "SELECT [ID], " & _
                      "[DBTimeStamp], " & _
                      "[StoreID], " & _
                      "[LinkID], " & _
                      "[DocType], " & _
                      "[DocOption], " & _
                      "[Number], " & _
                      "[Status], " & _
                      "[OrderID], " & _
                      "[OrderNo], " & _
                      "[SupplierID], " & _
                      "[UserID], " & _
                      "[DatePosted], " & _
                      "[OrderDate], " & _
                      "[RequiredDate], " & _
                      "[LocationType], " & _
                      "[LocationID], " & _
                      "[Reference], " & _
                      "[AddrTo], " & _
                      "[ShipTo], " & _
                      "[PurchaserID], " & _
                      "[Requisitioner], " & _
                      "[ShipViaID], " & _
                      "[FOBPoint], " & _
                      "[Freight], " & _
                      "[CurrencyID], " & _
                      "[ExchangeRate], " & _
                      "[InvDiscValue], " & _
                      "[ExternalDocNo], " & _
                      "[SupplierDocNo], " & _
                      "[SupplierDelNo], " & _
                      "[SupplierDelDate], " & _
                      "[PostingComment], " & _
                      "[TotalAmount], " & _
                      "[SyncGuid] " & _
                 "FROM [POD_Receipt] " & _
                 "WHERE [ID] = @ID"

      Using scmdPOD_Receipt As New SqlClient.SqlCommand(strSQL, scConnection)

        ' AddWithValue infers SqlDbType.Int from the Int32 argument.
        scmdPOD_Receipt.Parameters.AddWithValue("@ID", intID)
        Using sdaPOD_Receipt As New SqlClient.SqlDataAdapter(scmdPOD_Receipt)
          Using dtPOD_Receipt As New clsDtPOD_Receipt
            sdaPOD_Receipt.Fill(dtPOD_Receipt)
            ' If more than one row carries this ID, only the first one the server returns is kept.
            If dtPOD_Receipt.Rows.Count > 0 Then drPOD_Receipt = DirectCast(dtPOD_Receipt.Rows(0), clsDrPOD_Receipt)
          End Using
        End Using
      End Using

    Catch tae As Threading.ThreadAbortException
      ' A thread abort passes through unwrapped.
      Throw
    Catch ex As Exception
      ' Other failures are wrapped, with the original exception kept as InnerException.
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataRow: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try

    Return drPOD_Receipt

  End Function

#End Region

#Region " GetDataTable "

  ''' <summary>
  '''   Get record set in a <see cref="clsDtPOD_Receipt"/> object 
  '''   of table <see cref="POD_Receipt"/> using the TransactionScope <paramref name="scConnection"/>
  ''' </summary>
  ''' <param name="scConnection">The SQL Server transaction scope to get the connection from</param>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDtPOD_Receipt

    ' Assigned only inside the Try. Every failure path throws, so the Return below is reached only
    ' with a filled table.
    Dim dtPOD_Receipt As clsDtPOD_Receipt

    Try

      Dim strSQL As String
      ' No WHERE and no ORDER BY: every row of POD_Receipt, in whatever order the server sends
      ' them.
      strSQL = "SELECT [ID], " & _
                      "[DBTimeStamp], " & _
                      "[StoreID], " & _
                      "[LinkID], " & _
                      "[DocType], " & _
                      "[DocOption], " & _
                      "[Number], " & _
                      "[Status], " & _
                      "[OrderID], " & _
                      "[OrderNo], " & _
                      "[SupplierID], " & _
                      "[UserID], " & _
                      "[DatePosted], " & _
                      "[OrderDate], " & _
                      "[RequiredDate], " & _
                      "[LocationType], " & _
                      "[LocationID], " & _
                      "[Reference], " & _
                      "[AddrTo], " & _
                      "[ShipTo], " & _
                      "[PurchaserID], " & _
                      "[Requisitioner], " & _
                      "[ShipViaID], " & _
                      "[FOBPoint], " & _
                      "[Freight], " & _
                      "[CurrencyID], " & _
                      "[ExchangeRate], " & _
                      "[InvDiscValue], " & _
                      "[ExternalDocNo], " & _
                      "[SupplierDocNo], " & _
                      "[SupplierDelNo], " & _
                      "[SupplierDelDate], " & _
                      "[PostingComment], " & _
                      "[TotalAmount], " & _
                      "[SyncGuid] " & _
                "FROM [POD_Receipt]"

      Using scmdPOD_Receipt As New SqlClient.SqlCommand(strSQL, scConnection)

        Using sdaPOD_Receipt As New SqlClient.SqlDataAdapter(scmdPOD_Receipt)
          ' A new table is made on each call, so the caller owns it and calls share nothing.
          dtPOD_Receipt = New clsDtPOD_Receipt
          ' When POD_Receipt has no rows, an empty table is returned rather than Nothing.
          sdaPOD_Receipt.Fill(dtPOD_Receipt)
        End Using
      End Using

    Catch tae As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' Wraps any failure, with the original exception kept as InnerException.
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try

    Return dtPOD_Receipt

  End Function

  ''' <summary>
  '''   Get record set in a <see cref="clsDtPOD_Receipt"/> object 
  '''   of table <see cref="POD_Receipt"/> using the TransactionScope <paramref name="scConnection"/>
  ''' </summary>
  ''' <param name="scConnection">The SQL Server transaction scope to get the connection from</param>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDtPOD_Receipt

    ' Assigned only inside the Try; every failure throws before the Return.
    Dim dtPOD_Receipt As clsDtPOD_Receipt

    Try

      ' Runs before strOrderBy is concatenated into the SQL, because a sort clause cannot be
      ' passed as a parameter. Only Nothing skips the check. An empty or blank string fails the
      ' pattern and throws, so the "(SELECT NULL)" branch below is reached only with Nothing.
      CheckOrderBy(strOrderBy)

      Dim strSQL As String
      ' SQL Server rejects a constant such as a literal in ORDER BY. "(SELECT NULL)" is a
      ' subquery, so it keeps the clause valid while putting the rows in no particular order.
      strSQL = "SELECT [ID], " & _
                      "[DBTimeStamp], " & _
                      "[StoreID], " & _
                      "[LinkID], " & _
                      "[DocType], " & _
                      "[DocOption], " & _
                      "[Number], " & _
                      "[Status], " & _
                      "[OrderID], " & _
                      "[OrderNo], " & _
                      "[SupplierID], " & _
                      "[UserID], " & _
                      "[DatePosted], " & _
                      "[OrderDate], " & _
                      "[RequiredDate], " & _
                      "[LocationType], " & _
                      "[LocationID], " & _
                      "[Reference], " & _
                      "[AddrTo], " & _
                      "[ShipTo], " & _
                      "[PurchaserID], " & _
                      "[Requisitioner], " & _
                      "[ShipViaID], " & _
                      "[FOBPoint], " & _
                      "[Freight], " & _
                      "[CurrencyID], " & _
                      "[ExchangeRate], " & _
                      "[InvDiscValue], " & _
                      "[ExternalDocNo], " & _
                      "[SupplierDocNo], " & _
                      "[SupplierDelNo], " & _
                      "[SupplierDelDate], " & _
                      "[PostingComment], " & _
                      "[TotalAmount], " & _
                      "[SyncGuid] " & _
                "FROM [POD_Receipt] " & _
               "ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

      Using scmdPOD_Receipt As New SqlClient.SqlCommand(strSQL, scConnection)

        Using sdaPOD_Receipt As New SqlClient.SqlDataAdapter(scmdPOD_Receipt)
          dtPOD_Receipt = New clsDtPOD_Receipt
          ' Fills a new table; an empty result gives an empty table, not Nothing.
          sdaPOD_Receipt.Fill(dtPOD_Receipt)
        End Using
      End Using

    Catch tae As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' The text names GetDataTable for this method as well; the original exception is kept as
      ' InnerException.
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try

    Return dtPOD_Receipt

  End Function

#End Region

#Region " GetDataTable Alternatives "

  ''' <summary>
  '''   Get record set in a <see cref="clsDtPOD_Receipt"/> object 
  '''   of table <see cref="POD_Receipt"/> using the TransactionScope <paramref name="scConnection"/> and matching parameter values <paramref name="aspParams"/>
  ''' </summary>
  ''' <param name="scConnection">The SQL Server transaction scope to get the connection from</param>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPOD_Receipt

    ' Assigned only inside the Try, so the Return is reached only after a successful Fill.
    Dim dtPOD_Receipt As clsDtPOD_Receipt
    Dim aspParam As SqlClient.SqlParameter
    ' Holds one equality condition per parameter, joined with AND below.
    Dim aColumnNames As New List(Of String)

    Try

      Dim strSQL As String
      strSQL = "SELECT [ID], " & _
                      "[DBTimeStamp], " & _
                      "[StoreID], " & _
                      "[LinkID], " & _
                      "[DocType], " & _
                      "[DocOption], " & _
                      "[Number], " & _
                      "[Status], " & _
                      "[OrderID], " & _
                      "[OrderNo], " & _
                      "[SupplierID], " & _
                      "[UserID], " & _
                      "[DatePosted], " & _
                      "[OrderDate], " & _
                      "[RequiredDate], " & _
                      "[LocationType], " & _
                      "[LocationID], " & _
                      "[Reference], " & _
                      "[AddrTo], " & _
                      "[ShipTo], " & _
                      "[PurchaserID], " & _
                      "[Requisitioner], " & _
                      "[ShipViaID], " & _
                      "[FOBPoint], " & _
                      "[Freight], " & _
                      "[CurrencyID], " & _
                      "[ExchangeRate], " & _
                      "[InvDiscValue], " & _
                      "[ExternalDocNo], " & _
                      "[SupplierDocNo], " & _
                      "[SupplierDelNo], " & _
                      "[SupplierDelDate], " & _
                      "[PostingComment], " & _
                      "[TotalAmount], " & _
                      "[SyncGuid] " & _
                "FROM [POD_Receipt]"

      ' Unlike the Like methods, every parameter here becomes an equality test, strings included,
      ' so "PO%" matches only that exact text.
      For Each aspParam In aspParams
        ' Thrown inside the Try, so the caller receives it wrapped in the outer
        ' ApplicationException.
        If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
        ' For example, "@Status" gives "[Status] = @Status". A parameter whose value is Nothing or
        ' DBNull.Value still gets '='.
        aColumnNames.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
      Next

      ' With an empty aspParams the query reads the whole table, the same as the parameterless
      ' overload.
      If aColumnNames.Count > 0 Then strSQL &= " WHERE " & Join(aColumnNames.ToArray(), " AND ")

      Using scmdPOD_Receipt As New SqlClient.SqlCommand(strSQL, scConnection)

        ' These parameter objects must carry the same names as the placeholders, and must not
        ' already belong to another command's collection.
        scmdPOD_Receipt.Parameters.AddRange(aspParams)
        Using sdaPOD_Receipt As New SqlClient.SqlDataAdapter(scmdPOD_Receipt)
          dtPOD_Receipt = New clsDtPOD_Receipt
          ' Returns an empty table when no row meets every condition.
          sdaPOD_Receipt.Fill(dtPOD_Receipt)
        End Using
      End Using

    Catch tae As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try

    Return dtPOD_Receipt

  End Function

  ''' <summary>
  '''   Get record set in a <see cref="clsDtPOD_Receipt"/> object 
  '''   of table <see cref="POD_Receipt"/> using the TransactionScope <paramref name="scConnection"/> and matching parameter values <paramref name="aspParams"/>
  ''' </summary>
  ''' <param name="scConnection">The SQL Server transaction scope to get the connection from</param>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPOD_Receipt

    ' Assigned only inside the Try; failures throw before the Return.
    Dim dtPOD_Receipt As clsDtPOD_Receipt
    Dim aspParam As SqlClient.SqlParameter
    Dim aColumnNames As New List(Of String)

    Try

      Dim strSQL As String
      strSQL = "SELECT [ID], " & _
                      "[DBTimeStamp], " & _
                      "[StoreID], " & _
                      "[LinkID], " & _
                      "[DocType], " & _
                      "[DocOption], " & _
                      "[Number], " & _
                      "[Status], " & _
                      "[OrderID], " & _
                      "[OrderNo], " & _
                      "[SupplierID], " & _
                      "[UserID], " & _
                      "[DatePosted], " & _
                      "[OrderDate], " & _
                      "[RequiredDate], " & _
                      "[LocationType], " & _
                      "[LocationID], " & _
                      "[Reference], " & _
                      "[AddrTo], " & _
                      "[ShipTo], " & _
                      "[PurchaserID], " & _
                      "[Requisitioner], " & _
                      "[ShipViaID], " & _
                      "[FOBPoint], " & _
                      "[Freight], " & _
                      "[CurrencyID], " & _
                      "[ExchangeRate], " & _
                      "[InvDiscValue], " & _
                      "[ExternalDocNo], " & _
                      "[SupplierDocNo], " & _
                      "[SupplierDelNo], " & _
                      "[SupplierDelDate], " & _
                      "[PostingComment], " & _
                      "[TotalAmount], " & _
                      "[SyncGuid] " & _
                "FROM [POD_Receipt]"

      ' Builds the same equality filter as the GetDataTable overload that takes parameters.
      For Each aspParam In aspParams
        ' The name must start with '@', because the column name is taken by trimming it off.
        If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
        aColumnNames.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
      Next

      ' An empty aspParams leaves the WHERE clause out.
      If aColumnNames.Count > 0 Then strSQL &= " WHERE " & Join(aColumnNames.ToArray(), " AND ")

      ' Checked after the filter is built but still inside the Try, so rejected sort text reaches
      ' the caller wrapped in an ApplicationException.
      CheckOrderBy(strOrderBy)
      ' Unlike the unfiltered sort methods, no "(SELECT NULL)" is added here; with Nothing the
      ' query has no ORDER BY. For example, "[DatePosted] DESC" with @StoreID gives "... WHERE
      ' [StoreID] = @StoreID ORDER BY [DatePosted] DESC".
      If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy

      Using scmdPOD_Receipt As New SqlClient.SqlCommand(strSQL, scConnection)

        ' Adds the caller's objects as they are; each name must match a placeholder built above.
        scmdPOD_Receipt.Parameters.AddRange(aspParams)
        Using sdaPOD_Receipt As New SqlClient.SqlDataAdapter(scmdPOD_Receipt)
          dtPOD_Receipt = New clsDtPOD_Receipt
          ' Fill keeps the server's row order, so the sort carries over into the table.
          sdaPOD_Receipt.Fill(dtPOD_Receipt)
        End Using
      End Using

    Catch tae As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try

    Return dtPOD_Receipt

  End Function

  ''' <summary>
  '''   Get record set in a <see cref="clsDtPOD_Receipt"/> object 
  '''   of table <see cref="POD_Receipt"/> using the TransactionScope <paramref name="scConnection"/> and matching parameter values <paramref name="aspParams"/>
  ''' </summary>
  ''' <param name="scConnection">The SQL Server transaction scope to get the connection from</param>
  Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPOD_Receipt

    ' Assigned only inside the Try; failures throw before the Return.
    Dim dtPOD_Receipt As clsDtPOD_Receipt
    Dim aspParam As SqlClient.SqlParameter
    Dim aColumnNames As New List(Of String)

    Try

      Dim strSQL As String
      strSQL = "SELECT [ID], " & _
                      "[DBTimeStamp], " & _
                      "[StoreID], " & _
                      "[LinkID], " & _
                      "[DocType], " & _
                      "[DocOption], " & _
                      "[Number], " & _
                      "[Status], " & _
                      "[OrderID], " & _
                      "[OrderNo], " & _
                      "[SupplierID], " & _
                      "[UserID], " & _
                      "[DatePosted], " & _
                      "[OrderDate], " & _
                      "[RequiredDate], " & _
                      "[LocationType], " & _
                      "[LocationID], " & _
                      "[Reference], " & _
                      "[AddrTo], " & _
                      "[ShipTo], " & _
                      "[PurchaserID], " & _
                      "[Requisitioner], " & _
                      "[ShipViaID], " & _
                      "[FOBPoint], " & _
                      "[Freight], " & _
                      "[CurrencyID], " & _
                      "[ExchangeRate], " & _
                      "[InvDiscValue], " & _
                      "[ExternalDocNo], " & _
                      "[SupplierDocNo], " & _
                      "[SupplierDelNo], " & _
                      "[SupplierDelDate], " & _
                      "[PostingComment], " & _
                      "[TotalAmount], " & _
                      "[SyncGuid] " & _
                "FROM [POD_Receipt]"

      ' Builds the same filter as GetDataRowLike, but keeps all matching rows instead of only the
      ' first.
      For Each aspParam In aspParams
        ' Thrown inside the Try, so it comes back wrapped.
        If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
        ' A String value gets LIKE even when it holds no wildcard. Text that contains '%', '_' or
        ' '[' must be escaped by the caller to be matched literally.
        If TypeOf (aspParam.Value) Is String Then
          aColumnNames.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
        Else
          ' Nothing, DBNull.Value and non-string values are compared with '='.
          aColumnNames.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
        End If
      Next

      ' For example, @Reference = "PO%" and @Status = 1 give "WHERE [Reference] LIKE @Reference
      ' AND [Status] = @Status".
      If aColumnNames.Count > 0 Then strSQL &= " WHERE " & Join(aColumnNames.ToArray(), " AND ")

      Using scmdPOD_Receipt As New SqlClient.SqlCommand(strSQL, scConnection)

        ' The caller's parameters are added as they are; their names must match the placeholders.
        scmdPOD_Receipt.Parameters.AddRange(aspParams)
        Using sdaPOD_Receipt As New SqlClient.SqlDataAdapter(scmdPOD_Receipt)
          dtPOD_Receipt = New clsDtPOD_Receipt
          ' An empty table is returned when nothing matches.
          sdaPOD_Receipt.Fill(dtPOD_Receipt)
        End Using
      End Using

    Catch tae As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try

    Return dtPOD_Receipt

  End Function

  ''' <summary>
  '''   Get record set in a <see cref="clsDtPOD_Receipt"/> object 
  '''   of table <see cref="POD_Receipt"/> using the TransactionScope <paramref name="scConnection"/> and matching parameter values <paramref name="aspParams"/>
  ''' </summary>
  ''' <param name="scConnection">The SQL Server transaction scope to get the connection from</param>
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPOD_Receipt

    ' Assigned only inside the Try; failures throw before the Return.
    Dim dtPOD_Receipt As clsDtPOD_Receipt
    Dim aspParam As SqlClient.SqlParameter
    Dim aColumnNames As New List(Of String)

    Try

      Dim strSQL As String
      strSQL = "SELECT [ID], " & _
                      "[DBTimeStamp], " & _
                      "[StoreID], " & _
                      "[LinkID], " & _
                      "[DocType], " & _
                      "[DocOption], " & _
                      "[Number], " & _
                      "[Status], " & _
                      "[OrderID], " & _
                      "[OrderNo], " & _
                      "[SupplierID], " & _
                      "[UserID], " & _
                      "[DatePosted], " & _
                      "[OrderDate], " & _
                      "[RequiredDate], " & _
                      "[LocationType], " & _
                      "[LocationID], " & _
                      "[Reference], " & _
                      "[AddrTo], " & _
                      "[ShipTo], " & _
                      "[PurchaserID], " & _
                      "[Requisitioner], " & _
                      "[ShipViaID], " & _
                      "[FOBPoint], " & _
                      "[Freight], " & _
                      "[CurrencyID], " & _
                      "[ExchangeRate], " & _
                      "[InvDiscValue], " & _
                      "[ExternalDocNo], " & _
                      "[SupplierDocNo], " & _
                      "[SupplierDelNo], " & _
                      "[SupplierDelDate], " & _
                      "[PostingComment], " & _
                      "[TotalAmount], " & _
                      "[SyncGuid] " & _
                "FROM [POD_Receipt]"

      ' Uses the same LIKE-or-equals rule as GetDataTableLike.
      For Each aspParam In aspParams
        If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
        ' Only String values use LIKE; the caller supplies the wildcards.
        If TypeOf (aspParam.Value) Is String Then
          aColumnNames.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
        Else
          aColumnNames.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
        End If
      Next

      ' An empty aspParams reads the whole table, sorted if strOrderBy is given.
      If aColumnNames.Count > 0 Then strSQL &= " WHERE " & Join(aColumnNames.ToArray(), " AND ")

      ' Validates the sort text before it is added to the SQL; only Nothing skips the check, and a
      ' blank string throws.
      CheckOrderBy(strOrderBy)
      ' With Nothing no ORDER BY is written at all, and no placeholder is used.
      If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy

      Using scmdPOD_Receipt As New SqlClient.SqlCommand(strSQL, scConnection)

        ' The parameter names must match the placeholders built in the loop above.
        scmdPOD_Receipt.Parameters.AddRange(aspParams)
        Using sdaPOD_Receipt As New SqlClient.SqlDataAdapter(scmdPOD_Receipt)
          dtPOD_Receipt = New clsDtPOD_Receipt
          ' Fills a new table in the order the server returns the rows.
          sdaPOD_Receipt.Fill(dtPOD_Receipt)
        End Using
      End Using

    Catch tae As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try

    Return dtPOD_Receipt

  End Function

#End Region

#Region " GetDataTable PM "

  ''' <summary>
  '''   Get record set of type <see cref="clsDtPOD_Receipt"/> from table <see cref="POD_Receipt"/>
  '''   using the TransactionScope <paramref name="scConnection"/>
  '''   and matching Primary Key
  ''' </summary>
  ''' <param name="scConnection">The SQL Server transaction scope to get the connection from</param>
  ''' <param name="intID">Primary Key part 1/1 of type Int32</param>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Int32) As clsDtPOD_Receipt

    ' Assigned only inside the Try; failures throw before the Return.
    Dim dtPOD_Receipt As clsDtPOD_Receipt

    Try

      Dim strSQL As String
      ' Uses the same ID filter as GetDataRow, but returns a table: zero rows when the ID is
      ' absent, and every matching row if the ID repeats.
      strSQL = "SELECT [ID], " & _
                      "[DBTimeStamp], " & _
                      "[StoreID], " & _
                      "[LinkID], " & _
                      "[DocType], " & _
                      "[DocOption], " & _
                      "[Number], " & _
                      "[Status], " & _
                      "[OrderID], " & _
                      "[OrderNo], " & _
                      "[SupplierID], " & _
                      "[UserID], " & _
                      "[DatePosted], " & _
                      "[OrderDate], " & _
                      "[RequiredDate], " & _
                      "[LocationType], " & _
                      "[LocationID], " & _
                      "[Reference], " & _
                      "[AddrTo], " & _
                      "[ShipTo], " & _
                      "[PurchaserID], " & _
                      "[Requisitioner], " & _
                      "[ShipViaID], " & _
                      "[FOBPoint], " & _
                      "[Freight], " & _
                      "[CurrencyID], " & _
                      "[ExchangeRate], " & _
                      "[InvDiscValue], " & _
                      "[ExternalDocNo], " & _
                      "[SupplierDocNo], " & _
                      "[SupplierDelNo], " & _
                      "[SupplierDelDate], " & _
                      "[PostingComment], " & _
                      "[TotalAmount], " & _
                      "[SyncGuid] " & _
                "FROM [POD_Receipt] " & _
                "WHERE [ID] = @ID"

      Using scmdPOD_Receipt As New SqlClient.SqlCommand(strSQL, scConnection)

        ' Int32 is inferred as SqlDbType.Int for @ID.
        scmdPOD_Receipt.Parameters.AddWithValue("@ID", intID)
        Using sdaPOD_Receipt As New SqlClient.SqlDataAdapter(scmdPOD_Receipt)
          dtPOD_Receipt = New clsDtPOD_Receipt
          ' An absent ID gives an empty table rather than Nothing.
          sdaPOD_Receipt.Fill(dtPOD_Receipt)
        End Using
      End Using

    Catch tae As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' Failures are wrapped, with the original exception kept as InnerException.
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try

    Return dtPOD_Receipt

  End Function

  ''' <summary>
  '''   Get record set of type <see cref="clsDtPOD_Receipt"/> from table <see cref="POD_Receipt"/>
  '''   using the TransactionScope <paramref name="scConnection"/>
  '''   and matching Primary Key
  ''' </summary>
  ''' <param name="scConnection">The SQL Server transaction scope to get the connection from</param>
  ''' <param name="intID">Primary Key part 1/1 of type Int32</param>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Int32) As clsDtPOD_Receipt

    ' Assigned only inside the Try; failures throw before the Return.
    Dim dtPOD_Receipt As clsDtPOD_Receipt

    Try

      ' Validated before being spliced into the SQL; an empty or blank string throws here.
      CheckOrderBy(strOrderBy)

      Dim strSQL As String
      ' The ORDER BY only orders the rows that share the given ID; with a single matching row it
      ' has no visible effect.
      strSQL = "SELECT [ID], " & _
                      "[DBTimeStamp], " & _
                      "[StoreID], " & _
                      "[LinkID], " & _
                      "[DocType], " & _
                      "[DocOption], " & _
                      "[Number], " & _
                      "[Status], " & _
                      "[OrderID], " & _
                      "[OrderNo], " & _
                      "[SupplierID], " & _
                      "[UserID], " & _
                      "[DatePosted], " & _
                      "[OrderDate], " & _
                      "[RequiredDate], " & _
                      "[LocationType], " & _
                      "[LocationID], " & _
                      "[Reference], " & _
                      "[AddrTo], " & _
                      "[ShipTo], " & _
                      "[PurchaserID], " & _
                      "[Requisitioner], " & _
                      "[ShipViaID], " & _
                      "[FOBPoint], " & _
                      "[Freight], " & _
                      "[CurrencyID], " & _
                      "[ExchangeRate], " & _
                      "[InvDiscValue], " & _
                      "[ExternalDocNo], " & _
                      "[SupplierDocNo], " & _
                      "[SupplierDelNo], " & _
                      "[SupplierDelDate], " & _
                      "[PostingComment], " & _
                      "[TotalAmount], " & _
                      "[SyncGuid] " & _
                "FROM [POD_Receipt] " & _
                "WHERE [ID] = @ID " & _
              "ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

      Using scmdPOD_Receipt As New SqlClient.SqlCommand(strSQL, scConnection)

        ' The ID is passed as a parameter while the sort text is part of the SQL, which is why
        ' only the sort text needs CheckOrderBy.
        scmdPOD_Receipt.Parameters.AddWithValue("@ID", intID)
        Using sdaPOD_Receipt As New SqlClient.SqlDataAdapter(scmdPOD_Receipt)
          dtPOD_Receipt = New clsDtPOD_Receipt
          ' Fills a new table in server order.
          sdaPOD_Receipt.Fill(dtPOD_Receipt)
        End Using
      End Using

    Catch tae As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try

    Return dtPOD_Receipt

  End Function

#End Region

#Region " GetDataSet "

  ''' <summary>
  ''' Reads every row into a new clsDsPOD_Receipt instead of a standalone table, with no filter and
  ''' no ORDER BY.
  ''' </summary>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsPOD_Receipt

    ' Assigned only inside the Try; every failure throws before the Return.
    Dim dsPOD_Receipt As clsDsPOD_Receipt
    Try

      Dim strSQL As String
      strSQL = "SELECT [ID], " & _
                      "[DBTimeStamp], " & _
                      "[StoreID], " & _
                      "[LinkID], " & _
                      "[DocType], " & _
                      "[DocOption], " & _
                      "[Number], " & _
                      "[Status], " & _
                      "[OrderID], " & _
                      "[OrderNo], " & _
                      "[SupplierID], " & _
                      "[UserID], " & _
                      "[DatePosted], " & _
                      "[OrderDate], " & _
                      "[RequiredDate], " & _
                      "[LocationType], " & _
                      "[LocationID], " & _
                      "[Reference], " & _
                      "[AddrTo], " & _
                      "[ShipTo], " & _
                      "[PurchaserID], " & _
                      "[Requisitioner], " & _
                      "[ShipViaID], " & _
                      "[FOBPoint], " & _
                      "[Freight], " & _
                      "[CurrencyID], " & _
                      "[ExchangeRate], " & _
                      "[InvDiscValue], " & _
                      "[ExternalDocNo], " & _
                      "[SupplierDocNo], " & _
                      "[SupplierDelNo], " & _
                      "[SupplierDelDate], " & _
                      "[PostingComment], " & _
                      "[TotalAmount], " & _
                      "[SyncGuid] " & _
                "FROM [POD_Receipt]"

      Using scmdPOD_Receipt As New SqlClient.SqlCommand(strSQL, scConnection)

        Using sdaPOD_Receipt As New SqlClient.SqlDataAdapter(scmdPOD_Receipt)
          dsPOD_Receipt = New clsDsPOD_Receipt
          ' The rows go into the data set's table named "POD_Receipt". The adapter fills that
          ' table if the data set already defines it and creates it otherwise.
          sdaPOD_Receipt.Fill(dsPOD_Receipt, "POD_Receipt")
        End Using
      End Using

    Catch tae As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' The text names GetDataSet; the original exception is kept as InnerException.
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataSet: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try

    Return dsPOD_Receipt

  End Function

  ''' <summary>
  ''' Same as GetDataSet, but with the rows sorted by the caller's order text.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDsPOD_Receipt

    Dim dsPOD_Receipt As clsDsPOD_Receipt
    Try

      ' Runs before the SQL is built. Nothing passes, and an empty or blank string throws.
      CheckOrderBy(strOrderBy)

      Dim strSQL As String
      ' With Nothing the clause becomes "ORDER BY (SELECT NULL)", which keeps the SQL valid
      ' without sorting.
      strSQL = "SELECT [ID], " & _
                      "[DBTimeStamp], " & _
                      "[StoreID], " & _
                      "[LinkID], " & _
                      "[DocType], " & _
                      "[DocOption], " & _
                      "[Number], " & _
                      "[Status], " & _
                      "[OrderID], " & _
                      "[OrderNo], " & _
                      "[SupplierID], " & _
                      "[UserID], " & _
                      "[DatePosted], " & _
                      "[OrderDate], " & _
                      "[RequiredDate], " & _
                      "[LocationType], " & _
                      "[LocationID], " & _
                      "[Reference], " & _
                      "[AddrTo], " & _
                      "[ShipTo], " & _
                      "[PurchaserID], " & _
                      "[Requisitioner], " & _
                      "[ShipViaID], " & _
                      "[FOBPoint], " & _
                      "[Freight], " & _
                      "[CurrencyID], " & _
                      "[ExchangeRate], " & _
                      "[InvDiscValue], " & _
                      "[ExternalDocNo], " & _
                      "[SupplierDocNo], " & _
                      "[SupplierDelNo], " & _
                      "[SupplierDelDate], " & _
                      "[PostingComment], " & _
                      "[TotalAmount], " & _
                      "[SyncGuid] " & _
               "FROM [POD_Receipt] " & _
              "ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

      Using scmdPOD_Receipt As New SqlClient.SqlCommand(strSQL, scConnection)

        Using sdaPOD_Receipt As New SqlClient.SqlDataAdapter(scmdPOD_Receipt)
          dsPOD_Receipt = New clsDsPOD_Receipt
          ' Fills the "POD_Receipt" table inside the new data set in the order the server sends
          ' the rows.
          sdaPOD_Receipt.Fill(dsPOD_Receipt, "POD_Receipt")
        End Using
      End Using

    Catch tae As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' Failures are wrapped, with the original exception kept as InnerException.
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataSet: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try

    Return dsPOD_Receipt

  End Function

#End Region

#Region " GetDataSet Alternative "

  ''' <param name="scConnection">The SQL Server transaction scope to get the connection from</param>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPOD_Receipt

    ' Assigned only inside the Try; failures throw before the Return.
    Dim dsPOD_Receipt As clsDsPOD_Receipt
    Dim aspParam As SqlClient.SqlParameter
    Dim aColumnNames As New List(Of String)

    Try

      Dim strSQL As String
      strSQL = "SELECT [ID], " & _
                      "[DBTimeStamp], " & _
                      "[StoreID], " & _
                      "[LinkID], " & _
                      "[DocType], " & _
                      "[DocOption], " & _
                      "[Number], " & _
                      "[Status], " & _
                      "[OrderID], " & _
                      "[OrderNo], " & _
                      "[SupplierID], " & _
                      "[UserID], " & _
                      "[DatePosted], " & _
                      "[OrderDate], " & _
                      "[RequiredDate], " & _
                      "[LocationType], " & _
                      "[LocationID], " & _
                      "[Reference], " & _
                      "[AddrTo], " & _
                      "[ShipTo], " & _
                      "[PurchaserID], " & _
                      "[Requisitioner], " & _
                      "[ShipViaID], " & _
                      "[FOBPoint], " & _
                      "[Freight], " & _
                      "[CurrencyID], " & _
                      "[ExchangeRate], " & _
                      "[InvDiscValue], " & _
                      "[ExternalDocNo], " & _
                      "[SupplierDocNo], " & _
                      "[SupplierDelNo], " & _
                      "[SupplierDelDate], " & _
                      "[PostingComment], " & _
                      "[TotalAmount], " & _
                      "[SyncGuid] " & _
                "FROM [POD_Receipt]"

      ' Every parameter becomes an equality test, as in the GetDataTable overload that takes
      ' parameters; strings are not matched with LIKE here.
      For Each aspParam In aspParams
        ' Thrown inside the Try, so the caller sees it wrapped.
        If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
        ' "@SupplierID" gives "[SupplierID] = @SupplierID".
        aColumnNames.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
      Next

      ' An empty aspParams reads the whole table into the data set.
      If aColumnNames.Count > 0 Then strSQL &= " WHERE " & Join(aColumnNames.ToArray(), " AND ")

      Using scmdPOD_Receipt As New SqlClient.SqlCommand(strSQL, scConnection)

        ' The caller's objects are added as they are; their names must match the placeholders.
        scmdPOD_Receipt.Parameters.AddRange(aspParams)
        Using sdaPOD_Receipt As New SqlClient.SqlDataAdapter(scmdPOD_Receipt)
          dsPOD_Receipt = New clsDsPOD_Receipt
          ' Fills the data set table named "POD_Receipt".
          sdaPOD_Receipt.Fill(dsPOD_Receipt, "POD_Receipt")
        End Using
      End Using

    Catch tae As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataSet: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try

    Return dsPOD_Receipt

  End Function

#End Region

#Region " OrderBy check "

  ''' <summary>
  '''   Accepts only a list of column names, each optionally followed by ASC or DESC
  ''' </summary>
  Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)

    ' Nothing passes unchecked, and the callers then leave out the sort or use "(SELECT NULL)". An
    ' empty string is not Nothing and falls through to the pattern, which it fails.
    If strOrderBy Is Nothing Then Return

    ' Describes one sort item: a name made of word characters, or a bracketed name with no
    ' brackets inside. The name may be qualified with dots, then followed by whitespace and ASC or
    ' DESC. For example, "dbo.[POD_Receipt].[DatePosted] DESC" is one item.
    Dim strItem As String = "(\[[^\[\]]+\]|\w+)(\.(\[[^\[\]]+\]|\w+))*(\s+(ASC|DESC))?"
    ' The whole string must be one or more items separated by commas, with optional whitespace,
    ' and case is ignored. "[DatePosted] desc, StoreID" passes, while "LEN(Reference)", "ID;" and
    ' "StoreID -1" fail. Since \w matches digits, "2" passes, and SQL Server reads it as the
    ' second selected column.
    If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*" & strItem & "(\s*,\s*" & strItem & ")*\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
      ' This Sub has no Try of its own. Every caller invokes it inside its own Try, so the caller
      ' receives this exception as the InnerException of another ApplicationException.
      Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
    End If

  End Sub

#End Region

End Class
