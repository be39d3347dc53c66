' Loads rows of the WorksheetHeader_PurchaseOrder table into a DataTable of the same name inside
' the caller's DataSet. The shared overloads all select the same 23 columns and differ only in how
' they build the rest of the SELECT text. Some add equality filters named after SqlParameter
' objects, some use LIKE for string values, some filter on a single ID, and some append
' caller-supplied ORDER BY text. Overloads without a connection argument open and close their own
' connection from g_strConnectionString, while those that take one leave its lifetime to the
' caller. ThreadAbortException passes through untouched, and any other failure is rethrown as an
' ApplicationException that names the table and keeps the original as InnerException.
Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbWorksheetHeader_PurchaseOrder

#Region " Static methods "

#Region " Fill "

  ''' <summary>
  ''' Loads every row with no filter or ordering. SqlDataAdapter.Fill appends to an existing table
  ''' of this name, so calling twice without clearing it doubles the rows, unless that DataTable
  ''' already has a primary key, in which case matching rows are refreshed instead.
  ''' </summary>
  Friend Shared Sub Fill(ByVal dsDataSet As DataSet)

    Try

      ' Nothing here depends on input, so the text can be a Const. The column order in this list
      ' sets the column order of the DataTable when Fill first creates it.
      Const strSQL As String = "SELECT " _
        & "[ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], " _
        & "[FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], " _
        & "[Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], " _
        & "[MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"

      ' If an exception occurs, the explicit Close below is skipped, but leaving the Using block
      ' still disposes the connection and so closes it.
      Using scConnection As New SqlConnection(g_strConnectionString)

        ' The connection is opened before Fill runs, so the adapter finds it open and does not
        ' close it. Releasing it is left to the Close below or to disposal.
        scConnection.Open()

        Using scCommand As New SqlCommand(strSQL, scConnection)

          Using sdaAdapter As New SqlDataAdapter(scCommand)

            ' The first call creates the "WorksheetHeader_PurchaseOrder" table in dsDataSet, and
            ' later calls add rows to that same table. Other code must read the table by this
            ' exact name.
            sdaAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")

          End Using
        End Using

        ' The connection is closed here only on success. The Using block covers the failure path.
        scConnection.Close()
      End Using

    Catch ex As ThreadAbortException

      'Re-throw "ThreadAbortException" here otherwise the Dynamic Help function throws a "Invalid SQL" exception
      'e.g. When executing: clsDbWorksheetHeader_PurchaseOrder.Fill
      Throw

    Catch ex As Exception

      ' Wrapping the exception adds the table name to the message, and passing ex as
      ' InnerException keeps the original SqlException and its stack trace available to callers.
      Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table " _
       & """WorksheetHeader_PurchaseOrder""" & ": " & ex.Message, ex)

    End Try
  End Sub

  ''' <summary>
  ''' Works like the unfiltered Fill, but strOrderBy is appended verbatim after ORDER BY, so it must
  ''' be a valid SQL sort list such as "[PONumber] DESC, [ID]". An empty string leaves a bare ORDER
  ''' BY that the server rejects, and that error reaches the caller as an ApplicationException.
  ''' </summary>
  Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String)

    Try

      ' This is a variable rather than a Const because the text includes the runtime value of
      ' strOrderBy.
      Dim strSQL As String _
        = "SELECT " _
        & "[ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], " _
        & "[FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], " _
        & "[Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], " _
        & "[MasterPOID], [SyncGuid] " _
        & "FROM [WorksheetHeader_PurchaseOrder] " _
        & "ORDER BY " & strOrderBy

      ' The connection handling matches the unfiltered Fill: it is opened here, closed on success
      ' and disposed in every case.
      Using scConnection As New SqlConnection(g_strConnectionString)

        scConnection.Open()

        Using scCommand As New SqlCommand(strSQL, scConnection)

          Using sdaAdapter As New SqlDataAdapter(scCommand)
            sdaAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")
          End Using
        End Using

        scConnection.Close()
      End Using

    Catch ex As ThreadAbortException

      'Re-throw "ThreadAbortException" here otherwise the Dynamic Help function throws a "Invalid SQL" exception
      'e.g. When executing: clsDbWorksheetHeader_PurchaseOrder.Fill
      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table " _
       & """WorksheetHeader_PurchaseOrder""" & ": " & ex.Message, ex)

    End Try
  End Sub

  Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams As SqlParameter())

    Try

      Dim strSQL As String

      ' Each entry holds one "[Column] = @Column" condition, and the entries are joined in the
      ' order the parameters were passed.
      Dim alFields As New List(Of String)

      strSQL = "SELECT " _
        & "[ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], " _
        & "[FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], " _
        & "[Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], " _
        & "[MasterPOID], [SyncGuid] " _
        & "FROM [WorksheetHeader_PurchaseOrder]"

      ' The loop only builds SQL text and checks names. No connection is opened until every
      ' parameter has passed the check.
      For Each spParameter As SqlParameter In aspParams

        ' A name without "@" would produce something like "[SupplierID] = SupplierID", which
        ' compares the column with itself instead of with the value. Because this throw happens
        ' inside the Try, the caller receives it wrapped in the general ApplicationException
        ' below, not on its own.
        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If

        ' Trim removes "@" from both ends, so "@ID" becomes the column "ID". The brackets allow
        ' column names that are reserved words, such as [To].
        alFields.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
      Next

      ' Strings.Join places " AND " only between items. One parameter gives a single condition
      ' with no AND, and zero parameters skip the WHERE clause entirely.
      If alFields.Count > 0 Then
        strSQL &= " WHERE " & Join(alFields.ToArray, " AND ")
      End If

      Using scConnection As New SqlConnection(g_strConnectionString)

        scConnection.Open()

        Using scCommand As New SqlCommand(strSQL, scConnection)

          ' The same SqlParameter instances the caller passed are attached to the command, so
          ' their names must match the placeholders built above exactly. An SqlParameter can
          ' belong to only one SqlParameterCollection at a time.
          scCommand.Parameters.AddRange(aspParams)

          Using sdaAdapter As New SqlDataAdapter(scCommand)
            ' Fill runs the parameterised query. Parameter values are sent separately and never
            ' become part of the SQL text.
            sdaAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")
          End Using
        End Using

        scConnection.Close()
      End Using

    Catch ex As ThreadAbortException

      'Re-throw "ThreadAbortException" here otherwise the Dynamic Help function throws a "Invalid SQL" exception
      'e.g. When executing: clsDbWorksheetHeader_PurchaseOrder.Fill
      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table " _
       & """WorksheetHeader_PurchaseOrder""" & ": " & ex.Message, ex)

    End Try
  End Sub

  Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, _
   ByVal ParamArray aspParams As SqlParameter())

    Try

      Dim strSQL As String

      Dim alFields As New List(Of String)

      strSQL = "SELECT " _
        & "[ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], " _
        & "[FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], " _
        & "[Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], " _
        & "[MasterPOID], [SyncGuid] " _
        & "FROM [WorksheetHeader_PurchaseOrder]"

      ' The name check and condition building are the same as in the filtered Fill.
      For Each spParameter As SqlParameter In aspParams

        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If

        alFields.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
      Next

      If alFields.Count > 0 Then
        strSQL &= " WHERE " & Join(alFields.ToArray, " AND ")
      End If

      ' ORDER BY is appended after the optional WHERE because SQL requires that order. With no
      ' parameters the text goes straight from the FROM clause to ORDER BY.
      strSQL &= " ORDER BY " & strOrderBy

      Using scConnection As New SqlConnection(g_strConnectionString)

        scConnection.Open()

        Using scCommand As New SqlCommand(strSQL, scConnection)

          ' The parameters are attached after the SQL text is complete. Their names match the
          ' placeholders generated in the loop.
          scCommand.Parameters.AddRange(aspParams)

          Using sdaAdapter As New SqlDataAdapter(scCommand)
            sdaAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")
          End Using
        End Using

        scConnection.Close()
      End Using

    Catch ex As ThreadAbortException

      'Re-throw "ThreadAbortException" here otherwise the Dynamic Help function throws a "Invalid SQL" exception
      'e.g. When executing: clsDbWorksheetHeader_PurchaseOrder.Fill
      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table " _
       & """WorksheetHeader_PurchaseOrder""" & ": " & ex.Message, ex)

    End Try
  End Sub

  Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams As SqlParameter())

    Try

      Dim strSQL As String

      Dim alFields As New List(Of String)

      strSQL = "SELECT " _
        & "[ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], " _
        & "[FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], " _
        & "[Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], " _
        & "[MasterPOID], [SyncGuid] " _
        & "FROM [WorksheetHeader_PurchaseOrder]"

      ' Each parameter is checked for "@" and then given either a LIKE or an equality condition,
      ' depending on the type of its value.
      For Each spParameter As SqlParameter In aspParams

        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If

        ' The test looks at the runtime type of Value, not at the parameter's DbType. A parameter
        ' whose Value is Nothing or DBNull is not a String, so it gets "=". A numeric value set on
        ' a parameter declared as NVarChar also gets "=".
        If TypeOf spParameter.Value Is String Then
          ' LIKE still uses a bound parameter, so "%", "_" and "[" inside the value act as
          ' patterns but are never executed as SQL.
          alFields.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
        Else
          alFields.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
        End If
      Next

      If alFields.Count > 0 Then
        ' Mixed conditions are joined with AND. For example, a string @Remarks and an integer
        ' @SupplierID give "[Remarks] LIKE @Remarks AND [SupplierID] = @SupplierID".
        strSQL &= " WHERE " & Join(alFields.ToArray, " AND ")
      End If

      Using scConnection As New SqlConnection(g_strConnectionString)

        scConnection.Open()

        Using scCommand As New SqlCommand(strSQL, scConnection)

          scCommand.Parameters.AddRange(aspParams)

          Using sdaAdapter As New SqlDataAdapter(scCommand)
            sdaAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")
          End Using
        End Using

        scConnection.Close()
      End Using

    Catch ex As ThreadAbortException

      'Re-throw "ThreadAbortException" here otherwise the Dynamic Help function throws a "Invalid SQL" exception
      'e.g. When executing: clsDbWorksheetHeader_PurchaseOrder.Fill
      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table " _
       & """WorksheetHeader_PurchaseOrder""" & ": " & ex.Message, ex)

    End Try
  End Sub

  ''' <summary>
  ''' Combines FillLike's choice between LIKE and equality with an ORDER BY clause appended after
  ''' the WHERE clause. strOrderBy has the same rules as in FillSort.
  ''' </summary>
  Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, _
   ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter())

    Try

      Dim strSQL As String

      Dim alFields As New List(Of String)

      strSQL = "SELECT " _
        & "[ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], " _
        & "[FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], " _
        & "[Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], " _
        & "[MasterPOID], [SyncGuid] " _
        & "FROM [WorksheetHeader_PurchaseOrder]"

      For Each spParameter As SqlParameter In aspParams

        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If

        ' As in FillLike, only a String value switches the condition to LIKE.
        If TypeOf spParameter.Value Is String Then
          alFields.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
        Else
          alFields.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
        End If
      Next

      If alFields.Count > 0 Then
        strSQL &= " WHERE " & Join(alFields.ToArray, " AND ")
      End If

      ' ORDER BY comes last, after any WHERE clause, so the generated SQL stays valid with or
      ' without filters.
      strSQL &= " ORDER BY " & strOrderBy

      Using scConnection As New SqlConnection(g_strConnectionString)

        scConnection.Open()

        Using scCommand As New SqlCommand(strSQL, scConnection)

          scCommand.Parameters.AddRange(aspParams)

          Using sdaAdapter As New SqlDataAdapter(scCommand)
            sdaAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")
          End Using
        End Using

        scConnection.Close()
      End Using

    Catch ex As ThreadAbortException

      'Re-throw "ThreadAbortException" here otherwise the Dynamic Help function throws a "Invalid SQL" exception
      'e.g. When executing: clsDbWorksheetHeader_PurchaseOrder.Fill
      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table " _
       & """WorksheetHeader_PurchaseOrder""" & ": " & ex.Message, ex)

    End Try
  End Sub

  ''' <summary>
  ''' Loads the rows whose [ID] equals intID. If no row matches, nothing is added and no exception
  ''' is raised, so callers must check the row count themselves.
  ''' </summary>
  Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal intID As Integer)

    Try

      ' The placeholder @ID is fixed in a Const, so it must match the name passed to AddWithValue
      ' below.
      Const strSQL As String = "SELECT " _
        & "[ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], " _
        & "[FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], " _
        & "[Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], " _
        & "[MasterPOID], [SyncGuid] " _
        & "FROM [WorksheetHeader_PurchaseOrder] " _
        & "WHERE [ID] = @ID"

      Using scConnection As New SqlConnection(g_strConnectionString)

        scConnection.Open()

        Using scCommand As New SqlCommand(strSQL, scConnection)

          ' AddWithValue infers SqlDbType.Int from the Integer argument.
          scCommand.Parameters.AddWithValue("@ID", intID)

          Using sdaAdapter As New SqlDataAdapter(scCommand)
            sdaAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")
          End Using
        End Using

        scConnection.Close()
      End Using

    Catch ex As ThreadAbortException

      'Re-throw "ThreadAbortException" here otherwise the Dynamic Help function throws a "Invalid SQL" exception
      'e.g. When executing: clsDbWorksheetHeader_PurchaseOrder.Fill
      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table " _
       & """WorksheetHeader_PurchaseOrder""" & ": " & ex.Message, ex)

    End Try
  End Sub

  ''' <summary>
  ''' Filters on [ID] like the ID overload of Fill, then appends strOrderBy after the WHERE clause.
  ''' </summary>
  Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal intID As Integer)

    Try

      ' The text cannot be a Const because of strOrderBy, but @ID is still bound as a parameter.
      Dim strSQL As String _
        = "SELECT " _
        & "[ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], " _
        & "[FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], " _
        & "[Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], " _
        & "[MasterPOID], [SyncGuid] " _
        & "FROM [WorksheetHeader_PurchaseOrder] " _
        & "WHERE [ID] = @ID" _
        & " ORDER BY " & strOrderBy

      Using scConnection As New SqlConnection(g_strConnectionString)

        scConnection.Open()

        Using scCommand As New SqlCommand(strSQL, scConnection)

          ' The name "@ID" must match the placeholder in the WHERE clause above.
          scCommand.Parameters.AddWithValue("@ID", intID)

          Using sdaAdapter As New SqlDataAdapter(scCommand)
            sdaAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")
          End Using
        End Using

        scConnection.Close()
      End Using

    Catch ex As ThreadAbortException

      'Re-throw "ThreadAbortException" here otherwise the Dynamic Help function throws a "Invalid SQL" exception
      'e.g. When executing: clsDbWorksheetHeader_PurchaseOrder.Fill
      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table " _
       & """WorksheetHeader_PurchaseOrder""" & ": " & ex.Message, ex)

    End Try
  End Sub

  ''' <summary>
  ''' Runs on a connection the caller owns and may already have open. SqlDataAdapter.Fill opens a
  ''' closed connection for the call and closes it again, but leaves an open one open. No
  ''' SqlTransaction is assigned to the command, so this call fails if the connection has a pending
  ''' local transaction.
  ''' </summary>
  Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection)

    Try

      Const strSQL As String = "SELECT " _
        & "[ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], " _
        & "[FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], " _
        & "[Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], " _
        & "[MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"

      ' Only the command and the adapter are disposed here. The connection passed in is neither
      ' closed nor disposed.
      Using scCommand As New SqlCommand(strSQL, scConnection)

        Using sdaAdapter As New SqlDataAdapter(scCommand)
          sdaAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")
        End Using
      End Using

    Catch ex As ThreadAbortException

      'Re-throw "ThreadAbortException" here otherwise the Dynamic Help function throws a "Invalid SQL" exception
      'e.g. When executing: clsDbWorksheetHeader_PurchaseOrder.Fill
      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table " _
       & """WorksheetHeader_PurchaseOrder""" & ": " & ex.Message, ex)

    End Try
  End Sub

  ''' <summary>
  ''' This is the caller-connection form of FillSort. The SQL text is built the same way, and the
  ''' connection is handled as in the caller-connection Fill.
  ''' </summary>
  Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, _
   ByVal scConnection As SqlConnection)

    Try

      Dim strSQL As String _
        = "SELECT " _
        & "[ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], " _
        & "[FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], " _
        & "[Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], " _
        & "[MasterPOID], [SyncGuid] " _
        & "FROM [WorksheetHeader_PurchaseOrder] " _
        & "ORDER BY " & strOrderBy

      Using scCommand As New SqlCommand(strSQL, scConnection)

        Using sdaAdapter As New SqlDataAdapter(scCommand)
          ' Like every other overload, this fills the single table name, so rows from different
          ' calls end up together in one DataTable.
          sdaAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")
        End Using
      End Using

    Catch ex As ThreadAbortException

      'Re-throw "ThreadAbortException" here otherwise the Dynamic Help function throws a "Invalid SQL" exception
      'e.g. When executing: clsDbWorksheetHeader_PurchaseOrder.Fill
      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table " _
       & """WorksheetHeader_PurchaseOrder""" & ": " & ex.Message, ex)

    End Try
  End Sub

  ''' <summary>
  ''' This is the caller-connection form of the parameter-filtered Fill. It follows the same naming
  ''' rule and builds the same WHERE clause, but never opens or closes the connection itself.
  ''' </summary>
  Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, _
   ByVal ParamArray aspParams As SqlParameter())

    Try

      Dim strSQL As String

      Dim alFields As New List(Of String)

      strSQL = "SELECT " _
        & "[ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], " _
        & "[FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], " _
        & "[Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], " _
        & "[MasterPOID], [SyncGuid] " _
        & "FROM [WorksheetHeader_PurchaseOrder]"

      ' Names are checked before the command is created, so a bad name fails without using the
      ' caller's connection.
      For Each spParameter As SqlParameter In aspParams

        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If

        alFields.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
      Next

      If alFields.Count > 0 Then
        strSQL &= " WHERE " & Join(alFields.ToArray, " AND ")
      End If

      Using scCommand As New SqlCommand(strSQL, scConnection)

        ' The caller's parameter objects are bound to this command, and their values go to the
        ' server with the query.
        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scCommand)
          sdaAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")
        End Using
      End Using

    Catch ex As ThreadAbortException

      'Re-throw "ThreadAbortException" here otherwise the Dynamic Help function throws a "Invalid SQL" exception
      'e.g. When executing: clsDbWorksheetHeader_PurchaseOrder.Fill
      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table " _
       & """WorksheetHeader_PurchaseOrder""" & ": " & ex.Message, ex)

    End Try
  End Sub

  ''' <summary>
  ''' Combines the caller's connection, equality filters and ORDER BY. The SQL is built in the same
  ''' order as the self-connecting FillSort: columns, then WHERE, then ORDER BY.
  ''' </summary>
  Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, _
   ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter())

    Try

      Dim strSQL As String

      Dim alFields As New List(Of String)

      strSQL = "SELECT " _
        & "[ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], " _
        & "[FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], " _
        & "[Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], " _
        & "[MasterPOID], [SyncGuid] " _
        & "FROM [WorksheetHeader_PurchaseOrder]"

      For Each spParameter As SqlParameter In aspParams

        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If

        alFields.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
      Next

      If alFields.Count > 0 Then
        strSQL &= " WHERE " & Join(alFields.ToArray, " AND ")
      End If

      ' This must come after the WHERE clause so the generated SQL stays in valid order.
      strSQL &= " ORDER BY " & strOrderBy

      Using scCommand As New SqlCommand(strSQL, scConnection)

        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scCommand)
          sdaAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")
        End Using
      End Using

    Catch ex As ThreadAbortException

      'Re-throw "ThreadAbortException" here otherwise the Dynamic Help function throws a "Invalid SQL" exception
      'e.g. When executing: clsDbWorksheetHeader_PurchaseOrder.Fill
      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table " _
       & """WorksheetHeader_PurchaseOrder""" & ": " & ex.Message, ex)

    End Try
  End Sub

  ''' <summary>
  ''' This is the caller-connection form of FillLike. String values get LIKE and other values get
  ''' "=", and the connection's state is left to the caller.
  ''' </summary>
  Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, _
   ByVal ParamArray aspParams As SqlParameter())

    Try

      Dim strSQL As String

      Dim alFields As New List(Of String)

      strSQL = "SELECT " _
        & "[ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], " _
        & "[FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], " _
        & "[Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], " _
        & "[MasterPOID], [SyncGuid] " _
        & "FROM [WorksheetHeader_PurchaseOrder]"

      For Each spParameter As SqlParameter In aspParams

        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If

        ' As in the other LIKE overloads, a Nothing or DBNull value is not a String, so that
        ' parameter is compared with "=".
        If TypeOf spParameter.Value Is String Then
          alFields.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
        Else
          alFields.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
        End If
      Next

      If alFields.Count > 0 Then
        strSQL &= " WHERE " & Join(alFields.ToArray, " AND ")
      End If

      Using scCommand As New SqlCommand(strSQL, scConnection)

        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scCommand)
          sdaAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")
        End Using
      End Using

    Catch ex As ThreadAbortException

      'Re-throw "ThreadAbortException" here otherwise the Dynamic Help function throws a "Invalid SQL" exception
      'e.g. When executing: clsDbWorksheetHeader_PurchaseOrder.Fill
      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table " _
       & """WorksheetHeader_PurchaseOrder""" & ": " & ex.Message, ex)

    End Try
  End Sub

  ''' <summary>
  ''' This is the caller-connection form of FillLikeSort. It chooses LIKE or "=" for each parameter,
  ''' appends ORDER BY last, and does not open or close the connection itself.
  ''' </summary>
  Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, _
   ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter())

    Try

      Dim strSQL As String

      Dim alFields As New List(Of String)

      strSQL = "SELECT " _
        & "[ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], " _
        & "[FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], " _
        & "[Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], " _
        & "[MasterPOID], [SyncGuid] " _
        & "FROM [WorksheetHeader_PurchaseOrder]"

      For Each spParameter As SqlParameter In aspParams

        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If

        If TypeOf spParameter.Value Is String Then
          alFields.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
        Else
          alFields.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
        End If
      Next

      If alFields.Count > 0 Then
        strSQL &= " WHERE " & Join(alFields.ToArray, " AND ")
      End If

      ' strOrderBy is inserted as raw SQL text, so it must name existing columns. A misspelt
      ' column surfaces as the wrapped ApplicationException.
      strSQL &= " ORDER BY " & strOrderBy

      Using scCommand As New SqlCommand(strSQL, scConnection)

        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scCommand)
          ' The rows are added to the shared "WorksheetHeader_PurchaseOrder" table in dsDataSet,
          ' under the same append or refresh rule as every other overload.
          sdaAdapter.Fill(dsDataSet, "WorksheetHeader_PurchaseOrder")
        End Using
      End Using

    Catch ex As ThreadAbortException

      'Re-throw "ThreadAbortException" here otherwise the Dynamic Help function throws a "Invalid SQL" exception
      'e.g. When executing: clsDbWorksheetHeader_PurchaseOrder.Fill
      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Fill: Error retrieving data from table " _
       & """WorksheetHeader_PurchaseOrder""" & ": " & ex.Message, ex)

    End Try
  End Sub

#End Region

#End Region

End Class
