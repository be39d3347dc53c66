' Loads rows of the OrderEntry table into a caller's DataSet, always under the table name
' "OrderEntry", through a set of shared overloads that all select the same fixed list of
' twenty-four columns. The overloads differ in three ways: whether they open their own connection
' from g_strConnectionString or run on one the caller passes in; whether rows are filtered by a
' single ID, by one condition per SqlParameter whose name gives the column, or not at all; and
' whether the caller's ORDER BY text is appended. No state is kept between calls. Each call builds
' its SQL string, runs it through a SqlDataAdapter, and disposes the command and the adapter.
' Every failure except a thread abort reaches the caller as an ApplicationException that holds the
' original exception as InnerException.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbOrderEntry

#Region "Fields"


#End Region

#Region "Fill Methods"

   ''' <summary>
   ''' Retrieves data from the "OrderEntry" table
   ''' </summary>
   ''' <param name="dsDataSet">DataSet to fill</param>
   ''' <remarks></remarks>
   Friend Shared Sub FillSort( _
   ByVal dsDataSet As DataSet, _
   ByVal strOrderBy As String)

      ' Loads the whole table with no filter and sorts it by strOrderBy. That text is appended
      ' after ORDER BY exactly as given, so it must be valid T-SQL, such as "[OrderID], [ID]
      ' DESC". An empty string leaves "ORDER BY " with nothing after it, which SQL Server rejects;
      ' that error reaches the caller as the wrapped ApplicationException below.
      Dim strSQL As String

      ' Everything that can fail runs inside this Try: building the SQL, opening the connection
      ' and filling. The caller therefore sees a single exception type, apart from thread aborts.
      Try
         'SELECT column list
         strSQL = "SELECT " & _
                  "[Cost], " & _
                  "[StoreID], " & _
                  "[ID], " & _
                  "[OrderID], " & _
                  "[ItemID], " & _
                  "[FullPrice], " & _
                  "[PriceSource], " & _
                  "[Price], " & _
                  "[QuantityOnOrder], " & _
                  "[SalesRepID], " & _
                  "[Taxable], " & _
                  "[DetailID], " & _
                  "[Description], " & _
                  "[QuantityRTD], " & _
                  "[LastUpdated], " & _
                  "[Comment], " & _
                  "[DBTimeStamp], " & _
                  "[DiscountReasonCodeID], " & _
                  "[ReturnReasonCodeID], " & _
                  "[TaxChangeReasonCodeID], " & _
                  "[TransactionTime], " & _
                  "[IsAddMoney], " & _
                  "[VoucherID], " & _
                  "[SyncGuid] " & _
                  "FROM [OrderEntry] " & _
                  "ORDER BY " & strOrderBy

         'connection
         Using scConnection As New SqlConnection(g_strConnectionString)

            'open connection
            scConnection.Open()
            ' The adapter runs the command and puts the result into the DataSet table
            ' "OrderEntry", creating the table on first use. If that table already exists, rows
            ' are added to it, or merged by primary key where one is defined, instead of replacing
            ' it. A caller that wants only this result must clear the table first.
            Using scCommand As New SqlCommand(strSQL, scConnection)

               'command
               Using sdaAdapter As New SqlDataAdapter(scCommand)


                  'fill table
                  sdaAdapter.Fill(dsDataSet, "OrderEntry")
               End Using
            End Using

            'close connection
            scConnection.Close()

         End Using
      Catch ex As System.Threading.ThreadAbortException
         ' A thread abort is rethrown unchanged, so it never reaches the general handler below and
         ' is never wrapped into an ApplicationException.
         Throw
      Catch ex As Exception
         ' Any other failure, such as an unreachable server, bad SQL or an invalid ORDER BY text,
         ' becomes an ApplicationException. Its message ends with the original message, and the
         ' original is kept as InnerException. The text says "Fill" in every overload of this
         ' class, so the stack trace tells which overload actually failed.
         Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
      End Try

   End Sub

   ''' <summary>
   ''' Retrieves data from the "OrderEntry" table. Provide parameter array for filling filter.
   ''' </summary>
   ''' <param name="dsDataSet">DataSet to fill</param>
   ''' <remarks></remarks>
   Friend Shared Sub Fill( _
   ByVal dsDataSet As DataSet, _
   ParamArray aspParams() As SqlParameter)

      Dim scParameter As SqlParameter
      Dim strSQL As String
      ' Holds one condition text per parameter, such as "[StoreID] = @StoreID". The conditions are
      ' joined with AND after the loop.
      Dim lstrConditions As New List(Of String)

      ' This overload always compares with "=", whatever the type of the value, so a string value
      ' must match the column exactly; FillLike is the variant that uses LIKE for strings.
      Try
         'SELECT column list
         strSQL = "SELECT " & _
                  "[Cost], " & _
                  "[StoreID], " & _
                  "[ID], " & _
                  "[OrderID], " & _
                  "[ItemID], " & _
                  "[FullPrice], " & _
                  "[PriceSource], " & _
                  "[Price], " & _
                  "[QuantityOnOrder], " & _
                  "[SalesRepID], " & _
                  "[Taxable], " & _
                  "[DetailID], " & _
                  "[Description], " & _
                  "[QuantityRTD], " & _
                  "[LastUpdated], " & _
                  "[Comment], " & _
                  "[DBTimeStamp], " & _
                  "[DiscountReasonCodeID], " & _
                  "[ReturnReasonCodeID], " & _
                  "[TaxChangeReasonCodeID], " & _
                  "[TransactionTime], " & _
                  "[IsAddMoney], " & _
                  "[VoucherID], " & _
                  "[SyncGuid] " & _
                  "FROM [OrderEntry]"

         'WHERE clause
         For Each scParameter In aspParams
            ' The parameter name serves twice. It is the SQL placeholder as given, and with the
            ' '@' trimmed off it becomes the bracketed column name. "@StoreID" therefore yields
            ' "[StoreID] = @StoreID". A name that is not an OrderEntry column passes this check
            ' and fails only when SQL Server runs the query.
            If Not scParameter.ParameterName.StartsWith("@") Then
               ' This is thrown inside the Try, so the general handler below wraps it again. The
               ' caller receives an ApplicationException whose message is the retrieval error text
               ' followed by this text, with this exception as InnerException.
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParameter.ParameterName)
            End If
            'use equality (instead of LIKE) since non-string parameters will be provided to this overload
            lstrConditions.Add("[" & scParameter.ParameterName.Trim("@"c) & "] = " & scParameter.ParameterName)
         Next
         ' With an empty parameter array no WHERE is added and the whole table is loaded. With
         ' @StoreID = 1 and @OrderID = 50 the SQL gains " WHERE [StoreID] = @StoreID AND [OrderID]
         ' = @OrderID", so a row must satisfy every condition.
         If lstrConditions.Count > 0 Then
            strSQL &= " WHERE " & Join(lstrConditions.ToArray, " AND ")
         End If

         'connection
         Using scConnection As New SqlConnection(g_strConnectionString)

            'open connection
            scConnection.Open()
            ' The SqlParameter objects that named the columns also supply the values, so the
            ' placeholders in the SQL and the entries in the collection match one to one. A
            ' SqlParameter can belong to only one command's parameter collection, so each call
            ' needs parameter instances that have not been added to another command.
            Using scCommand As New SqlCommand(strSQL, scConnection)

               'parameters
               scCommand.Parameters.AddRange(aspParams)

               'command
               Using sdaAdapter As New SqlDataAdapter(scCommand)


                  'fill table
                  sdaAdapter.Fill(dsDataSet, "OrderEntry")
               End Using
            End Using

            'close connection
            scConnection.Close()

         End Using
      Catch ex As System.Threading.ThreadAbortException
         ' A thread abort passes through unchanged, as in the overloads above.
         Throw
      Catch ex As Exception
         ' Any other failure, including the missing '@' case above, is wrapped with the original
         ' kept as InnerException.
         Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
      End Try

   End Sub

   ''' <summary>
   ''' Retrieves data from the "OrderEntry" table. Provide parameter array for filling filter.
   ''' </summary>
   ''' <param name="dsDataSet">DataSet to fill</param>
   ''' <remarks></remarks>
   Friend Shared Sub FillSort( _
   ByVal dsDataSet As DataSet, _
   ByVal strOrderBy As String, _
   ParamArray aspParams() As SqlParameter)

      Dim scParameter As SqlParameter
      Dim strSQL As String
      ' Builds the same equality filter as Fill with parameters, then appends the caller's sort
      ' text.
      Dim lstrConditions As New List(Of String)

      Try
         'SELECT column list
         strSQL = "SELECT " & _
                  "[Cost], " & _
                  "[StoreID], " & _
                  "[ID], " & _
                  "[OrderID], " & _
                  "[ItemID], " & _
                  "[FullPrice], " & _
                  "[PriceSource], " & _
                  "[Price], " & _
                  "[QuantityOnOrder], " & _
                  "[SalesRepID], " & _
                  "[Taxable], " & _
                  "[DetailID], " & _
                  "[Description], " & _
                  "[QuantityRTD], " & _
                  "[LastUpdated], " & _
                  "[Comment], " & _
                  "[DBTimeStamp], " & _
                  "[DiscountReasonCodeID], " & _
                  "[ReturnReasonCodeID], " & _
                  "[TaxChangeReasonCodeID], " & _
                  "[TransactionTime], " & _
                  "[IsAddMoney], " & _
                  "[VoucherID], " & _
                  "[SyncGuid] " & _
                  "FROM [OrderEntry]"

         'WHERE clause
         For Each scParameter In aspParams
            ' Every name must start with '@', because the trimmed name becomes the column and the
            ' untrimmed name is the placeholder.
            If Not scParameter.ParameterName.StartsWith("@") Then
               ' Thrown inside the Try, so the caller sees it wrapped in the retrieval
               ' ApplicationException.
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParameter.ParameterName)
            End If
            'use equality (instead of LIKE) since non-string parameters will be provided to this overload
            lstrConditions.Add("[" & scParameter.ParameterName.Trim("@"c) & "] = " & scParameter.ParameterName)
         Next
         ' No parameters means no WHERE clause: every row is loaded and then sorted.
         If lstrConditions.Count > 0 Then
            strSQL &= " WHERE " & Join(lstrConditions.ToArray, " AND ")
         End If
         ' ORDER BY must come after the optional WHERE for the statement to be valid. With no
         ' parameters the SQL ends "FROM [OrderEntry] ORDER BY " followed by strOrderBy, which is
         ' inserted as given and so must be valid column syntax.
         strSQL &= " ORDER BY " & strOrderBy

         'connection
         Using scConnection As New SqlConnection(g_strConnectionString)

            'open connection
            scConnection.Open()
            ' The parameters are attached to this command after the SQL text is final. Their names
            ' must match the placeholders that the loop above wrote into that text.
            Using scCommand As New SqlCommand(strSQL, scConnection)

               'parameters
               scCommand.Parameters.AddRange(aspParams)

               'command
               Using sdaAdapter As New SqlDataAdapter(scCommand)


                  'fill table
                  sdaAdapter.Fill(dsDataSet, "OrderEntry")
               End Using
            End Using

            'close connection
            scConnection.Close()

         End Using
      Catch ex As System.Threading.ThreadAbortException
         ' A thread abort is rethrown without wrapping.
         Throw
      Catch ex As Exception
         ' Other errors are wrapped with the original kept as InnerException. A failure caused by
         ' the sort text or by a column name appears here.
         Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
      End Try

   End Sub

   ''' <summary>
   ''' Retrieves data from the "OrderEntry" table. Provide parameter array for filling filter.
   ''' </summary>
   ''' <param name="dsDataSet">DataSet to fill</param>
   ''' <remarks></remarks>
   Friend Shared Sub FillLike( _
   ByVal dsDataSet As DataSet, _
   ParamArray aspParams() As SqlParameter)

      Dim scParameter As SqlParameter
      Dim strSQL As String
      ' Works like Fill with parameters, except that the operator for each condition depends on
      ' the runtime type of the parameter's Value.
      Dim lstrConditions As New List(Of String)

      Try
         'SELECT column list
         strSQL = "SELECT " & _
                  "[Cost], " & _
                  "[StoreID], " & _
                  "[ID], " & _
                  "[OrderID], " & _
                  "[ItemID], " & _
                  "[FullPrice], " & _
                  "[PriceSource], " & _
                  "[Price], " & _
                  "[QuantityOnOrder], " & _
                  "[SalesRepID], " & _
                  "[Taxable], " & _
                  "[DetailID], " & _
                  "[Description], " & _
                  "[QuantityRTD], " & _
                  "[LastUpdated], " & _
                  "[Comment], " & _
                  "[DBTimeStamp], " & _
                  "[DiscountReasonCodeID], " & _
                  "[ReturnReasonCodeID], " & _
                  "[TaxChangeReasonCodeID], " & _
                  "[TransactionTime], " & _
                  "[IsAddMoney], " & _
                  "[VoucherID], " & _
                  "[SyncGuid] " & _
                  "FROM [OrderEntry]"

         'WHERE clause
         For Each scParameter In aspParams
            ' The '@' rule matters here as well: the column name comes from the parameter name
            ' with '@' trimmed.
            If Not scParameter.ParameterName.StartsWith("@") Then
               ' Thrown inside the Try, so it reaches the caller wrapped in the retrieval
               ' ApplicationException.
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParameter.ParameterName)
            End If
            ' The test looks at the Value object, not at the parameter's SqlDbType. The caller
            ' supplies any wildcards. For example, @Description = "%cable%" matches descriptions
            ' that contain "cable", while "cable" without wildcards behaves like an equality test.
            ' Values that are Nothing, DBNull, numbers, dates or Booleans all fall to "=".
            If TypeOf scParameter.Value Is String Then
               'use LIKE if value is string
               lstrConditions.Add("[" & scParameter.ParameterName.Trim("@"c) & "] LIKE " & scParameter.ParameterName)
            Else
               'use equality (instead of LIKE) if not string
               lstrConditions.Add("[" & scParameter.ParameterName.Trim("@"c) & "] = " & scParameter.ParameterName)
            End If
         Next
         ' Mixed conditions are joined with AND. @Description = "A%" with @StoreID = 2 gives "
         ' WHERE [Description] LIKE @Description AND [StoreID] = @StoreID".
         If lstrConditions.Count > 0 Then
            strSQL &= " WHERE " & Join(lstrConditions.ToArray, " AND ")
         End If

         'connection
         Using scConnection As New SqlConnection(g_strConnectionString)

            'open connection
            scConnection.Open()
            ' The parameters go into the command unchanged, so the wildcard characters in string
            ' values reach SQL Server as part of the pattern.
            Using scCommand As New SqlCommand(strSQL, scConnection)

               'parameters
               scCommand.Parameters.AddRange(aspParams)

               'command
               Using sdaAdapter As New SqlDataAdapter(scCommand)


                  'fill table
                  sdaAdapter.Fill(dsDataSet, "OrderEntry")
               End Using
            End Using

            'close connection
            scConnection.Close()

         End Using
      Catch ex As System.Threading.ThreadAbortException
         ' A thread abort is rethrown unchanged.
         Throw
      Catch ex As Exception
         ' Other errors, including a LIKE that compares a string with an incompatible column,
         ' arrive wrapped with the original as InnerException.
         Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
      End Try

   End Sub

   ''' <summary>
   ''' Retrieves data from the "OrderEntry" table. Provide parameter array for filling filter.
   ''' </summary>
   ''' <param name="dsDataSet">DataSet to fill</param>
   ''' <remarks></remarks>
   Friend Shared Sub FillLikeSort( _
   ByVal dsDataSet As DataSet, _
   ByVal strOrderBy As String, _
   ParamArray aspParams() As SqlParameter)

      Dim scParameter As SqlParameter
      Dim strSQL As String
      ' Combines the FillLike filter rules with the caller's sort text.
      Dim lstrConditions As New List(Of String)

      Try
         'SELECT column list
         strSQL = "SELECT " & _
                  "[Cost], " & _
                  "[StoreID], " & _
                  "[ID], " & _
                  "[OrderID], " & _
                  "[ItemID], " & _
                  "[FullPrice], " & _
                  "[PriceSource], " & _
                  "[Price], " & _
                  "[QuantityOnOrder], " & _
                  "[SalesRepID], " & _
                  "[Taxable], " & _
                  "[DetailID], " & _
                  "[Description], " & _
                  "[QuantityRTD], " & _
                  "[LastUpdated], " & _
                  "[Comment], " & _
                  "[DBTimeStamp], " & _
                  "[DiscountReasonCodeID], " & _
                  "[ReturnReasonCodeID], " & _
                  "[TaxChangeReasonCodeID], " & _
                  "[TransactionTime], " & _
                  "[IsAddMoney], " & _
                  "[VoucherID], " & _
                  "[SyncGuid] " & _
                  "FROM [OrderEntry]"

         'WHERE clause
         For Each scParameter In aspParams
            ' A name without '@' is refused before any SQL runs.
            If Not scParameter.ParameterName.StartsWith("@") Then
               ' Thrown inside the Try, so it is wrapped again below.
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParameter.ParameterName)
            End If
            ' The choice between LIKE and "=" is made separately for each parameter from the type
            ' of its Value, so one call can mix pattern and exact conditions.
            If TypeOf scParameter.Value Is String Then
               'use LIKE if value is string
               lstrConditions.Add("[" & scParameter.ParameterName.Trim("@"c) & "] LIKE " & scParameter.ParameterName)
            Else
               'use equality (instead of LIKE) if not string
               lstrConditions.Add("[" & scParameter.ParameterName.Trim("@"c) & "] = " & scParameter.ParameterName)
            End If
         Next
         ' An empty parameter array skips the WHERE, and the sort then applies to the whole table.
         If lstrConditions.Count > 0 Then
            strSQL &= " WHERE " & Join(lstrConditions.ToArray, " AND ")
         End If
         ' The sort text follows the WHERE clause exactly as given. "[TransactionTime] DESC", for
         ' example, puts the newest rows first.
         strSQL &= " ORDER BY " & strOrderBy

         'connection
         Using scConnection As New SqlConnection(g_strConnectionString)

            'open connection
            scConnection.Open()
            ' The command and adapter are disposed at End Using; the connection follows when its
            ' own Using block ends.
            Using scCommand As New SqlCommand(strSQL, scConnection)

               'parameters
               scCommand.Parameters.AddRange(aspParams)

               'command
               Using sdaAdapter As New SqlDataAdapter(scCommand)


                  'fill table
                  sdaAdapter.Fill(dsDataSet, "OrderEntry")
               End Using
            End Using

            'close connection
            scConnection.Close()

         End Using
      Catch ex As System.Threading.ThreadAbortException
         ' A thread abort is rethrown unchanged.
         Throw
      Catch ex As Exception
         ' Other errors are wrapped with the original kept as InnerException.
         Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
      End Try

   End Sub
   ''' <summary>
   ''' Retrieves data from the "OrderEntry" table
   ''' </summary>
   ''' <param name="dsDataSet">DataSet to fill</param>
   ''' <param name="intID">Int32</param>
   ''' <remarks></remarks>
   Friend Shared Sub Fill( _
   ByVal dsDataSet As DataSet, _
   ByVal intID As Int32)

      ' Loads the rows whose [ID] equals intID through the fixed placeholder @ID, so no
      ' parameter-name rules apply. If no row matches, nothing is added to the table.
      Dim strSQL As String

      ' The SQL text is constant apart from the ID value, which travels as a parameter rather than
      ' as text.
      Try
         'SELECT column list
         strSQL = "SELECT " & _
                  "[Cost], " & _
                  "[StoreID], " & _
                  "[ID], " & _
                  "[OrderID], " & _
                  "[ItemID], " & _
                  "[FullPrice], " & _
                  "[PriceSource], " & _
                  "[Price], " & _
                  "[QuantityOnOrder], " & _
                  "[SalesRepID], " & _
                  "[Taxable], " & _
                  "[DetailID], " & _
                  "[Description], " & _
                  "[QuantityRTD], " & _
                  "[LastUpdated], " & _
                  "[Comment], " & _
                  "[DBTimeStamp], " & _
                  "[DiscountReasonCodeID], " & _
                  "[ReturnReasonCodeID], " & _
                  "[TaxChangeReasonCodeID], " & _
                  "[TransactionTime], " & _
                  "[IsAddMoney], " & _
                  "[VoucherID], " & _
                  "[SyncGuid] " & _
                  "FROM [OrderEntry] " & _
                  "WHERE [ID] = @ID"

         'connection
         Using scConnection As New SqlConnection(g_strConnectionString)

            'open connection
            scConnection.Open()
            ' AddWithValue infers SqlDbType.Int from the Int32 argument. The name "@ID" must match
            ' the placeholder in the WHERE text above.
            Using scCommand As New SqlCommand(strSQL, scConnection)

               'parameters
               scCommand.Parameters.AddWithValue("@ID", intID)

               'command
               Using sdaAdapter As New SqlDataAdapter(scCommand)


                  'fill table
                  sdaAdapter.Fill(dsDataSet, "OrderEntry")
               End Using
            End Using

            'close connection
            scConnection.Close()

         End Using
      Catch ex As System.Threading.ThreadAbortException
         ' A thread abort passes through without wrapping.
         Throw
      Catch ex As Exception
         ' Other failures are wrapped with the original kept as InnerException.
         Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
      End Try

   End Sub

   ''' <summary>
   ''' Retrieves data from the "OrderEntry" table
   ''' </summary>
   ''' <param name="dsDataSet">DataSet to fill</param>
   ''' <param name="strOrderBy">String</param>
   ''' <param name="intID">Int32</param>
   ''' <remarks></remarks>
   Friend Shared Sub FillSort( _
   ByVal dsDataSet As DataSet, _
   ByVal strOrderBy As String, _
   ByVal intID As Int32)

      ' Filters on [ID] as the Fill overload above does, then sorts by strOrderBy. The sort
      ' changes the order only when more than one row shares the ID.
      Dim strSQL As String

      ' The WHERE text ends with a space before ORDER BY, so the two clauses do not run together.
      Try
         'SELECT column list
         strSQL = "SELECT " & _
                  "[Cost], " & _
                  "[StoreID], " & _
                  "[ID], " & _
                  "[OrderID], " & _
                  "[ItemID], " & _
                  "[FullPrice], " & _
                  "[PriceSource], " & _
                  "[Price], " & _
                  "[QuantityOnOrder], " & _
                  "[SalesRepID], " & _
                  "[Taxable], " & _
                  "[DetailID], " & _
                  "[Description], " & _
                  "[QuantityRTD], " & _
                  "[LastUpdated], " & _
                  "[Comment], " & _
                  "[DBTimeStamp], " & _
                  "[DiscountReasonCodeID], " & _
                  "[ReturnReasonCodeID], " & _
                  "[TaxChangeReasonCodeID], " & _
                  "[TransactionTime], " & _
                  "[IsAddMoney], " & _
                  "[VoucherID], " & _
                  "[SyncGuid] " & _
                  "FROM [OrderEntry] " & _
                  "WHERE [ID] = @ID " & _
                  "ORDER BY " & strOrderBy

         'connection
         Using scConnection As New SqlConnection(g_strConnectionString)

            'open connection
            scConnection.Open()
            ' The only parameter is @ID; strOrderBy is part of the SQL text, not a parameter.
            Using scCommand As New SqlCommand(strSQL, scConnection)

               'parameters
               scCommand.Parameters.AddWithValue("@ID", intID)

               'command
               Using sdaAdapter As New SqlDataAdapter(scCommand)


                  'fill table
                  sdaAdapter.Fill(dsDataSet, "OrderEntry")
               End Using
            End Using

            'close connection
            scConnection.Close()

         End Using
      Catch ex As System.Threading.ThreadAbortException
         ' A thread abort is rethrown unchanged.
         Throw
      Catch ex As Exception
         ' Other failures are wrapped, and an error in the sort text surfaces here.
         Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
      End Try

   End Sub
   ''' <summary>
   ''' Retrieves data from the "OrderEntry" table
   ''' </summary>
   ''' <param name="dsDataSet">DataSet to fill</param>
   ''' <param name="scConnection">Open SqlConnection</param>
   ''' <remarks></remarks>
   Friend Shared Sub Fill( _
   ByVal dsDataSet As DataSet, _
   ByVal scConnection As SqlConnection)

      ' Runs on the caller's connection. This method does not open, close or dispose that
      ' connection, because the connection sits outside any Using block here, so its lifetime
      ' stays with the caller.
      Dim strSQL As String

      ' SqlDataAdapter.Fill opens a closed connection itself and closes it again afterward, so a
      ' closed connection also works; an open connection is left open.
      Try
         'SELECT column list
         strSQL = "SELECT " & _
                  "[Cost], " & _
                  "[StoreID], " & _
                  "[ID], " & _
                  "[OrderID], " & _
                  "[ItemID], " & _
                  "[FullPrice], " & _
                  "[PriceSource], " & _
                  "[Price], " & _
                  "[QuantityOnOrder], " & _
                  "[SalesRepID], " & _
                  "[Taxable], " & _
                  "[DetailID], " & _
                  "[Description], " & _
                  "[QuantityRTD], " & _
                  "[LastUpdated], " & _
                  "[Comment], " & _
                  "[DBTimeStamp], " & _
                  "[DiscountReasonCodeID], " & _
                  "[ReturnReasonCodeID], " & _
                  "[TaxChangeReasonCodeID], " & _
                  "[TransactionTime], " & _
                  "[IsAddMoney], " & _
                  "[VoucherID], " & _
                  "[SyncGuid] " & _
                  "FROM [OrderEntry]"

         'command
         Using scCommand As New SqlCommand(strSQL, scConnection)


            'command
            Using sdaAdapter As New SqlDataAdapter(scCommand)


               'fill table
               sdaAdapter.Fill(dsDataSet, "OrderEntry")
            End Using
         End Using

      Catch ex As System.Threading.ThreadAbortException
         ' A thread abort is rethrown unchanged.
         Throw
      Catch ex As Exception
         ' Other failures are wrapped. The caller's connection is left in whatever state the
         ' failure left it.
         Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
      End Try

   End Sub

   ''' <summary>
   ''' Retrieves data from the "OrderEntry" table
   ''' </summary>
   ''' <param name="dsDataSet">DataSet to fill</param>
   ''' <param name="strOrderBy">String</param>
   ''' <param name="scConnection">Open SqlConnection</param>
   ''' <remarks></remarks>
   Friend Shared Sub FillSort( _
   ByVal dsDataSet As DataSet, _
   ByVal strOrderBy As String, _
   ByVal scConnection As SqlConnection)

      ' Loads the whole table on the caller's connection and sorts it. strOrderBy is inserted as
      ' given, so an empty value produces invalid SQL.
      Dim strSQL As String

      ' Only the command and adapter are disposed here; the connection stays with the caller.
      Try
         'SELECT column list
         strSQL = "SELECT " & _
                  "[Cost], " & _
                  "[StoreID], " & _
                  "[ID], " & _
                  "[OrderID], " & _
                  "[ItemID], " & _
                  "[FullPrice], " & _
                  "[PriceSource], " & _
                  "[Price], " & _
                  "[QuantityOnOrder], " & _
                  "[SalesRepID], " & _
                  "[Taxable], " & _
                  "[DetailID], " & _
                  "[Description], " & _
                  "[QuantityRTD], " & _
                  "[LastUpdated], " & _
                  "[Comment], " & _
                  "[DBTimeStamp], " & _
                  "[DiscountReasonCodeID], " & _
                  "[ReturnReasonCodeID], " & _
                  "[TaxChangeReasonCodeID], " & _
                  "[TransactionTime], " & _
                  "[IsAddMoney], " & _
                  "[VoucherID], " & _
                  "[SyncGuid] " & _
                  "FROM [OrderEntry] " & _
                  "ORDER BY " & strOrderBy

         'command
         Using scCommand As New SqlCommand(strSQL, scConnection)


            'command
            Using sdaAdapter As New SqlDataAdapter(scCommand)


               'fill table
               sdaAdapter.Fill(dsDataSet, "OrderEntry")
            End Using
         End Using

      Catch ex As System.Threading.ThreadAbortException
         ' A thread abort is rethrown unchanged.
         Throw
      Catch ex As Exception
         ' Other failures are wrapped with the original as InnerException.
         Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
      End Try

   End Sub

   ''' <summary>
   ''' Retrieves data from the "OrderEntry" table. Provide parameter array for filling filter.
   ''' </summary>
   ''' <param name="dsDataSet">DataSet to fill</param>
   ''' <param name="scConnection">Open SqlConnection</param>
   ''' <remarks></remarks>
   Friend Shared Sub Fill( _
   ByVal dsDataSet As DataSet, _
   ByVal scConnection As SqlConnection, _
   ParamArray aspParams() As SqlParameter)

      Dim scParameter As SqlParameter
      Dim strSQL As String
      ' Uses the same name-to-column equality filter as the self-connecting Fill, but runs on the
      ' caller's connection.
      Dim lstrConditions As New List(Of String)

      ' Neither opening nor closing happens here. This lets a caller reuse one connection across
      ' several fills.
      Try
         'SELECT column list
         strSQL = "SELECT " & _
                  "[Cost], " & _
                  "[StoreID], " & _
                  "[ID], " & _
                  "[OrderID], " & _
                  "[ItemID], " & _
                  "[FullPrice], " & _
                  "[PriceSource], " & _
                  "[Price], " & _
                  "[QuantityOnOrder], " & _
                  "[SalesRepID], " & _
                  "[Taxable], " & _
                  "[DetailID], " & _
                  "[Description], " & _
                  "[QuantityRTD], " & _
                  "[LastUpdated], " & _
                  "[Comment], " & _
                  "[DBTimeStamp], " & _
                  "[DiscountReasonCodeID], " & _
                  "[ReturnReasonCodeID], " & _
                  "[TaxChangeReasonCodeID], " & _
                  "[TransactionTime], " & _
                  "[IsAddMoney], " & _
                  "[VoucherID], " & _
                  "[SyncGuid] " & _
                  "FROM [OrderEntry]"

         'WHERE clause
         For Each scParameter In aspParams
            ' Each name needs a leading '@'; the trimmed remainder must be an OrderEntry column.
            If Not scParameter.ParameterName.StartsWith("@") Then
               ' Thrown inside the Try, so the caller receives it wrapped.
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParameter.ParameterName)
            End If
            'use equality (instead of LIKE) since non-string parameters will be provided to this overload
            lstrConditions.Add("[" & scParameter.ParameterName.Trim("@"c) & "] = " & scParameter.ParameterName)
         Next
         ' Without parameters the whole table is loaded. Each parameter adds one equality
         ' condition, ANDed with the others.
         If lstrConditions.Count > 0 Then
            ' Join inserts " AND " only between conditions, so a single parameter gives " WHERE
            ' [X] = @X" with no trailing operator.
            strSQL &= " WHERE " & Join(lstrConditions.ToArray, " AND ")
         End If

         'command
         Using scCommand As New SqlCommand(strSQL, scConnection)

            'parameters
            scCommand.Parameters.AddRange(aspParams)

            'command
            Using sdaAdapter As New SqlDataAdapter(scCommand)


               'fill table
               sdaAdapter.Fill(dsDataSet, "OrderEntry")
            End Using
         End Using

      Catch ex As System.Threading.ThreadAbortException
         ' A thread abort is rethrown unchanged.
         Throw
      Catch ex As Exception
         ' Other failures are wrapped with the original as InnerException.
         Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
      End Try

   End Sub

   ''' <summary>
   ''' Retrieves data from the "OrderEntry" table. Provide parameter array for filling filter.
   ''' </summary>
   ''' <param name="dsDataSet">DataSet to fill</param>
   ''' <param name="strOrderBy">String</param>
   ''' <param name="scConnection">Open SqlConnection</param>
   ''' <remarks></remarks>
   Friend Shared Sub FillSort( _
   ByVal dsDataSet As DataSet, _
   ByVal strOrderBy As String, _
   ByVal scConnection As SqlConnection, _
   ParamArray aspParams() As SqlParameter)

      Dim scParameter As SqlParameter
      Dim strSQL As String
      ' Equality filter on the caller's connection, followed by the caller's sort text.
      Dim lstrConditions As New List(Of String)

      Try
         'SELECT column list
         strSQL = "SELECT " & _
                  "[Cost], " & _
                  "[StoreID], " & _
                  "[ID], " & _
                  "[OrderID], " & _
                  "[ItemID], " & _
                  "[FullPrice], " & _
                  "[PriceSource], " & _
                  "[Price], " & _
                  "[QuantityOnOrder], " & _
                  "[SalesRepID], " & _
                  "[Taxable], " & _
                  "[DetailID], " & _
                  "[Description], " & _
                  "[QuantityRTD], " & _
                  "[LastUpdated], " & _
                  "[Comment], " & _
                  "[DBTimeStamp], " & _
                  "[DiscountReasonCodeID], " & _
                  "[ReturnReasonCodeID], " & _
                  "[TaxChangeReasonCodeID], " & _
                  "[TransactionTime], " & _
                  "[IsAddMoney], " & _
                  "[VoucherID], " & _
                  "[SyncGuid] " & _
                  "FROM [OrderEntry]"

         'WHERE clause
         For Each scParameter In aspParams
            ' The '@' rule applies here too; the column name is derived from the parameter name.
            If Not scParameter.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParameter.ParameterName)
            End If
            'use equality (instead of LIKE) since non-string parameters will be provided to this overload
            lstrConditions.Add("[" & scParameter.ParameterName.Trim("@"c) & "] = " & scParameter.ParameterName)
         Next
         ' An empty parameter array means no WHERE, so the whole table is sorted.
         If lstrConditions.Count > 0 Then
            strSQL &= " WHERE " & Join(lstrConditions.ToArray, " AND ")
         End If
         ' Appended after the optional WHERE so the clause order stays valid. The text must be
         ' valid ORDER BY syntax for OrderEntry columns.
         strSQL &= " ORDER BY " & strOrderBy

         'command
         Using scCommand As New SqlCommand(strSQL, scConnection)

            'parameters
            scCommand.Parameters.AddRange(aspParams)

            'command
            Using sdaAdapter As New SqlDataAdapter(scCommand)


               'fill table
               sdaAdapter.Fill(dsDataSet, "OrderEntry")
            End Using
         End Using

      Catch ex As System.Threading.ThreadAbortException
         ' A thread abort is rethrown unchanged.
         Throw
      Catch ex As Exception
         ' Other failures are wrapped, and the caller's connection is left open or closed as it
         ' was.
         Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
      End Try

   End Sub

   ''' <summary>
   ''' Retrieves data from the "OrderEntry" table. Provide parameter array for filling filter.
   ''' </summary>
   ''' <param name="dsDataSet">DataSet to fill</param>
   ''' <param name="scConnection">Open SqlConnection</param>
   ''' <remarks></remarks>
   Friend Shared Sub FillLike( _
   ByVal dsDataSet As DataSet, _
   ByVal scConnection As SqlConnection, _
   ParamArray aspParams() As SqlParameter)

      Dim scParameter As SqlParameter
      Dim strSQL As String
      ' LIKE-or-equality filter, run on the caller's connection.
      Dim lstrConditions As New List(Of String)

      Try
         'SELECT column list
         strSQL = "SELECT " & _
                  "[Cost], " & _
                  "[StoreID], " & _
                  "[ID], " & _
                  "[OrderID], " & _
                  "[ItemID], " & _
                  "[FullPrice], " & _
                  "[PriceSource], " & _
                  "[Price], " & _
                  "[QuantityOnOrder], " & _
                  "[SalesRepID], " & _
                  "[Taxable], " & _
                  "[DetailID], " & _
                  "[Description], " & _
                  "[QuantityRTD], " & _
                  "[LastUpdated], " & _
                  "[Comment], " & _
                  "[DBTimeStamp], " & _
                  "[DiscountReasonCodeID], " & _
                  "[ReturnReasonCodeID], " & _
                  "[TaxChangeReasonCodeID], " & _
                  "[TransactionTime], " & _
                  "[IsAddMoney], " & _
                  "[VoucherID], " & _
                  "[SyncGuid] " & _
                  "FROM [OrderEntry]"

         'WHERE clause
         For Each scParameter In aspParams
            ' The name must carry '@' because it is used both as the placeholder and, trimmed, as
            ' the column.
            If Not scParameter.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParameter.ParameterName)
            End If
            ' String values produce LIKE, and the caller's wildcards decide the match. Any other
            ' value type, including DBNull, produces "=".
            If TypeOf scParameter.Value Is String Then
               'use LIKE if value is string
               lstrConditions.Add("[" & scParameter.ParameterName.Trim("@"c) & "] LIKE " & scParameter.ParameterName)
            Else
               'use equality (instead of LIKE) if not string
               lstrConditions.Add("[" & scParameter.ParameterName.Trim("@"c) & "] = " & scParameter.ParameterName)
            End If
         Next
         ' No parameters means no WHERE clause, so every row is loaded.
         If lstrConditions.Count > 0 Then
            strSQL &= " WHERE " & Join(lstrConditions.ToArray, " AND ")
         End If

         'command
         Using scCommand As New SqlCommand(strSQL, scConnection)

            'parameters
            scCommand.Parameters.AddRange(aspParams)

            'command
            Using sdaAdapter As New SqlDataAdapter(scCommand)


               'fill table
               sdaAdapter.Fill(dsDataSet, "OrderEntry")
            End Using
         End Using

      Catch ex As System.Threading.ThreadAbortException
         ' A thread abort is rethrown unchanged.
         Throw
      Catch ex As Exception
         ' Other failures are wrapped with the original as InnerException.
         Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
      End Try

   End Sub

   ''' <summary>
   ''' Retrieves data from the "OrderEntry" table. Provide parameter array for filling filter.
   ''' </summary>
   ''' <param name="dsDataSet">DataSet to fill</param>
   ''' <param name="strOrderBy">String</param>
   ''' <param name="scConnection">Open SqlConnection</param>
   ''' <remarks></remarks>
   Friend Shared Sub FillLikeSort( _
   ByVal dsDataSet As DataSet, _
   ByVal strOrderBy As String, _
   ByVal scConnection As SqlConnection, _
   ParamArray aspParams() As SqlParameter)

      Dim scParameter As SqlParameter
      Dim strSQL As String
      ' The most general overload: the caller supplies the connection, a LIKE-or-equality filter
      ' and a sort.
      Dim lstrConditions As New List(Of String)

      Try
         'SELECT column list
         strSQL = "SELECT " & _
                  "[Cost], " & _
                  "[StoreID], " & _
                  "[ID], " & _
                  "[OrderID], " & _
                  "[ItemID], " & _
                  "[FullPrice], " & _
                  "[PriceSource], " & _
                  "[Price], " & _
                  "[QuantityOnOrder], " & _
                  "[SalesRepID], " & _
                  "[Taxable], " & _
                  "[DetailID], " & _
                  "[Description], " & _
                  "[QuantityRTD], " & _
                  "[LastUpdated], " & _
                  "[Comment], " & _
                  "[DBTimeStamp], " & _
                  "[DiscountReasonCodeID], " & _
                  "[ReturnReasonCodeID], " & _
                  "[TaxChangeReasonCodeID], " & _
                  "[TransactionTime], " & _
                  "[IsAddMoney], " & _
                  "[VoucherID], " & _
                  "[SyncGuid] " & _
                  "FROM [OrderEntry]"

         'WHERE clause
         For Each scParameter In aspParams
            ' Names without '@' are refused before any SQL runs.
            If Not scParameter.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParameter.ParameterName)
            End If
            ' LIKE is used for String values and "=" for everything else, decided parameter by
            ' parameter.
            If TypeOf scParameter.Value Is String Then
               'use LIKE if value is string
               lstrConditions.Add("[" & scParameter.ParameterName.Trim("@"c) & "] LIKE " & scParameter.ParameterName)
            Else
               'use equality (instead of LIKE) if not string
               lstrConditions.Add("[" & scParameter.ParameterName.Trim("@"c) & "] = " & scParameter.ParameterName)
            End If
         Next
         ' Conditions are ANDed, so adding a parameter can only narrow the result.
         If lstrConditions.Count > 0 Then
            strSQL &= " WHERE " & Join(lstrConditions.ToArray, " AND ")
         End If
         ' The sort comes last, after the optional WHERE, exactly as the caller wrote it.
         strSQL &= " ORDER BY " & strOrderBy

         'command
         Using scCommand As New SqlCommand(strSQL, scConnection)

            'parameters
            scCommand.Parameters.AddRange(aspParams)

            'command
            Using sdaAdapter As New SqlDataAdapter(scCommand)


               'fill table
               sdaAdapter.Fill(dsDataSet, "OrderEntry")
            End Using
         End Using

      Catch ex As System.Threading.ThreadAbortException
         ' A thread abort is rethrown unchanged.
         Throw
      Catch ex As Exception
         ' Other failures are wrapped; the caller keeps ownership of the connection either way.
         Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
      End Try

   End Sub
   ''' <summary>
   ''' Retrieves data from the "OrderEntry" table
   ''' </summary>
   ''' <param name="dsDataSet">DataSet to fill</param>
   ''' <param name="scConnection">Open SqlConnection</param>
   ''' <param name="intID">Int32</param>
   ''' <remarks></remarks>
   Friend Shared Sub Fill( _
   ByVal dsDataSet As DataSet, _
   ByVal scConnection As SqlConnection, _
   ByVal intID As Int32)

      ' Loads the rows with the given [ID] on the caller's connection, using the fixed @ID
      ' placeholder.
      Dim strSQL As String

      ' As with the other overloads that take a connection, only the command and adapter are
      ' created and disposed here.
      Try
         'SELECT column list
         strSQL = "SELECT " & _
                  "[Cost], " & _
                  "[StoreID], " & _
                  "[ID], " & _
                  "[OrderID], " & _
                  "[ItemID], " & _
                  "[FullPrice], " & _
                  "[PriceSource], " & _
                  "[Price], " & _
                  "[QuantityOnOrder], " & _
                  "[SalesRepID], " & _
                  "[Taxable], " & _
                  "[DetailID], " & _
                  "[Description], " & _
                  "[QuantityRTD], " & _
                  "[LastUpdated], " & _
                  "[Comment], " & _
                  "[DBTimeStamp], " & _
                  "[DiscountReasonCodeID], " & _
                  "[ReturnReasonCodeID], " & _
                  "[TaxChangeReasonCodeID], " & _
                  "[TransactionTime], " & _
                  "[IsAddMoney], " & _
                  "[VoucherID], " & _
                  "[SyncGuid] " & _
                  "FROM [OrderEntry] " & _
                  "WHERE [ID] = @ID"

         'command
         Using scCommand As New SqlCommand(strSQL, scConnection)

            'parameters
            scCommand.Parameters.AddWithValue("@ID", intID)

            'command
            Using sdaAdapter As New SqlDataAdapter(scCommand)


               'fill table
               sdaAdapter.Fill(dsDataSet, "OrderEntry")
            End Using
         End Using

      Catch ex As System.Threading.ThreadAbortException
         ' A thread abort is rethrown unchanged.
         Throw
      Catch ex As Exception
         ' Other failures are wrapped with the original kept as InnerException.
         Throw New ApplicationException("clsDbOrderEntry.Fill: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
      End Try

   End Sub

#End Region

End Class
