' Adds rows to the Customer table through parameterized INSERT statements run on a connection and
' transaction that the caller supplies. Insert takes every column value as its own argument, ID
' included, and writes each one as given. It turns absent optional dates and a Nothing Notes or
' EncryptedPassword into database nulls. InsertAutoKeys reads each value by column name from a
' customer row and leaves ID out so the database assigns it, then queries @@Identity on the same
' connection and transaction and writes the new key back into the row. Neither method opens,
' commits or rolls back anything, so the caller must open the connection and begin any transaction
' before the call and finish it afterwards.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCustomer

#Region " Code for INSERT "

	'**********************************************************************
	' Name: Insert
	'
	' Inputs:
	'	-All fields of the Customer table
	'
	' Outputs:
	'	-None
	'
	' Implementation Notes:
	'	-Date arguments that allow Null values are declared as Nullable(Of Date).
	'
	' Calling Arguments:
	'		scConnection As SQLConnection, _
	'		stTransaction as SQLTransaction, _
	'		strAccountNumber As String, _
	'		intAccountTypeID As Integer, _
	'		strAddress2 As String, _
	'		blnAssessFinanceCharges As Boolean, _
	'		strCompany As String, _
	'		strCountry As String, _
	'		dtCustomDate1 As Nullable(Of Date), _
	'		dtCustomDate2 As Nullable(Of Date), _
	'		dtCustomDate3 As Nullable(Of Date), _
	'		dtCustomDate4 As Nullable(Of Date), _
	'		dtCustomDate5 As Nullable(Of Date), _
	'		dblCustomNumber1 As Double, _
	'		dblCustomNumber2 As Double, _
	'		dblCustomNumber3 As Double, _
	'		dblCustomNumber4 As Double, _
	'		dblCustomNumber5 As Double, _
	'		strCustomText1 As String, _
	'		strCustomText2 As String, _
	'		strCustomText3 As String, _
	'		strCustomText4 As String, _
	'		strCustomText5 As String, _
	'		blnGlobalCustomer As Boolean, _
	'		intHQID As Integer, _
	'		dtLastStartingDate As Nullable(Of Date), _
	'		dtLastClosingDate As Nullable(Of Date), _
	'		dtLastUpdated As Date, _
	'		blnLimitPurchase As Boolean, _
	'		decLastClosingBalance As Decimal, _
	'		intPrimaryShipToID As Integer, _
	'		strState As String, _
	'		intStoreID As Integer, _
	'		intID As Integer, _
	'		blnLayawayCustomer As Boolean, _
	'		blnEmployee As Boolean, _
	'		strFirstName As String, _
	'		strLastName As String, _
	'		strAddress As String, _
	'		strCity As String, _
	'		strZip As String, _
	'		decAccountBalance As Decimal, _
	'		decCreditLimit As Decimal, _
	'		decTotalSales As Decimal, _
	'		dtAccountOpened As Date, _
	'		dtLastVisit As Date, _
	'		intTotalVisits As Integer, _
	'		decTotalSavings As Decimal, _
	'		sngCurrentDiscount As Single, _
	'		shtPriceLevel As Short, _
	'		blnTaxExempt As Boolean, _
	'		strNotes As String, _
	'		strTitle As String, _
	'		strEmailAddress As String, _
	'		strTaxNumber As String, _
	'		strPictureName As String, _
	'		intDefaultShippingServiceID As Integer, _
	'		strPhoneNumber As String, _
	'		strFaxNumber As String, _
	'		intCashierID As Integer, _
	'		intSalesRepID As Integer, _
	'		decVouchers As Decimal, _
	'		guidSyncGuid As Guid, _
	'		strEncryptedPassword As String
	'**********************************************************************
	Friend Shared Sub Insert( _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal strAccountNumber As String, _
		ByVal intAccountTypeID As Integer, _
		ByVal strAddress2 As String, _
		ByVal blnAssessFinanceCharges As Boolean, _
		ByVal strCompany As String, _
		ByVal strCountry As String, _
		ByVal dtCustomDate1 As Nullable(Of Date), _
		ByVal dtCustomDate2 As Nullable(Of Date), _
		ByVal dtCustomDate3 As Nullable(Of Date), _
		ByVal dtCustomDate4 As Nullable(Of Date), _
		ByVal dtCustomDate5 As Nullable(Of Date), _
		ByVal dblCustomNumber1 As Double, _
		ByVal dblCustomNumber2 As Double, _
		ByVal dblCustomNumber3 As Double, _
		ByVal dblCustomNumber4 As Double, _
		ByVal dblCustomNumber5 As Double, _
		ByVal strCustomText1 As String, _
		ByVal strCustomText2 As String, _
		ByVal strCustomText3 As String, _
		ByVal strCustomText4 As String, _
		ByVal strCustomText5 As String, _
		ByVal blnGlobalCustomer As Boolean, _
		ByVal intHQID As Integer, _
		ByVal dtLastStartingDate As Nullable(Of Date), _
		ByVal dtLastClosingDate As Nullable(Of Date), _
		ByVal dtLastUpdated As Date, _
		ByVal blnLimitPurchase As Boolean, _
		ByVal decLastClosingBalance As Decimal, _
		ByVal intPrimaryShipToID As Integer, _
		ByVal strState As String, _
		ByVal intStoreID As Integer, _
		ByVal intID As Integer, _
		ByVal blnLayawayCustomer As Boolean, _
		ByVal blnEmployee As Boolean, _
		ByVal strFirstName As String, _
		ByVal strLastName As String, _
		ByVal strAddress As String, _
		ByVal strCity As String, _
		ByVal strZip As String, _
		ByVal decAccountBalance As Decimal, _
		ByVal decCreditLimit As Decimal, _
		ByVal decTotalSales As Decimal, _
		ByVal dtAccountOpened As Date, _
		ByVal dtLastVisit As Date, _
		ByVal intTotalVisits As Integer, _
		ByVal decTotalSavings As Decimal, _
		ByVal sngCurrentDiscount As Single, _
		ByVal shtPriceLevel As Short, _
		ByVal blnTaxExempt As Boolean, _
		ByVal strNotes As String, _
		ByVal strTitle As String, _
		ByVal strEmailAddress As String, _
		ByVal strTaxNumber As String, _
		ByVal strPictureName As String, _
		ByVal intDefaultShippingServiceID As Integer, _
		ByVal strPhoneNumber As String, _
		ByVal strFaxNumber As String, _
		ByVal intCashierID As Integer, _
		ByVal intSalesRepID As Integer, _
		ByVal decVouchers As Decimal, _
		ByVal guidSyncGuid As Guid, _
		ByVal strEncryptedPassword As String)

		' Built once and then handed to the command; the SQL never contains argument values, only
		' @-placeholders, so text such as an apostrophe in a name cannot change the statement.
		Dim strSQL As String

		' The Try covers both building the command and running it, so any failure in either step
		' reaches the handlers at the end of the method.
		Try
			' ID is listed explicitly here, unlike in InsertAutoKeys, so the caller chooses the
			' key value and the insert fails if the table will not accept an explicit value for
			' that column.
			strSQL = "INSERT INTO [Customer] ([AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword]) " & _
				"VALUES (@AccountNumber, @AccountTypeID, @Address2, @AssessFinanceCharges, @Company, @Country, @CustomDate1, @CustomDate2, @CustomDate3, @CustomDate4, @CustomDate5, @CustomNumber1, @CustomNumber2, @CustomNumber3, @CustomNumber4, @CustomNumber5, @CustomText1, @CustomText2, @CustomText3, @CustomText4, @CustomText5, @GlobalCustomer, @HQID, @LastStartingDate, @LastClosingDate, @LastUpdated, @LimitPurchase, @LastClosingBalance, @PrimaryShipToID, @State, @StoreID, @ID, @LayawayCustomer, @Employee, @FirstName, @LastName, @Address, @City, @Zip, @AccountBalance, @CreditLimit, @TotalSales, @AccountOpened, @LastVisit, @TotalVisits, @TotalSavings, @CurrentDiscount, @PriceLevel, @TaxExempt, @Notes, @Title, @EmailAddress, @TaxNumber, @PictureName, @DefaultShippingServiceID, @PhoneNumber, @FaxNumber, @CashierID, @SalesRepID, @Vouchers, @SyncGuid, @EncryptedPassword)"

			' Passing stTransaction enlists the command in the caller's transaction; SqlClient
			' refuses to run a command without it when the connection already has a pending local
			' transaction, and the Using block disposes the command even on failure while leaving
			' the connection open.
			Using cmd As New SqlCommand(strSQL, scConnection, stTransaction)

				' Parameters are matched to placeholders by name, not position, so each name must
				' equal a placeholder in strSQL exactly; the order of Add calls does not matter.
				' The SqlDbType on each Add fixes the server type instead of letting it be
				' inferred from the .NET value.
				cmd.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
				cmd.Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = intAccountTypeID
				cmd.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
				cmd.Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = blnAssessFinanceCharges
				cmd.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
				cmd.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
				' A Nullable(Of Date) with no value compares equal to Nothing here, so an absent
				' date becomes DBNull; a present one is boxed as its underlying Date. For example,
				' dtCustomDate1 = Nothing stores NULL, while #1/1/2020# stores that date.
				If dtCustomDate1 Is Nothing Then
					cmd.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmd.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
				End If
				If dtCustomDate2 Is Nothing Then
					cmd.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmd.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
				End If
				If dtCustomDate3 Is Nothing Then
					cmd.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmd.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3
				End If
				If dtCustomDate4 Is Nothing Then
					cmd.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmd.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
				End If
				If dtCustomDate5 Is Nothing Then
					cmd.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmd.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5
				End If
				' The custom numbers are plain Double arguments with no null path, so these
				' columns always receive a number; callers wanting "no value" must pass a number
				' such as 0.
				cmd.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
				cmd.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
				cmd.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
				cmd.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
				cmd.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
				cmd.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
				cmd.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
				cmd.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
				cmd.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
				cmd.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
				cmd.Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = blnGlobalCustomer
				cmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
				If dtLastStartingDate Is Nothing Then
					cmd.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmd.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = dtLastStartingDate
				End If
				If dtLastClosingDate Is Nothing Then
					cmd.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmd.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = dtLastClosingDate
				End If
				' LastUpdated, AccountOpened and LastVisit are plain Date arguments, so unlike the
				' nullable dates above they always get a value, and an unset Date arrives as
				' Date.MinValue.
				cmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				cmd.Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = blnLimitPurchase
				' Money parameters take the Decimal arguments; Money holds four decimal places, so
				' a value like 12.34567 reaches the column rounded to that scale.
				cmd.Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = decLastClosingBalance
				cmd.Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = intPrimaryShipToID
				cmd.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
				cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				' The caller's key goes in unchanged, so a value already used in the table fails
				' the insert and surfaces through the ApplicationException wrapper below.
				cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmd.Parameters.Add("@LayawayCustomer", SqlDbType.Bit).Value = blnLayawayCustomer
				cmd.Parameters.Add("@Employee", SqlDbType.Bit).Value = blnEmployee
				cmd.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = strFirstName
				cmd.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = strLastName
				cmd.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
				cmd.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
				cmd.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
				cmd.Parameters.Add("@AccountBalance", SqlDbType.Money).Value = decAccountBalance
				cmd.Parameters.Add("@CreditLimit", SqlDbType.Money).Value = decCreditLimit
				cmd.Parameters.Add("@TotalSales", SqlDbType.Money).Value = decTotalSales
				cmd.Parameters.Add("@AccountOpened", SqlDbType.DateTime).Value = dtAccountOpened
				cmd.Parameters.Add("@LastVisit", SqlDbType.DateTime).Value = dtLastVisit
				cmd.Parameters.Add("@TotalVisits", SqlDbType.Int).Value = intTotalVisits
				cmd.Parameters.Add("@TotalSavings", SqlDbType.Money).Value = decTotalSavings
				' Real carries the Single discount and SmallInt the Short price level, matching
				' each .NET type to a server type of the same width.
				cmd.Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = sngCurrentDiscount
				cmd.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
				cmd.Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = blnTaxExempt
				' Only Notes and EncryptedPassword among the string arguments get a
				' Nothing-to-DBNull mapping; every other string is assigned exactly as passed.
				If strNotes Is Nothing Then
					cmd.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmd.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
				End If
				cmd.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
				cmd.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
				cmd.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = strTaxNumber
				cmd.Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = strPictureName
				cmd.Parameters.Add("@DefaultShippingServiceID", SqlDbType.Int).Value = intDefaultShippingServiceID
				cmd.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
				cmd.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
				cmd.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				cmd.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
				cmd.Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
				' The Guid is always supplied because Guid is a value type; a caller that never
				' sets it sends Guid.Empty.
				cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
				' Same null mapping as Notes: a Nothing password stores NULL, while an empty
				' string is stored as given.
				If strEncryptedPassword Is Nothing Then
					cmd.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmd.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = strEncryptedPassword
				End If

				' The row count that ExecuteNonQuery returns is ignored; success is judged only by
				' the absence of an exception.
				cmd.ExecuteNonQuery()

			End Using

		Catch eX As Threading.ThreadAbortException

			' Caught first so the general handler below cannot wrap it; Throw with no argument
			' re-raises the same exception with its original stack trace.
			Throw

		Catch ex As Exception

			' Any other failure, such as a closed connection or a key conflict, is wrapped with
			' the method and table name and the original kept as InnerException. For example, a
			' message "X" becomes: clsDbCustomer.InsertAutoKeys-style text, here
			' clsDbCustomer.Insert: Error inserting record to table "Customer": X.
			Throw New ApplicationException("clsDbCustomer.Insert: Error inserting record to table ""Customer"": " & ex.Message, ex)

		End Try

	End Sub

#End Region

#Region " Code for INSERT AUTO KEYS "

	'**********************************************************************
	' Name: InsertAutoKeys
	'
	' Inputs:
	'	-Connection
	'	-Customer data row
	'
	' Outputs:
	'	-None
	'
	' Implementation Notes:
	'	-Uses data row to input all fields of the Customer table.
	'	-Updates auto field of data row.
	'**********************************************************************
	Friend Shared Sub InsertAutoKeys( _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal drRow As clsDbCustomer.clsDrCustomer)

		' Holds the INSERT text only; the identity query later uses its own literal SQL.
		Dim strSQL As String

		' One Try spans both the INSERT and the identity query, so a failure in either is reported
		' as an InsertAutoKeys error.
		Try
			' The column list and placeholders omit ID, which lets the database generate the key;
			' everything else matches the column list in Insert.
			strSQL = "INSERT INTO [Customer] ([AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword]) " & _
				"VALUES (@AccountNumber, @AccountTypeID, @Address2, @AssessFinanceCharges, @Company, @Country, @CustomDate1, @CustomDate2, @CustomDate3, @CustomDate4, @CustomDate5, @CustomNumber1, @CustomNumber2, @CustomNumber3, @CustomNumber4, @CustomNumber5, @CustomText1, @CustomText2, @CustomText3, @CustomText4, @CustomText5, @GlobalCustomer, @HQID, @LastStartingDate, @LastClosingDate, @LastUpdated, @LimitPurchase, @LastClosingBalance, @PrimaryShipToID, @State, @StoreID, @LayawayCustomer, @Employee, @FirstName, @LastName, @Address, @City, @Zip, @AccountBalance, @CreditLimit, @TotalSales, @AccountOpened, @LastVisit, @TotalVisits, @TotalSavings, @CurrentDiscount, @PriceLevel, @TaxExempt, @Notes, @Title, @EmailAddress, @TaxNumber, @PictureName, @DefaultShippingServiceID, @PhoneNumber, @FaxNumber, @CashierID, @SalesRepID, @Vouchers, @SyncGuid, @EncryptedPassword)"

			' Runs inside the caller's transaction, as in Insert; this command is disposed before
			' the identity query, but the connection and transaction stay open for it.
			Using cmd As New SqlCommand(strSQL, scConnection, stTransaction)

				' Each value is read from the row by column name, so a column missing from the row
				' makes the indexer fail and the error surfaces through the wrapper below.
				cmd.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = drRow("AccountNumber")
				cmd.Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = drRow("AccountTypeID")
				cmd.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
				cmd.Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = drRow("AssessFinanceCharges")
				cmd.Parameters.Add("@Company", SqlDbType.NVarChar).Value = drRow("Company")
				cmd.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
				' Values are copied from the row without null checks; a DBNull already in the row
				' passes straight through as a database NULL, so no Nothing-to-DBNull branches are
				' needed here.
				cmd.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = drRow("CustomDate1")
				cmd.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = drRow("CustomDate2")
				cmd.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = drRow("CustomDate3")
				cmd.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = drRow("CustomDate4")
				cmd.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = drRow("CustomDate5")
				cmd.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = drRow("CustomNumber1")
				cmd.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = drRow("CustomNumber2")
				cmd.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = drRow("CustomNumber3")
				cmd.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = drRow("CustomNumber4")
				cmd.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = drRow("CustomNumber5")
				cmd.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = drRow("CustomText1")
				cmd.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = drRow("CustomText2")
				cmd.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = drRow("CustomText3")
				cmd.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = drRow("CustomText4")
				cmd.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = drRow("CustomText5")
				cmd.Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = drRow("GlobalCustomer")
				cmd.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
				' The row's own value is sent for these optional dates, whether it holds a date or
				' DBNull.
				cmd.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = drRow("LastStartingDate")
				cmd.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = drRow("LastClosingDate")
				cmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
				cmd.Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = drRow("LimitPurchase")
				cmd.Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = drRow("LastClosingBalance")
				cmd.Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = drRow("PrimaryShipToID")
				cmd.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
				cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
				'Not Updating Auto Field
				cmd.Parameters.Add("@LayawayCustomer", SqlDbType.Bit).Value = drRow("LayawayCustomer")
				cmd.Parameters.Add("@Employee", SqlDbType.Bit).Value = drRow("Employee")
				cmd.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = drRow("FirstName")
				cmd.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = drRow("LastName")
				cmd.Parameters.Add("@Address", SqlDbType.NVarChar).Value = drRow("Address")
				cmd.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
				cmd.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
				cmd.Parameters.Add("@AccountBalance", SqlDbType.Money).Value = drRow("AccountBalance")
				cmd.Parameters.Add("@CreditLimit", SqlDbType.Money).Value = drRow("CreditLimit")
				cmd.Parameters.Add("@TotalSales", SqlDbType.Money).Value = drRow("TotalSales")
				cmd.Parameters.Add("@AccountOpened", SqlDbType.DateTime).Value = drRow("AccountOpened")
				cmd.Parameters.Add("@LastVisit", SqlDbType.DateTime).Value = drRow("LastVisit")
				cmd.Parameters.Add("@TotalVisits", SqlDbType.Int).Value = drRow("TotalVisits")
				cmd.Parameters.Add("@TotalSavings", SqlDbType.Money).Value = drRow("TotalSavings")
				cmd.Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = drRow("CurrentDiscount")
				cmd.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = drRow("PriceLevel")
				cmd.Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = drRow("TaxExempt")
				' Notes and EncryptedPassword need no special case here because the row supplies
				' DBNull directly when they are empty in the row.
				cmd.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = drRow("Notes")
				cmd.Parameters.Add("@Title", SqlDbType.NVarChar).Value = drRow("Title")
				cmd.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow("EmailAddress")
				cmd.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = drRow("TaxNumber")
				cmd.Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = drRow("PictureName")
				cmd.Parameters.Add("@DefaultShippingServiceID", SqlDbType.Int).Value = drRow("DefaultShippingServiceID")
				cmd.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow("PhoneNumber")
				cmd.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
				cmd.Parameters.Add("@CashierID", SqlDbType.Int).Value = drRow("CashierID")
				cmd.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
				cmd.Parameters.Add("@Vouchers", SqlDbType.Money).Value = drRow("Vouchers")
				cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
				cmd.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = drRow("EncryptedPassword")

				' Must complete before the identity query, since @@Identity reports the last
				' identity value created on this connection's session.
				cmd.ExecuteNonQuery()

			End Using

			'Get value for AUTO field ID 
			Using cmd As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				' Reads the generated key on the same connection and transaction as the insert and
				' writes it into the row's ID, so the caller's row carries the new key afterwards.
				' @@Identity comes back as a numeric value, which the row's ID column receives as
				' an object.
				drRow("ID") = cmd.ExecuteScalar()
			End Using

		Catch eX As Threading.ThreadAbortException

			' Passes a thread abort through unwrapped, for the same reason as in Insert: the
			' general handler below would otherwise catch it first.
			Throw

		Catch ex As Exception

			' Wraps any other error, including one from the identity query, with this method's
			' name so the caller can tell which insert path failed; the original exception stays
			' available as InnerException.
			Throw New ApplicationException("clsDbCustomer.InsertAutoKeys: Error inserting record to table ""Customer"": " & ex.Message, ex)

		End Try

	End Sub

#End Region

End Class
