' Rewrites one row of the Customer table, matched by its ID, through three Update overloads. Each
' overload builds a parameterised UPDATE statement and runs it once on the connection the caller
' supplies. The first overload takes every column value as a separate argument and maps missing
' dates and some Nothing strings to NULL. The second reads the same columns by name from a
' clsDrCustomer, and the third updates only the columns named by the SqlParameter objects passed
' in. None of them opens, closes or attaches a transaction to the connection, and each wraps any
' failure except a thread abort in an ApplicationException that keeps the original as
' InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCustomer

    ''' <summary>
    ''' Writes every column in the SET list below for the row whose ID equals intID, so each
    ''' argument must hold the value that column should end with, not only the changed ones. The
    ''' count of affected rows from ExecuteNonQuery is discarded, so an intID that matches no row
    ''' completes without error. The connection must already be open, because SqlClient refuses to
    ''' execute on a closed one.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal strAccountNumber As String, ByVal intAccountTypeID As Integer, ByVal strAddress2 As String, ByVal blnAssessFinanceCharges As Boolean, ByVal strCompany As String, ByVal strCountry As String, ByVal dtCustomDate1 As Date?, ByVal dtCustomDate2 As Date?, ByVal dtCustomDate3 As Date?, ByVal dtCustomDate4 As Date?, ByVal dtCustomDate5 As Date?, ByVal dblCustomNumber1 As Double, ByVal dblCustomNumber2 As Double, ByVal dblCustomNumber3 As Double, ByVal dblCustomNumber4 As Double, ByVal dblCustomNumber5 As Double, ByVal strCustomText1 As String, ByVal strCustomText2 As String, ByVal strCustomText3 As String, ByVal strCustomText4 As String, ByVal strCustomText5 As String, ByVal blnGlobalCustomer As Boolean, ByVal intHQID As Integer, ByVal dtLastStartingDate As Date?, ByVal dtLastClosingDate As Date?, ByVal dtLastUpdated As Date, ByVal blnLimitPurchase As Boolean, ByVal decLastClosingBalance As Decimal, ByVal intPrimaryShipToID As Integer, ByVal strState As String, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal blnLayawayCustomer As Boolean, ByVal blnEmployee As Boolean, ByVal strFirstName As String, ByVal strLastName As String, ByVal strAddress As String, ByVal strCity As String, ByVal strZip As String, ByVal decAccountBalance As Decimal, ByVal decCreditLimit As Decimal, ByVal decTotalSales As Decimal, ByVal dtAccountOpened As Date, ByVal dtLastVisit As Date, ByVal intTotalVisits As Integer, ByVal decTotalSavings As Decimal, ByVal sngCurrentDiscount As Single, ByVal shtPriceLevel As Short, ByVal blnTaxExempt As Boolean, ByVal strNotes As String, ByVal strTitle As String, ByVal strEmailAddress As String, ByVal strTaxNumber As String, ByVal strPictureName As String, ByVal intDefaultShippingServiceID As Integer, ByVal strPhoneNumber As String, ByVal strFaxNumber As String, ByVal intCashierID As Integer, ByVal intSalesRepID As Integer, ByVal decVouchers As Decimal, ByVal guidSyncGuid As Guid, ByVal strEncryptedPassword As String)
        Try
            'Update the record in the table
            Dim strSQL As String
            ' The SET list and the WHERE clause use only named placeholders. Each placeholder
            ' needs a parameter of the same name added below, and a placeholder left without one
            ' makes SQL Server reject the whole statement.
            strSQL = _
                 "UPDATE [Customer] SET " & _
                      "[AccountNumber] = @AccountNumber, " & _
                      "[AccountTypeID] = @AccountTypeID, " & _
                      "[Address2] = @Address2, " & _
                      "[AssessFinanceCharges] = @AssessFinanceCharges, " & _
                      "[Company] = @Company, " & _
                      "[Country] = @Country, " & _
                      "[CustomDate1] = @CustomDate1, " & _
                      "[CustomDate2] = @CustomDate2, " & _
                      "[CustomDate3] = @CustomDate3, " & _
                      "[CustomDate4] = @CustomDate4, " & _
                      "[CustomDate5] = @CustomDate5, " & _
                      "[CustomNumber1] = @CustomNumber1, " & _
                      "[CustomNumber2] = @CustomNumber2, " & _
                      "[CustomNumber3] = @CustomNumber3, " & _
                      "[CustomNumber4] = @CustomNumber4, " & _
                      "[CustomNumber5] = @CustomNumber5, " & _
                      "[CustomText1] = @CustomText1, " & _
                      "[CustomText2] = @CustomText2, " & _
                      "[CustomText3] = @CustomText3, " & _
                      "[CustomText4] = @CustomText4, " & _
                      "[CustomText5] = @CustomText5, " & _
                      "[GlobalCustomer] = @GlobalCustomer, " & _
                      "[HQID] = @HQID, " & _
                      "[LastStartingDate] = @LastStartingDate, " & _
                      "[LastClosingDate] = @LastClosingDate, " & _
                      "[LastUpdated] = @LastUpdated, " & _
                      "[LimitPurchase] = @LimitPurchase, " & _
                      "[LastClosingBalance] = @LastClosingBalance, " & _
                      "[PrimaryShipToID] = @PrimaryShipToID, " & _
                      "[State] = @State, " & _
                      "[StoreID] = @StoreID, " & _
                      "[LayawayCustomer] = @LayawayCustomer, " & _
                      "[Employee] = @Employee, " & _
                      "[FirstName] = @FirstName, " & _
                      "[LastName] = @LastName, " & _
                      "[Address] = @Address, " & _
                      "[City] = @City, " & _
                      "[Zip] = @Zip, " & _
                      "[AccountBalance] = @AccountBalance, " & _
                      "[CreditLimit] = @CreditLimit, " & _
                      "[TotalSales] = @TotalSales, " & _
                      "[AccountOpened] = @AccountOpened, " & _
                      "[LastVisit] = @LastVisit, " & _
                      "[TotalVisits] = @TotalVisits, " & _
                      "[TotalSavings] = @TotalSavings, " & _
                      "[CurrentDiscount] = @CurrentDiscount, " & _
                      "[PriceLevel] = @PriceLevel, " & _
                      "[TaxExempt] = @TaxExempt, " & _
                      "[Notes] = @Notes, " & _
                      "[Title] = @Title, " & _
                      "[EmailAddress] = @EmailAddress, " & _
                      "[TaxNumber] = @TaxNumber, " & _
                      "[PictureName] = @PictureName, " & _
                      "[DefaultShippingServiceID] = @DefaultShippingServiceID, " & _
                      "[PhoneNumber] = @PhoneNumber, " & _
                      "[FaxNumber] = @FaxNumber, " & _
                      "[CashierID] = @CashierID, " & _
                      "[SalesRepID] = @SalesRepID, " & _
                      "[Vouchers] = @Vouchers, " & _
                      "[SyncGuid] = @SyncGuid, " & _
                      "[EncryptedPassword] = @EncryptedPassword" & _
                     " WHERE [ID] = @ID"
            ' The command is disposed at the end of the Using block even when ExecuteNonQuery
            ' throws, but the connection is left open for the caller. No Transaction is assigned,
            ' so SqlClient refuses to execute if the connection has a pending local transaction.
            Using cmdQuery As New SqlCommand(strSQL, scConnection)
                'Add parameters
                cmdQuery.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' SqlClient binds parameters by name, so the order they are added in, with @ID
                ' first, has no effect on the statement. NVarChar parameters are given no size, so
                ' SqlClient derives it from each value's length.
                cmdQuery.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
                cmdQuery.Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = intAccountTypeID
                cmdQuery.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                cmdQuery.Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = blnAssessFinanceCharges
                cmdQuery.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                cmdQuery.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                ' A Date? without a value is sent as DBNull, so the column becomes NULL; with a
                ' value, the Else branch boxes the underlying Date. The split matters because a
                ' Nothing Value would leave the parameter unsupplied rather than NULL. The next
                ' four lines follow the same pattern.
                If dtCustomDate1.HasValue = False Then cmdQuery.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = DBNull.Value Else cmdQuery.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
                If dtCustomDate2.HasValue = False Then cmdQuery.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = DBNull.Value Else cmdQuery.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
                If dtCustomDate3.HasValue = False Then cmdQuery.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = DBNull.Value Else cmdQuery.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3
                If dtCustomDate4.HasValue = False Then cmdQuery.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = DBNull.Value Else cmdQuery.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
                If dtCustomDate5.HasValue = False Then cmdQuery.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = DBNull.Value Else cmdQuery.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5
                ' Double arguments map to Float and are sent as given. A Double cannot be Nothing,
                ' so through this overload a custom number can only be set to a value and never
                ' cleared to NULL.
                cmdQuery.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
                cmdQuery.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
                cmdQuery.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
                cmdQuery.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
                cmdQuery.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
                cmdQuery.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
                cmdQuery.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
                cmdQuery.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
                cmdQuery.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
                cmdQuery.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
                cmdQuery.Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = blnGlobalCustomer
                cmdQuery.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                ' These two dates use the same HasValue test as the custom dates, so passing a
                ' Date? without a value clears them to NULL.
                If dtLastStartingDate.HasValue = False Then cmdQuery.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = DBNull.Value Else cmdQuery.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = dtLastStartingDate
                If dtLastClosingDate.HasValue = False Then cmdQuery.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = DBNull.Value Else cmdQuery.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = dtLastClosingDate
                ' LastUpdated, AccountOpened and LastVisit are plain Date arguments and are always
                ' sent. A default-initialised Date lies below the range of the datetime type, so
                ' the statement fails instead of storing NULL.
                cmdQuery.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmdQuery.Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = blnLimitPurchase
                ' Decimal arguments sent as Money must fit the money range of roughly plus or
                ' minus 922 trillion. A larger value fails during ExecuteNonQuery and is wrapped
                ' by the handler below.
                cmdQuery.Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = decLastClosingBalance
                cmdQuery.Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = intPrimaryShipToID
                cmdQuery.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                cmdQuery.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdQuery.Parameters.Add("@LayawayCustomer", SqlDbType.Bit).Value = blnLayawayCustomer
                cmdQuery.Parameters.Add("@Employee", SqlDbType.Bit).Value = blnEmployee
                cmdQuery.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = strFirstName
                cmdQuery.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = strLastName
                cmdQuery.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                cmdQuery.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                cmdQuery.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                cmdQuery.Parameters.Add("@AccountBalance", SqlDbType.Money).Value = decAccountBalance
                cmdQuery.Parameters.Add("@CreditLimit", SqlDbType.Money).Value = decCreditLimit
                cmdQuery.Parameters.Add("@TotalSales", SqlDbType.Money).Value = decTotalSales
                cmdQuery.Parameters.Add("@AccountOpened", SqlDbType.DateTime).Value = dtAccountOpened
                cmdQuery.Parameters.Add("@LastVisit", SqlDbType.DateTime).Value = dtLastVisit
                cmdQuery.Parameters.Add("@TotalVisits", SqlDbType.Int).Value = intTotalVisits
                cmdQuery.Parameters.Add("@TotalSavings", SqlDbType.Money).Value = decTotalSavings
                ' Single is sent as Real and Short as SmallInt, so these columns keep the narrower
                ' precision and range of their arguments.
                cmdQuery.Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = sngCurrentDiscount
                cmdQuery.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
                cmdQuery.Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = blnTaxExempt
                ' Notes and EncryptedPassword are the only string columns whose Nothing is turned
                ' into NULL here. Any other string argument left as Nothing gives its parameter no
                ' value, and SqlClient then stops the command for a missing parameter.
                If strNotes Is Nothing Then cmdQuery.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value Else cmdQuery.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                cmdQuery.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                cmdQuery.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                cmdQuery.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = strTaxNumber
                cmdQuery.Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = strPictureName
                cmdQuery.Parameters.Add("@DefaultShippingServiceID", SqlDbType.Int).Value = intDefaultShippingServiceID
                cmdQuery.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                cmdQuery.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                cmdQuery.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                cmdQuery.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                cmdQuery.Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
                ' Guid is a structure and cannot be Nothing, so SyncGuid always receives whatever
                ' Guid is passed.
                cmdQuery.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                ' Same Nothing-to-NULL mapping as Notes.
                If strEncryptedPassword Is Nothing Then cmdQuery.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = DBNull.Value Else cmdQuery.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = strEncryptedPassword
                'Execute the query
                cmdQuery.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A ThreadAbortException is rethrown untouched so the handler below does not wrap it.
            ' The runtime raises it again at the end of any catch block anyway, and wrapping it
            ' would hide its type from callers that test for it.
            Throw
        Catch ex As Exception
            ' Every other failure, from SqlClient or from SQL Server, is rethrown as an
            ' ApplicationException whose message starts with the method and table name and whose
            ' InnerException holds the original. Callers that catch SqlException directly will
            ' therefore not see it.
            Throw New ApplicationException("clsDbCustomer.Update: Error updating record in table ""Customer"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same statement as the argument-based overload, but takes each value from drRow's
    ''' default indexer by column name, so every name used below must be one that indexer accepts.
    ''' Values are assigned exactly as returned, with no Nothing-to-DBNull mapping, so NULL handling
    ''' depends entirely on what drRow hands back.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal drRow As clsDrCustomer)
        Try
            'Update the record in the table
            Dim strSQL As String
            ' This text duplicates the statement in the first overload. A column added or removed
            ' in one must be changed in both, together with the parameter lists that feed them.
            strSQL = _
                 "UPDATE [Customer] SET " & _
                      "[AccountNumber] = @AccountNumber, " & _
                      "[AccountTypeID] = @AccountTypeID, " & _
                      "[Address2] = @Address2, " & _
                      "[AssessFinanceCharges] = @AssessFinanceCharges, " & _
                      "[Company] = @Company, " & _
                      "[Country] = @Country, " & _
                      "[CustomDate1] = @CustomDate1, " & _
                      "[CustomDate2] = @CustomDate2, " & _
                      "[CustomDate3] = @CustomDate3, " & _
                      "[CustomDate4] = @CustomDate4, " & _
                      "[CustomDate5] = @CustomDate5, " & _
                      "[CustomNumber1] = @CustomNumber1, " & _
                      "[CustomNumber2] = @CustomNumber2, " & _
                      "[CustomNumber3] = @CustomNumber3, " & _
                      "[CustomNumber4] = @CustomNumber4, " & _
                      "[CustomNumber5] = @CustomNumber5, " & _
                      "[CustomText1] = @CustomText1, " & _
                      "[CustomText2] = @CustomText2, " & _
                      "[CustomText3] = @CustomText3, " & _
                      "[CustomText4] = @CustomText4, " & _
                      "[CustomText5] = @CustomText5, " & _
                      "[GlobalCustomer] = @GlobalCustomer, " & _
                      "[HQID] = @HQID, " & _
                      "[LastStartingDate] = @LastStartingDate, " & _
                      "[LastClosingDate] = @LastClosingDate, " & _
                      "[LastUpdated] = @LastUpdated, " & _
                      "[LimitPurchase] = @LimitPurchase, " & _
                      "[LastClosingBalance] = @LastClosingBalance, " & _
                      "[PrimaryShipToID] = @PrimaryShipToID, " & _
                      "[State] = @State, " & _
                      "[StoreID] = @StoreID, " & _
                      "[LayawayCustomer] = @LayawayCustomer, " & _
                      "[Employee] = @Employee, " & _
                      "[FirstName] = @FirstName, " & _
                      "[LastName] = @LastName, " & _
                      "[Address] = @Address, " & _
                      "[City] = @City, " & _
                      "[Zip] = @Zip, " & _
                      "[AccountBalance] = @AccountBalance, " & _
                      "[CreditLimit] = @CreditLimit, " & _
                      "[TotalSales] = @TotalSales, " & _
                      "[AccountOpened] = @AccountOpened, " & _
                      "[LastVisit] = @LastVisit, " & _
                      "[TotalVisits] = @TotalVisits, " & _
                      "[TotalSavings] = @TotalSavings, " & _
                      "[CurrentDiscount] = @CurrentDiscount, " & _
                      "[PriceLevel] = @PriceLevel, " & _
                      "[TaxExempt] = @TaxExempt, " & _
                      "[Notes] = @Notes, " & _
                      "[Title] = @Title, " & _
                      "[EmailAddress] = @EmailAddress, " & _
                      "[TaxNumber] = @TaxNumber, " & _
                      "[PictureName] = @PictureName, " & _
                      "[DefaultShippingServiceID] = @DefaultShippingServiceID, " & _
                      "[PhoneNumber] = @PhoneNumber, " & _
                      "[FaxNumber] = @FaxNumber, " & _
                      "[CashierID] = @CashierID, " & _
                      "[SalesRepID] = @SalesRepID, " & _
                      "[Vouchers] = @Vouchers, " & _
                      "[SyncGuid] = @SyncGuid, " & _
                      "[EncryptedPassword] = @EncryptedPassword" & _
                     " WHERE [ID] = @ID"
            ' Disposal and connection handling match the first overload: the command is released,
            ' the connection stays open and no transaction is attached.
            Using cmdQuery As New SqlCommand(strSQL, scConnection)
                'Add parameters
                cmdQuery.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                ' Each indexer key is the placeholder name without its leading @. Renaming a
                ' column means changing the SQL text, the parameter name and the key together.
                cmdQuery.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = drRow("AccountNumber")
                cmdQuery.Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = drRow("AccountTypeID")
                cmdQuery.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
                cmdQuery.Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = drRow("AssessFinanceCharges")
                cmdQuery.Parameters.Add("@Company", SqlDbType.NVarChar).Value = drRow("Company")
                cmdQuery.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
                ' There is no HasValue test here, unlike the first overload, so whether
                ' CustomDate1 can become NULL depends on the value drRow returns for it.
                cmdQuery.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = drRow("CustomDate1")
                cmdQuery.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = drRow("CustomDate2")
                cmdQuery.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = drRow("CustomDate3")
                cmdQuery.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = drRow("CustomDate4")
                cmdQuery.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = drRow("CustomDate5")
                cmdQuery.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = drRow("CustomNumber1")
                cmdQuery.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = drRow("CustomNumber2")
                cmdQuery.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = drRow("CustomNumber3")
                cmdQuery.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = drRow("CustomNumber4")
                cmdQuery.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = drRow("CustomNumber5")
                cmdQuery.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = drRow("CustomText1")
                cmdQuery.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = drRow("CustomText2")
                cmdQuery.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = drRow("CustomText3")
                cmdQuery.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = drRow("CustomText4")
                cmdQuery.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = drRow("CustomText5")
                cmdQuery.Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = drRow("GlobalCustomer")
                cmdQuery.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
                cmdQuery.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = drRow("LastStartingDate")
                cmdQuery.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = drRow("LastClosingDate")
                cmdQuery.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                cmdQuery.Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = drRow("LimitPurchase")
                cmdQuery.Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = drRow("LastClosingBalance")
                cmdQuery.Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = drRow("PrimaryShipToID")
                cmdQuery.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
                cmdQuery.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                cmdQuery.Parameters.Add("@LayawayCustomer", SqlDbType.Bit).Value = drRow("LayawayCustomer")
                cmdQuery.Parameters.Add("@Employee", SqlDbType.Bit).Value = drRow("Employee")
                cmdQuery.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = drRow("FirstName")
                cmdQuery.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = drRow("LastName")
                cmdQuery.Parameters.Add("@Address", SqlDbType.NVarChar).Value = drRow("Address")
                cmdQuery.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
                cmdQuery.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
                cmdQuery.Parameters.Add("@AccountBalance", SqlDbType.Money).Value = drRow("AccountBalance")
                cmdQuery.Parameters.Add("@CreditLimit", SqlDbType.Money).Value = drRow("CreditLimit")
                cmdQuery.Parameters.Add("@TotalSales", SqlDbType.Money).Value = drRow("TotalSales")
                cmdQuery.Parameters.Add("@AccountOpened", SqlDbType.DateTime).Value = drRow("AccountOpened")
                cmdQuery.Parameters.Add("@LastVisit", SqlDbType.DateTime).Value = drRow("LastVisit")
                cmdQuery.Parameters.Add("@TotalVisits", SqlDbType.Int).Value = drRow("TotalVisits")
                cmdQuery.Parameters.Add("@TotalSavings", SqlDbType.Money).Value = drRow("TotalSavings")
                cmdQuery.Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = drRow("CurrentDiscount")
                cmdQuery.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = drRow("PriceLevel")
                cmdQuery.Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = drRow("TaxExempt")
                ' Notes is passed straight through as well, so the Nothing check from the first
                ' overload does not apply here.
                cmdQuery.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = drRow("Notes")
                cmdQuery.Parameters.Add("@Title", SqlDbType.NVarChar).Value = drRow("Title")
                cmdQuery.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow("EmailAddress")
                cmdQuery.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = drRow("TaxNumber")
                cmdQuery.Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = drRow("PictureName")
                cmdQuery.Parameters.Add("@DefaultShippingServiceID", SqlDbType.Int).Value = drRow("DefaultShippingServiceID")
                cmdQuery.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow("PhoneNumber")
                cmdQuery.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
                cmdQuery.Parameters.Add("@CashierID", SqlDbType.Int).Value = drRow("CashierID")
                cmdQuery.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
                cmdQuery.Parameters.Add("@Vouchers", SqlDbType.Money).Value = drRow("Vouchers")
                cmdQuery.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                cmdQuery.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = drRow("EncryptedPassword")
                'Execute the query
                cmdQuery.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped, as in the first overload.
            Throw
        Catch ex As Exception
            ' The message prefix is the same in all three overloads, so the text alone does not
            ' show which overload failed; the stack trace of the inner exception does.
            Throw New ApplicationException("clsDbCustomer.Update: Error updating record in table ""Customer"": " & ex.Message, ex)
        End Try
    End Sub

    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams As SqlParameter())
        Try
            ' Collects one assignment per parameter, in the order the caller passed them, and that
            ' order carries into the SET list.
            Dim aszColumns As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' A name without the leading @ would give a placeholder that matches no parameter,
                ' so it is refused before any SQL is built. This ApplicationException is caught by
                ' the generic handler below and wrapped again, so the caller receives an
                ' ApplicationException whose InnerException carries this message.
                If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' TrimStart removes every leading @, and the rest is bracketed as the column name,
                ' so @Notes becomes [Notes] = @Notes. The column comes straight from the parameter
                ' name, so it must be a real Customer column or SQL Server rejects the statement.
                aszColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters the SET list is empty, giving UPDATE [Customer] SET  WHERE [ID] =
            ' @ID. SQL Server rejects that as a syntax error, which reaches the caller as the
            ' wrapped ApplicationException.
            Dim strSQL As String = "UPDATE [Customer] SET " & String.Join(", ", aszColumns.ToArray) & " WHERE [ID] = @ID"
            ' Connection handling matches the other overloads: the connection must be open, no
            ' transaction is assigned, and the command is disposed afterwards.
            Using cmdQuery As New SqlCommand(strSQL, scConnection)
                'Add parameters
                cmdQuery.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' AddRange attaches the caller's SqlParameter objects to this command. SqlClient
                ' refuses a parameter that already belongs to another command's collection with an
                ' ArgumentException, which is wrapped like any other failure.
                cmdQuery.Parameters.AddRange(aspParams)
                'Execute the query
                cmdQuery.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' As in the other overloads, thread aborts are not wrapped.
            Throw
        Catch ex As Exception
            ' This handler also wraps the ApplicationException from the missing-@ check, and the
            ' NullReferenceException the loop raises if aspParams is passed explicitly as Nothing.
            Throw New ApplicationException("clsDbCustomer.Update: Error updating record in table ""Customer"": " & ex.Message, ex)
        End Try
    End Sub

End Class
