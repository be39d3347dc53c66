' Writes one row to the SQL Server [Customer] table through parameterized INSERT statements, in
' two ways. InsertManualKeys takes a row object whose key values are already set and writes them
' as given, including [ID]. It turns identity insert on for that batch and uses a connection it
' opens and closes itself from the shared connection string. Insert takes each column as a
' separate typed argument, runs on a connection the caller supplies and keeps open, lets the
' server generate [ID], and then reads that value back on the same connection. Both bind every
' value with an explicit SqlDbType and wrap any failure other than a thread abort in an
' ApplicationException.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlDbType

Partial Friend NotInheritable Class clsDbCustomer


#Region "Insert"


	''' <summary>
	''' Inserts primary & foreign key values to a record of table [Customer]
	''' </summary>
	''' <param name="drRow">data row for table Customer</param>
	''' <remarks>assumes primary & foreign key values are already set</remarks>
	Friend Shared Sub InsertManualKeys(drRow As clsDrCustomer)
		' Everything is inside one Try, so a failure while opening the connection, binding a value
		' or executing the statement is reported through the same wrapping Catch below.
		Try
			' The SET IDENTITY_INSERT ON, the INSERT and the SET IDENTITY_INSERT OFF are one batch
			' sent on one connection. IDENTITY_INSERT is a per-session setting, so the explicit
			' [ID] value is accepted only because all three statements share that session. Unlike
			' Insert, this column list includes [ID], placed between [StoreID] and
			' [LayawayCustomer], and the VALUES list must keep the same order.
			Dim strSQL As String = "SET IDENTITY_INSERT [Customer] ON; INSERT INTO [Customer] " _
				 & "([AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5]," _
				 & " [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4]," _
				 & " [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID]," _
				 & " [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales]," _
				 & " [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [TaxNumber]," _
				 & " [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword]) " _
				 & "VALUES " _
				 & "(@AccountNumber, @AccountTypeID, @Address2, @AssessFinanceCharges, @Company, @Country, @CustomDate1, @CustomDate2, @CustomDate3, @CustomDate4, @CustomDate5," _
				 & " @CustomNumber1, @CustomNumber2, @CustomNumber3, @CustomNumber4, @CustomNumber5, @CustomText1, @CustomText2, @CustomText3, @CustomText4," _
				 & " @CustomText5, @GlobalCustomer, @HQID, @LastStartingDate, @LastClosingDate, @LastUpdated, @LimitPurchase, @LastClosingBalance, @PrimaryShipToID," _
				 & " @State, @StoreID, @ID, @LayawayCustomer, @Employee, @FirstName, @LastName, @Address, @City, @Zip, @AccountBalance, @CreditLimit, @TotalSales," _
				 & " @AccountOpened, @LastVisit, @TotalVisits, @TotalSavings, @CurrentDiscount, @PriceLevel, @TaxExempt, @Notes, @Title, @EmailAddress, @TaxNumber," _
				 & " @PictureName, @DefaultShippingServiceID, @PhoneNumber, @FaxNumber, @CashierID, @SalesRepID, @Vouchers, @SyncGuid, @EncryptedPassword); " _
				 & "SET IDENTITY_INSERT [Customer] OFF"

			' The connection is created and owned by this method, using the global connection
			' string, so callers cannot enlist this insert in their own connection or transaction.
			Using scConnection As SqlConnection = New SqlConnection(mdlDeclaration.g_strConnectionString)
				' The connection must be open before ExecuteNonQuery. The Using block disposes it
				' even if binding or execution throws.
				scConnection.Open()
				' Each parameter name below must match a placeholder in strSQL exactly, because
				' SqlClient binds by name, not by position.
				Using cmdInsert As SqlCommand = New SqlCommand(strSQL, scConnection)
					' Values are read from drRow by column name and passed through without
					' conversion, so each column's value must already suit the declared SqlDbType.
					' NVarChar parameters are given no size, so SqlClient sizes them from the
					' value supplied.
					cmdInsert.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = drRow("AccountNumber")
					cmdInsert.Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = drRow("AccountTypeID")
					cmdInsert.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
					cmdInsert.Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = drRow("AssessFinanceCharges")
					cmdInsert.Parameters.Add("@Company", SqlDbType.NVarChar).Value = drRow("Company")
					cmdInsert.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
					' Unlike Insert, no null handling is done here; whatever drRow returns for
					' these date columns is passed straight to the parameter.
					cmdInsert.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = drRow("CustomDate1")
					cmdInsert.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = drRow("CustomDate2")
					cmdInsert.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = drRow("CustomDate3")
					cmdInsert.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = drRow("CustomDate4")
					cmdInsert.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = drRow("CustomDate5")
					cmdInsert.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = drRow("CustomNumber1")
					cmdInsert.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = drRow("CustomNumber2")
					cmdInsert.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = drRow("CustomNumber3")
					cmdInsert.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = drRow("CustomNumber4")
					cmdInsert.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = drRow("CustomNumber5")
					cmdInsert.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = drRow("CustomText1")
					cmdInsert.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = drRow("CustomText2")
					cmdInsert.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = drRow("CustomText3")
					cmdInsert.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = drRow("CustomText4")
					cmdInsert.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = drRow("CustomText5")
					cmdInsert.Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = drRow("GlobalCustomer")
					cmdInsert.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
					cmdInsert.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = drRow("LastStartingDate")
					cmdInsert.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = drRow("LastClosingDate")
					cmdInsert.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
					cmdInsert.Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = drRow("LimitPurchase")
					cmdInsert.Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = drRow("LastClosingBalance")
					cmdInsert.Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = drRow("PrimaryShipToID")
					cmdInsert.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
					cmdInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
					' The explicit key value goes into the identity column. If another row already
					' holds this [ID], the insert fails and the error surfaces as the wrapped
					' ApplicationException.
					cmdInsert.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
					cmdInsert.Parameters.Add("@LayawayCustomer", SqlDbType.Bit).Value = drRow("LayawayCustomer")
					cmdInsert.Parameters.Add("@Employee", SqlDbType.Bit).Value = drRow("Employee")
					cmdInsert.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = drRow("FirstName")
					cmdInsert.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = drRow("LastName")
					cmdInsert.Parameters.Add("@Address", SqlDbType.NVarChar).Value = drRow("Address")
					cmdInsert.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
					cmdInsert.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
					cmdInsert.Parameters.Add("@AccountBalance", SqlDbType.Money).Value = drRow("AccountBalance")
					cmdInsert.Parameters.Add("@CreditLimit", SqlDbType.Money).Value = drRow("CreditLimit")
					cmdInsert.Parameters.Add("@TotalSales", SqlDbType.Money).Value = drRow("TotalSales")
					cmdInsert.Parameters.Add("@AccountOpened", SqlDbType.DateTime).Value = drRow("AccountOpened")
					cmdInsert.Parameters.Add("@LastVisit", SqlDbType.DateTime).Value = drRow("LastVisit")
					cmdInsert.Parameters.Add("@TotalVisits", SqlDbType.Int).Value = drRow("TotalVisits")
					cmdInsert.Parameters.Add("@TotalSavings", SqlDbType.Money).Value = drRow("TotalSavings")
					' Real maps to a single-precision float on the server, and SmallInt on the
					' next line takes a 16-bit value, so the row values must fit those ranges.
					cmdInsert.Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = drRow("CurrentDiscount")
					cmdInsert.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = drRow("PriceLevel")
					cmdInsert.Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = drRow("TaxExempt")
					cmdInsert.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = drRow("Notes")
					cmdInsert.Parameters.Add("@Title", SqlDbType.NVarChar).Value = drRow("Title")
					cmdInsert.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow("EmailAddress")
					cmdInsert.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = drRow("TaxNumber")
					cmdInsert.Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = drRow("PictureName")
					cmdInsert.Parameters.Add("@DefaultShippingServiceID", SqlDbType.Int).Value = drRow("DefaultShippingServiceID")
					cmdInsert.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow("PhoneNumber")
					cmdInsert.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
					cmdInsert.Parameters.Add("@CashierID", SqlDbType.Int).Value = drRow("CashierID")
					cmdInsert.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
					cmdInsert.Parameters.Add("@Vouchers", SqlDbType.Money).Value = drRow("Vouchers")
					' UniqueIdentifier expects a Guid-compatible value from the row.
					cmdInsert.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
					cmdInsert.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = drRow("EncryptedPassword")
					' ExecuteNonQuery runs the whole three-statement batch. The row count it
					' returns is not used, and no generated key is read back because the key was
					' supplied.
					cmdInsert.ExecuteNonQuery()
				End Using
				' Close is followed by the implicit Dispose at End Using. Both only release the
				' connection, so the order has no further effect.
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			' A thread abort is rethrown unchanged with its original stack, so it is not turned
			' into an ApplicationException by the general Catch below.
			Throw
		Catch ex As Exception
			' Any other error is wrapped with the table name and the original message, and the
			' original exception is kept as InnerException for callers that need the SQL error
			' details.
			Throw New ApplicationException("clsDbCustomer.Insert: Error inserting record to table ""Customer"": " & ex.Message, ex)
		End Try
	End Sub


	''' <summary>
	''' Inserts a record to table [Customer]
	''' </summary>
	''' <param name="strAccountNumber">value for column [AccountNumber]</param>
	''' <param name="intAccountTypeID">value for column [AccountTypeID]</param>
	''' <param name="strAddress2">value for column [Address2]</param>
	''' <param name="blnAssessFinanceCharges">value for column [AssessFinanceCharges]</param>
	''' <param name="strCompany">value for column [Company]</param>
	''' <param name="strCountry">value for column [Country]</param>
	''' <param name="dtCustomDate1">value for column [CustomDate1]</param>
	''' <param name="dtCustomDate2">value for column [CustomDate2]</param>
	''' <param name="dtCustomDate3">value for column [CustomDate3]</param>
	''' <param name="dtCustomDate4">value for column [CustomDate4]</param>
	''' <param name="dtCustomDate5">value for column [CustomDate5]</param>
	''' <param name="dblCustomNumber1">value for column [CustomNumber1]</param>
	''' <param name="dblCustomNumber2">value for column [CustomNumber2]</param>
	''' <param name="dblCustomNumber3">value for column [CustomNumber3]</param>
	''' <param name="dblCustomNumber4">value for column [CustomNumber4]</param>
	''' <param name="dblCustomNumber5">value for column [CustomNumber5]</param>
	''' <param name="strCustomText1">value for column [CustomText1]</param>
	''' <param name="strCustomText2">value for column [CustomText2]</param>
	''' <param name="strCustomText3">value for column [CustomText3]</param>
	''' <param name="strCustomText4">value for column [CustomText4]</param>
	''' <param name="strCustomText5">value for column [CustomText5]</param>
	''' <param name="blnGlobalCustomer">value for column [GlobalCustomer]</param>
	''' <param name="intHQID">value for column [HQID]</param>
	''' <param name="dtLastStartingDate">value for column [LastStartingDate]</param>
	''' <param name="dtLastClosingDate">value for column [LastClosingDate]</param>
	''' <param name="dtLastUpdated">value for column [LastUpdated]</param>
	''' <param name="blnLimitPurchase">value for column [LimitPurchase]</param>
	''' <param name="decLastClosingBalance">value for column [LastClosingBalance]</param>
	''' <param name="intPrimaryShipToID">value for column [PrimaryShipToID]</param>
	''' <param name="strState">value for column [State]</param>
	''' <param name="intStoreID">value for column [StoreID]</param>
	''' <param name="blnLayawayCustomer">value for column [LayawayCustomer]</param>
	''' <param name="blnEmployee">value for column [Employee]</param>
	''' <param name="strFirstName">value for column [FirstName]</param>
	''' <param name="strLastName">value for column [LastName]</param>
	''' <param name="strAddress">value for column [Address]</param>
	''' <param name="strCity">value for column [City]</param>
	''' <param name="strZip">value for column [Zip]</param>
	''' <param name="decAccountBalance">value for column [AccountBalance]</param>
	''' <param name="decCreditLimit">value for column [CreditLimit]</param>
	''' <param name="decTotalSales">value for column [TotalSales]</param>
	''' <param name="dtAccountOpened">value for column [AccountOpened]</param>
	''' <param name="dtLastVisit">value for column [LastVisit]</param>
	''' <param name="intTotalVisits">value for column [TotalVisits]</param>
	''' <param name="decTotalSavings">value for column [TotalSavings]</param>
	''' <param name="sngCurrentDiscount">value for column [CurrentDiscount]</param>
	''' <param name="shtPriceLevel">value for column [PriceLevel]</param>
	''' <param name="blnTaxExempt">value for column [TaxExempt]</param>
	''' <param name="strNotes">value for column [Notes]</param>
	''' <param name="strTitle">value for column [Title]</param>
	''' <param name="strEmailAddress">value for column [EmailAddress]</param>
	''' <param name="strTaxNumber">value for column [TaxNumber]</param>
	''' <param name="strPictureName">value for column [PictureName]</param>
	''' <param name="intDefaultShippingServiceID">value for column [DefaultShippingServiceID]</param>
	''' <param name="strPhoneNumber">value for column [PhoneNumber]</param>
	''' <param name="strFaxNumber">value for column [FaxNumber]</param>
	''' <param name="intCashierID">value for column [CashierID]</param>
	''' <param name="intSalesRepID">value for column [SalesRepID]</param>
	''' <param name="decVouchers">value for column [Vouchers]</param>
	''' <param name="guidSyncGuid">value for column [SyncGuid]</param>
	''' <param name="strEncryptedPassword">value for column [EncryptedPassword]</param>
	''' <returns>values for columns [ID]</returns>
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, strAccountNumber As String, intAccountTypeID As Int32, strAddress2 As String, blnAssessFinanceCharges As Boolean, strCompany As String, strCountry As String, dtCustomDate1 As DateTime?, dtCustomDate2 As DateTime?, dtCustomDate3 As DateTime?, dtCustomDate4 As DateTime?, dtCustomDate5 As DateTime?, dblCustomNumber1 As Double, dblCustomNumber2 As Double, dblCustomNumber3 As Double, dblCustomNumber4 As Double, dblCustomNumber5 As Double, strCustomText1 As String, strCustomText2 As String, strCustomText3 As String, strCustomText4 As String, strCustomText5 As String, blnGlobalCustomer As Boolean, intHQID As Int32, dtLastStartingDate As DateTime?, dtLastClosingDate As DateTime?, dtLastUpdated As DateTime, blnLimitPurchase As Boolean, decLastClosingBalance As Decimal, intPrimaryShipToID As Int32, strState As String, intStoreID As Int32, blnLayawayCustomer As Boolean, blnEmployee As Boolean, strFirstName As String, strLastName As String, strAddress As String, strCity As String, strZip As String, decAccountBalance As Decimal, decCreditLimit As Decimal, decTotalSales As Decimal, dtAccountOpened As DateTime, dtLastVisit As DateTime, intTotalVisits As Int32, decTotalSavings As Decimal, sngCurrentDiscount As Single, shtPriceLevel As Int16, blnTaxExempt As Boolean, strNotes As String, strTitle As String, strEmailAddress As String, strTaxNumber As String, strPictureName As String, intDefaultShippingServiceID As Int32, strPhoneNumber As String, strFaxNumber As String, intCashierID As Int32, intSalesRepID As Int32, decVouchers As Decimal, guidSyncGuid As Guid, strEncryptedPassword As String) As Int32
		' Holds the generated [ID] read after the insert. It is only returned when no exception
		' was thrown, so the default of 0 is never handed back.
		Dim intReturnValue As Int32

		' [ID] is left out of this column list so the server assigns it from the identity column.
		' The 61 placeholders in VALUES line up one-for-one, in order, with the 61 columns listed.
		Dim strSQL As String = "INSERT INTO [Customer] " _
			 & "([AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5]," _
			 & " [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4]," _
			 & " [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID]," _
			 & " [State], [StoreID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales]," _
			 & " [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [TaxNumber]," _
			 & " [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword]) " _
			 & "VALUES " _
			 & "(@AccountNumber, @AccountTypeID, @Address2, @AssessFinanceCharges, @Company, @Country, @CustomDate1, @CustomDate2, @CustomDate3, @CustomDate4, @CustomDate5," _
			 & " @CustomNumber1, @CustomNumber2, @CustomNumber3, @CustomNumber4, @CustomNumber5, @CustomText1, @CustomText2, @CustomText3, @CustomText4," _
			 & " @CustomText5, @GlobalCustomer, @HQID, @LastStartingDate, @LastClosingDate, @LastUpdated, @LimitPurchase, @LastClosingBalance, @PrimaryShipToID," _
			 & " @State, @StoreID, @LayawayCustomer, @Employee, @FirstName, @LastName, @Address, @City, @Zip, @AccountBalance, @CreditLimit, @TotalSales," _
			 & " @AccountOpened, @LastVisit, @TotalVisits, @TotalSavings, @CurrentDiscount, @PriceLevel, @TaxExempt, @Notes, @Title, @EmailAddress, @TaxNumber," _
			 & " @PictureName, @DefaultShippingServiceID, @PhoneNumber, @FaxNumber, @CashierID, @SalesRepID, @Vouchers, @SyncGuid, @EncryptedPassword)"

		' The connection is not opened or closed here. The caller must pass an already open
		' scConnection and remains responsible for disposing it, which also allows several inserts
		' to share one connection or transaction.
		Try
			' Only the command is disposed by this Using; scConnection stays open for the identity
			' query below.
			Using cmdInsert As SqlCommand = New SqlCommand(strSQL, scConnection)

				' Strings are bound as given. A String argument passed as Nothing leaves the
				' parameter Value null, which SqlClient treats as a parameter that was not
				' supplied, so the command then fails. Only strNotes and strEncryptedPassword are
				' converted to DBNull further down.
				cmdInsert.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
				cmdInsert.Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = intAccountTypeID
				cmdInsert.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
				cmdInsert.Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = blnAssessFinanceCharges
				cmdInsert.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
				cmdInsert.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
				' Nullable dates are turned into SQL NULL explicitly, because an empty Nullable(Of
				' DateTime) is not the same as DBNull.Value to SqlClient. For example, a
				' dtCustomDate1 with HasValue False stores NULL in [CustomDate1], while a set
				' value is stored as that DateTime.
				If (Not dtCustomDate1.HasValue) Then
					cmdInsert.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdInsert.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
				End If
				If (Not dtCustomDate2.HasValue) Then
					cmdInsert.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdInsert.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
				End If
				If (Not dtCustomDate3.HasValue) Then
					cmdInsert.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdInsert.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3
				End If
				If (Not dtCustomDate4.HasValue) Then
					cmdInsert.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdInsert.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
				End If
				If (Not dtCustomDate5.HasValue) Then
					cmdInsert.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdInsert.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5
				End If
				' The Double custom numbers are bound as Float, the server's double-precision
				' type, so no precision is lost in the conversion.
				cmdInsert.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
				cmdInsert.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
				cmdInsert.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
				cmdInsert.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
				cmdInsert.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
				cmdInsert.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
				cmdInsert.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
				cmdInsert.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
				cmdInsert.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
				cmdInsert.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
				cmdInsert.Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = blnGlobalCustomer
				cmdInsert.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
				' [LastStartingDate] and [LastClosingDate] get the same Nothing-to-NULL treatment
				' as the custom dates. [LastUpdated], [AccountOpened] and [LastVisit] are
				' non-nullable arguments, so those columns always receive a value.
				If (Not dtLastStartingDate.HasValue) Then
					cmdInsert.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdInsert.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = dtLastStartingDate
				End If
				If (Not dtLastClosingDate.HasValue) Then
					cmdInsert.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdInsert.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = dtLastClosingDate
				End If
				cmdInsert.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				cmdInsert.Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = blnLimitPurchase
				' Decimal values bound as Money are stored with four decimal places on the server.
				' For example, 12.34567 is stored as 12.3457.
				cmdInsert.Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = decLastClosingBalance
				cmdInsert.Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = intPrimaryShipToID
				cmdInsert.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
				cmdInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmdInsert.Parameters.Add("@LayawayCustomer", SqlDbType.Bit).Value = blnLayawayCustomer
				cmdInsert.Parameters.Add("@Employee", SqlDbType.Bit).Value = blnEmployee
				cmdInsert.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = strFirstName
				cmdInsert.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = strLastName
				cmdInsert.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
				cmdInsert.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
				cmdInsert.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
				cmdInsert.Parameters.Add("@AccountBalance", SqlDbType.Money).Value = decAccountBalance
				cmdInsert.Parameters.Add("@CreditLimit", SqlDbType.Money).Value = decCreditLimit
				cmdInsert.Parameters.Add("@TotalSales", SqlDbType.Money).Value = decTotalSales
				' These two dates are always written, so a caller with no real value still has to
				' pass some DateTime, and it must be within the range the server's datetime type
				' accepts.
				cmdInsert.Parameters.Add("@AccountOpened", SqlDbType.DateTime).Value = dtAccountOpened
				cmdInsert.Parameters.Add("@LastVisit", SqlDbType.DateTime).Value = dtLastVisit
				cmdInsert.Parameters.Add("@TotalVisits", SqlDbType.Int).Value = intTotalVisits
				cmdInsert.Parameters.Add("@TotalSavings", SqlDbType.Money).Value = decTotalSavings
				' A Single is bound as Real and an Int16 as SmallInt, matching the argument types
				' one-to-one.
				cmdInsert.Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = sngCurrentDiscount
				cmdInsert.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
				cmdInsert.Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = blnTaxExempt
				' Only [Notes] and [EncryptedPassword] among the string columns map Nothing to
				' NULL. Other strings follow the rule noted at the top of the parameter list.
				If strNotes Is Nothing Then
					cmdInsert.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmdInsert.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
				End If
				cmdInsert.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
				cmdInsert.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
				cmdInsert.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = strTaxNumber
				cmdInsert.Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = strPictureName
				cmdInsert.Parameters.Add("@DefaultShippingServiceID", SqlDbType.Int).Value = intDefaultShippingServiceID
				cmdInsert.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
				cmdInsert.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
				cmdInsert.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				cmdInsert.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
				cmdInsert.Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
				' A Guid argument cannot be Nothing. Passing Guid.Empty stores the all-zero
				' identifier rather than NULL.
				cmdInsert.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
				' A missing password is stored as NULL, and any non-Nothing value, including an
				' empty string, is stored as given.
				If strEncryptedPassword Is Nothing Then
					cmdInsert.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmdInsert.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = strEncryptedPassword
				End If

				' The insert must complete before the identity query runs, because that query
				' reports the last identity value produced on this connection.
				cmdInsert.ExecuteNonQuery()
			End Using

			'retrieve primary key
			Using cmdIdentity As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection)
				' SELECT @@Identity runs on the same scConnection, which is required because the
				' value is tracked per connection. The server returns it as a numeric value, and
				' CInt narrows it to Int32. For example, a new row with [ID] 1042 yields 1042. If
				' no identity value was produced, ExecuteScalar returns DBNull, CInt throws, and
				' that failure is wrapped below.
				intReturnValue = CInt(cmdIdentity.ExecuteScalar())
			End Using
		Catch ex As Threading.ThreadAbortException
			' Thread aborts pass through unwrapped, matching InsertManualKeys.
			Throw
		Catch ex As Exception
			' Failures in either the insert or the identity read are reported with this same
			' message and keep the original exception as InnerException. A failed identity read
			' after a successful insert therefore looks to the caller like a failed insert, even
			' though the row may exist.
			Throw New ApplicationException("clsDbCustomer.Insert: Error inserting record to table ""Customer"": " & ex.Message, ex)
		End Try

		' Returns the server-generated [ID] of the new row, for callers to use as the key in
		' related records.
		Return intReturnValue
	End Function
#End Region

End Class
