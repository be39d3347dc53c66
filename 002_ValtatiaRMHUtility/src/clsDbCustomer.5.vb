' Writes customer records into the Customer table through parameterized SQL commands, in two ways.
' One path copies every column, ID included, from an in-memory row object and runs on the caller's
' connection without a transaction. The other takes each column as a separate argument and leaves
' ID out so the database assigns it. It runs inside the caller's transaction and then reads the
' new key back with SELECT @@Identity on the same connection and transaction. Both bind every
' value by parameter name and turn any failure other than a thread abort into an
' ApplicationException that keeps the original as its inner exception. The caller owns the
' connection and transaction: it must open the connection before calling and finish the
' transaction afterwards.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCustomer

  ''' <summary>
  ''' Copies one customer row into the table with the ID taken from the row rather than generated.
  ''' No transaction is given to the command, so the connection must already be open and must have
  ''' no pending local transaction, because SqlClient refuses to run a command without one in that
  ''' state.
  ''' </summary>
  Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, ByVal drRow As clsDrCustomer)
    ' The Try covers both building and running the command, so a bad row value, a type conversion
    ' failure or a database error all end in the same wrapped exception below.
    Try
      ' The column list and the VALUES list must keep the same count and order, since SQL pairs
      ' them by position. The parameters are matched by name, so the order of the Add calls below
      ' does not matter. Unlike the list in Insert, this one includes [ID].
      Const cSQLInsert = "INSERT INTO [Customer] (" _
      & "[AccountNumber], " _
      & "[AccountTypeID], " _
      & "[Address2], " _
      & "[AssessFinanceCharges], " _
      & "[Company], " _
      & "[Country], " _
      & "[CustomDate1], " _
      & "[CustomDate2], " _
      & "[CustomDate3], " _
      & "[CustomDate4], " _
      & "[CustomDate5], " _
      & "[CustomNumber1], " _
      & "[CustomNumber2], " _
      & "[CustomNumber3], " _
      & "[CustomNumber4], " _
      & "[CustomNumber5], " _
      & "[CustomText1], " _
      & "[CustomText2], " _
      & "[CustomText3], " _
      & "[CustomText4], " _
      & "[CustomText5], " _
      & "[GlobalCustomer], " _
      & "[HQID], " _
      & "[LastStartingDate], " _
      & "[LastClosingDate], " _
      & "[LastUpdated], " _
      & "[LimitPurchase], " _
      & "[LastClosingBalance], " _
      & "[PrimaryShipToID], " _
      & "[State], " _
      & "[StoreID], " _
      & "[ID], " _
      & "[LayawayCustomer], " _
      & "[Employee], " _
      & "[FirstName], " _
      & "[LastName], " _
      & "[Address], " _
      & "[City], " _
      & "[Zip], " _
      & "[AccountBalance], " _
      & "[CreditLimit], " _
      & "[TotalSales], " _
      & "[AccountOpened], " _
      & "[LastVisit], " _
      & "[TotalVisits], " _
      & "[TotalSavings], " _
      & "[CurrentDiscount], " _
      & "[PriceLevel], " _
      & "[TaxExempt], " _
      & "[Notes], " _
      & "[Title], " _
      & "[EmailAddress], " _
      & "[TaxNumber], " _
      & "[PictureName], " _
      & "[DefaultShippingServiceID], " _
      & "[PhoneNumber], " _
      & "[FaxNumber], " _
      & "[CashierID], " _
      & "[SalesRepID], " _
      & "[Vouchers], " _
      & "[SyncGuid], " _
      & "[EncryptedPassword]" _
      & ") VALUES (" _
      & "@AccountNumber, " _
      & "@AccountTypeID, " _
      & "@Address2, " _
      & "@AssessFinanceCharges, " _
      & "@Company, " _
      & "@Country, " _
      & "@CustomDate1, " _
      & "@CustomDate2, " _
      & "@CustomDate3, " _
      & "@CustomDate4, " _
      & "@CustomDate5, " _
      & "@CustomNumber1, " _
      & "@CustomNumber2, " _
      & "@CustomNumber3, " _
      & "@CustomNumber4, " _
      & "@CustomNumber5, " _
      & "@CustomText1, " _
      & "@CustomText2, " _
      & "@CustomText3, " _
      & "@CustomText4, " _
      & "@CustomText5, " _
      & "@GlobalCustomer, " _
      & "@HQID, " _
      & "@LastStartingDate, " _
      & "@LastClosingDate, " _
      & "@LastUpdated, " _
      & "@LimitPurchase, " _
      & "@LastClosingBalance, " _
      & "@PrimaryShipToID, " _
      & "@State, " _
      & "@StoreID, " _
      & "@ID, " _
      & "@LayawayCustomer, " _
      & "@Employee, " _
      & "@FirstName, " _
      & "@LastName, " _
      & "@Address, " _
      & "@City, " _
      & "@Zip, " _
      & "@AccountBalance, " _
      & "@CreditLimit, " _
      & "@TotalSales, " _
      & "@AccountOpened, " _
      & "@LastVisit, " _
      & "@TotalVisits, " _
      & "@TotalSavings, " _
      & "@CurrentDiscount, " _
      & "@PriceLevel, " _
      & "@TaxExempt, " _
      & "@Notes, " _
      & "@Title, " _
      & "@EmailAddress, " _
      & "@TaxNumber, " _
      & "@PictureName, " _
      & "@DefaultShippingServiceID, " _
      & "@PhoneNumber, " _
      & "@FaxNumber, " _
      & "@CashierID, " _
      & "@SalesRepID, " _
      & "@Vouchers, " _
      & "@SyncGuid, " _
      & "@EncryptedPassword)"

      ' Using disposes the command when the block ends, whether the insert succeeds or throws; the
      ' connection itself is not disposed and stays with the caller.
      Using scCommand As New SqlCommand(cSQLInsert, scConnection)
        ' Each value is read from the row by column name and bound as-is, with no
        ' Nothing-to-DBNull step as in Insert, so whatever the row's indexer returns is what gets
        ' sent. A parameter whose Value is Nothing counts as not supplied, and that makes the
        ' whole command fail.
        scCommand.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = drRow("AccountNumber")
        scCommand.Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = drRow("AccountTypeID")
        scCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
        scCommand.Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = drRow("AssessFinanceCharges")
        scCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = drRow("Company")
        scCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
        ' Date columns are bound as SqlDbType.DateTime, so a value outside the SQL Server datetime
        ' range, such as a Date left at its default, raises an error when the command runs rather
        ' than being clipped.
        scCommand.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = drRow("CustomDate1")
        scCommand.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = drRow("CustomDate2")
        scCommand.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = drRow("CustomDate3")
        scCommand.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = drRow("CustomDate4")
        scCommand.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = drRow("CustomDate5")
        scCommand.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = drRow("CustomNumber1")
        scCommand.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = drRow("CustomNumber2")
        scCommand.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = drRow("CustomNumber3")
        scCommand.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = drRow("CustomNumber4")
        scCommand.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = drRow("CustomNumber5")
        scCommand.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = drRow("CustomText1")
        scCommand.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = drRow("CustomText2")
        scCommand.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = drRow("CustomText3")
        scCommand.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = drRow("CustomText4")
        scCommand.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = drRow("CustomText5")
        scCommand.Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = drRow("GlobalCustomer")
        scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
        scCommand.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = drRow("LastStartingDate")
        scCommand.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = drRow("LastClosingDate")
        scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
        scCommand.Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = drRow("LimitPurchase")
        scCommand.Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = drRow("LastClosingBalance")
        scCommand.Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = drRow("PrimaryShipToID")
        scCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
        ' Explicit ID from the source row. Insert leaves this column out and reads the generated
        ' key back instead, so a row written here keeps whatever ID it carried.
        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
        scCommand.Parameters.Add("@LayawayCustomer", SqlDbType.Bit).Value = drRow("LayawayCustomer")
        scCommand.Parameters.Add("@Employee", SqlDbType.Bit).Value = drRow("Employee")
        scCommand.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = drRow("FirstName")
        scCommand.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = drRow("LastName")
        scCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = drRow("Address")
        scCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
        scCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
        scCommand.Parameters.Add("@AccountBalance", SqlDbType.Money).Value = drRow("AccountBalance")
        scCommand.Parameters.Add("@CreditLimit", SqlDbType.Money).Value = drRow("CreditLimit")
        scCommand.Parameters.Add("@TotalSales", SqlDbType.Money).Value = drRow("TotalSales")
        scCommand.Parameters.Add("@AccountOpened", SqlDbType.DateTime).Value = drRow("AccountOpened")
        scCommand.Parameters.Add("@LastVisit", SqlDbType.DateTime).Value = drRow("LastVisit")
        scCommand.Parameters.Add("@TotalVisits", SqlDbType.Int).Value = drRow("TotalVisits")
        scCommand.Parameters.Add("@TotalSavings", SqlDbType.Money).Value = drRow("TotalSavings")
        scCommand.Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = drRow("CurrentDiscount")
        scCommand.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = drRow("PriceLevel")
        scCommand.Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = drRow("TaxExempt")
        scCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = drRow("Notes")
        scCommand.Parameters.Add("@Title", SqlDbType.NVarChar).Value = drRow("Title")
        scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow("EmailAddress")
        scCommand.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = drRow("TaxNumber")
        scCommand.Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = drRow("PictureName")
        scCommand.Parameters.Add("@DefaultShippingServiceID", SqlDbType.Int).Value = drRow("DefaultShippingServiceID")
        scCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow("PhoneNumber")
        scCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
        scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = drRow("CashierID")
        scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
        scCommand.Parameters.Add("@Vouchers", SqlDbType.Money).Value = drRow("Vouchers")
        scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
        scCommand.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = drRow("EncryptedPassword")
        ' The affected-row count returned by ExecuteNonQuery is ignored; success is signalled only
        ' by not throwing.
        scCommand.ExecuteNonQuery()
      End Using ' scCommand

    Catch tae As System.Threading.ThreadAbortException
      ' Thread.Abort raises the ThreadAbortException in the
      ' aborted thread; the abort is reset automatically
      ' after any catch or finally blocks have been
      ' executed.  So rethrow the exception.
      Throw
    Catch ex As Exception
      ' Any other failure is rethrown as an ApplicationException whose message carries the table
      ' name and the original message, with the original kept as InnerException so its stack trace
      ' is not lost. The ThreadAbortException clause comes first and VB picks the first matching
      ' Catch, so an abort never reaches this wrapper.
      Throw New ApplicationException("clsDbCustomer.Insert: Error inserting record to table ""Customer"": " & ex.Message, ex)
    End Try 'Try...Catch
  End Sub

  ''' <summary>
  ''' Inserts one customer from individual arguments inside the caller's transaction and returns the
  ''' ID the database assigned. ID is not in the column list, so the server supplies it, and a
  ''' second command on the same connection and transaction reads it back. stTransaction may be
  ''' Nothing only when the connection has no open transaction; otherwise both commands are
  ''' rejected.
  ''' </summary>
  Friend Shared Function Insert( _
  ByVal scConnection As SqlConnection, _
  ByVal stTransaction As SqlTransaction, _
  ByVal strAccountNumber As String, _
  ByVal intAccountTypeID As Integer, _
  ByVal strAddress2 As String, _
  ByVal blnAssessFinanceCharges As Boolean, _
  ByVal strCompany As String, _
  ByVal strCountry As String, _
  ByVal dtCustomDate1 As Date?, _
  ByVal dtCustomDate2 As Date?, _
  ByVal dtCustomDate3 As Date?, _
  ByVal dtCustomDate4 As Date?, _
  ByVal dtCustomDate5 As Date?, _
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
  ByVal dtLastStartingDate As Date?, _
  ByVal dtLastClosingDate As Date?, _
  ByVal dtLastUpdated As Date, _
  ByVal blnLimitPurchase As Boolean, _
  ByVal decLastClosingBalance As Decimal, _
  ByVal intPrimaryShipToID As Integer, _
  ByVal strState As String, _
  ByVal intStoreID As Integer, _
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
  ByVal strEncryptedPassword As String _
  ) As Integer

    ' Declared outside the Try so the Return after End Try can see it. That Return is reached only
    ' when both commands succeed, because every Catch rethrows.
    Dim intNewID As Integer

    Try
      ' Same column list as in InsertManualKeys minus [ID]. Adding or removing a column means
      ' editing this list, the VALUES list and the Add calls together, keeping the two lists in
      ' matching positions.
      Const cSQLInsert = "INSERT INTO [Customer] (" _
      & "[AccountNumber], " _
      & "[AccountTypeID], " _
      & "[Address2], " _
      & "[AssessFinanceCharges], " _
      & "[Company], " _
      & "[Country], " _
      & "[CustomDate1], " _
      & "[CustomDate2], " _
      & "[CustomDate3], " _
      & "[CustomDate4], " _
      & "[CustomDate5], " _
      & "[CustomNumber1], " _
      & "[CustomNumber2], " _
      & "[CustomNumber3], " _
      & "[CustomNumber4], " _
      & "[CustomNumber5], " _
      & "[CustomText1], " _
      & "[CustomText2], " _
      & "[CustomText3], " _
      & "[CustomText4], " _
      & "[CustomText5], " _
      & "[GlobalCustomer], " _
      & "[HQID], " _
      & "[LastStartingDate], " _
      & "[LastClosingDate], " _
      & "[LastUpdated], " _
      & "[LimitPurchase], " _
      & "[LastClosingBalance], " _
      & "[PrimaryShipToID], " _
      & "[State], " _
      & "[StoreID], " _
      & "[LayawayCustomer], " _
      & "[Employee], " _
      & "[FirstName], " _
      & "[LastName], " _
      & "[Address], " _
      & "[City], " _
      & "[Zip], " _
      & "[AccountBalance], " _
      & "[CreditLimit], " _
      & "[TotalSales], " _
      & "[AccountOpened], " _
      & "[LastVisit], " _
      & "[TotalVisits], " _
      & "[TotalSavings], " _
      & "[CurrentDiscount], " _
      & "[PriceLevel], " _
      & "[TaxExempt], " _
      & "[Notes], " _
      & "[Title], " _
      & "[EmailAddress], " _
      & "[TaxNumber], " _
      & "[PictureName], " _
      & "[DefaultShippingServiceID], " _
      & "[PhoneNumber], " _
      & "[FaxNumber], " _
      & "[CashierID], " _
      & "[SalesRepID], " _
      & "[Vouchers], " _
      & "[SyncGuid], " _
      & "[EncryptedPassword]" _
      & ") VALUES (" _
      & "@AccountNumber, " _
      & "@AccountTypeID, " _
      & "@Address2, " _
      & "@AssessFinanceCharges, " _
      & "@Company, " _
      & "@Country, " _
      & "@CustomDate1, " _
      & "@CustomDate2, " _
      & "@CustomDate3, " _
      & "@CustomDate4, " _
      & "@CustomDate5, " _
      & "@CustomNumber1, " _
      & "@CustomNumber2, " _
      & "@CustomNumber3, " _
      & "@CustomNumber4, " _
      & "@CustomNumber5, " _
      & "@CustomText1, " _
      & "@CustomText2, " _
      & "@CustomText3, " _
      & "@CustomText4, " _
      & "@CustomText5, " _
      & "@GlobalCustomer, " _
      & "@HQID, " _
      & "@LastStartingDate, " _
      & "@LastClosingDate, " _
      & "@LastUpdated, " _
      & "@LimitPurchase, " _
      & "@LastClosingBalance, " _
      & "@PrimaryShipToID, " _
      & "@State, " _
      & "@StoreID, " _
      & "@LayawayCustomer, " _
      & "@Employee, " _
      & "@FirstName, " _
      & "@LastName, " _
      & "@Address, " _
      & "@City, " _
      & "@Zip, " _
      & "@AccountBalance, " _
      & "@CreditLimit, " _
      & "@TotalSales, " _
      & "@AccountOpened, " _
      & "@LastVisit, " _
      & "@TotalVisits, " _
      & "@TotalSavings, " _
      & "@CurrentDiscount, " _
      & "@PriceLevel, " _
      & "@TaxExempt, " _
      & "@Notes, " _
      & "@Title, " _
      & "@EmailAddress, " _
      & "@TaxNumber, " _
      & "@PictureName, " _
      & "@DefaultShippingServiceID, " _
      & "@PhoneNumber, " _
      & "@FaxNumber, " _
      & "@CashierID, " _
      & "@SalesRepID, " _
      & "@Vouchers, " _
      & "@SyncGuid, " _
      & "@EncryptedPassword)"
      ' Passing stTransaction ties the insert to the caller's transaction, so a rollback by the
      ' caller also removes this row.
      Using scCommand As New SqlCommand(cSQLInsert, scConnection, stTransaction)
        ' String arguments other than Notes and EncryptedPassword are bound without a Nothing
        ' check. Callers must pass a string, even an empty one, for each of them, because a
        ' Nothing leaves the parameter without a value and the insert fails.
        scCommand.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
        scCommand.Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = intAccountTypeID
        scCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
        scCommand.Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = blnAssessFinanceCharges
        scCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
        scCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
        ' A Date? that is Nothing is sent as DBNull.Value, because a parameter whose Value is
        ' Nothing is treated as not supplied and the server rejects the statement. When it has a
        ' value, boxing the Date? yields a plain Date for SqlClient. The same pattern repeats for
        ' each nullable date column below.
        If dtCustomDate1 Is Nothing Then
          scCommand.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
        End If
        If dtCustomDate2 Is Nothing Then
          scCommand.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
        End If
        If dtCustomDate3 Is Nothing Then
          scCommand.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3
        End If
        If dtCustomDate4 Is Nothing Then
          scCommand.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
        End If
        If dtCustomDate5 Is Nothing Then
          scCommand.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5
        End If
        ' The number columns take non-nullable Doubles, so Insert can never write NULL into them.
        scCommand.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
        scCommand.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
        scCommand.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
        scCommand.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
        scCommand.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
        scCommand.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
        scCommand.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
        scCommand.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
        scCommand.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
        scCommand.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
        scCommand.Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = blnGlobalCustomer
        scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
        If dtLastStartingDate Is Nothing Then
          scCommand.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = dtLastStartingDate
        End If
        If dtLastClosingDate Is Nothing Then
          scCommand.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = dtLastClosingDate
        End If
        ' LastUpdated, AccountOpened and LastVisit are plain Date arguments, so they are always
        ' sent. A Date left at its default lies below the SQL datetime range and makes the insert
        ' fail, so callers must set all three.
        scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        scCommand.Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = blnLimitPurchase
        scCommand.Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = decLastClosingBalance
        scCommand.Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = intPrimaryShipToID
        scCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCommand.Parameters.Add("@LayawayCustomer", SqlDbType.Bit).Value = blnLayawayCustomer
        scCommand.Parameters.Add("@Employee", SqlDbType.Bit).Value = blnEmployee
        scCommand.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = strFirstName
        scCommand.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = strLastName
        scCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
        scCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
        scCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
        scCommand.Parameters.Add("@AccountBalance", SqlDbType.Money).Value = decAccountBalance
        scCommand.Parameters.Add("@CreditLimit", SqlDbType.Money).Value = decCreditLimit
        scCommand.Parameters.Add("@TotalSales", SqlDbType.Money).Value = decTotalSales
        scCommand.Parameters.Add("@AccountOpened", SqlDbType.DateTime).Value = dtAccountOpened
        scCommand.Parameters.Add("@LastVisit", SqlDbType.DateTime).Value = dtLastVisit
        scCommand.Parameters.Add("@TotalVisits", SqlDbType.Int).Value = intTotalVisits
        scCommand.Parameters.Add("@TotalSavings", SqlDbType.Money).Value = decTotalSavings
        scCommand.Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = sngCurrentDiscount
        scCommand.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
        scCommand.Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = blnTaxExempt
        ' Notes and EncryptedPassword are the only string arguments checked for Nothing, which
        ' lets a caller store NULL in those two columns by passing Nothing. An empty string is
        ' still stored as an empty string.
        If strNotes Is Nothing Then
          scCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
        End If
        scCommand.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
        scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
        scCommand.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = strTaxNumber
        scCommand.Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = strPictureName
        scCommand.Parameters.Add("@DefaultShippingServiceID", SqlDbType.Int).Value = intDefaultShippingServiceID
        scCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
        scCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
        scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
        scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
        scCommand.Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
        scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
        If strEncryptedPassword Is Nothing Then
          scCommand.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = strEncryptedPassword
        End If
        ' Runs the insert. Any database error, such as a constraint, conversion or range failure,
        ' throws here and skips the identity read below.
        scCommand.ExecuteNonQuery()
      End Using ' scCommand

      ' @@Identity is the last identity value generated in this session, in any scope, so the read
      ' must use the same connection and, while a transaction is open, the same transaction. It
      ' runs straight after the insert so no other statement on this session comes between them.
      Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
        ' ExecuteScalar returns the value as a Decimal, since the SQL result is numeric, and CInt
        ' narrows it; for example, a new row given ID 1057 yields 1057D and then 1057. If the
        ' session has no identity value, the result is DBNull and CInt throws, which the Catch
        ' below wraps.
        intNewID = CInt(scCommand.ExecuteScalar())
      End Using ' scCommand

    Catch tae As System.Threading.ThreadAbortException
      ' Thread.Abort raises the ThreadAbortException in the
      ' aborted thread; the abort is reset automatically
      ' after any catch or finally blocks have been
      ' executed.  So rethrow the exception.
      Throw
    Catch ex As Exception
      ' Same wrapping as in InsertManualKeys. A failure in either the insert or the identity read
      ' arrives here, and any open transaction is left for the caller to roll back.
      Throw New ApplicationException("clsDbCustomer.Insert: Error inserting record to table ""Customer"": " & ex.Message, ex)
    End Try 'Try...Catch

    ' Returns the server-assigned ID so the caller can refer to the new record.
    Return intNewID
  End Function

End Class
