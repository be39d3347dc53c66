Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSupplier

#Region "Class Level Methods."

#Region " GetDataSet Methods "

	''' <summary>
	''' Returns all the records in the Supplier table in a new clsDsSupplier object.
	''' </summary>
	''' <exception cref="Threading.ThreadAbortException">Due to use of Response.End, can throw a ThreadAbortException.</exception>
	''' <exception cref="ApplicationException">Thrown when any exception is encountered.</exception>
	Friend Shared Function GetDataSet() As clsDsSupplier
		Dim dsSupplier As clsDsSupplier						'Dataset.
		Dim strSQLQuery As String							'The command to be used to retrieve the data.

		Try
			'Define the query.
			strSQLQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

			'Setup and open the connection.
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()

				'Execute the command.
				Using scCommand As New SqlCommand(strSQLQuery, scConnection)
					Using sdaSupplier As New SqlDataAdapter(scCommand)
						dsSupplier = New clsDsSupplier						'Create a new instance of the dataset.
						sdaSupplier.Fill(CType(dsSupplier, DataSet), "Supplier")
					End Using
				End Using

				'Close the connection.
				scConnection.Close()
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
		End Try

		Return dsSupplier
	End Function

	''' <summary>
	''' Returns all the records in the Supplier table in the specified sort order in a new clsDsSupplier object.
	''' </summary>
	''' <param name="strOrderBy">The expression defining the sort and order by for this query.</param>
	''' <returns>A clsDsSupplier object containing the requested data.</returns>
	''' <exception cref="Threading.ThreadAbortException">Due to use of Response.End, can throw a ThreadAbortException.</exception>
	''' <exception cref="ApplicationException">Thrown when any exception is encountered.</exception>
	Friend Shared Function GetDataSetSort(strOrderBy As String) As clsDsSupplier
		Dim dsSupplier As clsDsSupplier						'Dataset.
		Dim strSQLQuery As String							'The command to be used to retrieve the data.

		Try
			'Define the query.
			strSQLQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] ORDER BY " & strOrderBy

			'Setup and open the connection.
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()

				'Execute the command.
				Using scCommand As New SqlCommand(strSQLQuery, scConnection)
					Using sdaSupplier As New SqlDataAdapter(scCommand)
						dsSupplier = New clsDsSupplier						'Create a new instance of the dataset.
						sdaSupplier.Fill(CType(dsSupplier, DataSet), "Supplier")
					End Using
				End Using

				'Close the connection.
				scConnection.Close()
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
		End Try

		Return dsSupplier
	End Function

	''' <summary>
	''' Returns all the records, matching the given filter, from the Supplier table in a new clsDsSupplier object.
	''' </summary>
	''' <param name="aspParams">The parameters used to define the filter.
	''' Each parameter should be of the form: strParamName = strParamValue.
	''' The strParamName part of the parameter should exactly match the name used in the Supplier table.
	''' Each parameter name should begin with "@".
	''' The names should be the same as in the Supplier table.</param>
	''' <returns>A clsDsSupplier object containing the requested data.</returns>
	''' <example>The following code example shows a call to this function with three parameters.
	''' <code>Dim dsSupplier As clsDsSupplier
	''' dsSupplier = clsDbSupplier.GetDataSet(New SqlClient.SqlParameter("@strParam1", strParam1), 
	'''							                 New SqlClient.SqlParameter("@strParam2", strParam2), 
	'''							                 New SqlClient.SqlParameter("@strParam3", strParam3))</code></example>
	''' <exception cref="Threading.ThreadAbortException">Due to use of Response.End, can throw a ThreadAbortException.</exception>
	''' <exception cref="ApplicationException">Thrown when any exception is encountered.</exception>
	Friend Shared Function GetDataSet(ParamArray aspParams() As SqlParameter) As clsDsSupplier
		Dim dsSupplier As clsDsSupplier						'Dataset.
		Dim strSQLQuery As String							'The command to be used to retrieve the data.
		Dim alsParams As New List(Of String)				'Used to constuct the WHERE clause.

		Try
			'Define the query.
			strSQLQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

			'Build the WHERE clause.
			For Each spParam As SqlParameter In aspParams
				'If the parameter does not begin with "@" throw an exception.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam

			'If there are elements in the parameter arraylist, construct the WHERE clause.
			If alsParams.Count > 0 Then
				strSQLQuery = strSQLQuery & " WHERE " & Join(alsParams.ToArray, " AND ")
			End If

			'Setup and open the connection.
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()

				'Execute the command.
				Using scCommand As New SqlCommand(strSQLQuery, scConnection)
					'Add the parameters to the command.
					scCommand.Parameters.AddRange(aspParams)
					Using sdaSupplier As New SqlDataAdapter(scCommand)
						dsSupplier = New clsDsSupplier						'Create a new instance of the dataset.
						sdaSupplier.Fill(CType(dsSupplier, DataSet), "Supplier")
					End Using
				End Using

				'Close the connection.
				scConnection.Close()
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
		End Try

		Return dsSupplier
	End Function

	''' <summary>
	''' Returns all the records, matching the given filter, from the Supplier table in the specified sort order in a new clsDsSupplier object.
	''' </summary>
	''' <param name="strOrderBy">The expression defining the sort order for this query.</param>
	''' <param name="aspParams">The parameters used to define the filter.
	''' Each parameter should be of the form: strParamName = strParamValue.
	''' The strParamName part of the parameter should exactly match the name used in the Supplier table.
	''' Each parameter name should begin with "@".
	''' The names should be the same as in the Supplier table.</param>
	''' <returns>A clsDsSupplier object containing the requested data.</returns>
	''' <example>The following code example shows a call to this function with three parameters.
	''' <code>Dim dsSupplier As clsDsSupplier
	''' dsSupplier = clsDbSupplier.GetDataSet(New SqlClient.SqlParameter("@strParam1", strParam1), 
	'''							                 New SqlClient.SqlParameter("@strParam2", strParam2), 
	'''							                 New SqlClient.SqlParameter("@strParam3", strParam3))</code></example>
	''' <exception cref="Threading.ThreadAbortException">Due to use of Response.End, can throw a ThreadAbortException.</exception>
	''' <exception cref="ApplicationException">Thrown when any exception is encountered.</exception>
	Friend Shared Function GetDataSetSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDsSupplier
		Dim dsSupplier As clsDsSupplier						'Dataset.
		Dim strSQLQuery As String							'The command to be used to retrieve the data.
		Dim alsParams As New List(Of String)				'Used to constuct the WHERE clause.

		Try
			'Define the query.
			strSQLQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

			'Build the WHERE clause.
			For Each spParam As SqlParameter In aspParams
				'If the parameter does not begin with "@" throw an exception.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam

			'If there are elements in the parameter arraylist, construct the WHERE clause.
			If alsParams.Count > 0 Then
				strSQLQuery = strSQLQuery & " WHERE " & Join(alsParams.ToArray, " AND ")
			End If

			'Append the order by clause.
			strSQLQuery = strSQLQuery & " ORDER BY " & strOrderBy

			'Setup and open the connection.
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()

				'Execute the command.
				Using scCommand As New SqlCommand(strSQLQuery, scConnection)
					'Add the parameters to the command.
					scCommand.Parameters.AddRange(aspParams)
					Using sdaSupplier As New SqlDataAdapter(scCommand)
						dsSupplier = New clsDsSupplier						'Create a new instance of the dataset.
						sdaSupplier.Fill(CType(dsSupplier, DataSet), "Supplier")
					End Using
				End Using

				'Close the connection.
				scConnection.Close()
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
		End Try

		Return dsSupplier
	End Function

	''' <summary>
	''' Returns all the records, matching the given filter, from the Supplier table in a new clsDsSupplier object.
	''' The filter pair should be used when filtering on a string.
	''' </summary>
	''' <param name="aspParams">The parameters used to define the filter.
	''' Each parameter should be of the form: strParamName = strParamValue.
	''' The strParamName part of the parameter should exactly match the name used in the Supplier table.
	''' Each parameter name should begin with "@".
	''' The names should be the same as in the Supplier table.</param>
	''' <returns>A clsDsSupplier object containing the requested data.</returns>
	''' <example>The following code example shows a call to this function with three parameters.
	''' <code>Dim dsSupplier As clsDsSupplier
	''' dsSupplier = clsDbSupplier.GetDataSet(New SqlClient.SqlParameter("@strParam1", strParam1), 
	'''							                 New SqlClient.SqlParameter("@strParam2", strParam2), 
	'''							                 New SqlClient.SqlParameter("@strParam3", strParam3))</code></example>
	''' <exception cref="Threading.ThreadAbortException">Due to use of Response.End, can throw a ThreadAbortException.</exception>
	''' <exception cref="ApplicationException">Thrown when any exception is encountered.</exception>
	Friend Shared Function GetDataSetLike(ParamArray aspParams() As SqlParameter) As clsDsSupplier
		Dim dsSupplier As clsDsSupplier						'Dataset.
		Dim strSQLQuery As String							'The command to be used to retrieve the data.
		Dim alsParams As New List(Of String)				'Used to constuct the WHERE clause.

		Try
			'Define the query.
			strSQLQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

			'Build the WHERE clause.
			For Each spParam As SqlParameter In aspParams
				'If the parameter does not begin with "@" throw an exception.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				'If the value of the parameter is a string use LIKE otherwise use = comparison.
				If TypeOf spParam.Value Is String Then
					alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				ElseIf TypeOf spParam.Value Is DBNull Then
					alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] IS NULL")
				Else
					alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next spParam

			'If there are elements in the parameter arraylist, construct the WHERE clause.
			If alsParams.Count > 0 Then
				strSQLQuery = strSQLQuery & " WHERE " & Join(alsParams.ToArray, " AND ")
			End If

			'Setup and open the connection.
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()

				'Execute the command.
				Using scCommand As New SqlCommand(strSQLQuery, scConnection)
					'Add the parameters to the command.
					scCommand.Parameters.AddRange(aspParams)
					Using sdaSupplier As New SqlDataAdapter(scCommand)
						dsSupplier = New clsDsSupplier						'Create a new instance of the dataset.
						sdaSupplier.Fill(CType(dsSupplier, DataSet), "Supplier")
					End Using
				End Using

				'Close the connection.
				scConnection.Close()
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
		End Try

		Return dsSupplier
	End Function

	''' <summary>
	''' Returns all the records, matching the given filter, from the Supplier table in a new clsDsSupplier object.
	''' The filter pair should be used when filtering on a string.
	''' </summary>
	''' <param name="strOrderBy">The expression defining the sort order for this query.</param>
	''' <param name="aspParams">The parameters used to define the filter.
	''' Each parameter should be of the form: strParamName = strParamValue.
	''' The strParamName part of the parameter should exactly match the name used in the Supplier table.
	''' Each parameter name should begin with "@".
	''' The names should be the same as in the Supplier table.</param>
	''' <returns>A clsDsSupplier object containing the requested data.</returns>
	''' <example>The following code example shows a call to this function with three parameters.
	''' <code>Dim dsSupplier As clsDsSupplier
	''' dsSupplier = clsDbSupplier.GetDataSet(New SqlClient.SqlParameter("@strParam1", strParam1), 
	'''							                 New SqlClient.SqlParameter("@strParam2", strParam2), 
	'''							                 New SqlClient.SqlParameter("@strParam3", strParam3))</code></example>
	''' <exception cref="Threading.ThreadAbortException">Due to use of Response.End, can throw a ThreadAbortException.</exception>
	''' <exception cref="ApplicationException">Thrown when any exception is encountered.</exception>
	Friend Shared Function GetDataSetLikeSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDsSupplier
		Dim dsSupplier As clsDsSupplier						'Dataset.
		Dim strSQLQuery As String							'The command to be used to retrieve the data.
		Dim alsParams As New List(Of String)				'Used to constuct the WHERE clause.

		Try
			'Define the query.
			strSQLQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

			'Build the WHERE clause.
			For Each spParam As SqlParameter In aspParams
				'If the parameter does not begin with "@" throw an exception.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				'If the value of the parameter is a string use LIKE otherwise use = comparison.
				If TypeOf spParam.Value Is String Then
					alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				ElseIf TypeOf spParam.Value Is DBNull Then
					alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] IS NULL")
				Else
					alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next spParam

			'If there are elements in the parameter arraylist, construct the WHERE clause.
			If alsParams.Count > 0 Then
				strSQLQuery = strSQLQuery & " WHERE " & Join(alsParams.ToArray, " AND ")
			End If

			'Append the order by clause.
			strSQLQuery = strSQLQuery & " ORDER BY " & strOrderBy

			'Setup and open the connection.
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()

				'Execute the command.
				Using scCommand As New SqlCommand(strSQLQuery, scConnection)
					'Add the parameters to the command.
					scCommand.Parameters.AddRange(aspParams)
					Using sdaSupplier As New SqlDataAdapter(scCommand)
						dsSupplier = New clsDsSupplier						'Create a new instance of the dataset.
						sdaSupplier.Fill(CType(dsSupplier, DataSet), "Supplier")
					End Using
				End Using

				'Close the connection.
				scConnection.Close()
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
		End Try

		Return dsSupplier
	End Function

	''' <summary>
	''' Returns the record with the primary key, matching the given ID, from the Supplier table in a new clsDsSupplier object.
	''' </summary>
	''' <param name="intID">The primary key value used to retrieve the record.</param>
	''' <returns>A clsDsSupplier object containing the requested data.</returns>
	''' <exception cref="Threading.ThreadAbortException">Due to use of Response.End, can throw a ThreadAbortException.</exception>
	''' <exception cref="ApplicationException">Thrown when any exception is encountered.</exception>
	Friend Shared Function GetDataSet(intID As Integer) As clsDsSupplier
		Dim dsSupplier As clsDsSupplier						'Dataset.
		Dim strSQLQuery As String							'The command to be used to retrieve the data.

		Try
			'Define the query.
			strSQLQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] WHERE [ID] = @ID"

			'Setup and open the connection.
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()

				'Execute the command.
				Using scCommand As New SqlCommand(strSQLQuery, scConnection)
					scCommand.Parameters.AddWithValue("@ID", intID)

					Using sdaSupplier As New SqlDataAdapter(scCommand)
						dsSupplier = New clsDsSupplier						'Create a new instance of the dataset.
						sdaSupplier.Fill(CType(dsSupplier, DataSet), "Supplier")
					End Using
				End Using

				'Close the connection.
				scConnection.Close()
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
		End Try

		Return dsSupplier
	End Function

	''' <summary>
	''' Returns the record with the primary key, matching the given ID, from the Supplier table in the specified sort order in a new clsDsSupplier object.
	''' </summary>
	''' <param name="strOrderBy">The expression defining the sort order for this query.</param>
	''' <param name="intID">The primary key value used to retrieve the record.</param>
	''' <returns>A clsDsSupplier object containing the requested data.</returns>
	''' <exception cref="Threading.ThreadAbortException">Due to use of Response.End, can throw a ThreadAbortException.</exception>
	''' <exception cref="ApplicationException">Thrown when any exception is encountered.</exception>
	Friend Shared Function GetDataSetSort(strOrderBy As String, intID As Integer) As clsDsSupplier
		Dim dsSupplier As clsDsSupplier						'Dataset.
		Dim strSQLQuery As String							'The command to be used to retrieve the data.

		Try
			'Define the query.
			strSQLQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] WHERE [ID] = @ID ORDER BY " & strOrderBy

			'Setup and open the connection.
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()

				'Execute the command.
				Using scCommand As New SqlCommand(strSQLQuery, scConnection)
					scCommand.Parameters.AddWithValue("@ID", intID)

					Using sdaSupplier As New SqlDataAdapter(scCommand)
						dsSupplier = New clsDsSupplier						'Create a new instance of the dataset.
						sdaSupplier.Fill(CType(dsSupplier, DataSet), "Supplier")
					End Using
				End Using

				'Close the connection.
				scConnection.Close()
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
		End Try

		Return dsSupplier
	End Function

#End Region

#Region " GetRecord Methods "

	''' <summary>Returns the record matching the given primary key value in a clsDsSupplier object.</summary>
	''' <param name="intID">The primary key value used to retrieve the record.</param>
	''' <returns>A clsDsSupplier object containing the requested data.</returns>
	''' <exception cref="Threading.ThreadAbortException">Due to use of Response.End, can throw a ThreadAbortException</exception>
	''' <exception cref="ApplicationException">Thrown when any exception is encountered.</exception>
	Friend Shared Function GetRecord(intID As Integer) As clsDsSupplier
		Dim dsSupplier As clsDsSupplier						'Dataset.
		Dim strSQLQuery As String							'The command to be used to retrieve the data.

		Try
			'Define the query.
			strSQLQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] WHERE [ID] = @ID"

			'Setup and open the connection.
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				'Execute the command.
				Using scCommand As New SqlCommand(strSQLQuery, scConnection)
					scCommand.Parameters.AddWithValue("@ID", intID)
					Using sdaSupplier As New SqlDataAdapter(scCommand)
						dsSupplier = New clsDsSupplier						'Create a new instance of the dataset.
						sdaSupplier.Fill(CType(dsSupplier, DataSet), "Supplier")
					End Using
				End Using
				'Close the connection.
				scConnection.Close()
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplier.GetRecord: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
		End Try

		Return dsSupplier
	End Function

	''' <summary>
	''' Returns the first record, to satisfy the given filter conditions, in a clsDsSupplier object.
	''' </summary>
	''' <param name="aspParams">The parameters used to define the filter.
	''' Each parameter should be of the form: strParamName = strParamValue.
	''' The strParamName part of the parameter should exactly match the name used in the Supplier table.
	''' Each parameter name should begin with "@".
	''' The names should be the same as in the Supplier table.</param>
	''' <returns>A clsDsSupplier object containing the requested data.</returns>
	''' <example>The following code example shows a call to this function with three parameters.
	''' <code>Dim dsSupplier As clsDsSupplier
	''' dsSupplier = clsDbSupplier.GetDataSet(New SqlClient.SqlParameter("@strParam1", strParam1), 
	'''							                 New SqlClient.SqlParameter("@strParam2", strParam2), 
	'''							                 New SqlClient.SqlParameter("@strParam3", strParam3))</code></example>
	''' <exception cref="Threading.ThreadAbortException">Due to use of Response.End, can throw a ThreadAbortException</exception>
	''' <exception cref="ApplicationException">Thrown when any exception is encountered.</exception>
	Friend Shared Function GetRecord(ParamArray aspParams() As SqlParameter) As clsDsSupplier
		Dim dsSupplier As clsDsSupplier						'Dataset.
		Dim strSQLQuery As String							'The command to be used to retrieve the data.
		Dim alsParams As New List(Of String)				'Used to constuct the WHERE clause.

		Try
			'Define the query.
			strSQLQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

			'Build the WHERE clause.
			For Each spParam As SqlParameter In aspParams
				'If the parameter does not begin with "@" throw an exception.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam

			'If there are elements in the parameter arraylist, construct the WHERE clause.
			If alsParams.Count > 0 Then
				strSQLQuery = strSQLQuery & " WHERE " & Join(alsParams.ToArray, " AND ")
			End If

			'Setup and open the connection.
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()

				'Execute the command.
				Using scCommand As New SqlCommand(strSQLQuery, scConnection)
					'Add the parameters to the command.
					scCommand.Parameters.AddRange(aspParams)
					Using sdaSupplier As New SqlDataAdapter(scCommand)
						dsSupplier = New clsDsSupplier						'Create a new instance of the dataset.
						sdaSupplier.Fill(CType(dsSupplier, DataSet), "Supplier")
					End Using
				End Using

				'Close the connection.
				scConnection.Close()
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplier.GetRecord: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
		End Try

		Return dsSupplier
	End Function

	''' <summary>
	''' Returns the first record, to satisfy the given filter conditions, in a clsDsSupplier object.
	''' The filter pair should be used when filtering on a string.
	''' </summary>
	''' <param name="aspParams">The parameters used to define the filter.
	''' Each parameter should be of the form: strParamName = strParamValue.
	''' The strParamName part of the parameter should exactly match the name used in the Supplier table.
	''' Each parameter name should begin with "@".
	''' The names should be the same as in the Supplier table.</param>
	''' <returns>A clsDsSupplier object containing the requested data.</returns>
	''' <example>The following code example shows a call to this function with three parameters.
	''' <code>Dim dsSupplier As clsDsSupplier
	''' dsSupplier = clsDbSupplier.GetDataSet(New SqlClient.SqlParameter("@strParam1", strParam1), 
	'''							                 New SqlClient.SqlParameter("@strParam2", strParam2), 
	'''							                 New SqlClient.SqlParameter("@strParam3", strParam3))</code></example>
	''' <exception cref="Threading.ThreadAbortException">Due to use of Response.End, can throw a ThreadAbortException</exception>
	''' <exception cref="ApplicationException">Thrown when any exception is encountered.</exception>
	Friend Shared Function GetRecordLike(ParamArray aspParams() As SqlParameter) As clsDsSupplier
		Dim dsSupplier As clsDsSupplier						'Dataset.
		Dim strSQLQuery As String							'The command to be used to retrieve the data.
		Dim alsParams As New List(Of String)				'Used to constuct the WHERE clause.

		Try
			'Define the query.
			strSQLQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

			'Build the WHERE clause.
			For Each spParam As SqlParameter In aspParams
				'If the parameter does not begin with "@" throw an exception.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				'If the value of the parameter is a string use LIKE otherwise use = comparison.
				If TypeOf spParam.Value Is String Then
					alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				ElseIf TypeOf spParam.Value Is DBNull Then
					alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] IS NULL")
				Else
					alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next spParam

			'If there are elements in the parameter arraylist, construct the WHERE clause.
			If alsParams.Count > 0 Then
				strSQLQuery = strSQLQuery & " WHERE " & Join(alsParams.ToArray, " AND ")
			End If

			'Setup and open the connection.
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()

				'Execute the command.
				Using scCommand As New SqlCommand(strSQLQuery, scConnection)
					'Add the parameters to the command.
					scCommand.Parameters.AddRange(aspParams)
					Using sdaSupplier As New SqlDataAdapter(scCommand)
						dsSupplier = New clsDsSupplier						'Create a new instance of the dataset.
						sdaSupplier.Fill(CType(dsSupplier, DataSet), "Supplier")
					End Using
				End Using

				'Close the connection.
				scConnection.Close()
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplier.GetRecord: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
		End Try

		Return dsSupplier
	End Function

#End Region

#Region " GetDataRow Methods "

	''' <summary>
	''' Returns the first record in a clsDrSupplier object.
	''' </summary>
	''' <param name="scConnection">The connection to be used to retrieve the data.</param>
	''' <returns>A clsDrSupplier object containing the requested data.</returns>
	Friend Shared Function GetDataRow(scConnection As SqlConnection) As clsDrSupplier
		Dim drSupplier As clsDrSupplier = Nothing				'Data Row.

		Try

			Dim strSQLQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

			'Execute the command.
			Using scCommand As New SqlCommand(strSQLQuery, scConnection)
				Using sdaSupplier As New SqlDataAdapter(scCommand)
					Using dtSupplier As New clsDtSupplier
						sdaSupplier.Fill(dtSupplier)
						If dtSupplier.Rows.Count > 0 Then
							drSupplier = CType(dtSupplier.Rows(0), clsDrSupplier)
						End If
					End Using
				End Using
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
		End Try

		Return drSupplier
	End Function

	''' <summary>
	''' Returns the first record, to satisfy the given filter conditions, in a clsDrSupplier object.
	''' </summary>
	''' <param name="scConnection">The connection to be used to retrieve the data.</param>
	''' <param name="aspParams">The parameters used to define the filter.
	''' Each parameter should be of the form: strParamName = strParamValue.
	''' The strParamName part of the parameter should exactly match the name used in the Supplier table.
	''' Each parameter name should begin with "@".
	''' The names should be the same as in the Supplier table.</param>
	''' <returns>A clsDrSupplier object containing the requested data.</returns>
	''' <example>The following code example shows a call to this function with three parameters.
	''' <code>Dim drSupplier As clsDrSupplier
	''' drSupplier = clsDbSupplier.GetDataRow(scConnection, 
	'''                                               New SqlClient.SqlParameter("@strParam1", strParam1), 
	'''						                          New SqlClient.SqlParameter("@strParam2", strParam2), 
	'''						                          New SqlClient.SqlParameter("@strParam3", strParam3))</code>
	''' </example>
	Friend Shared Function GetDataRow(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDrSupplier
		Dim drSupplier As clsDrSupplier = Nothing				'Data Row.
		Dim strSQLQuery As String							'The command to be used to retrieve the data.
		Dim alsParams As New List(Of String)				'Used to constuct the WHERE clause.

		Try
			'Define the query.
			strSQLQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

			'Build the WHERE clause.
			For Each spParam As SqlParameter In aspParams
				'If the parameter does not begin with "@" throw an exception.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam

			'If there are elements in the parameter arraylist, construct the WHERE clause.
			If alsParams.Count > 0 Then
				strSQLQuery = strSQLQuery & " WHERE " & Join(alsParams.ToArray, " AND ")
			End If

			'Execute the command.
			Using scCommand As New SqlCommand(strSQLQuery, scConnection)
				'Add the parameters to the command.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaSupplier As New SqlDataAdapter(scCommand)
					Using dtSupplier As New clsDtSupplier
						sdaSupplier.Fill(dtSupplier)
						If dtSupplier.Rows.Count > 0 Then
							drSupplier = CType(dtSupplier.Rows(0), clsDrSupplier)
						End If
					End Using
				End Using
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
		End Try

		Return drSupplier
	End Function

#End Region

#End Region

End Class
