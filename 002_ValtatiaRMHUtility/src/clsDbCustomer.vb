' Writes one row into the SQL Server table Customer through parameterized ADO.NET commands, using
' two overloads of Insert. The Function overload lets the database assign the key, then reads it
' back with SELECT @@Identity on the same open connection and returns it. The Sub overload takes
' the key from the caller as intID and wraps its INSERT in SET IDENTITY_INSERT ON and OFF so that
' the explicit value is accepted. Each overload opens its own connection from
' g_strConnectionString and maps its nullable inputs to DBNull. Each turns any failure except a
' thread abort into an ApplicationException that keeps the original as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCustomer
	''' <summary>
	''' Inserts a record to table "Customer".
	''' Returns @@Identity when successful, otherwise raises System.ApplicationException.
	''' </summary>
	Friend Shared Function Insert(ByVal strAccountNumber As String, ByVal intAccountTypeID As Integer, ByVal strAddress2 As String, ByVal blnAssessFinanceCharges As Boolean, ByVal strCompany As String, ByVal strCountry As String, ByVal dtCustomDate1 As System.Nullable(Of DateTime), ByVal dtCustomDate2 As System.Nullable(Of DateTime), ByVal dtCustomDate3 As System.Nullable(Of DateTime), ByVal dtCustomDate4 As System.Nullable(Of DateTime), ByVal dtCustomDate5 As System.Nullable(Of DateTime), ByVal dblCustomNumber1 As Double, ByVal dblCustomNumber2 As Double, ByVal dblCustomNumber3 As Double, ByVal dblCustomNumber4 As Double, ByVal dblCustomNumber5 As Double, ByVal strCustomText1 As String, ByVal strCustomText2 As String, ByVal strCustomText3 As String, ByVal strCustomText4 As String, ByVal strCustomText5 As String, ByVal blnGlobalCustomer As Boolean, ByVal intHQID As Integer, ByVal dtLastStartingDate As System.Nullable(Of DateTime), ByVal dtLastClosingDate As System.Nullable(Of DateTime), ByVal dtLastUpdated As DateTime, ByVal blnLimitPurchase As Boolean, ByVal decLastClosingBalance As Decimal, ByVal intPrimaryShipToID As Integer, ByVal strState As String, ByVal intStoreID As Integer, ByVal blnLayawayCustomer As Boolean, ByVal blnEmployee As Boolean, ByVal strFirstName As String, ByVal strLastName As String, ByVal strAddress As String, ByVal strCity As String, ByVal strZip As String, ByVal decAccountBalance As Decimal, ByVal decCreditLimit As Decimal, ByVal decTotalSales As Decimal, ByVal dtAccountOpened As DateTime, ByVal dtLastVisit As DateTime, ByVal intTotalVisits As Integer, ByVal decTotalSavings As Decimal, ByVal sngCurrentDiscount As Single, ByVal shtPriceLevel As Short, ByVal blnTaxExempt As Boolean, ByVal strNotes As String, ByVal strTitle As String, ByVal strEmailAddress As String, ByVal strTaxNumber As String, ByVal strPictureName As String, ByVal intDefaultShippingServiceID As Integer, ByVal strPhoneNumber As String, ByVal strFaxNumber As String, ByVal intCashierID As Integer, ByVal intSalesRepID As Integer, ByVal decVouchers As Decimal, ByVal guidSyncGuid As System.Guid, ByVal strEncryptedPassword As String) As Integer
		' Declared outside the Try block so that the value assigned inside the nested Using blocks
		' is still in scope for the Return after them.
		Dim intNewID As Integer

		' All database work sits inside this Try, so a failure at any step (opening, inserting or
		' reading the identity) ends in one of the two Catch clauses below.
		Try

			' The column list and the VALUES list pair up by position, while each @name is bound
			' by name to the parameters added below. Adding a column therefore means editing both
			' lists here and adding a matching Parameters.Add call. ID is left out, so the
			' database generates the key for this row.
			Dim strSQL As String = "INSERT INTO [Customer] ([AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword]) VALUES (@AccountNumber, @AccountTypeID, @Address2, @AssessFinanceCharges, @Company, @Country, @CustomDate1, @CustomDate2, @CustomDate3, @CustomDate4, @CustomDate5, @CustomNumber1, @CustomNumber2, @CustomNumber3, @CustomNumber4, @CustomNumber5, @CustomText1, @CustomText2, @CustomText3, @CustomText4, @CustomText5, @GlobalCustomer, @HQID, @LastStartingDate, @LastClosingDate, @LastUpdated, @LimitPurchase, @LastClosingBalance, @PrimaryShipToID, @State, @StoreID, @LayawayCustomer, @Employee, @FirstName, @LastName, @Address, @City, @Zip, @AccountBalance, @CreditLimit, @TotalSales, @AccountOpened, @LastVisit, @TotalVisits, @TotalSavings, @CurrentDiscount, @PriceLevel, @TaxExempt, @Notes, @Title, @EmailAddress, @TaxNumber, @PictureName, @DefaultShippingServiceID, @PhoneNumber, @FaxNumber, @CashierID, @SalesRepID, @Vouchers, @SyncGuid, @EncryptedPassword)"

			' A new connection is created for each call. The Using block disposes it even when an
			' exception leaves early, so no connection outlives the call.
			Using conDB As SqlClient.SqlConnection = New SqlClient.SqlConnection(g_strConnectionString)
				' The connection must be open before either command runs. Both commands below
				' share it, and the @@Identity read depends on that.
				conDB.Open()

				' This first command carries only the INSERT. It is disposed before the identity
				' query is built on the same connection.
				Using cmdCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, conDB)
					' NVarChar parameters are added without a size, so SqlClient takes the length
					' from the value supplied. Unlike Notes and EncryptedPassword, these string
					' arguments are not checked for Nothing. SqlClient treats a parameter whose
					' Value is Nothing as not supplied, so callers must pass a string, possibly
					' empty, for each of them.
					cmdCommand.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
					cmdCommand.Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = intAccountTypeID
					cmdCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
					cmdCommand.Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = blnAssessFinanceCharges
					cmdCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
					cmdCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
					' A Nullable(Of DateTime) without a value tests as Nothing here and is sent as
					' DBNull.Value, so the column gets SQL NULL. When it has a value, assigning it
					' to Value boxes the underlying DateTime. For example, passing Nothing stores
					' NULL, while passing DateTime.Today stores that datetime.
					If dtCustomDate1 Is Nothing Then
						cmdCommand.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = System.DBNull.Value
					Else
						cmdCommand.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
					End If
					If dtCustomDate2 Is Nothing Then
						cmdCommand.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = System.DBNull.Value
					Else
						cmdCommand.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
					End If
					If dtCustomDate3 Is Nothing Then
						cmdCommand.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = System.DBNull.Value
					Else
						cmdCommand.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3
					End If
					If dtCustomDate4 Is Nothing Then
						cmdCommand.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = System.DBNull.Value
					Else
						cmdCommand.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
					End If
					If dtCustomDate5 Is Nothing Then
						cmdCommand.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = System.DBNull.Value
					Else
						cmdCommand.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5
					End If
					' Double maps to SQL float. These five numbers are plain Doubles, not
					' Nullable, so no NULL path exists for them and the caller must always supply
					' some number.
					cmdCommand.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
					cmdCommand.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
					cmdCommand.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
					cmdCommand.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
					cmdCommand.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
					cmdCommand.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
					cmdCommand.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
					cmdCommand.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
					cmdCommand.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
					cmdCommand.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
					cmdCommand.Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = blnGlobalCustomer
					cmdCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					' Uses the same Nothing-to-DBNull mapping as the custom dates. LastUpdated
					' below is a plain DateTime, by contrast, and is always sent as a value.
					If dtLastStartingDate Is Nothing Then
						cmdCommand.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = System.DBNull.Value
					Else
						cmdCommand.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = dtLastStartingDate
					End If
					If dtLastClosingDate Is Nothing Then
						cmdCommand.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = System.DBNull.Value
					Else
						cmdCommand.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = dtLastClosingDate
					End If
					' AccountOpened and LastVisit further down are also plain DateTime and
					' likewise always carry a value.
					cmdCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					cmdCommand.Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = blnLimitPurchase
					' Decimal amounts are typed as SQL money, as are AccountBalance, CreditLimit,
					' TotalSales, TotalSavings and Vouchers below.
					cmdCommand.Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = decLastClosingBalance
					cmdCommand.Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = intPrimaryShipToID
					cmdCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
					cmdCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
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
					' Single maps to SQL real and Short to smallint, so each value fits its
					' parameter type without narrowing.
					cmdCommand.Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = sngCurrentDiscount
					cmdCommand.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
					cmdCommand.Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = blnTaxExempt
					' Notes is one of only two strings given an explicit Nothing check. Nothing
					' becomes SQL NULL, while an empty string is stored as an empty string rather
					' than NULL.
					If strNotes Is Nothing Then
						cmdCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = System.DBNull.Value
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
					' Guid is a value type, so this parameter can never be NULL. The caller always
					' supplies the identifier stored in SyncGuid.
					cmdCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
					' Follows the same Nothing-to-NULL rule as Notes. The string is stored exactly
					' as passed; this method does no encryption or hashing of its own.
					If strEncryptedPassword Is Nothing Then
						cmdCommand.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = System.DBNull.Value
					Else
						cmdCommand.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = strEncryptedPassword
					End If
					' Runs the INSERT. The affected-row count is ignored, so success is signalled
					' only by the absence of an exception.
					cmdCommand.ExecuteNonQuery()
				End Using

				' Get @@Identity
				Using cmdCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand("SELECT @@Identity", conDB)
					' @@Identity is scoped to the session, which is why this query runs on the
					' same, still-open connection as the INSERT; a new connection would not see
					' this insert. The value comes back as a numeric boxed as Decimal, and CType
					' converts it, so 1042D becomes 1042.
					intNewID = CType(cmdCommand.ExecuteScalar, Integer)
				End Using

				' Closes explicitly before the Using ends. Dispose would also close it, so a path
				' that reaches End Using through an exception still releases the connection.
				conDB.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			' ThreadAbortException is rethrown unchanged so that callers handling thread aborts
			' still see that type instead of the ApplicationException wrapper. This clause must
			' stay before the general Exception clause, which would otherwise catch the abort
			' first.
			Throw
		Catch ex As Exception
			' Every other failure, from opening the connection to reading the identity, is
			' wrapped. The message gains a fixed prefix naming the method and table, and the
			' original exception is kept as InnerException. For example, a provider error text E
			' becomes: clsDbCustomer.Insert: Error inserting record to table "Customer": E.
			Throw New System.ApplicationException("clsDbCustomer.Insert: Error inserting record to table ""Customer"": " & ex.Message, ex)
		End Try

		' Reached only when every step succeeded, so the returned value is the key of the row just
		' inserted.
		Return intNewID
	End Function

	''' <summary>
	''' Inserts a record to table "Customer" with the given ID.
	''' Raises System.ApplicationException when not successful.
	''' </summary>
	Friend Shared Sub Insert(ByVal strAccountNumber As String, ByVal intAccountTypeID As Integer, ByVal strAddress2 As String, ByVal blnAssessFinanceCharges As Boolean, ByVal strCompany As String, ByVal strCountry As String, ByVal dtCustomDate1 As System.Nullable(Of DateTime), ByVal dtCustomDate2 As System.Nullable(Of DateTime), ByVal dtCustomDate3 As System.Nullable(Of DateTime), ByVal dtCustomDate4 As System.Nullable(Of DateTime), ByVal dtCustomDate5 As System.Nullable(Of DateTime), ByVal dblCustomNumber1 As Double, ByVal dblCustomNumber2 As Double, ByVal dblCustomNumber3 As Double, ByVal dblCustomNumber4 As Double, ByVal dblCustomNumber5 As Double, ByVal strCustomText1 As String, ByVal strCustomText2 As String, ByVal strCustomText3 As String, ByVal strCustomText4 As String, ByVal strCustomText5 As String, ByVal blnGlobalCustomer As Boolean, ByVal intHQID As Integer, ByVal dtLastStartingDate As System.Nullable(Of DateTime), ByVal dtLastClosingDate As System.Nullable(Of DateTime), ByVal dtLastUpdated As DateTime, ByVal blnLimitPurchase As Boolean, ByVal decLastClosingBalance As Decimal, ByVal intPrimaryShipToID As Integer, ByVal strState As String, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal blnLayawayCustomer As Boolean, ByVal blnEmployee As Boolean, ByVal strFirstName As String, ByVal strLastName As String, ByVal strAddress As String, ByVal strCity As String, ByVal strZip As String, ByVal decAccountBalance As Decimal, ByVal decCreditLimit As Decimal, ByVal decTotalSales As Decimal, ByVal dtAccountOpened As DateTime, ByVal dtLastVisit As DateTime, ByVal intTotalVisits As Integer, ByVal decTotalSavings As Decimal, ByVal sngCurrentDiscount As Single, ByVal shtPriceLevel As Short, ByVal blnTaxExempt As Boolean, ByVal strNotes As String, ByVal strTitle As String, ByVal strEmailAddress As String, ByVal strTaxNumber As String, ByVal strPictureName As String, ByVal intDefaultShippingServiceID As Integer, ByVal strPhoneNumber As String, ByVal strFaxNumber As String, ByVal intCashierID As Integer, ByVal intSalesRepID As Integer, ByVal decVouchers As Decimal, ByVal guidSyncGuid As System.Guid, ByVal strEncryptedPassword As String)
		' Follows the Function overload step for step, minus the identity read: the caller owns
		' the key and nothing is returned. The two overloads differ only in the intID parameter
		' placed after intStoreID, so in a positional call the argument count decides which one
		' runs.
		Try

			' Matches the statement in the Function overload except that [ID] and @ID sit between
			' StoreID and LayawayCustomer. SQL Server accepts an explicit identity value only
			' through a named column list like this one, and only while IDENTITY_INSERT is ON for
			' the table.
			Dim strSQL As String = "INSERT INTO [Customer] ([AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword]) VALUES (@AccountNumber, @AccountTypeID, @Address2, @AssessFinanceCharges, @Company, @Country, @CustomDate1, @CustomDate2, @CustomDate3, @CustomDate4, @CustomDate5, @CustomNumber1, @CustomNumber2, @CustomNumber3, @CustomNumber4, @CustomNumber5, @CustomText1, @CustomText2, @CustomText3, @CustomText4, @CustomText5, @GlobalCustomer, @HQID, @LastStartingDate, @LastClosingDate, @LastUpdated, @LimitPurchase, @LastClosingBalance, @PrimaryShipToID, @State, @StoreID, @ID, @LayawayCustomer, @Employee, @FirstName, @LastName, @Address, @City, @Zip, @AccountBalance, @CreditLimit, @TotalSales, @AccountOpened, @LastVisit, @TotalVisits, @TotalSavings, @CurrentDiscount, @PriceLevel, @TaxExempt, @Notes, @Title, @EmailAddress, @TaxNumber, @PictureName, @DefaultShippingServiceID, @PhoneNumber, @FaxNumber, @CashierID, @SalesRepID, @Vouchers, @SyncGuid, @EncryptedPassword)"

			' Creates a new connection per call, as above. The IDENTITY_INSERT setting made below
			' belongs to this connection's session.
			Using conDB As SqlClient.SqlConnection = New SqlClient.SqlConnection(g_strConnectionString)
				conDB.Open()

				' ON, INSERT and OFF travel as one batch in one command, so they run in that order
				' in the same session. IDENTITY_INSERT can be ON for only one table per session at
				' a time, and switching it back OFF after the insert keeps it from being left ON
				' for Customer. If the INSERT fails, for example because the ID already exists,
				' the batch raises an error and the Catch below wraps it.
				Using cmdCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand("SET IDENTITY_INSERT [Customer] ON; " & strSQL & "; SET IDENTITY_INSERT [Customer] OFF", conDB)
					cmdCommand.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
					cmdCommand.Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = intAccountTypeID
					cmdCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
					cmdCommand.Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = blnAssessFinanceCharges
					cmdCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
					cmdCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
					' Nullable dates map to DBNull exactly as in the Function overload.
					If dtCustomDate1 Is Nothing Then
						cmdCommand.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = System.DBNull.Value
					Else
						cmdCommand.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
					End If
					If dtCustomDate2 Is Nothing Then
						cmdCommand.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = System.DBNull.Value
					Else
						cmdCommand.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
					End If
					If dtCustomDate3 Is Nothing Then
						cmdCommand.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = System.DBNull.Value
					Else
						cmdCommand.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3
					End If
					If dtCustomDate4 Is Nothing Then
						cmdCommand.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = System.DBNull.Value
					Else
						cmdCommand.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
					End If
					If dtCustomDate5 Is Nothing Then
						cmdCommand.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = System.DBNull.Value
					Else
						cmdCommand.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5
					End If
					cmdCommand.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
					cmdCommand.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
					cmdCommand.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
					cmdCommand.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
					cmdCommand.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
					cmdCommand.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
					cmdCommand.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
					cmdCommand.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
					cmdCommand.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
					cmdCommand.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
					cmdCommand.Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = blnGlobalCustomer
					cmdCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					If dtLastStartingDate Is Nothing Then
						cmdCommand.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = System.DBNull.Value
					Else
						cmdCommand.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = dtLastStartingDate
					End If
					If dtLastClosingDate Is Nothing Then
						cmdCommand.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = System.DBNull.Value
					Else
						cmdCommand.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = dtLastClosingDate
					End If
					cmdCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					cmdCommand.Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = blnLimitPurchase
					cmdCommand.Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = decLastClosingBalance
					cmdCommand.Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = intPrimaryShipToID
					cmdCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
					cmdCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					' The caller-chosen key is added by name like every other parameter, so its
					' place in the Add sequence need not match the column list. Any Integer,
					' including 0 or a negative number, is sent as passed; nothing here checks it.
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
					cmdCommand.Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = sngCurrentDiscount
					cmdCommand.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
					cmdCommand.Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = blnTaxExempt
					' Notes and EncryptedPassword are again the only strings checked for Nothing;
					' every other string must be non-Nothing, as in the Function overload.
					If strNotes Is Nothing Then
						cmdCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = System.DBNull.Value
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
					cmdCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
					If strEncryptedPassword Is Nothing Then
						cmdCommand.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = System.DBNull.Value
					Else
						cmdCommand.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = strEncryptedPassword
					End If
					' Executes all three statements of the batch. As in the other overload, the
					' affected-row count is discarded.
					cmdCommand.ExecuteNonQuery()
				End Using

				' Closing ends the session that had IDENTITY_INSERT set. Using still disposes the
				' connection if an exception skips this line.
				conDB.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Thread aborts pass through with their own type, for the same reason as in the
			' Function overload.
			Throw
		Catch ex As Exception
			' The message text is the same as in the Function overload, so the text alone does not
			' show which overload failed. InnerException holds the provider's error.
			Throw New System.ApplicationException("clsDbCustomer.Insert: Error inserting record to table ""Customer"": " & ex.Message, ex)
		End Try
	End Sub
End Class
