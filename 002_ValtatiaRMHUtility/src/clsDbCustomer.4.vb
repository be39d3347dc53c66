' Writes one new row to the Customer table over a SqlConnection that the caller supplies and has
' already opened. Insert takes every column, including ID, as a separate typed argument. It turns
' empty nullable dates and two optional strings into SQL NULL. InsertAutoKeys reads the same
' columns except ID from a row object, lets the database choose the key, and then writes the
' generated identity back into that row's ID. Both methods bind values through named SqlClient
' parameters, and both report any failure except a thread abort as an ApplicationException that
' keeps the original as its inner exception.
Option Strict On
Option Explicit On
Option Compare Binary

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCustomer
    #Region "Methods"
	''' <summary>
	''' Inserts a Customer row whose key is chosen by the caller: intID goes into the ID column
	''' directly. Each argument is bound to the @ parameter with the matching column name. Nothing
	''' is returned, and success means ExecuteNonQuery finished without throwing.
	''' </summary>
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal strAccountNumber As String, ByVal intAccountTypeID As Integer, ByVal strAddress2 As String, ByVal blnAssessFinanceCharges As Boolean, ByVal strCompany As String, ByVal strCountry As String, ByVal dtCustomDate1 As Date?, ByVal dtCustomDate2 As Date?, ByVal dtCustomDate3 As Date?, ByVal dtCustomDate4 As Date?, ByVal dtCustomDate5 As Date?, ByVal dblCustomNumber1 As Double, ByVal dblCustomNumber2 As Double, ByVal dblCustomNumber3 As Double, ByVal dblCustomNumber4 As Double, ByVal dblCustomNumber5 As Double, ByVal strCustomText1 As String, ByVal strCustomText2 As String, ByVal strCustomText3 As String, ByVal strCustomText4 As String, ByVal strCustomText5 As String, ByVal blnGlobalCustomer As Boolean, ByVal intHQID As Integer, ByVal dtLastStartingDate As Date?, ByVal dtLastClosingDate As Date?, ByVal dtLastUpdated As Date, ByVal blnLimitPurchase As Boolean, ByVal decLastClosingBalance As Decimal, ByVal intPrimaryShipToID As Integer, ByVal strState As String, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal blnLayawayCustomer As Boolean, ByVal blnEmployee As Boolean, ByVal strFirstName As String, ByVal strLastName As String, ByVal strAddress As String, ByVal strCity As String, ByVal strZip As String, ByVal decAccountBalance As Decimal, ByVal decCreditLimit As Decimal, ByVal decTotalSales As Decimal, ByVal dtAccountOpened As Date, ByVal dtLastVisit As Date, ByVal intTotalVisits As Integer, ByVal decTotalSavings As Decimal, ByVal sngCurrentDiscount As Single, ByVal shtPriceLevel As Short, ByVal blnTaxExempt As Boolean, ByVal strNotes As String, ByVal strTitle As String, ByVal strEmailAddress As String, ByVal strTaxNumber As String, ByVal strPictureName As String, ByVal intDefaultShippingServiceID As Integer, ByVal strPhoneNumber As String, ByVal strFaxNumber As String, ByVal intCashierID As Integer, ByVal intSalesRepID As Integer, ByVal decVouchers As Decimal, ByVal guidSyncGuid As System.Guid, ByVal strEncryptedPassword As String)

		' The Try covers both building and running the command, so a connection or SQL error
		' surfaces to callers only as the ApplicationException built below.
		Try
			'Build the SQL string
			Dim strSql As String = "INSERT INTO [Customer] ([AccountNumber], [AccountTypeID], [Address2], " & _
			 "[AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
			 "[CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], " & _
			 "[CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], " & _
			 "[LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], " & _
			 "[LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], " & _
			 "[AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], " & _
			 "[EmailAddress], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], " & _
			 "[CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword]) " & _
			 "VALUES (@AccountNumber, @AccountTypeID, @Address2, @AssessFinanceCharges, @Company, @Country, @CustomDate1, @CustomDate2, " & _
			 "@CustomDate3, @CustomDate4, @CustomDate5, @CustomNumber1, @CustomNumber2, @CustomNumber3, @CustomNumber4, @CustomNumber5, " & _
			 "@CustomText1, @CustomText2, @CustomText3, @CustomText4, @CustomText5, @GlobalCustomer, @HQID, @LastStartingDate, @LastClosingDate, " & _
			 "@LastUpdated, @LimitPurchase, @LastClosingBalance, @PrimaryShipToID, @State, @StoreID, @ID, @LayawayCustomer, @Employee, " & _
			 "@FirstName, @LastName, @Address, @City, @Zip, @AccountBalance, @CreditLimit, @TotalSales, @AccountOpened, @LastVisit, @TotalVisits, " & _
			 "@TotalSavings, @CurrentDiscount, @PriceLevel, @TaxExempt, @Notes, @Title, @EmailAddress, @TaxNumber, @PictureName, " & _
			 "@DefaultShippingServiceID, @PhoneNumber, @FaxNumber, @CashierID, @SalesRepID, @Vouchers, @SyncGuid, @EncryptedPassword)"

			'Insert the row
			Using cmdCommand As New SqlCommand(strSql, scConnection)
				'Add the parameters
				cmdCommand.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
				' SqlClient matches parameters by name, not by position, so the order of these Add
				' calls does not have to follow the column list. Every @name in the VALUES clause
				' still needs exactly one matching Add here.
				cmdCommand.Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = intAccountTypeID
				cmdCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
				cmdCommand.Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = blnAssessFinanceCharges
				cmdCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
				cmdCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
				' A Date? argument with no value is sent as DBNull.Value, which stores SQL NULL. A
				' value that is set is unwrapped by CType to a plain Date before it is bound.
				If dtCustomDate1.HasValue = False Then
					cmdCommand.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = CType(dtCustomDate1, Date)
				End If
				' The same pattern repeats for CustomDate2 through CustomDate5, so each of the
				' five custom dates can be NULL on its own.
				If dtCustomDate2.HasValue = False Then
					cmdCommand.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = CType(dtCustomDate2, Date)
				End If
				If dtCustomDate3.HasValue = False Then
					cmdCommand.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = CType(dtCustomDate3, Date)
				End If
				If dtCustomDate4.HasValue = False Then
					cmdCommand.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = CType(dtCustomDate4, Date)
				End If
				If dtCustomDate5.HasValue = False Then
					cmdCommand.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = CType(dtCustomDate5, Date)
				End If
				' The Double arguments map to SQL float without conversion. These are not nullable
				' here, so an unused custom number is stored as whatever the caller passes, for
				' example 0.
				cmdCommand.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
				cmdCommand.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
				cmdCommand.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
				cmdCommand.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
				cmdCommand.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
				' The custom text strings are bound exactly as given, with no Nothing-to-DBNull
				' step like the one used for Notes further down.
				cmdCommand.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
				cmdCommand.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
				cmdCommand.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
				cmdCommand.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
				cmdCommand.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
				cmdCommand.Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = blnGlobalCustomer
				cmdCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
				' LastStartingDate and LastClosingDate follow the same rule as the custom dates:
				' no value means NULL, otherwise the unwrapped Date is sent.
				If dtLastStartingDate.HasValue = False Then
					cmdCommand.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = CType(dtLastStartingDate, Date)
				End If
				If dtLastClosingDate.HasValue = False Then
					cmdCommand.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = CType(dtLastClosingDate, Date)
				End If
				' LastUpdated, AccountOpened and LastVisit are plain Date values, so a value is
				' always sent. SqlDbType.DateTime only accepts years 1753 through 9999, so a Date
				' outside that range fails at execution and is wrapped by the catch below.
				cmdCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				cmdCommand.Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = blnLimitPurchase
				' Decimal amounts map to SQL money, which holds four decimal places. For example,
				' 12.345678 is stored as 12.3457.
				cmdCommand.Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = decLastClosingBalance
				cmdCommand.Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = intPrimaryShipToID
				cmdCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
				cmdCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				' The caller supplies the key here. InsertAutoKeys instead leaves ID out of its
				' column list and reads the generated value back afterwards.
				cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdCommand.Parameters.Add("@LayawayCustomer", SqlDbType.Bit).Value = blnLayawayCustomer
				cmdCommand.Parameters.Add("@Employee", SqlDbType.Bit).Value = blnEmployee
				cmdCommand.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = strFirstName
				cmdCommand.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = strLastName
				cmdCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
				cmdCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
				cmdCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
				cmdCommand.Parameters.Add("@AccountBalance", SqlDbType.Money).Value = decAccountBalance
				cmdCommand.Parameters.Add("@CreditLimit", SqlDbType.Money).Value = decCreditLimit
				cmdCommand.Parameters.Add("@TotalSales", SqlDbType.Money).Value = decTotalSales
				cmdCommand.Parameters.Add("@AccountOpened", SqlDbType.DateTime).Value = dtAccountOpened
				cmdCommand.Parameters.Add("@LastVisit", SqlDbType.DateTime).Value = dtLastVisit
				cmdCommand.Parameters.Add("@TotalVisits", SqlDbType.Int).Value = intTotalVisits
				cmdCommand.Parameters.Add("@TotalSavings", SqlDbType.Money).Value = decTotalSavings
				' Single maps to SQL real and Short maps to smallint, so PriceLevel is limited to
				' -32768 through 32767 by its argument type.
				cmdCommand.Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = sngCurrentDiscount
				cmdCommand.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
				cmdCommand.Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = blnTaxExempt
				' Notes, and EncryptedPassword further down, are the only string arguments turned
				' from Nothing into DBNull. An empty string "" is still stored as an empty string,
				' not as NULL.
				If strNotes Is Nothing Then
					cmdCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
				End If
				cmdCommand.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
				cmdCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
				cmdCommand.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = strTaxNumber
				cmdCommand.Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = strPictureName
				cmdCommand.Parameters.Add("@DefaultShippingServiceID", SqlDbType.Int).Value = intDefaultShippingServiceID
				cmdCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
				cmdCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
				cmdCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				cmdCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
				cmdCommand.Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
				' The Guid is bound as a uniqueidentifier without conversion.
				cmdCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
				' Same Nothing-to-DBNull rule as Notes: a password value of Nothing becomes SQL
				' NULL.
				If strEncryptedPassword Is Nothing Then
					cmdCommand.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmdCommand.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = strEncryptedPassword
				End If

				'Run the SQL statement
				cmdCommand.ExecuteNonQuery()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' A ThreadAbortException is rethrown unchanged. VB runs the first matching Catch
			' clause, so this one must come before Catch Exception, or an abort would be wrapped
			' like an ordinary error.
			Throw
		Catch ex As Exception
			' The wrapped message adds a method and table prefix. A failure with message "X"
			' becomes: clsDbCustomer.Insert: Error inserting record to table "Customer": X. The
			' original exception is kept as InnerException.
			Throw New ApplicationException("clsDbCustomer.Insert: Error inserting record to table ""Customer"": " & ex.Message, ex)
		End Try

	End Sub 'Insert

	''' <summary>
	''' Inserts the values held in drRow, leaving out ID so the database generates the key. It then
	''' runs a second command on the same connection to fetch that key and stores it in drRow("ID").
	''' The caller's row object is therefore changed, and it ends up holding the new key.
	''' </summary>
	Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, ByVal drRow As clsDbCustomer.clsDrCustomer)
		' Errors from both the insert and the identity query reach this method's catch clauses, so
		' a failed read-back is reported with the same message as a failed insert.
		Try
			'Build the SQL string
			Dim strSql As String = "INSERT INTO [Customer] ([AccountNumber], [AccountTypeID], [Address2], " & _
				"[AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
				"[CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], " & _
				"[CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], " & _
				"[LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], " & _
				"[LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], " & _
				"[AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], " & _
				"[EmailAddress], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], " & _
				"[CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword]) " & _
				"VALUES (@AccountNumber, @AccountTypeID, @Address2, @AssessFinanceCharges, @Company, @Country, @CustomDate1, @CustomDate2, " & _
				"@CustomDate3, @CustomDate4, @CustomDate5, @CustomNumber1, @CustomNumber2, @CustomNumber3, @CustomNumber4, @CustomNumber5, " & _
				"@CustomText1, @CustomText2, @CustomText3, @CustomText4, @CustomText5, @GlobalCustomer, @HQID, @LastStartingDate, @LastClosingDate, " & _
				"@LastUpdated, @LimitPurchase, @LastClosingBalance, @PrimaryShipToID, @State, @StoreID, @LayawayCustomer, @Employee, " & _
				"@FirstName, @LastName, @Address, @City, @Zip, @AccountBalance, @CreditLimit, @TotalSales, @AccountOpened, @LastVisit, @TotalVisits, " & _
				"@TotalSavings, @CurrentDiscount, @PriceLevel, @TaxExempt, @Notes, @Title, @EmailAddress, @TaxNumber, @PictureName, " & _
				"@DefaultShippingServiceID, @PhoneNumber, @FaxNumber, @CashierID, @SalesRepID, @Vouchers, @SyncGuid, @EncryptedPassword)"

			'Insert the row
			Using cmdCommand As New SqlCommand(strSql, scConnection)
				'Add the parameters
				cmdCommand.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = drRow("AccountNumber")
				' Each value is passed exactly as the row's indexer returns it, with none of the
				' HasValue or Nothing checks that Insert performs. Any NULL must already be
				' DBNull.Value in the row.
				cmdCommand.Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = drRow("AccountTypeID")
				cmdCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
				cmdCommand.Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = drRow("AssessFinanceCharges")
				cmdCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = drRow("Company")
				cmdCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
				' The custom dates come from the row as Object, so whether they store NULL or a
				' date depends only on what the row holds.
				cmdCommand.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = drRow("CustomDate1")
				cmdCommand.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = drRow("CustomDate2")
				cmdCommand.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = drRow("CustomDate3")
				cmdCommand.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = drRow("CustomDate4")
				cmdCommand.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = drRow("CustomDate5")
				cmdCommand.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = drRow("CustomNumber1")
				cmdCommand.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = drRow("CustomNumber2")
				cmdCommand.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = drRow("CustomNumber3")
				cmdCommand.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = drRow("CustomNumber4")
				cmdCommand.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = drRow("CustomNumber5")
				cmdCommand.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = drRow("CustomText1")
				cmdCommand.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = drRow("CustomText2")
				cmdCommand.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = drRow("CustomText3")
				cmdCommand.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = drRow("CustomText4")
				cmdCommand.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = drRow("CustomText5")
				cmdCommand.Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = drRow("GlobalCustomer")
				cmdCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
				cmdCommand.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = drRow("LastStartingDate")
				cmdCommand.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = drRow("LastClosingDate")
				' Unlike Insert, LastUpdated, AccountOpened and LastVisit are not forced to have a
				' value here. They get whatever the row contains, including DBNull.
				cmdCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
				cmdCommand.Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = drRow("LimitPurchase")
				cmdCommand.Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = drRow("LastClosingBalance")
				cmdCommand.Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = drRow("PrimaryShipToID")
				cmdCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
				cmdCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
				cmdCommand.Parameters.Add("@LayawayCustomer", SqlDbType.Bit).Value = drRow("LayawayCustomer")
				cmdCommand.Parameters.Add("@Employee", SqlDbType.Bit).Value = drRow("Employee")
				cmdCommand.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = drRow("FirstName")
				cmdCommand.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = drRow("LastName")
				cmdCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = drRow("Address")
				cmdCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
				cmdCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
				' Money, real and smallint parameters convert the row's boxed values when the
				' command runs. A value the parameter cannot convert throws there and is wrapped
				' by the catch below.
				cmdCommand.Parameters.Add("@AccountBalance", SqlDbType.Money).Value = drRow("AccountBalance")
				cmdCommand.Parameters.Add("@CreditLimit", SqlDbType.Money).Value = drRow("CreditLimit")
				cmdCommand.Parameters.Add("@TotalSales", SqlDbType.Money).Value = drRow("TotalSales")
				cmdCommand.Parameters.Add("@AccountOpened", SqlDbType.DateTime).Value = drRow("AccountOpened")
				cmdCommand.Parameters.Add("@LastVisit", SqlDbType.DateTime).Value = drRow("LastVisit")
				cmdCommand.Parameters.Add("@TotalVisits", SqlDbType.Int).Value = drRow("TotalVisits")
				cmdCommand.Parameters.Add("@TotalSavings", SqlDbType.Money).Value = drRow("TotalSavings")
				cmdCommand.Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = drRow("CurrentDiscount")
				cmdCommand.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = drRow("PriceLevel")
				cmdCommand.Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = drRow("TaxExempt")
				' Notes is bound straight from the row. InsertAutoKeys has no separate Nothing
				' check for this column or for EncryptedPassword.
				cmdCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = drRow("Notes")
				cmdCommand.Parameters.Add("@Title", SqlDbType.NVarChar).Value = drRow("Title")
				cmdCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow("EmailAddress")
				cmdCommand.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = drRow("TaxNumber")
				cmdCommand.Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = drRow("PictureName")
				cmdCommand.Parameters.Add("@DefaultShippingServiceID", SqlDbType.Int).Value = drRow("DefaultShippingServiceID")
				cmdCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow("PhoneNumber")
				cmdCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
				cmdCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = drRow("CashierID")
				cmdCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
				cmdCommand.Parameters.Add("@Vouchers", SqlDbType.Money).Value = drRow("Vouchers")
				cmdCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
				' This is the last parameter; the column list above ends with EncryptedPassword,
				' and ID is deliberately absent from it.
				cmdCommand.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = drRow("EncryptedPassword")

				'Run the SQL statement
				cmdCommand.ExecuteNonQuery()
			End Using

			'Get the identity value
			Using cmdCommand As New SqlCommand("SELECT @@Identity", scConnection)
				' @@Identity returns the last identity value generated in this connection's
				' session. So this SELECT must run on the same connection, directly after the
				' insert, with no other insert in between. ExecuteScalar returns the value as an
				' Object, and the row's indexer stores it in ID.
				drRow("ID") = cmdCommand.ExecuteScalar()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' The same ordering rule as in Insert: abort exceptions pass through unwrapped because
			' this clause is checked first.
			Throw
		Catch ex As Exception
			' The message prefix names InsertAutoKeys, so callers can tell which insert path
			' failed. The original exception is kept as InnerException.
			Throw New ApplicationException("clsDbCustomer.InsertAutoKeys: Error inserting record to table ""Customer"": " & ex.Message, ex)
		End Try
	End Sub 'InsertAutoKeys
    #End Region

End Class 'clsDbCustomer
