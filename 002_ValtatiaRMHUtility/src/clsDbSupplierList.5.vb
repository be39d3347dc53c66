Imports System.Collections.Generic
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSupplierList

	' ******************************************************************************************************************
	' * Get the requested data from the "SupplierList" table into a datatable and return the datatable.                *
	' * The where clause will be dynamically constructed as: [name] LIKE @name and [name2] LIKE @name2               *
	' * The "Like" comparison function is used only for string parameters, all others use the normal "=" comparison. *
	' *                                                                                                                *
	' * @param strOrderBy Field(s) to sort by.                                                                         *
	' * @param scConnection SQL connection to use to get the data.                                                     *
	' * @param aspParams Search parameters.                                                                            *
	' * @return Datatable                                                                                              *
	' ******************************************************************************************************************
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
							ByVal scConnection As SqlConnection, _
							ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplierList

		Dim sCommand As String
		Dim dtSupplierList As clsDtSupplierList
		Dim asWhere As List(Of String)
		Dim spParam As SqlParameter

		Try
			asWhere = New List(Of String)
			sCommand = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid]" & _
						" FROM [SupplierList]"

			For Each spParam In aspParams
				' The parameter name does two jobs: with its "@" it is the SQL placeholder, and
				' with the "@" stripped it is the column name. For example "@ItemID" yields
				' "[ItemID] LIKE @ItemID" or "[ItemID] = @ItemID". Trim removes every "@" at
				' either end of the name, not only the first one.
				If Not spParam.ParameterName.StartsWith("@") Then
					' This is thrown inside the Try, so the catch below wraps it. The caller
					' receives an ApplicationException with the "Error retrieving data" prefix and
					' this exception as its inner exception.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' The operator is chosen from the runtime type of Value. Only a String value
					' gets LIKE. Numbers, dates, Guids and DBNull all get "=".
					If TypeOf spParam.Value Is String Then
						' LIKE uses the wildcards inside the value. The caller adds "%" or "_",
						' for example "%12%". A string with no wildcard matches only whole values.
						asWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] LIKE " & spParam.ParameterName)
					Else
						asWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] = " & spParam.ParameterName)
					End If
				End If
			Next

			' With no search parameters no WHERE clause is written, so every row of the table is
			' returned.
			If asWhere.Count > 0 Then
				' Every condition must hold. For example, two parameters give "WHERE [ItemID] =
				' @ItemID AND [SupplierID] = @SupplierID".
				sCommand = sCommand & " WHERE " & Join(asWhere.ToArray, " AND ")
			End If

			' ORDER BY must follow the WHERE clause in the statement. strOrderBy is inserted
			' exactly as given, for example "[Cost] DESC, [ID]". An empty string leaves a bare
			' "ORDER BY ", which the server rejects. That failure reaches the caller wrapped in
			' ApplicationException.
			sCommand = sCommand & " ORDER BY " & strOrderBy

			Using cmd As SqlCommand = New SqlCommand(sCommand, scConnection)

				' A SqlParameter can belong to only one parameter collection. The instances passed
				' in are attached to this command, so they cannot be passed to another call.
				cmd.Parameters.AddRange(aspParams)

				Using adp As New SqlDataAdapter(cmd)

					dtSupplierList = New clsDtSupplierList
					' Fill opens the connection if it is closed and closes it again afterwards. A
					' connection that was already open is left open. No match gives an empty
					' table, not Nothing.
					adp.Fill(dtSupplierList)

				End Using 'adp
			End Using 'cmd

		Catch ex1 As Threading.ThreadAbortException

			' A thread abort is rethrown unchanged rather than wrapped, so callers still see the
			' abort itself and not an ApplicationException.
			Throw

		Catch ex As Exception

			' Every other failure is wrapped, with the original message appended and the original
			' exception kept as the inner exception.
			Throw New ApplicationException("clsDbSupplierList.GetDataTable: " & _
				"Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

		Return dtSupplierList

	End Function

	' **********************************************************************************************************
	' * Get the requested data from the SupplierList into a datatable and return the datatable.                 *
	' * @param scConnection SQL connection to use to get the data.                                             *
	' * @param intID The "ID" field key.                                                                  *
	' * @return Datatable                                                                                      *
	' **********************************************************************************************************
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
					ByVal intID As Integer) As clsDtSupplierList

		Dim sCommand As String
		Dim dtSupplierList As clsDtSupplierList

		Try
			' This is the same ten-column list used by every method in this class, so the tables,
			' data sets and rows they return all have the same shape.
			sCommand = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid]" & _
						" FROM [SupplierList]" & _
						" WHERE [ID] = @ID"

			Using cmd As SqlCommand = New SqlCommand(sCommand, scConnection)

				' AddWithValue takes its SQL type from the Integer argument, so @ID is sent as an
				' int.
				cmd.Parameters.AddWithValue("@ID", intID)

				Using adp As New SqlDataAdapter(cmd)

					dtSupplierList = New clsDtSupplierList
					' If no row has this ID, the table comes back empty rather than as Nothing.
					adp.Fill(dtSupplierList)

				End Using 'adp
			End Using 'cmd

		Catch ex1 As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbSupplierList.GetDataTable: " & _
				"Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

		Return dtSupplierList

	End Function

	' **********************************************************************************************************
	' * Get the requested data from the SupplierList into a typed datatable and return the datatable.           *
	' * @param strOrderBy Field(s) to sort by.                                                                 *
	' * @param scConnection SQL connection to use to get the data.                                             *
	' * @param intID The "ID" field key.                                                                  *
	' * @return Datatable                                                                                      *
	' **********************************************************************************************************
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
					ByVal scConnection As SqlConnection, _
					ByVal intID As Integer) As clsDtSupplierList

		Dim sCommand As String
		Dim dtSupplierList As clsDtSupplierList

		Try
			sCommand = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid]" & _
						" FROM [SupplierList]" & _
						" WHERE [ID] = @ID" & _
						" ORDER BY " & strOrderBy

			Using cmd As SqlCommand = New SqlCommand(sCommand, scConnection)

				cmd.Parameters.AddWithValue("@ID", intID)

				Using adp As New SqlDataAdapter(cmd)

					dtSupplierList = New clsDtSupplierList
					adp.Fill(dtSupplierList)

				End Using 'adp
			End Using 'cmd

		Catch ex1 As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbSupplierList.GetDataTable: " & _
				"Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

		Return dtSupplierList

	End Function

	' **********************************************************************************************************
	' * Get the requested data from the SupplierList into a dataset and return the dataset.               		 *
	' * @param scConnection SQL connection to use to get the data.                                             *
	' * @return Dataset                                                                               		 *
	' **********************************************************************************************************
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) _
												As clsDsSupplierList

		Dim sCommand As String
		Dim dsSupplierList As clsDsSupplierList

		Try
			' There is no WHERE clause, so the whole table is loaded into memory.
			sCommand = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid]" & _
						" FROM [SupplierList]"

			Using cmd As SqlCommand = New SqlCommand(sCommand, scConnection)

				Using adp As New SqlDataAdapter(cmd)

					dsSupplierList = New clsDsSupplierList
					' The source table name "SupplierList" maps the results into the typed data
					' set's SupplierList table. Without it, Fill would use the default name
					' "Table" and put the rows in a separate table.
					adp.Fill(dsSupplierList, "SupplierList")

				End Using 'adp
			End Using 'cmd

		Catch ex1 As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbSupplierList.GetDataSet: " & _
				"Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

		Return dsSupplierList

	End Function

	' **********************************************************************************************************
	' * Get the requested data from the "SupplierList" table into a typed dataset and return the dataset.    	 *
	' * @param strOrderBy Field(s) to sort by.                                                                 *
	' * @param scConnection SQL connection to use to get the data.                                             *
	' * @return Dataset                                                                               		 *
	' **********************************************************************************************************
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
			ByVal scConnection As SqlConnection) As clsDsSupplierList

		Dim sCommand As String
		Dim dsSupplierList As clsDsSupplierList

		Try
			sCommand = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid]" & _
						" FROM [SupplierList]" & _
						" ORDER BY " & strOrderBy

			Using cmd As SqlCommand = New SqlCommand(sCommand, scConnection)

				Using adp As New SqlDataAdapter(cmd)

					dsSupplierList = New clsDsSupplierList
					' The name "SupplierList" sends the rows into the typed table rather than a
					' new "Table" table.
					adp.Fill(dsSupplierList, "SupplierList")

				End Using 'adp
			End Using 'cmd

		Catch ex1 As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbSupplierList.GetDataSet: " & _
				"Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

		Return dsSupplierList

	End Function

	' ******************************************************************************************************************
	' * Get the requested data from the "SupplierList" table into a dataset and return the dataset.                    *
	' * The where clause will be dynamically constructed as: [name] = @name and [name2] = @name2                     *
	' *                                                                                                                *
	' * @param scConnection SQL connection to use to get the data.                                                     *
	' * @param aspParams Search parameters.                                                                            *
	' * @return Dataset                                                                                                *
	' ******************************************************************************************************************
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
		 			ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplierList

		Dim sCommand As String
		Dim dsSupplierList As clsDsSupplierList
		Dim asWhere As List(Of String)
		Dim spParam As SqlParameter

		Try
			asWhere = New List(Of String)
			sCommand = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid]" & _
						" FROM [SupplierList]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' Unlike the Like variants, this always uses "=" even for strings. A "%" in a
					' value is therefore matched literally, not as a wildcard.
					asWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next

			' An empty parameter list leaves out the WHERE clause and returns all rows.
			If asWhere.Count > 0 Then
				sCommand = sCommand & " WHERE " & Join(asWhere.ToArray, " AND ")
			End If

			Using cmd As SqlCommand = New SqlCommand(sCommand, scConnection)

				' The parameter objects become owned by this command's collection and cannot be
				' passed to a second call.
				cmd.Parameters.AddRange(aspParams)

				Using adp As New SqlDataAdapter(cmd)

					dsSupplierList = New clsDsSupplierList
					adp.Fill(dsSupplierList, "SupplierList")

				End Using 'adp
			End Using 'cmd

		Catch ex1 As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbSupplierList.GetDataSet: " & _
				"Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

		Return dsSupplierList

	End Function

	' ******************************************************************************************************************
	' * Get the requested data from the "SupplierList" table into a dataset and return the dataset.                *
	' * The where clause will be dynamically constructed as: [name] = @name and [name2] = @name2                     *
	' *                                                                                                                *
	' * @param strOrderBy Field(s) to sort by.                                                                 *
	' * @param scConnection SQL connection to use to get the data.                                             *
	' * @param aspParams Search parameters.                                                                        *
	' * @return Dataset                                                                               *
	' ******************************************************************************************************************
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
					ByVal scConnection As SqlConnection, _
					ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplierList

		Dim sCommand As String
		Dim dsSupplierList As clsDsSupplierList
		Dim asWhere As List(Of String)
		Dim spParam As SqlParameter

		Try
			asWhere = New List(Of String)
			sCommand = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid]" & _
						" FROM [SupplierList]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' Strings are compared with "=" too, so wildcard characters in values have no
					' special meaning.
					asWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next

			If asWhere.Count > 0 Then
				sCommand = sCommand & " WHERE " & Join(asWhere.ToArray, " AND ")
			End If

			' ORDER BY is appended after the optional WHERE clause. The sort text is used
			' verbatim, so an empty value breaks the statement.
			sCommand = sCommand & " ORDER BY " & strOrderBy

			Using cmd As SqlCommand = New SqlCommand(sCommand, scConnection)

				' Each SqlParameter can sit in only one collection, so callers need fresh
				' instances for each call.
				cmd.Parameters.AddRange(aspParams)

				Using adp As New SqlDataAdapter(cmd)

					dsSupplierList = New clsDsSupplierList
					adp.Fill(dsSupplierList, "SupplierList")

				End Using 'adp
			End Using 'cmd

		Catch ex1 As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbSupplierList.GetDataSet: " & _
				"Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

		Return dsSupplierList

	End Function

	' ******************************************************************************************************************
	' * Get the requested data from the "SupplierList" table into a dataset and return the dataset.                *
	' * The where clause will be dynamically constructed as: [name] LIKE @name and [name2] LIKE @name2               *
	' * The "Like" comparison function is used only for string parameters, all others use the normal "=" comparison. *
	' *                                                                                                                *
	' * @param scConnection SQL connection to use to get the data.                                             *
	' * @param aspParams Search parameters.                                                                        *
	' * @return Dataset                                                                               *
	' ******************************************************************************************************************
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, _
					ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplierList

		Dim sCommand As String
		Dim dsSupplierList As clsDsSupplierList
		Dim asWhere As List(Of String)
		Dim spParam As SqlParameter

		Try
			asWhere = New List(Of String)
			sCommand = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid]" & _
						" FROM [SupplierList]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' Only String values switch to LIKE. DBNull and non-string values keep "=".
					If TypeOf spParam.Value Is String Then
						' The pattern comes from the value itself. For example, a value of "12%"
						' matches anything starting with "12".
						asWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] LIKE " & spParam.ParameterName)
					Else
						asWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] = " & spParam.ParameterName)
					End If
				End If
			Next

			' Without parameters, no WHERE clause is written and the whole table is returned.
			If asWhere.Count > 0 Then
				sCommand = sCommand & " WHERE " & Join(asWhere.ToArray, " AND ")
			End If

			Using cmd As SqlCommand = New SqlCommand(sCommand, scConnection)

				cmd.Parameters.AddRange(aspParams)

				Using adp As New SqlDataAdapter(cmd)

					dsSupplierList = New clsDsSupplierList
					adp.Fill(dsSupplierList, "SupplierList")

				End Using 'adp
			End Using 'cmd

		Catch ex1 As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbSupplierList.GetDataSet: " & _
				"Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

		Return dsSupplierList

	End Function

	' ******************************************************************************************************************
	' * Get the requested data from the "SupplierList" table into a dataset and return the dataset.                *
	' * The where clause will be dynamically constructed as: [name] LIKE @name and [name2] LIKE @name2               *
	' * The "Like" comparison function is used only for string parameters, all others use the normal "=" comparison. *
	' *                                                                                                                *
	' * @param strOrderBy Field(s) to sort by.                                                                 *
	' * @param scConnection SQL connection to use to get the data.                                             *
	' * @param aspParams Search parameters.                                                                        *
	' * @return Dataset                                                                               *
	' ******************************************************************************************************************
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
					ByVal scConnection As SqlConnection, _
					ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplierList

		Dim sCommand As String
		Dim dsSupplierList As clsDsSupplierList
		Dim asWhere As List(Of String)
		Dim spParam As SqlParameter

		Try
			asWhere = New List(Of String)
			sCommand = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid]" & _
						" FROM [SupplierList]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' The choice between LIKE and "=" follows the value's runtime type, not the
					' parameter's SqlDbType.
					If TypeOf spParam.Value Is String Then
						asWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] LIKE " & spParam.ParameterName)
					Else
						asWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] = " & spParam.ParameterName)
					End If
				End If
			Next

			If asWhere.Count > 0 Then
				sCommand = sCommand & " WHERE " & Join(asWhere.ToArray, " AND ")
			End If

			' The sort clause goes after the WHERE clause. The text is used as given, so an empty
			' strOrderBy makes the statement fail.
			sCommand = sCommand & " ORDER BY " & strOrderBy

			Using cmd As SqlCommand = New SqlCommand(sCommand, scConnection)

				' These parameter instances are now owned by this command and cannot be passed to
				' another call.
				cmd.Parameters.AddRange(aspParams)

				Using adp As New SqlDataAdapter(cmd)

					dsSupplierList = New clsDsSupplierList
					adp.Fill(dsSupplierList, "SupplierList")

				End Using 'adp
			End Using 'cmd

		Catch ex1 As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbSupplierList.GetDataSet: " & _
				"Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

		Return dsSupplierList

	End Function

	' **********************************************************************************************************
	' * Get the requested data from the "SupplierList" table into a typed dataset and return the dataset. 	 *
	' * @param scConnection SQL connection to use to get the data.                                             *
	' * @param intID The "ID" field key.                                                                  *
	' * @return Dataset                                                                               		 *
	' **********************************************************************************************************
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
						ByVal intID As Integer) As clsDsSupplierList

		Dim sCommand As String
		Dim dsSupplierList As clsDsSupplierList

		Try
			sCommand = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid]" & _
						" FROM [SupplierList]" & _
						" WHERE [ID] = @ID"

			Using cmd As SqlCommand = New SqlCommand(sCommand, scConnection)

				' @ID is typed as int, taken from the Integer argument.
				cmd.Parameters.AddWithValue("@ID", intID)

				Using adp As New SqlDataAdapter(cmd)

					dsSupplierList = New clsDsSupplierList
					' If no row has this ID, the SupplierList table in the data set is empty.
					adp.Fill(dsSupplierList, "SupplierList")

				End Using 'adp
			End Using 'cmd

		Catch ex1 As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbSupplierList.GetDataSet: " & _
				"Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

		Return dsSupplierList

	End Function

	' **********************************************************************************************************
	' * Get the requested data from the "SupplierList" table into a typed dataset and return the dataset. 		 *
	' * @param strOrderBy Field(s) to sort by.                                                                 *
	' * @param scConnection SQL connection to use to get the data.                                             *
	' * @param intID The "ID" field key.                                                                  *
	' * @return Dataset                                                                               		 *
	' **********************************************************************************************************
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
						ByVal scConnection As SqlConnection, _
						ByVal intID As Integer) As clsDsSupplierList

		Dim sCommand As String
		Dim dsSupplierList As clsDsSupplierList

		Try
			sCommand = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid]" & _
						" FROM [SupplierList]" & _
						" WHERE [ID] = @ID" & _
						" ORDER BY " & strOrderBy

			Using cmd As SqlCommand = New SqlCommand(sCommand, scConnection)

				cmd.Parameters.AddWithValue("@ID", intID)

				Using adp As New SqlDataAdapter(cmd)

					dsSupplierList = New clsDsSupplierList
					adp.Fill(dsSupplierList, "SupplierList")

				End Using 'adp
			End Using 'cmd

		Catch ex1 As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbSupplierList.GetDataSet: " & _
				"Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

		Return dsSupplierList

	End Function

	' ******************************************************************************************************************
	' * Get the record corresponding to the specified "ID" into a dataset and return the dataset.        *
	' *                                                                                                                *
	' * @param scConnection SQL connection to use to get the data.                                             *
	' * @param intID The "ID" field key.                                                                       *
	' * @return Dataset                                                                                                *
	' ******************************************************************************************************************
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
		 			ByVal intID As Integer) _
			As clsDsSupplierList

		Dim sCommand As String
		Dim dsSupplierList As clsDsSupplierList

		Try
			sCommand = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid]" & _
						" FROM [SupplierList]" & _
						" WHERE [ID] = @ID"

			Using cmd As SqlCommand = New SqlCommand(sCommand, scConnection)

				' @ID is typed as int, taken from the Integer argument.
				cmd.Parameters.AddWithValue("@ID", intID)

				Using adp As New SqlDataAdapter(cmd)

					dsSupplierList = New clsDsSupplierList
					' The record comes back inside a data set, not as a row. The caller reads it
					' from the SupplierList table, which is empty when no row has this ID.
					adp.Fill(dsSupplierList, "SupplierList")

				End Using 'adp
			End Using 'cmd

		Catch ex1 As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbSupplierList.GetRecord: " & _
				"Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

		Return dsSupplierList

	End Function

	' ******************************************************************************************************************
	' * Get the record corresponding to the specified parameters into a dataset and return the dataset.        *
	' *                                                                                                                *
	' * @param scConnection SQL connection to use to get the data.                                             *
	' * @param aspParams Search parameters.                                                                        *
	' * @return Dataset                                                                                                *
	' ******************************************************************************************************************
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
		 			ByVal ParamArray aspParams() As SqlParameter) _
			As clsDsSupplierList

		Dim sCommand As String
		Dim dsSupplierList As clsDsSupplierList
		Dim asWhere As List(Of String)
		Dim spParam As SqlParameter

		Try
			asWhere = New List(Of String)
			sCommand = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid]" & _
						" FROM [SupplierList]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' Every parameter becomes an exact "=" match, whatever its value type.
					asWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next

			' With no parameters, every row of the table is returned even though the method is
			' named for a single record.
			If asWhere.Count > 0 Then
				sCommand = sCommand & " WHERE " & Join(asWhere.ToArray, " AND ")
			End If

			Using cmd As SqlCommand = New SqlCommand(sCommand, scConnection)

				' The parameters become owned by this command's collection and cannot be reused in
				' another call.
				cmd.Parameters.AddRange(aspParams)

				Using adp As New SqlDataAdapter(cmd)

					dsSupplierList = New clsDsSupplierList
					adp.Fill(dsSupplierList, "SupplierList")

				End Using 'adp
			End Using 'cmd

		Catch ex1 As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbSupplierList.GetRecord: " & _
				"Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

		Return dsSupplierList

	End Function

	' ******************************************************************************************************************
	' * Get the record corresponding to the specified parameters into a dataset and return the dataset.        *
	' * The where clause will be dynamically constructed as: [name] LIKE @name and [name2] LIKE @name2                *
	' * The "Like" comparison function is used only for string parameters, all others use the normal "=" comparison. *
	' *                                                                                                                *
	' * @param scConnection SQL connection to use to get the data.                                             *
	' * @param aspParams Search parameters.                                                                            *
	' * @return Dataset                                                                                                *
	' ******************************************************************************************************************
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
		 			ByVal ParamArray aspParams() As SqlParameter) _
			As clsDsSupplierList

		Dim sCommand As String
		Dim dsSupplierList As clsDsSupplierList
		Dim asWhere As List(Of String)
		Dim spParam As SqlParameter

		Try
			asWhere = New List(Of String)
			sCommand = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid]" & _
						" FROM [SupplierList]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' String values get LIKE and all other values get "=". Wildcards must be
					' written into the string values by the caller.
					If TypeOf spParam.Value Is String Then
						asWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] LIKE " & spParam.ParameterName)
					Else
						asWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] = " & spParam.ParameterName)
					End If
				End If
			Next

			If asWhere.Count > 0 Then
				sCommand = sCommand & " WHERE " & Join(asWhere.ToArray, " AND ")
			End If

			Using cmd As SqlCommand = New SqlCommand(sCommand, scConnection)

				' These parameter instances are now owned by this command and cannot be passed to
				' another call.
				cmd.Parameters.AddRange(aspParams)

				Using adp As New SqlDataAdapter(cmd)

					dsSupplierList = New clsDsSupplierList
					' All matching rows are loaded into the data set, not just the first one.
					adp.Fill(dsSupplierList, "SupplierList")

				End Using 'adp
			End Using 'cmd

		Catch ex1 As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbSupplierList.GetRecord: " & _
				"Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

		Return dsSupplierList

	End Function

	' ******************************************************************************************************************
	' * Get the requested data from the SupplierList into a datarow and return the datarow.                    *
	' *                                                                                                                *
	' * @param scConnection SQL connection to use to get the data.                                             *
	' * @return DataRow                                                                                               *
	' ******************************************************************************************************************
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrSupplierList

		Dim sCommand As String
		Dim drSupplierList As clsDrSupplierList = Nothing

		Try
			sCommand = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid]" & _
						" FROM [SupplierList]"

			' On a connection with a pending local transaction, SqlCommand runs only if that
			' transaction is assigned to it. stTransaction must be that transaction, or Nothing
			' when none is open.
			Using cmd As SqlCommand = New SqlCommand(sCommand, scConnection, stTransaction)

				Using adp As New SqlDataAdapter(cmd)

					Using dtSupplierList As New clsDtSupplierList

						' There is no WHERE clause, so the whole table is read even though at most
						' one row is returned.
						adp.Fill(dtSupplierList)

						' Only the first row is returned, and Nothing when the table is empty.
						' With no ORDER BY, which row comes first is up to the server.
						If dtSupplierList.Rows.Count > 0 Then
							drSupplierList = CType(dtSupplierList.Rows(0), clsDrSupplierList)
						End If

					End Using 'dtSupplierList
				End Using 'adp
			End Using 'cmd

		Catch ex1 As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbSupplierList.GetDataRow: " & _
				"Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

		Return drSupplierList

	End Function

	' ******************************************************************************************************************
	' * Get the requested data from the "SupplierList" table into a datarow and return the datarow.                    *
	' * The where clause will be dynamically constructed as: [name] = @name and [name2] = @name2                     *
	' *                                                                                                                *
	' * @param scConnection SQL connection to use to get the data.                                             *
	' * @param aspParams Search parameters.                                                                            *
	' * @return DataRow                                                                                               *
	' ******************************************************************************************************************
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
		 			ByVal ParamArray aspParams() As SqlParameter) As clsDrSupplierList

		Dim sCommand As String
		Dim drSupplierList As clsDrSupplierList = Nothing
		Dim asWhere As List(Of String)
		Dim spParam As SqlParameter

		Try
			asWhere = New List(Of String)
			sCommand = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid]" & _
						" FROM [SupplierList]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' Every parameter becomes an exact "=" match. For example, "@ID" gives "[ID] =
					' @ID".
					asWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next

			' With no parameters, every row matches and the first one read is returned.
			If asWhere.Count > 0 Then
				sCommand = sCommand & " WHERE " & Join(asWhere.ToArray, " AND ")
			End If

			' The command joins the caller's transaction. It must be the transaction active on
			' this connection, or Nothing when none is open.
			Using cmd As SqlCommand = New SqlCommand(sCommand, scConnection, stTransaction)

				' Each SqlParameter can belong to only one collection, so the same instances
				' cannot be passed to another call.
				cmd.Parameters.AddRange(aspParams)

				Using adp As New SqlDataAdapter(cmd)

					Using dtSupplierList As New clsDtSupplierList

						adp.Fill(dtSupplierList)

						' When several rows match, only the first one read is returned. The result
						' is Nothing when none match, so callers must test for Nothing.
						If dtSupplierList.Rows.Count > 0 Then
							drSupplierList = CType(dtSupplierList.Rows(0), clsDrSupplierList)
						End If

					End Using 'dtSupplierList
				End Using 'adp
			End Using 'cmd

		Catch ex1 As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbSupplierList.GetDataRow: " & _
				"Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

		Return drSupplierList

	End Function 'GetDataRow

End Class
