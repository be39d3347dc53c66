' Reads rows of the WorksheetHeader_MasterPO table (ID, MasterPO, DBTimeStamp, SyncGuid) from SQL
' Server, either into a new clsDsWorksheetHeader_MasterPO data set or as a single
' clsDrWorksheetHeader_MasterPO row. The data-set methods open their own connection from
' g_strConnectionString, while the data-row methods run on a connection the caller supplies.
' Filtered variants turn each SqlParameter name into a WHERE condition joined with AND, the Like
' variants match string values with LIKE, and the Sort variants append an ORDER BY clause built
' through CheckOrderBy. Every method rethrows ThreadAbortException unchanged and wraps any other
' error in an ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbWorksheetHeader_MasterPO

#Region " Methods "

#Region " Retrieve DataSet "

	''' <summary>
	''' Returns every row of the table with no filter; there is no ORDER BY, so row order is
	''' whatever the server returns.
	''' </summary>
	Friend Shared Function GetDataSet As clsDsWorksheetHeader_MasterPO

		Try

			' The column list is repeated in every method, so a column added to the table has to
			' be added to each of these query strings before it is read anywhere.
			Dim strSql As String = _
			    "SELECT " & _
			    "[ID], " & _
			    "[MasterPO], " & _
			    "[DBTimeStamp], " & _
			    "[SyncGuid] " & _
			    "FROM [WorksheetHeader_MasterPO]"

			Using cnConnection As New SqlConnection(g_strConnectionString)

				' The connection is opened before Fill so the adapter uses it as is; End Using
				' disposes it even when Fill throws, so the explicit Close further down only runs
				' on success.
				cnConnection.Open

				Using cmCommand As New SqlCommand(strSql, cnConnection)

					Using daDataAdapater As New SqlDataAdapter(cmCommand)
						GetDataSet = New clsDsWorksheetHeader_MasterPO
						' Rows are loaded under the table name WorksheetHeader_MasterPO, the name
						' callers use to reach them in the returned data set.
						daDataAdapater.Fill(GetDataSet, "WorksheetHeader_MasterPO")
					End Using 'daDataAdapater

				End Using 'cmCommand

				cnConnection.Close

			End Using ' cnConnection

		Catch myException As Threading.ThreadAbortException

			' ThreadAbortException is rethrown as is so that an abort is not hidden inside the
			' ApplicationException built below.
			Throw

		Catch myException As Exception

			' Any other failure is rethrown with the method and table name in front of the
			' original message; the original exception stays reachable as InnerException.
			Throw New ApplicationException( _
			    "clsDbWorksheetHeader_MasterPO.GetDataSet: " & _
				"Error retrieving data from table ""WorksheetHeader_MasterPO"": " _
				& myException.Message, myException)

		End Try

	End Function

	''' <summary>
	''' Same query as GetDataSet, with the text that CheckOrderBy returns for strOrderBy
	''' concatenated after ORDER BY.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
	  strOrderBy As String) _
		As clsDsWorksheetHeader_MasterPO

		Try

			Dim strSql As String = _
			    "SELECT " & _
			    "[ID], " & _
			    "[MasterPO], " & _
			    "[DBTimeStamp], " & _
			    "[SyncGuid] " & _
			    "FROM [WorksheetHeader_MasterPO] ORDER BY " & CheckOrderBy(strOrderBy)

			Using cnConnection As New SqlConnection(g_strConnectionString)

				cnConnection.Open

				Using cmCommand As New SqlCommand(strSql, cnConnection)

					Using daDataAdapater As New SqlDataAdapter(cmCommand)
						GetDataSetSort = New clsDsWorksheetHeader_MasterPO
						daDataAdapater.Fill(GetDataSetSort, "WorksheetHeader_MasterPO")
					End Using 'daDataAdapater

				End Using 'cmCommand

				cnConnection.Close

			End Using ' cnConnection

		Catch myException As Threading.ThreadAbortException

			Throw

		Catch myException As Exception

			Throw New ApplicationException( _
				"clsDbWorksheetHeader_MasterPO.GetDataSet: " & _
				"Error retrieving data from table ""WorksheetHeader_MasterPO"": " _
				& myException.Message, myException)

		End Try

	End Function

	''' <summary>
	''' Filters by equality on one column per parameter. Each parameter's name without its '@' is
	''' used as the column name, so names must match table columns. With no parameters there is no
	''' WHERE and every row is returned.
	''' </summary>
	Friend Shared Function GetDataSet( _
	  ParamArray aspParams() As SqlParameter) _
		As clsDsWorksheetHeader_MasterPO

		Try

			Dim lstWhere As New List(Of String)
			Dim strSql As String = _
			    "SELECT " & _
			    "[ID], " & _
			    "[MasterPO], " & _
			    "[DBTimeStamp], " & _
			    "[SyncGuid] " & _
			    "FROM [WorksheetHeader_MasterPO]"

			For Each prmParameter As SqlParameter In aspParams
				' A name without '@' would not match the placeholder written into the SQL, so it
				' is rejected; this ApplicationException is itself caught by the general handler
				' below, so callers receive it wrapped as the InnerException.
				If Not prmParameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " & _
						"Parameter: " & prmParameter.ParameterName)
				End If

				' Example: a parameter named "@MasterPO" yields "[MasterPO] = @MasterPO". Trim
				' strips '@' from both ends of the name, so repeated leading '@' characters are
				' all removed from the column part.
				lstWhere.Add( _
					"[" & prmParameter.ParameterName.Trim(New Char(){"@"c}) & "]" & _
					" = " & prmParameter.ParameterName)
			Next

			' WHERE is only added when at least one condition exists, because an empty WHERE
			' clause would be invalid SQL.
			If lstWhere.Count > 0 Then
				' Example with @ID and @MasterPO: the SQL ends in " WHERE [ID] = @ID AND
				' [MasterPO] = @MasterPO", conditions following the argument order.
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cnConnection As New SqlConnection(g_strConnectionString)

				cnConnection.Open

				Using cmCommand As New SqlCommand(strSql, cnConnection)

					' The caller's own parameter objects are added, so each placeholder in the SQL
					' gets its value; an SqlParameter can belong to only one parameter collection
					' at a time, so each call needs its own parameter objects.
					cmCommand.Parameters.AddRange(aspParams)

					Using daDataAdapater As New SqlDataAdapter(cmCommand)
						GetDataSet = New clsDsWorksheetHeader_MasterPO
						daDataAdapater.Fill(GetDataSet, "WorksheetHeader_MasterPO")
					End Using 'daDataAdapater

				End Using 'cmCommand

				cnConnection.Close

			End Using ' cnConnection

		Catch myException As Threading.ThreadAbortException

			Throw

		Catch myException As Exception

			Throw New ApplicationException( _
			    "clsDbWorksheetHeader_MasterPO.GetDataSet: " & _
				"Error retrieving data from table ""WorksheetHeader_MasterPO"": " _
				& myException.Message, myException)

		End Try

	End Function

	''' <summary>
	''' Combines the equality filter of GetDataSet(ParamArray) with the ordering of GetDataSetSort.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
	  strOrderBy As String, _
	  ParamArray aspParams() As SqlParameter) _
		As clsDsWorksheetHeader_MasterPO

		Try

			Dim lstWhere As New List(Of String)
			Dim strSql As String = _
			    "SELECT " & _
			    "[ID], " & _
			    "[MasterPO], " & _
			    "[DBTimeStamp], " & _
			    "[SyncGuid] " & _
			    "FROM [WorksheetHeader_MasterPO]"

			For Each prmParameter As SqlParameter In aspParams
				If Not prmParameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " & _
						"Parameter: " & prmParameter.ParameterName)
				End If

				lstWhere.Add( _
					"[" & prmParameter.ParameterName.Trim(New Char(){"@"c}) & "]" & _
					" = " & prmParameter.ParameterName)
			Next

			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' ORDER BY is appended only after the optional WHERE clause, since SQL requires it to
			' come last.
			strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using cnConnection As New SqlConnection(g_strConnectionString)

				cnConnection.Open

				Using cmCommand As New SqlCommand(strSql, cnConnection)

					cmCommand.Parameters.AddRange(aspParams)

					Using daDataAdapater As New SqlDataAdapter(cmCommand)
						GetDataSetSort = New clsDsWorksheetHeader_MasterPO
						daDataAdapater.Fill(GetDataSetSort, "WorksheetHeader_MasterPO")
					End Using 'daDataAdapater

				End Using 'cmCommand

				cnConnection.Close

			End Using ' cnConnection

		Catch myException As Threading.ThreadAbortException

			Throw

		Catch myException As Exception

			Throw New ApplicationException( _
			    "clsDbWorksheetHeader_MasterPO.GetDataSet: " & _
				"Error retrieving data from table ""WorksheetHeader_MasterPO"": " _
				& myException.Message, myException)

		End Try

	End Function


	''' <summary>
	''' Like GetDataSet(ParamArray), but string values are compared with LIKE, so wildcards the
	''' caller puts in the value, such as % or _, take effect; other value types still use equality.
	''' </summary>
	Friend Shared Function GetDataSetLike( _
	  ParamArray aspParams() As SqlParameter) _
	  As clsDsWorksheetHeader_MasterPO

		Try

			Dim lstWhere As New List(Of String)
			Dim strSql As String = _
			    "SELECT " & _
			    "[ID], " & _
			    "[MasterPO], " & _
			    "[DBTimeStamp], " & _
			    "[SyncGuid] " & _
			    "FROM [WorksheetHeader_MasterPO]"

			For Each prmParameter As SqlParameter In aspParams
				If Not prmParameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " & _
						"Parameter: " & prmParameter.ParameterName)
				End If

				' The operator is chosen from the runtime type of Value: "PO1%" for @MasterPO
				' gives "[MasterPO] LIKE @MasterPO", while the Integer 5 for @ID gives "[ID] =
				' @ID". DBNull or Nothing is not a String, so it takes the equality branch.
				If TypeOf prmParameter.Value Is String Then
					lstWhere.Add( _
						"[" & prmParameter.ParameterName.Trim(New Char(){"@"c}) & "]" & _
						" LIKE " & prmParameter.ParameterName)
				Else
					lstWhere.Add( _
						"[" & prmParameter.ParameterName.Trim(New Char(){"@"c}) & "]" & _
						" = " & prmParameter.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cnConnection As New SqlConnection(g_strConnectionString)

				cnConnection.Open

				Using cmCommand As New SqlCommand(strSql, cnConnection)

					cmCommand.Parameters.AddRange(aspParams)

					Using daDataAdapater As New SqlDataAdapter(cmCommand)
						GetDataSetLike = New clsDsWorksheetHeader_MasterPO
						daDataAdapater.Fill(GetDataSetLike, "WorksheetHeader_MasterPO")
					End Using 'daDataAdapater

				End Using 'cmCommand

				cnConnection.Close

			End Using ' cnConnection

		Catch myException As Threading.ThreadAbortException

			Throw

		Catch myException As Exception

			Throw New ApplicationException( _
			    "clsDbWorksheetHeader_MasterPO.GetDataSet: " & _
				"Error retrieving data from table ""WorksheetHeader_MasterPO"": " _
				& myException.Message, myException)

		End Try

	End Function

	''' <summary>
	''' LIKE filter of GetDataSetLike followed by the ORDER BY used in the Sort variants.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort( _
	  strOrderBy As String, _
	  ParamArray aspParams() As SqlParameter) _
	  As clsDsWorksheetHeader_MasterPO

		Try

			Dim lstWhere As New List(Of String)
			Dim strSql As String = _
			    "SELECT " & _
			    "[ID], " & _
			    "[MasterPO], " & _
			    "[DBTimeStamp], " & _
			    "[SyncGuid] " & _
			    "FROM [WorksheetHeader_MasterPO]"

			For Each prmParameter As SqlParameter In aspParams
				If Not prmParameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " & _
						"Parameter: " & prmParameter.ParameterName)
				End If

				If TypeOf prmParameter.Value Is String Then
					lstWhere.Add( _
						"[" & prmParameter.ParameterName.Trim(New Char(){"@"c}) & "]" & _
						" LIKE " & prmParameter.ParameterName)
				Else
					lstWhere.Add( _
						"[" & prmParameter.ParameterName.Trim(New Char(){"@"c}) & "]" & _
						" = " & prmParameter.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using cnConnection As New SqlConnection(g_strConnectionString)

				cnConnection.Open

				Using cmCommand As New SqlCommand(strSql, cnConnection)

					cmCommand.Parameters.AddRange(aspParams)

					Using daDataAdapater As New SqlDataAdapter(cmCommand)
						GetDataSetLikeSort = New clsDsWorksheetHeader_MasterPO
						daDataAdapater.Fill(GetDataSetLikeSort, "WorksheetHeader_MasterPO")
					End Using 'daDataAdapater

				End Using 'cmCommand

				cnConnection.Close

			End Using ' cnConnection

		Catch myException As Threading.ThreadAbortException

			Throw

		Catch myException As Exception

			Throw New ApplicationException( _
			    "clsDbWorksheetHeader_MasterPO.GetDataSet: " & _
				"Error retrieving data from table ""WorksheetHeader_MasterPO"": " _
				& myException.Message, myException)

		End Try

	End Function


	''' <summary>
	''' Fetches the rows whose ID equals intID; the returned data set's table is empty when none
	''' match.
	''' </summary>
	Friend Shared Function GetDataSet( _
	  intID As Integer) _
		As clsDsWorksheetHeader_MasterPO

		Try

			Dim strSql As String = _
			    "SELECT " & _
			    "[ID], " & _
			    "[MasterPO], " & _
			    "[DBTimeStamp], " & _
			    "[SyncGuid] " & _
			    "FROM [WorksheetHeader_MasterPO] WHERE [ID] = @ID"

			Using cnConnection As New SqlConnection(g_strConnectionString)

				cnConnection.Open

				Using cmCommand As New SqlCommand(strSql, cnConnection)

					' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
					' as an int.
					cmCommand.Parameters.AddWithValue("@ID", intID)

					Using daDataAdapater As New SqlDataAdapter(cmCommand)
						GetDataSet = New clsDsWorksheetHeader_MasterPO
						daDataAdapater.Fill(GetDataSet, "WorksheetHeader_MasterPO")
					End Using 'daDataAdapater

				End Using 'cmCommand

				cnConnection.Close

			End Using ' cnConnection

		Catch myException As Threading.ThreadAbortException

			Throw

		Catch myException As Exception

			Throw New ApplicationException( _
			    "clsDbWorksheetHeader_MasterPO.GetDataSet: " & _
				"Error retrieving data from table ""WorksheetHeader_MasterPO"": " _
				& myException.Message, myException)

		End Try

	End Function

	''' <summary>
	''' ID filter plus ORDER BY; the ordering only has an effect when more than one row shares that
	''' ID.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
	  strOrderBy As String, _
	  intID As Integer) _
		As clsDsWorksheetHeader_MasterPO

		Try

			Dim strSql As String = _
			    "SELECT " & _
			    "[ID], " & _
			    "[MasterPO], " & _
			    "[DBTimeStamp], " & _
			    "[SyncGuid] " & _
			    "FROM [WorksheetHeader_MasterPO] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)

			Using cnConnection As New SqlConnection(g_strConnectionString)

				cnConnection.Open

				Using cmCommand As New SqlCommand(strSql, cnConnection)

					cmCommand.Parameters.AddWithValue("@ID", intID)

					Using daDataAdapater As New SqlDataAdapter(cmCommand)
						GetDataSetSort = New clsDsWorksheetHeader_MasterPO
						daDataAdapater.Fill(GetDataSetSort, "WorksheetHeader_MasterPO")
					End Using 'daDataAdapater

				End Using 'cmCommand

				cnConnection.Close

			End Using ' cnConnection

		Catch myException As Threading.ThreadAbortException

			Throw

		Catch myException As Exception

			Throw New ApplicationException( _
			    "clsDbWorksheetHeader_MasterPO.GetDataSet: " & _
				"Error retrieving data from table ""WorksheetHeader_MasterPO"": " _
				& myException.Message, myException)

		End Try

	End Function


	''' <summary>
	''' Runs the same query as GetDataSet(intID) and differs only in the method name reported in its
	''' error message.
	''' </summary>
	Friend Shared Function GetRecord( _
	  intID As Integer) _
		As clsDsWorksheetHeader_MasterPO

		Try

			Dim strSql As String = _
			    "SELECT " & _
			    "[ID], " & _
			    "[MasterPO], " & _
			    "[DBTimeStamp], " & _
			    "[SyncGuid] " & _
			    "FROM [WorksheetHeader_MasterPO] WHERE [ID] = @ID"

			Using cnConnection As New SqlConnection(g_strConnectionString)

				cnConnection.Open

				Using cmCommand As New SqlCommand(strSql, cnConnection)

					cmCommand.Parameters.AddWithValue("@ID", intID)

					Using daDataAdapater As New SqlDataAdapter(cmCommand)
						GetRecord = New clsDsWorksheetHeader_MasterPO
						daDataAdapater.Fill(GetRecord, "WorksheetHeader_MasterPO")
					End Using 'daDataAdapater

				End Using 'cmCommand

				cnConnection.Close

			End Using ' cnConnection

		Catch myException As Threading.ThreadAbortException

			Throw

		Catch myException As Exception

			Throw New ApplicationException( _
			    "clsDbWorksheetHeader_MasterPO.GetRecord: " & _
				"Error retrieving data from table ""WorksheetHeader_MasterPO"": " _
				& myException.Message, myException)

		End Try

	End Function

	''' <summary>
	''' Same equality filter as GetDataSet(ParamArray); despite returning a data set it holds every
	''' matching row, and every row of the table when no parameters are given.
	''' </summary>
	Friend Shared Function GetRecord( _
	  ParamArray aspParams() As SqlParameter) _
		As clsDsWorksheetHeader_MasterPO

		Try

			Dim lstWhere As New List(Of String)
			Dim strSql As String = _
			    "SELECT " & _
			    "[ID], " & _
			    "[MasterPO], " & _
			    "[DBTimeStamp], " & _
			    "[SyncGuid] " & _
			    "FROM [WorksheetHeader_MasterPO]"

			For Each prmParameter As SqlParameter In aspParams
				If Not prmParameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " & _
						"Parameter: " & prmParameter.ParameterName)
				End If

				lstWhere.Add( _
					"[" & prmParameter.ParameterName.Trim(New Char(){"@"c}) & "]" & _
					" = " & prmParameter.ParameterName)
			Next

			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cnConnection As New SqlConnection(g_strConnectionString)

				cnConnection.Open

				Using cmCommand As New SqlCommand(strSql, cnConnection)

					cmCommand.Parameters.AddRange(aspParams)

					Using daDataAdapater As New SqlDataAdapter(cmCommand)
						GetRecord = New clsDsWorksheetHeader_MasterPO
						daDataAdapater.Fill(GetRecord, "WorksheetHeader_MasterPO")
					End Using 'daDataAdapater

				End Using 'cmCommand

				cnConnection.Close

			End Using ' cnConnection

		Catch myException As Threading.ThreadAbortException

			Throw

		Catch myException As Exception

			Throw New ApplicationException( _
			    "clsDbWorksheetHeader_MasterPO.GetRecord: " & _
				"Error retrieving data from table ""WorksheetHeader_MasterPO"": " _
				& myException.Message, myException)

		End Try

	End Function

	''' <summary>
	''' Same LIKE or equality filter as GetDataSetLike; all matching rows are returned, not only
	''' one.
	''' </summary>
	Friend Shared Function GetRecordLike( _
	  ParamArray aspParams() As SqlParameter) _
	  As clsDsWorksheetHeader_MasterPO

		Try

			Dim lstWhere As New List(Of String)
			Dim strSql As String = _
			    "SELECT " & _
			    "[ID], " & _
			    "[MasterPO], " & _
			    "[DBTimeStamp], " & _
			    "[SyncGuid] " & _
			    "FROM [WorksheetHeader_MasterPO]"

			For Each prmParameter As SqlParameter In aspParams
				If Not prmParameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " & _
						"Parameter: " & prmParameter.ParameterName)
				End If

				If TypeOf prmParameter.Value Is String Then
					lstWhere.Add( _
						"[" & prmParameter.ParameterName.Trim(New Char(){"@"c}) & "]" & _
						" LIKE " & prmParameter.ParameterName)
				Else
					lstWhere.Add( _
						"[" & prmParameter.ParameterName.Trim(New Char(){"@"c}) & "]" & _
						" = " & prmParameter.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cnConnection As New SqlConnection(g_strConnectionString)

				cnConnection.Open

				Using cmCommand As New SqlCommand(strSql, cnConnection)

					cmCommand.Parameters.AddRange(aspParams)

					Using daDataAdapater As New SqlDataAdapter(cmCommand)
						GetRecordLike = New clsDsWorksheetHeader_MasterPO
						daDataAdapater.Fill(GetRecordLike, "WorksheetHeader_MasterPO")
					End Using 'daDataAdapater

				End Using 'cmCommand

				cnConnection.Close

			End Using ' cnConnection

		Catch myException As Threading.ThreadAbortException

			Throw

		Catch myException As Exception

			Throw New ApplicationException( _
			    "clsDbWorksheetHeader_MasterPO.GetRecord: " & _
				"Error retrieving data from table ""WorksheetHeader_MasterPO"": " _
				& myException.Message, myException)

		End Try

	End Function

#End Region

#Region " Retrieve DataRow "

	''' <summary>
	''' The data-row methods neither open nor close the caller's connection; SqlDataAdapter.Fill
	''' opens a closed connection for the call and closes it again, and leaves an open one open, so
	''' either state works. Unfiltered, this returns the first row the server sends, which is
	''' unspecified without ORDER BY.
	''' </summary>
	Friend Shared Function GetDataRow( _
	  scConnection As SqlConnection) _
	  As clsDrWorksheetHeader_MasterPO

		' Stays Nothing when no row is read, which is what callers get for an empty result.
		Dim drDataRow As clsDrWorksheetHeader_MasterPO = Nothing

		Try

			Dim strSql As String = _
			    "SELECT " & _
			    "[ID], " & _
			    "[MasterPO], " & _
			    "[DBTimeStamp], " & _
			    "[SyncGuid] " & _
			    "FROM [WorksheetHeader_MasterPO]"

			Using cmCommand As New SqlCommand(strSql, scConnection)

				Using daDataAdapater As New SqlDataAdapter(cmCommand)
					Using dtDataTable As New clsDtWorksheetHeader_MasterPO
						' Fill(DataTable) loads straight into the typed table, so no table name is
						' passed as in the data-set methods.
						daDataAdapater.Fill(dtDataTable)
						' Only the first row is kept and later rows are dropped, so when several
						' rows qualify the result depends on the order the server returns them.
						If dtDataTable.Rows.Count > 0 Then
							drDataRow = dtDataTable.Rows(0)
						End If
					End Using 'dtDataTable
				End Using 'daDataAdapater

			End Using 'cmCommand

		Catch myException As Threading.ThreadAbortException

			Throw

		Catch myException As Exception

			Throw New ApplicationException( _
				"clsDbWorksheetHeader_MasterPO.GetDataRow: " & _
				"Error retrieving data from table ""WorksheetHeader_MasterPO"": " _
				& myException.Message, myException)

		End Try

		Return drDataRow

	End Function


	''' <summary>
	''' Single-row lookup on the caller's connection whose WHERE clause is built the same way as in
	''' GetDataSet(ParamArray); no parameters means the first row of the whole table.
	''' </summary>
	Friend Shared Function GetDataRow( _
	  scConnection As SqlConnection, _
	  ParamArray aspParams() As SqlParameter) _
	  As clsDrWorksheetHeader_MasterPO

		Dim drDataRow As clsDrWorksheetHeader_MasterPO = Nothing

		Try

			Dim lstWhere As New List(Of String)
			Dim strSql As String = _
				"SELECT " & _
			    "[ID], " & _
			    "[MasterPO], " & _
			    "[DBTimeStamp], " & _
			    "[SyncGuid] " & _
				"FROM [WorksheetHeader_MasterPO]"

			For Each prmParameter As SqlParameter In aspParams
				If Not prmParameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " & _
						"Parameter: " & prmParameter.ParameterName)
				End If

				lstWhere.Add( _
					"[" & prmParameter.ParameterName.Trim(New Char(){"@"c}) & "]" & _
					" = " & prmParameter.ParameterName)
			Next

			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmCommand As New SqlCommand(strSql, scConnection)

				cmCommand.Parameters.AddRange(aspParams)

				Using daDataAdapater As New SqlDataAdapter(cmCommand)
					Using dtDataTable As New clsDtWorksheetHeader_MasterPO
						daDataAdapater.Fill(dtDataTable)
						If dtDataTable.Rows.Count > 0 Then
							drDataRow = dtDataTable.Rows(0)
						End If
					End Using 'dtDataTable
				End Using 'daDataAdapater

			End Using 'cmCommand

		Catch myException As Threading.ThreadAbortException

			Throw

		Catch myException As Exception

			Throw New ApplicationException( _
				"clsDbWorksheetHeader_MasterPO.GetDataRow: " & _
				"Error retrieving data from table ""WorksheetHeader_MasterPO"": " _
				& myException.Message, myException)

		End Try

		Return drDataRow

	End Function

	''' <summary>
	''' Single-row LIKE variant: string values use LIKE and others use equality, then the first
	''' matching row is returned or Nothing.
	''' </summary>
	Friend Shared Function GetDataRowLike( _
	  scConnection As SqlConnection, _
	  ParamArray aspParams() As SqlParameter) _
	  As clsDrWorksheetHeader_MasterPO

		Dim drDataRow As clsDrWorksheetHeader_MasterPO = Nothing

		Try

			Dim lstWhere As New List(Of String)
			Dim strSql As String = _
				"SELECT " & _
			    "[ID], " & _
			    "[MasterPO], " & _
			    "[DBTimeStamp], " & _
			    "[SyncGuid] " & _
				"FROM [WorksheetHeader_MasterPO]"

			For Each prmParameter As SqlParameter In aspParams
				If Not prmParameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " & _
						"Parameter: " & prmParameter.ParameterName)
				End If

				If TypeOf prmParameter.Value Is String Then
					lstWhere.Add( _
						"[" & prmParameter.ParameterName.Trim(New Char(){"@"c}) & "]" & _
						" LIKE " & prmParameter.ParameterName)
				Else
					lstWhere.Add( _
						"[" & prmParameter.ParameterName.Trim(New Char(){"@"c}) & "]" & _
						" = " & prmParameter.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmCommand As New SqlCommand(strSql, scConnection)

				cmCommand.Parameters.AddRange(aspParams)

				Using daDataAdapater As New SqlDataAdapter(cmCommand)
					Using dtDataTable As New clsDtWorksheetHeader_MasterPO
						daDataAdapater.Fill(dtDataTable)
						If dtDataTable.Rows.Count > 0 Then
							drDataRow = dtDataTable.Rows(0)
						End If
					End Using 'dtDataTable
				End Using 'daDataAdapater

			End Using 'cmCommand

		Catch myException As Threading.ThreadAbortException

			Throw

		Catch myException As Exception

			Throw New ApplicationException( _
				"clsDbWorksheetHeader_MasterPO.GetDataRow: " & _
				"Error retrieving data from table ""WorksheetHeader_MasterPO"": " _
				& myException.Message, myException)

		End Try

		Return drDataRow

	End Function

	''' <summary>
	''' Looks up one row by ID on the caller's connection, returning Nothing when no row has that
	''' ID.
	''' </summary>
	Friend Shared Function GetDataRow( _
	  scConnection As SqlConnection, _
	  intID As Integer) _
	  As clsDrWorksheetHeader_MasterPO

		Dim drDataRow As clsDrWorksheetHeader_MasterPO = Nothing

		Try

			Dim strSql As String = _
				"SELECT " & _
			    "[ID], " & _
			    "[MasterPO], " & _
			    "[DBTimeStamp], " & _
			    "[SyncGuid] " & _
				"FROM [WorksheetHeader_MasterPO] WHERE [ID] = @ID"

			Using cmCommand As New SqlCommand(strSql, scConnection)

				' The ID is bound as a parameter rather than concatenated, and its name matches
				' the @ID placeholder in strSql.
				cmCommand.Parameters.AddWithValue("@ID", intID)

				Using daDataAdapater As New SqlDataAdapter(cmCommand)
					Using dtDataTable As New clsDtWorksheetHeader_MasterPO
						daDataAdapater.Fill(dtDataTable)
						If dtDataTable.Rows.Count > 0 Then
							drDataRow = dtDataTable.Rows(0)
						End If
					End Using 'dtDataTable
				End Using 'daDataAdapater

			End Using 'cmCommand

		Catch myException As Threading.ThreadAbortException

			Throw

		Catch myException As Exception

			Throw New ApplicationException( _
				"clsDbWorksheetHeader_MasterPO.GetDataRow: " & _
				"Error retrieving data from table ""WorksheetHeader_MasterPO"": " _
				& myException.Message, myException)

		End Try

		' Returned after the Try block so that the Nothing set at the start reaches the caller
		' when no row was found.
		Return drDataRow

	End Function

#End Region

#End Region


#Region " Declarations "

#End Region

#Region " Delegates "
	' None
#End Region

#Region " Events "
	' None
#End Region

End Class
