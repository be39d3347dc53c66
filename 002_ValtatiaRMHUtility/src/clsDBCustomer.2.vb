' Adds one customer record to the [Customer] table from a typed customer DataRow, then writes the
' database-generated key back into that row. A parameterized INSERT is built from the row's
' columns, leaving out the auto key [ID] column. It runs on a connection opened from the shared
' connection string g_strConnectionString. The new identity value is then read with SELECT
' @@Identity and stored in drRow("ID"). The read must run on the same open connection, after the
' INSERT. Failures come back as an ApplicationException that wraps the original error, except
' thread aborts, which pass through unchanged.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCustomer

#Region "Shared methods"

#Region "Public shared methods"

#Region "Updating routines"

#Region "Insert Auto Keys routine"

	''' <summary>
	''' Inserts values supplied through the input DataRow 
	''' to table [Customer] in the corresponding columns. 
	''' Ignores any columns that are in the list of 
	''' auto key columns, and updates the input DataRow with 
	''' auto key values when done.
	''' </summary>
	''' <param name="drRow">Input <see cref="clsDrCustomer">DataRow</see> from which values should be taken from.</param>
	''' <remarks></remarks>
	Friend Shared Sub InsertAutoKeys(ByVal drRow As clsDrCustomer)

		' Every step below, including reading row columns by name, sits inside this Try. A missing
		' column or a database error is therefore reported through the wrapped exception at the
		' end.
		Try

			Dim l_strSQL As String

			' Column names and placeholders are listed in the same order and have the same names.
			' Any column added here needs both a placeholder in VALUES and a parameter of the same
			' name below. [ID] is left out on purpose, because the database assigns it.
			l_strSQL = "" & _
			"INSERT INTO [Customer] " & _
				 "([AccountNumber], " & _
				 "[AccountTypeID], " & _
				 "[Address2], " & _
				 "[AssessFinanceCharges], " & _
				 "[Company], " & _
				 "[Country], " & _
				 "[CustomDate1], " & _
				 "[CustomDate2], " & _
				 "[CustomDate3], " & _
				 "[CustomDate4], " & _
				 "[CustomDate5], " & _
				 "[CustomNumber1], " & _
				 "[CustomNumber2], " & _
				 "[CustomNumber3], " & _
				 "[CustomNumber4], " & _
				 "[CustomNumber5], " & _
				 "[CustomText1], " & _
				 "[CustomText2], " & _
				 "[CustomText3], " & _
				 "[CustomText4], " & _
				 "[CustomText5], " & _
				 "[GlobalCustomer], " & _
				 "[HQID], " & _
				 "[LastStartingDate], " & _
				 "[LastClosingDate], " & _
				 "[LastUpdated], " & _
				 "[LimitPurchase], " & _
				 "[LastClosingBalance], " & _
				 "[PrimaryShipToID], " & _
				 "[State], " & _
				 "[StoreID], " & _
				 "[LayawayCustomer], " & _
				 "[Employee], " & _
				 "[FirstName], " & _
				 "[LastName], " & _
				 "[Address], " & _
				 "[City], " & _
				 "[Zip], " & _
				 "[AccountBalance], " & _
				 "[CreditLimit], " & _
				 "[TotalSales], " & _
				 "[AccountOpened], " & _
				 "[LastVisit], " & _
				 "[TotalVisits], " & _
				 "[TotalSavings], " & _
				 "[CurrentDiscount], " & _
				 "[PriceLevel], " & _
				 "[TaxExempt], " & _
				 "[Notes], " & _
				 "[Title], " & _
				 "[EmailAddress], " & _
				 "[TaxNumber], " & _
				 "[PictureName], " & _
				 "[DefaultShippingServiceID], " & _
				 "[PhoneNumber], " & _
				 "[FaxNumber], " & _
				 "[CashierID], " & _
				 "[SalesRepID], " & _
				 "[Vouchers], " & _
				 "[SyncGuid], " & _
				 "[EncryptedPassword]) " & _
			"VALUES " & _
				 "(@AccountNumber, " & _
				 "@AccountTypeID, " & _
				 "@Address2, " & _
				 "@AssessFinanceCharges, " & _
				 "@Company, " & _
				 "@Country, " & _
				 "@CustomDate1, " & _
				 "@CustomDate2, " & _
				 "@CustomDate3, " & _
				 "@CustomDate4, " & _
				 "@CustomDate5, " & _
				 "@CustomNumber1, " & _
				 "@CustomNumber2, " & _
				 "@CustomNumber3, " & _
				 "@CustomNumber4, " & _
				 "@CustomNumber5, " & _
				 "@CustomText1, " & _
				 "@CustomText2, " & _
				 "@CustomText3, " & _
				 "@CustomText4, " & _
				 "@CustomText5, " & _
				 "@GlobalCustomer, " & _
				 "@HQID, " & _
				 "@LastStartingDate, " & _
				 "@LastClosingDate, " & _
				 "@LastUpdated, " & _
				 "@LimitPurchase, " & _
				 "@LastClosingBalance, " & _
				 "@PrimaryShipToID, " & _
				 "@State, " & _
				 "@StoreID, " & _
				 "@LayawayCustomer, " & _
				 "@Employee, " & _
				 "@FirstName, " & _
				 "@LastName, " & _
				 "@Address, " & _
				 "@City, " & _
				 "@Zip, " & _
				 "@AccountBalance, " & _
				 "@CreditLimit, " & _
				 "@TotalSales, " & _
				 "@AccountOpened, " & _
				 "@LastVisit, " & _
				 "@TotalVisits, " & _
				 "@TotalSavings, " & _
				 "@CurrentDiscount, " & _
				 "@PriceLevel, " & _
				 "@TaxExempt, " & _
				 "@Notes, " & _
				 "@Title, " & _
				 "@EmailAddress, " & _
				 "@TaxNumber, " & _
				 "@PictureName, " & _
				 "@DefaultShippingServiceID, " & _
				 "@PhoneNumber, " & _
				 "@FaxNumber, " & _
				 "@CashierID, " & _
				 "@SalesRepID, " & _
				 "@Vouchers, " & _
				 "@SyncGuid, " & _
				 "@EncryptedPassword)"

			' One connection carries both the INSERT and the identity read. @@Identity is scoped
			' to the connection's session, so a second connection would not see the value this
			' INSERT generated.
			Using l_cnnConnection As New SqlConnection(g_strConnectionString)
				l_cnnConnection.Open()

				' Parameters are bound by name, not by position, so the order of the Add calls
				' does not have to match the column list. Binding also keeps row values out of the
				' SQL text.
				Using l_cmdCommand As New SqlCommand(l_strSQL, l_cnnConnection)
					' Each value is taken from the row as an Object. A DBNull in the row is sent
					' as SQL NULL, so nullable columns need no special handling here. A non-null
					' value must be convertible to the declared SqlDbType, or the command fails
					' when it runs.
					l_cmdCommand.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = drRow("AccountNumber")
					l_cmdCommand.Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = drRow("AccountTypeID")
					l_cmdCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
					l_cmdCommand.Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = drRow("AssessFinanceCharges")
					l_cmdCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = drRow("Company")
					l_cmdCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
					' The five CustomDate columns are bound as DateTime.
					l_cmdCommand.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = drRow("CustomDate1")
					l_cmdCommand.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = drRow("CustomDate2")
					l_cmdCommand.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = drRow("CustomDate3")
					l_cmdCommand.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = drRow("CustomDate4")
					l_cmdCommand.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = drRow("CustomDate5")
					' The CustomNumber columns are bound as Float, which is a double-precision
					' value.
					l_cmdCommand.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = drRow("CustomNumber1")
					l_cmdCommand.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = drRow("CustomNumber2")
					l_cmdCommand.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = drRow("CustomNumber3")
					l_cmdCommand.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = drRow("CustomNumber4")
					l_cmdCommand.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = drRow("CustomNumber5")
					l_cmdCommand.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = drRow("CustomText1")
					l_cmdCommand.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = drRow("CustomText2")
					l_cmdCommand.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = drRow("CustomText3")
					l_cmdCommand.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = drRow("CustomText4")
					l_cmdCommand.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = drRow("CustomText5")
					l_cmdCommand.Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = drRow("GlobalCustomer")
					l_cmdCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
					l_cmdCommand.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = drRow("LastStartingDate")
					l_cmdCommand.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = drRow("LastClosingDate")
					l_cmdCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
					l_cmdCommand.Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = drRow("LimitPurchase")
					' Balance and amount columns use Money, the fixed-point currency type, here
					' and for AccountBalance, CreditLimit, TotalSales, TotalSavings and Vouchers.
					l_cmdCommand.Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = drRow("LastClosingBalance")
					l_cmdCommand.Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = drRow("PrimaryShipToID")
					l_cmdCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
					l_cmdCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
					l_cmdCommand.Parameters.Add("@LayawayCustomer", SqlDbType.Bit).Value = drRow("LayawayCustomer")
					l_cmdCommand.Parameters.Add("@Employee", SqlDbType.Bit).Value = drRow("Employee")
					l_cmdCommand.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = drRow("FirstName")
					l_cmdCommand.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = drRow("LastName")
					l_cmdCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = drRow("Address")
					l_cmdCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
					l_cmdCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
					l_cmdCommand.Parameters.Add("@AccountBalance", SqlDbType.Money).Value = drRow("AccountBalance")
					l_cmdCommand.Parameters.Add("@CreditLimit", SqlDbType.Money).Value = drRow("CreditLimit")
					l_cmdCommand.Parameters.Add("@TotalSales", SqlDbType.Money).Value = drRow("TotalSales")
					l_cmdCommand.Parameters.Add("@AccountOpened", SqlDbType.DateTime).Value = drRow("AccountOpened")
					l_cmdCommand.Parameters.Add("@LastVisit", SqlDbType.DateTime).Value = drRow("LastVisit")
					l_cmdCommand.Parameters.Add("@TotalVisits", SqlDbType.Int).Value = drRow("TotalVisits")
					l_cmdCommand.Parameters.Add("@TotalSavings", SqlDbType.Money).Value = drRow("TotalSavings")
					' CurrentDiscount is Real, a single-precision float, unlike the Float custom
					' numbers. PriceLevel is SmallInt, which limits it to the 16-bit range.
					l_cmdCommand.Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = drRow("CurrentDiscount")
					l_cmdCommand.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = drRow("PriceLevel")
					l_cmdCommand.Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = drRow("TaxExempt")
					l_cmdCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = drRow("Notes")
					l_cmdCommand.Parameters.Add("@Title", SqlDbType.NVarChar).Value = drRow("Title")
					l_cmdCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow("EmailAddress")
					l_cmdCommand.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = drRow("TaxNumber")
					l_cmdCommand.Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = drRow("PictureName")
					l_cmdCommand.Parameters.Add("@DefaultShippingServiceID", SqlDbType.Int).Value = drRow("DefaultShippingServiceID")
					l_cmdCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow("PhoneNumber")
					l_cmdCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
					l_cmdCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = drRow("CashierID")
					l_cmdCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
					l_cmdCommand.Parameters.Add("@Vouchers", SqlDbType.Money).Value = drRow("Vouchers")
					' SyncGuid is bound as UniqueIdentifier, so the row value must be a Guid or
					' DBNull.
					l_cmdCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
					l_cmdCommand.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = drRow("EncryptedPassword")
					' The INSERT must finish before the next command runs. Otherwise @@Identity
					' would still hold whatever value the session generated before.
					l_cmdCommand.ExecuteNonQuery()
				End Using
				' This is a new command on the same connection that returns the last identity
				' value the session generated. For example, if the table last issued ID 41, the
				' INSERT above gets 42, and this query returns 42.
				Using l_cmdCommand = New SqlCommand("SELECT @@Identity", l_cnnConnection)
					' The caller's row is updated in place, so after the call the same DataRow
					' object holds the new key. ExecuteScalar returns the first column of the
					' first row as an Object.
					drRow("ID") = l_cmdCommand.ExecuteScalar()
				End Using
				' The connection is closed only after the identity value has been read. Leaving
				' the Using block would also release it.
				l_cnnConnection.Close()
			End Using

		Catch l_ex As System.Threading.ThreadAbortException
			' A thread abort is rethrown as is, rather than being caught by the general handler
			' below and wrapped like an ordinary error.
			Throw

		Catch l_ex As Exception
			' Any other failure is rethrown with the method and table named in the message. The
			' original exception is kept as InnerException, so callers can still inspect the
			' SqlException or conversion error underneath.
			Throw New ApplicationException("clsDbCustomer.InsertAutoKeys: Error inserting record to table ""Customer"": " & l_ex.Message, l_ex)

		End Try

	End Sub

#End Region

#End Region

#End Region

#End Region

End Class
