' Reads rows of the WorksheetHeader_MasterPO table (columns ID, MasterPO, DBTimeStamp, SyncGuid)
' into either a new clsDsWorksheetHeader_MasterPO or a DataSet supplied by the caller. The
' GetDataSet and GetRecord methods run on a connection and transaction the caller passes in and
' return a fresh dataset. The Fill methods open their own connection from g_strConnectionString
' and add rows to the caller's DataSet. The filtering overloads build the WHERE clause from the
' SqlParameter names, joined with AND; the Like variants use LIKE for string values, and the Sort
' variants append the caller's ORDER BY text. Any failure other than a thread abort is rethrown as
' an ApplicationException that names the method and keeps the original as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbWorksheetHeader_MasterPO

#Region " GetDataSet Procedures "

	''' <summary>
	''' Returns every row of the table. The caller owns scConnection. SqlDataAdapter.Fill opens a
	''' closed connection itself and closes it again, but when stTransaction is not Nothing it must
	''' belong to scConnection, whose connection is then already open.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsWorksheetHeader_MasterPO
		Try
			Dim strSqlQuery As String = _
			  "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
			  "FROM [WorksheetHeader_MasterPO]"
			' The Using blocks dispose only the command and the adapter, so the caller's
			' connection and transaction stay usable for further calls in the same unit of work.
			Using scCmd As New SqlCommand(strSqlQuery, scConnection, stTransaction)
				Using sdaDataAdapter As New SqlDataAdapter(scCmd)
					GetDataSet = New clsDsWorksheetHeader_MasterPO
					' Passing the table name makes Fill load the typed table of that name inside
					' the dataset instead of creating a default table called "Table".
					sdaDataAdapter.Fill(GetDataSet, "WorksheetHeader_MasterPO")
				End Using
			End Using
		Catch GetDataSetException As System.Threading.ThreadAbortException
			Throw
		Catch GetDataSetException As System.Exception
			' Every other error, from building the command or from the server, is wrapped with the
			' table name. The original exception is kept as InnerException for diagnosis.
			Throw New ApplicationException( _
			  "clsDbWorksheetHeader_MasterPO.GetDataSet: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & _
			  GetDataSetException.Message, GetDataSetException)
		End Try
	End Function ' GetDataSet

	''' <summary>
	''' strOrderBy is inserted verbatim after ORDER BY. For example, "[MasterPO] DESC" gives "SELECT
	''' ... FROM [WorksheetHeader_MasterPO] ORDER BY [MasterPO] DESC". An empty string leaves a bare
	''' ORDER BY, which the server rejects, and that arrives as an ApplicationException.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
	  ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsWorksheetHeader_MasterPO
		Try
			Dim strSqlQuery As String = _
			  "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
			  "FROM [WorksheetHeader_MasterPO]" & _
			  " ORDER BY " & strOrderBy
			Using scCmd As New SqlCommand(strSqlQuery, scConnection, stTransaction)
				Using sdaDataAdapter As New SqlDataAdapter(scCmd)
					GetDataSetSort = New clsDsWorksheetHeader_MasterPO
					sdaDataAdapter.Fill(GetDataSetSort, "WorksheetHeader_MasterPO")
				End Using
			End Using
		Catch GetDataSetSortException As System.Threading.ThreadAbortException
			Throw
		Catch GetDataSetSortException As System.Exception
			Throw New ApplicationException( _
			  "clsDbWorksheetHeader_MasterPO.GetDataSet: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & _
			  GetDataSetSortException.Message, GetDataSetSortException)
		End Try
	End Function ' GetDataSetSort

	''' <summary>
	''' Filters by equality on the columns named by the parameters. Each parameter name, minus its
	''' '@', must be a column of the table, or the server reports an invalid column.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheetHeader_MasterPO
		Try
			Dim strSqlQuery As String
			Dim spParam As SqlParameter
			Dim strarrWhereClause As New List(Of String)
			strSqlQuery = _
			  "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
			  "FROM [WorksheetHeader_MasterPO]"
			' For each parameter, the name is checked for a leading '@', and Trim strips '@' from
			' both ends to get the column. For example, "@MasterPO" becomes "[MasterPO] =
			' @MasterPO".
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The comparison is "=", so a parameter whose Value is DBNull.Value matches no
				' rows under standard SQL null comparison.
				strarrWhereClause.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next
			' With parameters @ID and @MasterPO the clause reads "WHERE [ID] = @ID AND [MasterPO]
			' = @MasterPO". With an empty parameter array no WHERE is added and every row is
			' returned.
			If strarrWhereClause.Count > 0 Then _
			  strSqlQuery &= " WHERE " & Join(strarrWhereClause.ToArray(), " AND ")
			Using scCmd As New SqlCommand(strSqlQuery, scConnection, stTransaction)
				' The same SqlParameter objects are attached to the command. SQL Server binds the
				' placeholders written into the WHERE text to them by name, so names and
				' placeholders always agree.
				scCmd.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scCmd)
					GetDataSet = New clsDsWorksheetHeader_MasterPO
					sdaDataAdapter.Fill(GetDataSet, "WorksheetHeader_MasterPO")
				End Using
			End Using
		Catch GetDataSetException As System.Threading.ThreadAbortException
			Throw
		Catch GetDataSetException As System.Exception
			Throw New ApplicationException( _
			  "clsDbWorksheetHeader_MasterPO.GetDataSet: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & _
			  GetDataSetException.Message, GetDataSetException)
		End Try
	End Function ' GetDataSet

	''' <summary>
	''' Combines the equality filter of the ParamArray GetDataSet with the verbatim sort text of
	''' GetDataSetSort.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheetHeader_MasterPO
		Try
			Dim strSqlQuery As String
			Dim spParam As SqlParameter
			Dim strarrWhereClause As New List(Of String)
			strSqlQuery = _
			  "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
			  "FROM [WorksheetHeader_MasterPO]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				strarrWhereClause.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next
			If strarrWhereClause.Count > 0 Then _
			  strSqlQuery &= " WHERE " & Join(strarrWhereClause.ToArray(), " AND ")
			' ORDER BY is appended only after the optional WHERE clause, because SQL requires it
			' to come last. For example: "... WHERE [ID] = @ID ORDER BY [MasterPO]".
			strSqlQuery &= " ORDER BY " & strOrderBy
			Using scCmd As New SqlCommand(strSqlQuery, scConnection, stTransaction)
				scCmd.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scCmd)
					GetDataSetSort = New clsDsWorksheetHeader_MasterPO
					sdaDataAdapter.Fill(GetDataSetSort, "WorksheetHeader_MasterPO")
				End Using
			End Using
		Catch GetDataSetSortException As System.Threading.ThreadAbortException
			Throw
		Catch GetDataSetSortException As System.Exception
			Throw New ApplicationException( _
			  "clsDbWorksheetHeader_MasterPO.GetDataSet: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & _
			  GetDataSetSortException.Message, GetDataSetSortException)
		End Try
	End Function ' GetDataSetSort

	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheetHeader_MasterPO
		Try
			Dim strSqlQuery As String
			Dim spParam As SqlParameter
			Dim strarrWhereClause As New List(Of String)
			strSqlQuery = _
			  "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
			  "FROM [WorksheetHeader_MasterPO]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' TypeOf ... Is String is False for Nothing, DBNull.Value and numbers, so those
				' parameters fall through to the "=" branch. For example, an Integer @ID still
				' produces "[ID] = @ID".
				If TypeOf spParam.Value Is String Then
					strarrWhereClause.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					strarrWhereClause.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next
			If strarrWhereClause.Count > 0 Then _
			  strSqlQuery &= " WHERE " & Join(strarrWhereClause.ToArray(), " AND ")
			Using scCmd As New SqlCommand(strSqlQuery, scConnection, stTransaction)
				scCmd.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scCmd)
					GetDataSetLike = New clsDsWorksheetHeader_MasterPO
					sdaDataAdapter.Fill(GetDataSetLike, "WorksheetHeader_MasterPO")
				End Using
			End Using
		Catch GetDataSetLikeException As System.Threading.ThreadAbortException
			Throw
		Catch GetDataSetLikeException As System.Exception
			Throw New ApplicationException( _
			  "clsDbWorksheetHeader_MasterPO.GetDataSet: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & _
			  GetDataSetLikeException.Message, GetDataSetLikeException)
		End Try
	End Function ' GetDataSetLike

	''' <summary>
	''' LIKE filtering as in GetDataSetLike, followed by the caller's ORDER BY text appended after
	''' the WHERE clause.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheetHeader_MasterPO
		Try
			Dim strSqlQuery As String
			Dim spParam As SqlParameter
			Dim strarrWhereClause As New List(Of String)
			strSqlQuery = _
			  "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
			  "FROM [WorksheetHeader_MasterPO]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					' The choice between LIKE and "=" is made separately for each parameter.
					' "@MasterPO" = "A%" with "@ID" = 5 gives "WHERE [MasterPO] LIKE @MasterPO AND
					' [ID] = @ID".
					strarrWhereClause.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					strarrWhereClause.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next
			If strarrWhereClause.Count > 0 Then _
			  strSqlQuery &= " WHERE " & Join(strarrWhereClause.ToArray(), " AND ")
			strSqlQuery &= " ORDER BY " & strOrderBy
			Using scCmd As New SqlCommand(strSqlQuery, scConnection, stTransaction)
				scCmd.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scCmd)
					GetDataSetLikeSort = New clsDsWorksheetHeader_MasterPO
					sdaDataAdapter.Fill(GetDataSetLikeSort, "WorksheetHeader_MasterPO")
				End Using
			End Using
		Catch GetDataSetLikeSortException As System.Threading.ThreadAbortException
			Throw
		Catch GetDataSetLikeSortException As System.Exception
			Throw New ApplicationException( _
			  "clsDbWorksheetHeader_MasterPO.GetDataSet: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & _
			  GetDataSetLikeSortException.Message, GetDataSetLikeSortException)
		End Try
	End Function ' GetDataSetLikeSort

	''' <summary>
	''' Loads the rows whose ID equals intID; the query and binding are the same as
	''' GetRecord(scConnection, stTransaction, intID). When no row matches, the returned dataset has
	''' an empty table and no exception is raised.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsWorksheetHeader_MasterPO
		Try
			Dim strSqlQuery As String = _
			  "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
			  "FROM [WorksheetHeader_MasterPO] " & _
			  "WHERE [ID] = @ID"
			Using scCmd As New SqlCommand(strSqlQuery, scConnection, stTransaction)
				' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
				' int.
				scCmd.Parameters.AddWithValue("@ID", intID)
				Using sdaDataAdapter As New SqlDataAdapter(scCmd)
					GetDataSet = New clsDsWorksheetHeader_MasterPO
					sdaDataAdapter.Fill(GetDataSet, "WorksheetHeader_MasterPO")
				End Using
			End Using
		Catch GetDataSetException As System.Threading.ThreadAbortException
			Throw
		Catch GetDataSetException As System.Exception
			Throw New ApplicationException( _
			  "clsDbWorksheetHeader_MasterPO.GetDataSet: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & _
			  GetDataSetException.Message, GetDataSetException)
		End Try
	End Function ' GetDataSet

#End Region
#Region " GetRecord Procedures "

	''' <summary>
	''' Fetches by ID into a new dataset rather than returning a single row object. Callers must
	''' check the table's row count, which is zero when intID is not present.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsWorksheetHeader_MasterPO
		Try
			Dim strSqlQuery As String = _
			  "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
			  "FROM [WorksheetHeader_MasterPO] " & _
			  "WHERE [ID] = @ID"
			Using scCmd As New SqlCommand(strSqlQuery, scConnection, stTransaction)
				scCmd.Parameters.AddWithValue("@ID", intID)
				Using sdaDataAdapter As New SqlDataAdapter(scCmd)
					GetRecord = New clsDsWorksheetHeader_MasterPO
					' Fill adds all matching rows. This method does not check that exactly one row
					' came back.
					sdaDataAdapter.Fill(GetRecord, "WorksheetHeader_MasterPO")
				End Using
			End Using
		Catch GetRecordException As System.Threading.ThreadAbortException
			Throw
		Catch GetRecordException As System.Exception
			Throw New ApplicationException( _
			  "clsDbWorksheetHeader_MasterPO.GetRecord: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & _
			  GetRecordException.Message, GetRecordException)
		End Try
	End Function ' GetRecord

	''' <summary>
	''' Builds the same equality WHERE clause as the ParamArray GetDataSet. An empty parameter array
	''' returns every row, not a single record.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
	  ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheetHeader_MasterPO
		Try
			Dim strSqlQuery As String
			Dim spParam As SqlParameter
			Dim strarrWhereClause As New List(Of String)
			strSqlQuery = _
			  "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
			  "FROM [WorksheetHeader_MasterPO]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' "@SyncGuid" with a Guid value, for example, becomes "[SyncGuid] = @SyncGuid", so
				' a record can be looked up by any column the caller names.
				strarrWhereClause.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next
			If strarrWhereClause.Count > 0 Then _
			  strSqlQuery &= " WHERE " & Join(strarrWhereClause.ToArray(), " AND ")
			Using scCmd As New SqlCommand(strSqlQuery, scConnection, stTransaction)
				scCmd.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scCmd)
					GetRecord = New clsDsWorksheetHeader_MasterPO
					sdaDataAdapter.Fill(GetRecord, "WorksheetHeader_MasterPO")
				End Using
			End Using
		Catch GetRecordException As System.Threading.ThreadAbortException
			Throw
		Catch GetRecordException As System.Exception
			Throw New ApplicationException( _
			  "clsDbWorksheetHeader_MasterPO.GetRecord: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & _
			  GetRecordException.Message, GetRecordException)
		End Try
	End Function ' GetRecord

	''' <summary>
	''' Record lookup with the LIKE rule for String parameters. A pattern such as "%" can return
	''' many rows, and all of them are loaded.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
	  ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheetHeader_MasterPO
		Try
			Dim strSqlQuery As String
			Dim spParam As SqlParameter
			Dim strarrWhereClause As New List(Of String)
			strSqlQuery = _
			  "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
			  "FROM [WorksheetHeader_MasterPO]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Only String values switch to LIKE. Numeric, Guid and null parameters keep exact
				' matching.
				If TypeOf spParam.Value Is String Then
					strarrWhereClause.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					strarrWhereClause.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next
			If strarrWhereClause.Count > 0 Then _
			  strSqlQuery &= " WHERE " & Join(strarrWhereClause.ToArray(), " AND ")
			Using scCmd As New SqlCommand(strSqlQuery, scConnection, stTransaction)
				scCmd.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scCmd)
					GetRecordLike = New clsDsWorksheetHeader_MasterPO
					sdaDataAdapter.Fill(GetRecordLike, "WorksheetHeader_MasterPO")
				End Using
			End Using
		Catch GetRecordException As System.Threading.ThreadAbortException
			Throw
		Catch GetRecordException As System.Exception
			Throw New ApplicationException( _
			  "clsDbWorksheetHeader_MasterPO.GetRecord: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & _
			  GetRecordException.Message, GetRecordException)
		End Try
	End Function ' GetRecordLike

#End Region
#Region " Fill Procedures "

	''' <summary>
	''' Adds all rows to dsDataSet using a connection it opens itself from g_strConnectionString, so
	''' it runs outside any transaction the caller holds. Fill creates the WorksheetHeader_MasterPO
	''' table in dsDataSet if it is absent. Existing rows are kept, and those matching an incoming
	''' primary key are refreshed when the table has one.
	''' </summary>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet)
		Try
			Dim strSqlQuery As String = _
			  "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
			  "FROM [WorksheetHeader_MasterPO]"
			Using scConnection As New SqlConnection(g_strConnectionString)
				' The connection is opened explicitly so it stays open for the whole Using block,
				' rather than being opened and closed inside Fill.
				scConnection.Open()
				Using scCmd As New SqlCommand(strSqlQuery, scConnection)
					Using sdaDataAdapter As New SqlDataAdapter(scCmd)
						sdaDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
					End Using
				End Using
				' Closing here is explicit. End Using would also dispose and close the connection
				' when Fill throws.
				scConnection.Close()
			End Using
		Catch FillException As System.Threading.ThreadAbortException
			Throw
		Catch FillException As System.Exception
			Throw New ApplicationException( _
			  "clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & _
			  FillException.Message, FillException)
		End Try
	End Sub ' Fill

	''' <summary>
	''' Unfiltered Fill with strOrderBy appended verbatim after ORDER BY. Rows are added to
	''' dsDataSet in that order when its table starts empty.
	''' </summary>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String)
		Try
			Dim strSqlQuery As String = _
			  "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
			  "FROM [WorksheetHeader_MasterPO]" & _
			  " ORDER BY " & strOrderBy
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scCmd As New SqlCommand(strSqlQuery, scConnection)
					Using sdaDataAdapter As New SqlDataAdapter(scCmd)
						sdaDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch FillSortException As System.Threading.ThreadAbortException
			Throw
		Catch FillSortException As System.Exception
			Throw New ApplicationException( _
			  "clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & _
			  FillSortException.Message, FillSortException)
		End Try
	End Sub ' FillSort

	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams() As SqlParameter)
		Try
			Dim strSqlQuery As String
			Dim spParam As SqlParameter
			Dim strarrWhereClause As New List(Of String)
			strSqlQuery = _
			  "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
			  "FROM [WorksheetHeader_MasterPO]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				strarrWhereClause.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next
			If strarrWhereClause.Count > 0 Then _
			  strSqlQuery &= " WHERE " & Join(strarrWhereClause.ToArray(), " AND ")
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scCmd As New SqlCommand(strSqlQuery, scConnection)
					' The parameters are attached after the WHERE text is built, so each
					' placeholder written into the clause has a matching parameter on the command.
					scCmd.Parameters.AddRange(aspParams)
					Using sdaDataAdapter As New SqlDataAdapter(scCmd)
						sdaDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch FillException As System.Threading.ThreadAbortException
			Throw
		Catch FillException As System.Exception
			Throw New ApplicationException( _
			  "clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & _
			  FillException.Message, FillException)
		End Try
	End Sub ' Fill

	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter)
		Try
			Dim strSqlQuery As String
			Dim spParam As SqlParameter
			Dim strarrWhereClause As New List(Of String)
			strSqlQuery = _
			  "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
			  "FROM [WorksheetHeader_MasterPO]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				strarrWhereClause.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next
			If strarrWhereClause.Count > 0 Then _
			  strSqlQuery &= " WHERE " & Join(strarrWhereClause.ToArray(), " AND ")
			' The sort text is appended even when no parameters were given, which yields "... FROM
			' [WorksheetHeader_MasterPO] ORDER BY ...".
			strSqlQuery &= " ORDER BY " & strOrderBy
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scCmd As New SqlCommand(strSqlQuery, scConnection)
					scCmd.Parameters.AddRange(aspParams)
					Using sdaDataAdapter As New SqlDataAdapter(scCmd)
						sdaDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch FillSortException As System.Threading.ThreadAbortException
			Throw
		Catch FillSortException As System.Exception
			Throw New ApplicationException( _
			  "clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & _
			  FillSortException.Message, FillSortException)
		End Try
	End Sub ' FillSort

	''' <summary>
	''' Fill with the LIKE rule. String parameters match as patterns and the others by equality, and
	''' rows are added to dsDataSet through a connection this method opens and closes.
	''' </summary>
	Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams() As SqlParameter)
		Try
			Dim strSqlQuery As String
			Dim spParam As SqlParameter
			Dim strarrWhereClause As New List(Of String)
			strSqlQuery = _
			  "SELECT [ID], [MasterPO], [DBTimeStamp], [SyncGuid] " & _
			  "FROM [WorksheetHeader_MasterPO]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' As in GetDataSetLike, a String Value of "%" matches every non-null value of that
				' column, while a null Value falls to "=" and matches nothing.
				If TypeOf spParam.Value Is String Then
					strarrWhereClause.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					strarrWhereClause.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next
			If strarrWhereClause.Count > 0 Then _
			  strSqlQuery &= " WHERE " & Join(strarrWhereClause.ToArray(), " AND ")
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scCmd As New SqlCommand(strSqlQuery, scConnection)
					scCmd.Parameters.AddRange(aspParams)
					Using sdaDataAdapter As New SqlDataAdapter(scCmd)
						sdaDataAdapter.Fill(dsDataSet, "WorksheetHeader_MasterPO")
					End Using
				End Using
				' The connection is closed before the Using block ends, so it is not held after
				' the rows are in dsDataSet.
				scConnection.Close()
			End Using
		Catch FillLikeException As System.Threading.ThreadAbortException
			Throw
		Catch FillLikeException As System.Exception
			Throw New ApplicationException( _
			  "clsDbWorksheetHeader_MasterPO.Fill: Error retrieving data from table ""WorksheetHeader_MasterPO"": " & _
			  FillLikeException.Message, FillLikeException)
		End Try
	End Sub ' FillLike

#End Region

End Class ' clsDbWorksheetHeader_MasterPO
