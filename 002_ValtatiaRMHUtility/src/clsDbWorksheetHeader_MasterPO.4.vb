Option Strict On
Option Explicit On
Imports System.Text.RegularExpressions
Partial Friend NotInheritable Class clsDbWorksheetHeader_MasterPO

    ''' <summary>
    ''' Checks that a sort expression holds only column names, commas and sort directions.
    ''' </summary>
    Private Shared Function IsSafeOrderBy(ByVal strOrderBy As String) As Boolean
        ' Nothing fails the AndAlso test before the regex runs. An empty or all-blank string fails
        ' because each item needs at least one name character. So every Sort method rejects both.
        ' Each comma-separated item is one run of letters, digits, underscores, dots or square
        ' brackets, optionally followed by ASC or DESC in any letter case. "MasterPO DESC, [ID]"
        ' passes. "MasterPO DESC ID" fails, and so does anything holding a semicolon, quote,
        ' parenthesis, dash or second word. Names are not checked against the table, so an unknown
        ' column passes here and only fails when SQL Server runs the query.
        Return strOrderBy IsNot Nothing AndAlso _
            Regex.IsMatch(strOrderBy, "^\s*[\w\.\[\]]+(\s+(ASC|DESC))?(\s*,\s*[\w\.\[\]]+(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase)
    End Function

#Region " Table Adapter - (Data_Set)"

    ''' <summary>
    ''' Get a clsDtWorksheetHeader_MasterPO built from the table "WorksheetHeader_MasterPO"
    ''' using a reader and strong-typed return type.
    ''' </summary>
    ''' <returns>clsDtWorksheetHeader_MasterPO populated from table "WorksheetHeader_MasterPO"</returns>
    ''' <param name="scConnection">An open SqlConnection used to read
    ''' from table "WorksheetHeader_MasterPO"</param>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDtWorksheetHeader_MasterPO
        ' Init data structures
        Dim dtWorksheetHeader_MasterPO As clsDtWorksheetHeader_MasterPO
        ' The ThreadAbortException catch must stay ahead of the general Exception catch, or an
        ' abort would be wrapped like any other error. Every other failure is rethrown wrapped, so
        ' the Return is reached only after Fill completed.
        Try
            With scConnection
                ' SQL statement to select from table
                Dim strSql As String = "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] FROM [WorksheetHeader_MasterPO]"
                ' The command and adapter are disposed when each Using block ends, even when Fill
                ' throws. The connection is not disposed, because the caller owns it.
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' A new table is created on every call, so it only ever holds rows from
                        ' this query.
                        dtWorksheetHeader_MasterPO = New clsDtWorksheetHeader_MasterPO()
                        ' Fill opens the connection itself if it is closed and closes it again
                        ' afterward. An already open connection is left open. A query with no
                        ' matching rows yields an empty table, never Nothing.
                        sdaDataAdapter.Fill(dtWorksheetHeader_MasterPO)
                    End Using
                End Using
            End With
        Catch exThread As Threading.ThreadAbortException
            ' Assume the system is shutting down or user invoked an "exit" and don't log
            Throw
        Catch exApp As Exception
            ' The original exception is kept as InnerException, so a SqlException from the server
            ' stays reachable there. Only its message is copied into the new text.
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataTable: Error retrieving data from table """ & _
                                           "WorksheetHeader_MasterPO" & _
                                           """: " & exApp.Message, exApp)
        End Try

        ' Return populated collection
        Return dtWorksheetHeader_MasterPO
    End Function '' GetDataTable

    ''' <summary>
    ''' Same read as the unfiltered GetDataTable, with strOrderBy used as the ORDER BY clause.
    ''' Nothing, empty text or anything IsSafeOrderBy rejects ends in an ApplicationException.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
    ByVal scConnection As SqlClient.SqlConnection) As clsDtWorksheetHeader_MasterPO
        ' Init data structures
        Dim dtWorksheetHeader_MasterPO As clsDtWorksheetHeader_MasterPO
        Try
            With scConnection
                ' This ArgumentException is raised inside the Try. The general catch below wraps
                ' it, so the caller receives an ApplicationException with this one as
                ' InnerException.
                If Not IsSafeOrderBy(strOrderBy) Then
                    Throw New ArgumentException("Invalid sort order: " & strOrderBy)
                End If
                ' SQL statement to select from table
                Dim strSql As String = "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] FROM [WorksheetHeader_MasterPO] ORDER BY " & strOrderBy
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    Using adaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        dtWorksheetHeader_MasterPO = New clsDtWorksheetHeader_MasterPO()
                        adaDataAdapter.Fill(dtWorksheetHeader_MasterPO)
                    End Using
                End Using
            End With
        Catch exThread As Threading.ThreadAbortException
            ' Assume the system is shutting down or user invoked an "exit" and don't log
            Throw
        Catch exApp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataTable: Error retrieving data from table """ & _
                                           "WorksheetHeader_MasterPO" & _
                                           """: " & exApp.Message, exApp)
        End Try

        ' Return populated collection
        Return dtWorksheetHeader_MasterPO
    End Function '' GetDataTableSort

    ''' <summary>
    ''' Get a clsDtWorksheetHeader_MasterPO built from the table "WorksheetHeader_MasterPO"
    ''' using a parameterized reader
    ''' and strong-typed return type.
    ''' </summary>
    ''' <returns>clsDtWorksheetHeader_MasterPO populated from "WorksheetHeader_MasterPO"</returns>
    ''' <param name="scConnection">An open SqlConnection used to query
    ''' the table "WorksheetHeader_MasterPO"</param>
    ''' <param name="aspParams">Any parameters needed to select from the table.
    ''' Parameters are inserted in the WHERE clause, in the order supplied.</param>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
                                        ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                                        As clsDtWorksheetHeader_MasterPO
        Dim dtWorksheetHeader_MasterPO As clsDtWorksheetHeader_MasterPO
        Try
            With scConnection
                ' Used to build strWhere statement if there are Params
                Dim lstWhere As New List(Of String)
                Dim strSql As String = "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] FROM [WorksheetHeader_MasterPO]"
                ' Loop thru the parameters and construct the WHERE clause.
                ' ASSUMPTION: Assumes that the order matches the fields in
                ' the WHERE clause (all of the fields are AND'ed together
                ' ASSUMPTION: Assume that the caller included the "@" in the parameter name
                For Each spParam As SqlClient.SqlParameter In aspParams
                    ' Add a check to catch parameters missing the leading "@"
                    If Not (spParam.ParameterName.StartsWith("@")) Then
                        ' The column name is taken from the parameter name, so each parameter must
                        ' be named "@" plus a column of the table. Trim strips every "@" at either
                        ' end, so "@@ID" also becomes [ID]. This exception is also wrapped by the
                        ' general catch below.
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                                                       & spParam.ParameterName)
                    End If
                    ' Add this parameter to the WHERE clause
                    ' Note: ASSUME the user put the "@" in the param name
                    lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                                 "] = " & spParam.ParameterName)
                Next
                ' Add a WHERE clause if there are any params. Assumes that all params
                ' are to be AND'ed together
                If lstWhere.Count > 0 Then
                    ' Parameters @ID and @MasterPO give " WHERE [ID] = @ID AND [MasterPO] =
                    ' @MasterPO". With no parameters the WHERE clause is left out and every row
                    ' comes back.
                    strSql = strSql & " WHERE " & Join(lstWhere.ToArray, " AND ")
                End If
                ' Get the data
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' A SqlParameter already held by another command's parameter collection is
                    ' rejected here. Each call therefore needs parameter objects that are not
                    ' attached to any other command. A parameter whose Value is Nothing is not
                    ' sent, and the server reports it as not supplied.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        dtWorksheetHeader_MasterPO = New clsDtWorksheetHeader_MasterPO()
                        sdaDataAdapter.Fill(dtWorksheetHeader_MasterPO)
                    End Using
                End Using
            End With
        Catch exThread As Threading.ThreadAbortException
            ' Assume the system is shutting down or user invoked an "exit" and don't log
            Throw
        Catch exApp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataTable: Error retrieving data from table """ & _
                           "WorksheetHeader_MasterPO" & _
                           """: " & exApp.Message, exApp)
        End Try
        ' Return populated collection
        Return dtWorksheetHeader_MasterPO
    End Function '' GetDataTable

    ''' <summary>
    ''' Exact-match filter of the parameterized GetDataTable plus a sort. Rows are filtered by every
    ''' parameter first and then sorted by strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
    As clsDtWorksheetHeader_MasterPO
        Dim dtWorksheetHeader_MasterPO As clsDtWorksheetHeader_MasterPO
        Try
            With scConnection
                ' Used to build strWhere statement if there are Params
                Dim lstWhere As New List(Of String)
                Dim strSql As String = "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] FROM [WorksheetHeader_MasterPO]"
                ' Loop thru the parameters and construct the WHERE clause.
                ' ASSUMPTION: Assumes that the order matches the fields in
                ' the WHERE clause (all of the fields are AND'ed together
                ' ASSUMPTION: Assume that the caller included the "@" in the parameter name
                For Each spParam As SqlClient.SqlParameter In aspParams
                    ' Add a check to catch parameters missing the leading "@"
                    If Not (spParam.ParameterName.StartsWith("@")) Then
                        ' A name such as "ID" without "@" stops here before any SQL is built.
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                                                       & spParam.ParameterName)
                    End If
                    ' Add this parameter to the WHERE clause
                    ' Note: ASSUME the user put the "@" in the param name
                    lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                                 "] = " & spParam.ParameterName)
                Next
                ' Add a WHERE clause if there are any params. Assumes that all params
                ' are to be AND'ed together
                If lstWhere.Count > 0 Then
                    ' Example: " WHERE [ID] = @ID ORDER BY MasterPO DESC" once the sort is
                    ' appended below.
                    strSql = strSql & " WHERE " & Join(lstWhere.ToArray, " AND ")
                End If
                ' The sort check runs after the WHERE loop, so a badly named parameter is reported
                ' before a bad sort expression.
                If Not IsSafeOrderBy(strOrderBy) Then
                    Throw New ArgumentException("Invalid sort order: " & strOrderBy)
                End If
                ' ORDER BY has to follow the WHERE clause in the statement, so it is appended only
                ' after the filter is in place.
                strSql = strSql & " ORDER BY " & strOrderBy
                ' Get the data
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' The same SqlParameter objects cannot be added to another command while they
                    ' still belong to this one.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        dtWorksheetHeader_MasterPO = New clsDtWorksheetHeader_MasterPO()
                        sdaDataAdapter.Fill(dtWorksheetHeader_MasterPO)
                    End Using
                End Using
            End With
        Catch exThread As Threading.ThreadAbortException
            ' Assume the system is shutting down or user invoked an "exit" and don't log
            Throw
        Catch exApp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataTable: Error retrieving data from table """ & _
                           "WorksheetHeader_MasterPO" & _
                           """: " & exApp.Message, exApp)
        End Try
        ' Return populated collection
        Return dtWorksheetHeader_MasterPO
    End Function '' GetDataTableSort

    ''' <summary>
    ''' Get a clsDtWorksheetHeader_MasterPO built from the table "WorksheetHeader_MasterPO"
    ''' using a parameterized reader
    ''' and strong-typed return type. The where clause will use LIKE
    ''' for string type parameters and = for non-string type parameters
    ''' </summary>
    ''' <returns>clsDtWorksheetHeader_MasterPO populated from "WorksheetHeader_MasterPO"</returns>
    ''' <param name="scConnection">An open SqlConnection used to query
    ''' the table "WorksheetHeader_MasterPO"</param>
    ''' <param name="aspParams">Any parameters needed to select from the table.
    ''' Parameters are inserted in the WHERE clause, in the order supplied.</param>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
        As clsDtWorksheetHeader_MasterPO

        ' Init data structures
        Dim dtWorksheetHeader_MasterPO As clsDtWorksheetHeader_MasterPO

        Try
            With scConnection

                ' Used to build strWhere statement if there are Params
                Dim lstWhere As New List(Of String)
                Dim strSql As String = "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] FROM [WorksheetHeader_MasterPO]"

                ' Loop thru the parameters and construct the WHERE clause.
                ' ASSUMPTION: Assumes that the order matches the fields in
                ' the WHERE clause (all of the fields are AND'ed together
                ' ASSUMPTION: Assume that the caller included the "@" in the parameter name
                For Each spParam As SqlClient.SqlParameter In aspParams
                    ' Add a check to catch parameters missing the leading "@"
                    If Not (spParam.ParameterName.StartsWith("@")) Then
                        ' Checked before the value test below, so a misnamed parameter fails
                        ' whatever its value type.
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                    End If
                    ' Make a search with LIKE for columns with String values and equals for all others
                    If TypeOf spParam.Value Is String Then
                        ' A string value is compared with LIKE, so the caller supplies any
                        ' wildcards. "PO12%" finds every MasterPO starting with PO12. A value
                        ' without % or _ behaves as an exact match. %, _ and [ inside the value
                        ' are always read as pattern characters.
                        lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                                                      "] LIKE " & spParam.ParameterName)
                    Else
                        ' Every non-string value, including DBNull, uses "=". With the default
                        ' ANSI_NULLS setting, a DBNull value never matches a NULL column, so such
                        ' a filter returns no rows.
                        lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                                                "] = " & spParam.ParameterName)
                    End If
                Next

                ' Add a WHERE clause if there are any params. Assumes that all params
                ' are to be AND'ed together
                If lstWhere.Count > 0 Then
                    ' Conditions are AND'ed, so each extra parameter can only narrow the result.
                    strSql = strSql & " WHERE " & Join(lstWhere.ToArray, " AND ")
                End If

                ' Get the data
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        dtWorksheetHeader_MasterPO = New clsDtWorksheetHeader_MasterPO()
                        sdaDataAdapter.Fill(dtWorksheetHeader_MasterPO)
                    End Using
                End Using
            End With
        Catch exThread As Threading.ThreadAbortException
            ' Assume the system is shutting down or user invoked an "exit" and don't log
            Throw
        Catch exApp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataTable: Error retrieving data from table """ & _
                           "WorksheetHeader_MasterPO" & _
                           """: " & exApp.Message, exApp)
        End Try

        ' Return populated collection
        Return dtWorksheetHeader_MasterPO

    End Function '' GetDataTableLike

    ''' <summary>
    ''' LIKE filter for string values and "=" for all others, as in GetDataTableLike, followed by
    ''' the sort in strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
    As clsDtWorksheetHeader_MasterPO

        ' Init data structures
        Dim dtWorksheetHeader_MasterPO As clsDtWorksheetHeader_MasterPO

        Try
            With scConnection

                ' Used to build strWhere statement if there are Params
                Dim lstWhere As New List(Of String)
                Dim strSql As String = "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] FROM [WorksheetHeader_MasterPO]"

                ' Loop thru the parameters and construct the WHERE clause.
                ' ASSUMPTION: Assumes that the order matches the fields in
                ' the WHERE clause (all of the fields are AND'ed together
                ' ASSUMPTION: Assume that the caller included the "@" in the parameter name
                For Each spParam As SqlClient.SqlParameter In aspParams
                    ' Add a check to catch parameters missing the leading "@"
                    If Not (spParam.ParameterName.StartsWith("@")) Then
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                    End If
                    ' Make a search with LIKE for columns with String values and equals for all others
                    If TypeOf spParam.Value Is String Then
                        ' A LIKE pattern without % matches whole values only, so "PO12" does not
                        ' find "PO123".
                        lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                                                      "] LIKE " & spParam.ParameterName)
                    Else
                        ' A DBNull value here gives no rows under the default ANSI_NULLS setting.
                        lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                                                "] = " & spParam.ParameterName)
                    End If
                Next

                ' Add a WHERE clause if there are any params. Assumes that all params
                ' are to be AND'ed together
                If lstWhere.Count > 0 Then
                    strSql = strSql & " WHERE " & Join(lstWhere.ToArray, " AND ")
                End If
                ' The sort check follows the WHERE loop, so a misnamed parameter is reported
                ' first.
                If Not IsSafeOrderBy(strOrderBy) Then
                    Throw New ArgumentException("Invalid sort order: " & strOrderBy)
                End If
                ' Appended after the WHERE clause, as SQL requires.
                strSql = strSql & " ORDER BY " & strOrderBy
                ' Get the data
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' Parameter objects must not already belong to another command's collection.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        dtWorksheetHeader_MasterPO = New clsDtWorksheetHeader_MasterPO()
                        ' No matches yields an empty table, not Nothing.
                        sdaDataAdapter.Fill(dtWorksheetHeader_MasterPO)
                    End Using
                End Using
            End With
        Catch exThread As Threading.ThreadAbortException
            ' Assume the system is shutting down or user invoked an "exit" and don't log
            Throw
        Catch exApp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataTable: Error retrieving data from table """ & _
                           "WorksheetHeader_MasterPO" & _
                           """: " & exApp.Message, exApp)
        End Try

        ' Return populated collection
        Return dtWorksheetHeader_MasterPO

    End Function '' GetDataTableLikeSort

    ''' <summary>
    ''' Get a clsDtWorksheetHeader_MasterPO built from the table "WorksheetHeader_MasterPO"
    ''' using a parameterized reader and strong-typed return type.
    ''' Adds the ID WHERE clause.
    ''' </summary>
    ''' <returns>clsDtWorksheetHeader_MasterPO populated from "WorksheetHeader_MasterPO"</returns>
    ''' <param name="scConnection">An open SqlConnection used to read
    ''' from table "WorksheetHeader_MasterPO"</param>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
                                        ByVal intID As Integer) As clsDtWorksheetHeader_MasterPO
        ' Init data structures
        Dim dtWorksheetHeader_MasterPO As clsDtWorksheetHeader_MasterPO
        Try
            With scConnection
                ' SQL statement to select from table
                Dim strSql As String = _
                    "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] FROM" & _
                    " [WorksheetHeader_MasterPO] WHERE [ID] = @ID"
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' AddWithValue infers an int parameter from intID. An ID with no row,
                    ' including zero or a negative value, yields an empty table rather than an
                    ' error.
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        dtWorksheetHeader_MasterPO = New clsDtWorksheetHeader_MasterPO()
                        sdaDataAdapter.Fill(dtWorksheetHeader_MasterPO)
                    End Using
                End Using
            End With
        Catch exThread As Threading.ThreadAbortException
            ' Assume the system is shutting down or user invoked an "exit" and don't log
            Throw
        Catch exApp As Exception
            ' Callers see ApplicationException for server errors and for bad input alike, and the
            ' cause is in InnerException.
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataTable: Error retrieving data from table """ & _
                                           "WorksheetHeader_MasterPO" & _
                                           """: " & exApp.Message, exApp)
        End Try

        ' Return populated collection
        Return dtWorksheetHeader_MasterPO
    End Function '' GetDataTable

    ''' <summary>
    ''' Get a clsDtWorksheetHeader_MasterPO built from the table "WorksheetHeader_MasterPO"
    ''' using a parameterized reader and strong-typed return type.
    ''' Adds the ID WHERE clause and a custom sort order
    ''' </summary>
    ''' <returns>clsDtWorksheetHeader_MasterPO populated from "WorksheetHeader_MasterPO"</returns>
    ''' <param name="scConnection">An open SqlConnection used to read
    ''' from table "WorksheetHeader_MasterPO"</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                            ByVal scConnection As SqlClient.SqlConnection, _
                                            ByVal intID As Integer) As clsDtWorksheetHeader_MasterPO
        ' Init data structures
        Dim dtWorksheetHeader_MasterPO As clsDtWorksheetHeader_MasterPO
        Try
            With scConnection
                ' Checked before the statement is built, so a rejected expression never reaches
                ' the server.
                If Not IsSafeOrderBy(strOrderBy) Then
                    Throw New ArgumentException("Invalid sort order: " & strOrderBy)
                End If
                ' SQL statement to select from table
                Dim strSql As String = _
                    "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] FROM" & _
                    " [WorksheetHeader_MasterPO] WHERE [ID] = @ID ORDER BY " & strOrderBy
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' With a single ID the sort only orders rows that share that ID.
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        dtWorksheetHeader_MasterPO = New clsDtWorksheetHeader_MasterPO()
                        sdaDataAdapter.Fill(dtWorksheetHeader_MasterPO)
                    End Using
                End Using
            End With
        Catch exThread As Threading.ThreadAbortException
            ' Assume the system is shutting down or user invoked an "exit" and don't log
            Throw
        Catch exApp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataTable: Error retrieving data from table """ & _
                                           "WorksheetHeader_MasterPO" & _
                                           """: " & exApp.Message, exApp)
        End Try

        ' Return populated collection
        Return dtWorksheetHeader_MasterPO
    End Function '' GetDataTableSort

#End Region

#Region " Dataset Adapter - (Data_Set)"

    ''' <summary>
    ''' Get a clsDsWorksheetHeader_MasterPO built from the table "WorksheetHeader_MasterPO"
    ''' using a reader and strong-typed return type.
    ''' </summary>
    ''' <returns>clsDsWorksheetHeader_MasterPO populated from table "WorksheetHeader_MasterPO"</returns>
    ''' <param name="scConnection">An open SqlConnection used to read
    ''' from table "WorksheetHeader_MasterPO"</param>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsWorksheetHeader_MasterPO
        ' Init data structures
        Dim dsWorksheetHeader_MasterPO As clsDsWorksheetHeader_MasterPO
        Try
            With scConnection
                ' SQL statement to select from table
                Dim strSql As String = "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] FROM [WorksheetHeader_MasterPO]"
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        dsWorksheetHeader_MasterPO = New clsDsWorksheetHeader_MasterPO
                        ' The table name given to Fill must match the typed data set's table name.
                        ' Under the default mapping, a different name makes Fill add a separate
                        ' untyped table and leave the typed one empty.
                        sdaDataAdapter.Fill(dsWorksheetHeader_MasterPO, "WorksheetHeader_MasterPO")
                    End Using
                End Using
            End With
        Catch exThread As Threading.ThreadAbortException
            ' Assume the system is shutting down or user invoked an "exit" and don't log
            Throw
        Catch exApp As Exception
            ' The prefix names GetDataSet, so data set failures can be told apart from table
            ' failures in the message.
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataSet: Error retrieving data from table """ & _
                                           "WorksheetHeader_MasterPO" & _
                                           """: " & exApp.Message, exApp)
        End Try

        ' Return populated collection
        Return dsWorksheetHeader_MasterPO
    End Function '' GetDataSet

    ''' <summary>
    ''' Data set form of GetDataTableSort. The sort expression must pass IsSafeOrderBy or the call
    ''' ends in an ApplicationException.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDsWorksheetHeader_MasterPO
        ' Init data structures
        Dim dsWorksheetHeader_MasterPO As clsDsWorksheetHeader_MasterPO
        Try
            With scConnection
                ' A rejected sort expression is wrapped into an ApplicationException by the
                ' general catch.
                If Not IsSafeOrderBy(strOrderBy) Then
                    Throw New ArgumentException("Invalid sort order: " & strOrderBy)
                End If
                ' SQL statement to select from table
                Dim strSql As String = "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] FROM [WorksheetHeader_MasterPO] ORDER BY " & strOrderBy
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        dsWorksheetHeader_MasterPO = New clsDsWorksheetHeader_MasterPO
                        ' The table name must match the typed set's table so rows land in the
                        ' typed table.
                        sdaDataAdapter.Fill(dsWorksheetHeader_MasterPO, "WorksheetHeader_MasterPO")
                    End Using
                End Using
            End With
        Catch exThread As Threading.ThreadAbortException
            ' Assume the system is shutting down or user invoked an "exit" and don't log
            Throw
        Catch exApp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataSet: Error retrieving data from table """ & _
                                           "WorksheetHeader_MasterPO" & _
                                           """: " & exApp.Message, exApp)
        End Try

        ' Return populated collection
        Return dsWorksheetHeader_MasterPO
    End Function '' GetDataSetSort

    ''' <summary>
    ''' Get a clsDsWorksheetHeader_MasterPO built from the table "WorksheetHeader_MasterPO"
    ''' using a parameterized reader
    ''' and strong-typed return type.
    ''' </summary>
    ''' <returns>clsDsWorksheetHeader_MasterPO populated from "WorksheetHeader_MasterPO"</returns>
    ''' <param name="scConnection">An open SqlConnection used to query
    ''' the table "WorksheetHeader_MasterPO"</param>
    ''' <param name="aspParams">Any parameters needed to select from the table.
    ''' Parameters are inserted in the WHERE clause, in the order supplied.</param>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
                                      ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                                      As clsDsWorksheetHeader_MasterPO
        Dim dsWorksheetHeader_MasterPO As clsDsWorksheetHeader_MasterPO
        Try
            With scConnection
                ' Used to build strWhere statement if there are Params
                Dim lstWhere As New List(Of String)
                Dim strSql As String = "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] FROM [WorksheetHeader_MasterPO]"
                ' Loop thru the parameters and construct the WHERE clause.
                ' ASSUMPTION: Assumes that the order matches the fields in
                ' the WHERE clause (all of the fields are AND'ed together
                ' ASSUMPTION: Assume that the caller included the "@" in the parameter name
                For Each spParam As SqlClient.SqlParameter In aspParams
                    ' Add a check to catch parameters missing the leading "@"
                    If Not (spParam.ParameterName.StartsWith("@")) Then
                        ' Also wrapped by the general catch, so callers see an
                        ' ApplicationException.
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                                                       & spParam.ParameterName)
                    End If
                    ' Add this parameter to the WHERE clause
                    ' Note: ASSUME the user put the "@" in the param name
                    lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                                 "] = " & spParam.ParameterName)
                Next
                ' Add a WHERE clause if there are any params. Assumes that all params
                ' are to be AND'ed together
                If lstWhere.Count > 0 Then
                    ' No parameters leaves the WHERE clause out and returns every row.
                    strSql = strSql & " WHERE " & Join(lstWhere.ToArray, " AND ")
                End If
                ' Get the data
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' Parameter objects must not already be attached to another command.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        dsWorksheetHeader_MasterPO = New clsDsWorksheetHeader_MasterPO
                        ' Same name rule as GetDataSet: a mismatch leaves the typed table empty.
                        sdaDataAdapter.Fill(dsWorksheetHeader_MasterPO, "WorksheetHeader_MasterPO")
                    End Using
                End Using
            End With
        Catch exThread As Threading.ThreadAbortException
            ' Assume the system is shutting down or user invoked an "exit" and don't log
            Throw
        Catch exApp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataSet: Error retrieving data from table """ & _
                           "WorksheetHeader_MasterPO" & _
                           """: " & exApp.Message, exApp)
        End Try
        ' Return populated collection
        Return dsWorksheetHeader_MasterPO
    End Function '' GetDataSet

    ''' <summary>
    ''' Data set form of the exact-match filter with a sort. Each parameter must be "@" plus a
    ''' column name, and every condition is AND'ed together.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
    As clsDsWorksheetHeader_MasterPO
        Dim dsWorksheetHeader_MasterPO As clsDsWorksheetHeader_MasterPO
        Try
            With scConnection
                ' Used to build strWhere statement if there are Params
                Dim lstWhere As New List(Of String)
                Dim strSql As String = "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] FROM [WorksheetHeader_MasterPO]"
                ' Loop thru the parameters and construct the WHERE clause.
                ' ASSUMPTION: Assumes that the order matches the fields in
                ' the WHERE clause (all of the fields are AND'ed together
                ' ASSUMPTION: Assume that the caller included the "@" in the parameter name
                For Each spParam As SqlClient.SqlParameter In aspParams
                    ' Add a check to catch parameters missing the leading "@"
                    If Not (spParam.ParameterName.StartsWith("@")) Then
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                                                       & spParam.ParameterName)
                    End If
                    ' Add this parameter to the WHERE clause
                    ' Note: ASSUME the user put the "@" in the param name
                    lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                                 "] = " & spParam.ParameterName)
                Next
                ' Add a WHERE clause if there are any params. Assumes that all params
                ' are to be AND'ed together
                If lstWhere.Count > 0 Then
                    strSql = strSql & " WHERE " & Join(lstWhere.ToArray, " AND ")
                End If
                ' Runs after the WHERE loop, so parameter-name errors are reported first.
                If Not IsSafeOrderBy(strOrderBy) Then
                    Throw New ArgumentException("Invalid sort order: " & strOrderBy)
                End If
                ' ORDER BY has to come after WHERE.
                strSql = strSql & " ORDER BY " & strOrderBy
                ' Get the data
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        dsWorksheetHeader_MasterPO = New clsDsWorksheetHeader_MasterPO
                        ' A mismatched table name would put the rows into an extra untyped table.
                        sdaDataAdapter.Fill(dsWorksheetHeader_MasterPO, "WorksheetHeader_MasterPO")
                    End Using
                End Using
            End With
        Catch exThread As Threading.ThreadAbortException
            ' Assume the system is shutting down or user invoked an "exit" and don't log
            Throw
        Catch exApp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataSet: Error retrieving data from table """ & _
                           "WorksheetHeader_MasterPO" & _
                           """: " & exApp.Message, exApp)
        End Try
        ' Return populated collection
        Return dsWorksheetHeader_MasterPO
    End Function '' GetDataSetSort

    ''' <summary>
    ''' Get a clsDsWorksheetHeader_MasterPO built from the table "WorksheetHeader_MasterPO"
    ''' using a parameterized reader
    ''' and strong-typed return type. The where clause will use LIKE
    ''' for string type parameters and = for non-string type parameters
    ''' </summary>
    ''' <returns>clsDsWorksheetHeader_MasterPO populated from "WorksheetHeader_MasterPO"</returns>
    ''' <param name="scConnection">An open SqlConnection used to query
    ''' the table "WorksheetHeader_MasterPO"</param>
    ''' <param name="aspParams">Any parameters needed to select from the table.
    ''' Parameters are inserted in the WHERE clause, in the order supplied.</param>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, _
             ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
            As clsDsWorksheetHeader_MasterPO
        Dim dsWorksheetHeader_MasterPO As clsDsWorksheetHeader_MasterPO
        Try
            With scConnection
                ' Used to build strWhere statement if there are Params
                Dim lstWhere As New List(Of String)
                Dim strSql As String = "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] FROM [WorksheetHeader_MasterPO]"
                ' Loop thru the parameters and construct the WHERE clause.
                ' ASSUMPTION: Assumes that the order matches the fields in
                ' the WHERE clause (all of the fields are AND'ed together
                ' ASSUMPTION: Assume that the caller included the "@" in the parameter name
                For Each spParam As SqlClient.SqlParameter In aspParams
                    ' Add a check to catch parameters missing the leading "@"
                    If Not (spParam.ParameterName.StartsWith("@")) Then
                        ' Checked before the value-type test, so every parameter type needs the
                        ' "@".
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                    End If
                    ' Make a search with LIKE for columns with String values and equals for all others
                    If TypeOf spParam.Value Is String Then
                        ' Add this parameter to the WHERE clause
                        ' Note: ASSUME the user put the "@" in the param name
                        lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                                     "] LIKE " & spParam.ParameterName)
                    Else
                        ' DBNull values use "=" and match nothing under the default ANSI_NULLS
                        ' setting.
                        lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                                     "] = " & spParam.ParameterName)
                    End If
                Next

                ' Add a WHERE clause if there are any params. Assumes that all params
                ' are to be AND'ed together
                If lstWhere.Count > 0 Then
                    strSql = strSql & " WHERE " & Join(lstWhere.ToArray, " AND ")
                End If
                ' Get the data
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' Values left as Nothing are not sent, and the server reports them as missing.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        dsWorksheetHeader_MasterPO = New clsDsWorksheetHeader_MasterPO
                        ' Rows go into the typed table only while this name matches it.
                        sdaDataAdapter.Fill(dsWorksheetHeader_MasterPO, "WorksheetHeader_MasterPO")
                    End Using
                End Using
            End With
        Catch exThread As Threading.ThreadAbortException
            ' Assume the system is shutting down or user invoked an "exit" and don't log
            Throw
        Catch exApp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataSet: Error retrieving data from table """ & _
                           "WorksheetHeader_MasterPO" & _
                           """: " & exApp.Message, exApp)
        End Try
        ' Return populated collection
        Return dsWorksheetHeader_MasterPO
    End Function '' GetDataSetLike

    ''' <summary>
    ''' Data set form of GetDataTableLikeSort. Strings use LIKE with caller-supplied wildcards, and
    ''' other values use "=".
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
    As clsDsWorksheetHeader_MasterPO
        Dim dsWorksheetHeader_MasterPO As clsDsWorksheetHeader_MasterPO
        Try
            With scConnection
                ' Used to build strWhere statement if there are Params
                Dim lstWhere As New List(Of String)
                Dim strSql As String = "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] FROM [WorksheetHeader_MasterPO]"
                ' Loop thru the parameters and construct the WHERE clause.
                ' ASSUMPTION: Assumes that the order matches the fields in
                ' the WHERE clause (all of the fields are AND'ed together
                ' ASSUMPTION: Assume that the caller included the "@" in the parameter name
                For Each spParam As SqlClient.SqlParameter In aspParams
                    ' Add a check to catch parameters missing the leading "@"
                    If Not (spParam.ParameterName.StartsWith("@")) Then
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                    End If
                    ' Make a search with LIKE for columns with String values and equals for all others
                    If TypeOf spParam.Value Is String Then
                        ' Add this parameter to the WHERE clause
                        ' Note: ASSUME the user put the "@" in the param name
                        lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                                     "] LIKE " & spParam.ParameterName)
                    Else
                        lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                                     "] = " & spParam.ParameterName)
                    End If
                Next

                ' Add a WHERE clause if there are any params. Assumes that all params
                ' are to be AND'ed together
                If lstWhere.Count > 0 Then
                    strSql = strSql & " WHERE " & Join(lstWhere.ToArray, " AND ")
                End If
                ' Null or empty sort text fails here and ends in an ApplicationException.
                If Not IsSafeOrderBy(strOrderBy) Then
                    Throw New ArgumentException("Invalid sort order: " & strOrderBy)
                End If
                strSql = strSql & " ORDER BY " & strOrderBy
                ' Get the data
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        dsWorksheetHeader_MasterPO = New clsDsWorksheetHeader_MasterPO
                        ' Same table-name rule as the other data set reads.
                        sdaDataAdapter.Fill(dsWorksheetHeader_MasterPO, "WorksheetHeader_MasterPO")
                    End Using
                End Using
            End With
        Catch exThread As Threading.ThreadAbortException
            ' Assume the system is shutting down or user invoked an "exit" and don't log
            Throw
        Catch exApp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataSet: Error retrieving data from table """ & _
                           "WorksheetHeader_MasterPO" & _
                           """: " & exApp.Message, exApp)
        End Try
        ' Return populated collection
        Return dsWorksheetHeader_MasterPO
    End Function '' GetDataSetLikeSort

    ''' <summary>
    ''' Get a clsDsWorksheetHeader_MasterPO built from the table "WorksheetHeader_MasterPO"
    ''' using a parameterized reader and strong-typed return type.
    ''' Adds the ID WHERE clause.
    ''' </summary>
    ''' <returns>clsDsWorksheetHeader_MasterPO populated from "WorksheetHeader_MasterPO"</returns>
    ''' <param name="scConnection">An open SqlConnection used to read
    ''' from table "WorksheetHeader_MasterPO"</param>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
                                      ByVal intID As Integer) As clsDsWorksheetHeader_MasterPO
        ' Init data structures
        Dim dsWorksheetHeader_MasterPO As clsDsWorksheetHeader_MasterPO
        Try
            With scConnection
                ' SQL statement to select from table
                Dim strSql As String = _
                    "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] FROM" & _
                    " [WorksheetHeader_MasterPO] WHERE [ID] = @ID"
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' An ID with no row yields a data set whose table is empty.
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        dsWorksheetHeader_MasterPO = New clsDsWorksheetHeader_MasterPO()
                        ' The table name must match the typed set's table.
                        sdaDataAdapter.Fill(dsWorksheetHeader_MasterPO, "WorksheetHeader_MasterPO")
                    End Using
                End Using
            End With
        Catch exThread As Threading.ThreadAbortException
            ' Assume the system is shutting down or user invoked an "exit" and don't log
            Throw
        Catch exApp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataSet: Error retrieving data from table """ & _
                                           "WorksheetHeader_MasterPO" & _
                                           """: " & exApp.Message, exApp)
        End Try

        ' Return populated collection
        Return dsWorksheetHeader_MasterPO
    End Function '' GetDataSet

    ''' <summary>
    ''' Get a clsDsWorksheetHeader_MasterPO built from the table "WorksheetHeader_MasterPO"
    ''' using a parameterized reader and strong-typed return type.
    ''' Adds the ID WHERE clause and a custom sort order
    ''' </summary>
    ''' <returns>clsDsWorksheetHeader_MasterPO populated from "WorksheetHeader_MasterPO"</returns>
    ''' <param name="scConnection">An open SqlConnection used to read
    ''' from table "WorksheetHeader_MasterPO"</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                          ByVal scConnection As SqlClient.SqlConnection, _
                                          ByVal intID As Integer) As clsDsWorksheetHeader_MasterPO
        ' Init data structures
        Dim dsWorksheetHeader_MasterPO As clsDsWorksheetHeader_MasterPO
        Try
            With scConnection
                ' Checked before the statement is built, so a rejected expression never reaches
                ' the server.
                If Not IsSafeOrderBy(strOrderBy) Then
                    Throw New ArgumentException("Invalid sort order: " & strOrderBy)
                End If
                ' SQL statement to select from table
                Dim strSql As String = _
                    "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] FROM" & _
                    " [WorksheetHeader_MasterPO] WHERE [ID] = @ID ORDER BY " & strOrderBy
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' The sort only orders rows that share this ID.
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        dsWorksheetHeader_MasterPO = New clsDsWorksheetHeader_MasterPO()
                        ' No matching ID leaves the typed table empty rather than raising an
                        ' error.
                        sdaDataAdapter.Fill(dsWorksheetHeader_MasterPO, "WorksheetHeader_MasterPO")
                    End Using
                End Using
            End With
        Catch exThread As Threading.ThreadAbortException
            ' Assume the system is shutting down or user invoked an "exit" and don't log
            Throw
        Catch exApp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.GetDataSet: Error retrieving data from table """ & _
                                           "WorksheetHeader_MasterPO" & _
                                           """: " & exApp.Message, exApp)
        End Try

        ' Return populated collection
        Return dsWorksheetHeader_MasterPO
    End Function '' GetDataSetSort

#End Region

End Class '' clsDbWorksheetHeader_MasterPO
