' Reads rows of the POD_Receipt table into typed DataTable (clsDtPOD_Receipt) and DataSet
' (clsDsPOD_Receipt) objects through SqlDataAdapter, using a connection and optional transaction
' that the caller owns. The overloads differ only in how the WHERE clause is formed: none at all,
' one equality test per SqlParameter built from its name, LIKE tests for string-valued parameters,
' or a single match on ID. The Sort variants append an ORDER BY taken from the caller, after
' checking it against the shared cstrOrderByPattern. Every query selects the same 35 columns in
' the same order. Every failure except ThreadAbortException reaches the caller wrapped in an
' ApplicationException.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPOD_Receipt

#Region "SELECT for fResult.Unowned (Value) keys"
#Region "GetDataTable"

#Region "All Rows"

    ' Returns a "typed" DataTable containing ALL rows and columns of table "POD_Receipt" 
    Friend Shared Function GetDataTable( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction _
      ) As clsDtPOD_Receipt
        ' The SQL build and the fetch are both inside this Try. Any failure therefore reaches the
        ' caller either as the original ThreadAbortException or as an ApplicationException that
        ' holds the real cause in InnerException.
        Try
            ' There is no WHERE or ORDER BY, so every row comes back in whatever order the server
            ' produces. The same column list, in this order, is repeated in each query of this
            ' class, so a schema change must edit every copy alike.
            Dim strSQL As String = "" & _
                "SELECT [ID]" & _
                ", [DBTimeStamp]" & _
                ", [StoreID]" & _
                ", [LinkID]" & _
                ", [DocType]" & _
                ", [DocOption]" & _
                ", [Number]" & _
                ", [Status]" & _
                ", [OrderID]" & _
                ", [OrderNo]" & _
                ", [SupplierID]" & _
                ", [UserID]" & _
                ", [DatePosted]" & _
                ", [OrderDate]" & _
                ", [RequiredDate]" & _
                ", [LocationType]" & _
                ", [LocationID]" & _
                ", [Reference]" & _
                ", [AddrTo]" & _
                ", [ShipTo]" & _
                ", [PurchaserID]" & _
                ", [Requisitioner]" & _
                ", [ShipViaID]" & _
                ", [FOBPoint]" & _
                ", [Freight]" & _
                ", [CurrencyID]" & _
                ", [ExchangeRate]" & _
                ", [InvDiscValue]" & _
                ", [ExternalDocNo]" & _
                ", [SupplierDocNo]" & _
                ", [SupplierDelNo]" & _
                ", [SupplierDelDate]" & _
                ", [PostingComment]" & _
                ", [TotalAmount]" & _
                ", [SyncGuid]" & _
                " FROM [POD_Receipt]"

            ' The command is bound to the caller's connection and transaction. When stTransaction
            ' is Nothing, the command runs without one. The Using blocks dispose the command and
            ' the adapter but leave the connection alone.
            Using cmdSQL As New SqlCommand(strSQL, scConnection, stTransaction)
                Using sdaSQL As New SqlDataAdapter(cmdSQL)
                    Dim dtPOD_Receipt As New clsDtPOD_Receipt
                    ' If the connection is closed, Fill opens it and closes it again afterwards.
                    ' An already open connection is left open. Rows are appended to a new, empty
                    ' typed table, so the result holds only this query's rows.
                    sdaSQL.Fill(dtPOD_Receipt)
                    Return dtPOD_Receipt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A bare Throw passes the abort on with its original stack trace and keeps it out of
            ' the wrapping below.
            Throw
        Catch ex As Exception
            ' The inner message is copied into the text, and the original exception stays
            ' available as InnerException. The prefix reads GetDataTable in every DataTable
            ' overload, so only the stack trace shows which overload failed.
            Throw New ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs the all-rows query with an ORDER BY taken from strOrderBy. That string is spliced into
    ''' the SQL as text, so the pattern check is the only test applied to it before it becomes part
    ''' of the statement.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction _
      ) As clsDtPOD_Receipt
        ' The sort check sits inside this Try, so a rejected expression is caught below. It
        ' reaches the caller as the InnerException of an ApplicationException, not as a bare
        ' ArgumentException.
        Try
            ' Only column names, each optionally followed by ASC or DESC, separated by commas, get
            ' through. So "[DatePosted] DESC, [ID]" passes, while a quote, semicolon, dash or
            ' parenthesis raises ArgumentException before any SQL is built.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
                ' The second argument sets ArgumentException.ParamName to "strOrderBy". This
                ' exception is then wrapped by the Catch at the end of the method.
                Throw New ArgumentException("Invalid sort expression: " & strOrderBy, "strOrderBy")
            End If
            ' Nothing skips the pattern test. An empty or whitespace-only string must still match
            ' the pattern before it reaches this point. A blank value then becomes ORDER BY
            ' (SELECT NULL), which is valid T-SQL but sorts by a constant, so the server still
            ' chooses the row order. By contrast, "[Number] DESC" yields "... FROM [POD_Receipt]
            ' ORDER BY [Number] DESC".
            Dim strSQL As String = "" & _
                "SELECT [ID]" & _
                ", [DBTimeStamp]" & _
                ", [StoreID]" & _
                ", [LinkID]" & _
                ", [DocType]" & _
                ", [DocOption]" & _
                ", [Number]" & _
                ", [Status]" & _
                ", [OrderID]" & _
                ", [OrderNo]" & _
                ", [SupplierID]" & _
                ", [UserID]" & _
                ", [DatePosted]" & _
                ", [OrderDate]" & _
                ", [RequiredDate]" & _
                ", [LocationType]" & _
                ", [LocationID]" & _
                ", [Reference]" & _
                ", [AddrTo]" & _
                ", [ShipTo]" & _
                ", [PurchaserID]" & _
                ", [Requisitioner]" & _
                ", [ShipViaID]" & _
                ", [FOBPoint]" & _
                ", [Freight]" & _
                ", [CurrencyID]" & _
                ", [ExchangeRate]" & _
                ", [InvDiscValue]" & _
                ", [ExternalDocNo]" & _
                ", [SupplierDocNo]" & _
                ", [SupplierDelNo]" & _
                ", [SupplierDelDate]" & _
                ", [PostingComment]" & _
                ", [TotalAmount]" & _
                ", [SyncGuid]" & _
                " FROM [POD_Receipt]" & _
                " ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            ' Execution matches the unsorted overload: the caller's connection and transaction, a
            ' new typed table, and the adapter opening and closing the connection only if it was
            ' closed.
            Using cmdSQL As New SqlCommand(strSQL, scConnection, stTransaction)
                Using sdaSQL As New SqlDataAdapter(cmdSQL)
                    Dim dtPOD_Receipt As New clsDtPOD_Receipt
                    sdaSQL.Fill(dtPOD_Receipt)
                    Return dtPOD_Receipt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' A sort expression rejected by the pattern check ends up here too. It is reported
            ' under the same GetDataTable prefix, with the ArgumentException as InnerException.
            Throw New ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "Filter"

    ' Returns a "typed" DataTable containing selected rows and columns of table "POD_Receipt" 
    ' WHERE 
    ' (This clause should parameterise value/s for whatever database field/s are specified by passed parameter array aspParams)
    Friend Shared Function GetDataTable( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter _
      ) As clsDtPOD_Receipt
        ' The WHERE clause is derived entirely from parameter names. Each SqlParameter name must
        ' be "@" followed by a real POD_Receipt column. A name that matches no column fails on the
        ' server and surfaces through the Catch below.
        Try
            Dim strSQL As String
            ' Holds one "[Column] = @Name" test per parameter, in the order the parameters were
            ' passed. The tests are later joined with AND.
            Dim aslParamTests As New List(Of String)
            ' This is the same column list as the all-rows query, written as a single string.
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"
            For Each paramSQL As SqlParameter In aspParams
                ' A name without a leading "@" is rejected before any SQL is built. Because this
                ' happens inside the Try, the caller receives this ApplicationException nested
                ' inside the outer one.
                If Not paramSQL.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramSQL.ParameterName)
                End If
                ' Trim removes "@" from both ends of the name to get the bracketed column. For
                ' example, "@StoreID" and "@Status" give "[StoreID] = @StoreID" and "[Status] =
                ' @Status". A parameter whose Value is DBNull.Value still gets "=", and under SQL
                ' Server's default ANSI_NULLS setting that test matches no rows.
                aslParamTests.Add("[" & paramSQL.ParameterName.Trim(New Char() {CChar("@")}) & "] = " & paramSQL.ParameterName)
            Next
            ' With an empty ParamArray, no WHERE is added, and the call returns every row, the
            ' same as the all-rows overload.
            If aslParamTests.Count > 0 Then
                ' The two-parameter example becomes "... FROM [POD_Receipt] WHERE [StoreID] =
                ' @StoreID AND [Status] = @Status". A row must satisfy every test.
                strSQL = strSQL & " WHERE " & Join(aslParamTests.ToArray, " AND ")
            End If

            Using cmdSQL As New SqlCommand(strSQL, scConnection, stTransaction)
                ' AddRange attaches the caller's SqlParameter objects to this command. A parameter
                ' already held by another command's collection makes AddRange throw, so each call
                ' needs parameters that are not attached elsewhere.
                cmdSQL.Parameters.AddRange(aspParams)
                Using sdaSQL As New SqlDataAdapter(cmdSQL)
                    Dim dtPOD_Receipt As New clsDtPOD_Receipt
                    ' Only parameter names became part of the SQL text. The values travel
                    ' separately and are bound by the server.
                    sdaSQL.Fill(dtPOD_Receipt)
                    Return dtPOD_Receipt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' This covers missing-"@" names, unknown columns and type mismatches raised while
            ' binding values. All of them share the GetDataTable prefix.
            Throw New ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the WHERE clause exactly as the filter overload does, then adds ORDER BY strOrderBy.
    ''' Unlike the all-rows sort, a blank strOrderBy here leaves out the clause entirely instead of
    ''' using (SELECT NULL).
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter _
      ) As clsDtPOD_Receipt
        Try
            ' The sort check runs before any parameter name is examined. A bad sort expression is
            ' therefore reported even when a parameter name would also have failed.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
                Throw New ArgumentException("Invalid sort expression: " & strOrderBy, "strOrderBy")
            End If
            Dim strSQL As String
            Dim aslParamTests As New List(Of String)
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"
            For Each paramSQL As SqlParameter In aspParams
                If Not paramSQL.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramSQL.ParameterName)
                End If
                ' With "@DocType" and "@SupplierID" and an order of "[DatePosted] DESC", the final
                ' text is "... WHERE [DocType] = @DocType AND [SupplierID] = @SupplierID ORDER BY
                ' [DatePosted] DESC".
                aslParamTests.Add("[" & paramSQL.ParameterName.Trim(New Char() {CChar("@")}) & "] = " & paramSQL.ParameterName)
            Next
            ' With no parameters, the result is all rows, still sorted when strOrderBy is given.
            If aslParamTests.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(aslParamTests.ToArray, " AND ")
            End If
            ' ORDER BY must follow WHERE in T-SQL, so this step has to stay after the WHERE step.
            ' Reversing them would produce a statement the server rejects.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL = strSQL & " ORDER BY " & strOrderBy

            Using cmdSQL As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The parameters are attached after the text is complete. Each name used in a
                ' WHERE test has a matching parameter because both come from the same array.
                cmdSQL.Parameters.AddRange(aspParams)
                Using sdaSQL As New SqlDataAdapter(cmdSQL)
                    Dim dtPOD_Receipt As New clsDtPOD_Receipt
                    sdaSQL.Fill(dtPOD_Receipt)
                    Return dtPOD_Receipt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Sort-check, name-check and server failures are all wrapped here with the
            ' GetDataTable prefix.
            Throw New ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "Filter Like"

    ' Returns a "typed" DataTable containing selected rows and columns of table "POD_Receipt" 
    ' WHERE 
    ' (This clause should parameterise value/s for whatever database field/s are specified by passed parameter array aspParams)
    Friend Shared Function GetDataTableLike( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter _
      ) As clsDtPOD_Receipt
        ' String-valued parameters become LIKE tests, and all others become equality tests. No
        ' wildcards are added, so the caller puts % or _ into the Value itself. For example, a
        ' Value of "PO%" on "@Reference" gives "[Reference] LIKE @Reference" and matches
        ' references that begin with PO. A Value without wildcards behaves like equality, except
        ' that any % or _ inside it still acts as a pattern character.
        Try
            Dim strSQL As String
            Dim aslParamTests As New List(Of String)
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"
            For Each paramSQL As SqlParameter In aspParams
                If Not paramSQL.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramSQL.ParameterName)
                End If
                ' The choice depends on the runtime type of Value, not on SqlDbType. A String
                ' value gets LIKE even if the parameter is declared numeric. An Integer, a date or
                ' DBNull.Value gets "=".
                If TypeOf paramSQL.Value Is String Then
                    aslParamTests.Add("[" & paramSQL.ParameterName.Trim(New Char() {CChar("@")}) & "] LIKE " _
                        & paramSQL.ParameterName)
                Else
                    ' Non-string values go through the same equality test as the plain filter. A
                    ' mixed call such as "@Reference" = "PO%" with "@StoreID" = 3 gives
                    ' "[Reference] LIKE @Reference AND [StoreID] = @StoreID".
                    aslParamTests.Add("[" & paramSQL.ParameterName.Trim(New Char() {CChar("@")}) & "] = " _
                        & paramSQL.ParameterName)
                End If
            Next
            ' With no parameters, there is no WHERE, and every row is returned.
            If aslParamTests.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(aslParamTests.ToArray, " AND ")
            End If

            Using cmdSQL As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Values are bound as parameters, so wildcard characters reach LIKE as data inside
                ' the pattern, not as SQL text.
                cmdSQL.Parameters.AddRange(aspParams)
                Using sdaSQL As New SqlDataAdapter(cmdSQL)
                    Dim dtPOD_Receipt As New clsDtPOD_Receipt
                    sdaSQL.Fill(dtPOD_Receipt)
                    Return dtPOD_Receipt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Like-filter failures also carry the GetDataTable prefix.
            Throw New ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the LIKE/equality choice of GetDataTableLike with the optional ORDER BY of the
    ''' sorted filter. A blank strOrderBy omits the clause.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter _
      ) As clsDtPOD_Receipt
        Try
            ' The check happens before the parameter loop, and a rejection is wrapped by the Catch
            ' at the end.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
                Throw New ArgumentException("Invalid sort expression: " & strOrderBy, "strOrderBy")
            End If
            Dim strSQL As String
            Dim aslParamTests As New List(Of String)
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"
            For Each paramSQL As SqlParameter In aspParams
                If Not paramSQL.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramSQL.ParameterName)
                End If
                ' As in the unsorted version, the runtime type of Value decides between LIKE and
                ' "=".
                If TypeOf paramSQL.Value Is String Then
                    aslParamTests.Add("[" & paramSQL.ParameterName.Trim(New Char() {CChar("@")}) & "] LIKE " _
                        & paramSQL.ParameterName)
                Else
                    aslParamTests.Add("[" & paramSQL.ParameterName.Trim(New Char() {CChar("@")}) & "] = " _
                        & paramSQL.ParameterName)
                End If
            Next
            ' Every test is joined with AND, so a row must satisfy each LIKE and each equality
            ' test.
            If aslParamTests.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(aslParamTests.ToArray, " AND ")
            End If
            ' For example, "[Reference] LIKE @Reference" followed by "[OrderDate] DESC" ends the
            ' statement with "WHERE [Reference] LIKE @Reference ORDER BY [OrderDate] DESC".
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL = strSQL & " ORDER BY " & strOrderBy

            Using cmdSQL As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Every parameter named in a WHERE test comes from this same array, so each
                ' placeholder has a value.
                cmdSQL.Parameters.AddRange(aspParams)
                Using sdaSQL As New SqlDataAdapter(cmdSQL)
                    Dim dtPOD_Receipt As New clsDtPOD_Receipt
                    sdaSQL.Fill(dtPOD_Receipt)
                    Return dtPOD_Receipt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Reported under the GetDataTable prefix like the other DataTable overloads.
            Throw New ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "Mimic KeyedFetch (single column primary key)"

    ' Returns a "typed" DataTable containing selected rows and columns of table "POD_Receipt" 
    ' WHERE [ID] = @ID
    Friend Shared Function GetDataTable( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intID As Integer _
      ) As clsDtPOD_Receipt
        ' Fetches the rows whose ID equals intID. When no row matches, an empty table is returned,
        ' not Nothing or an error.
        Try
            ' Unlike the filter overloads, the WHERE text here is fixed and always present. The
            ' key value arrives only through @ID.
            Dim strSQL As String = "" & _
                "SELECT [ID]" & _
                ", [DBTimeStamp]" & _
                ", [StoreID]" & _
                ", [LinkID]" & _
                ", [DocType]" & _
                ", [DocOption]" & _
                ", [Number]" & _
                ", [Status]" & _
                ", [OrderID]" & _
                ", [OrderNo]" & _
                ", [SupplierID]" & _
                ", [UserID]" & _
                ", [DatePosted]" & _
                ", [OrderDate]" & _
                ", [RequiredDate]" & _
                ", [LocationType]" & _
                ", [LocationID]" & _
                ", [Reference]" & _
                ", [AddrTo]" & _
                ", [ShipTo]" & _
                ", [PurchaserID]" & _
                ", [Requisitioner]" & _
                ", [ShipViaID]" & _
                ", [FOBPoint]" & _
                ", [Freight]" & _
                ", [CurrencyID]" & _
                ", [ExchangeRate]" & _
                ", [InvDiscValue]" & _
                ", [ExternalDocNo]" & _
                ", [SupplierDocNo]" & _
                ", [SupplierDelNo]" & _
                ", [SupplierDelDate]" & _
                ", [PostingComment]" & _
                ", [TotalAmount]" & _
                ", [SyncGuid]" & _
                " FROM [POD_Receipt]" & _
                    " WHERE [ID] = @ID"

            Using cmdSQL As New SqlCommand(strSQL, scConnection, stTransaction)
                ' AddWithValue infers SqlDbType.Int from the Integer argument, so @ID is sent as
                ' an int.
                cmdSQL.Parameters.AddWithValue("@ID", intID)
                Using sdaSQL As New SqlDataAdapter(cmdSQL)
                    Dim dtPOD_Receipt As New clsDtPOD_Receipt
                    sdaSQL.Fill(dtPOD_Receipt)
                    Return dtPOD_Receipt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Failures are reported under the same GetDataTable prefix as the other overloads.
            Throw New ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' The keyed fetch with an ORDER BY. The sort applies only among the rows that match intID.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intID As Integer _
      ) As clsDtPOD_Receipt
        Try
            ' The sort check runs before the SQL is built. A rejected value is wrapped by the
            ' Catch below, so it never reaches the caller as a bare ArgumentException.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
                Throw New ArgumentException("Invalid sort expression: " & strOrderBy, "strOrderBy")
            End If
            ' Nothing or a blank string falls back to ORDER BY (SELECT NULL). An order such as
            ' "[DatePosted]" yields "... WHERE [ID] = @ID ORDER BY [DatePosted]".
            Dim strSQL As String = "" & _
                "SELECT [ID]" & _
                ", [DBTimeStamp]" & _
                ", [StoreID]" & _
                ", [LinkID]" & _
                ", [DocType]" & _
                ", [DocOption]" & _
                ", [Number]" & _
                ", [Status]" & _
                ", [OrderID]" & _
                ", [OrderNo]" & _
                ", [SupplierID]" & _
                ", [UserID]" & _
                ", [DatePosted]" & _
                ", [OrderDate]" & _
                ", [RequiredDate]" & _
                ", [LocationType]" & _
                ", [LocationID]" & _
                ", [Reference]" & _
                ", [AddrTo]" & _
                ", [ShipTo]" & _
                ", [PurchaserID]" & _
                ", [Requisitioner]" & _
                ", [ShipViaID]" & _
                ", [FOBPoint]" & _
                ", [Freight]" & _
                ", [CurrencyID]" & _
                ", [ExchangeRate]" & _
                ", [InvDiscValue]" & _
                ", [ExternalDocNo]" & _
                ", [SupplierDocNo]" & _
                ", [SupplierDelNo]" & _
                ", [SupplierDelDate]" & _
                ", [PostingComment]" & _
                ", [TotalAmount]" & _
                ", [SyncGuid]" & _
                " FROM [POD_Receipt]" & _
                    " WHERE [ID] = @ID" & _
                    " ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            Using cmdSQL As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The key is bound as an int parameter here as well. Only strOrderBy is spliced
                ' into the text.
                cmdSQL.Parameters.AddWithValue("@ID", intID)
                Using sdaSQL As New SqlDataAdapter(cmdSQL)
                    Dim dtPOD_Receipt As New clsDtPOD_Receipt
                    sdaSQL.Fill(dtPOD_Receipt)
                    Return dtPOD_Receipt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Both sort-check and server failures carry the GetDataTable prefix.
            Throw New ApplicationException("clsDbPOD_Receipt.GetDataTable: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
        End Try
    End Function
#End Region

#End Region

#Region "GetDataSet"

#Region "All Rows"

    ' Returns a "typed" DataSet containing ALL rows and columns of table "POD_Receipt" 
    Friend Shared Function GetDataSet( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction _
      ) As clsDsPOD_Receipt
        ' Runs the same all-rows query but returns a typed DataSet. The rows are placed in the
        ' DataSet's POD_Receipt table.
        Try
            Dim strSQL As String = "" & _
                "SELECT [ID]" & _
                ", [DBTimeStamp]" & _
                ", [StoreID]" & _
                ", [LinkID]" & _
                ", [DocType]" & _
                ", [DocOption]" & _
                ", [Number]" & _
                ", [Status]" & _
                ", [OrderID]" & _
                ", [OrderNo]" & _
                ", [SupplierID]" & _
                ", [UserID]" & _
                ", [DatePosted]" & _
                ", [OrderDate]" & _
                ", [RequiredDate]" & _
                ", [LocationType]" & _
                ", [LocationID]" & _
                ", [Reference]" & _
                ", [AddrTo]" & _
                ", [ShipTo]" & _
                ", [PurchaserID]" & _
                ", [Requisitioner]" & _
                ", [ShipViaID]" & _
                ", [FOBPoint]" & _
                ", [Freight]" & _
                ", [CurrencyID]" & _
                ", [ExchangeRate]" & _
                ", [InvDiscValue]" & _
                ", [ExternalDocNo]" & _
                ", [SupplierDocNo]" & _
                ", [SupplierDelNo]" & _
                ", [SupplierDelDate]" & _
                ", [PostingComment]" & _
                ", [TotalAmount]" & _
                ", [SyncGuid]" & _
                " FROM [POD_Receipt]"

            ' The command and adapter are disposed on exit. The connection and transaction remain
            ' the caller's to close or commit.
            Using cmdSQL As New SqlCommand(strSQL, scConnection, stTransaction)
                Using sdaSQL As New SqlDataAdapter(cmdSQL)
                    Dim dsPOD_Receipt As New clsDsPOD_Receipt
                    ' Fill with a table name puts the rows into the DataTable named POD_Receipt
                    ' inside the DataSet. If the DataSet has no table by that name, Fill creates
                    ' one. Callers read the results through that table.
                    sdaSQL.Fill(dsPOD_Receipt, "POD_Receipt")
                    Return dsPOD_Receipt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' DataSet overloads use the GetDataSet prefix. The original exception is kept as
            ' InnerException.
            Throw New ApplicationException("clsDbPOD_Receipt.GetDataSet: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' The DataSet counterpart of the all-rows sort. It uses the same pattern check and the same
    ''' (SELECT NULL) fallback when strOrderBy is Nothing or blank.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction _
      ) As clsDsPOD_Receipt
        Try
            ' A rejected sort expression is wrapped by the Catch below with the GetDataSet prefix.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
                Throw New ArgumentException("Invalid sort expression: " & strOrderBy, "strOrderBy")
            End If
            ' Apart from the ORDER BY suffix, this is the all-rows column list. "[TotalAmount]
            ' DESC", for example, ends the statement with "ORDER BY [TotalAmount] DESC".
            Dim strSQL As String = "" & _
                "SELECT [ID]" & _
                ", [DBTimeStamp]" & _
                ", [StoreID]" & _
                ", [LinkID]" & _
                ", [DocType]" & _
                ", [DocOption]" & _
                ", [Number]" & _
                ", [Status]" & _
                ", [OrderID]" & _
                ", [OrderNo]" & _
                ", [SupplierID]" & _
                ", [UserID]" & _
                ", [DatePosted]" & _
                ", [OrderDate]" & _
                ", [RequiredDate]" & _
                ", [LocationType]" & _
                ", [LocationID]" & _
                ", [Reference]" & _
                ", [AddrTo]" & _
                ", [ShipTo]" & _
                ", [PurchaserID]" & _
                ", [Requisitioner]" & _
                ", [ShipViaID]" & _
                ", [FOBPoint]" & _
                ", [Freight]" & _
                ", [CurrencyID]" & _
                ", [ExchangeRate]" & _
                ", [InvDiscValue]" & _
                ", [ExternalDocNo]" & _
                ", [SupplierDocNo]" & _
                ", [SupplierDelNo]" & _
                ", [SupplierDelDate]" & _
                ", [PostingComment]" & _
                ", [TotalAmount]" & _
                ", [SyncGuid]" & _
                " FROM [POD_Receipt]" & _
                " ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            Using cmdSQL As New SqlCommand(strSQL, scConnection, stTransaction)
                Using sdaSQL As New SqlDataAdapter(cmdSQL)
                    Dim dsPOD_Receipt As New clsDsPOD_Receipt
                    ' The sorted rows land in the POD_Receipt table in the order the server
                    ' returned them.
                    sdaSQL.Fill(dsPOD_Receipt, "POD_Receipt")
                    Return dsPOD_Receipt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Sort-check and server failures are reported with the GetDataSet prefix.
            Throw New ApplicationException("clsDbPOD_Receipt.GetDataSet: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "Filter"

    ' Returns a "typed" DataSet containing selected rows and columns of table "POD_Receipt" 
    ' WHERE 
    ' (This clause should parameterise value/s for whatever database field/s are specified by passed parameter array aspParams)
    Friend Shared Function GetDataSet( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter _
      ) As clsDsPOD_Receipt
        ' The DataSet counterpart of the equality filter. Each "@Name" parameter becomes "[Name] =
        ' @Name", the tests are joined with AND, and an empty ParamArray returns every row.
        Try
            Dim strSQL As String
            Dim aslParamTests As New List(Of String)
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"
            For Each paramSQL As SqlParameter In aspParams
                ' A missing "@" is caught below, so the caller sees it nested inside the
                ' GetDataSet ApplicationException.
                If Not paramSQL.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramSQL.ParameterName)
                End If
                ' For example, "@LocationID" becomes "[LocationID] = @LocationID".
                aslParamTests.Add("[" & paramSQL.ParameterName.Trim(New Char() {CChar("@")}) & "] = " & paramSQL.ParameterName)
            Next
            If aslParamTests.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(aslParamTests.ToArray, " AND ")
            End If

            Using cmdSQL As New SqlCommand(strSQL, scConnection, stTransaction)
                ' A parameter already attached to another command's collection makes AddRange
                ' throw.
                cmdSQL.Parameters.AddRange(aspParams)
                Using sdaSQL As New SqlDataAdapter(cmdSQL)
                    Dim dsPOD_Receipt As New clsDsPOD_Receipt
                    ' The matching rows go into the POD_Receipt table of the new DataSet.
                    sdaSQL.Fill(dsPOD_Receipt, "POD_Receipt")
                    Return dsPOD_Receipt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The GetDataSet prefix covers name, column and binding failures.
            Throw New ApplicationException("clsDbPOD_Receipt.GetDataSet: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the equality filter and then adds the optional ORDER BY. A blank strOrderBy leaves
    ''' the clause out rather than using (SELECT NULL).
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter _
      ) As clsDsPOD_Receipt
        Try
            ' The sort check runs before the parameter names are looked at, and its failure is
            ' wrapped below.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
                Throw New ArgumentException("Invalid sort expression: " & strOrderBy, "strOrderBy")
            End If
            Dim strSQL As String
            Dim aslParamTests As New List(Of String)
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"
            For Each paramSQL As SqlParameter In aspParams
                If Not paramSQL.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramSQL.ParameterName)
                End If
                ' Each test is built from the name alone. The Value is bound later and never
                ' enters the SQL text.
                aslParamTests.Add("[" & paramSQL.ParameterName.Trim(New Char() {CChar("@")}) & "] = " & paramSQL.ParameterName)
            Next
            If aslParamTests.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(aslParamTests.ToArray, " AND ")
            End If
            ' ORDER BY has to follow the WHERE step. For example, "@Status" with "[Number]" gives
            ' "WHERE [Status] = @Status ORDER BY [Number]".
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL = strSQL & " ORDER BY " & strOrderBy

            Using cmdSQL As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSQL.Parameters.AddRange(aspParams)
                Using sdaSQL As New SqlDataAdapter(cmdSQL)
                    Dim dsPOD_Receipt As New clsDsPOD_Receipt
                    sdaSQL.Fill(dsPOD_Receipt, "POD_Receipt")
                    Return dsPOD_Receipt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Failures carry the GetDataSet prefix and keep the original as InnerException.
            Throw New ApplicationException("clsDbPOD_Receipt.GetDataSet: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "Filter Like"

    ' Returns a "typed" DataSet containing selected rows and columns of table "POD_Receipt" 
    ' WHERE 
    ' (This clause should parameterise value/s for whatever database field/s are specified by passed parameter array aspParams)
    Friend Shared Function GetDataSetLike( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter _
      ) As clsDsPOD_Receipt
        ' The DataSet counterpart of GetDataTableLike. String values become LIKE tests that rely
        ' on wildcards the caller supplies, and other values become "=" tests.
        Try
            Dim strSQL As String
            Dim aslParamTests As New List(Of String)
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"
            For Each paramSQL As SqlParameter In aspParams
                If Not paramSQL.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramSQL.ParameterName)
                End If
                ' The runtime type of Value, not SqlDbType, decides between LIKE and "=".
                If TypeOf paramSQL.Value Is String Then
                    aslParamTests.Add("[" & paramSQL.ParameterName.Trim(New Char() {CChar("@")}) & "] LIKE " _
                        & paramSQL.ParameterName)
                Else
                    ' A non-string value, including DBNull.Value, gets an equality test here.
                    aslParamTests.Add("[" & paramSQL.ParameterName.Trim(New Char() {CChar("@")}) & "] = " _
                        & paramSQL.ParameterName)
                End If
            Next
            ' With no parameters, all rows are returned into the DataSet.
            If aslParamTests.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(aslParamTests.ToArray, " AND ")
            End If

            Using cmdSQL As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSQL.Parameters.AddRange(aspParams)
                Using sdaSQL As New SqlDataAdapter(cmdSQL)
                    Dim dsPOD_Receipt As New clsDsPOD_Receipt
                    ' The rows go into the DataSet's POD_Receipt table, which Fill creates if it
                    ' is absent.
                    sdaSQL.Fill(dsPOD_Receipt, "POD_Receipt")
                    Return dsPOD_Receipt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Failures are reported under the GetDataSet prefix, like the other DataSet overloads.
            Throw New ApplicationException("clsDbPOD_Receipt.GetDataSet: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#End Region
#End Region

End Class
