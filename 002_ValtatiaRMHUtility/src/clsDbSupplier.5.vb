' Writes changes to an existing row of the Supplier table through four Update overloads, each
' sending a single parameterized UPDATE that matches the row by its ID column. Three overloads set
' every column: two take typed arguments, and one reads the values from a clsDrSupplier row by
' column name. The fourth sets only the columns given in a list of SqlParameter objects. Every
' overload except the one that takes a caller's SqlConnection opens its own connection from
' g_strConnectionString for the call. All of them re-throw ThreadAbortException as it is and wrap
' any other error in an ApplicationException that keeps the original as its inner exception.
Partial Friend NotInheritable Class clsDbSupplier

#Region "Update"

	''' <summary>
	''' Full-row update from typed arguments, using a fresh connection. intID selects the row and is
	''' never written. Every other column is overwritten, so a caller changing one field must still
	''' pass the current values of all the rest.
	''' </summary>
	Friend Shared Sub Update(strCountry As String,
							 intHQID As Integer,
							 dtLastUpdated As DateTime,
							 strState As String,
							 intID As Integer,
							 strSupplierName As String,
							 strContactName As String,
							 strAddress1 As String,
							 strAddress2 As String,
							 strCity As String,
							 strZip As String,
							 strEmailAddress As String,
							 strWebPageAddress As String,
							 strCode As String,
							 strAccountNumber As String,
							 strTaxNumber As String,
							 intCurrencyID As Integer,
							 strPhoneNumber As String,
							 strFaxNumber As String,
							 strCustomText1 As String,
							 strCustomText2 As String,
							 strCustomText3 As String,
							 strCustomText4 As String,
							 strCustomText5 As String,
							 dblCustomNumber1 As Double,
							 dblCustomNumber2 As Double,
							 dblCustomNumber3 As Double,
							 dblCustomNumber4 As Double,
							 dblCustomNumber5 As Double,
							 dtCustomDate1 As DateTime?,
							 dtCustomDate2 As DateTime?,
							 dtCustomDate3 As DateTime?,
							 dtCustomDate4 As DateTime?,
							 dtCustomDate5 As DateTime?,
							 strNotes As String,
							 strTerms As String,
							 guidSyncGuid As Guid)

		Try
			' Each @name placeholder in this text must match a parameter added below. A column
			' added to the SET list without a matching parameter makes the server reject the
			' statement.
			Const cnSQL As String = "UPDATE [Supplier] " &
									"SET [Country] = @Country, " &
									"[HQID] = @HQID, " &
									"[LastUpdated] = @LastUpdated, " &
									"[State] = @State, " &
									"[SupplierName] = @SupplierName, " &
									"[ContactName] = @ContactName, " &
									"[Address1] = @Address1, " &
									"[Address2] = @Address2, " &
									"[City] = @City, " &
									"[Zip] = @Zip, " &
									"[EmailAddress] = @EmailAddress, " &
									"[WebPageAddress] = @WebPageAddress, " &
									"[Code] = @Code, " &
									"[AccountNumber] = @AccountNumber, " &
									"[TaxNumber] = @TaxNumber, " &
									"[CurrencyID] = @CurrencyID, " &
									"[PhoneNumber] = @PhoneNumber, " &
									"[FaxNumber] = @FaxNumber, " &
									"[CustomText1] = @CustomText1, " &
									"[CustomText2] = @CustomText2, " &
									"[CustomText3] = @CustomText3, " &
									"[CustomText4] = @CustomText4, " &
									"[CustomText5] = @CustomText5, " &
									"[CustomNumber1] = @CustomNumber1, " &
									"[CustomNumber2] = @CustomNumber2, " &
									"[CustomNumber3] = @CustomNumber3, " &
									"[CustomNumber4] = @CustomNumber4, " &
									"[CustomNumber5] = @CustomNumber5, " &
									"[CustomDate1] = @CustomDate1, " &
									"[CustomDate2] = @CustomDate2, " &
									"[CustomDate3] = @CustomDate3, " &
									"[CustomDate4] = @CustomDate4, " &
									"[CustomDate5] = @CustomDate5, " &
									"[Notes] = @Notes, " &
									"[Terms] = @Terms, " &
									"[SyncGuid] = @SyncGuid " &
									"WHERE [ID] = @ID"

			' The connection is opened just for this statement and released at End Using, so this
			' write runs outside any transaction the caller may hold on another connection.
			Using cnMain As New SqlClient.SqlConnection(g_strConnectionString)

				cnMain.Open()
				Using cmMain As New SqlClient.SqlCommand(cnSQL, cnMain)

					' Parameter order does not matter to SqlClient, because values are matched by
					' name and not by position.
					cmMain.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' String arguments go through as they are. Only the five custom dates below
					' get a DBNull mapping.
					cmMain.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
					cmMain.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					' SqlDbType.DateTime is SQL Server's datetime type, which starts at
					' 1753-01-01. A value such as DateTime.MinValue (year 1) is out of range and
					' fails when the command runs. LastUpdated comes from the caller, not from the
					' server clock.
					cmMain.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					cmMain.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
					cmMain.Parameters.Add("@SupplierName", SqlDbType.NVarChar).Value = strSupplierName
					cmMain.Parameters.Add("@ContactName", SqlDbType.NVarChar).Value = strContactName
					cmMain.Parameters.Add("@Address1", SqlDbType.NVarChar).Value = strAddress1
					cmMain.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
					cmMain.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
					cmMain.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
					cmMain.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
					cmMain.Parameters.Add("@WebPageAddress", SqlDbType.NVarChar).Value = strWebPageAddress
					cmMain.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					cmMain.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
					cmMain.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = strTaxNumber
					cmMain.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
					cmMain.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
					cmMain.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
					cmMain.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
					cmMain.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
					cmMain.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
					cmMain.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
					cmMain.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
					' SqlDbType.Float is SQL Server's 8-byte float, which matches a .NET Double,
					' so these values pass without loss of precision.
					cmMain.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
					cmMain.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
					cmMain.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
					cmMain.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
					cmMain.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5

					' A Nullable with no value becomes Nothing when boxed into Value, and
					' SqlClient treats a Nothing parameter value as not supplied, so the statement
					' would fail. Sending DBNull.Value instead stores a SQL NULL in the column.
					If Not dtCustomDate1.HasValue _
					 Then cmMain.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = DBNull.Value _
					 Else cmMain.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
					If Not dtCustomDate2.HasValue _
					 Then cmMain.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = DBNull.Value _
					 Else cmMain.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
					If Not dtCustomDate3.HasValue _
					 Then cmMain.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = DBNull.Value _
					 Else cmMain.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3
					If Not dtCustomDate4.HasValue _
					 Then cmMain.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = DBNull.Value _
					 Else cmMain.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
					If Not dtCustomDate5.HasValue _
					 Then cmMain.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = DBNull.Value _
					 Else cmMain.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5

					cmMain.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
					cmMain.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
					cmMain.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
					' The returned row count is ignored. If no row has this ID, nothing changes
					' and no error is raised.
					cmMain.ExecuteNonQuery()

				End Using
				' Closes the connection on success. If an exception occurs, the End Using disposal
				' releases it instead.
				cnMain.Close()

			End Using

		Catch exThread As Threading.ThreadAbortException
			' Rethrown before the general handler so that a thread abort is not wrapped in an
			' ApplicationException.
			Throw
		Catch ex As Exception
			' Keeps ex as the inner exception, so the original SqlException and its details stay
			' available to callers.
			Throw New ApplicationException("clsDbSupplier.Update: Error updating record in table ""Supplier"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Full-row update from a clsDrSupplier, read by column name. Every name used below must exist
	''' in the row, and each value is handed to its parameter without conversion or null mapping.
	''' </summary>
	Friend Shared Sub Update(drRow As clsDrSupplier)

		Try
			Const cnSQL As String = "UPDATE [Supplier] " &
									"SET [Country] = @Country, " &
									"[HQID] = @HQID, " &
									"[LastUpdated] = @LastUpdated, " &
									"[State] = @State, " &
									"[SupplierName] = @SupplierName, " &
									"[ContactName] = @ContactName, " &
									"[Address1] = @Address1, " &
									"[Address2] = @Address2, " &
									"[City] = @City, " &
									"[Zip] = @Zip, " &
									"[EmailAddress] = @EmailAddress, " &
									"[WebPageAddress] = @WebPageAddress, " &
									"[Code] = @Code, " &
									"[AccountNumber] = @AccountNumber, " &
									"[TaxNumber] = @TaxNumber, " &
									"[CurrencyID] = @CurrencyID, " &
									"[PhoneNumber] = @PhoneNumber, " &
									"[FaxNumber] = @FaxNumber, " &
									"[CustomText1] = @CustomText1, " &
									"[CustomText2] = @CustomText2, " &
									"[CustomText3] = @CustomText3, " &
									"[CustomText4] = @CustomText4, " &
									"[CustomText5] = @CustomText5, " &
									"[CustomNumber1] = @CustomNumber1, " &
									"[CustomNumber2] = @CustomNumber2, " &
									"[CustomNumber3] = @CustomNumber3, " &
									"[CustomNumber4] = @CustomNumber4, " &
									"[CustomNumber5] = @CustomNumber5, " &
									"[CustomDate1] = @CustomDate1, " &
									"[CustomDate2] = @CustomDate2, " &
									"[CustomDate3] = @CustomDate3, " &
									"[CustomDate4] = @CustomDate4, " &
									"[CustomDate5] = @CustomDate5, " &
									"[Notes] = @Notes, " &
									"[Terms] = @Terms, " &
									"[SyncGuid] = @SyncGuid " &
									"WHERE [ID] = @ID"

			Using cnMain As New SqlClient.SqlConnection(g_strConnectionString)

				cnMain.Open()
				Using cmMain As New SqlClient.SqlCommand(cnSQL, cnMain)

					' The row's value is assigned to Value directly, so the object it returns must
					' be something SqlClient can convert to the declared SqlDbType.
					cmMain.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
					cmMain.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
					cmMain.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
					cmMain.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
					cmMain.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
					cmMain.Parameters.Add("@SupplierName", SqlDbType.NVarChar).Value = drRow("SupplierName")
					cmMain.Parameters.Add("@ContactName", SqlDbType.NVarChar).Value = drRow("ContactName")
					cmMain.Parameters.Add("@Address1", SqlDbType.NVarChar).Value = drRow("Address1")
					cmMain.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
					cmMain.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
					cmMain.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
					cmMain.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow("EmailAddress")
					cmMain.Parameters.Add("@WebPageAddress", SqlDbType.NVarChar).Value = drRow("WebPageAddress")
					cmMain.Parameters.Add("@Code", SqlDbType.NVarChar).Value = drRow("Code")
					cmMain.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = drRow("AccountNumber")
					cmMain.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = drRow("TaxNumber")
					cmMain.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = drRow("CurrencyID")
					cmMain.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow("PhoneNumber")
					cmMain.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
					cmMain.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = drRow("CustomText1")
					cmMain.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = drRow("CustomText2")
					cmMain.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = drRow("CustomText3")
					cmMain.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = drRow("CustomText4")
					cmMain.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = drRow("CustomText5")
					cmMain.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = drRow("CustomNumber1")
					cmMain.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = drRow("CustomNumber2")
					cmMain.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = drRow("CustomNumber3")
					cmMain.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = drRow("CustomNumber4")
					cmMain.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = drRow("CustomNumber5")
					' Unlike the typed overloads, there is no HasValue check here. Whatever the
					' row holds for an empty date is passed through unchanged.
					cmMain.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = drRow("CustomDate1")
					cmMain.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = drRow("CustomDate2")
					cmMain.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = drRow("CustomDate3")
					cmMain.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = drRow("CustomDate4")
					cmMain.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = drRow("CustomDate5")
					cmMain.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = drRow("Notes")
					cmMain.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = drRow("Terms")
					cmMain.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
					' As in the typed overload, a missing ID leaves the table unchanged and raises
					' no error.
					cmMain.ExecuteNonQuery()

				End Using
				cnMain.Close()

			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Uses the same message as the other overloads, so the text alone does not show which
			' overload failed. The stack trace of the inner exception does.
			Throw New ApplicationException("clsDbSupplier.Update: Error updating record in table ""Supplier"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Partial update: only the columns named by aspParams are written. Each parameter's name,
	''' minus its leading "@", is taken as the column name.
	''' </summary>
	Friend Shared Sub Update(intID As Integer,
							 ParamArray aspParams() As SqlClient.SqlParameter)

		Dim cnSQL As String
		' Collects one "[Column] = @Column" fragment per parameter, in the order the parameters
		' were passed.
		Dim lstWords As New Generic.List(Of String)

		Try

			' Every parameter is checked before any connection is opened, so a bad name fails
			' without reaching the server.
			For Each sParam In aspParams
				' This exception is thrown inside the Try, so the Catch below wraps it. The caller
				' sees "clsDbSupplier.Update: Error updating record in table "Supplier": Parameter
				' name missing leading '@'. ...".
				If Not sParam.ParameterName.StartsWith("@") _
				 Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sParam.ParameterName)
				' Example: a parameter named "@City" gives "[City] = @City". TrimStart removes
				' every leading '@', not just the first.
				lstWords.Add("[" & sParam.ParameterName.TrimStart({"@"c}) & "] = " & sParam.ParameterName)
			Next

			' With parameters "@City" and "@Zip", this builds "UPDATE [Supplier] SET [City] =
			' @City, [Zip] = @Zip WHERE [ID] = @ID". An empty aspParams leaves nothing after SET,
			' so the server rejects the statement and the error arrives wrapped.
			cnSQL = "UPDATE [Supplier] " &
					"SET " & String.Join(", ", lstWords.ToArray) & " " &
					"WHERE [ID] = @ID"

			Using cnMain As New SqlClient.SqlConnection(g_strConnectionString)

				cnMain.Open()
				Using cmMain As New SqlClient.SqlCommand(cnSQL, cnMain)

					' @ID is always added here, so callers must not include a parameter named
					' "@ID" in aspParams.
					cmMain.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' The caller's SqlParameter objects become members of this command's
					' collection. Pass new parameter objects on each call rather than reusing ones
					' already added to another command.
					cmMain.Parameters.AddRange(aspParams)
					cmMain.ExecuteNonQuery()

				End Using
				cnMain.Close()

			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplier.Update: Error updating record in table ""Supplier"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Full-row update on a connection the caller supplies. The method neither opens nor closes
	''' scConnection, so the caller must open it beforehand and owns its lifetime. This lets several
	''' updates share one connection.
	''' </summary>
	Friend Shared Sub Update(scConnection As SqlClient.SqlConnection,
							 strCountry As String,
							 intHQID As Integer,
							 dtLastUpdated As DateTime,
							 strState As String,
							 intID As Integer,
							 strSupplierName As String,
							 strContactName As String,
							 strAddress1 As String,
							 strAddress2 As String,
							 strCity As String,
							 strZip As String,
							 strEmailAddress As String,
							 strWebPageAddress As String,
							 strCode As String,
							 strAccountNumber As String,
							 strTaxNumber As String,
							 intCurrencyID As Integer,
							 strPhoneNumber As String,
							 strFaxNumber As String,
							 strCustomText1 As String,
							 strCustomText2 As String,
							 strCustomText3 As String,
							 strCustomText4 As String,
							 strCustomText5 As String,
							 dblCustomNumber1 As Double,
							 dblCustomNumber2 As Double,
							 dblCustomNumber3 As Double,
							 dblCustomNumber4 As Double,
							 dblCustomNumber5 As Double,
							 dtCustomDate1 As DateTime?,
							 dtCustomDate2 As DateTime?,
							 dtCustomDate3 As DateTime?,
							 dtCustomDate4 As DateTime?,
							 dtCustomDate5 As DateTime?,
							 strNotes As String,
							 strTerms As String,
							 guidSyncGuid As Guid)

		Try
			Const cnSQL As String = "UPDATE [Supplier] " &
									"SET [Country] = @Country, " &
									"[HQID] = @HQID, " &
									"[LastUpdated] = @LastUpdated, " &
									"[State] = @State, " &
									"[SupplierName] = @SupplierName, " &
									"[ContactName] = @ContactName, " &
									"[Address1] = @Address1, " &
									"[Address2] = @Address2, " &
									"[City] = @City, " &
									"[Zip] = @Zip, " &
									"[EmailAddress] = @EmailAddress, " &
									"[WebPageAddress] = @WebPageAddress, " &
									"[Code] = @Code, " &
									"[AccountNumber] = @AccountNumber, " &
									"[TaxNumber] = @TaxNumber, " &
									"[CurrencyID] = @CurrencyID, " &
									"[PhoneNumber] = @PhoneNumber, " &
									"[FaxNumber] = @FaxNumber, " &
									"[CustomText1] = @CustomText1, " &
									"[CustomText2] = @CustomText2, " &
									"[CustomText3] = @CustomText3, " &
									"[CustomText4] = @CustomText4, " &
									"[CustomText5] = @CustomText5, " &
									"[CustomNumber1] = @CustomNumber1, " &
									"[CustomNumber2] = @CustomNumber2, " &
									"[CustomNumber3] = @CustomNumber3, " &
									"[CustomNumber4] = @CustomNumber4, " &
									"[CustomNumber5] = @CustomNumber5, " &
									"[CustomDate1] = @CustomDate1, " &
									"[CustomDate2] = @CustomDate2, " &
									"[CustomDate3] = @CustomDate3, " &
									"[CustomDate4] = @CustomDate4, " &
									"[CustomDate5] = @CustomDate5, " &
									"[Notes] = @Notes, " &
									"[Terms] = @Terms, " &
									"[SyncGuid] = @SyncGuid " &
									"WHERE [ID] = @ID"

			' Only the command is disposed here. scConnection stays open for the caller's later
			' statements.
			Using cmMain As New SqlClient.SqlCommand(cnSQL, scConnection)

				' Binds the same parameters as the first typed overload. Any change to the column
				' list must be made in all three full-row overloads and their SQL text.
				cmMain.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmMain.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
				cmMain.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
				cmMain.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				cmMain.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
				cmMain.Parameters.Add("@SupplierName", SqlDbType.NVarChar).Value = strSupplierName
				cmMain.Parameters.Add("@ContactName", SqlDbType.NVarChar).Value = strContactName
				cmMain.Parameters.Add("@Address1", SqlDbType.NVarChar).Value = strAddress1
				cmMain.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
				cmMain.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
				cmMain.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
				cmMain.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
				cmMain.Parameters.Add("@WebPageAddress", SqlDbType.NVarChar).Value = strWebPageAddress
				cmMain.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				cmMain.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
				cmMain.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = strTaxNumber
				cmMain.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
				cmMain.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
				cmMain.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
				cmMain.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
				cmMain.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
				cmMain.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
				cmMain.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
				cmMain.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
				cmMain.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
				cmMain.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
				cmMain.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
				cmMain.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
				cmMain.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5

				' The same null handling as the first overload. An absent date becomes SQL NULL,
				' not an unset parameter.
				If Not dtCustomDate1.HasValue _
				 Then cmMain.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = DBNull.Value _
				 Else cmMain.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
				If Not dtCustomDate2.HasValue _
				 Then cmMain.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = DBNull.Value _
				 Else cmMain.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
				If Not dtCustomDate3.HasValue _
				 Then cmMain.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = DBNull.Value _
				 Else cmMain.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3
				If Not dtCustomDate4.HasValue _
				 Then cmMain.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = DBNull.Value _
				 Else cmMain.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
				If Not dtCustomDate5.HasValue _
				 Then cmMain.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = DBNull.Value _
				 Else cmMain.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5

				cmMain.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
				cmMain.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
				cmMain.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
				' The affected-row count is ignored here too. Because the connection belongs to
				' the caller, a failure leaves it open.
				cmMain.ExecuteNonQuery()

			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Wraps failures just as the other overloads do. scConnection is not closed on error.
			Throw New ApplicationException("clsDbSupplier.Update: Error updating record in table ""Supplier"": " & ex.Message, ex)
		End Try

	End Sub

#End Region ' Update

End Class
